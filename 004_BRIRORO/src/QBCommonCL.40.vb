' Wraps the QuickBooks API helper's purchase and journal-entry queries, reshaping their result
' lists into caller-supplied Collections or CheckStruct lists and reporting status through ByRef
' reason strings and fnDebug logging. Check queries funnel through PurchaseQuerySub, which opens
' the connection with QBOpen before calling QBAPIV3Cl, so any later query method relies on that
' open. The file also fills customer bill and ship addresses from string arrays, serializes
' objects to XML through a disk file, and loads an OAuth profile from disk into this class and
' QBAPIV3Cl. Option Compare Text makes the file's string comparisons, such as pFFn = "",
' case-insensitive.
Option Compare Text
Imports System.Xml
Imports System.Xml.Serialization
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Data
Imports System.Web.HttpUtility
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.GlobalTaxService
Imports System.IO
Imports DevDefined

Partial Public Class QBCommonCL
    ''' <summary>
    ''' Serves as the loop variable in JournalEntryQuerySub, so after a successful query it still
    ''' holds the last journal entry of the returned list.
    ''' </summary>
    Public JournalEntryRet As JournalEntry
    ''' <summary>
    ''' Untyped field (Object). CheckQuerySub passes it to PurchaseQuerySub in the pending-date
    ''' position instead of its own pPending argument.
    ''' </summary>
    Public pEnding

    ''' <summary>
    ''' Runs a purchase query fixed to PaymentTypeEnum.Check and, on success, flattens each returned
    ''' Purchase into a CheckStruct in pOutCheckStructLO. pOutCheckRetList also receives the raw
    ''' Purchase list. Returns True only when PurchaseQuerySub found at least one purchase.
    ''' </summary>
    Function CheckQuerySub(Optional ByVal pName As String = "", _
                      Optional ByVal pRefNo As String = "", _
                      Optional ByVal pRefNoHow As String = "", _
                      Optional ByVal pGetLines As Boolean = True, _
                      Optional ByVal pShipMeth As String = "", _
                      Optional ByVal pTxnID As String = "", _
                      Optional ByVal pGetLinked As Boolean = True, _
                      Optional ByVal pFromTxnDate As String = "", _
                      Optional ByVal pToTxnDate As String = "", _
                      Optional ByVal pPending As String = "", _
                      Optional ByVal pFromModDate As String = "", _
                      Optional ByVal pFromModTime As String = "", _
                      Optional ByVal pToModDate As String = "", _
                      Optional ByVal pToModTime As String = "", _
                      Optional ByRef pColLines As Collection = Nothing, _
                      Optional ByVal pUseIteration As Boolean = True, _
                      Optional ByVal pIterationMax As Integer = 500, _
                      Optional ByRef pOutRetObj As Purchase = Nothing, _
                      Optional ByVal pListID As String = "", _
                      Optional ByVal pWithChildren As Boolean = False, _
                      Optional ByVal pDoCollection As Boolean = False, _
                      Optional ByRef pCol As Collection = Nothing, _
                      Optional ByVal pColClear As Boolean = False, Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll, _
                      Optional ByVal pTxnIDAR() As String = Nothing, _
                      Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutCheckRetList As List(Of Purchase) = Nothing, Optional ByRef pOutCheckStructLO As List(Of CheckStruct) = Nothing, _
                      Optional ByRef pOutReason As String = "") As Boolean
        ' Shared by the error branch and the exit log below, so it is declared outside the Try.
        Dim Msg As String
        Try
            ' Note querying on TxnID returns EntityRef as the Vendor Not the bank acount,
            ' In this case we can not access the bank account details  ... except via memo
            ' intentionally putting the Bank info in the memo.  Of course other memo info must be passed....ugh
            ' Welllll actually if we are sending the Check ID then we have it anyway.
            CheckQuerySub = PurchaseQuerySub(PaymentTypeEnum.Check, pName, pRefNo, pRefNoHow, pGetLines, pShipMeth, pTxnID, pGetLinked, pFromTxnDate, pToTxnDate, pEnding, pFromModDate, pFromModTime, pToModDate, pToModTime, pColLines, pUseIteration, pIterationMax, pOutRetObj, pListID, pWithChildren, pDoCollection, pCol, pColClear, pPaidStatus, pTxnIDAR, pOutTxnID, pOutEditSequence, pOutCheckRetList, , , , , pOutReason)
            ' pOutCheckStructLO is replaced with a new list only on success; on failure the
            ' caller's list is left untouched.
            If CheckQuerySub Then
                pOutCheckStructLO = New List(Of CheckStruct)
                For Each RetObj As Purchase In pOutCheckRetList
                    ' Account, Id, amount and date are copied unconditionally; memo, entity name
                    ' and document number are copied only when present, so missing ones keep the
                    ' CheckStruct defaults.
                    Dim ATemp0 As New CheckStruct
                    ATemp0._Accnt = RetObj.AccountRef.name
                    ATemp0._Id = RetObj.Id
                    ATemp0._Amt = RetObj.TotalAmt
                    ATemp0._Date = RetObj.TxnDate
                    If RetObj.Memo IsNot Nothing Then ATemp0._Memo = RetObj.Memo
                    If RetObj.EntityRef IsNot Nothing Then ATemp0._Name = RetObj.EntityRef.name
                    If RetObj.DocNumber IsNot Nothing Then ATemp0._RefNo = RetObj.DocNumber
                    pOutCheckStructLO.Add(ATemp0)
                Next RetObj
            End If
        Catch ex As Exception
            ' Stores the error in the shared Ern/Erd fields, then builds the reason from the
            ' exception message plus any inner exception message, e.g. "Purchase Query Sub Err=5
            ' msg inner".
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Purchase Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim ax As String = Right(ex.StackTrace, 20)
            Msg = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            DoErrorsNoReturn(pOutReason, Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        ' Runs on both the success path and after a handled exception, so every call logs its
        ' result and reason at level 5.
        Msg = "Check Query Sub Exit " & CheckQuerySub & " " & pOutReason
        fnDebug(Msg, 5, False, True, True, False, False)
        Exit Function
    End Function
    ''' <summary>
    ''' Shared query path for purchases of any payment type. Opens QuickBooks, fetches the matching
    ''' Purchase objects through QBAPIV3Cl into pOutCheckRetList, and optionally copies them into
    ''' pCol. Many of the optional filters are accepted for signature compatibility but only those
    ''' forwarded on the API call affect the result.
    ''' </summary>
    Function PurchaseQuerySub(ByVal pType As PaymentTypeEnum, _
            Optional ByVal pName As String = "", _
                      Optional ByVal pRefNo As String = "", _
                      Optional ByVal pRefNoHow As String = "", _
                      Optional ByVal pGetLines As Boolean = True, _
                      Optional ByVal pShipMeth As String = "", _
                      Optional ByVal pTxnID As String = "", _
                      Optional ByVal pGetLinked As Boolean = True, _
                      Optional ByVal pFromTxnDate As String = "", _
                      Optional ByVal pToTxnDate As String = "", _
                      Optional ByVal pPending As String = "", _
                      Optional ByVal pFromModDate As String = "", _
                      Optional ByVal pFromModTime As String = "", _
                      Optional ByVal pToModDate As String = "", _
                      Optional ByVal pToModTime As String = "", _
                      Optional ByRef pColLines As Collection = Nothing, _
                      Optional ByVal pUseIteration As Boolean = True, _
                      Optional ByVal pIterationMax As Integer = 500, _
                      Optional ByRef pOutRetObj As Purchase = Nothing, _
                      Optional ByVal pListID As String = "", _
                      Optional ByVal pWithChildren As Boolean = False, _
                      Optional ByVal pDoCollection As Boolean = False, _
                      Optional ByRef pCol As Collection = Nothing, _
                      Optional ByVal pColClear As Boolean = False, Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll, _
                      Optional ByVal pTxnIDAR() As String = Nothing, _
                      Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", _
                      Optional ByRef pOutCheckRetList As List(Of Purchase) = Nothing, _
                      Optional ByVal pAccnt As String = "", _
                      Optional ByRef pOutInAccntId As String = "", _
                      Optional ByVal pAccntAP As String = "", _
                      Optional ByRef pOutInAccntAPId As String = "", _
                      Optional ByRef pOutReason As String = "") As Boolean
        ' Clears every ByRef output first, so a failed or thrown query never hands back values
        ' from an earlier call.
        pOutReason = "" : pOutTxnID = "" : pOutEditSequence = "" : pOutRetObj = Nothing
        Dim Msg As String
        Try
            Msg = "Purchase Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & QBAPIV3Cl.MyTesting
            fnDebug(Msg, 5, False, True, True, False, False)
            '
            ' Currently the entry point for all are here for now, we get WhereAt from the calling, method.
            ' aka it may not be correct as we share this.
            '
            WhereAt = "IQS,  Entry "
            Msg = ""
            ' Must run before the API call below, which depends on the connection this opens.
            QBOpen(Msg, True, False, "", False, True, "XML", "")
            pOutCheckRetList = QBAPIV3Cl.QBAPIPurchaseQuerySub(pName, pTxnID, pRefNo, pType, pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, pTxnIDAR, pOutTxnID, pOutEditSequence, Nothing, "", "", pRefNoHow, "1000", pOutReason)
            ' True only when the API returned a non-empty list; a Nothing or empty list gives
            ' False and skips the collection step.
            PurchaseQuerySub = Not aIsNothingOrEmpty(pOutCheckRetList, "")
            If PurchaseQuerySub Then
                If pDoCollection Then
                    ' A missing collection is created; an existing one is cleared only when
                    ' pColClear is set, otherwise new purchases are appended to what it already
                    ' holds.
                    If pCol Is Nothing Then pCol = New Collection Else If pColClear Then pCol.Clear()
                    ' pOutRetObj is itself the loop variable, so when the loop ends the caller's
                    ' ByRef pOutRetObj holds the last purchase in the list.
                    For Each pOutRetObj In pOutCheckRetList
                        pCol.Add(pOutRetObj)
                    Next
                End If
            End If
        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Purchase Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim ax As String = Right(ex.StackTrace, 20)
            Msg = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            DoErrorsNoReturn(pOutReason, Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        ' Reports "none" when no collection exists. With pDoCollection off, a caller-supplied pCol
        ' is reported at its unchanged size.
        Dim ColCnt As String = "none" : If pCol IsNot Nothing Then ColCnt = pCol.Count
        Msg = "Purchase Query Sub Exit " & PurchaseQuerySub & " " & pOutReason & " count=" & ColCnt
        fnDebug(Msg, 5, False, True, True, False, False)
        Exit Function
    End Function
    ''' <summary>
    ''' Journal-entry counterpart of PurchaseQuerySub. It has no Try block, so API exceptions reach
    ''' the caller, and it does not call QBOpen, so an earlier call must have opened the connection.
    ''' </summary>
    Function JournalEntryQuerySub(Optional ByVal pName As String = "", _
                     Optional ByVal pRefNo As String = "", _
                     Optional ByVal pGetLines As Boolean = True, _
                     Optional ByVal pShipMeth As String = "", _
                     Optional ByVal pTxnID As String = "", _
                     Optional ByVal pGetLinked As Boolean = True, _
                     Optional ByVal pFromTxnDate As String = "", _
                     Optional ByVal pToTxnDate As String = "", _
                     Optional ByVal pPending As String = "", _
                     Optional ByVal pFromModDate As String = "", _
                     Optional ByVal pFromModTime As String = "", _
                     Optional ByVal pToModDate As String = "", _
                     Optional ByVal pToModTime As String = "", _
                     Optional ByRef pColLines As Collection = Nothing, _
                     Optional ByVal pUseIteration As Boolean = True, _
                     Optional ByVal pIterationMax As Integer = 500, _
                     Optional ByRef pOutRetObj As JournalEntry = Nothing, _
                     Optional ByVal pListID As String = "", _
                     Optional ByVal pWithChildren As Boolean = False, _
                     Optional ByVal pDoCollection As Boolean = False, _
                     Optional ByRef pCol As Collection = Nothing, _
                     Optional ByVal pColClear As Boolean = False, Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll, _
                     Optional ByVal pTxnIDAR() As String = Nothing, _
                     Optional ByRef pOutTxnID As String = "", _
                     Optional ByRef pOutEditSequence As String = "", _
                     Optional ByRef pOutJournalEntryRetList As List(Of JournalEntry) = Nothing, _
                     Optional ByRef pOutReason As String = "") As Boolean
        Dim AJECnt As Integer = 0
        '
        pOutJournalEntryRetList = QBAPIV3Cl.QBAPIJournalEntryQuerySub(pName, pTxnID, pRefNo, CType(-3, PaymentTypeEnum), pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, Nothing, Nothing, Nothing, Nothing, Nothing, pOutTxnID, pOutEditSequence, pOutRetObj, -4, "", pOutReason)
        ' Unlike PurchaseQuerySub, pCol is created or cleared even when the query returns nothing,
        ' so a failed query can still leave the caller with an emptied collection.
        If pCol Is Nothing Then pCol = New Collection Else If pColClear Then pCol.Clear()
        JournalEntryQuerySub = Not aIsNothingOrEmpty(pOutJournalEntryRetList, "")
        If JournalEntryQuerySub Then
            If pOutJournalEntryRetList IsNot Nothing Then
                For Each JournalEntryRet In pOutJournalEntryRetList
                    pCol.Add(JournalEntryRet)
                Next JournalEntryRet
            End If
        End If
    End Function
    ''' <summary>
    ''' Sets a customer's BillAddr and ShipAddr from address-line arrays via QBAPIV3Cl.DoCommonAddr.
    ''' An empty or Nothing array leaves that address unchanged, so passing only a ship array keeps
    ''' the existing bill address. Fails with a reason when the customer is Nothing or both arrays
    ''' are empty.
    ''' </summary>
    Function DoCustCommonAddr(ByRef pCustAddModObj As Customer, ByVal pBAddrAR() As String, ByVal pSAddrAR() As String, Optional ByRef pBlanksOK As Boolean = True, Optional ByVal pReplace As Boolean = False, Optional ByVal pUseNameAsShipAddr1 As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim Msg As String
        pOutReason = ""

        If pCustAddModObj Is Nothing Then pOutReason = "Add mod is nothing" : GoTo acx
        ' The nested checks mean failure only when both arrays are missing or empty; one usable
        ' array is enough to continue.
        If pBAddrAR Is Nothing OrElse pBAddrAR.Length < 1 Then
            If pSAddrAR Is Nothing OrElse pSAddrAR.Length < 1 Then
                pOutReason = "No addresses " : GoTo acx
            End If
        End If
        If pBAddrAR IsNot Nothing AndAlso pBAddrAR.Length > 0 Then
            pCustAddModObj.BillAddr = New PhysicalAddress
            pCustAddModObj.BillAddr = QBAPIV3Cl.DoCommonAddr(pBAddrAR)
        End If
        ' Ship Addr
        If pSAddrAR IsNot Nothing AndAlso pSAddrAR.Length > 0 Then
            pCustAddModObj.ShipAddr = New PhysicalAddress
            pCustAddModObj.ShipAddr = QBAPIV3Cl.DoCommonAddr(pSAddrAR)
        End If
        ' Success returns directly and skips the exit log, so only failures are logged.
        Return True

' Reached only through the GoTo failure branches, where the function value is still its default
' False.
acx:
        Msg = "Do Cust Common Addr exit " & DoCustCommonAddr & " " & pOutReason
        fnDebug(Msg, 5, False, True, True, False, False)
        Exit Function
        CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Do Cust Common Addr Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd : If QBAPIV3Cl.MyTesting Then Stop
        If Ern = 438 Then Resume Next
        Resume
    End Function


    ''' <summary>
    ''' Serializes any object to XML by writing it to a file and reading the text back, so the file
    ''' on disk is overwritten on each call. Returns "" and writes nothing when the object is
    ''' Nothing. Writer and serializer errors are not caught.
    ''' </summary>
    Function XmlSerializeObj(ByVal pMyAddObj As Object, Optional ByVal pFFn As String = "") As String
        XmlSerializeObj = ""
        ' With no path given, output goes to CLXML.XML under ProdPath.
        If pFFn = "" Then pFFn = ProdPath & "CLXML.XML"
        If pMyAddObj IsNot Nothing Then
            Dim SW As New IO.StreamWriter(pFFn)
            Dim x As New XmlSerializer(pMyAddObj.GetType)
            x.Serialize(SW, pMyAddObj)
            ' The writer must be closed before ReadAllText so the buffered XML is flushed to the
            ' file.
            SW.Close()
            XmlSerializeObj = IO.File.ReadAllText(pFFn)
        End If
    End Function
    Function aIsNotNil(ByVal pS As String) As Boolean
        Return Not String.IsNullOrEmpty(pS)
    End Function

    ''' <summary>
    ''' Loads the OAuth profile and stores the same instance in both this class and QBAPIV3Cl's
    ''' shared field, so both use one profile.
    ''' </summary>
    Sub LoadIppOauthCopyFromDisk(Optional ByVal pFFN As String = "", Optional ByRef pOutReason As String = "")
        _IppRealmOAuthProfile = readProfileFromDisk(pFFN, pOutReason)
        QBAPIV3Cl._ippRealmOAuthProfile = _IppRealmOAuthProfile
    End Sub
    Function readProfileFromDisk(Optional ByVal pFFn As String = "", Optional ByRef pOutReason As String = "") As IppRealmOAuthProfile
        readProfileFromDisk = Nothing
        ' Copies ProdPath into ProdPathGlobal before delegating, so that shared path matches this
        ' class's ProdPath when aQB reads the profile.
        ProdPathGlobal = ProdPath
        '
        ' aQB is the QBAPIV3CL here
        '
        readProfileFromDisk = aQB.readProfileFromDisk(pFFn, pOutReason)
    End Function
End Class
