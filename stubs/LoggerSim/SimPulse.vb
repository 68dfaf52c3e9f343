' Simulated SPC Pulse (stand-in for the logger that cSPP.vb talks to).
Public Class SimPulse
    Inherits SimUnit

    Public Overrides ReadOnly Property Description As String
        Get
            Return "SPC PULSE"
        End Get
    End Property

    Public Overrides Function Answer(received As List(Of Byte), reply As List(Of Byte)) As Integer
        Return received.Count
    End Function

End Class
