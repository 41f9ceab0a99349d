''' <summary>
''' Holds the shared column layout for rows of per-device meter readings and charges: each pgmF
''' field is a column position that GetFldIfThere and PutFldIfThere resolve through TheNdxAR into
''' the row array Flds, and a negative position reads as absent. MappingHouseKeeper splits Hdrings
''' into PgmNamesAR and builds an identity TheNdxAR, so layout values index Flds directly. The
''' SetFor routines pick a layout by resetting positions through ClearAllPgmFs and assigning new
''' ones, while SetForNot3Tier and SetFor3Tier first check the open worksheet with WSContainsFld and
''' hand off to each other when it disagrees with the chosen file type. FillNameFldNdxAR,
''' MappingGetKeyWordVal and DoParseMapOptsData read the map arrays PgmMapNmAR, othMapNmAR,
''' MapKeyWordAR and OthOptsAR. All state is module-level, so MappingHouseKeeper must run before any
''' field lookup, and until a SetFor routine runs the initial negative positions make every read
''' return False.
''' </summary>
Module CommonHeadingsM
    ''' <summary>
    ''' Set True only at the successful end of the map-file reader; nothing in this module sets it
    ''' back to False.
    ''' </summary>
    Private MappingHouseKeeperbMapHouseDone As Boolean
    ''' <summary>
    ''' Receives the map path MappingHouseKeeper settles on: first the requested name, then FMapName
    ''' once the existence checks are done.
    ''' </summary>
    Private MappingHouseKeeperLastMapName As String
    ''' <summary>
    ''' MappingHouseKeeper splits this on commas into PgmNamesAR, so a heading's position here is
    ''' its program-name index. "Zip/Postal,Code" becomes two entries, giving 65 entries in all
    ''' (indices 0 to 64). In the 3-tier layout every pgmF position equals this index plus one; for
    ''' example, Mono-Beg sits at index 16 and pgmFMonoBeg is 17.
    ''' </summary>
    Const Hdrings As String = "Invoice Number,Customer,Make,Model,Serial Number,Contract ID,Contract Type,Month,Year,Invoice Period Begin,Invoice Period End,Base -Svc,Base- Sppl,Entitlement Charge,Other-Charge-Description,Other-Charge-Amount,Mono-Beg,Mono-End,Mono-Adj,Mono-Usage,Mono-Include,Mono-Overage,Color-Beg,Color-End,Color-Adj,Color-Usage,Color-Include,Color-Overage,MonoColor1-Beg,MonoColor1-End,MonoColor1-Adj,MonoColor1-Usage,MonoColor1-Include,MonoColor1-Overage,ColorLevel2-Beg,ColorLevel2-End,ColorLevel2-Adj,ColorLevel2-Usage,ColorLevel2-Include,ColorLevel2-Overage,ColorLevel3-Beg,ColorLevel3-End,ColorLevel3-Adj,ColorLevel3-Usage,ColorLevel3-Include,ColorLevel3-Overage,Mono-CPC,Color-CPC,MonoColor1-CPC,ColorLevel2-CPC,ColorLevel3-CPC,Mono-Total,Color-Total,MonoColor1-Total,ColorLevel2-Total,ColorLevel3-Total,Device Total,Address,Second Address,Third Address,City,State/Province,Zip/Postal,Code,Country"

    Public Const pgmFNot3TierMax As Integer = 40
    ''' <summary>
    ''' Column in the file heading row whose text matched sMapOrderNoName, set by FillNameFldNdxAR;
    ''' -3 after that call means no heading matched.
    ''' </summary>
    Public iMapOrderNoNameCol As Integer
    ''' <summary>
    ''' Same as iMapOrderNoNameCol, but for the heading named by sMapORderDateName.
    ''' </summary>
    Public iMapOrderDateNameCol As Integer
    Public sMapORderDateName As String

    Public MapName As String
    ''' <summary>
    ''' FillNameFldNdxAR compares this heading text against each placed heading, ignoring case.
    ''' MappingHouseKeeper blanks it and sMapORderDateName before reading a map, and an empty value
    ''' never matches.
    ''' </summary>
    Public sMapOrderNoName As String
    Public sMapOrderIDNameNotUsed As String

    ''' <summary>
    ''' Path MappingHouseKeeper opens as the map; when that path does not exist, GetMapName's
    ''' profile or default choice replaces it.
    ''' </summary>
    Public FMapName As String
    ''' <summary>
    ''' Set by GetMapName to the map file it found; it is appended to the unknown-names warning so
    ''' the user sees which map was read.
    ''' </summary>
    Public useMapName As String

    ''' <summary>
    ''' Sizes the per-map tables: OthNdxAR, the two out arrays of FillNameFldNdxAR, and TheNdxAR and
    ''' OthNamesAR when a map file is read. Each gets FldsMax + 1 = 501 slots.
    ''' </summary>
    Public Const FldsMax As Integer = 500
    Public Const NameTabMaxEn As Integer = FldsMax
    ''' <summary>
    ''' MappingHouseKeeper first points this at the same array as PgmNamesAR, then gives it a fresh
    ''' FldsMax-sized array when a map file is read.
    ''' </summary>
    Public OthNamesAR() As String
    Public OthNamesCntAR() As Integer
    ''' <summary>
    ''' Count of headings FillNameFldNdxAR has recorded in its pOutOthNamesAR, and so the next free
    ''' slot there; it is reset to 0 at the start of each call.
    ''' </summary>
    Public oNmNdx As Integer

    ''' <summary>
    ''' Option text from the third map column, indexed like PgmNamesAR. It stays a one-slot array,
    ''' and GetOptIfThere returns only empty text, unless the first map line's third field contains
    ''' OPT.
    ''' </summary>
    Public OthOptsAR() As String
    Public Const OptsUseItemCon As String = "ITEM("
    Public Const OptsUseItemMoreCon As String = "+"

    Public pgmFRefNo As Integer

    Public pgmFInvItemE As Integer
    Public pgmFInvItemC As Integer
    Public pgmFInvItemA As Integer
    Public pgmFInvItem8 As Integer
    Public pgmFInvItem6 As Integer
    Public pgmFInvItem4 As Integer
    Public pgmFInvItem2 As Integer
    Public pgmFInvItem As Integer
    Public pgmFInvItem3 As Integer
    Public pgmFInvItem5 As Integer
    Public pgmFInvItem7 As Integer
    Public pgmFInvItem9 As Integer
    Public pgmFInvItemB As Integer
    Public pgmFInvItemD As Integer
    Public pgmFInvItemF As Integer

    Public pgmFItemModel As Integer
    Public pgmFItemOPE As Integer
    Public pgmFItemOPC As Integer
    Public pgmFItemOPA As Integer
    Public pgmFItemOP8 As Integer
    Public pgmFItemOP6 As Integer
    Public pgmFItemOP4 As Integer
    Public pgmFItemOP2 As Integer
    Public pgmFItemOP1 As Integer
    Public pgmFItemOP3 As Integer
    Public pgmFItemOP5 As Integer
    Public pgmFItemOP7 As Integer
    Public pgmFItemOP9 As Integer
    Public pgmFItemOPB As Integer
    Public pgmFItemOPD As Integer
    Public pgmFItemOPF As Integer
    ''' <summary>
    ''' SetForDistributionManagement uses this count directly as the Customer column, 15.
    ''' </summary>
    Public Const pgmFItemOPsCntEn As Integer = 15

    Public pgmFMName As Integer
    Public pgmFName As Integer
    Public pgmFFname As Integer
    Public pgmFLname As Integer
    Public pgmfBAddr12 As Integer
    Public pgmFBPOSTALCODE As Integer
    Public pgmFBCITY As Integer
    Public pgmfBAddrNote As Integer
    Public pgmFBADDR4 As Integer
    Public pgmFBADDR2 As Integer
    Public pgmFBADDR1 As Integer
    Public pgmfBAddr3 As Integer
    Public pgmFBAddr5 As Integer
    Public pgmFBCounty As Integer
    Public pgmFBSTATE As Integer
    Public pgmFBCOUNTRY As Integer
    Public pgmfBAddr13 As Integer

    Public pgmfSAddr12 As Integer
    Public pgmFSPOSTALCODE As Integer
    Public pgmFSCITY As Integer
    Public pgmfSAddrNote As Integer
    Public pgmFSADDR4 As Integer
    Public pgmFSADDR2 As Integer
    Public pgmFSADDR1 As Integer
    Public pgmfSAddr3 As Integer
    Public pgmFSAddr5 As Integer
    Public pgmFSCounty As Integer
    Public pgmFSSTATE As Integer
    Public pgmFSCOUNTRY As Integer
    Public pgmfSAddr13 As Integer
    Public pgmFEMAIL As Integer
    Public pgmFPHONE As Integer
    Public pgmFPHONE2 As Integer
    Public pgmfDATE As Integer

    Public pgmFCCCompanyName As Integer
    Public pgmFCCAddr As Integer
    Public pgmFCCDATE As Integer
    Public pgmFCC As Integer
    Public pgmFCCName As Integer
    Public pgmFCCPostalCode As Integer
    Public pgmFCCCVS As Integer
    Public pgmFLineTrackNo As Integer
    Public pgmFCCDateMM As Integer
    Public pgmfCCDateYY As Integer

    Public pgmfTrackNo As Integer

    Public pgmFServiceDate As Integer
    Public pgmFDueDate As Integer

    Public pgmFDesc19 As Integer
    Public pgmFDesc17 As Integer
    Public pgmFDesc15 As Integer
    Public pgmFDesc13 As Integer
    Public pgmFDesc11 As Integer
    Public pgmFDesc9 As Integer
    Public pgmFDesc7 As Integer
    Public pgmFDesc5 As Integer
    Public pgmFDesc3 As Integer
    Public pgmFDesc As Integer
    Public pgmFDesc2 As Integer
    Public pgmFDesc4 As Integer
    Public pgmFDesc6 As Integer
    Public pgmFDesc8 As Integer
    Public pgmFDesc10 As Integer
    Public pgmFDesc12 As Integer
    Public pgmFDesc14 As Integer
    Public pgmFDesc16 As Integer
    Public pgmFDesc18 As Integer
    Public pgmFDesc20 As Integer
    ''' <summary>
    ''' Added to UBound(PgmNamesAR) when OthOptsAR is sized; with the Hdrings names this gives an
    ''' upper bound of 64 + 10 = 74.
    ''' </summary>
    Public Const pgmFDescNoOf As Integer = 10

    Public pgmFDescB5 As Integer
    Public pgmFDescB3 As Integer
    Public pgmFDescB As Integer
    Public pgmFDescB2 As Integer
    Public pgmFDescB4 As Integer
    Public pgmFDescB6 As Integer
    Public Const pgmFDescBNoOf As Integer = 6

    Public pgmFLinePrice As Integer
    Public pgmFLineQty As Integer
    Public pgmFShipMethod As Integer
    Public pgmFAmt As Integer
    Public pgmFMemo3 As Integer
    Public pgmFMemo As Integer
    Public pgmFMemo2 As Integer
    Public pgmFQty As Integer
    Public pgmFShipDate As Integer
    Public pgmFFOB As Integer
    Public pgmFOther1 As Integer
    Public pgmFPrice As Integer
    Public pgmFLineAmt As Integer
    Public pgmFOther2 As Integer
    Public pgmFFax As Integer
    Public pgmFSalesTax As Integer
    Public pgmFPaymentResult As Integer
    Public pgmFPaymentMethod3 As Integer
    Public pgmFPaymentMethod As Integer
    Public pgmFPaymentMethod2 As Integer
    Public pgmFPaymentType As Integer 'eg Order Payment/ checking
    Public pgmFIsPaid As Integer
    Public pgmFSalesTax2 As Integer
    Public pgmFSalesTax3
    Public pgmFDuplicatePayment As Integer
    Public pgmFAddToEachPrice8 As Integer
    Public pgmFAddToEachPrice6 As Integer
    Public pgmFAddToEachPrice4 As Integer
    Public pgmFAddToEachPrice2 As Integer
    Public pgmFAddToEachPrice1 As Integer
    Public pgmFAddToEachPrice3 As Integer
    Public pgmFAddToEachPrice5 As Integer
    Public pgmFAddToEachPrice7 As Integer
    Public pgmFAddToEachPrice9 As Integer
    Public pgmFAddToExtPrice2 As Integer
    Public pgmFAddToExtPrice1 As Integer
    Public pgmFAddToExtPrice3 As Integer

    Public pgmFLineShippingAmt As Integer
    Public pgmFShippingAmt2 As Integer
    Public pgmFLineShipByOrderSize As Integer
    Public pgmFLineShipMethodExtra As Integer
    Public pgmFShippingAmt As Integer
    Public pgmFShippingAmt3 As Integer

    Public pgmFLineHandlingAmt As Integer
    Public pgmFHandlingAmt2 As Integer
    Public pgmFLineHandlingByOrderSize As Integer
    Public pgmFLineHandlingMethodExtra As Integer
    Public pgmFHandlingAmt As Integer
    Public pgmFHandlingAmt3 As Integer

    Public pgmFClass As Integer
    Public pgmFRep As Integer
    Public pgmFLineClass As Integer
    Public ppublic As Integer
    Public pgmFItemIsTaxable As Integer
    Public pgmFPONum As Integer
    Public pgmFPayAmt As Integer
    Public pgmFCompany As Integer
    Public pgmFCustomerIsTaxable As Integer
    Public pgmFDetails As Integer
    Public pgmFSMName As Integer
    Public pgmFSFName As Integer
    Public pgmFSLName As Integer
    Public pgmFOrderStatus As Integer
    Public pgmFItemType As Integer
    Public pgmFDiscountAmt3 As Integer
    Public pgmFDiscountAmt As Integer
    Public pgmFDiscountAmt2 As Integer
    Public pgmFDiscountAmt4 As Integer
    Public pgmFDiscountCode3 As Integer
    Public pgmFDiscountCode As Integer
    Public pgmFDiscountCode2 As Integer
    Public pgmFDiscountCode4 As Integer
    Public pgmFLineDiscountAmt3 As Integer
    Public pgmFLineDiscountAmt As Integer
    Public pgmFLineDiscountAmt2 As Integer
    Public pgmFLineDiscountAmt4 As Integer
    Public pgmFLineDiscountCode3 As Integer
    Public pgmFLineDiscountCode As Integer
    Public pgmFLineDiscountCode2 As Integer
    Public pgmFLineDiscountCode4 As Integer
    Public pgmFDonationAmt3 As Integer
    Public pgmFDonationAmt As Integer
    Public pgmFDonationAmt2 As Integer
    Public pgmFTerms As Integer
    Public pgmFCCApprovalCode As Integer

    Public pgmFCustomFldItem01 As Integer
    Public pgmFCustomFldItem02 As Integer
    Public pgmFCustomFldItem03 As Integer
    Public pgmFCustomFldItem04 As Integer
    Public pgmFCustomFldItem05 As Integer
    Public pgmFCustomFldItem06 As Integer
    Public pgmFCustomFldItem07 As Integer
    Public pgmFCustomFldItem08 As Integer
    Public pgmFCustomFldItem09 As Integer

    Public pgmFCustomFldCust01 As Integer
    Public pgmFCustomFldCust02 As Integer
    Public pgmFCustomFldCust03 As Integer
    Public pgmFCustomFldCust04 As Integer
    Public pgmFCustomFldCust05 As Integer
    Public pgmFCustomFldCust06 As Integer
    Public pgmFCustomFldCust07 As Integer
    Public pgmFCustomFldCust08 As Integer
    Public pgmFCustomFldCust09 As Integer
    Public pgmFCustomFldCust10 As Integer

    Public pgmFCustomFldCust11 As Integer
    Public pgmFCustomFldCust12 As Integer
    Public pgmFCustomFldCust13 As Integer
    Public pgmFCustomFldCust14 As Integer
    Public pgmFCustomFldCust15 As Integer
    Public pgmFItemRetailPrice As Integer

    Public pgmFCheckNum As Integer
    Public pgmFOtherAmt2 As Integer
    Public pgmFOtherAmt As Integer
    Public pgmFOtherAmt3 As Integer

    Public pgmFLineCostAmt As Integer
    Public pgmFCost As Integer
    Public pgmFVendor As Integer

    Public pgmFOrderID As Integer
    Public pgmFSysDateTime As Integer
    Public pgmFOrderTableName As Integer
    Public pgmFOrderDate As Integer
    Public pgmFItemCategory As Integer

    Public pgmfDBDateTime As Integer
    Public pgmFDBOrderDate As Integer
    Public pgmFDBOrderID As Integer
    Public pgmFDBOrderNo As Integer

    Public pgmFShippingDetails As Integer

    Public pgmFGiftMsg As Integer
    Public pgmFShipItemAppend As Integer
    Public pgmFPaymentDetails As Integer
    Public pgmFDiscountDetails As Integer

    'processing fields
    Public pgmFCCRAuthStamp As Integer
    Public pgmFCCResultCode As Integer
    Public pgmFCCRPayStatus As Integer
    Public pgmFCCRMAC As Integer
    Public pgmFCCRAVSPostalCode As Integer
    Public pgmFCCRApprovalCode As Integer
    Public pgmFCCRAVSStreet As Integer
    Public pgmFCCRTrnsID As Integer
    Public pgmFCCRPayGrpCode As Integer
    Public pgmFCCReconBatchID As Integer
    Public pgmFCCResultMsg As Integer
    Public pgmFCCRAuthTime As Integer

    Public pgmFPriceType As Integer

    Public pgmFCX0 As Integer
    Public pgmFCX8 As Integer
    Public pgmFCX6 As Integer
    Public pgmFCX4 As Integer
    Public pgmFCX2 As Integer
    Public pgmFCX1 As Integer
    Public pgmFCX3 As Integer
    Public pgmFCX5 As Integer
    Public pgmFCX7 As Integer
    Public pgmFCX9 As Integer

    Public pgmFCCkey As Integer

    Public pgmfDBPrefix As Integer
    Public pgmFResaleNo As Integer
    Public pgmFHorizontalLineFlds As Integer
    Public pgmfCustType As Integer
    Public pgmFItemsStart As Integer
    Public pgmFSalutation As Integer
    Public pgmfDBNameQBImportedFlag As Integer
    Public pgmfSpecialProcess As Integer
    Public pgmfCustAccntNo As Integer
    Public pgmFDBType As Integer

    Public pgmfMobile As Integer
    Public pgmfPager As Integer
    Public pgmFDBOrderTime As Integer
    Public pgmFOrderTime As Integer

    Public pgmFLineFeeAmt4 As Integer
    Public pgmFLineFeeAmt2 As Integer
    Public pgmFLineFeeAmt As Integer
    Public pgmFLineFeeAmt3 As Integer
    Public pgmFLineFeeAmt5 As Integer

    Public pgmFFeeAmt4 As Integer
    Public pgmFFeeAmt2 As Integer
    Public pgmFFeeAmt As Integer
    Public pgmFFeeAmt3 As Integer
    Public pgmFFeeAmt5 As Integer

    Public pgmFItemOP15 As Integer
    Public pgmFItemOP13 As Integer
    Public pgmFItemOP11 As Integer
    Public pgmFItemOP12 As Integer
    Public pgmFItemOP14 As Integer
    Public pgmFItemOP16 As Integer

    Public pgmFItemOP25 As Integer
    Public pgmFItemOP23 As Integer
    Public pgmFItemOP21 As Integer
    Public pgmFItemOP22 As Integer
    Public pgmFItemOP24 As Integer
    Public pgmFItemOP26 As Integer

    Public pgmFItemOP35 As Integer
    Public pgmFItemOP33 As Integer
    Public pgmFItemOP31 As Integer
    Public pgmFItemOP32 As Integer
    Public pgmFItemOP34 As Integer
    Public pgmFItemOP36 As Integer

    Public pgmFItemOP45 As Integer
    Public pgmFItemOP43 As Integer
    Public pgmFItemOP41 As Integer
    Public pgmFItemOP42 As Integer
    Public pgmFItemOP44 As Integer
    Public pgmFItemOP46 As Integer

    Public pgmFItemOP55 As Integer
    Public pgmFItemOP53 As Integer
    Public pgmFItemOP51 As Integer
    Public pgmFItemOP52 As Integer
    Public pgmFItemOP54 As Integer
    Public pgmFItemOP56 As Integer

    Public pgmFItemOP65 As Integer
    Public pgmFItemOP63 As Integer
    Public pgmFItemOP61 As Integer
    Public pgmFItemOP62 As Integer
    Public pgmFItemOP64 As Integer
    Public pgmFItemOP66 As Integer

    Public pgmFItemOP75 As Integer
    Public pgmFItemOP73 As Integer
    Public pgmFItemOP71 As Integer
    Public pgmFItemOP72 As Integer
    Public pgmFItemOP74 As Integer
    Public pgmFItemOP76 As Integer

    Public pgmFItemOP85 As Integer
    Public pgmFItemOP83 As Integer
    Public pgmFItemOP81 As Integer
    Public pgmFItemOP82 As Integer
    Public pgmFItemOP84 As Integer
    Public pgmFItemOP86 As Integer

    Public pgmFItemOP95 As Integer
    Public pgmFItemOP93 As Integer
    Public pgmFItemOP91 As Integer
    Public pgmFItemOP92 As Integer
    Public pgmFItemOP94 As Integer
    Public pgmFItemOP96 As Integer

    Public pgmFItemOPA5 As Integer
    Public pgmFItemOPA3 As Integer
    Public pgmFItemOPA1 As Integer
    Public pgmFItemOPA2 As Integer
    Public pgmFItemOPA4 As Integer
    Public pgmFItemOPA6 As Integer

    Public pgmFItemOPB5 As Integer
    Public pgmFItemOPB3 As Integer
    Public pgmFItemOPB1 As Integer
    Public pgmFItemOPB2 As Integer
    Public pgmFItemOPB4 As Integer
    Public pgmFItemOPB6 As Integer

    Public pgmFItemOPC5 As Integer
    Public pgmFItemOPC3 As Integer
    Public pgmFItemOPC1 As Integer
    Public pgmFItemOPC2 As Integer
    Public pgmFItemOPC4 As Integer
    Public pgmFItemOPC6 As Integer

    Public pgmFItemOPD5 As Integer
    Public pgmFItemOPD3 As Integer
    Public pgmFItemOPD1 As Integer
    Public pgmFItemOPD2 As Integer
    Public pgmFItemOPD4 As Integer
    Public pgmFItemOPD6 As Integer

    Public pgmFItemOPE5 As Integer
    Public pgmFItemOPE3 As Integer
    Public pgmFItemOPE1 As Integer
    Public pgmFItemOPE2 As Integer
    Public pgmFItemOPE4 As Integer
    Public pgmFItemOPE6 As Integer

    Public pgmFItemOPF5 As Integer
    Public pgmFItemOPF3 As Integer
    Public pgmFItemOPF1 As Integer
    Public pgmFItemOPF2 As Integer
    Public pgmFItemOPF4 As Integer
    Public pgmFItemOPF6 As Integer

    Public pgmFLineWeightExt As Integer
    Public pgmFLineWeightItem As Integer
    Public pgmFWeightOrder As Integer
    Public pgmFCurrency As Integer

    Public pgmFItemQtyF As Integer
    Public pgmFItemPriceF As Integer

    Public pgmFItemQtyE As Integer
    Public pgmFItemPriceE As Integer

    Public pgmFItemQtyD As Integer
    Public pgmFItemPriceD As Integer

    Public pgmFItemQtyC As Integer
    Public pgmFItemPriceC As Integer

    Public pgmFItemQtyB As Integer
    Public pgmFItemPriceB As Integer

    Public pgmFItemQtyA As Integer
    Public pgmFItemPriceA As Integer

    Public pgmFItemQty9 As Integer
    Public pgmFItemPrice9 As Integer

    Public pgmFItemQty8 As Integer
    Public pgmFItemPrice8 As Integer

    Public pgmFItemQty7 As Integer
    Public pgmFItemPrice7 As Integer

    Public pgmFItemQty6 As Integer
    Public pgmFItemPrice6 As Integer

    Public pgmFItemQty5 As Integer
    Public pgmFItemPrice5 As Integer

    Public pgmFItemQty4 As Integer
    Public pgmFItemPrice4 As Integer

    Public pgmFItemQty3 As Integer
    Public pgmFItemPrice3 As Integer

    Public pgmFItemQty2 As Integer
    Public pgmFItemPrice2 As Integer

    Public pgmFItemAmt2 As Integer
    Public pgmFItemDesc2 As Integer

    Public pgmFItemAmt3 As Integer
    Public pgmFItemDesc3 As Integer

    Public pgmFItemAmt4 As Integer
    Public pgmFItemDesc4 As Integer

    Public pgmFItemAmt5 As Integer
    Public pgmFItemDesc5 As Integer

    Public pgmFItemAmt6 As Integer
    Public pgmFItemDesc6 As Integer

    Public pgmFItemAmt7 As Integer
    Public pgmFItemDesc7 As Integer

    Public pgmFItemAmt8 As Integer
    Public pgmFItemDesc8 As Integer

    Public pgmFItemAmt9 As Integer
    Public pgmFItemDesc9 As Integer

    Public pgmFItemAmtA As Integer
    Public pgmFItemDescA As Integer

    Public pgmFItemAmtB As Integer
    Public pgmFItemDescB As Integer

    Public pgmFItemAmtC As Integer
    Public pgmFItemDescC As Integer

    Public pgmFItemAmtD As Integer
    Public pgmFItemDescD As Integer

    Public pgmFItemAmtE As Integer
    Public pgmFItemDescE As Integer

    Public pgmFItemAmtF As Integer
    Public pgmFItemDescF As Integer

    Public pgmFDeliveryMethod As Integer

    Public pgmFDBProductID As Integer

    Public pgmFDBTabNameInventory As Integer
    Public pgmFDBNameProductID As Integer
    Public pgmFDBNameInventoryLinkID As Integer
    Public pgmFDBNameQtyONSO As String
    Public pgmFDBNameQtyOH As String
    Public pgmFDBNameQtyPO As String

    Public pgmfDBTabNameAttributes As Integer
    Public pgmfDBNameLineID As Integer

    Public pgmFProductCode As Integer

    Public pgmFDBTABNameProducts As Integer
    Public pgmFDBNameProductCode As Integer
    Public pgmFDBNameInventoryProductID As Integer

    Public pgmFUOMonPO As Integer
    Public pgmFUOM As Integer
    Public pgmFUOMPOEDI As Integer
    Public pgmFProductParentID As Integer

    Public pgmFDBItemType As Integer

    Public pgmFContact2 As Integer
    Public pgmFContact As Integer
    Public pgmFContact3 As Integer

    Public pgmFContactAlt2 As Integer
    Public pgmFContactAlt As Integer
    Public pgmFContactAlt3 As Integer

    Public pgmfPaymentDate As Integer
    Public pgmFLineTaxCode As Integer
    Public pgmFLineTaxCode2 As Integer
    Public pgmFDepositTo As Integer
    Public pgmFPaymentMethodOther As Integer
    Public pgmFDepositToOther As Integer

    'payments
    Public pgmFAccnt As Integer
    Public pgmFCleared As Integer
    Public pgmFAccntType As Integer
    Public pgmFTxnNo As Integer
    Public pgmFBreakOn As Integer
    Public pgmFDocNum As Integer

    'used within pos manager
    Public pgmfLocID As Integer
    Public pgmfIP As Integer
    Public pgmfC6DeviceId As Integer
    Public pgmFThirdPartyId As Integer

    ''' <summary>
    ''' Keyword names from KEY=value map lines, stored upper-cased. MapKeyValAR holds the matching
    ''' value at the same index, and MapKeyMax counts the filled pairs.
    ''' </summary>
    Public MapKeyWordAR() As String
    Public MapKeyMax As Integer
    Public MapKeyValAR() As String
    ''' <summary>
    ''' Program names from column A of each map column line. othMapNmAR holds that line's column B
    ''' file heading at the same index, and MapMax counts the filled rows.
    ''' </summary>
    Public PgmMapNmAR() As String
    Public PgmNamesNMax As Integer
    Public MapMax As Integer
    Public PgmNamesFmax As Integer
    Public othMapNmAR() As String
    ''' <summary>
    ''' Program field names split from Hdrings. Name lookups such as GetPgmNdxFromNm return
    ''' positions in this array, and callers then use those positions as TheNdxAR indexes.
    ''' </summary>
    Public PgmNamesAR() As String
    'Programming assignments from many sources
    Public PgmFCheckDetails As Integer
    ''' <summary>
    ''' Maps a program field position to its index in the row array Flds. MappingHouseKeeper makes
    ''' it the identity (slot n holds n) with slot 0 at -333, so a pgmF value indexes Flds directly.
    ''' A map file instead starts every slot at -1000 and fills only the names it places. A negative
    ''' slot reads as absent.
    ''' </summary>
    Public TheNdxAR() As Integer


    'OTHER FIELDS
    Public pgmFInvoiceNo As Integer = -9999
    Public pgmFCustomer As Integer = pgmFInvoiceNo + 1
    Public pgmFMake As Integer = pgmFCustomer + 1
    Public pgmFModel As Integer = pgmFMake + 1
    Public pgmFSerialNo As Integer = pgmFModel + 1
    Public pgmFContractID As Integer = pgmFSerialNo + 1

    Public pgmFContractType As Integer = pgmFContractID + 1
    Public pgmFMonth As Integer = pgmFContractType + 1
    Public pgmFYear As Integer = pgmFMonth + 1
    Public pgmFInvoicePeriodBegin As Integer = pgmFYear + 1
    Public pgmFInvoicePeriodEnd As Integer = pgmFInvoicePeriodBegin + 1
    Public pgmFBaseSvc As Integer = pgmFInvoicePeriodEnd + 1
    Public pgmFBaseSppl As Integer = pgmFBaseSvc + 1
    Public pgmFEntitlementCharge As Integer = pgmFBaseSppl + 1
    Public pgmFOtherChargeDescription As Integer = pgmFEntitlementCharge + 1
    Public pgmFOtherChargeAmount As Integer = pgmFOtherChargeDescription + 1
    Public pgmFMonoBeg As Integer = pgmFOtherChargeAmount + 1
    Public pgmFMonoEnd As Integer = pgmFMonoBeg + 1
    Public pgmFMonoAdj As Integer = pgmFMonoEnd + 1
    Public pgmFMonoUsage As Integer = pgmFMonoAdj + 1
    Public pgmFMonoInclude As Integer = pgmFMonoUsage + 1
    Public pgmFMonoOverage As Integer = pgmFMonoInclude + 1

    ''' <summary>
    ''' Number of columns in one meter block, Beg through Overage; with the initial chain it is
    ''' -9978 - (-9983) + 1 = 6.
    ''' </summary>
    Public pgmFNoInFileSetCon As Integer = pgmFMonoOverage - pgmFMonoBeg + 1

    Public pgmFColorBeg As Integer = pgmFMonoOverage + 1
    Public pgmFColorEnd As Integer = pgmFColorBeg + 1
    Public pgmFColorAdj As Integer = pgmFColorEnd + 1
    Public pgmFColorUsage As Integer = pgmFColorAdj + 1
    Public pgmFColorInclude As Integer = pgmFColorUsage + 1
    Public pgmFColorOverage As Integer = pgmFColorInclude + 1

    Public pgmFMonoColor1Beg As Integer = pgmFColorOverage + 1
    Public pgmFMonoColor1End As Integer = pgmFMonoColor1Beg + 1
    Public pgmFMonoColor1Adj As Integer = pgmFMonoColor1End + 1
    Public pgmFMonoColor1Usage As Integer = pgmFMonoColor1Adj + 1
    Public pgmFMonoColor1Include As Integer = pgmFMonoColor1Usage + 1
    Public pgmFMonoColor1Overage As Integer = pgmFMonoColor1Include + 1

    Public pgmFColorLevel2Beg As Integer = pgmFMonoColor1Overage + 1
    Public pgmFColorLevel2End As Integer = pgmFColorLevel2Beg + 1
    Public pgmFColorLevel2Adj As Integer = pgmFColorLevel2End + 1
    Public pgmFColorLevel2Usage As Integer = pgmFColorLevel2Adj + 1
    Public pgmFColorLevel2Include As Integer = pgmFColorLevel2Usage + 1
    Public pgmFColorLevel2Overage As Integer = pgmFColorLevel2Include + 1

    Public pgmFColorLevel3Beg As Integer = pgmFColorLevel2Overage + 1
    Public pgmFColorLevel3End As Integer = pgmFColorLevel3Beg + 1
    Public pgmFColorLevel3Adj As Integer = pgmFColorLevel3End + 1
    Public pgmFColorLevel3Usage As Integer = pgmFColorLevel3Adj + 1
    Public pgmFColorLevel3Include As Integer = pgmFColorLevel3Usage + 1
    Public pgmFColorLevel3Overage As Integer = pgmFColorLevel3Include + 1

    ''' <summary>
    ''' Block count, followed by the indices 0 to 5 below; ClearAllPgmFs and the SetFor routines
    ''' reset them along with the column positions.
    ''' </summary>
    Public pgmFSetsCon As Integer = 5
    Public PgmFBaseEn As Integer = 0
    Public PgmFUsageEn As Integer = 1
    Public PgmFOverEn As Integer = 2
    Public PgmFServEn As Integer = 3
    Public PgmFSupEn As Integer = 4
    Public PgmFWarEn As Integer = 5

    ''' <summary>
    ''' Block indices 0 to 4, in the Hdrings block order Mono, Color, MonoColor1, ColorLevel2,
    ''' ColorLevel3; SetForNot3Tier assigns only the first two.
    ''' </summary>
    Public PgmFMonoEn As Integer = 0
    Public PgmFColorEn As Integer = 1
    Public PgmFColor1En As Integer = 2
    Public PgmFColor2En As Integer = 3
    Public PgmFColor3En As Integer = 4


    Public pgmFMonoCPC As Integer = pgmFColorLevel3Overage + 1
    Public pgmFColorCPC As Integer = pgmFMonoCPC + 1

    Public pgmFMonoColor1CPC As Integer = pgmFColorCPC + 1
    Public pgmFColorLevel2CPC As Integer = pgmFMonoColor1CPC + 1
    Public pgmFColorLevel3CPC As Integer = pgmFColorLevel2CPC + 1

    Public pgmFMonoTotal As Integer = pgmFColorLevel3CPC + 1
    Public pgmFColorTotal As Integer = pgmFMonoTotal + 1

    Public pgmFMonoColor1Total As Integer = pgmFColorTotal + 1
    Public pgmFColorLevel2Total As Integer = pgmFMonoColor1Total + 1
    Public pgmFColorLevel3Total As Integer = pgmFColorLevel2Total + 1

    Public pgmFDeviceTotal As Integer = pgmFColorLevel3Total + 1
    'Addresses are better placed at the end.
    Public pgmFAddress As Integer = pgmFDeviceTotal + 1
    Public pgmFSecondAddress As Integer = pgmFAddress + 1

    Public pgmFThirdAddress As Integer = pgmFSecondAddress + 1
    Public pgmFCity As Integer = pgmFThirdAddress + 1
    Public pgmFStateProvince As Integer = pgmFCity + 1
    Public pgmFZipPostal As Integer = pgmFStateProvince + 1
    Public pgmFCode As Integer = pgmFZipPostal + 1
    Public pgmFCountry As Integer = pgmFCode + 1
    ''' <summary>
    ''' Starts equal to pgmFCountry (-9935). ClearAllPgmFs sets it to its argument, and no SetFor
    ''' routine here assigns it again.
    ''' </summary>
    Public pgmFMax As Integer = pgmFCountry

    ''' <summary>
    ''' For each map row, the file column whose heading matched that row's column B name;
    ''' FillNameFldNdxAR writes it through pOthNdxAR. It has 501 slots.
    ''' </summary>
    Public OthNdxAR(FldsMax) As Integer
    ''' <summary>
    ''' Stays -9 until SetForAxess places it right after Make; ClearAllPgmFs does not touch it.
    ''' </summary>
    Public pgmfServiceType As Integer = -9

    ''' <summary>
    ''' Finds pNm in pAR and returns the element at the same index of pOthAR, so the two arrays must
    ''' be parallel and pOthAR at least as long as pAR. Matching ignores case unless pMatchCase is
    ''' True, and the first hit wins. With pAR = {"Make","Model"} and pNm "MODEL", pOutIndex is 1
    ''' and pOutName is pOthAR(1).
    ''' </summary>
    Public Function GetOthMapNm(ByRef pNm As String, ByRef pAR() As String, ByRef pOthAR() As String, ByRef pOutIndex As Integer, ByRef pOutName As String, Optional ByRef pMatchCase As Boolean = False) As Boolean
        Const ProcName As String = "Get Oth Map Nm"
        On Error GoTo GetOthMapNmErr

        GetOthMapNm = False

        ' The outputs are reset first, so an empty pNm or a miss leaves -1 and empty text with a
        ' False result.
        pOutIndex = -1
        pOutName = ""
        If pNm = "" Then Exit Function
        Dim i As Integer
        Dim TheName As String
        Dim lkupName As String
        lkupName = pNm
        If pMatchCase = False Then
            lkupName = UCase(lkupName)
        End If

        For i = 0 To UBound(pAR)
            TheName = pAR(i)
            If pMatchCase = False Then
                TheName = UCase(TheName)
            End If
            If TheName = lkupName Then
                ' The index briefly sets the Boolean result (index 0 would read as False) before
                ' True overwrites it two lines later.
                GetOthMapNm = i
                pOutIndex = i
                pOutName = pOthAR(i)
                GetOthMapNm = True
                Exit Function
            End If
        Next
        Exit Function
