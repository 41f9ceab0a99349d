Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System.Windows
Imports System.IO
Imports System.Security.Permissions
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Management
Imports Interop.Excel ' add .net (Microsoft Excel 14.0 Object Library) reference under Projects
Imports System.Runtime.InteropServices


''' <summary>
''' Checks a remote server for a newer program version and license status, and can launch the
''' updater, using the form's WB browser control to fetch the reply. ProductUpdateRequestVer starts
''' an asynchronous navigation that carries program, company and registration details as query
''' parameters. ProductUpdateGetVer then polls WB until the page loads, reads the body text, and
''' hands it to DoProductVerParsing. That parser pads the version for comparison and fills shared
''' license fields such as ProductStatus and ProductEndDate. A request must come before reading,
''' because ProductUpdateGetVer only re-requests when pDoRequestVer is True.
''' </summary>
Friend Class frmProductUpdate
    Inherits System.Windows.Forms.Form

    Sub mnuCheckForUpdate_Click()
        Static bBeenHere As Boolean
        Dim s As String, i As Short
        Dim bChk As Boolean
        Dim yq As String
        Dim TempVer As String
        Dim sv As String = ""
        Dim tmpver As String = ""
        Dim ver As String = ""    'new ver of AppVer
        Dim tmpreason As String = ""
        If Not bBeenHere Then
            bBeenHere = True
        End If

        bChk = True
        ' bChk was just set True, so the version request is sent on every call; bChk turns False
        ' only when the request cannot be started.
        If WB.ReadyState = WebBrowserReadyState.Uninitialized Or bChk Then
            s = "LanviTo"

            If Not ProductUpdateRequestVer(s) Then
                bChk = False
            End If
        End If

        If bChk Then

            ' Msg receives any failure reason; an empty return means no version could be read or
            ' parsed, which leads to the "not available" message below.
            s = ProductUpdateGetVer("", Msg)
            If s <> "" Then
                ' This reads the loaded page a second time, and ver receives the raw version text
                ' (field 0 of the reply) for display.
                If Not ProductUpdateCheckIfThereIsUpdate(ver) Then
                    tmpver = AppVer
                    ' Drops a beta suffix for display, e.g. "2.1.0 Beta 3": InStr finds BETA at 7,
                    ' Left keeps 6 chars, Trim gives "2.1.0".
                    i = InStr(tmpver.ToUpper, "BETA")
                    If i > 0 Then tmpver = Trim(Strings.Left(AppVer, i - 1))
                    retB = MyMsgBox("There is no update available - this is the latest version " & tmpver, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
                Else
                    retB = MyMsgBox("There is an update availble (" & ver & "). Do you want to download it?", MsgBoxStyle.YesNo, "", Nothing, Nothing)
                    If retB = MsgBoxResult.Yes Then
                        yq = "You must close down this program before running the update. Close now?" & vbCrLf & vbCrLf & "Restart program after update is completely installed"
                        retB = MyMsgBox(yq, MsgBoxStyle.YesNoCancel, "", Nothing, Nothing)
                        Dim iexitp As Boolean = False
                        ' Yes means download and then close; No still downloads but leaves the
                        ' program running; Cancel skips the download.
                        If retB = MsgBoxResult.Yes Then
                            iexitp = True
                        ElseIf retB = MsgBoxResult.Cancel Then
                            Exit Sub
                        End If
                        ' ProductUpdateGetUpdate returns True whenever it returns, so with Yes the
                        ' program closes right after the installer is launched.
                        Dim l2 As Boolean = ProductUpdateGetUpdate("")
                        If l2 Then
                            If iexitp Then CloseEnd()
                        End If
                    End If

                End If

            Else
                retB = MyMsgBox("Update information is not available at this time", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same flow as mnuCheckForUpdate_Click, but it shows AppVer unchanged. The result is False
    ''' only when the user cancels at the close prompt, because Exit Function leaves the default;
    ''' every other path ends at the True assignment.
    ''' </summary>
    Function DoCheckForUpdate(Optional ByRef pOutReason As String = "") As Boolean
        Static bBeenHere As Boolean
        Dim yq As String
        Dim ver As String = ""    'new ver of AppVer
        Dim s2 As Boolean
        Dim i As Integer
        Dim TempVer As String
        Dim s As String
        Dim sv As String = ""
        Dim tmpver As String = ""
        Dim tmpreason As String = ""
        If Not bBeenHere Then
            bBeenHere = True
        End If

        s2 = True
        ' s2 is True here, so the request is always sent.
        If WB.ReadyState = WebBrowserReadyState.Uninitialized Or s2 Then
            TempVer = "LanviTo"
            If Not ProductUpdateRequestVer(TempVer) Then
                s2 = False
            End If
        End If

        If s2 Then

            TempVer = ProductUpdateGetVer("", Msg)
            If TempVer <> "" Then
                If Not ProductUpdateCheckIfThereIsUpdate(ver) Then
                    retB = MyMsgBox("There is no update available - this is the latest version " & AppVer, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
                Else
                    retB = MyMsgBox("There is an update available (" & ver & "). Do you want to download it?", MsgBoxStyle.YesNo, "", Nothing, Nothing)
                    If retB = MsgBoxResult.Yes Then
                        retB = MyMsgBox("You must close down this program before running the update. Close now?" & vbCrLf & vbCrLf & "Restart program after update is completely installed", MsgBoxStyle.YesNoCancel, "", Nothing, Nothing)
                        Dim iexitp As Boolean = False
                        If retB = MsgBoxResult.Yes Then
                            iexitp = True
                        ElseIf retB = MsgBoxResult.Cancel Then
                            Exit Function
                        End If

                        Dim l2 As Boolean = ProductUpdateGetUpdate("")
                        If l2 Then
                            If iexitp Then CloseEnd()
                        End If
                    End If

                End If

            Else
                retB = MyMsgBox("Update information is not available at this time", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            End If

        End If
        DoCheckForUpdate = True

    End Function

    Function Logical_Form_Load() As Boolean

        Return True
    End Function
    ''' <summary>
    ''' Runs its body once per process because of the Static guard, then starts the version request
    ''' early so the page may already be loaded when a check reads it.
    ''' </summary>
    Private Sub frmProductUpdate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Static bBeenHere As Boolean
        Dim s As String
        If bBeenHere Then
            fnDebug("frmUp Form_Load Entered Been Here Before", 5, False, True, True, False)
            Return
        Else
            bBeenHere = True
        End If

        ' The -3 argument is passed as given to CreateCtlCollection.
        CreateCtlCollection(Me, -3)

        lblCopyRight.Text = My.Application.Info.Copyright
        Dim poutreason As String = ""
        s = "LanviTo"
        ' The result and reason are not checked; a failure is already reported inside
        ' ProductUpdateRequestVer.
        ProductUpdateRequestVer(s, poutreason)
    End Sub

    ''' <summary>
    ''' Returns True once WB.Navigate has been called; the page loads later, and ProductUpdateGetVer
    ''' does the waiting. On any exception it returns False and builds pOutReason from the error
    ''' number, message, inner message and stack trace.
    ''' </summary>
    Function ProductUpdateRequestVer(Optional ByRef pPgm As String = "", Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Dim thepgm = "LanviTo"
        If pPgm <> "" Then thepgm = pPgm
        Dim fn As String = "https://www.LorveTor.example/ZenCart/LorveTorGetVerCtlNew3.php?fn=" & thepgm
        Try
            fnDebug("Product Update Request Ver Entered " & thepgm, 5, False, True, True, False)

            ' The base address from AaaTeXSSLURL replaces the default built above, and fn names
            ' the program to query.
            fn = AaaTeXSSLURL & "LorveTorGetVerCtlNew3.php?fn=" & thepgm

            ' Empty rather than Nothing, so Uri.EscapeDataString below gets a string; it throws on
            ' Nothing.
            If RegisteredOrg Is Nothing Then RegisteredOrg = ""
            TheFFN = CTLPath & ActRegFn
            ' Registration details are added only for non-trial installs that have a registration
            ' file; trial users send just the program name.
            If pvTrial = False Then
                If My.Computer.FileSystem.FileExists(TheFFN) Then
                    Dim fileReader As String = My.Computer.FileSystem.ReadAllText(TheFFN)
                    Dim rawstrg As String = fileReader
                    'do the ard reg data validation here
                    Dim s As String = StringCipher.Decrypt(fileReader, TheCyberKey, False, pOutReason)
                    ' Format check on the decrypted text: character 6 must be "2", and characters
                    ' 4–5, 7–11 and 10–11 must be numeric.
                    If Mid(s, 6, 1) = "2" AndAlso IsNumeric(Mid(s, 4, 2)) AndAlso IsNumeric(Mid(s, 7, 5)) AndAlso IsNumeric(Mid(s, 10, 2)) Then
                        Dim tmpLenLine1 As Short
                        Dim tmpLenLine2 As Short
                        Dim tmpLenLine3 As Short
                        Dim line1 As String
                        Dim blank As String
                        Dim line3 As String
                        ' Lengths come from fixed positions: chars 4–5 give the middle segment,
                        ' 7–9 the first, and 10–11 the last. For example "03", "010" and "05" give
                        ' line1 at chars 12–21, blank at 22–24 and line3 at 25–29.
                        tmpLenLine1 = Val(Mid(s, 4, 2))
                        tmpLenLine2 = Val(Mid(s, 7, 3))
                        tmpLenLine3 = Val(Mid(s, 10, 2))
                        line1 = Mid(s, 12, tmpLenLine2)
                        blank = Mid(s, 12 + tmpLenLine2, tmpLenLine1)
                        line3 = Mid(s, 12 + tmpLenLine1 + tmpLenLine2, tmpLenLine3)
                        ' Each free-text value is escaped so spaces, & or | in names cannot break
                        ' the query string; the whole decrypted text goes in the ard parameter.
                        fn = fn & "&basename=" & System.Uri.EscapeDataString(QBCompanyName) & "&realm=" & BRIRORO.QBAPIV3Cl.TheRealmID & "&org=" & System.Uri.EscapeDataString(RegisteredOrg) & "&tr=" & pvTrial & "&prodid=MBMP01" & "&pv=" & thisPV & "&issamp=" & IsSampleCompany & "&ard=" & System.Uri.EscapeDataString(s)
                    Else
                        ' A file that fails the format check is deleted only when decryption
                        ' itself reported an error; other mismatches leave it in place.
                        If pOutReason.Contains("Decrypt Err=") Then
                            fnDebug("Product Update Request Ver - killing actreg", 5, False, True, True, False)

                            If My.Computer.FileSystem.FileExists(TheFFN) Then
                                ' Normal attributes are set first so a read-only or hidden flag
                                ' cannot block the delete.
                                SetAttr(TheFFN, vbNormal)
                                My.Computer.FileSystem.DeleteFile(TheFFN)
                            End If

                        End If
                    End If
                End If
            End If

            WB.Navigate(New Uri(fn))
            ProductUpdateRequestVer = True
        Catch ex As Exception
            pOutReason = "Product Update request Ver Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If Not ex.StackTrace Is Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace
            End If
            ' Under MyTesting execution halts in the debugger before the error is reported.
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        End Try
        fnDebug("Product Update Request Ver Exit " & ProductUpdateRequestVer & ", Reason=" & pOutReason, 5, False, True, True, False)

    End Function
    ''' <summary>
    ''' Returns the version as zero-padded dotted text, e.g. "0001.0002.0004", or "" on timeout, an
    ''' empty page or any error. It also resets ProductMsgDate and, through the parser, the shared
    ''' license fields.
    ''' </summary>
    Function ProductUpdateGetVer(Optional ByRef pPgm As String = "", Optional ByRef pOutReason As String = "", Optional ByRef pOutVerRaw As String = "", Optional ByRef pDoRequestVer As Boolean = False) As String
        Dim s As String
        Dim sv As String = ""
        On Error GoTo EndProductUpdateGetVer
        ProductMsgDate = ""
        pOutReason = ""
        Dim thepgm = "LanviTo"
        If pPgm <> "" Then thepgm = pPgm
        ' Normally False, so the function relies on a navigation already started by
        ' ProductUpdateRequestVer.
        If pDoRequestVer Then
            Dim tmpReason As String = ""
            If Not ProductUpdateRequestVer(thepgm, tmpReason) Then
                pOutReason = "Product Update Request Ver failed " & tmpReason
                GoTo DoneMain
            End If
        End If
        Dim w5 As Integer
        Dim tottime As Integer
        Dim wait As Short
        ' Timer counts seconds since midnight, so tottime below is the number of whole seconds
        ' spent waiting.
        w5 = CInt(Microsoft.VisualBasic.DateAndTime.Timer)
        Dim x As Object
        Do Until WB.ReadyState = WebBrowserReadyState.Complete OrElse WB.ReadyState = WebBrowserReadyState.Interactive

            If WB.ReadyState = WebBrowserReadyState.Complete OrElse WB.ReadyState = WebBrowserReadyState.Interactive Then
                Exit Do
            End If
            Dim ts As Boolean = True
            ' The half-second sleep plus DoEvents lets the browser process its navigation on this
            ' UI thread; without DoEvents the ReadyState would not advance.
            Sleep(500)
            System.Windows.Forms.Application.DoEvents()
            ' A browser control with no engine behind it (Mono without one) stays Uninitialized with no
            ' document after Navigate: nothing will load, so there is nothing to wait for.
            If WB.ReadyState = WebBrowserReadyState.Uninitialized AndAlso WB.Document Is Nothing Then Exit Do

            ' No document yet; only logged, and the loop keeps waiting.
            If WB.Document Is Nothing OrElse WB.Document.DomDocument Is Nothing Then
                'we know the document is not valid
                fnDebug("Get Web retry it, document is nothing, status =" & CInt(WB.ReadyState), 5, False, True, True, False)

            Else
                x = WB.Document.DomDocument
                ' Every 101 polls with a document the label shows elapsed time and status.
                wait = wait + 1
                If wait > 100 Then
                    lblMsg.Text = "Time=" & tottime & ", status=" & CInt(WB.ReadyState)
                    lblMsg.Refresh()
                    wait = 0
                End If
            End If
            Dim z As Integer = CInt(Microsoft.VisualBasic.DateAndTime.Timer)
            tottime = z - w5
            lblMsg.Text = "Nav Loop - " & "Timer=" & tottime & " " & z & ", Status = " & CInt(WB.ReadyState)
            ' Gives up after 120 seconds and returns "" with the timeout text in pOutReason and
            ' Msg.
            If tottime > 120 Then
                Msg = "Time out attempting to get version info "
                pOutReason = Msg
                fnDebug(Msg, 5, False, True, True, False)
                lblMsg.Text = Replace(Msg, vbCrLf, " ")
                WB.Visible = False
                GoTo DoneMain
            End If

        Loop
        Me.Refresh()

        ' If the loop left with no document at all, this line raises an error that the handler
        ' below turns into an empty result.
        If WB.Document.DomDocument Is Nothing Then
            Msg = "Get Web Document is nothing trying to get Product info from LorveTor's server"
            pOutReason = Msg
            Dim ErrorMsg As String
            ErrorMsg = "Click YES to continue, NO to terminate"
            DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, ErrorMsg, MsgBoxStyle.YesNo, 7, False, False, True, False)

            GoTo DoneMain
        ElseIf WB.Document.DomDocument.Body Is Nothing Then
            Msg = "Get Web Document body is nothing trying to get Product info from LorveTor's server"
            pOutReason = Msg
            Dim ErrorMsg As String
            ErrorMsg = "Click YES to continue, NO to terminate"
            DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, ErrorMsg, MsgBoxStyle.YesNo, 7, False, False, True, False)

            GoTo DoneMain
        Else
            s = WB.Document.DomDocument.Body.innertext
            ' Text that begins with two underscores goes through phpSecure.makeInSecurePhp before
            ' parsing; other text is parsed as is.
            If s.StartsWith("__") Then
                s = phpSecure.makeInSecurePhp(s)
            End If
            fnDebug("Product Update Get Ver data=" & s, 5, False, True, True, False)
            If s <> "" Then
                sv = DoProductVerParsing(s, ProductMsgDate, pOutVerRaw, pOutReason)
            End If
        End If

