' Keeps three sets of shared parallel arrays, for vendors, tax agencies and departments, each with
' a VB Collection and a running index, so that one index addresses one record across every array
' of a set. The Check...Bounds functions create, grow, trim or release a whole set at once, and
' use ReDim Preserve when growing so filled rows survive. The QBGetVal routines copy a name, a
' value or a raw object into a plain variable without letting errors escape. RemoveDepartmentEntry
' deletes one department row from all its arrays and from the collection. Option Compare Text
' makes string comparisons in this file case-insensitive.
Option Compare Text
Imports BRIRORO.CommonStubNew
Imports BRIRORO.CommonAPI

Imports System.Collections.ObjectModel
Imports System.Data.OleDb
Imports System.Runtime
Imports System.Security.Cryptography.X509Certificates
Imports System.Web
Imports System.Web.Hosting
Imports System.Web.UI.WebControls
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception

Imports System.Activities.Validation
Imports System.Collections.Generic
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Web.UI.Page
Imports System.Web.UI
Imports OAUTHBLNEWQBO.OAUTHBLNEWQBO
Imports System.Runtime.CompilerServices
Imports System.Web.SessionState
Imports System.ComponentModel

Imports DevDefined.OAuth.Framework
Imports System.Math
Imports System.Text.Encoding
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.LinqExtender.Utilities
Imports System.ComponentModel.Design
Imports BRIRORO.Sfin
Imports BRIRORO.GlobalClassModule
Imports QuickEnums.ServerTools
Imports System.Web.Services
Imports VBCollection = Microsoft.VisualBasic.Collection
Partial Public Class QBAPIV3Cl

    'For Vendor Collection
    'Vendor

    'more vendor

    'Locator

    'TaxAgency:

    'TaxAgency

    'Locator


    'Department

    Public Shared Function CheckVendorBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 2000, _
                                       Optional ByRef pIncrVal As Integer = 1000, Optional ByRef pVal As Integer = -33, _
                                       Optional ByRef pForceReDim As Object = False, Optional ByVal pMakeNothing As Boolean = False, _
                                       Optional ByRef pOutReason As String = "") As Boolean
        ' Sizes the twelve vendor arrays together and returns True on success; on an error it
        ' returns False with the message in pOutReason. A new set (pNew, or no name array yet) is
        ' made with plain ReDim to 0..pInitVal, so the default gives 2001 empty slots and
        ' VendorNdx restarts at 0. Otherwise the set only grows once VendorNdx reaches the name
        ' array's upper bound: with VendorNdx 2000 and UBound 2000 it becomes 0..3000. pForceReDim
        ' instead sets the upper bound to VendorNdx, so 150 keeps elements 0..150 and drops the
        ' rest.
        Dim i As Integer
        Dim i2 As Integer
        On Error GoTo ErrorHandler
        WhereAt = "CVB, ENTRY "

        WhereAt = "CVB, i2=" & i2
        If pVal > 0 Then i2 = pVal
        ' The collection is only created when missing; starting a new array set does not clear
        ' items already in it.
        If VendorCollection Is Nothing Then VendorCollection = New VBCollection

        If pNew = True OrElse VendorNameAR Is Nothing Then 'NEW ARRAY    
            VendorNdx = 0
            i = pInitVal

            WhereAt = "CVB, i2=" & i2 & "/" & Erd
            If pMakeNothing = True Then
                ' An upper bound of -1 gives zero-length arrays, which are then released below.
                i = -1
            End If
            ReDim VendorNameAR(0 To i)
            ReDim VendorFNAR(0 To i)
            ReDim VendorIDAR(0 To i)
            ReDim VendorSyncTokenAR(0 To i)
            ReDim VendorCurrencyNameAR(0 To i)
            ReDim VendorConfirmedAR(0 To i)

            ReDim VendorDateTimeCreatedStrAR(0 To i)
            ReDim VendorDateTimeModStrAR(0 To i)

            ReDim VendorAccntNoAR(0 To i)
            ReDim VendorTaxIDAR(0 To i)

            ReDim VendorTermsAR(0 To i)
            ReDim VendorTermsIdAR(0 To i)


        Else
            'test bounds
            i2 = VendorNdx
            i = VendorNdx + pIncrVal
            If i2 >= UBound(VendorNameAR) Or pForceReDim = True Then 're-dim upper
                ' i2 > i can happen only with a negative pIncrVal; the bound then stays at
                ' VendorNdx instead of dropping below the current index.
                If pForceReDim = True OrElse i2 > i Then i = i2

                If pMakeNothing = True Then
                    i = -1
                End If
                WhereAt = "CVB, pForceReDim " & i
                ReDim Preserve VendorNameAR(0 To i)
                ReDim Preserve VendorFNAR(0 To i)
                ReDim Preserve VendorIDAR(0 To i)
                ReDim Preserve VendorSyncTokenAR(0 To i)
                ReDim Preserve VendorCurrencyNameAR(0 To i)
                ReDim Preserve VendorConfirmedAR(0 To i)

                ReDim Preserve VendorDateTimeCreatedStrAR(0 To i)
                ReDim Preserve VendorDateTimeModStrAR(0 To i)

                ReDim Preserve VendorAccntNoAR(0 To i)
                ReDim Preserve VendorTaxIDAR(0 To i)

                ReDim Preserve VendorTermsAR(0 To i)
                ReDim Preserve VendorTermsIdAR(0 To i)

            End If
        End If
        ' Runs after either branch and releases every array of the set, so a later call with
        ' default arguments rebuilds it through the new-array branch because VendorNameAR is
        ' Nothing.
        If pMakeNothing = True Then
            VendorNameAR = Nothing
            VendorFNAR = Nothing
            VendorIDAR = Nothing
            VendorSyncTokenAR = Nothing
            VendorCurrencyNameAR = Nothing
            VendorConfirmedAR = Nothing

            VendorDateTimeCreatedStrAR = Nothing
            VendorDateTimeModStrAR = Nothing

            VendorAccntNoAR = Nothing
            VendorTaxIDAR = Nothing

            VendorTermsAR = Nothing
            VendorTermsIdAR = Nothing

        End If

        WhereAt = "CVB, Exit "
        CheckVendorBounds = True
