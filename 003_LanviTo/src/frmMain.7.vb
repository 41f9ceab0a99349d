' Bills every meter service of the current device record. A first pass over all service sets
' decides which ones carry usable readings. A second pass works on each chosen service in turn. It
' works out usage, included and overage quantities, applies pooling and frequency readings, adds
' the amounts to the running totals, and writes a sales line and, optionally, purchase or expense
' lines. Device separator and subtotal lines follow. The work runs through form-level fields such
' as TheBeg, TheUsageLng, TheIncl and ThePriceDbl. The prompt helpers return the user's reply in
' retB, and bStop asks for cancellation. Every exit, normal or early, passes through ExitPart,
' which logs the outcome.
Imports System.IO
Imports System.Reflection
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when control reaches the end of the Try block; every GoTo ExitPart leaves
    ''' the result False, with the cause in pOutReason where one was set. pServicePtr, pMyCBOOFfset,
    ''' pMyFldOffset, pCBOPtr and pNdxPgm serve as working variables, so the caller sees the values
    ''' from the last service handled. pMyPurchaseAmtStr is also overwritten when purchase lines are
    ''' built.
    ''' </summary>
    Private Function ProcessTheServiceRecs(ByRef pServicePtr As Int32, ByRef pCBONOinSet As Int16, ByRef pNdxPgm As Int32,
                                           ByRef pMyCBOOFfset As Int32, ByRef pCBOPtr As Int32, ByRef pMyFldOffset As Int32,
                                           ByRef pCBOUsageEn As Integer, ByRef pBillableStr As String, ByRef pMyAccntBank As String,
                                           ByRef pMyPayDateStr As String, ByRef pmyPendingStr As String, ByRef pMyPurchaseAmtStr As String,
                                           ByRef pMyTemplateSales As String, ByVal pMyToEmailStr As String, ByVal pMyToPrintStr As String,
                                           Optional ByRef pOutReason As String = "") As Boolean
        Dim i, j, l, poolPtr As Integer
        Dim reterr, bFixAmtFlag As Boolean
        Dim strBeg, strEnd, y, strUsage, strPurchaseLine As String
        Dim strOverage, ItemStrX As String, strAdjust As String
        Dim strCOloredNameToUse As String
        Dim rPtr As Object

        i = 0
        j = 0
        l = 0
        strUsage = ""
        strOverage = ""
        strAdjust = ""
        strPurchaseLine = ""
        strCOloredNameToUse = ""
        strBeg = ""
        y = ""
        strEnd = ""
        pOutReason = ""
        ' retB is cleared so that a reply from an earlier prompt cannot be mistaken for one given
        ' during this call.
        retB = 0

        Try
            fnDebug("Process The Service Recs Ptr=" & pServicePtr & " Email=" & pMyToEmailStr & " Print=" & pMyToPrintStr, 5, False, True, True, False)

            ' If the Control has a value then tag this ioTem as one we are doing
            ReDim DeviceIsUsingServiceAR(pgmFSetsCon - 1)
            ' Pass one fills DeviceIsUsingServiceAR so that pass two can skip services with no
            ' readings; the array is re-dimensioned first, so every entry starts False.
            DeviceIsColorQube = False
            For pServicePtr = 0 To (pgmFSetsCon - 1)
                ' Combo boxes are grouped pCBONOinSet per service and file fields
                ' pgmFNoInFileSetCon per service, so service 2 with 5 fields per set starts at
                ' field offset 10.
                pMyCBOOFfset = pServicePtr * pCBONOinSet
                pMyFldOffset = pServicePtr * pgmFNoInFileSetCon
                GetFldIfThere(strBeg, pgmFMonoBeg + pMyFldOffset, False, 0, Nothing, False)
                GetFldIfThere(strEnd, pgmFMonoEnd + pMyFldOffset, False, 0, Nothing, False)
                ' A service counts as used only when its begin and end readings are both present,
                ' neither contains a decimal point, and at least one is non-zero. For example, "0"
                ' and "0" fails, while "0" and "1200" passes.
                reterr = strBeg <> "" AndAlso strEnd <> "" _
                        AndAlso strBeg.Contains(".") = False AndAlso strEnd.Contains(".") = False _
                        AndAlso (Val(strBeg) <> 0 OrElse Val(strEnd) <> 0)
                ' With automatic file type detection, services beyond index 1 are considered only
                ' when the device was detected as the third file type, DoingFileTypeAR(2).
                If optFileTypeAuto.Checked Then ' auto
                    DeviceIsColorQube = DoingFileTypeAR(2)
                    If pServicePtr > 1 Then
                        If DeviceIsColorQube = False Then Continue For
                    End If
                End If
                If reterr Then
                    DeviceIsUsingServiceAR(pServicePtr) = True
                    ' Any used service beyond the first two marks the device as ColorQube, and
                    ' this flag stays set for the rest of the call.
                    If pServicePtr > 1 Then DeviceIsColorQube = True
                End If
            Next

            i = i
            ' Pass two handles each service flagged in pass one. l keeps the loop index because
            ' the AXESS branch below may advance pServicePtr, and pServicePtr is put back from l
            ' at the bottom of the loop.
            For pServicePtr = 0 To (pgmFSetsCon - 1)
                If TheSerialNo = "XL3889191" Then
                    i = i
                End If
                l = pServicePtr
                If DeviceIsUsingServiceAR(pServicePtr) = False Then Continue For
                ' The pool index is reset to a fixed negative value before each service, so a pool
                ' found for an earlier service is never carried over.
                ThisPoolNdx = -2838
                TheOverAmtDbl = 0
                TheOverAmtStr = ""
                TheOverQtyDbl = 0
                TheOverQtyStr = ""
                ' DoEvents lets a Stop click be processed; the stop is then reported as a Cancel
                ' reply through retB.
                DoEvents()
                If bStop Then
                    bStopIgnore = False
                    retB = MsgBoxResult.Cancel
                    lblMsg.Text = "User Cancelled (PTR00781)"
                    GoTo ExitPart
                End If
                ' Files that are not three-tier bill only the first two services, so the loop ends
                ' at index 2.
                If Is3TierFile = False Then
                    If pServicePtr > 1 Then Exit For
                End If
                ClassSalesLine = ""
                TheOverQtyDbl = 0
                pMyCBOOFfset = pServicePtr * pCBONOinSet
                pMyFldOffset = pServicePtr * pgmFNoInFileSetCon
                pCBOPtr = pMyCBOOFfset + pCBOUsageEn
                ' For AXESS files the service type field picks the combo set. A type ending in
                ' COLOR moves to the next service's item and resets the field offset to 0, so the
                ' readings are taken from the first field set.
                If optFileTypeAxess.Checked Then ' Charter AXESS
                    GetFldIfThere(strBeg, pgmfServiceType, True, 0, Nothing, reterr)
                    If strBeg = "" Then
                        pOutReason = "Service Type (" & pgmfServiceType & ") is blank"
                        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & pOutReason,
                                         "Click YES to continue, NO to terminate",
                                         MsgBoxStyle.YesNo, 7, False, False, True, False)
                        GoTo ExitPart
                    End If
                    ' Only the combo pointer and Item change here; the readings below still come
                    ' from field set 0 because pMyFldOffset is 0.
                    If strBeg.EndsWith("COLOR") Then
                        pServicePtr = pServicePtr + 1
                        pMyCBOOFfset = pServicePtr * pCBONOinSet
                        pMyFldOffset = 0
                        pCBOPtr = pMyCBOOFfset + pCBOUsageEn
                        Item = cboItemsListOf.Item(pCBOPtr).Text
                    End If
                End If

                ' The service name and customer price are taken from the same index, so they
                ' always match the chosen service.
                TheServNm = txtServiceNameListOf.Item(pServicePtr).Text  ' This is how we get the service rec into the left column so we add the right item / price
                ThePriceDbl = CustPricesDblAR(pServicePtr)

                ' usage "IN" the file
                pNdxPgm = pgmFMonoBeg + pMyFldOffset
                ' Each reading is kept both as a number (Val, which gives 0 for blank or
                ' non-numeric text) and as the raw string. The raw strings later tell a truly
                ' blank service apart from a zero reading.
                GetFldIfThere(strBeg, pNdxPgm, False, 0, Nothing, False)
                TheBeg = Val(strBeg)
                TheBegStr = strBeg
                pNdxPgm = pgmFMonoEnd + pMyFldOffset
                GetFldIfThere(strBeg, pNdxPgm, False, 0, Nothing, False)
                TheEnd = Val(strBeg)
                TheEndStr = strBeg
                pNdxPgm = pgmFMonoInclude + pMyFldOffset
                GetFldIfThere(strBeg, pNdxPgm, False, 0, Nothing, False)
                TheIncl = Val(strBeg)
                TheInclStr = strBeg
                pNdxPgm = pgmFMonoUsage + pMyFldOffset
                GetFldIfThere(strBeg, pNdxPgm, False, 0, Nothing, False)
                TheUsageLng = Val(strBeg)
                ' Until the cross-check below runs, the confirmed usage equals the file's usage
                ' column.
                TheUsageTrueLng = TheUsageLng
                TheUsageStr = strBeg

                ' Do we have Frequency For this service? AND we are using it then use Last reading + this as beg
                If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingEnabledGoldEn) = True _
                        AndAlso lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingByUsageEnabledEn) = True _
                        AndAlso FileFrequencyReadingsAR(pServicePtr) <> "" Then
                    ' price set above for banner ads
                    If IsNumeric(FileFrequencyReadingsAR(pServicePtr)) = False Then
                        ' A stored last reading that is not numeric stops this record; the prompt
                        ' reply is not checked before leaving.
                        pOutReason = "Invalid numerics for Database Frequency Last Reading=" & FileFrequencyReadingsAR(pServicePtr) & " " & TheServNm & " " & CustomerNm
                        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & CustomerNm & vbTab & pOutReason,
                                         "Click YES to continue, NO to terminate",
                                         MsgBoxStyle.YesNo, 7, False, False, True, False)
                        GoTo ExitPart
                    End If

                    ' With frequency billing by usage, the stored last reading replaces the file's
                    ' begin. For example, a last reading of 10,000 and an end of 12,500 give a
                    ' usage of 2,500.
                    TheBeg = FileFrequencyReadingsAR(pServicePtr)
                    TheUsageLng = TheEnd - TheBeg
                    fnDebug("Process the service recs Frequency the Beg=" & TheBeg & " end=" & TheEnd & " used=" & TheUsageLng, 5, False, True, True, False)
                Else
                    ' This option ignores the usage column and always uses end minus begin.
                    If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsDontUseUsageFldEn) = True Then
                        TheUsageLng = TheEnd - TheBeg
                    End If
                End If

                ' The included quantity from the file is kept only when the Xerox-include-if-blank
                ' option is on and the customer's InclQtyStrAR entry is blank; otherwise the
                ' customer value wins, and a blank entry gives 0.
                If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceUseXeroxInclIfBlankEn) = False OrElse InclQtyStrAR(pServicePtr) <> "" Then
                    TheIncl = Val(InclQtyStrAR(pServicePtr))
                    TheInclStr = TheIncl
                End If

                ' Distribution Management files always take usage as end minus begin, even after
                ' the frequency or option logic above.
                If optFileTypeDistributionManagement.Checked Then
                    TheUsageLng = TheEnd - TheBeg
                End If

                ' So we add the cbo line it is the Usage only line
                If MyTesting Then
                    If ProcessTheServiceRecsbTest = False Then
                        ProcessTheServiceRecsbTest = True
                    End If
                End If
                ' A blank item for this service skips all billing and purchase work for it.
                Item = cboItemsListOf.Item(pCBOPtr).Text
                If Item = "" Then
                    i = i
                End If
                Desc = Me.txtItemDescUsage.Text
                Dim rawData, rawEnd As String
                Dim rawDataDbl As Long
                rawDataDbl = 0
                rawData = ""
                rawEnd = ""

                If Item = "" Then
                    i = i
                Else

                    ' Get the overage info from the Excel file
                    pNdxPgm = pgmFMonoOverage + pMyFldOffset
                    GetFldIfThere(strBeg, pNdxPgm, False, 0, Nothing, False)
                    ' The file's overage column is the fallback overage, used only when the
                    ' included quantity ends up negative.
                    TheOverQtyDbl = Val(strBeg)
                    pNdxPgm = pgmFMonoAdj + pMyFldOffset
                    GetFldIfThere(strBeg, pNdxPgm, False, 0, Nothing, False)
                    MyAdj = Val(strBeg)

                    ' The readings are read again as raw text so that end minus begin can be
                    ' checked against the usage worked out above.
                    GetFldIfThere(rawData, pgmFMonoBeg + pMyFldOffset, False, 0, Nothing, False)
                    ' and we calculate out end with Beg above + the usage (it should be the beg + what is in the file)
                    GetFldIfThere(rawEnd, pgmFMonoEnd + pMyFldOffset, False, 0, Nothing, False)
                    fnDebug("Process The Service Recs Beg=" & rawData & " end=" & rawEnd & " service ptr=" & pServicePtr, 5, False, True, True, False)
                    ' Frequency BEGEND
                    If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingEnabledGoldEn) = True AndAlso lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingByUsageEnabledEn) = True Then
                        ' price set above for banner ads
                        If FileFrequencyReadingsAR(pServicePtr) <> "" Then
                            ' In frequency mode the stored last reading stands in for the file's
                            ' begin, as in the usage step above.
                            rawData = FileFrequencyReadingsAR(pServicePtr)
                        End If
                        fnDebug("Process The Service Recs  Frequency Beg=" & rawData & " end=" & rawEnd & " service ptr=" & pServicePtr, 5, False, True, True, False)
                    End If ' Is Frequency

                    ' TheUsageTrueLng starts at 0. It stays 0 when the readings are not numeric,
                    ' or when no branch below sets it.
                    rawDataDbl = 0
                    TheUsageTrueLng = 0
                    If IsNumeric(rawData) = True AndAlso IsNumeric(rawEnd) = True Then
                        ' The calculated usage includes the adjustment. For example, end 12,500,
                        ' begin 10,000 and adjustment 100 give 2,600.
                        rawDataDbl = Val(rawEnd) - Val(rawData) + MyAdj

                        ' A mismatch prompts only in frequency-by-usage mode. Without that mode,
                        ' the file usage is accepted.
                        If rawDataDbl <> TheUsageLng Then
                            strBeg = ""
                            If MyAdj <> 0 Then
                                strBeg = " Adjustments " & MyAdj
                            End If
                            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingEnabledGoldEn) = True AndAlso lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingByUsageEnabledEn) = True Then
                                ' A positive calculated usage lets the user choose. Yes takes the
                                ' calculated figure and No takes the file usage. Any other reply
                                ' except Cancel leaves the confirmed usage at 0.
                                If rawDataDbl > 0 Then
                                    Msg = "File usage <> file calculated from end (" & rawEnd & ") - start (" & rawData & ") " & strBeg & " Name=" & TheName & " ser=" & TheSerialNo & " " & TheServNm & " Rec#=" & InCntWorkingOn & vbCrLf _
                                    & vbCrLf & "Use Calculated usage of " & rawDataDbl & "?" & vbCrLf
                                    DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Msg,
                                                           "Click YES to use the Calculated usage, No to use the file usage, Cancel to cancel the import",
                                                           MsgBoxStyle.YesNo, -4, False, False, True)
                                    If retB = MsgBoxResult.Cancel Then
                                        pOutReason = Msg
                                        GoTo ExitPart
                                    Else
                                        If retB = MsgBoxResult.Yes Then
                                            TheUsageTrueLng = rawDataDbl
                                        Else
                                            If retB = MsgBoxResult.No Then
                                                TheUsageTrueLng = TheUsageLng
                                            End If
                                        End If
                                    End If
                                Else

                                    ' A negative calculated usage offers only the file usage. A
                                    ' calculated usage of exactly 0 matches neither branch, so the
                                    ' confirmed usage stays 0.
                                    If rawDataDbl < 0 Then
                                        Msg = "File usage <> file calculated and is negative calculating from end (" & rawEnd & ") - start (" & rawData & ") " & strBeg & " Name=" & TheName _
                                              & " ser=" & TheSerialNo & " Rec#=" & InCntWorkingOn & vbCrLf & vbCrLf & "Use usage of " & TheUsageLng & "?" & vbCrLf
                                        DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation",
                                                               MsgBoxStyle.YesNo, 7, False, False, True)
                                        If retB = MsgBoxResult.Cancel Then
                                            pOutReason = Msg
                                            GoTo ExitPart
                                        Else
                                            TheUsageTrueLng = TheUsageLng
                                        End If
                                    End If
                                End If
                            Else
                                TheUsageTrueLng = TheUsageLng
                            End If
                        Else
                            TheUsageTrueLng = TheUsageLng
                        End If
                    Else
                        ' Non-numeric readings are only logged, and only when at least one of them
                        ' is present.
                        If rawData <> "" AndAlso rawEnd <> "" Then
                            Msg = "Start or end reading not numeric Start=" & rawData & " end=" & rawEnd & " rec=" & InCntWorkingOn
                            fnDebug(Msg, 5, False, True, True, False)
                        Else
                            If rawData <> "" OrElse rawEnd <> "" Then
                                Msg = "Start or end reading not numeric Start=" & rawData & " end=" & rawEnd & " rec=" & InCntWorkingOn
                                fnDebug(Msg, 5, False, True, True, False)
                            End If
                        End If
                    End If
                    ' Pooling - we get the rest of the information from the Pool but has to wait until we have used it
                    ' and if so we reduce the TheUsage before it is put into the cellarray. It is a marker for use and will be used
                    ' to get the remaining pool amount then reset to the overage.
                    If lstOptSettingsInvoice.GetItemChecked(21) = True AndAlso thisPV >= ProductVersionEnum.pvPool Then
                        ' Pooling applies only when invoice option 21 is checked and the product
                        ' version includes pooling. Payables-only runs skip it.
                        If DoPayablesOnly = False Then
                            ' The pool name comes from the current customer-item database row. A
                            ' name that is not found is cleared, and the service is billed without
                            ' a pool.
                            ThePoolName = DBGetIfThere("PoolName", ODBCRSCustomerItems, drCustomerItemsCurrent,
                                                       DBTabNameCustomerItems, True, False, True, pOutReason)

                            If ThePoolName <> "" Then
                                If PoolDoesNameExists(ThePoolName, ThisPoolNdx, pOutReason) = False Then
                                    fnDebug("PTFP2S, PoolName not found " & ThePoolName & " cust=" & CustomerNm & " Serial=" & TheSerialNo, 5, False, True, True, False)
                                    ThePoolName = ""
                                Else
                                    ' A pool that is found but has a negative index stops this
                                    ' record without a prompt.
                                    If ThisPoolNdx < 0 Then
                                        pOutReason = "Have Pool but ndx < 0 " & ThePoolName & " Ser=" & TheSerialNo
                                        GoTo ExitPart
                                    End If

                                    ' A pool set to one-for-all shares its remaining allowance
                                    ' through slot 0; otherwise each service uses its own slot.
                                    poolPtr = pServicePtr
                                    If Pool1ForALLBolAR(ThisPoolNdx) = True Then
                                        poolPtr = 0
                                    End If

                                    ' The remaining pool allowance becomes this device's included
                                    ' quantity, and the pool's overage price replaces the customer
                                    ' price.
                                    TheIncl = Math.Round(PoolInclAmtLeftAR(poolPtr), 0)
                                    If TheIncl < 0 Then
                                        TheIncl = 0
                                    End If

                                    TheInclStr = TheIncl
                                    ThePriceDbl = PoolOverDblAR(poolPtr, ThisPoolNdx)

                                    ' remove the usage
                                    PoolInclAmtLeftAR(poolPtr) -= TheUsageTrueLng

                                    ' The allowance is then reduced by this device's confirmed
                                    ' usage, never below 0. For example, 3,000 left and 1,200 used
                                    ' leaves 1,800 for the next device drawing on the same pool.
                                    If PoolInclAmtLeftAR(poolPtr) < 0 Then
                                        PoolInclAmtLeftAR(poolPtr) = 0
                                    End If
                                    i = i
                                End If ' has pool
                            Else
                                i = i
                            End If ' found name
                        End If
                    End If ' use pooling

                    ' We have all the avail information from the file
                    ' and all the Pooling information so we decide incl and overage
                    TheOverQtyDbl = TheOverQtyDbl
                    ' A negative included quantity keeps the overage read from the file's overage
                    ' column. Otherwise overage is usage less included, never below 0. For
                    ' example, 2,500 − 2,000 = 500, while 1,500 − 2,000 gives 0. The usage
                    ' is the confirmed one; when the readings gave none (0), the file usage.
                    If TheIncl >= 0 Then
                        TheOverQtyDbl = If(TheUsageTrueLng <> 0, TheUsageTrueLng, TheUsageLng) - TheIncl
                        If TheOverQtyDbl < 0 Then
                            TheOverQtyDbl = 0
                        End If
                    End If

                    ' The transaction totals use index 2 for overage, 1 for included and 0 for
                    ' usage. They add onto earlier values, and nothing in this method resets them.
                    TheTrnsQtyAR(2) += TheOverQtyDbl
                    TheTrnsQtyAR(1) += TheIncl
                    TheTrnsQtyAR(0) += TheUsageTrueLng

                    TheTrnsServQtyAR(2, pServicePtr) += TheOverQtyDbl
                    TheTrnsServQtyAR(1, pServicePtr) += TheIncl
                    TheTrnsServQtyAR(0, pServicePtr) += TheUsageTrueLng

                    TheOverAmtDbl = 0
                    TheOverAmtStr = ""

                    ' Adjusting before calcs
                    If MyAdj <> 0 AndAlso lstOptSettingsInvoice.GetItemChecked(11) = True Then
                        ' With option 11 checked, the adjustment is taken off usage and overage
                        ' after the totals above were recorded, so the totals keep the unadjusted
                        ' figures. For example, an overage of 500 with an adjustment of 50 bills
                        ' 450.
                        TheUsageLng = TheUsageLng - MyAdj
                        TheOverQtyDbl = TheOverQtyDbl - MyAdj
                    End If

                    ' The usage class comes from the service's class combo unless
                    ' ClassSalesLineUsage holds an override.
                    ClassSalesLine = cboClassUsageListOf.Item(pServicePtr).Text
                    If ClassSalesLineUsage <> "" Then
                        ClassSalesLine = ClassSalesLineUsage
                    End If

                    ' Get rid of the Zero / blank lines and the no Overage lines if asked to
                    i = i
                    Dim blnskipzeroUsage, blnskipzeroCharge As Boolean
                    blnskipzeroUsage = lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSkip0QtyEn) ' Skip zero usage
                    blnskipzeroCharge = lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSkip0BillableQtyEn) ' Skip zero overage
                    ' A service whose begin, end and usage are all blank has both quantities
                    ' forced to 0. With blnskipzeroUsage True, none of the branches below adds a
                    ' line for it.
                    If TheEndStr = "" AndAlso TheBegStr = "" AndAlso TheUsageStr = "" Then
                        blnskipzeroUsage = True
                        blnskipzeroCharge = True
                        TheOverQtyDbl = 0
                        TheUsageTrueLng = 0
                    End If
                    ' The first two branches do nothing on purpose: they drop zero-usage or
                    ' zero-overage lines when the matching skip option is on. The third adds a
                    ' line when there is overage, or when zero-usage lines are not being skipped.
                    If TheUsageTrueLng = 0 AndAlso lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSkip0QtyEn) Then ' Do we delete zero value lines?
                    ElseIf TheOverQtyDbl = 0 AndAlso lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceSkip0BillableQtyEn) Then ' Do we delete zero value lines?
                    ElseIf TheOverQtyDbl <> 0 OrElse blnskipzeroUsage = False Then
                        ' Overages have to be true else if true duel we don't want to show them
                        ' This is the good end here if usage is 0 then nothing more to do for this service
                        If ThisIsCustomerExpense = False OrElse ThisAccntExpense = "" Then
                            ' Sales is the only file that throws alerts - payables has what it has
                            If ThePriceDbl = 0 AndAlso TheOverQtyDbl <> 0 Then
                                ' A missing price with a non-zero overage is reported only for
                                ' active customers and devices. The user is prompted only when
                                ' ThisCustomerNameExcluded is True, and Cancel stops the record.
                                If CustomerInactiveBol = False _
                                        AndAlso CustomerDeviceInactiveBol = False Then
                                    Msg = "There's no price but there is a usage of " & TheUsageLng & " for customer " _
                                           & CustomerNm & " Service=" & txtServiceNameListOf.Item(pServicePtr).Text _
                                           & " (" & pServicePtr & ") Serial #=" & TheSerialNo _
                                           & " Rec#=" & Row + 1
                                    pOutReason = Msg
                                    If ThisCustomerNameExcluded = True Then
                                        DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Msg & vbTab & Row,
                                                               "Click YES to continue, NO to terminate, Cancel to cancel operation",
                                                               MsgBoxStyle.YesNo, 7, False, False, True)
                                        If retB = MsgBoxResult.Cancel Then
                                            pOutReason = pOutReason & " Reply cancel " & retB
                                            GoTo ExitPart
                                        Else
                                            pOutReason = pOutReason & " Reply " & retB
                                        End If
                                    Else
                                        ' Without a prompt, retB is cleared and the warning stays
                                        ' in pOutReason while billing goes on.
                                        retB = 0
                                    End If
                                End If
                            End If ' no price

                            ' When frequency usage is not due, no amount, totals or sales line is
                            ' produced for this service.
                            If CustomerFrequencyUsageNotDueBol = True Then ' Frequency usage NOT Due
                                pOutReason = "Frequency Not Due "
                            Else
                                ' The line amount is price times overage, rounded to cents. For
                                ' example, 0.012 times 450 gives 5.40.
                                TheOverAmtDbl = Math.Round(ThePriceDbl * TheOverQtyDbl, 2)
                                If TheOverAmtDbl >= 2.65 AndAlso TheOverAmtDbl <= 2.67 Then
                                    i = i
                                End If
                                TheOverAmtStr = Format(TheOverAmtDbl, "0.00")
                                ' TheServInclQtyAR takes the overage quantity here, not the
                                ' included quantity.
                                TheServAmtsDblAR(pServicePtr) += Math.Round(ThePriceDbl * TheOverQtyDbl, 2)
                                TheServInclQtyAR(pServicePtr) += TheOverQtyDbl
                                ' The transaction amount totals add the unrounded product, while
                                ' the service and device totals add rounded amounts, so they can
                                ' differ by fractions of a cent.
                                TheTrnsAmtsAR(2) += ThePriceDbl * TheOverQtyDbl
                                TheTrnsAmtsAR(0) += ThePriceDbl * TheOverQtyDbl
                                TheTrnsServAmtAR(0, pServicePtr) += ThePriceDbl * TheOverQtyDbl
                                TheTrnsServAmtAR(2, pServicePtr) += ThePriceDbl * TheOverQtyDbl
                                TheDevAmtsAR(2) += TheOverAmtDbl
                                TheDevAmtsAR(0) += TheOverAmtDbl
                                TheDevQtyAR(2) += TheOverQtyDbl
                                TheDevQtyAR(0) += TheUsageTrueLng
                                TheDevQtyAR(1) += TheIncl
                                i = i

                                ' This adds the item, qty, price, total and the rest of the info as symbols
                                If Not DoAddLine("S", Item, TheServNm, TheDeviceModel, TheSerialNo, TheBeg, TheEnd,
                                      TheOverQtyDbl, ThePriceDbl, "", pServicePtr, pMyTemplateSales,
                                                   pmyPendingStr, ClassSalesLine, txtItemDescUsage.Text,
                                                   pMyToPrintStr, pMyToEmailStr, False, "") Then
                                    ' A failed sales line stops the record.
                                    GoTo ExitPart
                                End If
                            End If

                            ' A Stop request is checked again after each sales line.
                            If bStop Then
                                bStopIgnore = False
                                retB = MsgBoxResult.Cancel
                                GoTo ExitPart
                            End If
                            ' With the option set, an IGNORE line with a single-space description
                            ' is added after each item to act as a blank line.
                            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceLineAfterItemEn) = True Then ' blank line?
                                DoAddLine("IGNORE", "", "", "", "", "", "", "", "", "", 0, "", "", "", " ", "", "", False, pOutReason)
                            End If
                        ElseIf thisPV >= ProductVersionEnum.pvPool AndAlso chkExternalFileWrite.Checked Then
                            ' Were doing expense so this is coded as is
                        End If ' ThisIsCustomerExpense
                    End If ' Overages have to be true else if true duel we don't want to show them

                    ' Turn off Frequency Per Customer  BEGEND BEGEND
                    If thisPV >= ProductVersionEnum.pvVersion7 Then ' PV7
                        ' After a due frequency period, this service's end reading is stored as
                        ' the begin for the next frequency billing.
                        If CustomerFrequencyUsageNotDueBol = False Then
                            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingEnabledGoldEn) = True AndAlso lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingByUsageEnabledEn) = True Then
                                FileFrequencyReadingsAR(pServicePtr) = TheEndStr
                                fnDebug("Process the service recs Frequency set end beg=" & TheBeg & " end=" & TheEnd & " used=" & TheUsageLng, 5, False, True, True, False)
                            End If
                        End If
                    End If

                    ' Get and build the purchase lines
                    If optPurchaseNeither.Checked = False AndAlso thisPV >= ProductVersionEnum.pvPayables AndAlso
                            (DoingQBOE = True OrElse RequestMsgSetPurchase IsNot Nothing) Then
                        ' This should be sync to the other createpurchaseline routine
                        If DoingQBOE = False Then
                            ' The purchase target is the bill or the check entry, chosen by the
                            ' Bill option, with the V3 variants when DoingQBOE is set.
                            If OptBill.Checked = True Then
                                rPtr = BillAdd ' Point the pointer to the appropriate entry 
                            Else
                                rPtr = CheckAdd 'point to checkadd ntries 
                            End If
                        Else
                            If OptBill.Checked = True Then
                                rPtr = BillAddV3 ' Point the pointer to the appropriate entry 
                            Else
                                rPtr = CheckAddV3 'point to checkadd ntries 
                            End If
                        End If

                        ' A customer expense sends only an amount to the accounting side. Item and
                        ' names are cleared, and the amount comes from the total field at
                        ' pgmFMonoTotal plus the service index, not plus the field-set offset.
                        If ThisIsCustomerExpense = True Then
                            ' This is for Customer Expense
                            Item = ""
                            CustomerNm = ""
                            tNameRaw = ""
                            tQBName = ""

                            ' We are only adding to Qb the amount no qty or price for Purchase / Expenses here
                            GetFldIfThere(strBeg, pgmFMonoTotal + pServicePtr, False, 0, Nothing, False)
                            pMyPurchaseAmtStr = FixAmt(strBeg, bFixAmtFlag, True)
                        Else
                            pMyPurchaseAmtStr = ""
                        End If

                        ' Expense and purchase lines come down here
                        If lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableClassIsSalesEn) = True Then
                            ' With this payables option, the purchase line reuses the sales line's
                            ' class.
                            ClassPurchaseLine = ClassSalesLine
                        End If
                        ' usage "IN" the file
                        GetFldIfThere(strBeg, pgmFMonoOverage + pMyFldOffset, False, 0, Nothing, False)
                        ' The purchase quantity is the file overage plus the adjustment, held in
                        ' Integer i. The quantity text is replaced only when there is an
                        ' adjustment.
                        i = Val(strBeg) + MyAdj ' Adjust the overage by the adjustment 12/26/22
                        If MyAdj <> 0 Then strBeg = CStr(i)

                        Desc = DescReplace(Desc, "")
                        y = CustomerNm
                        ' This option leaves the customer name off the purchase line.
                        If lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableCustomerNameDONTEn) = True Then
                            y = ""
                        End If
                        ' A failed purchase line stops the record only when the reply was Cancel.
                        If Not PurchaseLineAddSub(rPtr, pMyAccntBank, pMyPayDateStr, Item, strBeg, FilePricesDblAR(pServicePtr), pMyPurchaseAmtStr,
                                                  Desc, y, ClassPurchaseLine, "", ThisAccntExpense, pBillableStr, False, False, pOutReason) Then
                            If retB = MsgBoxResult.Cancel Then
                                GoTo ExitPart
                            End If
                        End If ' not reterr

                        If lstOptSettingsPayable.GetItemChecked(lstOptSettingsPayableSkipLineEn) = True Then ' print now
                            ' The skip-line option adds an empty purchase entry after each line,
                            ' with the flag argument set to True.
                            If Not PurchaseLineAddSub(rPtr, "", Nothing, "", "", "", "", "", "", "", "", "",
                                                      pBillableStr, True, False, pOutReason) Then
                                If retB = MsgBoxResult.Cancel Then
                                    GoTo ExitPart
                                End If
                            End If ' not reterr
                        End If

                    End If ' Purchase Option
                End If ' if item is blank
                ' The loop index is restored here, which undoes any advance made by the AXESS
                ' COLOR branch.
                pServicePtr = l
            Next ' end of for

            ' Add a sep line if asked to
            If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsInvoiceLineAfterDeviceEn) = True Then
                ' The device separator is the DescReplace result of txtDeviceSepLine, or a single
                ' space when that box is blank. A failure to add it is ignored.
                ItemStrX = " "
                If Trim(Me.txtDeviceSepLine.Text) <> "" Then
                    ItemStrX = DescReplace(Me.txtDeviceSepLine.Text, "")
                End If

                If Not DoAddLine("IGNORE", "", "", "", "", "", "", "", "",
                                 "", 0, "", "", "", ItemStrX, "", "", True, pOutReason) Then
                    i = i
                End If
            End If

            ' Subtotals are added only outside QBOE, from version 7 on, and when a subtotal item
            ' is chosen.
            If DoingQBOE = False AndAlso thisPV >= ProductVersionEnum.pvVersion7 Then
                If cboItemSubtotal.Text <> "" Then
                    ' txtExtraSpaceLines(3) holds how many blank lines go before the subtotal and
                    ' (2) how many go after. A non-numeric count adds none.
                    If IsNumeric(txtExtraSpaceLines(3).Text) Then
                        i = txtExtraSpaceLines(3).Text
                        For j = 1 To i
                            If Not DoAddLine("SubTotal Before", "", "", "", "", "", "", "", "", "", 0, "", "", "", "", "", "", True, pOutReason) Then
                                If retB = MsgBoxResult.Cancel Then
                                    GoTo ExitPart
                                End If
                            End If
                        Next
                    End If
                    ' Like the other lines, the subtotal line ends the record only when the reply
                    ' was Cancel.
                    If Not DoAddLine("SubTotal", cboItemSubtotal.Text, "", "", "", "", "", "", "", "", 0, "", "", "", "", "", "", True, pOutReason) Then
                        If retB = MsgBoxResult.Cancel Then
                            GoTo ExitPart
                        End If
                    End If

                    If IsNumeric(txtExtraSpaceLines(2).Text) Then
                        i = txtExtraSpaceLines(2).Text
                        For j = 1 To i
                            If Not DoAddLine("SubTotal After", "", "", "", "", "", "", "", "", "", 0, "", "", "", "", "", "", True, pOutReason) Then
                                If retB = MsgBoxResult.Cancel Then
                                    GoTo ExitPart
                                End If
                            End If
                        Next
                    End If
                End If
            End If

            ' This is the only place that sets a True result.
            ProcessTheServiceRecs = True

        Catch ex As Exception
            ' Exceptions become a CRITICAL report that includes the error number and any inner
            ' message, and the result stays False.
            pOutReason = "Process The Service Recs Err=" & Err.Number & " " & ex.Message
            If ex.InnerException Is Nothing = False Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            ' In testing mode, execution breaks into the debugger before the report is shown.
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "Click YES to continue, NO to terminate",
                             MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try

ExitPart:
        ' Every path ends here, so the result and reason are always logged.
        fnDebug("Process The Service Recs Exit " & ProcessTheServiceRecs & " " & pOutReason, 5, False, True, True, False)

    End Function


End Class
