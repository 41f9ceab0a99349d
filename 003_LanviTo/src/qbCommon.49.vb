' Adds employee records to QuickBooks through the QBFC SDK in two ways. One takes its address from
' a caller-supplied object or an address array, and sets names and phones. The other splits a
' payee name into first and last names and takes its address from the shared CheckAdd request.
' Both open the session, clear the shared RequestMsgSetC so the employee-add request is its only
' entry, send it with DoRequests, and read the single response at index 0. Status fields are
' copied into QBCommonBoth, failures go through the shared error dialogs, and each success
' increments the employee-added counter in TheCountsAR.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Office.Interop
Imports EXCEL = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports QBFC16Lib
Imports DataTable = System.Data.DataTable
Imports ADODB
Imports System.Data
Imports System.Data.DataTableExtensions
Imports VB = Microsoft.VisualBasic
Imports stf = LanviTo.CommonM
Imports qbf = LanviTo.qbCommon
Imports qbcf = LanviTo.QBCommonBoth
Imports Ca = LanviTo.Class_QB_APIs

Partial Module qbCommon

#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles

    ''' <summary>
    ''' Returns True only when the response status code is 0 or 1. A blank name returns False, but
    ''' only after the session has already been opened. The two input routes are exclusive: when
    ''' pAddObj carries an Address, only its eight address fields are copied, and the name, phone,
    ''' email, fax and SSN parameters are ignored.
    ''' </summary>
    Function EmployeeAddSub(ByRef pName As String, Optional ByRef pAddObj As Object = Nothing, Optional ByRef pAddrAR As Object = Nothing, Optional ByRef pPhone As String = "", Optional ByRef pPhone2 As String = "", Optional ByRef pFName As String = "", Optional ByRef pLName As String = "", Optional ByRef pMName As String = "", Optional ByRef pEmail As String = "", Optional ByRef pFax As String = "", Optional ByRef pSSN As String = "") As Boolean