NextStmt:
        Exit Function
' The error text names WhereAt, the last checkpoint reached. Under MyTesting, execution stops in
' the debugger, and L, changed there, chooses to retry the line (0), return False (1) or skip it
' (2). Otherwise the error is reported and the function leaves through NextStmt with its result
' still False.
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Check Vendor Bounds Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, _
                               "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume NextStmt
    End Function
    Public Shared Function CheckTaxAgencyBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 2000, _
                                       Optional ByRef pIncrVal As Integer = 1000, Optional ByRef pVal As Integer = -33, _
                                       Optional ByRef pForceReDim As Object = False, Optional ByVal pMakeNothing As Boolean = False, _
                                       Optional ByRef pOutReason As String = "") As Boolean
        ' Same sizing rules as CheckVendorBounds, applied to the seven tax-agency arrays, with one
        ' difference: the new-array branch also uses ReDim Preserve. So when pNew is True and the
        ' arrays already exist, entries up to pInitVal are kept while TaxAgencyNdx still restarts
        ' at 0.
        Dim i As Integer
        Dim i2 As Integer
        On Error GoTo ErrorHandler
        ' The WhereAt tags reuse the vendor routine's CVB labels, so only the Msg prefix in the
        ' handler tells which routine failed.
        WhereAt = "CVB, ENTRY "

        WhereAt = "CVB, i2=" & i2
        If pVal > 0 Then i2 = pVal
        If TaxAgencyCollection Is Nothing Then TaxAgencyCollection = New VBCollection

        If pNew = True OrElse TaxAgencyNameAR Is Nothing Then 'NEW ARRAY    
            TaxAgencyNdx = 0
            i = pInitVal

            WhereAt = "CVB, i2=" & i2 & "/" & Erd
            If pMakeNothing = True Then
                i = -1
            End If
            ReDim Preserve TaxAgencyNameAR(0 To i)
            ReDim Preserve TaxAgencyFNAR(0 To i)
            ReDim Preserve TaxAgencyIDAR(0 To i)
            ReDim Preserve TaxAgencySyncTokenAR(0 To i)
            ReDim Preserve TaxAgencyDateTimeCreatedStrAR(0 To i)
            ReDim Preserve TaxAgencyDateTimeModStrAR(0 To i)
            ReDim Preserve TaxAgencyConfirmedAR(0 To i)


        Else
            'test bounds
            i2 = TaxAgencyNdx
            i = TaxAgencyNdx + pIncrVal
            If i2 >= UBound(TaxAgencyNameAR) Or pForceReDim = True Then 're-dim upper
                If pForceReDim = True OrElse i2 > i Then i = i2

                If pMakeNothing = True Then
                    i = -1
                End If
                WhereAt = "CVB, pForceReDim " & i
                ReDim Preserve TaxAgencyNameAR(0 To i)
                ReDim Preserve TaxAgencyFNAR(0 To i)
                ReDim Preserve TaxAgencyIDAR(0 To i)
                ReDim Preserve TaxAgencySyncTokenAR(0 To i)
                ReDim Preserve TaxAgencyDateTimeCreatedStrAR(0 To i)
                ReDim Preserve TaxAgencyDateTimeModStrAR(0 To i)
                ReDim Preserve TaxAgencyConfirmedAR(0 To i)

            End If
        End If
        If pMakeNothing = True Then
            TaxAgencyNameAR = Nothing
            TaxAgencyFNAR = Nothing
            TaxAgencyIDAR = Nothing
            TaxAgencySyncTokenAR = Nothing
            TaxAgencyDateTimeCreatedStrAR = Nothing
            TaxAgencyDateTimeModStrAR = Nothing
            TaxAgencyConfirmedAR = Nothing

        End If

        WhereAt = "CVB, Exit "
        CheckTaxAgencyBounds = True
