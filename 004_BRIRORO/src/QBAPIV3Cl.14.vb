' Builds a QuickBooks Online Estimate in memory from the caller's arguments, returning it through
' pOutEstimate with True on success or False with a message in pOutReason. QBAPIHouseKeeper runs
' first and supplies the ServiceContext that the department lookup depends on. Optional values are
' then applied one by one, with email, tax detail, department and terms resolved through helper
' lookups. Invalid dates and unfound tax codes or terms jump to the shared exit, which returns
' False. Option Compare Text makes string comparisons such as the checks against empty strings
' case-insensitive.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security


Partial Public Class QBAPIV3Cl

    Private Shared internalCounter As Integer

#Region "QuickBooks Estimate"

    '********************************************************************
    '*
    '*  QBAPIEstimateAddSub - Create an Estimate
    '*                    Returns False if error, True if OK
    '*
    '********************************************************************

    Public Shared Function QBAPIEstimateAddSub(ByRef pOutEstimate As Intuit.Ipp.Data.Estimate, ByVal pCustId As String, Optional ByVal pName As String = Nothing, Optional ByVal pTxnDate As String = Nothing, Optional ByVal pDocNum As String = Nothing, Optional ByVal pDoLineTest As Boolean = False, Optional ByVal pPrivateNote As String = Nothing, Optional ByVal pCustomerMemo As String = Nothing, Optional ByVal pBillAddrAR() As String = Nothing, Optional ByVal pShipAddrAR() As String = Nothing, Optional ByVal pClass As String = Nothing, Optional pDueDate As String = Nothing, Optional pShipMethod As String = Nothing, Optional pShipDate As String = Nothing, Optional pPrintStatus As String = Nothing, Optional pEmailStatus As String = Nothing, Optional pAccntRec As String = Nothing, Optional ByVal pAutoDoc As Boolean = False, Optional ByVal pEmailAddr As String = Nothing, Optional ByVal pUseEmailByDefault As Boolean = True, Optional pDepartment As String = Nothing, Optional pDepartmentID As String = Nothing, Optional pTerms As String = Nothing, Optional pTermsID As String = Nothing, Optional pTaxCode As String = Nothing, Optional pTaxCodeID As String = Nothing, Optional ByVal pTaxAmt As Decimal = 0.0, Optional pDoTax As Boolean = True, Optional pDiscountCode As String = Nothing, Optional pDiscountCodeID As String = Nothing, Optional pDiscountAmt As String = Nothing, Optional pApplyTaxAfterDiscount As Boolean = False, Optional pStatus As String = "", Optional ByRef pOutReason As String = "") _
  As Boolean
        Dim ndx As Integer = 0
        Dim wDt As DateTime
        Dim wQueryStr As String = ""
        Dim DoRecOK As Boolean = False
        Dim Service As DataService = Nothing
        Dim ServiceContext As ServiceContext = Nothing
        Dim wRealmID As String = ""
        Dim wRefreshToken As String = ""
        Dim wAccessToken As String = ""
        Dim wAccessTokenSecret As String = ""
        Dim wTargetURL As String = ""

        ' Housekeeping fills the realm, tokens, target URL, ServiceContext and DataService by
        ' reference; on failure pOutEstimate has not been assigned yet, and its reason is passed
        ' back unchanged.
        If Not QBAPIHouseKeeper(wRealmID, wRefreshToken, wAccessToken, wAccessTokenSecret, wTargetURL, ServiceContext, Service, False, Nothing, pOutReason) Then
            Return False
        End If

        Dim tCustomerQueryService As New QueryService(Of TaxCode)(ServiceContext)
        Dim wTaxCodeRef As New ReferenceType()




        '********************************************************************
        'Populate Transaction Fields
        '********************************************************************

        pOutEstimate = New Estimate
        '************* Reference data

        pOutEstimate.CustomerRef = New ReferenceType()
        ' The customer is referenced by Id in Value, while name is only descriptive and may be
        ' Nothing.
        pOutEstimate.CustomerRef.name = pName
        pOutEstimate.CustomerRef.Value = pCustId

        '************* Transactional data
        If Not pDocNum Is Nothing Then
            ' The document number is passed through QBTrunc with the DocNo length limit before
            ' assignment.
            pOutEstimate.DocNumber = QBTrunc(pDocNum, QBOFldMaxLen.DocNo, False, "")

        End If


        ' The Specified flag must be set with the date or the Ipp serializer omits TxnDate from
        ' the request.
        If aIsNotNil(pTxnDate) Then
            If DateTime.TryParse(pTxnDate, wDt) = False Then
                ' The second assignment replaces the first, so callers see "Invalid date ...".
                pOutReason = "Invalid TxnDate " & pTxnDate
                pOutReason = "Invalid date " & pTxnDate
                ' DoRecOK is still False here, so an unparsable transaction date returns False.
                Return DoRecOK
            End If

            pOutEstimate.TxnDate = wDt
            pOutEstimate.TxnDateSpecified = True
        End If

        ' In Visual Basic, Nothing compares equal to "", so an omitted due date skips this block.
        If pDueDate <> "" Then
            If DateTime.TryParse(pDueDate, wDt) = False Then
                pOutReason = "Invalid Due date " & pDueDate

                ' The message is also appended to the shared lblMsg_Text before leaving through
                ' fini.
                lblMsg_Text = lblMsg_Text & pOutReason
                GoTo fini
            End If
            pOutEstimate.DueDate = wDt
            pOutEstimate.DueDateSpecified = True
        End If

        ' BillEmail is always created, even when no address is found and Address stays unset.
        pOutEstimate.BillEmail = New EmailAddress


        If pEmailAddr = "" Then
            If pUseEmailByDefault = True Then
                ' The customer's stored email is only looked up when no address was passed and
                ' pUseEmailByDefault is True; the lookup may write to pOutReason.
                pEmailAddr = GetEmailFromCustomerId(pCustId, pOutReason)

            End If
        End If

        If pEmailAddr <> "" Then
            pOutEstimate.BillEmail.Address = pEmailAddr
        End If



        '************* Tax 
        '**** Tax
        Dim wTxnTaxDtl As New TxnTaxDetail
        ' Because pDoTax defaults to True, a tax detail is requested on every call unless the
        ' caller passes False with a zero amount.
        If pTaxAmt <> 0 OrElse pDoTax = True Then
            ' Clearing the reason first means any text found afterwards came from QBAPITaxLineAdd
            ' alone.
            pOutReason = ""
            wTxnTaxDtl = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False, pOutReason)
            If Not wTxnTaxDtl Is Nothing Then
                pOutEstimate.TxnTaxDetail = wTxnTaxDtl    ' hand off total for tax section
            Else
                If pOutReason <> "" Then
                    ' Only a "not found" reason aborts; any other failure leaves the estimate
                    ' without TxnTaxDetail and keeps pOutReason set while processing continues.
                    If pOutReason.ToLower().Contains("not found") Then
                        GoTo fini
                    End If
                End If
            End If
        End If

        '########################################################
        'set status
        QBSetVal(pOutEstimate.TxnStatus, pStatus, False, False, False, True, False, -4, "")

        If Not String.IsNullOrEmpty(pPrivateNote) Then
            pOutEstimate.PrivateNote = pPrivateNote
        End If
        If Not String.IsNullOrEmpty(pCustomerMemo) Then
            If pOutEstimate.CustomerMemo Is Nothing Then
                pOutEstimate.CustomerMemo = New MemoRef
            End If
            pOutEstimate.CustomerMemo.Value = pCustomerMemo
        End If
        If Not String.IsNullOrEmpty(pClass) Then
            pOutEstimate.ClassRef = New ReferenceType
            pOutEstimate.ClassRef.name = pClass
        End If

        If Not String.IsNullOrEmpty(pShipMethod) Then
            pOutEstimate.ShipMethodRef = New ReferenceType
            pOutEstimate.ShipMethodRef.name = pShipMethod
            ' The ship method text is used as both the reference name and its Value.
            pOutEstimate.ShipMethodRef.Value = pShipMethod
        End If
        If aIsNotNil(pShipDate) Then
            If DateTime.TryParse(pShipDate, wDt) = False Then
                pOutReason = "Invalid Ship Date " & pShipDate
                pOutReason = "Invalid ShipDate " & pShipDate

                GoTo fini
            End If

            pOutEstimate.ShipDate = wDt
            pOutEstimate.ShipDateSpecified = True
        End If


        '**************************************************************
        WhereAt = "Do pOutEstimate Bill addr"
        If Not pBillAddrAR Is Nothing Then
            pOutEstimate.BillAddr = DoCommonAddr(pBillAddrAR)
        End If

        WhereAt = "Do pOutEstimate Ship addr"
        If Not pShipAddrAR Is Nothing Then
            pOutEstimate.ShipAddr = DoCommonAddr(pShipAddrAR)
        End If

        Dim wDepartmentId As String = Nothing

        ' A supplied department Id is used directly; the name is queried only when no Id was
        ' given.
        If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then
            wDepartmentId = pDepartmentID
            If String.IsNullOrEmpty(wDepartmentId) = True Then

                ' Backslashes are escaped before quotes so the backslashes added for quotes are
                ' not doubled; for example O'Neil becomes 'O\'Neil' in the query.
                wQueryStr = "SELECT * FROM Department WHERE Name = " & "'" & pDepartment.Replace("\", "\\").Replace("'", "\'") & "' " & "MaxResults 1"

                Dim departmentQueryService As New QueryService(Of Department)(ServiceContext)
                Try
                    ' When no department matches, FirstOrDefault returns Nothing and reading Id
                    ' throws; the catch records the reason and the estimate continues without a
                    ' DepartmentRef.
                    wDepartmentId = departmentQueryService.ExecuteIdsQuery(wQueryStr).FirstOrDefault().Id
                Catch ex As Exception
                    pOutReason = " Dept/loc query failed " & ex.Message

                End Try
            End If

            If Not String.IsNullOrEmpty(wDepartmentId) Then
                pOutEstimate.DepartmentRef = New ReferenceType()
                pOutEstimate.DepartmentRef.Value = wDepartmentId
            End If
        End If


        Dim wTermsID As String = Nothing


        '********************************************************************
        'Terms
        If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsID) Then
            wTermsID = pTermsID
            Dim wTerm As Term = Nothing
            ' A negative index means the term was not matched by name or Id; wTermsID and wTerm
            ' are passed so the lookup can fill them.
            ndx = GetTermNdx(pTerms, wTermsID, False, True, wTerm, pOutReason)

            If ndx < 0 Then
                pOutReason = "Term not found " & pTerms
                GoTo fini
            Else
                pTermsID = wTermsID
                ' The name is taken from TermNameAR at the found index, so the reference carries
                ' the stored term name instead of the caller's spelling.
                pTerms = TermNameAR(ndx)
                WhereAt = "Terms Found"
                ' If only a name was supplied and no Id came back, the Id is taken from the
                ' returned Term object.
                If Not wTerm Is Nothing AndAlso wTermsID = "" Then
                    wTermsID = wTerm.Id
                End If
            End If
            ' SalesTermRef is set only when an Id is known; a name alone is not enough.
            If Not String.IsNullOrEmpty(wTermsID) Then
                pOutEstimate.SalesTermRef = New ReferenceType
                pOutEstimate.SalesTermRef.Value = wTermsID
                If pTerms <> "" Then
                    pOutEstimate.SalesTermRef.name = pTerms
                End If
            End If
        End If
        'END Terms
        '********************************************************************

        Return True

' DoRecOK is never set to True, so every jump to this label returns False with pOutReason
' describing the failure.
fini:
        Return DoRecOK
    End Function

#End Region

End Class
