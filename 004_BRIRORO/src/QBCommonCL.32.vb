' Adds QuickBooks Online helpers to the shared QBCommonCL class through the Intuit IPP SDK types:
' journal entry debit and credit line builders, a company lookup and a currency query. The two
' line builders differ only in posting type and argument order, and both hand their work to
' QBAPIJournalEntryLineAddSub. The currency query calls QBAPICompanyCurrencyQuerySub first and
' only then reads the class-level CompanyCurrency arrays. Errors land in the shared Ern, Erd and
' Msg fields, are logged through fnDebug, and most are reported through DoErrorsNoReturn. Option
' Compare Text makes every string comparison here case-insensitive, including the pOutReason <> ""
' tests.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Holds a Company object; QBGetCompanyRet replaces it with a new, empty Company on every call
    ''' that receives a non-empty list.
    ''' </summary>
    Public CompanyQuery As Intuit.Ipp.Data.Company

#Region "JournalEntry"

#Region "JournalEntry Line Support"
    ''' <summary>
    ''' Adds one debit line by delegating with PostingTypeEnum.Debit and returns the delegate's
    ''' Boolean; pAccnt and pOutInAccntID come before pDate and pMemo here, while the credit version
    ''' puts pDate and pMemo first, so positional callers must follow each method's own order.
    ''' </summary>
    Public Function JournalEntryDebitLineAddSub(ByVal pAmt As String,
                                                ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                                                Optional ByVal pAccnt As String = "",
                                                Optional ByRef pOutInAccntID As String = "",
                                                Optional ByVal pDate As String = "",
                                                Optional ByVal pMemo As String = "",
                                                Optional ByVal pName As String = "",
                                                Optional ByVal pNameID As String = "",
                                                Optional ByVal pNameTypeStr As String = "",
                                                Optional ByVal pClass As String = "",
                                                Optional ByVal pClassID As String = "",
                                                Optional ByVal pDepartment As String = "",
                                                Optional ByVal pDepartmentId As String = "",
                                                Optional ByVal pTaxCode As String = "",
                                                Optional ByVal pTaxCodeId As String = "",
                                                Optional ByRef pJournalEntryAdd As Intuit.Ipp.Data.JournalEntry = Nothing,
                                                Optional ByVal pAllowZero As Boolean = False,
                                                Optional ByVal pTaxOnStr As String = "",
                                                Optional ByRef pOutReason As String = "") As Boolean

        ' Any runtime error jumps to PROC_ERR; the handler can retry the failing statement or
        ' continue after it, so a line may be skipped rather than abort the whole add.
        On Error GoTo PROC_ERR

        ' Clears the reason first so a caller that sees an empty string knows the delegate
        ' reported nothing.
        pOutReason = ""
        Dim Amt As Double = 0
        fnDebug("Journal Entry Debit line Add Sub Entred " & pAccnt & " " & pAmt & " " & pDate & " Class=" & pClass & " ClassId=" & pClassID, 5, False, True, True, False, False)
        Amt = Val(pAmt)
        ' pLineAR is ByRef, so a list created here is handed back to the caller and later lines
        ' accumulate in it.
        If pLineAR Is Nothing Then
            pLineAR = New List(Of Intuit.Ipp.Data.Line)
        End If
        ' Fills the delegate's eighth argument with an empty string and passes False for both
        ' flags after pAllowZero; pOutReason flows straight through, so any reason the delegate
        ' sets reaches the caller.
        JournalEntryDebitLineAddSub = QBAPIJournalEntryLineAddSub(pJournalEntryAdd, pLineAR, pAmt, Intuit.Ipp.Data.PostingTypeEnum.Debit, pAccnt, pOutInAccntID, pDate, "", pName, pNameID, pNameTypeStr, pMemo, pClass, pClassID, pDepartment, pDepartmentId, pTaxCode, pTaxCodeId, pTaxOnStr, pAllowZero, False, False, pOutReason)

        fnDebug("Journal Entry Debit Line Add Sub Exit " & JournalEntryDebitLineAddSub & " " & pOutReason, 5, False, True, True, False, False)

        Exit Function

' If the error happens before the result is assigned, the function still returns its default,
' False.
PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Journal Entry Debit Line Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt

        ' With MyTesting on, the debugger breaks and Resume re-runs the statement that failed.
        If MyTesting Then Stop : Resume
        ' qbErrNotInVer is treated as harmless: execution continues at the statement after the one
        ' that raised it.
        If Err.Number = qbErrNotInVer Then Resume Next
        Msg = "Unable to process JE Debit Line row#=& row " & Msg
        pOutReason = Msg
        ' After reporting, control reaches End Function from inside the handler, so the method
        ' returns without logging its exit line.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function
    ''' <summary>
    ''' Adds one credit line through the same delegate with PostingTypeEnum.Credit; unlike the debit
    ''' version, both the normal path and the error path finish at PROC_EXIT.
    ''' </summary>
    Public Function JournalEntryCreditLineAddSub(ByVal pAmt As String,
                                                 ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                                                 Optional ByVal pDate As String = "",
                                                 Optional ByVal pMemo As String = "",
                                                 Optional ByVal pAccnt As String = "",
                                                 Optional ByRef pOutInAccntID As String = "",
                                                 Optional ByVal pName As String = "",
                                                 Optional ByVal pNameID As String = "",
                                                 Optional ByVal pNameTypeStr As String = "",
                                                 Optional ByVal pClass As String = "",
                                                 Optional ByVal pClassID As String = "",
                                                 Optional ByVal pDepartment As String = "",
                                                 Optional ByVal pDepartmentId As String = "",
                                                 Optional ByVal pTaxCode As String = "",
                                                 Optional ByVal pTaxCodeId As String = "",
                                                 Optional ByRef pJournalEntryAdd As Intuit.Ipp.Data.JournalEntry = Nothing,
                                                 Optional ByVal pAllowZero As Boolean = False,
                                                 Optional ByVal pTaxOnStr As String = "",
                                                 Optional ByRef pOutReason As String = "") As Boolean
        ' Errors jump to PROC_ERR, which ends by resuming at PROC_EXIT so the exit log is always
        ' written.
        On Error GoTo PROC_ERR

        pOutReason = ""

        fnDebug("Journal Entry Credit line Add Sub Entred " & pAccnt & " " & pAmt & " " & pDate & " Class=" & pClass & " ClassId=" & pClassID, 5, False, True, True, False, False)

        ' The ByRef list is created on demand so the caller gets back the list that now holds the
        ' new line.
        If pLineAR Is Nothing Then
            pLineAR = New List(Of Intuit.Ipp.Data.Line)
        End If

        ' The result and pOutReason come straight from the shared line builder; only the posting
        ' type separates this call from the debit one.
        JournalEntryCreditLineAddSub = QBAPIJournalEntryLineAddSub(pJournalEntryAdd, pLineAR, pAmt, Intuit.Ipp.Data.PostingTypeEnum.Credit,
                                                                   pAccnt, pOutInAccntID, pDate, "", pName, pNameID, pNameTypeStr, pMemo, pClass,
                                                                   pClassID, pDepartment, pDepartmentId, pTaxCode, pTaxCodeId, pTaxOnStr, pAllowZero, False, False, pOutReason)

' Shared exit point: it logs the result and reason for both success and failure.
PROC_EXIT:

        fnDebug("Journal Entry Credit Line Add Sub Exit " & JournalEntryCreditLineAddSub & " " & pOutReason, 5, False, True, True, False, False)

        Exit Function
PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Journal Entry Credit Line Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt

        ' In testing mode the debugger breaks and the function returns False immediately, skipping
        ' the report below.
        If MyTesting Then Stop : Return False : Resume
        If Err.Number = qbErrNotInVer Then Resume Next
        Msg = "Unable to process JE Credit Line row#=& row " & Msg

        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Resume clears the error state before the exit log; the result stays False unless the
        ' delegate had already returned a value.
        Resume PROC_EXIT

    End Function
#End Region 'JournalEntry Line Support
#End Region 'JournalEntry

#Region "InventoryAdjustment"

    Public Function InventoryAdjustmentQuerySub(Optional ByRef pItem As String = "", Optional ByRef pEntity As String = "", Optional ByRef pActive As Object = 1,
                                                Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "",
                                                Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "",
                                                Optional ByRef pFromCreatedDate As String = "", Optional ByRef pToCreatedDate As String = "",
                                                Optional ByRef pItemType As String = "", Optional ByRef pTxnIDAR As Object = "", Optional ByRef pTxnID As String = "",
                                                Optional ByRef pReportErr As Boolean = False, Optional ByRef pUseIteration As Boolean = True, Optional ByRef pIterationMax As Short = 200,
                                                Optional ByRef pCol As Microsoft.VisualBasic.Collection = Nothing, Optional ByRef pColLines As Microsoft.VisualBasic.Collection = Nothing, Optional ByRef pDoCol As Boolean = True,
                                                Optional ByRef pMatchCriteria As String = "",
                                                Optional ByRef pAR() As String = Nothing, Optional ByRef pOutObjRet As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean

    End Function

#End Region 'InventoryAdjustment

#Region "Get Company Ret"
    ''' <summary>
    ''' Returns item 0 of the class-level CompanyRetList and puts its CompanyName in
    ''' pOutCompanyName; the pCompanyRetList parameter only decides whether that lookup is
    ''' attempted.
    ''' </summary>
    Public Function QBGetCompanyRet(ByVal pCompanyRetList As List(Of Intuit.Ipp.Data.Company),
                                    ByRef pOutCompanyName As String, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.Company
        On Error GoTo PROC_ERR

        pOutReason = ""
        ' For a Nothing or empty list the function returns Nothing, sets a reason and leaves
        ' pOutCompanyName as the caller passed it.
        If pCompanyRetList Is Nothing OrElse pCompanyRetList.Count < 1 Then
            pOutReason = "Company Ret List is nothing or no entries "
        Else
            ' Resets CompanyQuery to a fresh Company before the lookup.
            CompanyQuery = New Intuit.Ipp.Data.Company
            QBGetCompanyRet = CompanyRetList.Item(0)
            pOutCompanyName = QBGetCompanyRet.CompanyName
        End If

' Builds the exit diagnostic: " Is nothing " when no company was returned, the list count when a
' company came back but a reason is set, and blank otherwise. The count branch can only run when a
' company was returned, so pCompanyRetList is never Nothing there.
PROC_EXIT:
        Dim estr As String = ""

        If QBGetCompanyRet Is Nothing OrElse pOutReason <> "" Then
            If QBGetCompanyRet Is Nothing Then
                estr = " Is nothing "
            Else
                estr = pCompanyRetList.Count
            End If
        End If

        fnDebug("QuickBooks Get Company Ret Exit " & estr & " " & pOutReason & " Company Name=" & pOutCompanyName, 5, False, True, True, False, False)

        Exit Function

' Errors are only logged, not reported through DoErrorsNoReturn; the caller gets whatever company
' was assigned before the failure, possibly Nothing.
PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "QuickBooks Gry Company Ret=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True, False, False)

        If MyTesting Then Stop : Resume
        Resume PROC_EXIT

    End Function
#End Region 'Get Company Ret

#Region "Currency"
    ''' <summary>
    ''' Runs the company currency query, then resizes all the caller's output arrays and fills
    ''' names, codes and active flags from the class-level CompanyCurrency arrays. It returns True
    ''' only when the query list is non-empty.
    ''' </summary>
    Public Function CurrencyQuerySub(Optional ByRef pName As String = "",
                               Optional ByRef pListID As String = "",
                               Optional ByRef pFNAR() As String = Nothing,
                               Optional ByRef pNmAR() As String = Nothing,
                               Optional ByRef pCodeAR() As String = Nothing,
                               Optional ByRef pOutDecimalPlacesAR() As Short = Nothing,
                               Optional ByRef pOutSymbolAR() As String = Nothing,
                               Optional ByRef pOutThousandSepAR() As String = Nothing,
                               Optional ByRef piSymbolPosAR() As String = Nothing,
                               Optional ByRef pXRateDblAR() As Double = Nothing,
                               Optional ByRef pCountryAR() As String = Nothing,
                               Optional ByRef pSDecSepAR() As String = Nothing,
                               Optional ByRef pOutIDAR() As String = Nothing,
                               Optional ByRef pCol As Microsoft.VisualBasic.Collection = Nothing,
                                Optional ByRef pOutActiveAR() As Boolean = Nothing,
                               Optional ByRef pOutReason As String = "") As Boolean

        Dim CodesStr As String
        Dim OutStr1 As String = Nothing
        Dim OutStr2 As String = Nothing
        Dim Result As Boolean = False
        Dim CurrencyRet As Intuit.Ipp.Data.CompanyCurrency = Nothing
        Dim Ndx As Integer = 0
        Dim Cnt As Short
        Dim CurrencyList As List(Of Intuit.Ipp.Data.CompanyCurrency)

        Try
            fnDebug("Currency Query Sub Entered ", 5, False, True, True, False, False)
            ' Empties the caller's collection at the start of every call, even when the query
            ' later fails.
            CollectionClear(pCol)
            ' An empty or Nothing list sets the reason and leaves the Try early, so Result stays
            ' False and the output arrays keep whatever the caller passed in.
            CurrencyList = QBAPICompanyCurrencyQuerySub(pName, Nothing, OutStr1, OutStr2, CurrencyRet, "", "", False, pOutReason)
            If CurrencyList Is Nothing OrElse CurrencyList.Count = 0 Then
                pOutReason = "Not currencies"
                Exit Try
            End If

            ' ReDim takes an upper bound, so each array gets Cnt + 1 slots. For 3 currency names
            ' every array holds 4 entries, and the last one keeps its default value (Nothing, 0 or
            ' False).
            Cnt = CShort(CompanyCurrencyNameAR.Length)
            ReDim pFNAR(Cnt)
            ReDim pNmAR(Cnt)
            ReDim pCodeAR(Cnt)
            ReDim pCountryAR(Cnt)
            ReDim pOutDecimalPlacesAR(Cnt)
            ReDim pXRateDblAR(Cnt)
            ReDim pSDecSepAR(Cnt)
            ReDim pOutThousandSepAR(Cnt)
            ReDim piSymbolPosAR(Cnt)
            ReDim pOutSymbolAR(Cnt)
            ReDim pOutIDAR(Cnt)
            ReDim pOutActiveAR(Cnt)

            ' pFNAR and pNmAR both receive the names; codes and active flags are copied by the
            ' same count, so those arrays must be at least as long as the name array or Array.Copy
            ' throws. The decimal, symbol, separator, rate, country and ID arrays stay at their
            ' defaults.
            If CompanyCurrencyNameAR IsNot Nothing Then
                Ndx = CompanyCurrencyNameAR.Length
                Array.Copy(CompanyCurrencyNameAR, pFNAR, Ndx)
                Array.Copy(CompanyCurrencyNameAR, pNmAR, Ndx)
                Array.Copy(CompanyCurrencyCodeAR, pCodeAR, Ndx)
                Array.Copy(CompanyCurrencyActiveBolAR, pOutActiveAR, Ndx)
            End If

            ' The success flag depends only on the query list, not on whether any arrays were
            ' copied.
            Result = CurrencyList IsNot Nothing AndAlso CurrencyList.Count > 0

        Catch ex As Exception
            ' Any exception in the query or the copies ends here with Result still False; the
            ' inner exception message, when present, is added to the reason.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Currency Company Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Right(ex.StackTrace, 10)
            ' The report includes InCntWorkingOn and TheName, so the message shows which record
            ' was being processed.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try

        ' Lists each slot as name|active, including the extra slot from ReDim. For USD active and
        ' CAD inactive it gives "USD|True CAD|False |False ".
        If Result AndAlso pFNAR IsNot Nothing AndAlso pFNAR.Length > 0 Then
            CodesStr = ""
            For Ndx = 0 To pFNAR.Length - 1
                CodesStr = CodesStr & pFNAR(Ndx) & "|" & pOutActiveAR(Ndx) & " "
            Next
        End If

        fnDebug("Currency Query Sub Exit " & Result & " " & pOutReason & " Currency codes=" & CodesStr, 5, False, True, True, False, False)

        ' Callers should check this Boolean before trusting the arrays, since they may have been
        ' resized even when an exception set Result to False.
        Return Result

    End Function

    Public Function GetCurrencyNameDontUse(Optional ByRef pCode As String = "", Optional ByRef pOutNdx As Short = -1, Optional ByRef pOutReason As String = "") As String

        On Error GoTo PROC_ERR

        Exit Function

PROC_ERR:
        Exit Function

    End Function

    ''' <summary>
    ''' Hands back the amount unchanged and never sets pOutReason, so 12.5 comes back as 12.5.
    ''' </summary>
    Public Function CurrencyConvert2HomeDbl(ByRef pAmtdbl As Double, Optional ByRef pOutReason As String = "") As Double
        CurrencyConvert2HomeDbl = pAmtdbl
        Exit Function
    End Function

    Public Function CurrencyConvertFrom2DontUse(ByRef pAmtStr As String, ByRef pCurrencyNameFrom As String, ByRef pCurrencyNameTo As String, Optional ByRef pCurrencyFromNdx As Integer = -3,
                                     Optional ByRef pCurrencyToNdx As Integer = -3, Optional ByRef pOutAmtStr As String = "", Optional ByRef pOutReason As String = "") As Double

        On Error GoTo PROC_ERR

        Exit Function

PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Currency Convert Input 2 Purchase Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function

    ''' <summary>
    ''' Returns FixVal applied to pAmtStr with the arguments False and True; every other parameter
    ''' is ignored, and on a runtime error the handler exits, returning 0.
    ''' </summary>
    Public Function CurrencyConvertPurchaseDontUse(ByRef pAmtStr As String, ByRef pName As String, Optional ByRef pCurrencyFromNdx As Integer = -3,
                                     Optional ByRef pCurrencyToNdx As Integer = -3, Optional ByRef pOutAmtStr As String = "", Optional ByRef pCurrencyInHome As Boolean = False,
                                     Optional ByRef pItem As String = "", Optional ByRef pOutReason As String = "") As Double

        On Error GoTo PROC_ERR

        Return FixVal(pAmtStr, False, True)

PROC_ERR:
        Exit Function

    End Function

#End Region

End Class
