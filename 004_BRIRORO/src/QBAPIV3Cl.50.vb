' Looks up and deletes QuickBooks Online accounts and list or transaction entities through the
' Intuit IPP data service. GetAccntTypeFromArray resolves an account name to its type from
' parallel account arrays, then from AccountCollection, and can query the service to fill the
' arrays. GetAccntTypeStrFromArray wraps it to return the type text. Both delete routines walk a
' list, filter it by type and send each entity to QBAPIDeleteObjectSub. QBAPIDeleteObjectSub
' shares theContext and TheDataService, building them on first use and setting the serialization
' format on each call.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices.RuntimeEnvironment
Imports System.Diagnostics
Imports System.Collections.Generic
Imports System.Xml
Imports System.Type
Imports System.Security.Cryptography
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports System.Web
Imports BRIRORO.CommonStubNew
Imports BRIRORO.QBAPIV3Cl

Partial Public Class QBAPIV3Cl

#Region "QBAPIV3Data"

	'V2=Intuit API Info

	'V2=realm ID
	'V2=OAuth Tokens
#End Region
	Public Function GetAccntTypeStrFromArray(ByVal pAccnt As String, Optional ByRef pOutAccntType As AccountTypeEnum = -3, Optional ByRef pOutNdx As Integer = -3, Optional ByVal pDoQueryCollectionIfNotFnd As Boolean = False, Optional ByVal pDoQueryIfNotFnd As Boolean = False, Optional ByVal pDoQueryAlways As Boolean = False, Optional ByRef pOutReason As String = "") As String
		Dim RetStr As String = ""

		' The string result comes back through the ByRef RetStr, and the enum result goes to the
		' caller's pOutAccntType.
		pOutAccntType = GetAccntTypeFromArray(pAccnt, RetStr, pOutNdx, pDoQueryCollectionIfNotFnd, pDoQueryIfNotFnd, pDoQueryAlways, pOutReason)
		Return RetStr

	End Function
	Public Function GetAccntTypeFromArray(ByVal pAccnt As String, Optional ByRef pOutAccntTypeStr As String = "", Optional ByRef pOutNdx As Integer = -3, Optional ByVal pDoQueryCollectionIfNotFnd As Boolean = False, Optional ByVal pDoQueryIfNotFnd As Boolean = False, Optional ByVal pDoQueryAlways As Boolean = False, Optional ByRef pOutReason As String = "") As AccountTypeEnum
		Dim X As Integer = 0
		Dim useAccnt As String = ""
		Dim useAccntI As String = ""

		Dim TooBigNdx As Boolean
		Dim WrnSizeNdx As Integer
		Dim MaxNdx As Integer
		Dim MaxSizeNdx As Integer
		Dim DidJustOne As Boolean
		Dim FoundAccounts As List(Of Intuit.Ipp.Data.Account)

		GetAccntTypeFromArray = -1

		On Error GoTo ehE

		pOutReason = ""
		' Array.IndexOf needs an exact match and runs before trimming, so " Cash" will not match
		' here; the case-insensitive scan below catches such names.
		pOutNdx = Array.IndexOf(AccountFNAR, pAccnt)

		' A blank or all-space name returns -1 with reason "Is Blank " and never queries the
		' service.
		pAccnt = Trim(pAccnt)
		If pAccnt = "" Then
			pOutReason = "Is Blank "
			GoTo ExitLbl
		End If
		useAccnt = UCase(pAccnt)

		If pDoQueryAlways = False Then

			If pOutNdx < 0 Then
				' Fallback search comparing uppercased names, used only when the exact IndexOf
				' found nothing.
				For X = 0 To UBound(AccountFNAR) - 1
					useAccntI = UCase(AccountFNAR(X))
					If useAccnt = useAccntI Then
						pOutNdx = X
						Exit For
					End If
				Next
			End If
			'post process on collection
			If pDoQueryCollectionIfNotFnd AndAlso pOutNdx < 0 AndAlso AccountCollection IsNot Nothing Then

				X = 0

				' A collection match sets only the return type, not pOutNdx, so the caller gets an
				' index of -1 and no type string for such accounts.
				For Each qbAccount As Intuit.Ipp.Data.Account In AccountCollection
					useAccntI = qbAccount.FullyQualifiedName
					useAccntI = UCase(useAccntI)
					If useAccnt = useAccntI Then
						GetAccntTypeFromArray = qbAccount.AccountType
						Exit For
					End If
					X = X + 1
				Next

			End If
		End If
		' An array hit overrides anything from the collection, since the arrays are parallel and
		' share pOutNdx.
		If pOutNdx > -1 Then GetAccntTypeFromArray = AccountTypeAR(pOutNdx)
		'end pre process

		If pDoQueryAlways OrElse pDoQueryIfNotFnd AndAlso CInt(GetAccntTypeFromArray) < 0 Then

			MaxNdx = pOutNdx
			' An existing slot is refreshed in place; otherwise the account goes into the next
			' free slot, AccountNdx.
			If MaxNdx < 0 Then MaxNdx = AccountNdx

			' Queries by fully qualified name; the "true" argument and pOutReason are passed
			' through to QBAPIAccountQuerySub unchanged.
			FoundAccounts = QBAPIAccountQuerySub("", pAccnt, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", False, False, Nothing, "true", pOutReason)

			If Not aIsNothingOrEmpty(FoundAccounts, "") Then
				' Only the first returned account is used.
				AccountRet = FoundAccounts(0)
				'add to collect (the query has usually cached it already)
				If Not AccountCollection.Contains(AccountRet.FullyQualifiedName) Then AccountCollection.Add(AccountRet, AccountRet.FullyQualifiedName)
				If Not AccountsListOf.Contains(AccountRet) Then AccountsListOf.Add(AccountRet)

				' When AccountNdx is past the end of AccountNameAR, CheckAccountBounds is asked
				' for room up to ten past it before any array is written at MaxNdx.
				If AccountNdx > UBound(AccountNameAR) Then
					X = AccountNdx + 10
					TooBigNdx = False
					WrnSizeNdx = 50
					MaxSizeNdx = 20
					DidJustOne = False
					CheckAccountBounds(TooBigNdx, WrnSizeNdx, MaxSizeNdx, X, DidJustOne, False, "")
				End If
				' All the parallel arrays are written at the same MaxNdx so they stay aligned for
				' later lookups.
				AccountFNAR(MaxNdx) = AccountRet.FullyQualifiedName
				AccountNameAR(MaxNdx) = AccountRet.Name
				AccountTypeAR(MaxNdx) = AccountRet.AccountType
				AccountTypeStrAR(MaxNdx) = AccountRet.AccountType.ToString
				If AccountRet.AccountSubType IsNot Nothing Then
					AccountSubTypeStrAR(MaxNdx) = AccountRet.AccountSubType.ToString
				End If
				' Number and description go through QBGetVal, which writes into the ByRef array
				' elements.
				QBGetVal(AccountRet.AcctNum, AccountNumAR(MaxNdx), False, False, False)
				QBGetVal(AccountRet.Description, AccountDescAR(MaxNdx), False, False, False)
				GetAccntTypeFromArray = AccountTypeAR(MaxNdx)
				pOutNdx = MaxNdx
				pOutAccntTypeStr = AccountTypeStrAR(MaxNdx)
				' A new account in the next free slot moves AccountNdx on, unless the query already did.
				If MaxNdx <> AccountNdx Then
					X += 0 'Do nothing
				Else
					AccountNdx += 1
				End If
			End If


		End If
		' Fills the type string for every path that ended with a valid index, including a plain
		' array hit with no query.
		If pOutNdx > -1 Then pOutAccntTypeStr = AccountTypeStrAR(pOutNdx)
ExitLbl:
		Exit Function
ehE:
		Ern = Err.Number
		Erd = Err.Description

		' Example: error 9 gives "Get Accnt Type From Array Err=9 hex(9) ...".
		Msg = "Get Accnt Type From Array Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
		If MyTesting Then
			Stop : Resume
			pOutReason = Msg
			Resume ExitLbl
		End If
		pOutReason = Msg
		' Outside testing the error is reported, the transaction flags are reset and the function
		' returns -1 (or whatever was set before the failure) with the message in pOutReason.
		DoErrorsNoReturnCancelStop(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
		SKIPSPLs = False
		bAnyTransErrs = False
		pOutReason = Msg
		If CommonStubNew.RetB = vbCancel Then
			formMainlblMsgText = "Operation Canceled Amazon New Settlement Process (GAFFA23990)"
		End If
		Resume ExitLbl

	End Function
	''' <summary>
	''' Returns a Boolean boxed as Object: True once the loop finishes without an exception. Each
	''' kept item is first passed to its type's modify routine and then deleted.
	''' </summary>
	Public Function QBAPIDeleteFromListSub(ByVal pList As List(Of Object), Optional ByVal pFormat As String = "", Optional ByVal pStopOnFirstErr As Boolean = False, Optional ByRef pResultAR() As Boolean = Nothing, Optional ByRef pOutDelCnt As Integer = -0, Optional ByRef pOutNotDelCnt As Integer = -0, Optional ByVal pDoTypesAR() As Object = Nothing, Optional ByRef pOutReason As String = "") As Object
		Dim RetB As Boolean
		Dim X As Integer
		Dim TypStr As String = ""
		Dim ItStr As String = ""
		Dim ferr As String = ""
		Dim GotIt As Object = Nothing
		Dim IdStr As String
		Dim SyncToken As String
		Dim Customerx As Customer
		Dim vendorx As Intuit.Ipp.Data.Vendor
		Dim DidIt As Boolean

		pOutReason = ""
		X = 0

		Try

			' Sized to Count, so there is one slot per list position with one spare; X tracks the
			' list position.
			ReDim pResultAR(pList.Count)

			For Each itm As Object In pList
				' The type name is the last dot-separated part of the object's ToString, e.g.
				' "Intuit.Ipp.Data.Vendor" gives "Vendor".
				sAR = itm.ToString.Split(".")
				TypStr = sAR.Last
				IdStr = itm.id
				SyncToken = itm.synctoken

				' Items whose type is not in pDoTypesAR are skipped.
				If pDoTypesAR IsNot Nothing AndAlso pDoTypesAR.Length > 0 Then
					' The filter compares the type name as written, before it is uppercased below.
					If Array.IndexOf(pDoTypesAR, TypStr) < 0 Then
						GoTo ExitNextLine
					End If

				End If

				' Under Option Compare Text the comparisons below ignore case, so the uppercased
				' "VENDOR" still equals "Vendor".
				TypStr = TypStr.ToUpper.Replace(" ", "")

				If TypStr = "Customer" Then
					Customerx = GotIt
					' GotIt starts as Nothing, so the modify routine gets Nothing as its working
					' object and the list item as its source.
					DidIt = QBAPICustomerModSub(Customerx, itm, "", Nothing, Nothing, Nothing, "", "",
					 Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
					 "False", Nothing, Nothing, Nothing, Nothing, "", Nothing, False, False,
					 Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
					 True, "", "", "", "", "", False, ItStr)
					GotIt = Customerx
					RetB = DidIt
					pOutReason &= ItStr & " "
				ElseIf TypStr = "Vendor" Then
					vendorx = GotIt
					DidIt = QBAPIVendorModSub(IdStr, SyncToken, vendorx, "", Nothing, Nothing, Nothing, "", "", "",
					 Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
					 "False", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
					 "", True, "", "", ItStr)
					GotIt = vendorx
					RetB = DidIt
					pOutReason &= ItStr & " "
				ElseIf TypStr = "Item" Then
					Dim itemdummy As Intuit.Ipp.Data.Item = itm
					Dim itemNew As Intuit.Ipp.Data.Item = GotIt

					Dim ItemDef As Integer = -3
					DidIt = QBAPIItemModSub(itemdummy, itemNew, ItemDef, "",
					 Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
					 "", Nothing, Nothing, Nothing, Nothing, "False", Nothing, Nothing, Nothing, Nothing,
					 True, IdStr, "", "", "", "", "", ItStr)
					GotIt = itemNew
					itm = itemdummy
					RetB = DidIt
					pOutReason &= ItStr & " "

				ElseIf TypStr = "Account" Then
					Dim accntx As Intuit.Ipp.Data.Account = itm
					DidIt = QBAPIAccountModSub("", -1, accntx, IdStr, -3, "", "", "", "", "", "", "", Nothing, "", "False", "", ItStr)
					itm = accntx

					RetB = DidIt
					pOutReason &= ItStr & " "

				ElseIf TypStr = "Class" Then

					Dim classx As [Class] = itm

					RetB = QBAPIClassModSub(classx, IdStr, SyncToken, False, Nothing, "", "", ItStr)

					pOutReason &= ItStr & " "

				ElseIf TypStr = "PaymentMethod" Then


					RetB = qbAPIPaymentMethodModSub(itm, IdStr, SyncToken, False, Nothing, "", "0", ItStr)
					pOutReason &= ItStr & " "

				ElseIf TypStr = "Employee" Then

				Else
					' Unsupported types are logged and skipped without a delete attempt.
					Call fnDebug("QB API Delete from List Sub unsupported type " & TypStr, 5, False, True, True, False, False)
					Continue For
				End If

				If RetB Then
					pOutDelCnt += 1
				Else
					pOutNotDelCnt += 1
				End If
				' TypStr is passed as the ByRef reason, so after a failure it holds the failure
				' text, which is then appended to pOutReason.
				If Not QBAPIDeleteObjectSub(itm, pFormat, TypStr) Then
					pOutReason &= TypStr & " "
					pOutNotDelCnt += 1
					If pStopOnFirstErr Then

						Exit For
					End If
				Else
					pResultAR(X) = True
					pOutDelCnt += 1
				End If
ExitNextLine:
				X += 1
			Next
			' True means the loop ended without an exception; per-item outcomes are in the counts
			' and pResultAR.
			RetB = True
		Catch ex As Exception
			Ern = Err.Number
			Erd = ex.Message

			pOutReason = "QB API Delete From List Sub Err=" & Err.Number & " " & ex.Message
			If ex.InnerException IsNot Nothing Then
				pOutReason &= " " & ex.InnerException.Message
			End If
			ItStr = Right(ex.StackTrace, 10)
			If MyTesting Then
				Stop
			End If
			' On an exception the error is reported and RetB stays False.
			DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
		End Try

		Return RetB
	End Function
	Public Function QBAPIDeleteFromTxnSub(ByVal pList As List(Of Object), Optional ByVal pFormat As String = "", Optional ByVal pStopOnFirstErr As Boolean = False, Optional ByRef pResultAR() As Boolean = Nothing, Optional ByRef pOutDelCnt As Integer = -0, Optional ByRef pOutNotDelCnt As Integer = -0, Optional ByVal pDoTypesAR() As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean
		Dim RetB As Boolean
		Dim X As Integer
		Dim TypStr As String = ""
		Dim ferr As String = ""

		pOutReason = ""
		Try
			Call fnDebug("QB API Delete From Txn Sub Entered ", 5, False, True, True, False, False)
			' An empty or missing list returns False with "List empty ", leaving pResultAR and the
			' counts untouched.
			If pList Is Nothing OrElse pList.Count < 1 Then
				pOutReason = "List empty "
				GoTo ExitLbl


			End If
			' One slot per list item; X advances for skipped items too, so pResultAR(i) always
			' refers to pList(i).
			ReDim pResultAR(pList.Count - 1)
			pOutDelCnt = 0
			pOutNotDelCnt = 0
			X = 0
			For Each obitm As Object In pList
				If pDoTypesAR IsNot Nothing AndAlso pDoTypesAR.Length > 0 Then
					' The item's type (its class; an online check is a Purchase) is matched
					' against the TxnTypeEnum filter.
					If Array.IndexOf(pDoTypesAR, [Enum].Parse(GetType(TxnTypeEnum), If(TypeOf obitm Is Purchase, "Check", TypeName(obitm)))) < 0 Then
						X += 1
						Continue For
					End If

				End If
				' On failure TypStr receives the reason text through the ByRef parameter.
				If Not QBAPIDeleteObjectSub(obitm, pFormat, TypStr) Then
					pOutReason &= TypStr & " "
					pOutNotDelCnt += 1
					If pStopOnFirstErr Then
						Exit For
					End If
				Else
					pResultAR(X) = True
					pOutDelCnt += 1
				End If
				X += 1
			Next

			RetB = True
		Catch ex As Exception
			Ern = Err.Number
			Erd = ex.Message

			pOutReason = "QB API Delete From Txn Sub Err=" & Err.Number & " " & ex.Message
			If ex.InnerException IsNot Nothing Then
				pOutReason &= " " & ex.InnerException.Message
			End If
			ferr = Right(ex.StackTrace, 10)
			If MyTesting Then
				Stop
			End If
			DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
		End Try
ExitLbl:
		' Logs the outcome on every exit path, including the empty-list exit.
		Call fnDebug("QB API Delete From Txn Sub Exit " & RetB & " " & pOutReason & " Cnt=" & pOutDelCnt & " Result Cnt=" & If(pResultAR Is Nothing, 0, pResultAR.Length) & " NotCnt=" & pOutNotDelCnt, 5, False, True, True, False, False)

		Return RetB
	End Function

	''' <summary>
	''' Returns a Boolean boxed as Object, or Nothing if the service context cannot be created.
	''' </summary>
	Public Function QBAPIDeleteObjectSub(ByVal pObj As Object, Optional ByVal pFormat As String = "", Optional ByRef pOutReason As String = "") As Object
		Dim RetB As Boolean
		Dim Item As Intuit.Ipp.Data.IEntity
		Dim edx As Exception

		pOutReason = ""
		' A null object returns False without touching the context.
		If pObj Is Nothing Then
			pOutReason = "Object is nothing "
			GoTo ExitLbl
		End If
		' The context and data service are built once and shared; later calls reuse them.
		If theContext Is Nothing AndAlso Not QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, TheConsumerSecret, theContext, TheDataService, False, Nothing, pOutReason) Then Return Nothing


		' A format starting with "J" selects Json, one starting with "X" selects Xml, other
		' non-blank text leaves the current setting, and blank forces Xml. The setting stays on
		' the shared context for later calls.
		If pFormat <> "" Then
			Try
				If pFormat.StartsWith("J") Then
					theContext.IppConfiguration.Message.Request.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Json
					theContext.IppConfiguration.Message.Response.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Json
				ElseIf pFormat.StartsWith("X") Then
					theContext.IppConfiguration.Message.Request.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Xml
					theContext.IppConfiguration.Message.Response.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Xml
				End If

			Catch ex As Exception
				edx = ex
				pOutReason = edx.Message
				If edx.InnerException IsNot Nothing AndAlso edx.InnerException.Message IsNot Nothing Then pOutReason = edx.InnerException.Message

				If edx.InnerException IsNot Nothing AndAlso edx.InnerException.InnerException IsNot Nothing AndAlso edx.InnerException.InnerException.Message IsNot Nothing Then pOutReason = edx.InnerException.InnerException.Message

			End Try
		Else
			theContext.IppConfiguration.Message.Request.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Xml
			theContext.IppConfiguration.Message.Response.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Xml
		End If


		' The cast to IEntity is required by DataService.Delete; an object that is not an IEntity
		' throws here, before the Try.
		Item = pObj
		Try
			V = TheDataService.Delete(Item)
			RetB = True
		Catch ex As Exception
			Ern = Err.Number
			Erd = ex.Message

			pOutReason = ex.Message
			' Keeps the deepest message found, checking up to two levels of inner exceptions,
			' since the service wraps the useful detail.
			If ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message IsNot Nothing Then pOutReason = ex.InnerException.Message

			If ex.InnerException IsNot Nothing AndAlso ex.InnerException.InnerException IsNot Nothing AndAlso ex.InnerException.InnerException.Message IsNot Nothing Then pOutReason = ex.InnerException.InnerException.Message

		End Try
ExitLbl:
		Return RetB
	End Function


End Class
