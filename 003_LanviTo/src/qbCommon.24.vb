' Queries QuickBooks through QBFC for customer messages and vendors, turns item-return type codes
' into names, and checks whether an item name resolves to a supported quantity type. The non-QBOE
' query paths follow one pattern: open the session with QBOpen, clear a shared request set, append
' one query, run DoRequests, then copy each returned record into the caller's Collection and each
' name into a String array. Request and response sets, status fields and Msg are module-level
' state, so the last call's values stay visible afterwards. CheckRegItem relies on cached item
' arrays and ThisItemNdx rather than querying QuickBooks, unless lookup bypass is enabled.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC16
Imports BRIRORO

Partial Module qbCommon
    ''' <summary>
    ''' Returns True only when every response is either a success or one of the tolerated status
    ''' codes; any other status, or a missing response list, shows an error and returns False.
    ''' </summary>
    Public Function CustomerMsgQuerySub(Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR() As String = Nothing) As Boolean
        On Error GoTo ConvCustomerMsgQueryE
        Dim i As Integer
        Dim j As Short
        Dim CustomerMsgQuery As ICustomerMsgQuery
        Dim CustomerMsgRetList As ICustomerMsgRetList
        CustomerMsgQuerySub = False

        fnDebug("Customer Msg Query Sub entered", 5, False, True, True, False)
        If IsNothing(pCol) Then CollectionClear(pCol)
        ' Gives pAR a single slot so it can be resized and indexed below even when the caller
        ' passed nothing.
        If IsNothing(pAR) Then ReDim pAR(0)

        QBOpen("", ENOpenMode.omDontCare, "", "")
        ' The request set is shared, so earlier requests are cleared first; otherwise they would
        ' be sent again with this query.
        RequestMsgSet.ClearRequests()
        CustomerMsgQuery = RequestMsgSet.AppendCustomerMsgQueryRq()
        ResponseMsgSet = QBSessionManager.DoRequests(RequestMsgSet)
        ResponseList = ResponseMsgSet.ResponseList
        If ResponseList IsNot Nothing Then
            For i = 0 To ResponseList.Count - 1
                Response = ResponseList.GetAt(i)
                StatusCode = Response.StatusCode
                StatusMessage = Response.StatusMessage
                CustomerMsgRetList = Response.Detail
                If StatusCode = 0 Then
                    If Not IsNothing(pAR) Then
                        ' The array gets Count + 1 slots, so for three messages indexes 0 to 2
                        ' hold names and index 3 stays empty.
                        ReDim pAR(CustomerMsgRetList.Count)
                    End If
                    For j = 0 To CustomerMsgRetList.Count - 1
                        CustomerMsgRet = CustomerMsgRetList.GetAt(j)
                        pCol.Add(CustomerMsgRet)
                        If Not CustomerMsgRet.Name Is Nothing Then
                            pAR(j) = CustomerMsgRet.Name.GetValue
                        End If
                    Next
                ElseIf StatusCode = 1 Or StatusCode = 500 Or
                        (DoingQBOE And StatusCode = 1030) Then
                    ' Status 1, 500, and 1030 under QBOE are only logged and the loop carries on,
                    ' so the call can still succeed with pCol and pAR left empty.
                    fnDebug("Customer Msg Query " & ResponseMsgSet.ToXMLString(), 5, False, True, True, False)
                Else
                    Msg = "Bad response from Customer Msg Query - Unable to use CustomerMsgs"
                    fnDebug(Msg, 5, False, True, True, False)
                    fnDebug(RequestMsgSet.ToXMLString(), 5, False, True, True, False)
                    fnDebug(ResponseMsgSet.ToXMLString(), 5, False, True, True, False)
                    ' After logging both request and response XML, the function leaves with its
                    ' result still False.
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate",
                                vbYesNo, 7, False, False, True, False)
                    Exit Function
                End If
            Next
        Else
            Msg = "Customer Msg Query, Response is nothing"
            DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, "Click YES to continue, NO to terminate",
                        vbYesNo, 7, False, False, True, False)
            Exit Function
        End If
        fnDebug("Customer Msg Query Sub exit ", 5, False, True, True, False)
        CustomerMsgQuerySub = True
        Exit Function

