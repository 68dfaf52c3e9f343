' PLACEHOLDER, to be replaced by the simulated SPC Pro (issue 10): it only lets Program compile.
' It swallows what it receives and answers nothing.
Public Class SimPro
    Inherits SimUnit

    Public Overrides ReadOnly Property Description As String
        Get
            Return "SPC PRO"
        End Get
    End Property

    Public Overrides Function Answer(received As List(Of Byte), reply As List(Of Byte)) As Integer
        Return received.Count
    End Function

End Class
