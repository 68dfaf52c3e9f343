Imports GarviFen

''' <summary>
''' Wizard that downloads an SPC Pro into the survey given by SetSurvey. Step 1 has the logger
''' write its records to &lt;current survey folder&gt;\&lt;survey FileName&gt;.csv; the later steps take
''' the survey's details, and for a logger connected now (Direct mode) the voltage phase, read
''' live as on frmReadings. Finish returns OK; the caller then saves the survey and opens it when
''' chkBoxView is ticked. Cancel after the download deletes the .csv again.
''' </summary>
Public Class frmDownloadSPMax

#Region "Members"
    Private mobjSurvey As cProSurvey
    Private WithEvents mobjLogger As cSPMax2
    Private m_appStrings As ApplicationStrings

    ''' <summary>
    ''' Page panels in wizard order; m_nPage indexes this array. Page 4 (index 3), the voltage
    ''' phase, is only shown when m_bLive.
    ''' </summary>
    Private m_Pages() As Panel
    Private m_nPage As Integer
    Private m_bLive As Boolean

    ''' <summary>
    ''' The .csv written by the download; empty until a download has succeeded.
    ''' </summary>
    Private m_strCSVFile As String = String.Empty
    Private m_bDownloading As Boolean
    ''' <summary>
    ''' Set while ShowReadings sets the auto-detect box, so its handler does not write it back.
    ''' </summary>
    Private m_bShowing As Boolean

    ''' <summary>
    ''' Power factor of each cboLoadType item, in the order the items are added.
    ''' </summary>
    Private ReadOnly m_LoadTypePF() As Single = {0.9!, 0.85!, 0.8!, 0.95!, 1.0!, 1.0!}
#End Region

#Region "Initialisation"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()
    End Sub

    Private Sub PopulateString()
        m_appStrings = DirectCast(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)

        Me.Text = AppStrings.DspMaxTitle
        chkBoxView.Text = AppStrings.DspMaxChkBoxView
        Label1.Text = AppStrings.DspMaxLabel1
        LabelLocation.Text = AppStrings.DownloadLabelLocation
        LabelNotes.Text = AppStrings.DownloadLabelNotes
        Label6.Text = AppStrings.DspMaxLabel6
        Label11.Text = AppStrings.DspMaxLabel11
        Label10.Text = AppStrings.DspMaxLabel10
        GroupBox1.Text = AppStrings.DspMaxGroupBox1
        chkAutoVoltagePhase.Text = AppStrings.DspMaxChkAutoVoltagePhase
        lblVoltagePhase.Text = AppStrings.DspMaxLblVoltagePhase
        GroupBox2.Text = AppStrings.DspMaxGroupBox2
        Label9.Text = AppStrings.DspMaxLabel9
        Label8.Text = AppStrings.DspMaxLabel8
        Label7.Text = AppStrings.DspMaxLabel7
        lblI1.Text = AppStrings.DspMaxLblI1
        lblI2.Text = AppStrings.DspMaxLblI2
        lblI3.Text = AppStrings.DspMaxLblI3
        lblPF1.Text = AppStrings.DspMaxLblPF1
        lblPF2.Text = AppStrings.DspMaxLblPF2
        lblPF3.Text = AppStrings.DspMaxLblPF3
        btnBack.Text = AppStrings.DownloadBtnBack
        btnNext.Text = AppStrings.DownloadBtnNext
        btnFinish.Text = AppStrings.DownloadBtnFinish
        btnCancel.Text = AppStrings.DownloadBtnCancel

        ' Same order as m_LoadTypePF.
        With cboLoadType.Items
            .Clear()
            .Add(AppStrings.DownloadCboLoadTypeOffice)
            .Add(AppStrings.DownloadCboLoadTypeFactory)
            .Add(AppStrings.DownloadCboLoadTypeRefrigeration)
            .Add(AppStrings.DownloadCboLoadTypeDomestic)
            .Add(AppStrings.DownloadCboLoadTypeHeating)
            .Add(AppStrings.DownloadCboLoadTypeLighting)
        End With
    End Sub

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property
#End Region

