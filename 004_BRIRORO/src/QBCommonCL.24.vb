' Checks a transaction's sales tax line against its rate and subtotal, then either names the sales
' tax item on the transaction or appends an explicit tax line; it also sends sparse inventory item
' updates through the online service. DoAutoStax first looks up the customer when DoingQBOE is not
' set, then finds Me.Item among the sales tax names and validates the amounts before choosing a
' path. Its state is shared across the class: Msg, InCnt, CustomerRet and the public fields below.
' Failures go to DoErrorsNoReturn, with the reason also left in pOutReason. Option Compare Text
' makes every = on strings case-insensitive.
Option Compare Text

Imports System
Imports System.Web
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Imports System.Web.Services

Imports System.Xml
Imports System.Xml.XPath

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Tax item name put on the transaction when the line's rate differs from the item's own rate.
    ''' </summary>
    Public ZeroSalesTaxName As String
    Public SalesOrderLineAdd As Intuit.Ipp.Data.SalesItemLineDetail
    Public SalesReceiptLineAdd As Intuit.Ipp.Data.SalesItemLineDetail
    ''' <summary>
    ''' Holds SalesTaxNdx names; position i matches item i+1 of ItemSalesTaxCollection.
    ''' </summary>
    Public SalesTaxItemsAR() As String
    Public SalesTaxNdx As Short
    Public RequestMsgSetI As Object
    Public ResponseMsgSetI As Object

    ''' <summary>
    ''' Returns True only after setting the transaction's tax item by name. When it appends an
    ''' explicit line instead, the new line objects come back through pOrLineObj and pLineObj.
    ''' </summary>
    Public Function DoAutoStax(ByRef pAddObj As Object, ByRef pOrLineObj As Object, ByRef pLineObj As Object, ByRef pPrice As Object, ByRef pAmt As Object, ByRef pTrnsTotalAmt As Object, ByRef pOutrItemNdx As Object, Optional ByRef pOutReason As String = "") As Boolean
        Dim e As Boolean
        Dim cAmt As String
        Dim ah As Short
        Dim LedgerItem As String
        Dim LastItemOnLedger As String
        Dim Ndx As Integer = 0
        Dim TNdx As Integer = 0
        On Error GoTo derror

        Dim TmpStr As String
        Dim TNm As String
        Dim PPrc As Double
        Dim TaxAmt As Double
        Dim TaxRate As Double
        Dim ActualTaxAmt As Double
        Dim HalfTaxRt As Double
        Dim UnitPrc As Double

        Dim SubTot As Double
        Dim CalcTax As Double
        Dim Discount As Double
        Dim TmpLastItemOnLedger As String

        ' The total includes tax, so the subtotal is later taken as this total minus the tax
        ' amount.
        PPrc = Val(pTrnsTotalAmt)
        TNm = UCase(TheName)

        Ndx = 0

        ' With Resume Next, a collection that is not set leaves Ndx at 0 and the loop is skipped.
        On Error Resume Next
        Err.Clear()
        Ndx = CustomerCollection.Count

        On Error GoTo derror

        TmpLastItemOnLedger = ""
        If Ndx > 0 Then
            ' Whether or not a name matches, TmpLastItemOnLedger stays empty.
            For TmpNdx As Integer = 0 To Ndx - 1
                TNdx = TmpNdx
                CustomerRet = CustomerCollection.Item(TmpNdx + 1)
                TmpStr = UCase(Trim((CustomerRet).FullyQualifiedName))
                If TNm = TmpStr Then
                    TmpLastItemOnLedger = ""
                End If
            Next
        Else
        End If

        If Not DoingQBOE Then
            If TmpLastItemOnLedger <> TNm Then
                QBGetValFN(pAddObj.CustomerRef, TNm, False, False)

                If TNm = "" Then
                    Msg = "Do Auto Stax, Customer is blank "
                    pOutReason = Msg
                    DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", vbYesNo, vbNo, True, False, True, 1, True, Nothing)
                    pOutReason = Msg
                    GoTo AllDone
                End If
                ThisCustomerQueriedBol = True

                ' A failed query ends processing with the reason in pOutReason and a False result.
                If Not CustomerQuerySub(TNm, "", "", "", "", "", "", "", True, 500, Nothing, False, "", False, ThisCustomerListID, ThisCustomerEditSequence, Nothing, False, "", "", False, "", Date.MinValue, Date.MinValue, "", False, "") Then
                    Msg = "Customer (" & TNm & ") not found"
                    pOutReason = Msg
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
                    pOutReason = Msg
                    GoTo AllDone
                Else
                    AddCustomerToARFromRet(CustomerRet, CustomerNdx, True, Nothing, True, "", False, -5, "")
                    TmpLastItemOnLedger = ""
                    On Error GoTo derror
                End If
            End If
        End If

        If Not DoingQBOE Then

            ' The match is by name, and the collection index is TmpNdx+1 because a VB Collection
            ' is 1-based.
            For TmpNdx As Integer = 0 To (SalesTaxNdx - 1)
                TNdx = TmpNdx
                If UCase(Me.Item) = UCase(SalesTaxItemsAR(TmpNdx)) Then

                    ItemSalesTaxRet = ItemSalesTaxCollection.Item(TmpNdx + 1)
                    ' The item's UnitPrice is a percent, so "7" gives UnitPrc 0.07, on the same
                    ' scale as TaxRate.
                    QBGetVal(ItemSalesTaxRet.UnitPrice, cAmt, False, False, False)

                    '#of Stax item that might be a stax group item 
                    UnitPrc = Val(cAmt) / 100

                    cAmt &= "%"

                    ah = TmpNdx
                    ' pPrice may carry a percent sign: "7%" gives 0.07.
                    TaxRate = Val(Replace(CStr(pPrice), "%", "")) / 100

                    ' pAmt arrives negative, so -7 becomes a tax of 7.
                    ActualTaxAmt = -Val(pAmt)

                    ' For a total of 107 and a tax of 7, SubTot is 100 and CalcTax is 7.00, so the
                    ' check below passes.
                    SubTot = (PPrc - ActualTaxAmt)

                    CalcTax = SubTot * TaxRate

                    Discount = (PPrc - SubTot) / SubTot
                    HalfTaxRt = System.Math.Round(SubTot * TaxRate, 2)

                    ' This compares the product rounded to cents. A subtotal of 10.01 at 7% gives
                    ' 0.7007, which rounds to 0.70 and so matches a 0.70 line.
                    If ActualTaxAmt <> System.Math.Round(CalcTax, 2) Then
                        Msg = "Tax amount (" & pAmt & ") is not = tax rate (" & pPrice & ") * SubTotal (" & SubTot
                        pOutReason = Msg
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
                        pOutReason = Msg
                        GoTo AllDone
                    End If

                    ' AndAlso binds tighter than OrElse. LastItemOnLedger is never assigned here,
                    ' so its length is 0 and the test passes.
                    If Len(LastItemOnLedger) > 0 AndAlso LastItemOnLedger = Item OrElse Len(LastItemOnLedger) = 0 Then

                        ' When the line's rate equals the item's own rate, the item becomes the
                        ' transaction's tax item and no line is appended.
                        If TaxRate = UnitPrc AndAlso TaxRate <> 0 AndAlso Val(pAmt) <> 0 Then
                            'this is temp hack till the next line item is really created 
                            pAddObj.aqb.ItemSalesTaxref.name = Me.Item

                            DoAutoStax = True

                            GoTo AllDone
                        End If
                    End If
                    ' HalfTaxRt is the same rounded product tested above.
                    If HalfTaxRt <> ActualTaxAmt Then
                        Msg = "Tax Rate Calculations (" & Format(HalfTaxRt, CurrencyPurchaseFormat) & ") do NOT match tax amount (" & ActualTaxAmt & "), rec#=" & CStr(InCnt)
                        pOutReason = Msg
                        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
                        pOutReason = Msg
                        GoTo AllDone
                    End If

                    ' Rates differ here, for example an item at 7% and a line at 5%. The
                    ' transaction gets the zero tax item, and a nonzero rate goes on to an
                    ' explicit line.
                    pAddObj.aqb.ItemSalesTaxref.name = ZeroSalesTaxName

                    Select Case TaxRate
                        Case 0
                            DoAutoStax = True
                            GoTo AllDone
                    End Select

                    GoTo AutoHere
                End If
                TmpNdx = TNdx
            Next

        End If

        ' Control reaches this when no name matches, or when DoingQBOE skips the loop.
        Msg = "Sales Tax Item (" & Me.Item & ")  was not found in " & AccntAp & ", rec#=" & CStr(InCnt)
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        GoTo AllDone

