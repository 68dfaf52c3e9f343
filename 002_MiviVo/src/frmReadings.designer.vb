<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReadings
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkAutoVoltagePhase = New System.Windows.Forms.CheckBox
        Me.lblVoltagePhase3 = New System.Windows.Forms.Label
        Me.lblVoltagePhase2 = New System.Windows.Forms.Label
        Me.lblVoltagePhase1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblFrequency = New System.Windows.Forms.Label
        Me.lblVoltageAngle = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblVoltage = New System.Windows.Forms.Label
        Me.lblWhiteBorder = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblPF3 = New System.Windows.Forms.Label
        Me.lblPF2 = New System.Windows.Forms.Label
        Me.lblPF1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblPhase3Colour = New System.Windows.Forms.Label
        Me.lblPhase2Colour = New System.Windows.Forms.Label
        Me.lblPhase1Colour = New System.Windows.Forms.Label
        Me.lblAngle3 = New System.Windows.Forms.Label
        Me.lblAngle2 = New System.Windows.Forms.Label
        Me.lblAngle1 = New System.Windows.Forms.Label
        Me.lblI3 = New System.Windows.Forms.Label
        Me.lblI2 = New System.Windows.Forms.Label
        Me.lblI1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkAutoVoltagePhase)
        Me.GroupBox1.Controls.Add(Me.lblVoltagePhase3)
        Me.GroupBox1.Controls.Add(Me.lblVoltagePhase2)
        Me.GroupBox1.Controls.Add(Me.lblVoltagePhase1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblFrequency)
        Me.GroupBox1.Controls.Add(Me.lblVoltageAngle)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.lblVoltage)
        Me.GroupBox1.Controls.Add(Me.lblWhiteBorder)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(401, 83)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Voltage"
        '
        'chkAutoVoltagePhase
        '
        Me.chkAutoVoltagePhase.AutoSize = True
        Me.chkAutoVoltagePhase.Location = New System.Drawing.Point(280, 55)
        Me.chkAutoVoltagePhase.Name = "chkAutoVoltagePhase"
        Me.chkAutoVoltagePhase.Size = New System.Drawing.Size(81, 17)
        Me.chkAutoVoltagePhase.TabIndex = 10
        Me.chkAutoVoltagePhase.Text = "Auto detect"
        Me.chkAutoVoltagePhase.UseVisualStyleBackColor = True
        '
        'lblVoltagePhase3
        '
        Me.lblVoltagePhase3.BackColor = System.Drawing.Color.Red
        Me.lblVoltagePhase3.Location = New System.Drawing.Point(356, 28)
        Me.lblVoltagePhase3.Name = "lblVoltagePhase3"
        Me.lblVoltagePhase3.Size = New System.Drawing.Size(22, 14)
        Me.lblVoltagePhase3.TabIndex = 7
        '
        'lblVoltagePhase2
        '
        Me.lblVoltagePhase2.BackColor = System.Drawing.Color.Red
        Me.lblVoltagePhase2.Location = New System.Drawing.Point(318, 28)
        Me.lblVoltagePhase2.Name = "lblVoltagePhase2"
        Me.lblVoltagePhase2.Size = New System.Drawing.Size(22, 14)
        Me.lblVoltagePhase2.TabIndex = 6
        '
        'lblVoltagePhase1
        '
        Me.lblVoltagePhase1.BackColor = System.Drawing.Color.Red
        Me.lblVoltagePhase1.Location = New System.Drawing.Point(280, 28)
        Me.lblVoltagePhase1.Name = "lblVoltagePhase1"
        Me.lblVoltagePhase1.Size = New System.Drawing.Size(22, 14)
        Me.lblVoltagePhase1.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(58, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Frequency"
        '
        'lblFrequency
        '
        Me.lblFrequency.AutoSize = True
        Me.lblFrequency.Location = New System.Drawing.Point(150, 49)
        Me.lblFrequency.Name = "lblFrequency"
        Me.lblFrequency.Size = New System.Drawing.Size(45, 13)
        Me.lblFrequency.TabIndex = 9
        Me.lblFrequency.Text = "Label16"
        '
        'lblVoltageAngle
        '
        Me.lblVoltageAngle.AutoSize = True
        Me.lblVoltageAngle.Location = New System.Drawing.Point(220, 28)
        Me.lblVoltageAngle.Name = "lblVoltageAngle"
        Me.lblVoltageAngle.Size = New System.Drawing.Size(45, 13)
        Me.lblVoltageAngle.TabIndex = 3
        Me.lblVoltageAngle.Text = "Label13"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(58, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(43, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Voltage"
        '
        'lblVoltage
        '
        Me.lblVoltage.AutoSize = True
        Me.lblVoltage.Location = New System.Drawing.Point(150, 28)
        Me.lblVoltage.Name = "lblVoltage"
        Me.lblVoltage.Size = New System.Drawing.Size(45, 13)
        Me.lblVoltage.TabIndex = 2
        Me.lblVoltage.Text = "Label12"
        '
        'lblWhiteBorder
        '
        Me.lblWhiteBorder.BackColor = System.Drawing.Color.White
        Me.lblWhiteBorder.Location = New System.Drawing.Point(280, 28)
        Me.lblWhiteBorder.Name = "lblWhiteBorder"
        Me.lblWhiteBorder.Size = New System.Drawing.Size(22, 14)
        Me.lblWhiteBorder.TabIndex = 5
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(170, 235)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 27
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.lblPF3)
        Me.GroupBox2.Controls.Add(Me.lblPF2)
        Me.GroupBox2.Controls.Add(Me.lblPF1)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.lblPhase3Colour)
        Me.GroupBox2.Controls.Add(Me.lblPhase2Colour)
        Me.GroupBox2.Controls.Add(Me.lblPhase1Colour)
        Me.GroupBox2.Controls.Add(Me.lblAngle3)
        Me.GroupBox2.Controls.Add(Me.lblAngle2)
        Me.GroupBox2.Controls.Add(Me.lblAngle1)
        Me.GroupBox2.Controls.Add(Me.lblI3)
        Me.GroupBox2.Controls.Add(Me.lblI2)
        Me.GroupBox2.Controls.Add(Me.lblI1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 101)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(401, 124)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Current"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label5.Location = New System.Drawing.Point(240, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Power Factor"
        '
        'lblPF3
        '
        Me.lblPF3.AutoSize = True
        Me.lblPF3.Location = New System.Drawing.Point(277, 87)
        Me.lblPF3.Name = "lblPF3"
        Me.lblPF3.Size = New System.Drawing.Size(45, 13)
        Me.lblPF3.TabIndex = 26
        Me.lblPF3.Text = "Label15"
        '
        'lblPF2
        '
        Me.lblPF2.AutoSize = True
        Me.lblPF2.Location = New System.Drawing.Point(277, 59)
        Me.lblPF2.Name = "lblPF2"
        Me.lblPF2.Size = New System.Drawing.Size(45, 13)
        Me.lblPF2.TabIndex = 21
        Me.lblPF2.Text = "Label15"
        '
        'lblPF1
        '
        Me.lblPF1.AutoSize = True
        Me.lblPF1.Location = New System.Drawing.Point(277, 31)
        Me.lblPF1.Name = "lblPF1"
        Me.lblPF1.Size = New System.Drawing.Size(45, 13)
        Me.lblPF1.TabIndex = 16
        Me.lblPF1.Text = "Label15"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(58, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "Phase 3"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(58, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Phase 2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(58, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Phase 1"
        '
        'lblPhase3Colour
        '
        Me.lblPhase3Colour.BackColor = System.Drawing.Color.Red
        Me.lblPhase3Colour.Location = New System.Drawing.Point(30, 88)
        Me.lblPhase3Colour.Name = "lblPhase3Colour"
        Me.lblPhase3Colour.Size = New System.Drawing.Size(22, 14)
        Me.lblPhase3Colour.TabIndex = 22
        '
        'lblPhase2Colour
        '
        Me.lblPhase2Colour.BackColor = System.Drawing.Color.Red
        Me.lblPhase2Colour.Location = New System.Drawing.Point(30, 59)
        Me.lblPhase2Colour.Name = "lblPhase2Colour"
        Me.lblPhase2Colour.Size = New System.Drawing.Size(22, 14)
        Me.lblPhase2Colour.TabIndex = 17
        '
        'lblPhase1Colour
        '
        Me.lblPhase1Colour.BackColor = System.Drawing.Color.Red
        Me.lblPhase1Colour.Location = New System.Drawing.Point(30, 30)
        Me.lblPhase1Colour.Name = "lblPhase1Colour"
        Me.lblPhase1Colour.Size = New System.Drawing.Size(22, 14)
        Me.lblPhase1Colour.TabIndex = 12
        '
        'lblAngle3
        '
        Me.lblAngle3.AutoSize = True
        Me.lblAngle3.Location = New System.Drawing.Point(201, 88)
        Me.lblAngle3.Name = "lblAngle3"
        Me.lblAngle3.Size = New System.Drawing.Size(45, 13)
        Me.lblAngle3.TabIndex = 25
        Me.lblAngle3.Text = "Label15"
        '
        'lblAngle2
        '
        Me.lblAngle2.AutoSize = True
        Me.lblAngle2.Location = New System.Drawing.Point(201, 59)
        Me.lblAngle2.Name = "lblAngle2"
        Me.lblAngle2.Size = New System.Drawing.Size(45, 13)
        Me.lblAngle2.TabIndex = 20
        Me.lblAngle2.Text = "Label14"
        '
        'lblAngle1
        '
        Me.lblAngle1.AutoSize = True
        Me.lblAngle1.Location = New System.Drawing.Point(201, 31)
        Me.lblAngle1.Name = "lblAngle1"
        Me.lblAngle1.Size = New System.Drawing.Size(45, 13)
        Me.lblAngle1.TabIndex = 15
        Me.lblAngle1.Text = "Label13"
        '
        'lblI3
        '
        Me.lblI3.AutoSize = True
        Me.lblI3.Location = New System.Drawing.Point(127, 88)
        Me.lblI3.Name = "lblI3"
        Me.lblI3.Size = New System.Drawing.Size(45, 13)
        Me.lblI3.TabIndex = 24
        Me.lblI3.Text = "Label12"
        '
        'lblI2
        '
        Me.lblI2.AutoSize = True
        Me.lblI2.Location = New System.Drawing.Point(127, 59)
        Me.lblI2.Name = "lblI2"
        Me.lblI2.Size = New System.Drawing.Size(45, 13)
        Me.lblI2.TabIndex = 19
        Me.lblI2.Text = "Label12"
        '
        'lblI1
        '
        Me.lblI1.AutoSize = True
        Me.lblI1.Location = New System.Drawing.Point(127, 31)
        Me.lblI1.Name = "lblI1"
        Me.lblI1.Size = New System.Drawing.Size(45, 13)
        Me.lblI1.TabIndex = 14
        Me.lblI1.Text = "Label12"
        '
        'frmReadings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(425, 270)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmReadings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Readings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFrequency As System.Windows.Forms.Label
    Friend WithEvents lblVoltageAngle As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblVoltage As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPhase3Colour As System.Windows.Forms.Label
    Friend WithEvents lblPhase2Colour As System.Windows.Forms.Label
    Friend WithEvents lblPhase1Colour As System.Windows.Forms.Label
    Friend WithEvents lblAngle3 As System.Windows.Forms.Label
    Friend WithEvents lblAngle2 As System.Windows.Forms.Label
    Friend WithEvents lblAngle1 As System.Windows.Forms.Label
    Friend WithEvents lblI3 As System.Windows.Forms.Label
    Friend WithEvents lblI2 As System.Windows.Forms.Label
    Friend WithEvents lblI1 As System.Windows.Forms.Label
    Friend WithEvents lblPF3 As System.Windows.Forms.Label
    Friend WithEvents lblPF2 As System.Windows.Forms.Label
    Friend WithEvents lblPF1 As System.Windows.Forms.Label
    Friend WithEvents lblVoltagePhase1 As System.Windows.Forms.Label
    Friend WithEvents lblVoltagePhase3 As System.Windows.Forms.Label
    Friend WithEvents lblVoltagePhase2 As System.Windows.Forms.Label
    Friend WithEvents lblWhiteBorder As System.Windows.Forms.Label
    Friend WithEvents chkAutoVoltagePhase As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
