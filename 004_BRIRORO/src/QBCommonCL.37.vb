' Creates items of several kinds in the connected accounting service from plain text fields, and
' turns ampersand escapes back into plain characters in strings before they are sent. AddTheItem
' splits a colon-separated item path and makes sure the parent path exists by calling itself for
' it. It then works out the tax code and the home-currency price and cost, and passes the item to
' a type-specific add routine chosen by the first letter of the type string. Results and failures
' travel back through ByRef out-parameters and shared module state such as RetB, Msg and the item
' counters, so callers read pOutReason and pOutObj after the call. DepositLineAddSub calls
' DepositAddSub first unless the shared Doing mode is "L". With Option Compare Text in force, =
' and <> comparisons between strings in this file ignore case.
Option Compare Text
Imports DevDefined.OAuth
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports System.Threading.Thread
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports System.Web
Partial Public Class QBCommonCL
    Public Const Deposit As String = "DEPOSIT"

    ''' <summary>
    ''' Tax code used when pTax is empty and pTaxable starts with anything other than T, Y or 1.
    ''' </summary>
    Public TaxNonCode As String
    ''' <summary>
    ''' Format string applied to prices and costs after they are converted to home currency.
    ''' </summary>
    Public CurrencyHomeFormat As String
    'Name was conflicting becasue globals on main
    Public DescOrig As String
    ''' <summary>
    ''' The tax code is derived from pTaxable only when this is zero or higher; a negative value
    ''' leaves the tax code exactly as passed in pTax.
    ''' </summary>
    Public PaySalesTax As Short
    '------------------------------------

    Public Function AddTheItem(ByRef pItem As String, ByRef pItemTypeStr As String, ByRef pOutOrItemType As Intuit.Ipp.Data.ItemTypeEnum, ByRef pOutObj As Intuit.Ipp.Data.Item,
                               ByVal pAI As String, ByVal pAC As String, ByVal pAA As String, ByVal pAE As String, ByVal pPrice As String, ByVal pCost As String, ByVal pTax As String,
Optional pDesc As String = "", Optional pTaxable As String = "", Optional pTaxIncludedStr As String = "", Optional pFrom As String = "", Optional pFrmMainChkUseItemDescInQB As Boolean = False,
Optional pFrmMainUseNameIfDescBlank As Boolean = False, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByVal pQtyOnHandStr As String = "", Optional ByVal pInventoryDateStr As String = "", Optional ByVal pSKU As String = "", Optional ByRef pOutReason As String = "") As Boolean

        ' AddTheItem returns True only when the type-specific add succeeds and, for an item
        ' object, AddItemToARandCollection also succeeds; on failure the user is prompted, and a
        ' Cancel answer left in RetB ends the call early.
        Dim pParentItem As Intuit.Ipp.Data.Item
        Dim CntItem As Integer = 0
        Dim ItemID As String = ""
        Dim ItemExists As Boolean
        Dim TaxCd As String
        Dim Parent As String
        Dim ParentJustItem As String
        Dim Cost As String
        Dim Price As String
        Dim PriceDbl As Double
        Dim CostDbl As Double
        Dim QtyOnHandStr As String = pQtyOnHandStr

        pOutReason = ""
        pOutReason = ""
        ' Every ByRef output is reset first, so a caller never sees values from an earlier call
        ' when this one returns early, including through the NotUsingQB exit.
        pOutObj = Nothing
        pOutOrItemType = Nothing ' 0
        pOutId = ""
        pOutSyncToken = ""

        'If QBFC is not installed, this won't XMl Stuff will have been done instead
        '4/14/2015
        If NotUsingQB Then Return False

        Dim p2SendMsgObj As Object
        fnDebug("Pre Add The Item/Type/ptax/Taxable " & pItem & "/" & pItemTypeStr & "/" & pTax & "/" & pTaxable, 5, False, True, True, False, False)

        'item with parent

        TaxCd = pTax
        Parent = ""
        Cost = pCost
        Price = pPrice
        'Item w/ Parent version 1.0.3.26 12/31/2018
        sAR = Split(pItem, ":")
        ' Worked example: "Parts:Bolts:Hex" gives sarCnt 2 and ParentJustItem "Hex", the array is
        ' trimmed to two elements, and Parent becomes "Parts:Bolts". A name with no colon leaves
        ' Parent empty and uses the whole name as the leaf.
        sarCnt = UBound(sAR)
        If sarCnt > 0 Then
            ParentJustItem = sAR(sarCnt)
            ReDim Preserve sAR(sarCnt - 1)
            Parent = Strings.Join(sAR, ":")

        Else
            ParentJustItem = pItem
        End If
        ' The tax code defaults to the one passed in; the block below may replace it.
        TaxCd = pTax
        'v10326 added
        DescOrig = pDesc
        'the file layout is setup in THE GLOBALS ON MAIn
        If PaySalesTax > -1 Then
            If pTax = "" AndAlso pTaxable <> "" Then
                ' Only the first character decides taxability: "True", "Yes" or "1" select the
                ' global TaxCode, and anything else, such as "N" or "0", selects TaxNonCode. When
                ' both pTax and pTaxable are given, pTax is kept.
                If UCase(Left(pTaxable, 1)) = "T" Or UCase(Left(pTaxable, 1)) = "Y" Or UCase(Left(pTaxable, 1)) = "1" Then
                    TaxCd = TaxCode
                Else
                    TaxCd = TaxNonCode
                End If
            ElseIf pTax <> "" And pTaxable <> "" Then
                TaxCd = pTax
            End If
        End If

        ' From here on, any runtime error jumps to L2, which reports it and returns False.
        On Error GoTo L2

        If Price <> "" Then
            ' Val reads only the leading number, so "12.50 USD" becomes 12.5 before conversion; an
            ' empty price or cost skips conversion and stays empty.
            PriceDbl = CurrencyConvert2HomeDbl(Val(Price), "")
            Price = Format(PriceDbl, CurrencyHomeFormat)
        End If

        If Cost <> "" Then
            CostDbl = CurrencyConvert2HomeDbl(Val(Cost), "")
            Cost = Format(CostDbl, CurrencyHomeFormat)
        End If

        ItemExists = False

        If Parent <> "" Then
            '6/13/2018 - Intuit doesn't throw an exception anymore so we have to check manually
            CntItem = GetThisItemNdx(Parent, -4, "", True, Nothing, Nothing, Nothing, False, Nothing, False, False, True, "", -9, "", "", "", 0, False, False, False, "", True, "", Nothing, "")
            ' A negative index means the parent path was not found. The parent is then added first
            ' with this item's type, price, cost and tax. Because that call splits its own path, a
            ' missing grandparent is created before the parent, up to the top level. The recursive
            ' call shares pOutObj, pOutOrItemType and pOutReason with this one, so they hold the
            ' parent's results until they are reassigned below.
            If CntItem < 0 Then
                If Not AddTheItem(Parent, pItemTypeStr, pOutOrItemType, pOutObj, pAI, pAC, pAA, pAE, Price, Cost, pTax, pDesc, pTaxable, , "", , , , , , pInventoryDateStr, , pOutReason) Then
                    Msg = "Unable to add Parent=" & Parent & " for item=" & Item
                    pOutReason = Msg
                    ' After a failed parent add the user chooses: Cancel exits, and any other
                    ' answer carries on and still tries to add the child.
                    DoErrorsNoReturnStdCancel(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)

                    If RetB = vbCancel Then
                        frmMain_lblMsg_Text = "Canceled (ATI007334) " & Msg
                        GoTo ExitNow
                    End If
                End If
            End If
        End If

        ' With both flags set, the full colon path in pItem becomes the description, whatever
        ' pDesc holds; in every other case the description is DescOrig passed through DoReplace.
        If pFrmMainChkUseItemDescInQB Then
            If pFrmMainUseNameIfDescBlank Then
                Desc = pItem
            Else
                Desc = DoReplace(DescOrig, "")
            End If
        Else
            Desc = DoReplace(DescOrig, "")
        End If


        'v1.0.3.27 For an item=with parent, Item add to the parent and they added a sub which added the right item.
        If pFrom <> "D" Then
            If ParentJustItem <> "" Then
                If UCase(Microsoft.VisualBasic.Strings.Left(pItemTypeStr, 1)) <> "I" Then
                    If UCase(Microsoft.VisualBasic.Strings.Left(pItemTypeStr, 1)) <> "A" Then 'Assembly item stuff
                    End If
                End If
            End If
        End If

        ' Only the first letter of the type string is checked, so "Service" and "s" both map to
        ' Service. Each branch sets pOutOrItemType before its add, so the attempted type is
        ' visible to the caller even when the add fails.
        If UCase(Microsoft.VisualBasic.Strings.Left(pItemTypeStr, 1)) = "S" Then '-1 service
            pOutOrItemType = ItemTypeEnum.Service
            ItemExists = ItemServiceAddSub(ParentJustItem, Desc, Price, pAI, "", pAE, "", "", "", Parent, "", "", TaxCd, Cost, "", pOutObj,
                                                              "", pTaxIncludedStr, "", "", pOutId, pOutSyncToken, pSKU, False, "", "", pOutReason)
            ' A failed add leaves at once only when the user answered Cancel; otherwise control
            ' falls through to the common failure report below.
            If Not ItemExists AndAlso RetB = vbCancel Then GoTo ExitNow

        ElseIf UCase(Microsoft.VisualBasic.Strings.Left(pItemTypeStr, 1)) = "I" Then '-3 inventory
            pOutOrItemType = Intuit.Ipp.Data.ItemTypeEnum.Inventory
            ' Only the inventory add receives both the quantity on hand and the inventory date;
            ' the assembly add gets the quantity but no date.
            ItemExists = ItemInventoryAddSub(ParentJustItem, Parent, Desc, "", Price, pAI, "", pAC, "", pAA, "", TaxCd, pTaxIncludedStr,
                                             Cost, QtyOnHandStr, pInventoryDateStr, pOutObj, pOutId, pOutSyncToken, pSKU, "", False, pOutReason)

            If Not ItemExists AndAlso RetB = vbCancel Then GoTo ExitNow
        ElseIf UCase(Microsoft.VisualBasic.Strings.Left(pItemTypeStr, 1)) = "A" Then '-2 assembly
            pOutOrItemType = Intuit.Ipp.Data.ItemTypeEnum.Assembly

            ' This add takes no out object, id or sync token, so pOutObj is not filled by this
            ' call.
            ItemExists = ItemInventoryAssemblyAddSub(ParentJustItem, Parent, Desc, Price, pAI,
             pAC, pAA, TaxCd, Cost, QtyOnHandStr, False, pOutReason)

            If Not ItemExists AndAlso RetB = vbCancel Then GoTo ExitNow

        ElseIf UCase(Microsoft.VisualBasic.Strings.Left(pItemTypeStr, 1)) = "N" Then '-4 non inventory
            pOutOrItemType = Intuit.Ipp.Data.ItemTypeEnum.NonInventory

            ' 1.0.3.26pTaxIncludedStr 11/23/2018

            ItemExists = ItemNonInventoryAddSub(ParentJustItem, Parent, Desc, "", Price, pAI, "", pAE, "", TaxCd, pTaxIncludedStr, Cost, pOutObj, pOutId, pOutSyncToken, pSKU, "", False, pOutReason)

            If Not ItemExists AndAlso RetB = vbCancel Then GoTo ExitNow
        ElseIf UCase(Microsoft.VisualBasic.Strings.Left(pItemTypeStr, 1)) = "G" Then '-5 group
            pOutOrItemType = Intuit.Ipp.Data.ItemTypeEnum.Group
            ItemExists = ItemGroupAddSub(ParentJustItem, Desc, Price, pAI, pAE, Parent, TaxCd, Cost, pOutReason)
            If Not ItemExists AndAlso RetB = vbCancel Then GoTo ExitNow
            ' The group add hands back its object through the shared ItemGroupRet rather than a
            ' parameter, so it is copied into pOutObj here.
            pOutObj = ItemGroupRet
        ElseIf UCase(Microsoft.VisualBasic.Strings.Left(pItemTypeStr, 1)) = "D" Then '-8  discount
            pOutOrItemType = Intuit.Ipp.Data.ItemTypeEnum.Discount
            ' The discount amount is sent as a positive number, for example a price of "-5.00" is
            ' sent as 5.
            ItemExists = ItemDiscountAddSub(ParentJustItem, Desc, Math.Abs(Val(Price)), pAI, pAE, Parent, TaxCd, Cost, pOutReason)
            If Not ItemExists AndAlso RetB = vbCancel Then GoTo ExitNow
        Else
            ' An unrecognised first letter is reported as a mapping problem, and the call counts
            ' as a failed add.
            Msg = "Unknown Item Type in Add The Item=" & pItemTypeStr & ". Map may be incorrect"
            pOutReason = Msg
            DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            If RetB = vbCancel Then frmMain_lblMsg_Text = "Operation Canceled (DTIA5332)"
            ItemExists = False
        End If


        If Not ItemExists Then
            ' This Cancel test also covers the unknown-type branch, whose prompt has just set
            ' RetB.
            If Not ItemExists AndAlso RetB = vbCancel Then GoTo ExitNow

            ' The reason from the sub-add is appended after the item name, so the final pOutReason
            ' carries both.
            Msg = "Add Item failed " & pItem & vbCrLf & pOutReason

            pOutReason = Msg

            DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & pItem & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)

            If RetB = vbCancel Then frmMain_lblMsg_Text = "Operation Stopped (DTIA5341)"
        Else
            ItemID = ""
            If pOutObj Is Nothing Then
                fnDebug("Do The Item Add - pOutObj is nothing " & pItem, 5, False, True, True, False, False)
            Else
                ItemID = pOutObj.Id
            End If
            TheCountsAR(ItemsAddedEn) += 1 'AddedItem=true
            p2SendMsgObj = pOutObj
            ' ItemID first holds the new object's Id and is then replaced by its runtime type
            ' name, which decides below whether the object is registered.
            If pOutObj IsNot Nothing Then ItemID = pOutObj.GetType().Name
            ' Only objects whose type name contains ITEM, in any case, are registered. Their
            ' late-bound Id and SyncToken are copied into the shared ListID and EditSequence
            ' before AddItemToARandCollection, whose result becomes the return value. A null
            ' pOutObj leaves ItemID empty and skips registration, yet the added-items counter has
            ' already been incremented.
            If InStr(UCase(ItemID), "ITEM", CompareMethod.Text) > 0 Then  'Could be ItemGroup
                ListID = p2SendMsgObj.Id
                EditSequence = p2SendMsgObj.SyncToken
                ItemExists = AddItemToARandCollection(pItem, pParentItem, pOutOrItemType, p2SendMsgObj, -9999, False, Nothing, "")
            End If
        End If
