' Queries bills and vendor credits through QBAPIV3Cl and hands the results back to the caller.
' Each query method first clears a shared line collection, opens the session with QBOpen, then
' runs the API query. It returns the first match through a ByRef output and, when asked, copies
' every match into a new Collection for the caller. Errors go through an On Error handler that
' logs with DoErrorsNoReturn, puts the message in pOutReason and returns False.
Imports System.Math
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Consumer
Imports System.Web
Imports System.Web.ApplicationServices
Imports Intuit.Ipp.QueryFilter
Imports System.Xml
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBCommonCL

    Public Const PurchaseOrder As String = "PURCHORD"

    ''' <summary>
    ''' Holds the list from the latest VendorCreditQuerySub call. Each call overwrites it, so
    ''' callers read it right after the query that filled it.
    ''' </summary>
    Public VendorCreditRetList As List(Of Intuit.Ipp.Data.VendorCredit)

    Public BillQuery As Intuit.Ipp.Data.Bill
    ''' <summary>
    ''' Also serves as the loop variable when BillQuerySub fills a collection, so after that loop it
    ''' holds the last bill of the list.
    ''' </summary>
    Public BillRet As Intuit.Ipp.Data.Bill
    Public BillFilter As Intuit.Ipp.Data.Bill
    Public BillLineCollection As Collection
    Public BillCollection As Collection
    ''' <summary>
    ''' Serves as the loop variable in VendorCreditQuerySub, so after a collection fill it holds the
    ''' last vendor credit returned.
    ''' </summary>
    Public VendorCredit As Intuit.Ipp.Data.VendorCredit
    Public VendorCreditLineCollection As Collection

    Public Terms As String
    ''' <summary>
    ''' Declared without a type, so it is an Object and can hold any value.
    ''' </summary>
    Public InvDate

    ''' <summary>
    ''' Returns True only when the API query gives back at least one bill. An empty result or an
    ''' error leaves the Boolean return False, and a failure's text arrives in pOutReason.
    ''' </summary>
    Function BillQuerySub(Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pTxnID As String = "",
                                       Optional ByVal pFromTxnDate As String = "", Optional ByVal pToTxnDate As String = "", Optional ByVal pMaxNum As String = "",
                                       Optional ByVal pFromModDate As String = "", Optional ByVal pFromModTime As String = "",
                                       Optional ByVal pToModDate As String = "", Optional ByVal pToModTime As String = "", Optional ByVal pJob As String = "",
                                       Optional pGetLines As Boolean = True, Optional pGetLinkedTxns As Boolean = True,
                                       Optional ByRef pCol As Collection = Nothing, Optional ByVal pDoCollection As Boolean = False, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Short = 200,
                                      Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll, Optional ByVal pTxnIDAR() As String = Nothing, Optional ByRef pOutBillRet As Intuit.Ipp.Data.Bill = Nothing,
                                      Optional ByRef pOutBillRetList As List(Of Intuit.Ipp.Data.Bill) = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim W As String
        Dim rtn As Boolean
        Dim rtrnIP As Integer
        Dim I As Integer

        On Error GoTo oops
        pOutReason = ""
        ' Outputs are reset first, so a caller never keeps a previous call's bills when this query
        ' finds nothing or fails.
        pOutBillRet = Nothing : pOutBillRetList = Nothing
        W = "Bill Query Sub Entered " : fnDebug(W, 5, False, True, True, False, False)
        Dim GetLines As Boolean = pGetLines
        CollectionClear(BillLineCollection)
        '// New stuff starts ...... 
        QBOpen("", True, False, "", False, True, "XML", "")
        ' Arguments are positional, and pTxnID goes before pRefNo here, the reverse of this
        ' function's own parameter order. The unused filter slots are passed as Nothing, and the
        ' callee can write pOutReason.
        pOutBillRetList = QBAPIV3Cl.QBAPIBillQuerySub(pName, pTxnID, pRefNo, pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, Nothing, Nothing, Nothing, Nothing, Nothing, pPaidStatus, "", "", Nothing, pTxnIDAR, "", pOutReason)
        ' An empty or Nothing list leaves at once with the default False, skipping the exit log at
        ' QuickExit.
        If aIsNothingOrEmpty(pOutBillRetList, "") Then Exit Function
        ' The first element is the single result. For a list of three bills, pOutBillRet is item 0
        ' while pOutBillRetList still holds all three.
        pOutBillRet = pOutBillRetList(0)
        If pDoCollection Then
            '//reset the collection in the caller
            pCol = New Collection
            For Each BillRet In pOutBillRetList
                pCol.Add(BillRet)
            Next
        End If
        ' The success path returns here, so the exit log below is written only after an error
        ' resumes at QuickExit.
        BillQuerySub = True : Exit Function
        '// New stuff ends ...... 
QuickExit:
        W = "Bill Query Sub exit " & rtn & " " & pOutReason & "  cnt=" & rtrnIP : fnDebug(W, 5, False, True, True, False, False)
        ' Only reached through Resume QuickExit, where rtn still holds its default False.
        BillQuerySub = rtn
        Exit Function
oops:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Bill Query Sub err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing mode, Stop breaks into the debugger and Resume retries the statement that
        ' raised the error.
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        pOutReason = Msg
        pOutReason = Msg : DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Resume clears the error state and continues at the logging exit, which returns False.
        Resume QuickExit
    End Function

    ''' <summary>
    ''' Follows the same flow as BillQuerySub, but keeps the result list in the shared
    ''' VendorCreditRetList field and forwards pToModTime. Callers read the list from that field
    ''' because there is no list output.
    ''' </summary>
    Function VendorCreditQuerySub(Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pTxnID As String = "",
                                   Optional ByVal pFromTxnDate As String = "", Optional ByVal pToTxnDate As String = "", Optional ByVal pMaxNum As String = "",
                                   Optional ByVal pFromModDate As String = "", Optional ByVal pFromModTime As String = "",
                                   Optional ByVal pToModDate As String = "", Optional ByVal pToModTime As String = "", Optional ByVal pJob As String = "",
                                   Optional ByVal pGetLines As Boolean = True, Optional ByVal pGetLinkedTxns As Boolean = True,
                                   Optional ByRef pCol As Collection = Nothing, Optional ByVal pDoCollection As Boolean = False, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Short = 200,
                                  Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll, Optional ByRef pOutRetObj As Intuit.Ipp.Data.VendorCredit = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim rtrnIP As Integer
        Dim W As String

        On Error GoTo oops
        ' Clearing the outputs up front keeps an empty or failed query from leaving an older
        ' vendor credit in pOutRetObj.
        pOutReason = "" : pOutRetObj = Nothing
        W = "VendorCredit Query Sub Entered " : fnDebug(W, 5, False, True, True, False, False)
        ' Clears the shared line collection before the new query, so lines from an earlier call do
        ' not mix with this one.
        CollectionClear(VendorCreditLineCollection)
        '// New stuff starts ...... 
        QBOpen("", True, False, "", False, True, "XML", "")
        ' pTxnID is passed before pRefNo, the reverse of this function's parameter order. The
        ' callee may fill pOutReason.
        VendorCreditRetList = QBAPIV3Cl.QBAPIVendorCreditQuerySub(pName, pTxnID, pRefNo, pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, Nothing, Nothing, Nothing, Nothing, pPaidStatus, "", "", Nothing, pOutReason)
        ' An empty result exits with False and skips the exit log. The field is still left holding
        ' that empty or Nothing list.
        If aIsNothingOrEmpty(VendorCreditRetList, "") Then Exit Function
        If pDoCollection Then
            '//reset the collection in the caller
            pCol = New Collection
            For Each VendorCredit In VendorCreditRetList
                pCol.Add(VendorCredit)
            Next
        End If
        ' This is always True at this point, because empty lists already left at the check above.
        VendorCreditQuerySub = Not (aIsNothingOrEmpty(VendorCreditRetList, ""))
        If VendorCreditQuerySub Then pOutRetObj = VendorCreditRetList(0)
0:      W = " None " : If Not VendorCreditRetList Is Nothing Then W = VendorCreditRetList.Count
        W = "VendorCredit Query Sub exit " & VendorCreditQuerySub & " " & pOutReason & "  cnt=" & W : fnDebug(W, 5, False, True, True, False, False)
        Exit Function
oops:
        Ern = Err.Number : Erd = Err.Description
        Msg = "VendorCredit Query Sub err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing mode the debugger stops here and Resume reruns the failing statement.
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        pOutReason = Msg
        pOutReason = Msg : DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Jumps to label 0, so a failed query still writes the exit log, with the return left
        ' False.
        Resume 0
    End Function

    '// -----------------------------------------------------------------------------------------------------------
    Function ItemReceiptQuerySub(ByRef pVend As String, Optional ByRef pRefNo As String = "", Optional ByRef pFromTxnDate As String = "",
                                        Optional ByRef pToTxnDate As String = "", Optional ByRef pGetLines As Boolean = True,
                                        Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "", Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "",
                                        Optional ByRef pFromTxnNo As String = "", Optional ByRef pToTxnNo As String = "",  '//"IIF ENTITY..TXNNUMBER" 
                                        Optional ByRef pMaxNum As String = "",
                                        Optional ByRef pPaidStatus As String = "",
                                        Optional ByRef pItemTypeStrAR() As String = Nothing,
                                        Optional ByRef pVendorAR As Object = Nothing,
                                        Optional ByRef pVendorListIDar() As String = Nothing,
                                        Optional ByRef pRefNoAR() As String = Nothing,
                                        Optional ByRef pClear As Boolean = True, Optional ByRef pAddto As Boolean = True, Optional ByRef pColTrns As Collection = Nothing, Optional ByRef pColLines As Collection = Nothing,
                                        Optional ByRef pOutReason As String = "") As Boolean
    End Function

    Function PurchaseOrderQuerySub(Optional ByRef pName As String = "", Optional ByRef pTxnID As String = "", Optional ByRef pRefNo As String = "",
                                       Optional ByRef pFromTxnDate As String = "", Optional ByRef pToTxnDate As String = "", Optional ByRef pMaxNum As String = "",
                                       Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "",
                                       Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "", Optional ByRef pJob As String = "", Optional ByRef pGetLines As Boolean = True, Optional ByRef pGetLinkedTxns As Boolean = True,
                                       Optional ByRef pClosed As String = "", Optional ByRef pReceived As String = "", Optional ByRef pLineClosed As String = "",
                                       Optional ByRef pOwner As String = "0",
                                       Optional ByRef pCol As Collection = Nothing, Optional ByVal pColClear As Boolean = True, Optional ByVal pDoCollection As Boolean = True, Optional ByRef pColLines As Collection = Nothing, Optional ByVal pGetLinked As Boolean = True,
                                       Optional ByVal pShipMeth As String = "", Optional ByVal pListId As String = "",
                                       Optional ByRef pOutPurchaseOrderRetList As Object = Nothing, Optional ByRef pOutRetObj As Intuit.Ipp.Data.PurchaseOrder = Nothing,
                                       Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "",
                                       Optional ByVal pUseIteration As Boolean = False, Optional ByVal pIterationMax As Integer = 500,
                                        Optional ByRef pTxnIDAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
    End Function


End Class
