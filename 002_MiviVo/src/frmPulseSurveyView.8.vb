' Builds the layout of a read-only statistics grid and drives an optional spinning pie chart.
' FormatStatsGrid fixes a 22-row by 16-column grid: column 0 holds row labels, columns 1 to 3 hold
' overall energy, cost and CO2, and each of the three pulse channels gets four columns whose
' visibility follows that channel's utility and units. Pie rotation is shared between a
' double-click toggle, a timer tick that advances m_PieChartAngle, and chart-manager events that
' pause and resume the timer. The m_bRotatePie flag keeps the user's choice so a resume only
' restarts rotation the user asked for.
Imports MiviVo.ApplicationStrings
Imports C1.Win.C1FlexGrid
Imports System.Threading

Partial Public Class frmPulseSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView

    ''' <summary>
    ''' Holds the user's rotate choice from Chart1_DoubleClick. PausePieRotation stops the timer
    ''' without clearing it, so ResumePieRotation can tell whether to restart.
    ''' </summary>
    Private m_bRotatePie As Object

    ''' <summary>
    ''' Sets only the layout, labels, formats and column visibility; values are filled elsewhere by
    ''' row and column position. It reads m_Survey's three pulse channels for header units and
    ''' visibility, so m_Survey must be set before this runs.
    ''' </summary>
    Private Sub FormatStatsGrid()

        Dim rng As CellRange = C1FlexStatistics.GetCellRange(0, 1, 6, 4)

        With C1FlexStatistics
            .Font = dgvData.Font
            .SelectionMode = SelectionModeEnum.CellRange
            .HighLight = HighLightEnum.WithFocus
            .ScrollBars = ScrollBars.Both
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
            .AllowMerging = AllowMergingEnum.Spill
            .AllowEditing = False

            ' With no fixed rows or columns, every cell is data, so labels go in column 0 as
            ' ordinary cells. Freezing one column keeps those labels in view while the 15 value
            ' columns scroll sideways.
            .Rows.Count = 22
            .Cols.Count = 16
            .Cols.Frozen = 1

            .Rows.Fixed = 0
            .Cols.Fixed = 0

            .Cols(0).Name = "Item"
            .Cols(1).Name = "Energy"
            .Cols(2).Name = "Cost"
            .Cols(3).Name = "CO2"
            .Cols(4).Name = "C1 Consumption"
            .Cols(5).Name = "C1 Energy"
            .Cols(6).Name = "C1 Cost"
            .Cols(7).Name = "C1 CO2"
            .Cols(8).Name = "C2 Consumption"
            .Cols(9).Name = "C2 Energy"
            .Cols(10).Name = "C2 Cost"
            .Cols(11).Name = "C2 CO2"
            .Cols(12).Name = "C3 Consumption"
            .Cols(13).Name = "C3 Energy"
            .Cols(14).Name = "C3 Cost"
            .Cols(15).Name = "C3 CO2"

            ' Widths are set by name here and by index below. Both refer to the same columns
            ' because the names were assigned to indexes 0 to 15 just above.
            .Cols.Item("Item").Width = 130
            .Cols.Item("Energy").Width = 120
            .Cols.Item("Cost").Width = 120
            .Cols.Item("CO2").Width = 120

            .Cols(4).Width = 140
            .Cols(5).Width = 140
            .Cols(6).Width = 140
            .Cols(7).Width = 140
            .Cols(8).Width = 140
            .Cols(9).Width = 140
            .Cols(10).Width = 140
            .Cols(11).Width = 140
            .Cols(12).Width = 140
            .Cols(13).Width = 140
            .Cols(14).Width = 140
            .Cols(15).Width = 140

            ' Cost columns use the two-decimal format; energy, consumption and CO2 columns use the
            ' one-decimal format.
            .Cols.Item("Energy").Format = AppStrings.StrDecimal1Format
            .Cols.Item("Cost").Format = AppStrings.StrDecimal2Format
            .Cols.Item("CO2").Format = AppStrings.StrDecimal1Format

            .Cols.Item("C1 Consumption").Format = AppStrings.StrDecimal1Format
            .Cols.Item("C2 Consumption").Format = AppStrings.StrDecimal1Format
            .Cols.Item("C3 Consumption").Format = AppStrings.StrDecimal1Format

            .Cols.Item("C1 Energy").Format = AppStrings.StrDecimal1Format
            .Cols.Item("C2 Energy").Format = AppStrings.StrDecimal1Format
            .Cols.Item("C3 Energy").Format = AppStrings.StrDecimal1Format
            .Cols.Item("C1 Cost").Format = AppStrings.StrDecimal2Format
            .Cols.Item("C2 Cost").Format = AppStrings.StrDecimal2Format
            .Cols.Item("C3 Cost").Format = AppStrings.StrDecimal2Format
            .Cols.Item("C1 CO2").Format = AppStrings.StrDecimal1Format
            .Cols.Item("C2 CO2").Format = AppStrings.StrDecimal1Format
            .Cols.Item("C3 CO2").Format = AppStrings.StrDecimal1Format


            Dim StyleItem As C1.Win.C1FlexGrid.CellStyle
            'Bold
            StyleItem = C1FlexStatistics.Styles.Add("Bold")
            StyleItem.Font = New System.Drawing.Font(dgvData.Font, Drawing.FontStyle.Bold)

            StyleItem = C1FlexStatistics.Styles.Add("HorizontalBorder")
            StyleItem.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
            StyleItem.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            StyleItem.WordWrap = False

            StyleItem = C1FlexStatistics.Styles.Add("RightAlign")
            StyleItem.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

            ' Bolding the whole of column 0 makes every row label bold.
            C1FlexStatistics.Cols.Item(0).Style = C1FlexStatistics.Styles.Item("Bold")

            ' The fixed row map is: 0 to 1 are the period, 3 to 5 are duration, interval and point
            ' count, and 7 is the column header row. Rows 9 to 19 hold the statistics, row 21
            ' holds the overall total, and rows 2, 6, 8 and 20 are 5-pixel spacers.
            .Item(0, 0) = AppStrings.SurveyCommonSummaryFrom
            .Item(1, 0) = AppStrings.SurveyCommonSummaryTo
            C1FlexStatistics.Rows.Item(2).Style = C1FlexStatistics.Styles.Item("EmptyArea")
            C1FlexStatistics.Rows(2).Height = 5
            .Item(3, 0) = AppStrings.SurveyCommonDuration
            .Item(4, 0) = AppStrings.SurveyCommonInterval
            .Item(5, 0) = AppStrings.SurveyCommonDataPoints
            C1FlexStatistics.Rows.Item(6).Style = C1FlexStatistics.Styles.Item("EmptyArea")
            C1FlexStatistics.Rows(6).Height = 5

            ' Rows 0 to 6 carry single text values in column 1. Left alignment without wrapping,
            ' combined with Spill merging, lets that text run across the empty cells to its right.
            rng = C1FlexStatistics.GetCellRange(0, 1, 6, 15)
            ' Set properties on the range.
            rng.Style = DirectCast(C1FlexStatistics.Styles.Item("HorizontalBorder"), C1.Win.C1FlexGrid.CellStyle)

            C1FlexStatistics.Rows.Item(7).Style = C1FlexStatistics.Styles.Item("Bold")
            .Item(7, 0) = AppStrings.SurveyCommonItem
            .Item(7, "Energy") = AppStrings.PlusSurveyEnergyHT
            .Item(7, "Cost") = AppStrings.PlusSurveyCostHT
            .Item(7, "CO2") = AppStrings.PlusSurveyCboItem5

            ' Consumption headers show the channel's own units, while energy, cost and CO2 use
            ' fixed kWh, currency and kg CO2 units.
            .Item(7, "C1 Consumption") = AppStrings.PlusSurveyChannel1 & " (" & m_Survey.PulseChannel1.Units & ")"
            .Item(7, "C1 Energy") = AppStrings.PlusSurveyChannel1 & " (" & AppStrings.KiloWattHour & ")"
            .Item(7, "C1 Cost") = AppStrings.PlusSurveyChannel1 & " (" & AppStrings.CurrencySymbol & ")"
            .Item(7, "C1 CO2") = AppStrings.PlusSurveyChannel1 & " (" & AppStrings.Kilogram & " " & AppStrings.CO2 & ")"

            .Item(7, "C2 Consumption") = AppStrings.PlusSurveyChannel2 & " (" & m_Survey.PulseChannel2.Units & ")"
            .Item(7, "C2 Energy") = AppStrings.PlusSurveyChannel2 & " (" & AppStrings.KiloWattHour & ")"
            .Item(7, "C2 Cost") = AppStrings.PlusSurveyChannel2 & " (" & AppStrings.CurrencySymbol & ")"
            .Item(7, "C2 CO2") = AppStrings.PlusSurveyChannel2 & " (" & AppStrings.Kilogram & " " & AppStrings.CO2 & ")"

            .Item(7, "C3 Consumption") = AppStrings.PlusSurveyChannel3 & " (" & m_Survey.PulseChannel3.Units & ")"
            .Item(7, "C3 Energy") = AppStrings.PlusSurveyChannel3 & " (" & AppStrings.KiloWattHour & ")"
            .Item(7, "C3 Cost") = AppStrings.PlusSurveyChannel3 & " (" & AppStrings.CurrencySymbol & ")"
            .Item(7, "C3 CO2") = AppStrings.PlusSurveyChannel3 & " (" & AppStrings.Kilogram & " " & AppStrings.CO2 & ")"
            C1FlexStatistics.Rows.Item(8).Style = C1FlexStatistics.Styles.Item("EmptyArea")
            C1FlexStatistics.Rows(8).Height = 5

            .Item(9, 0) = AppStrings.SurveyCommonMeanValue
            .Item(10, 0) = AppStrings.SurveyCommonMedianValue
            ' Rows 11, 14 and 17 stay in the layout but are hidden, so the row numbers used by the
            ' code that fills the grid do not shift.
            C1FlexStatistics.Rows(11).Visible = False
            .Item(12, 0) = AppStrings.SurveyCommonMaximumValue

            ' The time-of-maximum and time-of-minimum rows are right-aligned across all value
            ' columns, unlike the numeric formats set per column.
            rng = C1FlexStatistics.GetCellRange(13, 1, 13, 15)
            rng.Style = C1FlexStatistics.Styles.Item("RightAlign")
            .Item(13, 0) = AppStrings.SurveyCommonTimeOfMaximum
            C1FlexStatistics.Rows(14).Visible = False
            .Item(15, 0) = AppStrings.SurveyCommonMinimumValue
            rng = C1FlexStatistics.GetCellRange(16, 1, 16, 15)
            rng.Style = C1FlexStatistics.Styles.Item("RightAlign")
            .Item(16, 0) = AppStrings.SurveyCommonTimeOfMinimum
            C1FlexStatistics.Rows(17).Visible = False
            .Item(18, 0) = AppStrings.SurveyCommonMeanToPeakRatio
            .Item(19, 0) = AppStrings.SurveyCommonStandardDeviation

            C1FlexStatistics.Rows.Item(20).Style = C1FlexStatistics.Styles.Item("EmptyArea")
            C1FlexStatistics.Rows(20).Height = 5
            .Item(21, 0) = AppStrings.SurveyCommonOverallValue
            .Rows.Item(21).Style = C1FlexStatistics.Styles.Item("GrandTotal")
            ' A consumption column shows only when the channel has a utility and its units differ
            ' from the trimmed kWh string. For example, a channel with a utility and units equal
            ' to kWh shows Energy, Cost and CO2 but hides Consumption. A channel whose utility is
            ' None hides all four of its columns.
            .Cols.Item("C1 Consumption").Visible = Not m_Survey.PulseChannel1.Utility = AppStrings.None And Not m_Survey.PulseChannel1.Units = AppStrings.KiloWattHour.Trim
            .Cols.Item("C2 Consumption").Visible = Not m_Survey.PulseChannel2.Utility = AppStrings.None And Not m_Survey.PulseChannel2.Units = AppStrings.KiloWattHour.Trim
            .Cols.Item("C3 Consumption").Visible = Not m_Survey.PulseChannel3.Utility = AppStrings.None And Not m_Survey.PulseChannel3.Units = AppStrings.KiloWattHour.Trim

            .Cols.Item("C1 Energy").Visible = Not m_Survey.PulseChannel1.Utility = AppStrings.None
            .Cols.Item("C2 Energy").Visible = Not m_Survey.PulseChannel2.Utility = AppStrings.None
            .Cols.Item("C3 Energy").Visible = Not m_Survey.PulseChannel3.Utility = AppStrings.None

            .Cols.Item("C1 Cost").Visible = Not m_Survey.PulseChannel1.Utility = AppStrings.None
            .Cols.Item("C2 Cost").Visible = Not m_Survey.PulseChannel2.Utility = AppStrings.None
            .Cols.Item("C3 Cost").Visible = Not m_Survey.PulseChannel3.Utility = AppStrings.None

            .Cols.Item("C1 CO2").Visible = Not m_Survey.PulseChannel1.Utility = AppStrings.None
            .Cols.Item("C2 CO2").Visible = Not m_Survey.PulseChannel2.Utility = AppStrings.None
            .Cols.Item("C3 CO2").Visible = Not m_Survey.PulseChannel3.Utility = AppStrings.None

        End With
    End Sub
    ''' <summary>
    ''' Each tick turns the pie by one degree and wraps from 359 back to 0. At the 20 ms interval
    ''' set elsewhere, a full turn takes 360 ticks, nominally 7.2 seconds.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        m_PieChartAngle += 1
        If m_PieChartAngle >= 360 Then m_PieChartAngle = 0
        m_ChartManager.SetPieChartAngle(m_PieChartAngle)

    End Sub

    ''' <summary>
    ''' Double-click only acts in pie mode and toggles rotation. The flag is updated together with
    ''' the timer so that later pause and resume events respect the latest choice.
    ''' </summary>
    Private Sub Chart1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chart1.DoubleClick
        If PieChartToolStripButton.Checked = True Then
            If Timer2.Enabled = True Then
                m_bRotatePie = False
                Timer2.Enabled = False
            Else
                m_bRotatePie = True
                Timer2.Interval = 20
                Timer2.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restarts the timer only if the user last turned rotation on. The interval is reset here as
    ''' well as in the double-click handler, so both start paths run at the same speed.
    ''' </summary>
    Private Sub m_ChartManager_ResumePieRotation() Handles m_ChartManager.ResumePieRotation
        If m_bRotatePie Then
            Timer2.Interval = 20
            Timer2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer but leaves m_bRotatePie unchanged, so a later resume restores the rotation
    ''' the user chose.
    ''' </summary>
    Private Sub m_ChartManager_PausePieRotation() Handles m_ChartManager.PausePieRotation
        Timer2.Enabled = False
    End Sub

End Class
