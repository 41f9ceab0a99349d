Option Compare Text
Option Explicit On
#Const NADA = 0

Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports System.Web
Imports System.DateTime

Partial Public Class QBAPIV3Cl

    Public Shared Function EmployeeAdd2ArrayFromObj(pEmployee As Intuit.Ipp.Data.Employee, Optional ByRef pOutReason As String = "") As Boolean
        Dim TempBool As Boolean
        Try

            TempBool = False
            Dim LocalNumElements As Integer = 20
            Dim LocalIncr As Integer = 20
            Dim LocalVal As Integer = -33
            Dim ForceRedim As Boolean = False
            CheckEmployeeBounds(TempBool, LocalNumElements, LocalIncr, LocalVal, ForceRedim, False)

            If pEmployee.FullyQualifiedName IsNot Nothing Then
                EmployeeNameAR(EmployeeNdx) = pEmployee.FullyQualifiedName.ToUpper
            End If

            If EmployeeNameAR(EmployeeNdx) = "" Then
                EmployeeNameAR(EmployeeNdx) = pEmployee.DisplayName.ToUpper
            End If

            QBGetVal(pEmployee.FamilyName, EmployeeLNameAR(EmployeeNdx), False, False, True)
            QBGetVal(pEmployee.GivenName, EmployeeFNameAR(EmployeeNdx), False, False, True)
            QBGetVal(pEmployee.MiddleName, EmployeeMNameAR(EmployeeNdx), False, False, True)

            QBGetVal(pEmployee.EmployeeNumber, EmployeeAccntNoAR(EmployeeNdx), False, False, False)

            EmployeeIDAR(EmployeeNdx) = pEmployee.Id
            EmployeeSyncTokenAR(EmployeeNdx) = pEmployee.SyncToken
            If EmployeeCollection.Contains(EmployeeNameAR(EmployeeNdx)) Then
                pOutReason = "Emp Collection already contains name " & EmployeeNameAR(EmployeeNdx)
            Else
                EmployeeCollection.Add(pEmployee, EmployeeNameAR(EmployeeNdx))
            End If

            EmployeeNdx += 1
            Return True
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Check Employee X Bounds Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim m As String = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
            Return False
        End Try
    End Function

    Public Function CheckItemXBounds1(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 2000, Optional ByRef pIncrVal As Integer = 1000, Optional ByRef pVal As Integer = -33, Optional ByRef pForceReDim As Object = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error Resume Next
        On Error GoTo L1
        Dim Oldvalue As Integer = ItemXndx
        Dim NewNumElements As Integer
        If pVal > 0 Then
            Oldvalue = pVal
        End If

        If pNew OrElse ItemXNameAR Is Nothing Then
            ItemXndx = 0
            NewNumElements = pInitVal
            ReDim ItemXNameAR(NewNumElements)
            ReDim ItemXFNAR(NewNumElements)
            ReDim ItemXIDAR(NewNumElements)
            ReDim ItemXSyncTokenAR(NewNumElements)
            ReDim ItemXTypeStrAR(NewNumElements)
            ReDim ItemXDescAR(NewNumElements)
            ReDim ItemXTypeAR(NewNumElements)
            ReDim ItemXTypeCodeAR(NewNumElements)
            ReDim ItemXPrefVendorAR(NewNumElements)
            ReDim ItemXSalesAndPurchaseAR(NewNumElements)
            ReDim ItemXPriceAR(NewNumElements)
            ReDim ItemXCostAR(NewNumElements)

            ReDim ItemXIsDupAR(NewNumElements)
            ReDim ItemXConfirmedAR(NewNumElements)
            ReDim ItemXCustomFldValuesAR(CustFldsMax - 1, NewNumElements)
            ReDim ItemXPrefVendorAR(NewNumElements)
            ReDim ItemXCustomFldNamesAR(CustFldsMax - 1, NewNumElements)
            ReDim ItemXPrefVendorAR(NewNumElements)
            ReDim ItemXQtyOnHandDblAR(NewNumElements)
            ReDim ItemXQtyOnOrderDblAR(NewNumElements)
            ReDim ItemXQtyOnSalesOrderDblAR(NewNumElements)
            ReDim ItemXTaxCodeAR(NewNumElements)
            ReDim ItemXMPNAR(NewNumElements)
            ReDim ItemXConfirmedRecentAR(NewNumElements)

            ReDim ItemXPickQtyDblAR(NewNumElements)
            ReDim ItemXDBProdIDAR(NewNumElements)
            ReDim ItemXUOMAR(NewNumElements)
            ReDim ItemXUOMPOAR(NewNumElements)
            ReDim ItemXUOMPOEDIAR(NewNumElements)  '   UOMPOEDI
            ReDim ItemXSKUAR(NewNumElements)
            ReDim ItemXMICQtyDeltaThisCycleDBLAR(NewNumElements)
            ReDim ItemXMICQtyDeltaThisOrderDBLAR(NewNumElements)
            ReDim ItemXAccntIncomeAR(NewNumElements)
            ReDim ItemXAccntCOGSExpAR(NewNumElements)
            ReDim ItemXAccntAssetAR(NewNumElements)
            ReDim ItemXDateTimeCreatedStrAR(NewNumElements)
            ReDim ItemXDateTimeModStrAR(NewNumElements)
            ReDim ItemXClassAR(NewNumElements)
            ReDim ItemXClassIDAR(NewNumElements)
            ReDim ItemXParentAR(NewNumElements)
            ReDim ItemXNameUCAR(NewNumElements)
            ReDim ItemXFNAR(NewNumElements)
            ReDim ItemXParentUCAR(NewNumElements)

        ElseIf Oldvalue >= UBound(ItemXNameAR) OrElse pForceReDim Then
            NewNumElements = Oldvalue + pIncrVal

            If pForceReDim OrElse Oldvalue > NewNumElements Then
                NewNumElements = Oldvalue
            End If

            ReDim Preserve ItemXNameAR(NewNumElements)
            ReDim Preserve ItemXFNAR(NewNumElements)
            ReDim Preserve ItemXIDAR(NewNumElements)
            ReDim Preserve ItemXSyncTokenAR(NewNumElements)
            ReDim Preserve ItemXTypeStrAR(NewNumElements)
            ReDim Preserve ItemXDescAR(NewNumElements)
            ReDim Preserve ItemXTypeAR(NewNumElements)
            ReDim Preserve ItemXTypeCodeAR(NewNumElements)
            ReDim Preserve ItemXPrefVendorAR(NewNumElements)
            ReDim Preserve ItemXSalesAndPurchaseAR(NewNumElements)
            ReDim Preserve ItemXPriceAR(NewNumElements)
            ReDim Preserve ItemXCostAR(NewNumElements)

            ReDim Preserve ItemXIsDupAR(NewNumElements)
            ReDim Preserve ItemXConfirmedAR(NewNumElements)
            ReDim Preserve ItemXCustomFldValuesAR(CustFldsMax - 1, NewNumElements)
            ReDim Preserve ItemXPrefVendorAR(NewNumElements)
            ReDim Preserve ItemXCustomFldNamesAR(CustFldsMax - 1, NewNumElements)
            ReDim Preserve ItemXPrefVendorAR(NewNumElements)
            ReDim Preserve ItemXQtyOnHandDblAR(NewNumElements)
            ReDim Preserve ItemXQtyOnOrderDblAR(NewNumElements)
            ReDim Preserve ItemXQtyOnSalesOrderDblAR(NewNumElements)
            ReDim Preserve ItemXTaxCodeAR(NewNumElements)
            ReDim Preserve ItemXMPNAR(NewNumElements)
            ReDim Preserve ItemXConfirmedRecentAR(NewNumElements)

            ReDim Preserve ItemXPickQtyDblAR(NewNumElements)
            ReDim Preserve ItemXDBProdIDAR(NewNumElements)
            ReDim Preserve ItemXUOMAR(NewNumElements)
            ReDim Preserve ItemXUOMPOAR(NewNumElements)
            ReDim Preserve ItemXUOMPOEDIAR(NewNumElements)   '   UOMPOEDI
            ReDim Preserve ItemXSKUAR(NewNumElements)
            ReDim Preserve ItemXMICQtyDeltaThisCycleDBLAR(NewNumElements)
            ReDim Preserve ItemXMICQtyDeltaThisOrderDBLAR(NewNumElements)
            ReDim Preserve ItemXAccntIncomeAR(NewNumElements)
            ReDim Preserve ItemXAccntCOGSExpAR(NewNumElements)
            ReDim Preserve ItemXAccntAssetAR(NewNumElements)
            ReDim Preserve ItemXDateTimeCreatedStrAR(NewNumElements)
            ReDim Preserve ItemXDateTimeModStrAR(NewNumElements)
            ReDim Preserve ItemXClassAR(NewNumElements)
            ReDim Preserve ItemXClassIDAR(NewNumElements)
            ReDim Preserve ItemXParentAR(NewNumElements)
            ReDim Preserve ItemXNameUCAR(NewNumElements)
            ReDim Preserve ItemXFNAR(NewNumElements)
            ReDim Preserve ItemXParentUCAR(NewNumElements)
        End If

        Return True

L1:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Item X Bounds Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        Return False

    End Function

    Public Shared Sub QBGetValID(pObj As Object, ByRef pDat As Object)
        pDat = ""
        On Error Resume Next
        If pObj IsNot Nothing Then
            QBGetVal(pObj.Id, pDat, False, False, False)
        End If
        On Error GoTo 0
    End Sub

    Public Shared Sub QBGetValFN(pObj As Object, ByRef pDat As String, Optional pDoSpec As Boolean = False, Optional pUCase As Boolean = False)
        pDat = ""
        On Error Resume Next
        If pObj IsNot Nothing AndAlso pObj.FullyQualifiedName IsNot Nothing Then
            QBGetVal(pObj.FullyQualifiedName, pDat, False, pDoSpec, pUCase)
        End If
    End Sub

    Public Shared Sub QBGetValListID(pObj As Object, ByRef pDat As String)
        pDat = ""

        If pObj IsNot Nothing Then
            On Error Resume Next
            If pObj.Id IsNot Nothing Then
                If Err.Number = 0 Then
                    pDat = pObj.Id
                End If
            End If
        End If
    End Sub


    Public Shared Sub QBGetValxxxx(pObj As Object, ByRef pDat As Object, Optional pAsString As Boolean = False, Optional pDoSpec As Boolean = False, Optional pUCase As Boolean = False)
        pDat = 0
        On Error Resume Next
        pDat = ""
        On Error Resume Next
        If pObj IsNot Nothing Then
            If pAsString Then
                pDat = pObj.ToString
            Else
                pDat = pObj
            End If
        End If

        If pUCase Then
            pDat = UCase(pDat)
        End If

    End Sub

    Public Function QBSetValRatePC(ByRef pObj As Intuit.Ipp.Data.SalesItemLineDetail, ByRef pDat As Object, Optional ByRef pBlanksOK As Boolean = False, Optional ByRef pAsString As Boolean = False, Optional ByRef pAmtFormat As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L0

        Dim Tempbool As Boolean = True

        pObj.AnyIntuitObject = pDat
        pObj.ItemElementName = Intuit.Ipp.Data.ItemChoiceType.RatePercent

        Return Tempbool

L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Set Val RatePC Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Return False
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Return False
    End Function


    Public Function QBSetValRate(ByRef pObj As Intuit.Ipp.Data.SalesItemLineDetail, pDat As Object, Optional pBlanksOK As Boolean = False, Optional pAsString As Boolean = False, Optional pAmtFormat As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L0

        Dim Tempbool As Boolean = True

        pObj.AnyIntuitObject = pDat
        pObj.ItemElementName = Intuit.Ipp.Data.ItemChoiceType.UnitPrice

        Return Tempbool

L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Set Val Rate Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Return False
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Return False
    End Function

End Class
