' Keeps shared, index-aligned arrays that cache QuickBooks vendors, classes and account numbers.
' Option Compare Text makes this file's = and <> string tests ignore case, but Array.IndexOf still
' compares exactly. FindAccountByNum finds a number in AccountNumAR and returns the AccountIDAR
' entry at the same index. AddVendorToArray writes one Vendor into a single slot of every vendor
' array and can also add it to VendorCollection. CheckClassBounds creates, grows, shrinks or
' clears all the class arrays together, and ClassRemoveEntry drops one index from each of them.
' Errors are reported through pOutReason and DoErrorsNoReturn rather than raised to the caller.
Option Compare Text
Imports Intuit.Ipp.Exception
Imports System.Reflection
Imports Intuit.Ipp.Data
Imports System.Collections.ObjectModel
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Util
Imports Intuit.Ipp.Security
Imports System.Math
Imports Intuit.Ipp.DataService
Imports System.ComponentModel
Imports System.Web
Imports System.Web.HttpServerUtility
Imports System.Web.UI

Partial Public Class QBAPIV3Cl

    'Vendors

    'Divisions
    'classes 

    'accounts

    Private Shared Function FindAccountByNum(ByVal pNum As String,
                                     Optional ByRef pOutFndNdx As Integer = -4,
                                     Optional ByRef pOutFndId As Integer = -4,
                                     Optional ByRef pOutReason As String = "") As String
        Dim L As Integer
        FindAccountByNum = ""
        pOutReason = ""
        ' -9 is what the caller sees after an early exit or a failed search, and pOutFndId then
        ' keeps the value it was passed with.
        pOutFndNdx = -9

        Try
            pNum = Trim(pNum)
            ' Only the text after the last colon is kept, so "Income:4000 " becomes "4000". A
            ' value with no colon is used whole.
            Dim ar() As String = pNum.Split(":")
            If ar.Length > 1 Then
                pNum = Trim$(ar(ar.Length - 1))
            End If
            If pNum = "" Then
                pOutReason = "No Number"
                GoTo theExit
            ElseIf AccountNumAR Is Nothing OrElse AccountNdx < 1 Then
                pOutReason = "No accounts "
                GoTo theExit
            End If

            Dim tUpr As String = pNum.ToUpper
            ' Array.IndexOf uses exact, case-sensitive equality whatever Option Compare Text says,
            ' so the loop below catches matches that differ only in case.
            pOutFndNdx = Array.IndexOf(AccountNumAR, pNum)
            If pOutFndNdx <= -1 Then
                If pOutFndNdx < 0 Then
                    L = Array.IndexOf(AccountNumAR, tUpr)
                End If
                If pOutFndNdx <= -1 Then
                    'loop thru the array
                    For L = 0 To AccountNumAR.Length - 1
                        If AccountNumAR(L) <> "" Then
                            If AccountNumAR(L).ToUpper = tUpr Then
                                pOutFndNdx = L
                                Exit For
                            End If
                        End If
                    Next

                    If pOutFndNdx <= -1 Then
                        GoTo theExit
                    End If
                Else
                    'found it
                End If
            End If

            If pOutFndNdx > -1 Then
                ' Returns the stored spelling, not the input, so "abc" can come back as "ABC".
                FindAccountByNum = AccountNumAR(pOutFndNdx)
                pOutFndId = AccountIDAR(pOutFndNdx)
            Else
                pOutReason &= " Fnd ndx < 0 "
            End If
        Catch ex As Exception
            ' On an exception the reason is replaced and logged as ERROR, and the function returns
            ' whatever it held before, normally "".
            ern = Err.Number
            erd = ex.Message
            pOutReason = "Find Account By Num Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim tStack As String = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason)
        End Try
