' Keeps three groups of shared parallel arrays (payment methods, customers, terms) sized in step,
' so one index addresses the same record in every array of a group. Each bounds function creates
' its group at an initial upper bound, grows it or fits it exactly to a slot with ReDim Preserve,
' and can erase it. Callers use pNew to start fresh, pVal to size around a given slot, pForceReDim
' to fit the arrays exactly to that slot, and pMakeNothing to release them. The functions read and
' reset the shared Ndx counters used elsewhere in the class. Every runtime error goes to one
' handler that records it in CommonStubNew, fills pOutReason, reports it and returns False.
Imports DevDefined.OAuth.Consumer

Imports DevDefined.OAuth.Framework
Imports IO = System.IO

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Diagnostics
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.LinqExtender

Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports System.Web
Imports System.Web.HttpUtility
Partial Public Class QBAPIV3Cl







#Region "Contact Ck Bounds"


    ''' <summary>
    ''' Sizes the five payment-method arrays together and returns True, or False after an error has
    ''' been reported. pNew and pInitVal are ByRef but are never written; only pOutReason is written
    ''' back.
    ''' </summary>
    Shared Function CheckPaymentMethodBounds(Optional ByRef pNew As Boolean = False,
          Optional ByRef pInitVal As Integer = 20, Optional pIncrVal As Integer = 10, Optional pVal As Integer = -33,
          Optional pForceReDim As Boolean = False, Optional pMakeNothing As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo Error_Catch

        Dim lReDim As Integer
        Dim lLB As Integer
        Dim lUB As Integer
        Dim J As Integer
        Dim L As Integer
        Dim lNdxNext As Integer

        ' J is the slot the arrays must hold: the current PaymentMethodNdx, or pVal when the
        ' caller passes 0 or more, since the default -33 means use the current index.
        J = PaymentMethodNdx
        L = PaymentMethodNdx
        If pVal > -1 Then
            J = pVal
            lNdxNext = J
        End If

        ' A fresh start, or arrays that were never created, gets upper bound pInitVal, so the
        ' default 20 gives 21 elements (indices 0 to 20) and the index restarts at 0.
        If pNew OrElse PaymentMethodFNAR Is Nothing Then
            PaymentMethodNdx = 0
            lReDim = pInitVal
            ReDim PaymentMethodNameAR(lReDim)
            ReDim PaymentMethodFNAR(lReDim)
            ReDim PaymentMethodIDAR(lReDim)
            ReDim PaymentMethodSyncTokenAR(lReDim)

            ReDim PaymentMethodConfirmedAR(lReDim)
        Else
            ' The growth target is J plus the increment; for example J = 20 with pIncrVal 10 gives
            ' upper bound 30.
            lReDim = J + pIncrVal

            ' While J is still below the current upper bound nothing is resized unless a forced
            ' fit is asked for, so J = 12 against UBound 20 leaves the arrays as they are.
            If J >= UBound(PaymentMethodFNAR) OrElse pForceReDim Then
                ' J can exceed J + pIncrVal only when the increment is negative, so in ordinary
                ' use this branch is the forced fit.
                If pForceReDim OrElse J > lReDim Then

                    ' A forced fit to a slot below the current index pulls the index back to it;
                    ' for example PaymentMethodNdx 15 with pVal 12 trims the arrays to upper bound
                    ' 12, sets the index to 12 and discards the entries above.
                    If pForceReDim AndAlso pVal > -1 AndAlso pVal < PaymentMethodNdx Then
                        PaymentMethodNdx = pVal

                    End If

                    lReDim = J    ' this sets up eact with needed arrin
                ElseIf lReDim < PaymentMethodFNAR.Length - 1 Then
                    ' Reached only when the target is below the current upper bound, which needs a
                    ' negative increment; the arrays then grow to current length plus 5 instead of
                    ' shrinking, e.g. length 21 gives upper bound 26.
                    lReDim = PaymentMethodFNAR.Length + 5
                End If

                ' Every array gets the same bound, so they stay parallel; Preserve keeps the
                ' existing entries up to the new bound.
                ReDim Preserve PaymentMethodNameAR(lReDim)
                ReDim Preserve PaymentMethodFNAR(lReDim)
                ReDim Preserve PaymentMethodIDAR(lReDim)
                ReDim Preserve PaymentMethodSyncTokenAR(lReDim)
                ReDim Preserve PaymentMethodConfirmedAR(lReDim)
            End If
        End If

        ' This runs after any resize above. Erase leaves the arrays Nothing, so the next call
        ' takes the fresh-start branch at pInitVal.
        If pMakeNothing Then
            Erase PaymentMethodNameAR
            Erase PaymentMethodFNAR
            Erase PaymentMethodIDAR
            Erase PaymentMethodSyncTokenAR

            PaymentMethodNdx = 0
            ThisPaymentMethodNdx = -999
        End If
        ' Returning here keeps the success path from falling through into the error handler.
        Return True

Error_Catch:             '5/22/2010;2010
        CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Check PaymentMethod Bounds Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd

        ' In testing mode execution stops in the debugger and Resume retries the failing
        ' statement; otherwise the message goes to pOutReason and to DoErrorsNoReturn, and False
        ' is returned.
        If MyTesting Then Stop : Resume
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & vbTab & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Return False
    End Function

    ''' <summary>
    ''' Applies the same sizing rules as CheckPaymentMethodBounds to the customer arrays, with a
    ''' larger initial upper bound of 500 and an increment of 100.
    ''' </summary>
    Shared Function CheckCustomerBounds(Optional ByRef pNew As Boolean = False,
                  Optional ByRef pInitVal As Integer = 500, Optional pIncrVal As Integer = 100, Optional pVal As Integer = -33,
              Optional pForceReDim As Boolean = False, Optional pMakeNothing As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean


        On Error GoTo Error_Catch

        Dim lReDim As Integer
        Dim lLB As Integer
        Dim lUB As Integer
        Dim J As Integer
        Dim L As Integer
        Dim lNdxNext As Integer

        ' As above, J is CustomerNdx unless pVal is 0 or more.
        J = CustomerNdx
        L = CustomerNdx
        If pVal > -1 Then
            J = pVal
            lNdxNext = J

        End If

        If pNew OrElse CustomerFNAR Is Nothing Then
            CustomerNdx = 0
            lReDim = pInitVal

            ReDim CustomerTypeAR(lReDim)
            ReDim CustomerNameAR(lReDim)

            ReDim CustomerFNAR(lReDim)
            ReDim CustomerIDAR(lReDim)
            ReDim CustomerSyncTokenAR(lReDim)

            ' The two custom-field tables are two-dimensional with the customer index last,
            ' because ReDim Preserve can change only the last dimension. The first dimension,
            ' CustFldsMax - 1, must match on every resize, or ReDim Preserve raises an error that
            ' lands in Error_Catch.
            ReDim CustomerCustomFldValuesAR(CustFldsMax - 1, lReDim)
            ReDim CustomerCustomFldNamesAR(CustFldsMax - 1, lReDim)
            ReDim CustomerAccntNoAR(lReDim)
            ReDim CustomerExtLinkAR(lReDim)
            ReDim CustomerEmailAR(lReDim)
            ReDim CustomerUserNameAR(lReDim)

            ReDim CustomerColPtrRel1AR(lReDim)
            ReDim CustomerConfirmedAR(lReDim)

            ReDim CustomerTaxNameAR(lReDim)
            ReDim CustomerTaxCodeAR(lReDim)
            ReDim CustomerDateTimeCreatedStrAR(lReDim)

            ReDim CustomerDateTimeModStrAR(lReDim)

            ReDim CustomerTermsAR(lReDim)
            ReDim CustomerDeliveryMethodAR(lReDim)
            ReDim CustomerTaxableAR(lReDim)
            ReDim CustomerTaxCodeIdAR(lReDim)

            ReDim CustomerCurrencyCodeAR(lReDim)
            ReDim CustomerCurrencyNameAR(lReDim)
            ReDim CustomerOtherPhAR(lReDim)

        Else
            ' For example, CustomerNdx 500 against UBound 500 gives a new upper bound of 600.
            lReDim = J + pIncrVal

            If J >= UBound(CustomerFNAR) OrElse pForceReDim Then
                If pForceReDim OrElse J > lReDim Then

                    ' For a forced fit, CustomerNdx 300 with pVal 250 trims every customer array
                    ' to upper bound 250 and sets the index to 250.
                    If pForceReDim AndAlso pVal > -1 AndAlso pVal < CustomerNdx Then
                        CustomerNdx = pVal

                    End If

                    lReDim = J    ' this sets up eact with needed arrin
                ElseIf lReDim < CustomerFNAR.Length - 1 Then
                    ' Same fallback as for payment methods: with a negative increment the arrays
                    ' grow to length plus 5 rather than shrink.
                    lReDim = CustomerFNAR.Length + 5
                End If

                ReDim Preserve CustomerTypeAR(lReDim)
                ReDim Preserve CustomerNameAR(lReDim)
                ReDim Preserve CustomerFNAR(lReDim)
                ReDim Preserve CustomerIDAR(lReDim)
                ReDim Preserve CustomerSyncTokenAR(lReDim)

                ' Only the customer dimension changes here; the custom-field dimension keeps its
                ' size.
                ReDim Preserve CustomerCustomFldValuesAR(CustFldsMax - 1, lReDim)
                ReDim Preserve CustomerCustomFldNamesAR(CustFldsMax - 1, lReDim)
                ReDim Preserve CustomerAccntNoAR(lReDim)
                ReDim Preserve CustomerExtLinkAR(lReDim)
                ReDim Preserve CustomerEmailAR(lReDim)
                ReDim Preserve CustomerUserNameAR(lReDim)
                ReDim Preserve CustomerColPtrRel1AR(lReDim)
                ReDim Preserve CustomerConfirmedAR(lReDim)

                ReDim Preserve CustomerTaxNameAR(lReDim)
                ReDim Preserve CustomerTaxCodeAR(lReDim)
                ReDim Preserve CustomerDateTimeCreatedStrAR(lReDim)

                ReDim Preserve CustomerDateTimeModStrAR(lReDim)

                ReDim Preserve CustomerTermsAR(lReDim)
                ReDim Preserve CustomerDeliveryMethodAR(lReDim)
                ReDim Preserve CustomerTaxableAR(lReDim)
                ReDim Preserve CustomerTaxCodeIdAR(lReDim)

                ReDim Preserve CustomerCurrencyCodeAR(lReDim)
                ReDim Preserve CustomerCurrencyNameAR(lReDim)
                ReDim Preserve CustomerOtherPhAR(lReDim)

            End If
        End If

        ' Once CustomerFNAR is erased and left Nothing, the next call reallocates all customer
        ' arrays at pInitVal; the index counters are reset below.
        If pMakeNothing Then
            Erase CustomerTypeAR
            Erase CustomerNameAR
            Erase CustomerFNAR
            Erase CustomerIDAR
            Erase CustomerSyncTokenAR
            Erase CustomerOtherPhAR

            Erase CustomerCustomFldValuesAR
            Erase CustomerCustomFldNamesAR

            Erase CustomerAccntNoAR
            Erase CustomerExtLinkAR

            Erase CustomerEmailAR
            Erase CustomerUserNameAR
            Erase CustomerColPtrRel1AR
            Erase CustomerConfirmedAR

            Erase CustomerTaxNameAR
            Erase CustomerTaxCodeAR

            Erase CustomerDateTimeCreatedStrAR
            Erase CustomerDateTimeModStrAR

            Erase CustomerTermsAR
            Erase CustomerDeliveryMethodAR

            Erase CustomerCurrencyCodeAR
            Erase CustomerCurrencyNameAR

            CustomerNdx = 0
            ThisCustomerNdx = -999
        End If
        Return True

Error_Catch:             '5/22/2010;2010
        CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Check Customer Bounds Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd

        If MyTesting Then Stop : Resume
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & vbTab & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Return False
    End Function

    ''' <summary>
    ''' An instance, not Shared, version of the customer sizing with no pMakeNothing option. It
    ''' sizes a shorter list of customer arrays, and its grow path neither lowers CustomerNdx nor
    ''' applies the length-plus-5 fallback.
    ''' </summary>
    Function CheckCustomerBounds2NotUsed(Optional ByRef pNew As Boolean = False,
  Optional ByRef pInitVal As Integer = 500, Optional pIncrVal As Integer = 100, Optional pVal As Integer = -33,
          Optional pForceReDim As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean


        On Error GoTo Error_Catch

        Dim lReDim As Integer
        Dim lLB As Integer
        Dim lUB As Integer
        Dim J As Integer
        Dim L As Integer
        Dim lNdxNext As Integer

        J = CustomerNdx
        L = CustomerNdx
        If pVal > -1 Then
            J = pVal
            lNdxNext = J

        End If

        If pNew OrElse CustomerFNAR Is Nothing Then
            CustomerNdx = 0
            lReDim = pInitVal

            ReDim CustomerTypeAR(lReDim)
            ReDim CustomerNameAR(lReDim)

            ReDim CustomerFNAR(lReDim)
            ReDim CustomerIDAR(lReDim)
            ReDim CustomerSyncTokenAR(lReDim)

            ReDim CustomerCustomFldValuesAR(CustFldsMax - 1, lReDim)
            ReDim CustomerCustomFldNamesAR(CustFldsMax - 1, lReDim)
            ReDim CustomerAccntNoAR(lReDim)
            ReDim CustomerExtLinkAR(lReDim)
            ReDim CustomerEmailAR(lReDim)
            ReDim CustomerUserNameAR(lReDim)

            ReDim CustomerColPtrRel1AR(lReDim)
            ReDim CustomerConfirmedAR(lReDim)

            ReDim CustomerTaxNameAR(lReDim)
            ReDim CustomerTaxCodeAR(lReDim)
            ReDim CustomerDateTimeCreatedStrAR(lReDim)

            ReDim CustomerDateTimeModStrAR(lReDim)

            ReDim CustomerTermsAR(lReDim)

            ReDim CustomerOtherPhAR(lReDim)

        Else
            lReDim = J + pIncrVal

            If J >= UBound(CustomerFNAR) OrElse pForceReDim Then
                ' With a forced fit or a negative increment the arrays are fitted to exactly J;
                ' otherwise they grow to J + pIncrVal.
                If pForceReDim OrElse J > lReDim Then

                    lReDim = J    ' this sets up eact with needed arrin
                End If

                ReDim Preserve CustomerTypeAR(lReDim)
                ReDim Preserve CustomerNameAR(lReDim)
                ReDim Preserve CustomerFNAR(lReDim)
                ReDim Preserve CustomerIDAR(lReDim)
                ReDim Preserve CustomerSyncTokenAR(lReDim)

                ReDim Preserve CustomerCustomFldValuesAR(CustFldsMax - 1, lReDim)
                ReDim Preserve CustomerCustomFldNamesAR(CustFldsMax - 1, lReDim)
                ReDim Preserve CustomerAccntNoAR(lReDim)
                ReDim Preserve CustomerExtLinkAR(lReDim)
                ReDim Preserve CustomerEmailAR(lReDim)
                ReDim Preserve CustomerUserNameAR(lReDim)
                ReDim Preserve CustomerColPtrRel1AR(lReDim)
                ReDim Preserve CustomerConfirmedAR(lReDim)

                ReDim Preserve CustomerTaxNameAR(lReDim)
                ReDim Preserve CustomerTaxCodeAR(lReDim)
                ReDim Preserve CustomerDateTimeCreatedStrAR(lReDim)

                ReDim Preserve CustomerDateTimeModStrAR(lReDim)

                ReDim Preserve CustomerTermsAR(lReDim)
                ReDim Preserve CustomerOtherPhAR(lReDim)

            End If
        End If
        Return True

Error_Catch:             '5/22/2010;2010
        CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Check Customer Bounds Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd

        If MyTesting Then Stop : Resume
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & vbTab & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Return False
    End Function

    ''' <summary>
    ''' Sizes the six term arrays, with a default initial upper bound of 2000 and an increment of
    ''' 1000. pForceReDim is typed Object and is converted to Boolean wherever it is tested.
    ''' </summary>
    Shared Function CheckTermBounds(Optional ByRef pNew As Boolean = False,
                  Optional ByRef pInitVal As Integer = 2000, Optional ByRef pIncrVal As Integer = 1000, Optional ByRef pVal As Integer = -33,
              Optional ByRef pForceReDim As Object = False, Optional pMakeNothing As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        On Error Resume Next
        ' The second On Error statement replaces the first, so errors go to Error_Catch.
        On Error GoTo Error_Catch

        Dim lReDim As Integer
        Dim lLB As Integer
        Dim lUB As Integer
        Dim J As Integer
        Dim L As Integer
        Dim lNdxNext As Integer
        ' TermCollection is created on first use, even on calls that only resize.
        If TermCollection Is Nothing Then TermCollection = New Collection

        J = TermNdx
        ' Here only a pVal above 0 replaces the current index, so pVal 0 and the -33 default both
        ' size around TermNdx.
        If pVal > 0 Then
            J = pVal

        End If

        If pNew OrElse TermNameAR Is Nothing Then
            TermNdx = 0
            lReDim = pInitVal
            ReDim TermNameAR(lReDim)
            ReDim TermIDAR(lReDim)
            ReDim TermSyncTokenAR(lReDim)
            ReDim TermConfirmedAR(lReDim)
            ReDim TermTypeStrAR(lReDim)
            ReDim TermDaysAR(lReDim)
        ElseIf pForceReDim Then
            ' Inside the forced branch this test is always true, because pForceReDim is already
            ' set.
            If ((J >= UBound(TermNameAR)) OrElse pForceReDim) Then    ' March 1, 2009
                lReDim = J + pIncrVal
                ' This overwrites the J + pIncrVal value, so a forced fit sizes to exactly J. For
                ' example, pVal 1500 trims the arrays to upper bound 1500 and lowers a higher
                ' TermNdx to 1500.
                lReDim = J    ' to make it under the x1000
                If pVal > -1 AndAlso pVal < TermNdx Then
                    TermNdx = pVal
                End If

                ReDim Preserve TermNameAR(lReDim)
                ReDim Preserve TermIDAR(lReDim)
                ReDim Preserve TermSyncTokenAR(lReDim)
                ReDim Preserve TermConfirmedAR(lReDim)
                ReDim Preserve TermTypeStrAR(lReDim)
                ReDim Preserve TermDaysAR(lReDim)
            End If
        ElseIf ((J >= UBound(TermNameAR)) OrElse pForceReDim) Then
            ' This branch is reached only when pForceReDim is false, so the arrays grow to J +
            ' pIncrVal; TermNdx 2000 against UBound 2000 gives 3000. Unlike the other functions,
            ' there is no length-plus-5 fallback here.
            lReDim = J + pIncrVal
            If pForceReDim OrElse J > lReDim Then
                lReDim = J    ' this sets up eact with needed arrin
            End If
            If pForceReDim AndAlso pVal < AccountNdx Then
                AccountNdx = pVal
            End If

            ' All six arrays get the same bound so that a term index stays valid in each of them.
            ReDim Preserve TermNameAR(lReDim)
            ReDim Preserve TermIDAR(lReDim)
            ReDim Preserve TermSyncTokenAR(lReDim)
            ReDim Preserve TermConfirmedAR(lReDim)
            ReDim Preserve TermTypeStrAR(lReDim)
            ReDim Preserve TermDaysAR(lReDim)
        End If

        ' Erases the name, ID and sync-token arrays and resets TermNdx to 0. Because TermNameAR is
        ' then Nothing, the next call reallocates all six arrays at pInitVal.
        If pMakeNothing Then
            Erase TermNameAR
            Erase TermIDAR
            Erase TermSyncTokenAR

            ThisItemNdx = -999
            TermNdx = 0
        End If
        Return True
        Exit Function
Error_Catch:             '5/22/2010;2010

        ' Same handling as the other functions: the error is recorded in CommonStubNew, copied to
        ' pOutReason, reported through DoErrorsNoReturn, and the function returns False.
        CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "Check Terms Bounds Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
        If MyTesting Then Stop : Resume
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & vbTab & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Return False
    End Function


#End Region

End Class
