<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownloadSPMax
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
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblStep = New System.Windows.Forms.Label
        Me.lblNotes = New System.Windows.Forms.Label
        Me.lblLine = New System.Windows.Forms.Label
        Me.pnlStep1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstLoggers = New System.Windows.Forms.ListBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.pnlStep2 = New System.Windows.Forms.Panel
        Me.txtSurveyName = New System.Windows.Forms.TextBox
        Me.LabelLocation = New System.Windows.Forms.Label
        Me.txtLocation = New System.Windows.Forms.TextBox
        Me.LabelNotes = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.pnlStep3 = New System.Windows.Forms.Panel
        Me.txtVoltage = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.cboLoadType = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.pnlStep4 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblVoltagePhase1 = New System.Windows.Forms.Label
        Me.lblVoltagePhase2 = New System.Windows.Forms.Label
        Me.lblVoltagePhase3 = New System.Windows.Forms.Label
        Me.chkAutoVoltagePhase = New System.Windows.Forms.CheckBox
        Me.lblVoltagePhase = New System.Windows.Forms.Label
        Me.lblWhiteBorder = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblI1 = New System.Windows.Forms.Label
        Me.lblI2 = New System.Windows.Forms.Label
        Me.lblI3 = New System.Windows.Forms.Label
        Me.lblPF1 = New System.Windows.Forms.Label
        Me.lblPF2 = New System.Windows.Forms.Label
        Me.lblPF3 = New System.Windows.Forms.Label
        Me.pnlStep5 = New System.Windows.Forms.Panel
        Me.chkBoxView = New System.Windows.Forms.CheckBox
        Me.lblLine2 = New System.Windows.Forms.Label
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnFinish = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlStep1.SuspendLayout()
        Me.pnlStep2.SuspendLayout()
        Me.pnlStep3.SuspendLayout()
        Me.pnlStep4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlStep5.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(12, 9)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(360, 20)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "Download logger data"
        '
        'lblStep
        '
        Me.lblStep.Location = New System.Drawing.Point(378, 9)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(104, 20)
        Me.lblStep.TabIndex = 1
        Me.lblStep.Text = "Step 1 of 7"
        Me.lblStep.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNotes
        '
        Me.lblNotes.Location = New System.Drawing.Point(12, 32)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(470, 32)
        Me.lblNotes.TabIndex = 2
        Me.lblNotes.Text = "Note - the logger memory will not be cleared."
        '
        'lblLine
        '
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLine.Location = New System.Drawing.Point(12, 68)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(470, 1)
        Me.lblLine.TabIndex = 0
        '
        'pnlStep1
        '
        Me.pnlStep1.Controls.Add(Me.Label1)
        Me.pnlStep1.Controls.Add(Me.lstLoggers)
        Me.pnlStep1.Controls.Add(Me.ProgressBar1)
        Me.pnlStep1.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Available loggers:"
        '
        'lstLoggers
        '
        Me.lstLoggers.FormattingEnabled = True
        Me.lstLoggers.Location = New System.Drawing.Point(0, 18)
        Me.lstLoggers.Name = "lstLoggers"
        Me.lstLoggers.Size = New System.Drawing.Size(300, 95)
        Me.lstLoggers.TabIndex = 1
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 130)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(470, 23)
        Me.ProgressBar1.TabIndex = 2
        '
        'pnlStep2
        '
        Me.pnlStep2.Controls.Add(Me.txtSurveyName)
        Me.pnlStep2.Controls.Add(Me.LabelLocation)
        Me.pnlStep2.Controls.Add(Me.txtLocation)
        Me.pnlStep2.Controls.Add(Me.LabelNotes)
        Me.pnlStep2.Controls.Add(Me.txtNotes)
        Me.pnlStep2.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep2.Name = "pnlStep2"
        Me.pnlStep2.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep2.TabIndex = 4
        Me.pnlStep2.Visible = False
        '
        'txtSurveyName
        '
        Me.txtSurveyName.Location = New System.Drawing.Point(0, 0)
        Me.txtSurveyName.Name = "txtSurveyName"
        Me.txtSurveyName.Size = New System.Drawing.Size(470, 20)
        Me.txtSurveyName.TabIndex = 0
        Me.txtSurveyName.MaxLength = 50
        '
        'LabelLocation
        '
        Me.LabelLocation.AutoSize = True
        Me.LabelLocation.Location = New System.Drawing.Point(0, 30)
        Me.LabelLocation.Name = "LabelLocation"
        Me.LabelLocation.Size = New System.Drawing.Size(48, 13)
        Me.LabelLocation.TabIndex = 0
        Me.LabelLocation.Text = "Location"
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(0, 46)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(470, 20)
        Me.txtLocation.TabIndex = 2
        '
        'LabelNotes
        '
        Me.LabelNotes.AutoSize = True
        Me.LabelNotes.Location = New System.Drawing.Point(0, 76)
        Me.LabelNotes.Name = "LabelNotes"
        Me.LabelNotes.Size = New System.Drawing.Size(35, 13)
        Me.LabelNotes.TabIndex = 0
        Me.LabelNotes.Text = "Notes"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(0, 92)
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(470, 110)
        Me.txtNotes.TabIndex = 4
        Me.txtNotes.Multiline = True
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        '
        'pnlStep3
        '
        Me.pnlStep3.Controls.Add(Me.txtVoltage)
        Me.pnlStep3.Controls.Add(Me.Label6)
        Me.pnlStep3.Controls.Add(Me.Label11)
        Me.pnlStep3.Controls.Add(Me.cboLoadType)
        Me.pnlStep3.Controls.Add(Me.Label10)
        Me.pnlStep3.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep3.Name = "pnlStep3"
        Me.pnlStep3.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep3.TabIndex = 5
        Me.pnlStep3.Visible = False
        '
        'txtVoltage
        '
        Me.txtVoltage.Location = New System.Drawing.Point(20, 10)
        Me.txtVoltage.Name = "txtVoltage"
        Me.txtVoltage.Size = New System.Drawing.Size(80, 20)
        Me.txtVoltage.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(106, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Volts"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(20, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(115, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Type  -  Power Factor"
        '
        'cboLoadType
        '
        Me.cboLoadType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLoadType.FormattingEnabled = True
        Me.cboLoadType.Location = New System.Drawing.Point(20, 68)
        Me.cboLoadType.Name = "cboLoadType"
        Me.cboLoadType.Size = New System.Drawing.Size(250, 21)
        Me.cboLoadType.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 100)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(300, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Note: this setting may be changed later when viewing survey."
        '
        'pnlStep4
        '
        Me.pnlStep4.Controls.Add(Me.GroupBox1)
        Me.pnlStep4.Controls.Add(Me.GroupBox2)
        Me.pnlStep4.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep4.Name = "pnlStep4"
        Me.pnlStep4.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep4.TabIndex = 6
        Me.pnlStep4.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblVoltagePhase1)
        Me.GroupBox1.Controls.Add(Me.lblVoltagePhase2)
        Me.GroupBox1.Controls.Add(Me.lblVoltagePhase3)
        Me.GroupBox1.Controls.Add(Me.chkAutoVoltagePhase)
        Me.GroupBox1.Controls.Add(Me.lblVoltagePhase)
        Me.GroupBox1.Controls.Add(Me.lblWhiteBorder)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(470, 75)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Voltage"
        '
        'lblVoltagePhase1
        '
        Me.lblVoltagePhase1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVoltagePhase1.Location = New System.Drawing.Point(20, 22)
        Me.lblVoltagePhase1.Name = "lblVoltagePhase1"
        Me.lblVoltagePhase1.Size = New System.Drawing.Size(22, 14)
        Me.lblVoltagePhase1.TabIndex = 0
        '
        'lblVoltagePhase2
        '
        Me.lblVoltagePhase2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVoltagePhase2.Location = New System.Drawing.Point(60, 22)
        Me.lblVoltagePhase2.Name = "lblVoltagePhase2"
        Me.lblVoltagePhase2.Size = New System.Drawing.Size(22, 14)
        Me.lblVoltagePhase2.TabIndex = 0
        '
        'lblVoltagePhase3
        '
        Me.lblVoltagePhase3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVoltagePhase3.Location = New System.Drawing.Point(100, 22)
        Me.lblVoltagePhase3.Name = "lblVoltagePhase3"
        Me.lblVoltagePhase3.Size = New System.Drawing.Size(22, 14)
        Me.lblVoltagePhase3.TabIndex = 0
        '
        'chkAutoVoltagePhase
        '
        Me.chkAutoVoltagePhase.AutoSize = True
        Me.chkAutoVoltagePhase.Location = New System.Drawing.Point(160, 20)
        Me.chkAutoVoltagePhase.Name = "chkAutoVoltagePhase"
        Me.chkAutoVoltagePhase.Size = New System.Drawing.Size(80, 17)
        Me.chkAutoVoltagePhase.TabIndex = 1
        Me.chkAutoVoltagePhase.Text = "Auto detect"
        Me.chkAutoVoltagePhase.UseVisualStyleBackColor = True
        '
        'lblVoltagePhase
        '
        Me.lblVoltagePhase.AutoSize = True
        Me.lblVoltagePhase.Location = New System.Drawing.Point(18, 50)
        Me.lblVoltagePhase.Name = "lblVoltagePhase"
        Me.lblVoltagePhase.Size = New System.Drawing.Size(239, 13)
        Me.lblVoltagePhase.TabIndex = 0
        Me.lblVoltagePhase.Text = "Click on coloured square to select voltage phase."
        '
        'lblWhiteBorder
        '
        Me.lblWhiteBorder.BackColor = System.Drawing.Color.White
        Me.lblWhiteBorder.Location = New System.Drawing.Point(18, 20)
        Me.lblWhiteBorder.Name = "lblWhiteBorder"
        Me.lblWhiteBorder.Size = New System.Drawing.Size(26, 18)
        Me.lblWhiteBorder.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.lblI1)
        Me.GroupBox2.Controls.Add(Me.lblI2)
        Me.GroupBox2.Controls.Add(Me.lblI3)
        Me.GroupBox2.Controls.Add(Me.lblPF1)
        Me.GroupBox2.Controls.Add(Me.lblPF2)
        Me.GroupBox2.Controls.Add(Me.lblPF3)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 85)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(470, 100)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Power Factors"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Phase 1"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(20, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Phase 2"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(20, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Phase 3"
        '
        'lblI1
        '
        Me.lblI1.AutoSize = True
        Me.lblI1.Location = New System.Drawing.Point(120, 22)
        Me.lblI1.Name = "lblI1"
        Me.lblI1.Size = New System.Drawing.Size(45, 13)
        Me.lblI1.TabIndex = 0
        Me.lblI1.Text = "Label12"
        '
        'lblI2
        '
        Me.lblI2.AutoSize = True
        Me.lblI2.Location = New System.Drawing.Point(120, 47)
        Me.lblI2.Name = "lblI2"
        Me.lblI2.Size = New System.Drawing.Size(45, 13)
        Me.lblI2.TabIndex = 0
        Me.lblI2.Text = "Label12"
        '
        'lblI3
        '
        Me.lblI3.AutoSize = True
        Me.lblI3.Location = New System.Drawing.Point(120, 72)
        Me.lblI3.Name = "lblI3"
        Me.lblI3.Size = New System.Drawing.Size(45, 13)
        Me.lblI3.TabIndex = 0
        Me.lblI3.Text = "Label12"
        '
        'lblPF1
        '
        Me.lblPF1.AutoSize = True
        Me.lblPF1.Location = New System.Drawing.Point(240, 22)
        Me.lblPF1.Name = "lblPF1"
        Me.lblPF1.Size = New System.Drawing.Size(45, 13)
        Me.lblPF1.TabIndex = 0
        Me.lblPF1.Text = "Label15"
        '
        'lblPF2
        '
        Me.lblPF2.AutoSize = True
        Me.lblPF2.Location = New System.Drawing.Point(240, 47)
        Me.lblPF2.Name = "lblPF2"
        Me.lblPF2.Size = New System.Drawing.Size(45, 13)
        Me.lblPF2.TabIndex = 0
        Me.lblPF2.Text = "Label15"
        '
        'lblPF3
        '
        Me.lblPF3.AutoSize = True
        Me.lblPF3.Location = New System.Drawing.Point(240, 72)
        Me.lblPF3.Name = "lblPF3"
        Me.lblPF3.Size = New System.Drawing.Size(45, 13)
        Me.lblPF3.TabIndex = 0
        Me.lblPF3.Text = "Label15"
        '
        'pnlStep5
        '
        Me.pnlStep5.Controls.Add(Me.chkBoxView)
        Me.pnlStep5.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep5.Name = "pnlStep5"
        Me.pnlStep5.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep5.TabIndex = 7
        Me.pnlStep5.Visible = False
        '
        'chkBoxView
        '
        Me.chkBoxView.AutoSize = True
        Me.chkBoxView.Checked = True
        Me.chkBoxView.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBoxView.Location = New System.Drawing.Point(20, 10)
        Me.chkBoxView.Name = "chkBoxView"
        Me.chkBoxView.Size = New System.Drawing.Size(110, 17)
        Me.chkBoxView.TabIndex = 0
        Me.chkBoxView.Text = "View survey now"
        Me.chkBoxView.UseVisualStyleBackColor = True
        '
        'lblLine2
        '
        Me.lblLine2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLine2.Location = New System.Drawing.Point(12, 292)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(470, 1)
        Me.lblLine2.TabIndex = 0
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(12, 302)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(30, 23)
        Me.btnHelp.TabIndex = 40
        Me.btnHelp.Text = "?"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(164, 302)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 41
        Me.btnBack.Text = "< &Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(245, 302)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 42
        Me.btnNext.Text = "&Next >"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnFinish
        '
        Me.btnFinish.Location = New System.Drawing.Point(326, 302)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(75, 23)
        Me.btnFinish.TabIndex = 43
        Me.btnFinish.Text = "&Finish"
        Me.btnFinish.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(407, 302)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 44
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'frmDownloadSPMax
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(494, 337)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.lblLine2)
        Me.Controls.Add(Me.pnlStep5)
        Me.Controls.Add(Me.pnlStep4)
        Me.Controls.Add(Me.pnlStep3)
        Me.Controls.Add(Me.pnlStep2)
        Me.Controls.Add(Me.pnlStep1)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.lblStep)
        Me.Controls.Add(Me.lblDescription)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDownloadSPMax"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Download Logger Data"
        Me.pnlStep1.ResumeLayout(False)
        Me.pnlStep1.PerformLayout()
        Me.pnlStep2.ResumeLayout(False)
        Me.pnlStep2.PerformLayout()
        Me.pnlStep3.ResumeLayout(False)
        Me.pnlStep3.PerformLayout()
        Me.pnlStep4.ResumeLayout(False)
        Me.pnlStep4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlStep5.ResumeLayout(False)
        Me.pnlStep5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents pnlStep1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstLoggers As System.Windows.Forms.ListBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlStep2 As System.Windows.Forms.Panel
    Friend WithEvents txtSurveyName As System.Windows.Forms.TextBox
    Friend WithEvents LabelLocation As System.Windows.Forms.Label
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents LabelNotes As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents pnlStep3 As System.Windows.Forms.Panel
    Friend WithEvents txtVoltage As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboLoadType As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pnlStep4 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblVoltagePhase1 As System.Windows.Forms.Label
    Friend WithEvents lblVoltagePhase2 As System.Windows.Forms.Label
    Friend WithEvents lblVoltagePhase3 As System.Windows.Forms.Label
    Friend WithEvents chkAutoVoltagePhase As System.Windows.Forms.CheckBox
    Friend WithEvents lblVoltagePhase As System.Windows.Forms.Label
    Friend WithEvents lblWhiteBorder As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblI1 As System.Windows.Forms.Label
    Friend WithEvents lblI2 As System.Windows.Forms.Label
    Friend WithEvents lblI3 As System.Windows.Forms.Label
    Friend WithEvents lblPF1 As System.Windows.Forms.Label
    Friend WithEvents lblPF2 As System.Windows.Forms.Label
    Friend WithEvents lblPF3 As System.Windows.Forms.Label
    Friend WithEvents pnlStep5 As System.Windows.Forms.Panel
    Friend WithEvents chkBoxView As System.Windows.Forms.CheckBox
    Friend WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
