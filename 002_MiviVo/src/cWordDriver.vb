' Drives Word through COM. The constructor attaches to a running Word instance, or starts one if
' that fails. Later calls add a document, paste the clipboard at the current selection, and show
' or hide Word.
Option Strict Off
Option Explicit On

Public Class cWordDriver

    Private mobjWord As Microsoft.Office.Interop.Word.Application
    Private mobjWordDoc As Microsoft.Office.Interop.Word.Document

    Public Sub New()
        On Error Resume Next
        mobjWord = GetObject(, "Word.application")
        If Err.Number > 0 Then
            mobjWord = CreateObject("Word.application")
        End If
        Err.Clear()
        On Error GoTo 0

    End Sub

    Public Sub NewDocument()
        mobjWordDoc = mobjWord.Documents.Add
    End Sub

    Public Sub Paste()
        With mobjWord.Selection
            .Paste()
        End With
    End Sub

    Public Sub SetVisible(ByVal bVisible As Boolean)
        mobjWord.Visible = bVisible
    End Sub

End Class
