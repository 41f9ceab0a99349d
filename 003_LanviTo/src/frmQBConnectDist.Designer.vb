Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQBConnectDist
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQBConnectDist))
		Me.dataGridView1 = New System.Windows.Forms.DataGridView()
		Me.txtConnectionMessage = New System.Windows.Forms.TextBox()
		Me.cmdContinue = New System.Windows.Forms.Button()
		Me.cmdTerminate = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.lblExpirationDate = New System.Windows.Forms.Label()
		Me.TabControl1 = New System.Windows.Forms.TabControl()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.TabPage2 = New System.Windows.Forms.TabPage()
		Me.lblMultiPC = New System.Windows.Forms.Label()
		Me.TabPage3 = New System.Windows.Forms.TabPage()
		Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
		Me.cmdFreeze = New System.Windows.Forms.Button()
		Me.lblMsg = New System.Windows.Forms.Label()
		Me.lblCopyRight = New System.Windows.Forms.Label()
		Me.cmdManageConnectionDisconnect = New System.Windows.Forms.Button()
		Me.cmdManageConnection = New System.Windows.Forms.Button()
		Me.cboBrowser = New System.Windows.Forms.ComboBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.cmdTest = New System.Windows.Forms.Button()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabControl1.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.TabPage3.SuspendLayout()
		Me.SuspendLayout()
		'
		'dataGridView1
		'
		Me.dataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
		Me.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.dataGridView1.DefaultCellStyle = DataGridViewCellStyle2
		Me.dataGridView1.Location = New System.Drawing.Point(12, 373)
		Me.dataGridView1.Name = "dataGridView1"
		DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.dataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
		Me.dataGridView1.Size = New System.Drawing.Size(750, 1)
		Me.dataGridView1.TabIndex = 1
		Me.dataGridView1.Visible = False
		'
		'txtConnectionMessage
		'
		Me.txtConnectionMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtConnectionMessage.BackColor = System.Drawing.SystemColors.Info
		Me.txtConnectionMessage.Location = New System.Drawing.Point(12, 8)
		Me.txtConnectionMessage.Name = "txtConnectionMessage"
		Me.txtConnectionMessage.Size = New System.Drawing.Size(779, 20)
		Me.txtConnectionMessage.TabIndex = 3
		Me.txtConnectionMessage.Text = "You're not connected!  Use the Connect to QuickBooks button below . Once connect" &
    "ed you do not have to login again unless you disconnect."
		Me.txtConnectionMessage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'cmdContinue
		'
		Me.cmdContinue.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cmdContinue.AutoSize = True
		Me.cmdContinue.BackColor = System.Drawing.Color.ForestGreen
		Me.cmdContinue.Font = New System.Drawing.Font("Arial Black", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdContinue.ForeColor = System.Drawing.Color.White
		Me.cmdContinue.Location = New System.Drawing.Point(255, 457)
		Me.cmdContinue.Name = "cmdContinue"
		Me.cmdContinue.Size = New System.Drawing.Size(160, 50)
		Me.cmdContinue.TabIndex = 4
		Me.cmdContinue.Text = "Continue"
		Me.cmdContinue.UseVisualStyleBackColor = False
		'
		'cmdTerminate
		'
		Me.cmdTerminate.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cmdTerminate.AutoSize = True
		Me.cmdTerminate.BackColor = System.Drawing.Color.Red
		Me.cmdTerminate.Font = New System.Drawing.Font("Arial Black", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTerminate.ForeColor = System.Drawing.Color.White
		Me.cmdTerminate.Location = New System.Drawing.Point(22, 401)
		Me.cmdTerminate.Name = "cmdTerminate"
		Me.cmdTerminate.Size = New System.Drawing.Size(144, 50)
		Me.cmdTerminate.TabIndex = 5
		Me.cmdTerminate.Text = "Terminate"
		Me.cmdTerminate.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(14, 13)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(710, 340)
		Me.Label1.TabIndex = 6
		Me.Label1.Text = resources.GetString("Label1.Text")
		'
		'Timer1
		'
		Me.Timer1.Interval = 5000
		'
		'lblExpirationDate
		'
		Me.lblExpirationDate.AutoSize = True
		Me.lblExpirationDate.Location = New System.Drawing.Point(19, 357)
		Me.lblExpirationDate.Name = "lblExpirationDate"
		Me.lblExpirationDate.Size = New System.Drawing.Size(240, 13)
		Me.lblExpirationDate.TabIndex = 8
		Me.lblExpirationDate.Text = "QuickBooks Authorization token Expiration Date="
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabPage1)
		Me.TabControl1.Controls.Add(Me.TabPage2)
		Me.TabControl1.Controls.Add(Me.TabPage3)
		Me.TabControl1.Location = New System.Drawing.Point(12, 23)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(788, 328)
		Me.TabControl1.TabIndex = 9
		'
		'TabPage1
		'
		Me.TabPage1.AutoScroll = True
		Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage1.Controls.Add(Me.Panel1)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage1.Size = New System.Drawing.Size(780, 302)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "General"
		'
		'Panel1
		'
		Me.Panel1.AutoScroll = True
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Location = New System.Drawing.Point(6, 3)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(768, 293)
		Me.Panel1.TabIndex = 10
		'
		'TabPage2
		'
		Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage2.Controls.Add(Me.lblMultiPC)
		Me.TabPage2.Location = New System.Drawing.Point(4, 22)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage2.Size = New System.Drawing.Size(780, 302)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "Multi-User/PC"
		'
		'lblMultiPC
		'
		Me.lblMultiPC.AutoSize = True
		Me.lblMultiPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMultiPC.Location = New System.Drawing.Point(6, 3)
		Me.lblMultiPC.Name = "lblMultiPC"
		Me.lblMultiPC.Size = New System.Drawing.Size(652, 160)
		Me.lblMultiPC.TabIndex = 7
		Me.lblMultiPC.Text = resources.GetString("lblMultiPC.Text")
		Me.lblMultiPC.Visible = False
		'
		'TabPage3
		'
		Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage3.Controls.Add(Me.WebBrowser1)
		Me.TabPage3.Location = New System.Drawing.Point(4, 22)
		Me.TabPage3.Name = "TabPage3"
		Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage3.Size = New System.Drawing.Size(780, 302)
		Me.TabPage3.TabIndex = 2
		Me.TabPage3.Text = "TabPage3"
		'
		'WebBrowser1
		'
		Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.WebBrowser1.Location = New System.Drawing.Point(3, 3)
		Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
		Me.WebBrowser1.Name = "WebBrowser1"
		Me.WebBrowser1.Size = New System.Drawing.Size(774, 296)
		Me.WebBrowser1.TabIndex = 0
		'
		'cmdFreeze
		'
		Me.cmdFreeze.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cmdFreeze.AutoSize = True
		Me.cmdFreeze.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.cmdFreeze.Enabled = False
		Me.cmdFreeze.Font = New System.Drawing.Font("Arial Black", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFreeze.ForeColor = System.Drawing.Color.White
		Me.cmdFreeze.Location = New System.Drawing.Point(547, 401)
		Me.cmdFreeze.Name = "cmdFreeze"
		Me.cmdFreeze.Size = New System.Drawing.Size(185, 50)
		Me.cmdFreeze.TabIndex = 10
		Me.cmdFreeze.Text = "Freeze Countdown"
		Me.cmdFreeze.UseVisualStyleBackColor = False
		'
		'lblMsg
		'
		Me.lblMsg.AutoSize = True
		Me.lblMsg.Location = New System.Drawing.Point(13, 513)
		Me.lblMsg.Name = "lblMsg"
		Me.lblMsg.Size = New System.Drawing.Size(37, 13)
		Me.lblMsg.TabIndex = 11
		Me.lblMsg.Text = "lblMsg"
		'
		'lblCopyRight
		'
		Me.lblCopyRight.AutoSize = True
		Me.lblCopyRight.Location = New System.Drawing.Point(9, 553)
		Me.lblCopyRight.Name = "lblCopyRight"
		Me.lblCopyRight.Size = New System.Drawing.Size(345, 13)
		Me.lblCopyRight.TabIndex = 12
		Me.lblCopyRight.Text = "Copyright 2004 LorveTor Corp. Example City, USA.  All rights reserved"
		'
		'cmdManageConnectionDisconnect
		'
		Me.cmdManageConnectionDisconnect.BackColor = System.Drawing.Color.Red
		Me.cmdManageConnectionDisconnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdManageConnectionDisconnect.ForeColor = System.Drawing.Color.White
		Me.cmdManageConnectionDisconnect.Location = New System.Drawing.Point(547, 457)
		Me.cmdManageConnectionDisconnect.Name = "cmdManageConnectionDisconnect"
		Me.cmdManageConnectionDisconnect.Size = New System.Drawing.Size(179, 50)
		Me.cmdManageConnectionDisconnect.TabIndex = 14
		Me.cmdManageConnectionDisconnect.Text = "Disconnect from " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "QuickBooks"
		Me.cmdManageConnectionDisconnect.UseVisualStyleBackColor = False
		Me.cmdManageConnectionDisconnect.Visible = False
		'
		'cmdManageConnection
		'
		Me.cmdManageConnection.BackColor = System.Drawing.Color.Transparent
		Me.cmdManageConnection.Image = CType(resources.GetObject("cmdManageConnection.Image"), System.Drawing.Image)
		Me.cmdManageConnection.Location = New System.Drawing.Point(256, 401)
		Me.cmdManageConnection.Name = "cmdManageConnection"
		Me.cmdManageConnection.Size = New System.Drawing.Size(159, 46)
		Me.cmdManageConnection.TabIndex = 25
		Me.cmdManageConnection.UseVisualStyleBackColor = False
		'
		'cboBrowser
		'
		Me.cboBrowser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboBrowser.FormattingEnabled = True
		Me.cboBrowser.Items.AddRange(New Object() {"--Default--", "Chrome", "Edge"})
		Me.cboBrowser.Location = New System.Drawing.Point(641, 569)
		Me.cboBrowser.Name = "cboBrowser"
		Me.cboBrowser.Size = New System.Drawing.Size(121, 21)
		Me.cboBrowser.TabIndex = 26
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(620, 553)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(176, 13)
		Me.Label2.TabIndex = 27
		Me.Label2.Text = "Preferred Browser (Chrome or Edge)"
		'
		'cmdTest
		'
		Me.cmdTest.Location = New System.Drawing.Point(12, 464)
		Me.cmdTest.Name = "cmdTest"
		Me.cmdTest.Size = New System.Drawing.Size(113, 36)
		Me.cmdTest.TabIndex = 28
		Me.cmdTest.Text = "Test"
		Me.ToolTip1.SetToolTip(Me.cmdTest, "(For Testing Only)")
		Me.cmdTest.UseVisualStyleBackColor = True
		'
		'frmQBConnectDist
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(803, 591)
		Me.Controls.Add(Me.cmdTest)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.cboBrowser)
		Me.Controls.Add(Me.cmdManageConnection)
		Me.Controls.Add(Me.cmdManageConnectionDisconnect)
		Me.Controls.Add(Me.lblCopyRight)
		Me.Controls.Add(Me.lblMsg)
		Me.Controls.Add(Me.cmdFreeze)
		Me.Controls.Add(Me.TabControl1)
		Me.Controls.Add(Me.lblExpirationDate)
		Me.Controls.Add(Me.cmdTerminate)
		Me.Controls.Add(Me.cmdContinue)
		Me.Controls.Add(Me.txtConnectionMessage)
		Me.Controls.Add(Me.dataGridView1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmQBConnectDist"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "LorveTor Program "
		CType(Me.dataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabControl1.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.TabPage2.ResumeLayout(False)
		Me.TabPage2.PerformLayout()
		Me.TabPage3.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Private dataGridView1 As System.Windows.Forms.DataGridView
    Private txtConnectionMessage As System.Windows.Forms.TextBox
    Private WithEvents cmdContinue As Button
    Private WithEvents cmdTerminate As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents lblExpirationDate As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents lblMultiPC As Label
    Private WithEvents cmdFreeze As Button
    Friend WithEvents lblMsg As Label
    Friend WithEvents lblCopyRight As Label
    Friend WithEvents cmdManageConnectionDisconnect As Button
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents cmdManageConnection As Button
	Friend WithEvents cboBrowser As ComboBox
	Friend WithEvents Label2 As Label
	Friend WithEvents cmdTest As Button
	Public WithEvents ToolTip1 As ToolTip
End Class
