' Simulated SPC Pro (stand-in for the logger that cSPMax2.vb talks to through the FTDI calls).
' Commands are 12-byte frames: 7, a command code, 0, 8, seven bytes of payload, and a checksum that
' makes the twelve bytes sum to a multiple of 256. A frame whose sum is not 0 or whose code is
' unknown is answered with a single 0.
'   3  status: the 512-byte status block that cSPMax2.RefreshStatus parses.
'   1  set time: year (16 bits), month, day, hour, minute, second; answered with 1.
'   2  configuration: interval code (0-9 fixed, 10 variable), wrap (bit 0), variable interval in
'      seconds (16 bits), record capacity (24 bits, 0 keeps 65535); clears the memory and starts
'      logging now; answered with 1.
'   4  read records: first record (from 1, 32 bits) and count (16 bits); answered with that many
'      18-byte records (voltage, currents 1-3, voltage angle, angles 1-3, frequency; 16 bits each).
'      This command and the record layout are inferred (see README): no code of the program's
'      first version reads SPC Pro records.
' Multi-byte numbers are sent low byte first.
Public Class SimPro
    Inherits SimUnit

    Private Const RECORD_BYTES As Integer = 18

    ' Seconds of the fixed interval codes 0 to 9 (code 10 is the variable interval).
    Private Shared ReadOnly m_FixedIntervals() As Integer = {1, 5, 10, 15, 30, 60, 300, 600, 900, 1800}

    Private ReadOnly m_Random As New Random()
    Private m_ClockOffset As TimeSpan
    Private m_IntervalCode As Integer
    Private m_VariableSecs As Integer
    Private m_Wrap As Boolean
    Private m_Logging As Boolean
    Private m_Start As Date
    Private m_MaxRecords As Integer
    Private m_BatteryHundredths As Integer
    Private ReadOnly m_CalibrationDate As Date
    Private ReadOnly m_Memory As New List(Of Byte())

    ' A unit that logged every 10 s (fixed interval code 2) for the last hour and has stopped (an
    ' SPC Pro is set up only while it is not logging), its readings kept.
    Public Sub New()
        m_ClockOffset = TimeSpan.Zero
        m_IntervalCode = 2
        m_VariableSecs = 0
        m_Wrap = False
        m_MaxRecords = &H31380
        m_BatteryHundredths = 455
        m_CalibrationDate = Date.Today.AddDays(-90)
        m_Start = Date.Now.AddHours(-1)
        m_Logging = True
        Tick(Date.Now)
        m_Logging = False
    End Sub

    Public Overrides ReadOnly Property Description As String
        Get
            Return "SPC PRO"
        End Get
    End Property

    ' The serial number the unit reports: the FTDI serial if it is a number, else 2000 plus the
    ' number in it (the default serial PR0003 gives 2003, a Mark II with variable intervals; a
    ' serial below 1000 plays an older unit with fixed intervals).
    Private ReadOnly Property SerialNumber As Integer
        Get
            Dim strDigits As String = New String(Serial.Where(Function(c) Char.IsDigit(c)).ToArray())
            Dim n As Integer = 0
            Integer.TryParse(strDigits, n)
            n = n Mod 65536
            If strDigits.Length <> Serial.Length Then
                n = (2000 + n) Mod 65536
            End If
            Return n
        End Get
    End Property

    Private ReadOnly Property IntervalSecs As Integer
        Get
            If m_IntervalCode = 10 Then Return m_VariableSecs
            Return m_FixedIntervals(m_IntervalCode)
        End Get
    End Property

    Public Overrides Function Answer(received As List(Of Byte), reply As List(Of Byte)) As Integer
        If received(0) <> 7 Then Return 1
        If received.Count < 12 Then Return 0
        Dim frame() As Byte = received.GetRange(0, 12).ToArray()
        If frame.Sum(Function(b) CInt(b)) Mod 256 <> 0 Then
            reply.Add(0)
            Return 12
        End If
        Select Case frame(1)
            Case 3
                reply.AddRange(Status())
            Case 1
                Dim datClock As New Date(frame(4) + 256 * frame(5), frame(6), frame(7), frame(8), frame(9), frame(10))
                m_ClockOffset = datClock - Date.Now
                ' Logging that has stored nothing yet starts from the new clock.
                If m_Logging AndAlso m_Memory.Count = 0 Then m_Start = datClock
                reply.Add(1)
            Case 2
                Dim nCode As Integer = frame(4)
                Dim nSecs As Integer = frame(6) + 256 * frame(7)
                If nCode > 10 OrElse (nCode = 10 AndAlso nSecs = 0) Then
                    reply.Add(0)
                Else
                    m_IntervalCode = nCode
                    m_VariableSecs = nSecs
                    m_Wrap = (frame(5) And 1) <> 0
                    m_MaxRecords = frame(8) + 256 * frame(9) + 65536 * frame(10)
                    If m_MaxRecords = 0 Then m_MaxRecords = 65535
                    m_Memory.Clear()
                    m_Start = Clock
                    m_Logging = True
                    reply.Add(1)
                End If
            Case 4
                Dim nFirst As Long = frame(4) + 256L * frame(5) + 65536L * frame(6) + 16777216L * frame(7)
                Dim nCount As Integer = frame(8) + 256 * frame(9)
                For n As Long = nFirst To Math.Min(nFirst + nCount - 1, m_Memory.Count)
                    reply.AddRange(m_Memory(CInt(n - 1)))
                Next
            Case Else
                reply.Add(0)
        End Select
        Return 12
    End Function

    ' The unit's switch (a line "stop" on the simulator's input).
    Public Sub StopLogging()
        m_Logging = False
    End Sub

    ' Stores one record for each interval that has ended since the last one. A full memory drops
    ' its oldest record when wrap is on (the start moves on one interval), else logging stops.
    Public Overrides Sub Tick(now As Date)
        If Not m_Logging Then Return
        Dim datClock As Date = now + m_ClockOffset
        Do
            Dim datNext As Date = m_Start.AddSeconds(CDbl(m_Memory.Count + 1) * IntervalSecs)
            If datNext > datClock Then Exit Do
            If m_Memory.Count >= m_MaxRecords Then
                If Not m_Wrap Then
                    m_Logging = False
                    Exit Do
                End If
                m_Memory.RemoveAt(0)
                m_Start = m_Start.AddSeconds(IntervalSecs)
            End If
            m_Memory.Add(Measure(datNext))
        Loop
    End Sub

    Private ReadOnly Property Clock As Date
        Get
            Return Date.Now + m_ClockOffset
        End Get
    End Property

    ' The readings at a time as one 18-byte record: a three-phase load whose voltage, currents and
    ' lag drift slowly, with a little noise.
    Private Function Measure(datTime As Date) As Byte()
        Dim t As Double = (datTime - datTime.Date).TotalSeconds
        Dim dblVolts As Double = 238 + 4 * Math.Sin(2 * Math.PI * t / 3600) + m_Random.NextDouble()
        Dim dblI1 As Double = 12 + 6 * Math.Sin(2 * Math.PI * t / 1800) + 0.5 * m_Random.NextDouble()
        Dim dblI2 As Double = 9 + 4 * Math.Sin(2 * Math.PI * t / 2400 + 1) + 0.5 * m_Random.NextDouble()
        Dim dblI3 As Double = 15 + 5 * Math.Sin(2 * Math.PI * t / 1200 + 2) + 0.5 * m_Random.NextDouble()
        Dim dblLag As Double = 20 + 10 * Math.Sin(2 * Math.PI * t / 900)
        Dim dblHz As Double = 50 + 0.05 * Math.Sin(2 * Math.PI * t / 600)
        ' Current angles are measured from the phase 1 voltage, phases 2 and 3 at 240 and 120.
        Dim lstRecord As New List(Of Byte)
        AddWord(lstRecord, dblVolts * 20)
        AddWord(lstRecord, dblI1 * 20)
        AddWord(lstRecord, dblI2 * 20)
        AddWord(lstRecord, dblI3 * 20)
        AddWord(lstRecord, 0)
        AddWord(lstRecord, (360 - dblLag) * 10)
        AddWord(lstRecord, (240 - dblLag) * 10)
        AddWord(lstRecord, (120 - dblLag) * 10)
        AddWord(lstRecord, 1000000 / dblHz)
        Return lstRecord.ToArray()
    End Function

    Private Shared Sub AddWord(lst As List(Of Byte), dblValue As Double)
        Dim n As Integer = CInt(Math.Round(dblValue))
        lst.Add(CByte(n Mod 256))
        lst.Add(CByte(n \ 256))
    End Sub

    Private Shared Sub PutDate(arr() As Byte, nAt As Integer, datValue As Date)
        arr(nAt) = CByte(datValue.Year Mod 256)
        arr(nAt + 1) = CByte(datValue.Year \ 256)
        arr(nAt + 2) = CByte(datValue.Month)
        arr(nAt + 3) = CByte(datValue.Day)
    End Sub

    Private Shared Sub PutTime(arr() As Byte, nAt As Integer, datValue As Date)
        arr(nAt) = CByte(datValue.Hour)
        arr(nAt + 1) = CByte(datValue.Minute)
        arr(nAt + 2) = CByte(datValue.Second)
    End Sub

    ' The 512-byte status block, laid out as cSPMax2.RefreshStatus reads it.
    Private Function Status() As Byte()
        Dim arr(511) As Byte
        Dim datClock As Date = Clock
        Dim objAscii As New Text.ASCIIEncoding()
        arr(0) = CByte(SerialNumber Mod 256)
        arr(1) = CByte(SerialNumber \ 256)
        objAscii.GetBytes("SPC Pro 2 v3.10 ".PadRight(16), 0, 16, arr, 2)
        objAscii.GetBytes("03/15/2024     ", 0, 15, arr, 19)
        PutDate(arr, 34, m_CalibrationDate)
        Dim nRecords As Integer = m_Memory.Count
        arr(40) = CByte(nRecords And &HFF)
        arr(41) = CByte((nRecords >> 8) And &HFF)
        arr(42) = CByte((nRecords >> 16) And &HFF)
        arr(43) = CByte((nRecords >> 24) And &HFF)
        PutDate(arr, 44, m_Start)
        PutTime(arr, 48, m_Start)
        arr(51) = CByte(m_IntervalCode)
        arr(52) = If(m_Wrap, CByte(1), CByte(0))
        arr(53) = If(m_Logging, CByte(1), CByte(0))
        PutDate(arr, 55, datClock)
        PutTime(arr, 59, datClock)
        ' The battery drifts by a hundredth of a volt either way.
        m_BatteryHundredths = Math.Max(430, Math.Min(470, m_BatteryHundredths + m_Random.Next(-1, 2)))
        arr(63) = CByte(m_BatteryHundredths Mod 256)
        arr(64) = CByte(m_BatteryHundredths \ 256)
        ' The readings of this moment.
        Measure(datClock).CopyTo(arr, 67)
        arr(170) = CByte(m_VariableSecs Mod 256)
        arr(171) = CByte(m_VariableSecs \ 256)
        arr(172) = CByte(m_MaxRecords And &HFF)
        arr(173) = CByte((m_MaxRecords >> 8) And &HFF)
        arr(174) = CByte((m_MaxRecords >> 16) And &HFF)
        Return arr
    End Function

End Class
