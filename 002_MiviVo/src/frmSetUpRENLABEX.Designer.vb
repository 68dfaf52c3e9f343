<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetUpRENLABEX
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetUpRENLABEX))
        Me.btnSet = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageDataCollection1 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboFTPServers = New System.Windows.Forms.ComboBox
        Me.btnAddFTPServer = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.cboMinute = New System.Windows.Forms.ComboBox
        Me.cboHour = New System.Windows.Forms.ComboBox
        Me.cboDayOfWeek = New System.Windows.Forms.ComboBox
        Me.cboDayOfMonth = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.PanelPic = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboCollectionInterval = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblLoggerTime = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblTimeNow = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TabPageNetwork = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.txtFTPURL = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtFTPDirectory = New System.Windows.Forms.TextBox
        Me.txtFTPPassword = New System.Windows.Forms.TextBox
        Me.txtFTPUserName = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnNetworks = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtNetAPN = New System.Windows.Forms.TextBox
        Me.txtNetPassword = New System.Windows.Forms.TextBox
        Me.txtNetUserName = New System.Windows.Forms.TextBox
        Me.TabControl1.SuspendLayout()
        Me.TabPageDataCollection1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPageNetwork.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSet
        '
        Me.btnSet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSet.Location = New System.Drawing.Point(141, 524)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(100, 23)
        Me.btnSet.TabIndex = 22
        Me.btnSet.Text = "Set"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(279, 524)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 23)
        Me.cmdCancel.TabIndex = 23
        Me.cmdCancel.Text = "Exit"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 10000
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageDataCollection1)
        Me.TabControl1.Controls.Add(Me.TabPageNetwork)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(495, 492)
        Me.TabControl1.TabIndex = 59
        '
        'TabPageDataCollection1
        '
        Me.TabPageDataCollection1.Controls.Add(Me.GroupBox4)
        Me.TabPageDataCollection1.Controls.Add(Me.GroupBox2)
        Me.TabPageDataCollection1.Controls.Add(Me.GroupBox1)
        Me.TabPageDataCollection1.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDataCollection1.Name = "TabPageDataCollection1"
        Me.TabPageDataCollection1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDataCollection1.Size = New System.Drawing.Size(487, 466)
        Me.TabPageDataCollection1.TabIndex = 0
        Me.TabPageDataCollection1.Text = "Data Collection"
        Me.TabPageDataCollection1.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.cboFTPServers)
        Me.GroupBox4.Controls.Add(Me.btnAddFTPServer)
        Me.GroupBox4.Location = New System.Drawing.Point(28, 361)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(431, 77)
        Me.GroupBox4.TabIndex = 61
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Internet"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "FTP Server:"
        '
        'cboFTPServers
        '
        Me.cboFTPServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFTPServers.FormattingEnabled = True
        Me.cboFTPServers.Location = New System.Drawing.Point(159, 27)
        Me.cboFTPServers.Name = "cboFTPServers"
        Me.cboFTPServers.Size = New System.Drawing.Size(187, 21)
        Me.cboFTPServers.TabIndex = 27
        '
        'btnAddFTPServer
        '
        Me.btnAddFTPServer.Location = New System.Drawing.Point(362, 25)
        Me.btnAddFTPServer.Name = "btnAddFTPServer"
        Me.btnAddFTPServer.Size = New System.Drawing.Size(49, 23)
        Me.btnAddFTPServer.TabIndex = 28
        Me.btnAddFTPServer.Text = "Add"
        Me.btnAddFTPServer.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox5)
        Me.GroupBox2.Controls.Add(Me.PanelPic)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cboCollectionInterval)
        Me.GroupBox2.Location = New System.Drawing.Point(28, 137)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(431, 212)
        Me.GroupBox2.TabIndex = 60
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Data Collection"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cboMinute)
        Me.GroupBox5.Controls.Add(Me.cboHour)
        Me.GroupBox5.Controls.Add(Me.cboDayOfWeek)
        Me.GroupBox5.Controls.Add(Me.cboDayOfMonth)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Location = New System.Drawing.Point(96, 53)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(300, 145)
        Me.GroupBox5.TabIndex = 42
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Start Time"
        '
        'cboMinute
        '
        Me.cboMinute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMinute.FormattingEnabled = True
        Me.cboMinute.Location = New System.Drawing.Point(129, 113)
        Me.cboMinute.Name = "cboMinute"
        Me.cboMinute.Size = New System.Drawing.Size(110, 21)
        Me.cboMinute.TabIndex = 49
        '
        'cboHour
        '
        Me.cboHour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHour.FormattingEnabled = True
        Me.cboHour.Location = New System.Drawing.Point(129, 83)
        Me.cboHour.Name = "cboHour"
        Me.cboHour.Size = New System.Drawing.Size(110, 21)
        Me.cboHour.TabIndex = 48
        '
        'cboDayOfWeek
        '
        Me.cboDayOfWeek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDayOfWeek.FormattingEnabled = True
        Me.cboDayOfWeek.Location = New System.Drawing.Point(129, 53)
        Me.cboDayOfWeek.Name = "cboDayOfWeek"
        Me.cboDayOfWeek.Size = New System.Drawing.Size(110, 21)
        Me.cboDayOfWeek.TabIndex = 47
        '
        'cboDayOfMonth
        '
        Me.cboDayOfMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDayOfMonth.FormattingEnabled = True
        Me.cboDayOfMonth.Location = New System.Drawing.Point(129, 23)
        Me.cboDayOfMonth.Name = "cboDayOfMonth"
        Me.cboDayOfMonth.Size = New System.Drawing.Size(110, 21)
        Me.cboDayOfMonth.TabIndex = 46
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(30, 116)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(42, 13)
        Me.Label12.TabIndex = 45
        Me.Label12.Text = "Minute:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(30, 86)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 13)
        Me.Label10.TabIndex = 44
        Me.Label10.Text = "Hour:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(30, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 13)
        Me.Label9.TabIndex = 43
        Me.Label9.Text = "Day of Week:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(30, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(76, 13)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Day Of Month:"
        '
        'PanelPic
        '
        Me.PanelPic.BackgroundImage = CType(resources.GetObject("PanelPic.BackgroundImage"), System.Drawing.Image)
        Me.PanelPic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelPic.Location = New System.Drawing.Point(6, 22)
        Me.PanelPic.Name = "PanelPic"
        Me.PanelPic.Size = New System.Drawing.Size(68, 117)
        Me.PanelPic.TabIndex = 37
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(104, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Interval:"
        '
        'cboCollectionInterval
        '
        Me.cboCollectionInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCollectionInterval.FormattingEnabled = True
        Me.cboCollectionInterval.Location = New System.Drawing.Point(225, 19)
        Me.cboCollectionInterval.Name = "cboCollectionInterval"
        Me.cboCollectionInterval.Size = New System.Drawing.Size(171, 21)
        Me.cboCollectionInterval.TabIndex = 35
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.lblLoggerTime)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.lblTimeNow)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Location = New System.Drawing.Point(28, 29)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(431, 96)
        Me.GroupBox1.TabIndex = 59
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Time"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(94, 57)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 13)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = "Logger Time:"
        '
        'lblLoggerTime
        '
        Me.lblLoggerTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoggerTime.Location = New System.Drawing.Point(199, 49)
        Me.lblLoggerTime.Name = "lblLoggerTime"
        Me.lblLoggerTime.Size = New System.Drawing.Size(232, 28)
        Me.lblLoggerTime.TabIndex = 38
        Me.lblLoggerTime.Text = "Mon 24-Apr-2006 12:00:00"
        Me.lblLoggerTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(93, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 13)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "Computer Time:"
        '
        'lblTimeNow
        '
        Me.lblTimeNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeNow.Location = New System.Drawing.Point(199, 21)
        Me.lblTimeNow.Name = "lblTimeNow"
        Me.lblTimeNow.Size = New System.Drawing.Size(232, 28)
        Me.lblTimeNow.TabIndex = 36
        Me.lblTimeNow.Text = "Mon 24-Apr-2006 12:00:00"
        Me.lblTimeNow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.Location = New System.Drawing.Point(6, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(68, 64)
        Me.Panel1.TabIndex = 34
        '
        'TabPageNetwork
        '
        Me.TabPageNetwork.Controls.Add(Me.GroupBox6)
        Me.TabPageNetwork.Controls.Add(Me.GroupBox3)
        Me.TabPageNetwork.Location = New System.Drawing.Point(4, 22)
        Me.TabPageNetwork.Name = "TabPageNetwork"
        Me.TabPageNetwork.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageNetwork.Size = New System.Drawing.Size(487, 466)
        Me.TabPageNetwork.TabIndex = 1
        Me.TabPageNetwork.Text = "Network"
        Me.TabPageNetwork.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtFTPURL)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.Label14)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.txtFTPDirectory)
        Me.GroupBox6.Controls.Add(Me.txtFTPPassword)
        Me.GroupBox6.Controls.Add(Me.txtFTPUserName)
        Me.GroupBox6.Location = New System.Drawing.Point(17, 217)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(431, 168)
        Me.GroupBox6.TabIndex = 59
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "FTP Server Details"
        '
        'txtFTPURL
        '
        Me.txtFTPURL.Enabled = False
        Me.txtFTPURL.Location = New System.Drawing.Point(159, 36)
        Me.txtFTPURL.Name = "txtFTPURL"
        Me.txtFTPURL.Size = New System.Drawing.Size(187, 20)
        Me.txtFTPURL.TabIndex = 61
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 117)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 13)
        Me.Label13.TabIndex = 66
        Me.Label13.Text = "Password:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 91)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 64
        Me.Label14.Text = "User Name:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 39)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 13)
        Me.Label15.TabIndex = 60
        Me.Label15.Text = "URL:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(10, 65)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 13)
        Me.Label16.TabIndex = 62
        Me.Label16.Text = "Directory:"
        '
        'txtFTPDirectory
        '
        Me.txtFTPDirectory.Enabled = False
        Me.txtFTPDirectory.Location = New System.Drawing.Point(159, 65)
        Me.txtFTPDirectory.Name = "txtFTPDirectory"
        Me.txtFTPDirectory.Size = New System.Drawing.Size(187, 20)
        Me.txtFTPDirectory.TabIndex = 63
        '
        'txtFTPPassword
        '
        Me.txtFTPPassword.Enabled = False
        Me.txtFTPPassword.Location = New System.Drawing.Point(159, 121)
        Me.txtFTPPassword.Name = "txtFTPPassword"
        Me.txtFTPPassword.Size = New System.Drawing.Size(187, 20)
        Me.txtFTPPassword.TabIndex = 67
        '
        'txtFTPUserName
        '
        Me.txtFTPUserName.Enabled = False
        Me.txtFTPUserName.Location = New System.Drawing.Point(159, 93)
        Me.txtFTPUserName.Name = "txtFTPUserName"
        Me.txtFTPUserName.Size = New System.Drawing.Size(187, 20)
        Me.txtFTPUserName.TabIndex = 65
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnNetworks)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txtNetAPN)
        Me.GroupBox3.Controls.Add(Me.txtNetPassword)
        Me.GroupBox3.Controls.Add(Me.txtNetUserName)
        Me.GroupBox3.Location = New System.Drawing.Point(17, 27)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(431, 168)
        Me.GroupBox3.TabIndex = 58
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Mobile Network"
        '
        'btnNetworks
        '
        Me.btnNetworks.Location = New System.Drawing.Point(159, 126)
        Me.btnNetworks.Name = "btnNetworks"
        Me.btnNetworks.Size = New System.Drawing.Size(115, 23)
        Me.btnNetworks.TabIndex = 55
        Me.btnNetworks.Text = "Pick From List..."
        Me.btnNetworks.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 86)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 13)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "Network Password:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 13)
        Me.Label5.TabIndex = 53
        Me.Label5.Text = "Network User Name:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 13)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "Network APN:"
        '
        'txtNetAPN
        '
        Me.txtNetAPN.Location = New System.Drawing.Point(159, 34)
        Me.txtNetAPN.Name = "txtNetAPN"
        Me.txtNetAPN.Size = New System.Drawing.Size(187, 20)
        Me.txtNetAPN.TabIndex = 49
        '
        'txtNetPassword
        '
        Me.txtNetPassword.Location = New System.Drawing.Point(159, 90)
        Me.txtNetPassword.Name = "txtNetPassword"
        Me.txtNetPassword.Size = New System.Drawing.Size(187, 20)
        Me.txtNetPassword.TabIndex = 51
        '
        'txtNetUserName
        '
        Me.txtNetUserName.Location = New System.Drawing.Point(159, 62)
        Me.txtNetUserName.Name = "txtNetUserName"
        Me.txtNetUserName.Size = New System.Drawing.Size(187, 20)
        Me.txtNetUserName.TabIndex = 50
        '
        'frmSetUpRENLABEX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 561)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnSet)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetUpRENLABEX"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Set Up Data Transfer Module"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageDataCollection1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPageNetwork.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageDataCollection1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPageNetwork As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboFTPServers As System.Windows.Forms.ComboBox
    Friend WithEvents btnAddFTPServer As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cboMinute As System.Windows.Forms.ComboBox
    Friend WithEvents cboHour As System.Windows.Forms.ComboBox
    Friend WithEvents cboDayOfWeek As System.Windows.Forms.ComboBox
    Friend WithEvents cboDayOfMonth As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PanelPic As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboCollectionInterval As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblLoggerTime As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblTimeNow As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtNetAPN As System.Windows.Forms.TextBox
    Friend WithEvents txtNetPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtNetUserName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtFTPDirectory As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPURL As System.Windows.Forms.TextBox
    Friend WithEvents btnNetworks As System.Windows.Forms.Button
End Class
