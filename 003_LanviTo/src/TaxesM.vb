' Chooses sales tax codes and tax items for customers, transactions and single transaction lines,
' using settings-form options, the bill and ship addresses, a loaded tax codes table and per-field
' input values. DoCustomerSalesTaxBy and DoTransSalesTaxBy map an address to an output code and
' item, either through FindTaxCodeTable or the state drop-down rows. SetTaxStuffForTrans fills the
' module-level UseCust* values and UseItemTaxCode, and TransLineSetTax writes a code onto one line
' object, sometimes calling DoTransSalesTaxBy. All of them share public module state: the option
' mirror OptsTaxesAR, the per-tax totals in TotalTaxDblAR indexed by ThisTaxNdx, the table column
' arrays with their row count TaxCodesTabNdx, and the last matched row in ThisTaxCodesTabNdx. The
' table must be loaded and TotalTaxDblAR sized before the lookups and total tests give results.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Module TaxesM
    ''' <summary>
    ''' The customer's current code and item. SetTaxStuffForTrans compares its choices against these
    ''' so that a value the customer already has is not set again.
    ''' </summary>
    Public CustTaxCode, CustTaxItem As String
    Public TaxCodeDefaultToQBBol As Boolean
    ''' <summary>
    ''' Tax total for the current line set. TransLineSetTax takes its "set if tax collected" branch
    ''' only when this is above zero.
    ''' </summary>
    Public dTotalTaxSetIn4Line As Double
    ''' <summary>
    ''' UseCustTaxCode and UseCustTaxItem are outputs of SetTaxStuffForTrans. UseItemTaxCode holds
    ''' the zero-tax code that TransLineSetTax applies to zero-rated Canadian items.
    ''' </summary>
    Public UseCustTaxCode, UseTaxItemNOTUSED, UseCustTaxItem, ItemTaxCode, UseItemTaxCode As String 'assume these are sales
    ''' <summary>
    ''' Row of the tax codes table found by the last lookup. Each lookup first stores a negative
    ''' placeholder here, so a value of 0 or more can only come from FindTaxCodeTable.
    ''' </summary>
    Public ThisTaxCodesTabNdx As Short
    ''' <summary>
    ''' Positions in OptsTaxesAR. Each one matches the index of a button in
    ''' frmSettings.optTaxesNewCust.
    ''' </summary>
    Public Const ChksTaxesQBDoesEn As Short = 0
    Public Const ChksTaxesOnEn As Short = 1
    Public Const ChksTaxesOffEn As Short = 2
    Public Const ChksTaxesBillingEn As Short = 3
    Public Const ChksTaxesShippingEn As Short = 4
    Public Const ChksTaxesBillOrShipEn As Short = 5
    Public Const ChksTaxesIfCollectedEn As Short = 6
    ''' <summary>
    ''' Copy of the optTaxesNewCust checked states. It is rebuilt at the start of each address-based
    ''' call, so it always reflects the current form.
    ''' </summary>
    Public OptsTaxesAR() As Boolean
    ''' <summary>
    ''' Selects which slot of TotalTaxDblAR and OrigTotalTaxDBLAR the tax tests read.
    ''' </summary>
    Public ThisTaxNdx As Short 'pointer to which tax in which postion to look at
    ''' <summary>
    ''' Per-tax amounts; slot TaxTotalEn (0) is the total. TransLineSetTax creates it with four
    ''' slots if it was never sized.
    ''' </summary>
    Public TotalTaxDblAR() As Double
    ''' <summary>
    ''' Total saved by SetTaxStuffForTrans before QB is left to calculate, except when pWhere is
    ''' "B".
    ''' </summary>
    Public OrigTotalTaxDBLAR() As Double
    Public Const TaxTotalEn As Short = 0
    Public Const TaxGSTEn As Short = 1
    Public Const TaxPSTEn As Short = 2
    Public Const TaxMaxEn As Short = 5
    Public Const DiscMaxEn As Short = 3
    ''' <summary>
    ''' Column positions of the tax codes table. Each column is held in its own parallel array
    ''' below, and all of them share one row index.
    ''' </summary>
    Public Const TaxCodeTabKeyEn As Short = 0
    Public Const TaxCodeTabTaxItemEn As Short = 1
    Public Const TaxCodeTabCodeEn As Short = 2
    Public Const TaxCodeTabRateEn As Short = 3
    Public Const TaxCodeTabShippingEn As Short = 4
    Public Const TaxCodeTabMaxEn As Short = 4
    ''' <summary>
    ''' Number of loaded table rows. FindTaxCodeTable scans rows 0 to this value minus 1, and
    ''' callers take the table path only when it is above zero.
    ''' </summary>
    Public TaxCodesTabNdx As Integer
    ''' <summary>
    ''' Match patterns per row, used as the right-hand side of Like. A pattern such as "48*"
    ''' therefore matches any key that starts with 48.
    ''' </summary>
    Public TaxCodesTabKeyAR() As String
    Public TaxCodesTabItemAR() As String
    Public TaxCodesTabCodeAR() As String
    Public TaxCodesTabRateStrAR() As String
    ''' <summary>
    ''' Alternate code per row. TransLineSetTax uses it instead of the normal code for shipping
    ''' items when it is not empty.
    ''' </summary>
    Public TaxCodesShippingAR() As String

    ''' <summary>
    ''' Sets the tax code and item for a customer from the settings. It returns True on every normal
    ''' path, and False when new taxes are off or after an error report. Several paths leave
    ''' pOutTaxCode and pOutTaxItem exactly as the caller passed them.
    ''' </summary>
    Public Function DoCustomerSalesTaxBy(ByRef pAddModObj As Object, ByRef pOutTaxItem As String, ByRef pOutTaxCode As String, ByRef pTaxAmtNot0TF As String, Optional ByRef pIfTaxAmtTaxIsOn As Boolean = False) As Boolean
        'handles both by product service code and by customer's location
        'used to Set Tax on Customer when Trans added

        On Error GoTo ErrorHandler
        With frmSettings

            ' Returns False and leaves the outputs untouched.
            If frmInternal.chkDontUseNewTaxes.Checked Then Exit Function

            Dim CountryInCust As String
            Dim CustState As String
            Dim CustPostalCode As String
            Dim PostalCodeToUse As String
            Dim CountyToUse As String
            Dim I As Integer
            Dim St1 As String
            Dim ShipState As String
            Dim CustCounty As String
            Dim ShipCounty As String
            Dim StCode1 As String
            Dim CountyToUse1 As String

            CountryInCust = ""
            CustState = ""
            CountyToUse = ""

            ' Any QB country other than US or UK skips all choices and returns True with the
            ' outputs unchanged.
            If qbCommon.QBCountry <> "US" And qbCommon.QBCountry <> "UK" Then GoTo eDoCustomerSalesTaxBy
            'regardless of location and nothing is taxable
            If qbCommon.QBCountry = "CA" Then GoTo NoCust

            ' ReDim with Count gives Count+1 slots. The loop fills slots 0 to Count-1, and the
            ' extra slot stays False.
            ReDim OptsTaxesAR(.optTaxesNewCust.Count)
            For I = 0 To .optTaxesNewCust.Count - 1
                OptsTaxesAR(I) = .optTaxesNewCust(I).Checked
            Next I

            ' A negative PaySalesTax skips tax setting, except when QBOE is in use.
            If qbCommon.PaySalesTax < 0 And Not QBCommonBoth.DoingQBOE Then GoTo eDoCustomerSalesTaxBy
            ' The options are tested in this fixed order: QB decides, always off, always on, then
            ' location rules. Only the first checked option takes effect.
            If OptsTaxesAR(ChksTaxesQBDoesEn) Then
                GoTo eDoCustomerSalesTaxBy
            ElseIf OptsTaxesAR(ChksTaxesOffEn) Then
                ' With taxes off, the output is the default non-taxable code plus the non-tax item
                ' chosen in settings.
                pOutTaxCode = qbCommon.DefaultNonTaxableSalesTaxCode
                pOutTaxItem = frmSettings.cboNonTaxItem.Text
                If pOutTaxCode = "" Then pOutTaxCode = qbCommon.DefaultNonTaxableSalesTaxCode
            ElseIf OptsTaxesAR(ChksTaxesOnEn) Then
                pOutTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                pOutTaxItem = frmSettings.cboTaxItem.Text
                If pOutTaxCode = "" Then pOutTaxCode = qbCommon.DefaultTaxableSalesTaxCode
            Else
