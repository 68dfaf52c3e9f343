' Implements a form that shows a pulse survey (chart, alarms, statistics and data tabs) through
' the ISurveyView interface. Callers hand it a listener, tariffs and an MDI parent, then call
' SetSurvey, which fills the channel and interval combos, loads saved alarm limits into
' cPulseAlarmManager, formats the statistics grid, gives the survey to cPulseChartManager and
' starts Timer1. Both managers are created only in the Load handler, so SetSurvey needs the form
' to have been shown first through ShowView. The constructor runs PopulateString for captions, and
' SetSurvey later replaces some of them with survey-specific text.
Imports C1.Win.C1FlexGrid
Imports GarviFen

Partial Public Class frmPulseSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView

#Region " Class Level"
    Private WithEvents m_ChartManager As cPulseChartManager
    Private WithEvents m_Survey As cPulseSurvey
    Private WithEvents m_AlarmManager As cPulseAlarmManager

#End Region
#Region " Methods"
    Public Sub SetSurveyListener(ByRef objListener As cSurveyListener) Implements ISurveyView.SetSurveyListener
        mobjListener = objListener
    End Sub
    Public Sub ShowView() Implements ISurveyView.ShowView
        Me.Show()

    End Sub
    ''' <summary>
    ''' Keeps the whole array, but SetSurvey reads only element 0, so it must be called with a
    ''' non-empty array before SetSurvey.
    ''' </summary>
    Public Sub SetTariffsEx(ByRef arrTariffs() As cTariffs) Implements ISurveyView.SetTariffsEx
        mobjTariffs = arrTariffs
    End Sub
    Public Sub SetTariffs(ByRef objTariffs As cTariffs) Implements ISurveyView.SetTariffs

    End Sub
    Public Sub SetMDIParent(ByRef objForm As Form) Implements ISurveyView.SetMDIParent
        Me.MdiParent = objForm

    End Sub
    ''' <summary>
    ''' Runs after Load because it uses m_AlarmManager and m_ChartManager, which Load creates. It
    ''' also needs SetTariffsEx to have been called when at least one channel is in use.
    ''' </summary>
    Friend Sub SetSurvey(ByRef objSurvey As ISurvey) Implements ISurveyView.SetSurvey
        Dim iInterval As Integer
        Dim objFirstChannel As cPulseChannel = Nothing

        m_Survey = objSurvey
        Me.Text = objSurvey.SurveyName

        ' Holds all three channel utilities in channel order, including any that are None.
        m_ListedUtilities = {m_Survey.PulseChannel1.Utility, m_Survey.PulseChannel2.Utility, m_Survey.PulseChannel3.Utility}
        cboChannels.Items.Clear()
        ' Only channels whose Utility is not None are listed, and objFirstChannel becomes the
        ' first one listed. For example, if channel 1 is None and channels 2 and 3 are set, the
        ' combo has two items and channel 2's tariff is used.
        If m_Survey.PulseChannel1.Utility <> AppStrings.None Then
            cboChannels.Items.Add(m_Survey.PulseChannel1.Description)
            objFirstChannel = m_Survey.PulseChannel1
        End If
        If m_Survey.PulseChannel2.Utility <> AppStrings.None Then
            cboChannels.Items.Add(m_Survey.PulseChannel2.Description)
            If objFirstChannel Is Nothing Then
                objFirstChannel = m_Survey.PulseChannel2
            End If
        End If
        If m_Survey.PulseChannel3.Utility <> AppStrings.None Then
            cboChannels.Items.Add(m_Survey.PulseChannel3.Description)
            If objFirstChannel Is Nothing Then
                objFirstChannel = m_Survey.PulseChannel3
            End If
        End If

        ' When no channel is in use, the combo stays empty and mobjCurrentTariff keeps its earlier
        ' value.
        If Not objFirstChannel Is Nothing Then
            mobjCurrentTariff = mobjTariffs(0).GetTariff(objFirstChannel.TariffID)
            cboChannels.SelectedIndex = 0
        End If

        ' Overwrites the generic captions set by PopulateString, even for channels whose utility
        ' is None.
        chkC1Y1.Text = m_Survey.PulseChannel1.Description
        chkC2Y1.Text = m_Survey.PulseChannel2.Description
        chkC3Y1.Text = m_Survey.PulseChannel3.Description
        chkC1Y2.Text = m_Survey.PulseChannel1.Description
        chkC2Y2.Text = m_Survey.PulseChannel2.Description
        chkC3Y2.Text = m_Survey.PulseChannel3.Description

        ' Maps the aggregation period in seconds to an index into the eight items Load adds to
        ' cboDataInterval. For example, 900 gives index 4, the fifth item, and any unlisted period
        ' falls back to index 0.
        Select Case m_Survey.Options.DataAggregationSecs
            Case Is = 0 : iInterval = 1
            Case Is = 300 : iInterval = 2
            Case Is = 600 : iInterval = 3
            Case Is = 900 : iInterval = 4
            Case Is = 1200 : iInterval = 5
            Case Is = 1800 : iInterval = 6
            Case Is = 3600 : iInterval = 7
            Case Else : iInterval = 0
        End Select
        ' The flag is True only while the index is set from code, and it is cleared right after.
        mbCascadeFlag = True
        cboDataInterval.SelectedIndex = iInterval
        mbCascadeFlag = False

        ' Data and units go in before any alarm limits are applied.
        m_AlarmManager.Data = m_Survey.SurveyData
        m_AlarmManager.SetChannelUnits(m_Survey.PulseChannel1.Units, m_Survey.PulseChannel2.Units, m_Survey.PulseChannel3.Units)
        ' Alarm slots run four per channel in the order consumption, cost, energy, CO2, so slot =
        ' (channel - 1) * 4 + measure. For example, channel 2 energy is 4 + 2 = 6.
        If m_Survey.HasAlarmsSet() = False Then
            'First time viewing a recently created survey
            'Leave Alarms set but show HigLow alarms
            m_AlarmManager.ShowHigh = True
            m_AlarmManager.ShowLow = True
        Else
            'Alarms viewed before 
            'Show alarms as they were on exit
            m_AlarmManager.ShowHigh = m_Survey.ShowHighAlarm
            m_AlarmManager.ShowLow = m_Survey.ShowLowAlarm

            m_AlarmManager.SetHighAlarm(0, m_Survey.C1HighConsumptionAlarm)
            m_AlarmManager.SetLowAlarm(0, m_Survey.C1LowConsumptionAlarm)

            m_AlarmManager.SetHighAlarm(1, m_Survey.C1HighCostAlarm)
            m_AlarmManager.SetLowAlarm(1, m_Survey.C1LowCostAlarm)

            m_AlarmManager.SetHighAlarm(2, m_Survey.C1HighEnergyAlarm)
            m_AlarmManager.SetLowAlarm(2, m_Survey.C1LowEnergyAlarm)

            m_AlarmManager.SetHighAlarm(3, m_Survey.C1HighCO2Alarm)
            m_AlarmManager.SetLowAlarm(3, m_Survey.C1LowCO2Alarm)

            'Channel 2
            m_AlarmManager.SetHighAlarm(4, m_Survey.C2HighConsumptionAlarm)
            m_AlarmManager.SetLowAlarm(4, m_Survey.C2LowConsumptionAlarm)

            m_AlarmManager.SetHighAlarm(5, m_Survey.C2HighCostAlarm)
            m_AlarmManager.SetLowAlarm(5, m_Survey.C2LowCostAlarm)

            m_AlarmManager.SetHighAlarm(6, m_Survey.C2HighEnergyAlarm)
            m_AlarmManager.SetLowAlarm(6, m_Survey.C2LowEnergyAlarm)

            m_AlarmManager.SetHighAlarm(7, m_Survey.C2HighCO2Alarm)
            m_AlarmManager.SetLowAlarm(7, m_Survey.C2LowCO2Alarm)

            'Channel 3
            m_AlarmManager.SetHighAlarm(8, m_Survey.C3HighConsumptionAlarm)
            m_AlarmManager.SetLowAlarm(8, m_Survey.C3LowConsumptionAlarm)

            m_AlarmManager.SetHighAlarm(9, m_Survey.C3HighCostAlarm)
            m_AlarmManager.SetLowAlarm(9, m_Survey.C3LowCostAlarm)

            m_AlarmManager.SetHighAlarm(10, m_Survey.C3HighEnergyAlarm)
            m_AlarmManager.SetLowAlarm(10, m_Survey.C3LowEnergyAlarm)

            m_AlarmManager.SetHighAlarm(11, m_Survey.C3HighCO2Alarm)
            m_AlarmManager.SetLowAlarm(11, m_Survey.C3LowCO2Alarm)
        End If
        ' Mirrors the manager's show flags into the checkboxes while the flag is raised, as with
        ' the interval combo.
        mbCascadeFlag = True
        chkHighAlarm.Checked = m_AlarmManager.ShowHigh
        chkLowAlarm.Checked = m_AlarmManager.ShowLow
        mbCascadeFlag = False

        'Format statistics grid
        FormatStatsGrid()


        'Populate chart
        m_ChartManager.Survey = m_Survey

        'Initialise interval label
        SetIntervalLabel()

        'Populate alarm grid
        Timer1.Interval = 1
        Timer1.Enabled = True
    End Sub
    Public Sub PopulateString()
        ' Loads the current language object before any caption is read.
        m_appStrings = CType(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)

        ZoominToolStripButton.ToolTipText = AppStrings.PlusSurveyZoominToolStripButtonTTT
        ZoomOutToolStripButton.ToolTipText = AppStrings.PlusSurveyZoomOutToolStripButtonTTT
        CrossHairToolStripButton.ToolTipText = AppStrings.PlusSurveyCrossHairToolStripButtonTTT
        ArrowToolStripButton.ToolTipText = AppStrings.PlusSurveyArrowToolStripButtonTTT
        OptionsToolStripButton.Text = AppStrings.PlusSurveyOptionsToolStripButton
        OptionsToolStripButton.ToolTipText = AppStrings.PlusSurveyOptionsToolStripButtonTTT
        AlarmsToolStripButton.ToolTipText = AppStrings.PlusSurveyAlarmsToolStripButtonTTT
        GridToolStripButton.Text = AppStrings.PlusSurveyGridToolStripButton
        GridToolStripButton.ToolTipText = AppStrings.PlusSurveyGridToolStripButtonTTT
        ThreeDToolStripButton.ToolTipText = AppStrings.PlusSurveyThreeDToolStripButtonTTT
        PieChartToolStripButton.ToolTipText = AppStrings.PlusSurveyPieChartToolStripButtonTTT
        ToolStripLabel1.Text = AppStrings.PlusSurveyToolStripLabel1
        ToolStripLabel2.Text = AppStrings.PlusSurveyToolStripLabel2
        ToolStripLabel3.Text = AppStrings.PlusSurveyToolStripLabel3

        ' Tab captions set here are blanked again by the Load handler, which runs after the
        ' constructor.
        TabPageChart.Text = AppStrings.SurveyCommonTabChart
        btnY2.Text = AppStrings.PlusSurveyBtnY2
        chkC3Y2.Text = AppStrings.PlusSurveyChkC3Y2
        chkC2Y2.Text = AppStrings.PlusSurveyChkC2Y2
        chkC1Y2.Text = AppStrings.PlusSurveyChkC1Y2
        btnY1.Text = AppStrings.PlusSurveyBtnY1
        chkC3Y1.Text = AppStrings.PlusSurveyChkC3Y1
        chkC2Y1.Text = AppStrings.PlusSurveyChkC2Y1
        chkC1Y1.Text = AppStrings.PlusSurveyChkC1Y1
        Chart1.Text = AppStrings.PlusSurveyChart1
        TabPageSummary.Text = AppStrings.SurveyCommonTabSummary
        Column1.HeaderText = AppStrings.PlusSurveyColumn1HT
        Column2.HeaderText = AppStrings.PlusSurveyColumn2HT
        TabPageData.Text = AppStrings.SurveyCommonTabData
        Count.HeaderText = AppStrings.PlusSurveyCountHT
        DateTime.HeaderText = AppStrings.PlusSurveyDateTimeHT
        Cost.HeaderText = AppStrings.PlusSurveyCostHT
        Energy.HeaderText = AppStrings.PlusSurveyEnergyHT
        Power.HeaderText = AppStrings.PlusSurveyPowerHT
        Current.HeaderText = AppStrings.PlusSurveyCurrentHT
        TabPageStatistics.Text = AppStrings.SurveyCommonTabStatistics
        TabPageCosts.Text = AppStrings.SurveyCommonTabCost
        btnRecalc.Text = AppStrings.PlusSurveyBtnRecalc
        Label1.Text = AppStrings.PlusSurveyLabel1
        TabPageAlarms.Text = AppStrings.SurveyCommonTabAlarm
        chkLowAlarm.Text = AppStrings.PlusSurveyChkLowAlarm
        chkHighAlarm.Text = AppStrings.PlusSurveyChkHighAlarm
        Label2.Text = AppStrings.PlusSurveyLabel2
        Label3.Text = AppStrings.PlusSurveyLabel3

        ' SetSurvey replaces this title with the survey name.
        Me.Text = AppStrings.PlusSurveyText
        lblInterval.Text = AppStrings.PlusSurveyLblInterval
    End Sub
