' Stand-in for the desktop accounting SDK (QBFC16): the request, response and list interfaces the program names, and the node classes behind them.

Namespace Interop.QBFC16

  ''' <summary>
  ''' Many interfaces in this file declare no members of their own, unlike QBFC, where the same
  ''' request and filter interfaces carry fields for building the request.
  ''' </summary>
  Public Interface IAccountFilter
    Inherits IQBBase
  End Interface

  Friend Class AccountFilterObj
    Inherits QBObj
    Implements IAccountFilter
  End Class

  ''' <summary>
  ''' Every property in these interfaces is typed As Object, while QBFC gives each element a typed
  ''' interface such as IQBStringType or IQBBoolType, with its own GetValue and SetValue methods.
  ''' </summary>
  Public Interface IAccountQuery
    Inherits IQBBase
    ReadOnly Property IncludeRetElementList As Object
    ReadOnly Property ORAccountListQuery As Object
  End Interface

  Friend Class AccountQueryObj
    Inherits QBObj
    Implements IAccountQuery
    Public ReadOnly Property IncludeRetElementList As Object Implements IAccountQuery.IncludeRetElementList
      Get
        Return Child("IncludeRetElementList")
      End Get
    End Property
    Public ReadOnly Property ORAccountListQuery As Object Implements IAccountQuery.ORAccountListQuery
      Get
        Return Child("ORAccountListQuery")
      End Get
    End Property
  End Class

  Public Interface IAccountRet
    Inherits IQBBase
    ReadOnly Property AccountNumber As Object
    ReadOnly Property AccountType As Object
    ReadOnly Property Desc As Object
    ReadOnly Property FullName As Object
    ReadOnly Property IsActive As Object
    ReadOnly Property Name As Object
  End Interface

  Friend Class AccountRetObj
    Inherits QBObj
    Implements IAccountRet
    Public ReadOnly Property AccountNumber As Object Implements IAccountRet.AccountNumber
      Get
        Return Child("AccountNumber")
      End Get
    End Property
    Public ReadOnly Property AccountType As Object Implements IAccountRet.AccountType
      Get
        Return Child("AccountType")
      End Get
    End Property
    Public ReadOnly Property Desc As Object Implements IAccountRet.Desc
      Get
        Return Child("Desc")
      End Get
    End Property
    Public ReadOnly Property FullName As Object Implements IAccountRet.FullName
      Get
        Return Child("FullName")
      End Get
    End Property
    Public ReadOnly Property IsActive As Object Implements IAccountRet.IsActive
      Get
        Return Child("IsActive")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IAccountRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface IAccountRetList
    Inherits IQBBase
  End Interface

  Friend Class AccountRetListObj
    Inherits QBObj
    Implements IAccountRetList
  End Class

  Public Interface IAppliedToTxnAdd
    Inherits IQBBase
    ReadOnly Property PaymentAmount As Object
    ReadOnly Property SetCreditList As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class AppliedToTxnAddObj
    Inherits QBObj
    Implements IAppliedToTxnAdd
    Public ReadOnly Property PaymentAmount As Object Implements IAppliedToTxnAdd.PaymentAmount
      Get
        Return Child("PaymentAmount")
      End Get
    End Property
    Public ReadOnly Property SetCreditList As Object Implements IAppliedToTxnAdd.SetCreditList
      Get
        Return Child("SetCreditList")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements IAppliedToTxnAdd.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface IAppliedToTxnRet
    Inherits IQBBase
  End Interface

  Friend Class AppliedToTxnRetObj
    Inherits QBObj
    Implements IAppliedToTxnRet
  End Class

  Public Interface IAppliedToTxnRetList
    Inherits IQBBase
  End Interface

  Friend Class AppliedToTxnRetListObj
    Inherits QBObj
    Implements IAppliedToTxnRetList
  End Class

  Public Interface IBSTRList
    Inherits IQBBase
  End Interface

  Friend Class BSTRListObj
    Inherits QBObj
    Implements IBSTRList
  End Class

  Public Interface IBillAdd
    Inherits IQBBase
    ReadOnly Property APAccountRef As Object
    ReadOnly Property DueDate As Object
    ReadOnly Property Memo As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TermsRef As Object
    ReadOnly Property TxnDate As Object
    ReadOnly Property VendorRef As Object
  End Interface

  Friend Class BillAddObj
    Inherits QBObj
    Implements IBillAdd
    Public ReadOnly Property APAccountRef As Object Implements IBillAdd.APAccountRef
      Get
        Return Child("APAccountRef")
      End Get
    End Property
    Public ReadOnly Property DueDate As Object Implements IBillAdd.DueDate
      Get
        Return Child("DueDate")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements IBillAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IBillAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TermsRef As Object Implements IBillAdd.TermsRef
      Get
        Return Child("TermsRef")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IBillAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
    Public ReadOnly Property VendorRef As Object Implements IBillAdd.VendorRef
      Get
        Return Child("VendorRef")
      End Get
    End Property
  End Class

  Public Interface IBillFilter
    Inherits IQBBase
    ReadOnly Property ORDateRangeFilter As Object
  End Interface

  Friend Class BillFilterObj
    Inherits QBObj
    Implements IBillFilter
    Public ReadOnly Property ORDateRangeFilter As Object Implements IBillFilter.ORDateRangeFilter
      Get
        Return Child("ORDateRangeFilter")
      End Get
    End Property
  End Class

  Public Interface IBillPaymentCheckAdd
    Inherits IQBBase
    ReadOnly Property APAccountRef As Object
    ReadOnly Property AppliedToTxnAddList As Object
    ReadOnly Property BankAccountRef As Object
    ReadOnly Property Memo As Object
    ReadOnly Property ORCheckPrint As Object
    ReadOnly Property PayeeEntityRef As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class BillPaymentCheckAddObj
    Inherits QBObj
    Implements IBillPaymentCheckAdd
    Public ReadOnly Property APAccountRef As Object Implements IBillPaymentCheckAdd.APAccountRef
      Get
        Return Child("APAccountRef")
      End Get
    End Property
    Public ReadOnly Property AppliedToTxnAddList As Object Implements IBillPaymentCheckAdd.AppliedToTxnAddList
      Get
        Return Child("AppliedToTxnAddList")
      End Get
    End Property
    Public ReadOnly Property BankAccountRef As Object Implements IBillPaymentCheckAdd.BankAccountRef
      Get
        Return Child("BankAccountRef")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements IBillPaymentCheckAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property ORCheckPrint As Object Implements IBillPaymentCheckAdd.ORCheckPrint
      Get
        Return Child("ORCheckPrint")
      End Get
    End Property
    Public ReadOnly Property PayeeEntityRef As Object Implements IBillPaymentCheckAdd.PayeeEntityRef
      Get
        Return Child("PayeeEntityRef")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IBillPaymentCheckAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  ''' <summary>
  ''' This interface has no members here, while QBFC's query interfaces of this kind expose filter
  ''' elements such as ORTxnQuery and IncludeLineItems.
  ''' </summary>
  Public Interface IBillPaymentCheckQuery
    Inherits IQBBase
  End Interface

  Friend Class BillPaymentCheckQueryObj
    Inherits QBObj
    Implements IBillPaymentCheckQuery
  End Class

  Public Interface IBillPaymentCheckRet
    Inherits IQBBase
    ReadOnly Property Amount As Object
  End Interface

  Friend Class BillPaymentCheckRetObj
    Inherits QBObj
    Implements IBillPaymentCheckRet
    Public ReadOnly Property Amount As Object Implements IBillPaymentCheckRet.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
  End Class

  Public Interface IBillPaymentCheckRetList
    Inherits IQBBase
  End Interface

  Friend Class BillPaymentCheckRetListObj
    Inherits QBObj
    Implements IBillPaymentCheckRetList
  End Class

  Public Interface IBillPaymentCreditCardAdd
    Inherits IQBBase
    ReadOnly Property APAccountRef As Object
    ReadOnly Property AppliedToTxnAddList As Object
    ReadOnly Property CreditCardAccountRef As Object
    ReadOnly Property Memo As Object
    ReadOnly Property PayeeEntityRef As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class BillPaymentCreditCardAddObj
    Inherits QBObj
    Implements IBillPaymentCreditCardAdd
    Public ReadOnly Property APAccountRef As Object Implements IBillPaymentCreditCardAdd.APAccountRef
      Get
        Return Child("APAccountRef")
      End Get
    End Property
    Public ReadOnly Property AppliedToTxnAddList As Object Implements IBillPaymentCreditCardAdd.AppliedToTxnAddList
      Get
        Return Child("AppliedToTxnAddList")
      End Get
    End Property
    Public ReadOnly Property CreditCardAccountRef As Object Implements IBillPaymentCreditCardAdd.CreditCardAccountRef
      Get
        Return Child("CreditCardAccountRef")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements IBillPaymentCreditCardAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property PayeeEntityRef As Object Implements IBillPaymentCreditCardAdd.PayeeEntityRef
      Get
        Return Child("PayeeEntityRef")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IBillPaymentCreditCardAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IBillPaymentCreditCardAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface IBillQuery
    Inherits IQBBase
    ReadOnly Property IncludeLineItems As Object
    ReadOnly Property IncludeLinkedTxns As Object
    ReadOnly Property ORBillQuery As Object
    ReadOnly Property iteratorID As Object
    ReadOnly Property iterator As Object
  End Interface

  Friend Class BillQueryObj
    Inherits QBObj
    Implements IBillQuery
    Public ReadOnly Property iterator As Object Implements IBillQuery.iterator
      Get
        Return Child("iterator")
      End Get
    End Property
    Public ReadOnly Property IncludeLineItems As Object Implements IBillQuery.IncludeLineItems
      Get
        Return Child("IncludeLineItems")
      End Get
    End Property
    Public ReadOnly Property IncludeLinkedTxns As Object Implements IBillQuery.IncludeLinkedTxns
      Get
        Return Child("IncludeLinkedTxns")
      End Get
    End Property
    Public ReadOnly Property ORBillQuery As Object Implements IBillQuery.ORBillQuery
      Get
        Return Child("ORBillQuery")
      End Get
    End Property
    Public ReadOnly Property iteratorID As Object Implements IBillQuery.iteratorID
      Get
        Return Child("iteratorID")
      End Get
    End Property
  End Class

  Public Interface IBillRet
    Inherits IQBBase
    ReadOnly Property AmountDue As Object
    ReadOnly Property Balance As Object
    ReadOnly Property EditSequence As Object
    ReadOnly Property IsPaid As Object
    ReadOnly Property ORItemLineRetList As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TxnDate As Object
    ReadOnly Property TxnID As Object
    ReadOnly Property VendorRef As Object
  End Interface

  Friend Class BillRetObj
    Inherits QBObj
    Implements IBillRet
    Public ReadOnly Property AmountDue As Object Implements IBillRet.AmountDue
      Get
        Return Child("AmountDue")
      End Get
    End Property
    Public ReadOnly Property Balance As Object Implements IBillRet.Balance
      Get
        Return Child("Balance")
      End Get
    End Property
    Public ReadOnly Property EditSequence As Object Implements IBillRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property IsPaid As Object Implements IBillRet.IsPaid
      Get
        Return Child("IsPaid")
      End Get
    End Property
    Public ReadOnly Property ORItemLineRetList As Object Implements IBillRet.ORItemLineRetList
      Get
        Return Child("ORItemLineRetList")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IBillRet.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IBillRet.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements IBillRet.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
    Public ReadOnly Property VendorRef As Object Implements IBillRet.VendorRef
      Get
        Return Child("VendorRef")
      End Get
    End Property
  End Class

  Public Interface IBillRetList
    Inherits IQBBase
  End Interface

  Friend Class BillRetListObj
    Inherits QBObj
    Implements IBillRetList
  End Class

  Public Interface IChargeAdd
    Inherits IQBBase
    ReadOnly Property ARAccountRef As Object
    ReadOnly Property Amount As Object
    ReadOnly Property BilledDate As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property Desc As Object
    ReadOnly Property DueDate As Object
    ReadOnly Property ItemRef As Object
    ReadOnly Property OverrideItemAccountRef As Object
    ReadOnly Property Quantity As Object
    ReadOnly Property Rate As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TxnDate As Object
    ReadOnly Property UnitOfMeasure As Object
  End Interface

  Friend Class ChargeAddObj
    Inherits QBObj
    Implements IChargeAdd
    Public ReadOnly Property ARAccountRef As Object Implements IChargeAdd.ARAccountRef
      Get
        Return Child("ARAccountRef")
      End Get
    End Property
    Public ReadOnly Property Amount As Object Implements IChargeAdd.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
    Public ReadOnly Property BilledDate As Object Implements IChargeAdd.BilledDate
      Get
        Return Child("BilledDate")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements IChargeAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements IChargeAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property Desc As Object Implements IChargeAdd.Desc
      Get
        Return Child("Desc")
      End Get
    End Property
    Public ReadOnly Property DueDate As Object Implements IChargeAdd.DueDate
      Get
        Return Child("DueDate")
      End Get
    End Property
    Public ReadOnly Property ItemRef As Object Implements IChargeAdd.ItemRef
      Get
        Return Child("ItemRef")
      End Get
    End Property
    Public ReadOnly Property OverrideItemAccountRef As Object Implements IChargeAdd.OverrideItemAccountRef
      Get
        Return Child("OverrideItemAccountRef")
      End Get
    End Property
    Public ReadOnly Property Quantity As Object Implements IChargeAdd.Quantity
      Get
        Return Child("Quantity")
      End Get
    End Property
    Public ReadOnly Property Rate As Object Implements IChargeAdd.Rate
      Get
        Return Child("Rate")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IChargeAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IChargeAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
    Public ReadOnly Property UnitOfMeasure As Object Implements IChargeAdd.UnitOfMeasure
      Get
        Return Child("UnitOfMeasure")
      End Get
    End Property
  End Class

  Public Interface IChargeFilter
    Inherits IQBBase
    ReadOnly Property ORDateRangeFilter As Object
  End Interface

  Friend Class ChargeFilterObj
    Inherits QBObj
    Implements IChargeFilter
    Public ReadOnly Property ORDateRangeFilter As Object Implements IChargeFilter.ORDateRangeFilter
      Get
        Return Child("ORDateRangeFilter")
      End Get
    End Property
  End Class

  Public Interface IChargeMod
    Inherits IQBBase
  End Interface

  Friend Class ChargeModObj
    Inherits QBObj
    Implements IChargeMod
  End Class

  Public Interface IChargeQuery
    Inherits IQBBase
    ReadOnly Property IncludeLineItems As Object
    ReadOnly Property ORChargeQuery As Object
    ReadOnly Property OwnerIDList As Object
    ReadOnly Property IncludeLinkedTxns As Object
  End Interface

  Friend Class ChargeQueryObj
    Inherits QBObj
    Implements IChargeQuery
    Public ReadOnly Property IncludeLinkedTxns As Object Implements IChargeQuery.IncludeLinkedTxns
      Get
        Return Child("IncludeLinkedTxns")
      End Get
    End Property
    Public ReadOnly Property IncludeLineItems As Object Implements IChargeQuery.IncludeLineItems
      Get
        Return Child("IncludeLineItems")
      End Get
    End Property
    Public ReadOnly Property ORChargeQuery As Object Implements IChargeQuery.ORChargeQuery
      Get
        Return Child("ORChargeQuery")
      End Get
    End Property
    Public ReadOnly Property OwnerIDList As Object Implements IChargeQuery.OwnerIDList
      Get
        Return Child("OwnerIDList")
      End Get
    End Property
  End Class

  Public Interface IChargeRet
    Inherits IQBBase
    ReadOnly Property Amount As Object
    ReadOnly Property EditSequence As Object
    ReadOnly Property IsPending As Object
    ReadOnly Property ItemRef As Object
    ReadOnly Property LinkedTxnList As Object
    ReadOnly Property ShipMethodRef As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class ChargeRetObj
    Inherits QBObj
    Implements IChargeRet
    Public ReadOnly Property Amount As Object Implements IChargeRet.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
    Public ReadOnly Property EditSequence As Object Implements IChargeRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property IsPending As Object Implements IChargeRet.IsPending
      Get
        Return Child("IsPending")
      End Get
    End Property
    Public ReadOnly Property ItemRef As Object Implements IChargeRet.ItemRef
      Get
        Return Child("ItemRef")
      End Get
    End Property
    Public ReadOnly Property LinkedTxnList As Object Implements IChargeRet.LinkedTxnList
      Get
        Return Child("LinkedTxnList")
      End Get
    End Property
    Public ReadOnly Property ShipMethodRef As Object Implements IChargeRet.ShipMethodRef
      Get
        Return Child("ShipMethodRef")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements IChargeRet.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface IChargeRetList
    Inherits IQBBase
  End Interface

  Friend Class ChargeRetListObj
    Inherits QBObj
    Implements IChargeRetList
  End Class

  Public Interface ICheckAdd
    Inherits IQBBase
    ReadOnly Property AccountRef As Object
    ReadOnly Property Address As Object
    ReadOnly Property IsToBePrinted As Object
    ReadOnly Property Memo As Object
    ReadOnly Property PayeeEntityRef As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class CheckAddObj
    Inherits QBObj
    Implements ICheckAdd
    Public ReadOnly Property AccountRef As Object Implements ICheckAdd.AccountRef
      Get
        Return Child("AccountRef")
      End Get
    End Property
    Public ReadOnly Property Address As Object Implements ICheckAdd.Address
      Get
        Return Child("Address")
      End Get
    End Property
    Public ReadOnly Property IsToBePrinted As Object Implements ICheckAdd.IsToBePrinted
      Get
        Return Child("IsToBePrinted")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements ICheckAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property PayeeEntityRef As Object Implements ICheckAdd.PayeeEntityRef
      Get
        Return Child("PayeeEntityRef")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements ICheckAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements ICheckAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface ICheckQuery
    Inherits IQBBase
  End Interface

  Friend Class CheckQueryObj
    Inherits QBObj
    Implements ICheckQuery
  End Class

  Public Interface ICheckRet
    Inherits IQBBase
    ReadOnly Property AccountRef As Object
    ReadOnly Property Amount As Object
    ReadOnly Property PayeeEntityRef As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TotalAmt As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class CheckRetObj
    Inherits QBObj
    Implements ICheckRet
    Public ReadOnly Property AccountRef As Object Implements ICheckRet.AccountRef
      Get
        Return Child("AccountRef")
      End Get
    End Property
    Public ReadOnly Property Amount As Object Implements ICheckRet.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
    Public ReadOnly Property PayeeEntityRef As Object Implements ICheckRet.PayeeEntityRef
      Get
        Return Child("PayeeEntityRef")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements ICheckRet.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TotalAmt As Object Implements ICheckRet.TotalAmt
      Get
        Return Child("TotalAmt")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements ICheckRet.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface ICheckRetList
    Inherits IQBBase
  End Interface

  Friend Class CheckRetListObj
    Inherits QBObj
    Implements ICheckRetList
  End Class

  Public Interface IClassQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
  End Interface

  Friend Class ClassQueryObj
    Inherits QBObj
    Implements IClassQuery
    Public ReadOnly Property ORListQuery As Object Implements IClassQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
  End Class

  Public Interface IClassRet
    Inherits IQBBase
    ReadOnly Property FullName As Object
    ReadOnly Property IsActive As Object
    ReadOnly Property Name As Object
    ReadOnly Property ParentRef As Object
    ReadOnly Property Sublevel As Object
  End Interface

  Friend Class ClassRetObj
    Inherits QBObj
    Implements IClassRet
    Public ReadOnly Property FullName As Object Implements IClassRet.FullName
      Get
        Return Child("FullName")
      End Get
    End Property
    Public ReadOnly Property IsActive As Object Implements IClassRet.IsActive
      Get
        Return Child("IsActive")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IClassRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property ParentRef As Object Implements IClassRet.ParentRef
      Get
        Return Child("ParentRef")
      End Get
    End Property
    Public ReadOnly Property Sublevel As Object Implements IClassRet.Sublevel
      Get
        Return Child("Sublevel")
      End Get
    End Property
  End Class

  Public Interface IClassRetList
    Inherits IQBBase
  End Interface

  Friend Class ClassRetListObj
    Inherits QBObj
    Implements IClassRetList
  End Class

  Public Interface IClearedStatusMod
    Inherits IQBBase
    ReadOnly Property ClearedStatus As Object
    ReadOnly Property TxnID As Object
    ReadOnly Property TxnLineID As Object
  End Interface

  Friend Class ClearedStatusModObj
    Inherits QBObj
    Implements IClearedStatusMod
    Public ReadOnly Property ClearedStatus As Object Implements IClearedStatusMod.ClearedStatus
      Get
        Return Child("ClearedStatus")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements IClearedStatusMod.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
    Public ReadOnly Property TxnLineID As Object Implements IClearedStatusMod.TxnLineID
      Get
        Return Child("TxnLineID")
      End Get
    End Property
  End Class

  Public Interface IColData
    Inherits IQBBase
    ReadOnly Property colID As Object
    ReadOnly Property dataType As Object
    ReadOnly Property value As Object
  End Interface

  Friend Class ColDataObj
    Inherits QBObj
    Implements IColData
    Public ReadOnly Property colID As Object Implements IColData.colID
      Get
        Return Child("colID")
      End Get
    End Property
    Public ReadOnly Property dataType As Object Implements IColData.dataType
      Get
        Return Child("dataType")
      End Get
    End Property
    Public ReadOnly Property value As Object Implements IColData.value
      Get
        Return Child("value")
      End Get
    End Property
  End Class

  Public Interface IColDesc
    Inherits IQBBase
    ReadOnly Property ColTitleList As Object
    ReadOnly Property ColType As Object
    ReadOnly Property colID As Object
    ReadOnly Property dataType As Object
  End Interface

  Friend Class ColDescObj
    Inherits QBObj
    Implements IColDesc
    Public ReadOnly Property ColTitleList As Object Implements IColDesc.ColTitleList
      Get
        Return Child("ColTitleList")
      End Get
    End Property
    Public ReadOnly Property ColType As Object Implements IColDesc.ColType
      Get
        Return Child("ColType")
      End Get
    End Property
    Public ReadOnly Property colID As Object Implements IColDesc.colID
      Get
        Return Child("colID")
      End Get
    End Property
    Public ReadOnly Property dataType As Object Implements IColDesc.dataType
      Get
        Return Child("dataType")
      End Get
    End Property
  End Class

  Public Interface IColTitle
    Inherits IQBBase
    ReadOnly Property titleRow As Object
    ReadOnly Property value As Object
  End Interface

  Friend Class ColTitleObj
    Inherits QBObj
    Implements IColTitle
    Public ReadOnly Property titleRow As Object Implements IColTitle.titleRow
      Get
        Return Child("titleRow")
      End Get
    End Property
    Public ReadOnly Property value As Object Implements IColTitle.value
      Get
        Return Child("value")
      End Get
    End Property
  End Class

  Public Interface ICompanyQuery
    Inherits IQBBase
  End Interface

  Friend Class CompanyQueryObj
    Inherits QBObj
    Implements ICompanyQuery
  End Class

  Public Interface ICompanyRet
    Inherits IQBBase
    ReadOnly Property Address As Object
    ReadOnly Property CompanyAddressForCustomer As Object
    ReadOnly Property CompanyEmailForCustomer As Object
    ReadOnly Property CompanyName As Object
    ReadOnly Property CompanyType As Object
    ReadOnly Property CompanyWebSite As Object
    ReadOnly Property DataExtRetList As Object
    ReadOnly Property EIN As Object
    ReadOnly Property Email As Object
    ReadOnly Property Fax As Object
    ReadOnly Property FirstMonthFiscalYear As Object
    ReadOnly Property FirstMonthIncomeTaxYear As Object
    ReadOnly Property IsSampleCompany As Object
    ReadOnly Property LegalAddress As Object
    ReadOnly Property LegalCompanyName As Object
    ReadOnly Property Phone As Object
  End Interface

  Friend Class CompanyRetObj
    Inherits QBObj
    Implements ICompanyRet
    Public ReadOnly Property Address As Object Implements ICompanyRet.Address
      Get
        Return Child("Address")
      End Get
    End Property
    Public ReadOnly Property CompanyAddressForCustomer As Object Implements ICompanyRet.CompanyAddressForCustomer
      Get
        Return Child("CompanyAddressForCustomer")
      End Get
    End Property
    Public ReadOnly Property CompanyEmailForCustomer As Object Implements ICompanyRet.CompanyEmailForCustomer
      Get
        Return Child("CompanyEmailForCustomer")
      End Get
    End Property
    Public ReadOnly Property CompanyName As Object Implements ICompanyRet.CompanyName
      Get
        Return Child("CompanyName")
      End Get
    End Property
    Public ReadOnly Property CompanyType As Object Implements ICompanyRet.CompanyType
      Get
        Return Child("CompanyType")
      End Get
    End Property
    Public ReadOnly Property CompanyWebSite As Object Implements ICompanyRet.CompanyWebSite
      Get
        Return Child("CompanyWebSite")
      End Get
    End Property
    Public ReadOnly Property DataExtRetList As Object Implements ICompanyRet.DataExtRetList
      Get
        Return Child("DataExtRetList")
      End Get
    End Property
    Public ReadOnly Property EIN As Object Implements ICompanyRet.EIN
      Get
        Return Child("EIN")
      End Get
    End Property
    Public ReadOnly Property Email As Object Implements ICompanyRet.Email
      Get
        Return Child("Email")
      End Get
    End Property
    Public ReadOnly Property Fax As Object Implements ICompanyRet.Fax
      Get
        Return Child("Fax")
      End Get
    End Property
    Public ReadOnly Property FirstMonthFiscalYear As Object Implements ICompanyRet.FirstMonthFiscalYear
      Get
        Return Child("FirstMonthFiscalYear")
      End Get
    End Property
    Public ReadOnly Property FirstMonthIncomeTaxYear As Object Implements ICompanyRet.FirstMonthIncomeTaxYear
      Get
        Return Child("FirstMonthIncomeTaxYear")
      End Get
    End Property
    Public ReadOnly Property IsSampleCompany As Object Implements ICompanyRet.IsSampleCompany
      Get
        Return Child("IsSampleCompany")
      End Get
    End Property
    Public ReadOnly Property LegalAddress As Object Implements ICompanyRet.LegalAddress
      Get
        Return Child("LegalAddress")
      End Get
    End Property
    Public ReadOnly Property LegalCompanyName As Object Implements ICompanyRet.LegalCompanyName
      Get
        Return Child("LegalCompanyName")
      End Get
    End Property
    Public ReadOnly Property Phone As Object Implements ICompanyRet.Phone
      Get
        Return Child("Phone")
      End Get
    End Property
  End Class

  Public Interface ICreditCardChargeAdd
    Inherits IQBBase
    ReadOnly Property AccountRef As Object
    ReadOnly Property ExpenseLineAddList As Object
    ReadOnly Property Memo As Object
    ReadOnly Property ORItemLineAddList As Object
    ReadOnly Property PayeeEntityRef As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class CreditCardChargeAddObj
    Inherits QBObj
    Implements ICreditCardChargeAdd
    Public ReadOnly Property AccountRef As Object Implements ICreditCardChargeAdd.AccountRef
      Get
        Return Child("AccountRef")
      End Get
    End Property
    Public ReadOnly Property ExpenseLineAddList As Object Implements ICreditCardChargeAdd.ExpenseLineAddList
      Get
        Return Child("ExpenseLineAddList")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements ICreditCardChargeAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property ORItemLineAddList As Object Implements ICreditCardChargeAdd.ORItemLineAddList
      Get
        Return Child("ORItemLineAddList")
      End Get
    End Property
    Public ReadOnly Property PayeeEntityRef As Object Implements ICreditCardChargeAdd.PayeeEntityRef
      Get
        Return Child("PayeeEntityRef")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements ICreditCardChargeAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements ICreditCardChargeAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface ICreditCardChargeQuery
    Inherits IQBBase
  End Interface

  Friend Class CreditCardChargeQueryObj
    Inherits QBObj
    Implements ICreditCardChargeQuery
  End Class

  Public Interface ICreditCardChargeRet
    Inherits IQBBase
    ReadOnly Property Amount As Object
  End Interface

  Friend Class CreditCardChargeRetObj
    Inherits QBObj
    Implements ICreditCardChargeRet
    Public ReadOnly Property Amount As Object Implements ICreditCardChargeRet.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
  End Class

  Public Interface ICreditCardChargeRetList
    Inherits IQBBase
  End Interface

  Friend Class CreditCardChargeRetListObj
    Inherits QBObj
    Implements ICreditCardChargeRetList
  End Class

  Public Interface ICreditCardCreditAdd
    Inherits IQBBase
    ReadOnly Property AccountRef As Object
    ReadOnly Property ExpenseLineAddList As Object
    ReadOnly Property Memo As Object
    ReadOnly Property ORItemLineAddList As Object
    ReadOnly Property PayeeEntityRef As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class CreditCardCreditAddObj
    Inherits QBObj
    Implements ICreditCardCreditAdd
    Public ReadOnly Property AccountRef As Object Implements ICreditCardCreditAdd.AccountRef
      Get
        Return Child("AccountRef")
      End Get
    End Property
    Public ReadOnly Property ExpenseLineAddList As Object Implements ICreditCardCreditAdd.ExpenseLineAddList
      Get
        Return Child("ExpenseLineAddList")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements ICreditCardCreditAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property ORItemLineAddList As Object Implements ICreditCardCreditAdd.ORItemLineAddList
      Get
        Return Child("ORItemLineAddList")
      End Get
    End Property
    Public ReadOnly Property PayeeEntityRef As Object Implements ICreditCardCreditAdd.PayeeEntityRef
      Get
        Return Child("PayeeEntityRef")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements ICreditCardCreditAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements ICreditCardCreditAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface ICreditCardCreditQuery
    Inherits IQBBase
  End Interface

  Friend Class CreditCardCreditQueryObj
    Inherits QBObj
    Implements ICreditCardCreditQuery
  End Class

  Public Interface ICreditCardCreditRet
    Inherits IQBBase
  End Interface

  Friend Class CreditCardCreditRetObj
    Inherits QBObj
    Implements ICreditCardCreditRet
  End Class

  Public Interface ICreditCardCreditRetList
    Inherits IQBBase
  End Interface

  Friend Class CreditCardCreditRetListObj
    Inherits QBObj
    Implements ICreditCardCreditRetList
  End Class

  Public Interface ICreditCardInfo
    Inherits IQBBase
  End Interface

  Friend Class CreditCardInfoObj
    Inherits QBObj
    Implements ICreditCardInfo
  End Class

  Public Interface ICreditMemoAdd
    Inherits IQBBase
    ReadOnly Property ARAccountRef As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property CustomerMsgRef As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property DueDate As Object
    ReadOnly Property FOB As Object
    ReadOnly Property IsPending As Object
    ReadOnly Property IsToBeEmailed As Object
    ReadOnly Property IsToBePrinted As Object
    ReadOnly Property Memo As Object
    ReadOnly Property ORCreditMemoLineAddList As Object
    ReadOnly Property PONumber As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property ShipDate As Object
    ReadOnly Property ShipMethodRef As Object
    ReadOnly Property TemplateRef As Object
    ReadOnly Property TermsRef As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class CreditMemoAddObj
    Inherits QBObj
    Implements ICreditMemoAdd
    Public ReadOnly Property ARAccountRef As Object Implements ICreditMemoAdd.ARAccountRef
      Get
        Return Child("ARAccountRef")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements ICreditMemoAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property CustomerMsgRef As Object Implements ICreditMemoAdd.CustomerMsgRef
      Get
        Return Child("CustomerMsgRef")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements ICreditMemoAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property DueDate As Object Implements ICreditMemoAdd.DueDate
      Get
        Return Child("DueDate")
      End Get
    End Property
    Public ReadOnly Property FOB As Object Implements ICreditMemoAdd.FOB
      Get
        Return Child("FOB")
      End Get
    End Property
    Public ReadOnly Property IsPending As Object Implements ICreditMemoAdd.IsPending
      Get
        Return Child("IsPending")
      End Get
    End Property
    Public ReadOnly Property IsToBeEmailed As Object Implements ICreditMemoAdd.IsToBeEmailed
      Get
        Return Child("IsToBeEmailed")
      End Get
    End Property
    Public ReadOnly Property IsToBePrinted As Object Implements ICreditMemoAdd.IsToBePrinted
      Get
        Return Child("IsToBePrinted")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements ICreditMemoAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property ORCreditMemoLineAddList As Object Implements ICreditMemoAdd.ORCreditMemoLineAddList
      Get
        Return Child("ORCreditMemoLineAddList")
      End Get
    End Property
    Public ReadOnly Property PONumber As Object Implements ICreditMemoAdd.PONumber
      Get
        Return Child("PONumber")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements ICreditMemoAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property ShipDate As Object Implements ICreditMemoAdd.ShipDate
      Get
        Return Child("ShipDate")
      End Get
    End Property
    Public ReadOnly Property ShipMethodRef As Object Implements ICreditMemoAdd.ShipMethodRef
      Get
        Return Child("ShipMethodRef")
      End Get
    End Property
    Public ReadOnly Property TemplateRef As Object Implements ICreditMemoAdd.TemplateRef
      Get
        Return Child("TemplateRef")
      End Get
    End Property
    Public ReadOnly Property TermsRef As Object Implements ICreditMemoAdd.TermsRef
      Get
        Return Child("TermsRef")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements ICreditMemoAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface ICreditMemoLineAdd
    Inherits IQBBase
    ReadOnly Property ServiceDate As Object
  End Interface

  Friend Class CreditMemoLineAddObj
    Inherits QBObj
    Implements ICreditMemoLineAdd
    Public ReadOnly Property ServiceDate As Object Implements ICreditMemoLineAdd.ServiceDate
      Get
        Return Child("ServiceDate")
      End Get
    End Property
  End Class

  Public Interface ICreditMemoLineGroupAdd
    Inherits IQBBase
  End Interface

  Friend Class CreditMemoLineGroupAddObj
    Inherits QBObj
    Implements ICreditMemoLineGroupAdd
  End Class

  Public Interface ICreditMemoLineRet
    Inherits IQBBase
  End Interface

  Friend Class CreditMemoLineRetObj
    Inherits QBObj
    Implements ICreditMemoLineRet
  End Class

  Public Interface ICreditMemoLineRetList
    Inherits IQBBase
  End Interface

  Friend Class CreditMemoLineRetListObj
    Inherits QBObj
    Implements ICreditMemoLineRetList
  End Class

  Public Interface ICreditMemoQuery
    Inherits IQBBase
    ReadOnly Property IncludeLinkedTxns As Object
    ReadOnly Property ORTxnQuery As Object
  End Interface

  Friend Class CreditMemoQueryObj
    Inherits QBObj
    Implements ICreditMemoQuery
    Public ReadOnly Property IncludeLinkedTxns As Object Implements ICreditMemoQuery.IncludeLinkedTxns
      Get
        Return Child("IncludeLinkedTxns")
      End Get
    End Property
    Public ReadOnly Property ORTxnQuery As Object Implements ICreditMemoQuery.ORTxnQuery
      Get
        Return Child("ORTxnQuery")
      End Get
    End Property
  End Class

  Public Interface ICreditMemoRet
    Inherits IQBBase
    ReadOnly Property CreditRemaining As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property LinkedTxnList As Object
    ReadOnly Property TxnDate As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class CreditMemoRetObj
    Inherits QBObj
    Implements ICreditMemoRet
    Public ReadOnly Property CreditRemaining As Object Implements ICreditMemoRet.CreditRemaining
      Get
        Return Child("CreditRemaining")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements ICreditMemoRet.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property LinkedTxnList As Object Implements ICreditMemoRet.LinkedTxnList
      Get
        Return Child("LinkedTxnList")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements ICreditMemoRet.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements ICreditMemoRet.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface ICreditMemoRetList
    Inherits IQBBase
  End Interface

  Friend Class CreditMemoRetListObj
    Inherits QBObj
    Implements ICreditMemoRetList
  End Class

  Public Interface ICustomerAdd
    Inherits IQBBase
    ReadOnly Property BillAddress As Object
    ReadOnly Property Name As Object
    ReadOnly Property ParentRef As Object
    ReadOnly Property ResaleNumber As Object
  End Interface

  Friend Class CustomerAddObj
    Inherits QBObj
    Implements ICustomerAdd
    Public ReadOnly Property BillAddress As Object Implements ICustomerAdd.BillAddress
      Get
        Return Child("BillAddress")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements ICustomerAdd.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property ParentRef As Object Implements ICustomerAdd.ParentRef
      Get
        Return Child("ParentRef")
      End Get
    End Property
    Public ReadOnly Property ResaleNumber As Object Implements ICustomerAdd.ResaleNumber
      Get
        Return Child("ResaleNumber")
      End Get
    End Property
  End Class

  Public Interface ICustomerMod
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property ListID As Object
  End Interface

  Friend Class CustomerModObj
    Inherits QBObj
    Implements ICustomerMod
    Public ReadOnly Property EditSequence As Object Implements ICustomerMod.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements ICustomerMod.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
  End Class

  Public Interface ICustomerMsgQuery
    Inherits IQBBase
  End Interface

  Friend Class CustomerMsgQueryObj
    Inherits QBObj
    Implements ICustomerMsgQuery
  End Class

  Public Interface ICustomerMsgRet
    Inherits IQBBase
    ReadOnly Property Name As Object
  End Interface

  Friend Class CustomerMsgRetObj
    Inherits QBObj
    Implements ICustomerMsgRet
    Public ReadOnly Property Name As Object Implements ICustomerMsgRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface ICustomerMsgRetList
    Inherits IQBBase
  End Interface

  Friend Class CustomerMsgRetListObj
    Inherits QBObj
    Implements ICustomerMsgRetList
  End Class

  Public Interface ICustomerQuery
    Inherits IQBBase
    ReadOnly Property ORCustomerListQuery As Object
    ReadOnly Property OwnerIDList As Object
    ReadOnly Property iterator As Object
    ReadOnly Property iteratorID As Object
  End Interface

  Friend Class CustomerQueryObj
    Inherits QBObj
    Implements ICustomerQuery
    Public ReadOnly Property ORCustomerListQuery As Object Implements ICustomerQuery.ORCustomerListQuery
      Get
        Return Child("ORCustomerListQuery")
      End Get
    End Property
    Public ReadOnly Property OwnerIDList As Object Implements ICustomerQuery.OwnerIDList
      Get
        Return Child("OwnerIDList")
      End Get
    End Property
    Public ReadOnly Property iterator As Object Implements ICustomerQuery.iterator
      Get
        Return Child("iterator")
      End Get
    End Property
    Public ReadOnly Property iteratorID As Object Implements ICustomerQuery.iteratorID
      Get
        Return Child("iteratorID")
      End Get
    End Property
  End Class

  Public Interface ICustomerRet
    Inherits IQBBase, QBFC16Lib.ICustomerRet
  End Interface

  Friend Class CustomerRetObj
    Inherits QBObj
    Implements ICustomerRet
    Public ReadOnly Property AccountNumber As Object Implements QBFC16Lib.ICustomerRet.AccountNumber
      Get
        Return Child("AccountNumber")
      End Get
    End Property
    Public ReadOnly Property AltContact As Object Implements QBFC16Lib.ICustomerRet.AltContact
      Get
        Return Child("AltContact")
      End Get
    End Property
    Public ReadOnly Property AltPhone As Object Implements QBFC16Lib.ICustomerRet.AltPhone
      Get
        Return Child("AltPhone")
      End Get
    End Property
    Public ReadOnly Property Balance As Object Implements QBFC16Lib.ICustomerRet.Balance
      Get
        Return Child("Balance")
      End Get
    End Property
    Public ReadOnly Property BillAddress As Object Implements QBFC16Lib.ICustomerRet.BillAddress
      Get
        Return Child("BillAddress")
      End Get
    End Property
    Public ReadOnly Property CompanyName As Object Implements QBFC16Lib.ICustomerRet.CompanyName
      Get
        Return Child("CompanyName")
      End Get
    End Property
    Public ReadOnly Property Contact As Object Implements QBFC16Lib.ICustomerRet.Contact
      Get
        Return Child("Contact")
      End Get
    End Property
    Public ReadOnly Property CreditLimit As Object Implements QBFC16Lib.ICustomerRet.CreditLimit
      Get
        Return Child("CreditLimit")
      End Get
    End Property
    Public ReadOnly Property CustomerTypeRef As Object Implements QBFC16Lib.ICustomerRet.CustomerTypeRef
      Get
        Return Child("CustomerTypeRef")
      End Get
    End Property
    Public ReadOnly Property DataExtRetList As Object Implements QBFC16Lib.ICustomerRet.DataExtRetList
      Get
        Return Child("DataExtRetList")
      End Get
    End Property
    Public ReadOnly Property DeliveryMethod As Object Implements QBFC16Lib.ICustomerRet.DeliveryMethod
      Get
        Return Child("DeliveryMethod")
      End Get
    End Property
    Public ReadOnly Property EditSequence As Object Implements QBFC16Lib.ICustomerRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property Email As Object Implements QBFC16Lib.ICustomerRet.Email
      Get
        Return Child("Email")
      End Get
    End Property
    Public ReadOnly Property Fax As Object Implements QBFC16Lib.ICustomerRet.Fax
      Get
        Return Child("Fax")
      End Get
    End Property
    Public ReadOnly Property FirstName As Object Implements QBFC16Lib.ICustomerRet.FirstName
      Get
        Return Child("FirstName")
      End Get
    End Property
    Public ReadOnly Property FullName As Object Implements QBFC16Lib.ICustomerRet.FullName
      Get
        Return Child("FullName")
      End Get
    End Property
    Public ReadOnly Property ItemSalesTaxRef As Object Implements QBFC16Lib.ICustomerRet.ItemSalesTaxRef
      Get
        Return Child("ItemSalesTaxRef")
      End Get
    End Property
    Public ReadOnly Property LastName As Object Implements QBFC16Lib.ICustomerRet.LastName
      Get
        Return Child("LastName")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements QBFC16Lib.ICustomerRet.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
    Public ReadOnly Property MiddleName As Object Implements QBFC16Lib.ICustomerRet.MiddleName
      Get
        Return Child("MiddleName")
      End Get
    End Property
    Public ReadOnly Property Mobile As Object Implements QBFC16Lib.ICustomerRet.Mobile
      Get
        Return Child("Mobile")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements QBFC16Lib.ICustomerRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property Pager As Object Implements QBFC16Lib.ICustomerRet.Pager
      Get
        Return Child("Pager")
      End Get
    End Property
    Public ReadOnly Property Phone As Object Implements QBFC16Lib.ICustomerRet.Phone
      Get
        Return Child("Phone")
      End Get
    End Property
    Public ReadOnly Property PreferredPaymentMethodRef As Object Implements QBFC16Lib.ICustomerRet.PreferredPaymentMethodRef
      Get
        Return Child("PreferredPaymentMethodRef")
      End Get
    End Property
    Public ReadOnly Property ResaleNumber As Object Implements QBFC16Lib.ICustomerRet.ResaleNumber
      Get
        Return Child("ResaleNumber")
      End Get
    End Property
    Public ReadOnly Property SalesRepRef As Object Implements QBFC16Lib.ICustomerRet.SalesRepRef
      Get
        Return Child("SalesRepRef")
      End Get
    End Property
    Public ReadOnly Property SalesTaxCodeRef As Object Implements QBFC16Lib.ICustomerRet.SalesTaxCodeRef
      Get
        Return Child("SalesTaxCodeRef")
      End Get
    End Property
    Public ReadOnly Property Salutation As Object Implements QBFC16Lib.ICustomerRet.Salutation
      Get
        Return Child("Salutation")
      End Get
    End Property
    Public ReadOnly Property ShipAddress As Object Implements QBFC16Lib.ICustomerRet.ShipAddress
      Get
        Return Child("ShipAddress")
      End Get
    End Property
    Public ReadOnly Property TermsRef As Object Implements QBFC16Lib.ICustomerRet.TermsRef
      Get
        Return Child("TermsRef")
      End Get
    End Property
  End Class

  Public Interface ICustomerRetList
    Inherits IQBBase
  End Interface

  Friend Class CustomerRetListObj
    Inherits QBObj
    Implements ICustomerRetList
  End Class

  Public Interface IDataExt
    Inherits IQBBase
    ReadOnly Property DataExtName As Object
    ReadOnly Property DataExtValue As Object
    ReadOnly Property OwnerID As Object
  End Interface

  Friend Class DataExtObj
    Inherits QBObj
    Implements IDataExt
    Public ReadOnly Property DataExtName As Object Implements IDataExt.DataExtName
      Get
        Return Child("DataExtName")
      End Get
    End Property
    Public ReadOnly Property DataExtValue As Object Implements IDataExt.DataExtValue
      Get
        Return Child("DataExtValue")
      End Get
    End Property
    Public ReadOnly Property OwnerID As Object Implements IDataExt.OwnerID
      Get
        Return Child("OwnerID")
      End Get
    End Property
  End Class

  Public Interface IDataExtAdd
    Inherits IQBBase
    ReadOnly Property DataExtName As Object
    ReadOnly Property DataExtValue As Object
    ReadOnly Property ORListTxnWithMacro As Object
    ReadOnly Property OwnerID As Object
  End Interface

  Friend Class DataExtAddObj
    Inherits QBObj
    Implements IDataExtAdd
    Public ReadOnly Property DataExtName As Object Implements IDataExtAdd.DataExtName
      Get
        Return Child("DataExtName")
      End Get
    End Property
    Public ReadOnly Property DataExtValue As Object Implements IDataExtAdd.DataExtValue
      Get
        Return Child("DataExtValue")
      End Get
    End Property
    Public ReadOnly Property ORListTxnWithMacro As Object Implements IDataExtAdd.ORListTxnWithMacro
      Get
        Return Child("ORListTxnWithMacro")
      End Get
    End Property
    Public ReadOnly Property OwnerID As Object Implements IDataExtAdd.OwnerID
      Get
        Return Child("OwnerID")
      End Get
    End Property
  End Class

  Public Interface IDataExtDefQuery
    Inherits IQBBase
    ReadOnly Property ORDataExtDefQuery As Object
  End Interface

  Friend Class DataExtDefQueryObj
    Inherits QBObj
    Implements IDataExtDefQuery
    Public ReadOnly Property ORDataExtDefQuery As Object Implements IDataExtDefQuery.ORDataExtDefQuery
      Get
        Return Child("ORDataExtDefQuery")
      End Get
    End Property
  End Class

  Public Interface IDataExtDefRet
    Inherits IQBBase
    ReadOnly Property AssignToObjectList As Object
    ReadOnly Property DataExtName As Object
    ReadOnly Property DataExtType As Object
    ReadOnly Property OwnerID As Object
  End Interface

  Friend Class DataExtDefRetObj
    Inherits QBObj
    Implements IDataExtDefRet
    Public ReadOnly Property AssignToObjectList As Object Implements IDataExtDefRet.AssignToObjectList
      Get
        Return Child("AssignToObjectList")
      End Get
    End Property
    Public ReadOnly Property DataExtName As Object Implements IDataExtDefRet.DataExtName
      Get
        Return Child("DataExtName")
      End Get
    End Property
    Public ReadOnly Property DataExtType As Object Implements IDataExtDefRet.DataExtType
      Get
        Return Child("DataExtType")
      End Get
    End Property
    Public ReadOnly Property OwnerID As Object Implements IDataExtDefRet.OwnerID
      Get
        Return Child("OwnerID")
      End Get
    End Property
  End Class

  Public Interface IDataExtDefRetList
    Inherits IQBBase
  End Interface

  Friend Class DataExtDefRetListObj
    Inherits QBObj
    Implements IDataExtDefRetList
  End Class

  Public Interface IDataExtMod
    Inherits IQBBase
    ReadOnly Property DataExtName As Object
    ReadOnly Property DataExtValue As Object
    ReadOnly Property ORListTxn As Object
    ReadOnly Property OwnerID As Object
  End Interface

  Friend Class DataExtModObj
    Inherits QBObj
    Implements IDataExtMod
    Public ReadOnly Property DataExtName As Object Implements IDataExtMod.DataExtName
      Get
        Return Child("DataExtName")
      End Get
    End Property
    Public ReadOnly Property DataExtValue As Object Implements IDataExtMod.DataExtValue
      Get
        Return Child("DataExtValue")
      End Get
    End Property
    Public ReadOnly Property ORListTxn As Object Implements IDataExtMod.ORListTxn
      Get
        Return Child("ORListTxn")
      End Get
    End Property
    Public ReadOnly Property OwnerID As Object Implements IDataExtMod.OwnerID
      Get
        Return Child("OwnerID")
      End Get
    End Property
  End Class

  Public Interface IDataExtRet
    Inherits IQBBase
    ReadOnly Property DataExtName As Object
    ReadOnly Property DataExtType As Object
    ReadOnly Property DataExtValue As Object
    ReadOnly Property OwnerID As Object
  End Interface

  Friend Class DataExtRetObj
    Inherits QBObj
    Implements IDataExtRet
    Public ReadOnly Property DataExtName As Object Implements IDataExtRet.DataExtName
      Get
        Return Child("DataExtName")
      End Get
    End Property
    Public ReadOnly Property DataExtType As Object Implements IDataExtRet.DataExtType
      Get
        Return Child("DataExtType")
      End Get
    End Property
    Public ReadOnly Property DataExtValue As Object Implements IDataExtRet.DataExtValue
      Get
        Return Child("DataExtValue")
      End Get
    End Property
    Public ReadOnly Property OwnerID As Object Implements IDataExtRet.OwnerID
      Get
        Return Child("OwnerID")
      End Get
    End Property
  End Class

  Public Interface IDateDrivenTermsRet
    Inherits IQBBase
    ReadOnly Property IsActive As Object
  End Interface

  Friend Class DateDrivenTermsRetObj
    Inherits QBObj
    Implements IDateDrivenTermsRet
    Public ReadOnly Property IsActive As Object Implements IDateDrivenTermsRet.IsActive
      Get
        Return Child("IsActive")
      End Get
    End Property
  End Class

  Public Interface IDefaultUnit
    Inherits IQBBase
    ReadOnly Property [Type] As Object
    ReadOnly Property [Unit] As Object
    ReadOnly Property UnitUsedFor As Object
  End Interface

  Friend Class DefaultUnitObj
    Inherits QBObj
    Implements IDefaultUnit
    Public ReadOnly Property [Type] As Object Implements IDefaultUnit.[Type]
      Get
        Return Child("Type")
      End Get
    End Property
    Public ReadOnly Property [Unit] As Object Implements IDefaultUnit.[Unit]
      Get
        Return Child("Unit")
      End Get
    End Property
    Public ReadOnly Property UnitUsedFor As Object Implements IDefaultUnit.UnitUsedFor
      Get
        Return Child("UnitUsedFor")
      End Get
    End Property
  End Class

  Public Interface IDefaultUnitList
    Inherits IQBBase
  End Interface

  Friend Class DefaultUnitListObj
    Inherits QBObj
    Implements IDefaultUnitList
  End Class

  Public Interface IDepositAdd
    Inherits IQBBase
    ReadOnly Property DepositLineAddList As Object
    ReadOnly Property DepositToAccountRef As Object
    ReadOnly Property Memo As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class DepositAddObj
    Inherits QBObj
    Implements IDepositAdd
    Public ReadOnly Property DepositLineAddList As Object Implements IDepositAdd.DepositLineAddList
      Get
        Return Child("DepositLineAddList")
      End Get
    End Property
    Public ReadOnly Property DepositToAccountRef As Object Implements IDepositAdd.DepositToAccountRef
      Get
        Return Child("DepositToAccountRef")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements IDepositAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IDepositAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface IDepositLineAdd
    Inherits IQBBase
    ReadOnly Property ORDepositLineAdd As Object
  End Interface

  Friend Class DepositLineAddObj
    Inherits QBObj
    Implements IDepositLineAdd
    Public ReadOnly Property ORDepositLineAdd As Object Implements IDepositLineAdd.ORDepositLineAdd
      Get
        Return Child("ORDepositLineAdd")
      End Get
    End Property
  End Class

  Public Interface IENAssignToObjectList
    Inherits IQBBase
  End Interface

  Friend Class ENAssignToObjectListObj
    Inherits QBObj
    Implements IENAssignToObjectList
  End Class

  Public Interface IEmployeeQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
    ReadOnly Property OwnerIDList As Object
  End Interface

  Friend Class EmployeeQueryObj
    Inherits QBObj
    Implements IEmployeeQuery
    Public ReadOnly Property ORListQuery As Object Implements IEmployeeQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
    Public ReadOnly Property OwnerIDList As Object Implements IEmployeeQuery.OwnerIDList
      Get
        Return Child("OwnerIDList")
      End Get
    End Property
  End Class

  Public Interface IEmployeeRet
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property FirstName As Object
    ReadOnly Property LastName As Object
    ReadOnly Property ListID As Object
    ReadOnly Property Name As Object
  End Interface

  Friend Class EmployeeRetObj
    Inherits QBObj
    Implements IEmployeeRet
    Public ReadOnly Property EditSequence As Object Implements IEmployeeRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property FirstName As Object Implements IEmployeeRet.FirstName
      Get
        Return Child("FirstName")
      End Get
    End Property
    Public ReadOnly Property LastName As Object Implements IEmployeeRet.LastName
      Get
        Return Child("LastName")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IEmployeeRet.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IEmployeeRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface IEmployeeRetList
    Inherits IQBBase
  End Interface

  Friend Class EmployeeRetListObj
    Inherits QBObj
    Implements IEmployeeRetList
  End Class

  Public Interface IEntityFilter
    Inherits IQBBase
  End Interface

  Friend Class EntityFilterObj
    Inherits QBObj
    Implements IEntityFilter
  End Class

  Public Interface IEntityQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
  End Interface

  Friend Class EntityQueryObj
    Inherits QBObj
    Implements IEntityQuery
    Public ReadOnly Property ORListQuery As Object Implements IEntityQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
  End Class

  Public Interface IEstimateAdd
    Inherits IQBBase
    ReadOnly Property ClassRef As Object
    ReadOnly Property CustomerMsgRef As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property CustomerSalesTaxCodeRef As Object
    ReadOnly Property DueDate As Object
    ReadOnly Property FOB As Object
    ReadOnly Property IsActive As Object
    ReadOnly Property ItemSalesTaxRef As Object
    ReadOnly Property OREstimateLineAddList As Object
    ReadOnly Property PONumber As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property SalesRepRef As Object
    ReadOnly Property TemplateRef As Object
    ReadOnly Property TermsRef As Object
    ReadOnly Property TxnDate As Object
    ReadOnly Property Memo As Object
  End Interface

  Friend Class EstimateAddObj
    Inherits QBObj
    Implements IEstimateAdd
    Public ReadOnly Property Memo As Object Implements IEstimateAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements IEstimateAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property CustomerMsgRef As Object Implements IEstimateAdd.CustomerMsgRef
      Get
        Return Child("CustomerMsgRef")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements IEstimateAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property CustomerSalesTaxCodeRef As Object Implements IEstimateAdd.CustomerSalesTaxCodeRef
      Get
        Return Child("CustomerSalesTaxCodeRef")
      End Get
    End Property
    Public ReadOnly Property DueDate As Object Implements IEstimateAdd.DueDate
      Get
        Return Child("DueDate")
      End Get
    End Property
    Public ReadOnly Property FOB As Object Implements IEstimateAdd.FOB
      Get
        Return Child("FOB")
      End Get
    End Property
    Public ReadOnly Property IsActive As Object Implements IEstimateAdd.IsActive
      Get
        Return Child("IsActive")
      End Get
    End Property
    Public ReadOnly Property ItemSalesTaxRef As Object Implements IEstimateAdd.ItemSalesTaxRef
      Get
        Return Child("ItemSalesTaxRef")
      End Get
    End Property
    Public ReadOnly Property OREstimateLineAddList As Object Implements IEstimateAdd.OREstimateLineAddList
      Get
        Return Child("OREstimateLineAddList")
      End Get
    End Property
    Public ReadOnly Property PONumber As Object Implements IEstimateAdd.PONumber
      Get
        Return Child("PONumber")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IEstimateAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property SalesRepRef As Object Implements IEstimateAdd.SalesRepRef
      Get
        Return Child("SalesRepRef")
      End Get
    End Property
    Public ReadOnly Property TemplateRef As Object Implements IEstimateAdd.TemplateRef
      Get
        Return Child("TemplateRef")
      End Get
    End Property
    Public ReadOnly Property TermsRef As Object Implements IEstimateAdd.TermsRef
      Get
        Return Child("TermsRef")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IEstimateAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface IEstimateLineAdd
    Inherits IQBBase
    ReadOnly Property Amount As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property Desc As Object
    ReadOnly Property ItemRef As Object
    ReadOnly Property ORMarkupRatePriceLevel As Object
    ReadOnly Property ORRate As Object
    ReadOnly Property SalesTaxCodeRef As Object
  End Interface

  Friend Class EstimateLineAddObj
    Inherits QBObj
    Implements IEstimateLineAdd
    Public ReadOnly Property Amount As Object Implements IEstimateLineAdd.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements IEstimateLineAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property Desc As Object Implements IEstimateLineAdd.Desc
      Get
        Return Child("Desc")
      End Get
    End Property
    Public ReadOnly Property ItemRef As Object Implements IEstimateLineAdd.ItemRef
      Get
        Return Child("ItemRef")
      End Get
    End Property
    Public ReadOnly Property ORMarkupRatePriceLevel As Object Implements IEstimateLineAdd.ORMarkupRatePriceLevel
      Get
        Return Child("ORMarkupRatePriceLevel")
      End Get
    End Property
    Public ReadOnly Property ORRate As Object Implements IEstimateLineAdd.ORRate
      Get
        Return Child("ORRate")
      End Get
    End Property
    Public ReadOnly Property SalesTaxCodeRef As Object Implements IEstimateLineAdd.SalesTaxCodeRef
      Get
        Return Child("SalesTaxCodeRef")
      End Get
    End Property
  End Class

  Public Interface IEstimateLineGroupAdd
    Inherits IQBBase
    ReadOnly Property ItemGroupRef As Object
  End Interface

  Friend Class EstimateLineGroupAddObj
    Inherits QBObj
    Implements IEstimateLineGroupAdd
    Public ReadOnly Property ItemGroupRef As Object Implements IEstimateLineGroupAdd.ItemGroupRef
      Get
        Return Child("ItemGroupRef")
      End Get
    End Property
  End Class

  Public Interface IEstimateLineRet
    Inherits IQBBase
    ReadOnly Property DataExtRetList As Object
    ReadOnly Property TxnLineID As Object
  End Interface

  Friend Class EstimateLineRetObj
    Inherits QBObj
    Implements IEstimateLineRet
    Public ReadOnly Property DataExtRetList As Object Implements IEstimateLineRet.DataExtRetList
      Get
        Return Child("DataExtRetList")
      End Get
    End Property
    Public ReadOnly Property TxnLineID As Object Implements IEstimateLineRet.TxnLineID
      Get
        Return Child("TxnLineID")
      End Get
    End Property
  End Class

  Public Interface IEstimateLineRetList
    Inherits IQBBase
  End Interface

  Friend Class EstimateLineRetListObj
    Inherits QBObj
    Implements IEstimateLineRetList
  End Class

  Public Interface IEstimateQuery
    Inherits IQBBase
    ReadOnly Property IncludeLineItems As Object
    ReadOnly Property OREstimateQuery As Object
    ReadOnly Property ORTxnQuery As Object
    ReadOnly Property OwnerIDList As Object
  End Interface

  Friend Class EstimateQueryObj
    Inherits QBObj
    Implements IEstimateQuery
    Public ReadOnly Property IncludeLineItems As Object Implements IEstimateQuery.IncludeLineItems
      Get
        Return Child("IncludeLineItems")
      End Get
    End Property
    Public ReadOnly Property OREstimateQuery As Object Implements IEstimateQuery.OREstimateQuery
      Get
        Return Child("OREstimateQuery")
      End Get
    End Property
    Public ReadOnly Property ORTxnQuery As Object Implements IEstimateQuery.ORTxnQuery
      Get
        Return Child("ORTxnQuery")
      End Get
    End Property
    Public ReadOnly Property OwnerIDList As Object Implements IEstimateQuery.OwnerIDList
      Get
        Return Child("OwnerIDList")
      End Get
    End Property
  End Class

  Public Interface IEstimateRet
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property LinkedTxnList As Object
    ReadOnly Property OREstimateLineRetList As Object
    ReadOnly Property SalesTaxTotal As Object
    ReadOnly Property ShipMethodRef As Object
    ReadOnly Property Subtotal As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class EstimateRetObj
    Inherits QBObj
    Implements IEstimateRet
    Public ReadOnly Property EditSequence As Object Implements IEstimateRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property LinkedTxnList As Object Implements IEstimateRet.LinkedTxnList
      Get
        Return Child("LinkedTxnList")
      End Get
    End Property
    Public ReadOnly Property OREstimateLineRetList As Object Implements IEstimateRet.OREstimateLineRetList
      Get
        Return Child("OREstimateLineRetList")
      End Get
    End Property
    Public ReadOnly Property SalesTaxTotal As Object Implements IEstimateRet.SalesTaxTotal
      Get
        Return Child("SalesTaxTotal")
      End Get
    End Property
    Public ReadOnly Property ShipMethodRef As Object Implements IEstimateRet.ShipMethodRef
      Get
        Return Child("ShipMethodRef")
      End Get
    End Property
    Public ReadOnly Property Subtotal As Object Implements IEstimateRet.Subtotal
      Get
        Return Child("Subtotal")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements IEstimateRet.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface IEstimateRetList
    Inherits IQBBase
  End Interface

  Friend Class EstimateRetListObj
    Inherits QBObj
    Implements IEstimateRetList
  End Class

  Public Interface IExpenseLineAdd
    Inherits IQBBase
    ReadOnly Property AccountRef As Object
    ReadOnly Property Amount As Object
    ReadOnly Property BillableStatus As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property Memo As Object
  End Interface

  Friend Class ExpenseLineAddObj
    Inherits QBObj
    Implements IExpenseLineAdd
    Public ReadOnly Property AccountRef As Object Implements IExpenseLineAdd.AccountRef
      Get
        Return Child("AccountRef")
      End Get
    End Property
    Public ReadOnly Property Amount As Object Implements IExpenseLineAdd.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
    Public ReadOnly Property BillableStatus As Object Implements IExpenseLineAdd.BillableStatus
      Get
        Return Child("BillableStatus")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements IExpenseLineAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements IExpenseLineAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements IExpenseLineAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
  End Class

  Public Interface IExpenseLineAddList
    Inherits IQBBase
  End Interface

  Friend Class ExpenseLineAddListObj
    Inherits QBObj
    Implements IExpenseLineAddList
  End Class

  Public Interface IExpenseLineRet
    Inherits IQBBase
  End Interface

  Friend Class ExpenseLineRetObj
    Inherits QBObj
    Implements IExpenseLineRet
  End Class

  Public Interface IExpenseLineRetList
    Inherits IQBBase
  End Interface

  Friend Class ExpenseLineRetListObj
    Inherits QBObj
    Implements IExpenseLineRetList
  End Class

  Public Interface IHostQuery
    Inherits IQBBase
  End Interface

  Friend Class HostQueryObj
    Inherits QBObj
    Implements IHostQuery
  End Class

  ''' <summary>
  ''' The version and product fields are plain Object properties here, unlike QBFC, where they are
  ''' typed value interfaces.
  ''' </summary>
  Public Interface IHostRet
    Inherits IQBBase
    ReadOnly Property MajorVersion As Object
    ReadOnly Property MinorVersion As Object
    ReadOnly Property ProductName As Object
    ReadOnly Property QBFileMode As Object
    ReadOnly Property SupportedQBXMLVersionList As Object
  End Interface

  Friend Class HostRetObj
    Inherits QBObj
    Implements IHostRet
    Public ReadOnly Property MajorVersion As Object Implements IHostRet.MajorVersion
      Get
        Return Child("MajorVersion")
      End Get
    End Property
    Public ReadOnly Property MinorVersion As Object Implements IHostRet.MinorVersion
      Get
        Return Child("MinorVersion")
      End Get
    End Property
    Public ReadOnly Property ProductName As Object Implements IHostRet.ProductName
      Get
        Return Child("ProductName")
      End Get
    End Property
    Public ReadOnly Property QBFileMode As Object Implements IHostRet.QBFileMode
      Get
        Return Child("QBFileMode")
      End Get
    End Property
    Public ReadOnly Property SupportedQBXMLVersionList As Object Implements IHostRet.SupportedQBXMLVersionList
      Get
        Return Child("SupportedQBXMLVersionList")
      End Get
    End Property
  End Class

  Public Interface IInventoryAdjustmentAdd
    Inherits IQBBase
    ReadOnly Property AccountRef As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property InventoryAdjustmentLineAddList As Object
    ReadOnly Property Memo As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class InventoryAdjustmentAddObj
    Inherits QBObj
    Implements IInventoryAdjustmentAdd
    Public ReadOnly Property AccountRef As Object Implements IInventoryAdjustmentAdd.AccountRef
      Get
        Return Child("AccountRef")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements IInventoryAdjustmentAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements IInventoryAdjustmentAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property InventoryAdjustmentLineAddList As Object Implements IInventoryAdjustmentAdd.InventoryAdjustmentLineAddList
      Get
        Return Child("InventoryAdjustmentLineAddList")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements IInventoryAdjustmentAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IInventoryAdjustmentAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IInventoryAdjustmentAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface IInventoryAdjustmentLineAdd
    Inherits IQBBase
    ReadOnly Property ItemRef As Object
    ReadOnly Property ORTypeAdjustment As Object
  End Interface

  Friend Class InventoryAdjustmentLineAddObj
    Inherits QBObj
    Implements IInventoryAdjustmentLineAdd
    Public ReadOnly Property ItemRef As Object Implements IInventoryAdjustmentLineAdd.ItemRef
      Get
        Return Child("ItemRef")
      End Get
    End Property
    Public ReadOnly Property ORTypeAdjustment As Object Implements IInventoryAdjustmentLineAdd.ORTypeAdjustment
      Get
        Return Child("ORTypeAdjustment")
      End Get
    End Property
  End Class

  Public Interface IInvoiceAdd
    Inherits IQBBase
    ReadOnly Property ARAccountRef As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property CustomerMsgRef As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property CustomerSalesTaxCodeRef As Object
    ReadOnly Property DueDate As Object
    ReadOnly Property FOB As Object
    ReadOnly Property IsPending As Object
    ReadOnly Property IsToBeEmailed As Object
    ReadOnly Property IsToBePrinted As Object
    ReadOnly Property ItemSalesTaxRef As Object
    ReadOnly Property Line As Object
    ReadOnly Property Memo As Object
    ReadOnly Property ORInvoiceLineAddList As Object
    ReadOnly Property Other As Object
    ReadOnly Property PONumber As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property SalesRepRef As Object
    ReadOnly Property ShipAddress As Object
    ReadOnly Property ShipDate As Object
    ReadOnly Property ShipMethodRef As Object
    ReadOnly Property TemplateRef As Object
    ReadOnly Property TermsRef As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class InvoiceAddObj
    Inherits QBObj
    Implements IInvoiceAdd
    Public ReadOnly Property ARAccountRef As Object Implements IInvoiceAdd.ARAccountRef
      Get
        Return Child("ARAccountRef")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements IInvoiceAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property CustomerMsgRef As Object Implements IInvoiceAdd.CustomerMsgRef
      Get
        Return Child("CustomerMsgRef")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements IInvoiceAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property CustomerSalesTaxCodeRef As Object Implements IInvoiceAdd.CustomerSalesTaxCodeRef
      Get
        Return Child("CustomerSalesTaxCodeRef")
      End Get
    End Property
    Public ReadOnly Property DueDate As Object Implements IInvoiceAdd.DueDate
      Get
        Return Child("DueDate")
      End Get
    End Property
    Public ReadOnly Property FOB As Object Implements IInvoiceAdd.FOB
      Get
        Return Child("FOB")
      End Get
    End Property
    Public ReadOnly Property IsPending As Object Implements IInvoiceAdd.IsPending
      Get
        Return Child("IsPending")
      End Get
    End Property
    Public ReadOnly Property IsToBeEmailed As Object Implements IInvoiceAdd.IsToBeEmailed
      Get
        Return Child("IsToBeEmailed")
      End Get
    End Property
    Public ReadOnly Property IsToBePrinted As Object Implements IInvoiceAdd.IsToBePrinted
      Get
        Return Child("IsToBePrinted")
      End Get
    End Property
    Public ReadOnly Property ItemSalesTaxRef As Object Implements IInvoiceAdd.ItemSalesTaxRef
      Get
        Return Child("ItemSalesTaxRef")
      End Get
    End Property
    Public ReadOnly Property Line As Object Implements IInvoiceAdd.Line
      Get
        Return Child("Line")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements IInvoiceAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property ORInvoiceLineAddList As Object Implements IInvoiceAdd.ORInvoiceLineAddList
      Get
        Return Child("ORInvoiceLineAddList")
      End Get
    End Property
    Public ReadOnly Property Other As Object Implements IInvoiceAdd.Other
      Get
        Return Child("Other")
      End Get
    End Property
    Public ReadOnly Property PONumber As Object Implements IInvoiceAdd.PONumber
      Get
        Return Child("PONumber")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IInvoiceAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property SalesRepRef As Object Implements IInvoiceAdd.SalesRepRef
      Get
        Return Child("SalesRepRef")
      End Get
    End Property
    Public ReadOnly Property ShipAddress As Object Implements IInvoiceAdd.ShipAddress
      Get
        Return Child("ShipAddress")
      End Get
    End Property
    Public ReadOnly Property ShipDate As Object Implements IInvoiceAdd.ShipDate
      Get
        Return Child("ShipDate")
      End Get
    End Property
    Public ReadOnly Property ShipMethodRef As Object Implements IInvoiceAdd.ShipMethodRef
      Get
        Return Child("ShipMethodRef")
      End Get
    End Property
    Public ReadOnly Property TemplateRef As Object Implements IInvoiceAdd.TemplateRef
      Get
        Return Child("TemplateRef")
      End Get
    End Property
    Public ReadOnly Property TermsRef As Object Implements IInvoiceAdd.TermsRef
      Get
        Return Child("TermsRef")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IInvoiceAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface IInvoiceFilter
    Inherits IQBBase
    ReadOnly Property ORDateRangeFilter As Object
  End Interface

  Friend Class InvoiceFilterObj
    Inherits QBObj
    Implements IInvoiceFilter
    Public ReadOnly Property ORDateRangeFilter As Object Implements IInvoiceFilter.ORDateRangeFilter
      Get
        Return Child("ORDateRangeFilter")
      End Get
    End Property
  End Class

  Public Interface IInvoiceLineAdd
    Inherits IQBBase
    ReadOnly Property Amount As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property DataExtList As Object
    ReadOnly Property Desc As Object
    ReadOnly Property ItemRef As Object
    ReadOnly Property ORRatePriceLevel As Object
    ReadOnly Property Other1 As Object
    ReadOnly Property Other2 As Object
    ReadOnly Property Quantity As Object
    ReadOnly Property SalesTaxCodeRef As Object
    ReadOnly Property ServiceDate As Object
    ReadOnly Property UnitOfMeasure As Object
  End Interface

  Friend Class InvoiceLineAddObj
    Inherits QBObj
    Implements IInvoiceLineAdd
    Public ReadOnly Property Amount As Object Implements IInvoiceLineAdd.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements IInvoiceLineAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property DataExtList As Object Implements IInvoiceLineAdd.DataExtList
      Get
        Return Child("DataExtList")
      End Get
    End Property
    Public ReadOnly Property Desc As Object Implements IInvoiceLineAdd.Desc
      Get
        Return Child("Desc")
      End Get
    End Property
    Public ReadOnly Property ItemRef As Object Implements IInvoiceLineAdd.ItemRef
      Get
        Return Child("ItemRef")
      End Get
    End Property
    Public ReadOnly Property ORRatePriceLevel As Object Implements IInvoiceLineAdd.ORRatePriceLevel
      Get
        Return Child("ORRatePriceLevel")
      End Get
    End Property
    Public ReadOnly Property Other1 As Object Implements IInvoiceLineAdd.Other1
      Get
        Return Child("Other1")
      End Get
    End Property
    Public ReadOnly Property Other2 As Object Implements IInvoiceLineAdd.Other2
      Get
        Return Child("Other2")
      End Get
    End Property
    Public ReadOnly Property Quantity As Object Implements IInvoiceLineAdd.Quantity
      Get
        Return Child("Quantity")
      End Get
    End Property
    Public ReadOnly Property SalesTaxCodeRef As Object Implements IInvoiceLineAdd.SalesTaxCodeRef
      Get
        Return Child("SalesTaxCodeRef")
      End Get
    End Property
    Public ReadOnly Property ServiceDate As Object Implements IInvoiceLineAdd.ServiceDate
      Get
        Return Child("ServiceDate")
      End Get
    End Property
    Public ReadOnly Property UnitOfMeasure As Object Implements IInvoiceLineAdd.UnitOfMeasure
      Get
        Return Child("UnitOfMeasure")
      End Get
    End Property
  End Class

  Public Interface IInvoiceLineGroupAdd
    Inherits IQBBase
    ReadOnly Property ItemGroupRef As Object
    ReadOnly Property ServiceDate As Object
  End Interface

  Friend Class InvoiceLineGroupAddObj
    Inherits QBObj
    Implements IInvoiceLineGroupAdd
    Public ReadOnly Property ItemGroupRef As Object Implements IInvoiceLineGroupAdd.ItemGroupRef
      Get
        Return Child("ItemGroupRef")
      End Get
    End Property
    Public ReadOnly Property ServiceDate As Object Implements IInvoiceLineGroupAdd.ServiceDate
      Get
        Return Child("ServiceDate")
      End Get
    End Property
  End Class

  Public Interface IInvoiceLineRet
    Inherits IQBBase
    ReadOnly Property DataExtRetList As Object
    ReadOnly Property TxnLineID As Object
  End Interface

  Friend Class InvoiceLineRetObj
    Inherits QBObj
    Implements IInvoiceLineRet
    Public ReadOnly Property DataExtRetList As Object Implements IInvoiceLineRet.DataExtRetList
      Get
        Return Child("DataExtRetList")
      End Get
    End Property
    Public ReadOnly Property TxnLineID As Object Implements IInvoiceLineRet.TxnLineID
      Get
        Return Child("TxnLineID")
      End Get
    End Property
  End Class

  Public Interface IInvoiceMod
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property IsPending As Object
    ReadOnly Property ORInvoiceLineModList As Object
    ReadOnly Property ShipMethodRef As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class InvoiceModObj
    Inherits QBObj
    Implements IInvoiceMod
    Public ReadOnly Property EditSequence As Object Implements IInvoiceMod.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property IsPending As Object Implements IInvoiceMod.IsPending
      Get
        Return Child("IsPending")
      End Get
    End Property
    Public ReadOnly Property ORInvoiceLineModList As Object Implements IInvoiceMod.ORInvoiceLineModList
      Get
        Return Child("ORInvoiceLineModList")
      End Get
    End Property
    Public ReadOnly Property ShipMethodRef As Object Implements IInvoiceMod.ShipMethodRef
      Get
        Return Child("ShipMethodRef")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements IInvoiceMod.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface IInvoiceQuery
    Inherits IQBBase
    ReadOnly Property IncludeLineItems As Object
    ReadOnly Property ORInvoiceQuery As Object
    ReadOnly Property OwnerIDList As Object
    ReadOnly Property iterator As Object
    ReadOnly Property iteratorID As Object
    ReadOnly Property IncludeLinkedTxns As Object
  End Interface

  Friend Class InvoiceQueryObj
    Inherits QBObj
    Implements IInvoiceQuery
    Public ReadOnly Property IncludeLinkedTxns As Object Implements IInvoiceQuery.IncludeLinkedTxns
      Get
        Return Child("IncludeLinkedTxns")
      End Get
    End Property
    Public ReadOnly Property IncludeLineItems As Object Implements IInvoiceQuery.IncludeLineItems
      Get
        Return Child("IncludeLineItems")
      End Get
    End Property
    Public ReadOnly Property ORInvoiceQuery As Object Implements IInvoiceQuery.ORInvoiceQuery
      Get
        Return Child("ORInvoiceQuery")
      End Get
    End Property
    Public ReadOnly Property OwnerIDList As Object Implements IInvoiceQuery.OwnerIDList
      Get
        Return Child("OwnerIDList")
      End Get
    End Property
    Public ReadOnly Property iterator As Object Implements IInvoiceQuery.iterator
      Get
        Return Child("iterator")
      End Get
    End Property
    Public ReadOnly Property iteratorID As Object Implements IInvoiceQuery.iteratorID
      Get
        Return Child("iteratorID")
      End Get
    End Property
  End Class

  Public Interface IInvoiceRet
    Inherits IQBBase
    ReadOnly Property ARAccountRef As Object
    ReadOnly Property BalanceRemaining As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property DueDate As Object
    ReadOnly Property EditSequence As Object
    ReadOnly Property IsPending As Object
    ReadOnly Property LinkedTxnList As Object
    ReadOnly Property ORInvoiceLineRetList As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property SalesTaxTotal As Object
    ReadOnly Property ShipMethodRef As Object
    ReadOnly Property Subtotal As Object
    ReadOnly Property TemplateRef As Object
    ReadOnly Property TermsRef As Object
    ReadOnly Property TxnDate As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class InvoiceRetObj
    Inherits QBObj
    Implements IInvoiceRet
    Public ReadOnly Property ARAccountRef As Object Implements IInvoiceRet.ARAccountRef
      Get
        Return Child("ARAccountRef")
      End Get
    End Property
    Public ReadOnly Property BalanceRemaining As Object Implements IInvoiceRet.BalanceRemaining
      Get
        Return Child("BalanceRemaining")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements IInvoiceRet.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property DueDate As Object Implements IInvoiceRet.DueDate
      Get
        Return Child("DueDate")
      End Get
    End Property
    Public ReadOnly Property EditSequence As Object Implements IInvoiceRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property IsPending As Object Implements IInvoiceRet.IsPending
      Get
        Return Child("IsPending")
      End Get
    End Property
    Public ReadOnly Property LinkedTxnList As Object Implements IInvoiceRet.LinkedTxnList
      Get
        Return Child("LinkedTxnList")
      End Get
    End Property
    Public ReadOnly Property ORInvoiceLineRetList As Object Implements IInvoiceRet.ORInvoiceLineRetList
      Get
        Return Child("ORInvoiceLineRetList")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IInvoiceRet.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property SalesTaxTotal As Object Implements IInvoiceRet.SalesTaxTotal
      Get
        Return Child("SalesTaxTotal")
      End Get
    End Property
    Public ReadOnly Property ShipMethodRef As Object Implements IInvoiceRet.ShipMethodRef
      Get
        Return Child("ShipMethodRef")
      End Get
    End Property
    Public ReadOnly Property Subtotal As Object Implements IInvoiceRet.Subtotal
      Get
        Return Child("Subtotal")
      End Get
    End Property
    Public ReadOnly Property TemplateRef As Object Implements IInvoiceRet.TemplateRef
      Get
        Return Child("TemplateRef")
      End Get
    End Property
    Public ReadOnly Property TermsRef As Object Implements IInvoiceRet.TermsRef
      Get
        Return Child("TermsRef")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IInvoiceRet.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements IInvoiceRet.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface IInvoiceRetList
    Inherits IQBBase
  End Interface

  Friend Class InvoiceRetListObj
    Inherits QBObj
    Implements IInvoiceRetList
  End Class

  Public Interface IItemDiscountQuery
    Inherits IQBBase
    ReadOnly Property ORListQueryWithOwnerIDAndClass As Object
    ReadOnly Property OwnerIDList As Object
  End Interface

  Friend Class ItemDiscountQueryObj
    Inherits QBObj
    Implements IItemDiscountQuery
    Public ReadOnly Property ORListQueryWithOwnerIDAndClass As Object Implements IItemDiscountQuery.ORListQueryWithOwnerIDAndClass
      Get
        Return Child("ORListQueryWithOwnerIDAndClass")
      End Get
    End Property
    Public ReadOnly Property OwnerIDList As Object Implements IItemDiscountQuery.OwnerIDList
      Get
        Return Child("OwnerIDList")
      End Get
    End Property
  End Class

  Public Interface IItemDiscountRet
    Inherits IQBBase
    ReadOnly Property FullName As Object
    ReadOnly Property ItemDesc As Object
    ReadOnly Property Name As Object
  End Interface

  Friend Class ItemDiscountRetObj
    Inherits QBObj
    Implements IItemDiscountRet
    Public ReadOnly Property FullName As Object Implements IItemDiscountRet.FullName
      Get
        Return Child("FullName")
      End Get
    End Property
    Public ReadOnly Property ItemDesc As Object Implements IItemDiscountRet.ItemDesc
      Get
        Return Child("ItemDesc")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemDiscountRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface IItemDiscountRetList
    Inherits IQBBase
  End Interface

  Friend Class ItemDiscountRetListObj
    Inherits QBObj
    Implements IItemDiscountRetList
  End Class

  Public Interface IItemGroupAdd
    Inherits IQBBase
  End Interface

  Friend Class ItemGroupAddObj
    Inherits QBObj
    Implements IItemGroupAdd
  End Class

  Public Interface IItemGroupLineAdd
    Inherits IQBBase
    ReadOnly Property Desc As Object
    ReadOnly Property Quantity As Object
  End Interface

  Friend Class ItemGroupLineAddObj
    Inherits QBObj
    Implements IItemGroupLineAdd
    Public ReadOnly Property Desc As Object Implements IItemGroupLineAdd.Desc
      Get
        Return Child("Desc")
      End Get
    End Property
    Public ReadOnly Property Quantity As Object Implements IItemGroupLineAdd.Quantity
      Get
        Return Child("Quantity")
      End Get
    End Property
  End Class

  Public Interface IItemGroupLineRet
    Inherits IQBBase
  End Interface

  Friend Class ItemGroupLineRetObj
    Inherits QBObj
    Implements IItemGroupLineRet
  End Class

  Public Interface IItemGroupRet
    Inherits IQBBase
    ReadOnly Property ItemDesc As Object
    ReadOnly Property Name As Object
  End Interface

  Friend Class ItemGroupRetObj
    Inherits QBObj
    Implements IItemGroupRet
    Public ReadOnly Property ItemDesc As Object Implements IItemGroupRet.ItemDesc
      Get
        Return Child("ItemDesc")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemGroupRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface IItemInventoryAdd
    Inherits IQBBase
    ReadOnly Property AssetAccountRef As Object
    ReadOnly Property COGSAccountRef As Object
    ReadOnly Property IncomeAccountRef As Object
    ReadOnly Property ManufacturerPartNumber As Object
    ReadOnly Property Name As Object
    ReadOnly Property ParentRef As Object
    ReadOnly Property PurchaseDesc As Object
    ReadOnly Property SalesDesc As Object
    ReadOnly Property SalesPrice As Object
  End Interface

  Friend Class ItemInventoryAddObj
    Inherits QBObj
    Implements IItemInventoryAdd
    Public ReadOnly Property AssetAccountRef As Object Implements IItemInventoryAdd.AssetAccountRef
      Get
        Return Child("AssetAccountRef")
      End Get
    End Property
    Public ReadOnly Property COGSAccountRef As Object Implements IItemInventoryAdd.COGSAccountRef
      Get
        Return Child("COGSAccountRef")
      End Get
    End Property
    Public ReadOnly Property IncomeAccountRef As Object Implements IItemInventoryAdd.IncomeAccountRef
      Get
        Return Child("IncomeAccountRef")
      End Get
    End Property
    Public ReadOnly Property ManufacturerPartNumber As Object Implements IItemInventoryAdd.ManufacturerPartNumber
      Get
        Return Child("ManufacturerPartNumber")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemInventoryAdd.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property ParentRef As Object Implements IItemInventoryAdd.ParentRef
      Get
        Return Child("ParentRef")
      End Get
    End Property
    Public ReadOnly Property PurchaseDesc As Object Implements IItemInventoryAdd.PurchaseDesc
      Get
        Return Child("PurchaseDesc")
      End Get
    End Property
    Public ReadOnly Property SalesDesc As Object Implements IItemInventoryAdd.SalesDesc
      Get
        Return Child("SalesDesc")
      End Get
    End Property
    Public ReadOnly Property SalesPrice As Object Implements IItemInventoryAdd.SalesPrice
      Get
        Return Child("SalesPrice")
      End Get
    End Property
  End Class

  Public Interface IItemInventoryAssemblyAdd
    Inherits IQBBase
    ReadOnly Property AssetAccountRef As Object
    ReadOnly Property COGSAccountRef As Object
    ReadOnly Property IncomeAccountRef As Object
    ReadOnly Property Name As Object
    ReadOnly Property ParentRef As Object
    ReadOnly Property PurchaseCost As Object
    ReadOnly Property PurchaseDesc As Object
    ReadOnly Property SalesDesc As Object
    ReadOnly Property SalesPrice As Object
    ReadOnly Property SalesTaxCodeRef As Object
  End Interface

  Friend Class ItemInventoryAssemblyAddObj
    Inherits QBObj
    Implements IItemInventoryAssemblyAdd
    Public ReadOnly Property AssetAccountRef As Object Implements IItemInventoryAssemblyAdd.AssetAccountRef
      Get
        Return Child("AssetAccountRef")
      End Get
    End Property
    Public ReadOnly Property COGSAccountRef As Object Implements IItemInventoryAssemblyAdd.COGSAccountRef
      Get
        Return Child("COGSAccountRef")
      End Get
    End Property
    Public ReadOnly Property IncomeAccountRef As Object Implements IItemInventoryAssemblyAdd.IncomeAccountRef
      Get
        Return Child("IncomeAccountRef")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemInventoryAssemblyAdd.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property ParentRef As Object Implements IItemInventoryAssemblyAdd.ParentRef
      Get
        Return Child("ParentRef")
      End Get
    End Property
    Public ReadOnly Property PurchaseCost As Object Implements IItemInventoryAssemblyAdd.PurchaseCost
      Get
        Return Child("PurchaseCost")
      End Get
    End Property
    Public ReadOnly Property PurchaseDesc As Object Implements IItemInventoryAssemblyAdd.PurchaseDesc
      Get
        Return Child("PurchaseDesc")
      End Get
    End Property
    Public ReadOnly Property SalesDesc As Object Implements IItemInventoryAssemblyAdd.SalesDesc
      Get
        Return Child("SalesDesc")
      End Get
    End Property
    Public ReadOnly Property SalesPrice As Object Implements IItemInventoryAssemblyAdd.SalesPrice
      Get
        Return Child("SalesPrice")
      End Get
    End Property
    Public ReadOnly Property SalesTaxCodeRef As Object Implements IItemInventoryAssemblyAdd.SalesTaxCodeRef
      Get
        Return Child("SalesTaxCodeRef")
      End Get
    End Property
  End Class

  Public Interface IItemInventoryAssemblyLine
    Inherits IQBBase
  End Interface

  Friend Class ItemInventoryAssemblyLineObj
    Inherits QBObj
    Implements IItemInventoryAssemblyLine
  End Class

  Public Interface IItemInventoryAssemblyLineList
    Inherits IQBBase
  End Interface

  Friend Class ItemInventoryAssemblyLineListObj
    Inherits QBObj
    Implements IItemInventoryAssemblyLineList
  End Class

  Public Interface IItemInventoryAssemblyMod
    Inherits IQBBase
  End Interface

  Friend Class ItemInventoryAssemblyModObj
    Inherits QBObj
    Implements IItemInventoryAssemblyMod
  End Class

  Public Interface IItemInventoryAssemblyQuery
    Inherits IQBBase
  End Interface

  Friend Class ItemInventoryAssemblyQueryObj
    Inherits QBObj
    Implements IItemInventoryAssemblyQuery
  End Class

  Public Interface IItemInventoryAssemblyRet
    Inherits IQBBase
    ReadOnly Property FullName As Object
    ReadOnly Property Name As Object
    ReadOnly Property PurchaseDesc As Object
    ReadOnly Property SalesDesc As Object
  End Interface

  Friend Class ItemInventoryAssemblyRetObj
    Inherits QBObj
    Implements IItemInventoryAssemblyRet
    Public ReadOnly Property FullName As Object Implements IItemInventoryAssemblyRet.FullName
      Get
        Return Child("FullName")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemInventoryAssemblyRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property PurchaseDesc As Object Implements IItemInventoryAssemblyRet.PurchaseDesc
      Get
        Return Child("PurchaseDesc")
      End Get
    End Property
    Public ReadOnly Property SalesDesc As Object Implements IItemInventoryAssemblyRet.SalesDesc
      Get
        Return Child("SalesDesc")
      End Get
    End Property
  End Class

  Public Interface IItemInventoryAssemblyRetList
    Inherits IQBBase
  End Interface

  Friend Class ItemInventoryAssemblyRetListObj
    Inherits QBObj
    Implements IItemInventoryAssemblyRetList
  End Class

  Public Interface IItemInventoryMod
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property ListID As Object
  End Interface

  Friend Class ItemInventoryModObj
    Inherits QBObj
    Implements IItemInventoryMod
    Public ReadOnly Property EditSequence As Object Implements IItemInventoryMod.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IItemInventoryMod.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
  End Class

  Public Interface IItemInventoryRet
    Inherits IQBBase
    ReadOnly Property FullName As Object
    ReadOnly Property Name As Object
    ReadOnly Property PurchaseDesc As Object
    ReadOnly Property QuantityOnHand As Object
    ReadOnly Property SalesDesc As Object
    ReadOnly Property TimeCreated As Object
  End Interface

  Friend Class ItemInventoryRetObj
    Inherits QBObj
    Implements IItemInventoryRet
    Public ReadOnly Property FullName As Object Implements IItemInventoryRet.FullName
      Get
        Return Child("FullName")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemInventoryRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property PurchaseDesc As Object Implements IItemInventoryRet.PurchaseDesc
      Get
        Return Child("PurchaseDesc")
      End Get
    End Property
    Public ReadOnly Property QuantityOnHand As Object Implements IItemInventoryRet.QuantityOnHand
      Get
        Return Child("QuantityOnHand")
      End Get
    End Property
    Public ReadOnly Property SalesDesc As Object Implements IItemInventoryRet.SalesDesc
      Get
        Return Child("SalesDesc")
      End Get
    End Property
    Public ReadOnly Property TimeCreated As Object Implements IItemInventoryRet.TimeCreated
      Get
        Return Child("TimeCreated")
      End Get
    End Property
  End Class

  Public Interface IItemLineAdd
    Inherits IQBBase
    ReadOnly Property Amount As Object
    ReadOnly Property BillableStatus As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property Cost As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property Desc As Object
    ReadOnly Property ItemRef As Object
    ReadOnly Property OverrideItemAccountRef As Object
    ReadOnly Property Quantity As Object
  End Interface

  Friend Class ItemLineAddObj
    Inherits QBObj
    Implements IItemLineAdd
    Public ReadOnly Property Amount As Object Implements IItemLineAdd.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
    Public ReadOnly Property BillableStatus As Object Implements IItemLineAdd.BillableStatus
      Get
        Return Child("BillableStatus")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements IItemLineAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property Cost As Object Implements IItemLineAdd.Cost
      Get
        Return Child("Cost")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements IItemLineAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property Desc As Object Implements IItemLineAdd.Desc
      Get
        Return Child("Desc")
      End Get
    End Property
    Public ReadOnly Property ItemRef As Object Implements IItemLineAdd.ItemRef
      Get
        Return Child("ItemRef")
      End Get
    End Property
    Public ReadOnly Property OverrideItemAccountRef As Object Implements IItemLineAdd.OverrideItemAccountRef
      Get
        Return Child("OverrideItemAccountRef")
      End Get
    End Property
    Public ReadOnly Property Quantity As Object Implements IItemLineAdd.Quantity
      Get
        Return Child("Quantity")
      End Get
    End Property
  End Class

  Public Interface IItemNonInventoryAdd
    Inherits IQBBase
    ReadOnly Property ManufacturerPartNumber As Object
    ReadOnly Property Name As Object
    ReadOnly Property ORSalesPurchase As Object
    ReadOnly Property ParentRef As Object
    ReadOnly Property SalesTaxCodeRef As Object
  End Interface

  Friend Class ItemNonInventoryAddObj
    Inherits QBObj
    Implements IItemNonInventoryAdd
    Public ReadOnly Property ManufacturerPartNumber As Object Implements IItemNonInventoryAdd.ManufacturerPartNumber
      Get
        Return Child("ManufacturerPartNumber")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemNonInventoryAdd.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property ORSalesPurchase As Object Implements IItemNonInventoryAdd.ORSalesPurchase
      Get
        Return Child("ORSalesPurchase")
      End Get
    End Property
    Public ReadOnly Property ParentRef As Object Implements IItemNonInventoryAdd.ParentRef
      Get
        Return Child("ParentRef")
      End Get
    End Property
    Public ReadOnly Property SalesTaxCodeRef As Object Implements IItemNonInventoryAdd.SalesTaxCodeRef
      Get
        Return Child("SalesTaxCodeRef")
      End Get
    End Property
  End Class

  Public Interface IItemNonInventoryMod
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property ListID As Object
  End Interface

  Friend Class ItemNonInventoryModObj
    Inherits QBObj
    Implements IItemNonInventoryMod
    Public ReadOnly Property EditSequence As Object Implements IItemNonInventoryMod.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IItemNonInventoryMod.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
  End Class

  Public Interface IItemNonInventoryRet
    Inherits IQBBase
    ReadOnly Property FullName As Object
    ReadOnly Property Name As Object
    ReadOnly Property ORSalesPurchase As Object
    ReadOnly Property TimeCreated As Object
  End Interface

  Friend Class ItemNonInventoryRetObj
    Inherits QBObj
    Implements IItemNonInventoryRet
    Public ReadOnly Property FullName As Object Implements IItemNonInventoryRet.FullName
      Get
        Return Child("FullName")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemNonInventoryRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property ORSalesPurchase As Object Implements IItemNonInventoryRet.ORSalesPurchase
      Get
        Return Child("ORSalesPurchase")
      End Get
    End Property
    Public ReadOnly Property TimeCreated As Object Implements IItemNonInventoryRet.TimeCreated
      Get
        Return Child("TimeCreated")
      End Get
    End Property
  End Class

  Public Interface IItemOtherChargeRet
    Inherits IQBBase
    ReadOnly Property FullName As Object
    ReadOnly Property Name As Object
    ReadOnly Property ORSalesPurchase As Object
    ReadOnly Property SalesTaxCodeRef As Object
    ReadOnly Property TimeCreated As Object
  End Interface

  Friend Class ItemOtherChargeRetObj
    Inherits QBObj
    Implements IItemOtherChargeRet
    Public ReadOnly Property FullName As Object Implements IItemOtherChargeRet.FullName
      Get
        Return Child("FullName")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemOtherChargeRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property ORSalesPurchase As Object Implements IItemOtherChargeRet.ORSalesPurchase
      Get
        Return Child("ORSalesPurchase")
      End Get
    End Property
    Public ReadOnly Property SalesTaxCodeRef As Object Implements IItemOtherChargeRet.SalesTaxCodeRef
      Get
        Return Child("SalesTaxCodeRef")
      End Get
    End Property
    Public ReadOnly Property TimeCreated As Object Implements IItemOtherChargeRet.TimeCreated
      Get
        Return Child("TimeCreated")
      End Get
    End Property
  End Class

  Public Interface IItemPaymentRet
    Inherits IQBBase
    ReadOnly Property ItemDesc As Object
    ReadOnly Property Name As Object
  End Interface

  Friend Class ItemPaymentRetObj
    Inherits QBObj
    Implements IItemPaymentRet
    Public ReadOnly Property ItemDesc As Object Implements IItemPaymentRet.ItemDesc
      Get
        Return Child("ItemDesc")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemPaymentRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface IItemQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
    ReadOnly Property OwnerIDList As Object
    ReadOnly Property iterator As Object
    ReadOnly Property iteratorID As Object
  End Interface

  Friend Class ItemQueryObj
    Inherits QBObj
    Implements IItemQuery
    Public ReadOnly Property ORListQuery As Object Implements IItemQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
    Public ReadOnly Property OwnerIDList As Object Implements IItemQuery.OwnerIDList
      Get
        Return Child("OwnerIDList")
      End Get
    End Property
    Public ReadOnly Property iterator As Object Implements IItemQuery.iterator
      Get
        Return Child("iterator")
      End Get
    End Property
    Public ReadOnly Property iteratorID As Object Implements IItemQuery.iteratorID
      Get
        Return Child("iteratorID")
      End Get
    End Property
  End Class

  Public Interface IItemReceiptAdd
    Inherits IQBBase
  End Interface

  Friend Class ItemReceiptAddObj
    Inherits QBObj
    Implements IItemReceiptAdd
  End Class

  Public Interface IItemReceiptMod
    Inherits IQBBase
  End Interface

  Friend Class ItemReceiptModObj
    Inherits QBObj
    Implements IItemReceiptMod
  End Class

  Public Interface IItemReceiptQuery
    Inherits IQBBase
  End Interface

  Friend Class ItemReceiptQueryObj
    Inherits QBObj
    Implements IItemReceiptQuery
  End Class

  Public Interface IItemReceiptRet
    Inherits IQBBase
  End Interface

  Friend Class ItemReceiptRetObj
    Inherits QBObj
    Implements IItemReceiptRet
  End Class

  Public Interface IItemReceiptRetList
    Inherits IQBBase
  End Interface

  Friend Class ItemReceiptRetListObj
    Inherits QBObj
    Implements IItemReceiptRetList
  End Class

  Public Interface IItemSalesTaxGroupQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
  End Interface

  Friend Class ItemSalesTaxGroupQueryObj
    Inherits QBObj
    Implements IItemSalesTaxGroupQuery
    Public ReadOnly Property ORListQuery As Object Implements IItemSalesTaxGroupQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
  End Class

  Public Interface IItemSalesTaxGroupRet
    Inherits IQBBase
    ReadOnly Property ItemDesc As Object
    ReadOnly Property Name As Object
  End Interface

  Friend Class ItemSalesTaxGroupRetObj
    Inherits QBObj
    Implements IItemSalesTaxGroupRet
    Public ReadOnly Property ItemDesc As Object Implements IItemSalesTaxGroupRet.ItemDesc
      Get
        Return Child("ItemDesc")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemSalesTaxGroupRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface IItemSalesTaxGroupRetList
    Inherits IQBBase
  End Interface

  Friend Class ItemSalesTaxGroupRetListObj
    Inherits QBObj
    Implements IItemSalesTaxGroupRetList
  End Class

  Public Interface IItemSalesTaxQuery
    Inherits IQBBase
    ReadOnly Property ORListQueryWithOwnerIDAndClass As Object
  End Interface

  Friend Class ItemSalesTaxQueryObj
    Inherits QBObj
    Implements IItemSalesTaxQuery
    Public ReadOnly Property ORListQueryWithOwnerIDAndClass As Object Implements IItemSalesTaxQuery.ORListQueryWithOwnerIDAndClass
      Get
        Return Child("ORListQueryWithOwnerIDAndClass")
      End Get
    End Property
  End Class

  Public Interface IItemSalesTaxRet
    Inherits IQBBase
    ReadOnly Property ItemDesc As Object
    ReadOnly Property Name As Object
  End Interface

  Friend Class ItemSalesTaxRetObj
    Inherits QBObj
    Implements IItemSalesTaxRet
    Public ReadOnly Property ItemDesc As Object Implements IItemSalesTaxRet.ItemDesc
      Get
        Return Child("ItemDesc")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemSalesTaxRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface IItemSalesTaxRetList
    Inherits IQBBase
  End Interface

  Friend Class ItemSalesTaxRetListObj
    Inherits QBObj
    Implements IItemSalesTaxRetList
  End Class

  Public Interface IItemServiceAdd
    Inherits IQBBase
    ReadOnly Property Name As Object
    ReadOnly Property ORSalesPurchase As Object
    ReadOnly Property ParentRef As Object
    ReadOnly Property SalesTaxCodeRef As Object
  End Interface

  Friend Class ItemServiceAddObj
    Inherits QBObj
    Implements IItemServiceAdd
    Public ReadOnly Property Name As Object Implements IItemServiceAdd.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property ORSalesPurchase As Object Implements IItemServiceAdd.ORSalesPurchase
      Get
        Return Child("ORSalesPurchase")
      End Get
    End Property
    Public ReadOnly Property ParentRef As Object Implements IItemServiceAdd.ParentRef
      Get
        Return Child("ParentRef")
      End Get
    End Property
    Public ReadOnly Property SalesTaxCodeRef As Object Implements IItemServiceAdd.SalesTaxCodeRef
      Get
        Return Child("SalesTaxCodeRef")
      End Get
    End Property
  End Class

  Public Interface IItemServiceMod
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property ListID As Object
  End Interface

  Friend Class ItemServiceModObj
    Inherits QBObj
    Implements IItemServiceMod
    Public ReadOnly Property EditSequence As Object Implements IItemServiceMod.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IItemServiceMod.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
  End Class

  Public Interface IItemServiceRet
    Inherits IQBBase
    ReadOnly Property FullName As Object
    ReadOnly Property Name As Object
    ReadOnly Property ORSalesPurchase As Object
    ReadOnly Property SalesTaxCodeRef As Object
  End Interface

  Friend Class ItemServiceRetObj
    Inherits QBObj
    Implements IItemServiceRet
    Public ReadOnly Property FullName As Object Implements IItemServiceRet.FullName
      Get
        Return Child("FullName")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemServiceRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property ORSalesPurchase As Object Implements IItemServiceRet.ORSalesPurchase
      Get
        Return Child("ORSalesPurchase")
      End Get
    End Property
    Public ReadOnly Property SalesTaxCodeRef As Object Implements IItemServiceRet.SalesTaxCodeRef
      Get
        Return Child("SalesTaxCodeRef")
      End Get
    End Property
  End Class

  Public Interface IItemSubtotalQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
    ReadOnly Property OwnerIDList As Object
    ReadOnly Property iterator As Object
    ReadOnly Property iteratorID As Object
  End Interface

  Friend Class ItemSubtotalQueryObj
    Inherits QBObj
    Implements IItemSubtotalQuery
    Public ReadOnly Property ORListQuery As Object Implements IItemSubtotalQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
    Public ReadOnly Property OwnerIDList As Object Implements IItemSubtotalQuery.OwnerIDList
      Get
        Return Child("OwnerIDList")
      End Get
    End Property
    Public ReadOnly Property iterator As Object Implements IItemSubtotalQuery.iterator
      Get
        Return Child("iterator")
      End Get
    End Property
    Public ReadOnly Property iteratorID As Object Implements IItemSubtotalQuery.iteratorID
      Get
        Return Child("iteratorID")
      End Get
    End Property
  End Class

  Public Interface IItemSubtotalRet
    Inherits IQBBase
    ReadOnly Property ItemDesc As Object
    ReadOnly Property Name As Object
  End Interface

  Friend Class ItemSubtotalRetObj
    Inherits QBObj
    Implements IItemSubtotalRet
    Public ReadOnly Property ItemDesc As Object Implements IItemSubtotalRet.ItemDesc
      Get
        Return Child("ItemDesc")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IItemSubtotalRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface IItemSubtotalRetList
    Inherits IQBBase
  End Interface

  Friend Class ItemSubtotalRetListObj
    Inherits QBObj
    Implements IItemSubtotalRetList
  End Class

  Public Interface IJournalCreditLine
    Inherits IQBBase
  End Interface

  Friend Class JournalCreditLineObj
    Inherits QBObj
    Implements IJournalCreditLine
  End Class

  Public Interface IJournalDebitLine
    Inherits IQBBase
  End Interface

  Friend Class JournalDebitLineObj
    Inherits QBObj
    Implements IJournalDebitLine
  End Class

  Public Interface IJournalEntryAdd
    Inherits IQBBase
    ReadOnly Property Memo As Object
    ReadOnly Property ORJournalLineList As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class JournalEntryAddObj
    Inherits QBObj
    Implements IJournalEntryAdd
    Public ReadOnly Property Memo As Object Implements IJournalEntryAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property ORJournalLineList As Object Implements IJournalEntryAdd.ORJournalLineList
      Get
        Return Child("ORJournalLineList")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IJournalEntryAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IJournalEntryAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface IJournalEntryQuery
    Inherits IQBBase
  End Interface

  Friend Class JournalEntryQueryObj
    Inherits QBObj
    Implements IJournalEntryQuery
  End Class

  Public Interface IJournalEntryRet
    Inherits IQBBase
  End Interface

  Friend Class JournalEntryRetObj
    Inherits QBObj
    Implements IJournalEntryRet
  End Class

  Public Interface IJournalEntryRetList
    Inherits IQBBase
  End Interface

  Friend Class JournalEntryRetListObj
    Inherits QBObj
    Implements IJournalEntryRetList
  End Class

  Public Interface ILinkedTxn
    Inherits IQBBase
    ReadOnly Property TxnType As Object
  End Interface

  Friend Class LinkedTxnObj
    Inherits QBObj
    Implements ILinkedTxn
    Public ReadOnly Property TxnType As Object Implements ILinkedTxn.TxnType
      Get
        Return Child("TxnType")
      End Get
    End Property
  End Class

  Public Interface IListDel
    Inherits IQBBase
  End Interface

  Friend Class ListDelObj
    Inherits QBObj
    Implements IListDel
  End Class

  Public Interface IListDisplayMod
    Inherits IQBBase
    ReadOnly Property ListDisplayModType As Object
    ReadOnly Property ListID As Object
  End Interface

  Friend Class ListDisplayModObj
    Inherits QBObj
    Implements IListDisplayMod
    Public ReadOnly Property ListDisplayModType As Object Implements IListDisplayMod.ListDisplayModType
      Get
        Return Child("ListDisplayModType")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IListDisplayMod.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
  End Class

  Public Interface IORCreditMemoLineAdd
    Inherits IQBBase
    ReadOnly Property CreditMemoLineAdd As Object
  End Interface

  Friend Class ORCreditMemoLineAddObj
    Inherits QBObj
    Implements IORCreditMemoLineAdd
    Public ReadOnly Property CreditMemoLineAdd As Object Implements IORCreditMemoLineAdd.CreditMemoLineAdd
      Get
        Return Child("CreditMemoLineAdd")
      End Get
    End Property
  End Class

  Public Interface IOREntityFilter
    Inherits IQBBase
  End Interface

  Friend Class OREntityFilterObj
    Inherits QBObj
    Implements IOREntityFilter
  End Class

  Public Interface IOREntityRet
    Inherits IQBBase
    ReadOnly Property CustomerRet As Object
    ReadOnly Property EmployeeRet As Object
    ReadOnly Property OtherNameRet As Object
    ReadOnly Property [Type] As Object
    ReadOnly Property VendorRet As Object
  End Interface

  Friend Class OREntityRetObj
    Inherits QBObj
    Implements IOREntityRet
    Public ReadOnly Property CustomerRet As Object Implements IOREntityRet.CustomerRet
      Get
        Return Child("CustomerRet")
      End Get
    End Property
    Public ReadOnly Property EmployeeRet As Object Implements IOREntityRet.EmployeeRet
      Get
        Return Child("EmployeeRet")
      End Get
    End Property
    Public ReadOnly Property OtherNameRet As Object Implements IOREntityRet.OtherNameRet
      Get
        Return Child("OtherNameRet")
      End Get
    End Property
    Public ReadOnly Property [Type] As Object Implements IOREntityRet.[Type]
      Get
        Return Child("Type")
      End Get
    End Property
    Public ReadOnly Property VendorRet As Object Implements IOREntityRet.VendorRet
      Get
        Return Child("VendorRet")
      End Get
    End Property
  End Class

  Public Interface IOREntityRetList
    Inherits IQBBase
  End Interface

  Friend Class OREntityRetListObj
    Inherits QBObj
    Implements IOREntityRetList
  End Class

  Public Interface IOREstimateLineAdd
    Inherits IQBBase
    ReadOnly Property EstimateLineAdd As Object
    ReadOnly Property EstimateLineGroupAdd As Object
  End Interface

  Friend Class OREstimateLineAddObj
    Inherits QBObj
    Implements IOREstimateLineAdd
    Public ReadOnly Property EstimateLineAdd As Object Implements IOREstimateLineAdd.EstimateLineAdd
      Get
        Return Child("EstimateLineAdd")
      End Get
    End Property
    Public ReadOnly Property EstimateLineGroupAdd As Object Implements IOREstimateLineAdd.EstimateLineGroupAdd
      Get
        Return Child("EstimateLineGroupAdd")
      End Get
    End Property
  End Class

  Public Interface IOREstimateLineRet
    Inherits IQBBase
    ReadOnly Property EstimateLineRet As Object
  End Interface

  Friend Class OREstimateLineRetObj
    Inherits QBObj
    Implements IOREstimateLineRet
    Public ReadOnly Property EstimateLineRet As Object Implements IOREstimateLineRet.EstimateLineRet
      Get
        Return Child("EstimateLineRet")
      End Get
    End Property
  End Class

  Public Interface IORInvoiceLineAdd
    Inherits IQBBase
    ReadOnly Property InvoiceLineAdd As Object
    ReadOnly Property InvoiceLineGroupAdd As Object
  End Interface

  Friend Class ORInvoiceLineAddObj
    Inherits QBObj
    Implements IORInvoiceLineAdd
    Public ReadOnly Property InvoiceLineAdd As Object Implements IORInvoiceLineAdd.InvoiceLineAdd
      Get
        Return Child("InvoiceLineAdd")
      End Get
    End Property
    Public ReadOnly Property InvoiceLineGroupAdd As Object Implements IORInvoiceLineAdd.InvoiceLineGroupAdd
      Get
        Return Child("InvoiceLineGroupAdd")
      End Get
    End Property
  End Class

  Public Interface IORInvoiceLineAddList
    Inherits IQBBase
  End Interface

  Friend Class ORInvoiceLineAddListObj
    Inherits QBObj
    Implements IORInvoiceLineAddList
  End Class

  Public Interface IORInvoiceLineMod
    Inherits IQBBase
    ReadOnly Property InvoiceLineMod As Object
  End Interface

  Friend Class ORInvoiceLineModObj
    Inherits QBObj
    Implements IORInvoiceLineMod
    Public ReadOnly Property InvoiceLineMod As Object Implements IORInvoiceLineMod.InvoiceLineMod
      Get
        Return Child("InvoiceLineMod")
      End Get
    End Property
  End Class

  Public Interface IORInvoiceLineRet
    Inherits IQBBase
    ReadOnly Property InvoiceLineRet As Object
  End Interface

  Friend Class ORInvoiceLineRetObj
    Inherits QBObj
    Implements IORInvoiceLineRet
    Public ReadOnly Property InvoiceLineRet As Object Implements IORInvoiceLineRet.InvoiceLineRet
      Get
        Return Child("InvoiceLineRet")
      End Get
    End Property
  End Class

  Public Interface IORInvoiceLineRetList
    Inherits IQBBase
  End Interface

  Friend Class ORInvoiceLineRetListObj
    Inherits QBObj
    Implements IORInvoiceLineRetList
  End Class

  Public Interface IORItemLineAdd
    Inherits IQBBase
    ReadOnly Property ItemGroupLineAdd As Object
    ReadOnly Property ItemLineAdd As Object
  End Interface

  Friend Class ORItemLineAddObj
    Inherits QBObj
    Implements IORItemLineAdd
    Public ReadOnly Property ItemGroupLineAdd As Object Implements IORItemLineAdd.ItemGroupLineAdd
      Get
        Return Child("ItemGroupLineAdd")
      End Get
    End Property
    Public ReadOnly Property ItemLineAdd As Object Implements IORItemLineAdd.ItemLineAdd
      Get
        Return Child("ItemLineAdd")
      End Get
    End Property
  End Class

  Public Interface IORItemLineAddList
    Inherits IQBBase
  End Interface

  Friend Class ORItemLineAddListObj
    Inherits QBObj
    Implements IORItemLineAddList
  End Class

  Public Interface IORItemLineMod
    Inherits IQBBase
  End Interface

  Friend Class ORItemLineModObj
    Inherits QBObj
    Implements IORItemLineMod
  End Class

  Public Interface IORItemLineModList
    Inherits IQBBase
  End Interface

  Friend Class ORItemLineModListObj
    Inherits QBObj
    Implements IORItemLineModList
  End Class

  Public Interface IORItemLineRet
    Inherits IQBBase
    ReadOnly Property ItemLineRet As Object
  End Interface

  Friend Class ORItemLineRetObj
    Inherits QBObj
    Implements IORItemLineRet
    Public ReadOnly Property ItemLineRet As Object Implements IORItemLineRet.ItemLineRet
      Get
        Return Child("ItemLineRet")
      End Get
    End Property
  End Class

  Public Interface IORItemLineRetList
    Inherits IQBBase
  End Interface

  Friend Class ORItemLineRetListObj
    Inherits QBObj
    Implements IORItemLineRetList
  End Class

  Public Interface IORItemRet
    Inherits IQBBase
    ReadOnly Property ItemDiscountRet As Object
    ReadOnly Property ItemFixedAssetRet As Object
    ReadOnly Property ItemGroupRet As Object
    ReadOnly Property ItemInventoryAssemblyRet As Object
    ReadOnly Property ItemInventoryRet As Object
    ReadOnly Property ItemNonInventoryRet As Object
    ReadOnly Property ItemOtherChargeRet As Object
    ReadOnly Property ItemPaymentRet As Object
    ReadOnly Property ItemSalesTaxGroupRet As Object
    ReadOnly Property ItemSalesTaxRet As Object
    ReadOnly Property ItemServiceRet As Object
    ReadOnly Property ItemSubtotalRet As Object
  End Interface

  Friend Class ORItemRetObj
    Inherits QBObj
    Implements IORItemRet
    Public ReadOnly Property ItemDiscountRet As Object Implements IORItemRet.ItemDiscountRet
      Get
        Return Child("ItemDiscountRet")
      End Get
    End Property
    Public ReadOnly Property ItemFixedAssetRet As Object Implements IORItemRet.ItemFixedAssetRet
      Get
        Return Child("ItemFixedAssetRet")
      End Get
    End Property
    Public ReadOnly Property ItemGroupRet As Object Implements IORItemRet.ItemGroupRet
      Get
        Return Child("ItemGroupRet")
      End Get
    End Property
    Public ReadOnly Property ItemInventoryAssemblyRet As Object Implements IORItemRet.ItemInventoryAssemblyRet
      Get
        Return Child("ItemInventoryAssemblyRet")
      End Get
    End Property
    Public ReadOnly Property ItemInventoryRet As Object Implements IORItemRet.ItemInventoryRet
      Get
        Return Child("ItemInventoryRet")
      End Get
    End Property
    Public ReadOnly Property ItemNonInventoryRet As Object Implements IORItemRet.ItemNonInventoryRet
      Get
        Return Child("ItemNonInventoryRet")
      End Get
    End Property
    Public ReadOnly Property ItemOtherChargeRet As Object Implements IORItemRet.ItemOtherChargeRet
      Get
        Return Child("ItemOtherChargeRet")
      End Get
    End Property
    Public ReadOnly Property ItemPaymentRet As Object Implements IORItemRet.ItemPaymentRet
      Get
        Return Child("ItemPaymentRet")
      End Get
    End Property
    Public ReadOnly Property ItemSalesTaxGroupRet As Object Implements IORItemRet.ItemSalesTaxGroupRet
      Get
        Return Child("ItemSalesTaxGroupRet")
      End Get
    End Property
    Public ReadOnly Property ItemSalesTaxRet As Object Implements IORItemRet.ItemSalesTaxRet
      Get
        Return Child("ItemSalesTaxRet")
      End Get
    End Property
    Public ReadOnly Property ItemServiceRet As Object Implements IORItemRet.ItemServiceRet
      Get
        Return Child("ItemServiceRet")
      End Get
    End Property
    Public ReadOnly Property ItemSubtotalRet As Object Implements IORItemRet.ItemSubtotalRet
      Get
        Return Child("ItemSubtotalRet")
      End Get
    End Property
  End Class

  Public Interface IORItemRetList
    Inherits IQBBase
  End Interface

  Friend Class ORItemRetListObj
    Inherits QBObj
    Implements IORItemRetList
  End Class

  Public Interface IORJournalLine
    Inherits IQBBase
    ReadOnly Property JournalCreditLine As Object
    ReadOnly Property JournalDebitLine As Object
  End Interface

  Friend Class ORJournalLineObj
    Inherits QBObj
    Implements IORJournalLine
    Public ReadOnly Property JournalCreditLine As Object Implements IORJournalLine.JournalCreditLine
      Get
        Return Child("JournalCreditLine")
      End Get
    End Property
    Public ReadOnly Property JournalDebitLine As Object Implements IORJournalLine.JournalDebitLine
      Get
        Return Child("JournalDebitLine")
      End Get
    End Property
  End Class

  Public Interface IORJournalLineList
    Inherits IQBBase
  End Interface

  Friend Class ORJournalLineListObj
    Inherits QBObj
    Implements IORJournalLineList
  End Class

  Public Interface IORPurchaseOrderLineAdd
    Inherits IQBBase
    ReadOnly Property PurchaseOrderLineAdd As Object
  End Interface

  Friend Class ORPurchaseOrderLineAddObj
    Inherits QBObj
    Implements IORPurchaseOrderLineAdd
    Public ReadOnly Property PurchaseOrderLineAdd As Object Implements IORPurchaseOrderLineAdd.PurchaseOrderLineAdd
      Get
        Return Child("PurchaseOrderLineAdd")
      End Get
    End Property
  End Class

  Public Interface IORPurchaseOrderLineRet
    Inherits IQBBase
    ReadOnly Property PurchaseOrderLineRet As Object
  End Interface

  Friend Class ORPurchaseOrderLineRetObj
    Inherits QBObj
    Implements IORPurchaseOrderLineRet
    Public ReadOnly Property PurchaseOrderLineRet As Object Implements IORPurchaseOrderLineRet.PurchaseOrderLineRet
      Get
        Return Child("PurchaseOrderLineRet")
      End Get
    End Property
  End Class

  Public Interface IORPurchaseOrderLineRetList
    Inherits IQBBase
  End Interface

  Friend Class ORPurchaseOrderLineRetListObj
    Inherits QBObj
    Implements IORPurchaseOrderLineRetList
  End Class

  Public Interface IORReportData
    Inherits IQBBase
    ReadOnly Property DataRow As Object
    ReadOnly Property SubtotalRow As Object
    ReadOnly Property TextRow As Object
    ReadOnly Property TotalRow As Object
  End Interface

  Friend Class ORReportDataObj
    Inherits QBObj
    Implements IORReportData
    Public ReadOnly Property DataRow As Object Implements IORReportData.DataRow
      Get
        Return Child("DataRow")
      End Get
    End Property
    Public ReadOnly Property SubtotalRow As Object Implements IORReportData.SubtotalRow
      Get
        Return Child("SubtotalRow")
      End Get
    End Property
    Public ReadOnly Property TextRow As Object Implements IORReportData.TextRow
      Get
        Return Child("TextRow")
      End Get
    End Property
    Public ReadOnly Property TotalRow As Object Implements IORReportData.TotalRow
      Get
        Return Child("TotalRow")
      End Get
    End Property
  End Class

  Public Interface IORSalesOrderLineAdd
    Inherits IQBBase
    ReadOnly Property SalesOrderLineAdd As Object
    ReadOnly Property SalesOrderLineGroupAdd As Object
  End Interface

  Friend Class ORSalesOrderLineAddObj
    Inherits QBObj
    Implements IORSalesOrderLineAdd
    Public ReadOnly Property SalesOrderLineAdd As Object Implements IORSalesOrderLineAdd.SalesOrderLineAdd
      Get
        Return Child("SalesOrderLineAdd")
      End Get
    End Property
    Public ReadOnly Property SalesOrderLineGroupAdd As Object Implements IORSalesOrderLineAdd.SalesOrderLineGroupAdd
      Get
        Return Child("SalesOrderLineGroupAdd")
      End Get
    End Property
  End Class

  Public Interface IORSalesOrderLineMod
    Inherits IQBBase
  End Interface

  Friend Class ORSalesOrderLineModObj
    Inherits QBObj
    Implements IORSalesOrderLineMod
  End Class

  Public Interface IORSalesOrderLineRet
    Inherits IQBBase
    ReadOnly Property SalesOrderLineRet As Object
  End Interface

  Friend Class ORSalesOrderLineRetObj
    Inherits QBObj
    Implements IORSalesOrderLineRet
    Public ReadOnly Property SalesOrderLineRet As Object Implements IORSalesOrderLineRet.SalesOrderLineRet
      Get
        Return Child("SalesOrderLineRet")
      End Get
    End Property
  End Class

  Public Interface IORSalesReceiptLineAdd
    Inherits IQBBase
    ReadOnly Property SalesReceiptLineAdd As Object
    ReadOnly Property SalesReceiptLineGroupAdd As Object
  End Interface

  Friend Class ORSalesReceiptLineAddObj
    Inherits QBObj
    Implements IORSalesReceiptLineAdd
    Public ReadOnly Property SalesReceiptLineAdd As Object Implements IORSalesReceiptLineAdd.SalesReceiptLineAdd
      Get
        Return Child("SalesReceiptLineAdd")
      End Get
    End Property
    Public ReadOnly Property SalesReceiptLineGroupAdd As Object Implements IORSalesReceiptLineAdd.SalesReceiptLineGroupAdd
      Get
        Return Child("SalesReceiptLineGroupAdd")
      End Get
    End Property
  End Class

  Public Interface IORSalesReceiptLineRet
    Inherits IQBBase
  End Interface

  Friend Class ORSalesReceiptLineRetObj
    Inherits QBObj
    Implements IORSalesReceiptLineRet
  End Class

  Public Interface IORTermsRet
    Inherits IQBBase
    ReadOnly Property DateDrivenTermsRet As Object
    ReadOnly Property StandardTermsRet As Object
  End Interface

  Friend Class ORTermsRetObj
    Inherits QBObj
    Implements IORTermsRet
    Public ReadOnly Property DateDrivenTermsRet As Object Implements IORTermsRet.DateDrivenTermsRet
      Get
        Return Child("DateDrivenTermsRet")
      End Get
    End Property
    Public ReadOnly Property StandardTermsRet As Object Implements IORTermsRet.StandardTermsRet
      Get
        Return Child("StandardTermsRet")
      End Get
    End Property
  End Class

  Public Interface IORTermsRetList
    Inherits IQBBase
  End Interface

  Friend Class ORTermsRetListObj
    Inherits QBObj
    Implements IORTermsRetList
  End Class

  Public Interface IORTxnDateRangeFilter
    Inherits IQBBase
    ReadOnly Property TxnDateFilter As Object
  End Interface

  Friend Class ORTxnDateRangeFilterObj
    Inherits QBObj
    Implements IORTxnDateRangeFilter
    Public ReadOnly Property TxnDateFilter As Object Implements IORTxnDateRangeFilter.TxnDateFilter
      Get
        Return Child("TxnDateFilter")
      End Get
    End Property
  End Class

  Public Interface IOtherNameAdd
    Inherits IQBBase
    ReadOnly Property AccountNumber As Object
    ReadOnly Property AltContact As Object
    ReadOnly Property AltPhone As Object
    ReadOnly Property CompanyName As Object
    ReadOnly Property Contact As Object
    ReadOnly Property Email As Object
    ReadOnly Property Fax As Object
    ReadOnly Property FirstName As Object
    ReadOnly Property LastName As Object
    ReadOnly Property MiddleName As Object
    ReadOnly Property Name As Object
    ReadOnly Property Notes As Object
    ReadOnly Property OtherNameAddress As Object
    ReadOnly Property Phone As Object
  End Interface

  Friend Class OtherNameAddObj
    Inherits QBObj
    Implements IOtherNameAdd
    Public ReadOnly Property AccountNumber As Object Implements IOtherNameAdd.AccountNumber
      Get
        Return Child("AccountNumber")
      End Get
    End Property
    Public ReadOnly Property AltContact As Object Implements IOtherNameAdd.AltContact
      Get
        Return Child("AltContact")
      End Get
    End Property
    Public ReadOnly Property AltPhone As Object Implements IOtherNameAdd.AltPhone
      Get
        Return Child("AltPhone")
      End Get
    End Property
    Public ReadOnly Property CompanyName As Object Implements IOtherNameAdd.CompanyName
      Get
        Return Child("CompanyName")
      End Get
    End Property
    Public ReadOnly Property Contact As Object Implements IOtherNameAdd.Contact
      Get
        Return Child("Contact")
      End Get
    End Property
    Public ReadOnly Property Email As Object Implements IOtherNameAdd.Email
      Get
        Return Child("Email")
      End Get
    End Property
    Public ReadOnly Property Fax As Object Implements IOtherNameAdd.Fax
      Get
        Return Child("Fax")
      End Get
    End Property
    Public ReadOnly Property FirstName As Object Implements IOtherNameAdd.FirstName
      Get
        Return Child("FirstName")
      End Get
    End Property
    Public ReadOnly Property LastName As Object Implements IOtherNameAdd.LastName
      Get
        Return Child("LastName")
      End Get
    End Property
    Public ReadOnly Property MiddleName As Object Implements IOtherNameAdd.MiddleName
      Get
        Return Child("MiddleName")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IOtherNameAdd.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property Notes As Object Implements IOtherNameAdd.Notes
      Get
        Return Child("Notes")
      End Get
    End Property
    Public ReadOnly Property OtherNameAddress As Object Implements IOtherNameAdd.OtherNameAddress
      Get
        Return Child("OtherNameAddress")
      End Get
    End Property
    Public ReadOnly Property Phone As Object Implements IOtherNameAdd.Phone
      Get
        Return Child("Phone")
      End Get
    End Property
  End Class

  Public Interface IOtherNameRet
    Inherits IQBBase
    ReadOnly Property ListID As Object
  End Interface

  Friend Class OtherNameRetObj
    Inherits QBObj
    Implements IOtherNameRet
    Public ReadOnly Property ListID As Object Implements IOtherNameRet.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
  End Class

  Public Interface IPaymentLine
    Inherits IQBBase
  End Interface

  Friend Class PaymentLineObj
    Inherits QBObj
    Implements IPaymentLine
  End Class

  Public Interface IPaymentMethodAdd
    Inherits IQBBase
    ReadOnly Property Name As Object
  End Interface

  Friend Class PaymentMethodAddObj
    Inherits QBObj
    Implements IPaymentMethodAdd
    Public ReadOnly Property Name As Object Implements IPaymentMethodAdd.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface IPaymentMethodQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
  End Interface

  Friend Class PaymentMethodQueryObj
    Inherits QBObj
    Implements IPaymentMethodQuery
    Public ReadOnly Property ORListQuery As Object Implements IPaymentMethodQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
  End Class

  Public Interface IPaymentMethodRet
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property ListID As Object
    ReadOnly Property Name As Object
    ReadOnly Property [Type] As Object
  End Interface

  Friend Class PaymentMethodRetObj
    Inherits QBObj
    Implements IPaymentMethodRet
    Public ReadOnly Property EditSequence As Object Implements IPaymentMethodRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IPaymentMethodRet.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IPaymentMethodRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property [Type] As Object Implements IPaymentMethodRet.[Type]
      Get
        Return Child("Type")
      End Get
    End Property
  End Class

  Public Interface IPaymentMethodRetList
    Inherits IQBBase
  End Interface

  Friend Class PaymentMethodRetListObj
    Inherits QBObj
    Implements IPaymentMethodRetList
  End Class

  Public Interface IPayrollItemWageQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
  End Interface

  Friend Class PayrollItemWageQueryObj
    Inherits QBObj
    Implements IPayrollItemWageQuery
    Public ReadOnly Property ORListQuery As Object Implements IPayrollItemWageQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
  End Class

  Public Interface IPayrollItemWageRet
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property ExpenseAccountRef As Object
    ReadOnly Property IsActive As Object
    ReadOnly Property ListID As Object
    ReadOnly Property Name As Object
    ReadOnly Property TimeCreated As Object
    ReadOnly Property TimeModified As Object
    ReadOnly Property WageType As Object
  End Interface

  Friend Class PayrollItemWageRetObj
    Inherits QBObj
    Implements IPayrollItemWageRet
    Public ReadOnly Property EditSequence As Object Implements IPayrollItemWageRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property ExpenseAccountRef As Object Implements IPayrollItemWageRet.ExpenseAccountRef
      Get
        Return Child("ExpenseAccountRef")
      End Get
    End Property
    Public ReadOnly Property IsActive As Object Implements IPayrollItemWageRet.IsActive
      Get
        Return Child("IsActive")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IPayrollItemWageRet.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IPayrollItemWageRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property TimeCreated As Object Implements IPayrollItemWageRet.TimeCreated
      Get
        Return Child("TimeCreated")
      End Get
    End Property
    Public ReadOnly Property TimeModified As Object Implements IPayrollItemWageRet.TimeModified
      Get
        Return Child("TimeModified")
      End Get
    End Property
    Public ReadOnly Property WageType As Object Implements IPayrollItemWageRet.WageType
      Get
        Return Child("WageType")
      End Get
    End Property
  End Class

  Public Interface IPayrollItemWageRetList
    Inherits IQBBase
  End Interface

  Friend Class PayrollItemWageRetListObj
    Inherits QBObj
    Implements IPayrollItemWageRetList
  End Class

  Public Interface IPreferencesRet
    Inherits IQBBase
    ReadOnly Property AccountingPreferences As Object
    ReadOnly Property JobsAndEstimatesPreferences As Object
    ReadOnly Property SalesTaxPreferences As Object
  End Interface

  Friend Class PreferencesRetObj
    Inherits QBObj
    Implements IPreferencesRet
    Public ReadOnly Property AccountingPreferences As Object Implements IPreferencesRet.AccountingPreferences
      Get
        Return Child("AccountingPreferences")
      End Get
    End Property
    Public ReadOnly Property JobsAndEstimatesPreferences As Object Implements IPreferencesRet.JobsAndEstimatesPreferences
      Get
        Return Child("JobsAndEstimatesPreferences")
      End Get
    End Property
    Public ReadOnly Property SalesTaxPreferences As Object Implements IPreferencesRet.SalesTaxPreferences
      Get
        Return Child("SalesTaxPreferences")
      End Get
    End Property
  End Class

  Public Interface IPriceLevelAdd
    Inherits IQBBase
  End Interface

  Friend Class PriceLevelAddObj
    Inherits QBObj
    Implements IPriceLevelAdd
  End Class

  Public Interface IPriceLevelAdjustment
    Inherits IQBBase
  End Interface

  Friend Class PriceLevelAdjustmentObj
    Inherits QBObj
    Implements IPriceLevelAdjustment
  End Class

  Public Interface IPriceLevelFilter
    Inherits IQBBase
  End Interface

  Friend Class PriceLevelFilterObj
    Inherits QBObj
    Implements IPriceLevelFilter
  End Class

  Public Interface IPriceLevelMod
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property ListID As Object
    ReadOnly Property ORPriceLevel As Object
  End Interface

  Friend Class PriceLevelModObj
    Inherits QBObj
    Implements IPriceLevelMod
    Public ReadOnly Property EditSequence As Object Implements IPriceLevelMod.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IPriceLevelMod.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
    Public ReadOnly Property ORPriceLevel As Object Implements IPriceLevelMod.ORPriceLevel
      Get
        Return Child("ORPriceLevel")
      End Get
    End Property
  End Class

  Public Interface IPriceLevelPerItem
    Inherits IQBBase
    ReadOnly Property ItemRef As Object
    ReadOnly Property ORPriceLevelPrice As Object
  End Interface

  Friend Class PriceLevelPerItemObj
    Inherits QBObj
    Implements IPriceLevelPerItem
    Public ReadOnly Property ItemRef As Object Implements IPriceLevelPerItem.ItemRef
      Get
        Return Child("ItemRef")
      End Get
    End Property
    Public ReadOnly Property ORPriceLevelPrice As Object Implements IPriceLevelPerItem.ORPriceLevelPrice
      Get
        Return Child("ORPriceLevelPrice")
      End Get
    End Property
  End Class

  Public Interface IPriceLevelPerItemList
    Inherits IQBBase
  End Interface

  Friend Class PriceLevelPerItemListObj
    Inherits QBObj
    Implements IPriceLevelPerItemList
  End Class

  Public Interface IPriceLevelPerItemRet
    Inherits IQBBase
  End Interface

  Friend Class PriceLevelPerItemRetObj
    Inherits QBObj
    Implements IPriceLevelPerItemRet
  End Class

  Public Interface IPriceLevelQuery
    Inherits IQBBase
  End Interface

  Friend Class PriceLevelQueryObj
    Inherits QBObj
    Implements IPriceLevelQuery
  End Class

  Public Interface IPriceLevelRet
    Inherits IQBBase
  End Interface

  Friend Class PriceLevelRetObj
    Inherits QBObj
    Implements IPriceLevelRet
  End Class

  Public Interface IPriceLevelRetList
    Inherits IQBBase
  End Interface

  Friend Class PriceLevelRetListObj
    Inherits QBObj
    Implements IPriceLevelRetList
  End Class

  Public Interface IPriceLevels
    Inherits IQBBase
  End Interface

  Friend Class PriceLevelsObj
    Inherits QBObj
    Implements IPriceLevels
  End Class

  Public Interface IPurchaseOrderAdd
    Inherits IQBBase
    ReadOnly Property ClassRef As Object
    ReadOnly Property DueDate As Object
    ReadOnly Property ExpectedDate As Object
    ReadOnly Property FOB As Object
    ReadOnly Property IsToBePrinted As Object
    ReadOnly Property Memo As Object
    ReadOnly Property ORPurchaseOrderLineAddList As Object
    ReadOnly Property ShipAddress As Object
    ReadOnly Property ShipMethodRef As Object
    ReadOnly Property TemplateRef As Object
    ReadOnly Property TermsRef As Object
    ReadOnly Property TxnDate As Object
    ReadOnly Property VendorAddress As Object
    ReadOnly Property VendorMsg As Object
    ReadOnly Property VendorRef As Object
  End Interface

  Friend Class PurchaseOrderAddObj
    Inherits QBObj
    Implements IPurchaseOrderAdd
    Public ReadOnly Property ClassRef As Object Implements IPurchaseOrderAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property DueDate As Object Implements IPurchaseOrderAdd.DueDate
      Get
        Return Child("DueDate")
      End Get
    End Property
    Public ReadOnly Property ExpectedDate As Object Implements IPurchaseOrderAdd.ExpectedDate
      Get
        Return Child("ExpectedDate")
      End Get
    End Property
    Public ReadOnly Property FOB As Object Implements IPurchaseOrderAdd.FOB
      Get
        Return Child("FOB")
      End Get
    End Property
    Public ReadOnly Property IsToBePrinted As Object Implements IPurchaseOrderAdd.IsToBePrinted
      Get
        Return Child("IsToBePrinted")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements IPurchaseOrderAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property ORPurchaseOrderLineAddList As Object Implements IPurchaseOrderAdd.ORPurchaseOrderLineAddList
      Get
        Return Child("ORPurchaseOrderLineAddList")
      End Get
    End Property
    Public ReadOnly Property ShipAddress As Object Implements IPurchaseOrderAdd.ShipAddress
      Get
        Return Child("ShipAddress")
      End Get
    End Property
    Public ReadOnly Property ShipMethodRef As Object Implements IPurchaseOrderAdd.ShipMethodRef
      Get
        Return Child("ShipMethodRef")
      End Get
    End Property
    Public ReadOnly Property TemplateRef As Object Implements IPurchaseOrderAdd.TemplateRef
      Get
        Return Child("TemplateRef")
      End Get
    End Property
    Public ReadOnly Property TermsRef As Object Implements IPurchaseOrderAdd.TermsRef
      Get
        Return Child("TermsRef")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IPurchaseOrderAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
    Public ReadOnly Property VendorAddress As Object Implements IPurchaseOrderAdd.VendorAddress
      Get
        Return Child("VendorAddress")
      End Get
    End Property
    Public ReadOnly Property VendorMsg As Object Implements IPurchaseOrderAdd.VendorMsg
      Get
        Return Child("VendorMsg")
      End Get
    End Property
    Public ReadOnly Property VendorRef As Object Implements IPurchaseOrderAdd.VendorRef
      Get
        Return Child("VendorRef")
      End Get
    End Property
  End Class

  Public Interface IPurchaseOrderLineAdd
    Inherits IQBBase
    ReadOnly Property Amount As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property Desc As Object
    ReadOnly Property ItemRef As Object
    ReadOnly Property ManufacturerPartNumber As Object
    ReadOnly Property Quantity As Object
    ReadOnly Property Rate As Object
    ReadOnly Property ServiceDate As Object
  End Interface

  Friend Class PurchaseOrderLineAddObj
    Inherits QBObj
    Implements IPurchaseOrderLineAdd
    Public ReadOnly Property Amount As Object Implements IPurchaseOrderLineAdd.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements IPurchaseOrderLineAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements IPurchaseOrderLineAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property Desc As Object Implements IPurchaseOrderLineAdd.Desc
      Get
        Return Child("Desc")
      End Get
    End Property
    Public ReadOnly Property ItemRef As Object Implements IPurchaseOrderLineAdd.ItemRef
      Get
        Return Child("ItemRef")
      End Get
    End Property
    Public ReadOnly Property ManufacturerPartNumber As Object Implements IPurchaseOrderLineAdd.ManufacturerPartNumber
      Get
        Return Child("ManufacturerPartNumber")
      End Get
    End Property
    Public ReadOnly Property Quantity As Object Implements IPurchaseOrderLineAdd.Quantity
      Get
        Return Child("Quantity")
      End Get
    End Property
    Public ReadOnly Property Rate As Object Implements IPurchaseOrderLineAdd.Rate
      Get
        Return Child("Rate")
      End Get
    End Property
    Public ReadOnly Property ServiceDate As Object Implements IPurchaseOrderLineAdd.ServiceDate
      Get
        Return Child("ServiceDate")
      End Get
    End Property
  End Class

  Public Interface IPurchaseOrderLineRet
    Inherits IQBBase
  End Interface

  Friend Class PurchaseOrderLineRetObj
    Inherits QBObj
    Implements IPurchaseOrderLineRet
  End Class

  Public Interface IPurchaseOrderMod
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property IsManuallyClosed As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class PurchaseOrderModObj
    Inherits QBObj
    Implements IPurchaseOrderMod
    Public ReadOnly Property EditSequence As Object Implements IPurchaseOrderMod.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property IsManuallyClosed As Object Implements IPurchaseOrderMod.IsManuallyClosed
      Get
        Return Child("IsManuallyClosed")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements IPurchaseOrderMod.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface IPurchaseOrderQuery
    Inherits IQBBase
    ReadOnly Property IncludeLineItems As Object
    ReadOnly Property IncludeLinkedTxns As Object
    ReadOnly Property ORTxnQuery As Object
    ReadOnly Property OwnerIDList As Object
  End Interface

  Friend Class PurchaseOrderQueryObj
    Inherits QBObj
    Implements IPurchaseOrderQuery
    Public ReadOnly Property IncludeLineItems As Object Implements IPurchaseOrderQuery.IncludeLineItems
      Get
        Return Child("IncludeLineItems")
      End Get
    End Property
    Public ReadOnly Property IncludeLinkedTxns As Object Implements IPurchaseOrderQuery.IncludeLinkedTxns
      Get
        Return Child("IncludeLinkedTxns")
      End Get
    End Property
    Public ReadOnly Property ORTxnQuery As Object Implements IPurchaseOrderQuery.ORTxnQuery
      Get
        Return Child("ORTxnQuery")
      End Get
    End Property
    Public ReadOnly Property OwnerIDList As Object Implements IPurchaseOrderQuery.OwnerIDList
      Get
        Return Child("OwnerIDList")
      End Get
    End Property
  End Class

  Public Interface IPurchaseOrderRet
    Inherits IQBBase
    ReadOnly Property IsFullyReceived As Object
    ReadOnly Property IsManuallyClosed As Object
    ReadOnly Property ORPurchaseOrderLineRetList As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TotalAmount As Object
    ReadOnly Property TxnDate As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class PurchaseOrderRetObj
    Inherits QBObj
    Implements IPurchaseOrderRet
    Public ReadOnly Property IsFullyReceived As Object Implements IPurchaseOrderRet.IsFullyReceived
      Get
        Return Child("IsFullyReceived")
      End Get
    End Property
    Public ReadOnly Property IsManuallyClosed As Object Implements IPurchaseOrderRet.IsManuallyClosed
      Get
        Return Child("IsManuallyClosed")
      End Get
    End Property
    Public ReadOnly Property ORPurchaseOrderLineRetList As Object Implements IPurchaseOrderRet.ORPurchaseOrderLineRetList
      Get
        Return Child("ORPurchaseOrderLineRetList")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IPurchaseOrderRet.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TotalAmount As Object Implements IPurchaseOrderRet.TotalAmount
      Get
        Return Child("TotalAmount")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IPurchaseOrderRet.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements IPurchaseOrderRet.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface IPurchaseOrderRetList
    Inherits IQBBase
  End Interface

  Friend Class PurchaseOrderRetListObj
    Inherits QBObj
    Implements IPurchaseOrderRetList
  End Class

  Public Interface IReceivePaymentAdd
    Inherits IQBBase
    ReadOnly Property ARAccountRef As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property DepositToAccountRef As Object
    ReadOnly Property Memo As Object
    ReadOnly Property ORApplyPayment As Object
    ReadOnly Property PaymentMethodRef As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TotalAmount As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class ReceivePaymentAddObj
    Inherits QBObj
    Implements IReceivePaymentAdd
    Public ReadOnly Property ARAccountRef As Object Implements IReceivePaymentAdd.ARAccountRef
      Get
        Return Child("ARAccountRef")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements IReceivePaymentAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property DepositToAccountRef As Object Implements IReceivePaymentAdd.DepositToAccountRef
      Get
        Return Child("DepositToAccountRef")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements IReceivePaymentAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property ORApplyPayment As Object Implements IReceivePaymentAdd.ORApplyPayment
      Get
        Return Child("ORApplyPayment")
      End Get
    End Property
    Public ReadOnly Property PaymentMethodRef As Object Implements IReceivePaymentAdd.PaymentMethodRef
      Get
        Return Child("PaymentMethodRef")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IReceivePaymentAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TotalAmount As Object Implements IReceivePaymentAdd.TotalAmount
      Get
        Return Child("TotalAmount")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IReceivePaymentAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface IReceivePaymentQuery
    Inherits IQBBase
  End Interface

  Friend Class ReceivePaymentQueryObj
    Inherits QBObj
    Implements IReceivePaymentQuery
  End Class

  Public Interface IReceivePaymentRet
    Inherits IQBBase
    ReadOnly Property AppliedToTxnRetList As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property EditSequence As Object
    ReadOnly Property Memo As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TotalAmount As Object
    ReadOnly Property TxnDate As Object
    ReadOnly Property TxnID As Object
    ReadOnly Property UnusedPayment As Object
  End Interface

  Friend Class ReceivePaymentRetObj
    Inherits QBObj
    Implements IReceivePaymentRet
    Public ReadOnly Property AppliedToTxnRetList As Object Implements IReceivePaymentRet.AppliedToTxnRetList
      Get
        Return Child("AppliedToTxnRetList")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements IReceivePaymentRet.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property EditSequence As Object Implements IReceivePaymentRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements IReceivePaymentRet.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IReceivePaymentRet.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TotalAmount As Object Implements IReceivePaymentRet.TotalAmount
      Get
        Return Child("TotalAmount")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IReceivePaymentRet.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements IReceivePaymentRet.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
    Public ReadOnly Property UnusedPayment As Object Implements IReceivePaymentRet.UnusedPayment
      Get
        Return Child("UnusedPayment")
      End Get
    End Property
  End Class

  Public Interface IReceivePaymentRetList
    Inherits IQBBase
  End Interface

  Friend Class ReceivePaymentRetListObj
    Inherits QBObj
    Implements IReceivePaymentRetList
  End Class

  Public Interface IRelatedUnit
    Inherits IQBBase
    ReadOnly Property Abbreviation As Object
    ReadOnly Property ConversionRatio As Object
    ReadOnly Property Name As Object
    ReadOnly Property [Type] As Object
  End Interface

  Friend Class RelatedUnitObj
    Inherits QBObj
    Implements IRelatedUnit
    Public ReadOnly Property Abbreviation As Object Implements IRelatedUnit.Abbreviation
      Get
        Return Child("Abbreviation")
      End Get
    End Property
    Public ReadOnly Property ConversionRatio As Object Implements IRelatedUnit.ConversionRatio
      Get
        Return Child("ConversionRatio")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IRelatedUnit.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property [Type] As Object Implements IRelatedUnit.[Type]
      Get
        Return Child("Type")
      End Get
    End Property
  End Class

  Public Interface IRelatedUnitList
    Inherits IQBBase
  End Interface

  Friend Class RelatedUnitListObj
    Inherits QBObj
    Implements IRelatedUnitList
  End Class

  Public Interface IReportRet
    Inherits IQBBase
    ReadOnly Property ColDescList As Object
    ReadOnly Property NumColTitleRows As Object
    ReadOnly Property NumColumns As Object
    ReadOnly Property NumRows As Object
    ReadOnly Property ReportBasis As Object
    ReadOnly Property ReportData As Object
    ReadOnly Property ReportSubtitle As Object
    ReadOnly Property ReportTitle As Object
  End Interface

  Friend Class ReportRetObj
    Inherits QBObj
    Implements IReportRet
    Public ReadOnly Property ColDescList As Object Implements IReportRet.ColDescList
      Get
        Return Child("ColDescList")
      End Get
    End Property
    Public ReadOnly Property NumColTitleRows As Object Implements IReportRet.NumColTitleRows
      Get
        Return Child("NumColTitleRows")
      End Get
    End Property
    Public ReadOnly Property NumColumns As Object Implements IReportRet.NumColumns
      Get
        Return Child("NumColumns")
      End Get
    End Property
    Public ReadOnly Property NumRows As Object Implements IReportRet.NumRows
      Get
        Return Child("NumRows")
      End Get
    End Property
    Public ReadOnly Property ReportBasis As Object Implements IReportRet.ReportBasis
      Get
        Return Child("ReportBasis")
      End Get
    End Property
    Public ReadOnly Property ReportData As Object Implements IReportRet.ReportData
      Get
        Return Child("ReportData")
      End Get
    End Property
    Public ReadOnly Property ReportSubtitle As Object Implements IReportRet.ReportSubtitle
      Get
        Return Child("ReportSubtitle")
      End Get
    End Property
    Public ReadOnly Property ReportTitle As Object Implements IReportRet.ReportTitle
      Get
        Return Child("ReportTitle")
      End Get
    End Property
  End Class

  Public Interface IResponseList
    Inherits IQBBase
  End Interface

  Friend Class ResponseListObj
    Inherits QBObj
    Implements IResponseList
  End Class

  Public Interface ISalesOrderAdd
    Inherits IQBBase
    ReadOnly Property ClassRef As Object
    ReadOnly Property CustomerMsgRef As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property CustomerSalesTaxCodeRef As Object
    ReadOnly Property DueDate As Object
    ReadOnly Property IsToBeEmailed As Object
    ReadOnly Property IsToBePrinted As Object
    ReadOnly Property ItemSalesTaxRef As Object
    ReadOnly Property Memo As Object
    ReadOnly Property ORSalesOrderLineAddList As Object
    ReadOnly Property PONumber As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property SalesRepRef As Object
    ReadOnly Property ShipDate As Object
    ReadOnly Property ShipMethodRef As Object
    ReadOnly Property TemplateRef As Object
    ReadOnly Property TermsRef As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class SalesOrderAddObj
    Inherits QBObj
    Implements ISalesOrderAdd
    Public ReadOnly Property ClassRef As Object Implements ISalesOrderAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property CustomerMsgRef As Object Implements ISalesOrderAdd.CustomerMsgRef
      Get
        Return Child("CustomerMsgRef")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements ISalesOrderAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property CustomerSalesTaxCodeRef As Object Implements ISalesOrderAdd.CustomerSalesTaxCodeRef
      Get
        Return Child("CustomerSalesTaxCodeRef")
      End Get
    End Property
    Public ReadOnly Property DueDate As Object Implements ISalesOrderAdd.DueDate
      Get
        Return Child("DueDate")
      End Get
    End Property
    Public ReadOnly Property IsToBeEmailed As Object Implements ISalesOrderAdd.IsToBeEmailed
      Get
        Return Child("IsToBeEmailed")
      End Get
    End Property
    Public ReadOnly Property IsToBePrinted As Object Implements ISalesOrderAdd.IsToBePrinted
      Get
        Return Child("IsToBePrinted")
      End Get
    End Property
    Public ReadOnly Property ItemSalesTaxRef As Object Implements ISalesOrderAdd.ItemSalesTaxRef
      Get
        Return Child("ItemSalesTaxRef")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements ISalesOrderAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property ORSalesOrderLineAddList As Object Implements ISalesOrderAdd.ORSalesOrderLineAddList
      Get
        Return Child("ORSalesOrderLineAddList")
      End Get
    End Property
    Public ReadOnly Property PONumber As Object Implements ISalesOrderAdd.PONumber
      Get
        Return Child("PONumber")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements ISalesOrderAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property SalesRepRef As Object Implements ISalesOrderAdd.SalesRepRef
      Get
        Return Child("SalesRepRef")
      End Get
    End Property
    Public ReadOnly Property ShipDate As Object Implements ISalesOrderAdd.ShipDate
      Get
        Return Child("ShipDate")
      End Get
    End Property
    Public ReadOnly Property ShipMethodRef As Object Implements ISalesOrderAdd.ShipMethodRef
      Get
        Return Child("ShipMethodRef")
      End Get
    End Property
    Public ReadOnly Property TemplateRef As Object Implements ISalesOrderAdd.TemplateRef
      Get
        Return Child("TemplateRef")
      End Get
    End Property
    Public ReadOnly Property TermsRef As Object Implements ISalesOrderAdd.TermsRef
      Get
        Return Child("TermsRef")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements ISalesOrderAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface ISalesOrderLineAdd
    Inherits IQBBase
    ReadOnly Property Amount As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property Desc As Object
    ReadOnly Property ItemRef As Object
    ReadOnly Property ORRatePriceLevel As Object
    ReadOnly Property UnitOfMeasure As Object
    ReadOnly Property SalesTaxCodeRef As Object
  End Interface

  Friend Class SalesOrderLineAddObj
    Inherits QBObj
    Implements ISalesOrderLineAdd
    Public ReadOnly Property SalesTaxCodeRef As Object Implements ISalesOrderLineAdd.SalesTaxCodeRef
      Get
        Return Child("SalesTaxCodeRef")
      End Get
    End Property
    Public ReadOnly Property Amount As Object Implements ISalesOrderLineAdd.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements ISalesOrderLineAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property Desc As Object Implements ISalesOrderLineAdd.Desc
      Get
        Return Child("Desc")
      End Get
    End Property
    Public ReadOnly Property ItemRef As Object Implements ISalesOrderLineAdd.ItemRef
      Get
        Return Child("ItemRef")
      End Get
    End Property
    Public ReadOnly Property ORRatePriceLevel As Object Implements ISalesOrderLineAdd.ORRatePriceLevel
      Get
        Return Child("ORRatePriceLevel")
      End Get
    End Property
    Public ReadOnly Property UnitOfMeasure As Object Implements ISalesOrderLineAdd.UnitOfMeasure
      Get
        Return Child("UnitOfMeasure")
      End Get
    End Property
  End Class

  Public Interface ISalesOrderLineGroupAdd
    Inherits IQBBase
    ReadOnly Property ItemGroupRef As Object
  End Interface

  Friend Class SalesOrderLineGroupAddObj
    Inherits QBObj
    Implements ISalesOrderLineGroupAdd
    Public ReadOnly Property ItemGroupRef As Object Implements ISalesOrderLineGroupAdd.ItemGroupRef
      Get
        Return Child("ItemGroupRef")
      End Get
    End Property
  End Class

  Public Interface ISalesOrderLineRet
    Inherits IQBBase
    ReadOnly Property DataExtRetList As Object
    ReadOnly Property TxnLineID As Object
  End Interface

  Friend Class SalesOrderLineRetObj
    Inherits QBObj
    Implements ISalesOrderLineRet
    Public ReadOnly Property DataExtRetList As Object Implements ISalesOrderLineRet.DataExtRetList
      Get
        Return Child("DataExtRetList")
      End Get
    End Property
    Public ReadOnly Property TxnLineID As Object Implements ISalesOrderLineRet.TxnLineID
      Get
        Return Child("TxnLineID")
      End Get
    End Property
  End Class

  Public Interface ISalesOrderMod
    Inherits IQBBase
  End Interface

  Friend Class SalesOrderModObj
    Inherits QBObj
    Implements ISalesOrderMod
  End Class

  Public Interface ISalesOrderQuery
    Inherits IQBBase
    ReadOnly Property IncludeLineItems As Object
    ReadOnly Property ORTxnNoAccountQuery As Object
    ReadOnly Property OwnerIDList As Object
  End Interface

  Friend Class SalesOrderQueryObj
    Inherits QBObj
    Implements ISalesOrderQuery
    Public ReadOnly Property IncludeLineItems As Object Implements ISalesOrderQuery.IncludeLineItems
      Get
        Return Child("IncludeLineItems")
      End Get
    End Property
    Public ReadOnly Property ORTxnNoAccountQuery As Object Implements ISalesOrderQuery.ORTxnNoAccountQuery
      Get
        Return Child("ORTxnNoAccountQuery")
      End Get
    End Property
    Public ReadOnly Property OwnerIDList As Object Implements ISalesOrderQuery.OwnerIDList
      Get
        Return Child("OwnerIDList")
      End Get
    End Property
  End Class

  Public Interface ISalesOrderRet
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property LinkedTxnList As Object
    ReadOnly Property ORSalesOrderLineRetList As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property SalesTaxTotal As Object
    ReadOnly Property ShipMethodRef As Object
    ReadOnly Property Subtotal As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class SalesOrderRetObj
    Inherits QBObj
    Implements ISalesOrderRet
    Public ReadOnly Property EditSequence As Object Implements ISalesOrderRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property LinkedTxnList As Object Implements ISalesOrderRet.LinkedTxnList
      Get
        Return Child("LinkedTxnList")
      End Get
    End Property
    Public ReadOnly Property ORSalesOrderLineRetList As Object Implements ISalesOrderRet.ORSalesOrderLineRetList
      Get
        Return Child("ORSalesOrderLineRetList")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements ISalesOrderRet.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property SalesTaxTotal As Object Implements ISalesOrderRet.SalesTaxTotal
      Get
        Return Child("SalesTaxTotal")
      End Get
    End Property
    Public ReadOnly Property ShipMethodRef As Object Implements ISalesOrderRet.ShipMethodRef
      Get
        Return Child("ShipMethodRef")
      End Get
    End Property
    Public ReadOnly Property Subtotal As Object Implements ISalesOrderRet.Subtotal
      Get
        Return Child("Subtotal")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements ISalesOrderRet.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface ISalesOrderRetList
    Inherits IQBBase
  End Interface

  Friend Class SalesOrderRetListObj
    Inherits QBObj
    Implements ISalesOrderRetList
  End Class

  Public Interface ISalesReceiptAdd
    Inherits IQBBase
    ReadOnly Property ClassRef As Object
    ReadOnly Property CustomerMsgRef As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property CustomerSalesTaxCodeRef As Object
    ReadOnly Property DepositToAccountRef As Object
    ReadOnly Property FOB As Object
    ReadOnly Property IsPending As Object
    ReadOnly Property IsToBeEmailed As Object
    ReadOnly Property IsToBePrinted As Object
    ReadOnly Property ItemSalesTaxRef As Object
    ReadOnly Property Memo As Object
    ReadOnly Property ORSalesReceiptLineAddList As Object
    ReadOnly Property PaymentMethodRef As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property SalesRepRef As Object
    ReadOnly Property ShipDate As Object
    ReadOnly Property ShipMethodRef As Object
    ReadOnly Property TemplateRef As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class SalesReceiptAddObj
    Inherits QBObj
    Implements ISalesReceiptAdd
    Public ReadOnly Property ClassRef As Object Implements ISalesReceiptAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property CustomerMsgRef As Object Implements ISalesReceiptAdd.CustomerMsgRef
      Get
        Return Child("CustomerMsgRef")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements ISalesReceiptAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property CustomerSalesTaxCodeRef As Object Implements ISalesReceiptAdd.CustomerSalesTaxCodeRef
      Get
        Return Child("CustomerSalesTaxCodeRef")
      End Get
    End Property
    Public ReadOnly Property DepositToAccountRef As Object Implements ISalesReceiptAdd.DepositToAccountRef
      Get
        Return Child("DepositToAccountRef")
      End Get
    End Property
    Public ReadOnly Property FOB As Object Implements ISalesReceiptAdd.FOB
      Get
        Return Child("FOB")
      End Get
    End Property
    Public ReadOnly Property IsPending As Object Implements ISalesReceiptAdd.IsPending
      Get
        Return Child("IsPending")
      End Get
    End Property
    Public ReadOnly Property IsToBeEmailed As Object Implements ISalesReceiptAdd.IsToBeEmailed
      Get
        Return Child("IsToBeEmailed")
      End Get
    End Property
    Public ReadOnly Property IsToBePrinted As Object Implements ISalesReceiptAdd.IsToBePrinted
      Get
        Return Child("IsToBePrinted")
      End Get
    End Property
    Public ReadOnly Property ItemSalesTaxRef As Object Implements ISalesReceiptAdd.ItemSalesTaxRef
      Get
        Return Child("ItemSalesTaxRef")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements ISalesReceiptAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property ORSalesReceiptLineAddList As Object Implements ISalesReceiptAdd.ORSalesReceiptLineAddList
      Get
        Return Child("ORSalesReceiptLineAddList")
      End Get
    End Property
    Public ReadOnly Property PaymentMethodRef As Object Implements ISalesReceiptAdd.PaymentMethodRef
      Get
        Return Child("PaymentMethodRef")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements ISalesReceiptAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property SalesRepRef As Object Implements ISalesReceiptAdd.SalesRepRef
      Get
        Return Child("SalesRepRef")
      End Get
    End Property
    Public ReadOnly Property ShipDate As Object Implements ISalesReceiptAdd.ShipDate
      Get
        Return Child("ShipDate")
      End Get
    End Property
    Public ReadOnly Property ShipMethodRef As Object Implements ISalesReceiptAdd.ShipMethodRef
      Get
        Return Child("ShipMethodRef")
      End Get
    End Property
    Public ReadOnly Property TemplateRef As Object Implements ISalesReceiptAdd.TemplateRef
      Get
        Return Child("TemplateRef")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements ISalesReceiptAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface ISalesReceiptLineAdd
    Inherits IQBBase
    ReadOnly Property Amount As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property Desc As Object
    ReadOnly Property ItemRef As Object
    ReadOnly Property ORRatePriceLevel As Object
    ReadOnly Property ServiceDate As Object
  End Interface

  Friend Class SalesReceiptLineAddObj
    Inherits QBObj
    Implements ISalesReceiptLineAdd
    Public ReadOnly Property Amount As Object Implements ISalesReceiptLineAdd.Amount
      Get
        Return Child("Amount")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements ISalesReceiptLineAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property Desc As Object Implements ISalesReceiptLineAdd.Desc
      Get
        Return Child("Desc")
      End Get
    End Property
    Public ReadOnly Property ItemRef As Object Implements ISalesReceiptLineAdd.ItemRef
      Get
        Return Child("ItemRef")
      End Get
    End Property
    Public ReadOnly Property ORRatePriceLevel As Object Implements ISalesReceiptLineAdd.ORRatePriceLevel
      Get
        Return Child("ORRatePriceLevel")
      End Get
    End Property
    Public ReadOnly Property ServiceDate As Object Implements ISalesReceiptLineAdd.ServiceDate
      Get
        Return Child("ServiceDate")
      End Get
    End Property
  End Class

  Public Interface ISalesReceiptLineGroupAdd
    Inherits IQBBase
    ReadOnly Property ItemGroupRef As Object
    ReadOnly Property ServiceDate As Object
  End Interface

  Friend Class SalesReceiptLineGroupAddObj
    Inherits QBObj
    Implements ISalesReceiptLineGroupAdd
    Public ReadOnly Property ItemGroupRef As Object Implements ISalesReceiptLineGroupAdd.ItemGroupRef
      Get
        Return Child("ItemGroupRef")
      End Get
    End Property
    Public ReadOnly Property ServiceDate As Object Implements ISalesReceiptLineGroupAdd.ServiceDate
      Get
        Return Child("ServiceDate")
      End Get
    End Property
  End Class

  Public Interface ISalesReceiptLineRet
    Inherits IQBBase
  End Interface

  Friend Class SalesReceiptLineRetObj
    Inherits QBObj
    Implements ISalesReceiptLineRet
  End Class

  Public Interface ISalesReceiptQuery
    Inherits IQBBase
    ReadOnly Property ORTxnQuery As Object
  End Interface

  Friend Class SalesReceiptQueryObj
    Inherits QBObj
    Implements ISalesReceiptQuery
    Public ReadOnly Property ORTxnQuery As Object Implements ISalesReceiptQuery.ORTxnQuery
      Get
        Return Child("ORTxnQuery")
      End Get
    End Property
  End Class

  Public Interface ISalesReceiptRet
    Inherits IQBBase
    ReadOnly Property RefNumber As Object
    ReadOnly Property SalesTaxTotal As Object
    ReadOnly Property Subtotal As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class SalesReceiptRetObj
    Inherits QBObj
    Implements ISalesReceiptRet
    Public ReadOnly Property RefNumber As Object Implements ISalesReceiptRet.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property SalesTaxTotal As Object Implements ISalesReceiptRet.SalesTaxTotal
      Get
        Return Child("SalesTaxTotal")
      End Get
    End Property
    Public ReadOnly Property Subtotal As Object Implements ISalesReceiptRet.Subtotal
      Get
        Return Child("Subtotal")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements ISalesReceiptRet.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface ISalesReceiptRetList
    Inherits IQBBase
  End Interface

  Friend Class SalesReceiptRetListObj
    Inherits QBObj
    Implements ISalesReceiptRetList
  End Class

  Public Interface ISalesRepMod
    Inherits IQBBase
  End Interface

  Friend Class SalesRepModObj
    Inherits QBObj
    Implements ISalesRepMod
  End Class

  Public Interface ISalesRepQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
  End Interface

  Friend Class SalesRepQueryObj
    Inherits QBObj
    Implements ISalesRepQuery
    Public ReadOnly Property ORListQuery As Object Implements ISalesRepQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
  End Class

  Public Interface ISalesRepRet
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property Initial As Object
    ReadOnly Property ListID As Object
    ReadOnly Property SalesRepEntityRef As Object
    ReadOnly Property [Type] As Object
  End Interface

  Friend Class SalesRepRetObj
    Inherits QBObj
    Implements ISalesRepRet
    Public ReadOnly Property EditSequence As Object Implements ISalesRepRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property Initial As Object Implements ISalesRepRet.Initial
      Get
        Return Child("Initial")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements ISalesRepRet.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
    Public ReadOnly Property SalesRepEntityRef As Object Implements ISalesRepRet.SalesRepEntityRef
      Get
        Return Child("SalesRepEntityRef")
      End Get
    End Property
    Public ReadOnly Property [Type] As Object Implements ISalesRepRet.[Type]
      Get
        Return Child("Type")
      End Get
    End Property
  End Class

  Public Interface ISalesRepRetList
    Inherits IQBBase
  End Interface

  Friend Class SalesRepRetListObj
    Inherits QBObj
    Implements ISalesRepRetList
  End Class

  Public Interface ISalesTaxCodeQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
  End Interface

  Friend Class SalesTaxCodeQueryObj
    Inherits QBObj
    Implements ISalesTaxCodeQuery
    Public ReadOnly Property ORListQuery As Object Implements ISalesTaxCodeQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
  End Class

  Public Interface ISalesTaxCodeRet
    Inherits IQBBase
    ReadOnly Property IsActive As Object
    ReadOnly Property IsTaxable As Object
    ReadOnly Property Name As Object
  End Interface

  Friend Class SalesTaxCodeRetObj
    Inherits QBObj
    Implements ISalesTaxCodeRet
    Public ReadOnly Property IsActive As Object Implements ISalesTaxCodeRet.IsActive
      Get
        Return Child("IsActive")
      End Get
    End Property
    Public ReadOnly Property IsTaxable As Object Implements ISalesTaxCodeRet.IsTaxable
      Get
        Return Child("IsTaxable")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements ISalesTaxCodeRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface ISalesTaxCodeRetList
    Inherits IQBBase
  End Interface

  Friend Class SalesTaxCodeRetListObj
    Inherits QBObj
    Implements ISalesTaxCodeRetList
  End Class

  Public Interface ISetCredit
    Inherits IQBBase
    ReadOnly Property AppliedAmount As Object
    ReadOnly Property CreditTxnID As Object
    ReadOnly Property TxnLineID As Object
  End Interface

  Friend Class SetCreditObj
    Inherits QBObj
    Implements ISetCredit
    Public ReadOnly Property AppliedAmount As Object Implements ISetCredit.AppliedAmount
      Get
        Return Child("AppliedAmount")
      End Get
    End Property
    Public ReadOnly Property CreditTxnID As Object Implements ISetCredit.CreditTxnID
      Get
        Return Child("CreditTxnID")
      End Get
    End Property
    Public ReadOnly Property TxnLineID As Object Implements ISetCredit.TxnLineID
      Get
        Return Child("TxnLineID")
      End Get
    End Property
  End Class

  Public Interface IShipMethodAdd
    Inherits IQBBase
    ReadOnly Property Name As Object
  End Interface

  Friend Class ShipMethodAddObj
    Inherits QBObj
    Implements IShipMethodAdd
    Public ReadOnly Property Name As Object Implements IShipMethodAdd.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface IShipMethodQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
  End Interface

  Friend Class ShipMethodQueryObj
    Inherits QBObj
    Implements IShipMethodQuery
    Public ReadOnly Property ORListQuery As Object Implements IShipMethodQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
  End Class

  Public Interface IShipMethodRet
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property ListID As Object
    ReadOnly Property Name As Object
    ReadOnly Property [Type] As Object
  End Interface

  Friend Class ShipMethodRetObj
    Inherits QBObj
    Implements IShipMethodRet
    Public ReadOnly Property EditSequence As Object Implements IShipMethodRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IShipMethodRet.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IShipMethodRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property [Type] As Object Implements IShipMethodRet.[Type]
      Get
        Return Child("Type")
      End Get
    End Property
  End Class

  Public Interface IShipMethodRetList
    Inherits IQBBase
  End Interface

  Friend Class ShipMethodRetListObj
    Inherits QBObj
    Implements IShipMethodRetList
  End Class

  Public Interface IStandardTermsAdd
    Inherits IQBBase
  End Interface

  Friend Class StandardTermsAddObj
    Inherits QBObj
    Implements IStandardTermsAdd
  End Class

  Public Interface IStandardTermsRet
    Inherits IQBBase
    ReadOnly Property IsActive As Object
  End Interface

  Friend Class StandardTermsRetObj
    Inherits QBObj
    Implements IStandardTermsRet
    Public ReadOnly Property IsActive As Object Implements IStandardTermsRet.IsActive
      Get
        Return Child("IsActive")
      End Get
    End Property
  End Class

  Public Interface ITemplateQuery
    Inherits IQBBase
  End Interface

  Friend Class TemplateQueryObj
    Inherits QBObj
    Implements ITemplateQuery
  End Class

  Public Interface ITemplateRet
    Inherits IQBBase
    ReadOnly Property IsActive As Object
    ReadOnly Property Name As Object
    ReadOnly Property TemplateType As Object
  End Interface

  Friend Class TemplateRetObj
    Inherits QBObj
    Implements ITemplateRet
    Public ReadOnly Property IsActive As Object Implements ITemplateRet.IsActive
      Get
        Return Child("IsActive")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements ITemplateRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property TemplateType As Object Implements ITemplateRet.TemplateType
      Get
        Return Child("TemplateType")
      End Get
    End Property
  End Class

  Public Interface ITemplateRetList
    Inherits IQBBase
  End Interface

  Friend Class TemplateRetListObj
    Inherits QBObj
    Implements ITemplateRetList
  End Class

  Public Interface ITermsQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
  End Interface

  Friend Class TermsQueryObj
    Inherits QBObj
    Implements ITermsQuery
    Public ReadOnly Property ORListQuery As Object Implements ITermsQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
  End Class

  Public Interface ITimeTrackingAdd
    Inherits IQBBase
    ReadOnly Property BillableStatus As Object
    ReadOnly Property ClassRef As Object
    ReadOnly Property CustomerRef As Object
    ReadOnly Property Duration As Object
    ReadOnly Property EntityRef As Object
    ReadOnly Property ItemServiceRef As Object
    ReadOnly Property Notes As Object
    ReadOnly Property PayrollItemWageRef As Object
    ReadOnly Property Rate As Object
    ReadOnly Property TxnDate As Object
  End Interface

  Friend Class TimeTrackingAddObj
    Inherits QBObj
    Implements ITimeTrackingAdd
    Public ReadOnly Property BillableStatus As Object Implements ITimeTrackingAdd.BillableStatus
      Get
        Return Child("BillableStatus")
      End Get
    End Property
    Public ReadOnly Property ClassRef As Object Implements ITimeTrackingAdd.ClassRef
      Get
        Return Child("ClassRef")
      End Get
    End Property
    Public ReadOnly Property CustomerRef As Object Implements ITimeTrackingAdd.CustomerRef
      Get
        Return Child("CustomerRef")
      End Get
    End Property
    Public ReadOnly Property Duration As Object Implements ITimeTrackingAdd.Duration
      Get
        Return Child("Duration")
      End Get
    End Property
    Public ReadOnly Property EntityRef As Object Implements ITimeTrackingAdd.EntityRef
      Get
        Return Child("EntityRef")
      End Get
    End Property
    Public ReadOnly Property ItemServiceRef As Object Implements ITimeTrackingAdd.ItemServiceRef
      Get
        Return Child("ItemServiceRef")
      End Get
    End Property
    Public ReadOnly Property Notes As Object Implements ITimeTrackingAdd.Notes
      Get
        Return Child("Notes")
      End Get
    End Property
    Public ReadOnly Property PayrollItemWageRef As Object Implements ITimeTrackingAdd.PayrollItemWageRef
      Get
        Return Child("PayrollItemWageRef")
      End Get
    End Property
    Public ReadOnly Property Rate As Object Implements ITimeTrackingAdd.Rate
      Get
        Return Child("Rate")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements ITimeTrackingAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
  End Class

  Public Interface ITimeTrackingRet
    Inherits IQBBase
    ReadOnly Property EntityRef As Object
  End Interface

  Friend Class TimeTrackingRetObj
    Inherits QBObj
    Implements ITimeTrackingRet
    Public ReadOnly Property EntityRef As Object Implements ITimeTrackingRet.EntityRef
      Get
        Return Child("EntityRef")
      End Get
    End Property
  End Class

  Public Interface ITxnDel
    Inherits IQBBase
    ReadOnly Property TxnDelType As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class TxnDelObj
    Inherits QBObj
    Implements ITxnDel
    Public ReadOnly Property TxnDelType As Object Implements ITxnDel.TxnDelType
      Get
        Return Child("TxnDelType")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements ITxnDel.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface ITxnDisplayMod
    Inherits IQBBase
    ReadOnly Property TxnDisplayModType As Object
    ReadOnly Property TxnID As Object
  End Interface

  Friend Class TxnDisplayModObj
    Inherits QBObj
    Implements ITxnDisplayMod
    Public ReadOnly Property TxnDisplayModType As Object Implements ITxnDisplayMod.TxnDisplayModType
      Get
        Return Child("TxnDisplayModType")
      End Get
    End Property
    Public ReadOnly Property TxnID As Object Implements ITxnDisplayMod.TxnID
      Get
        Return Child("TxnID")
      End Get
    End Property
  End Class

  Public Interface ITxnFilter
    Inherits IQBBase
    ReadOnly Property ORDateRangeFilter As Object
  End Interface

  Friend Class TxnFilterObj
    Inherits QBObj
    Implements ITxnFilter
    Public ReadOnly Property ORDateRangeFilter As Object Implements ITxnFilter.ORDateRangeFilter
      Get
        Return Child("ORDateRangeFilter")
      End Get
    End Property
  End Class

  Public Interface ITxnLineDetail
    Inherits IQBBase
  End Interface

  Friend Class TxnLineDetailObj
    Inherits QBObj
    Implements ITxnLineDetail
  End Class

  Public Interface IUnitOfMeasureSetAdd
    Inherits IQBBase
  End Interface

  Friend Class UnitOfMeasureSetAddObj
    Inherits QBObj
    Implements IUnitOfMeasureSetAdd
  End Class

  Public Interface IUnitOfMeasureSetQuery
    Inherits IQBBase
    ReadOnly Property ORListQuery As Object
  End Interface

  Friend Class UnitOfMeasureSetQueryObj
    Inherits QBObj
    Implements IUnitOfMeasureSetQuery
    Public ReadOnly Property ORListQuery As Object Implements IUnitOfMeasureSetQuery.ORListQuery
      Get
        Return Child("ORListQuery")
      End Get
    End Property
  End Class

  Public Interface IUnitOfMeasureSetRet
    Inherits IQBBase
    ReadOnly Property BaseUnit As Object
    ReadOnly Property DefaultUnitList As Object
    ReadOnly Property IsActive As Object
    ReadOnly Property ListID As Object
    ReadOnly Property Name As Object
    ReadOnly Property RelatedUnitList As Object
    ReadOnly Property UnitOfMeasureType As Object
  End Interface

  Friend Class UnitOfMeasureSetRetObj
    Inherits QBObj
    Implements IUnitOfMeasureSetRet
    Public ReadOnly Property BaseUnit As Object Implements IUnitOfMeasureSetRet.BaseUnit
      Get
        Return Child("BaseUnit")
      End Get
    End Property
    Public ReadOnly Property DefaultUnitList As Object Implements IUnitOfMeasureSetRet.DefaultUnitList
      Get
        Return Child("DefaultUnitList")
      End Get
    End Property
    Public ReadOnly Property IsActive As Object Implements IUnitOfMeasureSetRet.IsActive
      Get
        Return Child("IsActive")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IUnitOfMeasureSetRet.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IUnitOfMeasureSetRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property RelatedUnitList As Object Implements IUnitOfMeasureSetRet.RelatedUnitList
      Get
        Return Child("RelatedUnitList")
      End Get
    End Property
    Public ReadOnly Property UnitOfMeasureType As Object Implements IUnitOfMeasureSetRet.UnitOfMeasureType
      Get
        Return Child("UnitOfMeasureType")
      End Get
    End Property
  End Class

  Public Interface IUnitOfMeasureSetRetList
    Inherits IQBBase
  End Interface

  Friend Class UnitOfMeasureSetRetListObj
    Inherits QBObj
    Implements IUnitOfMeasureSetRetList
  End Class

  Public Interface IVendorAdd
    Inherits IQBBase
    ReadOnly Property IsVendorEligibleFor1099 As Object
    ReadOnly Property Name As Object
    ReadOnly Property VendorAddress As Object
    ReadOnly Property VendorTaxIdent As Object
  End Interface

  Friend Class VendorAddObj
    Inherits QBObj
    Implements IVendorAdd
    Public ReadOnly Property IsVendorEligibleFor1099 As Object Implements IVendorAdd.IsVendorEligibleFor1099
      Get
        Return Child("IsVendorEligibleFor1099")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IVendorAdd.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property VendorAddress As Object Implements IVendorAdd.VendorAddress
      Get
        Return Child("VendorAddress")
      End Get
    End Property
    Public ReadOnly Property VendorTaxIdent As Object Implements IVendorAdd.VendorTaxIdent
      Get
        Return Child("VendorTaxIdent")
      End Get
    End Property
  End Class

  Public Interface IVendorCreditAdd
    Inherits IQBBase
    ReadOnly Property APAccountRef As Object
    ReadOnly Property Memo As Object
    ReadOnly Property RefNumber As Object
    ReadOnly Property TxnDate As Object
    ReadOnly Property VendorRef As Object
  End Interface

  Friend Class VendorCreditAddObj
    Inherits QBObj
    Implements IVendorCreditAdd
    Public ReadOnly Property APAccountRef As Object Implements IVendorCreditAdd.APAccountRef
      Get
        Return Child("APAccountRef")
      End Get
    End Property
    Public ReadOnly Property Memo As Object Implements IVendorCreditAdd.Memo
      Get
        Return Child("Memo")
      End Get
    End Property
    Public ReadOnly Property RefNumber As Object Implements IVendorCreditAdd.RefNumber
      Get
        Return Child("RefNumber")
      End Get
    End Property
    Public ReadOnly Property TxnDate As Object Implements IVendorCreditAdd.TxnDate
      Get
        Return Child("TxnDate")
      End Get
    End Property
    Public ReadOnly Property VendorRef As Object Implements IVendorCreditAdd.VendorRef
      Get
        Return Child("VendorRef")
      End Get
    End Property
  End Class

  Public Interface IVendorCreditQuery
    Inherits IQBBase
  End Interface

  Friend Class VendorCreditQueryObj
    Inherits QBObj
    Implements IVendorCreditQuery
  End Class

  Public Interface IVendorCreditRet
    Inherits IQBBase
    ReadOnly Property CreditAmount As Object
    ReadOnly Property VendorRef As Object
  End Interface

  Friend Class VendorCreditRetObj
    Inherits QBObj
    Implements IVendorCreditRet
    Public ReadOnly Property CreditAmount As Object Implements IVendorCreditRet.CreditAmount
      Get
        Return Child("CreditAmount")
      End Get
    End Property
    Public ReadOnly Property VendorRef As Object Implements IVendorCreditRet.VendorRef
      Get
        Return Child("VendorRef")
      End Get
    End Property
  End Class

  Public Interface IVendorCreditRetList
    Inherits IQBBase
  End Interface

  Friend Class VendorCreditRetListObj
    Inherits QBObj
    Implements IVendorCreditRetList
  End Class

  Public Interface IVendorListFilter
    Inherits IQBBase
  End Interface

  Friend Class VendorListFilterObj
    Inherits QBObj
    Implements IVendorListFilter
  End Class

  Public Interface IVendorMod
    Inherits IQBBase
    ReadOnly Property EditSequence As Object
    ReadOnly Property ListID As Object
  End Interface

  Friend Class VendorModObj
    Inherits QBObj
    Implements IVendorMod
    Public ReadOnly Property EditSequence As Object Implements IVendorMod.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IVendorMod.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
  End Class

  Public Interface IVendorQuery
    Inherits IQBBase
    ReadOnly Property ORVendorListQuery As Object
  End Interface

  Friend Class VendorQueryObj
    Inherits QBObj
    Implements IVendorQuery
    Public ReadOnly Property ORVendorListQuery As Object Implements IVendorQuery.ORVendorListQuery
      Get
        Return Child("ORVendorListQuery")
      End Get
    End Property
  End Class

  Public Interface IVendorRet
    Inherits IQBBase
    ReadOnly Property CompanyName As Object
    ReadOnly Property EditSequence As Object
    ReadOnly Property ListID As Object
    ReadOnly Property Name As Object
  End Interface

  Friend Class VendorRetObj
    Inherits QBObj
    Implements IVendorRet
    Public ReadOnly Property CompanyName As Object Implements IVendorRet.CompanyName
      Get
        Return Child("CompanyName")
      End Get
    End Property
    Public ReadOnly Property EditSequence As Object Implements IVendorRet.EditSequence
      Get
        Return Child("EditSequence")
      End Get
    End Property
    Public ReadOnly Property ListID As Object Implements IVendorRet.ListID
      Get
        Return Child("ListID")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements IVendorRet.Name
      Get
        Return Child("Name")
      End Get
    End Property
  End Class

  Public Interface IVendorRetList
    Inherits IQBBase
  End Interface

  Friend Class VendorRetListObj
    Inherits QBObj
    Implements IVendorRetList
  End Class

  Public Interface IVendorTypeAdd
    Inherits IQBBase
  End Interface

  Friend Class VendorTypeAddObj
    Inherits QBObj
    Implements IVendorTypeAdd
  End Class

  Public Interface IVendorTypeQuery
    Inherits IQBBase
  End Interface

  Friend Class VendorTypeQueryObj
    Inherits QBObj
    Implements IVendorTypeQuery
  End Class

  Public Interface IEmployeeAdd
    Inherits IQBBase, QBFC16Lib.IEmployeeAdd
  End Interface

  Friend Class EmployeeAddObj
    Inherits QBObj
    Implements IEmployeeAdd
    Public ReadOnly Property AltPhone As Object Implements QBFC16Lib.IEmployeeAdd.AltPhone
      Get
        Return Child("AltPhone")
      End Get
    End Property
    Public ReadOnly Property Email As Object Implements QBFC16Lib.IEmployeeAdd.Email
      Get
        Return Child("Email")
      End Get
    End Property
    Public ReadOnly Property EmployeeAddress As Object Implements QBFC16Lib.IEmployeeAdd.EmployeeAddress
      Get
        Return Child("EmployeeAddress")
      End Get
    End Property
    Public ReadOnly Property Fax As Object Implements QBFC16Lib.IEmployeeAdd.Fax
      Get
        Return Child("Fax")
      End Get
    End Property
    Public ReadOnly Property FirstName As Object Implements QBFC16Lib.IEmployeeAdd.FirstName
      Get
        Return Child("FirstName")
      End Get
    End Property
    Public ReadOnly Property LastName As Object Implements QBFC16Lib.IEmployeeAdd.LastName
      Get
        Return Child("LastName")
      End Get
    End Property
    Public ReadOnly Property MiddleName As Object Implements QBFC16Lib.IEmployeeAdd.MiddleName
      Get
        Return Child("MiddleName")
      End Get
    End Property
    Public ReadOnly Property Name As Object Implements QBFC16Lib.IEmployeeAdd.Name
      Get
        Return Child("Name")
      End Get
    End Property
    Public ReadOnly Property Phone As Object Implements QBFC16Lib.IEmployeeAdd.Phone
      Get
        Return Child("Phone")
      End Get
    End Property
    Public ReadOnly Property PrintAs As Object Implements QBFC16Lib.IEmployeeAdd.PrintAs
      Get
        Return Child("PrintAs")
      End Get
    End Property
    Public ReadOnly Property SSN As Object Implements QBFC16Lib.IEmployeeAdd.SSN
      Get
        Return Child("SSN")
      End Get
    End Property
  End Class