' An error is reported through DoErrorsNoReturn, and the function returns False with the outputs
' as they stood when the fault occurred.
GetOthMapNmErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Oth Map Nm Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Exit Function : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Returns the first position in PgmNamesAR whose non-empty name equals pNm, ignoring case
    ''' unless pMatchCase is True. It returns -2 when pNm is empty or nothing matches. With the
    ''' Hdrings names, "mono-beg" yields 16.
    ''' </summary>
    Function GetPgmNdxFromNm(ByRef pNm As Object, Optional ByRef pMatchCase As Object = False) As Integer
        Const ProcName As String = "Get Pgm Ndx From Nm"
        On Error GoTo GetPgmNdxFromNmErr

        GetPgmNdxFromNm = -2
        If pNm = "" Then Exit Function
        Dim i As Integer
        Dim TheName As String
        Dim Fnd As String
        Fnd = pNm
        ' pMatchCase is late-bound; Not False is True, so the default path upper-cases both sides.
        If Not pMatchCase Then
            Fnd = UCase(pNm)
        End If
        For i = 0 To UBound(PgmNamesAR)
            TheName = PgmNamesAR(i)
            If TheName <> "" Then
                If Not pMatchCase Then
                    TheName = UCase(TheName)
                End If
                If TheName = Fnd Then
                    GetPgmNdxFromNm = i
                    Exit Function
                End If
            End If
        Next
        Exit Function
GetPgmNdxFromNmErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Pgm Ndx From Nm Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Matches the input file's heading row against the map. For each heading j it first renames
    ''' repeats. Then, for each map row r whose column B name equals that heading, it records j in
    ''' pOthNdxAR(r) and, if PgmMapNmAR(r) names program field k, records j at slot k of the index
    ''' table. It returns True after writing the index table back. It returns Nothing when fewer
    ''' than five fields were placed, on an error, or when the user cancels the invalid-name
    ''' warning.
    ''' </summary>
    Function FillNameFldNdxAR(ByRef pOthNdxAR() As Integer, ByRef pMaxNdx As Integer, ByRef pFlds() As String, ByRef pOthMapNmAR() As String, ByRef pOutOthNamesAR() As String, ByRef pOutOthNamesCntAR() As Integer, ByRef pTheNdxAR() As Integer, ByRef pPgmNamesAR() As String, Optional ByRef pFldsMax As Integer = -3, Optional ByRef pPgmNamesNMax As Integer = -3)
        Const ProcName As String = "Fill Name Flds Ndx AR"

        On Error GoTo FillNameFldNdxARErr

        Dim i As Integer
        Dim TheName As String
        Dim TheValInCel As String
        ' pAR and pNamesAR start on the module arrays but are replaced by the parameters below.
        ' pNamesAR then gets a fresh array from ReDim, so the caller's pTheNdxAR changes only
        ' through the write-back at the end.
        Dim pAR() As String = PgmNamesAR
        Dim pNamesAR() As Integer = TheNdxAR

        ' Table sizes default to NameTabMaxEn (500) and the module's PgmNamesNMax; a non-negative
        ' optional argument overrides each one.
        Dim NameTabMax = NameTabMaxEn
        Dim PgmNamesMax As Integer = PgmNamesNMax
        If pPgmNamesNMax > -1 Then
            PgmNamesMax = pPgmNamesNMax
        End If
        pAR = pPgmNamesAR
        pNamesAR = pTheNdxAR

        If pFldsMax > -1 Then
            NameTabMax = pFldsMax
        End If

        ' Both out arrays are replaced through ByRef with fresh FldsMax-sized arrays, so anything
        ' the caller held in them is dropped.
        ReDim pOutOthNamesAR(FldsMax)
        ReDim pOutOthNamesCntAR(FldsMax)
        oNmNdx = 0

        ' Every index slot starts at -1000 so that the "not yet set" test below can tell assigned
        ' columns (0 or more) from unassigned ones.
        ReDim pNamesAR(NameTabMax)
        Dim j, k, m, r As Integer
        Dim Hdg, VarWork0 As String
        VarWork0 = ""
        Dim CntNotFnd As Integer
        Dim Flds() As String
        Dim LastEle As Integer
        Dim ChkHdg, KeyWord As String
        Dim ChkFlds() As String
        Dim ChkLastEle As Integer
        For i = 0 To UBound(pNamesAR)
            pNamesAR(i) = -1000
        Next
        'initialize as not found
        iMapOrderNoNameCol = -3
        iMapOrderDateNameCol = -3

        ' Headings are visited left to right, so when two headings feed the same program field the
        ' leftmost one keeps it.
        For j = 0 To UBound(pFlds)
            Flds = Split(pFlds(j), "|")
            LastEle = UBound(Flds)
            If LastEle > -1 Then
                KeyWord = Flds(LastEle)
            End If
            If Len(pFlds(j)) > 0 Then
                ' A repeated heading gets a two-digit suffix counting earlier copies: three
                ' "Customer" headings become "Customer", "Customer..01" and "Customer..02", so a
                ' map can address a later copy by its suffixed name. The search runs over the
                ' names already stored and stops at the first match, which is always the
                ' unsuffixed original.
                For i = 0 To oNmNdx - 1
                    If pFlds(j) = pOutOthNamesAR(i) And Len(pFlds(j)) > 0 Then
                        pOutOthNamesCntAR(i) = pOutOthNamesCntAR(i) + 1
                        If pFlds(j) = "CUSTOMER" Then
                            i = i
                        End If
                        pFlds(j) = pFlds(j) & ".." & Format(pOutOthNamesCntAR(i), "00")
                        Exit For
                    End If
                Next
                ' The heading, renamed or not, is stored as seen; at most 501 non-empty headings
                ' fit before the store overruns pOutOthNamesAR.
                pOutOthNamesAR(oNmNdx) = pFlds(j)
                oNmNdx = oNmNdx + 1
                Dim fnd As Boolean
                fnd = False
                Dim HasNameinTab As Boolean
                HasNameinTab = False
                ' Every map row is checked against the heading, so one heading can satisfy several
                ' map rows.
                For r = 0 To pMaxNdx - 1
                    If Len(pFlds(j)) = 0 Then
                        GoTo SkipFld
                    End If

                    ChkFlds = Split(pOthMapNmAR(r), "|") 'recognized options
                    ChkLastEle = UBound(ChkFlds)
                    If ChkLastEle > -1 Then
                        ChkHdg = ChkFlds(ChkLastEle)
                    End If

                    ' Heading and map names are compared without regard to case.
                    If UCase(pFlds(j)) = UCase(pOthMapNmAR(r)) Then
                        pOthNdxAR(r) = j
                        fnd = True
                        'determine if this hdg is in the prog names table 
                        For k = 0 To PgmNamesMax - 1
                            If pFlds(j) = "Customer" And pAR(k) = "Name" Then
                                i = i
                            End If
                            ' This reads the module's PgmMapNmAR rather than a parameter, so
                            ' pOthMapNmAR must be parallel to that module array for a row r to
                            ' describe one map line.
                            If UCase(pAR(k)) = UCase(PgmMapNmAR(r)) Then
                                ' Only the first heading to reach a program field sets it. m
                                ' counts these placements and drives the fewer-than-five check
                                ' after the loop.
                                If pNamesAR(k) < 0 Then
                                    pNamesAR(k) = j


                                    ' The order number and date columns are recorded only while
                                    ' still negative (-3 from above), so the first matching
                                    ' heading wins.
                                    If UCase(pFlds(j)) = UCase(sMapOrderNoName) And Len(sMapOrderNoName) > 0 And iMapOrderNoNameCol < 0 Then
                                        iMapOrderNoNameCol = j
                                    End If
                                    If UCase(pFlds(j)) = UCase(sMapORderDateName) And Len(sMapORderDateName) > 0 And iMapOrderDateNameCol < 0 Then
                                        iMapOrderDateNameCol = j
                                    End If

                                    m = m + 1
                                End If
                                'include all matches
                                GoTo SkipHd
                            End If
                        Next k
                        ' No program field carries this map row's column A name, so the name is
                        ' listed for the invalid-fields warning.
                        i = i
                        VarWork0 = VarWork0 & PgmMapNmAR(r) & "   "
                    End If

SkipHd:
                Next r
                i = i
                If Len(pFlds(j)) > 0 And fnd = False Then  'recognized options
                    i = i
                End If
            End If
SkipFld:
        Next j
        Msg = ""
        If MyTesting = True Then
            'happy code is here strictly for stepping only 
        End If
        ' Fewer than five placed fields is treated as a map that does not fit the file. The
        ' heading row is logged, the user is asked, and the function returns Nothing whatever the
        ' answer; only Cancel also sets the status label.
        If m < 5 Then
            Hdg = ""
            Msg = "Column headings not found. Map does not match the file headings. " & Hdg
            fnDebug(Join(pFlds, "|"), 5, False, True, True, False)
            ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, True, False, True, False)
            If retB = MsgBoxResult.Cancel Then
                frmMain.lblMsg.Text = "Operation aborted (232)"
            End If
            Cursor.Current = Cursors.Default
            Return Nothing
        End If
        ' Program fields left without a column are only logged, as one comma-separated list in
        ' Msg; they do not stop the function.
        For i = 0 To PgmNamesMax - 1
            If pNamesAR(i) < 0 Then 'not found
                If Len(Msg) = 0 Then
                    Msg = "Not all columns found " & pAR(i)
                Else
                    Msg = Msg & ", " & pAR(i)
                End If
            End If
        Next
        If Len(Msg) > 0 Then
            fnDebug(Msg, 5, False, True, True, False)
        End If
        ' Map rows whose column A name matches no program field are shown as a warning; any answer
        ' but Cancel continues to the write-back.
        If Len(VarWork0) > 0 Then

            Msg = "The following map COL A fields are invalid " & vbCrLf & VarWork0
            ErrorMsgProcessing.DoErrorsNoReturnCancel(Msg, "WARNING", "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
            ' Cancelling here returns without writing back the program-name and index arrays.
            If retB = MsgBoxResult.Cancel Then
                frmMain.lblMsg.Text = "Canceled (FNFNA00401)"
                Exit Function
            End If
        End If
        ' Only this path hands the new table back: pTheNdxAR receives the array built above, with
        ' -1000 in every unplaced slot.
        pPgmNamesAR = pAR
        pTheNdxAR = pNamesAR
        Return True
        Exit Function
FillNameFldNdxARErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Fill Name Flds Ndx AR Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Linear lookup of a keyword in MapKeyWordAR; pFnd is upper-cased because keywords are stored
    ''' that way. On a hit it returns the value and sets pOutNdx; on a miss it returns empty text
    ''' and leaves pOutNdx as the caller had it.
    ''' </summary>
    Function MappingGetKeyWordVal(ByRef pFnd As String, ByRef pOutNdx As Integer) As String
        Dim TheRet As String = ""
        Dim x, i As Integer
        Dim t As String
        For i = 0 To MapKeyMax - 1
            If UCase(pFnd) = MapKeyWordAR(i) Then
                pOutNdx = i
                TheRet = MapKeyValAR(i)
                Exit For
            End If
        Next i
        Return TheRet
    End Function

    ''' <summary>
    ''' Prefers MapPath plus ProfileName plus ".Map", then falls back to LanviTo.Map
    ''' in the same folder, and records the choice in useMapName. It returns False with an empty
    ''' pOutMapName when neither file exists. MapPath is joined without a separator, so it must end
    ''' with one.
    ''' </summary>
    Function GetMapName(ByRef pOutMapName As String) As Boolean
        Const ProcName As String = "Get Map Name"
        On Error GoTo GetMapNameErr

        pOutMapName = ""
        If ProfileName <> "" Then
            TheFFN = OSCommon.MapPath & ProfileName & ".Map"
            If My.Computer.FileSystem.FileExists(TheFFN) Then
                useMapName = TheFFN
                GoTo FndMap
            End If
        End If
        'the full map name was not provided or doesnt exist  
        TheFFN = OSCommon.MapPath & "LanviTo.Map"
        If My.Computer.FileSystem.FileExists(TheFFN) Then
            useMapName = TheFFN
        Else
            Exit Function
        End If
