' Connects the program to QuickBooks through QBFC and fills the module-wide session state that the
' rest of the program reads: the session manager, the negotiated qbXML version, a family of
' request message sets, host and company details, custom-field support flags and sales-tax
' preferences. When DoingQBOE is set, the work is handed to QBOpenV3 and only the menus and first
' company preferences are handled here. On the desktop path, the code opens the connection and
' session, then sends a low-version host query to learn which qbXML versions QuickBooks supports.
' It clamps that version to the configured ceiling and builds every message set at the result.
' Errors jump to GetMe, which maps known QuickBooks error numbers to prompts that either retry
' from TRYIM after QBClose, terminate, or return False.
Imports Interop.QBFC16
Imports BRIRORO

Partial Module qbCommon
#Region "QB Open connection and logon"
    ''' <summary>
    ''' Returns True when a session is already open or has just been opened; otherwise returns
    ''' False. On the desktop path, pOutCountry receives the country that finally worked, and
    ''' pOutReason receives the message when no qbXML version could be found. A non-empty pCompFile
    ''' must name an existing file, while an empty one makes BeginSession use whatever company
    ''' QuickBooks has open.
    ''' </summary>
    Public Function QBOpen(Optional ByRef pOutCountry As String = "",
                           Optional ByRef pHow As ENOpenMode = ENOpenMode.omDontCare,
                           Optional ByRef pCompFile As String = "",
                           Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer, n As Integer
        Dim vControl As String = ""
        Dim S As String = ""
        Dim S1 As String = "", k As String = ""
        ' Static, so it survives between calls: once the online registry entries have been deleted
        ' and a restart offered, later failures of the same kind don't offer it again.
        Static bRestarting As Boolean
        ' Until a narrower handler is set, any error goes to GetMe; because GetMe resumes at
        ' TRYIM, one call can open and close the connection several times.
        On Error GoTo GetMe
        Dim QBCountCode As Short, QBCountSubCode As Short
        Dim HostQuery As IHostQuery, DataExtDefQ As IDataExtDefQuery

        fnDebug("QB Open Entry " & CommonM.Country & "/" & QBCountry & "/" & OSCommon.OSCountry & " DoingQBO=" & DoingQBOE, 5, False, True, True, False)

        ' This is only a starting guess: the wrong-country handlers below flip it between US and
        ' CA and retry.
        If QBCountry = "" Then
            QBCountry = OSCommon.OSCountry
        End If

        aLanviToM.FormMain.grpThrottle.Visible = DoingQBOE

        ' The online path skips all desktop logic and leaves through GetOutN, so pOutCountry is
        ' not written on this path.
        If DoingQBOE Then
            Dim S5 As String = ""
            QBOpen = QBOpenV3(S5, "", True, False, "", False, True, pOutReason)
            If QBOpen Then
                aLanviToM.FormMain.mnuDisconnectFromQB.Visible = True
                aLanviToM.FormMain.mnuDisconnectFromQB.Enabled = True
                aLanviToM.FormMain.mnuQBClose.Visible = True
                aLanviToM.FormMain.mnuQBClose.Enabled = True
                ' Preferences are fetched only while QBOPreferencesLO is Nothing, and only the
                ' first company in the returned list is kept.
                If QBOPreferencesLO Is Nothing Then
                    'Get first company preference
                    QBOPreferencesLO = QBAPIV3Cl.QBAPIPreferencesQuerySub(Nothing, Nothing, pOutReason)
                    If QBOPreferencesLO IsNot Nothing Then
                        If QBOPreferencesLO.Count > 0 Then
                            QBOPreferences = QBOPreferencesLO(0)
                        End If
                    End If
                End If
            End If
            GoTo GetOutN
        End If

        ' This is the ceiling used by the clamps further down; when nothing has configured it, it
        ' defaults to 13.0.
        If QBXMLMaxVerMajor = 0 Then
            QBXMLMaxVerMajor = 13
            QBXMLMaxVerMinor = 0
        End If
        If MinReqSize <= 0 Then
            MinReqSize = 140
        End If
        ' ReDim (5) gives indices 0 to 5, and all six are filled below, so i ends at 6; the array
        ' is rebuilt on every call, even when already open.
        ReDim SupQtyTypesAR(5)
        i = 0
        SupQtyTypesAR(i) = ENORItemRet.orirItemInventoryRet
        i += 1
        SupQtyTypesAR(i) = ENORItemRet.orirItemInventoryAssemblyRet
        i += 1
        SupQtyTypesAR(i) = ENORItemRet.orirItemSalesTaxRet
        i += 1
        SupQtyTypesAR(i) = ENORItemRet.orirItemServiceRet
        i += 1
        SupQtyTypesAR(i) = ENORItemRet.orirItemOtherChargeRet
        i += 1
        SupQtyTypesAR(i) = ENORItemRet.orirItemSalesTaxGroupRet
        i += 1

        ' A second call while connected returns True at once without touching the session.
        If QBOpened Then
            QBOpen = True
            GoTo GetOutN
        End If
        ' A missing file returns False (the function's default) without ever contacting
        ' QuickBooks.
        If pCompFile <> "" Then
            If Not My.Computer.FileSystem.FileExists(pCompFile) Then
                fnDebug("QB Open - File does not exist " & pCompFile, 5, False, True, True, False)
                GoTo GetOutN
            End If
        End If
        QBCompFile = pCompFile
        QBFileMode = -888

        ' cAppName is the name given to OpenConnection2 and to both the registry helpers, so all
        ' of them must see the same value.
        If UCase(Left("LanviTo", 6)) <> "LORVETOR" Then
            cAppName = "LorveTor's LanviTo"
        Else
            cAppName = "LanviTo"
        End If

        fnDebug("QB Open check OE " & CommonM.Country & "/" & QBCountry & "/" & OSCommon.OSCountry, 5, False, True, True, False)

        ' A local desktop connection is what forces omDontCare in BeginSession below, whatever
        ' pHow holds.
        ENConnection = ENConnectionType.ctLocalQBD

' Every Resume TRYIM in the handlers lands here, and each of them calls QBClose first, so QBOpened
' is expected to be False again and the connection is reopened from scratch.
TRYIM:
        If Not QBOpened Then
            ' Re-arm the general handler, because a retry can arrive here while a narrower handler
            ' is still active.
            On Error GoTo GetMe

            SetQBSDKMode()

            fnDebug("QB Open Opening " & QBCountry, 5, False, True, True, False)

            fnDebug("QB Open issuing Open Connection2 " & cAppName & "," & ENConnection, 5, False, True, True, False)
            QBSessionManager.OpenConnection2("", cAppName, ENConnection)
            fnDebug("QB Open Back from Open Connection2 " & cAppName & "," & ENConnection, 5, False, True, True, False)

            'All that is needed to get the app registered/flagged for OE
            GetqbOERegistryEntries(cAppName)

            fnDebug("QB Open Begin Session CompFile=" & QBCompFile & " Mode=DontCare", 5, False, True, True, False)
            QBSessionManager.BeginSession(QBCompFile, ENOpenMode.omDontCare)  'ctLocalQBD requires omDontCare

            fnDebug("QB Open Get Current File Name ", 5, False, True, True, False)
            ' If the file name can't be read, QBCompanyFileNameCurr keeps its earlier value and
            ' the TLG name is built from that.
            On Error Resume Next
            QBCompanyFileNameCurr = QBSessionManager.GetCurrentCompanyFileName

            ' For example, "C:\Books\Co.QBW" becomes "C:\Books\Co.QBW.TLG".
            QBCompanyFileNameCurrTLG = QBCompanyFileNameCurr & ".TLG"

            On Error GoTo GetMe
            If QBXMLMaxVerMajor = 0 Then
                QBXMLMaxVerMajor = 13
                QBXMLMaxVerMinor = 0
                fnDebug("QB Open forcing QBver", 5, False, True, True, False)
            End If

            fnDebug("QB Open, QB FileName=" & QBCompanyFileNameCurr, 5, False, True, True, False)

            ' Choose the request version for the discovery query: the US uses 2.0, any other
            ' country uses 6.0, and AU uses 6.1; for example, "CA" gives CreateMsgSetRequest("CA",
            ' 6, 0).
            QBCountCode = 2
            If QBCountry <> "US" Then
                QBCountCode = 6
                If QBCountry = "AU" Then
                    QBCountSubCode = 1
                End If
            End If

            fnDebug("QB Open Doing Create Msg Set Request (QBCountry, " & QBCountCode & QBCountSubCode, 5, False, True, True, False)
            ' The host query is sent at this low version so that QuickBooks accepts it; its reply
            ' lists the versions the session may really use.
            MsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, QBCountCode, QBCountSubCode)
            HostQuery = MsgSet.AppendHostQueryRq()

            ' When this is taken, version discovery is skipped and the fixed 6.0 is still clamped
            ' at gotOne.
            If DoingQBOE Then
                sQBMaj = QBXMLMaxVerMajor
                sQBMin = QBXMLMaxVerMinor
                ItIsQBOE = True
                sQBMaj = "6"
                sQBMin = "0"
                fnDebug("QB Open OE - setting " & sQBMaj & sQBMin, 5, False, True, True, False)
                GoTo gotOne
            End If

            On Error GoTo ErrItOE
            QueryResponse = QBSessionManager.DoRequests(MsgSet)

            On Error GoTo GetMe
            GoTo doneOE

ErrItOE:
            Ern = Err.Number
            Erd = Err.Description
            ' When testing, break into the debugger and then retry the failing statement.
            If MyTesting Then
                Stop
                Resume
            End If

            ' For this error, skip discovery and use the configured ceiling as the version.
            If Ern = qbErrItOE Then
                sQBMaj = QBXMLMaxVerMajor
                sQBMin = QBXMLMaxVerMinor
                ItIsQBOE = True
                Resume gotOne
            End If
            ' Swap between US and CA, close, and start over at TRYIM. Any other country shows an
            ' error and leaves with QBOpen still False.
            If Ern = qbErrWrongCountry Then
                'We have QB opened in the wrong country.
                fnDebug("QB Open Wrong Country " & QBCountry, 5, False, True, True, False)
                If QBCountry = "US" Then
                    QBCountry = "CA"
                Else
                    If QBCountry = "CA" Then
                        QBCountry = "US"
                    Else
                        Msg = "Unknown country code"
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
                        SkipSPLs = False
                        Exit Function
                    End If
                End If
                QBClose()
                Resume TRYIM       'jump back up and try again in the proper country
            End If
            If Ern = qbErrXML Then
                Resume Next
            End If
            ' Any other error is reported through CloseWmsg, and the code then falls through into
            ' doneOE.
            CloseWmsg("QB Open Host err=" & Ern & " " & Erd)
doneOE:

            fnDebug("QB Open It Desktop ", 5, False, True, True, False)
            ' Under Resume Next, a missing response leaves HostRet and the version fields unset or
            ' stale; an empty result is caught later by the QBMaxVer = 0 check.
            On Error Resume Next
            i = QueryResponse.ResponseList.Count
            Response = QueryResponse.ResponseList.GetAt(0)
            HostRet = Response.Detail
            HostResponse = HostRet

            On Error Resume Next
            QBProductName = HostRet.ProductName.GetValue

            QBVerMaj = HostRet.MajorVersion.GetValue
            QBVerMin = HostRet.MinorVersion.GetValue

            ' Val of "22" gives True (not supported) and Val of "23" gives False; on the online
            ' path it is always False.
            IsDeliveryMethodNOTSupported = Val(QBVerMaj) < 23 AndAlso Not DoingQBOE

            fnDebug("QB Open QB Product=" & QBProductName & " " & QBVerMaj & " " & QBVerMin & " Support Deliver Method=" & (Not IsDeliveryMethodNOTSupported), 5, False, True, True, False)
            ' Double spaces are collapsed, and the third word is taken as the edition: for
            ' example, "Alpha Beta Gamma Delta" gives sarCnt 3 and QBEditionStr "Gamma". Names
            ' with fewer than three words leave QBEditionStr unchanged.
            S = Replace(QBProductName, "  ", " ")
            sAR = Split(S, " ")
            sarCnt = UBound(sAR)
            If sarCnt > 1 Then
                QBEditionStr = sAR(2)
            End If
            supportedVersions = HostRet.SupportedQBXMLVersionList

            ' Any error during the scan jumps to VersDone, keeping whatever QBMaxVer the loop had
            ' reached so far.
            On Error GoTo ErrVers

            ' Entries whose first two characters aren't numeric lose those two characters before
            ' they are compared; the largest value goes into QBMaxVer, and its raw list entry goes
            ' into QBFCLatestVersion.
            For i = 0 To supportedVersions.Count - 1
                Vers = supportedVersions.GetAt(i)
                If Not IsNumeric(Left(Vers, 2)) Then
                    Vers = Val(Mid(Vers, 3))
                End If
                If Vers > QBMaxVer Then
                    QBMaxVer = Vers
                    QBFCLatestVersion = supportedVersions.GetAt(i)       'Set this to the proper version
                End If
            Next

            VersionSupportedAR = QBSessionManager.QBXMLVersionsForSession
            n = UBound(VersionSupportedAR)

            For i = 0 To UBound(VersionSupportedAR)
                fnDebug("QB Open Vers=" & VersionSupportedAR(i), 5, False, True, True, False)
            Next

            ' Outside the US, the last version the session reports replaces the maximum found by
            ' the scan.
            If QBCountry <> "US" Then
                QBMaxVer = VersionSupportedAR(n)
            End If
            GoTo VersDone
ErrVers:
            Resume VersDone
VersDone:
            On Error GoTo GetMe

            ' A zero maximum means no usable version was found, so the user is told, pOutReason is
            ' filled, and the function returns False without opening.
            If QBMaxVer = 0 Then
                Msg = "QB Open was not able to get the versions (Max Ver is blank). Possible old QBFC "
                fnDebug(Msg, 5, False, True, True, False)
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, True, False, True, False)
                GoTo GetOutN
            End If

            fnDebug("QB Open maxver=" & QBMaxVer, 5, False, True, True, False)
            On Error GoTo GetMe
            ' Split the maximum into major and minor parts: "13.0" gives "13" and "0", and "12"
            ' (no dot) gives "12" and "0".
            i = InStr(QBMaxVer, ".")
            k = "0"
            S = QBMaxVer
            If i > 0 Then
                S = Left(QBMaxVer, i - 1)
                k = Mid(QBMaxVer, i + 1)
                sQBMaj = S
                sQBMin = k
            End If
            sQBMaj = S
            sQBMin = k
            ' US clamp against the ceiling. With a ceiling of 13.0, a host maximum of 14.0 becomes
            ' 13.0, and 13.2 becomes 13.0.
            If QBCountry = "US" Then
                If Val(sQBMaj) > QBXMLMaxVerMajor Then
                    sQBMaj = QBXMLMaxVerMajor
                    sQBMin = QBXMLMaxVerMinor
                Else
                    If Val(sQBMin) < QBXMLMaxVerMinor Then
                        sQBMaj = QBXMLMaxVerMajor
                        sQBMin = QBXMLMaxVerMinor
                    Else
                        If Val(sQBMin) > QBXMLMaxVerMinor AndAlso Val(sQBMaj) > QBXMLMaxVerMajor Then
                            sQBMaj = QBXMLMaxVerMajor
                            sQBMin = QBXMLMaxVerMinor
                        ElseIf Val(sQBMin) > QBXMLMaxVerMinor AndAlso Val(sQBMaj) = QBXMLMaxVerMajor Then
                            sQBMaj = QBXMLMaxVerMajor
                            sQBMin = QBXMLMaxVerMinor
                        End If
                    End If
                End If
                ' A negotiated 4.1 is lowered to 4.0.
                If sQBMaj = 4 AndAlso sQBMin = 1 Then
                    sQBMin = 0
                End If
            End If

' Reached from discovery, from the qbErrItOE handler and from the online shortcut. This final
' clamp applies to every country: with a ceiling of 13.0, 15.0 becomes 13.0 and 13.4 becomes 13.0,
' while 12.5 stays 12.5.
gotOne:
            If Val(sQBMaj) > QBXMLMaxVerMajor Then
                sQBMaj = QBXMLMaxVerMajor
                sQBMin = QBXMLMaxVerMinor
            Else
                If Val(sQBMaj) = QBXMLMaxVerMajor And Val(sQBMin) > QBXMLMaxVerMinor Then
                    sQBMin = QBXMLMaxVerMinor
                End If
            End If

            fnDebug("QB Opening as " & sQBMaj & "." & sQBMin & "OE=" & DoingQBOE, 5, False, True, True, False)

            ' This flag is only ever set here, never cleared, so once set it stays True for later
            ' opens in the same run.
            If DoingQBOE OrElse Val(sQBMaj) < 4 Then
                IncludeRetElNOTSupported = True
            End If

            ' Every shared message set is built with the same country and version, so requests
            ' built on any of them match the session opened above.
            RequestMsgSet = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetPurchase = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetB = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetC = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetCM = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetD = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetDE = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetI = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetQ = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetJE = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetTT = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetV = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetX = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetPayments = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetReports = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetRpt = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)
            RequestMsgSetSpecial = QBSessionManager.CreateMsgSetRequest(QBCountry, sQBMaj, sQBMin)

            ' With roeContinue, a failing request inside a set does not stop the requests after
            ' it.
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

            ' Measure the XML of the still-empty set and add 20; for example, 180 characters gives
            ' 200 for both MinReqSize and ClearMsgLen.
            MinReqSize = Len(RequestMsgSet.ToXMLString) + 20
            ClearMsgLen = MinReqSize

            RequestMsgSetPurchase.Attributes.OnError = ENRqOnError.roeContinue
            RequestMsgSetB.Attributes.OnError = ENRqOnError.roeContinue
            RequestMsgSetC.Attributes.OnError = ENRqOnError.roeContinue
            RequestMsgSetCM.Attributes.OnError = ENRqOnError.roeContinue
            RequestMsgSetD.Attributes.OnError = ENRqOnError.roeContinue
            RequestMsgSetI.Attributes.OnError = ENRqOnError.roeContinue
            RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeContinue
            RequestMsgSetV.Attributes.OnError = ENRqOnError.roeContinue

            RequestMsgSetTT.Attributes.OnError = ENRqOnError.roeContinue
            RequestMsgSetReports.Attributes.OnError = ENRqOnError.roeContinue
            RequestMsgSetRpt.Attributes.OnError = ENRqOnError.roeContinue
            RequestMsgSetSpecial.Attributes.OnError = ENRqOnError.roeContinue

            QBOpened = True

            If Not DoingQBOE Then

                ' A second host query, this time at the negotiated version, reads the file mode in
                ' both numeric and string form.
                RequestMsgSet.ClearRequests()

                RequestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
                HostQuery = RequestMsgSet.AppendHostQueryRq()
                ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
                i = ResponseMsgSet.ResponseList.Count
                Response = ResponseMsgSet.ResponseList.GetAt(0)
                HostRet = Response.Detail
                QBGetVal(HostRet.QBFileMode, QBFileMode, False, False, False)
                QBGetVal(HostRet.QBFileMode, QBFileModeStr, True, False, False)
            End If

            ' Each probe starts from an emptied RequestMsgSet so that leftover requests from the
            ' previous step are not sent again.
            RequestMsgSet.ClearRequests()
            CompanyQuery = RequestMsgSet.AppendCompanyQueryRq
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeContinue
            ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
            ParseCompanyQueryRs(ResponseMsgSet, QBCountry)
            RequestMsgSet.ClearRequests()
            ' If the custom-field query fails, control goes straight to the invoice probes and
            ' custom fields are not loaded. The label is also reached when the query succeeds.
            On Error GoTo ErrDataExtH

            DataExtDefQ = RequestMsgSet.AppendDataExtDefQueryRq()

            RequestMsgSet.Attributes.OnError = ENRqOnError.roeContinue

            DataExtDefQ.ORDataExtDefQuery.OwnerIDList.Add("0")

            ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)

            If Not DoingQBOE Then
                GetDataExtentions(ResponseMsgSet, "")
            End If
            GoTo ErrDataExt
ErrDataExtH:
            Resume ErrDataExt
ErrDataExt:
            ' The invoice request is only built, never sent. A failure when setting Other marks
            ' that field as unsupported at this version.
            InvoiceAdd = RequestMsgSet.AppendInvoiceAddRq()
            bQBOthersNotSupported = False

            On Error Resume Next
            InvoiceAdd.Other.SetValue("tst")
            Ern = Err.Number
            Erd = Err.Description
            On Error GoTo GetMe
            If Ern <> 0 Then
                bQBOthersNotSupported = True
            End If

            ' Same probe for line-level custom fields.
            orInvoiceLineAdd = InvoiceAdd.ORInvoiceLineAddList.Append()
            InvoiceLineAdd = orInvoiceLineAdd.InvoiceLineAdd

            On Error Resume Next
            DataExt = InvoiceLineAdd.DataExtList.Append()
            Ern = Err.Number
            Erd = Err.Description
            On Error GoTo GetMe
            ' The flag starts True and becomes False only when the Append above raised no error;
            ' qbErrNotInVer is the one failure that isn't logged as a message.
            bQBLineDEsNotSupported = True
            fnDebug("QB Open Line Data Extent test  " & Ern & " " & Erd, 5, False, True, True, False)
            If Ern Then
                bQBLineDEsNotSupported = True
                If Ern <> qbErrNotInVer Then
                    CommonM.Msg = "Line Custom Fields not supported " & Ern & " " & Erd
                    fnDebug(Msg, 5, False, True, True, False)
                End If
            Else
                bQBLineDEsNotSupported = False
            End If

            ' Clear the probe requests so they are never sent, and switch this set to roeRollback
            ' for the preferences query.
            RequestMsgSet.ClearRequests()
            RequestMsgSet.ClearRequests()
            RequestMsgSet.Attributes.OnError = ENRqOnError.roeRollback

            ' PaySalesTax records how far the preference read got: it stays -33 when no
            ' preferences are read, becomes -11 once a reply detail exists, and -22 once a tax
            ' block is found; the value read from QuickBooks then replaces it.
            PaySalesTax = CShort(-33)

            WhereAT = "QBO, Getting Prefs "

            If Not DoingQBOE Then
                Dim PrefResponseList As IResponseList, Dooy As Short

                RequestMsgSet.AppendPreferencesQueryRq()

                fnDebug("QB Open doing Preferences ", 5, False, True, True, False)

                ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
                PrefResponseList = ResponseMsgSet.ResponseList
                Response = PrefResponseList.GetAt(0)
                bEstimatesSupported = False
                WhereAT = "QBO, Getting Prefs " & Response.StatusCode
                ' A status code of 0 means success. Only a Type of 1106 is treated as a
                ' preferences reply; bEstimatesSupported stays False otherwise.
                If Response.StatusCode = 0 Then
                    If Response.Detail IsNot Nothing Then
                        Dooy = Response.Type.GetValue

                        PaySalesTax = CShort(-11)
                        DefaultCustomerTaxCodeRef = ""
                        DefaultTaxableSalesTaxCode = ""
                        DefaultItemSalesTax = ""
                        DefaultNonTaxableSalesTaxCode = ""
                        DefaultNonTaxableSalesTaxCodeRef = ""

                        If Dooy = 1106 Then
                            PreferencesRet = Response.Detail
                            QBGetVal(PreferencesRet.JobsAndEstimatesPreferences.IsUsingEstimates, S, False, False, False)
                            bEstimatesSupported = S
                            ' US tax fields are read under Resume Next, so any missing reference
                            ' leaves the empty string set above. The non-taxable code's Ref
                            ' variable holds the same full name as the code.
                            If QBCountry = "US" Then
                                If PreferencesRet.SalesTaxPreferences IsNot Nothing Then
                                    PaySalesTax = CShort(-22)
                                    On Error Resume Next
                                    PaySalesTax = PreferencesRet.SalesTaxPreferences.PaySalesTax.GetValue
                                    DefaultItemSalesTax = PreferencesRet.SalesTaxPreferences.DefaultItemSalesTaxRef.FullName.GetValue
                                    DefaultNonTaxableSalesTaxCode = PreferencesRet.SalesTaxPreferences.DefaultNonTaxableSalesTaxCodeRef.FullName.GetValue
                                    DefaultNonTaxableSalesTaxCodeRef = DefaultNonTaxableSalesTaxCode
                                    DefaultTaxableSalesTaxCode = PreferencesRet.SalesTaxPreferences.DefaultTaxableSalesTaxCodeRef.FullName.GetValue
                                    HowPaySalesTax = PreferencesRet.SalesTaxPreferences.Type.GetValue
                                    On Error GoTo GetMe
                                End If
                            Else
                                ' For CA, the tax block is read late-bound through CObj. B is True
                                ' when it is absent, and nothing more is read when the test fails.
                                If QBCountry = "CA" Then
                                    On Error Resume Next
                                    B = CObj(PreferencesRet).TaxPreferences Is Nothing
                                    Ern = Err.Number
                                    Erd = Err.Description
                                    If Ern = 0 AndAlso Not B Then
                                        PaySalesTax = CShort(-22)
                                        DefaultItemSalesTax = ""
                                        DefaultNonTaxableSalesTaxCode = ""
                                        DefaultNonTaxableSalesTaxCodeRef = ""
                                        DefaultTaxableSalesTaxCode = ""
                                        On Error Resume Next
                                        ' In this branch, DefaultItemSalesTax and
                                        ' DefaultCustomerTaxCodeRef both take the full name of the
                                        ' default customer tax code. Each read into S overwrites
                                        ' the one before, so only the last value that succeeds is
                                        ' kept.
                                        DefaultItemSalesTax = CObj(PreferencesRet).TaxPreferences.DefaultCustomerTaxCodeRef.FullName.getValue
                                        DefaultCustomerTaxCodeRef = CObj(PreferencesRet).TaxPreferences.DefaultCustomerTaxCodeRef.FullName.getValue
                                        S = CObj(PreferencesRet).TaxPreferences.AllowCustomerTaxCodes.getValue
                                        S = CObj(PreferencesRet).TaxPreferences.ChargeTax1.getValue
                                        S = CObj(PreferencesRet).TaxPreferences.ChargeTax2.getValue
                                        If CObj(PreferencesRet).TaxPreferences.Tax1Number IsNot Nothing Then
                                            S = CObj(PreferencesRet).TaxPreferences.Tax1Number.getValue
                                        End If
                                        If CObj(PreferencesRet).TaxPreferences.Tax2Number IsNot Nothing Then
                                            S = CObj(PreferencesRet).TaxPreferences.Tax2Number.getValue
                                        End If
                                        If CObj(PreferencesRet).TaxPreferences.TrackTax1Expenses IsNot Nothing Then
                                            S = CObj(PreferencesRet).TaxPreferences.TrackTax1Expenses.getValue
                                        End If
                                        If CObj(PreferencesRet).TaxPreferences.TrackTax2Expenses IsNot Nothing Then
                                            S = CObj(PreferencesRet).TaxPreferences.TrackTax2Expenses.getValue
                                        End If
                                    End If
                                    On Error GoTo GetMe
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            fnDebug("QB Open Exit PaySalesTax=" & PaySalesTax & " " & QBCountry & " " & QBCountry, 5, False, True, True, False)
        End If
' Shared exit for a successful or already-complete desktop open.
doTheRest:
        ' With the default "" argument, pOutCountry is not Nothing, so the final country is
        ' normally written back.
        If Not IsNothing(pOutCountry) Then
            pOutCountry = QBCountry
        End If
        QBOpen = QBOpened
GetOutN:
        fnDebug("QB Open Exit " & QBOpen & " " & pOutReason & " Company NameOf=" & QBCommonBoth.QBCompanyName, 5, False, True, True, False)

        QBCommonBoth.QBOpened = QBOpen
        If QBOpened Then
            aLanviToM.FormMain.mnuCloseOpenQB.Text = "Close QB"
        End If
        Exit Function

' Each branch below either closes and resumes at TRYIM, terminates through CloseEnd or End, or
' leaves with QBOpen still False.
GetMe:
        Ern = Err.Number
        Erd = Err.Description
        CommonM.Msg = "QB Open err=" & Ern & " (" & Hex(Ern) & ") " & Erd
        fnDebug("QB Open No QB Init Err " & CommonM.Msg, 5, False, True, True, False)

        If MyTesting Then Stop

        ' QuickBooks isn't available: Yes retries, No terminates, and Cancel returns False; a
        ' Vista note is added to the prompt.
        If Ern = qbErrNotUp OrElse Ern = qbErrNotUp2 Then
            QBClose()
            vControl = ""
            If OsIsVista Then
                vControl = "In Vista UAC (User Account Controls May / User Access Control) may be turned off. QuickBooks does not let us run that way and must be turned ON" & vbCrLf
            End If
            S1 = "A " & AccntAP & " company must be opened and user with the proper authority must be logged onto QuickBooks." & vbCrLf & vbCrLf & "If this is for QuickBooks Online Edition please click on Cancel the check the Online Edition checkbox"
            retB = MsgBox(S1 & vbCrLf & vbCrLf & vControl & vbCrLf & "Hit YES to retry, NO to terminate, Cancel to return" & vbCrLf & vbCrLf & vbCrLf & "err=" & Ern & " " & Erd, vbYesNoCancel, "LanviTo")
            If retB = vbNo Then CloseEnd()
            If retB = vbCancel Then
                Exit Function
            End If
            QBClose()
            Resume TRYIM
        End If
        ' Clearing QBCompFile makes the retry's BeginSession use the company file currently open
        ' in QuickBooks.
        If Ern = QBErrWrongCompany Then
            QBClose()
            Msg = "It looks like you have QB opened to a different company file then what was used for the Unattended mode" & "Continue using the current company (Yes), or Continue without QuickBooks (Cancel)" & vbCrLf & vbCrLf & vbCrLf & "Error Msg from QuickBooks" & vbCrLf & Msg
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Reply Yes to use the current company, Cancel to not open QuickBooks, No to terminate", vbYesNoCancel, 7, False, False, True, False)
            If retB = vbCancel Then
                Exit Function
            End If
            QBCompFile = ""
            Resume TRYIM
        End If
        ' Same US/CA swap as in ErrItOE; any other code goes to CloseWmsg.
        If Ern = qbErrWrongCountry Then
            If QBCountry = "US" Then
                QBCountry = "CA"
            Else
                If QBCountry = "CA" Then
                    QBCountry = "US"
                Else
                    CloseWmsg("Unknown country code")
                End If
            End If

            QBClose()
            Resume TRYIM
        End If

        ' With no country at all, default to US and retry; otherwise report the unsupported code
        ' and fall out, returning False.
        If Ern = qbErrCountryNotKnown Then
            If Len(QBCountry) = 0 Then
                CommonM.Msg = "No country code seleted"
                fnDebug(Msg, 5, False, True, True, False)
                QBCountry = "US"
                QBClose()
                Resume TRYIM
            End If
            CommonM.Msg = "This version does not support country code of " & QBCountry
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
        Else
            ' For this error on the online path, an "application is not registered" message leads
            ' to deleting the registry entries and offering a restart, but only once per run.
            If Ern = -2147220456 Then
                If DoingQBOE Then
                    Msg = "Problem connection to QBOE" & vbCrLf & vbCrLf & Msg
                    If InStr(LCase(Erd), "application is not registered") > 0 And Not bRestarting Then
                        DeleteqbOERegistryEntries(cAppName)
                        Msg = "QB Open err=" & Ern & " (" & Hex(Ern) & ") " & Erd
                        Msg = "Problem connection to QBOE" & vbCrLf & vbCrLf & Msg
                        bRestarting = True
                        Msg = "Restart Required. Restart now? " & vbCrLf & vbCrLf & Msg
                        retB = MyMsgBox(Msg, vbYesNo, "", Nothing, Nothing)
                        If retB = vbYes Then
                            ' The batch file pings the loopback address first (a short delay),
                            ' then starts the program's executable again, while this process ends
                            ' through CloseEnd.
                            S1 = "start " & Chr(34) & OSCommon.LorveTorProdExePath & My.Application.Info.AssemblyName & ".exe" & Chr(34)
                            i = FreeFile()
                            FileOpen(i, OSCommon.ProdPath & "Restart.bat", OpenMode.Output)
                            PrintLine(i, "PING 127.0.0.1 ")
                            PrintLine(i, S1)
                            FileClose(i)
                            retB = Shell(OSCommon.ProdPath & "Restart.bat", vbNormalFocus)
                            CloseEnd()
                        End If
                    End If
                Else
                    ' On the desktop path, an admin-authorization hint is put in front of the
                    ' message instead.
                    CommonM.Msg = "The Admin user must first logon and access the program to grant authorization" & vbCrLf & vbCrLf & CommonM.Msg
                End If
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
            Else
                If Ern = qbErrOENoConn Then
                    QBClose()
                    Msg = "It looks like the connection was not established or the login failed to get the connection" & vbCrLf & Msg
                    DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
                Else
                    ' Connector missing: with Yes, run a local installer when it exists, otherwise
                    ' open the download location. Then wait 30 seconds, ask for confirmation and
                    ' retry from TRYIM; with No, return False.
                    If Ern = qbErrNeedsConnector Then
                        QBClose()
                        Msg = "Looks like QB Connector is not installed" & vbCrLf & Msg
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
                        fnDebug("QB Open Install Connector ", 5, False, True, True, False)
                        Msg = "Error " & Erd & vbCrLf & "It looks like the QBOE Connector was not installed." & vbCrLf & "Install it now?"
                        retB = MsgBox(Msg, vbYesNo, "LanviTo")
                        If retB = vbYes Then
                            Dim S5 As String
                            S5 = "QBOEConnectorInstaller.exe"
                            S1 = OSCommon.AaaTeXEXEPath & S5
                            If My.Computer.FileSystem.FileExists(S1) Then
                                fnDebug("QB Open Shelling QBFC " & S1, 5, False, True, True, False)
                                Shell(S1, AppWinStyle.MinimizedFocus, False)
                            Else
                                Msg = S1 & " was not found in " & OSCommon.AaaTeXEXEPath & ". Do you want to download it from our web site?"
                                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, True, False, True, False)
                                retB = ShellExecute(0, Nothing, "https://www.LorveTor.com/downloads/" & S5, Nothing, OSCommon.AaaTeXEXEPath, SW_SHOWNORMAL)
                            End If
                            Sleep(30000)
                            retB = MsgBox("Hit Yes AFTER QBOE Connector has installed or No to terminate. You may have to restart this program.", vbYesNo, "LanviTo")
                            If retB = vbNo Then CloseEnd()
                            Resume TRYIM
                        End If

                        Exit Function
                    End If
                    ' Communication error: ask to retry, where No terminates; otherwise close and
                    ' start over.
                    If Ern = qbErrCommErr Then
                        If Len(Msg) = 0 Then Msg = "QB Err=" & Ern & " " & Erd
                        retB = MsgBox(Msg & vbCrLf & "Retry?", vbYesNo, "LanviTo")
                        If retB = vbNo Then CloseEnd()
                        QBClose()
                        Resume TRYIM
                    End If
                    If Ern = ErrActiveXNotInstalled Then
                        'Error (429) ActiveX component can't create object qbFCxx
                        fnDebug("QB Open Err 429 ", 5, False, True, True, False)
                        QBClose()
                        fnDebug("QB Open Install QBFC ", 5, False, True, True, False)
                        ' The installer name is built as "qbFC13_0Installer.exe" and is searched
                        ' for in the same folder as the connector installer.
                        Msg = "Error " & Erd & vbCrLf & "It looks like qbFC" & 13 & " was not installed." & vbCrLf & "Install it now?"
                        retB = MsgBox(Msg, vbYesNo, "LanviTo")
                        If retB = vbYes Then
                            Dim S5 As String
                            S5 = "qbFC" & 13 & "_" & 0 & "Installer.exe"
                            S1 = OSCommon.AaaTeXEXEPath & S5
                            If My.Computer.FileSystem.FileExists(S1) Then
                                fnDebug("QB Open Shelling QBFC " & S1, 5, False, True, True, False)
                                Shell(S1, AppWinStyle.MinimizedFocus, False)
                            Else
                                Msg = S1 & " was not found in " & OSCommon.AaaTeXEXEPath & ". Do you want to download it from our web site?"
                                DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, True, False, True, False)
                                retB = ShellExecute(0, Nothing, "https://www.LorveTor.com/downloads/" & S5, Nothing, OSCommon.AaaTeXEXEPath, SW_SHOWNORMAL)
                            End If
                            Sleep(30000)
                            retB = MsgBox("Hit Yes AFTER qbFC has been installed or No to terminate. You may have to restart this program.", vbYesNo, "LanviTo")
                            If retB = vbNo Then CloseEnd()
                            Resume TRYIM
                        End If
                        ' Refusing the install is reported, and the function leaves through
                        ' GetOutN with QBOpen False.
                        Msg = "Error " & Erd & vbCrLf & "It looks like qbFC" & 13 & " was not installed and download/install was refused."
                        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
                        Resume GetOutN
                    End If
                End If

                ' If the error text mentions a modal dialog, the user is asked to close it and the
                ' open is retried. Any other authorization error terminates the program.
                If Ern = qbErrNotAuth Or Ern = qbErrNotAuth2 Then
                    If InStr(LCase(Erd), "modal dialog") > 0 Then
                        Msg = Err.Description
                        fnDebug(Msg, 5, False, True, True, False)
                        retB = MsgBox("There is a modal dialog open in " & AccntAP & " preventing the program from continuing.  Please close the dialog then hit YES, NO to TERMINATE", vbYesNo, "LanviTo")
                        If retB = vbNo Then CloseEnd()
                        QBClose()
                        Resume TRYIM
                    End If
                    retB = MsgBox("The program is not authorized to access the " & AccntAP & " files." & vbCrLf & "Please contact the " & AccntAP & " administrator" & vbCrLf & "err=" & Ern, vbCritical, "LanviTo")
                    CloseEnd()
                Else
                    ' No company open: Yes retries, No terminates.
                    If Ern = qbErrNotOpen Then
                        retB = MsgBox("A " & AccntAP & " company must be opened and user with the proper authority must be logged onto QuickBooks." & vbCrLf & "Hit YES to retry, NO to terminate." & vbCrLf & vbCrLf & "err=" & Ern & " " & Erd, vbYesNo, "LanviTo")
                        If retB = vbNo Then CloseEnd()
                        If retB = vbCancel Then
                            Stop
                        End If
                        QBClose()
                        Resume TRYIM
                    End If
                    ' Any other error number is reported through CloseWmsg and the function
                    ' returns False.
                    Msg = "QB Open No QB Err occured " & Ern & " " & Erd
                    CloseWmsg(Msg)
                    Exit Function
                End If
                fnDebug("QB Open No QB fall thru " & Ern & " " & Erd, 5, False, True, True, False)

                ' Final prompt: Yes closes and retries from TRYIM, and No ends the process
                ' immediately through End.
                retB = MsgBox("QuickBooks must be running." & (vbCrLf & "Hit YES to retry, NO to terminate." & vbCrLf & vbCrLf & "err=") + CStr(Ern), vbYesNo, "LanviTo")
                If retB = vbNo Then End
                If retB = vbCancel Then
                    Stop
                End If
                QBClose()
                Resume TRYIM
            End If
        End If
    End Function
#End Region

End Module