' Location path. The county is read from the input fields, and the state and postal code from the
' address object.
CalcTax:
                'my inventory mtr should have tax, but usage should not

                Call GetFldIfThere(CustCounty, pgmFBCounty, True, 0, , False)
                Call GetFldIfThere(ShipCounty, pgmFSCounty, True, 0, , False)

                If pAddModObj.BillAddress IsNot Nothing Then

                    ' Errors are ignored while State is read. If State fails or is empty, Province
                    ' is tried instead, so addresses that carry only one of the two still work.
                    On Error Resume Next

                    Call QBGetVal(pAddModObj.BillAddress.State, St1, False, False, False)
                    If St1 = "" Then
                        Call QBGetVal(pAddModObj.BillAddress.Province, St1, False, False, False)
                    End If
                    ' Error trapping is restored before PostalCode. A failure there goes to the
                    ' handler, which skips the statement for the two listed error codes.
                    On Error GoTo ErrorHandler

                    Call QBGetVal(pAddModObj.BillAddress.PostalCode, CustPostalCode, False, False, False)
                End If

                If pAddModObj.ShipAddress IsNot Nothing Then

                    On Error Resume Next

                    Call QBGetVal(pAddModObj.ShipAddress.State, ShipState, False, False, False)
                    If ShipState = "" Then
                        Call QBGetVal(pAddModObj.ShipAddress.Province, ShipState, False, False, False)
                    End If

                    On Error GoTo ErrorHandler

                    Call QBGetVal(pAddModObj.ShipAddress.PostalCode, PostalCodeToUse, False, False, False)
                End If

                ' "If collected" option: the code is taxable when the current total slot is
                ' non-zero or pTaxAmtNot0TF converts to True. A text that CBool cannot convert
                ' raises an error into the handler.
                If OptsTaxesAR(ChksTaxesIfCollectedEn) Then
                    B = False
                    If pTaxAmtNot0TF <> "" Then B = CBool(pTaxAmtNot0TF)
                    If TotalTaxDblAR(ThisTaxNdx) <> 0 Or B Then
                        pOutTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                        pOutTaxItem = .cboTaxItem.Text
                    Else
                        pOutTaxCode = qbCommon.DefaultNonTaxableSalesTaxCode
                        pOutTaxItem = .cboNonTaxItem.Text
                    End If
                Else
                    ' In these branches CountryInCust carries the state or province, CustState the
                    ' postal code, and CountyToUse the county. The billing option prefers bill
                    ' values and falls back to ship values; the shipping option does the reverse.
                    If OptsTaxesAR(ChksTaxesBillingEn) Then
                        CountryInCust = St1
                        If CountryInCust = "" Then CountryInCust = ShipState
                        CustState = CustPostalCode
                        If CustState = "" Then CustState = PostalCodeToUse
                        CountyToUse = CustCounty
                    ElseIf OptsTaxesAR(ChksTaxesShippingEn) Then
                        CountryInCust = ShipState
                        If CountryInCust = "" Then CountryInCust = St1
                        CustState = PostalCodeToUse
                        If CustState = "" Then CustState = CustPostalCode
                        CountyToUse = ShipCounty
                    ElseIf OptsTaxesAR(ChksTaxesBillOrShipEn) Then
                        ' Both values are joined with a tab, and FindTaxCodeTable then tests each
                        ' part. For "MI" & vbTab & "OH", the first table row matching either MI or
                        ' OH is returned.
                        CountryInCust = St1 & vbTab & ShipState
                        CustState = CustPostalCode & vbTab & PostalCodeToUse
                        CountyToUse = CustCounty & vbTab & ShipCounty
                    End If
                    ' A US postal code of exactly four characters gets a leading zero, so "2134"
                    ' becomes "02134" before it is matched.
                    If qbCommon.QBCountry = "US" And Len(CustState) = 4 Then CustState = "0" & CustState 'new mi zips
                    CountryInCust = UCase(CountryInCust)
                    StCode1 = UCase(CustState)
                    CountyToUse1 = UCase(CountyToUse)
                    ThisTaxCodesTabNdx = -23939
                    ' Table lookup, used only when rows are loaded. The search key is the state by
                    ' default, or the postal code or county when that option is checked. The
                    ' outputs change only on a hit, so a miss keeps the caller's values.
                    If (.optTaxUseStateCodeExternalFile.Checked Or .optTaxUsePostalCodeExternalFile.Checked Or .optTaxUseCountyExternalFile.Checked) And TaxCodesTabNdx > 0 Then 'this is the big meal
                        'just changes what you are searching for in the  tax codes table, where in what field
                        St1 = ""
                        ShipState = ""
                        PostalCodeToUse = ""
                        PostalCodeToUse = CountryInCust
                        If .optTaxUsePostalCodeExternalFile.Checked Then
                            PostalCodeToUse = StCode1
                        ElseIf .optTaxUseCountyExternalFile.Checked Then
                            PostalCodeToUse = CountyToUse1
                        End If
                        ThisTaxCodesTabNdx = FindTaxCodeTable(PostalCodeToUse)
                        I = ThisTaxCodesTabNdx
                        If ThisTaxCodesTabNdx > -1 Then
                            pOutTaxCode = TaxCodesTabCodeAR(ThisTaxCodesTabNdx)
                            pOutTaxItem = TaxCodesTabItemAR(ThisTaxCodesTabNdx)
                        End If
                    Else
                        ' Drop-down mode clears the outputs first. The first enabled, non-blank
                        ' row whose state text matches, ignoring case, gives both item and code,
                        ' and a blank code there becomes the default taxable code.
                        If .optTaxUseDropDown.Checked Then
                            pOutTaxItem = "" : pOutTaxCode = "" 'new loc 3/24/15
                            For I = 0 To .cboItemTax.Count - 1
                                If .txtSalesTaxState(I).Enabled And .txtSalesTaxState(I).Text <> "" Then
                                    If CountryInCust = UCase(.txtSalesTaxState(I).Text) Then
                                        pOutTaxItem = .cboItemTax(I).Text
                                        pOutTaxCode = .cboTaxCode(I).Text
                                        If pOutTaxCode = "" Then pOutTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                                        Exit For
                                    End If
                                End If
                            Next I
                        End If
                    End If
                    ' CustState is reused to hold the first letter of pTaxAmtNot0TF. "True", "Yes"
                    ' and "1" all count as set.
                    CustState = UCase$(Left$(pTaxAmtNot0TF, 1))
                    B = (CustState = "T") Or (CustState = "Y") Or (CustState = "1")
                    ' When nothing was chosen, the caller flagged tax, and pIfTaxAmtTaxIsOn is
                    ' True, the default taxable code and item are used.
                    If pOutTaxCode = "" And pOutTaxCode = "" And B And pIfTaxAmtTaxIsOn Then 'hit what to use, then use it
                        pOutTaxCode = qbCommon.DefaultTaxableSalesTaxCode : pOutTaxItem = .cboTaxItem.Text
                    End If
                End If
            End If
