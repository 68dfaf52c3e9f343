' Builds a chart from survey samples in one of five views: current, energy, power, cost split by
' tariff band, or CO2. It also runs the zoom and tracking interaction on that chart. DrawData is
' the entry point: it resets the axes, series and legends, then hands off to one Draw routine.
' That routine builds each timestamp from the survey start date and sample interval; DrawData then
' applies axis titles, the date header and axis label formats. SetZoomMode and SetTrackingMode set
' flags that the mouse handlers read, either to relabel axes and adjust series type after a zoom
' selection or to write cursor values into the coordinates label. Initialize must run after Chart
' is assigned and before any drawing, because it supplies the strings and font that drawing and
' labelling read.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms.DataVisualization


''' <summary>
''' Handles Current, Energy, Power and Cost chart options. Provides user interaction
''' </summary>
Public Class cChartManager

#Region "Declarations"

    ''' <summary>
    ''' Raised from MouseUp in zoom mode, carrying the visible X range converted from OLE Automation
    ''' dates.
    ''' </summary>
    Public Event ZoomInDone(ByVal d1 As Date, ByVal d2 As Date)
    ''' <summary>
    ''' Raised at the end of Unzoom, carrying the visible X range left after one zoom level was
    ''' undone.
    ''' </summary>
    Public Event UnZoomDone(ByVal d1 As Date, ByVal d2 As Date)

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below follow whichever chart is assigned through
    ''' Chart. Every member addresses ChartAreas(0), so the chart needs at least one chart area.
    ''' </summary>
    Private WithEvents m_Chart As Chart
    ''' <summary>
    ''' Set by DrawData from its integer argument; SetChartType reads it to decide whether the
    ''' series may switch between column and area.
    ''' </summary>
    Private m_CurrentChartType As ChartType
    Private m_Font As Font
    Private m_Tariffs As cTariffs
    Private m_CoordsLabel As Label
    Private m_Survey As cSurvey
    ''' <summary>
    ''' Re-entrancy guard for MouseMove, set on entry and cleared on exit.
    ''' </summary>
    Private m_InMouseMove As Boolean
    Private m_TrackingMode As Boolean
    Private m_ZoomMode As Boolean
    ''' <summary>
    ''' Kept so that DrawData can reapply the 3D setting after it rebuilds the series.
    ''' </summary>
    Private m_Show3D As Boolean
    Private m_AppStrings As ApplicationStrings
    ''' <summary>
    ''' The numeric values are the ones callers pass to DrawData: 0 current, 1 energy, 2 power, 3
    ''' cost, 4 CO2.
    ''' </summary>
    Private Enum ChartType
        [Current] = 0
        Energy = 1
        Power = 2
        Cost = 3
        CO2 = 4
    End Enum


#End Region

#Region "Properties"

    Public Property Chart() As Chart
        Get
            Return m_Chart
        End Get
        Set(ByVal Value As Chart)
            m_Chart = Value
        End Set
    End Property
    Public Property Tariffs() As cTariffs
        Get
            Return m_Tariffs
        End Get
        Set(ByVal Value As cTariffs)
            m_Tariffs = Value
        End Set
    End Property
    Public Property CoordsLabel() As Label
        Get
            Return m_CoordsLabel
        End Get
        Set(ByVal Value As Label)
            m_CoordsLabel = Value
        End Set
    End Property
    Friend Property Survey() As cSurvey
        Get
            Return m_Survey
        End Get
        Set(ByVal Value As cSurvey)
            m_Survey = Value
        End Set
    End Property
    Public ReadOnly Property IsZoomed() As Boolean
        Get
            ' True when either the X or Y scale view is zoomed; Unzoom reads it to decide whether
            ' to leave zoom mode.
            Return (m_Chart.ChartAreas(0).AxisX.ScaleView.IsZoomed Or m_Chart.ChartAreas(0).AxisY.ScaleView.IsZoomed)
        End Get
    End Property
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_AppStrings
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Stores the string table and creates the font used for titles, axis labels and annotations.
    ''' Docks the chart to fill its parent and removes any existing series. Gives the chart area a
    ''' vertical gradient from white to a system-derived colour.
    ''' </summary>
    Public Sub Initialize(ByRef _appstring As ApplicationStrings)

        m_AppStrings = _appstring

        m_Font = New Font("Arial", 10)

        m_Chart.Dock = DockStyle.Fill
        m_Chart.Series.Clear()


        m_Chart.ChartAreas(0).BackColor = Color.White
        ' FromWin32 reads the integer as a Win32 COLORREF value.
        m_Chart.ChartAreas(0).BackSecondaryColor = System.Drawing.ColorTranslator.FromWin32(SYSCOLOR)
        m_Chart.ChartAreas(0).BackGradientStyle = GradientStyle.TopBottom
        m_Chart.ChartAreas(0).BorderDashStyle = ChartDashStyle.Solid
        m_Chart.ChartAreas(0).BorderWidth = 2

    End Sub
    '*******************************************************************
    ' Purpose: Trap Starting a tracking
    '*******************************************************************
    Private Sub m_Chart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_Chart.MouseDown

        ' Annotation anchors are percentages of the chart size, so the cursor values are converted
        ' to pixels and then divided by the chart size. Example: pixel 300 on a 600-pixel-wide
        ' chart gives AnchorX 50.
        If m_TrackingMode Then

            Dim anno As New RectangleAnnotation
            anno.AnchorX = 100 * m_Chart.ChartAreas(0).AxisX.ValueToPixelPosition(m_Chart.ChartAreas(0).CursorX.Position) / m_Chart.Width
            anno.AnchorY = 100 * m_Chart.ChartAreas(0).AxisY.ValueToPixelPosition(m_Chart.ChartAreas(0).CursorY.Position) / m_Chart.Height
            ' The text is the cursor date followed, on a second line, by the Y value formatted
            ' with the Y axis label format.
            anno.Text = FormatDateTime(Date.FromOADate(m_Chart.ChartAreas(0).CursorX.Position), DateFormat.GeneralDate) & vbCrLf & Format(m_Chart.ChartAreas(0).CursorY.Position, m_Chart.ChartAreas(0).AxisY.LabelStyle.Format)
            anno.ForeColor = m_Chart.Series(0).Color
            anno.Font = m_Font
            anno.SmartLabelStyle.Enabled = False
        End If

    End Sub
    Private Sub m_Chart_AxisViewChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataVisualization.Charting.ViewEventArgs) Handles m_Chart.AxisViewChanged
        ' Any scroll or zoom on an axis refreshes the title, which shows the visible date range.
        ShowDateHeader()
    End Sub
    '*******************************************************************
    ' Purpose: Handle end of zoom section
    '*******************************************************************
    Private Sub m_Chart_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_Chart.MouseUp
        Dim d1 As Date, d2 As Date
        Dim nPoints As Integer

        ' The visible range is read before the mode check but is only used in zoom mode.
        d1 = Date.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        d2 = Date.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)

        If m_ZoomMode Then

            AnnotateXAxis()
            AnnotateYAxis()
            ' Estimates the visible sample count from the span in seconds divided by the sample
            ' interval, using integer division. Example: a 2-hour view with a 300-second interval
            ' gives 7200 \ 300 = 24 points, so energy and CO2 views switch to columns.
            nPoints = DateDiff(DateInterval.Second, d1, d2) \ m_Survey.SurveyData.IntervalSecs
            SetChartType(nPoints)

            RaiseEvent ZoomInDone(d1, d2)

        End If

    End Sub
    '*******************************************************************
    ' Purpose: handle tracking using mouse
    '*******************************************************************
    Private Sub m_Chart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_Chart.MouseMove
        Dim s As String
        Dim d As Date
        Dim xVal As Double
        Dim y1 As Double
        Dim y2 As Double

        ' Exits if an earlier call has not finished; the flag is cleared at the end, so every path
        ' through the method must reach that line.
        If m_InMouseMove Then Exit Sub
        m_InMouseMove = True

        If m_TrackingMode Then

            'Get coordinates
            Try
                xVal = m_Chart.ChartAreas(0).AxisX.PixelPositionToValue(e.X)
                y1 = m_Chart.ChartAreas(0).AxisY.PixelPositionToValue(e.Y)
                y2 = m_Chart.ChartAreas(0).AxisY2.PixelPositionToValue(e.Y)
            Catch ex As Exception

            End Try

            d = Date.FromOADate(xVal)
            s = Format(d, "dddd " & AppStrings.StrDateFormat & " " & AppStrings.StrTimeFormat24) & " - "

            ' A Y title containing the currency symbol, matched by case-sensitive binary compare,
            ' identifies the cost view, whose title DrawData builds as Cost (symbol). That view
            ' gets the Cost label and currency format; every other view uses the whole axis title
            ' and two decimals.
            If InStr(m_Chart.ChartAreas(0).AxisY.Title, AppStrings.CurrencySymbol.Trim, Microsoft.VisualBasic.CompareMethod.Binary) > 0 Then
                s &= AppStrings.Cost & " = " & y1.ToString(AppStrings.StrCurrencyFormat)
            Else
                s &= m_Chart.ChartAreas(0).AxisY.Title & " = " & y1.ToString(AppStrings.StrDecimal2Format)
            End If

            s &= "  "
            ' The secondary value is added only when AxisY2 has a title. DrawData gives AxisY2 an
            ' empty title for every chart type, so after DrawData this branch is skipped.
            If m_Chart.ChartAreas(0).AxisY2.Title <> String.Empty Then

                If InStr(m_Chart.ChartAreas(0).AxisY2.Title, AppStrings.CurrencySymbol.Trim, Microsoft.VisualBasic.CompareMethod.Binary) > 0 Then
                    s &= AppStrings.Cost & " = " & y2.ToString(AppStrings.StrCurrencyFormat)
                Else
                    s &= m_Chart.ChartAreas(0).AxisY2.Title & " = " & y2.ToString(AppStrings.StrDecimal2Format)
                End If
            End If

            m_CoordsLabel.Text = s

        End If

        m_InMouseMove = False

    End Sub
    ''' <summary>
    ''' Only the energy and CO2 views change type. More than 48 points gives area and 48 or fewer
    ''' gives column, so 48 stays column and 49 becomes area. The cost view keeps its area series
    ''' whatever the count.
    ''' </summary>
    Private Sub SetChartType(ByVal nPoints As Integer)

        If m_CurrentChartType = ChartType.Energy Or m_CurrentChartType = ChartType.CO2 Then

            For nSeries As Integer = 0 To m_Chart.Series.Count - 1
                If nPoints > 48 Then
                    m_Chart.Series(nSeries).ChartType = SeriesChartType.Area
                Else
                    m_Chart.Series(nSeries).ChartType = SeriesChartType.Column
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the single chart title from the visible X range. Titles are cleared first, so the
    ''' title is always at index 0.
    ''' </summary>
    Private Sub ShowDateHeader()
        Dim d1 As Date, d2 As Date

        d1 = Date.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        d2 = Date.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)
        m_Chart.Titles.Clear()

        ' Skips the title when either end of the range is at or before the OLE Automation base
        ' date, as happens when the view range is zero. Both comparisons are evaluated because And
        ' does not short-circuit.
        If d1.ToOADate > 0 And d2.ToOADate > 0 Then

            m_Chart.Titles.Add("Main")
            m_Chart.Titles(0).Font = m_Font

            ' When the range stays within one calendar day, the day is shown once with a start and
            ' end time. Otherwise the end also shows its weekday name and date.
            If d1.Date = d2.Date Then      'Same day
                m_Chart.Titles(0).Text = Format(d1, "Short Date") & "  " & Format(d1, AppStrings.StrTimeFormat24) & " - " & Format(d2, AppStrings.StrTimeFormat24)
            Else
                m_Chart.Titles(0).Text = Format(d1, "Short Date") & "  " & Format(d1, AppStrings.StrTimeFormat24) & " - " & Format(d2, "dddd") & " " & Format(d2, "Short Date") & " " & Format(d2, AppStrings.StrTimeFormat24)
            End If

            Dim sDate As String
            sDate = Nothing
            sDate = Format(d1, "Short Date")    'Can be 24/2/2005 in short format)
            ' If the short date starts with a digit, the weekday name is added before it; a short
            ' date that starts with a letter is left as it is.
            If IsNumeric(Left(sDate, 1)) = True Then m_Chart.Titles(0).Text = Format(d1, "dddd") & " " & m_Chart.Titles(0).Text

            m_Chart.Titles(0).Visible = True

        End If


    End Sub
    ''' <summary>
    ''' Picks the time-axis label format from the visible span. A span under 5 whole minutes uses
    ''' the full 24-hour time format. A span under one day, or exactly 24 hours, uses hours and
    ''' minutes. Anything longer uses day name and number.
    ''' </summary>
    Private Sub AnnotateXAxis()
        Dim d1 As Date, d2 As Date
        Dim xAxis As Axis

        d1 = Date.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        d2 = Date.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)

        xAxis = m_Chart.ChartAreas(0).AxisX

        If DateDiff(DateInterval.Minute, d1, d2) < 5 Then
            xAxis.LabelStyle.Format = AppStrings.StrTimeFormat24

        ElseIf DateDiff(DateInterval.Day, d1, d2) = 0 Or DateDiff(DateInterval.Hour, d1, d2) = 24 Then
            xAxis.LabelStyle.Format = AppStrings.StrTimeFormatHourMinute

        Else        'More than a single day
            xAxis.LabelStyle.Format = AppStrings.StrDateFormatDayNameNumber    ' "dddd d"
        End If

        xAxis = Nothing

    End Sub
    ''' <summary>
    ''' Adds one decimal place each time the visible Y span drops by a factor of ten. Example: a
    ''' span of 3.2 gives one decimal, a span of 0.02 gives three, and a span of 5 or more gives
    ''' whole numbers.
    ''' </summary>
    Private Sub AnnotateYAxis()
        Dim d1 As Double, d2 As Double
        Dim yAxis As Axis

        d1 = m_Chart.ChartAreas(0).AxisY.ScaleView.ViewMinimum
        d2 = m_Chart.ChartAreas(0).AxisY.ScaleView.ViewMaximum

        yAxis = m_Chart.ChartAreas(0).AxisY

        If d2 - d1 < 0.0005 Then
            yAxis.LabelStyle.Format = AppStrings.StrDecimal5Format
        ElseIf d2 - d1 < 0.005 Then
            yAxis.LabelStyle.Format = AppStrings.StrDecimal4Format
        ElseIf d2 - d1 < 0.05 Then
            yAxis.LabelStyle.Format = AppStrings.StrDecimal3Format
        ElseIf d2 - d1 < 0.5 Then
            yAxis.LabelStyle.Format = AppStrings.StrDecimal2Format
        ElseIf d2 - d1 < 5 Then
            yAxis.LabelStyle.Format = AppStrings.StrDecimal1Format
        Else
            yAxis.LabelStyle.Format = "0"
        End If

        yAxis = Nothing

    End Sub
    ''' <summary>
    ''' Draws current as a red line on the primary axis. Its legend is docked inside the chart area
    ''' at the bottom, and PositionCoordLabel uses that legend's position to place the coordinates
    ''' label.
    ''' </summary>
    Private Sub DrawCurrentGraph()
        Dim d As Date
        Dim nCount As Integer
        Dim i As Integer

        m_Chart.Legends.Add("Y1")
        With m_Chart.Legends("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = DataVisualization.Charting.Docking.Bottom
            .TextWrapThreshold = 40
        End With

        m_Chart.Series.Add("Y1")
        With m_Chart.Series("Y1")
            .XValueType = ChartValueType.DateTime
            .Color = Drawing.Color.Red
            .BorderWidth = gobjPhaseColours.LineThickness
            .YAxisType = AxisType.Primary
            .ChartType = DataVisualization.Charting.SeriesChartType.Line
            .Enabled = True
            .Legend = "Y1"
            .LegendText = AppStrings.Current
            .IsVisibleInLegend = True
        End With

        nCount = m_Survey.SurveyData.Count
        d = m_Survey.SurveyData.StartDate

        ' The timestamp is advanced before each point is added, and the loop starts at 1. Sample i
        ' is therefore plotted at StartDate plus i intervals and sample 0 is not plotted. Example:
        ' start 08:00, interval 900 seconds, 4 samples gives points at 08:15, 08:30 and 08:45.
        ' With one sample the loop adds nothing.
        If nCount > 0 Then

            For i = 1 To nCount - 1
                d = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, d)
                m_Chart.Series("Y1").Points.AddXY(d, m_Survey.SurveyData.Current(i))
            Next    'Next interval
        End If

    End Sub
    ''' <summary>
    ''' Draws energy as an area series with cylinder column styling, converting each current sample
    ''' with kWhFromCurrent. Timestamps follow the same scheme as the current view.
    ''' </summary>
    Private Sub DrawEnergyGraph()
        Dim d As Date
        Dim nCount As Integer
        Dim i As Integer

        'LEGEND
        m_Chart.Legends.Add("Y1")
        With m_Chart.Legends("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = DataVisualization.Charting.Docking.Bottom
            .TextWrapThreshold = 40
        End With

        m_Chart.Series.Add("Y1")
        With m_Chart.Series("Y1")
            .XValueType = ChartValueType.DateTime
            .Color = Drawing.Color.Red
            .BorderWidth = gobjPhaseColours.LineThickness
            .BorderColor = Drawing.Color.Black
            .YAxisType = AxisType.Primary
            .ChartType = DataVisualization.Charting.SeriesChartType.Area

            .Enabled = True
            .Legend = "Y1"
            .LegendText = AppStrings.Energy
            .IsVisibleInLegend = True
            .BorderDashStyle = ChartDashStyle.Solid
            m_Chart.Series("Y1")("DrawingStyle") = "Cylinder"
        End With

        nCount = m_Survey.SurveyData.Count
        ' SetChartType runs with the full sample count before the points are added, so the first
        ' unzoomed view already has the type that suits its size.
        SetChartType(nCount)

        d = m_Survey.SurveyData.StartDate
        If nCount > 0 Then
            For i = 1 To nCount - 1
                d = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, d)
                m_Chart.Series("Y1").Points.AddXY(d, m_Survey.SurveyData.kWhFromCurrent(m_Survey.SurveyData.Current(i)))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Draws power as a red line, converting each current sample with kWFromCurrent; timestamps are
    ''' built as in the current view.
    ''' </summary>
    Private Sub DrawPowerGraph()
        Dim d As Date
        Dim nCount As Integer
        Dim i As Integer

        'LEGEND
        m_Chart.Legends.Add("Y1")
        With m_Chart.Legends("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = DataVisualization.Charting.Docking.Bottom
            .TextWrapThreshold = 40
        End With

        m_Chart.Series.Add("Y1")
        With m_Chart.Series("Y1")
            .XValueType = ChartValueType.DateTime
            .Color = Drawing.Color.Red
            .BorderWidth = gobjPhaseColours.LineThickness
            .YAxisType = AxisType.Primary
            .ChartType = DataVisualization.Charting.SeriesChartType.Line
            .Enabled = True
            .Legend = "Y1"
            .LegendText = AppStrings.Power
            .IsVisibleInLegend = True
        End With

        nCount = m_Survey.SurveyData.Count
        d = m_Survey.SurveyData.StartDate

        If nCount > 0 Then
            For i = 1 To nCount - 1
                d = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, d)
                m_Chart.Series("Y1").Points.AddXY(d, m_Survey.SurveyData.kWFromCurrent(m_Survey.SurveyData.Current(i)))
            Next
        End If

    End Sub
    ''' <summary>
    ''' Creates one area series per item of the survey's tariff, named Y1, Y2 and so on in tariff
    ''' order. All of them share legend Y1 and each takes its colour from its position.
    ''' </summary>
    Private Sub DrawCostGraph()
        Dim d As Date
        Dim nCount As Integer
        Dim i As Integer
        Dim Tariff As cTariff
        Dim Item As cTariffItem
        Dim nItem As Integer
        Dim nSerieIndex As Integer

        'LEGEND
        m_Chart.Legends.Add("Y1")
        With m_Chart.Legends("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = DataVisualization.Charting.Docking.Bottom
            .TextWrapThreshold = 40
        End With

        ' The tariff is looked up by the survey's TariffID.
        Tariff = m_Tariffs.GetTariff(m_Survey.TariffID)
        nItem = 0

        For Each Item In Tariff.TariffItems
            nItem = nItem + 1
            m_Chart.Series.Add("Y" & nItem)
            With m_Chart.Series("Y" & nItem)
                .XValueType = ChartValueType.DateTime
                .Color = GetColour(nItem)
                .BorderWidth = gobjPhaseColours.LineThickness
                .BorderColor = Drawing.Color.Black
                .YAxisType = AxisType.Primary
                .ChartType = SeriesChartType.Area

                .Enabled = True
                .BorderDashStyle = ChartDashStyle.Solid
                m_Chart.Series("Y" & nItem)("DrawingStyle") = "Cylinder"

            End With
            m_Chart.Series("Y" & nItem).Legend = "Y1"
            ' Each legend entry reads as the item description followed by its cost rate in
            ' brackets.
            m_Chart.Series("Y" & nItem).LegendText = Item.Description & " (" & Format(Item.CostRate, AppStrings.StrCostRateFormat) & ")"
            m_Chart.Series("Y" & nItem).IsVisibleInLegend = True
        Next

        nCount = m_Survey.SurveyData.Count
        SetChartType(nCount)

        d = m_Survey.SurveyData.StartDate
        If nCount > 0 Then

            For i = 1 To nCount - 1
                d = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, d)
                ' CostItemIndex gives the 1-based tariff item for sample i. That series receives
                ' the sample's value and every other series gets 0 at the same time, so all series
                ' share the same X values. Example: with 3 items and index 2, Y1 and Y3 get 0 and
                ' Y2 gets the value. An index outside 1 to the series count puts 0 in every
                ' series.
                nItem = m_Survey.SurveyData.CostItemIndex(i)

                ' Matching by series count works because DrawData cleared the series before this
                ' method added exactly one series per tariff item.
                For nSerieIndex = 1 To m_Chart.Series.Count
                    If nItem = nSerieIndex Then
                        m_Chart.Series("Y" & nSerieIndex).Points.AddXY(d, m_Survey.SurveyData(i))
                    Else
                        m_Chart.Series("Y" & nSerieIndex).Points.AddXY(d, 0)
                    End If
                Next

            Next

        End If

    End Sub
    ''' <summary>
    ''' Draws CO2 as a grey area series: each sample's kWh is multiplied by the survey's CO2Factor.
    ''' Example: a factor of 0.5 on 2 kWh plots 1. Timestamps follow the current-view scheme.
    ''' </summary>
    Private Sub DrawCarbonGraph()
        Dim d As Date
        Dim nCount As Integer
        Dim i As Integer

        'LEGEND
        m_Chart.Legends.Add("Y1")
        With m_Chart.Legends("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = DataVisualization.Charting.Docking.Bottom
            .TextWrapThreshold = 40
        End With

        m_Chart.Series.Add("Y1")
        With m_Chart.Series("Y1")
            .XValueType = ChartValueType.DateTime
            .Color = Drawing.Color.DimGray
            .BorderWidth = gobjPhaseColours.LineThickness
            .BorderColor = Drawing.Color.Black
            .YAxisType = AxisType.Primary
            .ChartType = DataVisualization.Charting.SeriesChartType.Area

            .Enabled = True
            .Legend = "Y1"
            .LegendText = AppStrings.CO2
            .IsVisibleInLegend = True
            .BorderDashStyle = ChartDashStyle.Solid
            m_Chart.Series("Y1")("DrawingStyle") = "Cylinder"
        End With

        nCount = m_Survey.SurveyData.Count
        SetChartType(nCount)

        d = m_Survey.SurveyData.StartDate
        If nCount > 0 Then
            For i = 1 To nCount - 1
                d = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, d)
                m_Chart.Series("Y1").Points.AddXY(d, m_Survey.CO2Factor * m_Survey.SurveyData.kWhFromCurrent(m_Survey.SurveyData.Current(i)))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Positions 1 to 5 get fixed colours. Any other position, including zero, negative values and
    ''' everything above 5, gets red, so a tariff with more than five items repeats red.
    ''' </summary>
    Private Function GetColour(ByVal nIndex As Integer) As Drawing.Color

        Select Case nIndex

            Case 1 : Return Color.Chartreuse
            Case 2 : Return Color.Green
            Case 3 : Return Color.LightYellow
            Case 4 : Return Color.Gold
            Case 5 : Return Color.Coral
            Case Else : Return Color.Red

        End Select

    End Function
    ''' <summary>
    ''' Always writes JPEG, whatever the file extension. Any exception during the save is turned
    ''' into a False result.
    ''' </summary>
    Public Function SaveChartImageFile(ByVal sFile As String) As Boolean

        Try
            m_Chart.SaveImage(sFile, ChartImageFormat.Jpeg)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Turns the dashed light-grey major grids on X, Y and Y2 on or off together; minor grids are
    ''' always switched off.
    ''' </summary>
    Public Sub ShowGridLines(ByVal bShow As Boolean)

        With m_Chart.ChartAreas(0)

            With .AxisX.MajorGrid
                .Enabled = bShow
                .LineColor = Color.LightGray
                .LineDashStyle = ChartDashStyle.Dash
                .LineWidth = 1
            End With

            With .AxisX.MinorGrid
                .Enabled = False
            End With

            With .AxisY.MajorGrid
                .Enabled = bShow
                .LineColor = Color.LightGray
                .LineDashStyle = ChartDashStyle.Dash
                .LineWidth = 1
            End With

            With .AxisY.MinorGrid
                .Enabled = False
            End With

            With .AxisY2.MajorGrid
                .Enabled = bShow
                .LineColor = Color.LightGray
                .LineDashStyle = ChartDashStyle.Dash
                .LineWidth = 1
            End With

            With .AxisY2.MinorGrid
                .Enabled = False
            End With

        End With

    End Sub
    ''' <summary>
    ''' The flag is stored first so that DrawData can reapply it. Enabling sets point and gap depth
    ''' to 200; disabling only turns off 3D and leaves the depths set.
    ''' </summary>
    Public Sub Set3D(ByVal bShow3D As Boolean)

        m_Show3D = bShow3D

        If bShow3D Then
            m_Chart.ChartAreas(0).Area3DStyle.Enable3D = True
            m_Chart.ChartAreas(0).Area3DStyle.PointDepth = 200
            m_Chart.ChartAreas(0).Area3DStyle.PointGapDepth = 200
        Else
            m_Chart.ChartAreas(0).Area3DStyle.Enable3D = False
        End If

    End Sub
    ''' <summary>
    ''' The coordinates label is visible only while tracking and is placed over the legend. Leaving
    ''' tracking clears the label text and removes every annotation on the chart.
    ''' </summary>
    Public Sub SetTrackingMode(ByVal bTracking As Boolean)

        m_TrackingMode = bTracking
        m_CoordsLabel.Visible = bTracking

        If bTracking Then
            m_CoordsLabel.AutoSize = False
            m_CoordsLabel.TextAlign = ContentAlignment.MiddleCenter
            PositionCoordLabel()
        Else
            m_CoordsLabel.Text = Nothing
            m_Chart.Annotations.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Does nothing until a draw routine has created legend Y1. Legend positions are percentages of
    ''' the chart, so they are scaled by chart height. Example: legend from 90% to 96% on a
    ''' 500-pixel chart at Top 20 gives label Top 470 and Height 30. Left and Top are copied
    ''' directly from the chart, so the label must share the chart's container.
    ''' </summary>
    Public Sub PositionCoordLabel()
        If m_Chart.Legends.FindByName("Y1") Is Nothing Then Return

        m_CoordsLabel.Left = m_Chart.Left
        m_CoordsLabel.Width = m_Chart.Width
        m_CoordsLabel.Top = m_Chart.Top + m_Chart.Legends("Y1").Position.ToRectangleF.Top * m_Chart.Height / 100
        m_CoordsLabel.Height = (m_Chart.Legends("Y1").Position.ToRectangleF.Bottom - m_Chart.Legends("Y1").Position.ToRectangleF.Top) * m_Chart.Height / 100

        m_CoordsLabel.BringToFront()

    End Sub
    ''' <summary>
    ''' Also sets whether the X axis can be zoomed. Turning zoom on gives both cursors dashed lines
    ''' and lets the user select a range. Interval 0 lets the cursor stop at any value instead of
    ''' snapping to a grid. Both cursors are reset to position 0.
    ''' </summary>
    Public Sub SetZoomMode(ByVal bZoomOn As Boolean)

        m_ZoomMode = bZoomOn
        m_Chart.ChartAreas(0).AxisX.ScaleView.Zoomable = bZoomOn

        With m_Chart.ChartAreas(0)
            .CursorX.Position = 0
            .CursorX.IsUserEnabled = bZoomOn
            .CursorX.LineColor = Color.Black
            .CursorX.SelectionColor = SystemColors.Highlight
            If bZoomOn Then .CursorX.LineDashStyle = ChartDashStyle.Dash Else .CursorX.LineDashStyle = ChartDashStyle.NotSet
            .CursorX.IsUserSelectionEnabled = bZoomOn
            .CursorX.Interval = 0
        End With

        With m_Chart.ChartAreas(0)
            .CursorY.Position = 0
            .CursorY.IsUserEnabled = bZoomOn
            .CursorY.LineColor = Color.Black
            ' The Y cursor copies the X selection colour so both selections look the same.
            .CursorY.SelectionColor = .CursorX.SelectionColor
            If bZoomOn Then .CursorY.LineDashStyle = ChartDashStyle.Dash Else .CursorY.LineDashStyle = ChartDashStyle.NotSet
            .CursorY.IsUserSelectionEnabled = bZoomOn
            .CursorY.Interval = 0
        End With

    End Sub
    ''' <summary>
    ''' ZoomReset(1) undoes a single zoom level on each axis, so nested zooms need one call per
    ''' level. Zoom mode is turned off only when neither axis is still zoomed, and the event reports
    ''' the range that remains after the reset.
    ''' </summary>
    Public Sub Unzoom()
        Dim d1 As Date, d2 As Date
        Dim nPoints As Integer

        m_Chart.ChartAreas(0).AxisX.ScaleView.ZoomReset(1)
        m_Chart.ChartAreas(0).AxisY.ScaleView.ZoomReset(1)

        ShowDateHeader()
        AnnotateXAxis()
        AnnotateYAxis()

        d1 = Date.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        d2 = Date.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)
        ' The visible point count is recomputed, as in MouseUp, so that energy and CO2 series
        ' return to area when the restored range holds more than 48 samples.
        nPoints = DateDiff(DateInterval.Second, d1, d2) \ m_Survey.SurveyData.IntervalSecs
        SetChartType(nPoints)

        If Not IsZoomed Then
            SetZoomMode(False)
        End If

        RaiseEvent UnZoomDone(d1, d2)

    End Sub
    ''' <summary>
    ''' nVar is converted to ChartType; a value outside 0 to 4 still resets the chart but draws no
    ''' series. Setting the Y axis range and interval to NaN lets the chart auto-scale to the new
    ''' data.
    ''' </summary>
    Public Sub DrawData(ByVal nVar As Integer)

        m_CurrentChartType = nVar

        With m_Chart.ChartAreas(0).AxisY
            .StripLines.Clear()
            .CustomLabels.Clear()
            .Maximum = Double.NaN
            .Minimum = Double.NaN
            .IntervalAutoMode = IntervalAutoMode.FixedCount
            .Interval = Double.NaN
        End With

        m_Chart.Series.Clear()
        m_Chart.Legends.Clear()

        ' Zoom mode is switched off before X zooming is turned back on, so the scrollbars work
        ' while the selection cursors stay off.
        SetZoomMode(False)

        With m_Chart.ChartAreas(0)
            .CursorX.Interval = 0

            'Allow scrolling and zooin
            .AxisX.ScaleView.Zoomable = True

            'Set minum zoom interval
            .AxisX.LabelStyle.IntervalType = DateTimeIntervalType.Auto
            ' One minute is the smallest scroll step and zoom size on the time axis.
            .AxisX.ScaleView.SmallScrollMinSize = 1
            .AxisX.ScaleView.SmallScrollMinSizeType = DateTimeIntervalType.Minutes
            .AxisX.IsMarginVisible = False

            With .AxisX.ScrollBar
                .Enabled = True
                .IsPositionedInside = True
                .Size = 12
                .ButtonStyle = ScrollBarButtonStyles.SmallScroll
                .BackColor = Color.LightGray
                .ButtonColor = SystemColors.ControlDark
            End With

            .AxisY.ScaleView.Zoomable = True
            .AxisY.ScaleView.SmallScrollMinSize = 0

            With .AxisY.ScrollBar
                .Enabled = True
                .IsPositionedInside = True
                .Size = 12
                .ButtonStyle = ScrollBarButtonStyles.SmallScroll
                .BackColor = Color.LightGray
                .ButtonColor = SystemColors.ControlDark
            End With

            ' Called with no argument, ZoomReset clears every stored zoom level, so the new data
            ' starts fully unzoomed.
            .AxisX.ScaleView.ZoomReset()
            .AxisY.ScaleView.ZoomReset()
        End With

        With m_Chart.ChartAreas(0)
            .AxisX.LineWidth = 2
            .AxisY.LineWidth = 2
            .AxisY2.LineWidth = 2
        End With

        Dim sYTitle As String
        Dim sY1Title As String
        Dim sY2Title As String
        Dim sY2ndTitle As String

        sYTitle = String.Empty
        sY1Title = String.Empty
        sY2Title = String.Empty
        sY2ndTitle = String.Empty

        If m_CurrentChartType = ChartType.Current Then
            sYTitle = AppStrings.Current
            sY1Title = ""
            sY2Title = AppStrings.Amps
            sY2ndTitle = ""
            DrawCurrentGraph()
        End If

        If m_CurrentChartType = ChartType.Energy Then
            sYTitle = AppStrings.Energy
            sY1Title = ""
            sY2Title = AppStrings.KiloWattHour
            sY2ndTitle = ""
            DrawEnergyGraph()
        End If

        If m_CurrentChartType = ChartType.Power Then
            sYTitle = AppStrings.Power
            sY1Title = ""
            sY2Title = AppStrings.KiloWatt
            sY2ndTitle = ""
            DrawPowerGraph()
        End If

        If m_CurrentChartType = ChartType.Cost Then
            sYTitle = AppStrings.Cost
            sY1Title = ""
            sY2Title = AppStrings.CurrencySymbol
            sY2ndTitle = ""
            DrawCostGraph()
        End If

        If m_CurrentChartType = ChartType.CO2 Then
            sYTitle = AppStrings.CO2
            sY1Title = ""
            sY2Title = AppStrings.Kilogram
            sY2ndTitle = ""
            DrawCarbonGraph()
        End If

        Set3D(m_Show3D)


        With m_Chart.ChartAreas(0)

            .AxisY.TitleFont = m_Font
            .AxisY2.TitleFont = m_Font
            .AxisX.LabelStyle.Font = m_Font
            .AxisY.LabelStyle.Font = m_Font
            .AxisY2.LabelStyle.Font = m_Font

            ' The Y title becomes the quantity plus its unit in brackets. Example: Energy with
            ' KiloWattHour gives Energy (kWh) when that is the unit string. With no unit, only the
            ' quantity is shown.
            If sY2Title = "" Then
                .AxisY.Title = sYTitle
            Else
                .AxisY.Title = sYTitle & " (" & sY2Title & ")"
            End If

            If sY2ndTitle = "" Then
                .AxisY2.Title = sY1Title
            Else
                .AxisY2.Title = sY1Title & " (" & sY2ndTitle & ")"
            End If

        End With

        ' The axis scale is recalculated before the header and labels are built, because those
        ' read ScaleView.ViewMinimum and ViewMaximum, which must reflect the new series.
        m_Chart.ChartAreas(0).RecalculateAxesScale()
        ShowDateHeader()
        AnnotateXAxis()
        AnnotateYAxis()

        m_Chart.Visible = True


    End Sub
    ''' <summary>
    ''' Adds strips starting at zero: red from 0 to LowAlarm, green from LowAlarm to HighAlarm, and
    ''' red from HighAlarm up to the axis Maximum. Example: Low 2, High 10 and Maximum 15 give 0 to
    ''' 2 red, 2 to 10 green and 10 to 15 red. Existing strips are always cleared, and nothing is
    ''' added unless bShow is set and HighAlarm is positive.
    ''' </summary>
    Public Sub ShowAlarmZones(ByVal bShow As Boolean, ByVal HighAlarm As Double, ByVal LowAlarm As Double, ByVal Description As String)

        With m_Chart.ChartAreas(0).AxisY
            .StripLines.Clear()

            If bShow AndAlso HighAlarm > 0 Then

                Dim strp As StripLine
                Dim strpHigh As StripLine

                'Low Alarm strip
                Dim strpLow As New StripLine
                strpLow.IntervalOffset = 0
                strpLow.StripWidth = LowAlarm
                strpLow.BackColor = Color.FromArgb(255, 166, 166)
                strpLow.TextAlignment = StringAlignment.Near
                strpLow.TextLineAlignment = StringAlignment.Near
                strpLow.Text = AppStrings.ChartLowAlarm
                If Description <> String.Empty Then strpLow.Text += " - " & Description
                strpLow.TextOrientation = 180
                strpLow.ForeColor = Color.Black
                strpLow.Font = New Font("Arial", 8, FontStyle.Bold)

                'High Alarm Strip
                strpHigh = New StripLine
                strpHigh.IntervalOffset = HighAlarm

                'Set stripwidth according to scale of graph
                If .Maximum > HighAlarm Then
                    strpHigh.StripWidth = .Maximum - HighAlarm
                Else
                    strpHigh.StripWidth = 0
                End If
                strpHigh.BackColor = Color.FromArgb(255, 166, 166)
                strpHigh.TextAlignment = StringAlignment.Near
                strpHigh.TextLineAlignment = StringAlignment.Far
                strpHigh.Text = AppStrings.ChartHighAlarm
                If Description <> String.Empty Then strpHigh.Text += " - " & Description
                strpHigh.TextOrientation = 180
                strpHigh.ForeColor = Color.Black
                strpHigh.Font = New Font("Arial", 8, FontStyle.Bold)

                'OK Strip
                strp = New StripLine
                ' The green strip starts where the low strip ends, so its offset equals LowAlarm.
                strp.IntervalOffset = strpLow.StripWidth
                strp.StripWidth = HighAlarm - LowAlarm
                strp.BackColor = Color.FromArgb(174, 255, 174)

                .StripLines.Add(strpLow)
                .StripLines.Add(strpHigh)
                .StripLines.Add(strp)

            End If

        End With

    End Sub
    Public Function InTrackingMode() As Boolean

        ' Reports the flag set by SetTrackingMode.
        Return m_TrackingMode

    End Function



End Class
