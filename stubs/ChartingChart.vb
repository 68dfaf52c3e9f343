' Stand-in for Microsoft Chart Controls (System.Windows.Forms.DataVisualization.Charting): the Chart
' control and its PrintingManager. The chart model (Charting.vb) is turned into a ZedGraph GraphPane
' each time it is drawn (screen, SaveImage, printing), and ZedGraph does the drawing. A mouse drag with
' the cursor selection enabled zooms the axes' scale views and raises AxisViewChanged.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports ChartSeries = System.Windows.Forms.DataVisualization.Charting.Series

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>Raised when a mouse selection zooms an axis or a zoomed view is scrolled.</summary>
        Public Event AxisViewChanged As EventHandler(Of ViewEventArgs)

        ''' <summary>
        ''' Series and pie points without their own colour take these in turn by index, not the
        ''' library's default palette colours.
        ''' </summary>
        Private Shared ReadOnly Palette() As Color = {Color.SteelBlue, Color.DarkOrange, Color.ForestGreen, Color.Firebrick, Color.MediumPurple, Color.Goldenrod}

        Private m_Pane As ZedGraph.GraphPane    ' the pane as last drawn on screen (or laid out)
        Private m_PaneValid As Boolean
        Private m_ScalesValid As Boolean
        Private m_HasPie As Boolean
        Private m_Selecting As Boolean
        Private m_SelStart As Point
        Private m_SelEnd As Point

        Public Sub New()
            ChartAreas = New ChartAreaCollection(Me)
            Series = New SeriesCollection(Me)
            Legends = New LegendCollection(Me)
            Titles = New TitleCollection(Me)
            Annotations = New AnnotationCollection(Me)
            Printing = New PrintingManager(Me)
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Public ReadOnly Property ChartAreas As ChartAreaCollection
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Legends As LegendCollection
        Public ReadOnly Property Titles As TitleCollection
        Public ReadOnly Property Annotations As AnnotationCollection
        Public ReadOnly Property Printing As PrintingManager

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(300, 300)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

