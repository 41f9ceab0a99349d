' Queries QuickBooks Online company info and preferences through the Intuit IPP QueryService bound
' to the shared theContext, and turns the results into shared state of QBAPIV3Cl that other code
' reads. QBAPIPreferencesQuerySub clears and rebuilds the custom field name arrays (customer,
' vendor, and a combined list with parallel type and number arrays) and sets the currency, class,
' department and account number flags. GetCustomFldNdx looks names up in those arrays, so it
' relies on the preferences query having filled them first. QBAPICompanyInfoQuerySub sets
' QBCountry and hands back the company name and id. Both query methods report failures through
' pOutReason and fnDebug logging, and Option Compare Text makes their = and <> string tests
' case-insensitive, while a Nothing argument compares equal to "".
Option Compare Text
Imports System
Imports DevDefined.OAuth.Framework
Imports System.Collections.Generic
Imports System.Configuration
Imports System.Security.Cryptography
Imports System.Web
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Utility
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.Linq
Partial Public Class QBAPIV3Cl

#Region "QBO SDK Investigation"
#Region "Company Info (and Prefs stuff)"
    ''' <summary>
    ''' Returns CompanyInfo records matched by pId (checked first), else by pName, else all of them;
    ''' the id and name queries add at most one item. Only the all-records case sets QBCountry and
    ''' the out name and id. Returns Nothing only when the first Try fails; a failure in the later
    ''' by-id/name query still returns the list, empty, with pOutReason set.
    ''' </summary>
    Public Shared Function QBAPICompanyInfoQuerySub(Optional ByVal pName As String = Nothing,
                                                    Optional ByVal pId As String = Nothing,
                                                    Optional ByRef pOutCompanyName As String = "",
                                                    Optional ByRef pOutID As String = "",
                                                    Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.CompanyInfo)
        ' get by name or id or all
        Dim tSQLStr As String = Nothing ' must set to Nothing as referenced further on
        Dim tList As String = Nothing ' must set to Nothing as referenced further on
        Dim tCompanyInfos As New List(Of CompanyInfo)
        Dim tCompanyInfo As CompanyInfo = Nothing
        Dim tService As Intuit.Ipp.QueryFilter.QueryService(Of CompanyInfo)
        pOutCompanyName = ""
        pOutID = ""
        fnDebug("QB API Company Info Query Sub Entered " + pName + "/" + pId, 5, False, True, True, False, False)
        ' In a non-web run with no OAuth profile, the service is opened through QBAPIHouseKeeper
        ' and the method returns the empty list without querying; a reason from the house keeper
        ' comes back in pOutReason.
        If Not ThisIsAWebApp AndAlso _ippRealmOAuthProfile Is Nothing Then
            QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, consumerSecret, theContext, TheDataService, True, Nothing, pOutReason) ' open the service
            GoTo GoOut
        End If
        tService = New QueryService(Of CompanyInfo)(theContext)
        Dim qboObject As Object = Nothing
        Try
            If pId <> "" Then
                ' The id and the name are passed through EscapeQBOFld before being wrapped in
                ' single quotes in the query text.
                tSQLStr = Convert.ToString("SELECT * FROM CompanyInfo WHERE Id = '") + EscapeQBOFld(pId) + "' MaxResults 2"
            ElseIf pName <> "" Then
                tSQLStr = Convert.ToString("SELECT * FROM CompanyInfo WHERE Name = '") + EscapeQBOFld(pName) + "'"
                tSQLStr += " MaxResults 2"
            ElseIf (pName = "" AndAlso pId = "") Then
                tSQLStr = "SELECT * FROM CompanyInfo  MaxResults 1000 "
                ' The all-records query runs here inside the first Try, so its failures reach the
                ' catch that returns Nothing, while the by-id/name query runs later in its own
                ' Try.
                qboObject = tService.ExecuteIdsQuery(tSQLStr) ' get all, return all
                If qboObject IsNot Nothing Then
                    ' qboObject type is <unidentified>
                    For Each tCompanyInfo In qboObject ' if I put anything in (tCompanyInfo As CompanyInfo), "in" throws an error
                        tCompanyInfos.Add(tCompanyInfo)
                    Next
                End If
                ' After the loop tCompanyInfo still holds the last record enumerated, so with
                ' several records the country, name and id come from that last one; a Nothing or
                ' empty result leaves it Nothing, this line throws, and the catch below returns
                ' Nothing.
                QBCountry = tCompanyInfo.Country
                pOutCompanyName = tCompanyInfo.CompanyName
                pOutID = tCompanyInfo.Id
                Dim tNVsTxt As String = Nothing
                ' Builds a log-only text of the company's NameValue pairs, e.g. two pairs give
                ' "A=1,B=2,".
                For Each tNV As NameValue In tCompanyInfo.NameValue
                    tNVsTxt += tNV.Name + "=" + tNV.Value + ","
                Next
                fnDebug("NameValues=" + tNVsTxt, 5, False, True, True, False, False)
                ' The all-records result is complete, so the by-id/name query below is skipped.
                GoTo GoOut
            End If
        Catch ex As Exception
            pOutReason = "abapi CompanyInfo query failed " + ex.Message
            ' The inner exception message is appended because the outer message alone may not
            ' carry the service's detail.
            If ex.InnerException IsNot Nothing Then pOutReason += " " + ex.InnerException.Message
            If MyTesting Then Debugger.Break()
            Return Nothing
        End Try
        Try
            ' FirstOrDefault breaks the BizObjCollection generics
            tCompanyInfo = tService.ExecuteIdsQuery(tSQLStr).FirstOrDefault() ' get 1 (by id or name), get first
            ' FirstOrDefault gives Nothing for an empty result, so a miss leaves the list empty
            ' without setting pOutReason.
            If Not tCompanyInfo Is Nothing Then
                tCompanyInfos.Add(tCompanyInfo)
            End If
        Catch ex As Exception
            ' Unlike the first catch, this one carries on to GoOut and returns the list, with the
            ' query text added to the reason.
            pOutReason = "abapi CompanyInfo query failed " + ex.Message + " SQL=" + tSQLStr
        End Try
