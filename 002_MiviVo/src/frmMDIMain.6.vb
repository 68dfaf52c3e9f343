' Handles the MDI main form's logger tree and survey-list context menus, a one-shot startup scan,
' background FTP catch-up, COM-port scanning and printing of the active child window. Tree clicks
' dispatch on each node's ImageKey or Text to status, download, setup, discovery or scan routines.
' FTP work runs in WorkerFTP.DoWork through FTPCatchUp, which sets m_FTPServerIndex,
' m_FTPServerCount and m_FTPServer on the worker thread. ProgressChanged reads those fields on the
' UI thread to draw overall progress, and RunWorkerCompleted re-reads the servers to process their
' files. Events from the current m_FTPServer are marshalled onto the form's thread with Me.Invoke.
Imports Franson.BlueTools
Imports C1.Win
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class frmMDIMain
    Inherits System.Windows.Forms.Form

#Region "Treeview handlers"
    ''' <summary>
    ''' Dispatches on the node's ImageKey. Logger-type nodes ("Logger", "SPP", "SPCPro") open the
    ''' status view, "Bluetooth" starts discovery, and "Survey" reuses the survey context-menu
    ''' handler with Nothing arguments. Any other node, or no selection, does nothing.
    ''' </summary>
    Private Sub treeLoggers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeLoggers.DoubleClick

        Dim oNode As TreeNode

        oNode = treeLoggers.SelectedNode

        If (oNode Is Nothing) = False Then
            If oNode.ImageKey = "Logger" Or oNode.ImageKey = "SPP" Or oNode.ImageKey = "SPCPro" Then
                ShowLoggerStatus()
            ElseIf oNode.ImageKey = "Bluetooth" Then
                DiscoverLoggers()
            ElseIf oNode.ImageKey = "Survey" Then
                cmnuSurvey_Click(Nothing, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A right-click first makes the node under the pointer the SelectedNode, so the menu handlers
    ''' that read SelectedNode act on that node. The first matching branch wins. ImageKey tests run
    ''' before the Text tests, so a logger node whose text contains "COM" still gets the logger
    ''' menu.
    ''' </summary>
    Private Sub treeLoggers_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treeLoggers.MouseDown
        Dim oPoint As Point
        Dim oNode As TreeNode

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            oPoint = New Point(e.X, e.Y)
            oNode = treeLoggers.GetNodeAt(oPoint)
            If (oNode Is Nothing) = False Then
                treeLoggers.SelectedNode = oNode
                ' One menu serves all three logger kinds, so the Readings item's visibility must
                ' be set each time. Here it is hidden for "Logger" and shown for "SPP" and
                ' "SPCPro".
                If treeLoggers.SelectedNode.ImageKey = "Logger" Then
                    cmnuTreeLoggerReadings.Visible = False
                    cmnuTreeLogger.Show(treeLoggers, oPoint)
                ElseIf treeLoggers.SelectedNode.ImageKey = "SPP" Then
                    cmnuTreeLoggerReadings.Visible = True
                    cmnuTreeLogger.Show(treeLoggers, oPoint)
                ElseIf treeLoggers.SelectedNode.ImageKey = "SPCPro" Then
                    cmnuTreeLoggerReadings.Visible = True
                    cmnuTreeLogger.Show(treeLoggers, oPoint)
                ElseIf treeLoggers.SelectedNode.ImageKey = "RENLABEX" Then
                    cmnuRENLABEX.Show(treeLoggers, oPoint)
                ElseIf treeLoggers.SelectedNode.Text = "Bluetooth" Then
                    cmnuTreeBluetooth.Show(treeLoggers, oPoint)
                ElseIf treeLoggers.SelectedNode.Text.Contains("COM") Then
                    cmnuTreeCOM.Show(treeLoggers, oPoint)
                ElseIf treeLoggers.SelectedNode.ImageKey = "FTP" Then
                    cmnuFTP.Show(treeLoggers, oPoint)
                ElseIf treeLoggers.SelectedNode.ImageKey = "FTPServer" Then
                    cmnuFTPServer.Show(treeLoggers, oPoint)
                ElseIf treeLoggers.SelectedNode.ImageKey = "Survey" Then
                    cmnuSurvey.Show(treeLoggers, oPoint)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' RENLABEX nodes reuse the same status and setup routines as the logger menu.
    ''' </summary>
    Private Sub cmnuRENLABEXStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuRENLABEXStatus.Click
        ShowLoggerStatus()
    End Sub

    Private Sub cmnuRENLABEXSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuRENLABEXSetup.Click
        SetUpSurvey()
    End Sub

    Private Sub cmnuTreeLoggerStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuTreeLoggerStatus.Click
        ShowLoggerStatus()
    End Sub

    Private Sub cmnuTreeLoggerDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuTreeLoggerDownload.Click

        DownloadLogger(Nothing)

    End Sub

    Private Sub cmnuTreeLoggerSetUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuTreeLoggerSetUp.Click

            SetUpSurvey()

    End Sub

    Private Sub cmnuTreeLoggerReadings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuTreeLoggerReadings.Click
        ShowLoggerReadings()
    End Sub
