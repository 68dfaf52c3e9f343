' Keeps the logger tree in step with hardware and settings, and drives the menu actions that feed
' surveys into the application. USB events add or remove logger nodes under the "PC" node's "USB"
' child, and removable drives become "MemoryStick" nodes with one child per root-level .SPD file.
' Each node is keyed by a serial number, drive-plus-label or full path. Its Tag holds the value
' later handlers read back, and its ImageKey tells the handlers which kind of node is selected.
' FTP server nodes are looked up by their text through cFTPServerManager, and SPD files from a
' stick or the file dialog go through ImportSPDFile into DownloadLogger. cCOMComparer orders
' "COMn" port names by their number.
Option Explicit On

Imports GarviFen
Imports MiviVo.LoggerInterface
Imports MiviVo.Utilities
Imports System.IO
Imports System.Drawing
Imports System.Globalization.CultureInfo
Imports System.ComponentModel
Imports MiviVo.DAL
Imports System.IO.Ports
Imports System.Windows.Forms

Partial Public Class frmMDIMain
    Inherits System.Windows.Forms.Form

#Region "Members"

#End Region

#Region "Delegates"

    ''' <summary>
    ''' Delegate signatures for callbacks on this form; AddTreeNodeHandler carries a key and a
    ''' display text, the same pair the tree's Nodes.Add calls in this file take.
    ''' </summary>
    Public Delegate Sub AddTreeNodeHandler(ByVal strKey As String, ByVal strName As String)
    Public Delegate Sub ClearTreeHandler()
    Public Delegate Sub DeviceLostHandler(ByVal strKey As String)
    Public Delegate Sub DoLoggerActionHandler()
    Public Delegate Sub DownloadLoggerHandler(ByVal oLogger As ILogger)
    Public Delegate Sub NetworkFoundHandler()
    Public Delegate Sub NetworkLostHandler()
    Public Delegate Sub OpenSurveyHandler(ByVal oSurveyDescription As cSurveyDescription)
    Public Delegate Sub TimerStartHandler()

#End Region