#Region "Model changes, scales and coordinates"

        ''' <summary>Called by the model's collections and setters: redraw, and work the scales out again when asked.</summary>
        Friend Sub ModelChanged()
            m_ScalesValid = False
            If m_PaneValid Then
                m_PaneValid = False
                Invalidate()
            End If
        End Sub

        Friend Sub RaiseAxisViewChanged()
            RaiseEvent AxisViewChanged(Me, New ViewEventArgs)
        End Sub

        Private Function DrawingRect() As Rectangle
            If Width > 0 AndAlso Height > 0 Then Return ClientRectangle
            Return New Rectangle(0, 0, 300, 300)
        End Function

        ''' <summary>Works out the full (unzoomed) scale of each axis of the first chart area.</summary>
        Friend Sub RecalculateScales()
            If ChartAreas.Count = 0 Then Return
            Dim pane As ZedGraph.GraphPane = BuildPane(DrawingRect(), False)
            pane.AxisChange()
            Dim area As ChartArea = ChartAreas(0)
            area.AxisX.ActualMinimum = pane.XAxis.Scale.Min
            area.AxisX.ActualMaximum = pane.XAxis.Scale.Max
            area.AxisY.ActualMinimum = pane.YAxis.Scale.Min
            area.AxisY.ActualMaximum = pane.YAxis.Scale.Max
            area.AxisY2.ActualMinimum = pane.Y2Axis.Scale.Min
            area.AxisY2.ActualMaximum = pane.Y2Axis.Scale.Max
            m_ScalesValid = True
        End Sub

        Friend Sub EnsureScales()
            If Not m_ScalesValid Then RecalculateScales()
        End Sub

        ''' <summary>The pane as on screen; laid out (drawn off screen) when the model changed since the last paint.</summary>
        Private Function LayoutPane() As ZedGraph.GraphPane
            If m_Pane Is Nothing OrElse Not m_PaneValid Then
                Dim r As Rectangle = DrawingRect()
                Using bmp As New Bitmap(r.Width, r.Height), g As Graphics = Graphics.FromImage(bmp)
                    m_Pane = DrawChart(g, r)
                End Using
                m_PaneValid = True
            End If
            Return m_Pane
        End Function

        Friend Function PixelToValue(ByVal axis As Axis, ByVal position As Double) As Double
            Dim x, x2, y, y2 As Double
            LayoutPane().ReverseTransform(New PointF(CSng(position), CSng(position)), x, x2, y, y2)
            Select Case axis.Kind
                Case 0 : Return x
                Case 1 : Return y
                Case Else : Return y2
            End Select
        End Function

        Friend Function ValueToPixel(ByVal axis As Axis, ByVal axisValue As Double) As Double
            Dim pane As ZedGraph.GraphPane = LayoutPane()
            Select Case axis.Kind
                Case 0 : Return pane.GeneralTransform(axisValue, 0, ZedGraph.CoordType.AxisXYScale).X
                Case 1 : Return pane.GeneralTransform(0, axisValue, ZedGraph.CoordType.AxisXYScale).Y
                Case Else : Return pane.GeneralTransform(0, axisValue, ZedGraph.CoordType.AxisXY2Scale).Y
            End Select
        End Function

        ''' <summary>
        ''' The legend's rectangle in percent of the chart's size (empty when no legend is drawn). MS Chart
        ''' keeps a third of a "W" of the legend's font above and below the items, where ZedGraph's box
        ''' fits them closely; without it a label laid over the legend (the cross-hair read-out) is too
        ''' low for a line of text, which Mono then leaves out.
        ''' </summary>
        Friend Function LegendRectPercent() As RectangleF
            Dim pane As ZedGraph.GraphPane = LayoutPane()
            If Not pane.Legend.IsVisible Then Return RectangleF.Empty
            Dim r As RectangleF = pane.Legend.Rect
            r.Inflate(0, CSng(Math.Ceiling(pane.Legend.FontSpec.Size / 3)))
            Dim w As Single = Math.Max(1, Width)
            Dim h As Single = Math.Max(1, Height)
            Return New RectangleF(r.X * 100 / w, r.Y * 100 / h, r.Width * 100 / w, r.Height * 100 / h)
        End Function

        ''' <summary>What lies at (x, y): a data point (pie slice or curve point) or a legend entry.</summary>
        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestResult
            ' Only DataPoint, LegendItem or Nothing come back, with no Series named, where the
            ' library also reports axes, titles, grid lines and more and gives the series hit; for
            ' a curve the index is ZedGraph's nearest point.
            Dim result As New HitTestResult
            Dim pane As ZedGraph.GraphPane = LayoutPane()
            Dim pt As New PointF(x, y)
            For Each curve As ZedGraph.CurveItem In pane.CurveList
                Dim slice As ZedGraph.PieItem = TryCast(curve, ZedGraph.PieItem)
                If slice IsNot Nothing AndAlso slice.SlicePath IsNot Nothing AndAlso slice.SlicePath.IsVisible(pt) Then
                    result.ChartElementType = ChartElementType.DataPoint
                    result.PointIndex = CInt(slice.Tag)
                    Return result
                End If
            Next
            Dim nearest As Object = Nothing
            Dim index As Integer
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                If Not pane.FindNearestObject(pt, g, nearest, index) Then Return result
            End Using
            If TypeOf nearest Is ZedGraph.Legend Then
                If index >= 0 AndAlso index < pane.CurveList.Count Then
                    Dim curve As ZedGraph.CurveItem = pane.CurveList(index)
                    result.ChartElementType = ChartElementType.LegendItem
                    If TypeOf curve Is ZedGraph.PieItem Then result.PointIndex = CInt(curve.Tag)
                End If
            ElseIf TypeOf nearest Is ZedGraph.CurveItem AndAlso index >= 0 Then
                result.ChartElementType = ChartElementType.DataPoint
                result.PointIndex = index
            End If
            Return result
        End Function

#End Region

