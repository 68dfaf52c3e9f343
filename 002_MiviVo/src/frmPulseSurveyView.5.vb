' Keeps the chart's series checkboxes consistent with the measure chosen for each Y axis, shows
' the survey data in a grid, applies date filters to that data and redraws the chart.
' ResetY1Options and ResetY2Options work the same way on separate controls: each reads its axis
' combo box and the three pulse channel settings in m_Survey, then enables or clears the matching
' checkboxes. DrawChart sends those checkbox states and both combo indexes to m_ChartManager. The
' date filter on m_Survey.SurveyData is shared state: SetDataDateFilter changes it only in table
' mode, and DrawChart changes it only in pie chart mode, where it follows the chart's zoom window.
' ShowDataTable has to bind the grid before touching any column, because binding is what creates
' the columns.
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmPulseSurveyView
    Inherits System.Windows.Forms.Form

#Region "Properties"

#End Region

    ''' <summary>
    ''' Sets which Y1 channel checkboxes are usable for the measure chosen in cboAxisY1. Index 1
    ''' lets channels share the axis only if their Units match. Indexes 2 to 4 gate each channel on
    ''' its own setting. Any other index, such as -1 when nothing is selected, leaves the Enabled
    ''' states as they are, and only the final clearing runs.
    ''' </summary>
    Private Sub ResetY1Options()
        Select Case cboAxisY1.SelectedIndex
            Case 0  'none
                chkC1Y1.Enabled = False
                chkC2Y1.Enabled = False
                chkC3Y1.Enabled = False

                chkC1Y1.Checked = False
                chkC2Y1.Checked = False
                chkC3Y1.Checked = False
            Case 1  'consumption
                ' The first checked box, tested in the order C1, C2, C3, sets the reference units.
                ' Example: channel 1 in m3, channel 2 in kWh, channel 3 in m3, with C1 checked. C2
                ' is then disabled and unchecked, and C3 stays enabled.
                If chkC1Y1.Checked Then
                    chkC1Y1.Enabled = True
                    If m_Survey.PulseChannel2.Units = m_Survey.PulseChannel1.Units Then
                        chkC2Y1.Enabled = True
                    Else
                        chkC2Y1.Enabled = False
                        chkC2Y1.Checked = False
                    End If
                    If m_Survey.PulseChannel3.Units = m_Survey.PulseChannel1.Units Then
                        chkC3Y1.Enabled = True
                    Else
                        chkC3Y1.Enabled = False
                        chkC3Y1.Checked = False
                    End If
                ElseIf chkC2Y1.Checked Then
                    chkC2Y1.Enabled = True
                    If m_Survey.PulseChannel1.Units = m_Survey.PulseChannel2.Units Then
                        chkC1Y1.Enabled = True
                    Else
                        chkC1Y1.Enabled = False
                        chkC1Y1.Checked = False
                    End If
                    If m_Survey.PulseChannel3.Units = m_Survey.PulseChannel2.Units Then
                        chkC3Y1.Enabled = True
                    Else
                        chkC3Y1.Enabled = False
                        chkC3Y1.Checked = False
                    End If
                ElseIf chkC3Y1.Checked Then
                    chkC3Y1.Enabled = True
                    If m_Survey.PulseChannel1.Units = m_Survey.PulseChannel3.Units Then
                        chkC1Y1.Enabled = True
                    Else
                        chkC1Y1.Enabled = False
                        chkC1Y1.Checked = False
                    End If
                    If m_Survey.PulseChannel2.Units = m_Survey.PulseChannel3.Units Then
                        chkC2Y1.Enabled = True
                    Else
                        chkC2Y1.Enabled = False
                        chkC2Y1.Checked = False
                    End If
                Else
                    ' With nothing checked, every channel with a utility is offered. The units
                    ' rule only takes effect on the next call, after the user has checked a first
                    ' box.
                    chkC1Y1.Enabled = m_Survey.PulseChannel1.Utility <> AppStrings.None
                    chkC2Y1.Enabled = m_Survey.PulseChannel2.Utility <> AppStrings.None
                    chkC3Y1.Enabled = m_Survey.PulseChannel3.Utility <> AppStrings.None
                End If
            Case 2  'cost
                ' Cost depends on the channel's CalorificValue. A value of zero or less disables
                ' the box, and the clearing step below then unchecks it.
                chkC1Y1.Enabled = m_Survey.PulseChannel1.CalorificValue > 0
                chkC2Y1.Enabled = m_Survey.PulseChannel2.CalorificValue > 0
                chkC3Y1.Enabled = m_Survey.PulseChannel3.CalorificValue > 0
            Case 3  'energy
                chkC1Y1.Enabled = m_Survey.PulseChannel1.Utility <> AppStrings.None
                chkC2Y1.Enabled = m_Survey.PulseChannel2.Utility <> AppStrings.None
                chkC3Y1.Enabled = m_Survey.PulseChannel3.Utility <> AppStrings.None
            Case 4  'CO2
                ' CO2 needs a positive CO2Factor. A zero or negative factor takes the channel off
                ' this axis.
                chkC1Y1.Enabled = m_Survey.PulseChannel1.CO2Factor > 0
                chkC2Y1.Enabled = m_Survey.PulseChannel2.CO2Factor > 0
                chkC3Y1.Enabled = m_Survey.PulseChannel3.CO2Factor > 0
        End Select

        'clear illegal options
        If Not chkC1Y1.Enabled Then chkC1Y1.Checked = False
        ' Cases 2 to 4 only change Enabled, so these lines are what remove a checked state that
        ' has become invalid.
        If Not chkC2Y1.Enabled Then chkC2Y1.Checked = False
        If Not chkC3Y1.Enabled Then chkC3Y1.Checked = False
    End Sub

    ''' <summary>
    ''' Does the same as ResetY1Options, but for cboAxisY2 and the Y2 checkboxes. The two axes are
    ''' checked independently, so one channel can be plotted on both. Any change to the rules must
    ''' be made in both methods to keep them in step.
    ''' </summary>
    Private Sub ResetY2Options()
        Select Case cboAxisY2.SelectedIndex
            Case 0  'none
                chkC1Y2.Enabled = False
                chkC2Y2.Enabled = False
                chkC3Y2.Enabled = False

                chkC1Y2.Checked = False
                chkC2Y2.Checked = False
                chkC3Y2.Checked = False
            Case 1  'consumption
                If chkC1Y2.Checked Then
                    chkC1Y2.Enabled = True
                    If m_Survey.PulseChannel2.Units = m_Survey.PulseChannel1.Units Then
                        chkC2Y2.Enabled = True
                    Else
                        chkC2Y2.Enabled = False
                        chkC2Y2.Checked = False
                    End If
                    If m_Survey.PulseChannel3.Units = m_Survey.PulseChannel1.Units Then
                        chkC3Y2.Enabled = True
                    Else
                        chkC3Y2.Enabled = False
                        chkC3Y2.Checked = False
                    End If
                ElseIf chkC2Y2.Checked Then
                    chkC2Y2.Enabled = True
                    If m_Survey.PulseChannel1.Units = m_Survey.PulseChannel2.Units Then
                        chkC1Y2.Enabled = True
                    Else
                        chkC1Y2.Enabled = False
                        chkC1Y2.Checked = False
                    End If
                    If m_Survey.PulseChannel3.Units = m_Survey.PulseChannel2.Units Then
                        chkC3Y2.Enabled = True
                    Else
                        chkC3Y2.Enabled = False
                        chkC3Y2.Checked = False
                    End If
                ElseIf chkC3Y2.Checked Then
                    chkC3Y2.Enabled = True
                    If m_Survey.PulseChannel1.Units = m_Survey.PulseChannel3.Units Then
                        chkC1Y2.Enabled = True
                    Else
                        chkC1Y2.Enabled = False
                        chkC1Y2.Checked = False
                    End If
                    If m_Survey.PulseChannel2.Units = m_Survey.PulseChannel3.Units Then
                        chkC2Y2.Enabled = True
                    Else
                        chkC2Y2.Enabled = False
                        chkC2Y2.Checked = False
                    End If
                Else
                    chkC1Y2.Enabled = m_Survey.PulseChannel1.Utility <> AppStrings.None
                    chkC2Y2.Enabled = m_Survey.PulseChannel2.Utility <> AppStrings.None
                    chkC3Y2.Enabled = m_Survey.PulseChannel3.Utility <> AppStrings.None
                End If
            Case 2  'cost
                chkC1Y2.Enabled = m_Survey.PulseChannel1.CalorificValue > 0
                chkC2Y2.Enabled = m_Survey.PulseChannel2.CalorificValue > 0
                chkC3Y2.Enabled = m_Survey.PulseChannel3.CalorificValue > 0
            Case 3  'energy
                chkC1Y2.Enabled = m_Survey.PulseChannel1.Utility <> AppStrings.None
                chkC2Y2.Enabled = m_Survey.PulseChannel2.Utility <> AppStrings.None
                chkC3Y2.Enabled = m_Survey.PulseChannel3.Utility <> AppStrings.None
            Case 4  'CO2
                chkC1Y2.Enabled = m_Survey.PulseChannel1.CO2Factor > 0
                chkC2Y2.Enabled = m_Survey.PulseChannel2.CO2Factor > 0
                chkC3Y2.Enabled = m_Survey.PulseChannel3.CO2Factor > 0
        End Select

        'clear illegal options
        If Not chkC1Y2.Enabled Then chkC1Y2.Checked = False
        If Not chkC2Y2.Enabled Then chkC2Y2.Checked = False
        If Not chkC3Y2.Enabled Then chkC3Y2.Checked = False
    End Sub

    Private Sub ShowDataTable()
        With dgvData
            'grid formatting
            .DataSource = Nothing
            ' Clearing the source and the column count throws away the columns made by the
            ' previous binding. Rebinding then creates them fresh from the DataView's current
            ' columns, so this method can be called again after the data changes.
            .ColumnCount = 0
            'NOTE: the following lines bind the grid witht he data and initiate the columns creation, so anything changing the columns must be after this line.
            'Bind this grid to the DataView (this displays current filter and sort order)
            .DataSource = m_Survey.SurveyData.DataView

            .AllowUserToResizeRows = False

            'better scroll behaviour
            .ScrollBars = System.Windows.Forms.ScrollBars.Both

            'hide left hand headers
            .RowHeadersVisible = False

            'grid properties
            .AllowUserToOrderColumns = True

            'set grid font
            .ColumnHeadersDefaultCellStyle.Font = New Font(dgvSummary.Font, FontStyle.Bold)

            ' Set columns as hidden
            '=======================
            .Columns("TariffItem1").Visible = False
            ' These indexers look up columns by data column name. A name missing from the DataView
            ' returns Nothing, and the property set then fails, so these strings must match the
            ' survey data's column names.
            .Columns("TariffItem2").Visible = False
            .Columns("TariffItem3").Visible = False

            ' Configure each defined column individually
            '============================================
            .Columns("Count").MinimumWidth = 40
            .Columns("Count").Width = 40
            .Columns("Count").HeaderText = AppStrings.ProSurveyViewCountHT
            ' Configure DateTime columns
            .Columns("DateTime").MinimumWidth = 140
            .Columns("DateTime").HeaderText = AppStrings.ProSurveyViewDateTimeHT
            ' Freezing keeps the timestamp column in place while the channel columns scroll
            ' sideways.
            .Columns("DateTime").Frozen = True

            ' Configure Channel 1 columns
            .Columns("Raw1").HeaderText = AppStrings.PlusSurveyChannel1 & vbCrLf & AppStrings.PlusSurveyPulse & vbCrLf & AppStrings.PlusSurveyCount
            ' Each header has three lines: the channel, the measure, and the unit in brackets. The
            ' consumption units are read from the channel settings when this runs, so the headers
            ' only pick up a change of units when ShowDataTable is called again.
            .Columns("Consumption1").HeaderText = AppStrings.PlusSurveyChannel1 & vbCrLf & AppStrings.PlusSurveyConsumption & vbCrLf & "(" & m_Survey.PulseChannel1.Units & ")"
            .Columns("Cost1").HeaderText = AppStrings.PlusSurveyChannel1 & vbCrLf & AppStrings.Cost & vbCrLf & "(" & AppStrings.CurrencySymbol.Trim & ")"
            .Columns("Energy1").HeaderText = AppStrings.PlusSurveyChannel1 & vbCrLf & AppStrings.Energy & vbCrLf & "(" & AppStrings.KiloWattHour.Trim & ")"
            .Columns("CO21").HeaderText = AppStrings.PlusSurveyChannel1 & vbCrLf & AppStrings.CO2 & vbCrLf & "(" & AppStrings.Kilogram.Trim & ")"

            ' Configure Channel 2 columns
            .Columns("Raw2").HeaderText = AppStrings.PlusSurveyChannel2 & vbCrLf & AppStrings.PlusSurveyPulse & vbCrLf & AppStrings.PlusSurveyCount
            .Columns("Consumption2").HeaderText = AppStrings.PlusSurveyChannel2 & vbCrLf & AppStrings.PlusSurveyConsumption & vbCrLf & "(" & m_Survey.PulseChannel2.Units & ")"
            .Columns("Cost2").HeaderText = AppStrings.PlusSurveyChannel2 & vbCrLf & AppStrings.Cost & vbCrLf & "(" & AppStrings.CurrencySymbol.Trim & ")"
            .Columns("Energy2").HeaderText = AppStrings.PlusSurveyChannel2 & vbCrLf & AppStrings.Energy & vbCrLf & "(" & AppStrings.KiloWattHour.Trim & ")"
            .Columns("CO22").HeaderText = AppStrings.PlusSurveyChannel2 & vbCrLf & AppStrings.CO2 & vbCrLf & "(" & AppStrings.Kilogram.Trim & ")"

            ' Configure Channel 3 columns
            .Columns("Raw3").HeaderText = AppStrings.PlusSurveyChannel3 & vbCrLf & AppStrings.PlusSurveyPulse & vbCrLf & AppStrings.PlusSurveyCount
            .Columns("Consumption3").HeaderText = AppStrings.PlusSurveyChannel3 & vbCrLf & AppStrings.PlusSurveyConsumption & vbCrLf & "(" & m_Survey.PulseChannel3.Units & ")"
            .Columns("Cost3").HeaderText = AppStrings.PlusSurveyChannel3 & vbCrLf & AppStrings.Cost & vbCrLf & "(" & AppStrings.CurrencySymbol.Trim & ")"
            .Columns("Energy3").HeaderText = AppStrings.PlusSurveyChannel3 & vbCrLf & AppStrings.Energy & vbCrLf & "(" & AppStrings.KiloWattHour.Trim & ")"
            .Columns("CO23").HeaderText = AppStrings.PlusSurveyChannel3 & vbCrLf & AppStrings.CO2 & vbCrLf & "(" & AppStrings.Kilogram.Trim & ")"

            ' Define format string for defined columns
            ' Set DateTime column to also show time
            Dim sDateFormat As String = My.Application.Culture.DateTimeFormat.ShortDatePattern
            ' Combines the culture's short date with the application's 24-hour time format.
            ' Example: with a short date pattern of "dd/MM/yyyy", the format becomes that pattern,
            ' a space, and then AppStrings.StrTimeFormat24.
            .Columns("DateTime").DefaultCellStyle.Format = sDateFormat & " " & AppStrings.StrTimeFormat24

            .Columns("Cost1").DefaultCellStyle.Format = AppStrings.StrDecimal2Format
            .Columns("Cost2").DefaultCellStyle.Format = AppStrings.StrDecimal2Format
            .Columns("Cost3").DefaultCellStyle.Format = AppStrings.StrDecimal2Format

            '===========================================================
            ' Hide columns relative to utility type
            .Columns("Raw1").Visible = Me.m_Survey.PulseChannel1.Utility <> AppStrings.None
            .Columns("Consumption1").Visible = Me.m_Survey.PulseChannel1.Utility <> AppStrings.None
            .Columns("Cost1").Visible = Me.m_Survey.PulseChannel1.Utility <> AppStrings.None
            .Columns("Energy1").Visible = Me.m_Survey.PulseChannel1.Utility <> AppStrings.None
            .Columns("CO21").Visible = Me.m_Survey.PulseChannel1.Utility <> AppStrings.None

            .Columns("Raw2").Visible = Me.m_Survey.PulseChannel2.Utility <> AppStrings.None
            .Columns("Consumption2").Visible = Me.m_Survey.PulseChannel2.Utility <> AppStrings.None
            .Columns("Cost2").Visible = Me.m_Survey.PulseChannel2.Utility <> AppStrings.None
            .Columns("Energy2").Visible = Me.m_Survey.PulseChannel2.Utility <> AppStrings.None
            .Columns("CO22").Visible = Me.m_Survey.PulseChannel2.Utility <> AppStrings.None

            .Columns("Raw3").Visible = Me.m_Survey.PulseChannel3.Utility <> AppStrings.None
            .Columns("Consumption3").Visible = Me.m_Survey.PulseChannel3.Utility <> AppStrings.None
            .Columns("Cost3").Visible = Me.m_Survey.PulseChannel3.Utility <> AppStrings.None
            .Columns("Energy3").Visible = Me.m_Survey.PulseChannel3.Utility <> AppStrings.None
            .Columns("CO23").Visible = Me.m_Survey.PulseChannel3.Utility <> AppStrings.None

            ' Sort column
            .Sort(.Columns("DateTime"), ListSortDirection.Ascending)
        End With
    End Sub

    ''' <summary>
    ''' Applies a date range to the survey data used by the grid. In pie chart mode the filter is
    ''' left alone, because DrawChart controls it there from the chart's zoom. The grid is rebound
    ''' and repainted in either mode.
    ''' </summary>
    Private Sub SetDataDateFilter(ByVal d1 As Date, ByVal d2 As Date)
        'we only change data filters if we are in a table mode
        If Not Me.PieChartToolStripButton.Checked Then
            m_Survey.SurveyData.SetDateFilter(d1, d2)
        End If

        ' The same DataView is assigned again here, and Refresh repaints the grid with whatever
        ' filter is now active.
        Me.dgvData.DataSource = m_Survey.SurveyData.DataView
        Me.dgvData.Refresh()
    End Sub

    ''' <summary>
    ''' Returning False for Left and Right means the form does not treat them as navigation keys, so
    ''' they reach the focused control, such as the grid. keyData includes any modifier keys, so
    ''' Shift+Left does not match here and still goes to the base class, as Up and Down do.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        'prevent the default behaviour (select next/previous buttons) for the arrrow keys
        'so they can be used in the grid
        If (keyData = Keys.Left) Or ((keyData = Keys.Right)) Then
            Return (False)
        Else
            Return (MyBase.ProcessDialogKey(keyData))
        End If
    End Function

    ''' <summary>
    ''' Redraws the chart from the current combo indexes and all six checkbox states. DataReload is
    ''' passed straight through to m_ChartManager.DrawData. After drawing, it updates whether pie
    ''' mode can be used and redraws the alarm zones.
    ''' </summary>
    Private Sub DrawChart(Optional ByVal DataReload As Boolean = False)
        Dim IsPieChart As Boolean = Me.PieChartToolStripButton.Checked

        ' Get Zoom range
        ' ==============
        If IsPieChart Then
            ' The chart stores X positions as OLE Automation date numbers, so FromOADate turns the
            ' visible view limits into dates. Example: a value whose fractional part is 0.5
            ' becomes 12:00 on that day.
            Dim T1 As Date = Date.FromOADate(m_ChartManager.Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
            Dim T2 As Date = Date.FromOADate(m_ChartManager.Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)
            ' The filter is set before DrawData runs, so in pie mode the data it reads is limited
            ' to the range that was visible when pie mode was selected.
            m_Survey.SurveyData.SetDateFilter(T1, T2)
        End If

        ' Draw data
        ' =========
        m_ChartManager.DrawData(IsPieChart, DataReload, Me.cboAxisY1.SelectedIndex, Me.cboAxisY2.SelectedIndex, Me.chkC1Y1.Checked, Me.chkC2Y1.Checked, Me.chkC3Y1.Checked, Me.chkC1Y2.Checked, Me.chkC2Y2.Checked, Me.chkC3Y2.Checked)

        ' The pie chart button's Enabled state is worked out again after every draw, because the
        ' selections just drawn decide whether m_ChartManager can show a pie.
        Me.PieChartToolStripButton.Enabled = m_ChartManager.CanDoPieChart()
        ' DoEvents runs queued window messages, including paints, before the alarm zones are
        ' added. It can also let other event handlers of this form run at this point.
        My.Application.DoEvents()

        ' Alarm zones are drawn last, on top of the new data, and only when the Alarms toolbar
        ' button is checked.
        Me.ShowAlarmZones(Me.AlarmsToolStripButton.Checked)

    End Sub

End Class
