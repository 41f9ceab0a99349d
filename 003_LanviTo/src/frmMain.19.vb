' Runs the main form's startup sequence: it lays out controls, reads profiles and ini settings,
' checks licensing, calls QBInit, fills the customer and item combo boxes, and then decides
' whether the form is usable and whether to run a command-line import. ReadIni runs twice, once
' before licensing and once after QBInit and the other forms load. Steps communicate through
' shared fields such as thisPV, pvTrial, DoingQBOE, QBCountry, ProfileName and DisableCtls, each
' set by one step and read by the later ones. Errors jump to the single handler at L2, except
' around splash-label updates and one file close, where they are ignored. A command-line import
' closes the program through CloseEnd once the file is processed.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.Compatibility
Imports Interop.QBFC16

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Logical_Form_Load"
    ''' <summary>
    ''' Startup body for the main form; pOutReason is passed ByRef to GetDoneArray,
    ''' GetDBNameFromConnStr and DoTheFile, so the reason text they set is available to the caller.
    ''' </summary>
    Private Sub Logical_Form_Load(Optional ByRef pOutReason As String = "")
        Dim i As Integer
        Dim QA As Integer
        Dim CA As Integer
        Dim retS As String
        Dim sWork As String
        Dim sE0 As String
        Dim s3 As String
        Dim nIP As Integer

        Dim iCheck As Short
        Dim S As String
        Dim Y As String
        Dim s5 As String
        Dim s6 As String
        Dim ACCDir As String
        Dim InputPath As String
        Dim sFirstName As String
        Dim sLastName As String
        Dim UpdateVerCurrent As String
        Dim UpdateVer As String

        ' Every failure after this point goes to L2, which reports it and ends the load at that
        ' statement.
        On Error GoTo L2
        lblWorkingFolder.Text = "Working Folder (Double Click to explore)=" & ProdPath
        If MyTesting Then
            mnuEditInternal.Visible = True : mnuEditInternal.Enabled = True
        End If
#If Not LorveTorUpdateMgrBuild Then
        ' ist, ctls and iss are used later in this sub, so the sub compiles only when this
        ' conditional symbol is not set.
        Dim ist As Short

        Dim ctls As String()
        Dim iss As Scripting.TextStream
