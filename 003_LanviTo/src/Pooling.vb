Module Pooling

    ''' <summary>
    ''' Count of loaded pools, which is also the next free slot in the pool arrays.
    ''' </summary>
    Public PoolNdx As Integer
    Public ThisPoolNdx As Integer
    Public PoolNamesAR() As String
    Public PoolCustomerAR() As String
    ''' <summary>
    ''' "Customer:Pool" when the row has a customer name, otherwise the pool name alone, e.g.
    ''' "C1:MAIN".
    ''' </summary>
    Public PoolCustomerAndPoolNmAR() As String
    Public Pool1ForALLBolAR() As Boolean
    ''' <summary>
    ''' Indexed by (category, pool), with categories 0 to 4 as listed in PoolBuildArrays. The pool
    ''' index matches PoolNamesAR.
    ''' </summary>
    Public PoolOverDblAR(,) As Double
    Public PoolInclAR(,) As Integer
    Public PoolUsageAR(,) As Integer
    Public PoolInclAmtLeftAR() As Double
    Public ThePoolName As String = ""


    ''' <summary>
    ''' Always returns False.
    ''' </summary>
    Public Function PoolCheckNamesFromCINotUsed(Optional ByRef pOutReason As String = "") As Boolean

        Dim InCnt As Integer
        Dim tBeg As Integer
        Dim x As String = ""
        '
        Return False

    End Function
    Public Function PoolDoesNameExists(ByVal pName As String, Optional ByRef pOutNdx As Integer = -8, Optional ByRef pOutReason As String = "") As Boolean
        Dim NameUCase As String = ""
        Dim Ndx As Integer
        Dim i As Integer
        ' 
        pOutReason = ""
        ' pOutNdx stays -10 whenever no match is found, so the result and pOutNdx >= 0 always
        ' agree.
        pOutNdx = -10
        NameUCase = UCase(Trim(pName))
        '
        If NameUCase = "" Then
            pOutReason = "No name "
            Return False
        End If
        '
        If PoolNamesAR Is Nothing OrElse PoolNamesAR.Length < 1 Then
            pOutReason = "No Pools Exists=" & CStr(PoolNamesAR Is Nothing)
            Return False
        End If
        '
        Ndx = Array.IndexOf(PoolNamesAR, pName)
        If Ndx < 0 Then
            Ndx = Array.IndexOf(PoolNamesAR, NameUCase)
        End If
        If Ndx < 0 Then

            Ndx = 0
            With PoolNamesAR
                For i = 0 To UBound(PoolNamesAR)
                    If NameUCase = UCase(PoolNamesAR(i)) Then
                        pOutNdx = i
                        Exit For
                    End If
                Next
            End With
        Else
            pOutNdx = Ndx
        End If
        Return pOutNdx >= 0

    End Function
    Public Function CheckPoolBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 50,
                                 Optional ByVal pIncrVal As Integer = 20, Optional ByVal pVal As Integer = -33,
                                 Optional ByVal pForceReDim As Boolean = False) As Boolean

        ' checks the pool arrays and adds more room if necessary  or reduces
        Dim UpperVal As Integer
        Dim iVal As Integer
        Dim tMsg As String = ""
        '

        On Error GoTo Err1
        '
        '
        iVal = PoolNdx
        UpperVal = PoolNdx
        If pVal > -1 Then
            iVal = pVal
            UpperVal = pVal
        End If

        ' Starting over sets PoolNdx to 0 and gives every array pInitVal + 1 slots, because ReDim
        ' takes an upper bound. The first dimension of 4 gives categories 0 to 4.
        If (pNew = True) OrElse (PoolNamesAR Is Nothing) Then
            PoolNdx = 0
            UpperVal = pInitVal
            ReDim PoolNamesAR(UpperVal)
            ReDim Pool1ForALLBolAR(UpperVal)
            ReDim PoolCustomerAndPoolNmAR(UpperVal)
            ReDim PoolCustomerAR(UpperVal)
            ReDim PoolOverDblAR(4, UpperVal)
            ReDim PoolInclAR(4, UpperVal)

        Else     '  reset the array size if the requested value is outside of the current bounds
            UpperVal = iVal + pIncrVal
            ' The arrays grow only when the index reaches the current upper bound. For example,
            ' PoolNdx 50 with UBound 50 and pIncrVal 20 gives a new upper bound of 70. With
            ' pForceReDim the upper bound becomes exactly iVal, which can shrink the arrays and
            ' drop the entries above it.
            If (iVal >= UBound(PoolNamesAR)) Or pForceReDim Then
                ' reDim is required
                If pForceReDim OrElse (iVal > UpperVal) Then UpperVal = iVal
                ' Only the last dimension of the two-dimensional arrays changes, which ReDim
                ' Preserve requires. PoolUsageAR and PoolInclAmtLeftAR are sized elsewhere in this
                ' module and are not touched here.
                ReDim Preserve PoolNamesAR(UpperVal)
                ReDim Preserve Pool1ForALLBolAR(UpperVal)
                ReDim Preserve PoolCustomerAndPoolNmAR(UpperVal)
                ReDim Preserve PoolCustomerAR(UpperVal)
                ReDim Preserve PoolOverDblAR(4, UpperVal)
                ReDim Preserve PoolInclAR(4, UpperVal)
            End If
        End If
        Return True
