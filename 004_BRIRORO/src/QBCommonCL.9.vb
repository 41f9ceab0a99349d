' Option Compare Text makes string = and <> comparisons in this file case-insensitive. The code
' runs invoice and sales receipt lookups. Each function opens the connection, passes its filters
' to the matching QBAPIV3Cl query function, and turns the returned list into a Boolean found
' result, the first record and, optionally, a Collection of records. Both functions share the
' class-level error globals Ern, Erd and Msg. In testing mode, errors stop in the debugger instead
' of being reported.
Option Compare Text
Imports BRIRORO.CommonStubNew
Imports BRIRORO.QBCommonCL
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService

Partial Public Class QBCommonCL
    ' =====  Standard Parameters ====================================

#Region "Globals"
    ' =====  Global GeneralParameters ======================================

    ' =====  Global Parameters ====================================
    Public InvoiceCollection As Collection
    Public InvoiceRetList As List(Of Invoice)
    ''' <summary>
    ''' SalesReceiptQuerySub overwrites this for each record it adds to its collection, so after a
    ''' successful query it holds the last record added.
    ''' </summary>
    Public SalesReceiptRet As SalesReceipt
    ' =====  Global Status Variables ==============================

    ' =====  Common Globals to use in Do QB Transations
#End Region

#Region "Invoices"
    Public InvoiceQuery As Invoice
    Public InvoiceFilter As Invoice
    Public rsList As List(Of Object)
