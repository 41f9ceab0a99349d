' Builds Intuit IPP line objects for purchases and journal entries by checking the inputs and
' passing them to the QBAPI* helpers, which append to a line list the caller passes ByRef.
' Purchase and item lines go to the item-based or account-based expense line helpers. A journal
' entry needs a header first: JournalEntryAddSub resets the entry and line list and sets the
' shared Doing flag to "L" on success, and JournalEntryLineAddSub builds that header itself when
' none is open before it adds a debit or credit line. Each function returns False and puts the
' cause in pOutReason on failure, and logs its exit through fnDebug.
Option Compare Text
Option Explicit On
Imports System
Imports System.Web.UI.WebControls
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports QBOAuthIPP3DT
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.LinqExtender
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Web.UI
Imports Intuit.Ipp.QueryFilter


Partial Public Class QBCommonCL

    ''' <summary>
    ''' Chooses an item-based or account-based expense line for one purchase row and works out the
    ''' amount when none is given. The ByRef id parameters pass through to the helpers, so ids they
    ''' fill in reach the caller.
    ''' </summary>
    Public Function PurchaseLineAddSub(ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                                         pName As String,
                                         Optional pDate As String = "",
                                         Optional pItem As String = "",
                                         Optional ByRef pListID As String = "",
                                         Optional pQty As String = "",
                                         Optional ByRef pCost As String = "",
                                         Optional pAmt As String = "",
                                         Optional pDesc As String = "",
                                         Optional ByRef pCust As String = "",
                                         Optional ByRef pOutInCustListId As String = "",
                                         Optional pClass As String = "",
                                         Optional ByRef pOutInClassListId As String = "",
                                         Optional pMemo As String = "",
                                         Optional pAccnt As String = "",
                                         Optional ByRef pOutInAccntId As String = "",
                                         Optional pTaxCode As String = "",
                                         Optional pTaxAmt As String = "",
                                         Optional ByRef pOutORLineAdd As Object = Nothing,
                                         Optional ByRef pOutLineAdd As Object = Nothing,
                                         Optional pIsGroup As Boolean = False,
                                         Optional pDescOnly As Boolean = False,
                                         Optional pClear As Boolean = False,
                                         Optional pObj As Object = Nothing,
                                         Optional pBillable As String = "",
                                         Optional ByRef pOutReason As String = "") As Boolean
        ' Only handed to QBAPIAccountBasedExpenseLineAdd; nothing here reads it afterwards.
        Dim AccountObj As Intuit.Ipp.Data.Account
        pOutReason = ""

        Try
            Call fnDebug("Purchase Line Add Sub Entered " & pName & " Item=" & pItem & " Accnt=" & pAccnt, 5, False, True, True, False, False)


            ' At least one of item name, item list id, account name or account id is required
            ' unless pDescOnly is set. The GoTo skips both branches, so the function keeps its
            ' default value and returns False.
            If pItem = "" And pListID = "" And pAccnt = "" And pOutInAccntId = "" And pDescOnly = False Then
                pOutReason = "Item and Account are missing "
                GoTo CloseNow
            End If


            ' With no amount, the amount is cost times quantity, or just cost when quantity is
            ' empty. For example, pQty "3" and pCost "12.5" give 37.5, formatted with FormatAmt.
            ' Val turns unparseable text into 0.
            If pAmt = "" Then
                D1 = Val(pQty)
                If pQty = "" Then
                    D = Val(pCost)
                Else
                    D = Val(pCost) * Val(pQty)
                End If
                pAmt = Format(D, FormatAmt)
            End If


            ' Item wins when both item and account names are given; an item list id alone also
            ' takes the item branch.
            If pItem <> "" Or pListID <> "" Then
                PurchaseLineAddSub = QBAPIAddItemBasedExpenseLine(pLineAR, pItem, pListID, pDesc, pCost, pQty, pAmt, Nothing,
                                                         pTaxCode, Nothing, pClass, pOutInClassListId, Nothing, Nothing, Nothing, Nothing, pCust, pOutInCustListId,
                                                         pClear, pBillable, False, pOutReason)
            ElseIf pAccnt <> "" Then
                ' Only an account name reaches this branch. A call with only pOutInAccntId set
                ' passes the check above but falls through to the last branch and returns False.
                PurchaseLineAddSub = QBAPIAccountBasedExpenseLineAdd(pLineAR, pAmt, pAccnt, pOutInAccntId, pDesc, pTaxCode, Nothing,
                                                              pClass, pOutInClassListId, pCust, pOutInCustListId, "", "", AccountObj, "", pClear, pBillable, False, pOutReason)

            ElseIf pItem = "" And pListID = "" Then
                ' The result is not assigned here, so the function returns False with this reason.
                pOutReason = "Item and Account, etc. are missing "
            End If


        Catch ex As Exception
            ' Ern and Erd keep the last error number and text in shared state for code outside
            ' this method.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Purchase Line Add Sub Exit Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Right(ex.StackTrace, 10)
            ' In testing mode, execution breaks into the debugger before the error is reported.
            If MyTesting = True Then Stop
            ' The helper call threw before its result was assigned, so the function returns False
            ' after this report.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Try
' Both the early GoTo and the normal path end here, so every exit is logged with its result and
' reason.
CloseNow:
        Call fnDebug("Purchase Line Add Sub Exit " & PurchaseLineAddSub & " " & pOutReason, 5, False, True, True, False, False)

        Return PurchaseLineAddSub

    End Function

    ''' <summary>
    ''' A wrapper for item-only lines. Unlike PurchaseLineAddSub, it does not check for a missing
    ''' item first. It passes empty customer and billable values to the helper and does not forward
    ''' pGroup, pAccnt, pTerms, pLinkTxnID or pObj.
    ''' </summary>
    Public Function ItemLineAddSub(ByRef pItem As String,
                                         ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                                         Optional pListID As String = "",
                                         Optional pQty As String = "",
                                         Optional pAmt As String = "",
                                         Optional pDesc As String = "",
                                         Optional pTaxCode As String = "",
                                         Optional pClass As String = "",
                                         Optional ByRef pOutInClassListID As String = "",
                                         Optional pCost As String = "",
                                         Optional pCust As String = "",
                                         Optional pCustListID As String = "",
                                         Optional pGroup As Boolean = False,
                                         Optional pAccnt As String = "",
                                         Optional pBillable As String = "",
                                         Optional pTerms As String = "",
                                         Optional pLinkTxnID As String = "",
                                         Optional pCLear As Boolean = False,
                                         Optional ByRef pObj As Object = Nothing,
                                         Optional ByRef pOutReason As String = "") As Boolean

        ' Stays False if the helper throws, so an exception still gives a False result.
        Dim RetBool As Boolean
        pOutReason = ""

        Try
            RetBool = QBAPIAddItemBasedExpenseLine(pLineAR, pItem, pListID, pDesc, pCost, pQty, pAmt, Nothing,
                                                     pTaxCode, Nothing, pClass, pOutInClassListID, Nothing, Nothing, Nothing, Nothing, "", "", pCLear, "", False, pOutReason)
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Item Line Add Sub Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Right(ex.StackTrace, 10)
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try

        Call fnDebug("Item Line Add Sub Exit " & RetBool & " " & pOutReason, 5, False, True, True, False, False)
        ' Returns the result of the item line add; pOutReason and the log give the reason for a
        ' failure.
        Return RetBool

    End Function
    ''' <summary>
    ''' Starts a new journal entry: pLineAR and pJournalEntryAdd are replaced with new objects, so
    ''' the caller must keep any lines built for an earlier entry before calling. Returns True only
    ''' when the header helper succeeds.
    ''' </summary>
    Public Function JournalEntryAddSub(ByRef pJournalEntryAdd As Intuit.Ipp.Data.JournalEntry,
                                             pDate As String,
                                             ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                                             Optional pMemo As String = "",
                                             Optional pRefNo As String = "",
                                             Optional pClear As Boolean = True,
                                             Optional ByRef pRequestMsgSet As Object = Nothing,
                                             Optional pClass As String = "",
                                             Optional ByRef pClassListId As String = "",
                                             Optional pDepartment As String = "",
                                             Optional pDepartmentId As String = "",
                                             Optional ByRef pOutReason As String = "") As Boolean
        ' Errors go to JEASErr, which can retry, skip or abandon the failing statement.
        On Error GoTo JEASErr

        pOutReason = ""
        ' "L" marks an entry as open for lines; JournalEntryLineAddSub starts a new entry whenever
        ' it finds any other value. It is set only once the header call succeeds.
        Doing = ""
        ' QBOpen is called with fixed arguments before the header is built, on every new entry.
        QBOpen("", True, False, "", False, True, "XML", "")
        ' A request set from the caller is kept; otherwise the instance's RequestMsgSet is
        ' returned through the ByRef parameter.
        If pRequestMsgSet Is Nothing Then pRequestMsgSet = Me.RequestMsgSet

        pLineAR = New List(Of Intuit.Ipp.Data.Line)
        pJournalEntryAdd = New Intuit.Ipp.Data.JournalEntry
        ' An empty date skips validation. An invalid one returns False with Doing still "", so the
        ' next line call tries to build the header again. The parsed value goes into the shared
        ' DT, while the original string is what the helper receives.
        If pDate <> "" Then
            If Date.TryParse(pDate, DT) = False Then
                pOutReason = "Date is invalid " & pDate
                lblMsg_Text = pOutReason
                GoTo CloseNow
            End If
        End If

        JournalEntryAddSub = QBAPIJournalEntryAddSub(pJournalEntryAdd, pDate, pRefNo, Nothing, Nothing, Nothing, pMemo, pClass, pClassListId, pDepartment, pDepartmentId, False, pOutReason)
        ' The result of QBAPIJournalEntryAddSub is returned, with any problem left in pOutReason.
        If JournalEntryAddSub Then Doing = "L"


CloseNow:
        Call fnDebug("Journal Entry Add Sub Exit " & JournalEntryAddSub & " " & pOutReason, 5, False, True, True, False, False)

        Return JournalEntryAddSub

JEASErr:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "JEAS Err=" & Ern & " " & Erd
        ' In testing mode, the debugger stops and Resume runs the failing statement again.
        If MyTesting = True Then
            Stop
            Resume
        End If
        ' Errors with this number are ignored, and execution goes on at the statement after the
        ' failure.
        If Err.Number = qbErrNotInVer Then Resume Next
        pOutReason = "Unable to process JE " & pOutReason
        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & Msg,
                         "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Resume CloseNow clears the error and logs the exit. The result is False unless the
        ' header call had already returned True.
        Resume CloseNow

    End Function


    ''' <summary>
    ''' Adds one journal line and opens a new entry first when needed. A negative amount or pDC "C"
    ''' makes a credit line; any other non-zero amount makes a debit line.
    ''' </summary>
    Public Function JournalEntryLineAddSub(pAmt As String,
                                            ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                                            Optional pAccnt As String = "",
                                            Optional ByRef pOutInAccntID As String = "",
                                            Optional pDate As String = "",
                                            Optional pMemo As String = "",
                                            Optional pName As String = "",
                                            Optional pNameID As String = "",
                                            Optional pNameTypeStr As String = "",
                                            Optional pRefNo As String = "",
                                            Optional pClass As String = "",
                                            Optional pClassID As String = "",
                                            Optional pDC As String = "",
                                            Optional ByRef pJournalEntryAdd As Intuit.Ipp.Data.JournalEntry = Nothing,
                                            Optional pDepartment As String = "",
                                            Optional pDepartmentId As String = "",
                                            Optional pAllowZero As Boolean = False,
                                            Optional pTaxCode As String = "",
                                            Optional pTaxCodeId As String = "",
                                            Optional pTaxOnStr As String = "",
                                            Optional ByRef pOutReason As String = "") As Boolean
        Dim D07 As String = ""
        Dim CreditAmtStr As String
        On Error GoTo JEASErr
        pOutReason = ""

        Call fnDebug("Journal Entry line Add Sub Enetred " & pAccnt & " " & pAmt & " " & pDate & " Tax Code=" & pTaxCode & " Tax CodeId=" & pTaxCodeId & " TaxOn=" & pTaxOnStr & " Class=" & pClass & " ClassID=" & pClassID, 5, False, True, True, False, False)
        ' JournalEntryAddSub replaces this list when it builds a header, so lines in a list passed
        ' in here are dropped whenever a new entry starts.
        If pLineAR Is Nothing Then pLineAR = New List(Of Intuit.Ipp.Data.Line)
        ' A header is built when no entry object exists or Doing is not "L". The new header gets
        ' this call's date and reference number, but no memo, class or department.
        If pJournalEntryAdd Is Nothing Or Doing <> "L" Then
            If Not JournalEntryAddSub(pJournalEntryAdd, pDate, pLineAR, "", pRefNo, True, Nothing, "", "", "", "", pOutReason) Then GoTo CloseNow
        End If

        ' A name is looked up only when its type is unknown. EntityQuerySub fills pNameTypeStr and
        ' returns the found id in D07, which is used only if no id was given. If a type is passed
        ' in, pNameID is used as it is, without a lookup.
        If pName <> "" Or pNameID <> "" Then
            If pNameTypeStr = "" Then
                If Not EntityQuerySub(pName, pNameID, "", Nothing, Nothing, pNameTypeStr, "", D07, False, True, "", 0, Nothing, pOutReason) Then
                    pOutReason = "Name " & pName & " Id=" & pNameID & " not found "
                    GoTo CloseNow
                End If

                If pNameID = "" Then
                    pNameID = D07
                End If
            End If
        End If


        ' Val("") is 0, so an empty or zero amount is rejected with "Amt 0" and False unless
        ' pAllowZero is set. An allowed zero becomes a debit unless pDC is "C".
        If Val(pAmt) = 0 And pAllowZero = False Then
            pOutReason = "Amt 0"
        ElseIf (Val(pAmt) < 0) Or (pDC = "C") Then
            ' The credit line takes the absolute amount: "-250" gives 250, and "100" with pDC "C"
            ' gives 100.
            CreditAmtStr = Math.Abs(CDbl(pAmt))
            JournalEntryLineAddSub = JournalEntryCreditLineAddSub(CreditAmtStr, pLineAR, pDate, pMemo, pAccnt, pOutInAccntID, pName, pNameID,
                                                        pNameTypeStr, pClass, pClassID, pDepartment, pDepartmentId, pTaxCode, pTaxCodeId, Nothing, False, pTaxOnStr, pOutReason)
        Else
            ' The debit helper takes pAccnt before pDate, the reverse of the credit helper's
            ' order, so each call's argument order must follow its own signature.
            JournalEntryLineAddSub = JournalEntryDebitLineAddSub(pAmt, pLineAR, pAccnt, pOutInAccntID, pDate, pMemo, pName, pNameID,
                                                                pNameTypeStr, pClass, pClassID, pDepartment, pDepartmentId, pTaxCode, pTaxCodeId, Nothing, False, pTaxOnStr, pOutReason)

        End If
CloseNow:
        ' D07 is reused here to build the exit log text.
        D07 = "Journal Entry Line Add Sub Exit " & JournalEntryLineAddSub & " " & pOutReason
        Call fnDebug(D07, 5, False, True, True, False, False)
        Return JournalEntryLineAddSub

JEASErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "JEAS Err=" & Ern & " " & Erd
        If MyTesting = True Then
            Stop
            Resume
        End If
        If Err.Number = qbErrNotInVer Then Resume Next
        Msg = "Unable to process JE Line row#=& row & " & Msg
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg,
                         "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' The line is abandoned. JournalEntryLineAddSub stays False unless a helper had already
        ' set it, and the reason is in pOutReason.
        Resume CloseNow
    End Function


End Class