NoCust:
eDoCustomerSalesTaxBy:
            ' Every path that does not fail, including the early country and option exits, reaches
            ' this point and returns True.
            DoCustomerSalesTaxBy = True
            Exit Function
        End With
ErrorHandler:
        ' For error 438 and the other listed code, the handler resumes at the next statement. In
        ' testing it stops and retries; otherwise it shows a Yes/No report. If that report
        ' returns, the function ends with False.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Customer Sales Tax By Err=" & Ern & " " & Erd
        If MyTesting Then
            If Ern = ErrFunctionNotSupported438 Or Ern = -2147220725 Then Resume Next
            Stop : Resume
        End If
        If Ern = ErrFunctionNotSupported438 Or Ern = -2147220725 Then Resume Next
        If MyTesting Then Stop : Resume

        Call DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
    ''' <summary>
    ''' Transaction version of the customer routine, with the same option order, plus a country
    ''' check. It returns Ok, which is True only on the PaySalesTax, QB-decides, off and on
    ''' branches. The location path returns False even when it sets a code.
    ''' </summary>
    Public Function DoTransSalesTaxBy(ByRef pTransAdd As Object, ByRef pOutTaxItem As String, ByRef pOutTaxCode As String, ByRef pTaxAmtNot0TF As String, Optional ByRef pIfTaxAmtTaxIsOn As Boolean = False, Optional ByRef pWhere As String = "") As Boolean

        On Error GoTo ErrorHandler

        ' Returns False without clearing the outputs.
        If frmInternal.chkDontUseNewTaxes.Checked Then Exit Function

        Dim I As Integer
        Dim Ok As Boolean
        Dim StCode As String
        Dim CustState As String
        Dim PostalCodeToUse As String
        Dim BillState, ShipState, BillPostalCode, ShipPostalCode, BillCountry, ShipCountry As String

        With frmSettings

            ReDim OptsTaxesAR(.optTaxesNewCust.Count)
            For I = 0 To .optTaxesNewCust.Count - 1
                OptsTaxesAR(I) = .optTaxesNewCust(I).Checked
            Next I

            ' The outputs are cleared up front, unlike in DoCustomerSalesTaxBy, so a location miss
            ' leaves them empty unless a default below fills them.
            pOutTaxItem = "" : pOutTaxCode = "" 'new loc 3/24/15
            'always look at the customer when add or modding if its a sales tax

            If qbCommon.PaySalesTax < 0 Then
                ' A negative PaySalesTax returns True with empty outputs. QBOE gets no exception
                ' here.
                Ok = True
            ElseIf 0 And qbCommon.QBCountry <> "US" And qbCommon.QBCountry <> "UK" Then
                'regardless of location and nothing is taxable
                Ok = True
            Else
                StCode = ""
                CustState = ""
                PostalCodeToUse = ""

                'this is just setting the pOutTaxCode and pOutTaxItem
                If OptsTaxesAR(ChksTaxesQBDoesEn) Then
                    Ok = True
                ElseIf OptsTaxesAR(ChksTaxesOffEn) Then
                    pOutTaxCode = qbCommon.DefaultNonTaxableSalesTaxCode
                    Ok = True
                    pOutTaxItem = frmSettings.cboNonTaxItem.Text
                    If pOutTaxCode = "" Then pOutTaxCode = qbCommon.DefaultNonTaxableSalesTaxCode
                ElseIf OptsTaxesAR(ChksTaxesOnEn) Then
                    pOutTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                    pOutTaxItem = frmSettings.cboTaxItem.Text
                    If pOutTaxCode = "" Then pOutTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                    Ok = True
                Else
CalcTax:
                    'my inventory mtr should have tax, but usage should not

                    If pTransAdd.BillAddress IsNot Nothing Then

                        On Error Resume Next
                        ' The Country is also read, from both bill and ship addresses, for the
                        ' foreign-address test further down.
                        Call QBGetVal(pTransAdd.BillAddress.State, BillState, False, False, False)
                        If BillState = "" Then
                            Call QBGetVal(pTransAdd.BillAddress.Province, BillState, False, False, False)
                        End If
                        On Error GoTo ErrorHandler

                        Call QBGetVal(pTransAdd.BillAddress.PostalCode, BillPostalCode, False, False, False)
                        Call QBGetVal(pTransAdd.BillAddress.Country, BillCountry, False, False, False)
                    End If

                    If pTransAdd.ShipAddress IsNot Nothing Then

                        On Error Resume Next

                        Call QBGetVal(pTransAdd.ShipAddress.State, ShipState, False, False, False)
                        If ShipState = "" Then
                            Call QBGetVal(pTransAdd.ShipAddress.Province, ShipState, False, False, False)
                        End If

                        On Error GoTo ErrorHandler

                        Call QBGetVal(pTransAdd.ShipAddress.PostalCode, ShipPostalCode, False, False, False)
                        Call QBGetVal(pTransAdd.ShipAddress.Country, ShipCountry, False, False, False)

                    End If

                    ' Here StCode holds the state, CustState the postal code and PostalCodeToUse
                    ' the country. Each value comes from the preferred address and falls back to
                    ' the other one.
                    If OptsTaxesAR(ChksTaxesBillingEn) Then
                        StCode = BillState
                        If StCode = "" Then StCode = ShipState
                        CustState = BillPostalCode
                        If CustState = "" Then CustState = ShipPostalCode
                        PostalCodeToUse = BillCountry
                        If PostalCodeToUse = "" Then PostalCodeToUse = ShipCountry
                    ElseIf OptsTaxesAR(ChksTaxesShippingEn) Then
                        StCode = ShipState
                        If StCode = "" Then StCode = BillState
                        CustState = ShipPostalCode
                        If CustState = "" Then CustState = BillPostalCode
                        PostalCodeToUse = ShipCountry
                        If PostalCodeToUse = "" Then PostalCodeToUse = BillCountry
                    ElseIf OptsTaxesAR(ChksTaxesBillOrShipEn) Then
                        StCode = BillState & vbTab & ShipState
                        CustState = BillPostalCode & vbTab & ShipPostalCode
                        PostalCodeToUse = BillCountry & vbTab & BillCountry
                    Else
                        ' With no location option checked, ship values are used, and only the
                        ' country falls back to the bill address.
                        StCode = ShipState
                        CustState = ShipPostalCode
                        PostalCodeToUse = ShipCountry
                        If PostalCodeToUse = "" Then PostalCodeToUse = BillCountry
                    End If
                    ' A country that differs from the QB country, ignoring case, presets the
                    ' non-taxable code and item. An empty country counts as different, so an
                    ' address with no country is preset as non-taxable too.
                    If UCase$(PostalCodeToUse) <> UCase$(qbCommon.QBCountry) Then
                        pOutTaxCode = qbCommon.DefaultNonTaxableSalesTaxCode : pOutTaxItem = frmSettings.cboNonTaxItem.Text
                    End If
                    StCode = UCase$(StCode)
                    CustState = UCase$(CustState)
                    PostalCodeToUse = UCase$(PostalCodeToUse)
                    ThisTaxCodesTabNdx = -11231
                    ' Table lookup by state, or by postal code when that option is checked; county
                    ' is not used here. A hit overwrites the non-taxable preset, and a miss keeps
                    ' it.
                    If (.optTaxUseStateCodeExternalFile.Checked Or .optTaxUsePostalCodeExternalFile.Checked) And TaxCodesTabNdx > 0 Then 'this is the big meal
                        'just changes what you are searching for in the  tax codes table, where in what field
                        BillState = ""
                        ShipState = ""
                        ShipPostalCode = ""
                        ShipPostalCode = StCode
                        If .optTaxUsePostalCodeExternalFile.Checked Then ShipPostalCode = CustState
                        I = FindTaxCodeTable(ShipPostalCode)
                        ThisTaxCodesTabNdx = I
                        If I > -1 Then
                            pOutTaxCode = TaxCodesTabCodeAR(I)
                            pOutTaxItem = TaxCodesTabItemAR(I)
                        End If
                    Else
                        For I = 0 To .cboItemTax.Count - 1
                            ' Only a matching row replaces the non-taxable default that a foreign
                            ' address set above; with no match it stays.
                            If pOutTaxCode <> qbCommon.DefaultNonTaxableSalesTaxCode Then pOutTaxItem = "" : pOutTaxCode = "" 'need to reset for each item, just in case a mixed bag
                            If .txtSalesTaxState(I).Enabled And .txtSalesTaxState(I).Text <> "" Then
                                If StCode = UCase$(.txtSalesTaxState(I).Text) Then
                                    pOutTaxItem = .cboItemTax(I).Text
                                    pOutTaxCode = .cboTaxCode(I).Text
                                    If pOutTaxCode = "" Then pOutTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                                    Exit For
                                End If
                            End If
                        Next I
                    End If

                    ' Fallback to the default taxable code and item when nothing was chosen and
                    ' pTaxAmtNot0TF starts with T, Y or 1. Unlike the customer version,
                    ' pIfTaxAmtTaxIsOn is not needed.
                    CustState = UCase$(Left$(pTaxAmtNot0TF, 1))
                    B = (CustState = "T") Or (CustState = "Y") Or (CustState = "1")
                    If pOutTaxCode = "" And pOutTaxCode = "" And B Then 'hit what to use, then use it
                        pOutTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                        pOutTaxItem = .cboTaxItem.Text
                    End If
                End If
            End If
WrapItUp:
            DoTransSalesTaxBy = Ok
            Exit Function
        End With
ErrorHandler:
        ' Same error policy as the customer routine. Because Ok was not assigned before an error,
        ' a report that returns ends the function with False.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Trans Sales Tax By Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        If Ern = ErrFunctionNotSupported438 Or Ern = -2147220725 Then Resume Next
        Call DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
    ''' <summary>
    ''' Decides which code and item the transaction should set on its customer, and stores them in
    ''' UseCustTaxCode and UseCustTaxItem, or in UseItemTaxCode for Canada. An empty value means the
    ''' customer is left unchanged. It returns True when it finishes and False when new taxes are
    ''' off.
    ''' </summary>
    Public Function SetTaxStuffForTrans(ByRef pWhere As Object, Optional ByRef pTaxCode As Object = "") As Boolean
        'there are only two fields- sales tax amount and sales tax in qb
        'code and item.  Now you have this stuff and we give it to quickbooks
        Dim I As Short
        Dim TaxCode, TaxItem, ThisTaxCode As String
        Dim S As Boolean
        With frmSettings
            On Error GoTo ErrorHandler
            ' Exits with False, leaving the Use* values from the previous call.
            If frmInternal.chkDontUseNewTaxes.Checked Then Exit Function
            ' A negative PaySalesTax without QBOE clears both customer values and returns True.
            If qbCommon.PaySalesTax < 0 And Not QBCommonBoth.DoingQBOE Then
                SetTaxStuffForTrans = True
                If qbCommon.PaySalesTax < 0 Then
                    UseCustTaxItem = ""
                    UseCustTaxCode = ""
                    Exit Function
                End If
            End If
            If 0 And qbCommon.QBCountry <> "US" And qbCommon.QBCountry <> "UK" Then
                UseCustTaxItem = ""
                UseCustTaxCode = ""
                SetTaxStuffForTrans = True
                'regardless of location and nothing is taxable
                Exit Function
            End If
            ' Canada: when total slot 0 is zero, the zero-tax code from settings goes into
            ' UseItemTaxCode and the function returns True. UseCustTaxCode and UseCustTaxItem are
            ' not changed on this path.
            If qbCommon.QBCountry = "CA" Then
                'this is a new twist, needed for Canadian QB
                D = 0
                For I = 0 To UBound(TotalTaxDblAR)
                    D += TotalTaxDblAR(I)
                Next I
                If TotalTaxDblAR(TaxTotalEn) = 0 Then ' zero (0) tax
                    UseItemTaxCode = frmSettings.cboTaxCodeZero.Text
                    S = True : GoTo eSetTaxStuffForTrans
                End If
            End If
            ' The customer code starts empty and is set to the default taxable code only when the
            ' input marks the customer as taxable ("Y").
            UseCustTaxCode = ""
            ThisTaxCode = pTaxCode
            If .optTaxLetQBCalculate.Checked Or .optTaxLetQBCalculateCheckChange.Checked Or .optTaxLetQBCalculateCheckWarning.Checked Then
                Call fnDebug("Set Tax Let QB Do it where=" & pWhere, 5, False, True, True, False)
            End If
            Call fnDebug("Set Tax " & pWhere & " " & " optTaxAmtAndCodeDecide=" & .optTaxAmtAndCodeDecide.Checked & ", opttTaxSetCustTaxCodeToZeroTax=" & .opttTaxSetCustTaxCodeToZeroTax.Checked & ",optTaxLetQBCalculate=" & .optTaxLetQBCalculate.Checked & ",opttTaxSetCustTaxCodeToZeroTax=" & .opttTaxSetCustTaxCodeToZeroTax.Checked & ", chkTaxDoLineSetNonTax=" & .chkTaxDoLineSetNonTax(chkTaxDoLineSetNonTaxEn).CheckState, 5, False, True, True, False)
            Call GetFldIfThere(TaxCode, pgmFCustomerIsTaxable, True, 0, , False)
            If TaxCode = "Y" Then UseCustTaxCode = qbCommon.DefaultTaxableSalesTaxCode 'true or not cust is taxable
            ' Adds up the sales tax input fields pgmFSalesTax through pgmFSalesTax3 into D. Blank
            ' or non-numeric fields go through FixVal.
            D = 0
            For I = pgmFSalesTax To pgmFSalesTax3
                Call GetFldIfThere(TaxCode, I, False, 0, , False)
                D += FixVal(TaxCode, False, True)
            Next I 'add up code taxes
            ' Formatting with AmtFormat and reading the text back rounds D to the shown precision
            ' before the zero tests below.
            TaxItem = VB6.Format(D, AmtFormat)
            Call fnDebug("Set Tax is " & TaxItem & ", Taxable=" & TaxCode & ", UseCustTaxCode=" & UseCustTaxCode & ", CustTaxCode=" & CustTaxCode & ", CustTaxItem=" & CustTaxItem, 5, False, True, True, False)
            D = FixVal(TaxItem, False, True)
            ' Zero-tax option: nothing more is changed, so UseCustTaxCode stays as set from the
            ' taxable field.
            If .opttTaxSetCustTaxCodeToZeroTax.Checked Then 'D = 0. User chooses to set default tax code to zero tax code to force no tax when customer is taxable.

            ' QB-calculates options: the current total is saved first. With a customer selected
            ' and a non-zero total, only a code or item that differs from the customer's current
            ' one is set. In all other cases everything stays empty, which also drops the
            ' taxable-field code.
            ElseIf .optTaxLetQBCalculate.Checked Or .optTaxLetQBCalculateCheckChange.Checked Or .optTaxLetQBCalculateCheckWarning.Checked Then ' User chooses to set default tax code to QB Calculation
                If pWhere <> "B" Then OrigTotalTaxDBLAR(ThisTaxNdx) = TotalTaxDblAR(ThisTaxNdx)

                UseTaxItemNOTUSED = ""  'customer
                UseCustTaxCode = ""
                UseCustTaxItem = ""
                If frmMain.cboCustomer(frmMain.chkCustomerSorted.CheckState).Text <> "" Then
                    If TotalTaxDblAR(ThisTaxNdx) <> 0 Then
                        If CustTaxCode <> qbCommon.DefaultTaxableSalesTaxCode Then UseCustTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                        If CustTaxItem <> .cboTaxItem.Text Then UseCustTaxItem = .cboTaxItem.Text
                    End If
                End If
            Else 'Legacy Tax Item and Tax Code entry method (pre 2009)
                ' Legacy method with a customer selected: when any tax is present, the settings
                ' tax item is used, and the code becomes taxable only when the customer's code is
                ' the non-taxable one.
                If frmMain.cboCustomer(frmMain.chkCustomerSorted.CheckState).Text <> "" Then
                    If TotalTaxDblAR(ThisTaxNdx) <> 0 Or D <> 0 Then
                        UseTaxItemNOTUSED = frmSettings.cboTaxItem.Text  'customer
                        UseCustTaxItem = frmSettings.cboTaxItem.Text
                        If CustTaxCode = qbCommon.DefaultNonTaxableSalesTaxCode Then UseCustTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                    Else
                        'why are we doing this, this will override blank: ok changed 3/20/17
                    End If
                Else
                    ' With no customer selected and some tax present, the item is cleared, and the
                    ' code switches to taxable only when the customer's code is non-taxable.
                    If TotalTaxDblAR(ThisTaxNdx) = 0 And D = 0 Then
                    Else
                        UseTaxItemNOTUSED = ""
                        UseCustTaxItem = ""
                        If CustTaxCode = qbCommon.DefaultNonTaxableSalesTaxCode Then
                            UseCustTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                            Call fnDebug("Set Tax setting to default tax code=" & qbCommon.DefaultTaxableSalesTaxCode, 5, False, True, True, False)
                        End If
                    End If
                End If
            End If

            ' When the chosen item is already the customer's item, the item is left empty so
            ' the customer is left as is.
            If UseCustTaxItem <> "" And UseCustTaxItem = CustTaxItem Then
                UseCustTaxItem = ""
                Call fnDebug("Set Tax setting use cust tax code=" & UseCustTaxItem, 5, False, True, True, False)
            End If
            S = True
' The Canadian zero-tax path joins here with S True, so the chosen values are logged on both
' paths.
eSetTaxStuffForTrans:
            Call fnDebug("Set Tax Stuff Code/Item=" & UseCustTaxCode & "/" & UseCustTaxItem, 5, False, True, True, False)
            SetTaxStuffForTrans = S
            Exit Function
ErrorHandler:
            Ern = Err.Number
            Erd = Err.Description
            Msg = "Set Tax Stuff Err=" & Ern & " " & Erd
            If MyTesting Then Stop : Resume
            Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End With
    End Function
    ''' <summary>
    ''' Returns the first table row whose key pattern matches the given key, -1 when the table is
    ''' empty or the key is blank, and -2 when rows were searched without a match. The callers shown
    ''' only test for results above -1.
    ''' </summary>
    Public Function FindTaxCodeTable(ByRef pkey As Object) As Integer
        'looks for numbers given to it in the tax codes file
        On Error GoTo ErrorHandler
        FindTaxCodeTable = -1
        Dim I, J As Integer
        Dim CodeAr() As String
        Dim ThisOne, ThisKey As String
        ' The key is trimmed and upper-cased, then split on tabs. Each row is tested against every
        ' part before the next row is tried, so row order, not part order, decides the result.
        ThisKey = UCase$(Trim$(pkey))
        CodeAr = Split(ThisKey, vbTab)
        If TaxCodesTabNdx < 1 Or ThisKey = "" Then Exit Function
        For J = 0 To TaxCodesTabNdx - 1
            ThisOne = UCase$(TaxCodesTabKeyAR(J))
            ' Rows with a blank key are skipped, because a blank pattern would only match a blank
            ' part, and blank parts are skipped too.
            If ThisOne = "" Then GoTo NjFindTaxCodeTable
            For I = 0 To UBound(CodeAr)
                ThisKey = CodeAr(I)
                If ThisKey = "" Then GoTo NiFindTaxCodeTable
                ' The row key is the Like pattern. For example, a row key "4*" matches a part
                ' "48201", while "MI" matches only "MI".
                If ThisKey Like ThisOne Then
                    FindTaxCodeTable = J
                    Exit Function
                End If
