' Fills combo boxes with item and payroll-item names, runs three timers (connection keep-alive,
' idle logoff, folder monitoring), and loads the supporting forms before and after the connection
' to AccntAP is opened. Item queries fill shared arrays (ItemXFNAR, ItemXTypeStrAR) and
' collections, and the populate methods then copy filtered names from those into the combo box
' passed in. Timer1 first finishes form loading, then counts TimerRunningLng down and calls
' DoFolderMonitor, which selects every input file and imports it with the monitoring stop option
' swapped in. DoingMonitorRun, TimerIdleLogoff and ItemXndx are shared between these methods and
' the timers, and LoadOtherFormsB4QB is meant to run before connecting while LoadOtherFormsAfterQB
' runs after.
Imports System.IO
Imports LanviTo.QBCommonBoth
Imports LanviTo.QBCommonBothQBO
Imports LanviTo.QBCommonBothQBOE
Imports LanviTo.QBCustomerQueryReleaseToQBInvoiceMonthly
Imports LanviTo.QBInvoiceAddARGC
Imports LanviTo.QBOECommon
Imports LanviTo.qbOECustomers
Imports LanviTo.qbOEInvoices
Imports LanviTo.qbOEItems
Imports System.Collections.ObjectModel
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports System.Data.OleDb
Imports System.Net.Mail
Imports System.Threading
Imports System.Threading.Thread
Imports Newtonsoft.Json
Imports RestSharp
Imports System.Web
Imports System.Security.Cryptography.X509Certificates

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Import"
    ''' <summary>
    ''' Queries items only while ItemXndx is below 1; once items are cached, later calls skip the
    ''' query and just refill pCBO from the arrays. It returns True on success and False when
    ''' ItemQuerySub fails, when GetItems returns True, or after a handled error.
    ''' </summary>
    Function GetItemsAndPopulateCBO(ByVal pCBO As ComboBox) As Boolean
        On Error GoTo ErrPaneHandler
        SetCtls(False)

        Const cWhereAmI As String = "Get Items Populate CBO "
        Call fnDebug(cWhereAmI, 5, False, True, True, False)
        lblMsg.Text = "Gettings items from " & AccntAP
        lblMsg.Refresh()
        ' Example: ItemXndx = 0 runs the query; if ItemXFNAR then has upper bound 120, ItemXndx
        ' becomes 120 and the next call goes straight to PopulateItemsCBO.
        If ItemXndx < 1 Then
            CheckItemXBounds(True, 50, 1000, -33)

            Dim MyName As String = ""
            Dim MyNameFL As String = ""
            Dim MyParentVar As Object = ""
            Dim MyParentName As String = ""
            Dim MyParentGroupName As String = ""
            Dim MyItemDesc As String = ""
            Dim MyItemType As Object = ""
            Dim MyItemPrice As Object = Nothing
            Dim MySalesOrPurchaseDesc As Object = Nothing
            Dim MySalesOrPurchasePrice As Object = Nothing
            Dim MyPayrollItemWageTypeName As String = ""
            Dim MyReturnItemXFullName As Boolean = True
            Dim MySalesOrPurchaseAccountRef As String = ""
            Dim MyExpenseAccountRef As String = ""
            Dim MyAssetAccountRef As String = ""
            Dim MyInvAcctRef As String = ""
            ' Val of the iteration box decides the filter: "25" gives an active filter of 25,
            ' while "" or "0" gives 0 and leaves it inactive.
            Dim MyIsModeFilterActive As Boolean = Val(FormSettingsBase.txtIterationMax.Text) > 0
            Dim MyModeFilter As Short = Val(FormSettingsBase.txtIterationMax.Text)
            Dim myic As Collection = Nothing
            Dim myUseIC As Boolean = True
            Dim myIterID As Boolean = True
            Dim myIterEzID As String = ""
            ' Return 0 converts to False for this Boolean function.
            If Not ItemQuerySub(MyName, MyNameFL, MyParentVar, MyParentName, MyParentGroupName, MyItemDesc, MyItemType, MyItemPrice, MySalesOrPurchaseDesc, MySalesOrPurchasePrice, MyPayrollItemWageTypeName, MyReturnItemXFullName, MySalesOrPurchaseAccountRef, MyExpenseAccountRef, MyAssetAccountRef, MyInvAcctRef, MyIsModeFilterActive, MyModeFilter, myic, myUseIC, myIterID, myIterEzID) Then Return 0

            ' If the query leaves ItemXFNAR with upper bound 0, ItemXndx stays below 1 and the
            ' next call queries again.
            ItemXndx = UBound(ItemXFNAR)
            If GetItems() Then Return 0

        End If
        PopulateItemsCBO(pCBO)
        GetItemsAndPopulateCBO = True
        ' The count is shown with thousands separators, e.g. 1234 becomes "1,234".
        lblMsg.Text = "Gettings items from " & AccntAP & " complete count=" & Format(ItemCollection.Count, "#,###,##0")
        Exit Function
ErrPaneHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Items And Populate CBO Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        ' In testing the debugger stops and Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        ' These two error numbers are only logged; the function exits with its default False and
        ' no dialog.
        If Ern = 1030 Or Ern = -2147220725 Then ' multi user already gotten error
            Call fnDebug(Msg, 5, 0, 1, 1, False)
            Exit Function
        End If

        DoErrorsNoReturnCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
        If retB = vbCancel Then lblMsg.Text = "Canceled (UXXXOMQ004693) " & Msg

    End Function
    ''' <summary>
    ''' No return type is declared, so the result is an Object: True after filling, Nothing when
    ''' pCBO is Nothing or an error exits early.
    ''' </summary>
    Function PopulateItemsCBO(ByVal pCBO As ComboBox)
        On Error GoTo ErrPaneHandler
        If pCBO Is Nothing Then Exit Function

        pCBO.Items.Clear()
        ' The blank first entry makes combo index n+1 line up with the nth real item.
        pCBO.Items.Add("") 'fix reset when structure changed

        Dim mystr As String
        Dim myu As Integer = UBound(ItemXFNAR)
        Dim lngRow As Integer
        For lngRow = 0 To myu
            mystr = ItemXTypeStrAR(lngRow)

            If ItemXFNAR(lngRow) = "" Then Continue For
            ' Type strings longer than 9 characters lose their last three characters before the
            ' match, so "ItemServiceRet" becomes "ItemService"; a bare "ItemService" would become
            ' "ItemServ" and be skipped.
            If Len(mystr) > 9 Then
                mystr = Strings.Left(ItemXTypeStrAR(lngRow), Len(ItemXTypeStrAR(lngRow)) - 3)
            End If
            ' Only these four kinds reach the combo; rows of any other type, and rows with an
            ' empty name, are left out.
            If mystr = "ItemInventory" _
            Or mystr = "ItemNonInventory" _
            Or mystr = "ItemService" _
            Or mystr = "ItemOtherChg" _
            Then
                pCBO.Items.Add(ItemXFNAR(lngRow))
            End If
        Next lngRow

        PopulateItemsCBO = True
        Exit Function
ErrPaneHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Populate Items CBO Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        If Ern = 1030 Or Ern = -2147220725 Then ' multi user already gotten error
            Call fnDebug(Msg, 5, 0, 1, 1, False)
            Exit Function
        End If

        DoErrorsNoReturnCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
        If retB = vbCancel Then lblMsg.Text = "Canceled (XMQ004693) " & Msg

    End Function
#End Region 'import
    ''' <summary>
    ''' Unlike the item version, this always queries, with no ItemXndx check, and fills the combo
    ''' from PayrollItemWageCol rather than from the arrays.
    ''' </summary>
    Function GetPayrollItemsAndPopulateCBO(ByVal pCBO As ComboBox) As Boolean
        On Error GoTo ErrPaneHandler
        SetCtls(False)

        Const cWhereAmI As String = "Get Payroll Items Populate CBO "
        Call fnDebug(cWhereAmI, 5, 0, 1, 1, False)
        lblMsg.Text = "Gettings items from " & AccntAP
        lblMsg.Refresh()
        Call CheckItemXBounds(True, 50, 1000, -33)

        If Not PayrollItemWageQuerySub() Then Return 0

        ItemXndx = UBound(ItemXFNAR)
        ' As with items, a True result from GetItems ends the function with False before the combo
        ' is filled.
        If GetItems() Then Return 0
        Call PopulatePayrollItemsCBO(pCBO)
        GetPayrollItemsAndPopulateCBO = True
        lblMsg.Text = "Gettings items from " & AccntAP & " complete count=" & Format(ItemCollection.Count, "#,###,##0")
        Exit Function
ErrPaneHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Payroll Items And Populate CBO Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        If Ern = 1030 Or Ern = -2147220725 Then ' multi user already gotten error
            Call fnDebug(Msg, 5, 0, 1, 1, False)
            Exit Function
        End If

        DoErrorsNoReturnCancel(Msg, "ERROR", "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
        If retB = vbCancel Then lblMsg.Text = "Canceled (UOMQ004693) " & Msg

    End Function

    ''' <summary>
    ''' Adds every wage item's name unfiltered after a leading blank entry. The loop variable
    ''' PayrollItemWageRet is declared outside this method, so after the loop it still holds the
    ''' last item.
    ''' </summary>
    Function PopulatePayrollItemsCBO(ByVal pCBO As ComboBox)
        If pCBO Is Nothing Then Exit Function

        pCBO.Items.Clear()
        pCBO.Items.Add("") 'fix reset when structure changed

        Dim mystr As String
        For Each PayrollItemWageRet In PayrollItemWageCol
            mystr = PayrollItemWageRet.Name.GetValue()
            pCBO.Items.Add(mystr)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns an empty string whatever pOffSet holds.
    ''' </summary>
    Function GetDesc(Optional ByRef pOffSet As Short = 0) As String
        Return ""
    End Function
    Private Sub tmrKeepQBOAlive_Tick(sender As Object, e As EventArgs) Handles tmrKeepQBOAlive.Tick
        Dim Msg As String = ""
        tmrKeepQBOAlive.Enabled = False ' so that event doesn't fire again during event
        ' The refresh test runs only with an open QBOE session and when more whole minutes than
        ' nupOERefreshMax have passed: with a maximum of 50, 51 minutes triggers it and 50 does
        ' not.
        If (DoingQBOE AndAlso QBOpened) AndAlso DateDiff(DateInterval.Minute, QBOLastRefreshDate, Now) > FormSettingsBase.nupOERefreshMax.Value Then
            If Not TestIfRefreshRequired(False, "tmr Keep QBO Alive", 5, Msg) Then
                Msg = "Unable to keep " & AccntAP & " connection alive reason=" & Msg
                DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            End If
        Else
        End If
        ' When DoingQBOE is False the timer stays off after this tick.
        If DoingQBOE Then tmrKeepQBOAlive.Enabled = True ' reset
    End Sub

    Private Sub tmrLogoff_Tick(sender As System.Object, e As System.EventArgs) Handles tmrLogoff.Tick
        tmrLogoff.Enabled = False ' so that event doesn't fire again during event
        ' The interval is subtracted before the exit test below, so every tick counts toward the
        ' idle limit.
        TimerIdleLogoff -= tmrLogoff.Interval
        ' Exiting here skips the re-enable at the end, so the timer stays off after a tick that
        ' finds a monitoring run or no QBOE session.
        If DoingMonitorRun OrElse Not DoingQBOE Then Exit Sub
        Dim DoingApplicationClose As Boolean
        If TimerIdleLogoff <= 0 Then
            Call fnDebug("tmr Logoff Timed - doing countdown", 5, False, True, True, False)
            ' The dialog is modal; the test below treats a TimerIdleLogoff still at or below zero
            ' after it closes as a confirmed logoff.
            frmTimerLogoff.ShowDialog()
            Call fnDebug("tmr Logoff Timed - Return " & TimerIdleLogoff, 5, False, True, True, False)
            If TimerIdleLogoff <= 0 Then
                tmrLogoff.Enabled = False
                If DoingApplicationClose Then Exit Sub
                Call fnDebug("tmr Logoff Timed - doing logoff " & TimerIdleLogoff, 5, False, True, True, False)
                doCloseQB(False, "False", "")
                ' A value of exactly -200 closes the application without the restart message box.
                If TimerIdleLogoff <> -200 Then
                    MsgBox("Timer Logoff - must restart this application To Continue")
                End If
                Call fnDebug("tmr Logoff Timed - closing app " & TimerIdleLogoff, 5, False, True, True, False)
                CommonM.CloseEnd()
            Else
                ' Restarts the idle countdown in milliseconds from minutes: 15 gives 15 × 60 ×
                ' 1000 = 900,000.
                TimerIdleLogoff = Val(FormSettingsBase.nupQBLogoff.Value) * 60 * 1000
            End If

        End If
        If DoingQBOE Then tmrLogoff.Enabled = True ' reset
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False ' so that event doesn't fire again during event
        ' Until MainComplete is set, a tick finishes form loading instead and exits with the timer
        ' disabled.
        If Not MainComplete Then
            Call Logical_Form_Load("")
            Exit Sub
        End If

        TimerRunningLng -= Timer1.Interval
        If TimerRunningLng > 0 Then
        Else
            ' A False result exits with the timer disabled, which ends monitoring.
            If Not DoFolderMonitor() Then Exit Sub
            ' Seconds to milliseconds: a setting of 60 gives 60,000.
            TimerRunningLng = Val(FormSettings.txtFolderMonitoringSecs.Text) * 1000 ' txtBox is in seconds
        End If

        ' The timer restarts only while monitoring is checked, so a run that unchecks it stops the
        ' cycle. The interval becomes 10 seconds, so a 60-second setting triggers a monitoring run
        ' about every sixth tick.
        If FormSettings.chkFolderMonitoringActive.Checked Then
            lblMsg.Text = "Folder Monitor Timer Running, To Go=" & Format(TimerRunningLng / 1000, "#,##0") & " secs"
            Timer1.Enabled = True ' reset
            Timer1.Interval = 10000
        End If
    End Sub

    Private Function DoFolderMonitor() As Boolean
        ' A monitoring run imports as Go does, so Go's checks apply: a disabled (unlicensed or
        ' expired) program imports nothing and the monitoring stops.
        If DisableCtls OrElse Not CheckRequirements() Then Return False
        ' The result is True once the checks pass, even when the import below fails; that failure
        ' is reported by unchecking monitoring instead.
        DoFolderMonitor = True
        SetCtls(False)
        filInput.Refresh()
        ' While this flag is set, tmrLogoff_Tick exits without counting toward logoff.
        DoingMonitorRun = True

        ' Keeps the user's chosen stop option so it can be restored at the end after the
        ' monitoring option replaces it for this run.
        Dim mycheck As RadioButton = Nothing ' use again
        If filInput.Items.Count > 0 Then ' if we find files begin imports ' at least one file in dir
            If optStopOnAll.Checked Then
                mycheck = optStopOnAll
            ElseIf optStopOnError.Checked Then
                mycheck = optStopOnError
            ElseIf optStopOnWarning.Checked Then
                mycheck = optStopOnWarning
            ElseIf optStopOnNone.Checked Then
                mycheck = optStopOnNone
            End If

            If FormSettings.optStopOnNoneMonitoring.Checked Then
                optStopOnNone.Checked = True
            ElseIf FormSettings.optStopOnErrorMonitoring.Checked Then
                optStopOnError.Checked = True
            ElseIf FormSettings.optStopOnWarningMonitoring.Checked Then
                optStopOnWarning.Checked = True
            ElseIf FormSettings.optStopOnAlMonitoring.Checked Then
                optStopOnAll.Checked = True
            End If

            Dim i As Short ' short is ok as only 32k files can be in a dir due to windows limit
            For i = 0 To (filInput.Items.Count - 1) ' we do all files in input directory
                filInput.SetSelected(i, True)
            Next

            ' On failure monitoring is switched off; on success the input files are given their
            ' disposition.
            If Not PreDoIt("") Then
                lblMsg.Text = "Errors - monitoring stopped "
                FormSettings.chkFolderMonitoringActive.Checked = False ' dis-active is
            Else
                DoInputFileDisposition()
            End If

        End If
        If Not mycheck Is Nothing Then mycheck.Checked = True
        DoingMonitorRun = False
        SetCtls(True)
        ' The label is prefixed whenever monitoring ended up unchecked, whether this run or the
        ' user turned it off.
        If Not FormSettings.chkFolderMonitoringActive.CheckState = CheckState.Checked Then
            lblMsg.Text = "Monitoring has been deactivated " & lblMsg.Text
        End If
    End Function
    Public Function mnuViewsClick(ByRef Index As Short)

    End Function

    ''' <summary>
    ''' Does anything only for thisPV 9 or above with QBOE active; otherwise it returns False.
    ''' </summary>
    Public Function DoMultiCompanySetup() As Boolean
        On Error GoTo ErrPaneHandler

        If thisPV < 9 Then Exit Function
        If DoingQBOE Then
            DoMultiCompanySetup = DoQBOEMultiCompanySetup()
        End If
        Exit Function

