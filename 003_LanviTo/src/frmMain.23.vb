' Adds a new customer or updates an existing one in the company file through QBFC, using values
' read by field index from the current input row. It first settles the customer name and collects
' contact, card, terms and tax values. In update mode it compares each non-empty value, and then
' the bill and ship addresses, against the record already loaded in CustomerRet, and writes only
' when something differs or an option forces it. After a successful write it copies any mapped
' custom fields onto the customer and logs the action. It relies on shared module state:
' BAddrAR/SAddrAR, QBCommonBoth, TaxesM, CustomerRet and the CommonM cancel flags.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Management
Imports Microsoft.Win32
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Data
Imports System.Runtime.InteropServices
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports OAuthAppLib


Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	

    ''' <summary>
    ''' Returns True when the customer was written or an update was found to be unnecessary. Returns
    ''' False when a new customer has no name, when the add or update call fails, or when the error
    ''' handler runs. pOutAddOrMod is set to "M" or "A" before the write is attempted, so callers
    ''' get that value even when the write fails. pListID and pEditSequence are used only for
    ''' updates.
    ''' </summary>
    Public Function AddModTheCustomer(Optional ByRef pDoMod As Boolean = False, Optional ByRef pListID As String = "", Optional ByRef pEditSequence As String = "", Optional ByRef pName As String = "", Optional ByRef pOutAddOrMod As String = "") As Boolean
		'pName is filled in for new customers, otherwise it is blank

		
		Dim DoMod As Boolean
		Dim i As Integer
		Dim cName As String = ""
        Dim tTaxId As String
        Dim tVal As String
        Dim sUseCustTax As String
        Dim sPhone As String
        Dim sAltPhone As String
        Dim sContact As String
        Dim sAltContact As String
        Dim sEmail As String
        Dim sFax As String
        Dim sCreditLimit As String
        Dim sCompanyName As String
        Dim sFirstName As String
        Dim sLastName As String
        Dim sMiddleName As String
        Dim sAcctNum As String
        Dim sField87 As String
        Dim sField84 As String
        Dim sMobile As String
        Dim sPager As String
        Dim sPayMeth As String
        Dim sSalutation As String
        Dim sCardNum As String
        Dim sExpDate As String
        Dim sCardName As String
        Dim sCVV2 As String
        Dim sIAddr1 As String
        Dim sICity As String
        Dim sIState As String
        Dim sCFNm As String
        Dim i43 As Short

		' Any runtime error not handled below goes to AddModCustomerErr, which reports it and
		' returns False.
		On Error GoTo AddModCustomerErr
        Call CommonM.fnDebug("AMTheCustomer Entered  " & pName & " " & pDoMod, 5, False, True, True, False)
		' Cleared first so an early exit, such as a missing name or a cancel, leaves no stale "A"
		' or "M" for the caller.
		pOutAddOrMod = ""
        ' Called before the address arrays BAddrAR and SAddrAR are compared or passed on; a False
        ' result does not stop the method.
        If Not MakeAddrArray() Then
            i = i
        End If
		' Resets the shared result code so that a later check for vbCancel reflects only this
		' call's dialogs.
		CommonM.retB = 0
        If pName <> "" Then
            cName = pName
        End If
		' With either account-number-when-no-name option checked, a blank name falls back to
		' sAcctNo. For example, a blank name with sAcctNo "A100" proceeds as customer "A100".
		If cName = "" AndAlso (lstOptSettingsPro.GetItemChecked(lstOptSettingsAccntNoIfNoNameEitherEn) Or lstOptSettingsPro.GetItemChecked(lstOptSettingsAccntNoIfNoNameCustEn)) Then 
            cName = sAcctNo
		End If
        ' Only an add needs a name; an update goes ahead with a blank name because it targets the
        ' record by pListID.
        If cName = "" And pDoMod = False Then
            CommonM.Msg = "There Is no customer name which Is required To add customers, Row=" & CommonM.InCntWorkingOn
            Call ErrorMsgProcessing.DoErrorsNoReturnCancel(CommonM.Msg, "ERROR" & vbTab & CommonM.Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
            If CommonM.retB = vbCancel Then Exit Function
            Exit Function
        End If
		
		' The name is normalized once here, so both CustomerAddSub and CustomerModSub receive the
		' adjusted form.
		cName = aLanviToM.CustNmAdjust(cName)

		'so, the following few strings should end up with something or nothing, but not error!
		Call CommonM.GetIfThereEither(QBCommonBoth.Terms, 41, False, Nothing, Nothing, False, False, "")
		
		' Each call fills its local from the input row by field index; an empty value means "leave
		' this field alone" in the compare logic below.
		Call CommonM.GetIfThereEither(sPhone, 76, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sAltPhone, 77, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sPager, 89, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sMobile, 88, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sFax, 75, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sEmail, 74, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sContact, 78, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sAltContact, 79, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sField87, 87, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sCreditLimit, 85, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sAcctNum, 18, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sFirstName, 80, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sLastName, 81, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sMiddleName, 82, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sCompanyName, 83, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sField84, 84, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sPayMeth, 69, False, Nothing, Nothing, False, False, "")
		Call CommonM.GetIfThereEither(sCreditLimit, 85, False, Nothing, Nothing, False, False, "")
		
		' Card fields start blank so that, when card updating is off or no card number is present,
		' empty strings reach the add and update calls.
		sCardNum = ""
		sCardNum = ""
        sExpDate = ""
        sCardName = ""
        sCVV2 = ""
        sIAddr1 = ""
        sICity = ""
        sIState = ""
        ' Card details are read only when card handling is available and the update-card option is
        ' checked; the expiry, name, CVV2 and billing address are read only if a card number is
        ' present.
        If qbCommon.bCanDoCC And lstOptSettingsPro.GetItemChecked(lstOptSettingsProUpdateCustCCEn) Then
            Call CommonM.GetIfThereEither(sCardNum, 90, False, Nothing, Nothing, False, False, "")
            If sCardNum <> "" Then
                Call CommonM.GetIfThereEither(sExpDate, 95, False, Nothing, Nothing, False, False, "")
                Call CommonM.GetIfThereEither(sCardName, 96, False, Nothing, Nothing, False, False, "")
                Call CommonM.GetIfThereEither(sCVV2, 97, False, Nothing, Nothing, False, False, "")
                Call CommonM.GetIfThereEither(sIAddr1, 91, False, Nothing, Nothing, False, False, "")
                Call CommonM.GetIfThereEither(sICity, 92, False, Nothing, Nothing, False, False, "")
                Call CommonM.GetIfThereEither(sIState, 93, False, Nothing, Nothing, False, False, "")
            End If
        End If

        
		
		i = i
		
		' Records whether this call is an update ("M") or an add ("A") for the caller.
		If pDoMod Then
			pOutAddOrMod = "M"
		Else
            pOutAddOrMod = "A"
		End If

		' tTaxId stays empty and is passed as-is to both CustomerModSub and CustomerAddSub.
		tTaxId = ""

        ' The same local is reused for two fields. A non-empty value overwrites the shared TaxesM
        ' setting; an empty one leaves whatever value is already there.
        Call CommonM.GetIfThereEither(sUseCustTax, 64, False, Nothing, Nothing, False, False, "")
        If sUseCustTax <> "" Then TaxesM.UseCustTaxCode = sUseCustTax
        Call CommonM.GetIfThereEither(sUseCustTax, 65, False, Nothing, Nothing, False, False, "")
        If sUseCustTax <> "" Then TaxesM.UseCustTaxItem = sUseCustTax
		' Lets the form process a pending Cancel click. bStop is reset so the next run is not
		' cancelled immediately, and retB is set to vbCancel so callers can stop as well.
		System.Windows.Forms.Application.DoEvents()
		If CommonM.bStop Then
			 CommonM.bStop = False
			 lblMsg.Text = "Cancelled (AMTC13305) "
			 CommonM.retB = vbCancel
			 Exit Function
		End If
		
		If pDoMod Then

            ' With option 19 checked, DoMod is already True and every comparison is skipped, so
            ' the update is always written. With it unchecked, DoMod starts False and only a
            ' detected difference turns it on.
            DoMod = lstOptSettings.GetItemChecked(19) And pDoMod

            If Not lstOptSettings.GetItemChecked(19) Then

                ' Pattern for each field: an empty input value never triggers an update; a
                ' non-empty value that differs from the stored value (read into tVal) sets DoMod.
                ' For example, input "Net 30" against a stored "Net 15" forces the write.
                If CStr(sPhone) <> "" Then
                    Call QBGetVal(CustomerRet.Phone, tVal, False, False, False)
                    If sPhone <> tVal Then DoMod = True
                End If
                If CStr(sAltPhone) <> "" Then
                    Call QBGetVal(CustomerRet.AltPhone, tVal, False, False, False)
                    If sAltPhone <> tVal Then DoMod = True
                End If

                If CStr(sAcctNum) <> "" Then
                    Call QBGetVal(CustomerRet.AccountNumber, tVal, False, False, False)
                    If sAcctNum <> tVal Then DoMod = True
                End If

                If CStr(sContact) <> "" Then
                    Call QBGetVal(CustomerRet.Contact, tVal, False, False, False)
                    If sContact <> tVal Then DoMod = True
                End If

                If CStr(sAltContact) <> "" Then
                    Call QBGetVal(CustomerRet.AltContact, tVal, False, False, False)
                    If sAltContact <> tVal Then DoMod = True
                End If

                If CStr(sCompanyName) <> "" Then
                    Call QBGetVal(CustomerRet.CompanyName, tVal, False, False, False)
                    If sCompanyName <> tVal Then DoMod = True
                End If

                If CStr(sCreditLimit) <> "" Then
                    Call QBGetVal(CustomerRet.CreditLimit, tVal, False, False, False)
                    If sCreditLimit <> tVal Then DoMod = True
                End If

                If CStr(sEmail) <> "" Then
                    Call QBGetVal(CustomerRet.Email, tVal, False, False, False)
                    If sEmail <> tVal Then DoMod = True
                End If
                If CStr(sFax) <> "" Then
                    Call QBGetVal(CustomerRet.Fax, tVal, False, False, False)
                    If sFax <> tVal Then DoMod = True
                End If
                If CStr(sFirstName) <> "" Then
                    Call QBGetVal(CustomerRet.FirstName, tVal, False, False, False)
                    If sFirstName <> tVal Then DoMod = True
                End If

                If CStr(sLastName) <> "" Then
                    Call QBGetVal(CustomerRet.LastName, tVal, False, False, False)
                    If sLastName <> tVal Then DoMod = True
                End If
                If CStr(sMiddleName) <> "" Then
                    Call QBGetVal(CustomerRet.MiddleName, tVal, False, False, False)
                    If sMiddleName <> tVal Then DoMod = True
                End If
                If CStr(sMobile) <> "" Then
                    Call QBGetVal(CustomerRet.Mobile, tVal, False, False, False)
                    If sMobile <> tVal Then DoMod = True
                End If
                If CStr(sPager) <> "" Then
                    Call QBGetVal(CustomerRet.Pager, tVal, False, False, False)
                    If sPager <> tVal Then DoMod = True
                End If
                If CStr(sPayMeth) <> "" Then
                    ' Reference fields (payment method, sales rep, terms) are read with QBGetValFN
                    ' instead of QBGetVal before comparing.
                    Call QBGetValFN(CustomerRet.PreferredPaymentMethodRef, tVal, False, False)
                    If sPayMeth <> tVal Then DoMod = True
                End If

                ' Resale number, rep and terms are compared from shared module state, not from
                ' locals filled in this method.
                If CStr(aLanviToM.ResaleNumber) <> "" Then
                    Call QBGetVal(CustomerRet.ResaleNumber, tVal, False, False, False)
                    If aLanviToM.ResaleNumber <> tVal Then DoMod = True
                End If
                If CStr(QBCommonBoth.Rep) <> "" Then
                    Call QBGetValFN(CustomerRet.SalesRepRef, tVal, False, False)
                    If QBCommonBoth.Rep <> tVal Then DoMod = True
                End If
                If CStr(sSalutation) <> "" Then
                    Call QBGetVal(CustomerRet.Salutation, tVal, False, False, False)
                    If sSalutation <> tVal Then DoMod = True
                End If
                If CStr(QBCommonBoth.Terms) <> "" Then
                    Call QBGetValFN(CustomerRet.TermsRef, tVal, False, False)
                    If QBCommonBoth.Terms <> tVal Then DoMod = True
                End If

                ' sAR is rebuilt to the same 0..16 layout as BAddrAR. Non-empty Addr1..Addr5 lines
                ' are packed from slot 0 upward with no gaps, and City, State, PostalCode and
                ' Country go to fixed slots 13, 14, 15 and 16. Unfilled slots stay Nothing, which
                ' VB string comparison treats as equal to "".
                ReDim sAR(16)
                iAD = 0
                'BAddrAR(NAME_1, 2) and BAddrAR(NAME_2,2) used unless there are DATA_CUSTOM fields
                'code does not distinguish those two cases for read on mod which means a mismatch will be found if there are DATACUSTOM fields
                If Join(BAddrAR, "") <> "" And DoMod = False And CustomerRet.BillAddress IsNot Nothing Then
                        'compare each of the BillAddress with that in QB, if any mismatch, DoMod = True
                        Call QBGetVal(CustomerRet.BillAddress.Addr1, tVal, False, False, False)
                        ' Blank lines are skipped rather than stored, so the stored address ends
                        ' up compacted the same way the input array is expected to be.
                        If CStr(tVal) <> "" Then
                            sAR(iAD) = CStr(tVal)
                            iAD = CShort(iAD + 1)
                        End If
                        Call QBGetVal(CustomerRet.BillAddress.Addr2, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(iAD) = CStr(tVal)
                            iAD = CShort(iAD + 1)
                        End If
                        Call QBGetVal(CustomerRet.BillAddress.Addr3, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(iAD) = CStr(tVal)
                            iAD = CShort(iAD + 1)
                        End If
                        Call QBGetVal(CustomerRet.BillAddress.Addr4, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(iAD) = CStr(tVal)
                            iAD = CShort(iAD + 1)
                        End If
                        tVal = ""
                        Call QBGetVal(CustomerRet.BillAddress.State, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(14) = CStr(tVal)
                        End If
                        ' tVal is cleared before the guarded read, so if reading Addr5 raises an
                        ' error, the value from State is not packed in as an address line.
                        tVal = ""
                        ' Errors while reading Addr5 are ignored for this one call; the normal
                        ' handler is restored right after.
                        On Error Resume Next
                        Call QBGetVal(CustomerRet.BillAddress.Addr5, tVal, False, False, False)
                        On Error GoTo AddModCustomerErr
                        If CStr(tVal) <> "" Then
                            sAR(iAD) = CStr(tVal)
                            iAD = CShort(iAD + 1)
                        End If
                        Call QBGetVal(CustomerRet.BillAddress.City, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(13) = CStr(tVal)
                        End If
                        Call QBGetVal(CustomerRet.BillAddress.PostalCode, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(15) = CStr(tVal)
                        End If
                        Call QBGetVal(CustomerRet.BillAddress.Country, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(16) = CStr(tVal)
                        End If
                        ' Any slot-by-slot difference forces the update. For example, if the input
                        ' has "12 Main St" in slot 0 and the stored record has Addr1 "12 Main St"
                        ' and Addr2 "Suite 4", slot 1 holds "Suite 4" against "" and DoMod becomes
                        ' True.
                        For i = 0 To 16
                            If sAR(i) <> BAddrAR(i) Then
                                DoMod = True
                                Exit For
                            End If
                        Next i
                End If
                ReDim sAR(16)
                iAD = 0
                'SAddrAR(NAME_1, 2) and SAddrAR(NAME_2,2) used unless there are DATA_CUSTOM fields
                'code does not distinguish those two cases for read on mod which means a mismatch will be found if there are DATACUSTOM fields
                If Join(SAddrAR, "") <> "" And lstOptSettings.GetItemChecked(21) And DoMod = False And CustomerRet.ShipAddress IsNot Nothing Then
                        'compare each of the ShipAddress with that in QB, if any mismatch, DoMod = True
                        Call QBGetVal(CustomerRet.ShipAddress.Addr1, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(iAD) = CStr(tVal)
                            iAD = CShort(iAD + 1)
                        End If
                        Call QBGetVal(CustomerRet.ShipAddress.Addr2, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(iAD) = CStr(tVal)
                            iAD = CShort(iAD + 1)
                        End If
                        Call QBGetVal(CustomerRet.ShipAddress.Addr3, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(iAD) = CStr(tVal)
                            iAD = CShort(iAD + 1)
                        End If
                        Call QBGetVal(CustomerRet.ShipAddress.Addr4, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(iAD) = CStr(tVal)
                            iAD = CShort(iAD + 1)
                        End If
                        tVal = ""
                        Call QBGetVal(CustomerRet.ShipAddress.State, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(14) = CStr(tVal)
                        End If
                        tVal = ""
                        On Error Resume Next
                        Call QBGetVal(CustomerRet.ShipAddress.Addr5, tVal, False, False, False)
                        On Error GoTo AddModCustomerErr
                        If CStr(tVal) <> "" Then
                            sAR(iAD) = CStr(tVal)
                            iAD = CShort(iAD + 1)
                        End If
                        Call QBGetVal(CustomerRet.ShipAddress.City, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(13) = CStr(tVal)
                        End If
                        Call QBGetVal(CustomerRet.ShipAddress.PostalCode, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(15) = CStr(tVal)
                        End If
                        Call QBGetVal(CustomerRet.ShipAddress.Country, tVal, False, False, False)
                        If CStr(tVal) <> "" Then
                            sAR(16) = CStr(tVal)
                        End If
                        For i = 0 To 16
                            If sAR(i) <> SAddrAR(i) Then
                                DoMod = True
                                Exit For
                            End If
                        Next i
                End If
                
                
                'if there is any difference between the data to be written and the data in QB then write it otherwise DO NOT DO IT!!
            End If

			' No difference was found, so the existing record is left untouched and the call still
			' counts as a success.
			If DoMod = False Then
                AddModTheCustomer = True
                Exit Function
            End If

            ' On failure, control jumps to the exit label with the function result still False,
            ' and the custom fields are not written.
            If Not qbCommon.CustomerModSub(pListID, pEditSequence, cName, BAddrAR, SAddrAR, "", QBCommonBoth.Terms, QBCommonBoth.Rep, sPhone, sAltPhone, sContact, sAltContact, sEmail, sFax, sCreditLimit, sCompanyName, sFirstName, sLastName, sMiddleName, sAcctNum, sField87, sField84, sMobile, sPager, sPayMeth, sCardNum, sExpDate, sCardName, sCVV2, sIAddr1, sICity, sIState, tTaxId, TaxesM.UseCustTaxCode, TaxesM.UseCustTaxItem) Then GoTo AddModCustomerNext

            With frmCustomFlds
                ' Custom fields are copied only when one of the two update choices on the
                ' custom-field form is selected. Each slot needs both a field name and a source
                ' column; slots with a blank value are skipped.
                If .optCFCustomerUpdate(2).Checked OrElse .optCFCustomerUpdate(3).Checked Then
                    For i43 = 0 To .cboCFCust.Count() - 1
                        If .cboCFCust(i43).Text <> "" Then
                            If .cboColCFCust(i43).Text <> "" Then
                                ' The value is read through the column chosen in the slot's column
                                ' combo, and i43 is passed as the index.
                                Call CommonM.GetIfThereEither(tVal, i43, False, .cboColCFCust(i43), Nothing, False, False, "")
                                If tVal <> "" Then
                                    ' The update targets QBCommonBoth.ListID, the shared customer
                                    ' id, and not pListID. The result of this call does not affect
                                    ' the method's outcome.
                                    If Not qbCommon.DataExtModListSub(.cboCFCust(i43), tVal, QBCommonBoth.ListID, Interop.QBFC16.ENListDataExtType.ldetCustomer, "0", False) Then
                                    End If
                                End If
                            End If
                        End If
                    Next i43
                End If
                Call DoWriteLog("", "", "", "", "Customer", QBCommonBoth.ListID, Nothing, "Modified")

            End With
		Else
            'changing pName to cName
            'non mod is always on a new cust and is always written
            If QBCommonBoth.Terms = "" Then
            End If

            ' A new customer is always written; no comparison is made for adds.
            If Not qbCommon.CustomerAddSub(cName, BAddrAR, SAddrAR, "", QBCommonBoth.Terms, QBCommonBoth.Rep, sPhone, sAltPhone, sContact, sAltContact, sEmail, sFax, sCreditLimit, sCompanyName, sFirstName, sLastName, sMiddleName, sAcctNum, sField87, sField84, sMobile, sPager, sPayMeth, sCardNum, sExpDate, sCardName, sCVV2, sIAddr1, sICity, sIState, tTaxId, Nothing, TaxesM.UseCustTaxCode, TaxesM.UseCustTaxItem, "", True) Then GoTo AddModCustomerNext
            With frmCustomFlds
                If .optCFCustomerUpdate(2).Checked OrElse .optCFCustomerUpdate(3).Checked Then
                    For i43 = 0 To .cboCFCust.Count() - 1
                        If .cboCFCust(i43).Text <> "" Then
                            If .cboColCFCust(i43).Text <> "" Then
                                Call CommonM.GetIfThereEither(tVal, i43, False, .cboColCFCust(i43), Nothing, False, False, "")
                                sCFNm = .cboCFCust(i43).Text
                                If tVal <> "" Then
                                    If Not qbCommon.DataExtAddListSub(sCFNm, tVal, QBCommonBoth.ListID, Interop.QBFC16.ENListDataExtType.ldetCustomer, "0", False) Then
                                        ' A failed custom-field add ends the method only if the
                                        ' user chose Cancel; otherwise the loop moves on to the
                                        ' next field.
                                        If CommonM.retB = vbCancel Then Exit Function
                                    End If
                                End If
                            End If
                        End If

                    Next i43
                End If
            End With
            ' Replaces the shared current-customer record with the detail returned by the add, so
            ' later code works with the newly created customer.
            CustomerRet = Response.Detail

            If pDoMod Then
                Call DoWriteLog("", "", "", "", "Customer", QBCommonBoth.ListID, Nothing, "Added")
            End If

        End If
		' Reached only on the success path; every failure jumps past this line to the label below
		' with the result still False.
		AddModTheCustomer = True
AddModCustomerNext: 
		Exit Function

' Saves the error number and text into shared CommonM fields so they can be reported after Err is
' reset.
AddModCustomerErr: 
		'really should not occur
		CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Add Mod The Customer Err=" & CommonM.Ern & " " & CommonM.Erd
		' In testing mode the debugger breaks here, and execution then resumes at the exit label
		' without showing the dialog.
		If CommonM.MyTesting Then
			Stop
			Resume AddModCustomerNext
			Resume 
		End If
		' retB is reset before the Yes/No dialog, and the current row number is added to the
		' message so the failing input can be found.
		CommonM.retB = 0
        CommonM.Msg = "The program had an Error trying To process Adding a Customer " & vbCrLf & CommonM.Msg
        CommonM.Msg = CommonM.Msg & vbCrLf & "row=" & ExcelStuffM.Row
        Call ErrorMsgProcessing.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & vbTab & vbTab & CommonM.Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
		' Resume clears the error state and leaves through the exit label, so the function returns
		' False.
		Resume AddModCustomerNext 
	End Function
End Class
