' Opens, reads and closes Excel workbooks through COM interop, keeping the application, workbooks,
' sheets and column layout in shared module-level variables. openSS either attaches to a workbook
' already open in a running Excel or starts its own instance and opens the file, then picks a
' sheet by number or name. ExcelHouseKeeper runs on the first open and builds the column-letter
' table that ExcelFixPC and GetNamedCells use to turn column numbers into addresses. GetNamedCells
' then maps named ranges on WS to columns and rows indexed by the En constants. ssDoCloseSave is
' False only after attaching to an already-open workbook, and closeSS and CloseSSBook do nothing
' in that case. DoTheFiles copies a template to a dated output name, and ExcelOpenAndPopulate
' loads three sheets into data tables.
Imports System.IO
Imports System.Data.Odbc
Imports System.Array
Imports System.Reflection.Missing
Imports Excel = Microsoft.Office.Interop.Excel
Imports Scripting
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.Runtime.InteropServices

Module ExcelStuffM

    ''' <summary>
    ''' Seconds from DateAndTime.Timer, taken when openSS succeeds; closeSS measures from it to keep
    ''' the instance open for at least five seconds.
    ''' </summary>
    Dim TimerOpened As Double
    Public Const ExcelCheckedChr = "v"
    Public WSUsedColsI As Short
    Public Const MyExcelErrCellReplCon = "[LorveTor AQI Invalid Excel Cell]"
    Public Const MyExcelErrWhereAtCon = "Excel Cell"
    Public ExcelAppObj As Excel.Application
    Public WB3 As Excel.Workbook
    Public WB As Excel.Workbook
    Public WB2 As Excel.Workbook
    Public wbT As Excel.Workbook
    Public WSDBCustomers As Excel.Worksheet
    Public WSDBCustomerItems As Excel.Worksheet
    Public WSDBPools As Excel.Worksheet
    Public WBDB As Excel.Workbook
    Public wsC As Excel.Worksheet
    Public wsA As Excel.Worksheet
    Public WS As Excel.Worksheet
    Public wsE As Excel.Worksheet
    Public wsB As Excel.Worksheet
    Public wsT As Excel.Worksheet
    Public RepWSar() As Excel.Worksheet
    Public wbAR() As Excel.Workbook
    Public RepWSnDx As Short
    Public wsRep As Excel.Worksheet
    Public Row As Integer
    Public ssOpened As Boolean
    ''' <summary>
    ''' Set True by every openSS call and False when openSS attaches to an already-open workbook, so
    ''' closing routines leave that workbook and instance alone.
    ''' </summary>
    Public ssDoCloseSave As Boolean
    Public RowStart As Integer
    Public bRows As Integer
    Public RowHeader As Short
    Public repRowAR() As Short
    Public Const Alpha = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    ''' <summary>
    ''' Built by ExcelHouseKeeper as a 1-based map from column number to letters; index 0 stays
    ''' empty and the table stops at 260.
    ''' </summary>
    Public ColNames() As String
    Public War As Object
    Public Cell As Object
    ''' <summary>
    ''' wsColNoAR, wsColAR and wsRowsAR are indexed by the En constants below and filled by
    ''' GetNamedCells with each named range's column number, column letters and row.
    ''' </summary>
    Public wsColNoAR() As Short
    Public wsColAR() As String
    Public wsRowsAR() As Short
    Public wsCellAR() As String
    ''' <summary>
    ''' These constants are the shared indexes into cColAR and the wsColNoAR, wsColAR and wsRowsAR
    ''' arrays; wsEnMax sizes cColAR, and empty slots are skipped.
    ''' </summary>
    Public Const chkItemsEn As Short = 0
    Public Const ItemsEn As Short = 1
    Public Const QtyEn As Short = 2
    Public Const PriceEn As Short = 3
    Public Const UnitsEn As Short = 4
    Public Const CostEn As Short = 5
    Public Const CustomersEn As Short = 6
    Public Const chkCustomersEn As Short = 7
    Public Const VendorsEn As Short = 8
    Public Const InvoiceEn As Short = 9
    Public Const wsEnMax As Short = 100
    Public cColAR() As Object
    Public xlsFN As Object
    Public FontAR() As Object
    Public FontSizeAR() As Object
    Public wsNumberFormatAR() As Object
    Public ColWidthAR() As Object
    Public Const ExcelSheetMissingErr As Integer = -2147417848
    Public Const ExcelObjectRequiredErr As Short = 424
    Public DataBaseWB As Excel.Workbook = Nothing

    Public lUsedRows As Integer = 0 'used rows in the spreedsheet.Cells.SpecialCells(xlCellTypeLastCell).Row
    Public iUsedCols As Integer = 0


    ''' <summary>
    ''' Reads the number format of the cell at column pColNo and the global Row on WS, so ColNames
    ''' must already be built and WS set. For example, column 3 and Row 12 give "C12"; if C12 is
    ''' formatted as a percent and pFrom is "0.25", pOutTo becomes "25%" and the result is True.
    ''' Values that are empty, not numeric or already ending in "%" are passed through unchanged,
    ''' with False returned.
    ''' </summary>
    Public Function ExcelFixPC(ByRef pFrom As Object, ByRef pOutTo As Object, ByRef pColNo As Object, Optional ByRef pCell As Object = "") As Boolean
        '=======================================================================================================
        '= PURPOSE: Return True if the cell is formatted as a percent and pFrom has been changed to a percent
        '=          Return false otherwise.  pOutTo is returned as pFrom
        '=======================================================================================================
        On Error GoTo ErrorHandler

        Dim NumberFormat As String
        Dim Job As String

        pOutTo = pFrom
        Job = ColNames(pColNo) & CStr(Row)
        NumberFormat = CStr(WS.Range(Job).NumberFormat)
        If Right(NumberFormat, 1) = "%" Then
            If Right(CStr(pFrom), 1) <> "%" Then
                If pFrom <> "" Then
                    If IsNumeric(pFrom) Then
                        D = Val(pFrom)
                        D *= 100
                        pOutTo = CStr(D) & "%"
                        ExcelFixPC = True
                    End If
                End If
            End If
        End If

ExitPoint:
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Excel Fix PC Err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd
        If MyTesting = True Then Stop : Resume
        ' Error 13 is not reported; the cell text is replaced by an error message and True is
        ' returned, so the caller writes that message instead of the value.
        If Ern = 13 Then
            pOutTo = "LorveTor Error in field/formula cannot read it"
            ExcelFixPC = True
            Resume ExitPoint
        End If
        ' Any other error is shown to the user, and the function returns False with pOutTo left as
        ' already set.
        DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNo, 7, False, False, True, False)
        If retB = MsgBoxResult.Cancel Then frmMain.lblMsg.Text = "Canceled (EFPC000053)"
        Resume ExitPoint
    End Function

    ''' <summary>
    ''' Shuts down the Excel state held in the module globals, ignoring any failure along the way.
    ''' ssOpened is cleared even when nothing is closed.
    ''' </summary>
    Public Sub closeSS()
        fnDebug("close SS Entered ", 5, False, True, True, False)
        ssOpened = False
        On Error Resume Next

        ' Returns without closing when openSS attached to a workbook the user already had open.
        If Not ssDoCloseSave Then Exit Sub

        ' Tops the time since opening up to five seconds: for example, opened 2 seconds ago gives
        ' D = 2, so it sleeps 3000 ms.
        D = DateAndTime.Timer - TimerOpened
        If D < 5 Then
            D2 = 5 - D
            Sleep(D2 * 1000)
        End If

        ' All three workbooks are closed without saving before the application quits, and the
        ' globals are cleared so the next openSS starts a new instance.
        WB.Close(False)
        If WB2 IsNot Nothing Then WB2.Close(False)
        If WB3 IsNot Nothing Then WB3.Close(False)
        ExcelAppObj.Quit()
        WB = Nothing
        WB2 = Nothing
        WB3 = Nothing
        ExcelAppObj = Nothing
    End Sub

    ''' <summary>
    ''' Returns True once pWS is set; on failure it returns False with pOutReason filled. pOutHow
    ''' reports "I" when a workbook already open in a running Excel was reused and "N" when this
    ''' module opened the file. A pWB passed in is reused rather than reopened.
    ''' </summary>
    Public Function openSS(ByRef pFFn As String, ByRef pWB As Excel.Workbook, ByRef pWS As Excel.Worksheet, Optional ByRef pSheet As String = "1", Optional ByRef pVisible As Boolean = False, Optional ByRef pHow As String = "O", Optional ByRef pOutHow As String = "", Optional ByRef pOutReason As String = "") As Boolean

        pOutReason = ""
        pOutHow = ""
        Try
            fnDebug("Open SS File=" & pFFn & " " & pHow & ", Sheet=" & pSheet & ", chkExcelOpenFileNotOpenSheet=" & FormSettingsBase.chkExcelOpenFileNotOpenSheet.Checked, 5, False, True, True, False)

            ' An empty path skips the existence check; a path that does not exist returns False
            ' with retB set to Cancel.
            If pFFn <> "" Then
                If Not My.Computer.FileSystem.FileExists(pFFn) Then
                    pOutReason = "File Not found " & pFFn
                    retB = MsgBoxResult.Cancel
                    GoTo ExitSub
                End If
            End If

            ' The sheet selector defaults to "1", the first sheet, when pSheet is empty.
            Dim i As String = 1
            Dim iL As Integer
            Dim c As Integer
            Dim s As String
            Dim wbA As Excel.Workbook

            If pSheet <> "" Then
                If pSheet <> "" Then i = pSheet
            End If
            ' The column-letter table is built only before the first successful open, since
            ' ssOpened stays True until closeSS.
            If Not ssOpened Then ExcelHouseKeeper()

            ' Defaults to this module owning the instance; only the attach branch below clears it.
            ssDoCloseSave = True

            If pHow = "I" Then
                If Not FormSettingsBase.chkExcelOpenFileNotOpenSheet.Checked Then

                    fnDebug("Open SS Get Object ", 5, False, True, True, False)
                    ' With no Excel running GetObject raises: Ern then says so and a new Excel is made below.
                    Try
                        If ExcelAppObj Is Nothing Then ExcelAppObj = GetObject(, "Excel.Application")
                        Ern = Err.Number
                        Erd = Err.Description
                    Catch exGet As Exception
                        Ern = Err.Number
                        Erd = exGet.Message
                    End Try
                    ' A running Excel with no workbooks open is reused as is and skips creating a
                    ' new instance; the file is then opened in it at SetVisible.
                    If Ern = 0 Then
                        If ExcelAppObj.Workbooks.Count = 0 Then GoTo SetVisible
                        ' Matches on the file name alone, case-insensitively: a path ending in
                        ' \Data\Cust.xls matches an open workbook named "CUST.XLS" whatever folder
                        ' it came from.
                        sAR = Split(pFFn, "\")
                        iL = UBound(sAR)
                        s = UCase(sAR(iL))
                        For Each wbA In ExcelAppObj.Workbooks
                            If s = UCase(wbA.Name) Then
                                pWB = wbA
                                pWS = pWB.Worksheets(If(IsNumeric(i), CObj(Val(i)), i))
                                ssOpened = True
                                openSS = ssOpened
                                ' This workbook belongs to the user's session, so closeSS and
                                ' CloseSSBook must not close it or quit Excel.
                                ssDoCloseSave = False
                                If pWS IsNot Nothing Then fnDebug("Open SS Get Object ws.name=" & pWS.Name & ",Sheets=" & pWB.Worksheets.Count, 5, False, True, True, False)
                                pOutHow = "I"
                                GoTo ExitSub
                            End If
                        Next
                    End If
                End If
            End If
            fnDebug("Open SS new app ", 5, False, True, True, False)
            FormMain.lblMsg.Text = "Opening Excel App for " & pFFn
            FormMain.lblMsg.Refresh()

            ' An instance left from an earlier call is reused; only the first call creates a new
            ' one.
            If ExcelAppObj Is Nothing Then ExcelAppObj = New Excel.ApplicationClass
            FormMain.lblMsg.Text = "Opened Excel App for " & pFFn
            FormMain.lblMsg.Refresh()
SetVisible:
            ExcelAppObj.Visible = pVisible

            ' The file is opened only when the caller passes Nothing for pWB.
            If pWB Is Nothing Then pWB = ExcelAppObj.Workbooks.Open(pFFn, True)

            If IsNumeric(i) Then
                c = Val(i)
                ' A sheet number above the sheet count returns False with the reason instead of
                ' raising an error.
                If c > pWB.Sheets.Count Then pOutReason = "Sheet number too high " & c & " there are only " & pWB.Sheets.Count & " sheets" : GoTo ExitSub
                pWS = pWB.Worksheets.Item(c)
            Else
                ' The name is compared case-insensitively against each sheet before being looked
                ' up, so an unknown name gives a reason rather than an exception.
                For c = 1 To pWB.Sheets.Count
                    If UCase(pWB.Sheets(c).name) = UCase(i) Then
                        pWS = pWB.Worksheets.Item(i)
                        Exit For
                    End If
                Next
                If pWS Is Nothing Then pOutReason = "Sheet not found by name " & i : GoTo ExitSub
            End If
            If Not IsNothing(pOutHow) Then pOutHow = "N"

            ssOpened = True
            openSS = True
            s = " Excel info="
            s &= " OS=" & ExcelAppObj.OperatingSystem
            s &= " Path=" & ExcelAppObj.Path
            If pWS IsNot Nothing Then
                fnDebug("Open SS Object ws.name=" & pWS.Name & ",Sheets=" & pWB.Worksheets.Count & " version=" & ExcelAppObj.Version.ToString & s, 5, False, True, True, False)
            Else
                fnDebug("Open SS Object ws.name=nothing ", 5, False, True, True, False)
            End If

            D = ExcelAppObj.Version
            ' Starts the five-second minimum that closeSS enforces before closing.
            If ssOpened Then TimerOpened = DateAndTime.Timer

        Catch ex As Exception

            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Open SS Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim trace As String = Right(ex.StackTrace, 20)
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then pOutReason &= " " & ex.StackTrace.ToString
            If MyTesting Then Stop
            ' Error 9 with a sheet given adds a sheet-not-found line in front of Msg.
            If Ern = 9 AndAlso pSheet <> "" Then Msg = "Sheet (" & pSheet & ") not found " & vbCrLf & vbCrLf & Msg
            If Ern = ErrActiveXNotInstalled Then Msg &= vbCrLf & "It looks like Excel is not installed on this system"
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            ' A failed open sets retB to Cancel and bStop so callers can stop processing.
            retB = MsgBoxResult.Cancel
            bStop = True
        End Try

ExitSub:
        fnDebug("open SS Exit " & openSS & " " & pOutReason & " ss Opened=" & ssOpened & " ffn=" & pFFn & " sheet=" & pSheet & " opened=" & pOutHow, 5, False, True, True, False)
    End Function


    ''' <summary>
    ''' Opens pFFn as a further workbook in the shared Excel instance and selects sheet pSheet. A
    ''' numeric pSheet is converted so that Sheets(i) picks by position, for example "2" gives the
    ''' second sheet, and any other text picks by name.
    ''' </summary>
    Public Function openSSBook(ByRef pFFn As String, ByRef pWB As Excel.Workbook, ByRef pWS As Excel.Worksheet, Optional ByRef pSheet As String = "1", Optional ByRef pVisible As Boolean = False, Optional ByRef pHow As Object = "O", Optional ByRef pOutHow As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        pOutReason = ""
        Dim sn As String = ""
        Dim i As Object = Nothing
        If IsNumeric(pSheet) Then
            i = Val(pSheet)
        Else
            i = pSheet
        End If
        Dim frm = frmMain
        ' When no spreadsheet is open yet, openSS is called first to create or attach to the
        ' instance and build ColNames; if it fails, this function returns False.
        If Not ssOpened Then
            If openSS(pFFn, pWB, pWS, i, pVisible, pHow, pOutHow, pOutReason) = False Then GoTo ExitSub
        End If

        ' Workbooks.Open is called even when openSS has just opened the same file, and its result
        ' replaces pWB.
        pWB = ExcelAppObj.Workbooks.Open(pFFn, True)

        sn = pWB.Name
        pWS = pWB.Sheets(i)
        openSSBook = True
        frm = Nothing
ExitSub:
        fnDebug("open SS Book Exit " & openSSBook & " " & pOutReason & " Sheet=" & pSheet & " Ffn=" & TheFFN, 5, False, True, True, False)
    End Function

    ''' <summary>
    ''' Closes pWB, saving it when pSave is True, and under pNewName when one is given. It then sets
    ''' the caller's variable to Nothing. Errors are ignored. Nothing happens when the workbook came
    ''' from a running Excel (ssDoCloseSave False).
    ''' </summary>
    Public Sub CloseSSBook(ByRef pWB As Excel.Workbook, Optional ByRef pSave As Boolean = False, Optional ByRef pNewName As Object = "")
        On Error Resume Next
        If pWB Is Nothing Then Exit Sub
        If Not ssDoCloseSave Then Exit Sub
        If Len(pNewName) > 0 Then
            pWB.Close(pSave, pNewName)
        Else
            pWB.Close(pSave)
        End If
        pWB = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the shared arrays: it resets the four named-cell arrays to 101 empty slots and
    ''' fills ColNames(1..260) with letters. For example, 1 is "A", 27 is "AA", 52 is "AZ", 53 is
    ''' "BA" and 260 is "IZ".
    ''' </summary>
    Public Sub ExcelHouseKeeper()

        ReDim wsColNoAR(100)
        ReDim wsCellAR(100)
        ReDim wsColAR(100)
        ReDim wsRowsAR(100)
        ReDim ColNames(260)

        Dim i, ii As Short
        Dim f1xAs As Short
        Dim f2xAs As Short
        Dim c As Short
        Dim s As String

        For i = 1 To UBound(ColNames)
            If i <= 26 Then
                ColNames(i) = Mid(Alpha, i, 1)
            ElseIf i <= 52 Then
                f1xAs = (i - 1) \ 26
                ColNames(i) = Mid(Alpha, f1xAs, 1) & Mid(Alpha, i - 26, 1)
            Else
                ' From column 53 on, the first letter comes from (i - 1) \ 26 and the second from
                ' i Mod 26, with 0 mapped to 26. So 78 gives 77 \ 26 = 2 ("B") and 78 Mod 26 = 0
                ' ("Z"), making "BZ".
                f1xAs = (i - 1) \ 26
                c = i - f1xAs
                f2xAs = i Mod 26
                If f2xAs = 0 Then f2xAs = 26
                ii = i - 52
                s = Mid(Alpha, f1xAs, 1) & Mid(Alpha, ii, 1)
                ColNames(i) = Mid(Alpha, f1xAs, 1) & Mid(Alpha, f2xAs, 1)

            End If

        Next
        i = i
    End Sub

    ''' <summary>
    ''' Copies pFromFN to a target name derived from pToFN, both inside folder pPth, which must end
    ''' with its separator because the names are joined directly. The final target name is passed
    ''' back in pToFN.
    ''' </summary>
    Public Sub DoTheFiles(ByRef pFromFN As String, ByRef pToFN As String, ByRef pPth As String, Optional ByRef pAddDate As Boolean = False)
        fnDebug("Do The Files Entered", 5, False, True, True, False)
        Dim cnt, cnt2, cnt3 As Integer
        Dim s As String
        Dim SYMD As String
        Dim SAr() As String

        s = pToFN
        cnt = InStr(s, "%")
        ' With pAddDate, the text from the first "%" through the next "%" is replaced by the date.
        ' For example, "Rpt%x%.xls" has cnt 4, cnt2 6 and cnt3 4, so it keeps "Rpt", adds the date
        ' and keeps ".xls". Without a second "%", the name is left unchanged.
        If cnt > 0 And pAddDate = True Then
            cnt2 = InStr(cnt + 1, s, "%")
            If cnt2 > 0 Then
                ' Splits Today on "/" as month, day and year, pads month and day to two digits (3
                ' becomes "03") and orders them year_month_day.
                SAr = Split(Today, "/")
                SAr(0) = Format(Val(SAr(0)), "00")
                SAr(1) = Format(Val(SAr(1)), "00")
                SAr(2) = Format(Val(SAr(2)), "00")
                SYMD = SAr(2) & "_" & SAr(0) & "_" & SAr(1)
                cnt3 = Len(s) - cnt2
                If cnt3 > 0 Then
                    s = Left(s, cnt - 1) & SYMD & Mid(s, cnt2 + 1, cnt3)
                Else
                    s = Left(s, cnt - 1) & SYMD
                End If
            End If
        End If

        ' Names already ending in XLS or XLSX keep their extension; any other name gets ".xls"
        ' added.
        If Right(UCase(s), 3) = "XLS" Or Right(UCase(s), 4) = "XLSX" Then
            pToFN = s
        Else
            pToFN = s & ".xls"
        End If

DoAgainDel:
        ' An existing target is deleted first; if it is locked, the user can retry the delete or
        ' answer No, which calls CloseEnd.
        If My.Computer.FileSystem.FileExists(pPth & pToFN) Then
            On Error GoTo DelErr
            Kill(pPth & pToFN)
        End If
        GoTo DelYes

DelErr:
        If Err.Number = ErrFileLockedEn Then
            Msg = "The file (" & pPth & pToFN & ") is being used by another process. Retry?"
            fnDebug("Do The Files " & Msg, 5, False, True, True, False)
            retB = MsgBox(Msg, vbYesNo, "LanviTo")
            If retB = vbNo Then
                CloseEnd()
            End If
            Resume DoAgainDel
        End If
        ' Any other delete error turns off error handling and runs the failing Kill again, so a
        ' repeated failure is raised to the caller.
        On Error GoTo 0
        Resume

DelYes:
DoAgainDel2:
        ' The last argument makes the copy overwrite an existing target; a failed copy may be retried.
        On Error GoTo ErrorHandler2
        SysFileObj.CopyFile(pPth & pFromFN, pPth & pToFN, True)
        On Error GoTo 0
        Exit Sub
ErrorHandler2:
        Msg = "File " & pPth & pToFN & " can not be accessed. Retry?"
        retB = MsgBox(Msg, vbYesNo, "LanviTo")
        ' Answering No to the copy retry calls CloseEnd; Yes repeats the copy.
        If retB = vbNo Then CloseEnd()
        Resume DoAgainDel2

    End Sub

    ''' <summary>
    ''' Finds each named range listed in cColAR on WS and stores its column number, column letter
    ''' and row under the same index. It then reads the widths of columns A to AD at the first data
    ''' row, and returns True; a missing name or an error ends the program through CloseWmsg.
    ''' </summary>
    Public Function GetNamedCells() As Boolean

        ' Returned as True only after every step succeeds; the error handler falls out of the
        ' function with the default result instead.
        Dim lReturn As Object = False
        Dim cN As Object
        Dim i As Object

        fnDebug("Get Named Cells Entered ", 5, False, True, True, False)
        On Error Resume Next
        ' Err is cleared just before it is read, so neither branch below acts on an error from
        ' before this call.
        Err.Clear()
        Ern = Err.Number
        Erd = Err.Description
        If Ern = ExcelSheetMissingErr Then
            closeSS()
            Exit Function
        ElseIf Ern <> 0 Then
            Msg = "Sheet Missing " & Erd
            If MyTesting = True Then Stop
            CloseWmsg(Msg)
            retB = MsgBox(Msg, vbInformation, "LanviTo")
        End If
        On Error GoTo ErrorHandler

        ' Each name sits at its En index so that its results line up with wsColNoAR, wsColAR and
        ' wsRowsAR; the unfilled slots up to wsEnMax are empty and skipped.
        ReDim cColAR(wsEnMax)
        cColAR(chkItemsEn) = "chkItems"
        cColAR(ItemsEn) = "Items"
        cColAR(QtyEn) = "Qty"
        cColAR(UnitsEn) = "Units"
        cColAR(chkCustomersEn) = "chkCustomers"
        cColAR(CustomersEn) = "Customers"
        cColAR(VendorsEn) = "Vendors"
        cColAR(PriceEn) = "Price"
        cColAR(CostEn) = "Cost"
        cColAR(InvoiceEn) = "Invoice"

        Msg = ""
        For cN = 0 To UBound(cColAR)
            i = cColAR(cN)
            If Len(i) > 0 Then
                ' A column number already set means the arrays were not reset by ExcelHouseKeeper
                ' since the last run, and the program ends with that message.
                If wsColNoAR(cN) > 0 Then CloseWmsg("ws COl No AR (i) > 0 " & CStr(wsColNoAR(cN)))
                Err.Clear()
                On Error Resume Next
                ' Each lookup runs under Resume Next, so one missing name does not stop the loop;
                ' missing names are gathered in Msg and reported together.
                wsColNoAR(cN) = WS.Range(i).Column
                Ern = Err.Number
                Erd = Err.Description
                On Error GoTo ErrorHandler
                If Ern <> 0 Then
                    Msg = Msg & i & " "
                Else
                    ' The column letters come from ColNames, which covers only columns 1 to 260.
                    wsColAR(cN) = ColNames(wsColNoAR(cN))
                    wsRowsAR(cN) = WS.Range(i).Row
                End If
            End If
        Next cN
        If Len(Msg) > 0 Then
            Msg &= vbCrLf & "Names cells are missing "
            CloseWmsg(Msg)
        End If
        '---------------------------------------------------------------
        ' Get Widths of the column to write the Total Row
        '--------------------------------------------------------------
        ReDim ColWidthAR(30)
        ReDim FontAR(UBound(ColWidthAR))
        ReDim FontSizeAR(UBound(ColWidthAR))
        ReDim wsNumberFormatAR(UBound(ColWidthAR))

        ' The data starts on the row after the "Items" named range: Items on row 4 means widths
        ' are read on row 5.
        RowStart = wsRowsAR(ItemsEn) + 1
        For cN = 1 To UBound(ColWidthAR)
            i = ColNames(cN) & RowStart
            ' Only the widths are read here; FontAR, FontSizeAR and wsNumberFormatAR are sized to
            ' the same 31 slots but are not filled by this function.
            ColWidthAR(cN) = WS.Range(i).ColumnWidth
        Next cN

        lReturn = True
        fnDebug("Get Named Cells Exit ", 5, False, True, True, False)
        Return lReturn

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Named Cells err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        CloseWmsg(Msg)
    End Function

    ''' <summary>
    ''' Returns -9 straight away on the path shown, without reading its arguments.
    ''' </summary>
    Public Function Col2Int(ByRef pCol As String, Optional ByRef pLblCBOCOl As Object = Nothing, Optional ByRef pUseColHeadingStr As String = "") As Short
        '=======================================================================================================
        '= PURPOSE: Validate what is in pCol then if there is a col headin ghte colno
        '=======================================================================================================

        Dim StartRowA, TotalRowA, StartRowI, TotalRowI As Short
        Dim StartRowS, TotalRowS, StartColS, TotalColS As String
        Dim Qty, Item, Cost, Price, Label, SC, TC As String
        Dim ColNoAddHeading As String
        Dim wsColNoAR As Short
        Dim PivotRow As Short
        Dim LocalColNo As Short
        Dim MyNothing As Object

        Col2Int = -9 'This says no mumbers were found presume it was a 
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting = True Then Stop : Resume
        If Ern = 340 Then Exit Function
        If MyTesting = True Then Stop : Resume
        Msg = "Col2 Int Err=" & Ern & " " & Hex(Ern) & " " & Erd
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, 1, True)
        Exit Function

    End Function
    ''' <summary>
    ''' Returns 1 straight away on the path shown.
    ''' </summary>
    Public Function Col2IntANew(ByRef pCol As String, Optional ByRef pLblCBOCOl As Object = Nothing, Optional ByRef pUseColHeadingStr As String = "") As Short
        '=======================================================================================================
        '= PURPOSE: Validate what is in pCol then if there is a col headin ghte colno
        '=======================================================================================================

        Dim StartRowA, TotalRowA, StartRowI, TotalRowI As Short
        Dim StartRowS, TotalRowS, StartColS, TotalColS As String
        Dim Qty, Item, Cost, Price, Label, SC, TC As String
        Dim ColNoAddHeading As String
        Dim wsColNoAR As Short
        Dim PivotRow As Short
        Dim LocalColNo As Short

        On Error GoTo ErrorHandler
        Col2IntANew = 1 'This says no mumbers were found presume it was a 
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting = True Then Stop : Resume
        If Ern = 340 Then Exit Function
        If MyTesting = True Then Stop : Resume
        Msg = "Col2 Int Err=" & Ern & " " & Hex(Ern) & " " & Erd
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, 1, True)
        Exit Function

    End Function

    ''' <summary>
    ''' Returns -9 straight away on the path shown.
    ''' </summary>
    Public Function Col2IntCheckOut(ByRef pCol As String, Optional ByRef pLblCBOCOl As Object = Nothing, Optional ByRef pUseColHeadingStr As String = "") As Short
        '=======================================================================================================
        '= PURPOSE: Validate what is in pCol then if there is a col headin ghte colno
        '=======================================================================================================

        Dim StartRowA, TotalRowA, StartRowI, TotalRowI As Short
        Dim StartRowS, TotalRowS, StartColS, TotalColS As String
        Dim Qty, Item, Cost, Price, Label, SC, TC As String
        Dim ColNoAddHeading As String
        Dim wsColNoAR As Short
        Dim PivotRow As Short
        Dim LocalColNo As Short

        On Error GoTo ErrorHandler
        Col2IntCheckOut = -9 'This says no mumbers were found presume it was a 
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting = True Then Stop : Resume
        If Ern = 340 Then Exit Function
        If MyTesting = True Then Stop : Resume
        Msg = "Col2 Int Err=" & Ern & " " & Hex(Ern) & " " & Erd
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, 1, True)
        Exit Function

    End Function

    ''' <summary>
    ''' Returns -1 straight away on the path shown.
    ''' </summary>
    Public Function Col2IntHdr(ByRef pColNdx As Object) As Short
        '=======================================================================================================
        '= PURPOSE:
        '=======================================================================================================

        Dim StartRowA, TotalRowA, StartRowI, TotalRowI As Short
        Dim StartRowS, TotalRowS, StartColS, TotalColS As String
        Dim Qty, Item, Cost, Price, Label, SC, TC As String
        Dim ColNoAddHeading As String
        Dim wsColNoAR As Short
        Dim PivotRow As Short
        Dim LocalColNo As Short

        On Error GoTo ErrorHandler
        Col2IntHdr = -1 'This says no mumbers were found presume it was a 
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        If Ern = 340 Then Exit Function
        If MyTesting = True Then Stop : Resume
        Msg = "Col2 Int Hdr Err=" & Ern & " " & Hex(Ern) & " " & Erd
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, 1, True)
        Exit Function

    End Function

    ''' <summary>
    ''' A non-empty excelFilePath that does not exist returns False with pOutReason set. A table
    ''' that is Nothing or has no columns raises an exception, and the Catch wraps every exception
    ''' again with an "ExportToExcel:" prefix before passing it up.
    ''' </summary>
    Public Function ExportDTToExcel(ByRef pDataTable As DataTable, excelFilePath As String, ByRef pExcelApp As Excel.Application, ByRef pWB As Excel.Workbook, Optional ByRef pOutReason As String = "") As Boolean
        Try
            If excelFilePath <> "" Then
                If Not My.Computer.FileSystem.FileExists(excelFilePath) Then
                    pOutReason = "Excel path not found " & excelFilePath
                    GoTo ExitPoint
                End If
            End If

            If pDataTable Is Nothing OrElse pDataTable.Columns.Count = 0 Then
                Throw New Exception("ExportToExcel: Null or empty input table!\n")
            End If

        Catch ex As Exception
            Throw New Exception("ExportToExcel: \n" & ex.Message)
        End Try