NextStmt:
        Exit Function
' Works as in CheckVendorBounds; the L switch has an effect only while execution is stopped in the
' debugger under MyTesting.
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Check TaxAgency Bounds Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, _
                               "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume NextStmt
    End Function
    'https://developer.intuit.com/docs/0025_quickbooksapi/0050_data_services/0006_inquiries/query_cookbook
    'https://developer.intuit.com/docs/00_quickbooks_online/2_data/00_quickbooks_online_api_explorer
    'https://developer.intuit.com/docs/0025_quickbooksapi/0050_data_services/0014_preferences

    Public Shared Sub QBGetValRN(ByVal pObj As Object, ByRef pDat As String, Optional ByVal pDoSpec As Boolean = False, Optional ByVal pUCase As Boolean = False)
        ' Reads the late-bound name member of pObj into pDat through QBGetVal. pDat is cleared
        ' first, so a Nothing object, a Nothing name or any exception, which is swallowed, leaves
        ' it empty.
        pDat = ""

        Try
            If pObj IsNot Nothing AndAlso pObj.name IsNot Nothing Then
                QBGetVal(pObj.name, pDat, , pDoSpec, pUCase)
            End If

        Catch ex As Exception

        End Try
    End Sub
    Public Shared Sub QBGetValRV(ByVal pObj As Object, ByRef pDat As String, Optional ByVal pDoSpec As Boolean = False, Optional ByVal pUCase As Boolean = False)
        ' Like QBGetValRN but reads the value member; a Nothing value needs no check here, since
        ' QBGetVal then leaves pDat as an empty string.
        pDat = ""

        Try
            If pObj IsNot Nothing Then
                QBGetVal(pObj.value, pDat, , pDoSpec, pUCase)
            End If

        Catch ex As Exception

        End Try
    End Sub

    Public Shared Sub QBGetVal(ByVal pObj As Object, ByRef pDat As Object, Optional ByVal pAsString As Boolean = False, Optional ByVal pDoSpec As Boolean = False, Optional ByVal pUCase As Boolean = False)

        ' Copies pObj into pDat, as its ToString text when pAsString is True and as the object
        ' itself otherwise, then optionally upper-cases it. pDat ends as an empty string when pObj
        ' is Nothing. Because of On Error Resume Next a failing step is skipped, so if UCase
        ' cannot convert the value, pDat keeps the value it had before upper-casing.
        pDat = 0

        On Error Resume Next

        pDat = ""

        On Error Resume Next

        If pObj IsNot Nothing Then

            If pAsString = True Then
                pDat = pObj.ToString
            Else
                pDat = pObj
            End If
        End If

        ' UCase returns a String, so a numeric pObj comes back as text when pUCase is True.
        If pUCase = True Then
            pDat = UCase(pDat)
        End If

    End Sub
    Public Shared Function QBGetValRet(ByVal pObj As Object, Optional ByRef pDat As Object = Nothing, Optional ByVal pAsString As Boolean = False, Optional ByVal pDoSpec As Boolean = False, Optional ByVal pUCase As Boolean = False) As Object
        ' Function form of QBGetVal: the result comes back only as the return value, and the pDat
        ' argument is left as the caller passed it.
        Dim a2 As Object = Nothing
        QBGetVal(pObj, a2, pAsString, pDoSpec, pUCase)
        Return a2
    End Function


    Public Shared Function CheckDepartmentBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 10, _
                                            Optional ByRef pIncrVal As Integer = 10, Optional ByRef pVal As Integer = -33, _
                                            Optional ByRef pForceReDim As Object = False, Optional ByVal pMakeNothing As Boolean = False, _
                                            Optional ByRef pOutReason As String = "") As Boolean
        ' Department version of CheckVendorBounds, defaulting to 11 slots and growth by 10. A new
        ' set clears DepartmentCollection and rebuilds the four arrays with plain ReDim. In the
        ' growth branch a positive pVal replaces DepartmentNdx as the index the arrays must reach.
        ' With DepartmentNdx 5, pVal 20 and UBound 10, i2 = 20 is larger than i = 15, so the
        ' arrays grow to 0..20.
        Dim i As Integer
        Dim i2 As Integer
        On Error GoTo ErrorHandler

        WhereAt = "CVD, i2=" & i2
        If pVal > 0 Then i2 = pVal
        If DepartmentCollection Is Nothing Then DepartmentCollection = New VBCollection


        If pNew = True OrElse DepartmentNameAR Is Nothing Then 'NEW ARRAY    

            If DepartmentCollection IsNot Nothing Then
                DepartmentCollection.Clear()
            Else
                DepartmentCollection = New VBCollection

            End If

            DepartmentNdx = 0
            i = pInitVal
            WhereAt = "CVD, i2=" & i2 & "/" & Erd

            ReDim DepartmentNameAR(0 To i)
            ReDim DepartmentFNAR(0 To i)
            ReDim DepartmentIDAR(0 To i)
            ReDim DepartmentSyncTokenAR(0 To i)

        Else
            'test bounds
            i2 = DepartmentNdx
            If pVal > 0 Then i2 = pVal
            i = DepartmentNdx + pIncrVal
            If i2 >= UBound(DepartmentNameAR) Or pForceReDim = True Then 're-dim upper
                If pForceReDim = True OrElse i2 > i Then i = i2
                ' A forced trim with 0 < pVal < DepartmentNdx also moves the index back:
                ' DepartmentNdx 25 and pVal 12 give arrays of 0..12 and a DepartmentNdx of 12.
                If pForceReDim = True AndAlso pVal > 0 AndAlso pVal < DepartmentNdx Then DepartmentNdx = pVal

                WhereAt = "CVD, pForceReDim " & i

                If pMakeNothing = True Then
                    i = -1
                End If
                ReDim Preserve DepartmentNameAR(0 To i)
                ReDim Preserve DepartmentFNAR(0 To i)
                ReDim Preserve DepartmentIDAR(0 To i)
                ReDim Preserve DepartmentSyncTokenAR(0 To i)

            End If

        End If
        ' Runs after either branch, so with both pNew and pMakeNothing the arrays just built are
        ' dropped at once; ThisDepartmentNdx is reset in the same step.
        If pMakeNothing = True Then
            DepartmentNameAR = Nothing
            DepartmentFNAR = Nothing
            DepartmentIDAR = Nothing
            DepartmentSyncTokenAR = Nothing

            ThisDepartmentNdx = -999
        End If


        WhereAt = "CVD, Exit "
        CheckDepartmentBounds = True
