Option Strict On

''' <summary>
''' Prints a DataGridView on a PrintDocument: the header text at the top of every page, then the
''' grid's visible columns in display order (their header texts when the grid shows them) and its
''' visible rows, as many rows to a page as fit within the margins, over as many pages as needed.
''' Columns keep their on-screen widths, scaled down together when the grid is wider than the page.
''' </summary>
Public Class cDataGridViewPrinter

    Private Const CELL_PADDING As Integer = 2

    Private m_Header As String
    Private m_DataGridView As DataGridView
    Private WithEvents m_PrintDocument As System.Drawing.Printing.PrintDocument

    ' Index of the next grid row to print. BeginPrint sets it back to the first row, so the same
    ' document can be printed again.
    Private m_NextRow As Integer

    Public Sub SetHeader(ByVal strHeader As String)
        m_Header = strHeader
    End Sub

    Public Sub SetDataGridView(ByVal objDGV As DataGridView)
        m_DataGridView = objDGV
    End Sub

    Public Sub SetPrintDocument(ByVal objPrintDoc As System.Drawing.Printing.PrintDocument)
        m_PrintDocument = objPrintDoc
        ' Mono's printer graphics misplace text (see the stand-in), so the pages print as pictures.
        m_PrintDocument.PrintController = New PicturePrintController()
    End Sub

    Private Sub m_PrintDocument_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles m_PrintDocument.BeginPrint
        m_NextRow = 0
    End Sub

    Private Sub m_PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_PrintDocument.PrintPage
        Dim g As Graphics = e.Graphics
        Dim rPage As Rectangle = e.MarginBounds
        Dim lstColumns As New List(Of DataGridViewColumn)
        Dim arrLeft() As Integer
        Dim arrWidth() As Integer
        Dim objColumn As DataGridViewColumn
        Dim nTotalWidth As Integer
        Dim dScale As Double
        Dim nY As Integer
        Dim nHeight As Integer
        Dim nRowsOnPage As Integer
        Dim i As Integer

        ' Visible columns in the order they are shown on screen.
        For Each objColumn In m_DataGridView.Columns
            If objColumn.Visible Then
                lstColumns.Add(objColumn)
                nTotalWidth += objColumn.Width
            End If
        Next
        lstColumns.Sort(Function(x, y) x.DisplayIndex.CompareTo(y.DisplayIndex))

        ' A grid wider than the page has every column narrowed by the same factor.
        dScale = 1
        If nTotalWidth > rPage.Width Then dScale = rPage.Width / nTotalWidth
        ReDim arrLeft(lstColumns.Count - 1)
        ReDim arrWidth(lstColumns.Count - 1)
        For i = 0 To lstColumns.Count - 1
            arrWidth(i) = CInt(Math.Floor(lstColumns(i).Width * dScale))
            If i = 0 Then
                arrLeft(i) = rPage.Left
            Else
                arrLeft(i) = arrLeft(i - 1) + arrWidth(i - 1)
            End If
        Next

        Dim objFont As Font = m_DataGridView.Font
        Using objBoldFont As New Font(m_DataGridView.Font, FontStyle.Bold), _
              objHeaderFont As New Font(m_DataGridView.Font.FontFamily, m_DataGridView.Font.Size * 1.5F, FontStyle.Bold)

            nY = rPage.Top

            ' Header text
            If Not String.IsNullOrEmpty(m_Header) Then
                nHeight = CInt(Math.Ceiling(g.MeasureString(m_Header, objHeaderFont, rPage.Width).Height))
                g.DrawString(m_Header, objHeaderFont, Brushes.Black, New RectangleF(rPage.Left, nY, rPage.Width, nHeight))
                nY += nHeight + objFont.Height
            End If

            ' Column headers
            If m_DataGridView.ColumnHeadersVisible Then
                Dim arrText(lstColumns.Count - 1) As String
                For i = 0 To lstColumns.Count - 1
                    arrText(i) = lstColumns(i).HeaderText
                Next
                nHeight = GetRowHeight(g, objBoldFont, arrText, arrWidth, rPage.Height)
                For i = 0 To lstColumns.Count - 1
                    Dim rCell As New Rectangle(arrLeft(i), nY, arrWidth(i), nHeight)
                    g.FillRectangle(Brushes.LightGray, rCell)
                    DrawCell(g, objBoldFont, arrText(i), rCell, lstColumns(i).HeaderCell.InheritedStyle.Alignment)
                Next
                nY += nHeight
            End If

            ' Rows, until the page is full. Each page takes at least one row, so a row taller
            ' than the page cannot stop the printing.
            SkipUnprintedRows()
            While m_NextRow < m_DataGridView.Rows.Count
                Dim objRow As DataGridViewRow = m_DataGridView.Rows(m_NextRow)
                Dim arrText(lstColumns.Count - 1) As String
                For i = 0 To lstColumns.Count - 1
                    Dim oValue As Object = objRow.Cells(lstColumns(i).Index).FormattedValue
                    If oValue Is Nothing Then arrText(i) = String.Empty Else arrText(i) = oValue.ToString
                Next
                nHeight = GetRowHeight(g, objFont, arrText, arrWidth, rPage.Height)
                If nRowsOnPage > 0 And nY + nHeight > rPage.Bottom Then Exit While

                For i = 0 To lstColumns.Count - 1
                    DrawCell(g, objFont, arrText(i), New Rectangle(arrLeft(i), nY, arrWidth(i), nHeight), objRow.Cells(lstColumns(i).Index).InheritedStyle.Alignment)
                Next
                nY += nHeight
                nRowsOnPage += 1
                m_NextRow += 1
                SkipUnprintedRows()
            End While
        End Using

        e.HasMorePages = (m_NextRow < m_DataGridView.Rows.Count)
    End Sub

    ''' <summary>
    ''' Moves m_NextRow past hidden rows and the grid's new-row placeholder.
    ''' </summary>
    Private Sub SkipUnprintedRows()
        While m_NextRow < m_DataGridView.Rows.Count
            If m_DataGridView.Rows(m_NextRow).Visible And Not m_DataGridView.Rows(m_NextRow).IsNewRow Then Exit While
            m_NextRow += 1
        End While
    End Sub

    ''' <summary>
    ''' The height that shows every text of a row wrapped to its column width, no more than
    ''' nMaxHeight (a page's height between the margins).
    ''' </summary>
    Private Function GetRowHeight(ByVal g As Graphics, ByVal objFont As Font, ByVal arrText() As String, ByVal arrWidth() As Integer, ByVal nMaxHeight As Integer) As Integer
        Dim nHeight As Integer = objFont.Height
        Dim i As Integer

        For i = 0 To arrText.Length - 1
            Dim nTextWidth As Integer = Math.Max(1, arrWidth(i) - 2 * CELL_PADDING)
            nHeight = Math.Max(nHeight, CInt(Math.Ceiling(g.MeasureString(arrText(i), objFont, nTextWidth).Height)))
        Next
        nHeight += 2 * CELL_PADDING
        If nHeight > nMaxHeight Then nHeight = nMaxHeight
        Return nHeight
    End Function

    Private Sub DrawCell(ByVal g As Graphics, ByVal objFont As Font, ByVal sText As String, ByVal rCell As Rectangle, ByVal eAlignment As DataGridViewContentAlignment)
        Dim rText As New RectangleF(rCell.Left + CELL_PADDING, rCell.Top + CELL_PADDING, rCell.Width - 2 * CELL_PADDING, rCell.Height - 2 * CELL_PADDING)

        Using objFormat As New StringFormat
            Select Case eAlignment
                Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                    objFormat.Alignment = StringAlignment.Far
                Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                    objFormat.Alignment = StringAlignment.Center
                Case Else
                    objFormat.Alignment = StringAlignment.Near
            End Select
            objFormat.LineAlignment = StringAlignment.Center
            objFormat.Trimming = StringTrimming.EllipsisCharacter

            g.DrawString(sText, objFont, Brushes.Black, rText, objFormat)
        End Using
        g.DrawRectangle(Pens.Gray, rCell)
    End Sub

End Class
