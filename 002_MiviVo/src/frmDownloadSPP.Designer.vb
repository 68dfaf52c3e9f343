<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownloadSPP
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
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtDescription1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboUtility1 = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboUnits1 = New System.Windows.Forms.ComboBox
        Me.lblPulsePerUnit1 = New System.Windows.Forms.Label
        Me.txtPulsePerUnit1 = New System.Windows.Forms.TextBox
        Me.lblUnitPerPulse1 = New System.Windows.Forms.Label
        Me.txtUnitPerPulse1 = New System.Windows.Forms.TextBox
        Me.lblCalVal1 = New System.Windows.Forms.Label
        Me.txtCalVal1 = New System.Windows.Forms.TextBox
        Me.lblMeterFactor1 = New System.Windows.Forms.Label
        Me.txtMeterFactor1 = New System.Windows.Forms.TextBox
        Me.lblCO2Factor1 = New System.Windows.Forms.Label
        Me.txtCO2Factor1 = New System.Windows.Forms.TextBox
        Me.pnlStep4 = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtDescription2 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cboUtility2 = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.cboUnits2 = New System.Windows.Forms.ComboBox
        Me.lblPulsePerUnit2 = New System.Windows.Forms.Label
        Me.txtPulsePerUnit2 = New System.Windows.Forms.TextBox
        Me.lblUnitPerPulse2 = New System.Windows.Forms.Label
        Me.txtUnitPerPulse2 = New System.Windows.Forms.TextBox
        Me.lblCalVal2 = New System.Windows.Forms.Label
        Me.txtCalVal2 = New System.Windows.Forms.TextBox
        Me.lblMeterFactor2 = New System.Windows.Forms.Label
        Me.txtMeterFactor2 = New System.Windows.Forms.TextBox
        Me.lblCO2Factor2 = New System.Windows.Forms.Label
        Me.txtCO2Factor2 = New System.Windows.Forms.TextBox
        Me.pnlStep5 = New System.Windows.Forms.Panel
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtDescription3 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.cboUtility3 = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.cboUnits3 = New System.Windows.Forms.ComboBox
        Me.lblPulsePerUnit3 = New System.Windows.Forms.Label
        Me.txtPulsePerUnit3 = New System.Windows.Forms.TextBox
        Me.lblUnitPerPulse3 = New System.Windows.Forms.Label
        Me.txtUnitPerPulse3 = New System.Windows.Forms.TextBox
        Me.lblCalVal3 = New System.Windows.Forms.Label
        Me.txtCalVal3 = New System.Windows.Forms.TextBox
        Me.lblMeterFactor3 = New System.Windows.Forms.Label
        Me.txtMeterFactor3 = New System.Windows.Forms.TextBox
        Me.lblCO2Factor3 = New System.Windows.Forms.Label
        Me.txtCO2Factor3 = New System.Windows.Forms.TextBox
        Me.pnlStep6 = New System.Windows.Forms.Panel
        Me.lblC1Tariff = New System.Windows.Forms.Label
        Me.cboTariff1 = New System.Windows.Forms.ComboBox
        Me.lblC2Tariff = New System.Windows.Forms.Label
        Me.cboTariff2 = New System.Windows.Forms.ComboBox
        Me.lblC3Tariff = New System.Windows.Forms.Label
        Me.cboTariff3 = New System.Windows.Forms.ComboBox
        Me.pnlStep7 = New System.Windows.Forms.Panel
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
        Me.pnlStep3.Controls.Add(Me.Label3)
        Me.pnlStep3.Controls.Add(Me.txtDescription1)
        Me.pnlStep3.Controls.Add(Me.Label6)
        Me.pnlStep3.Controls.Add(Me.cboUtility1)
        Me.pnlStep3.Controls.Add(Me.Label7)
        Me.pnlStep3.Controls.Add(Me.cboUnits1)
        Me.pnlStep3.Controls.Add(Me.lblPulsePerUnit1)
        Me.pnlStep3.Controls.Add(Me.txtPulsePerUnit1)
        Me.pnlStep3.Controls.Add(Me.lblUnitPerPulse1)
        Me.pnlStep3.Controls.Add(Me.txtUnitPerPulse1)
        Me.pnlStep3.Controls.Add(Me.lblCalVal1)
        Me.pnlStep3.Controls.Add(Me.txtCalVal1)
        Me.pnlStep3.Controls.Add(Me.lblMeterFactor1)
        Me.pnlStep3.Controls.Add(Me.txtMeterFactor1)
        Me.pnlStep3.Controls.Add(Me.lblCO2Factor1)
        Me.pnlStep3.Controls.Add(Me.txtCO2Factor1)
        Me.pnlStep3.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep3.Name = "pnlStep3"
        Me.pnlStep3.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep3.TabIndex = 5
        Me.pnlStep3.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(0, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Description:"
        '
        'txtDescription1
        '
        Me.txtDescription1.Location = New System.Drawing.Point(160, 0)
        Me.txtDescription1.Name = "txtDescription1"
        Me.txtDescription1.Size = New System.Drawing.Size(300, 20)
        Me.txtDescription1.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(0, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Utility:"
        '
        'cboUtility1
        '
        Me.cboUtility1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUtility1.FormattingEnabled = True
        Me.cboUtility1.Location = New System.Drawing.Point(160, 25)
        Me.cboUtility1.Name = "cboUtility1"
        Me.cboUtility1.Size = New System.Drawing.Size(200, 21)
        Me.cboUtility1.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(0, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(34, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Units:"
        '
        'cboUnits1
        '
        Me.cboUnits1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnits1.FormattingEnabled = True
        Me.cboUnits1.Location = New System.Drawing.Point(160, 50)
        Me.cboUnits1.Name = "cboUnits1"
        Me.cboUnits1.Size = New System.Drawing.Size(200, 21)
        Me.cboUnits1.TabIndex = 5
        '
        'lblPulsePerUnit1
        '
        Me.lblPulsePerUnit1.AutoSize = True
        Me.lblPulsePerUnit1.Location = New System.Drawing.Point(0, 78)
        Me.lblPulsePerUnit1.Name = "lblPulsePerUnit1"
        Me.lblPulsePerUnit1.Size = New System.Drawing.Size(84, 13)
        Me.lblPulsePerUnit1.TabIndex = 0
        Me.lblPulsePerUnit1.Text = "Pulses per HCF:"
        '
        'txtPulsePerUnit1
        '
        Me.txtPulsePerUnit1.Location = New System.Drawing.Point(160, 75)
        Me.txtPulsePerUnit1.Name = "txtPulsePerUnit1"
        Me.txtPulsePerUnit1.Size = New System.Drawing.Size(100, 20)
        Me.txtPulsePerUnit1.TabIndex = 7
        '
        'lblUnitPerPulse1
        '
        Me.lblUnitPerPulse1.AutoSize = True
        Me.lblUnitPerPulse1.Location = New System.Drawing.Point(0, 103)
        Me.lblUnitPerPulse1.Name = "lblUnitPerPulse1"
        Me.lblUnitPerPulse1.Size = New System.Drawing.Size(77, 13)
        Me.lblUnitPerPulse1.TabIndex = 0
        Me.lblUnitPerPulse1.Text = "HCF per Pulse:"
        '
        'txtUnitPerPulse1
        '
        Me.txtUnitPerPulse1.Location = New System.Drawing.Point(160, 100)
        Me.txtUnitPerPulse1.Name = "txtUnitPerPulse1"
        Me.txtUnitPerPulse1.Size = New System.Drawing.Size(100, 20)
        Me.txtUnitPerPulse1.TabIndex = 9
        '
        'lblCalVal1
        '
        Me.lblCalVal1.AutoSize = True
        Me.lblCalVal1.Location = New System.Drawing.Point(0, 128)
        Me.lblCalVal1.Name = "lblCalVal1"
        Me.lblCalVal1.Size = New System.Drawing.Size(120, 13)
        Me.lblCalVal1.TabIndex = 0
        Me.lblCalVal1.Text = "Calorific Value (MJ/m3)"
        '
        'txtCalVal1
        '
        Me.txtCalVal1.Location = New System.Drawing.Point(160, 125)
        Me.txtCalVal1.Name = "txtCalVal1"
        Me.txtCalVal1.Size = New System.Drawing.Size(100, 20)
        Me.txtCalVal1.TabIndex = 11
        '
        'lblMeterFactor1
        '
        Me.lblMeterFactor1.AutoSize = True
        Me.lblMeterFactor1.Location = New System.Drawing.Point(0, 153)
        Me.lblMeterFactor1.Name = "lblMeterFactor1"
        Me.lblMeterFactor1.Size = New System.Drawing.Size(67, 13)
        Me.lblMeterFactor1.TabIndex = 0
        Me.lblMeterFactor1.Text = "Meter Factor"
        '
        'txtMeterFactor1
        '
        Me.txtMeterFactor1.Location = New System.Drawing.Point(160, 150)
        Me.txtMeterFactor1.Name = "txtMeterFactor1"
        Me.txtMeterFactor1.Size = New System.Drawing.Size(100, 20)
        Me.txtMeterFactor1.TabIndex = 13
        '
        'lblCO2Factor1
        '
        Me.lblCO2Factor1.AutoSize = True
        Me.lblCO2Factor1.Location = New System.Drawing.Point(0, 178)
        Me.lblCO2Factor1.Name = "lblCO2Factor1"
        Me.lblCO2Factor1.Size = New System.Drawing.Size(109, 13)
        Me.lblCO2Factor1.TabIndex = 0
        Me.lblCO2Factor1.Text = "CO2 Factor (kg/kWh)"
        '
        'txtCO2Factor1
        '
        Me.txtCO2Factor1.Location = New System.Drawing.Point(160, 175)
        Me.txtCO2Factor1.Name = "txtCO2Factor1"
        Me.txtCO2Factor1.Size = New System.Drawing.Size(100, 20)
        Me.txtCO2Factor1.TabIndex = 15
        '
        'pnlStep4
        '
        Me.pnlStep4.Controls.Add(Me.Label13)
        Me.pnlStep4.Controls.Add(Me.txtDescription2)
        Me.pnlStep4.Controls.Add(Me.Label14)
        Me.pnlStep4.Controls.Add(Me.cboUtility2)
        Me.pnlStep4.Controls.Add(Me.Label12)
        Me.pnlStep4.Controls.Add(Me.cboUnits2)
        Me.pnlStep4.Controls.Add(Me.lblPulsePerUnit2)
        Me.pnlStep4.Controls.Add(Me.txtPulsePerUnit2)
        Me.pnlStep4.Controls.Add(Me.lblUnitPerPulse2)
        Me.pnlStep4.Controls.Add(Me.txtUnitPerPulse2)
        Me.pnlStep4.Controls.Add(Me.lblCalVal2)
        Me.pnlStep4.Controls.Add(Me.txtCalVal2)
        Me.pnlStep4.Controls.Add(Me.lblMeterFactor2)
        Me.pnlStep4.Controls.Add(Me.txtMeterFactor2)
        Me.pnlStep4.Controls.Add(Me.lblCO2Factor2)
        Me.pnlStep4.Controls.Add(Me.txtCO2Factor2)
        Me.pnlStep4.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep4.Name = "pnlStep4"
        Me.pnlStep4.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep4.TabIndex = 6
        Me.pnlStep4.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(0, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(63, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Description:"
        '
        'txtDescription2
        '
        Me.txtDescription2.Location = New System.Drawing.Point(160, 0)
        Me.txtDescription2.Name = "txtDescription2"
        Me.txtDescription2.Size = New System.Drawing.Size(300, 20)
        Me.txtDescription2.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(0, 28)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Utility:"
        '
        'cboUtility2
        '
        Me.cboUtility2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUtility2.FormattingEnabled = True
        Me.cboUtility2.Location = New System.Drawing.Point(160, 25)
        Me.cboUtility2.Name = "cboUtility2"
        Me.cboUtility2.Size = New System.Drawing.Size(200, 21)
        Me.cboUtility2.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(0, 53)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(34, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Units:"
        '
        'cboUnits2
        '
        Me.cboUnits2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnits2.FormattingEnabled = True
        Me.cboUnits2.Location = New System.Drawing.Point(160, 50)
        Me.cboUnits2.Name = "cboUnits2"
        Me.cboUnits2.Size = New System.Drawing.Size(200, 21)
        Me.cboUnits2.TabIndex = 5
        '
        'lblPulsePerUnit2
        '
        Me.lblPulsePerUnit2.AutoSize = True
        Me.lblPulsePerUnit2.Location = New System.Drawing.Point(0, 78)
        Me.lblPulsePerUnit2.Name = "lblPulsePerUnit2"
        Me.lblPulsePerUnit2.Size = New System.Drawing.Size(84, 13)
        Me.lblPulsePerUnit2.TabIndex = 0
        Me.lblPulsePerUnit2.Text = "Pulses per HCF:"
        '
        'txtPulsePerUnit2
        '
        Me.txtPulsePerUnit2.Location = New System.Drawing.Point(160, 75)
        Me.txtPulsePerUnit2.Name = "txtPulsePerUnit2"
        Me.txtPulsePerUnit2.Size = New System.Drawing.Size(100, 20)
        Me.txtPulsePerUnit2.TabIndex = 7
        '
        'lblUnitPerPulse2
        '
        Me.lblUnitPerPulse2.AutoSize = True
        Me.lblUnitPerPulse2.Location = New System.Drawing.Point(0, 103)
        Me.lblUnitPerPulse2.Name = "lblUnitPerPulse2"
        Me.lblUnitPerPulse2.Size = New System.Drawing.Size(77, 13)
        Me.lblUnitPerPulse2.TabIndex = 0
        Me.lblUnitPerPulse2.Text = "HCF per Pulse:"
        '
        'txtUnitPerPulse2
        '
        Me.txtUnitPerPulse2.Location = New System.Drawing.Point(160, 100)
        Me.txtUnitPerPulse2.Name = "txtUnitPerPulse2"
        Me.txtUnitPerPulse2.Size = New System.Drawing.Size(100, 20)
        Me.txtUnitPerPulse2.TabIndex = 9
        '
        'lblCalVal2
        '
        Me.lblCalVal2.AutoSize = True
        Me.lblCalVal2.Location = New System.Drawing.Point(0, 128)
        Me.lblCalVal2.Name = "lblCalVal2"
        Me.lblCalVal2.Size = New System.Drawing.Size(120, 13)
        Me.lblCalVal2.TabIndex = 0
        Me.lblCalVal2.Text = "Calorific Value (MJ/m3)"
        '
        'txtCalVal2
        '
        Me.txtCalVal2.Location = New System.Drawing.Point(160, 125)
        Me.txtCalVal2.Name = "txtCalVal2"
        Me.txtCalVal2.Size = New System.Drawing.Size(100, 20)
        Me.txtCalVal2.TabIndex = 11
        '
        'lblMeterFactor2
        '
        Me.lblMeterFactor2.AutoSize = True
        Me.lblMeterFactor2.Location = New System.Drawing.Point(0, 153)
        Me.lblMeterFactor2.Name = "lblMeterFactor2"
        Me.lblMeterFactor2.Size = New System.Drawing.Size(67, 13)
        Me.lblMeterFactor2.TabIndex = 0
        Me.lblMeterFactor2.Text = "Meter Factor"
        '
        'txtMeterFactor2
        '
        Me.txtMeterFactor2.Location = New System.Drawing.Point(160, 150)
        Me.txtMeterFactor2.Name = "txtMeterFactor2"
        Me.txtMeterFactor2.Size = New System.Drawing.Size(100, 20)
        Me.txtMeterFactor2.TabIndex = 13
        '
        'lblCO2Factor2
        '
        Me.lblCO2Factor2.AutoSize = True
        Me.lblCO2Factor2.Location = New System.Drawing.Point(0, 178)
        Me.lblCO2Factor2.Name = "lblCO2Factor2"
        Me.lblCO2Factor2.Size = New System.Drawing.Size(109, 13)
        Me.lblCO2Factor2.TabIndex = 0
        Me.lblCO2Factor2.Text = "CO2 Factor (kg/kWh)"
        '
        'txtCO2Factor2
        '
        Me.txtCO2Factor2.Location = New System.Drawing.Point(160, 175)
        Me.txtCO2Factor2.Name = "txtCO2Factor2"
        Me.txtCO2Factor2.Size = New System.Drawing.Size(100, 20)
        Me.txtCO2Factor2.TabIndex = 15
        '
        'pnlStep5
        '
        Me.pnlStep5.Controls.Add(Me.Label18)
        Me.pnlStep5.Controls.Add(Me.txtDescription3)
        Me.pnlStep5.Controls.Add(Me.Label17)
        Me.pnlStep5.Controls.Add(Me.cboUtility3)
        Me.pnlStep5.Controls.Add(Me.Label16)
        Me.pnlStep5.Controls.Add(Me.cboUnits3)
        Me.pnlStep5.Controls.Add(Me.lblPulsePerUnit3)
        Me.pnlStep5.Controls.Add(Me.txtPulsePerUnit3)
        Me.pnlStep5.Controls.Add(Me.lblUnitPerPulse3)
        Me.pnlStep5.Controls.Add(Me.txtUnitPerPulse3)
        Me.pnlStep5.Controls.Add(Me.lblCalVal3)
        Me.pnlStep5.Controls.Add(Me.txtCalVal3)
        Me.pnlStep5.Controls.Add(Me.lblMeterFactor3)
        Me.pnlStep5.Controls.Add(Me.txtMeterFactor3)
        Me.pnlStep5.Controls.Add(Me.lblCO2Factor3)
        Me.pnlStep5.Controls.Add(Me.txtCO2Factor3)
        Me.pnlStep5.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep5.Name = "pnlStep5"
        Me.pnlStep5.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep5.TabIndex = 7
        Me.pnlStep5.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(0, 3)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(63, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Description:"
        '
        'txtDescription3
        '
        Me.txtDescription3.Location = New System.Drawing.Point(160, 0)
        Me.txtDescription3.Name = "txtDescription3"
        Me.txtDescription3.Size = New System.Drawing.Size(300, 20)
        Me.txtDescription3.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(0, 28)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(38, 13)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Utility:"
        '
        'cboUtility3
        '
        Me.cboUtility3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUtility3.FormattingEnabled = True
        Me.cboUtility3.Location = New System.Drawing.Point(160, 25)
        Me.cboUtility3.Name = "cboUtility3"
        Me.cboUtility3.Size = New System.Drawing.Size(200, 21)
        Me.cboUtility3.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(0, 53)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(34, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Units:"
        '
        'cboUnits3
        '
        Me.cboUnits3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnits3.FormattingEnabled = True
        Me.cboUnits3.Location = New System.Drawing.Point(160, 50)
        Me.cboUnits3.Name = "cboUnits3"
        Me.cboUnits3.Size = New System.Drawing.Size(200, 21)
        Me.cboUnits3.TabIndex = 5
        '
        'lblPulsePerUnit3
        '
        Me.lblPulsePerUnit3.AutoSize = True
        Me.lblPulsePerUnit3.Location = New System.Drawing.Point(0, 78)
        Me.lblPulsePerUnit3.Name = "lblPulsePerUnit3"
        Me.lblPulsePerUnit3.Size = New System.Drawing.Size(84, 13)
        Me.lblPulsePerUnit3.TabIndex = 0
        Me.lblPulsePerUnit3.Text = "Pulses per HCF:"
        '
        'txtPulsePerUnit3
        '
        Me.txtPulsePerUnit3.Location = New System.Drawing.Point(160, 75)
        Me.txtPulsePerUnit3.Name = "txtPulsePerUnit3"
        Me.txtPulsePerUnit3.Size = New System.Drawing.Size(100, 20)
        Me.txtPulsePerUnit3.TabIndex = 7
        '
        'lblUnitPerPulse3
        '
        Me.lblUnitPerPulse3.AutoSize = True
        Me.lblUnitPerPulse3.Location = New System.Drawing.Point(0, 103)
        Me.lblUnitPerPulse3.Name = "lblUnitPerPulse3"
        Me.lblUnitPerPulse3.Size = New System.Drawing.Size(77, 13)
        Me.lblUnitPerPulse3.TabIndex = 0
        Me.lblUnitPerPulse3.Text = "HCF per Pulse:"
        '
        'txtUnitPerPulse3
        '
        Me.txtUnitPerPulse3.Location = New System.Drawing.Point(160, 100)
        Me.txtUnitPerPulse3.Name = "txtUnitPerPulse3"
        Me.txtUnitPerPulse3.Size = New System.Drawing.Size(100, 20)
        Me.txtUnitPerPulse3.TabIndex = 9
        '
        'lblCalVal3
        '
        Me.lblCalVal3.AutoSize = True
        Me.lblCalVal3.Location = New System.Drawing.Point(0, 128)
        Me.lblCalVal3.Name = "lblCalVal3"
        Me.lblCalVal3.Size = New System.Drawing.Size(120, 13)
        Me.lblCalVal3.TabIndex = 0
        Me.lblCalVal3.Text = "Calorific Value (MJ/m3)"
        '
        'txtCalVal3
        '
        Me.txtCalVal3.Location = New System.Drawing.Point(160, 125)
        Me.txtCalVal3.Name = "txtCalVal3"
        Me.txtCalVal3.Size = New System.Drawing.Size(100, 20)
        Me.txtCalVal3.TabIndex = 11
        '
        'lblMeterFactor3
        '
        Me.lblMeterFactor3.AutoSize = True
        Me.lblMeterFactor3.Location = New System.Drawing.Point(0, 153)
        Me.lblMeterFactor3.Name = "lblMeterFactor3"
        Me.lblMeterFactor3.Size = New System.Drawing.Size(67, 13)
        Me.lblMeterFactor3.TabIndex = 0
        Me.lblMeterFactor3.Text = "Meter Factor"
        '
        'txtMeterFactor3
        '
        Me.txtMeterFactor3.Location = New System.Drawing.Point(160, 150)
        Me.txtMeterFactor3.Name = "txtMeterFactor3"
        Me.txtMeterFactor3.Size = New System.Drawing.Size(100, 20)
        Me.txtMeterFactor3.TabIndex = 13
        '
        'lblCO2Factor3
        '
        Me.lblCO2Factor3.AutoSize = True
        Me.lblCO2Factor3.Location = New System.Drawing.Point(0, 178)
        Me.lblCO2Factor3.Name = "lblCO2Factor3"
        Me.lblCO2Factor3.Size = New System.Drawing.Size(109, 13)
        Me.lblCO2Factor3.TabIndex = 0
        Me.lblCO2Factor3.Text = "CO2 Factor (kg/kWh)"
        '
        'txtCO2Factor3
        '
        Me.txtCO2Factor3.Location = New System.Drawing.Point(160, 175)
        Me.txtCO2Factor3.Name = "txtCO2Factor3"
        Me.txtCO2Factor3.Size = New System.Drawing.Size(100, 20)
        Me.txtCO2Factor3.TabIndex = 15
        '
        'pnlStep6
        '
        Me.pnlStep6.Controls.Add(Me.lblC1Tariff)
        Me.pnlStep6.Controls.Add(Me.cboTariff1)
        Me.pnlStep6.Controls.Add(Me.lblC2Tariff)
        Me.pnlStep6.Controls.Add(Me.cboTariff2)
        Me.pnlStep6.Controls.Add(Me.lblC3Tariff)
        Me.pnlStep6.Controls.Add(Me.cboTariff3)
        Me.pnlStep6.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep6.Name = "pnlStep6"
        Me.pnlStep6.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep6.TabIndex = 8
        Me.pnlStep6.Visible = False
        '
        'lblC1Tariff
        '
        Me.lblC1Tariff.AutoSize = True
        Me.lblC1Tariff.Location = New System.Drawing.Point(0, 3)
        Me.lblC1Tariff.Name = "lblC1Tariff"
        Me.lblC1Tariff.Size = New System.Drawing.Size(55, 13)
        Me.lblC1Tariff.TabIndex = 0
        Me.lblC1Tariff.Text = "Channel 1"
        '
        'cboTariff1
        '
        Me.cboTariff1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTariff1.FormattingEnabled = True
        Me.cboTariff1.Location = New System.Drawing.Point(160, 0)
        Me.cboTariff1.Name = "cboTariff1"
        Me.cboTariff1.Size = New System.Drawing.Size(300, 21)
        Me.cboTariff1.TabIndex = 1
        '
        'lblC2Tariff
        '
        Me.lblC2Tariff.AutoSize = True
        Me.lblC2Tariff.Location = New System.Drawing.Point(0, 33)
        Me.lblC2Tariff.Name = "lblC2Tariff"
        Me.lblC2Tariff.Size = New System.Drawing.Size(55, 13)
        Me.lblC2Tariff.TabIndex = 0
        Me.lblC2Tariff.Text = "Channel 2"
        '
        'cboTariff2
        '
        Me.cboTariff2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTariff2.FormattingEnabled = True
        Me.cboTariff2.Location = New System.Drawing.Point(160, 30)
        Me.cboTariff2.Name = "cboTariff2"
        Me.cboTariff2.Size = New System.Drawing.Size(300, 21)
        Me.cboTariff2.TabIndex = 3
        '
        'lblC3Tariff
        '
        Me.lblC3Tariff.AutoSize = True
        Me.lblC3Tariff.Location = New System.Drawing.Point(0, 63)
        Me.lblC3Tariff.Name = "lblC3Tariff"
        Me.lblC3Tariff.Size = New System.Drawing.Size(55, 13)
        Me.lblC3Tariff.TabIndex = 0
        Me.lblC3Tariff.Text = "Channel 3"
        '
        'cboTariff3
        '
        Me.cboTariff3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTariff3.FormattingEnabled = True
        Me.cboTariff3.Location = New System.Drawing.Point(160, 60)
        Me.cboTariff3.Name = "cboTariff3"
        Me.cboTariff3.Size = New System.Drawing.Size(300, 21)
        Me.cboTariff3.TabIndex = 5
        '
        'pnlStep7
        '
        Me.pnlStep7.Controls.Add(Me.chkBoxView)
        Me.pnlStep7.Location = New System.Drawing.Point(12, 76)
        Me.pnlStep7.Name = "pnlStep7"
        Me.pnlStep7.Size = New System.Drawing.Size(470, 208)
        Me.pnlStep7.TabIndex = 9
        Me.pnlStep7.Visible = False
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
        'frmDownloadSPP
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
        Me.Name = "frmDownloadSPP"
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
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDescription1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboUtility1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboUnits1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblPulsePerUnit1 As System.Windows.Forms.Label
    Friend WithEvents txtPulsePerUnit1 As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitPerPulse1 As System.Windows.Forms.Label
    Friend WithEvents txtUnitPerPulse1 As System.Windows.Forms.TextBox
    Friend WithEvents lblCalVal1 As System.Windows.Forms.Label
    Friend WithEvents txtCalVal1 As System.Windows.Forms.TextBox
    Friend WithEvents lblMeterFactor1 As System.Windows.Forms.Label
    Friend WithEvents txtMeterFactor1 As System.Windows.Forms.TextBox
    Friend WithEvents lblCO2Factor1 As System.Windows.Forms.Label
    Friend WithEvents txtCO2Factor1 As System.Windows.Forms.TextBox
    Friend WithEvents pnlStep4 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtDescription2 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboUtility2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboUnits2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblPulsePerUnit2 As System.Windows.Forms.Label
    Friend WithEvents txtPulsePerUnit2 As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitPerPulse2 As System.Windows.Forms.Label
    Friend WithEvents txtUnitPerPulse2 As System.Windows.Forms.TextBox
    Friend WithEvents lblCalVal2 As System.Windows.Forms.Label
    Friend WithEvents txtCalVal2 As System.Windows.Forms.TextBox
    Friend WithEvents lblMeterFactor2 As System.Windows.Forms.Label
    Friend WithEvents txtMeterFactor2 As System.Windows.Forms.TextBox
    Friend WithEvents lblCO2Factor2 As System.Windows.Forms.Label
    Friend WithEvents txtCO2Factor2 As System.Windows.Forms.TextBox
    Friend WithEvents pnlStep5 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtDescription3 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cboUtility3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cboUnits3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblPulsePerUnit3 As System.Windows.Forms.Label
    Friend WithEvents txtPulsePerUnit3 As System.Windows.Forms.TextBox
    Friend WithEvents lblUnitPerPulse3 As System.Windows.Forms.Label
    Friend WithEvents txtUnitPerPulse3 As System.Windows.Forms.TextBox
    Friend WithEvents lblCalVal3 As System.Windows.Forms.Label
    Friend WithEvents txtCalVal3 As System.Windows.Forms.TextBox
    Friend WithEvents lblMeterFactor3 As System.Windows.Forms.Label
    Friend WithEvents txtMeterFactor3 As System.Windows.Forms.TextBox
    Friend WithEvents lblCO2Factor3 As System.Windows.Forms.Label
    Friend WithEvents txtCO2Factor3 As System.Windows.Forms.TextBox
    Friend WithEvents pnlStep6 As System.Windows.Forms.Panel
    Friend WithEvents lblC1Tariff As System.Windows.Forms.Label
    Friend WithEvents cboTariff1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblC2Tariff As System.Windows.Forms.Label
    Friend WithEvents cboTariff2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblC3Tariff As System.Windows.Forms.Label
    Friend WithEvents cboTariff3 As System.Windows.Forms.ComboBox
    Friend WithEvents pnlStep7 As System.Windows.Forms.Panel
    Friend WithEvents chkBoxView As System.Windows.Forms.CheckBox
    Friend WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
