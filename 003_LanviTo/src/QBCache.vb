' Keeps a tab-delimited local cache of the customer, item and vendor lists and moves it in and out
' of the shared module arrays and collections. BuildListARsFromCache reads the file line by line
' and checks its !HDR row against this program and the open company. It rebuilds the column index
' at each row starting with "!" and hands each data row to the customer, item or vendor builder
' when that list's query is bypassed. WriteQBCacheFromAR writes the same arrays back in the same
' column layout and keeps one .bak copy. The CacheAddDelta family runs QBFC queries for records
' changed since the settings picker date and time and merges them by ListID or full name, keeping
' collection position n+1 paired with array index n. CacheHouseKeeper sets up the path and folder
' before the file is touched.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Interop.QBFC16

Module QBCache
    ''' <summary>
    ''' Field positions within the !HDR row: 0 is the tag, 1 the assembly name of the writing
    ''' program, 2 the company file name, 3 the last-query date and time joined by a space, and 4
    ''' the company name. WriteQBCacheFromAR writes them in this order and BuildListARsFromCache
    ''' reads them back by these indexes.
    ''' </summary>
    Private Const CacheHdrEn As Short = 0
    Private Const CacheHdrPgmNameEn As Short = 1
    Private Const CacheHdrQBFileNameEn As Short = 2
    Private Const CacheHdrDateTimeEn As Short = 3
    Private Const CacheHdrQBCompanyNameEn As Short = 4
    ''' <summary>
    ''' Upper bound for IIFCFNamesAR, so CUSTITEMDICT index values 0 through 500 fit; a larger index
    ''' raises an error that goes to the builder's error handler.
    ''' </summary>
    Private Const IIFCnamesMax As Short = 500
    Public Const NameMax As Short = 200
    Private Const ItemXMaxCon As Short = 200
    Private Const cCustInitMax As Short = 500
    Private Const cCustIncrMax As Short = 200
    Private Const ItemXInitMaxCon As Short = 1000
    Private Const ItemXIncrMaxCon As Short = 500
    Private Const VendorInitMax As Short = 200
    Private Const VendorIncrMax As Short = 100
    ''' <summary>
    ''' Cache file name from settings, its folder (ProdPath plus Cache\) and the two joined.
    ''' CacheHouseKeeper sets them when caching is enabled, and BuildListARsFromCache fills in the
    ''' path pieces when they are empty.
    ''' </summary>
    Public QBCacheFn As String
    Public QBCachePth As String
    Public QBCacheFFn As String
    ''' <summary>
    ''' Last write and creation times of the cache file. CacheHouseKeeper resets them to the OLE
    ''' zero date, and BuildListARsFromCache reads them from disk when it finds the file.
    ''' </summary>
    Public CacheFileDateMod As Date
    Public CacheFileDateCreated As Date
    ''' <summary>
    ''' Date and time parts split from CacheFileDateMod by the delta merges.
    ''' </summary>
    Public CacheDateDone As Date
    Public CacheTimeDone As Date
    ''' <summary>
    ''' Floor value for the file time: a CacheFileDateMod at or before it counts as no known cache
    ''' time, which covers the zero date set by CacheHouseKeeper, so the pickers are then left
    ''' alone.
    ''' </summary>
    Public Const CacheDateNone As Date = #1/1/1990#

    ''' <summary>
    ''' Holding collections filled by the delta queries, cleared before and after each merge so a
    ''' repeated delta run does not reprocess old records; the Ret fields serve as the For Each loop
    ''' variables.
    ''' </summary>
    Public CustomerDeltaCollection As Collection
    Public CustomerDeltaRet As Interop.QBFC16.ICustomerRet
    Public VendorDeltaCollection As Collection
    Public VendorDeltaRet As Interop.QBFC16.IVendorRet

    Public ItemDeltaCollection As Collection
    Public ORItemDeltaRet As Interop.QBFC16.IORItemRet
    Public ItemDeltaRet As Object  'the item ret taken from the ORItemRet

    Public DeltaStatAR() As String

    Public delPtr As Integer
    ''' <summary>
    ''' Array slot the current delta record landed in: -97 before the loop, -99 at the start of each
    ''' record, then the matched or appended index, so a negative value after the search means no
    ''' match was found.
    ''' </summary>
    Public ThisCacheItemNdx As Integer
    Public ThisCacheCustomerNdx As Integer
    Public ThisCacheVendorNdx As Integer
    Public WasBypassedItems As Boolean
    ''' <summary>
    ''' Set from the cache-enabled checkbox on every CacheHouseKeeper call.
    ''' </summary>
    Public WasCacheEnabled As Boolean
    Public WasBypassedCustomers As Boolean
    Public WasBypassedVendors As Boolean
    ''' <summary>
    ''' Group/assembly state for DoItemBuildIIF. InAssembleBol turns on at a !ENDASSEMBLY column row
    ''' and off at an ENDASSEMBLY data row, InGroupBol turns off at ENDGRP, and GrpAsmCntL counts
    ''' items seen while either is on; BuildListARsFromCache resets all three when the item query is
    ''' bypassed.
    ''' </summary>
    Private InGroupBol As Boolean
    Private InAssembleBol As Boolean
    Private GrpAsmCntL As Integer
    ''' <summary>
    ''' Count of file lines read, shown in the progress label.
    ''' </summary>
    Private recRow As Integer

    Private IIFCFNamesAR() As String  'indexed full names read from the cache

    ''' <summary>
    ''' Returns True only when the cache is enabled. When it is disabled it jumps to the end,
    ''' leaving the path fields and file times as they were and returning the default False. When
    ''' enabled it rebuilds QBCacheFFn, zeroes both file times, creates the Cache folder if needed
    ''' and runs the common IIF header housekeeping.
    ''' </summary>
    Public Function CacheHouseKeeper() As Boolean

        WasCacheEnabled = False
        If frmSettingsBase.chkCacheEnabled.CheckState = CheckState.Checked Then WasCacheEnabled = True
        If frmSettingsBase.chkCacheEnabled.CheckState <> CheckState.Checked Then GoTo CacheHouse2

        QBCacheFn = frmSettingsBase.txtCacheFN.Text
        QBCachePth = ProdPath & "Cache\"   'the filename is spec in settings and the path is from ProdPath /cache/
        QBCacheFFn = QBCachePth & QBCacheFn

        CacheFileDateMod = Date.FromOADate(0) 'even empty it = zero ie Dec.30,1899 - if not 0 but empty update fails so init must happen
        CacheFileDateCreated = Date.FromOADate(0)

        If My.Computer.FileSystem.DirectoryExists(QBCachePth) = False Then
            MkDir(QBCachePth)
        End If

        CommonHeaderIIFM.CommonHeaderHouseKeeperIIF()

        CacheHouseKeeper = True

CacheHouse2:

    End Function

    ''' <summary>
    ''' Loads the cache file into the shared lists and returns True once the whole file is read. It
    ''' returns False without loading when the file is missing, when the user cancels or declines a
    ''' company mismatch, or after a reported error. A data row is always read through the column
    ''' row nearest above it, because each row starting with "!" replaces the column index.
    ''' </summary>
    Public Function BuildListARsFromCache() As Boolean

        Dim i As Integer
        Dim BuildUsingS As String
        Dim ProgressCnt As Short
        Dim CacheFilN As String
        Dim FileNum As Short
        Dim tAR() As String
        Dim hdrs As String
        Dim CreateDTime As String
        Dim Prompt As String
        Dim logging As Boolean

        On Error GoTo BuildListARsFromCache_Error

        BuildUsingS = "Build List AR From Cache Entered "
        Call fnDebug(BuildUsingS)
        ' Its return value is not checked; the lines below fill in the path pieces when they are
        ' empty, so reading can still go ahead.
        Call CacheHouseKeeper()

        ' Resized without Preserve on every build, which also clears any labels from an earlier
        ' run.
        ReDim IIFCFNamesAR(IIFCnamesMax)  'this holds all cache item full names

        lblMsgCurr.Text = "Build Lists From Cache "
        recRow = 0

        ' CacheFilN first carries the file path to FileOpen, then holds each line read, and then
        ' the header date text.
        CacheFilN = QBCacheFFn
        If QBCachePth = "" Then QBCachePth = ProdPath & "Cache\"    'standard cache location is prodpath & "Cache\"
        If My.Computer.FileSystem.DirectoryExists(QBCachePth) = False Then MkDir(QBCachePth)
        If QBCacheFFn = "" Then QBCacheFFn = QBCachePth & QBCacheFn

        ' A missing file is not treated as an error: the function returns False and no list is
        ' touched.
        If My.Computer.FileSystem.FileExists(QBCacheFFn) = False Then Exit Function

        CacheFileDateMod = My.Computer.FileSystem.GetFileInfo(QBCacheFFn).LastWriteTime
        CacheFileDateCreated = My.Computer.FileSystem.GetFileInfo(QBCacheFFn).CreationTime

        'init the bypass flags when entering the build list from cache
        'they are checked as the initial stage of the cache IIF build as a bypass method in CustomerQuerySub, ItemQuerySub, and VendorQuerySub
        If frmSettingsBase.chkBypassItemQuery.CheckState = CheckState.Checked Then
            ' With the item query bypassed, the item lists come only from this file, so
            ' group/assembly state starts fresh and the item bounds routine runs once with logging
            ' on before any rows are read.
            InGroupBol = False
            InAssembleBol = False
            GrpAsmCntL = 0
            logging = True
            Call CheckItemXBounds(logging, 2000, 1000, -33)
        End If
        ' For a customer bypass the collection is emptied and CustomerRet is set to Nothing.
        ' DoCustomerBuildIIF then adds CustomerRet once per row, so each cached customer gets a
        ' Nothing entry at the collection position paired with its array index.
        If frmSettingsBase.chkBypassCustomerQuery.CheckState = CheckState.Checked Then
            logging = True
            Call CheckCustomerBounds(logging, 500, 100, -4, "")
            CollectionClear(CustomerCollection)
            CustomerRet = Nothing
        End If

        FileNum = FreeFile()
        FileOpen(FileNum, CacheFilN, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        Do While Not EOF(FileNum)
            CacheFilN = LineInput(FileNum)
            recRow = recRow + 1
            ProgressCnt = ProgressCnt + 1
            ' The label updates every 1000 lines, so a 2,500-line file shows the record count at
            ' 1,000 and 2,000.
            If ProgressCnt >= 1000 Then
                lblMsgCurr.Text = "Build Lists From Cache Rec# " & VB6.Format(recRow, "#,###,##0")
                lblMsgCurr.Refresh()
                ProgressCnt = 0
            End If

            ' Flds is shared: the builders read Flds directly and through the field lookups, so it
            ' must hold the current row before any builder runs.
            Flds = Split(CacheFilN, vbTab)
            iFlds = UBound(Flds)  'actual fld cnt
            For i = 0 To iFlds
                ' A field wrapped in double quotes loses them, and inner doubled quotes collapse
                ' to one, with trimming at both steps. For example, the field "12"" pipe" becomes
                ' 12" pipe. A field with a quote at only one end is left as it is.
                If Left(Flds(i), 1) = """" And Right(Flds(i), 1) = """" Then
                    Flds(i) = Trim(Mid(Flds(i), 2, Len(Flds(i)) - 2))
                    Flds(i) = Trim(Replace(Flds(i), """""", """"))  ' replace all doubled quotes with just one
                End If
            Next

            ' Pads rows with fewer than 201 fields so column indexes up to 200 can be read without
            ' a bounds error; the added slots are Nothing, which compares equal to an empty
            ' string.
            If iFlds < 200 Then ReDim Preserve Flds(200)

            ' Header rows set the last-query pickers and check where the cache came from; the raw
            ' line is kept in hdrs for the checks further down.
            If Flds(0) = "!HDR" Then  ' header line; read the cache date/time settings from it
                hdrs = CacheFilN
                CacheFilN = "01/01/90"
                CreateDTime = "00:00"

                ' When field 1 is not this program's name, the last-query date and time come
                ' from the cache file's last write time instead.
                If Flds(CacheHdrPgmNameEn) = My.Application.Info.AssemblyName Then
                    ' Field 3 is split at its first space: the part before becomes the date and
                    ' everything after becomes the time, so a time with an AM/PM suffix stays
                    ' whole. With no space, the time keeps its 00:00 default.
                    CacheFilN = Flds(CacheHdrDateTimeEn)
                    i = InStr(CacheFilN, " ")
                    If i > 0 Then
                        CreateDTime = Trim(Mid(CacheFilN, i + 1))
                        CacheFilN = Trim(Left(CacheFilN, i - 1))
                    End If

                    ' Both parts must parse, or neither picker changes.
                    If IsDate(CacheFilN) And IsDate(CreateDTime) Then
                        frmSettingsBase.dtpCacheLastQDate.Value = CDate(CacheFilN)
                        ' A time alone converts to a date in year 1, which the picker refuses.
                        frmSettingsBase.dtpCacheLastQTime.Value = CDate(CacheFilN & " " & CreateDTime)
                    End If

                Else
                    ' The file write time is turned into text in the current culture's format and
                    ' split the same way; in this branch the time picker receives the time alone.
                    CacheFilN = CacheFileDateMod
                    i = InStr(CacheFilN, " ")
                    If i > 0 Then
                        CreateDTime = Trim(Mid(CacheFilN, i + 1))
                        CacheFilN = Trim(Left(CacheFilN, i - 1))
                    End If

                    If IsDate(CacheFilN) And IsDate(CreateDTime) Then
                        frmSettingsBase.dtpCacheLastQDate.Value = CDate(CacheFilN)
                        frmSettingsBase.dtpCacheLastQTime.Value = CDate(CreateDTime)
                    End If

                End If

                ' The raw line is split again because Flds was unquoted and trimmed; the checks
                ' compare fields exactly as written.
                tAR = Split(hdrs, vbTab)  'the orig line
                ' A header from another program only raises a warning. The company and file-name
                ' check below is reached only when the program name matches, so a cache written by
                ' another program is never compared against the open company.
                If tAR(CacheHdrPgmNameEn) <> My.Application.Info.AssemblyName Then
                    Msg = "Cache Hdr not from this program " & tAR(CacheHdrPgmNameEn) & "Continue?"        'Note 1/22/2009 added AssemblyName property

                    Prompt = "Click YES to continue, NO to terminate"
                    BuildUsingS = "WARNING" & vbTab & vbTab & vbTab & Msg
                    DoErrorsNoReturn(Msg, BuildUsingS, Prompt, MsgBoxStyle.YesNo, 7, False, False, True, False)

                Else
                    ' Both the company name and the company file name must equal the values
                    ' recorded at write time. After the prompt, retB decides: Cancel closes the
                    ' file and returns False with settings unchanged; any other answer except Yes
                    ' also unchecks caching and marks the status D; Yes goes on reading.
                    If QBCompanyName <> tAR(CacheHdrQBCompanyNameEn) OrElse qbCommon.qbCompanyFileNameCurr <> tAR(CacheHdrQBFileNameEn) Then
                        Msg = "Cache Hdr Company name or file name does not match " & vbCrLf & _
                         "Company Names QB / Cache File " & QBCompanyName & "/" & tAR(CacheHdrQBCompanyNameEn) & vbCrLf & _
                         "File Names QB / Cache File " & qbCommon.qbCompanyFileNameCurr & "/" & tAR(CacheHdrQBFileNameEn) & vbCrLf & _
                         "Continue with getting cache? (No will Terminate)"
                        Prompt = "WARNING" & vbTab & vbTab & vbTab & Msg
                        BuildUsingS = "Click YES to continue, NO to terminate, Cancel to cancel operation"
                        Call DoErrorsNoReturn(Msg, Prompt, BuildUsingS, MsgBoxStyle.YesNoCancel, 7, True, False, True, False)
                        If retB = vbCancel Then FileClose(FileNum) : Exit Function
                        If retB <> vbYes Then
                            FileClose(FileNum)
                            frmSettingsBase.chkCacheEnabled.CheckState = CheckState.Unchecked
                            CacheStatusOrigStr = "D"        'Disabled
                            Exit Function
                        End If
                    End If
                End If

            ElseIf Flds(0) = "HDR" Then  'kept for legacy purposes

            ElseIf Left(Flds(0), 1) = "!" Then  ' a column header line - rebuild the column index
                ' Every column row rebuilds sNdxAR through Resetflds and DoCommonHdr and copies it
                ' to TheNdxAR. A !ENDASSEMBLY row also turns on assembly mode, which stays on
                ' until an ENDASSEMBLY data row.
                If Flds(0) = "!ENDASSEMBLY" Then
                    InAssembleBol = True
                End If
                Call Resetflds()
                Call DoCommonHdr()
                TheNdxAR = sNdxAR
            Else
                ' Data rows of five characters or fewer, and rows starting with five tabs, are
                ' skipped, so blank and padding lines add nothing.
                If Len(CacheFilN) > 5 And Left(CacheFilN, 5) <> New String(ControlChars.Tab, 5) Then
                    ' create the ndx array again to pick up any added fields
                    Call GetDynaNdxAR()
                    TheNdxAR = sNdxAR

                    ' Each list's rows are handled only when that list's query is bypassed and the
                    ' list is cached; otherwise the row is read and dropped. CUSTITEMDICT rows are
                    ' handled regardless of those settings.
                    If Flds(0) = "ENDASSEMBLY" Then
                        InAssembleBol = False
                    ElseIf Flds(0) = "ENDGRP" Then
                        InGroupBol = False
                    ElseIf Flds(0) = "INVITEM" And frmSettingsBase.chkBypassItemQuery.CheckState = CheckState.Checked And frmSettingsBase.chkCacheItems.CheckState = CheckState.Checked Then  ' item query bypassed and maintaining item cache
                        Call DoItemBuildIIF()
                    ElseIf Flds(0) = "CUST" And frmSettingsBase.chkBypassCustomerQuery.CheckState = CheckState.Checked And frmSettingsBase.chkCacheCustomers.CheckState = CheckState.Checked Then  ' customer query bypassed and maintaining customer cache
                        Call DoCustomerBuildIIF()
                    ElseIf Flds(0) = "VEND" And frmSettingsBase.chkBypassVendorQuery.CheckState = CheckState.Checked And frmSettingsBase.chkCacheVendors.CheckState = CheckState.Checked Then  ' vendor query bypassed and maintaining vendor cache
                        Call DoVendorBuildIIF()
                    ElseIf Flds(0) = "CUSTITEMDICT" Then
                        ' A row whose INUSE field is N is skipped. Otherwise its INDEX value goes
                        ' through Val, so a non-numeric index becomes 0, and the LABEL is stored
                        ' in IIFCFNamesAR at that index.
                        GetFldIfThere(CacheFilN, fINUSE, True, 0, Nothing, False)
                        If CacheFilN <> "N" Then
                            GetFldIfThere(CreateDTime, fINDEX, False, 0, Nothing, False)
                            i = Val(CreateDTime)
                            GetFldIfThere(IIFCFNamesAR(i), fLABEL, False, 0, Nothing, False)       ' the indexed "full_name" is placed in an array for retrieval when users flag some labels to replace names
                        End If
                    End If
                End If
            End If
        Loop

        ' Resetting FileNum to 0 after closing keeps the error handler from closing the handle a
        ' second time.
        FileClose(FileNum)
        FileNum = 0
        Call fnDebug("Build List AR From Cache Exit ")
        lblMsgCurr.Text = "Build Lists From Cache Complete"

        BuildListARsFromCache = True
        Exit Function

' In testing mode, Stop breaks into the debugger and Resume retries the failing statement.
' Otherwise any open file is closed, the error is reported and the function returns False.
BuildListARsFromCache_Error:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Build ItemAR from Cache Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        If FileNum > 0 Then FileClose(FileNum)
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function

    ''' <summary>
    ''' Adds one INVITEM cache row to the item arrays at ItemXndx and a Nothing entry to
    ''' ItemCollection, so array index n stays paired with collection position n+1. Hidden items and
    ''' rows without a name return True without adding anything.
    ''' </summary>
    Private Function DoItemBuildIIF() As Boolean
        'start of invitem query response

        Dim i As Integer
        Dim InvItemTypeS As String
        Dim InvHiddenS As String
        Dim retS As String, AStr As String
        Dim logging As Boolean
        On Error GoTo DoItemBuildIIF_Error

        lblMsgCurr.Text = "Build Item Lists From Cache Started "

        'allows groups and assemblies to be selectable by user but never adds their members
        If InGroupBol = True Or InAssembleBol = True Then
            ' While a group or assembly is open, the first item only raises GrpAsmCntL to 1 and is
            ' then skipped by the test below; from the second item on, the function returns at
            ' once.
            GrpAsmCntL = GrpAsmCntL + 1
            If GrpAsmCntL > 1 Then DoItemBuildIIF = True : Exit Function
        End If

        GetFldIfThere(InvItemTypeS, fINVITEMTYPE, False, 0, Nothing, False)

        If InGroupBol = True Or InAssembleBol = True Then  'skip adding this selectable item
        Else
            logging = False
            ' Called before every write at ItemXndx, with logging off, unlike the single call made
            ' before reading starts.
            Call CheckItemXBounds(logging, 2000, 1000, -33)

            GetFldIfThere(InvHiddenS, fHIDDEN, True, 0, Nothing, False)
            retS = Flds(sNdxAR(fNAME))

            ' A HIDDEN value of Y, or an empty NAME column, skips the row but still returns True.
            If InvHiddenS = "Y" Or retS = "" Then DoItemBuildIIF = True : Exit Function

            AStr = retS
            ' The short name is the last colon-separated segment: Parts:Bolts:M6 gives M6, while
            ' the full name keeps all three; a name without a colon is used for both.
            sAR = Split(retS, ":", , vbBinaryCompare)   'remove any parent-child components
            i = UBound(sAR)
            If i > 0 Then AStr = sAR(i)

            ItemXFNAR(ItemXndx) = retS
            ItemXNameAR(ItemXndx) = AStr

            ' Each of the two names fills in for the other when it is empty.
            If ItemXNameAR(ItemXndx) = "" Then ItemXNameAR(ItemXndx) = ItemXFNAR(ItemXndx)
            If ItemXFNAR(ItemXndx) = "" Then ItemXFNAR(ItemXndx) = ItemXNameAR(ItemXndx)

            GetFldIfThere(ItemXListIDAR(ItemXndx), fListID, False, 0, Nothing, False)
            GetFldIfThere(ItemXPriceAR(ItemXndx), fPRICE, False, 0, Nothing, False)
            GetFldIfThere(ItemXCostAR(ItemXndx), fCOST, False, 0, Nothing, False)
            GetFldIfThere(ItemXTaxCodeAR(ItemXndx), fSALESTAXCODE, False, 0, Nothing, False)
            GetFldIfThere(ItemXMPNAR(ItemXndx), fMPN, False, 0, Nothing, False)
            GetFldIfThere(ItemXPrefVendorAR(ItemXndx), fPREFVEND, False, 0, Nothing, False)

            ' InvHiddenS is reused for the ISPASSEDTHRU flag; only Y sets the sales-and-purchase
            ' entry, and any other value leaves that entry as it was.
            GetFldIfThere(InvHiddenS, fISPASSEDTHRU, True, 0, Nothing, False)
            If InvHiddenS = "Y" Then
                ItemXSalesAndPurchaseAR(ItemXndx) = True
            Else
            End If
            GetFldIfThere(ItemXPrefVendorAR(ItemXndx), fPREFVEND, False, 0, Nothing, False)        'preferred vendor

            ' A Nothing entry stands for the row because the cache holds no QBFC object;
            ' CacheAddDeltaItems matches such entries by the array values alone.
            ItemCollection.Add(Nothing)

            ' GRP and ASSEMBLY are mapped here and other codes through GetOrirFromIIFInvType,
            ' which gives -9 for an unknown code; WriteQBCacheFromAR then writes an empty type for
            ' that -9.
            If InvItemTypeS = "GRP" Then
                'cache rows are flat, so a group starts no member skipping; set the array entry itemtype
                InGroupBol = False
                ItemXITypeAR(ItemXndx) = ENORItemRet.orirItemGroupRet
            ElseIf InvItemTypeS = "ASSEMBLY" Then
                ' Cache rows are flat and carry no end-of-group rows, so neither GRP nor ASSEMBLY
                ' starts member skipping.
                InGroupBol = False
                ItemXITypeAR(ItemXndx) = ENORItemRet.orirItemInventoryAssemblyRet
            Else
                ItemXITypeAR(ItemXndx) = GetOrirFromIIFInvType(InvItemTypeS)
            End If
            ' Incremented only after every array slot for this row is set, so ItemXndx counts the
            ' items loaded.
            ItemXndx = ItemXndx + 1

        End If

        lblMsgCurr.Text = "Build Item Lists From Cache Complete "
        DoItemBuildIIF = True

        Exit Function

