' Holds a shared QuickBooks session manager and two routines that size or grow sets of
' module-level parallel arrays for customers and items, where one index addresses the same record
' in every array of a set. Each routine either resets its index to zero and allocates all arrays
' fresh at an initial size, or, once the index reaches the upper bound of a reference array,
' enlarges every array with ReDim Preserve so existing entries survive. The arrays of a set must
' always be resized together, or a later index would fall outside some of them. Errors go to
' DoErrorsNoReturn with a yes/no prompt.
Partial Module qbCommon

    ''' <summary>
    ''' Created when the module is first used and shared through this Public field by all callers.
    ''' </summary>
    Public QBSessionManager As Interop.QBFC16.QBSessionManager = New Interop.QBFC16.QBSessionManagerClass

    Public QBTag As String = ""

    Public ShipToID As String = ""   '(rarely used)	(was Ship To Address Code from DB (only used for sales; blank for po's))


#Region "Check Bounds"
    ''' <summary>
    ''' Parameters are ByRef, so corrections reach the caller: a negative pInitVal becomes 500, a
    ''' negative pIncrVal becomes 100, and pOutReason says why. A pVal above zero replaces CustNdx
    ''' as the index checked; the default of -4 keeps CustNdx.
    ''' </summary>
    Public Function CheckCustomerBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 500, Optional ByRef pIncrVal As Integer = 100,
                              Optional ByRef pVal As Integer = -4, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo EH
        pOutReason = ""
        Dim custndx2 As Integer = CustNdx
        If pVal > 0 Then custndx2 = pVal
        If pNew Then        'error check
            CustNdx = 0
            If pInitVal < 0 Then
                pOutReason = "pInitVal < 0 " & pInitVal
                pInitVal = 500
            End If
            Dim i As Integer = pInitVal
            ReDim CustomerTypeAR(i)
            ReDim CustomerNameAR(i)
            ReDim CustomerFNAR(i)
            ReDim CustomerAccntNoAR(i)
            ReDim CustomerListIDAR(i)
            ReDim CustomerEditSequenceAR(i)
            ' The customer index is the last dimension because ReDim Preserve may only change the
            ' last one; the first dimension gives 31 custom field slots.
            ReDim CustomerCustomFldValuesAR(30, i)
            ReDim CustomerCustomFldNamesAR(30, i)

            ReDim CustomerTaxCodeAR(i)
            ReDim CustomerTaxItemAR(i)
            ReDim CustomerTermsAR(i)

            ReDim CustomerConfirmedAR(i)
        Else 'not new
            If pIncrVal < 0 Then
                pOutReason = "Incr val < 0 " & pIncrVal
                pIncrVal = 100
            End If
            ' The new upper bound is worked out before a negative index is clamped. Example: index
            ' 500 with increment 100 grows every array to bounds 0 to 600.
            Dim i As Integer = custndx2 + pIncrVal
            If custndx2 < 0 Then
                pOutReason = "Incr val < 0 " & pIncrVal
                custndx2 = 0
            End If

            ' CustomerFNAR is the reference for all customer arrays; if it was never allocated,
            ' UBound raises an error and the handler runs.
            If custndx2 >= UBound(CustomerFNAR) Then
                ReDim Preserve CustomerTypeAR(i)
                ReDim Preserve CustomerNameAR(i)
                ReDim Preserve CustomerFNAR(i)
                ReDim Preserve CustomerAccntNoAR(i)
                ReDim Preserve CustomerListIDAR(i)
                ReDim Preserve CustomerEditSequenceAR(i)
                ReDim Preserve CustomerCustomFldValuesAR(30, i)
                ReDim Preserve CustomerCustomFldNamesAR(30, i)

                ReDim Preserve CustomerTaxCodeAR(i)
                ReDim Preserve CustomerTaxItemAR(i)
                ReDim Preserve CustomerTermsAR(i)
                ReDim Preserve CustomerConfirmedAR(i)
            End If
        End If

        ' If an error jumps to EX before this line runs, bOK keeps its default False, so the
        ' function returns False.
        Dim bOK As Boolean = True
' Reached both normally and through Resume EX; logs only when a value was corrected or an error
' occurred.
EX:
        If Not bOK OrElse pOutReason <> "" Then
            fnDebug("Check Customer Bounds Exit " & bOK & " " & pOutReason, 5, False, True, True, False)
        End If
        Return bOK