#Region "Pictures and printing"

        Public Sub SaveImage(ByVal imageFileName As String, ByVal format As ChartImageFormat)
            ' Through a FileStream, so that the program's "\" paths reach the file under MONO_IOMAP.
            Using bmp As Bitmap = RenderBitmap(), stream As New FileStream(imageFileName, FileMode.Create)
                ' Always JPEG whatever format is passed, where the library writes the format asked
                ' for.
                bmp.Save(stream, ImageFormat.Jpeg)
            End Using
        End Sub

        Public Sub SaveImage(ByVal imageStream As Stream, ByVal format As ImageFormat)
            Using bmp As Bitmap = RenderBitmap()
                bmp.Save(imageStream, format)
            End Using
        End Sub

        Private Function RenderBitmap() As Bitmap
            Dim r As Rectangle = DrawingRect()
            Dim bmp As New Bitmap(r.Width, r.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(BackColor)
                DrawChart(g, r)
            End Using
            Return bmp
        End Function

        ''' <summary>Draws the chart (as on screen, zoom included) into rect of any Graphics.</summary>
        Friend Function DrawChart(ByVal g As Graphics, ByVal rect As Rectangle) As ZedGraph.GraphPane
            Dim pane As ZedGraph.GraphPane = BuildPane(rect, True)
            pane.AxisChange(g)
            pane.Draw(g)
            Return pane
        End Function

#End Region

#Region "Screen and mouse"

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            m_Pane = DrawChart(e.Graphics, ClientRectangle)
            m_PaneValid = True
            If ChartAreas.Count = 0 Then Return
            Dim area As ChartArea = ChartAreas(0)
            Dim r As RectangleF = m_Pane.Chart.Rect
            ' Cursor lines
            If area.CursorX.IsUserEnabled AndAlso Not Double.IsNaN(area.CursorX.Position) Then
                Dim px As Single = m_Pane.GeneralTransform(area.CursorX.Position, 0, ZedGraph.CoordType.AxisXYScale).X
                If px >= r.Left AndAlso px <= r.Right Then DrawCursorLine(e.Graphics, area.CursorX, px, r.Top, px, r.Bottom)
            End If
            If area.CursorY.IsUserEnabled AndAlso Not Double.IsNaN(area.CursorY.Position) Then
                Dim py As Single = m_Pane.GeneralTransform(0, area.CursorY.Position, ZedGraph.CoordType.AxisXYScale).Y
                If py >= r.Top AndAlso py <= r.Bottom Then DrawCursorLine(e.Graphics, area.CursorY, r.Left, py, r.Right, py)
            End If
            ' Selection being dragged
            If m_Selecting Then
                Dim sel As RectangleF = SelectionRect(area, r)
                Using b As New SolidBrush(Color.FromArgb(96, area.CursorX.SelectionColor))
                    e.Graphics.FillRectangle(b, sel)
                End Using
            End If
        End Sub

        Private Shared Sub DrawCursorLine(ByVal g As Graphics, ByVal c As ChartCursor, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
            Using p As New Pen(c.LineColor)
                If c.LineDashStyle = ChartDashStyle.Dash Then p.DashStyle = DashStyle.Dash
                g.DrawLine(p, x1, y1, x2, y2)
            End Using
        End Sub

        Private Function SelectionRect(ByVal area As ChartArea, ByVal r As RectangleF) As RectangleF
            Dim x1 As Single = Math.Max(r.Left, Math.Min(r.Right, Math.Min(m_SelStart.X, m_SelEnd.X)))
            Dim x2 As Single = Math.Max(r.Left, Math.Min(r.Right, Math.Max(m_SelStart.X, m_SelEnd.X)))
            Dim y1 As Single = r.Top
            Dim y2 As Single = r.Bottom
            If area.CursorY.IsUserSelectionEnabled Then
                y1 = Math.Max(r.Top, Math.Min(r.Bottom, Math.Min(m_SelStart.Y, m_SelEnd.Y)))
                y2 = Math.Max(r.Top, Math.Min(r.Bottom, Math.Max(m_SelStart.Y, m_SelEnd.Y)))
            End If
            If Not area.CursorX.IsUserSelectionEnabled Then
                x1 = r.Left
                x2 = r.Right
            End If
            Return RectangleF.FromLTRB(x1, y1, x2, y2)
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If ChartAreas.Count > 0 AndAlso e.Button = MouseButtons.Left Then
                Dim area As ChartArea = ChartAreas(0)
                If LayoutPane().Chart.Rect.Contains(e.X, e.Y) Then
                    ' The position is the raw axis value under the mouse; the cursor's Interval is
                    ' never applied, where the library rounds the position to it.
                    If area.CursorX.IsUserEnabled Then area.CursorX.Position = PixelToValue(area.AxisX, e.X)
                    If area.CursorY.IsUserEnabled Then area.CursorY.Position = PixelToValue(area.AxisY, e.Y)
                    If area.CursorX.IsUserSelectionEnabled OrElse area.CursorY.IsUserSelectionEnabled Then
                        m_Selecting = True
                        m_SelStart = e.Location
                        m_SelEnd = e.Location
                    End If
                    Invalidate()
                End If
            End If
            MyBase.OnMouseDown(e)
            If m_HasPie Then Invalidate()
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If m_Selecting Then
                m_SelEnd = e.Location
                Invalidate()
            End If
            MyBase.OnMouseMove(e)
            If m_HasPie Then Invalidate()
        End Sub

        ''' <summary>Ends a selection: zooms the selected range (when wider than 2 pixels) before the MouseUp handlers run.</summary>
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If m_Selecting Then
                m_SelEnd = e.Location
                m_Selecting = False
                Dim area As ChartArea = ChartAreas(0)
                Dim sel As RectangleF = SelectionRect(area, LayoutPane().Chart.Rect)
                Dim zoomX As Boolean = area.CursorX.IsUserSelectionEnabled AndAlso area.AxisX.ScaleView.Zoomable AndAlso sel.Width > 2
                Dim zoomY As Boolean = area.CursorY.IsUserSelectionEnabled AndAlso area.AxisY.ScaleView.Zoomable AndAlso sel.Height > 2
                Dim x1 As Double = PixelToValue(area.AxisX, sel.Left)
                Dim x2 As Double = PixelToValue(area.AxisX, sel.Right)
                Dim y1 As Double = PixelToValue(area.AxisY, sel.Bottom)
                Dim y2 As Double = PixelToValue(area.AxisY, sel.Top)
                If zoomX Then area.AxisX.ScaleView.Zoom(x1, x2)
                If zoomY Then area.AxisY.ScaleView.Zoom(y1, y2)
                ' Raised once with empty arguments even when both axes zoomed, where the library
                ' raises it for each changed axis, naming that axis.
                If zoomX OrElse zoomY Then RaiseAxisViewChanged()
                Invalidate()
            End If
            MyBase.OnMouseUp(e)
        End Sub

#End Region

#Region "Model to ZedGraph"

        ''' <summary>Font size for ZedGraph (drawn unscaled, so in pixels) from a font or a default in points.</summary>
        Private Shared Sub SetFont(ByVal fs As ZedGraph.FontSpec, ByVal f As Font, ByVal defaultPoints As Single, ByVal bold As Boolean)
            fs.Border.IsVisible = False
            fs.Fill.IsVisible = False
            If f Is Nothing Then
                fs.Size = defaultPoints * 96 / 72
                fs.IsBold = bold
            Else
                fs.Family = f.FontFamily.Name
                fs.Size = f.SizeInPoints * 96 / 72
                fs.IsBold = f.Bold
                fs.IsItalic = f.Italic
            End If
        End Sub

        Private Shared Sub SetGrid(ByVal zg As ZedGraph.MajorGrid, ByVal grid As Grid)
            zg.IsVisible = grid.Enabled
            zg.Color = grid.LineColor
            zg.PenWidth = grid.LineWidth
            If grid.LineDashStyle = ChartDashStyle.Dash Then
                zg.DashOn = 4
                zg.DashOff = 4
            Else
                zg.DashOff = 0
            End If
        End Sub

        ''' <summary>
        ''' The axis' LineWidth, IntervalAutoMode and LabelStyle.IntervalType are never read, so
        ''' they do not change the drawing as they do in the library.
        ''' </summary>
        Private Shared Sub SetupAxis(ByVal za As ZedGraph.Axis, ByVal a As Axis, ByVal useZoom As Boolean)
            za.Title.Text = a.Title
            za.Title.IsVisible = a.Title <> ""
            SetFont(za.Title.FontSpec, a.TitleFont, 9, True)
            SetFont(za.Scale.FontSpec, a.LabelStyle.Font, 8, False)
            If a.LabelStyle.Format <> "" Then za.Scale.Format = a.LabelStyle.Format
            If Not Double.IsNaN(a.Minimum) Then za.Scale.Min = a.Minimum
            If Not Double.IsNaN(a.SetMaximum) Then za.Scale.Max = a.SetMaximum
            If Not Double.IsNaN(a.Interval) AndAlso a.Interval > 0 Then za.Scale.MajorStep = a.Interval
            If useZoom AndAlso a.ScaleView.IsZoomed Then
                za.Scale.Min = a.ScaleView.ViewMinimum
                za.Scale.Max = a.ScaleView.ViewMaximum
            End If
            SetGrid(za.MajorGrid, a.MajorGrid)
            za.MinorGrid.IsVisible = a.MinorGrid.Enabled
            za.MajorTic.IsOpposite = False
            za.MinorTic.IsOpposite = False
        End Sub

        ''' <summary>Bands of the axis' strip lines, behind the grid, with their text.</summary>
        Private Shared Sub AddStripLines(ByVal pane As ZedGraph.GraphPane, ByVal a As Axis, ByVal coord As ZedGraph.CoordType)
            For Each sl As StripLine In a.StripLines
                If sl.StripWidth <= 0 Then Continue For
                Dim top As Double = sl.IntervalOffset + sl.StripWidth
                Dim box As New ZedGraph.BoxObj(0, top, 1, sl.StripWidth, Color.Empty, sl.BackColor)
                box.Location.CoordinateFrame = coord
                box.Border.IsVisible = False
                box.IsClippedToChartRect = True
                box.ZOrder = ZedGraph.ZOrder.F_BehindGrid
                pane.GraphObjList.Add(box)
                If sl.Text <> "" Then
                    Dim x As Double = 0.01
                    Dim ah As ZedGraph.AlignH = ZedGraph.AlignH.Left
                    If sl.TextAlignment = StringAlignment.Center Then x = 0.5 : ah = ZedGraph.AlignH.Center
                    If sl.TextAlignment = StringAlignment.Far Then x = 0.99 : ah = ZedGraph.AlignH.Right
                    Dim y As Double = top
                    Dim av As ZedGraph.AlignV = ZedGraph.AlignV.Top
                    If sl.TextLineAlignment = StringAlignment.Center Then y = sl.IntervalOffset + sl.StripWidth / 2 : av = ZedGraph.AlignV.Center
                    If sl.TextLineAlignment = StringAlignment.Far Then y = sl.IntervalOffset : av = ZedGraph.AlignV.Bottom
                    Dim t As New ZedGraph.TextObj(sl.Text, x, y, coord, ah, av)
                    SetFont(t.FontSpec, sl.Font, 8, False)
                    t.FontSpec.FontColor = sl.ForeColor
                    t.IsClippedToChartRect = True
                    t.ZOrder = ZedGraph.ZOrder.E_BehindCurves
                    pane.GraphObjList.Add(t)
                End If
            Next
        End Sub

        ''' <summary>Custom labels replace the axis' own labels: row 0 beside the axis, row 1 inside the chart edge.</summary>
        Private Shared Sub AddCustomLabels(ByVal pane As ZedGraph.GraphPane, ByVal za As ZedGraph.Axis, ByVal a As Axis, ByVal coord As ZedGraph.CoordType, ByVal leftSide As Boolean)
            If a.CustomLabels.Count = 0 Then Return
            za.Scale.FontSpec.FontColor = Color.Transparent
            ' Labels outside the axis' shown range (fixed or zoomed) are left out.
            Dim lo As Double = If(za.Scale.MinAuto, Double.MinValue, za.Scale.Min)
            Dim hi As Double = If(za.Scale.MaxAuto, Double.MaxValue, za.Scale.Max)
            For Each cl As CustomLabel In a.CustomLabels
                If ((cl.FromPosition + cl.ToPosition) / 2 < lo OrElse (cl.FromPosition + cl.ToPosition) / 2 > hi) Then Continue For
                Dim x As Double
                Dim ah As ZedGraph.AlignH
                If cl.RowIndex = 0 Then
                    x = If(leftSide, -0.012, 1.012)
                    ah = If(leftSide, ZedGraph.AlignH.Right, ZedGraph.AlignH.Left)
                Else
                    x = If(leftSide, 0.01, 0.99)
                    ah = If(leftSide, ZedGraph.AlignH.Left, ZedGraph.AlignH.Right)
                End If
                Dim t As New ZedGraph.TextObj(cl.Text, x, (cl.FromPosition + cl.ToPosition) / 2, coord, ah, ZedGraph.AlignV.Center)
                SetFont(t.FontSpec, a.LabelStyle.Font, 8, False)
                t.FontSpec.IsItalic = cl.RowIndex > 0
                t.IsClippedToChartRect = False
                pane.GraphObjList.Add(t)
            Next
        End Sub

        Private Shared Function SeriesColor(ByVal s As ChartSeries, ByVal index As Integer) As Color
            If Not s.Color.IsEmpty Then Return s.Color
            Return Palette(index Mod Palette.Length)
        End Function

        ''' <summary>Decimal places of a label format such as "0.0".</summary>
        Private Shared Function Decimals(ByVal format As String) As Integer
            Dim dot As Integer = format.IndexOf("."c)
            If dot < 0 Then Return 0
            Return format.Length - dot - 1
        End Function

        Private Sub AddPie(ByVal pane As ZedGraph.GraphPane, ByVal s As ChartSeries)
            m_HasPie = True
            Dim startAngle As Single = 0
            ' Of the series' custom properties only PieStartAngle is read; others, such as
            ' DrawingStyle, change nothing here.
            Single.TryParse(s("PieStartAngle"), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, startAngle)
            For p As Integer = 0 To s.Points.Count - 1
                Dim dp As DataPoint = s.Points(p)
                Dim c As Color = If(dp.Color.IsEmpty, Palette(p Mod Palette.Length), dp.Color)
                ' CustomProperties is only searched for the text Exploded=true; the library parses
                ' each pair, and no other pair has any effect here.
                Dim displacement As Double = If(dp.CustomProperties.IndexOf("Exploded=true", StringComparison.OrdinalIgnoreCase) >= 0, 0.15, 0)
                Dim slice As New RotatedPieSlice(dp.YValues(0), c, displacement, If(dp.AxisLabel <> "", dp.AxisLabel, dp.Label), startAngle)
                pane.CurveList.Add(slice)
                If dp.BackHatchStyle = ChartHatchStyle.Percent25 Then
                    slice.Fill = New ZedGraph.Fill(New HatchBrush(HatchStyle.Percent25, dp.BackSecondaryColor, c))
                End If
                slice.Border.Width = dp.BorderWidth
                slice.LabelType = If(dp.IsValueShownAsLabel, ZedGraph.PieLabelType.Value, ZedGraph.PieLabelType.None)
                slice.ValueDecimalDigits = Decimals(dp.LabelFormat)
                slice.Label.IsVisible = s.IsVisibleInLegend
                slice.Tag = p
            Next
        End Sub

        ''' <summary>
        ''' The ZedGraph pane for the model: first chart area, its axes (zoomed views when useZoom), the
        ''' enabled series, strip lines, custom labels, first visible title and the legend.
        ''' </summary>
        Private Function BuildPane(ByVal rect As Rectangle, ByVal useZoom As Boolean) As ZedGraph.GraphPane
            Dim pane As New ZedGraph.GraphPane(New RectangleF(rect.X, rect.Y, Math.Max(rect.Width, 1), Math.Max(rect.Height, 1)), "", "", "")
            pane.IsFontsScaled = False
            pane.IsPenWidthScaled = False
            pane.Border.IsVisible = False
            pane.Fill = New ZedGraph.Fill(BackColor)
            m_HasPie = False

            pane.Title.IsVisible = False
            ' Only the first visible title with text is drawn, where the library draws every
            ' title.
            For Each t As Title In Titles
                If t.Visible AndAlso t.Text <> "" Then
                    pane.Title.Text = t.Text
                    pane.Title.IsVisible = True
                    SetFont(pane.Title.FontSpec, t.Font, 10, True)
                    Exit For
                End If
            Next

            pane.Legend.IsVisible = Legends.Count > 0
            If Legends.Count > 0 Then
                ' Only the first legend is drawn, listing each series whose Legend names any
                ' legend in the collection; TextWrapThreshold is ignored, and Table is drawn as a
                ' vertical stack.
                Dim lg As Legend = Legends(0)
                pane.Legend.IsHStack = lg.LegendStyle = LegendStyle.Row
                Dim bottom As Boolean = lg.Docking = Docking.Bottom
                If lg.IsDockedInsideChartArea Then
                    pane.Legend.Position = ZedGraph.LegendPos.Float
                    pane.Legend.Location = New ZedGraph.Location(0.5, If(bottom, 0.98, 0.02), ZedGraph.CoordType.ChartFraction, ZedGraph.AlignH.Center, If(bottom, ZedGraph.AlignV.Bottom, ZedGraph.AlignV.Top))
                Else
                    pane.Legend.Position = If(bottom, ZedGraph.LegendPos.Bottom, ZedGraph.LegendPos.Top)
                End If
                SetFont(pane.Legend.FontSpec, Nothing, 8, False)
                pane.Legend.FontSpec.Fill.IsVisible = False
            End If

            If ChartAreas.Count = 0 Then
                pane.XAxis.IsVisible = False
                pane.YAxis.IsVisible = False
                Return pane
            End If
            ' Only the first chart area is drawn, with every series in it whatever its ChartArea
            ' names, where the library lays out each area and places each series in the area it
            ' names.
            Dim area As ChartArea = ChartAreas(0)

            Dim back As Color = If(area.BackColor.IsEmpty, Color.White, area.BackColor)
            If area.BackGradientStyle = GradientStyle.TopBottom AndAlso Not area.BackSecondaryColor.IsEmpty Then
                pane.Chart.Fill = New ZedGraph.Fill(back, area.BackSecondaryColor, 90.0F)
            Else
                pane.Chart.Fill = New ZedGraph.Fill(back)
            End If
            pane.Chart.Border.IsVisible = area.BorderDashStyle <> ChartDashStyle.NotSet
            pane.Chart.Border.Width = area.BorderWidth

            ' Series. Stacked series add up (per chart type and Y axis) in series order; the running
            ' sums are drawn from zero, so the first stacked series is drawn in front of the later ones.
            ' Other series are drawn in front of the ones before them (ZedGraph: CurveList(0) is in front).
            Dim shown As New List(Of ChartSeries)
            For Each s As ChartSeries In Series
                If s.Enabled Then shown.Add(s)
            Next
            Dim isDate As Boolean = False
            Dim y2Used As Boolean = False
            Dim stackedColumns As Boolean = False
            Dim xMin As Double = Double.MaxValue
            Dim xMax As Double = Double.MinValue
            Dim barStep As Double = Double.MaxValue
            Dim sums As New Dictionary(Of String, Double())
            Dim curves As New List(Of KeyValuePair(Of Double, ZedGraph.CurveItem))
            Dim reversed As Boolean = Legends.Count > 0 AndAlso Legends(0).LegendItemOrder = LegendItemOrder.ReversedSeriesOrder

            For i As Integer = 0 To shown.Count - 1
                Dim s As ChartSeries = shown(i)
                If s.ChartType = SeriesChartType.Pie Then
                    AddPie(pane, s)
                    Continue For
                End If
                If s.XValueType = ChartValueType.DateTime Then isDate = True
                Dim n As Integer = s.Points.Count
                Dim xs(n - 1) As Double
                Dim ys(n - 1) As Double
                For k As Integer = 0 To n - 1
                    xs(k) = s.Points(k).XValue
                    ys(k) = s.Points(k).YValues(0)
                    If xs(k) < xMin Then xMin = xs(k)
                    If xs(k) > xMax Then xMax = xs(k)
                Next
                Dim z As Double = i
                If s.ChartType = SeriesChartType.StackedArea OrElse s.ChartType = SeriesChartType.StackedColumn Then
                    Dim key As String = s.ChartType.ToString & s.YAxisType.ToString
                    Dim acc() As Double = Nothing
                    If sums.TryGetValue(key, acc) Then
                        For k As Integer = 0 To Math.Min(n, acc.Length) - 1
                            ys(k) += acc(k)
                        Next
                    End If
                    sums(key) = CType(ys.Clone(), Double())
                    z = -i / 1000.0
                    If s.ChartType = SeriesChartType.StackedColumn Then stackedColumns = True
                End If

                Dim c As Color = SeriesColor(s, i)
                Dim label As String = If(s.LegendText <> "", s.LegendText, s.Name)
                Dim curve As ZedGraph.CurveItem
                If s.ChartType = SeriesChartType.Column OrElse s.ChartType = SeriesChartType.StackedColumn Then
                    For k As Integer = 1 To n - 1
                        If xs(k) - xs(k - 1) > 0 Then barStep = Math.Min(barStep, xs(k) - xs(k - 1))
                    Next
                    Dim bar As New ZedGraph.BarItem(label, xs, ys, c)
                    bar.Bar.Fill = New ZedGraph.Fill(c)
                    bar.Bar.Border.Color = If(s.BorderColor.IsEmpty, c, s.BorderColor)
                    curve = bar
                Else
                    Dim line As New ZedGraph.LineItem(label, xs, ys, c, ZedGraph.SymbolType.None, s.BorderWidth)
                    If s.ChartType = SeriesChartType.Area OrElse s.ChartType = SeriesChartType.StackedArea Then
                        line.Line.Fill = New ZedGraph.Fill(c)
                        If Not s.BorderColor.IsEmpty Then line.Line.Color = s.BorderColor
                    End If
                    If s.BorderDashStyle = ChartDashStyle.Dash Then line.Line.Style = DashStyle.Dash
                    curve = line
                End If
                curve.IsY2Axis = s.YAxisType = AxisType.Secondary
                If curve.IsY2Axis Then y2Used = True
                curve.Label.IsVisible = s.IsVisibleInLegend AndAlso Legends.FindByName(s.Legend) IsNot Nothing
                curves.Add(New KeyValuePair(Of Double, ZedGraph.CurveItem)(z, curve))
            Next
            ' Front first; the legend lists CurveList order, i.e. about reversed series order.
            For Each kv As KeyValuePair(Of Double, ZedGraph.CurveItem) In curves.OrderByDescending(Function(p) p.Key)
                pane.CurveList.Add(kv.Value)
            Next
            pane.Legend.IsReverse = Not reversed AndAlso Not m_HasPie
            pane.BarSettings.Type = If(stackedColumns, ZedGraph.BarType.SortedOverlay, ZedGraph.BarType.Cluster)
            ' Bar width: the smallest step between X values (ZedGraph's automatic width comes too late for its X range).
            If barStep < Double.MaxValue Then pane.BarSettings.ClusterScaleWidth = barStep

            pane.XAxis.Type = If(isDate, ZedGraph.AxisType.Date, ZedGraph.AxisType.Linear)
            If Not area.AxisX.IsMarginVisible AndAlso xMin < xMax Then
                pane.XAxis.Scale.Min = xMin
                pane.XAxis.Scale.Max = xMax
            End If
            SetupAxis(pane.XAxis, area.AxisX, useZoom)
            SetupAxis(pane.YAxis, area.AxisY, useZoom)
            SetupAxis(pane.Y2Axis, area.AxisY2, useZoom)
            pane.Y2Axis.IsVisible = y2Used

            ' Strip lines on AxisX are never drawn, where the library draws strip lines on every
            ' axis; TextOrientation is ignored.
            AddStripLines(pane, area.AxisY, ZedGraph.CoordType.XChartFractionYScale)
            AddStripLines(pane, area.AxisY2, ZedGraph.CoordType.XChartFractionY2Scale)
            ' Custom labels on AxisX are never drawn, and LabelMark and GridTicks change nothing,
            ' unlike in the library.
            AddCustomLabels(pane, pane.YAxis, area.AxisY, ZedGraph.CoordType.XChartFractionYScale, True)
            AddCustomLabels(pane, pane.Y2Axis, area.AxisY2, ZedGraph.CoordType.XChartFractionY2Scale, False)
            Return pane
        End Function