#End If
        '<<VER0
        fnDebug("Form_Load Entered " & RegisteredOwner & "/" & RegisteredOrg & " " & osProductName & " ver " & OSCurrentVersion)
        '>>VER0
        fnDebug("From_Load Command=" & MyCommand)
        lblMsg.Text = My.Application.Info.Copyright
        If MyTesting Then
            mnuCustomFields.Enabled = True
        End If
        ' Both file lists start in the working folder; an Import= command can later point filInput
        ' somewhere else.
        filProfiles.Path = ProdPath
        filInput.Path = ProdPath
        ' Snapshots every checkbox state by position into ChksARs; the array has 10 spare slots
        ' beyond chks.Count, and CA tracks the position because For Each gives no index.
        QA = chks.Count
        ReDim ChksARs(QA + 10)
        CA = 0
        For Each CHK In chks
            ChksARs(CA) = chks.Item(CA).CheckState
            CA += 1
        Next
        SSTab1.SelectedIndex = 0
        ' Places cboCustomer(1) exactly over cboCustomer(0), so both share one position and size
        ' on the tab.
        cboCustomer(1).Left = cboCustomer(0).Left
        cboCustomer(1).Width = cboCustomer(0).Width
        cboCustomer(1).Top = cboCustomer(0).Top

        ' Splash-label updates are only cosmetic, so errors there are ignored and the L2 handler
        ' is restored right after.
        On Error Resume Next

        FormSplash.lblMsg.Text = "Initializing"
        FormSplash.lblWorkingFolder.Text = "Working Folder - Double Click to Explore " & ProdPath
        FormSplash.lblMsg.Refresh()
        On Error GoTo L2
        fnDebug(FormSplash.lblMsg.Text)
        lblCopyRight.Text = My.Application.Info.Copyright
        Me.Text = Me.Text & " Bld " & AppVer
        dtpTrnsDate.Value = Today
        cboQBCountry.Items.Clear()
        ' The blank first entry lets the country be left unselected.
        cboQBCountry.Items.Add("")
        cboQBCountry.Items.Add("AU")
        cboQBCountry.Items.Add("CA")
        cboQBCountry.Items.Add("NZ")
        cboQBCountry.Items.Add("SN")
        cboQBCountry.Items.Add("UK")
        cboQBCountry.Items.Add("US")

        ' Builds the list of control names, some with * wildcards, that DoProfiles and ReadIni
        ' receive; the array starts with 27 slots, and ReDim Preserve cuts it down to upper bound
        ' i once the entries are written.
        ReDim ctls(26)
        i = 0
        ctls(i) = "chkBypass*" : i += 1
        ctls(i) = "cboQBCountry" : i += 1
        ctls(i) = "optQBSDK*" : i += 1
        ctls(i) = "???Profile*" : i += 1
        ctls(i) = "cboCountry" : i += 1
        ctls(i) = "cboQBCountry" : i += 1
        ctls(i) = "chkOnlineEdition" : i += 1
        ctls(i) = "cboCompanyCurr"
        i += 1
        ctls(i) = "txtQBFFn"
        i += 1
        ctls(i) = "OptStop*"
        i += 1
        ReDim Preserve ctls(i)

        ' QBCountry is read here and read again after ReadIni, because the ini can change
        ' cboQBCountry.
        QBCountry = Me.cboQBCountry.Text
        DoNewProfile = True
        If DoNewProfile = True Then
            If DoCommandArgs() = False Then
                i = i
            End If
            ' DoCommandArgs runs before DoProfiles, and both run before the ini read below.
            If DoProfiles(ctls) = False Then
                i = i
            End If
        End If
        On Error Resume Next
        FormSplash.lblMsg.Text = "Getting ini controls"
        FormSplash.lblMsg.Refresh()
        On Error GoTo L2
        fnDebug(FormSplash.lblMsg.Text)

        lstOptSettingsInvoice.SetItemChecked(24, True)

        ' This first ini read receives the ctls list; the second read after QBInit does not.
        ReadIni(Me, False, True, ctls)
        fnDebug("Form Main - Logical After INI 1 ")

        QBCountry = Me.cboQBCountry.Text
        If MyTesting Then
        End If
        ' DoingQBOE follows the online-edition checkbox as just loaded, and
        ' OriginalchkOnlineEdition keeps that starting value even if a prompt below changes
        ' DoingQBOE.
        DoingQBOE = chkOnlineEdition.Checked
        OriginalchkOnlineEdition = DoingQBOE ' the edition this run started in
        ' The first six characters of the product title are compared case-insensitively to a fixed
        ' prefix, and the prefix is added only when missing; for the online edition "OE" is
        ' appended with no space, for example a title ending "Importer" becomes "...ImporterOE".
        If UCase(VB.Left(ProductTitle, 6)) <> "LORVETOR" Then
            cAppName = "LorveTor's " & ProductTitle
        Else
            cAppName = ProductTitle
        End If
        If DoingQBOE = True Then
            cAppName = cAppName & "OE"
        End If
        ' Multi-company setup is only done from edition level 9 up.
        If thisPV >= 9 Then
            DoMultiCompanySetup()
        End If
        If LoadOtherFormsB4QB() = False Then
            i = i
        End If
        ' For a desktop US setup that has never been asked, a missing Intuit folder under
        ' ProgramFiles suggests an online install, so the user is asked; Yes switches to online
        ' and saves the settings at once, and the asked flag is set whatever the answer.
        If DoingQBOE = False And QBCountry = "US" Then
            If frmSpecial.chkInuitAsked.Checked = False Then
                ACCDir = ProgramFiles & "Intuit"
                If My.Computer.FileSystem.DirectoryExists(ACCDir) = False Then
                    Msg = "Is this for QuickBooks Online Edition?" & vbCrLf & vbCrLf & "The normal Intuit folder was not found" & vbCrLf & vbCrLf & ACCDir & vbCrLf & vbCrLf & "This message will not appear anymore after you do a same settings " & vbCrLf
                    fnDebug("Main Load - " & Msg)
                    retB = MsgBox(Msg, vbYesNo)
                    If retB = vbYes Then
                        chkOnlineEdition.Checked = True
                        DoingQBOE = True
                        iniChanged = True
                        SaveSettings(Nothing, False, "")
                    End If
                    frmSpecial.chkInuitAsked.Checked = True
                End If
            End If
        End If

        sE0 = ""
        ' When the licence check fails, the title shows the failure, the tab control is disabled,
        ' and all of the load below is skipped down to the final SetCtls.
        If SetUpAndDOAntiPiracy(sE0) = False Then
            i = i
            Me.Text = "LanviTo Invalid / Expired Trial - Please register from the Help, Register Menu"
            SSTab1.Enabled = False
        Else
            If MyTesting = False Then
                If thisPV <= 1 Or pvTrial = True Then
                Else
                    If thisPV < 5 Then
                    End If
                End If
                ' Outside testing, tabs whose lowercased text starts with "tab ", "internal" or
                ' "tabpage", or contains "not used", are removed; for example "Internal Debug" and
                ' "Items (not used)" go while "Customers" stays. The loop walks a copy of the
                ' collection so the removals do not disturb the enumeration.
                For Each TabPage In New ArrayList(SSTab1.TabPages)
                    ACCDir = TabPage.Text.ToLower
                    TabPage.AutoScroll = True
                    If Not (ACCDir.StartsWith("tab ") = False AndAlso VB.Left(ACCDir, 8) <> "internal" AndAlso ACCDir.StartsWith("tabpage") = False) OrElse ACCDir.Contains("not used") = True Then
                        SSTab1.TabPages.Remove(TabPage)
                    End If
                Next
            End If

            ' Repeats the folder check only while the asked flag is still clear; a Yes here
            ' changes the checkbox and DoingQBOE but does not call SaveSettings.
            If DoingQBOE = False And cboQBCountry.Text = "US" And frmSpecial.chkInuitAsked.Checked = False Then
                ACCDir = ProgramFiles & "Intuit"
                If My.Computer.FileSystem.DirectoryExists(ACCDir) = False Then
                    Msg = "Is this for QuickBooks Online Edition?" & vbCrLf & vbCrLf & "The normal Intuit folder was not found" & vbCrLf & vbCrLf & ACCDir
                    fnDebug("Main Load - " & Msg)
                    retB = MsgBox(Msg, vbYesNo)
                    If retB = vbYes Then
                        chkOnlineEdition.Checked = True
                        DoingQBOE = True
                    End If
                End If
            End If

            QBReportHouseKeeper()

            fnDebug("Load - Operating Country=" & QBCountry)
            ' With just one company currency available, it is selected automatically.
            If Me.cboCompanyCurr.Items.Count = 1 Then
                cboCompanyCurr.SelectedIndex = 0
            End If
            ' A blank version text gets a default before it is passed to
            ' SetIE8KeyforWebBrowserControl.
            If FormSettingsBase.txtQBOIEVer.Text = "" Then
                FormSettingsBase.txtQBOIEVer.Text = "11000"
            End If

            SetIE8KeyforWebBrowserControl("", FormSettingsBase.txtQBOIEVer.Text, "")
            ' The bypass checkboxes are copied into plain variables so later code can read them
            ' without the settings form.
            chkBypassItemQueryLogical = FormSettingsBase.chkBypassItemQuery.Checked
            chkBypassCustomerQueryLogical = FormSettingsBase.chkBypassCustomerQuery.Checked
            chkBypassVendorQueryLogical = FormSettingsBase.chkBypassVendorQuery.Checked

            sWork = ""
            ' Unattended mode needs an existing QB file path; if the file is missing, a critical
            ' message is shown, the mode is switched off and sWork is cleared.
            If FormSettingsBase.chkUnattendedModeEnable.Checked Then
                sWork = FormSettingsBase.txtQBFFn.Text
                If My.Computer.FileSystem.FileExists(sWork) = False Then
                    Msg = "QB file not found - unattended mode disabled " & sWork
                    ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, False)
                    FormSettingsBase.chkUnattendedModeEnable.Checked = False
                    sWork = ""
                End If
            End If
            OpenErrLog("APPEND", True, True, "")


            ' The column cap depends on the edition level: 7 and up use the size of ColNames, 5
            ' and 6 get 104, 1 gets 26, and any other level keeps the current ColsAZMax (for
            ' example thisPV = 3).
            If thisPV >= 7 Then
                ColsAZMax = UBound(ColNames)
            Else
                If thisPV >= 5 Then
                    ColsAZMax = 104
                Else
                    If thisPV = 1 Then
                        ColsAZMax = 26
                    End If
                End If
            End If

            ' ** added to clear out col's 0,1 for cbo cols
            ClearCBOCols()
            ' *** Populates the combo boxes associatedun compleded 4th customer fields with the ame that the user defines
            ' *** as Custom Field Names on the Customers Custom Field Tabs.
            CBOCFPopulate()
            ' Retention days come from settings through Val, so a non-numeric or empty box gives
            ' 0; debug and error logs are only pruned outside testing.
            If MyTesting = False Then
                DeleteOldFiles(ProdPath, "Debug*.log", Val(FormSettingsBase.txtDeleteDaysDebugErr.Text), "_")
                DeleteOldFiles(ProdPath, "Err*.log", Val(FormSettingsBase.txtDeleteDaysErrLog.Text), "_")
            End If
            ' Backup files have a fixed 370-day retention and spreadsheet temp files ("~*.*") a
            ' 1-day retention, whatever the settings say.
            DeleteOldFiles(LorveTorProdExePath, "*.bak", 370, "_", "")
            DeleteOldFiles(ProdPath, "*.bak", 370, "_", "")
            DeleteOldFiles(ProdPath, "~*.*", 1, "_") ' this is for excel
            DeleteOldFiles(DataPath, ExternalOutputFn, Val(FormSettingsBase.txtDeleteDays.Text), "_", "")
            ' IPP request, response and trace logs are only pruned when an IPP log folder is set,
            ' and they use the debug retention setting.
            If IPPLogPath <> "" Then
                DeleteOldFiles(IPPLogPath, "Request*.txt", Val(FormSettingsBase.txtDeleteDaysDebugErr.Text), "_", "")
                DeleteOldFiles(IPPLogPath, "Response*.txt", Val(FormSettingsBase.txtDeleteDaysDebugErr.Text), "_", "")
                DeleteOldFiles(IPPLogPath, "SDKTrace*.log", Val(FormSettingsBase.txtDeleteDaysDebugErr.Text), "_", "")

            End If

            If thisPV >= 7 Then
                ' From edition 7 up the done array is loaded, and its reason text goes back
                ' through pOutReason.
                If DoneControl.GetDoneArray(100, pOutReason) = False Then
                    i = i
                End If
            End If
            ' *** Check for command arguments for the program, if it is automation mode then run it based
            ' *** on the options selected within command arguments
            If DoNewProfile = False Then
                DoCommandArgs()
                fnDebug("Load Check profiles Cnt=" & filProfiles.Items.Count)
                DoProfiles(ctls)
            End If

            i = i
            ' The combo fills below use cf4Cndx, CustFld4CustAR, ItemXndx and the ItemX arrays as
            ' they stand after QBInit.
            QBInit()

            ' ** this procedure fills the customer combo boxes for the customers 4th cust field's
            ' ** created.
            Me.cboCFCustomerExternalSelect.Items.Clear()
            Me.cboCFCustomerExternalSelect.Items.Add("")
            ' ist counts the cboCFCust combos so that customer field names go to
            ' cboCFCustomerExternalSelect only on the first pass. Each combo in cboCFCust itself
            ' receives just the blank entry and "--Other--".
            ist = 0
            For Each CBO In cboCFCust
                CBO.Items.Add("")
                For i = 0 To cf4Cndx - 1
                    If ist = 0 Then
                        fnDebug("Main Logical - Adding " & CustFld4CustAR(i) & " to cboCFCustomerExternalSelect ")
                        cboCFCustomerExternalSelect.Items.Add(CustFld4CustAR(i))
                    End If
                Next
                CBO.Items.Add("--Other--")
                ist = ist + 1
            Next
            ' Each item custom-field combo ends up with a blank entry and the two fixed
            ' "--Other1--" and "--Other2--" choices.
            For Each CBO In cboCFItem
                CBO.Items.Add("")
                For i = 0 To cf4Indx - 1
                Next
                CBO.Items.Add("--Other1--")
                CBO.Items.Add("--Other2--")
            Next

            ' The six named item combos are emptied and given a blank first entry, so the item
            ' names added below always follow a blank choice.
            cboItemBase.Items.Clear()
            cboItemBase.Items.Add("")
            cboItemLease.Items.Clear()
            cboItemLease.Items.Add("")
            cboItemSup.Items.Clear()
            cboItemSup.Items.Add("")
            cboItemServ.Items.Clear()
            cboItemServ.Items.Add("")
            cboItemWar.Items.Clear()
            cboItemWar.Items.Add("")
            cboItemOther.Items.Clear()
            cboItemOther.Items.Add("")

            For i = 0 To ItemXndx - 1
                ' The online edition accepts every item; the desktop edition accepts only service,
                ' other-charge, non-inventory and inventory items. Names that are empty are
                ' skipped, and each accepted name goes to every combo in cboItemsListOf and to the
                ' six named combos.
                If DoingQBOE = True OrElse ItemXTypeCodeAR(i) = ENORItemRet.orirItemServiceRet OrElse ItemXTypeCodeAR(i) = ENORItemRet.orirItemOtherChargeRet OrElse ItemXTypeCodeAR(i) = ENORItemRet.orirItemNonInventoryRet OrElse ItemXTypeCodeAR(i) = ENORItemRet.orirItemInventoryRet Then
                    If ItemXFNAR(i) <> "" Then
                        For Each CBO In cboItemsListOf
                            CBO.Items.Add(ItemXFNAR(i))
                        Next
                        Me.cboItemBase.Items.Add(ItemXFNAR(i))
                        Me.cboItemLease.Items.Add(ItemXFNAR(i))
                        Me.cboItemSup.Items.Add(ItemXFNAR(i))
                        Me.cboItemServ.Items.Add(ItemXFNAR(i))
                        Me.cboItemWar.Items.Add(ItemXFNAR(i))
                        Me.cboItemOther.Items.Add(ItemXFNAR(i))
                    End If
                End If
            Next

            LoadOtherFormsAfterQB()
            On Error Resume Next
            FormSplash.lblMsg.Text = "Getting Config Settings"
            FormSplash.lblMsg.Refresh()
            On Error GoTo L2
            fnDebug(FormSplash.lblMsg.Text)
            ' ** must do it again here because of the mirroring and or shadowing field updates on the 2nd Cust Tabs
            fnDebug("Form Main - Logical Load 222 ")
            ReadIni(Me, True, True)
            ' The Excel-interface checkbox is saved in B before DoSetDBNames and restored after
            ' it, so that call cannot leave the checkbox changed.
            B = chkDBUseExcelInterface.Checked : DoSetDBNames() : chkDBUseExcelInterface.Checked = B ' the table names of the saved database choice
            fnDebug("Form Main - Logical Load 222 BBB ")
            ' An empty link-by choice defaults to "Serial No.".
            If cboCustomerLinkBy.Text = "" Then
                cboCustomerLinkBy.SelectedText = "Serial No."
                cboCustomerLinkBy.Text = "Serial No."
            End If
            On Error Resume Next
            FormSplash.lblMsg.Text = "Completed Getting Config Settings"
            FormSplash.lblMsg.Refresh()
            On Error GoTo L2
            fnDebug(FormSplash.lblMsg.Text)

            ' The group caption shows the database name taken from the connection string, or says
            ' it is not set when the name comes back empty.
            s6 = GetDBNameFromConnStr(pOutReason)
            If s6 = "" Then
                Me.grpGeneralMain.Text = "Database not set"
            Else
                Me.grpGeneralMain.Text = "Database=" & s6
            End If

            ' The checkbox snapshot is taken again so that ChksARs matches the settings after the
            ' second ini read.
            QA = chks.Count
            ReDim ChksARs(chks.Count + 10)
            iCheck = 0
            For Each CHK In chks
                ChksARs(iCheck) = chks.Item(iCheck).CheckState
                iCheck += 1
            Next
            ' Unless the user chose to keep dates, the transaction and service dates reset to
            ' today on each start.
            If chkKeepDate.Checked = False Then
                dtpTrnsDate.Value = Today
                dtpService.Value = Today
            End If
            s3 = s3

            If filInput.Items.Count = 1 Then
                filInput.SelectedIndex = 0
            End If

            SSTab1.SelectedIndex = 0
            lblPath.Text = filInput.Path
            ' The path label always ends in a backslash, so file names can be appended directly.
            If VB.Right(lblPath.Text, 1) <> "\" Then
                lblPath.Text = lblPath.Text & "\"
            End If
            s5 = ""
            If pvTrial = True Then
                s5 = "Trial"
            End If
            ' Editions 1 and 2 show their limits in the title; for example trial maxima of 50 and
            ' 100 give "Trial  limited to transactions=50, Rows=100". CShort raises an error above
            ' 32767, which sends control to L2.
            If thisPV = 1 Or thisPV = 2 Then
                s5 = s5 & "  limited to transactions=" & CShort(pvTrialMaxAR(0)) & ", Rows=" & CShort(pvTrialMaxAR(1))
            End If
            ' thisPV indexes pvLevelsAR for the edition name, and a negative level shows INVALID
            ' instead.
            If thisPV >= 0 Then
                Me.Text = Me.Text & " " & pvLevelsAR(thisPV) & " " & s5
            Else
                Me.Text = Me.Text & "  *** INVALID  *** " & s5
            End If


            If ProfileName <> "" Then
                Me.Text = Me.Text & " Profile=" & ProfileName
                Me.lblMsg.Text = Me.lblMsg.Text & " Profile=" & ProfileName
            End If

            ' Below edition 7 a profile name causes a warning and ProfileName is cleared, but the
            ' caption and message set just above already contain it.
            If ProfileName <> "" Then
                If thisPV < 7 Then
                    Msg = "Profiles require the Gold or Better Edition. You are running with the " & pvLevelsAR(thisPV) & " edition of the LanviTo"
                    ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "", MsgBoxStyle.OkCancel, 7, True, False, True, False)
                    ProfileName = ""
                End If
            End If

            ' The employee collection and name array are cleared whether or not employees are
            ' queried.
            CollectionClear(EmployeeCollection)
            ReDim EmployeeNameAR(0)
            If FormSettingsBase.chkBypassEmployeeQuery.Checked = False Then
                Dim DoEmployees As Boolean = False
                If DoEmployees Then
                    FormSplash.lblMsg.Text = "Getting Employees from " & AccntAP
                    FormSplash.lblMsg.Refresh()
                    If EmployeeQuerySub("", "", "", "", EmployeeNameAR, , EmployeeCollection) = False Then
                        i = i
                    Else
                        ReDim EmployeeLastFirstAR(EmployeeCollection.Count - 1)
                        ' **** this could be rowcount -1 but could have a blank row in there
                        i = 0
                        ' Builds "Last, First" display names in the same order as
                        ' EmployeeCollection.
                        For Each EmployeeRet In EmployeeCollection
                            sFirstName = EmployeeRet.FirstName.GetValue
                            sLastName = EmployeeRet.LastName.GetValue
                            S = ""
                            EmployeeLastFirstAR(i) = sLastName & ", " & sFirstName
                            i = i + 1
                        Next
                    End If
                    FormSplash.lblMsg.Text = "Getting Employees from " & AccntAP & " complete Count=" & EmployeeCollection.Count
                    FormSplash.lblMsg.Refresh()

                End If
            End If

            i = i
            SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")


            fnDebug("form main Logical load - After Settting PV Enables ")
            pth = filInput.Path
            If VB.Right(pth, 1) <> "\" Then
                pth = pth & "\"
            End If
            filInput.Pattern = txtPattern.Text
            filInput.Refresh()
            If filInput.Items.Count > 0 Then
                filInput.SetSelected(0, True)
            End If
            ' MainCaptionB4Company holds the caption up to " for " without the company name, and
            ' the company name is appended after it.
            MainCaptionB4Company = Me.Text & " for "
            Me.Text = Me.Text & " for " & QBCompanyName
            ' An Import= command is only acted on once QB is open. For example
            ' "Import=C:\In\*.csv" splits into "C:", "In" and "*.csv"; the last part becomes the
            ' pattern, and blanking it before Join leaves "C:\In\" as the folder. The QA < 0
            ' branch uses the whole text when Split returns no parts.
            If Len(MyCommand) > 0 And QBOpened = True Then
                Me.lblMsg.Text = Me.lblMsg.Text & ", Cmd=" & MyCommand
                If UCase(VB.Left(MyCommand, Len("Import="))) = UCase("Import=") Then
                    S = Trim(VB.Mid(MyCommand, Len("Import=") + 1))
                    sAR = Split(S, "\")
                    QA = UBound(sAR)
                    If QA < 0 Then
                        sE0 = S
                    Else
                        sE0 = sAR(QA)
                        sAR(QA) = ""
                        InputPath = Join(sAR, "\")
                        filInput.Path = InputPath
                    End If
                    filInput.Pattern = sE0
                    filInput.Refresh()
                    fnDebug("Load Doing Files " & filInput.Path & "\" & sE0)
                    Fn = ""
                    ' The matching files are selected here and imported with the other command
                    ' line imports below, once the load is complete.
                    If thisPV >= 7 Then filInput.SelectionMode = SelectionMode.MultiExtended
                    ' Every file that matches the pattern is selected, and multi-selection is
                    ' switched on first only from edition 7 up.
                    For QA = 0 To filInput.Items.Count - 1
                        filInput.SetSelected(QA, True)
                    Next
                End If
            End If

            Me.lblMsg.Text = "Ready, Bld " & AppVer
            ' A mismatch between the QB country and the OS country replaces the "Ready" text with
            ' a warning.
            If QBCountry <> OSCountry Then
                Me.lblMsg.Text = "Warning - QB Country " & QBCountry & " is not the same as the OS Country " & OSCountry
            End If

            Me.SSTab1.Enabled = True
            SetCtls(True)
            ' Licence-state checks apply only to non-trial runs; outside testing, a missing
            ' activation file marks the controls for disabling, writes a critical log entry and
            ' shows a message.
            If pvTrial = False Then
                TheFFN = CTLPath & ActRegFn

                If MyTesting Then
                Else
                    If My.Computer.FileSystem.FileExists(TheFFN) = False Then
                        DisableCtls = True
                        Msg = "Licensing requires re-activation from our Help, Activate menu in order to function. This program will not function until activated. "
                        Me.lblMsg.Text = Msg & Me.lblMsg.Text
                        WriteLog("CRITICAL" & vbTab & Me.lblMsg.Text)
                        MsgBox(Msg)
                    End If
                End If
                ' The FTP button enables, the cmdGo enable and the update check are all inside
                ' this block, so they run only when both a product message and an end date are
                ' set. Here the inner test reduces to whether today is on or before the grace end:
                ' within grace only a nonzero ProductStatus disables, and past grace it always
                ' disables.
                If ProductMsgDate <> "" And ProductEndDate > DateTime.MinValue Then
                    Me.lblMsg.Text = ProductMsgDate & " " & Me.lblMsg.Text
                    If ProductMsgDate = "" Or ProductEndDate <= DateTime.MinValue Or Today <= ProductEndGraceDateEnd Then
                        If ProductStatus = 0 Then
                        Else
                            DisableCtls = True
                            WriteLog("CRITICAL" & vbTab & ProductMsgDate)
                            MsgBox(ProductMsgDate)
                        End If
                    Else
                        DisableCtls = True
                        WriteLog("CRITICAL" & vbTab & ProductMsgDate)
                        MsgBox(ProductMsgDate)
                    End If
                    ' The FTP buttons are enabled only when the URL, user and password are all
                    ' filled in.
                    If FormFTPSettings.txtFTPURL.Text <> "" And FormFTPSettings.txtFTPUser.Text <> "" And FormFTPSettings.txtFTPPw.Text <> "" Then
                        cmdFTPDownloadAndImport.Enabled = True
                        cmdFTPDownloadOnly.Enabled = True
                    End If

                    If filInput.SelectedIndex > -1 Then
                        cmdGo.Enabled = True
                    End If

                    If FormSettingsBase.chkDontCheckUpdates.Checked = False Then
                        If FormProductUpdate.ProductUpdateCheckIfThereIsUpdate(Y) = True Then
                            retS = FormProductUpdate.ProductUpdateGetVer("", UpdateVerCurrent, UpdateVer, False)
                            Me.lblCopyRight.Text = Me.lblCopyRight.Text & " There is an update available - Bld " & UpdateVer & " Double click here to download update "
                            Me.lblCopyRight.ForeColor = Color.Red
                        End If
                    End If
                End If
            End If

            ' An expired trial (no days left) also disables the controls; once disabled, the run
            ' is treated as a trial from here on, which affects the start-row hint below.
            DisableCtls = DisableCtls Or (pvTrial = True And iTrialDaysLeft <= 0)
            If DisableCtls = True Then
                fnDebug("Main Disabling controls ")
                Me.SSTab1.Enabled = False
                cmdGo.Enabled = False
                filInput.Enabled = False
                Me.mnuEdit.Enabled = False
                Me.mnuFile.Enabled = False
                mnuFolderMonitorStart.Enabled = False
                mnuFolderMonitorStop.Enabled = False
                cmdFTPDownloadAndImport.Enabled = False
                cmdFTPDownloadOnly.Enabled = False

                pvTrial = True
            End If

            MarkDoneInActiveBol = FormSettingsBase.chkMarkDoneInActive.Checked
            fnDebug("form main Logical load - main complete being set, checking commands ")
            ' MainComplete is set only after all settings, licensing and enables are done, just
            ' before any command-line import runs.
            MainComplete = True


            On Error Resume Next
            frmSplash.Close()
            On Error GoTo L2

            ' Line feeds are removed from the part-number separator, so it stays on a single line.
            FormSettings.txtPartNoSep.Text = VB.Replace(FormSettings.txtPartNoSep.Text, vbLf, "")

            ' ** we add the below to know we got that far.
            sWork = CStr(Now())
            sE0 = CTLPath & "LanviToLastStarted.ctl"
            iss = SysFileObj.CreateTextFile(sE0, True, False)
            iss.Write(sWork)
            On Error Resume Next
            iss.Close()
            Ern = Err.Number
            On Error GoTo L2

            If Len(MyCommand) > 0 Then
                ' A command with no "/" imports FileToImport, or the files Import= selected. One with a "/" is parsed
                ' again only for edition 5 and up. Below edition 5 it is ignored.
                nIP = InStr(MyCommand, "/")
                ' For example "Import=C:\In\*.csv" contains no "/", so the files chosen above are
                ' imported and the program closes. A command containing "/" reaches
                ' DoCommandArgs(True) from edition 5 up, and the program closes only if that call
                ' sets FileToImport.
                If nIP = 0 And (FileToImport <> "" Or UCase(VB.Left(MyCommand, Len("Import="))) = UCase("Import=")) Then
                    If FileToImport <> "" Then SelectFileToImport()
                    If DoTheFile(pOutReason) = False Then
                        i = i
                    End If
                    fnDebug("Auto Close (FLFG)" & MyCommand)
                    ' * we already import the file so we can close the program then invoke it
                    ' * to do the update.
                    CloseEnd()
                ElseIf thisPV >= 5 Then
                    If DoCommandArgs(True) = True Then
                        If FileToImport <> "" Then
                            SelectFileToImport()
                            If DoTheFile(pOutReason) = False Then
                                i = i
                            End If
                            fnDebug("Auto Close (FLFG2)" & MyCommand)
                            ' * we already import the file so we can close the program then invoke it
                            ' * to do the update.
                            CloseEnd()
                        End If
                    End If
                End If
            End If

            ' PPWasJustCreated leads to a message telling the user the working folder has moved.
            If PPWasJustCreated Then
                Me.lblMsg.Text = "Program is now using the below folder instead of Program Files OR Program Data (Vista/2008)" & vbCrLf & ProdPath
            End If

            ' A trial run with no start row gets row 1 and a bold red hint pointing the user to
            ' the help material.
            If pvTrial = True And Me.txtRowStart.Text = "" Then
                Me.txtRowStart.Text = "1"
                Me.lblMsg.Font = VB6.FontChangeBold(lblMsg.Font, True)
                Me.lblMsg.ForeColor = Color.Red
                Me.lblMsg.Text = "Please see our Operations.pdf, Quick Servview from our Help Menu and use our Load Samples Menu as a starting point"
            End If

            ' *** ignore models
            If thisPV >= 7 Then
                ' From edition 7 up, two model names are ignored, and IgnoreModelsNdx holds their
                ' count of 2.
                ReDim IgnoreModelsAR(1)
                IgnoreModelsNdx = 2
                IgnoreModelsAR(0) = "DEVICE HOSTING"
                IgnoreModelsAR(1) = "---IGNORE---"
                filInput.SelectionMode = SelectionMode.MultiExtended
            End If

            ' Online-edition housekeeping runs last, after any command-line handling that did not
            ' close the program.
            If DoingQBOE = True Then
                QBOHouseKeeping()
            End If
        End If
        ' Runs on both paths, after a failed licence check as well as after a full load.
        SetCtls(True)

        fnDebug("Main Completed " & pvTrial & thisPV)


        Exit Sub
L2:
        ' Error number and description are recorded in the shared Ern and Erd, and the report
        ' includes WhereAT and the stack trace.
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Load Err=" & Ern & " " & Erd & " " & WhereAT & " stack trace=" & Err.GetException.StackTrace

        If MyTesting Then
            ' In testing, execution stops in the debugger and Resume retries the failing
            ' statement.
            Stop : Resume
        End If
        ' Outside testing the error is reported with a YES/NO prompt, and the load ends here
        ' without resuming.
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Sub
#End Region ' Logical_Form_Load
End Class
