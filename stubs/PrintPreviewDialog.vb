' Stand-in for the Print button of System.Windows.Forms.PrintPreviewDialog: Mono's dialog draws the
' button but leaves it unimplemented (it writes "do print here" to the console and prints nothing).
' This dialog is the same dialog with that button printing the previewed document. It is declared
' in the program's root namespace MiviVo, so the program's "New PrintPreviewDialog" finds it before
' the imported System.Windows.Forms one; the grid stand-in's preview uses it too. A base dialog
' without Mono's ToolBar (.NET's has a working ToolStrip) gets nothing added.
Namespace MiviVo

    Public Class PrintPreviewDialog
        Inherits System.Windows.Forms.PrintPreviewDialog

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            For Each c As Control In Controls
                Dim bar As ToolBar = TryCast(c, ToolBar)
                If bar IsNot Nothing Then AddHandler bar.ButtonClick, AddressOf ToolBarButtonClick
            Next
        End Sub

        ' Mono tags its buttons 0 (Print) to 6; only Print is handled here, the others stay Mono's. The
        ' preview leaves its own controller on the document, so the page goes to the printer through
        ' a standard controller, and the preview's is put back.
        Private Sub ToolBarButtonClick(sender As Object, e As ToolBarButtonClickEventArgs)
            If TypeOf e.Button.Tag Is Integer AndAlso CInt(e.Button.Tag) = 0 AndAlso Document IsNot Nothing Then
                Dim preview As System.Drawing.Printing.PrintController = Document.PrintController
                Document.PrintController = New System.Drawing.Printing.StandardPrintController()
                Try
                    Document.Print()
                Finally
                    Document.PrintController = preview
                End Try
            End If
        End Sub
    End Class

End Namespace