#Region "USB monitoring"

    'When a new logger is found add it to the list of Loggers found and let the use select what 
    'logger needs to be processed
    Private Sub mfrmUSB_LoggerFound(ByVal Logger As cLoggerDescription) Handles mfrmUSB.LoggerFound

        ' A logger whose type is 0 is turned away with a message before the tree is touched.
        If Logger.LoggerType = 0 Then
            MsgBox(AppStrings.Msg21, MsgBoxStyle.Information)
            Exit Sub
        End If

        ' The "PC" root and its "USB" child must already exist; the keyed indexer returns Nothing
        ' for a missing key, and the next member access would then throw.
        Dim nPC As TreeNode = treeLoggers.Nodes("PC")

        'Set the logger mode and add node
        If Logger.Description <> Nothing Then
            Dim nUSB As TreeNode = nPC.Nodes("USB")
            ' Nodes are keyed by serial number, so a repeated LoggerFound for a logger already
            ' listed adds nothing and shows no message.
            If Not nUSB.Nodes.ContainsKey(Logger.SerialNumber) Then
                If Logger.LoggerType = LoggerInterface.eModelType.SPCPro Then
                    ' An SPC Pro reporting serial "0" gets no node, but the selection and setting
                    ' steps below still run; the selection then becomes Nothing because no node
                    ' has that key.
                    If Logger.SerialNumber <> "0" Then
                        nUSB.Nodes.Add(Logger.SerialNumber, "SPC Pro " & Logger.SerialNumber, "SPCPro", "SPCPro")
                        nUSB.Nodes(Logger.SerialNumber).Tag = Logger.SerialNumber
                        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
                        MsgBox(AppStrings.Msg22, MsgBoxStyle.Information)
                    End If
                ElseIf Logger.LoggerType = LoggerInterface.eModelType.SPCMicro Then
                    ' The stored logger object is asked for its status; if RefreshStatus(1)
                    ' succeeds, its own LoggerName becomes the node text, otherwise the text falls
                    ' back to description plus serial, e.g. "Logger 1234".
                    Dim OldLogger As cLogger = CType(Me.mfrmUSB.GetLogger(eModelType.SPCMicro, Logger.SerialNumber), cLogger)
                    Dim Descr As String
                    If OldLogger.RefreshStatus(1) Then
                        Descr = OldLogger.LoggerName
                    Else
                        Descr = Logger.Description & " " & Logger.SerialNumber
                    End If
                    nUSB.Nodes.Add(Logger.SerialNumber, Descr, "Logger", "Logger")
                    nUSB.Nodes(Logger.SerialNumber).Tag = Logger.SerialNumber
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
                    MsgBox(AppStrings.Msg23, MsgBoxStyle.Information)
                ElseIf Logger.LoggerType = LoggerInterface.eModelType.SPPSeries Then
                    ' Same pattern as the SPC Micro branch, but the object is a cSPP, the status
                    ' call is RefreshStatus(2), and the node uses the "SPP" image.
                    Dim OldLogger As cSPP = CType(Me.mfrmUSB.GetLogger(eModelType.SPPSeries, Logger.SerialNumber), cSPP)
                    Dim Descr As String
                    If OldLogger.RefreshStatus(2) Then
                        Descr = OldLogger.LoggerName
                    Else
                        Descr = Logger.Description & " " & Logger.SerialNumber
                    End If
                    nUSB.Nodes.Add(Logger.SerialNumber, Descr, "SPP", "SPP")
                    nUSB.Nodes(Logger.SerialNumber).Tag = Logger.SerialNumber
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
                    MsgBox(AppStrings.Msg24, MsgBoxStyle.Information)
                ElseIf Logger.LoggerType = LoggerInterface.eModelType.SPCPulse Then
                    Dim OldLogger As cRENLABEX = CType(Me.mfrmUSB.GetLogger(eModelType.SPCPulse, Logger.SerialNumber), cRENLABEX)
                    Dim Descr As String
                    ' The pulse logger is a cRENLABEX and is queried with ReadStatus(10) rather
                    ' than RefreshStatus; its node shows the "RENLABEX" image.
                    If OldLogger.ReadStatus(10) Then
                        Descr = OldLogger.LoggerName
                    Else
                        Descr = Logger.Description & " " & Logger.SerialNumber
                    End If
                    nUSB.Nodes.Add(Logger.SerialNumber, Descr, "RENLABEX", "RENLABEX")
                    nUSB.Nodes(Logger.SerialNumber).Tag = Logger.SerialNumber
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
                    MsgBox(AppStrings.Msg31, MsgBoxStyle.Information)
                End If

                ' Selects the new node by serial key; for a type matched by no branch above, no
                ' such node exists and the selection is cleared.
                treeLoggers.SelectedNode = nUSB.Nodes(Logger.SerialNumber)

                ' Records USB as the last scanned source in the application settings and opens the
                ' USB branch so the new logger is visible.
                My.Settings.Item("LastNodeScanned") = "USB"
                If Not nUSB.IsExpanded Then nUSB.Expand()

            End If
        End If

    End Sub

    'Need to remove the logger from the list of loggers available to transfer from
    Private Sub mfrmUSB_LoggerLost(ByVal Logger As cLoggerDescription) Handles mfrmUSB.LoggerLost

        Dim nPC As TreeNode = treeLoggers.Nodes("PC")

        ' Comparing a String with Nothing in VB treats Nothing as empty, so both an empty and a
        ' missing serial or description skip removal.
        If Logger.SerialNumber <> Nothing _
           And Logger.Description <> Nothing _
        Then
            Dim nUSB As TreeNode = nPC.Nodes("USB")
            If nUSB.Nodes.ContainsKey(Logger.SerialNumber) Then
                ' Only a listed logger is removed and beeped for; an unknown serial is ignored
                ' silently.
                nUSB.Nodes.RemoveByKey(Logger.SerialNumber)
                Beep()
            End If
        End If

    End Sub

    Private Sub mfrmUSB_NoRemovableDrivesFound() Handles mfrmUSB.NoRemovableDrivesFound

        Dim nPC As TreeNode = treeLoggers.Nodes("PC")
        Dim nMemoryStick As TreeNode

        ' Walks backwards so that removing a node does not shift an unvisited node into the index
        ' just checked; only "MemoryStick" nodes directly under PC are removed.
        For i As Integer = nPC.Nodes.Count - 1 To 0 Step -1
            nMemoryStick = nPC.Nodes(i)
            If nMemoryStick.ImageKey = "MemoryStick" Then
                nPC.Nodes.Remove(nMemoryStick)
            End If
        Next

    End Sub

    Private Sub mfrmUSB_RemovableDriveFound(ByVal driveName As String, ByVal volumeLabel As String) Handles mfrmUSB.RemovableDriveFound

        Dim nPC As TreeNode = treeLoggers.Nodes("PC")

        ' A blank label shows as "Removable Disk". The key joins drive name and label, e.g. "E:\"
        ' and "Removable Disk" give "E:\Removable Disk". The Tag keeps only the drive name, which
        ' the later steps match against DriveInfo.Name.
        If volumeLabel = String.Empty Then volumeLabel = "Removable Disk"
        Dim sDriveLetterAndVolumeLabel As String = driveName & volumeLabel
        If Not nPC.Nodes.ContainsKey(sDriveLetterAndVolumeLabel) Then
            nPC.Nodes.Add(sDriveLetterAndVolumeLabel, volumeLabel, "MemoryStick", "MemoryStick")
            nPC.Nodes(sDriveLetterAndVolumeLabel).Tag = driveName
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
        End If

        'Remove deleted items
        Dim nMemoryStick As TreeNode
        ' Prunes stick nodes whose Tag no longer matches a ready removable drive, again walking
        ' backwards so that removals do not skip nodes.
        For i As Integer = nPC.Nodes.Count - 1 To 0 Step -1
            nMemoryStick = nPC.Nodes(i)
            If nMemoryStick.ImageKey = "MemoryStick" Then

                Dim bFound As Boolean = False
                For Each d As System.IO.DriveInfo In My.Computer.FileSystem.Drives
                    If d.DriveType = DriveType.Removable AndAlso d.IsReady AndAlso d.Name = nMemoryStick.Tag Then
                        bFound = True
                        Exit For
                    End If
                Next

                If Not bFound Then
                    nPC.Nodes.Remove(nMemoryStick)
                End If
            End If
        Next

        'Add surveys
        For Each nMemoryStick In nPC.Nodes
            ' For each stick that survived pruning, the survey children are brought in line with
            ' the .SPD files now in the drive's root folder.
            If nMemoryStick.ImageKey = "MemoryStick" Then
                Dim stick As DriveInfo = New DriveInfo(CType(nMemoryStick.Tag, String))
                ' Only files in the stick's root folder are scanned. The extension test ignores
                ' case, so ".SPD" is listed however its letters are written.
                For Each oFile As System.IO.FileInfo In stick.RootDirectory.GetFiles()
                    If String.Equals(oFile.Extension, ".SPD", StringComparison.OrdinalIgnoreCase) Then
                        Dim sFileName As String = oFile.FullName
                        ' Survey children are keyed by full path, so a rescan adds only files not
                        ' yet listed, and the stick is expanded only when something new appears.
                        If Not nMemoryStick.Nodes.ContainsKey(sFileName) Then
                            nMemoryStick.Nodes.Add(sFileName, "Survey: " & oFile.Name, "Survey", "Survey")
                            nMemoryStick.Nodes(sFileName).Tag = sFileName
                            nMemoryStick.Expand()
                        End If
                    End If
                Next
                ' Removes survey nodes whose file has vanished from the stick since the last scan,
                ' iterating backwards for the same index-shift reason.
                For j As Integer = nMemoryStick.Nodes.Count - 1 To 0 Step -1
                    Dim nItem As TreeNode = nMemoryStick.Nodes(j)
                    If Not File.Exists(CType(nItem.Tag, String)) Then
                        nItem.Remove()
                    End If
                Next
            End If

        Next

    End Sub

