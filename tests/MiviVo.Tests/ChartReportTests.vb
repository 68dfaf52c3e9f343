Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Imports GarviFen

''' <summary>The project's chart manager and report, drawn and paginated through the chart and
''' grid stand-ins, on the hand-made SPC Mini survey (MiniSurveyViewTests.vb).</summary>
Public Class ChartReportTests
    Implements IDisposable

    Private ReadOnly m_Survey As New HandMini()

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Survey.Dispose()
    End Sub

    Private Shared Function NewChartManager(oSurvey As cSurvey, oTariffs As cTariffs) As cChartManager
        Dim oChart As New Chart()
        oChart.ChartAreas.Add(New ChartArea())
        Dim oManager As New cChartManager()
        oManager.Chart = oChart
        oManager.Initialize(CType(LanguageLibrary.CurrentLanguage, ApplicationStrings))
        oManager.CoordsLabel = New Label()
        oManager.Tariffs = oTariffs
        oManager.Survey = oSurvey
        Return oManager
    End Function

    ''' <summary>The current trace is one line of every reading after the first, at the survey's
    ''' interval; the cost trace is a series a tariff band, each reading in its own band's series.</summary>
    <Fact>
    Public Sub TheChartManagerDrawsATraceASeriesATariffBand()
        Dim oTariffs As cTariffs = HandMini.Tariffs()
        Dim oManager As cChartManager = NewChartManager(m_Survey.Open(oTariffs), oTariffs)
        Dim oChart As Chart = oManager.Chart

        oManager.DrawData(0)
        Assert.Equal(1, oChart.Series.Count)
        Assert.Equal(SeriesChartType.Line, oChart.Series(0).ChartType)
        Assert.Equal(149, oChart.Series(0).Points.Count)
        Assert.Equal(#1/15/2024 10:31:00 PM#.ToOADate(), oChart.Series(0).Points(0).XValue, 6)
        Assert.Equal(11.0, oChart.Series(0).Points(0).YValues(0), 6)

        oManager.DrawData(3)
        Assert.Equal(2, oChart.Series.Count)
        Assert.All(oChart.Series, Sub(s) Assert.Equal(149, s.Points.Count))
        ' Night (Y1) from 00:01, day (Y2) up to 00:00.
        Assert.Equal(60, oChart.Series("Y1").Points.Where(Function(p) p.YValues(0) <> 0).Count())
        Assert.Equal(89, oChart.Series("Y2").Points.Where(Function(p) p.YValues(0) <> 0).Count())
        Assert.Equal(11 * HandMini.KWhPerAmp * 0.12, oChart.Series("Y2").Points(0).YValues(0), 6)
    End Sub

    ''' <summary>Energy is drawn as an area above 48 points and as columns at 48 or fewer, so the
    ''' half-hour regrouping shows columns; a zoom out puts the whole survey back in view.</summary>
    <Fact>
    Public Sub EnergyTurnsToColumnsForFewPointsAndUnzoomRestoresTheView()
        Dim oTariffs As cTariffs = HandMini.Tariffs()
        Dim oManager As cChartManager = NewChartManager(m_Survey.Open(oTariffs), oTariffs)
        oManager.DrawData(1)
        Assert.Equal(SeriesChartType.Area, oManager.Chart.Series(0).ChartType)
        Dim dMin As Double = oManager.Chart.ChartAreas(0).AxisX.ScaleView.ViewMinimum
        Dim dMax As Double = oManager.Chart.ChartAreas(0).AxisX.ScaleView.ViewMaximum

        oManager.Chart.ChartAreas(0).AxisX.ScaleView.Zoom(#1/15/2024 11:00:00 PM#.ToOADate(), #1/15/2024 11:30:00 PM#.ToOADate())
        Assert.True(oManager.IsZoomed)
        Dim d1 As Date, d2 As Date
        AddHandler oManager.UnZoomDone, Sub(a, b)
                                            d1 = a
                                            d2 = b
                                        End Sub
        oManager.Unzoom()
        Assert.False(oManager.IsZoomed)
        Assert.Equal(dMin, d1.ToOADate(), 6)
        Assert.Equal(dMax, d2.ToOADate(), 6)

        Dim oManager2 As cChartManager = NewChartManager(m_Survey.Open(oTariffs, 1800), oTariffs)
        oManager2.DrawData(1)
        Assert.Equal(SeriesChartType.Column, oManager2.Chart.Series(0).ChartType)
        Assert.Equal(4, oManager2.Chart.Series(0).Points.Count)
    End Sub

    Private Shared Function PageCount(oView As frmSurveyView, bLandscape As Boolean) As Integer
        Dim oDoc As New PrintDocument()
        oDoc.DefaultPageSettings.Landscape = bLandscape
        Dim oReport As New cReport()
        oReport.SurveyView = oView
        oReport.PrintDocument = oDoc
        Dim oPreview As New PreviewPrintController()
        oDoc.PrintController = oPreview
        oDoc.Print()
        Return oPreview.GetPreviewPageInfo().Length
    End Function

    ''' <summary>File > Print Report's report is the chart with the summary on one portrait page; in
    ''' landscape it runs to four pages: chart, summary, statistics and costs.</summary>
    <Fact>
    Public Sub TheReportPaginatesByOrientation()
        Dim oTariffs As cTariffs = HandMini.Tariffs()
        Dim oView As frmSurveyView = HandMini.ShowView(m_Survey.Open(oTariffs), oTariffs)
        Try
            Assert.Equal(1, PageCount(oView, False))
            Assert.Equal(4, PageCount(oView, True))
        Finally
            oView.Dispose()
        End Try
    End Sub

End Class
