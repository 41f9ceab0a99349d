Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills pOutPriceDblAR with this device's prices and returns True when they are usable. Prices
    ''' come either from the markup boxes applied to pFilePriceDblAR or from the one customer-items
    ''' row for pSerialNo. On False, pOutReason holds the cause, which is also shown in lblMsg on
    ''' most paths.
    ''' </summary>
    Private Function GetPrices(ByVal pCust As String, ByVal pDevice As String, ByVal pFilePriceDblAR() As Double, _
                               ByRef pOutPriceDblAR() As Double, _
                               Optional ByVal pSerialNo As String = "", _
                               Optional ByVal pInvoiceBeginDateStr As String = "", _
                               Optional ByVal pInvoiceEndingDateStr As String = "", _
                               Optional ByVal pStartNdx As Short = 0, _
                               Optional ByVal pEndNdx As Short = -4, _
                               Optional ByRef pOutCustName As String = "", _
                               Optional ByRef pOutCustListID As String = "", _
                               Optional ByRef pOutFreqReadingsAR() As String = Nothing, _
                               Optional ByRef pOutReason As String = ""
                               ) As Boolean
        '****************************************************************************************************************************
        'Get the prices for this device at this location
        '    Get Prices from the Customer Items table
        '    Each device at a location may have a different price (each device has its own contract for the location)
        '        
        '    Database Prices
        '        BaseAmt=Device base price aka lease price
        '        MonoOverPrice=Mono cost per sheet
        '        ColorOverPrice=Color cost per sheet (all 3 colors)
        '        Color1OverPrice=Color 1 cost per sheet
        '        Color2OverPrice=Color 2 cost per sheet
        '        Color3OverPrice=Color 3 cost per sheet
        '        LeaseAmt=Lease Price (different location accounts are based on lease price
        '    pcs = 0  mono click charge
        '    pcs = 1  color
        '    pcs = 2  color1
        '    pcs = 3  color2
        '    pcs = 4  color3
        '    pcs = 5  Base price
        '    pcs = 9  Markup from Leasemdb LeaseAmt price vs Base amt
        '    6-10 reserved for per page markup
        '    11-15 reserved for per page base price
        '    6-15 reserved for leases
        '    NOTE: ROW 0 IS THE COLLECTION AND THE RESULTS ARE IN ROW 1
        'For the frequently avaialable include qty as reading basis, we need to extract multiple reading qtys which are NOT used for prices here
        'there is a progam variable pgmfMonoInclReadQty for each
        '    FreqReadBasisMono
        '    FreqReadBasisColor1
        '    FreqReadBasisColor2
        '    FreqReadBasisColor3
        'They are picked in GetSheetsBilled and processed in DoMultiSheetsIfAny
        'RETURN True/False

        Dim ResultsOK As Boolean = False
        Dim x As Integer
        Dim TextS As String = ""
        Dim PerField As String = ""
        Dim TheMissingFields As String = ""
        Dim TotalField As String = ""
        Dim XSeries As String = ""
        Dim TheDayOnInvoice As String = ""
        Dim TheDetailDateStr As String = ""
        Dim TheDetailAmtStr As String = ""

        Dim pcs As Short = pEndNdx
        Dim FileNm, FieldNm As String
        Dim objAns As Object = Nothing
        Dim OpenTheDB As Boolean
        Dim TheDateStr As String

        Try
            '***************************************************************************************************
            'Invoice FROM DB Stuff
            ThePeriodBeginStr = ""
            ThePeriodEndStr = ""
            '***************************************************************************************************
            'InvoiceAsBusinessStuff
            ReDim InclQtyStrAR(0 To 5)
            ' Always 11 slots: 0 to 4 click charges, 5 base, 9 lease. The caller's array is
            ' replaced, not kept.
            ReDim pOutPriceDblAR(0 To 10) 'A9 A10 reserved per page lease and base

            'changed PV from  3048 to 4486
            If pcs < 0 Then pcs = UBound(pFilePriceDblAR)
            pOutReason = ""
            ' Cleared before either path, so a failed or markup lookup never returns the previous
            ' device's location.
            TheLocID = ""
            If optPriceMarkup.Checked Then 'Mark up selected
                For x = pStartNdx To pcs 'for pcs = 0 to 5

                    ' Slots with no markup text box stay 0.
                    If x >= txtPriceMarkupListOf.Count Then Exit For
                    TextS = txtPriceMarkupListOf(x).Text

                    If TextS.EndsWith("%") Then
                        TextS = Strings.Left(TextS, Len(TextS) - 1)
                        D = Val(TextS) / 100
                    Else
                        D = Val(TextS)
                    End If
                    ' The base box decides the mode for every line. With "%" on the base, price =
                    ' file price × (1 + D), rounded to 5 places: 0.0125 with "5%" gives 0.0125 ×
                    ' 1.05 = 0.013125, and a plain "0.25" counts as 25%. Without "%" on the base,
                    ' D is added as an amount, so "5%" adds 0.05.
                    If Me.txtPriceMarkupBase.Text.EndsWith("%") Then

                        D2 = pFilePriceDblAR(x) 'Base value
                        pOutPriceDblAR(x) = Math.Round(D2 * (1 + D), 5) 'Lease - is + D (5%)
                        D3 = pOutPriceDblAR(x)

                        x = x 'testing stop
                    Else
                        pOutPriceDblAR(x) = pFilePriceDblAR(x) + D 'Lease
                    End If
                Next x

                ' The markup path returns True without reading the table. Included quantities,
                ' last readings, custom fields and contract dates are not filled here, and LocID
                ' stays empty.
                ResultsOK = True
                Exit Try
            End If

            OpenTheDB = False
            ' Any source other than Excel opens the database on every call. Excel through the
            ' interface opens it only while dtCustomers is Nothing. Excel without the interface
            ' opens it only when ODBCCon is missing or closed.
            If Not optDBExcel.Checked OrElse (chkDBUseExcelInterface.Checked AndAlso dtCustomers Is Nothing) Then OpenTheDB = True _
                Else If Not optDBExcel.Checked OrElse (chkDBUseExcelInterface.Checked AndAlso dtCustomers IsNot Nothing) Then OpenTheDB = False _
                Else If ODBCCon Is Nothing OrElse ODBCCon.State = ConnectionState.Closed Then OpenTheDB = True
            If OpenTheDB Then
                lblMsg.Text = "Opening database "
                If Not ODBCm.ODBCOpenDB(ODBCCon, ODBCConnString, ODBCRSCustomerItems, 2, False, pOutReason) Then
                    lblMsg.Text = pOutReason
                    Exit Try
                End If
            End If

            ' Makes sure a link-by choice is selected. Setting index 0 throws if the combo has no
            ' items.
            If cboCustomerLinkBy.Text = "" Then cboCustomerLinkBy.SelectedIndex = 0

            If TextS = "" Then TextS = ODBCm.DBWildCard

            TheDateStr = "" 'need to add waht the user put in or used
            ' Item 17 means ignore contract dates. Otherwise the invoice end date must fall
            ' between DateEffective and DateEnd inclusive. The #...# literals need a date string
            ' the database can parse, so the filter is only added when IsDate passes.
            If IsDate(pInvoiceEndingDateStr) AndAlso Not lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceDontUseContractDatesEn) Then 'ignore contract dates
                TheDateStr = " AND #" & pInvoiceEndingDateStr & "# >= DateEffective AND #" & pInvoiceEndingDateStr & "# <= DateEnd  "
            End If

            'we pass teh device price here
            SQLString = "SELECT * FROM " & ODBCm.DBTabNameCustomerItems &
                         " WHERE SerialNo='" & Replace(pSerialNo, "'", "''") & "' " & TheDateStr

            fnDebug("Get Prices SQL=" & SQLString, 5, False, True, True, False)
            ' A "Not Found" result is not fatal here. The empty-result checks below report it with
            ' a clearer message.
            If Not ODBCm.ODBCSQLExec(ODBCCon, SQLString, -1, ODBCRSCustomerItems, 2, -1, True, pOutReason) Then
                If Not pOutReason.Contains("Not Found") Then
                    lblMsg.Text = pOutReason
                    Exit Try
                End If
            End If

            If ODBCRSCustomerItems Is Nothing AndAlso drCustomerItemsCurrent Is Nothing Then
                pOutReason &= "Customer Items is nothing getting prices in the " & ODBCm.DBTabNameCustomerItems &
                                " table cust=" & pCust & " device=" & pDevice
                pOutReason = "No Price records returned " & pOutReason
                lblMsg.Text = pOutReason
                Exit Try
            End If

            If (ODBCRSCustomerItems IsNot Nothing AndAlso ODBCRSCustomerItems.RecordCount = 0) OrElse
            (drCustomerItemsAR IsNot Nothing AndAlso drCustomerItemsAR.Length = 0) Then 'No reading table entries
                ' With a date filter, an empty result may only mean the contract period does not
                ' cover the invoice date, so the message says so.
                If TheDateStr <> "" Then
                    pOutReason = "No Price Records found in " & ODBCm.DBTabNameCustomerItems &
                    " table (it may be the contract dates " &
                    Replace(TheDateStr, "AND", "") & " " &
                    pOutReason
                Else
                    pOutReason = "No Price Records found in " & ODBCm.DBTabNameCustomerItems &
                   " table " &
                   pOutReason
                End If
                lblMsg.Text = pOutReason
                Exit Try
            End If
            ' The recordset is rejected for several rows only when a date filter was applied,
            ' while the DataRow array is rejected for any count above one. Unfiltered recordsets
            ' with several rows go on, and the values come from the current row.
            If (TheDateStr <> "" AndAlso ODBCRSCustomerItems IsNot Nothing AndAlso ODBCRSCustomerItems.RecordCount > 1) OrElse
            (drCustomerItemsAR IsNot Nothing AndAlso drCustomerItemsAR.Length > 1) Then
                pOutReason = "Multiple price records found " &
                        pOutReason
                lblMsg.Text = pOutReason
                Exit Try
            End If

            ' The optional columns are tested against this list, so without it the lookup cannot
            ' go on. It is loaded from the first price lookup's columns, as the pools load theirs.
            If CustomerItemsFieldsNdx <= 0 Then DBLoadNamesIntoArray(ODBCRSCustomerItems, CustomerItemsFieldNmsAR, dtCustomerItems, CustomerItemsFieldsNdx, "")
            If CustomerItemsFieldNmsAR Is Nothing Then
                pOutReason = "CustomerItemsFieldNmsAR is nothing "
                Exit Try
            End If

            '    pcs = 5 base (do this first)
            '    pcs = 0  mono click charge
            '    pcs = 1  color
            objAns = Nothing
            ' BaseAmt is read first, into slot 5. A DBNull value leaves 0.
            objAns = DBGetIfThere("BaseAmt", ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, pOutReason)
            pOutPriceDblAR(5) = 0
            If Not IsDBNull(objAns) Then pOutPriceDblAR(5) = Val(DBCleanFld(objAns, False))

            FieldNm = "LeaseAmt"
            FileNm = ODBCm.DBTabNameCustomerItems
            pOutPriceDblAR(9) = 0
            If IsInAR(FieldNm, CustomerItemsFieldNmsAR, True, -3, -3, TheMissingFields) Then 'as of 7-25-2012 not there yet 
                objAns = Nothing
                objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, pOutReason)
                If Not IsDBNull(objAns) Then pOutPriceDblAR(9) = Val(DBCleanFld(objAns, False))
            End If

            objAns = Nothing
            FieldNm = "MonoOverPrice"
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, pOutReason)
            pOutPriceDblAR(0) = 0
            If Not IsDBNull(objAns) Then pOutPriceDblAR(0) = Val(DBCleanFld(objAns, False))

            objAns = Nothing
            FieldNm = "ColorOverPrice"
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, pOutReason)
            pOutPriceDblAR(1) = 0
            If Not IsDBNull(objAns) Then pOutPriceDblAR(1) = Val(DBCleanFld(objAns, False))

            objAns = Nothing
            FieldNm = "Color1OverPrice"
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, pOutReason)
            pOutPriceDblAR(2) = 0
            If Not IsDBNull(objAns) Then pOutPriceDblAR(2) = Val(DBCleanFld(objAns, False))

            objAns = Nothing
            FieldNm = "Color2OverPrice"
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, pOutReason)
            pOutPriceDblAR(3) = 0
            If Not IsDBNull(objAns) Then pOutPriceDblAR(3) = Val(DBCleanFld(objAns, False))

            objAns = Nothing
            FieldNm = "Color3OverPrice"
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, pOutReason)
            pOutPriceDblAR(4) = 0
            If Not IsDBNull(objAns) Then pOutPriceDblAR(4) = Val(DBCleanFld(objAns, False))

            ' The slots follow the price order, mono, color, color1, color2, color3, in 0 to 4.
            ' Slot 5 is left empty.
            ReDim pOutFreqReadingsAR(0 To 5)
            x = 0
            'have Mon last bill (NOT USED FOR ANYTHING)
            FieldNm = "MonoLastBilledReading"
            ' Missing-column messages go to TheMissingFields, so an absent optional column never
            ' becomes the failure reason.
            TextS = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            pOutFreqReadingsAR(x) = TextS
            x = x + 1

            FieldNm = "ColorLastBilledReading"
            TextS = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            pOutFreqReadingsAR(x) = TextS
            x = x + 1

            FieldNm = "Color1LastBilledReading"
            TextS = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            pOutFreqReadingsAR(x) = TextS
            x = x + 1

            FieldNm = "Color2LastBilledReading"
            TextS = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            pOutFreqReadingsAR(x) = TextS
            x = x + 1

            FieldNm = "Color3LastBilledReading"
            TextS = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            pOutFreqReadingsAR(x) = TextS
            x = x + 1

            'NEED LATER '' AND CUSTOMER EXTERNAL NAME AND LINK 
            FieldNm = "CustExtLink"
            ' pOutCustName is filled only when the CustExtLink column exists. Otherwise it keeps
            ' what the caller passed.
            If IsInAR(FieldNm, CustomerItemsFieldNmsAR, True, -3, -3, TheMissingFields) Then 'as of 7-25-2012 not there yet 
                objAns = Nothing
                objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, pOutReason)
                pOutCustName = ""
                If Not IsDBNull(objAns) Then pOutCustName = DBCleanFld(objAns, False)
            End If

            FieldNm = "CustExternalName"
            objAns = Nothing
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            pOutCustListID = ""
            If Not IsDBNull(objAns) Then pOutCustListID = DBCleanFld(objAns, False)

            ' Starts at -1 so that the first increment lands on slot 0. Included quantities use
            ' the same 0 to 4 order as the prices, and slot 5 stays empty.
            x = -1

            FieldNm = "MonoInclQty"
            objAns = Nothing
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            x += 1
            ' Each slot is reset to "" first, so a DBNull value leaves "" and not the value from
            ' the previous device.
            InclQtyStrAR(x) = ""
            If Not IsDBNull(objAns) Then InclQtyStrAR(x) = DBCleanFld(objAns, False)

            FieldNm = "ColorInclQty"
            objAns = Nothing
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            x += 1
            InclQtyStrAR(x) = ""
            If Not IsDBNull(objAns) Then InclQtyStrAR(x) = DBCleanFld(objAns, False)

            FieldNm = "Color1InclQty"
            objAns = Nothing
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            x += 1
            InclQtyStrAR(x) = ""
            If Not IsDBNull(objAns) Then InclQtyStrAR(x) = DBCleanFld(objAns, False)

            FieldNm = "Color2InclQty"
            objAns = Nothing
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            x += 1
            InclQtyStrAR(x) = ""
            If Not IsDBNull(objAns) Then InclQtyStrAR(x) = DBCleanFld(objAns, False)

            FieldNm = "Color3InclQty"
            objAns = Nothing
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            x += 1
            InclQtyStrAR(x) = ""
            If Not IsDBNull(objAns) Then InclQtyStrAR(x) = DBCleanFld(objAns, False)

            FieldNm = "LocID"
            'want to pick the first iD and also 'then validate lese/LocID/Device IN LEASES TABLE
            TheLocID = ""

            ' Assessment files keep the location under "Location", not "LocID".
            If optFileTypeAccessment.Checked Then FieldNm = "Location"


            If thisPV >= 7 Then
                If IsInAR(FieldNm, CustomerItemsFieldNmsAR, True, -3, -3, TheMissingFields) Then 'as of 7-25-2012 not there yet
                    objAns = Nothing
                    objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
                    If Not IsDBNull(objAns) Then TheLocID = DBCleanFld(objAns, False)
                End If
            End If

            ' A non-empty LocID from the current file record wins over the table value.
            CommonHeadingsM.GetFldIfThere(TextS, pgmfLocID, False, 0, Nothing, False)
            If TextS <> "" Then TheLocID = TextS

            ' CustomField1 to CustomField3 go to slots 0 to 2. A slot stays Nothing when its
            ' column is absent or DBNull.
            ReDim TheCFAR(0 To 2)

            'PAs of 2016 vb.net  Lates tversion of Office 365 or check version  PV 7000
            'Customfields are

            '    LocIDI already captured
            '    LeaseNo
            '    Department
            '    TaskID
            '    RoomNo
            If thisPV >= 7 Then 'lease no error pv-6500 5/16/2012 PV=> 50000
                For x = 0 To TheCFAR.Length - 1
                    FieldNm = "CustomField" & CStr(x + 1)

                    If IsInAR(FieldNm, CustomerItemsFieldNmsAR, True, -3, -3, TheMissingFields) Then 'as of 7-25-2012 not there yet

                        objAns = Nothing
                        objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
                        If Not IsDBNull(objAns) Then TheCFAR(x) = DBCleanFld(objAns, False)
                    End If
                Next x
            End If

            FieldNm = "DeviceNo"
            TheDeviceNo = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)

            'Now pick up the invoice dates and set the invoice begin and end dates 
            'We set this AFTER teh display becuase it might have changed
            'The order does or does not matter if the user has expired  the contract date
            'This should have already been firguted at the customer level.
            'BE SURE TO SET IT the next timein the record processing
            TheContractDateEffective = DateNil
            ' The contract dates are reset on every call so that a device without dates does not
            ' carry over the previous device's dates.
            TheContractDateEnd = DateNil

            objAns = Nothing
            FieldNm = "DateEffective"
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            TheContractDateEffective = DateNil
            ' Empty or DBNull dates leave DateNil, which the renewal check below treats as
            ' missing.
            If Not IsDBNull(objAns) AndAlso objAns <> "" Then _
               TheContractDateEffective = DBCleanFld(objAns, False)

            objAns = Nothing
            FieldNm = "DateEnd"
            objAns = DBGetIfThere(FieldNm, ODBCRSCustomerItems, drCustomerItemsCurrent, "", True, False, True, TheMissingFields)
            TheContractDateEnd = DateNil
            If Not IsDBNull(objAns) AndAlso objAns <> "" Then _
               TheContractDateEnd = DBCleanFld(objAns, False)

            'Must have invoice dates 
            CommonHeadingsM.GetFldIfThere(ThePeriodBeginStr, pgmFInvoicePeriodBegin, False, 0, Nothing, False) 'Invoice begin
            CommonHeadingsM.GetFldIfThere(ThePeriodEndStr, pgmFInvoicePeriodEnd, False, 0, Nothing, False) 'Invoice Ending
            'On prices the dates should have been messe dup
            If ThePeriodBeginStr = "" Then ThePeriodBeginStr = ThePeriodBeginSavedStr
            If ThePeriodEndStr = "" Then ThePeriodEndStr = ThePeriodEndSavedStr
            ' The renewal proration runs only for a renewal with a valid invoice end date and
            ' contract dates not ignored.
            If ItIsWasRenewal AndAlso IsDate(pInvoiceEndingDateStr) AndAlso Not lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceDontUseContractDatesEn) Then ' that is GETTING PRICE
                If TheContractDateEffective = DateNil Then pOutReason = "Contract Effectve date is missing "
                If TheContractDateEnd = DateNil Then pOutReason &= "Contract end date is missing "
                ' A missing contract date ends the lookup with False after the warning.
                If TheContractDateEffective = DateNil OrElse TheContractDateEnd = DateNil Then
                    pOutReason &= " for customer " & pCust & " ser=" & pSerialNo & " device=" & pDevice
                    DoErrorsNoReturnCancelStop(pOutReason, "WARNING" & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNo, 7, False, False, True, False)
                    Exit Try
                    ' http://msdn.microsoft.com/en-us/library/eekd9k97.aspx  VbMsgBoxResult Enumeration
                End If

                CommonHeadingsM.GetFldIfThere(ThePeriodBeginStr, pgmFInvoicePeriodBegin, False, 0, Nothing, False) 'Invoice begin
                CommonHeadingsM.GetFldIfThere(ThePeriodEndStr, pgmFInvoicePeriodEnd, False, 0, Nothing, False) 'Invoice Ending
                If ThePeriodBeginStr = "" Then ThePeriodBeginStr = ThePeriodBeginSavedStr
                If ThePeriodEndStr = "" Then ThePeriodEndStr = ThePeriodEndSavedStr
                Dim CurrentBillingEndDate As Date

                ' CDate throws on a non-date period string. The Catch below then reports it and
                ' the result is False.
                CurrentBillingEndDate = CDate(ThePeriodEndStr)

                WhereAT = "Get Prices - Renewal get pc "
                ' CalculatePCinMonth may change the price slots in place.
                If Not CalculatePCinMonth(CurrentBillingEndDate, CDate(ThePeriodBeginStr), CDate(ThePeriodEndStr),
                                           TheContractDateEffective, TheContractDateEnd, pOutPriceDblAR, pOutReason) Then
                    WhereAT = "Get Prices - Renewal get pc failed "
                    ' A failed proration stops the lookup only when retB is 2. Otherwise the
                    ' prices are returned as they stand and the result is True.
                    If retB = vbCancel Then Exit Try
                Else
                    WhereAT = "Get Prices - Renewal get pc returned "
                End If
            End If 'If ItIsWasRenewal Then

            ResultsOK = True
        Catch ex As Exception
            'MsgBox() Need routine for this 
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Get Prices Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim StackTail As String = Strings.Right(ex.StackTrace, 20) 'Use only for testing ! Production,  for error localization in code when notified by the user
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason,
                             "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False) 'need to refire prices
        End Try
        ' Runs on success and on failure. The log shows two decimals, but the returned prices keep
        ' up to 5.
        TextS = " no prices"
        If pOutPriceDblAR IsNot Nothing Then
            ReDim sAR(0 To pOutPriceDblAR.Length - 1) 'CommonM.sAR() so have a shared sting array
            For x = 0 To sAR.Length - 1
                sAR(x) = pOutPriceDblAR(x).ToString("0.00")
            Next
            TextS = " prices=" & Join(sAR, "|")
        End If
        fnDebug("Get Prices Exit " & ResultsOK & " " & pOutReason & " Loc=" & TheLocID, 5, False, True, True, False)
        Return ResultsOK

    End Function

End Class
