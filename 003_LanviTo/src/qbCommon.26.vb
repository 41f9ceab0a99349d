' Copies credit-card details into a late-bound customer add or modify request object.
' DoCustCreditCard sets the name, address and postal code on the request's CreditCardInfo whenever
' bCanDoCC or mbOnlineMode is True. It writes the card number and expiry only under further
' conditions. Runtime errors go to a handler that builds a message and reports it through
' DoErrorsNoReturnStd. CreditCardDecode returns an empty string.
Option Strict Off
Option Explicit On

Imports System.Type
Imports Microsoft.VisualBasic.Compatibility

Partial Module qbCommon

    ''' <summary>
    ''' Returns True when no runtime error occurs, including when the credit-card block is skipped.
    ''' On error it falls out of the handler with the default False.
    ''' </summary>
    Public Function DoCustCreditCard(ByRef pCustomerAddModObj As Object, Optional ByRef pCreditCard As Object = "", Optional ByRef pCreditCardName As Object = "", Optional ByRef pCreditCardAddr As Object = "", Optional ByRef pCreditCardPostal As Object = "", Optional ByRef pCreditCardDate As Object = "", Optional ByRef pCreditCardMM As Object = "", Optional ByRef pCreditCardYYYY As Object = "") As Boolean
        Dim i As Short
        Dim lWk As String
        Dim lWk2 As String
        Dim CreditCardNumb As String
        Dim CreditCardMonth As String
        Dim CreditCardYYYY As String
        Dim pCreditCardDescription As String
        Dim pCreditCardCardNumber As String
        Dim mbOnlineMode As Boolean

        Dim x As Object
        Dim y As String

        On Error GoTo DoCustCreditCard_Error
10:     fnDebug("Do Cust Credit Card Entered ", 5, False, True, True, False)

20:     If bCanDoCC = True Or mbOnlineMode = True Then
30:         lWk2 = pCreditCardDate
40:         If GetCCInfo(pCreditCardDescription, CreditCardNumb, CreditCardMonth, pCreditCard, pCreditCardName, pCreditCardAddr, pCreditCardPostal, pCreditCardDate, pCreditCardMM, pCreditCardYYYY, CreditCardYYYY, pCreditCardCardNumber) = False Then
50:             i = i
60:         Else
70:             lWk2 = pCreditCardDescription & CreditCardNumb
80:         End If
            ' lWk2 holds pCreditCardDate unless GetCCInfo succeeds, in which case it becomes the
            ' description joined with the card number. Its length later decides whether the number
            ' is written.
            x = pCustomerAddModObj.CreditCardInfo.NameOnCard

90:         Call QBSetVal(x, pCreditCardName, False, False, False, "")
100:        x = pCustomerAddModObj.CreditCardInfo.CreditCardAddress
110:        Call QBSetVal(x, pCreditCardAddr, False, False, False, "")
120:        x = pCustomerAddModObj.CreditCardInfo.CreditCardPostalCode
130:        Call QBSetVal(x, pCreditCardPostal, False, False, False, "")

140:        If Len(lWk2) > 0 And bCanDoCC = True And FormMain.lstOptSettingsPro.GetItemChecked(lstOptSettingsProUpdateCustCCEn) = True And (Right$(pCustomerAddModObj.Type.GetAsString, 3) = "Mod" Or Right$(pCustomerAddModObj.Type.GetAsString, 3) = "Add") Then
150:            y = CStr(pCreditCard)
160:            CreditCardNumb = y
170:            If y = "" Then y = CreditCardNumb
                ' This branch runs only when lWk2 is non-empty, bCanDoCC is True, the
                ' update-customer-card option is checked, and the request type string ends in
                ' "Mod" or "Add".
                x = pCustomerAddModObj.CreditCardInfo.CreditCardNumber

180:            Call QBSetVal(x, y, False, False, False, "")
190:            If CreditCardMonth = "" Then
                    ' Expiry month and year come from pCreditCardMM and pCreditCardYYYY only when
                    ' GetCCInfo left CreditCardMonth empty.
                    x = pCustomerAddModObj.CreditCardInfo.ExpirationMonth

200:                Call QBSetVal(x, pCreditCardMM, False, False, False, "")
                    x = pCustomerAddModObj.CreditCardInfo.ExpirationYear

210:                Call QBSetVal(x, pCreditCardYYYY, False, False, False, "")
220:            End If

230:        End If
240:    End If
250:    DoCustCreditCard = True
DoCustCreditCard_GoBack:
260:    Exit Function
' When MyTesting is True, Resume re-runs the failing statement. Otherwise the user is prompted,
' and Cancel sets the aborted status text.
DoCustCreditCard_Error:
270:    Ern = Err.Number
280:    Erd = Err.Description
290:    Msg = "Do Cust Add Update Err=" & Ern & " " & Erd

300:    If MyTesting = True Then
310:        Stop
320:        Resume
330:    End If
340:    Msg = "Unable to complete Customer Add/Upd " & vbCrLf & Msg
350:    Call DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", vbYesNoCancel, 7, False, False, True, 1, True)
360:    If retB = MsgBoxResult.Cancel Then FormMain.lblMsg.Text = "Operation aborted (CAU38)"
    End Function
    Public Function CreditCardDecode() As String
        ' Always returns an empty string.
        CreditCardDecode = ""

    End Function
End Module