DoItemBuildIIF_Error:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Item Build IIF Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function
    ''' <summary>
    ''' Adds one CUST row at CustNdx: trimmed full and short names, the ListID, CTYPE, and NOTE.
    ''' NOTE fills CustomerAccntNoAR, the same array WriteQBCacheFromAR writes back under the NOTE
    ''' column. Rows without a name return True without adding anything.
    ''' </summary>
    Private Function DoCustomerBuildIIF() As Boolean

        'start of customer query response
        Dim i As Integer
        On Error GoTo DoCustomerBuildIIF_Error

        lblMsgCurr.Text = "Build Customer Lists From Cache Started "

        Call CheckCustomerBounds(False, 500, 100, -4, "")

        Dim retS As String
        retS = Flds(sNdxAR(fNAME))

        If retS = "" Then DoCustomerBuildIIF = True : Exit Function

        Dim AStr As String
        AStr = retS
        sAR = Split(retS, ":", , vbBinaryCompare)   'remove any parent-child components
        i = UBound(sAR)
        If i > 0 Then AStr = sAR(i)

        CustomerFNAR(CustNdx) = Trim(retS)
        CustomerNameAR(CustNdx) = Trim(AStr)

        GetIfThere(CustomerListIDAR(CustNdx), sNdxAR, fListID, Flds, False, 0, False)
        GetIfThere(CustomerTypeAR(CustNdx), sNdxAR, fCTYPE, Flds, False, 0, False)
        GetIfThere(CustomerAccntNoAR(CustNdx), sNdxAR, fNOTE, Flds, False, 0, False)

        ' Incrementing before the add keeps collection position CustNdx paired with array index
        ' CustNdx-1.
        CustNdx = CustNdx + 1
        CustomerCollection.Add(CustomerRet)

        lblMsgCurr.Text = "Build Customer Lists From Cache Complete "
        DoCustomerBuildIIF = True

        Exit Function

DoCustomerBuildIIF_Error:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Customer Build IIF Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function
    ''' <summary>
    ''' Adds one VEND row: the full NAME goes to VendorNameAR and the ListID to VendorListIDAR at
    ''' VendorNdx, and an empty name adds nothing. Unlike the customer builder, it stores no short
    ''' name and does not update the progress label.
    ''' </summary>
    Private Function DoVendorBuildIIF() As Boolean

        'start of vendor query response
        Dim i As Integer
        On Error GoTo DoVendorBuildIIF_Error

        CheckVendorBounds(False, 500, 100, Nothing, False)

        Dim retS As String
        retS = Flds(sNdxAR(fNAME))

        If retS <> "" Then

            Dim AStr As String
            sAR = Split(retS, ":", , vbBinaryCompare)   'remove any parent-child components
            i = UBound(sAR)
            If i > 0 Then AStr = sAR(i)

            VendorNameAR(VendorNdx) = retS
            GetFldIfThere(VendorListIDAR(VendorNdx), fListID, False, 0, Nothing, False)

            VendorNdx = VendorNdx + 1
            ' Adding after the increment keeps collection position VendorNdx paired with array
            ' index VendorNdx-1.
            VendorCollection.Add(VendorRet)

        End If

        DoVendorBuildIIF = True
        Exit Function

