' Builds QuickBooks transaction requests: journal-entry debit and credit lines, and checks. The
' journal routines each append one line to a journal-entry request, held in JournalEntryAdd, that
' the caller must have created first. The current line is kept in the shared ORJournalLine.
' CheckAddSub either hands the whole check to aQBCom when DoingQBOE is set, or builds a check-add
' request in the desktop purchase request set, held in the shared CheckAdd. All routines record
' errors in the module-wide Ern, Erd and Msg, report them through the DoErrors routines and return
' False.
Option Strict Off
Option Explicit On

Imports LanviTo.CommonM
Imports LanviTo.CommonQBM
Imports LanviTo.ErrorMsgProcessing
Imports LanviTo.MainModule
Imports System.Diagnostics
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports LanviTo.CommonModule
Imports LanviTo.QBCommonBoth
Imports System.Web.UI.WebControls

Partial Module qbCommon

    Public Function JournalEntryDebitLineAddSub(ByRef pAccnt As Object, ByRef pAmt As Object, ByRef pDate As Object, Optional ByRef pMemo As Object = "", Optional ByRef pName As Object = "", Optional ByRef pClass As Object = "") As Boolean

        Dim FormMain As frmMain = aLanviToM.FormMain
        On Error GoTo ErrHand
        fnDebug("Journal Entry Debit line Add Sub Entred " & pAccnt & " " & pAmt & " " & pDate, 5, False, True, True, False)

        ' Each call appends exactly one line, and the setters below write into it through the
        ' shared ORJournalLine.
        ORJournalLine = JournalEntryAdd.ORJournalLineList.Append()

        ' Val reads the leading number and ignores trailing text, so "12.5abc" gives 12.5 and
        ' non-numeric text gives 0 rather than an error.
        Dim Amt As Double = Val(pAmt)

        QBSetVal(ORJournalLine.JournalDebitLine.AccountRef.FullName, pAccnt, False, False, False, "")
        ' The amount is passed as text formatted with AmtFormat, not as the Double itself.
        QBSetVal(ORJournalLine.JournalDebitLine.Amount, Format(Amt, QBCommonBoth.AmtFormat), False, False, False, "")

        QBSetVal(ORJournalLine.JournalDebitLine.Memo, pMemo, False, False, False, "")
        QBSetVal(ORJournalLine.JournalDebitLine.EntityRef.FullName, pName, False, False, False, "")
        QBSetVal(ORJournalLine.JournalDebitLine.ClassRef.FullName, pClass, False, False, False, "")
        FormMain = Nothing
        Return True

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Journal Entry Debit Line Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAT
        ' In testing, Stop breaks into the debugger and Resume retries the statement that failed.
        If MyTesting Then
            Stop : Resume
        End If

        ' An error numbered qbErrNotInVer is treated as non-fatal: execution resumes after the
        ' failing setter and the rest of the line is still filled.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        Msg = "Unable to process JE Debit Line row#=" & Row & vbCrLf & Msg
        DoErrorsNoReturn(Msg, $"ERROR{vbTab}{vbTab}{Msg}", $"Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        ' Leaving here without Return True gives the caller False, so the caller can tell that the
        ' line was not fully built.
        Exit Function
    End Function

    ''' <summary>
    ''' Mirrors the debit routine step for step but fills JournalCreditLine, and takes the account,
    ''' amount and name as String.
    ''' </summary>
    Public Function JournalEntryCreditLineAddSub(ByRef pAccnt As String, ByRef pAmt As String, ByRef pDate As Object, Optional ByRef pMemo As Object = "", Optional ByRef pName As String = "", Optional ByRef pClass As Object = "") As Boolean

        Dim FormMain As frmMain = aLanviToM.FormMain
        On Error GoTo ErrHand
        fnDebug("Journal Entry Credit line Add Sub Entred " & pAccnt & " " & pAmt & " " & pDate, 5, False, True, True, False)

        ORJournalLine = JournalEntryAdd.ORJournalLineList.Append()
        Dim Amt As Double = Val(pAmt)
        QBSetVal(ORJournalLine.JournalCreditLine.AccountRef.FullName, pAccnt, False, False, False, "")
        QBSetVal(ORJournalLine.JournalCreditLine.Amount, Format(Amt, QBCommonBoth.AmtFormat), False, False, False, "")
        QBSetVal(ORJournalLine.JournalCreditLine.Memo, pMemo, False, False, False, "")
        QBSetVal(ORJournalLine.JournalCreditLine.EntityRef.FullName, pName, False, False, False, "")
        QBSetVal(ORJournalLine.JournalCreditLine.ClassRef.FullName, pClass, False, False, False, "")
        FormMain = Nothing
        Return True

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Journal Entry Credit Line Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAT
        If MyTesting Then
            Stop : Resume
        End If

        ' Unlike ErrMemo in CheckAddSub, this check follows the MyTesting stop, so in testing even
        ' a qbErrNotInVer error breaks into the debugger first.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        Msg = "Unable to process JE Credit Line row#=" & Row & vbCrLf & Msg
        DoErrorsNoReturn(Msg, $"ERROR{vbTab}{vbTab}{Msg}", $"Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Exit Function

    End Function

    ''' <summary>
    ''' The address array, memo, source account and print flag are optional. pOutReason is ByRef so
    ''' the caller gets back the failure text.
    ''' </summary>
    Public Function CheckAddSub(ByRef pName As String, ByRef pDate As String, Optional ByRef pRefNo As String = "",
                                Optional ByRef pAddrAR() As String = Nothing, Optional ByRef pMemo As String = "",
                                Optional ByRef pAccntFrom As String = "", Optional ByRef pToPrint As Boolean = True,
                                Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        Dim Desc As String = ""
        Dim lResult As Boolean
        On Error GoTo ErrHandler
        ' Cleared on entry so the caller never sees a reason left over from an earlier check.
        pOutReason = ""
        fnDebug($"Check Add Sub Entered name={pName} dt={pDate} RefNo={pRefNo}", 5, False, True, True, False)

        If DoingQBOE Then
            ' The online path sends the payee as a "Vendor" with PaymentTypeEnum.Check and returns
            ' its reason in pOutReason. Only this path sets lResult, which the exit trace logs.
            lResult = aQBCom.CheckAddSub(pName, pDate, "", "Vendor", pRefNo, pAddrAR, pMemo, "", "", pAccntFrom, "", "", "", pToPrint,
                                         "", Nothing, "", CheckAddV3, False, Nothing, PaymentTypeEnum.Check, pOutReason)
            If Not lResult Then
                pOutReason = $"Failed to add check {pOutReason}"
                DoErrorsNoReturnCancelStop(pOutReason, $"ERROR{vbTab}{InCntWorkingOn}{vbTab}{pName}{vbTab}{pOutReason}",
                                           $"Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
            End If
        Else
            QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", "")
            ' Clearing the set discards any requests still queued in it, so it holds only this
            ' check.
            RequestMsgSetPurchase.ClearRequests()

            CheckAdd = RequestMsgSetPurchase.AppendCheckAddRq()

            ' A blank date skips validation. A date that does not parse is reported and sets the
            ' shared SkipSPLs flag, but the check is still built.
            If pDate <> "" Then
                If Not IsDate(pDate) Then
                    Msg = "Invalid Check date " & pDate & ", row=" & Row
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & Row & vbTab & vbTab & Msg, $"Click YES to continue, NO to terminate",
                                     MsgBoxStyle.YesNo, 7, False, False, True, False)
                    SkipSPLs = True
                End If
            End If

            QBSetVal(CheckAdd.TxnDate, pDate, False, False, False, "")
            QBSetVal(CheckAdd.AccountRef.FullName, pAccntFrom, False, False, False, "")
            QBSetVal(CheckAdd.PayeeEntityRef.FullName, pName, False, False, False, "")
            QBSetVal(CheckAdd.RefNumber, pRefNo, False, False, False, "")

            ' Slots 0 to 4 fill Addr1 to Addr5. City, state, zip, country and note come from the
            ' named index constants, so the array must reach the largest of them. The later
            ' increments of i are not used for indexing.
            If IsArray(pAddrAR) Then
                i = 0
                QBSetVal(CheckAdd.Address.Addr1, pAddrAR(i), False, False, False, "")
                i = i + 1
                QBSetVal(CheckAdd.Address.Addr2, pAddrAR(i), False, False, False, "")
                i = i + 1
                QBSetVal(CheckAdd.Address.Addr3, pAddrAR(i), False, False, False, "")
                i = i + 1
                QBSetVal(CheckAdd.Address.Addr4, pAddrAR(i), False, False, False, "")
                i = i + 1
                QBSetVal(CheckAdd.Address.Addr5, pAddrAR(i), False, False, False, "")
                i = i + 1
                QBSetVal(CheckAdd.Address.City, pAddrAR(AddrCityEn), False, False, False, "")
                i = i + 1
                QBSetVal(CheckAdd.Address.State, pAddrAR(AddrStateEn), False, False, False, "")
                i = i + 1
                QBSetVal(CheckAdd.Address.PostalCode, pAddrAR(AddrZipEn), False, False, False, "")
                i = i + 1
                QBSetVal(CheckAdd.Address.Country, pAddrAR(AddrCountryEn), False, False, False, "")
                i = i + 1
                QBSetVal(CheckAdd.Address.Note, pAddrAR(AddrNoteEn), False, False, False, "")
                i = i + 1
            End If

            ' Only the memo setter is routed to ErrMemo, so a too-long memo is reported on its own
            ' without reaching the general handler.
            On Error GoTo ErrMemo

            CheckAdd.Memo.SetValue(pMemo)

            On Error GoTo ErrHandler

            ' Runs after the memo, and ErrMemo sets it again, so the print flag is applied whether
            ' or not the memo fits.
            CheckAdd.IsToBePrinted.SetValue(pToPrint)
        End If

ExitRtn:
        fnDebug($"Check Add Sub Exit {lResult} {pOutReason}", 5, False, True, True, False)
        Return True

ErrMemo:
        ' Memo over the limit. The limit is looked up by edition; any QBCountry other than US, CA
        ' or UK is treated as Australia. The limit is reported, the print flag is still set, and
        ' the function returns False.
        If Err.Number = -2147220732 Then '' memo too long
            Dim eType

            eType = Interop.QBFC16.ENQuickBooksEdition.qbeUS
            If DoingQBOE Then
                eType = Interop.QBFC16.ENQuickBooksEdition.qbeOnline
            Else
                Select Case QBCountry
                    Case "US"
                    Case "CA"
                        eType = Interop.QBFC16.ENQuickBooksEdition.qbeCanada
                    Case "UK"
                        eType = Interop.QBFC16.ENQuickBooksEdition.qbeUK
                    Case Else
                        eType = Interop.QBFC16.ENQuickBooksEdition.qbeAustralia
                End Select
            End If

            ' If asking for the edition's limit fails, the generic GetMaxLength is used instead,
            ' so the message always shows some limit.
            On Error Resume Next
            i = CheckAdd.Memo.GetMaxLengthByEdition(eType)

            Ern = Err.Number
            Erd = Err.Description
            If Ern Then
                i = CheckAdd.Memo.GetMaxLength()
            End If

            On Error GoTo ErrHandler
            pOutReason = "Check memo is longer than the maximum of " & i & " characters, row=" & Row
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & Row & vbTab & vbTab & pOutReason, $"Click YES to continue, NO to terminate",
                             MsgBoxStyle.YesNo, 7, False, False, True, False)
            CheckAdd.IsToBePrinted.SetValue(pToPrint)
            Exit Function
        Else
            ' Any other memo error is shown in a plain message box, and CloseEnd is called before
            ' the jump to the exit.
            retB = MsgBox("Program error in Check Add MEMO, err=" & Err.Number & " " & Err.Description)
            CloseEnd()
        End If

        GoTo ExitRtn
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        ' The stack trace from the exception behind Err is appended so the report shows where
        ' inside the call chain the failure came from.
        Msg = "Check Add Sub Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace

        ' A qbErrNotInVer error resumes at the next statement before the testing stop, so building
        ' continues even while testing.
        If Ern = qbErrNotInVer Then
            Resume Next
        End If
        If MyTesting Then
            Stop : Resume
        End If
        Msg = $"An internal errors has prevented this check from being imported {vbCrLf}{vbCrLf}{Msg}"
        DoErrorsNoReturnCancel(Msg, $"ERROR", $"Click YES to continue, NO to terminate, Cancel to cancel operation",
                               MsgBoxStyle.YesNo, 7, False, False, True)
        ' retB is read after the report; when it holds Cancel, the main form's label shows the
        ' cancellation with the message.
        If retB = MsgBoxResult.Cancel Then
            aLanviToM.FormMain.lblMsg.Text = $"Canceled (CAS008421) {Msg}"
        End If
        ' Leaves through Exit Function instead of ExitRtn, so the result is False and no exit
        ' trace is written.
        Exit Function
    End Function


End Module
