' Grows, resets or releases the class-level parallel arrays that hold item and vendor records, so
' callers can write at an index without running past the end. Within each function, every array in
' a branch is resized to the same upper bound, which keeps the arrays the same length. The count
' fields ItemXndx and VendorNdx go back to 0 whenever the arrays are created afresh. Growth is
' decided from the name array's upper bound alone, so the other arrays are taken to match it.
' Errors jump to a local handler that reports through DoErrorsNoReturn, copies the message to
' pOutReason and returns False; success returns True.
Partial Public Class QBAPIV3Cl

    'for sorting

    ''' <summary>
    ''' Item X Array. 
    ''' </summary>
    Public Shared Function CheckItemXBounds(
                          Optional ByRef pNew As Boolean = False _
                        , Optional ByRef pInitVal As Integer = 200 _
                        , Optional ByRef pIncrVal As Integer = 100 _
                        , Optional ByRef pVal As Integer = -33 _
                        , Optional ByRef pForceReDim As Object = False _
                        , Optional ByVal pMakeNothing As Boolean = False _
                        , Optional ByRef pOutReason As String = "") As Boolean

        ' Resume Next is replaced at once by the GoTo below, so any runtime error in the body
        ' jumps to L1.
        On Error Resume Next
        On Error GoTo L1

        Dim lNdx As Integer
        ' i2 is the index the caller needs to fit: the current count unless a positive pVal is
        ' passed; a pVal of 0 or the -33 default leaves it at ItemXndx.
        Dim i2 As Integer = ItemXndx

        If pVal > 0 Then i2 = pVal

        ' A fresh start, or a call after the name array was never made or was released by
        ' pMakeNothing, allocates every array with upper bound pInitVal (201 slots by default) and
        ' drops any old contents.
        If pNew OrElse ItemXNameAR Is Nothing Then
            ItemXndx = 0
            lNdx = pInitVal
            ReDim ItemXNameAR(lNdx)
            ReDim ItemXFNAR(lNdx)
            ReDim ItemXIDAR(lNdx)
            ReDim ItemXSyncTokenAR(lNdx)
            ReDim ItemXTypeStrAR(lNdx)
            ReDim ItemXDescAR(lNdx)
            ReDim ItemXDescPurchAR(lNdx)
            ReDim ItemXTypeAR(lNdx) 'Item.Type
            ReDim ItemXTypeCodeAR(lNdx)
            ReDim ItemXPrefVendorAR(lNdx)
            ReDim ItemXSalesAndPurchaseAR(lNdx)
            ReDim ItemXPriceAR(lNdx)
            ReDim ItemXCostAR(lNdx)
            ReDim ItemXIsDupAR(lNdx)
            ReDim ItemXConfirmedAR(lNdx)
            ' The custom field arrays keep the field number as the first dimension and the item
            ' index last, because ReDim Preserve can only change the last dimension; the growth
            ' branch below depends on this layout.
            ReDim ItemXCustomFldValuesAR(CustFldsMax - 1, lNdx)
            ReDim ItemXPrefVendorAR(lNdx)
            ReDim ItemXCustomFldNamesAR(CustFldsMax - 1, lNdx)
            ReDim ItemXPrefVendorAR(lNdx)
            ReDim ItemXQtyOnHandDblAR(lNdx)
            ReDim ItemXQtyOnOrderDblAR(lNdx)
            ReDim ItemXQtyOnSalesOrderDblAR(lNdx)
            ReDim ItemXTaxCodeAR(lNdx)
            ReDim ItemXTaxableAR(lNdx)
            ReDim ItemXMPNAR(lNdx)
            ReDim ItemXConfirmedRecentAR(lNdx)
            ReDim ItemXPickQtyDblAR(lNdx)
            ReDim ItemXDBProdIDAR(lNdx)
            ReDim ItemXUOMAR(lNdx)
            ReDim ItemXUOMPOAR(lNdx)
            ReDim ItemXUOMPOEDIAR(lNdx)
            ReDim ItemXMICQtyDeltaThisCycleDBLAR(lNdx)
            ReDim ItemXMICQtyDeltaThisOrderDBLAR(lNdx)
            ReDim ItemXAccntIncomeAR(lNdx)
            ReDim ItemXAccntCOGSExpAR(lNdx)
            ReDim ItemXAccntAssetAR(lNdx)
            ReDim ItemXDateTimeCreatedStrAR(lNdx)
            ReDim ItemXDateTimeModStrAR(lNdx)
            ReDim ItemXSKUAR(lNdx)
            ReDim ItemXClassAR(lNdx)
            ReDim ItemXClassIDAR(lNdx)
            ReDim ItemXParentAR(lNdx)

            'for sorting
            ReDim ItemXNameUCAR(lNdx)
            ReDim ItemXFNUCAR(lNdx)
            ReDim ItemXParentUCAR(lNdx)

        ElseIf i2 >= UBound(ItemXNameAR, 1) OrElse pForceReDim Then
            ' Example: ItemXndx 200 with bound 200 and the default step gives a new bound of 300.
            ' A forced call sets the bound to exactly i2 instead, which can shrink the arrays;
            ' pVal 50 trims every array to bound 50 and drops the entries above it.
            lNdx = i2 + pIncrVal
            If pForceReDim OrElse i2 > lNdx Then lNdx = i2
            ' A forced resize also lowers ItemXndx to pVal when a pVal is given and smaller.
            If pForceReDim AndAlso pVal > -1 AndAlso pVal < ItemXndx Then ItemXndx = pVal

            ReDim Preserve ItemXNameAR(lNdx)
            ReDim Preserve ItemXFNAR(lNdx)
            ReDim Preserve ItemXIDAR(lNdx)
            ReDim Preserve ItemXSyncTokenAR(lNdx)
            ReDim Preserve ItemXTypeStrAR(lNdx)
            ReDim Preserve ItemXDescAR(lNdx)
            ReDim Preserve ItemXDescPurchAR(lNdx)
            ReDim Preserve ItemXTypeAR(lNdx) 'Item.Type
            ReDim Preserve ItemXTypeCodeAR(lNdx)
            ReDim Preserve ItemXPrefVendorAR(lNdx)
            ReDim Preserve ItemXSalesAndPurchaseAR(lNdx)
            ReDim Preserve ItemXPriceAR(lNdx)
            ReDim Preserve ItemXCostAR(lNdx)
            ReDim Preserve ItemXIsDupAR(lNdx)
            ReDim Preserve ItemXConfirmedAR(lNdx)
            ReDim Preserve ItemXCustomFldValuesAR(CustFldsMax - 1, lNdx)
            ReDim Preserve ItemXPrefVendorAR(lNdx)
            ReDim Preserve ItemXCustomFldNamesAR(CustFldsMax - 1, lNdx)
            ReDim Preserve ItemXPrefVendorAR(lNdx)
            ReDim Preserve ItemXQtyOnHandDblAR(lNdx)
            ReDim Preserve ItemXQtyOnOrderDblAR(lNdx)
            ReDim Preserve ItemXQtyOnSalesOrderDblAR(lNdx)
            ReDim Preserve ItemXTaxCodeAR(lNdx)
            ReDim Preserve ItemXTaxableAR(lNdx)
            ReDim Preserve ItemXMPNAR(lNdx)
            ReDim Preserve ItemXConfirmedRecentAR(lNdx)
            ReDim Preserve ItemXPickQtyDblAR(lNdx)
            ReDim Preserve ItemXDBProdIDAR(lNdx)
            ReDim Preserve ItemXUOMAR(lNdx)
            ReDim Preserve ItemXUOMPOAR(lNdx)
            ReDim Preserve ItemXUOMPOEDIAR(lNdx)
            ReDim Preserve ItemXMICQtyDeltaThisCycleDBLAR(lNdx)
            ReDim Preserve ItemXMICQtyDeltaThisOrderDBLAR(lNdx)
            ReDim Preserve ItemXAccntIncomeAR(lNdx)
            ReDim Preserve ItemXAccntCOGSExpAR(lNdx)
            ReDim Preserve ItemXAccntAssetAR(lNdx)
            ReDim Preserve ItemXDateTimeCreatedStrAR(lNdx)
            ReDim Preserve ItemXDateTimeModStrAR(lNdx)
            ReDim Preserve ItemXSKUAR(lNdx)
            ReDim Preserve ItemXClassAR(lNdx)
            ReDim Preserve ItemXClassIDAR(lNdx)
            ReDim Preserve ItemXParentAR(lNdx)

            'for sorting
            ReDim Preserve ItemXNameUCAR(lNdx)
            ReDim Preserve ItemXFNUCAR(lNdx)
            ReDim Preserve ItemXParentUCAR(lNdx)

        End If

        ' Release runs after any resize in the same call, so pNew together with pMakeNothing ends
        ' with nothing allocated; the next call then finds ItemXNameAR Nothing and reallocates.
        If pMakeNothing Then
            ItemXNameAR = Nothing
            ItemXFNAR = Nothing
            ItemXIDAR = Nothing
            ItemXSyncTokenAR = Nothing
            ItemXTypeStrAR = Nothing 'Item.Type.ToString
            ItemXDescAR = Nothing
            ItemXDescPurchAR = Nothing
            ItemXTypeAR = Nothing 'Item.Type
            ItemXTypeCodeAR = Nothing
            ItemXPrefVendorAR = Nothing
            ItemXSalesAndPurchaseAR = Nothing
            ItemXPriceAR = Nothing
            ItemXCostAR = Nothing
            ItemXIsDupAR = Nothing
            ItemXConfirmedAR = Nothing 'Name validation
            ItemXSKUAR = Nothing
            ItemXCustomFldValuesAR = Nothing
            ItemXPrefVendorAR = Nothing
            ItemXCustomFldNamesAR = Nothing
            ItemXPrefVendorAR = Nothing
            ItemXQtyOnHandDblAR = Nothing
            ItemXQtyOnOrderDblAR = Nothing
            ItemXQtyOnSalesOrderDblAR = Nothing
            ItemXTaxCodeAR = Nothing
            ItemXTaxableAR = Nothing
            ItemXMPNAR = Nothing
            ItemXConfirmedRecentAR = Nothing
            ItemXPickQtyDblAR = Nothing
            ItemXDBProdIDAR = Nothing
            ItemXUOMAR = Nothing
            ItemXUOMPOAR = Nothing
            ItemXUOMPOEDIAR = Nothing
            ItemXMICQtyDeltaThisCycleDBLAR = Nothing
            ItemXMICQtyDeltaThisOrderDBLAR = Nothing
            ItemXAccntIncomeAR = Nothing
            ItemXAccntCOGSExpAR = Nothing
            ItemXAccntAssetAR = Nothing
            ItemXDateTimeCreatedStrAR = Nothing
            ItemXDateTimeModStrAR = Nothing
            ItemXClassAR = Nothing
            ItemXClassIDAR = Nothing
            ItemXParentAR = Nothing

            'for sorting
            ItemXNameUCAR = Nothing
            ItemXFNUCAR = Nothing
            ItemXParentUCAR = Nothing

            ' ThisItemNdx is moved to a negative value outside any array index, and the count
            ' returns to 0 to match the released arrays.
            ThisItemNdx = -999
            ItemXndx = 0
        End If

        Return True
        Exit Function
L1:
        ' With MyTesting set, the single-line If runs Stop and then Resume, retrying the failing
        ' statement; otherwise the message goes to pOutReason and DoErrorsNoReturn and the
        ' function exits returning the default False.
        Ern = Err.Number : Erd = Err.Description : Msg = "Check Item X Bounds Err=" & Ern & " " & Erd : If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Exit Function

    End Function


    ''' <summary>
    ''' Rewritten Vendor Arrays 
    ''' </summary>
    Public Function CheckVendorBounds1(
                                Optional ByRef pNew As Boolean = False _
                              , Optional ByRef pInitVal As Integer = 2000 _
                              , Optional ByRef pIncrVal As Integer = 1000 _
                              , Optional ByRef pVal As Integer = -33 _
                              , Optional ByRef pForceReDim As Object = False _
                              , Optional ByRef pOutReason As String = "") As Boolean

        ' UBound is probed with errors suppressed, so Ern afterwards tells whether the arrays
        ' exist (0), are not yet made (9), or failed some other way.
        On Error Resume Next
        ' WhereAt records the last step reached and is appended to the error message in L1, so a
        ' report shows where the failure happened.
        WhereAt = "CVB, ENTRY "
        Dim lUBound As Integer = UBound(VendorNameAR)
        Ern = Err.Number : Erd = Err.Description
        On Error GoTo L1
        ' Any error other than 9 is logged and then re-raised with the same number and description
        ' so that it reaches L1.
        If Ern <> 9 AndAlso Ern <> 0 Then
            fnDebug("Check Vendor Bounds In Line Error=" & Ern & " " & Erd, 5, False, True, True, False, False)
            'please note the format for handling errors does not allow me to change order of assigning values to VB Err.Number, Err.Description or msg...
            Err.Raise(Ern, "Check Vendor Bounds", Erd, Nothing, Nothing)
        End If

        Dim i2 As Integer = VendorNdx
        WhereAt = "CVB, i2=" & i2
        If pVal > 0 Then i2 = pVal

        ' Error 9 from the probe is handled like pNew: the count is reset and all six arrays are
        ' made with upper bound pInitVal, 2001 slots by default.
        If pNew OrElse (Ern = 9) Then
            VendorNdx = 0
            lUBound = pInitVal
            WhereAt = "CVB, i2=" & i2 & "/" & Erd
            ReDim VendorNameAR(lUBound)
            ReDim VendorIDAR(lUBound)
            ReDim VendorCurrencyNameAR(lUBound)
            ReDim VendorConfirmedAR(lUBound)
            ReDim VendorDateTimeCreatedStrAR(lUBound)
            ReDim VendorDateTimeModStrAR(lUBound)
        Else
            ' The grown bound is measured from VendorNdx, not from i2: VendorNdx 2000 with bound
            ' 2000 and step 1000 gives 3000, but pVal 5000 makes i2 exceed that, so the bound
            ' becomes 5000.
            lUBound = VendorNdx + pIncrVal
            If i2 >= UBound(VendorNameAR) OrElse pForceReDim Then
                ' A forced resize sets the bound to exactly i2 and can shrink the arrays; unlike
                ' the item function, VendorNdx is left unchanged here.
                If pForceReDim OrElse i2 > lUBound Then lUBound = i2
                WhereAt = "CVB, pForceReDim " & lUBound
                ReDim Preserve VendorNameAR(lUBound)
                ReDim Preserve VendorIDAR(lUBound)
                ReDim Preserve VendorCurrencyNameAR(lUBound)
                ReDim Preserve VendorConfirmedAR(lUBound)
                ReDim Preserve VendorDateTimeCreatedStrAR(lUBound)
                ReDim Preserve VendorDateTimeModStrAR(lUBound)
            End If
        End If

        WhereAt = "CVB, Exit "
        CheckVendorBounds1 = True