100:     On Error GoTo ErrorHandler

        fnDebug("Other Name Add Sub Entered Name=" & pName, 5, False, True, True, False)

        QBOpen("", ENOpenMode.omDontCare, "", "")

        If pName = "" Then Return False

        ' The request set is shared, so it must be cleared first; leftover requests would be sent
        ' too, and GetAt(0) would no longer be this add's response.
        RequestMsgSetC.ClearRequests()
        Dim EmployeeAdd As IEmployeeAdd = RequestMsgSetC.AppendEmployeeAddRq()

        'The property value should be set using the SetValue.
        EmployeeAdd.Name.SetValue(pName)

        Dim iStr As String: Dim iAR As Short
        If pAddObj IsNot Nothing AndAlso pAddObj.Address IsNot Nothing Then
            QBGetVal(pAddObj.Address.Addr1, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr1, iStr, False, False, False, "")
            QBGetVal(pAddObj.Address.Addr2, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr2, iStr, False, False, False, "")
            QBGetVal(pAddObj.Address.Addr3, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr3, iStr, False, False, False, "")
            QBGetVal(pAddObj.Address.Addr4, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr4, iStr, False, False, False, "")
            QBGetVal(pAddObj.Address.City, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.City, iStr, False, False, False, "")
            QBGetVal(pAddObj.Address.State, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.State, iStr, False, False, False, "")
            QBGetVal(pAddObj.Address.PostalCode, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.PostalCode, iStr, False, False, False, "")
            QBGetVal(pAddObj.Address.Country, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Country, iStr, False, False, False, "")
        Else
            QBSetVal(EmployeeAdd.FirstName, pFName, False, False, False, "")
            QBSetVal(EmployeeAdd.LastName, pLName, False, False, False, "")
            QBSetVal(EmployeeAdd.MiddleName, pMName, False, False, False, "")
            QBSetVal(EmployeeAdd.Phone, pPhone, False, False, False, "")
            QBSetVal(EmployeeAdd.AltPhone, pPhone2, False, False, False, "")
            QBSetVal(EmployeeAdd.Fax, pFax, False, False, False, "")
            QBSetVal(EmployeeAdd.Email, pEmail, False, False, False, "")
            QBSetVal(EmployeeAdd.SSN, pSSN, False, False, False, "")
            ' A non-array value is ignored and no address is set. The array is read at 0 through 3
            ' for the street lines and at 13 through 16 for city, state, postal code and country,
            ' so it needs at least 17 elements; slots 4 to 12 are not used here.
            If pAddrAR IsNot Nothing Then
                If IsArray(pAddrAR) Then
                    iAR = 0
                    iStr = pAddrAR(iAR)
                    QBSetVal(EmployeeAdd.EmployeeAddress.Addr1, iStr, False, False, False, "")
                    iAR = iAR + 1

                    iStr = pAddrAR(iAR)
                    QBSetVal(EmployeeAdd.EmployeeAddress.Addr2, iStr, False, False, False, "")
                    iAR = iAR + 1

                    iStr = pAddrAR(iAR)
                    QBSetVal(EmployeeAdd.EmployeeAddress.Addr3, iStr, False, False, False, "")
                    iAR = iAR + 1

                    iStr = pAddrAR(iAR)
                    QBSetVal(EmployeeAdd.EmployeeAddress.Addr4, iStr, False, False, False, "")
                    iAR = iAR + 1

                    QBSetVal(EmployeeAdd.EmployeeAddress.City, pAddrAR(13S), False, False, False, "")
                    QBSetVal(EmployeeAdd.EmployeeAddress.State, pAddrAR(14S), False, False, False, "")
                    QBSetVal(EmployeeAdd.EmployeeAddress.PostalCode, pAddrAR(15S), False, False, False, "")
                    QBSetVal(EmployeeAdd.EmployeeAddress.Country, pAddrAR(16S), False, False, False, "")
                End If
            End If
        End If

        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        Response = ResponseMsgSetC.ResponseList.GetAt(0)

        qbcf.StatusCode = Response.StatusCode
        qbcf.StatusMessage = Response.StatusMessage
        qbcf.StatusSeverity = Response.StatusSeverity

        Msg = "Status: Code = " & qbcf.StatusCode & ", Message = " & qbcf.StatusMessage & ", Severity = " & qbcf.StatusSeverity & vbCrLf
        ResponseType = Response.Type.GetValue()

        ' Codes 0 and 1 both count as success whatever the severity; anything above 1 is reported
        ' and the function returns False.
        If qbcf.StatusCode > 1 Then
            Msg = "Error Adding other name " & pName & vbCrLf & Msg
            DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Row & vbTab & pName & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
            ' retB is read after the dialog. A Cancel answer only changes the main form label, and
            ' the function still returns False.
            If retB = MsgBoxResult.Cancel Then aLanviToM.FormMain.lblMsg.Text = "Operation Canceled (ONAS03323)"
            Return False
        End If

        TheCountsAR(EmployeesAddedEn) = TheCountsAR(EmployeesAddedEn) + 1
        Return True

' On a runtime error with MyTesting set, execution breaks into the debugger and then retries the
' failing statement. Otherwise the error is reported, and the function ends returning its default
' False.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Expense Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If MyTesting Then Stop : Resume

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

    End Function

    ''' <summary>
    ''' Creates an employee from a check payee and sets PrintAs, not Name, to pName. First and last
    ''' names are derived from pName unless both pFName and pLName are given; only in that case is
    ''' pMName also applied. The address always comes from the module-level CheckAdd request, which
    ''' must be filled before this call.
    ''' </summary>
    Function EmployeeAddFromCheckSub(ByRef pName As String, Optional ByRef pFName As String = "", Optional ByRef pLName As String = "", Optional ByRef pMName As String = "", Optional ByRef pAddrAR As Object = Nothing) As Boolean