' Every normal exit comes through here, so the browser is hidden and sv returned on all paths.
DoneMain:
        fnDebug("Product Update Get Ver Exit " & sv & " " & pOutReason, 5, False, True, True, False)

        WB.Visible = False
        ProductUpdateGetVer = sv

        Exit Function
' Error handler: under MyTesting it halts and Resume retries the failing line; otherwise it logs
' and returns whatever sv holds, normally "".
EndProductUpdateGetVer:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Product Update Get Ver exit=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True, False)
        Resume DoneMain

    End Function

    ''' <summary>
    ''' Parses a "|"-separated reply. Field 0 is the version, 1 a message, 3 an account status, 4
    ''' and 5 end dates, and 6 a numeric value stored in ProductDBPV. It returns the padded version,
    ''' sets shared license state, and may put notices on FormMain's caption and label.
    ''' </summary>
    Private Function DoProductVerParsing(ByVal pS As String, ByRef pProductMsgDate As String, ByRef pOutVerRaw As String, Optional ByRef pOutReason As String = "") As String
        Dim OnlyRegFN As Boolean
        Dim i As Integer, lenarr As Integer
        Dim sv As String = ""
        Dim ss As String
        Dim arr() As String
        Dim iarr As Integer = 0
        On Error GoTo EndProductVerParsing
        retB = 0
        pOutReason = ""

        ss = pS

        pProductMsgDate = ""
        ' Split always yields at least one element, so field 0 exists even for text without a "|".
        arr = Split(pS, "|")
        iarr = UBound(arr)
        If iarr > -1 Then
            Dim arrElement0 As String = arr(0)
            ' The raw field keeps its original form for display, e.g. "1.2.4D".
            pOutVerRaw = arrElement0   'store away the raw version
            ' Make the version look good - no 1.2.3.16 can look like weird 1.2.3.133 - need 0001.0002.0003.0016
            ' so can compare
            sAR = Split(arrElement0, ".")
            sarCnt = UBound(sAR)
            ss = ""
            For i = 0 To sarCnt
                ' Val reads leading digits only, so "4D" becomes 4 and "1.2.4D" becomes
                ' "0001.0002.0004". Equal widths make plain string comparison order versions
                ' numerically: "0001.0002.0003.0016" sorts before "0001.0002.0003.0133".
                ss = ss & Format(CType(Val(sAR(i)), Double), "0000") & "."
            Next i
            If Strings.Right(ss, 1) = "." Then ss = Strings.Left(ss, Len(ss) - 1)
            sv = ss
            'e.g. 1.2.4D|successful registration.|

            If MyTesting Then
                If arr.Length = 3 Then 'ok
                    Stop
                End If

            End If
            ' Both dates are cleared so values from an earlier reply never survive a reply without
            ' them; ProductStatus is not reset and keeps its last value when field 3 is absent or
            ' not numeric.
            ProductEndDate = Nothing
            ProductUpdateEndDate = Nothing
            If arr.Length > 3 Then
                If IsNumeric(arr(3)) Then
                    ProductStatus = CInt(arr(3))
                Else
                    fnDebug("DPVP, Product status invalid=" & arr(3), 5, False, True, True, False)
                End If

            End If
            If arr.Length > 4 Then
                If IsDate(arr(4)) Then
                    ProductEndDate = arr(4)
                End If

            End If
            If arr.Length > 5 Then
                If IsDate(arr(5)) Then
                    ProductUpdateEndDate = arr(5)
                End If

            End If
            If arr.Length > 6 Then
                If IsNumeric(arr(6)) Then
                    ProductDBPV = CInt(arr(6))
                End If
            End If
            Dim cutoff As Date
            ' Five days ahead, e.g. today June 1 gives June 6, so an end date of June 4 triggers
            ' the expiring notice and June 10 does not.
            cutoff = DateAdd(DateInterval.Day, 5, Today)

            ' All expiry, update-period and status checks are skipped when MyTesting is set.
            If Not MyTesting Then
                ' Runs only when field 4 supplied an end date later than the default value.
                If ProductEndDate > Nothing Then
                    OnlyRegFN = (Not pvTrial) AndAlso ProductEndDate = Nothing

                    ' For example, end date March 1 with ProductEndGraceDays 10 gives March 11.
                    ' Today March 5 falls in the grace period, and March 12 is fully expired with
                    ' a message box.
                    ProductEndGraceDateEnd = DateAdd(DateInterval.Day, ProductEndGraceDays, ProductEndDate)

                    ' Checked from most to least severe, so only one end-date notice is produced.
                    If Today > ProductEndGraceDateEnd Then
                        pProductMsgDate = "Product has not been renewed and grace period exceeded and now has expired. Should have been renewed on " & ProductEndDate
                        FormMain.Text &= " " & pProductMsgDate
                        FormMain.lblMsg.Text = pProductMsgDate & " " & FormMain.lblMsg.Text
                        MsgBox(pProductMsgDate & " You can pay from our web site.  Use our Help, Pay for Renewal menu")

                    ElseIf Today > ProductEndDate Then
                        pProductMsgDate = "Product has not been renewed and has expired. Should have been renewed on " & ProductEndDate & " now in grace period "
                        FormMain.Text &= " " & pProductMsgDate
                        FormMain.lblMsg.Text = pProductMsgDate & " " & FormMain.lblMsg.Text

                    ElseIf cutoff > ProductEndDate Then
                        pProductMsgDate = "Expiring in a few days " & ProductEndDate & " Please renew from our Help, Pay for Renewal menu "
                        FormMain.Text &= " " & pProductMsgDate
                        FormMain.lblMsg.Text = pProductMsgDate & FormMain.lblMsg.Text
                        FormMain.Refresh()
                    End If
                    pOutReason = pProductMsgDate

                End If
                'raise grace period errors before update errors

                If pProductMsgDate = "" Then 'already an error so skip 3rd level error check
                    If ProductUpdateEndDate > Nothing Then
                        If Today > ProductUpdateEndDate Then
                            pProductMsgDate = pProductMsgDate & " Product update period has expired. Should have been renewed on " & ProductUpdateEndDate
                        End If

                    End If
                End If
                ' Status 0 through 9 is accepted; any other value replaces every earlier notice
                ' with the inactive-account message.
                If ProductStatus >= 0 AndAlso ProductStatus < 10 Then

                Else
                    pProductMsgDate = "Your Account Status with us is inactive/delinquent (" & ProductStatus & ") this must be corrected before this program will function.  Contact LorveTor Support" & vbCrLf & vbCrLf & "You may have not paid the annual renewal. You can pay online via our Help, Pay for Renewal menu"
                    FormMain.Text &= " " & pProductMsgDate
                    FormMain.lblMsg.Text = pProductMsgDate & FormMain.lblMsg.Text
                    FormMain.Refresh()
                    pOutReason = pProductMsgDate

                End If
                ' Any notice that remains is written to the log as INFO.
                If pProductMsgDate <> "" Then
                    WriteLog("INFO" & vbTab & vbTab & vbTab & pProductMsgDate, False, False, "", "", "", "", "", "")
                End If
                'kill registration file if we expired so it increase the restart of program delay cycles
                If (Not MyTesting) AndAlso (Not pvTrial) Then
                    ' The registration file is removed only when OnlyRegFN was set at the end-date
                    ' step, and never for trial installs or under MyTesting.
                    If OnlyRegFN Then
                        TheFFN = CTLPath & ActRegFn
                        If My.Computer.FileSystem.FileExists(TheFFN) Then
                            fnDebug("Do Product Ver Parsing - killing actreg", 5, False, True, True, False)

                            SetAttr(TheFFN, vbNormal)
                            My.Computer.FileSystem.DeleteFile(TheFFN)
                        End If
                    End If
                End If
            End If
            ' With at least two fields, field 1 replaces pOutReason, e.g. "1.2.4D|successful
            ' registration.|" gives "successful registration.", overriding any date or status
            ' notice there.
            If iarr > 0 Then  'record (2 eol delimited fields on it)    Actually 1 eol for now
                pOutReason = arr(1)    ' keep it (should be up to date message) - else ignore it
                ' eventually may have more to it as in more stuff on other lines
            End If
        End If
DoneVerParsing:
        fnDebug("Do Product Ver Parsing Exit " & sv & " " & pOutReason, 5, False, True, True, False)

        WB.Visible = False
        DoProductVerParsing = sv


        Exit Function

' Same handler pattern as in ProductUpdateGetVer: it logs and returns sv as far as parsing got.
EndProductVerParsing:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Product Update Get Ver exit=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True, False)
        Resume DoneVerParsing

    End Function

    ''' <summary>
    ''' Returns True when the server version sorts after AppVerFormat4, and sets AppVerNewAvail and
    ''' pOutUpdateVer to the raw server version. It returns False when AppVerFormat4 is empty, the
    ''' version cannot be read, or an error occurs.
    ''' </summary>
    Function ProductUpdateCheckIfThereIsUpdate(Optional ByRef pOutUpdateVer As String = "") As Boolean
        On Error GoTo EndProductUpdateCheckIfThereIsUpdate
        If AppVerFormat4 = "" Then Exit Function
        Dim nver As String, maxver As String, picklastfirst As Boolean, s As String
        ' Both branches make the same call, since the program argument is empty in each and falls
        ' back to the default; neither sends a new request.
        If WB.ReadyState <> WebBrowserReadyState.Complete And WB.ReadyState <> WebBrowserReadyState.Interactive Then
            maxver = ""
            s = ""
            nver = ProductUpdateGetVer(maxver, s, pOutUpdateVer)
        Else
            ' should already be complete
            s = ""
            maxver = ""
            nver = ProductUpdateGetVer(s, maxver, pOutUpdateVer)
        End If

        picklastfirst = True

        If nver <> "" Then
            ' Plain string comparison, which orders versions correctly when both sides use the
            ' same four-digit padded parts.
            If nver > AppVerFormat4 Then
                ProductUpdateCheckIfThereIsUpdate = True
                AppVerNewAvail = pOutUpdateVer
                pOutUpdateVer = pOutUpdateVer
            End If
        End If

DoneCheckIfThereIsUpdate:
        Exit Function

' Logs the error and returns False; under MyTesting it halts and retries the failing line.
EndProductUpdateCheckIfThereIsUpdate:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Product Update Check If THere Is Update Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True, False)

        Resume DoneCheckIfThereIsUpdate
    End Function
    ''' <summary>
    ''' Opens a fixed download address with ShellExecute, passing no verb and starting in
    ''' AaaTeXEXEPath, so the system's default handler fetches the installer in a normal window. The
    ''' ShellExecute result is stored in retB, and the function returns True whenever it returns.
    ''' </summary>
    Function ProductUpdateGetUpdate(Optional ByRef pPgm As String = "") As Boolean
        Dim thepgm = "LanviTo"
        If pPgm <> "" Then thepgm = pPgm
        Dim fn As String = "https://www.LorveTor.example/downloads/LanviToUpdate.exe"

        Dim hwnd As Integer = Nothing
        Dim sOp As String = Nothing
        Dim sFn As String
        Dim sPrm As String = Nothing
        sFn = fn
        retB = ShellExecute(hwnd, sOp, sFn, sPrm, AaaTeXEXEPath, SW_SHOWNORMAL)
        Return True
    End Function

End Class
