' Starts the main window: it prepares the data folder, loads settings and language strings, and
' builds the tree of logger connections. On load, an empty data folder is seeded from the sibling
' folder whose name sorts last, and the paths in SurveyFolders.txt are rewritten. Saved settings
' then go into the options object and the startup and comms logs, strings are loaded and the
' window geometry is restored. The order matters: the start log must exist before
' InitialiseLanguage writes to it, and the tree must exist before the last scanned COM port is
' looked up in it. A timer and a background worker carry on after load returns.
Option Explicit On
Option Infer Off

Imports System.IO
Imports System.Globalization
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility
Imports GarviFen

Partial Public Class frmMDIMain
    Inherits System.Windows.Forms.Form

#Region " Forms Handling "

#End Region

#Region " Form Event Handlers "

    Private Sub frmMDIMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' A fixed culture for file formats, so data files read and write the same way whatever the
        ' user's regional settings are.
        gFileCulture = New System.Globalization.CultureInfo("en-GB")
        Application.DoEvents()

        ' Page margins are in hundredths of an inch, so 59 gives about 0.59 inch on each side.
        With mobjPrintDocument.DefaultPageSettings
            .Margins.Top = 59
            .Margins.Bottom = 59
            .Margins.Left = 59
            .Margins.Right = 59
        End With

        Dim sDataDir As String = GetDataPath()
        If Not My.Computer.FileSystem.DirectoryExists( _
                            sDataDir) Then
            Try
                My.Computer.FileSystem.CreateDirectory(sDataDir)
            Catch ex As Exception
                ' A failed create is only reported; the GetFiles call below then runs against a
                ' folder that may not exist.
                MsgBox(ex.Message)
            End Try
        End If

        Dim diDataDir As DirectoryInfo = _
            My.Computer.FileSystem.GetDirectoryInfo(sDataDir)
        Dim diLastDir As DirectoryInfo = Nothing
        Dim fiFiles As FileInfo() = diDataDir.GetFiles()

        ' Seeding only happens when the data folder holds no files at all; subfolders alone still
        ' count as empty here.
        If fiFiles.Length = 0 Then
            ' Empty SurveyData folder - need to copy most recent version
            ' of SurveyData from old folders
            Dim diParent As DirectoryInfo = diDataDir.Parent
            Dim diDir As DirectoryInfo
            ' Scans the sibling folders of the data folder, skipping the data folder itself, and
            ' keeps the one whose name compares greatest as a string. For example, between "A1"
            ' and "B2", "B2" is chosen.
            For Each diDir In diParent.GetDirectories()
                If diDir.FullName <> sDataDir.Substring(0, _
                        sDataDir.Length - 1) Then
                    If diLastDir Is Nothing Then
                        diLastDir = diDir
                    Else
                        If diDir.Name > diLastDir.Name Then
                            diLastDir = diDir
                        End If
                    End If
                End If
            Next diDir
            If Not diLastDir Is Nothing Then
                If Not CopyDirectory(diLastDir.FullName, diDataDir.FullName,
                            True) Then
                    MsgBox(If(AppStrings, New ApplicationStrings()).Msg30, MsgBoxStyle.Exclamation)
                Else
                    ' Copy successful - need to update paths in SurveyFolders.txt
                    Dim sFoldersFile As String = GetDataPath() & "SurveyFolders.txt"
                    If My.Computer.FileSystem.FileExists( _
                            sFoldersFile) Then
                        Try
                            If My.Computer.FileSystem.FileExists(GetDataPath() & "SurveyFolders.bak") Then
                                My.Computer.FileSystem.DeleteFile(GetDataPath() & "SurveyFolders.bak")
                            End If
                            ' RenameFile takes only the new file name, so the old list stays in
                            ' the data folder as SurveyFolders.bak and any earlier .bak is deleted
                            ' first.
                            My.Computer.FileSystem.RenameFile( _
                                sFoldersFile,
                                "SurveyFolders.bak")
                            Dim sContents As String
                            sContents = My.Computer.FileSystem.ReadAllText( _
                                GetDataPath() & "SurveyFolders.bak")
                            ' Every occurrence of the copied folder's path becomes the new data
                            ' folder's path, without its trailing separator. Survey entries then
                            ' point at the copies rather than the old folder.
                            sContents = sContents.Replace(diLastDir.FullName, diDataDir.FullName.Substring(0,
                                diDataDir.FullName.Length - 1))
                            ' The original file was just renamed away, so writing in append mode
                            ' creates a new file holding only the rewritten text.
                            My.Computer.FileSystem.WriteAllText(sFoldersFile,
                                sContents,
                                True)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
        End If

        gbShowErrorMessages = CBool(My.Settings("ShowErrorMessages"))

        ' Options come from saved settings; the chart view setting is cast straight to the
        ' cSurveyView enumeration.
        mobjOptions = New cOptions()
        mobjOptions.ChartStartView = CType(My.Settings("OptionInitialChartView"), cOptions.SurveyView)
        mobjOptions.DataAggregationSecs = CInt(My.Settings("OptionDataIntervalSecs"))
        mobjOptions.StartupLogging = CBool(My.Settings("StartupLogging"))
        mobjOptions.CommsLogging = CBool(My.Settings("CommsLogging"))
        mobjOptions.StartupScan = CBool(My.Settings("ScanAtStartUp"))
        mobjOptions.NameFileAsSurvey = True ' Always true in PPL3

        ' The start log is created before anything else logs, because every later step, including
        ' InitialiseLanguage, writes entries to it.
        gobjStartLog = New cAppLog()
        With gobjStartLog
            .Initialize(GetDataPath, "StartUp")
            .Overwrite = True
            .FileName = "TimeStamp"
            .Entry("Log opened.")
            ' Whether entries are actually kept follows the StartupLogging option.
            .FlaggedOn = mobjOptions.StartupLogging
        End With
        gobjStartLog.Entry("Global options set")

        ' Set language in options - from settings or match user language
        If My.Settings.LanguageSet Then
            ' User has preference set
            mobjOptions.Language = My.Settings.Language
            gobjStartLog.Entry("Language setting = " & mobjOptions.Language)
        Else
            ' No preference set - match language to culture settings
            Dim sCultureName As String = CultureInfo.CurrentCulture.TwoLetterISOLanguageName
            ' With no stored preference, the two-letter language of the current culture is mapped
            ' to one of the installed languages.
            mobjOptions.Language = GetLanguage(sCultureName)
            gobjStartLog.Entry("Language detected = " & mobjOptions.Language)
        End If

        ' Default CO2 factor
        gDefaultCO2Factor = My.Settings.DefaultCO2Factor

        ' Set up language if valid
        If mobjOptions.Language <> Nothing Then
            ' In Visual Basic a string compared with Nothing treats Nothing as empty, so both a
            ' missing and an empty language fall through to the fatal branch.
            InitialiseLanguage()
        Else
            ' No language files - fatal error - kill the app
            MsgBox("No language files installed - please contact Velravel.", MsgBoxStyle.Critical)
            End
        End If

        ' Phase colour information
        gobjPhaseColours = New cPhaseColours()
        gobjPhaseColours.ColourScheme = My.Settings.PhaseColourScheme
        gobjPhaseColours.VoltageColour = My.Settings.VoltageColour
        gobjPhaseColours.PowerFactorColour = My.Settings.PowerFactorColour
        gobjPhaseColours.LineThickness = My.Settings.ChartLineThickness

        ' The comms log mirrors the start log's setup, but it is switched by the CommsLogging
        ' option and writes no opening entry.
        gobjCommsLog = New cAppLog()
        With gobjCommsLog
            .Initialize(GetDataPath, "Comms")
            .Overwrite = True
            .FileName = "TimeStamp"
            .FlaggedOn = mobjOptions.CommsLogging
        End With

        Dim pLoc As Point = _
            CType(My.Settings("MainFormLocation"), Point)

        ' A saved location of (-20000, -20000) means no position was ever stored. The form is then
        ' centred: with a working area 1920 wide and a form 800 wide, X = (1920 - 800) / 2 = 560.
        If pLoc.X = -20000 And pLoc.Y = -20000 Then
            ' No settings - position and size form to fill working area
            pLoc.X = CInt((My.Computer.Screen.WorkingArea.Width - Me.Width) / 2)
            pLoc.Y = CInt((My.Computer.Screen.WorkingArea.Height - Me.Height) / 2)
        Else
            ' Size and splitter layout are restored only when a saved position exists.
            Me.Size = CType(My.Settings("MainFormSize"), Size)
            Me.SplitContainer2.Size = CType(My.Settings("SplitContainerSize"), Size)
            Me.SplitContainer2.SplitterDistance = CType(My.Settings("SplitterDistance"), Integer)
        End If
        Location = pLoc

        gobjStartLog.Entry("Form position set")

        mnuViewStatusBar.Checked = CBool(My.Settings("StatusStripVisible"))
        mnuViewToolbar.Checked = CBool(My.Settings("ToolStripVisible"))

        ' Leave progress bar hidden
        ProgressBar.Visible = False

        gobjStartLog.Entry("Toolbars initialized")

        ' Instantiate survey manager - check for survey folders
        Dim objSurveyManager As cSurveyManager = New cSurveyManager
        gobjStartLog.Entry("Survey manager initialized")

        Try
            objSurveyManager.PopulateFoldersCombo(cboSurveyFolders)
            gobjStartLog.Entry("Folders list populated")
        Catch ex As Exception
            gobjStartLog.Entry("Exception: " & ex.Message)
        End Try

        ' Select the most recent survey
        If cboSurveyFolders.SelectedIndex = -1 And cboSurveyFolders.Items.Count > 0 Then
            cboSurveyFolders.SelectedIndex = 0
        End If

        ' Create COM port form
        mfrmCOMPort = New frmCOMPort()
        gobjStartLog.Entry("frmCOMPort instantiated.")

        ' Create instance of Bluetooth form - Won't be activated unless Bluetooth selected
        Try
            mfrmBluetooth = New frmBluetooth()
            gobjStartLog.Entry("frmBluetooth instantiated.")
            mfrmBluetooth.Initialize()
            gobjStartLog.Entry("frmBluetooth initialized.")
        Catch ex As Exception
            gobjStartLog.Entry("Exception initializing Bluetooth.")
            gobjStartLog.LogException(ex)
        End Try

        ' BuildCOMTree must run after the Bluetooth form exists, because AddBluetoothNode reads
        ' its stack type.
        BuildCOMTree()
        gobjStartLog.Entry("COM tree built.")

        SetView(True, True)
        gobjStartLog.Entry("SetView completed.")

        ' The toolbar buttons for Excel, Word and Outlook are hidden when the matching application
        ' is not detected.
        If IsExcelInstalled() Then
            gobjStartLog.Entry("Excel detected.")
        Else
            tsbExcel.Visible = False
        End If

        If IsWordInstalled() Then
            gobjStartLog.Entry("Word detected.")
        Else
            tsbWord.Visible = False
        End If

        If IsOutlookInstalled() Then
            gobjStartLog.Entry("Outlook detected.")
        Else
            tsbOutlook.Visible = False
        End If

        ' E-mail always invisible until infrastructure in place.
        tsbEMail.Visible = False

        ' Create tariff manager
        gobjTariffManager = New cTariffManager()
        gobjStartLog.Entry("Tariff Manager instantiated.")
        gobjTariffManager.LoadTariffs()
        gobjStartLog.Entry("LoadTariffs complete.")

        ' Create instance of frmUSB to load DLLs at startup
        mfrmUSB = New frmUSB()
        gobjStartLog.Entry("frmUSB instantiated.")

        ' Start up timer on leaving the form to kickoff scan of loggers
        ' Start off AFTER frmMDIMain_Load has completed
        tmrStartUp.Interval = 1500
        tmrStartUp.Enabled = True

        ' Set up mobjSurveyListener
        Dim sLSN As String = CType(My.Settings("LastNodeScanned"), String)
        gobjStartLog.Entry("Startup scan - " & sLSN)
        ' A last scanned node such as "COM7" sets the COM form's port only if that port is still
        ' in the tree under PC: "7" is taken from index 3, Val gives 7, and that becomes 7 again
        ' through the string round trip. Other node kinds are ignored here.
        If sLSN.Contains("COM") Then
            If treeLoggers.Nodes("PC").Nodes.ContainsKey(sLSN) Then
                mfrmCOMPort.COMPort = Int32.Parse(CType(Conversion.Val(sLSN.Substring(3)), String))
                gobjStartLog.Entry("COM port set - " & CStr(mfrmCOMPort.COMPort))
            End If
        End If

        mobjSurveyListener = New cSurveyListener()
        gobjStartLog.Entry("cSurveyListener instantiated.")

        Me.BringToFront()

        ' Set up FTP stuff
        D2XX_Unit_NET.Sleep(1000)
        ' ShowStatus is called with a status message taken from the language strings and a value
        ' of zero.
        ShowStatus(AppStrings.MsgFTP1, 0)

        WorkerFTP.WorkerReportsProgress = True
        WorkerFTP.WorkerSupportsCancellation = True

        ' RunWorkerAsync throws if the worker is already running, hence the IsBusy guard. Progress
        ' reporting and cancellation are enabled before it starts.
        If Not WorkerFTP.IsBusy Then
            WorkerFTP.RunWorkerAsync()
        End If

    End Sub