#End Region

#Region "FTP Servers"

    Private Sub cmnuFTPNewServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuFTPNewServer.Click

        ' The dialog's default instance is shown modally, and its text boxes are read before Close
        ' at the end so the entered values are still available.
        frmFTPServer.ShowDialog(Me)
        If frmFTPServer.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim o As New cFTPServer(frmFTPServer.txtDescription.Text)
            With frmFTPServer
                o.URL = .txtURL.Text
                o.UserName = .txtUserName.Text
                o.Password = .txtPassword.Text
                o.Directory = .txtHiddenDirectory.Text
                o.SynchOnStartup = .chkStartup.Checked
                o.FileCleanupOn = .chkDelete.Checked
                ' The retention days must be a whole number: non-numeric text makes Long.Parse
                ' throw, and a value outside the Integer range makes CInt throw, e.g. "30" becomes
                ' 30.
                o.FileRetentionDays = CInt(Long.Parse(.txtNumDays.Text))
            End With
            Dim mgr As New cFTPServerManager
            ' AddServer reports -1 when it does not add the server; only a non-negative index gets
            ' a tree node.
            Dim index As Integer = mgr.AddServer(o)
            If index > -1 Then
                AddFTPServerNode(o.ServerName, index)
            End If
        End If
        frmFTPServer.Close()

    End Sub

    Private Sub cmnuFTPServerDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuFTPServerDownload.Click

        ' Only one FTP transfer at a time: while WorkerFTP is busy the user is told to wait and
        ' nothing starts.
        If Me.WorkerFTP.IsBusy Then
            MsgBox(AppStrings.MsgFTP5 & vbCrLf & vbCrLf & AppStrings.MsgFTP6, MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Servers are found by node text, which is the ServerName given at creation and updated on
        ' edit, so text and stored name must stay equal.
        Dim nFTPServer As TreeNode = Me.treeLoggers.SelectedNode
        If nFTPServer IsNot Nothing AndAlso nFTPServer.ImageKey = "FTPServer" Then
            Dim sServerDescription As String = nFTPServer.Text
            Dim sManager As cFTPServerManager = New cFTPServerManager()
            Dim ftpServer As cFTPServer = sManager.GetServer(sServerDescription)
            Me.m_FTPServer = ftpServer
            ' The status line shows a message only while SetServer runs on the UI thread, then
            ' clears before the window appears.
            ShowStatus(AppStrings.MsgFTP7, -1)
            Dim frmFTPDownload As frmFTPDownload = New frmFTPDownload
            frmFTPDownload.SetServer(ftpServer)
            ShowStatus("", -1)
            ' Opens as a non-modal MDI child pinned to the top-left of the client area.
            frmFTPDownload.StartPosition = System.Windows.Forms.FormStartPosition.Manual
            frmFTPDownload.Left = 0
            frmFTPDownload.Top = 0
            frmFTPDownload.MdiParent = Me
            frmFTPDownload.Show()

            Exit Sub
        End If

    End Sub

    Private Sub cmnuFTPServerEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuFTPServerEdit.Click

        Dim nFTPServer As TreeNode = Me.treeLoggers.SelectedNode
        If nFTPServer IsNot Nothing AndAlso nFTPServer.ImageKey = "FTPServer" Then
            Dim sServerDescription As String = nFTPServer.Text
            Dim sManager As cFTPServerManager = New cFTPServerManager()
            Dim ftpServer As cFTPServer = sManager.GetServer(sServerDescription)
            Dim frmEditServer As frmFTPServer = New frmFTPServer()
            ' Edits a private form instance that is filled from the stored server; the old name
            ' stays the lookup key, so a renamed server is found by its previous name.
            frmEditServer.SetServer(ftpServer)
            frmEditServer.ShowDialog(Me)
            If frmEditServer.DialogResult = Windows.Forms.DialogResult.OK Then
                ftpServer = frmEditServer.GetServer()
                ' The node text changes only when UpdateServer reports success, keeping the tree
                ' and stored list in step.
                If sManager.UpdateServer(sServerDescription, ftpServer) Then
                    nFTPServer.Text = ftpServer.ServerName
                End If
            End If
            frmEditServer.Close()
            ' This form was created here, so it is disposed after closing, unlike the shared
            ' default instance used for new servers.
            frmEditServer.Dispose()

            Exit Sub
        End If

    End Sub

    Private Sub cmnuFTPServerDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuFTPServerDelete.Click

        Dim nFTPServer As TreeNode = Me.treeLoggers.SelectedNode
        If nFTPServer IsNot Nothing AndAlso nFTPServer.ImageKey = "FTPServer" Then
            Dim sServerDescription As String = nFTPServer.Text
            Dim lResult As MsgBoxResult
            ' Deletion needs explicit confirmation; only OK removes both the stored server and its
            ' node.
            lResult = MsgBox(AppStrings.MsgFTP8 & sServerDescription & AppStrings.MsgFTP9 & vbCrLf & AppStrings.MsgFTP10, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
            If lResult = MsgBoxResult.Ok Then
                Dim sManager As cFTPServerManager = New cFTPServerManager()
                sManager.DeleteServer(sServerDescription)
                nFTPServer.Remove()
            End If
            Exit Sub
        End If

    End Sub

#End Region

    Private Sub mnuHelpSysInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpSysInfo.Click, tsbHelp.Click

        ' Disposing the default instance after the dialog makes the next access build a fresh
        ' form.
        frmSysInfo.ShowDialog(Me)
        frmSysInfo.Dispose()

    End Sub

#Region "Survey Folders"

    Private Sub Splitter1_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles Splitter1.SplitterMoved
        ' Repaints the survey folder combo after the splitter changes the panel size.
        Me.cboSurveyFolders.Refresh()
    End Sub

    Private Sub cboSurveyFolders_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboSurveyFolders.SelectedIndexChanged
        LoadSurveyList()
    End Sub

    ''' <summary>
    ''' Rebuilds lstSurveys from the folder picked in the combo. A Nothing result leaves the list
    ''' empty. Sorting uses each cSurveyDescription's text, and the first entry is selected whenever
    ''' any exist.
    ''' </summary>
    Private Sub LoadSurveyList()
        Dim sFolder As String = GetCurrentSurveyFolderPath()
        Dim list() As cSurveyDescription = LoadSurveyDescriptions(sFolder)
        Me.lstSurveys.Items.Clear()
        Me.lstSurveys.Sorted = True
        If Not list Is Nothing Then
            Dim i As Integer
            For i = 0 To list.Length - 1
                Me.lstSurveys.Items.Add(list(i))
            Next
        End If
        If lstSurveys.Items.Count > 0 Then
            lstSurveys.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnSurveyFolders_Click(sender As System.Object, e As System.EventArgs) Handles btnSurveyFolders.Click
        ' The current folder is remembered before the combo is rebuilt so the same folder can be
        ' reselected by value afterwards.
        Dim sCurrentFolder As String = Me.cboSurveyFolders.SelectedItem
        Dim mgr As cSurveyManager = New cSurveyManager()
        frmSurveyFolders.SetSurveyFolders(mgr.GetSurveyFolders())
        Dim res As DialogResult = frmSurveyFolders.ShowDialog(Me)
        If res = Windows.Forms.DialogResult.OK Then
            mgr.SetSurveyFolders(frmSurveyFolders.GetSurveyFolders())
            mgr.Save()
            Me.lstSurveys.Items.Clear()
            ' Assigning SelectedIndex below fires cboSurveyFolders_SelectedIndexChanged, which
            ' reloads the cleared survey list; if the combo ends up empty, the list stays cleared.
            mgr.PopulateFoldersCombo(Me.cboSurveyFolders)
            Dim i As Integer
            For i = 0 To Me.cboSurveyFolders.Items.Count - 1
                If Me.cboSurveyFolders.Items(i) = sCurrentFolder Then
                    Me.cboSurveyFolders.SelectedIndex = i
                    Exit For
                End If
            Next
            ' If the previous folder is gone, the first folder is selected instead.
            If Me.cboSurveyFolders.SelectedIndex = -1 And Me.cboSurveyFolders.Items.Count > 0 Then
                Me.cboSurveyFolders.SelectedIndex = 0
            End If
        End If
        frmSurveyFolders.Dispose()
    End Sub

#End Region

#Region "RENLABEX Status"

    Private Sub mnuToolsRENLABEXStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsRENLABEXStatus.Click

        Dim frm As frmRENLABEXStatus = New frmRENLABEXStatus()
        frm.ShowDialog(Me)
        frm.Dispose()

    End Sub

#End Region

#Region "FTP Synchronization"

    Private Sub cmnuFTPServerSynch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuFTPServerSynch.Click

        ' Synchronisation runs synchronously on the UI thread under a wait cursor; the busy check
        ' keeps it from overlapping a background FTP job.
        If Me.WorkerFTP.IsBusy Then
            MsgBox(AppStrings.MsgFTP5 & vbCrLf & vbCrLf & AppStrings.MsgFTP6, MsgBoxStyle.Information)
            Exit Sub
        End If

        CursorWait()
        Dim nFTPServer As TreeNode = Me.treeLoggers.SelectedNode
        If nFTPServer IsNot Nothing AndAlso nFTPServer.ImageKey = "FTPServer" Then
            Dim sServerDescription As String = nFTPServer.Text
            Dim sManager As cFTPServerManager = New cFTPServerManager()
            Dim ftpServer As cFTPServer = sManager.GetServer(sServerDescription)
            Try
                ShowStatus(AppStrings.MsgFTP11 & sServerDescription, -1)
                Me.m_FTPServer = ftpServer
                Me.m_FTPServer.Synchronize(Nothing)
                ShowStatus("", -1)
            Catch ex As Exception
                ShowStatus(AppStrings.MsgFTP12 & sServerDescription, -1)
            End Try
        End If
        CursorDefault()

    End Sub

#End Region

#Region "Manuals"

    Private Sub DownloadManual(ByVal sFileName As String)

        ' The file name chosen by the menu handlers below is appended to a fixed base address.
        Dim sManualURL As String = "https://downloads.example/downloads/" & sFileName
        Dim sProgramDataFolder As String = My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData   '"C:\ProgramData"
        Dim sLocalFilePath As String = sProgramDataFolder & "\" & sFileName
        ' The temp file sits in the same folder with a "Temp" prefix, e.g.
        ' "Tempspc-pro-manual.pdf", so the rename below only needs the bare file name.
        Dim sTempLocalFilePath As String = sProgramDataFolder & "\Temp" & sFileName
        Dim sDownloadedFilePath As String = String.Empty
        Dim bOk As Boolean = True
        Dim strMessage As String = String.Empty

        'Make sure the temp file doesn't exist, sometimes get an exception thrown
        Try
            Me.Cursor = Cursors.WaitCursor
            ' A temp file left by an earlier attempt is deleted first; if that fails, no download
            ' is tried, but the open step still runs.
            If My.Computer.FileSystem.FileExists(sTempLocalFilePath) Then
                My.Computer.FileSystem.DeleteFile(sTempLocalFilePath)
            End If
        Catch ex As Exception
            bOk = False
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        'Download
        If bOk Then
            Me.Cursor = Cursors.WaitCursor
            Try
                ' The download writes to the temp path, so a failed transfer never replaces a
                ' manual fetched earlier.
                My.Computer.Network.DownloadFile(sManualURL, sTempLocalFilePath)
                sDownloadedFilePath = sTempLocalFilePath
            Catch ex As Exception
                bOk = False
                Me.Cursor = Cursors.Default
                strMessage = AppStrings.Msg33

                MsgBox(strMessage, MsgBoxStyle.Exclamation)
            End Try
        End If

        'rename the file to the actual name, overriding existing file if necessary
        If bOk Then
            Me.Cursor = Cursors.WaitCursor
            Try
                ' Replaces the old manual by deleting it and renaming the temp file in place;
                ' errors here are swallowed, so the open step still runs.
                If My.Computer.FileSystem.FileExists(sLocalFilePath) Then
                    My.Computer.FileSystem.DeleteFile(sLocalFilePath)
                End If
                My.Computer.FileSystem.RenameFile(sTempLocalFilePath, sFileName)
            Catch ex As Exception

            End Try
        End If

        'Open
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Opens whatever copy exists at the final path with its associated program; after a
            ' failed download, an older copy is opened if one exists.
            If My.Computer.FileSystem.FileExists(sLocalFilePath) Then
                Process.Start(sLocalFilePath)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub mnuHelpManualsMini_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpManualsMini.Click

        Dim sFileName As String = "spc-mini-manual.pdf"
        DownloadManual(sFileName)

    End Sub

    Private Sub mnuHelpManualsPro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpManualsPro.Click

        Dim sFileName As String = "spc-pro-manual.pdf"
        DownloadManual(sFileName)

    End Sub

    Private Sub mnuHelpManualsPulse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpManualsPulse.Click

        Dim sFileName As String = "spc-pulse-user-manual.pdf"
        DownloadManual(sFileName)

    End Sub

    Private Sub mnuHelpManualsRENLABEX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpManualsRENLABEX.Click

        Dim sFileName As String = "renlabex-user-manual.pdf"
        DownloadManual(sFileName)

    End Sub

#End Region

#Region "Survey from memory stick"

    Private Sub cmnuSurvey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuSurvey.Click

        ' Survey nodes carry their full file path in Tag; if the file was removed from the stick
        ' since the scan, nothing happens.
        Dim filePath As String = CType(Me.treeLoggers.SelectedNode.Tag, String)
        If File.Exists(filePath) Then

            ImportSPDFile(filePath)

        End If

    End Sub

#End Region

#Region "SPD FileImport"

    Private Sub ImportSPDFile(ByVal filePath As String)

        ' RefreshStatusFromFile must succeed before the file path and FTPSite download mode are
        ' set and the object goes to DownloadLogger.
        Dim mgr As cSPMax2 = New cSPMax2("", "")
        If mgr.RefreshStatusFromFile(filePath) Then

            mgr.DownloadFile = filePath
            mgr.DownloadMode = MiviVo.LoggerDownloadMode.FTPSite
            DownloadLogger(mgr)
        End If

    End Sub

    Private Sub mnuHelpInstallDrivers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpInstallDrivers.Click

        ' Looks for installer files matching "CDM*.exe" in a Drivers folder beside the executable.
        Dim d As String = My.Application.Info.DirectoryPath
        d &= "\Drivers"
        Dim dirInfo As DirectoryInfo = New DirectoryInfo(d)
        If dirInfo.Exists Then
            Dim files() As FileInfo = dirInfo.GetFiles("CDM*.exe")
            If files.Length = 0 Then
                MsgBox("Drivers not found.", MsgBoxStyle.Exclamation)
            Else
                Dim f As FileInfo = Nothing
                ' Keeps the file with the latest LastWriteTime; with a tie, the first one listed
                ' stays because the test is strictly greater.
                For Each i As FileInfo In files
                    If f Is Nothing Then
                        f = i
                    Else
                        If i.LastWriteTime > f.LastWriteTime Then
                            f = i
                        End If
                    End If
                Next
                If f IsNot Nothing Then
                    ' Shell starts the installer and returns at once, without waiting for it to
                    ' finish.
                    Shell(f.FullName, AppWinStyle.NormalFocus)
                End If
            End If
        Else
            MsgBox("Drivers not found.", MsgBoxStyle.Exclamation)
        End If

    End Sub

    Private Sub mnuFileImport_Click(sender As Object, e As System.EventArgs) Handles mnuFileImport.Click

        ' Opens in My Documents filtered to .spd files; unlike the stick menu, import errors here
        ' are caught and shown in a message box.
        Dim fileOpenDialog As OpenFileDialog = New OpenFileDialog

        With fileOpenDialog
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            .Filter = "Logger Files (*.spd)|*.spd"
            If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Dim filePath As String = .FileName
                If filePath <> String.Empty Then
                    If My.Computer.FileSystem.FileExists(filePath) Then
                        Try
                            ImportSPDFile(filePath)
                        Catch ex As Exception
                            MsgBox("An error has occurred: " & ex.Message)
                        End Try
                    End If
                End If
            End If
        End With

    End Sub

#End Region

End Class

''' <summary>
''' Orders port names such as "COM3" and "COM10" by their number, not by their text.
''' </summary>
Public Class cCOMComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim sX As String = x.ToString
        Dim sY As String = y.ToString
        ' Both names must start with "COM", ignoring case; Val reads the leading number after the
        ' prefix, e.g. "COM3 (USB)" gives 3 and "COM10" gives 10, so the result is -1.
        If sX.ToUpper.StartsWith("COM") And sY.ToUpper.StartsWith("COM") Then
            sX = sX.Substring(3)
            sY = sY.Substring(3)
            ' Format rounds Val's result to a whole number string, so a bare "COM" becomes "0";
            ' numbers beyond the Integer range make Integer.Parse throw.
            sX = Format(Val(sX), "0")
            sY = Format(Val(sY), "0")
            If Integer.Parse(sX) < Integer.Parse(sY) Then Return -1
            If Integer.Parse(sX) > Integer.Parse(sY) Then Return 1
            Return 0
        Else
            ' If either name lacks the prefix, the pair counts as equal, and their relative order
            ' is left to the sort that uses this comparer.
            Return 0
        End If
    End Function
End Class
