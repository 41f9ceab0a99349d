<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmInternal
    Inherits System.Windows.Forms.Form
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkDontDoSpecial As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Dim at class level makes this field Private. It starts as False and stays False until
    ''' something in this class sets it.
    ''' </summary>
    Dim iniRead As Boolean
    ''' <summary>Set once Form_Terminate_Renamed has run from Dispose.</summary>
    Private TerminateDone As Boolean
End Class
