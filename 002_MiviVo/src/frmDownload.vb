Imports GarviFen

''' <summary>
''' Wizard that downloads an SPC Mini into the survey given by SetSurvey. Step 1 reads the logger's
''' data into &lt;current survey folder&gt;\&lt;survey FileName&gt;.csv; the later steps take the
''' survey's details. Finish returns OK; the caller then saves the survey (SaveAs writes the XML
''' beside that .csv) and opens it when chkBoxView is ticked. Cancel after the download deletes
''' the .csv again.
''' </summary>
Public Class frmDownload

#Region "Members"
    Private mobjSurvey As cSurvey
    Private mobjLoggers As cLoggers
    Private WithEvents mobjLogger As cLogger
    Private m_appStrings As ApplicationStrings

    ''' <summary>
    ''' Page panels in wizard order; m_nPage indexes this array.
    ''' </summary>
    Private m_Pages() As Panel
    Private m_nPage As Integer

    ''' <summary>
    ''' The .csv written by the download; empty until a download has succeeded.
    ''' </summary>
    Private m_strCSVFile As String = String.Empty
    Private m_bDownloading As Boolean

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

        Me.Text = AppStrings.DfTitle
        chkBoxView.Text = AppStrings.DfChkBoxView
        Label1.Text = AppStrings.DfLabel1
        LabelLocation.Text = AppStrings.DownloadLabelLocation
        LabelNotes.Text = AppStrings.DownloadLabelNotes
        optSinglePhase.Text = AppStrings.DfOptSinglePhase
        optThreePhase.Text = AppStrings.DfOptThreePhase
        Label3.Text = AppStrings.DfLabel3
        Label5.Text = AppStrings.DfLabel5
        optBuiltInCT.Text = AppStrings.DfOptBuiltInCT
        optExternalCT.Text = AppStrings.DfOptExternalCT
        lblPrimaryCT.Text = AppStrings.DfLblPrimaryCT
        lblPrimaryAmps.Text = AppStrings.DfLblPrimaryAmps
        lblSecondaryCT.Text = AppStrings.DfLblSecondaryCT
        lblSecondaryAmps.Text = AppStrings.DfLblSecondaryAmps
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
    Public Sub SetSurvey(ByVal oSurvey As cSurvey)
        mobjSurvey = oSurvey
    End Sub

    ''' <summary>
    ''' The loggers offered on step 1; call before ShowDialog.
    ''' </summary>
    Public Sub SetLoggers(ByVal oLoggers As cLoggers)
        mobjLoggers = oLoggers
    End Sub

    Public Function GetSurvey() As cSurvey
        Return mobjSurvey
    End Function
#End Region

