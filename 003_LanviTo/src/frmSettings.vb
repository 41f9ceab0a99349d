' Holds a Windows Forms dialog's control fields, three of them declared WithEvents so Handles
' clauses can bind their events, plus private values the form keeps across its lifetime.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.Compatibility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSettings
	Inherits System.Windows.Forms.Form

	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' Because of WithEvents, methods can attach to this combo box's events through Handles
	''' clauses.
	''' </summary>
	Friend WithEvents cboDLM As System.Windows.Forms.ComboBox
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents dtpDupNumStart As System.Windows.Forms.DateTimePicker

	Private OrigcboAccntWidth As Integer
	Private iniRead As Boolean
	''' <summary>Set once Form_Terminate_Renamed has run from Dispose.</summary>
	Private TerminateDone As Boolean

End Class
