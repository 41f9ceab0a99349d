' Shared helpers for a QuickBooks sync tool: writing transaction log lines, rounding, email
' checks, counting substrings, dumping XML to file or debug, tidying tab controls and updating
' status labels. DoWriteLogQBO fills its log fields from module-level defaults, which non-blank
' arguments override. For transactions it can also read them from the returned QuickBooks object.
' XMLDeb only settles the file name and hands off to XMLWriteToFile, which uses RepWNL for line
' breaks. Most routines report errors through fnDebug; when MyTesting is set, their error handlers
' stop in the debugger instead.
#Region "Imports"
Imports LanviTo.CommonCode
Imports LanviTo.ErrorMsgProcessing
Imports LanviTo.WinFileIO
Imports LanviTo.xSQLtables

Partial Module CommonM

#End Region


    ''' <summary>
    ''' Writes one INFO line to the log and passes the name, amount, reference number, type and date
    ''' separately to WriteNew2Log. Customer, vendor, item, employee and any "METHOD" type are
    ''' labelled with ListID and skip object inspection. Other types go through object inspection
    ''' only while cmdDetails on the main form is visible and enabled.
    ''' </summary>
    Public Sub DoWriteLogQBO(Optional ByVal pName As String = "", Optional ByVal pDate As String = "", Optional ByVal pAmt As String = "",
        Optional ByVal pRefNo As String = "", Optional ByVal pType As String = "TRNS", Optional ByVal pID As String = "", Optional ByVal pRetObj As Object = Nothing, Optional ByVal pAdded As String = "Added")
        On Error GoTo ErrHand
        Dim ATxt As String, ID As String, TxnType As String, Extra As String
        Dim Nm As String, Amt As String, TxDate As String
        Dim RefNo As String, TotalTax As String, AddInfo As String, Fld1 As String, Fld2 As String
        ' Static across calls and set only by the error handler, so after one failure every later
        ' transaction call skips object inspection for the rest of the run.
        Static J As Boolean

        AddInfo = pAdded
        If pID <> "" Then ID = pID

        Fld1 = "TRNS "
        Fld2 = "TxnID"

        Nm = TheName
        If pName <> "" Then Nm = pName
        Amt = TheAmt
        If pAmt <> "" Then Amt = pAmt
        TxDate = TheDate
        If pDate <> "" Then TxDate = pDate
        RefNo = TheRefNo
        If pRefNo <> "" Then RefNo = pRefNo

        ' Non-list types start with the current DoingTrns label; later branches may replace it.
        Extra = " (" & DoingTrns & ") "  '' may be things like Income, RegisterTransferExpense
        ATxt = UCase(pType)
        If ATxt = "CUSTOMER" Or ATxt = "VENDOR" Or ATxt = "ITEM" Or ATxt = "EMPLOYEE" Then
            Fld2 = "ListID"
            Extra = ""
            Fld1 = pType
        Else
            If InStr(ATxt, "METHOD") > 0 Then
                Fld2 = "ListID"
                Extra = pType
                Fld1 = pType
            Else
                If J Then GoTo Cont
                If frmMain.cmdDetails.Visible AndAlso frmMain.cmdDetails.Enabled Then
                    ' Only types starting with "T" go on to read the return object; others log
                    ' with pType as their label.
                    If Not Left(pType, 1) = "T" Then '' not doing Trns
                        Extra = pType   '' may be things like Income, RegisterTransferExpense
                        GoTo Cont
                    End If

                    Dim o As Object
                    ' With no object passed in, the detail of the last qbCommon response is used.
                    If pRetObj Is Nothing Then
                        If qbCommon.Response Is Nothing Then
                            fnDebug("Do Write Log Response is NOTHING ", 5, False, True, True, False)
                            GoTo Cont
                        End If
                        o = qbCommon.Response.Detail
                    Else
                        o = pRetObj
                    End If

                    If o Is Nothing Then
                        fnDebug("Do Write Log Ret OBJ is NOTHING ", 5, False, True, True, False)
                        GoTo Cont
                    Else
                        Extra = o.ToString

                        ' The type name is the last dot-separated part of the object's text, e.g.
                        ' "X.Y.Invoice" gives "(Invoice) ", which trims to "(Invoice)" for the
                        ' Select below.
                        sAR = Split(Extra, ".")
                        If sAR.Length > 0 Then Extra = "(" & sAR(sAR.Length - 1) & ") " Else GoTo Cont
                        ' Errors are ignored here, so any field the object lacks keeps its default
                        ' or argument value.
                        On Error Resume Next

                        qbCommonQBOV3.aQBCom.QBGetVal(o.DocNumber, RefNo, False, False, False)
                        If ID = "" Then
                            ' An ID passed by the caller wins over the object's Id.
                            ID = o.Id
                        End If
                        BRIRORO.QBAPIV3Cl.QBGetVal(o.TxnDate, TxDate, False, False, False)

                        BRIRORO.QBAPIV3Cl.QBGetValRN(o.customerref, Nm, False, False)
                        On Error GoTo ErrHand

                        Select Case UCase(Trim(Extra))
                            Case UCase("Invoice"), UCase("(Invoice)")
                                qbCommonQBOV3.InvoiceRetV3 = o
                                qbCommonQBOV3.aQBCom.QBGetVal(qbCommonQBOV3.InvoiceRetV3.TotalAmt, Amt, False, False, False)
                                qbCommonQBOV3.aQBCom.QBGetVal(qbCommonQBOV3.InvoiceRetV3.TxnTaxDetail.TotalTax, TotalTax, False, False, False)
                                ' Invoices log total plus tax: TotalAmt "100" and TotalTax "8.25"
                                ' give 108.25, logged as "108.25".
                                D = Val(Amt) + Val(TotalTax)
                                Amt = Format(D, "0.00")

                            Case UCase("Bill"), UCase("(Bill)")
                                qbCommonQBOV3.BillRetV3 = o
                                ' Bills log their balance rather than a total.
                                qbCommonQBOV3.aQBCom.QBGetVal(qbCommonQBOV3.BillRetV3.Balance, Amt, False, False, False)
                            Case UCase("Check"), UCase("(Check)")
                                qbCommon.CheckRet = o
                                qbCommonQBOV3.aQBCom.QBGetVal(qbCommon.CheckRet.TotalAmt, Amt, False, False, False)

                            Case Else
                                ' Cleared first so an object with no TotalAmt logs an empty amount
                                ' instead of the default.
                                Amt = ""
                                On Error Resume Next
                                qbCommonQBOV3.aQBCom.QBGetVal(o.TotalAmt, Amt, False, False, False)
                                On Error GoTo ErrHand
                        End Select
                    End If
                End If
            End If
        End If