ExitNow:
        fnDebug("Add the Item Exit " & ItemExists & " " & pOutReason & " item=" & pItem, 5, False, True, True, False, False)
        Return ItemExists
L2:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Pre Add The Item Err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing mode the debugger stops here; with L left at 0, Resume retries the failing
        ' statement, and setting L to 1 or 2 in the debugger returns False or skips the statement
        ' instead.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, ErrorToString, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then lblMsg_Text = "Operation Stopped(5359)"
        ' AddTheItem is never assigned in the body, so this returns the Boolean default, False.
        Return AddTheItem
    End Function
    Public Function XMLClean2QBFC(ByVal pS As String,
                                 Optional DontDoRepSpecialChargify As Boolean = False, Optional chkRepSpecCharsB4QB As Boolean = False, Optional ByRef pOutReason As String = "") As String
        ' The result starts as the input, and each Replace below works on it with case-insensitive
        ' matching.
        XMLClean2QBFC = pS

        'v5.1 changed to add 2 other stmts, then went to actually recode

        '11/29/2018 added option
        If DontDoRepSpecialChargify Then
            ' With special-character replacement turned off, only a space-padded ampersand is
            ' escaped, and only when chkRepSpecCharsB4QB is set: "A & B" becomes "A &amp; B",
            ' while "A&B" is left as it is.
            If chkRepSpecCharsB4QB Then
                XMLClean2QBFC = Replace(XMLClean2QBFC, " & ", " &amp; ", , , CompareMethod.Text)
            End If
        Else
            ' Otherwise, escaped ampersands become plain ones. The double form is replaced before
            ' the single form, and the single pass is repeated because one Replace call does not
            ' rescan text it has just produced.
            XMLClean2QBFC = Replace(XMLClean2QBFC, AmpAmpXMLStr, "&", , , CompareMethod.Text)
            XMLClean2QBFC = Replace(XMLClean2QBFC, AmpXMLStr, "&", , , CompareMethod.Text)
            XMLClean2QBFC = Replace(XMLClean2QBFC, AmpXMLStr, "&", , , CompareMethod.Text)
        End If

    End Function
    'for chargify
    Public Function XMLClean2QBFCChargify(ByVal pS As String, Optional ByVal DontDoRepSpecialChargify As Boolean = False) As String
        ' This does the same unescaping as XMLClean2QBFC but has no escaping branch, so when
        ' DontDoRepSpecialChargify is True the input comes back unchanged.
        XMLClean2QBFCChargify = pS

        'v5.1 changed to add 2 other stmts, then went to actually recode
        If Not DontDoRepSpecialChargify Then
            XMLClean2QBFCChargify = Replace(XMLClean2QBFCChargify, AmpAmpXMLStr, "&", , , CompareMethod.Text)
            XMLClean2QBFCChargify = Replace(XMLClean2QBFCChargify, AmpXMLStr, "&", , , CompareMethod.Text)
            XMLClean2QBFCChargify = Replace(XMLClean2QBFCChargify, AmpXMLStr, "&", , , CompareMethod.Text)
        End If


    End Function
    Public Function DepositAddSub(ByVal pAccntTo As String, ByRef pDepositAdd As Object, ByRef pRequestMsgSet As Object,
                                  Optional ByVal pDate As String = "", Optional ByVal pMemo As String = "", Optional pDoDoing As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        'This is doing a proxy for deposits which are special
        Try

            ' The Try body only sets the result, so the call returns True without reading any of
            ' its arguments.
            DepositAddSub = True

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Deposit Add Sub Err=" & Err.Number & " " & ex.Message
            ' The inner exception's message is appended so that the reason also shows the
            ' underlying cause.
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Microsoft.VisualBasic.Strings.Right(ex.StackTrace, 20)
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        fnDebug("Deposit Add Sub Exit " & DepositAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Return DepositAddSub
    End Function
    Public Function DepositLineAddSub(ByVal pAccntTo As String, ByVal pAmt As String, ByVal pAccntFrom As String, ByRef pRequestMsgSet As Object, ByRef pDepositAdd As Object, Optional ByVal pMainMemo As String = "", Optional ByVal pDate As Object = Nothing, Optional ByVal pCheckNo As String = "", Optional ByVal pPaymentMethod As String = "", Optional ByVal pMemo As String = "", Optional pCust As String = "", Optional pClass As String = "", Optional pPaymentTxnID As String = "", Optional pPaymentLineTxnID As String = "", Optional ByVal pDoDoing As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        'Based on DepositLineAdd - for sending the msg
        Dim aParent As String
        Dim aDetail As String
        Dim aMsg As String
        Dim Idx As Short
        Dim Cnt As Short
        Dim aMax As Short

        'Can't change name because serialize in c++ otherwise
        On Error GoTo L1
        ' The deposit header is added first only when pDoDoing is set and the shared Doing mode is
        ' not "L". Its reason argument is a literal, so any detail from DepositAddSub is not
        ' passed back here and only the fixed text is kept.
        If pDoDoing And Doing <> "L" Then
            If Not DepositAddSub(pAccntTo, pDepositAdd, pRequestMsgSet, pDate, pMainMemo, pOutReason:="") Then
                pOutReason = "Deposit add failed "
            End If
        End If

' L0 is the common exit; the error handler resumes here after reporting, so the debug line is
' written on both paths.
L0:
        '8/2/2016 qbi
        aMsg = "Depostit Line Add Sub Exit " &
                                DepositLineAddSub &
                                " " & pOutReason & " cust=" & pCust & " check=" & pCheckNo & " txnid=" & pPaymentTxnID
        fnDebug(aMsg, 5, False, True, True, False, False)
        Return DepositLineAddSub

L1:
        Ern = Err.Number
        Erd = Err.Description
        ' In testing mode the debugger stops and Resume retries the failing statement; otherwise
        ' the error is reported as CRITICAL and execution continues at L0.
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Deposit Line Add Sub IIF err=" & Ern & " " & Erd
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume L0


    End Function
    ' place holder
    Private Sub setManageConnectionToConnect()

    End Sub


End Class
