' Builds one journal-entry line in the QuickBooks Online data model from loosely typed text inputs
' and appends it to a list the caller holds. The account, tax code, class, department and
' customer, vendor or employee are each given as a name, an ID or both, and the missing half is
' filled in through shared lookup helpers and cached arrays such as AccountFNAR, TaxCodeAR and
' CustomerIDAR before references are attached. A failed check jumps to a single exit that logs and
' returns False with a reason. Option Compare Text makes the = and <> string tests in this file
' case-insensitive.
Option Compare Text

Imports System.Web

Imports Intuit.Ipp.Core

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception

Partial Public Class QBAPIV3Cl


#Region "JournalEntry"


    ''' <summary>
    ''' Returns True only when a complete line was appended to pLineAR. pOutInAccntID returns the
    ''' resolved account ID, pOutIsProject comes from the customer lookup, and pOutReason holds the
    ''' failure or progress text.
    ''' </summary>
    Public Shared Function QBAPIJournalEntryLineAddSub(ByRef journalEntry As JournalEntry, ByRef pLineAR As List(Of Line),
    ByVal pAmt As String, ByVal pPostingType As PostingTypeEnum,
    Optional ByVal pAccnt As String = Nothing,
    Optional ByRef pOutInAccntID As String = Nothing,
    Optional ByVal pTxnDate As String = Nothing,
    Optional ByVal pDocNum As String = Nothing,
    Optional ByVal pName As String = Nothing,
    Optional ByVal pNameId As String = Nothing,
    Optional ByVal pNameTypeStr As String = Nothing,
    Optional ByVal pDesc As String = Nothing,
    Optional ByVal pClass As String = Nothing,
    Optional ByVal pClassId As String = Nothing,
    Optional ByVal pDepartment As String = Nothing,
    Optional ByVal pDepartmentId As String = Nothing,
    Optional ByVal pTaxCode As String = Nothing,
    Optional ByVal pTaxCodeId As String = Nothing,
    Optional ByVal pTaxOnStr As String = "",
    Optional ByVal pAllowZero As Boolean = False,
    Optional ByVal pDoLineTest As Boolean = False,
    Optional ByRef pOutIsProject As Boolean = False,
    Optional ByRef pOutReason As String = "") As Boolean

        Dim t As Integer
        Dim theRetVal As Boolean = False
        Dim Msg As String = ""
        ' Any runtime error goes to Err1, which sends control back to the GoHome3 exit.
        On Error GoTo Err1
        pOutReason = ""
        pOutIsProject = False
        Msg = "QB API Journal Entry Line Add Sub "
        Msg &= "Entered accnt=" & pAccnt & "/" & pOutInAccntID
        Msg &= " Class=" & pClass & "/" & pClassId
        Msg &= " Dept=" & pDepartment & "/" & pDepartmentId
        fnDebug(Msg, 5, False, True, True, False, False)

        ' Creating the list here lets callers pass Nothing for the first line and get the new list
        ' back through the ByRef parameter.
        If pLineAR Is Nothing Then
            pLineAR = New List(Of Line)
        End If

        Dim theAmt As Decimal = 0
        pOutReason = "Adding Journal Line "
        Dim ln As New Line
        Dim jdetail As New JournalEntryLineDetail

        ' At least one of account name or account ID is required, because the account lookup below
        ' needs one of them.
        If String.IsNullOrEmpty(pAccnt) AndAlso String.IsNullOrEmpty(pOutInAccntID) Then
            pOutReason = " JE Accnt missing "
            Return theRetVal
        End If
        If Not String.IsNullOrEmpty(pDesc) Then
            ln.Description = pDesc
        End If
        ln.DetailType = LineDetailTypeEnum.JournalEntryLineDetail
        ln.DetailTypeSpecified = True

        If String.IsNullOrEmpty(pAmt) Then
            pOutReason = " missing JE amt"
            Return theRetVal
        End If
        ' Amount text must parse as a Decimal. For example, "12.5" gives 12.5, while "abc" fails
        ' with the reason "invalid JE amt=abc".
        If Decimal.TryParse(pAmt, theAmt) = False Then
            pOutReason = "invalid JE amt=" & pAmt
            Return theRetVal
        End If
        If theAmt > 0 Then
            jdetail.PostingType = PostingTypeEnum.Debit
        Else
            jdetail.PostingType = PostingTypeEnum.Credit
            theAmt = -theAmt
        End If
        jdetail.PostingTypeSpecified = True
        ln.Amount = theAmt
        ln.AmountSpecified = True
        pOutReason = "JournalEntry Account "

        Dim theEntities As List(Of Account) = Nothing
        ' Nothing also compares equal to "" in VB, so this branch runs whenever no ID was given.
        ' The name query must return exactly one account: no match or two or more matches both
        ' fail with "Account not found".
        If pOutInAccntID = "" Then
            If pOutInAccntID = "" Then
                Dim qfCol As Collection = Nothing
                theEntities = QBAPIAccountQuerySub("", pAccnt, theContext, Nothing, Nothing, Nothing, Nothing, "", "", False, True, qfCol, "true", "")
            End If
            If theEntities IsNot Nothing AndAlso theEntities.Count = 1 Then
                pOutInAccntID = theEntities(0).Id
            Else
                pOutReason = "Account not found " & pAccnt
                GoTo GoHome3
            End If
        ElseIf pAccnt = "" Then
            Dim theAccnt As Account = Nothing
            ' When only the ID is known, the display name is taken from the cached AccountFNAR
            ' array. A negative index leaves pAccnt empty but does not fail.
            t = GetAccountNdx("", False, pOutInAccntID, True, "", -3, False, 0, True,
                "", "", theAccnt, "true", False, False,
                False, False, False, pOutReason)
            If t >= 0 Then
                pAccnt = AccountFNAR(t)
            End If
        End If
        ' The account reference is attached only when an ID exists, so an ID-only call whose name
        ' lookup failed still posts with an empty name.
        If Not String.IsNullOrEmpty(pOutInAccntID) Then
            jdetail.AccountRef = New ReferenceType() With {.name = pAccnt, .Value = pOutInAccntID}
        End If
        If pTaxCode <> "" OrElse pTaxCodeId <> "" Then
            t = GetTaxCodeNdx(pTaxCode, False, pTaxCodeId, pOutReason)
            ' Any index not above TheName counts as not found for the tax code.
            If t <= TheName Then
                pOutReason = "Tax Code name/Id not found & " & pTaxCode & "/" & pTaxCodeId
                GoTo GoHome3
            End If
            pTaxCode = TaxCodeAR(t)
            pTaxCodeId = TaxCodeIDAR(t)
            jdetail.TaxCodeRef = New ReferenceType() With {.name = pTaxCode, .Value = pTaxCodeId}
            ' Once a tax code is used, the tax-applicable side is mandatory. Text starting with P
            ' means Purchase and text starting with S means Sales, so "purchase" and "Sales" both
            ' work. Any other text, or empty text, fails.
            If pTaxOnStr <> "" Then
                jdetail.TaxApplicableOnSpecified = True
                If pTaxOnStr.ToUpper.StartsWith("P") Then
                    jdetail.TaxApplicableOn = TaxApplicableOnEnum.Purchase
                ElseIf pTaxOnStr.ToUpper.StartsWith("S") Then
                    jdetail.TaxApplicableOn = TaxApplicableOnEnum.Sales
                Else
                    pOutReason = "Tax On not P or S " & pTaxOnStr
                    GoTo GoHome3
                End If
            Else
                pOutReason = "Tax On is missing. Must be Purchase or Sale "
                GoTo GoHome3
            End If
        End If

        WhereAt = "Do Class"
        If Not String.IsNullOrEmpty(pClass) OrElse Not String.IsNullOrEmpty(pClassId) Then
            ' The class lookup takes the first of any matches. This differs from the account
            ' lookup, which requires exactly one match.
            If String.IsNullOrEmpty(pClassId) Then
                Dim theClas As List(Of [Class]) = QBAPIClassQuerySub(pClass, Nothing, Nothing, "", Nothing, Nothing, Nothing, False, "")
                If theClas IsNot Nothing AndAlso theClas.Count > 0 Then
                    pClassId = theClas(0).Id
                Else
                    ' A missing class is not fatal. The reason is recorded, but the line is still
                    ' added without a ClassRef.
                    pOutReason = "Class Not found in QuickBooks " & pClass
                End If
            End If
            If Not String.IsNullOrEmpty(pClassId) Then
                jdetail.ClassRef = New ReferenceType
                jdetail.ClassRef.Value = pClassId
            End If
        End If
        ln.Description = pDesc
        If pDepartment <> "" OrElse pDepartmentId <> "" Then
            If pDepartmentId = "" Then
                ' A department name with no matching index fails. When an ID is given, it is used
                ' as-is without checking it.
                t = GetDepartmentNdx(pDepartment, "", False, True, pOutReason)
                If t < 0 Then
                    pOutReason = "Department not found " & pDepartment
                    GoTo GoHome3
                End If
                pDepartmentId = DepartmentIDAR(t)
            End If
            If pDepartmentId <> "" Then
                jdetail.DepartmentRef = New ReferenceType With {.Value = pDepartmentId}
            End If
        End If

        If pName <> "" OrElse pNameId <> "" Then

            ' A name or ID without a type cannot be resolved, because the type decides which
            ' entity list is searched.
            If pNameTypeStr = "" Then
                pOutReason = "Name supplied but type is missing " & pName & " Id=" & pNameId
                GoTo GoHome3
            End If
            jdetail.Entity = New EntityTypeRef

            ' Only the first letter of the type is checked, case-insensitively. "Cust", "V" and
            ' "employee" are all valid type strings.
            If pNameTypeStr.ToUpper.StartsWith("C") Then

                ' The customer lookup also reports through pOutIsProject whether the match is a
                ' project.
                t = GetCustomerNdx(pName, True, False, pNameId, True,
                   pNameId, "", Nothing, "", "", False, "", pOutIsProject, pOutReason)
                If t < 0 Then
                    pOutReason = "Customer Not found " & pName & " " & pOutReason
                    GoTo GoHome3
                Else
                    pName = CustomerFNAR(t)
                    pNameId = CustomerIDAR(t)
                    jdetail.Entity.Type = EntityTypeEnum.Customer
                End If

            ElseIf pNameTypeStr.ToUpper.StartsWith("V") Then

                t = GetVendorNdx(pName, False, True,
                              pNameId, "", Nothing, pNameId, "", pOutReason)
                If t < 0 Then
                    pOutReason = "Vendor Not found " & pName & " " & pOutReason
                    GoTo GoHome3
                Else
                    pName = VendorFNAR(t)
                    pNameId = VendorIDAR(t)
                    jdetail.Entity.Type = EntityTypeEnum.Vendor
                End If

            ElseIf pNameTypeStr.ToUpper.StartsWith("E") Then

                t = GetEmployeeNdx(pName, False, True, Nothing, pNameId, "", pNameId, "", "", False, False, pOutReason)
                If t < 0 Then
                    pOutReason = "Employee Not found " & pName
                    GoTo GoHome3
                Else
                    pName = EmployeeFNameAR(t)
                    pNameId = EmployeeIDAR(t)
                    jdetail.Entity.Type = EntityTypeEnum.Employee
                End If
            Else
                pOutReason = "Unknown Name type " & pNameTypeStr
                GoTo GoHome3
            End If
            ' The lookups can succeed and still leave the ID empty, and an entity reference with
            ' no ID is refused.
            If pNameId = "" Then
                pOutReason = "Unknown ID for " & pName & " Type=" & pNameTypeStr
                GoTo GoHome3
            End If
            jdetail.Entity.EntityRef = New ReferenceType() With {.name = pName, .Value = pNameId}
        End If

        ' The caller's posting type is the one that ends up on the line, whatever the sign of the
        ' amount was.
        jdetail.PostingType = pPostingType
        jdetail.PostingTypeSpecified = True
        ln.AnyIntuitObject = jdetail
        ' The line is appended only after every check has passed, so a failed call never leaves a
        ' partial line in pLineAR.
        pLineAR.Add(ln)
        theRetVal = True
' This is the single exit for success, validation failure and handled errors. theRetVal stays
' False unless the Add above ran.
GoHome3:
        Msg = "AB API Journal Entry Line Add Sub Exit " & theRetVal & " " & pOutReason
        Msg &= " Class=" & pClass & " ClassId=" & pClassId
        fnDebug(Msg, 5, False, True, True, False, False)
        Return theRetVal
Err1:
        Ern = Err.Number
        Erd = Err.Description
        ' The error number is shown in both decimal and hex, followed by its description.
        pOutReason = "AB API Journal Entry Line Add Sub Err " & CStr(Ern) & " hex(" & Hex(Ern) & ") " & Erd
        ' In testing mode the debugger stops here. Setting L to 0, 1 or 2 then chooses whether to
        ' retry the failing statement, return False, or skip the failing statement.
        If MyTesting = True Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
            Return False
        End If
        ' Outside testing mode, errors go to the logged exit and return False.
        Resume GoHome3
    End Function

#End Region

End Class