#Region "Public methods"
    ''' <summary>
    ''' The survey the download fills; call before ShowDialog.
    ''' </summary>
    Public Sub SetSurvey(ByVal oSurvey As cProSurvey)
        mobjSurvey = oSurvey
    End Sub

    ''' <summary>
    ''' The logger to download, with its status already read; call before ShowDialog.
    ''' </summary>
    Public Sub SetLogger(ByVal oLogger As cSPMax2)
        mobjLogger = oLogger
    End Sub

    Public Function GetSurvey() As cProSurvey
        Return mobjSurvey
    End Function
#End Region

#Region "Form handlers"
    Private Sub frmDownloadSPMax_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        m_Pages = New Panel() {pnlStep1, pnlStep2, pnlStep3, pnlStep4, pnlStep5}

        lstLoggers.Items.Clear()
        If mobjLogger IsNot Nothing Then
            lstLoggers.Items.Add(mobjLogger)
            lstLoggers.SelectedIndex = 0
            ' Live readings are only there when the logger itself is connected, not for an FTP
            ' file or an imported .SPD file.
            m_bLive = (mobjLogger.DownloadMode = LoggerDownloadMode.Direct)
        Else
            lstLoggers.Items.Add(AppStrings.DownloadNoneAvailable)
        End If

        txtSurveyName.Text = mobjSurvey.SurveyName
        txtLocation.Text = AppStrings.DownloadTxtLocation
        txtNotes.Text = AppStrings.DownloadTxtNotes
        txtVoltage.Text = CStr(mobjSurvey.Voltage)
        cboLoadType.SelectedIndex = 0
        For i = 0 To m_LoadTypePF.Length - 1
            If m_LoadTypePF(i) = mobjSurvey.PowerFactor Then
                cboLoadType.SelectedIndex = i
                Exit For
            End If
        Next

        ProgressBar1.Value = 0
        ShowPage(0)
    End Sub

    ''' <summary>
    ''' A close while the logger is being read is refused. Any other close that is not Finish
    ''' removes the .csv this form downloaded.
    ''' </summary>
    Private Sub frmDownloadSPMax_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_bDownloading Then
            e.Cancel = True
            Return
        End If
        Timer1.Enabled = False
        If Me.DialogResult <> Windows.Forms.DialogResult.OK AndAlso m_strCSVFile <> String.Empty Then
            If My.Computer.FileSystem.FileExists(m_strCSVFile) Then
                My.Computer.FileSystem.DeleteFile(m_strCSVFile)
            End If
            m_strCSVFile = String.Empty
        End If
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Select Case m_nPage
            Case 0
                If Not DownloadData() Then Return
            Case 1
                ' A blank name keeps the one the survey already has.
                If txtSurveyName.Text.Trim = String.Empty Then txtSurveyName.Text = mobjSurvey.SurveyName
            Case 2
                If Not CheckVoltage(txtVoltage, AppStrings) Then Return
                If Not m_bLive Then
                    ShowPage(4)
                    Return
                End If
        End Select
        ShowPage(m_nPage + 1)
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If m_nPage = 4 And Not m_bLive Then
            ShowPage(2)
        Else
            ShowPage(m_nPage - 1)
        End If
    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        With mobjSurvey
            .SurveyName = txtSurveyName.Text.Trim
            .SurveyLocation = txtLocation.Text
            .SurveyNotes = txtNotes.Text
            .Voltage = CSng(txtVoltage.Text)
            .PowerFactor = m_LoadTypePF(cboLoadType.SelectedIndex)
            ' The phase connections and voltage phase as set on the logger (step 4, or detected
            ' from its last record).
            .ConnectionInfo = mobjLogger.ConnectionInfo
            .VoltagePhase = mobjLogger.VoltagePhase
        End With

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim frm As New frmHelp

        Select Case m_nPage
            Case 0
                frm.RichTextBox1.Text = AppStrings.DownloadHelpCase1Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase1Text2 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase1Text3
            Case 1
                frm.RichTextBox1.Text = AppStrings.DownloadHelpCase3Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase3Text2
            Case Else
                frm.RichTextBox1.Text = AppStrings.DownloadHelpCase5Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase5Text2 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase5Text3 & vbCrLf & vbCrLf & _
                    AppStrings.DownloadHelpCase6Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase6Text2 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase6Text3
        End Select
        ' frmHelp opens at a manual position: beside this form's right edge.
        frm.lblTitle.Text = lblDescription.Text
        frm.Location = New Point(Me.Right, Me.Top)
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub
#End Region

