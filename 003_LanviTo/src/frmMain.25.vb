' Loads QuickBooks lists into this form's combo boxes and into shared arrays and collections.
' QBInit fills the ship-method combo, but only for desktop QuickBooks. It then calls GetLists and
' FillCBOAccnts. GetLists opens the company and reloads each list in turn: accounts, messages,
' customers, vendors, templates, classes, items, tax codes, terms, reps and units of measure.
' Before each stage it sets WhereAT, so its error handler can report where it stopped. Each
' function sends errors to an ERH label that reports them through DoErrorsNoReturn.
#Region "Imports"
Imports System.Collections.ObjectModel
Imports System.Data.OleDb
Imports LanviTo.PessimisticLockDLL
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
#End Region ' Imports

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "QuickBooks Common Code"
    ''' <summary>
    ''' Returns True once lists are loaded; if control comes back from DoErrorsNoReturn after an
    ''' error, the function ends with no Return, so it yields the Boolean default False.
    ''' </summary>
    Public Function QBInit() As Boolean
        On Error GoTo ERH
        cboShipMethod.Items.Clear()
        ' The blank first entry lets the user leave the ship method unselected.
        cboShipMethod.Items.Add("")
        Dim tmp As String
        Dim QueryShipMeths As String
        Dim oCustomFieldCollection As Collection
        Dim FilterNVPPairs As String
        Dim i As Integer
        Dim EndiX As Integer
        If QBOpened Then
            If DoingQBOE Then
                ' For QBOE no ship methods are queried; ReDim to one element keeps later UBound
                ' calls on ShipMethodAR valid, and the combo keeps only its blank entry.
                ReDim ShipMethodAR(0)
            Else
                QueryShipMeths = ""
                FilterNVPPairs = ""
                tmp = ""
                oCustomFieldCollection = Nothing
                If ShipMethodQuerySub(QueryShipMeths, FilterNVPPairs, tmp, ShipMethodAR, oCustomFieldCollection) = True Then
                    EndiX = UBound(ShipMethodAR)
                    For i = 0 To EndiX
                        ' The array can be sized past the number of methods returned, so the first
                        ' empty string marks the end; anything after it is not added.
                        If ShipMethodAR(i) = "" Then Exit For
                        cboShipMethod.Items.Add(ShipMethodAR(i))
                    Next
                End If
            End If
        End If
        ' Splash updates run under Resume Next so a missing or closed splash form does not stop
        ' loading; ERH is restored straight after.
        On Error Resume Next
        FormSplash.lblMsg.Text = "Getting lists from " & AccntAP & " " & QBCompanyName
        FormSplash.lblMsg.Refresh()
        On Error GoTo ERH
        ' GetLists' result is not checked here; FillCBOAccnts runs after it either way.
        GetLists()
        FillCBOAccnts()
        Return True
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QBINIT Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        ' In testing mode Stop breaks into the debugger and Resume re-runs the line that failed.
        If MyTesting = True Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
    Public Function GetLists() As Boolean
        Dim i, EndiX As Integer
        On Error GoTo ERH
        fnDebug("Get Lists Entered ", 5, False, True, True, False)
        WhereAT = "Get Lists Init"
        On Error Resume Next
        FormSplash.lblMsg.Text = "Opening " & AccntAP & " " & QBCompanyName
        FormSplash.lblMsg.Refresh()
        On Error GoTo ERH
        ' When the open fails, CloseWmsg is given the message; loading only goes on if that call
        ' returns.
        If (QBOpen("", Interop.QBFC16.ENOpenMode.omDontCare, "", "") = False) Then
            Msg = "Cannot open " & AccntAP
            CloseWmsg(Msg)
        End If
        CollectionClear(AccountCollection)
        ' Every combo in cboAccnt is emptied and given a blank first entry before accounts are
        ' reloaded.
        For Each CBO In cboAccnt
            CBO.Items.Clear()
            CBO.Items.Add("")
        Next
        If thisPV >= 3 Then
            ' Accounts are queried only when thisPV is 3 or more; a failed query is ignored, since
            ' "i = i" changes nothing.
            If AccountQuerySub("", "", "FullName,Name,Desc,AccountType,IsActive,ParentRef", True, Nothing, Nothing, "") = False Then i = i
        End If
        cboCustMsg.Items.Add("")
        ' Resetting to one element keeps the UBound below valid when QBOE skips the message query.
        ReDim CustomerMsgAR(0)
        If DoingQBOE = False Then
            CustomerMsgQuerySub(Nothing, CustomerMsgAR)
        End If
        i = UBound(CustomerMsgAR)
        ' With UBound 0 the array was not grown and no messages are added; otherwise entries are
        ' added up to the first empty one.
        If i > 0 Then
            EndiX = UBound(CustomerMsgAR)
            For i = 0 To EndiX
                If Len(CustomerMsgAR(i)) = 0 Then Exit For
                cboCustMsg.Items.Add(CustomerMsgAR(i))
            Next
        End If
        fnDebug("GL after customer msg", 5, False, True, True, False)
        cboCustomer(0).Items.Clear()
        cboCustomer(0).Items.Add("")
        cboCustomer(1).Items.Clear()
        cboCustomer(1).Items.Add("")
        CheckCustomerBounds(True, 100, 100, -4, "")
        CollectionClear(CustomerCollection)
        fnDebug("GL before Customer Query ", 5, False, True, True, False)
        ' With caching on, the lists are built by BuildListARsFromCache and no customer query runs
        ' here; its result is not used.
        If FormSettingsBase.chkCacheEnabled.Checked Then
            WhereAT = "b4 BuildItem XFrom Cache"
            If BuildListARsFromCache() = True Then
            End If
        Else
            ' In this branch chkCacheEnabled is unchecked, so only chkBypassCustomerQueryLogical
            ' decides whether customers are queried.
            If chkBypassCustomerQueryLogical = False AndAlso (FormSettingsBase.chkCacheEnabled.Checked = False OrElse FormSettingsBase.chkCacheCustomers.Checked = False) Then
                On Error Resume Next
                FormSplash.lblMsg.Text = "Getting Customers from " & AccntAP & " " & QBCompanyName
                FormSplash.lblMsg.Refresh()
                On Error GoTo ERH
                If GetCustomersPopulateCBOs("") = False Then i = i
            Else
                On Error Resume Next
                FormSplash.lblMsg.Text = "Customer Query Bypassed "
                FormSplash.lblMsg.Refresh()
                On Error GoTo ERH
                fnDebug("GL, Bypass Get Customers", 5, False, True, True, False)
            End If
        End If
        fnDebug("GL after customer", 5, False, True, True, False)
        WhereAT = "GL, B4 VendQ"
        On Error Resume Next
        FormSplash.lblMsg.Text = "Getting Vendors from " & AccntAP & " " & QBCompanyName
        FormSplash.lblMsg.Refresh()
        On Error GoTo ERH
        ' Vendors are queried unless the bypass flag is set, and a failed query is ignored.
        If chkBypassVendorQueryLogical = False Then
            If GetVendorsPopulateCBOs("") = False Then i = i
        End If
        fnDebug("GL after Vendors", 5, False, True, True, False)
        On Error Resume Next
        FormSplash.lblMsg.Text = "Getting Templates from " & AccntAP & " " & QBCompanyName
        FormSplash.lblMsg.Refresh()
        On Error GoTo ERH

        WhereAT = "GL, B4 Template1Q"
        GetAndPopulateCBOTemplate()

        fnDebug("GL B4 Class", 5, False, True, True, False)
        WhereAT = "GL, B4 ClassQ"
        GetAndPopulateCBOClass()
        ' Clearing the shared desktop request set stops earlier queries from being sent again with
        ' the item queries that follow.
        If DoingQBOE = False Then RequestMsgSet.ClearRequests()
        On Error Resume Next
        FormSplash.lblMsg.Text = "Getting Items from " & AccntAP & " " & QBCompanyName
        FormSplash.lblMsg.Refresh()
        On Error GoTo ERH
        WhereAT = "GL, B4 Get Items"
        fnDebug("GL B4 Get Items", 5, False, True, True, False)
        ' Every item collection and the ItemXndx counter are reset before reloading, so items from
        ' an earlier load are not kept alongside new ones.
        CollectionClear(ItemCollection)
        CollectionClear(ItemSalesTaxCollection)
        CollectionClear(ItemSalesTaxGroupCollection)
        CollectionClear(ItemInventoryAssemblyCollection)
        CollectionClear(ItemInventoryCollection)
        CollectionClear(ItemNonInventoryCollection)
        CollectionClear(ItemServiceCollection)
        CollectionClear(ItemOtherChargesCollection)
        CollectionClear(ItemGroupCollection)
        CollectionClear(ItemDiscountCollection)
        CollectionClear(ItemSubTotalCollection)
        CollectionClear(ItemPaymentCollection)
        ItemXndx = 0
        CheckItemXBounds(True, 0, 1000, -33)
        If chkBypassItemQueryLogical = False Then
            On Error Resume Next
            FormSplash.lblMsg.Text = "Getting Items from " & AccntAP & " " & QBCompanyName
            FormSplash.lblMsg.Refresh()
            On Error GoTo ERH
            ' GetItemsAndPopulateCBO runs once for each payroll item combo: adjustment, double
            ' time, overtime and regular.
            If Not GetItemsAndPopulateCBO(Me.cboItemPayrollAdj) Then i = i
            If Not GetItemsAndPopulateCBO(Me.cboItemPayrollDblT) Then i = i
            If Not GetItemsAndPopulateCBO(Me.cboItemPayrollOT) Then i = i
            If Not GetItemsAndPopulateCBO(Me.cboItemPayrollReg) Then i = i
            On Error Resume Next
            FormSplash.lblMsg.Text = "Back from Items from " & AccntAP & " " & QBCompanyName
            FormSplash.lblMsg.Refresh()
            On Error GoTo ERH
        Else
            ' In the bypass path, desktop still loads discount, subtotal, sales tax and tax group
            ' items before GetItems.
            If DoingQBOE = False Then
                ItemDiscountQuerySub("", ENActiveStatus.asAll, "", "", "", "", "", Nothing, "", False, ItemDiscountCollection, Nothing, Nothing)
                ItemSubTotalQuerySub("", ENActiveStatus.asAll, "", "", "", "", "", Nothing, "", False, True, 100, ItemSubTotalCollection, Nothing, Nothing)
                ItemSalesTaxQuerySub(ItemSalesTaxCollection)
                ItemSalesTaxGroupQuerySub(ItemSalesTaxGroupCollection)
            End If
            If GetItems() = False Then i = i
        End If
        Row = 2
        iNdx = 0
        ' ReDim without Preserve clears the rate array to 3 by 1.
        ReDim SalesTaxCodesRateDblAR(2, 0)
        ' SalesTaxCodeQuerySub is tried first; TaxCodeQuerySub runs only when it fails.
        If (SalesTaxCodeQuerySub("", "", SalesTaxCodesAR, SalesTaxCodeCollection, Nothing, Nothing, "", "", "")) = False Then
            If TaxCodeQuerySub("", "", SalesTaxCodesAR, SalesTaxCodeCollection, Nothing, Nothing, Nothing, ENActiveStatus.asActiveOnly, "") = False Then
                i = i
            Else
                ' The array is resized from the fallback query's count before DoTaxCodeBuilds,
                ' e.g. 5 codes give second-dimension indices 0 to 5.
                ReDim SalesTaxCodesRateDblAR(2, SalesTaxCodeCollection.Count)
                DoTaxCodeBuilds()
            End If
        Else
        End If
        ' The terms combo is filled only when the terms query succeeds.
        If (TermsQuerySub("", "", "", Nothing, "")) Then
            If (PopulateCBOTerms(cboTerms, Nothing, "")) = False Then i = i
        End If
        ' The UOM bounds are set first at size 1; desktop then enlarges them to 100 before the
        ' sales rep and unit of measure queries.
        CheckUOMBounds(True, 1, 1000, Nothing, False)
        If DoingQBOE = False Then
            SalesRepQuerySub("", "", "")
            CheckUOMBounds(True, 100, 1000, Nothing, False)
            If (UnitOfMeasureQuerySub("", "", ENActiveStatus.asAll, "")) = False Then i = i
        End If
        fnDebug("GL Exit", 5, False, True, True, False)
        WhereAT = "GL, Complete"
        If DoingQBOE = False Then
            ' The request set is cleared again so these list queries are not left in it for later
            ' calls.
            RequestMsgSet.ClearRequests()
        End If
        Return True
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Lists Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If MyTesting = True Then Stop : Resume
        retB = 0
        ' The WhereAT stage, included in Msg, tells which list was being loaded when the error
        ' happened.
        Msg = "The program had an error get the lists from QB " & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
    ''' <summary>
    ''' Loads classes for sales first, then for item lines; it has no declared return type, so it
    ''' returns True as an Object.
    ''' </summary>
    Function GetAndPopulateCBOClass()
        Dim i As Integer = Nothing
        Dim j As Integer = Nothing
        Dim iX As Integer = Nothing
        Dim ss As String = ""
        Dim sss As String = ""
        Dim ssss As String = ""
        On Error GoTo ERH
        fnDebug("Get And Populate CBO Class Entered ", 5, False, True, True, False)
        GetAndPopulateCBOClassSales()
        GetAndPopulateCBOClassOnItems()
        Return True
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Lists " & Ern & " " & Erd & " " & WhereAT
        If MyTesting = True Then Stop : Resume
        retB = 0
        Msg = "The program had an error get the lists from QB " & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
    Function GetAndPopulateCBOClassOnItems()
        Dim retOK, retB As Boolean
        Dim i As Integer = Nothing
        Dim j As Integer = Nothing
        Dim iX As Integer = Nothing
        Dim ss As String = ""
        Dim sss As String = ""
        Dim ssss As String = ""
        Dim EndiX As Integer
        On Error GoTo ERH
        fnDebug("Get And Populate CBO Class on Items Entered ", 5, False, True, True, False)
        ' Each cboDynaTrnsClass combo is emptied and given a blank first entry.
        For Each CBO In cboDynaTrnsClass
            CBO.Items.Clear()
            CBO.Items.Add("")
        Next
        On Error Resume Next
        FormSplash.lblMsg.Text = "Getting Classes from " & AccntAP & " " & QBCompanyName
        FormSplash.lblMsg.Refresh()
        On Error GoTo ERH
        ' Classes are queried only when ClassFNAR or ClassCollection is Nothing; otherwise the
        ' earlier results are reused and counted as success.
        If ClassFNAR Is Nothing OrElse ClassCollection Is Nothing Then
            retB = ClassQuerySub("", "", ClassCollection, ClassFNAR, "", ClassNameAR, "")
        Else
            retB = True
        End If
        If retB = True Then
            ' For each combo in aLanviToM.cboClassListOf, a blank entry is added, then every
            ' non-Nothing full name up to the first empty one.
            For Each CBO In aLanviToM.cboClassListOf
                CBO.Items.Add("")
                ss = CBO.Name
                EndiX = UBound(ClassFNAR)
                For i = 0 To EndiX
                    If Not ClassFNAR(i) Is Nothing Then
                        ss = ClassFNAR(i)
                        If Len(ss) = 0 Then Exit For
                        CBO.Items.Add(ss)
                    End If
                Next
                ' A count of 1 means only the blank entry was added, so it is selected.
                If CBO.Items.Count = 1 Then
                    CBO.SelectedIndex = 0
                End If
            Next
        End If
        If DoingQBOE = False Then
            RequestMsgSet.ClearRequests()
        End If
        retOK = True
        fnDebug("Get And Populate CBO Class On Items  " & retOK, 5, False, True, True, False)
        Return retOK
ERH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get And Populate CBO CBO Class On Items Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting = True Then Stop : Resume
        ' Error ErrFunctionNotSupported438 or 1030 resumes at the next statement instead of
        ' showing a warning; other errors are reported with the number in decimal and hex.
        If Ern = ErrFunctionNotSupported438 Or Ern = 1030 Then Resume Next
        DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
#End Region ' QuickBooks Common Code
End Class
