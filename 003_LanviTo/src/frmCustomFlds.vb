' Partial, designer-generated form class holding a component container, a public tooltip and a
' private Boolean flag.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmCustomFlds
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
#End Region
	''' <summary>
	''' Starts as False, as any uninitialized Boolean field does.
	''' </summary>
	Private iniRead As Boolean
End Class
