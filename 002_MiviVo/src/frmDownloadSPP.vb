Imports GarviFen

''' <summary>
''' Wizard that downloads an SPC Pulse into the survey given by SetSurvey. Step 1 reads the
''' logger's pulse counts into &lt;current survey folder&gt;\&lt;survey FileName&gt;.csv; the later
''' steps take the survey's details and the three channels, which start from the logger's saved
''' channel defaults (cSPPChannelManager). Finish returns OK; the caller saves the survey, then
''' calls SaveChannelDefaults so the channels entered here become the new defaults. Cancel after
''' the download deletes the .csv again.
''' </summary>
Public Class frmDownloadSPP

#Region "Members"
    Private mobjSurvey As cPulseSurvey
    Private WithEvents mobjLogger As cSPP
    Private m_appStrings As ApplicationStrings
    Private m_UnitsManager As cUnitsManager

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
    ''' Set while the channel boxes are being filled, so the combo handlers leave them alone.
    ''' </summary>
    Private m_bLoading As Boolean

    ' The channel page controls, index 0 to 2 for channels 1 to 3.
    Private m_txtDescription() As TextBox
    Private m_cboUtility() As ComboBox
    Private m_cboUnits() As ComboBox
    Private m_lblPulsePerUnit() As Label
    Private m_txtPulsePerUnit() As TextBox
    Private m_lblUnitPerPulse() As Label
    Private m_txtUnitPerPulse() As TextBox
    Private m_txtCalVal() As TextBox
    Private m_txtMeterFactor() As TextBox
    Private m_txtCO2Factor() As TextBox
    Private m_cboTariff() As ComboBox
#End Region