NiFindTaxCodeTable:
            Next I
NjFindTaxCodeTable:
        Next J
        FindTaxCodeTable = -2 'used as a switch
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Find Tax Code Table Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        If Ern = ErrFunctionNotSupported438 Or Ern = -2147220725 Then Resume Next
        Call DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
    ''' <summary>
    ''' Sets the tax code on one transaction line. Canadian companies first get zero-rate,
    ''' foreign-address and table rules, which can return early. Then the line-level options apply,
    ''' then a non-US override through DoTransSalesTaxBy, and finally any code given in the input
    ''' column. It returns True on every normal exit.
    ''' </summary>
    Public Function TransLineSetTax(ByRef pLineObj As Object, Optional ByRef pWasSetOn As Boolean = False, Optional ByRef pAddObj As Object = Nothing, Optional ByRef pTaxCode As String = "") As Boolean
        'just works for sales but can also be used for the future purchase thing
        On Error GoTo ErrorHandler
        ' Returns False and leaves the line unchanged.
        If frmInternal.chkDontUseNewTaxes.Checked Then Exit Function

        Dim I As Short
        Dim TrvCode1, TrvCode2, TrvCode3, xOutTaxItem As String
        Dim WeNeedToFlagIsTaxable As Boolean
        Dim TestTaxableValue As String
        Dim Result As Boolean

        Call fnDebug("Trans Line Set Tax Entry ", 5, False, True, True, False)

        'line routine finds if you should turn off for just the line
        'get reps tax code from the item
        If qbCommon.QBCountry = "CA" Then
            ' A Canadian item whose tax code starts with the zero-tax code text, ignoring case,
            ' gets UseItemTaxCode, or no change when that is empty. The function then returns
            ' without filling pWasSetOn.
            If qbCommon.ThisItemNdx > -1 And ItemLogicalType = "" Then 'changed to allow inventory types because I think I faked them out when switching to inventory parts
                If UCase$(Left$(ItemXTaxCodeAR(ThisItemNdx), Len(frmSettings.cboTaxCodeZero.Text))) = UCase$(frmSettings.cboTaxCodeZero.Text) Then
                    If UseItemTaxCode <> "" Then
                        TestTaxableValue = UseItemTaxCode
                        ' Both the SalesTaxCodeRef and TaxCodeRef references get the same code. If
                        ' the line object does not support one of them, error 438 makes the
                        ' handler resume at the next statement.
                        Call QBSetVal(pLineObj.SalesTaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
                        Call QBSetVal(pLineObj.TaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
                        GoTo eTransLineSetTax
                    Else
                        GoTo eTransLineSetTax
                    End If
                End If
            End If
            ThisTaxCodesTabNdx = -11231
            TrvCode1 = "" : TrvCode2 = "" : TrvCode3 = ""
            TestTaxableValue = pLineObj.Type.GetAsString()
            TestTaxableValue = Left$(TestTaxableValue, Len(TestTaxableValue) - 3)

            If pAddObj.ShipAddress IsNot Nothing Then
                Call QBGetVal(pAddObj.ShipAddress.Country, TrvCode2, False, False, False)
                Call QBGetVal(pAddObj.ShipAddress.State, TrvCode3, False, False, False)
                If TrvCode3 = "" Then
                    Call QBGetVal(pAddObj.ShipAddress.Province, TrvCode3, False, False, False)
                End If
            End If
            ' The ship country is used when present, otherwise the bill country.
            If TrvCode2 = "" Then
                Call QBGetVal(pAddObj.BillAddress.Country, TrvCode2, False, False, False)
            End If

            ' A non-empty country other than the QB country gets the zero-tax code, or the default
            ' taxable code when no zero code is set. The line then counts as set.
            If TrvCode2 <> qbCommon.QBCountry And TrvCode2 <> "" Then
                TestTaxableValue = frmSettings.cboTaxCodeZero.Text
                On Error Resume Next
                If TestTaxableValue = "" Then TestTaxableValue = qbCommon.DefaultTaxableSalesTaxCode
                Call QBSetVal(pLineObj.SalesTaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
                Call QBSetVal(pLineObj.TaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
                On Error GoTo ErrorHandler
                Result = True : GoTo eTransLineSetTax
            End If
            ' The ship state or province is used when present, otherwise the bill state or
            ' province.
            If TrvCode3 = "" Then
                Call QBGetVal(pAddObj.BillAddress.State, TrvCode3, False, False, False)
                If TrvCode3 = "" Then
                    Call QBGetVal(pAddObj.BillAddress.Province, TrvCode3, False, False, False)
                End If
            End If
            TrvCode3 = UCase$(TrvCode3)
            ' Table lookup by state. Shipping items (ItemLogicalType "S") use the row's shipping
            ' code when it is filled, and an empty code becomes the default taxable code. On a
            ' miss, or when there is no state, control falls through to the general rules.
            If TrvCode3 <> "" Then
                I = FindTaxCodeTable(TrvCode3)
                ThisTaxCodesTabNdx = I
                If I > -1 Then
                    TestTaxableValue = TaxCodesTabCodeAR(I)
                    If ItemLogicalType = "S" Then
                        If TaxCodesShippingAR(ThisTaxCodesTabNdx) <> "" Then TestTaxableValue = TaxCodesShippingAR(ThisTaxCodesTabNdx)
                    End If
                    On Error Resume Next
                    If TestTaxableValue = "" Then TestTaxableValue = qbCommon.DefaultTaxableSalesTaxCode
                    Call QBSetVal(pLineObj.SalesTaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
                    Call QBSetVal(pLineObj.TaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
                    On Error GoTo ErrorHandler
                    Result = True : GoTo eTransLineSetTax
                End If
            End If
        End If

        ' The item counts as taxable only when the item taxable field is "Y", "T" or "1". That
        ' field is not read when TaxCodeDefaultToQBBol is set.
        WeNeedToFlagIsTaxable = False 'make it so that it defaults to that line item to nontaxable
        If Not TaxCodeDefaultToQBBol Then
            Call GetFldIfThere(TestTaxableValue, pgmFItemIsTaxable, True, 0, , False)
            If TestTaxableValue = "Y" Or TestTaxableValue = "T" Or TestTaxableValue = "1" Then WeNeedToFlagIsTaxable = True
        End If

        ' Taxable branch: QBOE sets the line's IsTaxable flag. Otherwise, when PaySalesTax is not
        ' negative, the line gets pTaxCode, or the default taxable code if pTaxCode is blank.
        If frmSettings.chkTaxDoLineSetNonTax(chkTaxDoLineSetTaxableEn).Checked Or WeNeedToFlagIsTaxable Then 'when item non taxable, customer is taxable do not flag all invoice lines as non taxable
            If QBCommonBoth.DoingQBOE Then
                pLineObj.IsTaxable.setValue(True)
                Result = True
            Else
                If qbCommon.PaySalesTax > -1 Then
                    On Error Resume Next
                    TestTaxableValue = pTaxCode
                    If TestTaxableValue = "" Then TestTaxableValue = qbCommon.DefaultTaxableSalesTaxCode
                    Call QBSetVal(pLineObj.SalesTaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
                    Call QBSetVal(pLineObj.TaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
                    On Error GoTo ErrorHandler
                    Result = True
                End If
            End If
        ElseIf frmSettings.chkTaxDoLineSetNonTax(chkTaxDoLineSetNonTaxEn).Checked And Not WeNeedToFlagIsTaxable Then 'this is the first case where customer is not taxable and item is taxable
            If QBCommonBoth.DoingQBOE Then
            Else
                If qbCommon.PaySalesTax > -1 Then
                    TestTaxableValue = pTaxCode
                    If TestTaxableValue = "" Then TestTaxableValue = qbCommon.DefaultTaxableSalesTaxCode
                    On Error Resume Next
                    Call QBSetVal(pLineObj.SalesTaxCodeRef.FullName, qbCommon.DefaultNonTaxableSalesTaxCode, False, False, False, "")
                    Call QBSetVal(pLineObj.TaxCodeRef.FullName, qbCommon.DefaultNonTaxableSalesTaxCode, False, False, False, "")
                    On Error GoTo ErrorHandler
                End If
            End If
        ElseIf frmSettings.chkTaxDoLineSetNonTax(chkTaxDoLineSetIfTaxCollectedEn).Checked And dTotalTaxSetIn4Line > 0 And Not WeNeedToFlagIsTaxable Then
            'If customer TOTAL tax is set to zero, do not overwrite tax code with the non tax code - Use the customers tax code.
            If QBCommonBoth.DoingQBOE Then
                pLineObj.IsTaxable.setValue(True)
                Result = True
            Else
                ' The "if collected" option acts only when this line set has a positive total. It
                ' then behaves like the taxable branch.
                If qbCommon.PaySalesTax > -1 And dTotalTaxSetIn4Line > 0 Then 'not customer based at all
                    TestTaxableValue = pTaxCode
                    If TestTaxableValue = "" Then TestTaxableValue = qbCommon.DefaultTaxableSalesTaxCode
                    On Error Resume Next
                    Call QBSetVal(pLineObj.SalesTaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
                    Call QBSetVal(pLineObj.TaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
                    On Error GoTo ErrorHandler
                    Result = True
                End If
            End If
        End If

        ' Four slots are created when the arrays were never sized, so that slot 0 can be read on
        ' the next line.
        If TotalTaxDblAR Is Nothing Then ReDim TotalTaxDblAR(3) : ReDim OrigTotalTaxDBLAR(3)

        ' Non-US company, non-zero total, and nothing set yet: the code comes from the address
        ' through DoTransSalesTaxBy. A non-empty result marks the line taxable and sets both
        ' references.
        If qbCommon.QBCountry <> "US" And TotalTaxDblAR(0) <> 0 And Not Result Then 'Total tax
            TrvCode3 = frmSettings.cboTaxCodeNZ.Text
            ' True is passed as the string "True". When nothing matches in the table or drop-down,
            ' DoTransSalesTaxBy keeps a foreign address's non-taxable code, else falls back to the
            ' default taxable code. An empty result means the QB-does or PaySalesTax branch set nothing.
            Call DoTransSalesTaxBy(pAddObj, xOutTaxItem, TrvCode3, True, False, "")
            If TrvCode3 <> "" Then 'nothing found in table to correspond to empty category selection, as opposed to not found at all
                pLineObj.IsTaxable.setValue(True)
                On Error Resume Next
                pLineObj.SalesTaxCodeRef.FullName.setValue(TrvCode3)
                pLineObj.TaxCodeRef.FullName.setValue(TrvCode3)
                On Error GoTo ErrorHandler
            End If
        End If
        ' A non-empty value from input column 6 is written last, so it overrides every code set
        ' above.
        Call GetIfThereEither(TestTaxableValue, 6, False, frmSettings.cboCol, Nothing, False, False, "")
        If TestTaxableValue <> "" Then 'found it either by using localized heading with QB Country location, else using English Heading
            Call QBSetVal(pLineObj.SalesTaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
            Call QBSetVal(pLineObj.TaxCodeRef.FullName, TestTaxableValue, False, False, False, "")
        End If
        ' pWasSetOn receives Result here. The early Canadian exits skip this step.
        If Not IsNothing(pWasSetOn) Then pWasSetOn = Result

eTransLineSetTax:
        TransLineSetTax = True
        Call fnDebug("Trans Line Set Tax Exit " & Result & " " & TransLineSetTax, 5, False, True, True, False)
        Exit Function

ErrorHandler:
        ' Errors 438 and the other listed code resume at the next statement. Other errors give a
        ' Yes/No/Cancel report, and a Cancel result in retB shows a cancel message on the main
        ' form.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Trans Line Set Tax Err=" & Ern & " " & Erd
        Call fnDebug(Msg, 5, False, True, True, False)
        If MyTesting Then
            If Ern = ErrFunctionNotSupported438 Or Ern = -2147220725 Then Resume Next
            Stop
            If Ern = ErrFunctionNotSupported438 Or Ern = -2147220725 Then Resume Next
            Resume
        End If
        If Ern = ErrFunctionNotSupported438 Or Ern = -2147220725 Then Resume Next
        Msg = "The Special Process has failed" & vbCrLf & vbCrLf & Msg
        Call DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
        If retB = MsgBoxResult.Cancel Then frmMain.lblMsg.Text = "Operation Canceled (DSP2275)"
    End Function
    ''' <summary>
    ''' True when the item is found and its tax code exactly equals pZedCode, by default "Z". The
    ''' lookup also stores the item's index in the shared ThisItemNdx, which other code reads.
    ''' </summary>
    Public Function IsItCAZedTaxCode(ByRef pItem As String, Optional ByRef pZedCode As Object = "Z") As Boolean
        ThisItemNdx = GetThisItemNdx(pItem, "", True)
        If ThisItemNdx > -1 Then
            If ItemXTaxCodeAR(ThisItemNdx) = pZedCode Then IsItCAZedTaxCode = True
        End If
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Is It CA Zed Tax Code Err=" & Ern & " " & Erd
        Call fnDebug(Msg, 5, False, True, True, False)
        If MyTesting Then Stop : Resume
        Call DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
        If retB = MsgBoxResult.Cancel Then frmMain.lblMsg.Text = "Operation Canceled (DSP2275)"

    End Function

End Module
