' Holds part of QBAPIV3Cl: a routine that logs the company's QuickBooks preferences and sets
' shared flags from them, a few small string and list tests, and a function that builds and adds a
' TimeActivity record. Everything here is Shared and works through class-wide state:
' ThePreferences, TheDataService, theContext, RetB, MyTesting, Msg and the flags written by the
' preferences routine. The preferences routine expects ThePreferences to be loaded already. The
' time activity function first makes sure a service context exists, then has getQBIds look up
' names and ids. It then checks and fills the request field by field and sends it with
' TheDataService.Add. Under Option Compare Text, string tests written with = and <> ignore case.
Option Compare Text


Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.GlobalTaxService
Imports System.Web.ApplicationServices

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Writes each listed preference to the debug log and, along the way, sets the shared
    ''' AutomatedSalesTaxSupported, AutomatedSalesTaxSetup, ProjectsEnabled and
    ''' ThePreferencesOtherPrefsDict that other code reads. pOutReason comes back empty on a clean
    ''' run. It holds a warning when AST is supported but not set up, or the error text when
    ''' anything throws.
    ''' </summary>
    Private Shared Sub WriteToDebugPreferences(Optional ByRef pOutReason As String = "")
        Dim TmpStr As String = ""
        ' Cleared first so the caller sees only this run's reason.
        pOutReason = ""
        Try

            Dim T As String
            T = "Preference Preferences "
            fnDebug(T, 5, False, True, False, False, False)

            T = "Preference ClassTrackingPerTxn=" & ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxn
            fnDebug(T, 5, False, False, False, False, False)
            T = "Preference ClassTrackingPerTxnLine=" & ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxnLine
            fnDebug(T, 5, False, False, False, False, False)

            T = "Preference TrackDepartments=" & ThePreferences.AccountingInfoPrefs.TrackDepartments
            fnDebug(T, 5, False, False, False, False, False)
            T = "Preference UseAccountNumbers=" & ThePreferences.AccountingInfoPrefs.UseAccountNumbers
            fnDebug(T, 5, False, False, False, False, False)
            If ThePreferences.AccountingInfoPrefs.BookCloseDateSpecified Then
                T = "Preference Books Closed Date (accounting Period)=" & ThePreferences.AccountingInfoPrefs.BookCloseDate
                fnDebug(T, 5, False, False, False, False, False)
            Else
                T = "Preference Books Closed Date (accounting Period) not specfied"
                fnDebug(T, 5, False, False, False, False, False)
            End If
            T = "Preference AllowDeposit=" & ThePreferences.SalesFormsPrefs.AllowDeposit
            fnDebug(T, 5, False, False, False, False, False)
            T = "Preference AllowDiscount=" & ThePreferences.SalesFormsPrefs.AllowDiscount
            fnDebug(T, 5, False, False, False, False, False)
            T = "Preference AllowEstimates=" & ThePreferences.SalesFormsPrefs.AllowEstimates
            fnDebug(T, 5, False, False, False, False, False)
            T = "Preference AllowServiceDate=" & ThePreferences.SalesFormsPrefs.AllowServiceDate
            fnDebug(T, 5, False, False, False, False, False)

            If Not ThePreferences.SalesFormsPrefs.DefaultItem Is Nothing Then
                T = "Preference DefaultItem=" & ThePreferences.SalesFormsPrefs.DefaultItem.ToString()
                fnDebug(T, 5, False, False, False, False, False)
            Else
                T = "Preference DefaultItem= is nothing"
                fnDebug(T, 5, False, False, False, False, False)

            End If

            T = "Preference Shippping=" & ThePreferences.SalesFormsPrefs.AllowShipping
            fnDebug(T, 5, False, False, False, False, False)
            T = "Preference CustomTxn=" & ThePreferences.SalesFormsPrefs.CustomTxnNumbers
            fnDebug(T, 5, False, False, False, False, False)
            ' CustomField may be Nothing, so the count falls back to 0 instead of calling Count on
            ' a missing array.
            T = "Preference CustomFldsCount=" & If(ThePreferences.SalesFormsPrefs.CustomField Is Nothing, 0, ThePreferences.SalesFormsPrefs.CustomField.Count())
            fnDebug(T, 5, False, False, False, False, False)
            ' Needs at least two entries, because each logged line pairs entry 1's value with
            ' entry 0's value and name.
            If Not ThePreferences.SalesFormsPrefs.CustomField Is Nothing AndAlso ThePreferences.SalesFormsPrefs.CustomField.Length > 1 Then
                Dim i As Integer
                ' Loops over the shorter of the two entries' arrays so neither index runs past its
                ' end; lengths 3 and 2 give i = 0 and 1.
                For i = 0 To Math.Min(DirectCast(ThePreferences.SalesFormsPrefs.CustomField(0), IntuitEntity).CustomField.Length, DirectCast(ThePreferences.SalesFormsPrefs.CustomField(1), IntuitEntity).CustomField.Length) - 1

                    TmpStr = DirectCast(ThePreferences.SalesFormsPrefs.CustomField(1), IntuitEntity).CustomField(i).AnyIntuitObject & " " & DirectCast(ThePreferences.SalesFormsPrefs.CustomField(0), IntuitEntity).CustomField(i).AnyIntuitObject & " " & DirectCast(ThePreferences.SalesFormsPrefs.CustomField(0), IntuitEntity).CustomField(i).Name
                    T = "Preference CustomFld " & i & "=" & TmpStr
                    fnDebug(T, 5, False, False, False, False, False)
                Next
            End If

            If Not ThePreferences.TaxPrefs Is Nothing Then

                ' Logs only when the flag is marked specified: a False value is printed, while
                ' True only notes that it is specified.
                If ThePreferences.TaxPrefs.UsingSalesTaxSpecified Then
                    If ThePreferences.TaxPrefs.UsingSalesTax = False Then
                        T = "Preference usingsalestax=" & ThePreferences.TaxPrefs.UsingSalesTax
                        fnDebug(T, 5, False, False, False, False, False)
                    Else
                        T = "Preference usingsalestax specified"
                        fnDebug(T, 5, False, False, False, False, False)
                    End If
                End If

                ' CInt logs the enum's numeric value rather than its name.
                T = "Preference PaySalesTax=" & CInt(ThePreferences.TaxPrefs.PaySalesTax)
                fnDebug(T, 5, False, False, False, False, False)
                If Not ThePreferences.TaxPrefs.NonTaxableSalesTaxCodeRef Is Nothing Then
                    T = "Preference NonTaxableSalesTaxCodeRef Name=" & ThePreferences.TaxPrefs.NonTaxableSalesTaxCodeRef.name
                    fnDebug(T, 5, False, False, False, False, False)
                    T = "Preference NonTaxableSalesTaxCodeRef value=" & ThePreferences.TaxPrefs.NonTaxableSalesTaxCodeRef.Value
                    fnDebug(T, 5, False, False, False, False, False)
                End If
                If Not ThePreferences.TaxPrefs.TaxableSalesTaxCodeRef Is Nothing Then
                    T = "Preference TaxableSalesTaxCodeRef Name=" & ThePreferences.TaxPrefs.TaxableSalesTaxCodeRef.name
                    fnDebug(T, 5, False, False, False, False, False)
                    T = "Preference TaxableSalesTaxCodeRef value=" & ThePreferences.TaxPrefs.TaxableSalesTaxCodeRef.Value
                    fnDebug(T, 5, False, False, False, False, False)
                End If
                ' Reset before the check so a non-partner company or a failure below leaves AST
                ' marked unsupported.
                AutomatedSalesTaxSupported = False
                Try

                    If ThePreferences.TaxPrefs.PartnerTaxEnabled Then
                        ' Ern and Erd come from the VB Err object; only a zero number marks AST
                        ' supported, with its setup state copied from UsingSalesTax.
                        Ern = Err.Number
                        Erd = Err.Description

                        If Ern = 0 Then
                            AutomatedSalesTaxSupported = True
                            AutomatedSalesTaxSetup = ThePreferences.TaxPrefs.UsingSalesTax
                            T = "Preferences using new sales taxes (AST) setup=" & ThePreferences.TaxPrefs.UsingSalesTax
                            fnDebug(T, 5, False, True, True, False, False)
                        Else
                            ' Error occurred.
                            T = "Preferences using old taxes are being used (not AST) err=" & Ern & " " & Erd
                            fnDebug(T, 5, False, True, True, False, False)
                        End If

                    Else
                        T = "Preferences using old taxes not PartnerTaxEnabled (not AST) "
                        fnDebug(T, 5, False, True, True, False, False)
                    End If

                Catch ex As Exception
                    ' Errors while reading tax preferences are logged and swallowed, so the rest
                    ' of the preferences still get written; the stack trace is added only under
                    ' MyTesting.
                    TmpStr = ""
                    If Not ex.InnerException Is Nothing Then
                        TmpStr = ex.InnerException.Message
                    End If

                    If MyTesting AndAlso Not ex.StackTrace Is Nothing Then
                        TmpStr = TmpStr & " " & ex.StackTrace
                    End If

                    T = "Failed trying to get Tax Preferences " & Err.Number & " " & ex.Message & " " & TmpStr
                    fnDebug(T, 5, False, True, True, False, False)
                End Try
            Else
                T = "Preference TaxPrefs is nothing (no AST) no tax"
                fnDebug(T, 5, False, False, False, False, False)
            End If

            ' Rebuilt on every call so keys from an earlier run do not linger.
            ThePreferencesOtherPrefsDict = New Dictionary(Of String, String)
            If Not ThePreferences.OtherPrefs Is Nothing Then
                ' Msg is a shared accumulator and gets each pair appended as name=value with a
                ' trailing comma. A repeated name makes Dictionary.Add throw, sending control to
                ' the outer Catch with the dictionary only partly filled.
                For Each oPrefs As NameValue In ThePreferences.OtherPrefs
                    Msg = Msg & oPrefs.Name & "=" & oPrefs.Value & ","
                    ThePreferencesOtherPrefsDict.Add(oPrefs.Name, oPrefs.Value)
                    ' The name match ignores case under Option Compare Text; any value starting
                    ' with t or T, such as "True", turns ProjectsEnabled on, and anything else
                    ' turns it off.
                    If oPrefs.Name = "ProjectsEnabled" Then ProjectsEnabled = oPrefs.Value.ToLower.StartsWith("t")
                Next
            End If

            ' Reported through pOutReason as well as the log even though nothing threw, so the
            ' caller can act on it.
            If AutomatedSalesTaxSupported And Not AutomatedSalesTaxSetup Then
                pOutReason = "Automated Sales Tax (AST) supported but not setup"
                fnDebug(pOutReason, 5, False, True, True, False, False)
            End If
            '===================================
            If Not ThePreferences.VendorAndPurchasesPrefs Is Nothing Then
                T = "Preference EnableBills=" & ThePreferences.VendorAndPurchasesPrefs.EnableBills
                fnDebug(T, 5, False, False, False, False, False)
                T = "Preference POCustomField=" & ThePreferences.VendorAndPurchasesPrefs.POCustomField.Count()
                fnDebug(T, 5, False, False, False, False, False)
                T = "Preference UsingInventory=" & ThePreferences.VendorAndPurchasesPrefs.UsingInventory
                fnDebug(T, 5, False, False, False, False, False)
                T = "Preference UsingInventory=" & ThePreferences.VendorAndPurchasesPrefs.UsingMultiLocationInventory
                fnDebug(T, 5, False, False, False, False, False)
            Else
                T = "Preference TaxPrefs is nothing"
                fnDebug(T, 5, False, False, False, False, False)
            End If


            ' These currency values come from other shared members of the class, not from
            ' ThePreferences.
            T = "Currency Preferences MultiCurrency supported = " & QBAPIV3Cl.IsQBMultiCurrencySupported & " Home Currency=" & QBAPIV3Cl.QBHomeCurrencyCode
            fnDebug(T, 5, False, False, False, False, False)

            T = "Preference Preferences Complete,pOpen:=false)"
            fnDebug(T, 5, False, True, True, False, False)
            TmpStr = ""
            T = ""
            ' Dumps the whole preferences object as XML after the summary, so values not listed
            ' above still reach the log.
            TmpStr = XmlSerializeObj2String(ThePreferences, TmpStr, T)
            T = "Preferences" & vbCrLf & TmpStr
            fnDebug(T, 5, False, True, True, False, False)

        Catch ex As Exception
            ' The reason carries the error number and message, any inner message, and under
            ' MyTesting the stack trace.
            pOutReason = "Write to Debug Preference Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            If MyTesting AndAlso Not ex.StackTrace Is Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace.ToString()
            End If

            If MyTesting Then
                ' Stop breaks into an attached debugger, and only while MyTesting is set.
                Stop
            End If

            ' Reported as CRITICAL with the current count and TheName, tab-separated.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
        ' Any reason, the AST warning or an error, is logged once more on the way out.
        If pOutReason <> "" Then
            fnDebug("Write To Debug Preferences " & pOutReason, 5, False, True, True, False, False)
        End If
    End Sub


#Region "Term SEARCH"

    ''' <summary>
    ''' Reads a loose yes/no flag from its first character, case-folded: "true", "Yes" and "1" give
    ''' True, while "false", "no" and "" give False.
    ''' </summary>
    Public Shared Function aIsTrue(ByVal pS As String) As Boolean
        Dim FirstLetter As String = UCase(Left(pS, 1))
        Return FirstLetter = "T" OrElse FirstLetter = "Y" OrElse FirstLetter = "1"
    End Function

    Public Shared Function aIsNotNil(ByVal pS As String) As Boolean
        ' True only when pS holds at least one character; Nothing and "" both give False, since VB
        ' compares Nothing as equal to "".
        Return Not String.IsNullOrEmpty(pS) OrElse pS <> ""
    End Function

    ''' <summary>
    ''' The exact opposite of aIsNotNil: Nothing or "" gives True.
    ''' </summary>
    Public Shared Function aIsNil(ByVal pS As String) As Boolean
        Return String.IsNullOrEmpty(pS)
    End Function

    ''' <summary>
    ''' Nothing counts as no data, so callers need not check for Nothing first; aHasNoData below is
    ''' its exact complement.
    ''' </summary>
    Public Shared Function aHasData(ByVal pL As List(Of Object)) As Boolean
        Return Not pL Is Nothing AndAlso pL.Count > 0
    End Function
    Public Shared Function aHasNoData(ByVal pL As List(Of Object)) As Boolean
        Return pL Is Nothing OrElse pL.Count < 1
    End Function
