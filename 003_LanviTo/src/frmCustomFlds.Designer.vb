Partial Friend Class frmCustomFlds
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
		MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdReturn As System.Windows.Forms.Button
    Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents _cboCFItem_15 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_15 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_14 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_14 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_13 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_13 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_12 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_12 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_11 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_11 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_10 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_10 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_9 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_9 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_8 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_8 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_7 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_7 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_6 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_6 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_5 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_4 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_3 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_1 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFItem_0 As System.Windows.Forms.ComboBox
    Public WithEvents _optCFItemUpdate_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optCFItemUpdate_0 As System.Windows.Forms.RadioButton
    Public WithEvents _optCFItemUpdate_2 As System.Windows.Forms.RadioButton
    Public WithEvents _Frame2_1 As System.Windows.Forms.GroupBox
    Public WithEvents _cboColCFItem_0 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_1 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_3 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_4 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFItem_5 As System.Windows.Forms.ComboBox
    Public WithEvents _Line1_1 As System.Windows.Forms.Label
    Public WithEvents fraCFItem As System.Windows.Forms.GroupBox
    Public WithEvents _cboColCFCust_15 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_15 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFCust_14 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_14 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFCust_13 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_13 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFCust_12 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_12 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFCust_11 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_11 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFCust_10 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_10 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFCust_9 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_9 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFCust_8 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_8 As System.Windows.Forms.ComboBox
    Public WithEvents _cboColCFCust_7 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_7 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_6 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_5 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_4 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_3 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_1 As System.Windows.Forms.ComboBox
    Public WithEvents _cboCFCust_0 As System.Windows.Forms.ComboBox
    Public WithEvents _optCFCustomerUpdate_3 As System.Windows.Forms.RadioButton
    Public WithEvents _optCFCustomerUpdate_0 As System.Windows.Forms.RadioButton
    Public WithEvents _optCFCustomerUpdate_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optCFCustomerUpdate_2 As System.Windows.Forms.RadioButton
    Public WithEvents _Frame2_0 As System.Windows.Forms.GroupBox
    Public WithEvents _cboColCFCust_1 As System.Windows.Forms.ComboBox
#End Region
End Class