L1:
        ' This is reached only from the error handler, so the function then returns False.
        Exit Function

Err1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Pool Bounds Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume L1


    End Function
    Public Function PoolBuildArrays(Optional ByRef pOutReason As String = "")
        ' empty the array and set where the pool starts
        Dim i As Integer = 0
        Dim z As Integer = 0
        Dim InCntWrk As Integer = 0
        Dim IncrTot As Integer = 0
        Dim levelAr As Integer = 0
        Dim level As Integer = 0
        Dim N1 As Integer = 0
        Dim N2 As Integer = 0
        Dim N3 As Integer = 0
        Dim RevLevelN As Integer = 0
        Dim rN As Integer = 0
        Dim rN2 As Integer = 0
        Dim rN3 As Integer = 0

        Dim pComp As String = ""
        Dim pName As String = ""
        Dim ipOutReason As String = ""
        Dim DynCmd As String
        '
        Dim t As String = ""
        Dim ListAr(2) As String
        Dim InclCol As Integer = -1
        Dim OverCol As Integer = -1
        Dim tAr() As String
        '
        Dim QI1() As String
        Dim y As String = ""
        Dim tInclAmt As Double
        Dim tOverChg As Double
        Dim iCustName As String = ""
        Dim LoadedOK As Boolean

        On Error GoTo Err1
        '
        '
        Dim ok As Boolean = CheckPoolBounds(True, 50, 20, , False)
        '

        DynCmd = "SELECT * from " & DBTabNamePools & " "
        '
        ODBCSQLExec(ODBCCon, DynCmd, -1, ODBCRSPools, 2, -1, False, pOutReason)
        ' The early exits jump to L1 with LoadedOK still False.
        If (ODBCRSPools Is Nothing) OrElse (ODBCRSPools.State <> 1) Then
            pOutReason = "No Pools found " & pOutReason
            GoTo L1
        End If
        '
        If ODBCRSPools.EOF Then
            pOutReason = "No Records in Pools " & pOutReason
            GoTo L1
        End If
        '
        i = ODBCRSPools.RecordCount
        ' Leaves 50 spare slots over the row count. The loop below does not grow the arrays.
        IncrTot = i + 50             ' used to set array bounds
        i = i
        If PoolNamesFieldsNdx = 0 Then
            If Not DBLoadNamesIntoArray(ODBCRSPools, PoolNamesFieldNmsAR, dtPools, PoolNamesFieldsNdx, "") Then
                i = i
            End If
        End If

        ok = CheckPoolBounds(True, IncrTot, 20, , False)    ' set the lower and upper bounds

        '
        InclCol = -1
        OverCol = -1
        With ODBCRSPools
            For i = 0 To .Fields.Count - 1
                t = UCase(Trim(.Fields(i).Name))
                If t = "MonoInclQty".ToUpper Then
                    InclCol = i
                ElseIf t = "MonoOverPrice".ToUpper Then
                    OverCol = i
                End If
            Next
            '
            If InclCol < 1 Then
                pOutReason = "Pools table missing column for MonoInclQty "
                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                GoTo L1
            End If
            '
            If OverCol < 1 Then
                pOutReason = "Pools table missing column for MonoOverPrice "
                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                GoTo L1
            End If

        End With

        '
        Dim ErrString As String = ""
        Do While ODBCRSPools.EOF = False
            InCntWrk += 1
            t = DBGetIfThere("Active", ODBCRSPools, drPoolsCurrent, "", True, True, False, pOutReason)
            t = Left(t, 1)
            ' A blank first character, T, Y or 1 marks the pool active. Any other value skips the
            ' row.
            B = Not (t <> "" AndAlso t <> "T" AndAlso t <> "Y") OrElse t = "1"

            If Not B Then
                pName = DBGetIfThere("PoolName", ODBCRSPools, drPoolsCurrent, "", True, True, False, pOutReason)
                fnDebug("Pool Build Arrays - skipping inactive name=" & pName & " at " & InCntWrk, 5, False, True, True, False)
                GoTo asdf
            End If

            RevLevelN += 1
            t = ""
            '
            V = Nothing
            For i = 0 To ODBCRSPools.Fields.Count - 1
                V = ODBCRSPools.Fields(i).Value
                If Not IsDBNull(V) Then t = t & Trim(V) & vbTab
            Next
            If Replace(t, vbTab, "") = "" Then GoTo NextRec      ' no data - all vbtabs

            pName = DBGetIfThere("PoolName", ODBCRSPools, drPoolsCurrent, "", True, True, False, pOutReason)
            If pName = "" Then
                ErrString = ErrString & "Poolname is blank  Record#=" & RevLevelN + 1 & vbCrLf
                GoTo NextRec
            End If
            ' The slot at PoolNdx is kept only once PoolNdx is incremented below. A row rejected
            ' part way leaves its values there, and the next accepted row overwrites them. Pool
            ' indexes therefore count accepted pools, not table rows.
            PoolNamesAR(PoolNdx) = pName
            ' now check if customer has a name if yes then build also
            iCustName = DBGetIfThere("CustomerName", ODBCRSPools, drPoolsCurrent, "", True, True, False, pOutReason)
            If iCustName <> "" Then
                pName = iCustName & ":" & pName
            End If
            PoolCustomerAR(PoolNdx) = iCustName                 ' customer name if any
            PoolCustomerAndPoolNmAR(PoolNdx) = pName
            '
            t = DBGetIfThere("1ForAll", ODBCRSPools, drPoolsCurrent, "", True, True, False, pOutReason)
            t = Left(t, 1)
            ' Unlike Active, a blank 1ForAll means False. Only Y, T or 1 makes it True.
            Pool1ForALLBolAR(PoolNdx) = Not (t <> "Y" AndAlso t <> "T") OrElse t = "1"
            ' 
            If Pool1ForALLBolAR(PoolNdx) Then
                i = i
            End If
            ' 
            For i = 0 To 4     ' 0=BW, 1=Color,2=BWTotal,3=ColorTotal ,4=total
                t = ""
                ' Category i is read from column InclCol + i, so the five included-quantity
                ' columns must sit next to each other in table order, starting at MonoInclQty. The
                ' overage columns follow the same rule from MonoOverPrice.
                V = ODBCRSPools.Fields(InclCol + i).Value
                If Not IsDBNull(V) Then t = Trim(V)
                ' An empty value passes this check. A negative or non-numeric value rejects the
                ' whole pool row and adds a line to ErrString.
                If t <> "" AndAlso (Not IsNumeric(t) OrElse Val(t) < 0) Then       ' invalid
                    ErrString = ErrString & "Included amount (" & t & ") is invalid for PoolName=" & pName & " Type=" & txtServiceNameListOf(i).Text & " Record#=" & RevLevelN + 1 & vbCrLf
                    GoTo NextRec
                End If
                PoolInclAR(i, PoolNdx) = CInt(FixVal(t, False, True))

                ' 
                t = ""
                V = ODBCRSPools.Fields(OverCol + i).Value
                If Not IsDBNull(V) Then t = Trim(V)
                If t <> "" AndAlso (Not IsNumeric(t) OrElse Val(t) < 0) Then       ' invalid
                    ErrString = ErrString & "Over amount (" & t & ") is invalid for PoolName=" & pName & " Type=" & txtServiceNameListOf(i).Text & " Record#=" & RevLevelN + 1 & vbCrLf
                    GoTo NextRec
                End If
                PoolOverDblAR(i, PoolNdx) = CDbl(FixVal(t, False, True))

            Next
            PoolNdx += 1
            GoTo NextRec
