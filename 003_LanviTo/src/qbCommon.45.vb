' Holds shared routines for the QuickBooks SDK (QBFC) layer: one keeps the three parallel vendor
' arrays sized, one unwraps the concrete item record from an item "OR" wrapper, and one builds and
' sends a single time-tracking add request. All three use the module-wide error fields Ern, Erd
' and Msg, and when MyTesting is on their handlers stop in the debugger and retry the failing
' statement.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC16
Partial Module qbCommon


    ''' <summary>
    ''' Keeps VendorNameAR, VendorListIDAR and VendorConfirmedAR the same size so an entry at index
    ''' pVal (or VendorNdx) fits. The result is set to True up front and no path sets it to False.
    ''' </summary>
    Public Function CheckVendorBounds(Optional ByRef pNew As Object = False, Optional ByRef pInitVal As Object = 500, Optional ByRef pIncrVal As Object = 100, Optional ByRef pVal As Object = Nothing, Optional ByRef pForceReDim As Object = False) As Boolean
        CheckVendorBounds = True
        On Error Resume Next
        ' Error 9 (subscript out of range) from UBound means the arrays were never dimensioned, so
        ' it is treated below like a fresh start rather than as a failure.
        Dim nNewBound = UBound(VendorNameAR)
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo L0
        If Ern = 9 Then

        ElseIf Ern <> 0 Then
            Err.Raise(Ern, "Check Vendor Bounds", Erd)
        End If
        Dim NdxCur As Integer = VendorNdx
        Dim NdxFill = VendorNdx
        ' A nonzero pVal becomes the index that must fit; a zero pVal leaves VendorNdx as that
        ' index.
        If IsNothing(pVal) = False Then
            If pVal <> 0 Then NdxFill = pVal
            NdxCur = pVal
        End If
        ' Starting fresh resets VendorNdx and sizes all three arrays to pInitVal, or to NdxFill when
        ' that is larger. With the default of 500 that gives indices 0 to 500, and any earlier contents are lost.
        If pNew Or Ern = 9 Then
            VendorNdx = 0
            nNewBound = pInitVal
            If NdxFill > nNewBound Then nNewBound = NdxFill

            ReDim VendorNameAR(nNewBound)
            ReDim VendorListIDAR(nNewBound)
            ReDim VendorConfirmedAR(nNewBound)
        Else
            ' In the growth step the new bound is VendorNdx plus pIncrVal. For example, with
            ' VendorNdx 500, pIncrVal 100 and UBound 500, NdxFill 500 reaches the bound, so the
            ' arrays grow to 600 and keep their contents.
            nNewBound = VendorNdx + pIncrVal
            If NdxFill >= UBound(VendorNameAR) Or pForceReDim Then 'this may not be necessary 2-13-04
                ' A forced resize sets the bound to NdxFill exactly, even when that is below
                ' VendorNdx + pIncrVal.
                If pForceReDim Or NdxFill > nNewBound Then nNewBound = NdxFill
                ReDim Preserve VendorNameAR(nNewBound)
                ReDim Preserve VendorListIDAR(nNewBound)
                ReDim Preserve VendorConfirmedAR(nNewBound)

            End If
        End If
        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Vendor Bounds Err=" & Ern & " " & Erd
        ' While testing, Resume re-runs the statement that raised the error. Otherwise the error
        ' is reported through DoErrorsNoReturn and the function ends.
        If MyTesting Then
            Stop
            Resume
        Else
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End If
    End Function
    ''' <summary>
    ''' Returns the typed item record inside an IORItemRet, chosen by its ortype. The type is also
    ''' written to pOutOrir, so the caller knows what to cast the returned Object to.
    ''' </summary>
    Public Function GetItemRetObjFromOrItemRet(ByRef pOrObj As IORItemRet, Optional ByRef pOutOrir As ENORItemRet = 0) As Object
        GetItemRetObjFromOrItemRet = Nothing
        On Error GoTo L0
        WhereAt = "GITTSFO starting"
        Dim bType As ENORItemRet
        bType = pOrObj.ortype
        If IsNothing(pOutOrir) = False Then pOutOrir = pOrObj.ortype
        Dim Xtra As Object = Nothing

        'Assign the itemresult
        Dim TestB = Nothing
        ' Any ortype not listed here leaves Xtra as Nothing, so the caller receives Nothing.
        Select Case bType
            Case ENORItemRet.orirItemInventoryRet
                Xtra = pOrObj.ItemInventoryRet
            Case ENORItemRet.orirItemInventoryAssemblyRet
                Xtra = pOrObj.ItemInventoryAssemblyRet
            Case ENORItemRet.orirItemNonInventoryRet
                Xtra = pOrObj.ItemNonInventoryRet
            Case ENORItemRet.orirItemServiceRet
                Xtra = pOrObj.ItemServiceRet
            Case ENORItemRet.orirItemSubtotalRet
                Xtra = pOrObj.ItemSubtotalRet
            Case ENORItemRet.orirItemSalesTaxRet
                Xtra = pOrObj.ItemSalesTaxRet
            Case ENORItemRet.orirItemSalesTaxGroupRet
                Xtra = pOrObj.ItemSalesTaxGroupRet
            Case ENORItemRet.orirItemPaymentRet
                Xtra = pOrObj.ItemPaymentRet
            Case ENORItemRet.orirItemGroupRet
                Xtra = pOrObj.ItemGroupRet

            Case ENORItemRet.orirItemOtherChargeRet
                Xtra = pOrObj.ItemOtherChargeRet

            Case ENORItemRet.orirItemDiscountRet
                Xtra = pOrObj.ItemDiscountRet

            Case ENORItemRet.orirItemFixedAssetRet
                Xtra = pOrObj.ItemFixedAssetRet
            Case Else
                TestB = True


        End Select
        If MyTesting Then
            If Xtra Is Nothing Then Stop
        End If
        GetItemRetObjFromOrItemRet = Xtra
        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Type String From Orir Err=" & Ern & " " & Erd & " " & WhereAt & " stack trace=" & Err.GetException.StackTrace
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
    ''' <summary>
    ''' Adds one time entry to QuickBooks and returns True only when qbDoRequest reports success.
    ''' pDurationAR must have at least four elements: the first three go to the duration value and a
    ''' nonzero fourth marks it negative.
    ''' </summary>
    Public Function TimeTrackingAddSub(ByRef pEntity As String, ByRef pItem As String, ByRef pDurationAR() As Short, ByRef pDate As String,
                                       Optional ByRef pRate As String = "",
                                       Optional ByRef pCust As String = "",
                                       Optional ByRef pClass As String = "", Optional ByRef pNotes As String = "",
                                       Optional ByRef pItemPayroll As String = "", Optional ByRef pBillableStatus As Object = "") As Boolean
        Dim DebugInfo = False 'turn on to get more details in eventlog.txt
        TimeTrackingAddSub = False
        Dim sDebug As String
        Dim ItemNdx As Short = 0
        Dim bStatus As String = ""
        On Error GoTo L1
        Dim req As ITimeTrackingAdd

        sDebug = "Time Tracking Add Sub Entered " : fnDebug(sDebug, 5, False, True, True, False)

        ' The session must be open before the request set is used. ClearRequests drops any request
        ' left over from an earlier call, so only this add is sent.
        QBOpen("", ENOpenMode.omDontCare, "", "")
        RequestMsgSetTT.ClearRequests()
        req = RequestMsgSetTT.AppendTimeTrackingAddRq
        QBSetValFN(req.ClassRef, pClass)
        QBSetValFN(req.CustomerRef, pCust)

        B = False
        ' For example, pDurationAR = {1, 30, 0, 0} gives a positive duration built from 1, 30 and
        ' 0. A fourth element of 1 would flag the same duration as negative.
        B = (pDurationAR(3) <> 0)
        req.Duration.SetValue((pDurationAR(0)), pDurationAR(1), pDurationAR(2), B)
        QBSetVal(req.EntityRef.FullName, pEntity, False, False, False, "")

        QBSetValFN(req.ItemServiceRef, pItem)
        QBSetVal(req.Notes, pNotes, False, False, False, "")
        QBSetValFN(req.PayrollItemWageRef, pItemPayroll)
        QBSetVal(req.Rate, pRate, False, False, False, "")

        QBSetVal(req.TxnDate, pDate, False, False, False, "")
        ' Only the first character of the billable status is used, so "Billable" and "B" give the
        ' same result.
        If pBillableStatus = "" Then
            'skip does not hurt
        Else
            bStatus = Left(pBillableStatus, 1)
            ' The QBOE path maps "0" and "N" to not billable and "H" to has been billed. Any other
            ' first character, including "B", gives billable.
            If QBCommonBoth.DoingQBOE Then
                If DebugInfo And MyTesting And IsNumeric(pBillableStatus) Then
                    req.BillableStatus.SetValue(CType(pBillableStatus, ENBillableStatus))
                Else
                    If bStatus = "0" Then
                        req.BillableStatus.SetValue(ENBillableStatus.bsNotBillable)
                    Else
                        ' A "2" takes its numeric value from the settings box
                        ' txtQBOETimeTrackHasBeenBilled when that box is filled. Otherwise the
                        ' caller's value is passed through as given.
                        If bStatus = "2" Then 'ENBillableStatus.bsHasBeenBilled
                            If frmSettingsBase.txtQBOETimeTrackHasBeenBilled.Text <> "" Then
                                req.BillableStatus.SetValue(CShort(frmSettingsBase.txtQBOETimeTrackHasBeenBilled.Text))
                            Else
                                req.BillableStatus.SetValue(pBillableStatus)

                            End If
                        Else
                            If bStatus = "N" Then
                                req.BillableStatus.SetValue(ENBillableStatus.bsNotBillable)
                            Else
                                If bStatus = "B" Then 'ENBillableStatus.bsBillable
                                    req.BillableStatus.SetValue(ENBillableStatus.bsBillable)
                                Else
                                    If bStatus = "H" Then
                                        req.BillableStatus.SetValue(ENBillableStatus.bsHasBeenBilled)
                                    Else
                                        req.BillableStatus.SetValue(ENBillableStatus.bsBillable)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' The non-QBOE path casts a numeric status straight to ENBillableStatus, so "1"
                ' becomes enum value 1. A first letter other than N, B or H sets no billable
                ' status at all.
                If IsNumeric(pBillableStatus) Then
                    req.BillableStatus.SetValue(CType(pBillableStatus, ENBillableStatus))
                Else
                    If bStatus = "N" Then
                        req.BillableStatus.SetValue(ENBillableStatus.bsNotBillable)
                    Else
                        If bStatus = "B" Then 'ENBillableStatus.bsBillable
                            req.BillableStatus.SetValue(ENBillableStatus.bsBillable)
                        Else
                            If bStatus = "H" Then
                                req.BillableStatus.SetValue(ENBillableStatus.bsHasBeenBilled)
                            Else
                            End If
                        End If
                    End If
                End If
            End If
        End If


        If qbDoRequest("Time Tracking Add", False, RequestMsgSetTT, ResponseMsgSetTT, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "") Then
            TimeTrackingAddSub = True
        End If

        sDebug = "Time Tracking Add Sub Exit " : fnDebug(sDebug, 5, False, True, True, False)

        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Time Tracking Add Sub err=" & Err.Number & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ' qbErrNotInVer resumes at the statement after the one that failed. This skips a field
        ' that the SDK version rejects and carries on building and sending the request; other
        ' errors go to DoErrorsNoReturn.
        If Ern = qbErrNotInVer Then Resume Next
        DoErrorsNoReturn(Msg, "ERROR", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
End Module