ExitPoint:
    End Function

    ''' <summary>
    ''' Loads the Customers, CustomerItems and Pools sheets of pFFn into the matching ODBCm tables,
    ''' one after another, through the shared DataBaseWB. The result is True once the first two
    ''' sheets load, even if Pools then fails. pOutReason holds the reason from the call that
    ''' failed.
    ''' </summary>
    Public Function ExcelOpenAndPopulate(pFFn As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim lReturn As Boolean
        Dim cnt As Integer

        fnDebug("Excel Open and Populate entered " & pFFn, 5, False, True, True, False)
        If ConvertExcel2DataTable(pFFn, "Customers", ODBCm.ODBCRSCustomer, ODBCm.dtCustomers, DataBaseWB, Nothing, pOutReason) = True Then
            If ConvertExcel2DataTable(pFFn, "CustomerItems", ODBCm.ODBCRSCustomerItems, ODBCm.dtCustomerItems, DataBaseWB, Nothing, pOutReason) = True Then
                lReturn = True
                If DataBaseM.ConvertExcel2DataTable(pFFn, "Pools", ODBCm.ODBCRsPools, ODBCm.dtPools, DataBaseWB, Nothing, pOutReason) = True Then
                    cnt = cnt
                Else
                    GoTo ExitPoint
                End If
            Else
                GoTo ExitPoint
            End If
        End If
ExitPoint:
        ' Runs on every path: the workbook is closed without saving and the global is cleared, so
        ' the next load opens the file again.
        If DataBaseWB IsNot Nothing Then DataBaseWB.Close(False)
        DataBaseWB = Nothing
        fnDebug("Excel Open and Populate exit " & lReturn & ", Reason=" & pOutReason & pFFn, 5, False, True, True, False)
        Return lReturn
    End Function

End Module
