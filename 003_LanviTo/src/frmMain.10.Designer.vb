Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart11()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cboClassWarMono.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassWarMono.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassWarMono.Location = New System.Drawing.Point(362, 181)
        Me.cboClassWarMono.Name = "cboClassWarMono"
        Me.cboClassWarMono.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassWarMono.Size = New System.Drawing.Size(231, 22)
        Me.cboClassWarMono.TabIndex = 582
        Me.cboClassWarMono.Tag = "cboClassWarMono"
        Me.cboItemBaseMono.AllowDrop = True
        Me.cboItemBaseMono.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemBaseMono.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemBaseMono.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemBaseMono.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemBaseMono.Location = New System.Drawing.Point(90, 35)
        Me.cboItemBaseMono.Name = "cboItemBaseMono"
        Me.cboItemBaseMono.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemBaseMono.Size = New System.Drawing.Size(248, 22)
        Me.cboItemBaseMono.TabIndex = 567
        Me.cboItemBaseMono.Tag = "cboItemBaseMono"
        Me.cboItemWarMono.AllowDrop = True
        Me.cboItemWarMono.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemWarMono.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemWarMono.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemWarMono.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemWarMono.Location = New System.Drawing.Point(90, 181)
        Me.cboItemWarMono.Name = "cboItemWarMono"
        Me.cboItemWarMono.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemWarMono.Size = New System.Drawing.Size(248, 22)
        Me.cboItemWarMono.TabIndex = 581
        Me.cboItemWarMono.Tag = "cboItemWarMono"
        Me.ToolTip1.SetToolTip(Me.cboItemWarMono, resources.GetString("cboItemWarMono.ToolTip"))
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(16, 126)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(47, 13)
        Me.Label26.TabIndex = 574
        Me.Label26.Text = "Supplies"
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(16, 184)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(57, 13)
        Me.Label28.TabIndex = 580
        Me.Label28.Text = "Warrantee"
        Me.cboItemSupMono.AllowDrop = True
        Me.cboItemSupMono.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemSupMono.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemSupMono.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemSupMono.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemSupMono.Location = New System.Drawing.Point(90, 123)
        Me.cboItemSupMono.Name = "cboItemSupMono"
        Me.cboItemSupMono.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemSupMono.Size = New System.Drawing.Size(248, 22)
        Me.cboItemSupMono.TabIndex = 575
        Me.cboItemSupMono.Tag = "cboItemSupMono"
        Me.cboClassServMono.AllowDrop = True
        Me.cboClassServMono.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassServMono.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassServMono.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassServMono.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassServMono.Location = New System.Drawing.Point(363, 153)
        Me.cboClassServMono.Name = "cboClassServMono"
        Me.cboClassServMono.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassServMono.Size = New System.Drawing.Size(231, 22)
        Me.cboClassServMono.TabIndex = 579
        Me.cboClassServMono.Tag = "cboClassServMono"
        Me.cboClassSupMono.AllowDrop = True
        Me.cboClassSupMono.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassSupMono.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassSupMono.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassSupMono.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassSupMono.Location = New System.Drawing.Point(362, 123)
        Me.cboClassSupMono.Name = "cboClassSupMono"
        Me.cboClassSupMono.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassSupMono.Size = New System.Drawing.Size(231, 22)
        Me.cboClassSupMono.TabIndex = 576
        Me.cboClassSupMono.Tag = "cboClassSupMono"
        Me.cboItemServMono.AllowDrop = True
        Me.cboItemServMono.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemServMono.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemServMono.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemServMono.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemServMono.Location = New System.Drawing.Point(91, 153)
        Me.cboItemServMono.Name = "cboItemServMono"
        Me.cboItemServMono.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemServMono.Size = New System.Drawing.Size(248, 22)
        Me.cboItemServMono.TabIndex = 578
        Me.cboItemServMono.Tag = "cboItemServMono"
        Me.ToolTip1.SetToolTip(Me.cboItemServMono, resources.GetString("cboItemServMono.ToolTip"))
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(17, 156)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(43, 13)
        Me.Label27.TabIndex = 577
        Me.Label27.Text = "Service"
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.GroupBox21)
        Me.TabPage2.Controls.Add(Me.GroupBox22)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(799, 568)
        Me.TabPage2.TabIndex = 16
        Me.TabPage2.Text = "TabPage2"
        Me.GroupBox21.Controls.Add(Me.Label41)
        Me.GroupBox21.Controls.Add(Me.Label42)
        Me.GroupBox21.Controls.Add(Me.cboItemOverColor1)
        Me.GroupBox21.Controls.Add(Me.cboClassBaseColor1)
        Me.GroupBox21.Controls.Add(Me.cboItemBaseColor1)
        Me.GroupBox21.Controls.Add(Me.cboClassWarColor1)
        Me.GroupBox21.Controls.Add(Me.cboClassOverColor1)
        Me.GroupBox21.Controls.Add(Me.cboItemWarColor1)
        Me.GroupBox21.Controls.Add(Me.Label38)
        Me.GroupBox21.Controls.Add(Me.Label36)
        Me.GroupBox21.Controls.Add(Me.cboItemSupColor1)
        Me.GroupBox21.Controls.Add(Me.cboClassServColor1)
        Me.GroupBox21.Controls.Add(Me.cboClassSupColor1)
        Me.GroupBox21.Controls.Add(Me.cboItemServColor1)
        Me.GroupBox21.Controls.Add(Me.Label37)
        Me.GroupBox21.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(620, 196)
        Me.GroupBox21.TabIndex = 536
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "GroupBox21"
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(23, 33)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(68, 13)
        Me.Label41.TabIndex = 566
        Me.Label41.Text = "Base Charge"
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(23, 68)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(48, 13)
        Me.Label42.TabIndex = 568
        Me.Label42.Text = "Overage"
        Me.cboItemOverColor1.AllowDrop = True
        Me.cboItemOverColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemOverColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemOverColor1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemOverColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemOverColor1.Location = New System.Drawing.Point(97, 65)
        Me.cboItemOverColor1.Name = "cboItemOverColor1"
        Me.cboItemOverColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemOverColor1.Size = New System.Drawing.Size(248, 22)
        Me.cboItemOverColor1.TabIndex = 569
        Me.cboItemOverColor1.Tag = "cboItemOverColor1"
        Me.cboClassBaseColor1.AllowDrop = True
        Me.cboClassBaseColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassBaseColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassBaseColor1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassBaseColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassBaseColor1.Location = New System.Drawing.Point(369, 33)
        Me.cboClassBaseColor1.Name = "cboClassBaseColor1"
        Me.cboClassBaseColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassBaseColor1.Size = New System.Drawing.Size(231, 22)
        Me.cboClassBaseColor1.TabIndex = 570
        Me.cboClassBaseColor1.Tag = "cboClassBaseColor1"
        Me.cboItemBaseColor1.AllowDrop = True
        Me.cboItemBaseColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemBaseColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemBaseColor1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemBaseColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemBaseColor1.Location = New System.Drawing.Point(97, 33)
        Me.cboItemBaseColor1.Name = "cboItemBaseColor1"
        Me.cboItemBaseColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemBaseColor1.Size = New System.Drawing.Size(248, 22)
        Me.cboItemBaseColor1.TabIndex = 567
        Me.cboItemBaseColor1.Tag = "cboItemBaseColor1"
        Me.cboClassWarColor1.AllowDrop = True
        Me.cboClassWarColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassWarColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassWarColor1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassWarColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassWarColor1.Location = New System.Drawing.Point(369, 163)
        Me.cboClassWarColor1.Name = "cboClassWarColor1"
        Me.cboClassWarColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassWarColor1.Size = New System.Drawing.Size(231, 22)
        Me.cboClassWarColor1.TabIndex = 582
        Me.cboClassWarColor1.Tag = "cboClassWarColor1"
        Me.cboClassOverColor1.AllowDrop = True
        Me.cboClassOverColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassOverColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassOverColor1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassOverColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassOverColor1.Location = New System.Drawing.Point(369, 65)
        Me.cboClassOverColor1.Name = "cboClassOverColor1"
        Me.cboClassOverColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassOverColor1.Size = New System.Drawing.Size(231, 22)
        Me.cboClassOverColor1.TabIndex = 573
        Me.cboClassOverColor1.Tag = "cboClassOverColor1"
        Me.cboItemWarColor1.AllowDrop = True
        Me.cboItemWarColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemWarColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemWarColor1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemWarColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemWarColor1.Location = New System.Drawing.Point(97, 163)
        Me.cboItemWarColor1.Name = "cboItemWarColor1"
        Me.cboItemWarColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemWarColor1.Size = New System.Drawing.Size(248, 22)
        Me.cboItemWarColor1.TabIndex = 581
        Me.cboItemWarColor1.Tag = "cboItemWarColor1"
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(23, 108)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(47, 13)
        Me.Label38.TabIndex = 574
        Me.Label38.Text = "Supplies"
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(23, 166)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(57, 13)
        Me.Label36.TabIndex = 580
        Me.Label36.Text = "Warrantee"
        Me.cboItemSupColor1.AllowDrop = True
        Me.cboItemSupColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemSupColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemSupColor1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemSupColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemSupColor1.Location = New System.Drawing.Point(97, 105)
        Me.cboItemSupColor1.Name = "cboItemSupColor1"
        Me.cboItemSupColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemSupColor1.Size = New System.Drawing.Size(248, 22)
        Me.cboItemSupColor1.TabIndex = 575
        Me.cboItemSupColor1.Tag = "cboItemSupColor1"
        Me.cboClassServColor1.AllowDrop = True
        Me.cboClassServColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassServColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassServColor1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassServColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassServColor1.Location = New System.Drawing.Point(370, 135)
        Me.cboClassServColor1.Name = "cboClassServColor1"
        Me.cboClassServColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassServColor1.Size = New System.Drawing.Size(231, 22)
        Me.cboClassServColor1.TabIndex = 579
        Me.cboClassServColor1.Tag = "cboClassServColor1"
        Me.cboClassSupColor1.AllowDrop = True
        Me.cboClassSupColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassSupColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassSupColor1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassSupColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassSupColor1.Location = New System.Drawing.Point(369, 105)
        Me.cboClassSupColor1.Name = "cboClassSupColor1"
        Me.cboClassSupColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassSupColor1.Size = New System.Drawing.Size(231, 22)
        Me.cboClassSupColor1.TabIndex = 576
        Me.cboClassSupColor1.Tag = "cboClassSupColor1"
        Me.cboItemServColor1.AllowDrop = True
        Me.cboItemServColor1.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemServColor1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemServColor1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemServColor1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemServColor1.Location = New System.Drawing.Point(98, 135)
        Me.cboItemServColor1.Name = "cboItemServColor1"
        Me.cboItemServColor1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemServColor1.Size = New System.Drawing.Size(248, 22)
        Me.cboItemServColor1.TabIndex = 578
        Me.cboItemServColor1.Tag = "cboItemServColor1"
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(24, 138)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(43, 13)
        Me.Label37.TabIndex = 577
        Me.Label37.Text = "Service"
        Me.GroupBox22.Controls.Add(Me.GroupBox23)
        Me.GroupBox22.Controls.Add(Me.Label55)
        Me.GroupBox22.Controls.Add(Me.Label56)
        Me.GroupBox22.Controls.Add(Me.cboItemOverColor2)
        Me.GroupBox22.Controls.Add(Me.cboClassBaseColor2)
        Me.GroupBox22.Controls.Add(Me.cboItemBaseColor2)
        Me.GroupBox22.Controls.Add(Me.cboClassWarColor2)
        Me.GroupBox22.Controls.Add(Me.cboClassOverColor2)
        Me.GroupBox22.Controls.Add(Me.cboItemWarColor2)
        Me.GroupBox22.Controls.Add(Me.Label52)
        Me.GroupBox22.Controls.Add(Me.Label50)
        Me.GroupBox22.Controls.Add(Me.cboItemSupColor2)
        Me.GroupBox22.Controls.Add(Me.cboClassServColor2)
        Me.GroupBox22.Controls.Add(Me.cboClassSupColor2)
        Me.GroupBox22.Controls.Add(Me.cboItemServColor2)
        Me.GroupBox22.Controls.Add(Me.Label51)
        Me.GroupBox22.Location = New System.Drawing.Point(6, 197)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(611, 187)
        Me.GroupBox22.TabIndex = 537
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "GroupBox22"
        Me.GroupBox23.Controls.Add(Me.Label48)
        Me.GroupBox23.Controls.Add(Me.Label49)
        Me.GroupBox23.Controls.Add(Me.cboItemOverColor3)
        Me.GroupBox23.Controls.Add(Me.cboClassBaseColor3)
        Me.GroupBox23.Controls.Add(Me.cboItemBaseColor3)
        Me.GroupBox23.Controls.Add(Me.cboClassWarColor3)
        Me.GroupBox23.Controls.Add(Me.cboClassOverColor3)
        Me.GroupBox23.Controls.Add(Me.cboItemWarColor3)
        Me.GroupBox23.Controls.Add(Me.Label45)
        Me.GroupBox23.Controls.Add(Me.Label43)
        Me.GroupBox23.Controls.Add(Me.cboItemSupColor3)
        Me.GroupBox23.Controls.Add(Me.cboClassServColor3)
        Me.GroupBox23.Controls.Add(Me.cboClassSupColor3)
        Me.GroupBox23.Controls.Add(Me.cboItemServColor3)
        Me.GroupBox23.Controls.Add(Me.Label44)
        Me.GroupBox23.Location = New System.Drawing.Point(262, 103)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(596, 186)
        Me.GroupBox23.TabIndex = 538
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "GroupBox23"
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(17, 24)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(68, 13)
        Me.Label48.TabIndex = 566
        Me.Label48.Text = "Base Charge"
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(17, 53)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(48, 13)
        Me.Label49.TabIndex = 568
        Me.Label49.Text = "Overage"
        Me.cboItemOverColor3.AllowDrop = True
        Me.cboItemOverColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemOverColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemOverColor3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemOverColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemOverColor3.Location = New System.Drawing.Point(91, 50)
        Me.cboItemOverColor3.Name = "cboItemOverColor3"
        Me.cboItemOverColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemOverColor3.Size = New System.Drawing.Size(248, 22)
        Me.cboItemOverColor3.TabIndex = 569
        Me.cboItemOverColor3.Tag = "cboItemOverColor3"
        Me.cboClassBaseColor3.AllowDrop = True
        Me.cboClassBaseColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassBaseColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassBaseColor3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassBaseColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassBaseColor3.Location = New System.Drawing.Point(363, 24)
        Me.cboClassBaseColor3.Name = "cboClassBaseColor3"
        Me.cboClassBaseColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassBaseColor3.Size = New System.Drawing.Size(231, 22)
        Me.cboClassBaseColor3.TabIndex = 570
        Me.cboClassBaseColor3.Tag = "cboClassBaseColor3"
        Me.cboItemBaseColor3.AllowDrop = True
        Me.cboItemBaseColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemBaseColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemBaseColor3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemBaseColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemBaseColor3.Location = New System.Drawing.Point(91, 24)
        Me.cboItemBaseColor3.Name = "cboItemBaseColor3"
        Me.cboItemBaseColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemBaseColor3.Size = New System.Drawing.Size(248, 22)
        Me.cboItemBaseColor3.TabIndex = 567
        Me.cboItemBaseColor3.Tag = "cboItemBaseColor3"
        Me.cboClassWarColor3.AllowDrop = True
        Me.cboClassWarColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassWarColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassWarColor3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassWarColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassWarColor3.Location = New System.Drawing.Point(363, 148)
        Me.cboClassWarColor3.Name = "cboClassWarColor3"
        Me.cboClassWarColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassWarColor3.Size = New System.Drawing.Size(231, 22)
        Me.cboClassWarColor3.TabIndex = 582
        Me.cboClassWarColor3.Tag = "cboClassWarColor3"
        Me.cboClassOverColor3.AllowDrop = True
        Me.cboClassOverColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassOverColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassOverColor3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassOverColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassOverColor3.Location = New System.Drawing.Point(363, 50)
        Me.cboClassOverColor3.Name = "cboClassOverColor3"
        Me.cboClassOverColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassOverColor3.Size = New System.Drawing.Size(231, 22)
        Me.cboClassOverColor3.TabIndex = 573
        Me.cboClassOverColor3.Tag = "cboClassOverColor3"
        Me.cboItemWarColor3.AllowDrop = True
        Me.cboItemWarColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemWarColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemWarColor3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemWarColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemWarColor3.Location = New System.Drawing.Point(91, 148)
        Me.cboItemWarColor3.Name = "cboItemWarColor3"
        Me.cboItemWarColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemWarColor3.Size = New System.Drawing.Size(248, 22)
        Me.cboItemWarColor3.TabIndex = 581
        Me.cboItemWarColor3.Tag = "cboItemWarColor3"
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(17, 93)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(47, 13)
        Me.Label45.TabIndex = 574
        Me.Label45.Text = "Supplies"
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(17, 151)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(57, 13)
        Me.Label43.TabIndex = 580
        Me.Label43.Text = "Warrantee"
        Me.cboItemSupColor3.AllowDrop = True
        Me.cboItemSupColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemSupColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemSupColor3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemSupColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemSupColor3.Location = New System.Drawing.Point(91, 90)
        Me.cboItemSupColor3.Name = "cboItemSupColor3"
        Me.cboItemSupColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemSupColor3.Size = New System.Drawing.Size(248, 22)
        Me.cboItemSupColor3.TabIndex = 575
        Me.cboItemSupColor3.Tag = "cboItemSupColor3"
        Me.cboClassServColor3.AllowDrop = True
        Me.cboClassServColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassServColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassServColor3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassServColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassServColor3.Location = New System.Drawing.Point(364, 120)
        Me.cboClassServColor3.Name = "cboClassServColor3"
        Me.cboClassServColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassServColor3.Size = New System.Drawing.Size(231, 22)
        Me.cboClassServColor3.TabIndex = 579
        Me.cboClassServColor3.Tag = "cboClassServColor3"
        Me.cboClassSupColor3.AllowDrop = True
        Me.cboClassSupColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassSupColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassSupColor3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassSupColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassSupColor3.Location = New System.Drawing.Point(363, 90)
        Me.cboClassSupColor3.Name = "cboClassSupColor3"
        Me.cboClassSupColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassSupColor3.Size = New System.Drawing.Size(231, 22)
        Me.cboClassSupColor3.TabIndex = 576
        Me.cboClassSupColor3.Tag = "cboClassSupColor3"
        Me.cboItemServColor3.AllowDrop = True
        Me.cboItemServColor3.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemServColor3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemServColor3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemServColor3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemServColor3.Location = New System.Drawing.Point(92, 120)
        Me.cboItemServColor3.Name = "cboItemServColor3"
        Me.cboItemServColor3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemServColor3.Size = New System.Drawing.Size(248, 22)
        Me.cboItemServColor3.TabIndex = 578
        Me.cboItemServColor3.Tag = "cboItemServColor3"
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(18, 123)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(43, 13)
        Me.Label44.TabIndex = 577
        Me.Label44.Text = "Service"
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(22, 31)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(68, 13)
        Me.Label55.TabIndex = 566
        Me.Label55.Text = "Base Charge"
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(24, 63)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(48, 13)
        Me.Label56.TabIndex = 568
        Me.Label56.Text = "Overage"
        Me.cboItemOverColor2.AllowDrop = True
        Me.cboItemOverColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemOverColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemOverColor2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemOverColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemOverColor2.Location = New System.Drawing.Point(98, 60)
        Me.cboItemOverColor2.Name = "cboItemOverColor2"
        Me.cboItemOverColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemOverColor2.Size = New System.Drawing.Size(248, 22)
        Me.cboItemOverColor2.TabIndex = 569
        Me.cboItemOverColor2.Tag = "cboItemOverColor2"
        Me.ToolTip1.SetToolTip(Me.cboItemOverColor2, resources.GetString("cboItemOverColor2.ToolTip"))
        Me.cboClassBaseColor2.AllowDrop = True
        Me.cboClassBaseColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassBaseColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassBaseColor2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassBaseColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassBaseColor2.Location = New System.Drawing.Point(368, 31)
        Me.cboClassBaseColor2.Name = "cboClassBaseColor2"
        Me.cboClassBaseColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassBaseColor2.Size = New System.Drawing.Size(231, 22)
        Me.cboClassBaseColor2.TabIndex = 570
        Me.cboClassBaseColor2.Tag = "cboClassBaseColor2"
        Me.cboItemBaseColor2.AllowDrop = True
        Me.cboItemBaseColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemBaseColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemBaseColor2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemBaseColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemBaseColor2.Location = New System.Drawing.Point(96, 31)
        Me.cboItemBaseColor2.Name = "cboItemBaseColor2"
        Me.cboItemBaseColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemBaseColor2.Size = New System.Drawing.Size(248, 22)
        Me.cboItemBaseColor2.TabIndex = 567
        Me.cboItemBaseColor2.Tag = "cboItemBaseColor2"
        Me.cboClassWarColor2.AllowDrop = True
        Me.cboClassWarColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassWarColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassWarColor2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassWarColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassWarColor2.Location = New System.Drawing.Point(370, 158)
        Me.cboClassWarColor2.Name = "cboClassWarColor2"
        Me.cboClassWarColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassWarColor2.Size = New System.Drawing.Size(231, 22)
        Me.cboClassWarColor2.TabIndex = 582
        Me.cboClassWarColor2.Tag = "cboClassWarColor2"
        Me.cboClassOverColor2.AllowDrop = True
        Me.cboClassOverColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassOverColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassOverColor2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassOverColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassOverColor2.Location = New System.Drawing.Point(370, 60)
        Me.cboClassOverColor2.Name = "cboClassOverColor2"
        Me.cboClassOverColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassOverColor2.Size = New System.Drawing.Size(231, 22)
        Me.cboClassOverColor2.TabIndex = 573
        Me.cboClassOverColor2.Tag = "cboClassOverColor2"
        Me.cboItemWarColor2.AllowDrop = True
        Me.cboItemWarColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemWarColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemWarColor2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemWarColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemWarColor2.Location = New System.Drawing.Point(98, 158)
        Me.cboItemWarColor2.Name = "cboItemWarColor2"
        Me.cboItemWarColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemWarColor2.Size = New System.Drawing.Size(248, 22)
        Me.cboItemWarColor2.TabIndex = 581
        Me.cboItemWarColor2.Tag = "cboItemWarColor2"
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(24, 103)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(47, 13)
        Me.Label52.TabIndex = 574
        Me.Label52.Text = "Supplies"
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(24, 161)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(57, 13)
        Me.Label50.TabIndex = 580
        Me.Label50.Text = "Warrantee"
        Me.cboItemSupColor2.AllowDrop = True
        Me.cboItemSupColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemSupColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemSupColor2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemSupColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemSupColor2.Location = New System.Drawing.Point(98, 100)
        Me.cboItemSupColor2.Name = "cboItemSupColor2"
        Me.cboItemSupColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemSupColor2.Size = New System.Drawing.Size(248, 22)
        Me.cboItemSupColor2.TabIndex = 575
        Me.cboItemSupColor2.Tag = "cboItemSupColor2"
        Me.cboClassServColor2.AllowDrop = True
        Me.cboClassServColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassServColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassServColor2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassServColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassServColor2.Location = New System.Drawing.Point(371, 130)
        Me.cboClassServColor2.Name = "cboClassServColor2"
        Me.cboClassServColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassServColor2.Size = New System.Drawing.Size(231, 22)
        Me.cboClassServColor2.TabIndex = 579
        Me.cboClassServColor2.Tag = "cboClassServColor2"
        Me.cboClassSupColor2.AllowDrop = True
        Me.cboClassSupColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassSupColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassSupColor2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassSupColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassSupColor2.Location = New System.Drawing.Point(370, 100)
        Me.cboClassSupColor2.Name = "cboClassSupColor2"
        Me.cboClassSupColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassSupColor2.Size = New System.Drawing.Size(231, 22)
        Me.cboClassSupColor2.TabIndex = 576
        Me.cboClassSupColor2.Tag = "cboClassSupColor2"
        Me.cboItemServColor2.AllowDrop = True
        Me.cboItemServColor2.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemServColor2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemServColor2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemServColor2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemServColor2.Location = New System.Drawing.Point(99, 130)
        Me.cboItemServColor2.Name = "cboItemServColor2"
        Me.cboItemServColor2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemServColor2.Size = New System.Drawing.Size(248, 22)
        Me.cboItemServColor2.TabIndex = 578
        Me.cboItemServColor2.Tag = "cboItemServColor2"
        Me.ToolTip1.SetToolTip(Me.cboItemServColor2, resources.GetString("cboItemServColor2.ToolTip"))
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(25, 133)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(43, 13)
        Me.Label51.TabIndex = 577
        Me.Label51.Text = "Service"
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me._fraBase_9)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(799, 568)
        Me.TabPage3.TabIndex = 17
        Me.TabPage3.Text = "TabPage3"
        Me._fraBase_9.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_9.Controls.Add(Me.txtPrefixNames)
        Me._fraBase_9.Controls.Add(Me.Label18)
        Me._fraBase_9.Controls.Add(Me.Label19)
        Me._fraBase_9.Controls.Add(Me.lstOptInput)
        Me._fraBase_9.Controls.Add(Me.fraPaymentByCreditMemo)
        Me._fraBase_9.Controls.Add(Me.fraAccnts)
        Me._fraBase_9.Controls.Add(Me.fraSpecialFunctions)
        Me._fraBase_9.Controls.Add(Me._lbl_10)
        Me._fraBase_9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_9.Location = New System.Drawing.Point(6, 6)
        Me._fraBase_9.Name = "_fraBase_9"
        Me._fraBase_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_9.Size = New System.Drawing.Size(915, 506)
        Me._fraBase_9.TabIndex = 129
        Me._fraBase_9.TabStop = False
        Me.txtPrefixNames.AcceptsReturn = True
        Me.txtPrefixNames.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrefixNames.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrefixNames.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrefixNames.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrefixNames.Location = New System.Drawing.Point(569, 431)
        Me.txtPrefixNames.MaxLength = 0
        Me.txtPrefixNames.Name = "txtPrefixNames"
        Me.txtPrefixNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrefixNames.Size = New System.Drawing.Size(89, 20)
        Me.txtPrefixNames.TabIndex = 591
        Me.txtPrefixNames.Tag = "txtPrefixNames"
        Me.ToolTip1.SetToolTip(Me.txtPrefixNames, "Prefix names with this. Use a ~ for a space")
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(456, 437)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(107, 14)
        Me.Label18.TabIndex = 590
        Me.Label18.Text = "Prefix all names with"
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(456, 367)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(44, 14)
        Me.Label19.TabIndex = 589
        Me.Label19.Text = "Options"
        Me.lstOptInput.BackColor = System.Drawing.SystemColors.Window
        Me.lstOptInput.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstOptInput.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstOptInput.Items.AddRange(New Object() {"Balancing Entries Format", "Purchases does NOT use Items but accounts"})
        Me.lstOptInput.Location = New System.Drawing.Point(456, 384)
        Me.lstOptInput.Name = "lstOptInput"
        Me.lstOptInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstOptInput.Size = New System.Drawing.Size(297, 34)
        Me.lstOptInput.TabIndex = 499
        Me.lstOptInput.Tag = "lstOptInput"
        Me.fraPaymentByCreditMemo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPaymentByCreditMemo.Controls.Add(Me.CheckedListBox1)
        Me.fraPaymentByCreditMemo.Controls.Add(Me._cboCol_101)
        Me.fraPaymentByCreditMemo.Controls.Add(Me._cboCol_100)
        Me.fraPaymentByCreditMemo.Controls.Add(Me._lbl_22)
        Me.fraPaymentByCreditMemo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPaymentByCreditMemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPaymentByCreditMemo.Location = New System.Drawing.Point(448, 192)
        Me.fraPaymentByCreditMemo.Name = "fraPaymentByCreditMemo"
        Me.fraPaymentByCreditMemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPaymentByCreditMemo.Size = New System.Drawing.Size(337, 145)
        Me.fraPaymentByCreditMemo.TabIndex = 359
        Me.fraPaymentByCreditMemo.TabStop = False
        Me.fraPaymentByCreditMemo.Text = "Payment Via Credit Memos (Gold Edition or Better)"
        Me.CheckedListBox1.BackColor = System.Drawing.SystemColors.Window
        Me.CheckedListBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckedListBox1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckedListBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CheckedListBox1.Items.AddRange(New Object() {"Credit Amount Is Part Of total paymemt Amoumt", "Must be only 1 Credit Memo for Exact Amount"})
        Me.CheckedListBox1.Location = New System.Drawing.Point(8, 64)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckedListBox1.Size = New System.Drawing.Size(297, 64)
        Me.CheckedListBox1.TabIndex = 366
        Me.CheckedListBox1.Tag = "lstPaymentCreditOptions"
        Me._cboCol_101.BackColor = System.Drawing.SystemColors.Window
        Me._cboCol_101.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCol_101.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCol_101.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCol_101.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCol_101.Location = New System.Drawing.Point(192, 32)
        Me._cboCol_101.Name = "_cboCol_101"
        Me._cboCol_101.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCol_101.Size = New System.Drawing.Size(49, 22)
        Me._cboCol_101.TabIndex = 365
        Me._cboCol_101.Visible = False
        Me._cboCol_100.BackColor = System.Drawing.SystemColors.Window
        Me._cboCol_100.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboCol_100.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboCol_100.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboCol_100.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboCol_100.Location = New System.Drawing.Point(16, 32)
        Me._cboCol_100.Name = "_cboCol_100"
        Me._cboCol_100.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboCol_100.Size = New System.Drawing.Size(49, 22)
        Me._cboCol_100.TabIndex = 364
        Me._lbl_22.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_22.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_22.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_22.Location = New System.Drawing.Point(8, 16)
        Me._lbl_22.Name = "_lbl_22"
        Me._lbl_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_22.Size = New System.Drawing.Size(323, 13)
        Me._lbl_22.TabIndex = 361
        Me._lbl_22.Text = "Credit Amt"
        Me.fraAccnts.BackColor = System.Drawing.SystemColors.Control
        Me.fraAccnts.Controls.Add(Me._cboAccnt_0)
        Me.fraAccnts.Controls.Add(Me._cboAccnt_1)
        Me.fraAccnts.Controls.Add(Me._cboAccnt_2)
        Me.fraAccnts.Controls.Add(Me._cboAccnt_3)
        Me.fraAccnts.Controls.Add(Me._cboAccnt_4)
        Me.fraAccnts.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAccnts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAccnts.Location = New System.Drawing.Point(8, 184)
        Me.fraAccnts.Name = "fraAccnts"
        Me.fraAccnts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAccnts.Size = New System.Drawing.Size(369, 153)
        Me.fraAccnts.TabIndex = 343
        Me.fraAccnts.TabStop = False
        Me.fraAccnts.Text = "Account for each Horizontal Group (Gold Edition or Better)"
        Me.ToolTip1.SetToolTip(Me.fraAccnts, "These accounts will be used if not in file.")
        Me._cboAccnt_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccnt_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccnt_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccnt_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccnt_0.Location = New System.Drawing.Point(16, 24)
        Me._cboAccnt_0.Name = "_cboAccnt_0"
        Me._cboAccnt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccnt_0.Size = New System.Drawing.Size(345, 22)
        Me._cboAccnt_0.TabIndex = 348
        Me.ToolTip1.SetToolTip(Me._cboAccnt_0, "The Account if not provided in the file (Gold Edition or Better)")
        Me._cboAccnt_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccnt_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccnt_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccnt_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccnt_1.Location = New System.Drawing.Point(16, 48)
        Me._cboAccnt_1.Name = "_cboAccnt_1"
        Me._cboAccnt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccnt_1.Size = New System.Drawing.Size(345, 22)
        Me._cboAccnt_1.TabIndex = 347
        Me.ToolTip1.SetToolTip(Me._cboAccnt_1, "The Account if not provided in the file (Gold Edition or Better)")
        Me._cboAccnt_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccnt_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccnt_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccnt_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccnt_2.Location = New System.Drawing.Point(16, 72)
        Me._cboAccnt_2.Name = "_cboAccnt_2"
        Me._cboAccnt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccnt_2.Size = New System.Drawing.Size(345, 22)
        Me._cboAccnt_2.TabIndex = 346
        Me.ToolTip1.SetToolTip(Me._cboAccnt_2, "The Account if not provided in the file (Gold Edition or Better)")
        Me._cboAccnt_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccnt_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccnt_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccnt_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccnt_3.Location = New System.Drawing.Point(16, 96)
        Me._cboAccnt_3.Name = "_cboAccnt_3"
        Me._cboAccnt_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccnt_3.Size = New System.Drawing.Size(345, 22)
        Me._cboAccnt_3.TabIndex = 345
        Me.ToolTip1.SetToolTip(Me._cboAccnt_3, "The Account if not provided in the file (Gold Edition or Better)")
        Me._cboAccnt_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccnt_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccnt_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccnt_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccnt_4.Location = New System.Drawing.Point(16, 120)
        Me._cboAccnt_4.Name = "_cboAccnt_4"
        Me._cboAccnt_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccnt_4.Size = New System.Drawing.Size(345, 22)
        Me._cboAccnt_4.TabIndex = 344
        Me.ToolTip1.SetToolTip(Me._cboAccnt_4, "The Account if not provided in the file (Gold Edition or Better)")
        Me.fraSpecialFunctions.BackColor = System.Drawing.SystemColors.Control
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecPerRowCombine_2)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecActive_2)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecAny_2)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecTrnsType_2)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecCol_2)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecIf_2)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecMatchCase_2)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecAction_2)
        Me.fraSpecialFunctions.Controls.Add(Me._txtSpec_2)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecAccnt1_2)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecAccnt2_2)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecPerRow_2)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecPerRowCombine_1)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecActive_1)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecAny_1)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecTrnsType_1)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecCol_1)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecIf_1)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecMatchCase_1)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecAction_1)
        Me.fraSpecialFunctions.Controls.Add(Me._txtSpec_1)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecAccnt1_1)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecAccnt2_1)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecPerRow_1)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecPerRowCombine_0)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecPerRow_0)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecAccnt2_0)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecAccnt1_0)
        Me.fraSpecialFunctions.Controls.Add(Me.cmdSpecReset)
        Me.fraSpecialFunctions.Controls.Add(Me._cboCol_99)
        Me.fraSpecialFunctions.Controls.Add(Me._txtSpec_0)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecAction_0)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecMatchCase_0)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecIf_0)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecCol_0)
        Me.fraSpecialFunctions.Controls.Add(Me._cboSpecTrnsType_0)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecAny_0)
        Me.fraSpecialFunctions.Controls.Add(Me._chkSpecActive_0)
        Me.fraSpecialFunctions.Controls.Add(Me._lbl_9)
        Me.fraSpecialFunctions.Controls.Add(Me._lbl_105)
        Me.fraSpecialFunctions.Controls.Add(Me._lbl_104)
        Me.fraSpecialFunctions.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSpecialFunctions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSpecialFunctions.Location = New System.Drawing.Point(19, 19)
        Me.fraSpecialFunctions.Name = "fraSpecialFunctions"
        Me.fraSpecialFunctions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSpecialFunctions.Size = New System.Drawing.Size(777, 169)
        Me.fraSpecialFunctions.TabIndex = 311
        Me.fraSpecialFunctions.TabStop = False
        Me.fraSpecialFunctions.Text = "Special Functions"
        Me._chkSpecPerRowCombine_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkSpecPerRowCombine_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkSpecPerRowCombine_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkSpecPerRowCombine_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkSpecPerRowCombine_2.Location = New System.Drawing.Point(744, 128)
        Me._chkSpecPerRowCombine_2.Name = "_chkSpecPerRowCombine_2"
        Me._chkSpecPerRowCombine_2.RightToLeft = System.Windows.Forms.RightToLeft.No
    End Sub
#End Region
End Class
