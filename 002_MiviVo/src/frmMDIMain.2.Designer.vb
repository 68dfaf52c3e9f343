Partial Class frmMDIMain
    Inherits System.Windows.Forms.Form


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDIMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnSurveyFolders = New System.Windows.Forms.Button()
        Me.imlTree = New System.Windows.Forms.ImageList(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFilePageSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrintReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewLoggers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewToolbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewStatusBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogger = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoggerDiscover = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoggerSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLoggerStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoggerSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoggerDownload = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsRENLABEXStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowTileH = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowTileV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowCascade = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindowArrange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpWebSite = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpManuals = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpManualsMini = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpManualsPro = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpManualsPulse = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpManualsRENLABEX = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpInstallDrivers = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSysInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.Logo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Message = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.treeLoggers = New System.Windows.Forms.TreeView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboSurveyFolders = New System.Windows.Forms.ComboBox()
        Me.lstSurveys = New System.Windows.Forms.ListBox()
        Me.cmnuListSurveys = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuListSurveysOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuListSurveysDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.cmnuTreeLogger = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuTreeLoggerStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuTreeLoggerSetUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuTreeLoggerDownload = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuTreeLoggerReadings = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrStartUp = New System.Windows.Forms.Timer(Me.components)
        Me.cmnuTreeBluetooth = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DiscoverLoggersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbDiscover = New System.Windows.Forms.ToolStripButton()
        Me.tsbStatus = New System.Windows.Forms.ToolStripButton()
        Me.tsbSetup = New System.Windows.Forms.ToolStripButton()
        Me.tsbDownload = New System.Windows.Forms.ToolStripButton()
        Me.mToolStripSeparator0 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.mToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbCut = New System.Windows.Forms.ToolStripButton()
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton()
        Me.tsbPaste = New System.Windows.Forms.ToolStripButton()
        Me.mToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbExcel = New System.Windows.Forms.ToolStripButton()
        Me.tsbWord = New System.Windows.Forms.ToolStripButton()
        Me.tsbOutlook = New System.Windows.Forms.ToolStripButton()
        Me.tsbEMail = New System.Windows.Forms.ToolStripButton()
        Me.mToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.cmnuTreeCOM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DiscoverLoggerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFTPServer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuFTPServerEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFTPServerDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuFTPServerSynch = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFTPServerDownload = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFTP = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuFTPNewServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRENLABEX = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuRENLABEXStatus = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuRENLABEXSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.WorkerFTP = New System.ComponentModel.BackgroundWorker()
        Me.cmnuSurvey = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DownloadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.MainMenu1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.cmnuListSurveys.SuspendLayout()
        Me.cmnuTreeLogger.SuspendLayout()
        Me.cmnuTreeBluetooth.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.cmnuTreeCOM.SuspendLayout()
        Me.cmnuFTPServer.SuspendLayout()
        Me.cmnuFTP.SuspendLayout()
        Me.cmnuRENLABEX.SuspendLayout()
        Me.cmnuSurvey.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSurveyFolders
        '
        Me.btnSurveyFolders.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSurveyFolders.AutoSize = True
        Me.btnSurveyFolders.Location = New System.Drawing.Point(55, 22)
        Me.btnSurveyFolders.Name = "btnSurveyFolders"
        Me.btnSurveyFolders.Size = New System.Drawing.Size(73, 23)
        Me.btnSurveyFolders.TabIndex = 2
        Me.btnSurveyFolders.Text = "Find Survey"
        Me.ToolTip1.SetToolTip(Me.btnSurveyFolders, "Manage survey folders")
        Me.btnSurveyFolders.UseVisualStyleBackColor = True
        '
        'imlTree
        '
        Me.imlTree.Images.AddStrip(New System.Drawing.Bitmap(16 * 15, 16))
        Me.imlTree.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imlTree.Images.SetKeyName(0, "OldPort")
        Me.imlTree.Images.SetKeyName(1, "Bluetooth")
        Me.imlTree.Images.SetKeyName(2, "PC")
        Me.imlTree.Images.SetKeyName(3, "Logger")
        Me.imlTree.Images.SetKeyName(4, "OldUSB")
        Me.imlTree.Images.SetKeyName(5, "SPCPro")
        Me.imlTree.Images.SetKeyName(6, "SPP")
        Me.imlTree.Images.SetKeyName(7, "FTPServer")
        Me.imlTree.Images.SetKeyName(8, "FTPOld")
        Me.imlTree.Images.SetKeyName(9, "USB")
        Me.imlTree.Images.SetKeyName(10, "RENLABEX")
        Me.imlTree.Images.SetKeyName(11, "Port")
        Me.imlTree.Images.SetKeyName(12, "FTP")
        Me.imlTree.Images.SetKeyName(13, "MemoryStick")
        Me.imlTree.Images.SetKeyName(14, "Survey")
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuLogger, Me.mnuTools, Me.mnuWindow, Me.mnuHelp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.MdiWindowListItem = Me.mnuWindow
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(984, 24)
        Me.MainMenu1.TabIndex = 5
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileDelete, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileSep1, Me.mnuFileImport, Me.mnuFileExport, Me.mnuFileSep2, Me.mnuFilePageSetup, Me.mnuFilePrint, Me.mnuFilePrintReport, Me.mnuFileSep3, Me.mnuFileExit})
        Me.mnuFile.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Image = CType(resources.GetObject("mnuFileOpen.Image"), System.Drawing.Image)
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileOpen.Text = "&Open          "
        '
        'mnuFileDelete
        '
        Me.mnuFileDelete.Image = CType(resources.GetObject("mnuFileDelete.Image"), System.Drawing.Image)
        Me.mnuFileDelete.Name = "mnuFileDelete"
        Me.mnuFileDelete.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileDelete.Text = "&Delete"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Image = CType(resources.GetObject("mnuFileSave.Image"), System.Drawing.Image)
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileSave.Text = "&Save"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileSaveAs.Text = "Save &As..."
        '
        'mnuFileSep1
        '
        Me.mnuFileSep1.Name = "mnuFileSep1"
        Me.mnuFileSep1.Size = New System.Drawing.Size(173, 6)
        '
        'mnuFileImport
        '
        Me.mnuFileImport.Name = "mnuFileImport"
        Me.mnuFileImport.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileImport.Text = "&Import..."
        '
        'mnuFileExport
        '
        Me.mnuFileExport.Name = "mnuFileExport"
        Me.mnuFileExport.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileExport.Text = "&Export..."
        Me.mnuFileExport.Visible = False
        '
        'mnuFileSep2
        '
        Me.mnuFileSep2.Name = "mnuFileSep2"
        Me.mnuFileSep2.Size = New System.Drawing.Size(173, 6)
        '
        'mnuFilePageSetup
        '
        Me.mnuFilePageSetup.Image = CType(resources.GetObject("mnuFilePageSetup.Image"), System.Drawing.Image)
        Me.mnuFilePageSetup.Name = "mnuFilePageSetup"
        Me.mnuFilePageSetup.Size = New System.Drawing.Size(176, 22)
        Me.mnuFilePageSetup.Text = "Pa&ge Setup..."
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Image = CType(resources.GetObject("mnuFilePrint.Image"), System.Drawing.Image)
        Me.mnuFilePrint.Name = "mnuFilePrint"
        Me.mnuFilePrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuFilePrint.Size = New System.Drawing.Size(176, 22)
        Me.mnuFilePrint.Text = "&Print..."
        '
        'mnuFilePrintReport
        '
        Me.mnuFilePrintReport.Name = "mnuFilePrintReport"
        Me.mnuFilePrintReport.Size = New System.Drawing.Size(176, 22)
        Me.mnuFilePrintReport.Text = "Print &Report..."
        '
        'mnuFileSep3
        '
        Me.mnuFileSep3.Name = "mnuFileSep3"
        Me.mnuFileSep3.Size = New System.Drawing.Size(173, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuFileExit.Size = New System.Drawing.Size(176, 22)
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.ToolStripSeparator1, Me.mnuEditSelectAll})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditCut
        '
        Me.mnuEditCut.Image = CType(resources.GetObject("mnuEditCut.Image"), System.Drawing.Image)
        Me.mnuEditCut.Name = "mnuEditCut"
        Me.mnuEditCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuEditCut.Size = New System.Drawing.Size(164, 22)
        Me.mnuEditCut.Text = "Cu&t"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Image = CType(resources.GetObject("mnuEditCopy.Image"), System.Drawing.Image)
        Me.mnuEditCopy.Name = "mnuEditCopy"
        Me.mnuEditCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuEditCopy.Size = New System.Drawing.Size(164, 22)
        Me.mnuEditCopy.Text = "&Copy"
        '
        'mnuEditPaste
        '
        Me.mnuEditPaste.Image = CType(resources.GetObject("mnuEditPaste.Image"), System.Drawing.Image)
        Me.mnuEditPaste.Name = "mnuEditPaste"
        Me.mnuEditPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuEditPaste.Size = New System.Drawing.Size(164, 22)
        Me.mnuEditPaste.Text = "&Paste"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(161, 6)
        '
        'mnuEditSelectAll
        '
        Me.mnuEditSelectAll.Name = "mnuEditSelectAll"
        Me.mnuEditSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuEditSelectAll.Size = New System.Drawing.Size(164, 22)
        Me.mnuEditSelectAll.Text = "Select &All"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewLoggers, Me.mnuViewList, Me.ToolStripSeparator2, Me.mnuViewToolbar, Me.mnuViewStatusBar, Me.ToolStripSeparator3, Me.mnuViewRefresh})
        Me.mnuView.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuViewLoggers
        '
        Me.mnuViewLoggers.Name = "mnuViewLoggers"
        Me.mnuViewLoggers.Size = New System.Drawing.Size(130, 22)
        Me.mnuViewLoggers.Text = "&Loggers"
        '
        'mnuViewList
        '
        Me.mnuViewList.Name = "mnuViewList"
        Me.mnuViewList.Size = New System.Drawing.Size(130, 22)
        Me.mnuViewList.Text = "&Survey List"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(127, 6)
        '
        'mnuViewToolbar
        '
        Me.mnuViewToolbar.Name = "mnuViewToolbar"
        Me.mnuViewToolbar.Size = New System.Drawing.Size(130, 22)
        Me.mnuViewToolbar.Text = "&Toolbar"
        '
        'mnuViewStatusBar
        '
        Me.mnuViewStatusBar.Name = "mnuViewStatusBar"
        Me.mnuViewStatusBar.Size = New System.Drawing.Size(130, 22)
        Me.mnuViewStatusBar.Text = "Status &Bar"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(127, 6)
        '
        'mnuViewRefresh
        '
        Me.mnuViewRefresh.Image = CType(resources.GetObject("mnuViewRefresh.Image"), System.Drawing.Image)
        Me.mnuViewRefresh.Name = "mnuViewRefresh"
        Me.mnuViewRefresh.Size = New System.Drawing.Size(130, 22)
        Me.mnuViewRefresh.Text = "&Refresh"
        '
        'mnuLogger
        '
        Me.mnuLogger.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLoggerDiscover, Me.mnuLoggerSep1, Me.mnuLoggerStatus, Me.mnuLoggerSetup, Me.mnuLoggerDownload})
        Me.mnuLogger.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuLogger.Name = "mnuLogger"
        Me.mnuLogger.Size = New System.Drawing.Size(56, 20)
        Me.mnuLogger.Text = "&Logger"
        '
        'mnuLoggerDiscover
        '
        Me.mnuLoggerDiscover.Image = CType(resources.GetObject("mnuLoggerDiscover.Image"), System.Drawing.Image)
        Me.mnuLoggerDiscover.Name = "mnuLoggerDiscover"
        Me.mnuLoggerDiscover.Size = New System.Drawing.Size(174, 22)
        Me.mnuLoggerDiscover.Text = "Discover SPC &Mini"
        '
        'mnuLoggerSep1
        '
        Me.mnuLoggerSep1.Name = "mnuLoggerSep1"
        Me.mnuLoggerSep1.Size = New System.Drawing.Size(171, 6)
        '
        'mnuLoggerStatus
        '
        Me.mnuLoggerStatus.Image = CType(resources.GetObject("mnuLoggerStatus.Image"), System.Drawing.Image)
        Me.mnuLoggerStatus.Name = "mnuLoggerStatus"
        Me.mnuLoggerStatus.Size = New System.Drawing.Size(174, 22)
        Me.mnuLoggerStatus.Text = "&View Logger Status"
        '
        'mnuLoggerSetup
        '
        Me.mnuLoggerSetup.Image = CType(resources.GetObject("mnuLoggerSetup.Image"), System.Drawing.Image)
        Me.mnuLoggerSetup.Name = "mnuLoggerSetup"
        Me.mnuLoggerSetup.Size = New System.Drawing.Size(174, 22)
        Me.mnuLoggerSetup.Text = "&Set Up Survey..."
        '
        'mnuLoggerDownload
        '
        Me.mnuLoggerDownload.Image = CType(resources.GetObject("mnuLoggerDownload.Image"), System.Drawing.Image)
        Me.mnuLoggerDownload.Name = "mnuLoggerDownload"
        Me.mnuLoggerDownload.Size = New System.Drawing.Size(174, 22)
        Me.mnuLoggerDownload.Text = "&Download Data..."
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsOptions, Me.mnuToolsRENLABEXStatus})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(48, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuToolsOptions
        '
        Me.mnuToolsOptions.Image = CType(resources.GetObject("mnuToolsOptions.Image"), System.Drawing.Image)
        Me.mnuToolsOptions.Name = "mnuToolsOptions"
        Me.mnuToolsOptions.Size = New System.Drawing.Size(173, 22)
        Me.mnuToolsOptions.Text = "&Options..."
        '
        'mnuToolsRENLABEXStatus
        '
        Me.mnuToolsRENLABEXStatus.Name = "mnuToolsRENLABEXStatus"
        Me.mnuToolsRENLABEXStatus.Size = New System.Drawing.Size(173, 22)
        Me.mnuToolsRENLABEXStatus.Text = "&RENLABEX Status Report"
        '
        'mnuWindow
        '
        Me.mnuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWindowTileH, Me.mnuWindowTileV, Me.mnuWindowCascade, Me.mnuWindowArrange})
        Me.mnuWindow.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuWindow.Name = "mnuWindow"
        Me.mnuWindow.Size = New System.Drawing.Size(63, 20)
        Me.mnuWindow.Text = "&Window"
        '
        'mnuWindowTileH
        '
        Me.mnuWindowTileH.Image = CType(resources.GetObject("mnuWindowTileH.Image"), System.Drawing.Image)
        Me.mnuWindowTileH.Name = "mnuWindowTileH"
        Me.mnuWindowTileH.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindowTileH.Text = "Tile &Horizontally"
        '
        'mnuWindowTileV
        '
        Me.mnuWindowTileV.Name = "mnuWindowTileV"
        Me.mnuWindowTileV.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindowTileV.Text = "Tile &Vertically"
        '
        'mnuWindowCascade
        '
        Me.mnuWindowCascade.Image = CType(resources.GetObject("mnuWindowCascade.Image"), System.Drawing.Image)
        Me.mnuWindowCascade.Name = "mnuWindowCascade"
        Me.mnuWindowCascade.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindowCascade.Text = "&Cascade"
        '
        'mnuWindowArrange
        '
        Me.mnuWindowArrange.Name = "mnuWindowArrange"
        Me.mnuWindowArrange.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindowArrange.Text = "&Arrange Icons"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpWebSite, Me.mnuHelpManuals, Me.mnuHelpInstallDrivers, Me.mnuHelpSysInfo, Me.mnuHelpAbout})
        Me.mnuHelp.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpWebSite
        '
        Me.mnuHelpWebSite.Name = "mnuHelpWebSite"
        Me.mnuHelpWebSite.Size = New System.Drawing.Size(186, 22)
        Me.mnuHelpWebSite.Text = "&Web Site..."
        '
        'mnuHelpManuals
        '
        Me.mnuHelpManuals.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpManualsMini, Me.mnuHelpManualsPro, Me.mnuHelpManualsPulse, Me.mnuHelpManualsRENLABEX})
        Me.mnuHelpManuals.Name = "mnuHelpManuals"
        Me.mnuHelpManuals.Size = New System.Drawing.Size(186, 22)
        Me.mnuHelpManuals.Text = "&Manuals"
        '
        'mnuHelpManualsMini
        '
        Me.mnuHelpManualsMini.Name = "mnuHelpManualsMini"
        Me.mnuHelpManualsMini.Size = New System.Drawing.Size(126, 22)
        Me.mnuHelpManualsMini.Text = "SPC &Mini"
        '
        'mnuHelpManualsPro
        '
        Me.mnuHelpManualsPro.Name = "mnuHelpManualsPro"
        Me.mnuHelpManualsPro.Size = New System.Drawing.Size(126, 22)
        Me.mnuHelpManualsPro.Text = "SPC &Pro"
        '
        'mnuHelpManualsPulse
        '
        Me.mnuHelpManualsPulse.Name = "mnuHelpManualsPulse"
        Me.mnuHelpManualsPulse.Size = New System.Drawing.Size(126, 22)
        Me.mnuHelpManualsPulse.Text = "&SPC Pulse"
        '
        'mnuHelpManualsRENLABEX
        '
        Me.mnuHelpManualsRENLABEX.Name = "mnuHelpManualsRENLABEX"
        Me.mnuHelpManualsRENLABEX.Size = New System.Drawing.Size(126, 22)
        Me.mnuHelpManualsRENLABEX.Text = "&RENLABEX"
        '
        'mnuHelpInstallDrivers
        '
        Me.mnuHelpInstallDrivers.Name = "mnuHelpInstallDrivers"
        Me.mnuHelpInstallDrivers.Size = New System.Drawing.Size(186, 22)
        Me.mnuHelpInstallDrivers.Text = "&Install Drivers"
        '
        'mnuHelpSysInfo
        '
        Me.mnuHelpSysInfo.Image = CType(resources.GetObject("mnuHelpSysInfo.Image"), System.Drawing.Image)
        Me.mnuHelpSysInfo.Name = "mnuHelpSysInfo"
        Me.mnuHelpSysInfo.Size = New System.Drawing.Size(186, 22)
        Me.mnuHelpSysInfo.Text = "&System Information"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(186, 22)
        Me.mnuHelpAbout.Text = "&About PowerPackPro"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.DataBindings.Add(New System.Windows.Forms.Binding("Visible", My.MySettings.Default, "StatusStripVisible", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Logo, Me.Message, Me.ProgressBar})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 692)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(984, 22)
        Me.StatusStrip1.TabIndex = 3
        '
        'Logo
        '
        Me.Logo.AutoSize = False
        Me.Logo.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Logo.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Logo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Logo.Image = CType(resources.GetObject("Logo.Image"), System.Drawing.Image)
        Me.Logo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Logo.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(100, 18)
        Me.Logo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Message
        '
        Me.Message.AutoSize = False
        Me.Message.BackColor = System.Drawing.SystemColors.Control
        Me.Message.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Message.Name = "Message"
        Me.Message.Size = New System.Drawing.Size(167, 22)
        Me.Message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgressBar
        '
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BackColor = System.Drawing.Color.White
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Left
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 49)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer2.Panel1.Controls.Add(Me.treeLoggers)
        Me.SplitContainer2.Panel1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btnSurveyFolders)
        Me.SplitContainer2.Panel2.Controls.Add(Me.cboSurveyFolders)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lstSurveys)
        Me.SplitContainer2.Panel2.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.SplitContainer2.Size = New System.Drawing.Size(132, 643)
        Me.SplitContainer2.SplitterDistance = 245
        Me.SplitContainer2.TabIndex = 10
        '
        'treeLoggers
        '
        Me.treeLoggers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeLoggers.ImageIndex = 0
        Me.treeLoggers.ImageList = Me.imlTree
        Me.treeLoggers.Location = New System.Drawing.Point(0, 0)
        Me.treeLoggers.Name = "treeLoggers"
        Me.treeLoggers.SelectedImageIndex = 0
        Me.treeLoggers.Size = New System.Drawing.Size(128, 240)
        Me.treeLoggers.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Survey Folders"
        '
        'cboSurveyFolders
        '
        Me.cboSurveyFolders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSurveyFolders.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSurveyFolders.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cboSurveyFolders.FormattingEnabled = True
        Me.cboSurveyFolders.Location = New System.Drawing.Point(3, 22)
        Me.cboSurveyFolders.Name = "cboSurveyFolders"
        Me.cboSurveyFolders.Size = New System.Drawing.Size(50, 21)
        Me.cboSurveyFolders.TabIndex = 1
        '
        'lstSurveys
        '
        Me.lstSurveys.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstSurveys.ContextMenuStrip = Me.cmnuListSurveys
        Me.lstSurveys.FormattingEnabled = True
        Me.lstSurveys.IntegralHeight = False
        Me.lstSurveys.Location = New System.Drawing.Point(0, 48)
        Me.lstSurveys.Name = "lstSurveys"
        Me.lstSurveys.Size = New System.Drawing.Size(128, 342)
        Me.lstSurveys.TabIndex = 3
        '
        'cmnuListSurveys
        '
        Me.cmnuListSurveys.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuListSurveysOpen, Me.cmnuListSurveysDelete})
        Me.cmnuListSurveys.Name = "cmnuListSurveys"
        Me.cmnuListSurveys.Size = New System.Drawing.Size(147, 48)
        '
        'cmnuListSurveysOpen
        '
        Me.cmnuListSurveysOpen.Image = CType(resources.GetObject("cmnuListSurveysOpen.Image"), System.Drawing.Image)
        Me.cmnuListSurveysOpen.Name = "cmnuListSurveysOpen"
        Me.cmnuListSurveysOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.cmnuListSurveysOpen.Size = New System.Drawing.Size(146, 22)
        Me.cmnuListSurveysOpen.Text = "&Open"
        '
        'cmnuListSurveysDelete
        '
        Me.cmnuListSurveysDelete.Image = CType(resources.GetObject("cmnuListSurveysDelete.Image"), System.Drawing.Image)
        Me.cmnuListSurveysDelete.Name = "cmnuListSurveysDelete"
        Me.cmnuListSurveysDelete.Size = New System.Drawing.Size(146, 22)
        Me.cmnuListSurveysDelete.Text = "&Delete"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(132, 49)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 643)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'cmnuTreeLogger
        '
        Me.cmnuTreeLogger.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuTreeLoggerStatus, Me.cmnuTreeLoggerSetUp, Me.cmnuTreeLoggerDownload, Me.cmnuTreeLoggerReadings})
        Me.cmnuTreeLogger.Name = "cmnuTree"
        Me.cmnuTreeLogger.Size = New System.Drawing.Size(175, 92)
        '
        'cmnuTreeLoggerStatus
        '
        Me.cmnuTreeLoggerStatus.Image = CType(resources.GetObject("cmnuTreeLoggerStatus.Image"), System.Drawing.Image)
        Me.cmnuTreeLoggerStatus.Name = "cmnuTreeLoggerStatus"
        Me.cmnuTreeLoggerStatus.Size = New System.Drawing.Size(174, 22)
        Me.cmnuTreeLoggerStatus.Text = "&View Logger Status"
        '
        'cmnuTreeLoggerSetUp
        '
        Me.cmnuTreeLoggerSetUp.Image = CType(resources.GetObject("cmnuTreeLoggerSetUp.Image"), System.Drawing.Image)
        Me.cmnuTreeLoggerSetUp.Name = "cmnuTreeLoggerSetUp"
        Me.cmnuTreeLoggerSetUp.Size = New System.Drawing.Size(174, 22)
        Me.cmnuTreeLoggerSetUp.Text = "&Set Up Survey..."
        '
        'cmnuTreeLoggerDownload
        '
        Me.cmnuTreeLoggerDownload.Image = CType(resources.GetObject("cmnuTreeLoggerDownload.Image"), System.Drawing.Image)
        Me.cmnuTreeLoggerDownload.Name = "cmnuTreeLoggerDownload"
        Me.cmnuTreeLoggerDownload.Size = New System.Drawing.Size(174, 22)
        Me.cmnuTreeLoggerDownload.Text = "Download Data..."
        '
        'cmnuTreeLoggerReadings
        '
        Me.cmnuTreeLoggerReadings.Image = CType(resources.GetObject("cmnuTreeLoggerReadings.Image"), System.Drawing.Image)
        Me.cmnuTreeLoggerReadings.Name = "cmnuTreeLoggerReadings"
        Me.cmnuTreeLoggerReadings.Size = New System.Drawing.Size(174, 22)
        Me.cmnuTreeLoggerReadings.Text = "View Readings..."
        '
        'cmnuTreeBluetooth
        '
        Me.cmnuTreeBluetooth.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DiscoverLoggersToolStripMenuItem})
        Me.cmnuTreeBluetooth.Name = "cmnuTreeBluetooth"
        Me.cmnuTreeBluetooth.Size = New System.Drawing.Size(165, 26)
        '
        'DiscoverLoggersToolStripMenuItem
        '
        Me.DiscoverLoggersToolStripMenuItem.Image = CType(resources.GetObject("DiscoverLoggersToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DiscoverLoggersToolStripMenuItem.Name = "DiscoverLoggersToolStripMenuItem"
        Me.DiscoverLoggersToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.DiscoverLoggersToolStripMenuItem.Text = "Discover &Loggers"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.DataBindings.Add(New System.Windows.Forms.Binding("Visible", My.MySettings.Default, "ToolStripVisible", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbDiscover, Me.tsbStatus, Me.tsbSetup, Me.tsbDownload, Me.mToolStripSeparator0, Me.tsbOpen, Me.tsbSave, Me.tsbPrint, Me.mToolStripSeparator1, Me.tsbCut, Me.tsbCopy, Me.tsbPaste, Me.mToolStripSeparator2, Me.tsbExcel, Me.tsbWord, Me.tsbOutlook, Me.tsbEMail, Me.mToolStripSeparator3, Me.tsbHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(984, 25)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = My.MySettings.Default.ToolStripVisible
        '
        'tsbDiscover
        '
        Me.tsbDiscover.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDiscover.Image = CType(resources.GetObject("tsbDiscover.Image"), System.Drawing.Image)
        Me.tsbDiscover.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDiscover.Name = "tsbDiscover"
        Me.tsbDiscover.Size = New System.Drawing.Size(23, 22)
        Me.tsbDiscover.Text = "ToolStripButton1"
        Me.tsbDiscover.ToolTipText = "Discover SPC Mini using Bluetooth"
        '
        'tsbStatus
        '
        Me.tsbStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStatus.Image = CType(resources.GetObject("tsbStatus.Image"), System.Drawing.Image)
        Me.tsbStatus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStatus.Name = "tsbStatus"
        Me.tsbStatus.Size = New System.Drawing.Size(23, 22)
        Me.tsbStatus.Text = "ToolStripButton1"
        Me.tsbStatus.ToolTipText = "View logger status"
        '
        'tsbSetup
        '
        Me.tsbSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSetup.Image = CType(resources.GetObject("tsbSetup.Image"), System.Drawing.Image)
        Me.tsbSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSetup.Name = "tsbSetup"
        Me.tsbSetup.Size = New System.Drawing.Size(23, 22)
        Me.tsbSetup.Text = "ToolStripButton1"
        Me.tsbSetup.ToolTipText = "Set up survey"
        '
        'tsbDownload
        '
        Me.tsbDownload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDownload.Image = CType(resources.GetObject("tsbDownload.Image"), System.Drawing.Image)
        Me.tsbDownload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDownload.Name = "tsbDownload"
        Me.tsbDownload.Size = New System.Drawing.Size(23, 22)
        Me.tsbDownload.Text = "ToolStripButton1"
        Me.tsbDownload.ToolTipText = "Download logger data"
        '
        'mToolStripSeparator0
        '
        Me.mToolStripSeparator0.Name = "mToolStripSeparator0"
        Me.mToolStripSeparator0.Size = New System.Drawing.Size(6, 25)
        '
        'tsbOpen
        '
        Me.tsbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpen.Image = CType(resources.GetObject("tsbOpen.Image"), System.Drawing.Image)
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpen.Text = "&Open"
        Me.tsbOpen.ToolTipText = "Open Survey "
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave.Text = "&Save"
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrint.Text = "&Print"
        '
        'mToolStripSeparator1
        '
        Me.mToolStripSeparator1.Name = "mToolStripSeparator1"
        Me.mToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCut
        '
        Me.tsbCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCut.Image = CType(resources.GetObject("tsbCut.Image"), System.Drawing.Image)
        Me.tsbCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCut.Name = "tsbCut"
        Me.tsbCut.Size = New System.Drawing.Size(23, 22)
        Me.tsbCut.Text = "C&ut"
        '
        'tsbCopy
        '
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopy.Image = CType(resources.GetObject("tsbCopy.Image"), System.Drawing.Image)
        Me.tsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopy.Name = "tsbCopy"
        Me.tsbCopy.Size = New System.Drawing.Size(23, 22)
        Me.tsbCopy.Text = "&Copy"
        '
        'tsbPaste
        '
        Me.tsbPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPaste.Image = CType(resources.GetObject("tsbPaste.Image"), System.Drawing.Image)
        Me.tsbPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPaste.Name = "tsbPaste"
        Me.tsbPaste.Size = New System.Drawing.Size(23, 22)
        Me.tsbPaste.Text = "&Paste"
        '
        'mToolStripSeparator2
        '
        Me.mToolStripSeparator2.Name = "mToolStripSeparator2"
        Me.mToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbExcel
        '
        Me.tsbExcel.AutoSize = False
        Me.tsbExcel.Image = CType(resources.GetObject("tsbExcel.Image"), System.Drawing.Image)
        Me.tsbExcel.Name = "tsbExcel"
        Me.tsbExcel.Size = New System.Drawing.Size(24, 22)
        Me.tsbExcel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbExcel.ToolTipText = "Send to Excel"
        '
        'tsbWord
        '
        Me.tsbWord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbWord.Image = CType(resources.GetObject("tsbWord.Image"), System.Drawing.Image)
        Me.tsbWord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbWord.Name = "tsbWord"
        Me.tsbWord.Size = New System.Drawing.Size(23, 22)
        Me.tsbWord.Text = "ToolStripButton1"
        Me.tsbWord.ToolTipText = "Send to Word"
        '
        'tsbOutlook
        '
        Me.tsbOutlook.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOutlook.Image = CType(resources.GetObject("tsbOutlook.Image"), System.Drawing.Image)
        Me.tsbOutlook.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOutlook.Name = "tsbOutlook"
        Me.tsbOutlook.Size = New System.Drawing.Size(23, 22)
        Me.tsbOutlook.Text = "ToolStripButton1"
        Me.tsbOutlook.ToolTipText = "Send to Outlook"
        '
        'tsbEMail
        '
        Me.tsbEMail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEMail.Image = CType(resources.GetObject("tsbEMail.Image"), System.Drawing.Image)
        Me.tsbEMail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEMail.Name = "tsbEMail"
        Me.tsbEMail.Size = New System.Drawing.Size(23, 22)
        Me.tsbEMail.Text = "ToolStripButton1"
        Me.tsbEMail.ToolTipText = "E-mail Survey"
        '
        'mToolStripSeparator3
        '
        Me.mToolStripSeparator3.Name = "mToolStripSeparator3"
        Me.mToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        Me.mToolStripSeparator3.Visible = False
        '
        'tsbHelp
        '
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(23, 22)
        Me.tsbHelp.Text = "System Information"
        Me.tsbHelp.Visible = False
        '
        'cmnuTreeCOM
        '
        Me.cmnuTreeCOM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DiscoverLoggerToolStripMenuItem})
        Me.cmnuTreeCOM.Name = "cmnuTreeCOM"
        Me.cmnuTreeCOM.Size = New System.Drawing.Size(160, 26)
        '
        'DiscoverLoggerToolStripMenuItem
        '
        Me.DiscoverLoggerToolStripMenuItem.Image = CType(resources.GetObject("DiscoverLoggerToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DiscoverLoggerToolStripMenuItem.Name = "DiscoverLoggerToolStripMenuItem"
        Me.DiscoverLoggerToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.DiscoverLoggerToolStripMenuItem.Text = "Discover &Logger"
        '
        'cmnuFTPServer
        '
        Me.cmnuFTPServer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuFTPServerEdit, Me.cmnuFTPServerDelete, Me.ToolStripSeparator4, Me.cmnuFTPServerSynch, Me.cmnuFTPServerDownload})
        Me.cmnuFTPServer.Name = "cmnuFTPserver"
        Me.cmnuFTPServer.Size = New System.Drawing.Size(177, 98)
        '
        'cmnuFTPServerEdit
        '
        Me.cmnuFTPServerEdit.Name = "cmnuFTPServerEdit"
        Me.cmnuFTPServerEdit.Size = New System.Drawing.Size(176, 22)
        Me.cmnuFTPServerEdit.Text = "&Edit Server Details..."
        '
        'cmnuFTPServerDelete
        '
        Me.cmnuFTPServerDelete.Name = "cmnuFTPServerDelete"
        Me.cmnuFTPServerDelete.Size = New System.Drawing.Size(176, 22)
        Me.cmnuFTPServerDelete.Text = "&Delete Server"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(173, 6)
        '
        'cmnuFTPServerSynch
        '
        Me.cmnuFTPServerSynch.Name = "cmnuFTPServerSynch"
        Me.cmnuFTPServerSynch.Size = New System.Drawing.Size(176, 22)
        Me.cmnuFTPServerSynch.Text = "&Synchronize"
        '
        'cmnuFTPServerDownload
        '
        Me.cmnuFTPServerDownload.Name = "cmnuFTPServerDownload"
        Me.cmnuFTPServerDownload.Size = New System.Drawing.Size(176, 22)
        Me.cmnuFTPServerDownload.Text = "Download &Files..."
        '
        'cmnuFTP
        '
        Me.cmnuFTP.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuFTPNewServer})
        Me.cmnuFTP.Name = "cmnuFTP"
        Me.cmnuFTP.Size = New System.Drawing.Size(163, 26)
        '
        'cmnuFTPNewServer
        '
        Me.cmnuFTPNewServer.Name = "cmnuFTPNewServer"
        Me.cmnuFTPNewServer.Size = New System.Drawing.Size(162, 22)
        Me.cmnuFTPNewServer.Text = "&New FTPServer..."
        '
        'cmnuRENLABEX
        '
        Me.cmnuRENLABEX.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuRENLABEXStatus, Me.cmnuRENLABEXSetup})
        Me.cmnuRENLABEX.Name = "cmnuRENLABEX"
        Me.cmnuRENLABEX.Size = New System.Drawing.Size(164, 48)
        '
        'cmnuRENLABEXStatus
        '
        Me.cmnuRENLABEXStatus.Name = "cmnuRENLABEXStatus"
        Me.cmnuRENLABEXStatus.Size = New System.Drawing.Size(163, 22)
        Me.cmnuRENLABEXStatus.Text = "&View RENLABEX Status"
        '
        'cmnuRENLABEXSetup
        '
        Me.cmnuRENLABEXSetup.Name = "cmnuRENLABEXSetup"
        Me.cmnuRENLABEXSetup.Size = New System.Drawing.Size(163, 22)
        Me.cmnuRENLABEXSetup.Text = "&Set up RENLABEX..."
        '
        'cmnuSurvey
        '
        Me.cmnuSurvey.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DownloadToolStripMenuItem})
        Me.cmnuSurvey.Name = "cmnuSurvey"
        Me.cmnuSurvey.Size = New System.Drawing.Size(138, 26)
        '
        'DownloadToolStripMenuItem
        '
        Me.DownloadToolStripMenuItem.Name = "DownloadToolStripMenuItem"
        Me.DownloadToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.DownloadToolStripMenuItem.Text = "&Download..."
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmMDIMain
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(984, 714)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(-20000, -20000)
        Me.MainMenuStrip = Me.MainMenu1
        Me.Name = "frmMDIMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "PowerPackPro"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        Me.cmnuListSurveys.ResumeLayout(False)
        Me.cmnuTreeLogger.ResumeLayout(False)
        Me.cmnuTreeBluetooth.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.cmnuTreeCOM.ResumeLayout(False)
        Me.cmnuFTPServer.ResumeLayout(False)
        Me.cmnuFTP.ResumeLayout(False)
        Me.cmnuRENLABEX.ResumeLayout(False)
        Me.cmnuSurvey.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
