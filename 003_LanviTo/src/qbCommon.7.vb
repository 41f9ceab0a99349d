Option Strict Off
Option Explicit On
Imports System
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports Microsoft.Win32
Imports Interop

Partial Module qbCommon

    ''' <summary>
    ''' Scans only the first request in pRequestMsgSet. It returns True once the scan finishes,
    ''' whether or not a line matched. It returns False for an unknown response type, when a line
    ''' exposes none of the known line-add members, or on an unhandled error.
    ''' </summary>
    Public Function GetItemData4Name(ByVal pItem As String, ByRef pRequestMsgSet As QBFC16.IMsgSetRequest, ByRef pResponse As QBFC16.IResponse) As Boolean
        '=======================================================================================
        'Purpose   :  Go thru the returned list of Line Items in a Iinvoicerequest and place 
        '             appropriate data in the global vars
        'Pass000   :  pitem - the name of the item
        '             pRequestMsgSet - variant obj
        '             presponse
        'Called From: qbGetData
        'Primary Use: nothing returned as the data is placed in Global vars
        '=========================================================================================
        On Error GoTo GetItemData4NameErr
        ' These are cleared first so that when no line matches, callers see empty strings rather
        ' than values left from an earlier item.
        PriceStr = ""
        CostStr = ""
        LineAmtStr = ""
        Dim RespType As String = pResponse.Type.GetAsString
        Dim IDR As QBFC16.IInvoiceAdd
        Dim RESCount As Short
        Dim RES
        ' Late-bound on purpose, so each branch below can read the line-list property that matches
        ' its own transaction type.
        Dim RetList As Object = pRequestMsgSet.RequestList.GetAt(0).Detail
        Dim w
        Dim ORItemLineAddList As QBFC16.IORInvoiceLineAddList
        If Left(RespType, 1) = "I" And Left(RespType, 5) <> "ItemR" Then
            IDR = pRequestMsgSet.RequestList.GetAt(0).Detail
            ORItemLineAddList = RetList.ORInvoiceLineAddList
            w = RetList.ORInvoiceLineAddList

        ElseIf Left(RespType, 1) = "E" Then '  estimate 
            w = RetList.OREstimateLineAddList


        ElseIf Left(RespType, 6) = "SalesR" Then
            w = RetList.ORSalesReceiptLineAddList

        ElseIf Left(RespType, 6) = "SalesO" Then   ''SalesOrder
            w = RetList.ORSalesOrderLineAddList

        ElseIf Left(RespType, 1) = "P" Then '  purchase order
            w = RetList.ORPurchaseOrderLineAddList


        ElseIf Left(RespType, 5) = "BillP" Then
            w = RetList.ORItemLineAddList
        ElseIf Left(RespType, 4) = "Bill" Then
            w = RetList.ORItemLineAddList
        ElseIf Left(RespType, 5) = "ItemR" Then ' Item Receipt  
            w = RetList.ORItemLineAddList
        ElseIf Left(RespType, 5) = "Check" Then
            w = RetList.ORItemLineAddList
        Else
            RESCount = RESCount ' BreakPoint opportunity
            Msg = "Invalid Type in Get Item data 4 Name" & RespType
            fnDebug(Msg, 5, False, True, True, False)
            Exit Function
        End If
        ' RESloop is a Short, so a request with more than 32767 lines would overflow the loop
        ' counter.
        RESCount = w.count
        Dim RESloop As Short
        For RESloop = 0 To w.count - 1
            RES = w.GetAt(RESloop)

            Dim MyItemLineAdd
            MyItemLineAdd = Nothing
            ' While each property is probed, a member that the line type lacks raises an error
            ' that is skipped. MyItemLineAdd then stays Nothing and the next candidate is tried,
            ' and the first non-Nothing one wins.
            On Error Resume Next
            If MyItemLineAdd Is Nothing Then MyItemLineAdd = RES.InvoiceLineAdd
            If MyItemLineAdd Is Nothing Then MyItemLineAdd = RES.SalesOrderLineAdd
            If MyItemLineAdd Is Nothing Then MyItemLineAdd = RES.SalesReceiptLineAdd
            If MyItemLineAdd Is Nothing Then MyItemLineAdd = RES.EstimateLineAdd
            If MyItemLineAdd Is Nothing Then MyItemLineAdd = RES.PurchaseOrderLineAdd
            If MyItemLineAdd Is Nothing Then MyItemLineAdd = RES.ItemLineAdd
            ' A line with none of these members ends the scan and returns False, without logging.
            If MyItemLineAdd Is Nothing Then Exit Function
            On Error GoTo GetItemData4NameErr

            ' From here RespType holds the item's full name, not the response type. The type
            ' dispatch above has already run, so nothing after this point may rely on the old
            ' value.
            QBGetValFN(MyItemLineAdd.ItemRef, RespType, False, False)
            Dim Uitem As String
            Uitem = UCase(pItem)
            ' The comparison ignores case, and only the first matching line is read, because of
            ' the Exit For.
            If UCase(RespType) = Uitem Then
                RESCount = RESCount    '' break point opportunity
                QBGetVal(MyItemLineAdd.Desc, Desc, False, False, False)
                QBGetVal(MyItemLineAdd.OrRatePriceLevel.Rate, PriceStr, False, False, False)
                QBGetVal(MyItemLineAdd.Cost, CostStr, False, False, False)
                QBGetValFN(MyItemLineAdd.ClassRef, ClassName, False, False) ''20100329
                Exit For
            End If
        Next
        RESCount = RESCount
        GetItemData4Name = True
        Exit Function

GetItemData4NameErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Data 4 Name Err=" & Ern & " " & Erd
        ' Error 438 means the object lacks that property or method. Resuming at the next statement
        ' leaves that one target unchanged and carries on with the rest.
        If Ern = qbErrFldNotSupported Then Resume Next
        ' In testing, execution stops in the debugger and Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Item could not be added due to an internal error" & vbCrLf & vbCrLf & Msg
        fnDebug(Msg, 5, False, True, True, False)
        Exit Function
    End Function

    ''' <summary>
    ''' Returns True on success or status 530. pReportErr is not read.
    ''' </summary>
    Public Function PaymentMethodAddSub(ByVal pName, Optional ByRef pReportErr = True) As Boolean

        On Error GoTo PaymentMethodAddSubHdrErr

        Dim MyAccount As String = ""
        Dim MyOpenMode As QBFC16.ENOpenMode = QBFC16.ENOpenMode.omDontCare
        Dim MyAppID As String = ""
        Dim MyAppName As String = ""
        QBOpen(MyAccount, MyOpenMode, MyAppID, MyAppName)

        RequestMsgSetX.ClearRequests()
        ' roeContinue asks the SDK to keep processing the remaining requests in the set after one
        ' fails.
        RequestMsgSetX.Attributes.OnError = QBFC16.ENRqOnError.roeContinue 'ER20131112
        PaymentMethodAdd = RequestMsgSetX.AppendPaymentMethodAddRq()
        PaymentMethodAdd.Name.SetValue(pName)
        ResponseMsgSetX = QBSessionManager.DoRequests(RequestMsgSetX)
        Response = ResponseMsgSetX.ResponseList.GetAt(0)
        ' retB stays 6 unless a failing status replaces it with the status code.
        retB = MsgBoxResult.Yes

        ' Status 530 is accepted the same as 0. Status 1 matches neither branch, so it also falls
        ' through to the success path.
        If Response.StatusCode = 0 Or Response.StatusCode = 530 Then
            '' ok
        ElseIf Response.StatusCode > 1 Then
            Msg = "PaymentMethod Add Status: Code = " & Response.StatusCode & ", Message = " & Response.StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf & "Rec#=" & InCntWorkingOn & vbCrLf
            ErrorMsgProcessing.DoErrorsNoReturnStd(Msg, "WARNING", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)
            retB = Response.StatusCode
            fnDebug(Msg, 5, False, True, True, False)
            Exit Function
        End If

        If Not Response Is Nothing Then
            PaymentMethodRet = Response.Detail
            ' The new record is cached only when the shared collection has already been created.
            If Not QBCommonBoth.PaymentMethodCollection Is Nothing Then
                QBCommonBoth.PaymentMethodCollection.Add(PaymentMethodRet)
            End If
        End If

        ' This counter is incremented for status 530 as well as for 0.
        TheCountsAR(PaymentMethodAddedEn) = TheCountsAR(PaymentMethodAddedEn) + 1 '20100901

        PaymentMethodAddSub = True
        Exit Function

PaymentMethodAddSubHdrErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "PaymentMethod Add Sub Com Hdr Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        ' Errors of this kind are logged, and execution resumes at the next statement instead of
        ' aborting the add.
        If Ern = qbErrNotInVer Then
            fnDebug(Msg & " resume next", 5, False, True, True, False) ''
            Resume Next
        End If

        If MyTesting Then
            Stop
            Resume
        End If

        ' After the dialog, the function returns False.
        ErrorMsgProcessing.DoErrorsNoReturnStd(Msg, "WARNING", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)

    End Function
    Public Function ShipMethodAddSub(ByVal pName) As Boolean

        On Error GoTo ShipMethodAddSubHdrErr

        Dim MyAccount As String = ""
        Dim MyOpenMode As QBFC16.ENOpenMode = QBFC16.ENOpenMode.omDontCare
        Dim MyAppID As String = ""
        Dim MyAppName As String = ""
        QBOpen(MyAccount, MyOpenMode, MyAppID, MyAppName)


        '''9/11/09
        RequestMsgSetI.ClearRequests()
        ShipMethodAdd = RequestMsgSetI.AppendShipMethodAddRq()
        QBSetVal(ShipMethodAdd.Name, pName, False, False, False, "")

        If qbDoRequest("Ship Methodadd", False, RequestMsgSetI, ResponseMsgSetI, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "") Then

            ShipMethodAddSub = True
            ' Detail is read from the module-level Response, not from ResponseMsgSetI directly.
            ShipMethodRet = Response.Detail
            If Not ShipMethodCollection Is Nothing Then
                ShipMethodCollection.Add(ShipMethodRet)
            End If

        End If
        Exit Function

ShipMethodAddSubHdrErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Ship Method Add Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If Ern = qbErrNotInVer Then
            fnDebug(Msg & " resume next", 5, False, True, True, False)
            Resume Next
        End If

        If MyTesting Then
            Stop
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturnStd(Msg, "WARNING", "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True)

    End Function
    ''' <summary>
    ''' The result is True on success and Nothing otherwise, including empty pData, so callers
    ''' should test it with = True.
    ''' </summary>
    Public Function DataExtModListSub(ByVal pField As Object, ByRef pData As Object, ByRef pListID As Object, _
                                    Optional ByRef pType As Object = 1, _
                                    Optional ByRef pOwner As Object = "0", _
                                    Optional ByRef pDoAddIfFails As Boolean = False) As Object
        ' Func to mod a ExtData field for a defined list obj
        '
        ' pDoAddIfFails is set to true value to do a add if the mod fails (due to no record)
        '

        Dim My_ex As Integer ' Msgbox Return code put here just to make it easier to read the code 
        Dim My_Desc As String ' Msgbox Error description for debug when ny is hit

        ' Empty data sends nothing and leaves the result as Nothing.
        If Len(pData) = 0 Then Exit Function
        Dim MyAccount As String = ""
        Dim MyOpenMode As QBFC16.ENOpenMode = QBFC16.ENOpenMode.omDontCare
        Dim MyAppID As String = ""
        Dim MyAppName As String = ""
        QBOpen(MyAccount, MyOpenMode, MyAppID, MyAppName)

        ' RequestMsgSetDE is shared by all three DataExt functions. Clearing it keeps an earlier
        ' DataExt request from being resent with this one.
        RequestMsgSetDE.ClearRequests()
        Dim DataExtAdd As QBFC16.IDataExtMod
        DataExtAdd = RequestMsgSetDE.AppendDataExtModRq()
        DataExtAdd.OwnerID.SetValue(pOwner)
        DataExtAdd.DataExtName.SetValue(pField)
        DataExtAdd.ORListTxn.ListDataExt.ListObjRef.ListID.SetValue(pListID)

        DataExtAdd.ORListTxn.ListDataExt.ListDataExtType.SetValue(pType)

        DataExtAdd.DataExtValue.SetValue(pData)

        If Not qbDoRequest("Data Ext Mod", False, RequestMsgSetDE, ResponseMsgSetDE, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "") Then
            ' Once the connection reports that the program is not running, the fallback add is
            ' skipped, since it would also have to connect.
            If retB = qbcON_QB_NOT_RUNNING Then ''      2 set by qbConnectQBSS
                Exit Function
            End If
            If pDoAddIfFails = True Then
                ' False is passed for pDoModIfFails so the add cannot call back into this mod,
                ' which keeps the two functions from recursing into each other.
                If DataExtAddListSub(pField, pData, pListID, pType, pOwner, False) = True Then
                    DataExtModListSub = True
                Else
                    If retB = qbcON_QB_NOT_RUNNING Then Exit Function ''      2 set only by qbConnectQBSS
                    DataExtModListSub = False
                    Exit Function
                End If
            End If
        Else
            DataExtModListSub = True
        End If
    End Function
    ''' <summary>
    ''' This mirrors DataExtModListSub. The result is True on success and Nothing or False
    ''' otherwise.
    ''' </summary>
    Public Function DataExtAddListSub(ByVal pField As Object, ByRef pData As Object, ByRef pListID As Object, _
                                    Optional ByRef pType As Object = 1, _
                                    Optional ByRef pOwner As Object = "0", _
                                    Optional ByRef pDoModIfFails As Boolean = False) As Object
        ' Func to add a ExtData field for a defined list obj
        '
        ' pDoModIfFails is set to true value to do a mod if the add fails
        '

        Dim My_ex As Integer ' Msgbox Return code put here just to make it easier to read the code 
        Dim My_Desc As String ' Msgbox Error description for debug when ny is hit

        If Len(pData) = 0 Then Exit Function


        Dim MyAccount As String = ""
        Dim MyOpenMode As QBFC16.ENOpenMode = QBFC16.ENOpenMode.omDontCare
        Dim MyAppID As String = ""
        Dim MyAppName As String = ""
        QBOpen(MyAccount, MyOpenMode, MyAppID, MyAppName)

        RequestMsgSetDE.ClearRequests()
        Dim DataExtAdd As QBFC16.IDataExtAdd
        DataExtAdd = RequestMsgSetDE.AppendDataExtAddRq()
        DataExtAdd.OwnerID.SetValue(pOwner)
        DataExtAdd.DataExtName.SetValue(pField)
        DataExtAdd.ORListTxnWithMacro.ListDataExt.ListObjRef.ListID.SetValue(pListID)
        DataExtAdd.ORListTxnWithMacro.ListDataExt.ListDataExtType.SetValue(pType)

        DataExtAdd.DataExtValue.SetValue(pData)


        ' The error-reporting flag passed here is False, while the mod call passes True.
        If Not qbDoRequest("Data Add List Add", False, RequestMsgSetDE, ResponseMsgSetD, False, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "") Then
            If retB = qbcON_QB_NOT_RUNNING Then ''      2 set by qbConnectQBSS
                Exit Function
            End If
            If pDoModIfFails = True Then '
                ' False is passed for pDoAddIfFails, so a failing mod cannot call this add again.
                If DataExtModListSub(pField, pData, pListID, pType, pOwner, False) = True Then '' do not rcurse
                    DataExtAddListSub = True
                    Exit Function
                Else
                    If retB = qbcON_QB_NOT_RUNNING Then Exit Function ''      2 set only by qbConnectQBSS
                    DataExtAddListSub = False
                    Exit Function
                End If
            End If
        Else
            DataExtAddListSub = True
        End If


    End Function

    Public Function DataExtAddSub(ByVal pField As Object, ByRef pData As Object, ByRef pTxnID As Object, Optional ByRef pLineTxnID As Object = "", _
                                            Optional ByRef pTxnType As Object = 13, _
                                             Optional ByRef pOwner As Object = "0", _
                                              Optional ByRef pDoModIfFails As Boolean = False) As Object
        ' revised 3/2008 to set the Owner to "0"
        ' Func to add a ExtData field for a defined list obj
        '
        ' pDoModIfFails is set to true value to do a mod if the add fails 
        '
        ' running into
        ' ErrRecord 2, after 7425 written 3233 sent 3233 rcs, ERN5085 control logic catagory transferVBD to Tie star 004057  error#3004 ERDError adding ExtData RequestID="3233"> statusCode="3004" statusSeverity="Error" statusMessage="A DataExt type I1000_MIS_Check_Description is already added to this transaction, and it cannot be added again. '
        ' For 46198 source typical failing connection
        '2007/02/12 21:35:35 ErrRecord 2, after 46198 written 93387 sent 93387  in Module:1  (
        '2007/02/12 21:35:35 ErrRecord 2, after 46198 written 93387 sent 93387 control logic catagory transferVBD to Tie start 004057  (
        '2007/02/12 21:35:35 ErrRecord 2, after 46198 written 93387 sent 93387 control logic catagory Toll Road transferVBD to Tie start 004057  (
        '2007/02/12 21:35:35 ErrRecord 2, after 46198 written 93387 sent 93387  Toll Road transferVBD connect 0 /20001/COA-SCG(place holder)(Varies)//  start 004057  (
        '2007/02/12 21:35:35 ErrRecord 2, after 46198 written 93387 sent 93387 control logic catagory Toll Road transferVBD to Tie error#3004 ERDError adding ExtData RequestID="93387"> statusCode="3004" statusSeverity="Error" statusMessage="A DataExt type TOL1000RoadNotes is already added to this transaction, and it cannot be added again. ' start this Tie(CTotalAmountFuelSurchargeAmountCGuaranteeTypeC_VehicleNumber)   4088\Toll Road \20001\COA-SCG(place holder)(Varies)\\\\\\\\\\\\9/20/2001\1\\20001\0.55" pRecNum="7425" start 004057  (
        ' 
        If Len(pData) = 0 Then Exit Function
        ' track down cause of  error adding data ex message unknown qbcontrolpass1 specifically"

        Dim MyAccount As String = ""
        Dim MyOpenMode As QBFC16.ENOpenMode = QBFC16.ENOpenMode.omDontCare
        Dim MyAppID As String = ""
        Dim MyAppName As String = ""
        QBOpen(MyAccount, MyOpenMode, MyAppID, MyAppName)

        RequestMsgSetDE.ClearRequests()
        Dim DataExtAdd As QBFC16.IDataExtAdd
        DataExtAdd = RequestMsgSetDE.AppendDataExtAddRq()
        DataExtAdd.OwnerID.SetValue(pOwner)
        DataExtAdd.DataExtName.SetValue(pField)
        DataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnID.SetValue(pTxnID)
        DataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnDataExtType.SetValue(pTxnType)

        ' QBSetVal is used for the line ID, so an optional or empty pLineTxnID is handled there
        ' instead of through a direct SetValue.
        QBSetVal(DataExtAdd.ORListTxnWithMacro.TxnDataExtWithMacro.TxnLineID, pLineTxnID, False, False, False, "")
        DataExtAdd.DataExtValue.SetValue(pData)

        ' After a failed add, a mod is tried when pDoModIfFails = True. On success the result is True.
        If Not qbDoRequest("Data Ext Add", False, RequestMsgSetDE, ResponseMsgSetD, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "") Then
            If retB = qbcON_QB_NOT_RUNNING Then ''      2 set by qbConnectQBSS
                Exit Function
            End If
            If pDoModIfFails = True Then
                RequestMsgSetDE.ClearRequests()
                Dim DataExtMod As QBFC16.IDataExtMod
                DataExtMod = RequestMsgSetDE.AppendDataExtModRq()
                DataExtMod.OwnerID.SetValue(pOwner)
                DataExtMod.DataExtName.SetValue(pField)
                DataExtMod.ORListTxn.TxnDataExt.TxnID.SetValue(pTxnID)
                DataExtMod.ORListTxn.TxnDataExt.TxnDataExtType.SetValue(pTxnType)
                QBSetVal(DataExtMod.ORListTxn.TxnDataExt.TxnLineID, pLineTxnID, False, False, False, "")
                DataExtMod.DataExtValue.SetValue(pData)
                If qbDoRequest("Data Ext Mod", False, RequestMsgSetDE, ResponseMsgSetDE, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "") Then
                    DataExtAddSub = True
                End If
            End If
        Else
            DataExtAddSub = True
        End If

    End Function
End Module
