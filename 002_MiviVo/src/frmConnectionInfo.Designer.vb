<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnectionInfo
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
        Me.PanelVoltagePhase = New System.Windows.Forms.Panel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblPhaseRotation = New System.Windows.Forms.Label
        Me.lblCT3 = New System.Windows.Forms.Label
        Me.cboCT3 = New System.Windows.Forms.ComboBox
        Me.lblCT2 = New System.Windows.Forms.Label
        Me.cboCT2 = New System.Windows.Forms.ComboBox
        Me.lblCT1 = New System.Windows.Forms.Label
        Me.cboCT1 = New System.Windows.Forms.ComboBox
        Me.lblPF3 = New System.Windows.Forms.Label
        Me.lblPF2 = New System.Windows.Forms.Label
        Me.lblPF1 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblPhase3Colour = New System.Windows.Forms.Label
        Me.lblPhase2Colour = New System.Windows.Forms.Label
        Me.lblPhase1Colour = New System.Windows.Forms.Label
        Me.lblI3 = New System.Windows.Forms.Label
        Me.lblI2 = New System.Windows.Forms.Label
        Me.lblI1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblVoltagePhase = New System.Windows.Forms.Label
        Me.chkAutoVoltagePhase = New System.Windows.Forms.CheckBox
        Me.lblVoltagePhase3 = New System.Windows.Forms.Label
        Me.lblVoltagePhase2 = New System.Windows.Forms.Label
        Me.lblVoltagePhase1 = New System.Windows.Forms.Label
        Me.lblWhiteBorder = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.PanelVoltagePhase.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelVoltagePhase
        '
        Me.PanelVoltagePhase.Controls.Add(Me.GroupBox2)
        Me.PanelVoltagePhase.Controls.Add(Me.GroupBox1)
        Me.PanelVoltagePhase.Location = New System.Drawing.Point(12, 12)
        Me.PanelVoltagePhase.Name = "PanelVoltagePhase"
        Me.PanelVoltagePhase.Size = New System.Drawing.Size(406, 255)
        Me.PanelVoltagePhase.TabIndex = 42
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblPhaseRotation)
        Me.GroupBox2.Controls.Add(Me.lblCT3)
        Me.GroupBox2.Controls.Add(Me.cboCT3)
        Me.GroupBox2.Controls.Add(Me.lblCT2)
        Me.GroupBox2.Controls.Add(Me.cboCT2)
        Me.GroupBox2.Controls.Add(Me.lblCT1)
        Me.GroupBox2.Controls.Add(Me.cboCT1)
        Me.GroupBox2.Controls.Add(Me.lblPF3)
        Me.GroupBox2.Controls.Add(Me.lblPF2)
        Me.GroupBox2.Controls.Add(Me.lblPF1)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.lblPhase3Colour)
        Me.GroupBox2.Controls.Add(Me.lblPhase2Colour)
        Me.GroupBox2.Controls.Add(Me.lblPhase1Colour)
        Me.GroupBox2.Controls.Add(Me.lblI3)
        Me.GroupBox2.Controls.Add(Me.lblI2)
        Me.GroupBox2.Controls.Add(Me.lblI1)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 129)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(377, 115)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Power Factors"
        '
        'lblPhaseRotation
        '
        Me.lblPhaseRotation.Location = New System.Drawing.Point(221, 8)
        Me.lblPhaseRotation.Name = "lblPhaseRotation"
        Me.lblPhaseRotation.Size = New System.Drawing.Size(131, 16)
        Me.lblPhaseRotation.TabIndex = 33
        Me.lblPhaseRotation.Text = "Phase Rotation - Incorrect"
        Me.lblPhaseRotation.Visible = False
        '
        'lblCT3
        '
        Me.lblCT3.AutoSize = True
        Me.lblCT3.Location = New System.Drawing.Point(274, 88)
        Me.lblCT3.Name = "lblCT3"
        Me.lblCT3.Size = New System.Drawing.Size(21, 13)
        Me.lblCT3.TabIndex = 32
        Me.lblCT3.Text = "CT"
        '
        'cboCT3
        '
        Me.cboCT3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCT3.FormattingEnabled = True
        Me.cboCT3.Location = New System.Drawing.Point(315, 85)
        Me.cboCT3.Name = "cboCT3"
        Me.cboCT3.Size = New System.Drawing.Size(37, 21)
        Me.cboCT3.TabIndex = 5
        '
        'lblCT2
        '
        Me.lblCT2.AutoSize = True
        Me.lblCT2.Location = New System.Drawing.Point(274, 59)
        Me.lblCT2.Name = "lblCT2"
        Me.lblCT2.Size = New System.Drawing.Size(21, 13)
        Me.lblCT2.TabIndex = 30
        Me.lblCT2.Text = "CT"
        '
        'cboCT2
        '
        Me.cboCT2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCT2.FormattingEnabled = True
        Me.cboCT2.Location = New System.Drawing.Point(315, 56)
        Me.cboCT2.Name = "cboCT2"
        Me.cboCT2.Size = New System.Drawing.Size(37, 21)
        Me.cboCT2.TabIndex = 4
        '
        'lblCT1
        '
        Me.lblCT1.AutoSize = True
        Me.lblCT1.Location = New System.Drawing.Point(274, 31)
        Me.lblCT1.Name = "lblCT1"
        Me.lblCT1.Size = New System.Drawing.Size(21, 13)
        Me.lblCT1.TabIndex = 28
        Me.lblCT1.Text = "CT"
        '
        'cboCT1
        '
        Me.cboCT1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCT1.FormattingEnabled = True
        Me.cboCT1.Location = New System.Drawing.Point(315, 28)
        Me.cboCT1.Name = "cboCT1"
        Me.cboCT1.Size = New System.Drawing.Size(37, 21)
        Me.cboCT1.TabIndex = 3
        '
        'lblPF3
        '
        Me.lblPF3.AutoSize = True
        Me.lblPF3.Location = New System.Drawing.Point(127, 87)
        Me.lblPF3.Name = "lblPF3"
        Me.lblPF3.Size = New System.Drawing.Size(45, 13)
        Me.lblPF3.TabIndex = 26
        Me.lblPF3.Text = "Label15"
        '
        'lblPF2
        '
        Me.lblPF2.AutoSize = True
        Me.lblPF2.Location = New System.Drawing.Point(127, 60)
        Me.lblPF2.Name = "lblPF2"
        Me.lblPF2.Size = New System.Drawing.Size(45, 13)
        Me.lblPF2.TabIndex = 21
        Me.lblPF2.Text = "Label15"
        '
        'lblPF1
        '
        Me.lblPF1.AutoSize = True
        Me.lblPF1.Location = New System.Drawing.Point(127, 33)
        Me.lblPF1.Name = "lblPF1"
        Me.lblPF1.Size = New System.Drawing.Size(45, 13)
        Me.lblPF1.TabIndex = 16
        Me.lblPF1.Text = "Label15"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(58, 87)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Phase 3"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(58, 59)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Phase 2"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(58, 31)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Phase 1"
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
        'lblI3
        '
        Me.lblI3.AutoSize = True
        Me.lblI3.Location = New System.Drawing.Point(182, 89)
        Me.lblI3.Name = "lblI3"
        Me.lblI3.Size = New System.Drawing.Size(45, 13)
        Me.lblI3.TabIndex = 24
        Me.lblI3.Text = "Label12"
        Me.lblI3.Visible = False
        '
        'lblI2
        '
        Me.lblI2.AutoSize = True
        Me.lblI2.Location = New System.Drawing.Point(182, 61)
        Me.lblI2.Name = "lblI2"
        Me.lblI2.Size = New System.Drawing.Size(45, 13)
        Me.lblI2.TabIndex = 19
        Me.lblI2.Text = "Label12"
        Me.lblI2.Visible = False
        '
        'lblI1
        '
        Me.lblI1.AutoSize = True
        Me.lblI1.Location = New System.Drawing.Point(182, 33)
        Me.lblI1.Name = "lblI1"
        Me.lblI1.Size = New System.Drawing.Size(45, 13)
        Me.lblI1.TabIndex = 14
        Me.lblI1.Text = "Label12"
        Me.lblI1.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblVoltagePhase)
        Me.GroupBox1.Controls.Add(Me.chkAutoVoltagePhase)
        Me.GroupBox1.Controls.Add(Me.lblVoltagePhase3)
        Me.GroupBox1.Controls.Add(Me.lblVoltagePhase2)
        Me.GroupBox1.Controls.Add(Me.lblVoltagePhase1)
        Me.GroupBox1.Controls.Add(Me.lblWhiteBorder)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 18)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(377, 86)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Voltage"
        '
        'lblVoltagePhase
        '
        Me.lblVoltagePhase.Location = New System.Drawing.Point(269, 16)
        Me.lblVoltagePhase.Name = "lblVoltagePhase"
        Me.lblVoltagePhase.Size = New System.Drawing.Size(100, 41)
        Me.lblVoltagePhase.TabIndex = 11
        Me.lblVoltagePhase.Text = "Click on coloured square to select voltage phase."
        Me.lblVoltagePhase.Visible = False
        '
        'chkAutoVoltagePhase
        '
        Me.chkAutoVoltagePhase.AutoSize = True
        Me.chkAutoVoltagePhase.Location = New System.Drawing.Point(150, 28)
        Me.chkAutoVoltagePhase.Name = "chkAutoVoltagePhase"
        Me.chkAutoVoltagePhase.Size = New System.Drawing.Size(81, 17)
        Me.chkAutoVoltagePhase.TabIndex = 10
        Me.chkAutoVoltagePhase.Text = "Auto detect"
        Me.chkAutoVoltagePhase.UseVisualStyleBackColor = True
        '
        'lblVoltagePhase3
        '
        Me.lblVoltagePhase3.BackColor = System.Drawing.Color.Red
        Me.lblVoltagePhase3.Location = New System.Drawing.Point(104, 28)
        Me.lblVoltagePhase3.Name = "lblVoltagePhase3"
        Me.lblVoltagePhase3.Size = New System.Drawing.Size(22, 14)
        Me.lblVoltagePhase3.TabIndex = 7
        '
        'lblVoltagePhase2
        '
        Me.lblVoltagePhase2.BackColor = System.Drawing.Color.Red
        Me.lblVoltagePhase2.Location = New System.Drawing.Point(66, 28)
        Me.lblVoltagePhase2.Name = "lblVoltagePhase2"
        Me.lblVoltagePhase2.Size = New System.Drawing.Size(22, 14)
        Me.lblVoltagePhase2.TabIndex = 6
        '
        'lblVoltagePhase1
        '
        Me.lblVoltagePhase1.BackColor = System.Drawing.Color.Red
        Me.lblVoltagePhase1.Location = New System.Drawing.Point(28, 28)
        Me.lblVoltagePhase1.Name = "lblVoltagePhase1"
        Me.lblVoltagePhase1.Size = New System.Drawing.Size(22, 14)
        Me.lblVoltagePhase1.TabIndex = 4
        '
        'lblWhiteBorder
        '
        Me.lblWhiteBorder.BackColor = System.Drawing.Color.White
        Me.lblWhiteBorder.Location = New System.Drawing.Point(28, 23)
        Me.lblWhiteBorder.Name = "lblWhiteBorder"
        Me.lblWhiteBorder.Size = New System.Drawing.Size(22, 14)
        Me.lblWhiteBorder.TabIndex = 5
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(437, 12)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(437, 44)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(437, 244)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 2
        Me.btnReset.Text = "Auto-Set"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'frmConnectionInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 284)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.PanelVoltagePhase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConnectionInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmConnectionInfo"
        Me.PanelVoltagePhase.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelVoltagePhase As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblPhaseRotation As System.Windows.Forms.Label
    Friend WithEvents lblCT3 As System.Windows.Forms.Label
    Friend WithEvents cboCT3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCT2 As System.Windows.Forms.Label
    Friend WithEvents cboCT2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCT1 As System.Windows.Forms.Label
    Friend WithEvents cboCT1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblPF3 As System.Windows.Forms.Label
    Friend WithEvents lblPF2 As System.Windows.Forms.Label
    Friend WithEvents lblPF1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblPhase3Colour As System.Windows.Forms.Label
    Friend WithEvents lblPhase2Colour As System.Windows.Forms.Label
    Friend WithEvents lblPhase1Colour As System.Windows.Forms.Label
    Friend WithEvents lblI3 As System.Windows.Forms.Label
    Friend WithEvents lblI2 As System.Windows.Forms.Label
    Friend WithEvents lblI1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblVoltagePhase As System.Windows.Forms.Label
    Friend WithEvents chkAutoVoltagePhase As System.Windows.Forms.CheckBox
    Friend WithEvents lblVoltagePhase3 As System.Windows.Forms.Label
    Friend WithEvents lblVoltagePhase2 As System.Windows.Forms.Label
    Friend WithEvents lblVoltagePhase1 As System.Windows.Forms.Label
    Friend WithEvents lblWhiteBorder As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
End Class