FndMap:
        pOutMapName = TheFFN
        GetMapName = True
        Exit Function
' pOutMapName was already cleared before anything here can throw, so an exception ends the call
' with empty text and a False result after the report.
GetMapNameErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Map Name Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Prepares the shared name and index tables. The map reader in its body takes the delimiter
    ''' and an option switch from the first line. It then turns KEY=value lines into
    ''' MapKeyWordAR/MapKeyValAR pairs, and column lines (program name, file heading or column
    ''' reference, option text) into PgmMapNmAR/othMapNmAR rows, TheNdxAR entries and OthOptsAR
    ''' text. Unknown names and bad references are collected for one report at the end.
    ''' </summary>
    Function MappingHouseKeeper(Optional ByRef pMapName As String = "", Optional ByRef pReportErr As Boolean = False, Optional ByRef pIgnoreErrWithPrefix As String = "", Optional ByRef pReportOptsErr As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Const ProcName As String = "Mapping House Keeper"

        On Error GoTo MappingHouseKeeperErr


        retB = 0
        ' OthNamesAR is pointed at the same array, so both names see the same 65 entries.
        PgmNamesAR = Split(Hdrings, ",")
        OthNamesAR = PgmNamesAR
        ' One slot more than there are names: for the 65 Hdrings entries TheNdxAR has slots 0 to
        ' 65, matching the 3-tier positions 1 (Invoice Number) to 65 (Country). Slot 0 holds -333,
        ' so position 0 reads as absent.
        ReDim TheNdxAR(UBound(PgmNamesAR) + 1)
        TheNdxAR(0) = -333


        Dim i, j, k, n As Integer
        Dim TheCode As String
        Dim TheMapName As String
        Dim TheName As String
        Dim AR() As String
        Dim VarWork0 As String
        Dim sSkipped As String
        Dim pgmColumn As Integer
        Dim isNew As Boolean
        Dim eleSave As Object
        Dim xEle, cEle, rEle, ValInFldEle As String
        Dim t As String
        Dim iActualEle As Integer
        Dim TheKeyWordRightOfEqual As String
        ' Identity mapping, TheNdxAR(n) = n: GetFldIfThere(x, pgmFMonoBeg) with pgmFMonoBeg = 17
        ' reads Flds(17).
        For i = 1 To UBound(TheNdxAR)
            TheNdxAR(i) = i
        Next i

        i = i

        If MyTesting = True Then
        End If

        i = i
        ' The function returns True here, once PgmNamesAR and the identity TheNdxAR exist, leaving
        ' pOutReason and MappingHouseKeeperbMapHouseDone as they were.
        Return True

        ' While TheCode is empty the default is MapPath & "LanviTo.map". A non-empty pMapName
        ' replaces it; otherwise GetMapName chooses the profile map or the default map.
        If TheCode = "" Then
            TheMapName = OSCommon.MapPath & "LanviTo.map"
        Else
            TheMapName = OSCommon.MapPath & TheCode & ".map"
        End If

        If Len(pMapName) > 0 Then
            TheMapName = pMapName
        Else
            If GetMapName(TheMapName) = False Then
                Msg = "Map not found " & TheMapName
                pOutReason = Msg
                ' The reason is always returned through pOutReason; pReportErr only decides
                ' whether it is also shown.
                If pReportErr = True Then
                    ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                End If
                GoTo RtnRtn
            End If
        End If

        sSkipped = ""
        sMapOrderNoName = ""
        sMapORderDateName = ""

        ' The index table is rebuilt with every slot at -1000, so only the program names the map
        ' places get a column.
        ReDim TheNdxAR(FldsMax)
        For i = 0 To UBound(TheNdxAR)
            TheNdxAR(i) = -1000
        Next
        ReDim OthNamesAR(FldsMax)
        ReDim OthNamesCntAR(FldsMax)

        ' Options stay disabled (upper bound 0) unless the first map line asks for them.
        ReDim OthOptsAR(0)
        MappingHouseKeeperLastMapName = TheMapName
        If Len(Pth) = 0 Then
            Pth = OSCommon.ProdPath
        End If
        ''begin standard header 
        FMapName = TheMapName
        ' A map path that does not exist gets one retry through GetMapName's profile/default
        ' search before the call gives up; a blank path fails at once.
        If My.Computer.FileSystem.FileExists(FMapName) = False Then
            If FMapName = "" Then
                Msg = "Required Install file (MapName) is blank "
                pOutReason = Msg
                ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                GoTo RtnRtn
            End If
            If GetMapName(FMapName) = False Then
                Msg = "Required Install file MapName " & FMapName & " not found"
                pOutReason = Msg
                ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                GoTo RtnRtn
            End If
        End If
        MappingHouseKeeperLastMapName = FMapName
        'end standard header
        FileClose(19)
        fnDebug("Mapping House Keeper, Opening " & FMapName, 5, False, True, True, False)

        FileOpen(19, FMapName, OpenMode.Input)

        ' The map arrays are sized from the previous counts before those counts are reset to 0,
        ' and then grow one row at a time as lines arrive.
        ReDim PgmMapNmAR(MapMax + 1)
        ReDim othMapNmAR(MapMax + 1)
        ReDim MapKeyWordAR(MapKeyMax + 1)
        ReDim MapKeyValAR(MapKeyMax + 1)
        MapMax = 0
        MapKeyMax = 0
        Dim k2 As Integer = 0
        VarWork0 = ""
        Dim ForDelimit, ckTheLine As String
        ForDelimit = vbTab
        Do Until EOF(19)

            TheCode = LineInput(19)
            k2 = k2 + 1
            TheCode = Trim(TheCode)
            ' Only the first line sets the delimiter. The character after DLM= is used if at least
            ' one more character follows it: "DLM=| x" gives |, but a line ending in "DLM=|" does
            ' not. Otherwise a line with no tab and at least one comma selects a comma, and tab is
            ' the default.
            If k2 = 1 Then
                i = InStr(UCase(TheCode), "DLM=")
                If i > 0 And i + 4 < Len(TheCode) Then
                    ForDelimit = Mid(TheCode, i + 4, 1)
                Else
                    If InStr(TheCode, vbTab) = 0 Then
                        If InStr(TheCode, ",") > 0 Then
                            ForDelimit = ","
                        End If
                    End If
                End If
            End If
            ckTheLine = TheCode
            fnDebug(Replace(TheCode, vbTab, "|"), 5, True, True, True, False)

            ' The row arrays grow only when MapMax has run past their end; a comment line arriving
            ' at that moment is skipped before any growth.
            If MapMax > UBound(PgmMapNmAR) Then
                If Left(TheCode, 1) = ";" Then
                    GoTo SkipBlk
                End If
                ReDim Preserve PgmMapNmAR(MapMax + 1)
                ReDim Preserve othMapNmAR(MapMax + 1)
            End If
            AR = Split(TheCode, ForDelimit)

            iFlds = UBound(AR)

            For i = 0 To iFlds
                ' A field wrapped in double quotes loses the outer pair, and doubled quotes inside
                ' collapse, so a field written "a""b" becomes a"b.
                If Left(AR(i), 1) = Chr(34) And Right(AR(i), 1) = Chr(34) Then
                    AR(i) = Replace(Mid(AR(i), 2, Len(AR(i)) - 2), Chr(34) & Chr(34), Chr(34))
                End If
            Next
            ' eleSave refers to the same array as AR, so trimming either one trims both.
            eleSave = AR

            If iFlds > 0 Then
                If UCase(Left(AR(0), 6)) = "ITEMOP" Then
                    i = i
                End If
            End If
            'trim all the fields
            For i = 0 To iFlds
                eleSave(i) = Trim(eleSave(i))
            Next
            For i = 0 To iFlds
                AR(i) = Trim(AR(i))
            Next
            ' On the first line, a third field containing OPT enables options by sizing OthOptsAR
            ' to UBound(PgmNamesAR) + pgmFDescNoOf.
            If k2 = 1 Then
                t = ""
                If iFlds > 1 Then
                    If iFlds > 1 Then
                        t = UCase(AR(2))
                    End If
                    If InStr(t, "OPT") > 0 Then
                        ReDim OthOptsAR(UBound(PgmNamesAR) + pgmFDescNoOf)
                    End If
                End If
            End If
            ' Blank lines and lines starting with * or ; are skipped. The first line is still
            ' parsed for data when it is none of these.
            If Len(TheCode) = 0 Or Left(TheCode, 1) = "*" Or Left(TheCode, 1) = ";" Then
                GoTo SkipBlk
            End If
            'looking for keyword = "value"

            i = InStr(AR(0), "=")
            ' A first field containing = is a keyword line: the upper-cased text on each side of
            ' the first = becomes a MapKeyWordAR/MapKeyValAR pair, with one quote trimmed from
            ' each end of the value. ORDERNO = "Order #" stores ORDERNO with ORDER #.
            If i > 0 Then
                Dim TheKWLVal, TheKeyWordLeftOfEqual As String
                TheKeyWordLeftOfEqual = (Trim(Left(AR(0), i - 1)))
                TheKeyWordRightOfEqual = (Trim(Mid(AR(0), i + 1)))

                ' MapKeyWordAR grows only when it is full, while MapKeyValAR is resized on every
                ' keyword line to keep one spare slot.
                If MapKeyMax >= UBound(MapKeyWordAR) Then
                    ReDim Preserve MapKeyWordAR(MapKeyMax + 1)
                End If
                ReDim Preserve MapKeyValAR(MapKeyMax + 1)
                MapKeyWordAR(MapKeyMax) = UCase((Trim(Left(AR(0), i - 1))))
                MapKeyValAR(MapKeyMax) = UCase((Trim(Mid(AR(0), i + 1))))
                If Left(MapKeyValAR(MapKeyMax), 1) = Chr(34) Then
                    MapKeyValAR(MapKeyMax) = Mid(MapKeyValAR(MapKeyMax), 2)
                End If
                If Right(MapKeyValAR(MapKeyMax), 1) = Chr(34) Then
                    MapKeyValAR(MapKeyMax) = Left(MapKeyValAR(MapKeyMax), Len(MapKeyValAR(MapKeyMax)) - 1)
                End If
                With frmMain
                    ' An empty value is taken from the line's second field as written, without
                    ' upper-casing.
                    If Len(MapKeyValAR(MapKeyMax)) = 0 Then
                        MapKeyValAR(MapKeyMax) = Trim(AR(1))
                    Else
                    End If
                End With

                MapKeyMax = MapKeyMax + 1
            Else

                'looking for a column


                If Len(AR(0)) > 0 And iFlds > 0 Then

                    ' A column line needs a non-empty first field and at least two fields: column
                    ' A is the program name, and column B is the file heading or a column
                    ' reference.
                    PgmMapNmAR(MapMax) = Trim(AR(0))
                    othMapNmAR(MapMax) = Trim(AR(1))
                    If UCase(PgmMapNmAR(MapMax)) = "REF#" Or UCase(PgmMapNmAR(MapMax)) = "ORDERDATE" Then
                        i = i
                    End If
                    ' Searches PgmNamesAR from 0 to PgmNamesNMax for the column A name, ignoring
                    ' case and skipping empty entries.
                    For n = 0 To PgmNamesNMax 'go the full length of the progname array
                        If Len(PgmNamesAR(n)) = 0 Then

                            GoTo TryNxtAR
                        End If

                        TheName = UCase(PgmNamesAR(n))
                        If n = 60 Then
                            i = i
                        End If
                        If UCase(AR(0)) = UCase(PgmNamesAR(n)) Then

                            ' When options are enabled, the slot is cleared and then filled from
                            ' the third field with its quotes removed.
                            If UBound(OthOptsAR) > 0 Then
                                OthOptsAR(n) = ""
                                If iFlds > 1 Then
                                    If AR(2) <> "" Then
                                        If Left(AR(2), 1) = Chr(34) Then
                                            AR(2) = Replace(AR(2), Chr(34), "")
                                        End If
                                    End If
                                    Dim tQu3 As String
                                    tQu3 = AR(2)
                                    If Left(tQu3, 1) = Chr(34) And Right(tQu3, 1) = Chr(34) Then
                                        tQu3 = Mid(tQu3, 2, Len(tQu3) - 2)
                                    End If
                                    OthOptsAR(n) = tQu3
                                End If
                            End If

                            ' A column B starting with -, = or # is a direct column reference. The
                            ' marker is dropped and the text is cut at the first space, so "#12
                            ' note" stores 12 in TheNdxAR for this name. "=-1" leaves -1, which
                            ' lists the line as skipped. Because the marker is consumed, "-5"
                            ' stores 5.
                            If Left(AR(1), 1) = "-" Or Left(AR(1), 1) = "=" Or Left(AR(1), 1) = "#" Then
                                'COL 2 of map contains the pgm col of the same main header file
                                TheKeyWordRightOfEqual = UCase(Trim(Mid(AR(1), 2)))

                                j = InStr(TheKeyWordRightOfEqual, " ")
                                If j > 0 Then
                                    TheKeyWordRightOfEqual = Trim(Left(TheKeyWordRightOfEqual, j - 1))
                                End If
                                If IsNumeric(TheKeyWordRightOfEqual) = True Then
                                    pgmColumn = Val(TheKeyWordRightOfEqual)
                                    If pgmColumn < 0 Then
                                        sSkipped = sSkipped & ckTheLine & vbCrLf


                                        GoTo SkipBlk

                                    End If
                                    TheNdxAR(n) = pgmColumn  'set the program variable value 
                                Else
                                    'look up the col (EXCEL)
                                    j = Len(TheKeyWordRightOfEqual) - 1
                                    ' A non-numeric reference is looked up in ColNames, starting
                                    ' at the index one less than the reference's length. A hit
                                    ' stores that index; a miss lists the line as skipped.
                                    For k = j To UBound(ColNames)
                                        If TheKeyWordRightOfEqual = ColNames(k) Then
                                            TheNdxAR(n) = k
                                            GoTo NxtRecNxt
                                        End If
                                    Next

                                    sSkipped = sSkipped & ckTheLine & vbCrLf
                                    GoTo SkipBlk

                                End If
                            End If
                            ' A matched name without a direct reference keeps -1000 here; its
                            ' column B heading stays in othMapNmAR for FillNameFldNdxAR to match.
                            GoTo NxtRecNxt
                        End If
TryNxtAR:
                    Next n
                    'multi prog fld names do not match a file header name
                    If pIgnoreErrWithPrefix = "" Or Left(AR(0), Len(pIgnoreErrWithPrefix)) <> pIgnoreErrWithPrefix Then
                        VarWork0 = VarWork0 & AR(0) & ", "
                    End If

' Skipped lines never get here, so the next map line overwrites their half-filled row.
NxtRecNxt:
                    MapMax = MapMax + 1
                End If

            End If
SkipBlk:
        Loop
        FileClose(19)

        ' Unknown names are always logged but shown only when pReportErr is True; there, Cancel
        ' makes the call return False.
        If Len(VarWork0) > 0 Then
            Msg = "The following Pgm names in the map file were not found" & vbCrLf & VarWork0 & vbCrLf & vbCrLf & useMapName
            fnDebug(Msg, 5, False, True, True, False)
            If pReportErr = True Then
                ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "Hit Yes to Continue, No to TERMINATE, or Cancel", MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
                If retB = MsgBoxResult.Cancel Then
                    frmMain.lblMsg.Text = "Operation Cancelled (MHK3838)"
                    GoTo RtnRtn
                End If
            End If
        End If

        ' When pReportErr is True, invalid column references fail the call whatever the answer.
        ' Without pReportErr they are only logged, and the call succeeds.
        If sSkipped <> "" Then
            Msg = "The following Map records were invalid, COL B must be > 1 or a valid column" & vbCrLf & sSkipped
            fnDebug(Msg, 5, False, True, True, False)
            If pReportErr = True Then
                pOutReason = Msg
                ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "Hit Yes to Continue, No to TERMINATE, or Cancel", MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
                GoTo RtnRtn

            End If
        End If
        MappingHouseKeeperbMapHouseDone = True
        MappingHouseKeeper = True

RtnRtn:
        fnDebug("Mapping House Keeper Exit " & MappingHouseKeeper & " " & pOutReason & " " & FMapName, 5, False, True, True, False)
        Exit Function
MappingHouseKeeperErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Mapping HouseKeeper Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Exit Function
    End Function
    Function LoadPgmNamesNew()
        Exit Function
    End Function

    Sub LoadPgmNamesNewer()
        Dim i, j, c As Integer
    End Sub

    ''' <summary>
    ''' Reads the field at program position pNdx through TheNdxAR from the module row array Flds, or
    ''' from pFlds when that is given. A negative pNdx, which covers every cleared or -111 layout
    ''' position, returns False with empty text before TheNdxAR is touched.
    ''' </summary>
    Public Function GetFldIfThere(ByRef pTo As String, ByRef pNdx As Integer, Optional ByRef pUCase As Boolean = False, Optional ByRef pOffSet As Integer = 0, Optional pFlds() As String = Nothing, Optional ByRef pOutIsDefined As Boolean = False) As Boolean
        pTo = ""
        pOutIsDefined = False
        If pNdx < 0 Then
            Return False
        End If
        If pFlds Is Nothing Then
            Return GetIfThere(pTo, TheNdxAR, pNdx, Flds, pUCase, pOffSet, pOutIsDefined)
        Else
            Return GetIfThere(pTo, TheNdxAR, pNdx, pFlds, pUCase, pOffSet, pOutIsDefined)
        End If
    End Function

    ''' <summary>
    ''' Copies pFlds(pNdxAR(pNdx) + pOffSet), trimmed and optionally upper-cased, into pTo. Each
    ''' guard returns False with empty pTo: pNdx negative or beyond pNdxAR, an unmapped (negative)
    ''' slot, pFlds not an array (Nothing included), or the column plus offset beyond pFlds.
    ''' Example: with slot 17 holding 17, pOffSet 6 and UBound(pFlds) 30, the call reads pFlds(23).
    ''' </summary>
    Public Function GetIfThere(ByRef pTo As String, ByRef pNdxAR() As Integer, ByRef pNdx As Integer, ByRef pFlds() As String, Optional ByRef pUCase As Boolean = False, Optional ByRef pOffSet As Integer = 0, Optional ByRef pOutIsDefined As Boolean = False) As Boolean
        Dim i As Integer
        GetIfThere = False
        On Error Resume Next
        pTo = ""
        pOutIsDefined = False
        On Error GoTo GetIfThereErr
        If pNdx < 0 Then Exit Function

        If pNdx > UBound(pNdxAR) Then
            Exit Function
        End If
        If pNdxAR(pNdx) < 0 Then
            Exit Function
        End If
        If IsArray(pFlds) = False Then Exit Function
        If pNdxAR(pNdx) > UBound(pFlds) Then
            Exit Function
        End If
        ' Any error from the UBound probe is captured in Ern instead of being raised, and it ends
        ' the call with False.
        On Error Resume Next

        If UBound(pFlds) = 1 Then
            i = i
        End If
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo GetIfThereErr

        If Ern <> 0 Then
            Exit Function
        End If

        If pNdxAR(pNdx) + pOffSet > UBound(pFlds) Then
            Exit Function
        End If
        ' pOutIsDefined becomes True once the column exists in this row, even when the cell text
        ' is empty, so callers can tell an empty value from a missing column.
        pOutIsDefined = True
        If pUCase = True Then
            pTo = UCase(Trim(pFlds(pOffSet + pNdxAR(pNdx))))
        Else
            pTo = Trim(pFlds(pOffSet + pNdxAR(pNdx)))
        End If
        GetIfThere = True
GetIfThereRtn:
        Exit Function

' After reporting, control resumes at GetIfThereRtn, so an error ends the call with False. The
' message carries the approximate record number InCntWorkingOn.
GetIfThereErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get If There err=" & Ern & " " & Erd & ", apx rec#=" & InCntWorkingOn
        If MyTesting = True Then Stop : Resume GetIfThereRtn : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)


        Resume GetIfThereRtn
        Exit Function
    End Function


    ''' <summary>
    ''' Writes pFrom into the module row array Flds at the column TheNdxAR gives for pNdx.
    ''' </summary>
    Public Function PutFldIfThere(ByRef pFrom As Object, ByRef pNdx As Integer, Optional ByRef pOffSet As Integer = 0) As Boolean
        Return PutIfThere(pFrom, TheNdxAR, pNdx, Flds, pOffSet)
    End Function

    ''' <summary>
    ''' Stores pFrom into pFlds(pNdxAR(pNdx) + pOffSet) and returns True; an unmapped slot or a
    ''' column beyond pFlds returns False without writing. pNdx must lie within pNdxAR, because that
    ''' read happens before the error handler is installed and a bad index raises to the caller. The
    ''' bound test covers the column alone, so an overrun caused by pOffSet goes to the handler.
    ''' </summary>
    Public Function PutIfThere(ByRef pFrom As Object, ByRef pNdxAR() As Integer, ByRef pNdx As Integer, ByRef pFlds() As String, Optional ByRef pOffSet As Integer = 0) As Boolean
        Const ProcName As String = "Put If There"

        PutIfThere = False

        If pNdxAR(pNdx) < 0 Then
            Exit Function
        End If

        On Error GoTo PutIfThereErr

        If pNdxAR(pNdx) > UBound(pFlds) Then
            Exit Function
        End If

        pFlds(pOffSet + pNdxAR(pNdx)) = pFrom
        Return True
        Exit Function
PutIfThereErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Put If There Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Return PutIfThere : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
    ''' <summary>
    ''' Returns the map option text for program position pNdx. It returns empty text when options
    ''' are off (upper bound below 1), when pNdx is past the end, or on any indexing error, since
    ''' Resume Next stays in force through the read.
    ''' </summary>
    Function GetOptIfThere(ByRef pNdx As Object) As String  'For options only

        GetOptIfThere = ""

        On Error Resume Next

        If UBound(OthOptsAR) < 1 Or pNdx > UBound(OthOptsAR) Then
            Exit Function
        End If
        Ern = Err.Number
        Erd = Err.Description


        If Ern <> 0 Then
            GetOptIfThere = ""
        Else
            GetOptIfThere = OthOptsAR(pNdx)
        End If
    End Function

    ''' <summary>
    ''' Splits one field's value across other program fields as its map option directs. An option
    ''' P(d) NAME1,NAME2 splits the value on d and writes the pieces in order to the named fields
    ''' through GetPgmNdxFromNm and PutFldIfThere. It returns True when the field is empty, has no
    ''' option, or has an option not starting with P(. It returns False at the first name missing
    ''' from PgmNamesAR, with earlier pieces already written.
    ''' </summary>
    Public Function DoParseMapOptsData(ByRef pNdx As Integer, Optional ByRef pReportErr As Boolean = True) As Boolean
        Const ProcName As String = "Do Parse Map Opts Data"
        On Error GoTo DoParseMapOptsDataErr

        Dim x As Integer
        Dim Fnd As String
        Dim TheData As String
        Dim Opts As String
        Dim i As Integer
        Dim tFlds() As String
        Dim HasDeviceNm As Boolean
        ' TheData comes back empty when the field is unmapped or absent, and then nothing is
        ' split.
        GetFldIfThere(TheData, pNdx, False, 0)
        If Left(TheData, 5) = "Quote" Then
            i = i
        End If


        If TheData <> "" Then
            'expected format p(n), if it is p(n) then the data becomes n data, n+1 data columns
            Opts = UCase(GetOptIfThere(pNdx))
            Dim pTrimmer, tOpts As String
            Dim tTrimmed() As String
            pTrimmer = ""
            If Opts <> "" Then
                fnDebug("Do Parse Map Opts Data, entered with opts=" & Opts & " data=" & TheData, 5, False, True, True, False)
                If Left(Opts, 2) = "P(" Then
                    'split opts
                    x = InStr(Opts, ")")
                    ' For P(/) MAKE,MODEL the ) is at 4, so the separator is the single / at 3 and
                    ' the name list starts at 6, skipping the one character after the ). Data
                    ' AB/12 then gives the pieces AB and 12.
                    pTrimmer = Mid(Opts, 3, x - 3)
                    tOpts = Mid(Opts, x + 2)
                    tFlds = Split(tOpts, ",")
                    ' The option text is upper-cased but the data is not, and Split compares
                    ' exactly, so a letter separator only splits the data at its upper-case form.
                    tTrimmed = Split(TheData, pTrimmer)
                    Dim checkLast As Integer
                    checkLast = UBound(tTrimmed)
                    'distribute data across allocated map columns 

                    For i = 0 To UBound(tFlds)
                        tOpts = ""
                        Fnd = ""
                        ' Pieces pair with names by position: a missing piece writes empty text,
                        ' extra pieces are dropped, and an empty name in the list discards its
                        ' piece.
                        If i <= UBound(tTrimmed) Then
                            Fnd = tTrimmed(i)
                        End If

                        If tFlds(i) <> "" Then
                            ' x is a PgmNamesAR position that is used directly as the TheNdxAR
                            ' index. MAKE gives 2 and MODEL gives 3, so the pieces land in
                            ' Flds(TheNdxAR(2)) and Flds(TheNdxAR(3)).
                            x = GetPgmNdxFromNm(tFlds(i))
                            If x < 0 Then
                                Msg = "Field " & tFlds(i) & " in not in the map"

                                If pReportErr = True Then
                                    ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                                End If

                                Exit Function
                            End If

                            PutFldIfThere(Trim(Fnd), x)
                        End If

                    Next
                End If
            End If
        End If
        Return True

        Exit Function
DoParseMapOptsDataErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Parse Map Options  Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    Private Function GetKWFrom(ByRef pName As Object, ByRef pAR As Object) As Boolean
        Const ProcName As String = "Get KW From"
        On Error GoTo GetKWFromErr

        Exit Function

        Return True
        Exit Function
GetKWFromErr:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get KW From Err=" & Ern & " " & Erd
        If MyTesting = True Then Stop : Resume
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Finds the heading row of worksheet WS and checks whether pFindFld is among its headings,
    ''' reconciling the answer with the optFileTypeColorQube and optFileTypeNotColorQube buttons on
    ''' FormMain. It looks in column A of rows 3 to 7 (fewer if the used range is shorter) for a
    ''' cell equal to pInvNoHdrStr, then reads that whole row. pOutFndNdx and pOutFndRow are passed
    ''' by value, so their results appear only in the exit log line.
    ''' </summary>
    Function WSContainsFld(Optional pFindFld As String = "COLORLEVEL2-BEG", Optional pInvNoHdrStr As String = "Invoice Number", Optional pOutFndNdx As Integer = -1, Optional pOutFndRow As Integer = -1, Optional ByRef pOutReason As String = "") As Object
        Dim InvNoHdr, fnd As Boolean
        Dim i, j, k, t, StartRow As Integer
        Dim TheRef, SaveName, TheCode, YN As String
        Dim AR() As String

        Dim InvNo, pAddrKey, pName As String
        Dim RowBegin, RowEnd, ColMax, NCol, TheRef2, SaveRef As Integer
        TheRef = ""
        InvNo = ""
        pAddrKey = ""
        pOutReason = ""
        retB = 0
        pOutFndNdx = -3
        pOutFndRow = -3
        Try
            fnDebug("WS Contains Fld Entry Find=" & pFindFld & " InvNoStr=" & pInvNoHdrStr, 5, False, True, True, False)
            ' With no worksheet loaded, the result is left unset and pOutReason stays empty.
            If Not WS Is Nothing Then
                StartRow = 7
                'Errors if the property is not loaded 04/05/2012
                If StartRow > WS.UsedRange.Rows.Count Then
                    StartRow = WS.UsedRange.Rows.Count
                End If
                fnd = False
                ' pOutFndRow is the loop variable, so on a hit it holds the heading row number.
                For pOutFndRow = 3 To StartRow
                    TheRef = "A" & pOutFndRow
                    InvNo = WS.Range(TheRef).Value
                    If InvNo = pInvNoHdrStr Then
                        fnd = True
                        Exit For
                    End If
                Next
                If fnd Then
                    ' The row is read from column A to the letter ColNames gives for the used
                    ' column count, into a 1-based 2-D array. AR(0) stays empty, so Array.IndexOf
                    ' returns the 1-based column, or -1 when the heading is absent.
                    TheRef = "A" & pOutFndRow & ":" & ColNames(WS.UsedRange.Columns.Count) & pOutFndRow
                    War = WS.Range(TheRef).Value
                    ReDim AR(WS.UsedRange.Columns.Count)
                    For NCol = 1 To WS.UsedRange.Columns.Count
                        ' Headings are upper-cased and stripped of spaces, tabs and line breaks,
                        ' so "Color Level2-Beg" with a line break inside matches the default
                        ' COLORLEVEL2-BEG.
                        AR(NCol) = Replace(Replace(Replace(Replace(UCase(War(1, NCol)), vbCrLf, ""), vbTab, ""), vbLf, ""), " ", "")
                    Next
                    pOutFndNdx = Array.IndexOf(AR, pFindFld)
                    If pOutFndNdx < 1 Then  'changed from 0 to 1 3/22/2013
                        'also if the no is 0 it means col A, normally this would not be found
                        pOutFndNdx = pOutFndNdx + 1  'add this to differentiate zero from not found.
                        ' Not found while optFileTypeColorQube is selected: Yes switches to
                        ' optFileTypeNotColorQube and clears Is3TierFile, and No sets retB to
                        ' Cancel. Either way the result is not True, and pOutReason keeps the "not
                        ' a colorqube file" text that SetFor3Tier checks for.
                        If FormMain.optFileTypeColorQube.Checked = True Then
                            pOutReason = "ColorLevel2-Beg not found. This is not a colorqube file "
                            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "Change to non-ColorQube?", MsgBoxStyle.YesNo, -9, False, False, True, False)
                            If retB = vbYes Then
                                FormMain.optFileTypeNotColorQube.Checked = True
                                Is3TierFile = False
                                GoTo Rtn
                            Else
                                retB = MsgBoxResult.Cancel ' do a cancel
                                GoTo Rtn
                            End If
                        ElseIf FormMain.optFileTypeNotColorQube.Checked = True Then
                        End If

                    Else  'pFindFld field found
                        ' Found while optFileTypeNotColorQube is selected: Yes selects
                        ' optFileTypeColorQube, sets Is3TierFile and returns without True, leaving
                        ' the "is a colorqube file" text that SetForNot3Tier checks for. No
                        ' returns True.
                        If FormMain.optFileTypeNotColorQube.Checked = True Then

                            pOutReason = "ColorLevel2-Beg found. This is a colorqube file "
                            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "Change to not ColorQube?", MsgBoxStyle.YesNo, 7, False, False, True, False)
                            If retB = vbYes Then
                                FormMain.optFileTypeColorQube.Checked = True
                                Is3TierFile = True
                                GoTo Rtn
                            Else
                                WSContainsFld = True
                                GoTo Rtn
                            End If
                        End If
                    End If

                    ' Reached when the sheet agrees with the selected option, including a heading
                    ' that is not found while optFileTypeNotColorQube is selected.
                    WSContainsFld = True
                Else
                    ' -9 marks that no heading row was found; the result is then not True, and
                    ' pOutReason stays empty.
                    pOutFndRow = -9
                End If
            End If
        Catch ex As Exception
            ' An exception is folded into pOutReason together with its inner message and stack
            ' trace, then reported, and the result is left unset.
            pOutReason = "WS Contains Fld Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If Not ex.StackTrace Is Nothing Then pOutReason = pOutReason & " " & ex.StackTrace.ToString
            If MyTesting = True Then Stop
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
Rtn:
        fnDebug("WS Contains Fld exit " & WSContainsFld & " " & pOutReason _
        & " Ndx=" & pOutFndNdx & " InvNoRow=" & pOutFndRow, 5, False, True, True, False)
    End Function

    ''' <summary>
    ''' Sets the two-block (Mono and Color) column positions after checking the worksheet. If
    ''' WSContainsFld reports that the sheet has the three-tier headings, control passes to
    ''' SetFor3Tier instead, and a Cancel answer leaves every position untouched. Otherwise
    ''' positions run from 1 to 41 in Hdrings order without the MonoColor1 and ColorLevel blocks:
    ''' Mono 17 to 22, Color 23 to 28, CPC 29 and 30, totals 31 to 33, address 34 to 41. The
    ''' three-tier fields stay at -222.
    ''' </summary>
    Public Sub SetForNot3Tier(Optional ByRef pOutReason As String = "")
        Const ProcName As String = "Set For Not 3 tier"
        Dim locCurrLine, nn, k, iSuccess, TheRowCount As Integer
        Dim InvNo, SaveRef As String
        Dim FoundDate, NotThere As Boolean
        Dim wStart, wInvCnt As Integer
        Dim InvNoRow As Integer
        Dim TheInCel, TheInCel2, TheInCel3, TheInCel4, TheInCel5, TheInCel6, TheInCel2ColG As String
        Dim TheInCel7 As String
        Dim War(,) As Object

        InvNo = ""
        TheInCel2 = ""
        TheInCel3 = ""
        pOutReason = ""
        Try


            fnDebug("Set For NOT 3 tier", 5, False, True, True, False)
            Is3TierFile = False
            If Not WS Is Nothing Then
                ' Only pOutReason comes back from this call. The hand-off tests its text, so the
                ' wording in WSContainsFld must keep "is a colorqube file".
                If Not WSContainsFld("COLORLEVEL2-BEG", "Invoice Number", 0, , pOutReason) Then
                    If retB = MsgBoxResult.Cancel Then GoTo Rtn
                    If pOutReason.Contains("is a colorqube file") Then
                        SetFor3Tier(pOutReason)
                        GoTo Rtn
                    End If
                End If
            End If
            ' Everything is cleared to -222 first, so any field this layout does not assign stays
            ' absent. pgmfLocID is set to -4 because ClearAllPgmFs does not reach it.
            ClearAllPgmFs(-222)
            pgmfLocID = -4
            pgmFInvoiceNo = 1
            pgmFCustomer = pgmFInvoiceNo + 1
            pgmFMake = pgmFCustomer + 1
            pgmFModel = pgmFMake + 1
            pgmFSerialNo = pgmFModel + 1
            pgmFContractID = pgmFSerialNo + 1
            pgmFContractType = pgmFContractID + 1
            pgmFMonth = pgmFContractType + 1
            pgmFYear = pgmFMonth + 1
            pgmFInvoicePeriodBegin = pgmFYear + 1
            pgmFInvoicePeriodEnd = pgmFInvoicePeriodBegin + 1
            pgmFBaseSvc = pgmFInvoicePeriodEnd + 1
            pgmFBaseSppl = pgmFBaseSvc + 1
            pgmFEntitlementCharge = pgmFBaseSppl + 1
            pgmFOtherChargeDescription = pgmFEntitlementCharge + 1
            pgmFOtherChargeAmount = pgmFOtherChargeDescription + 1
            pgmFMonoBeg = pgmFOtherChargeAmount + 1
            pgmFMonoEnd = pgmFMonoBeg + 1
            pgmFMonoAdj = pgmFMonoEnd + 1
            pgmFMonoUsage = pgmFMonoAdj + 1
            pgmFMonoInclude = pgmFMonoUsage + 1
            pgmFMonoOverage = pgmFMonoInclude + 1

            ' Six columns per block: 22 - 17 + 1.
            pgmFNoInFileSetCon = pgmFMonoOverage - pgmFMonoBeg + 1

            pgmFColorBeg = pgmFMonoOverage + 1
            pgmFColorEnd = pgmFColorBeg + 1
            pgmFColorAdj = pgmFColorEnd + 1
            pgmFColorUsage = pgmFColorAdj + 1
            pgmFColorInclude = pgmFColorUsage + 1
            pgmFColorOverage = pgmFColorInclude + 1

            ' PgmFSetsCon is the same variable as pgmFSetsCon, since names are not case-sensitive.
            PgmFSetsCon = 5
            PgmFBaseEn = 0
            PgmFUsageEn = 1
            PgmFOverEn = 2
            PgmFServEn = 3
            PgmFSupEn = 4
            PgmFWarEn = 5

            PgmFMonoEn = 0
            PgmFColorEn = 1

            pgmFMonoCPC = pgmFColorOverage + 1
            pgmFColorCPC = pgmFMonoCPC + 1

            pgmFMonoTotal = pgmFColorCPC + 1
            pgmFColorTotal = pgmFMonoTotal + 1

            pgmFDeviceTotal = pgmFColorTotal + 1
            'Addresses are better placed at the end.
            pgmFAddress = pgmFDeviceTotal + 1
            pgmFSecondAddress = pgmFAddress + 1

            pgmFThirdAddress = pgmFSecondAddress + 1
            pgmFCity = pgmFThirdAddress + 1
            pgmFStateProvince = pgmFCity + 1
            pgmFZipPostal = pgmFStateProvince + 1
            pgmFCode = pgmFZipPostal + 1
            pgmFCountry = pgmFCode + 1
            FoundDate = True
        Catch ex As Exception
            pOutReason = "Set for Non 3 Tier Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If Not ex.StackTrace Is Nothing Then pOutReason = pOutReason & " " & ex.StackTrace.ToString
            If MyTesting = True Then Stop
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
Rtn:
        fnDebug("Set for 3 Tier Exit " & FoundDate & " " & pOutReason _
        & " Is3TierFile=" & Is3TierFile, 5, False, True, True, False)
    End Sub

    ''' <summary>
    ''' Sets all five meter blocks after the same worksheet check as SetForNot3Tier, handing off to
    ''' it when WSContainsFld reports a sheet without the three-tier heading. Positions are the
    ''' Hdrings index plus one, running from 1 (Invoice Number) to 65 (Country): blocks of six start
    ''' at 17, 23, 29, 35 and 41, CPC runs 47 to 51, totals 52 to 57, and address 58 to 65. These
    ''' agree with the identity TheNdxAR built by MappingHouseKeeper, whose top slot is 65.
    ''' </summary>
    Public Sub SetFor3Tier(Optional ByRef pOutReason As String = "")
        Const ProcName As String = "Set For 3 Tier"
        Dim locCurrLine, nn, k, iSuccess, TheRowCount As Integer
        Dim InvNo, SaveRef As String
        Dim FoundDate, NotThere As Boolean
        Dim wStart, wInvCnt As Integer
        Dim InvNoRow As Integer
        Dim TheInCel, TheInCel2, TheInCel3, TheInCel4, TheInCel5, TheInCel6, TheInCel2ColG As String
        Dim TheInCel7 As String
        Dim War(,) As Object

        InvNo = ""
        TheInCel2 = ""
        TheInCel3 = ""
        pOutReason = ""
        Try

            fnDebug("Set For 3 Tier", 5, False, True, True, False)
            If Not WS Is Nothing Then

                If Not WSContainsFld("COLORLEVEL2-BEG", "Invoice Number", 0, , pOutReason) Then
                    If retB = MsgBoxResult.Cancel Then GoTo Rtn
                    ' Matches the text WSContainsFld leaves when the heading is not found, which
                    ' contains "not a colorqube file".
                    If pOutReason.Contains("not a colorqube file") Then
                        SetForNot3Tier(pOutReason)
                        GoTo Rtn
                    End If
                End If
            End If
            ' Is3TierFile is set before clearing; ClearAllPgmFs does not change it.
            Is3TierFile = True
            ClearAllPgmFs(-222)
            pgmfLocID = -4

            PgmFSetsCon = 5

            pgmFInvoiceNo = 1
            pgmFCustomer = pgmFInvoiceNo + 1
            pgmFMake = pgmFCustomer + 1
            pgmFModel = pgmFMake + 1
            pgmFSerialNo = pgmFModel + 1
            pgmFContractID = pgmFSerialNo + 1
            pgmFContractType = pgmFContractID + 1
            pgmFMonth = pgmFContractType + 1
            pgmFYear = pgmFMonth + 1
            pgmFInvoicePeriodBegin = pgmFYear + 1
            pgmFInvoicePeriodEnd = pgmFInvoicePeriodBegin + 1
            pgmFBaseSvc = pgmFInvoicePeriodEnd + 1
            pgmFBaseSppl = pgmFBaseSvc + 1
            pgmFEntitlementCharge = pgmFBaseSppl + 1
            pgmFOtherChargeDescription = pgmFEntitlementCharge + 1
            pgmFOtherChargeAmount = pgmFOtherChargeDescription + 1
            pgmFMonoBeg = pgmFOtherChargeAmount + 1
            pgmFMonoEnd = pgmFMonoBeg + 1
            pgmFMonoAdj = pgmFMonoEnd + 1
            pgmFMonoUsage = pgmFMonoAdj + 1
            pgmFMonoInclude = pgmFMonoUsage + 1
            pgmFMonoOverage = pgmFMonoInclude + 1

            ' Again 22 - 17 + 1 = 6 columns per block.
            pgmFNoInFileSetCon = pgmFMonoOverage - pgmFMonoBeg + 1

            pgmFColorBeg = pgmFMonoOverage + 1
            pgmFColorEnd = pgmFColorBeg + 1
            pgmFColorAdj = pgmFColorEnd + 1
            pgmFColorUsage = pgmFColorAdj + 1
            pgmFColorInclude = pgmFColorUsage + 1
            pgmFColorOverage = pgmFColorInclude + 1

            pgmFMonoColor1Beg = pgmFColorOverage + 1
            pgmFMonoColor1End = pgmFMonoColor1Beg + 1
            pgmFMonoColor1Adj = pgmFMonoColor1End + 1
            pgmFMonoColor1Usage = pgmFMonoColor1Adj + 1
            pgmFMonoColor1Include = pgmFMonoColor1Usage + 1
            pgmFMonoColor1Overage = pgmFMonoColor1Include + 1

            pgmFColorLevel2Beg = pgmFMonoColor1Overage + 1
            pgmFColorLevel2End = pgmFColorLevel2Beg + 1
            pgmFColorLevel2Adj = pgmFColorLevel2End + 1
            pgmFColorLevel2Usage = pgmFColorLevel2Adj + 1
            pgmFColorLevel2Include = pgmFColorLevel2Usage + 1
            pgmFColorLevel2Overage = pgmFColorLevel2Include + 1

            pgmFColorLevel3Beg = pgmFColorLevel2Overage + 1
            pgmFColorLevel3End = pgmFColorLevel3Beg + 1
            pgmFColorLevel3Adj = pgmFColorLevel3End + 1
            pgmFColorLevel3Usage = pgmFColorLevel3Adj + 1
            pgmFColorLevel3Include = pgmFColorLevel3Usage + 1
            pgmFColorLevel3Overage = pgmFColorLevel3Include + 1

            PgmFSetsCon = 5
            PgmFBaseEn = 0
            PgmFUsageEn = 1
            PgmFOverEn = 2
            PgmFServEn = 3
            PgmFSupEn = 4
            PgmFWarEn = 5

            PgmFMonoEn = 0
            PgmFColorEn = 1
            PgmFColor1En = 2
            PgmFColor2En = 3
            PgmFColor3En = 4


            ' CPC follows the last block, ColorLevel3Overage at 46, so it starts at 47.
            pgmFMonoCPC = pgmFColorLevel3Overage + 1
            pgmFColorCPC = pgmFMonoCPC + 1

            pgmFMonoColor1CPC = pgmFColorCPC + 1
            pgmFColorLevel2CPC = pgmFMonoColor1CPC + 1
            pgmFColorLevel3CPC = pgmFColorLevel2CPC + 1

            pgmFMonoTotal = pgmFColorLevel3CPC + 1
            pgmFColorTotal = pgmFMonoTotal + 1

            pgmFMonoColor1Total = pgmFColorTotal + 1
            pgmFColorLevel2Total = pgmFMonoColor1Total + 1
            pgmFColorLevel3Total = pgmFColorLevel2Total + 1

            pgmFDeviceTotal = pgmFColorLevel3Total + 1
            'Addresses are better placed at the end.
            pgmFAddress = pgmFDeviceTotal + 1
            pgmFSecondAddress = pgmFAddress + 1

            pgmFThirdAddress = pgmFSecondAddress + 1
            pgmFCity = pgmFThirdAddress + 1
            pgmFStateProvince = pgmFCity + 1
            pgmFZipPostal = pgmFStateProvince + 1
            pgmFCode = pgmFZipPostal + 1
            pgmFCountry = pgmFCode + 1
            FoundDate = True
        Catch ex As Exception
            pOutReason = "Set for 3 Tier Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If Not ex.StackTrace Is Nothing Then pOutReason = pOutReason & " " & ex.StackTrace.ToString
            If MyTesting = True Then Stop
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try

Rtn:
        fnDebug("Set for 3 Tier Exit " & FoundDate & " " & pOutReason _
        & " Is3TierFile=" & Is3TierFile, 5, False, True, True, False)

    End Sub
    'MapAccessmentsFlds()________________________________________________________________________
    Sub MapAccessmentsFlds()
        Dim X As Integer = 0
        Dim TheFld As String = ""
        Dim MaxLen As Integer = Flds.Length - 1
        For X = 0 To MaxLen
            TheFld = UCase(Flds(X))
            Select Case TheFld
                Case "SERIAL NUMBER"
                Case "MANUFACTURER"
                Case "MODEL"
                Case "START READ"
                Case "END READ"
                Case "START METER"
                Case "END METER READ"
                Case "VOLUME"
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Sets DoingXLS, sets RowStart to 5 and lays out positions 1 to 23: InvoiceNo 1, date 2,
    ''' Customer 4, Model 6, SerialNo 7, ThirdPartyId 8 and LocID 10, then Mono Beg, End, Usage and
    ''' CPC at 13 to 16 and Color at 18 to 21. Local variables take the positions in between (3, 5,
    ''' 9, 11, 12, 17, 22 and 23) only to advance the count; their values are not kept.
    ''' </summary>
    Sub SetForSuppliesNetwork()
        fnDebug("Set For Supplies Network", 5, False, True, True, False)
        DoingXLS = True

        ClearAllPgmFs(-222)
        pgmFNoInFileSetCon = 5
        ' MonoUsage and MonoCPC are given real columns further down. The other -111 marks, like
        ' every field not named, stay negative and read as absent.
        pgmFMake = -111
        pgmFMonoUsage = -111
        pgmFColorOverage = -111
        pgmFInvoicePeriodBegin = -111
        pgmFInvoicePeriodEnd = -111
        pgmFMonoCPC = -111
        PgmFColorEn = -111
        pgmFColorInclude = -111
        pgmFColorOverage = -111
        PgmFBaseEn = -111
        PgmFUsageEn = -111
        PgmFOverEn = -111
        PgmFServEn = -111
        PgmFSupEn = -111
        PgmFWarEn = -111
        pgmFMonoTotal = -111
        pgmFColorTotal = -111
        pgmFDeviceTotal = -111
        pgmFAddress = -111
        pgmFSecondAddress = -111
        pgmFThirdAddress = -111
        pgmFCity = -111
        pgmFStateProvince = -111
        pgmFZipPostal = -111
        pgmFCode = -111
        pgmFCountry = -111

        RowStart = 5
        Is3TierFile = False

        pgmFSetsCon = 2   '?
        pgmFInvoiceNo = 1   ' d 
        pgmfDATE = pgmFInvoiceNo + 1 'f 
        Dim pgmFModelName As Integer
        pgmFModelName = pgmfDATE + 1 ' g
        pgmFCustomer = pgmFModelName + 1 ' h
        Dim pgmFSerialNoName As Integer
        pgmFSerialNoName = pgmFCustomer + 1 'i

        pgmFModel = pgmFSerialNoName + 1 ' j
        pgmFSerialNo = pgmFModel + 1 'j
        pgmFThirdPartyId = pgmFSerialNo + 1
        Dim pgmFLocName As Integer
        pgmFLocName = pgmFThirdPartyId + 1
        pgmfLocID = pgmFLocName + 1
        Dim pgmFMonoColorTotal As Integer
        pgmFMonoColorTotal = pgmfLocID + 1
        Dim pgmFMonoPrintedName As Integer
        pgmFMonoPrintedName = pgmFMonoColorTotal + 1
        pgmFMonoBeg = pgmFMonoPrintedName + 1 ' 
        pgmFMonoEnd = pgmFMonoBeg + 1 'm

        pgmFMonoUsage = pgmFMonoEnd + 1 'n
        pgmFMonoCPC = pgmFMonoUsage + 1 'o

        Dim pgmFColorPrintedName As Integer
        pgmFColorPrintedName = pgmFMonoCPC + 1
        pgmFColorBeg = pgmFColorPrintedName + 1 'q
        pgmFColorEnd = pgmFColorBeg + 1 'q
        pgmFColorUsage = pgmFColorEnd + 1 'r
        pgmFColorCPC = pgmFColorUsage + 1

        Dim pgmFMonoImpressions As Integer
        pgmFMonoImpressions = pgmFColorCPC + 1
        Dim pgmFColorImpressions As Integer
        pgmFColorImpressions = pgmFMonoImpressions + 1



    End Sub


    ''' <summary>
    ''' Sets RowStart to 4, with one set and three columns per block: SerialNo 1, Name 2, Make and
    ''' Model both 3, service type 4, ContractID 5, MonoBeg 8, MonoEnd 10, MonoUsage 11, MonoOverage
    ''' 12. The +3 and +2 steps skip columns 6, 7 and 9. pgmFName and pgmfServiceType lie outside
    ''' ClearAllPgmFs, and pgmfLocID keeps whatever an earlier layout left.
    ''' </summary>
    Sub SetForAxess()
        fnDebug("Set For Axess", 5, False, True, True, False)
        RowStart = 4
        Is3TierFile = False
        ClearAllPgmFs(-222)
        pgmFSetsCon = 1 'change to 1 3/14.2016
        pgmFNoInFileSetCon = 3
        pgmFSerialNo = 1 'ignore this 2019
        pgmFName = 2 'ignore this 2019
        pgmFMake = pgmFName + 1
        pgmFModel = pgmFMake
        pgmfServiceType = pgmFMake + 1
        pgmFContractID = pgmfServiceType + 1
        pgmFMonoBeg = pgmFContractID + 3
        pgmFMonoEnd = pgmFMonoBeg + 2
        pgmFMonoUsage = pgmFMonoEnd + 1
        pgmFMonoOverage = pgmFMonoUsage + 1

    End Sub


    ''' <summary>
    ''' Sets SerialNo 3, Make 4 and Model 5, then Beg, End and Usage for Mono at 9 to 11 and for
    ''' Color at 12 to 14, marking the rest -111. RowStart is not set here, so it keeps its previous
    ''' value.
    ''' </summary>
    Sub SetForAccessment()
        fnDebug("Set For Accessment", 5, False, True, True, False)

        Is3TierFile = False
        ClearAllPgmFs(-222)
        pgmfLocID = -4


        pgmFSetsCon = 2   '?  
        pgmFNoInFileSetCon = 3  'mono, color pages

        pgmFInvoiceNo = -111
        pgmFCustomer = -111 'h 

        pgmFSerialNo = 3

        pgmFMake = pgmFSerialNo + 1  'the costcalc program access mapped Manufacturer from this. 
        pgmFModel = pgmFMake + 1
        pgmFContractID = -111
        pgmFContractType = -111
        pgmFMonth = -111
        pgmFYear = -111
        pgmFInvoicePeriodBegin = -111
        pgmFInvoicePeriodEnd = -111
        pgmFBaseSvc = -111
        pgmFBaseSppl = -111
        pgmFEntitlementCharge = -111
        pgmFOtherChargeDescription = -111
        pgmFOtherChargeAmount = -111
        pgmFMonoBeg = 9 'L
        pgmFMonoEnd = pgmFMonoBeg + 1 'M
        pgmFMonoAdj = -111
        pgmFMonoUsage = pgmFMonoEnd + 1 'N
        pgmFMonoInclude = -111
        pgmFMonoOverage = -111

        pgmFColorBeg = pgmFMonoUsage + 1 'O  
        pgmFColorEnd = pgmFColorBeg + 1
        pgmFColorAdj = -111
        pgmFColorUsage = pgmFColorEnd + 1
        pgmFColorInclude = -111
        pgmFColorOverage = -111
        PgmFBaseEn = -111
        PgmFUsageEn = -111
        PgmFOverEn = -111
        PgmFServEn = -111
        PgmFSupEn = -111
        PgmFWarEn = -111
        PgmFMonoEn = -111
        PgmFColorEn = -111
        pgmFMonoCPC = -111
        pgmFColorCPC = -111
        pgmFMonoTotal = -111
        pgmFColorTotal = -111
        pgmFDeviceTotal = -111
        pgmFAddress = -111
        pgmFSecondAddress = -111
        pgmFThirdAddress = -111
        pgmFCity = -111
        pgmFStateProvince = -111
        pgmFZipPostal = -111
        pgmFCode = -111
        pgmFCountry = -111
    End Sub


    ''' <summary>
    ''' Sets a compact layout: Customer 1, Model 2, SerialNo 3, then Mono Beg, End and Usage at 4 to
    ''' 6 and Color at 7 to 9. Both blocks are derived from SerialNo, so moving SerialNo shifts
    ''' them.
    ''' </summary>
    Sub SetForPrintAudit()
        fnDebug("Set For Print Audit", 5, False, True, True, False)
        Is3TierFile = False
        ClearAllPgmFs(-222)
        pgmfLocID = -4
        pgmFSetsCon = 2   '?  
        pgmFNoInFileSetCon = 3  'mono, color pages
        pgmFInvoiceNo = -111
        pgmFCustomer = 1 'h 
        pgmFSerialNo = 3
        pgmFMake = -111
        pgmFModel = 2
        PgmFMonoEn = -111
        pgmFMonoBeg = pgmFSerialNo + 1 'L
        pgmFMonoEnd = pgmFMonoBeg + 1 'M
        pgmFMonoUsage = pgmFMonoEnd + 1 'N
        PgmFColorEn = -111
        pgmFColorBeg = pgmFMonoUsage + 1 'O  
        pgmFColorEnd = pgmFColorBeg + 1
        pgmFColorUsage = pgmFColorEnd + 1
        pgmFMonoCPC = -111
        PgmFColorEn = -111
        pgmFColorInclude = -111
        pgmFColorOverage = -111
        PgmFBaseEn = -111
        PgmFUsageEn = -111
        PgmFOverEn = -111
        PgmFServEn = -111
        PgmFSupEn = -111
        PgmFWarEn = -111
        pgmFColorCPC = -111
        pgmFMonoTotal = -111
        pgmFColorTotal = -111
        pgmFDeviceTotal = -111
        pgmFAddress = -111
        pgmFSecondAddress = -111
        pgmFThirdAddress = -111
        pgmFCity = -111
        pgmFStateProvince = -111
        pgmFZipPostal = -111
        pgmFCode = -111
        pgmFCountry = -111
    End Sub

    ''' <summary>
    ''' Sets Model 1, SerialNo 3 and Customer 15 (the value of pgmFItemOPsCntEn), with Mono Beg, End
    ''' and Usage at 7, 8 and 9 and Color Beg, End and Usage at 9, 10 and 11; the remaining fields
    ''' are -111.
    ''' </summary>
    Sub SetForDistributionManagement()
        fnDebug("Set For Print Audit", 5, False, True, True, False)
        Is3TierFile = False
        ClearAllPgmFs(-222)
        pgmfLocID = -4
        pgmFSetsCon = 2   '?  
        pgmFNoInFileSetCon = 2  'mono, color pages
        pgmFInvoiceNo = -111
        'no device type
        pgmFCustomer = pgmFItemOPsCntEn
        pgmFSerialNo = 3
        pgmFMake = -111
        pgmFModel = 1
        PgmFMonoEn = -111
        pgmFMonoBeg = 7 'L
        pgmFMonoEnd = pgmFMonoBeg + 1 'M
        pgmFMonoUsage = pgmFMonoEnd + 1 'N
        PgmFColorEn = -111
        pgmFColorBeg = 9
        pgmFColorEnd = pgmFColorBeg + 1
        pgmFColorUsage = pgmFColorEnd + 1
        pgmFMonoCPC = -111
        PgmFColorEn = -111
        pgmFColorInclude = -111
        pgmFColorOverage = -111
        PgmFBaseEn = -111
        PgmFUsageEn = -111
        PgmFOverEn = -111
        PgmFServEn = -111
        PgmFSupEn = -111
        PgmFWarEn = -111
        pgmFColorCPC = -111
        pgmFMonoTotal = -111
        pgmFColorTotal = -111
        pgmFDeviceTotal = -111
        pgmFAddress = -111
        pgmFSecondAddress = -111
        pgmFThirdAddress = -111
        pgmFCity = -111
        pgmFStateProvince = -111
        pgmFZipPostal = -111
        pgmFCode = -111
        pgmFCountry = -111
    End Sub

    ''' <summary>
    ''' Sets every meter-layout position, the set and block counts, the block indices and pgmFMax to
    ''' pVal (-222 by default), so any position a layout does not reassign reads as absent. It
    ''' leaves pgmfDATE, pgmFName, pgmfLocID, pgmfServiceType, pgmFThirdPartyId and Is3TierFile
    ''' alone, so a layout that relies on those must set them itself. The -111 the layouts assign is
    ''' a second negative marker, and it reads as absent in the same way.
    ''' </summary>
    Private Sub ClearAllPgmFs(Optional pVal As Integer = -222)
        'Pgm file layout 12/15/2011 and leave in while we work out -111, -222 & -333 refs in other modules
        fnDebug("Set For Clear all", 5, False, True, True, False)
        pgmFInvoiceNo = pVal
        pgmFCustomer = pVal

        pgmFMake = pVal
        pgmFModel = pVal
        pgmFSerialNo = pVal
        pgmFContractID = pVal
        pgmFContractType = pVal
        pgmFMonth = pVal
        pgmFYear = pVal
        pgmFInvoicePeriodBegin = pVal
        pgmFInvoicePeriodEnd = pVal
        pgmFBaseSvc = pVal
        pgmFBaseSppl = pVal
        pgmFEntitlementCharge = pVal
        pgmFOtherChargeDescription = pVal
        pgmFOtherChargeAmount = pVal
        pgmFMonoBeg = pVal
        pgmFMonoEnd = pVal
        pgmFMonoAdj = pVal
        pgmFMonoUsage = pVal
        pgmFMonoInclude = pVal
        pgmFMonoOverage = pVal
        pgmFNoInFileSetCon = pVal
        pgmFColorBeg = pVal
        pgmFColorEnd = pVal
        pgmFColorAdj = pVal
        pgmFColorUsage = pVal
        pgmFColorInclude = pVal
        pgmFColorOverage = pVal

        pgmFMonoColor1Beg = pVal
        pgmFMonoColor1End = pVal
        pgmFMonoColor1Adj = pVal
        pgmFMonoColor1Usage = pVal
        pgmFMonoColor1Include = pVal
        pgmFMonoColor1Overage = pVal

        pgmFColorLevel2Beg = pVal
        pgmFColorLevel2End = pVal
        pgmFColorLevel2Adj = pVal
        pgmFColorLevel2Usage = pVal
        pgmFColorLevel2Include = pVal
        pgmFColorLevel2Overage = pVal

        pgmFColorLevel3Beg = pVal
        pgmFColorLevel3End = pVal
        pgmFColorLevel3Adj = pVal
        pgmFColorLevel3Usage = pVal
        pgmFColorLevel3Include = pVal
        pgmFColorLevel3Overage = pVal

        pgmFSetsCon = pVal
        PgmFBaseEn = pVal
        PgmFUsageEn = pVal
        PgmFOverEn = pVal
        PgmFServEn = pVal
        PgmFSupEn = pVal
        PgmFWarEn = pVal
        PgmFMonoEn = pVal
        PgmFColorEn = pVal
        PgmFColor1En = pVal
        PgmFColor2En = pVal
        PgmFColor3En = pVal

        pgmFMonoCPC = pVal
        pgmFColorCPC = pVal

        pgmFMonoColor1CPC = pVal
        pgmFColorLevel2CPC = pVal
        pgmFColorLevel3CPC = pVal

        pgmFMonoTotal = pVal
        pgmFColorTotal = pVal

        pgmFMonoColor1Total = pVal
        pgmFColorLevel2Total = pVal
        pgmFColorLevel3Total = pVal

        pgmFDeviceTotal = pVal
        'Addresses are better placed at the end.
        pgmFAddress = pVal
        pgmFSecondAddress = pVal

        pgmFThirdAddress = pVal
        pgmFCity = pVal
        pgmFStateProvince = pVal
        pgmFZipPostal = pVal
        pgmFCode = pVal
        pgmFCountry = pVal
        pgmFMax = pVal
    End Sub

End Module
