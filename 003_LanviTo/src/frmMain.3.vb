' Declares part of the main form's controls as WithEvents fields and hooks one shared Validating
' handler onto a collection of extra-space-line text boxes. PopulateListOFs drives the setup. It
' first passes _txtExtraSpaceLines_0 and the txtExtraSpaceLines collection to
' CommonM.MakeCtlArray, and then calls AddHandlers, which attaches txtExtraSpaceLines_Validating
' to every TextBox in that collection. Because one method serves every box, it receives the box
' that fired as its sender. WithEvents lets methods with Handles clauses bind to these controls'
' events, and assigning a new control to a field moves those bindings to it.
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtExternalOutputEarlyNoOfTrans As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkExternalOutputEarly As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Unlike most fields here, this group box and the selection controls declared after it are
    ''' Public, so code outside the form's assembly can reach them.
    ''' </summary>
    Public WithEvents grpExternalSelect As System.Windows.Forms.GroupBox
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Public WithEvents chkCFCustomerExternalSelectExclude As System.Windows.Forms.CheckBox
    Public WithEvents optCFCustomerExternalSelectNone As System.Windows.Forms.RadioButton
    Public WithEvents optCFCustomerExternalSelectNE As System.Windows.Forms.RadioButton
    Public WithEvents optCFCustomerExternalSelectEqual As System.Windows.Forms.RadioButton
    Public WithEvents txtCFCustomerExternalSelect As System.Windows.Forms.TextBox
    Public WithEvents cboCFCustomerExternalSelect As System.Windows.Forms.ComboBox
    Public WithEvents chkExternalSelectTurnOffEmailPrint As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents txtItemDescOther As System.Windows.Forms.TextBox
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents txtItemDescLease As System.Windows.Forms.TextBox
    Public WithEvents Label105 As System.Windows.Forms.Label
    Public WithEvents lblTemplateSales As System.Windows.Forms.Label
    Public WithEvents Label107 As System.Windows.Forms.Label
    Public WithEvents cboAccntReceivables As System.Windows.Forms.ComboBox
    Public WithEvents cboTemplateSales As System.Windows.Forms.ComboBox
    Public WithEvents cboClassSales As System.Windows.Forms.ComboBox
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Public WithEvents lblCustMsg As System.Windows.Forms.Label
    Public WithEvents cboCustMsg As System.Windows.Forms.ComboBox
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents txtItemDescBase As System.Windows.Forms.TextBox
    Friend WithEvents txtItemDescUsage As System.Windows.Forms.TextBox
    Friend WithEvents cmdCreatePooling As System.Windows.Forms.Button
    Friend WithEvents cmdBrowse4DB As System.Windows.Forms.Button
    Friend WithEvents optFileTypePrintAudit As System.Windows.Forms.RadioButton
    Friend WithEvents optFileTypeAuto As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents cboOptFiles As System.Windows.Forms.ComboBox
    Friend WithEvents mnuSendTroubleShooting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtDeviceSepLine As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents txtMergePrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblMergePrefix As System.Windows.Forms.Label
    Friend WithEvents chkDBUseExcelInterface As System.Windows.Forms.CheckBox
    Public WithEvents Label69 As System.Windows.Forms.Label
    Public WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents chkStopAfterPass1 As System.Windows.Forms.CheckBox
    Friend WithEvents mnuQBClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents optFileTypeSuppliesNetwork As System.Windows.Forms.RadioButton
    Friend WithEvents chkDatabaseTableCustomersIsOptional As System.Windows.Forms.CheckBox
    Friend WithEvents mnuDisconnectFromQB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuyMeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents optFileTypeAxess As System.Windows.Forms.RadioButton
    Public WithEvents tmrLogoff As Timer
    Friend WithEvents tmrKeepQBOAlive As Timer
    Friend WithEvents Label70 As Label
    Friend WithEvents cboCustNotInDBErrLvl As ComboBox
    Friend WithEvents optFileTypeDistributionManagement As RadioButton
    Friend WithEvents chkUseCustNmFromDB As CheckBox
    Friend WithEvents grpThrottle As GroupBox
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal that the control keeps between its Minimum and Maximum, so
    ''' code reading these two controls must convert it before using it as a whole number.
    ''' </summary>
    Friend WithEvents nudThrottleRetrySecs As NumericUpDown
    Friend WithEvents Label125 As Label
    Friend WithEvents nudThrottleRetries As NumericUpDown
    Friend WithEvents Label126 As Label

    Public Sub AddHandlers()
        ' For Each ctl As TextBox casts each element as it loops, so any element of another
        ' control type raises an InvalidCastException here.
        For Each ctl As TextBox In txtExtraSpaceLines
            ' AddHandler does not check for an earlier hook. If AddHandlers runs twice,
            ' txtExtraSpaceLines_Validating fires twice for each Validating event on each box.
            AddHandler ctl.Validating, AddressOf Me.txtExtraSpaceLines_Validating
        Next
    End Sub
    ''' <summary>
    ''' Each call also runs AddHandlers again, so every box gains one more Validating hook per call.
    ''' </summary>
    Public Sub PopulateListOFs()

        ' The arguments are the first box, the same collection AddHandlers walks next, the count
        ' 10 and this form. How the collection gets filled is up to CommonM.MakeCtlArray.
        CommonM.MakeCtlArray(_txtExtraSpaceLines_0, txtExtraSpaceLines, 10, Me)

        ' This call has to stay after the MakeCtlArray call above. AddHandlers loops over
        ' txtExtraSpaceLines, so running it first would wire whatever the collection held at that
        ' moment, or throw if it were still Nothing.
        AddHandlers()

    End Sub

End Class
