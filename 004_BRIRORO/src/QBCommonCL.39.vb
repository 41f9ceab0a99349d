' Resolves a name to a customer, vendor or employee record and runs deposit and bill-payment
' queries, handing results back through ByRef outputs with a Boolean for success. EntityQuerySub
' tries customer, then vendor, then employee lookup, and stops at the first index above -1. The
' two query functions first check and normalize the optional modification date filters, then call
' the matching QBAPI query and report an empty result as failure. pOutReason carries the failure
' text, and fnDebug logs entry and exit. Option Compare Text makes string comparisons such as
' pOutTypeStr <> "" ignore case.
Option Compare Text
#Region "Imports"

Imports BRIRORO.CommonStubNew
Imports BRIRORO.QBAPIV3Cl
#End Region

Partial Public Class QBCommonCL
#Region "Constants and Enums"
	''' <summary>
	''' Public string constant for the bill-payment entity kind.
	''' </summary>
	Public Const BillPayment As String = "BILLPAYMENT"
#End Region

#Region "Entity Query Sub"
	''' <summary>
	''' Returns True only when one of the three lookups sets pOutTypeStr. Callers read the matched
	''' object, ID, sync token, name and index from the ByRef outputs.
	''' </summary>
	Public Function EntityQuerySub(Optional ByVal pName As String = "", Optional ByVal pListID As String = "", Optional ByVal pMatchCriterion As String = "",
									Optional ByRef pOutObj As Object = Nothing, Optional ByRef pOutTypeV As Object = Nothing,
									Optional ByRef pOutTypeStr As String = "",
									Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutListID As String = "",
									Optional ByVal pDoReverseAlso As Boolean = False, Optional ByVal pIsOrigCustNm As Boolean = True, Optional ByRef pOutName As String = "", Optional ByRef pOutNdx As Integer = 0,
									Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutReason As String = "") As Boolean
		Dim OutBool As Boolean = False
		Dim logstr As String
		Try
			logstr = "entity Query Sub entered " & pName
			fnDebug(logstr, 5, False, True, True, False, False)

			pOutReason = ""
			pOutObj = Nothing
			pOutTypeV = ""
			pOutTypeStr = ""
			' Sentinel below -1. Every branch treats only an index above -1 as a match, so this
			' value counts as not found until a lookup replaces it.
			pOutNdx = -33
			pOutEditSequence = ""
			pOutListID = ""
			pIsOrigCustNm = False ' invalid, and unused.
			pOutName = "" ' No name.

			' Customers are checked first, so a name that exists as both customer and vendor
			' resolves as "Customer" and the vendor lookup never runs.
			pOutNdx = GetCustomerNdx(pName, True, False, "", True, pOutListID, pOutEditSequence, pOutObj, pOutName, "", False, "", False, pOutReason)
			If pOutNdx > -1 Then
				pOutTypeStr = "Customer"
			Else
				pOutNdx = GetVendorNdx(pName, False, True, pOutListID, pOutEditSequence, pOutObj, "", pOutName, pOutReason)
				If pOutNdx > -1 Then
					pOutTypeStr = "Vendor"
					If pOutObj IsNot Nothing Then
						' A failure here only sets pOutReason. The result stays True because
						' pOutTypeStr is already "Vendor".
						If Not QBAPIV3Cl.AddVendorToArray(CType(pOutObj, Intuit.Ipp.Data.Vendor), True, True, -3, pOutReason) Then
							pOutReason = "Failed to add Vendor " & pName & " to array and colletion "
						End If
					End If
				Else
					pOutNdx = GetEmployeeNdx(pName, False, True, pOutObj, "", "", "", pOutName, "", False, False, pOutReason)
					If pOutNdx > -1 Then
						pOutTypeStr = "Employee"
						' Employee ID and sync token come from parallel arrays at the returned
						' index, so those arrays must stay aligned with GetEmployeeNdx's indexing.
						pOutListID = EmployeeIDAR(pOutNdx)
						pOutEditSequence = EmployeeSyncTokenAR(pOutNdx)
					End If
				End If

				' Runs only on the vendor and employee paths. When an object came back, its id and
				' synctoken replace the values set above, read late-bound because pOutObj is typed
				' Object.
				If pOutNdx > -1 AndAlso pOutObj IsNot Nothing Then
					pOutListID = pOutObj.id
					pOutEditSequence = pOutObj.synctoken
				End If
			End If

			' Success depends only on whether a type label was assigned, not on pOutObj or
			' pOutListID being filled.
			OutBool = (pOutTypeStr <> "")

			If Not OutBool Then pOutReason = "Not found " & pName
		Catch ex As Exception
			Ern = Err.Number
			Erd = ex.Message : Msg = "Enti"
			pOutReason = "Entity Query Sub Err=" & Err.Number & " " & ex.Message
			If ex.InnerException IsNot Nothing Then
				pOutReason &= " " & ex.InnerException.Message
			End If
			Right(ex.StackTrace, 10)

			' Stops in the debugger only when MyTesting is set, so the error is inspected during
			' testing and otherwise just returned in pOutReason.
			If MyTesting Then Debugger.Break()
		End Try
		logstr = "Entity Query Sub Exit " & OutBool & " " & pOutReason & " name=" & pName & " Type=" & pOutTypeStr
		fnDebug(logstr, 5, False, True, True, False, False)
		Return OutBool
	End Function 'entitytype

#End Region

#Region "Deposit Query Sub"

	''' <summary>
	''' Queries deposits, passing PaymentTypeEnum.Check, and returns True when at least one deposit
	''' comes back in pOutListOf. Many parameters exist only to match BillPaymentCheckQuerySub's
	''' signature and are not forwarded.
	''' </summary>
	Public Function DepositQuerySub(Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pRefNoFrom As String = "", Optional ByVal pRefNoTo As String = "", Optional ByVal pGetLines As Boolean = True,
			   Optional ByVal pShipMeth As String = "", Optional ByVal pTxnID As String = "", Optional ByVal pGetLinked As Boolean = True,
			   Optional ByVal pFromTxnDate As String = "", Optional ByVal pToTxnDate As String = "", Optional ByVal pPending As String = "",
			   Optional ByVal pFromModDate As String = "", Optional ByVal pFromModTime As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pToModTime As String = "",
			   Optional ByRef pColLines As Collection = Nothing, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Integer = 500, Optional ByRef pOutRetObj As Intuit.Ipp.Data.Deposit = Nothing,
			   Optional ByVal pListID As String = "", Optional ByVal pWithChildren As Boolean = False, Optional ByVal pDoCollection As Boolean = False, Optional ByRef pCol As Collection = Nothing, Optional ByVal pColClear As Boolean = False, Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll,
			   Optional ByVal pTxnIDAR() As String = Nothing, Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutCheckRetList As List(Of Intuit.Ipp.Data.Purchase) = Nothing,
			   Optional ByVal pAccntBank As String = "", Optional ByVal pOutInAccntBankId As String = "", Optional ByVal pAccntAP As String = "", Optional ByVal pAccntAPId As String = "",
			   Optional ByRef pOutListOf As List(Of Intuit.Ipp.Data.Deposit) = Nothing, Optional ByRef pOutReason As String = "") As Boolean

		Dim BoolRet As Boolean = False
		Dim LineStr As String = ""
		Dim fromMod As String = "" : Dim ToMod As String = ""
		Dim logstr As String = "Deposit Query Sub Entry Name=" & pName & " Bank=" & pAccntBank & " BankId=" & pOutInAccntBankId &
			" Refno=" & pRefNo & " RefNo From=" & pRefNoFrom & " RefnoTo=" & pRefNoTo &
			" From Txn Date=" & pFromTxnDate & " ToTxnDate=" & pToTxnDate &
			" fromModDate=" & pFromModDate & " fromModTime=" & pFromModTime & " ToModDate=" & pToModDate & " ToModTime=" & pToModTime
		fnDebug(logstr, 5, False, True, True, False, False)

		' The modification date is parsed into DT1 and reduced to yyyy-MM-dd. A time is only
		' checked by parsing it together with that date; fromMod keeps the date alone. So a valid
		' date plus "13:30" still passes just the date text to the query.
		If pFromModDate <> "" Then
			If Date.TryParse(pFromModDate, DT1) Then
				fromMod = Format(DT1, "yyyy-MM-dd")
				If pFromModTime <> "" AndAlso Not Date.TryParse(fromMod & " " & pFromModTime, DT1) Then
					pOutReason = "Invalid from Mod time " & pFromModTime
					' Skips the query and goes to the exit log. pOutListOf stays untouched and the
					' result is False.
					GoTo EndFunc
				End If
			Else
				pOutReason = "Invalid from Mod date " & pFromModDate
				GoTo EndFunc
			End If
		End If

		' Same validation as the from date, producing ToMod.
		If pToModDate <> "" Then
			If Date.TryParse(pToModDate, DT1) Then
				ToMod = Format(DT1, "yyyy-MM-dd")
				If (pToModTime <> "") AndAlso Not Date.TryParse(ToMod & " " & pToModTime, DT1) Then
					pOutReason = "Invalid To Mod time " & pToModTime
					GoTo EndFunc
				End If
			Else
				pOutReason = "Invalid To Mod date " & pToModDate
				GoTo EndFunc
			End If
		End If
		pOutListOf = New List(Of Intuit.Ipp.Data.Deposit)
		' fromMod and ToMod are empty strings when no date filter was given.
		pOutListOf = QBAPIDepositQuerySub(pName, pTxnID, pRefNo, pRefNoFrom, pRefNoTo, Intuit.Ipp.Data.PaymentTypeEnum.Check, pFromTxnDate, pToTxnDate, fromMod, ToMod, "", "",
			  pTxnIDAR, pOutTxnID, pOutEditSequence, pOutRetObj, pAccntBank, pOutInAccntBankId, pDoCollection, pColClear, pCol, -4, "1000", pOutReason)

		' An empty or Nothing result replaces any reason the query placed in pOutReason with "No
		' Records found ".
		If pOutListOf Is Nothing OrElse pOutListOf.Count = 0 Then
			pOutReason = "No Records found "
		Else
			BoolRet = (pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0)
		End If

