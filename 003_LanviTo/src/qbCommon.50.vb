' Creates other-name and vendor records from the check being built, through the QBFC
' request/response session shared across the module. Each function opens or reuses the session
' with QBOpen, clears the shared RequestMsgSetC, appends one add request, copies the address from
' the module-level CheckAdd request, sends it with DoRequests and reads only the first response.
' Results are left in shared state (status fields, Msg, TheCountsAR tallies, and OtherNameRet or
' VendorRet), so callers read the new record from those globals after a True return. Runtime
' errors go to Ern/Erd and the DoErrors dialogs instead of propagating.
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32
Imports System.GC
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports System.Web
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Storage.Basic
Imports OAuthAppLib
Imports RestSharp
Imports MiscSupport
Imports Newtonsoft.Json
Imports Interop

Partial Module qbCommon

    ''' <summary>
    ''' Adds an other-name record named pName, using the check's address when present; returns True
    ''' only when QBFC reports success, otherwise False.
    ''' </summary>
    Public Function OtherNameAddFromCheckSub(ByRef pName As Object, Optional ByRef pAddrAR As Object = Nothing) As Boolean
        On Error GoTo ErrHandler
        Dim InA As String
        Dim S As String

        CommonM.fnDebug("Other Name Add Sub Entered ", 5, False, True, True, False)
        S = ""
        QBOpen(S, QBFC16.ENOpenMode.omDontCare, "", "")
        ' The session is opened before this check, so an empty name still opens it but returns
        ' False without sending anything.
        If pName = "" Then Return False

        ' RequestMsgSetC is shared, so leftover requests from an earlier call would be sent again
        ' and GetAt(0) could read their response instead of this one.
        RequestMsgSetC.ClearRequests()
        OtherNameAdd = RequestMsgSetC.AppendOtherNameAddRq()
        'append new request to msg object 
        OtherNameAdd.Name.SetValue(pName)

        ' Each address field is read from the check request and written to the new record one at a
        ' time; with no check address the record is added with only its name.
        If CheckAdd.Address IsNot Nothing Then
            QBGetVal(CheckAdd.Address.Addr1, InA, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr1, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.Addr2, InA, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr2, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.Addr3, InA, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr3, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.Addr4, InA, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Addr4, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.City, InA, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.City, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.State, InA, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.State, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.PostalCode, InA, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.PostalCode, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.Country, InA, False, False, False)
            QBSetVal(OtherNameAdd.OtherNameAddress.Country, InA, False, False, False, "")

        End If

        ' Only one request was appended, so the response for it is at index 0.
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC) 'process  here
        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf

        ResponseType = Response.Type.GetValue
        ' Codes 0 and 1 both take the success path; only codes above 1 are treated as a failed
        ' add.
        If StatusCode > 1 Then
            Msg = "Error Adding other name " & pName & vbCrLf & Msg
            DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & ExcelStuffM.Row & vbTab & pName & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
            ' Cancel sets the label and leaves; any other answer reaches Exit Function below, so
            ' both paths return False.
            If retB = MsgBoxResult.Cancel Then
                FormMain.lblMsg.Text = "Operation Canceled (ONAS03323)"
                Exit Function
            End If
        Else
            ' The tally counts only successful adds.
            TheCountsAR(OtherNmAddedEn) += 1 'other name add
            OtherNameRet = Response.Detail

            Return True
        End If

        ' Keeps the normal path from falling into the error handler.
        Exit Function
ErrHandler:          ' ******************* here on after error with err number and description in Ern and Erd
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Expense Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException().StackTrace
        Debug.Print(Msg)
        ' In testing, Stop breaks into the debugger and Resume retries the statement that raised
        ' the error.
        If MyTesting Then
            Stop
            Resume
        End If

        ' After the dialog the function ends without a Return, so it yields False.
        DoErrorsNoReturn(Msg, "CRITICAL", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Same flow as the other-name add, but also sets 1099 eligibility and the tax identifier
    ''' before sending; Ok carries the result and starts False.
    ''' </summary>
    Public Function VendorAddFromCheckSub(ByRef pName As String, Optional ByRef pAddrAR As Object = Nothing) As Boolean
        Dim InA As String
        Dim Is1099 As Boolean

        On Error GoTo ErrHandler
        Dim S As String
        Dim Ok As Boolean

        CommonM.fnDebug("Vendor Add From Check Sub Entered " & pName, 5, False, True, True, False)
        S = ""
        QBOpen(S, QBFC16.ENOpenMode.omDontCare, "", "")

        If pName = "" Then Return False

        RequestMsgSetC.ClearRequests()
        VendorAdd = RequestMsgSetC.AppendVendorAddRq()
        'append new request to msg object
        VendorAdd.Name.SetValue(pName)

        If CheckAdd.Address IsNot Nothing Then
            QBGetVal(CheckAdd.Address.Addr1, InA, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.Addr1, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.Addr2, InA, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.Addr2, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.Addr3, InA, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.Addr3, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.Addr4, InA, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.Addr4, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.City, InA, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.City, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.State, InA, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.State, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.PostalCode, InA, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.PostalCode, InA, False, False, False, "")
            QBGetVal(CheckAdd.Address.Country, InA, False, False, False)
            QBSetVal(VendorAdd.VendorAddress.Country, InA, False, False, False, "")
        End If

        ' Only the first character decides 1099 eligibility: "Yes" gives "Y" and True, "No" gives
        ' "N" and False, and an empty value falls back to the settings checkbox.
        GetIfThereEither(InA, 5, True, Nothing, Nothing, False, False, "")
        InA = Left(InA, 1)
        Is1099 = (InA = "Y" Or InA = "1" Or InA = "T")
        If InA = "" Then Is1099 = frmSettings.chkVendor1099.Checked
        QBSetVal(VendorAdd.IsVendorEligibleFor1099, Is1099, False, False, False, "")

        ' InA is reused here and overwritten, so the 1099 value must be applied before this call.
        GetIfThereEither(InA, 87, False, Nothing, Nothing, False, False, "")
        QBSetVal(VendorAdd.VendorTaxIdent, InA, False, False, False, "")

        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC) 'process  here
        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        StatusSeverity = Response.StatusSeverity
        Msg = "Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf

        ResponseType = Response.Type.GetValue
        ' Unlike the other-name add, Cancel only sets the label; Ok stays False whatever the user
        ' answers.
        If StatusCode > 1 Then
            Msg = "Error Adding other name " & pName & vbCrLf & Msg
            DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & ExcelStuffM.Row & vbTab & pName & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
            If retB = MsgBoxResult.Cancel Then
                FormMain.lblMsg.Text = "Operation Canceled (ONAS03323)"
            End If
        Else
            VendorRet = Response.Detail
            TheCountsAR(VendorsAddedEn) += 1 'vendor ret
            Ok = True
        End If
        CommonM.fnDebug("Vendor Add From Check Sub Exit " & Ok, 5, False, True, True, False)
        ' Returning here keeps the success and failure paths out of the error handler below.
        Return Ok

ErrHandler:          ' ******************* here on after error with err number and description in Ern and Erd
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Vendor Add From Check Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException().StackTrace
        Debug.Print(Msg)

        If MyTesting Then
            Stop
            Resume
        End If

        ' The function then ends and returns False, since Ok is not returned from this path.
        DoErrorsNoReturn(Msg, "CRITICAL", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function

End Module