EH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Customer Bounds Err=" & Ern & " " & Erd & " New=" & pNew & " val=" & pVal & " custndx=" & CustNdx & " i2=" & custndx2
        ' With MyTesting set, Stop halts in the debugger before the user is prompted.
        If MyTesting Then Stop : Return False : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate",
                              vbYesNo, 7, False, False, True, False)
        Resume EX
    End Function

    ''' <summary>
    ''' pVal replaces ItemXndx only when above zero; zero and the default -33 keep ItemXndx.
    ''' pInitVal and pIncrVal are used without checks. After an error the function ends without
    ''' Resume, returning False.
    ''' </summary>
    Public Function CheckItemXBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 2000, Optional ByRef pIncrVal As Integer = 1000,
                                     Optional ByRef pVal As Integer = -33) As Boolean
        On Error GoTo EH

        Dim i As Integer
        Dim i2 As Integer = ItemXndx
        If pVal > -1 Then
            If pVal <> 0 Then i2 = pVal
        End If
        If pNew Then        'error check
            ItemXndx = 0
            i = pInitVal
            ' These two combo arrays have a fixed 31 slots, independent of the item count.
            ReDim CustomFldNames4ItemsCboAR(30)
            ReDim CustomFldValues4ItemsCboAR(30)

            ReDim ItemXNameAR(i)
            ReDim ItemXFNAR(i)
            ReDim ItemXListIDAR(i)
            ReDim ItemXEditSequenceAR(i)
            ReDim ItemXTypeStrAR(i)         'item type as string
            ReDim ItemXDescAR(i)
            ReDim ItemXDescPurchAR(i)       'purchased desc
            ReDim ItemXITypeAR(i)   'item type
            ReDim ItemXPrefVendorAR(i)
            ReDim ItemXSalesAndPurchaseAR(i)

            ReDim ItemXPriceAR(i) 'Selling Price
            ReDim ItemXCostAR(i)  'purchased price
            ReDim ItemXIsDupAR(i)

            ReDim ItemXConfirmedAR(i)
            ReDim ItemXTaxCodeAR(i)
            ReDim ItemXUOMSetNameAR(i)
            ReDim ItemXMPNAR(i)  'manuf part no

            ReDim ItemXCustomFldNamesAR(30, i)
            ReDim ItemXCustomFldValuesAR(30, i)

            ReDim ItemXPrefVendorAR(i)
            ReDim ItemXTypeCodeAR(i)
        Else 'not new
            ' ItemXNameAR is the reference array. Example: index 2000 against bound 2000 with
            ' increment 1000 grows every item array to bounds 0 to 3000.
            If i2 >= UBound(ItemXNameAR) Then
                i = i2 + pIncrVal
                ' Preserving at the same size leaves these two arrays and their contents
                ' unchanged.
                ReDim Preserve CustomFldNames4ItemsCboAR(30)
                ReDim Preserve CustomFldValues4ItemsCboAR(30)

                ReDim Preserve ItemXNameAR(i)
                ReDim Preserve ItemXFNAR(i)
                ReDim Preserve ItemXListIDAR(i)
                ReDim Preserve ItemXEditSequenceAR(i)
                ReDim Preserve ItemXTypeStrAR(i)         'item type as string
                ReDim Preserve ItemXDescAR(i)
                ReDim Preserve ItemXDescPurchAR(i)       'purchased desc
                ReDim Preserve ItemXITypeAR(i)   'item type
                ReDim Preserve ItemXPrefVendorAR(i)
                ReDim Preserve ItemXSalesAndPurchaseAR(i)

                ReDim Preserve ItemXPriceAR(i) 'Selling Price
                ReDim Preserve ItemXCostAR(i)  'purchased price
                ReDim Preserve ItemXIsDupAR(i)

                ReDim Preserve ItemXConfirmedAR(i)

                ReDim Preserve ItemXTaxCodeAR(i)
                ReDim Preserve ItemXUOMSetNameAR(i)
                ReDim Preserve ItemXMPNAR(i)  'manuf part no

                ReDim Preserve ItemXCustomFldNamesAR(30, i)
                ReDim Preserve ItemXCustomFldValuesAR(30, i)

                ReDim Preserve ItemXPrefVendorAR(i)
                ReDim Preserve ItemXTypeCodeAR(i)
            End If
        End If

        Return True
EH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Item X Bounds Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate",
                              vbYesNo, 7, False, False, True, False)
    End Function
#End Region

End Module
