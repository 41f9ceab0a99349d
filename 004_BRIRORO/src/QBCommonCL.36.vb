' Records one Intuit IPP Item in the parallel ItemX arrays on QBAPIV3Cl at a chosen slot, then
' hands it to QBAPIV3Cl.AddItemToAR for collection handling, returning True only when every step
' finishes. Progress markers in WhereAt feed the error message built by the handler.
' AddCustomerToARFromRetMoved has an empty body, so it returns False.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System
Imports System.Collections.ObjectModel
Imports Intuit.Ipp.Data
Imports System.Xml.Serialization

Partial Public Class QBCommonCL

	Public Function AddCustomerToARFromRetMoved(ByRef pRet As Intuit.Ipp.Data.Customer, ByRef pNdx As Integer, Optional ByRef pMarkConfirmed As Boolean = True, Optional ByRef pCustomerDeltaRet As Intuit.Ipp.Data.Customer = Nothing, Optional ByRef pAddToCOl As Boolean = True, Optional ByVal pFrmSettings_cboExternalLinkCustomer_Text As String = "", Optional ByRef pOutReason As String = "") As Boolean
	End Function

	''' <summary>
	''' The slot defaults to QBAPIV3Cl.ItemXndx, and pNdx overrides it when it is zero or above.
	''' Name, full name and zeroed quantities are written before the type-specific fields.
	''' </summary>
	Public Function AddItemToARandCollection(ByVal pItem As String, ByVal pOrObj As Intuit.Ipp.Data.Item, ByRef pItemType As Intuit.Ipp.Data.ItemTypeEnum, Optional pObjRet As Object = Nothing, Optional ByVal pNdx As Integer = -9999, Optional ByVal pAddToCol As Boolean = False, Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutReason As String = "") As Boolean
		Dim RetB As Boolean
		Dim tNdx As Integer
		Dim Item As String = ""
		Dim TypeStr As String = ""
		On Error GoTo AddItemToARandCollectionErr

		pOutReason = ""


		Dim ItemX As Intuit.Ipp.Data.Item
		Dim Ndx As Integer = QBAPIV3Cl.ItemXndx
		WhereAt = "ARTARC, Entered " & pItem
		If pNdx > -1 Then Ndx = pNdx

		' pObjRet wins whenever it is supplied. A non-Item value makes DirectCast raise an error,
		' which lands in the handler.
		If pOrObj IsNot Nothing AndAlso pObjRet Is Nothing Then
			ItemX = pOrObj
		Else
			ItemX = DirectCast(pObjRet, Intuit.Ipp.Data.Item)
		End If

		Dim qbListID As String = ListID
		Dim qbEditSequence As String = EditSequence
		' Bounds are checked against the slot plus 30, so the arrays hold room beyond the index
		' being written.
		tNdx = Ndx + 30

		QBAPIV3Cl.CheckItemXBounds(False, 200, 100, tNdx, False, False, "")
		ItemObj = ItemX

		WhereAt = "After Items"
		' Only the last colon-separated segment is kept as the short name. For example,
		' "Parts:Bolts:Hex" gives sarCnt = 2 and Item = "Hex", while ItemXFNAR keeps the whole
		' path.
		sAR = Split(pItem, ":")
		sarCnt = UBound(sAR)
		Item = pItem
		If (sarCnt > -1) Then Item = sAR(sarCnt)

		QBAPIV3Cl.ItemXNameAR(Ndx) = Item
		QBAPIV3Cl.ItemXFNAR(Ndx) = pItem
		QBAPIV3Cl.ItemXDBProdIDAR(Ndx) = TheDBProductID
		' Quantities start at zero, so non-inventory items keep zero in these arrays.
		QBAPIV3Cl.ItemXQtyOnHandDblAR(Ndx) = 0
		QBAPIV3Cl.ItemXQtyOnOrderDblAR(Ndx) = 0
		QBAPIV3Cl.ItemXQtyOnSalesOrderDblAR(Ndx) = 0

		If ItemX IsNot Nothing Then

			If pItemType = Intuit.Ipp.Data.ItemTypeEnum.Inventory OrElse pItemType = 0 Then
				' Resume Next lets a missing quantity field pass without aborting the add.
				On Error Resume Next
				QBGetVal(ItemX.QtyOnHand, QBAPIV3Cl.ItemXQtyOnHandDblAR(Ndx), False, False, False)
				QBGetVal(ItemX.QtyOnPurchaseOrder, QBAPIV3Cl.ItemXQtyOnOrderDblAR(Ndx), False, False, False)
				On Error GoTo AddItemToARandCollectionErr
			End If


			QBAPIV3Cl.ItemXTypeStrAR(Ndx) = CInt(pItemType)
			If pNdx < 0 Then
				QBAPIV3Cl.ThisItemNdx = Ndx
			End If

			If pAddToCol Then tNdx = tNdx

			' A pending stop request exits with RetB still False and a cancel result.
			If bStop Then
				bStopIgnore = False
				CommonStubNew.RetB = vbCancel
				GoTo AddItemToARandCollectionExit
			End If

			' When the shared add fails, the function returns False and keeps any reason that call
			' set.
			If Not QBAPIV3Cl.AddItemToAR(pItem, pOrObj, ItemX, pItemType, pAddToCol, pNdx, pCol, pOutReason) Then
				tNdx = tNdx
				GoTo AddItemToARandCollectionExit
			End If

			WhereAt = "After Items 222"
			TypeStr = ItemX.Type.ToString


			Dim nn As Intuit.Ipp.Data.ItemTypeEnum = ItemX.Type
			WhereAt = "After Items 222111"
			' A negative type is reported, and the function then exits with False whichever button
			' is chosen.
			If nn < 0 Then
				Msg = "Add Item To AR And Collectoin - bad Orir Type=" & TypeStr
				pOutReason = Msg
				pOutReason = Msg
				DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing) 'HERE 9
				If (CommonStubNew.RetB = vbCancel) Then
					frmMain_lblMsg_Text = "Operation canceled (AITC 120)"
					GoTo AddItemToARandCollectionExit
				Else
					GoTo AddItemToARandCollectionExit
				End If
			End If

			WhereAt = "After Items 222112"
			QBAPIV3Cl.ItemXTypeAR(Ndx) = ItemX.Type
			QBAPIV3Cl.ItemXTypeStrAR(Ndx) = ItemX.Type.ToString
			If nn <= -1 Then
				If QBAPIV3Cl.MyTesting Then Stop
			Else
				QBAPIV3Cl.ItemXTypeStrAR(Ndx) = TypeStr
			End If

			' This reads the fifth character of the type name. Under Option Compare Text,
			' "Inventory" gives "n" and "Service" gives "i", and both match, so their vendor is
			' read. "Group" gives "p", which does not match. Service types skip the manufacturer
			' part number.
			TypeStr = Mid(QBAPIV3Cl.ItemXTypeStrAR(Ndx), 5, 1)
			If TypeStr = "I" Or TypeStr = "A" Or TypeStr = "N" Or TypeStr = "S" Then
				QBGetValFN(ItemX.PrefVendorRef, QBAPIV3Cl.ItemXPrefVendorAR(Ndx), False, False) 'HERE#34
				If Left(QBAPIV3Cl.ItemXTypeStrAR(Ndx), 1) = "S" Then
				Else
					QBGetVal(ItemX.ManPartNum, QBAPIV3Cl.ItemXMPNAR(Ndx), False, False, False)
				End If
			End If
			WhereAt = "After Items 222113"
			' The description comes from the shared QBAPIV3Cl.Desc rather than from ItemX.
			QBAPIV3Cl.ItemXDescAR(Ndx) = QBAPIV3Cl.Desc
			If pNdx < 0 Then Ndx += 1

			WhereAt = "After Items 222114"

		End If

		' ThisItemNdx is set only when no explicit slot was passed, and it marks a group item.
		If QBAPIV3Cl.ThisItemNdx > -1 Then
			WhereAt = "after items 222555"
			If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = Intuit.Ipp.Data.ItemTypeEnum.Group Then
				WhereAt = "after items 222556"
				bIsItemGroup = True
			End If
			WhereAt = "after items 222557"
		End If
		RetB = True


AddItemToARandCollectionExit:
		If (RetB = False) OrElse pOutReason <> "" Then fnDebug("Add Item to AR and Collection Exit " & RetB & " " & pOutReason, 5, False, True, True, False, False)
		Return RetB
' Errors 438 and qbErrNotInVer resume at the next line. Any other error is reported and jumps to
' the exit, so RetB is still False.
AddItemToARandCollectionErr:

		Ern = Err.Number
		Erd = Err.Description
		Msg = "Add Item To AR and Collection err=" & Ern & " " & Erd & " " & WhereAt
		If (QBAPIV3Cl.MyTesting) Then
			If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
			Stop
			If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
			Resume
		End If
		If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
		If QBAPIV3Cl.MyTesting Then
			Stop
			Resume
		End If
		pOutReason = Msg
		pOutReason = Msg
		DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing) 'HERE 124
		Resume AddItemToARandCollectionExit
	End Function

End Class
