' Wires the main window's toolbar buttons and menus to actions, most of which hand off to routines
' of this form such as OpenSurvey, SetView or DownloadLogger. The Copy, Excel and Word buttons
' share CopyActiveControl, and the two exports run only when that copy succeeds. The Outlook
' button reads the active survey view, saves its chart to a temp image, and builds an HTML mail
' with the chart inline and the survey's xml and csv files attached. Closing the window saves
' options and layout before the connection forms are shut down.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports System.IO

Partial Public Class frmMDIMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets Handles clauses on this class subscribe to the server's events, and
    ''' assigning a new instance moves those subscriptions to it.
    ''' </summary>
    Private WithEvents m_FTPServer As cFTPServer

#Region "event handlers"

    Private Sub CopyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCopy.Click
        Copy()
    End Sub

    ''' <summary>
    ''' The Boolean result of CopyActiveControl is discarded here, unlike in the Excel and Word
    ''' handlers, which depend on it.
    ''' </summary>
    Private Sub Copy()
        CopyActiveControl()
    End Sub


    Private Sub ExcelToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbExcel.Click
        ' When CopyActiveControl returns False, no workbook is created, so an empty spreadsheet is
        ' never opened.
        If CopyActiveControl() Then
            CursorWait()
            Dim mobjExcel As New cExcelDriver
            mobjExcel.LeaveOpen = True
            mobjExcel.NewWorkbook()
            ' Paste inserts whatever CopyActiveControl put on the clipboard, and the window is
            ' made visible only after the content is in place.
            mobjExcel.Paste()
            mobjExcel.SetVisible(True)
            CursorDefault()
        End If
    End Sub

    Private Sub WordToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbWord.Click
        ' This uses the same gate as the Excel export: the document is created only after a
        ' successful copy.
        If CopyActiveControl() Then
            CursorWait()
            Dim mobjWord As New cWordDriver()
            mobjWord.NewDocument()
            mobjWord.Paste()
            mobjWord.SetVisible(True)
            CursorDefault()
        End If
    End Sub

    Private Sub EMailToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEMail.Click

    End Sub

    Private Sub OutlookToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOutlook.Click

        Dim bSaveChartImage As Boolean
        Dim bSendReport As Boolean = True

        ' Both flags are True before any check, so the mail block below runs whenever Outlook is
        ' installed and a child window is active.
        bSaveChartImage = True

        ' When IsOutlookInstalled returns False, the only visible effect is the cursor reset at
        ' the end of the handler.
        If IsOutlookInstalled() Then

            CursorWait()
            ' CursorWait and UseWaitCursor are both undone after the outer If, so every path that
            ' completes leaves the normal cursor.
            UseWaitCursor = True

            Dim mfrmv As Form
            Dim mfrms As frmSurveyView
            Dim mfrmp As frmProSurveyView
            Dim mfrmps As frmPulseSurveyView
            Dim msSurveyFullPathXml As String = String.Empty
            Dim msSurveyFullPathCsv As String = String.Empty
            Dim msSurveyName As String = String.Empty
            Dim mstrChartImageFilePath As String = String.Empty

            ' Only the three survey view types supply paths. Any other active child leaves the
            ' paths and name empty, which later skips the attachments and puts an empty name in
            ' the body.
            mfrmv = ActiveMdiChild
            If mfrmv IsNot Nothing Then
                If TypeOf mfrmv Is frmSurveyView Then
                    mfrms = mfrmv
                    With mfrms.GetSurvey()
                        ' FilePath is concatenated directly, so it must already end with a
                        ' separator. For example, FilePath C:\Surveys\ and FileName site1 give
                        ' C:\Surveys\site1.xml.
                        msSurveyFullPathXml = .FilePath & .FileName & ".xml"
                        msSurveyFullPathCsv = .FilePath & .FileName & ".csv"
                        msSurveyName = .SurveyName
                        ' The chart is written to a fixed name in the user's temp folder,
                        ' overwriting any earlier export.
                        mstrChartImageFilePath = My.Computer.FileSystem.SpecialDirectories.Temp & "\Chart.jpg"
                        ' A failed save clears the path, and that empty path is how the mail code
                        ' later knows not to embed an image.
                        If Not mfrms.SaveChartImageFile(mstrChartImageFilePath) Then
                            mstrChartImageFilePath = String.Empty
                        End If
                    End With
                ElseIf TypeOf mfrmv Is frmProSurveyView Then
                    ' The steps are the same as for the basic survey view; the three branches
                    ' differ only in the form type that is cast.
                    mfrmp = mfrmv
                    With mfrmp.GetSurvey()
                        msSurveyFullPathXml = .FilePath & .FileName & ".xml"
                        msSurveyFullPathCsv = .FilePath & .FileName & ".csv"
                        msSurveyName = .SurveyName
                        mstrChartImageFilePath = My.Computer.FileSystem.SpecialDirectories.Temp & "\Chart.jpg"
                        If Not mfrmp.SaveChartImageFile(mstrChartImageFilePath) Then
                            mstrChartImageFilePath = String.Empty
                        End If
                    End With
                ElseIf TypeOf mfrmv Is frmPulseSurveyView Then
                    mfrmps = mfrmv
                    With mfrmps.GetSurvey()
                        msSurveyFullPathXml = .FilePath & .FileName & ".xml"
                        msSurveyFullPathCsv = .FilePath & .FileName & ".csv"
                        msSurveyName = .SurveyName
                        mstrChartImageFilePath = My.Computer.FileSystem.SpecialDirectories.Temp & "\Chart.jpg"
                        If Not mfrmps.SaveChartImageFile(mstrChartImageFilePath) Then
                            mstrChartImageFilePath = String.Empty
                        End If
                    End With
                End If
                If bSaveChartImage Or bSendReport Then

                    ' Early-binding variables
                    Dim objOutlook As Microsoft.Office.Interop.Outlook._Application = Nothing
                    Dim objNS As Microsoft.Office.Interop.Outlook.NameSpace = Nothing
                    Dim objOMail As Microsoft.Office.Interop.Outlook._MailItem = Nothing
                    Dim bOK As Boolean = True

                    ' Create an instance of Outlook
                    Try
                        ' Each later stage runs only while bOK stays True, so the first failure
                        ' shows one message and skips the remaining Outlook steps.
                        objOutlook = New Microsoft.Office.Interop.Outlook.[ApplicationClass]()
                    Catch ex As System.Exception
                        bOK = False
                        MsgBox(AppStrings.Msg25 & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                    End Try

                    ' Get the MAPI namespace
                    If bOK Then
                        Try
                            objNS = objOutlook.GetNamespace("MAPI")
                        Catch ex As System.Exception
                            bOK = False
                            MsgBox(AppStrings.Msg26 & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                        End Try
                    End If

                    ' Log on by using a dialog box to choose the profile.
                    If bOK Then
                        Try
                            ' The third argument, True, lets Outlook show a dialog to pick the
                            ' profile, and the fourth requests a new session.
                            objNS.Logon(Nothing, Nothing, True, True)
                        Catch ex As System.Exception
                            bOK = False
                            MsgBox(AppStrings.Msg27 & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                        End Try
                    End If

                    If bOK Then
                        Dim strFromAddress As String
                        Dim strProfileName As String
                        Dim strSubject As String
                        Dim strBodyText As String
                        Try
                            ' These reads need the logged-on session. An exception anywhere up to
                            ' the closing tags skips the file attachments, but the display step
                            ' below is still attempted.
                            strProfileName = objOutlook.DefaultProfileName
                            strFromAddress = objOutlook.Session.CurrentUser.Address()
                            strSubject = AppStrings.EmailSubject
                            ' The html and paragraph elements opened here stay open until the
                            ' final append, so every piece added in between sits inside the same
                            ' styled paragraph.
                            strBodyText = "<html><p style=""font-family: Arial, Helvetica, sans-serif; font-size: 12px"">"
                            strBodyText = strBodyText & AppStrings.EmailSubject & ": '" & msSurveyName & "'<br/><br/>"
                            objOMail = objOutlook.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
                            objOMail.Subject = strSubject
                            objOMail.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatHTML
                            objOMail.HTMLBody = strBodyText
                            If bSaveChartImage Then
                                If Not mstrChartImageFilePath = String.Empty Then
                                    If My.Computer.FileSystem.FileExists(mstrChartImageFilePath) Then
                                        ' Add the jpg as an inline attachment.
                                        Dim intPosition As Integer = objOMail.Body.Length + 1
                                        ' The value 1 corresponds to olByValue, so a copy of the
                                        ' file is embedded rather than a link to it.
                                        Dim intAttachType As Integer = 1 ' cOutlookAttachType.olByValue
                                        Dim objOMAttachs As Microsoft.Office.Interop.Outlook.Attachment
                                        ' The position is one past the end of the plain-text body;
                                        ' for a 40-character body it is 41. The img tag then
                                        ' refers to the attachment by its file name as content id,
                                        ' which lets the chart show inline.
                                        objOMAttachs = objOMail.Attachments.Add(mstrChartImageFilePath, intAttachType, intPosition, String.Empty)
                                        ' Simple HTML with just a JPG.
                                        objOMail.HTMLBody = objOMail.HTMLBody & "<img src=cid:" & objOMAttachs.FileName & ">"
                                    End If
                                End If
                            End If
                            ' These three appends run on every successful build, with or without
                            ' the chart, and they close the paragraph and html opened above.
                            objOMail.HTMLBody = objOMail.HTMLBody & "<br/>"
                            objOMail.HTMLBody = objOMail.HTMLBody & AppStrings.EmailBodyText1 & " <a href=""http://www.vendor.example"">www.vendor.example</a> " & AppStrings.EmailBodyText2
                            objOMail.HTMLBody = objOMail.HTMLBody & "</p></html>"
                        Catch ex As System.Exception
                            bOK = False
                            MsgBox(AppStrings.Msg28 & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                        End Try
                        If bSendReport And bOK Then
                            ' Both paths must be non-empty and both files must exist. If either is
                            ' missing, neither file is attached, so the recipient never gets one
                            ' without the other.
                            If Not msSurveyFullPathXml = String.Empty And Not msSurveyFullPathCsv = String.Empty Then
                                If My.Computer.FileSystem.FileExists(msSurveyFullPathXml) And My.Computer.FileSystem.FileExists(msSurveyFullPathCsv) Then
                                    ' Add the xml & csv files as an attachment.
                                    Try
                                        Dim strFileName As String
                                        Dim strDisplayName As String = String.Empty
                                        Dim intPosition As Integer
                                        Dim intAttachType As Integer
                                        Dim objOMAttachs As Microsoft.Office.Interop.Outlook.Attachment

                                        ' Add the xml file.
                                        strFileName = msSurveyFullPathXml
                                        ' The xml file is added first and then the csv, each
                                        ' positioned after the current body text and each with an
                                        ' empty display name.
                                        intPosition = objOMail.Body.Length + 1
                                        intAttachType = 1 ' cOutlookAttachType.olByValue
                                        objOMAttachs = objOMail.Attachments.Add(strFileName, intAttachType, intPosition, strDisplayName)
                                        ' Add the csv file.
                                        strFileName = msSurveyFullPathCsv
                                        intPosition = objOMail.Body.Length + 1
                                        intAttachType = 1 ' cOutlookAttachType.olByValue
                                        objOMAttachs = objOMail.Attachments.Add(strFileName, intAttachType, intPosition, strDisplayName)
                                    Catch ex As System.Exception
                                        bOK = False
                                        MsgBox(AppStrings.Msg29 & vbCrLf & ex.Message, MsgBoxStyle.Critical)
                                    End Try
                                End If
                            End If
                        End If
                        ' Display new message window.
                        Try
                            ' Display(True) opens the message modally, so the handler waits until
                            ' the user sends or closes it. Any exception here is ignored,
                            ' including one from a mail that was never created.
                            objOMail.Display(True)
                        Catch ex As System.Exception
                        End Try
                        ' Release the Outlook object.
                        While (System.Runtime.InteropServices.Marshal.IsComObject(objOMail) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject(objOMail) > 0)
                            ' Release the object variable.
                            objOMail = Nothing
                        End While
                    End If
                    ' Release the namespace object variable.
                    objNS = Nothing
                    ' Release the Application object variable.
                    objOutlook = Nothing
                    ' Let the system know to recover the resources
                    Call System.GC.Collect()
                    ' Forcing a collection and waiting for finalizers lets the runtime wrappers
                    ' for the application and namespace, whose variables were just cleared,
                    ' release their COM references now.
                    Call System.GC.WaitForPendingFinalizers()
                End If
            End If

        End If
        ' This is reached on every path that completes, including when Outlook is missing or no
        ' child window is active.
        UseWaitCursor = False
        CursorDefault()

    End Sub

#End Region

#Region "file menu"

    ''' <summary>
    ''' Item availability is recomputed each time the File menu is clicked, from the current list
    ''' selection and the active child window.
    ''' </summary>
    Public Sub mnuFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFile.Click

        Dim bMDIChild As Boolean

        'enable open if any item selected in list
        mnuFileOpen.Enabled = (lstSurveys.SelectedIndex > -1)
        'enable delete if any item selected in list
        mnuFileDelete.Enabled = (lstSurveys.SelectedIndex > -1)

        'enable save etc if form loaded
        bMDIChild = Not (ActiveMdiChild Is Nothing)

        'don't allow save if already in save process
        mnuFileSave.Enabled = (bMDIChild And Not mbInSaveFlag)
        ' Save As, Print, Print Report and Export need only an open child, so unlike Save they
        ' stay available while a save is in progress.
        mnuFileSaveAs.Enabled = bMDIChild
        mnuFilePrint.Enabled = bMDIChild
        mnuFilePrintReport.Enabled = bMDIChild
        mnuFileExport.Enabled = bMDIChild
    End Sub

    Public Sub mnuFileOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileOpen.Click, tsbOpen.Click, lstSurveys.DoubleClick
        ' The menu item, toolbar button and list double-click all pass Nothing to OpenSurvey, so
        ' all three behave identically.
        OpenSurvey(Nothing)
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        ' Closing raises FormClosed below, where settings are saved and connection forms are shut
        ' down, unless the close is cancelled.
        Me.Close()
    End Sub

    Private Sub mnuFileDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileDelete.Click

        Dim mfrmv As Form
        Dim mfrms As frmSurveyView
        Dim objTariff As cTariff
        Dim mfrmp As frmProSurveyView
        Dim mfrmPulse As frmPulseSurveyView
        Dim mnuItemResult As MsgBoxResult

        ' With a child open, Delete only removes a tariff, and only while the Costs tab is
        ' selected. The survey list is used only when no child window exists.
        mfrmv = ActiveMdiChild
        If mfrmv Is Nothing = False Then
            'check to see if the active child window has cost tab visible
            If TypeOf mfrmv Is frmSurveyView Then
                mfrms = mfrmv
                'check if the active tab is the Cost tab
                If mfrms.TabControl.SelectedTab.Name = "TabPageCosts" Then
                    'Confirm that tariff is to be deleted
                    If gobjTariffManager.Tariffs.Count > 1 Then
                        ' At least one tariff must remain, so with a single tariff the user gets
                        ' Msg3 instead of a prompt. The selected combo item is treated as a
                        ' cTariff, and its name appears in the confirmation.
                        objTariff = mfrms.cboTariffs.SelectedItem
                        mnuItemResult = MsgBox(AppStrings.Msg1 & objTariff.Name & AppStrings.Msg2, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                        If mnuItemResult = MsgBoxResult.Yes Then
                            ' On Yes, the tariff is removed from the global manager first and then
                            ' from this view.
                            gobjTariffManager.Delete(objTariff)
                            mfrms.DeleteTariff(objTariff)
                        End If
                    Else
                        MsgBox(AppStrings.Msg3, MsgBoxStyle.Exclamation)
                    End If
                End If
            End If
            ' The pro and pulse views apply the same tariff rules as the basic view above.
            If TypeOf mfrmv Is frmProSurveyView Then
                mfrmp = mfrmv
                'check if the active tab is the Cost tab
                If mfrmp.TabControl.SelectedTab.Name = "TabPageCosts" Then
                    'Confirm that tariff is to be deleted
                    If gobjTariffManager.Tariffs.Count > 1 Then
                        objTariff = mfrmp.cboTariffs.SelectedItem
                        mnuItemResult = MsgBox(AppStrings.Msg1 & objTariff.Name & AppStrings.Msg2, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                        If mnuItemResult = MsgBoxResult.Yes Then
                            gobjTariffManager.Delete(objTariff)
                            mfrmp.DeleteTariff(objTariff)
                        End If
                    Else
                        MsgBox(AppStrings.Msg3, MsgBoxStyle.Exclamation)
                    End If
                End If
            End If

            If TypeOf mfrmv Is frmPulseSurveyView Then
                mfrmPulse = mfrmv
                'check if the active tab is the Cost tab
                If mfrmPulse.TabControl.SelectedTab.Name = "TabPageCosts" Then
                    'Confirm that tariff is to be deleted
                    If gobjTariffManager.Tariffs.Count > 1 Then
                        objTariff = mfrmPulse.cboTariffs.SelectedItem
                        mnuItemResult = MsgBox(AppStrings.Msg1 & objTariff.Name & AppStrings.Msg2, MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                        If mnuItemResult = MsgBoxResult.Yes Then
                            gobjTariffManager.Delete(objTariff)
                            mfrmPulse.DeleteTariff(objTariff)
                        End If
                    Else
                        MsgBox(AppStrings.Msg3, MsgBoxStyle.Exclamation)
                    End If
                End If
            End If
        Else
            ' No survey is deleted unless a list item is selected, because DeleteSurvey checks the
            ' selection first.
            DeleteSurvey()
        End If
    End Sub

    Private Sub DeleteSurvey()

        Dim objSurveyDescription As cSurveyDescription
        Dim lResult As MsgBoxResult

        ' The selection check is the precondition for reading SelectedItem and for the RemoveAt
        ' call below.
        If lstSurveys.SelectedIndex > -1 Then
            objSurveyDescription = lstSurveys.SelectedItem
            ' Three built-in sample surveys, matched by exact name, are protected from deletion;
            ' selecting one shows Msg5 instead.
            If Not objSurveyDescription.SurveyName = "SPC Mini Sample Survey 1" And Not objSurveyDescription.SurveyName = "SPC Mini Sample Survey 2" And Not objSurveyDescription.SurveyName = "SPC Pro Sample Survey" Then
                lResult = MsgBox("'" & objSurveyDescription.SurveyName & AppStrings.Msg2, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical)
                If lResult = MsgBoxResult.Yes Then
                    ' Each file is checked separately, so a survey with only one of its two files
                    ' is still deleted and removed from the list. Deletion is permanent and shows
                    ' only error dialogs.
                    If My.Computer.FileSystem.FileExists(GetCurrentSurveyFolderPath() & objSurveyDescription.FileName & ".xml") Then
                        Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(GetCurrentSurveyFolderPath() & objSurveyDescription.FileName & ".xml", Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                    End If
                    If My.Computer.FileSystem.FileExists(GetCurrentSurveyFolderPath() & objSurveyDescription.FileName & ".csv") Then
                        Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(GetCurrentSurveyFolderPath() & objSurveyDescription.FileName & ".csv", Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                    End If
                    ' The list entry is removed after the files, using the selected index that is
                    ' still current.
                    lstSurveys.Items.RemoveAt(lstSurveys.SelectedIndex)
                End If
            Else
                MsgBox(AppStrings.Msg5, MsgBoxStyle.Information)
            End If
        End If

    End Sub

#End Region

#Region "view menu"

    Private Sub mnuViewToolbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewToolbar.Click

        ' Reading Visible back after toggling keeps the menu check mark in step with the toolbar,
        ' whatever state it started in.
        ToolStrip1.Visible = Not ToolStrip1.Visible
        mnuViewToolbar.Checked = ToolStrip1.Visible

    End Sub

    Private Sub mnuViewStatusBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewStatusBar.Click

        StatusStrip1.Visible = Not StatusStrip1.Visible
        mnuViewStatusBar.Checked = StatusStrip1.Visible

    End Sub

    Public Sub mnuViewList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewList.Click

        ' Only the survey list visibility flips; the logger tree keeps its current state through
        ' SetView's second argument.
        If lstSurveys.Visible Then
            SetView(False, treeLoggers.Visible)
        Else
            SetView(True, treeLoggers.Visible)
        End If
    End Sub

    Public Sub mnuViewLoggers_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewLoggers.Click

        ' This mirrors the list toggle: only the logger tree flips, and the list keeps its current
        ' visibility.
        If treeLoggers.Visible Then
            SetView(lstSurveys.Visible, False)
        Else
            SetView(lstSurveys.Visible, True)
        End If
    End Sub

#End Region

#Region "logger menu"

    ''' <summary>
    ''' Each logger handler is bound to both a menu item and a toolbar button, so the two entry
    ''' points always run the same routine.
    ''' </summary>
    Public Sub mnuLoggerDiscover_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLoggerDiscover.Click, tsbDiscover.Click
        DiscoverLoggers()
    End Sub

    Private Sub mnuLoggerStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoggerStatus.Click, tsbStatus.Click
        ShowLoggerStatus()
    End Sub

    Private Sub mnuLoggerSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSetup.Click, mnuLoggerSetup.Click
        SetUpSurvey()
    End Sub

    Public Sub mnuLoggerDownload_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLoggerDownload.Click, tsbDownload.Click
        DownloadLogger(Nothing)
    End Sub
#End Region

#Region "tools menu"

    Private Sub mnuToolsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsOptions.Click
        ShowOptions()
    End Sub

#End Region

#Region "window menu"

    Public Sub mnuWindowArrange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowArrange.Click
        ' ArrangeIcons lines up only minimized child windows and leaves open ones where they are.
        LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Public Sub mnuWindowCascade_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowCascade.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Public Sub mnuWindowTileH_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowTileH.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Public Sub mnuWindowTileV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWindowTileV.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

#End Region

#Region "help menu"

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        ' frmAbout is the default form instance. Disposing it after the dialog closes frees its
        ' resources, and the next reference creates a fresh instance.
        frmAbout.ShowDialog()
        frmAbout.Dispose()
    End Sub


#End Region

#Region "form events"

    ''' <summary>
    ''' Settings are stored first, then the window is hidden and the connection forms are shut down.
    ''' </summary>
    Private Sub frmMDIMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Save current options and form location to application settings
        My.Settings.Item("OptionInitialChartView") = CInt(mobjOptions.ChartStartView)
        ' Each option is copied from mobjOptions into a named setting, and nothing is written to
        ' disk until Save is called below.
        My.Settings.Item("OptionDataIntervalSecs") = mobjOptions.DataAggregationSecs
        My.Settings.Item("ScanAtStartUp") = mobjOptions.StartupScan
        My.Settings.Item("StartupLogging") = mobjOptions.StartupLogging
        My.Settings.Item("CommsLogging") = mobjOptions.CommsLogging
        My.Settings.Item("NameFileAsSurvey") = mobjOptions.NameFileAsSurvey
        My.Settings.Item("Language") = mobjOptions.Language
        ' Don't save main form if it's minimized
        If Not (Me.WindowState = FormWindowState.Minimized) Then
            ' A minimized window reports a placeholder position and size, so location, size and
            ' splitter values keep their last normal or maximized state.
            My.Settings.Item("MainFormLocation") = Me.Location
            My.Settings.Item("MainFormSize") = Me.Size
            My.Settings.Item("SplitContainerSize") = Me.SplitContainer2.Size
            My.Settings.Item("SplitterDistance") = Me.SplitContainer2.SplitterDistance
        End If

        ' Global defaults and phase colour choices are stored with the options, and Save persists
        ' everything assigned above in one write.
        My.Settings.DefaultCO2Factor = gDefaultCO2Factor
        My.Settings.PhaseColourScheme = gobjPhaseColours.ColourScheme
        My.Settings.VoltageColour = gobjPhaseColours.VoltageColour
        My.Settings.PowerFactorColour = gobjPhaseColours.PowerFactorColour
        My.Settings.ChartLineThickness = gobjPhaseColours.LineThickness
        My.Settings.Save()

        ' Hiding the window first keeps it off screen while the connection forms shut down.
        Me.Visible = False

        If Not mfrmBluetooth Is Nothing Then
            ' Each connection form that exists gets Closedown before Dispose, and all three
            ' references are cleared afterwards.
            mfrmBluetooth.Closedown()
            mfrmBluetooth.Dispose()
        End If
        If Not mfrmCOMPort Is Nothing Then
            mfrmCOMPort.Closedown()
            mfrmCOMPort.Dispose()
        End If
        If Not mfrmUSB Is Nothing Then
            mfrmUSB.Closedown()
            mfrmUSB.Dispose()
        End If
        If WorkerFTP.WorkerSupportsCancellation Then
            ' CancelAsync only sets a cancellation request. The FTP worker stops only if its work
            ' checks CancellationPending, and this method does not wait for it.
            WorkerFTP.CancelAsync()
        End If

        mfrmBluetooth = Nothing
        mfrmCOMPort = Nothing
        mfrmUSB = Nothing

        'dispose of start log object
        gobjStartLog = Nothing
        ' After the window closes, the global start log and tariff manager are Nothing for any
        ' code that still runs.
        gobjTariffManager = Nothing

    End Sub


#End Region

End Class
