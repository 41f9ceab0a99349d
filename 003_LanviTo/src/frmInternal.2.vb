' Manages a form whose controls are filled from ini settings only while iniRead is unset, and
' which is only ever hidden, never closed. The Load event and Logical_Form_Load both build the
' control collection and then call ReadIni, and both set iniRead afterward. Only cmdClose saves
' the settings before hiding.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports ADODB
Imports QBFC16Lib
Partial Friend Class frmInternal
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set only by a Load that actually reads the ini, so any later Load event logs and exits
	''' early.
	''' </summary>
	Private BE As Boolean
	
	
	Private Sub frmInternal_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		If BE Then  'been here before avoid several loads
			CommonM.fnDebug("frmUp Form_Load Entered Been Here Before", 5, False, True, True, False)
			Exit Sub
		End If
		
		If Not iniRead Then
			BE = True
			CommonM.CreateCtlCollection((Me), -3)
			CommonM.ReadIni((Me), True, True, Nothing, False)
			iniRead = True
		End If
	End Sub

	''' <summary>
	''' Repeats the Load handler's ini loading but leaves BE unchanged; it always returns True.
	''' </summary>
	Public Function Logical_Form_Load() As Boolean
		If Not iniRead Then
			CommonM.CreateCtlCollection((Me), -3)
			CommonM.ReadIni((Me), True, True, Nothing, False)
			iniRead = True
		End If

		Return True
	End Function

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		' Marks the settings as changed before SaveSettings runs. cmdReturn and FormClosing hide
		' the form without saving.
		CommonM.iniChanged = True
		CommonM.SaveSettings(Nothing, False, "")
		Me.Hide()
		Return
	End Sub

	Private Sub cmdQuit_Click()
		Me.Hide()
		Return
	End Sub

	Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click
		Me.Hide()
		Return
	End Sub

	Private Sub Form_Terminate_Renamed()
		Me.Hide()
	End Sub

	Private Sub frmInternal_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		Me.Hide()
	End Sub

	Private Sub frmInternal_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim cancel As Boolean = eventArgs.Cancel
		Dim unloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		Me.Hide()
		' Cancelling the close keeps this form instance and its loaded control values alive, so
		' showing it again reuses them.
		eventArgs.Cancel = True
	End Sub
End Class
