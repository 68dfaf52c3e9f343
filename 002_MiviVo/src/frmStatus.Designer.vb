<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatus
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatus))
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblVoltage = New System.Windows.Forms.Label
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblLine = New System.Windows.Forms.Label
        Me.PanelSPCMini = New System.Windows.Forms.Panel
        Me.txtLoggerName = New System.Windows.Forms.TextBox
        Me.cmdSetName = New System.Windows.Forms.Button
        Me.lblName = New System.Windows.Forms.Label
        Me.lblLine2 = New System.Windows.Forms.Label
        Me.lblStartTime = New System.Windows.Forms.Label
        Me.lblInterval = New System.Windows.Forms.Label
        Me.lblRecords = New System.Windows.Forms.Label
        Me.lblFreeMemory = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblSerial = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.pnlOnOff = New System.Windows.Forms.Panel
        Me.PanelSPCPulse = New System.Windows.Forms.Panel
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Location = New System.Drawing.Point(12, 12)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(36, 61)
        Me.Panel4.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.Location = New System.Drawing.Point(148, 274)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 16
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblVoltage
        '
        Me.lblVoltage.Location = New System.Drawing.Point(109, 12)
        Me.lblVoltage.Name = "lblVoltage"
        Me.lblVoltage.Size = New System.Drawing.Size(133, 23)
        Me.lblVoltage.TabIndex = 1
        Me.lblVoltage.Text = "Battery Voltage:"
        Me.lblVoltage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TrackBar1
        '
        Me.TrackBar1.Enabled = False
        Me.TrackBar1.Location = New System.Drawing.Point(112, 38)
        Me.TrackBar1.Maximum = 105
        Me.TrackBar1.Minimum = 75
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(130, 45)
        Me.TrackBar1.TabIndex = 2
        Me.TrackBar1.TickFrequency = 3
        Me.TrackBar1.Value = 90
        '
        'lblLine
        '
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLine.Location = New System.Drawing.Point(12, 86)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(357, 1)
        Me.lblLine.TabIndex = 3
        '
        'PanelSPCMini
        '
        Me.PanelSPCMini.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelSPCMini.BackgroundImage = CType(resources.GetObject("PanelSPCMini.BackgroundImage"), System.Drawing.Image)
        Me.PanelSPCMini.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelSPCMini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelSPCMini.Location = New System.Drawing.Point(12, 109)
        Me.PanelSPCMini.Name = "PanelSPCMini"
        Me.PanelSPCMini.Size = New System.Drawing.Size(36, 61)
        Me.PanelSPCMini.TabIndex = 4
        '
        'txtLoggerName
        '
        Me.txtLoggerName.Location = New System.Drawing.Point(112, 139)
        Me.txtLoggerName.MaxLength = 14
        Me.txtLoggerName.Name = "txtLoggerName"
        Me.txtLoggerName.Size = New System.Drawing.Size(143, 20)
        Me.txtLoggerName.TabIndex = 7
        '
        'cmdSetName
        '
        Me.cmdSetName.Location = New System.Drawing.Point(294, 136)
        Me.cmdSetName.Name = "cmdSetName"
        Me.cmdSetName.Size = New System.Drawing.Size(75, 23)
        Me.cmdSetName.TabIndex = 8
        Me.cmdSetName.Text = "&Set"
        Me.cmdSetName.UseVisualStyleBackColor = True
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(109, 123)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(141, 13)
        Me.lblName.TabIndex = 6
        Me.lblName.Text = "Logger name (max 14 chars)"
        '
        'lblLine2
        '
        Me.lblLine2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLine2.Location = New System.Drawing.Point(12, 185)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(357, 1)
        Me.lblLine2.TabIndex = 9
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.Location = New System.Drawing.Point(109, 209)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(176, 13)
        Me.lblStartTime.TabIndex = 12
        Me.lblStartTime.Text = "Last log start: 01/01/2006 09:30:00"
        '
        'lblInterval
        '
        Me.lblInterval.AutoSize = True
        Me.lblInterval.Location = New System.Drawing.Point(109, 222)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(113, 13)
        Me.lblInterval.TabIndex = 13
        Me.lblInterval.Text = "Data interval: 1 minute"
        '
        'lblRecords
        '
        Me.lblRecords.AutoSize = True
        Me.lblRecords.Location = New System.Drawing.Point(109, 235)
        Me.lblRecords.Name = "lblRecords"
        Me.lblRecords.Size = New System.Drawing.Size(124, 13)
        Me.lblRecords.TabIndex = 14
        Me.lblRecords.Text = "Number of records: 3000"
        '
        'lblFreeMemory
        '
        Me.lblFreeMemory.AutoSize = True
        Me.lblFreeMemory.Location = New System.Drawing.Point(109, 248)
        Me.lblFreeMemory.Name = "lblFreeMemory"
        Me.lblFreeMemory.Size = New System.Drawing.Size(93, 13)
        Me.lblFreeMemory.TabIndex = 15
        Me.lblFreeMemory.Text = "Free memory: 80%"
        '
        'lblSerial
        '
        Me.lblSerial.AutoSize = True
        Me.lblSerial.Location = New System.Drawing.Point(109, 109)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.Size = New System.Drawing.Size(157, 13)
        Me.lblSerial.TabIndex = 5
        Me.lblSerial.Text = "Logger Serial Number: 1001001"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(109, 196)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(65, 13)
        Me.lblStatus.TabIndex = 11
        Me.lblStatus.Text = "Logging: On"
        '
        'pnlOnOff
        '
        Me.pnlOnOff.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlOnOff.BackColor = System.Drawing.Color.Green
        Me.pnlOnOff.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlOnOff.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlOnOff.Location = New System.Drawing.Point(12, 200)
        Me.pnlOnOff.Name = "pnlOnOff"
        Me.pnlOnOff.Size = New System.Drawing.Size(36, 61)
        Me.pnlOnOff.TabIndex = 10
        '
        'PanelSPCPulse
        '
        Me.PanelSPCPulse.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelSPCPulse.BackgroundImage = CType(resources.GetObject("PanelSPCPulse.BackgroundImage"), System.Drawing.Image)
        Me.PanelSPCPulse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelSPCPulse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelSPCPulse.Location = New System.Drawing.Point(12, 109)
        Me.PanelSPCPulse.Name = "PanelSPCPulse"
        Me.PanelSPCPulse.Size = New System.Drawing.Size(51, 50)
        Me.PanelSPCPulse.TabIndex = 17
        '
        'frmStatus
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(381, 314)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelSPCPulse)
        Me.Controls.Add(Me.pnlOnOff)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblSerial)
        Me.Controls.Add(Me.lblFreeMemory)
        Me.Controls.Add(Me.lblRecords)
        Me.Controls.Add(Me.lblInterval)
        Me.Controls.Add(Me.lblStartTime)
        Me.Controls.Add(Me.lblLine2)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.cmdSetName)
        Me.Controls.Add(Me.txtLoggerName)
        Me.Controls.Add(Me.PanelSPCMini)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.lblVoltage)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Panel4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStatus"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SPC Mini Status"
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblVoltage As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents PanelSPCMini As System.Windows.Forms.Panel
    Friend WithEvents txtLoggerName As System.Windows.Forms.TextBox
    Friend WithEvents cmdSetName As System.Windows.Forms.Button
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents lblInterval As System.Windows.Forms.Label
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Friend WithEvents lblFreeMemory As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents pnlOnOff As System.Windows.Forms.Panel
    Friend WithEvents PanelSPCPulse As System.Windows.Forms.Panel
End Class
