' Ends the accounting session and reads company-level data from QBFC response message sets into
' module-wide state. QBClose tears down either the online path through qbCommonQBOV3 or the
' desktop session manager, then resets the open flag and the menu caption. GetDataExtentions walks
' a data-extension definition query response and fills the CustFld arrays and their counters,
' splitting the definitions into item and customer lists. ParseCompanyQueryRs picks each
' successful company query response, keeps it in CompanyRet and passes it with the country code to
' ParseCompanyRet. ParseCompanyRet gates use by company name, sample flag and the MyDate limit
' before copying the company name, address and contact fields into module variables.
Option Strict Off
Option Explicit On

Imports Interop.QBFC16
Partial Module qbCommon
    ''' <summary>
    ''' ParseCompanyRet's handler treats this number like error 438: the failing statement is
    ''' skipped and parsing goes on.
    ''' </summary>
    ''' <summary>
    ''' Teardown runs under Resume Next so each step is still attempted when an earlier one fails,
    ''' for example when no session was ever begun.
    ''' </summary>
    Public Sub QBClose()
        On Error Resume Next

        Dim pDebugLevel As Short
        Dim pLog As Boolean, pDebug As Boolean, Message As String, Msg As String

        ' fnDebug gets the message with level 5, logging off and debug output on; the same pattern
        ' comes before each stage in this module.
        Message = "QBClose Entered "
        pDebugLevel = 5
        pLog = False
        pDebug = True
        CommonM.fnDebug(Message, pDebugLevel, pLog, pDebug, True, False)

        ' DoingQBOE picks the teardown path. Both paths clear QBOpened and set the menu caption to
        ' "Open QB", so the menu item offers reopening either way.
        If QBCommonBoth.DoingQBOE Then
            qbCommonQBOV3.QBClose()
            QBCommonBoth.QBOpened = False
            aLanviToM.FormMain.mnuCloseOpenQB.Text = "Open QB"
        Else
            ' EndSession runs before CloseConnection, the order the QBFC session manager needs:
            ' the connection is closed only after its session has ended.
            QBSessionManager.EndSession()
            QBSessionManager.CloseConnection()
            ' Both request message sets are released along with the session they were built for.
            RequestMsgSet = Nothing
            RequestMsgSetC = Nothing
            QBFileMode = -777
            QBCommonBoth.QBOpened = False
            aLanviToM.FormMain.mnuCloseOpenQB.Text = "Open QB"
        End If
    End Sub
    ''' <summary>
    ''' Reads the data-extension definitions from the first response in pResponseMsgSet into the
    ''' CustFld arrays and the counters CFndx, cf4Indx and cf4Cndx. Every exit, normal or early,
    ''' passes through Err1, which logs the three counts. pOutReason is filled only when an error
    ''' reaches Err2.
    ''' </summary>
    Public Sub GetDataExtentions(ByRef pResponseMsgSet As Object, Optional ByRef pOutReason As String = "")
        On Error GoTo Err2

        pOutReason = ""
        Dim bRet As Boolean, MyField As String
        Dim s As Integer, pResponseList As IResponseList
        Dim ResponseC As IResponse
        Dim RetList As IDataExtDefRetList
        Dim responseTypeC As ENResponseType, resTypeC As ENObjectType, k As Short
        Dim ii As Short, al As Short
        Dim ControlName As String, Cndx As String
        Dim DataExtDefRet As IDataExtDefRet
        Dim AssignObjectList As IENAssignToObjectList, i As Short, FldNme As String

        Dim rec As String, FieldValue As String
        Dim fOwnerID As String, fDataExtName As String, fDataExtValue As String
        Dim pDebugLevel As Short
        Dim pLog As Boolean, pDebug As Boolean, Message As String
        Message = "Get Data Extentions Entered "
        pDebugLevel = 5
        pLog = False
        pDebug = True
        CommonM.fnDebug(Message, pDebugLevel, pLog, pDebug, True, False)

        s = 20
        ' The arrays are sized first, with upper bound 20, so they exist even when the response
        ' checks below jump straight to Err1.
        ReDim CustFldAR(s), CustFldUserAR(s), CustFldOwnerAR(s), CustFld4ItemsAR(s), CustFld4ItemsOwnerAR(s), CustFld4CustAR(s), CustFld4CustOwnerAR(s)

        ' A missing message set, an empty list or a non-zero status leaves through Err1 with fresh
        ' empty arrays and the counters as they were before the call.
        If pResponseMsgSet Is Nothing Then GoTo Err1
        If pResponseMsgSet.ResponseList Is Nothing Then GoTo Err1
        If pResponseMsgSet.ResponseList.count <= 0 Then GoTo Err1
        Message = "Get Data Extentions Continue "
        pDebugLevel = 5
        pLog = False
        pDebug = True
        CommonM.fnDebug(Message, pDebugLevel, pLog, pDebug, True, False)

        pResponseList = pResponseMsgSet.ResponseList
        ' Only the first response of the list is read; any later responses are ignored.
        ResponseC = pResponseList.GetAt(0)
        If Not ResponseC Is Nothing Then
            If ResponseC.StatusCode <> "0" Then
                If ResponseC.StatusCode = "1" Then  'query returned no records (not an error)
                Else
                    MsgBox("FillDataExts unexpexcted Error - " & ResponseC.StatusMessage)
                End If
                GoTo Err1
            End If
        End If

        If ResponseC Is Nothing Then GoTo Err1
        If ResponseC.Type Is Nothing Or ResponseC.Detail Is Nothing Then GoTo Err1

        If ResponseC.Detail.Type Is Nothing Then GoTo Err1
        responseTypeC = ResponseC.Type.GetValue
        resTypeC = ResponseC.Detail.Type.GetValue

        ' Both the response type and its detail type must match a data-extension definition query;
        ' otherwise nothing is parsed.
        If responseTypeC = ENResponseType.rtDataExtDefQueryRs And resTypeC = ENObjectType.otDataExtDef Then
            RetList = ResponseC.Detail
        Else
            GoTo Err1
        End If

        k = RetList.Count
        ' The counters restart at zero, so a second call replaces the earlier lists rather than
        ' adding to them.
        CFndx = 0
        cf4Indx = 0
        cf4Cndx = 0

        s = k
        ' ReDim gives an upper bound of s, so each array holds s + 1 slots and never fewer than
        ' 21. For k = 25 the bound is 25 and slots 0 to 24 are used; for k = 3 the bound stays 20.
        If s < 20 Then s = 20
        ReDim CustFldAR(s), CustFldUserAR(s), CustFldOwnerAR(s), CustFld4ItemsAR(s), CustFld4ItemsOwnerAR(s), CustFld4CustAR(s), CustFld4CustOwnerAR(s)


        fDataExtName = "" : fOwnerID = "" : fDataExtValue = ""

        For ii = 0 To k - 1
            fDataExtName = "" : fOwnerID = "" : fDataExtValue = ""
            DataExtDefRet = RetList.GetAt(ii)
            If Not DataExtDefRet Is Nothing Then
                rec = ""
                If Not DataExtDefRet.DataExtName Is Nothing Then
                    fDataExtName = DataExtDefRet.DataExtName.GetValue
                    ' CFndx advances only when the definition has a name; the CFndx - 1 writes
                    ' below target that same slot.
                    CustFldAR(CFndx) = fDataExtName
                    CFndx = CFndx + 1
                End If
                If Not DataExtDefRet.DataExtType Is Nothing Then
                    ' rec holds only the type text framed by bars, and it is used just in the
                    ' debug message.
                    rec = rec & "  |  " & DataExtDefRet.DataExtType.GetAsString & "  |  "
                End If
                AssignObjectList = DataExtDefRet.AssignToObjectList
                CustFldUserAR(CFndx - 1) = ""
                fOwnerID = DataExtDefRet.OwnerID.GetValue
                CustFldOwnerAR(CFndx - 1) = fOwnerID
                If Not AssignObjectList Is Nothing Then
                    al = AssignObjectList.Count

                    ' The assigned object entries are joined with no separator, so two entries A
                    ' and B give AB in CustFldUserAR.
                    For i = 0 To al - 1
                        FieldValue = AssignObjectList.GetAtAsString(i)
                        If i > 0 Then
                            CustFldUserAR(CFndx - 1) = CustFldUserAR(CFndx - 1) & FieldValue
                        Else
                            CustFldUserAR(CFndx - 1) = FieldValue
                        End If
                        fDataExtValue = CustFldUserAR(CFndx - 1)
                    Next
                    If Left(FieldValue, 1) = "I" Then
                        CustFld4ItemsAR(cf4Indx) = fDataExtName
                        CustFld4ItemsOwnerAR(cf4Indx) = fOwnerID
                        cf4Indx = cf4Indx + 1
                    Else
                        If Left(FieldValue, 1) = "C" Then
                            CustFld4CustAR(cf4Cndx) = fDataExtName
                            CustFld4CustOwnerAR(cf4Cndx) = fOwnerID
                            cf4Cndx = cf4Cndx + 1
                        End If
                    End If
                    Message = "Get Data Extensions " _
                    & "name=" & fDataExtName & " Owner=" & fOwnerID & " User=" & fDataExtValue _
                    & " assigned=" & FieldValue & " type=" & rec

                    pDebugLevel = 5
                    pLog = False
                    pDebug = True
                    CommonM.fnDebug(Message, pDebugLevel, pLog, pDebug, True, False)

                End If
            End If
            ' bRet only feeds the exit log; it stays False when the list has no records or an
            ' early check failed.
            bRet = True
        Next ii
