' Helpers for a QuickBooks Online connection. One part creates a sales tax code through the global
' tax service and records its code and Id in the shared tax code arrays. Another resolves a name
' to a customer, vendor or employee, tried in that order. Others truncate strings to field limits,
' split an account path into number and name, and map an item Id to its index. Option Compare Text
' makes every = and <> string test in this file ignore case.
Option Compare Text



Imports System.Web
Imports System.Web.HttpServerUtility
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Core.Configuration
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception

Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' enDefault is -4, outside the 0 to 2 range the other members get by default.
    ''' </summary>
    Public Enum ENMatchCriterion
        mcStartsWith
        mcContains
        mcEndsWith
        enDefault = -4
    End Enum

    ''' <summary>
    ''' psAll and All share the value 0, so either name selects the same case.
    ''' </summary>
    Public Enum enPaidStatus
        psAll
        All = psAll
        psPaidOnly
        psNotPaidOnly
    End Enum

    ''' <summary>
    ''' Character limits per field. Several members share a value (100, 25, 500), so turning a
    ''' number back into a member name cannot tell them apart.
    ''' </summary>
    Enum QBOFldMaxLen
        Names = 100
        AccountName = 100
        AccountDesc = 100
        AddrLine = 500
        AddrZip = 31
        AddrOther = 255
        ClassName = 100
        DocNo = 21
        FamilyName = 25
        GivenName = 25
        MiddleName = 25
        CompanyName = 50
        DisplayName = 500 'In Customer Editor
        PaymentMethodName = 31
        PrintOnCheckName = 110
        Phone = 21
        Suffix = 10
        Notes = 2000
        ResaleNo = 15
        SKU = 100
        ItemDesc = 4000
        TrackingNum = 30
        TrackingNumTrue = 31
        CustomFlds = 31
        SSn = 100
    End Enum



    ''' <summary>
    ''' Builds a TaxService with one rate line, sends it through AddTaxCode in JSON, and on success
    ''' appends the returned code and Id to the parallel tax code arrays. Returns True only when the
    ''' service returns an object. Exceptions are caught and reported in pOutReason.
    ''' </summary>
    Public Shared Function TaxServiceAddSub(pTaxRate As String, pTaxAgencyId As String, pTaxCode As String, Optional ByRef pOutInTaxCodeID As String = "", Optional pTaxApplicableOn As String = "Sales", Optional ByRef pOutRetObj As TaxService = Nothing, Optional pTaxRateName As String = "TaxRateName", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutReason As String = "") As Boolean

        'AddTaxCode method is used for creating and adding sales taxes. SalesTaxService method is obsoleted.
        Dim X = New TaxService()
        Dim TaxRateDetailsList As New List(Of TaxRateDetails)

        Try

            Dim TaxSer As New Intuit.Ipp.GlobalTaxService.GlobalTaxService(theContext)

            ' Outputs are cleared here so a failure after this point leaves them empty.
            pOutInTaxCodeID = ""
            pOutSyncToken = ""
            pOutRetObj = Nothing
            pOutReason = ""

            Dim trd() As TaxRateDetails = New TaxRateDetails(0) {New TaxRateDetails()}

            X.TaxCode = pTaxCode
            ' CDec throws on a non-numeric rate; the outer Catch turns that into pOutReason. For
            ' example, "8.25" becomes 8.25D.
            trd(0).RateValue = CDec(pTaxRate)
            trd(0).RateValueSpecified = True
            trd(0).TaxAgencyId = pTaxAgencyId
            trd(0).TaxRateName = pTaxRateName

            X.TaxRateDetails = trd

            ' The shared context's formats are saved so the Finally below can restore them;
            ' otherwise every later call through theContext would stay on JSON.
            Dim tReqSer = theContext.IppConfiguration.Message.Request.SerializationFormat
            Dim tRespSer = theContext.IppConfiguration.Message.Response.SerializationFormat

            theContext.IppConfiguration.Message.Request.SerializationFormat = SerializationFormat.Json
            theContext.IppConfiguration.Message.Response.SerializationFormat = SerializationFormat.Json

            Dim lTaxRateDetAr As New TaxRateDetails

            lTaxRateDetAr.TaxRateName = pTaxRateName
            lTaxRateDetAr.RateValue = CDec(pTaxRate)
            lTaxRateDetAr.RateValueSpecified = True
            lTaxRateDetAr.TaxAgencyId = pTaxAgencyId
            TaxRateDetailsList.Add(lTaxRateDetAr)
            X.TaxRateDetails = TaxRateDetailsList.ToArray


            Try
                ' Finally restores the formats even when AddTaxCode throws; the exception then
                ' reaches the outer Catch.
                pOutRetObj = TaxSer.AddTaxCode(X)
            Finally
                theContext.IppConfiguration.Message.Request.SerializationFormat = tReqSer
                theContext.IppConfiguration.Message.Response.SerializationFormat = tRespSer
            End Try

            TaxServiceAddSub = (pOutRetObj IsNot Nothing)
            If TaxServiceAddSub Then

                ' The bounds call comes before the writes at TaxCodeNdx below.
                CheckTaxCodeBounds(False, 10, 10, -33)

                ' The code is stored in upper case. The index advances only after both arrays are
                ' written, so code and Id stay at the same position.
                TaxCodeAR(TaxCodeNdx) = pOutRetObj.TaxCode.ToUpper
                TaxCodeIDAR(TaxCodeNdx) = pOutRetObj.Id

                TaxCodeNdx = TaxCodeNdx + 1
            End If

        Catch ex As Exception
            pOutReason = "Tax Service Add Sub Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
        End Try

        ' Id and SyncToken are copied only on success, after the Try, so the Catch path leaves
        ' them as cleared.
        If TaxServiceAddSub Then
            pOutInTaxCodeID = pOutRetObj.Id
            pOutSyncToken = pOutRetObj.SyncToken
        End If
        Dim lemsg As String = "Tax Service Add Sub Exit " & TaxServiceAddSub & " " & pOutReason & " Rate=" & pTaxRate & " AgentId=" & pTaxAgencyId & " TaxCode=" & pTaxCode &
                " CodeId=" & pOutInTaxCodeID & " RateName=" & pTaxRateName
        ' Logged on both success and failure, with the inputs and any reason.
        fnDebug(lemsg)
    End Function

    ''' <summary>
    ''' Cuts pS to pMaxLen characters, keeping the left end, or the right end when pTruncRight is
    ''' set. For example, "ABCDEFG" with 4 gives "ABCD", or "DEFG" from the right. When
    ''' GeneralTruncNotSupported is set, the string is returned unchanged and no reason is recorded.
    ''' </summary>
    Public Shared Function QBTrunc(pS As String, pMaxLen As Integer, Optional pTruncRight As Boolean = False, Optional ByRef pOutReason As String = "") As String
        pOutReason = ""
        If GeneralTruncNotSupported Then
            Return pS
        End If
        ' A reason is recorded only when a cut really happens; shorter strings pass through with
        ' pOutReason empty.
        If Len(pS) > pMaxLen Then
            pOutReason = "Truncation " & pS & " of length=" & Len(pS)
        End If
        If pTruncRight Then
            pS = Right(pS, pMaxLen)
            If pOutReason <> "" Then
                pOutReason = pOutReason & " Right to " & pS & " maxlen=" & pMaxLen
            End If
        Else
            pS = Left(pS, pMaxLen)
        End If

        ' Only actual truncations are logged.
        If pOutReason <> "" Then
            Dim lemsg As String = "QB Trunc Exit reason=" & pOutReason
            fnDebug(lemsg)
        End If
        Return pS

    End Function


    ''' <summary>
    ''' Resolves pName by trying customers, then vendors, then employees. The first match sets
    ''' pOutTypeStr, the index, the object, the Id and the sync token. Returns True when one of the
    ''' three matched.
    ''' </summary>
    Public Shared Function aqbEntityQuerySub(Optional pName As String = "", Optional pListID As String = "", Optional pMatchCriterion As String = "", Optional ByRef pOutObj As Object = Nothing, Optional ByRef pOutTypeV As Object = Nothing, Optional ByRef pOutTypeStr As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByRef pOutId As String = "",
                                    Optional pDoReverseAlso As Boolean = False, Optional pIsOrigCustNm As Boolean = True, Optional ByRef pOutName As String = "", Optional ByRef pOutNdx As Integer = 0,
       Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        pOutIsProject = False

        Try

            Dim lemsg As String = "aqb entity Query Sub entered " & pName

            fnDebug(lemsg)

            pOutObj = Nothing
            pOutTypeV = ""
            pOutTypeStr = ""
            ' -33 marks "not found"; each later test treats any index above -1 as a match.
            pOutNdx = -33
            pOutEditSequence = ""
            pOutId = ""
            pIsOrigCustNm = False
            pOutName = ""

            'customers and employees do not have unique names, so have to search in IDs

            pOutNdx = GetCustomerNdx(pName, True, False, "", True, pOutId, pOutEditSequence, pOutObj, pOutName, , , , pOutIsProject, pOutReason)
            If pOutNdx > -1 Then
                pOutTypeStr = "Customer"
            Else
                pOutNdx = GetVendorNdx(pName, False, True, pOutId, pOutEditSequence, pOutObj, , pOutName, pOutReason)
                If pOutNdx > -1 Then
                    pOutTypeStr = "Vendor"
                    If pOutObj IsNot Nothing Then 'extra check to add to arrays
                        ' A vendor match is also added to the vendor arrays. A failure whose
                        ' reason contains "already in" is not treated as an error, and that reason
                        ' is cleared.
                        If Not AddVendorToArray(pOutObj, True, True, -3, pOutReason) Then
                            If pOutReason.Contains("already in") Then
                                pOutReason = ""
                            Else
                                pOutReason = "Failed to add Vendor " & pName & " to array and colletion " & pOutReason
                            End If
                        End If
                    End If

                Else
                    pOutNdx = GetEmployeeNdx(pName, False, True, pOutObj, , , , pOutName, , , , pOutReason)
                    If pOutNdx > -1 Then
                        pOutTypeStr = "Employee"
                        ' The employee Id and sync token come first from the parallel employee
                        ' arrays, at the returned index.
                        pOutId = EmployeeIDAR(pOutNdx)
                        pOutEditSequence = EmployeeSyncTokenAR(pOutNdx)
                    End If
                End If
                ' For vendor and employee matches, a returned object overrides the Id and sync
                ' token through late-bound member access on Object. Customer matches keep the
                ' values GetCustomerNdx wrote.
                If pOutNdx > -1 AndAlso pOutObj IsNot Nothing Then
                    pOutId = pOutObj.id
                    pOutEditSequence = pOutObj.synctoken
                End If
            End If

            ' Success depends on the type string, not the index.
            aqbEntityQuerySub = (pOutTypeStr <> "")
            If Not aqbEntityQuerySub Then
                pOutReason = "Not found " & pName
            End If
        Catch ex As Exception

            pOutReason = "aqb Entity Query Sub  Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop

            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4)

        End Try

        ' Logged on every path, including after the exception handler.
        fnDebug("aqb Entity Query Sub Exit " & aqbEntityQuerySub & " " & pOutReason & " name=" & pName & " Type=" & pOutTypeStr)

    End Function

    ''' <summary>
    ''' Takes the last colon-separated segment of an account path and splits it on "·" into number
    ''' and name. For example, "Expenses : 6000 · Rent" becomes "Expenses:6000·Rent", whose last
    ''' segment "6000·Rent" gives "6000" and "Rent". Returns True only when that segment has exactly
    ''' one "·"; every early exit returns False with a reason.
    ''' </summary>
    Public Shared Function GetAccntLastNameNo(pAccnt As String, ByRef pOutLastNo As String, ByRef pOutLastName As String, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        pOutLastNo = ""
        pOutLastName = ""
        ' Ern and Erd are reset so that they hold error details only from this call.
        Ern = 0
        Erd = ""
        Try
            pAccnt = Trim(pAccnt)
            If pAccnt = "" Then
                pOutReason = "Account blank"
                Exit Function
            End If
            If Not pAccnt.Contains("·") Then
                pOutReason = "No Spec char"
                Exit Function
            End If
            ' Only one space on each side of ":" and "·" is removed, so that the splits below see
            ' bare separators.
            pAccnt = Replace(Replace(pAccnt, " :", ":"), ": ", ":")
            pAccnt = Replace(Replace(pAccnt, " ·", "·"), "· ", "·")

            Dim lastar() As String = Split(Split(pAccnt, ":").Last, "·")
            ' Zero or several "·" in the last segment give a length other than 2 and fail.
            If lastar.Length <> 2 Then
                pOutReason = "Last not with separator"
                Exit Function
            End If
            pOutLastNo = Trim(lastar(0))
            pOutLastName = Trim(lastar(1))
            GetAccntLastNameNo = True
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Get Accnt Last Name No Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim lStackTrace As String = Right(ex.StackTrace, 20)
            If MyTesting Then Stop

            fnDebug(pOutReason)

        End Try
    End Function

    ''' <summary>
    ''' Returns the index of pID in ItemXIDAR and the matching name from the parallel ItemXNameAR,
    ''' or -20 when the array is missing or empty or the Id is absent. Unlike the other methods
    ''' here, this one is an instance method. Array.IndexOf compares exactly and is case-sensitive,
    ''' regardless of Option Compare Text.
    ''' </summary>
    Function GetItemXNdxFromId(pID As String, Optional ByRef pOutItemName As String = "", Optional ByRef pOutReason As String = "") As Integer
        Dim ltNdx As Integer
        GetItemXNdxFromId = -20
        pOutReason = ""
        pOutItemName = ""
        If ItemXIDAR Is Nothing Then
            pOutReason = "ItemXIdAR is nothing"
            Exit Function
        End If
        If ItemXIDAR.Length = 0 Then
            pOutReason = "ItemXIdAR is empty"
            Exit Function
        End If
        ltNdx = Array.IndexOf(ItemXIDAR, pID)
        If ltNdx < 0 Then
            pOutReason = "Not Found "
            Exit Function
        End If
        GetItemXNdxFromId = ltNdx
        pOutItemName = ItemXNameAR(ltNdx)
    End Function

End Class

''' <summary>
''' Holds a type string, an object to add, and an array of Intuit Line entries.
''' </summary>
Public Class MsgSet
    Private Type As String
    Private AddObj As Object
    Private LineAR() As Line

End Class
