' Program startup and shared state: Main sets the process to TLS 1.2 and sizes the shared arrays.
' It then switches to testing mode when the install path is a development folder, builds the
' version strings and splits the command line into slash-separated arguments. After
' CommonHousekeeper and HouseKeeper run, it builds the input file path and applies sandbox and
' OAuth settings from the application config. HouseKeeper fills the licence-level name table and
' the customer and registrant name-to-level tables. The module fields hold the current device,
' contract, period and amount values that the rest of the program reads and writes, and errors
' from both routines end in DoErrorsNoReturn.
Imports System.Configuration
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Permissions
Imports QuickBooksPOSConnect.qbCommon
Imports LanviTo.qbCommonQBOV3
Imports MiscSupport.clsMisc
Imports MiscSupport.FTPSupport


Partial Module aLanviToM
    Public AaaTeXSSLURL As String = "https://www.lorvetor.example/ZenCart/"
    ''' <summary>
    ''' Nine flags, indexes 0 to 8.
    ''' </summary>
    Public DoingFileTypeAR(8) As Boolean
    Public OptionalAddOnMergeFIlesStrEn As String = "01"
    Public ThePONum As String = ""
    Public TheDeviceNo As String = ""
    Public TheContractDateEffective As Date = DateNil
    Public TheContractDateEnd As Date = DateNil
    Public TheSerialsDoneLO As New List(Of String)
    Public TheDeviceModel As String = ""
    Public TheManuf As String = ""
    Public TheSerialNo As String = ""
    Public TheContactID As String = ""
    Public MyContactYear As String = ""
    Public TheContactMo As String = ""
    Public TheServNm As String = ""
    Public MyCostDbl As Double = 0.0
    Public TheBeg As Long = 0, TheEnd As Long = 0
    Public TheUsageLng As Long = 0
    Public TheOverQtyDbl As Integer = 0
    Public TheOverAmtStr As String = ""
    Public TheIncl As Integer = 0
    Public MyAdj As Integer = 0
    Public ThePriceDbl As Double = 0.0
    Public TheAmtDbl As Double = 0.0
    Public TheAmtStr As String = "", TheLeaseAmtStr As String = "", TheLeaseAmtDbl As Double = 0.0
    Public TheUsageTrueLng As Long = 0
    Public ThePeriodBeginStr As String = "", ThePeriodEndStr As String = ""
    Public ThePeriodBeginSavedStr As String = "", ThePeriodEndSavedStr As String = ""

    Public chkTempAR(20) As Short
    ''' <summary>
    ''' Sized from pgmFSetsCon plus two; HouseKeeper uses it to size TheTransAmtsARNotUsed.
    ''' </summary>
    Public TheTransAmtsMaxEn As Short = pgmFSetsCon + 2
    Public BaseAmtStr As String = "", TheTotalAmtStr As String = "", TheStartDateStr As String = "", TheEndDateStr As String = "", TheCreditsStr As String = "", TheTotalBaseAmtStr As String = "", TheTotalOverAmtStr As String = "", TheLocID As String = ""
    ''' <summary>
    ''' Left as Nothing here; Main gives it three slots only if it is still Nothing, so a value
    ''' assigned earlier survives.
    ''' </summary>
    Public TheCFAR() As String = Nothing

    Public TheCustCFAR() As String = Nothing, DBClassCustomer As String = "", ClassSalesLineUsage As String = ""
    Public CustomerItemsFieldsNdx As Short = 0
    Public CustomerFieldsNdx As Short = 0

    Public PoolNamesFieldsNdx As Short = 0
    Public DeviceTotalAmt As Double = 0.0, DeviceTotal1StAmt As Double = 0.0, CustomerFrequencyNo As Short = 1
    Public CustomerFrequencyStartMoNo As Short = 0, CustomerShipToBlock As String = "", NxtCustomerShipToBlock As String = ""
    Public PeriodBeginStr As String = "", PeriodEndStr As String = ""
    Public PeriodBegin As Date = Nothing, PeriodEnd As Date = Nothing
    Public InclQtyStrAR As String() = Nothing

    Public ThisAccntExpense As String = "", TxnDoneNdx As Int32 = 0, TheRec As String = ""
    ''' <summary>
    ''' Each field is set to the form's Visual Basic default instance, so FormQBCompany, FormMain
    ''' and FormSplash all refer to the same frmMain object.
    ''' </summary>
    Public FormQBCompany As frmMain = frmMain, FormMain As frmMain = frmMain, FormSettings As frmSettings = frmSettings, FormFTPSettings As frmFTPSettings = frmFTPSettings, FormInternal As frmInternal = frmInternal, FormSettingsBase As frmSettingsBase = frmSettingsBase, FormProductUpdate As frmProductUpdate = frmProductUpdate, FormSpecial As frmSpecial = frmSpecial, FormQBConnectDist As frmQBConnectDist = frmQBConnectDist, FormQBCompanyWhich As frmQBCompanyWhich = frmQBCompanyWhich
    Public sAcctNo As String = ""
    Public MfgNo As String = ""
    Public FormSplash As frmMain = frmMain
    Public Const NSOInitialDate As Date = #7/1/2007#
    Private xxxx As String = ""
    Public HeaderDetailFillColorAR(1) As Integer
    ''' <summary>
    ''' 201 slots, indexes 0 to 200.
    ''' </summary>
    Public DebTxnAR(200) As Object
    Public IgnoreModelsNdx As Integer = 0

    Public Sub Main()
        Dim TempStr As String = "", MyModeStr As String = "", i As String = "", Msg As String = ""
        Dim T1 As Short, T2 As Short, T3 As Short, T4 As Short
        Dim t11 As Short, UBTempAR As Short, t5 As Short
        Dim NewCustCreated As Boolean

        Try
            ' The protocol is set first so that every later web request in the process uses TLS
            ' 1.2.
            Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            T1 = 30
            ReDim CFDataAR(T1), CFLineDataAR(T1)
            T1 = 0

            ReDim SalesTaxItemsAR(T1), dSalesTaxItemsRateAR(T1), ItemsTaxNamesAllAR(T1)
            SalesTaxNdx = 0

            ' These trial defaults stand unless testing mode replaces them just below.
            pvTrial = True
            ThisPV = -339

            ReDim InclQtyStrAR(pgmFSetsCon), HdrRowFlds(200)

            ReDim pvTrialMaxAR(3)
            bPVFreeSupported = False
            bPVItFree = bPVFreeSupported

            If TheCFAR Is Nothing Then ReDim TheCFAR(2)
            If TheCustCFAR Is Nothing Then ReDim TheCustCFAR(2)
            '   set up testing
            If InStr(UCase(My.Application.Info.DirectoryPath), "\ACCNT\CODE\") > 0 OrElse InStr(UCase(My.Application.Info.DirectoryPath), "\ACCNTCODEPACKAGING\") > 0 Then

                ' Testing mode is switched on when the application's folder path, upper-cased,
                ' contains either development folder name.
                MyTesting = True

                MyComputer = True   ' dont remove or comment out

                If MyTesting Then
                Else
                    Debugger.Break()
                End If
            End If

            If MyTesting Then
                pvTrial = False
                ThisPV = 7    ' should be 7
            End If
            T1 = 30
            ReDim CtlCollectionAR(T1), FormsAR(T1), FormsNdxAR(T1)
            T1 = 0
            ' Counts the open forms and resets one control collection per form. The arrays are
            ' then trimmed to that count, so two open forms leave them with upper bound 2. The
            ' loop assumes no more than 31 forms are open.
            For Each FRM In My.Application.OpenForms
                CollectionClear(CtlCollectionAR(T1))
                T1 += 1
            Next
            ReDim Preserve CtlCollectionAR(T1), FormsAR(T1), FormsNdxAR(T1)
            If My.Application.Info.Version.MinorRevision <> 0 Then
                Beta = "Beta"
            Else
                Beta = ""
            End If
            AppVer = My.Application.Info.Version.ToString() & " " & Beta

            i = My.Application.Info.Version.ToString()
            sAR = Split(i, ".")
            sarCnt = UBound(sAR)
            If sarCnt = 3 Then
                TempStr = Format(Val(sAR(0)), "0000") & "." & Format(Val(sAR(1)), "0000") & "." & Format(Val(sAR(2)), "0000") & "." & Format(Val(sAR(3)), "0000")
            End If
            If Right(TempStr, 1) = "." Then
                TempStr = Left(TempStr, Len(TempStr) - 1)
            End If
            AppVerFormat4 = TempStr

            NewCustCreated = False

            SignChange = 1
            DoSalesTax = True
            RowsForThisTrnsNdx = 0
            ReDim RowsForThisTransAR(RowsForThisTrnsNdx + 20)
            ' A command line starting with ";" is ignored, and MyCommand keeps whatever value it
            ' already had.
            If Left(Command(), 1) <> ";" Then
                MyCommand = Command()
            End If

            ' The /SERVER switch is matched case-insensitively anywhere in the command line.
            SystemIsServerBol = InStr(UCase(MyCommand), "/SERVER") <> 0
            If InStr(MyCommand, "restarting") = 0 Then

            Else
                ' The "restarting" marker is removed so it does not end up inside one of the
                ' arguments split out below.
                MyCommand = Replace(MyCommand, "restarting", "")
            End If

            '    Make a list of unallowed characters
            TempStr = MyCommand
            ' Builds the list of characters treated as not allowed, then trims the array to the
            ' number filled.
            ReDim RemoveAR(10)
            rmNdx = 0
            RemoveAR(rmNdx) = " "
            rmNdx = rmNdx + 1
            RemoveAR(rmNdx) = "-"
            rmNdx = rmNdx + 1
            RemoveAR(rmNdx) = "."
            rmNdx = rmNdx + 1
            RemoveAR(rmNdx) = "("
            rmNdx = rmNdx + 1
            RemoveAR(rmNdx) = ")"
            rmNdx = rmNdx + 1
            RemoveAR(rmNdx) = "'"
            rmNdx = rmNdx + 1
            RemoveAR(rmNdx) = ":"
            rmNdx = rmNdx + 1
            RemoveAR(rmNdx) = "_"
            rmNdx = rmNdx + 1

            ReDim Preserve RemoveAR(rmNdx)      ' trim the array
            ' Splitting on "/" makes element 0 the text before the first slash; for example,
            ' "/SERVER /x" gives "", "SERVER" and "x" after trimming.
            ArgAR = Split(TempStr, "/")
            ArgCnt = UBound(ArgAR)
            For T1 = 0 To ArgCnt
                ArgAR(T1) = Trim(ArgAR(T1))

            Next
            pvTrialMax = 20
            pvTrialMaxAR(0) = pvTrialMax
            pvTrialMaxAR(1) = 40
            ThisItemNdx = -9399
            IsVistaSupported = True

            ' "#.00###" always shows two decimals and up to five: 12.5 gives "12.50", 1.2345678
            ' gives "1.23457", and 0.5 gives ".50" because there is no leading zero.
            PriceFormat = "#.00###"
            AmtFormat = "0.00"

            ColsAZMax = 52
            QBFileMode = -1111

            DebugLevel = 99
            ProgramFiles = "C:\Program Files\LorveTor\"
            ' HouseKeeper sets InputFN, so InputFFn can only be built after it returns.
            CommonHousekeeper("")
            HouseKeeper()

            InputFFn = ProdPath & InputFN


            bUseQBFC = False
            bUseXMLRP1 = True
            bUseXMLRP2 = False


            fnDebug("Main - Select Country", 5, False, True, True, False)
            ' The three amount arrays get 20 spare slots beyond TheAmtsNdx.
            ReDim zTransNamesAR(TheAmtsNdx + 20)
            ReDim TheAmtsInFileAR(TheAmtsNdx + 20)
            ReDim TheAmtsThisExecAR(TheAmtsNdx + 20)

            Dim sb As String = ConfigurationSettings.AppSettings("SandBox")
            ' The SandBox setting is read only in testing mode and matches "true" in any letter
            ' case; otherwise isSandBox keeps its earlier value.
            If MyTesting Then
                isSandBox = (LCase(sb) = "true")
                fnDebug("Main Mod - Sandbox being used ", 5, False, True, True, False)
                If isSandBox Then
                    TheConsumerKey = TheConsumerKeyTest
                    'This is the Test Consumer Secret register in OAuth 2.0
                    TheConsumerSecret = "YOUR_TEST_CONSUMER_SECRET"
                End If
            End If
            ' The sign-in broker's address comes from the .config's OAuth2URL when it is set.
            If ConfigurationSettings.AppSettings("OAuth2URL") <> "" Then OAuth2URL = ConfigurationSettings.AppSettings("OAuth2URL")

            fnDebug("Main - Showing", 5, False, True, True, False)
        Catch ex As Exception
            ' The inner exception's message is appended so the report shows the underlying cause.
            ' In testing mode, Stop breaks into the debugger before the report is shown.
            Msg = "Main Err=" & Err.Number & " " & ex.Message

            If Not ex.InnerException Is Nothing Then
                Dim innerEx As Exception = ex.InnerException
                Msg = Msg & " " & innerEx.Message
            End If

            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the run timestamp, counters, file object and input name, then loads the lookup tables.
    ''' Main calls it after CommonHousekeeper.
    ''' </summary>
    Public Function HouseKeeper()
        On Error GoTo MainErrHandler
        DateTimeStrThisRun = GetDateTimeString(Nothing, Nothing, "", Nothing)

        Dim i As Short
        TheCountsAR = New Int32(20) {}
        ReDim TheTransAmtsARNotUsed(TheTransAmtsMaxEn)

        ' The file system object is created only once and reused on later calls.
        If SysFileObj Is Nothing Then
            SysFileObj = CreateObject("Scripting.FileSystemObject")
        End If

        TheDlm = vbTab

        InputFN = "AaaTeXOILInput.tdt"

        '   Levels setup
        For i = 0 To UBound(pvLevelsAR)
            ' Every level starts as "**INVALID**", so any index not named below, such as 4 or 6,
            ' reads as invalid.
            pvLevelsAR(i) = "**INVALID**"
        Next
        pvLevelsAR(0) = "Expired Trial"
        pvLevelsAR(2) = "Lite"
        pvLevelsAR(1) = "*FREE*"
        pvLevelsAR(3) = "Standard"
        pvLevelsAR(5) = "Silver"
        pvLevelsAR(7) = "Gold"
        pvLevelsAR(8) = "Platimum"
        pvLevelsAR(9) = "Diamond"


        ' MyCustAR and MyCustLevelAR are parallel arrays: a name and its level share one index,
        ' and each level is an index into pvLevelsAR, for example 7 for Gold. The names are stored
        ' exactly as written, trailing spaces included.
        ReDim MyCustAR(30)
        ReDim MyCustLevelAR(30)
        '   PV
        i = 0
        MyCustAR(i) = "Demo Importer"
        MyCustLevelAR(i) = 9
        i = i + 1


        MyCustAR(i) = "MidaVel"
        MyCustLevelAR(i) = 7
        i = i + 1


        MyCustAR(i) = "Test LorveTor Gold"
        MyCustLevelAR(i) = 7
        i = i + 1

        MyCustAR(i) = "LorveTor Testing"
        MyCustLevelAR(i) = 7
        i = i + 1

        MyCustAR(i) = "Testing LorveTor Platinum "
        MyCustLevelAR(i) = 8
        i = i + 1

        MyCustAR(i) = "Testing LorveTor Gold "
        MyCustLevelAR(i) = 7
        i = i + 1

        MyCustAR(i) = "Testing LorveTor Diamond "
        MyCustLevelAR(i) = 9
        i = i + 1

        MyCustAR(i) = "Testing LorveTor Gold "
        MyCustLevelAR(i) = 7
        i = i + 1

        MyCustAR(i) = "Testing LorveTor Silver "
        MyCustLevelAR(i) = 5
        i = i + 1

        MyCustAR(i) = "Testing LorveTor Standard "
        MyCustLevelAR(i) = 3
        i = i + 1

        MyCustAR(i) = "Testing LorveTor "
        MyCustLevelAR(i) = 7
        i = i + 1

        MyCustAR(i) = "LorveTor Company Test"
        MyCustLevelAR(i) = 7
        i = i + 1


        ' Trims both arrays together using the final value of i, so their indexes stay paired.
        ReDim Preserve MyCustAR(i), MyCustLevelAR(i)

        ' Registrant owner, organisation and level arrays are parallel by index in the same way;
        ' only the first entry is filled.
        ReDim MyRegOwnerAR(20), MyRegOrgAR(20), MyRegLevelAR(20)
        '   PV
        i = 0
        MyRegOwnerAR(i) = "Dana R"
        MyRegOrgAR(i) = ""
        MyRegLevelAR(i) = 5
        i = i + 1

        ' saveAR gets 20 spare slots beyond saveNdx.
        ReDim saveAR(saveNdx + 20)

        Exit Function

' In testing mode, Stop breaks into the debugger and Resume re-runs the failing statement;
' otherwise the error goes to DoErrorsNoReturn.
MainErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "House Keeper Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException().StackTrace
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
    End Function

End Module
