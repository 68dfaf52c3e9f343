' Simulated SPC Mini and SPC Pulse (stand-in for the loggers that cLogger.vb and cSPP.vb talk to):
' what the two share. Each command is a command byte, its fields and a checksum (the sum of the
' bytes before it, modulo 256); a command with a wrong checksum gets no answer. The unit keeps a
' clock (set by Set Up, in BCD), a logging interval, a logging flag, a name, a battery and a memory:
' a 64-byte header written at Set Up, then one record each interval while it logs.
'   02 cs                                   status (layout in StatusReply)
'   01 ss mm hh dow DD MM YY is im cs       Set Up: clock (BCD), interval seconds and minutes; logs
'   05 s1..s6 cs                            Reset (its own serial only): stops, memory emptied
'   07 name cs                              Set Name (NameLength characters)
'   04 a1 a2 a3 n1 n2 cs                    read n bytes of memory from address a (high bytes first);
'                                           the reply is the 6 command bytes, the data, a checksum
Public MustInherit Class SimSpc
    Inherits SimUnit

    Protected Const HeaderLength As Integer = 64

    Private m_ClockOffset As TimeSpan = TimeSpan.Zero
    Private m_Name() As Byte
    Private m_Logging As Boolean
    Private m_StartTime As Date = Date.MinValue
    Private m_IntervalSecs As Integer
    Private m_NextReading As Date
    Protected ReadOnly Memory As New List(Of Byte)
    Private ReadOnly m_Random As New Random()
    Private ReadOnly m_Born As Date = Date.Now

    ' Logger type (firmware version) byte of the status.
    Protected MustOverride ReadOnly Property Version As Byte
    ' Length of the name field.
    Protected MustOverride ReadOnly Property NameLength As Integer
    ' Where the name starts in the status reply, and the reply's length.
    Protected MustOverride ReadOnly Property NameOffset As Integer
    Protected MustOverride ReadOnly Property StatusLength As Integer
    Protected MustOverride ReadOnly Property MemorySize As Integer
    ' The header bytes after the first 12 (start time and interval).
    Protected Overridable Sub FillHeader(header() As Byte)
    End Sub
    ' The record stored at time t.
    Protected MustOverride Function Record(t As Date) As Byte()

    Protected Sub New(strName As String)
        SetName(Text.Encoding.ASCII.GetBytes(strName))
    End Sub

    ' The unit's clock.
    Protected ReadOnly Property Clock As Date
        Get
            Return Date.Now + m_ClockOffset
        End Get
    End Property

    ' A value between -1 and 1, for readings that vary.
    Protected Function Noise() As Double
        Return m_Random.NextDouble() * 2 - 1
    End Function

    ' The unit's switch: logging stops, the memory keeps its readings.
    Public Sub StopLogging()
        m_Logging = False
    End Sub

    Public Overrides Sub Tick(now As Date)
        Dim datClock As Date = now + m_ClockOffset
        Do While m_Logging AndAlso datClock >= m_NextReading
            Dim arrRecord() As Byte = Record(m_NextReading)
            If Memory.Count + arrRecord.Length > MemorySize Then
                m_Logging = False
                Exit Do
            End If
            Memory.AddRange(arrRecord)
            m_NextReading = m_NextReading.AddSeconds(m_IntervalSecs)
        Loop
    End Sub

    Public Overrides Function Answer(received As List(Of Byte), reply As List(Of Byte)) As Integer
        Dim nLength As Integer = CommandLength(received(0))
        If nLength = 0 Then
            Return 1
        End If
        If received.Count < nLength Then
            Return 0
        End If
        Dim arrCommand() As Byte = received.GetRange(0, nLength).ToArray()
        If CheckSum(arrCommand, nLength - 1) <> arrCommand(nLength - 1) Then
            Return nLength
        End If
        Select Case arrCommand(0)
            Case 2
                reply.AddRange(StatusReply())
            Case 1
                SetUp(arrCommand)
                reply.AddRange(arrCommand)
            Case 5
                If Text.Encoding.ASCII.GetString(arrCommand, 1, 6) = SerialField() Then
                    m_Logging = False
                    Memory.Clear()
                    reply.AddRange(arrCommand)
                End If
            Case 7
                SetName(arrCommand.Skip(1).Take(NameLength).ToArray())
                reply.AddRange(arrCommand)
            Case 4
                reply.AddRange(MemoryReply(arrCommand))
            Case Else
                reply.AddRange(OtherReply(arrCommand))
        End Select
        Return nLength
    End Function

    ' Length of the command that starts with this byte, 0 for a byte that starts none.
    Protected Overridable Function CommandLength(nCommand As Byte) As Integer
        Select Case nCommand
            Case 2 : Return 2
            Case 1 : Return 11
            Case 5 : Return 8
            Case 7 : Return NameLength + 2
            Case 4 : Return 7
        End Select
        Return 0
    End Function

    Protected Overridable Function OtherReply(arrCommand() As Byte) As Byte()
        Return New Byte() {}
    End Function

    Protected Shared Function CheckSum(arrBytes As IList(Of Byte), nCount As Integer) As Byte
        Dim nSum As Integer = 0
        For i As Integer = 0 To nCount - 1
            nSum += arrBytes(i)
        Next
        Return CByte(nSum Mod 256)
    End Function

    Protected Shared Function BCD(nValue As Integer) As Byte
        Return CByte(((nValue Mod 100) \ 10) * 16 + nValue Mod 10)
    End Function

    Protected Shared Function FromBCD(b As Byte) As Integer
        Return (b \ 16) * 10 + b Mod 16
    End Function

    Private Sub SetName(arrName() As Byte)
        ReDim m_Name(NameLength - 1)
        For i As Integer = 0 To NameLength - 1
            m_Name(i) = If(i < arrName.Length, arrName(i), CByte(32))
        Next
    End Sub

    ' The serial in its 6-character field, zero-padded on the left.
    Private Function SerialField() As String
        Dim strSerial As String = Serial.PadLeft(6, "0"c)
        Return strSerial.Substring(strSerial.Length - 6)
    End Function

    Private Sub SetUp(arrCommand() As Byte)
        Dim datClock As New Date(2000 + FromBCD(arrCommand(7)), FromBCD(arrCommand(6)), FromBCD(arrCommand(5)),
                                 FromBCD(arrCommand(3)), FromBCD(arrCommand(2)), FromBCD(arrCommand(1)))
        m_ClockOffset = datClock - Date.Now
        m_IntervalSecs = Math.Max(1, arrCommand(9) * 60 + arrCommand(8))
        m_StartTime = datClock
        m_NextReading = datClock.AddSeconds(m_IntervalSecs)
        Dim arrHeader(HeaderLength - 1) As Byte
        arrHeader(0) = BCD(datClock.Second)
        arrHeader(1) = BCD(datClock.Minute)
        arrHeader(2) = BCD(datClock.Hour)
        arrHeader(3) = BCD(datClock.Day)
        arrHeader(4) = BCD(datClock.Month)
        arrHeader(5) = BCD(datClock.Year)
        arrHeader(6) = arrCommand(8)
        arrHeader(7) = arrCommand(9)
        FillHeader(arrHeader)
        Memory.Clear()
        Memory.AddRange(arrHeader)
        m_Logging = True
    End Sub

    ' Byte 0 the command, 1 the length, 2 the version, 3 the state (bit 7 logging, bit 6 data held,
    ' bit 0 on), 4-9 the start time (BCD s m h D M Y), 10-11 the interval (s, min), 12-13 the
    ' battery (raw, low first; volts = raw * 9 / 12040), 14-19 the serial, 20-22 the memory used
    ' (low first), 23-29 the clock (BCD s m h, day of week 1 = Sunday, D M Y), the name at
    ' NameOffset, and the checksum last.
    Private Function StatusReply() As Byte()
        Dim arrStatus(StatusLength - 1) As Byte
        Dim datClock As Date = Clock
        arrStatus(0) = 2
        arrStatus(1) = CByte(StatusLength)
        arrStatus(2) = Version
        arrStatus(3) = CByte(1 Or If(m_Logging, 128, 0) Or If(Memory.Count > HeaderLength, 64, 0))
        If m_StartTime <> Date.MinValue Then
            arrStatus(4) = BCD(m_StartTime.Second)
            arrStatus(5) = BCD(m_StartTime.Minute)
            arrStatus(6) = BCD(m_StartTime.Hour)
            arrStatus(7) = BCD(m_StartTime.Day)
            arrStatus(8) = BCD(m_StartTime.Month)
            arrStatus(9) = BCD(m_StartTime.Year)
        End If
        arrStatus(10) = CByte(m_IntervalSecs Mod 60)
        arrStatus(11) = CByte(m_IntervalSecs \ 60)
        ' The battery runs down slowly from 9.4 V, by about 0.1 V a day.
        Dim nBattery As Integer = CInt((9.4 - (Date.Now - m_Born).TotalDays * 0.1) * 12040 / 9)
        arrStatus(12) = CByte(nBattery Mod 256)
        arrStatus(13) = CByte(nBattery \ 256)
        Text.Encoding.ASCII.GetBytes(SerialField()).CopyTo(arrStatus, 14)
        arrStatus(20) = CByte(Memory.Count Mod 256)
        arrStatus(21) = CByte((Memory.Count \ 256) Mod 256)
        arrStatus(22) = CByte(Memory.Count \ 65536)
        arrStatus(23) = BCD(datClock.Second)
        arrStatus(24) = BCD(datClock.Minute)
        arrStatus(25) = BCD(datClock.Hour)
        arrStatus(26) = CByte(datClock.DayOfWeek + 1)
        arrStatus(27) = BCD(datClock.Day)
        arrStatus(28) = BCD(datClock.Month)
        arrStatus(29) = BCD(datClock.Year)
        m_Name.CopyTo(arrStatus, NameOffset)
        arrStatus(StatusLength - 1) = CheckSum(arrStatus, StatusLength - 1)
        Return arrStatus
    End Function

    Private Function MemoryReply(arrCommand() As Byte) As Byte()
        Dim nAddress As Integer = arrCommand(1) * 65536 + arrCommand(2) * 256 + arrCommand(3)
        Dim nCount As Integer = arrCommand(4) * 256 + arrCommand(5)
        Dim lstReply As New List(Of Byte)(arrCommand.Take(6))
        For i As Integer = nAddress To nAddress + nCount - 1
            lstReply.Add(If(i < Memory.Count, Memory(i), CByte(&HFF)))
        Next
        lstReply.Add(CheckSum(lstReply, lstReply.Count))
        Return lstReply.ToArray()
    End Function

End Class
