Partial Friend Class frmInternal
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

    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdReturn As System.Windows.Forms.Button
    Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
    Public WithEvents chkDontUseNewTaxes As System.Windows.Forms.CheckBox
    Public WithEvents chkReadXLS As System.Windows.Forms.CheckBox
    Public WithEvents txtSpaceReplace As System.Windows.Forms.TextBox
    Public WithEvents chkWriteErrsToLog As System.Windows.Forms.CheckBox
    Public WithEvents chkDontDoQBRetry As System.Windows.Forms.CheckBox
    Public WithEvents chkLogChanges As System.Windows.Forms.CheckBox
    Public WithEvents chkLogTransactions As System.Windows.Forms.CheckBox
    Public WithEvents chkReadIniBypassNew As System.Windows.Forms.CheckBox
    Public WithEvents txtDebugLevel As System.Windows.Forms.TextBox
    Public WithEvents chkDontAskAgainAccountQueryWarning As System.Windows.Forms.CheckBox
    Public WithEvents txtQBQMRepChar As System.Windows.Forms.TextBox
    Public WithEvents chkUseConnection2IfSupported As System.Windows.Forms.CheckBox
    Public WithEvents chkQBSDKFCAlso As System.Windows.Forms.CheckBox
    Public WithEvents optQBSDKXMLRP2 As System.Windows.Forms.RadioButton
    Public WithEvents optQBSDKXMLRP1 As System.Windows.Forms.RadioButton
    Public WithEvents optQBSDKqbFC As System.Windows.Forms.RadioButton
    Public WithEvents optQBSDKDefault As System.Windows.Forms.RadioButton
    Public WithEvents _Frame11_0 As System.Windows.Forms.GroupBox
    Public WithEvents chkDisplayInQB As System.Windows.Forms.CheckBox
    Public WithEvents _lbl_59 As System.Windows.Forms.Label
    Public WithEvents _lbl_90 As System.Windows.Forms.Label
    Public WithEvents _lbl_11 As System.Windows.Forms.Label
    Public WithEvents _fraBase_0 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents chkTempCreditCard As System.Windows.Forms.CheckBox
    Public WithEvents optTempCreditCardBySignNegIsCharge As System.Windows.Forms.RadioButton
    Public WithEvents optTempCreditCardBySignNegIsCredit As System.Windows.Forms.RadioButton
    Public WithEvents optTempCreditCardNone As System.Windows.Forms.RadioButton
    Public WithEvents optTempCreditCardChg As System.Windows.Forms.RadioButton
    Public WithEvents optTempCreditCardCredit As System.Windows.Forms.RadioButton
    Public WithEvents fraCreditCardTrans As System.Windows.Forms.GroupBox
    Public WithEvents chkEnabledClearing As System.Windows.Forms.CheckBox
    Public WithEvents optTempTimeTracking As System.Windows.Forms.RadioButton
    Public WithEvents optTempOtherNone As System.Windows.Forms.RadioButton
    Public WithEvents _chks_15 As System.Windows.Forms.CheckBox
    Public WithEvents optTempDeposit As System.Windows.Forms.RadioButton
    Public WithEvents optTempTransfer As System.Windows.Forms.RadioButton
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents optTempItemAssmb As System.Windows.Forms.RadioButton
    Public WithEvents optTempItems As System.Windows.Forms.RadioButton
    Public WithEvents optTempVendors As System.Windows.Forms.RadioButton
    Public WithEvents optTempCustomers As System.Windows.Forms.RadioButton
    Public WithEvents fraLists As System.Windows.Forms.GroupBox
    Public WithEvents optTempVendorCredit As System.Windows.Forms.RadioButton
    Public WithEvents optTempBillPaymentCheck As System.Windows.Forms.RadioButton
    Public WithEvents optTempItemReceipt As System.Windows.Forms.RadioButton
    Public WithEvents optTempBill As System.Windows.Forms.RadioButton
    Public WithEvents optTempPurchaseNeither As System.Windows.Forms.RadioButton
    Public WithEvents _chks_5 As System.Windows.Forms.CheckBox
    Public WithEvents optTempCheck As System.Windows.Forms.RadioButton
    Public WithEvents _fras_0 As System.Windows.Forms.GroupBox
    Public WithEvents optTempStatementCharges As System.Windows.Forms.RadioButton
    Public WithEvents optTempEstimate As System.Windows.Forms.RadioButton
    Public WithEvents optTempSalesOrder As System.Windows.Forms.RadioButton
    Public WithEvents optTempSalesReceipt As System.Windows.Forms.RadioButton
    Public WithEvents optTempInvoice As System.Windows.Forms.RadioButton
    Public WithEvents optTempSalesNone As System.Windows.Forms.RadioButton
    Public WithEvents optTempCreditMemo As System.Windows.Forms.RadioButton
    Public WithEvents optTempReceivePayment As System.Windows.Forms.RadioButton
    Public WithEvents optTempInvoicePayment As System.Windows.Forms.RadioButton
    Public WithEvents _Label18_0 As System.Windows.Forms.Label
    Public WithEvents _Label18_1 As System.Windows.Forms.Label
    Public WithEvents _fras_1 As System.Windows.Forms.GroupBox
    Public WithEvents fraImportAs As System.Windows.Forms.GroupBox
    Public WithEvents _fraBase_1 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents chkTryOtherSPLsIf As System.Windows.Forms.CheckBox
    Public WithEvents optBPUseRefNo As System.Windows.Forms.RadioButton
    Public WithEvents optVendLookUP As System.Windows.Forms.RadioButton
    Public WithEvents _Frame11_1 As System.Windows.Forms.GroupBox
    Public WithEvents _chkBillRefNoInMemo_1 As System.Windows.Forms.CheckBox
#End Region

End Class
