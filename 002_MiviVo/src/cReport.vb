' Prints a survey report through a PrintDocument, taking the chart, survey details, statistics
' grid, cost grid and tariff text from an assigned survey view form. Each PrintPage call draws one
' page, chosen by a page counter that BeginPrint resets. In portrait the job is one page: the
' chart, then the summary. In landscape it is four pages: chart, summary, statistics, costs. The
' drawing cursor, current page arguments, print-area size and column offsets are fields shared by
' PrintPage, PrintSummary and DrawPageTitle, so the helpers only work when called from PrintPage
' after those fields are set.
Imports System.Drawing.Printing

Public Class cReport

    ''' <summary>
    ''' Defaults to True, so a border around the print area is drawn on every page unless a caller
    ''' turns it off.
    ''' </summary>
    Private mbFrame As Boolean = True
    Private mstrTitle As String
    Private mobjTitleFont As Font
    Private mobjBodyFont As Font
    ''' <summary>
    ''' Number of PrintPage calls in the current job; reset to 0 in BeginPrint and compared against
    ''' 1 to 4 to pick the page content.
    ''' </summary>
    Private mnPageCount As Integer
    ''' <summary>
    ''' Drawing cursor shared by PrintPage, PrintSummary and DrawPageTitle; each section draws at
    ''' msY and then moves it down.
    ''' </summary>
    Private msX As Single
    Private msY As Single
    ''' <summary>
    ''' Kept so the helper methods draw on the same Graphics as the page being printed.
    ''' </summary>
    Private mobje As PrintPageEventArgs
    Private mobjSurvey As cSurvey
    ''' <summary>
    ''' Recomputed from the document's default page settings on every page, and swapped with the
    ''' height in landscape.
    ''' </summary>
    Private mnPrintAreaWidth As Integer
    Private mnPrintAreaHeight As Integer
    Private mnMarginLeft As Integer ' point
    Private mnMarginTop As Integer ' point
    ''' <summary>
    ''' Inset of text and horizontal rules from the frame; set to 30 at the start of each page's
    ''' content.
    ''' </summary>
    Private mnTextMargin As Integer
    ''' <summary>
    ''' Column offsets measured from the text margin: mnCol2X is 1.5 times the width of the
    ''' logger-number label, and the others are 2, 3 and 4 times that, e.g. label width 100 gives
    ''' 150, 300, 450 and 600.
    ''' </summary>
    Private mnCol2X, mnCol3X, mnCol4X, mnCol5X As Integer
    ''' <summary>
    ''' Extra gap added after each text row, half the body font height, e.g. a height of 16 gives 8,
    ''' so rows are 24 apart.
    ''' </summary>
    Private mnLineSpacing As Integer
    Private mobjSurveyView As frmSurveyView

    ''' <summary>
    ''' Declared WithEvents, so the BeginPrint and PrintPage handlers below attach to whichever
    ''' document is assigned through the PrintDocument property.
    ''' </summary>
    Private WithEvents mobjPrintDocument As PrintDocument
    Private m_AppStrings As ApplicationStrings

    ''' <summary>
    ''' CType throws if the current language object is not an ApplicationStrings; the default title
    ''' is then read from it.
    ''' </summary>
    Public Sub New()
        m_AppStrings = CType(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)
        PopulateString()
    End Sub


    Private Sub PopulateString()
        mstrTitle = AppStrings.SurveyCommonReportTitle
    End Sub


    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_AppStrings
        End Get
    End Property


    Public Property Frame() As Boolean
        Get
            Return mbFrame
        End Get
        Set(ByVal vNewValue As Boolean)
            mbFrame = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' Setting this to Nothing or an empty string suppresses the title on page one, because VB
    ''' compares both as equal to Nothing.
    ''' </summary>
    Public Property Title() As String
        Get
            Return mstrTitle
        End Get
        Set(ByVal vNewValue As String)
            mstrTitle = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' Must be assigned before PrintPreview; assigning it binds this object's event handlers to the
    ''' new document.
    ''' </summary>
    Public Property PrintDocument() As PrintDocument
        Get
            Return mobjPrintDocument
        End Get
        Set(ByVal vobjPrintDocument As PrintDocument)
            mobjPrintDocument = vobjPrintDocument
        End Set
    End Property


    ''' <summary>
    ''' Must be assigned before printing: PrintPage reads the chart, survey, grids and tariff combo
    ''' from this form without checking for Nothing.
    ''' </summary>
    Public Property SurveyView() As frmSurveyView
        Get
            Return mobjSurveyView
        End Get
        Set(ByVal vobjSurveyView As frmSurveyView)
            mobjSurveyView = vobjSurveyView
        End Set
    End Property


    ''' <summary>
    ''' The preview dialog renders the document, which raises BeginPrint and then PrintPage once per
    ''' page; only the dialog is disposed, and the document stays owned by the caller.
    ''' </summary>
    Public Sub PrintPreview()
        Dim objPrintPreview As PrintPreviewDialog

        objPrintPreview = New PrintPreviewDialog
        objPrintPreview.Document = mobjPrintDocument
        objPrintPreview.ShowDialog()
        objPrintPreview.Dispose()
    End Sub


    ''' <summary>
    ''' Runs at the start of every print or preview run, so the page counter starts again at 1. The
    ''' fonts are recreated each time because the statistics page replaces the body font while it
    ''' draws.
    ''' </summary>
    Private Sub mobjPrintDocument_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles mobjPrintDocument.BeginPrint
        mnPageCount = 0
        If mobjTitleFont IsNot Nothing Then mobjTitleFont.Dispose()
        If mobjBodyFont IsNot Nothing Then mobjBodyFont.Dispose()
        mobjTitleFont = New Font("Arial", 24, FontStyle.Regular)
        mobjBodyFont = New Font("Arial", 10, FontStyle.Regular)
    End Sub


    ''' <summary>
    ''' Draws the page selected by mnPageCount and sets HasMorePages to continue or end the job.
    ''' Because HasMorePages starts each page as False, page four, which never sets it, ends a
    ''' landscape job.
    ''' </summary>
    Private Sub mobjPrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles mobjPrintDocument.PrintPage
        Dim bLandScape As Boolean
        Dim nMarginTemp As Integer
        Dim nHeight As Integer
        Dim nWidth As Integer
        Dim objChart As DataVisualization.Charting.Chart
        Dim objRect As Rectangle
        Dim nRow As Integer
        Dim strValue As String
        Dim nCol As Integer
        Dim nColWidth As Integer
        Dim sText As String
        Dim nXPos As Single
        Dim objSettings As System.Drawing.Printing.PageSettings
        Dim objFlex As C1.Win.C1FlexGrid.C1FlexGrid
        Dim objOldFont As Font

        mobje = e
        mnPageCount = mnPageCount + 1

        objChart = mobjSurveyView.Chart1
        mobjSurvey = mobjSurveyView.GetSurvey

        ' Print area is paper size minus margins, in the page settings' units, e.g. 850 by 1100
        ' paper with margins of 100 gives 650 by 900.
        objSettings = mobjPrintDocument.DefaultPageSettings
        mnPrintAreaHeight = objSettings.PaperSize.Height - objSettings.Margins.Top - objSettings.Margins.Bottom
        mnPrintAreaWidth = objSettings.PaperSize.Width - objSettings.Margins.Left - objSettings.Margins.Right
        mnMarginLeft = objSettings.Margins.Left
        mnMarginTop = objSettings.Margins.Top
        objSettings = Nothing

        ' Paper size is read in its portrait form, so in landscape width and height are swapped to
        ' match the rotated page, e.g. 650 by 900 becomes 900 by 650.
        bLandScape = mobjPrintDocument.DefaultPageSettings.Landscape
        If bLandScape Then
            nMarginTemp = mnPrintAreaHeight
            mnPrintAreaHeight = mnPrintAreaWidth
            mnPrintAreaWidth = nMarginTemp
        End If

        ' Four lines outline the print area; the cursor is left at the top-left margin corner.
        If mbFrame Then
            msX = mnMarginLeft
            msY = mnMarginTop
            e.Graphics.DrawLine(Pens.Black, msX, msY, msX + mnPrintAreaWidth, msY)
            e.Graphics.DrawLine(Pens.Black, msX, msY + mnPrintAreaHeight, msX + mnPrintAreaWidth, msY + mnPrintAreaHeight)
            e.Graphics.DrawLine(Pens.Black, msX, msY, msX, msY + mnPrintAreaHeight)
            e.Graphics.DrawLine(Pens.Black, msX + mnPrintAreaWidth, msY, msX + mnPrintAreaWidth, msY + mnPrintAreaHeight)
        End If

        If mnPageCount = 1 Then
            If mstrTitle <> Nothing Then
                DrawPageTitle(mstrTitle)
            End If

            mnTextMargin = 30
            msX = mnMarginLeft + mnTextMargin
            ' The rule sits under the title at the msY that DrawPageTitle left.
            e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
            msY = msY + 10

            ' Font height times 0.5 is converted back to an Integer, so an odd height rounds, e.g.
            ' 15 gives 7.5, stored as 8.
            mnLineSpacing = mobjBodyFont.Height * 0.5
            ' Column offsets are fixed once on page one and reused by the later pages and by
            ' PrintSummary.
            mnCol2X = 1.5 * e.Graphics.MeasureString(AppStrings.SurveyCommonSummaryLoggerNumber, mobjBodyFont).Width
            mnCol3X = mnCol2X * 2
            mnCol4X = mnCol2X * 3
            mnCol5X = mnCol2X * 4

            msX = mnMarginLeft + mnTextMargin
            e.Graphics.DrawString(AppStrings.SurveyCommonSummaryTitle, mobjBodyFont, Brushes.Black, msX, msY)
            msX = mnMarginLeft + mnTextMargin + mnCol2X
            e.Graphics.DrawString(mobjSurvey.SurveyName, mobjBodyFont, Brushes.Black, msX, msY)

            msY = msY + mobjBodyFont.Height + mnLineSpacing

            msX = mnMarginLeft + mnTextMargin
            e.Graphics.DrawString(AppStrings.SurveyCommonSummaryLocation, mobjBodyFont, Brushes.Black, msX, msY)
            msX = mnMarginLeft + mnTextMargin + mnCol2X
            e.Graphics.DrawString(mobjSurvey.SurveyLocation, mobjBodyFont, Brushes.Black, msX, msY)

            msY = msY + mobjBodyFont.Height + mnLineSpacing

            msX = mnMarginLeft + mnTextMargin
            e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
            msY = msY + mobjBodyFont.Height + mnLineSpacing

            ' The chart spans the full print width; in landscape it fills the rest of the page,
            ' and in portrait it is half as tall as it is wide, e.g. width 650 gives height 325.
            nWidth = mnPrintAreaWidth
            If bLandScape Then
                nHeight = mnMarginTop + mnPrintAreaHeight - msY
            Else
                nHeight = nWidth / 2
            End If

            ' The chart rectangle is inset 2 units on the left and 4 in width so it stays inside
            ' the frame lines.
            msX = mnMarginLeft + 2
            objRect = New Rectangle(msX, msY, nWidth - 4, nHeight)
            objChart.Printing.PrintPaint(e.Graphics, objRect)

            msY = msY + objRect.Height

            ' Portrait fits the summary under the chart and ends the job; landscape moves the
            ' summary to a page of its own.
            If Not bLandScape Then
                PrintSummary()
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        End If

        ' Reached only in landscape, because a portrait job stops after page one.
        If mnPageCount = 2 Then
            If bLandScape Then
                ' DrawPageTitle moves msY back to the top of the page, so this page's content
                ' starts below the new title.
                DrawPageTitle(AppStrings.SurveyCommonSummaryPrintTitle)

                mnTextMargin = 30
                msX = mnMarginLeft + mnTextMargin
                e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                msY = msY + 10

                ' Two extra half-line gaps separate the rule from the summary rows.
                msY = msY + 2 * mnLineSpacing

                PrintSummary()
                e.HasMorePages = True
            End If
        End If

        If mnPageCount = 3 Then
            If bLandScape Then
                DrawPageTitle(AppStrings.SurveyCommonStatsPrintTitle)

                mnTextMargin = 30
                msX = mnMarginLeft + mnTextMargin
                e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                msY = msY + 10

                msY = msY + (2 * mnLineSpacing)

                ' Copies the on-screen statistics grid row by row into five columns: a label, then
                ' four values at the column offsets.
                objFlex = mobjSurveyView.C1FlexStatistics
                With objFlex
                    For nRow = 0 To .Rows.Count - 1
                        ' The body font is rebuilt for every row, bold for row 7 and regular
                        ' otherwise. The new font is created from the old one before the old one
                        ' is disposed, and that order is needed.
                        objOldFont = mobjBodyFont
                        If nRow = 7 Then
                            mobjBodyFont = New Font(mobjBodyFont, FontStyle.Bold)
                        Else
                            mobjBodyFont = New Font(mobjBodyFont, FontStyle.Regular)
                        End If
                        objOldFont.Dispose()

                        msX = mnMarginLeft + mnTextMargin
                        e.Graphics.DrawString(.Item(nRow, 0), mobjBodyFont, Brushes.Black, msX, msY)

                        msX = mnMarginLeft + mnTextMargin + mnCol2X
                        ' Numeric cells are parsed with gFileCulture and reformatted: row 5 of
                        ' this column to a whole number (e.g. "12.6" prints as "13"), and the rest
                        ' with the two-decimal format string. Non-numeric cells are printed
                        ' unchanged.
                        strValue = .Item(nRow, 1)
                        If IsNumeric(strValue) Then
                            If nRow = 5 Then
                                strValue = Format(Double.Parse(strValue, gFileCulture), "0")
                            Else
                                strValue = Format(Double.Parse(strValue, gFileCulture), AppStrings.StrDecimal2Format)
                            End If
                        End If
                        e.Graphics.DrawString(strValue, mobjBodyFont, Brushes.Black, msX, msY)

                        msX = mnMarginLeft + mnTextMargin + mnCol3X
                        strValue = .Item(nRow, 2)
                        If IsNumeric(strValue) Then
                            strValue = Format(Double.Parse(strValue, gFileCulture), AppStrings.StrDecimal2Format)
                        End If
                        e.Graphics.DrawString(strValue, mobjBodyFont, Brushes.Black, msX, msY)

                        msX = mnMarginLeft + mnTextMargin + mnCol4X
                        strValue = .Item(nRow, 3)
                        If IsNumeric(strValue) Then
                            strValue = Format(Double.Parse(strValue, gFileCulture), AppStrings.StrDecimal2Format)
                        End If
                        e.Graphics.DrawString(strValue, mobjBodyFont, Brushes.Black, msX, msY)

                        msX = mnMarginLeft + mnTextMargin + mnCol5X
                        strValue = .Item(nRow, 4)
                        If IsNumeric(strValue) Then
                            strValue = Format(Double.Parse(strValue, gFileCulture), AppStrings.StrDecimal2Format)
                        End If
                        e.Graphics.DrawString(strValue, mobjBodyFont, Brushes.Black, msX, msY)

                        msY = msY + mobjBodyFont.Height + mnLineSpacing
                        ' Horizontal rules after rows 7 and 20 separate groups of statistics.
                        If nRow = 7 Or nRow = 20 Then
                            msX = mnMarginLeft + mnTextMargin
                            e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                            msY = msY + 10
                        End If
                    Next
                End With

                ' Continues the job to the costs page.
                e.HasMorePages = True
            End If
        End If


        If mnPageCount = 4 Then
            If bLandScape Then
                DrawPageTitle(AppStrings.SurveyCommonCostsPrintTitle)

                mnTextMargin = 30
                msX = mnMarginLeft + mnTextMargin
                e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                msY = msY + 10

                msY = msY + 2 * mnLineSpacing

                ' The tariff line starts at the text margin that the rule above left in msX.
                e.Graphics.DrawString(AppStrings.SurveyCommonCostsPrintTariff & " " & mobjSurveyView.cboTariffs.Text, mobjBodyFont, Brushes.Black, msX, msY)
                msY = msY + mobjBodyFont.Height + mnLineSpacing

                ' A second advance leaves a blank line before the grid.
                msY = msY + mobjBodyFont.Height + mnLineSpacing

                objFlex = mobjSurveyView.C1FlexCosts
                ' Base column width for the costs grid is two thirds of mnCol2X, e.g. 150 gives
                ' 100.
                nColWidth = 2 * mnCol2X / 3
                With objFlex
                    ' Each grid row is drawn as seven columns. The loop exits after column 6, and
                    ' the cursor moves down one row even when the cells were skipped.
                    For nRow = 0 To .Rows.Count - 1
                        msX = mnMarginLeft + mnTextMargin
                        nCol = 0
                        Do
                            ' A row whose column 4 is empty draws nothing, but it still uses up
                            ' horizontal and vertical space.
                            If .Item(nRow, 4) <> Nothing Then
                                sText = .Item(nRow, nCol)

                                ' Column 0 is never reformatted; numeric values use one decimal in
                                ' column 5 and two decimals in the other columns.
                                If nCol > 0 AndAlso IsNumeric(sText) Then
                                    If nCol = 5 Then
                                        sText = Format(Double.Parse(sText, gFileCulture), AppStrings.StrDecimal1Format)
                                    Else
                                        sText = Format(Double.Parse(sText, gFileCulture), AppStrings.StrDecimal2Format)
                                    End If
                                End If

                                ' Data cells are right-aligned so the text ends at the middle of
                                ' the column, e.g. msX 400, width 100 and text width 30 give x
                                ' 420, ending at 450. Header cells are centred on the first
                                ' quarter: 400 + 25 - 15 = 410.
                                If nCol > 1 And nRow > 0 Then
                                    nXPos = msX + (nColWidth / 2) - mobje.Graphics.MeasureString(sText, mobjBodyFont, nColWidth).Width
                                    e.Graphics.DrawString(sText, mobjBodyFont, Brushes.Black, nXPos, msY)
                                ElseIf nCol > 1 And nRow = 0 Then
                                    nXPos = msX + (nColWidth / 4) - (mobje.Graphics.MeasureString(sText, mobjBodyFont, nColWidth).Width / 2)
                                    e.Graphics.DrawString(sText, mobjBodyFont, Brushes.Black, nXPos, msY)
                                Else
                                    e.Graphics.DrawString(sText, mobjBodyFont, Brushes.Black, msX, msY)
                                End If
                            End If

                            ' Column 1 takes two base widths, so the columns start at offsets 0,
                            ' 1, 3, 4, 5, 6 and 7 times nColWidth.
                            If nCol = 1 Then
                                msX = msX + (nColWidth * 2)
                            Else
                                msX = msX + nColWidth
                            End If

                            nCol = nCol + 1

                            If nCol = 7 Then
                                msY = msY + mobjBodyFont.Height + mnLineSpacing
                                Exit Do
                            End If
                        Loop
                        ' Rules go under the header row and after row 5, with only half the usual
                        ' line gap before them.
                        If nRow = 0 Or nRow = 5 Then
                            msX = mnMarginLeft + mnTextMargin
                            msY = msY + mobjBodyFont.Height + mnLineSpacing / 2
                            e.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
                            msY = msY + 10
                        End If
                    Next
                End With
            End If
        End If
    End Sub


    ''' <summary>
    ''' Draws label and value pairs, each label at the text margin and its value at mnCol2X,
    ''' starting at the current msY. It depends on mobje, mnTextMargin, mnCol2X and mnLineSpacing
    ''' already being set by PrintPage.
    ''' </summary>
    Private Sub PrintSummary()
        Dim objStringFormat As StringFormat
        Dim nCharsFit As Integer
        Dim nLinesFit As Integer
        Dim objSizef As SizeF
        Dim objRect As Rectangle

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryTitle, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.SurveyName, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLocation, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.SurveyLocation, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryCreatedBy, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.CreatedBy, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryFrom, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.StartDate, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryTo, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.EndDate, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLogInterval, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.LogIntervalSecs & " " & AppStrings.Secs, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLoggerType, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.LoggerType, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLoggerName, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.LoggerName, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryLoggerNumber, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.LoggerSerialNumber, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.ProSurveySupply, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.SupplyTypeString, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.Voltage, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.Voltage, mobjBodyFont, Brushes.Black, msX, msY)

        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.ProSurveyPowerFactor, mobjBodyFont, Brushes.Black, msX, msY)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        mobje.Graphics.DrawString(mobjSurvey.PowerFactor, mobjBodyFont, Brushes.Black, msX, msY)


        msY = msY + mobjBodyFont.Height + mnLineSpacing

        msX = mnMarginLeft + mnTextMargin
        mobje.Graphics.DrawString(AppStrings.SurveyCommonSummaryNotes, mobjBodyFont, Brushes.Black, msX, msY)

        ' LineLimit keeps only whole lines inside the box that runs from msY to the bottom of the
        ' print area. MeasureString reports how many lines fit, which is then used to move the
        ' cursor past the notes.
        objStringFormat = New StringFormat(StringFormatFlags.LineLimit)
        ' The notes box is the print width minus both text margins and the label column, e.g. 900
        ' - 60 - 150 = 690 wide.
        objSizef = New SizeF(mnPrintAreaWidth - (2 * mnTextMargin) - mnCol2X, mnMarginTop + mnPrintAreaHeight - msY)
        mobje.Graphics.MeasureString(mobjSurvey.SurveyNotes, mobjBodyFont, objSizef, objStringFormat, nCharsFit, nLinesFit)
        msX = mnMarginLeft + mnTextMargin + mnCol2X
        objRect = New Rectangle(msX, msY, mnPrintAreaWidth - (2 * mnTextMargin) - mnCol2X, mnMarginTop + mnPrintAreaHeight - msY)
        mobje.Graphics.DrawString(mobjSurvey.SurveyNotes, mobjBodyFont, Brushes.Black, objRect, objStringFormat)
        objStringFormat.Dispose()

        msX = mnMarginLeft + mnTextMargin
        ' The cursor moves by the measured line count, not by the full box height, plus two line
        ' gaps.
        msY = msY + (nLinesFit * mobjBodyFont.Height) + (mnLineSpacing * 2)
        ' The closing rule is drawn only when at least 100 units remain above the bottom of the
        ' print area.
        If msY < mnMarginTop + mnPrintAreaHeight - 100 Then
            mobje.Graphics.DrawLine(Pens.Black, msX, msY, mnMarginLeft + mnPrintAreaWidth - mnTextMargin, msY)
        End If
    End Sub


    ''' <summary>
    ''' Centres the title horizontally in the print area using the title font, 20 units below the
    ''' top margin, and leaves msY 10 units below it. It overwrites msX and msY and needs mobje and
    ''' the fonts from BeginPrint, so it only works inside PrintPage.
    ''' </summary>
    Private Sub DrawPageTitle(ByVal strTitle As String)
        Dim objsizeF As SizeF

        objsizeF = mobje.Graphics.MeasureString(strTitle, mobjTitleFont)
        msX = mnMarginLeft + (mnPrintAreaWidth - objsizeF.Width) / 2
        msY = mnMarginTop + 20
        mobje.Graphics.DrawString(strTitle, mobjTitleFont, Brushes.Black, msX, msY)
        msY = msY + mobjTitleFont.Height
        msY = msY + 10

    End Sub

End Class
