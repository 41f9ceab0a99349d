Imports System.Xml.Linq
Imports LanviTo

' The desktop company (connect, invoice post, back-out) through qbCommon, as the program
' drives it, against a company store file seeded with one customer, one service item and an
' income account.
<Collection("ProgramState")>
Public Class DesktopCompanyTests
  Implements IClassFixture(Of DesktopCompanyTests.WorkFolder), IDisposable

  ' The program's working folder (error log) for the whole class: the log's path is kept once set.
  Public Class WorkFolder
    Implements IDisposable
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "lvt-qbd-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly SavedProdPath As String = OSCommon.ProdPath
    Public Sub New()
      Directory.CreateDirectory(Dir)
      ErrorMsgProcessing.CloseErrLog()
      CommonM.TheErrFn = ""
      OSCommon.ProdPath = Dir & Path.DirectorySeparatorChar
    End Sub
    ' The log stays open, as in the program, so a later error is written rather than announced.
    Public Sub Dispose() Implements IDisposable.Dispose
      OSCommon.ProdPath = SavedProdPath
      Directory.Delete(Dir, True)
    End Sub
  End Class

  Private ReadOnly Dir As String
  Private ReadOnly CompanyFile As String

  Public Sub New(ByVal pWork As WorkFolder)
    Dir = Path.Combine(pWork.Dir, Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(Dir)
    CompanyFile = Path.Combine(Dir, "Harbor Office Supply.qbw")
    File.WriteAllText(CompanyFile,
      "<QBCompany>" &
      "<CompanyRet><CompanyName>Harbor Office Supply</CompanyName></CompanyRet>" &
      "<AccountRet><Name>Copier Income</Name><AccountType>atIncome</AccountType></AccountRet>" &
      "<CustomerRet><Name>Bayside Dental</Name><BillAddress><Addr1>4 Pier Rd</Addr1></BillAddress></CustomerRet>" &
      "<ItemServiceRet><Name>Copies</Name><ORSalesPurchase><SalesOrPurchase><AccountRef><FullName>Copier Income</FullName></AccountRef></SalesOrPurchase></ORSalesPurchase></ItemServiceRet>" &
      "</QBCompany>")
    QBCommonBoth.QBOpened = False
    qbCommon.QBCountry = "US"
    QBCommonBoth.DoingQBOE = False
    ' As the import sets up: counters dimmed, the error log open in the working folder, and
    ' "Stop on: None" so a rejected request is logged rather than asked about.
    ReDim CommonM.TheCountsAR(20)
    ErrorMsgProcessing.OpenErrLog("APPEND", True, True, "")
    aLanviToM.FormMain.optStopOnNone.Checked = True
    aLanviToM.FormSettingsBase.txtMaxDecPrice.Text = "4"
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    qbCommon.QBClose()
    Directory.Delete(Dir, True)
  End Sub

  ' As the program's list loading does right after the company is opened.
  Private Shared Sub OpenCompany(ByVal pFile As String)
    Assert.True(qbCommon.QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, pFile, ""))
    qbCommon.CheckCustomerBounds(True, 100, 100, -4, "")
    qbCommon.CheckItemXBounds(True, 0, 1000, -33)
  End Sub

  Private Function StoreRecords(ByVal pName As String) As List(Of XElement)
    Return XDocument.Load(CompanyFile).Root.Elements(pName).ToList()
  End Function

  ' Records a test needs on top of the seeded company, written before the company is opened.
  Private Sub AddToStore(ByVal ParamArray pRecords As XElement())
    Dim doc As XDocument = XDocument.Load(CompanyFile)
    doc.Root.Add(pRecords)
    doc.Save(CompanyFile)
  End Sub

  <Fact>
  Public Sub OpenReadsCompanyThenInvoiceIsPostedAndBackedOut()
    OpenCompany(CompanyFile)
    Assert.Equal("Harbor Office Supply", QBCommonBoth.QBCompanyName)
    Assert.False(QBCommonBoth.IsSampleCompany)

    Dim found As Object = Nothing
    Assert.True(qbCommon.CustomerQuerySub(found, "Bayside Dental"))
    Assert.Equal("Bayside Dental", found.FullName.GetValue)

    Assert.True(qbCommon.InvoiceAddSub("Bayside Dental", "2025-03-31", "March meter read"))
    Assert.True(qbCommon.InvoiceLineAddSub("Bayside Dental", pItem:="Copies", pQty:="1200", pPrice:="0.015", pDesc:="B/W copies", pDoTax:=False))
    Dim txnId As String = "", retObj As Object = Nothing, reason As String = ""
    Assert.True(qbCommon.qbDoRequest("Invoice", False, Nothing, Nothing, True, False, Nothing, False, "", txnId, "", False, retObj, reason), reason)
    Assert.Equal(18.0, CDbl(retObj.Subtotal.GetValue))
    Dim inv As XElement = StoreRecords("InvoiceRet").Single()
    Assert.Equal(txnId, inv.Element("TxnID").Value)
    Assert.Equal("Bayside Dental", inv.Element("CustomerRef").Element("FullName").Value)

    Assert.True(qbCommon.TxnDelSub(txnId, qbCommonQBOV3.ENTxnDelType.tdtInvoice, Nothing))
    Assert.Empty(StoreRecords("InvoiceRet"))
  End Sub

  <Fact>
  Public Sub InvoiceForCustomerNotInCompanyIsRefused()
    OpenCompany(CompanyFile)
    Dim found As Object = Nothing
    Assert.False(qbCommon.CustomerQuerySub(found, "Nobody Inc"))

    Assert.True(qbCommon.InvoiceAddSub("Nobody Inc", "2025-03-31"))
    Assert.True(qbCommon.InvoiceLineAddSub("Nobody Inc", pItem:="Copies", pQty:="10", pPrice:="1", pDoTax:=False))
    Dim reason As String = ""
    Assert.False(qbCommon.qbDoRequest("Invoice", False, Nothing, Nothing, True, False, Nothing, False, "", "", "", False, Nothing, reason))
    Assert.Equal(3140, QBCommonBoth.StatusCode)
    Assert.Empty(StoreRecords("InvoiceRet"))
  End Sub

  ' As the vendor import adds a vendor: the terms it is given go with it and its ListID comes back.
  <Fact>
  Public Sub VendorIsAddedWithItsTermsAndItsListIDComesBack()
    AddToStore(<StandardTermsRet><Name>Net 30</Name><StdDueDays>30</StdDueDays></StandardTermsRet>)
    OpenCompany(CompanyFile)
    Dim listId As String = ""
    Assert.True(qbCommon.VendorAddSub("Harbor Toner Co", Nothing, Nothing, "Net 30", pOutListID:=listId))
    Dim vendor As XElement = StoreRecords("VendorRet").Single()
    Assert.Equal("Net 30", vendor.Element("TermsRef").Element("FullName").Value)
    Assert.Equal(vendor.Element("ListID").Value, listId)
  End Sub

  ' A missing payee added as a vendor, with the address of the check that named it: the vendor
  ' keeps that address's first line.
  <Fact>
  Public Sub VendorAddedFromAnAddressKeepsItsFirstLine()
    OpenCompany(CompanyFile)
    Dim chk As Object = New Interop.QBFC16.QBSessionManagerClass().CreateMsgSetRequest("US", 16, 0).AppendCheckAddRq()
    chk.Address.Addr1.SetValue("9 Quay St") : chk.Address.City.SetValue("Bayport")
    Dim s As frmSettings = LanviTo.My.MyProject.Forms.frmSettings
    CommonM.Ern = 0
    Try
      s.optAddIfErrVendor.Checked = True
      Assert.True(qbCommon.AddTheName("Harbor Toner Co", chk))
    Finally
      s.optAddIfErrNone.Checked = True
    End Try
    Dim addr As XElement = StoreRecords("VendorRet").Single().Element("VendorAddress")
    Assert.Equal({"9 Quay St", "Bayport"}, {addr.Element("Addr1").Value, addr.Element("City").Value})
  End Sub

  ' As the payroll item list is loaded for its drop-down: every wage item, active or not.
  <Fact>
  Public Sub PayrollWageItemsAreLoadedActiveAndInactive()
    AddToStore(<PayrollItemWageRet><Name>Hourly Regular</Name><WageType>wtHourly</WageType></PayrollItemWageRet>,
               <PayrollItemWageRet><Name>Old Salary</Name><IsActive>false</IsActive><WageType>wtSalary</WageType></PayrollItemWageRet>)
    OpenCompany(CompanyFile)
    Assert.True(qbCommon.PayrollItemWageQuerySub())
    Dim names As New List(Of String)
    For Each wage As Object In qbCommon.PayrollItemWageCol
      names.Add(CStr(wage.Name.GetValue))
    Next
    Assert.Equal({"Hourly Regular", "Old Salary"}, names)
  End Sub

  ' A unit of measure set asked for by name: only that set is read into the rows.
  <Fact>
  Public Sub UnitOfMeasureSetIsFoundByItsName()
    AddToStore(<UnitOfMeasureSetRet><Name>Weight</Name><UnitOfMeasureType>uomtOther</UnitOfMeasureType><BaseUnit><Name>pound</Name><Abbreviation>lb</Abbreviation></BaseUnit></UnitOfMeasureSetRet>,
               <UnitOfMeasureSetRet><Name>Length</Name><UnitOfMeasureType>uomtLength</UnitOfMeasureType><BaseUnit><Name>foot</Name><Abbreviation>ft</Abbreviation></BaseUnit></UnitOfMeasureSetRet>)
    OpenCompany(CompanyFile)
    qbCommon.CheckUOMBounds(True, 100, 1000)
    Assert.True(qbCommon.UnitOfMeasureQuerySub("Length"))
    Assert.Equal(1, qbCommon.UOMNdx)
    Assert.Equal("Length", qbCommon.UOMSetNameAR(0))
  End Sub

  ' Two sets with the same base unit: the unit asked for within a set comes from that set's row.
  <Fact>
  Public Sub UnitOfMeasureIsFoundInTheSetNamed()
    AddToStore(<UnitOfMeasureSetRet><Name>Toner</Name><UnitOfMeasureType>uomtCount</UnitOfMeasureType><BaseUnit><Name>each</Name><Abbreviation>ea</Abbreviation></BaseUnit></UnitOfMeasureSetRet>,
               <UnitOfMeasureSetRet><Name>Paper</Name><UnitOfMeasureType>uomtCount</UnitOfMeasureType><BaseUnit><Name>each</Name><Abbreviation>ea</Abbreviation></BaseUnit></UnitOfMeasureSetRet>)
    OpenCompany(CompanyFile)
    qbCommon.CheckUOMBounds(True, 100, 1000)
    Assert.True(qbCommon.UnitOfMeasureQuerySub())
    Dim row As Integer = qbCommon.UOMFind("ea", "Toner")
    Assert.Equal("Toner", qbCommon.UOMSetNameAR(row))
  End Sub

  ' A set with a related unit read together with a set without: each set's unit is found.
  <Fact>
  Public Sub UnitOfMeasureIsFoundInSetsWithAndWithoutRelatedUnits()
    AddToStore(<UnitOfMeasureSetRet><Name>Paper</Name><UnitOfMeasureType>uomtCount</UnitOfMeasureType><BaseUnit><Name>sheet</Name><Abbreviation>sh</Abbreviation></BaseUnit>
                 <RelatedUnitList><RelatedUnit><Name>ream</Name><Abbreviation>rm</Abbreviation><ConversionRatio>500</ConversionRatio><Type>Count</Type></RelatedUnit></RelatedUnitList></UnitOfMeasureSetRet>,
               <UnitOfMeasureSetRet><Name>Toner</Name><UnitOfMeasureType>uomtCount</UnitOfMeasureType><BaseUnit><Name>each</Name><Abbreviation>ea</Abbreviation></BaseUnit></UnitOfMeasureSetRet>)
    OpenCompany(CompanyFile)
    qbCommon.CheckUOMBounds(True, 100, 1000)
    Assert.True(qbCommon.UnitOfMeasureQuerySub())
    Assert.Equal(500.0, qbCommon.UOMGetConvByRelName("rm", "Paper"))
    Assert.Equal("Toner", qbCommon.UOMSetNameAR(qbCommon.UOMFind("ea", "Toner")))
  End Sub

  ' Settings' taxes-off and taxes-on options, for a new customer and for a transaction: each code
  ' goes with its own item.
  <Fact>
  Public Sub TaxesOffAndOnPairEachTaxCodeWithItsItem()
    Dim s As frmSettings = LanviTo.My.MyProject.Forms.frmSettings
    qbCommon.PaySalesTax = 0 : qbCommon.DefaultTaxableSalesTaxCode = "Tax" : qbCommon.DefaultNonTaxableSalesTaxCode = "Non"
    s.cboTaxItem.Text = "State Tax" : s.cboNonTaxItem.Text = "Out of State"
    Dim item As String = "", code As String = ""
    Try
      s.optTaxesNewCust(TaxesM.ChksTaxesOffEn).Checked = True
      Assert.True(TaxesM.DoCustomerSalesTaxBy(Nothing, item, code, ""))
      Assert.Equal({"Non", "Out of State"}, {code, item})
      s.optTaxesNewCust(TaxesM.ChksTaxesOnEn).Checked = True
      Assert.True(TaxesM.DoCustomerSalesTaxBy(Nothing, item, code, ""))
      Assert.Equal({"Tax", "State Tax"}, {code, item})
      Assert.True(TaxesM.DoTransSalesTaxBy(Nothing, item, code, ""))
      Assert.Equal({"Tax", "State Tax"}, {code, item})
      s.optTaxesNewCust(TaxesM.ChksTaxesOffEn).Checked = True
      Assert.True(TaxesM.DoTransSalesTaxBy(Nothing, item, code, ""))
      Assert.Equal({"Non", "Out of State"}, {code, item})
    Finally
      s.optTaxesNewCust(TaxesM.ChksTaxesOffEn).Checked = False : s.optTaxesNewCust(TaxesM.ChksTaxesOnEn).Checked = False
    End Try
  End Sub

  ' Settings' set-line-non-tax option with an item that is not taxable: the invoice line gets the
  ' non-taxable code in both of its tax code references.
  <Fact>
  Public Sub SetLineNonTaxMarksTheInvoiceLineNonTaxable()
    AddToStore(<SalesTaxCodeRet><Name>Non</Name><IsTaxable>false</IsTaxable></SalesTaxCodeRet>)
    OpenCompany(CompanyFile)
    Dim s As frmSettings = LanviTo.My.MyProject.Forms.frmSettings
    qbCommon.PaySalesTax = 0 : qbCommon.DefaultTaxableSalesTaxCode = "Tax" : qbCommon.DefaultNonTaxableSalesTaxCode = "Non"
    Dim txnId As String = "", reason As String = ""
    Try
      s.chkTaxDoLineSetNonTax(aLanviToM.chkTaxDoLineSetNonTaxEn).Checked = True
      Assert.True(qbCommon.InvoiceAddSub("Bayside Dental", "2025-03-31"))
      Assert.True(qbCommon.InvoiceLineAddSub("Bayside Dental", pItem:="Copies", pQty:="10", pPrice:="1", pDoTax:=True))
      Assert.True(qbCommon.qbDoRequest("Invoice", False, Nothing, Nothing, True, False, Nothing, False, "", txnId, "", False, Nothing, reason), reason)
    Finally
      s.chkTaxDoLineSetNonTax(aLanviToM.chkTaxDoLineSetNonTaxEn).Checked = False
    End Try
    Dim line As XElement = StoreRecords("InvoiceRet").Single().Descendants("InvoiceLineRet").Single()
    Assert.Equal({"Non", "Non"}, {line.Element("SalesTaxCodeRef").Element("FullName").Value, line.Element("TaxCodeRef").Element("FullName").Value})
  End Sub

  ' The tax table keyed by postal code, with the billing address chosen: a bill address without a
  ' postal code falls back to the shipping one, as the state does.
  <Fact>
  Public Sub BillingPostalCodeFallsBackToTheShippingOne()
    Dim s As frmSettings = LanviTo.My.MyProject.Forms.frmSettings
    Dim inv As Object = New Interop.QBFC16.QBSessionManagerClass().CreateMsgSetRequest("US", 16, 0).AppendInvoiceAddRq()
    inv.ShipAddress.PostalCode.SetValue("02134")
    qbCommon.PaySalesTax = 0 : TaxesM.TaxCodesTabNdx = 1
    TaxesM.TaxCodesTabKeyAR = {"02134"} : TaxesM.TaxCodesTabCodeAR = {"MA"} : TaxesM.TaxCodesTabItemAR = {"Mass Tax"}
    Dim item As String = "", code As String = ""
    Try
      s.optTaxesNewCust(TaxesM.ChksTaxesBillingEn).Checked = True : s.optTaxUsePostalCodeExternalFile.Checked = True
      TaxesM.DoTransSalesTaxBy(inv, item, code, "")
      Assert.Equal({"MA", "Mass Tax"}, {code, item})
    Finally
      s.optTaxesNewCust(TaxesM.ChksTaxesBillingEn).Checked = False : s.optTaxUsePostalCodeExternalFile.Checked = False
      TaxesM.TaxCodesTabNdx = 0
    End Try
  End Sub

  ' The drop-down state rows with the shipping address chosen: a foreign address that matches no row
  ' keeps the non-taxable code, though the line has tax.
  <Fact>
  Public Sub ForeignAddressMatchingNoStateRowStaysNonTaxable()
    Dim s As frmSettings = LanviTo.My.MyProject.Forms.frmSettings
    Dim inv As Object = New Interop.QBFC16.QBSessionManagerClass().CreateMsgSetRequest("US", 16, 0).AppendInvoiceAddRq()
    inv.ShipAddress.State.SetValue("ON") : inv.ShipAddress.Country.SetValue("Canada")
    qbCommon.PaySalesTax = 0 : qbCommon.DefaultTaxableSalesTaxCode = "Tax" : qbCommon.DefaultNonTaxableSalesTaxCode = "Non"
    s.cboTaxItem.Text = "State Tax" : s.cboNonTaxItem.Text = "Out of State"
    Dim item As String = "", code As String = "", state As String = s.txtSalesTaxState(0).Text, stateCode As String = s.cboTaxCode(0).Text
    Try
      s.optTaxesNewCust(TaxesM.ChksTaxesShippingEn).Checked = True
      s.txtSalesTaxState(0).Text = "MA" : s.cboTaxCode(0).Text = "MA"
      TaxesM.DoTransSalesTaxBy(inv, item, code, "True")
      Assert.Equal({"Non", "Out of State"}, {code, item})
    Finally
      s.optTaxesNewCust(TaxesM.ChksTaxesShippingEn).Checked = False
      s.txtSalesTaxState(0).Text = state : s.cboTaxCode(0).Text = stateCode
    End Try
  End Sub

  ' Custom fields queued for an invoice, then sent by a send-only add with the default clear: both are written.
  <Fact>
  Public Sub QueuedInvoiceCustomFieldsAreSentBySendOnlyAdd()
    AddToStore(<DataExtDefRet><OwnerID>0</OwnerID><DataExtName>Meter ID</DataExtName><DataExtType>STR255TYPE</DataExtType></DataExtDefRet>,
               <DataExtDefRet><OwnerID>0</OwnerID><DataExtName>Reading</DataExtName><DataExtType>STR255TYPE</DataExtType></DataExtDefRet>)
    OpenCompany(CompanyFile)
    Assert.True(qbCommon.InvoiceAddSub("Bayside Dental", "2025-03-31"))
    Assert.True(qbCommon.InvoiceLineAddSub("Bayside Dental", pItem:="Copies", pQty:="1200", pPrice:="0.015", pDoTax:=False))
    Dim txnId As String = "", reason As String = ""
    Assert.True(qbCommon.qbDoRequest("Invoice", False, Nothing, Nothing, True, False, Nothing, False, "", txnId, "", False, Nothing, reason), reason)
    Assert.True(qbCommon.DataExtAddTxnSub("Meter ID", "M-17", txnId, pDoNow:=False))
    Assert.True(qbCommon.DataExtAddTxnSub("Reading", "1200", txnId, pDoNow:=False, pClear:=False))
    Assert.True(qbCommon.DataExtAddTxnSub("Reading", "1200", txnId, pDoOnly:=True))
    Dim values = StoreRecords("InvoiceRet").Single().Descendants("DataExtValue").Select(Function(v) v.Value)
    Assert.Equal({"M-17", "1200"}, values)
  End Sub

  ' A credit card credit's expense line marked not billable, in the charge line's True/False form.
  <Fact>
  Public Sub CreditCardCreditLineKeepsTheBillableStatusAskedFor()
    OpenCompany(CompanyFile)
    QBCommonBoth.Doing = ""
    Assert.True(qbCommon.CreditCardCreditLineAddSub("25", "", "Copier Income", pCustomer:="Bayside Dental", pAccntTrns:="Visa", pDate:="2025-03-31", pBillable:="False"))
    Assert.Equal(CInt(Interop.QBFC16.ENBillableStatus.bsNotBillable), CInt(qbCommon.ExpenseLineAdd.BillableStatus.GetValue))
  End Sub

  ' A bill paid by credit card from its TRNS row: the card is the source account and is not sent as
  ' the payables account.
  <Fact>
  Public Sub CreditCardBillPaymentSendsTheCardOnlyAsItsSource()
    AddToStore(<AccountRet><Name>Visa</Name><AccountType>atCreditCard</AccountType></AccountRet>,
               <VendorRet><Name>Harbor Toner Co</Name></VendorRet>,
               <BillRet><VendorRef><FullName>Harbor Toner Co</FullName></VendorRef><TxnDate>2025-03-01</TxnDate><RefNumber>B1</RefNumber></BillRet>)
    OpenCompany(CompanyFile)
    Dim billId As String = StoreRecords("BillRet").Single().Element("TxnID").Value
    ' The row's columns by heading; a heading the row doesn't have reads the empty last column.
    CommonHeaderIIFM.CommonHeaderHouseKeeperIIF()
    Dim map As Integer() = Enumerable.Repeat(4, 1001).ToArray()
    map(CommonHeaderIIFM.fACCNT) = 1 : map(CommonHeaderIIFM.fNAME) = 2 : map(CommonHeaderIIFM.fAMOUNT) = 3
    CommonHeaderIIFM.sNdxAR = map : CommonHeaderIIFM.tNdxAR = map : CommonHeadingsM.TheNdxAR = map
    CommonM.Flds = {"TRNS", "Visa", "Harbor Toner Co", "-25.00", ""}
    CommonHeaderIIFM.TrnsFlds = CommonM.Flds
    aLanviToM.RPDoing = ""
    Assert.True(qbCommon.BillPaymentLineAddSub("-25.00", billId, pByCreditCard:=True))
    Dim reason As String = ""
    Assert.True(qbCommon.qbDoRequest("BillPaymentCreditCard", False, qbCommon.RequestMsgSetPayments, Nothing, True, False, Nothing, False, "", "", "", False, Nothing, reason), reason)
    Dim pmt As XElement = StoreRecords("BillPaymentCreditCardRet").Single()
    Assert.Equal("Visa", pmt.Element("CreditCardAccountRef").Element("FullName").Value)
    Assert.Null(pmt.Element("APAccountRef"))
  End Sub

  ' As the payment import applies a payment by transaction: the line's negative amount starts the
  ' payment for that amount, applied to the invoice.
  <Fact>
  Public Sub PaymentLineStartsThePaymentAndAppliesItToTheInvoice()
    OpenCompany(CompanyFile)
    Assert.True(qbCommon.InvoiceAddSub("Bayside Dental", "2025-03-31", "March meter read"))
    Assert.True(qbCommon.InvoiceLineAddSub("Bayside Dental", pItem:="Copies", pQty:="1200", pPrice:="0.015", pDoTax:=False))
    Dim txnId As String = "", reason As String = ""
    Assert.True(qbCommon.qbDoRequest("Invoice", False, Nothing, Nothing, True, False, Nothing, False, "", txnId, "", False, Nothing, reason), reason)

    Dim f As frmMain = aLanviToM.FormMain
    Try
      f.optRPApplyByTrans.Checked = True
      QBCommonBoth.Doing = ""
      Assert.True(qbCommon.ReceivePaymentLineAddSub(-18.0, txnId, "", False, "", "Bayside Dental", "2025-04-15"))
      Assert.True(qbCommon.qbDoRequest("Payment", False, Nothing, Nothing, True, False, Nothing, False, "", "", "", False, Nothing, reason), reason)
    Finally
      f.optRPApplyAuto.Checked = True
    End Try
    Dim pmt As XElement = StoreRecords("ReceivePaymentRet").Single()
    Assert.Equal(18D, CDec(pmt.Element("TotalAmount").Value))
    Assert.Equal(txnId, pmt.Descendants("AppliedToTxnRet").Single().Element("TxnID").Value)
  End Sub

  ' With payments auto-applied by split line: the line's negative amount starts an auto-applied
  ' payment of that amount from the customer.
  <Fact>
  Public Sub AutoApplyBySplitLineStartsTheCustomersPayment()
    OpenCompany(CompanyFile)
    Dim f As frmMain = aLanviToM.FormMain
    Dim reason As String = ""
    Try
      f.optRPApplyAutoBySPL.Checked = True
      QBCommonBoth.Doing = ""
      Assert.True(qbCommon.ReceivePaymentLineAddSub(-18.0, "", "", True, "", "Bayside Dental", "2025-04-15"))
      Assert.True(qbCommon.qbDoRequest("Payment", False, Nothing, Nothing, True, False, Nothing, False, "", "", "", False, Nothing, reason), reason)
    Finally
      f.optRPApplyAuto.Checked = True
    End Try
    Dim pmt As XElement = StoreRecords("ReceivePaymentRet").Single()
    Assert.Equal("Bayside Dental", pmt.Element("CustomerRef").Element("FullName").Value)
    Assert.Equal(18D, CDec(pmt.Element("TotalAmount").Value))
  End Sub

  ' As the payment by credit memo asks for the customer's open memos: the used-up one is left out.
  <Fact>
  Public Sub OpenCreditMemosOfTheCustomerAreFound()
    AddToStore(<CreditMemoRet><CustomerRef><FullName>Bayside Dental</FullName></CustomerRef><TxnDate>2025-03-01</TxnDate><RefNumber>C1</RefNumber><CreditRemaining t="n">25.00</CreditRemaining></CreditMemoRet>,
               <CreditMemoRet><CustomerRef><FullName>Bayside Dental</FullName></CustomerRef><TxnDate>2025-02-01</TxnDate><RefNumber>C2</RefNumber><CreditRemaining t="n">0.00</CreditRemaining></CreditMemoRet>)
    OpenCompany(CompanyFile)
    Assert.True(qbCommon.CreditMemoQuerySub("Bayside Dental", "", "", "", "", "", "", True))
    Dim memo As Object = Assert.Single(QBCommonBoth.CreditMemoCollection.Cast(Of Object)())
    Assert.Equal("C1", CStr(memo.RefNumber.GetValue))
  End Sub

  ' A date-range sales order query over two orders of 15001 lines each: both orders are read.
  <Fact>
  Public Sub SalesOrderDateRangeQueryReadsOrdersOfManyLines()
    Dim line As XElement = <ORSalesOrderLineRet><SalesOrderLineRet><TxnLineID>1-L</TxnLineID></SalesOrderLineRet></ORSalesOrderLineRet>
    For Each d As String In {"2025-03-01", "2025-03-02"}
      AddToStore(<SalesOrderRet><CustomerRef><FullName>Bayside Dental</FullName></CustomerRef><TxnDate><%= d %></TxnDate>
                   <ORSalesOrderLineRetList><%= Enumerable.Repeat(line, 15001) %></ORSalesOrderLineRetList></SalesOrderRet>)
    Next
    OpenCompany(CompanyFile)
    Dim orders As Object = New Collection
    Assert.True(qbCommon.SalesOrderQuerySub(pFromDate:="2025-03-01", pToDate:="2025-03-31", pColTrns:=orders))
    Assert.Equal(2, orders.Count)
  End Sub

  ' A bill query in pages: the bills after the first page are read too.
  <Fact>
  Public Sub BillQueryReadsEveryPage()
    AddToStore(<BillRet><VendorRef><FullName>Copier Supply Co</FullName></VendorRef><TxnDate>2025-03-01</TxnDate><RefNumber>B1</RefNumber></BillRet>,
               <BillRet><VendorRef><FullName>Copier Supply Co</FullName></VendorRef><TxnDate>2025-03-02</TxnDate><RefNumber>B2</RefNumber></BillRet>,
               <BillRet><VendorRef><FullName>Copier Supply Co</FullName></VendorRef><TxnDate>2025-03-03</TxnDate><RefNumber>B3</RefNumber></BillRet>)
    OpenCompany(CompanyFile)
    Assert.True(qbCommon.BillQuerySubFromIIF("", pDoCollection:=True, pIterationMax:=2))
    Assert.Equal(3, QBCommonBoth.BillCollection.Count)
  End Sub
End Class