End Namespace

Namespace QBFC16Lib

  ''' <summary>
  ''' This stub's enum has no multi-user member, which QBFC's ENOpenMode includes as omMultiUser.
  ''' </summary>
  Public Enum ENOpenMode
    omDontCare = 0
    omSingleUser = 1
  End Enum

  Public Interface ICustomerRet
    Inherits Interop.QBFC16.IQBBase
    ReadOnly Property AccountNumber As Object
    ReadOnly Property AltContact As Object
    ReadOnly Property AltPhone As Object
    ReadOnly Property Balance As Object
    ReadOnly Property BillAddress As Object
    ReadOnly Property CompanyName As Object
    ReadOnly Property Contact As Object
    ReadOnly Property CreditLimit As Object
    ReadOnly Property CustomerTypeRef As Object
    ReadOnly Property DataExtRetList As Object
    ReadOnly Property DeliveryMethod As Object
    ReadOnly Property EditSequence As Object
    ReadOnly Property Email As Object
    ReadOnly Property Fax As Object
    ReadOnly Property FirstName As Object
    ReadOnly Property FullName As Object
    ReadOnly Property ItemSalesTaxRef As Object
    ReadOnly Property LastName As Object
    ReadOnly Property ListID As Object
    ReadOnly Property MiddleName As Object
    ReadOnly Property Mobile As Object
    ReadOnly Property Name As Object
    ReadOnly Property Pager As Object
    ReadOnly Property Phone As Object
    ReadOnly Property PreferredPaymentMethodRef As Object
    ReadOnly Property ResaleNumber As Object
    ReadOnly Property SalesRepRef As Object
    ReadOnly Property SalesTaxCodeRef As Object
    ReadOnly Property Salutation As Object
    ReadOnly Property ShipAddress As Object
    ReadOnly Property TermsRef As Object
  End Interface

  Public Interface IEmployeeAdd
    Inherits Interop.QBFC16.IQBBase
    ReadOnly Property AltPhone As Object
    ReadOnly Property Email As Object
    ReadOnly Property EmployeeAddress As Object
    ReadOnly Property Fax As Object
    ReadOnly Property FirstName As Object
    ReadOnly Property LastName As Object
    ReadOnly Property MiddleName As Object
    ReadOnly Property Name As Object
    ReadOnly Property Phone As Object
    ReadOnly Property PrintAs As Object
    ReadOnly Property SSN As Object
  End Interface

End Namespace
