' Declares the main MDI window: its menus, context menus, status strip labels, dialogs, image list
' and background worker, plus private state for printing, options, FTP server tracking and
' localized strings. The constructor runs the base Form constructor and then InitializeComponent,
' so designer setup happens once per instance before construction finishes. Dispose releases the
' components container only on an explicit dispose and always passes control to the base form
' afterwards. Fields declared WithEvents let handlers in this class bind to their events through
' Handles clauses.
#Region "Imports"

Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.Drawing.Printing
Imports System.Threading
Imports System.ComponentModel

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMDIMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' MyBase.New must come before InitializeComponent so the inherited Form is fully built before
    ''' designer code sets its properties and adds controls.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call; on the finalizer path
        ' (Disposing False) other managed objects may already be finalized, so they are left
        ' alone.
        If Disposing Then
            ' The check avoids a NullReferenceException when no container was created.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths so the base Form still releases its window handle and child controls;
        ' skipping it would leak them.
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can target this tooltip's events.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents imlTree As System.Windows.Forms.ImageList
    Public WithEvents Logo As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents Message As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Public WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFileExport As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileSep2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFilePrint As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileSep3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuViewLoggers As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuViewList As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuTreeCOM As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DiscoverLoggerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuTreeLoggerReadings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuFTPServer As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuFTPServerEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuFTPServerDownload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuFTP As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuFTPNewServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuFTPServerDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuRENLABEX As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuRENLABEXSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuRENLABEXStatus As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' DoWork handlers for this worker run on a thread-pool thread and must not touch controls
    ''' directly, while its ProgressChanged and RunWorkerCompleted events are raised back on the UI
    ''' thread.
    ''' </summary>
    Friend WithEvents WorkerFTP As System.ComponentModel.BackgroundWorker
    Friend WithEvents tsbOutlook As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuHelpSysInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboSurveyFolders As System.Windows.Forms.ComboBox
    Friend WithEvents btnSurveyFolders As System.Windows.Forms.Button
    Friend WithEvents mnuToolsRENLABEXStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuFTPServerSynch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpManuals As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpManualsMini As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpManualsPro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpManualsPulse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpManualsRENLABEX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSurvey As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DownloadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpInstallDrivers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnuFileImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
#End Region

#Region "Variables"

    ''' <summary>
    ''' Created together with the form; a new PrinterSettings starts out pointing at the system
    ''' default printer.
    ''' </summary>
    Private mobjPrinterSettings As New PrinterSettings
    ''' <summary>
    ''' WithEvents lets PrintPage and related handlers attach with Handles, and the document exists
    ''' from construction onward.
    ''' </summary>
    Private WithEvents mobjPrintDocument As New PrintDocument

    ''' <summary>
    ''' Has no initializer, so it stays Nothing until assigned, and any member reading options must
    ''' run after that assignment.
    ''' </summary>
    Private mobjOptions As cOptions

    'flag to say that the user has manually initiated a discovery of the available loggers
    Private mbUserInitiatedDiscovery As Boolean

    Private mbInSaveFlag As Boolean

    ''' <summary>
    ''' Long is 64-bit in Visual Basic .NET; both FTP server fields start at 0 when the form is
    ''' created.
    ''' </summary>
    Private m_FTPServerIndex As Long
    Private m_FTPServerCount As Long

    Private m_sLanguageFilesDir As String
    ''' <summary>
    ''' Like m_sLanguageFilesDir above, this has no initializer and is Nothing until some member of
    ''' the class assigns it.
    ''' </summary>
    Private m_appStrings As ApplicationStrings

#End Region

End Class
