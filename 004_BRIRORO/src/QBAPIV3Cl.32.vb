' Queries QuickBooks Online purchases and purchase orders by building query text from optional
' filters and running it through a QueryService bound to theContext. Each function first clears
' its ByRef outputs, then fills them from the last record it keeps: the object, its Id and
' SyncToken, plus a reason text when validation or the service fails. Both functions share the
' label X as their exit. An input rejected while the query is being built returns the still-empty
' list, while an exception returns Nothing. The purchase query pages through results; the purchase
' order query keeps at most one record.
Option Compare Text
Imports BRIRORO.CommonStubNew
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Data

Partial Public Class QBAPIV3Cl
    ''' <summary>
    ''' Returns the matching Purchase records, filtered by Id first, otherwise by DocNumber, and
    ''' then by payment type and transaction dates. pDocNumHow picks the DocNumber match by its
    ''' first letter: blank is exact, S starts-with, C contains, E ends-with. For example, pDocNum
    ''' "10" with "start" gives DocNumber LIKE '10%'. pMaxResults sets the page size used when
    ''' paging.
    ''' </summary>
    Public Shared Function QBAPIPurchaseQuerySub(Optional pName As String = Nothing, Optional pId As String = Nothing, Optional pDocNum As String = Nothing, Optional pType As Intuit.Ipp.Data.PaymentTypeEnum = CType(-3, Intuit.Ipp.Data.PaymentTypeEnum), Optional pTxnDateFrom As String = Nothing, Optional pTxnDateTo As String = Nothing, Optional pLastUpdatedDateFrom As String = Nothing, Optional pLastUpdatedTimeFrom As String = Nothing, Optional pLastUpdatedDateTo As String = Nothing, Optional pLastUpdatedTimeTo As String = Nothing, Optional pIDAR() As String = Nothing, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Purchase = Nothing, Optional pBankAccnt As String = "", Optional ByRef pOutInBankAccntId As String = "", Optional pDocNumHow As String = "", Optional pMaxResults As String = "1000", Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Purchase)
        Dim sSQL As String = Nothing
        Dim sVal As String = ""
        Dim sDocNum As String = ""
        Dim sDocNumHow As String = ""
        Dim sWhere As String = " WHERE "
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing

        Dim qr As New List(Of Intuit.Ipp.Data.Purchase)
        Dim purchaseQueryService As New QueryService(Of Intuit.Ipp.Data.Purchase)(theContext)
        Dim aRet As Object = Nothing
        Dim bNextPage As Boolean = True
        Dim sPage As String

        Try
            fnDebug("QB API Purchase Query Sub Entered " & pName & "/" & pId & " DocNum=" & pDocNum & " how" & pDocNumHow, 5, False, True, True, False, False)
            If pId <> "" Then
                ' An Id lookup caps results at 2, and the joiner becomes AND so any later filter
                ' extends this condition.
                sSQL = Convert.ToString("SELECT * FROM Purchase WHERE Id = '") & EscapeQBOFld(pId) & "' MaxResults 2"
                sWhere = " AND "
            ElseIf pDocNum <> "" Then
                sDocNum = EscapeQBOFld(pDocNum)
                ' Only the first character of the escaped mode counts, and it is uppercased, so
                ' "contains" and "C" behave alike.
                sDocNumHow = Left(EscapeQBOFld(pDocNumHow), 1).ToUpper
                If sDocNumHow = "" Then
                    sSQL = "SELECT * FROM Purchase " & sWhere & " DocNumber = '" & sDocNum & "' "
                ElseIf sDocNumHow.StartsWith("S") Then
                    sSQL = "SELECT * FROM Purchase " & sWhere & " DocNumber LIKE '" & sDocNum & "%' "
                ElseIf sDocNumHow.StartsWith("C") Then
                    sSQL = "SELECT * FROM Purchase " & sWhere & " DocNumber LIKE '%" & sDocNum & "%' "
                ElseIf sDocNumHow.StartsWith("E") Then
                    sSQL = "SELECT * FROM Purchase " & sWhere & " DocNumber LIKE '%" & sDocNum & "' "
                Else
                    ' An unknown mode exits with the list still empty rather than Nothing, and the
                    ' reason quotes the text that was passed.
                    pOutReason = "Invalid DocNumber starts with " & pDocNumHow
                    GoTo X
                End If
                sWhere = " AND "
            Else
                sSQL = "SELECT * FROM Purchase "
            End If

            ' The default of -3 fails this test, so a payment type filter is added only when the
            ' caller passes a value of 0 or more; the enum's name is written into the query.
            If pType >= 0 Then
                sSQL = sSQL & sWhere & " PaymentType = '" & pType.ToString & "' "
                sWhere = " AND "
            End If
            ' Each transaction date bound is accepted in any format TryParse understands and
            ' rewritten as yyyy-MM-dd. Either bound may be given alone, giving an open-ended
            ' range.
            If pTxnDateFrom <> "" Or pTxnDateTo <> "" Then
                If pTxnDateFrom <> "" Then
                    If Not DateTime.TryParse(pTxnDateFrom, DT) Then
                        pOutReason = "Invalid Txn Date from " & pTxnDateFrom
                        GoTo X
                    End If
                    pTxnDateFrom = DT.ToString("yyyy-MM-dd")
                    sSQL = sSQL & sWhere & " TxnDate >='" & pTxnDateFrom & "' "
                    sWhere = " AND "
                End If
                If pTxnDateTo <> "" Then
                    If Not DateTime.TryParse(pTxnDateTo, DT) Then
                        pOutReason = "Invalid Txn Date To " & pTxnDateTo
                        GoTo X
                    End If
                    pTxnDateTo = DT.ToString("yyyy-MM-dd")
                    sSQL = sSQL & sWhere & " TxnDate <='" & pTxnDateTo & "' "
                    sWhere = " AND "
                End If
            Else
                ' This branch is reached only with no transaction dates. When every last-updated
                ' value is also empty, the call is either a plain listing or an Id-list lookup;
                ' the last-updated parameters take part only in this test.
                If String.IsNullOrEmpty(pLastUpdatedDateFrom) AndAlso String.IsNullOrEmpty(pLastUpdatedDateTo) AndAlso String.IsNullOrEmpty(pLastUpdatedTimeFrom) AndAlso String.IsNullOrEmpty(pLastUpdatedTimeTo) Then

                    ' pName is used only here and in the log. With no name, Id or DocNumber, a
                    ' single query of up to 1000 rows is returned directly, bypassing paging and
                    ' the ByRef outputs.
                    If pName = "" AndAlso pId = "" AndAlso pDocNum = "" Then
                        sSQL = "SELECT * FROM Purchase   "
                        If pType >= 0 Then
                            sSQL = sSQL & " WHERE PaymentType = '" & pType.ToString & "' "
                        End If
                        sSQL = sSQL & " MaxResults 1000 "
                        aRet = purchaseQueryService.ExecuteIdsQuery(sSQL)
                        For Each iI In aRet
                            qr.Add(iI)
                        Next
                        Return qr
                    Else
                        ' The ids are joined with commas as given and placed in an IN list.
                        If pIDAR IsNot Nothing Then
                            sVal = Join(pIDAR, ",")
                            sSQL = sSQL & " WHERE ID IN (" & sVal & ")"
                        End If
                    End If
                End If
            End If


            If pBankAccnt = "" Then
                If pOutInBankAccntId = "" Then

                End If
            End If

            If Not sSQL.Trim.EndsWith("'") Then
                sSQL = sSQL & "' "
            End If
        Catch ex As Exception
            ' Exceptions while building return Nothing, which callers can tell apart from an empty
            ' result.
            pOutReason = "abapi Purchase query failed " & ex.Message
            qr = Nothing
            GoTo X
        End Try
        sPage = pMaxResults
        Try
            Dim sSQLReal As String = ""
            ' Val turns the page size into a number, and an empty or non-numeric value gives 0.
            Dim iNMax As Integer = Val(sPage)
            If Not sSQL.Trim.EndsWith("'") Then
                sSQL = sSQL & "' "
            End If
            ' Splitting on the quote gives an even number of pieces exactly when the text holds an
            ' odd number of quotes, so one more quote is added to pair them. For example, "a 'x"
            ' splits into 2 pieces.
            sAR = Split(sSQL, "'")
            If sAR.Length Mod 2 <> 1 Then
                sSQL = sSQL & "' "
            End If
            ' With a page size, the query gets MaxResults and a %start% placeholder that each pass
            ' of the loop replaces. With an empty size neither is added, and the loop runs once.
            If sPage <> "" Then
                sSQL = sSQL & " MaxResults " & sPage & " "
                If bNextPage Then sSQL = sSQL & " STARTPOSITION %start% "
            End If
            For iPage As Integer = 0 To 99999
                ' Each page starts at the page number times the page size. With size 1000, page 2
                ' starts at 2001.
                sSQLReal = sSQL.Replace("%start%", Format(iPage * iNMax + 1, "0"))
                fnDebug("AB API Purchase Query Sub SQL=" & sSQLReal, 5, False, True, True, False, False)
                aRet = purchaseQueryService.ExecuteIdsQuery(sSQLReal)
                ' An empty or missing page ends the loop, so with paging the final request is
                ' normally the one that returns nothing.
                If aRet Is Nothing OrElse aRet.count <= 0 Then Exit For
                For Each iI In aRet
                    qr.Add(iI)
                    ' These outputs are overwritten for each record, so they end up describing the
                    ' last record of the last non-empty page.
                    pOutRetObj = iI
                    pOutID = iI.Id
                    pOutSyncToken = iI.SyncToken
                Next
                ' Without the placeholder the query text never changes between passes, so a second
                ' pass would only repeat the first.
                If Not sSQL.Contains("%start%") Then Exit For
            Next
        Catch ex As Exception
            ' A failure while fetching puts the query text in the reason and discards any rows
            ' already gathered from earlier pages.
            pOutReason = Convert.ToString("abapi Purchase query failed " & ex.Message & " SQL=") & sSQL
            qr = Nothing
        End Try
X:
        sVal = "none"
        ' Logs the count, or "none" when the list was discarded.
        If qr IsNot Nothing Then sVal = qr.Count
        fnDebug("QB API Purchase Query Sub Exit " & pOutReason & " Count=" & sVal, 5, False, True, True, False, False)
        Return qr
    End Function
    ''' <summary>
    ''' Finds a PurchaseOrder by Id or by DocNumber and returns at most that one record. pType and
    ''' pIDAR take part only in the other branches, and the date values only in the emptiness test.
    ''' With no filters at all it lists up to 1000 orders.
    ''' </summary>
    Public Shared Function QBAPIPurchaseOrderQuerySub(Optional pName As String = Nothing, Optional pId As String = Nothing, Optional pDocNum As String = Nothing, Optional pType As Intuit.Ipp.Data.PaymentTypeEnum = CType(-3, Intuit.Ipp.Data.PaymentTypeEnum), Optional pTxnDateFrom As String = Nothing, Optional pTxnDateTo As String = Nothing, Optional pLastUpdatedDateFrom As String = Nothing, Optional pLastUpdatedTimeFrom As String = Nothing, Optional pLastUpdatedDateTo As String = Nothing, Optional pLastUpdatedTimeTo As String = Nothing, Optional pIDAR() As String = Nothing, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.PurchaseOrder = Nothing, Optional pBankAccnt As String = "", Optional ByRef pOutInBankAccntId As String = "", Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.PurchaseOrder)
        Dim sSQL As String = Nothing
        Dim sVal As String = Nothing
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing

        Dim qr As New List(Of Intuit.Ipp.Data.PurchaseOrder)
        Dim purchaseOrderQueryService As New QueryService(Of Intuit.Ipp.Data.PurchaseOrder)(theContext)
        Dim aRet As Object = Nothing

        Try


            If pId <> "" Then
                sSQL = Convert.ToString("SELECT * FROM PurchaseOrder WHERE Id = '") & EscapeQBOFld(pId) & "' MaxResults 2"

            ElseIf pDocNum <> "" Then
                sSQL = "SELECT * FROM PurchaseOrder WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                If pType >= 0 Then
                    sSQL = sSQL & " PaymentType = '" & pType.ToString & "' "
                End If
                sSQL = sSQL & "'  MaxResults 1000 "

            Else
                ' When any date value is given, no query text is built in this branch.
                If String.IsNullOrEmpty(pTxnDateFrom) AndAlso String.IsNullOrEmpty(pTxnDateTo) AndAlso String.IsNullOrEmpty(pLastUpdatedDateFrom) AndAlso String.IsNullOrEmpty(pLastUpdatedDateTo) AndAlso String.IsNullOrEmpty(pLastUpdatedTimeFrom) AndAlso String.IsNullOrEmpty(pLastUpdatedTimeTo) Then

                    If pName = "" AndAlso pId = "" AndAlso pDocNum = "" Then
                        sSQL = "SELECT * FROM PurchaseOrder   "
                        If pType >= 0 Then
                            sSQL = sSQL & " WHERE PaymentType = '" & pType.ToString & "' "
                        End If
                        sSQL = sSQL & " MaxResults 1000 "
                        aRet = purchaseOrderQueryService.ExecuteIdsQuery(sSQL)
                        For Each iI In aRet
                            qr.Add(iI)
                        Next
                        ' This listing path returns every row it fetched without setting the ByRef
                        ' outputs.
                        Return qr
                    Else
                        If pIDAR IsNot Nothing Then
                            sVal = Join(pIDAR, ",")
                            sSQL = sSQL & " WHERE ID IN (" & sVal & ")"
                        End If
                    End If
                End If
            End If

            If pBankAccnt = "" Then
                If pOutInBankAccntId = "" Then

                End If
            End If
        Catch ex As Exception
            pOutReason = "abapi PurchaseOrder query failed " & ex.Message
            qr = Nothing
            GoTo X
        End Try

        Try
            ' Only the first row is kept even when the query matches several, and it also becomes
            ' the ByRef outputs.
            Dim oJ As Intuit.Ipp.Data.PurchaseOrder = purchaseOrderQueryService.ExecuteIdsQuery(sSQL).FirstOrDefault()
            If oJ IsNot Nothing Then
                qr.Add(oJ)
                pOutRetObj = oJ
                pOutID = oJ.Id
                pOutSyncToken = oJ.SyncToken
            End If
        Catch ex As Exception
            pOutReason = Convert.ToString("abapi PurchaseOrder query failed " & ex.Message & " SQL=") & sSQL
            qr = Nothing
        End Try
' An exception in either block leaves qr as Nothing, so callers get Nothing rather than an empty
' list.
X:
        Return qr

    End Function

End Class