NextRec:    ' invalid record skip
asdf:       ' inactive skip
            ODBCRSPools.MoveNext()
        Loop
        ' Any rejected row makes the function return False, even though the valid pools stay
        ' loaded and PoolNdx counts them.
        LoadedOK = (ErrString = "")
        '
        If Not LoadedOK Then
            t = ""
            N1 = CommonM.HowMany(ErrString, vbCrLf, "", True)
            ErrString = "The following Errors occurred while loading the Pools table. Continue Any way?" & vbCrLf & ErrString
            pOutReason = ErrString
            If Len(ErrString) > 700 AndAlso N1 < 20 Then
                ErrString = ErrString & vbCrLf & "...more...."
            ElseIf Len(ErrString) < 700 AndAlso N1 > 20 Then
                sAR = Split(ErrString, vbCrLf)
                ' Keeps indexes 0 to 22, which is the header line plus the first 22 error lines.
                ' For example, 30 short error lines totalling under 700 characters are cut to 22,
                ' followed by "...more....".
                ReDim Preserve sAR(22)
                ErrString = Join(sAR, vbCrLf) & "...more...."
            End If
            DoErrorsNoReturn(ErrString, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "", MsgBoxStyle.YesNo, -3, False, False, True, False)
            If RetB <> vbYes Then RetB = vbCancel
        End If

        ODBCRSPools.Close()
        ODBCRSPools = Nothing
