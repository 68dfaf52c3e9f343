<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBluetooth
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBluetooth))
        Me.tmrScan = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblDiscover = New System.Windows.Forms.Label
        Me.PanelLoggerPic = New System.Windows.Forms.Panel
        Me.cmdDownload = New System.Windows.Forms.Button
        Me.cmdStatus = New System.Windows.Forms.Button
        Me.cboLoggers = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.tmrTimeout = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrScan
        '
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(34, 119)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(255, 15)
        Me.ProgressBar1.TabIndex = 16
        Me.ProgressBar1.Visible = False
        '
        'lblDiscover
        '
        Me.lblDiscover.Location = New System.Drawing.Point(11, 101)
        Me.lblDiscover.Name = "lblDiscover"
        Me.lblDiscover.Size = New System.Drawing.Size(304, 33)
        Me.lblDiscover.TabIndex = 15
        Me.lblDiscover.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelLoggerPic
        '
        Me.PanelLoggerPic.BackgroundImage = CType(resources.GetObject("PanelLoggerPic.BackgroundImage"), System.Drawing.Image)
        Me.PanelLoggerPic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelLoggerPic.Location = New System.Drawing.Point(34, 10)
        Me.PanelLoggerPic.Name = "PanelLoggerPic"
        Me.PanelLoggerPic.Size = New System.Drawing.Size(44, 59)
        Me.PanelLoggerPic.TabIndex = 14
        '
        'cmdDownload
        '
        Me.cmdDownload.Location = New System.Drawing.Point(217, 148)
        Me.cmdDownload.Name = "cmdDownload"
        Me.cmdDownload.Size = New System.Drawing.Size(75, 23)
        Me.cmdDownload.TabIndex = 12
        Me.cmdDownload.Text = "&Download"
        Me.cmdDownload.UseVisualStyleBackColor = True
        '
        'cmdStatus
        '
        Me.cmdStatus.Location = New System.Drawing.Point(33, 148)
        Me.cmdStatus.Name = "cmdStatus"
        Me.cmdStatus.Size = New System.Drawing.Size(75, 23)
        Me.cmdStatus.TabIndex = 10
        Me.cmdStatus.Text = "&Status"
        Me.cmdStatus.UseVisualStyleBackColor = True
        '
        'cboLoggers
        '
        Me.cboLoggers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLoggers.FormattingEnabled = True
        Me.cboLoggers.Location = New System.Drawing.Point(105, 25)
        Me.cboLoggers.Name = "cboLoggers"
        Me.cboLoggers.Size = New System.Drawing.Size(184, 21)
        Me.cboLoggers.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(322, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Searching for SPC Mini,,,"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(125, 148)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(-1, -7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(328, 76)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'tmrTimeout
        '
        '
        'frmBluetooth
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(326, 183)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.lblDiscover)
        Me.Controls.Add(Me.PanelLoggerPic)
        Me.Controls.Add(Me.cmdDownload)
        Me.Controls.Add(Me.cmdStatus)
        Me.Controls.Add(Me.cboLoggers)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBluetooth"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bluetooth"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrScan As System.Windows.Forms.Timer
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDiscover As System.Windows.Forms.Label
    Friend WithEvents PanelLoggerPic As System.Windows.Forms.Panel
    Friend WithEvents cmdDownload As System.Windows.Forms.Button
    Friend WithEvents cmdStatus As System.Windows.Forms.Button
    Friend WithEvents cboLoggers As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tmrTimeout As System.Windows.Forms.Timer
End Class
