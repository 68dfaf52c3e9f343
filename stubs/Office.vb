' Stand-in for Microsoft Office interop (Microsoft.Office.Interop.Excel, .Word and .Outlook), the
' host programs that cExcelDriver.vb, cWordDriver.vb, frmMDIMain.3.vb and templtMiviVo.vb drive.
' Written from those callers only, with the members they use.
'
' There is no COM here. Under Mono, CreateObject("Excel.application") and
' CreateObject("Word.application") create the class below whose ProgId fits (Mono compares it
' without regard to case), and GetObject(, "...") always fails, which the drivers handle by
' creating a new instance. Outlook is made with New.
'
' Each host is a small working one, not a rebuilt Office: Excel holds workbooks of worksheets of
' cells and pictures, Word holds documents of text and pictures, and Outlook holds mail items.
' Paste takes the text or the picture on the clipboard into the sheet or the document. No window
' is shown; what a host shows goes as a file into the folder ~/Office instead: making Excel or
' Word visible writes each open workbook or document there as a web page (BookN.htm,
' DocumentN.htm, pictures inside as PNG), and displaying a mail writes it there as a MIME message
' (MailN.eml: subject, HTML body, the pictures the body shows by cid:, attachments).

Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop

    ' The folder ~/Office where the hosts put what they show, and what they write there.
    Friend Module OfficeFiles

        ' A path in ~/Office (~ as $HOME says now) that no file has yet: stem & "1" & extension, or
        ' the next free number.
        Friend Function NewFile(ByVal stem As String, ByVal extension As String) As String
            Dim folder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "Office")
            Directory.CreateDirectory(folder)
            Dim n As Integer = 1
            While File.Exists(Path.Combine(folder, stem & n & extension))
                n += 1
            End While
            Return Path.Combine(folder, stem & n & extension)
        End Function

        ' The picture on the clipboard, or Nothing. Mono's X11 clipboard hands no picture back
        ' (Clipboard.GetImage gives Nothing, and a Bitmap given to SetDataObject is not even listed),
        ' but it keeps the picture that this process put on the clipboard; the hosts run in this
        ' process, so they read it there, from Mono's clipboard store (XplatUIX11.Clipboard).
        Friend Function ClipboardImage() As Image
            Dim picture As Image = Clipboard.GetImage()
            If picture Is Nothing Then
                Dim driver As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
                Dim store As Object = Nothing
                If driver IsNot Nothing Then
                    store = driver.GetField("Clipboard", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing)
                End If
                If store IsNot Nothing Then
                    picture = CType(store.GetType().GetMethod("GetImage", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(store, Nothing), Image)
                End If
            End If
            Return picture
        End Function

        ' A picture as an HTML image that holds its PNG bytes.
        Friend Function ImageHtml(ByVal picture As Image) As String
            Using stream As New MemoryStream()
                picture.Save(stream, Imaging.ImageFormat.Png)
                Return "<img src=""data:image/png;base64," & Convert.ToBase64String(stream.ToArray()) & """>"
            End Using
        End Function

        ' Lines of tab-separated text as an HTML table.
        Friend Function TableHtml(ByVal lines As IEnumerable(Of String())) As String
            Dim sb As New StringBuilder("<table border=""1"">" & vbCrLf)
            For Each fields As String() In lines
                sb.Append("<tr>")
                For Each field As String In fields
                    sb.Append("<td>").Append(System.Net.WebUtility.HtmlEncode(field)).Append("</td>")
                Next
                sb.Append("</tr>" & vbCrLf)
            Next
            Return sb.Append("</table>" & vbCrLf).ToString()
        End Function
    End Module

End Namespace

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlWindowState
        xlMaximized = -4137
        xlNormal = -4143
    End Enum

    Public Enum XlMousePointer
        xlDefault = -4143
        xlWait = 2
    End Enum

    Public Enum XlAxisType
        xlValue = 2
    End Enum

    Public Enum XlAxisGroup
        xlPrimary = 1
    End Enum

    Public Enum XlFindLookIn
        xlValues = -4163
    End Enum

    Public Enum XlLookAt
        xlPart = 2
    End Enum

    Public Enum XlSearchOrder
        xlByRows = 1
    End Enum

    Public Enum XlSearchDirection
        xlNext = 1
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application

        Private ReadOnly m_Workbooks As Workbooks
        Private m_ActiveWorkbook As Workbook
        Private m_Visible As Boolean
        Private m_ScreenUpdating As Boolean = True
        Private m_Caption As String = String.Empty
        Private m_Cursor As XlMousePointer = XlMousePointer.xlDefault
        Private m_WindowState As XlWindowState = XlWindowState.xlNormal
        Private m_Left As Double
        Private m_Top As Double
        Private m_Width As Double
        Private m_Height As Double

        Public Sub New()
            m_Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Application() As Application
            Get
                Return Me
            End Get
        End Property

        ' The version of this host.
        Public ReadOnly Property Version() As String
            Get
                Return GetType(Application).Assembly.GetName().Version.ToString(2)
            End Get
        End Property

        ' Making Excel visible shows its open workbooks: each is written to its file in ~/Office.
        Public Property Visible() As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                m_Visible = value
                If value Then
                    For Each wb As Workbook In m_Workbooks
                        wb.Show()
                    Next
                End If
            End Set
        End Property

        Public Property ScreenUpdating() As Boolean
            Get
                Return m_ScreenUpdating
            End Get
            Set(ByVal value As Boolean)
                m_ScreenUpdating = value
            End Set
        End Property

        Public Property Caption() As String
            Get
                Return m_Caption
            End Get
            Set(ByVal value As String)
                m_Caption = value
            End Set
        End Property

        Public Property Cursor() As XlMousePointer
            Get
                Return m_Cursor
            End Get
            Set(ByVal value As XlMousePointer)
                m_Cursor = value
            End Set
        End Property

        Public Property WindowState() As XlWindowState
            Get
                Return m_WindowState
            End Get
            Set(ByVal value As XlWindowState)
                m_WindowState = value
            End Set
        End Property

        Public Property Left() As Double
            Get
                Return m_Left
            End Get
            Set(ByVal value As Double)
                m_Left = value
            End Set
        End Property

        Public Property Top() As Double
            Get
                Return m_Top
            End Get
            Set(ByVal value As Double)
                m_Top = value
            End Set
        End Property

        Public Property Width() As Double
            Get
                Return m_Width
            End Get
            Set(ByVal value As Double)
                m_Width = value
            End Set
        End Property

        Public Property Height() As Double
            Get
                Return m_Height
            End Get
            Set(ByVal value As Double)
                m_Height = value
            End Set
        End Property

        Public ReadOnly Property Workbooks() As Workbooks
            Get
                Return m_Workbooks
            End Get
        End Property

        ' Nothing when no workbook is open.
        Public ReadOnly Property ActiveWorkbook() As Workbook
            Get
                Return m_ActiveWorkbook
            End Get
        End Property

        Public ReadOnly Property ActiveWindow() As Window
            Get
                If m_ActiveWorkbook Is Nothing Then
                    Return Nothing
                End If
                Return m_ActiveWorkbook.Window
            End Get
        End Property

        Public ReadOnly Property ActiveSheet() As Object
            Get
                If m_ActiveWorkbook Is Nothing Then
                    Return Nothing
                End If
                Return m_ActiveWorkbook.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property Worksheets() As Sheets
            Get
                Return m_ActiveWorkbook.Worksheets
            End Get
        End Property

        Public ReadOnly Property ActiveCell() As Range
            Get
                Return m_ActiveWorkbook.ActiveSheet.ActiveCell
            End Get
        End Property

        ' Every cell of the active sheet.
        Public ReadOnly Property Cells() As Range
            Get
                Return m_ActiveWorkbook.ActiveSheet.Cells
            End Get
        End Property

        ' A range of the active sheet given in A1 notation, such as "B3" or "A1:C4".
        Public ReadOnly Property Range(ByVal Cell1 As Object) As Range
            Get
                Return m_ActiveWorkbook.ActiveSheet.Range(Cell1)
            End Get
        End Property

        Friend Sub Activate(ByVal wb As Workbook)
            m_ActiveWorkbook = wb
        End Sub

        ' Ends this host: its open workbooks close without saving.
        Public Sub Quit()
            While m_ActiveWorkbook IsNot Nothing
                m_ActiveWorkbook.Close(False)
            End While
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Implements IEnumerable

        Private ReadOnly m_Application As Application
        Private ReadOnly m_List As New List(Of Workbook)
        Private m_Made As Integer

        Friend Sub New(ByVal app As Application)
            m_Application = app
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        ' A new workbook with one empty sheet, which becomes the active workbook.
        Public Function Add() As Workbook
            m_Made += 1
            Dim wb As New Workbook(m_Application, "Book" & m_Made)
            wb.AddSheet("Sheet1")
            m_List.Add(wb)
            m_Application.Activate(wb)
            Return wb
        End Function

        ' Opens a text file (tab-separated, or comma-separated for .csv) as a workbook of one sheet
        ' named after the file.
        Public Function Open(ByVal Filename As String) As Workbook
            If Not File.Exists(Filename) Then
                ' Excel's error 1004.
                Throw New COMException("'" & Filename & "' could not be found.", &H800A03EC)
            End If
            Dim separator As Char = If(Path.GetExtension(Filename).ToLowerInvariant() = ".csv", ","c, ControlChars.Tab)
            Dim wb As New Workbook(m_Application, Path.GetFileName(Filename))
            wb.FullName = Path.GetFullPath(Filename)
            Dim ws As Worksheet = wb.AddSheet(Path.GetFileNameWithoutExtension(Filename))
            ws.PutText(File.ReadAllText(Filename), separator, 1, 1)
            wb.Saved = True
            m_List.Add(wb)
            m_Application.Activate(wb)
            Return wb
        End Function

        Friend Sub Remove(ByVal wb As Workbook)
            m_List.Remove(wb)
            If m_Application.ActiveWorkbook Is wb Then
                m_Application.Activate(If(m_List.Count > 0, m_List(m_List.Count - 1), Nothing))
            End If
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.GetEnumerator()
        End Function
    End Class

    Public Class Workbook

        Private ReadOnly m_Application As Application
        Private ReadOnly m_Sheets As Sheets
        Private ReadOnly m_Window As Window
        Private ReadOnly m_Windows As Windows
        Private m_Name As String
        Private m_Saved As Boolean = True
        Private m_ShownFile As String

        Friend ActiveSheet As Worksheet
        Friend FullName As String

        Friend Sub New(ByVal app As Application, ByVal name As String)
            m_Application = app
            m_Name = name
            m_Sheets = New Sheets()
            m_Window = New Window()
            m_Windows = New Windows(m_Window)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return m_Name
            End Get
        End Property

        Public ReadOnly Property Worksheets() As Sheets
            Get
                Return m_Sheets
            End Get
        End Property

        Public ReadOnly Property Sheets() As Sheets
            Get
                Return m_Sheets
            End Get
        End Property

        Public ReadOnly Property Windows() As Windows
            Get
                Return m_Windows
            End Get
        End Property

        ' False once a cell has been changed since the workbook was made, opened or saved.
        Public Property Saved() As Boolean
            Get
                Return m_Saved
            End Get
            Set(ByVal value As Boolean)
                m_Saved = value
            End Set
        End Property

        ' Saves the active sheet as tab-separated text, as Excel's text format does.
        Public Sub SaveAs(ByVal Filename As Object)
            Dim strFile As String = CStr(Filename)
            File.WriteAllText(strFile, ActiveSheet.GetText())
            FullName = Path.GetFullPath(strFile)
            m_Name = Path.GetFileName(strFile)
            m_Saved = True
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) AndAlso FullName IsNot Nothing Then
                SaveAs(FullName)
            End If
            m_Application.Workbooks.Remove(Me)
        End Sub

        Friend ReadOnly Property Window() As Window
            Get
                Return m_Window
            End Get
        End Property

        ' Writes the workbook as a web page to its file in ~/Office (BookN.htm, named at the first
        ' showing): one heading, table and pictures per sheet.
        Friend Sub Show()
            If m_ShownFile Is Nothing Then
                m_ShownFile = NewFile("Book", ".htm")
            End If
            Dim sb As New StringBuilder("<html><head><meta charset=""utf-8""><title>" & System.Net.WebUtility.HtmlEncode(m_Name) & "</title></head><body>" & vbCrLf)
            For i As Integer = 1 To m_Sheets.Count
                Dim ws As Worksheet = CType(m_Sheets(i), Worksheet)
                sb.Append("<h2>").Append(System.Net.WebUtility.HtmlEncode(ws.Name)).Append("</h2>" & vbCrLf)
                sb.Append(ws.GetHtml())
            Next
            sb.Append("</body></html>" & vbCrLf)
            File.WriteAllText(m_ShownFile, sb.ToString())
        End Sub

        Friend ReadOnly Property Application() As Application
            Get
                Return m_Application
            End Get
        End Property

        Friend Function AddSheet(ByVal name As String) As Worksheet
            Dim ws As New Worksheet(Me, name)
            m_Sheets.Add(ws)
            If ActiveSheet Is Nothing Then
                ActiveSheet = ws
            End If
            Return ws
        End Function
    End Class

    Public Class Sheets

        Private ReadOnly m_List As New List(Of Worksheet)

        Friend Sub New()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        ' A sheet by its 1-based position or by its name.
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                If TypeOf Index Is String Then
                    For Each ws As Worksheet In m_List
                        If String.Equals(ws.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then
                            Return ws
                        End If
                    Next
                    Throw New IndexOutOfRangeException("No sheet is named '" & CStr(Index) & "'.")
                End If
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        Friend Sub Add(ByVal ws As Worksheet)
            m_List.Add(ws)
        End Sub
    End Class

    Public Class Windows

        Private ReadOnly m_Window As Window

        Friend Sub New(ByVal w As Window)
            m_Window = w
        End Sub

        ' A workbook has one window, number 1.
        Default Public ReadOnly Property Item(ByVal Index As Object) As Window
            Get
                If CInt(Index) <> 1 Then
                    Throw New IndexOutOfRangeException("The workbook has one window.")
                End If
                Return m_Window
            End Get
        End Property
    End Class

    Public Class Window

        Private m_Caption As Object
        Private m_Left As Double
        Private m_Top As Double
        Private m_WindowState As XlWindowState = XlWindowState.xlNormal

        Friend Sub New()
        End Sub

        Public Property Caption() As Object
            Get
                Return m_Caption
            End Get
            Set(ByVal value As Object)
                m_Caption = value
            End Set
        End Property

        Public Property Left() As Double
            Get
                Return m_Left
            End Get
            Set(ByVal value As Double)
                m_Left = value
            End Set
        End Property

        Public Property Top() As Double
            Get
                Return m_Top
            End Get
            Set(ByVal value As Double)
                m_Top = value
            End Set
        End Property

        Public Property WindowState() As XlWindowState
            Get
                Return m_WindowState
            End Get
            Set(ByVal value As XlWindowState)
                m_WindowState = value
            End Set
        End Property
    End Class

    Public Class Worksheet

        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxCols As Integer = 16384

        Private ReadOnly m_Workbook As Workbook
        Private ReadOnly m_Name As String
        ' Cell contents by key (row - 1) * MaxCols + (col - 1), so that key order is row order.
        Private ReadOnly m_Cells As New SortedDictionary(Of Long, Object)
        Private ReadOnly m_ColumnWidths As New Dictionary(Of Integer, Double)
        Private ReadOnly m_ChartObjects As New List(Of ChartObject)
        Private ReadOnly m_Pictures As New List(Of Image)
        Private m_ActiveRow As Integer = 1
        Private m_ActiveCol As Integer = 1

        Friend Sub New(ByVal wb As Workbook, ByVal name As String)
            m_Workbook = wb
            m_Name = name
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return m_Name
            End Get
        End Property

        ' Makes this the active sheet of the active workbook.
        Public Sub Activate()
            m_Workbook.ActiveSheet = Me
            m_Workbook.Application.Activate(m_Workbook)
        End Sub

        Public ReadOnly Property Cells() As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxCols)
            End Get
        End Property

        ' Every column (all rows).
        Public ReadOnly Property Columns() As Range
            Get
                Return Cells
            End Get
        End Property

        ' A range in A1 notation, such as "B3" or "A1:C4".
        Public ReadOnly Property Range(ByVal Cell1 As Object) As Range
            Get
                Dim parts As String() = CStr(Cell1).Split(":"c)
                Dim r1, c1, r2, c2 As Integer
                ParseA1(parts(0), r1, c1)
                If parts.Length > 1 Then
                    ParseA1(parts(1), r2, c2)
                Else
                    r2 = r1 : c2 = c1
                End If
                Return New Range(Me, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2))
            End Get
        End Property

        ' The charts on the sheet. This host makes no charts, so only an opened workbook could hold
        ' them, and text files hold none.
        Public Function ChartObjects() As ChartObject()
            Return m_ChartObjects.ToArray()
        End Function

        ' Pastes the clipboard at the active cell: a picture is placed on the sheet; text goes one
        ' row per line, one column per tab.
        Public Sub Paste()
            Dim picture As Image = ClipboardImage()
            If picture IsNot Nothing Then
                m_Pictures.Add(picture)
            ElseIf Clipboard.ContainsText() Then
                PutText(Clipboard.GetText(), ControlChars.Tab, m_ActiveRow, m_ActiveCol)
            End If
        End Sub

        ' Without arguments PasteSpecial pastes everything, as Paste does.
        Public Sub PasteSpecial()
            Paste()
        End Sub

        Friend ReadOnly Property ActiveCell() As Range
            Get
                Return New Range(Me, m_ActiveRow, m_ActiveCol, m_ActiveRow, m_ActiveCol)
            End Get
        End Property

        Friend Sub SetActiveCell(ByVal row As Integer, ByVal col As Integer)
            m_ActiveRow = row
            m_ActiveCol = col
        End Sub

        Friend Shared Function Key(ByVal row As Integer, ByVal col As Integer) As Long
            Return CLng(row - 1) * MaxCols + (col - 1)
        End Function

        Friend Function GetCell(ByVal row As Integer, ByVal col As Integer) As Object
            Dim value As Object = Nothing
            m_Cells.TryGetValue(Key(row, col), value)
            Return value
        End Function

        Friend Sub SetCell(ByVal row As Integer, ByVal col As Integer, ByVal value As Object)
            If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value).Length = 0) Then
                m_Cells.Remove(Key(row, col))
            Else
                m_Cells(Key(row, col)) = value
            End If
            m_Workbook.Saved = False
        End Sub

        ' The filled cells inside the given bounds, in row order: (row, col, value).
        Friend Iterator Function FilledCells(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer) As IEnumerable(Of Tuple(Of Integer, Integer, Object))
            For Each entry As KeyValuePair(Of Long, Object) In m_Cells.ToArray()
                Dim row As Integer = CInt(entry.Key \ MaxCols) + 1
                Dim col As Integer = CInt(entry.Key Mod MaxCols) + 1
                If row >= r1 AndAlso row <= r2 AndAlso col >= c1 AndAlso col <= c2 Then
                    Yield Tuple.Create(row, col, entry.Value)
                End If
            Next
        End Function

        Friend Sub SetColumnWidth(ByVal col As Integer, ByVal width As Double)
            m_ColumnWidths(col) = width
        End Sub

        ' Puts lines of text into cells from (row, col) on. A number becomes a number.
        Friend Sub PutText(ByVal text As String, ByVal separator As Char, ByVal row As Integer, ByVal col As Integer)
            Dim lines As String() = text.Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
            Dim count As Integer = lines.Length
            If count > 0 AndAlso lines(count - 1).Length = 0 Then
                count -= 1
            End If
            For i As Integer = 0 To count - 1
                Dim fields As String() = lines(i).Split(separator)
                For j As Integer = 0 To fields.Length - 1
                    Dim number As Double
                    If Double.TryParse(fields(j), NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, number) Then
                        SetCell(row + i, col + j, number)
                    Else
                        SetCell(row + i, col + j, fields(j))
                    End If
                Next
            Next
        End Sub

        ' The filled part of the sheet as tab-separated lines, from A1.
        Friend Function GetText() As String
            Dim lastRow As Integer = 0
            Dim lastCol As Integer = 0
            For Each cell As Tuple(Of Integer, Integer, Object) In FilledCells(1, 1, MaxRows, MaxCols)
                lastRow = Math.Max(lastRow, cell.Item1)
                lastCol = Math.Max(lastCol, cell.Item2)
            Next
            Dim sb As New StringBuilder()
            For row As Integer = 1 To lastRow
                For col As Integer = 1 To lastCol
                    If col > 1 Then
                        sb.Append(ControlChars.Tab)
                    End If
                    sb.Append(CellText(GetCell(row, col)))
                Next
                sb.Append(vbCrLf)
            Next
            Return sb.ToString()
        End Function

        ' The filled part of the sheet as an HTML table, then its pictures.
        Friend Function GetHtml() As String
            Dim lines As New List(Of String())
            Dim text As String = GetText()
            If text.Length > 0 Then
                For Each line As String In text.Substring(0, text.Length - vbCrLf.Length).Split(New String() {vbCrLf}, StringSplitOptions.None)
                    lines.Add(line.Split(ControlChars.Tab))
                Next
            End If
            Dim sb As New StringBuilder()
            If lines.Count > 0 Then
                sb.Append(TableHtml(lines))
            End If
            For Each picture As Image In m_Pictures
                sb.Append("<p>").Append(ImageHtml(picture)).Append("</p>" & vbCrLf)
            Next
            Return sb.ToString()
        End Function

        ' A cell's value as shown.
        Friend Shared Function CellText(ByVal value As Object) As String
            If value Is Nothing Then
                Return String.Empty
            End If
            Return Convert.ToString(value, CultureInfo.CurrentCulture)
        End Function

        Private Shared Sub ParseA1(ByVal a1 As String, ByRef row As Integer, ByRef col As Integer)
            Dim m As Match = Regex.Match(a1.Trim().Replace("$", ""), "^([A-Za-z]{1,3})([0-9]+)$")
            If Not m.Success Then
                Throw New ArgumentException("'" & a1 & "' is not a cell reference.")
            End If
            col = 0
            For Each ch As Char In m.Groups(1).Value.ToUpperInvariant()
                col = col * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            row = Integer.Parse(m.Groups(2).Value, CultureInfo.InvariantCulture)
        End Sub
    End Class

    ' A rectangle of cells of one worksheet.
    Public Class Range

        Private ReadOnly m_Sheet As Worksheet
        Private ReadOnly m_Row1 As Integer
        Private ReadOnly m_Col1 As Integer
        Private ReadOnly m_Row2 As Integer
        Private ReadOnly m_Col2 As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
            m_Sheet = sheet
            m_Row1 = row1
            m_Col1 = col1
            m_Row2 = row2
            m_Col2 = col2
        End Sub

        ' The cell at (RowIndex, ColumnIndex), counted from the range's top left cell as (1, 1).
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Range
            Get
                Dim row As Integer = m_Row1 + CInt(RowIndex) - 1
                Dim col As Integer = m_Col1 + CInt(ColumnIndex) - 1
                Return New Range(m_Sheet, row, col, row, col)
            End Get
        End Property

        Public ReadOnly Property Row() As Integer
            Get
                Return m_Row1
            End Get
        End Property

        Public ReadOnly Property Column() As Integer
            Get
                Return m_Col1
            End Get
        End Property

        ' One cell: its value (Nothing when empty). Several cells: a 1-based array of values.
        ' Setting it puts the value into every cell of the range.
        Public Property Value() As Object
            Get
                If m_Row1 = m_Row2 AndAlso m_Col1 = m_Col2 Then
                    Return m_Sheet.GetCell(m_Row1, m_Col1)
                End If
                Dim values As Object(,) = CType(Array.CreateInstance(GetType(Object), New Integer() {m_Row2 - m_Row1 + 1, m_Col2 - m_Col1 + 1}, New Integer() {1, 1}), Object(,))
                For Each cell As Tuple(Of Integer, Integer, Object) In m_Sheet.FilledCells(m_Row1, m_Col1, m_Row2, m_Col2)
                    values(cell.Item1 - m_Row1 + 1, cell.Item2 - m_Col1 + 1) = cell.Item3
                Next
                Return values
            End Get
            Set(ByVal value As Object)
                For row As Integer = m_Row1 To m_Row2
                    For col As Integer = m_Col1 To m_Col2
                        m_Sheet.SetCell(row, col, value)
                    Next
                Next
            End Set
        End Property

        ' The top left cell as it was entered. This host keeps constants only, so it is the
        ' value's text.
        Public ReadOnly Property Formula() As Object
            Get
                Return Worksheet.CellText(m_Sheet.GetCell(m_Row1, m_Col1))
            End Get
        End Property

        ' The top left cell as shown.
        Public ReadOnly Property Text() As Object
            Get
                Return Worksheet.CellText(m_Sheet.GetCell(m_Row1, m_Col1))
            End Get
        End Property

        ' Makes the range's top left cell the active cell and its sheet the active sheet.
        Public Sub Activate()
            m_Sheet.Activate()
            m_Sheet.SetActiveCell(m_Row1, m_Col1)
        End Sub

        ' The first cell after After, row by row and wrapping round, whose shown text contains
        ' What; Nothing when no cell does.
        Public Function Find(ByVal What As Object, ByVal After As Range, ByVal LookIn As XlFindLookIn, ByVal LookAt As XlLookAt,
                             ByVal SearchOrder As XlSearchOrder, ByVal SearchDirection As XlSearchDirection, ByVal MatchCase As Boolean) As Range
            Dim strWhat As String = CStr(What)
            Dim comparison As StringComparison = If(MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Dim afterKey As Long = Worksheet.Key(After.Row, After.Column)
            Dim first As Range = Nothing
            For Each cell As Tuple(Of Integer, Integer, Object) In m_Sheet.FilledCells(m_Row1, m_Col1, m_Row2, m_Col2)
                If Worksheet.CellText(cell.Item3).IndexOf(strWhat, comparison) >= 0 Then
                    Dim found As New Range(m_Sheet, cell.Item1, cell.Item2, cell.Item1, cell.Item2)
                    If Worksheet.Key(cell.Item1, cell.Item2) > afterKey Then
                        Return found
                    End If
                    If first Is Nothing Then
                        first = found
                    End If
                End If
            Next
            Return first
        End Function

        ' Replaces What by Replacement in the text of every cell of the range, ignoring case.
        Public Function Replace(ByVal What As Object, ByVal Replacement As Object) As Boolean
            Dim strWhat As String = CStr(What)
            For Each cell As Tuple(Of Integer, Integer, Object) In m_Sheet.FilledCells(m_Row1, m_Col1, m_Row2, m_Col2)
                Dim text As String = Worksheet.CellText(cell.Item3)
                If text.IndexOf(strWhat, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    m_Sheet.SetCell(cell.Item1, cell.Item2, Strings.Replace(text, strWhat, CStr(Replacement), Compare:=CompareMethod.Text))
                End If
            Next
            Return True
        End Function

        ' Sets the width of each column of the range that holds text to its longest text.
        Public Sub AutoFit()
            Dim widths As New Dictionary(Of Integer, Integer)
            For Each cell As Tuple(Of Integer, Integer, Object) In m_Sheet.FilledCells(m_Row1, m_Col1, m_Row2, m_Col2)
                Dim length As Integer = Worksheet.CellText(cell.Item3).Length
                Dim current As Integer
                If Not widths.TryGetValue(cell.Item2, current) OrElse length > current Then
                    widths(cell.Item2) = length
                End If
            Next
            For Each entry As KeyValuePair(Of Integer, Integer) In widths
                m_Sheet.SetColumnWidth(entry.Key, entry.Value)
            Next
        End Sub
    End Class

    Public Class ChartObject

        Private ReadOnly m_Chart As New Chart()

        Friend Sub New()
        End Sub

        Public ReadOnly Property Chart() As Chart
            Get
                Return m_Chart
            End Get
        End Property
    End Class

    Public Class Chart

        Private ReadOnly m_Axes As New Dictionary(Of Integer, Axis)

        Friend Sub New()
        End Sub

        Public Function Axes(ByVal Type As XlAxisType, ByVal AxisGroup As XlAxisGroup) As Object
            Dim key As Integer = CInt(Type) * 16 + CInt(AxisGroup)
            Dim result As Axis = Nothing
            If Not m_Axes.TryGetValue(key, result) Then
                result = New Axis()
                m_Axes(key) = result
            End If
            Return result
        End Function
    End Class

    Public Class Axis

        Private m_MaximumScaleIsAuto As Boolean = True
        Private m_MaximumScale As Double

        Friend Sub New()
        End Sub

        Public Property MaximumScaleIsAuto() As Boolean
            Get
                Return m_MaximumScaleIsAuto
            End Get
            Set(ByVal value As Boolean)
                m_MaximumScaleIsAuto = value
            End Set
        End Property

        ' Setting a maximum turns the automatic maximum off.
        Public Property MaximumScale() As Double
            Get
                Return m_MaximumScale
            End Get
            Set(ByVal value As Double)
                m_MaximumScale = value
                m_MaximumScaleIsAuto = False
            End Set
        End Property
    End Class

End Namespace

Namespace Microsoft.Office.Interop.Word

    <ProgId("Word.Application")>
    Public Class Application

        Private ReadOnly m_Documents As Documents
        Private ReadOnly m_Selection As Selection
        Private m_Visible As Boolean

        Public Sub New()
            m_Documents = New Documents()
            m_Selection = New Selection(m_Documents)
        End Sub

        Public ReadOnly Property Documents() As Documents
            Get
                Return m_Documents
            End Get
        End Property

        ' The insertion point in the active document.
        Public ReadOnly Property Selection() As Selection
            Get
                Return m_Selection
            End Get
        End Property

        ' Making Word visible shows its open documents: each is written to its file in ~/Office.
        Public Property Visible() As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                m_Visible = value
                If value Then
                    For Each doc As Document In m_Documents
                        doc.Show()
                    Next
                End If
            End Set
        End Property
    End Class

    Public Class Documents
        Implements IEnumerable

        Private ReadOnly m_List As New List(Of Document)

        Friend Sub New()
        End Sub

        ' A new empty document, which becomes the active document.
        Public Function Add() As Document
            Dim doc As New Document()
            m_List.Add(doc)
            Return doc
        End Function

        Friend ReadOnly Property Active() As Document
            Get
                If m_List.Count = 0 Then
                    Return Nothing
                End If
                Return m_List(m_List.Count - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.GetEnumerator()
        End Function
    End Class

    Public Class Document

        ' The content in order: pasted text (String) and pictures (Image). The selection stands at
        ' the end.
        Friend ReadOnly Content As New List(Of Object)
        Private m_ShownFile As String

        Friend Sub New()
        End Sub

        ' Writes the document as a web page to its file in ~/Office (DocumentN.htm, named at the
        ' first showing): text as it was pasted, tabs and line breaks kept, and the pictures.
        Friend Sub Show()
            If m_ShownFile Is Nothing Then
                m_ShownFile = NewFile("Document", ".htm")
            End If
            Dim sb As New StringBuilder("<html><head><meta charset=""utf-8""></head><body>" & vbCrLf)
            For Each part As Object In Content
                If TypeOf part Is Image Then
                    sb.Append("<p>").Append(ImageHtml(CType(part, Image))).Append("</p>" & vbCrLf)
                Else
                    sb.Append("<pre>").Append(System.Net.WebUtility.HtmlEncode(CStr(part))).Append("</pre>" & vbCrLf)
                End If
            Next
            sb.Append("</body></html>" & vbCrLf)
            File.WriteAllText(m_ShownFile, sb.ToString())
        End Sub
    End Class

    Public Class Selection

        Private ReadOnly m_Documents As Documents

        Friend Sub New(ByVal docs As Documents)
            m_Documents = docs
        End Sub

        ' Inserts the clipboard picture or text at the selection of the active document; the
        ' selection stays after it.
        Public Sub Paste()
            Dim doc As Document = m_Documents.Active
            If doc Is Nothing Then
                Throw New InvalidOperationException("This command is not available because no document is open.")
            End If
            Dim picture As Image = ClipboardImage()
            If picture IsNot Nothing Then
                doc.Content.Add(picture)
            ElseIf Clipboard.ContainsText() Then
                doc.Content.Add(Clipboard.GetText())
            End If
        End Sub
    End Class

End Namespace

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Enum OlBodyFormat
        olFormatHTML = 2
    End Enum

    Public Interface _Application
        Function GetNamespace(ByVal Type As String) As [NameSpace]
        ReadOnly Property Session() As [NameSpace]
        ReadOnly Property DefaultProfileName() As String
        Function CreateItem(ByVal ItemType As OlItemType) As Object
    End Interface

    Public Class Application
        Implements _Application

        Private ReadOnly m_Session As New [NameSpace]()

        ' Only the "MAPI" namespace exists.
        Public Function GetNamespace(ByVal Type As String) As [NameSpace] Implements _Application.GetNamespace
            If Not String.Equals(Type, "MAPI", StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException("'" & Type & "' is not a namespace.")
            End If
            Return m_Session
        End Function

        Public ReadOnly Property Session() As [NameSpace] Implements _Application.Session
            Get
                Return m_Session
            End Get
        End Property

        ' The profile of the user running the program.
        Public ReadOnly Property DefaultProfileName() As String Implements _Application.DefaultProfileName
            Get
                Return Environment.UserName
            End Get
        End Property

        Public Function CreateItem(ByVal ItemType As OlItemType) As Object Implements _Application.CreateItem
            If ItemType <> OlItemType.olMailItem Then
                Throw New ArgumentException("Only mail items can be made.")
            End If
            Return New MailItem()
        End Function
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class [NameSpace]

        Private m_Profile As String

        Friend Sub New()
        End Sub

        ' Logs on to the given profile, or to the default profile when none is given.
        Public Sub Logon(Optional ByVal Profile As Object = Nothing, Optional ByVal Password As Object = Nothing,
                         Optional ByVal ShowDialog As Object = Nothing, Optional ByVal NewSession As Object = Nothing)
            If Profile Is Nothing Then
                m_Profile = Environment.UserName
            Else
                m_Profile = CStr(Profile)
            End If
        End Sub

        ' The user of the profile.
        Public ReadOnly Property CurrentUser() As Recipient
            Get
                Return New Recipient(If(m_Profile, Environment.UserName))
            End Get
        End Property
    End Class

    Public Class Recipient

        Private ReadOnly m_Address As String

        Friend Sub New(ByVal address As String)
            m_Address = address
        End Sub

        Public ReadOnly Property Address() As String
            Get
                Return m_Address
            End Get
        End Property
    End Class

    Public Interface _MailItem
        Property Subject() As String
        Property BodyFormat() As OlBodyFormat
        Property HTMLBody() As String
        ReadOnly Property Body() As String
        ReadOnly Property Attachments() As Attachments
        Sub Display(Optional ByVal Modal As Object = Nothing)
    End Interface

    Public Class MailItem
        Implements _MailItem

        Private ReadOnly m_Attachments As New Attachments()
        Private m_Subject As String = String.Empty
        Private m_BodyFormat As OlBodyFormat
        Private m_HTMLBody As String = String.Empty
        Private m_Body As String = String.Empty

        ' Set once the item has been shown to the user.
        Friend Displayed As Boolean

        Friend Sub New()
        End Sub

        Public Property Subject() As String Implements _MailItem.Subject
            Get
                Return m_Subject
            End Get
            Set(ByVal value As String)
                m_Subject = value
            End Set
        End Property

        Public Property BodyFormat() As OlBodyFormat Implements _MailItem.BodyFormat
            Get
                Return m_BodyFormat
            End Get
            Set(ByVal value As OlBodyFormat)
                m_BodyFormat = value
            End Set
        End Property

        ' Setting the HTML body also sets Body to its plain text.
        Public Property HTMLBody() As String Implements _MailItem.HTMLBody
            Get
                Return m_HTMLBody
            End Get
            Set(ByVal value As String)
                m_HTMLBody = If(value, String.Empty)
                Dim plain As String = Regex.Replace(m_HTMLBody, "<br\s*/?>|</p>", vbCrLf, RegexOptions.IgnoreCase)
                plain = Regex.Replace(plain, "<[^>]*>", String.Empty)
                m_Body = System.Net.WebUtility.HtmlDecode(plain)
            End Set
        End Property

        Public ReadOnly Property Body() As String Implements _MailItem.Body
            Get
                Return m_Body
            End Get
        End Property

        Public ReadOnly Property Attachments() As Attachments Implements _MailItem.Attachments
            Get
                Return m_Attachments
            End Get
        End Property

        ' Shows the mail: it is written to ~/Office as MailN.eml, a MIME message marked unsent. An
        ' attachment that the HTML body shows as cid:<its file name> goes with the body as an
        ' inline part; the others are attached.
        Public Sub Display(Optional ByVal Modal As Object = Nothing) Implements _MailItem.Display
            Const Mixed As String = "mixed-part-boundary"
            Const Related As String = "related-part-boundary"
            Dim sb As New StringBuilder()
            sb.Append("X-Unsent: 1" & vbCrLf)
            sb.Append("Subject: =?utf-8?B?" & Convert.ToBase64String(Encoding.UTF8.GetBytes(m_Subject)) & "?=" & vbCrLf)
            sb.Append("MIME-Version: 1.0" & vbCrLf)
            sb.Append("Content-Type: multipart/mixed; boundary=""" & Mixed & """" & vbCrLf & vbCrLf)
            sb.Append("--" & Mixed & vbCrLf)
            sb.Append("Content-Type: multipart/related; boundary=""" & Related & """" & vbCrLf & vbCrLf)
            sb.Append("--" & Related & vbCrLf)
            sb.Append("Content-Type: " & If(m_BodyFormat = OlBodyFormat.olFormatHTML, "text/html", "text/plain") & "; charset=utf-8" & vbCrLf)
            sb.Append("Content-Transfer-Encoding: 8bit" & vbCrLf & vbCrLf)
            sb.Append(If(m_BodyFormat = OlBodyFormat.olFormatHTML, m_HTMLBody, m_Body) & vbCrLf)
            Dim attached As New List(Of Attachment)
            For Each objAttachment As Attachment In m_Attachments.Items
                If m_HTMLBody.IndexOf("cid:" & objAttachment.FileName, StringComparison.OrdinalIgnoreCase) >= 0 Then
                    sb.Append("--" & Related & vbCrLf)
                    sb.Append("Content-ID: <" & objAttachment.FileName & ">" & vbCrLf)
                    AppendPart(sb, objAttachment.ContentType, "inline; filename=""" & objAttachment.FileName & """", objAttachment.Content)
                Else
                    attached.Add(objAttachment)
                End If
            Next
            sb.Append("--" & Related & "--" & vbCrLf)
            For Each objAttachment As Attachment In attached
                sb.Append("--" & Mixed & vbCrLf)
                AppendPart(sb, objAttachment.ContentType, "attachment; filename=""" & objAttachment.FileName & """", objAttachment.Content)
            Next
            sb.Append("--" & Mixed & "--" & vbCrLf)
            File.WriteAllText(NewFile("Mail", ".eml"), sb.ToString())
            Displayed = True
        End Sub

        Private Shared Sub AppendPart(ByVal sb As StringBuilder, ByVal contentType As String, ByVal disposition As String, ByVal content As Byte())
            sb.Append("Content-Type: " & contentType & vbCrLf)
            sb.Append("Content-Disposition: " & disposition & vbCrLf)
            sb.Append("Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf)
            sb.Append(Convert.ToBase64String(content, Base64FormattingOptions.InsertLineBreaks) & vbCrLf)
        End Sub
    End Class

    Public Class Attachments

        Private ReadOnly m_List As New List(Of Attachment)

        Friend Sub New()
        End Sub

        Friend ReadOnly Property Items() As List(Of Attachment)
            Get
                Return m_List
            End Get
        End Property

        ' Attaches the file Source as it is now.
        Public Function Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing,
                            Optional ByVal Position As Object = Nothing, Optional ByVal DisplayName As Object = Nothing) As Attachment
            Dim objAttachment As New Attachment(CStr(Source))
            m_List.Add(objAttachment)
            Return objAttachment
        End Function
    End Class

    Public Class Attachment

        Private ReadOnly m_Source As String
        Friend ReadOnly Content As Byte()

        Friend Sub New(ByVal source As String)
            m_Source = source
            Content = File.ReadAllBytes(source)
        End Sub

        ' The MIME type of a picture by its extension; anything else is plain bytes.
        Friend ReadOnly Property ContentType() As String
            Get
                Select Case Path.GetExtension(FileName).ToLowerInvariant()
                    Case ".jpg", ".jpeg"
                        Return "image/jpeg"
                    Case ".png", ".gif", ".bmp"
                        Return "image/" & Path.GetExtension(FileName).Substring(1).ToLowerInvariant()
                    Case Else
                        Return "application/octet-stream"
                End Select
            End Get
        End Property

        ' The name of the attached file, without its folder (the program joins folders with "").
        Public ReadOnly Property FileName() As String
            Get
                Return m_Source.Substring(m_Source.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
            End Get
        End Property
    End Class

End Namespace
