' Builds QuickBooks Online Vendor entities through the Intuit IPP .NET SDK and sends new ones to
' the service. The add routine first prepares a service context when the shared one is missing. It
' then copies its arguments into locals and hands them to the shared add/modify routine, which
' fills the Vendor fields, truncating and normalising values and resolving a terms name to its id,
' before the data service's Add is called. Results come back as a Boolean plus a ByRef reason
' string, and error details also land in the shared Ern, Erd and WhereAt values. Two small helpers
' fill the name or value of a ReferenceType, creating it when absent. Option Compare Text makes
' the = string tests in this file ignore case.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports BRIRORO.CommonStubNew

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True only when Add hands back a vendor. pOutvendor is cleared first, so any failure
    ''' leaves it Nothing, and pOutReason carries the service's message.
    ''' </summary>
    Public Shared Function QBAPIVendorAddSubXX(ByRef pOutvendor As Vendor, ByVal pName As String, Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing, Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pPhonePager As String = Nothing, Optional ByVal pFax As String = Nothing, Optional ByVal pBAddrAR() As String = Nothing, Optional ByVal pOAddrAR() As String = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing, Optional ByVal TaxCode As String = Nothing, Optional ByVal TaxCodeId As String = Nothing, Optional ByVal pTaxNumber As String = Nothing, Optional ByVal pNotes As String = Nothing, Optional ByVal pAccntNo As String = Nothing, Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing, Optional ByVal p1099str As String = "", Optional ByVal pSparse As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim Success As Boolean = False

        Dim MyRealmId As String = GetMyRestProfile.RealmId
        Dim TheDataServiceX As DataService = Nothing
        Dim TheContextX As ServiceContext = Nothing

        pOutReason = ""
        Dim tCustomer As New Vendor
        Dim myError As String = ""
        Dim RetMsg As String = ""
        Dim rRet As String = ""
        Dim Response As String = ""
        Dim UID As String = ""
        pOutvendor = Nothing

        ' The housekeeper is called only when no shared context exists; if it fails, the function
        ' returns False before any vendor is built.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(myError, RetMsg, rRet, Response, UID, TheContextX, TheDataServiceX, False, Nothing, "") Then
                Return Success
            End If
        End If

        ' The add/modify routine below assigns sparse again from its own pSparse argument, which
        ' this call passes as False.
        tCustomer.sparse = pSparse
        tCustomer.sparseSpecified = pSparse

        ' Locals mirror the parameters; those set to "" or False give the shared routine an empty
        ' title, suffix, display name and print-on-check name.
        Dim CName As String = pName
        Dim CLName As String = pLName
        Dim CFName As String = pFName
        Dim CMName As String = pMName
        Dim CSuffix As String = ""
        Dim Ctitle As String = ""
        Dim CDisplayName As String = ""
        Dim CUseDisplayNameOnChecks As Boolean = False
        Dim CPrintOnName As String = ""
        Dim CPhone As String = pPhone
        Dim CPhoneAlt As String = pPhoneAlt
        Dim CPhonePager As String = pPhonePager
        Dim CPhoneMobile As String = pPhoneMobile
        Dim CFax As String = pFax
        Dim CBAddrAR() As String = pBAddrAR
        Dim CEmail As String = pEmail
        Dim CWeb As String = pWeb
        Dim CActive As String = pActive
        Dim CContact As String = pContact
        Dim CContactAlt As String = pContactAlt
        Dim CTaxcode As String = ""
        Dim CNotes As String = pNotes
        Dim CIstaxable As Boolean = False
        Dim CTerms As String = pTerms
        Dim CTermsId As String = pTermsId
        Dim CTaxIdentifier As String = pTaxNumber
        Dim CAccntNo As String = pAccntNo
        Dim C1099str As String = p1099str
        Dim CIsOrganizationStr As String = ""
        Dim CBilRateStr As String = ""
        ' Arguments are positional, so their order must match the shared routine's signature
        ' exactly; Nothing fills the company, parent, tax code, payment method and delivery method
        ' slots. A False return only records a reason: the Add below still runs, and if it
        ' succeeds, pOutReason keeps " Add/Mod failed" next to a True result.
        If Not QBAPIVendorAddModCommonSub(tCustomer, CName, CLName, CFName, CMName, Ctitle, CSuffix, CDisplayName, CUseDisplayNameOnChecks, CPrintOnName, Nothing, Nothing, Nothing, CPhone, CPhoneAlt, CPhonePager, CPhoneMobile, CFax, CBAddrAR, CEmail, CWeb, CActive, CContact, CContactAlt, Nothing, Nothing, CTaxcode, CNotes, CIstaxable, Nothing, Nothing, CTerms, CTermsId, Nothing, CTaxIdentifier, CAccntNo, C1099str, CIsOrganizationStr, CBilRateStr, False, "") Then
            pOutReason = " Add/Mod failed"
        End If

        Try

            ' Add posts through the shared TheDataService; a non-Nothing result is the created
            ' vendor as returned by the service.
            pOutvendor = TheDataService.Add(tCustomer)

            Success = (pOutvendor IsNot Nothing)
        Catch ex As Exception
            Dim result As String = ""
            ' When the inner exception is an IdsException that has its own inner exceptions, its
            ' message is appended on a new line after the outer exception's message.
            Dim idsEx As IdsException = TryCast(ex.InnerException, IdsException)
            If idsEx IsNot Nothing Then
                If idsEx.InnerExceptions IsNot Nothing AndAlso idsEx.InnerExceptions.Count > 0 Then
                    result = vbCrLf & idsEx.Message
                End If
            End If
            pOutReason = Convert.ToString(" " & ex.Message) & result
            Return Success

        End Try

        Return Success

    End Function

    ''' <summary>
    ''' Fills the passed Vendor from loose strings but never sends it. Returns True only when every
    ''' step through the email field finishes. An invalid active flag, an unknown terms name or any
    ''' exception leaves it False, with the cause in pOutReason.
    ''' </summary>
    Public Shared Function QBAPIVendorAddModCommonSub(ByRef pVendor As Vendor, ByVal pName As String, Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing, Optional ByVal pTitle As String = "", Optional ByVal pSuffix As String = "", Optional ByVal pDisplayName As String = "", Optional ByVal pUseDisplayNameOnChecks As Boolean = False, Optional ByVal pPrintOnName As String = "", Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhonePager As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pFax As String = Nothing, Optional ByVal pBAddrAR() As String = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing, Optional ByVal pTaxCode As String = Nothing, Optional ByVal pTaxCodeId As String = Nothing, Optional ByVal pIsTaxableStr As String = "", Optional ByVal pNotes As String = Nothing, Optional ByVal pIsJob As Boolean = False, Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing, Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing, Optional ByVal pDeliveryMethod As String = Nothing, Optional ByVal pTaxNumber As String = Nothing, Optional ByVal pAccntNo As String = Nothing, Optional ByVal p1099Str As String = "", Optional ByVal pIsOrganizationStr As String = "", Optional ByVal pBillRateStr As String = "", Optional ByVal pSparse As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim myName As String = Nothing

        Dim Success As Boolean = False
        pOutReason = ""

        Dim queryService As QueryService(Of Term)

        Dim rval As String
        Try

            fnDebug("qb API Vendor Add Mod Common Sub Entered ", 5, False, True, True, False, False)

            ' The one name value goes into both DisplayName and FullyQualifiedName through
            ' QBSetVal.
            With pVendor
                QBSetVal(.DisplayName, pName, False, False, False, True, False, -4, "")
            End With

            With pVendor
                QBSetVal(.FullyQualifiedName, pName, False, False, False, True, False, -4, "")
            End With

            ' sparseSpecified is always True here, so the sparse flag is always sent, carrying the
            ' value of pSparse.
            pVendor.sparse = pSparse
            pVendor.sparseSpecified = True

            pVendor.Title = pTitle
            ' Name parts are cut to their QBOFldMaxLen limits by QBTrunc, while title, suffix and
            ' print-on-check name are assigned as given.
            pVendor.FamilyName = QBTrunc(pLName, QBOFldMaxLen.FamilyName, False, "")

            pVendor.GivenName = QBTrunc(pFName, QBOFldMaxLen.GivenName, False, "")

            pVendor.MiddleName = QBTrunc(pMName, QBOFldMaxLen.MiddleName, False, "")
            pVendor.Suffix = pSuffix
            pVendor.PrintOnCheckName = pPrintOnName

            ' A company name over 100 characters is cut to its first 100 and the cut is reported
            ' in pOutReason, but processing continues and the routine may still return True.
            If Len(pCompany) > 100 Then
                myName = Left(pCompany, 100)
                pOutReason = "Vendor name > max of " & 100 & " being truncated from " & pCompany & " to " & myName
                pCompany = myName
            End If
            pVendor.CompanyName = pCompany
            ' Organization is set only when a non-nil string is given, so leaving it out leaves
            ' the flag unsent.
            If aIsNotNil(pIsOrganizationStr) Then
                pVendor.Organization = aIsTrue(pIsOrganizationStr)
                pVendor.OrganizationSpecified = True
            End If

            Dim myTntR As New TelephoneNumber

            ' All four phone objects are created on every call, with each number cut to
            ' QBOFldMaxLen.Phone characters by Left.
            pVendor.PrimaryPhone = New TelephoneNumber
            pVendor.PrimaryPhone.FreeFormNumber = Left(pPhone, QBOFldMaxLen.Phone)
            pVendor.AlternatePhone = New TelephoneNumber
            pVendor.AlternatePhone.FreeFormNumber = Left(pPhoneAlt, QBOFldMaxLen.Phone)

            pVendor.Mobile = New TelephoneNumber
            pVendor.Mobile.FreeFormNumber = Left(pPhoneMobile, QBOFldMaxLen.Phone)

            pVendor.Fax = New TelephoneNumber
            pVendor.Fax.FreeFormNumber = Left(pFax, QBOFldMaxLen.Phone)

            ' Notes may hold the token strings NLc, CRc, LFc and Tabc. Each token is turned into a
            ' real CR-LF, CR, LF or tab character, matching without regard to case.
            pNotes = Replace(Replace(Replace(Replace(pNotes, NLc, vbCrLf, , , vbTextCompare), CRc, vbCr, , , vbTextCompare), LFc, vbLf, , , vbTextCompare), Tabc, vbTab, , , vbTextCompare)

            If aIsNotNil(pWeb) Then
                pVendor.WebAddr = New WebSiteAddress
                If Not pWeb.ToLower.StartsWith("http://") Then
                    pWeb = "http://" & pWeb
                End If
                pVendor.WebAddr.URI = pWeb
            End If

            Dim myPPR As New PhysicalAddress
            ' The billing address is built by DoCommonAddr only when an array is passed; otherwise
            ' BillAddr keeps whatever it held before.
            If pBAddrAR IsNot Nothing Then
                pVendor.BillAddr = DoCommonAddr(pBAddrAR)
            End If

            pVendor.TaxIdentifier = pTaxNumber
            pVendor.AcctNum = pAccntNo

            ' After upper-casing, a value starting with T or Y, or equal to "1", gives True, and
            ' anything else gives False. For example, "yes" becomes "YES" and gives True, while
            ' "0" gives False. The result passes through the shared B.
            If aIsNotNil(p1099Str) Then
                p1099Str = p1099Str.ToUpper
                B = p1099Str.StartsWith("T") OrElse p1099Str.StartsWith("Y") OrElse p1099Str = "1"
                pVendor.Vendor1099 = B
                pVendor.Vendor1099Specified = True
            End If

            Dim zBillRate As Boolean = aIsNotNil(pBillRateStr)

            ' The name lookup runs only when no payment method id is given, and an id is taken
            ' only when exactly one payment method matches.
            If String.IsNullOrEmpty(pPaymentMethod) AndAlso String.IsNullOrEmpty(pPaymentMethodId) Then

            Else

                Dim xPaymentMethodId As String = pPaymentMethodId
                Dim yPaymentMethod As List(Of PaymentMethod) = Nothing
                If String.IsNullOrEmpty(xPaymentMethodId) Then
                    yPaymentMethod = QBAPIPaymentMethodQuerySub(pPaymentMethod, theContext, Nothing, "")
                End If

                If yPaymentMethod IsNot Nothing AndAlso yPaymentMethod.Count = 1 Then

                    xPaymentMethodId = yPaymentMethod.Item(0).Id

                End If
            End If

            If Not String.IsNullOrEmpty(pActive) Then
                myName = pActive.ToUpper
                If myName.StartsWith("A") OrElse myName.StartsWith("Y") OrElse myName.StartsWith("T") Then
                    pVendor.Active = True
                    pVendor.ActiveSpecified = True
                ElseIf myName.StartsWith("I") OrElse myName.StartsWith("N") OrElse myName.StartsWith("F") Then
                    pVendor.Active = False
                    pVendor.ActiveSpecified = True
                Else
                    pOutReason = Convert.ToString("Invalid Active ") & pActive
                    Return Success
                End If
            End If

            pVendor.Notes = pNotes

            Dim myTerms As String = Nothing
            ' A given terms id is used as is; otherwise the name is escaped by EscapeQBOFld and
            ' looked up with a one-row Term query. WhereAt records each step so the error handler
            ' can show how far the lookup got.
            If String.IsNullOrEmpty(pTerms) AndAlso String.IsNullOrEmpty(pTermsId) Then

            Else
                myTerms = pTermsId
                If String.IsNullOrEmpty(myTerms) Then
                    WhereAt = "QBCMCS SELEECT "
                    myName = Convert.ToString("SELECT * FROM Term WHERE Name = '") & EscapeQBOFld(pTerms) & "' MaxResults 1"
                    queryService = New QueryService(Of Term)(theContext)
                    WhereAt = "QBCMCS TRY TERMS RESUME"

                    Dim vTerms As Term = queryService.ExecuteIdsQuery(myName).FirstOrDefault
                    WhereAt = "QBCMCS TRY TERMS RESUME After"
                    ' An unknown terms name jumps to L0, past Success = True, so the routine
                    ' returns False and the email below is never set.
                    If vTerms Is Nothing Then
                        pOutReason = "Terms not found in " & AccntAp & " terms=" & pTerms
                        GoTo L0
                    End If
                    myTerms = vTerms.Id
                End If

                If Not String.IsNullOrEmpty(myTerms) Then
                    pVendor.TermRef = New ReferenceType
                    pVendor.TermRef.Value = myTerms
                End If
            End If

            ' The email is attached only when it is non-empty.
            If Not String.IsNullOrEmpty(pEmail) Then
                Dim mye As New EmailAddress
                mye.Address = pEmail
                pVendor.PrimaryEmailAddr = mye
            End If
            Success = True

        Catch ex As Exception
            ' Any exception leaves Success False. The reason combines Err.Number, the message and
            ' any inner message; the debugger breaks in testing mode, and the reason goes to
            ' DoErrorsNoReturn with the current working count and name before control falls
            ' through to L0.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "xxx Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason + " " + ex.InnerException.Message
            End If

            Dim ErrX As String = Right(ex.StackTrace, 10)
            If MyTesting Then Debugger.Break()
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Try

' The normal path, the terms failure and the exception path all end here, logging the result and
' reason at debug level 5.
L0:

        rval = "QBAP Vendor Add Mod Common Sub exit " & Success & " " & pOutReason
        fnDebug(rval, 5, False, True, True, False, False)
        Return Success

    End Function

    ''' <summary>
    ''' Sets the name of a ReferenceType held in an Object slot, creating one when the slot is
    ''' Nothing. Because pObj is typed Object, .name is resolved at run time. Always returns True.
    ''' </summary>
    Public Shared Function QBSetValRN(ByRef pObj As Object, ByVal pDat As String, Optional ByRef pBlanksOK As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        If pObj Is Nothing Then
            pObj = New ReferenceType
        End If
        pObj.name = pDat
        Return (True)

    End Function

    ''' <summary>
    ''' Works like QBSetValRN but sets value; an error handler records Ern and Erd and writes the
    ''' reason instead of raising the error.
    ''' </summary>
    Public Shared Sub QBSetValRV(ByRef pObj As Object, ByRef pDat As String, Optional ByRef pOutReason As String = "")

        On Error GoTo L1
        If pObj Is Nothing Then
            pObj = New ReferenceType
        End If
        pObj.value = pDat
L0:
        Exit Sub
L1:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "QuickBooks SET VAL RV Err=" & Ern & " " & Erd
        ' In testing mode the debugger stops with L = 0, so continuing retries the failing line;
        ' changing L to 1 exits, and changing it to 2 skips the line. Outside testing mode, Resume
        ' L0 clears the error and leaves normally.
        If MyTesting Then
            L = 0
            Debugger.Break()

            Select Case L
                Case 0
                    Resume
                Case 1
                    Exit Sub
                Case 2
                    Resume Next
            End Select

        End If

        Resume L0
    End Sub
End Class