#End Region

    End Class

    ''' <summary>Prints the chart: Print sends a page with the chart fitted into its margins, PrintPaint draws it into a rectangle.</summary>
    ''' <summary>A ZedGraph pie slice turned clockwise by its series' "PieStartAngle" (degrees).</summary>
    Friend Class RotatedPieSlice
        Inherits ZedGraph.PieItem

        Private ReadOnly m_StartAngle As Single

        Public Sub New(ByVal value As Double, ByVal color As Color, ByVal displacement As Double, ByVal label As String, ByVal startAngle As Single)
            MyBase.New(value, color, displacement, label)
            m_StartAngle = startAngle
        End Sub

        ''' <summary>
        ''' ZedGraph lays the slices out from 0 degrees on each draw, so the drawing is turned about the
        ''' pie's centre instead, and the slice's outline (used by HitTest) with it.
        ''' </summary>
        Public Overrides Sub Draw(ByVal g As Graphics, ByVal pane As ZedGraph.GraphPane, ByVal pos As Integer, ByVal scaleFactor As Single)
            Dim r As RectangleF = CalcPieRect(g, pane, scaleFactor, pane.Chart.Rect)
            Dim turn As New Matrix()
            turn.RotateAt(m_StartAngle, New PointF(r.X + r.Width / 2, r.Y + r.Height / 2))
            Dim saved As Matrix = g.Transform
            g.MultiplyTransform(turn)
            MyBase.Draw(g, pane, pos, scaleFactor)
            g.Transform = saved
            If SlicePath IsNot Nothing Then SlicePath.Transform(turn)
        End Sub
    End Class

    Public Class PrintingManager
        Private ReadOnly m_Chart As Chart

        Friend Sub New(ByVal chart As Chart)
            m_Chart = chart
        End Sub

        Public Sub Print(ByVal showPrintDialog As Boolean)
            Using doc As New PrintDocument
                AddHandler doc.PrintPage, AddressOf PrintPage
                If showPrintDialog Then
                    Using dlg As New PrintDialog
                        dlg.Document = doc
                        If dlg.ShowDialog() <> DialogResult.OK Then Return
                    End Using
                End If
                MiviVo.PrintPreviewDialog.PrintPages(doc)
            End Using
        End Sub

        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            ' Keeps the chart's shape: as wide as the margins allow, or as high.
            Dim m As Rectangle = e.MarginBounds
            Dim w As Integer = m.Width
            Dim h As Integer = CInt(m.Width * Math.Max(1, m_Chart.Height) / Math.Max(1, m_Chart.Width))
            If h > m.Height Then
                h = m.Height
                w = CInt(m.Height * Math.Max(1, m_Chart.Width) / Math.Max(1, m_Chart.Height))
            End If
            PrintPaint(e.Graphics, New Rectangle(m.X, m.Y, w, h))
            e.HasMorePages = False
        End Sub

        Public Sub PrintPaint(ByVal graphics As Graphics, ByVal position As Rectangle)
            m_Chart.DrawChart(graphics, position)
        End Sub
    End Class

End Namespace
