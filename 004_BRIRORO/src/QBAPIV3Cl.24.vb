' Fills a QuickBooks Online Item, passed by reference, from loosely typed string inputs so that
' another routine can send it as an add or a modify. The function normalizes the name, active flag
' and type. It then resolves accounts through GetAccountNdx and the shared AccountFNAR/AccountIDAR
' arrays, the parent through GetThisItemNdx and ItemXFNAR/ItemXIDAR, and the vendor and purchase
' tax code through query helpers. A validation failure writes pOutReason and jumps to Xit, which
' logs and returns False, while a full pass sets True. Option Compare Text makes string
' comparisons here, such as pAddMod = "A", case-insensitive.
Option Compare Text

Imports System.IO.File
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Extensions
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.ReportService
Imports System.Reflection

Imports System.Net.Http
Imports System.Uri
Imports System.Web
Imports System.Web.HttpServerUtility
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBAPIV3Cl

    Public Shared Function QBAPIItemAddModCommonSetupSub( _
        ByRef pItem As Item, _
        pName As String, _
        pType As ItemTypeEnum, _
        Optional pAccntIncome As String = Nothing, _
        Optional pAccntIncomeId As String = Nothing, _
        Optional pAccntCogsExp As String = Nothing, _
        Optional pAccntCogsExpId As String = Nothing, _
        Optional pAccntAsset As String = Nothing, _
        Optional pAccntAssetId As String = Nothing, _
        Optional pDesc As String = Nothing, _
        Optional pDescPurchase As String = Nothing, _
        Optional pPrice As String = Nothing, _
        Optional pCost As String = Nothing, _
        Optional pTaxCode As String = Nothing, _
        Optional pTaxIncludedStr As String = "", _
        Optional pTaxCodeId As String = Nothing, _
        Optional pTaxCodePurchase As String = Nothing, _
        Optional pTaxCodePurchaseId As String = Nothing, _
        Optional pTaxable As String = Nothing, _
        Optional pVendor As String = Nothing, _
        Optional pVendorId As String = Nothing, _
        Optional pMPN As String = Nothing, _
        Optional pActive As String = Nothing, _
        Optional pParent As String = Nothing, _
        Optional pParentId As String = Nothing, _
        Optional pQty As String = Nothing, _
        Optional pReOrderPoint As String = Nothing, _
        Optional pDOModIfExists As Boolean = False, _
        Optional pAddToARandCol As Boolean = True, _
        Optional pTrackQtyOnHandStr As String = "", _
        Optional pInvStartDate As Date = Nothing, _
        Optional pSKU As String = "", _
        Optional pAddMod As String = "", _
        Optional pClass As String = "", _
        Optional pClassID As String = "", _
        Optional pSparse As Boolean = False, _
        Optional pId As String = "", _
        Optional ByRef pOutReason As String = "" _
        ) As Boolean

        '6/17/19  remove sku from fqn
        '5/22/19 sparse
        '4/26/19  sku
        '8/26/15 set ReorderPointSpecified 
        '4/16/15 pVendor, pVendorId,
        '12/1/14. move tracking (on hand) for inventory or service items with qty.
        '12/27/13 pSpase
        '12/3/13  QBOSimpleQty or qty, ReorderPoint 
        '11/14  qty assume track on hand if pType = Inventory. Rcd ReorderPoint
        '11/8    Missing pItem.FullyQualifiedName
        'ActiveSpecified
        'On query fqn with : does not include the parent name. Just the chid.
        '8/12    Parent name with : has Parent item name csv in pParent 8/28/12
        '+++++++++++++ Examples
        ' "Name": "BBB ABAPITesting 2SetupSub2 Parent 3 updated: ABAPITesting SetupSub2 Parent 3 updated: ABAPITesting 2SetupSub2 Parent ABAPITesting 2SetupSub2 ParentBBB",
        'Item pName=CCC ABAPITesting 2SetupSub2 Parent 3 update:
        'Name": "CCC ABAPITesting 2SetupSub2 Parent 3 updated:ABAPITesting SetupSub2 Parent 3 updated:ABAPITesting 2SetupSub2 Parent ABAPITesting 2SetupSub2 Parent",

        Dim Ndx As Integer
        ' Set only when a quantity is given and the track flag is blank or starts with T, Y or 1;
        ' together with the Inventory type it switches on on-hand tracking further down.
        Dim QtyTrack As Boolean = False
        Dim taxable As String = Nothing
        Dim retb As Boolean = False

        ' A runtime error, for example from CBool below, goes to ErrorHandler, which fills
        ' pOutReason and resumes at Xit, so the caller gets False instead of an exception.
        On Error GoTo ErrorHandler

        ' Cleared first so that a reason left over from an earlier call is not reported with this
        ' one.
        pOutReason = ""
        Dim decval As Decimal = 0
        Dim ps() As String

        fnDebug("ab API Item Add Mod Common Setup Sub Entry name=" & pName & " type=" & pType & " SKU=" & pSKU & " Add mod=" & pAddMod, 5, False, True, True, False, False)

        ' The name is treated as a colon-separated path, so "Tools : Hammer" splits and trims to
        ' "Tools" and "Hammer". Name gets "Hammer", while FullyQualifiedName keeps the untrimmed
        ' input until a parent lookup rebuilds it.
        ps = pName.Split(":"c)
        For Ndx = 0 To ps.Length - 1
            ps(Ndx) = Trim(ps(Ndx))
        Next Ndx
        pItem.Name = ps.Last
        pItem.FullyQualifiedName = pName
        If ps.Length > 1 Then
            Dim pname2 As String = ps.First()
        End If

        ' Category items get only their name; every later step is skipped and the call reports
        ' success.
        If pType = ItemTypeEnum.Category Then
            retb = True
            GoTo Xit
        End If

        If pId <> "" Then pItem.Id = pId
        ' Upper-cased so that values such as "yes" or "inactive" match the first-letter tests: A,
        ' Y and T mean active, I, N and F mean inactive, and any other text fails the call.
        pActive = UCase(pActive)
        If Not aIsNil(pActive) Then
            If pActive.StartsWith("A") OrElse pActive.StartsWith("Y") OrElse pActive.StartsWith("T") Then
                pItem.Active = True
            ElseIf pActive.StartsWith("I") OrElse pActive.StartsWith("N") OrElse pActive.StartsWith("F") Then
                pItem.Active = False
            Else
                pOutReason = Convert.ToString("Invalid Active ") & pActive
                GoTo Xit
            End If
            ' The ...Specified flags mark value-type properties as set so that they are sent with
            ' the item; without them the assigned value is left out.
            pItem.ActiveSpecified = True
        End If
        ' A negative pType leaves the type untouched. Only Inventory keeps a quantity, and a blank
        ' one becomes "0". For other types pQty is cleared, so the quantity step below does not
        ' turn on tracking from it.
        If pType > -1 Then
            pItem.Type = pType
            pItem.TypeSpecified = True

            If pType = ItemTypeEnum.Inventory Then
                If pQty = "" Then pQty = "0"
            Else
                'must not have qty or track on hand
                pQty = ""
            End If
        End If

        If pAccntCogsExp <> "" OrElse pAccntCogsExpId <> "" Then
            ' GetAccountNdx finds the account by name or id. The full name and id are then read
            ' back from AccountFNAR and AccountIDAR at the returned index and replace the caller's
            ' values. A negative index or a blank resolved id fails the call.
            Ndx = GetAccountNdx(pAccntCogsExp, False, pAccntCogsExpId, True, "", -3, False, 0, True, pAccntCogsExpId, "", Nothing, "true", False, False, False, False, False, pOutReason)
            If Ndx < 0 Then
                pOutReason = "COGs/Expense Account (" & pAccntCogsExp & ") not found for Item=" & pName & " accnt=" & pAccntCogsExp & " id=" & pAccntCogsExpId
                GoTo Xit
            Else
                pAccntCogsExp = AccountFNAR(Ndx)
                pAccntCogsExpId = AccountIDAR(Ndx)
                If pAccntCogsExpId <> "" Then
                    If pItem.Type = ItemTypeEnum.Inventory OrElse pItem.Type = ItemTypeEnum.NonInventory Then
                        pItem.ExpenseAccountRef = New ReferenceType With {
                            .name = pAccntCogsExp,
                            .Value = pAccntCogsExpId}
                    Else    'any othe properties based on type
                        pItem.ExpenseAccountRef = New ReferenceType With {
                            .name = pAccntCogsExp,
                            .Value = pAccntCogsExpId}
                    End If
                Else
                    pOutReason = "COGs/Expense Account (" & pAccntCogsExp & ") not found for Item=" & pName & " accnt=" & pAccntCogsExp & " id=" & pAccntCogsExpId
                    GoTo Xit
                End If
            End If
        End If

        ' The SKU is cut to QBOFldMaxLen.SKU characters before QBSetVal assigns it.
        QBSetVal(pItem.Sku, Left(pSKU, QBOFldMaxLen.SKU), False, False, False, True, False, -4, "")

        If pAccntIncome <> "" OrElse pAccntIncomeId <> "" Then
            Ndx = GetAccountNdx(pAccntIncome, False, pAccntIncomeId, True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, "")
            If Ndx < 0 Then
                pOutReason = "Income Account not found " & pAccntIncome & "/" & pAccntIncomeId
                GoTo Xit
            Else
                pAccntIncome = AccountFNAR(Ndx)
                pAccntIncomeId = AccountIDAR(Ndx)
                If pAccntIncomeId <> "" Then
                    pItem.IncomeAccountRef = New ReferenceType With {
                            .name = pAccntIncome,
                            .Value = pAccntIncomeId
                            }
                Else
                    pOutReason = "Income Account not found for Item=" & pName & " accnt=" & pAccntIncome
                    GoTo Xit
                End If
            End If
        Else
            ' A missing income account fails only a non-sparse add (pAddMod blank or "A").
            ' Modifies and sparse updates go on without an IncomeAccountRef.
            If pAddMod = "" OrElse pAddMod = "A" Then
                If pSparse = False Then
                    pOutReason = "Income Account (" & pAccntIncome & ") Missing/invalid for Item=" & pName & " accnt=" & pAccntIncome & " id=" & pAccntIncomeId
                    GoTo Xit
                End If
            End If
        End If

        If pAccntAsset <> "" OrElse pAccntAssetId <> "" Then
            Ndx = GetAccountNdx(pAccntAsset, False, pAccntAssetId, True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, "")
            If Ndx < 0 Then
                pOutReason = "Inventory Asset Account (" & pAccntAsset & ") was not found for item=" & pName & " accnt=" & pAccntAsset & " id=" & pAccntAssetId
                GoTo Xit
            Else
                pAccntAsset = AccountFNAR(Ndx)
                pAccntAssetId = AccountIDAR(Ndx)
                If pAccntAssetId <> "" Then
                    pItem.AssetAccountRef = New ReferenceType With {
                        .name = pAccntAsset,
                        .Value = pAccntAssetId
                        }
                Else
                    ' An asset account that resolves to a blank id fails only an add; a modify
                    ' continues without setting AssetAccountRef.
                    If pAddMod = "" OrElse pAddMod = "A" Then
                        pOutReason = "Inventory Asset Account (" & pAccntAsset & ") not found for item=" & pName & " accnt=" & pAccntAsset & " id=" & pAccntAssetId
                        GoTo Xit
                    End If
                End If
            End If
        End If

        pItem.ManPartNum = pMPN

        ' A supplied vendor id is used as it is. Otherwise the vendor is queried by name and the
        ' id of the first match is taken.
        If Not aIsNil(pVendor) OrElse Not aIsNil(pVendorId) Then
            Dim sVendId As String = pVendorId
            If String.IsNullOrEmpty(sVendId) Then
                Dim vvv As Vendor = Nothing
                Dim avv = QBAPIVendorQuerySub(pVendor, Nothing, "", "", "", "", "", "", vvv, "")
                If avv IsNot Nothing AndAlso avv.Count > 0 Then sVendId = avv(0).Id
                sVendId = avv(0).Id
            End If
            pItem.PrefVendorRef = New ReferenceType With {.Value = sVendId}
        End If

        ' Cost and price must parse as Decimal, so "12.50" gives 12.5 and "abc" fails the call.
        ' decval is reused by each parse.
        If Not aIsNil(pCost) Then
            If Decimal.TryParse(pCost, decval) = False Then
                pOutReason = Convert.ToString(" Cost is invalid ") & pCost
                GoTo Xit
            End If
            pItem.PurchaseCost = decval
            pItem.PurchaseCostSpecified = True
        End If

        If Not aIsNil(pPrice) Then
            If Decimal.TryParse(pPrice, decval) = False Then
                pOutReason = Convert.ToString(" price is invalid ") & pPrice
                GoTo Xit
            End If
            pItem.UnitPrice = decval
            pItem.UnitPriceSpecified = True
        End If

        ' QBSetVal assigns the sales and purchase descriptions through the same helper used for
        ' the SKU.
        QBSetVal(pItem.Description, pDesc, False, False, False, True, False, -4, "")
        QBSetVal(pItem.PurchaseDesc, pDescPurchase, False, False, False, True, False, -4, "")

        ' A ClassRef is built whenever either the class name or the class id is supplied.
        If pClass <> "" OrElse pClassID <> "" Then
            pItem.ClassRef = New ReferenceType With {
                .name = pClass,
                .Value = pClassID
                }
        ElseIf pClass = "" AndAlso pClassID <> "" Then
            pItem.ClassRef = New ReferenceType With {
                .Value = pTaxCodeId
                }
        End If

        If pParent <> "" OrElse pParentId <> "" Then
            ' The parent is resolved by name or id, and its full name and id come from ItemXFNAR
            ' and ItemXIDAR. FullyQualifiedName is then rebuilt from the resolved parent, so
            ' parent "Tools" and child "Hammer" give "Tools:Hammer", replacing the raw pName set
            ' earlier.
            Ndx = GetThisItemNdx(pParent, -4, pParentId, True, Nothing, Nothing, Nothing, False, Nothing, False, False, True, "", -9, "", "", "", 0, False, False, False, "", True, "", Nothing, pOutReason)
            If Ndx < 0 Then
                pOutReason = "Parent not found " & pParent & " id=" & pParentId
                GoTo Xit
            Else
                pItem.ParentRef = New ReferenceType With {
                    .name = ItemXFNAR(Ndx),
                    .Value = ItemXIDAR(Ndx)
                    }
                pItem.SubItem = True
                pItem.SubItemSpecified = True
                pItem.FullyQualifiedName = pItem.ParentRef.name & ":" & pItem.Name
            End If
        End If

        'track on hand
        If Not aIsNil(pQty) Then
            ' For example, pQty "5" with a blank track flag sets QtyOnHand to 5 and QtyTrack to
            ' True; a flag starting with N leaves tracking to the type test below.
            If Decimal.TryParse(pQty, decval) = False Then
                pOutReason = "Qty is invalid for pItem=" & pName & " qty=" & pQty
                GoTo Xit
            End If
            pItem.QtyOnHand = decval
            pItem.QtyOnHandSpecified = True
            If pTrackQtyOnHandStr = "" OrElse pTrackQtyOnHandStr.ToUpper.StartsWith("T") OrElse pTrackQtyOnHandStr.ToUpper.StartsWith("Y") OrElse pTrackQtyOnHandStr.ToUpper.StartsWith("1") Then
                QtyTrack = True
            End If
        End If
        If QtyTrack OrElse pType = ItemTypeEnum.Inventory Then
            pItem.TrackQtyOnHand = True
            pItem.TrackQtyOnHandSpecified = True
            ' An unset Date parameter equals Date.MinValue, so a missing start date becomes today
            ' before tracking is turned on.
            If pInvStartDate <= System.DateTime.MinValue Then pInvStartDate = Today
            pItem.InvStartDate = pInvStartDate
            pItem.InvStartDateSpecified = True
        End If

        ' Giving a reorder point turns on quantity tracking whatever the item type.
        If Not aIsNil(pReOrderPoint) Then
            If Decimal.TryParse(pReOrderPoint, decval) = False Then
                pOutReason = "RecordPoint is invalid for pItem=" & pName & " RecordPoint=" & pReOrderPoint
                GoTo Xit
            End If
            pItem.ReorderPoint = decval
            pItem.ReorderPointSpecified = True
            pItem.TrackQtyOnHand = True
            pItem.TrackQtyOnHandSpecified = True
        End If

        ' Only the first letter counts after upper-casing: T or Y means taxable, and N or F means
        ' not taxable.
        If aIsNotNil(pTaxable) Then
            taxable = pTaxable.ToUpper()
            If taxable.StartsWith("T") OrElse taxable.StartsWith("Y") Then
                pItem.Taxable = True
            ElseIf taxable.StartsWith("N") OrElse taxable.StartsWith("F") Then
                pItem.Taxable = False
            Else
                pOutReason = "Inavalid taxable " & pTaxable
            End If
            pItem.TaxableSpecified = True
        End If

        ' A purchase tax code id is used directly. Otherwise the code is queried by name and the
        ' first match's id is taken, and no match fails the call.
        If Not (String.IsNullOrEmpty(pTaxCodePurchase) AndAlso String.IsNullOrEmpty(pTaxCodePurchaseId)) Then
            Dim sTaxCodeId As String = pTaxCodePurchaseId
            If String.IsNullOrEmpty(sTaxCodeId) Then
                Dim aTaxCode = QBAPITaxCodeQuerySub(pTaxCodePurchase, Nothing, "")
                If aTaxCode Is Nothing OrElse aTaxCode.Count < 1 Then
                    pOutReason = "failed to query purchase tax code " & pTaxCodePurchase & " for pItem " & pName
                    GoTo Xit
                End If
                sTaxCodeId = aTaxCode(0).Id
            End If
            pItem.PurchaseTaxCodeRef = New ReferenceType With {.Value = sTaxCodeId}
        End If

        'boolean to or from string
        If QBCountry <> "US" AndAlso QBCountry <> "" AndAlso pTaxIncludedStr <> "" Then
            pItem.SalesTaxIncluded = CBool(pTaxIncludedStr)
            pItem.SalesTaxIncludedSpecified = True
        End If

        retb = True

Xit:
        ' Xit is the single exit, logging the result and any reason before returning.
        fnDebug("AB API Item Add Mod Common Sub Exit " & retb & " " & pOutReason, 5, False, True, True, False, False)
        Return retb

ErrorHandler:
        ' The error number and text go into the shared Ern and Erd fields and into pOutReason for
        ' the caller.
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "AB API Item Add Mod Common Sub err=" & Ern & " " & Erd
        ' When MyTesting is on, execution halts in the debugger. L is preset to 0, so the failing
        ' line is retried unless L is changed to 1 (return False) or 2 (skip the line).
        If MyTesting Then
            L = 0 : Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        ' Leaving through Resume Xit clears the error state and uses the same logging exit as a
        ' validation failure.
        Resume Xit
    End Function

End Class