L0:
        Exit Function
L1:
        ' With MyTesting set, Stop then Resume retries the failing line; otherwise Resume L0
        ' clears the error and exits, and the return value stays False because it is only set True
        ' on the success path.
        Ern = Err.Number : Erd = Err.Description : Msg = "Check Vendor Bounds Err=" & Ern & " " & Erd & " " & WhereAt : If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume L0
    End Function

    ''' <summary>
    ''' Rewritten Vendor Arrays 
    ''' </summary>
    Public Shared Function CheckVendorBounds2(
                                Optional ByRef pNew As Boolean = False _
                              , Optional ByRef pInitVal As Integer = 2000 _
                              , Optional ByRef pIncrVal As Integer = 1000 _
                              , Optional ByRef pVal As Integer = -33 _
                              , Optional ByRef pForceReDim As Object = False _
                              , Optional ByRef pOutReason As String = "") As Boolean

        ' Same steps as CheckVendorBounds1 over the same vendor arrays, but Shared, so it needs no
        ' instance; its WhereAt and message text use the same CVB wording, so an error report does
        ' not tell the two functions apart.
        On Error Resume Next
        WhereAt = "CVB, ENTRY "
        Dim lUBound As Integer = UBound(VendorNameAR)
        Ern = Err.Number : Erd = Err.Description
        On Error GoTo L1
        ' As above, only a non-9 error from the probe is logged and re-raised; error 9 falls
        ' through to a fresh allocation.
        If Ern <> 9 AndAlso Ern <> 0 Then
            fnDebug("Check Vendor Bounds In Line Error=" & Ern & " " & Erd, 5, False, True, True, False, False)
            'please note the format for handling errors does not allow me to change order of assigning values to VB Err.Number, Err.Description or msg...
            Err.Raise(Ern, "Check Vendor Bounds", Erd, Nothing, Nothing)
        End If

        Dim i2 As Integer = VendorNdx
        WhereAt = "CVB, i2=" & i2
        If pVal > 0 Then i2 = pVal

        ' A missing array or pNew resets VendorNdx to 0 and allocates all six arrays at pInitVal,
        ' discarding any earlier contents.
        If pNew OrElse (Ern = 9) Then
            VendorNdx = 0
            lUBound = pInitVal
            WhereAt = "CVB, i2=" & i2 & "/" & Erd
            ReDim VendorNameAR(lUBound)
            ReDim VendorIDAR(lUBound)
            ReDim VendorCurrencyNameAR(lUBound)
            ReDim VendorConfirmedAR(lUBound)
            ReDim VendorDateTimeCreatedStrAR(lUBound)
            ReDim VendorDateTimeModStrAR(lUBound)
        Else
            ' The new bound is VendorNdx plus pIncrVal, raised to i2 when i2 is larger or when the
            ' resize is forced.
            lUBound = VendorNdx + pIncrVal
            If i2 >= UBound(VendorNameAR) OrElse pForceReDim Then
                If pForceReDim OrElse i2 > lUBound Then lUBound = i2
                WhereAt = "CVB, pForceReDim " & lUBound
                ReDim Preserve VendorNameAR(lUBound)
                ReDim Preserve VendorIDAR(lUBound)
                ReDim Preserve VendorCurrencyNameAR(lUBound)
                ReDim Preserve VendorConfirmedAR(lUBound)
                ReDim Preserve VendorDateTimeCreatedStrAR(lUBound)
                ReDim Preserve VendorDateTimeModStrAR(lUBound)
            End If
        End If

        WhereAt = "CVB, Exit "
        CheckVendorBounds2 = True
L0:
        Exit Function
L1:
        ' On failure the message is returned in pOutReason and reported, and Resume L0 exits with
        ' the function still False.
        Ern = Err.Number : Erd = Err.Description : Msg = "Check Vendor Bounds Err=" & Ern & " " & Erd & " " & WhereAt : If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume L0
    End Function

End Class
