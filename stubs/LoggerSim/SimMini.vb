' Simulated SPC Mini (stand-in for the current logger that cLogger.vb talks to over USB): the
' commands of SimSpc, a 45-byte status with a 14-character name at byte 30, 256 KB of memory, and
' one reading a record: the current's A/D count as a word, high byte first. The header holds the
' calibration at bytes 12-43: 8 points of a current word (x 33.3333) and a count word, low
' bytes first; two points here, one above and one below 2000 counts, as version 17 units have.
Public Class SimMini
    Inherits SimSpc

    ' Amps per count above and below 2000 counts.
    Private Const HighSlope As Double = 0.03
    Private Const LowSlope As Double = 0.0305

    Public Sub New()
        MyBase.New("SPC Mini")
    End Sub

    Public Overrides ReadOnly Property Description As String
        Get
            Return "SPC MINI"
        End Get
    End Property

    Protected Overrides ReadOnly Property Version As Byte
        Get
            Return 17
        End Get
    End Property

    Protected Overrides ReadOnly Property NameLength As Integer
        Get
            Return 14
        End Get
    End Property

    Protected Overrides ReadOnly Property NameOffset As Integer
        Get
            Return 30
        End Get
    End Property

    Protected Overrides ReadOnly Property StatusLength As Integer
        Get
            Return 45
        End Get
    End Property

    Protected Overrides ReadOnly Property MemorySize As Integer
        Get
            Return 262144
        End Get
    End Property

    Protected Overrides Sub FillHeader(header() As Byte)
        CalibrationPoint(header, 0, 4000, HighSlope)
        CalibrationPoint(header, 1, 1000, LowSlope)
    End Sub

    Private Shared Sub CalibrationPoint(header() As Byte, nPoint As Integer, nCount As Integer, dblSlope As Double)
        Dim nCurrent As Integer = CInt(nCount * dblSlope * 33.33333)
        header(12 + nPoint * 4) = CByte(nCurrent Mod 256)
        header(13 + nPoint * 4) = CByte(nCurrent \ 256)
        header(14 + nPoint * 4) = CByte(nCount Mod 256)
        header(15 + nPoint * 4) = CByte(nCount \ 256)
    End Sub

    ' A load of about 2 A at night rising to about 22 A in the afternoon, with noise.
    Protected Overrides Function Record(t As Date) As Byte()
        Dim dblHour As Double = t.TimeOfDay.TotalHours
        Dim dblAmps As Double = 2 + 20 * Math.Max(0, Math.Sin(Math.PI * (dblHour - 6) / 14)) + Noise()
        If dblAmps < 0 Then dblAmps = 0
        Dim nCount As Integer = CInt(dblAmps / HighSlope)
        If nCount <= 2000 Then nCount = CInt(dblAmps / LowSlope)
        Return New Byte() {CByte(nCount \ 256), CByte(nCount Mod 256)}
    End Function

End Class