L1:
        If ODBCRSPools IsNot Nothing AndAlso ODBCRSPools.State = 1 Then ODBCRSPools.Close()
        fnDebug("Pool Build Arrays Exit " & CStr(LoadedOK) & " " & pOutReason & " Cnt=" & CStr(PoolNdx), 5, False, True, True, False)
        Return LoadedOK

Err1:
        WhereAT &= " ErrX"
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Process The File Pass 2 Sorted " & " err=" & CStr(Ern) & " " & Erd
        If MyTesting Then
            If Ern = 3265 Then
                Resume Next
            End If
            Stop : Resume
        End If
        ' Item cannot be found in the collection corresponding to the requested name or ordinal.
        If Ern = 3265 And Erd.Contains("Item cannot ") Then
            fnDebug(Msg, 5, False, True, True, False)
            Resume Next
        End If

        If (Ern > 70 And Ern < 80) Then Msg = Msg & " " & TheFFN
        fnDebug(Msg, 5, False, True, True, False)
        DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg & " " & WhereAT, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Resume L1
    End Function
    Public Function PoolGetUsages(ByVal pStartRow As Integer, ByRef RecsAR() As String, ByRef MyNdx As Integer,
                                  Optional ByRef pOutReason As String = "") As Boolean

        Dim i As Integer = 0
        Dim z As Integer = 0
        Dim InCntWrk As Integer = 0
        Dim InCnt1 As Integer = 0
        Dim InCnt2 As Integer = 0
        Dim InCntWrkB1 As Integer = 0
        Dim IncrTot As Integer = 0
        Dim Ndx2 As Integer = 0
        Dim Ndx3 As Integer = 0
        Dim Row As Integer = 0

        Dim pComp As String = ""
        Dim pName As String = ""
        Dim ipOutReason As String = ""
        Dim tA1 As String = ""
        Dim tA2 As String = ""
        Dim tA5 As String = ""
        Dim tA6 As String = ""
        Dim tA7 As String = ""
        Dim x As String = ""
        Dim str1 As String = ""
        Dim FirstRec1 As Integer = -1
        Dim FirstRec2 As Integer = -1
        Dim s As String = ""
        Dim LastLineBol As Boolean = False
        Const funcNm As String = "Pool Get Usages"
        '
        On Error GoTo Err1

        ' Editions below 8 return False with a reason and add no usage.
        If thisPV < 8 Then
            pOutReason = "Not suppported in this edition "
            GoTo L1
        End If

        pOutReason = ""

        If FormMain.lstOptSettingsInvoice.GetItemChecked(lstOptSettingsPoolingEn) Then   'Pool required (if using Pooled billing)
            '
            ' get the lines that are in this invoice
            '
            ' cboSort has a list of the line numbers sorted
            ' as does the pgmODBGCol ccIDXLineSort for column
            ' cc^StGrp^grp
            ' cct ^StName^name
            ' ccP^STPrePrint ^print
            ' ccB^StBrack ^Bracket
            ' ccS^slNoinFset^lineNo
            Dim Vals() As String
            For InCnt1 = pStartRow To FormMain.cboSort.Items.Count - 1
                s = FormMain.cboSort.Items(InCnt1).ToString

                '
                If s = "" Then Continue For    ' if no data
                '
                sAR = s.Split("^")
                sarCnt = CShort(sAR.Length)      ' adj value to put in the actual count of fields
                ' Field 1 of each "^"-separated sort entry is the index into RecsAR. MyNdx is left
                ' holding the index of the last row read.
                MyNdx = CInt(Val(sAR(1)))
                Flds = RecsAR(MyNdx).Split(vbTab)                      ' get the pShipList out of the lines array
                iFlds = CShort(UBound(Flds))
                '
                If InCnt1 + 1 >= FormMain.cboSort.Items.Count Then
                    ' On the final row the next line is an empty field set, so its customer name
                    ' cannot match and the loop stops there.
                    ReDim nxtFlds(UBound(Flds))
                Else
                    x = FormMain.cboSort.Items(InCnt1 + 1).ToString
                    sAR2 = x.Split("^")
                    sar2Cnt = CShort(sAR2.Length)      ' adj value to put in the actual count of fields
                    Ndx2 = CInt(Val(sAR2(1)))
                    nxtFlds = RecsAR(Ndx2).Split(vbTab)                      ' get the pShipList out of the lines array
                End If

                GetFldIfThere(CustomerNm, pgmFCustomer, False, 0, Nothing, False)
                tNameRaw = CustomerNm

                GetFldIfThere(NxtCustomer, pgmFCustomer, False, 0, nxtFlds, False)
                nNameRaw = NxtCustomer

                NxtCustomerQBName = NxtCustomer
                NxtCustomerNamePPRaw = NxtCustomer
                Dim All1Bol As Boolean = FormMain.lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoicesDontBreakOnQBNmEn)
                tA1 = Trim(tNameRaw.ToUpper)
                tA2 = Trim(nNameRaw.ToUpper)
                tA5 = Trim(CustomerNm.ToUpper)
                tA6 = Trim(NxtCustomer.ToUpper)
                tA7 = Trim(NxtCustomerQBName.ToUpper)
                ' The loop goes on only while the following line has the same customer. When
                ' Customer1InvoicesPerMachineBol is True it stops at the first row. This check
                ' runs before the row's usage is added, and the row where the customer changes
                ' still adds its usage before the loop stops.
                If Customer1InvoicesPerMachineBol = False AndAlso tA1 = tA2 AndAlso
            (All1Bol OrElse tA5 = tA7) Then

                    ' The Customer is the first of many lines for the customler
                    ' and is done here for the multiple lines of an invoice for them
                    If thisPV >= 7 AndAlso CustomerShipToBillingBol Then
                        If Not CustomerIgnoreFileShipToBol AndAlso
                    UCase(CustomerShipToBlock) <> UCase(NxtCustomerShipToBlock) Then
                            ' in which case the whole invoice for the customer must be done 
                            ' do it if the fuile blocks are different - if the ship to&address alternative code the the ship TO goes to the Qbo, otherwice it all goes into one apt Ship To
                            '   AND if CustomerShipToBus has a value that is used for the whole ShipTo Field
                            LastLineBol = True     ' done with this invoice
                        End If
                    End If
                Else
                    LastLineBol = True     ' the next line belongs to another invoice
                End If

                For InCnt2 = 0 To pgmFSetsCon - 1         ' for each of the color etc groups of blocks
                    ' Each set's columns are offset by set times pgmFNoInFileSetCon. For example,
                    ' with 12 columns per set, set 1 reads its usage at pgmFMonoUsage + 12.
                    InCntWrkB1 = InCnt2 * 6                ' for accessing the column numbers for each
                    InCntWrk = InCnt2 * pgmFNoInFileSetCon  ' know the offset into the data for each set
                    ThePoolName = DBGetIfThere("PoolName", ODBCRSCustomerItems, drCustomersCurrent, DBTabNameCustomerItems, True, False, True, pOutReason)
                    If ThePoolName <> "" Then       ' this is the pool for this customer


                        ' An unknown pool name is logged and cleared, and this set adds no usage.
                        If Not PoolDoesNameExists(ThePoolName, ThisPoolNdx, pOutReason) Then
                            fnDebug("PTFP2SAZ, PoolName not found " & ThePoolName & " cust=" & CustomerNm & " Serial=" & TheSerialNo, 5, False, True, True, False)
                            ThePoolName = ""
                        ElseIf ThisPoolNdx > -1 Then
                            '
                            '    Do the Beginning meter read
                            '
                            i = pgmFMonoBeg + InCntWrk        '  this is the column# to use
                            GetFldIfThere(str1, i, False, 0, Nothing, False)

                            TheBeg = CLng(Val(str1))
                            TheBegStr = str1
                            '
                            ' Now the Ending Meter Value
                            '
                            i = pgmFMonoEnd + InCntWrk       '  this is the column# to use
                            GetFldIfThere(str1, i, False, 0, Nothing, False)

                            TheEnd = CLng(Val(str1))
                            TheEndStr = str1
                            i = pgmFMonoUsage + InCntWrk       '  this is the column# to use
                            GetFldIfThere(str1, i, False, 0, Nothing, False)

                            D = Val(str1)
                            '
                            ' okay set the usage for the Pool ADD
                            ' 0=BW, 1=Color,2=BWTotal,3=ColorTotal ,4=total
                            If PoolUsageAR Is Nothing Then
                                ReDim PoolUsageAR(4, ThisPoolNdx + 10)
                            ElseIf ThisPoolNdx >= PoolUsageAR.GetLength(1) Then
                                ReDim Preserve PoolUsageAR(4, ThisPoolNdx + 10)
                            End If

                            ' Set InCnt2 indexes the first dimension, so pgmFSetsCon must not
                            ' exceed 5. D is added into an Integer array, so the sum is rounded to
                            ' a whole number, and a sum past Integer range raises an error that
                            ' goes to Err1. Nothing here clears PoolUsageAR, so totals add up
                            ' across calls.
                            PoolUsageAR(InCnt2, ThisPoolNdx) += D    ' usage per pool
                        End If
                    Else    ' no pool for this customer - used on showing final total usage on screen
                        i = i
                    End If

                Next
                If LastLineBol Then Exit For

            Next
        End If
        PoolGetUsages = True
