' Simulated SPC Mini (stand-in for the logger that cLogger.vb talks to).
Public Class SimMini
    Inherits SimUnit

    Public Overrides ReadOnly Property Description As String
        Get
            Return "SPC MINI"
        End Get
    End Property

    Public Overrides Function Answer(received As List(Of Byte), reply As List(Of Byte)) As Integer
        Return received.Count
    End Function

End Class