Err1:

        Message = "Get Data Extentions Exit " & bRet & " " & pOutReason _
        & " Cnt=" & CFndx _
        & " cCnt=" & cf4Cndx _
        & " iCnt=" & cf4Indx

        pDebugLevel = 5
        pLog = False
        pDebug = True
        CommonM.fnDebug(Message, pDebugLevel, pLog, pDebug, True, False)

        Exit Sub
Err2:
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "Get Data Extension " & Ern & " " & Erd & " " & WhereAT

        ' With MyTesting set, Stop breaks into the debugger and Resume retries the failing
        ' statement.
        If MyTesting Then
            Stop
            Resume
        End If

        ' Outside testing, the error clears CommonM.retB and puts an explanatory text before
        ' pOutReason. It shows the message through DoErrorsNoReturn and still leaves through Err1,
        ' so the exit log is written.
        CommonM.retB = False
        pOutReason = "The program had an error getting the customer fields. This cannot be used " & vbNewLine & pOutReason
        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume Err1
    End Sub
    ''' <summary>
    ''' Returns True once every response in the list has been examined, even when none was a company
    ''' query. It returns False when the message set or its list is Nothing, or when an error
    ''' reaches ParseErr. Each matching response is stored in the module's CompanyRet before
    ''' parsing, so with several matches the last one remains.
    ''' </summary>
    Public Function ParseCompanyQueryRs(ByRef pResponseMsgSet As Object, ByRef pCountry As String) As Boolean
        On Error GoTo ParseErr

        'POPULATED RESPONSE (DETAIL)
        Dim sCnt As Integer, i As Integer
        Dim ResponseC As IResponse, pResponseList As IResponseList, resTypeC As Short
        Dim pDebugLevel As Short
        Dim pLog As Boolean, pDebug As Boolean, Message As String

        Message = "ParseCompanyQueryRs Entered "
        pDebugLevel = 5
        pLog = False
        pDebug = True
        CommonM.fnDebug(Message, pDebugLevel, pLog, pDebug, True, False)

        If pResponseMsgSet Is Nothing Then Exit Function
        pResponseList = pResponseMsgSet.ResponseList
        If pResponseList Is Nothing Then Exit Function

        For i = 0 To pResponseList.Count - 1
            ResponseC = pResponseList.GetAt(i)

            'Check the status code of the response, 0=ok, >0 is warning
            If ResponseC.StatusCode = 0 Then
                If Not (ResponseC.Detail Is Nothing) Then
                    'Make sure the response is the type we're expecting
                    resTypeC = ResponseC.Type.GetValue
                    If resTypeC = ENResponseType.rtCompanyQueryRs Then
                        CompanyRet = ResponseC.Detail
                        ParseCompanyRet(CompanyRet, pCountry)
                    End If
                End If
            End If
        Next i
        ParseCompanyQueryRs = True
        Exit Function

