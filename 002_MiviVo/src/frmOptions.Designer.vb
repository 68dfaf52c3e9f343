<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
    Me.OK_Button = New System.Windows.Forms.Button
    Me.Cancel_Button = New System.Windows.Forms.Button
    Me.TabPageLogging = New System.Windows.Forms.TabPage
    Me.chkCommsLog = New System.Windows.Forms.CheckBox
    Me.chkStartLog = New System.Windows.Forms.CheckBox
    Me.TabPagePhaseColours = New System.Windows.Forms.TabPage
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.PictureBox1 = New System.Windows.Forms.PictureBox
    Me.optNewColours = New System.Windows.Forms.RadioButton
    Me.optOldColours = New System.Windows.Forms.RadioButton
    Me.TabPageChart = New System.Windows.Forms.TabPage
    Me.Label4 = New System.Windows.Forms.Label
    Me.cboLineThickness = New System.Windows.Forms.ComboBox
    Me.Label2 = New System.Windows.Forms.Label
    Me.cboInitialView = New System.Windows.Forms.ComboBox
    Me.TabPageData = New System.Windows.Forms.TabPage
    Me.Label6 = New System.Windows.Forms.Label
    Me.txtCO2Factor = New System.Windows.Forms.TextBox
    Me.Label5 = New System.Windows.Forms.Label
    Me.cboDataInterval = New System.Windows.Forms.ComboBox
    Me.Label1 = New System.Windows.Forms.Label
    Me.TabPageStartup = New System.Windows.Forms.TabPage
    Me.chkScan = New System.Windows.Forms.CheckBox
    Me.TabControl1 = New System.Windows.Forms.TabControl
    Me.TabPageLanguage = New System.Windows.Forms.TabPage
    Me.cboLanguage = New System.Windows.Forms.ComboBox
    Me.lblLanguage = New System.Windows.Forms.Label
    Me.TabPageLogging.SuspendLayout()
    Me.TabPagePhaseColours.SuspendLayout()
    Me.Panel1.SuspendLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TabPageChart.SuspendLayout()
    Me.TabPageData.SuspendLayout()
    Me.TabPageStartup.SuspendLayout()
    Me.TabControl1.SuspendLayout()
    Me.TabPageLanguage.SuspendLayout()
    Me.SuspendLayout()
    '
    'OK_Button
    '
    Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.OK_Button.Location = New System.Drawing.Point(428, 12)
    Me.OK_Button.Name = "OK_Button"
    Me.OK_Button.Size = New System.Drawing.Size(67, 23)
    Me.OK_Button.TabIndex = 5
    Me.OK_Button.Text = "OK"
    '
    'Cancel_Button
    '
    Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancel_Button.Location = New System.Drawing.Point(428, 41)
    Me.Cancel_Button.Name = "Cancel_Button"
    Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
    Me.Cancel_Button.TabIndex = 6
    Me.Cancel_Button.Text = "Cancel"
    '
    'TabPageLogging
    '
    Me.TabPageLogging.Controls.Add(Me.chkCommsLog)
    Me.TabPageLogging.Controls.Add(Me.chkStartLog)
    Me.TabPageLogging.Location = New System.Drawing.Point(4, 22)
    Me.TabPageLogging.Name = "TabPageLogging"
    Me.TabPageLogging.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPageLogging.Size = New System.Drawing.Size(389, 191)
    Me.TabPageLogging.TabIndex = 1
    Me.TabPageLogging.Text = "Logging"
    Me.TabPageLogging.UseVisualStyleBackColor = True
    '
    'chkCommsLog
    '
    Me.chkCommsLog.AutoSize = True
    Me.chkCommsLog.Location = New System.Drawing.Point(32, 68)
    Me.chkCommsLog.Name = "chkCommsLog"
    Me.chkCommsLog.Size = New System.Drawing.Size(140, 17)
    Me.chkCommsLog.TabIndex = 18
    Me.chkCommsLog.Text = "Communications logging"
    Me.chkCommsLog.UseVisualStyleBackColor = True
    '
    'chkStartLog
    '
    Me.chkStartLog.AutoSize = True
    Me.chkStartLog.Checked = True
    Me.chkStartLog.CheckState = System.Windows.Forms.CheckState.Checked
    Me.chkStartLog.Location = New System.Drawing.Point(32, 35)
    Me.chkStartLog.Name = "chkStartLog"
    Me.chkStartLog.Size = New System.Drawing.Size(100, 17)
    Me.chkStartLog.TabIndex = 17
    Me.chkStartLog.Text = "Start-up logging"
    Me.chkStartLog.UseVisualStyleBackColor = True
    '
    'TabPagePhaseColours
    '
    Me.TabPagePhaseColours.Controls.Add(Me.Panel1)
    Me.TabPagePhaseColours.Location = New System.Drawing.Point(4, 22)
    Me.TabPagePhaseColours.Name = "TabPagePhaseColours"
    Me.TabPagePhaseColours.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPagePhaseColours.Size = New System.Drawing.Size(389, 191)
    Me.TabPagePhaseColours.TabIndex = 4
    Me.TabPagePhaseColours.Text = "Colours"
    Me.TabPagePhaseColours.UseVisualStyleBackColor = True
    '
    'Panel1
    '
    Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Panel1.Controls.Add(Me.PictureBox1)
    Me.Panel1.Controls.Add(Me.optNewColours)
    Me.Panel1.Controls.Add(Me.optOldColours)
    Me.Panel1.Location = New System.Drawing.Point(50, 28)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(219, 131)
    Me.Panel1.TabIndex = 14
    '
    'PictureBox1
    '
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(30, 15)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(156, 93)
    Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.PictureBox1.TabIndex = 2
    Me.PictureBox1.TabStop = False
    '
    'optNewColours
    '
    Me.optNewColours.AutoSize = True
    Me.optNewColours.Location = New System.Drawing.Point(10, 83)
    Me.optNewColours.Name = "optNewColours"
    Me.optNewColours.Size = New System.Drawing.Size(14, 13)
    Me.optNewColours.TabIndex = 16
    Me.optNewColours.TabStop = True
    Me.optNewColours.UseVisualStyleBackColor = True
    '
    'optOldColours
    '
    Me.optOldColours.AutoSize = True
    Me.optOldColours.Location = New System.Drawing.Point(10, 30)
    Me.optOldColours.Name = "optOldColours"
    Me.optOldColours.Size = New System.Drawing.Size(14, 13)
    Me.optOldColours.TabIndex = 15
    Me.optOldColours.TabStop = True
    Me.optOldColours.UseVisualStyleBackColor = True
    '
    'TabPageChart
    '
    Me.TabPageChart.Controls.Add(Me.Label4)
    Me.TabPageChart.Controls.Add(Me.cboLineThickness)
    Me.TabPageChart.Controls.Add(Me.Label2)
    Me.TabPageChart.Controls.Add(Me.cboInitialView)
    Me.TabPageChart.Location = New System.Drawing.Point(4, 22)
    Me.TabPageChart.Name = "TabPageChart"
    Me.TabPageChart.Size = New System.Drawing.Size(389, 191)
    Me.TabPageChart.TabIndex = 2
    Me.TabPageChart.Text = "Chart"
    Me.TabPageChart.UseVisualStyleBackColor = True
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(28, 88)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(102, 13)
    Me.Label4.TabIndex = 12
    Me.Label4.Text = "Chart line thickness:"
    '
    'cboLineThickness
    '
    Me.cboLineThickness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboLineThickness.FormattingEnabled = True
    Me.cboLineThickness.Location = New System.Drawing.Point(153, 85)
    Me.cboLineThickness.Name = "cboLineThickness"
    Me.cboLineThickness.Size = New System.Drawing.Size(42, 21)
    Me.cboLineThickness.TabIndex = 13
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(32, 35)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(86, 13)
    Me.Label2.TabIndex = 10
    Me.Label2.Text = "Initial chart view:"
    '
    'cboInitialView
    '
    Me.cboInitialView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboInitialView.FormattingEnabled = True
    Me.cboInitialView.Location = New System.Drawing.Point(153, 32)
    Me.cboInitialView.Name = "cboInitialView"
    Me.cboInitialView.Size = New System.Drawing.Size(104, 21)
    Me.cboInitialView.TabIndex = 11
    '
    'TabPageData
    '
    Me.TabPageData.Controls.Add(Me.Label6)
    Me.TabPageData.Controls.Add(Me.txtCO2Factor)
    Me.TabPageData.Controls.Add(Me.Label5)
    Me.TabPageData.Controls.Add(Me.cboDataInterval)
    Me.TabPageData.Controls.Add(Me.Label1)
    Me.TabPageData.Location = New System.Drawing.Point(4, 22)
    Me.TabPageData.Name = "TabPageData"
    Me.TabPageData.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPageData.Size = New System.Drawing.Size(389, 191)
    Me.TabPageData.TabIndex = 0
    Me.TabPageData.Text = "Data"
    Me.TabPageData.UseVisualStyleBackColor = True
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(258, 97)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(47, 13)
    Me.Label6.TabIndex = 5
    Me.Label6.Text = "kg/kWh"
    '
    'txtCO2Factor
    '
    Me.txtCO2Factor.Location = New System.Drawing.Point(175, 94)
    Me.txtCO2Factor.Name = "txtCO2Factor"
    Me.txtCO2Factor.Size = New System.Drawing.Size(67, 20)
    Me.txtCO2Factor.TabIndex = 4
    '
    'Label5
    '
    Me.Label5.Location = New System.Drawing.Point(32, 94)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(139, 34)
    Me.Label5.TabIndex = 3
    Me.Label5.Text = "Default CO2 Emissions Factor"
    '
    'cboDataInterval
    '
    Me.cboDataInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboDataInterval.FormattingEnabled = True
    Me.cboDataInterval.Location = New System.Drawing.Point(175, 32)
    Me.cboDataInterval.Name = "cboDataInterval"
    Me.cboDataInterval.Size = New System.Drawing.Size(104, 21)
    Me.cboDataInterval.TabIndex = 2
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(32, 35)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(125, 13)
    Me.Label1.TabIndex = 1
    Me.Label1.Text = "Data interval for analysis:"
    '
    'TabPageStartup
    '
    Me.TabPageStartup.Controls.Add(Me.chkScan)
    Me.TabPageStartup.Location = New System.Drawing.Point(4, 22)
    Me.TabPageStartup.Name = "TabPageStartup"
    Me.TabPageStartup.Size = New System.Drawing.Size(389, 191)
    Me.TabPageStartup.TabIndex = 3
    Me.TabPageStartup.Text = "Start Up"
    Me.TabPageStartup.UseVisualStyleBackColor = True
    '
    'chkScan
    '
    Me.chkScan.AutoSize = True
    Me.chkScan.Location = New System.Drawing.Point(32, 35)
    Me.chkScan.Name = "chkScan"
    Me.chkScan.Size = New System.Drawing.Size(201, 17)
    Me.chkScan.TabIndex = 0
    Me.chkScan.Text = "Scan for Bluetooth loggers on startup"
    Me.chkScan.UseVisualStyleBackColor = True
    '
    'TabControl1
    '
    Me.TabControl1.Controls.Add(Me.TabPageStartup)
    Me.TabControl1.Controls.Add(Me.TabPageData)
    Me.TabControl1.Controls.Add(Me.TabPageChart)
    Me.TabControl1.Controls.Add(Me.TabPagePhaseColours)
    Me.TabControl1.Controls.Add(Me.TabPageLogging)
    Me.TabControl1.Controls.Add(Me.TabPageLanguage)
    Me.TabControl1.Location = New System.Drawing.Point(12, 12)
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.SelectedIndex = 0
    Me.TabControl1.Size = New System.Drawing.Size(397, 217)
    Me.TabControl1.TabIndex = 0
    '
    'TabPageLanguage
    '
    Me.TabPageLanguage.Controls.Add(Me.cboLanguage)
    Me.TabPageLanguage.Controls.Add(Me.lblLanguage)
    Me.TabPageLanguage.Location = New System.Drawing.Point(4, 22)
    Me.TabPageLanguage.Name = "TabPageLanguage"
    Me.TabPageLanguage.Size = New System.Drawing.Size(389, 191)
    Me.TabPageLanguage.TabIndex = 5
    Me.TabPageLanguage.Text = "Language"
    Me.TabPageLanguage.UseVisualStyleBackColor = True
    '
    'cboLanguage
    '
    Me.cboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboLanguage.FormattingEnabled = True
    Me.cboLanguage.Location = New System.Drawing.Point(119, 52)
    Me.cboLanguage.Name = "cboLanguage"
    Me.cboLanguage.Size = New System.Drawing.Size(148, 21)
    Me.cboLanguage.TabIndex = 3
    '
    'lblLanguage
    '
    Me.lblLanguage.Location = New System.Drawing.Point(23, 50)
    Me.lblLanguage.Name = "lblLanguage"
    Me.lblLanguage.Size = New System.Drawing.Size(90, 22)
    Me.lblLanguage.TabIndex = 2
    Me.lblLanguage.Text = "Select language:"
    Me.lblLanguage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'frmOptions
    '
    Me.AcceptButton = Me.OK_Button
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.AutoSize = True
    Me.CancelButton = Me.Cancel_Button
    Me.ClientSize = New System.Drawing.Size(507, 246)
    Me.Controls.Add(Me.TabControl1)
    Me.Controls.Add(Me.Cancel_Button)
    Me.Controls.Add(Me.OK_Button)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmOptions"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Options"
    Me.TabPageLogging.ResumeLayout(False)
    Me.TabPageLogging.PerformLayout()
    Me.TabPagePhaseColours.ResumeLayout(False)
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TabPageChart.ResumeLayout(False)
    Me.TabPageChart.PerformLayout()
    Me.TabPageData.ResumeLayout(False)
    Me.TabPageData.PerformLayout()
    Me.TabPageStartup.ResumeLayout(False)
    Me.TabPageStartup.PerformLayout()
    Me.TabControl1.ResumeLayout(False)
    Me.TabPageLanguage.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents OK_Button As System.Windows.Forms.Button
  Friend WithEvents Cancel_Button As System.Windows.Forms.Button
  Friend WithEvents TabPageLogging As System.Windows.Forms.TabPage
  Friend WithEvents chkCommsLog As System.Windows.Forms.CheckBox
  Friend WithEvents chkStartLog As System.Windows.Forms.CheckBox
  Friend WithEvents TabPagePhaseColours As System.Windows.Forms.TabPage
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents optNewColours As System.Windows.Forms.RadioButton
  Friend WithEvents optOldColours As System.Windows.Forms.RadioButton
  Friend WithEvents TabPageChart As System.Windows.Forms.TabPage
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents cboLineThickness As System.Windows.Forms.ComboBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents cboInitialView As System.Windows.Forms.ComboBox
  Friend WithEvents TabPageData As System.Windows.Forms.TabPage
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents txtCO2Factor As System.Windows.Forms.TextBox
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents cboDataInterval As System.Windows.Forms.ComboBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents TabPageStartup As System.Windows.Forms.TabPage
  Friend WithEvents chkScan As System.Windows.Forms.CheckBox
  Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
  Friend WithEvents TabPageLanguage As System.Windows.Forms.TabPage
  Friend WithEvents cboLanguage As System.Windows.Forms.ComboBox
  Friend WithEvents lblLanguage As System.Windows.Forms.Label

End Class
