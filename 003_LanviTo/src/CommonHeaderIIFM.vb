''' <summary>
''' Maps the column headings of IIF-style header rows to fixed field indices, so that data rows can
''' find each field by its column position. CommonHeaderHouseKeeperIIF must run first: it numbers
''' every f-field consecutively from 0, sizes the arrays and, through AddNames, records each field's
''' uppercase heading in IIFNamesAR. DoCommonHdr then handles a header row such as "!TRNS":
''' FillNameNdxAR fills sNdxAR with the column of each recognised heading, and the result is filed
''' under the tag in HdrsAR and HdrNamesAR. For a later data row, GetDynaNdxAR looks up its tag and
''' makes that stored map current in sNdxAR and xNdxAR, keeping the TRNS map in tNdxAR. The row
''' being processed is shared through Flds and iFlds, which these routines read and which
''' DoCommonHdr uppercases in place.
''' </summary>
Module CommonHeaderIIFM
    ''' <summary>
    ''' Holds one column map for each header tag seen, stored as Object. Slot i pairs with
    ''' HdrNamesAR(i). Each map is an Integer array indexed by field index that gives that field's
    ''' column number in the header row.
    ''' </summary>
    Public HdrsAR() As Object
    ''' <summary>
    ''' Holds header tags without their leading character, uppercased, e.g. "TRNS" for a "!TRNS"
    ''' row. Only slots 0 to HdrNdx - 1 are in use.
    ''' </summary>
    Public HdrNamesAR() As String
    ''' <summary>
    ''' Counts the header tags registered, so it is also the next free slot in HdrsAR and
    ''' HdrNamesAR.
    ''' </summary>
    Public HdrNdx As Integer
    ''' <summary>
    ''' Highest field index given a name by AddName. FillNameNdxAR searches IIFNamesAR from 0 up to
    ''' this value. With the assignments below it ends at 172, the index of fMPN.
    ''' </summary>
    Public NameNdx As Integer
    ''' <summary>
    ''' Each f-prefixed Integer holds a field index fixed by CommonHeaderHouseKeeperIIF. The column
    ''' of a field in the current header is sNdxAR(fField).
    ''' </summary>
    Public fbPostalCode As Integer
    Public fbCity As Integer
    Public fbState As Integer
    Public fbCountry As Integer
    Public fsPostalCode As Integer
    Public fsCity As Integer
    Public fsState As Integer
    Public fsCountry As Integer


    ''' <summary>
    ''' Column map being built or in use: sNdxAR(fieldIndex) is that field's column number in the
    ''' current header row. The value -1 (set by AddNames) or -7 (set by Resetflds) means the slot
    ''' has not been written since the array was filled.
    ''' </summary>
    Public sNdxAR() As Integer
    ''' <summary>
    ''' Maps each field index to its uppercase heading name, as filled by AddName.
    ''' </summary>
    Public IIFNamesAR() As String
    ''' <summary>
    ''' Map for TRNS rows, taken by reference in GetDynaNdxAR whenever a data row's tag is TRNS.
    ''' </summary>
    Public tNdxAR() As Integer
    Public TrnsFlds() As String
    Public TrnsHdrAR() As String


    Public HdrFlds() As String
    ''' <summary>
    ''' Current column map. After DoCommonHdr or GetDynaNdxAR it refers to the same array as sNdxAR.
    ''' </summary>
    Public xNdxAR() As Integer


    ''' <summary>
    ''' Slot in HdrsAR of the header now in use. The negative values -11 and -83 are set at startup
    ''' and on entry to DoCommonHdr, and they stay if no header slot is chosen.
    ''' </summary>
    Public thisHdrNdx As Integer
    Public fLName As Integer
    Public fFName As Integer
    Public fMName As Integer

    Public fASSETDESC As Integer
    Public fACCUMDEPR As Integer
    Public fACCNT As Integer
    Public fASSETACCNT As Integer
    Public fASSETNUM As Integer
    Public fBADDR4 As Integer
    Public fBADDR2 As Integer
    Public fBADDR1 As Integer
    Public fBADDR3 As Integer
    Public fBADDR5 As Integer
    Public fCOSTBASIS As Integer
    Public fCONT2 As Integer
    Public fCOMPANYNAME As Integer
    Public fCOGSACCNT As Integer
    Public fCONT1 As Integer
    Public fCOST As Integer
    Public fCTYPE As Integer
    Public fCUSTFLD15 As Integer
    Public fCUSTFLD13 As Integer
    Public fCUSTFLD11 As Integer
    Public fCUSTFLD1 As Integer
    Public fCUSTFLD10 As Integer
    Public fCUSTFLD12 As Integer
    Public fCUSTFLD14 As Integer
    Public fCUSTFLD2 As Integer
    Public fCUSTFLD8 As Integer
    Public fCUSTFLD6 As Integer
    Public fCUSTFLD4 As Integer
    Public fCUSTFLD3 As Integer
    Public fCUSTFLD5 As Integer
    Public fCUSTFLD7 As Integer
    Public fCUSTFLD9 As Integer
    Public fFIRSTNAME As Integer
    Public fEXTRA As Integer
    Public fDESC As Integer
    Public fDELCOUNT As Integer
    Public fDEP_TYPE As Integer
    Public fEMAIL As Integer
    Public fFAXNUM As Integer
    Public fHIDDEN As Integer
    Public fJOBSTATUS As Integer
    Public fJOBPROJEND As Integer
    Public fJOBDESC As Integer
    Public fISNEW As Integer
    Public fINVITEMTYPE As Integer
    Public fISPASSEDTHRU As Integer
    Public fJOBEND As Integer
    Public fJOBSTART As Integer
    Public fJOBTYPE As Integer
    Public fNOTEPAD As Integer
    Public fNAME As Integer
    Public fLOCATION As Integer
    Public fLASTNAME As Integer
    Public fLIMIT As Integer

    Public fMIDINIT As Integer
    Public fNOTE As Integer
    Public fNOTES As Integer
    Public fPRICELEVEL As Integer
    Public fPREFVEND As Integer
    Public fPHONE2 As Integer
    Public fPAYMETH As Integer
    Public fPHONE1 As Integer
    Public fPONum As Integer
    Public fPRICE As Integer
    Public fPURCHASEDATE As Integer
    Public fREP As Integer
    Public fREFNUM As Integer
    Public fQNTY As Integer
    Public fPURCHASEDESC As Integer
    Public fQNTYVAL As Integer
    Public fREORDERPOINT As Integer
    Public fRESALENUM As Integer
    Public fSADDR4 As Integer
    Public fSADDR2 As Integer
    Public fSADDR1 As Integer
    Public fSADDR3 As Integer
    Public fSADDR5 As Integer
    Public fSALESTAXCODE As Integer
    Public fSALEDATE As Integer
    Public fSALEEXPENSE As Integer
    Public fSALUTATION As Integer
    Public fTIMESTAMP As Integer
    Public fTAXVEND As Integer
    Public fTAXDIST As Integer
    Public fSERIALNUM As Integer
    Public fTAXABLE As Integer
    Public fTAXITEM As Integer
    Public fTERMS As Integer
    Public fUNRECBASIS As Integer

    Public fOther3 As Integer
    Public fOther1 As Integer
    Public fCLEAR As Integer
    Public fDATE As Integer
    Public fVENDOR As Integer
    Public fUSEID As Integer
    Public fWARRANTY As Integer
    Public fDOCNUM As Integer
    Public fOther As Integer
    Public fOther2 As Integer
    Public fEndNum As Integer
    Public fMEMO As Integer
    Public fTRNSTYPE As Integer
    Public fAMOUNT As Integer
    Public fTOPRINT As Integer
    Public fADDR4 As Integer
    Public fADDR2 As Integer
    Public fADDR1 As Integer
    Public fADDR3 As Integer
    Public fADDR5 As Integer
    Public fDUEDATE As Integer
    Public fPAID As Integer
    Public fInvItem As Integer
    Public fINVMEMO As Integer
    Public fFOB As Integer
    Public fSHIPVIA As Integer
    Public fSHIPDATE As Integer
    Public fINVTITLE As Integer
    Public fNAMEISTAXABLE As Integer
    Public fREIMEXP As Integer
    Public fFunction As Integer
    Public fPTInput As Integer
    Public fClass As Integer
    Public fSCD As Integer
    Public fOBAmount As Integer
    Public fACCNTTYPE As Integer
    Public fACCNUM As Integer
    Public fBANKNUM As Integer
    Public fTemplate As Integer
    Public fCLosed As Integer
    Public fNewName As Integer
    Public fValue As Integer
    Public fTRNSID As Integer

    Public f1099 As Integer
    Public fVType As Integer
    Public fWKPAPERREF As Integer
    Public fPrintAS As Integer
    Public fTaxID As Integer
    Public fDepType As Integer
    Public fSPLid As Integer
    Public fOBDate As Integer
    Public fCCPostalCode As Integer
    Public fCCName As Integer
    Public fCC As Integer
    Public fCCDATE As Integer
    Public fCCAddr As Integer
    Public fCCCompanyName As Integer
    Public fCheckNum As Integer
    Public fMarkUP As Integer
    Public fLABEL As Integer
    Public fINDEX As Integer
    Public fINUSE As Integer
    Public fCUSTOMER As Integer
    Public fEMPLOYEE As Integer
    Public fUseCurrency As Integer
    Public fREIMBEXP As Integer
    Public fVALADJ As Integer
    Public fServiceDate As Integer
    Public fNameCurrency As Integer
    Public fTaxCode As Integer
    Public fUseTax As Integer
    Public fListID As Integer
    Public fMPN As Integer
    ''' <summary>
    ''' Must run before the other routines: it sizes the per-field arrays to 201 slots (0 to 200),
    ''' clears the header table, numbers every field and then registers the names through AddNames.
    ''' </summary>
    Public Sub CommonHeaderHouseKeeperIIF()
        On Error GoTo L0
        ReDim sNdxAR(200)
        ReDim tNdxAR(200)
        ReDim IIFNamesAR(200)

        ' Starts the header table empty with 11 slots; DoCommonHdr grows it in steps of ten.
        HdrNdx = 0
        ReDim HdrsAR(HdrNdx + 10)
        ReDim HdrNamesAR(HdrNdx + 10)

        thisHdrNdx = -11
        'IIF 5.0
        'ACCNT|ACCUMDEPR|ASSETACCNT|ASSETDESC|ASSETNUM|BADDR1|BADDR2|BADDR3|BADDR4|BADDR5|BCITY|BSTATE|BPOSTALCODE|BCOUNTRY|COGSACCNT|COMPANYNAME|CONT1|CONT2|COST|COSTBASIS|CTYPE|CUSTFLD1|CUSTFLD10|CUSTFLD11|CUSTFLD12|CUSTFLD13|CUSTFLD14|CUSTFLD15
        '|CUSTFLD2|CUSTFLD3|CUSTFLD4|CUSTFLD5|CUSTFLD6|CUSTFLD7|CUSTFLD8|CUSTFLD9|DELCOUNT|DEP_TYPE|DESC|EMAIL|EXTRA|FAXNUM|FIRSTNAME|HIDDEN|INVITEMTYPE|ISNEW|ISPASSEDTHRU|JOBDESC|JOBEND|JOBPROJEND|JOBSTART|JOBSTATUS|JOBTYPE
        '|LASTNAME|LIMIT|LOCATION|MIDINIT|NAME|FNAME|LNAME|MNAME|NOTE|NOTEPAD|NOTES|PAYMETH|PHONE1|PHONE2|PONUM|PREFVEND|PRICE|PRICELEVEL|PURCHASEDATE|PURCHASEDESC|QNTY|QNTYVAL|REFNUM|REORDERPOINT|REP|RESALENUM
        '|SADDR1|SADDR2|SADDR3|SADDR4|SADDR5|SALEDATE|SALEEXPENSE|SALESTAXCODE|SALUTATION|SERIALNUM|TAXABLE|TAXDIST|TAXITEM|TAXVEND|TERMS|TIMESTAMP|UNRECBASIS|USEID|VENDOR|WARRANTY

        'TRNS|DATE|TRNSTYPE|AMOUNT|CLEAR|OTHER|OTHER1|OTHER2|OTHER3|DOCNUM|MEMO|TOPRINT

        'SPL|DATE|TRNSTYPE|DOCNUM|NAME|AMOUNT|ADDR1|ADDR2|ADDR3|ADDR4|ADDR5|DUEDATE|TERMS|PAID|INVITEM|INVMEMO|FOB|SHIPVIA|SHIPDATE|INVTITLE|REIMEXP
        'ACCNT|NAME|ACCNTTYPE|OBAMOUNT|ACCNUM|SCD|BANKNUM|CLASS|TEMPLATE|CLosed

        'BPOSTALCODE, BCITY, BSTATE, SPOSTALCODE, SCITY, SSTATE
        'TOPRINT
        fACCNT = 0
        ' Each index is the previous one plus one, so inserting or moving a line renumbers every
        ' field after it. This order, not the order of the AddName calls, fixes the numbers, e.g.
        ' fBADDR1 is 5 and fBADDR5 is 9. Every index must stay below 201 to fit sNdxAR and
        ' IIFNamesAR.
        fACCUMDEPR = fACCNT + 1
        fASSETACCNT = fACCUMDEPR + 1
        fASSETDESC = fASSETACCNT + 1
        fASSETNUM = fASSETDESC + 1
        fBADDR1 = fASSETNUM + 1
        fBADDR2 = fBADDR1 + 1
        fBADDR3 = fBADDR2 + 1
        fBADDR4 = fBADDR3 + 1
        fBADDR5 = fBADDR4 + 1

        ' The B and S city, state, postal code and country fields take indices 10 to 17, so
        ' fCOGSACCNT lands on 18.
        fbCity = fBADDR5 + 1
        fbState = fbCity + 1
        fbPostalCode = fbState + 1
        fbCountry = fbPostalCode + 1

        fsCity = fbCountry + 1
        fsState = fsCity + 1
        fsPostalCode = fsState + 1
        fsCountry = fsPostalCode + 1

        fCOGSACCNT = fsCountry + 1
        fCOMPANYNAME = fCOGSACCNT + 1
        fCONT1 = fCOMPANYNAME + 1
        fCONT2 = fCONT1 + 1
        fCOST = fCONT2 + 1
        fCOSTBASIS = fCOST + 1
        fCTYPE = fCOSTBASIS + 1
        fCUSTFLD1 = fCTYPE + 1
        fCUSTFLD2 = fCUSTFLD1 + 1
        fCUSTFLD3 = fCUSTFLD2 + 1
        fCUSTFLD4 = fCUSTFLD3 + 1
        fCUSTFLD5 = fCUSTFLD4 + 1
        fCUSTFLD6 = fCUSTFLD5 + 1
        fCUSTFLD7 = fCUSTFLD6 + 1
        fCUSTFLD8 = fCUSTFLD7 + 1
        fCUSTFLD9 = fCUSTFLD8 + 1
        fCUSTFLD10 = fCUSTFLD9 + 1
        fCUSTFLD11 = fCUSTFLD10 + 1
        fCUSTFLD12 = fCUSTFLD11 + 1
        fCUSTFLD13 = fCUSTFLD12 + 1
        fCUSTFLD14 = fCUSTFLD13 + 1
        fCUSTFLD15 = fCUSTFLD14 + 1
        fDELCOUNT = fCUSTFLD15 + 1
        fDEP_TYPE = fDELCOUNT + 1
        fDESC = fDEP_TYPE + 1
        fEMAIL = fDESC + 1
        fEXTRA = fEMAIL + 1
        fFAXNUM = fEXTRA + 1
        fFIRSTNAME = fFAXNUM + 1
        fHIDDEN = fFIRSTNAME + 1
        fINVITEMTYPE = fHIDDEN + 1
        fISNEW = fINVITEMTYPE + 1
        fISPASSEDTHRU = fISNEW + 1
        fJOBDESC = fISPASSEDTHRU + 1
        fJOBEND = fJOBDESC + 1
        fJOBPROJEND = fJOBEND + 1
        fJOBSTART = fJOBPROJEND + 1
        fJOBSTATUS = fJOBSTART + 1
        fJOBTYPE = fJOBSTATUS + 1
        fLASTNAME = fJOBTYPE + 1
        fLIMIT = fLASTNAME + 1
        fLOCATION = fLIMIT + 1
        fMIDINIT = fLOCATION + 1
        fNAME = fMIDINIT + 1
        fFName = fNAME + 1
        fLName = fFName + 1
        fMName = fLName + 1
        fNOTE = fMName + 1
        fNOTEPAD = fNOTE + 1
        fNOTES = fNOTEPAD + 1
        fPAYMETH = fNOTES + 1
        fPHONE1 = fPAYMETH + 1
        fPHONE2 = fPHONE1 + 1
        fPONum = fPHONE2 + 1
        fPREFVEND = fPONum + 1
        fPRICE = fPREFVEND + 1
        fPRICELEVEL = fPRICE + 1
        fPURCHASEDATE = fPRICELEVEL + 1
        fPURCHASEDESC = fPURCHASEDATE + 1
        fQNTY = fPURCHASEDESC + 1
        fQNTYVAL = fQNTY + 1
        fREFNUM = fQNTYVAL + 1
        fREORDERPOINT = fREFNUM + 1
        fREP = fREORDERPOINT + 1
        fRESALENUM = fREP + 1
        fSADDR1 = fRESALENUM + 1
        fSADDR2 = fSADDR1 + 1
        fSADDR3 = fSADDR2 + 1
        fSADDR4 = fSADDR3 + 1
        fSADDR5 = fSADDR4 + 1
        fSALEDATE = fSADDR5 + 1
        fSALEEXPENSE = fSALEDATE + 1
        fSALESTAXCODE = fSALEEXPENSE + 1
        fSALUTATION = fSALESTAXCODE + 1
        fSERIALNUM = fSALUTATION + 1
        fTAXABLE = fSERIALNUM + 1
        fTAXDIST = fTAXABLE + 1
        fTAXITEM = fTAXDIST + 1
        fTAXVEND = fTAXITEM + 1
        fTERMS = fTAXVEND + 1
        fTIMESTAMP = fTERMS + 1
        fUNRECBASIS = fTIMESTAMP + 1
        fUSEID = fUNRECBASIS + 1
        fVENDOR = fUSEID + 1
        fWARRANTY = fVENDOR + 1


        ' These fields continue after fWARRANTY (102), so fDATE is 103 and fTOPRINT is 113.
        fDATE = fWARRANTY + 1
        fTRNSTYPE = fDATE + 1
        fAMOUNT = fTRNSTYPE + 1
        fCLEAR = fAMOUNT + 1
        fOther = fCLEAR + 1
        fOther1 = fOther + 1
        fOther2 = fOther1 + 1
        fOther3 = fOther2 + 1
        fDOCNUM = fOther3 + 1
        fMEMO = fDOCNUM + 1
        fTOPRINT = fMEMO + 1

        'spl 
        fADDR1 = fTOPRINT + 1
        fADDR2 = fADDR1 + 1
        fADDR3 = fADDR2 + 1
        fADDR4 = fADDR3 + 1
        fADDR5 = fADDR4 + 1
        fDUEDATE = fADDR5 + 1
        fPAID = fDUEDATE + 1
        fSHIPVIA = fPAID + 1
        fSHIPDATE = fSHIPVIA + 1
        fFOB = fSHIPDATE + 1
        fINVTITLE = fFOB + 1
        fINVMEMO = fINVTITLE + 1
        fNAMEISTAXABLE = fINVMEMO + 1
        fInvItem = fNAMEISTAXABLE + 1
        fREIMEXP = fInvItem + 1


        fACCNTTYPE = fREIMEXP + 1
        fOBAmount = fACCNTTYPE + 1
        fACCNUM = fOBAmount + 1
        fSCD = fACCNUM + 1
        fBANKNUM = fSCD + 1
        fClass = fBANKNUM + 1
        fTemplate = fClass + 1
        fCLosed = fTemplate + 1
        fPTInput = fCLosed + 1
        fWKPAPERREF = fPTInput + 1
        fPrintAS = fWKPAPERREF + 1
        fVType = fPrintAS + 1
        fTaxID = fVType + 1
        f1099 = fTaxID + 1
        fDepType = f1099 + 1
        fTRNSID = fDepType + 1
        fSPLid = fTRNSID + 1
        fValue = fSPLid + 1
        fFunction = fValue + 1
        fNewName = fFunction + 1

        fINDEX = fNewName + 1
        fLABEL = fINDEX + 1
        fINUSE = fLABEL + 1
        fCUSTOMER = fINUSE + 1
        fEMPLOYEE = fCUSTOMER + 1
        fVALADJ = fEMPLOYEE + 1
        fREIMBEXP = fVALADJ + 1
        fServiceDate = fREIMBEXP + 1
        fUseCurrency = fServiceDate + 1
        fNameCurrency = fUseCurrency + 1
        fUseTax = fNameCurrency + 1
        fTaxCode = fUseTax + 1
        fOBDate = fTaxCode + 1

        ' fEndNum is 162 but is not the last index: the ten fields from fCC to fMPN follow it and
        ' reach 172.
        fEndNum = fOBDate + 1

        fCC = fEndNum + 1
        fCCDATE = fCC + 1
        fCCName = fCCDATE + 1
        fCCAddr = fCCName + 1
        fCCPostalCode = fCCAddr + 1
        fCCCompanyName = fCCPostalCode + 1
        fCheckNum = fCCCompanyName + 1

        fMarkUP = fCheckNum + 1

        fListID = fMarkUP + 1

        fMPN = fListID + 1

        ' Flds is sized from fEndNum, giving 167 slots (0 to 166). It holds one row's values by
        ' column position, not by field index.
        ReDim Flds(fEndNum + 4)

        ReDim TrnsFlds(fEndNum + 4)
        Dim rslt(fEndNum + 4)
        ' AddNames must follow the numbering, because it stores each name at the index just
        ' computed.
        AddNames()
        Exit Sub
