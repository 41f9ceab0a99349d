' Adds customers to QuickBooks through a QBFC request set, taking a colon-separated full name and
' first creating any missing parent levels by calling itself recursively. Each request carries the
' last name segment, a parent reference, a bill address copied from the current check and a resale
' number. A duplicate-name reply can be retried once with a "-C" suffix when AutoInc is set, or
' else resolved by querying the existing customer. Renamed parent names travel back up the
' recursion through a static array indexed by a static depth counter, which each call raises on
' entry and lowers on exit. A second routine adds a missing name as the kind chosen on the
' settings form.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Data
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Partial Module qbCommon

    ''' <summary>
    ''' Returns True when the add succeeds or a duplicate is found by query. pOutNewName and
    ''' pOutListID hand a renamed full name and the new ListID back to the caller, which is this
    ''' function itself when it adds a parent.
    ''' </summary>
    Function CustomerAddFromCheckSub(ByRef pName As Object, Optional ByVal pParent As Object = "", Optional ByRef pOutNewName As Object = Nothing, Optional ByRef pOutListID As Object = Nothing) As Boolean
        Dim mRet As Boolean = False, mLen As Short, mI As Short, mWk As String, mWk1 As String
        Dim mf1 As Object = False, mName As String, mParent As String = ""
        ModName = "Customer Add Sub Com Hdr" '2.1.15
        Dim mFlds() As String, mFld As String, mHit As Boolean = False
        ' Clearing the out ListID up front means a failed add hands back an empty string rather
        ' than whatever the caller passed in.
        If IsNothing(pOutListID) = False Then pOutListID = ""
        WhereAT = ModName
        QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", "")
        fnDebug("Customer Add Sub Com Hdr Entered Name/parent=" & pName & "/" & pParent)
        ' Arr and SomeIndex are Static, so every call shares them, recursive ones included.
        ' SomeIndex is the nesting depth, and Arr(depth-1) receives the final full name of the
        ' parent added one level down.
        Static Arr(0 To 10) As String : Static SomeIndex As Short
        With FormMain
        mParent = ""
        mName = pName
        mWk = mName
        ' For "Acme:East:Smith", mFlds has three parts, iFlds is 2 and mFld is "Smith".
        mFlds = Split(mWk, ":") : iFlds = UBound(mFlds)
        ' A blank name splits to a single empty element. It returns here before SomeIndex is
        ' raised, so no bump back is needed.
        If iFlds < 0 OrElse Trim(mWk) = "" Then msg = "Blank row # " & InCnt : DoErrorsNoReturn(msg, "WARNING" & vbTab & InCnt & vbTab & msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, True, True) : Return mRet
        mFld = mFlds(iFlds)
        SomeIndex = SomeIndex + 1
        If iFlds > 0 Then
            ' Scanning backward finds the last colon. For "Acme:East:Smith" the loop stops with mI
            ' at 10, so mParent is "Acme:East".
            mLen = Len(mWk) : For mI = mLen To 1 Step -1
                If Mid(mWk, mI, 1) = ":" Then Exit For ' Look for :
            Next mI : mParent = Left(mWk, mI - 1)
            If CustomerQuerySub(, mParent, msg, CustomerCollection, False, Nothing, Nothing, Nothing, "", "", "", "", "", "", True, 500, CustNdx, False) = False Then
                fnDebug("Customer add sub com hdr, Adding parent=" & mParent)
                ' On failure the depth counter is reset to zero and the function returns without
                ' reaching the decrement at the end.
                If CustomerAddFromCheckSub(mParent, , Arr(SomeIndex - 1)) = False Then SomeIndex = 0 : Return False
                ' When the parent add was renamed, Arr holds its new full name (for example
                ' "Acme-C"), and that becomes the parent reference for this level.
                If Arr(SomeIndex - 1) = "" Then mName = Trim(mFlds(SomeIndex - 1)) Else mName = Arr(SomeIndex - 1) : If mParent <> "" Then mParent = Arr(SomeIndex - 1)
                mI = mI
            Else : fnDebug("Customer add sub com hdr, parent found=" & mParent) ' exists so use it
            End If
        ElseIf iFlds = 0 Then
            mParent = "" : mName = Trim(mFlds(iFlds))
        End If
        'endhdr
        mName = mFld

        RequestMsgSetC.ClearRequests()
        RequestMsgSetC.Attributes.OnError = 0 'stop if errors
        On Error GoTo ErrorH

        fnDebug("Customer Add Sub Com Hdr Name/parent=" & pName & "/" & mParent)
        CustomerAdd = RequestMsgSetC.AppendCustomerAddRq
        QBSetVal(CustomerAdd.Name, mName, False)
        QBSetVal(CustomerAdd.ParentRef.FullName, mParent)
        ' With no parent this gives a leading colon, for example ":Smith".
        ReturnedFullName = mParent & ":" & mName '2.1.31
        ' The address is copied only when the check object has one. Each field is read into mWk
        ' and then written to the matching bill address field.
        If IsNothing(CheckAdd.Address) = False Then '2.1.7
            QBGetVal(CheckAdd.Address.Addr1, mWk, False, False)
            QBSetVal(CustomerAdd.BillAddress.Addr1, mWk, False) '2.1.1
            QBGetVal(CheckAdd.Address.Addr2, mWk)
            QBSetVal(CustomerAdd.BillAddress.Addr2, mWk, False)
            QBGetVal(CheckAdd.Address.Addr3, mWk, False)
            QBSetVal(CustomerAdd.BillAddress.Addr3, mWk, False)
            QBGetVal(CheckAdd.Address.Addr4, mWk, False)
            QBSetVal(CustomerAdd.BillAddress.Addr4, mWk, False)
            QBGetVal(CheckAdd.Address.City, mWk)
            QBSetVal(CustomerAdd.BillAddress.City, mWk, False) '2.1.2
            QBGetVal(CheckAdd.Address.State, mWk, False)
            QBSetVal(CustomerAdd.BillAddress.State, mWk, False)
            QBGetVal(CheckAdd.Address.PostalCode, mWk, False) '(4
            QBSetVal(CustomerAdd.BillAddress.PostalCode, mWk, False) '2.1.2)
            QBGetVal(CheckAdd.Address.Country, mWk)
            QBSetVal(CustomerAdd.BillAddress.Country, mWk, False)
        End If
        GetIfThereEither(mWk, 87, False, , , , False) '2.1.4
        QBSetVal(CustomerAdd.ResaleNumber, mWk, False)

        ' ListID is cleared before sending so the exit step can tell whether it still needs
        ' filling from the returned record. It is also the value the suffix retry passes out as
        ' pOutListID, so that value is empty.
        ListID = ""

DoAgain:
        ' DoAgain is the retry point: after the name is changed in place, the same request set is
        ' sent again.
        ResponseMsgSetC = QBSessionManager.DoRequests(RequestMsgSetC)
        Response = ResponseMsgSetC.ResponseList.GetAt(0)
        msg = "Status: Code = " & Response.StatusCode _
        & ", Message = " & Response.StatusMessage _
        & ", Severity = " & Response.StatusSeverity _
        & ", Rec#=" & InCnt & vbCrLf
        StatusCode = Response.StatusCode
        StatusMessage = Response.StatusMessage
        CustomerRet = Response.Detail
        fnDebug("Customer Add Sub Com Hdr Completed " & StatusCode & " " & StatusMessage)
        ' Codes 0 and 1 both go to Yes as success. Anything higher is logged along with both XML
        ' messages.
        If Response.StatusCode > 1 Then
            fnDebug(msg)
            fnDebug("ResponseXML " & ResponseMsgSetC.ToXMLString)
            fnDebug("RequestXML " & RequestMsgSetC.ToXMLString)
            retB = MsgBoxResult.Yes
            ' Only a 3100 reply whose message contains "ALREADY IN" counts as a duplicate; every
            ' other failure goes to NotY.
            If StatusCode = 3100 And InStr(UCase(StatusMessage), "ALREADY IN") > 0 Then
                mName = CustomerAdd.Name.GetValue()
                fnDebug("Customer Add Sub Com Hdr Already in Use mName=" & mName)
                ' mHit limits the suffix to one retry. If "Smith-C" is taken too, or AutoInc is
                ' off, control falls through to the lookup of the existing customer.
                If My.Settings.AutoInc And mHit = False Then
                    mHit = True
                    ' For example, "Smith" under "Acme" becomes "Smith-C", and the caller is given
                    ' "Acme:Smith-C".
                    mName = mName & "-C"
                    mWk1 = mName
                    If mParent <> "" Then mWk1 = mParent & ":" & mName
                    If IsNothing(pOutNewName) = False Then pOutNewName = mWk1
                    If IsNothing(pOutListID) = False Then pOutListID = ListID
                    CustomerAdd.Name.SetValue(mName)
                    GoTo DoAgain
                End If
            Else : GoTo NotY
            End If
        Else : GoTo Yes
        End If


        ' The lookup key is the parent full name read back from the request plus the name, for
        ' example "Acme:Smith-C" after a failed retry.
        If IsNothing(CustomerAdd.ParentRef) = False Then QBGetValFN(CustomerAdd.ParentRef, mParent, False) : fnDebug("Customer Add Sub Com Hdr Already in Use ParentName=" & mParent)
        If Len(mParent) > 0 Then
            mWk = mParent & ":" & mName
        Else : mWk = mName
        End If
        fnDebug("Customer Add Sub Com Doing Query for mWk=" & mWk)
        ' If the duplicate cannot be found either, the error is reported and the function exits
        ' with False.
        If CustomerQuerySub(, mWk, , CustomerCollection, False, Nothing, Nothing, Nothing, , , , , , , True, 500, CustNdx, False) = False Then
            msg = "Customer could not be added - Customer add sub ComHdr Query not found rec=" & InCnt & " cust=" & mWk & vbCrLf
            fnDebug(RequestMsgSetC.ToXMLString)
            fnDebug(ResponseMsgSetC.ToXMLString)
            DoErrorsNoReturn(msg, "ERROR" & vbTab & InCnt & vbTab & mWk & msg, "Click YES to continue, NO to terminate", vbYesNo, 7, False, True, False)
            GoTo ExitOut
        End If
        ListID = CustomerRet.ListID.GetValue()
        EditSequence = CustomerRet.EditSequence.GetValue()
        CustomerRetList = Response.Detail
        CustomerRet = CustomerRetList.GetAt(0)
        mf1 = True
        ListID = CustomerRet.ListID.GetValue()
        EditSequence = CustomerRet.EditSequence.GetValue()
        GoTo AfterNotY
NotY:
        msg = "Customer " & pName & vbCrLf & msg
        ' The first column holds the current error text, or WARNING when the status message names
        ' a duplicate.
        mWk = ErrorToString
        If InStr(UCase(StatusMessage), "ALREADY IN") > 0 Then mWk = "WARNING"
        DoErrorsNoReturn(msg, mWk & vbTab & pName & vbTab & msg, "Click YES to continue, NO to terminate", vbYesNo, 7)
AfterNotY:
        GoTo ExitIt
Yes:
        mf1 = True
        WhereAT = "Customer Collection"
        CustomerRet = Response.Detail
        If IsNothing(pOutListID) = False Then
            pOutListID = CustomerRet.ListID.GetValue()
        End If
        ' The collection add runs under Resume Next, so a collection error does not stop the count
        ' of a customer QuickBooks already created.
        On Error Resume Next
        CustomerCollection.Add(CustomerRet)
        TheCountsAR(CustomersAddedEn) = TheCountsAR(CustomersAddedEn) + 1
        On Error GoTo ErrorH
AfterCustomerCollection:
        WhereAT = "After Customer Collection"
ExitIt:
        ' ListID and EditSequence are taken from the returned record only when no earlier step set
        ' ListID.
        If Len(ListID) = 0 AndAlso IsNothing(CustomerRet) = False Then ListID = CustomerRet.ListID.GetValue() : EditSequence = CustomerRet.EditSequence.GetValue()
ExitOut:
        ' On exit without a suffix retry, a supplied out name is replaced by Arr(0), which is
        ' filled only by a nested parent add.
        If IsNothing(pOutNewName) = False AndAlso mHit = False Then pOutNewName = Arr(0)
        ' Each path that raised SomeIndex and reaches here lowers it again, so Arr indexes stay
        ' aligned for the caller one level up.
        SomeIndex -= 1 'bump back
        Return mf1
ErrorH:
        ' Here is the standard error handling routine in its simplest form.
        Erd = Err.Description : Ern = Err.Number : msg = "Customer Add Sub iif err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' Fields the SDK version does not support are skipped by resuming at the next statement.
        If Ern = qbErrFldNotSupported Then Resume Next
        fnDebug(msg)
        ' A failure during the collection add clears the collection and refills it with the
        ' response detail. Execution then resumes after the collection step, so the exit steps
        ' still run.
        If WhereAT = "Customer Collection" Then 'asin vendor if error it may come back and clear
            CollectionClear(CustomerCollection) ' been having strange problem with included in collection.
            CustomerCollection.Add(Response.Detail)
            On Error GoTo 0
            Resume AfterCustomerCollection
        End If
        If Err.Number = qbErrNotInVer Then Resume Next
        If MyTesting Then Stop : Resume Next

        On Error GoTo 0
        MsgBox(msg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "LanviTo")
        CloseEnd()
        End With
        Return mRet
    End Function
    ''' <summary>
    ''' Adds a payee name that was not found, as the kind chosen on the settings form. It returns
    ''' False when the None option or no option is checked.
    ''' </summary>
    Function AddTheName(ByRef pName As String, ByRef pAddObj As Object) As Boolean ' we want to add the missing name and then try what are you doing.
        fnDebug("Add The Name Entered " & pName, 5, False, True, True, False)
        With frmSettings
            If .optAddIfErrNone.Checked Then
            ElseIf .optAddIfErrOther.Checked Then
                ' The other-name, vendor and employee branches each raise their own added counter
                ' on success; the customer branch raises none here.
                AddTheName = OtherNameAddSub(pName, pAddObj, Nothing, "", "", "", "", "", "", "", "", "", "", "", "") : If AddTheName Then TheCountsAR(OtherNmAddedEn) = TheCountsAR(OtherNmAddedEn) + 1
            ElseIf .optAddIfErrVendor.Checked Then
                AddTheName = VendorAddSub(pName, pAddObj, Nothing, "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", Nothing, "", "", "", "", "", "") : If AddTheName Then TheCountsAR(VendorsAddedEn) = TheCountsAR(VendorsAddedEn) + 1
            ElseIf .optAddIfErrEmployee.Checked Then
                AddTheName = EmployeeAddSub(pName, pAddObj, Nothing, "", "", "", "", "", "", "", "") : If AddTheName Then TheCountsAR(EmployeesAddedEn) = TheCountsAR(EmployeesAddedEn) + 1
            ElseIf .optAddIfErrCustomer.Checked Then 'Added 7/26/17 1.8.8 - Hanle if customer may be first time.
                AddTheName = CustomerAddSub(pName, Nothing, Nothing, "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", Nothing, pAddObj, "", "", "", True)
            Else : fnDebug("Add The Name unknown type " & pName, 5, False, True, True, False)
            End If
        End With
    End Function

End Module
