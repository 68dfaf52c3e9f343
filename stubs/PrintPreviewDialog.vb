' Stand-in for the Print button of System.Windows.Forms.PrintPreviewDialog: Mono's dialog draws the
' button but leaves it unimplemented (it writes "do print here" to the console and prints nothing).
' This dialog is the same dialog with that button printing the previewed document, landscape pages
' previewed whole and the document's controller given back on closing (see below). It is declared
' in the program's root namespace MiviVo, so the program's "New PrintPreviewDialog" finds it before
' the imported System.Windows.Forms one; the grid stand-in's preview uses it too. A base dialog
' without Mono's ToolBar (.NET's has a working ToolStrip) gets nothing added. PicturePrintController,
' below, stands in for the printing itself where Mono's misplaces text; the grid and chart
' stand-ins and cDataGridViewPrinter print through it.
Imports System.Drawing.Printing

Namespace MiviVo

    Public Class PrintPreviewDialog
        Inherits System.Windows.Forms.PrintPreviewDialog

        Private m_Controller As PrintController

        ' Mono's preview control (its controller in the field "controller") gets one that turns the
        ' paper of landscape pages, as .NET's preview does.
        Public Sub New()
            Dim f As Reflection.FieldInfo = GetType(PrintPreviewControl).GetField("controller", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If f IsNot Nothing Then f.SetValue(PrintPreviewControl, New TurnedPreviewController())
        End Sub

        ' Mono's preview control puts its controller on the document only when the document holds
        ' none of that kind, and leaves it there: a later preview of the same document drew into the
        ' earlier preview and stayed blank. The document gets its own controller back on closing, as
        ' .NET's preview gives it back.
        Protected Overrides Sub OnLoad(e As EventArgs)
            If Document IsNot Nothing Then m_Controller = Document.PrintController
            MyBase.OnLoad(e)
            For Each c As Control In Controls
                Dim bar As ToolBar = TryCast(c, ToolBar)
                If bar IsNot Nothing Then AddHandler bar.ButtonClick, AddressOf ToolBarButtonClick
            Next
        End Sub

        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            If Document IsNot Nothing Then Document.PrintController = m_Controller
            MyBase.OnFormClosed(e)
        End Sub

        ' Mono tags its buttons 0 (Print) to 6; only Print is handled here, the others stay Mono's.
        Private Sub ToolBarButtonClick(sender As Object, e As ToolBarButtonClickEventArgs)
            If TypeOf e.Button.Tag Is Integer AndAlso CInt(e.Button.Tag) = 0 AndAlso Document IsNot Nothing Then
                PrintPages(Document)
            End If
        End Sub

        ' The pages go to the printer through a PicturePrintController; the preview's own controller,
        ' which Mono leaves on the document, is put back.
        Friend Shared Sub PrintPages(doc As PrintDocument)
            Dim preview As PrintController = doc.PrintController
            doc.PrintController = New PicturePrintController()
            Try
                doc.Print()
            Finally
                doc.PrintController = preview
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Mono's preview pictures are as big as the paper standing upright, which cut off the right of a
    ''' landscape page; for a landscape page this controller has them made with the paper turned.
    ''' </summary>
    Friend Class TurnedPreviewController
        Inherits PreviewPrintController

        Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
            If Not e.PageSettings.Landscape Then Return MyBase.OnStartPage(document, e)
            Dim turned As PageSettings = CType(e.PageSettings.Clone(), PageSettings)
            turned.PaperSize = New PaperSize(turned.PaperSize.PaperName, turned.PaperSize.Height, turned.PaperSize.Width)
            Return MyBase.OnStartPage(document, New PrintPageEventArgs(e.Graphics, e.MarginBounds, e.PageBounds, turned))
        End Function
    End Class

    ''' <summary>
    ''' Mono's printer graphics place text in points where lines and pictures are placed in hundredths
    ''' of an inch, so text drawn straight on the printer lands out of place or off the page. This
    ''' controller draws the pages on pictures (200 dpi) instead, and when the document ends it prints
    ''' the pictures on the document's printer, each filling its page. Mono clips the first landscape
    ''' page and turns the later ones, so landscape pages go out as they come from a printer: portrait
    ''' sheets, the page turned.
    ''' </summary>
    Public Class PicturePrintController
        Inherits PrintController

        Private ReadOnly m_Pages As New List(Of Bitmap)
        Private m_Graphics As Graphics

        Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
            ' The paper's size, turned for landscape (Mono's PageBounds stays portrait).
            Dim size As Size = New Size(e.PageSettings.PaperSize.Width, e.PageSettings.PaperSize.Height)
            If e.PageSettings.Landscape Then size = New Size(size.Height, size.Width)
            Dim page As New Bitmap(size.Width * 2, size.Height * 2)
            page.SetResolution(200, 200)
            m_Pages.Add(page)
            m_Graphics = Graphics.FromImage(page)
            m_Graphics.Clear(Color.White)
            m_Graphics.ScaleTransform(2, 2)
            Return m_Graphics
        End Function

        Public Overrides Sub OnEndPage(document As PrintDocument, e As PrintPageEventArgs)
            m_Graphics.Dispose()
        End Sub

        Public Overrides Sub OnEndPrint(document As PrintDocument, e As PrintEventArgs)
            If m_Pages.Count = 0 Then Return
            Using printer As New PrintDocument()
                printer.DocumentName = document.DocumentName
                printer.PrinterSettings = document.PrinterSettings
                printer.DefaultPageSettings = CType(document.DefaultPageSettings.Clone(), PageSettings)
                If printer.DefaultPageSettings.Landscape Then
                    printer.DefaultPageSettings.Landscape = False
                    For Each page As Bitmap In m_Pages
                        page.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    Next
                End If
                printer.PrintController = New StandardPrintController()
                Dim n As Integer = 0
                AddHandler printer.PrintPage, Sub(s, pe)
                                                  pe.Graphics.DrawImage(m_Pages(n), pe.PageBounds)
                                                  n += 1
                                                  pe.HasMorePages = n < m_Pages.Count
                                              End Sub
                printer.Print()
            End Using
            For Each page As Bitmap In m_Pages
                page.Dispose()
            Next
            m_Pages.Clear()
        End Sub
    End Class

End Namespace
