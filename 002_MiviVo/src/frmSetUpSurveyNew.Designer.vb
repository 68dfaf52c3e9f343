<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetUpSurveyNew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetUpSurveyNew))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.btnSet = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.PanelPicProNew = New System.Windows.Forms.Panel
        Me.PanelPicPulse = New System.Windows.Forms.Panel
        Me.PanelPicMini = New System.Windows.Forms.Panel
        Me.chkWrap = New System.Windows.Forms.CheckBox
        Me.chkUseRENLABEX = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblLoggingInterval = New System.Windows.Forms.Label
        Me.lblSurveyEnd = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.UpDownMinute = New System.Windows.Forms.NumericUpDown
        Me.UpDownHour = New System.Windows.Forms.NumericUpDown
        Me.UpDownDay = New System.Windows.Forms.NumericUpDown
        Me.PanelPicPro = New System.Windows.Forms.Panel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnTime = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblLoggerTime = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblTimeNow = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblInfo = New System.Windows.Forms.Label
        Me.tmrKeepAwake = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lblClockInfo = New System.Windows.Forms.Label
        Me.lblInterval = New System.Windows.Forms.Label
        Me.GroupBox2.SuspendLayout()
        CType(Me.UpDownMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownHour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(310, 398)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(105, 23)
        Me.cmdCancel.TabIndex = 30
        Me.cmdCancel.Text = "Exit"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(177, 398)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(105, 23)
        Me.btnSet.TabIndex = 29
        Me.btnSet.Text = "Set Logger"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PanelPicProNew)
        Me.GroupBox2.Controls.Add(Me.PanelPicPulse)
        Me.GroupBox2.Controls.Add(Me.PanelPicMini)
        Me.GroupBox2.Controls.Add(Me.chkWrap)
        Me.GroupBox2.Controls.Add(Me.chkUseRENLABEX)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.lblLoggingInterval)
        Me.GroupBox2.Controls.Add(Me.lblSurveyEnd)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.UpDownMinute)
        Me.GroupBox2.Controls.Add(Me.UpDownHour)
        Me.GroupBox2.Controls.Add(Me.UpDownDay)
        Me.GroupBox2.Controls.Add(Me.PanelPicPro)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 102)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(411, 198)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Survey"
        '
        'PanelPicProNew
        '
        Me.PanelPicProNew.BackgroundImage = CType(resources.GetObject("PanelPicProNew.BackgroundImage"), System.Drawing.Image)
        Me.PanelPicProNew.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelPicProNew.Location = New System.Drawing.Point(11, 30)
        Me.PanelPicProNew.Name = "PanelPicProNew"
        Me.PanelPicProNew.Size = New System.Drawing.Size(65, 121)
        Me.PanelPicProNew.TabIndex = 11
        '
        'PanelPicPulse
        '
        Me.PanelPicPulse.BackgroundImage = CType(resources.GetObject("PanelPicPulse.BackgroundImage"), System.Drawing.Image)
        Me.PanelPicPulse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelPicPulse.Location = New System.Drawing.Point(11, 30)
        Me.PanelPicPulse.Name = "PanelPicPulse"
        Me.PanelPicPulse.Size = New System.Drawing.Size(67, 65)
        Me.PanelPicPulse.TabIndex = 32
        '
        'PanelPicMini
        '
        Me.PanelPicMini.BackgroundImage = CType(resources.GetObject("PanelPicMini.BackgroundImage"), System.Drawing.Image)
        Me.PanelPicMini.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelPicMini.Location = New System.Drawing.Point(11, 30)
        Me.PanelPicMini.Name = "PanelPicMini"
        Me.PanelPicMini.Size = New System.Drawing.Size(60, 105)
        Me.PanelPicMini.TabIndex = 31
        '
        'chkWrap
        '
        Me.chkWrap.AutoSize = True
        Me.chkWrap.Location = New System.Drawing.Point(105, 160)
        Me.chkWrap.Name = "chkWrap"
        Me.chkWrap.Size = New System.Drawing.Size(92, 17)
        Me.chkWrap.TabIndex = 24
        Me.chkWrap.Text = "Storage Wrap"
        Me.chkWrap.UseVisualStyleBackColor = True
        '
        'chkUseRENLABEX
        '
        Me.chkUseRENLABEX.AutoSize = True
        Me.chkUseRENLABEX.Location = New System.Drawing.Point(105, 137)
        Me.chkUseRENLABEX.Name = "chkUseRENLABEX"
        Me.chkUseRENLABEX.Size = New System.Drawing.Size(72, 17)
        Me.chkUseRENLABEX.TabIndex = 23
        Me.chkUseRENLABEX.Text = "Use RENLABEX"
        Me.chkUseRENLABEX.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(105, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "To:"
        '
        'lblLoggingInterval
        '
        Me.lblLoggingInterval.AutoSize = True
        Me.lblLoggingInterval.Location = New System.Drawing.Point(161, 70)
        Me.lblLoggingInterval.Name = "lblLoggingInterval"
        Me.lblLoggingInterval.Size = New System.Drawing.Size(39, 13)
        Me.lblLoggingInterval.TabIndex = 20
        Me.lblLoggingInterval.Text = "Label3"
        '
        'lblSurveyEnd
        '
        Me.lblSurveyEnd.AutoSize = True
        Me.lblSurveyEnd.Location = New System.Drawing.Point(161, 102)
        Me.lblSurveyEnd.Name = "lblSurveyEnd"
        Me.lblSurveyEnd.Size = New System.Drawing.Size(25, 13)
        Me.lblSurveyEnd.TabIndex = 22
        Me.lblSurveyEnd.Text = "aaa"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(105, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Interval:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(105, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 20)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Duration:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(370, 30)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(33, 20)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "mins"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(294, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(22, 20)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "hrs"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(211, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 20)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "days"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UpDownMinute
        '
        Me.UpDownMinute.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDownMinute.Location = New System.Drawing.Point(323, 30)
        Me.UpDownMinute.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.UpDownMinute.Name = "UpDownMinute"
        Me.UpDownMinute.Size = New System.Drawing.Size(40, 22)
        Me.UpDownMinute.TabIndex = 17
        Me.UpDownMinute.Value = New Decimal(New Integer() {59, 0, 0, 0})
        '
        'UpDownHour
        '
        Me.UpDownHour.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDownHour.Location = New System.Drawing.Point(247, 30)
        Me.UpDownHour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.UpDownHour.Name = "UpDownHour"
        Me.UpDownHour.Size = New System.Drawing.Size(40, 22)
        Me.UpDownHour.TabIndex = 15
        Me.UpDownHour.Value = New Decimal(New Integer() {23, 0, 0, 0})
        '
        'UpDownDay
        '
        Me.UpDownDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDownDay.Location = New System.Drawing.Point(162, 30)
        Me.UpDownDay.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.UpDownDay.Name = "UpDownDay"
        Me.UpDownDay.Size = New System.Drawing.Size(42, 22)
        Me.UpDownDay.TabIndex = 13
        Me.UpDownDay.Value = New Decimal(New Integer() {4000, 0, 0, 0})
        '
        'PanelPicPro
        '
        Me.PanelPicPro.BackgroundImage = CType(resources.GetObject("PanelPicPro.BackgroundImage"), System.Drawing.Image)
        Me.PanelPicPro.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelPicPro.Location = New System.Drawing.Point(11, 30)
        Me.PanelPicPro.Name = "PanelPicPro"
        Me.PanelPicPro.Size = New System.Drawing.Size(68, 109)
        Me.PanelPicPro.TabIndex = 8
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnTime)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.lblLoggerTime)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.lblTimeNow)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(412, 91)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Time"
        '
        'btnTime
        '
        Me.btnTime.Location = New System.Drawing.Point(485, 52)
        Me.btnTime.Name = "btnTime"
        Me.btnTime.Size = New System.Drawing.Size(75, 23)
        Me.btnTime.TabIndex = 6
        Me.btnTime.Text = "Set Time"
        Me.btnTime.UseVisualStyleBackColor = True
        Me.btnTime.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(109, 57)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Logger Time:"
        '
        'lblLoggerTime
        '
        Me.lblLoggerTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoggerTime.Location = New System.Drawing.Point(195, 49)
        Me.lblLoggerTime.Name = "lblLoggerTime"
        Me.lblLoggerTime.Size = New System.Drawing.Size(232, 28)
        Me.lblLoggerTime.TabIndex = 5
        Me.lblLoggerTime.Text = "Mon 24-Apr-2006 12:00:00"
        Me.lblLoggerTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(108, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Computer Time:"
        '
        'lblTimeNow
        '
        Me.lblTimeNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeNow.Location = New System.Drawing.Point(195, 21)
        Me.lblTimeNow.Name = "lblTimeNow"
        Me.lblTimeNow.Size = New System.Drawing.Size(232, 28)
        Me.lblTimeNow.TabIndex = 3
        Me.lblTimeNow.Text = "Mon 24-Apr-2006 12:00:00"
        Me.lblTimeNow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Location = New System.Drawing.Point(12, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(68, 64)
        Me.Panel1.TabIndex = 1
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblInterval)
        Me.GroupBox5.Controls.Add(Me.lblStatus)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 306)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(585, 81)
        Me.GroupBox5.TabIndex = 27
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Status"
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(6, 46)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(573, 19)
        Me.lblStatus.TabIndex = 28
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblInfo)
        Me.GroupBox1.Location = New System.Drawing.Point(430, 102)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(167, 198)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Information"
        '
        'lblInfo
        '
        Me.lblInfo.Location = New System.Drawing.Point(19, 30)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(133, 147)
        Me.lblInfo.TabIndex = 26
        Me.lblInfo.Text = "lblInfo"
        '
        'tmrKeepAwake
        '
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblClockInfo)
        Me.GroupBox4.Location = New System.Drawing.Point(430, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(167, 91)
        Me.GroupBox4.TabIndex = 31
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Information"
        '
        'lblClockInfo
        '
        Me.lblClockInfo.Location = New System.Drawing.Point(19, 24)
        Me.lblClockInfo.Name = "lblClockInfo"
        Me.lblClockInfo.Size = New System.Drawing.Size(133, 53)
        Me.lblClockInfo.TabIndex = 26
        Me.lblClockInfo.Text = "lblClockInfo"
        '
        'lblInterval
        '
        Me.lblInterval.Location = New System.Drawing.Point(6, 18)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(573, 19)
        Me.lblInterval.TabIndex = 29
        Me.lblInterval.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmSetUpSurveyNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(611, 433)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnSet)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetUpSurveyNew"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set Up Survey"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.UpDownMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownHour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnTime As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblLoggerTime As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblTimeNow As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PanelPicPro As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents UpDownMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents UpDownDay As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkWrap As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseRENLABEX As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblLoggingInterval As System.Windows.Forms.Label
    Friend WithEvents lblSurveyEnd As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents tmrKeepAwake As System.Windows.Forms.Timer
    Friend WithEvents PanelPicProNew As System.Windows.Forms.Panel
    Friend WithEvents PanelPicPulse As System.Windows.Forms.Panel
    Friend WithEvents PanelPicMini As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblClockInfo As System.Windows.Forms.Label
    Friend WithEvents lblInterval As System.Windows.Forms.Label
End Class