110: On Error GoTo ErrorHandler

        Dim iStr As String

        fnDebug("Employee Name Add From Check Sub Entered ", 5, False, True, True, False)

        QBOpen("", ENOpenMode.omDontCare, "", "")

        If pName = "" Then Return False

        RequestMsgSetC.ClearRequests()
        Dim EmployeeAdd As IEmployeeAdd = RequestMsgSetC.AppendEmployeeAddRq()

        'The property value should be set using the SetValue.
        EmployeeAdd.PrintAs.SetValue(pName)
        If pFName = "" Or pLName = "" Then
            ' Runs of spaces are collapsed in three passes (four, three, then two spaces to one),
            ' so "John   Smith" becomes "John Smith".
            iStr = Replace(Replace(Replace(pName, "    ", " "), "   ", " "), "  ", " ")
            ' sAR, sarCnt, sAR2 and sar2Cnt are shared module variables, so this overwrites
            ' whatever another routine left in them.
            sAR = Split(iStr, ","): sarCnt = UBound(sAR): sAR2 = Split(iStr, " "): sar2Cnt = UBound(sAR2)
            ' With a comma, the last segment is the first name and the first segment is the last
            ' name. "Smith, John" gives sAR = {"Smith", " John"} and sarCnt = 1, so FirstName =
            ' "John" and LastName = "Smith".
            If sarCnt > 0 Then
                EmployeeAdd.FirstName.SetValue(Trim(sAR(sarCnt)))
                EmployeeAdd.LastName.SetValue(sAR(0))
            Else
                ' Without a comma, the first word is the first name and the rejoined rest is the
                ' last name. "John Paul Smith" gives FirstName "John" and LastName "Paul Smith"; a
                ' single word leaves LastName empty.
                EmployeeAdd.FirstName.SetValue(sAR2(0))
                sAR2(0) = ""
                iStr = Trim(Join(sAR2, " "))
                EmployeeAdd.LastName.SetValue(iStr)
            End If
        Else
            QBSetVal(EmployeeAdd.FirstName, pFName, False, False, False, "")
            QBSetVal(EmployeeAdd.LastName, pLName, False, False, False, "")
            QBSetVal(EmployeeAdd.MiddleName, pMName, False, False, False, "")
        End If
        If CheckAdd.Address IsNot Nothing Then
            QBGetVal(CheckAdd.Address.Addr1, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr1, iStr, False, False, False, "")
            QBGetVal(CheckAdd.Address.Addr2, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr2, iStr, False, False, False, "")
            QBGetVal(CheckAdd.Address.Addr3, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr3, iStr, False, False, False, "")
            QBGetVal(CheckAdd.Address.Addr4, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Addr4, iStr, False, False, False, "")
            QBGetVal(CheckAdd.Address.City, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.City, iStr, False, False, False, "")
            QBGetVal(CheckAdd.Address.State, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.State, iStr, False, False, False, "")
            QBGetVal(CheckAdd.Address.PostalCode, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.PostalCode, iStr, False, False, False, "")
            QBGetVal(CheckAdd.Address.Country, iStr, False, False, False)
            QBSetVal(EmployeeAdd.EmployeeAddress.Country, iStr, False, False, False, "")
        End If

        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        Response = ResponseMsgSetC.ResponseList.GetAt(0)

        qbcf.StatusCode = Response.StatusCode
        qbcf.StatusMessage = Response.StatusMessage
        qbcf.StatusSeverity = Response.StatusSeverity

        Msg = "Status: Code = " & qbcf.StatusCode & ", Message = " & qbcf.StatusMessage & ", Severity = " & qbcf.StatusSeverity & vbCrLf
        ResponseType = Response.Type.GetValue()

        ' Unlike EmployeeAddSub, a code above 1 counts as a failure only when severity is "Error".
        ' Responses with other severities still count as added and return True.
        If qbcf.StatusCode > 1 And qbcf.StatusSeverity = "Error" Then
            Msg = "Error Adding Employee name " & pName & vbCrLf & Msg
            DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Row & vbTab & pName & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
            If retB = MsgBoxResult.Cancel Then aLanviToM.FormMain.lblMsg.Text = "Operation Canceled (ONAS03323)"
            Return False
        End If

        TheCountsAR(EmployeesAddedEn) = TheCountsAR(EmployeesAddedEn) + 1

        ' The returned record is kept in the shared EmployeeRet, so callers can read the created
        ' employee after a True result.
        EmployeeRet = Response.Detail

        Return True

' Works like EmployeeAddSub's handler, but the dialog offers Cancel and a Cancel answer is shown
' on the main form label; the function returns its default False.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Employee Add From Check Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If MyTesting Then Stop : Resume

        DoErrorsNoReturnCancel(Msg, "ERROR" & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
        If retB = MsgBoxResult.Cancel Then aLanviToM.FormMain.lblMsg.Text = "Cancelled (EAS004193) " & Msg

    End Function

End Module
