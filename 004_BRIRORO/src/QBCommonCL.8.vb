' Sends a change to an existing received payment and runs a credit memo query through the Intuit
' IPP data objects, keeping the latest request and result in shared fields of the partial class.
' Each function first calls QBOpen. It then either builds a modify request and sends it through
' qbDoRequest, or hands its filters to QBAPICreditMemoQuerySub. Failures are reported through
' pOutReason and fnDebug. Errors go to an On Error handler that logs, stops in the debugger when
' MyTesting is set, and resumes at the exit label.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports DevDefined.OAuth.Framework
Imports System.Web

Partial Public Class QBCommonCL

    Public Const Payment As String = "PAYMENT"


    ''' <summary>
    ''' Replaced on every CreditMemoQuerySub call with that query's result, so it only reflects the
    ''' latest query.
    ''' </summary>
    Public CreditMemoRetList As List(Of Intuit.Ipp.Data.CreditMemo)

    ''' <summary>
    ''' Holds the object appended by the latest ReceivePaymentModSub call; the fields set on it are
    ''' what qbDoRequest sends.
    ''' </summary>
    Public ReceivePaymentMod As Intuit.Ipp.Data.Payment

    ''' <summary>
    ''' These are typed as Object, so the ToXMLString calls in CreditMemoQuerySub's handler are
    ''' late-bound, which relies on Option Strict Off.
    ''' </summary>
    Public RequestMsgSetQ As Object
    Public ResponseMsgSetQ As Object

    ''' <summary>
    ''' Returns qbDoRequest's result, or False when pDate does not parse. Of the optional inputs,
    ''' only the date, payment method and memo are placed on the request.
    ''' </summary>
    Function ReceivePaymentModSub(ByRef pTxnID As String, ByRef pEditSeq As String, Optional ByRef pDate As String = "",
                            Optional ByRef pPaymentMethod As String = "", Optional ByRef pMemo As String = "",
                            Optional ByRef pFOB As String = "", Optional ByRef pPO As String = "",
                            Optional ByRef pOther As String = "",
                            Optional ByVal pBlanksOK As Boolean = False, Optional pAppliedTxnID As String = "",
                            Optional pAppliedAmtStr As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo CommonHandler
        pOutReason = ""

        fnDebug("ReceivePayment Mod sub entered " & pTxnID & "/" & pEditSeq, 5)

        QBOpen("", True, False, "", False)

        ' Clearing first keeps requests left from an earlier call out of this send.
        RequestMsgSet.ClearRequests()
        ReceivePaymentMod = RequestMsgSet.AppendReceivePaymentModRq()

        ReceivePaymentMod.Id = pTxnID
        ' The caller must pass the SyncToken it last read, because the service matches the update
        ' against that version.
        ReceivePaymentMod.SyncToken = pEditSeq

        If aIsNotNil(pDate) Then
            ' The parse writes into the shared DT. A value such as "not a date" sets pOutReason
            ' and returns Nothing, which the Boolean return turns into False.
            If Date.TryParse(pDate, DT) = False Then
                lblMsgText &= "Invalid TxnDate " & pDate
                pOutReason = "Invalid date " & pDate
                Return Nothing
            End If
            QBSetVal(ReceivePaymentMod.TxnDate, DT, pBlanksOK)
            ' Without this flag the serializer leaves TxnDate out of the request.
            ReceivePaymentMod.TxnDateSpecified = True
        End If

        QBSetVal(ReceivePaymentMod.PaymentMethodRef, pPaymentMethod, pBlanksOK)
        QBSetVal(ReceivePaymentMod.PrivateNote, pMemo, pBlanksOK)


        ReceivePaymentModSub = qbDoRequest("ReceivePayment Mod", , , ,)

ReceivePaymentModSubExit:
        fnDebug("ReceivePayment Mod sub Exit " & ReceivePaymentModSub & " " & pOutReason, 5)
        Exit Function

CommonHandler:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "ReceivePayment Mod Sub Err=" & Ern & " " & Erd
        ' VB error 438 and the other two listed codes resume at the next statement, so a property
        ' the object lacks is skipped instead of failing the call.
        If Ern = 1030 Or Ern = qbErrNotInVer Or Ern = 438 Then
            Resume Next
        End If
        If MyTesting = True Then
            ' Stop breaks into the debugger, and Resume retries the failing line.
            Stop : Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Hit YES to continue, NO to terminate, Cancel to STOP process")
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation Canceled (IMS2829)"
        End If
        ' This jumps to the exit label so the result is logged; the return value stays False
        ' unless qbDoRequest had already set it.
        Resume ReceivePaymentModSubExit

    End Function

    ''' <summary>
    ''' The name, IDs, ref number, date ranges, ID array and opened string are forwarded to
    ''' QBAPICreditMemoQuerySub, which also fills pOutTxnID, pOutEditSequence and pOutReason.
    ''' </summary>
    Function CreditMemoQuerySub(Optional pName As String = "", Optional pRefNo As String = "",
                            Optional pGetLines As Boolean = True, Optional pShipMeth As String = "",
                            Optional pTxnID As String = "", Optional pGetLinked As Boolean = True,
                            Optional pFromTxnDate As String = "",
                            Optional pToTxnDate As String = "", Optional pPending As String = "",
                            Optional pFromModDate As String = "",
                            Optional pFromModTime As String = "", Optional pToModDate As String = "",
                            Optional pToModTime As String = "",
                            Optional ByRef pColLines As Collection = Nothing, Optional ByRef pCol As Collection = Nothing,
                            Optional pUseIteration As Boolean = True,
                            Optional pIterationMax As Integer = 500, Optional ByRef pOutRetObj As Intuit.Ipp.Data.CreditMemo = Nothing,
                            Optional ByVal pListID As String = "", Optional pWithChildren As Boolean = False,
                            Optional pDoCollection As Boolean = False,
                            Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll, Optional pTxnIDAR() As String = Nothing,
                            Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "",
                            Optional ByVal pOpenedStr As String = "",
                            Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo CreditMemoQueryError
        ' All outputs are reset so an early error never leaves values from a previous call.
        pOutReason = ""
        pOutTxnID = ""
        pOutEditSequence = ""
        pOutRetObj = Nothing
        pCol = Nothing
        fnDebug("CreditMemo Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & MyTesting, 5)
        ' WhereAt is appended to the error message to show how far the call got.
        WhereAt = "IQS,  Entry "


        QBOpen("", True, False, "", False)
        CreditMemoRetList = QBAPICreditMemoQuerySub(pName, pTxnID, pRefNo, pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, , , , pTxnIDAR, pOutTxnID, pOutEditSequence, , pOpenedStr, pOutReason)

        ' Both an empty list and Nothing give False without raising an error.
        CreditMemoQuerySub = Not aIsNothingOrEmpty(CreditMemoRetList)
        If CreditMemoQuerySub = True Then

            ' pCol is filled only when asked for; otherwise it stays Nothing as reset above.
            If pDoCollection = True Then
                pCol = New Collection
                For Each CreditMemoObj As Intuit.Ipp.Data.CreditMemo In CreditMemoRetList
                    pCol.Add(CreditMemoObj)
                Next
            End If

        End If

CreditMemoQuerySubExit:

        fnDebug("CreditMemo Query Sub Exit " & CreditMemoQuerySub & " " & pOutReason, 5)
        Exit Function

CreditMemoQueryError:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "CreditMemo Query Sub Exit Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting = True Then
            Stop : Resume
        End If

        ' The request and response XML are logged when present, to help diagnose the failed query.
        If Not IsNothing(RequestMsgSetQ) Then
            fnDebug("CreditMemo Query Sub Request " & RequestMsgSetQ.ToXMLString, 5)
        Else
            fnDebug("CreditMemo Query Sub Request is Nothing", 5)
        End If
        If Not IsNothing(ResponseMsgSetQ) Then
            fnDebug("CreditMemo Query Sub Resposne " & ResponseMsgSetQ.ToXMLString, 5)
        Else
            fnDebug("CreditMemo Query Sub Resposne is Nothing", 5)
        End If

        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Hit YES to continue, NO to terminate")
        ' Control continues at the exit label, so the function returns whatever value it had
        ' before the error.
        Resume CreditMemoQuerySubExit

    End Function

End Class
