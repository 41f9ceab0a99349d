' Builds QuickBooks SDK (QBFC16) requests for adding a sales receipt line and for modifying
' non-inventory, service and inventory items. The line-add function works on module-level request
' objects: in transaction mode it first creates the receipt header, then appends either a regular
' line or a group line and fills the fields that both kinds share. Each item-modify function opens
' a session, resets the shared RequestMsgSetI, appends one modify request keyed by ListID and
' EditSequence, and fills it from TheNdxAR through doItemInventoryCommon. qbDoRequest sends that
' request. Errors go to an On Error handler that records Err and shows a Yes/No dialog.
#Const QBFC = 1

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.FileIO
Imports System.Text.RegularExpressions


Partial Module qbCommon

    ''' <summary>
    ''' Appends one line to the module-level SalesReceiptAdd and returns True on success. It returns
    ''' False if QBFC is off or the header cannot be built, and Nothing (False as Boolean) after an
    ''' error.
    ''' </summary>
    Public Function SalesReceiptLineAddSub(ByRef pName As String, Optional ByRef pDate As String = "",
                                            Optional ByRef pItem As String = "", Optional ByRef pMemo As String = "",
                                           Optional ByRef pPending As String = "", Optional ByRef pListID As String = "",
                                            Optional ByRef pTemplate As String = "", Optional ByRef pTemplateListid As String = "",
                                            Optional ByRef pClass As String = "", Optional ByRef pToPrint As String = "",
                                            Optional ByRef pToEmail As String = "", Optional ByRef pMsg As String = "",
                                            Optional ByRef pRefNo As String = "", Optional ByRef pShipMethod As Object = "",
                                           Optional ByRef pQty As String = "", Optional ByRef pPrice As String = "",
                                           Optional ByRef pAmt As String = "", Optional ByRef pItemClass As String = "",
                                           Optional ByRef pDesc As String = "", Optional ByRef pIsTaxable As String = "",
                                           Optional ByRef pServiceDate As Object = "", Optional ByRef pLineClass As Object = "",
                                           Optional ByRef pAccnt As Object = "",
                                           Optional ByRef pDoTax As Object = False, Optional ByRef pTaxCode As String = "") As Boolean
        Dim ErrDesc As String
        On Error GoTo ERand
        Dim PriceAmount As String
        Dim ItemRet As Interop.QBFC16.ENORItemRet
        Dim LineTypeS As Object
        Dim ItemXITemName As String
        Dim QtyAmount As String
        Dim SalesTaxCodeRef As String
        CommonM.fnDebug("Sales Receipt LIne Add Sub Entered " & pName, 5, False, True, True, False)
        If bUseQBFC = False Then Return False

        ' In "L" mode no header is created here, so the line goes onto whatever SalesReceiptAdd
        ' already holds. In any other mode the header is built first from pName, pDate and
        ' pShipMethod.
        If QBCommonBoth.Doing = "L" Then
        Else  'Transaction Mode
            If SalesReceiptAddSub(pName, pDate, "", "", "", "", "", "", "", "", "", "", Nothing, Nothing, "", "",
                        pShipMethod, "", "", "", "", "", "") = False Then Return False
        End If

        PriceAmount = pPrice
        If Not PriceAmount = "" Then
            If Not CheckNumerics(PriceAmount, 0, 99999, False, True, True, 5, False, ErrDesc) Then
            End If
        End If

        LineTypeS = Nothing
        ' -1 is a sentinel that matches neither 10 nor 11. For example, with ThisItemNdx = 0,
        ' ItemRet stays -1 and a regular line is built.
        ItemRet = -1
        If ThisItemNdx > 0 Then ItemRet = ItemXITypeAR(ThisItemNdx)
        QtyAmount = pQty
        If Not QtyAmount = "" Then
            If Not CheckNumerics(QtyAmount, 0, 99999, False, True, True, 5, False, ErrDesc) Then
            End If
        End If

        ' Append adds a new entry to the receipt's line list, and the branch below chooses whether
        ' it becomes a line or a group line.
        orSalesReceiptLineAdd = SalesReceiptAdd.ORSalesReceiptLineAddList.Append
        ' Item type codes 10 and 11 from ItemXITypeAR go to the group branch. Every other code,
        ' including the -1 sentinel, goes to the regular branch.
        If Not ItemRet = CType(11, Interop.QBFC16.ENORItemRet) _
            And Not ItemRet = CType(10, Interop.QBFC16.ENORItemRet) Then
            SalesReceiptLineAdd = _
    orSalesReceiptLineAdd.SalesReceiptLineAdd
            QBSetVal(SalesReceiptLineAdd.ItemRef.FullName, pItem, False, False, False, "")
            QBSetVal(SalesReceiptLineAdd.ServiceDate, pServiceDate, False, False, False, "")
            ' The line is kept in an Object so the shared fields below can be set late-bound on
            ' either line kind.
            LineTypeS = SalesReceiptLineAdd
            PriceAmount = pPrice
            If Not PriceAmount = "" Then
                If Not CheckNumerics(PriceAmount, 0, 99999, False, True, True, 5, False, ErrDesc) Then
                End If
            End If
            QBSetVal(SalesReceiptLineAdd.ORRatePriceLevel.Rate, PriceAmount, False, False, False, "")
            QBSetVal(SalesReceiptLineAdd.Amount, pAmt, True, False, False, "")
            QBSetVal(SalesReceiptLineAdd.Desc, pDesc, False, False, False, "")
            QBSetVal(SalesReceiptLineAdd.ClassRef.FullName, pItemClass, False, False, False, "")
            QBSetVal(SalesReceiptLineAdd.ClassRef.FullName, pLineClass, False, False, False, "")
        Else
            CommonM.fnDebug($"Sales Receipt LIne Add Sub GROUP={pName}", 5, False, True, True, False)
            SalesReceiptLineGroupAdd = orSalesReceiptLineAdd.SalesReceiptLineGroupAdd
            QBSetVal(SalesReceiptLineGroupAdd.ItemGroupRef.FullName, pItem, False, False, False, "")
            QBSetVal(SalesReceiptLineGroupAdd.ServiceDate, pServiceDate, False, False, False, "")
            LineTypeS = SalesReceiptLineGroupAdd
        End If

        ' These fields are set through late binding on whichever line kind LineTypeS holds, so
        ' both kinds must expose OverrideItemAccountRef and Quantity.
        QBSetVal(LineTypeS.OverrideItemAccountRef, pAccnt, False, False, False, "")
        QBSetVal(LineTypeS.Quantity, pQty, False, False, False, "")


        SalesTaxCodeRef = ""
        ' Only the first letter of pIsTaxable counts, in any case. "yes" gives "Y" and the taxable
        ' code, "false" gives "F" and the non-taxable code, and "maybe" leaves the code empty.
        If Len(pIsTaxable) > 0 Then
            ItemXITemName = UCase(Left(pIsTaxable, 1))
            If ItemXITemName = "T" Or ItemXITemName = "Y" Then
                SalesTaxCodeRef = DefaultTaxableSalesTaxCode
            Else
                If ItemXITemName = "F" Or ItemXITemName = "N" Then
                    SalesTaxCodeRef = DefaultNonTaxableSalesTaxCodeRef
                End If
            End If
        End If
        ' pDoTax is an Object, so CBool also accepts strings such as "True". The tax is set on the
        ' current line using pTaxCode and the receipt header.
        If CBool(pDoTax) Then
            TaxesM.TransLineSetTax(LineTypeS, False, SalesReceiptAdd, pTaxCode)
        End If
        Return True
' Records the error, and when MyTesting is set it stops and retries the failing line. Otherwise it
' logs the request XML if a request set exists, shows a critical Yes/No dialog and sets retB to
' Cancel.
ERand:

        Ern = Err.Number
        Erd = Err.Description

        Msg = "Sales Receipt Line Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        If RequestMsgSet IsNot Nothing Then CommonM.fnDebug(RequestMsgSet.ToXMLString, 5, False, True, True, False)
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        retB = MsgBoxResult.Cancel
        Return Nothing
    End Function

    ''' <summary>
    ''' Untyped, so the function returns Object. That is qbDoRequest's result, or Nothing after an
    ''' error.
    ''' </summary>
    Public Function ItemNonInventoryModSub(ByRef pListID, ByRef pEditSequence)
        On Error GoTo ERand
        Dim AuthEnd As String
        Dim ErrMsg As String

        ErrMsg = ""
        ' Opens or reuses a session in whatever mode is available, and ErrMsg receives any open
        ' failure text.
        QBOpen(ErrMsg, Interop.QBFC16.ENOpenMode.omDontCare, "", "")
        ' RequestMsgSetI is shared, so clearing it keeps earlier requests from being sent again.
        ' roeContinue lets QuickBooks keep processing after a failed request.
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeContinue
        ItemNonInventoryMod = RequestMsgSetI.AppendItemNonInventoryModRq()
        ' ListID picks the item and EditSequence must match the current copy in QuickBooks, so
        ' both come from a prior query of the item.
        ItemNonInventoryMod.ListID.SetValue(pListID)
        ItemNonInventoryMod.EditSequence.SetValue(pEditSequence)
        ' Fills the remaining modify fields from the record in TheNdxAR.
        doItemInventoryCommon(ItemNonInventoryMod, TheNdxAR, 1)
        AuthEnd = "ItemNonInvMOD"
        ' AuthEnd labels this call in qbDoRequest, which sends the request set and fills
        ' ResponseMsgSetI.
        Return qbDoRequest(AuthEnd, False, RequestMsgSetI, ResponseMsgSetI, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "")
ERand:

        Ern = Err.Number
        Erd = Err.Description

        Msg = "Item Non Inventory Mod Sub Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Return Nothing
    End Function

    ''' <summary>
    ''' Follows the same steps as the non-inventory modify but returns Boolean. After an error it
    ''' falls through to End Function and returns False.
    ''' </summary>
    Public Function ItemServiceModSub(ByRef pListID As Object, ByRef pEditSequence As Object, Optional ByRef pName As Object = "",
                                      Optional ByRef pActive As Object = "") As Boolean
        Dim ItemServiceMod As Interop.QBFC16.IItemServiceMod
        Dim ErrMsg As String = ""
        QBOpen(ErrMsg, Interop.QBFC16.ENOpenMode.omDontCare, "", "")
        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeContinue
        ItemServiceMod = RequestMsgSetI.AppendItemServiceModRq()
        ItemServiceMod.ListID.SetValue(pListID)
        ItemServiceMod.EditSequence.SetValue(pEditSequence)
        doItemInventoryCommon(ItemServiceMod, TheNdxAR, 1)
        ' The handler is only armed from this point, so errors while building the request reach
        ' the caller instead.
        On Error GoTo ERand
        Dim AuthEnd = "Item Sv Mod Sub"
        ItemServiceModSub = qbDoRequest(AuthEnd, False, RequestMsgSetI, ResponseMsgSetI, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "")
        Exit Function
ERand:

        Ern = Err.Number
        Erd = Err.Description

        Msg = "Item Service Mod Sub Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    Public Function ItemInventoryModSub(ByRef pListID As Object, ByRef pEditSequence As Object, Optional ByRef pName As Object = "",
                                        Optional ByRef pParent As Object = "", Optional ByRef pDesc As Object = "",
                                        Optional ByRef pPrice As Object = "", Optional ByRef pAccnt As Object = "",
                                        Optional ByRef pAccntCOGS As Object = vbNullString,
                                        Optional ByRef pAccntAsset As Object = "", Optional ByRef pTax As Object = "",
                                        Optional ByRef pCost As String = "") As Boolean

        Dim ErrMsg As String
        Dim theRet As Object = False
        ' ModName is module-level and supplies the prefix for the error message built below.
        ModName = "Item Inventory Mod Sub "
        On Error GoTo ERand

        ErrMsg = ""
        QBOpen(ErrMsg, Interop.QBFC16.ENOpenMode.omDontCare, "", "")

        RequestMsgSetI.ClearRequests()
        RequestMsgSetI.Attributes.OnError = Interop.QBFC16.ENRqOnError.roeContinue
        ItemInventoryMod = RequestMsgSetI.AppendItemInventoryModRq()

        ItemInventoryMod.ListID.SetValue(pListID)
        ItemInventoryMod.EditSequence.SetValue(pEditSequence)
        doItemInventoryCommon(ItemInventoryMod, TheNdxAR, 1)

        Dim AuthEnd = "Item Inventory Mod Sub "
        ' theRet is an Object holding qbDoRequest's result, which CBool converts to the Boolean
        ' return value.
        theRet = qbDoRequest(AuthEnd, False, RequestMsgSetI, ResponseMsgSetI, True, True, Nothing, False, Nothing, Nothing, Nothing, False, Nothing, "")
        Return CBool(theRet)
ERand:

        Ern = Err.Number
        Erd = Err.Description

        Msg = ModName & " err=" & Ern & " " & Erd
        ' An error equal to qbErrNotInVer resumes at the next statement, skipping the failing
        ' call.
        If Err.Number = qbErrNotInVer Then Resume Next

        ' In testing mode it stops and then exits, so the function returns False.
        If MyTesting Then Stop : Exit Function
        If MyTesting Then Stop : Resume

        ' For any other error it shows the Yes/No dialog and returns the default False.
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

End Module
