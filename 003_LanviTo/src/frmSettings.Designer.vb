Partial Friend Class frmSettings
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not TerminateDone Then
				Form_Terminate_Renamed()
				TerminateDone = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public WithEvents cmdReturn As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
	Public WithEvents chkItemModify As System.Windows.Forms.CheckBox
	Public WithEvents chkItemIsNotTaxable As System.Windows.Forms.CheckBox
	Public WithEvents cboTempInvItemType As System.Windows.Forms.ComboBox
	Public WithEvents cboItemIfNotFound As System.Windows.Forms.ComboBox
	Public WithEvents cboItemIfBlank As System.Windows.Forms.ComboBox
	Public WithEvents chkItemNotFoundAsk As System.Windows.Forms.CheckBox
	Public WithEvents cboItemsParent As System.Windows.Forms.ComboBox
	Public WithEvents lstOptFrmSettingsItem As System.Windows.Forms.CheckedListBox
	Public WithEvents cboInvItemType As System.Windows.Forms.ComboBox
	Public WithEvents cboAccntIncome As System.Windows.Forms.ComboBox
	Public WithEvents cboAccntCOGS As System.Windows.Forms.ComboBox
	Public WithEvents cboAccntAsset As System.Windows.Forms.ComboBox
	Public WithEvents chkItemSale4Cust As System.Windows.Forms.CheckBox
	Public WithEvents chkAddItem As System.Windows.Forms.CheckBox
	Public WithEvents _lbl_1 As System.Windows.Forms.Label
	Public WithEvents _lbl_0 As System.Windows.Forms.Label
	Public WithEvents _lbl_52 As System.Windows.Forms.Label
	Public WithEvents _lbl_47 As System.Windows.Forms.Label
	Public WithEvents _Label5_1 As System.Windows.Forms.Label
	Public WithEvents _lbl_48 As System.Windows.Forms.Label
	Public WithEvents _lbl_49 As System.Windows.Forms.Label
	Public WithEvents _lbl_26 As System.Windows.Forms.Label
	Public WithEvents fraItems As System.Windows.Forms.GroupBox
	Public WithEvents _cboCol_6 As System.Windows.Forms.ComboBox
	Public WithEvents _cboCol_5 As System.Windows.Forms.ComboBox
	Public WithEvents _lblCboCols_9 As System.Windows.Forms.Label
	Public WithEvents _lblCboCols_5 As System.Windows.Forms.Label
	Public WithEvents fraItemOther As System.Windows.Forms.GroupBox
	Public WithEvents _cboCol_0 As System.Windows.Forms.ComboBox
	Public WithEvents _cboCol_1 As System.Windows.Forms.ComboBox
	Public WithEvents _cboCol_2 As System.Windows.Forms.ComboBox
	Public WithEvents _lblCboCols_0 As System.Windows.Forms.Label
	Public WithEvents _lblCboCols_1 As System.Windows.Forms.Label
	Public WithEvents _lblCboCols_2 As System.Windows.Forms.Label
	Public WithEvents fraItemAccnts As System.Windows.Forms.GroupBox
	Public WithEvents cmdItemJunpToCustomFlds As System.Windows.Forms.Button
	Public WithEvents chkItemLookUpDescPurchase As System.Windows.Forms.CheckBox
	Public WithEvents _optItemLookUpDesc_3 As System.Windows.Forms.RadioButton
	Public WithEvents _optItemLookUpDesc_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optItemLookUpDesc_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optItemLookUpDesc_0 As System.Windows.Forms.RadioButton
	Public WithEvents fraItemLookup As System.Windows.Forms.GroupBox
	Public WithEvents _cboCol_4 As System.Windows.Forms.ComboBox
	Public WithEvents _cboCol_3 As System.Windows.Forms.ComboBox
	Public WithEvents _lblCboCols_4 As System.Windows.Forms.Label
	Public WithEvents _lblCboCols_3 As System.Windows.Forms.Label
	Public WithEvents fraAssembliesComp As System.Windows.Forms.GroupBox
	Public WithEvents _txtItemAssmbCell_0 As System.Windows.Forms.TextBox
	Public WithEvents _txtItemAssmbCell_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtItemAssmbCell_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtItemAssmbCell_3 As System.Windows.Forms.TextBox
	Public WithEvents _lblColItemAssmb_0 As System.Windows.Forms.Label
	Public WithEvents _lblColItemAssmb_1 As System.Windows.Forms.Label
	Public WithEvents _lblColItemAssmb_2 As System.Windows.Forms.Label
	Public WithEvents _lblColItemAssmb_3 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents fraAssembliesO As System.Windows.Forms.GroupBox
	Public WithEvents _Frame3_0 As System.Windows.Forms.GroupBox
	Public WithEvents _fraBase_2 As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents optViewLogWithin As System.Windows.Forms.RadioButton
	Public WithEvents optViewLogDefault As System.Windows.Forms.RadioButton
	Public WithEvents optViewLogExcel As System.Windows.Forms.RadioButton
	Public WithEvents optViewLogNotePad As System.Windows.Forms.RadioButton
	Public WithEvents _Frame5_5 As System.Windows.Forms.GroupBox
	Public WithEvents chkBPDateIgnore As System.Windows.Forms.CheckBox
	Public WithEvents txtCustNameTrancChars As System.Windows.Forms.TextBox
	Public WithEvents _lbl_6 As System.Windows.Forms.Label
#End Region
End Class
