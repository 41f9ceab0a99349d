' Adds one "other name" record to QuickBooks through a QBFC request and reports whether it was
' added. OtherNameAddSub opens the QuickBooks session, clears the shared request set, appends a
' single add request and fills it, sends it, and reads only the first response. The address comes
' either from pAddObj.Address or from the loose parameters plus an optional address array. Results
' are left in shared state such as StatusCode, Msg and TheCountsAR, and failures are reported
' through the DoErrors routines.
Imports Intuit.Ipp.Data
Imports LanviTo.aBillExtrasDataGridView
Imports OAuthAppLib
Imports Microsoft.Office.Interop
Imports MiscSupport
Imports BRIRORO.getListsForMenuLevel
Imports BRIRORO.QBOAuthAppMgrM
Imports System.Net.NetworkInformation

Partial Module qbCommon

    ''' <summary>
    ''' Returns True only when QuickBooks accepts the add. An empty name, a status code above 1, or
    ''' a trapped runtime error all leave the result False.
    ''' </summary>
    Public Function OtherNameAddSub(ByRef pName As Object, ByRef pAddObj As Object, Optional ByRef pAddrAR As Object = Nothing,
            Optional ByRef pPhone As String = "", Optional ByRef pPhone2 As String = "",
                Optional ByRef pFax As String = "", Optional ByRef pContact As String = "",
                Optional ByRef pContact2 As String = "", Optional ByRef pFName As String = "",
                Optional ByRef pMName As String = "", Optional ByRef pLName As String = "",
                Optional ByRef pCompany As String = "", Optional ByRef pAccntNo As String = "",
                Optional ByRef pEmail As String = "", Optional ByRef pNotes As String = "") As Boolean

        Dim Val As String
        On Error GoTo ErrHandler
        Dim I As Int16

        fnDebug("Other Name Add Sub Entered Name=" & pName, 5, False, True, True, False)

        ' The session is opened before the name check, so an empty name still opens it.
        QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", "")

        ' Assigning Nothing to a Boolean gives False, so every exit before the success line
        ' returns False.
        OtherNameAddSub = Nothing

        If pName = "" Then
            Exit Function
        End If

        ' The request set is shared, so it is cleared first; otherwise requests left from an
        ' earlier call would be sent again with this one.
        RequestMsgSetC.ClearRequests()

        OtherNameAdd = RequestMsgSetC.AppendOtherNameAddRq()

        'Name (Variant/String/ Locally Unique) 	
        OtherNameAdd.Name.SetValue(pName)

        ' When pAddObj carries an Address, only the address fields are copied from it, and the
        ' phone, contact, name, notes, account and pAddrAR parameters are all ignored. Val is
        ' reused as the buffer for each field, moving one field at a time.
        If pAddObj.Address IsNot Nothing Then
            QBGetVal(pAddObj.Address.Addr1, Val, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr1, Val, False, False, False, "")
            QBGetVal(pAddObj.Address.Addr2, Val, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr2, Val, False, False, False, "")
            QBGetVal(pAddObj.Address.Addr3, Val, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr3, Val, False, False, False, "")
            QBGetVal(pAddObj.Address.Addr4, Val, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr4, Val, False, False, False, "")
            QBGetVal(pAddObj.Address.City, Val, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.City, Val, False, False, False, "")
            QBGetVal(pAddObj.Address.State, Val, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.State, Val, False, False, False, "")
            QBGetVal(pAddObj.Address.PostalCode, Val, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.PostalCode, Val, False, False, False, "")
            QBGetVal(pAddObj.Address.Country, Val, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Country, Val, False, False, False, "")
        Else
            ' With no Address object, the contact fields come from the optional parameters, which
            ' default to "".
            QBSetVal(OtherNameAdd.AccountNumber, pAccntNo, False, False, False, "")
            QBSetVal(OtherNameAdd.Contact, pContact, False, False, False, "")
            QBSetVal(OtherNameAdd.AltContact, pContact2, False, False, False, "")
            QBSetVal(OtherNameAdd.Phone, pPhone, False, False, False, "")
            QBSetVal(OtherNameAdd.AltPhone, pPhone2, False, False, False, "")
            QBSetVal(OtherNameAdd.CompanyName, pCompany, False, False, False, "")
            QBSetVal(OtherNameAdd.Email, pEmail, False, False, False, "")
            QBSetVal(OtherNameAdd.Fax, pFax, False, False, False, "")
            QBSetVal(OtherNameAdd.FirstName, pFName, False, False, False, "")
            QBSetVal(OtherNameAdd.MiddleName, pMName, False, False, False, "")
            QBSetVal(OtherNameAdd.LastName, pLName, False, False, False, "")
            QBSetVal(OtherNameAdd.Notes, pNotes, False, False, False, "")

            ' A Nothing pAddrAR leaves the address empty.
            If pAddrAR Is Nothing Then
            Else
                ' Array layout: positions 0 to 3 fill Addr1 to Addr4 in order, and city, state,
                ' zip and country are read at the AddrCityEn, AddrStateEn, AddrZipEn and
                ' AddrCountryEn positions. An array with fewer than four elements raises an error
                ' that lands in ErrHandler.
                If IsArray(pAddrAR) Then
                    I = 0
                    Val = pAddrAR(I)
                    QBSetVal(OtherNameAdd.OtherNameAddress.Addr1, Val, False, False, False, "")
                    I = I + 1
                    Val = pAddrAR(I)
                    QBSetVal(OtherNameAdd.OtherNameAddress.Addr2, Val, False, False, False, "")
                    I = I + 1
                    Val = pAddrAR(I)
                    QBSetVal(OtherNameAdd.OtherNameAddress.Addr3, Val, False, False, False, "")
                    I = I + 1
                    Val = pAddrAR(I)
                    QBSetVal(OtherNameAdd.OtherNameAddress.Addr4, Val, False, False, False, "")
                    I = I + 1
                    QBSetVal(OtherNameAdd.OtherNameAddress.City, pAddrAR(AddrCityEn), False, False, False, "")
                    QBSetVal(OtherNameAdd.OtherNameAddress.State, pAddrAR(AddrStateEn), False, False, False, "")
                    QBSetVal(OtherNameAdd.OtherNameAddress.PostalCode, pAddrAR(AddrZipEn), False, False, False, "")
                    QBSetVal(OtherNameAdd.OtherNameAddress.Country, pAddrAR(AddrCountryEn), False, False, False, "")

                End If
            End If
        End If

        ' Only one request was appended, so the response for it is at index 0.
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        Response = ResponseMsgSetC.ResponseList.GetAt(0)

        'get the status
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity

        Msg = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf

        ResponseType = Response.Type.GetValue()

        ' Status codes 0 and 1 go on to count as added; anything higher is reported and returns
        ' False.
        If StatusCode > 1 Then
            Msg = "Error Adding other name " & pName & vbCrLf & Msg
            ' retB is read as the user's answer. On Cancel, the main form label shows a cancel
            ' note, and in every case the function exits False.
            DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & CStr(Row) & vbTab & pName & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
            If retB = MsgBoxResult.Cancel Then
                FormMain.lblMsg.Text = "Operation Canceled (ONAS03323)"
            End If
            Exit Function
        End If

        ' Bumps the tally slot at OtherNmAddedEn once per successful add.
        TheCountsAR(OtherNmAddedEn) += 1
        OtherNameAddSub = True
        Exit Function

ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Expense Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        ' In testing mode, Stop breaks into the debugger and Resume reruns the statement that
        ' failed.
        If MyTesting = True Then
            Stop
            Resume
        End If
        ' Outside testing, the error is reported as critical and the function returns False.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function

End Module