DoVendorBuildIIF_Error:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Vendor Build IIF Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function
    ''' <summary>
    ''' Writes the current customer, item and vendor arrays to the cache file and returns True even
    ''' when nothing is written. The previous file becomes the single .bak copy before writing, so
    ''' when all three counts are zero the cache file is gone and only the backup remains.
    ''' </summary>
    Public Function WriteQBCacheFromAR() As Boolean

        On Error GoTo WriteCache_Error

        Call CacheHouseKeeper()     'makes sure things are ok to go
        Dim CacheFilTot As String
        Dim CacheFilN As String
        Dim CacheFilNB As String
        Dim FileNum As Integer
        Dim RecCounter As Integer
        Dim prmpt As String
        Dim CacheFilPth As String

        ' The path is built from ProdPath and the settings text rather than taken from QBCacheFFn,
        ' so the target does not depend on whether CacheHouseKeeper found caching enabled.
        CacheFilPth = ProdPath & "Cache\"
        CacheFilTot = CacheFilPth & frmSettingsBase.txtCacheFN.Text
        CacheFilNB = CacheFilTot & ".bak"
        Call fnDebug("Do Cache Write - " & CacheFilTot)

        If My.Computer.FileSystem.DirectoryExists(CacheFilPth) = False Then MkDir(CacheFilPth)
        ' The old backup has to go first, because MoveFile without the overwrite flag throws when
        ' the target already exists.
        If My.Computer.FileSystem.FileExists(CacheFilNB) Then Kill(CacheFilNB)
        If My.Computer.FileSystem.FileExists(CacheFilTot) Then
            My.Computer.FileSystem.MoveFile(CacheFilTot, CacheFilNB)
        End If

        If (CustNdx > 0 Or ItemXndx > 0 Or VendorNdx > 0) Then
            FileNum = FreeFile()
            FileOpen(FileNum, CacheFilTot, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            ' Header fields follow the CacheHdr index constants. The date and time are joined by
            ' one space in yyyy-MM-dd HH:mm:ss form, which the reader splits at that space.
            PrintLine(FileNum, "!HDR" & vbTab & My.Application.Info.AssemblyName & vbTab & qbCommon.qbCompanyFileNameCurr & vbTab & _
            frmSettingsBase.dtpCacheLastQDate.Value.ToString("yyyy-MM-dd") & " " & frmSettingsBase.dtpCacheLastQTime.Value.ToString("HH:mm:ss") & vbTab & QBCompanyName)

            ' Each section is written only when its list is cached, and its column row goes out
            ' just before the first record, so an empty list writes no column row.
            If frmSettingsBase.chkCacheCustomers.CheckState = CheckState.Checked Then
                For RecCounter = 0 To CustNdx - 1
                    If RecCounter = 0 Then
                        ' Column names must stay in the same order as the values written below,
                        ' since the reader finds each field through this column row.
                        CacheFilN = "!CUST,NAME,LISTID,CTYPE,NOTE"
                        PrintLine(FileNum, Replace(CacheFilN, ",", vbTab))
                    End If
                    PrintLine(FileNum, "CUST" & vbTab & _
                       CustomerFNAR(RecCounter) & vbTab & _
                       CustomerListIDAR(RecCounter) & vbTab & _
                       CustomerTypeAR(RecCounter) & vbTab & _
                       CustomerAccntNoAR(RecCounter))

                Next
            End If
            If frmSettingsBase.chkCacheItems.CheckState = CheckState.Checked Then

                For RecCounter = 0 To ItemXndx - 1
                    If RecCounter = 0 Then
                        CacheFilN = Replace("!INVITEM,NAME,LISTID,INVITEMTYPE,PRICE,COST,SALESTAXCODE,PREFVENDOR,MPN", ",", vbTab)

                        PrintLine(FileNum, CacheFilN)
                    End If
                    ' The column row is printed before this test, so a list whose first entry has
                    ' an empty name still gets its column row.
                    If ItemXFNAR(RecCounter) = "" Then Continue For 'if item name does not exist (deleted) do not write the record
                    ' Type codes go through GetIIFInvTypeFromOrir, so a negative or unlisted type
                    ' becomes an empty INVITEMTYPE column.
                    CacheFilN = GetIIFInvTypeFromOrir(ItemXITypeAR(RecCounter))
                    PrintLine(FileNum, "INVITEM" & vbTab & _
                                        ItemXFNAR(RecCounter) & vbTab & _
                                        ItemXListIDAR(RecCounter) & vbTab & _
                                        CacheFilN & vbTab & _
                                        ItemXPriceAR(RecCounter) & vbTab & _
                                        ItemXCostAR(RecCounter) & vbTab & _
                                        ItemXTaxCodeAR(RecCounter) & vbTab & _
                                        ItemXPrefVendorAR(RecCounter) & vbTab & _
                                        ItemXMPNAR(RecCounter))

                Next

            End If
            If frmSettingsBase.chkCacheVendors.CheckState = CheckState.Checked Then

                For RecCounter = 0 To VendorNdx - 1
                    If RecCounter = 0 Then
                        ' The vendor column row and data rows end with a trailing tab, which reads
                        ' back as an extra empty field.
                        PrintLine(FileNum, "!VEND" & vbTab & "NAME" & vbTab & "LISTID" & vbTab)
                    End If
                    ' Vendors with empty names are not written.
                    If VendorNameAR(RecCounter) <> "" Then
                        PrintLine(FileNum, "VEND" & vbTab & _
                            VendorNameAR(RecCounter) & vbTab & _
                           VendorListIDAR(RecCounter) & vbTab)
                    Else
                        RecCounter = RecCounter
                    End If

                Next
            End If
            FileClose(FileNum)
        End If

        WriteQBCacheFromAR = True
        Exit Function

' A locked-file error shows a prompt, and Resume then retries the statement that failed. Other
' errors stop in testing mode, are reported, and the function returns False.
WriteCache_Error:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Customer Write IIF Err=" & Ern & " " & Erd
        If Ern = ErrFileLockedEn Then
            Msg = "Another Process has locked a cache file. Hit yes AFTER is is released or No to terminate" & vbCrLf & Msg & vbCrLf & vbCrLf & CacheFilTot
            prmpt = "CRITICAL" & vbTab & vbTab & vbTab & Msg
            DoErrorsNoReturn(Msg, prmpt, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, False)
            Resume
        End If
        If MyTesting = True Then
            Stop
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, False)

    End Function
    ''' <summary>
    ''' Maps an IIF item type code to the QBFC ENORItemRet value, ignoring case; any other code,
    ''' including an empty one, returns -9. Its twelve codes are the ones GetIIFInvTypeFromOrir
    ''' produces, so an item type survives a write and a read of the cache.
    ''' </summary>
    Public Function GetOrirFromIIFInvType(ByRef pType) As Object

        Dim i As Integer
        On Error GoTo GetOrirFromIIFInvType_Error

        GetOrirFromIIFInvType = -9   'the undefined

        Select Case UCase(pType)
            Case "INVENTORY"
                GetOrirFromIIFInvType = ENORItemRet.orirItemInventoryRet
            Case "PART"
                GetOrirFromIIFInvType = ENORItemRet.orirItemNonInventoryRet
            Case "SERV"
                GetOrirFromIIFInvType = ENORItemRet.orirItemServiceRet
            Case "OTHC"
                GetOrirFromIIFInvType = ENORItemRet.orirItemOtherChargeRet
            Case "DISC"
                GetOrirFromIIFInvType = ENORItemRet.orirItemDiscountRet
            Case "GRP"
                GetOrirFromIIFInvType = ENORItemRet.orirItemGroupRet
            Case "COMPTAX"
                GetOrirFromIIFInvType = ENORItemRet.orirItemSalesTaxRet
            Case "STAX"
                GetOrirFromIIFInvType = ENORItemRet.orirItemSalesTaxGroupRet
            Case "SUBT"
                GetOrirFromIIFInvType = ENORItemRet.orirItemSubtotalRet
            Case "PMT"
                GetOrirFromIIFInvType = ENORItemRet.orirItemPaymentRet
            Case "ASSEMBLY"
                GetOrirFromIIFInvType = ENORItemRet.orirItemInventoryAssemblyRet
            Case "FIXEDASSET"
                GetOrirFromIIFInvType = ENORItemRet.orirItemFixedAssetRet
            Case Else 'leave at the undefined value
                i = i    'should never get to this leg of the select
        End Select

        Exit Function

