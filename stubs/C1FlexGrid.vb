' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): a small Windows Forms grid holding the
' members MiviVo uses (alarm managers, reports, frmMDIMain, the three survey views). Cell store with
' rows and columns, named columns, styles read from the designer's style strings, binding to a
' DataView/DataTable, selection and clipboard text, in-place editing with BeforeEdit/AfterEdit,
' painting and printing. Written from the program's usage only.

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Text

Namespace C1.Win.C1FlexGrid

    Public Enum AllowMergingEnum
        Spill = 1
    End Enum

    Public Enum AllowResizingEnum
        Columns = 1
    End Enum

    Public Enum AllowSortingEnum
        None = 0
    End Enum

    ' 0 draws both gridlines of a cell.
    Public Enum BorderDirEnum
        Horizontal = 1
        Vertical = 2
    End Enum

    Public Enum ClearFlags
        All = 0
    End Enum

    Public Enum FocusRectEnum
        None = 0
    End Enum

    Public Enum HighLightEnum
        WithFocus = 1
    End Enum

    <Flags>
    Public Enum PrintGridFlags
        None = 0
        FitToPageWidth = 1
        ShowPreviewDialog = 2
    End Enum

    Public Enum SelectionModeEnum
        CellRange = 1
    End Enum

    ' 0 (unset) aligns numbers right and other values left.
    Public Enum TextAlignEnum
        LeftCenter = 1
        CenterCenter = 2
        RightCenter = 3
    End Enum

    Public Class CellBorder
        Public Property Direction As BorderDirEnum
    End Class

    ' A style sets only what was given to it; unset values are taken from the styles below it.
    Public Class CellStyle
        Private m_WordWrap As Boolean?

        Public Property Font As System.Drawing.Font
        Public Property ForeColor As System.Drawing.Color
        Public Property BackColor As System.Drawing.Color
        Public Property TextAlign As TextAlignEnum
        Public ReadOnly Property Border As New CellBorder

        Public Property WordWrap As Boolean
            Get
                Return m_WordWrap.GetValueOrDefault()
            End Get
            Set(value As Boolean)
                m_WordWrap = value
            End Set
        End Property

        Friend Sub MergeInto(target As CellStyle)
            If Font IsNot Nothing Then target.Font = Font
            If Not ForeColor.IsEmpty Then target.ForeColor = ForeColor
            If Not BackColor.IsEmpty Then target.BackColor = BackColor
            If TextAlign <> 0 Then target.TextAlign = TextAlign
            If m_WordWrap.HasValue Then target.WordWrap = m_WordWrap.Value
            If Border.Direction <> 0 Then target.Border.Direction = Border.Direction
        End Sub
    End Class

    Public Class CellStyleCollection
        Private ReadOnly m_Styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)

        ' Entries are separated by tab or CR/LF, each "Name{Prop:Value;Prop:Value;}".
        Public Sub New(styles As String)
            If styles Is Nothing Then Return
            For Each entry As String In styles.Split(New Char() {ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim brace As Integer = entry.IndexOf("{"c)
                If brace < 1 Then Continue For
                Dim style As CellStyle = Add(entry.Substring(0, brace).Trim())
                For Each prop As String In entry.Substring(brace + 1).TrimEnd("}"c, " "c).Split(";"c)
                    Dim colon As Integer = prop.IndexOf(":"c)
                    If colon < 0 Then Continue For
                    Dim value As String = prop.Substring(colon + 1).Trim()
                    ' Only font, back and fore colour and TextAlign are taken from a style string.
                    ' Any other property in it, such as a border or word wrap, is skipped without
                    ' an error, whereas the library applies it.
                    Select Case prop.Substring(0, colon).Trim().ToLowerInvariant()
                        Case "font"
                            style.Font = CType(New FontConverter().ConvertFromInvariantString(value), Font)
                        Case "backcolor"
                            style.BackColor = CType(New ColorConverter().ConvertFromInvariantString(value), Color)
                        Case "forecolor"
                            style.ForeColor = CType(New ColorConverter().ConvertFromInvariantString(value), Color)
                        Case "textalign"
                            Dim align As TextAlignEnum
                            If [Enum].TryParse(value, True, align) Then style.TextAlign = align
                    End Select
                Next
            Next
        End Sub

        ' A name not yet known gets a new, empty style.
        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Return Add(name)
            End Get
        End Property

        Public Function Add(name As String) As CellStyle
            Dim style As CellStyle = Nothing
            If Not m_Styles.TryGetValue(name, style) Then
                style = New CellStyle()
                m_Styles.Add(name, style)
            End If
            Return style
        End Function
    End Class

    ' Row and column settings are plain values: the grid reads them when it paints, and fits its
    ' scroll bars to them then.
    Public Class Row
        Private ReadOnly m_Grid As C1FlexGrid
        Private m_Height As Integer = -1
        Friend Data As Object()
        Friend CellStyles As CellStyle()

        Public Property Style As CellStyle
        Public Property Visible As Boolean = True

        Friend Sub New(grid As C1FlexGrid, cols As Integer)
            m_Grid = grid
            Data = New Object(cols - 1) {}
            CellStyles = New CellStyle(cols - 1) {}
        End Sub

        ' Until set, a row is as high as the grid's font needs.
        Public Property Height As Integer
            Get
                Return If(m_Height < 0, m_Grid.DefaultRowHeight, m_Height)
            End Get
            Set(value As Integer)
                m_Height = value
            End Set
        End Property
    End Class

    Public Class Column
        Private ReadOnly m_Grid As C1FlexGrid
        Private m_Caption As String

        Public Property Name As String
        Public Property ComboList As String
        Public Property Style As CellStyle
        Public Property Width As Integer = 85
        Public Property Visible As Boolean = True
        ' A .NET format string applied to the column's numbers and dates outside the fixed rows.
        Public Property Format As String
        ' The type that edited text is converted to; text it can't take is refused.
        Public Property DataType As Type

        Friend Sub New(grid As C1FlexGrid)
            m_Grid = grid
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return m_Grid.Cols.List.IndexOf(Me)
            End Get
        End Property

        ' The caption is shown in fixed row 0.
        Public Property Caption As String
            Get
                Return m_Caption
            End Get
            Set(value As String)
                m_Caption = value
                If m_Grid.Rows.Fixed > 0 Then m_Grid(0, Index) = value
            End Set
        End Property
    End Class

    Public Class RowCollection
        Private ReadOnly m_Grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Row)

        Public Property Fixed As Integer = 1

        Friend Sub New(grid As C1FlexGrid)
            m_Grid = grid
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return List(index)
            End Get
        End Property

        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                If value < List.Count Then List.RemoveRange(value, List.Count - value)
                While List.Count < value
                    List.Add(New Row(m_Grid, m_Grid.Cols.Count))
                End While
                m_Grid.Changed()
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly m_Grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Column)

        Public Property Fixed As Integer = 1
        ' Columns after the fixed ones that stay in place when the grid scrolls sideways.
        Public Property Frozen As Integer

        Friend Sub New(grid As C1FlexGrid)
            m_Grid = grid
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return List(index)
            End Get
        End Property

        ' Nothing when no column has that name.
        Default Public ReadOnly Property Item(name As String) As Column
            Get
                Return List.Find(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                If value < List.Count Then List.RemoveRange(value, List.Count - value)
                While List.Count < value
                    List.Add(New Column(m_Grid))
                End While
                For Each r As Row In m_Grid.Rows.List
                    ReDim Preserve r.Data(value - 1)
                    ReDim Preserve r.CellStyles(value - 1)
                Next
                m_Grid.Changed()
            End Set
        End Property
    End Class

    Public Class CellRange
        Private ReadOnly m_Grid As C1FlexGrid
        Public r1 As Integer
        Public c1 As Integer
        Public r2 As Integer
        Public c2 As Integer

        Friend Sub New(grid As C1FlexGrid, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            m_Grid = grid
            r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
        End Sub

        ' Reads the style of the first cell; setting gives every cell of the range that style.
        Public Property Style As CellStyle
            Get
                Return m_Grid.Rows(r1).CellStyles(c1)
            End Get
            Set(value As CellStyle)
                For r As Integer = Math.Min(r1, r2) To Math.Min(Math.Max(r1, r2), m_Grid.Rows.Count - 1)
                    For c As Integer = Math.Min(c1, c2) To Math.Min(Math.Max(c1, c2), m_Grid.Cols.Count - 1)
                        m_Grid.Rows(r).CellStyles(c) = value
                    Next
                Next
                m_Grid.Invalidate()
            End Set
        End Property
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Property Cancel As Boolean

        Public Sub New(row As Integer, col As Integer)
            Me.Row = row
            Me.Col = col
        End Sub
    End Class

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Public Event BeforeEdit(sender As Object, e As RowColEventArgs)
        Public Event AfterEdit(sender As Object, e As RowColEventArgs)

        Private m_DataSource As Object
        Private m_Row, m_Col, m_RowSel, m_ColSel As Integer
        Private m_Dragging As Boolean
        Private m_Editor As Control
        Private m_EditRow, m_EditCol As Integer
        Private ReadOnly m_VBar As New VScrollBar With {.Dock = DockStyle.Right, .Visible = False}
        Private ReadOnly m_HBar As New HScrollBar With {.Dock = DockStyle.Bottom, .Visible = False}

        ''' <summary>
        ''' AllowAddNew, AllowDelete, AllowResizing, AllowSorting and FocusRect are only stored;
        ''' nothing in this stub reads them. Setting them therefore never lets the user drag a
        ''' column wider, sort by a header, add a row or delete one, which the library allows when
        ''' they are set.
        ''' </summary>
        Public Property AllowAddNew As Boolean
        Public Property AllowDelete As Boolean
        Public Property AllowEditing As Boolean = True
        Public Property AllowMerging As AllowMergingEnum
        Public Property AllowResizing As AllowResizingEnum
        Public Property AllowSorting As AllowSortingEnum
        Public Property FocusRect As FocusRectEnum
        Public Property HighLight As HighLightEnum = HighLightEnum.WithFocus
        Public Property SelectionMode As SelectionModeEnum = SelectionModeEnum.CellRange
        Public Property ExtendLastCol As Boolean
        Public Property ScrollBars As System.Windows.Forms.ScrollBars = System.Windows.Forms.ScrollBars.Both
        ''' <summary>
        ''' ColumnInfo is kept as a plain string and never applied to the columns, unlike the
        ''' library, which lays out its columns from it.
        ''' </summary>
        Public Property ColumnInfo As String
        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Cols As ColumnCollection
        Public Property Styles As New CellStyleCollection(Nothing)

        Public Sub New()
            SetStyle(ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            TabStop = True
            Rows = New RowCollection(Me)
            Cols = New ColumnCollection(Me)
            ' Setting one column and one row here gives a new grid that holds only its fixed
            ' corner cell, unlike C1FlexGrid, whose new grid starts with 50 rows and 10 columns.
            Cols.Count = 1
            Rows.Count = 1
            AddHandler m_VBar.ValueChanged, AddressOf ScrollChanged
            AddHandler m_HBar.ValueChanged, AddressOf ScrollChanged
            Controls.Add(m_VBar)
            Controls.Add(m_HBar)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Changed()
        End Sub

        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Return Rows.List(row).Data(col)
            End Get
            Set(value As Object)
                Rows.List(row).Data(col) = value
                Invalidate()
            End Set
        End Property

        Default Public Property Item(row As Integer, colName As String) As Object
            Get
                Return Me(row, ColIndex(colName))
            End Get
            Set(value As Object)
                Me(row, ColIndex(colName)) = value
            End Set
        End Property

        Private Function ColIndex(name As String) As Integer
            Return Cols.List.FindIndex(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ' A DataView or DataTable fills the columns after the fixed ones (named after the data
        ' columns, captions in fixed row 0) and the rows after the fixed ones. Nothing empties them.
        Public Property DataSource As Object
            Get
                Return m_DataSource
            End Get
            Set(value As Object)
                FinishEditing()
                m_DataSource = value
                Dim view As DataView = TryCast(value, DataView)
                If view Is Nothing AndAlso TypeOf value Is DataTable Then view = CType(value, DataTable).DefaultView
                Dim fr As Integer = Rows.Fixed, fc As Integer = Cols.Fixed
                Rows.Count = Math.Min(fr, Rows.Count)
                Cols.Count = Math.Min(fc, Cols.Count)
                If view IsNot Nothing Then
                    Dim table As DataTable = view.Table
                    Cols.Count = fc + table.Columns.Count
                    For i As Integer = 0 To table.Columns.Count - 1
                        Cols(fc + i).Name = table.Columns(i).ColumnName
                        Cols(fc + i).Caption = table.Columns(i).ColumnName
                    Next
                    Rows.Count = fr + view.Count
                    For r As Integer = 0 To view.Count - 1
                        Dim items As Object() = view(r).Row.ItemArray
                        For i As Integer = 0 To items.Length - 1
                            ' The table's values are copied into the cells once, when DataSource
                            ' is set. A cell edited afterwards changes only the grid, and later
                            ' changes to the table do not show. The library keeps a bound grid on
                            ' its data, so edits reach the table and the table's changes appear.
                            If Not IsDBNull(items(i)) Then Rows.List(fr + r).Data(fc + i) = items(i)
                        Next
                    Next
                End If
                m_Row = fr : m_Col = fc : m_RowSel = fr : m_ColSel = fc
                If m_VBar.Visible Then m_VBar.Value = 0
                Changed()
            End Set
        End Property

        Public Function GetCellRange(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As CellRange
            Return New CellRange(Me, r1, c1, r2, c2)
        End Function

        Public ReadOnly Property Selection As CellRange
            Get
                Dim rLast As Integer = Rows.Count - 1, cLast As Integer = Cols.Count - 1
                Return New CellRange(Me, Math.Min(Math.Min(m_Row, m_RowSel), rLast), Math.Min(Math.Min(m_Col, m_ColSel), cLast),
                                     Math.Min(Math.Max(m_Row, m_RowSel), rLast), Math.Min(Math.Max(m_Col, m_ColSel), cLast))
            End Get
        End Property

        Public Overloads Sub [Select](range As CellRange, show As Boolean)
            FinishEditing()
            m_Row = range.r1 : m_Col = range.c1 : m_RowSel = range.r2 : m_ColSel = range.c2
            ' Only rows are scrolled to bring the selection into view; a column hidden off to the
            ' side stays hidden. The library scrolls both ways.
            If show AndAlso m_VBar.Visible AndAlso m_Row >= Rows.Fixed AndAlso
               Not CellLayout(True, DataArea().Height, True).Exists(Function(p) p(0) = m_Row) Then
                m_VBar.Value = Math.Min(m_Row - Rows.Fixed, m_VBar.Maximum - m_VBar.LargeChange + 1)
            End If
            Invalidate()
        End Sub

        ' The selected cells' text: columns separated by tabs, rows by CR/LF. Setting writes such
        ' text into the cells from the selection's top left cell on.
        Public Property Clip As String
            Get
                Dim sel As CellRange = Selection
                Dim sb As New StringBuilder()
                For r As Integer = sel.r1 To sel.r2
                    If r > sel.r1 Then sb.Append(vbCrLf)
                    For c As Integer = sel.c1 To sel.c2
                        If c > sel.c1 Then sb.Append(vbTab)
                        sb.Append(GetText(r, c))
                    Next
                Next
                Return sb.ToString()
            End Get
            Set(value As String)
                Dim sel As CellRange = Selection
                Dim lines As String() = value.TrimEnd(ControlChars.Cr, ControlChars.Lf).Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
                For i As Integer = 0 To Math.Min(lines.Length, Rows.Count - sel.r1) - 1
                    Dim cells As String() = lines(i).Split(ControlChars.Tab)
                    For j As Integer = 0 To Math.Min(cells.Length, Cols.Count - sel.c1) - 1
                        Rows.List(sel.r1 + i).Data(sel.c1 + j) = cells(j)
                    Next
                Next
                Invalidate()
            End Set
        End Property

        ' Empties every cell and removes the cells' own styles; rows and columns stay.
        Public Sub Clear()
            Clear(ClearFlags.All)
        End Sub

        ''' <summary>
        ''' The flags argument is ignored, so every call empties both the cell values and the cells'
        ''' own styles, whereas the library clears only the parts the flags name.
        ''' </summary>
        Public Sub Clear(flags As ClearFlags)
            FinishEditing()
            For Each r As Row In Rows.List
                Array.Clear(r.Data, 0, r.Data.Length)
                Array.Clear(r.CellStyles, 0, r.CellStyles.Length)
            Next
            Invalidate()
        End Sub

        ' Widens or narrows a column to its longest text.
        Public Sub AutoSizeCol(col As Integer)
            Dim width As Single = 0
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp), sf As StringFormat = MakeFormat(0, False, 0)
                For r As Integer = 0 To Rows.Count - 1
                    If Rows.List(r).Visible Then width = Math.Max(width, g.MeasureString(GetText(r, col), EffectiveStyle(r, col).Font, PointF.Empty, sf).Width)
                Next
            End Using
            Cols(col).Width = CInt(Math.Ceiling(width)) + 6
        End Sub

        ' Stores the text being edited in its cell, then raises AfterEdit.
        Public Sub FinishEditing()
            If m_Editor Is Nothing Then Return
            Dim text As String = TakeEditor().Text
            Dim data As Object() = Rows.List(m_EditRow).Data
            Dim dataType As Type = Cols.List(m_EditCol).DataType
            If text = "" Then
                data(m_EditCol) = Nothing
            ElseIf dataType IsNot Nothing Then
                Try
                    data(m_EditCol) = Convert.ChangeType(text, dataType)
                Catch ex As FormatException
                    ' The cell keeps its value and no AfterEdit is raised.
                    Invalidate()
                    Return
                End Try
            ElseIf Not TypeOf data(m_EditCol) Is String AndAlso IsNumeric(text) Then
                data(m_EditCol) = CDbl(text)
            Else
                data(m_EditCol) = text
            End If
            Invalidate()
            RaiseEvent AfterEdit(Me, New RowColEventArgs(m_EditRow, m_EditCol))
        End Sub

        ' Draws the grid on as many pages as it needs, fixed rows repeated on each, the header above.
        Public Sub PrintGrid(header As String, flags As PrintGridFlags)
            FinishEditing()
            Using doc As New PrintDocument()
                doc.DocumentName = header
                Dim nextRow As Integer = 0
                AddHandler doc.BeginPrint, Sub(s, e) nextRow = 0
                AddHandler doc.PrintPage, Sub(s, e) nextRow = PrintPage(e, header, flags, nextRow)
                If (flags And PrintGridFlags.ShowPreviewDialog) <> 0 Then
                    ' Previewing goes through the program's own PrintPreviewDialog rather than the
                    ' preview window the library shows for ShowPreviewDialog.
                    Using dlg As New MiviVo.PrintPreviewDialog()
                        dlg.Document = doc
                        dlg.ShowDialog()
                    End Using
                Else
                    MiviVo.PrintPreviewDialog.PrintPages(doc)
                End If
            End Using
        End Sub

        Private Function PrintPage(e As PrintPageEventArgs, header As String, flags As PrintGridFlags, first As Integer) As Integer
            Dim g As Graphics = e.Graphics
            Dim bounds As Rectangle = e.MarginBounds
            Dim top As Single = bounds.Top
            If Not String.IsNullOrEmpty(header) Then
                Using f As New Font(Font, FontStyle.Bold)
                    g.DrawString(header, f, Brushes.Black, bounds.Left, top)
                    top += f.GetHeight(g) * 1.5F
                End Using
            End If
            Dim shown As List(Of Integer()) = CellLayout(False, Integer.MaxValue, False)
            Dim total As Integer = shown.Sum(Function(p) p(2))
            Dim scale As Single = 1
            If (flags And PrintGridFlags.FitToPageWidth) <> 0 AndAlso total > bounds.Width Then scale = CSng(bounds.Width / total)
            Dim state As Drawing2D.GraphicsState = g.Save()
            g.SetClip(RectangleF.FromLTRB(bounds.Left, top, bounds.Right, bounds.Bottom))
            g.TranslateTransform(bounds.Left, top)
            g.ScaleTransform(scale, scale)
            Dim avail As Single = (bounds.Bottom - top) / scale
            Dim y As Integer = 0
            Dim start As Integer = Math.Max(first, Rows.Fixed)
            Dim r As Integer = 0
            While r < Rows.Count
                If r = Rows.Fixed AndAlso r < start Then r = start
                If r >= Rows.Count Then Exit While
                Dim h As Integer = RowSize(r)
                If r > start AndAlso y + h > avail Then Exit While
                For Each p As Integer() In shown
                    If h > 0 Then DrawCell(g, r, p(0), New Rectangle(p(1), y, p(2), h), False)
                Next
                y += h
                r += 1
            End While
            g.Restore(state)
            e.HasMorePages = r < Rows.Count
            Return r
        End Function

        Friend ReadOnly Property DefaultRowHeight As Integer
            Get
                Return Font.Height + 4
            End Get
        End Property

        ' Called when the layout changes: scroll bars are fitted again and the grid repainted.
        Friend Sub Changed()
            UpdateScrollBars()
            Invalidate()
        End Sub

        ' Text as shown: numbers and dates outside the fixed rows through the column's Format.
        Private Function GetText(r As Integer, c As Integer) As String
            Dim value As Object = Rows.List(r).Data(c)
            If value Is Nothing Then Return ""
            Dim fmt As String = Cols.List(c).Format
            If r >= Rows.Fixed AndAlso Not String.IsNullOrEmpty(fmt) AndAlso TypeOf value Is IFormattable Then
                Return CType(value, IFormattable).ToString(fmt, Nothing)
            End If
            Return value.ToString()
        End Function

        ' The grid's colours and font, then the Normal or Fixed style, then column, row and cell.
        Private Function EffectiveStyle(r As Integer, c As Integer) As CellStyle
            Dim fixedCell As Boolean = r < Rows.Fixed OrElse c < Cols.Fixed
            Dim st As New CellStyle With {.Font = Font, .ForeColor = ForeColor,
                                          .BackColor = If(fixedCell, SystemColors.Control, BackColor)}
            Styles(If(fixedCell, "Fixed", "Normal")).MergeInto(st)
            Dim row As Row = Rows.List(r)
            If Cols.List(c).Style IsNot Nothing Then Cols.List(c).Style.MergeInto(st)
            If row.Style IsNot Nothing Then row.Style.MergeInto(st)
            If row.CellStyles(c) IsNot Nothing Then row.CellStyles(c).MergeInto(st)
            Return st
        End Function

        Private Shared Function MakeFormat(align As TextAlignEnum, wrap As Boolean, tabWidth As Single) As StringFormat
            Dim sf As New StringFormat()
            sf.LineAlignment = StringAlignment.Center
            sf.Alignment = If(align = TextAlignEnum.CenterCenter, StringAlignment.Center,
                              If(align = TextAlignEnum.RightCenter, StringAlignment.Far, StringAlignment.Near))
            If Not wrap Then sf.FormatFlags = StringFormatFlags.NoWrap
            sf.Trimming = StringTrimming.EllipsisCharacter
            sf.SetTabStops(0, New Single() {If(tabWidth > 0, tabWidth, 40)})
            Return sf
        End Function

        ' textWidth, when wider than the cell, lets the text spill over the empty cells to its right.
        Private Sub DrawCell(g As Graphics, r As Integer, c As Integer, rect As Rectangle, showSelection As Boolean, Optional textWidth As Integer = 0)
            Dim st As CellStyle = EffectiveStyle(r, c)
            Dim fixedCell As Boolean = r < Rows.Fixed OrElse c < Cols.Fixed
            Dim back As Color = st.BackColor, fore As Color = st.ForeColor
            If showSelection AndAlso Not fixedCell AndAlso HighLight = HighLightEnum.WithFocus AndAlso Focused Then
                Dim sel As CellRange = Selection
                If r >= sel.r1 AndAlso r <= sel.r2 AndAlso c >= sel.c1 AndAlso c <= sel.c2 Then
                    Dim hl As New CellStyle With {.BackColor = SystemColors.Highlight, .ForeColor = SystemColors.HighlightText}
                    Styles("Highlight").MergeInto(hl)
                    back = hl.BackColor : fore = hl.ForeColor
                End If
            End If
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rect)
            End Using
            Dim align As TextAlignEnum = st.TextAlign
            Dim value As Object = Rows.List(r).Data(c)
            If align = 0 AndAlso value IsNot Nothing AndAlso Not TypeOf value Is String AndAlso IsNumeric(value) Then align = TextAlignEnum.RightCenter
            Using sf As StringFormat = MakeFormat(align, st.WordWrap, 0), fb As New SolidBrush(fore)
                Dim textRect As New Rectangle(rect.X, rect.Y, Math.Max(rect.Width, textWidth), rect.Height)
                g.DrawString(GetText(r, c), st.Font, fb, RectangleF.op_Implicit(Rectangle.Inflate(textRect, -2, 0)), sf)
            End Using
            Using pen As New Pen(If(fixedCell, SystemColors.ControlDark, SystemColors.ControlLight))
                If st.Border.Direction <> BorderDirEnum.Vertical Then g.DrawLine(pen, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
                If st.Border.Direction <> BorderDirEnum.Horizontal Then g.DrawLine(pen, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
            End Using
        End Sub

        Private Function RowSize(r As Integer) As Integer
            Return If(Rows.List(r).Visible, Rows.List(r).Height, 0)
        End Function

        Private Function ColSize(c As Integer) As Integer
            Return If(Cols.List(c).Visible, Cols.List(c).Width, 0)
        End Function

        ' The rows (or columns) shown, each {index, position, size}: the fixed (and frozen) ones,
        ' then from the scroll position on, until extent is filled.
        Private Function CellLayout(isRows As Boolean, extent As Integer, scrolled As Boolean) As List(Of Integer())
            Dim count As Integer = If(isRows, Rows.Count, Cols.Count)
            Dim still As Integer = If(isRows, Rows.Fixed, Cols.Fixed + Cols.Frozen)
            Dim first As Integer = still + If(scrolled, If(isRows, m_VBar.Value, m_HBar.Value), 0)
            Dim result As New List(Of Integer())
            Dim pos As Integer = 0
            For i As Integer = 0 To count - 1
                If i >= still AndAlso i < first Then Continue For
                If pos >= extent Then Exit For
                Dim size As Integer = If(isRows, RowSize(i), ColSize(i))
                If size > 0 Then
                    result.Add(New Integer() {i, pos, size})
                    pos += size
                End If
            Next
            If Not isRows AndAlso scrolled AndAlso ExtendLastCol AndAlso result.Count > 0 AndAlso pos < extent Then
                Dim last As Integer() = result(result.Count - 1)
                If Enumerable.Range(last(0) + 1, count - last(0) - 1).All(Function(i) ColSize(i) = 0) Then last(2) += extent - pos
            End If
            Return result
        End Function

        Private Function DataArea() As Rectangle
            Return New Rectangle(0, 0, ClientSize.Width - If(m_VBar.Visible, m_VBar.Width, 0),
                                 ClientSize.Height - If(m_HBar.Visible, m_HBar.Height, 0))
        End Function

        Private Sub UpdateScrollBars()
            If Rows Is Nothing OrElse Cols Is Nothing Then Return
            Dim fixedH, scrollH, nRows, fixedW, scrollW, nCols As Integer
            For i As Integer = 0 To Rows.Count - 1
                If i < Rows.Fixed Then fixedH += RowSize(i) Else scrollH += RowSize(i) : nRows += 1
            Next
            For i As Integer = 0 To Cols.Count - 1
                If i < Cols.Fixed + Cols.Frozen Then fixedW += ColSize(i) Else scrollW += ColSize(i) : nCols += 1
            Next
            Dim allowV As Boolean = (ScrollBars And System.Windows.Forms.ScrollBars.Vertical) <> 0
            Dim allowH As Boolean = (ScrollBars And System.Windows.Forms.ScrollBars.Horizontal) <> 0
            Dim w As Integer = ClientSize.Width, h As Integer = ClientSize.Height
            Dim needV As Boolean = allowV AndAlso fixedH + scrollH > h
            Dim needH As Boolean = allowH AndAlso fixedW + scrollW > w - If(needV, m_VBar.Width, 0)
            If needH AndAlso Not needV Then needV = allowV AndAlso fixedH + scrollH > h - m_HBar.Height
            SetBar(m_VBar, needV, nRows, (h - If(needH, m_HBar.Height, 0) - fixedH) \ Math.Max(1, DefaultRowHeight))
            SetBar(m_HBar, needH, nCols, 1)
        End Sub

        Private Shared Sub SetBar(bar As ScrollBar, show As Boolean, count As Integer, page As Integer)
            If show Then
                bar.Maximum = Math.Max(0, count - 1)
                bar.LargeChange = Math.Max(1, Math.Min(page, count))
                bar.SmallChange = 1
                If bar.Value > bar.Maximum - bar.LargeChange + 1 Then bar.Value = Math.Max(0, bar.Maximum - bar.LargeChange + 1)
            Else
                bar.Value = 0
            End If
            bar.Visible = show
        End Sub

        Private Sub ScrollChanged(sender As Object, e As EventArgs)
            FinishEditing()
            Invalidate()
        End Sub

        Private Function HitTest(p As Point, ByRef row As Integer, ByRef col As Integer) As Boolean
            Dim area As Rectangle = DataArea()
            If Not area.Contains(p) Then Return False
            Dim r As Integer() = CellLayout(True, area.Height, True).Find(Function(x) p.Y >= x(1) AndAlso p.Y < x(1) + x(2))
            Dim c As Integer() = CellLayout(False, area.Width, True).Find(Function(x) p.X >= x(1) AndAlso p.X < x(1) + x(2))
            If r Is Nothing OrElse c Is Nothing Then Return False
            row = r(0) : col = c(0)
            Return True
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            UpdateScrollBars()
            Dim area As Rectangle = DataArea()
            Dim empty As New CellStyle With {.BackColor = BackColor}
            Styles("EmptyArea").MergeInto(empty)
            Using b As New SolidBrush(empty.BackColor)
                e.Graphics.FillRectangle(b, area)
            End Using
            Dim shown As List(Of Integer()) = CellLayout(False, area.Width, True)
            For Each r As Integer() In CellLayout(True, area.Height, True)
                ' Right to left, so that with AllowMerging Spill a left-aligned text is drawn over the
                ' empty cells after it once they are painted.
                Dim spill As Integer = 0
                For k As Integer = shown.Count - 1 To 0 Step -1
                    Dim c As Integer() = shown(k)
                    Dim text As String = GetText(r(0), c(0))
                    Dim width As Integer = c(2)
                    Dim align As TextAlignEnum = EffectiveStyle(r(0), c(0)).TextAlign
                    If AllowMerging = AllowMergingEnum.Spill AndAlso text <> "" AndAlso r(0) >= Rows.Fixed AndAlso
                       (align = TextAlignEnum.LeftCenter OrElse (align = 0 AndAlso TypeOf Rows.List(r(0)).Data(c(0)) Is String)) Then width += spill
                    DrawCell(e.Graphics, r(0), c(0), New Rectangle(c(1), r(1), c(2), r(2)), True, width)
                    spill = If(text = "", spill + c(2), 0)
                Next
            Next
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateScrollBars()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            Changed()
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not m_VBar.Visible Then Return
            Dim top As Integer = m_VBar.Maximum - m_VBar.LargeChange + 1
            m_VBar.Value = Math.Max(0, Math.Min(top, m_VBar.Value - Math.Sign(e.Delta) * 3))
        End Sub

        ' A click selects a cell, dragging extends the selection to a range.
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            FinishEditing()
            Focus()
            Dim r, c As Integer
            If e.Button = MouseButtons.Left AndAlso HitTest(e.Location, r, c) AndAlso r >= Rows.Fixed AndAlso c >= Cols.Fixed Then
                m_Row = r : m_Col = c : m_RowSel = r : m_ColSel = c
                m_Dragging = True
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim r, c As Integer
            If m_Dragging AndAlso HitTest(e.Location, r, c) AndAlso r >= Rows.Fixed AndAlso c >= Cols.Fixed AndAlso
               (r <> m_RowSel OrElse c <> m_ColSel) Then
                m_RowSel = r : m_ColSel = c
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            m_Dragging = False
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            StartEditing(Nothing)
        End Sub

        ''' <summary>
        ''' Keys reach the grid only as typed characters, which open the editor. Nothing here
        ''' handles arrow, Page or Home keys, so the current cell can't be moved from the keyboard,
        ''' unlike the library.
        ''' </summary>
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not e.Handled AndAlso Not Char.IsControl(e.KeyChar) Then
                StartEditing(e.KeyChar.ToString())
                e.Handled = True
            End If
        End Sub

        ' Puts a TextBox (a ComboBox when the column has a ComboList "a|b|c") over the current cell,
        ' unless AllowEditing is off, the cell is fixed or BeforeEdit cancels.
        Private Sub StartEditing(text As String)
            If Not AllowEditing OrElse m_Editor IsNot Nothing Then Return
            If m_Row < Rows.Fixed OrElse m_Col < Cols.Fixed OrElse m_Row >= Rows.Count OrElse m_Col >= Cols.Count Then Return
            Dim area As Rectangle = DataArea()
            Dim r As Integer() = CellLayout(True, area.Height, True).Find(Function(x) x(0) = m_Row)
            Dim c As Integer() = CellLayout(False, area.Width, True).Find(Function(x) x(0) = m_Col)
            If r Is Nothing OrElse c Is Nothing Then Return
            Dim args As New RowColEventArgs(m_Row, m_Col)
            RaiseEvent BeforeEdit(Me, args)
            If args.Cancel Then Return
            Dim list As String = Cols.List(m_Col).ComboList
            If Not String.IsNullOrEmpty(list) Then
                Dim combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDown}
                combo.Items.AddRange(list.Split("|"c))
                m_Editor = combo
            Else
                m_Editor = New TextBox With {.BorderStyle = BorderStyle.None}
            End If
            m_EditRow = m_Row : m_EditCol = m_Col
            m_Editor.Font = EffectiveStyle(m_Row, m_Col).Font
            m_Editor.Bounds = New Rectangle(c(1), r(1), c(2), r(2))
            m_Editor.Text = If(text, If(Rows.List(m_Row).Data(m_Col) Is Nothing, "", Rows.List(m_Row).Data(m_Col).ToString()))
            AddHandler m_Editor.KeyDown, AddressOf EditorKeyDown
            AddHandler m_Editor.Leave, AddressOf EditorLeave
            Controls.Add(m_Editor)
            m_Editor.Focus()
            If TypeOf m_Editor Is TextBox Then CType(m_Editor, TextBox).SelectionStart = m_Editor.Text.Length
        End Sub

        Private Sub EditorKeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Tab Then
                e.SuppressKeyPress = True
                FinishEditing()
                Focus()
            ElseIf e.KeyCode = Keys.Escape Then
                e.SuppressKeyPress = True
                TakeEditor()
                Focus()
            End If
        End Sub

        ' Takes the editor off the grid; it is disposed once its own events are over.
        Private Function TakeEditor() As Control
            Dim editor As Control = m_Editor
            m_Editor = Nothing
            Controls.Remove(editor)
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf editor.Dispose))
            Return editor
        End Function

        Private Sub EditorLeave(sender As Object, e As EventArgs)
            If sender Is m_Editor Then FinishEditing()
        End Sub
    End Class

End Namespace
