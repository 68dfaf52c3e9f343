' Event handlers for a form that views a pulse meter survey. Closing checks for unsaved edits on
' the active tab and then for changed chart settings. Toolbar buttons and axis controls drive the
' chart through m_ChartManager. A change of data interval reloads the survey data and rebinds
' alarms. A one-shot timer sets up axes, tabs and the alarm selector after load, and summary grid
' edits recompute the dependent rows of each meter block. While code changes controls itself it
' sets mbCascadeFlag, which makes several handlers skip redraws or recalculation.
Option Strict Off
Option Explicit On


Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports System.Math
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmPulseSurveyView
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the pending edits of the selected tab are checked: tariff on the costs tab, survey
    ''' edits on the summary tab, and alarms on any other tab. Setting e.Cancel to True keeps the
    ''' form open. The chart settings check at the end runs in every case, including after closing
    ''' has been cancelled.
    ''' </summary>
    Private Sub frmSurveyView_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' Save tariff if exists and flag set to save at exit

        Dim oChartSettings As cChartSettings

        If TabControl.SelectedTab.Name = "TabPageCosts" Then

            ' Ends any cell edit in progress on the costs grid before the tariff's dirty flag is
            ' read.
            C1FlexCosts.FinishEditing()
            If mobjCurrentTariff.GetDirtyFlag() Then
                ' SaveTariff returns the user's choice, and only Cancel stops the form from
                ' closing.
                If SaveTariff(False) = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            Else
                ' The tariff ID goes to the channel picked in cboChannels. With no channel
                ' selected, only the survey level TariffID changes before saving.
                'Save tariff ids now in survey
                SetChannelTariffID(mobjCurrentTariff.ID)
                ' The survey is saved even when the tariff is unchanged, so the tariff ID just
                ' assigned is stored.
                m_Survey.Save(False)
            End If
        ElseIf TabControl.SelectedTab.Name = "TabPageSummary" Then

            Dim mResult As System.Windows.Forms.DialogResult
            ' end edit and set focus to force data table content change
            dgvSummary.EndEdit()
            ' Lets the events raised by EndEdit run before SurveyEdited inspects the grid's data.
            Application.DoEvents()
            ' Yes saves and No closes without saving; both leave e.Cancel False. Only Cancel keeps
            ' the form open.
            If SurveyEdited() Then
                ' - edits are not save by user ask to save
                mResult = MessageBox.Show(AppStrings.SurveyCommonMsg3, AppStrings.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If mResult = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                ElseIf mResult = Windows.Forms.DialogResult.No Then
                    e.Cancel = False
                ElseIf mResult = Windows.Forms.DialogResult.Yes Then
                    ' The name is kept before m_Survey is replaced, so that a rename can be
                    ' reported to the listener afterwards.
                    Dim origName As String = m_Survey.SurveyName
                    m_Survey = GetSurvey()
                    ' In Visual Basic a string compared with Nothing equals an empty string, so a
                    ' blank survey name skips the save.
                    If m_Survey.SurveyName <> Nothing Then
                        m_Survey.Save(False)
                        If m_Survey.SurveyName <> origName AndAlso mobjListener IsNot Nothing Then
                            mobjListener.NotifySurveyNameChanged(origName, m_Survey.SurveyName)
                        End If
                    End If
                End If
            End If
        Else

            ' Tabs other than costs and summary only check whether alarm settings are dirty. Yes
            ' saves the whole survey.
            If m_AlarmManager.DirtyFlag Then
                Dim mResult As System.Windows.Forms.DialogResult
                mResult = MessageBox.Show(AppStrings.SurveyCommonMsg4, AppStrings.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If mResult = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                ElseIf mResult = Windows.Forms.DialogResult.No Then
                    e.Cancel = False
                ElseIf mResult = Windows.Forms.DialogResult.Yes Then
                    m_Survey.Save(False)
                End If
            End If
        End If

        ' Compares the chart's current settings with those stored in the survey. The Yes/No prompt
        ' cannot cancel closing; Yes stores the new settings and saves.
        oChartSettings = m_ChartManager.GetCurrentChartSettings()
        If Not oChartSettings.Equals(m_Survey.ChartSettings) Then
            Dim mResult As MsgBoxResult
            mResult = MsgBox(AppStrings.SurveyCommonMsg6, _
                             MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If mResult = MsgBoxResult.Yes Then
                m_Survey.ChartSettings = oChartSettings
                m_Survey.Save(False)
            End If
        End If
    End Sub

    Private Sub frmPulseSurveyView_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Guards against a Resize raised before the chart manager has been assigned.
        If (Not m_ChartManager Is Nothing) Then
            m_ChartManager.PositionCoordLabel()
        End If
    End Sub
    ''' <summary>
    ''' Every prompt, caption and combo item text on this form is read through this property.
    ''' </summary>
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property
    ''' <summary>
    ''' Pie mode resets the pie angle and disables the zoom, crosshair, alarm, arrow and grid tools
    ''' and the interval and Y2 combos. Unchecking the button enables them again. The chart is then
    ''' redrawn in either case.
    ''' </summary>
    Private Sub PieChartToolStripButton_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PieChartToolStripButton.CheckStateChanged
        Me.Cursor = Cursors.Arrow
        m_PieChartAngle = 0
        ' enable/disable all options when pie chart enabled/disabled
        If PieChartToolStripButton.Checked Then
            ZoominToolStripButton.Enabled = False
            CrossHairToolStripButton.Enabled = False
            AlarmsToolStripButton.Enabled = False
            ArrowToolStripButton.Enabled = False
            GridToolStripButton.Enabled = False
            cboDataInterval.Enabled = False
            cboAxisY2.Enabled = False

        Else
            ZoominToolStripButton.Enabled = True
            CrossHairToolStripButton.Enabled = True
            AlarmsToolStripButton.Enabled = True
            ArrowToolStripButton.Enabled = True
            GridToolStripButton.Enabled = True
            cboDataInterval.Enabled = True
            cboAxisY2.Enabled = True

        End If
        Try
            DrawChart(False)
        Catch ex As Exception
            Dim sMessage As String

            ' A failed redraw is reported in a message box showing the exception's message and any
            ' inner message; it is not rethrown.
            sMessage = AppStrings.SurveyCommonErrorMsg5
            sMessage = sMessage & ControlChars.NewLine & ControlChars.NewLine & ex.Message
            If ex.InnerException IsNot Nothing Then
                sMessage = sMessage & ControlChars.NewLine & ControlChars.NewLine & ex.InnerException.Message
            End If
            MsgBox(sMessage, MsgBoxStyle.Exclamation)
        End Try


    End Sub
    Private Sub ThreeDToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ThreeDToolStripButton.Click
        If ThreeDToolStripButton.Checked Then
            m_ChartManager.Set3D(True)
        Else
            m_ChartManager.Set3D(False)
        End If
    End Sub
    ''' <summary>
    ''' Each channel checkbox picks whether that channel is plotted on Y1. Any change rebuilds the
    ''' Y1 options.
    ''' </summary>
    Private Sub chkC1Y1_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkC1Y1.CheckStateChanged
        ResetY1Options()
    End Sub
    Private Sub chkC2Y1_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkC2Y1.CheckStateChanged
        ResetY1Options()
    End Sub
    Private Sub chkC3Y1_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkC3Y1.CheckStateChanged
        ResetY1Options()
    End Sub
    ''' <summary>
    ''' The Y2 checkboxes work the same way and rebuild the Y2 options.
    ''' </summary>
    Private Sub chkC1Y2_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkC1Y2.CheckStateChanged
        ResetY2Options()
    End Sub
    Private Sub chkC2Y2_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkC2Y2.CheckStateChanged
        ResetY2Options()
    End Sub
    Private Sub chkC3Y2_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkC3Y2.CheckStateChanged
        ResetY2Options()
    End Sub
    Private Sub cboAxisY1_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cboAxisY1.DropDownClosed
        ' Any choice other than the first item opens the Y1 option panel, aligned with the combo's
        ' left edge.
        If cboAxisY1.SelectedIndex > 0 Then
            PanelAxisY1.Visible = True
            PanelAxisY1.Left = cboAxisY1.Bounds.Left
            ResetY1Options()
        End If
    End Sub
    Private Sub cboAxisY1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboAxisY1.SelectedIndexChanged
        ResetY1Options()
        ' While the option panel is open, or during a cascade, the redraw waits; closing the panel
        ' with btnY1 triggers it.
        If Not PanelAxisY1.Visible AndAlso Not mbCascadeFlag Then DrawChart(False)
    End Sub
    Private Sub cboAxisY2_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cboAxisY2.DropDownClosed
        ' Any choice other than the first item opens the Y2 option panel, aligned with the combo's
        ' left edge.
        If Me.cboAxisY2.SelectedIndex > 0 Then
            Me.PanelAxisY2.Visible = True
            Me.PanelAxisY2.Left = cboAxisY2.Bounds.Left
            ResetY2Options()
        End If

    End Sub
    Private Sub cboAxisY2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboAxisY2.SelectedIndexChanged
        ResetY2Options()
        ' While the Y2 option panel is open, or during a cascade, the redraw waits for btnY2.
        If Not PanelAxisY2.Visible AndAlso Not mbCascadeFlag Then DrawChart(False)
    End Sub
    Private Sub btnY1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnY1.Click

        ' Hiding the panel commits the axis choices made in it, and the chart is redrawn.
        PanelAxisY1.Visible = False
        DrawChart(False)
    End Sub
    Private Sub btnY2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnY2.Click

        PanelAxisY2.Visible = False
        DrawChart(False)
    End Sub
    ''' <summary>
    ''' Maps the combo index to an aggregation period in seconds: -1 for survey, 0 for raw, and for
    ''' example index 4 gives 15 * 60 = 900. An index outside 0 to 7 leaves secs at 0, the same as
    ''' raw. The data is then reloaded with the tariffs before the alarm manager is given the new
    ''' SurveyData, so alarms are bound to the reloaded set, and the chart is redrawn with a reload.
    ''' </summary>
    Private Sub cboDataInterval_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboDataInterval.SelectedIndexChanged
        Dim secs As Integer

        ' Skipped when the index is being set by code, for example while chart settings are
        ' applied.
        If mbCascadeFlag Then Exit Sub

        modMain.CursorWait()
        Me.Cursor = Cursors.WaitCursor

        Select Case cboDataInterval.SelectedIndex
            Case 0 ' Survey
                secs = -1
            Case 1 '  Raw
                secs = 0
            Case 2  '  5 mins
                secs = 5 * 60
            Case 3  ' 10 mins
                secs = 10 * 60
            Case 4 ' 15 mins
                secs = 15 * 60
            Case 5 ' 20 mins
                secs = 20 * 60
            Case 6 ' 30 mins
                secs = 30 * 60
            Case 7 '  1 hour
                secs = 60 * 60
        End Select

        m_Survey.Options.DataAggregationSecs = secs
        ' The status message shown during loading is cleared with Nothing once loading is
        ' finished.
        mobjListener.NotifyStatus(AppStrings.SurveyCommonStatusMsg1, 0)
        m_Survey.LoadData(mobjTariffs)
        m_AlarmManager.Data = m_Survey.SurveyData
        BindAlarms()
        DrawChart(True)

        SetIntervalLabel()

        modMain.CursorDefault()
        Me.Cursor = Cursors.Default
        mobjListener.NotifyStatus(Nothing, -1)

    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        ' The timer is disabled first so that this setup runs only once. The zoom-out tool stays
        ' off until a zoom is done.
        Timer1.Enabled = False
        ZoomOutToolStripButton.Enabled = False

        Dim fAlarmDefined As Boolean

        ' set y axis units and pulse values from survey options for first time loaded only
        ' these are stored in the survey !
        Dim loadYAxes As Boolean = False
        fAlarmDefined = False
        Dim rectTab As Rectangle
        Dim objYChart As cChartSettings

        ' Load settings from survey
        If m_Survey.ChartSettings IsNot Nothing Then
            ' If applying the stored settings throws, the exception is swallowed and loadYAxes
            ' stays False, so the defaults below are used. Any settings applied before the failure
            ' stay in place.
            Try
                objYChart = m_Survey.ChartSettings
                chkC1Y1.Checked = objYChart.C1Y1
                chkC2Y1.Checked = objYChart.C2Y1
                chkC3Y1.Checked = objYChart.C3Y1
                chkC1Y2.Checked = objYChart.C1Y2
                chkC2Y2.Checked = objYChart.C2Y2
                chkC3Y2.Checked = objYChart.C3Y2

                m_ChartManager.Y1AxisUnits = objYChart.Y1AxisUnits
                m_ChartManager.Y2AxisUnits = objYChart.Y2AxisUnits

                fAlarmDefined = False

                ' this will be slow as does a reload of data each time
                ' set the axis variables first - this will also load the correct pulse values
                mbCascadeFlag = True
                cboAxisY1.SelectedIndex = objYChart.Y1AxisVar
                cboAxisY2.SelectedIndex = objYChart.Y2AxisVar
                mbCascadeFlag = False

                loadYAxes = True
                objYChart = Nothing
            Catch ex1 As Exception

            End Try


        End If

        ' not defined by survey, set here
        If Not loadYAxes Then
            ' Defaults: both axes select index 1 and every channel checkbox starts disabled. Each
            ' checkbox is then enabled only for a channel that has units.
            mbCascadeFlag = True
            cboAxisY1.SelectedIndex = 1
            cboAxisY2.SelectedIndex = 1
            mbCascadeFlag = False

            chkC1Y1.Enabled = False
            chkC2Y1.Enabled = False
            chkC3Y1.Enabled = False
            chkC1Y2.Enabled = False
            chkC2Y2.Enabled = False
            chkC3Y2.Enabled = False


            ' The first channel with units sets the Y1 units. Later channels with the same units
            ' join Y1, and the first channel with different units goes to Y2 and sets its units.
            ' Example: channel 1 in kWh, channel 2 in m3 and channel 3 in kWh give C1Y1, C2Y2 with
            ' Y2 in m3, and C3Y1.
            If m_Survey.PulseChannel1.Units <> AppStrings.None Then
                chkC1Y1.Checked = True
                chkC1Y1.Enabled = True
                m_ChartManager.Y1AxisUnits = m_Survey.PulseChannel1.Units

                If m_Survey.PulseChannel2.Units = m_ChartManager.Y1AxisUnits Then
                    chkC2Y1.Checked = True
                    chkC2Y1.Enabled = True
                ElseIf m_Survey.PulseChannel2.Units <> AppStrings.None Then
                    chkC2Y2.Checked = True
                    chkC2Y2.Enabled = True
                    m_ChartManager.Y2AxisUnits = m_Survey.PulseChannel2.Units
                End If
                If m_Survey.PulseChannel3.Units = m_ChartManager.Y1AxisUnits Then
                    chkC3Y1.Checked = True
                    chkC3Y1.Enabled = True
                ElseIf m_Survey.PulseChannel3.Units = m_ChartManager.Y2AxisUnits Then
                    chkC3Y2.Checked = True
                    chkC3Y2.Enabled = True
                ElseIf m_Survey.PulseChannel3.Units <> AppStrings.None Then
                    chkC3Y2.Checked = True
                    chkC3Y2.Enabled = True
                    m_ChartManager.Y2AxisUnits = m_Survey.PulseChannel3.Units
                End If

            ElseIf m_Survey.PulseChannel2.Units <> AppStrings.None Then
                chkC2Y1.Checked = True
                chkC2Y1.Enabled = True
                m_ChartManager.Y1AxisUnits = m_Survey.PulseChannel2.Units

                If m_Survey.PulseChannel3.Units = m_ChartManager.Y1AxisUnits Then
                    chkC3Y1.Checked = True
                    chkC3Y1.Enabled = True
                ElseIf m_Survey.PulseChannel3.Units <> AppStrings.None Then
                    chkC3Y2.Checked = True
                    chkC3Y2.Enabled = True
                    m_ChartManager.Y2AxisUnits = m_Survey.PulseChannel3.Units
                End If

            ElseIf m_Survey.PulseChannel3.Units <> AppStrings.None Then
                chkC3Y1.Checked = True
                chkC3Y1.Enabled = True
                m_ChartManager.Y1AxisUnits = m_Survey.PulseChannel3.Units
            End If

        End If

        ' Single redraw after both axes and all checkboxes are set. The survey's data is loaded
        ' here, even when both axes are none.
        DrawChart(True)

        ' The chart always starts in 2D after this first draw.
        m_ChartManager.Set3D(False)

        Me.Refresh()

        ' now set settings for remaining tabs

        ' TabPage: Chart
        TabControl.TabPages.Item(0).Text = AppStrings.SurveyCommonTabChart
        TabControl.Refresh()

        ' TabPage: Summary
        ShowSummary()
        TabControl.TabPages.Item(1).Text = AppStrings.SurveyCommonTabSummary
        TabControl.Refresh()

        ' TabPage: Data
        ShowDataTable()
        TabControl.TabPages.Item(2).Text = AppStrings.SurveyCommonTabData
        TabControl.Refresh()

        ' TabPage: Statistics, nothing to do
        TabControl.TabPages.Item(3).Text = AppStrings.SurveyCommonTabStatistics
        TabControl.Refresh()

        ' TabPage: Costs
        'If TabPage: Costs has been visited then select the current tariff in the combo
        If cboTariffs.Items.Contains(mobjCurrentTariff) Then
            cboTariffs.SelectedItem = mobjCurrentTariff
            btnRecalc.Visible = False
        End If

        TabControl.TabPages.Item(4).Text = AppStrings.SurveyCommonTabCost
        TabControl.Refresh()

        ' TabPage: alarms, set options and labels (gridview already loaded)

        With cboAlarmSel
            ' Four alarm entries are added for each channel whose utility is not None, in channel
            ' order. Item positions therefore shift: with channel 1 unused, item 0 is the first
            ' entry for channel 2.
            .Items.Clear()
            If m_Survey.PulseChannel1.Utility <> AppStrings.None Then
                .Items.Add(AppStrings.PlusSurveyCboAlarm1Item1)
                .Items.Add(AppStrings.PlusSurveyCboAlarm1Item2)
                .Items.Add(AppStrings.PlusSurveyCboAlarm1Item3)
                .Items.Add(AppStrings.PlusSurveyCboAlarm1Item4)
            End If
            If m_Survey.PulseChannel2.Utility <> AppStrings.None Then
                .Items.Add(AppStrings.PlusSurveyCboAlarm2Item1)
                .Items.Add(AppStrings.PlusSurveyCboAlarm2Item2)
                .Items.Add(AppStrings.PlusSurveyCboAlarm2Item3)
                .Items.Add(AppStrings.PlusSurveyCboAlarm2Item4)
            End If
            If m_Survey.PulseChannel3.Utility <> AppStrings.None Then
                .Items.Add(AppStrings.PlusSurveyCboAlarm3Item1)
                .Items.Add(AppStrings.PlusSurveyCboAlarm3Item2)
                .Items.Add(AppStrings.PlusSurveyCboAlarm3Item3)
                .Items.Add(AppStrings.PlusSurveyCboAlarm3Item4)
            End If

        End With

        ' An item is selected only when at least one channel produced entries.
        If cboAlarmSel.Items.Count > 0 Then
            cboAlarmSel.SelectedIndex = 0
        End If
        TabControl.TabPages.Item(5).Text = AppStrings.SurveyCommonTabAlarm
        TabControl.Refresh()

        ' The interval label is placed 5 pixels to the right of the last tab header.
        rectTab = TabControl.GetTabRect(TabControl.TabPages.Count - 1)
        lblInterval.Left = rectTab.Right + 5


    End Sub
    Private Sub m_ChartManager_ZoomInDone(ByVal d1 As Date, ByVal d2 As Date) Handles m_ChartManager.ZoomInDone
        ' After a zoom completes, zoom-out becomes available and the magnifier cursor is replaced
        ' by the default cursor.
        Me.ZoomOutToolStripButton.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub ZoominToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ZoominToolStripButton.Click
        Dim cursorM As System.Windows.Forms.Cursor
        ' Loads the magnifier cursor from a resource embedded with the form's type. Tracking is
        ' turned off before zoom is turned on, so the two modes are not active together.
        cursorM = New System.Windows.Forms.Cursor(GetType(frmPulseSurveyView), "magnify.cur")
        Me.Cursor = cursorM
        m_ChartManager.SetTrackingMode(False)
        m_ChartManager.SetZoomMode(True)
    End Sub

    Private Sub ZoomOutToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ZoomOutToolStripButton.Click
        ' Zoom-out stays enabled while any zoom level remains. The button is disabled, and the
        ' arrow cursor restored, only once the chart is fully unzoomed.
        m_ChartManager.Unzoom()
        If Not m_ChartManager.IsZoomed() Then
            Me.ZoomOutToolStripButton.Enabled = False
            Me.Cursor = Cursors.Arrow
        End If
    End Sub
    Private Sub ArrowToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ArrowToolStripButton.Click
        ResetArrowCursor()
    End Sub
    ''' <summary>
    ''' Arrow mode turns off both zoom and crosshair tracking and restores the default cursor.
    ''' </summary>
    Private Sub ResetArrowCursor()
        Me.Cursor = Cursors.Default
        m_ChartManager.SetZoomMode(False)
        m_ChartManager.SetTrackingMode(False)
    End Sub
    Private Sub CrossHairToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CrossHairToolStripButton.Click
        ' Crosshair mode turns zoom off before turning tracking on.
        m_ChartManager.SetZoomMode(False)
        m_ChartManager.SetTrackingMode(True)
        Me.Cursor = Cursors.Cross
    End Sub

    Private Sub GridToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GridToolStripButton.Click
        m_ChartManager.ShowGridLines(GridToolStripButton.Checked)
    End Sub
    Private Sub TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabControl.SelectedIndexChanged
        ' put survey name with current tab
        Me.Text = m_Survey.SurveyName & " - " & TabControl.SelectedTab.Text

        ' The toolbar is shown only on the first (chart) tab.
        modMain.CursorDefault()

        Dim d1, d2, dStart, dEnd As Date

        Select Case TabControl.SelectedIndex
            Case Is = 0
                Toolbar1.Visible = True
            Case Else
                Toolbar1.Visible = False
        End Select

        ' has alarms tab been selected
        If TabControl.SelectedTab.Name = "TabPageAlarms" Then
            ' The consumption, energy, cost and CO2 columns of each channel are shown only when
            ' that channel's utility is not None.
            With C1FlexAlarms
                .Cols("Consumption1").Visible = (m_Survey.PulseChannel1.Utility <> AppStrings.None)
                .Cols("Energy1").Visible = (m_Survey.PulseChannel1.Utility <> AppStrings.None)
                .Cols("Cost1").Visible = (m_Survey.PulseChannel1.Utility <> AppStrings.None)
                .Cols("CO21").Visible = (m_Survey.PulseChannel1.Utility <> AppStrings.None)
                .Cols("Consumption2").Visible = (m_Survey.PulseChannel2.Utility <> AppStrings.None)
                .Cols("Energy2").Visible = (m_Survey.PulseChannel2.Utility <> AppStrings.None)
                .Cols("Cost2").Visible = (m_Survey.PulseChannel2.Utility <> AppStrings.None)
                .Cols("CO22").Visible = (m_Survey.PulseChannel2.Utility <> AppStrings.None)
                .Cols("Consumption3").Visible = (m_Survey.PulseChannel3.Utility <> AppStrings.None)
                .Cols("Energy3").Visible = (m_Survey.PulseChannel3.Utility <> AppStrings.None)
                .Cols("Cost3").Visible = (m_Survey.PulseChannel3.Utility <> AppStrings.None)
                .Cols("CO23").Visible = (m_Survey.PulseChannel3.Utility <> AppStrings.None)

            End With
        End If

        If TabControl.SelectedTab.Name = "TabPageData" Then
            ' The chart axis view limits are OLE Automation date values. The data table is rebuilt
            ' and then filtered to the range visible on the chart.
            dStart = Date.FromOADate(Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
            dEnd = Date.FromOADate(Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum)
            ShowDataTable()
            SetDataDateFilter(dStart, dEnd)
        End If


        If TabControl.SelectedTab.Name = "TabPageStatistics" Then
            ' Statistics also cover only the visible chart range, so the data is filtered to it.
            d1 = Date.FromOADate(Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
            d2 = Date.FromOADate(Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum)
            SetDataDateFilter(d1, d2)
            ShowSelectionStats(d1, d2)
        End If

    End Sub
    ''' <summary>
    ''' The summary grid is laid out in three meter blocks of 13 rows, starting at rows 13, 26 and
    ''' 39 for channels 1, 2 and 3. Offsets within a block are: 0 meter type, 1 data units, 2 pulses
    ''' per unit, 3 units per pulse, 4 tariff, 5 CO2 factor, 6 calorific value, 7 meter factor, 8
    ''' units factor, 9 kWh factor. Only column 1 edits are handled, and row 0 toggles the advanced
    ''' view.
    ''' </summary>
    Private Sub dgvSummary_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvSummary.CellValueChanged
        Dim co2Factors As cCO2Manager
        Dim stuCO2Factor As cCO2Manager.CO2Factor
        Dim utils As cUnitsManager
        Dim calValues As cCalValManager

        Dim iSummaryIdx As Integer '  index of the meter name in summary grid
        Dim cMeterType As String
        Dim sCalorificUnits As String

        If mbCascadeFlag Then Exit Sub

        ' Only handle facility data edits now. Column 1 holds data
        ' field values
        If e.ColumnIndex <> 1 Then Exit Sub

        ' if row 0 is, as (advanced view checkbox), clicked toggle state
        If e.RowIndex = 0 Then
            ToggleAdvancedView()
            Exit Sub
        End If

        '  Update the calculated parameters in dgvSummary
        ' The appearance of these changes are signalled in RefreshSummaryData.
        ' Set factors (which depend on the meter types) when a meter type is changed.
        If e.RowIndex = 13 Or e.RowIndex = 26 Or e.RowIndex = 39 Then
            ' A change of meter type replaces the units and tariff cells with new combo cells
            ' filled for that type. The CO2, calorific and factor rows are then refilled from the
            ' managers.
            iSummaryIdx = e.RowIndex

            Dim cell As DataGridViewComboBoxCell
            cell = New DataGridViewComboBoxCell()
            cell.FlatStyle = FlatStyle.Flat

            utils = New cUnitsManager
            co2Factors = New cCO2Manager
            calValues = New cCalValManager

            ' units series

            cMeterType = dgvSummary.Rows(iSummaryIdx).Cells(1).Value

            utils.PopulateUnitsGridCombo(cell, cMeterType)

            ' select first constant in list to populate units combobox
            dgvSummary.Rows(iSummaryIdx + 1).Cells(1) = cell
            ' Selects the first unit, so PopulateUnitsGridCombo must add at least one entry.
            ' Because mbCascadeFlag is not set here, this assignment raises CellValueChanged for
            ' the units row, which recomputes the units factor; it is written again below.
            dgvSummary.Rows(iSummaryIdx + 1).Cells(1).Value = cell.Items(0).ToString

            Dim sDataUnits As String
            sDataUnits = dgvSummary.Rows(iSummaryIdx + 1).Cells(1).Value

            ' tariff series
            Dim sTariff As String
            Dim cbo As DataGridViewComboBoxCell

            cbo = New DataGridViewComboBoxCell

            cbo.FlatStyle = FlatStyle.Flat

            gobjTariffManager.PopulateTariffsGridCombo(cbo, cMeterType)
            dgvSummary.Rows(iSummaryIdx + 4).Cells(1) = cbo
            ' With no tariffs for this meter type, the tariff cell is left without a value.
            If cbo.Items.Count > 0 Then
                sTariff = cbo.Items(0)
                dgvSummary.Rows(iSummaryIdx + 4).Cells(1).Value = sTariff
            End If

            ' CO2 emission factor

            stuCO2Factor = co2Factors.GetCO2Factor(cMeterType)
            dgvSummary.Rows(iSummaryIdx + 5).Cells(1).Value = stuCO2Factor.co2Factor.ToString

            ' calorific value
            sCalorificUnits = calValues.GetCalorificValueUnits(cMeterType)
            If sCalorificUnits <> String.Empty Then
                ' When the calorific manager supplies units, the row label shows them in braces;
                ' otherwise a fixed label is used.
                dgvSummary.Rows(iSummaryIdx + 6).Cells(0).Value = _
                    AppStrings.DsspCalorific & " " & AppStrings.OpenBrace & sCalorificUnits & AppStrings.CloseBrace & ":"
            Else
                dgvSummary.Rows(iSummaryIdx + 6).Cells(0).Value = _
                    AppStrings.PlusSurveyCalorificValue

            End If

            dgvSummary.Rows(iSummaryIdx + 6).Cells(1).Value = calValues.GetCalorificValueNumber(cMeterType).ToString

            ' meter reading factor (x 10 for water)
            dgvSummary.Rows(iSummaryIdx + 7).Cells(1).Value = calValues.GetMeterFactor(cMeterType).ToString
            ' data units factor - accounts for changes lkg to m3
            dgvSummary.Rows(iSummaryIdx + 8).Cells(1).Value = utils.GetStandardUnitsFactor(cMeterType, sDataUnits).ToString

            ' kwh meter factor
            dgvSummary.Rows(iSummaryIdx + 9).Cells(1).Value = calValues.GetkWhFactor(cMeterType).ToString

        ElseIf e.RowIndex = 14 Or e.RowIndex = 27 Or e.RowIndex = 40 Then
            ' Data units change
            Dim iMetersIdx As Integer
            Dim iUnitsIdx As Integer
            Dim sUnits As String
            Dim sMeter As String

            ' The meter type row sits one row above the units row, so the units factor row is the
            ' meter row plus 8.
            iMetersIdx = e.RowIndex - 1
            iUnitsIdx = e.RowIndex

            Dim dgvCellMeters As DataGridView = dgvSummary
            sMeter = dgvCellMeters.Rows(iMetersIdx).Cells(1).Value
            sUnits = dgvCellMeters.Rows(iUnitsIdx).Cells(1).Value

            utils = New cUnitsManager
            ' data units factor - accounts for changes lkg to m3
            dgvCellMeters.Rows(iMetersIdx + 8).Cells(1).Value = utils.GetStandardUnitsFactor(sMeter, sUnits).ToString
            dgvCellMeters = Nothing

        ElseIf e.RowIndex = 15 Or e.RowIndex = 28 Or e.RowIndex = 41 Then
            ' pulses  pulses per unit changed
            ' recalc units per pulse
            Dim dgv As DataGridView
            Dim dPulses As Double
            Dim bGradientChanged, fHold As Boolean


            dgv = dgvSummary
            ' The cascade flag is saved and set so that writing the partner row does not re-enter
            ' this handler and recompute the edited value. It is restored afterwards.
            fHold = mbCascadeFlag
            mbCascadeFlag = True
            dPulses = dgv.Rows(e.RowIndex).Cells(1).Value
            ' The partner row gets the reciprocal, for example 4 pulses per unit gives 0.25 units
            ' per pulse. A value of zero or less clears it.
            If dPulses > 0 Then
                dgv.Rows(e.RowIndex + 1).Cells(1).Value = (1 / dPulses).ToString
            Else
                dgv.Rows(e.RowIndex + 1).Cells(1).Value = Nothing
            End If

            bGradientChanged = False
            Select Case e.RowIndex
                Case Is = 15
                    bGradientChanged = (dPulses <> m_Survey.PulseChannel1.PulsesPerUnit)
                Case Is = 28
                    bGradientChanged = (dPulses <> m_Survey.PulseChannel2.PulsesPerUnit)
                Case Is = 41
                    bGradientChanged = (dPulses <> m_Survey.PulseChannel3.PulsesPerUnit)

            End Select

            ' The derived cell turns red when the edited value differs from the value stored in
            ' the survey for that channel, and black when it matches.
            If bGradientChanged Then
                dgvSummary.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Style.ForeColor = Color.Red
            Else
                dgvSummary.Rows(e.RowIndex + 1).Cells(e.ColumnIndex).Style.ForeColor = Color.Black
            End If

            mbCascadeFlag = fHold
            dgv = Nothing

        ElseIf e.RowIndex = 16 Or e.RowIndex = 29 Or e.RowIndex = 42 Then
            ' units per pulse changed
            Dim dgv As DataGridView
            Dim dUnitsPerPulse As Double
            Dim bGradientChanged, fHold As Boolean

            ' recalc pulses per unit
            dgv = dgvSummary

            ' The same cascade guard as the pulses-per-unit branch, so the write below does not
            ' bounce back into this row.
            fHold = mbCascadeFlag
            mbCascadeFlag = True

            dUnitsPerPulse = dgv.Rows(e.RowIndex).Cells(1).Value
            ' The pulses-per-unit row gets the reciprocal, for example 0.01 units per pulse gives
            ' 100 pulses per unit. A value of zero or less clears it.
            If dUnitsPerPulse > 0 Then
                dgv.Rows(e.RowIndex - 1).Cells(1).Value = (1 / dUnitsPerPulse).ToString
            Else
                dgv.Rows(e.RowIndex - 1).Cells(1).Value = Nothing
            End If

            bGradientChanged = False
            Select Case e.RowIndex
                Case Is = 16
                    bGradientChanged = (dUnitsPerPulse <> m_Survey.PulseChannel1.UnitsPerPulse)
                Case Is = 29
                    bGradientChanged = (dUnitsPerPulse <> m_Survey.PulseChannel2.UnitsPerPulse)
                Case Is = 42
                    bGradientChanged = (dUnitsPerPulse <> m_Survey.PulseChannel3.UnitsPerPulse)

            End Select

            If bGradientChanged Then
                dgvSummary.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Style.ForeColor = Color.Red
            Else
                dgvSummary.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Style.ForeColor = Color.Black
            End If

            mbCascadeFlag = fHold
            dgv = Nothing

        End If

    End Sub

End Class
