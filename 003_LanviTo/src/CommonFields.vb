
''' <summary>
''' Defines the %keyword% placeholders used in text templates, the integer index constants that give
''' each keyword its slot, and shared arrays that hold keyword lists and their matching field
''' values. CommFldsHouseKeeper must run first: it splits comma lists into the customer,
''' transaction, item and header keyword arrays, checks each count against its Max index constant,
''' and sizes the header value array. CommFldsReplaceFun then walks a keyword array and a parallel
''' value array by index, substituting each value for its keyword in a template string. The index
''' constants, the comma lists and any value arrays filled for them must all keep the same order.
''' </summary>
Module CommonFields
   ''' <summary>
   ''' Header field values, sized by CommFldsHouseKeeper to TheHdrMaxEn+1 slots; slot N holds the
   ''' value for keyword TheHdrKWSAR(N), with N taken from the TheHdr...En constants.
   ''' </summary>
   Public TheHdrFldsAR() As String
   ''' <summary>
   ''' Header keywords split from TheHdrCon, so it has 13 entries ordered as the TheHdr...En indices
   ''' 0 to 12.
   ''' </summary>
   Public TheHdrKWSAR() As String
   ''' <summary>
   ''' Set to UBound(TheHdrKWSAR), which is 12 when TheHdrCon is intact.
   ''' </summary>
   Public TheHdrNdx As Integer

   ''' <summary>
   ''' Header placeholders; each one's position in TheHdrCon equals its TheHdr...En constant, e.g.
   ''' %BatchSize% is fifth in the list and TheHdrBatchSizeEn is 4.
   ''' </summary>
   Public Const KWHdrURL As String = "%url%"
   Public Const KWHdrToken As String = "%Token%"
   Public Const KWHdrDevlKey As String = "%DevlKey%"
   Public Const KWHdrDevlUser As String = "%DevlUser%"
   Public Const KWHdrBatchSize As String = "%BatchSize%"
   Public Const KWHdrFromPage As String = "%FromPage%"
   Public Const KWHdrFromOrderId As String = "%FromOrderID%"
   Public Const KWHdrToOrderID As String = "%ToOrderID%"
   Public Const KWHdrFromDate As String = "%FromDate%"
   Public Const KWHdrToDate As String = "%ToDate%"
   Public Const KWHdrStatus As String = "%Status%"
   Public Const KWHDRFromOrderNo As String = "%FromOrderNo%"
   Public Const KWHDRToOrderNo As String = "%ToOrderNo%"
   Private Const CommaDelim As String = ","
   ''' <summary>
   ''' Order here defines the header array; adding a keyword means appending it here and raising
   ''' TheHdrMaxEn together, or the count check in CommFldsHouseKeeper fires.
   ''' </summary>
   Private Const TheHdrCon As String = "%url%,%Token%,%DevlKey%,%DevlUser%,%BatchSize%,%FromPage%,%FromOrderID%,%ToOrderID%,%FromDate%,%ToDate%,%Status%,%FromOrderNo%,%ToOrderNo%"
   Public Const TheHdrURLEn As Integer = 0
   Public Const TheHdrTokenEn As Integer = 1
   Public Const TheHdrDevlKeyEn As Integer = 2
   Public Const TheHdrDevlUserEn As Integer = 3
   Public Const TheHdrBatchSizeEn As Integer = 4
   Public Const TheHdrFromPageEn As Integer = 5
   Public Const TheHdrFromOrderIDEn As Integer = 6
   Public Const TheHdrToOrderIDEn As Integer = 7
   Public Const TheHdrFromDateEn As Integer = 8
   Public Const TheHdrToDateEn As Integer = 9
   Public Const TheHdrStatusEn As Integer = 10
   Public Const TheHdrFromOrderNoEn As Integer = 11
   Public Const TheHdrToOrderNoEn As Integer = 12
   ''' <summary>
   ''' Equals the last index, not the count: 13 keywords give a maximum of 12.
   ''' </summary>
   Public Const TheHdrMaxEn As Integer = 12

   ''' <summary>
   ''' Customer keywords split in CommFldsHouseKeeper, 37 entries indexed by the TheCust...En
   ''' constants.
   ''' </summary>
   Public CommFldsKWsAR() As String
   ''' <summary>
   ''' Item keywords split in CommFldsHouseKeeper; its seven entries are not count-checked or
   ''' trimmed, and their order differs from the transaction line indices.
   ''' </summary>
   Public CommFldsItemKWsAR() As String
   Public TheCustFldsAR() As String
   Public TheItemFldsAR() As String
   Public TheTransFldsAR() As String
   ''' <summary>
   ''' Sized by CommFldsHouseKeeper with ReDim without Preserve, so any contents are cleared each
   ''' time it runs.
   ''' </summary>
   Public TheTransFldsLinesArrayAR() As String
   Public TheTransFldsLinesARNdx As Integer
   ''' <summary>
   ''' Transaction keywords, 67 entries: header keywords at 0 to 49, then line-item and range
   ''' keywords at 50 to 66.
   ''' </summary>
   Public CommTransFldsKWsAR() As String

   Public Const KWManufID As String = "%manufid%"
   Public Const KWCurrDate As String = "%CurrDate%"
   Public Const KWFirstLimit As String = "%firstlimit%"
   Public Const KWLastLimit As String = "%lastlimit%"
   Public Const KWLastLimitSelect As String = "%lastlimitselect%"

   ''' <summary>
   ''' Runtime names held alongside the KWDB... placeholders below; they stay Nothing until
   ''' assigned.
   ''' </summary>
   Public DBTabNameInventory As String
   Public DBNameQtyOH As String
   Public DBNamePrice As String
   Public DBNameQtyOnSO As String
   Public DBNameQtyOnPO As String

   Public Const KWDBTabNameInvCon As String = "%dbtabnameinventory%"
   Public Const KWDBNameQtyOH As String = "%dbnameqtyoh%"
   Public Const KWDBNamePrice As String = "%dbnameprice%"
   Public Const KWSize As String = "%size%"
   Public Const KWAttrb As String = "%attrb%"
   Public Const KWDBNameQtyOnPO As String = "%dbnameqtyonpo%"
   Public Const KWDBNameQtyOnSO As String = "%dbnameqtyonso%"
   Public Const KWDBNameProductID As String = "%dbnameproductid%"
   Public Const KWProductID As String = "%productid%"
   Public Const KWQtyOH As String = "%qtyoh%"
   Public Const KWQtyOnSO As String = "%qtyonso%"
   Public Const KWQtyOnPO As String = "%qtyonpo%"
   Public Const KWDBNameInventoryProductID As String = "%dbnameinventoryproductid%"
   Public Const KWDBNameInventoryLinkID As String = "%dbnameinventorylinkid%"
   Public Const KWDBTABNameProducts As String = "%dbtabnameproducts%"
   Public Const KWDBNameProductCode As String = "%dbnameproductcode%"
   Public Const KWProductCode As String = "%productcode%"
   Public Const KWOrderTable As String = "%ordertable%"
   Public Const KWOrdersIdName As String = "%ordersidname%"
   Public Const KWDBPrefix As String = "%dbprefix%"
   ''' <summary>
   ''' Several placeholders share text with others, e.g. KWUser and KWUserCon are both %user% and
   ''' KWHdrFromOrderId equals KWTransFromOrderId, so one replacement pass fills all of them;
   ''' %token% and %Token% differ only in case.
   ''' </summary>
   Public Const KWOrderIDCon As String = "%OrderID%"
   Public Const KWTrnsNoCon As String = "%TrnsNo%"
   Public Const KWImportedFlagCon As String = "%qbimportedflag%"
   Public Const DevlPwdKW As String = "%DevlPwdKW%"
   Public Const DevlKeyKW As String = "%DevlKeyKW%"
   Public Const AccntIdKW As String = "%AccntIdKW%"
   Public Const CreateDateTimeBeginKW As String = "%createDateTimeBegin%"
   Public Const StatusUpdateTimeBeginKW As String = "%statusUpdateTimeBegin%"
   Public Const CreateDateTimeEndKW As String = "%createDateTimeEnd%"
   Public Const StatusUpdateTimeEndKW As String = "%statusUpdateTimeEnd%"
   Public Const DetailLevelKW As String = "%detailLevel%"
   Public Const CAExportStateKW As String = "%exportstate%"
   Public Const CAProfileIDKW As String = "%profileid%"
   Public Const KWPageNoCon As String = "%pageNo%"
   Public Const KWPageSizeCon As String = "%pageSize%"
   Public Const KWTokenCon As String = "%token%"
   Public Const KWUserCon As String = "%user%"
   Public Const KWPasswordCon As String = "%password%"
   Public Const KWAuthCon As String = "%auth%"
   Public Const CustIDKW As String = "%custid%"
   Public Const KWCustName As String = "%custname%"
   Public Const KWFName As String = "%fname%"
   Public Const KWLName As String = "%lname%"
   Public Const KWMName As String = "%mname%"
   Public Const KWAccountNo As String = "%accntno%"
   Public Const KWPhone As String = "%phone%"
   Public Const KWPhone2 As String = "%phone2%"
   Public Const KWPhoneMobile As String = "%phonem%"
   Public Const KWPhonePager As String = "%phonepager%"
   Public Const KWFAX As String = "%fax%"
   Public Const KWBAddr1 As String = "%baddr1%"
   Public Const KWBAddr2 As String = "%baddr2%"
   Public Const KWBAddr3 As String = "%baddr3%"
   Public Const KWBAddr4 As String = "%baddr4%"
   Public Const KWBCity As String = "%bcity%"
   Public Const KWBState As String = "%bstate%"
   Public Const KWBZip As String = "%bzip%"
   Public Const KWBCountry As String = "%bcountry%"
   Public Const KWBCounty As String = "%bcounty%"
   Public Const KWSAddr1 As String = "%saddr1%"
   Public Const KWSAddr2 As String = "%saddr2%"
   Public Const KWSAddr3 As String = "%saddr3%"
   Public Const KWSAddr4 As String = "%saddr4%"
   Public Const KWSCity As String = "%scity%"
   Public Const KWSState As String = "%sstate%"
   Public Const KWSZip As String = "%szip%"
   Public Const KWSCountry As String = "%scountry%"
   Public Const KWSCounty As String = "%scounty%"
   Public Const KWCompany As String = "%company%"
   Public Const KWEmail As String = "%email%"
   Public Const KWPSWD As String = "%pswd%"
   Public Const KWUser As String = "%user%"
   Public Const KWCustNotes As String = "%custnotes%"
   Public Const KWCustContact As String = "%contact%"
   Public Const KWCustContact2 As String = "%contact2%"
   Public Const KWCustRep As String = "%rep%"
   Public Const KWRecurringID As String = "%recurringid%"

   ''' <summary>
   ''' Index constants for CommFldsKWsAR and TheCustFldsAR; each value must match the keyword's
   ''' position in the customer list in CommFldsHouseKeeper, e.g. %phone% is fifth so TheCustPhoneEn
   ''' is 4.
   ''' </summary>
   Public Const TheCustNameEn As Short = 0
   Public Const TheCustFNameEn As Short = 1
   Public Const TheCustLNameEn As Short = 2
   Public Const TheCustMNameEn As Short = 3
   ''' <summary>
   ''' Shares index 3 with TheCustMNameEn, marking the last of the four name slots rather than a
   ''' separate field.
   ''' </summary>
   Public Const TheCustEndNameEn As Short = 3
   Public Const TheCustPhoneEn As Short = 4
   Public Const TheCustPhone2En As Short = 5
   Public Const TheCustPhoneMEn As Short = 6
   Public Const TheCustPhonePEn As Short = 7
   Public Const TheCustFaxEn As Short = 8
   Public Const TheCustAccntNoEn As Short = 9
   Public Const TheCustBAddr1En As Short = 10
   Public Const TheCustBAddr2En As Short = 11
   Public Const TheCustBAddr3En As Short = 12
   Public Const TheCustBAddr4En As Short = 13
   Public Const TheCustBCityEn As Short = 14
   Public Const TheCustBStateEn As Short = 15
   Public Const TheCustBZipEn As Short = 16
   Public Const TheCustBCountryEn As Short = 17
   Public Const TheCustBCountyEn As Short = 18
   Public Const TheCustSAddr1En As Short = 19
   Public Const TheCustSAddr2En As Short = 20
   Public Const TheCustSAddr3En As Short = 21
   Public Const TheCustSAddr4En As Short = 22
   Public Const TheCustSCityEn As Short = 23
   Public Const TheCustSStateEn As Short = 24
   Public Const TheCustSZipEn As Short = 25
   Public Const TheCustSCountryEn As Short = 26
   Public Const TheCustSCountyEn As Short = 27
   Public Const TheCustCompanyEn As Short = 28
   Public Const TheCustEmailEn As Short = 29
   Public Const TheCustNotesEn As Short = 30
   Public Const TheCustPSWDEn As Short = 31
   Public Const TheCustUserEn As Short = 32
   Public Const TheCustContactEn As Short = 33
   Public Const TheCustContact2En As Short = 34
   Public Const TheCustRepEn As Short = 35
   ''' <summary>
   ''' Pairs with %custtaxcode%, the last entry in the customer list, so TheCustMaxEn must equal it.
   ''' </summary>
   Public Const TheCustTaxCodeEn As Short = 36
   Public Const TheCustMaxEn As Short = 36

   Public Const KWTrnsType As String = "%trnstype%"
   Public Const KWRefNo As String = "%refno%"
   Public Const KWTrnDate As String = "%trnDate%"
   Public Const KWDueDate As String = "%duedate%"
   Public Const KWTerms As String = "%terms%"
   Public Const KWFOB As String = "%fob%"
   Public Const KWPO As String = "%po%"
   Public Const KWShipMethod As String = "%shipmethod%"
   Public Const KWCustTaxCode As String = "%custtaxcode%"
   Public Const KWTrnsStatus As String = "%trnstatus%"
   Public Const KWClientID As String = "%clientid%"
   Public Const KWTransFunction As String = "%transfunction%"
   Public Const KWTransLines As String = "%translines%"
   Public Const KWItemFN As String = "%itemfn%"
   Public Const KWItemName As String = "%itemname%"
   Public Const KWQty As String = "%qty%"
   Public Const KWPrice As String = "%price%"
   Public Const KWCost As String = "%cost%"
   Public Const KWTax1Code As String = "%tax1code%"
   Public Const KWTax1PC As String = "%tax1pc%"
   Public Const KWTax2Code As String = "%tax2code%"
   Public Const KWTax2PC As String = "%tax2pc%"
   Public Const KWDiscPC As String = "%discpc%"
   Public Const KWServiceDate As String = "%servicedate%"
   Public Const KWLineClass As String = "%lineclass%"
   Public Const KWClass As String = "%class%"
   Public Const KWTrnsNotes As String = "%trnsnotes%"
   Public Const KWMemo As String = "%memo%"
   Public Const KWTransRep As String = "%trnsrep%"
   Public Const KWAmt As String = "%amt%"
   Public Const KWAmtTax As String = "%amttax%"
   Public Const KWAmtPaid As String = "%amtpaid%"
   Public Const KWItemTax1Code As String = "%itemtax1code%"
   Public Const KWItemTax1PC As String = "%itemtax1pc%"
   Public Const KWitemTax2Code As String = "%itemtax2code%"
   Public Const KWItemTax2PC As String = "%itemtax2pc%"
   Public Const KWPayingRefNo As String = "%payingrefno%"
   Public Const KWPaymentMethod As String = "%paymethod%"
   Public Const KWDesc As String = "%desc%"
   Public Const KWItemInventory As String = "%iteminventory%"
   Public Const KWItemDefaultQty As String = "%itemdefaultqty%"
   Public Const KWItem As String = "%item%"
   Public Const KWTransFromOrderId As String = "%FromOrderID%"
   Public Const KWTransToOrderId As String = "%ToOrderID%"
   Public Const KWTransInvoiceNo As String = "%InvoiceNo%"
   Public Const KWTransFromDate As String = "%FromDate%"
   Public Const KWTransToDate As String = "%ToDate%"

   ''' <summary>
   ''' Index constants for CommTransFldsKWsAR and TheTransFldsAR, matching the order of the two
   ''' transaction lists joined in CommFldsHouseKeeper.
   ''' </summary>
   Public Const TheTransTypeEn As Short = 0
   Public Const TheTransNameEn As Short = 1
   Public Const TheTransFNameEn As Short = 2
   Public Const TheTransLNameEn As Short = 3
   Public Const TheTransMNameEn As Short = 4
   Public Const TheTransCompanyEn As Short = 5
   Public Const TheTransClientIDEn As Short = 6
   Public Const TheTransFunctionEn As Short = 7
   Public Const TheTransRefNoEn As Short = 8
   Public Const TheTransTrnDateEn As Short = 9
   Public Const TheTransDueDateEn As Short = 10
   Public Const TheTransTermsEn As Short = 11
   Public Const TheTransShipMethodEn As Short = 12
   Public Const TheTransFOBEn As Short = 13
   Public Const TheTransRepEn As Short = 14
   Public Const TheTransPOEn As Short = 15
   Public Const TheTransStatusEn As Short = 16
   Public Const TheTransDiscPCEn As Short = 17
   Public Const TheTransClassEn As Short = 18
   Public Const TheTransMemoEn As Short = 19
   Public Const TheTransNotesEn As Short = 20
   Public Const TheTransTax1CodeEn As Short = 21
   Public Const TheTransTax1PCEn As Short = 22
   Public Const TheTransTax2CodeEn As Short = 23
   Public Const TheTransTax2PCEn As Short = 24
   Public Const TheTransAmtEn As Short = 25
   Public Const TheTransTaxAmtEn As Short = 26
   Public Const TheTransAmtPaidEn As Short = 27
   Public Const TheTransPayingRefNoEn As Short = 28
   Public Const TheTransPaymentMethodEn As Short = 29
   Public Const TheTransBAddr1En As Short = 30
   Public Const TheTransBAddr2En As Short = 31
   Public Const TheTransBAddr3En As Short = 32
   Public Const TheTransBAddr4En As Short = 33
   Public Const TheTransBCityEn As Short = 34
   Public Const TheTransBStateEn As Short = 35
   Public Const TheTransBZipEn As Short = 36
   Public Const TheTransBCountryEn As Short = 37
   Public Const TheTransBCountyEn As Short = 38
   Public Const TheTransSAddr1En As Short = 39
   Public Const TheTransSAddr2En As Short = 40
   Public Const TheTransSAddr3En As Short = 41
   Public Const TheTransSAddr4En As Short = 42
   Public Const TheTransSCityEn As Short = 43
   Public Const TheTransSStateEn As Short = 44
   Public Const TheTransSZipEn As Short = 45
   Public Const TheTransSCountryEn As Short = 46
   Public Const TheTransSCountyEn As Short = 47
   Public Const TheTransRecurringIDEn As Short = 48
   Public Const TheTransLinesEn As Short = 49
   ''' <summary>
   ''' Same value as TheTransLinesEn: header slots end at %translines%, so passing pStart 0 and pEnd
   ''' TheTransHeaderEndEN to CommFldsReplaceFun substitutes only the 50 header keywords.
   ''' </summary>
   Public Const TheTransHeaderEndEN As Short = 49
   ''' <summary>
   ''' Line-item and range slots run from here to TheTransMaxEn and come from the second list
   ''' appended to TmpStr.
   ''' </summary>
   Public Const TheTransItemFullNameEn As Short = 50
   Public Const TheTransItemNameEn As Short = 51
   Public Const TheTransItemDescEn As Short = 52
   Public Const TheTransItemQtyEn As Short = 53
   Public Const TheTransItemPriceEn As Short = 54
   Public Const TheTransItemCostEn As Short = 55
   Public Const TheTransDateServicedEn As Short = 56
   Public Const TheTransLineClassEn As Short = 57
   Public Const TheTransItemTax1CodeEn As Short = 58
   Public Const TheTransItemTax1PCEn As Short = 59
   Public Const TheTransItemTax2CodeEn As Short = 60
   Public Const TheTransItemTax2PCEn As Short = 61
   Public Const TheTransFromOrderIDEn As Short = 62
   Public Const TheTransToOrderIDEn As Short = 63
   Public Const TheTransInvoiceNoEn As Short = 64
   Public Const TheTransFromDateEn As Short = 65
   Public Const TheTransToDateEn As Short = 66
   Public Const TheTransMaxEn As Short = 66

   ''' <summary>
   ''' Initialized to empty strings, unlike the DB name fields above, so reading them before
   ''' assignment gives "" rather than Nothing.
   ''' </summary>
   Public ManufID As String = ""
   Public ManufName As String = ""

   ''' <summary>
   ''' Builds all keyword arrays and returns True on success; on an error it returns False, since
   ''' RetBool is only set True after every step completes. Must run before CommFldsReplaceFun is
   ''' given any of these arrays.
   ''' </summary>
   Function CommFldsHouseKeeper() As Boolean
      Dim RetBool As Boolean

      Dim C As Integer = 0
      Dim D As Integer = 0
      Dim E As Integer = 0
      Dim TmpStr As String = ""
      Dim TmpStr2 As String = ""
      Dim TmpStr3 As String = ""

      On Error GoTo CommFldsHouseKeeper_Err

      TmpStr = "%itemfn%," &
         "%itemname%," &
         "%desc%," &
         "%qty%," &
         "%iteminventory%," &
         "%itemdefaultqty%," &
         "%price%"
      ' Split keeps entries as written and yields UBound 6 for these seven keywords.
      CommFldsItemKWsAR = Split(TmpStr, ",")
      C = UBound(CommFldsItemKWsAR)


      ' The final entry keeps its trailing comma on purpose: without it, %translines% and %itemfn%
      ' would join into one element and the split would yield 66 entries instead of 67.
      TmpStr = "%trnstype%," &
               "%custname%," &
               "%fname%," &
               "%lname%," &
               "%mname%," &
               "%company%," &
               "%clientid%," &
               "%transfunction%," &
               "%refno%," &
               "%trnDate%," &
               "%duedate%," &
               "%terms%," &
               "%shipmethod%," &
               "%fob%," &
               "%trnsrep%," &
               "%po%," &
               "%trnstatus%," &
               "%discpc%," &
               "%class%," &
               "%memo%," &
               "%trnsnotes%," &
               "%tax1code%," &
               "%tax1pc%," &
               "%tax2code%," &
               "%tax2pc%," &
               "%amt%," &
               "%amttax%," &
               "%amtpaid%," &
               "%payingrefno%," &
               "%paymethod%," &
               "%baddr1%," &
               "%baddr2%," &
               "%baddr3%," &
               "%baddr4%," &
               "%bcity%," &
               "%bstate%," &
               "%bzip%," &
               "%bcountry%," &
               "%bcounty%," &
               "%saddr1%," &
               "%saddr2%," &
               "%saddr3%," &
               "%saddr4%," &
               "%scity%," &
               "%sstate%," &
               "%szip%," &
               "%scountry%," &
               "%scounty%," &
               "%recurringid%," &
               "%translines%,"
      TmpStr += "%itemfn%," &
                "%itemname%," &
                "%desc%," &
                "%qty%," &
                "%price%," &
                "%cost%," &
                "%servicedate%," &
                "%lineclass%," &
                "%itemtax1code%," &
                "%itemtax1pc%," &
                "%itemtax2code%," &
                "%itemtax2pc%," &
                "%FromOrderID%," &
                "%ToOrderID%," &
                "%InvoiceNo%," &
                "%FromDate%," &
                "%ToDate%"
      CommTransFldsKWsAR = Split(TmpStr, ",")
      C = UBound(CommTransFldsKWsAR)
      ' Guards the list against the index constants: TheTransMaxEn is 66 and the joined list has
      ' 67 entries, so UBound is 66; a mismatch stops under MyTesting and shows a message, then
      ' carries on.
      If TheTransMaxEn <> UBound(CommTransFldsKWsAR) Then
         If MyTesting Then Stop
         MsgBox("Comm Trans Flds KWsAR Kws AR incorrect")
      End If
      ' The loop is bounded by the constant rather than the array, so it relies on the counts
      ' agreeing as checked above.
      For C = 0 To TheTransMaxEn
         CommTransFldsKWsAR(C) = Trim(CommTransFldsKWsAR(C))
      Next '                   'ignore this line

      TmpStr2 = "%custname%," &
               "%fname%," &
               "%lname%," &
               "%mname%," &
               "%phone%," &
               "%phone2%," &
               "%phonem%," &
               "%phonepager%," &
               "%fax%," &
               "%accntno%," &
               "%baddr1%," &
               "%baddr2%," &
               "%baddr3%," &
               "%baddr4%," &
               "%bcity%," &
               "%bstate%," &
               "%bzip%," &
               "%bcountry%," &
               "%bcounty%," &
               "%saddr1%," &
               "%saddr2%," &
               "%saddr3%," &
               "%saddr4%," &
               "%scity%," &
               "%sstate%," &
               "%szip%," &
               "%scountry%," &
               "%scounty%," &
               "%company%," &
               "%email%," &
               "%custnotes%," &
               "%pswd%," &
               "%user%," &
               "%contact%," &
               "%contact2%," &
               "%rep%," &
               "%custtaxcode%"
      CommFldsKWsAR = Split(TmpStr2, ",")
      C = UBound(CommFldsKWsAR)
      ' Same guard for customers: 37 keywords give UBound 36, equal to TheCustMaxEn.
      If TheCustMaxEn <> UBound(CommFldsKWsAR) Then
         If MyTesting Then Stop
         MsgBox("CommFlds Kws AR incorrect")
      End If
      For C = 0 To TheCustMaxEn
         CommFldsKWsAR(C) = Trim(CommFldsKWsAR(C))
      Next '                    'ignore this line


      TheTransFldsLinesARNdx = 0
      ' Sized with an upper bound of 0 plus TheHdrStatusEn, i.e. 10, giving 11 empty slots.
      ReDim TheTransFldsLinesArrayAR(TheTransFldsLinesARNdx + TheHdrStatusEn)
      ' Header keywords come from the TheHdrCon constant rather than an inline list, and are not
      ' trimmed.
      TheHdrKWSAR = Split(TheHdrCon, ",")
      TheHdrNdx = UBound(TheHdrKWSAR)
      If TheHdrMaxEn <> UBound(TheHdrKWSAR) Then
         If MyTesting Then Stop
         MsgBox("CommFlds Kws AR incorrect")
      End If
      ' Upper bound 12 gives 13 empty slots, one per header keyword, ready to be filled by index.
      ReDim TheHdrFldsAR(TheHdrMaxEn)

      RetBool = True
      Return RetBool

' Error handler: records the error number and text and builds Msg from them.
CommFldsHouseKeeper_Err: '<vbFile ="CommonFields.vb"             '
      Ern = Err.Number                '                'ignore this line
      Erd = Err.Description
      Msg = "Comm Flds House Keeper Err=" & Ern & " " & Erd
      ' Both statements belong to the single-line If: under MyTesting it breaks into the debugger
      ' and then Resume retries the failing statement; otherwise execution falls through to
      ' logging.
      If MyTesting Then Stop : Resume
      fnDebug(Msg, 5, False, True, True, False) '                    'ignore this line
      ' RetBool is still False here, so callers see failure.
      Return RetBool '           'ignore this line
   End Function '</div id="Online2011.Jul.21.CommFldsHouseKeeper">

   ''' <summary>
   ''' Substitutes each pFldsAR(C) for pKWAR(C) in pS for C from pStart to the end index, optionally
   ''' running each value through the two conversion helpers first. A pEnd below 0 (default -3)
   ''' means use UBound(pKWAR); pFldsAR must have at least as many slots. Example with all three
   ''' flags False: pS "Dear %fname% %lname%", CommFldsKWsAR, and values "Ann" at 1 and "Lee" at 2
   ''' give "Dear Ann Lee".
   ''' </summary>
   Function CommFldsReplaceFun(ByVal pS As String, ByVal pKWAR() As String, ByVal pFldsAR() As String, _
                        Optional ByVal pStart As Integer = 0, Optional ByVal pEnd As Integer = _
                        -3, Optional ByVal pDoReplaceAll As Boolean = True, _
                        Optional ByVal pDoReplacePgm As Boolean = True, _
                        Optional ByVal pDoReplaceHTML As Boolean = True) As String '<div id="OnLINE2011.Jul.28.CommFldsReplaceFun">
      Dim RetStr As String

      Dim C As Integer = 0
      Dim D As Integer = 0
      Dim E As Integer = 0
      Dim TmpStr As String = ""
      Dim TmpStr2 As String = ""
      Dim TmpStr3 As String = ""
      On Error GoTo CommFldsReplaceFun_Err

      Dim A As Integer = UBound(pKWAR)
      ' Any pEnd of 0 or more overrides the keyword array's length, allowing a subrange such as
      ' the header-only transaction fields.
      If pEnd > -1 Then A = pEnd
      TmpStr = pS
      ' Keywords are replaced in index order on the running result, so a value inserted earlier
      ' that itself contains a later keyword also gets replaced, e.g. a name value holding %fname%
      ' would be filled on the later pass.
      For C = pStart To A
         TmpStr2 = pFldsAR(C)
         ' pDoReplaceAll defaults to True and overrides both specific flags; to skip a conversion,
         ' pDoReplaceAll and that flag must both be False.
         If pDoReplaceAll Or pDoReplaceHTML Then TmpStr2 = ReplaceHTMLChars2Norm(TmpStr2, False, "!")
         If pDoReplaceAll Or pDoReplacePgm Then TmpStr2 = ReplacePgmCharsHTM2Norm(TmpStr2, False, "!")

         TmpStr3 = pKWAR(C) '        'ignore this line
         ' Replace changes every occurrence, so a keyword used twice in the template is filled
         ' twice.
         TmpStr = Replace(TmpStr, TmpStr3, TmpStr2)
         D = InStr(TmpStr, "<web:>")
         If D > 0 Then
            C = C
         End If
      Next
      Return TmpStr

' On error, TmpStr holds the template with only the keywords before the failing index replaced;
' outside testing that partial result is returned after logging.
CommFldsReplaceFun_Err: '<vbFile ="CommonFields.vb"             '
      Ern = Err.Number '                  'ignore this line
      Erd = Err.Description
      Msg = "Comm Flds Replace Fun Err=" & Ern & " " & Erd
      ' Under MyTesting the handler stops in the debugger and then returns RetStr, which no path
      ' assigns, so the caller gets Nothing.
      If MyTesting Then Stop : Return RetStr : Resume
      fnDebug(Msg, 5, False, True, True, False) '                     'ignore this line
      Return TmpStr

   End Function '</div id="OnLINE2011.Jul.28.CommFldsReplaceFun">

End Module