#End Region

    ''' <summary>
    ''' Fires once after startup. When StartupScan is on, it rescans whatever connection was last
    ''' used. Text without "COM" is treated as USB: Bluetooth discovery then runs only if the
    ''' Bluetooth form exists and its StackID is one of the two accepted stacks. Any exception in
    ''' that block is swallowed so startup carries on.
    ''' </summary>
    Private Sub tmrStartUp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStartUp.Tick
        Dim bNew As Boolean
        Dim sNode As String

        'Disable this timer - we only want it to go off once after startup
        tmrStartUp.Enabled = False

        'Check if this is a new install
        bNew = Not My.Settings.Item("FirstRunDone")

        'Scan for loggers
        If mobjOptions.StartupScan Then
            Try
                ' This setting holds the node Text that cmnuTreeCOM_Click saved after a successful
                ' port-number parse.
                sNode = My.Settings.Item("LastNodeScanned")
                If sNode.Contains("COM") = False Then  'USB node selected
                    If (mfrmBluetooth Is Nothing) = False Then
                        If (mfrmBluetooth.StackID = StackID.BlueSoleil) Or (mfrmBluetooth.StackID = StackID.Microsoft) Then
                            Me.DiscoverLoggers()
                            gobjStartLog.Entry("DiscoverLoggers called.")
                        End If
                    End If
                Else
                    If sNode.Contains("COM") Then
                        ' ContainsKey and the Nodes(sNode) indexer look up child nodes by Name,
                        ' not Text. The rescan therefore happens only when a node under "PC" has a
                        ' Name equal to the saved text.
                        If treeLoggers.Nodes("PC").Nodes.ContainsKey(sNode) Then
                            'The node exists, so select it and scan
                            treeLoggers.SelectedNode = treeLoggers.Nodes("PC").Nodes(sNode)
                            ' Substring(3) drops the "COM" prefix: "COM12" gives 12. Val reads
                            ' leading digits only, as in cmnuTreeCOM_Click, so trailing text is
                            ' ignored.
                            Me.ScanCOM(CInt(Val(sNode.Substring(3))))
                            gobjStartLog.Entry("ScanCOM called.")
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' Runs whether startup scanning is off, finds nothing, or throws.
        mfrmUSB.StartScan()
        modMain.IsUK()
    End Sub

    ''' <summary>
    ''' Runs on a background thread. An exception thrown inside FTPCatchUp arrives as e.Error in
    ''' WorkerFTP_RunWorkerCompleted instead of being raised here.
    ''' </summary>
    Private Sub WorkerFTP_DoWork( _
    ByVal sender As Object, _
    ByVal e As System.ComponentModel.DoWorkEventArgs) Handles WorkerFTP.DoWork

        ' Do some time-consuming work on this thread.
        Dim worker As System.ComponentModel.BackgroundWorker = _
            CType(sender, System.ComponentModel.BackgroundWorker)

        FTPCatchUp(worker)

    End Sub

    ''' <summary>
    ''' Converts the per-server percentage into overall progress across all servers.
    ''' m_FTPServerIndex is 1-based, so (index - 1) counts the servers already finished. Example:
    ''' server 2 of 4 reporting 50 gives 100 * ((0.5 + 1) / 4) = 37.5, which CShort rounds to 38.
    ''' </summary>
    Private Sub WorkerFTP_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles WorkerFTP.ProgressChanged
        Dim fPercentage As Single

        fPercentage = e.ProgressPercentage / 100

        StatusStrip1.Items("Message").Visible = True
        StatusStrip1.Items("Message").Text = AppStrings.MsgFTP1
        ProgressBar.Visible = True
        ProgressBar.Value = CShort(100 * ((fPercentage + m_FTPServerIndex - 1) / m_FTPServerCount))
        ' The Refresh calls repaint the bar and the strip immediately, without waiting for the
        ' message loop.
        ProgressBar.ProgressBar.Refresh()
        StatusStrip1.Refresh()
        Sleep(50)
    End Sub

    ''' <summary>
    ''' A cancel or an error only sets a status message. On success, a fresh manager re-reads the
    ''' servers, and ProcessFiles runs on the UI thread for each SynchOnStartup server.
    ''' </summary>
    Private Sub WorkerFTP_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles WorkerFTP.RunWorkerCompleted

        If e.Cancelled Then
            ShowStatus(AppStrings.MsgFTP2, -1)
        ElseIf Not (e.Error Is Nothing) Then
            'FTP error
            ShowStatus(AppStrings.MsgFTP3 + e.Error.Message, -1)
        Else
            'Success
            Dim oServerManager As cFTPServerManager
            Dim oServer As cFTPServer

            oServerManager = New cFTPServerManager
            m_FTPServerIndex = 0
            m_FTPServerCount = oServerManager.ServerCount()
            If m_FTPServerCount > 0 Then
                Dim oFTPServers As cFTPServer()
                oFTPServers = oServerManager.GetServers()
                For Each oServer In oFTPServers
                    If oServer.SynchOnStartup Then
                        'Synch the server
                        m_FTPServer = oServer
                        oServer.ProcessFiles()
                    End If
                Next
            End If
            ' The success message is shown, then Sleep(2000) runs before ShowStatus is called with
            ' Nothing.
            ShowStatus(AppStrings.MsgFTP4, -1)
            Sleep(2000)
            ShowStatus(Nothing, -1)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Every server advances the index and reports progress, including
    ''' servers skipped because SynchOnStartup is off, so the bar still reaches the end.
    ''' </summary>
    Private Sub FTPCatchUp(ByVal oWorker As System.ComponentModel.BackgroundWorker)
        Dim oServerManager As cFTPServerManager
        Dim oServer As cFTPServer

        oServerManager = New cFTPServerManager
        m_FTPServerIndex = 0
        m_FTPServerCount = oServerManager.ServerCount()
        If m_FTPServerCount > 0 Then
            Dim oFTPServers As cFTPServer()
            oFTPServers = oServerManager.GetServers()
            For Each oServer In oFTPServers
                m_FTPServerIndex += 1
                ' Setting m_FTPServer before Synchronize makes that server's
                ' DownloadLoggerRequest, OpenSurvey and QueryFileExist events reach this form
                ' during synchronization.
                m_FTPServer = oServer
                ' Reports 0 within this server. ProgressChanged adds the servers finished before
                ' this one. Example: 3rd of 4 servers gives 100 * (2 / 4) = 50.
                oWorker.ReportProgress(0)
                If oServer.SynchOnStartup Then
                    'Synch the server
                    oServer.Synchronize(oWorker)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Can be raised from the worker thread during Synchronize. Me.Invoke runs DownloadLogger on
    ''' the form's thread and blocks until it returns, so the server waits for the download to
    ''' finish.
    ''' </summary>
    Private Sub m_FTPServer_DownloadLoggerRequest(ByVal oLogger As ILogger) Handles m_FTPServer.DownloadLoggerRequest
        Dim params(0) As Object

        params(0) = oLogger

        ' create the handler to execute on the Form's
        ' owning thread
        Dim d As New DownloadLoggerHandler(AddressOf DownloadLogger)

        ' make the MDI parent form invoke the delegate on
        ' the form's owning thread
        Me.Invoke(d, params)

    End Sub

    ''' <summary>
    ''' Same marshalling as the download request: OpenSurvey runs on the UI thread and the raising
    ''' thread waits for it.
    ''' </summary>
    Private Sub m_FTPServer_OpenSurvey(ByVal oSurvey As cSurveyDescription) Handles m_FTPServer.OpenSurvey
        Dim params(0) As Object

        params(0) = oSurvey

        ' create the handler to execute on the Form's
        ' owning thread
        Dim d As New OpenSurveyHandler(AddressOf OpenSurvey)

        ' make the MDI parent form invoke the delegate on
        ' the form's owning thread
        Me.Invoke(d, params)


    End Sub

    ''' <summary>
    ''' Answers the server through ByRef parameters. bExists stays False for a Nothing survey or a
    ''' Nothing LoggerSerial. Otherwise the folders are searched in the order GetSurveyFolders
    ''' returns them. The first stored description matching LoggerType, LoggerSerial and StartDate
    ''' replaces the caller's oSurvey. No Invoke is used, so this runs on the thread that raised the
    ''' event.
    ''' </summary>
    Private Sub m_FTPServer_QueryFileExist(ByRef oSurvey As cSurveyDescription, ByRef bExists As Boolean) Handles m_FTPServer.QueryFileExist
        Dim oSurveyFolders() As cSurveyManager.SurveyFolder
        Dim oSurveyManager As cSurveyManager
        Dim i As Integer
        Dim oSurveyDescriptions As cSurveyDescription()
        Dim x As Integer

        bExists = False

        If (oSurvey Is Nothing) = False Then
            If oSurvey.LoggerSerial Is Nothing = False Then
                oSurveyManager = New cSurveyManager
                oSurveyFolders = oSurveyManager.GetSurveyFolders
                For i = 0 To oSurveyFolders.Length - 1
                    'get the survey in this folder
                    oSurveyDescriptions = LoadSurveyDescriptions(oSurveyFolders(i).Path)
                    ' A folder whose descriptions load as Nothing is skipped, and the search moves
                    ' on to the next folder.
                    If (oSurveyDescriptions Is Nothing) = False Then
                        'Find match - Type, Serial, Date
                        For x = 0 To oSurveyDescriptions.Length - 1
                            If oSurveyDescriptions(x).LoggerType = oSurvey.LoggerType And oSurveyDescriptions(x).LoggerSerial = oSurvey.LoggerSerial And oSurveyDescriptions(x).StartDate = oSurvey.StartDate Then
                                bExists = True
                                'Found the survey - so assign it to the passed in survey
                                oSurvey = oSurveyDescriptions(x)
                                Exit Sub
                            End If
                        Next
                    End If
                Next
            End If
        End If

    End Sub

#Region "Bluetooth Discovery"
    Private Sub cmnuTreeBluetooth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuTreeBluetooth.Click
        DiscoverLoggers()
    End Sub
#End Region

#Region "Com Port"
    ''' <summary>
    ''' Before the scan, the menu is hidden and disabled and messages are pumped so it closes first.
    ''' The port number comes from the node text after its first three characters. Example: "COM12"
    ''' gives "12", Val gives 12, Format gives "12", so nCOM is 12. "COM" alone or "COMx" gives Val
    ''' 0, so nothing is saved or scanned.
    ''' </summary>
    Private Sub cmnuTreeCOM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuTreeCOM.Click
        Dim sCOM As String
        Dim nCOM As Integer

        cmnuTreeCOM.Visible = False  'Added this so that the context menu disappears before the doEvents hang the app
        cmnuTreeCOM.Enabled = False  'prevent scrolling on tree
        Application.DoEvents()
        CursorWait()

        sCOM = treeLoggers.SelectedNode.Text
        sCOM = sCOM.Substring(3)
        ' Format with "0" rounds a fractional value, so "3.7" becomes "4", and the IsNumeric test
        ' then passes.
        sCOM = Format(Val(sCOM), "0")
        If IsNumeric(sCOM) Then
            nCOM = Integer.Parse(sCOM)
        Else
            nCOM = 0
        End If

        If nCOM > 0 Then
            ' Saved only after a valid port number, so tmrStartUp_Tick later rescans the same
            ' node.
            My.Settings.Item("LastNodeScanned") = treeLoggers.SelectedNode.Text
            ScanCOM(nCOM)
        End If

        cmnuTreeCOM.Enabled = True  'prevent scroll
        CursorDefault()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Points the shared COM dialog at the port, puts it in search mode, shows it modally, then
    ''' routes on its DialogResult. Retry shows status, Yes downloads, OK sets up a survey, and any
    ''' other result does nothing. A failure is reported in a message box.
    ''' </summary>
    Private Sub ScanCOM(ByVal nCOM As Integer)
        Try
            mfrmCOMPort.COMPort = nCOM
            mfrmCOMPort.SetSearchMode()
            mfrmCOMPort.ShowDialog()
            Select Case mfrmCOMPort.DialogResult
                Case DialogResult.Retry  'Scan again for COM Port
                    ShowLoggerStatus()
                Case DialogResult.Yes  'View readings
                    DownloadLogger(Nothing)
                Case DialogResult.OK  'Setup survey
                    SetUpSurvey()
                Case Else
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppStrings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Reached after success or a caught error, so the dialog's scan timer is turned back on
        ' either way.
        mfrmCOMPort.tmrScan.Enabled = True
    End Sub