ConvCustomerMsgQueryE:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Msg Query Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            ' In testing, Resume runs the failing statement again after the debugger stop.
            Resume
        End If
        ' Errors for a field or request the QuickBooks version lacks skip just the failing
        ' statement and carry on.
        If Ern = qbErrNotInVer Or Ern = qbErrFldNotSupported Then Resume Next
        DoErrorsNoReturnStdCancel(Msg, ErrorToString, "Click YES to continue, NO to terminate, Cancel to STOP ",
                    vbYesNoCancel, 7, False, False, True, 1, True)
    End Function
    'Added 20091210 QBOE needs to use v3
    Public Function VendorQuerySub(Optional ByRef pName As String = "",
                                   Optional ByRef pMatchCriterion As String = "",
                                   Optional ByRef pListID As String = "",
                                   Optional ByRef pActive As Object = 1,
                                   Optional ByRef pCol As Object = Nothing,
                                   Optional ByRef pAR() As String = Nothing,
                                   Optional ByRef pFromModDate As String = "",
                                   Optional ByRef pFromModTime As String = "",
                                   Optional ByRef pToModDate As String = "",
                                   Optional ByRef pToModTime As String = "",
                                   Optional ByRef pOutReason As String = "") As Boolean
        ' Under QBOE the work is handed to aQBCom with its own fixed arguments, so pMatchCriterion
        ' and the modified-date filters only take effect on the desktop path below.
        Dim dbg1 As String
        Dim VendorSupplied As Boolean
        Try
            dbg1 = "Vendor Query Sub Entered " & pName & "QBOE=" & DoingQBOE
            fnDebug(dbg1, 5, False, True, True, False)
            Dim Idx As Object
            Dim Reason As String
            If DoingQBOE Then
                VendorSupplied = aQBCom.VendorQuerySub(pName, "", pListID, 1, pCol, pAR, True, 100, "", "", "", "",
                                                       Nothing, "", "", False, True, "", "", Nothing, pOutReason)
            Else
                ' WhereAT records the stage reached.
                WhereAT = "VQS INIT"
                If Not IsNothing(pCol) Then CollectionClear(pCol)
                If Not IsNothing(pAR) Then ReDim pAR(0)
                QBOpen("", ENOpenMode.omDontCare, "", "")
                RequestMsgSetQ.ClearRequests()
                ' roeContinue makes QuickBooks keep processing the request set after an error
                ' instead of stopping at it.
                RequestMsgSetQ.Attributes.OnError = ENRqOnError.roeContinue
                VendorQuery = RequestMsgSetQ.AppendVendorQueryRq

                ' A ListID takes precedence over a name; only one of the two selects the vendor.
                If Len(pListID) > 0 Then
                    VendorQuery.ORVendorListQuery.ListIDList.Add(pListID)
                ElseIf Len(pName) > 0 Then
                    If Len(pMatchCriterion) > 0 Then
                        ' With a match criterion the name becomes a filter converted to a Short
                        ' code; without one it is treated as an exact full name.
                        VendorQuery.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.MatchCriterion.SetValue(CShort(pMatchCriterion))
                        VendorQuery.ORVendorListQuery.VendorListFilter.ORNameFilter.NameFilter.Name.SetValue(pName)
                    Else
                        VendorQuery.ORVendorListQuery.FullNameList.Add(pName)
                    End If
                End If

                ' Modified-date bounds are applied only when neither a name nor a ListID was
                ' given, because the filter is not combined with those lookups here.
                If Len(pName) = 0 And Len(pListID) = 0 Then
                    '21008_06_27 Handle time here
                    If Not IsNothing(pFromModTime) And pFromModTime <> "" Then
                        ' Joins the date part of pFromModDate with the time part of pFromModTime
                        ' into a yyyy-MM-dd HH:mm:ss string with two-digit fields before
                        ' converting it back to a date.
                        Dim SbldT As String = CStr(Year(pFromModDate)) & "-" & VB6.Format(Month(pFromModDate), "00") & "-" &
                            VB6.Format(Microsoft.VisualBasic.DateAndTime.Day(pFromModDate), "00") & " " &
                            VB6.Format(Hour(pFromModTime), "00") & ":" & VB6.Format(Minute(pFromModTime), "00") & ":" &
                            VB6.Format(Microsoft.VisualBasic.DateAndTime.Second(pFromModTime), "00")
                        VendorQuery.ORVendorListQuery.VendorListFilter.FromModifiedDate.SetValue(CDate(SbldT), False)
                    ElseIf pFromModDate <> "" Then
                        ' With no time given, the date string alone is passed, with the second
                        ' argument True instead of False.
                        VendorQuery.ORVendorListQuery.VendorListFilter.FromModifiedDate.SetValue(CDate(pFromModDate), True)
                    End If
                    If Not IsNothing(pToModTime) And pToModTime <> "" Then
                        Dim SbldT As String = CStr(Year(pToModDate)) & "-" & VB6.Format(Month(pToModDate), "00") & "-" &
                            VB6.Format(Microsoft.VisualBasic.DateAndTime.Day(pToModDate), "00") & " " &
                            VB6.Format(Hour(pToModTime), "00") & ":" & VB6.Format(Minute(pToModTime), "00") & ":" &
                            VB6.Format(Microsoft.VisualBasic.DateAndTime.Second(pToModTime), "00")
                        VendorQuery.ORVendorListQuery.VendorListFilter.ToModifiedDate.SetValue(CDate(SbldT), False)
                    ElseIf pToModDate <> "" Then
                        VendorQuery.ORVendorListQuery.VendorListFilter.ToModifiedDate.SetValue(CDate(pToModDate), True)
                    End If
                End If

                ResponseMsgSetQ = QBSessionManager.DoRequests(RequestMsgSetQ)
                ' Only one request was appended, so only the first response is read.
                Response = ResponseMsgSetQ.ResponseList.GetAt(0)
                StatusCode = Response.StatusCode
                StatusMessage = Response.StatusMessage
                StatusSeverity = Response.StatusSeverity
                Msg = "Custome Query Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf

                VendorRetList = Response.Detail
                If Not VendorRetList Is Nothing Then
                    ' The shared VendorCollection is emptied and refilled only when a result list
                    ' exists, so a reply without one leaves the previous vendors in place.
                    CollectionClear(QBCommonBoth.VendorCollection)

                    ' As with the customer messages, the array gets one slot more than the number
                    ' of vendors, leaving the last slot empty.
                    If Not IsNothing(pAR) Then ReDim pAR(VendorRetList.Count)
                    For Idx = 0 To VendorRetList.Count - 1
                        ' VendorSupplied becomes True only when at least one vendor comes back.
                        VendorSupplied = True
                        VendorRet = VendorRetList.GetAt(Idx)
                        QBCommonBoth.VendorCollection.Add(VendorRet)
                        Ern = 0
                        Erd = ""
                        Try
                        Catch ex As Exception
                            Reason = VendorRet.Name.GetValue()
                            If Not VendorRet.CompanyName Is Nothing Then Reason = VendorRet.CompanyName.GetValue()
                        End Try
                        Reason = VendorRet.Name.GetValue()
                        If Not IsNothing(pCol) Then pCol.Add(VendorRet)
                        If Not IsNothing(pAR) Then pAR(Idx) = Reason
                    Next
                Else
                End If
                ' A lookup by name returns here, so the exit log below is written only for other
                ' lookups.
                If Len(pName) > 0 Then Return VendorSupplied
            End If
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            ' The error text goes back to the caller through pOutReason, with any inner exception
            ' message appended.
            pOutReason = "Vendor Query Sub Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim Ln As String = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                    "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
        End Try
        ' After an exception the function still returns VendorSupplied, which can be True if
        ' vendors were read before the failure.
        dbg1 = "Vendor Query Sub exit " & VendorSupplied & " " & pOutReason
        fnDebug(dbg1, 5, False, True, True, False)
        Return VendorSupplied
    End Function
    ''' <summary>
    ''' Maps each listed ENORItemRet value to its return-type name, upper-cased when pUCase is True.
    ''' </summary>
    Public Function QBItemOrTypeToString(ByRef pType As Object, Optional ByRef pUCase As Boolean = False) As String
        QBItemOrTypeToString = ""
        Dim rtn As String
        Select Case pType
            Case ENORItemRet.orirItemInventoryRet
                rtn = "ItemInventoryRet"
            Case ENORItemRet.orirItemNonInventoryRet
                rtn = "ItemNonInventoryRet"
            Case ENORItemRet.orirItemGroupRet
                rtn = "ItemGroupRet"
            Case ENORItemRet.orirItemInventoryAssemblyRet
                rtn = "ItemInventoryAssemblyRet"
            Case ENORItemRet.orirItemServiceRet
                rtn = "ItemServiceRet"
            Case ENORItemRet.orirItemSalesTaxRet
                rtn = "ItemSalesTaxRet"
            Case ENORItemRet.orirItemSalesTaxGroupRet
                rtn = "ItemSalesTaxGroupRet"
            Case ENORItemRet.orirItemPaymentRet
                rtn = "ItemPaymentRet"
            Case ENORItemRet.orirItemDiscountRet
                rtn = "ItemDiscountRet"
            Case ENORItemRet.orirItemFixedAssetRet
                rtn = "ItemFixedAssetRet"
            Case ENORItemRet.orirItemOtherChargeRet
                rtn = "ItemOtherChargeRet"
            Case ENORItemRet.orirItemSubtotalRet
                rtn = "ItemSubtotalRet"
        End Select
        ' An unmatched pType leaves rtn unassigned, and that value, not the empty string set on
        ' the function name, is what Return gives back.
        If pUCase Then rtn = UCase(rtn)
        Return rtn
    End Function
    ''' <summary>
    ''' Returns a positive index when the item's type is one of SupQtyTypesAR, -4 when the check
    ''' finishes without such a match, and keeps -8 when it ends early or through the error handler.
    ''' </summary>
    Function CheckRegItem(ByRef pItem As String) As Integer
        CheckRegItem = -8
        Dim MyItem As String = UCase(pItem)
        ' The shared Item and UseItem are set with errors ignored, so a failed assignment never
        ' stops the check.
        On Error Resume Next
        Item = pItem
        UseItem = Item
        On Error GoTo ZZZERr
        Dim Idx As Integer
        Dim i As Integer

        ' ThisItemNdx above -1 means the item position is already known, so only its type is
        ' compared; Idx is still 0 on this path, so a match returns 1.
        If ThisItemNdx > -1 Then
            ' Look for matching item type
            For i = 0 To UBound(SupQtyTypesAR)
                ' Entries after the last used slot are empty, so the scan stops at the first empty
                ' string.
                If Len(SupQtyTypesAR(i)) = 0 Then Exit For ' After last entry and length will be zero
                If ItemXITypeAR(ThisItemNdx) = SupQtyTypesAR(i) Then
                    Return (Idx + 1)
                End If
            Next i
        Else
            ' Searches names without regard to case over the first ItemXndx entries; an item found
            ' at index 2 with a supported type returns 3.
            For Idx = 0 To ItemXndx - 1
                If MyItem = UCase(ItemXFNAR(Idx)) Then
                    ThisItemNdx = Idx
                    ' Look for matching item type
                    For i = 0 To UBound(SupQtyTypesAR)
                        If Len(SupQtyTypesAR(i)) = 0 Then Exit For ' After last entry and length will be zero
                        If ItemXITypeAR(Idx) = SupQtyTypesAR(i) Then
                            Return (Idx + 1)
                        End If
                    Next i
                    ' Only the first name match is considered; if its type is not supported the
                    ' search ends and ThisItemNdx keeps that index.
                    Exit For
                End If
            Next
            ' When bypass is on and the name was not in the cache, the item is queried directly
            ' and added to the arrays, but the result is still -4 here.
            If chkBypassItemQueryLogical AndAlso ThisItemNdx < 0 Then
                If pItem = "" Then
                    Msg = "Check Reg Item - pItem is blank err"
                    DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate",
                        vbYesNo, 7, True, False, True, 1, True)

                Else
                    'Quick look no Adds
                    Dim ItemRet As IORItemRet
                    Dim ItemInfo As Object = Nothing
                    If ItemQuerySub(pItem, "", "", "", "", "", "", ItemInfo, Nothing, ItemRet, "", False, "", "", "", "", True, 100, Nothing, True, False, "") Then
                        If Not AddItemToAR(pItem, ItemRet, ItemInfo, -1, False, -99999) Then
                            ' A Cancel answer from a failed add leaves the result at -8.
                            If retB = MsgBoxResult.Cancel Then Exit Function
                        End If
                    End If
                End If
            End If
        End If
        CheckRegItem = -4

        Exit Function
' In testing, Resume re-runs the failing statement; otherwise the error is shown and the function
' returns -8.
ZZZERr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Item Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg,
                    "Click YES to continue, NO to terminate", vbYesNo, 7, False, False, True, False)
    End Function
End Module