GetOrirFromIIFInvType_Error:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Customer Write IIF Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function
    ''' <summary>
    ''' Reverse of GetIIFInvTypeFromOrir's partner: returns the IIF code for a QBFC item type, or an
    ''' empty string for a negative value such as the -9 undefined marker, or for any value not
    ''' listed.
    ''' </summary>
    Public Function GetIIFInvTypeFromOrir(ByRef pType) As String

        On Error GoTo GetIIFInvTypeFromOrir_Error
        GetIIFInvTypeFromOrir = ""

        If pType < 0 Then Exit Function
        Select Case pType
            Case ENORItemRet.orirItemInventoryRet
                GetIIFInvTypeFromOrir = "INVENTORY"
            Case ENORItemRet.orirItemNonInventoryRet
                GetIIFInvTypeFromOrir = "PART"
            Case ENORItemRet.orirItemServiceRet
                GetIIFInvTypeFromOrir = "SERV"
            Case ENORItemRet.orirItemOtherChargeRet
                GetIIFInvTypeFromOrir = "OTHC"
            Case ENORItemRet.orirItemDiscountRet
                GetIIFInvTypeFromOrir = "DISC"
            Case ENORItemRet.orirItemGroupRet
                GetIIFInvTypeFromOrir = "GRP"
            Case ENORItemRet.orirItemSalesTaxRet
                GetIIFInvTypeFromOrir = "COMPTAX"
            Case ENORItemRet.orirItemSalesTaxGroupRet
                GetIIFInvTypeFromOrir = "STAX"
            Case ENORItemRet.orirItemSubtotalRet
                GetIIFInvTypeFromOrir = "SUBT"
            Case ENORItemRet.orirItemPaymentRet
                GetIIFInvTypeFromOrir = "PMT"
            Case ENORItemRet.orirItemInventoryAssemblyRet
                GetIIFInvTypeFromOrir = "ASSEMBLY"
            Case ENORItemRet.orirItemFixedAssetRet
                GetIIFInvTypeFromOrir = "FIXEDASSET"
        End Select

        Exit Function
GetIIFInvTypeFromOrir_Error:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Customer Write IIF Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function

    ''' <summary>
    ''' Merges customers changed since the picker date and time into the customer arrays and
    ''' CustomerCollection, and returns True when it finishes or when the delta option is off. A
    ''' changed record is matched by non-empty ListID or by upper-case full name and replaces the
    ''' collection entry at that position; records with no match are appended at CustNdx.
    ''' </summary>
    Public Function CacheAddDeltaCustomers(Optional ByRef pOutIndAR As Object = Nothing) As Boolean 'Don't Change Name Of This Function

        'pOutIndAR receives a status per delta record: "N" new, "C n" changed at index n, "I" identical

        Dim DeltaStat As String
        Dim qxsFNam As String
        Dim qxsLID As String
        Dim qxsName As String

        Dim sBal As String
        Dim sTBal As String

        Dim ret As Boolean

        Dim i As Integer
        Dim iPlus40 As Integer
        Dim iOutRows As Integer

        Dim ip1 As Integer
        Dim ip2 As Integer
        Dim iOfDelta As Integer


        With frmSettingsBase

            On Error GoTo Add_Delta_Cust_Error

            Call fnDebug("Cache Add Delta Customers Entered ")

            CollectionClear(CustomerDeltaCollection)         'in case user cycles delta queries without an ini update

            ' The status array is reset to one element even when no query runs, so a caller never
            ' sees statuses left from an earlier call.
            If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(0)
            ' When the cache file time is known, the pickers move to it before querying, so the
            ' delta starts from the file's last write; the split at the first space works as in
            ' the header parse.
            If CacheFileDateMod > CacheDateNone Then 'set the screen to the cache date
                sBal = CacheFileDateMod
                ip1 = InStr(sBal, " ")
                sTBal = "00:00"
                If ip1 > 0 Then sTBal = Trim(Mid(sBal, ip1 + 1))
                If ip1 > 0 Then sBal = Trim(Left(sBal, ip1 - 1))
                .dtpCacheLastQDate.Value = CDate(sBal)
                .dtpCacheLastQTime.Value = CDate(sTBal)
                CacheDateDone = CDate(sBal)
                CacheTimeDone = CDate(sTBal)
            End If

            If .chkCacheDeltaQuery.CheckState = CheckState.Checked Then
                '--upd delta
                Call fnDebug("Cache Add Delta Customers doing delta query " & .dtpCacheLastQDate.Value & " " & .dtpCacheLastQTime.Value)
                ' The picker date and time are passed as text in yyyy-MM-dd and hh:mm:ss form, and
                ' the results land in CustomerDeltaCollection.
                ret = CustomerQuerySub(Nothing, "", "", CustomerDeltaCollection, False, Nothing, Nothing, Nothing, "", "", _
                        VB6.Format(.dtpCacheLastQDate.Value, "yyyy-MM-dd"), VB6.Format(.dtpCacheLastQTime.Value, "hh:mm:ss"), _
                        "", "", True, 500, -88, False, False, "")
                If ret = False Then iOfDelta = iOfDelta

                ip2 = 0
                ip1 = 0
                iOutRows = 0

                iOfDelta = CustomerDeltaCollection.Count

                Call fnDebug("Cache Add Delta Customers doing delta returned " & iOfDelta)

                ThisCacheCustomerNdx = -97  'just a defined negative for not sure yet

                ' Sized by the delta count, giving one slot per record plus a spare slot at the
                ' top index.
                If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(iOfDelta)

                ' UBound raises an error on an unallocated array, so the error is captured instead
                ' and passed as the first argument of the bounds call; the size requested is the
                ' current upper bound plus the delta count.
                On Error Resume Next
                i = UBound(CustomerFNAR)
                Ern = Err.Number
                Erd = Err.Description
                On Error GoTo Add_Delta_Cust_Error
                Call CheckCustomerBounds(Ern <> 0, 500, 100, i + CustomerDeltaCollection.Count, "")

                For Each CustomerDeltaRet In CustomerDeltaCollection

                    DeltaStat = ""
                    ip1 = 0

                    ThisCacheCustomerNdx = -99 'just a defined negative for not sure yet
                    'find match in array

                    sBal = UCase(CustomerDeltaRet.FullName.GetValue)
                    sTBal = CustomerDeltaRet.ListID.GetValue

                    ip2 = CustomerCollection.Count
                    iPlus40 = ip2 + 40

                    ' Walks the collection in order: ip1 is the 1-based position and ip2 = ip1-1
                    ' is the array index read alongside it, which relies on the collection and
                    ' arrays staying in step.
                    For Each CustomerRet In CustomerCollection

                        ip1 = ip1 + 1
                        ip2 = ip1 - 1
                        qxsFNam = UCase(CustomerFNAR(ip2))
                        qxsLID = CustomerListIDAR(ip2)

                        If Not IsNothing(CustomerRet) Then
                            If CustomerRet.ListID.GetValue <> qxsLID And qxsLID <> "" Then
                                ip2 = ip2
                            End If
                        End If

                        ' Either test gives a match: equal non-empty ListIDs, or equal non-empty
                        ' upper-case full names. A record whose ListID changed but whose name
                        ' stayed the same still matches by name.
                        If (qxsLID <> "" And qxsLID = sTBal) Or (sBal = qxsFNam And qxsFNam <> "") Then

                            If IsNothing(CustomerRet) Then
                                Call fnDebug("Gl, replacing cache Customer collection from nothing to " & sBal)
                            Else
                                qxsFNam = UCase(CustomerRet.FullName.GetValue)
                                Call fnDebug("GL, Replacing cache Customer collection from " & qxsFNam & " to " & sBal)

                            End If
                            ListID = sTBal
                            If CustomerListIDAR(ip2) <> qxsLID And CustomerListIDAR(ip2) <> "" Then
                                ip2 = ip2
                            End If

                            If sBal <> qxsFNam And qxsFNam <> "" Then
                                Call fnDebug("CADC - same listids but different names " & sBal & " " & qxsFNam)

                            End If

                            ThisCacheCustomerNdx = ip2
                            DeltaStat = "C " & ip2

                            ' Replaces the entry at position ip2+1 with the delta ret, so a
                            ' Nothing entry from the cache build becomes a live QBFC ret.
                            CollectionReplace(CustomerCollection, ThisCacheCustomerNdx + 1, CustomerDeltaRet, "Cust Delta")

                            qxsName = CustomerDeltaRet.FullName.GetValue
                            If CustomerFNAR(ip2) = qxsName Then DeltaStat = "I" 'identical on the input replace

                            CustomerFNAR(ip2) = Trim(qxsName)

                            Call AddCustomerToARFromRet(CustomerDeltaRet, ip2, True, CustomerDeltaRet, Nothing)

                            Exit For
                        End If
                    Next

                    ' With no match, the record goes to slot CustNdx with trimmed names and ListID
                    ' and is marked confirmed; the collection add below keeps the positions
                    ' paired.
                    If ThisCacheCustomerNdx < 0 Then  'ie never found a match above so append to list

                        Call CheckCustomerBounds(False, 500, 100, -4, "")
                        ip2 = CustNdx

                        CustomerConfirmedAR(CustNdx) = True

                        CustomerFNAR(CustNdx) = Trim(CustomerDeltaRet.FullName.GetValue)
                        CustomerListIDAR(CustNdx) = Trim(CustomerDeltaRet.ListID.GetValue)
                        CustomerNameAR(CustNdx) = Trim(CustomerDeltaRet.Name.GetValue)

                        ThisCacheCustomerNdx = CustNdx
                        CustNdx = CustNdx + 1
                        DeltaStat = "N"
                    End If

                    If DeltaStat = "N" Then CustomerCollection.Add(CustomerDeltaRet)

                    ' Statuses are written in delta order, so status k belongs to the k-th record
                    ' of the query result.
                    If IsNothing(pOutIndAR) = False Then pOutIndAR(iOutRows) = DeltaStat

                    iOutRows = iOutRows + 1 'increment outrow
                Next
                CollectionClear(CustomerDeltaCollection)         'in case user cycles delta queries without an ini update

            End If

            Call fnDebug("Cache Add Delta Customers Exit ")

            CacheAddDeltaCustomers = True

            Exit Function

Add_Delta_Cust_Error:

            Ern = Err.Number
            Erd = Err.Description
            Msg = "Cache Add Delta Customer Err=" & Ern & " " & Erd
            If MyTesting = True Then
                Stop
                Resume
            End If
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        End With
    End Function
    ''' <summary>
    ''' Same merge as CacheAddDeltaCustomers, applied to vendors. It matches the vendor Name, not
    ''' FullName, against VendorNameAR, and writes the name, ListID and confirmed flag directly
    ''' rather than through a helper.
    ''' </summary>
    Public Function CacheAddDeltaVendors(Optional ByRef pOutIndAR As Object = Nothing) As Boolean

        'pOutIndAR receives a status per delta record: "N" new, "C n" changed at index n, "I" identical

        Dim DeltaStat As String
        Dim qxsFNam As String
        Dim qxsLID As String
        Dim qxsName As String

        Dim sBal As String
        Dim sTBal As String

        Dim ret As Boolean

        Dim iPlus40 As Integer
        Dim iOutRows As Integer

        Dim ip1 As Integer
        Dim ip2 As Integer
        Dim iOfDelta As Integer


        With frmSettingsBase
            On Error GoTo Add_Delta_Vendor_Error

            Call fnDebug("Cache Add Delta Vendors Entered ")
            CollectionClear(VendorDeltaCollection)         'in case user cycles delta queries without an ini update

            If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(0)
            If CacheFileDateMod > CacheDateNone Then 'set the screen to the cache date
                sBal = CacheFileDateMod
                ip1 = InStr(sBal, " ")
                sTBal = "00:00"
                If ip1 > 0 Then sTBal = Trim(Mid(sBal, ip1 + 1))
                If ip1 > 0 Then sBal = Trim(Left(sBal, ip1 - 1))
                .dtpCacheLastQDate.Value = CDate(sBal)
                .dtpCacheLastQTime.Value = CDate(sTBal)

                CacheDateDone = CDate(sBal)
                CacheTimeDone = CDate(sTBal)
            End If

            If .chkCacheDeltaQuery.CheckState = CheckState.Checked Then
                '--upd delta
                Call fnDebug("Cache Add Delta Vendors doing delta query " & .dtpCacheLastQDate.Value & " " & .dtpCacheLastQTime.Value)

                ' Unlike the customer query, the picker Date values are passed as they are rather
                ' than as formatted text.
                ret = VendorQuerySub("", "", "", 1, VendorDeltaCollection, Nothing, _
                        .dtpCacheLastQDate.Value, .dtpCacheLastQTime.Value, _
                        "", "", "")

                If ret = False Then iOfDelta = iOfDelta

                ip2 = 0
                ip1 = 0
                iOutRows = 0

                iOfDelta = VendorDeltaCollection.Count

                Call fnDebug("Cache Add Delta Vendors doing delta returned " & iOfDelta)

                ThisCacheVendorNdx = -97  'just a defined negative for not sure yet

                If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(iOfDelta)

                Call CheckVendorBounds(False, 500, 100, Nothing, False)

                For Each VendorDeltaRet In VendorDeltaCollection

                    DeltaStat = ""
                    ip1 = 0

                    ThisCacheVendorNdx = -99 'just a defined negative for not sure yet
                    'find match in array

                    sBal = UCase(VendorDeltaRet.Name.GetValue)
                    sTBal = VendorDeltaRet.ListID.GetValue

                    ip2 = VendorCollection.Count
                    iPlus40 = ip2 + 40

                    Call CheckVendorBounds(False, 500, 100, Nothing, False)
                    iOfDelta = VendorCollection.Count

                    For Each VendorRet In VendorCollection

                        ip1 = ip1 + 1
                        ip2 = ip1 - 1
                        qxsFNam = UCase(VendorNameAR(ip2))
                        qxsLID = VendorListIDAR(ip2)

                        If Not IsNothing(VendorRet) Then
                            If VendorRet.ListID.GetValue <> qxsLID And qxsLID <> "" Then
                                ip2 = ip2
                            End If
                        End If

                        If (qxsLID <> "" And qxsLID = sTBal) Or (sBal = qxsFNam And qxsFNam <> "") Then

                            If IsNothing(VendorRet) Then
                                Call fnDebug("Gl, replacing cache Vendor collection from nothing to " & sBal)
                            Else
                                ' FullName is read late-bound through CObj; if that read fails,
                                ' control goes to the error handler and the merge ends with False.
                                qxsFNam = UCase(CObj(VendorRet).FullName.getValue)
                                Call fnDebug("GL, Replacing cache Vendor collection from " & qxsFNam & " to " & sBal)

                            End If
                            ListID = sTBal

                            If VendorListIDAR(ip2) <> qxsLID And VendorListIDAR(ip2) <> "" Then ip2 = ip2

                            If sBal <> qxsFNam And qxsFNam <> "" Then
                                Call fnDebug("CADC - same listids but different names " & sBal & " " & qxsFNam)

                            End If

                            ThisCacheVendorNdx = ip2
                            DeltaStat = "C " & ip2

                            CollectionReplace(VendorCollection, ThisCacheVendorNdx + 1, VendorDeltaRet, "Vend Delta")
                            qxsName = VendorDeltaRet.Name.GetValue
                            On Error GoTo Add_Delta_Vendor_Error
                            If VendorNameAR(ip2) = qxsName Then DeltaStat = "I" 'identical on the input replace

                            VendorNameAR(ip2) = qxsName
                            qxsName = VendorDeltaRet.Name.GetValue

                            VendorNameAR(ip2) = qxsName
                            VendorListIDAR(ip2) = sTBal
                            VendorConfirmedAR(ip2) = True

                            Exit For
                        End If
                    Next

                    ' Vendors with no match are appended at VendorNdx without trimming, unlike
                    ' customers.
                    If ThisCacheVendorNdx < 0 Then  'ie never found a match above so append to list

                        Call CheckVendorBounds(False, 500, 100, Nothing, False)
                        ip2 = VendorNdx
                        VendorConfirmedAR(VendorNdx) = True

                        VendorNameAR(VendorNdx) = VendorDeltaRet.Name.GetValue
                        VendorListIDAR(VendorNdx) = VendorDeltaRet.ListID.GetValue
                        ThisCacheVendorNdx = VendorNdx
                        VendorNdx = VendorNdx + 1

                        DeltaStat = "N"
                    End If

                    If DeltaStat = "N" Then VendorCollection.Add(VendorDeltaRet)

                    If IsNothing(pOutIndAR) = False Then pOutIndAR(iOutRows) = DeltaStat

                    iOutRows = iOutRows + 1 'increment outrow
                Next
                CollectionClear(VendorDeltaCollection)         'in case user cycles delta queries without an ini update
            End If

            Call fnDebug("Cache Add Delta Vendors Exit ")

            CacheAddDeltaVendors = True
            Exit Function