#End Region

#Region "Survey List"
    ''' <summary>
    ''' A failure shows the fixed Msg10 text, not the exception message. The delete handler below
    ''' works the same way with Msg11.
    ''' </summary>
    Private Sub cmnuListSurveysOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuListSurveysOpen.Click
        Try
            OpenSurvey(Nothing)
        Catch ex As Exception
            MessageBox.Show(AppStrings.Msg10, AppStrings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmnuListSurveysDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuListSurveysDelete.Click
        Try
            DeleteSurvey()
        Catch ex As Exception
            MessageBox.Show(AppStrings.Msg11, AppStrings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A right-click selects the item under the pointer so the context menu acts on it. A click on
    ''' empty space (NoMatches) leaves the selection as it was.
    ''' </summary>
    Private Sub lstSurveys_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstSurveys.MouseDown
        Dim oPoint As Point
        Dim nIndex As Integer

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            oPoint = New Point(e.X, e.Y)
            nIndex = lstSurveys.IndexFromPoint(oPoint)
            If nIndex <> ListBox.NoMatches Then
                lstSurveys.SelectedIndex = nIndex
            End If
        End If
    End Sub
#End Region

#Region "Help"
    Private Sub WebSiteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpWebSite.Click
        Try
            ' The string resource and 1 are passed to Process.Start. Any launch failure shows
            ' Msg13 instead.
            Process.Start(AppStrings.Msg12, 1)
        Catch ex As Exception
            MessageBox.Show(AppStrings.Msg13, AppStrings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

#Region "Printing"
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPrint.Click
        Me.PrintReport()
    End Sub

    ''' <summary>
    ''' Prints whatever the active MDI child focuses. The focused control's type is tested first
    ''' (DataGridView, FlexGrid, Chart). Only when it is none of these does the form type and
    ''' selected tab name decide what prints. With no active child, nothing happens.
    ''' </summary>
    Private Sub PrintSelectedControl(ByVal bShowPrintDialog As Boolean)
        Dim oForm As Form
        Dim oCtrl As Control

        oForm = Me.ActiveMdiChild
        If (oForm Is Nothing) = False Then
            oCtrl = Nothing
            oCtrl = oForm.ActiveControl
            ' TypeOf on a Nothing control is False, so a child with no ActiveControl drops through
            ' to the form-type branches.
            If TypeOf (oCtrl) Is DataGridView Then
                Dim o As DataGridView = CType(oCtrl, DataGridView)
                PrintDataGridView(o, mobjPrinterSettings, bShowPrintDialog, oForm.Text)
            ElseIf TypeOf (oCtrl) Is C1Flexgrid.C1FlexGrid Then
                Dim o As C1Flexgrid.C1FlexGrid = CType(oCtrl, C1Flexgrid.C1FlexGrid)
                If bShowPrintDialog = True Then
                    o.PrintGrid(oForm.Text, C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog)
                Else
                    ' A focused FlexGrid printed without the dialog uses FitToPageWidth, while the
                    ' Statistics tab branches below use None.
                    o.PrintGrid(oForm.Text, C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth)
                End If
            ElseIf TypeOf (oCtrl) Is Chart Then
                Dim oChart As Chart
                oChart = CType(oCtrl, Chart)
                oChart.Printing.Print(bShowPrintDialog)
            ElseIf TypeOf (oForm) Is frmSurveyView Then
                Dim oFormSV As frmSurveyView = CType(oForm, frmSurveyView)
                ' Tab names are compared as literal strings, so a tab with any other name prints
                ' nothing.
                If oFormSV.TabControl.SelectedTab.Name = "TabPageChart" Then
                    With oFormSV
                        .Chart1.Printing.Print(bShowPrintDialog)
                    End With
                ElseIf oFormSV.TabControl.SelectedTab.Name = "TabPageSummary" Then
                    With oFormSV
                        PrintDataGridView(.dgvSummary, mobjPrinterSettings, bShowPrintDialog, oForm.Text)
                    End With
                ElseIf oFormSV.TabControl.SelectedTab.Name = "TabPageData" Then
                    With oFormSV
                        PrintDataGridView(.dgvData, mobjPrinterSettings, bShowPrintDialog, oForm.Text)
                    End With
                ElseIf oFormSV.TabControl.SelectedTab.Name = "TabPageStatistics" Then
                    With oFormSV
                        If bShowPrintDialog = True Then
                            .C1FlexStatistics.PrintGrid(oForm.Text, C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog)
                        Else
                            .C1FlexStatistics.PrintGrid(oForm.Text, C1.Win.C1FlexGrid.PrintGridFlags.None)
                        End If
                    End With
                End If
            ElseIf TypeOf (oForm) Is frmProSurveyView Then
                Dim oFormSV As frmProSurveyView = CType(oForm, frmProSurveyView)
                If oFormSV.TabControl.SelectedTab.Name = "TabPageChart" Then
                    With oFormSV
                        .Chart1.Printing.Print(bShowPrintDialog)
                    End With
                ElseIf oFormSV.TabControl.SelectedTab.Name = "TabPageSummary" Then
                    With oFormSV
                        PrintDataGridView(.dgvSummary, mobjPrinterSettings, bShowPrintDialog, oForm.Text)
                    End With
                ElseIf oFormSV.TabControl.SelectedTab.Name = "TabPageData" Then
                    With oFormSV
                        PrintDataGridView(.dgvData, mobjPrinterSettings, bShowPrintDialog, oForm.Text)
                    End With
                ElseIf oFormSV.TabControl.SelectedTab.Name = "TabPageStatistics" Then
                    With oFormSV
                        If bShowPrintDialog = True Then
                            .C1FlexStatistics.PrintGrid(oForm.Text, C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog)
                        Else
                            .C1FlexStatistics.PrintGrid(oForm.Text, C1.Win.C1FlexGrid.PrintGridFlags.None)
                        End If
                    End With
                End If
            ElseIf TypeOf (oForm) Is frmPulseSurveyView Then
                Dim oFormSV As frmPulseSurveyView = CType(oForm, frmPulseSurveyView)
                If oFormSV.TabControl.SelectedTab.Name = "TabPageChart" Then
                    With oFormSV
                        .Chart1.Printing.Print(bShowPrintDialog)
                    End With
                ElseIf oFormSV.TabControl.SelectedTab.Name = "TabPageSummary" Then
                    With oFormSV
                        PrintDataGridView(.dgvSummary, mobjPrinterSettings, bShowPrintDialog, oForm.Text)
                    End With
                ElseIf oFormSV.TabControl.SelectedTab.Name = "TabPageData" Then
                    With oFormSV
                        PrintDataGridView(.dgvData, mobjPrinterSettings, bShowPrintDialog, oForm.Text)
                    End With
                ElseIf oFormSV.TabControl.SelectedTab.Name = "TabPageStatistics" Then
                    With oFormSV
                        If bShowPrintDialog = True Then
                            .C1FlexStatistics.PrintGrid(oForm.Text, C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog)
                        Else
                            .C1FlexStatistics.PrintGrid(oForm.Text, C1.Win.C1FlexGrid.PrintGridFlags.None)
                        End If
                    End With
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The whole form is disabled while the dialog is open. The statements after the Try re-enable
    ''' it and reset the cursor whether the dialog succeeds, is cancelled, or throws.
    ''' </summary>
    Private Sub mnuFilePageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFilePageSetup.Click
        Application.DoEvents()
        CursorWait()
        Me.Enabled = False

        'Page Setup dialog
        Try

            Dim oPageSetupDialog As PageSetupDialog
            oPageSetupDialog = New PageSetupDialog
            oPageSetupDialog.PageSettings = mobjPrintDocument.DefaultPageSettings
            ' All four margins are set to 59 before each display, so the dialog always opens with
            ' these values rather than the ones chosen last time.
            oPageSetupDialog.PageSettings.Margins.Bottom = 59
            oPageSetupDialog.PageSettings.Margins.Top = 59
            oPageSetupDialog.PageSettings.Margins.Left = 59
            oPageSetupDialog.PageSettings.Margins.Right = 59
            oPageSetupDialog.PrinterSettings = mobjPrinterSettings
            oPageSetupDialog.Document = mobjPrintDocument

            ' EnableMetric lets the dialog show and accept metric margin units.
            oPageSetupDialog.EnableMetric = True

            If oPageSetupDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                CursorWait()
                ' On OK the chosen page settings go to the print document, and the margins are
                ' copied into the printer settings' default page settings, so both objects hold
                ' the same margins.
                mobjPrintDocument.DefaultPageSettings = oPageSetupDialog.PageSettings
                mobjPrinterSettings = oPageSetupDialog.PrinterSettings
                mobjPrinterSettings.DefaultPageSettings.Margins.Top = oPageSetupDialog.PageSettings.Margins.Top
                mobjPrinterSettings.DefaultPageSettings.Margins.Bottom = oPageSetupDialog.PageSettings.Margins.Bottom
                mobjPrinterSettings.DefaultPageSettings.Margins.Right = oPageSetupDialog.PageSettings.Margins.Right
                mobjPrinterSettings.DefaultPageSettings.Margins.Left = oPageSetupDialog.PageSettings.Margins.Left
                CursorDefault()

            End If
        Catch ex As Exception
            ' Only InvalidPrinterException produces a message, built from three string resources.
            ' Any other exception is swallowed.
            If TypeOf (ex) Is Printing.InvalidPrinterException Then
                Dim s As String = AppStrings.Msg14
                s &= vbNewLine & AppStrings.Msg15
                s &= vbNewLine & AppStrings.Msg16
                MessageBox.Show(s, AppStrings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
        Me.Enabled = True
        CursorDefault()

    End Sub


    ''' <summary>
    ''' The menu item and the toolbar print button both go to PrintReport.
    ''' </summary>
    Private Sub mnuFilePrintReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFilePrintReport.Click
        Me.PrintReport()
    End Sub
#End Region

End Class
