' Declares the designer half of an FTP settings form. It holds the controls that choose which
' remote files are picked for download, along with public fields for state such as the controls to
' save and the FTP client objects. Controls are declared WithEvents so handler methods can attach
' to them with Handles clauses.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFTPSettings
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents fraFTPSourceSelectionCriteria As GroupBox
    Friend WithEvents Label12 As Label
    Friend WithEvents dtpFTPSourceSelectionFromDateLast As DateTimePicker
    Friend WithEvents chkFTPOverwrite As CheckBox
    ''' <summary>
    ''' Radio buttons that share a parent container are mutually exclusive in Windows Forms, so only
    ''' one option from that container can be checked at a time.
    ''' </summary>
    Friend WithEvents optFTPSourceSelectionFromDateLast As RadioButton
    Friend WithEvents txtFTPLastFn As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents optFTPSourceSelectionFromNeither As RadioButton
    Friend WithEvents optFTPSourceSelectionFromNameLast As RadioButton
    Friend WithEvents optFTPSourceSelectionNameFormatDateWindows As RadioButton
    Friend WithEvents optFTPSourceSelectionNameFormatNone As RadioButton
    Friend WithEvents grpFTPSelectionRules As GroupBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents txtFilesToDownload As TextBox
    Friend WithEvents cboFTPSelectRule As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents dtpFTPLastFile As DateTimePicker
    Friend WithEvents optFTPSourceSelectionFromNameIsDate As RadioButton
    Friend WithEvents optFTPSourceSelectionFromFileDate As RadioButton
    Friend WithEvents optFTPSourceSelectionFromFileDateLast As RadioButton

#Region "Variables"
    Public ControlCollection2Write As Collection 'to save FTP Settings in a ini or txt file
    Public ReturnNow As Boolean
    Const CtlFN = "FTPControls.ctl"
    ''' <summary>
    ''' Public constants are implicitly Shared, so other code can reach them as frmFTPSettings.NIL
    ''' without a form instance.
    ''' </summary>
    Public Const NIL As String = vbNullString
    Public Const SP As String = " "

    Public Erd As String
    Public sarCnt As Integer
    Public listOfStr As List(Of String)
    Public FTP As AaaTeXFTPClass.FTPClass
    Public FTPClient As CyleTra.FTPClient
    Public iniRead As Boolean
    Private Const FTPRuleMWFcon As String = "Mon Wed Fri"
#End Region 'Variables

End Class