Cont:
        TxnType = Fld1 & Extra & " " & AddInfo & "  RefNo=" & RefNo & ", Name=" & Nm & " Amt=" & Amt
        ' Tab-separated: INFO, the current count, RefNo, the description, five empty columns, then
        ' the ID label and value.
        ATxt = "INFO" & vbTab & InCntWorkingOn & vbTab & RefNo & vbTab & TxnType & New String(vbTab, 5) & Fld2 & "=" & vbTab & ID
        WriteNew2Log(ATxt, False, Nm, Amt, RefNo, Extra, TxDate, "")
        Exit Sub

ErrHand:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do Write Log err=" & CStr(Ern) & " " & Erd
        ' While testing, execution stops in the debugger and then retries the failing line.
        If MyTesting Then Stop : Resume
        J = True : fnDebug(Msg, 5, False, True, True, False)
    End Sub

    ''' <summary>
    ''' Rounds half away from zero by shifting pDigits places, adding ±0.5 and truncating. For
    ''' example, -1.25 at 1 digit gives -12.5 - 0.5 = -13, which truncates to -13 and returns -1.3;
    ''' 2.346 at 2 digits gives 235.1, which truncates to 235 and returns 2.35. The shifted value
    ''' must fit in an Integer.
    ''' </summary>
    Function ArithmeticRound(ByVal x As Double, ByVal pDigits As Integer) As Double
        Dim pwr As Double, preRound As Decimal
        Dim c5 As Decimal, r10 As Decimal, r3 As Decimal, rs As Decimal '= Rounded Shifted number
        Dim ri As Integer, rnd As Integer

        pwr = Math.Pow(10, pDigits)
        c5 = CDec(0.5 * Math.Sign(x))

        preRound = CDec(x * pwr) + c5
        ri = CInt(Fix(preRound))
        rs = CDec(ri / pwr)
        rnd = CInt(Int(rs))
        Return Convert.ToDouble(rs)
    End Function


    ''' <summary>
    ''' Accepts a comma-separated list and returns True only when every non-blank entry passes.
    ''' Reasons for each failure are appended to pOutReason, so several bad entries are all
    ''' reported.
    ''' </summary>
    Function EmailValid(ByVal pEmail As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer, pnt As Integer, UsrNm As Integer, SecondAt As Integer, SubPos As Integer = 5, Er1 As String = "", Er2 As String = ""
        Dim dTxt As String = "", Amp As String = "", Atl As String = "", P1 As String = ""
        Dim UserNm As String = "", DomainNm As String = "", ExtensiN As String = ""

        pOutReason = ""
        EmailValid = False

        pEmail = Trim(pEmail)
        If pEmail = "" Then
            pOutReason = "Email is blank"
        Else
            Dim EM() As String
            EM = pEmail.Split(",")
            Try
                For Each EMInd As String In EM
                    EMInd = Trim(EMInd)
                    If EMInd = "" Then
                    Else
                        Dim addr As System.Net.Mail.MailAddress = Nothing
                        i = EMInd.IndexOf("@")   ''@ position
                        pnt = EMInd.IndexOf(".")  ''. position
                        If i + 2 <= EMInd.Length Then SecondAt = EMInd.IndexOf("@", i + 2) Else SecondAt = -1 'second at

                        ' Cheap structural checks come first; only entries that pass are parsed by
                        ' MailAddress, whose exception message becomes the reason.
                        If i < 1 OrElse pnt < 0 OrElse SecondAt > 0 Then
                            If i < 1 Then Er1 = " improper @ " _
                            Else If pnt <= 0 Then Er1 = " no . " _
                            Else If SecondAt > -1 Then Er1 = " more than 1 @ " _
                            Else Er1 = " Error "
                            pOutReason &= "Invalid email " & EMInd & Er1 & " @=" & i & " + " & SecondAt & " .=" & pnt & " "
                        Else
                            Try
                                addr = New System.Net.Mail.MailAddress(EMInd)
                            Catch ex As Exception
                                pOutReason &= "Invalid Email Address " & EMInd & ex.Message & " "
                            End Try
                        End If
                    End If
                Next
                ' Valid only if no entry added a reason; a list of only commas and spaces
                ' therefore counts as valid.
                EmailValid = (pOutReason = "")
            Catch ex As Exception
                i = i
                Er1 = ""
                If Not ex.InnerException Is Nothing Then
                    Er1 = " " & ex.InnerException.Message
                End If
                pOutReason = "Email Valid Err=" & ex.Message & Er1
                ' Unexpected errors are raised as a CRITICAL message tagged with the current
                ' customer name and return False.
                DoErrorsNoReturnCancelStop(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & QBCommonBoth.CustomerNm & vbTab & pOutReason, MsgYesNoCancelStop, MsgBoxStyle.YesNo, 7, False, False, True, False)
            End Try
        End If
        If Not EmailValid OrElse pOutReason <> "" Then
            fnDebug("Email Valid Exit " & EmailValid & " " & pOutReason, 5, False, True, True, False)
        End If
        Exit Function
    End Function
    ''' <summary>
    ''' Counts overlapping matches, because the search restarts one past each hit. For example,
    ''' "abcab" and "AB" give 2 with pWhere "1,4,", and "AAA" and "AA" give 2. Positions are
    ''' 1-based, and pCaps makes the match case-insensitive.
    ''' </summary>
    Function HowMany(ByVal pS As String, ByVal pFnd As String, Optional ByRef pWhere As String = "", Optional pCaps As Boolean = True) As Short
        Dim i = 1, cnt = 0, x As String, y As String
        pWhere = ""
        x = pS : y = pFnd
        If pCaps Then x = UCase(x) : y = UCase(y)

        While i <> 0
            i = InStr(i, x, y)
            If i > 0 Then
                pWhere = pWhere & i & ","
                cnt += 1
                i += 1
            End If
        End While
        Return cnt
    End Function

    Function RepWNL(ByRef pStr As Object) As String
        ' Puts a line break after every ">", e.g. "<a><b>" becomes one tag per line, so XML is
        ' readable in files and logs.
        RepWNL = Replace(pStr, ">", ">" & vbNewLine)
    End Function


    ''' <summary>
    ''' Chooses the output file: pFFN if given, else pFn under pPth with ".XML" added when it has no
    ''' dot, else XMLDEB.XML under pPth. Outside testing the text goes to fnDebug instead of a file.
    ''' </summary>
    Function XMLDeb(ByRef pS As String, Optional ByRef pNL As Boolean = False, Optional ByRef pEnding As String = "", Optional ByRef pFFN As String = "",
                    Optional ByRef pPth As String = "Z:\Temp\", Optional ByRef pFn As String = "", Optional ByRef pUTF16 As Boolean = False) As Object
        Dim Screen, W, FileSize, ErrCnt As Short, retB As Boolean, FullFN As String, TheFN As String, AFileN() As String, AryLen As Short

        On Error GoTo ErrHand
        FullFN = pPth & pFn
        TheFN = pFFN
        If TheFN = "" Then TheFN = "Z:\Temp\XMLDebug.xml"

        Dim FN As String = pFn
        If FN = "" Then FN = "XMLDebug.xml"
        If FullFN <> TheFN Then
        End If
        AFileN = Split(FN, ".")
        AryLen = UBound(AFileN)
        If AryLen = 0 Then
            FN = FN & ".XML"
            AryLen = 1
        End If

        If pFFN <> "" Then
            FullFN = pFFN
        ElseIf pFn <> "" Then
            If AryLen = 0 Then
                FullFN = pPth & FN & ".xml"
            Else
                FullFN = pPth & FN
            End If
        Else
            FullFN = pPth & "XMLDEB.XML"
        End If

        If Not MyTesting Then
            retB = XMLWriteToFile(pS, pNL, pEnding, FullFN, True, True)
        Else
            retB = XMLWriteToFile(pS, pNL, pEnding, FullFN, True, False)
        End If

Exit_Renamed:
        Return retB
ErrHand:
        Ern = Err.Number : Erd = Err.Description
        Msg = "XML Debug Err=" & CStr(Ern) & " " & Erd
        ErrCnt += 1
        If MyTesting And ErrCnt < 3 Then
            ' While testing, a file-busy error waits two seconds and retries; after two errors the
            ' message goes to fnDebug and the result is False.
            If Ern = -2147023672 Then Sleep(2000) : Resume  ''FileBUsyAlready used by another process
            Stop : Resume
        End If
        fnDebug(Msg, 5, False, True, True, False)
        Resume Exit_Renamed
    End Function

    ''' <summary>
    ''' Returns True after overwriting tFn with pS (one tag per line when pNL), or after logging it
    ''' when pFnDebug is set; otherwise returns False.
    ''' </summary>
    Function XMLWriteToFile(ByRef pS As String, Optional ByRef pNL As Boolean = False, Optional ByRef pEnding As String = "", Optional ByRef pFFN As String = "Z:\Temp\XMLDebug",
            Optional ByRef pUnicode As Boolean = True, Optional ByRef pFnDebug As Boolean = False) As Boolean
        Dim i As Integer, FNum As Integer, MyS As String, TextS As String, SPos As Integer = 0, doneXML As Integer = 0, ErrCnt As Short
        Dim tFn As String, myStreamWriter As Scripting.TextStream
        On Error GoTo ErrHand
        retB = 0
        If pS <> "" Then MyS = pS
        TextS = LCase(MyS)
        If MyTesting Then tFn = "Z:\temp\XMLDebug" & pEnding & ".xml"
        If pFFN <> "" Then tFn = pFFN

        On Error GoTo ErrHand
        MyS = pS
        i = InStr(MyS, "<q4:Title>")
        If i > 0 Then
            i = i
        End If

        i = InStr(TextS, "utf-8")

        If i > 0 AndAlso pUnicode Then
        End If
        If pFnDebug Then
            fnDebug("XML WRite to File " & tFn & NL & RepWNL(MyS), 5, False, True, True, False)
        Else
            If pNL Then
                My.Computer.FileSystem.WriteAllText(tFn, RepWNL(MyS), False)
            Else
                My.Computer.FileSystem.WriteAllText(tFn, MyS, False)
            End If
        End If
        Return True
Exit_Renamed:
        Return False

ErrHand:
        Ern = Err.Number : Erd = Err.Description
        Msg = "XML WRite to File Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then
            If Ern = -2147023672 Then
                ' While testing, a busy file is recreated empty and the call returns False without
                ' writing.
                myStreamWriter = SysFileObj.CreateTextFile(tFn, True, False)  '' IOException 	FileBUsyAlready	The process cannot access the file 'Z:\temp\XMLDebug.xml' because it is being used by another process.
                myStreamWriter.Close()
                Resume Exit_Renamed
            End If
            Stop : Resume
        Else
        End If
        GoTo Exit_Renamed
    End Function

    Sub RemoveTabPages(ByVal pTabControl As TabControl, Optional ByVal pDoTabCnt As Boolean = False)
        Dim i As Integer = 0, s As String = ""
        On Error GoTo ErrHand
        Dim CurrTab As Short = 0

        If Not MyTesting Then
            ' Loops over a copy of the pages so removing one does not disturb the loop. Pages
            ' still carrying default-style captions are removed, and only outside testing.
            For Each TabPage In New ArrayList(pTabControl.TabPages)

                If TabPage.Text.StartsWith("Tab ") OrElse TabPage.Text.StartsWith("Internal") OrElse TabPage.Text.StartsWith("TabPage") Then
                    pTabControl.TabPages.Remove(TabPage)
                End If
                CurrTab += 1
            Next
        End If
        Exit Sub

ErrHand:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Remove Tab Pages Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then Stop : Resume
        fnDebug(Msg, 5, False, True, True, False)
    End Sub

    Function VB6CopyArray(ByVal pAR As System.Array) As System.Array
        If pAR Is Nothing Then Return Nothing
        ' Clone makes a shallow copy, so reference-type elements are shared with the source.
        Return pAR.Clone
    End Function

    Public Function escapeURLFld(ByVal pS As String) As String  ''  experiment with template.
        ' Only spaces and ampersands are encoded, e.g. "a b&c" becomes "a%20b%26c"; every other
        ' character passes through as is.
        pS = Replace(Replace(pS, " ", "%20"), "&", "%26")
        escapeURLFld = pS
    End Function

    Public Function CleanURL(ByVal pURL As String) As String
        CleanURL = pURL
        ' Encodes "+" so it is not read as a space in a query string.
        CleanURL = Replace(CleanURL, "+", "%2B")
        Return CleanURL
    End Function

    ''' <summary>
    ''' Shows pText on the given label and, by default, on the main form's message label too.
    ''' Refresh repaints both at once. Logging through WriteLog takes precedence over fnDebug; only
    ''' one of them runs.
    ''' </summary>
    Public Sub LabelUpdate(ByRef pLabel As Label, ByVal pText As String, Optional ByVal pDoFNDebug As Boolean = True, Optional ByVal pLogIt As Boolean = False, Optional ByVal pDebugLevel As Integer = 5, Optional ByVal pDoMain As Boolean = True)
        If pText = "" Then L = L  '' stop
        pLabel.Text = pText
        pLabel.Refresh()
        If pDoMain Then
            aLanviToM.FormMain.lblMsg.Text = pText
            aLanviToM.FormMain.lblMsg.Refresh()
        End If

        If pLogIt Then
            ErrorMsgProcessing.WriteLog("INFO" & vbTab + vbTab + vbTab + pText, False, False, "", "", "", "", "", "")
        ElseIf pDoFNDebug Then
            fnDebug(pText, CShort(pDebugLevel), False, True, True, False)
        End If
    End Sub

#Region "EndModule"
End Module
#End Region
