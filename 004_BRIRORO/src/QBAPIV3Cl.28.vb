' Both functions build a QuickBooks Online query for estimates or invoices from optional filters,
' run it through the Intuit QueryService, and return the matching records. Each joins its clauses
' with a variable that holds " WHERE " for the first clause and " AND " for every later one. When
' no Id or document number is given, the query ends with a STARTPOSITION placeholder plus
' MaxResults, and the loop fetches page after page until one comes back empty. Every record kept
' goes into the returned list and the output collection, and the ByRef Id, SyncToken and object
' outputs end up holding the last record kept. Validation failures jump to the exit label with a
' reason and return an empty list, while exceptions return Nothing.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.GlobalTaxService
Imports System.Web

Partial Public Class QBAPIV3Cl

	''' <summary>
	''' Filters take this precedence: Id alone; otherwise customer (by id, or by name through
	''' GetCustomerNdx) and document number, then transaction dates, or else modified dates, or else
	''' the Id list. Because Option Compare Text is on, the = and &lt;&gt; tests on these strings
	''' ignore case.
	''' </summary>
	Public Shared Function QBAPIEstimateQuerySub(Optional ByVal pName As String = Nothing,
		Optional ByVal pId As String = "",
		Optional ByVal pNameId As String = "",
		Optional ByVal pFullyQualifiedName As String = "",
		Optional ByVal pDocNum As String = "",
		Optional ByVal pTxnDateFrom As String = "", Optional ByVal pTxnDateTo As String = "",
		Optional ByVal pModDateFrom As String = "", Optional ByVal pModTimeFrom As String = "",
		Optional ByVal pModDateTo As String = "", Optional ByVal pModTimeTo As String = "",
		Optional ByVal pCreateDateFrom As String = Nothing, Optional ByVal pCreateTimeFrom As String = Nothing,
		Optional ByVal pCreateDateTo As String = Nothing, Optional ByVal pCreateTimeTo As String = Nothing,
		Optional ByVal pIDAR As String() = Nothing,
		Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll,
		Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "",
		Optional ByRef pOutRetObj As Intuit.Ipp.Data.Estimate = Nothing,
		Optional ByRef pOutCollection As Collection = Nothing,
		Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Estimate)
		Dim myNdx As Integer = 0
		Dim CustName As String = ""
		Dim myListStr As String
		Dim sql1 As String = "SELECT * FROM Estimate "
		Dim beginDate, endDate As Date
		' The limit text serves two purposes: it is the MaxResults value, and once converted to a
		' number it is the page size used to compute each STARTPOSITION.
		Dim myCountSt As String = QBOGetLimit
		Dim doSwitch As Boolean

		pOutReason = ""
		pOutIsProject = False

		CommonStubNew.fnDebug("AB API Estimate Query Sub Entered name=" & pName & " Doc=" & pDocNum & " id=" & pId & " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & _
									 pModDateFrom & " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo, 5)

		' Paging applies only when neither Id nor document number is given, because those lookups
		' are expected to fit in one page.
		doSwitch = (pId = "" And pDocNum = "")

		pOutID = ""
		pOutSyncToken = ""
		pOutRetObj = Nothing
		' The collection is cleared here, so the check before the fetch loop always creates a new
		' Collection and never adds to one the caller passed in.
		pOutCollection = Nothing
		' The list starts empty, so an early jump to fini returns an empty list, not Nothing, with
		' pOutReason explaining why.
		QBAPIEstimateQuerySub = New List(Of Intuit.Ipp.Data.Estimate)
		Dim myQueryService As New QueryService(Of Intuit.Ipp.Data.Estimate)(theContext)

		Dim objRe As Object = Nothing

		Dim sWhereIs As String = " WHERE "
		Try
			' An Id filter skips every other filter, including customer, document number, dates
			' and the Id list.
			If pId <> "" Then
				sql1 = sql1 & sWhereIs & " Id = '" & EscapeQBOFld(pId) & "' "
				sWhereIs = " AND "
			Else
				If (pNameId <> "") Then
					sql1 = sql1 & sWhereIs & " CustomerRef = '" & EscapeQBOFld(pNameId) & "' "
					sWhereIs = " AND "
				ElseIf pName <> "" Then
					' Only the last segment of a colon-separated name is looked up, so
					' "Parent:Child" is looked up as "Child".
					If pName.Contains(":") Then
						pFullyQualifiedName = pName
						Dim splits() As String = Split(pName, ":")
						pName = splits(splits.Length - 1)
					End If
					' A negative index means the lookup failed. The CustomerRef clause that
					' follows uses pNameId as it stands after this call.
					myNdx = GetCustomerNdx(pName, True, False, "", True,
			   pNameId, "", Nothing, "", "", False, "", pOutIsProject, pOutReason)
					If myNdx < 0 Then
						pOutReason = "Name was not found " & pName
						GoTo fini
					End If
					sql1 = sql1 & sWhereIs & " CustomerRef= '" & EscapeQBOFld(pNameId) & "' "
					sWhereIs = " AND "
				End If
				If pDocNum <> "" Then
					sql1 = sql1 & sWhereIs & " DocNumber = '" & EscapeQBOFld(pDocNum) & "'  "
					sWhereIs = " AND "
				End If

				' Transaction dates take priority, so when they are given the modified-date and
				' Id-list branches are skipped entirely.
				If (pTxnDateFrom <> "" Or pTxnDateTo <> "") Then
					myCountSt = QBOGetLimit
					If (sql1 = "") Then
						sql1 = "SELECT * FROM Estimate "
					End If
					If pTxnDateFrom <> "" Then
						If Not IsDate(pTxnDateFrom) Then
							pOutReason = "Date From is not a proper date " & pTxnDateFrom
							GoTo fini
						End If
						beginDate = CDate(pTxnDateFrom)
						' The date is reformatted as year-month-day with hyphens, whatever format
						' the caller used. Because that format has no space, the replace leaves
						' the text as it is.
						sql1 = sql1 & sWhereIs & " TxnDate >='" & Replace(Format(beginDate, "yyyy-MM-dd"), " ", "T") & "' "
						sWhereIs = " AND "
					End If
					If pTxnDateTo <> "" Then
						If Not IsDate(pTxnDateTo) Then
							pOutReason = "Date To is not a proper date " & pTxnDateTo
							GoTo fini
						End If
						endDate = CDate(pTxnDateTo)
						sql1 = sql1 & sWhereIs & " TxnDate <='" & Replace(Format(endDate, "yyyy-MM-dd"), " ", "T") & "' "
						sWhereIs = " AND "
					End If
				ElseIf (pModDateFrom <> "" Or pModDateTo <> "" Or pModTimeFrom <> "" Or pModTimeTo <> "") Then
					' This branch adds no clause, so every estimate matching the earlier filters
					' is returned.
					myNdx = myNdx           ' can't do % sign on mod dates.....just get them all and then filter later
				ElseIf pName <> "" Or pId <> "" Or pDocNum <> "" Or Not pIDAR Is Nothing Then
					' The Id list applies only when no date filter is given, and its values are
					' joined with commas exactly as supplied.
					If Not pIDAR Is Nothing Then
						myListStr = Join(pIDAR, ",")
						sql1 = sql1 & " " & sWhereIs & " ID IN (" & myListStr & ")"
						sWhereIs = " AND "
					End If
				End If
			End If
			' STARTPOSITION must come before MaxResults. The %start% placeholder is filled in on
			' each pass of the fetch loop.
			If (myCountSt <> "") Then
				If doSwitch Then
					sql1 = sql1 & " STARTPOSITION %start% "
				End If
				sql1 = sql1 & " MaxResults " & myCountSt & " "
			End If

			If pName <> "" Then
				If sql1 <> "" Then
				End If
			End If
		Catch Exp As System.Exception
			' When an inner exception has a message, that message replaces this reason entirely.
			pOutReason = "abapi Estimate query failed " & Exp.Message
			If Not (Exp.InnerException Is Nothing) Then
				If Not (Exp.InnerException.Message Is Nothing) Then
					pOutReason = Exp.InnerException.Message
				End If
			End If
			QBAPIEstimateQuerySub = Nothing
			GoTo fini
		End Try

		Dim sRet As String = ""
		Dim batchSize As Integer
		' Val of an empty limit gives 0. In that case no placeholder exists, so the loop runs only
		' once.
		batchSize = Val(myCountSt)
		Try
			If pOutCollection Is Nothing Then
				pOutCollection = New Collection
			End If
			Dim retObj As Intuit.Ipp.Data.Estimate = Nothing
			Dim bigCt As Integer
			bigCt = 0
			Do
				' Batch n starts at n * page size + 1. For example, bigCt 2 with page size 1000 gives
				' STARTPOSITION 2001.
				sRet = sql1.Replace("%start%", Format(bigCt * batchSize + 1, "0"))

				CommonStubNew.fnDebug("AB API Estimate Query Sub SQL=" & sRet, 5)
				objRe = myQueryService.ExecuteIdsQuery(sRet)
				' An empty or null page means the result set is exhausted, and this is the normal
				' way out of paging.
				If objRe Is Nothing Then
					Exit Do
				End If
				If Not (objRe.count > 0) Then
					Exit Do
				End If
				For Each retObj In objRe
					If pPaidStatus = enPaidStatus.psNotPaidOnly Then
						Dim lt As Intuit.Ipp.Data.LinkedTxn() = retObj.LinkedTxn
					End If

					' The outputs are overwritten for each record, so they describe the last
					' record fetched.
					QBAPIEstimateQuerySub.Add(retObj)
					pOutCollection.Add(retObj)
					pOutRetObj = retObj
					pOutID = retObj.Id
					pOutSyncToken = retObj.SyncToken
				Next
				' A query without a placeholder returns the same rows every time, so it is run
				' only once.
				If Not sql1.Contains("%start%") Then
					Exit Do
				End If
				' The counter cap bounds the loop even if the service keeps returning rows.
				bigCt = bigCt + 1
			Loop While bigCt <= 99999
		Catch Exp As System.Exception
			' This reason includes the query template and the last query sent, unless an inner
			' message replaces it.
			pOutReason = "abapi Estimate query failed " & Exp.Message & " SQL=" & sql1 & "///" & sRet
			If Not (Exp.InnerException Is Nothing) Then
				If Not (Exp.InnerException.Message Is Nothing) Then
					pOutReason = Exp.InnerException.Message
				End If
			End If
			QBAPIEstimateQuerySub = Nothing
		End Try
fini:
		myListStr = " none "
		' The exit log reports " none " when an exception left the result as Nothing.
		If Not (QBAPIEstimateQuerySub Is Nothing) Then
			myListStr = QBAPIEstimateQuerySub.Count
		End If
		CommonStubNew.fnDebug("AB API Estimate Query Sub Exit " & myListStr & " Range=" & doSwitch, 5)
	End Function

	''' <summary>
	''' This works like the estimate query but also supports document-number ranges, paid-status and
	''' sort clauses, and client-side matching of customer names by prefix.
	''' </summary>
	Public Shared Function QBAPIInvoiceQuerySub(Optional ByVal pName As String = Nothing,
		Optional ByVal pId As String = "",
		Optional ByVal pNameId As String = "",
		Optional ByVal pFullyQualifiedName As String = "",
		Optional ByVal pDocNum As String = "",
		Optional ByVal pDocNumFrom As String = "",
		Optional ByVal pDocNumTo As String = "",
		Optional ByVal pTxnDateFrom As String = "", Optional ByVal pTxnDateTo As String = "",
		Optional ByVal pModDateFrom As String = "", Optional ByVal pModTimeFrom As String = "",
		Optional ByVal pModDateTo As String = "", Optional ByVal pModTimeTo As String = "",
		Optional ByVal pCreateDateFrom As String = Nothing, Optional ByVal pCreateTimeFrom As String = Nothing,
		Optional ByVal pCreateDateTo As String = Nothing, Optional ByVal pCreateTimeTo As String = Nothing,
		Optional ByVal pIDAR As String() = Nothing,
		Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll,
		Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "",
		Optional ByRef pOutRetObj As Intuit.Ipp.Data.Invoice = Nothing,
		Optional ByRef pOutCollection As Collection = Nothing,
		Optional ByVal pSortFld As String = "", Optional ByVal pSortOrderDescending As Boolean = False, Optional ByVal pDoStartingWith As Boolean = False,
		Optional ByVal pEndingWildCard As String = "",
		Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Invoice)
		Dim CustName As String = ""
		Dim myListStr As String
		Dim sql1 As String = "SELECT * FROM Invoice "
		Dim beginDate, endDate As Date
		Dim myCountSt As String = QBOGetLimit
		Dim WhereIs As String = " WHERE "
		Dim doSwitch As Boolean

		pOutReason = ""
		pOutIsProject = False

		CommonStubNew.fnDebug("AB API Invoice Query Sub Entered name=" & pName & " Doc=" & pDocNum & " DocFrom=" & pDocNumFrom & " DocTo=" & pDocNumTo & " id=" & pId & " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & _
									 pModDateFrom & " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo, 5)

		' Paging is decided the same way as for estimates; a document-number range still pages.
		doSwitch = (pId = "" And pDocNum = "")

		pOutID = ""
		pOutSyncToken = ""
		pOutRetObj = Nothing
		pOutCollection = Nothing
		QBAPIInvoiceQuerySub = New List(Of Intuit.Ipp.Data.Invoice)
		Dim myQueryService As New QueryService(Of Intuit.Ipp.Data.Invoice)(theContext)

		Dim objRe As Object = Nothing

		Try
			If pId <> "" Then
				sql1 = sql1 & WhereIs & " Id = '" & EscapeQBOFld(pId) & "' "
				WhereIs = " AND "
			Else
				If (pNameId <> "") Then
					sql1 = sql1 & WhereIs & " CustomerRef = '" & EscapeQBOFld(pNameId) & "' "
					WhereIs = " AND "
				ElseIf pName <> "" Then
					If pName.Contains(":") Then
						pFullyQualifiedName = pName
						Dim splits() As String = Split(pName, ":")
						pName = splits(splits.Length - 1)
					End If
					' In prefix mode no customer lookup or CustomerRef clause is made. Every
					' invoice passing the other filters is fetched and then matched by name in the
					' loop.
					If Not pDoStartingWith Then
						If GetCustomerNdx(pName, True, False, "", True,
				   pNameId, "", Nothing, "", "", pDoStartingWith, pEndingWildCard, pOutIsProject, pOutReason) < 0 Then
							pOutReason = "Name was not found " & pName
							GoTo fini
						End If
						sql1 = sql1 & WhereIs & " CustomerRef= '" & EscapeQBOFld(pNameId) & "' "
						WhereIs = " AND "
					End If
				End If
				' An exact document number overrides the From and To bounds. The bounds are
				' compared as strings by the service, so "10" sorts before "9".
				If pDocNum <> "" Then
					sql1 = sql1 & WhereIs & " DocNumber = '" & EscapeQBOFld(pDocNum) & "'  "
					WhereIs = " AND "
				Else
					If pDocNumFrom <> "" Then
						sql1 = sql1 & WhereIs & " DocNumber >= '" & EscapeQBOFld(pDocNumFrom) & "'  "
						WhereIs = " AND "
					End If
					If pDocNumTo <> "" Then
						sql1 = sql1 & WhereIs & " DocNumber <= '" & EscapeQBOFld(pDocNumTo) & "'  "
						WhereIs = " AND "
					End If
				End If

				If (pTxnDateFrom <> "" Or pTxnDateTo <> "") Then
					myCountSt = QBOGetLimit
					If (sql1 = "") Then
						sql1 = "SELECT * FROM Invoice "
					End If
					If pTxnDateFrom <> "" Then
						If Not IsDate(pTxnDateFrom) Then
							pOutReason = "Date From is not a proper date " & pTxnDateFrom
							GoTo fini
						End If
						beginDate = CDate(pTxnDateFrom)
						sql1 = sql1 & WhereIs & " TxnDate >='" & Replace(Format(beginDate, "yyyy-MM-dd"), " ", "T") & "' "
						WhereIs = " AND "
					End If
					If pTxnDateTo <> "" Then
						If Not IsDate(pTxnDateTo) Then
							pOutReason = "Date To is not a proper date " & pTxnDateTo
							GoTo fini
						End If
						endDate = CDate(pTxnDateTo)
						sql1 = sql1 & WhereIs & " TxnDate <='" & Replace(Format(endDate, "yyyy-MM-dd"), " ", "T") & "' "
						WhereIs = " AND "
					End If
				ElseIf (pModDateFrom <> "" Or pModDateTo <> "" Or pModTimeFrom <> "" Or pModTimeTo <> "") Then
					' A modified-date bound is used only when transaction dates are absent. A bad
					' date stops the query and returns an empty list.
					If (pModDateFrom <> "") Then
						If Not IsDate(pModDateFrom) Then
							pOutReason = "Mod Date From not a date " & pModDateFrom
							GoTo fini
						End If
						' Without a time part, the date text is sent as given, without reformatting.
						' With one, the date and time for that bound are combined into one timestamp.
						If pModTimeFrom = "" Then
							sql1 = sql1 & WhereIs & "MetaData.LastUpdatedTime >= '" & pModDateFrom & "' "
						Else
							' The date and time are joined, parsed, and rewritten with a T
							' separator, giving year-month-day, then T, then
							' hours:minutes:seconds.
							sql1 = sql1 & WhereIs & "MetaData.LastUpdatedTime >= '" & Replace(Format(CDate(pModDateFrom & " " & pModTimeFrom), "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
						End If
						WhereIs = " AND "
					End If
					If (pModDateTo <> "") Then
						If Not IsDate(pModDateTo) Then
							pOutReason = "Mod Date To not a date " & pModDateTo
							GoTo fini
						End If
						If pModTimeTo = "" Then
							sql1 = sql1 & WhereIs & "MetaData.LastUpdatedTime <= '" & pModDateTo & "' "
						Else
							sql1 = sql1 & WhereIs & "MetaData.LastUpdatedTime <= '" & Replace(Format(CDate(pModDateTo & " " & pModTimeTo), "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
						End If
						WhereIs = " AND "
					End If
				ElseIf pName <> "" Or pId <> "" Or pDocNum <> "" Or Not pIDAR Is Nothing Then
					If Not pIDAR Is Nothing Then
						myListStr = Join(pIDAR, ",")
						sql1 = sql1 & " " & WhereIs & " ID IN (" & myListStr & ")"
						WhereIs = " AND "
					End If
				End If

				' Paid status is tested against Balance in the query. Like sorting, it is skipped
				' when an Id is given, since both sit inside the non-Id branch.
				If pPaidStatus = enPaidStatus.psNotPaidOnly Then
					sql1 = sql1 & WhereIs & "Balance > '0' "
					WhereIs = " AND "
				ElseIf pPaidStatus = enPaidStatus.psPaidOnly Then
					sql1 = sql1 & WhereIs & "Balance = '0' "
					WhereIs = " AND "
				End If

				' The sort field is inserted as given and comes before STARTPOSITION and
				' MaxResults, which must follow it.
				If pSortFld <> "" Then
					sql1 = sql1 & " ORDERBY " & pSortFld
					If pSortOrderDescending Then
						sql1 = sql1 & " DESC "
					End If
				End If
			End If

			If (myCountSt <> "") Then
				If doSwitch Then
					sql1 = sql1 & " STARTPOSITION %start% "
				End If
				sql1 = sql1 & " MaxResults " & myCountSt & " "
			End If

			If pName <> "" Then
				If sql1 <> "" Then
				End If
			End If
		Catch Exp As System.Exception
			pOutReason = "abapi Invoice query failed " & Exp.Message
			If Not (Exp.InnerException Is Nothing) Then
				If Not (Exp.InnerException.Message Is Nothing) Then
					pOutReason = Exp.InnerException.Message
				End If
			End If
			QBAPIInvoiceQuerySub = Nothing
			GoTo fini
		End Try

		Dim sRet As String = ""
		Dim batchSize As Integer
		batchSize = Val(myCountSt)
		Try
			If pOutCollection Is Nothing Then
				pOutCollection = New Collection
			End If
			Dim retObj As Intuit.Ipp.Data.Invoice = Nothing
			Dim bigCt As Integer
			bigCt = 0
			Do
				' Batch n starts at n * page size + 1. For example, bigCt 2 with page size 1000 gives
				' STARTPOSITION 2001.
				sRet = sql1.Replace("%start%", Format(bigCt * batchSize + 1, "0"))

				CommonStubNew.fnDebug("AB API Invoice Query Sub SQL=" & sRet, 5)
				objRe = myQueryService.ExecuteIdsQuery(sRet)
				If objRe Is Nothing Then
					Exit Do
				End If
				If Not (objRe.count > 0) Then
					Exit Do
				End If
				For Each retObj In objRe
					If pPaidStatus = enPaidStatus.psNotPaidOnly Then
						Dim lt As Intuit.Ipp.Data.LinkedTxn() = retObj.LinkedTxn
					End If

					' Outside prefix mode every returned invoice is kept.
					Dim doAdd As Boolean = Not pDoStartingWith

					If (pDoStartingWith) Then
						' The match ignores case: a name of "acme" keeps invoices for "ACME Corp"
						' and drops "The Acme".
						CustName = retObj.CustomerRef.name.ToUpper
						doAdd = CustName.StartsWith(pName.ToUpper)
					End If
					If doAdd Then
						QBAPIInvoiceQuerySub.Add(retObj)
						pOutCollection.Add(retObj)
						pOutRetObj = retObj
						pOutID = retObj.Id
						pOutSyncToken = retObj.SyncToken
					End If
				Next
				If Not sql1.Contains("%start%") Then
					Exit Do
				End If
				bigCt = bigCt + 1
			Loop While bigCt <= 99999
		Catch Exp As System.Exception
			' The SQL template and the last query sent are included to show which page failed,
			' unless an inner message replaces them.
			pOutReason = "abapi Invoice query failed " & Exp.Message & " SQL=" & sql1 & "///" & sRet
			If Not (Exp.InnerException Is Nothing) Then
				If Not (Exp.InnerException.Message Is Nothing) Then
					pOutReason = Exp.InnerException.Message
				End If
			End If
			QBAPIInvoiceQuerySub = Nothing
		End Try
fini:
		myListStr = " none "
		' Unlike the estimate exit log, this one also records the reason, which is empty on
		' success.
		If Not (QBAPIInvoiceQuerySub Is Nothing) Then
			myListStr = QBAPIInvoiceQuerySub.Count
		End If
		CommonStubNew.fnDebug("AB API Invoice Query Sub Exit " & myListStr & ", Reason=" & pOutReason & " Range=" & doSwitch, 5)
	End Function

End Class
