' Hosts the professional survey view: a form that shows one survey as a chart with summary, raw
' data, statistics, costs and alarms tabs, and saves tariff, summary or alarm edits when it
' closes. Callers must supply tariffs through SetTariffs before SetSurvey, because SetSurvey looks
' up the survey's tariff in that collection. SetSurvey loads alarm thresholds and the interval
' choice, then starts a one-shot timer whose tick fills each tab in turn after the form is
' displayed. The mbCascadeFlag field is raised around programmatic control changes so that change
' handlers testing it skip their work. The chart, alarm and survey objects are held WithEvents so
' their events reach this form.
Imports GarviFen
Imports C1.Win.C1FlexGrid

Partial Public Class frmProSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView


    ''' <summary>
    ''' Created in Load, not in the constructor, so handlers that can fire earlier (such as Resize)
    ''' must check it for Nothing.
    ''' </summary>
    Private WithEvents m_ChartManager As cProChartManager
    Private WithEvents mobjSurvey As cProSurvey
    Private WithEvents m_AlarmManager As cProAlarmManager
    ''' <summary>
    ''' Cleared whenever a new survey is attached through SetSurvey.
    ''' </summary>
    Private m_ConnectionInfoChanged As Boolean = False
    Private mbIntegratedValuesDialogShown As Boolean = False

    ''' <summary>
    ''' Keeps the tariff collection for later lookups and hands the same collection to the chart
    ''' manager. Each tariff is appended to cboTariffs without clearing it first, so a second call
    ''' adds the entries again; the combo is sorted from Load on.
    ''' </summary>
    Public Sub SetTariffs(ByRef objTariffs As cTariffs) Implements ISurveyView.SetTariffs
        Dim objTariff As cTariff
        mobjTariffs = objTariffs
        m_ChartManager.Tariffs = mobjTariffs
        With cboTariffs
            For Each objTariff In mobjTariffs
                .Items.Add(objTariff)
            Next objTariff
        End With
    End Sub

    ''' <summary>
    ''' Accepts and ignores the array; this view uses only the single collection given to
    ''' SetTariffs.
    ''' </summary>
    Public Sub SetTariffsEx(ByRef arrTariffs() As cTariffs) Implements ISurveyView.SetTariffsEx
        'nop
    End Sub

    Public Sub SetMDIParent(ByRef objForm As System.Windows.Forms.Form) Implements ISurveyView.SetMDIParent
        Me.MdiParent = objForm
    End Sub

    ''' <summary>
    ''' Binds a survey to the view. mobjTariffs must already be set by SetTariffs, since the current
    ''' tariff is looked up from it by the survey's TariffID.
    ''' </summary>
    Friend Sub SetSurvey(ByRef objSurvey As ISurvey) Implements ISurveyView.SetSurvey
        Dim iRet As Integer

        mobjSurvey = objSurvey
        Me.Text = objSurvey.SurveyName
        m_ConnectionInfoChanged = False
        mobjCurrentTariff = mobjTariffs.GetTariff(mobjSurvey.TariffID)

        m_AlarmManager.Data = mobjSurvey.SurveyData
        ' Both current-1 thresholds at zero are treated as no alarms configured, so high and low
        ' zones are both shown and no threshold is copied. Otherwise the saved flags and all nine
        ' threshold pairs are loaded. Indexes 0 to 8 follow the order of cboAlarmSel items built
        ' in Load: current 1 to 3, voltage, power factor, energy, power, cost, CO2.
        If mobjSurvey.HighCurrent1Alarm = 0 And mobjSurvey.LowCurrent1Alarm = 0 Then
            m_AlarmManager.ShowHigh = True
            m_AlarmManager.ShowLow = True
        Else
            m_AlarmManager.ShowHigh = mobjSurvey.ShowHighAlarm
            m_AlarmManager.ShowLow = mobjSurvey.ShowLowAlarm
            m_AlarmManager.SetHighAlarm(0, mobjSurvey.HighCurrent1Alarm)
            m_AlarmManager.SetLowAlarm(0, mobjSurvey.LowCurrent1Alarm)
            m_AlarmManager.SetHighAlarm(1, mobjSurvey.HighCurrent2Alarm)
            m_AlarmManager.SetLowAlarm(1, mobjSurvey.LowCurrent2Alarm)
            m_AlarmManager.SetHighAlarm(2, mobjSurvey.HighCurrent3Alarm)
            m_AlarmManager.SetLowAlarm(2, mobjSurvey.LowCurrent3Alarm)
            m_AlarmManager.SetHighAlarm(3, mobjSurvey.HighVoltageAlarm)
            m_AlarmManager.SetLowAlarm(3, mobjSurvey.LowVoltageAlarm)
            m_AlarmManager.SetHighAlarm(4, mobjSurvey.HighPowerFactorAlarm)
            m_AlarmManager.SetLowAlarm(4, mobjSurvey.LowPowerFactorAlarm)
            m_AlarmManager.SetHighAlarm(5, mobjSurvey.HighEnergyAlarm)
            m_AlarmManager.SetLowAlarm(5, mobjSurvey.LowEnergyAlarm)
            m_AlarmManager.SetHighAlarm(6, mobjSurvey.HighPowerAlarm)
            m_AlarmManager.SetLowAlarm(6, mobjSurvey.LowPowerAlarm)
            m_AlarmManager.SetHighAlarm(7, mobjSurvey.HighCostAlarm)
            m_AlarmManager.SetLowAlarm(7, mobjSurvey.LowCostAlarm)
            m_AlarmManager.SetHighAlarm(8, mobjSurvey.HighCO2Alarm)
            m_AlarmManager.SetLowAlarm(8, mobjSurvey.LowCO2Alarm)
        End If
        ' The flag marks these checkbox changes as programmatic, so handlers that test it do not
        ' treat them as user edits.
        mbCascadeFlag = True
        chkHighAlarm.Checked = m_AlarmManager.ShowHigh
        chkLowAlarm.Checked = m_AlarmManager.ShowLow
        mbCascadeFlag = False

        m_ChartManager.Survey = mobjSurvey

        ' Maps the saved aggregation to a cboDataInterval position: 0 seconds (raw values) gives
        ' 1, 300 gives 2, and so on up to 3600 giving 7; any other value, such as -1, gives 0. For
        ' example 900 seconds selects item 4. This relies on the eight items added in Load.
        Select Case mobjSurvey.Options.DataAggregationSecs
            Case 0
                iRet = 1
            Case 300
                iRet = 2
            Case 600
                iRet = 3
            Case 900
                iRet = 4
            Case 1200
                iRet = 5
            Case 1800
                iRet = 6
            Case 3600
                iRet = 7
            Case Else
                iRet = 0
        End Select

        ' Raising the flag makes cboDataInterval_SelectedIndexChanged return at once, so setting
        ' the index here does not reload the survey data.
        mbCascadeFlag = True
        cboDataInterval.SelectedIndex = iRet
        mbCascadeFlag = False

        SetIntervalLabel()
        ' A one-millisecond interval makes Timer1_Tick run as soon as the message loop is free, so
        ' the tabs are filled after the form is shown rather than inside this call.
        Timer1.Interval = 1 ' for the start-up
        Timer1.Enabled = True

    End Sub

    Public Sub SetSurveyListener(ByRef objListener As cSurveyListener) Implements ISurveyView.SetSurveyListener
        mobjListener = objListener
    End Sub

    Public Sub ShowView() Implements ISurveyView.ShowView
        Me.Show()
    End Sub

    ''' <summary>
    ''' Loads the current language table into m_appStrings, which the AppStrings property returns,
    ''' and applies it to captions, tooltips and column headers. It must run before Load, which
    ''' builds combo items from AppStrings; the constructor ensures that.
    ''' </summary>
    Private Sub PopulateString()
        m_appStrings = LanguageLibrary.CurrentLanguage

        ZoominToolStripButton.ToolTipText = AppStrings.ProSurveyViewZoominToolStripButtonTTT
        ZoomOutToolStripButton.ToolTipText = AppStrings.ProSurveyViewZoomOutToolStripButtonTTT
        CrossHairToolStripButton.ToolTipText = AppStrings.ProSurveyViewCrossHairToolStripButtonTTT
        ArrowToolStripButton.ToolTipText = AppStrings.ProSurveyViewArrowToolStripButtonTTT
        OptionsToolStripButton.Text = AppStrings.ProSurveyViewOptionsToolStripButton
        OptionsToolStripButton.ToolTipText = AppStrings.ProSurveyViewOptionsToolStripButtonTTT
        AlarmsToolStripButton.ToolTipText = AppStrings.ProSurveyViewAlarmsToolStripButtonTTT
        GridToolStripButton.Text = AppStrings.ProSurveyViewGridToolStripButton
        GridToolStripButton.ToolTipText = AppStrings.ProSurveyViewGridToolStripButtonTTT
        lblCoords.Text = AppStrings.ProSurveyViewLblCoords

        TabPageChart.Text = AppStrings.SurveyCommonTabChart
        TabPageSummary.Text = AppStrings.SurveyCommonTabSummary
        Column1.HeaderText = AppStrings.ProSurveyViewColumn1HT
        Column2.HeaderText = AppStrings.ProSurveyViewColumn2HT
        TabPageData.Text = AppStrings.SurveyCommonTabData
        Count.HeaderText = AppStrings.ProSurveyViewCountHT
        DateTime.HeaderText = AppStrings.ProSurveyViewDateTimeHT
        Cost.HeaderText = AppStrings.ProSurveyViewCostHT
        Energy.HeaderText = AppStrings.ProSurveyViewEnergyHT
        Power.HeaderText = AppStrings.ProSurveyViewPowerHT
        Current.HeaderText = AppStrings.ProSurveyViewCurrentHT
        TabPageStatistics.Text = AppStrings.SurveyCommonTabStatistics
        TabPageCosts.Text = AppStrings.SurveyCommonTabCost
        btnRecalc.Text = AppStrings.ProSurveyViewBtnRecalc
        Label1.Text = AppStrings.ProSurveyViewLabel1
        TabPageAlarms.Text = AppStrings.SurveyCommonTabAlarm
        chkLowAlarm.Text = AppStrings.ProSurveyViewChkLowAlarm
        chkHighAlarm.Text = AppStrings.ProSurveyViewChkHighAlarm
        Label2.Text = AppStrings.ProSurveyViewLabel2
        Text = AppStrings.ProSurveyViewText
        ThreeDToolStripButton.ToolTipText = AppStrings.ProSurveyThreeDToolStripButtonTTT
        ToolStripLabel2.Text = AppStrings.ProSurveyToolStripLbl2
        ToolStripLabelInterval.Text = AppStrings.ProSurveyToolStripLbl1
        lblInterval.Text = AppStrings.ProSurveyLblInterval
    End Sub

    ''' <summary>
    ''' Keeps the MDI main form so InitialiseLanguage can pass language setup to it.
    ''' </summary>
    Public Sub New(ByRef _parent As frmMDIMain)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        m_parent = _parent
        PopulateString()
    End Sub

    Private Sub InitialiseLanguage()
        m_parent.InitialiseLanguage()
    End Sub
    ''' <summary>
    ''' Builds the chart manager, alarm manager and the item lists of the trace, alarm and interval
    ''' combos. Setting Width and Height here raises Resize before m_ChartManager exists, which is
    ''' why the Resize handler tests it for Nothing.
    ''' </summary>
    Private Sub frmSurveyView_Load(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iLast As Short
        Dim f As System.Drawing.Font
        Me.Width = 700
        Me.Height = 450
        f = New System.Drawing.Font("Arial", 8)

        C1FlexAlarms.Font = f
        C1FlexCosts.Font = f
        C1FlexStatistics.Font = f
        dgvData.Font = f
        dgvSummary.Font = f
        ' Mono's DataGridView regenerates bound columns when its handle is made, so it is made now.
        dgvData.Handle.ToInt64()

        m_ChartManager = New cProChartManager
        m_ChartManager.Chart = Chart1
        m_ChartManager.Initialize(Me.AppStrings)
        lblCoords.Text = vbNullString
        lblCoords.Visible = False
        m_ChartManager.CoordsLabel = lblCoords
        GridToolStripButton.Checked = True
        m_ChartManager.ShowGridLines(True)

        ' Item order matters: IsInstantaneousParameterSelected tests positions 1 (energy), 3
        ' (cost), 8 (CO2) and 10 (reactive energy) of this list.
        With cboGraphTrace
            .AutoSize = False
            .Width = 160
            .Height = 20
            .Items.Clear()
            .Items.Add(AppStrings.SurveyCommonCboGraphTraceCurrent)
            .Items.Add(AppStrings.SurveyCommonEnergy)
            .Items.Add(AppStrings.SurveyCommonPower)
            .Items.Add(AppStrings.SurveyCommonCost)
            .Items.Add(AppStrings.SurveyCommonVoltage)
            .Items.Add(AppStrings.SurveyCommonPowerFactor)
            .Items.Add(AppStrings.SurveyCommonCboGraphTraceVoltage)
            .Items.Add(AppStrings.SurveyCommonCboGraphTracePower)
            .Items.Add(AppStrings.SurveyCommonCboGraphTraceCo2)
            .Items.Add(AppStrings.SurveyCommonCboGraphTraceKVA)
            .Items.Add("Reactive Energy (kVArh)")
        End With
        FormatStatsGrid()

        m_AlarmManager = New cProAlarmManager
        'Set up the alarm grid
        m_AlarmManager.SetGrid(C1FlexAlarms)
        ' Item positions match the alarm indexes used by SetHighAlarm and SetLowAlarm in
        ' SetSurvey, with KVA added at position 9.
        With cboAlarmSel
            .AutoSize = False
            .Width = 135
            .Items.Clear()
            .Items.Add(AppStrings.SurveyCommonCboAlarmSelCurrent1)
            .Items.Add(AppStrings.SurveyCommonCboAlarmSelCurrent2)
            .Items.Add(AppStrings.SurveyCommonCboAlarmSelCurrent3)
            .Items.Add(AppStrings.SurveyCommonVoltage)
            .Items.Add(AppStrings.SurveyCommonPowerFactor)
            .Items.Add(AppStrings.SurveyCommonEnergy)
            .Items.Add(AppStrings.SurveyCommonPower)
            .Items.Add(AppStrings.SurveyCommonCost)
            .Items.Add(AppStrings.SurveyCommonCboAlarmSelCo2)
            .Items.Add(AppStrings.SurveyCommonCboGraphTraceKVA)
        End With
        C1FlexAlarms.Font = dgvData.Font

        'Clear the tab captions
        For iLast = 0 To TabControl.TabCount - 1
            TabControl.TabPages(iLast).Text = vbNullString
        Next iLast

        cboTariffs.Sorted = True

        With cboDataInterval.Items
            .Add(AppStrings.PlusSurveyCboIntervalItem1)
            .Add(AppStrings.PlusSurveyCboIntervalItem2)
            .Add(AppStrings.PlusSurveyCboIntervalItem3)
            .Add(AppStrings.PlusSurveyCboIntervalItem4)
            .Add(AppStrings.PlusSurveyCboIntervalItem5)
            .Add(AppStrings.PlusSurveyCboIntervalItem6)
            .Add(AppStrings.PlusSurveyCboIntervalItem7)
            .Add(AppStrings.PlusSurveyCboIntervalItem8)
        End With

        ' The 3D button and the interval selector are hidden, though SetSurvey still sets the
        ' selector's index.
        ThreeDToolStripButton.Visible = False
        ToolStripLabelInterval.Visible = False
        cboDataInterval.Visible = False
    End Sub

    ''' <summary>
    ''' Checks for unsaved changes on the selected tab only, so edits on other tabs are not prompted
    ''' for. Setting e.Cancel keeps the form open when the user chooses Cancel.
    ''' </summary>
    Private Sub frmSurveyView_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        If TabControl.SelectedTab.Name = "TabPageCosts" Then
            With C1FlexCosts
                ' Commits a cell still being edited so the tariff's dirty flag includes that
                ' change.
                .FinishEditing()
            End With
            If mobjCurrentTariff.GetDirtyFlag() = True Then
                If Me.SaveTariff(False) = System.Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            Else  ' the tariff has not been changed but the user may have selected a different tariff from the droplist.
                ' Saved even without edits, so choosing another tariff from the list is kept with
                ' the survey.
                mobjSurvey.TariffID = mobjCurrentTariff.ID
                mobjSurvey.Save(False)
            End If

        ElseIf TabControl.SelectedTab.Name = "TabPageSummary" Then
            Dim strSurveyName As String
            ' EndEdit plus DoEvents lets the grid push its last value before SurveyEdited compares
            ' it.
            dgvSummary.EndEdit() ' to ensure the last modifications get saved
            Application.DoEvents()
            If SurveyEdited() = True Then
                Dim Result As System.Windows.Forms.DialogResult = System.Windows.Forms.MessageBox.Show(AppStrings.SurveyCommonMsg3, AppStrings.AppTitle, System.Windows.Forms.MessageBoxButtons.YesNoCancel, System.Windows.Forms.MessageBoxIcon.Question)
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                ElseIf Result = System.Windows.Forms.DialogResult.No Then
                    e.Cancel = False
                ElseIf Result = System.Windows.Forms.DialogResult.Yes Then
                    ' The old name is kept so the listener can be told of a rename. The survey
                    ' from GetSurvey replaces mobjSurvey and is saved only when its name is not
                    ' empty.
                    strSurveyName = mobjSurvey.SurveyName
                    mobjSurvey = Me.GetSurvey
                    If mobjSurvey.SurveyName <> vbNullString Then
                        mobjSurvey.Save(False)
                        If mobjSurvey.SurveyName <> strSurveyName Then
                            If mobjListener IsNot Nothing Then
                                mobjListener.NotifySurveyNameChanged(strSurveyName, mobjSurvey.SurveyName)
                            End If
                        End If
                    End If
                End If
            End If

        Else
            ' On any other tab only the alarm manager's dirty flag is checked; Yes saves the
            ' survey without further prompts.
            If m_AlarmManager.DirtyFlag = True Then
                Dim Result As System.Windows.Forms.DialogResult = System.Windows.Forms.MessageBox.Show(AppStrings.SurveyCommonMsg4, AppStrings.AppTitle, System.Windows.Forms.MessageBoxButtons.YesNoCancel, System.Windows.Forms.MessageBoxIcon.Question)
                If Result = System.Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                ElseIf Result = System.Windows.Forms.DialogResult.No Then
                    e.Cancel = False
                ElseIf Result = System.Windows.Forms.DialogResult.Yes Then
                    mobjSurvey.Save(False)
                End If
            End If

        End If

    End Sub
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    ''' <summary>
    ''' Keeps the coordinate label placed on the chart as the form is resized.
    ''' </summary>
    Private Sub frmProSurveyView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If m_ChartManager IsNot Nothing Then
            m_ChartManager.PositionCoordLabel()
        End If
    End Sub

    ''' <summary>
    ''' Zooming in is turned off while the chart is in 3D.
    ''' </summary>
    Private Sub ThreeDToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThreeDToolStripButton.Click
        If ThreeDToolStripButton.Checked = True Then
            m_ChartManager.Set3D(True)
        Else
            m_ChartManager.Set3D(False)
        End If
        ZoominToolStripButton.Enabled = Not ThreeDToolStripButton.Checked
    End Sub

    ''' <summary>
    ''' Zoom and tracking are mutually exclusive: entering zoom mode turns tracking off and shows
    ''' the magnifier cursor.
    ''' </summary>
    Private Sub ZoominToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoominToolStripButton.Click
        Dim clsCursor As New System.Windows.Forms.Cursor(GetType(frmPulseSurveyView), "magnify.cur")
        Me.Cursor = clsCursor
        m_ChartManager.SetTrackingMode(False)
        m_ChartManager.SetZoomMode(True)
    End Sub

    ''' <summary>
    ''' Once the chart is back at full view, the zoom-out button is disabled and the arrow cursor
    ''' restored.
    ''' </summary>
    Private Sub ZoomOutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripButton.Click
        m_ChartManager.Unzoom()
        If m_ChartManager.IsZoomed = False Then
            ZoomOutToolStripButton.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.Arrow
        End If
    End Sub

    ''' <summary>
    ''' Tracking shows crosshair coordinates, so zoom mode is turned off first.
    ''' </summary>
    Private Sub CrossHairToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrossHairToolStripButton.Click
        m_ChartManager.SetZoomMode(False)
        m_ChartManager.SetTrackingMode(True)
        Me.Cursor = System.Windows.Forms.Cursors.Cross
    End Sub

    Private Sub ArrowToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrowToolStripButton.Click
        ResetArrowCursor()
    End Sub

    ''' <summary>
    ''' Runs once per enable, since the timer turns itself off first. It draws the chart, then
    ''' builds each tab in order, restoring its caption and refreshing so progress shows.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer1.Enabled = False

        ' Start with the chart - its easy
        ZoomOutToolStripButton.Enabled = False

        ' With no trace chosen yet, selecting item 1 (energy) raises
        ' cboGraphTrace_SelectedIndexChanged, which draws the chart; otherwise the chart is drawn
        ' directly.
        If cboGraphTrace.SelectedIndex = -1 Then
            cboGraphTrace.SelectedIndex = 1  ' this triggers the chart drawing
        Else
            DrawChart()
        End If


        Me.Refresh()
        TabControl.TabPages(0).Text = AppStrings.SurveyCommonTabChart
        TabControl.Refresh()
        ShowSummary()
        TabControl.TabPages(1).Text = AppStrings.SurveyCommonTabSummary
        TabControl.Refresh()
        ShowDataTable()
        TabControl.TabPages(2).Text = AppStrings.SurveyCommonTabData
        TabControl.Refresh()

        ' Statistics are computed over the full survey period only while no row filter is active
        ' on the data view.
        If mobjSurvey.SurveyData.DataView.RowFilter = vbNullString Then
            ShowStatistics(mobjSurvey.SurveyData.StartDate, mobjSurvey.SurveyData.EndDate)
        End If
        TabControl.TabPages(3).Text = AppStrings.SurveyCommonTabStatistics
        TabControl.Refresh()

        ' The current tariff is selected only if it is in the combo list, and then the recalculate
        ' button is hidden.
        If cboTariffs.Items.Contains(mobjCurrentTariff) Then
            cboTariffs.SelectedItem = mobjCurrentTariff
            btnRecalc.Visible = False
        End If
        TabControl.TabPages(4).Text = AppStrings.SurveyCommonTabCost
        TabControl.Refresh()

        ' After a reload the alarm variable shown before stays chosen.
        If cboAlarmSel.SelectedIndex = -1 Then cboAlarmSel.SelectedIndex = 0
        TabControl.TabPages(5).Text = AppStrings.SurveyCommonTabAlarm
        TabControl.Refresh()

        ' Places the interval label 5 pixels to the right of the last tab header.
        Dim Rect As Rectangle = TabControl.GetTabRect(TabControl.TabPages.Count - 1)
        lblInterval.Left = Rect.Right + 5

    End Sub

    ''' <summary>
    ''' Energy, cost, CO2 and reactive energy cannot be drawn from raw instantaneous readings. When
    ''' one is chosen while aggregation is 0, the aggregation is switched to -1 and the chart
    ''' redrawn at that interval. For example, the first tick selects energy; with aggregation 0,
    ''' this path is taken instead of a direct draw.
    ''' </summary>
    Private Sub cboGraphTrace_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGraphTrace.SelectedIndexChanged

        ' If the user picks something that cannot use instantaneous values then change the aggregation automatically 
        If IsInstantaneousParameterSelected() = False And mobjSurvey.Options.DataAggregationSecs = 0 Then
            CursorWait()
            Me.Cursor = Cursors.WaitCursor
            mobjSurvey.Options.DataAggregationSecs = -1  'all data
            ReDisplayChartAtChangedInterval()
            ToolStripButtonShowAll.Text = "Show All..."
            ToolStripButtonShowAll.ToolTipText = "Show all raw data values"
        Else
            DrawChart()
        End If

    End Sub

    Private Sub GridToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridToolStripButton.Click
        m_ChartManager.ShowGridLines(GridToolStripButton.Checked)
    End Sub

    Private Sub AlarmsToolStripButton_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlarmsToolStripButton.CheckStateChanged
        ShowAlarmZones(AlarmsToolStripButton.Checked)
    End Sub

    ''' <summary>
    ''' Reloads the survey and rebuilds every tab. Returns at once while mbCascadeFlag is set, as
    ''' during SetSurvey. The aggregation set here follows the trace type: 0 for instantaneous
    ''' traces, -1 otherwise.
    ''' </summary>
    Private Sub cboDataInterval_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDataInterval.SelectedIndexChanged
        Dim lSecs As Integer

        If mbCascadeFlag = True Then Exit Sub
        CursorWait()
        Me.Cursor = Cursors.WaitCursor

        lSecs = 0
        If IsInstantaneousParameterSelected() = False Then lSecs = -1  'all data 
        mobjSurvey.Options.DataAggregationSecs = lSecs

        ' A status message is shown during the reload and cleared at the end with Nothing and -1.
        mobjListener.NotifyStatus(AppStrings.SurveyCommonStatusMsg1, 0)
        ' The data is loaded first so the alarm manager, chart and tabs below all work on the
        ' reloaded survey data.
        mobjSurvey.LoadData(mobjCurrentTariff)
        m_AlarmManager.Data = mobjSurvey.SurveyData
        If mobjSurvey.HighCurrent1Alarm = 0 And mobjSurvey.LowCurrent1Alarm = 0 Then
            m_AlarmManager.ShowHigh = True
            m_AlarmManager.ShowLow = True
        Else
            m_AlarmManager.ShowHigh = mobjSurvey.ShowHighAlarm
            m_AlarmManager.ShowLow = mobjSurvey.ShowLowAlarm
            m_AlarmManager.SetHighAlarm(0, mobjSurvey.HighCurrent1Alarm)
            m_AlarmManager.SetLowAlarm(0, mobjSurvey.LowCurrent1Alarm)
            m_AlarmManager.SetHighAlarm(1, mobjSurvey.HighCurrent2Alarm)
            m_AlarmManager.SetLowAlarm(1, mobjSurvey.LowCurrent2Alarm)
            m_AlarmManager.SetHighAlarm(2, mobjSurvey.HighCurrent3Alarm)
            m_AlarmManager.SetLowAlarm(2, mobjSurvey.LowCurrent3Alarm)
            m_AlarmManager.SetHighAlarm(7, mobjSurvey.HighCostAlarm)
            m_AlarmManager.SetLowAlarm(7, mobjSurvey.LowCostAlarm)
        End If
        DrawChart()
        ShowSummary()
        ShowDataTable()
        ShowStatistics(mobjSurvey.SurveyData.StartDate, mobjSurvey.SurveyData.EndDate)
        ShowCosts(mobjCurrentTariff)
        SetIntervalLabel()

        CursorDefault()
        Me.Cursor = Cursors.Default
        mobjListener.NotifyStatus(Nothing, -1)
    End Sub

    ''' <summary>
    ''' Opens the options dialog on the phase colours tab. On OK the colours are always applied, but
    ''' the survey options are replaced and the view reloaded only if the dialog reports changes.
    ''' The dialog is hidden and DoEvents called so the form repaints before the reload.
    ''' </summary>
    Private Sub OptionsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripButton.Click
        Dim objOptions As New frmOptions
        With objOptions
            .Initialize()
            .SetOptions(mobjSurvey.Options)
            .SetColours(gobjPhaseColours)
            .TabControl1.SelectedTab = .TabControl1.TabPages("TabPagePhaseColours")
            .IsDirty = False
            .ShowDialog()
        End With
        If objOptions.DialogResult = System.Windows.Forms.DialogResult.OK Then
            objOptions.UpdateColours(gobjPhaseColours)
            If objOptions.IsDirty = True Then
                objOptions.Visible = False
                Application.DoEvents()
                mobjSurvey.Options = objOptions.GetOptions
                Application.DoEvents()
                CursorWait()
                Application.DoEvents()
                Me.Reload()
            End If
        End If

        objOptions.Dispose()
    End Sub

    ''' <summary>
    ''' The display interval is the aggregation interval, except when aggregation is 0 (raw data),
    ''' where it equals the survey's log interval. For example, a 60-second log with 900-second
    ''' aggregation shows both values; with aggregation 0 both parts show the log interval.
    ''' </summary>
    Private Sub SetIntervalLabel()
        Dim strTemp As String

        strTemp = GetIntervalText(mobjSurvey.AggregationIntervalSecs)
        If mobjSurvey.Options.DataAggregationSecs = 0 Then
            strTemp = GetIntervalText(mobjSurvey.LogIntervalSecs)
        End If

        lblInterval.Text = "Survey Interval: " & GetIntervalText(mobjSurvey.LogIntervalSecs) & "  Display Interval: " & strTemp
    End Sub

    ''' <summary>
    ''' Asks whether to save tariff changes and returns Yes, No or Cancel. FormClosing cancels the
    ''' close on Cancel. On Yes, the name dialog repeats until a save is done or the user cancels.
    ''' CursorDefault at the end runs on every path, including each Exit Do.
    ''' </summary>
    Private Function SaveTariff(ByVal bUpdateGUI As Boolean) As System.Windows.Forms.DialogResult
        Dim Result As System.Windows.Forms.DialogResult
        Dim dlg As frmSaveTariff
        Dim strTemp As String
        Dim bTariffExists As Boolean
        Dim bRenameExisting As Boolean
        Dim objTariff As cTariff
        Dim objNew As cTariff

        Result = MsgBox(AppStrings.SurveyCommonMsg1, MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Nothing)
        If Result = Windows.Forms.DialogResult.Yes Then
            bTariffExists = False
            bRenameExisting = False

            dlg = New frmSaveTariff
            With dlg.TextBox1
                .Text = mobjCurrentTariff.Name
            End With
            ' An empty name shows the dialog again. Keeping the current name updates the current
            ' tariff in place.
            Do
                With dlg.TextBox1
                    .SelectAll()
                End With
                Result = dlg.ShowDialog()
                If Result = System.Windows.Forms.DialogResult.OK Then
                    strTemp = dlg.TextBox1.Text.Trim
                    If strTemp <> vbNullString Then
                        If strTemp = mobjCurrentTariff.Name Then
                            bRenameExisting = True
                        Else
                            ' Here bTariffExists starts True and is cleared when the name matches
                            ' a listed tariff. True at the end means the name is new and a tariff
                            ' is added.
                            bTariffExists = True
                            For Each objTariff In cboTariffs.Items
                                If objTariff.Name = strTemp Then
                                    bTariffExists = False
                                    ' On a match the user decides: Yes makes that tariff current
                                    ' and overwrites it with the grid contents; Cancel ends with
                                    ' Cancel; No leaves both flags False, so the name dialog is
                                    ' shown again.
                                    Result = MsgBox(AppStrings.SurveyCommonMsg2, MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, vbNullString)
                                    If Result = System.Windows.Forms.DialogResult.Yes Then
                                        mobjCurrentTariff = objTariff
                                        bRenameExisting = True
                                    ElseIf Result = System.Windows.Forms.DialogResult.Cancel Then
                                        SaveTariff = System.Windows.Forms.DialogResult.Cancel
                                        Exit Do
                                    Else
                                        Exit For
                                    End If
                                End If
                            Next objTariff

                        End If
                        ' Grid rows become the tariff's items. Only after the view's collection
                        ' accepts the update is the global manager given a Clone, the tariffs
                        ' saved and the survey pointed at the tariff.
                        If bRenameExisting = True Then
                            CursorWait()
                            mobjCurrentTariff.TariffItems = GetTariffItemsFromGrid()
                            If mobjTariffs.Update(mobjCurrentTariff) = True Then
                                mobjCurrentTariff.SetDirtyFlag(False)
                                gobjTariffManager.Update(mobjCurrentTariff.Clone)
                                gobjTariffManager.SaveTariffs()
                                mobjSurvey.TariffID = mobjCurrentTariff.ID
                                mobjSurvey.Save(bUpdateGUI)
                            End If
                            SaveTariff = System.Windows.Forms.DialogResult.Yes
                            Exit Do
                        ElseIf bTariffExists = True Then
                            CursorWait()
                            objNew = gobjTariffManager.Add(strTemp, mobjCurrentTariff.Supplier, mobjCurrentTariff.Utility)
                            objNew.TariffItems = GetTariffItemsFromGrid()
                            mobjTariffs.Add(objNew)
                            mobjCurrentTariff.SetDirtyFlag(False)
                            gobjTariffManager.Update(objNew)
                            gobjTariffManager.SaveTariffs()
                            cboTariffs.Items.Add(objNew)
                            mobjSurvey.TariffID = objNew.ID
                            mobjSurvey.Save(bUpdateGUI)
                            SaveTariff = System.Windows.Forms.DialogResult.Yes
                            Exit Do
                        End If
                    End If
                Else
                    SaveTariff = System.Windows.Forms.DialogResult.Cancel
                    Exit Do
                End If
            Loop

        ElseIf Result = System.Windows.Forms.DialogResult.No Then
            SaveTariff = System.Windows.Forms.DialogResult.No
        ElseIf Result = System.Windows.Forms.DialogResult.Cancel Then
            SaveTariff = System.Windows.Forms.DialogResult.Cancel
        End If
        CursorDefault()
    End Function

    ''' <summary>
    ''' Leaves both zoom and tracking modes off and restores the default cursor.
    ''' </summary>
    Private Sub ResetArrowCursor()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        m_ChartManager.SetZoomMode(False)
        m_ChartManager.SetTrackingMode(False)
    End Sub

    ''' <summary>
    ''' Returns False for positions 1, 3, 8 and 10 of the trace list (energy, cost, CO2, reactive
    ''' energy) and True for all others, including -1 when nothing is selected.
    ''' </summary>
    Private Function IsInstantaneousParameterSelected() As Boolean
        Dim iSel As Integer

        iSel = cboGraphTrace.SelectedIndex
        If (iSel = 1) Or (iSel = 3) Or (iSel = 8) Or (iSel = 10) Then
            Return False
        Else
            Return True
        End If

    End Function

End Class