EndFunc:
		LineStr = ""
		' The count is read only on success, so pOutListOf is never dereferenced after an early
		' GoTo exit.
		If BoolRet Then LineStr = " Cnt=" & pOutListOf.Count

		logstr = "Deposit Query Sub Exit " & BoolRet & " " & pOutReason & LineStr
		fnDebug(logstr, 5, False, True, True, False, False)
		Return BoolRet

	End Function
#End Region

#Region "BillPayment Query Sub"
	''' <summary>
	''' Same flow as DepositQuerySub, but it filters the bill-payment results so pOutListOf holds
	''' only payments whose PayType is Check.
	''' </summary>
	Public Function BillPaymentCheckQuerySub(Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pRefNoFrom As String = "", Optional ByVal pRefNoTo As String = "", Optional ByVal pGetLines As Boolean = True,
			   Optional ByVal pShipMeth As String = "", Optional ByVal pTxnID As String = "", Optional ByVal pGetLinked As Boolean = True,
			   Optional ByVal pFromTxnDate As String = "", Optional ByVal pToTxnDate As String = "", Optional ByVal pPending As String = "",
			   Optional ByVal pFromModDate As String = "", Optional ByVal pFromModTime As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pToModTime As String = "",
			   Optional ByRef pColLines As Collection = Nothing, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Integer = 500, Optional ByRef pOutRetObj As Intuit.Ipp.Data.BillPayment = Nothing,
			   Optional ByVal pListID As String = "", Optional ByVal pWithChildren As Boolean = False, Optional ByVal pDoCollection As Boolean = False, Optional ByRef pCol As Collection = Nothing, Optional ByVal pColClear As Boolean = False, Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll,
			   Optional ByVal pTxnIDAR() As String = Nothing, Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutCheckRetList As List(Of Intuit.Ipp.Data.Purchase) = Nothing,
			   Optional ByVal pAccntBank As String = "", Optional ByVal pOutInAccntBankId As String = "", Optional ByVal pAccntAP As String = "", Optional ByVal pAccntAPId As String = "",
			   Optional ByRef pOutListOf As List(Of Intuit.Ipp.Data.BillPayment) = Nothing, Optional ByRef pOutReason As String = "") As Boolean

		Dim BoolRet As Boolean = False
		Dim LineStr As String = ""
		Dim fromMod As String = "" : Dim ToMod As String = ""
		Dim tmpList As List(Of Intuit.Ipp.Data.BillPayment)
		Dim Rec As Intuit.Ipp.Data.BillPayment

		Dim logstr As String = "Bill Payment Check Query Sub Entry Name=" & pName & " Bank=" & pAccntBank & " BankId=" & pOutInAccntBankId &
			" Refno=" & pRefNo & " RefNo From=" & pRefNoFrom & " RefnoTo=" & pRefNoTo &
			" From Txn Date=" & pFromTxnDate & " ToTxnDate=" & pToTxnDate &
			" fromModDate=" & pFromModDate & " fromModTime=" & pFromModTime & " ToModDate=" & pToModDate & " ToModTime=" & pToModTime
		fnDebug(logstr, 5, False, True, True, False, False)

		If pFromModDate <> "" Then
			If Date.TryParse(pFromModDate, DT1) Then
				fromMod = Format(DT1, "yyyy-MM-dd")
				If pFromModTime <> "" AndAlso Not Date.TryParse(fromMod & " " & pFromModTime, DT1) Then
					pOutReason = "Invalid from Mod time " & pFromModTime
					GoTo EndFunc
				End If
			Else
				pOutReason = "Invalid from Mod date " & pFromModDate
				GoTo EndFunc
			End If
		End If

		If pToModDate <> "" Then
			If Date.TryParse(pToModDate, DT1) Then
				ToMod = Format(DT1, "yyyy-MM-dd")
				If (pToModTime <> "") AndAlso Not Date.TryParse(ToMod & " " & pToModTime, DT1) Then
					pOutReason = "Invalid To Mod time " & pToModTime
					GoTo EndFunc
				End If
			Else
				pOutReason = "Invalid To Mod date " & pToModDate
				GoTo EndFunc
			End If
		End If
		' tmpList receives the raw query result. pOutListOf starts empty so that only filtered
		' records are added.
		tmpList = New List(Of Intuit.Ipp.Data.BillPayment)
		pOutListOf = New List(Of Intuit.Ipp.Data.BillPayment)
		tmpList = QBAPIBillPaymentQuerySub(pName, pTxnID, pRefNo, pRefNoFrom, pRefNoTo, Intuit.Ipp.Data.PaymentTypeEnum.Check, pFromTxnDate, pToTxnDate, fromMod, ToMod, "", "",
			pTxnIDAR, pOutTxnID, pOutEditSequence, pOutRetObj, pAccntBank, pOutInAccntBankId, pDoCollection, pColClear, pCol, -4, "1000", pOutReason)

		' Returns False with "No Records found " when the query returns nothing.
		If tmpList Is Nothing OrElse tmpList.Count = 0 Then
			pOutReason = "No Records found "
		Else
			' Records with any other PayType are dropped. If every record is dropped, the result
			' is False and pOutReason keeps whatever the query set.
			For Each Rec In tmpList
				If Rec.PayType = Intuit.Ipp.Data.BillPaymentTypeEnum.Check Then pOutListOf.Add(Rec)
			Next
			BoolRet = (pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0)
		End If

EndFunc:
		LineStr = ""
		' Guarded by BoolRet for the same reason as in DepositQuerySub: an early date-validation
		' exit never creates pOutListOf.
		If BoolRet Then LineStr = " Cnt=" & pOutListOf.Count

		logstr = "Bill Payment Check Query Sub Exit " & BoolRet & " " & pOutReason & LineStr
		fnDebug(logstr, 5, False, True, True, False, False)
		Return BoolRet

	End Function


#End Region

End Class
