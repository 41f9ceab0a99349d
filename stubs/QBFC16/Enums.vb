' Stand-in for the desktop accounting SDK (QBFC16): the enumerations the program names.

Namespace Interop.QBFC16

  Public Enum ENAccountType
    atAccountsPayable = 0
    atAccountsReceivable = 1
    atBank = 2
    atCostOfGoodsSold = 3
    atExpense = 4
    atOtherCurrentAsset = 5
    atCreditCard = 6
    atEquity = 7
    atFixedAsset = 8
    atIncome = 9
    atLongTermLiability = 10
    atNonPosting = 11
    atOtherAsset = 12
    atOtherCurrentLiability = 13
    atOtherExpense = 14
    atOtherIncome = 15
  End Enum

  Public Enum ENActiveStatus
    asActiveOnly = 0
    asAll = 1
    asInactiveOnly = 2
  End Enum

  Public Enum ENBillableStatus
    bsBillable = 0
    bsHasBeenBilled = 1
    bsNotBillable = 2
  End Enum

  Public Enum ENColType
    ctAmount = 0
    ctDate = 1
    ctName = 2
    ctRefNumber = 3
    ctTxnNumber = 4
    ctTxnType = 5
  End Enum

  Public Enum ENConnectionType
    ''' <summary>
    ''' This stub defines only the local connection, while the SDK enum also names remote and
    ''' launch-UI connection types, so no other connection kind can be passed with it.
    ''' </summary>
    ctLocalQBD = 0
  End Enum

  Public Enum ENCustomDetailReportType
    cdrtCustomTxnDetail = 0
  End Enum

  Public Enum ENDataExtType
    detSTR255TYPE = 0
    detSTR1024TYPE = 1
    detAMTTYPE = 2
    detDATETIMETYPE = 3
    detINTTYPE = 4
    detPERCENTTYPE = 5
    detPRICETYPE = 6
    detQUANTYPE = 7
  End Enum

  Public Enum ENFirstMonthFiscalYear
    ''' <summary>
    ''' Only January exists in this stub, while the SDK enum names all twelve months, so no other
    ''' fiscal-year start can be written with it.
    ''' </summary>
    fmfyJanuary = 0
  End Enum

  Public Enum ENFirstMonthIncomeTaxYear
    ''' <summary>
    ''' As with the fiscal year, only January is defined here, while the SDK enum lists every month.
    ''' </summary>
    fmityJanuary = 0
  End Enum

  Public Enum ENIncludeColumn
    icAmount = 0
    icDate = 1
    icName = 2
    icRefNumber = 3
    icTxnNumber = 4
    icTxnType = 5
  End Enum

  Public Enum ENListDataExtType
    ldetCustomer = 0
    ldetVendor = 1
  End Enum

  Public Enum ENOREntityRet
    orentrt_NotSet = 0
    oreCustomerRet = 1
    oreEmployeeRet = 2
    oreOtherNameRet = 3
    oreVendorRet = 4
  End Enum

  Public Enum ENORItemRet
    orirNotSet = -1
    orirItemServiceRet = 0
    orirtItemServiceRet = 0
    orirItemInventoryRet = 1
    orirtItemInventoryRet = 1
    orirItemOtherChargeRet = 2
    orirtItemOtherChargeRet = 2
    orirItemNonInventoryRet = 3
    orirtItemNonInventoryRet = 3
    orirItemInventoryAssemblyRet = 4
    orirtItemInventoryAssemblyRet = 4
    orirItemFixedAssetRet = 5
    orirtItemFixedAssetRet = 5
    orirItemSubtotalRet = 6
    orirtItemSubtotalRet = 6
    orirItemDiscountRet = 7
    orirtItemDiscountRet = 7
    orirItemPaymentRet = 8
    orirtItemPaymentRet = 8
    orirItemSalesTaxRet = 9
    orirtItemSalesTaxRet = 9
    orirItemSalesTaxGroupRet = 10
    orirtItemSalesTaxGroupRet = 10
    orirItemGroupRet = 11
    orirtItemGroupRet = 11
  End Enum

  Public Enum ENORTermsRet
    orTermsRet_NotSet = -1
    ortrStandardTermsRet = 0
    orTermsRet_StandardTermsRet = 0
    ortrDateDrivenTermsRet = 1
    orTermsRet_DateDrivenTermsRet = 1
  End Enum

  Public Enum ENObjectType
    otDataExtDef = 0
  End Enum

  Public Enum ENOpenMode
    ''' <summary>
    ''' The SDK enum also has omMultiUser, which this stub leaves out, so only these two open modes
    ''' can be requested.
    ''' </summary>
    omDontCare = 0
    omSingleUser = 1
  End Enum

  Public Enum ENPaidStatus
    psNotPaidOnly = 0
    psPaidOnly = 1
    psAll = 2
  End Enum

  Public Enum ENPaySalesTax
    pstMonthly = 0
    pstQuarterly = 1
    pstAnnually = 2
  End Enum

  Public Enum ENQuickBooksEdition
    qbeAU = 0
    qbeAustralia = 1
    qbeCA = 2
    qbeCanada = 3
    qbeOnline = 4
    qbeQBOE = 5
    qbeUK = 6
    qbeUS = 7
  End Enum

  Public Enum ENReleaseLevel
    rlRelease = 0
  End Enum

  Public Enum ENReportBasis
    rbAccrual = 0
    rbCash = 1
    rbNone = 2
  End Enum

  Public Enum ENReportDetailLevelFilter
    rdlfSummaryOnly = 0
  End Enum

  Public Enum ENReportPostingStatusFilter
    rpsfEither = 0
  End Enum

  Public Enum ENResponseType
    rtAccountQueryRs = 0
    rtClassQueryRs = 1
    rtCompanyQueryRs = 2
    rtDataExtDefQueryRs = 3
    rtItemDiscountQueryRs = 4
    rtPaymentMethodQueryRs = 5
    rtPayrollItemWageQueryRs = 6
    rtTermsQueryRs = 7
    rtBillAddRs = 8
    rtBillPaymentCheckAddRs = 9
    rtBillPaymentCreditCardAddRs = 10
    rtBillQueryRs = 11
    rtChargeAddRs = 12
    rtChargeQueryRs = 13
    rtCheckAddRs = 14
    rtClearedStatusModRs = 15
    rtCreditCardChargeAddRs = 16
    rtCreditCardCreditAddRs = 17
    rtCreditMemoAddRs = 18
    rtCreditMemoQueryRs = 19
    rtCustomDetailReportQueryRs = 1129
    rtCustomerAddRs = 21
    rtCustomerModRs = 22
    rtCustomerMsgQueryRs = 23
    rtCustomerQueryRs = 24
    rtDataExtAddRs = 25
    rtDataExtModRs = 26
    rtDepositAddRs = 27
    rtEmployeeAddRs = 28
    rtEmployeeQueryRs = 29
    rtEntityQueryRs = 30
    rtEstimateAddRs = 31
    rtEstimateQueryRs = 32
    rtHostQueryRs = 33
    rtInventoryAdjustmentAddRs = 34
    rtInvoiceAddRs = 35
    rtInvoiceModRs = 36
    rtInvoiceQueryRs = 37
    rtItemInventoryAddRs = 38
    rtItemInventoryAssemblyAddRs = 39
    rtItemInventoryModRs = 40
    rtItemNonInventoryAddRs = 41
    rtItemNonInventoryModRs = 42
    rtItemQueryRs = 43
    rtItemSalesTaxGroupQueryRs = 44
    rtItemSalesTaxQueryRs = 45
    rtItemServiceAddRs = 46
    rtItemServiceModRs = 47
    rtItemSubtotalQueryRs = 48
    rtJournalEntryAddRs = 49
    rtListDisplayModRs = 50
    rtOtherNameAddRs = 51
    rtPaymentMethodAddRs = 52
    rtPreferencesQueryRs = 1106
    rtPriceLevelModRs = 54
    rtPurchaseOrderAddRs = 55
    rtPurchaseOrderModRs = 56
    rtPurchaseOrderQueryRs = 57
    rtReceivePaymentAddRs = 58
    rtReceivePaymentQueryRs = 59
    rtSalesOrderAddRs = 60
    rtSalesOrderQueryRs = 61
    rtSalesReceiptAddRs = 62
    rtSalesReceiptQueryRs = 63
    rtSalesRepQueryRs = 64
    rtSalesTaxCodeQueryRs = 65
    rtShipMethodAddRs = 66
    rtShipMethodQueryRs = 67
    rtTemplateQueryRs = 68
    rtTimeTrackingAddRs = 69
    rtTxnDelRs = 70
    rtTxnDisplayModRs = 71
    rtUnitOfMeasureSetQueryRs = 72
    rtVendorAddRs = 73
    rtVendorCreditAddRs = 74
    rtVendorModRs = 75
    rtVendorQueryRs = 76
    rtListDelRs = 77
  End Enum

  Public Enum ENRqOnError
    roeContinue = 0
    roeRollback = 1
    roeStop = 2
  End Enum

  Public Enum ENSummarizeRowsBy
    srbTotalOnly = 0
  End Enum

  Public Enum ENTxnDataExtType
    tdetInvoice = 0
  End Enum

  Public Enum ENTxnDisplayModType
    tdmtInvoice = 0
  End Enum

  Public Enum ENTxnType
    ttInvoice = 0
    ttJournalEntry = 1
    ttSalesOrder = 2
  End Enum

  Public Enum ENTxnTypeFilter
    ttAll = 0
    ttCheck = 1
    ttCreditMemo = 2
    ttDeposit = 3
    ttInvoice = 4
    ttJournalEntry = 5
    ttReceivePayment = 6
  End Enum

  Public Enum ENUnitOfMeasureType
    uomtCount = 0
    uomtLength = 1
    uomtOther = 2
  End Enum

  Public Enum ENWageType
    wtHourly = 0
    wtSalary = 1
  End Enum

  Public Enum ENdataType
    dtSTRTYPE = 0
    dtAMTTYPE = 1
    dtDATETYPE = 2
    dtINTTYPE = 3
  End Enum

  Public Enum ENrowType
    rtAccount = 0
    rtCustomer = 1
    rtItem = 2
    rtName = 3
    rtTxn = 4
  End Enum

  Public Enum ENiterator
    itStart = 0
    itContinue = 1
    itStop = 2
  End Enum

  ''' <summary>HostRet.QBFileMode: 0 is a file shared by several users.</summary>
  Public Enum ENQBFileMode
    qbfmMultiUser = 0
    qbfmSingleUser = 1
  End Enum

End Namespace
