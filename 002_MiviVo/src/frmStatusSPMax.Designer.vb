<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatusSPMax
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatusSPMax))
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblVoltage = New System.Windows.Forms.Label()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblSerialID = New System.Windows.Forms.Label()
        Me.lblLine2 = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.lblInterval = New System.Windows.Forms.Label()
        Me.lblRecords = New System.Windows.Forms.Label()
        Me.lblFreeMemory = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.pnlOnOff = New System.Windows.Forms.Panel()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblFirmwareVersion = New System.Windows.Forms.Label()
        Me.lblFirmwareDate = New System.Windows.Forms.Label()
        Me.lblCalibrationDate = New System.Windows.Forms.Label()
        Me.PanelPro = New System.Windows.Forms.Panel()
        Me.PanelPro2 = New System.Windows.Forms.Panel()
        Me.PanelProNew = New System.Windows.Forms.Panel()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.Location = New System.Drawing.Point(357, 214)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 18
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblVoltage
        '
        Me.lblVoltage.Location = New System.Drawing.Point(38, 131)
        Me.lblVoltage.Name = "lblVoltage"
        Me.lblVoltage.Size = New System.Drawing.Size(133, 23)
        Me.lblVoltage.TabIndex = 1
        Me.lblVoltage.Text = "Battery Voltage:"
        Me.lblVoltage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TrackBar1
        '
        Me.TrackBar1.Enabled = False
        Me.TrackBar1.Location = New System.Drawing.Point(41, 157)
        Me.TrackBar1.Maximum = 105
        Me.TrackBar1.Minimum = 75
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(130, 45)
        Me.TrackBar1.TabIndex = 2
        Me.TrackBar1.TickFrequency = 3
        Me.TrackBar1.Value = 90
        '
        'lblSerialID
        '
        Me.lblSerialID.AutoSize = True
        Me.lblSerialID.Location = New System.Drawing.Point(241, 26)
        Me.lblSerialID.Name = "lblSerialID"
        Me.lblSerialID.Size = New System.Drawing.Size(141, 13)
        Me.lblSerialID.TabIndex = 6
        Me.lblSerialID.Text = "Logger name (max 14 chars)"
        '
        'lblLine2
        '
        Me.lblLine2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLine2.Location = New System.Drawing.Point(212, 15)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(1, 220)
        Me.lblLine2.TabIndex = 11
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.Location = New System.Drawing.Point(241, 131)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(160, 13)
        Me.lblStartTime.TabIndex = 14
        Me.lblStartTime.Text = "Start time: 01/01/2006 09:30:00"
        '
        'lblInterval
        '
        Me.lblInterval.AutoSize = True
        Me.lblInterval.Location = New System.Drawing.Point(241, 144)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(113, 13)
        Me.lblInterval.TabIndex = 15
        Me.lblInterval.Text = "Data interval: 1 minute"
        '
        'lblRecords
        '
        Me.lblRecords.AutoSize = True
        Me.lblRecords.Location = New System.Drawing.Point(241, 157)
        Me.lblRecords.Name = "lblRecords"
        Me.lblRecords.Size = New System.Drawing.Size(124, 13)
        Me.lblRecords.TabIndex = 16
        Me.lblRecords.Text = "Number of records: 3000"
        '
        'lblFreeMemory
        '
        Me.lblFreeMemory.AutoSize = True
        Me.lblFreeMemory.Location = New System.Drawing.Point(241, 170)
        Me.lblFreeMemory.Name = "lblFreeMemory"
        Me.lblFreeMemory.Size = New System.Drawing.Size(93, 13)
        Me.lblFreeMemory.TabIndex = 17
        Me.lblFreeMemory.Text = "Free memory: 80%"
        '
        'Timer1
        '
        '
        'lblSerial
        '
        Me.lblSerial.AutoSize = True
        Me.lblSerial.Location = New System.Drawing.Point(241, 13)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.Size = New System.Drawing.Size(157, 13)
        Me.lblSerial.TabIndex = 5
        Me.lblSerial.Text = "Logger Serial Number: 1001001"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(85, 208)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(65, 13)
        Me.lblStatus.TabIndex = 13
        Me.lblStatus.Text = "Logging: On"
        '
        'pnlOnOff
        '
        Me.pnlOnOff.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlOnOff.BackColor = System.Drawing.Color.Green
        Me.pnlOnOff.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnlOnOff.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlOnOff.Location = New System.Drawing.Point(57, 208)
        Me.pnlOnOff.Name = "pnlOnOff"
        Me.pnlOnOff.Size = New System.Drawing.Size(10, 13)
        Me.pnlOnOff.TabIndex = 12
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(241, 39)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(141, 13)
        Me.lblDescription.TabIndex = 7
        Me.lblDescription.Text = "Logger name (max 14 chars)"
        '
        'lblFirmwareVersion
        '
        Me.lblFirmwareVersion.AutoSize = True
        Me.lblFirmwareVersion.Location = New System.Drawing.Point(241, 61)
        Me.lblFirmwareVersion.Name = "lblFirmwareVersion"
        Me.lblFirmwareVersion.Size = New System.Drawing.Size(141, 13)
        Me.lblFirmwareVersion.TabIndex = 8
        Me.lblFirmwareVersion.Text = "Logger name (max 14 chars)"
        '
        'lblFirmwareDate
        '
        Me.lblFirmwareDate.AutoSize = True
        Me.lblFirmwareDate.Location = New System.Drawing.Point(241, 74)
        Me.lblFirmwareDate.Name = "lblFirmwareDate"
        Me.lblFirmwareDate.Size = New System.Drawing.Size(141, 13)
        Me.lblFirmwareDate.TabIndex = 9
        Me.lblFirmwareDate.Text = "Logger name (max 14 chars)"
        '
        'lblCalibrationDate
        '
        Me.lblCalibrationDate.AutoSize = True
        Me.lblCalibrationDate.Location = New System.Drawing.Point(241, 87)
        Me.lblCalibrationDate.Name = "lblCalibrationDate"
        Me.lblCalibrationDate.Size = New System.Drawing.Size(141, 13)
        Me.lblCalibrationDate.TabIndex = 10
        Me.lblCalibrationDate.Text = "Logger name (max 14 chars)"
        '
        'PanelPro
        '
        Me.PanelPro.BackgroundImage = CType(resources.GetObject("PanelPro.BackgroundImage"), System.Drawing.Image)
        Me.PanelPro.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelPro.Location = New System.Drawing.Point(12, 13)
        Me.PanelPro.Name = "PanelPro"
        Me.PanelPro.Size = New System.Drawing.Size(176, 109)
        Me.PanelPro.TabIndex = 0
        '
        'PanelPro2
        '
        Me.PanelPro2.BackgroundImage = CType(resources.GetObject("PanelPro2.BackgroundImage"), System.Drawing.Image)
        Me.PanelPro2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelPro2.Location = New System.Drawing.Point(15, 12)
        Me.PanelPro2.Name = "PanelPro2"
        Me.PanelPro2.Size = New System.Drawing.Size(176, 109)
        Me.PanelPro2.TabIndex = 20
        '
        'PanelProNew
        '
        Me.PanelProNew.BackgroundImage = CType(resources.GetObject("PanelProNew.BackgroundImage"), System.Drawing.Image)
        Me.PanelProNew.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelProNew.Location = New System.Drawing.Point(15, 12)
        Me.PanelProNew.Name = "PanelProNew"
        Me.PanelProNew.Size = New System.Drawing.Size(176, 109)
        Me.PanelProNew.TabIndex = 21
        '
        'frmStatusSPMax
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(457, 249)
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelProNew)
        Me.Controls.Add(Me.PanelPro)
        Me.Controls.Add(Me.PanelPro2)
        Me.Controls.Add(Me.lblCalibrationDate)
        Me.Controls.Add(Me.lblFirmwareDate)
        Me.Controls.Add(Me.lblFirmwareVersion)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.pnlOnOff)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblSerial)
        Me.Controls.Add(Me.lblFreeMemory)
        Me.Controls.Add(Me.lblRecords)
        Me.Controls.Add(Me.lblInterval)
        Me.Controls.Add(Me.lblStartTime)
        Me.Controls.Add(Me.lblLine2)
        Me.Controls.Add(Me.lblSerialID)
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.lblVoltage)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStatusSPMax"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SPC Pro Status"
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblVoltage As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblSerialID As System.Windows.Forms.Label
    Friend WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents lblInterval As System.Windows.Forms.Label
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Friend WithEvents lblFreeMemory As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents pnlOnOff As System.Windows.Forms.Panel
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblFirmwareVersion As System.Windows.Forms.Label
    Friend WithEvents lblFirmwareDate As System.Windows.Forms.Label
    Friend WithEvents lblCalibrationDate As System.Windows.Forms.Label
    Friend WithEvents PanelPro As System.Windows.Forms.Panel
    Friend WithEvents PanelPro2 As System.Windows.Forms.Panel
    Friend WithEvents PanelProNew As System.Windows.Forms.Panel

End Class