theExit:
        ' theExit is reached on every path, including after a caught error, so each call is
        ' logged.
        fnDebug("Find Account By Num exit " & FindAccountByNum & " reason=" & pOutReason & " fnd ndx=" & pOutFndNdx)
    End Function

    Public Shared Function AddVendorToArray(ByVal pVendor As Intuit.Ipp.Data.Vendor,
                                     Optional ByVal pConfirm As Boolean = True,
                                     Optional ByVal pAddToCollection As Boolean = True,
                                      Optional ByVal pNdx As Integer = -3,
                                     Optional ByRef pOutReason As String = "") As Boolean
        'Input: a QuickBooks Vendor Object from Intuit.Ipp.Data 
        'Output: Fills the QB API vendor arrays from the Vendor Object passed in
        'Caveat Calling module must check for duplicate Vendors
        Dim VN As String, VID As String
        pOutReason = ""

        AddVendorToArray = False
        ' A pNdx of 0 or more overwrites that existing slot. Any negative pNdx appends at
        ' VendorNdx.
        Dim tNdx As Integer = VendorNdx
        If pNdx > -1 Then
            tNdx = pNdx
        End If
        Try
            'Add a Vendor to the arrays
            If pVendor Is Nothing Then '
                pOutReason = "Vendor is nothing "
                GoTo theExit
            End If
            'call Check Arrays with the size of the current data 
            CheckVendorBounds()

            ' This duplicate test only records a reason. The vendor is still written, and the
            ' function still returns True.
            If Array.IndexOf(VendorFNAR, pVendor.DisplayName) >= 0 Then
                pOutReason = "Vendor already in array "
            End If

            ' Prefers the fully qualified name and falls back to DisplayName. VendorFNAR is given
            ' the same value as VendorNameAR.
            If Not pVendor.FullyQualifiedName Is Nothing Then
                VendorNameAR(tNdx) = pVendor.FullyQualifiedName
            Else
                VendorNameAR(tNdx) = pVendor.DisplayName
            End If
            VN = VendorNameAR(tNdx)
            VendorFNAR(tNdx) = VendorNameAR(tNdx)

            VendorIDAR(tNdx) = pVendor.Id
            VID = VendorIDAR(tNdx)
            VendorSyncTokenAR(tNdx) = pVendor.SyncToken

            If pVendor.MetaData.CreateTimeSpecified Then

                VendorDateTimeCreatedStrAR(tNdx) = pVendor.MetaData.CreateTime
            End If
            If pVendor.MetaData.LastUpdatedTimeSpecified Then
                VendorDateTimeCreatedStrAR(tNdx) = pVendor.MetaData.LastUpdatedTime
            End If
            VendorConfirmedAR(tNdx) = pConfirm
            Call QBGetValRN(pVendor.CurrencyRef, VendorCurrencyNameAR(tNdx))

            QBGetVal(pVendor.TaxIdentifier, VendorTaxIDAR(tNdx))
            QBGetVal(pVendor.AcctNum, VendorAccntNoAR(tNdx))

            If Not pVendor.TermRef Is Nothing Then
                Call QBGetValRN(pVendor.TermRef, VendorTermsAR(tNdx))
                Call QBGetValRV(pVendor.TermRef, VendorTermsIdAR(tNdx))
            End If

            ' VendorCollection is keyed by that name. A key that is already present is reported in
            ' pOutReason instead of raising an error.
            If pAddToCollection Then
                If Not VendorCollection.Contains(VendorFNAR(tNdx)) Then
                    VendorCollection.Add(pVendor, VendorFNAR(tNdx))
                Else
                    pOutReason &= "Vendor already in collection " & VendorFNAR(tNdx)
                End If
            End If

            ' Only appends move VendorNdx forward, so overwriting a slot leaves the count
            ' unchanged.
            If pNdx < 0 Then
                VendorNdx += 1
            End If
            AddVendorToArray = True
        Catch ex As Exception

            ern = Err.Number
            erd = ex.Message
            pOutReason = "Add Vendor To AR Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If ex.StackTrace IsNot Nothing Then
                Dim tStack As String = Right(ex.StackTrace, 20)
            End If
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
                pOutReason &= " " & ex.StackTrace.ToString
            End If
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason)
        End Try