NextStmt:
        Exit Function
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Check Department Bounds Err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing mode this handler always retries the failing statement after Stop; the L
        ' value does not change what happens.
        If MyTesting = True Then
            L = 0
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, _
                               "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume NextStmt


    End Function

    Public Shared Function RemoveDepartmentEntry(ByVal pNdx As Integer, Optional ByRef pOutReason As String = "") As Boolean
        ' Deletes row pNdx from the four department arrays and removes collection item pNdx + 1,
        ' because a VB Collection counts from 1. Arrays and collection stay aligned only if they
        ' were aligned before the call. DepartmentNameAR must already exist, since its Length is
        ' read with no guard and there is no error handler.
        Dim a1 As String = ""
        Dim a2 As String = ""
        Dim a3 As String = ""
        Dim a4 As String = ""

        pOutReason = ""
        If pNdx > -1 AndAlso pNdx < DepartmentNameAR.Length Then
            RemoveFromSTRArray(DepartmentNameAR, pNdx, a1)
            RemoveFromSTRArray(DepartmentFNAR, pNdx, a2)
            RemoveFromSTRArray(DepartmentIDAR, pNdx, a3)
            RemoveFromSTRArray(DepartmentSyncTokenAR, pNdx, a4)
            DepartmentCollection.Remove(pNdx + 1)
            pOutReason = a1 & "/" & a2 & "/" & a3 & "/" & a4
        End If
        ' Returns True when the four texts from RemoveFromSTRArray are all empty. It also returns
        ' True when pNdx is out of range, because pOutReason then stays empty. Stripping the slash
        ' separators first makes the test ignore them.
        RemoveDepartmentEntry = pOutReason.Replace("/", "") = ""
        fnDebug("Remove Department Entry exit " & RemoveDepartmentEntry & " " & pOutReason, 5, False, True, True, False, False)
    End Function
End Class