Add_Delta_Vendor_Error:

            Ern = Err.Number
            Erd = Err.Description
            Msg = "Cache Add Delta Vendor Err=" & Ern & " " & Erd
            If MyTesting = True Then
                Stop
                Resume
            End If
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        End With
    End Function
    ''' <summary>
    ''' Runs the customer, item and vendor merges in that order and returns True, or returns False
    ''' at once when caching or the delta option is off. Each merge runs whatever the others return.
    ''' When pOutIndAR is given, each merge re-dimensions it, so on return it holds the vendor
    ''' statuses. Picker order matters: customers and vendors reset the pickers from
    ''' CacheFileDateMod when it is set, while items sets them to the current date and time after
    ''' its query.
    ''' </summary>
    Public Function CacheAddDelta(Optional ByRef pOutIndAR As Object = Nothing) As Boolean

        'runs the customer, item and vendor delta updates of the cache

        On Error GoTo Add_Delta_Error
        With frmSettingsBase

            If .chkCacheEnabled.CheckState <> CheckState.Checked Or .chkCacheDeltaQuery.CheckState <> CheckState.Checked Then Exit Function

            If Not CacheAddDeltaCustomers(pOutIndAR) And .chkCacheCustomers.CheckState = CheckState.Checked Then
            End If

            If Not CacheAddDeltaItems(pOutIndAR) And .chkCacheItems.CheckState = CheckState.Checked Then
            End If

            If Not CacheAddDeltaVendors(pOutIndAR) And .chkCacheVendors.CheckState = CheckState.Checked Then
            End If

            CacheAddDelta = True
            Exit Function
        End With

