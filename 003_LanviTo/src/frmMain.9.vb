' Builds QuickBooks invoice lines for the current customer from service and usage data held in
' form-level fields. DoAddLine decides whether a line should be written at all and checks for a
' zero price and for a missing customer expense account. It then expands the description template
' through DescReplace and passes the line to qbCommon.InvoiceLineAddSub, optionally copying it to
' an external file afterwards. Both functions read values set elsewhere on the form, such as
' TheLocID, TheDate, the date option buttons, retB and bStop, so those must be current before a
' call. Failures are reported through pOutReason text and the DoErrors dialogs rather than thrown
' to the caller.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Diagnostics.Eventing
Imports System.Drawing.Design
Imports System.IO
Imports ADODB
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Web
Imports DevDefined.OAuth.Framework
Imports OAuthAppLib
Imports MiscSupport
Imports System.Runtime.InteropServices.ComTypes
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports System.Net.Mail

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True once DoAddLine has added a detail line; nothing here clears it, so it stays True
    ''' for later calls.
    ''' </summary>
    Dim HaveSomeLinesBol As Boolean
    ''' <summary>
    ''' Only read here: while False, DoAddLine runs the transaction-date and customer-expense checks
    ''' before adding a line.
    ''' </summary>
    Dim HdrDone As Boolean

    ''' <summary>
    ''' Returns pDesc with its %token% placeholders replaced by the current form values. A %LocID%
    ''' token found in any letter case is rewritten to the exact casing in pDesc itself, so the
    ''' caller's variable changes. Prices are formatted with "#.00###": 12.5 gives "12.50", 0.5
    ''' gives ".50", and 1.234567 gives "1.23457". "~" becomes a space, and the literal text \n, \l,
    ''' \r, &lt;br&gt; and &lt;p&gt; become line breaks.
    ''' </summary>
    Private Function DescReplace(ByRef pDesc As String, Optional ByRef pOutReason As String = "") As String
        Dim L As Integer
        Dim O As Integer
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim MyU As String
        Dim R As String

        R = pDesc
        pOutReason = ""
        Try
            ' The search is case-insensitive, but the Replace chain below matches exactly, so a
            ' token such as %locid% would be missed unless it is normalised first.
            L = InStr(UCase(R), UCase("%LocID%"))
            If L > 1 Then   '>1 bc we can't begin with site ID
                MyU = Mid(R, L, Len("%LocID%"))
                If MyU <> "%LocID%" Then
                    R = Strings.Left(R, L - 1) & "%LocID%" & Mid(R, L + Len("%LocID%"))
                    pDesc = R
                End If

                ' With no location ID, the word just before the token is treated as its label and
                ' removed along with the token. The exception is when that word is itself a
                ' placeholder ending in "%", in which case it is kept.
                If TheLocID = "" Then
                    MyU = Replace(Replace(Replace(R, "    ", " "), "   ", " "), "  ", " ")   'get rid of 4, 3, 2 up
                    sAR = Split(MyU, " ")
                    sarCnt = UBound(sAR)

                    For O = 0 To sarCnt
                        If sAR(O) = "%LocID%" Then
                        End If
                    Next

                    For J = L - 1 To 1 Step -1
                        If Mid(R, J, 1) = " " AndAlso Mid(R, J, 1) <> "=" Then Exit For
                    Next
                    If Mid(R, L - 1, 1) = " " OrElse Mid(R, L - 1, 1) = "=" Then
                        For I = L - 1 To 1 Step -1
                            If Mid(R, I, 1) = " " OrElse Mid(R, I, 1) = "=" Then Exit For
                        Next
                    Else
                        I = L - 1
                    End If
                    ' K stops on the nearest earlier space, or ends at 0 when there is none, so
                    ' Left(R, K) is empty and only the text after the token remains.
                    For K = I - 1 To 1 Step -1
                        If Mid(R, K, 1) = " " AndAlso Mid(R, K, 1) <> "=" Then Exit For
                    Next

                    ' Example: for "Copies Site= %LocID% done", L=14, I=13 and K=7, which gives
                    ' "Site=". Since that does not end in "%", R becomes "Copies" & " " & " done".
                    MyU = Trim(Mid(R, Math.Max(K, 1), I - Math.Max(K, 1)))
                    If Not MyU.EndsWith("%") Then
                        MyU = Trim(Strings.Left(R, K)) & " " & Mid(R, L + Len("%LocID%"))
                        R = Trim(MyU)
                    End If

                End If
            End If
            'this ensures it works after site replace and makes order prettier, probably
            R = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(R, "%servnm%", TheServNm), "%dev%", TheDeviceModel), "%ser%", TheSerialNo), "%make%", TheManuf), "%beg%", TheBeg), "%end%", TheEnd), "%use%", TheUsageLng), "%incl%", TheIncl), "%price%", Format(ThePriceDbl, "#.00###")), "%extprice%", Format(Val(TheAmtStr), "#.00###")), "%LocID%", TheLocID), "%adj%", MyAdj), "%usetrue%", TheUsageTrueLng), "~", " "), "\n", vbCrLf), "\l", vbLf), "\r", vbCr), "<br>", vbCrLf), "<p>", vbCrLf), "%PeriodStart%", ThePeriodBeginStr), "%PeriodEnd%", ThePeriodEndStr), "%poolname%", ThePoolName) ' loc is here if nothing else

            ' MonthsAR is indexed by month number 1 to 12 of the transaction date picker.
            MyU = MonthsAR(dtpTrnsDate.Value.Month)
            ' The date is converted to text implicitly, so its format follows the current culture.
            R = Replace(Replace(R, "%Mon%", MyU), "%Date%", dtpTrnsDate.Value)

            If R <> "" Then
                ' The placeholders are numbered from 1 while the arrays start at 0, so %CustCF1%
                ' takes TheCustCFAR(0).
                For L = 0 To TheCustCFAR.Length - 1
                    R = R.Replace("%CustCF" & CStr(L + 1) & "%", TheCustCFAR(L))
                Next
                '
                For L = 0 To TheCFAR.Length - 1
                    ' %CF1% does not occur inside %CustCF1% or %CF10%, so these loops cannot
                    ' corrupt each other's tokens.
                    R = R.Replace("%CF" & CStr(L + 1) & "%", TheCFAR(L))
                Next
            End If
        Catch ex As Exception
            ' On an error the partly replaced R is still returned, with the reason prefixed "xxx
            ' Err=" and shown in a Yes/No dialog.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "xxx Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim StackTail As String
            StackTail = Strings.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        End Try

debugPrint:
        fnDebug("Desc Replace Exit " & R & " " & pOutReason & " Loc=" & TheLocID, 5, False, True, True, False)

        Return R

    End Function
    ''' <summary>
    ''' Adds one invoice line and returns True only when qbCommon accepted it and the optional
    ''' external write was not cancelled. Every early exit jumps to fun0, leaving the return value
    ''' False unless the line was already added. The reason for the outcome goes back in pOutReason.
    ''' </summary>
    Private Function DoAddLine(ByVal pFromWhere As String, ByVal pItem As String, ByVal pServNm As String, ByVal pDevice As String, ByVal pSerialNo As String, ByVal pBegStr As String, ByVal pEndStr As String, ByVal pQtyStr As String, ByVal pPriceStr As String, ByVal pAmtStr As String, ByVal pServicePtr As Short, ByVal pTemplateSales As String, ByVal pPendingStr As String, ByVal pClass As String, ByVal pDesc As String, ByVal pToPrintStr As String, ByVal pToEmailStr As String, Optional ByVal pForceDo As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim pClassCombo As System.Windows.Forms.ComboBox = Nothing
        Dim L As Integer
        Dim O As Integer
        Dim I As Integer
        Dim J As Integer, K As Integer

        Dim TheDueDateStr As String = ""
        Dim TheShipDateStr As String = ""
        Dim TheTermsStr As String = ""
        Dim ThisDesc As String = ""
        Dim ThisPendingStr As String = ""
        Dim ThisToPrintStr As String = ""
        Dim ThisToEmailStr As String = ""
        Dim FirstDate As Date

        Dim MyU As String
        Dim MsgB As Boolean
        Dim MSg1 As String
        Dim MSg2 As String
        Dim MSg3 As String
        Dim MsgerButtons As Microsoft.VisualBasic.MsgBoxStyle
        Dim MsgDefaultButton As Short
        Dim DefaultB As Boolean, StopB As Boolean, BreakB As Boolean
        Dim StopIgnoreB As Boolean
        Dim WeDidAddB As Boolean
        Dim QBOLIBol As Boolean, mySkip0Qty As Boolean

        pOutReason = ""
        Try
            fnDebug("Do Add Line From=" & pFromWhere & " Item=" & pItem & " Serv=" & pServNm & " Ser=" & pSerialNo & " Price=" & pPriceStr & " amt=" & pAmtStr & " QBO=" & DoingQBOE, 5, False, True, True, False)

            ' A line is skipped for zero quantity only when the option is checked and the
            ' description is blank.
            mySkip0Qty = lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSkip0QtyEn) AndAlso Trim(pDesc) = ""


            ' A description-only line, with no item, quantity or amount, is added as text with its
            ' class and pending flag and nothing else.
            If pItem = "" AndAlso Trim(pQtyStr) = "" AndAlso pAmtStr = "" AndAlso pDesc <> "" Then
                fnDebug("Do Add Line Doing Invoice Add  QBO=" & DoingQBOE & " mySkip0Qty=" & mySkip0Qty, 5, False, True, True, False)
                '
                '
                If Not qbCommon.InvoiceLineAddSub(CustomerNm, "", ThePONum, "", "", "", "", "", pDesc, "", "", pClass, Nothing, "", False, pPendingStr.ToUpper.StartsWith("T"), "", False, "", "", mySkip0Qty, False, False, "", pOutReason) Then GoTo fun0
                QBOLIBol = True
            Else
                ' Otherwise the line needs a non-zero quantity, a disabled skip option or a forced
                ' add; if none applies, pOutReason becomes "Not to do " and the function returns
                ' False.
                If Val(pQtyStr) <> 0 OrElse mySkip0Qty = False OrElse pForceDo = True Then
                    fnDebug("Do Add Line Not Doing Invoice Add  QBO=" & DoingQBOE & " mySkip0Qty=" & mySkip0Qty, 5, False, True, True, False)
                    D = CustPricesDblAR(pServicePtr)
                    ' Usage with no price asks the user whether to continue, and Cancel in retB
                    ' abandons the line.
                    If Val(pPriceStr) = 0 AndAlso Val(pQtyStr) <> 0 Then
                        Msg = "There Is no price but there Is a usage Of " & pQtyStr & " For customer " & CustomerNm & " Ser#=" & pSerialNo & " Service=" & txtServiceNameListOf(pServicePtr).Text & " Row#=" & Row + 1
                        pOutReason = Msg
                        ' For an inactive customer or device the line is dropped without a prompt,
                        ' and the warning text is kept in pOutReason.
                        If Not CustomerInactiveBol AndAlso Not CustomerDeviceInactiveBol Then
                            DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Row & vbTab & pSerialNo & vbTab & Msg & vbTab & Row, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
                            If retB = vbCancel Then
                                pOutReason &= " Reply cancel " & retB
                                GoTo fun0
                            ElseIf retB = vbCancel Then
                                GoTo fun0
                            End If

                        Else
                            GoTo fun0
                        End If

                        pOutReason &= " Reply " & retB
                    End If
                    '
                    ' These will go out with data
                    '   %servnm%
                    '   %ser% =device Ser#, %dev%=DeviceModel, %make%=Manuf, %beg%=BeginDate, %end%=EndDate, %use%=Reading integer value, %incl%=Meters included, %price%=price or % tge
                    '   service pricing level (%). Same as returned Amount

                    FirstDate = dtpTrnsDate.Value 'jic

                    ' These header checks run only while HdrDone is False.
                    If Not HdrDone Then
                        'Per user rules, here, for "1st" or the trans date or usage date
                        'Do: FIRST/LAST/DTP/ALL SEPARATE...
                        If optDateTransUseDTP.Checked Then
                            L = L
                        ElseIf optDateTransUsePeriodEnd.Checked Then
                            L = L
                            If IsDate(TheDate) AndAlso TheDate > Date.MinValue Then
                                FirstDate = TheDate
                            Else
                                fnDebug("Do Add Line the Date Not Date " & TheDate, 5, False, True, True, False)
                            End If

                        ElseIf optDateTransUsePeriodEnd1st.Checked Then
                            L = L
                            If IsDate(TheDate) Then
                                FirstDate = TheDate
                                FirstDate = DateAdd(DateInterval.Month, 1, FirstDate)
                                FirstDate = CDate(FirstDate.Year.ToString & "-" & FirstDate.Month.ToString & "-" & "01")
                                L = L
                            Else
                                fnDebug("Do Add Line the Date Not Date " & TheDate, 5, False, True, True, False)
                            End If
                        End If
                        ' When the customer is flagged as an expense customer but no expense
                        ' account is set, the line is refused.
                        If ThisIsCustomerExpense AndAlso ThisAccntExpense = "" Then
                            L = L
                            pOutReason = "Is Customer Expense "
                            GoTo fun0
                        ElseIf ThisIsCustomerExpense = False OrElse ThisAccntExpense = "" Then
                            L = L
                        End If

                    End If  'HdrDone
                    fnDebug("Do Add Line continue", 5, False, True, True, False)
                    ' A stop request from the user ends the run: retB is set to Cancel so that
                    ' callers testing retB also stop.
                    If bStop Then
                        bStopIgnore = False
                        retB = vbCancel
                        GoTo fun0
                    End If
                    ' pDesc is ByVal here, so any case fix DescReplace makes to %LocID% changes
                    ' only this local copy.
                    Desc = DescReplace(pDesc)
                    ' The service date defaults to the service picker and may be replaced below by
                    ' the period end or by the first day of the following month.
                    FirstDate = dtpService.Value

                    If optDateServUseDTP.Checked Then
                        L = L
                    ElseIf optDateServUsePeriodEnd.Checked Then
                        L = L
                        If IsDate(TheDate) Then
                            FirstDate = TheDate
                        Else
                            fnDebug("Do Add Line Serv Date Not Date " & TheDate, 5, False, True, True, False)
                        End If
                    ElseIf optDateServUsePeriodEnd1st.Checked Then
                        L = L
                        If IsDate(TheDate) Then
                            FirstDate = TheDate
                            FirstDate = DateAdd(DateInterval.Month, 1, FirstDate)
                            ' Adding one month and then forcing day 01 gives the first of the next
                            ' month. A period ending on the 31st of January becomes the 1st of
                            ' February, and December rolls into January of the next year.
                            FirstDate = CDate(FirstDate.Year.ToString & "-" & FirstDate.Month.ToString & "-" & "01")
                            L = L
                        Else
                            fnDebug("Do Add Line Serv Date Not Date " & TheDate, 5, False, True, True, False)
                        End If
                    End If
                    TheShipDateStr = ""
                    ' A completely blank line gets no service date and no class.
                    If pItem = "" AndAlso pQtyStr = "" AndAlso pAmtStr = "" AndAlso pPriceStr = "" Then
                        L = L
                        pClass = ""
                    Else
                        TheShipDateStr = FirstDate 'then for pass thru item
                    End If
                    ' True when item, quantity, expanded description and amount are all blank; it
                    ' is passed in the same argument position that the description-only call uses
                    ' for mySkip0Qty.
                    DefaultB = (Trim(pItem & pQtyStr & Desc & pAmtStr) = "")

                    fnDebug("Do Add Line Doing Invoice Add (2) QBO=" & DoingQBOE & " B=" & DefaultB, 5, False, True, True, False)
                    WhereAT = "DAL, Invoice Invoice line "

                    ' If qbCommon rejects the line, the function returns False with its reason.
                    If Not qbCommon.InvoiceLineAddSub(CustomerNm, "", ThePONum, "", pItem, pQtyStr, pPriceStr, pAmtStr, Desc, "", TheShipDateStr, pClass, Nothing, "", False, pPendingStr.ToUpper.StartsWith("T"), "", False, "", "", DefaultB, False, False, "", pOutReason) Then L = L : GoTo fun0

                    HaveSomeLinesBol = True
                    QBOLIBol = True

                    ' Custom fields are applied to qbCommon.InvoiceLineAdd, the line just created,
                    ' so this call must follow the add.
                    DoInvoiceLineCustomFields(qbCommon.InvoiceLineAdd, "")

                    If chkExternalFileWrite.Checked Then
                        ' Without a current customer record the external copy is skipped, but the
                        ' line already added still counts as success.
                        If qbCommon.ThisCustomerRet Is Nothing Then
                            L = L
                            fnDebug("DAL, This Customer Ret Is nothing - skipping External write ", 5, False, True, True, False)

                        Else

                            fnDebug("Do Add Line Doing External Populate Sub  QBO=" & DoingQBOE & " B=" & DefaultB, 5, False, True, True, False)
                            If Not ExternalPopulateSub(pFromWhere, qbCommon.InvoiceAdd, CType(qbCommon.ThisCustomerRet, Interop.QBFC16.ICustomerRet), qbCommon.InvoiceLineAdd, Nothing, False, False, False, False, False, False, False, pOutReason) Then
                                ' A cancel already in retB leaves at once, and the True result
                                ' stands because the invoice line exists.
                                If retB = vbCancel Then
                                    GoTo fun0
                                Else
                                    pOutReason = "Write to Extern file failed " & pOutReason
                                    DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                                    ' Cancelling this prompt makes the function return False even
                                    ' though the invoice line has been added.
                                    If retB = vbCancel Then
                                        QBOLIBol = False
                                    End If

                                End If
                            End If
                        End If
                    End If 'chkExternalFileWrite.Checked Then
                Else
                    pOutReason = "Not to do "


                End If
            End If

        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Do Add Line Err=" & Err.Number & " " & ex.Message
            ' Error numbers 71 to 79 have the file name TheFFN appended to the reason.
            If Ern > 70 AndAlso Ern < 80 Then pOutReason &= " FFn=" & TheFFN
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim StackTail As String

            StackTail = Strings.Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        End Try

fun0:
        fnDebug("Do Add Line Exit " & QBOLIBol & " " & pOutReason, 5, False, True, True, False)

        ' The result is True only when the invoice line was added and no later cancel reset it.
        Return QBOLIBol

    End Function
    Private Function DoExternWriteAllNG(Optional pDoNow As Boolean = False, Optional ByVal pClear As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
    End Function

End Class
