''' <summary>
''' Prints a pulse survey report through a PrintDocument, reading the chart, survey data, statistics
''' grid, costs grid and tariff selection from a survey view form. BeginPrint resets the page
''' counter and creates fresh fonts. PrintPage then lays out one page per call according to that
''' counter and orientation: portrait fits everything on one page, and landscape spreads chart,
''' summary, statistics and costs over four pages. Shared fields carry the drawing cursor (msX,
''' msY), the current page arguments and the column positions between PrintPage and its helpers.
''' PrintDocument and PulseSurveyView must be set before printing or previewing.
''' </summary>
Public Class cPulseReport
    ''' <summary>
    ''' Defaults to True, so a border is drawn around the print area of every page unless a caller
    ''' turns it off.
    ''' </summary>
    Private mbFrame As Boolean = True
    Private mstrTitle As String
    Private mobjTitleFont As Font
    Private mobjBodyFont As Font
    Private mnPageCount As Integer
    Private msX As Single
    Private msY As Single
    ''' <summary>
    ''' Holds the current page's event arguments so that PrintSummary and DrawPageTitle draw on the
    ''' same Graphics as PrintPage; PrintPage sets it before calling either helper.
    ''' </summary>
    Private mobje As System.Drawing.Printing.PrintPageEventArgs
    Private mobjPulseSurvey As cPulseSurvey
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new document through the PrintDocument property
    ''' detaches the handlers below from the old document and attaches them to the new one.
    ''' </summary>
    Private WithEvents mobjPrintDocument As System.Drawing.Printing.PrintDocument
    Private mnPrintAreaWidth, mnPrintAreaHeight As Integer
    Private mnMarginLeft, mnMarginTop As Integer
    Private mnTextMargin As Integer
    Private mnCol2X, mnCol3X As Integer
    Private mnCol4X, mnCol5X As Integer
    Private mnLineSpacing As Integer
    Private mobjPulseSurveyView As frmPulseSurveyView

    Private m_AppStrings As ApplicationStrings

    Public Sub New()
        ' DirectCast throws if the current language object is not an ApplicationStrings, so
        ' construction fails instead of leaving the strings unset.
        m_AppStrings = DirectCast(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)
        PopulateString()
    End Sub

    Private Sub PopulateString()
        ' Gives the report its localized default title; the Title property can override it before
        ' printing.
        mstrTitle = AppStrings.SurveyCommonReportTitle
    End Sub

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_AppStrings
        End Get
    End Property


    Public Property Frame() As Boolean
        Get
            Frame = mbFrame
        End Get
        Set(ByVal value As Boolean)
            mbFrame = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Title = mstrTitle
        End Get
        Set(ByVal value As String)
            mstrTitle = value
        End Set
    End Property

    Public Property PrintDocument() As System.Drawing.Printing.PrintDocument
        Get
            PrintDocument = mobjPrintDocument
        End Get
        Set(ByVal value As System.Drawing.Printing.PrintDocument)
            mobjPrintDocument = value
        End Set
    End Property

    Public Property PulseSurveyView() As frmPulseSurveyView
        Get
            PulseSurveyView = mobjPulseSurveyView
        End Get
        Set(ByVal value As frmPulseSurveyView)
            mobjPulseSurveyView = value
        End Set
    End Property

    ''' <summary>
    ''' Shows the preview modally for the assigned document, which raises BeginPrint and PrintPage
    ''' to render the pages. The dialog is disposed only after the user closes it.
    ''' </summary>
    Public Sub PrintPreview()
        Dim printPreviewDlg As New PrintPreviewDialog

        printPreviewDlg.Document = mobjPrintDocument
        printPreviewDlg.ShowDialog()
        printPreviewDlg.Dispose()

    End Sub

    Private Sub mobjPrintDocument_BeginPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles mobjPrintDocument.BeginPrint

        ' Resetting the counter here lets each print or preview run start again at page 1, since
        ' PrintPage picks page content by this count.
        mnPageCount = 0
        ' Fonts from an earlier run are released before new ones are made. This must happen before
        ' PrintPage, which reads mobjBodyFont.Height to space lines.
        If mobjTitleFont IsNot Nothing Then mobjTitleFont.Dispose()
        If mobjBodyFont IsNot Nothing Then mobjBodyFont.Dispose()
        mobjTitleFont = New Font("Arial", 24, FontStyle.Regular)
        mobjBodyFont = New Font("Arial", 10, FontStyle.Regular)

    End Sub

    Private Sub mobjPrintDocument_PrintPage(ByVal sender As System.Object, _
    ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles mobjPrintDocument.PrintPage

        Dim bIsLandscape As Boolean
        Dim chtTempChart As DataVisualization.Charting.Chart
        Dim nHeight, nWidth As Integer
        Dim rctChart As System.Drawing.Rectangle
        Dim grdC1FlexGrid As C1.Win.C1FlexGrid.C1FlexGrid
        Dim j As Integer
        Dim strText As String
        Dim k As Integer
        Dim nColWidth As Integer
        Dim sngXPos As Single

        mobje = e
        ' Page numbers start at 1 on the first call after BeginPrint; layout below branches on 1
        ' to 4.
        mnPageCount += 1
        chtTempChart = mobjPulseSurveyView.Chart1
        ' The survey is read again on every page so that PrintSummary, which uses the field, sees
        ' the view's current survey.
        mobjPulseSurvey = mobjPulseSurveyView.GetSurvey
        ' Get the size of the printable area in the page.
        With mobjPrintDocument.DefaultPageSettings
            mnPrintAreaHeight = .PaperSize.Height - .Margins.Top - .Margins.Bottom
            mnPrintAreaWidth = .PaperSize.Width - .Margins.Left - .Margins.Right
            mnMarginLeft = .Margins.Left
            mnMarginTop = .Margins.Top
        End With

        ' Is the page in landscape orientation?
        bIsLandscape = mobjPrintDocument.DefaultPageSettings.Landscape

        ' PaperSize gives the sheet in portrait terms, so in landscape the printable height and
        ' width are swapped to match the rotated page.
        If bIsLandscape Then
            nHeight = mnPrintAreaHeight
            mnPrintAreaHeight = mnPrintAreaWidth
            mnPrintAreaWidth = nHeight
        End If

        ' The frame also leaves msY at the top margin, which page 1 uses as its start when there
        ' is no title.
        If mbFrame = True Then
            msX = mnMarginLeft
            msY = mnMarginTop
            e.Graphics.DrawLine(Pens.Black, msX, msY, msX + mnPrintAreaWidth, msY)
            e.Graphics.DrawLine(Pens.Black, msX, msY + mnPrintAreaHeight, msX + mnPrintAreaWidth, msY + mnPrintAreaHeight)
            e.Graphics.DrawLine(Pens.Black, msX, msY, msX, msY + mnPrintAreaHeight)
            e.Graphics.DrawLine(Pens.Black, msX + mnPrintAreaWidth, msY, msX + mnPrintAreaWidth, msY + mnPrintAreaHeight)
        End If

        ' Page 1 draws the title, a header with survey name and location, and the chart. In
        ' portrait it also prints the summary and ends the job.
        If mnPageCount = 1 Then
            ' Print page title
            If mstrTitle <> vbNullString Then
                Call DrawPageTitle(mstrTitle)
            End If
            mnTextMargin = 30
            msX = mnMarginLeft + mnTextMargin
            e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
            msY += 10
            ' Line spacing is half the body font height; for a font height of 16 the gap is 8.
            mnLineSpacing = CInt(mobjBodyFont.Height * 0.5)
            ' Column offsets are multiples of 1.5 times the width of the logger-number label. A
            ' label 80 wide gives columns at 120, 240, 360 and 480 from the text margin. The
            ' Single result is converted implicitly to Integer.
            mnCol2X = 1.5 * e.Graphics.MeasureString(AppStrings.SurveyCommonSummaryLoggerNumber, mobjBodyFont).Width
            mnCol3X = mnCol2X * 2
            mnCol4X = mnCol2X * 3
            mnCol5X = mnCol2X * 4
            msX = mnMarginLeft + mnTextMargin
            e.Graphics.DrawString(AppStrings.SurveyCommonSummaryTitle, mobjBodyFont, Brushes.Black, msX, msY)
            msX = mnMarginLeft + mnTextMargin + mnCol2X
            e.Graphics.DrawString(mobjPulseSurvey.SurveyName, mobjBodyFont, Brushes.Black, msX, msY)
            msY = msY + mobjBodyFont.Height + mnLineSpacing
            msX = mnMarginLeft + mnTextMargin
            e.Graphics.DrawString(AppStrings.SurveyCommonSummaryLocation, mobjBodyFont, Brushes.Black, msX, msY)
            msX = mnMarginLeft + mnTextMargin + mnCol2X
            e.Graphics.DrawString(mobjPulseSurvey.SurveyLocation, mobjBodyFont, Brushes.Black, msX, msY)
            msY = msY + mobjBodyFont.Height + mnLineSpacing
            msX = mnMarginLeft + mnTextMargin
            e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
            msY = msY + mobjBodyFont.Height + mnLineSpacing
            nWidth = mnPrintAreaWidth
            ' In landscape the chart takes all the height left below the header. In portrait it is
            ' half as tall as it is wide, for example 650 wide and 325 high, which leaves room for
            ' the summary.
            If bIsLandscape Then
                nHeight = mnMarginTop + mnPrintAreaHeight - msY
            Else
                nHeight = nWidth / 2
            End If
            ' The chart is inset 2 on the left and 4 in total width so it does not overlap the
            ' frame lines.
            msX = mnMarginLeft + 2
            rctChart = New System.Drawing.Rectangle(msX, msY, nWidth - 4, nHeight)
            chtTempChart.Printing.PrintPaint(e.Graphics, rctChart)
            msY = msY + rctChart.Height
            ' In portrait HasMorePages is False, so pages 2 to 4 are never requested. In landscape
            ' page 2 follows.
            If bIsLandscape = False Then
                Call PrintSummary()
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        End If

        ' Pages 2 to 4 only occur in landscape. DrawPageTitle resets msY to the top of the page
        ' before the rule and content are placed.
        If mnPageCount = 2 Then
            ' Print page title and summary
            If bIsLandscape Then
                Call DrawPageTitle(AppStrings.SurveyCommonSummaryPrintTitle)
                mnTextMargin = 30
                msX = mnMarginLeft + mnTextMargin
                e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                msY += 10
                msY += 2 * mnLineSpacing
                ' PrintSummary draws the same name and location lines that page 1 shows, followed
                ' by the full summary.
                Call PrintSummary()
                e.HasMorePages = True
            End If
        End If

        If mnPageCount = 3 Then
            ' Print page title and statistics
            If bIsLandscape Then
                Call DrawPageTitle(AppStrings.SurveyCommonStatsPrintTitle)
                mnTextMargin = 30
                msX = mnMarginLeft + mnTextMargin
                e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                msY += 10
                msY += 2 * mnLineSpacing
                grdC1FlexGrid = mobjPulseSurveyView.C1FlexStatistics
                ' Each grid row is drawn as five columns: the label at the text margin and cells 1
                ' to 4 at mnCol2X to mnCol5X.
                For j = 0 To grdC1FlexGrid.Rows.Count - 1
                    ' Row 7 is drawn in bold and every other row in regular. Each row builds a new
                    ' font from the previous one and disposes the previous one, so only one body
                    ' font is held at a time.
                    Dim objOldFont As Font = mobjBodyFont
                    If j = 7 Then
                        mobjBodyFont = New Font(mobjBodyFont, FontStyle.Bold)
                    Else
                        mobjBodyFont = New Font(mobjBodyFont, FontStyle.Regular)
                    End If
                    objOldFont.Dispose()
                    msX = mnMarginLeft + mnTextMargin
                    e.Graphics.DrawString(CStr(grdC1FlexGrid(j, 0)), mobjBodyFont, Brushes.Black, msX, msY)
                    msX = mnMarginLeft + mnTextMargin + mnCol2X
                    strText = CStr(grdC1FlexGrid(j, 1))
                    ' Numeric cells are parsed with gFileCulture and reformatted. Column 1 of row
                    ' 5 gets no decimals and the rest get the two-decimal format. Text that is not
                    ' numeric is printed unchanged.
                    If IsNumeric(strText) Then
                        If j = 5 Then
                            strText = Format(Double.Parse(strText, gFileCulture), "0")
                        Else
                            strText = Format(Double.Parse(strText, gFileCulture), AppStrings.StrDecimal2Format)
                        End If
                    End If
                    e.Graphics.DrawString(strText, mobjBodyFont, Brushes.Black, msX, msY)
                    msX = mnMarginLeft + mnTextMargin + mnCol3X
                    strText = CStr(grdC1FlexGrid(j, 2))
                    If IsNumeric(strText) Then
                        strText = Format(Double.Parse(strText, gFileCulture), AppStrings.StrDecimal2Format)
                    End If
                    e.Graphics.DrawString(strText, mobjBodyFont, Brushes.Black, msX, msY)
                    msX = mnMarginLeft + mnTextMargin + mnCol4X
                    strText = CStr(grdC1FlexGrid(j, 3))
                    If IsNumeric(strText) Then
                        strText = Format(Double.Parse(strText, gFileCulture), AppStrings.StrDecimal2Format)
                    End If
                    e.Graphics.DrawString(strText, mobjBodyFont, Brushes.Black, msX, msY)
                    msX = mnMarginLeft + mnTextMargin + mnCol5X
                    strText = CStr(grdC1FlexGrid(j, 4))
                    If IsNumeric(strText) Then
                        strText = Format(Double.Parse(strText, gFileCulture), AppStrings.StrDecimal2Format)
                    End If
                    e.Graphics.DrawString(strText, mobjBodyFont, Brushes.Black, msX, msY)

                    msY = msY + mobjBodyFont.Height + mnLineSpacing
                    ' A horizontal rule and an extra 10 points of space follow rows 7 and 20.
                    If j = 7 Or j = 20 Then
                        msX = mnMarginLeft + mnTextMargin
                        e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                        msY += 10
                    End If
                Next
                ' Page 4 always follows the statistics page in landscape.
                e.HasMorePages = True
            End If
        End If

        ' Page 4 is the last page: HasMorePages is not set to True here, so printing stops after
        ' it.
        If mnPageCount = 4 Then
            ' Print page title and costs
            If bIsLandscape Then
                Call DrawPageTitle(AppStrings.SurveyCommonCostsPrintTitle)
                mnTextMargin = 30
                msX = mnMarginLeft + mnTextMargin
                e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                msY += 10
                msY += 2 * mnLineSpacing
                e.Graphics.DrawString(AppStrings.SurveyCommonCostsPrintTariff & mobjPulseSurveyView.cboTariffs.Text, mobjBodyFont, Brushes.Black, msX, msY)

                ' Two advances are made: one past the tariff line and one blank line before the
                ' costs table.
                msY = msY + mobjBodyFont.Height + mnLineSpacing

                msY = msY + mobjBodyFont.Height + mnLineSpacing

                grdC1FlexGrid = mobjPulseSurveyView.C1FlexCosts
                ' Cost columns are two thirds of mnCol2X wide; a mnCol2X of 120 gives 80.
                nColWidth = 2 * mnCol2X / 3
                For j = 0 To grdC1FlexGrid.Rows.Count - 1
                    msX = mnMarginLeft + mnTextMargin
                    k = 0
                    ' Columns 0 to 6 of the row are walked. The loop exits after column 6 and
                    ' moves down one line, so seven cells make up each printed row.
                    Do
                        ' When column 4 of a row compares equal to Nothing, nothing is drawn for
                        ' that row, but x and y still advance, leaving a blank line.
                        If grdC1FlexGrid(j, 4) <> Nothing Then
                            strText = CStr(grdC1FlexGrid(j, k))
                            ' Column 0 is never reformatted. Numeric cells in column 5 get one
                            ' decimal and those in other columns get two.
                            If k > 0 AndAlso IsNumeric(strText) Then
                                If k = 5 Then
                                    strText = Format(Double.Parse(strText, gFileCulture), AppStrings.StrDecimal1Format)
                                Else
                                    strText = Format(Double.Parse(strText, gFileCulture), AppStrings.StrDecimal2Format)
                                End If
                            End If
                            ' From column 2 on, data rows are right-aligned to the middle of the
                            ' column. With a column 80 wide and text 30 wide, the text starts at
                            ' msX+10 and ends at msX+40. Header row 0 is instead centred on the
                            ' quarter point, starting at msX+5.
                            If k > 1 And j > 0 Then
                                sngXPos = msX + nColWidth / 2 - mobje.Graphics.MeasureString(strText, mobjBodyFont, nColWidth).Width
                                e.Graphics.DrawString(strText, mobjBodyFont, Brushes.Black, sngXPos, msY)
                            ElseIf k > 1 And j = 0 Then
                                sngXPos = msX + nColWidth / 4 - mobje.Graphics.MeasureString(strText, mobjBodyFont, nColWidth).Width / 2
                                e.Graphics.DrawString(strText, mobjBodyFont, Brushes.Black, sngXPos, msY)
                            Else
                                e.Graphics.DrawString(strText, mobjBodyFont, Brushes.Black, msX, msY)
                            End If
                        End If
                        ' Column 1 takes two column widths, so every column after it is shifted
                        ' right by one extra width.
                        If k = 1 Then
                            msX = msX + nColWidth * 2
                        Else
                            msX = msX + nColWidth
                        End If
                        k = k + 1
                        If k = 7 Then
                            msY = msY + mobjBodyFont.Height + mnLineSpacing
                            Exit Do
                        End If
                    Loop
                    ' A rule follows the header row 0 and row 5, placed half a line spacing below
                    ' the next line position.
                    If j = 0 Or j = 5 Then
                        msX = mnMarginLeft + mnTextMargin
                        msY = msY + mobjBodyFont.Height + mnLineSpacing / 2
                        e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                        msY += 10
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints label/value pairs, with labels at the text margin and values at mnCol2X, starting
    ''' from the current msY. It then wraps the survey notes into the rest of the page. It relies on
    ''' mobje, mobjPulseSurvey and the column and spacing fields set by PrintPage.
    ''' </summary>
    Private Sub PrintSummary()
        Dim nWidth, nLines As Integer
        Dim sFormat As StringFormat
        Dim printSizeF As SizeF

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryTitle, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjPulseSurvey.SurveyName, mobjBodyFont, Brushes.Black, msX, msY)
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLocation, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjPulseSurvey.SurveyLocation, mobjBodyFont, Brushes.Black, msX, msY)
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryCreatedBy, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjPulseSurvey.CreatedBy, mobjBodyFont, Brushes.Black, msX, msY)
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryFrom, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(CStr(mobjPulseSurvey.StartDate), mobjBodyFont, Brushes.Black, msX, msY)
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryTo, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(CStr(mobjPulseSurvey.EndDate), mobjBodyFont, Brushes.Black, msX, msY)
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLogInterval, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjPulseSurvey.LogIntervalSecs & " " & AppStrings.Secs, mobjBodyFont, Brushes.Black, msX, msY)
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLoggerType, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjPulseSurvey.LoggerType, mobjBodyFont, Brushes.Black, msX, msY)
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLoggerName, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjPulseSurvey.LoggerName, mobjBodyFont, Brushes.Black, msX, msY)
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLoggerNumber, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjPulseSurvey.LoggerSerialNumber, mobjBodyFont, Brushes.Black, msX, msY)
        msY = msY + mobjBodyFont.Height + mnLineSpacing
        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryNotes, mobjBodyFont, Brushes.Black, msX, msY)

        ' LineLimit keeps the last line from being drawn partly clipped, so only whole lines of
        ' the notes appear within the box.
        sFormat = New StringFormat(StringFormatFlags.LineLimit)

        printSizeF = New SizeF(mnPrintAreaWidth - 2 * mnTextMargin - mnCol2X, mnMarginTop + mnPrintAreaHeight - msY)
        ' The measurement uses the same box as the drawing below, so nLines is the number of note
        ' lines that will actually appear. Notes longer than the rest of the page are cut off.
        mobje.Graphics.MeasureString(mobjPulseSurvey.SurveyNotes, mobjBodyFont, printSizeF, sFormat, nWidth, nLines)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        Dim notesRect As Drawing.Rectangle = New Drawing.Rectangle(msX, msY, mnPrintAreaWidth - 2 * mnTextMargin - mnCol2X, mnMarginTop + mnPrintAreaHeight - msY)
        mobje.Graphics.DrawString(mobjPulseSurvey.SurveyNotes, mobjBodyFont, Brushes.Black, notesRect, sFormat)
        sFormat.Dispose()

        msX = mnMarginLeft + mnTextMargin
        ' Moves below the notes by their line count plus two spacings. For example, 3 lines at
        ' font height 16 with spacing 8 add 48 + 16 = 64.
        msY = msY + (nLines * mobjBodyFont.Height) + (mnLineSpacing * 2)
        ' The closing rule is left out when msY is within 100 of the bottom of the print area.
        If msY < mnMarginTop + mnPrintAreaHeight - 100 Then mobje.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
    End Sub

    ''' <summary>
    ''' Centres a title horizontally within the print area at a fixed 20 below the top margin, and
    ''' leaves msY below it. Page layouts that follow depend on this reset of msY.
    ''' </summary>
    Private Sub DrawPageTitle(ByVal strTitle As String)

        Dim leSize As SizeF

        ' Draw the report title.
        leSize = mobje.Graphics.MeasureString(strTitle, mobjTitleFont)
        ' For a print area 650 wide and a title measuring 250, the title starts 200 in from the
        ' left margin.
        msX = mnMarginLeft + ((mnPrintAreaWidth - leSize.Width) / 2)
        msY = mnMarginTop + 20
        mobje.Graphics.DrawString(strTitle, mobjTitleFont, Brushes.Black, msX, msY)
        msY += mobjTitleFont.Height
        msY += 10 ' Pad an extra 10 points below the title.

    End Sub

End Class