Add_Delta_Error:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Cache Add Delta Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function
    ''' <summary>
    ''' Merges items changed since the picker date and time into the item arrays and ItemCollection.
    ''' Each delta ret is unwrapped from its ORItemRet and matched by non-empty ListID or full name
    ''' against the arrays at the positions paired with ItemCollection. A match is updated in place;
    ''' anything else is appended at ItemXndx.
    ''' </summary>
    Public Function CacheAddDeltaItems(Optional ByRef pOutIndAR As Object = Nothing) As Boolean

        'updates and adds items changed since the last cache query
        'pOutIndAR receives a status per delta record: "N" new, "C n" changed at index n, "I" identical

        Dim now As Date
        Dim DeltaStat As String
        Dim qxsFNam As String
        Dim qxsLID As String
        Dim qxsName As String

        Dim sBal As String
        Dim sTBal As String

        Dim ret As Boolean

        Dim i As Integer
        Dim iPlus40 As Integer
        Dim iOutRows As Integer

        Dim ip1 As Integer
        Dim ip2 As Integer
        Dim iOfDelta As Integer
        Dim TStamp As String

        Dim absolutestart As Date

        Dim InvItemTypeS As String
        Dim Collider As Object
        Dim ItemOrType As ENORItemRet
        With frmSettingsBase
            On Error GoTo Add_Item_Delta_Error

            Call fnDebug("Cache Add Delta Items Entered ")

            ' With the delta option off it returns True without querying or touching the pickers.
            If .chkCacheDeltaQuery.CheckState <> CheckState.Checked Then GoTo Add_Next_List

            If My.Computer.FileSystem.FileExists(QBCachePth & frmSettingsBase.txtCacheFN.Text) Then
                absolutestart = My.Computer.FileSystem.GetFileInfo(QBCachePth & frmSettingsBase.txtCacheFN.Text).CreationTime
                now = My.Computer.FileSystem.GetFileInfo(QBCachePth & frmSettingsBase.txtCacheFN.Text).LastWriteTime
                TStamp = now
                i = InStr(TStamp, " ")

                If i > 0 Then
                    sTBal = Trim(Mid(TStamp, i + 1))
                    TStamp = Trim(Left(TStamp, i - 1))
                End If

            Else
                Call fnDebug("Cache Add Delta Items - no cache file")

            End If

            CollectionClear(ItemDeltaCollection)         'in case user cycles delta queries without an ini update

            If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(0)

            If CacheFileDateMod > CacheDateNone Then
                TStamp = CacheFileDateMod
                i = InStr(TStamp, " ")
                sTBal = "00:00"
                If i > 0 Then
                    sTBal = Trim(Mid(TStamp, i + 1))
                    TStamp = Trim(Left(TStamp, i - 1))
                End If
                CacheDateDone = CDate(TStamp)
                CacheTimeDone = CDate(sTBal)
            End If

            ' The query covers the span from the picker date and time up to Today and the current
            ' time of day; the date argument is the picker control itself, not its value. The
            ' iteration flag is on when the settings value is above zero, so 250 gives True and
            ' 250.
            Call fnDebug("Cache Add Delta Items doing delta query " & .dtpCacheLastQDate.Value & " " & .dtpCacheLastQTime.Value)
            ' An empty or non-numeric iteration max is read as 0, meaning no iteration.
            ret = ItemQuerySub("", "", .dtpCacheLastQDate, CStr(Today), "", "", "", Nothing, Nothing, Nothing, _
                                "", False, "", "", _
                                .dtpCacheLastQTime.Value, CStr(TimeOfDay), Val(frmSettingsBase.txtIterationMax.Text) > 0, CShort(Val(frmSettingsBase.txtIterationMax.Text)), ItemDeltaCollection, False, False, "")
            If ret = False Then iOfDelta = iOfDelta

            ' After the query the pickers move to now, so the header that WriteQBCacheFromAR
            ' writes next records this moment as the last query time.
            .dtpCacheLastQDate.Value = Today
            .dtpCacheLastQTime.Value = TimeOfDay

            ip2 = 0
            ip1 = 0
            iOutRows = 0

            iOfDelta = ItemDeltaCollection.Count

            Call fnDebug("Cache Add Delta Items doing delta returned " & iOfDelta)

            ThisCacheItemNdx = -97  'just a defined negative for not sure yet

            If Not IsNothing(pOutIndAR) Then ReDim pOutIndAR(iOfDelta)

            ' Requests room for ItemXndx plus every delta record before the loop starts.
            Call CheckItemXBounds(False, 2000, 1000, ItemXndx + ItemDeltaCollection.Count)

            Dim ITMList As Boolean

            ITMList = False
            ' An empty ItemCollection leaves nothing to match, so every delta item goes straight
            ' to the new-entry block.
            If ItemCollection.Count = 0 Then ITMList = True

            For Each ORItemDeltaRet In ItemDeltaCollection

                DeltaStat = ""
                ip1 = 0
                ThisCacheItemNdx = -99 'just a defined negative for not sure yet

                Call CheckItemXBounds(False, 2000, 1000, -33)

                ' The ORItemRet wraps one of several item ret kinds; the unwrapped ret is held in
                ' an Object and read late-bound, and its Name stands in when it has no full name.
                ItemDeltaRet = GetItemRetFromOrType(ORItemDeltaRet, False, False, -111)

                QBGetValFN(ItemDeltaRet, qxsFNam, True, False)
                If qxsFNam = "" Then QBGetVal(ItemDeltaRet.Name, qxsFNam, True, False, False)

                qxsLID = ItemDeltaRet.ListID.getValue

                i = ItemCollection.Count
                iPlus40 = i + 40

                Call CheckItemXBounds(False, 2000, 1000, -33)

                If ITMList = True Then
                    ThisCacheItemNdx = -2000
                Else
                    ' For Nothing entries left by the cache build, Collider stays Nothing and only
                    ' the array ListID and full name are compared.
                    For Each ORItemRet In ItemCollection
                        Collider = Nothing
                        If ORItemRet Is Nothing Then
                            iOfDelta = iOfDelta
                        Else
                            Collider = GetItemRetFromOrType(ORItemRet, False, False, -111)
                        End If

                        ip1 = ip1 + 1
                        ip2 = ip1 - 1
                        qxsName = UCase(ItemXFNAR(ip2))
                        sBal = ItemXListIDAR(ip2)

                        If Not Collider Is Nothing Then
                            If Collider.ListID.getValue <> sBal And sBal <> "" Then
                                iOfDelta = iOfDelta
                            End If
                        End If

                        If ip1 >= 18 Then
                            iOfDelta = iOfDelta
                        End If

                        ' Same match rule as for customers: an equal non-empty ListID, or the
                        ' delta full name equal to the upper-case stored full name.
                        If (sBal <> "" And sBal = qxsLID) Or (qxsFNam = qxsName And qxsName <> "") Then

                            If Collider Is Nothing Then
                                Call fnDebug("Cache Add Delta Items , replacing cache Item collection from nothing to " & qxsFNam)
                            Else
                                qxsName = UCase(Collider.FullName.getValue)
                                Call fnDebug("GIRFOT, Replacing cache Item collection from " & qxsName & " to " & qxsFNam)
                            End If

                            QBCommonBoth.ListID = qxsLID
                            If ItemXListIDAR(ip2) <> sBal And ItemXListIDAR(ip2) <> "" Then
                                iOfDelta = iOfDelta
                            End If
                            If qxsFNam <> qxsName And qxsName <> "" Then
                                Call fnDebug("CADC - same listids but different names " & qxsFNam & " " & qxsName)

                            End If

                            ThisCacheItemNdx = ip2
                            DeltaStat = "C " & ip2  'flags it is in the master list

                            ' The entry at position ip2+1 is replaced, so the wrapped ORItemRet
                            ' takes the place of any Nothing left by the cache build.
                            CollectionReplace(ItemCollection, ThisCacheItemNdx + 1, ORItemDeltaRet, "Cust Delta")

                            QBGetValFN(ItemDeltaRet, TStamp, False, False)
                            If ItemXFNAR(ip2) = TStamp Then
                                DeltaStat = "I" 'identical on the input replace
                            Else
                                iOfDelta = iOfDelta
                            End If

                            ' Both names are refreshed, and each fills in for the other when
                            ' empty, as in the cache build.
                            ItemXFNAR(ip2) = TStamp
                            sTBal = ItemDeltaRet.Name.getValue

                            ItemXNameAR(ip2) = sTBal
                            If ItemXNameAR(ip2) = "" Then ItemXNameAR(ip2) = ItemXFNAR(ip2)
                            If ItemXFNAR(ip2) = "" Then ItemXFNAR(ip2) = ItemXNameAR(ip2)

                            ItemXListIDAR(ip2) = qxsLID
                            ItemXConfirmedAR(ip2) = True
                            Exit For
                        End If
                    Next

                    ' Matched items skip the new-entry block, and the collection add below finds
                    ' their slot already filled.
                    If ThisCacheItemNdx >= 0 Then GoTo Cache_ItemX_Entry_Exists
                End If

                'new cache item entry
                Call CheckItemXBounds(False, 2000, 1000, -33)

                ' A new entry at ItemXndx; AddItemToARandCollection receives the full name, the
                ' wrapped ret and its ortype.
                ip2 = ItemXndx
                ItemXNameAR(ItemXndx) = ItemDeltaRet.Name.getValue

                QBGetValFN(ItemDeltaRet, ItemXFNAR(ItemXndx), False, False)  'this automatically uses the parent name if FN does not exist
                ItemOrType = ORItemDeltaRet.ortype
                AddItemToARandCollection(ItemXFNAR(ItemXndx), ORItemDeltaRet, Nothing, ItemOrType, -9999)

                ItemXConfirmedAR(ItemXndx) = True

                InvItemTypeS = ""
                ThisCacheItemNdx = ItemXndx
                ItemXndx = ItemXndx + 1

                DeltaStat = "N"

