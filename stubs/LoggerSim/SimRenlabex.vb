' Simulated logger (stand-in for the RENLABEX data-transfer unit): answers the frames that
' cRENLABEX sends (status {2,2}, internet settings {4,4}, collection settings 1..., internet settings
' 3...) from the settings it keeps, and at each collection time of its schedule it reads its
' connected logger (an SPC Mini, SPC Pulse or SPC Pro that logs a reading a minute from the unit's
' start) and sends that logger's data file and a status file to its FTP server, named as
' cFTPServer reads them: nnnnnn_SSSS_yymmddhhmmss_T.dat and nnnnnn_SSSS_yymmddhhmmss.txt.
' The connected logger is chosen with LOGGERSIM_RENLABEX_LOGGER (mini, pulse or pro; mini if unset),
' and the FTP server's port with LOGGERSIM_FTP_PORT (21 if unset): the program writes only the host.
Public Class SimRenlabex
    Inherits SimUnit

    ' Settings that the program writes (command 3) and reads back (command 4): APN, network user,
    ' network password, FTP URL, FTP directory, FTP user, FTP password, location.
    Private ReadOnly m_Settings() As String = {"", "", "", "", "", "", "", ""}
    ' Collection schedule (command 1). 81 is what a unit that was never set holds.
    Private m_StartMinute As Integer = 81
    Private m_StartHour As Integer = 81
    Private m_StartDayDate As Integer = 81
    Private m_Interval As Integer = 0
    ' The unit's clock runs this far from the computer's; command 1 sets it.
    Private m_ClockOffset As TimeSpan = TimeSpan.Zero
    Private m_NextCollection As Date = Date.MaxValue
    Private m_ModemCode As Byte = 0
    Private m_Signal As Integer = 18
    Private m_Sequence As Integer = 0
    Private m_Sending As Boolean
    Private ReadOnly m_Random As New Random()

    ' The connected logger: E_LOGGERTYPE (1 Mini, 2 Pulse, 3 Pro), when it started logging and its
    ' readings, one a minute.
    Private ReadOnly m_LoggerType As Byte
    Private ReadOnly m_LoggerSerial As String = "204711"
    Private ReadOnly m_LoggerStart As Date
    Private Const LOGGER_INTERVAL_SECS As Integer = 60

    Public Sub New()
        Select Case LCase(Environment.GetEnvironmentVariable("LOGGERSIM_RENLABEX_LOGGER"))
            Case "pulse" : m_LoggerType = 2
            Case "pro" : m_LoggerType = 3
            Case Else : m_LoggerType = 1
        End Select
        m_LoggerStart = Date.Now.AddSeconds(-Date.Now.Second).AddMilliseconds(-Date.Now.Millisecond)
    End Sub

    Public Overrides ReadOnly Property Description As String
        Get
            Return "SPC RENLABEX"
        End Get
    End Property

    Private ReadOnly Property UnitNow As Date
        Get
            Return Date.Now + m_ClockOffset
        End Get
    End Property

    Public Overrides Function Answer(received As List(Of Byte), reply As List(Of Byte)) As Integer
        Select Case received(0)
            Case 2, 4
                If received.Count < 2 Then Return 0
                If received(0) = 2 Then
                    reply.AddRange(StatusReply())
                Else
                    reply.AddRange(SettingsReply())
                End If
                Return 2
            Case 1
                If received.Count < 13 Then Return 0
                If Sum(received, 12) = received(12) Then
                    SetSchedule(received)
                    reply.AddRange({1, 6})
                Else
                    reply.Add(21)
                End If
                Return 13
            Case 3
                If received.Count < 2 Then Return 0
                Dim nLength As Integer = received(1) + 4
                If received.Count < nLength Then Return 0
                If Sum(received, nLength - 1) = received(nLength - 1) Then
                    SetSettings(received, nLength - 2)
                    reply.AddRange({3, 6})
                Else
                    reply.Add(21)
                End If
                Return nLength
            Case Else
                Return 1
        End Select
    End Function

    Public Overrides Sub Tick(now As Date)
        If Not m_Sending AndAlso now + m_ClockOffset >= m_NextCollection Then
            m_NextCollection = NextCollection(m_NextCollection)
            m_Sending = True
            Dim oThread As New Threading.Thread(AddressOf Collect)
            oThread.IsBackground = True
            oThread.Start()
        End If
    End Sub

    Private Shared Function Sum(bytes As List(Of Byte), nCount As Integer) As Byte
        Dim nSum As Integer = 0
        For i As Integer = 0 To nCount - 1
            nSum += bytes(i)
        Next
        Return CByte(nSum Mod 256)
    End Function

    Private Shared Function Bcd(n As Integer) As Byte
        Return CByte((n \ 10) * 16 + (n Mod 10))
    End Function

    Private Shared Function FromBcd(b As Byte) As Integer
        Return (b \ 16) * 10 + (b Mod 16)
    End Function

    Private Function StatusReply() As Byte()
        Dim arr(42) As Byte
        Dim dNow As Date = UnitNow
        ' The signal drifts between 10 and 31 from one reading to the next.
        m_Signal = Math.Max(10, Math.Min(31, m_Signal + m_Random.Next(-2, 3)))
        arr(0) = 2
        arr(1) = 43
        arr(2) = 5
        arr(3) = If(m_Interval > 0, CByte(1), CByte(0))
        Text.Encoding.ASCII.GetBytes(Left(Serial & "000000", 6), 0, 6, arr, 4)
        arr(10) = CByte(m_Signal)
        arr(11) = m_ModemCode
        arr(12) = m_LoggerType
        arr(13) = Bcd(m_StartMinute)
        arr(14) = Bcd(m_StartHour)
        arr(15) = Bcd(m_StartDayDate)
        arr(16) = CByte(m_Interval)
        Dim nBattery As Integer = 12040 + m_Random.Next(-40, 41)
        arr(17) = CByte(nBattery \ 256)
        arr(18) = CByte(nBattery Mod 256)
        arr(19) = Bcd(dNow.Second)
        arr(20) = Bcd(dNow.Minute)
        arr(21) = Bcd(dNow.Hour)
        arr(22) = CByte(Weekday(dNow))
        arr(23) = Bcd(dNow.Day)
        arr(24) = Bcd(dNow.Month)
        arr(25) = Bcd(dNow.Year - 2000)
        arr(42) = Sum(New List(Of Byte)(arr), 42)
        Return arr
    End Function

    ' The same layout as command 3: 4, length, then tag, text, &HFF for each setting, &HFF, checksum.
    Private Function SettingsReply() As Byte()
        Dim lst As New List(Of Byte) From {4, 0}
        For i As Integer = 0 To 7
            lst.Add(CByte(192 + i))
            lst.AddRange(Text.Encoding.ASCII.GetBytes(m_Settings(i)))
            lst.Add(&HFF)
        Next
        lst.Add(&HFF)
        lst(1) = CByte((lst.Count - 3) Mod 256)
        lst.Add(Sum(lst, lst.Count))
        Return lst.ToArray()
    End Function

    ' Command 1: seconds, minutes, hours, weekday, date, month, year (BCD) set the clock; then the
    ' collection minute, hour and day/date (BCD) and the interval.
    Private Sub SetSchedule(frame As List(Of Byte))
        Dim dClock As New Date(2000 + FromBcd(frame(7)), FromBcd(frame(6)), FromBcd(frame(5)),
                               FromBcd(frame(3)), FromBcd(frame(2)), FromBcd(frame(1)))
        m_ClockOffset = dClock - Date.Now
        m_StartMinute = FromBcd(frame(8))
        m_StartHour = FromBcd(frame(9))
        m_StartDayDate = FromBcd(frame(10))
        m_Interval = frame(11)
        m_NextCollection = FirstCollection()
    End Sub

    Private Sub SetSettings(frame As List(Of Byte), nEnd As Integer)
        Dim i As Integer = 2
        Do While i < nEnd
            Dim nTag As Integer = frame(i) - 192
            Dim nStop As Integer = frame.IndexOf(&HFF, i + 1)
            If nStop < 0 OrElse nTag < 0 OrElse nTag > 7 Then Exit Do
            m_Settings(nTag) = Text.Encoding.ASCII.GetString(frame.GetRange(i + 1, nStop - i - 1).ToArray())
            i = nStop + 1
        Loop
    End Sub

    ' The first collection is the next time the unit's clock shows the set hour and minute.
    Private Function FirstCollection() As Date
        If m_Interval < 1 OrElse m_StartHour > 23 OrElse m_StartMinute > 59 Then Return Date.MaxValue
        Dim dNow As Date = UnitNow
        Dim dFirst As Date = dNow.Date.AddHours(m_StartHour).AddMinutes(m_StartMinute)
        If dFirst <= dNow Then dFirst = dFirst.AddDays(1)
        Return dFirst
    End Function

    ' Interval choices 1 to 11: 1, 2, 4, 6, 8, 12 hours, 1 day, 1, 2, 4 weeks, 1 month.
    Private Function NextCollection(dLast As Date) As Date
        Select Case m_Interval
            Case 1 To 6 : Return dLast.AddHours({1, 2, 4, 6, 8, 12}(m_Interval - 1))
            Case 7 : Return dLast.AddDays(1)
            Case 8 To 10 : Return dLast.AddDays({7, 14, 28}(m_Interval - 8))
            Case Else : Return dLast.AddMonths(1)
        End Select
    End Function

    Private Sub Collect()
        Try
            Dim dNow As Date = UnitNow
            m_Sequence += 1
            Dim sStem As String = Left(Serial & "000000", 6) & "_" & m_Sequence.ToString("X4") & "_" & Format(dNow, "yyMMddHHmmss")
            m_ModemCode = 60
            Upload(sStem & "_" & m_LoggerType & ".dat", LoggerFile())
            m_ModemCode = 70
            Upload(sStem & ".txt", Text.Encoding.ASCII.GetBytes(StatusText(dNow)))
            m_ModemCode = 100
        Catch ex As Net.WebException
            Console.WriteLine("RENLABEX transfer failed: " & ex.Message)
            ' 530 is a refused log-in; anything else is taken as the server not answering.
            If ex.Message.Contains("530") Then
                m_ModemCode = 43
            ElseIf m_ModemCode = 60 Then
                m_ModemCode = 31
            End If
        Catch ex As Exception
            Console.WriteLine("RENLABEX transfer failed: " & ex.Message)
        Finally
            m_Sending = False
        End Try
    End Sub

    Private Sub Upload(sName As String, bytes() As Byte)
        Dim sPort As String = Environment.GetEnvironmentVariable("LOGGERSIM_FTP_PORT")
        If String.IsNullOrEmpty(sPort) Then sPort = "21"
        Dim sDir As String = m_Settings(4).Trim("/"c)
        If sDir <> String.Empty Then sDir &= "/"
        Dim oRequest As Net.FtpWebRequest = CType(Net.WebRequest.Create("ftp://" & m_Settings(3) & ":" & sPort & "/" & sDir & sName), Net.FtpWebRequest)
        oRequest.Method = Net.WebRequestMethods.Ftp.UploadFile
        oRequest.Credentials = New Net.NetworkCredential(m_Settings(5), m_Settings(6))
        oRequest.UseBinary = True
        Using oStream As Stream = oRequest.GetRequestStream()
            oStream.Write(bytes, 0, bytes.Length)
        End Using
        oRequest.GetResponse().Close()
        Console.WriteLine("RENLABEX sent " & sName)
    End Sub

    Private Function StatusText(dNow As Date) As String
        Dim sLogger As String = {"SPC Mini", "SPC Pulse", "SPC Pro"}(m_LoggerType - 1)
        Return "RENLABEX status" & vbCrLf &
               "Serial number: " & Left(Serial & "000000", 6) & vbCrLf &
               "External power connected" & vbCrLf &
               sLogger & " " & m_LoggerSerial & vbCrLf &
               "Transfer time: " & Format(m_StartHour, "00") & ":" & Format(m_StartMinute, "00") & vbCrLf &
               "Transfer interval: " & {"1 hour", "2 hours", "4 hours", "6 hours", "8 hours", "12 hours", "1 day", "1 week", "2 weeks", "4 weeks", "1 month"}(Math.Max(1, Math.Min(11, m_Interval)) - 1) & vbCrLf &
               "Date: " & Format(dNow, "dd/MM/yyyy HH:mm:ss") & vbCrLf &
               "Signal: " & m_Signal & vbCrLf
    End Function

    ' One reading a minute since the logger started: a load that swings over the day, with noise.
    Private Function Readings() As Double()
        Dim n As Integer = CInt(Math.Floor((Date.Now - m_LoggerStart).TotalSeconds / LOGGER_INTERVAL_SECS))
        Dim values(Math.Max(n, 1) * 3 - 1) As Double
        Dim oRandom As New Random(CInt(m_LoggerStart.Ticks Mod Integer.MaxValue))
        For i As Integer = 0 To values.Length - 1
            Dim dTime As Date = m_LoggerStart.AddSeconds((i \ 3 + 1) * LOGGER_INTERVAL_SECS)
            values(i) = 12 + 6 * Math.Sin(2 * Math.PI * dTime.TimeOfDay.TotalHours / 24) + oRandom.NextDouble() * 2 + (i Mod 3)
        Next
        Return values
    End Function

    Private Function LoggerFile() As Byte()
        Select Case m_LoggerType
            Case 2 : Return PulseFile(Readings())
            Case 3 : Return ProFile(Readings())
            Case Else : Return MiniFile(Readings())
        End Select
    End Function

    ' The 50-byte status block that cLogger and cSPP read from a file: type, status, start time
    ' (BCD seconds to year), interval seconds and minutes, battery, serial, memory used, clock
    ' (BCD), weekday and date (BCD); the name at nNameAt (14 characters). Memory used counts a 64-byte
    ' header before the readings.
    Private Function StatusBlock(nMemoryUsed As Integer, nNameAt As Integer, sName As String) As Byte()
        Dim arr(49) As Byte
        Dim dNow As Date = UnitNow
        arr(2) = 20
        arr(3) = 128
        arr(4) = Bcd(m_LoggerStart.Second)
        arr(5) = Bcd(m_LoggerStart.Minute)
        arr(6) = Bcd(m_LoggerStart.Hour)
        arr(7) = Bcd(m_LoggerStart.Day)
        arr(8) = Bcd(m_LoggerStart.Month)
        arr(9) = Bcd(m_LoggerStart.Year - 2000)
        arr(10) = 0
        arr(11) = CByte(LOGGER_INTERVAL_SECS \ 60)
        ' 9 * raw / 12040 volts: 4816 is 3.6 V.
        arr(12) = CByte(4816 Mod 256)
        arr(13) = CByte(4816 \ 256)
        Text.Encoding.ASCII.GetBytes(m_LoggerSerial, 0, 6, arr, 14)
        arr(20) = CByte(nMemoryUsed Mod 256)
        arr(21) = CByte((nMemoryUsed \ 256) Mod 256)
        arr(22) = CByte((nMemoryUsed \ 65536) Mod 256)
        arr(23) = Bcd(dNow.Second)
        arr(24) = Bcd(dNow.Minute)
        arr(25) = Bcd(dNow.Hour)
        arr(26) = CByte(Weekday(dNow))
        arr(27) = Bcd(dNow.Day)
        arr(28) = Bcd(dNow.Month)
        arr(29) = Bcd(dNow.Year - 2000)
        Text.Encoding.ASCII.GetBytes(Left(sName & New String(" "c, 14), 14), 0, 14, arr, nNameAt)
        Return arr
    End Function

    ' SPC Mini: the status block, then from byte 113 one 16-bit count a reading (high byte first,
    ' 33.33 counts an ampere); bytes 46 to 48 hold 65 plus the data bytes, and two spare bytes end it.
    Private Function MiniFile(values() As Double) As Byte()
        Dim nData As Integer = (values.Length \ 3) * 2
        Dim arr(113 + nData + 1) As Byte
        StatusBlock(64 + nData, 30, "Site " & m_LoggerSerial).CopyTo(arr, 0)
        Dim nCount As Integer = 65 + nData
        arr(46) = CByte(nCount Mod 256)
        arr(47) = CByte((nCount \ 256) Mod 256)
        arr(48) = CByte(nCount \ 65536)
        For i As Integer = 0 To values.Length \ 3 - 1
            Dim nValue As Integer = CInt(values(i * 3) * 33.33333)
            arr(113 + i * 2) = CByte(nValue \ 256)
            arr(114 + i * 2) = CByte(nValue Mod 256)
        Next
        Return arr
    End Function

    ' SPC Pulse: the status block (name at byte 33), the data length at bytes 51 to 53, then from byte
    ' 118 three channels of 32-bit pulse counts a reading, low byte first.
    Private Function PulseFile(values() As Double) As Byte()
        Dim nData As Integer = values.Length * 4
        Dim arr(118 + nData - 1) As Byte
        StatusBlock(64 + nData, 33, "Pulse " & m_LoggerSerial).CopyTo(arr, 0)
        arr(51) = CByte(nData Mod 256)
        arr(52) = CByte((nData \ 256) Mod 256)
        arr(53) = CByte(nData \ 65536)
        For i As Integer = 0 To values.Length - 1
            BitConverter.GetBytes(CInt(values(i) * 10)).CopyTo(arr, 118 + i * 4)
        Next
        Return arr
    End Function

    ' SPC Pro: the 512-byte status block (serial, firmware, calibration date, record count, start,
    ' interval, logging flag, clock, battery, last reading, frequency), then 18 bytes a reading:
    ' voltage and three currents (/20), voltage angle, three angles (/10), frequency, low byte first.
    Private Function ProFile(values() As Double) As Byte()
        Dim nRecords As Integer = values.Length \ 3
        Dim arr(512 + nRecords * 18 - 1) As Byte
        Dim nSerial As Integer = CInt(m_LoggerSerial) Mod 65536
        Dim dNow As Date = UnitNow
        arr(0) = CByte(nSerial Mod 256)
        arr(1) = CByte(nSerial \ 256)
        Text.Encoding.ASCII.GetBytes("SPC Pro 2.10    ", 0, 16, arr, 2)
        Text.Encoding.ASCII.GetBytes("01/15/2024     ", 0, 15, arr, 19)
        arr(34) = CByte(2024 Mod 256) : arr(35) = CByte(2024 \ 256) : arr(36) = 1 : arr(37) = 15
        BitConverter.GetBytes(nRecords).CopyTo(arr, 40)
        arr(44) = CByte(m_LoggerStart.Year Mod 256) : arr(45) = CByte(m_LoggerStart.Year \ 256)
        arr(46) = CByte(m_LoggerStart.Month) : arr(47) = CByte(m_LoggerStart.Day)
        arr(48) = CByte(m_LoggerStart.Hour) : arr(49) = CByte(m_LoggerStart.Minute) : arr(50) = CByte(m_LoggerStart.Second)
        arr(51) = 5
        arr(53) = 1
        arr(55) = CByte(dNow.Year Mod 256) : arr(56) = CByte(dNow.Year \ 256)
        arr(57) = CByte(dNow.Month) : arr(58) = CByte(dNow.Day)
        arr(59) = CByte(dNow.Hour) : arr(60) = CByte(dNow.Minute) : arr(61) = CByte(dNow.Second)
        arr(63) = CByte(1240 Mod 256) : arr(64) = CByte(1240 \ 256)
        For i As Integer = 0 To nRecords - 1
            Dim rec(17) As Byte
            Dim fields() As Integer = {CInt((238 + values(i * 3 + 2)) * 20), CInt(values(i * 3) * 20), CInt(values(i * 3 + 1) * 20),
                                       CInt(values(i * 3 + 2) * 20), 0, 3 + i Mod 5, 2403 + i Mod 4, 1204 + i Mod 6, 20000}
            For f As Integer = 0 To 8
                rec(f * 2) = CByte(fields(f) Mod 256)
                rec(f * 2 + 1) = CByte(fields(f) \ 256)
            Next
            rec.CopyTo(arr, 512 + i * 18)
            If i = nRecords - 1 Then rec.CopyTo(arr, 67)
        Next
        Return arr
    End Function

End Class
