<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCOMPort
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCOMPort))
        Me.tmrTimeout = New System.Windows.Forms.Timer(Me.components)
        Me.lblDiscover = New System.Windows.Forms.Label()
        Me.PanelLoggerPic = New System.Windows.Forms.Panel()
        Me.cmdDownload = New System.Windows.Forms.Button()
        Me.cmdStatus = New System.Windows.Forms.Button()
        Me.cboLoggers = New System.Windows.Forms.ComboBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tmrScan = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrTimeout
        '
        '
        'lblDiscover
        '
        Me.lblDiscover.Location = New System.Drawing.Point(10, 101)
        Me.lblDiscover.Name = "lblDiscover"
        Me.lblDiscover.Size = New System.Drawing.Size(304, 33)
        Me.lblDiscover.TabIndex = 21
        Me.lblDiscover.Text = "Ensure JALRATOMini is connected to COM Port using your Bluetooth software."
        Me.lblDiscover.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PanelLoggerPic
        '
        Me.PanelLoggerPic.BackgroundImage = CType(resources.GetObject("PanelLoggerPic.BackgroundImage"), System.Drawing.Image)
        Me.PanelLoggerPic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelLoggerPic.Location = New System.Drawing.Point(33, 10)
        Me.PanelLoggerPic.Name = "PanelLoggerPic"
        Me.PanelLoggerPic.Size = New System.Drawing.Size(44, 59)
        Me.PanelLoggerPic.TabIndex = 20
        Me.PanelLoggerPic.Visible = False
        '
        'cmdDownload
        '
        Me.cmdDownload.Location = New System.Drawing.Point(217, 148)
        Me.cmdDownload.Name = "cmdDownload"
        Me.cmdDownload.Size = New System.Drawing.Size(75, 23)
        Me.cmdDownload.TabIndex = 19
        Me.cmdDownload.Text = "&Download"
        Me.cmdDownload.UseVisualStyleBackColor = True
        Me.cmdDownload.Visible = False
        '
        'cmdStatus
        '
        Me.cmdStatus.Location = New System.Drawing.Point(33, 148)
        Me.cmdStatus.Name = "cmdStatus"
        Me.cmdStatus.Size = New System.Drawing.Size(75, 23)
        Me.cmdStatus.TabIndex = 17
        Me.cmdStatus.Text = "&Status"
        Me.cmdStatus.UseVisualStyleBackColor = True
        Me.cmdStatus.Visible = False
        '
        'cboLoggers
        '
        Me.cboLoggers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLoggers.FormattingEnabled = True
        Me.cboLoggers.Location = New System.Drawing.Point(104, 25)
        Me.cboLoggers.Name = "cboLoggers"
        Me.cboLoggers.Size = New System.Drawing.Size(184, 21)
        Me.cboLoggers.TabIndex = 16
        Me.cboLoggers.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(125, 148)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 18
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(1, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(322, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Searching for logger,,,"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(-2, -7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(328, 76)
        Me.PictureBox1.TabIndex = 22
        Me.PictureBox1.TabStop = False
        '
        'tmrScan
        '
        '
        'frmCOMPort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(324, 181)
        Me.Controls.Add(Me.lblDiscover)
        Me.Controls.Add(Me.PanelLoggerPic)
        Me.Controls.Add(Me.cmdDownload)
        Me.Controls.Add(Me.cmdStatus)
        Me.Controls.Add(Me.cboLoggers)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCOMPort"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bluetooth"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrTimeout As System.Windows.Forms.Timer
    Friend WithEvents lblDiscover As System.Windows.Forms.Label
    Friend WithEvents PanelLoggerPic As System.Windows.Forms.Panel
    Friend WithEvents cmdDownload As System.Windows.Forms.Button
    Friend WithEvents cmdStatus As System.Windows.Forms.Button
    Friend WithEvents cboLoggers As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tmrScan As System.Windows.Forms.Timer
End Class
