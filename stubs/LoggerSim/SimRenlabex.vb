' PLACEHOLDER, to be replaced by the simulated RENLABEX (issue 11): it only lets Program compile.
' It swallows what it receives and answers nothing.
Public Class SimRenlabex
    Inherits SimUnit

    Public Overrides ReadOnly Property Description As String
        Get
            Return "SPC RENLABEX"
        End Get
    End Property

    Public Overrides Function Answer(received As List(Of Byte), reply As List(Of Byte)) As Integer
        Return received.Count
    End Function

End Class