' On error the message is only built in Msg. Under MyTesting, Stop breaks into the debugger and
' Resume retries the failing statement; otherwise the routine simply ends.
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Common Header House Keeper IIF Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
    End Sub

    ''' <summary>
    ''' Marks every slot of sNdxAR as -1, then records each field's heading name at that field's
    ''' index. Each name goes to its own slot, so the call order does not change the result. NameNdx
    ''' ends at the largest index given.
    ''' </summary>
    Private Sub AddNames()
        On Error GoTo L0
        Dim i As Integer
        For i = 0 To UBound(sNdxAR)
            sNdxAR(i) = -1

        Next i

        AddName("ACCNT", fACCNT)
        AddName("ACCUMDEPR", fACCUMDEPR)
        AddName("ASSETACCNT", fASSETACCNT)
        AddName("ASSETDESC", fASSETDESC)
        AddName("ASSETNUM", fASSETNUM)

        AddName("BADDR1", fBADDR1)
        AddName("BADDR2", fBADDR2)
        AddName("BADDR3", fBADDR3)
        AddName("BADDR4", fBADDR4)
        AddName("BADDR5", fBADDR5)

        AddName("BCITY", fbCity)
        AddName("BSTATE", fbState)
        AddName("BPOSTALCODE", fbPostalCode)
        AddName("BCOUNTRY", fbCountry)

        AddName("SCITY", fsCity)
        AddName("SSTATE", fsState)
        AddName("SPOSTALCODE", fsPostalCode)
        AddName("SCOUNTRY", fsCountry)

        AddName("COGSACCNT", fCOGSACCNT)
        AddName("COMPANYNAME", fCOMPANYNAME)
        AddName("CONT1", fCONT1)
        AddName("CONT2", fCONT2)
        AddName("COST", fCOST)
        AddName("COSTBASIS", fCOSTBASIS)
        AddName("CTYPE", fCTYPE)
        AddName("CUSTFLD1", fCUSTFLD1)
        AddName("CUSTFLD10", fCUSTFLD10)
        AddName("CUSTFLD11", fCUSTFLD11)
        AddName("CUSTFLD12", fCUSTFLD12)
        AddName("CUSTFLD13", fCUSTFLD13)
        AddName("CUSTFLD14", fCUSTFLD14)
        AddName("CUSTFLD15", fCUSTFLD15)
        AddName("CUSTFLD2", fCUSTFLD2)
        AddName("CUSTFLD3", fCUSTFLD3)
        AddName("CUSTFLD4", fCUSTFLD4)
        AddName("CUSTFLD5", fCUSTFLD5)
        AddName("CUSTFLD6", fCUSTFLD6)
        AddName("CUSTFLD7", fCUSTFLD7)
        AddName("CUSTFLD8", fCUSTFLD8)
        AddName("CUSTFLD9", fCUSTFLD9)
        AddName("DELCOUNT", fDELCOUNT)
        ' The stored name keeps its underscore, but FillNameNdxAR strips underscores from
        ' headings. A DEP_TYPE heading is therefore compared as DEPTYPE and lands on fDepType
        ' (143), not on this index (41).
        AddName("DEP_TYPE", fDEP_TYPE)
        AddName("DESC", fDESC)
        AddName("EMAIL", fEMAIL)
        AddName("EXTRA", fEXTRA)
        AddName("FAXNUM", fFAXNUM)
        AddName("FIRSTNAME", fFIRSTNAME)
        AddName("HIDDEN", fHIDDEN)
        AddName("INVITEMTYPE", fINVITEMTYPE)
        AddName("ISNEW", fISNEW)
        AddName("ISPASSEDTHRU", fISPASSEDTHRU)
        AddName("JOBDESC", fJOBDESC)
        AddName("JOBEND", fJOBEND)
        AddName("JOBPROJEND", fJOBPROJEND)
        AddName("JOBSTART", fJOBSTART)
        AddName("JOBSTATUS", fJOBSTATUS)
        AddName("JOBTYPE", fJOBTYPE)
        AddName("LASTNAME", fLASTNAME)
        AddName("LIMIT", fLIMIT)
        AddName("LOCATION", fLOCATION)
        AddName("MIDINIT", fMIDINIT)
        AddName("NAME", fNAME)
        AddName("FNAME", fFName)
        AddName("LNAME", fLName)
        AddName("MNAME", fMName)
        AddName("NOTE" _
                , fNOTE)

        AddName("NOTEPAD", fNOTEPAD)
        AddName("NOTES", fNOTES)
        AddName("PAYMETH", fPAYMETH)
        AddName("PHONE1", fPHONE1)
        AddName("PHONE2", fPHONE2)
        AddName("PONUM", fPONum)
        AddName("PREFVEND", fPREFVEND)
        AddName("PRICE", fPRICE)
        AddName("PRICELEVEL", fPRICELEVEL)
        AddName("PURCHASEDATE", fPURCHASEDATE)
        AddName("PURCHASEDESC", fPURCHASEDESC)
        AddName("QNTY", fQNTY)
        AddName("QNTYVAL", fQNTYVAL)
        AddName("REFNUM", fREFNUM)
        AddName("REORDERPOINT", fREORDERPOINT)
        AddName("REP", fREP)
        AddName("RESALENUM", fRESALENUM)
        AddName("SADDR1", fSADDR1)
        AddName("SADDR2", fSADDR2)
        AddName("SADDR3", fSADDR3)
        AddName("SADDR4", fSADDR4)
        AddName("SADDR5", fSADDR5)
        AddName("SALEDATE", fSALEDATE)
        AddName("SALEEXPENSE", fSALEEXPENSE)
        AddName("SALESTAXCODE", fSALESTAXCODE)
        AddName("SALUTATION", fSALUTATION)
        AddName("SERIALNUM", fSERIALNUM)
        AddName("TAXABLE", fTAXABLE)
        AddName("TAXDIST", fTAXDIST)
        AddName("TAXITEM", fTAXITEM)
        AddName("TAXVEND", fTAXVEND)
        AddName("TERMS", fTERMS)
        AddName("TIMESTAMP", fTIMESTAMP)
        AddName("UNRECBASIS", fUNRECBASIS)
        AddName("USEID", fUSEID)
        AddName("VENDOR", fVENDOR)
        AddName("WARRANTY", fWARRANTY)


        ' All header tags share this one name table, so a DATE heading maps to fDATE (103) whether
        ' it appears in a TRNS row or an SPL row.
        AddName("DATE", fDATE)

        'trns
        AddName("TRNSTYPE", fTRNSTYPE)
        AddName("DOCNUM", fDOCNUM)
        AddName("AMOUNT", fAMOUNT)
        AddName("CLEAR", fCLEAR)
        AddName("OTHER", fOther)
        AddName("OTHER1", fOther1)
        AddName("OTHER2", fOther2)
        AddName("OTHER3", fOther3)
        AddName("MEMO", fMEMO)
        AddName("TOPRINT", fTOPRINT)

        'spl 
        AddName("ADDR1", fADDR1)
        AddName("ADDR2", fADDR2)
        AddName("ADDR3", fADDR3)
        AddName("ADDR4", fADDR4)
        AddName("ADDR5", fADDR5)
        AddName("DUEDATE", fDUEDATE)
        AddName("PAID", fPAID)
        AddName("SHIPVIA", fSHIPVIA)
        AddName("SHIPDATE", fSHIPDATE)
        AddName("FOB", fFOB)
        AddName("INVTITLE", fINVTITLE)
        AddName("INVMEMO", fINVMEMO)
        AddName("NAMEISTAXABLE", fNAMEISTAXABLE)
        AddName("INVITEM", fInvItem)
        AddName("REIMEXP", fREIMEXP)

        AddName("ACCNTTYPE", fACCNTTYPE)
        AddName("OBAMOUNT", fOBAmount)
        AddName("ACCNUM", fACCNUM)
        AddName("SCD", fSCD)
        AddName("BANKNUM", fBANKNUM)
        AddName("CLASS", fClass)
        AddName("TEMPLATE", fTemplate)
        AddName("CLOSED", fCLosed)
        AddName("WKPAPERREF", fWKPAPERREF)
        ' Mixed-case names such as "PrintAS" are stored uppercased by AddName, so they match
        ' headings written in any case.
        AddName("PrintAS", fPrintAS)
        AddName("VType", fVType)
        AddName("TaxID", fTaxID)
        AddName("1099", f1099)
        AddName("DepType", fDepType)
        AddName("TRNSID", fTRNSID)
        AddName("SPLID", fSPLid)
        AddName("VALUE", fValue)
        AddName("Function", fFunction)
        AddName("NewName", fNewName)

        AddName("INDEX", fINDEX)
        AddName("LABEL", fLABEL)
        AddName("INUSE", fINUSE)
        AddName("CUSTOMER", fCUSTOMER)
        AddName("EMPLOYEE", fEMPLOYEE)


        AddName("VALADJ", fVALADJ)
        AddName("REIMBEXP", fREIMBEXP)
        AddName("ServiceDate", fServiceDate)
        AddName("UseCurrency", fUseCurrency)
        AddName("NameCurrency", fNameCurrency)

        AddName("UseTax", fUseTax)
        AddName("TaxCode", fTaxCode)

        AddName("OBDate", fOBDate)


        AddName("CC", fCC)
        AddName("CCDATE", fCCDATE)
        AddName("CCName", fCCName)
        AddName("CCAddr", fCCAddr)
        AddName("CCPostalCode", fCCPostalCode)
        AddName("CCCompanyName", fCCCompanyName)
        AddName("CheckNum", fCheckNum)

        AddName("MarkUp", fMarkUP)

        AddName("ListID", fListID)

        AddName("MPN", fMPN)

        ' PTINPUT is registered only under MyTesting; without it, index 137 has no name and no
        ' heading maps to fPTInput.
        If MyTesting Then
            AddName("PTINPUT", fPTInput)
        End If
        Exit Sub
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Names IIF Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
    End Sub
    ''' <summary>
    ''' Stores the uppercased name at index n and raises NameNdx to n when n is larger, so NameNdx
    ''' tracks the highest registered index whatever the call order. Both parameters are untyped, so
    ''' n arrives as Object and CInt converts it back to Integer.
    ''' </summary>
    Private Sub AddName(ByRef Nm, ByRef n)
        IIFNamesAR(n) = UCase(Nm)
        If (n >= NameNdx) Then
            NameNdx = CInt(n)
        End If
    End Sub
    ''' <summary>
    ''' For a data row, finds the header whose stored tag equals the row's uppercased Flds(0) and
    ''' makes its map current; a "TRNS" row matches the tag stored from a "!TRNS" header. Afterwards
    ''' sNdxAR, xNdxAR and HdrsAR(i) share one array. If no tag matches, sNdxAR, xNdxAR and
    ''' thisHdrNdx keep their earlier values. Returns True as an Object, and Nothing after an error.
    ''' </summary>
    Public Function GetDynaNdxAR()
        On Error GoTo L0
        Dim i As Integer
        For i = 0 To HdrNdx - 1
            If HdrNamesAR(i) = UCase(Flds(0)) Then
                sNdxAR = HdrsAR(i)
                thisHdrNdx = i
                xNdxAR = sNdxAR
                Exit For
            End If
        Next i
        ' This check runs whether or not a match was found, so if no TRNS header is stored, tNdxAR
        ' takes whatever xNdxAR held before.
        If UCase(Flds(0)) = "TRNS" Then
            tNdxAR = xNdxAR
        End If
        GetDynaNdxAR = True
        Exit Function
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Dyna Ndx AR Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
    End Function

    ''' <summary>
    ''' Handles a header row: builds its column map, then files it under the row's tag without its
    ''' leading character. If the tag was seen before, the slot is reused, so a repeated "!TRNS"
    ''' header replaces the earlier TRNS map. Returns True when done or when the row has no headings
    ''' to map, and False for a "!HDR" row or after an error.
    ''' </summary>
    Public Function DoCommonHdr() As Boolean
        On Error GoTo L1
        '4.30.10
        thisHdrNdx = -83
        ' This comparison comes before the uppercasing below, so only the exact text "!HDR" takes
        ' this early exit, which leaves the result False.
        If Flds(0) = "!HDR" Then
            Exit Function
        End If
        Dim i As Integer

        ' Uppercases the row in place, so callers see the changed Flds afterwards.
        For i = 0 To iFlds
            Flds(i) = UCase(Flds(i))
        Next i

        'For now assume all AR headers and trns and spl are all the same - if not api landmines - so could have issues with non-api input
        If iFlds > 0 Then 'exports types do not have columns with names so check length of column 0   or just 1 maybe
            ' A row with an empty column 1 is treated as having no headings: the maps are left as
            ' they are and the function still returns True.
            If Len(Flds(1)) > 0 Then
                ' FillNameNdxAR writes into the current sNdxAR, so fields whose headings are
                ' absent from this row keep the values already there.
                If Not FillNameNdxAR() Then
                    Exit Function
                End If

                Dim t As String
                ' Drops the first character, so "!TRNS" is stored as "TRNS", the form GetDynaNdxAR
                ' compares against data rows.
                t = UCase(Mid(Flds(0), 2))
                ' On a match, the jump keeps i at the existing slot. With no match, the loop
                ' leaves i equal to HdrNdx, the next free slot.
                For i = 0 To HdrNdx - 1
                    If t = HdrNamesAR(i) Then
                        GoTo L0
                    End If
                Next i
                ' Grows both tables to ten past the new slot. For example, the twelfth tag has i =
                ' 11 while UBound is 10, so both tables become 0 to 21.
                If i > UBound(HdrNamesAR) Then
                    ReDim Preserve HdrsAR(i + 10)
                    ReDim Preserve HdrNamesAR(i + 10)
                End If
                HdrNamesAR(i) = t
                HdrNdx = i + 1