#Region "Wizard pages"
    ''' <summary>
    ''' Shows one page with its heading, note and step caption ("Step 2 of 4", or "of 3" without
    ''' the voltage phase page). There is no way back to the download page once the data is in.
    ''' </summary>
    Private Sub ShowPage(ByVal nPage As Integer)
        Dim i As Integer
        Dim nSteps As Integer

        m_nPage = nPage
        For i = 0 To m_Pages.Length - 1
            m_Pages(i).Visible = (i = nPage)
        Next

        If m_bLive Then
            nSteps = 4
        Else
            nSteps = 3
        End If

        lblNotes.Text = String.Empty
        Select Case nPage
            Case 0
                lblDescription.Text = AppStrings.DspMaxLblDescription
                lblNotes.Text = AppStrings.DspMaxLblNotes
                lblStep.Text = AppStrings.DspMaxStep1 & AppStrings.DspMaxStepOf & nSteps
            Case 1
                lblDescription.Text = AppStrings.DownloadStepDescrip3
                lblStep.Text = AppStrings.DspMaxStep2 & nSteps
            Case 2
                lblDescription.Text = AppStrings.DownloadStepDescrip5
                lblNotes.Text = AppStrings.DownloadStepNote5
                lblStep.Text = AppStrings.DspMaxStep3 & nSteps
            Case 3
                lblDescription.Text = AppStrings.DspMaxStepDescrip4
                lblNotes.Text = AppStrings.DspMaxStepNote4
                lblStep.Text = AppStrings.DspMaxStep & 4 & AppStrings.DspMaxStepOf & nSteps
            Case Else
                lblDescription.Text = AppStrings.DownloadStepDescrip9
                lblStep.Text = String.Empty
        End Select

        ' The readings are polled only while the voltage phase page is showing.
        If nPage = 3 Then
            mobjLogger.RefreshStatus()
            ShowReadings()
        End If
        Timer1.Enabled = (nPage = 3)

        btnBack.Enabled = (nPage > 1)
        ' Step 1 needs a logger to download; "(None available)" is a String.
        btnNext.Enabled = (nPage < m_Pages.Length - 1) And (nPage > 0 Or TypeOf lstLoggers.SelectedItem Is cSPMax2)
        btnFinish.Enabled = (nPage = m_Pages.Length - 1)
        btnHelp.Enabled = (nPage < 3)
        If btnFinish.Enabled Then
            Me.AcceptButton = btnFinish
        Else
            Me.AcceptButton = btnNext
        End If
    End Sub

    ''' <summary>
    ''' Has the logger write &lt;current survey folder&gt;\&lt;FileName&gt;.csv and copies its name,
    ''' serial, start, interval, record count and voltage setting to the survey.
    ''' </summary>
    Private Function DownloadData() As Boolean
        Dim strFolder As String
        Dim bResult As Boolean

        strFolder = GetCurrentSurveyFolderPath()
        If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then
            My.Computer.FileSystem.CreateDirectory(strFolder)
        End If
        m_strCSVFile = strFolder & mobjSurvey.FileName & ".csv"

        m_bDownloading = True
        btnNext.Enabled = False
        btnCancel.Enabled = False
        btnHelp.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        ' A connected logger (Direct mode) is read over USB; in FTP and import modes the logger
        ' reads its DownloadFile.
        bResult = mobjLogger.Download(m_strCSVFile)

        Cursor.Current = Cursors.Default
        m_bDownloading = False
        btnCancel.Enabled = True

        If bResult Then
            With mobjSurvey
                .LoggerName = mobjLogger.LoggerName
                .LoggerSerialNumber = mobjLogger.SerialNumber
                .LogStartDate = mobjLogger.StartTime
                .LogIntervalSecs = mobjLogger.IntervalSecs
                .LogPoints = mobjLogger.DataRecords
                .NoVoltageSurvey = mobjLogger.NoVoltageSurvey
            End With
        Else
            ' A failed read leaves no partial .csv behind.
            If My.Computer.FileSystem.FileExists(m_strCSVFile) Then
                My.Computer.FileSystem.DeleteFile(m_strCSVFile)
            End If
            m_strCSVFile = String.Empty
            ProgressBar1.Value = 0
            ShowPage(0)
            MsgBox(AppStrings.SetupSurveyMsg8, MsgBoxStyle.Exclamation)
        End If

        Return bResult
    End Function

    Private Sub mobjLogger_DownloadProgress(ByVal nPercent As Integer) Handles mobjLogger.DownloadProgress
        ProgressBar1.Value = nPercent
        ProgressBar1.Refresh()
    End Sub

#End Region

#Region "Voltage phase page"
    ''' <summary>
    ''' Shows the logger's last currents and power factors, and frames the voltage phase in use,
    ''' as frmReadings does.
    ''' </summary>
    Private Sub ShowReadings()
        m_bShowing = True

        lblI1.Text = Format(mobjLogger.Current(1), AppStrings.StrDecimal2Format) + AppStrings.Amps
        lblI2.Text = Format(mobjLogger.Current(2), AppStrings.StrDecimal2Format) + AppStrings.Amps
        lblI3.Text = Format(mobjLogger.Current(3), AppStrings.StrDecimal2Format) + AppStrings.Amps

        lblPF1.Text = Format(mobjLogger.PowerFactor(1), AppStrings.StrDecimal2Format)
        lblPF2.Text = Format(mobjLogger.PowerFactor(2), AppStrings.StrDecimal2Format)
        lblPF3.Text = Format(mobjLogger.PowerFactor(3), AppStrings.StrDecimal2Format)

        lblVoltagePhase1.BackColor = gobjPhaseColours.GetColour(1)
        lblVoltagePhase2.BackColor = gobjPhaseColours.GetColour(2)
        lblVoltagePhase3.BackColor = gobjPhaseColours.GetColour(3)

        ' A white frame 2 px wider all round sits behind the swatch of the phase in use.
        lblWhiteBorder.Width = lblVoltagePhase1.Width + 4
        lblWhiteBorder.Height = lblVoltagePhase1.Height + 4
        lblWhiteBorder.Top = lblVoltagePhase1.Top - 2
        lblWhiteBorder.SendToBack()

        chkAutoVoltagePhase.Checked = mobjLogger.AutoSetVoltagePhase
        Select Case mobjLogger.VoltagePhase
            Case 1
                lblWhiteBorder.Left = lblVoltagePhase1.Left - 2
            Case 2
                lblWhiteBorder.Left = lblVoltagePhase2.Left - 2
            Case 3
                lblWhiteBorder.Left = lblVoltagePhase3.Left - 2
        End Select

        m_bShowing = False
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped while the logger is polled, so a slow reply cannot stack ticks.
        Timer1.Enabled = False
        If m_nPage = 3 Then
            mobjLogger.RefreshStatus()
            ShowReadings()
            Timer1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' A swatch click picks that voltage phase, unless auto detect is on.
    ''' </summary>
    Private Sub lblVoltagePhase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblVoltagePhase1.Click, lblVoltagePhase2.Click, lblVoltagePhase3.Click
        If Not chkAutoVoltagePhase.Checked Then
            If sender Is lblVoltagePhase1 Then
                mobjLogger.VoltagePhase = 1
            ElseIf sender Is lblVoltagePhase2 Then
                mobjLogger.VoltagePhase = 2
            Else
                mobjLogger.VoltagePhase = 3
            End If
            ShowReadings()
        End If
    End Sub

    Private Sub chkAutoVoltagePhase_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoVoltagePhase.CheckStateChanged
        If Not m_bShowing Then
            mobjLogger.AutoSetVoltagePhase = chkAutoVoltagePhase.Checked
            ShowReadings()
        End If
    End Sub
#End Region

End Class
