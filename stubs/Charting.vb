' Stand-in for Microsoft Chart Controls (System.Windows.Forms.DataVisualization.Charting): the chart
' model that the survey views, chart managers and reports use (chart areas, axes and their zoom views,
' series and data points, legends, titles, strip lines, custom labels, cursors, annotations) with the
' enums they name. The Chart control itself (ChartingChart.vb) hands the drawing to ZedGraph.
' No type named Cursor, Label or CompareMethod is declared here: files that import this namespace use
' those names for the Windows Forms and Visual Basic types.
Imports System.Collections.ObjectModel

Namespace System.Windows.Forms.DataVisualization.Charting

#Region "Enums"

    Public Enum GradientStyle
        None
        TopBottom
    End Enum

    Public Enum ChartDashStyle
        NotSet
        Dash
        Solid
    End Enum

    Public Enum ChartHatchStyle
        None
        Percent25
    End Enum

    Public Enum LegendItemOrder
        Auto
        ReversedSeriesOrder
    End Enum

    Public Enum LegendStyle
        Table
        Row
    End Enum

    ''' <summary>
    ''' Only Top and Bottom exist, and Top is the default for Legend.Docking, where the library
    ''' docks a legend on the right by default.
    ''' </summary>
    Public Enum Docking
        Top
        Bottom
    End Enum

    Public Enum ChartValueType
        Auto
        DateTime
    End Enum

    Public Enum AxisType
        Primary
        Secondary
    End Enum

    ''' <summary>
    ''' Only the chart types the program draws are declared, numbered from Line = 0, so their
    ''' integer values differ from the library's, which has many more types.
    ''' </summary>
    Public Enum SeriesChartType
        Line
        Area
        Column
        StackedArea
        StackedColumn
        Pie
    End Enum

    Public Enum ChartImageFormat
        Jpeg
    End Enum

    Public Enum IntervalAutoMode
        FixedCount
    End Enum

    Public Enum DateTimeIntervalType
        Auto
        Minutes
    End Enum

    Public Enum ScrollBarButtonStyles
        SmallScroll
    End Enum

    Public Enum GridTickTypes
        None
        All
    End Enum

    Public Enum LabelMarkStyle
        None
        LineSideMark
    End Enum

    ''' <summary>The callers set the angle 180, which draws the text level.</summary>
    Public Enum TextOrientation
        Auto
    End Enum

    Public Enum ChartElementType
        [Nothing]
        DataPoint
        LegendItem
    End Enum

    Public Enum ScrollType
        SmallDecrement
        SmallIncrement
        LargeDecrement
        LargeIncrement
        First
        Last
    End Enum

#End Region

#Region "Collections"

    ''' <summary>A list that tells its owner (through Notify) whenever items come or go.</summary>
    Public Class ChartElementCollection(Of T)
        Inherits Collection(Of T)

        Friend Notify As Action

        Friend Sub New(ByVal notify As Action)
            Me.Notify = notify
        End Sub

        Protected Overridable Sub Attach(ByVal item As T)
        End Sub

        Private Sub Changed()
            If Notify IsNot Nothing Then Notify()
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            Attach(item)
            Changed()
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As T)
            MyBase.SetItem(index, item)
            Attach(item)
            Changed()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Changed()
        End Sub
    End Class

    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
    End Class

    ''' <summary>A list whose items are also found by name (Nothing when no item has the name).</summary>
    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits ChartElementCollection(Of T)

        Friend Sub New(ByVal notify As Action)
            MyBase.New(notify)
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                ' A name that no item has gives Nothing here, where the library's name indexer
                ' throws an ArgumentException.
                Return FindByName(name)
            End Get
        End Property

        Public Function FindByName(ByVal name As String) As T
            ' InsertItem accepts duplicate names, so the first match wins; the library refuses an
            ' element whose name is already in the collection.
            For Each element As T In Me
                If element.Name = name Then Return element
            Next
            Return Nothing
        End Function
    End Class

    Public Class ChartAreaCollection
        Inherits ChartNamedElementCollection(Of ChartArea)

        Private ReadOnly m_Chart As Chart

        Friend Sub New(ByVal chart As Chart)
            MyBase.New(AddressOf chart.ModelChanged)
            m_Chart = chart
        End Sub

        Protected Overrides Sub Attach(ByVal item As ChartArea)
            item.Chart = m_Chart
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits ChartNamedElementCollection(Of Series)

        Private ReadOnly m_Chart As Chart

        Friend Sub New(ByVal chart As Chart)
            MyBase.New(AddressOf chart.ModelChanged)
            m_Chart = chart
        End Sub

        Protected Overrides Sub Attach(ByVal item As Series)
            item.Chart = m_Chart
        End Sub

        Public Overloads Function Add(ByVal name As String) As Series
            Dim s As New Series(name)
            Add(s)
            Return s
        End Function
    End Class

    Public Class LegendCollection
        Inherits ChartNamedElementCollection(Of Legend)

        Private ReadOnly m_Chart As Chart

        Friend Sub New(ByVal chart As Chart)
            MyBase.New(AddressOf chart.ModelChanged)
            m_Chart = chart
        End Sub

        Protected Overrides Sub Attach(ByVal item As Legend)
            item.Chart = m_Chart
        End Sub

        Public Overloads Function Add(ByVal name As String) As Legend
            Dim l As New Legend
            l.Name = name
            Add(l)
            Return l
        End Function
    End Class

    Public Class TitleCollection
        Inherits ChartNamedElementCollection(Of Title)

        Friend Sub New(ByVal chart As Chart)
            MyBase.New(AddressOf chart.ModelChanged)
        End Sub

        Public Overloads Function Add(ByVal name As String) As Title
            Dim t As New Title
            t.Name = name
            Add(t)
            Return t
        End Function
    End Class

    Public Class AnnotationCollection
        Inherits ChartElementCollection(Of Annotation)

        Friend Sub New(ByVal chart As Chart)
            MyBase.New(AddressOf chart.ModelChanged)
        End Sub
    End Class

    Public Class StripLinesCollection
        Inherits ChartElementCollection(Of StripLine)

        Friend Sub New(ByVal axis As Axis)
            MyBase.New(AddressOf axis.Changed)
        End Sub
    End Class

    Public Class CustomLabelsCollection
        Inherits ChartElementCollection(Of CustomLabel)

        Friend Sub New(ByVal axis As Axis)
            MyBase.New(AddressOf axis.Changed)
        End Sub

        Public Overloads Function Add(ByVal fromPosition As Double, ByVal toPosition As Double, ByVal text As String) As CustomLabel
            Return Add(fromPosition, toPosition, text, 0, LabelMarkStyle.None)
        End Function

        Public Overloads Function Add(ByVal fromPosition As Double, ByVal toPosition As Double, ByVal text As String, ByVal rowIndex As Integer, ByVal markStyle As LabelMarkStyle) As CustomLabel
            Dim c As New CustomLabel
            c.FromPosition = fromPosition
            c.ToPosition = toPosition
            c.Text = text
            c.RowIndex = rowIndex
            c.LabelMark = markStyle
            Add(c)
            Return c
        End Function
    End Class

    Public Class DataPointCollection
        Inherits ChartElementCollection(Of DataPoint)

        Private ReadOnly m_Series As Series

        Friend Sub New(ByVal series As Series)
            MyBase.New(AddressOf series.Changed)
            m_Series = series
        End Sub

        ''' <summary>
        ''' A Date X is stored as its OLE Automation date; a text X (pie slices) becomes the point's
        ''' AxisLabel and its X value is the point's position (1-based). Returns the new point's index.
        ''' </summary>
        Public Function AddXY(ByVal xValue As Object, ByVal ParamArray yValue() As Object) As Integer
            Dim p As New DataPoint
            If TypeOf xValue Is Date Then
                p.XValue = CDate(xValue).ToOADate
            ElseIf TypeOf xValue Is String Then
                p.AxisLabel = CStr(xValue)
                p.XValue = Count + 1
            Else
                p.XValue = CDbl(xValue)
            End If
            Dim ys(yValue.Length - 1) As Double
            For i As Integer = 0 To yValue.Length - 1
                ys(i) = CDbl(yValue(i))
            Next
            p.YValues = ys
            Add(p)
            Return Count - 1
        End Function
    End Class

#End Region

#Region "Chart elements"

    Public Class ChartArea
        Inherits ChartNamedElement

        Friend Chart As Chart

        Public Sub New()
            AxisX = New Axis(Me, 0)
            AxisY = New Axis(Me, 1)
            AxisY2 = New Axis(Me, 2)
        End Sub

        Public Property BackColor As Color = Color.White
        Public Property BackSecondaryColor As Color = Color.Empty
        Public Property BackGradientStyle As GradientStyle
        Public Property BorderDashStyle As ChartDashStyle
        Public Property BorderWidth As Integer = 1
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        Public ReadOnly Property AxisY2 As Axis
        Public ReadOnly Property CursorX As New ChartCursor
        Public ReadOnly Property CursorY As New ChartCursor
        Public ReadOnly Property Area3DStyle As New ChartArea3DStyle

        ''' <summary>Works out the axes' scales from the current data (what ViewMinimum/ViewMaximum report when not zoomed).</summary>
        Public Sub RecalculateAxesScale()
            ' Whichever area calls this, Chart.RecalculateScales sets the worked-out scales of the
            ' chart's first area only, where the library recalculates the area it is called on.
            If Chart IsNot Nothing Then Chart.RecalculateScales()
        End Sub
    End Class

    ''' <summary>3D settings are kept; the ZedGraph drawing stays flat.</summary>
    Public Class ChartArea3DStyle
        Public Property Enable3D As Boolean
        Public Property PointDepth As Integer = 100
        Public Property PointGapDepth As Integer = 100
    End Class

    ''' <summary>
    ''' The chart area's CursorX/CursorY (named Cursor in the real library; renamed so that the files
    ''' importing this namespace keep System.Windows.Forms.Cursor).
    ''' </summary>
    Public Class ChartCursor
        Public Property Position As Double = Double.NaN
        Public Property IsUserEnabled As Boolean
        Public Property IsUserSelectionEnabled As Boolean
        Public Property LineColor As Color = Color.Red
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property SelectionColor As Color = Color.LightGray
        Public Property Interval As Double = 1
    End Class

    Public Class Axis
        Friend ReadOnly Area As ChartArea
        ''' <summary>0 = X, 1 = Y, 2 = Y2.</summary>
        Friend ReadOnly Kind As Integer
        ''' <summary>Scale worked out from the data by the last RecalculateAxesScale (NaN before).</summary>
        Friend ActualMinimum As Double = Double.NaN
        Friend ActualMaximum As Double = Double.NaN

        Friend Sub New(ByVal area As ChartArea, ByVal kind As Integer)
            Me.Area = area
            Me.Kind = kind
            ScaleView = New AxisScaleView(Me)
            MajorGrid = New Grid(Me, True)
            MinorGrid = New Grid(Me, False)
            StripLines = New StripLinesCollection(Me)
            CustomLabels = New CustomLabelsCollection(Me)
        End Sub

        Friend Sub Changed()
            If Area IsNot Nothing AndAlso Area.Chart IsNot Nothing Then Area.Chart.ModelChanged()
        End Sub

        Public ReadOnly Property ScaleView As AxisScaleView
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As Grid
        Public ReadOnly Property MinorGrid As Grid
        Public ReadOnly Property StripLines As StripLinesCollection
        Public ReadOnly Property CustomLabels As CustomLabelsCollection
        Public ReadOnly Property ScrollBar As New AxisScrollBar
        Public Property Title As String = ""
        Public Property TitleFont As Font
        ''' <summary>
        ''' NaN = scaled automatically; the getter then reports the maximum worked out by the last
        ''' RecalculateAxesScale (NaN before one).
        ''' </summary>
        Public Property Maximum As Double
            Get
                If Double.IsNaN(SetMaximum) Then Return ActualMaximum
                Return SetMaximum
            End Get
            Set(ByVal value As Double)
                SetMaximum = value
            End Set
        End Property
        ''' <summary>The maximum as set (NaN = scaled automatically).</summary>
        Friend SetMaximum As Double = Double.NaN
        ''' <summary>
        ''' Unlike Maximum, this getter gives NaN while the minimum is automatic, even after
        ''' RecalculateAxesScale, where the library then reports the worked-out minimum; ViewMinimum
        ''' gives that value here.
        ''' </summary>
        Public Property Minimum As Double = Double.NaN
        Public Property Interval As Double = Double.NaN
        Public Property IntervalAutoMode As IntervalAutoMode
        Public Property IsMarginVisible As Boolean = True
        Public Property LineWidth As Integer = 1

        ''' <summary>Axis value at a pixel position of the chart control (as last drawn).</summary>
        Public Function PixelPositionToValue(ByVal position As Double) As Double
            Return Area.Chart.PixelToValue(Me, position)
        End Function

        ''' <summary>Pixel position in the chart control of an axis value (as last drawn).</summary>
        Public Function ValueToPixelPosition(ByVal axisValue As Double) As Double
            Return Area.Chart.ValueToPixel(Me, axisValue)
        End Function
    End Class

    ''' <summary>The axis' visible range: a stack of zoomed views over the full scale.</summary>
    Public Class AxisScaleView
        Private ReadOnly m_Axis As Axis
        Private ReadOnly m_Views As New List(Of Double())

        Friend Sub New(ByVal axis As Axis)
            m_Axis = axis
        End Sub

        Public Property Zoomable As Boolean = True
        Public Property SmallScrollMinSize As Double = 1
        ''' <summary>
        ''' Zoom and Scroll never read SmallScrollMinSize or its type: a small scroll moves a tenth
        ''' of the view, where the library uses them as the minimum size of small scrolls.
        ''' </summary>
        Public Property SmallScrollMinSizeType As DateTimeIntervalType

        Public ReadOnly Property IsZoomed As Boolean
            Get
                Return m_Views.Count > 0
            End Get
        End Property

        Public ReadOnly Property ViewMinimum As Double
            Get
                If IsZoomed Then Return m_Views(m_Views.Count - 1)(0)
                EnsureScale()
                Return m_Axis.ActualMinimum
            End Get
        End Property

        Public ReadOnly Property ViewMaximum As Double
            Get
                If IsZoomed Then Return m_Views(m_Views.Count - 1)(1)
                EnsureScale()
                Return m_Axis.ActualMaximum
            End Get
        End Property

        Private Sub EnsureScale()
            If m_Axis.Area.Chart IsNot Nothing Then m_Axis.Area.Chart.EnsureScales()
        End Sub

        ''' <summary>Shows viewStart..viewEnd, remembering the previous view for ZoomReset.</summary>
        Public Sub Zoom(ByVal viewStart As Double, ByVal viewEnd As Double)
            m_Views.Add(New Double() {Math.Min(viewStart, viewEnd), Math.Max(viewStart, viewEnd)})
            m_Axis.Changed()
        End Sub

        ''' <summary>Undoes the last zoom.</summary>
        Public Sub ZoomReset()
            ZoomReset(1)
        End Sub

        ''' <summary>Undoes the last numberOfViews zooms; 0 undoes them all.</summary>
        Public Sub ZoomReset(ByVal numberOfViews As Integer)
            If numberOfViews <= 0 OrElse numberOfViews > m_Views.Count Then numberOfViews = m_Views.Count
            m_Views.RemoveRange(m_Views.Count - numberOfViews, numberOfViews)
            m_Axis.Changed()
        End Sub

        ''' <summary>Moves a zoomed view along the full scale (a tenth of the view, a whole view, or to an end).</summary>
        Public Sub Scroll(ByVal scrollType As ScrollType)
            If Not IsZoomed Then Return
            Dim v() As Double = m_Views(m_Views.Count - 1)
            Dim size As Double = v(1) - v(0)
            EnsureScale()
            Dim lo As Double = m_Axis.ActualMinimum
            Dim hi As Double = m_Axis.ActualMaximum
            Dim start As Double = v(0)
            Select Case scrollType
                Case ScrollType.SmallIncrement : start += size / 10
                Case ScrollType.SmallDecrement : start -= size / 10
                Case ScrollType.LargeIncrement : start += size
                Case ScrollType.LargeDecrement : start -= size
                Case ScrollType.First : start = lo
                Case ScrollType.Last : start = hi - size
            End Select
            If start + size > hi Then start = hi - size
            If start < lo Then start = lo
            m_Views(m_Views.Count - 1) = New Double() {start, start + size}
            m_Axis.Changed()
            If m_Axis.Area.Chart IsNot Nothing Then m_Axis.Area.Chart.RaiseAxisViewChanged()
        End Sub
    End Class

    Public Class LabelStyle
        ''' <summary>.NET format string for the labels ("" = automatic).</summary>
        Public Property Format As String = ""
        Public Property Font As Font
        Public Property IntervalType As DateTimeIntervalType
    End Class

    Public Class Grid
        Private ReadOnly m_Axis As Axis
        Private m_Enabled As Boolean

        Friend Sub New(ByVal axis As Axis, ByVal enabled As Boolean)
            m_Axis = axis
            m_Enabled = enabled
        End Sub

        Public Property Enabled As Boolean
            Get
                Return m_Enabled
            End Get
            Set(ByVal value As Boolean)
                m_Enabled = value
                m_Axis.Changed()
            End Set
        End Property

        Public Property LineColor As Color = Color.Black
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property LineWidth As Integer = 1
    End Class

    ''' <summary>Scroll bar settings are kept; a zoomed view is moved with ScaleView.Scroll.</summary>
    Public Class AxisScrollBar
        Public Property Enabled As Boolean = True
        Public Property IsPositionedInside As Boolean = True
        Public Property Size As Double = 14
        Public Property ButtonStyle As ScrollBarButtonStyles
        Public Property BackColor As Color
        Public Property ButtonColor As Color
    End Class

    ''' <summary>A band across the chart from IntervalOffset to IntervalOffset + StripWidth on its axis.</summary>
    Public Class StripLine
        Public Property IntervalOffset As Double
        Public Property StripWidth As Double
        Public Property BackColor As Color
        Public Property ForeColor As Color = Color.Black
        Public Property Font As Font
        Public Property Text As String = ""
        Public Property TextAlignment As StringAlignment = StringAlignment.Far
        Public Property TextLineAlignment As StringAlignment = StringAlignment.Near
        Public Property TextOrientation As TextOrientation
    End Class

    ''' <summary>Text shown on the axis for the range FromPosition..ToPosition (row 0 next to the axis, row 1 beyond).</summary>
    Public Class CustomLabel
        Public Property FromPosition As Double
        Public Property ToPosition As Double
        Public Property Text As String = ""
        Public Property RowIndex As Integer
        Public Property LabelMark As LabelMarkStyle
        Public Property GridTicks As GridTickTypes
    End Class

    Public Class Series
        Inherits ChartNamedElement

        Friend Chart As Chart
        Private ReadOnly m_CustomProperties As New Dictionary(Of String, String)

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub

        Public Sub New(ByVal name As String)
            Me.New()
            Me.Name = name
        End Sub

        Friend Sub Changed()
            If Chart IsNot Nothing Then Chart.ModelChanged()
        End Sub

        Public ReadOnly Property Points As DataPointCollection
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property LegendText As String = ""
        Public Property IsVisibleInLegend As Boolean = True
        Public Property Enabled As Boolean = True
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property XValueType As ChartValueType
        Public Property YAxisType As AxisType
        Public Property Color As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property BorderWidth As Integer = 1
        Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.Solid

        ''' <summary>Custom properties ("DrawingStyle", "PieStartAngle", ...); "" when not set.</summary>
        Default Public Property Item(ByVal name As String) As String
            Get
                Dim v As String = Nothing
                If m_CustomProperties.TryGetValue(name, v) Then Return v
                Return ""
            End Get
            Set(ByVal value As String)
                m_CustomProperties(name) = value
                Changed()
            End Set
        End Property
    End Class

    Public Class DataPoint
        Public Property XValue As Double
        Public Property YValues As Double() = New Double() {0}
        Public Property AxisLabel As String = ""
        Public Property Color As Color = Color.Empty
        Public Property BackSecondaryColor As Color = Color.Empty
        Public Property BackHatchStyle As ChartHatchStyle
        Public Property BorderWidth As Integer = 1
        ''' <summary>"Name=value" pairs separated by commas, e.g. "Exploded=true".</summary>
        Public Property CustomProperties As String = ""
        Public Property IsValueShownAsLabel As Boolean
        Public Property Label As String = ""
        Public Property LabelFormat As String = ""
        Public Property LabelForeColor As Color = Color.Black
        Public Property LabelBackColor As Color = Color.Empty
        Public Property LabelBorderColor As Color = Color.Empty
        Public Property LabelBorderDashStyle As ChartDashStyle
    End Class

    Public Class Legend
        Inherits ChartNamedElement

        Friend Chart As Chart

        Public Property LegendItemOrder As LegendItemOrder
        Public Property LegendStyle As LegendStyle
        Public Property IsDockedInsideChartArea As Boolean
        Public Property Docking As Docking
        Public Property TextWrapThreshold As Integer = 25

        ''' <summary>Where the legend is drawn, in percent of the chart's size.</summary>
        Public ReadOnly Property Position As ElementPosition
            Get
                ' Read-only here and worked out from the last layout; the library's Position can
                ' also be set to place the legend.
                If Chart Is Nothing Then Return New ElementPosition(RectangleF.Empty)
                Return New ElementPosition(Chart.LegendRectPercent())
            End Get
        End Property
    End Class

    Public Class ElementPosition
        Private ReadOnly m_Rect As RectangleF

        Friend Sub New(ByVal rect As RectangleF)
            m_Rect = rect
        End Sub

        Public Function ToRectangleF() As RectangleF
            Return m_Rect
        End Function
    End Class

    Public Class Title
        Inherits ChartNamedElement

        Public Property Text As String = ""
        Public Property Font As Font
        Public Property Visible As Boolean = True
    End Class

    ''' <summary>
    ''' Annotations are kept in the chart's collection but BuildPane never draws them, where the
    ''' library draws each annotation.
    ''' </summary>
    Public MustInherit Class Annotation
        ''' <summary>Anchor in percent of the chart's size.</summary>
        Public Property AnchorX As Double = Double.NaN
        Public Property AnchorY As Double = Double.NaN
        Public Property Text As String = ""
        Public Property ForeColor As Color = Color.Black
        Public Property Font As Font
        Public ReadOnly Property SmartLabelStyle As New AnnotationSmartLabelStyle
    End Class

    Public Class RectangleAnnotation
        Inherits Annotation
    End Class

    Public Class AnnotationSmartLabelStyle
        Public Property Enabled As Boolean = True
    End Class

    Public Class HitTestResult
        Public Property ChartElementType As ChartElementType
        Public Property PointIndex As Integer = -1
    End Class

    ''' <summary>
    ''' Carries none of the library's Axis, ChartArea, NewPosition or NewSize data, so handlers read
    ''' the axes' ScaleView themselves.
    ''' </summary>
    Public Class ViewEventArgs
        Inherits EventArgs
    End Class

#End Region

End Namespace
