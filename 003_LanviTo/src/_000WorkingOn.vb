Imports System.Data.OleDb
Imports MiscSupport
Imports LanviTo.Commondialogs
Imports LanviTo.aLanviToM.InFileType

''' <summary>
''' Column layout of the internal copier-billing record, the import headings, and the conversion of
''' one supplies-network row into that layout.
''' </summary>
Module _000WorkingOn
    '   CONTROL                   OLD                         NEW             NOTES
    '   Working On Specific Format / Report A

    '"DocNo", "InvoiceNumber", "SerialNo", "Manufacturer", "ModelNo", "Description", "REF Network_ID", "WO", "Coverage", "StartDate", "EndDate", "SF_Description", "AssetID", "Location", "InnerLoc"
    '"DocNo", "InvoiceNumber", "SerialNo", "Manufacturer", "ModelNo", "Description", "REF Network_ID", "WO", "Coverage", "StartDate", "EndDate", "SF_Description", "AssetID", "Location", "InnerLoc"

    '   General Settings
    '       "DocNo", "Invoice Number", "Bill Date", "MP Customer ID", "Customer Name", "Ship To Name", "Model Name", "Serial Number", "Third Party ID",
    '   FileSets    Begin (L), End (L), Adj (N), Usage (L), Include (N), Overage (L), CPC (L), Total (L)
    '   FileSets    Begin (R), End (R), Adj (N), Usage (R), Include (N), Overage (R), CPC (R), Total (R)
    '       "Asset Number", "Location",  "MP Device ID"
    '    Was address -   "address line 1", "address line 2", "address line 3", "City", "State", "Postal Code", "Zip Code", "Country"
    ' xxx --- Begin & End Page count vs Total Usage column do/don't actually match. 

    '>>>Make sure that sheets in both the Mono and Color are sorted the same - soe that the data in the same rows Match by Device ID
    Public SuppliersNetworkHeaderAR() As String = {"SN Invoice Number", "Bill Date", "MP Customer ID", "Customer Name", "Ship To Name", "Model Name", "Serial Number", "Third Party ID",
             "Asset Number", "Location", "MP Device ID", "Mono Beginning Page Count", "Mono Ending Page Count", "Mono Pages", "Mono Price Per Page", "Mono Extended Price", "Color Beginning Page Count", "Color Ending Page Count", "Color Pages", "Color Price Per Page", "Color Extended Price", "Division"}

    ' "serialnumber", "End-User", "Device Name/Model", "Meter", "contractid", "Meter Start Date", "Meter Start Count", "Meter End Date", "Meter End Count", "Volume", "Cost-per-page", " Total Price "
    Public AxessHeaderAR() As String = {"serialnumber", "End-User", "Device Name/Model", "Meter", "contractid", "Meter Start Date", "Meter Start Count", "Meter End Date", "Meter End Count", "Volume", "Cost-per-page", " Total Price "}

    '  ------------------------------------------------------------
    '   Organize

    Public xOrigFSetsCon As Integer = 5     ' This has to be a positive number
    ''' <summary>
    ''' Positions start at 1, so slot 0 of the output array is never filled.
    ''' </summary>
    Public xOrigFInvoiceNo As Integer = 1
    Public xOrigFCustomer As Integer = xOrigFInvoiceNo + 1
    Public xOrigFMake As Integer = xOrigFCustomer + 1
    Public xOrigFModel As Integer = xOrigFMake + 1
    Public xOrigFSerialNo As Integer = xOrigFModel + 1
    Public xOrigFContractID As Integer = xOrigFSerialNo + 1
    Public xOrigFContractType As Integer = xOrigFContractID + 1
    Public xOrigFMonth As Integer = xOrigFContractType + 1
    Public xOrigFYear As Integer = xOrigFMonth + 1
    Public xOrigFInvoicePeriodBegin As Integer = xOrigFYear + 1
    Public xOrigFInvoicePeriodEnd As Integer = xOrigFInvoicePeriodBegin + 1
    Public xOrigFBaseSvc As Integer = xOrigFInvoicePeriodEnd + 1
    Public xOrigFBaseSppl As Integer = xOrigFBaseSvc + 1
    Public xOrigFEntitlementCharge As Integer = xOrigFBaseSppl + 1
    Public xOrigFOtherChargeDescription As Integer = xOrigFEntitlementCharge + 1
    Public xOrigFOtherChargeAmount As Integer = xOrigFOtherChargeDescription + 1
    Public xOrigFMonoBeg As Integer = xOrigFOtherChargeAmount + 1
    Public xOrigFMonoEnd As Integer = xOrigFMonoBeg + 1
    Public xOrigFMonoAdj As Integer = xOrigFMonoEnd + 1
    Public xOrigFMonoUsage As Integer = xOrigFMonoAdj + 1
    Public xOrigFMonoInclude As Integer = xOrigFMonoUsage + 1
    Public xOrigFMonoOverage As Integer = xOrigFMonoInclude + 1
    ''' <summary>
    ''' Columns in one page-count set (Beg, End, Adj, Usage, Include, Overage): 22 - 17 + 1 = 6.
    ''' Each later set starts 6 columns after the previous one.
    ''' </summary>
    Public xOrigFNoInFileSetCon As Integer = xOrigFMonoOverage - xOrigFMonoBeg + 1
    Public xOrigFColorBeg As Integer = xOrigFMonoOverage + 1
    Public xOrigFColorEnd As Integer = xOrigFColorBeg + 1
    Public xOrigFColorAdj As Integer = xOrigFColorEnd + 1
    Public xOrigFColorUsage As Integer = xOrigFColorAdj + 1
    Public xOrigFColorInclude As Integer = xOrigFColorUsage + 1
    Public xOrigFColorOverage As Integer = xOrigFColorInclude + 1
    Public xOrigFMonoColor1Beg As Integer = xOrigFColorOverage + 1
    Public xOrigFMonoColor1End As Integer = xOrigFMonoColor1Beg + 1
    Public xOrigFMonoColor1Adj As Integer = xOrigFMonoColor1End + 1
    Public xOrigFMonoColor1Usage As Integer = xOrigFMonoColor1Adj + 1
    Public xOrigFMonoColor1Include As Integer = xOrigFMonoColor1Usage + 1
    Public xOrigFMonoColor1Overage As Integer = xOrigFMonoColor1Include + 1
    Public xOrigFColorLevel2Beg As Integer = xOrigFMonoColor1Overage + 1
    Public xOrigFColorLevel2End As Integer = xOrigFColorLevel2Beg + 1
    Public xOrigFColorLevel2Adj As Integer = xOrigFColorLevel2End + 1
    Public xOrigFColorLevel2Usage As Integer = xOrigFColorLevel2Adj + 1
    Public xOrigFColorLevel2Include As Integer = xOrigFColorLevel2Usage + 1
    Public xOrigFColorLevel2Overage As Integer = xOrigFColorLevel2Include + 1
    Public xOrigFColorLevel3Beg As Integer = xOrigFColorLevel2Overage + 1
    Public xOrigFColorLevel3End As Integer = xOrigFColorLevel3Beg + 1
    Public xOrigFColorLevel3Adj As Integer = xOrigFColorLevel3End + 1
    Public xOrigFColorLevel3Usage As Integer = xOrigFColorLevel3Adj + 1
    Public xOrigFColorLevel3Include As Integer = xOrigFColorLevel3Usage + 1
    Public xOrigFColorLevel3Overage As Integer = xOrigFColorLevel3Include + 1
    ''' <summary>
    ''' These En values are index sets of their own, not column positions. They reuse the numbers 0
    ''' to 5, so never use them to index TmpFOut.
    ''' </summary>
    Public xOrigFBaseEn As Integer = 0
    Public xOrigFUsageEn As Integer = 1
    Public xOrigFOverEn As Integer = 2
    Public xOrigFServEn As Integer = 3
    Public xOrigFSupEn As Integer = 4
    Public xOrigFWarEn As Integer = 5
    ''' <summary>
    ''' 0 to 4 follow the order of the five page-count sets above: Mono, Color, MonoColor1,
    ''' ColorLevel2, ColorLevel3.
    ''' </summary>
    Public xOrigFMonoEn As Integer = 0
    Public xOrigFColorEn As Integer = 1
    Public xOrigFColor1En As Integer = 2
    Public xOrigFColor2En As Integer = 3
    Public xOrigFColor3En As Integer = 4
    ''' <summary>
    ''' The per-set CPC columns (47 to 51) and Total columns (52 to 56) come after the last
    ''' page-count set (ColorLevel3, 41 to 46), in the same set order.
    ''' </summary>
    Public xOrigFMonoCPC As Integer = xOrigFColorLevel3Overage + 1  'xxx = new
    Public xOrigFColorCPC As Integer = xOrigFMonoCPC + 1    'xxx = new
    Public xOrigFMonoColor1CPC As Integer = xOrigFColorCPC + 1 'xxx = new
    Public xOrigFColorLevel2CPC As Integer = xOrigFMonoColor1CPC + 1   'xxx = new
    Public xOrigFColorLevel3CPC As Integer = xOrigFColorLevel2CPC + 1 'xxx = new
    Public xOrigFMonoTotal As Integer = xOrigFColorLevel3CPC + 1   'xxx = new
    Public xOrigFColorTotal As Integer = xOrigFMonoTotal + 1  'xxx = new
    Public xOrigFMonoColor1Total As Integer = xOrigFColorTotal + 1     'xxx = new
    Public xOrigFColorLevel2Total As Integer = xOrigFMonoColor1Total + 1       'xxx = new
    Public xOrigFColorLevel3Total As Integer = xOrigFColorLevel2Total + 1      'xxx = new
    Public xOrigFDeviceTotal As Integer = xOrigFColorLevel3Total + 1
    Public xOrigFAddress As Integer = xOrigFDeviceTotal + 1                        'xxx = new
    Public xOrigFSecondAddress As Integer = xOrigFAddress + 1                        'xxx = new
    Public xOrigFThirdAddress As Integer = xOrigFSecondAddress + 1                        'xxx = new
    Public xOrigFCity As Integer = xOrigFThirdAddress + 1                        'xxx = new
    Public xOrigFStateProvince As Integer = xOrigFCity + 1                        'xxx = new
    Public xOrigFZipPostal As Integer = xOrigFStateProvince + 1                        'xxx = new
    Public xOrigFCode As Integer = xOrigFZipPostal + 1                        'xxx = new
    Public xOrigFCountry As Integer = xOrigFCode + 1                        'xxx = new


    ' -------------------------------
    ' !!! WORKING (IN) ON SPECIFIC REPORT::
    Public ThisInFileType As InFileType = Xerox

    ' -------------------------------

    Public Function CopyToXeroxFormat(ByRef pFldsIn() As String, Optional ByRef pOutReason As String = "") As String()
        Dim TmpReason As String = ""
        Dim TmpFOut() As String = Nothing
        ' This gives 401 slots (0 to 400), far past the last column (Country = 65). Every column
        ' not copied below stays Nothing.
        ReDim TmpFOut(400)
        Dim TmpDateVal As Date

        pOutReason = ""

        Try
            ' This is set on every call, before the blank check, so a blank row sets it too.
            DoingMixFileTypes = True
            ' The row counts as blank only when every field is empty or Nothing. The result is
            ' then all Nothing.
            If Join(pFldsIn, "") = "" Then
                pOutReason = "Blank"
                Exit Try
            End If

            ' Every pgmF position below is read after this call. An index past the end of pFldsIn
            ' raises an error and falls to the Catch, leaving a partly filled array.
            SetForSuppliesNetwork()
            TmpFOut(xOrigFCustomer) = pFldsIn(pgmFCustomer)
            TmpFOut(xOrigFMonoBeg) = pFldsIn(pgmFMonoBeg)
            TmpFOut(xOrigFMonoEnd) = pFldsIn(pgmFMonoEnd)
            TmpFOut(xOrigFMonoUsage) = pFldsIn(pgmFMonoUsage)
            TmpFOut(xOrigFMonoCPC) = pFldsIn(pgmFMonoCPC)
            TmpFOut(xOrigFColorBeg) = pFldsIn(pgmFColorBeg)
            TmpFOut(xOrigFColorEnd) = pFldsIn(pgmFColorEnd)
            TmpFOut(xOrigFColorUsage) = pFldsIn(pgmFColorUsage)

            TmpFOut(xOrigFSerialNo) = pFldsIn(pgmFSerialNo)
            TmpFOut(xOrigFModel) = pFldsIn(pgmFModel)
            ' The raw date text is kept even when it cannot be parsed.
            TmpFOut(xOrigFInvoicePeriodEnd) = pFldsIn(pgmfDATE)

            ' Month and year are filled only on a successful parse, which follows the current
            ' culture. Otherwise both stay Nothing. Month 3 becomes "03", and the year is padded
            ' to four digits.
            If Date.TryParse(pFldsIn(pgmfDATE), TmpDateVal) Then
                TmpFOut(xOrigFMonth) = TmpDateVal.Month.ToString("00")
                TmpFOut(xOrigFYear) = TmpDateVal.Year.ToString("0000")
            End If

            TmpReason = ""
            ' SetFor3Tier reports through its own reason, which is copied into pOutReason.
            SetFor3Tier(TmpReason)
            If TmpReason <> "" Then pOutReason = TmpReason

        Catch ex As Exception
            pOutReason = "Reset For Xerox Err = " & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            ' This breaks into the debugger only while MyTesting is on, before the error is
            ' reported.
            If MyTesting Then Stop
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
        ' The array was sized before the Try, so the length is always 401. A blank or failed row
        ' still returns a full array, and only pOutReason tells the caller it failed.
        fnDebug("Reset for Xerox Exit Len = " & TmpFOut.Length & ", Reason=" & pOutReason, 5, False, True, True, False)
        Return TmpFOut
    End Function

    Public Function xOrigForXerox(Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""

    End Function

End Module