L0:
                thisHdrNdx = i
                ' Stores a reference, not a copy: HdrsAR(i), sNdxAR and xNdxAR are one array until
                ' sNdxAR is given another, as Resetflds does with ReDim or GetDynaNdxAR does by
                ' assignment.
                HdrsAR(i) = sNdxAR
                xNdxAR = sNdxAR
            End If

        End If

        DoCommonHdr = True
        Exit Function
' Besides the testing break, this handler also passes Msg to fnDebug and then returns False.
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Commong Hdr Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        fnDebug(Msg, 5, False, True, True, False)
        Exit Function
    End Function

    ''' <summary>
    ''' Matches each heading in columns 1 to iFlds, uppercased and with underscores removed, against
    ''' IIFNamesAR from index 0 to NameNdx. It writes the column number into sNdxAR at the matching
    ''' field index. For example, "!TRNS,TRNSID,TRNSTYPE,DATE" sets sNdxAR(144) = 1, sNdxAR(104) = 2
    ''' and sNdxAR(103) = 3. If a heading appears twice, the later column wins. Returns False only
    ''' after an error.
    ''' </summary>
    Public Function FillNameNdxAR() As Boolean
        On Error GoTo L1
        '7/3/16 now ignoring underbars in sag columns - so leave 2016 as export format
        Dim i, j

        For j = 1 To iFlds
            For i = 0 To NameNdx
                ' The first matching index ends the search for this column. No slot of sNdxAR is
                ' cleared here, so fields missing from the row keep their older values.
                If UCase(Replace(Flds(j), "_", "")) = UCase(IIFNamesAR(i)) Then
                    sNdxAR(i) = j
                    GoTo L0
                End If
            Next i
            ' Non-empty unknown headings are reported with the record count InCntWorkingOn and
            ' then skipped; empty ones, such as from a trailing comma, pass silently.
            If Len(Flds(j)) > 0 Then '4.8.12 trailing comma
                Msg = "Unknown column heading (format 2), rec #=" & InCntWorkingOn & vbCrLf & Flds(j)
                fnDebug("Fill Name Ndx AR " & Msg, 5, False, True, True, False)
            End If
L0:
        Next j
        FillNameNdxAR = True
        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Fill Name Ndx AR Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
    End Function
    ''' <summary>
    ''' Replaces sNdxAR with a new 201-slot array filled with -7. Maps already stored in HdrsAR or
    ''' held by xNdxAR and tNdxAR stay unchanged, and the next header row starts from a map with no
    ''' column written.
    ''' </summary>
    Public Sub Resetflds()
        '12.20.11 so no conflict for tAccounts tag
        ReDim sNdxAR(200)
        Dim i As Integer
        For i = 0 To UBound(sNdxAR)
            sNdxAR(i) = -7
        Next i
    End Sub
End Module
