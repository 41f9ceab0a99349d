' Wraps Intuit IPP SDK calls used when building transactions and items: adding a shipping or
' discount line to a caller's line list, updating an item by Id and SyncToken, and copying an
' address string array onto an address object. Each method logs its entry and exit through
' fnDebug, delegates the API work to QBAPIV3Cl or aQB, and reports failures in pOutReason. Errors
' go through On Error handlers that fill the shared Ern, Erd and Msg fields. When
' QBAPIV3Cl.MyTesting is set, those handlers stop in the debugger. Option Compare Text makes
' string equality tests here, such as pListID = "", case-insensitive.
Option Compare Text
Imports Microsoft.VisualBasic.Interaction
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService 'add reference in Project menu, select Browse, add the DLL file provided (IppDotNetSdkGlobalTaxService)
Imports System.IO
Imports System.IO.Directory
Imports System.Web

Partial Public Class QBCommonCL

	'\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\CUT FROM QBPerform
	Public Const SHIPPING_ITEM_ID As String = "SHIPPING_ITEM_ID"
	''' <summary>
	''' Error number that the handlers in ItemModSub and CopyAddrARToObj treat as ignorable: they
	''' resume at the statement after the one that failed.
	''' </summary>
	Public Const qbErrNotInVer As Int32 = -2147220725
	''' <summary>
	''' ItemModSub resets this to empty, together with City and PostalCode, before each item update.
	''' </summary>
	Public State As String

	''' <summary>
	''' Builds a shipping line through QBAPIV3Cl and appends it to pLineAR. The declared result is
	''' Object, but it is always assigned a Boolean, so callers receive a boxed True or False. The
	''' function has no error handler, so any exception reaches the caller.
	''' </summary>
	Public Function TrnsShippingLineAddSub(ByVal pLineAR As List(Of Intuit.Ipp.Data.Line),
										  ByVal pAmt As String,
										  ByRef pObj As Object,
										  Optional ByVal pItem As String = SHIPPING_ITEM_ID,
										  Optional ByRef pItemId As String = SHIPPING_ITEM_ID,
										  Optional ByRef pDesc As String = "",
										  Optional ByVal pTaxCode As String = "",
										  Optional ByVal pTaxCodeId As String = "",
										  Optional ByRef pOutReason As String = "") As Object

		' Cleared first so that a reason left by an earlier call is not reported with this call's
		' result.
		pOutReason = ""
		Dim Shpln As Intuit.Ipp.Data.Line
		Dim Reason As String = "Trns Shipping Line Add Sub entered TaxCode=" & pTaxCode & " TaxId=" & pTaxCodeId
		fnDebug(Reason, 5, False, True, True, False, False)

		' CDec turns the amount text into a Decimal, for example "12.50" becomes 12.5. An empty or
		' non-numeric string raises an exception here, before any line is built.
		Shpln = QBAPIV3Cl.QBAPIShippingLineAddSub(CDec(pAmt), pTaxCodeId, pTaxCode, "", Nothing, pItem,
												pItemId, pOutReason)

		' A Nothing line means the API built nothing; its explanation comes back in pOutReason.
		TrnsShippingLineAddSub = If(Shpln Is Nothing, False, True)
		' Appends only on success, so this call never puts Nothing into the caller's list.
		If TrnsShippingLineAddSub Then pLineAR.Add(Shpln)

		Reason = "Trns Shipping Line Add Sub exit " & TrnsShippingLineAddSub
		fnDebug(Reason, 5, False, True, True, False, False)

	End Function

	''' <summary>
	''' Builds a discount line and appends it to pLineAR. Only the amount, the discount account name
	''' (default "Discounts Given"), the account Id and pOutReason are passed to
	''' QBAPIDiscountLineAddSub. pCust and pDate appear only in the entry log.
	''' </summary>
	Public Function TrnsDiscountLineAddSub(ByVal pLineAR As List(Of Intuit.Ipp.Data.Line),
										  ByRef pObj As Object,
										  ByRef pCust As String,
										  Optional ByRef pDate As String = "",
										  Optional ByRef pItem As String = "",
										  Optional ByRef pQty As String = "",
										  Optional ByRef pPrice As String = "",
										  Optional ByRef pAmt As String = "",
										  Optional ByRef pDesc As String = "",
										  Optional ByRef pDoTax As Boolean = True,
										  Optional ByRef pPending As String = "",
										  Optional ByRef pShipMethod As String = "",
										  Optional ByRef pTemplate As String = "",
										  Optional ByRef pRep As String = "",
										  Optional ByRef pClass As String = "",
										  Optional ByRef pClassListID As String = "",
										  Optional ByRef pLineClass As String = "",
										  Optional ByRef pLineClassListID As String = "",
										  Optional ByRef pServiceDate As String = "",
										  Optional ByRef pGroup As Boolean = False,
										  Optional ByRef pAccnt As String = "",
										  Optional ByRef pTaxable As String = "",
										  Optional ByVal pDiscountAccnt As String = "Discounts Given",
										  Optional ByRef pOutInDiscountAccntId As String = "",
										  Optional ByRef pOutReason As String = ""
										  ) As Boolean
		On Error GoTo CatchErr

		Dim Reason As String = "Trns Discount Tax Line Add Sub entered," & pCust & "," & pDate
		fnDebug(Reason, 5, False, True, True, False, False)

		Dim discln As New Intuit.Ipp.Data.Line
		Dim discDet As New Intuit.Ipp.Data.DiscountLineDetail

		' The amount is passed on as text; converting it is left to QBAPIDiscountLineAddSub.
		discln = QBAPIV3Cl.QBAPIDiscountLineAddSub(pAmt, Nothing, Nothing, Nothing, pDiscountAccnt, pOutInDiscountAccntId, pOutReason)

		TrnsDiscountLineAddSub = If(discln Is Nothing, False, True) 'true if a line has been added to the detail list
		If TrnsDiscountLineAddSub Then
			pLineAR.Add(discln)
		End If

		Reason = "Trans Discount Line Add Sub Exit " & TrnsDiscountLineAddSub & " " & pOutReason
		fnDebug(Reason, 5, False, True, True, False, False)
		' Keeps the success path from falling into the handler.
		Exit Function

CatchErr:
		Ern = Err.Number : Erd = Err.Description
		pOutReason = "Trns Discount Line Add Sub  err=" & Ern & " " & Erd
		' In testing mode, L starts at 0 and execution stops, so a developer can change L in the
		' debugger: 0 retries the failing statement, 1 leaves the function, 2 skips to the next
		' statement.
		If QBAPIV3Cl.MyTesting Then
			L = 0
			Stop
			If L = 0 Then Resume
			If L = 1 Then Exit Function
			If L = 2 Then Resume Next
		End If
		' Outside testing mode the error only sets Msg and is logged; it is not shown to the user.
		Msg = pOutReason
		fnDebug(pOutReason, 5, False, True, True, False, False)
	End Function

	''' <summary>
	''' Updates an item by building a sparse Item that carries only Id, SyncToken and the name. That
	''' item and the field arguments go to aQB.QBAPIItemModSub, which returns the Boolean result and
	''' the updated item.
	''' </summary>
	Public Function ItemModSub(ByRef pListID As String, ByVal pEditSequence As String, Optional ByRef pItem As Intuit.Ipp.Data.Item = Nothing, Optional ByVal pName As String = "",
	Optional ByVal pType As Intuit.Ipp.Data.ItemTypeEnum = Nothing, Optional ByVal pAccntIncome As String = Nothing, Optional ByVal pAccntIncomeId As String = Nothing,
	Optional ByVal pAccntCogsExp As String = Nothing, Optional ByVal pAccntCogsExpId As String = Nothing, Optional ByVal pAccntAsset As String = Nothing, Optional ByVal pAccntAssetId As String = Nothing,
	Optional ByVal pDesc As String = Nothing,
	Optional ByVal pDescPurchase As String = Nothing, Optional ByVal pPrice As String = Nothing, Optional ByVal pCost As String = Nothing, Optional ByVal pTaxCode As String = Nothing,
	Optional ByVal pTaxCodeId As String = Nothing, Optional ByVal pTaxCodePurchase As String = Nothing, Optional ByVal pTaxCodePurchaseId As String = Nothing,
	Optional ByVal pTaxIncludedStr As String = "", Optional ByVal pTaxable As String = Nothing, Optional ByVal pVendor As String = Nothing, Optional ByVal pVendorId As String = Nothing,
	Optional ByVal pMPN As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing,
	Optional ByVal pQty As String = Nothing, Optional ByVal pReOrderPoint As String = Nothing, Optional ByVal pSparse As Boolean = True, Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing,
	Optional ByVal pOutListID As String = "", Optional ByVal pSKU As String = "",
	Optional ByRef pOutReason As String = "") As Boolean
		' Errors go to CatchErr, which prompts the user and then still writes the exit log through
		' Exitpt.
		On Error GoTo CatchErr
		pOutReason = ""
		Dim itemObj, itemout As Intuit.Ipp.Data.Item

		Dim Reason As String = "Item Mod Sub " & pListID
		fnDebug(Reason, 5, False, True, True, False, False)

		' Both the Id and the SyncToken are needed to address the item being updated. Without them
		' the function returns False and skips the exit log.
		If pListID = "" OrElse pEditSequence = "" Then
			pOutReason = "ListID and/or EditSequence is missing "
			fnDebug(pOutReason, 5, False, True, True, False, False)
			Exit Function
		End If

		itemObj = New Intuit.Ipp.Data.Item
		' Clears the shared address fields so that values left from earlier work do not carry into
		' this update.
		City = ""
		State = ""
		PostalCode = ""

		itemObj = New Intuit.Ipp.Data.Item
		With itemObj
			.Id = pListID
			.SyncToken = pEditSequence
			QBSetVal(.FullyQualifiedName, pName, False, False, False, True, False, "") 'removes weird char at the end of qb name
		End With

		' Set to Nothing so pOutItemRet comes back as Nothing unless the API supplies an item.
		itemout = Nothing

		ItemModSub = aQB.QBAPIItemModSub(itemObj, itemout, pType, "", pAccntIncome, pAccntIncomeId, pAccntCogsExp, pAccntCogsExpId, pDesc, pDescPurchase,
										 pPrice, pCost, pTaxCode, pTaxCodeId, pTaxCodePurchase, pTaxCodePurchaseId, pTaxIncludedStr, pTaxable, pVendor, pVendorId,
										 pMPN, pActive, pParent, pParentId, pQty, pReOrderPoint, True, pListID, pEditSequence, pAccntAsset, pAccntAssetId, pSKU,
										 "", pOutReason)

		pOutItemRet = itemout

		' The success path skips the handler but still runs the exit log.
		GoTo Exitpt
