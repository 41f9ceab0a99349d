' Copies the company profile from an Intuit Company record into this class's public string fields,
' and fetches item categories into the shared lookup lists on QBAPIV3Cl. ParseCompanyRet reads the
' company address, the legal address, phone, fax and email, then logs every value. WhereAt names
' the current stage so an error message shows where parsing stopped. ItemCategoryQuerySub runs a
' category query and, for an unfiltered call, appends each result to four parallel lists. Option
' Compare Text makes string comparisons here, such as QBCountry against "CA" or "US",
' case-insensitive.
Option Compare Text
Imports System.Security.Cryptography
Imports System.Web
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports System.Web.HttpContext


Partial Public Class QBCommonCL
    ''' <summary>
    ''' Most company fields below are set by ParseCompanyRet only when the source value is not
    ''' Nothing, so a field keeps its value from an earlier call when a later record lacks it.
    ''' </summary>
    Public Email As String
    Public City As String
    Public PostalCode As String
    Public Item As String
    Public CompanyPhone As String
    ''' <summary>
    ''' After a parse, CompanyLegalProvince always holds the same value as CompanyLegalState.
    ''' </summary>
    Public CompanyLegalProvince As String
    Public CompanyLegalState As String
    Public CompanyLegalAddr4 As String
    Public CompanyLegalAddr2 As String
    Public CompanyCountry As String
    Public CompanyState As String
    Public CompanyAddr4 As String
    Public CompanyAddr2 As String
    Public CompanyLegalName As String
    Public CompanyAddr1 As String
    Public CompanyAddr3 As String
    Public CompanyCity As String
    Public CompanyPostalCode As String
    Public CompanyLegalAddr1 As String
    Public CompanyLegalAddr3 As String
    Public CompanyLegalCity As String
    Public CompanyLegalPostalCode As String
    Public CompanyEmail As String
    Public CompanyFax As String

    ''' <summary>
    ''' Fills the Company* fields from pCompanyRet, using On Error handlers instead of Try/Catch.
    ''' When an error cannot be skipped, pOutReason receives the message and the sub ends after
    ''' reporting it.
    ''' </summary>
    Private Sub ParseCompanyRet(ByRef pCompanyRet As Intuit.Ipp.Data.Company, ByRef Country As String, Optional ByRef pOutReason As String = "")
        'Lets also get the legal address in separate ones
        Dim CustAdd1 As String
        ' These locals take a second copy of the company address, and the trace lines at the end
        ' log it.
        Dim CustAdd2 As String
        Dim CustAdd3 As String
        Dim CustAdd4 As String
        Dim CustCity As String
        Dim CustPostalCode As String
        Dim CustCountry As String

        fnDebug("Parse Company Ret Entered ", 5, False, True, True, False, False)
        WhereAt = "PCR, Enter "
        On Error GoTo ParseCompanyRetError
        ' A Nothing record leaves every field as it was, and nothing more is logged.
        If (pCompanyRet Is Nothing) Then Exit Sub
        If pCompanyRet.CompanyName IsNot Nothing Then QBCompanyName = pCompanyRet.CompanyName
        WhereAt = "PCR, Before Cust ar"
        If pCompanyRet.LegalName IsNot Nothing Then CompanyLegalName = pCompanyRet.LegalName
        WhereAt = "PCR, Line "
        If pCompanyRet.CompanyAddr IsNot Nothing Then
            If pCompanyRet.CompanyAddr.Line1 IsNot Nothing Then CompanyAddr1 = pCompanyRet.CompanyAddr.Line1
            If pCompanyRet.CompanyAddr.Line2 IsNot Nothing Then CompanyAddr2 = pCompanyRet.CompanyAddr.Line2
            If pCompanyRet.CompanyAddr.Line3 IsNot Nothing Then CompanyAddr3 = pCompanyRet.CompanyAddr.Line3
            If pCompanyRet.CompanyAddr.Line4 IsNot Nothing Then CompanyAddr4 = pCompanyRet.CompanyAddr.Line4
            If pCompanyRet.CompanyAddr.City IsNot Nothing Then CompanyCity = pCompanyRet.CompanyAddr.City
            ' Any error while reading CountrySubDivisionCode is ignored. CompanyState is cleared
            ' first, so a failed read leaves "" rather than the state from an earlier company.
            On Error Resume Next
            'can not find it in Null, and VB6 DLL does a GetVal for this.
            CompanyState = ""
            CompanyState = pCompanyRet.CompanyAddr.CountrySubDivisionCode
            On Error GoTo ParseCompanyRetError
            If pCompanyRet.CompanyAddr.PostalCode IsNot Nothing Then CompanyPostalCode = pCompanyRet.CompanyAddr.PostalCode
            If pCompanyRet.CompanyAddr.Country IsNot Nothing Then CompanyCountry = pCompanyRet.CompanyAddr.Country
        End If
        WhereAt = "PCR, Legal Line "
        If pCompanyRet.LegalAddr IsNot Nothing Then
            If pCompanyRet.LegalAddr.Line1 IsNot Nothing Then CompanyLegalAddr1 = pCompanyRet.LegalAddr.Line1
            If pCompanyRet.LegalAddr.Line2 IsNot Nothing Then CompanyLegalAddr2 = pCompanyRet.LegalAddr.Line2
            If pCompanyRet.LegalAddr.Line3 IsNot Nothing Then CompanyLegalAddr3 = pCompanyRet.LegalAddr.Line3
            If pCompanyRet.LegalAddr.Line4 IsNot Nothing Then CompanyLegalAddr4 = pCompanyRet.LegalAddr.Line4
            If pCompanyRet.LegalAddr.City IsNot Nothing Then CompanyLegalCity = pCompanyRet.LegalAddr.City
            ' Both legal state fields are cleared before the lookup, so they end up "" when
            ' QBGetVal fails under Resume Next.
            CompanyLegalProvince = ""
            CompanyLegalState = ""
            On Error Resume Next
            QBGetVal(pCompanyRet.LegalAddr.CountrySubDivisionCode, CompanyLegalState, False, False, False)
            On Error GoTo ParseCompanyRetError
            ' Whatever CompanyLegalState now holds, including "" after a failure, is copied to the
            ' province field.
            CompanyLegalProvince = CompanyLegalState
            If pCompanyRet.LegalAddr.PostalCode IsNot Nothing Then CompanyLegalPostalCode = pCompanyRet.LegalAddr.PostalCode
            If pCompanyRet.LegalAddr.Country IsNot Nothing Then
                Dim LegalCountry As String = pCompanyRet.LegalAddr.Country
            End If
        End If
        WhereAt = "PCR, Line For Cust "
        If pCompanyRet.CompanyAddr IsNot Nothing Then
            If pCompanyRet.CompanyAddr.Line1 IsNot Nothing Then CustAdd1 = pCompanyRet.CompanyAddr.Line1
            If pCompanyRet.CompanyAddr.Line2 IsNot Nothing Then CustAdd2 = pCompanyRet.CompanyAddr.Line2
            If pCompanyRet.CompanyAddr.Line3 IsNot Nothing Then CustAdd3 = pCompanyRet.CompanyAddr.Line3
            If pCompanyRet.CompanyAddr.Line4 IsNot Nothing Then CustAdd4 = pCompanyRet.CompanyAddr.Line4
            If pCompanyRet.CompanyAddr.City IsNot Nothing Then CustCity = pCompanyRet.CompanyAddr.City
            If pCompanyRet.CompanyAddr.PostalCode IsNot Nothing Then CustPostalCode = pCompanyRet.CompanyAddr.PostalCode
            If pCompanyRet.CompanyAddr.Country IsNot Nothing Then CustCountry = pCompanyRet.CompanyAddr.Country
        End If
        WhereAt = "PCR, Phone "
        ' Only the phone, fax and email objects are checked for Nothing; the number or address
        ' inside each is copied as it is.
        If pCompanyRet.PrimaryPhone IsNot Nothing Then CompanyPhone = pCompanyRet.PrimaryPhone.FreeFormNumber
        If pCompanyRet.Fax IsNot Nothing Then CompanyFax = pCompanyRet.Fax.FreeFormNumber
        If pCompanyRet.Email IsNot Nothing Then CompanyEmail = pCompanyRet.Email.Address
        Dim CustomerEmailAddress As String
        If pCompanyRet.Email IsNot Nothing Then
            CustomerEmailAddress = ""
            CustomerEmailAddress = pCompanyRet.Email.Address
        End If
        If pCompanyRet.WebSite IsNot Nothing Then
            Dim CompanyWebSite As String = pCompanyRet.WebSite.URI.ToString
        End If
        If QBAPIV3Cl.QBCountry <> "CA" Then
            If QBAPIV3Cl.QBCountry = "US" Then
                If pCompanyRet.EmployerId IsNot Nothing Then
                    Dim RoutingNumber = pCompanyRet.EmployerId
                End If
            End If
        End If

        WhereAt = "PCR, Data Ext "

        ' From here on, a failure in a trace call is skipped, so logging can never send control to
        ' the error handler.
        On Error Resume Next
        fnDebug("PCR - Company Legal Name=" & CompanyLegalName, 5, False, True, False, False, False)
        fnDebug("PCR - CompanyAddr1=" & CompanyAddr1, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyAddr2=" & CompanyAddr2, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyAddr3=" & CompanyAddr3, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyAddr4=" & CompanyAddr4, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyCity=" & CompanyCity, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyState=" & CompanyState, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyPostalCode=" & CompanyPostalCode, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyCountry=" & CompanyCountry, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLegalAddr1=" & CompanyLegalAddr1, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLegalAddr2=" & CompanyLegalAddr2, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLegalAddr3=" & CompanyLegalAddr3, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLegalAddr4=" & CompanyLegalAddr4, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLegalCity=" & CompanyLegalCity, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLegalProvince=" & CompanyLegalProvince, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLegalState=" & CompanyLegalState, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLegalPostalCode=" & CompanyLegalPostalCode, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyPhone=" & CompanyPhone, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyFax=" & CompanyFax, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyEmail=" & CompanyEmail, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyForCustomerEmail=" & CustomerEmailAddress, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLineForCustomerLine1=" & CustAdd1, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLineForCustomerLine2=" & CustAdd2, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLineForCustomerLine3=" & CustAdd3, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLineForCustomerLine4=" & CustAdd4, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLineForCustomerCity=" & CustCity, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLineForCustomerPostalCode=" & CustPostalCode, 5, False, False, False, False, False)
        fnDebug("PCR - CompanyLineForCustomerCountry=" & CustCountry, 5, False, False, True, False, False)
        fnDebug("Parse Company Ret Exit", 5, False, True, True, False, False)
        Exit Sub
' Error 438 or qbErrNotInVer means the record does not support that member, so Resume Next skips
' only the failed assignment. For example, a failure in the legal address block under another
' error number gives "Parse Company Ret Err=<number> <text> PCR, Legal Line ".
ParseCompanyRetError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Company Ret Err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing mode, any other error stops in the debugger, and Resume retries the same
        ' statement.
        If QBAPIV3Cl.MyTesting Then
            If Ern = 438 Or Ern = qbErrNotInVer Then
                'Omits Don't query for these not in that version
                Resume Next
            End If
            Stop
            Resume
        End If
        If Ern = 438 Or Ern = qbErrNotInVer Then
            'Omits Don't query for these not in that version
            Resume Next
        End If
        ' Outside testing, the message goes to the caller and to DoErrorsNoReturn. The sub then
        ' ends, and any fields not yet parsed keep their earlier values.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Sub

    ''' <summary>
    ''' Returns True when the category query finds at least one item. pOutItemLO receives the list,
    ''' which may be Nothing. When pName is "", all results are also added to the shared category
    ''' caches.
    ''' </summary>
    Public Function ItemCategoryQuerySub(Optional ByVal pName As String = "", Optional ByRef pOutItemLO As List(Of Intuit.Ipp.Data.Item) = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        ' The query call below also receives pOutReason, so this reset ensures that any text in it
        ' comes from this call.
        pOutReason = ""
        Dim CatList As String = ""
        Try
            fnDebug("Item Category Query Sub Entered " & pName, 5, False, True, True, False, False)
            pOutItemLO = QBAPIV3Cl.QBAPIItemQuerySub(pName, Nothing, "", False, CType(1, Intuit.Ipp.Data.ItemTypeEnum), "Category", Nothing, True, True, False, QBAPIV3Cl.ENMatchCriterion.enDefault, "", "", False, "", False, Nothing, 0, -33, CType(-3, Intuit.Ipp.Data.ItemTypeEnum), Nothing, Nothing, False, "", "", "", "", "", "", "", "", "", "", False, "", pOutReason)
            ' A Nothing or empty result gives False, so the caching loop below is skipped.
            ItemCategoryQuerySub = (Not pOutItemLO Is Nothing AndAlso pOutItemLO.Count > 0)
            ' The four QBAPIV3Cl lists are only appended to and never cleared here, so each
            ' unfiltered call adds its categories again. They stay index-aligned: entry i of each
            ' list describes the same category.
            If ItemCategoryQuerySub AndAlso pName = "" Then
                For Each CatItem As Intuit.Ipp.Data.Item In pOutItemLO
                    QBAPIV3Cl.ItemXCategoryObjLO.Add(CatItem)
                    QBAPIV3Cl.ItemXCategoryFNLO.Add(CatItem.FullyQualifiedName)
                    QBAPIV3Cl.ItemXCategoryNameLO.Add(CatItem.Name)
                    ' CInt throws when an Id is not numeric, and the Catch then runs with only
                    ' part of the cache filled.
                    QBAPIV3Cl.ItemXCategoryIDLO.Add(CInt(CatItem.Id))
                    ' For a category with FullyQualifiedName "Tools:Saws" and Name "Saws", this
                    ' adds "CatFN=Tools:Saws / Saws " and then a line break.
                    CatList = CatList & "CatFN=" & CatItem.FullyQualifiedName & " / " & CatItem.Name & " "
                    CatList &= vbCrLf
                Next
            End If
        Catch ex As System.Exception
            ' When the exception comes after the result was set, as in the loop above, the
            ' function still returns True. When it comes from the query itself, the function
            ' returns False.
            Ern = Err.Number
            Erd = ex.Message
            ' The inner exception text is added to pOutReason when there is one; otherwise
            ' ex.Message is added.
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            Else
                pOutReason = pOutReason & " " & ex.Message
            End If
            ' Right keeps the last 10 characters of the stack trace, which usually hold the ending
            ' ":line N" marker, for the debug log.
            Dim LineInfo As String = Right(ex.StackTrace, 10)
            fnDebug("Item Category Query Sub Err = " & Err.Number & " " & ex.Message & " Line=" & LineInfo, 5, False, True, True, False, False)
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        ' This exit trace runs on both the success and the error path, and logs any categories
        ' gathered before a failure.
        fnDebug("Item Category Query Sub Exit Reason=" & pOutReason & " Cats " & CatList, 5, False, True, True, False, False)
        Return ItemCategoryQuerySub
    End Function
End Class
