' Holds the main form's handlers for saving settings, closing and quitting. The menu and button
' handlers each pass to one shared routine, so both ways of doing the same thing behave alike.
' Quitting and closing both ask for confirmation first, then close the Excel workbook held in WB
' and call CloseEnd. They differ in that closing also saves settings and keeps the workbook's
' changes, while quitting discards them. The shared fields iniChanged, retB and pvTrial link these
' routines to the rest of the form.
Option Strict Off
Option Explicit On

Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Storage.Basic
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Web
Imports DevDefined.OAuth.Consumer
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports System.Security.Cryptography.X509Certificates
Imports Intuit.Ipp.OAuth2PlatformClient
Imports Intuit.Ipp.Security
Imports ADODB
Imports Newtonsoft
Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

    Private SavingSettings As Boolean

    '---------------------------------------------------------------------------------------------------
    Private Sub cmdSaveSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveSettings.Click
        ' SavingSettings stops a second click from starting another save while one is still running.
        If SavingSettings Then Exit Sub
        SavingSettings = True
        cmdSaveSettings.Enabled = False
        ' Both save paths mark the settings as changed before calling SaveSettings, so each
        ' reaches it with the same flag.
        iniChanged = True
        'save settings  
        SaveSettings(Nothing, False, "")
        lblMsg.Text = "Settings Saved"
        cmdSaveSettings.Enabled = True
        SavingSettings = False
    End Sub

    '-------------------------------------------------------------------------------------------------- 
    Private Sub mnuQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuit.Click
        DoQuit()
    End Sub

    '---------------------------------------------------------------------------------------------------
    Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
        fnDebug("cmdQuit_Click Entered ", 5, False, True, True, False)
        DoQuit()
    End Sub

    '---------------------------------------------------------------------------------------------------
    Private Sub DoQuit()
        ' With errors ignored, a failure while closing the workbook or in CloseEnd is skipped and
        ' the next step still runs.
        On Error Resume Next

        'close excel
        If pvTrial And MyTesting = False Then MsgBox(iTrialDaysLeft & " days left in trial")


        ' Answering No leaves at once, before the workbook is touched or CloseEnd runs.
        retB = MsgBox("Are you sure your want to Quit?", MsgBoxStyle.YesNo)

        fnDebug("Do Quit Entered ", 5, False, True, True, False)
        If retB = vbNo Then
            Exit Sub
        End If
        ' After confirmation, the trial count is shown again, this time whatever MyTesting is.
        If pvTrial Then MsgBox(iTrialDaysLeft & " days left in trial")


        ' Passing False closes the workbook without saving its changes, unlike
        ' DoCloseSaveSettings, which passes True.
        WB.Close(False)
        CloseEnd()

    End Sub

    '-------------------------------------------------------------------------------------------------- 
    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        DoCloseSaveSettings()
    End Sub

    '---------------------------------------------------------------------------------------------------
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        fnDebug("cmdClose_Click Entered ", 5, False, True, True, False)
        DoCloseSaveSettings()
    End Sub


    '---------------------------------------------------------------------------------------------------
    Private Sub DoCloseSaveSettings()
        On Error Resume Next


        ' Nothing is saved or closed until the user confirms.
        retB = MsgBox("Are you sure your want to save settings and close?", MsgBoxStyle.YesNo)
        If retB = vbNo Then Exit Sub

        fnDebug("doCloseSaveSettings Entered ", 5, False, True, True, False)

        iniChanged = True
        SaveSettings(Nothing, False, "")
        If pvTrial Then MsgBox(iTrialDaysLeft & " days left in trial")
        'close excel
        WB.Close(True)
        CloseEnd()
        ' Unlike DoQuit, this path also closes the form itself after CloseEnd.
        Me.Close()
    End Sub
End Class
