<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSysInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSysInfo))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblCurrentUser = New System.Windows.Forms.Label()
        Me.lblCurrentPrinciple = New System.Windows.Forms.Label()
        Me.TabPageSystem = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Folder = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Path = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Browse = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Read = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Write = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPagePPP = New System.Windows.Forms.TabPage()
        Me.DataGridViewPPP = New System.Windows.Forms.DataGridView()
        Me.PPPItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PPPPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PPPBrowse = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PPPRead = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PPPWrite = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblWinName = New System.Windows.Forms.Label()
        Me.lblWinVersion = New System.Windows.Forms.Label()
        Me.lblUACCaption = New System.Windows.Forms.Label()
        Me.lblUACEnabled = New System.Windows.Forms.Label()
        Me.TabPageSystem.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPagePPP.SuspendLayout()
        CType(Me.DataGridViewPPP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Current User:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Current User Roles:"
        '
        'lblCurrentUser
        '
        Me.lblCurrentUser.AutoSize = True
        Me.lblCurrentUser.Location = New System.Drawing.Point(151, 9)
        Me.lblCurrentUser.Name = "lblCurrentUser"
        Me.lblCurrentUser.Size = New System.Drawing.Size(69, 13)
        Me.lblCurrentUser.TabIndex = 6
        Me.lblCurrentUser.Text = "Current User:"
        '
        'lblCurrentPrinciple
        '
        Me.lblCurrentPrinciple.AutoSize = True
        Me.lblCurrentPrinciple.Location = New System.Drawing.Point(151, 31)
        Me.lblCurrentPrinciple.Name = "lblCurrentPrinciple"
        Me.lblCurrentPrinciple.Size = New System.Drawing.Size(69, 13)
        Me.lblCurrentPrinciple.TabIndex = 7
        Me.lblCurrentPrinciple.Text = "Current User:"
        '
        'TabPageSystem
        '
        Me.TabPageSystem.Controls.Add(Me.DataGridView1)
        Me.TabPageSystem.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSystem.Name = "TabPageSystem"
        Me.TabPageSystem.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSystem.Size = New System.Drawing.Size(718, 191)
        Me.TabPageSystem.TabIndex = 0
        Me.TabPageSystem.Text = "System"
        Me.TabPageSystem.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Folder, Me.Path, Me.Browse, Me.Read, Me.Write})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.Location = New System.Drawing.Point(3, 3)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(719, 195)
        Me.DataGridView1.TabIndex = 4
        '
        'Folder
        '
        Me.Folder.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Folder.HeaderText = "Folder"
        Me.Folder.Name = "Folder"
        Me.Folder.ReadOnly = True
        Me.Folder.Width = 61
        '
        'Path
        '
        Me.Path.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Path.HeaderText = "Path"
        Me.Path.Name = "Path"
        Me.Path.ReadOnly = True
        '
        'Browse
        '
        Me.Browse.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Browse.HeaderText = "Browse"
        Me.Browse.Name = "Browse"
        Me.Browse.ReadOnly = True
        Me.Browse.Width = 48
        '
        'Read
        '
        Me.Read.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Read.HeaderText = "Read"
        Me.Read.Name = "Read"
        Me.Read.ReadOnly = True
        Me.Read.Width = 39
        '
        'Write
        '
        Me.Write.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Write.HeaderText = "Write"
        Me.Write.Name = "Write"
        Me.Write.ReadOnly = True
        Me.Write.Width = 38
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPagePPP)
        Me.TabControl1.Controls.Add(Me.TabPageSystem)
        Me.TabControl1.Location = New System.Drawing.Point(12, 82)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(726, 217)
        Me.TabControl1.TabIndex = 9
        '
        'TabPagePPP
        '
        Me.TabPagePPP.Controls.Add(Me.DataGridViewPPP)
        Me.TabPagePPP.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePPP.Name = "TabPagePPP"
        Me.TabPagePPP.Size = New System.Drawing.Size(718, 191)
        Me.TabPagePPP.TabIndex = 1
        Me.TabPagePPP.Text = "PowerPackPro"
        Me.TabPagePPP.UseVisualStyleBackColor = True
        '
        'DataGridViewPPP
        '
        Me.DataGridViewPPP.AllowUserToAddRows = False
        Me.DataGridViewPPP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewPPP.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewPPP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewPPP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PPPItem, Me.PPPPath, Me.PPPBrowse, Me.PPPRead, Me.PPPWrite})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewPPP.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewPPP.Location = New System.Drawing.Point(3, 3)
        Me.DataGridViewPPP.MultiSelect = False
        Me.DataGridViewPPP.Name = "DataGridViewPPP"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewPPP.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewPPP.RowHeadersVisible = False
        Me.DataGridViewPPP.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewPPP.Size = New System.Drawing.Size(719, 195)
        Me.DataGridViewPPP.TabIndex = 5
        '
        'PPPItem
        '
        Me.PPPItem.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.PPPItem.HeaderText = "Item"
        Me.PPPItem.Name = "PPPItem"
        Me.PPPItem.ReadOnly = True
        Me.PPPItem.Width = 52
        '
        'PPPPath
        '
        Me.PPPPath.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.PPPPath.HeaderText = "Path"
        Me.PPPPath.Name = "PPPPath"
        Me.PPPPath.ReadOnly = True
        '
        'PPPBrowse
        '
        Me.PPPBrowse.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.PPPBrowse.HeaderText = "Browse"
        Me.PPPBrowse.Name = "PPPBrowse"
        Me.PPPBrowse.ReadOnly = True
        Me.PPPBrowse.Width = 48
        '
        'PPPRead
        '
        Me.PPPRead.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.PPPRead.HeaderText = "Read"
        Me.PPPRead.Name = "PPPRead"
        Me.PPPRead.ReadOnly = True
        Me.PPPRead.Width = 39
        '
        'PPPWrite
        '
        Me.PPPWrite.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.PPPWrite.HeaderText = "Write"
        Me.PPPWrite.Name = "PPPWrite"
        Me.PPPWrite.ReadOnly = True
        Me.PPPWrite.Width = 38
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(633, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Double click to open"
        '
        'lblWinName
        '
        Me.lblWinName.Location = New System.Drawing.Point(524, 9)
        Me.lblWinName.Name = "lblWinName"
        Me.lblWinName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWinName.Size = New System.Drawing.Size(214, 13)
        Me.lblWinName.TabIndex = 10
        Me.lblWinName.Text = "Windows Version:"
        Me.lblWinName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWinVersion
        '
        Me.lblWinVersion.Location = New System.Drawing.Point(524, 31)
        Me.lblWinVersion.Name = "lblWinVersion"
        Me.lblWinVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWinVersion.Size = New System.Drawing.Size(214, 13)
        Me.lblWinVersion.TabIndex = 11
        Me.lblWinVersion.Text = "Windows Version:"
        Me.lblWinVersion.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUACCaption
        '
        Me.lblUACCaption.AutoSize = True
        Me.lblUACCaption.Location = New System.Drawing.Point(9, 54)
        Me.lblUACCaption.Name = "lblUACCaption"
        Me.lblUACCaption.Size = New System.Drawing.Size(111, 13)
        Me.lblUACCaption.TabIndex = 13
        Me.lblUACCaption.Text = "User Account Control:"
        '
        'lblUACEnabled
        '
        Me.lblUACEnabled.AutoSize = True
        Me.lblUACEnabled.Location = New System.Drawing.Point(151, 54)
        Me.lblUACEnabled.Name = "lblUACEnabled"
        Me.lblUACEnabled.Size = New System.Drawing.Size(0, 13)
        Me.lblUACEnabled.TabIndex = 14
        '
        'frmSysInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(750, 311)
        Me.Controls.Add(Me.lblUACEnabled)
        Me.Controls.Add(Me.lblUACCaption)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblWinVersion)
        Me.Controls.Add(Me.lblWinName)
        Me.Controls.Add(Me.lblCurrentPrinciple)
        Me.Controls.Add(Me.lblCurrentUser)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSysInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "System Information"
        Me.TabPageSystem.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPagePPP.ResumeLayout(False)
        CType(Me.DataGridViewPPP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblCurrentUser As System.Windows.Forms.Label
    Friend WithEvents lblCurrentPrinciple As System.Windows.Forms.Label
    Friend WithEvents TabPageSystem As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPagePPP As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewPPP As System.Windows.Forms.DataGridView
    Friend WithEvents lblWinName As System.Windows.Forms.Label
    Friend WithEvents lblWinVersion As System.Windows.Forms.Label
    Friend WithEvents PPPItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PPPPath As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PPPBrowse As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents PPPRead As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents PPPWrite As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Folder As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Path As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Browse As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Read As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Write As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents lblUACCaption As System.Windows.Forms.Label
    Friend WithEvents lblUACEnabled As System.Windows.Forms.Label
End Class
