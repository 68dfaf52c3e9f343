<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatusRENLABEX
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatusRENLABEX))
        Me.TrackBarBattery = New System.Windows.Forms.TrackBar
        Me.lblVoltage = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.lblLine = New System.Windows.Forms.Label
        Me.TrackBarModem = New System.Windows.Forms.TrackBar
        Me.lblModemSignal = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblLoggerTypeCaption = New System.Windows.Forms.Label
        Me.lblLoggerType = New System.Windows.Forms.Label
        Me.lblLogStatus = New System.Windows.Forms.Label
        Me.lblLogStatusCaption = New System.Windows.Forms.Label
        Me.lblSerialNumberCaption = New System.Windows.Forms.Label
        Me.lblSerialNumber = New System.Windows.Forms.Label
        Me.lblModemStatusCaption = New System.Windows.Forms.Label
        Me.lblModemStatusCode = New System.Windows.Forms.Label
        Me.lblConnectedLogger = New System.Windows.Forms.Label
        Me.lblConnectedLoggerCaption = New System.Windows.Forms.Label
        Me.lblNextLoggingTime = New System.Windows.Forms.Label
        Me.lblNextLoggingTimeCaption = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblSignalWeak = New System.Windows.Forms.Label
        Me.lblSignalStrong = New System.Windows.Forms.Label
        CType(Me.TrackBarBattery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarModem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TrackBarBattery
        '
        Me.TrackBarBattery.Enabled = False
        Me.TrackBarBattery.Location = New System.Drawing.Point(112, 38)
        Me.TrackBarBattery.Maximum = 105
        Me.TrackBarBattery.Minimum = 75
        Me.TrackBarBattery.Name = "TrackBarBattery"
        Me.TrackBarBattery.Size = New System.Drawing.Size(130, 45)
        Me.TrackBarBattery.TabIndex = 5
        Me.TrackBarBattery.TickFrequency = 3
        Me.TrackBarBattery.Value = 90
        '
        'lblVoltage
        '
        Me.lblVoltage.Location = New System.Drawing.Point(109, 12)
        Me.lblVoltage.Name = "lblVoltage"
        Me.lblVoltage.Size = New System.Drawing.Size(133, 23)
        Me.lblVoltage.TabIndex = 4
        Me.lblVoltage.Text = "Battery Voltage:"
        Me.lblVoltage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.Panel4.TabIndex = 3
        '
        'lblLine
        '
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLine.Location = New System.Drawing.Point(12, 100)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(357, 1)
        Me.lblLine.TabIndex = 6
        '
        'TrackBarModem
        '
        Me.TrackBarModem.Enabled = False
        Me.TrackBarModem.Location = New System.Drawing.Point(112, 145)
        Me.TrackBarModem.Maximum = 105
        Me.TrackBarModem.Minimum = 75
        Me.TrackBarModem.Name = "TrackBarModem"
        Me.TrackBarModem.Size = New System.Drawing.Size(130, 45)
        Me.TrackBarModem.TabIndex = 9
        Me.TrackBarModem.TickFrequency = 3
        Me.TrackBarModem.Value = 90
        '
        'lblModemSignal
        '
        Me.lblModemSignal.Location = New System.Drawing.Point(109, 119)
        Me.lblModemSignal.Name = "lblModemSignal"
        Me.lblModemSignal.Size = New System.Drawing.Size(133, 23)
        Me.lblModemSignal.TabIndex = 8
        Me.lblModemSignal.Text = "Modem Signal:"
        Me.lblModemSignal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(12, 119)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(36, 61)
        Me.Panel1.TabIndex = 7
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.Location = New System.Drawing.Point(151, 328)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 23
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(12, 200)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(357, 1)
        Me.Label2.TabIndex = 10
        '
        'lblLoggerTypeCaption
        '
        Me.lblLoggerTypeCaption.AutoSize = True
        Me.lblLoggerTypeCaption.Location = New System.Drawing.Point(12, 215)
        Me.lblLoggerTypeCaption.Name = "lblLoggerTypeCaption"
        Me.lblLoggerTypeCaption.Size = New System.Drawing.Size(66, 13)
        Me.lblLoggerTypeCaption.TabIndex = 11
        Me.lblLoggerTypeCaption.Text = "Logger type:"
        '
        'lblLoggerType
        '
        Me.lblLoggerType.AutoSize = True
        Me.lblLoggerType.Location = New System.Drawing.Point(131, 215)
        Me.lblLoggerType.Name = "lblLoggerType"
        Me.lblLoggerType.Size = New System.Drawing.Size(33, 13)
        Me.lblLoggerType.TabIndex = 12
        Me.lblLoggerType.Text = "None"
        '
        'lblLogStatus
        '
        Me.lblLogStatus.AutoSize = True
        Me.lblLogStatus.Location = New System.Drawing.Point(131, 228)
        Me.lblLogStatus.Name = "lblLogStatus"
        Me.lblLogStatus.Size = New System.Drawing.Size(33, 13)
        Me.lblLogStatus.TabIndex = 14
        Me.lblLogStatus.Text = "None"
        '
        'lblLogStatusCaption
        '
        Me.lblLogStatusCaption.AutoSize = True
        Me.lblLogStatusCaption.Location = New System.Drawing.Point(12, 228)
        Me.lblLogStatusCaption.Name = "lblLogStatusCaption"
        Me.lblLogStatusCaption.Size = New System.Drawing.Size(59, 13)
        Me.lblLogStatusCaption.TabIndex = 13
        Me.lblLogStatusCaption.Text = "Log status:"
        '
        'lblSerialNumberCaption
        '
        Me.lblSerialNumberCaption.AutoSize = True
        Me.lblSerialNumberCaption.Location = New System.Drawing.Point(12, 241)
        Me.lblSerialNumberCaption.Name = "lblSerialNumberCaption"
        Me.lblSerialNumberCaption.Size = New System.Drawing.Size(74, 13)
        Me.lblSerialNumberCaption.TabIndex = 15
        Me.lblSerialNumberCaption.Text = "Serial number:"
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.AutoSize = True
        Me.lblSerialNumber.Location = New System.Drawing.Point(131, 241)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(33, 13)
        Me.lblSerialNumber.TabIndex = 16
        Me.lblSerialNumber.Text = "None"
        '
        'lblModemStatusCaption
        '
        Me.lblModemStatusCaption.AutoSize = True
        Me.lblModemStatusCaption.Location = New System.Drawing.Point(12, 254)
        Me.lblModemStatusCaption.Name = "lblModemStatusCaption"
        Me.lblModemStatusCaption.Size = New System.Drawing.Size(76, 13)
        Me.lblModemStatusCaption.TabIndex = 17
        Me.lblModemStatusCaption.Text = "Modem status:"
        '
        'lblModemStatusCode
        '
        Me.lblModemStatusCode.AutoSize = True
        Me.lblModemStatusCode.Location = New System.Drawing.Point(131, 254)
        Me.lblModemStatusCode.Name = "lblModemStatusCode"
        Me.lblModemStatusCode.Size = New System.Drawing.Size(33, 13)
        Me.lblModemStatusCode.TabIndex = 18
        Me.lblModemStatusCode.Text = "None"
        '
        'lblConnectedLogger
        '
        Me.lblConnectedLogger.AutoSize = True
        Me.lblConnectedLogger.Location = New System.Drawing.Point(131, 267)
        Me.lblConnectedLogger.Name = "lblConnectedLogger"
        Me.lblConnectedLogger.Size = New System.Drawing.Size(33, 13)
        Me.lblConnectedLogger.TabIndex = 20
        Me.lblConnectedLogger.Text = "None"
        '
        'lblConnectedLoggerCaption
        '
        Me.lblConnectedLoggerCaption.AutoSize = True
        Me.lblConnectedLoggerCaption.Location = New System.Drawing.Point(12, 267)
        Me.lblConnectedLoggerCaption.Name = "lblConnectedLoggerCaption"
        Me.lblConnectedLoggerCaption.Size = New System.Drawing.Size(94, 13)
        Me.lblConnectedLoggerCaption.TabIndex = 19
        Me.lblConnectedLoggerCaption.Text = "Connected logger:"
        '
        'lblNextLoggingTime
        '
        Me.lblNextLoggingTime.AutoSize = True
        Me.lblNextLoggingTime.Location = New System.Drawing.Point(131, 280)
        Me.lblNextLoggingTime.Name = "lblNextLoggingTime"
        Me.lblNextLoggingTime.Size = New System.Drawing.Size(33, 13)
        Me.lblNextLoggingTime.TabIndex = 22
        Me.lblNextLoggingTime.Text = "None"
        '
        'lblNextLoggingTimeCaption
        '
        Me.lblNextLoggingTimeCaption.AutoSize = True
        Me.lblNextLoggingTimeCaption.Location = New System.Drawing.Point(12, 280)
        Me.lblNextLoggingTimeCaption.Name = "lblNextLoggingTimeCaption"
        Me.lblNextLoggingTimeCaption.Size = New System.Drawing.Size(91, 13)
        Me.lblNextLoggingTimeCaption.TabIndex = 21
        Me.lblNextLoggingTimeCaption.Text = "Next logging time:"
        '
        'Timer1
        '
        '
        'lblSignalWeak
        '
        Me.lblSignalWeak.AutoSize = True
        Me.lblSignalWeak.Location = New System.Drawing.Point(91, 177)
        Me.lblSignalWeak.Name = "lblSignalWeak"
        Me.lblSignalWeak.Size = New System.Drawing.Size(36, 13)
        Me.lblSignalWeak.TabIndex = 24
        Me.lblSignalWeak.Text = "Weak"
        '
        'lblSignalStrong
        '
        Me.lblSignalStrong.AutoSize = True
        Me.lblSignalStrong.Location = New System.Drawing.Point(232, 177)
        Me.lblSignalStrong.Name = "lblSignalStrong"
        Me.lblSignalStrong.Size = New System.Drawing.Size(38, 13)
        Me.lblSignalStrong.TabIndex = 25
        Me.lblSignalStrong.Text = "Strong"
        '
        'frmStatusRENLABEX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 363)
        Me.Controls.Add(Me.lblSignalStrong)
        Me.Controls.Add(Me.lblSignalWeak)
        Me.Controls.Add(Me.lblNextLoggingTime)
        Me.Controls.Add(Me.lblNextLoggingTimeCaption)
        Me.Controls.Add(Me.lblConnectedLogger)
        Me.Controls.Add(Me.lblConnectedLoggerCaption)
        Me.Controls.Add(Me.lblSerialNumber)
        Me.Controls.Add(Me.lblModemStatusCode)
        Me.Controls.Add(Me.lblSerialNumberCaption)
        Me.Controls.Add(Me.lblModemStatusCaption)
        Me.Controls.Add(Me.lblLogStatus)
        Me.Controls.Add(Me.lblLogStatusCaption)
        Me.Controls.Add(Me.lblLoggerType)
        Me.Controls.Add(Me.lblLoggerTypeCaption)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.TrackBarModem)
        Me.Controls.Add(Me.lblModemSignal)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.TrackBarBattery)
        Me.Controls.Add(Me.lblVoltage)
        Me.Controls.Add(Me.Panel4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStatusRENLABEX"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Transfer Module Status"
        CType(Me.TrackBarBattery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarModem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TrackBarBattery As System.Windows.Forms.TrackBar
    Friend WithEvents lblVoltage As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents TrackBarModem As System.Windows.Forms.TrackBar
    Friend WithEvents lblModemSignal As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblLoggerTypeCaption As System.Windows.Forms.Label
    Friend WithEvents lblLoggerType As System.Windows.Forms.Label
    Friend WithEvents lblLogStatus As System.Windows.Forms.Label
    Friend WithEvents lblLogStatusCaption As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumberCaption As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents lblModemStatusCaption As System.Windows.Forms.Label
    Friend WithEvents lblModemStatusCode As System.Windows.Forms.Label
    Friend WithEvents lblConnectedLogger As System.Windows.Forms.Label
    Friend WithEvents lblConnectedLoggerCaption As System.Windows.Forms.Label
    Friend WithEvents lblNextLoggingTime As System.Windows.Forms.Label
    Friend WithEvents lblNextLoggingTimeCaption As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblSignalWeak As System.Windows.Forms.Label
    Friend WithEvents lblSignalStrong As System.Windows.Forms.Label
End Class
