Partial Class frmMDIMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Public WithEvents mnuLoggerDownload As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLoggerStatus As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLoggerSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuLoggerDiscover As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLogger As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWindowTileH As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWindowTileV As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWindowCascade As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWindowArrange As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuWindow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
#End Region 
End Class