#Region "Initialisation"
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()

        m_txtDescription = New TextBox() {txtDescription1, txtDescription2, txtDescription3}
        m_cboUtility = New ComboBox() {cboUtility1, cboUtility2, cboUtility3}
        m_cboUnits = New ComboBox() {cboUnits1, cboUnits2, cboUnits3}
        m_lblPulsePerUnit = New Label() {lblPulsePerUnit1, lblPulsePerUnit2, lblPulsePerUnit3}
        m_txtPulsePerUnit = New TextBox() {txtPulsePerUnit1, txtPulsePerUnit2, txtPulsePerUnit3}
        m_lblUnitPerPulse = New Label() {lblUnitPerPulse1, lblUnitPerPulse2, lblUnitPerPulse3}
        m_txtUnitPerPulse = New TextBox() {txtUnitPerPulse1, txtUnitPerPulse2, txtUnitPerPulse3}
        m_txtCalVal = New TextBox() {txtCalVal1, txtCalVal2, txtCalVal3}
        m_txtMeterFactor = New TextBox() {txtMeterFactor1, txtMeterFactor2, txtMeterFactor3}
        m_txtCO2Factor = New TextBox() {txtCO2Factor1, txtCO2Factor2, txtCO2Factor3}
        m_cboTariff = New ComboBox() {cboTariff1, cboTariff2, cboTariff3}
    End Sub

    Private Sub PopulateString()
        m_appStrings = DirectCast(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)

        Me.Text = AppStrings.DfTitle
        chkBoxView.Text = AppStrings.DsspChkBoxView
        Label1.Text = AppStrings.DsspLabel1
        LabelLocation.Text = AppStrings.DownloadLabelLocation
        LabelNotes.Text = AppStrings.DownloadLabelNotes

        Label3.Text = AppStrings.DsspLabel3
        Label6.Text = AppStrings.DsspLabel6
        Label7.Text = AppStrings.DsspLabel7
        lblPulsePerUnit1.Text = AppStrings.DsspLblPulsePerUnit1
        lblUnitPerPulse1.Text = AppStrings.DsspLblUnitPerPulse1
        lblCalVal1.Text = AppStrings.DsspLblCalVal1
        lblMeterFactor1.Text = AppStrings.DsspLblMeterFactor1
        lblCO2Factor1.Text = AppStrings.DsspLblCO2Factor1

        Label13.Text = AppStrings.DsspLabel13
        Label14.Text = AppStrings.DsspLabel14
        Label12.Text = AppStrings.DsspLabel12
        lblPulsePerUnit2.Text = AppStrings.DsspLblPulsePerUnit2
        lblUnitPerPulse2.Text = AppStrings.DsspLblUnitPerPulse2
        lblCalVal2.Text = AppStrings.DsspLblCalVal2
        lblMeterFactor2.Text = AppStrings.DsspLblMeterFactor2
        lblCO2Factor2.Text = AppStrings.DsspLblCO2Factor2

        ' Channel 3 has no description label string of its own; it reads like the others.
        Label18.Text = AppStrings.DsspLabel3
        Label17.Text = AppStrings.DsspLabel17
        Label16.Text = AppStrings.DsspLabel16
        lblPulsePerUnit3.Text = AppStrings.DsspLblPulsePerUnit3
        lblUnitPerPulse3.Text = AppStrings.DsspLblUnitPerPulse3
        lblCalVal3.Text = AppStrings.DsspLblCalVal3
        lblMeterFactor3.Text = AppStrings.DsspLblMeterFactor3
        lblCO2Factor3.Text = AppStrings.DsspLblCO2Factor3

        lblC1Tariff.Text = AppStrings.DsspLblC1Tariff
        lblC2Tariff.Text = AppStrings.DsspLblC2Tariff
        lblC3Tariff.Text = AppStrings.DsspLblC3Tariff

        btnBack.Text = AppStrings.DownloadBtnBack
        btnNext.Text = AppStrings.DownloadBtnNext
        btnFinish.Text = AppStrings.DownloadBtnFinish
        btnCancel.Text = AppStrings.DsspBtnCancel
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
    Public Sub SetSurvey(ByVal oSurvey As cPulseSurvey)
        mobjSurvey = oSurvey
    End Sub

    ''' <summary>
    ''' The logger to download, with its status already read; call before ShowDialog.
    ''' </summary>
    Public Sub SetLogger(ByVal oLogger As cSPP)
        mobjLogger = oLogger
    End Sub

    Public Function GetSurvey() As cPulseSurvey
        Return mobjSurvey
    End Function

    ''' <summary>
    ''' Stores the survey's three channels as this logger's defaults (and the global ones), which
    ''' the next download of a pulse logger starts from.
    ''' </summary>
    Public Sub SaveChannelDefaults()
        Dim objManager As New cSPPChannelManager(mobjLogger.SerialNumber)

        objManager.SaveLoggerChannel(1, mobjSurvey.PulseChannel1)
        objManager.SaveLoggerChannel(2, mobjSurvey.PulseChannel2)
        objManager.SaveLoggerChannel(3, mobjSurvey.PulseChannel3)
    End Sub
#End Region

#Region "Form handlers"
    Private Sub frmDownloadSPP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objManager As cSPPChannelManager
        Dim i As Integer

        m_Pages = New Panel() {pnlStep1, pnlStep2, pnlStep3, pnlStep4, pnlStep5, pnlStep6, pnlStep7}
        m_UnitsManager = New cUnitsManager

        lstLoggers.Items.Clear()
        If mobjLogger IsNot Nothing Then
            lstLoggers.Items.Add(mobjLogger)
            lstLoggers.SelectedIndex = 0

            ' The channels start from the defaults saved for this logger.
            objManager = New cSPPChannelManager(mobjLogger.SerialNumber)
            mobjSurvey.PulseChannel1 = objManager.GetDefaultChannel(1)
            mobjSurvey.PulseChannel2 = objManager.GetDefaultChannel(2)
            mobjSurvey.PulseChannel3 = objManager.GetDefaultChannel(3)
        Else
            lstLoggers.Items.Add(AppStrings.DownloadNoneAvailable)
        End If

        txtSurveyName.Text = mobjSurvey.SurveyName
        txtLocation.Text = AppStrings.DownloadTxtLocation
        txtNotes.Text = AppStrings.DownloadTxtNotes
        For i = 0 To 2
            ShowChannel(i)
        Next

        ProgressBar1.Value = 0
        ShowPage(0)
    End Sub

    ''' <summary>
    ''' A close while the logger is being read is refused. Any other close that is not Finish
    ''' removes the .csv this form downloaded.
    ''' </summary>
    Private Sub frmDownloadSPP_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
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
            Case 2, 3, 4
                If Not CheckChannel(m_nPage - 2) Then Return
                SaveChannel(m_nPage - 2)
                ' The tariff lists follow the utilities chosen on the channel pages.
                If m_nPage = 4 Then PopulateTariffs()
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
            ' The "(None available)" entry is a String, so that channel keeps its tariff.
            objTariff = TryCast(cboTariff1.SelectedItem, cTariff)
            If objTariff IsNot Nothing Then .PulseChannel1.TariffID = objTariff.ID
            objTariff = TryCast(cboTariff2.SelectedItem, cTariff)
            If objTariff IsNot Nothing Then .PulseChannel2.TariffID = objTariff.ID
            objTariff = TryCast(cboTariff3.SelectedItem, cTariff)
            If objTariff IsNot Nothing Then .PulseChannel3.TariffID = objTariff.ID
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

        If m_nPage = 0 Then
            frm.RichTextBox1.Text = AppStrings.DownloadHelpCase1Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase1Text2 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase1Text3
        Else
            frm.RichTextBox1.Text = AppStrings.DownloadHelpCase3Text1 & vbCrLf & vbCrLf & AppStrings.DownloadHelpCase3Text2
        End If
        ' frmHelp opens at a manual position: beside this form's right edge.
        frm.lblTitle.Text = lblDescription.Text
        frm.Location = New Point(Me.Right, Me.Top)
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub
#End Region

#Region "Channel pages"
    ''' <summary>
    ''' Fills channel page nIndex (0 to 2) from the survey's channel.
    ''' </summary>
    Private Sub ShowChannel(ByVal nIndex As Integer)
        Dim objChannel As cPulseChannel = GetChannel(nIndex)

        m_bLoading = True
        m_txtDescription(nIndex).Text = objChannel.Description
        m_UnitsManager.PopulateUtilityCombo(m_cboUtility(nIndex))
        ' A saved utility or unit the list no longer holds is kept as an extra entry.
        If Not m_cboUtility(nIndex).Items.Contains(objChannel.Utility) Then m_cboUtility(nIndex).Items.Add(objChannel.Utility)
        m_cboUtility(nIndex).SelectedItem = objChannel.Utility
        m_UnitsManager.PopulateUnitsCombo(m_cboUnits(nIndex), objChannel.Utility)
        If Not m_cboUnits(nIndex).Items.Contains(objChannel.Units) Then m_cboUnits(nIndex).Items.Add(objChannel.Units)
        m_cboUnits(nIndex).SelectedItem = objChannel.Units
        m_txtPulsePerUnit(nIndex).Text = CStr(objChannel.PulsesPerUnit)
        m_txtUnitPerPulse(nIndex).Text = CStr(objChannel.UnitsPerPulse)
        m_txtCalVal(nIndex).Text = CStr(objChannel.CalorificValue)
        m_txtMeterFactor(nIndex).Text = CStr(objChannel.MeterFactor)
        m_txtCO2Factor(nIndex).Text = CStr(objChannel.CO2Factor)
        ShowUnitLabels(nIndex)
        m_bLoading = False
    End Sub

    ''' <summary>
    ''' Copies channel page nIndex back to the survey's channel. A new utility or unit brings that
    ''' unit's standard-units factor with it.
    ''' </summary>
    Private Sub SaveChannel(ByVal nIndex As Integer)
        Dim objChannel As cPulseChannel = GetChannel(nIndex)

        With objChannel
            If .Utility <> m_cboUtility(nIndex).Text Or .Units <> m_cboUnits(nIndex).Text Then
                .StandardUnitsFactor = m_UnitsManager.GetStandardUnitsFactor(m_cboUtility(nIndex).Text, m_cboUnits(nIndex).Text)
            End If
            .Description = m_txtDescription(nIndex).Text
            .Utility = m_cboUtility(nIndex).Text
            .Units = m_cboUnits(nIndex).Text
            .PulsesPerUnit = CDbl(m_txtPulsePerUnit(nIndex).Text)
            .CalorificValue = CDbl(m_txtCalVal(nIndex).Text)
            .MeterFactor = CDbl(m_txtMeterFactor(nIndex).Text)
            .CO2Factor = CDbl(m_txtCO2Factor(nIndex).Text)
        End With
    End Sub

    ''' <summary>
    ''' Every factor on a channel page must be a number.
    ''' </summary>
    Private Function CheckChannel(ByVal nIndex As Integer) As Boolean
        Dim arrBoxes() As TextBox = {m_txtPulsePerUnit(nIndex), m_txtCalVal(nIndex), m_txtMeterFactor(nIndex), m_txtCO2Factor(nIndex)}
        Dim objBox As TextBox

        For Each objBox In arrBoxes
            If Not IsNumeric(objBox.Text) Then
                MsgBox(AppStrings.DfMsg2, MsgBoxStyle.Exclamation)
                objBox.Focus()
                Return False
            End If
        Next
        Return True
    End Function

    Private Function GetChannel(ByVal nIndex As Integer) As cPulseChannel
        Select Case nIndex
            Case 0
                Return mobjSurvey.PulseChannel1
            Case 1
                Return mobjSurvey.PulseChannel2
            Case Else
                Return mobjSurvey.PulseChannel3
        End Select
    End Function

    ''' <summary>
    ''' The pulse labels name the channel's units, e.g. "Pulses per m3:" and "m3 per Pulse:"; with
    ''' no units they read as the plain pulse factor and its inverse.
    ''' </summary>
    Private Sub ShowUnitLabels(ByVal nIndex As Integer)
        Dim strUnits As String = m_cboUnits(nIndex).Text

        If strUnits = String.Empty Or strUnits = AppStrings.None Then
            m_lblPulsePerUnit(nIndex).Text = AppStrings.DsspPulseFactor & ":"
            m_lblUnitPerPulse(nIndex).Text = AppStrings.DsspInversePulseFactor & ":"
        Else
            m_lblPulsePerUnit(nIndex).Text = AppStrings.DsspPulsePer & strUnits & ":"
            m_lblUnitPerPulse(nIndex).Text = strUnits & AppStrings.DsspPerPulse & ":"
        End If
    End Sub

    Private Sub cboUtility_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUtility1.SelectedIndexChanged, cboUtility2.SelectedIndexChanged, cboUtility3.SelectedIndexChanged
        Dim nIndex As Integer = Array.IndexOf(m_cboUtility, sender)

        If m_bLoading Or nIndex < 0 Then Return
        ' A new utility offers its own units, the first of them chosen.
        m_UnitsManager.PopulateUnitsCombo(m_cboUnits(nIndex), m_cboUtility(nIndex).Text)
        If m_cboUnits(nIndex).Items.Count > 0 Then m_cboUnits(nIndex).SelectedIndex = 0
        ShowUnitLabels(nIndex)
    End Sub

    Private Sub cboUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnits1.SelectedIndexChanged, cboUnits2.SelectedIndexChanged, cboUnits3.SelectedIndexChanged
        Dim nIndex As Integer = Array.IndexOf(m_cboUnits, sender)

        If m_bLoading Or nIndex < 0 Then Return
        ShowUnitLabels(nIndex)
    End Sub

    ''' <summary>
    ''' Pulses per unit and units per pulse are reciprocals: entering one fills in the other.
    ''' </summary>
    Private Sub txtPulsePerUnit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPulsePerUnit1.Leave, txtPulsePerUnit2.Leave, txtPulsePerUnit3.Leave
        Dim nIndex As Integer = Array.IndexOf(m_txtPulsePerUnit, sender)

        If nIndex >= 0 AndAlso IsNumeric(m_txtPulsePerUnit(nIndex).Text) AndAlso CDbl(m_txtPulsePerUnit(nIndex).Text) > 0 Then
            m_txtUnitPerPulse(nIndex).Text = CStr(1.0# / CDbl(m_txtPulsePerUnit(nIndex).Text))
        End If
    End Sub

    Private Sub txtUnitPerPulse_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnitPerPulse1.Leave, txtUnitPerPulse2.Leave, txtUnitPerPulse3.Leave
        Dim nIndex As Integer = Array.IndexOf(m_txtUnitPerPulse, sender)

        If nIndex >= 0 AndAlso IsNumeric(m_txtUnitPerPulse(nIndex).Text) AndAlso CDbl(m_txtUnitPerPulse(nIndex).Text) > 0 Then
            m_txtPulsePerUnit(nIndex).Text = CStr(1.0# / CDbl(m_txtUnitPerPulse(nIndex).Text))
        End If
    End Sub

    ''' <summary>
    ''' Each channel's tariff list holds the tariffs of that channel's utility, with the channel's
    ''' own tariff selected when it is among them.
    ''' </summary>
    Private Sub PopulateTariffs()
        Dim objChannel As cPulseChannel
        Dim i As Integer

        For i = 0 To 2
            objChannel = GetChannel(i)
            FillTariffCombo(m_cboTariff(i), objChannel.Utility, objChannel.TariffID, AppStrings.DownloadNoneAvailable)
        Next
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

        lblNotes.Text = String.Empty
        Select Case nPage
            Case 0
                lblDescription.Text = AppStrings.DownloadStepDescrip1
                lblNotes.Text = AppStrings.DsspLblNotes
                lblStep.Text = AppStrings.DsspStepLabel1
            Case 1
                lblDescription.Text = AppStrings.DownloadStepDescrip3
                lblStep.Text = AppStrings.DsspStepLabel3
            Case 2
                lblDescription.Text = AppStrings.DsspStepDescrip4
                lblStep.Text = AppStrings.DsspStepLabel4
            Case 3
                lblDescription.Text = AppStrings.DsspStepDescrip5
                lblStep.Text = AppStrings.DsspStepLabel5
            Case 4
                lblDescription.Text = AppStrings.DsspStepDescrip6
                lblStep.Text = AppStrings.DsspStepLabel6
            Case 5
                lblDescription.Text = AppStrings.DownloadStepDescrip8
                lblNotes.Text = AppStrings.DownloadStepNote8
                lblStep.Text = AppStrings.DsspStepLabel7
            Case Else
                lblDescription.Text = AppStrings.DownloadStepDescrip9
                lblStep.Text = String.Empty
        End Select

        btnBack.Enabled = (nPage > 1)
        ' Step 1 needs a logger to download; "(None available)" is a String.
        btnNext.Enabled = (nPage < m_Pages.Length - 1) And (nPage > 0 Or TypeOf lstLoggers.SelectedItem Is cSPP)
        btnFinish.Enabled = (nPage = m_Pages.Length - 1)
        btnHelp.Enabled = (nPage < 2)
        If btnFinish.Enabled Then
            Me.AcceptButton = btnFinish
        Else
            Me.AcceptButton = btnNext
        End If
    End Sub

    ''' <summary>
    ''' Reads the logger into &lt;current survey folder&gt;\&lt;FileName&gt;.csv and copies its name,
    ''' serial, start, interval and record count to the survey.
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

        ' In FTP mode the logger reads its DownloadFile instead of the device.
        bResult = mobjLogger.Download(m_strCSVFile)

        Cursor.Current = Cursors.Default
        m_bDownloading = False
        btnCancel.Enabled = True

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
#End Region

End Class