#End Region

    'Invoice
    Public Function InvoiceQuerySub(Optional pName As String = "", Optional pRefNo As String = "", Optional pGetLines As Boolean = True, Optional pShipMeth As String = "", Optional pTxnID As String = "", Optional pGetLinked As Boolean = True _
                       , Optional pFromTxnDate As String = "", Optional pToTxnDate As String = "" _
                       , Optional pPending As String = "" _
                       , Optional pFromModDate As String = "", Optional pFromModTime As String = "", Optional pToModDate As String = "", Optional pToModTime As String = "" _
                       , Optional ByRef pColLines As Collection = Nothing _
                       , Optional pUseIteration As Boolean = True, Optional pIterationMax As Integer = 500 _
                       , Optional ByRef pOutRetObj As Invoice = Nothing _
                       , Optional pListID As String = "", Optional pWithChildren As Boolean = False, Optional pDoCollection As Boolean = False, Optional ByRef pCol As Collection = Nothing, Optional pColClear As Boolean = False _
                       , Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll _
                       , Optional pTxnIDAR() As String = Nothing, Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "" _
                       , Optional ByRef pOutInvoiceRetList As List(Of Invoice) = Nothing _
                       , Optional ByRef pOutInvoiceReadOnlyColObj As Collection = Nothing _
                       , Optional pSortFld As String = "", Optional pSortOrderDescending As Boolean = False _
                       , Optional pEndingWildCard As String = "" _
                       , Optional pDoStartingWith As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        ' Any runtime error jumps to ers, which reports the error and resumes at ex, so the
        ' function returns whatever InvoiceQuerySub held at that point, which is False unless
        ' success was already set.
        On Error GoTo ers
        ' The outputs are reset first, so a caller never sees values left over from an earlier
        ' call when nothing is found or an error occurs.
        pOutReason = ""
        pOutTxnID = ""
        pOutEditSequence = ""
        pOutRetObj = Nothing
        pOutInvoiceReadOnlyColObj = Nothing

Start:
        fnDebug("Invoice Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & QBAPIV3Cl.MyTesting)
        WhereAt = "IQS,  Entry "
        Dim loc As String = ""

        QBOpen(loc)

        ' A trailing wildcard is turned into a starts-with search, e.g. pName "Smith*" with
        ' pEndingWildCard "*" becomes "Smith" with pDoStartingWith True. A pDoStartingWith of True
        ' passed in by the caller is kept even without a wildcard.
        If pEndingWildCard <> "" AndAlso pName <> "" Then
            If pName.EndsWith(pEndingWildCard) Then
                'remove the ending wildcard
                pName = Left(pName, pName.Length - pEndingWildCard.Length)
                pDoStartingWith = True
            End If
        End If

        pOutInvoiceRetList = QBAPIV3Cl.QBAPIInvoiceQuerySub(pName, pTxnID, pListID, "", pRefNo, "", "", pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, Nothing, Nothing, Nothing, Nothing, pTxnIDAR, pPaidStatus, pOutTxnID, pOutEditSequence, Nothing, pOutInvoiceReadOnlyColObj, pSortFld, pSortOrderDescending, pDoStartingWith, pEndingWildCard, False, pOutReason)

        ' The query counts as successful only when aIsNothingOrEmpty reports the returned list as
        ' neither Nothing nor empty.
        InvoiceQuerySub = Not aIsNothingOrEmpty(pOutInvoiceRetList)
        If InvoiceQuerySub Then
            ' When pCol is passed in and pColClear is False, the new records are appended, so
            ' repeated calls can build up duplicates in the caller's collection.
            If pDoCollection Then
                If pCol Is Nothing Then
                    pCol = New Collection
                Else
                    If pColClear Then
                        pCol.Clear()
                    End If
                End If
                For Each tRet In pOutInvoiceRetList
                    pOutRetObj = tRet
                    pCol.Add(pOutRetObj)
                Next
            End If
            ' The loop leaves pOutRetObj on the last record, so it is reset here to the first
            ' record in the list.
            pOutRetObj = pOutInvoiceRetList.Item(0)
            GoTo ex
        End If

' Both the found and the not-found paths, and the error handler's Resume, all end up here and fall
' through to the exit log.
ex:

Ret:
        fnDebug("Invoice Query Sub Exit " & InvoiceQuerySub & " " & pOutReason)
        Exit Function
ers:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Invoice Query Sub Exit Err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing mode, Stop breaks into the debugger and Resume re-runs the statement that
        ' failed.
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If

        ' The request and response message sets are logged when present, to help trace the
        ' failure.
        If RequestMsgSetQ IsNot Nothing Then
            fnDebug("Invoice Query Sub Request " & RequestMsgSetQ.ToXMLString)
        Else
            fnDebug("Invoice Query Sub Request Nothing")
        End If
        If ResponseMsgSetQ IsNot Nothing Then
            fnDebug("Invoice Query Sub Resposne " & ResponseMsgSetQ.ToXMLString)
        Else
            fnDebug("Invoice Query Sub Resposne Nothing")
        End If
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume ex
    End Function
    Public Function SalesReceiptQuerySub(Optional ByRef pName As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pGetLines As Boolean = True, Optional ByRef pShipMeth As String = "", Optional ByRef pTxnID As String = "", Optional ByRef pGetLinked As Boolean = True _
                       , Optional ByRef pFromTxnDate As String = "", Optional ByRef pToTxnDate As String = "" _
                       , Optional ByRef pPending As String = "" _
                       , Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "", Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "" _
                       , Optional ByRef pReportErr As Boolean = False _
                       , Optional ByRef pColItems As Collection = Nothing _
                       , Optional ByRef pListID As String = "", Optional ByRef pOutCollection As Collection = Nothing, Optional ByRef pOutRetObj As SalesReceipt = Nothing _
                       , Optional ByRef pOutReason As String = "") As Boolean
        'uses the global SalesReceiptRet
        'returns the first record in pOutRetObj and all records in pOutCollection
        Dim rs As Object
        ' Errors go to ers, which reports them and resumes at ret with a result of False.
        On Error GoTo ers

        fnDebug("SalesReceipt Query Sub Entered " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & QBAPIV3Cl.MyTesting)

        SalesReceiptQuerySub = False
        pOutReason = ""
        pOutRetObj = Nothing
        ' A new collection always replaces whatever the caller passed in, so earlier contents are
        ' never kept.
        pOutCollection = New Collection
        CollectionClear(pColItems)

        Dim loc As String = ""
        QBOpen(loc)

Something:
        Dim reclist As List(Of SalesReceipt)
        ' rs is passed to the query call, and the loop below fills pOutCollection from rs, not
        ' from reclist.
        reclist = QBAPIV3Cl.QBAPISalesReceiptQuerySub(pName, Nothing, pTxnID, pRefNo, pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, Nothing, Nothing, Nothing, Nothing, rs, "", "", Nothing, "", True, True, False, pOutReason)

        ' Success is decided by reclist alone. If rs cannot be enumerated, the loop raises an
        ' error and the function returns False through ers.
        SalesReceiptQuerySub = (Not reclist Is Nothing AndAlso reclist.Count > 0)
        If SalesReceiptQuerySub Then
            pOutRetObj = reclist(0)

            If pOutCollection Is Nothing Then pOutCollection = New Collection
            ' Each record also passes through the global SalesReceiptRet before it is added to the
            ' collection.
            For Each arr In rs
                SalesReceiptRet = arr
                pOutCollection.Add(SalesReceiptRet)
            Next
        End If

ret:
        fnDebug("SalesReceipt Query Sub Exit " & SalesReceiptQuerySub & " " & pOutReason)
        Exit Function

ers:
        Ern = Err.Number
        Erd = Err.Description
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        Dim loc2 As String = "Sales Receipt Query Sub  Err=" & Ern & " " & Erd
        fnDebug(loc2)
        ' The user-facing message presents the failure as a duplicate-order check that could not
        ' be done, with the technical detail appended.
        Msg = "An internal error has prevented this order from being checked for a duplicate " & vbCrLf & vbCrLf & loc2
        pOutReason = Msg

        pOutReason = Msg
        ' Unlike the invoice query, this prompt also offers Cancel so the user can stop the whole
        ' process.
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process")
        SalesReceiptQuerySub = False
        If QBAPIV3Cl.MyTesting Then
            On Error GoTo 0
            Resume
        End If
        ' Execution continues at ret, so the error path logs and returns False.
        Resume ret
    End Function


End Class