L1:     ' 

        '-----------------
        fnDebug(funcNm & " Exit " & CStr(PoolGetUsages) & " " & pOutReason, 5, False, True, True, False)
        Exit Function

Err1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = funcNm & " Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
        If retB = vbCancel Then
            frmMain.lblMsg.Text = "Operation aborted (PTST38)"
        End If
        ' The function then returns False unless it had already been set True.
        Resume L1


    End Function
    Public Sub PoolResetForCustomerInvoice(Optional pNdx As Integer = -3, Optional ByRef pOutReason As String = "")
        ' if any pooling for the customer and min billing used -  reset the Inc ant left
        Dim TmpStr As String
        Dim TmpStack As String
        Dim i As Integer
        Dim DoneBol As Boolean
        '
        Try
            TmpStr = "Pool Reset For Customer Invoice Entered " & CStr(pNdx)
            fnDebug(TmpStr, 5, False, True, True, False)
            ' ReDim without Preserve zeroes every set. A customer with no pool, or a pool name
            ' that is not found, leaves every amount left at 0.
            ReDim PoolInclAmtLeftAR(pgmFSetsCon - 1)     ' should preserve the count so zeroes all
            '
            If FormMain.lstOptSettingsInvoice.GetItemChecked(lstOptSettingsPoolingEn) Then   'Pool required (if using Pooled billing)
                '
                If pNdx < 0 Then
                    ThePoolName = DBGetIfThere("PoolName", ODBCRSCustomerItems, drCustomerItemsCurrent, DBTabNameCustomerItems, True, False, True, pOutReason)
                    If ThePoolName = "" Then GoTo LeaveOnly
                    If Not PoolDoesNameExists(ThePoolName, pNdx, pOutReason) Then
                        TmpStr = "Reset Pool for CUstomer PoolName not found " & ThePoolName & " ndx=" & CStr(ThisPoolNdx)
                        fnDebug(TmpStr, 5, False, True, True, False)
                        GoTo LeaveOnly
                    End If
                End If
            End If
            '
            If pNdx > -1 Then
                For i = 0 To pgmFSetsCon - 1         ' for each of the color etc groups of blocks   ' cntr =0 mono,1=color
                    ' The pool's included quantities become the amounts left for this invoice. An
                    ' index past the loaded pools raises an error that is caught below.
                    PoolInclAmtLeftAR(i) = PoolInclAR(i, pNdx)
                Next i
            End If
            DoneBol = True

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Pool Reset For Customer Invoice Err=" & CStr(Err.Number) & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message

            TmpStack = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try

LeaveOnly:
        fnDebug("Pool Reset For Customer Invoice Exit " & CStr(DoneBol) & " " & pOutReason, 5, False, True, True, False)

    End Sub

End Module