ParseErr:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Parse Company Query Rs err=" & Err.Number & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ' Outside testing, the message goes to CloseWmsg and the function keeps its default
        ' result, False.
        CloseWmsg(Msg)
    End Function
    ''' <summary>
    ''' Copies the fields of one company record into module variables after a gate on company name,
    ''' sample flag and MyDate. Each optional field is read only when its object is not Nothing, and
    ''' errors go to Err1.
    ''' </summary>
    Private Sub ParseCompanyRet(ByRef pCompanyRet As ICompanyRet, ByRef pCountry As String)
        On Error GoTo Err1
        Dim t As Integer
        Dim Name As String, Address1 As String, Address2 As String, Address3 As String, Address4 As String
        Dim address5 As String, City As String, Country As String, State As String, PostalCode As String
        Dim CountrySubDivisionCode As String, Note As String, Phone1 As String, Phon2 As String
        Dim CompanyName As String, companyAddress1 As String, companyAddress2 As String, companyAddress3 As String
        Dim cAddress4 As String, companyAddress5 As String, cCity As String, cCountry As String
        Dim cState As String, cPostalCode As String, CompanyCountryCode As String, CompanyNote As String
        Dim companyPhone1 As String, companyPhone2 As String, cEmail As String, CompanyWeb As String
        Dim cProvince As String

        Dim LegalCompanyName As String, legalAddress1 As String, legalAddress2 As String, legalAddress3 As String
        Dim legalAddress4 As String, legalAddress5 As String, legalCity As String, legalCountry As String
        Dim legalState As String, legalPostalCode As String, legalCountryCode As String

        Dim t0email As String, tax1099Name As String, taxIdent As String, notes As String, status As String
        Dim billAddrTxt As String, shipAddrTxt As String, subFld As String
        Dim pDebugLevel As Short
        Dim pLog As Boolean, pDebug As Boolean, Message As String

        Message = "Parse Company Ret Entered "
        pDebugLevel = 5
        pLog = False
        pDebug = True
        CommonM.fnDebug(Message, pDebugLevel, pLog, pDebug, True, False)

        If pCompanyRet Is Nothing Then Exit Sub

        Dim qTitle As String : Dim qAcctName As String : Dim qField As String
        Dim qParent As String : Dim qId As String : Dim qAmount As String, sCnt As Integer : Dim i As Integer

        If Not pCompanyRet.IsSampleCompany Is Nothing Then
            IsSampleCompany = pCompanyRet.IsSampleCompany.GetValue
        End If

        If Not pCompanyRet.CompanyName Is Nothing Then
            QBCompanyName = Trim(pCompanyRet.CompanyName.GetValue)
        End If

        Message = "Opening company " & QBCompanyName & " s=" & IsSampleCompany
        pDebugLevel = 5
        pLog = False
        pDebug = True
        CommonM.fnDebug(Message, pDebugLevel, pLog, pDebug, True, False)

        ' Names containing either of these texts, compared in upper case, jump past the sample and
        ' date checks to [continue].
        If InStr(UCase(QBCompanyName), "ROCK CASTLE") > 0 Then GoTo [continue]
        If InStr(UCase(QBCompanyName), "LORVETOR") > 0 Then GoTo [continue]
        ' A sample company sets pvTrial to False and thisPV to 7 and also skips the date checks.
        If IsSampleCompany Then
            pvTrial = False
            thisPV = 7
        Else
            companyname = UCase(QBCompanyName)

            ' This check runs only outside testing and only when MyDate is set. Once today is past
            ' MyDate, CloseWmsg is called with " Expired ".
            If Not MyTesting And Len(MyDate) > 0 Then
                If Today > CDate(MyDate) Then CloseWmsg(" Expired ")
                ' The loop scans MyCustAR in upper case and stops at the first empty entry; State
                ' and status end up holding the last entry read.
                For t = 0 To UBound(MyCustAR) - 1
                    state = UCase(MyCustAR(t))
                    status = state
                    If Len(state) = 0 Then Exit For
                Next t
                Msg = "LanviTo is not licensed for use for this company (" & QBCompanyName & ")." & vbNewLine _
                & "Please contact LorveTor.com for licensing information"
            End If

            ' This second date check also runs under MyTesting: when today is past MyDate, the
            ' message is logged, shown as critical, and CloseEnd is called.
            If Len(MyDate) > 0 Then
                If Today > CDate(MyDate) Then
                    Msg = "Invalid date format"
                    fnDebug(Msg, 5, False, True, True, False)
                    MsgBox(Msg, MsgBoxStyle.Critical, "LanviTo") : CloseEnd()
                End If
            End If
        End If
[continue]:

        If Not pCompanyRet.LegalCompanyName Is Nothing Then
            CompanyLegalName = pCompanyRet.LegalCompanyName.GetValue
        End If
        ' The main address goes into module-wide Company variables. A line that is absent keeps
        ' whatever value it held before the call.
        If Not pCompanyRet.Address Is Nothing Then
            If Not pCompanyRet.Address.Addr1 Is Nothing Then
                CompanyAddr1 = pCompanyRet.Address.Addr1.GetValue
            End If
            If Not pCompanyRet.Address.Addr2 Is Nothing Then
                CompanyAddr2 = pCompanyRet.Address.Addr2.GetValue
            End If
            If Not pCompanyRet.Address.Addr3 Is Nothing Then
                CompanyAddr3 = pCompanyRet.Address.Addr3.GetValue
            End If
            If Not pCompanyRet.Address.Addr4 Is Nothing Then
                CompanyAddr4 = pCompanyRet.Address.Addr4.GetValue
            End If
            If Not pCompanyRet.Address.City Is Nothing Then
                CompanyCity = pCompanyRet.Address.City.GetValue
            End If
            ' Province is reached late-bound through CObj, so it resolves at run time, and a
            ' failure raises an error that goes to Err1. CompanyState takes the province first and
            ' is then overwritten by State when State is present. For example, province "ON" with
            ' no State leaves CompanyState as "ON".
            If Not CObj(pCompanyRet.Address).Province Is Nothing Then
                CompanyProvince = CObj(pCompanyRet.Address).Province.getValue
                CompanyState = CompanyProvince
            End If
            If Not pCompanyRet.Address.State Is Nothing Then
                CompanyState = pCompanyRet.Address.State.GetValue
            End If
            If Not pCompanyRet.Address.PostalCode Is Nothing Then
                CompanyPostalCode = pCompanyRet.Address.PostalCode.GetValue
            End If
            If Not pCompanyRet.Address.Country Is Nothing Then
                CompanyCountry = pCompanyRet.Address.Country.GetValue
            End If
        End If
        If Not pCompanyRet.LegalAddress Is Nothing Then
            If Not pCompanyRet.LegalAddress.Addr1 Is Nothing Then
                CompanyLegalAddr1 = pCompanyRet.LegalAddress.Addr1.GetValue
            End If
            If Not pCompanyRet.LegalAddress.Addr2 Is Nothing Then
                CompanyLegalAddr2 = pCompanyRet.LegalAddress.Addr2.GetValue
            End If
            If Not pCompanyRet.LegalAddress.Addr3 Is Nothing Then
                CompanyLegalAddr3 = pCompanyRet.LegalAddress.Addr3.GetValue
            End If
            If Not pCompanyRet.LegalAddress.Addr4 Is Nothing Then
                CompanyLegalAddr4 = pCompanyRet.LegalAddress.Addr4.GetValue
            End If
            If Not pCompanyRet.LegalAddress.City Is Nothing Then
                CompanyLegalCity = pCompanyRet.LegalAddress.City.GetValue
            End If
            ' For the legal address, province is read only when pCountry is "CA" and state only
            ' when it is "US"; any other code reads neither.
            If pCountry = "CA" Then
                If Not CObj(pCompanyRet.LegalAddress).Province Is Nothing Then
                    CompanyLegalProvince = CObj(pCompanyRet.LegalAddress).Province.getValue
                End If
            End If
            If pCountry = "US" Then
                If Not pCompanyRet.LegalAddress.State Is Nothing Then
                    CompanyLegalState = pCompanyRet.LegalAddress.State.GetValue
                End If
            End If
            If Not pCompanyRet.LegalAddress.PostalCode Is Nothing Then
                CompanyLegalPostalCode = pCompanyRet.LegalAddress.PostalCode.GetValue
            End If
            If Not pCompanyRet.LegalAddress.Country Is Nothing Then
                legalCountryCode = pCompanyRet.LegalAddress.Country.GetValue
            End If
        End If
        If Not pCompanyRet.CompanyAddressForCustomer Is Nothing Then

            If Not pCompanyRet.CompanyAddressForCustomer.Addr1 Is Nothing Then
                companyAddress1 = pCompanyRet.CompanyAddressForCustomer.Addr1.GetValue
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.Addr2 Is Nothing Then
                companyAddress2 = pCompanyRet.CompanyAddressForCustomer.Addr2.GetValue
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.Addr3 Is Nothing Then
                companyAddress3 = pCompanyRet.CompanyAddressForCustomer.Addr3.GetValue
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.Addr4 Is Nothing Then
                cAddress4 = pCompanyRet.CompanyAddressForCustomer.Addr4.GetValue
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.City Is Nothing Then
                cCity = pCompanyRet.CompanyAddressForCustomer.City.GetValue
            End If
            ' The customer-facing address follows the same rule: province only for "CA", state
            ' only for "US".
            If pCountry = "CA" Then
                If Not CObj(pCompanyRet.CompanyAddressForCustomer).Province Is Nothing Then
                    cProvince = CObj(pCompanyRet.CompanyAddressForCustomer).Province.getValue
                End If
            End If
            If pCountry = "US" Then
                If Not pCompanyRet.CompanyAddressForCustomer.State Is Nothing Then
                    cState = pCompanyRet.CompanyAddressForCustomer.State.GetValue
                End If
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.postalCode Is Nothing Then
                cPostalCode = pCompanyRet.CompanyAddressForCustomer.postalCode.GetValue
            End If
            If Not pCompanyRet.CompanyAddressForCustomer.Country Is Nothing Then
                cCountry = pCompanyRet.CompanyAddressForCustomer.Country.GetValue
            End If
        End If

        If Not pCompanyRet.Phone Is Nothing Then
            CompanyPhone = pCompanyRet.Phone.GetValue
        End If
        If Not pCompanyRet.Fax Is Nothing Then
            CompanyFax = pCompanyRet.Fax.GetValue
        End If
        If Not pCompanyRet.Email Is Nothing Then
            CompanyEmail = pCompanyRet.Email.GetValue
        End If
        If Not pCompanyRet.CompanyEmailForCustomer Is Nothing Then
            cEmail = pCompanyRet.CompanyEmailForCustomer.GetValue()
        End If
        If Not pCompanyRet.CompanyWebSite Is Nothing Then
            companyWeb = pCompanyRet.CompanyWebSite.GetValue()
        End If
        If Not pCompanyRet.FirstMonthFiscalYear Is Nothing Then
            Dim FirstMonthFiscalYear As ENFirstMonthFiscalYear
            FirstMonthFiscalYear = pCompanyRet.FirstMonthFiscalYear.GetValue()
        End If
        If Not pCompanyRet.FirstMonthIncomeTaxYear Is Nothing Then

            Dim FirstMonthIncomeTaxYear As ENFirstMonthIncomeTaxYear
            FirstMonthIncomeTaxYear = pCompanyRet.FirstMonthIncomeTaxYear.GetValue()
        End If
        If Not pCompanyRet.CompanyType Is Nothing Then
            Dim companyType As String
            companyType = pCompanyRet.CompanyType.GetValue()
        End If
        ' The business number is read late-bound and only for "CA"; EIN is read only for "US".
        If pCountry = "CA" Then
            If Not CObj(pCompanyRet).BusinessNumber Is Nothing Then
                Dim businessNumber As String
                businessNumber = CObj(pCompanyRet).BusinessNumber.getValue()
            End If
        End If
        If pCountry = "US" Then
            If Not pCompanyRet.EIN Is Nothing Then
                Dim EIN As String
                EIN = pCompanyRet.EIN.GetValue()
            End If
        End If
        Dim j As Short
        If Not pCompanyRet.DataExtRetList Is Nothing Then
            ' A Count of zero gives no iterations. ownerId is declared inside the loop without an
            ' initializer, so in VB it keeps the previous entry's value when an entry has no
            ' OwnerID.
            For j = 0 To pCompanyRet.DataExtRetList.Count - 1
                Dim dataExtRet As IDataExtRet
                Dim ownerId As String, dExtName As String, dExtType As ENDataExtType, dExtValue As String
                dataExtRet = pCompanyRet.DataExtRetList.GetAt(j)
                If Not dataExtRet.OwnerID Is Nothing Then
                    ownerId = dataExtRet.OwnerID.GetValue
                End If
                dExtName = dataExtRet.DataExtName.GetValue
                dExtType = dataExtRet.DataExtType.GetValue
                dExtValue = dataExtRet.DataExtValue.GetValue
            Next j
        End If

        Exit Sub
Err1:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Parse Company Query Ret err=" & Err.Number & " " & Erd
        ' Unsupported-field and not-in-version errors resume at the next statement, so the rest of
        ' the record is still copied.
        If Ern = qbErrFldNotSupported Or Ern = qbErrNotInVer Then Resume Next
        If MyTesting Then
            Stop
            Resume
        End If
        ' Any other error, outside testing, is shown through DoErrorsNoReturn and the sub ends,
        ' leaving the remaining fields unread.
        DoErrorsNoReturn(Msg, "ERROR", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)


    End Sub

End Module
