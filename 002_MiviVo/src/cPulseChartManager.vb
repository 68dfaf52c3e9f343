' Plots a pulse survey's three channels on a Windows Forms chart, either as time series across two
' Y axes or as a pie of channel totals, and handles zooming, scrolling, coordinate tracking and
' pie interaction. A caller assigns Chart, CoordsLabel and Survey, calls Initialize, then calls
' DrawData. DrawData stores the axis and channel choices and rebuilds the six series through
' LoadData when the measures change. It then sets series types, axis titles, legends, label
' formats and the date title. The mouse and key handlers work on chart area 0 and use the stored
' tracking and zoom flags to decide what to do, and they report zoom changes and pie hover state
' to the owner through events. The series names C1Y1 to C3Y2 and the "Pie" name prefix are the
' keys that tie these methods together.
Option Strict On
Option Explicit On

Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Collections.Generic

Public Class cPulseChartManager
    ''' <summary>
    ''' Survey that supplies channel descriptions, units and the SurveyData samples. It must be set
    ''' before DrawData, Set3D, Unzoom or a mouse-up in zoom mode, because each of these reads it.
    ''' </summary>
    Private m_Survey As cPulseSurvey
    Private m_ZoomLevel As Short
    ''' <summary>
    ''' When True, mouse moves write axis values into CoordsLabel and pie hover handling is skipped.
    ''' It is set only through SetTrackingMode.
    ''' </summary>
    Private m_TrackingMode As Boolean
    ''' <summary>
    ''' Set by SetZoomMode. MouseUp reformats the axis, re-picks the chart type and raises
    ''' ZoomInDone only while this is True.
    ''' </summary>
    Private m_ZoomMode As Boolean
    ''' <summary>
    ''' Guards MouseMove against re-entry while it is still updating the chart.
    ''' </summary>
    Private m_InMouseMove As Boolean

    ''' <summary>
    ''' Measure code for each axis: 1 consumption, 2 energy, 3 cost, 4 CO2. They start at 0, so the
    ''' first DrawData that asks for a measure from 1 to 4 always loads data.
    ''' </summary>
    Private m_MeasureY1 As Integer
    Private m_MeasureY2 As Integer
    Private m_Y1AxisUnits As String
    Private m_Y2AxisUnits As String
    Private m_Show3D As Boolean
    ''' <summary>
    ''' Which channel is shown on which axis, copied from the last DrawData. Legend visibility,
    ''' series visibility, pie slices and the saved settings all read these flags.
    ''' </summary>
    Private m_bC1Y1 As Boolean
    Private m_bC2Y1 As Boolean
    Private m_bC3Y1 As Boolean
    Private m_bC1Y2 As Boolean
    Private m_bC2Y2 As Boolean
    Private m_bC3Y2 As Boolean

    ''' <summary>
    ''' Declared WithEvents so the handlers at the end of the class receive this chart's mouse, key,
    ''' click and view events. Assigning a new Chart moves the handling to the new control.
    ''' </summary>
    Private WithEvents m_Chart As Chart
    ''' <summary>
    ''' Label laid over the legend area that shows the tracked coordinates.
    ''' </summary>
    Private m_CoordsLabel As Label
    ''' <summary>
    ''' Created in Initialize and used by DrawData and ShowDateHeader, so Initialize must run before
    ''' either of them.
    ''' </summary>
    Private m_Font As Font

    Private m_AppStrings As ApplicationStrings
    ''' <summary>
    ''' Raised with the visible X range after a zoom-mode mouse-up or an Unzoom, so the owner can
    ''' follow the displayed period.
    ''' </summary>
    Public Event ZoomInDone(ByVal d1 As Date, ByVal d2 As Date)
    Public Event UnZoomDone(ByVal d1 As Date, ByVal d2 As Date)
    ''' <summary>
    ''' Raised while the pointer is over a pie slice or its legend item, and when it leaves. This
    ''' lets the owner stop and restart any rotation it drives through SetPieChartAngle.
    ''' </summary>
    Public Event PausePieRotation()
    Public Event ResumePieRotation()

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_AppStrings
        End Get
    End Property

    Public Property Y1AxisUnits() As String
        Get
            Return m_Y1AxisUnits
        End Get
        Set(ByVal Value As String)
            m_Y1AxisUnits = Value
        End Set
    End Property
    Public Property Y2AxisUnits() As String
        Get
            Return m_Y2AxisUnits
        End Get
        Set(ByVal Value As String)
            m_Y2AxisUnits = Value
        End Set
    End Property

    Friend Property Survey() As cPulseSurvey
        Get
            Survey = m_Survey
        End Get
        Set(ByVal Value As cPulseSurvey)
            m_Survey = Value
        End Set
    End Property

    Public Property Chart() As Chart
        Get
            Chart = m_Chart
        End Get
        Set(ByVal Value As Chart)
            m_Chart = Value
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

    ''' <summary>
    ''' Takes the current language's string table, which supplies axis titles, alarm text and the
    ''' date and number formats used throughout.
    ''' </summary>
    Public Sub New()
        m_AppStrings = CType(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)
        m_Show3D = False
    End Sub

    ''' <summary>
    ''' Prepares chart area 0, which must already exist, and the shared font. Call it after
    ''' assigning Chart and before DrawData. The series removed here are created again by LoadData.
    ''' </summary>
    Public Sub Initialize()
        Dim chartArea As ChartArea

        m_Chart.Visible = True
        m_Font = New Font("Arial", 10.0!)
        m_Chart.Dock = DockStyle.Fill
        m_Chart.Series.Clear()

        chartArea = m_Chart.ChartAreas(0)
        chartArea.BackColor = Color.White
        chartArea.BackSecondaryColor = ColorTranslator.FromWin32(SYSCOLOR)
        chartArea.BackGradientStyle = GradientStyle.TopBottom
        chartArea.BorderDashStyle = ChartDashStyle.Solid
        chartArea.BorderWidth = 2

        chartArea = Nothing
    End Sub

    ''' <summary>
    ''' Returns a new settings object holding the axis measures, units and channel flags from the
    ''' last DrawData. Show3D is always written as False.
    ''' </summary>
    Public Function GetCurrentChartSettings() As cChartSettings
        Dim tmpChartSettings As cChartSettings
        Dim cs As cChartSettings

        tmpChartSettings = New cChartSettings()
        cs = tmpChartSettings

        cs.Show3D = False
        cs.C1Y1 = m_bC1Y1
        cs.C1Y2 = m_bC1Y2
        cs.C2Y1 = m_bC2Y1
        cs.C2Y2 = m_bC2Y2
        cs.C3Y1 = m_bC3Y1
        cs.C3Y2 = m_bC3Y2
        cs.Y1AxisUnits = m_Y1AxisUnits
        cs.Y2AxisUnits = m_Y2AxisUnits
        cs.Y1AxisVar = m_MeasureY1
        cs.Y2AxisVar = m_MeasureY2

        cs = Nothing
        Return tmpChartSettings
    End Function

    ''' <summary>
    ''' Writes the chart as a JPEG file. Any exception, such as an unwritable path, is swallowed and
    ''' reported as False.
    ''' </summary>
    Public Function SaveChartImageFile(ByVal sFile As String) As Boolean
        Try
            m_Chart.SaveImage(sFile, ChartImageFormat.Jpeg)
            SaveChartImageFile = True
        Catch eX As Exception
            SaveChartImageFile = False
        End Try
    End Function

    ''' <summary>
    ''' Applies the same dashed light-grey style to the X, Y and Y2 major grids. Minor grids are
    ''' switched off whatever bShow is.
    ''' </summary>
    Public Sub ShowGridLines(ByVal bShow As Boolean)
        Dim g As Grid
        Dim chartArea As ChartArea

        chartArea = m_Chart.ChartAreas(0)

        With chartArea.AxisX
            g = .MajorGrid
            g.Enabled = bShow
            g.LineColor = Color.LightGray
            g.LineDashStyle = ChartDashStyle.Dash
            g.LineWidth = 1
            g = Nothing
            g = .MinorGrid
            g.Enabled = False
            g = Nothing
        End With

        With chartArea.AxisY
            g = .MajorGrid
            g.Enabled = bShow
            g.Enabled = bShow
            g.LineColor = Color.LightGray
            g.LineDashStyle = ChartDashStyle.Dash
            g.LineWidth = 1
            g = Nothing
            g = .MinorGrid
            g.Enabled = False
            g = Nothing
        End With

        With chartArea.AxisY2
            g = .MajorGrid
            g.Enabled = bShow
            g.Enabled = bShow
            g.LineColor = Color.LightGray
            g.LineDashStyle = ChartDashStyle.Dash
            g.LineWidth = 1
            g = Nothing
            g = .MinorGrid
            g.Enabled = False
            g = Nothing
        End With
        chartArea = Nothing

    End Sub

    Public Function CanDoPieChart() As Boolean
        Return True
    End Function

    Public Sub Set3D(ByVal bShow3D As Boolean)

        Dim d1, d2 As Date
        Dim nPoints As Integer

        ' Counts the samples in the visible range. Example: a 3-hour view is 10800 s; with an
        ' interval of 300 s that gives 36 samples, so SetChartType picks stacked columns.
        d1 = Date.FromOADate(Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        d2 = Date.FromOADate(Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)
        nPoints = CInt(DateAndTime.DateDiff(DateInterval.Second, d1, d2) \ m_Survey.SurveyData.IntervalSecs)

        SetChartType(bShow3D, nPoints)
    End Sub

    Public Sub DrawData(ByVal bPieChart As Boolean, ByVal bDataReload As Boolean, _
                        ByVal nMeasureY1 As Integer, ByVal nMeasureY2 As Integer, _
                        ByVal bC1Y1 As Boolean, ByVal bC2Y1 As Boolean, ByVal bC3Y1 As Boolean, _
                        ByVal bC1Y2 As Boolean, ByVal bC2Y2 As Boolean, ByVal bC3Y2 As Boolean)
        'e.g. nMeasureY1=3 gives costs on Y1 axis
        'NB any 1 or all channels can be on the axes
        Dim units As cUnitsManager
        Dim sMeasureY1 As String
        Dim sY1Units As String
        Dim sMeasureY2 As String
        Dim sY2Units As String
        Dim nMeasure As Integer
        Dim chartarea As ChartArea
        Dim a As Axis

        ' Clearing the strip lines and setting Maximum and Minimum to NaN returns the Y axis to
        ' automatic scaling. Alarm zones from ShowAlarmZones are therefore gone after every
        ' DrawData and must be added again afterwards.
        chartarea = Chart.ChartAreas(0)
        a = chartarea.AxisY
        a.StripLines.Clear()
        a.Maximum = Double.NaN
        a.Minimum = Double.NaN


        chartarea = Nothing

        ' The flags are stored before LoadData and EnableSeries run, because both of them, and
        ' SetLegends later, read the fields rather than the parameters.
        m_bC1Y1 = bC1Y1
        m_bC2Y1 = bC2Y1
        m_bC3Y1 = bC3Y1
        m_bC1Y2 = bC1Y2
        m_bC2Y2 = bC2Y2
        m_bC3Y2 = bC3Y2

        ' Data is reloaded only when an axis measure changes or the caller forces it. A change in
        ' the channel flags alone reuses the loaded points and only changes series visibility in
        ' EnableSeries.
        If nMeasureY1 <> m_MeasureY1 Or nMeasureY2 <> m_MeasureY2 Or bDataReload = True Then
            'get the data for the new selections
            m_MeasureY1 = nMeasureY1
            m_MeasureY2 = nMeasureY2
            LoadData()
        End If
        ' Must follow LoadData, which recreates the series, so that Enabled is applied to the new
        ' series objects.
        EnableSeries(bPieChart)

        units = New cUnitsManager()
        sMeasureY1 = String.Empty
        sY1Units = String.Empty
        ' For measure 1 the units come from the first channel enabled on that axis, checked in the
        ' order 1, 2, 3. Example: nMeasureY1 = 1 with only C2 on Y1 uses channel 2's units. If no
        ' channel is enabled, the empty units string is passed to GetVariable. Measures 2 to 4
        ' have fixed names and units.
        Select Case m_MeasureY1
            Case 1
                If m_bC1Y1 Then
                    sY1Units = m_Survey.PulseChannel1.Units
                ElseIf m_bC2Y1 Then
                    sY1Units = m_Survey.PulseChannel2.Units
                ElseIf m_bC3Y1 Then
                    sY1Units = m_Survey.PulseChannel3.Units
                End If
                sMeasureY1 = units.GetVariable(sY1Units)
            Case 2
                sMeasureY1 = AppStrings.Energy
                sY1Units = "kWh"
            Case 3
                sMeasureY1 = AppStrings.Cost
                sY1Units = AppStrings.CurrencySymbol
            Case 4
                sMeasureY1 = AppStrings.CO2
                sY1Units = "kg"
        End Select

        sMeasureY2 = String.Empty
        sY2Units = String.Empty
        Select Case m_MeasureY2
            Case 1
                If m_bC1Y2 Then
                    sY2Units = m_Survey.PulseChannel1.Units
                ElseIf m_bC2Y2 Then
                    sY2Units = m_Survey.PulseChannel2.Units
                ElseIf m_bC3Y2 Then
                    sY2Units = m_Survey.PulseChannel3.Units
                End If
                sMeasureY2 = units.GetVariable(sY2Units)
            Case 2
                sMeasureY2 = AppStrings.Energy
                sY2Units = "kWh"
            Case 3
                sMeasureY2 = AppStrings.Cost
                sY2Units = AppStrings.CurrencySymbol
            Case 4
                sMeasureY2 = AppStrings.CO2
                sY2Units = "kg"
        End Select

        ' The pie uses only the Y1 channel flags. The measure name becomes part of the pie series
        ' name and is the key passed to GetChannelTotal.
        If bPieChart Then
            ' Measure 1 is each channel's own consumption, which the data holds as Consumption.
            DrawPieChart(If(m_MeasureY1 = 1, "Consumption", sMeasureY1))
        End If

        ' The Cylinder drawing style shows when SetChartType renders the Y1 series as columns. The
        ' Y2 series stay lines and only get a width of 2.
        m_Chart.Series("C1Y1").BorderDashStyle = ChartDashStyle.Solid
        m_Chart.Series("C1Y1").BorderColor = Color.Black
        m_Chart.Series("C1Y1")("DrawingStyle") = "Cylinder"
        m_Chart.Series("C2Y1").BorderDashStyle = ChartDashStyle.Solid
        m_Chart.Series("C2Y1").BorderColor = Color.Black
        m_Chart.Series("C2Y1")("DrawingStyle") = "Cylinder"
        m_Chart.Series("C3Y1").BorderDashStyle = ChartDashStyle.Solid
        m_Chart.Series("C3Y1").BorderColor = Color.Black
        m_Chart.Series("C3Y1")("DrawingStyle") = "Cylinder"

        m_Chart.Series("C1Y2").BorderWidth = 2
        m_Chart.Series("C2Y2").BorderWidth = 2
        m_Chart.Series("C3Y2").BorderWidth = 2

        ' The type is first chosen from the whole survey's sample count. Set3D, Unzoom and MouseUp
        ' choose it again from the visible span.
        SetChartType(m_Show3D, m_Survey.SurveyData.Count)

        If bPieChart = False Then
            ' SetZoomMode(False) turns off cursor selection and X zooming. Zoomable is set back to
            ' True just below so scroll bars and zooming from code keep working, while the user
            ' cannot drag a selection until SetZoomMode(True).
            SetZoomMode(False)

            chartarea = Chart.ChartAreas(0)
            chartarea.CursorX.Interval = 0
            chartarea.AxisX.ScaleView.Zoomable = True

            chartarea.AxisX.LabelStyle.Format = AppStrings.StrTimeFormatHourMinute
            chartarea.AxisX.LabelStyle.IntervalType = DateTimeIntervalType.Auto
            ' One minute is the smallest scroll step, used by the arrow keys in KeyDown.
            chartarea.AxisX.ScaleView.SmallScrollMinSize = 1
            chartarea.AxisX.ScaleView.SmallScrollMinSizeType = DateTimeIntervalType.Minutes

            With chartarea.AxisX.ScrollBar
                .Enabled = True
                .IsPositionedInside = True
                .Size = 12
                .ButtonStyle = ScrollBarButtonStyles.SmallScroll
                .BackColor = Color.LightGray
                .ButtonColor = SystemColors.ControlDark
            End With

            chartarea.AxisY.ScaleView.Zoomable = True

            With chartarea.AxisY.ScrollBar
                .Enabled = True
                .IsPositionedInside = True
                .Size = 12
                .ButtonStyle = ScrollBarButtonStyles.SmallScroll
                .BackColor = Color.LightGray
                .ButtonColor = SystemColors.ControlDark
            End With

            With chartarea
                ' Titles take the form "measure (units)". MouseMove reuses these titles when
                ' labelling tracked values, and it treats an axis as cost when its title contains
                ' the currency symbol.
                .AxisY.Title = sMeasureY1 & " (" & sY1Units & ")"
                .AxisY2.Title = sMeasureY2 & " (" & sY2Units & ")"

            End With


            With Chart.ChartAreas(0).AxisY
                ' This is only a provisional format; AnnotateYAxis below replaces it based on the
                ' visible range.
                .LabelStyle.Format = "0"
            End With

            With chartarea
                .AxisX.LineWidth = 2
                .AxisY.LineWidth = 2
                .AxisY2.LineWidth = 2
            End With

            With chartarea
                .AxisY.TitleFont = m_Font
                .AxisY2.TitleFont = m_Font
                .AxisX.LabelStyle.Font = m_Font
                .AxisY.LabelStyle.Font = m_Font
                .AxisY2.LabelStyle.Font = m_Font
            End With

            ' Legends are rebuilt only for the line view. PositionCoordLabel needs legend Y1 from
            ' here to place the coordinates label.
            SetLegends(sY1Units, sY2Units)
        End If

        ' Computes the axis limits now, so the view minimum and maximum read by AnnotateYAxis and
        ' ShowDateHeader, and the Maximum read later by ShowAlarmZones, reflect the new data.
        Chart.ChartAreas(0).RecalculateAxesScale()

        AnnotateYAxis()
        ShowDateHeader()

    End Sub

    ''' <summary>
    ''' Rotates every pie series by writing the PieStartAngle custom property as text. It does
    ''' nothing when no pie is drawn.
    ''' </summary>
    Public Sub SetPieChartAngle(ByVal nDegrees As Integer)
        Dim s As Series

        For Each s In m_Chart.Series
            If s.Name.StartsWith("Pie") Then
                s("PieStartAngle") = CStr(nDegrees)
            End If
        Next
    End Sub

    Public Function IsZoomed() As Boolean
        Dim bZoomed As Boolean
        ' A zoom on either axis counts as zoomed.
        bZoomed = Chart.ChartAreas(0).AxisX.ScaleView.IsZoomed() Or Chart.ChartAreas(0).AxisY.ScaleView.IsZoomed()
        Return bZoomed
    End Function

    Public Sub Unzoom()
        Dim d1 As Date, d2 As Date
        Dim nPoints As Integer

        ' ZoomReset(1) undoes only the latest zoom step on each axis. After nested zooms, one call
        ' returns to the previous view, and zoom mode is switched off only once neither axis is
        ' still zoomed.
        Chart.ChartAreas(0).AxisX.ScaleView.ZoomReset(1)
        Chart.ChartAreas(0).AxisY.ScaleView.ZoomReset(1)

        ShowDateHeader()
        AnnotateYAxis()

        ' Uses the same visible-sample count as Set3D, applied to the restored range, so the chart
        ' type follows the wider view.
        d1 = Date.FromOADate(Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        d2 = Date.FromOADate(Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)
        nPoints = CInt(DateAndTime.DateDiff(DateInterval.Second, d1, d2) \ m_Survey.SurveyData.IntervalSecs)
        SetChartType(m_Show3D, nPoints)
        If IsZoomed() = False Then
            SetZoomMode(False)
        End If

        RaiseEvent UnZoomDone(d1, d2)

    End Sub

    ''' <summary>
    ''' Switches the user's drag selection and the cursor lines on or off for both axes. Only the X
    ''' axis's Zoomable follows the flag; the Y axis's value is left as DrawData set it.
    ''' </summary>
    Public Sub SetZoomMode(ByVal bZoomOn As Boolean)
        Dim chartarea As ChartArea

        m_ZoomMode = bZoomOn

        chartarea = Chart.ChartAreas(0)
        'X Axis
        chartarea.AxisX.ScaleView.Zoomable = bZoomOn
        With chartarea.CursorX
            .IsUserEnabled = bZoomOn
            .LineColor = Color.Black
            .SelectionColor = SystemColors.Highlight
            If bZoomOn = True Then
                .LineDashStyle = ChartDashStyle.Dash
            Else
                .LineDashStyle = ChartDashStyle.NotSet
            End If
            .IsUserSelectionEnabled = bZoomOn
            ' An interval of 0 lets the cursor and the selection stop at any position instead of
            ' snapping to an interval.
            .Interval = 0
        End With
        chartarea = Nothing

        'Y Axis
        chartarea = Chart.ChartAreas(0)
        With chartarea.CursorY
            .IsUserEnabled = bZoomOn
            .LineColor = Color.Black
            ' The Y selection copies the X selection colour so both selections look the same.
            .SelectionColor = chartarea.CursorX.SelectionColor
            If bZoomOn = True Then
                .LineDashStyle = ChartDashStyle.Dash
            Else
                .LineDashStyle = ChartDashStyle.NotSet
            End If
            .IsUserSelectionEnabled = bZoomOn
            .Interval = 0
        End With
        chartarea = Nothing

    End Sub

    Public Sub PositionCoordLabel()
        Dim x, y, nWidth, nHeight As Integer

        ' Legend positions are percentages of the chart and are converted here to pixels. Legend
        ' Y1 exists only after SetLegends has run (a non-pie DrawData): before that, as when Mono
        ' maximises a new window beside a maximised one after its Load, there is nothing to align to.
        If m_Chart.Legends.FindByName("Y1") Is Nothing Then Exit Sub
        ' Legend positions are percentages from 0 to 100. Example: Left 10 on an 800-pixel-wide
        ' chart gives x = 80, and the width below is (100 − 2×10)×800/100 = 640, so the label is
        ' centred with equal margins on each side.
        x = CInt(m_Chart.Legends("Y1").Position.ToRectangleF.Left * m_Chart.Width / 100.0!)
        y = CInt(m_Chart.Legends("Y1").Position.ToRectangleF.Top * m_Chart.Height / 100.0!)
        With m_CoordsLabel
            .Location = New Point(x, y)
            If m_Chart.Legends.FindByName("Y2") Is Nothing = False Then
                ' When both legends exist, the height runs from the top of Y1 to the bottom of Y2,
                ' so the label, brought to the front, covers both legend rows while it is shown.
                .Height = CInt((m_Chart.Legends("Y2").Position.ToRectangleF.Bottom - m_Chart.Legends("Y1").Position.ToRectangleF.Top) * m_Chart.Height / 100.0!)
            Else
                .Height = CInt((m_Chart.Legends("Y1").Position.ToRectangleF.Bottom - m_Chart.Legends("Y1").Position.ToRectangleF.Top) * m_Chart.Height / 100.0!)
            End If
            .Width = CInt(((100.0! - 2 * m_Chart.Legends("Y1").Position.ToRectangleF.Left) * m_Chart.Width / 100.0!))
            .BringToFront()
        End With
    End Sub
    
    Public Sub SetTrackingMode(ByVal bTracking As Boolean)
        m_TrackingMode = bTracking
        m_CoordsLabel.Visible = bTracking
        ' PositionCoordLabel runs whether tracking is switched on or off.
        PositionCoordLabel()
        With m_CoordsLabel
            ' AutoSize is off so the label keeps the size computed by PositionCoordLabel instead
            ' of shrinking to fit its text.
            .AutoSize = False
            .TextAlign = ContentAlignment.MiddleCenter
            If bTracking = False Then
                ' The text is cleared when tracking stops, so old coordinates do not reappear the
                ' next time tracking is switched on.
                .Text = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Draws three Y strips: low from 0 to LowAlarm, safe from LowAlarm to HighAlarm, and high from
    ''' HighAlarm to the axis maximum. Example: Low 20, High 80, maximum 100 gives 0–20, 20–80 and
    ''' 80–100; with a maximum of 70 the high strip has width 0. Existing strips are always cleared,
    ''' and new ones are added only when bShow is True and HighAlarm &gt; 0. Call this after
    ''' DrawData, which clears them.
    ''' </summary>
    Public Sub ShowAlarmZones(ByVal bShow As Boolean, ByVal HighAlarm As Double, ByVal LowAlarm As Double, ByVal Description As String)
        Dim sl As StripLine
        Dim low_stripLine, high_stripLine As StripLine
        Dim a As Axis

        With chart.ChartAreas(0)
            a = .AxisY
            a.StripLines.Clear()
            If bShow = True Then
                'Low zone
                If HighAlarm > 0 Then
                    low_stripLine = New StripLine
                    low_stripLine.IntervalOffset = 0
                    low_stripLine.StripWidth = LowAlarm
                    low_stripLine.BackColor = Color.FromArgb(255, 166, 166)
                    low_stripLine.TextAlignment = StringAlignment.Near
                    low_stripLine.TextLineAlignment = StringAlignment.Near
                    low_stripLine.Text = AppStrings.SurveyCommonLowAlarm + " - " + Description
                    low_stripLine.TextOrientation = TextOrientation.Auto
                    low_stripLine.ForeColor = Color.Black
                    low_stripLine.Font = New Font("Arial", 8, FontStyle.Bold)

                    'Hi zone
                    high_stripLine = New StripLine
                    high_stripLine.IntervalOffset = HighAlarm
                    ' With the automatic scale DrawData sets, a.Maximum reads the top of the scale
                    ' that its RecalculateAxesScale worked out.
                    If a.Maximum > HighAlarm Then
                        high_stripLine.StripWidth = a.Maximum - HighAlarm
                    Else
                        high_stripLine.StripWidth = 0
                    End If
                    high_stripLine.BackColor = Color.FromArgb(255, 166, 166)
                    high_stripLine.TextAlignment = StringAlignment.Near
                    high_stripLine.TextLineAlignment = StringAlignment.Far
                    high_stripLine.Text = AppStrings.SurveyCommonHighAlarm + " - " + Description
                    high_stripLine.TextOrientation = TextOrientation.Auto
                    high_stripLine.ForeColor = Color.Black
                    high_stripLine.Font = New Font("Arial", 8, FontStyle.Bold)

                    'Safe Zone
                    sl = New StripLine()
                    ' The safe zone starts where the low strip ends; the low strip starts at 0
                    ' with width LowAlarm, so this offset equals LowAlarm.
                    sl.IntervalOffset = low_stripLine.StripWidth
                    sl.StripWidth = HighAlarm - LowAlarm
                    sl.BackColor = Color.FromArgb(174, 255, 174)

                    .AxisY.StripLines.Add(low_stripLine)
                    .AxisY.StripLines.Add(high_stripLine)
                    .AxisY.StripLines.Add(sl)
                End If
            End If


        End With

    End Sub

    ''' <summary>
    ''' Picks the number of decimals from the visible Y span, adding one decimal for each tenfold
    ''' drop in span. Example: a span of 0.3 uses the two-decimal format; a span of 12 uses "0".
    ''' </summary>
    Private Sub AnnotateYAxis()
        Dim dMin, dMax As Double
        With m_Chart.ChartAreas(0).AxisY.ScaleView
            dMin = .ViewMinimum
            dMax = .ViewMaximum
        End With

        With m_Chart.ChartAreas(0).AxisY
            If dMax - dMin < 0.0005 Then
                .LabelStyle.Format = AppStrings.StrDecimal5Format
            ElseIf dMax - dMin < 0.005 Then
                .LabelStyle.Format = AppStrings.StrDecimal4Format
            ElseIf dMax - dMin < 0.05 Then
                .LabelStyle.Format = AppStrings.StrDecimal3Format
            ElseIf dMax - dMin < 0.5 Then
                .LabelStyle.Format = AppStrings.StrDecimal2Format
            ElseIf dMax - dMin < 5 Then
                .LabelStyle.Format = AppStrings.StrDecimal1Format
            Else
                .LabelStyle.Format = "0"
            End If
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds two legend rows, Y2 and Y1, docked at the bottom inside the chart area. It relies
    ''' on LoadData having created all six named series.
    ''' </summary>
    Private Sub SetLegends(ByVal sUnitsY1 As String, ByVal sUnitsY2 As String)
        Dim l As Legend
        Dim y2Legend As String

        m_Chart.Legends.Clear()

        m_Chart.Legends.Add("Y2")
        l = m_Chart.Legends("Y2")
        l.LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
        l.LegendStyle = LegendStyle.Row
        l.IsDockedInsideChartArea = True
        l.Docking = Docking.Bottom
        l.TextWrapThreshold = 40
        l = Nothing

        m_Chart.Legends.Add("Y1")
        l = m_Chart.Legends("Y1")
        l.LegendItemOrder = LegendItemOrder.ReversedSeriesOrder
        l.LegendStyle = LegendStyle.Row
        l.IsDockedInsideChartArea = True
        l.Docking = Docking.Bottom
        l.TextWrapThreshold = 40
        l = Nothing

        'Assign legends
        m_Chart.Series("C1Y1").Legend = "Y1"
        m_Chart.Series("C1Y1").LegendText = m_Survey.PulseChannel1.Description + " (" + sUnitsY1 + ")"
        m_Chart.Series("C1Y1").IsVisibleInLegend = m_bC1Y1

        m_Chart.Series("C2Y1").Legend = "Y1"
        m_Chart.Series("C2Y1").LegendText = m_Survey.PulseChannel2.Description + " (" + sUnitsY1 + ")"
        m_Chart.Series("C2Y1").IsVisibleInLegend = m_bC2Y1

        m_Chart.Series("C3Y1").Legend = "Y1"
        m_Chart.Series("C3Y1").LegendText = m_Survey.PulseChannel3.Description + " (" + sUnitsY1 + ")"
        m_Chart.Series("C3Y1").IsVisibleInLegend = m_bC3Y1

        y2Legend = "Y2"
        ' Example: 2 traces on Y1 plus 1 on Y2 makes 3, so all series share the Y1 row; 2 plus 2
        ' makes 4, so the Y2 series get their own row. Disabled series are still assigned a
        ' legend, but IsVisibleInLegend keeps them out of it.
        If GetAxisTraceCount(m_bC1Y1, m_bC2Y1, m_bC3Y1) + GetAxisTraceCount(m_bC1Y2, m_bC2Y2, m_bC3Y2) < 4 Then
            y2Legend = "Y1"
        End If

        m_Chart.Series("C1Y2").Legend = y2Legend
        m_Chart.Series("C1Y2").LegendText = m_Survey.PulseChannel1.Description + " (" + sUnitsY2 + ")"
        m_Chart.Series("C1Y2").IsVisibleInLegend = m_bC1Y2

        m_Chart.Series("C2Y2").Legend = y2Legend
        m_Chart.Series("C2Y2").LegendText = m_Survey.PulseChannel2.Description + " (" + sUnitsY2 + ")"
        m_Chart.Series("C2Y2").IsVisibleInLegend = m_bC2Y2

        m_Chart.Series("C3Y2").Legend = y2Legend
        m_Chart.Series("C3Y2").LegendText = m_Survey.PulseChannel3.Description + " (" + sUnitsY2 + ")"
        m_Chart.Series("C3Y2").IsVisibleInLegend = m_bC3Y2
    End Sub

    Private Sub EnableSeries(ByVal bPieChart As Boolean)
        ' Any earlier pie is removed before choosing a mode. In pie mode all six line series are
        ' hidden, so only the pie that DrawPieChart adds later shows.
        ClearPieSeries()
        If bPieChart = True Then
            m_Chart.Series("C1Y1").Enabled = False
            m_Chart.Series("C2Y1").Enabled = False
            m_Chart.Series("C3Y1").Enabled = False
            m_Chart.Series("C1Y2").Enabled = False
            m_Chart.Series("C2Y2").Enabled = False
            m_Chart.Series("C3Y2").Enabled = False
        Else
            m_Chart.Series("C1Y1").Enabled = m_bC1Y1
            m_Chart.Series("C2Y1").Enabled = m_bC2Y1
            m_Chart.Series("C3Y1").Enabled = m_bC3Y1
            m_Chart.Series("C1Y2").Enabled = m_bC1Y2
            m_Chart.Series("C2Y2").Enabled = m_bC2Y2
            m_Chart.Series("C3Y2").Enabled = m_bC3Y2
        End If

    End Sub

    Private Sub ClearPieSeries()
        Dim s As Series

        ' Removes the first "Pie" series and returns straight away, so the For Each loop never
        ' continues over a collection it has just changed. Every draw clears the pie first, which
        ' keeps at most one pie present.
        For Each s In m_Chart.Series
            If s.Name.StartsWith("Pie") Then
                m_Chart.Series.Remove(s)
                Return
            End If
        Next
    End Sub

    Private Sub DrawPieChart(ByVal sMeasure As String)
        Dim dPie1, dPie2, dPie3 As Double
        Dim seriesCount As Integer
        Dim pieSeries As Series

        ' The series name is "Pie" plus the measure. The handlers and SetPieChartAngle find the
        ' pie by that prefix alone.
        pieSeries = m_Chart.Series.Add("Pie" & sMeasure)
        pieSeries.ChartType = SeriesChartType.Pie
        pieSeries.Enabled = True
        pieSeries.Legend = "Y1"

        pieSeries("PieDrawingStyle") = "SoftEdge"

        ' Totals are fetched for all three channels, but only channels enabled on Y1 become
        ' slices.
        dPie1 = m_Survey.SurveyData.GetChannelTotal(1, sMeasure)
        dPie2 = m_Survey.SurveyData.GetChannelTotal(2, sMeasure)
        dPie3 = m_Survey.SurveyData.GetChannelTotal(3, sMeasure)

        ' seriesCount holds the index of the slice just added. Example: with C1 off and C2 and C3
        ' on, C2 is at index 0 and C3 at index 1. Slice and label colours are copied from the Y1
        ' line series, so the pie matches the line colours.
        seriesCount = -1
        If m_bC1Y1 = True Then
            seriesCount += 1
            pieSeries.Points.AddXY(m_Survey.PulseChannel1.Description, dPie1)
            pieSeries.Points(seriesCount).IsValueShownAsLabel = True
            pieSeries.Points(seriesCount).LabelFormat = "0.0"
            pieSeries.Points(seriesCount).LabelBackColor = m_Chart.Series("C1Y1").Color
            pieSeries.Points(seriesCount).LabelBorderColor = Color.Black
            pieSeries.Points(seriesCount).Color = m_Chart.Series("C1Y1").Color
        End If


        If m_bC2Y1 = True Then
            seriesCount += 1
            pieSeries.Points.AddXY(m_Survey.PulseChannel2.Description, dPie2)
            pieSeries.Points(seriesCount).IsValueShownAsLabel = True
            pieSeries.Points(seriesCount).LabelFormat = "0.0"
            pieSeries.Points(seriesCount).LabelBackColor = m_Chart.Series("C2Y1").Color
            pieSeries.Points(seriesCount).LabelBorderColor = Color.Black
            pieSeries.Points(seriesCount).Color = m_Chart.Series("C2Y1").Color
        End If

        If m_bC3Y1 = True Then
            seriesCount += 1
            pieSeries.Points.AddXY(m_Survey.PulseChannel3.Description, dPie3)
            pieSeries.Points(seriesCount).IsValueShownAsLabel = True
            pieSeries.Points(seriesCount).LabelFormat = "0.0"
            pieSeries.Points(seriesCount).LabelBackColor = m_Chart.Series("C3Y1").Color
            pieSeries.Points(seriesCount).LabelBorderColor = Color.Black
            pieSeries.Points(seriesCount).Color = m_Chart.Series("C3Y1").Color
        End If

    End Sub

    ''' <summary>
    ''' Recreates all six series: Y1 in solid colours on the primary axis, Y2 in lighter colours on
    ''' the secondary axis, all starting as lines. Clearing the collection also removes any pie.
    ''' </summary>
    Private Sub LoadData()
        Dim nPoints As Integer
        Dim nPoint As Integer
        Dim nConsumption1, nConsumption2, nConsumption3 As Double
        Dim nCost1, nCost2, nCost3 As Single
        Dim dCo21, dCo22, dCo23 As Double
        Dim dtTime As Date

        With m_Chart.Series
            .Clear()

            .Add("C1Y1")
            m_Chart.Series("C1Y1").XValueType = ChartValueType.DateTime
            m_Chart.Series("C1Y1").Color = Color.Red
            m_Chart.Series("C1Y1").YAxisType = AxisType.Primary
            m_Chart.Series("C1Y1").ChartType = SeriesChartType.Line
            .Add("C2Y1")
            m_Chart.Series("C2Y1").XValueType = ChartValueType.DateTime
            m_Chart.Series("C2Y1").Color = Color.Blue
            m_Chart.Series("C2Y1").YAxisType = AxisType.Primary
            m_Chart.Series("C2Y1").ChartType = SeriesChartType.Line
            .Add("C3Y1")
            m_Chart.Series("C3Y1").XValueType = ChartValueType.DateTime
            m_Chart.Series("C3Y1").Color = Color.Green
            m_Chart.Series("C3Y1").YAxisType = AxisType.Primary
            m_Chart.Series("C3Y1").ChartType = SeriesChartType.Line

            .Add("C1Y2")
            m_Chart.Series("C1Y2").XValueType = ChartValueType.DateTime
            m_Chart.Series("C1Y2").Color = Color.FromArgb(255, 132, 132)
            m_Chart.Series("C1Y2").YAxisType = AxisType.Secondary
            m_Chart.Series("C1Y2").ChartType = SeriesChartType.Line
            .Add("C2Y2")
            m_Chart.Series("C2Y2").XValueType = ChartValueType.DateTime
            m_Chart.Series("C2Y2").Color = Color.FromArgb(132, 132, 255)
            m_Chart.Series("C2Y2").YAxisType = AxisType.Secondary
            m_Chart.Series("C2Y2").ChartType = SeriesChartType.Line
            .Add("C3Y2")
            m_Chart.Series("C3Y2").XValueType = ChartValueType.DateTime
            m_Chart.Series("C3Y2").Color = Color.FromArgb(132, 255, 132)
            m_Chart.Series("C3Y2").YAxisType = AxisType.Secondary
            m_Chart.Series("C3Y2").ChartType = SeriesChartType.Line
        End With

        nPoints = m_Survey.SurveyData.Count()
        dtTime = m_Survey.SurveyData.StartDate
        ' Sample nPoint is stamped StartDate + nPoint × IntervalSecs, because the loop starts at 1
        ' and adds one interval before each plot. Example: start 10:00, interval 60 s, Count 4
        ' gives points at 10:01, 10:02 and 10:03 for samples 1 to 3; sample 0 is not plotted.
        If nPoints > 0 Then
            ' A measure outside 1 to 4 adds no points to that axis.
            Select Case Me.m_MeasureY1
                Case 1 'Consumption in litres
                    For nPoint = 1 To nPoints - 1
                        dtTime = DateAndTime.DateAdd(DateInterval.Second, CDbl(m_Survey.SurveyData.IntervalSecs), dtTime)
                        m_Chart.Series("C1Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Consumption(1, nPoint))
                        m_Chart.Series("C2Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Consumption(2, nPoint))
                        m_Chart.Series("C3Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Consumption(3, nPoint))
                    Next

                Case 2 'Energy in kWh
                    For nPoint = 1 To nPoints - 1
                        dtTime = DateAndTime.DateAdd(DateInterval.Second, CDbl(m_Survey.SurveyData.IntervalSecs), dtTime)
                        m_Chart.Series("C1Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Energy(1, nPoint))
                        m_Chart.Series("C2Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Energy(2, nPoint))
                        m_Chart.Series("C3Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Energy(3, nPoint))
                    Next

                Case 3 'Cost
                    For nPoint = 1 To nPoints - 1
                        dtTime = DateAndTime.DateAdd(DateInterval.Second, CDbl(m_Survey.SurveyData.IntervalSecs), dtTime)
                        m_Chart.Series("C1Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Cost(1, nPoint))
                        m_Chart.Series("C2Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Cost(2, nPoint))
                        m_Chart.Series("C3Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Cost(3, nPoint))
                    Next

                Case 4
                    For nPoint = 1 To nPoints - 1
                        dtTime = DateAndTime.DateAdd(DateInterval.Second, CDbl(m_Survey.SurveyData.IntervalSecs), dtTime)
                        m_Chart.Series("C1Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Carbon(1, nPoint))
                        m_Chart.Series("C2Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Carbon(2, nPoint))
                        m_Chart.Series("C3Y1").Points.AddXY(dtTime, m_Survey.SurveyData.Carbon(3, nPoint))
                    Next

            End Select

            ' The time is reset so the Y2 series use exactly the same timestamps as the Y1 series.
            dtTime = m_Survey.SurveyData.StartDate
            Select Case Me.m_MeasureY2
                Case 1 'Consumption in litres
                    For nPoint = 1 To nPoints - 1
                        dtTime = DateAndTime.DateAdd(DateInterval.Second, CDbl(m_Survey.SurveyData.IntervalSecs), dtTime)
                        m_Chart.Series("C1Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Consumption(1, nPoint))
                        m_Chart.Series("C2Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Consumption(2, nPoint))
                        m_Chart.Series("C3Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Consumption(3, nPoint))
                    Next

                Case 2 'Energy in kWh
                    For nPoint = 1 To nPoints - 1
                        dtTime = DateAndTime.DateAdd(DateInterval.Second, CDbl(m_Survey.SurveyData.IntervalSecs), dtTime)
                        m_Chart.Series("C1Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Energy(1, nPoint))
                        m_Chart.Series("C2Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Energy(2, nPoint))
                        m_Chart.Series("C3Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Energy(3, nPoint))
                    Next

                Case 3 'Cost
                    For nPoint = 1 To nPoints - 1
                        dtTime = DateAndTime.DateAdd(DateInterval.Second, CDbl(m_Survey.SurveyData.IntervalSecs), dtTime)
                        m_Chart.Series("C1Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Cost(1, nPoint))
                        m_Chart.Series("C2Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Cost(2, nPoint))
                        m_Chart.Series("C3Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Cost(3, nPoint))
                    Next

                Case 4
                    For nPoint = 1 To nPoints - 1
                        dtTime = DateAndTime.DateAdd(DateInterval.Second, CDbl(m_Survey.SurveyData.IntervalSecs), dtTime)
                        m_Chart.Series("C1Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Carbon(1, nPoint))
                        m_Chart.Series("C2Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Carbon(2, nPoint))
                        m_Chart.Series("C3Y2").Points.AddXY(dtTime, m_Survey.SurveyData.Carbon(3, nPoint))
                    Next
            End Select

        End If


    End Sub

    ''' <summary>
    ''' Counts how many of the three flags are true. The parameters are Object, so each flag goes
    ''' through CBool.
    ''' </summary>
    Private Function GetAxisTraceCount(ByVal b1Enabled As Object, ByVal b2Enabled As Object, ByVal b3Enabled As Object) As Integer
        GetAxisTraceCount = 0
        If CBool(b1Enabled) Then
            GetAxisTraceCount += 1
        End If

        If CBool(b2Enabled) Then
            GetAxisTraceCount += 1
        End If

        If CBool(b3Enabled) Then
            GetAxisTraceCount += 1
        End If

    End Function

    Private Sub SetChartType(ByVal bShow3D As Boolean, ByVal nPoints As Integer)
        ' nPoints is the number of datapoints displayed on the graph
        ' If > 48 display stacked areas otherwise stacked columns.
        'change chart type if necessary
        '3D does not work with line chart

        m_Show3D = False

        ' Example: 2 hours at 60 s gives 120 samples, so stacked areas are used; 30 minutes gives
        ' 30, so stacked columns are used. Only the Y1 series change type; the Y2 series stay
        ' lines from LoadData. m_Show3D is cleared and 3D is disabled in both branches.
        If nPoints > 48 Then
            Chart.ChartAreas(0).Area3DStyle.Enable3D = False
            m_Chart.Series("C1Y1").ChartType = SeriesChartType.StackedArea
            m_Chart.Series("C2Y1").ChartType = SeriesChartType.StackedArea
            m_Chart.Series("C3Y1").ChartType = SeriesChartType.StackedArea
        Else
            Chart.ChartAreas(0).Area3DStyle.Enable3D = False
            m_Chart.Series("C1Y1").ChartType = SeriesChartType.StackedColumn
            m_Chart.Series("C2Y1").ChartType = SeriesChartType.StackedColumn
            m_Chart.Series("C3Y1").ChartType = SeriesChartType.StackedColumn
        End If
    End Sub

    ''' <summary>
    ''' Any scroll or zoom of the view refreshes the date title.
    ''' </summary>
    Private Sub m_Chart_AxisViewChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataVisualization.Charting.ViewEventArgs) Handles m_Chart.AxisViewChanged
        ShowDateHeader()
    End Sub

    Private Sub m_Chart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_Chart.MouseDown
        Dim s As Series
        Dim dX, dY As Double
        Dim thisSeries As Series
        Dim thisError As Exception

        ' Left clicks are handled only in tracking mode; other buttons exit. Exceptions there are
        ' caught and kept in thisError without further action.
        If m_TrackingMode = True Then
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                Try
                    dX = Chart.ChartAreas(0).AxisX.PixelPositionToValue(e.X)
                    dY = Chart.ChartAreas(0).AxisY.PixelPositionToValue(e.Y)

                    For Each s In m_Chart.Series

                    Next

                    With Chart.Series(0).Points(100)
                        .Label = "Label"
                        .LabelBackColor = Color.White
                        .LabelBorderDashStyle = ChartDashStyle.Solid
                        .LabelBorderColor = Chart.Series(0).Color
                        .LabelForeColor = .LabelBorderColor
                    End With
                Catch eX As Exception
                    thisError = eX
                End Try
            Else
                Exit Sub
            End If
        Else
            thisSeries = Nothing
            For Each s In m_Chart.Series
                If s.Name.StartsWith("Pie") Then
                    thisSeries = s
                    Exit For
                End If
            Next


            ' In pie mode, a click hit-tests the pie. Index −1 means nothing with a point index
            ' was hit, and then nothing changes.
            If thisSeries Is Nothing = False Then
                Dim hti As HitTestResult = m_Chart.HitTest(e.X, e.Y)

                Dim HasExplodedAlready As Boolean = False

                If hti.PointIndex > -1 Then
                    ' The click toggles the explode state: the code remembers whether the clicked
                    ' slice was exploded, flattens every slice, then explodes the clicked one only
                    ' if it was not exploded before. Example: clicking an exploded slice leaves
                    ' all slices flat; clicking another slice leaves that slice alone exploded.
                    HasExplodedAlready = (thisSeries.Points(hti.PointIndex).CustomProperties = "Exploded=true")

                    For Each dp As DataPoint In thisSeries.Points
                        dp.CustomProperties = ""
                    Next

                    If Not HasExplodedAlready AndAlso (hti.ChartElementType = ChartElementType.DataPoint Or hti.ChartElementType = ChartElementType.LegendItem) Then
                        Dim p As DataPoint = thisSeries.Points(hti.PointIndex)
                        p.CustomProperties = "Exploded=true"
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub m_Chart_MouseMove(ByVal sender As Object, ByVal ev As System.Windows.Forms.MouseEventArgs) Handles m_Chart.MouseMove
        Dim dt As Date
        Dim dX, dY, dY2, nTotal, nPart, nPercent As Double
        Dim sX As String
        Dim eX As Exception
        Dim thisSeries As Series
        Dim s As Series

        ' The flag is set here and cleared at the end, so a move event raised while this one is
        ' still running is dropped.
        If m_InMouseMove Then Exit Sub
        m_InMouseMove = True

        If m_TrackingMode = True Then
            Try
                ' Converts the pointer to values on X, Y and Y2. A failed conversion is ignored,
                ' and the label is still built from whatever values the variables hold.
                dX = Chart.ChartAreas(0).AxisX.PixelPositionToValue(ev.X)
                dY = Chart.ChartAreas(0).AxisY.PixelPositionToValue(ev.Y)
                dY2 = Chart.ChartAreas(0).AxisY2.PixelPositionToValue(ev.Y)
            Catch eX
            End Try

            dt = Date.FromOADate(dX)
            sX = Format(dt, "dddd " & AppStrings.StrDateFormat & " " & AppStrings.StrTimeFormat24) & " - "
            ' A Y title that contains the currency symbol is shown as cost with the symbol; any
            ' other title is shown by name. Both use two decimals.
            If Not InStr(Chart.ChartAreas(0).AxisY.Title, AppStrings.CurrencySymbol) = 0 Then
                sX = sX & AppStrings.Cost & " = " & AppStrings.CurrencySymbol & CStr(dY.ToString(AppStrings.StrDecimal2Format))
            Else
                sX = sX & Chart.ChartAreas(0).AxisY.Title & " = " & CStr(dY.ToString(AppStrings.StrDecimal2Format))
            End If

            sX = sX & "  "
            ' The Y2 value is added only when the Y2 title is not empty.
            If Not Chart.ChartAreas(0).AxisY2.Title = String.Empty Then
                If Not InStr(Chart.ChartAreas(0).AxisY2.Title, AppStrings.CurrencySymbol) = 0 Then
                    sX = sX & AppStrings.Cost & " = " & AppStrings.CurrencySymbol & CStr(dY2.ToString(AppStrings.StrDecimal2Format))
                Else
                    sX = sX & Chart.ChartAreas(0).AxisY2.Title & " = " & CStr(dY2.ToString(AppStrings.StrDecimal2Format))
                End If
            End If
            m_CoordsLabel.Text = sX
        Else
            ' Pie Chart
            thisSeries = Nothing

            For Each s In m_Chart.Series
                If s.Name.StartsWith("Pie") Then
                    thisSeries = s
                    Exit For
                End If
            Next

            If thisSeries Is Nothing = False Then
                Dim hti As HitTestResult = m_Chart.HitTest(ev.X, ev.Y)

                ' All slices are reset on every move so that at most the slice under the pointer
                ' is highlighted.
                For Each dp As DataPoint In thisSeries.Points
                    dp.BackSecondaryColor = Color.Black
                    dp.BackHatchStyle = ChartHatchStyle.None
                    dp.BorderWidth = 1
                Next

                ' Hovering a slice or its legend item pauses rotation, shows a hand cursor and
                ' hatches that slice; anywhere else resumes rotation and restores the default
                ' cursor.
                If hti.ChartElementType = ChartElementType.DataPoint Or hti.ChartElementType = ChartElementType.LegendItem Then
                    RaiseEvent PausePieRotation()
                    m_Chart.Cursor = System.Windows.Forms.Cursors.Hand

                    Dim p As DataPoint = thisSeries.Points(hti.PointIndex)
                    p.BackSecondaryColor = Color.White
                    p.BackHatchStyle = ChartHatchStyle.Percent25
                    p.BorderWidth = 2
                Else
                    RaiseEvent ResumePieRotation()
                    m_Chart.Cursor = Cursors.Default
                End If
            End If
        End If
        m_InMouseMove = False
    End Sub

    Private Sub m_Chart_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_Chart.MouseUp
        Dim d1, d2 As Date
        Dim nPoints As Integer

        d1 = Date.FromOADate(Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        d2 = Date.FromOADate(Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)

        ' Only in zoom mode: the Y label format and the chart type are recomputed for the visible
        ' range, and ZoomInDone is raised on every such mouse-up.
        If m_ZoomMode = True Then
            AnnotateYAxis()

            ' Gives the number of samples in the visible span, using the same calculation as Set3D
            ' and Unzoom.
            nPoints = CInt(DateAndTime.DateDiff(DateInterval.Second, d1, d2) \ m_Survey.SurveyData.IntervalSecs)
            SetChartType(m_Show3D, nPoints)

            RaiseEvent ZoomInDone(d1, d2)
        End If
    End Sub

    Private Sub m_Chart_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_Chart.KeyDown
        With Chart.ChartAreas(0).AxisX

            ' The arrow keys scroll X by the one-minute minimum step that DrawData sets. Page keys
            ' take a larger step, and Home and End jump to either end of the data.
            Select Case e.KeyCode
                Case Keys.Right
                    .ScaleView.Scroll(DataVisualization.Charting.ScrollType.SmallIncrement)
                Case Keys.Left
                    .ScaleView.Scroll(DataVisualization.Charting.ScrollType.SmallDecrement)
                Case Keys.PageDown
                    .ScaleView.Scroll(DataVisualization.Charting.ScrollType.LargeIncrement)
                Case Keys.PageUp
                    .ScaleView.Scroll(DataVisualization.Charting.ScrollType.LargeDecrement)
                Case Keys.Home
                    .ScaleView.Scroll(DataVisualization.Charting.ScrollType.First)
                Case Keys.End
                    .ScaleView.Scroll(DataVisualization.Charting.ScrollType.Last)
            End Select

        End With
    End Sub

    Private Sub ShowDateHeader()
        Dim d1, d2 As Date

        ' The title is built from the visible X range. When the start and end fall on the same day
        ' it shows the date and the two times; otherwise it adds the end's weekday and date.
        d1 = Date.FromOADate(Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        d2 = Date.FromOADate(Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum)

        Chart.Titles.Clear()
        ' A view minimum at or below 0 as an OLE date leaves the chart without a title, since
        ' Titles was just cleared.
        If d1.ToOADate > 0 Then
            Chart.Titles.Add("Main")
            Chart.Titles(0).Font = m_Font
            Dim ZoomLeft As String
            If d1.Date = d2.Date Then
                Chart.Titles(0).Text = Format(d1, "Short Date") & "  " & Format(d1, AppStrings.StrTimeFormat24) & " - " & Format(d2, AppStrings.StrTimeFormat24)
            Else
                Chart.Titles(0).Text = Format(d1, "Short Date") & "  " & Format(d1, AppStrings.StrTimeFormat24) & " - " & Format(d2, "dddd") & " " & Format(d2, "Short Date") & " " & Format(d2, AppStrings.StrTimeFormat24)
            End If
            ZoomLeft = Nothing
            ZoomLeft = Format(d1, "Short Date")
            ' When the short date starts with a digit, the start's weekday is put in front. Short
            ' dates that start with a letter are left without it.
            If IsNumeric(Left(ZoomLeft, 1)) Then
                Chart.Titles(0).Text = Format(d1, "dddd") & " " & Chart.Titles(0).Text
            End If
            Chart.Titles(0).Visible = True
        End If

    End Sub

    Private Sub m_Chart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_Chart.Click
        ' A click gives the chart focus so that KeyDown receives the arrow, page, Home and End
        ' keys.
        m_Chart.Focus()
    End Sub

End Class
