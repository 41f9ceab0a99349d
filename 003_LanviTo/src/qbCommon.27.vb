' Builds and sends one QuickBooks customer add or modify request through QBFC, then reports
' whether it succeeded. The caller passes a customer add/mod object. The routine fills that
' object's fields from the arguments, sends the shared request set RequestMsgSetC through
' QBSessionManager, and reads the first response. On success, the new ListID and EditSequence go
' to the module-level ListID and EditSequence and to the optional out parameters. Failures are
' logged and prompted through the shared debug and error-dialog helpers, and the user may resend
' the same request once.
Imports Interop.QBFC16

Partial Module qbCommon
#Region "Customer Receive"
    ''' <summary>
    ''' Returns True only when the first response has status 0, or 530 while DoingQBOE is set. Every
    ''' other path returns False, including a 3100 status, a cancel and an unhandled runtime error.
    ''' The fields set here reach QuickBooks only through RequestMsgSetC, so pCustomerAddModObj must
    ''' already belong to that set. The address arrays are read at indices 0 to 3 and at the
    ''' AddrCityEn, AddrStateEn, AddrZipEn and AddrCountryEn positions.
    ''' </summary>
    Public Function CustomerCommonAddModSub(ByRef pCustomerAddModObj As Object, ByRef pName As String, Optional ByRef pOutRetObj As Object = Nothing,
                                      Optional ByRef pBAddrAR As Object = Nothing,
                                      Optional ByRef pSAddrAR As Object = Nothing,
                                      Optional ByRef pShipMethod As String = "",
                                      Optional ByRef pTerms As String = "",
                                      Optional ByRef pRep As String = "",
                                      Optional ByRef pPhone As String = "",
                                      Optional ByRef pPhone2 As String = "",
                                      Optional ByRef pContact As String = "",
                                      Optional ByRef pContact2 As String = "",
                                      Optional ByRef pEmail As String = "",
                                      Optional ByRef pFax As String = "",
                                      Optional ByRef pLimit As String = "",
                                      Optional ByRef pCompany As String = "",
                                      Optional ByRef pFName As String = "",
                                      Optional ByRef pLName As String = "",
                                      Optional ByRef pMI As String = "",
                                      Optional ByRef pAccntNo As String = "",
                                      Optional ByRef pResaleNo As String = "",
                                      Optional ByRef pType As String = "",
                                      Optional ByRef pMobile As String = "",
                                      Optional ByRef pPager As String = "",
                                      Optional ByRef pPaymentMethod As String = "",
                                      Optional ByRef pListID As String = "", Optional ByRef pEditSequence As String = "",
                                      Optional ByRef pCreditCard As String = "",
                                      Optional ByRef pCreditCardName As String = "",
                                      Optional ByRef pCreditCardAddr As String = "",
                                      Optional ByRef pCreditCardPostal As String = "",
                                      Optional ByRef pCreditCardDate As String = "",
                                      Optional ByRef pCreditCardMM As String = "",
                                      Optional ByRef pCreditCardYYYY As String = "",
                                      Optional ByRef pOutListID As Object = Nothing,
                                      Optional ByRef pAddObj As Object = Nothing,
                                      Optional ByRef pTaxCode As String = "", Optional ByRef pTaxItem As String = "",
                                      Optional ByRef pParent As String = "") As Boolean
        Const cSub As String = "CustomerCommonAddModSub"
        Dim I As Short
        Dim n As String
        Dim NoErrors, NoPromptOnDup As Boolean

        Dim ResponseList As IResponseList
        Dim CustomerRet As ICustomerRet
        Dim OutVariantObj As Object
        Dim CCTransNumber As String
        Dim wmsgf As frmMain = FormMain
        Const spc As String = " "

        On Error GoTo ERowError
        ' pOutListID is cleared only when the caller supplied one, so a call that returns no
        ' customer record leaves it empty rather than holding an earlier value.
        If Not IsNothing(pOutListID) Then
            pOutListID = ""
        End If

        QBSetVal(pCustomerAddModObj.Name, pName)

        ' When DoingQBOE is set, only Name, Mobile and Pager are filled, and the jump to skip0
        ' passes over the addresses, terms, contacts and parent. Mobile and Pager are set on no
        ' other path.
        If Not DoingQBOE Then
        Else 'have QBOE
            QBSetVal(pCustomerAddModObj.Mobile, pMobile)
            QBSetVal(pCustomerAddModObj.Pager, pPager)
            GoTo skip0
        End If

        WhereAT = "CAMSCH - NOT  QB OE"

        ' Without a bill address array the customer name becomes Addr1. The ship address below
        ' uses the same fallback.
        If IsNothing(pBAddrAR) Then
            QBSetVal(pCustomerAddModObj.BillAddress.Addr1, pName)
        Else
            QBSetVal(pCustomerAddModObj.BillAddress.Addr1, pBAddrAR(0))
            QBSetVal(pCustomerAddModObj.BillAddress.Addr2, pBAddrAR(1))
            QBSetVal(pCustomerAddModObj.BillAddress.Addr3, pBAddrAR(2))
            QBSetVal(pCustomerAddModObj.BillAddress.Addr4, pBAddrAR(3))
            QBSetVal(pCustomerAddModObj.BillAddress.City, pBAddrAR(AddrCityEn))
            QBSetVal(pCustomerAddModObj.BillAddress.State, pBAddrAR(AddrStateEn))
            QBSetVal(pCustomerAddModObj.BillAddress.PostalCode, pBAddrAR(AddrZipEn))
            QBSetVal(pCustomerAddModObj.BillAddress.Country, pBAddrAR(AddrCountryEn))
        End If

        If IsNothing(pSAddrAR) Then
            QBSetVal(pCustomerAddModObj.ShipAddress.Addr1, pName)
        Else
            QBSetVal(pCustomerAddModObj.ShipAddress.Addr1, pSAddrAR(0))
            QBSetVal(pCustomerAddModObj.ShipAddress.Addr2, pSAddrAR(1))
            QBSetVal(pCustomerAddModObj.ShipAddress.Addr3, pSAddrAR(2))
            QBSetVal(pCustomerAddModObj.ShipAddress.Addr4, pSAddrAR(3))
            QBSetVal(pCustomerAddModObj.ShipAddress.City, pSAddrAR(AddrCityEn))
            QBSetVal(pCustomerAddModObj.ShipAddress.State, pSAddrAR(AddrStateEn))
            QBSetVal(pCustomerAddModObj.ShipAddress.PostalCode, pSAddrAR(AddrZipEn))
            QBSetVal(pCustomerAddModObj.ShipAddress.Country, pSAddrAR(AddrCountryEn))
        End If

        QBSetVal(pCustomerAddModObj.TermsRef.FullName, pTerms)
        QBSetVal(pCustomerAddModObj.SalesRepRef.FullName, pRep)

        QBSetVal(pCustomerAddModObj.CompanyName, pCompany)
        QBSetVal(pCustomerAddModObj.FirstName, pFName)
        QBSetVal(pCustomerAddModObj.LastName, pLName)
        QBSetVal(pCustomerAddModObj.MiddleName, pMI)
        QBSetVal(pCustomerAddModObj.AccountNumber, pAccntNo)
        QBSetVal(pCustomerAddModObj.ResaleNumber, pResaleNo)
        QBSetVal(pCustomerAddModObj.CreditLimit, pLimit)
        QBSetVal(pCustomerAddModObj.Email, pEmail)
        QBSetVal(pCustomerAddModObj.Fax, pFax)
        QBSetVal(pCustomerAddModObj.Phone, pPhone)
        QBSetVal(pCustomerAddModObj.AltPhone, pPhone2)
        QBSetVal(pCustomerAddModObj.Contact, pContact)
        QBSetVal(pCustomerAddModObj.AltContact, pContact2)

        QBSetVal(pCustomerAddModObj.CustomerTypeRef.FullName, pType)
        QBSetVal(pCustomerAddModObj.PreferredPaymentMethodRef.FullName, pPaymentMethod)
        ' ParentRef is filled only when the object's type string ends in Add. For example,
        ' CustomerAdd gives Add and is filled, while CustomerMod gives Mod and is skipped.
        If Right(pCustomerAddModObj.Type.GetAsString, 3) = "Add" Then
            QBSetVal(pCustomerAddModObj.ParentRef.FullName, pParent)
        End If

skip0:

        WhereAT = "CAMSCH - after Addr"
        ' Credit card fields go to DoCustCreditCard only outside DoingQBOE and only when bCanDoCC
        ' is set. Its result does not change the outcome of this call.
        If Not DoingQBOE Then
            If bCanDoCC Then
                If DoCustCreditCard(pCustomerAddModObj, pCreditCard, pCreditCardName, pCreditCardAddr, pCreditCardPostal, pCreditCardDate, pCreditCardMM, pCreditCardYYYY) Then I = I
            End If
        End If
        WhereAT = "CAMSCH - B4 CC"

        ' Tax code and tax item are set after skip0, so both the DoingQBOE path and the full path
        ' fill them.
        QBSetValFN(pCustomerAddModObj.SalesTaxCodeRef, pTaxCode)
        QBSetValFN(pCustomerAddModObj.ItemSalesTaxRef, pTaxItem)
        WhereAT = "CAMSCH - add it"

DidIt:
        ' The whole shared set is sent and only its first response is read, so the customer
        ' request is expected to be first in RequestMsgSetC. A retry chosen at the prompt below
        ' jumps back here and resends the same set.
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)

        Response = ResponseMsgSetC.ResponseList.GetAt(0)

        pOutRetObj = Nothing
        ' Response.Detail may not be a customer record, for instance on an error response. Errors
        ' are suspended so a failed cast leaves CustomerRet as Nothing instead of entering the
        ' handler.
        On Error Resume Next
        CustomerRet = Response.Detail
        On Error GoTo ERowError

        ' The module-level ListID and EditSequence are reset so they only hold values from this
        ' response.
        ListID = ""
        EditSequence = ""

        If Not CustomerRet Is Nothing Then
            ListID = CustomerRet.ListID.GetValue
            If Not IsNothing(pOutListID) Then
                pOutListID = CustomerRet.ListID.GetValue
            End If

            EditSequence = CustomerRet.EditSequence.GetValue
        End If

        retB = MsgBoxResult.Yes
        ' Status 0 counts as success, and with DoingQBOE status 530 does too. Status 1 is neither
        ' logged nor prompted; it falls through to BypassErr and returns False.
        If Response.StatusCode = 0 Or (DoingQBOE And Response.StatusCode = 530) Then
            NoErrors = True
            GoTo BypassErr
        End If

        If Response.StatusCode > 1 Then 'might not be an error  'maybe should to a conf instead
            Msg = Response.Type.GetAsString & " Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " _
                & Response.StatusSeverity & vbCrLf _
                & "Rec#=" & InCntWorkingOn & vbCrLf

            ' retB starts as the status code, and the branches after the prompts compare it with
            ' dialog results.
            retB = Response.StatusCode
            fnDebug(Msg, 5, False, True, True)
            fnDebug("ResponseXML " & ResponseMsgSetC.ToXMLString, 5)

            ' The request XML is logged only when no credit card number was supplied, so card
            ' fields do not reach the debug log.
            If pCreditCard = "" Then
                fnDebug("RequestXML " & RequestMsgSetC.ToXMLString, 5)
            End If

            If Not bClipBoardDisabled Then
                On Error GoTo ERowError
            End If

            n = pName
            ' Status 3100 means the customer is already defined. The user is warned and the call
            ' returns False without any retry.
            If Response.StatusCode = 3100 Then 'linking error cannot be fixed without user input
                Msg = "Cucstomer Add failed, Customer Already Defined " & n & ", rec#=" & InCntWorkingOn & vbCrLf & Msg
                fnDebug(Msg, 5)
                DoErrorsNoReturnCancelStop(Msg, "WARNING" & vbTab & n & vbTab & Msg,
                    "Click YES to continue, NO to terminate, Cancel to STOP ",
                    MsgBoxStyle.YesNo, 7, False, False, True, False)
                If retB = MsgBoxResult.Cancel Then
                    FormMain.lblMsg.Text = "Operation Aborted (CAS5823)"
                End If
                Return False
            End If
            n = "Customer " & n & " in  transaction () not defined in " & AccntAP & ". Please correct and redo(CustAddComHdr)" & vbCrLf & "Continue? "
            DoErrorsNoReturn(Msg & vbCrLf & n, "ERROR" & vbTab & Row & vbTab & vbTab,
                "Click YES to continue, NO to terminate, Cancel to cancel operation",
                MsgBoxStyle.YesNoCancel, 7, False, False, True, False)

            If retB = MsgBoxResult.Cancel Then
                FormMain.lblMsg.Text = "Operation Canceled (CAS123)"
                Return False
            End If

            ' NoPromptOnDup starts False on each call, so Yes resends the request at most once. A
            ' second Yes, or a No, goes on to BypassErr with NoErrors still False.
            If retB = MsgBoxResult.Yes And Not NoPromptOnDup Then
                NoPromptOnDup = True
                GoTo DidIt
            Else
                GoTo BypassErr
            End If

        End If

        GoTo BypassErr

BypassErr:

        WhereAT = "CAMSCH - err fnd"

        OutVariantObj = Response.Detail

        ' pOutRetObj receives the customer record only when the cast above succeeded; otherwise it
        ' keeps the Nothing set before the cast.
        If IsNothing(CustomerRet) Then
        Else
            pOutRetObj = CustomerRet
        End If

        CustomerCommonAddModSub = NoErrors
        Exit Function

' Runtime errors land here. Error 521 marks the clipboard as disabled and continues. qbErrNotInVer
' or 1030 are logged and skipped. Under MyTesting, execution stops and then retries the failing
' line. Any other error sends the message to CloseWmsg, and the function returns its default
' False.
ERowError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Common Add Mod Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace

        If Ern = 521 Then
            fnDebug(Msg & "Clipboard disabled - resume next", 5)
            bClipBoardDisabled = True
            Resume Next
        End If

        If Ern = qbErrNotInVer Or Ern = 1030 Then
            fnDebug(Msg & " resume next", 5)
            Resume Next
        End If
        If MyTesting Then
            Stop
            Resume
        End If
        CloseWmsg(Msg)
        wmsgf = Nothing

    End Function

#End Region
End Module
