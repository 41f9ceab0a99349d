' Stand-in for the online accounting SDK's Intuit.Ipp.Data enums (values as the callers name them).
Namespace Intuit.Ipp.Data

  Public Enum AccountTypeEnum
    Bank
    OtherCurrentAsset
    FixedAsset
    OtherAsset
    AccountsReceivable
    Equity
    Expense
    OtherExpense
    CostofGoodsSold
    AccountsPayable
    CreditCard
    LongTermLiability
    OtherCurrentLiability
    Income
    OtherIncome
    NonPosting
  End Enum

  Public Enum ItemTypeEnum
    Inventory
    Assembly
    NonInventory
    Service
    Payment
    Discount
    Subtotal
    Group
    OtherCharge
    FixedAsset
    Tax
    TaxGroup
    Category
    InventoryAssembly
    SalesTaxGroup
    SalesTax
    SalesTaxItem
    Fixed
  End Enum

  Public Enum LineDetailTypeEnum
    PaymentLineDetail
    DiscountLineDetail
    TaxLineDetail
    SalesItemLineDetail
    DescriptionLineDetail
    ItemBasedExpenseLineDetail
    AccountBasedExpenseLineDetail
    DepositLineDetail
    JournalEntryLineDetail
    GroupLineDetail
  End Enum

  Public Enum BillableStatusEnum
    Billable
    NotBillable
    HasBeenBilled
  End Enum

  Public Enum PrintStatusEnum
    NotSet
    NeedToPrint
    PrintComplete
  End Enum

  ''' <summary>
  ''' The SDK's EmailStatusEnum also has NotSet and EmailSent, which this stub leaves out.
  ''' </summary>
  Public Enum EmailStatusEnum
    NeedToSend
  End Enum

  Public Enum EntityTypeEnum
    Customer
    Vendor
    Employee
  End Enum

  Public Enum GlobalTaxCalculationEnum
    TaxExcluded
    TaxInclusive
    NotApplicable
  End Enum

  ' What a line's AnyIntuitObject holds: a unit price or a rate percent.
  Public Enum ItemChoiceType
    RatePercent
    UnitPrice
  End Enum

  ' What each of Term.AnyIntuitObjects holds.
  Public Enum ItemsChoiceType
    DayOfMonthDue
    DiscountDayOfMonth
    DiscountDays
    DueDays
    DueNextMonthDays
  End Enum

  ''' <summary>
  ''' The SDK's PaymentTypeEnum also has Cash, which this stub leaves out.
  ''' </summary>
  Public Enum PaymentTypeEnum
    Check
    CreditCard
  End Enum

  Public Enum BillPaymentTypeEnum
    Check
    CreditCard
  End Enum

  Public Enum PostingTypeEnum
    Credit
    Debit
  End Enum

  Public Enum TaxApplicableOnEnum
    Sales
    Purchase
  End Enum

  Public Enum TimeActivityTypeEnum
    Employee
    Vendor
  End Enum

  Public Enum CustomFieldTypeEnum
    StringType
    BooleanType
  End Enum

  Public Enum SalesTermTypeEnum
    STANDARD
    DATE_DRIVEN
  End Enum

  ''' <summary>
  ''' The SDK's TxnTypeEnum lists many more transaction kinds than these three.
  ''' </summary>
  Public Enum TxnTypeEnum
    Bill
    Check
    Invoice
  End Enum

  Public Enum PurchaseOrderStatusEnum
    Open
    Closed
  End Enum

  Public Enum PaySalesTaxEnum
    Monthly
    Quarterly
    Annually
  End Enum

End Namespace