AutoHere:

        'SalesLineAdd

        If UCase(Left(pAddObj.Type.ToString, 3)) = UCase("Inv") Then
            ' The prefix of the type name picks the line list. If no prefix matches, pOrLineObj
            ' and pLineObj keep the values passed in.
            pOrLineObj = pAddObj.ORInvoiceLineAddList.Append
            pLineObj = pOrLineObj.InvoiceLineAdd
        ElseIf UCase(Left(pAddObj.Type.ToString, 6)) = UCase("SalesR") Then
            pOrLineObj = pAddObj.ORSalesReceiptLineAddList.Append
            pLineObj = pOrLineObj.SalesReceiptLineAdd
        ElseIf UCase(Left(pAddObj.Type.ToString, 6)) = UCase("SalesO") Then
            pOrLineObj = pAddObj.ORSalesOrderLineAddList.Append
            pLineObj = pOrLineObj.SalesOrderLineAdd
        ElseIf UCase(Left(pAddObj.Type.ToString, 3)) = UCase("Est") Then
            pOrLineObj = pAddObj.OREstimateLineAddList.Append
            pLineObj = pOrLineObj.EstimateLineAdd
        End If

        TNdx = TNdx

        If Len(pPrice) > 0 Then
            If Right(TNm, 1) = "%" Then

            Else
            End If
        End If

        Ndx = CInt(TaxRate)

        ' TaxRate is nonzero here, since a zero rate returned earlier.
        If TaxRate <> 0 Then

            If Len(Item) = 0 Then
                Msg = "Sales tax but no sales item, rec#=" & CStr(InCnt)
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
            Else
                If Len(Item) Then
                    QBSetValFN(pLineObj.ItemRef, Me.Item, False)

                    If (Len(pAmt) > 0) Then
                        ' The tax is written back as positive: a pAmt of "-7" is stored as 7 in
                        ' CurrencyPurchaseFormat.
                        cAmt = Format$(-Val(pAmt), CurrencyPurchaseFormat)
                        QBSetVal(pLineObj.Amount, cAmt, False, False, False, True, False, "")
                    End If

                End If
                TNm = Desc
                QBSetVal(pLineObj.Description, XMLClean2QBFC(TNm, False, False, ""), False, False, False, True, False, "")
            End If
        End If
