<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownload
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
        Me.optSinglePhase = New System.Windows.Forms.RadioButton
        Me.optThreePhase = New System.Windows.Forms.RadioButton
        Me.pnlStep4 = New System.Windows.Forms.Panel
        Me.txtVoltage = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.pnlStep5 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboLoadType = New System.Windows.Forms.ComboBox
        Me.pnlStep6 = New System.Windows.Forms.Panel
        Me.optBuiltInCT = New System.Windows.Forms.RadioButton
        Me.optExternalCT = New System.Windows.Forms.RadioButton
        Me.lblPrimaryCT = New System.Windows.Forms.Label
        Me.txtPrimaryCT = New System.Windows.Forms.TextBox
        Me.lblPrimaryAmps = New System.Windows.Forms.Label
        Me.lblSecondaryCT = New System.Windows.Forms.Label
        Me.txtSecondaryCT = New System.Windows.Forms.TextBox
        Me.lblSecondaryAmps = New System.Windows.Forms.Label
        Me.pnlStep7 = New System.Windows.Forms.Panel
        Me.cboTariff = New System.Windows.Forms.ComboBox
        Me.pnlStep8 = New System.Windows.Forms.Panel
        Me.chkBoxView = New System.Windows.Forms.CheckBox
        Me.lblLine2 = New System.Windows.Forms.Label
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnFinish = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlStep1.SuspendLayout()
        Me.pnlStep2.SuspendLayout()
        Me.pnlStep3.SuspendLayout()
        Me.pnlStep4.SuspendLayout()
        Me.pnlStep5.SuspendLayout()
        Me.pnlStep6.SuspendLayout()
        Me.pnlStep7.SuspendLayout()
        Me.pnlStep8.SuspendLayout()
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
        Me.pnlStep3.Controls.Add(Me.optSinglePhase)
        Me.pnlStep3.Controls.Add(Me.optThreePhase)
        Me.pnlStep3.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep3.Name = "pnlStep3"
        Me.pnlStep3.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep3.TabIndex = 5
        Me.pnlStep3.Visible = False
        '
        'optSinglePhase
        '
        Me.optSinglePhase.AutoSize = True
        Me.optSinglePhase.Checked = True
        Me.optSinglePhase.Location = New System.Drawing.Point(20, 10)
        Me.optSinglePhase.Name = "optSinglePhase"
        Me.optSinglePhase.Size = New System.Drawing.Size(66, 17)
        Me.optSinglePhase.TabIndex = 0
        Me.optSinglePhase.TabStop = True
        Me.optSinglePhase.Text = "1 - Phase"
        Me.optSinglePhase.UseVisualStyleBackColor = True
        '
        'optThreePhase
        '
        Me.optThreePhase.AutoSize = True
        Me.optThreePhase.Location = New System.Drawing.Point(20, 40)
        Me.optThreePhase.Name = "optThreePhase"
        Me.optThreePhase.Size = New System.Drawing.Size(66, 17)
        Me.optThreePhase.TabIndex = 1
        Me.optThreePhase.Text = "3 - Phase"
        Me.optThreePhase.UseVisualStyleBackColor = True
        '
        'pnlStep4
        '
        Me.pnlStep4.Controls.Add(Me.txtVoltage)
        Me.pnlStep4.Controls.Add(Me.Label3)
        Me.pnlStep4.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep4.Name = "pnlStep4"
        Me.pnlStep4.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep4.TabIndex = 6
        Me.pnlStep4.Visible = False
        '
        'txtVoltage
        '
        Me.txtVoltage.Location = New System.Drawing.Point(20, 10)
        Me.txtVoltage.Name = "txtVoltage"
        Me.txtVoltage.Size = New System.Drawing.Size(80, 20)
        Me.txtVoltage.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(106, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Volts"
        '
        'pnlStep5
        '
        Me.pnlStep5.Controls.Add(Me.Label5)
        Me.pnlStep5.Controls.Add(Me.cboLoadType)
        Me.pnlStep5.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep5.Name = "pnlStep5"
        Me.pnlStep5.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep5.TabIndex = 7
        Me.pnlStep5.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(115, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Type  -  Power Factor"
        '
        'cboLoadType
        '
        Me.cboLoadType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLoadType.FormattingEnabled = True
        Me.cboLoadType.Location = New System.Drawing.Point(20, 28)
        Me.cboLoadType.Name = "cboLoadType"
        Me.cboLoadType.Size = New System.Drawing.Size(250, 21)
        Me.cboLoadType.TabIndex = 1
        '
        'pnlStep6
        '
        Me.pnlStep6.Controls.Add(Me.optBuiltInCT)
        Me.pnlStep6.Controls.Add(Me.optExternalCT)
        Me.pnlStep6.Controls.Add(Me.lblPrimaryCT)
        Me.pnlStep6.Controls.Add(Me.txtPrimaryCT)
        Me.pnlStep6.Controls.Add(Me.lblPrimaryAmps)
        Me.pnlStep6.Controls.Add(Me.lblSecondaryCT)
        Me.pnlStep6.Controls.Add(Me.txtSecondaryCT)
        Me.pnlStep6.Controls.Add(Me.lblSecondaryAmps)
        Me.pnlStep6.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep6.Name = "pnlStep6"
        Me.pnlStep6.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep6.TabIndex = 8
        Me.pnlStep6.Visible = False
        '
        'optBuiltInCT
        '
        Me.optBuiltInCT.AutoSize = True
        Me.optBuiltInCT.Checked = True
        Me.optBuiltInCT.Location = New System.Drawing.Point(20, 10)
        Me.optBuiltInCT.Name = "optBuiltInCT"
        Me.optBuiltInCT.Size = New System.Drawing.Size(84, 17)
        Me.optBuiltInCT.TabIndex = 0
        Me.optBuiltInCT.TabStop = True
        Me.optBuiltInCT.Text = "Built-In C.T."
        Me.optBuiltInCT.UseVisualStyleBackColor = True
        '
        'optExternalCT
        '
        Me.optExternalCT.AutoSize = True
        Me.optExternalCT.Location = New System.Drawing.Point(20, 40)
        Me.optExternalCT.Name = "optExternalCT"
        Me.optExternalCT.Size = New System.Drawing.Size(87, 17)
        Me.optExternalCT.TabIndex = 1
        Me.optExternalCT.Text = "External C.T."
        Me.optExternalCT.UseVisualStyleBackColor = True
        '
        'lblPrimaryCT
        '
        Me.lblPrimaryCT.AutoSize = True
        Me.lblPrimaryCT.Location = New System.Drawing.Point(40, 72)
        Me.lblPrimaryCT.Name = "lblPrimaryCT"
        Me.lblPrimaryCT.Size = New System.Drawing.Size(41, 13)
        Me.lblPrimaryCT.TabIndex = 0
        Me.lblPrimaryCT.Text = "Primary"
        '
        'txtPrimaryCT
        '
        Me.txtPrimaryCT.Location = New System.Drawing.Point(120, 69)
        Me.txtPrimaryCT.Name = "txtPrimaryCT"
        Me.txtPrimaryCT.Size = New System.Drawing.Size(60, 20)
        Me.txtPrimaryCT.TabIndex = 3
        '
        'lblPrimaryAmps
        '
        Me.lblPrimaryAmps.AutoSize = True
        Me.lblPrimaryAmps.Location = New System.Drawing.Point(186, 72)
        Me.lblPrimaryAmps.Name = "lblPrimaryAmps"
        Me.lblPrimaryAmps.Size = New System.Drawing.Size(29, 13)
        Me.lblPrimaryAmps.TabIndex = 0
        Me.lblPrimaryAmps.Text = "amps"
        '
        'lblSecondaryCT
        '
        Me.lblSecondaryCT.AutoSize = True
        Me.lblSecondaryCT.Location = New System.Drawing.Point(40, 100)
        Me.lblSecondaryCT.Name = "lblSecondaryCT"
        Me.lblSecondaryCT.Size = New System.Drawing.Size(58, 13)
        Me.lblSecondaryCT.TabIndex = 0
        Me.lblSecondaryCT.Text = "Secondary"
        '
        'txtSecondaryCT
        '
        Me.txtSecondaryCT.Location = New System.Drawing.Point(120, 97)
        Me.txtSecondaryCT.Name = "txtSecondaryCT"
        Me.txtSecondaryCT.Size = New System.Drawing.Size(60, 20)
        Me.txtSecondaryCT.TabIndex = 6
        '
        'lblSecondaryAmps
        '
        Me.lblSecondaryAmps.AutoSize = True
        Me.lblSecondaryAmps.Location = New System.Drawing.Point(186, 100)
        Me.lblSecondaryAmps.Name = "lblSecondaryAmps"
        Me.lblSecondaryAmps.Size = New System.Drawing.Size(29, 13)
        Me.lblSecondaryAmps.TabIndex = 0
        Me.lblSecondaryAmps.Text = "amps"
        '
        'pnlStep7
        '
        Me.pnlStep7.Controls.Add(Me.cboTariff)
        Me.pnlStep7.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep7.Name = "pnlStep7"
        Me.pnlStep7.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep7.TabIndex = 9
        Me.pnlStep7.Visible = False
        '
        'cboTariff
        '
        Me.cboTariff.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTariff.FormattingEnabled = True
        Me.cboTariff.Location = New System.Drawing.Point(20, 10)
        Me.cboTariff.Name = "cboTariff"
        Me.cboTariff.Size = New System.Drawing.Size(300, 21)
        Me.cboTariff.TabIndex = 0
        '
        'pnlStep8
        '
        Me.pnlStep8.Controls.Add(Me.chkBoxView)
        Me.pnlStep8.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep8.Name = "pnlStep8"
        Me.pnlStep8.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep8.TabIndex = 10
        Me.pnlStep8.Visible = False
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
        'frmDownload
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
        Me.Controls.Add(Me.pnlStep8)
        Me.Controls.Add(Me.pnlStep7)
        Me.Controls.Add(Me.pnlStep6)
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
        Me.Name = "frmDownload"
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
        Me.pnlStep5.ResumeLayout(False)
        Me.pnlStep5.PerformLayout()
        Me.pnlStep6.ResumeLayout(False)
        Me.pnlStep6.PerformLayout()
        Me.pnlStep7.ResumeLayout(False)
        Me.pnlStep7.PerformLayout()
        Me.pnlStep8.ResumeLayout(False)
        Me.pnlStep8.PerformLayout()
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
    Friend WithEvents optSinglePhase As System.Windows.Forms.RadioButton
    Friend WithEvents optThreePhase As System.Windows.Forms.RadioButton
    Friend WithEvents pnlStep4 As System.Windows.Forms.Panel
    Friend WithEvents txtVoltage As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnlStep5 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboLoadType As System.Windows.Forms.ComboBox
    Friend WithEvents pnlStep6 As System.Windows.Forms.Panel
    Friend WithEvents optBuiltInCT As System.Windows.Forms.RadioButton
    Friend WithEvents optExternalCT As System.Windows.Forms.RadioButton
    Friend WithEvents lblPrimaryCT As System.Windows.Forms.Label
    Friend WithEvents txtPrimaryCT As System.Windows.Forms.TextBox
    Friend WithEvents lblPrimaryAmps As System.Windows.Forms.Label
    Friend WithEvents lblSecondaryCT As System.Windows.Forms.Label
    Friend WithEvents txtSecondaryCT As System.Windows.Forms.TextBox
    Friend WithEvents lblSecondaryAmps As System.Windows.Forms.Label
    Friend WithEvents pnlStep7 As System.Windows.Forms.Panel
    Friend WithEvents cboTariff As System.Windows.Forms.ComboBox
    Friend WithEvents pnlStep8 As System.Windows.Forms.Panel
    Friend WithEvents chkBoxView As System.Windows.Forms.CheckBox
    Friend WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