CatchErr:
		Ern = Err.Number : Erd = Err.Description
		Msg = "Item Mod Sub  Err=" & Ern & " " & Erd
		' The ignorable error resumes after the failing statement, so the update continues and no
		' prompt appears.
		If Err.Number = qbErrNotInVer Then Resume Next

		Msg = "Unable to complete Item Mod " & vbCrLf & Msg
		pOutReason = Msg
		pOutReason = Msg
		' The user is asked whether to continue; RetB is read right after, and Cancel posts an
		' aborted message to the main form text.
		DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
		If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (CMD38)"
		' Resume clears the error state before the exit log runs.
		Resume Exitpt
Exitpt:
		Reason = "Item Mod Sub Exit " & ItemModSub & " " & pOutReason
		fnDebug(Reason, 5, False, True, True, False, False)
	End Function

	Public Function ItemModSubOld(ByRef pListID As String, ByVal pEditSequence As String, Optional ByRef pItem As Intuit.Ipp.Data.Item = Nothing, Optional ByVal pName As String = "",
	Optional ByVal pType As Intuit.Ipp.Data.ItemTypeEnum = Nothing, Optional ByVal pAccntIncome As String = Nothing, Optional ByVal pAccntIncomeId As String = Nothing,
	Optional ByVal pAccntCogsExp As String = Nothing, Optional ByVal pAccntCogsExpId As String = Nothing, Optional ByVal pDesc As String = Nothing,
	Optional ByVal pDescPurchase As String = Nothing, Optional ByVal pPrice As String = Nothing, Optional ByVal pCost As String = Nothing, Optional ByVal pTaxCode As String = Nothing,
	Optional ByVal pTaxCodeId As String = Nothing, Optional ByVal pTaxCodePurchase As String = Nothing, Optional ByVal pTaxCodePurchaseId As String = Nothing,
	Optional ByVal pTaxable As String = Nothing, Optional ByVal pVendor As String = Nothing, Optional ByVal pVendorId As String = Nothing,
	Optional ByVal pMPN As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing,
	Optional ByVal pQty As String = Nothing, Optional ByVal pReOrderPoint As String = Nothing, Optional ByVal pSparse As Boolean = True, Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing,
	Optional ByVal pOutListID As String = "",
	Optional ByRef pOutReason As String = "") As Boolean
	End Function

	'/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\ CUT FROM QB COMMON \/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\/\

	Private Function CopyAddrARToObj(ByVal pAddrObj As Object, ByRef pAddrAR() As String,
									 Optional ByRef pBlanksOK As Boolean = True,
									 Optional ByRef pOutReason As String = "") As Boolean

		' pAddrObj is late-bound, so a property the object lacks raises error 438 at run time
		' instead of failing to compile.
		On Error GoTo CatchErr

		' If every slot is empty (the joined text is ""), the object is left untouched and the
		' function returns False.
		If Join(pAddrAR, "") = "" Then Exit Function


		' Slots 0 to 3 hold the street lines; the other fields use the named index constants.
		QBSetVal(pAddrObj.Addr1, pAddrAR(0), pBlanksOK, False, False, True, False, "")
		QBSetVal(pAddrObj.Addr2, pAddrAR(1), pBlanksOK, False, False, True, False, "")
		QBSetVal(pAddrObj.Addr3, pAddrAR(2), pBlanksOK, False, False, True, False, "")
		QBSetVal(pAddrObj.Addr4, pAddrAR(3), pBlanksOK, False, False, True, False, "")
		QBSetVal(pAddrObj.Note, pAddrAR(AddrNoteEn), pBlanksOK, False, False, True, False, "")
		QBSetVal(pAddrObj.Country, pAddrAR(AddrCountryEn), pBlanksOK, False, False, True, False, "")
		QBSetVal(pAddrObj.City, pAddrAR(AddrCityEn), pBlanksOK, False, False, True, False, "")
		QBSetVal(pAddrObj.CountrySubDivisionCode, pAddrAR(AddrCountrySubDivisionEn), pBlanksOK, False, False, True, False, "")
		QBSetVal(pAddrObj.PostalCode, pAddrAR(AddrZipEn), pBlanksOK, False, False, True, False, "")
		Return True

CatchErr:
		Ern = Err.Number : Erd = Err.Description
		Msg = "Copy AddrARToObj Err=" & Ern & " " & Erd
		' Error 438 (missing member) and the ignorable error skip just that property, so the
		' remaining fields are still copied.
		If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
		' Other errors stop in the debugger in testing mode and then retry the failing statement.
		If QBAPIV3Cl.MyTesting = True Then
			If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
			Stop
			Resume
		End If
		If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
		' Otherwise the reason is returned, a critical prompt is shown, and the function returns
		' False.
		pOutReason = Msg
		DoErrorsNoReturnStd(Msg, "CRITICAL", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
	End Function

End Class