ErrPaneHandler:
        Ern = Err.Number
        Erd = Err.Description
        ' Unlike the other handlers, the message includes WhereAT and the exception's stack trace.
        Msg = "Do Multi Company Setup Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function
    Private Sub LoadOtherForms()
    End Sub
    ''' <summary>
    ''' A failed FormSettings load closes through CloseWmsg, while failed loads of the results,
    ''' custom-field and FTP forms are ignored. Any exception returns False, with pOutReason holding
    ''' the message and any inner exception's message.
    ''' </summary>
    Private Function LoadOtherFormsAfterQB(Optional ByRef pOutReason As String = "") As Boolean
        Dim lngHoldLeft As Integer = 0
        Dim smsg2 As String = ""
        Dim sULVer As String = ""
        Dim sProductDesc As String = ""
        Dim sDownlBldNum As String = ""
        Dim sProductUpdateDate As String = ""
        pOutReason = ""
        Try
            FormSettings.Visible = False
            lngHoldLeft = FormSettings.Left
            If Not FormSettings.Logical_Form_Load() Then
                CloseWmsg("Cannot start frm Settings ")
            End If

            If Not frmImportResults.Logical_Form_Load() Then
                lngHoldLeft = lngHoldLeft
            End If

            lngHoldLeft = frmCustomFlds.Left
            If Not frmCustomFlds.Logical_Form_Load() Then
                lngHoldLeft = lngHoldLeft
            End If
            frmCustomFlds.Visible = False

            ' FTP settings load only when thisPV is 5 or above.
            If thisPV >= 5 Then
                If Not frmFTPSettings.Logical_Form_Load() Then
                    lngHoldLeft = lngHoldLeft
                Else

                    With frmFTPSettings
                        ' Both FTP buttons stay hidden and disabled unless URL, user and password
                        ' are all filled in.
                        If .txtFTPURL.Text <> "" And .txtFTPUser.Text <> "" And .txtFTPPw.Text <> "" Then
                            cmdFTPDownloadAndImport.Enabled = True
                            cmdFTPDownloadOnly.Enabled = True
                            cmdFTPDownloadAndImport.Visible = True
                            cmdFTPDownloadOnly.Visible = True
                        End If
                    End With
                End If
            End If

            If Not FormSettingsBase.chkDontCheckUpdates.Checked Then
                With FormProductUpdate ' check for updates on web version
                    If .ProductUpdateRequestVer("", "") Then
                        If FormProductUpdate.ProductUpdateCheckIfThereIsUpdate(smsg2) Then
                            sULVer = FormProductUpdate.ProductUpdateGetVer("", sProductDesc, sDownlBldNum, False)
                            lblCopyRight.Text = lblCopyRight.Text & " There Is an update available - Bld " & sDownlBldNum & " Double click here To download update "
                            lblCopyRight.ForeColor = System.Drawing.Color.Red
                        End If
                    End If
                End With
            End If

            LoadOtherFormsAfterQB = True
        Catch ex As Exception
            pOutReason = "Load Other Forms After QB Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
    End Function
    ''' <summary>
    ''' Loads frmInternal and FormSettingsBase hidden and puts each back at its previous Left
    ''' position; it returns True even if a load fails.
    ''' </summary>
    Private Function LoadOtherFormsB4QB() As Boolean
        Dim lngHoldLeft As Integer = 0
        Dim sMsg As String = ""
        Dim smsg2 As String = ""
        Dim sULVer As String = ""
        Dim sProductDesc As String = ""
        Dim sDownlBldNum As String = ""
        Dim sProductUpdateDate As String = ""
        lngHoldLeft = frmInternal.Left
        frmInternal.Visible = False
        If Not frmInternal.Logical_Form_Load() Then
            lngHoldLeft = lngHoldLeft
        End If
        frmInternal.Left = lngHoldLeft

        lngHoldLeft = FormSettingsBase.Left
        FormSettingsBase.Visible = False
        ' The command line's QBFFN= (DoCommandArgs, run before this) stands over the ini's values.
        Dim bUnattended As Boolean = FormSettingsBase.chkUnattendedModeEnable.Checked
        sMsg = FormSettingsBase.txtQBFFn.Text
        If FormSettingsBase.Logical_Form_Load() Then
            lngHoldLeft = lngHoldLeft
        End If
        ' The saved values are put back only when the command line contains QBFFN=, in any letter
        ' case, so the ini load cannot override them.
        If InStr(UCase(MyCommand), "QBFFN=") > 0 Then FormSettingsBase.txtQBFFn.Text = sMsg : FormSettingsBase.chkUnattendedModeEnable.Checked = bUnattended
        FormSettingsBase.Visible = False

        FormSettingsBase.Left = lngHoldLeft
        Return True
    End Function
    ''' <summary>
    ''' Each profile file name is cut at its first dot, so "Main.ini" gives "Main" and "a.b.ini"
    ''' gives "a". No value is returned, so the result is always False.
    ''' </summary>
    Private Function LoadCBOProfiles() As Boolean
        cboProfiles.Items.Clear()
        cboProfiles.Items.Add("") ' for comparison
        Dim lngPos As Short
        Dim lngRow As Short
        Dim maxListNum As Short = filProfiles.Items.Count - 1
        Dim mystr As String
        For lngRow = 0 To maxListNum
            mystr = filProfiles.Items(lngRow)
            lngPos = InStr(mystr, ".")
            If lngPos > 0 Then
                mystr = Trim(Strings.Left(mystr, lngPos - 1))
            End If
            cboProfiles.Items.Add(mystr)
        Next lngRow
        If filProfiles.SelectedIndex > -1 Then
            ' The blank first entry shifts every profile down one, so the file list's index 0
            ' selects combo index 1.
            cboProfiles.SelectedIndex = filProfiles.SelectedIndex + 1
        End If
        Call fnDebug("Load CBO Profiles Count=" & filProfiles.Items.Count, 5, False, True, True, False)
    End Function
End Class
