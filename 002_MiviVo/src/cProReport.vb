Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports GarviFen

''' <summary>
''' Draws the survey report on a PrintDocument. Portrait prints one page; landscape prints three,
''' numbered by mnPageCount.
''' </summary>
Public Class cProReport

    ''' <summary>
    ''' The border is drawn by default.
    ''' </summary>
    Private mbFrame As Boolean = True
    Private mstrTitle As String
    Private mobjTitleFont As Font
    Private mobjBodyFont As Font

    ''' <summary>
    ''' Reset in BeginPrint, so every print or preview run starts again at page 1. Page 1 also sets
    ''' the column and spacing values the later pages use.
    ''' </summary>
    Private mnPageCount As Integer
    Private msX As Single
    Private msY As Single
    ''' <summary>
    ''' Holds the current page's event arguments so that PrintSummary, PrintSummary2 and
    ''' DrawPageTitle can draw. It is only valid during a PrintPage call.
    ''' </summary>
    Private mobje As System.Drawing.Printing.PrintPageEventArgs
    Private mobjProSurvey As cProSurvey

    Private mnPrintAreaWidth As Integer
    Private mnPrintAreaHeight As Integer
    Private mnMarginLeft As Integer
    Private mnMarginTop As Integer

    Private mnTextMargin As Integer
    Private mnCol2X As Integer
    Private mnCol3X As Integer
    Private mnCol4X As Integer
    Private mnCol5X As Integer
    Private mnLineSpacing As Integer
    Private mobjProSurveyView As frmProSurveyView

    ''' <summary>
    ''' Declared WithEvents, so a document assigned through PrintDocument gets the BeginPrint and
    ''' PrintPage handlers below.
    ''' </summary>
    Private WithEvents mobjPrintDocument As PrintDocument

    Private m_AppStrings As ApplicationStrings

    '------------------------------------------------------------
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_AppStrings
        End Get
    End Property

    Public Property Frame() As Boolean
        Get
            Frame = mbFrame
        End Get
        Set(ByVal Value As Boolean)
            mbFrame = Value
        End Set
    End Property

    '------------------------------------------------------------
    Public Property Title() As String
        Get
            Title = mstrTitle
        End Get
        Set(ByVal Value As String)
            mstrTitle = Value
        End Set
    End Property

    '------------------------------------------------------------
    Public Property PrintDocument() As PrintDocument
        Get
            PrintDocument = mobjPrintDocument
        End Get
        Set(ByVal Value As PrintDocument)
            mobjPrintDocument = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the ProSurveyView object for the report.
    ''' </summary>
    ''' <value>ProSurveyView object for report.</value>
    ''' <returns>ProSurveyView object for report.</returns>
    Public Property ProSurveyView() As frmProSurveyView
        Get
            ProSurveyView = mobjProSurveyView
        End Get
        Set(ByVal Value As frmProSurveyView)
            mobjProSurveyView = Value
        End Set
    End Property
    '------------------------------------------------------------

    Public Sub New()
        'get my reference to the strings
        m_AppStrings = LanguageLibrary.CurrentLanguage
        PopulateString()
    End Sub

    ''' <summary>
    ''' The title defaults from the current language strings. Setting Title to Nothing makes page 1
    ''' print without a title.
    ''' </summary>
    Private Sub PopulateString()
        '##########################################
        ' Set the strings for the report
        '##########################################

        ' Title
        mstrTitle = AppStrings.SurveyCommonReportTitle
    End Sub

    '------------------------------------------------------------
    Public Sub PrintPreview()

        ' Create an instance of the PrintPreviewDialog class.
        Dim dlg As New PrintPreviewDialog

        ' Assign the PrintDocument object to be previewed.
        dlg.Document = mobjPrintDocument

        ' Show the dialog.
        dlg.ShowDialog()
        dlg.Dispose()

    End Sub

    '------------------------------------------------------------
    Private Sub mobjPrintDocument_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles mobjPrintDocument.BeginPrint
        ' Sub to handle start of documnet printing (one off initialisation really).

        'Reset page count
        mnPageCount = 0

        ' Set fonts
        If mobjTitleFont IsNot Nothing Then mobjTitleFont.Dispose()
        If mobjBodyFont IsNot Nothing Then mobjBodyFont.Dispose()
        mobjTitleFont = New Font("Arial", 24, FontStyle.Regular)
        ' Fonts are rebuilt on each run, so every run starts with a regular body font even though
        ' the pages swap its style.
        mobjBodyFont = New Font("Arial", 10, FontStyle.Regular)

    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub mobjPrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles mobjPrintDocument.PrintPage

        ' Intercept print call
        ' Overload the pagePrinted event to add report heading etc.

        '--------------------------------------------------------------------------------------------------------------------------------------------------------
        'Parameters
        '========================
        'Dim e As System.Drawing.Printing.PrintPageEventArgs - information reguarding page layout and print operation
        '==================================================================================================================================================================

        'Store graphics variable for use outside sub
        mobje = e

        'Increase page count
        mnPageCount = mnPageCount + 1

        Dim bLandscape As Boolean
        ' ProSurveyView must be set before printing, because the chart and survey are read from it
        ' on every page.
        Dim objChart As System.Windows.Forms.DataVisualization.Charting.Chart = mobjProSurveyView.Chart1

        ' Get survey data
        mobjProSurvey = mobjProSurveyView.GetSurvey()

        Dim intTemp As Integer
        Dim intHeight As Integer
        Dim intWidth As Integer
        Dim rect As Rectangle
        Dim strTitle As String
        Dim nIndex As Integer

        'Calculate point from which to draw (i.e. allow for margins
        With mobjPrintDocument.DefaultPageSettings

            mnPrintAreaHeight = .PaperSize.Height - .Margins.Top - .Margins.Bottom
            mnPrintAreaWidth = .PaperSize.Width - .Margins.Left - .Margins.Right
            mnMarginLeft = .Margins.Left
            mnMarginTop = .Margins.Top

        End With

        ' The landscape flag decides the page count. Portrait ends after page 1; landscape
        ' continues to page 3.
        bLandscape = mobjPrintDocument.DefaultPageSettings.Landscape

        'If in landscape mode, then invert sizing values
        If bLandscape = True Then
            ' PaperSize always gives portrait dimensions, so landscape swaps width and height
            ' here. Margins are used as read and are not swapped. For example, 850 x 1100 with 100
            ' margins gives a 650 x 900 area, which becomes 900 x 650 in landscape.
            intTemp = mnPrintAreaHeight
            mnPrintAreaHeight = mnPrintAreaWidth
            mnPrintAreaWidth = intTemp
        End If

        ' If require a frame then draw four border lines
        If mbFrame Then
            ' The frame follows the margins and full print area. It also leaves msY at the top
            ' margin for page 1 when there is no title.
            msX = mnMarginLeft
            msY = mnMarginTop

            e.Graphics.DrawLine(Pens.Black, msX, msY, msX + mnPrintAreaWidth, msY)
            e.Graphics.DrawLine(Pens.Black, msX, msY + mnPrintAreaHeight, msX + mnPrintAreaWidth, msY + mnPrintAreaHeight)
            e.Graphics.DrawLine(Pens.Black, msX, msY, msX, msY + mnPrintAreaHeight)
            e.Graphics.DrawLine(Pens.Black, msX + mnPrintAreaWidth, msY, msX + mnPrintAreaWidth, msY + mnPrintAreaHeight)
        End If

        ' Draw a title depending on the page number
        If mnPageCount = 1 Then

            'Add title and underline it
            If mstrTitle <> Nothing Then
                ' DrawPageTitle moves msY to 20 below the top margin, plus the title height, plus
                ' 10.
                DrawPageTitle(mstrTitle)
            End If

            'Create an offset to allow for margin in drawing info on page
            mnTextMargin = 30
            ' Draw a line the width of the text area
            msX = mnMarginLeft + mnTextMargin
            e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
            msY = msY + 10

            ' Test the length of a standard line based on the line characters and calculate the position of the second and third column
            ' based on the test measurement
            mnLineSpacing = mobjBodyFont.Height * 0.5
            ' Column offsets are measured from the text margin as multiples of 1.5 times the width
            ' of the logger-number label. If that label measures 120, columns 2 to 5 sit at 180,
            ' 360, 540 and 720. They are only computed on page 1, and pages 2 and 3 reuse them.
            mnCol2X = (1.5 * e.Graphics.MeasureString(AppStrings.SurveyCommonSummaryLoggerNumber, mobjBodyFont).Width)
            mnCol3X = (mnCol2X * 2)
            mnCol4X = (mnCol2X * 3)
            mnCol5X = (mnCol2X * 4)

            ' Draw a summary table of the survey property
            msX = mnMarginLeft + mnTextMargin
            e.Graphics.DrawString(AppStrings.SurveyCommonSummaryTitle, mobjBodyFont, Brushes.Black, msX, msY)
            msX = mnMarginLeft + mnTextMargin + mnCol2X
            e.Graphics.DrawString(mobjProSurvey.SurveyName, mobjBodyFont, Brushes.Black, msX, msY)

            msY = msY + mobjBodyFont.Height + mnLineSpacing
            msX = mnMarginLeft + mnTextMargin
            e.Graphics.DrawString(AppStrings.SurveyCommonSummaryLocation, mobjBodyFont, Brushes.Black, msX, msY)
            msX = mnMarginLeft + mnTextMargin + mnCol2X
            e.Graphics.DrawString(mobjProSurvey.SurveyLocation, mobjBodyFont, Brushes.Black, msX, msY)

            msY = msY + mobjBodyFont.Height + mnLineSpacing
            ' Draw a line the width of the text area
            msX = mnMarginLeft + mnTextMargin
            e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)

            msY = msY + mobjBodyFont.Height + mnLineSpacing

            ' To allow for the summary table draw chart graph which maybe allows for the variation of the chart width
            ' if the user wants to increase the width of the print area.
            intWidth = mnPrintAreaWidth
            ' In landscape, the chart fills the rest of the page down to the bottom of the print
            ' area. In portrait it is half as high as wide, for example 650 x 325, leaving room
            ' for the summary below.
            If bLandscape = True Then
                intHeight = mnMarginTop + mnPrintAreaHeight - msY
            Else
                intHeight = intWidth / 2
            End If

            'Draw chart - position (mnMarginLeft, msY) ensuring gap between frame edge and the chart
            msX = mnMarginLeft + 2
            ' The 2-unit inset on each side keeps the chart off the frame lines.
            rect = New Rectangle(msX, msY, intWidth - 4, intHeight)
            objChart.Printing.PrintPaint(e.Graphics, rect)

            'Increment current y position by length of chart
            msY = msY + rect.Height

            ' Check to see if there is more pages to print
            ' Only print report 1 when print is in landscape
            If bLandscape = False Then
                ' Call print summary to print the summary table for print of portrait
                PrintSummary()
                ' HasMorePages decides whether PrintPage is raised again for page 2.
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If

            'Second page of report for landscape print

        End If
        ' Prints for Page 2
        If mnPageCount = 2 Then

            If bLandscape = True Then

                ' Set the period to string according to the aggregation of the survey.
                strTitle = mobjProSurvey.AggregationIntervalSecs & "-Second"

                ' Determine if the aggregation period is in minutes
                Select Case mobjProSurvey.AggregationIntervalSecs
                    ' Intervals over 60 seconds use whole minutes with integer division, so 900
                    ' gives "15-Minute" and 90 gives "1-Minute". Exactly 60 stays "60-Second".
                    Case Is > 60
                        strTitle = CStr(mobjProSurvey.AggregationIntervalSecs \ 60) & "-Minute"
                End Select

                ' These later checks replace the interval text. A value of 1800 shows
                ' "Half-Hourly", and 0 falls back to the raw log interval.
                If mobjProSurvey.Options.DataAggregationSecs = 1800 Then
                    strTitle = "Half-Hourly"
                End If

                If mobjProSurvey.Options.DataAggregationSecs = 0 Then
                    strTitle = mobjProSurvey.LogIntervalSecs & "-Second"
                End If

                'Add title and underline it
                DrawPageTitle(strTitle + " Value Summary")

                ' Create an offset to allow for margin in drawing info on page
                mnTextMargin = 30
                ' Draw a line the width of the text area
                msX = mnMarginLeft + mnTextMargin
                e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                msY = msY + 10

                'Space from heading
                msY = msY + 2 * mnLineSpacing

                ' Call the print summary table function to print the survey values
                PrintSummary2()

                'Check to see if there are any more pages to print
                e.HasMorePages = True

            End If
        End If

        ' Prints for Page 3
        If mnPageCount = 3 Then

            ' Only printed in landscape
            If bLandscape = True Then

                'Add title and underline it
                DrawPageTitle(AppStrings.SurveyCommonStatsPrintTitle)

                ' Create an offset to allow for margin in drawing info on page
                mnTextMargin = 30
                ' Draw a line the width of the text area
                msX = mnMarginLeft + mnTextMargin
                e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                msY = msY + 10

                'Space from heading
                msY = msY + 2 * mnLineSpacing

                ' Print the values in the statistics grid
                With mobjProSurveyView.C1FlexStatistics

                    'Print values for each row of the grid
                    For nIndex = 0 To .Rows.Count - 1

                        ' Set bold for row 7
                        If nIndex = 7 Then
                            ' Each row builds a new font from the previous one with an explicit
                            ' style, so row 7 alone is bold. The bold font left over from page 2
                            ' does not carry into this table.
                            SetBodyFontStyle(FontStyle.Bold)
                        Else
                            SetBodyFontStyle(FontStyle.Regular)
                        End If
                        msX = mnMarginLeft + mnTextMargin
                        ' Item returns an Object, and Option Strict Off lets it pass as the string
                        ' argument.
                        e.Graphics.DrawString(.Item(nIndex, 0), mobjBodyFont, Brushes.Black, msX, msY)
                        msX = mnMarginLeft + mnTextMargin + mnCol2X
                        strTitle = .Item(nIndex, 1)
                        'Format number if numeric
                        If IsNumeric(strTitle) Then
                            'Check if row is for count - if so use 0dp else use default
                            If nIndex = 5 Then
                                ' Cell text is parsed with gFileCulture and then formatted for
                                ' display by Format.
                                strTitle = Format(Double.Parse(strTitle, gFileCulture), "0")
                            Else
                                strTitle = Format(Double.Parse(strTitle, gFileCulture), AppStrings.StrDecimal2Format)
                            End If
                        End If
                        e.Graphics.DrawString(strTitle, mobjBodyFont, Brushes.Black, msX, msY)

                        msX = mnMarginLeft + mnTextMargin + mnCol3X
                        strTitle = .Item(nIndex, 2)
                        'Format number if numeric
                        If IsNumeric(strTitle) Then
                            strTitle = Format(Double.Parse(strTitle, gFileCulture), AppStrings.StrDecimal2Format)
                        End If
                        e.Graphics.DrawString(strTitle, mobjBodyFont, Brushes.Black, msX, msY)

                        msX = mnMarginLeft + mnTextMargin + mnCol4X
                        strTitle = .Item(nIndex, 3)
                        'Format number if numeric
                        If IsNumeric(strTitle) Then
                            strTitle = Format(Double.Parse(strTitle, gFileCulture), AppStrings.StrDecimal2Format)
                        End If
                        e.Graphics.DrawString(strTitle, mobjBodyFont, Brushes.Black, msX, msY)

                        msX = mnMarginLeft + mnTextMargin + mnCol5X
                        strTitle = .Item(nIndex, 4)
                        'Format number if numeric
                        If IsNumeric(strTitle) Then
                            strTitle = Format(Double.Parse(strTitle, gFileCulture), AppStrings.StrDecimal2Format)
                        End If
                        e.Graphics.DrawString(strTitle, mobjBodyFont, Brushes.Black, msX, msY)

                        msY = msY + mobjBodyFont.Height + mnLineSpacing

                        'Print line under certain rows
                        If nIndex = 7 Or nIndex = 20 Then
                            msX = mnMarginLeft + mnTextMargin
                            e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                            msY = msY + 10
                        End If

                    Next

                End With

                'Check to see if there are any more pages to print
                e.HasMorePages = False

            End If
        End If

    End Sub

    ''' <summary>
    ''' Portrait only. Draws the survey details under the chart, starting at the current msY. Each
    ''' row steps down by the body font height plus the line spacing.
    ''' </summary>
    Private Sub PrintSummary()
        ' Summary table for the survey and that will always be on the first page of the print out
        ' Text margin has been address and line height calculated for two lines of column spacing
        ' Coordinates for msX calculated by mnMarginLeft + mnTextMargin and implicitly calculated by line height and use of apps fonts.

        ' Draw project summary table
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryTitle, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjProSurvey.SurveyName, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLocation, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjProSurvey.SurveyLocation, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryCreatedBy, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjProSurvey.CreatedBy, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryFrom, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(CStr(mobjProSurvey.StartDate), mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryTo, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(CStr(mobjProSurvey.EndDate), mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLogInterval, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjProSurvey.LogIntervalSecs & " " & AppStrings.Secs, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLoggerType, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjProSurvey.LoggerType, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLoggerName, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjProSurvey.LoggerName, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLoggerNumber, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjProSurvey.LoggerSerialNumber, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.ProSurveySupply, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjProSurvey.SupplyTypeString(), mobjBodyFont, Brushes.Black, msX, msY)
        msY = msY + mobjBodyFont.Height + mnLineSpacing

        ' When NoVoltageSurvey is true, the survey's fixed voltage and power factor are shown.
        ' Otherwise the voltage phase from the connection info is shown.
        If mobjProSurvey.NoVoltageSurvey Then
            msX = mnMarginLeft + mnTextMargin
            mobje.Graphics.DrawString(AppStrings.ProSurveyVoltage, mobjBodyFont, Brushes.Black, msX, msY)
            msX = mnMarginLeft + mnTextMargin + mnCol2X
            mobje.Graphics.DrawString(CStr(mobjProSurvey.Voltage), mobjBodyFont, Brushes.Black, msX, msY)
            msY = msY + mobjBodyFont.Height + mnLineSpacing

            msX = mnMarginLeft + mnTextMargin
            mobje.Graphics.DrawString(AppStrings.ProSurveyPowerFactor, mobjBodyFont, Brushes.Black, msX, msY)
            msX = mnMarginLeft + mnTextMargin + mnCol2X
            mobje.Graphics.DrawString(CStr(mobjProSurvey.PowerFactor), mobjBodyFont, Brushes.Black, msX, msY)
            msY = msY + mobjBodyFont.Height + mnLineSpacing

        Else
            msX = mnMarginLeft + mnTextMargin
            mobje.Graphics.DrawString(AppStrings.ProSurveyVoltagePhase, mobjBodyFont, Brushes.Black, msX, msY)
            msX = mnMarginLeft + mnTextMargin + mnCol2X
            mobje.Graphics.DrawString(mobjProSurvey.ConnectionInfo.VPhase.ToString(), mobjBodyFont, Brushes.Black, msX, msY)
            msY = msY + mobjBodyFont.Height + mnLineSpacing

        End If

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryNotes, mobjBodyFont, Brushes.Black, msX, msY)

        Dim strFormat As New StringFormat(StringFormatFlags.LineLimit)

        Dim nCharactersFitted As Integer
        Dim nNumberOfLinesFilled As Integer
        ' Notes are measured with LineLimit so that only whole lines are counted. The measured
        ' line count is what moves msY past the notes. Empty notes count as 0 lines, so msY only
        ' advances by twice the spacing.
        Dim bounds As New SizeF(mnPrintAreaWidth - (2 * mnTextMargin) - mnCol2X, mnMarginTop + mnPrintAreaHeight - msY)

        mobje.Graphics.MeasureString(mobjProSurvey.SurveyNotes, mobjBodyFont, bounds, strFormat, nCharactersFitted, nNumberOfLinesFilled)

        msX = mnMarginLeft + mnTextMargin + mnCol2X
        ' The notes box starts at column 2 and spans the rest of the text width, so long notes
        ' wrap inside it.
        Dim rect As Rectangle = New Rectangle(msX, msY, mnPrintAreaWidth - (2 * mnTextMargin) - mnCol2X, mnMarginTop + mnPrintAreaHeight - msY)
        mobje.Graphics.DrawString(mobjProSurvey.SurveyNotes, mobjBodyFont, Brushes.Black, rect, strFormat)
        strFormat.Dispose()

        msX = mnMarginLeft + mnTextMargin
        msY = msY + (nNumberOfLinesFilled * mobjBodyFont.Height) + (mnLineSpacing * 2)
        ' The closing line is skipped when it would fall within 100 units of the bottom of the
        ' print area.
        If msY < mnMarginTop + mnPrintAreaHeight - 100 Then
            mobje.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
        End If

    End Sub


    ''' <summary>
    ''' Landscape page 2. Shows the maximum, minimum and mean values to 3 decimals and the totals to
    ''' 2 decimals. It leaves mobjBodyFont bold when it returns.
    ''' </summary>
    Private Sub PrintSummary2()

        ' Value summary table for energy, carbon and cost
        ' Text margin has been address and line height calculated for two lines of column spacing
        ' Coordinates for msX calculated by mnMarginLeft + mnTextMargin and implicitly calculated by line height and use of apps fonts.

        Dim nColSpace As Integer

        ' The value table uses eighths of the print width, and values sit at 2, 4 and 6 eighths
        ' past the text margin. With a width of 1000, the energy, carbon and cost columns start
        ' 250, 500 and 750 in.
        nColSpace = CInt(mnPrintAreaWidth / 8)

        ' Draw column headings
        SetBodyFontStyle(FontStyle.Bold)

        ' =============================================
        ' Energy column heading
        msX = mnMarginLeft + mnTextMargin
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString("Energy (kWh)", mobjBodyFont, Brushes.Black, msX, msY)

        'Carbon column heading
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString("Carbon (kg)", mobjBodyFont, Brushes.Black, msX, msY)

        'Cost column heading
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString("Cost (" & AppStrings.CurrencySymbol & ")", mobjBodyFont, Brushes.Black, msX, msY)

        ' Draw line
        msX = mnMarginLeft + mnTextMargin
        ' Two row steps leave a blank row between the headings and the line.
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        mobje.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)

        ' Regular font for the values
        SetBodyFontStyle(FontStyle.Regular)

        ' SubSection heading
        msX = mnMarginLeft + mnTextMargin
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        mobje.Graphics.DrawString("Maximum value:", mobjBodyFont, Brushes.Black, msX, msY)

        ' Energy
        msX = msX + (2 * nColSpace)
        ' SurveyData column 5 is energy, 8 is carbon and 7 is cost. They must stay in this order
        ' to match the headings above.
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Max(5), "0.000"), mobjBodyFont, Brushes.Black, msX, msY)

        ' Carbon
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Max(8), "0.000"), mobjBodyFont, Brushes.Black, msX, msY)

        ' Cost
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Max(7), "0.000"), mobjBodyFont, Brushes.Black, msX, msY)

        ' SubSection heading
        msX = mnMarginLeft + mnTextMargin
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        mobje.Graphics.DrawString("Time of maximum:", mobjBodyFont, Brushes.Black, msX, msY)

        ' Energy time of max
        msX = msX + (2 * nColSpace)
        ' The time is found by looking up the extreme value itself. When the same value occurs
        ' more than once, the time printed depends on which match GetValueTime returns.
        mobje.Graphics.DrawString(GetTimeStringFromValue(5, mobjProSurvey.SurveyData.Max(5)), mobjBodyFont, Brushes.Black, msX, msY)

        ' Carbon time of max
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(GetTimeStringFromValue(8, mobjProSurvey.SurveyData.Max(8)), mobjBodyFont, Brushes.Black, msX, msY)

        ' Cost time of max
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(GetTimeStringFromValue(7, mobjProSurvey.SurveyData.Max(7)), mobjBodyFont, Brushes.Black, msX, msY)

        ' SubSection heading
        msX = mnMarginLeft + mnTextMargin
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        mobje.Graphics.DrawString("Minimum value:", mobjBodyFont, Brushes.Black, msX, msY)

        ' Energy min
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Min(5), "0.000"), mobjBodyFont, Brushes.Black, msX, msY)

        ' Carbon min
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Min(8), "0.000"), mobjBodyFont, Brushes.Black, msX, msY)

        ' Cost min
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Min(7), "0.000"), mobjBodyFont, Brushes.Black, msX, msY)

        ' SubSection heading
        msX = mnMarginLeft + mnTextMargin
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        mobje.Graphics.DrawString("Time of minimum:", mobjBodyFont, Brushes.Black, msX, msY)

        ' Energy time of min
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(GetTimeStringFromValue(5, mobjProSurvey.SurveyData.Min(5)), mobjBodyFont, Brushes.Black, msX, msY)

        ' Carbon time of min
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(GetTimeStringFromValue(8, mobjProSurvey.SurveyData.Min(8)), mobjBodyFont, Brushes.Black, msX, msY)

        ' Cost time of min
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(GetTimeStringFromValue(7, mobjProSurvey.SurveyData.Min(7)), mobjBodyFont, Brushes.Black, msX, msY)

        ' SubSection heading
        msX = mnMarginLeft + mnTextMargin
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        mobje.Graphics.DrawString("Mean value:", mobjBodyFont, Brushes.Black, msX, msY)

        ' Energy mean
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Mean(5), "0.000"), mobjBodyFont, Brushes.Black, msX, msY)

        ' Carbon mean
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Mean(8), "0.000"), mobjBodyFont, Brushes.Black, msX, msY)

        ' Cost mean
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Mean(7), "0.000"), mobjBodyFont, Brushes.Black, msX, msY)

        ' Draw line
        msX = mnMarginLeft + mnTextMargin
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        mobje.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)

        ' SubSection heading
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        SetBodyFontStyle(FontStyle.Bold)
        mobje.Graphics.DrawString("Total:", mobjBodyFont, Brushes.Black, msX, msY)

        ' Energy total
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Total(5), "0.00"), mobjBodyFont, Brushes.Black, msX, msY)

        ' Carbon total
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Total(8), "0.00"), mobjBodyFont, Brushes.Black, msX, msY)

        ' Cost total
        msX = msX + (2 * nColSpace)
        mobje.Graphics.DrawString(Format(mobjProSurvey.SurveyData.Total(7), "0.00"), mobjBodyFont, Brushes.Black, msX, msY)

        ' Draw line
        msX = mnMarginLeft + mnTextMargin
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        mobje.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)

    End Sub

    ''' <summary>
    ''' Returns the time of a given value in one SurveyData column, as text. The value passed in is
    ''' always that column's own maximum or minimum.
    ''' </summary>
    Private Function GetTimeStringFromValue(ByVal nVar As Integer, ByVal dblValueToFind As Double) As String
        ' Function to calculate the time of the first occurance of maximum or minimum value from the array
        ' Function returns the time as a string including date and time
        ' All input variables are check on calling routine

        Return mobjProSurvey.SurveyData.GetValueTime(nVar, dblValueToFind).ToString()
    End Function

    Private Sub SetBodyFontStyle(ByVal style As FontStyle)
        Dim objOldFont As Font = mobjBodyFont
        mobjBodyFont = New Font(objOldFont, style)
        objOldFont.Dispose()
    End Sub

    Private Sub DrawPageTitle(ByVal strTitle As String)

        'Create marginal offset
        Dim width As Single

        'Calculate starting point to center title
        width = mobje.Graphics.MeasureString(strTitle, mobjTitleFont).Width
        ' Centres the title within the print area. For a 700 wide area and a 300 wide title, x is
        ' the left margin plus 200. A title wider than the area starts left of the margin.
        msX = mnMarginLeft + ((mnPrintAreaWidth - width) / 2)
        ' msY is reset here, so every page title sits 20 below the top margin whatever was drawn
        ' before.
        msY = mnMarginTop + 20

        'Draw title centered in page
        mobje.Graphics.DrawString(strTitle, mobjTitleFont, Brushes.Black, msX, msY)

        'Increment current y position by length of title
        msY = msY + mobjTitleFont.Height

        'Leave a space between title and subsequent text
        msY = msY + 10

    End Sub

End Class
