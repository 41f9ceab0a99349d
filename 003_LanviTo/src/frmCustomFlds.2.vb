' Fills, clears and saves the combo boxes that pair customer and item custom fields with column
' names. Logical_Form_Load does its setup only once, guarded by iniRead: it builds the control
' collection, drops non-user tabs, fills the column and lookup lists, calls FillControls, then
' ReadIni and SetPVEnables. Every combo loop uses the shared CommonM.CBO as its loop variable.
' Close and Save Settings set CommonM.iniChanged before calling SaveSettings, while Test passes
' the form itself to SaveSettingsDoIt.
Option Strict Off
Option Explicit On

Imports LanviTo.MyGlobals
Imports LanviTo.CommonConstants
Partial Friend Class frmCustomFlds
    Inherits System.Windows.Forms.Form
    'This is the part of frmCustomFlds that contains the event code.  It is split so that the Designer is not messed up
    'so it can process the form

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click

        ' Index 0 is the blank entry that is always added first to these lists, so clearing
        ' selects blank rather than leaving no selection.
        For Each CommonM.CBO In cboCFCust
            CommonM.CBO.SelectedIndex = 0
        Next
        For Each CommonM.CBO In cboCFItem
            CommonM.CBO.SelectedIndex = 0
        Next
        For Each CommonM.CBO In cboColCFCust
            CommonM.CBO.SelectedIndex = 0
        Next
        For Each CommonM.CBO In cboColCFItem
            CommonM.CBO.SelectedIndex = 0
        Next

    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' Close saves before hiding, whereas Return only hides and keeps unsaved choices in the
        ' controls.
        CommonM.iniChanged = True
        CommonM.SaveSettings(Nothing, False, "")
        Me.Hide()

    End Sub
    Private Sub cmdQuit_Click() 'Cancel
        Me.Hide()
    End Sub

    Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click
        Me.Hide()

    End Sub

    Private Sub cmdSaveSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveSettings.Click

        CommonM.iniChanged = True
        CommonM.SaveSettings(Nothing, False, "")
        lblMsg.Text = "Settings Saved"

    End Sub

    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        CommonM.iniChanged = True
        ' Unlike the other save paths, this passes the form itself rather than Nothing.
        Call CommonM.SaveSettingsDoIt(Me, False, False, False, "")
    End Sub

    Function Logical_Form_Load() As Boolean
        Dim i, j, k As Integer
        Dim Reason As String = ""
        Dim sCboStr As String = ""

        Try
            ' Once iniRead is set, later loads skip all of this and keep the lists and selections
            ' already in the controls.
            If Not iniRead Then 'do once
                CreateCtlCollection(Me, -3)
                If Not MyTesting Then
                    ' The tabs are copied into a new ArrayList because removing pages while
                    ' enumerating the live TabPages collection would throw.
                    For Each CommonM.TabPage In New ArrayList(SSTab1.TabPages)
                        ' Outside testing, tabs whose caption starts with "Tab " or "Internal" are
                        ' removed.
                        If CommonM.TabPage.Text.StartsWith("Tab ") Or CommonM.TabPage.Text.StartsWith("Internal") Then SSTab1.TabPages.Remove(CommonM.TabPage)
                    Next
                End If
                j = 0
                k = 0
                'load  cbo options
                For Each CommonM.CBO In cboColCFCust
                    CommonM.CBO.Items.Clear()
                    ' The leading blank makes the combo index equal the column number, so with
                    ' ColsAZMax = 26, item 3 is ColNames(3) and item 0 means no column.
                    CommonM.CBO.Items.Add("")
                    For i = 1 To ColsAZMax
                        CommonM.CBO.Items.Add(ColNames(i))
                    Next
                    CommonM.CBO.SelectedIndex = 0
                Next

                For Each CommonM.CBO In cboColCFItem
                    CommonM.CBO.Items.Clear()
                    CommonM.CBO.Items.Add("")
                    For i = 1 To ColsAZMax
                        CommonM.CBO.Items.Add(ColNames(i))
                    Next
                    CommonM.CBO.SelectedIndex = 0
                Next

                ' The lookup lists are rebuilt only when thisPV is 5 or more; otherwise they are
                ' left as they are.
                If Not (thisPV < 5) Then
                    cboCFCustomerLookUp.Items.Clear()
                    cboCFCustomerLookUp.Items.Add("")
                    ' cf4Cndx is the count of entries in the zero-based CustFld4CustAR; when it is
                    ' 0 the list holds only the blank.
                    For i = 0 To cf4Cndx - 1
                        cboCFCustomerLookUp.Items.Add(CustFld4CustAR(i))
                    Next

                    cboCFItemLookUp.Items.Clear()
                    cboCFItemLookUp.Items.Add("")
                    For i = 0 To cf4Indx - 1
                        cboCFItemLookUp.Items.Add(CustFld4ItemsAR(i))
                    Next

                End If

                ' FillControls runs before ReadIni, so the field lists are populated when the
                ' saved settings are read in.
                Call FillControls(sCboStr)

                Call CommonM.ReadIni(Me, True, True, Nothing, False) 'read the old ini
                ' The flag is set only after ReadIni returns, so an exception anywhere above
                ' leaves it False and the next load repeats the whole setup.
                iniRead = True
                'do after readini
                Call CommonM.SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")
                If DoingQBOE Then
                    lblMsg.Text = "Custom Fields not supported by QuickBooks Online"
                End If
            End If

            ' Stays False when the catch runs, since only this line sets True.
            Logical_Form_Load = True

        Catch ex As Exception
            Reason = "frm Custom Flds Logical Form Load Err=" & Err.Number & " " & ex.Message & If(ex.InnerException IsNot Nothing, " " & ex.InnerException.Message, "")
            If MyTesting Then Stop
            Call ErrorMsgProcessing.DoErrorsNoReturn(Reason, "CRITICAL" & vbTab & CommonM.InCntWorkingOn & vbTab & CommonM.TheName & vbTab & Reason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
        ' Logged on both success and failure, with Reason empty on success.
        Call fnDebug("frm Custom Flds Logical Form Load Exit " & Logical_Form_Load & ", Reason=" & Reason, 5, False, True, True, False)

    End Function
    'VBConversions Note: VB issue event Load can fire more than once.
    Private Sub frmCustomFlds_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Static AlreadyBeenHere As Boolean

        SSTab1.SelectTab(0)

        If AlreadyBeenHere Then
            Call fnDebug("frmUp Form_Load Entered Been Here Before", 5, False, True, True, False)
        Else
            AlreadyBeenHere = True

            lblCopyRight.Text = My.Application.Info.Copyright
        End If
    End Sub

    Public Function CheckRequirements() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the customer and item field lists, then checks each customer column choice against
    ''' its paired field. Returns True only if no mismatch or exception occurs. Logical_Form_Load
    ''' ignores the result.
    ''' </summary>
    Public Function FillControls(Optional ByRef pOutReason As String = "") As Boolean
        Dim ok As Boolean
        Dim idx As Short

        pOutReason = ""
        Try
            For Each CommonM.CBO In cboCFCust
                CommonM.CBO.Items.Clear()
                CommonM.CBO.Items.Add("")  'first due is blank
                idx = cboCFCust.GetIndex(CommonM.CBO)
                For i As Int16 = 0 To cf4Cndx - 1
                    ' Only fields whose owner entry is "0" are listed.
                    If CustFld4CustOwnerAR(i) = "0" Then
                        CommonM.CBO.Items.Add(CustFld4CustAR(i))
                    End If
                Next
                ' Item lists get two OTHER entries and customer lists one, and only when
                ' bQBOthersNotSupported is False.
                If Not bQBOthersNotSupported Then
                    CommonM.CBO.Items.Add("OTHER")
                End If

            Next

            For Each CommonM.CBO In cboCFItem
                CommonM.CBO.Items.Clear()
                CommonM.CBO.Items.Add("")  'first due is blank
                idx = cboCFItem.GetIndex(CommonM.CBO)
                For i As Int16 = 0 To cf4Indx - 1
                    If CustFld4ItemsOwnerAR(i) = "0" Then
                        CommonM.CBO.Items.Add(CustFld4ItemsAR(i))
                    End If
                Next
                If Not bQBOthersNotSupported Then
                    CommonM.CBO.Items.Add("OTHER1")
                    CommonM.CBO.Items.Add("OTHER2")
                End If
            Next

            ' Validation is skipped entirely when optCFCustomerUpdate(0) is checked.
            If Not optCFCustomerUpdate(0).Checked Then  'customer cf' are not being set then validate
                For Each CommonM.CBO In cboColCFCust 'validate customer
                    idx = cboColCFCust.GetIndex(CommonM.CBO)
                    ' Column combo idx pairs with cboCFCust(idx), and both must be set or both
                    ' blank. For example, column "C" with a blank field shows a message. Exit
                    ' Function then returns False before the exit log at the end is written.
                    If CommonM.CBO.Text <> "" Then 'need a c=>p set if there is a cv=>ci
                        If cboCFCust(idx).Text = "" Then
                            CommonM.Msg = "Customer Custom Field setting col=" & CommonM.CBO.Text & " is blank (not set)"
                            MsgBox(CommonM.Msg)
                            Exit Function
                        End If
                    Else
                        If cboCFCust(idx).Text <> "" Then
                            CommonM.Msg = "Customer Custom Field setting for " & cboCFCust(idx).Text & " is blank (not set)"
                            MsgBox(CommonM.Msg)
                            Exit Function
                        End If
                    End If
                Next
            End If

            ok = True
        Catch ex As Exception
            ' Err.Number is read alongside the exception, and any inner exception message is
            ' appended so the logged reason carries both.
            pOutReason = "Fill Controls Err=" & Err.Number & " " & ex.Message & If(ex.InnerException IsNot Nothing, " " & ex.InnerException.Message, "")
            If MyTesting Then Stop
            Call ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CommonM.InCntWorkingOn & vbTab & CommonM.TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
        Call fnDebug("Fill Controls Exit " & ok & ", Reason=" & pOutReason, 5, False, True, True, False)
        Return ok
    End Function

    Private Sub lblCFItem_Click(ByRef Index As Short)
    End Sub


End Class