#End Region

#Region "common code"

    ''' <summary>
    ''' Returns Nothing until PopulateString has cast the library's current language into
    ''' m_appStrings.
    ''' </summary>
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    ''' <summary>
    ''' Language files are looked up in a Languages folder beside the executable. A failure to start
    ''' the language library is logged and not rethrown, so PopulateString still runs afterwards.
    ''' </summary>
    Public Sub InitialiseLanguage()

        Dim sExecutableDir As String = My.Application.Info.DirectoryPath

        If Not sExecutableDir.EndsWith("\") Then
            sExecutableDir = sExecutableDir & "\"
        End If

        m_sLanguageFilesDir = sExecutableDir & "Languages"

        gobjStartLog.Entry("Language Path: " & m_sLanguageFilesDir)

        Try
            ' The library is given a fresh ApplicationStrings and the chosen language name;
            ' PopulateString later reads the result back from CurrentLanguage.
            GarviFen.LanguageLibrary.Initialise(m_sLanguageFilesDir,
                                                         New ApplicationStrings(),
                                                         mobjOptions.Language)
            gobjStartLog.Entry("Initialised Language Lib")
        Catch ex As Exception
            gobjStartLog.Entry("Language Lib Exception: " & ex.Message)
            If ex.InnerException IsNot Nothing Then
                gobjStartLog.Entry("Inner Exception: " & ex.InnerException.Message)
            End If
        End Try

        Try
            PopulateString()
            gobjStartLog.Entry("frmMDIMain PopulateString")
        Catch ex As Exception
            gobjStartLog.Entry("PopulateString Exception: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Pushes the current language's strings onto the title, menus, toolbar tooltips and context
    ''' menus. It runs at startup and again whenever the language is changed in options.
    ''' </summary>
    Private Sub PopulateString()

        m_appStrings = DirectCast(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)

        Me.Text = AppStrings.AppTitle

        mnuEdit.Text = AppStrings.MnuEdit
        mnuEditCopy.Text = AppStrings.MnuEditCopy
        mnuEditCut.Text = AppStrings.MnuEditCut
        mnuEditPaste.Text = AppStrings.MnuEditPaste
        mnuEditSelectAll.Text = AppStrings.MnuEditSelectAll
        mnuFile.Text = AppStrings.MnuFile
        mnuFileDelete.Text = AppStrings.MnuFileDelete
        mnuFileExit.Text = AppStrings.MnuFileExit
        mnuFileExport.Text = AppStrings.MnuFileExport
        mnuFileOpen.Text = AppStrings.MnuFileOpen
        mnuFilePageSetup.Text = AppStrings.MnuFilePageSetup
        mnuFilePrint.Text = AppStrings.MnuFilePrint
        mnuFilePrintReport.Text = AppStrings.MnuFilePrintReport
        mnuFileSave.Text = AppStrings.MnuFileSave
        mnuHelp.Text = AppStrings.MnuHelp
        mnuHelpAbout.Text = AppStrings.MnuHelpAbout
        mnuHelpWebSite.Text = AppStrings.MnuHelpWebSite
        mnuLogger.Text = AppStrings.MnuLogger
        mnuLoggerDiscover.Text = AppStrings.MnuLoggerDiscover
        mnuLoggerDownload.Text = AppStrings.MnuLoggerDownload
        mnuLoggerSetup.Text = AppStrings.MnuLoggerSetup
        mnuLoggerStatus.Text = AppStrings.MnuLoggerStatus
        mnuTools.Text = AppStrings.MnuTools
        mnuToolsOptions.Text = AppStrings.MnuToolsOptions
        mnuView.Text = AppStrings.MnuView
        mnuViewList.Text = AppStrings.MnuViewList
        mnuViewLoggers.Text = AppStrings.MnuViewLoggers
        mnuViewRefresh.Text = AppStrings.MnuViewRefresh
        mnuViewStatusBar.Text = AppStrings.MnuViewStatusBar
        mnuViewToolbar.Text = AppStrings.MnuViewToolbar
        mnuWindow.Text = AppStrings.MnuWindow
        mnuWindowArrange.Text = AppStrings.MnuWindowArrange
        mnuWindowCascade.Text = AppStrings.MnuWindowCascade
        mnuWindowTileH.Text = AppStrings.MnuWindowTileH
        mnuWindowTileV.Text = AppStrings.MnuWindowTileV

        tsbDiscover.ToolTipText = AppStrings.TsbDiscover
        tsbDownload.ToolTipText = AppStrings.TsbDownload
        tsbStatus.ToolTipText = AppStrings.TsbStatus
        tsbSetup.ToolTipText = AppStrings.TsbSetup
        tsbOpen.ToolTipText = AppStrings.TsbOpen
        tsbSave.ToolTipText = AppStrings.TsbSave
        ' This tooltip is fixed English text and does not change with the language.
        tsbPrint.ToolTipText = "Print Report"
        tsbCut.ToolTipText = AppStrings.TsbCut
        tsbCopy.ToolTipText = AppStrings.TsbCopy
        tsbPaste.ToolTipText = AppStrings.TsbPaste
        tsbExcel.ToolTipText = AppStrings.TsbExcel
        tsbWord.ToolTipText = AppStrings.TsbWord
        tsbEMail.ToolTipText = AppStrings.TsbEMail
        tsbHelp.ToolTipText = AppStrings.TsbHelp

        DiscoverLoggerToolStripMenuItem.Text = AppStrings.DiscoverLoggerToolStripMenuItem
        DiscoverLoggersToolStripMenuItem.Text = AppStrings.DiscoverLoggersToolStripMenuItem

        cmnuListSurveysOpen.Text = AppStrings.CmnuListSurveysOpen
        cmnuListSurveysDelete.Text = AppStrings.CmnuListSurveysDelete

        cmnuTreeLoggerStatus.Text = AppStrings.CmnuTreeLoggerStatus
        cmnuTreeLoggerSetUp.Text = AppStrings.CmnuTreeLoggerSetUp
        cmnuTreeLoggerDownload.Text = AppStrings.CmnuTreeLoggerDownload
        cmnuTreeLoggerReadings.Text = AppStrings.CmnuTreeLoggerReadings

        cmnuFTPServerEdit.Text = AppStrings.CmnuFTPServerEdit
        cmnuFTPServerDelete.Text = AppStrings.CmnuFTPServerDelete
        cmnuFTPServerDownload.Text = AppStrings.CmnuFTPServerDownload
        cmnuFTPNewServer.Text = AppStrings.CmnuFTPNewServer

    End Sub

    ''' <summary>
    ''' Rebuilds the logger tree from scratch. The PC node is added first with key "PC", and other
    ''' methods find it by that key or as Nodes(0).
    ''' </summary>
    Private Sub BuildCOMTree()
        With treeLoggers
            .Nodes.Clear()

            ' Add in user PC node (first element in tree)
            Dim nodPC As TreeNode = .Nodes.Add("PC", My.Computer.Name, "PC", "PC")

            ' Add in the available COM ports
            Dim iCounter As Integer
            Dim sPorts(0) As String

            For iCounter = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                ReDim Preserve sPorts(iCounter)
                sPorts(iCounter) = My.Computer.Ports.SerialPortNames(iCounter).ToString()
            Next iCounter

            ' Sort the string array of COM ports so that tree view is in numeric order
            Dim objCOMComparer As cCOMComparer = New cCOMComparer()
            ' Ports are ordered by cCOMComparer before they are added, so the tree follows that
            ' comparer's order rather than the system's.
            Array.Sort(sPorts, objCOMComparer)

            For iCounter = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                nodPC.Nodes.Add(sPorts(iCounter), sPorts(iCounter), "Port", "Port")
            Next iCounter

            ' USB, Bluetooth and FTP nodes are all added as children of the PC node, after the
            ' serial ports.
            AddUSBNode()

            AddBluetoothNode()

            AddFTPNode()

            nodPC.Expand()

            .HideSelection = False
        End With
    End Sub

    Private Sub AddUSBNode()
        Dim sNodeKey As String = "USB"

        ' The key check keeps repeated calls from adding a second USB node.
        Dim nodPC As TreeNode = treeLoggers.Nodes("PC")

        If Not nodPC.Nodes.ContainsKey(sNodeKey) Then
            nodPC.Nodes.Add(sNodeKey, sNodeKey, sNodeKey, sNodeKey)
        End If
    End Sub

    Private Sub AddFTPNode()

        Dim sNodeKey As String = "FTP"

        ' Nodes(0) is the PC node, because BuildCOMTree adds it first after clearing the tree.
        Dim nodRoot As TreeNode = treeLoggers.Nodes(0)
        Dim nodFTP As TreeNode
        nodFTP = Nothing

        ' Servers are only listed when the FTP node is first created; if it already exists,
        ' nothing is added.
        If Not nodRoot.Nodes.ContainsKey(sNodeKey) Then

            nodFTP = nodRoot.Nodes.Add(sNodeKey, sNodeKey, sNodeKey, sNodeKey)

            Dim objFTPSrvrMgr As New cFTPServerManager
            Dim lstServers() As cFTPServer

            lstServers = objFTPSrvrMgr.GetServers

            If Not lstServers Is Nothing Then
                Dim iIndex As Integer = 0
                For Each objThisFTPServer As cFTPServer In lstServers
                    ' Server nodes are keyed "FTPServer1", "FTPServer2" and so on, numbered from 1
                    ' in the order GetServers returns them.
                    iIndex += 1
                    nodFTP.Nodes.Add("FTPServer" & iIndex, objThisFTPServer.ServerName, "FTPServer", "FTPServer")
                Next

                nodFTP.ExpandAll()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds one server under an existing FTP node using the caller's index in its key, for example
    ''' "FTPServer3", and selects it. It does nothing if there is no FTP node.
    ''' </summary>
    Public Sub AddFTPServerNode(sServerName As String, nIndex As Integer)

        Dim sNodeKey As String = "FTP"

        Dim nodRoot As TreeNode = treeLoggers.Nodes(0)
        Dim nodFTP As TreeNode
        nodFTP = Nothing

        If nodRoot.Nodes.ContainsKey(sNodeKey) Then

            nodFTP = nodRoot.Nodes(sNodeKey)

            Dim nodNewServer As TreeNode = nodFTP.Nodes.Add("FTPServer" & nIndex, sServerName, "FTPServer", "FTPServer")
            treeLoggers.SelectedNode = nodNewServer

        End If

    End Sub

    Private Sub AddBluetoothNode()

        If Not mfrmBluetooth Is Nothing Then

            ' Only stack IDs 1 and 2 get a Bluetooth node. Any other stack disables discovery in
            ' the toolbar and menu instead.
            If mfrmBluetooth.StackID = CType(2, Franson.BlueTools.StackID) _
            Or mfrmBluetooth.StackID = CType(1, Franson.BlueTools.StackID) Then

                Dim nodPC As TreeNode = treeLoggers.Nodes("PC")
                Dim sNodeKey As String = "Bluetooth"

                ' Add in bluetooth node if necessary - will have to change for stack
                If Not nodPC.Nodes.ContainsKey(sNodeKey) Then
                    nodPC.Nodes.Add(sNodeKey, sNodeKey, sNodeKey, sNodeKey)
                End If
            Else
                ' Discovery is also disabled in the else branch below, when the Bluetooth form
                ' could not be created at startup.
                tsbDiscover.Enabled = False
                mnuLoggerDiscover.Enabled = False
            End If
        Else
            ' bluetooth disabled
            tsbDiscover.Enabled = False
            mnuLoggerDiscover.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Drops the Bluetooth node from under PC if it is there, leaving the other nodes unchanged.
    ''' </summary>
    Private Sub RemoveBluetoothNode()
        Dim nodPC As TreeNode = treeLoggers.Nodes("PC")
        Dim sNodeKey As String = "Bluetooth"

        ' Remove bluetooth node if present
        If nodPC.Nodes.ContainsKey(sNodeKey) Then
            nodPC.Nodes.RemoveByKey(sNodeKey)
        End If
    End Sub
#End Region

#Region "Options"

    ''' <summary>
    ''' Shows the options dialog, filled from the current options, colours and CO2 factor, and
    ''' applies the results only when the user confirms with OK.
    ''' </summary>
    Private Sub ShowOptions()

        Dim frmOptions As New frmOptions()

        With frmOptions
            .Initialize()
            .SetOptions(mobjOptions)
            .SetColours(gobjPhaseColours)
            .txtCO2Factor.Text = gDefaultCO2Factor.ToString()
            ' The dirty flag is cleared after the fields are filled, so filling them is not
            ' counted as a user edit.
            .IsDirty = False
            .ShowDialog()
        End With

        ' get the options back from the options form
        If frmOptions.DialogResult = DialogResult.OK Then

            CursorWait()

            ' The dialog returns a new options object that replaces the shared one outright.
            mobjOptions = frmOptions.GetOptions()
            ' Install language if changed
            If frmOptions.cboLanguage.SelectedItem <> mobjOptions.Language Then
                mobjOptions.Language = CStr(frmOptions.cboLanguage.SelectedItem)
                My.Settings.LanguageSet = True
                InitialiseLanguage()
            End If

            ' Update phase colour information
            frmOptions.UpdateColours(gobjPhaseColours)
            ' Parsed with the current culture, the same culture ToString used to fill the box; for
            ' example, "0,5" in a comma-decimal culture gives 0.5. Zero or an unreadable value keeps
            ' the previous factor.
            Dim sngCO2Factor As Single
            If Single.TryParse(frmOptions.txtCO2Factor.Text, sngCO2Factor) AndAlso sngCO2Factor <> 0 Then
                gDefaultCO2Factor = sngCO2Factor
                My.Settings.DefaultCO2Factor = gDefaultCO2Factor
            End If

            CursorDefault()

        End If

        ' The dialog is disposed whatever the result, because forms shown with ShowDialog are not
        ' disposed when they close.
        frmOptions.Dispose()

    End Sub

#End Region


End Class
