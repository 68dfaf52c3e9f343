' Draws and manages a Windows Forms chart of survey readings over time, one chart type at a time,
' with zooming, a mouse-position readout and alarm bands. A caller assigns the chart, survey,
' tariffs and coordinates label, runs Initialize, then calls DrawData with a chart type code.
' DrawData resets the axes and series and hands off to one draw method, which builds series from
' the survey data at fixed intervals; axis titles, the date header and label formats are then
' derived from the new scale. SetZoomMode and SetTrackingMode switch zoom and tracking, after
' which the chart's own events refresh the header, reformat the axes, pick columns or area for the
' visible range and raise ZoomInDone or UnZoomDone. The current chart type and the zoom, tracking
' and 3D flags are fields shared by these paths.
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' One instance drives one chart. The Chart property must be set before any other member, since
''' almost every method works on the chart's first chart area.
''' </summary>
Public Class cProChartManager

    ''' <summary>
    ''' Tariff collection consulted only by the cost chart, which looks up the survey's tariff in
    ''' it; it must be assigned before a cost chart is drawn.
    ''' </summary>
    Private mobjTariffs As cTariffs
    ''' <summary>
    ''' Declared WithEvents so that assigning a chart through the Chart property connects the
    ''' AxisViewChanged, MouseUp and MouseMove handlers below to that chart.
    ''' </summary>
    Private WithEvents m_Chart As Chart
    ''' <summary>
    ''' Re-entrancy flag for the mouse-move handler: it is set while a readout is being built, so a
    ''' nested MouseMove is ignored.
    ''' </summary>
    Private m_InMouseMove As Boolean
    Private m_CoordsLabel As Label
    ''' <summary>
    ''' When true, mouse movement writes the values under the cursor into m_CoordsLabel.
    ''' </summary>
    Private m_TrackingMode As Boolean
    ''' <summary>
    ''' When true, a mouse-up over the chart is treated as the end of a zoom selection.
    ''' </summary>
    Private m_ZoomMode As Boolean
    ''' <summary>
    ''' Remembered so DrawData can reapply the 3D setting after it rebuilds the chart.
    ''' </summary>
    Private m_Show3D As Boolean
    ''' <summary>
    ''' Shared Arial 10 font created by Initialize and used for the title, axis titles and axis
    ''' labels.
    ''' </summary>
    Private m_Font As Font
    ''' <summary>
    ''' Set by DrawData and read by SetChartType and the mouse readout, to choose area or columns
    ''' and to decide whether the power factor transform must be undone.
    ''' </summary>
    Private m_CurrentChartType As ChartType
    Private m_Survey As cProSurvey
    Private m_appStrings As ApplicationStrings
    ''' <summary>
    ''' Raised after a zoom selection finishes, carrying the visible X range converted from OLE
    ''' Automation dates.
    ''' </summary>
    Public Event ZoomInDone(ByVal d1 As DateTime, ByVal d2 As DateTime)
    Public Event UnZoomDone(ByVal d1 As DateTime, ByVal d2 As DateTime)

    ''' <summary>
    ''' Requires the chart to be assigned already, since it styles the first chart area and removes
    ''' any series present. It must run before DrawData because the strings and font it stores are
    ''' used throughout.
    ''' </summary>
    Public Sub Initialize(ByRef _appstring As ApplicationStrings)

        m_appStrings = _appstring
        m_Font = New Font("Arial", 10)
        ' Set the dock style to fill the whole grid area.
        m_Chart.Dock = DockStyle.Fill
        m_Chart.Series.Clear()


        m_Chart.ChartAreas(0).BackColor = Color.White
        ' The background gradient runs from white at the top to the colour derived from the Win32
        ' value SYSCOLOR at the bottom.
        m_Chart.ChartAreas(0).BackSecondaryColor = ColorTranslator.FromWin32(SYSCOLOR)
        m_Chart.ChartAreas(0).BackGradientStyle = GradientStyle.TopBottom
        m_Chart.ChartAreas(0).BorderDashStyle = ChartDashStyle.Solid
        m_Chart.ChartAreas(0).BorderWidth = 2

    End Sub

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return (m_appStrings)
        End Get
    End Property

    Public Property Chart() As Chart
        Get
            Chart = m_Chart
        End Get
        Set(ByVal Value As Chart)
            m_Chart = Value
        End Set
    End Property

    Public Property Tariffs() As cTariffs
        Get
            Tariffs = mobjTariffs
        End Get
        Set(ByVal Value As cTariffs)
            mobjTariffs = Value
        End Set
    End Property

    Public Property CoordsLabel() As Label
        Get
            CoordsLabel = m_CoordsLabel
        End Get
        Set(ByVal Value As Label)
            m_CoordsLabel = Value
        End Set
    End Property

    Public ReadOnly Property IsZoomed() As Boolean
        Get
            ' Reports zoomed when either the X view or the primary Y view is zoomed; Unzoom uses
            ' this to decide whether to leave zoom mode.
            IsZoomed = m_Chart.ChartAreas(0).AxisX.ScaleView.IsZoomed Or m_Chart.ChartAreas(0).AxisY.ScaleView.IsZoomed
        End Get
    End Property

    ''' <summary>
    ''' The survey whose SurveyData supplies every plotted value, the interval and the start time;
    ''' its TariffID selects the tariff for cost charts.
    ''' </summary>
    Friend Property Survey() As cProSurvey
        Get
            Survey = m_Survey
        End Get
        Set(ByVal Value As cProSurvey)
            m_Survey = Value
        End Set
    End Property

    ''' <summary>
    ''' Fires on scrolling and zooming, so the title always shows the currently visible time range.
    ''' </summary>
    Private Sub m_Chart_AxisViewChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataVisualization.Charting.ViewEventArgs) Handles m_Chart.AxisViewChanged
        ShowDateHeader()
    End Sub

    ''' <summary>
    ''' Acts only in zoom mode, where a mouse-up ends the cursor selection that zoomed the view. The
    ''' range is read once, so the annotations, the chart type choice and the event all use the same
    ''' bounds.
    ''' </summary>
    Private Sub m_Chart_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_Chart.MouseUp
        Dim nNumPoints As Int32
        Dim dMin As DateTime
        Dim dMax As DateTime

        dMin = DateTime.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        dMax = DateTime.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)

        If m_ZoomMode = True Then

            AnnotateXAxis()
            AnnotateYAxis()

            ' Estimates the number of readings in view as whole seconds in the range divided by
            ' the survey interval, using integer division. For example, a 24 hour view at 1800
            ' seconds gives 86400 \ 1800 = 48, which SetChartType keeps as columns. IntervalSecs
            ' must be nonzero here.
            nNumPoints = ((DateDiff(DateInterval.Second, dMin, dMax, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) \ m_Survey.SurveyData.IntervalSecs))
            SetChartType(nNumPoints)

            RaiseEvent ZoomInDone(dMin, dMax)
        End If

    End Sub

    ''' <summary>
    ''' Builds a readout of the weekday, date and time under the cursor, followed by the primary
    ''' axis value and, when AxisY2 has a title, the secondary value, and writes it to the
    ''' coordinates label.
    ''' </summary>
    Private Sub m_Chart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_Chart.MouseMove

        ' Events arriving while a previous one is still being handled are dropped, so the readout
        ' is never rebuilt re-entrantly.
        If m_InMouseMove = True Then
            Exit Sub
        End If

        m_InMouseMove = True

        Dim dX As Double
        Dim dY As Double
        Dim dY2 As Double
        Dim dt As DateTime
        Dim sTip As String


        If m_TrackingMode = True Then
            ' Pixel-to-value conversion can throw. The exception is ignored, and any value not yet
            ' assigned keeps its default of zero.
            Try
                dX = m_Chart.ChartAreas(0).AxisX.PixelPositionToValue(e.X)
                dY = m_Chart.ChartAreas(0).AxisY.PixelPositionToValue(e.Y)
                dY2 = m_Chart.ChartAreas(0).AxisY2.PixelPositionToValue(e.Y)
            Catch ex As Exception
            End Try

            dt = DateTime.FromOADate(dX)
            sTip = Format(dt, "dddd " & AppStrings.StrDateFormat & " " & AppStrings.StrTimeFormat24) & " - "

            ' A title containing the currency symbol, as the cost chart's does because DrawData
            ' builds it from the units, switches the readout to the cost label and currency
            ' format.
            If (InStr(m_Chart.ChartAreas(0).AxisY.Title, AppStrings.CurrencySymbol) > 0) Then
                sTip = sTip & AppStrings.Cost & " = " & dY.ToString(AppStrings.StrCurrencyFormat)
            Else
                ' Power factor is plotted in transformed form, so the cursor position is passed
                ' back through PFPlotTransform to show a real power factor; for example, a plotted
                ' -0.2 reads as -0.8.
                If m_CurrentChartType = ChartType.PowerFactor Then
                    sTip = sTip & m_Chart.ChartAreas(0).AxisY.Title & " = " & PFPlotTransform(dY).ToString(AppStrings.StrDecimal2Format)
                Else
                    sTip = sTip & m_Chart.ChartAreas(0).AxisY.Title & " = " & dY.ToString(AppStrings.StrDecimal2Format)
                End If
            End If

            sTip = sTip & "  "

            ' The secondary part is added only when AxisY2 has a title, which DrawData gives it
            ' only for the voltage-and-current and power-and-power-factor charts.
            If m_Chart.ChartAreas(0).AxisY2.Title <> String.Empty Then
                If (InStr(m_Chart.ChartAreas(0).AxisY2.Title, AppStrings.CurrencySymbol) > 0) Then
                    sTip = sTip & AppStrings.Cost & " = " & dY2.ToString(AppStrings.StrCurrencyFormat)
                Else
                    ' On the power and power factor chart the secondary axis carries the
                    ' transformed power factor, so it is converted back the same way.
                    If m_CurrentChartType = ChartType.PowerAndPowerFactor Then
                        sTip = sTip & m_Chart.ChartAreas(0).AxisY2.Title & " = " & PFPlotTransform(dY2).ToString(AppStrings.StrDecimal2Format)
                    Else
                        sTip = sTip & m_Chart.ChartAreas(0).AxisY2.Title & " = " & dY2.ToString(AppStrings.StrDecimal2Format)
                    End If
                End If
            End If

            m_CoordsLabel.Text = sTip
        End If


        ' Cleared even when tracking is off, so the next event is processed.
        m_InMouseMove = False

    End Sub

    ''' <summary>
    ''' Colour for a tariff item series by its 1-based position: items 1 to 5 get distinct colours,
    ''' and every other index, including 0, falls through to red.
    ''' </summary>
    Private Function GetColour(ByVal nIndex As Int32) As Color

        Select Case nIndex
            Case 1
                GetColour = System.Drawing.Color.Chartreuse
            Case 2
                GetColour = System.Drawing.Color.Green
            Case 3
                GetColour = System.Drawing.Color.MediumSeaGreen
            Case 4
                GetColour = System.Drawing.Color.Gold
            Case 5
                GetColour = System.Drawing.Color.Coral
            Case Else
                GetColour = System.Drawing.Color.Red
        End Select

    End Function

    ''' <summary>
    ''' Replaces the chart title with the visible X range. Titles are cleared first so repeated
    ''' calls never accumulate titles, and nothing is added while the view minimum is not a positive
    ''' OLE Automation date.
    ''' </summary>
    Private Sub ShowDateHeader()
        Dim dMin As DateTime
        Dim dMax As DateTime

        dMin = DateTime.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        dMax = DateTime.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)

        m_Chart.Titles.Clear()


        If dMin.ToOADate > 0 Then

            m_Chart.Titles.Add("Main")
            m_Chart.Titles(0).Font = m_Font

            ' A range within one calendar day shows the date once with start and end times;
            ' otherwise the end also carries its weekday and date.
            If dMin.Date = dMax.Date Then
                m_Chart.Titles(0).Text = Format(dMin, "Short Date") & "  " & Format(dMin, AppStrings.StrTimeFormat24) & " - " & Format(dMax, AppStrings.StrTimeFormat24)
            Else
                m_Chart.Titles(0).Text = Format(dMin, "Short Date") & "  " & Format(dMin, AppStrings.StrTimeFormat24) & " - " & Format(dMax, "dddd") & " " & Format(dMax, "Short Date") & " " & Format(dMax, AppStrings.StrTimeFormat24)
            End If


            Dim sTest As String

            sTest = Nothing
            ' The short date form is probed: when it starts with a digit, the weekday name is
            ' prefixed to the whole title, so a purely numeric date still names the day.
            sTest = Format(dMin, "Short Date")

            If IsNumeric(Left(sTest, 1)) Then
                m_Chart.Titles(0).Text = Format(dMin, "dddd") & " " & m_Chart.Titles(0).Text
            End If

            m_Chart.Titles(0).Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Picks the X label format from the width of the visible range, where DateDiff counts whole
    ''' elapsed minutes, days and hours. A range under 5 minutes uses the 24 hour time format, under
    ''' a day or exactly 24 whole hours uses hours and minutes, and anything wider uses the day name
    ''' and number format. For example, a 24.5 hour view has Day = 1 but Hour = 24, so it still gets
    ''' hour and minute labels, while 25 hours switches to day labels.
    ''' </summary>
    Private Sub AnnotateXAxis()
        Dim dMin As DateTime
        Dim dMax As DateTime

        dMin = DateTime.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        dMax = DateTime.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)
        With m_Chart.ChartAreas(0).AxisX

            If DateDiff(DateInterval.Minute, dMin, dMax) < 5 Then
                .LabelStyle.Format = AppStrings.StrTimeFormat24
            Else
                If DateDiff(DateInterval.Day, dMin, dMax) = 0 Or DateDiff(DateInterval.Hour, dMin, dMax) = 24 Then
                    .LabelStyle.Format = AppStrings.StrTimeFormatHourMinute
                Else
                    .LabelStyle.Format = AppStrings.StrDateFormatDayNameNumber
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Chooses the number of decimals for the primary Y labels from the visible range, adding one
    ''' decimal for each tenfold narrower range below 5. For example, a range of 0.3 gets two
    ''' decimals, 3 gets one, and 5 or more uses whole numbers.
    ''' </summary>
    Private Sub AnnotateYAxis()
        Dim dMin As Double
        Dim dMax As Double

        dMin = m_Chart.ChartAreas(0).AxisY.ScaleView.ViewMinimum
        dMax = m_Chart.ChartAreas(0).AxisY.ScaleView.ViewMaximum
        With m_Chart.ChartAreas(0).AxisY
            If (dMax - dMin) < 0.0005 Then
                .LabelStyle.Format = AppStrings.StrDecimal5Format
            Else
                If (dMax - dMin) < 0.005 Then
                    .LabelStyle.Format = AppStrings.StrDecimal4Format
                Else
                    If (dMax - dMin) < 0.05 Then
                        .LabelStyle.Format = AppStrings.StrDecimal3Format
                    Else
                        If (dMax - dMin) < 0.5 Then
                            .LabelStyle.Format = AppStrings.StrDecimal2Format
                        Else
                            If (dMax - dMin) < 5 Then
                                .LabelStyle.Format = AppStrings.StrDecimal1Format
                            Else
                                .LabelStyle.Format = "0"
                            End If
                        End If
                    End If
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Switches the energy, CO2 and reactive energy charts between columns and filled area: more
    ''' than 48 points draw as area, and 48 or fewer as columns, so a day of half-hour readings
    ''' stays as columns. Other chart types, cost included, are left as drawn.
    ''' </summary>
    Private Sub SetChartType(ByVal nPoints As Int32)
        Dim nSeries As Int32

        If m_CurrentChartType = ChartType.Energy Or _
        m_CurrentChartType = ChartType.CO2 Or _
        m_CurrentChartType = ChartType.kVArh Then
            For nSeries = 0 To m_Chart.Series.Count - 1
                If nPoints > 48 Then
                    m_Chart.Series(nSeries).ChartType = SeriesChartType.Area
                Else
                    m_Chart.Series(nSeries).ChartType = SeriesChartType.Column
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Plots the three phase currents as lines on the primary axis, as series Y1 to Y3 fed from
    ''' Current1 to Current3.
    ''' </summary>
    Private Sub DrawCurrentGraph()
        Dim nPoints As Int32
        Dim dt As DateTime
        Dim nNumItems As Int32
        Dim I As Int32
        ' Adds the legend named Y1 that every series below refers to; DrawData clears the legends
        ' beforehand so the name is not already taken.
        With m_Chart.Legends.Add("Y1")
        End With
        With m_Chart.Legends.Item("Y1")
            ' Reversed order in a row, docked at the bottom inside the plot area;
            ' PositionCoordLabel later overlays the tracking readout on this legend's rectangle.
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = Docking.Bottom
            .TextWrapThreshold = 40

        End With

        ' Define the three series 
        For nNumItems = 1 To 3

            With m_Chart.Series.Add("Y" & nNumItems)

            End With

            With m_Chart.Series.Item("Y" & nNumItems)

                .XValueType = ChartValueType.DateTime
                .Color = gobjPhaseColours.GetColour(nNumItems)
                .BorderWidth = gobjPhaseColours.LineThickness
                .YAxisType = AxisType.Primary
                .ChartType = SeriesChartType.Line
                .Enabled = True
                .Legend = "Y1"
                Select Case nNumItems
                    Case 1
                        .LegendText = AppStrings.Phase1Current
                    Case 2
                        .LegendText = AppStrings.Phase2Current
                    Case 3
                        .LegendText = AppStrings.Phase3Current
                End Select
                .IsVisibleInLegend = True

            End With
        Next

        'Add the X values as DateTime

        nPoints = m_Survey.SurveyData.Count
        dt = m_Survey.SurveyData.StartDate

        If nPoints > 0 Then
            For I = 1 To nPoints - 1
                dt = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, dt)
                ' first value 
                m_Chart.Series.Item("Y1").Points.AddXY(dt, m_Survey.SurveyData.Current1(I))

                ' second value
                m_Chart.Series.Item("Y2").Points.AddXY(dt, m_Survey.SurveyData.Current2(I))

                'third value
                m_Chart.Series.Item("Y3").Points.AddXY(dt, m_Survey.SurveyData.Current3(I))
            Next

        End If
    End Sub

    ''' <summary>
    ''' Plots energy per interval as one red area series with a black outline; SetChartType then
    ''' turns it into columns when there are 48 or fewer readings.
    ''' </summary>
    Private Sub DrawEnergyGraph()
        Dim I As Int32
        Dim nPoints As Int32
        Dim dt As DateTime

        With m_Chart.Legends.Add("Y1")
        End With
        With m_Chart.Legends.Item("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = Docking.Bottom
            .TextWrapThreshold = 40
        End With

        With m_Chart.Series.Add("Y1")

            With m_Chart.Series.Item("Y1")

                .XValueType = ChartValueType.DateTime
                .Color = Color.Red
                .BorderWidth = gobjPhaseColours.LineThickness
                .BorderColor = Color.Black
                .YAxisType = AxisType.Primary
                .ChartType = SeriesChartType.Area
                .Enabled = True
                .Legend = "Y1"
                .LegendText = AppStrings.Energy
                .IsVisibleInLegend = True
                .BorderDashStyle = ChartDashStyle.Solid
                ' Custom attribute requesting cylinder-shaped bars, which takes effect when
                ' SetChartType makes this a column series.
                m_Chart.Series("Y1")("DrawingStyle") = "Cylinder"

            End With
        End With


        'Add the X values as DateTime
        nPoints = m_Survey.SurveyData.Count
        ' Uses the whole survey count rather than a visible range, because DrawData has just reset
        ' any zoom.
        SetChartType(nPoints)

        dt = m_Survey.SurveyData.StartDate

        If nPoints > 0 Then
            For I = 1 To nPoints - 1
                dt = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, dt)
                ' first value 
                m_Chart.Series.Item("Y1").Points.AddXY(dt, m_Survey.SurveyData.Energy(I))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Same layout as the energy chart, plotting ReactiveEnergy in maroon with a fixed English
    ''' legend text.
    ''' </summary>
    Private Sub DrawReactiveEnergyGraph()
        Dim I As Int32
        Dim nPoints As Int32
        Dim dt As DateTime

        With m_Chart.Legends.Add("Y1")
        End With
        With m_Chart.Legends.Item("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = Docking.Bottom
            .TextWrapThreshold = 40
        End With

        With m_Chart.Series.Add("Y1")

            With m_Chart.Series.Item("Y1")

                .XValueType = ChartValueType.DateTime
                .Color = Color.Maroon
                .BorderWidth = gobjPhaseColours.LineThickness
                .BorderColor = Color.Black
                .YAxisType = AxisType.Primary
                .ChartType = SeriesChartType.Area
                .Enabled = True
                .Legend = "Y1"
                .LegendText = "Reactive Energy"
                .IsVisibleInLegend = True
                .BorderDashStyle = ChartDashStyle.Solid
                m_Chart.Series("Y1")("DrawingStyle") = "Cylinder"

            End With
        End With


        'Add the X values as DateTime
        nPoints = m_Survey.SurveyData.Count
        SetChartType(nPoints)

        dt = m_Survey.SurveyData.StartDate

        If nPoints > 0 Then
            For I = 1 To nPoints - 1
                dt = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, dt)
                ' first value 
                m_Chart.Series.Item("Y1").Points.AddXY(dt, m_Survey.SurveyData.ReactiveEnergy(I))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Plots Power as a single red line on the primary axis; line charts are not passed to
    ''' SetChartType.
    ''' </summary>
    Private Sub DrawPowerGraph()
        Dim I As Int32
        Dim nPoints As Int32
        Dim dt As DateTime

        With m_Chart.Legends.Add("Y1")
        End With
        With m_Chart.Legends.Item("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = Docking.Bottom
            .TextWrapThreshold = 40
        End With

        With m_Chart.Series.Add("Y1")

            With m_Chart.Series.Item("Y1")

                .XValueType = ChartValueType.DateTime
                .Color = Color.Red
                .BorderWidth = gobjPhaseColours.LineThickness
                .YAxisType = AxisType.Primary
                .ChartType = SeriesChartType.Line
                .Enabled = True
                .Legend = "Y1"
                .LegendText = AppStrings.Power
                .IsVisibleInLegend = True

            End With
        End With

        'Add the X values as DateTime
        nPoints = m_Survey.SurveyData.Count
        dt = m_Survey.SurveyData.StartDate

        If nPoints > 0 Then
            For I = 1 To nPoints - 1
                dt = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, dt)
                ' first value 
                m_Chart.Series.Item("Y1").Points.AddXY(dt, m_Survey.SurveyData.Power(I))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Plots ApparentPower as a single red line, labelled with the apparent power string.
    ''' </summary>
    Private Sub DrawKVAGraph()
        Dim I As Int32
        Dim nPoints As Int32
        Dim dt As DateTime

        With m_Chart.Legends.Add("Y1")
        End With
        With m_Chart.Legends.Item("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = Docking.Bottom
            .TextWrapThreshold = 40
        End With

        With m_Chart.Series.Add("Y1")

            With m_Chart.Series.Item("Y1")

                .XValueType = ChartValueType.DateTime
                .Color = Color.Red
                .BorderWidth = gobjPhaseColours.LineThickness
                .YAxisType = AxisType.Primary
                .ChartType = SeriesChartType.Line
                .Enabled = True
                .Legend = "Y1"
                .LegendText = AppStrings.ApparentPower
                .IsVisibleInLegend = True

            End With
        End With

        'Add the X values as DateTime
        nPoints = m_Survey.SurveyData.Count
        dt = m_Survey.SurveyData.StartDate

        If nPoints > 0 Then
            For I = 1 To nPoints - 1
                dt = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, dt)
                ' first value 
                m_Chart.Series.Item("Y1").Points.AddXY(dt, m_Survey.SurveyData.ApparentPower(I))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Splits cost across one area series per tariff item, so each tariff band gets its own colour
    ''' and legend entry. Tariffs must be set and the survey's TariffID must resolve to a tariff.
    ''' </summary>
    Private Sub DrawCostGraph()
        Dim I As Int32
        Dim nPoints As Int32
        Dim dt As DateTime
        Dim objTariff As cTariff
        Dim objItem As cTariffItem
        Dim nItemIndex As Int32
        Dim nSeriesIndex As Int32

        With m_Chart.Legends.Add("Y1")
        End With
        With m_Chart.Legends.Item("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = Docking.Bottom
            .TextWrapThreshold = 40
        End With

        ' Series are numbered Y1..Yn in the order of the tariff's items, which is the numbering
        ' CostItemIndex is compared with below.
        objTariff = mobjTariffs.GetTariff(m_Survey.TariffID)
        nItemIndex = 0

        For Each objItem In objTariff.TariffItems
            nItemIndex = nItemIndex + 1

            With m_Chart.Series.Add("Y" & nItemIndex)

                With m_Chart.Series.Item("Y" & nItemIndex)
                    .XValueType = ChartValueType.DateTime
                    .Color = GetColour(nItemIndex)
                    .BorderWidth = gobjPhaseColours.LineThickness
                    .BorderColor = Color.Black
                    .YAxisType = AxisType.Primary
                    .ChartType = SeriesChartType.Area
                    .Enabled = True
                    .BorderDashStyle = ChartDashStyle.Solid
                    m_Chart.Series("Y" & nItemIndex)("DrawingStyle") = "Cylinder"
                End With

                m_Chart.Series.Item("Y" & nItemIndex).Legend = "Y1"
                ' The legend shows the item description followed by the currency symbol and the
                ' item's cost rate in brackets.
                m_Chart.Series.Item("Y" & nItemIndex).LegendText = objItem.Description & " (" & AppStrings.CurrencySymbol & objItem.CostRate & ")"
                m_Chart.Series.Item("Y" & nItemIndex).IsVisibleInLegend = True
            End With
        Next

        'Add the X values as DateTime
        nPoints = m_Survey.SurveyData.Count
        ' The cost type is not among those SetChartType changes, so this call leaves the series as
        ' areas.
        SetChartType(nPoints)
        dt = m_Survey.SurveyData.StartDate

        If nPoints > 0 Then

            For I = 1 To nPoints - 1
                dt = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, dt)

                ' first value 
                nItemIndex = m_Survey.SurveyData.CostItemIndex(I)

                ' Every series gets a point at every timestamp: the series whose number equals the
                ' reading's CostItemIndex gets the cost, and the rest get 0, keeping all series
                ' aligned. For example, with three items and CostItemIndex 2, Y2 receives the cost
                ' while Y1 and Y3 receive 0. An index outside 1 to the series count gives zeros
                ' everywhere.
                For nSeriesIndex = 1 To m_Chart.Series.Count

                    If nItemIndex = nSeriesIndex Then
                        m_Chart.Series.Item("Y" & nSeriesIndex).Points.AddXY(dt, m_Survey.SurveyData.Cost(I))
                    Else
                        m_Chart.Series.Item("Y" & nSeriesIndex).Points.AddXY(dt, 0)
                    End If

                Next

            Next
        End If

    End Sub

    ''' <summary>
    ''' Plots Voltage as a single line in the voltage colour taken from gobjPhaseColours.
    ''' </summary>
    Private Sub DrawVoltageGraph()
        Dim I As Int32
        Dim nPoints As Int32
        Dim dt As DateTime

        With m_Chart.Legends.Add("Y1")
        End With
        With m_Chart.Legends.Item("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = Docking.Bottom
            .TextWrapThreshold = 40
        End With

        With m_Chart.Series.Add("Y1")

            With m_Chart.Series.Item("Y1")

                .XValueType = ChartValueType.DateTime
                .Color = gobjPhaseColours.VoltageColour
                .BorderWidth = gobjPhaseColours.LineThickness
                .YAxisType = AxisType.Primary
                .ChartType = SeriesChartType.Line
                .Enabled = True
                .Legend = "Y1"
                .LegendText = AppStrings.Voltage
                .IsVisibleInLegend = True

            End With
        End With


        'Add the X values as DateTime
        nPoints = m_Survey.SurveyData.Count
        dt = m_Survey.SurveyData.StartDate

        If nPoints > 0 Then
            For I = 1 To nPoints - 1
                dt = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, dt)
                ' first value 
                m_Chart.Series.Item("Y1").Points.AddXY(dt, m_Survey.SurveyData.Voltage(I))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Plots CO2 per interval as a grey area series, which SetChartType switches to columns for 48
    ''' readings or fewer.
    ''' </summary>
    Private Sub DrawCarbonGraph()
        Dim I As Int32
        Dim nPoints As Int32
        Dim dt As DateTime

        With m_Chart.Legends.Add("Y1")
        End With
        With m_Chart.Legends.Item("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = Docking.Bottom
            .TextWrapThreshold = 40
        End With

        With m_Chart.Series.Add("Y1")

            With m_Chart.Series.Item("Y1")

                .XValueType = ChartValueType.DateTime
                .Color = Color.DimGray
                .BorderWidth = gobjPhaseColours.LineThickness
                .BorderColor = Color.Black
                .YAxisType = AxisType.Primary
                .ChartType = SeriesChartType.Area
                .Enabled = True
                .Legend = "Y1"
                .LegendText = AppStrings.CO2
                .IsVisibleInLegend = True
                .BorderDashStyle = ChartDashStyle.Solid
                m_Chart.Series("Y1")("DrawingStyle") = "Cylinder"
            End With
        End With


        'Add the X values as DateTime
        nPoints = m_Survey.SurveyData.Count
        SetChartType(nPoints)

        dt = m_Survey.SurveyData.StartDate

        If nPoints > 0 Then

            For I = 1 To nPoints - 1
                dt = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, dt)

                ' first value 
                m_Chart.Series.Item("Y1").Points.AddXY(dt, m_Survey.SurveyData.CO2(I))

            Next
        End If

    End Sub

    ''' <summary>
    ''' Puts voltage on the primary axis as series Y1 and the three phase currents on the secondary
    ''' axis as Y21 to Y23, so quantities on different scales share one time axis.
    ''' </summary>
    Private Sub DrawVoltageAndCurrentGraph()
        Dim I As Int32
        Dim nPoints As Int32
        Dim dt As DateTime

        With m_Chart.Legends.Add("Y1")
        End With
        With m_Chart.Legends.Item("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = Docking.Bottom
            .TextWrapThreshold = 40
        End With

        m_Chart.Series.Add("Y1")

        m_Chart.Series.Item("Y1").XValueType = ChartValueType.DateTime
        m_Chart.Series.Item("Y1").Color = gobjPhaseColours.VoltageColour
        m_Chart.Series.Item("Y1").BorderWidth = gobjPhaseColours.LineThickness
        m_Chart.Series.Item("Y1").YAxisType = AxisType.Primary
        m_Chart.Series.Item("Y1").ChartType = SeriesChartType.Line
        m_Chart.Series.Item("Y1").Enabled = True
        m_Chart.Series.Item("Y1").Legend = "Y1"
        m_Chart.Series.Item("Y1").LegendText = AppStrings.Voltage
        m_Chart.Series.Item("Y1").IsVisibleInLegend = True

        m_Chart.Series.Add("Y21")

        m_Chart.Series.Item("Y21").XValueType = ChartValueType.DateTime
        m_Chart.Series.Item("Y21").Color = gobjPhaseColours.GetColour(1)
        m_Chart.Series.Item("Y21").BorderWidth = gobjPhaseColours.LineThickness
        ' DrawData titles AxisY2 with the current label and amps for this chart type, so the
        ' currents read against their own scale.
        m_Chart.Series.Item("Y21").YAxisType = AxisType.Secondary
        m_Chart.Series.Item("Y21").ChartType = SeriesChartType.Line
        m_Chart.Series.Item("Y21").Enabled = True
        m_Chart.Series.Item("Y21").Legend = "Y1"
        m_Chart.Series.Item("Y21").LegendText = AppStrings.Phase1Current
        m_Chart.Series.Item("Y21").IsVisibleInLegend = True

        m_Chart.Series.Add("Y22")

        m_Chart.Series.Item("Y22").Color = gobjPhaseColours.GetColour(2)
        m_Chart.Series.Item("Y22").BorderWidth = gobjPhaseColours.LineThickness
        m_Chart.Series.Item("Y22").YAxisType = AxisType.Secondary
        m_Chart.Series.Item("Y22").ChartType = SeriesChartType.Line
        m_Chart.Series.Item("Y22").Enabled = True
        m_Chart.Series.Item("Y22").Legend = "Y1"
        m_Chart.Series.Item("Y22").LegendText = AppStrings.Phase2Current
        m_Chart.Series.Item("Y22").IsVisibleInLegend = True

        m_Chart.Series.Add("Y23")

        m_Chart.Series.Item("Y23").Color = gobjPhaseColours.GetColour(3)
        m_Chart.Series.Item("Y23").BorderWidth = gobjPhaseColours.LineThickness
        m_Chart.Series.Item("Y23").YAxisType = AxisType.Secondary
        m_Chart.Series.Item("Y23").ChartType = SeriesChartType.Line
        m_Chart.Series.Item("Y23").Enabled = True
        m_Chart.Series.Item("Y23").Legend = "Y1"
        m_Chart.Series.Item("Y23").LegendText = AppStrings.Phase3Current
        m_Chart.Series.Item("Y23").IsVisibleInLegend = True


        'Add the X values as DateTime

        nPoints = m_Survey.SurveyData.Count
        dt = m_Survey.SurveyData.StartDate

        ' All four series get one point per reading at the same timestamp.
        If nPoints > 0 Then
            For I = 1 To nPoints - 1
                dt = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, dt)
                ' first value 
                m_Chart.Series.Item("Y1").Points.AddXY(dt, m_Survey.SurveyData.Voltage(I))

                ' second value
                m_Chart.Series.Item("Y21").Points.AddXY(dt, m_Survey.SurveyData.Current1(I))

                m_Chart.Series.Item("Y22").Points.AddXY(dt, m_Survey.SurveyData.Current2(I))
                m_Chart.Series.Item("Y23").Points.AddXY(dt, m_Survey.SurveyData.Current3(I))
            Next

        End If
    End Sub

    ''' <summary>
    ''' Plots power factor on a fixed -1 to 1 primary axis after passing each reading through
    ''' PFPlotTransform. The numeric axis labels are replaced with custom labels showing the
    ''' untransformed values.
    ''' </summary>
    Private Sub DrawPowerFactorGraph()

        Dim I As Int32
        Dim nPoints As Int32
        Dim dt As DateTime

        With m_Chart.Legends.Add("Y1")
        End With
        With m_Chart.Legends.Item("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = Docking.Bottom
            .TextWrapThreshold = 40
        End With

        With m_Chart.Series.Add("Y1")

            With m_Chart.Series.Item("Y1")

                .XValueType = ChartValueType.DateTime
                .Color = Color.Blue
                .BorderWidth = gobjPhaseColours.LineThickness
                .YAxisType = AxisType.Primary
                .ChartType = SeriesChartType.Line
                .Enabled = True
                .Legend = "Y1"
                .LegendText = AppStrings.PowerFactor
                .IsVisibleInLegend = True

            End With
        End With


        ' Power factor will be plotted linearly such that leading = -1 and lagging = 1 with
        ' the PF value itself (which ranges from leading = 0 to lagging = 0)
        ' providing a transformed scale between these points

        ' Set the primary axis for a Power factor ranging from -1 to 1
        With m_Chart.ChartAreas(0).AxisY
            ' Fixed limits replace the automatic scale; DrawData resets them to NaN before the
            ' next chart.
            .Minimum = -1
            .Maximum = 1
            .Interval = 0.1
        End With

        Dim dVal As Single
        Dim aCustomLabel As CustomLabel

        m_Chart.ChartAreas(0).AxisY.LabelStyle.Font = m_Font


        ' Places a label at each plotted position -1, -0.8 ... -0.2, each spanning plus or minus
        ' 0.1 so it sits on one grid line. Its text comes from PFPlotTransform, which maps
        ' positions back to values, so position -0.8 is labelled -0.2 and position -1 is labelled
        ' 0.
        For dVal = -1 To -0.2 Step 0.2
            aCustomLabel = m_Chart.ChartAreas(0).AxisY.CustomLabels.Add(dVal - 0.1, dVal + 0.1, Format(PFPlotTransform(dVal), AppStrings.StrDecimal1Format))
            aCustomLabel.GridTicks = GridTickTypes.All
        Next

        ' Position 0 is labelled 1, since a power factor of exactly 1 plots at zero.
        aCustomLabel = m_Chart.ChartAreas(0).AxisY.CustomLabels.Add(-0.1, 0.1, Format(1, AppStrings.StrDecimal1Format))
        aCustomLabel.GridTicks = GridTickTypes.All

        ' The positive side mirrors the negative one: position 0.2 is labelled 0.8, and position 1
        ' is labelled 0.
        For dVal = 0.2 To 1 Step 0.2
            aCustomLabel = m_Chart.ChartAreas(0).AxisY.CustomLabels.Add(dVal - 0.1, dVal + 0.1, Format(PFPlotTransform(dVal), AppStrings.StrDecimal1Format))
            aCustomLabel.GridTicks = GridTickTypes.All
        Next

        ' A second label row spans each half of the axis with a side mark, naming the negative
        ' half leading and the positive half lagging.
        m_Chart.ChartAreas(0).AxisY.CustomLabels.Add(-1, 0, AppStrings.Leading, 1, LabelMarkStyle.LineSideMark)
        m_Chart.ChartAreas(0).AxisY.CustomLabels.Add(0, 1, AppStrings.Lagging, 1, LabelMarkStyle.LineSideMark)

        'Add the X values as DateTime
        nPoints = m_Survey.SurveyData.Count
        dt = m_Survey.SurveyData.StartDate

        If nPoints > 0 Then
            ' Each reading is transformed before plotting, which is why the mouse readout
            ' transforms the cursor value back.
            For I = 1 To nPoints - 1
                dt = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, dt)
                ' first value 
                m_Chart.Series.Item("Y1").Points.AddXY(dt, PFPlotTransform(m_Survey.SurveyData.PowerFactor(I)))
            Next

        End If

    End Sub

    ''' <summary>
    ''' Plots power as a line on the primary axis and the transformed power factor on the secondary
    ''' axis. The secondary axis gets the same fixed range and custom labels as the power factor
    ''' chart.
    ''' </summary>
    Private Sub DrawPowerAndPowerFactorGraph()
        Dim I As Int32
        Dim nPoints As Int32
        Dim dt As DateTime

        With m_Chart.Legends.Add("Y1")
        End With
        With m_Chart.Legends.Item("Y1")
            .LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
            .LegendStyle = LegendStyle.Row
            .IsDockedInsideChartArea = True
            .Docking = Docking.Bottom
            .TextWrapThreshold = 40
        End With

        With m_Chart.Series.Add("Y1")

            With m_Chart.Series.Item("Y1")

                .XValueType = ChartValueType.DateTime
                .Color = Color.Red
                .BorderWidth = gobjPhaseColours.LineThickness
                .YAxisType = AxisType.Primary
                .ChartType = SeriesChartType.Line
                .Enabled = True
                .Legend = "Y1"
                .LegendText = AppStrings.Power
                .IsVisibleInLegend = True

            End With
        End With


        With m_Chart.Series.Add("Y2")

            With m_Chart.Series.Item("Y2")

                .XValueType = ChartValueType.DateTime
                .Color = Color.Blue
                .BorderWidth = gobjPhaseColours.LineThickness
                .YAxisType = AxisType.Secondary
                .ChartType = SeriesChartType.Line
                .Enabled = True
                .Legend = "Y1"
                .LegendText = AppStrings.PowerFactor
                .IsVisibleInLegend = True

            End With
        End With


        ' Power factor will be plotted linearly such that leading = -1 and lagging = 1 with
        ' the PF value itself (which ranges from leading = 0 to lagging = 0)
        ' providing a transformed scale between these points

        ' Set the primary axis for a Power factor ranging from -1 to 1
        With m_Chart.ChartAreas(0).AxisY2
            ' These limits and labels go on AxisY2, where series Y2 is plotted.
            .Minimum = -1
            .Maximum = 1
            .Interval = 0.1
        End With

        Dim dVal As Single
        Dim aCustomLabel As CustomLabel

        ' Sets the primary axis label font; DrawData later sets the label fonts on both axes in
        ' any case.
        m_Chart.ChartAreas(0).AxisY.LabelStyle.Font = m_Font


        For dVal = -1 To -0.2 Step 0.2
            aCustomLabel = m_Chart.ChartAreas(0).AxisY2.CustomLabels.Add(dVal - 0.1, dVal + 0.1, Format(PFPlotTransform(dVal), AppStrings.StrDecimal1Format))
            aCustomLabel.GridTicks = GridTickTypes.All
        Next

        aCustomLabel = m_Chart.ChartAreas(0).AxisY2.CustomLabels.Add(-0.1, 0.1, Format(1, AppStrings.StrDecimal1Format))
        aCustomLabel.GridTicks = GridTickTypes.All

        For dVal = 0.2 To 1 Step 0.2
            aCustomLabel = m_Chart.ChartAreas(0).AxisY2.CustomLabels.Add(dVal - 0.1, dVal + 0.1, Format(PFPlotTransform(dVal), AppStrings.StrDecimal1Format))
            aCustomLabel.GridTicks = GridTickTypes.All
        Next

        m_Chart.ChartAreas(0).AxisY2.CustomLabels.Add(-1, 0, AppStrings.Leading, 1, LabelMarkStyle.LineSideMark)
        m_Chart.ChartAreas(0).AxisY2.CustomLabels.Add(0, 1, AppStrings.Lagging, 1, LabelMarkStyle.LineSideMark)


        'Add the X values as DateTime
        nPoints = m_Survey.SurveyData.Count

        dt = m_Survey.SurveyData.StartDate

        If nPoints > 0 Then
            For I = 1 To nPoints - 1
                dt = DateAdd(DateInterval.Second, m_Survey.SurveyData.IntervalSecs, dt)
                ' first value 
                m_Chart.Series.Item("Y1").Points.AddXY(dt, m_Survey.SurveyData.Power(I))

                ' second value
                m_Chart.Series.Item("Y2").Points.AddXY(dt, PFPlotTransform(m_Survey.SurveyData.PowerFactor(I)))
            Next

        End If
    End Sub

    ''' <summary>
    ''' Maps a power factor onto a linear plot position. Values are clamped to -1..1, exactly 1 maps
    ''' to 0, negatives map to -1 - PF, and positives below 1 map to 1 - PF. For example, 0.8 gives
    ''' 0.2, -0.8 gives -0.2 and -1 gives 0, while 0 stays 0 because no branch assigns it. Applying
    ''' the function twice returns the original value for inputs strictly between -1 and 0 or
    ''' between 0 and 1, which the readout and axis labels rely on.
    ''' </summary>
    Private Function PFPlotTransform(ByVal PFValue As Double) As Double
        ' Transformation of the PF for plotting on a primary axis with linear properties
        ' i.e. -1 is leading (1 cycle advanced), 1 is lagging (1 cycle retarded)
        ' the whole values is a transformation of the original value
        Dim dResult As Double

        If PFValue < -1 Then PFValue = -1
        If PFValue > 1 Then PFValue = 1

        If PFValue = 1 Then
            dResult = 0
        ElseIf PFValue < 0 Then
            dResult = -1 - PFValue
        ElseIf PFValue > 0 Then
            dResult = 1 - PFValue
        End If

        'Hack to save carrying through -1 when fromatted as -1.00 (shouldn't round differently!)
        If Format(dResult, "0.00") = "-1.00" Then dResult = 1

        ' A result that rounds to -1.00, such as -0.999 from a power factor of -0.001, has already
        ' been replaced by 1 above.
        PFPlotTransform = dResult

    End Function

    ''' <summary>
    ''' Stores the choice so DrawData can reapply it, then toggles 3D on the first chart area with a
    ''' point depth and gap depth of 200.
    ''' </summary>
    Public Sub Set3D(ByVal bShow3D As Boolean)

        m_Show3D = bShow3D

        If bShow3D = True Then
            m_Chart.ChartAreas(0).Area3DStyle.Enable3D = True
            m_Chart.ChartAreas(0).Area3DStyle.PointDepth = 200
            m_Chart.ChartAreas(0).Area3DStyle.PointGapDepth = 200
        Else
            m_Chart.ChartAreas(0).Area3DStyle.Enable3D = False
        End If

    End Sub

    ''' <summary>
    ''' Turns the dashed light grey major grid lines of X, Y and Y2 on or off together; minor grids
    ''' are always switched off.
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
    ''' Enables or disables X zooming and the user cursors on both axes. In zoom mode the cursors
    ''' draw dashed and allow range selection, which the chart control zooms to on zoomable axes and
    ''' the MouseUp handler then follows up.
    ''' </summary>
    Public Sub SetZoomMode(ByVal bZoomOn As Boolean)

        m_ZoomMode = bZoomOn
        m_Chart.ChartAreas(0).AxisX.ScaleView.Zoomable = bZoomOn

        With m_Chart.ChartAreas(0)
            'X Axis

            .CursorX.IsUserEnabled = bZoomOn
            .CursorX.LineColor = Color.Black
            .CursorX.SelectionColor = SystemColors.Highlight
            If bZoomOn = True Then
                .CursorX.LineDashStyle = ChartDashStyle.Dash
            Else
                .CursorX.LineDashStyle = ChartDashStyle.NotSet
            End If
            .CursorX.IsUserSelectionEnabled = bZoomOn
            ' An interval of 0 lets the cursor and selection move continuously rather than
            ' snapping to fixed steps.
            .CursorX.Interval = 0

            'Y axis (left)
            .CursorY.IsUserEnabled = bZoomOn
            .CursorY.LineColor = Color.Black
            .CursorY.SelectionColor = .CursorX.SelectionColor
            If bZoomOn = True Then
                .CursorY.LineDashStyle = ChartDashStyle.Dash
            Else
                .CursorY.LineDashStyle = ChartDashStyle.NotSet
            End If
            .CursorY.IsUserSelectionEnabled = bZoomOn
            .CursorY.Interval = 0

        End With

    End Sub

    ''' <summary>
    ''' Shows or hides the coordinates label. Turning it on centres the text and lays the label over
    ''' the legend; turning it off clears the text. CoordsLabel must be assigned first.
    ''' </summary>
    Public Sub SetTrackingMode(ByVal bTracking As Boolean)

        m_TrackingMode = bTracking
        m_CoordsLabel.Visible = bTracking

        If bTracking = True Then
            m_CoordsLabel.AutoSize = False
            m_CoordsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            PositionCoordLabel()
        Else
            m_CoordsLabel.Text = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Steps back one zoom level on X and Y with ZoomReset(1), so nested zooms need repeated calls.
    ''' It then refreshes the title and label formats, re-evaluates columns or area for the new
    ''' range, leaves zoom mode once neither axis is zoomed, and raises UnZoomDone with the new
    ''' range.
    ''' </summary>
    Public Sub Unzoom()
        Dim nNumPoints As Int32
        Dim dMin As DateTime
        Dim dMax As DateTime

        m_Chart.ChartAreas(0).AxisX.ScaleView.ZoomReset(1)
        m_Chart.ChartAreas(0).AxisY.ScaleView.ZoomReset(1)

        ShowDateHeader()
        AnnotateXAxis()
        AnnotateYAxis()

        dMin = DateTime.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        dMax = DateTime.FromOADate(m_Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)

        nNumPoints = ((DateDiff(DateInterval.Second, dMin, dMax, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) \ m_Survey.SurveyData.IntervalSecs))
        SetChartType(nNumPoints)

        If Me.IsZoomed = False Then
            SetZoomMode(False)
        End If
        RaiseEvent UnZoomDone(dMin, dMax)
    End Sub


    ''' <summary>
    ''' Overlays the label on the Y1 legend and does nothing when that legend does not yet exist.
    ''' Legend positions are percentages of the chart, so they are scaled by the chart height and
    ''' offset by its Top. For a chart at Top 10 with Height 400 and a legend from 90% to 98%, the
    ''' label goes at 10 + 360 = 370 with height 32.
    ''' </summary>
    Public Sub PositionCoordLabel()

        With m_Chart
            If .Legends.FindByName("Y1") Is Nothing Then Exit Sub

            m_CoordsLabel.Left = .Left
            m_CoordsLabel.Width = .Width
            m_CoordsLabel.Top = .Top + (.Legends.Item("Y1").Position.ToRectangleF.Top * .Height) / 100
            m_CoordsLabel.Height = ((.Legends.Item("Y1").Position.ToRectangleF.Bottom - .Legends.Item("Y1").Position.ToRectangleF.Top) * .Height) / 100
            ' Brought to the front so it covers the legend beneath it.
            m_CoordsLabel.BringToFront()
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds the chart for the type code nVar, which matches ChartType. It resets both Y axes,
    ''' the series, legends, zoom and scroll settings, calls the matching draw method, reapplies 3D
    ''' and titles the axes. It then recalculates the scale before the title and label formats are
    ''' derived from it. Survey must be set and Initialize must have run; a code outside ChartType
    ''' leaves no series and empty axis titles.
    ''' </summary>
    Public Sub DrawData(ByVal nVar As Int32)

        m_CurrentChartType = nVar

        ' 21/06/06 Clear any alarm zone data that may exist on the Y axes
        With m_Chart.ChartAreas(0).AxisY
            ' Alarm strips and custom labels from a previous chart are removed, and NaN limits and
            ' interval return the axis to automatic scaling.
            .StripLines.Clear()
            .CustomLabels.Clear()
            .Maximum = Double.NaN
            .Minimum = Double.NaN
            .IntervalAutoMode = IntervalAutoMode.FixedCount
            .Interval = Double.NaN
        End With

        With m_Chart.ChartAreas(0).AxisY2
            .StripLines.Clear()
            .CustomLabels.Clear()
            .Maximum = Double.NaN
            .Minimum = Double.NaN
            .IntervalAutoMode = IntervalAutoMode.FixedCount
            .Interval = Double.NaN
        End With

        ' Series and legends are cleared so the draw methods can add Y1 and the legend Y1 again
        ' without name clashes.
        m_Chart.Series.Clear()
        m_Chart.Legends.Clear()

        ' Zoom starts off after every redraw; SetZoomMode must be called again to zoom.
        SetZoomMode(False)

        With m_Chart.ChartAreas.Item(0)

            .CursorX.Interval = 0
            .AxisX.ScaleView.Zoomable = True
            .AxisX.LabelStyle.IntervalType = DateTimeIntervalType.Auto
            ' Sets the smallest scroll step on the time axis to one minute.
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

            ' Reset any zoomed areas
            .AxisX.ScaleView.ZoomReset()
            .AxisY.ScaleView.ZoomReset()
        End With

        With m_Chart.ChartAreas(0)
            .AxisX.LineWidth = 2
            .AxisY.LineWidth = 2
            .AxisY2.LineWidth = 2

        End With

        Dim sVar1 As String = String.Empty
        Dim sVar2 As String = String.Empty
        Dim sUnits1 As String = String.Empty
        Dim sUnits2 As String = String.Empty

        ' Each case picks the axis title text and units, then draws; only the two dual-axis cases
        ' set a secondary title.
        Select Case m_CurrentChartType
            Case ChartType.Current
                sVar1 = AppStrings.Current
                sVar2 = ""
                sUnits1 = AppStrings.Amps
                sUnits2 = ""
                DrawCurrentGraph()
            Case ChartType.Energy
                sVar1 = AppStrings.Energy
                sVar2 = ""
                sUnits1 = AppStrings.KiloWattHour
                sUnits2 = ""
                DrawEnergyGraph()
            Case ChartType.Power
                sVar1 = AppStrings.Power
                sVar2 = ""
                sUnits1 = AppStrings.KiloWatt
                sUnits2 = ""
                DrawPowerGraph()
            Case ChartType.Cost
                sVar1 = AppStrings.Cost
                sVar2 = ""
                sUnits1 = AppStrings.CurrencySymbol
                sUnits2 = ""
                DrawCostGraph()
            Case ChartType.Voltage
                sVar1 = AppStrings.Voltage
                sVar2 = ""
                sUnits1 = AppStrings.Volts
                sUnits2 = ""
                DrawVoltageGraph()
            Case ChartType.PowerFactor
                sVar1 = AppStrings.PowerFactor
                sVar2 = ""
                sUnits1 = ""
                sUnits2 = ""
                DrawPowerFactorGraph()
            Case ChartType.CurrentAndVoltage
                sVar1 = AppStrings.Voltage
                sVar2 = AppStrings.Current
                sUnits1 = AppStrings.Volts
                sUnits2 = AppStrings.Amps
                DrawVoltageAndCurrentGraph()
            Case ChartType.PowerAndPowerFactor
                sVar1 = AppStrings.Power
                sVar2 = AppStrings.PowerFactor
                sUnits1 = AppStrings.KiloWatt
                sUnits2 = ""
                DrawPowerAndPowerFactorGraph()
            Case ChartType.CO2
                sVar1 = AppStrings.CO2
                sVar2 = ""
                sUnits1 = AppStrings.Kilogram
                sUnits2 = ""
                DrawCarbonGraph()

            Case ChartType.kVA
                sVar1 = AppStrings.ApparentPower
                sVar2 = ""
                sUnits1 = AppStrings.KiloVoltAmp
                sUnits2 = ""
                DrawKVAGraph()
            Case ChartType.kVArh
                sVar1 = "Reactive Energy"
                sVar2 = ""
                sUnits1 = "kVArh"
                sUnits2 = ""
                DrawReactiveEnergyGraph()

        End Select

        ' Reapplies the remembered 3D choice to the rebuilt chart.
        Set3D(m_Show3D)

        With m_Chart.ChartAreas(0)
            .AxisY.TitleFont = m_Font
            .AxisY2.TitleFont = m_Font
            .AxisX.LabelStyle.Font = m_Font
            .AxisY.LabelStyle.Font = m_Font
            .AxisY2.LabelStyle.Font = m_Font

            ' Titles are the name alone when there are no units, and otherwise the name followed
            ' by the units in brackets. The mouse readout searches this Y title for the currency
            ' symbol.
            If sUnits1 = "" Then
                .AxisY.Title = sVar1
            Else
                .AxisY.Title = sVar1 & " (" & sUnits1 & ")"
            End If

            If sUnits2 = "" Then
                .AxisY2.Title = sVar2
            Else
                .AxisY2.Title = sVar2 & " (" & sUnits2 & ")"
            End If

        End With

        ' Recalculated first so the ScaleView bounds read by the header and the annotations
        ' reflect the new data.
        m_Chart.ChartAreas(0).RecalculateAxesScale()
        ShowDateHeader()
        AnnotateXAxis()
        AnnotateYAxis()
        m_Chart.Visible = True

    End Sub

    ''' <summary>
    ''' Replaces the primary axis strips with three coloured bands: low from 0 up to LowAlarm,
    ''' normal from LowAlarm to HighAlarm, and high from HighAlarm to the axis Maximum. With bShow
    ''' false or HighAlarm not positive, it only clears the strips. For example, LowAlarm 200,
    ''' HighAlarm 250 and Maximum 260 give bands of 0-200, 200-250 and 250-260.
    ''' </summary>
    Public Sub ShowAlarmZones(ByVal bShow As Boolean, ByVal HighAlarm As Double, ByVal LowAlarm As Double, ByVal Description As String)

        With m_Chart.ChartAreas(0).AxisY
            .StripLines.Clear()

            If bShow = True AndAlso HighAlarm > 0 Then
                Dim objHighZone As StripLine

                ' Draw low alarm zone on primary axis
                Dim objLowZone As New StripLine
                objLowZone.IntervalOffset = 0
                objLowZone.StripWidth = LowAlarm
                objLowZone.BackColor = Color.FromArgb(255, 166, 166)
                objLowZone.TextAlignment = StringAlignment.Near
                objLowZone.TextLineAlignment = StringAlignment.Near
                objLowZone.Text = AppStrings.ChartLowAlarm
                If Description <> String.Empty Then
                    objLowZone.Text = objLowZone.Text & " - " & Description
                End If
                objLowZone.TextOrientation = 180
                objLowZone.ForeColor = Color.Black
                objLowZone.Font = New Font("Arial", 8, FontStyle.Bold)

                ' Draw High alarm zone on primary axis
                objHighZone = New StripLine
                objHighZone.IntervalOffset = HighAlarm
                ' When the axis maximum does not exceed HighAlarm, the high band has zero width.
                If .Maximum > HighAlarm Then
                    objHighZone.StripWidth = (.Maximum - HighAlarm)
                Else
                    objHighZone.StripWidth = 0
                End If
                objHighZone.BackColor = Color.FromArgb(255, 166, 166)
                objHighZone.TextAlignment = StringAlignment.Near
                objHighZone.TextLineAlignment = StringAlignment.Far
                objHighZone.Text = AppStrings.ChartHighAlarm
                If Description <> String.Empty Then
                    objHighZone.Text = objHighZone.Text & " - " & Description
                End If
                objHighZone.TextOrientation = 180
                objHighZone.ForeColor = Color.Black
                objHighZone.Font = New Font("Arial", 8, FontStyle.Bold)

                Dim objNormalZone As New StripLine
                ' The normal band starts where the low band ends and spans the gap between the two
                ' alarms.
                objNormalZone.IntervalOffset = objLowZone.StripWidth
                objNormalZone.StripWidth = HighAlarm - LowAlarm
                objNormalZone.BackColor = Color.FromArgb(174, 255, 174)

                ' Add the two zones to the primary axis strip lines collection
                .StripLines.Add(objLowZone)
                .StripLines.Add(objHighZone)

                ' Now add the normal zone region to the Strip lines collection
                .StripLines.Add(objNormalZone)
            End If
        End With
    End Sub

    ' 22/05/12 Make a save to file function here although prone to errors
    Public Function SaveChartImageFile(ByVal sFile As String) As Boolean

        ' Always writes JPEG whatever the file extension, returning True on success and False when
        ' saving throws for any reason.
        Try
            m_Chart.SaveImage(sFile, ChartImageFormat.Jpeg)
            SaveChartImageFile = True
        Catch ex As Exception
            SaveChartImageFile = False
        End Try

    End Function


    ''' <summary>
    ''' DrawData receives these codes as an integer from callers, so renumbering them changes which
    ''' chart a caller gets.
    ''' </summary>
    Private Enum ChartType
        Current = 0
        Energy = 1
        Power = 2
        Cost = 3
        Voltage = 4
        PowerFactor = 5
        CurrentAndVoltage = 6
        PowerAndPowerFactor = 7
        CO2 = 8
        kVA = 9
        kVArh = 10
    End Enum

End Class