#Region "Form handlers"
    Private Sub frmDownload_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objLogger As cLogger
        Dim i As Integer

        m_Pages = New Panel() {pnlStep1, pnlStep2, pnlStep3, pnlStep4, pnlStep5, pnlStep6, pnlStep7, pnlStep8}

        lstLoggers.Items.Clear()
        If mobjLoggers IsNot Nothing Then
            For Each objLogger In mobjLoggers
                lstLoggers.Items.Add(objLogger)
            Next
        End If
        If lstLoggers.Items.Count > 0 Then
            lstLoggers.SelectedIndex = 0
        Else
            lstLoggers.Items.Add(AppStrings.DownloadNoneAvailable)
        End If

        ' The survey's own values are the starting answers.
        txtSurveyName.Text = mobjSurvey.SurveyName
        txtLocation.Text = AppStrings.DownloadTxtLocation
        txtNotes.Text = AppStrings.DownloadTxtNotes
        If mobjSurvey.SurveySupplyType = SupplyType.ThreePhase Then
            optThreePhase.Checked = True
        Else
            optSinglePhase.Checked = True
        End If
        txtVoltage.Text = AppStrings.DownloadTxtVoltage
        cboLoadType.SelectedIndex = 0
        For i = 0 To m_LoadTypePF.Length - 1
            If m_LoadTypePF(i) = mobjSurvey.PowerFactor Then
                cboLoadType.SelectedIndex = i
                Exit For
            End If
        Next
        optBuiltInCT.Checked = True
        ShowCTFields()
        PopulateTariffs()

        ProgressBar1.Value = 0
        ShowPage(0)
    End Sub

    ''' <summary>
    ''' A close while the logger is being read is refused. Any other close that is not Finish
    ''' removes the .csv this form downloaded.
    ''' </summary>
    Private Sub frmDownload_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_bDownloading Then
            e.Cancel = True
            Return
        End If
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
            Case 3
                If Not CheckVoltage(txtVoltage, AppStrings) Then Return
            Case 5
                If Not CheckCTRatio() Then Return
        End Select
        ShowPage(m_nPage + 1)
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ShowPage(m_nPage - 1)
    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        Dim objTariff As cTariff

        With mobjSurvey
            .SurveyName = txtSurveyName.Text.Trim
            .SurveyLocation = txtLocation.Text
            .SurveyNotes = txtNotes.Text
            If optThreePhase.Checked Then
                .SurveySupplyType = SupplyType.ThreePhase
            Else
                .SurveySupplyType = SupplyType.SinglePhase
            End If
            .Voltage = CSng(txtVoltage.Text)
            .PowerFactor = m_LoadTypePF(cboLoadType.SelectedIndex)
            .ExternalCT = optExternalCT.Checked
            If optExternalCT.Checked Then
                .ExternalCTPrimary = CInt(txtPrimaryCT.Text)
                .ExternalCTSecondary = CInt(txtSecondaryCT.Text)
            End If
            ' The "(None available)" entry is a String, so the survey keeps its tariff then.
            objTariff = TryCast(cboTariff.SelectedItem, cTariff)
            If objTariff IsNot Nothing Then .TariffID = objTariff.ID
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
        Dim strText As String

        Select Case m_nPage
            Case 0
                strText = AppStrings.DownloadHelpCase1Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase1Text2 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase1Text3
            Case 1
                strText = AppStrings.DownloadHelpCase3Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase3Text2
            Case 2
                strText = AppStrings.DownloadHelpCase4Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase4Text2 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase4Text3 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase4Text4
            Case 3
                strText = AppStrings.DownloadHelpCase5Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase5Text2 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase5Text3
            Case 4
                strText = AppStrings.DownloadHelpCase6Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase6Text2 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase6Text3
            Case Else
                strText = AppStrings.DownloadHelpCase7Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase7Text2
        End Select

        ' frmHelp opens at a manual position: beside this form's right edge.
        frm.lblTitle.Text = lblDescription.Text
        frm.RichTextBox1.Text = strText
        frm.Location = New Point(Me.Right, Me.Top)
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

    Private Sub optExternalCT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optExternalCT.CheckedChanged
        ShowCTFields()
    End Sub
#End Region

