' Normalizes credit card expiry text, loads the lookup/replacement tables chosen in the settings
' form, and writes replacement tables back to disk. GetCCDate turns several expiry formats into a
' month plus a two-digit year, and logs invalid or expired dates through fnDebug.
' GetReplacementFiles calls GetReplFile once for each enabled table. It then checks rep initials
' against the known sales reps and resolves replacement items through QuickBooks queries. The
' routines share module-level arrays, counters and the Msg, retB, Ern and Erd variables, and
' report failures through DoErrorsNoReturn and its variants.
Imports Interop.QBFC16

Partial Module aLanviToM

    ''' <summary>
    ''' Returns the expiry as month text followed by the last two year digits, and fills pToMo and
    ''' pToYYYYY as side outputs. An empty result means the input was empty, could not be parsed or
    ''' had expired. Real dates and M/YY forms take the first branch; M/D/YYYY strings and MMYY or
    ''' MYY digit strings take the later ones.
    ''' </summary>
    Public Function GetCCDate(ByRef pToMo, ByRef pToYYYYY, ByRef pFrom) As String
        Dim MyI, MyN As Short
        Dim MyFrom As DateTime
        Dim MyStr, Mys, tmps, MyL, mdrv, MyC, Mya, Myb As String
        Dim MyAr
        Dim ThisForm As frmMain = frmMain
        'Process Date info
        'pToMo = "int mo of CC date"
        'pToYYYYY = "4 digit yr of CC date"
        'pFrom = "CC date MoYY from Bill To tab"
        pToMo = ""
        pToYYYYY = ""

        ' The outputs are cleared above so that early exits leave them blank. Long date strings
        ' are parsed whole. Short ones such as "3/25" are split so that the second part is read as
        ' the year, not as a day of the current year.
        If IsDate(pFrom) Then
            If Len(pFrom) > 5 Then
                MyFrom = CDate(pFrom)
                pToMo = Format(Month(MyFrom), MaxQBVer)
                pToYYYYY = Format(Year(MyFrom), "0000")
            Else
                sAR = Split(pFrom, "/")
                sarCnt = UBound(sAR)
                If sarCnt = 1 Then
                    pToMo = Format(Val(sAR(0)), MaxQBVer)
                    tmps = Format(Val(sAR(1)), MaxQBVer)
                    MyN = Len(tmps)
                    ' A two-digit year gets a "20" prefix, so "25" becomes "2025"; the return
                    ' value keeps only the last two digits either way.
                    If MyN <> 4 Then
                        tmps = "20" & tmps
                    End If
                    pToYYYYY = tmps
                Else
                    ' Without exactly one slash the function exits without assigning a result.
                    Exit Function
                End If
            End If
            GetCCDate = pToMo & Right(pToYYYYY, 2)
            Exit Function
        End If

        MyStr = pFrom
        GetCCDate = ""
        If Len(MyStr) = 0 Then
            Exit Function
        End If
        MyL = MyStr
        Mys = ""
        ' Current year and month as two-digit text, e.g. March of a year ending in 25 gives "25"
        ' and "03", used below to test for expiry.
        mdrv = Right(Year(Today), 2)
        MyC = Month(Today)
        If Len(MyC) = 1 Then MyC = "0" & MyC
        MyAr = Split(pFrom, "/")
        MyN = UBound(MyAr)
        ' In this branch pToYYYYY receives only two year digits, unlike the date branch, and no
        ' expiry check is made.
        If MyN = 2 Then
            'New style date 12/31/2022
            Mya = Right(MyAr(MyN), 2)
            Myb = Format(Val(MyAr(0)), MaxQBVer)
            pToMo = Myb
            pToYYYYY = Mya
            GetCCDate = Myb & Right(Mya, 2)
            Exit Function
        Else
            ' A digit string is read as MMYY or MYY: "0327" gives month "03" and year "27", while
            ' "327" gives "03" and "27".
            Mys = Right(MyStr, 2)
            Mya = Mys
            If Len(MyStr) = 3 Then
                MyStr = "0" & Left(MyStr, 1)
            Else
                MyStr = Left(MyStr, 2)
            End If
            Myb = MyStr
            If Not IsNumeric(MyStr) Or Not IsNumeric(Mys) Then
                pToMo = Myb
                pToYYYYY = Mya
                ' A month of "--" is let through as a placeholder and is returned unchanged with
                ' its year part; any other non-numeric text is logged and yields an empty result.
                If MyStr <> "--" Then
                    Msg = "Invalid CC Date (" & MyL & "& In rec#" & InCnt
                    fnDebug(Msg, 5, False, True, True, False)
                    Exit Function
                End If
            Else
                ' Expiry and today are compared as YYMM numbers. "0324" gives 2403, and if today
                ' is May 2025 the limit is 2505. Since 2403 < 2505, the card is reported expired
                ' and the result is empty, though the outputs stay set.
                MyI = Val(Right(Mya, 2) & Myb)
                MyN = Val(mdrv & MyC)
                pToMo = Myb
                pToYYYYY = Mya
                If MyI < MyN Then
                    Msg = "Credit Card Date Expired mo=" & Myb & " yr=" & Mya
                    GetCCDate = ""
                    fnDebug(Msg, 5, False, True, True, False)
                    Exit Function
                End If
            End If
            pToMo = Myb
            pToYYYYY = Mya
            GetCCDate = Myb & Right(Mya, 2)
            ThisForm = Nothing
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Returns True only when every enabled table loads; a failed GetReplFile, a Cancel on the
    ''' missing-items warning, or a runtime error leaves the result False.
    ''' </summary>
    Public Function GetReplacementFiles() As Boolean
        Dim ThisForm As frmMain = frmMain
        Dim tmp2 As String
        Dim i As Short
        Dim tmp As Short
        Dim CntrI As Integer
        Dim OutRet As String
        Dim tmp64 As String

        Dim tIORItemRet As IORItemRet
        Dim retType As Object
        Dim retObj As Object

        On Error GoTo myerror
        fnDebug("Get rep files ", 5, False, True, True, False)
        If frmSettings.chkReplaceRep.Checked Then
            If Not GetReplFile("Rep", RepFndAR, RepRepAR, RepRepndx, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing) Then
                Exit Function
            End If
            ' Each replacement initial must match one of the known sales rep initials, compared
            ' case-insensitively; on a match the GoTo skips the warning.
            For tmp = 0 To RepRepndx - 1
                If Len(RepRepAR(tmp)) > 0 Then
                    For i = 0 To SalesRepNdx - 1
                        If UCase(RepRepAR(tmp)) = UCase(SalesRepInitialsAR(i)) Then
                            GoTo L16
                        End If
                    Next
                    Msg = "Sales reps initials (" & RepRepAR(tmp) & ") Not In " & AccntAP
                    Call DoErrorsNoReturn(Msg, "WARNING" & vbTab & RepRepAR(tmp) & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                    ' An unknown rep gets "---" prepended to its find entry once the user chooses
                    ' to continue.
                    RepFndAR(tmp) = "---" & RepFndAR(tmp)
L16:
                End If
            Next tmp
        End If

        If frmSettings.chkReplaceTerms.Checked Then
            If Not GetReplFile("Terms", RepTermsFndAR, RepTermsRepAR, RepTermsndx, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing) Then
                Exit Function
            End If
        End If

        If frmSettings.chkReplaceItems.Checked Then
            If Not GetReplFile("Item", RepItemFndAR, RepItemAR, RepItemndx, 0, Nothing, RepItemTempAR, RepItemFFN, RepItemRecsAR, ItemRepRec1, RepItemListIDAR) Then
                Exit Function
            End If
            For CntrI = 0 To RepItemndx - 1
                tmp2 = UCase(RepItemAR(CntrI))
                '08/29/2017 (Like #96) ignore blank get item info from qb
                If tmp2 <> "" Then
                    If RepItemListIDAR(CntrI) = "" Then
                        ' ThisItemListID is shared state that is also passed to ItemQuerySub, so
                        ' it is reset before a lookup by name.
                        ThisItemListID = ""
                        For tmp = 0 To ItemXndx - 1
                            If tmp2 = UCase(ItemXFNAR(tmp)) Then
                                GoTo L3
                            End If
                        Next
                    Else
                        ThisItemListID = RepItemListIDAR(CntrI)
                    End If
                    If ItemQuerySub(RepItemAR(CntrI), "", "", "", "", "", "", retType, retObj, tIORItemRet, ThisItemListID, False, "", "", "", "", True, 100, Nothing, True, False, "") Then
                        ' The item's FullName is preferred, with Name as the fallback, as the key
                        ' for AddItemToARandCollection.
                        Call QBGetVal(retType.FullName, tmp2, False, True, False)
                        If tmp2 = "" Then
                            Call QBGetVal(retType.Name, tmp2, False, True, False)
                        End If
                        If Not AddItemToARandCollection(tmp2, tIORItemRet, retType, retObj, -9999) Then
                            tmp = tmp
                        End If
                    Else
                        tmp64 = ""
                        If RepItemListIDAR(CntrI) <> "" Then
                            tmp64 = " by ListID " & RepItemListIDAR(CntrI)
                        End If
                        ' Items QuickBooks could not return are collected one per line, with the
                        ' ListID when one was given and a one-based record number.
                        OutRet = OutRet & RepItemAR(CntrI) & tmp64 & ", Rep Rec#" & CntrI + 1 & vbCrLf
                    End If
                End If
L3:
            Next CntrI
        End If

        ' The missing-items warning is skipped for the sample company. The user's choice is read
        ' back from the shared retB, and Cancel stops the load.
        If OutRet <> "" And Not IsSampleCompany Then
            Msg = "The following lookup / replacement items were Not found In " & AccntAP & vbCrLf & vbCrLf & OutRet & vbCrLf & vbCrLf & "In file " & RepItemFFN
            Call DoErrorsNoReturnCancelStop(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
            If retB = DialogResult.Cancel Then
                frmMain.lblMsg.Text = "Operation Canceled (GRF10003)"
                Exit Function
            End If
        End If

        If frmSettings.chkReplaceCountries.Checked Then
            If Not GetReplFile("Countries", RepCountriesFndAR, RepCountriesAR, RepCountriesNdx, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing) Then
                Exit Function
            End If
        End If

        If frmSettings.chkReplaceOrderStatus.Checked Then
            If Not GetReplFile("OrderStatus", RepOrderStatusFndAR, RepOrderStatusAR, RepOrderStatusndx, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing) Then
                Exit Function
            End If
        End If

        If frmSettings.chkReplaceShipMethod.Checked Then
            If Not GetReplFile("ShipMethod", RepShipMethodFndAR, RepShipMethodAR, RepSMndx, 0, RepShipMethodItemAR, Nothing, Nothing, Nothing, Nothing, Nothing) Then
                Exit Function
            End If
        End If

        If frmSettings.chkReplaceTax.Checked Then
            If Not GetReplFile("Tax", RepTaxFndAR, RepTaxAR, RepTndx, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing) Then
                Exit Function
            End If
        End If

        If frmSettings.chkReplacePayMethod.Checked Then
            If Not GetReplFile("PayMethod", RepPayMethodFndAR, RepPayMethodAR, RepPMndx, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing) Then
                Exit Function
            End If
        End If

        If frmSettings.chkReplaceCustType.Checked Then
            If Not GetReplFile("CustType", RepCustTypeFndAR, RepCustTypeAR, RepCTndx, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing) Then
                Exit Function
            End If
        End If

        If frmSettings.chkReplaceClass.Checked Then
            If Not GetReplFile("Class", RepClassFndAR, RepclassAR, RepCLndx, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing) Then
                Exit Function
            End If
        End If

        If frmSettings.chkReplaceItemType.Checked Then
            If Not GetReplFile("ItemType", RepItemTypeFndAR, RepItemTypeAR, RepItemTypendx, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing) Then
                Exit Function
            End If
        End If

        GetReplacementFiles = True
        Exit Function

myerror:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Repl Files err=" & Ern & " " & Erd
        ' In testing mode the debugger breaks and Resume retries the failing statement; otherwise
        ' the error is reported and False is returned.
        If MyTesting Then
            Stop
            Resume
        End If

        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        ThisForm = Nothing
    End Function

    ''' <summary>
    ''' Writes each non-temporary pair as find, tab, replace, tab to pRepTabName, after an optional
    ''' first line pRec1. Returns True when writing is disabled in frmSpecial or the loop completes;
    ''' an empty table name returns False without writing.
    ''' </summary>
    Public Function RepUpdateFile(ByRef pFtype,
                                  ByRef pFndAR,
                                  ByRef pRepAR,
                                  ByRef pNdx,
                                  Optional ByRef pMaxLen = 0,
                                  Optional ByRef pTab3AR = Nothing,
                                  Optional ByRef pTempAR = Nothing,
                                  Optional ByRef pRepTabName = Nothing,
                                  Optional ByRef pOpenHow = "Append",
                                  Optional ByRef pRec1 = "") As Boolean
        Dim l As String
        Dim i As Integer
        Dim tmp As Short
        Dim rc As Integer
        On Error GoTo myerror

        If frmSpecial.chkRepTabsDontUpdate.Checked Then
            RepUpdateFile = True
            Exit Function
        End If
        If pRepTabName = "" Then Exit Function
        Dim ThisForm As frmMain = frmMain

        Call fnDebug("Put Repl File Entry " & pRepTabName & " " & pOpenHow, 5, False, True, True, False)
        rc = 0
        tmp = 0
        For i = 0 To pNdx - 1
            ' pTempAR must hold at least pNdx flags; entries flagged True are left out of the
            ' file.
            If Not pTempAR(i) Then
                l = pFndAR(i) & vbTab & pRepAR(i) & vbTab
                ' The file is opened on the first kept entry and always in Output mode, so it is
                ' rewritten; pOpenHow only appears in the log line. If every entry is temporary,
                ' the existing file is not touched.
                If rc = 0 Then
                    tmp = FreeFile()
                    FileOpen(tmp, pRepTabName, OpenMode.Output)
                    '04/03/2018 need to print this extra recof not null
                    If pRec1 <> "" Then
                        PrintLine(tmp, pRec1)
                        rc = rc + 1
                    End If
                End If
                PrintLine(tmp, l)
                rc = rc + 1
            End If
        Next i
        If tmp <> 0 Then FileClose(tmp)
        ' After the loop i equals pNdx, so the logged count covers all entries, skipped ones
        ' included.
        Call fnDebug("Put Repl File Exit " & pRepTabName & ", cnt=" & i, 5, False, True, True, False)

        RepUpdateFile = True
        Exit Function
myerror:
        Ern = Err.Number
        Erd = Err.Description

        If MyTesting Then
            Stop
            Exit Function
            Resume
        End If
        ' Error 75 is the runtime's path/file access error. Answering YES lets the user release
        ' the file and Resume retry the statement, while NO calls CloseEnd.
        If Ern = 75 Then
            retB = MsgBox("The files Is being locked by another process. Release it Then hit YES" & vbCrLf & pRepTabName, MsgBoxStyle.YesNo)
            If retB = vbNo Then
                Call CloseEnd()
            End If
            Resume
        End If

        ' Any other error closes the file if it was opened and is reported, leaving the result
        ' False.
        If tmp <> 0 Then FileClose(tmp)
        Msg = "Put Repl File err=" & Ern & " " & Erd
        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
End Module
