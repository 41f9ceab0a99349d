<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSpecial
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
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(Disposing)
  End Sub
  Private components As System.ComponentModel.IContainer
  Public ToolTip1 As System.Windows.Forms.ToolTip
  Public WithEvents chkInuitAsked As System.Windows.Forms.CheckBox
  Public WithEvents chkRepSpecChars As System.Windows.Forms.CheckBox
  Public WithEvents chkRepAllSpecChars As System.Windows.Forms.CheckBox
  Public WithEvents chkRepTabsDontUpdate As System.Windows.Forms.CheckBox
  Public WithEvents chkResultsDisplayDisabled As System.Windows.Forms.CheckBox
  Public WithEvents chkSQLAddTop1 As System.Windows.Forms.CheckBox
  Public WithEvents chkSQLRemoveWhere As System.Windows.Forms.CheckBox
  Public WithEvents lbl_txtRepAllSpecChars As System.Windows.Forms.Label
  Public WithEvents txtRepAllSpecChars As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtDBFlagImported As System.Windows.Forms.Label
  Public WithEvents txtDBFlagImported As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtDBFlagNotImported As System.Windows.Forms.Label
  Public WithEvents txtDBFlagNotImported As System.Windows.Forms.TextBox
  Public WithEvents txtDBID As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
  Public WithEvents txtDBLimit1 As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
  Public WithEvents _txtDBID_0 As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtDBID As System.Windows.Forms.Label
  Public WithEvents _txtDBLimit1_0 As System.Windows.Forms.TextBox
  Public WithEvents lbl_txtDBLimit1 As System.Windows.Forms.Label
  Public WithEvents _txtDBID_1 As System.Windows.Forms.TextBox
  Public WithEvents _txtDBLimit1_1 As System.Windows.Forms.TextBox
  Public WithEvents cmdReturn As System.Windows.Forms.Button
  'NOTE: The following procedure is required by the Windows Form Designer
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.chkInuitAsked = New System.Windows.Forms.CheckBox()
    Me.chkRepSpecChars = New System.Windows.Forms.CheckBox()
    Me.chkRepAllSpecChars = New System.Windows.Forms.CheckBox()
    Me.chkRepTabsDontUpdate = New System.Windows.Forms.CheckBox()
    Me.chkResultsDisplayDisabled = New System.Windows.Forms.CheckBox()
    Me.chkSQLAddTop1 = New System.Windows.Forms.CheckBox()
    Me.chkSQLRemoveWhere = New System.Windows.Forms.CheckBox()
    Me.lbl_txtRepAllSpecChars = New System.Windows.Forms.Label()
    Me.txtRepAllSpecChars = New System.Windows.Forms.TextBox()
    Me.lbl_txtDBFlagImported = New System.Windows.Forms.Label()
    Me.txtDBFlagImported = New System.Windows.Forms.TextBox()
    Me.lbl_txtDBFlagNotImported = New System.Windows.Forms.Label()
    Me.txtDBFlagNotImported = New System.Windows.Forms.TextBox()
    Me.txtDBID = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
    Me.txtDBLimit1 = New Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray(Me.components)
    Me._txtDBID_0 = New System.Windows.Forms.TextBox()
    Me.lbl_txtDBID = New System.Windows.Forms.Label()
    Me._txtDBLimit1_0 = New System.Windows.Forms.TextBox()
    Me.lbl_txtDBLimit1 = New System.Windows.Forms.Label()
    Me._txtDBID_1 = New System.Windows.Forms.TextBox()
    Me._txtDBLimit1_1 = New System.Windows.Forms.TextBox()
    Me.cmdReturn = New System.Windows.Forms.Button()
    CType(Me.txtDBID, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtDBLimit1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'chkInuitAsked
    '
    Me.chkInuitAsked.Location = New System.Drawing.Point(12, 12)
    Me.chkInuitAsked.Name = "chkInuitAsked"
    Me.chkInuitAsked.Size = New System.Drawing.Size(400, 20)
    Me.chkInuitAsked.TabIndex = 0
    Me.chkInuitAsked.Tag = "chkInuitAsked"
    Me.chkInuitAsked.Text = "Asked whether this is QuickBooks Online (Intuit folder not found)"
    Me.chkInuitAsked.UseVisualStyleBackColor = True
    '
    'chkRepSpecChars
    '
    Me.chkRepSpecChars.Location = New System.Drawing.Point(12, 35)
    Me.chkRepSpecChars.Name = "chkRepSpecChars"
    Me.chkRepSpecChars.Size = New System.Drawing.Size(400, 20)
    Me.chkRepSpecChars.TabIndex = 1
    Me.chkRepSpecChars.Tag = "chkRepSpecChars"
    Me.chkRepSpecChars.Text = "Replace special characters in database values"
    Me.chkRepSpecChars.UseVisualStyleBackColor = True
    '
    'chkRepAllSpecChars
    '
    Me.chkRepAllSpecChars.Location = New System.Drawing.Point(12, 58)
    Me.chkRepAllSpecChars.Name = "chkRepAllSpecChars"
    Me.chkRepAllSpecChars.Size = New System.Drawing.Size(400, 20)
    Me.chkRepAllSpecChars.TabIndex = 2
    Me.chkRepAllSpecChars.Tag = "chkRepAllSpecChars"
    Me.chkRepAllSpecChars.Text = "Replace all special characters (129-255) with:"
    Me.chkRepAllSpecChars.UseVisualStyleBackColor = True
    '
    'chkRepTabsDontUpdate
    '
    Me.chkRepTabsDontUpdate.Location = New System.Drawing.Point(12, 81)
    Me.chkRepTabsDontUpdate.Name = "chkRepTabsDontUpdate"
    Me.chkRepTabsDontUpdate.Size = New System.Drawing.Size(400, 20)
    Me.chkRepTabsDontUpdate.TabIndex = 3
    Me.chkRepTabsDontUpdate.Tag = "chkRepTabsDontUpdate"
    Me.chkRepTabsDontUpdate.Text = "Don't update the replacement tables"
    Me.chkRepTabsDontUpdate.UseVisualStyleBackColor = True
    '
    'chkResultsDisplayDisabled
    '
    Me.chkResultsDisplayDisabled.Location = New System.Drawing.Point(12, 104)
    Me.chkResultsDisplayDisabled.Name = "chkResultsDisplayDisabled"
    Me.chkResultsDisplayDisabled.Size = New System.Drawing.Size(400, 20)
    Me.chkResultsDisplayDisabled.TabIndex = 4
    Me.chkResultsDisplayDisabled.Tag = "chkResultsDisplayDisabled"
    Me.chkResultsDisplayDisabled.Text = "Don't show results in See Import Results"
    Me.chkResultsDisplayDisabled.UseVisualStyleBackColor = True
    '
    'chkSQLAddTop1
    '
    Me.chkSQLAddTop1.Location = New System.Drawing.Point(12, 127)
    Me.chkSQLAddTop1.Name = "chkSQLAddTop1"
    Me.chkSQLAddTop1.Size = New System.Drawing.Size(400, 20)
    Me.chkSQLAddTop1.TabIndex = 5
    Me.chkSQLAddTop1.Tag = "chkSQLAddTop1"
    Me.chkSQLAddTop1.Text = "SQL: return only the first row (TOP 1 / LIMIT)"
    Me.chkSQLAddTop1.UseVisualStyleBackColor = True
    '
    'chkSQLRemoveWhere
    '
    Me.chkSQLRemoveWhere.Location = New System.Drawing.Point(12, 150)
    Me.chkSQLRemoveWhere.Name = "chkSQLRemoveWhere"
    Me.chkSQLRemoveWhere.Size = New System.Drawing.Size(400, 20)
    Me.chkSQLRemoveWhere.TabIndex = 6
    Me.chkSQLRemoveWhere.Tag = "chkSQLRemoveWhere"
    Me.chkSQLRemoveWhere.Text = "SQL: remove the WHERE clause"
    Me.chkSQLRemoveWhere.UseVisualStyleBackColor = True
    '
    'lbl_txtRepAllSpecChars
    '
    Me.lbl_txtRepAllSpecChars.Location = New System.Drawing.Point(12, 176)
    Me.lbl_txtRepAllSpecChars.Name = "lbl_txtRepAllSpecChars"
    Me.lbl_txtRepAllSpecChars.Size = New System.Drawing.Size(200, 17)
    Me.lbl_txtRepAllSpecChars.TabIndex = 7
    Me.lbl_txtRepAllSpecChars.Text = "Replacement character"
    '
    'txtRepAllSpecChars
    '
    Me.txtRepAllSpecChars.Location = New System.Drawing.Point(220, 173)
    Me.txtRepAllSpecChars.Name = "txtRepAllSpecChars"
    Me.txtRepAllSpecChars.Size = New System.Drawing.Size(190, 20)
    Me.txtRepAllSpecChars.TabIndex = 8
    Me.txtRepAllSpecChars.Tag = "txtRepAllSpecChars"
    Me.txtRepAllSpecChars.Text = "!"
    '
    'lbl_txtDBFlagImported
    '
    Me.lbl_txtDBFlagImported.Location = New System.Drawing.Point(12, 202)
    Me.lbl_txtDBFlagImported.Name = "lbl_txtDBFlagImported"
    Me.lbl_txtDBFlagImported.Size = New System.Drawing.Size(200, 17)
    Me.lbl_txtDBFlagImported.TabIndex = 9
    Me.lbl_txtDBFlagImported.Text = "Database flag - imported"
    '
    'txtDBFlagImported
    '
    Me.txtDBFlagImported.Location = New System.Drawing.Point(220, 199)
    Me.txtDBFlagImported.Name = "txtDBFlagImported"
    Me.txtDBFlagImported.Size = New System.Drawing.Size(190, 20)
    Me.txtDBFlagImported.TabIndex = 10
    Me.txtDBFlagImported.Tag = "txtDBFlagImported"
    '
    'lbl_txtDBFlagNotImported
    '
    Me.lbl_txtDBFlagNotImported.Location = New System.Drawing.Point(12, 228)
    Me.lbl_txtDBFlagNotImported.Name = "lbl_txtDBFlagNotImported"
    Me.lbl_txtDBFlagNotImported.Size = New System.Drawing.Size(200, 17)
    Me.lbl_txtDBFlagNotImported.TabIndex = 11
    Me.lbl_txtDBFlagNotImported.Text = "Database flag - not imported"
    '
    'txtDBFlagNotImported
    '
    Me.txtDBFlagNotImported.Location = New System.Drawing.Point(220, 225)
    Me.txtDBFlagNotImported.Name = "txtDBFlagNotImported"
    Me.txtDBFlagNotImported.Size = New System.Drawing.Size(190, 20)
    Me.txtDBFlagNotImported.TabIndex = 12
    Me.txtDBFlagNotImported.Tag = "txtDBFlagNotImported"
    '
    'lbl_txtDBID
    '
    Me.lbl_txtDBID.Location = New System.Drawing.Point(12, 251)
    Me.lbl_txtDBID.Name = "lbl_txtDBID"
    Me.lbl_txtDBID.Size = New System.Drawing.Size(190, 17)
    Me.lbl_txtDBID.TabIndex = 13
    Me.lbl_txtDBID.Text = "Database ID (in the base URL)"
    '
    '_txtDBID_0
    '
    Me._txtDBID_0.Location = New System.Drawing.Point(12, 271)
    Me._txtDBID_0.Name = "_txtDBID_0"
    Me._txtDBID_0.Size = New System.Drawing.Size(190, 20)
    Me._txtDBID_0.TabIndex = 14
    Me._txtDBID_0.Tag = "txtDBID"
    Me.txtDBID.SetIndex(Me._txtDBID_0, CType(0, Short))
    '
    'lbl_txtDBLimit1
    '
    Me.lbl_txtDBLimit1.Location = New System.Drawing.Point(212, 251)
    Me.lbl_txtDBLimit1.Name = "lbl_txtDBLimit1"
    Me.lbl_txtDBLimit1.Size = New System.Drawing.Size(190, 17)
    Me.lbl_txtDBLimit1.TabIndex = 15
    Me.lbl_txtDBLimit1.Text = "Limit clause for that database"
    '
    '_txtDBLimit1_0
    '
    Me._txtDBLimit1_0.Location = New System.Drawing.Point(212, 271)
    Me._txtDBLimit1_0.Name = "_txtDBLimit1_0"
    Me._txtDBLimit1_0.Size = New System.Drawing.Size(190, 20)
    Me._txtDBLimit1_0.TabIndex = 16
    Me._txtDBLimit1_0.Tag = "txtDBLimit1"
    Me.txtDBLimit1.SetIndex(Me._txtDBLimit1_0, CType(0, Short))
    '
    '_txtDBID_1
    '
    Me._txtDBID_1.Location = New System.Drawing.Point(12, 297)
    Me._txtDBID_1.Name = "_txtDBID_1"
    Me._txtDBID_1.Size = New System.Drawing.Size(190, 20)
    Me._txtDBID_1.TabIndex = 17
    Me._txtDBID_1.Tag = "txtDBID"
    Me.txtDBID.SetIndex(Me._txtDBID_1, CType(1, Short))
    '
    '_txtDBLimit1_1
    '
    Me._txtDBLimit1_1.Location = New System.Drawing.Point(212, 297)
    Me._txtDBLimit1_1.Name = "_txtDBLimit1_1"
    Me._txtDBLimit1_1.Size = New System.Drawing.Size(190, 20)
    Me._txtDBLimit1_1.TabIndex = 18
    Me._txtDBLimit1_1.Tag = "txtDBLimit1"
    Me.txtDBLimit1.SetIndex(Me._txtDBLimit1_1, CType(1, Short))
    '
    'cmdReturn
    '
    Me.cmdReturn.Location = New System.Drawing.Point(310, 333)
    Me.cmdReturn.Name = "cmdReturn"
    Me.cmdReturn.Size = New System.Drawing.Size(100, 28)
    Me.cmdReturn.TabIndex = 19
    Me.cmdReturn.Text = "Return"
    Me.cmdReturn.UseVisualStyleBackColor = True
    '
    'frmSpecial
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(424, 373)
    Me.Controls.Add(Me.chkInuitAsked)
    Me.Controls.Add(Me.chkRepSpecChars)
    Me.Controls.Add(Me.chkRepAllSpecChars)
    Me.Controls.Add(Me.chkRepTabsDontUpdate)
    Me.Controls.Add(Me.chkResultsDisplayDisabled)
    Me.Controls.Add(Me.chkSQLAddTop1)
    Me.Controls.Add(Me.chkSQLRemoveWhere)
    Me.Controls.Add(Me.lbl_txtRepAllSpecChars)
    Me.Controls.Add(Me.txtRepAllSpecChars)
    Me.Controls.Add(Me.lbl_txtDBFlagImported)
    Me.Controls.Add(Me.txtDBFlagImported)
    Me.Controls.Add(Me.lbl_txtDBFlagNotImported)
    Me.Controls.Add(Me.txtDBFlagNotImported)
    Me.Controls.Add(Me.lbl_txtDBID)
    Me.Controls.Add(Me._txtDBID_0)
    Me.Controls.Add(Me.lbl_txtDBLimit1)
    Me.Controls.Add(Me._txtDBLimit1_0)
    Me.Controls.Add(Me._txtDBID_1)
    Me.Controls.Add(Me._txtDBLimit1_1)
    Me.Controls.Add(Me.cmdReturn)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmSpecial"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Special Settings"
    CType(Me.txtDBID, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtDBLimit1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()
  End Sub
#End Region
End Class