#End Region


    ''' <summary>
    ''' TimeActivity Add_Sub
    ''' </summary>
    Public Shared Function QBAPITimeActivityAddSub(ByVal pDate As Date,
                                          ByVal pStartTime As Date,
                                          ByVal pEndTime As Date,
                                          ByVal pHours As Integer,
                                          ByVal pMins As Integer,
                                          Optional ByVal pBreakHrs As Integer = 0,
                                          Optional ByVal pBreakMins As Integer = 0,
                                          Optional ByVal pRatePerHr As String = "",
                                          Optional ByVal pEmployee As String = "",
                                          Optional ByVal pEmployeeId As String = "",
                                          Optional ByVal pVendor As String = "",
                                          Optional ByVal pVendorId As String = "",
                                          Optional ByVal pCustomer As String = "",
                                          Optional ByVal pCustomerId As String = "",
                                          Optional ByVal pDepartment As String = "",
                                          Optional ByRef pOutInDepartment As String = "",
                                          Optional ByVal pClass As String = "",
                                          Optional ByVal pClassId As String = "",
                                          Optional ByVal pItem As String = "",
                                          Optional ByVal pItemId As String = "",
                                          Optional ByVal pItemPayroll As String = "",
                                          Optional ByVal pItemPayrollId As String = "",
                                          Optional ByVal pBillableStatus As String = "",
                                          Optional ByVal pDesc As String = "",
                                          Optional ByVal pTaxable As Boolean = False,
                                          Optional ByRef pOutRetObj As TimeActivity = Nothing,
                                          Optional ByRef pOutId As String = "",
                                          Optional ByRef pOutSyncToken As String = "",
                                          Optional ByRef pTimeActivityAdd As TimeActivity = Nothing,
                                          Optional ByRef pOutReason As String = "") As Boolean
        ' Builds a TimeActivity from names or ids, checks it and adds it through TheDataService.
        ' Returns True only when the service hands back the created record, in which case pOutId
        ' and pOutSyncToken hold its Id and SyncToken. Each check that fails sets pOutReason and
        ' jumps to ExitAdd, which logs the outcome with the employee and vendor names.
        pOutReason = ""
        pOutRetObj = Nothing
        pOutId = ""
        pOutSyncToken = ""


        Dim AddSuccess As Boolean = False

        Dim Err_ As String = ""
        Dim RealmId As String = ""
        Dim AccessToken As String = ""
        Dim AccessTokenSecret As String = ""
        Dim TheCompany As String = ""
        Dim theDataService_ As DataService = Nothing
        Dim theContext_ As ServiceContext = Nothing

        ' Housekeeping runs only when the shared context is missing; if it fails the function
        ' returns False at once, before ExitAdd, so nothing is logged here.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(Err_, RealmId, AccessToken, AccessTokenSecret, TheCompany, theContext_, theDataService_, False, Nothing, pOutReason) Then
                Return False
            End If
        End If

        pTimeActivityAdd = New TimeActivity()

        ' Working copies passed to getQBIds; the checks below read these copies, so whatever ids
        ' they hold after that call decide what is sent. The department id starts from
        ' pOutInDepartment while its name comes from pDepartment.
        Dim tmpCustomerId As String = pCustomerId
        Dim tmpVendorId As String = pVendorId
        Dim tmpEmployeeId As String = pEmployeeId
        Dim tmpItemId As String = pItemId
        Dim tmpItemPayrollId As String = pItemPayrollId
        Dim tmpClassId As String = pClassId
        Dim tmpDepartmentId As String = pOutInDepartment
        Dim tmpCustomer As String = pCustomer
        Dim tmpVendor As String = pVendor
        Dim tmpEmployee As String = pEmployee
        Dim tmpItem As String = pItem
        Dim tmpClass As String = pClass
        Dim tmpDepartment As String = pDepartment

        Dim tmpCustomerId2 As Intuit.Ipp.Data.Customer = Nothing
        Dim tmpVendorId2 As Intuit.Ipp.Data.Vendor = Nothing
        Dim tmpEmployeeId2 As Employee = Nothing
        Dim strOut As String = ""

        ' The body runs when getQBIds returns True or, failing that, when the shared RetB is
        ' anything but vbCancel; otherwise control drops to ExitAdd with AddSuccess still False.
        If getQBIds(tmpCustomerId, tmpVendorId, tmpEmployeeId, tmpItemId, tmpClassId, tmpDepartmentId, tmpCustomer, tmpVendor, tmpEmployee, tmpItem, tmpClass, tmpDepartment, tmpCustomerId2, tmpVendorId2, tmpEmployeeId2, strOut) _
            OrElse (RetB <> vbCancel) Then
            ' An unset Date equals Nothing, which is DateTime.MinValue, so this runs when either
            ' date was given; with only a start time, that value becomes TxnDate.
            If pDate > Nothing OrElse pStartTime > Nothing Then
                If pDate = Nothing AndAlso pStartTime > Nothing Then
                    pDate = pStartTime
                End If

                pTimeActivityAdd.TxnDate = pDate
                pTimeActivityAdd.TxnDateSpecified = True
            End If

            If Not String.IsNullOrEmpty(pItemPayroll) OrElse Not String.IsNullOrEmpty(tmpItemPayrollId) Then
                ' A payroll item given by name without an id is looked up by name and the first
                ' match's Id is used; no match ends the add. A supplied id skips the query.
                If String.IsNullOrEmpty(tmpItemPayrollId) Then

                    Dim itemQueryResp As List(Of Intuit.Ipp.Data.Item) = QBAPIItemQuerySub(pItemPayroll, Nothing, "", False, -1, "", Nothing, True, True, False, ENMatchCriterion.enDefault, "", "", False, "", False, Nothing, 0, -33, -3, Nothing, Nothing, False, "", "", "", "", "", "", "", "", "", "", False, "", "")
                    If Not itemQueryResp Is Nothing AndAlso itemQueryResp.Count > 0 Then
                        tmpItemPayrollId = DirectCast(itemQueryResp(0), IntuitEntity).Id
                        pTimeActivityAdd.PayrollItemRef = New ReferenceType() With {
                            .name = pItemPayroll,
                            .Value = tmpItemPayrollId
                        }
                    Else
                        pOutReason = "Payroll item (" & pItemPayroll & " /id=" & tmpItemPayrollId & ") not found in QuickBooks"
                        GoTo ExitAdd
                    End If
                End If
            End If

            ' At least one of the item id or payroll item id must be known; any reason text set
            ' earlier is kept after the new message.
            If tmpItemId = "" AndAlso tmpItemPayrollId = "" Then
                If pItem <> "" Then
                    pOutReason = " Item (" & pItem & ") was not found " & pOutReason
                Else
                    pOutReason = " Item not specified is blank " & pOutReason
                End If
                GoTo ExitAdd
            End If
            If tmpItemId <> "" Then
                pTimeActivityAdd.ItemRef = New ReferenceType() With {
                    .name = pItem,
                    .Value = tmpItemId
                }
            End If

            ' Exactly one of employee or vendor must resolve, because NameOf and AnyIntuitObject
            ' hold a single worker reference.
            If tmpEmployeeId = "" AndAlso tmpVendorId = "" Then
                pOutReason = "No Employee or Vendor found "
                GoTo ExitAdd
            ElseIf Not tmpEmployeeId = "" AndAlso Not tmpVendorId = "" Then
                pOutReason = "Both Employee and Vendor are specified"
                GoTo ExitAdd
            End If


            If tmpEmployeeId <> "" Then
                pTimeActivityAdd.[NameOf] = TimeActivityTypeEnum.Employee
                pTimeActivityAdd.AnyIntuitObject = New ReferenceType With {.name = pEmployee, .Value = tmpEmployeeId}
            End If

            If tmpVendorId <> "" Then
                pTimeActivityAdd.[NameOf] = TimeActivityTypeEnum.Vendor
                pTimeActivityAdd.AnyIntuitObject = New ReferenceType() With {.name = pVendor, .Value = tmpVendorId}
            End If

            ' Set without a check because the two tests above guarantee one of the branches ran.
            pTimeActivityAdd.NameOfSpecified = True

            ' At least one of hours and minutes must be positive, and only positive parts are
            ' sent: 0 hours and 45 minutes sends Minutes alone.
            If pHours <= 0 AndAlso pMins <= 0 Then
                pOutReason = "Hours and Minutes missing or invalid " & pHours & " " & pMins
                GoTo ExitAdd
            End If

            If pHours > 0 Then
                pTimeActivityAdd.Hours = pHours
                pTimeActivityAdd.HoursSpecified = True
            End If
            If pMins > 0 Then
                pTimeActivityAdd.Minutes = pMins
                pTimeActivityAdd.MinutesSpecified = True
            End If

            ' Matching is by first letter and is case-sensitive, since StartsWith ignores Option
            ' Compare Text. A non-empty value starting with any other letter still sets
            ' BillableStatusSpecified while BillableStatus keeps its default.
            If Not String.IsNullOrEmpty(pBillableStatus) Then

                If pBillableStatus.StartsWith("B") Then
                    pTimeActivityAdd.BillableStatus = BillableStatusEnum.Billable
                ElseIf pBillableStatus.StartsWith("N") Then
                    pTimeActivityAdd.BillableStatus = BillableStatusEnum.NotBillable
                ElseIf pBillableStatus.StartsWith("H") Then
                    pTimeActivityAdd.BillableStatus = BillableStatusEnum.HasBeenBilled
                End If
                pTimeActivityAdd.BillableStatusSpecified = True
            End If

            If String.IsNullOrEmpty(tmpCustomerId) = False Then
                pTimeActivityAdd.CustomerRef = New ReferenceType() With {
                    .Value = tmpCustomerId,
                    .name = pCustomer
                }
            End If

            ' Break values are always copied but flagged specified only when positive, so zero
            ' breaks are left out of the request.
            pTimeActivityAdd.BreakHours = pBreakHrs
            pTimeActivityAdd.BreakMinutes = pBreakMins
            pTimeActivityAdd.BreakHoursSpecified = (pBreakHrs > 0)
            pTimeActivityAdd.BreakMinutesSpecified = (pBreakMins > 0)

            ' A class or department without an Id is not sent.
            If Not String.IsNullOrEmpty(tmpClassId) Then
                pTimeActivityAdd.ClassRef = New ReferenceType()
                pTimeActivityAdd.ClassRef.Value = tmpClassId
            End If
            If Not String.IsNullOrEmpty(tmpDepartmentId) Then
                pTimeActivityAdd.DepartmentRef = New ReferenceType()
                pTimeActivityAdd.DepartmentRef.Value = tmpDepartmentId
            End If

            ' Set even when empty.
            pTimeActivityAdd.Description = pDesc

            ' An omitted start or end time is Nothing, far below this cutoff, so it is not sent.
            If pEndTime > Convert.ToDateTime("1900-01-01") Then
                pTimeActivityAdd.EndTime = pEndTime
                pTimeActivityAdd.EndTimeSpecified = True
            End If
            If pStartTime > Convert.ToDateTime("1900-01-01") Then
                pTimeActivityAdd.StartTime = pStartTime
                pTimeActivityAdd.StartTimeSpecified = True
            End If

            ' Builds PayrollItemRef again from the final id, which covers both a caller-supplied
            ' id and one found by the query above; the name is attached only when given.
            If tmpItemPayrollId <> "" Then
                pTimeActivityAdd.PayrollItemRef = New ReferenceType()
                pTimeActivityAdd.PayrollItemRef.Value = tmpItemPayrollId
                If pItemPayroll <> "" Then
                    pTimeActivityAdd.PayrollItemRef.name = pItemPayroll
                End If
            End If

            ' An empty rate leaves HourlyRate unset; a rate that Decimal.TryParse rejects under
            ' the current culture ends the add.
            If pRatePerHr <> "" Then
                Dim rate As Decimal
                If Not Decimal.TryParse(pRatePerHr, rate) Then
                    pOutReason = "Rate invalid " & pRatePerHr
                    GoTo ExitAdd
                Else
                    pTimeActivityAdd.HourlyRate = rate
                    pTimeActivityAdd.HourlyRateSpecified = True
                End If
            End If

            pTimeActivityAdd.Taxable = pTaxable
            Try
                ' Success is judged by the returned object, which carries the server-assigned Id
                ' and SyncToken.
                pOutRetObj = TheDataService.Add(pTimeActivityAdd)
                AddSuccess = (Not pOutRetObj Is Nothing)
            Catch ex As Exception
                pOutReason = "AB API Time Activity Add Sub Err="
                ' Only an inner IdsException that has inner errors adds its message; any other
                ' failure leaves just the prefix as the reason.
                Dim idsEx As Intuit.Ipp.Exception.IdsException = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
                If Not (idsEx Is Nothing) AndAlso Not (idsEx.InnerExceptions Is Nothing) AndAlso idsEx.InnerExceptions.Count > 0 Then
                    pOutReason = pOutReason & vbCrLf & idsEx.Message
                End If

                If MyTesting Then
                    Stop
                End If

                ' The request is serialized as XML into the debug log so the rejected fields can
                ' be seen.
                If Not pTimeActivityAdd Is Nothing Then
                    Dim tmpStr As String = XmlSerializeObj2String(pTimeActivityAdd, "", "")
                    tmpStr = "Time Activity Request=" & vbCrLf & tmpStr
                    fnDebug(tmpStr, 5, False, True, True, False, False)
                End If
                AddSuccess = False
            End Try
        End If

ExitAdd:
        ' Id and SyncToken are copied only on success; otherwise they stay "" as cleared at entry.
        If AddSuccess Then
            pOutId = pOutRetObj.Id
            pOutSyncToken = pOutRetObj.SyncToken
        End If

        Dim TmpStr2 As String = "AB API Time Activity Add Sub Exit " & AddSuccess & " " & pOutReason & " Name=" & pEmployee & "/" & pVendor

        fnDebug(TmpStr2, 5, False, True, True, False, False)
        Return AddSuccess
    End Function

End Class