#Region "Wizard pages"
    ''' <summary>
    ''' Shows one page with its heading, note and step caption. There is no way back to the
    ''' download page once the data is in.
    ''' </summary>
    Private Sub ShowPage(ByVal nPage As Integer)
        Dim i As Integer

        m_nPage = nPage
        For i = 0 To m_Pages.Length - 1
            m_Pages(i).Visible = (i = nPage)
        Next

        Select Case nPage
            Case 0
                lblDescription.Text = AppStrings.DownloadStepDescrip1
                lblNotes.Text = AppStrings.DownloadStepNote1
                lblStep.Text = AppStrings.DfStepLabel1
            Case 1
                lblDescription.Text = AppStrings.DownloadStepDescrip3
                lblNotes.Text = String.Empty
                lblStep.Text = AppStrings.DfStepLabel3
            Case 2
                lblDescription.Text = AppStrings.DfStepDescrip4
                lblNotes.Text = AppStrings.DfStepNote4
                lblStep.Text = AppStrings.DfStepLabel4
            Case 3
                lblDescription.Text = AppStrings.DownloadStepDescrip5
                lblNotes.Text = AppStrings.DownloadStepNote5
                lblStep.Text = AppStrings.DfStepLabel5
            Case 4
                lblDescription.Text = AppStrings.DownloadStepDescrip6
                lblNotes.Text = AppStrings.DownloadStepNote6
                lblStep.Text = AppStrings.DfStepLabel6
            Case 5
                lblDescription.Text = AppStrings.DfStepDescrip7
                lblNotes.Text = AppStrings.DfStepNote7
                lblStep.Text = AppStrings.DfStepLabel7
            Case 6
                lblDescription.Text = AppStrings.DownloadStepDescrip8
                lblNotes.Text = AppStrings.DownloadStepNote8
                lblStep.Text = AppStrings.DfStepLabel8
            Case Else
                lblDescription.Text = AppStrings.DownloadStepDescrip9
                lblNotes.Text = String.Empty
                lblStep.Text = String.Empty
        End Select

        btnBack.Enabled = (nPage > 1)
        ' Step 1 needs a logger to download; "(None available)" is a String.
        btnNext.Enabled = (nPage < m_Pages.Length - 1) And (nPage > 0 Or TypeOf lstLoggers.SelectedItem Is cLogger)
        btnFinish.Enabled = (nPage = m_Pages.Length - 1)
        btnHelp.Enabled = (nPage < 6)
        If btnFinish.Enabled Then
            Me.AcceptButton = btnFinish
        Else
            Me.AcceptButton = btnNext
        End If
    End Sub

    ''' <summary>
    ''' Reads the selected logger into &lt;current survey folder&gt;\&lt;FileName&gt;.csv and copies its
    ''' name, serial, start, interval and record count to the survey.
    ''' </summary>
    Private Function DownloadData() As Boolean
        Dim strFolder As String
        Dim bResult As Boolean

        mobjLogger = CType(lstLoggers.SelectedItem, cLogger)

        strFolder = GetCurrentSurveyFolderPath()
        If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then
            My.Computer.FileSystem.CreateDirectory(strFolder)
        End If
        m_strCSVFile = strFolder & mobjSurvey.FileName & ".csv"

        m_bDownloading = True
        btnNext.Enabled = False
        btnCancel.Enabled = False
        btnHelp.Enabled = False
        lstLoggers.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        ' In FTP mode the logger reads its DownloadFile instead of the device.
        bResult = mobjLogger.Download(m_strCSVFile)

        Cursor.Current = Cursors.Default
        m_bDownloading = False
        btnCancel.Enabled = True
        lstLoggers.Enabled = True

        If bResult Then
            With mobjSurvey
                .LoggerName = mobjLogger.LoggerName
                .LoggerSerialNumber = mobjLogger.SerialNumber
                .LogStartDate = mobjLogger.StartTime
                .LogIntervalSecs = (mobjLogger.IntervalMins * 60) + mobjLogger.IntervalSecs
                .LogPoints = mobjLogger.DataRecords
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

    Private Function CheckCTRatio() As Boolean
        If optExternalCT.Checked Then
            If Not IsNumeric(txtPrimaryCT.Text) Then
                MsgBox(AppStrings.DfMsg2, MsgBoxStyle.Exclamation)
                txtPrimaryCT.Focus()
                Return False
            End If
            If Not IsNumeric(txtSecondaryCT.Text) Then
                MsgBox(AppStrings.DfMsg2, MsgBoxStyle.Exclamation)
                txtSecondaryCT.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub ShowCTFields()
        txtPrimaryCT.Enabled = optExternalCT.Checked
        txtSecondaryCT.Enabled = optExternalCT.Checked
    End Sub

    ''' <summary>
    ''' Lists the electricity tariffs, selecting the survey's own one when it is among them.
    ''' </summary>
    Private Sub PopulateTariffs()
        FillTariffCombo(cboTariff, AppStrings.Electricity, mobjSurvey.TariffID, AppStrings.DownloadNoneAvailable)
    End Sub
#End Region

End Class
