' Caches QuickBooks Online tax codes and tax rates in shared parallel arrays, gives the short type
' name of an object, and queries refund receipts through the Intuit IPP query service. The two
' bounds functions create the arrays at an initial size, grow or trim them around a cursor index
' with ReDim Preserve, or release them while resetting the shared counters. Running one before
' writing at TaxCodeNdx or TaxRateNdx makes sure a slot exists there. The refund receipt query
' builds its query from an Id, a document number or nothing, runs it against theContext and
' returns the matches as a list. All of them report errors through the shared Ern, Erd and Msg,
' and halt in the debugger when MyTesting is set.
Option Compare Text
Option Strict Off
Option Explicit On
Imports QBOAuthOps
Imports MySettings
Imports BRIRORO.CommonStubNew
Imports Microsoft.VisualBasic.FileIO.FileSystem

Imports System.Web.HttpServerUtility

Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core.Configuration
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Resizes TaxCodeAR, TaxCodeIDAR and TaxCodeSyncTokenAR together so that one index addresses
    ''' the same tax code in each. It returns True on success, or False after reporting the error
    ''' text in pOutReason.
    ''' </summary>
    Public Shared Function CheckTaxCodeBounds(Optional ByRef pNew As Boolean = False,
                                              Optional ByRef pInitVal As Integer = 10,
                                              Optional ByVal pIncrVal As Integer = 10,
                                              Optional ByVal pVal As Integer = -33,
                                              Optional ByVal pForceReDim As Boolean = False,
                                              Optional ByVal pMakeNothing As Boolean = False,
                                              Optional ByRef pOutReason As String = "") As Boolean
        Dim newUb As Integer
        Dim curNdx As Integer

        On Error GoTo Err

        ' A pVal below zero, including the default -33, means the shared cursor TaxCodeNdx is
        ' checked.
        curNdx = TaxCodeNdx
        If pVal > -1 Then
            curNdx = pVal
        End If

        ' A fresh start also rewinds the cursor. With the default pInitVal of 10, each array gets
        ' slots 0 through 10.
        If pNew OrElse TaxCodeAR Is Nothing Then
            TaxCodeNdx = 0
            newUb = pInitVal
            ReDim TaxCodeAR(newUb)
            ReDim TaxCodeIDAR(newUb)
            ReDim TaxCodeSyncTokenAR(newUb)
        Else
            ' Growth happens only once the cursor reaches the last slot. For example, with
            ' TaxCodeNdx 10, an upper bound of 10 and the default increment, newUb becomes 20 and
            ' all three arrays are extended to 20 with their contents kept.
            newUb = curNdx + pIncrVal
            If curNdx >= UBound(TaxCodeAR, 1) OrElse pForceReDim Then
                ' A forced resize sets the upper bound to exactly curNdx, which can drop entries.
                ' For example, pVal 5 with TaxCodeNdx 8 trims the arrays to slots 0 to 5 and pulls
                ' the cursor back to 5 so it still points inside them.
                If pForceReDim OrElse curNdx > newUb Then
                    If pForceReDim AndAlso curNdx < TaxCodeNdx Then
                        TaxCodeNdx = curNdx
                    End If
                    newUb = curNdx
                ElseIf newUb < TaxCodeAR.Length - 1 Then
                    newUb = TaxCodeAR.Length + 5
                End If
                ReDim Preserve TaxCodeAR(newUb)
                ReDim Preserve TaxCodeIDAR(newUb)
                ReDim Preserve TaxCodeSyncTokenAR(newUb)
            End If
        End If

        ' This check runs after any resizing, so pMakeNothing wins over the other flags. It leaves
        ' the arrays Nothing, so the next call rebuilds them through the pNew branch.
        If pMakeNothing Then
            TaxCodeAR = Nothing
            TaxCodeIDAR = Nothing
            TaxCodeSyncTokenAR = Nothing
            TaxCodeNdx = 0
            ThisTaxCodeNdx = -999
        End If

        Return True

Err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check TaxCode Bounds Err=" & Ern & " " & Erd

        ' Under MyTesting the debugger halts and Resume retries the failing statement. Otherwise
        ' the error is shown with a continue-or-terminate choice and False is returned.
        If MyTesting Then
            Stop
            Resume
        End If

        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Return False
    End Function

    ''' <summary>
    ''' Works like CheckTaxCodeBounds, but over the six tax rate arrays and their cursor TaxRateNdx.
    ''' It starts with 21 slots, indices 0 to 20, by default.
    ''' </summary>
    Public Shared Function CheckTaxRateBounds(Optional ByRef pNew As Boolean = False,
                                              Optional ByRef pInitVal As Integer = 20,
                                              Optional ByVal pIncrVal As Integer = 20,
                                              Optional ByVal pVal As Integer = -33,
                                              Optional ByVal pForceReDim As Boolean = False,
                                              Optional ByVal pMakeNothing As Boolean = False,
                                              Optional ByRef pOutReason As String = "") As Boolean
        Dim newUb As Integer
        Dim curNdx As Integer

        On Error GoTo Err

        curNdx = TaxRateNdx
        If pVal > -1 Then
            curNdx = pVal
        End If

        If pNew OrElse TaxRateNmAR Is Nothing Then
            TaxRateNdx = 0
            newUb = pInitVal
            ReDim TaxRateNmAR(newUb)
            ReDim TaxRateIdAR(newUb)
            ReDim TaxRateValAR(newUb)
            ReDim TaxRateSyncTokenAR(newUb)
            ReDim TaxRateDateTimeCreatedStrAR(newUb)
            ReDim TaxRateConfirmedAR(newUb)
        Else
            newUb = curNdx + pIncrVal
            If curNdx >= UBound(TaxRateNmAR, 1) OrElse pForceReDim Then
                If pForceReDim OrElse curNdx > newUb Then
                    If pForceReDim AndAlso curNdx < TaxRateNdx Then
                        TaxRateNdx = curNdx
                    End If
                    newUb = curNdx
                ElseIf newUb < TaxRateNmAR.Length - 1 Then
                    newUb = TaxRateNmAR.Length + 5
                End If
                ' All six arrays are resized to the same bound, so one index names one tax rate's
                ' name, Id, value, sync token, creation text and confirmed flag.
                ReDim Preserve TaxRateNmAR(newUb)
                ReDim Preserve TaxRateIdAR(newUb)
                ReDim Preserve TaxRateValAR(newUb)
                ReDim Preserve TaxRateSyncTokenAR(newUb)
                ReDim Preserve TaxRateDateTimeCreatedStrAR(newUb)
                ReDim Preserve TaxRateConfirmedAR(newUb)
            End If
        End If

        If pMakeNothing Then
            TaxRateNmAR = Nothing
            TaxRateIdAR = Nothing
            TaxRateValAR = Nothing
            TaxRateSyncTokenAR = Nothing
            TaxRateDateTimeCreatedStrAR = Nothing
            TaxRateConfirmedAR = Nothing
            ThisTaxRateNdx = -999
            TaxRateNdx = 0
        End If

        Return True

Err:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check TaxRate Bounds Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Return False
    End Function

    ''' <summary>
    ''' Returns the text after the last dot of the runtime type name, for example "RefundReceipt"
    ''' for Intuit.Ipp.Data.RefundReceipt, or an empty string when pObj is Nothing.
    ''' </summary>
    Public Shared Function GetQBTypeStr(ByVal pObj As Object) As String
        Dim sar() As String

        GetQBTypeStr = ""

        sar = Nothing

        If pObj IsNot Nothing Then

            GetQBTypeStr = pObj.GetType.ToString()

            sar = Split(GetQBTypeStr, ".", , vbTextCompare)
            If sar.Length > 0 Then
                GetQBTypeStr = sar.Last
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the refund receipts matching pId, or else pDocNum, or else up to 1000 of any
    ''' receipt. pOutCollection receives the raw query result on the document-number and unfiltered
    ''' paths.
    ''' </summary>
    Public Shared Function QBAPIRefundReceiptQuerySub(Optional ByVal pName As String = Nothing, Optional ByVal pId As String = Nothing,
                                       Optional ByVal pDocNum As String = Nothing,
                                           Optional ByVal pTxnDateFrom As String = Nothing,
                                           Optional ByVal pTxnDateTo As String = Nothing,
                                           Optional ByVal pModDateFrom As String = Nothing,
                                           Optional ByVal pModTimeFrom As String = Nothing,
                                           Optional ByVal pModDateTo As String = Nothing,
                                           Optional ByVal pModTimeTo As String = Nothing,
                                           Optional ByRef pOutCollection As Object = Nothing,
                                           Optional ByRef pOutReason As String = "") As List(Of RefundReceipt)
        Dim qrysvc As Intuit.Ipp.QueryFilter.QueryService(Of RefundReceipt)
        Dim cursql As String

        Dim findrefundreceipt As RefundReceipt
        Dim custname As String
        Dim findrefundreceiptl As List(Of RefundReceipt)

        cursql = Nothing
        custname = Nothing

        findrefundreceiptl = New List(Of RefundReceipt)
        On Error GoTo Err

        pOutReason = ""
        ' Cleared first, so a lookup by Id leaves pOutCollection as Nothing.
        pOutCollection = Nothing

        qrysvc = New QueryService(Of RefundReceipt)(theContext)

        ' In Visual Basic an omitted Nothing string compares equal to "", so leaving out both
        ' arguments takes this unfiltered path.
        If pId = "" AndAlso pDocNum = "" Then
            cursql = ("SELECT * FROM RefundReceipt  MaxResults 1000 ")
            pOutCollection = qrysvc.ExecuteIdsQuery(cursql)
            If pOutCollection IsNot Nothing Then
                For Each refundreceipt As RefundReceipt In pOutCollection
                    ' custname is overwritten before the log line is written. B is the shared flag
                    ' set once at least one receipt is read.
                    If refundreceipt.CustomerRef IsNot Nothing Then custname = refundreceipt.CustomerRef.name
                    B = True
                    findrefundreceiptl.Add(refundreceipt)
                Next
            End If
            Return findrefundreceiptl
        End If

        If pId <> "" Then
            ' The query is only built here; it runs further down, where only the first result is
            ' kept even though up to two are requested.
            cursql = ("SELECT * FROM RefundReceipt WHERE Id = '" & EscapeQBOFld(pId) & "' MaxResults 2 ")
        ElseIf pDocNum <> "" Then
            cursql = ("SELECT * FROM RefundReceipt WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "'  MaxResults 1000 ")
            pOutCollection = qrysvc.ExecuteIdsQuery(cursql)
            If pOutCollection IsNot Nothing Then
                For Each refundreceipt As RefundReceipt In pOutCollection
                    If refundreceipt.CustomerRef IsNot Nothing Then custname = refundreceipt.CustomerRef.name
                    B = True
                    findrefundreceiptl.Add(refundreceipt)
                Next
            End If
            Return findrefundreceiptl
        ElseIf pTxnDateFrom <> "" OrElse pTxnDateTo <> "" Then

        ElseIf pModDateFrom <> "" OrElse pModDateTo <> "" OrElse pModTimeFrom <> "" OrElse pModTimeTo <> "" Then

        ElseIf pName = "" AndAlso pId = "" AndAlso pDocNum = "" Then
            cursql = ("SELECT * FROM RefundReceipt  MaxResults 1000 ")
            pOutCollection = qrysvc.ExecuteIdsQuery(cursql)
        End If

        ' With an Id, the query built above is run here, and the first match, if any, becomes the
        ' only list entry.
        If pId <> "" Then
            findrefundreceipt = qrysvc.ExecuteIdsQuery(cursql).FirstOrDefault

            If findrefundreceipt IsNot Nothing Then
                findrefundreceiptl.Add(findrefundreceipt)
            End If
        End If

        ' The log line shows the match count together with the query text, or the " Nothing "
        ' marker text if the list is absent.
        custname = " Nothing " & cursql
        If findrefundreceiptl IsNot Nothing Then
            custname = " Cnt=" & findrefundreceiptl.Count & " " & cursql
        End If

        fnDebug("AB API Refund Receipt Query Sub Exit " & custname & " " & pOutReason & custname, 5, False, True, True, False, False)

        Return findrefundreceiptl

Err:
        Ern = Err.Number
        Erd = Err.Description

        pOutReason = "AB API Refund Receipt Query Sub Err=" & Ern & " " & Erd

        ' In the debugger, L decides what happens: leaving it 0 retries the statement, 1 returns
        ' the list, and 2 resumes at the next statement.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume

            If L = 1 Then
                QBAPIRefundReceiptQuerySub = findrefundreceiptl
            ElseIf L = 2 Then
                Resume Next
            End If
        End If

        ' Outside testing, the caller gets the receipts collected before the failure, possibly
        ' none, with the error text in pOutReason.
        Return findrefundreceiptl
    End Function

End Class