#End Region
#Region " Constructor"
    ''' <summary>
    ''' PopulateString comes after InitializeComponent because it writes to controls that
    ''' InitializeComponent creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        PopulateString()

    End Sub
#End Region
#Region " Control Handling"


    Private Sub frmSurveyView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ctr As Short
        ' One Font instance is shared by all five grids, and the alarm grid gets it again further
        ' down through dgvData.Font.
        Dim fntGrid As New Font("Arial", 8)
        Me.C1FlexAlarms.Font = fntGrid
        Me.C1FlexCosts.Font = fntGrid
        Me.C1FlexStatistics.Font = fntGrid
        Me.dgvData.Font = fntGrid
        Me.dgvSummary.Font = fntGrid
        ' Fixes the starting size at 800 by 550 each time the form loads.
        Me.Width = 800
        Me.Height = 550

        'm_ChartManager
        m_ChartManager = New cPulseChartManager
        ' The chart control is assigned before Initialize so that Initialize can work on it.
        m_ChartManager.Chart = Me.Chart1
        m_ChartManager.Initialize()

        ' The coordinates label starts empty and hidden, then is handed to the chart manager.
        Me.lblY1Coords.Text = vbNullString
        Me.lblY1Coords.Visible = False

        m_ChartManager.CoordsLabel = Me.lblY1Coords

        ' The button state and the chart's grid lines are both turned on here so that they start
        ' in agreement.
        Me.GridToolStripButton.Checked = True
        m_ChartManager.ShowGridLines(True)

        ' Both Y-axis combos get the same five items in the same order, so an index means the same
        ' thing on either axis.
        With cboAxisY1
            .AutoSize = False
            .Width = 100
            .Height = 20

            .Items.Clear()

            .Items.Add(AppStrings.PlusSurveyCboItem1)
            .Items.Add(AppStrings.PlusSurveyCboItem2)
            .Items.Add(AppStrings.PlusSurveyCboItem3)
            .Items.Add(AppStrings.PlusSurveyCboItem4)
            .Items.Add(AppStrings.PlusSurveyCboItem5)

        End With

        With cboAxisY2
            .AutoSize = False
            .Width = 100
            .Height = 20

            .Items.Clear()

            .Items.Add(AppStrings.PlusSurveyCboItem1)
            .Items.Add(AppStrings.PlusSurveyCboItem2)
            .Items.Add(AppStrings.PlusSurveyCboItem3)
            .Items.Add(AppStrings.PlusSurveyCboItem4)
            .Items.Add(AppStrings.PlusSurveyCboItem5)

        End With

        'm_AlarmManager
        m_AlarmManager = New cPulseAlarmManager
        m_AlarmManager.SetGrid(Me.C1FlexAlarms)

        With cboAlarmSel
            .AutoSize = False
            .Width = 200
        End With

        With Me.cboAlarmSel
            .AutoSize = False
            .Width = 200
        End With

        With C1FlexAlarms
            .Font = dgvData.Font
        End With

        ' Clears the text of every tab page, so the tabs show no caption text after Load.
        For ctr = 0 To TabControl.TabCount - 1
            TabControl.TabPages(ctr).Text = vbNullString
        Next

        ' With Sorted on, tariff items appear in alphabetical order, not in the order they are
        ' added.
        Me.cboTariffs.Sorted = True

        Me.PanelAxisY1.Visible = False
        Me.PanelAxisY2.Visible = False

        ' The eight items must stay in this order to match the Select Case in SetSurvey, where
        ' index 0 is the fallback and indices 1 to 7 stand for 0, 300, 600, 900, 1200, 1800 and
        ' 3600 seconds.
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

        ' The pie chart button starts disabled and the 3D button is hidden.
        PieChartToolStripButton.Enabled = False
        ThreeDToolStripButton.Visible = False
    End Sub

#End Region


End Class