theExit:
        ' Logs only on failure or when a reason was recorded, such as a duplicate, so clean adds
        ' stay quiet.
        If AddVendorToArray = True AndAlso pOutReason = "" Then
            'all OK
        Else
            fnDebug("Add Vendor To AR exit " & AddVendorToArray & " " & pOutReason & " Name=" & VN & " id=" & VID & " pNdx=" & pNdx & " VendNdx=" & VendorNdx)
        End If
    End Function

    Public Shared Function ClassRemoveEntry(ByVal pNdx As Integer,
                                     Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Dim tRemoved As Boolean
        Try

            ' The same index is removed from all five class arrays, one after another, so their
            ' rows stay matched. tRemoved becomes True only if all five calls finish without an
            ' exception.
            ClassNameAR = RemoveFromSTRArray(ClassNameAR, pNdx, pOutReason)
            ClassFNAR = RemoveFromSTRArray(ClassFNAR, pNdx, pOutReason)
            ClassIDAR = RemoveFromSTRArray(ClassIDAR, pNdx, pOutReason)
            ClassSyncTokenAR = RemoveFromSTRArray(ClassSyncTokenAR, pNdx, pOutReason)
            ClassConfirmedAR = RemoveFromBolArray(ClassConfirmedAR, pNdx, pOutReason)
            tRemoved = True

        Catch ex As Exception
            ern = Err.Number
            erd = ex.Message
            pOutReason = "Class Remove Entry Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim tStack As String = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason)

        End Try
        fnDebug("Class Remove Entry Exit " & tRemoved & " " & pOutReason)
        ClassRemoveEntry = tRemoved
    End Function

    Public Shared Function CheckClassBounds(Optional ByRef pNew As Boolean = False,
                                        Optional ByRef pInitVal As Integer = 50,
                                      Optional ByRef pIncrVal As Integer = 20,
                                      Optional ByRef pVal As Integer = -33,
                                      Optional ByRef pForceReDim As Boolean = False,
                                                Optional ByVal pMakeNothing As Boolean = False) As Boolean
        On Error GoTo theError
        Dim TSize As Integer 'runs from 0 to TSize
        ' A pVal above 0 replaces ClassNdx as the index to check, which lets a caller ask for a
        ' specific size.
        Dim tNdx As Integer = ClassNdx
        If pVal > 0 Then tNdx = pVal
        ' On a fresh start the list is recreated, ClassNdx goes back to 0, and every array gets
        ' upper bound pInitVal: 51 slots (0 to 50) by default.
        If pNew OrElse ClassNameAR Is Nothing Then
            ClassListOf = New List(Of Intuit.Ipp.Data.[Class])
            ClassNdx = 0
            TSize = pInitVal
            ReDim ClassNameAR(TSize)
            ReDim ClassFNAR(TSize)
            ReDim ClassIDAR(TSize)
            ReDim ClassSyncTokenAR(TSize)
            ReDim ClassConfirmedAR(TSize)
        Else
            If tNdx >= UBound(ClassNameAR) OrElse pForceReDim Then 'UBound is always Size-1  
                'not enough room
                TSize = tNdx + pIncrVal
                ' With pForceReDim the upper bound becomes tNdx exactly. That can shrink the
                ' arrays, and ReDim Preserve then drops any items past it.
                If pForceReDim OrElse tNdx > TSize Then 'asking for a size reduction OrElse smaller than ClassNdx
                    TSize = tNdx
                End If
                ' After a forced shrink to pVal, ClassNdx is lowered to pVal when it was higher.
                If pForceReDim AndAlso pVal > 0 AndAlso pVal < ClassNdx Then
                    ClassNdx = pVal
                End If

                ReDim Preserve ClassNameAR(TSize)
                ReDim Preserve ClassFNAR(TSize)
                ReDim Preserve ClassIDAR(TSize)
                ReDim Preserve ClassSyncTokenAR(TSize)
                ReDim Preserve ClassConfirmedAR(TSize)
            End If
        End If
        ' Runs after any sizing and releases all five arrays. A later call then sees ClassNameAR
        ' Is Nothing and rebuilds them.
        If pMakeNothing Then
            ClassNameAR = Nothing
            ClassFNAR = Nothing
            ClassIDAR = Nothing
            ClassSyncTokenAR = Nothing
            ClassConfirmedAR = Nothing
            ThisClassNdx = -999
        End If
        Return True
theError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Class Bounds Err=" & Ern & " " & Erd
        ' While testing, L is set to 0 before Stop, so Resume retries the failing statement unless
        ' L is changed in the debugger.
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1
                    Resume Next
                Case 2
                    Return False
            End Select
        End If
        ' Outside testing, the error is logged as CRITICAL and False is returned.
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg)
        Return False
    End Function


End Class
