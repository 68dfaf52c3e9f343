' Simulated SPC Pulse (stand-in for the three-channel pulse counter that cSPP.vb talks to over USB):
' the commands of SimSpc, a 50-byte status with a 16-character name at byte 33, 1 MB of memory, and
' a 12-byte record: the three channels' pulse totals, 4 bytes each, low byte first. Its meters
' pulse all the time, faster by day; "08 08" reads the totals now: 08, 0C, the three totals,
' checksum.
Public Class SimPulse
    Inherits SimSpc

    ' Pulses a second of each channel's meter at full load.
    Private ReadOnly m_Rates() As Double = {2.0, 0.6, 0.2}
    Private ReadOnly m_Totals(2) As Double
    Private m_LastTick As Date = Date.MinValue

    Public Sub New()
        MyBase.New(String.Empty)
    End Sub

    Public Overrides ReadOnly Property Description As String
        Get
            Return "SPC PULSE"
        End Get
    End Property

    Protected Overrides ReadOnly Property Version As Byte
        Get
            Return 3
        End Get
    End Property

    Protected Overrides ReadOnly Property NameLength As Integer
        Get
            Return 16
        End Get
    End Property

    Protected Overrides ReadOnly Property NameOffset As Integer
        Get
            Return 33
        End Get
    End Property

    Protected Overrides ReadOnly Property StatusLength As Integer
        Get
            Return 50
        End Get
    End Property

    Protected Overrides ReadOnly Property MemorySize As Integer
        Get
            Return 1048576
        End Get
    End Property

    Public Overrides Sub Tick(now As Date)
        If m_LastTick <> Date.MinValue Then
            Dim dblSecs As Double = (now - m_LastTick).TotalSeconds
            Dim dblLoad As Double = 0.2 + 0.8 * Math.Max(0, Math.Sin(Math.PI * (Clock.TimeOfDay.TotalHours - 6) / 14))
            For i As Integer = 0 To 2
                m_Totals(i) += m_Rates(i) * dblSecs * dblLoad * (1 + 0.3 * Noise())
            Next
        End If
        m_LastTick = now
        MyBase.Tick(now)
    End Sub

    Protected Overrides Function Record(t As Date) As Byte()
        Return Totals()
    End Function

    Private Function Totals() As Byte()
        Dim lstBytes As New List(Of Byte)
        For i As Integer = 0 To 2
            lstBytes.AddRange(BitConverter.GetBytes(CUInt(Math.Floor(m_Totals(i)))))
        Next
        Return lstBytes.ToArray()
    End Function

    Protected Overrides Function CommandLength(nCommand As Byte) As Integer
        If nCommand = 8 Then Return 2
        Return MyBase.CommandLength(nCommand)
    End Function

    Protected Overrides Function OtherReply(arrCommand() As Byte) As Byte()
        Dim lstReply As New List(Of Byte) From {8, 12}
        lstReply.AddRange(Totals())
        lstReply.Add(CheckSum(lstReply, lstReply.Count))
        Return lstReply.ToArray()
    End Function

End Class
