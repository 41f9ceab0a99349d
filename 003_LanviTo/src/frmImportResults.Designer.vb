<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmImportResults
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
  Public WithEvents SSTab1 As System.Windows.Forms.TabControl
  Public WithEvents cmdClose As System.Windows.Forms.Button
  Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
  Public WithEvents lvwTrans As System.Windows.Forms.ListView
  Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
  Public WithEvents lvwCustomers As System.Windows.Forms.ListView
  Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
  Public WithEvents lvwItems As System.Windows.Forms.ListView
  Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
  Public WithEvents lvwOther As System.Windows.Forms.ListView
  Public WithEvents _SSTab1_TabPage4 As System.Windows.Forms.TabPage
  Public WithEvents lvwVendors As System.Windows.Forms.ListView
  Public WithEvents _SSTab1_TabPage5 As System.Windows.Forms.TabPage
  Public WithEvents lvwOtherNames As System.Windows.Forms.ListView
  Public WithEvents _SSTab1_TabPage6 As System.Windows.Forms.TabPage
  Public WithEvents lvwEmployees As System.Windows.Forms.ListView
  'NOTE: The following procedure is required by the Windows Form Designer
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.SSTab1 = New System.Windows.Forms.TabControl()
    Me.cmdClose = New System.Windows.Forms.Button()
    Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
    Me.lvwTrans = New System.Windows.Forms.ListView()
    Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
    Me.lvwCustomers = New System.Windows.Forms.ListView()
    Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
    Me.lvwItems = New System.Windows.Forms.ListView()
    Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
    Me.lvwOther = New System.Windows.Forms.ListView()
    Me._SSTab1_TabPage4 = New System.Windows.Forms.TabPage()
    Me.lvwVendors = New System.Windows.Forms.ListView()
    Me._SSTab1_TabPage5 = New System.Windows.Forms.TabPage()
    Me.lvwOtherNames = New System.Windows.Forms.ListView()
    Me._SSTab1_TabPage6 = New System.Windows.Forms.TabPage()
    Me.lvwEmployees = New System.Windows.Forms.ListView()
    Me.SSTab1.SuspendLayout()
    Me._SSTab1_TabPage0.SuspendLayout()
    Me._SSTab1_TabPage1.SuspendLayout()
    Me._SSTab1_TabPage2.SuspendLayout()
    Me._SSTab1_TabPage3.SuspendLayout()
    Me._SSTab1_TabPage4.SuspendLayout()
    Me._SSTab1_TabPage5.SuspendLayout()
    Me._SSTab1_TabPage6.SuspendLayout()
    Me.SuspendLayout()
    '
    'SSTab1
    '
    Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
    Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
    Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
    Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
    Me.SSTab1.Controls.Add(Me._SSTab1_TabPage4)
    Me.SSTab1.Controls.Add(Me._SSTab1_TabPage5)
    Me.SSTab1.Controls.Add(Me._SSTab1_TabPage6)
    Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.SSTab1.Location = New System.Drawing.Point(8, 8)
    Me.SSTab1.Name = "SSTab1"
    Me.SSTab1.SelectedIndex = 0
    Me.SSTab1.Size = New System.Drawing.Size(784, 400)
    Me.SSTab1.TabIndex = 0
    '
    '_SSTab1_TabPage0
    '
    Me._SSTab1_TabPage0.Controls.Add(Me.lvwTrans)
    Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
    Me._SSTab1_TabPage0.TabIndex = 0
    Me._SSTab1_TabPage0.Text = "Transactions"
    Me._SSTab1_TabPage0.UseVisualStyleBackColor = True
    '
    'lvwTrans
    '
    Me.lvwTrans.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvwTrans.FullRowSelect = True
    Me.lvwTrans.GridLines = True
    Me.lvwTrans.HideSelection = False
    Me.lvwTrans.Name = "lvwTrans"
    Me.lvwTrans.TabIndex = 0
    Me.lvwTrans.UseCompatibleStateImageBehavior = False
    Me.lvwTrans.View = System.Windows.Forms.View.Details
    '
    '_SSTab1_TabPage1
    '
    Me._SSTab1_TabPage1.Controls.Add(Me.lvwCustomers)
    Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
    Me._SSTab1_TabPage1.TabIndex = 1
    Me._SSTab1_TabPage1.Text = "Customers"
    Me._SSTab1_TabPage1.UseVisualStyleBackColor = True
    '
    'lvwCustomers
    '
    Me.lvwCustomers.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvwCustomers.FullRowSelect = True
    Me.lvwCustomers.GridLines = True
    Me.lvwCustomers.HideSelection = False
    Me.lvwCustomers.Name = "lvwCustomers"
    Me.lvwCustomers.TabIndex = 0
    Me.lvwCustomers.UseCompatibleStateImageBehavior = False
    Me.lvwCustomers.View = System.Windows.Forms.View.Details
    '
    '_SSTab1_TabPage2
    '
    Me._SSTab1_TabPage2.Controls.Add(Me.lvwItems)
    Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
    Me._SSTab1_TabPage2.TabIndex = 2
    Me._SSTab1_TabPage2.Text = "Items"
    Me._SSTab1_TabPage2.UseVisualStyleBackColor = True
    '
    'lvwItems
    '
    Me.lvwItems.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvwItems.FullRowSelect = True
    Me.lvwItems.GridLines = True
    Me.lvwItems.HideSelection = False
    Me.lvwItems.Name = "lvwItems"
    Me.lvwItems.TabIndex = 0
    Me.lvwItems.UseCompatibleStateImageBehavior = False
    Me.lvwItems.View = System.Windows.Forms.View.Details
    '
    '_SSTab1_TabPage3
    '
    Me._SSTab1_TabPage3.Controls.Add(Me.lvwOther)
    Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
    Me._SSTab1_TabPage3.TabIndex = 3
    Me._SSTab1_TabPage3.Text = "Other"
    Me._SSTab1_TabPage3.UseVisualStyleBackColor = True
    '
    'lvwOther
    '
    Me.lvwOther.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvwOther.FullRowSelect = True
    Me.lvwOther.GridLines = True
    Me.lvwOther.HideSelection = False
    Me.lvwOther.Name = "lvwOther"
    Me.lvwOther.TabIndex = 0
    Me.lvwOther.UseCompatibleStateImageBehavior = False
    Me.lvwOther.View = System.Windows.Forms.View.Details
    '
    '_SSTab1_TabPage4
    '
    Me._SSTab1_TabPage4.Controls.Add(Me.lvwVendors)
    Me._SSTab1_TabPage4.Name = "_SSTab1_TabPage4"
    Me._SSTab1_TabPage4.TabIndex = 4
    Me._SSTab1_TabPage4.Text = "Vendors"
    Me._SSTab1_TabPage4.UseVisualStyleBackColor = True
    '
    'lvwVendors
    '
    Me.lvwVendors.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvwVendors.FullRowSelect = True
    Me.lvwVendors.GridLines = True
    Me.lvwVendors.HideSelection = False
    Me.lvwVendors.Name = "lvwVendors"
    Me.lvwVendors.TabIndex = 0
    Me.lvwVendors.UseCompatibleStateImageBehavior = False
    Me.lvwVendors.View = System.Windows.Forms.View.Details
    '
    '_SSTab1_TabPage5
    '
    Me._SSTab1_TabPage5.Controls.Add(Me.lvwOtherNames)
    Me._SSTab1_TabPage5.Name = "_SSTab1_TabPage5"
    Me._SSTab1_TabPage5.TabIndex = 5
    Me._SSTab1_TabPage5.Text = "Other Names"
    Me._SSTab1_TabPage5.UseVisualStyleBackColor = True
    '
    'lvwOtherNames
    '
    Me.lvwOtherNames.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvwOtherNames.FullRowSelect = True
    Me.lvwOtherNames.GridLines = True
    Me.lvwOtherNames.HideSelection = False
    Me.lvwOtherNames.Name = "lvwOtherNames"
    Me.lvwOtherNames.TabIndex = 0
    Me.lvwOtherNames.UseCompatibleStateImageBehavior = False
    Me.lvwOtherNames.View = System.Windows.Forms.View.Details
    '
    '_SSTab1_TabPage6
    '
    Me._SSTab1_TabPage6.Controls.Add(Me.lvwEmployees)
    Me._SSTab1_TabPage6.Name = "_SSTab1_TabPage6"
    Me._SSTab1_TabPage6.TabIndex = 6
    Me._SSTab1_TabPage6.Text = "Employees"
    Me._SSTab1_TabPage6.UseVisualStyleBackColor = True
    '
    'lvwEmployees
    '
    Me.lvwEmployees.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvwEmployees.FullRowSelect = True
    Me.lvwEmployees.GridLines = True
    Me.lvwEmployees.HideSelection = False
    Me.lvwEmployees.Name = "lvwEmployees"
    Me.lvwEmployees.TabIndex = 0
    Me.lvwEmployees.UseCompatibleStateImageBehavior = False
    Me.lvwEmployees.View = System.Windows.Forms.View.Details
    '
    'cmdClose
    '
    Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdClose.Location = New System.Drawing.Point(692, 416)
    Me.cmdClose.Name = "cmdClose"
    Me.cmdClose.Size = New System.Drawing.Size(100, 28)
    Me.cmdClose.TabIndex = 1
    Me.cmdClose.Text = "Close"
    Me.cmdClose.UseVisualStyleBackColor = True
    '
    'frmImportResults
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(800, 452)
    Me.Controls.Add(Me.SSTab1)
    Me.Controls.Add(Me.cmdClose)
    Me.Name = "frmImportResults"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Import Results"
    Me.SSTab1.ResumeLayout(False)
    Me._SSTab1_TabPage0.ResumeLayout(False)
    Me._SSTab1_TabPage1.ResumeLayout(False)
    Me._SSTab1_TabPage2.ResumeLayout(False)
    Me._SSTab1_TabPage3.ResumeLayout(False)
    Me._SSTab1_TabPage4.ResumeLayout(False)
    Me._SSTab1_TabPage5.ResumeLayout(False)
    Me._SSTab1_TabPage6.ResumeLayout(False)
    Me.ResumeLayout(False)
  End Sub
#End Region
End Class
