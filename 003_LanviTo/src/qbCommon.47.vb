' Builds a QuickBooks vendor add or modify request from the caller's values, sends it through the
' shared session manager and reports the outcome. Each field is written onto the request object
' through QBSetVal, and the address comes either from an array or from the vendor name. After
' DoRequests, the vendor record in the first response (if there is one) supplies ListID and
' EditSequence to QBCommonBoth and, optionally, to the caller, and the status code, message and
' severity are copied there as well. The function returns True for code 0, or for 530 in QBOE
' mode; other codes above 1 are logged and shown to the user. The error handler skips fields the
' SDK version does not support, so the rest of the request still goes out.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports ADODB
Imports DevDefined.OAuth
Imports System.Security.Cryptography
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports System.Net.Mail
Partial Module qbCommon

    Public Function VendorCommonAddModSub(ByRef pVendorAddModObj As Object, ByRef pName As Object, Optional ByRef pOutRetObj As Object = Nothing, Optional ByRef pBAddrAR As Object = Nothing, Optional ByRef pShipMethod As String = "", Optional ByRef pTerms As String = "", Optional ByRef pPhone As String = "", Optional ByRef pPhone2 As String = "", Optional ByRef pContact As String = "", Optional ByRef pContact2 As String = "", Optional ByRef pEmail As String = "", Optional ByRef pFax As String = "", Optional ByRef pLimit As String = "", Optional ByRef pCompany As String = "", Optional ByRef pFName As String = "", Optional ByRef pLName As String = "", Optional ByRef pMName As String = "", Optional ByRef pAccntNo As String = "", Optional ByRef pTaxID As String = "", Optional ByRef pType As String = "", Optional ByRef pMobile As String = "", Optional ByRef pPager As String = "", Optional ByRef pPaymentMethod As String = "", Optional ByRef pListID As String = "", Optional ByRef pEditSequence As String = "", Optional ByRef pOutListID As String = "", Optional ByRef pAddObj As Object = Nothing, Optional ByRef pNameOn As String = "") As Boolean
        ' Holds the name-on-check value first, then is reused to build the error message text.
        Dim lNOC As String
        Dim FormMain As frmMain = aLanviToM.FormMain
        On Error GoTo ErrExit
        'Add or modify

        If Not IsNothing(pOutListID) Then
            pOutListID = ""
        End If
        Call QBSetVal(pVendorAddModObj.Name, pName, False, False, False, "")
        If Not QBCommonBoth.DoingQBOE Then

        Else
            Call QBSetVal(pVendorAddModObj.Mobile, pMobile, False, False, False, "")
            Call QBSetVal(pVendorAddModObj.Pager, pPager, False, False, False, "")
            Call QBSetVal(pVendorAddModObj.Mobile, pPhone2, False, False, False, "")
        End If
        With pVendorAddModObj
            ' WhereAT values are breadcrumbs only; ErrExit adds the latest one to the error
            ' message.
            WhereAT = "CAMSCH - NOT  QB OE"

            ' Without an address array the vendor name becomes the first address line, unless
            ' the caller already filled that line from an address object.
            If IsNothing(pBAddrAR) Then
                If Not .VendorAddress.Addr1.IsSet Then Call QBSetVal(.VendorAddress.Addr1, pName, False, False, False, "")
            Else
                ' Slots 0 to 3 are the address lines; city, state, zip and country sit at the
                ' enum-named indexes, so the array must reach the largest of those indexes.
                Call QBSetVal(.VendorAddress.Addr1, pBAddrAR(0), False, False, False, "")
                Call QBSetVal(.VendorAddress.Addr2, pBAddrAR(1), False, False, False, "")
                Call QBSetVal(.VendorAddress.Addr3, pBAddrAR(2), False, False, False, "")
                Call QBSetVal(.VendorAddress.Addr4, pBAddrAR(3), False, False, False, "")
                Call QBSetVal(.VendorAddress.City, pBAddrAR(AddrCityEn), False, False, False, "")
                Call QBSetVal(.VendorAddress.State, pBAddrAR(AddrStateEn), False, False, False, "")
                Call QBSetVal(.VendorAddress.PostalCode, pBAddrAR(AddrZipEn), False, False, False, "")
                Call QBSetVal(.VendorAddress.Country, pBAddrAR(AddrCountryEn), False, False, False, "")
            End If
            Call QBSetVal(.TermsRef.FullName, pTerms, False, False, False, "")
            Call QBSetVal(.CompanyName, pCompany, False, False, False, "")
            Call QBSetVal(.FirstName, pFName, False, False, False, "")
            Call QBSetVal(.LastName, pLName, False, False, False, "")
            Call QBSetVal(.MiddleName, pMName, False, False, False, "")
            Call QBSetVal(.AccountNumber, pAccntNo, False, False, False, "")
            Call QBSetVal(.VendorTaxIdent, pTaxID, False, False, False, "")
            Call QBSetVal(.CreditLimit, pLimit, False, False, False, "")
            Call QBSetVal(.Email, pEmail, False, False, False, "")
            Call QBSetVal(.Fax, pFax, False, False, False, "")
            Call QBSetVal(.Phone, pPhone, False, False, False, "")
            Call QBSetVal(.AltPhone, pPhone2, False, False, False, "")
            Call QBSetVal(.Contact, pContact, False, False, False, "")
            Call QBSetVal(.AltContact, pContact2, False, False, False, "")
            Call QBSetVal(.VendorTypeRef.FullName, pType, False, False, False, "")
            Call QBSetVal(.Mobile, pMobile, False, False, False, "")
            Call QBSetVal(.Pager, pPager, False, False, False, "")

            ' The explicit name-on-check wins. Only in QBOE mode is an empty one filled, first
            ' from the company and then from the name: pNameOn "", pCompany "", pName "Acme" gives
            ' "Acme". Outside QBOE an empty value is passed as is.
            lNOC = pNameOn
            If QBCommonBoth.DoingQBOE And lNOC = "" Then
                ' make one up


                If lNOC = "" Then
                    lNOC = pCompany
                End If

                If lNOC = "" Then
                    lNOC = pName
                End If

            End If

            Call QBSetVal(.NameOnCheck, lNOC, False, False, False, "")

            WhereAT = "CAMSCH - B4 CC"
            WhereAT = "CAMSCH - add it"
        End With
        ' Sends the shared request set RequestMsgSetV, and only the first response in the list is
        ' read.
        ResponseMsgSetV = QBSessionManager.DoRequests(RequestMsgSetV)
        Response = ResponseMsgSetV.ResponseList.GetAt(0)

        ' are we in trouble?
        pOutRetObj = Nothing
        ' Response.Detail may be missing or not a vendor record on an error response; the failed
        ' cast is ignored and pVRet stays Nothing.
        On Error Resume Next                                               ' yes, they can be ignored
        Dim pVRet As Interop.QBFC16.IVendorRet = Response.Detail
        VendorRet = pVRet
        On Error GoTo ErrExit
        ' Reset before reading the result, so a failed request leaves these shared values empty
        ' instead of the previous vendor's.
        QBCommonBoth.ListID = ""
        QBCommonBoth.EditSequence = ""
        If pVRet IsNot Nothing Then
            QBCommonBoth.ListID = pVRet.ListID.GetValue()                    ' do we care?
            If Not IsNothing(pOutListID) Then
                pOutListID = pVRet.ListID.GetValue()
            End If
            QBCommonBoth.EditSequence = pVRet.EditSequence.GetValue()        ' do we care?
        End If

        ' retB is the shared continue/cancel choice, so the success path leaves it at Yes.
        retB = MsgBoxResult.Yes
        QBCommonBoth.StatusCode = Response.StatusCode
        QBCommonBoth.StatusMessage = Response.StatusMessage
        QBCommonBoth.StatusSeverity = Response.StatusSeverity

        ' Code 530 counts as success only in QBOE mode, where it means the vendor already exists;
        ' the same code in desktop mode is reported as an error.
        If Response.StatusCode = 0 Or (QBCommonBoth.DoingQBOE And Response.StatusCode = 530) Then   ' no error 0 (normal) or 530 (DID exist in QBOE) 
            VendorCommonAddModSub = True
        Else                                                            ' problem
            ' A code of 1 (or a negative one) skips all reporting, and the function returns False
            ' without a message.
            If Response.StatusCode > 1 Then
                Msg = Response.Type.GetAsString() & " Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf & "Rec#=" & InCntWorkingOn & vbCrLf
                retB = Response.StatusCode
                Call fnDebug(Msg, 5, False, True, True, False)
                ' Both XML sets are logged so that the exact request that failed can be compared
                ' with QuickBooks' reply.
                Call fnDebug("ResponseXML " & ResponseMsgSetV.ToXMLString(), 5, False, True, True, False)
                Call fnDebug("RequestXML " & RequestMsgSetV.ToXMLString(), 5, False, True, True, False)
                If Not bClipBoardDisabled Then On Error GoTo ErrExit
                lNOC = pName
                ' A duplicate vendor ends the function with False whatever the user picks; Cancel
                ' only changes the status label.
                If (Response.StatusCode = 3100) Then                     ' vendor exists
                    Msg = "Vendor Add failed, Vendor Already Defined " & lNOC & ", rec#=" & InCntWorkingOn & vbCrLf & Msg
                    Call fnDebug(Msg, 5, False, True, True, False)
                    Call DoErrorsNoReturnCancelStop(Msg, "WARNING" & vbTab & lNOC & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                    If retB = MsgBoxResult.Cancel Then
                        aLanviToM.FormMain.lblMsg.Text = "Operation Aborted (CAS5823)"
                    End If
                    Exit Function
                End If
                ' The error text names AccntAP as the place the vendor is missing.
                lNOC = "Vendor " & lNOC & " in  transaction () not defined in " & AccntAP & ". Please correct and redo(CustAddComHdr)" & vbCrLf & "Continue? "
                Call DoErrorsNoReturn(Msg & vbCrLf & lNOC, "ERROR" & vbTab & ExcelStuffM.Row & vbTab & vbTab, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
                ' Cancel returns at once; Yes or No falls through and returns False, with
                ' pOutRetObj set only if a vendor record came back.
                If retB = MsgBoxResult.Cancel Then
                    aLanviToM.FormMain.lblMsg.Text = "Operation Canceled (CAS123)"
                    Exit Function
                End If

            End If

        End If
        WhereAT = "CAMSCH - err fnd"
        Dim pResponseDetail As Object
        pResponseDetail = Response.Detail
        ' pOutRetObj stays Nothing unless the response carried a vendor record.
        If pVRet IsNot Nothing Then
            pOutRetObj = pVRet
        End If
        Exit Function
ErrExit:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Vendor Common Add Mod Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException().StackTrace
        ' Error 521 sets bClipBoardDisabled, and execution goes on at the statement after the one
        ' that failed.
        If Ern = 521 Then                                               ' Clipboard disabled
            Call fnDebug(Msg & "Clipboard disabled - resume next", 5, False, True, True, False)
            bClipBoardDisabled = True
            Resume Next
        End If
        ' Fields this SDK version or QBOE does not support raise these errors; the field is
        ' skipped so that one unsupported setter does not stop the request from being sent.
        If Ern = qbErrNotInVer Or Ern = 1030 Or Ern = qbErrFldNotSupported Then
            Call fnDebug(Msg & " resume next", 5, False, True, True, False)
            Resume Next
        End If

        ' In test mode execution breaks into the debugger, and Resume retries the statement that
        ' failed.
        If MyTesting Then
            Stop
            Resume
        End If

        Call fnDebug(Msg, 5, False, True, True, False)
        ' TheName and ExcelStuffM.Row place the failing input row in the message shown to the
        ' user.
        Msg = "An internal error has prevented this vendor from being added/modified " & TheName & ", row=" & ExcelStuffM.Row & vbCrLf & vbCrLf & Msg

        ' After the dialog the function ends without setting its result, so it returns False.
        Call DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)

        FormMain = Nothing
    End Function
End Module