Cache_ItemX_Entry_Exists:

                ' Adds the wrapped ret only if the collection has not yet reached this slot. For
                ' example, with ItemXndx 10 before the append and 10 entries, ThisCacheItemNdx is
                ' 10, so the add runs when the helper added nothing (count 10) and is skipped when
                ' it did (count 11). For a match the count is always above the index, so nothing
                ' is added.
                If ItemCollection.Count <= ThisCacheItemNdx Then ItemCollection.Add(ORItemDeltaRet)

                If Not IsNothing(pOutIndAR) Then pOutIndAR(iOutRows) = DeltaStat
                iOutRows = iOutRows + 1 'increment outrow
            Next
            CollectionClear(ItemDeltaCollection)         'in case user cycles delta queries without an ini update

Add_Next_List:

            Call fnDebug("Cache Add Delta Items Exit ")
            CacheAddDeltaItems = True

            Exit Function

Add_Item_Delta_Error:

            Ern = Err.Number
            Erd = Err.Description
            ' An error equal to ErrFunctionNotSupported438 resumes at the next statement, so a
            ' late-bound member missing from an item kind leaves that value unset and the merge
            ' goes on.
            If Ern = ErrFunctionNotSupported438 Then Resume Next

            Msg = "Cache Add Delta Item Err=" & Ern & " " & Erd
            If MyTesting = True Then
                Stop
                Resume
            End If
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        End With
    End Function

End Module
