<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFTPDownload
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFTPDownload))
        Me.btnDownload = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabNewFiles = New System.Windows.Forms.TabPage
        Me.lblError = New System.Windows.Forms.Label
        Me.lstFiles = New System.Windows.Forms.ListBox
        Me.TabOldFiles = New System.Windows.Forms.TabPage
        Me.lstOldFiles = New System.Windows.Forms.ListBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblCapCreatedDate = New System.Windows.Forms.Label
        Me.lblFileCreatedDate = New System.Windows.Forms.Label
        Me.lblCapRENLABEXSerial = New System.Windows.Forms.Label
        Me.lblCapLoggerType = New System.Windows.Forms.Label
        Me.lblCapDate = New System.Windows.Forms.Label
        Me.lblCapSize = New System.Windows.Forms.Label
        Me.lblCapSequence = New System.Windows.Forms.Label
        Me.lblSequenceNumber = New System.Windows.Forms.Label
        Me.lblRENLABEXSerial = New System.Windows.Forms.Label
        Me.lblLoggerType = New System.Windows.Forms.Label
        Me.lblFileDate = New System.Windows.Forms.Label
        Me.lblFileName = New System.Windows.Forms.Label
        Me.lblFileSize = New System.Windows.Forms.Label
        Me.lblCapFileName = New System.Windows.Forms.Label
        Me.btnDelete = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabNewFiles.SuspendLayout()
        Me.TabOldFiles.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(369, 80)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(79, 29)
        Me.btnDownload.TabIndex = 5
        Me.btnDownload.Text = "&Download"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(369, 34)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(79, 29)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabNewFiles)
        Me.TabControl1.Controls.Add(Me.TabOldFiles)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(334, 418)
        Me.TabControl1.TabIndex = 1
        '
        'TabNewFiles
        '
        Me.TabNewFiles.Controls.Add(Me.lblError)
        Me.TabNewFiles.Controls.Add(Me.lstFiles)
        Me.TabNewFiles.Location = New System.Drawing.Point(4, 22)
        Me.TabNewFiles.Name = "TabNewFiles"
        Me.TabNewFiles.Padding = New System.Windows.Forms.Padding(3)
        Me.TabNewFiles.Size = New System.Drawing.Size(326, 392)
        Me.TabNewFiles.TabIndex = 0
        Me.TabNewFiles.Text = "New Files"
        Me.TabNewFiles.UseVisualStyleBackColor = True
        '
        'lblError
        '
        Me.lblError.Location = New System.Drawing.Point(28, 40)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(260, 257)
        Me.lblError.TabIndex = 3
        Me.lblError.Text = "Label1"
        '
        'lstFiles
        '
        Me.lstFiles.FormattingEnabled = True
        Me.lstFiles.Location = New System.Drawing.Point(19, 31)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstFiles.Size = New System.Drawing.Size(279, 329)
        Me.lstFiles.Sorted = True
        Me.lstFiles.TabIndex = 2
        '
        'TabOldFiles
        '
        Me.TabOldFiles.Controls.Add(Me.lstOldFiles)
        Me.TabOldFiles.Location = New System.Drawing.Point(4, 22)
        Me.TabOldFiles.Name = "TabOldFiles"
        Me.TabOldFiles.Padding = New System.Windows.Forms.Padding(3)
        Me.TabOldFiles.Size = New System.Drawing.Size(326, 392)
        Me.TabOldFiles.TabIndex = 1
        Me.TabOldFiles.Text = "Archive"
        Me.TabOldFiles.UseVisualStyleBackColor = True
        '
        'lstOldFiles
        '
        Me.lstOldFiles.FormattingEnabled = True
        Me.lstOldFiles.Location = New System.Drawing.Point(19, 31)
        Me.lstOldFiles.Name = "lstOldFiles"
        Me.lstOldFiles.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstOldFiles.Size = New System.Drawing.Size(279, 329)
        Me.lstOldFiles.Sorted = True
        Me.lstOldFiles.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.lblCapCreatedDate)
        Me.GroupBox1.Controls.Add(Me.lblFileCreatedDate)
        Me.GroupBox1.Controls.Add(Me.lblCapRENLABEXSerial)
        Me.GroupBox1.Controls.Add(Me.lblCapLoggerType)
        Me.GroupBox1.Controls.Add(Me.lblCapDate)
        Me.GroupBox1.Controls.Add(Me.lblCapSize)
        Me.GroupBox1.Controls.Add(Me.lblCapSequence)
        Me.GroupBox1.Controls.Add(Me.lblSequenceNumber)
        Me.GroupBox1.Controls.Add(Me.lblRENLABEXSerial)
        Me.GroupBox1.Controls.Add(Me.lblLoggerType)
        Me.GroupBox1.Controls.Add(Me.lblFileDate)
        Me.GroupBox1.Controls.Add(Me.lblFileName)
        Me.GroupBox1.Controls.Add(Me.lblFileSize)
        Me.GroupBox1.Controls.Add(Me.lblCapFileName)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 448)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(334, 204)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selected File"
        '
        'lblCapCreatedDate
        '
        Me.lblCapCreatedDate.AutoSize = True
        Me.lblCapCreatedDate.Location = New System.Drawing.Point(20, 100)
        Me.lblCapCreatedDate.Name = "lblCapCreatedDate"
        Me.lblCapCreatedDate.Size = New System.Drawing.Size(73, 13)
        Me.lblCapCreatedDate.TabIndex = 13
        Me.lblCapCreatedDate.Text = "Date Created:"
        '
        'lblFileCreatedDate
        '
        Me.lblFileCreatedDate.AutoSize = True
        Me.lblFileCreatedDate.Location = New System.Drawing.Point(124, 100)
        Me.lblFileCreatedDate.Name = "lblFileCreatedDate"
        Me.lblFileCreatedDate.Size = New System.Drawing.Size(65, 13)
        Me.lblFileCreatedDate.TabIndex = 12
        Me.lblFileCreatedDate.Text = "01/01/2011"
        '
        'lblCapRENLABEXSerial
        '
        Me.lblCapRENLABEXSerial.AutoSize = True
        Me.lblCapRENLABEXSerial.Location = New System.Drawing.Point(20, 172)
        Me.lblCapRENLABEXSerial.Name = "lblCapRENLABEXSerial"
        Me.lblCapRENLABEXSerial.Size = New System.Drawing.Size(63, 13)
        Me.lblCapRENLABEXSerial.TabIndex = 11
        Me.lblCapRENLABEXSerial.Text = "RENLABEX Serial:"
        '
        'lblCapLoggerType
        '
        Me.lblCapLoggerType.AutoSize = True
        Me.lblCapLoggerType.Location = New System.Drawing.Point(20, 148)
        Me.lblCapLoggerType.Name = "lblCapLoggerType"
        Me.lblCapLoggerType.Size = New System.Drawing.Size(70, 13)
        Me.lblCapLoggerType.TabIndex = 10
        Me.lblCapLoggerType.Text = "Logger Type:"
        '
        'lblCapDate
        '
        Me.lblCapDate.AutoSize = True
        Me.lblCapDate.Location = New System.Drawing.Point(20, 124)
        Me.lblCapDate.Name = "lblCapDate"
        Me.lblCapDate.Size = New System.Drawing.Size(76, 13)
        Me.lblCapDate.TabIndex = 9
        Me.lblCapDate.Text = "Date Modified:"
        '
        'lblCapSize
        '
        Me.lblCapSize.AutoSize = True
        Me.lblCapSize.Location = New System.Drawing.Point(20, 76)
        Me.lblCapSize.Name = "lblCapSize"
        Me.lblCapSize.Size = New System.Drawing.Size(30, 13)
        Me.lblCapSize.TabIndex = 8
        Me.lblCapSize.Text = "Size:"
        '
        'lblCapSequence
        '
        Me.lblCapSequence.AutoSize = True
        Me.lblCapSequence.Location = New System.Drawing.Point(20, 52)
        Me.lblCapSequence.Name = "lblCapSequence"
        Me.lblCapSequence.Size = New System.Drawing.Size(99, 13)
        Me.lblCapSequence.TabIndex = 7
        Me.lblCapSequence.Text = "Sequence Number:"
        '
        'lblSequenceNumber
        '
        Me.lblSequenceNumber.AutoSize = True
        Me.lblSequenceNumber.Location = New System.Drawing.Point(124, 52)
        Me.lblSequenceNumber.Name = "lblSequenceNumber"
        Me.lblSequenceNumber.Size = New System.Drawing.Size(56, 13)
        Me.lblSequenceNumber.TabIndex = 6
        Me.lblSequenceNumber.Text = "Sequence"
        '
        'lblRENLABEXSerial
        '
        Me.lblRENLABEXSerial.AutoSize = True
        Me.lblRENLABEXSerial.Location = New System.Drawing.Point(124, 172)
        Me.lblRENLABEXSerial.Name = "lblRENLABEXSerial"
        Me.lblRENLABEXSerial.Size = New System.Drawing.Size(60, 13)
        Me.lblRENLABEXSerial.TabIndex = 5
        Me.lblRENLABEXSerial.Text = "RENLABEX Serial"
        '
        'lblLoggerType
        '
        Me.lblLoggerType.AutoSize = True
        Me.lblLoggerType.Location = New System.Drawing.Point(124, 148)
        Me.lblLoggerType.Name = "lblLoggerType"
        Me.lblLoggerType.Size = New System.Drawing.Size(67, 13)
        Me.lblLoggerType.TabIndex = 4
        Me.lblLoggerType.Text = "Logger Type"
        '
        'lblFileDate
        '
        Me.lblFileDate.AutoSize = True
        Me.lblFileDate.Location = New System.Drawing.Point(124, 124)
        Me.lblFileDate.Name = "lblFileDate"
        Me.lblFileDate.Size = New System.Drawing.Size(65, 13)
        Me.lblFileDate.TabIndex = 3
        Me.lblFileDate.Text = "01/01/2011"
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(124, 28)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(80, 13)
        Me.lblFileName.TabIndex = 2
        Me.lblFileName.Text = "No file selected"
        '
        'lblFileSize
        '
        Me.lblFileSize.AutoSize = True
        Me.lblFileSize.Location = New System.Drawing.Point(124, 76)
        Me.lblFileSize.Name = "lblFileSize"
        Me.lblFileSize.Size = New System.Drawing.Size(41, 13)
        Me.lblFileSize.TabIndex = 1
        Me.lblFileSize.Text = "0 bytes"
        '
        'lblCapFileName
        '
        Me.lblCapFileName.AutoSize = True
        Me.lblCapFileName.Location = New System.Drawing.Point(20, 28)
        Me.lblCapFileName.Name = "lblCapFileName"
        Me.lblCapFileName.Size = New System.Drawing.Size(38, 13)
        Me.lblCapFileName.TabIndex = 0
        Me.lblCapFileName.Text = "Name:"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(369, 124)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(79, 29)
        Me.btnDelete.TabIndex = 7
        Me.btnDelete.Text = "D&elete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'frmFTPDownload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 664)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnDownload)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFTPDownload"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FTP Download"
        Me.TabControl1.ResumeLayout(False)
        Me.TabNewFiles.ResumeLayout(False)
        Me.TabOldFiles.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabNewFiles As System.Windows.Forms.TabPage
    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents TabOldFiles As System.Windows.Forms.TabPage
    Friend WithEvents lstOldFiles As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblCapFileName As System.Windows.Forms.Label
    Friend WithEvents lblFileSize As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblFileDate As System.Windows.Forms.Label
    Friend WithEvents lblRENLABEXSerial As System.Windows.Forms.Label
    Friend WithEvents lblLoggerType As System.Windows.Forms.Label
    Friend WithEvents lblSequenceNumber As System.Windows.Forms.Label
    Friend WithEvents lblCapSequence As System.Windows.Forms.Label
    Friend WithEvents lblCapRENLABEXSerial As System.Windows.Forms.Label
    Friend WithEvents lblCapLoggerType As System.Windows.Forms.Label
    Friend WithEvents lblCapDate As System.Windows.Forms.Label
    Friend WithEvents lblCapSize As System.Windows.Forms.Label
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblCapCreatedDate As System.Windows.Forms.Label
    Friend WithEvents lblFileCreatedDate As System.Windows.Forms.Label
End Class