GoOut:
        tList = "Nothinng"
        If Not tCompanyInfos Is Nothing Then tList = " Cnt=" + CStr(tCompanyInfos.Count)
        fnDebug("AB API CompanyInfo Query Sub Exit " + tList + " " + pOutReason + " Company/id=" + pOutCompanyName + "/" + pOutID, 5, False, True, True, False, False)
        Return tCompanyInfos
    End Function

    ''' <summary>
    ''' Finds pCFName in the arrays built by QBAPIPreferencesQuerySub: customer labels for "C",
    ''' vendor labels for "V", or the combined list for "". Returns the index found, -1 when the
    ''' searched array has no match, and -9 for any other pType; because = follows Option Compare
    ''' Text here, "c" and "v" select the same lists.
    ''' </summary>
    Public Shared Function GetCustomFldNdx(ByVal pCFName As String,
                                           Optional ByVal pType As String = "C", ' C, V, or "" for both
                                           Optional ByRef pOutType As String = "",
                                           Optional ByRef pOutNo As Integer = -3,
                                           Optional ByRef pOutReason As String = "") As Integer
        Dim tNdx As Integer = -9
        pOutReason = ""
        pOutType = ""
        pOutNo = -4
        If pType = "C" Then
            ' Array.IndexOf compares with Equals, which is case-sensitive, so the loop is the
            ' case-insensitive fallback; only the fallback sets pOutReason and pOutNo, so an exact
            ' hit leaves pOutNo at -4. Example: array {"Region"} and "region" give -1 from
            ' IndexOf, then 0 from the loop, with pOutReason "C" and pOutNo 0. A Nothing array
            ' makes IndexOf throw ArgumentNullException.
            tNdx = Array.IndexOf(CustFld4CustAR, pCFName)
            If tNdx < 0 Then
                pCFName = UCase(pCFName)
                Dim i As Integer
                For i = 0 To CustFld4CustAR.Length - 1
                    If pCFName = UCase(CustFld4CustAR(i)) Then
                        tNdx = i
                        pOutReason = "C"
                        pOutNo = i
                        Exit For
                    End If
                Next
            End If
        ElseIf pType = "V" Then
            tNdx = Array.IndexOf(CustFld4VendAR, pCFName)
            If tNdx < 0 Then
                pCFName = UCase(pCFName)
                Dim i As Integer
                For i = 0 To CustFld4VendAR.Length - 1
                    If pCFName = UCase(CustFld4VendAR(i)) Then
                        tNdx = i
                        pOutReason = "V"
                        pOutNo = i
                        Exit For
                    End If
                Next
            End If
        ElseIf pType = "" Then
            ' For the combined list the loop runs even after an exact hit, and its first
            ' case-insensitive match replaces tNdx, so a label present for both customers and
            ' vendors resolves to the earlier, customer, entry. pOutType and pOutNo come from the
            ' parallel arrays at that index, e.g. "V" and 1 for a label taken from vendor field 1.
            tNdx = Array.IndexOf(CustFldAR, pCFName)
            pCFName = UCase(pCFName)
            Dim i As Integer
            For i = 0 To CustFldAR.Length - 1
                If pCFName = UCase(CustFldAR(i)) Then
                    tNdx = i
                    pOutType = CustFldTypeAR(i)
                    pOutNo = CustFldNoAR(i)
                    Exit For
                End If
            Next
        End If
        Return tNdx
    End Function

    ''' <summary>
    ''' Rebuilds the custom field arrays and the account flags from the company's Preferences. A
    ''' query runs only when pName and pId are both empty; the other branches just build query text
    ''' and return an empty list. Returns Nothing when the outer Try fails, including an empty
    ''' result; errors while reading sales or vendor fields set pOutReason but still return the
    ''' list, so callers check both.
    ''' </summary>
    Public Shared Function QBAPIPreferencesQuerySub(Optional ByVal pName As String = Nothing,
                                                    Optional ByVal pId As String = Nothing,
                                                    Optional ByRef pOutReason As String = "") As List(Of Preferences)
        Dim tKWValue As String = ""
        Dim tCustFieldName As String = ""
        Dim tIPPField As String = ""
        Dim tCustField As String = ""
        Dim tSQLStr As String = Nothing ' must set to Nothing as referenced further on
        Dim tList As String
        Dim tNdx As Integer ' don't just use "i" some later routine should not change it
        Dim tPreferences As New List(Of Preferences) ' No relation index
        pOutReason = ""
        Dim tCustFieldNo As Integer ' for VB Deserializer
        ' Counters and arrays are cleared before the query, so after a failure the arrays stay
        ' Nothing and GetCustomFldNdx lookups throw until a later run succeeds.
        cfNdx = 0
        cf4Cndx = 0
        CustFld4CustAR = Nothing
        CustFldAR = Nothing
        CustFld4VendAR = Nothing
        CustFldTypeAR = Nothing
        CustFldNoAR = Nothing
        CustFld4CustQBONameAR = Nothing
        CustFld4CustInUseAR = Nothing
        CustFld4CustQBONameAR = Nothing
        Dim tService As New Intuit.Ipp.QueryFilter.QueryService(Of Preferences)(theContext)
        Dim qboObject As Object = Nothing
        Try
            fnDebug("QB API Preferences Query Sub Entered name=" + pName + " id=" + pId, 5, False, True, True, False, False)
            If pId <> "" Then
                tSQLStr = "SELECT * FROM Preferences WHERE Id = '" + EscapeQBOFld(pId) + "' MaxResults 2"
            ElseIf pName <> "" Then
                tSQLStr = "SELECT * FROM Preferences WHERE Name = '" + EscapeQBOFld(pName) + "'"
                tSQLStr += " MaxResults 2"
            ElseIf (pName = "" AndAlso pId = "") Then
                tSQLStr = "SELECT * FROM Preferences  MaxResults 1000 "
                qboObject = tService.ExecuteIdsQuery(tSQLStr)
                If qboObject IsNot Nothing Then
                    For Each tPref In qboObject
                        tPreferences.Add(tPref)
                    Next
                End If
                ' Only the first Preferences record is used; an empty result throws here and the
                ' outer catch returns Nothing.
                ThePreferences = tPreferences(0)
                ' WhereAt holds a progress marker that the catch blocks append to pOutReason,
                ' showing the last step reached.
                WhereAt = " Pref 16106 "
                If Not tPreferences Is Nothing AndAlso tPreferences.Count > 0 Then
                    WhereAt = " Pref 16108 "
                    tNdx = 30
                    ' ReDim with 30 gives 31 slots, 0 to 30, addressed by field number minus one;
                    ' the combined CustFldAR, CustFldTypeAR and CustFldNoAR hold CustFldsMax
                    ' parallel entries addressed by cfNdx.
                    ReDim CustFldUserAR(tNdx)
                    ReDim CustFld4CustQBONameAR(tNdx)
                    ReDim CustFld4CustInUseAR(tNdx)
                    ReDim CustFld4CustAR(tNdx) ' by index version CustChkAR()
                    ReDim CustFldAR(CustFldsMax - 1)  ' by data4Index version CustChkAR(tNdx)
                    ReDim CustFld4VendAR(tNdx) ' by index version CustChkAR()
                    ReDim CustFldTypeAR(CustFldsMax - 1)
                    ReDim CustFldNoAR(CustFldsMax - 1) ' Preferences came out of left field when bring SDK code into DLL
                    WhereAt = " Pref 16113 "
                    B = True
                    If B Then
                        WhereAt = " Pref 16116 "
                        If ThePreferences.VendorAndPurchasesPrefs.AutomaticBillPaymentSpecified Then
                            fnDebug("ThePrefs Auto Apply Bill Payments=" + CStr(ThePreferences.VendorAndPurchasesPrefs.AutomaticBillPayment), 5, False, False, False, False, False)
                        End If
                        If ThePreferences.SalesFormsPrefs.AutoApplyPaymentsSpecified Then
                            fnDebug("ThePrefs Auto Apply Payments=" + CStr(ThePreferences.SalesFormsPrefs.AutoApplyPayments), 5, False, False, False, False, False)
                        End If
                        If ThePreferences.SalesFormsPrefs.AutoApplyCreditSpecified Then
                            fnDebug("ThePrefs Auto Apply Credits=" + CStr(ThePreferences.SalesFormsPrefs.AutoApplyCredit), 5, False, False, False, False, False)
                        End If
                        WhereAt = " Pref 16120 "
                        fnDebug("QB API Preferences Query Sub - doing Sales ", 5, False, True, True, False, False)
                        ' Needs at least two sales custom field nodes because node 1 is read
                        ' below; node 0 is only logged.
                        If Not ThePreferences.SalesFormsPrefs.CustomField Is Nothing AndAlso ThePreferences.SalesFormsPrefs.CustomField.Length > 1 Then
                            WhereAt = " Pref 16123 "
                            If ThePreferences.SalesFormsPrefs Is Nothing Then
                                fnDebug("QB API Preferences Query Sub - Sales Forms Prefs is nothing ", 5, False, True, True, False, False)
                            Else
                                fnDebug("QB API Preferences Query Sub - Sales Forms Prefs length=" + CStr(ThePreferences.SalesFormsPrefs.CustomField.Length), 5, False, True, True, False, False)
                            End If
                            ' some fields have type=AnyAtt others have type=Boolean due to setting InActive something inactive? they are out of order
                            ' should they be in order by definitionId which is really same as field#?
                            ' for normal fields, pick allt he fields under one node regardless of type and set the custom field name array for it
                            ' this is for first custom field node, line item level custom fields not covered yet
                            For tNdx = 0 To ThePreferences.SalesFormsPrefs.CustomField(0).CustomField.Length - 1
                                WhereAt = " Pref 16127 " + CStr(tNdx)
                                tCustField = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(tNdx).AnyIntuitObject
                                tIPPField = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(tNdx).DefinitionId
                                tCustFieldName = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(tNdx).Name
                                tKWValue = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(tNdx).ToString
                                ' The field number is taken from the last character of the field's
                                ' name through Val, e.g. a name ending in "3" gives 3 and slot 2;
                                ' a name not ending in a digit gives 0, slot -1, and the store
                                ' throws.
                                tCustFieldNo = Val(Right(tCustFieldName, 1))
                                tNdx = tNdx
                                fnDebug("ThePrefs CustomFld (Booleans) " + CStr(tNdx) + "=" + tKWValue + "/" + tCustField + "/" + tIPPField + "/" + tCustFieldName, 5, False, False, False, False, False)
                            Next
                            tNdx = tNdx
                            WhereAt = " Pref 16146 "
                            For tNdx = 0 To ThePreferences.SalesFormsPrefs.CustomField(1).CustomField.Length - 1
                                WhereAt = " Pref 16146 " + CStr(tNdx)
                                tCustField = ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(tNdx).AnyIntuitObject
                                tIPPField = ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(tNdx).DefinitionId
                                tCustFieldName = ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(tNdx).Name
                                tCustFieldNo = Val(Right(tCustFieldName, 1))
                                Try
                                    ' Boolean fields are skipped. A value equal to its own number,
                                    ' e.g. "3" for field 3, means no user label, so the QBO name
                                    ' is saved instead; any other value not ending in "(inactive)"
                                    ' is stored as the customer label and appended to the combined
                                    ' arrays as type "C", advancing both counters.
                                    If ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(tNdx).Type = CustomFieldTypeEnum.BooleanType Then
                                        tNdx = tNdx
                                    ElseIf tCustField = CStr(tCustFieldNo) Then
                                        CustFld4CustQBONameAR(tCustFieldNo - 1) = tCustFieldName ' save off QBO name
                                    ElseIf Not tCustField.EndsWith("(inactive)") Then
                                        CustFld4CustAR(tCustFieldNo - 1) = tCustField ' save off user name - now both QBO and user name it seems
                                        CustFldAR(cfNdx) = tCustField
                                        CustFldTypeAR(cfNdx) = "C"
                                        CustFldNoAR(cfNdx) = tCustFieldNo
                                        cf4Cndx += 1
                                        cfNdx += 1
                                    Else
                                        fnDebug("ThePrefs Skipping inactive custom field " + tCustField, 5, False, True, True, False, False)
                                    End If
                                Catch ex As Exception
                                    pOutReason = "abapi Preferences on Sales Pref (thePreferences.SalesFormsPrefs.CustomField(1).CustomField(i).Type) failed " + ex.Message + " Where=" + WhereAt
                                    ' Any error ends the sales scan and jumps to GoOut, skipping
                                    ' the second node 0 log loop, while vendor fields are still
                                    ' read.
                                    GoTo GoOut
                                End Try
                                WhereAt = " Pref 16172"
                                fnDebug("ThePrefs CustomFld (Strings) " + CStr(tNdx) + "=" + tKWValue + "/" + tCustField + "/" + tIPPField + "/" + tCustFieldName, 5, False, False, False, False, False)
                            Next
                        End If
                        WhereAt = " Pref 16183 "
                        ' Logs node 0 again and needs only one node, unlike the check above.
                        If Not ThePreferences.SalesFormsPrefs.CustomField Is Nothing AndAlso ThePreferences.SalesFormsPrefs.CustomField.Length > 0 Then
                        For tNdx = 0 To ThePreferences.SalesFormsPrefs.CustomField(0).CustomField.Length - 1
                            WhereAt = " Pref 16183 " + CStr(tNdx)
                            tCustField = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(tNdx).AnyIntuitObject
                            tIPPField = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(tNdx).DefinitionId
                            tCustFieldName = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(tNdx).Name
                            tKWValue = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(tNdx).ToString
                            tCustFieldNo = Val(Right(tCustFieldName, 1))
                            fnDebug("ThePrefs CustomFld (Booleans) " + CStr(tNdx) + "=" + tKWValue + "/" + tCustField + "/" + tIPPField + "/" + tCustFieldName, 5, False, False, False, False, False)
                        Next
                        End If
                        tNdx = tNdx
GoOut:
                        WhereAt = " Pref 16199 Vendors "
                        fnDebug("QB API Preferences Query Sub - doing Vendors ", 5, False, True, True, False, False)
                        Try
                            ' Vendor labels come from POCustomField node 1; a missing node throws
                            ' into the catch below, which sets pOutReason and still lets the
                            ' currency and accounting flags be set.
                            For tNdx = 0 To ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField.Length - 1
                                WhereAt = " Pref 16199 Vendors " + CStr(tNdx)
                                tCustField = ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField(tNdx).AnyIntuitObject
                                tIPPField = ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField(tNdx).DefinitionId
                                tCustFieldName = ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField(tNdx).Name
                                tCustFieldNo = Val(Right(tCustFieldName, 1))
                                WhereAt = " Pref 16209 Vendors "
                                If ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField(tNdx).Type = CustomFieldTypeEnum.BooleanType Then
                                    tNdx = tNdx
                                ElseIf tCustField <> CStr(tCustFieldNo) Then
                                    If Not tCustField.EndsWith("(inactive)") Then
                                        CustFld4VendAR(tCustFieldNo - 1) = tCustField ' save off user name
                                        ' the following is kind of assuming no customers will have the same name in both units - why do this?
                                        CustFldAR(cfNdx) = tCustField
                                        CustFldTypeAR(cfNdx) = "V"
                                        CustFldNoAR(cfNdx) = tCustFieldNo
                                        cf4VNdx += 1
                                        cfNdx += 1
                                    Else
                                        fnDebug("ThePrefs Skipping inactive custom field " + tCustField, 5, False, True, True, False, False)
                                    End If
                                End If
                                fnDebug("ThePrefs Vendor CustomFld (Strings) " + CStr(tNdx) + "=" + tKWValue + "/" + tCustField + "/" + tIPPField + "/" + tCustFieldName, 5, False, False, False, False, False)
                            Next
                        Catch ex As Exception
                            pOutReason = "abapi Preferences on Vendor Pref (ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField.Length) failed " + ex.Message + " Where=" + WhereAt
                        End Try
                    End If
                    WhereAt = " Pref 16237 "
                End If
                fnDebug("QB API Preferences Query Sub - After Vendors ", 5, False, True, True, False, False)
                ' IsQBMultiCurrencySupported and QBHomeCurrencyCode are assigned only when
                ' multicurrency is on; otherwise they keep their earlier values.
                If Not ThePreferences.CurrencyPrefs Is Nothing Then
                    If ThePreferences.CurrencyPrefs.MultiCurrencyEnabled Then
                        IsQBMultiCurrencySupported = True
                        If Not ThePreferences.CurrencyPrefs.HomeCurrency Is Nothing Then QBHomeCurrencyCode = ThePreferences.CurrencyPrefs.HomeCurrency.Value
                    End If
                End If
                If Not ThePreferences.AccountingInfoPrefs Is Nothing Then
                    ' Each tracking flag also needs its Specified companion, because an element
                    ' absent from the response deserializes as False with Specified False.
                    ' Example: per-line tracking on and per-transaction absent give ClassSupported
                    ' True and ClassSupportedOnTxn False.
                    ClassSupported = (ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxnSpecified AndAlso ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxn) OrElse (ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxnLineSpecified AndAlso ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxnLine)
                    ClassSupportedOnTxn = ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxnSpecified AndAlso ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxn
                    DepartmentSupported = (ThePreferences.AccountingInfoPrefs.TrackDepartmentsSpecified AndAlso ThePreferences.AccountingInfoPrefs.TrackDepartments)
                    AccountNumbersSupported = ThePreferences.AccountingInfoPrefs.UseAccountNumbers
                Else
                    fnDebug("QB API Preferences Query Sub - Accounting Info Prefs is nothing", 5, False, True, True, False, False)
                End If
                ' Currency prefs show whether multicurrency is enabled or not - so set that here too
                WriteToDebugPreferences("")
                fnDebug("Classes supported=" + CStr(ClassSupported), 5, False, True, True, False, False)
                fnDebug("Classes supported on txn=" + CStr(ClassSupportedOnTxn), 5, False, True, True, False, False)
                fnDebug("Departments supported=" + CStr(DepartmentSupported), 5, False, True, True, False, False)
            End If
        Catch ex As Exception
            ' Any failure not caught by an inner Try ends here, returning Nothing with the WhereAt
            ' marker in the reason.
            pOutReason = "abapi Preferences query failed " + ex.Message + " Where=" + WhereAt
            Return Nothing
        End Try
        tList = ""
        ' The exit log records the count together with the realm id and home currency code set
        ' above.
        If Not aIsNothingOrEmpty(tPreferences, "") Then tList = " Cnt=" + CStr(tPreferences.Count)
        fnDebug("AB API Preference Query Exit " + tList + " RealmId=" + TheRealmID + " HomeCurrency=" + QBHomeCurrencyCode, 5, False, True, True, False, False)
        Return tPreferences
    End Function
#End Region
#End Region
End Class ' end partial