' Every exit passes this debug log, including the error path's Resume Next and the explicit-line
' path.
AllDone:

        fnDebug("Do Auto STAX exit " & CStr(DoAutoStax) & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
derror:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Auto STax err=" & CStr(Ern) & " " & Erd & ", Rec#=" & CStr(InCnt)

        ' Error 438 is the late-binding "property or method not supported" error. Resume Next
        ' skips the failing statement and carries on.
        If Ern = qbErrNotInVer Or Ern = 438 Then
            fnDebug("Do Auto Stax Not supported " & RequestMsgSet.ToXMLString, 5, False, True, True, False, False)
            If MyTesting Then Stop
            Resume Next
        End If

        ' In testing, Stop breaks into the debugger and Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If

        Msg = "Do Auto Stax err=" & CStr(Ern) & " " & Erd & ", Rec#=" & CStr(InCnt)
        fnDebug(Msg, 5, False, True, True, False, False)
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
    End Function

    Public Function ItemSalesTaxQuerySub(ByRef pCol As Collection, Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asActiveOnly, Optional ByRef pOutReason As String = "") As Boolean
        Dim e As Boolean
    End Function

    Public Function ItemSalesTaxGroupQuerySub(ByRef pCol As Collection, Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asActiveOnly, Optional ByRef pOutReason As String = "") As Boolean
        Dim e As Boolean
    End Function

    ''' <summary>
    ''' Sends the values given as a sparse update of the item; blank ones leave its fields as they
    ''' are. The SyncToken must match the service's current one, or the service rejects the update.
    ''' </summary>
    Public Function ItemInventoryModSub(ByVal pListID As String, ByVal pEditSequence As String, _
             Optional ByVal pName As String = "", Optional ByVal pParent As String = "", Optional ByVal pDesc As String = "", Optional ByVal pPrice As String = "", Optional ByVal pAccnt As String = "", Optional ByVal pAccntCOGS As String = Nothing, Optional ByVal pAccntAsset As String = "", Optional ByVal pTax As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim e As Boolean
        Dim cMsg As String
        ModName = "Item Inventory Mod Sub "
        On Error GoTo myerror
        ' Cleared first, so a caller reusing the variable never sees a reason from an earlier
        ' call.
        pOutReason = ""
        QBOpen("", True, False, "", False, True, "XML", "")

        ' Id and SyncToken identify which item and which revision the update applies to.
        ItemInventoryMod = New Intuit.Ipp.Data.Item

        With ItemInventoryMod

            .Id = pListID
            .SyncToken = pEditSequence

            doItemInventoryCommon(ItemInventoryMod, "", "", "", "", 1, "")

        End With

        ' As the service item modify does, through the online update. The type is left out, so
        ' the quantity on hand and its start date are not reset; taxable is set only when pTax is given.
        ItemInventoryModSub = aQB.QBAPIItemModSub(ItemInventoryMod, Nothing, CType(-1, Intuit.Ipp.Data.ItemTypeEnum), pName, pAccnt, "", pAccntCOGS, "", pDesc, "", pPrice, "", pTax,
                                                  "", "", "", "", If(pTax = "", Nothing, CStr(UCase(pTax) = "TAX" OrElse QBCountry <> "US")),
                                                  , , , , pParent, , , , True, pListID, pEditSequence, pAccntAsset, , , , pOutReason)
        ' For the taxable argument above, a blank pTax passes Nothing. Otherwise it passes a
        ' Boolean as text: "Tax" in the US gives True, any other value in the US gives False, and
        ' any nonblank pTax outside the US gives True.
        cMsg = "Item Inventory Mod Sub Exit " & CStr(ItemInventoryModSub) & " " & pOutReason
        fnDebug(cMsg, 5, False, True, True, False, False)
        Exit Function
myerror:
        Ern = Err.Number
        Erd = Err.Description
        Msg = ModName & " err=" & CStr(Ern) & " " & Erd
        ' Features missing from the connected version are skipped by resuming at the next
        ' statement.
        If (Err.Number = qbErrNotInVer) Then Resume Next
        If MyTesting Then
            Stop
        Else
            If MyTesting Then
                Stop
                Resume
            End If
            pOutReason = Msg
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate",
                             vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End If
    End Function

    Public Function ItemInventoryAssemblyModSub(ByRef pListID As Object, ByRef pEditSequence As String, _
           Optional ByRef pName As Object = "", Optional ByRef pParent As Object = "", Optional ByRef pDesc As Object = "", Optional ByRef pPrice As Object = "", Optional ByRef pAccnt As Object = "", Optional ByRef pAccntCOGS As Object = Nothing, Optional ByRef pAccntAsset As Object = "", Optional ByRef pTax As Object = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim e As Boolean

    End Function

End Class
