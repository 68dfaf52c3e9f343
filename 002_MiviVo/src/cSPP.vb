''' <summary>
''' Drives a pulse-counting data logger over a serial COM port at 57600 baud, 8 data bits, no parity
''' and one stop bit, and exposes its state through ILogger. RefreshStatus, or RefreshStatusFromFile
''' for a saved status block, fills the private status fields from a 50-byte reply. The read-only
''' properties only decode those fields, so they hold stale or zero values until a refresh succeeds.
''' Download reads logger memory in blocks and writes it as comma-separated text; in FTPSite mode
''' DownloadFromFile converts a stored memory image instead, and both raise DownloadProgress. Each
''' device command opens the port in InitializeComms, sends a checksummed frame through SendMessage
''' and closes the port in FinalizeComms, so SetCOMPortNumber must be called first.
''' </summary>
Public Class cSPP
    Implements ILogger

    ''' <summary>
    ''' Percent complete, 0 to 100, raised by Download and DownloadFromFile; both raise 0 at the
    ''' start, and 100 when they finish.
    ''' </summary>
    Public Event DownloadProgress(ByVal nPercent As Integer)

    ''' <summary>
    ''' Receives name changes; every use checks it for Nothing first.
    ''' </summary>
    Private mobjLoggerListener As cLoggerListener
    ''' <summary>
    ''' Set to 1 after a full-length status reply and to 0 after a short one.
    ''' </summary>
    Private mnCommStatus As Integer
    Private mobjCOMPort As System.IO.Ports.SerialPort
    Private mbyteLoggerType As Byte
    ''' <summary>
    ''' Bit flags copied from byte 3 of the status reply: bit 0 is on, bit 1 is powering down, bit 6
    ''' is has data and bit 7 is logging.
    ''' </summary>
    Private mbyteLoggerStatus As Byte
    Private mdatStartTime As Date
    Private mbyteIntervalSecs As Byte
    Private mbyteIntervalMins As Byte
    Private msngBatteryVoltage As Single
    ''' <summary>
    ''' Byte count assembled from status reply bytes 20 to 22; Download uses it as the total number
    ''' of bytes to read.
    ''' </summary>
    Private mnMemoryUsed As Long
    Private mstrTime As String
    Private mstrDate As String
    ''' <summary>
    ''' Builds both the port name and Key; while it is zero or negative, SendMessage sends nothing.
    ''' </summary>
    Private mnCOMPort As Integer
    Private mstrLoggerName As String
    Private mstrSerialNumber As String

    Public Sub New(ByVal SerialNumber As String, ByVal Description As String)
        mstrSerialNumber = SerialNumber
        mstrLoggerName = Description
    End Sub

    Public ReadOnly Property CanWrap() As Boolean Implements ILogger.CanWrap
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property WrapOn() As Boolean Implements ILogger.WrapOn
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Never reassigned, so InitializeComms always takes its first branch when no port object
    ''' exists yet.
    ''' </summary>
    Private m_LoggerType As modMain.LoggerType = modMain.LoggerType.SPCPulse

    Public ReadOnly Property LoggerType() As Integer Implements ILogger.LoggerType
        Get
            Return m_LoggerType
        End Get
    End Property

    Public ReadOnly Property IsLogging() As Boolean Implements ILogger.IsLogging
        Get
            ' Bit 7 of the status byte; a status of &HC1 reads as logging, has data and on.
            Return (mbyteLoggerStatus And 128) = 128
        End Get
    End Property
    Public Property LoggerName() As String Implements ILogger.LoggerName
        Get
            Return mstrLoggerName
        End Get
        Set(ByVal Value As String)
            mstrLoggerName = Value
            If Not mobjLoggerListener Is Nothing Then mobjLoggerListener.ChangeLoggerName(mstrLoggerName, Key)
        End Set
    End Property
    Public ReadOnly Property IsOn() As Boolean Implements ILogger.IsOn
        Get
            Return (mbyteLoggerStatus And 1) = 1
        End Get
    End Property
    Public ReadOnly Property PoweringDown() As Boolean Implements ILogger.PoweringDown
        Get
            Return (mbyteLoggerStatus And 2) = 2
        End Get
    End Property
    Public ReadOnly Property CanSetTime() As Boolean Implements ILogger.CanSetTime
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property IntervalString() As String Implements ILogger.IntervalString
        Get
            ' Starts as Nothing, and VB string concatenation treats Nothing as empty, so a zero
            ' minute count yields only the seconds part. For example, 1 minute and 30 seconds
            ' gives "1 minute 30 seconds", 0 minutes and 1 second gives "1 second", and 2 minutes
            ' and 0 seconds gives "2 minutes 0 seconds".
            Dim strInt As String = Nothing
            If mbyteIntervalMins > 0 Then
                If mbyteIntervalMins > 1 Then
                    strInt = mbyteIntervalMins & " minutes "
                Else
                    strInt = mbyteIntervalMins & " minute "
                End If
            End If
            If mbyteIntervalSecs = 1 Then
                strInt += mbyteIntervalSecs & " second"
            Else
                strInt += mbyteIntervalSecs & " seconds"
            End If
            Return strInt
        End Get
    End Property
    Public ReadOnly Property StatusString() As String Implements ILogger.StatusString
        Get
            If (mbyteLoggerStatus And 128) = 128 Then
                Return "Logging On"
            Else
                Return "Logging Off"
            End If
        End Get
    End Property
    Public ReadOnly Property HasData() As Boolean Implements ILogger.HasData
        Get
            Return (mbyteLoggerStatus And 64) = 64
        End Get
    End Property

    Public ReadOnly Property DataRecords() As Long Implements ILogger.DataRecords
        Get
            ' Leaves out the first 64 bytes and counts 12 bytes per record, matching the three
            ' 4-byte values written per CSV line; 184 bytes gives 10 records. The Double result is
            ' rounded into the Long, and any count below 64 bytes is clamped to 0.
            DataRecords = (mnMemoryUsed - 64) / 12
            If DataRecords < 0 Then DataRecords = 0
        End Get
    End Property
    Public ReadOnly Property IntervalSecs() As Integer
        Get
            Return mbyteIntervalSecs
        End Get
    End Property
    Public ReadOnly Property IntervalMins() As Integer
        Get
            Return mbyteIntervalMins
        End Get
    End Property
    Public ReadOnly Property StartTime() As Date Implements ILogger.StartTime
        Get
            StartTime = mdatStartTime
        End Get
    End Property
    Public ReadOnly Property TimeString() As String Implements ILogger.TimeString
        Get
            TimeString = mstrTime
        End Get
    End Property
    Public ReadOnly Property DateString() As String Implements ILogger.DateString
        Get
            DateString = mstrDate
        End Get
    End Property
    Public ReadOnly Property BatteryVoltage() As Single Implements ILogger.BatteryVoltage
        Get
            BatteryVoltage = msngBatteryVoltage
        End Get
    End Property
    Public ReadOnly Property SerialNumber() As String Implements ILogger.SerialNumber
        Get
            SerialNumber = mstrSerialNumber
        End Get
    End Property
    Public ReadOnly Property MemoryUsed() As Long Implements ILogger.MemoryUsed
        Get
            MemoryUsed = mnMemoryUsed
        End Get
    End Property
    Public ReadOnly Property Key() As String
        Get
            ' For example, port 3 gives "COM3"; the listener receives it alongside name changes.
            Return "COM" & mnCOMPort
        End Get
    End Property

    Private m_DownloadMode As LoggerDownloadMode
    Public Property DownloadMode() As Integer Implements ILogger.DownloadMode
        Get
            Return m_DownloadMode
        End Get
        Set(ByVal value As Integer)
            m_DownloadMode = value
        End Set
    End Property
    Private m_DownloadFile As String
    Public Property DownloadFile() As String Implements ILogger.DownloadFile
        Get
            Return m_DownloadFile
        End Get
        Set(ByVal value As String)
            m_DownloadFile = value
        End Set
    End Property

    ''' <summary>
    ''' Three elements, indexed 0 to 2, filled only by ReadPulseCounts.
    ''' </summary>
    Private m_nPulseCounts(2) As Long
    Default Public ReadOnly Property PulseCount(ByVal nChannel As Integer) As Long
        Get
            ' Channels 1 to 3 map to indexes 0 to 2; any other channel returns Nothing, which a
            ' Long reads as 0.
            If nChannel > 0 And nChannel < 4 Then
                Return m_nPulseCounts(nChannel - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Sub SetCOMPortNumber(ByVal nCOM As Integer)
        mnCOMPort = nCOM
    End Sub
    ''' <summary>
    ''' Treats the high nibble as tens and the low nibble as units, so &amp;H59 gives 59. Nibbles
    ''' are not checked, so &amp;H1F gives 1*10+15 = 25.
    ''' </summary>
    Private Function BCDFromByte(ByVal B As Byte) As Integer
        Dim B1 As Integer
        Dim B0 As Integer

        B1 = B \ 16
        B0 = B Mod 16
        BCDFromByte = B1 * 10 + B0
    End Function
    Public Function SetTime() As Boolean Implements ILogger.SetTime
        Return False
    End Function
    ''' <summary>
    ''' Scales a fixed 87374-sample capacity by the interval; a 10-second interval gives 873740
    ''' seconds.
    ''' </summary>
    Public Function GetSurveyLength(ByVal IntervalSecs As Integer) As Long Implements ILogger.GetSurveyLength
        Dim nSurveyLength As Long = 87374
        Return nSurveyLength * IntervalSecs
    End Function
    ''' <summary>
    ''' Rounds the division up so the survey fits: 200000 seconds gives 2 with a remainder, so the
    ''' result is 3. Any length of zero or less gives 1.
    ''' </summary>
    Public Function GetLoggingInterval(ByVal SurveyLengthSecs As Long) As Long Implements ILogger.GetLoggingInterval
        Dim nInterval As Long = 1
        If SurveyLengthSecs > 0 Then
            nInterval = SurveyLengthSecs \ 87374
            If SurveyLengthSecs Mod 87374 <> 0 Then nInterval += 1
        End If
        Return nInterval
    End Function
    Public Function Download(ByVal strFile As String) As Boolean
        Download = False
        ' In FTPSite mode nothing is read from the device; the image named by DownloadFile is
        ' converted into strFile instead.
        If m_DownloadMode = LoggerDownloadMode.FTPSite Then
            Return DownloadFromFile(strFile)
        End If
        InitializeComms()
        RaiseEvent DownloadProgress(0)
        Dim arrBytes() As Byte
        ' Snapshot from the last RefreshStatus, so a refresh must come first. With 0, the header
        ' request alone drives the remaining count negative and the download reports success with
        ' an empty file.
        Dim nMemoryUsed As Long = mnMemoryUsed
        Dim nBytesRemaining As Long = nMemoryUsed
        Dim nBytesRead As Long = 0
        Dim oEncoding As System.Text.Encoding = New System.Text.ASCIIEncoding
        Dim oTextFile As System.IO.StreamWriter
        oTextFile = My.Computer.FileSystem.OpenTextFileWriter(strFile, False, oEncoding)
        ' Seven-byte read request: command 4, a 3-byte big-endian start address, a 2-byte
        ' big-endian length and a checksum.
        Dim arrMsg(6) As Byte
        Dim i, n As Integer
        Dim nBytesToSend, nReadNumber As Long
        Dim rV As Double
        n = 0 : i = 0
        Do
            n += 1
            ' The first request reads 64 bytes (&H40) from address 0. Its reply is 64+7 = 71 bytes
            ' and is counted toward progress but not written to the file.
            If n = 1 Then
                'first one is different
                arrMsg(0) = &H4
                arrMsg(1) = &H0
                arrMsg(2) = &H0
                arrMsg(3) = &H0
                arrMsg(4) = &H0
                arrMsg(5) = &H40
                arrMsg(6) = CheckSum(arrMsg)
                nBytesToSend = 71
            Else
                arrMsg(0) = &H4
                ' Splits the running address into three big-endian bytes; 16448 (&H4040) becomes
                ' 0, &H40, &H40.
                arrMsg(1) = CType(nBytesRead \ (256 * 256), Byte)
                arrMsg(2) = CType((nBytesRead - (arrMsg(1) * 256 * 256)) \ 256, Byte)
                arrMsg(3) = CType(nBytesRead - ((arrMsg(1) * 256 * 256) + (arrMsg(2) * 256)), Byte)
                ' Full blocks are 16384 bytes (&H4000); a reply adds 7 framing bytes to the data.
                If nBytesRemaining >= 256 * 64 Then
                    arrMsg(4) = &H40
                    arrMsg(5) = &H0
                    nBytesToSend = (256 * 64) + 7
                Else
                    ' The last partial block sends its own length; 1000 remaining bytes becomes
                    ' &H03, &HE8.
                    arrMsg(4) = CType(nBytesRemaining \ 256, Byte)
                    arrMsg(5) = CType((nBytesRemaining - (CInt(arrMsg(4)) * 256)), Byte)
                    nBytesToSend = nBytesRemaining + 7
                End If
                arrMsg(6) = CheckSum(arrMsg)
            End If
            ' Each block gets a 10-second timeout, since a full block is much longer than a status
            ' reply.
            arrBytes = SendMessage(arrMsg, nBytesToSend, 10)
            ' Any short or timed-out reply ends the loop with Download still False, but rows
            ' already written stay in the file.
            If arrBytes.Length = nBytesToSend Then
                If n <> 1 Then
                    ' Data starts at reply offset 6. For a 16391-byte reply the loop reads 4096
                    ' little-endian 4-byte values from bytes 6 to 16389, and the final byte is not
                    ' read.
                    nReadNumber = 6
                    Do
                        rV = arrBytes(nReadNumber + 3)
                        rV = (rV * 256) + arrBytes(nReadNumber + 2)
                        rV = (rV * 256) + arrBytes(nReadNumber + 1)
                        rV = (rV * 256) + arrBytes(nReadNumber)
                        ' The column counter is not reset between blocks, so three values per line
                        ' continue across block boundaries.
                        i += 1
                        If i = 3 Then
                            i = 0
                            oTextFile.Write(Format(rV, "0") & "," & vbCrLf)
                        Else
                            oTextFile.Write(Format(rV, "0") & ",")
                        End If
                        nReadNumber += 4
                    Loop While nReadNumber < arrBytes.Length - 1
                End If
                nBytesRead += nBytesToSend - 7
                nBytesRemaining -= (nBytesToSend - 7)
                If nMemoryUsed > 0 Then
                    ' With 16448 bytes to read, the first block leaves 16384, giving 100*64/16448,
                    ' which rounds to 0 percent.
                    RaiseEvent DownloadProgress(CInt(100 * (nMemoryUsed - nBytesRemaining) / nMemoryUsed))
                End If
                If nBytesRemaining <= 0 Then
                    Download = True
                    RaiseEvent DownloadProgress(100)
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop
        ' Runs after both completed and aborted loops, so the file and the port are closed either
        ' way.
        oTextFile.Flush()
        oTextFile.Close()
        FinalizeComms()
    End Function
    Public Function DownloadFromFile(ByVal strOutFile As String) As Boolean Implements ILogger.DownloadFromFile
        Dim fResult As Boolean = True
        RaiseEvent DownloadProgress(0)
        ' Appends the extension only when the name does not already end in ".csv".
        If Right$(strOutFile, 4) <> ".csv" Then strOutFile = strOutFile & ".csv"
        Dim oEncoding As System.Text.Encoding = New System.Text.ASCIIEncoding
        Dim oTextFile As System.IO.StreamWriter
        oTextFile = My.Computer.FileSystem.OpenTextFileWriter(strOutFile, False, oEncoding)
        Dim arrStore As Byte()
        ' On a read error the already-created output file is closed and the exception passes to
        ' the caller.
        Try
            arrStore = My.Computer.FileSystem.ReadAllBytes(m_DownloadFile)
        Catch ex As Exception
            oTextFile.Close()
            Throw
        End Try
        Dim rV As Double
        Dim ptr, ptrEnd, nLength As Long
        ' Images shorter than 64 bytes produce an empty CSV and still return True.
        If arrStore.Length >= 64 Then
            ptr = &H76  'first data byte padded to multiple of 3 is 118
            ' Little-endian 24-bit length stored at bytes 51 to 53.
            nLength = (arrStore(53) * 65536) + (arrStore(52) * 256) + arrStore(51)
            ptrEnd = 53 + nLength
            Dim n As Integer = 0
            ' A stored length larger than the file can hold leaves the CSV empty and returns
            ' False.
            If nLength > arrStore.Length - 55 Then
                'ran out of things to read
                fResult = False
            Else
                ' Reads to the end of the image rather than to the stored length; the bound keeps
                ' ptr+3 inside the array. Values are 4-byte little-endian and written three per
                ' line, as in Download.
                Do While ptr < arrStore.Length - 3
                    rV = arrStore(ptr + 3)
                    rV = (rV * 256) + arrStore(ptr + 2)
                    rV = (rV * 256) + arrStore(ptr + 1)
                    rV = (rV * 256) + arrStore(ptr)
                    n += 1
                    If n = 3 Then
                        n = 0
                        oTextFile.Write(Format(rV, "0") & "," & vbCrLf)
                    Else
                        oTextFile.Write(Format(rV, "0") & ",")
                    End If
                    ptr += 4
                    If ptr Mod 512 = 0 Then
                        RaiseEvent DownloadProgress(CInt(100 * ptr / arrStore.Length))
                    End If
                Loop
            End If
        End If
        oTextFile.Flush()
        oTextFile.Close()
        DownloadFromFile = fResult
        ' Raised even when fResult is False.
        RaiseEvent DownloadProgress(100)
    End Function
    ''' <summary>
    ''' Tries up to vnAttempts times and stops at the first full 50-byte reply. With fewer than one
    ''' attempt it returns False and leaves the fields untouched.
    ''' </summary>
    Public Function RefreshStatus(ByVal vnAttempts As Integer) As Boolean Implements ILogger.RefreshStatus
        Dim nQuery As Integer
        Dim arrBytes() As Byte
        Dim nReplyChar As Integer
        Dim fResult As Boolean = False

        InitializeComms()

        gobjCommsLog.Entry("cLogger_RefreshStatus entry")
        Dim arrMsg(1) As Byte
        ' Status query 2,2 with no checksum byte; each attempt waits up to 1 second.
        arrMsg(0) = &H2
        arrMsg(1) = &H2
        nReplyChar = 50
        For nQuery = 1 To vnAttempts
            ' Lets the UI process messages between attempts.
            Application.DoEvents()
            arrBytes = SendMessage(arrMsg, nReplyChar, 1)
            If arrBytes.Length = nReplyChar Then
                mnCommStatus = 1
                Try
                    ' Name taken from reply bytes 33 to 48. If decoding fails, the name is left
                    ' empty and replaced by a default built from the serial number.
                    mstrLoggerName = System.Text.Encoding.ASCII.GetString(arrBytes, 33, 16)
                    mstrLoggerName = Trim(mstrLoggerName)
                    If Not mobjLoggerListener Is Nothing Then mobjLoggerListener.ChangeLoggerName(mstrLoggerName, Key)
                Catch ex As Exception
                    mstrLoggerName = String.Empty
                End Try
                mbyteLoggerType = arrBytes(2)
                mbyteLoggerStatus = arrBytes(3)
                ' Start time built from BCD bytes 4 to 9 (seconds, minutes, hours, then two
                ' day/month bytes and a two-digit year after "20"). IsDate and CDate read it using
                ' the current culture's date order.
                Dim strDate As String = Format(BCDFromByte(arrBytes(7)), "00") & "/" & Format(BCDFromByte(arrBytes(8)), "00") & "/20" & Format(BCDFromByte(arrBytes(9)), "00") & " " & Format(BCDFromByte(arrBytes(6)), "00") & ":" & Format(BCDFromByte(arrBytes(5)), "00") & ":" & Format(BCDFromByte(arrBytes(4)), "00")
                If IsDate(strDate) Then
                    mdatStartTime = CDate(Format(BCDFromByte(arrBytes(7)), "00") & "/" & Format(BCDFromByte(arrBytes(8)), "00") & "/20" & Format(BCDFromByte(arrBytes(9)), "00") & " " & Format(BCDFromByte(arrBytes(6)), "00") & ":" & Format(BCDFromByte(arrBytes(5)), "00") & ":" & Format(BCDFromByte(arrBytes(4)), "00"))
                Else
                    ' An unparseable start time falls back to a fixed default rather than failing
                    ' the refresh.
                    mdatStartTime = CDate("01/01/2006")
                End If
                mbyteIntervalSecs = arrBytes(10)
                mbyteIntervalMins = arrBytes(11)
                ' Raw 16-bit little-endian value scaled by 9/12040; a raw value of 12040 gives
                ' 9.0.
                msngBatteryVoltage = CSng(((arrBytes(13) * 256) + arrBytes(12)) * 9 / 12040)
                ' Six ASCII bytes from 14 to 19; leading zeros are stripped, so "001234" becomes
                ' "1234" and an all-zero serial becomes empty. Reset pads it back to six
                ' characters.
                mstrSerialNumber = System.Text.Encoding.ASCII.GetString(arrBytes, 14, 6)
                While mstrSerialNumber.StartsWith("0")
                    'strip any leading zeros from the serial number
                    mstrSerialNumber = mstrSerialNumber.Substring(1, mstrSerialNumber.Length - 1)
                End While
                If mstrLoggerName = String.Empty Then mstrLoggerName = "SPC Pulse " + mstrSerialNumber

                ' Byte 22 is the most significant and byte 20 the least; bytes 20, 21 and 22 of
                ' &H40, &H40, &H00 give (64+0)*256+64 = 16448.
                mnMemoryUsed = CLng(arrBytes(21) + (arrBytes(22) * 256))
                mnMemoryUsed = (mnMemoryUsed * 256) + arrBytes(20)
                ' Current device time from BCD bytes 25, 24 and 23 as hours, minutes and seconds.
                mstrTime = Format(BCDFromByte(arrBytes(25)), "00") & ":" & Format(BCDFromByte(arrBytes(24)), "00") & ":" & Format(BCDFromByte(arrBytes(23)), "00")
                Dim nDayOfWeek As Integer = arrBytes(26)
                Dim strDay As String
                ' Day 1 is Sunday through 7 for Saturday; any other value shows as "XXX" but does
                ' not fail the refresh.
                Select Case nDayOfWeek
                    Case 1
                        strDay = "Sun"
                    Case 2
                        strDay = "Mon"
                    Case 3
                        strDay = "Tue"
                    Case 4
                        strDay = "Wed"
                    Case 5
                        strDay = "Thu"
                    Case 6
                        strDay = "Fri"
                    Case 7
                        strDay = "Sat"
                    Case Else
                        strDay = "XXX"
                End Select
                mstrDate = strDay & " " & Format(BCDFromByte(arrBytes(27)), "00") & "/" & Format(BCDFromByte(arrBytes(28)), "00") & "/20" & Format(BCDFromByte(arrBytes(29)), "00")
                gobjCommsLog.Entry("Valid reply length (" & arrBytes.Length & ") : " & gobjCommsLog.FormatByteArray(arrBytes))
                fResult = True
                Exit For
            Else
                ' A short reply clears every field, including the name. The fields stay blank
                ' unless a later attempt succeeds.
                mnCommStatus = 0
                mbyteLoggerType = 0
                mbyteLoggerStatus = 0
                mdatStartTime = Nothing
                mbyteIntervalSecs = 0
                mbyteIntervalMins = 0
                msngBatteryVoltage = 0
                mstrSerialNumber = Nothing
                mnMemoryUsed = 0
                mstrTime = Nothing
                mstrDate = Nothing
                mstrLoggerName = Nothing
                gobjCommsLog.Entry("Invalid reply length (" & arrBytes.Length & ") : " & gobjCommsLog.FormatByteArray(arrBytes))
            End If
        Next
        gobjCommsLog.Entry("cLogger_RefreshStatus exit - return " & fResult.ToString)

        FinalizeComms()
        Return fResult
    End Function
    Public Function RefreshStatusFromFile(ByVal sFile As String) As Boolean
        If My.Computer.FileSystem.FileExists(sFile) Then
            ' The file must be longer than 50 bytes, and only the first 50 are parsed. A missing
            ' or short file returns False. A read error also returns False.
            If My.Computer.FileSystem.GetFileInfo(sFile).Length > 50 Then
                Dim arrData(49) As Byte

                Dim fileStream As System.IO.FileStream = Nothing
                Try
                    fileStream = New System.IO.FileStream(sFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    Dim b As Integer
                    For b = 0 To 50 - 1
                        arrData(b) = fileStream.ReadByte()
                    Next
                Catch Ex As Exception
                    Return False
                Finally
                    If (fileStream IsNot Nothing) Then fileStream.Close()
                End Try

                ' Parsing differs from RefreshStatus: see ProcessStatusBytes.
                Return ProcessStatusBytes(arrData)

            End If
        End If
    End Function
    ''' <summary>
    ''' Mirrors RefreshStatus but is stricter and simpler. It reads a 14-byte name (bytes 33 to 46),
    ''' keeps leading zeros in the serial and sets no default name. It returns False on a bad start
    ''' time or day of week, leaving the fields read before that point already updated.
    ''' </summary>
    Private Function ProcessStatusBytes(arrBytes As Byte()) As Boolean
        ' RefreshStatusFromFile always passes 50 bytes; any other length clears all fields as a
        ' failed serial reply does.
        If arrBytes.Length = 50 Then
            mnCommStatus = 1
            mstrLoggerName = System.Text.Encoding.ASCII.GetString(arrBytes, 33, 14)
            mstrLoggerName = Trim(mstrLoggerName)
            If Not mobjLoggerListener Is Nothing Then mobjLoggerListener.ChangeLoggerName(mstrLoggerName, Key)
            mbyteLoggerType = arrBytes(2)
            mbyteLoggerStatus = arrBytes(3)


            Dim strDate As String = Format(BCDFromByte(arrBytes(7)), "00") & "/" & Format(BCDFromByte(arrBytes(8)), "00") & "/20" & Format(BCDFromByte(arrBytes(9)), "00") & " " & Format(BCDFromByte(arrBytes(6)), "00") & ":" & Format(BCDFromByte(arrBytes(5)), "00") & ":" & Format(BCDFromByte(arrBytes(4)), "00")
            If IsDate(strDate) Then
                mdatStartTime = CDate(Format(BCDFromByte(arrBytes(7)), "00") & "/" & Format(BCDFromByte(arrBytes(8)), "00") & "/20" & Format(BCDFromByte(arrBytes(9)), "00") & " " & Format(BCDFromByte(arrBytes(6)), "00") & ":" & Format(BCDFromByte(arrBytes(5)), "00") & ":" & Format(BCDFromByte(arrBytes(4)), "00"))
            Else
                ' The name, type and status set above are kept even though the parse fails.
                Return (False)
            End If

            mbyteIntervalSecs = arrBytes(10)
            mbyteIntervalMins = arrBytes(11)
            msngBatteryVoltage = CSng(((arrBytes(13) * 256) + arrBytes(12)) * 9 / 12040)
            mstrSerialNumber = System.Text.Encoding.ASCII.GetString(arrBytes, 14, 6)
            ' Same byte order as RefreshStatus: byte 22 is the most significant and byte 20 the
            ' least.
            mnMemoryUsed = arrBytes(21) + (arrBytes(22) * 256)
            mnMemoryUsed = (mnMemoryUsed * 256) + CLng(arrBytes(20))
            mstrTime = Format(BCDFromByte(arrBytes(25)), "00") & ":" & Format(BCDFromByte(arrBytes(24)), "00") & ":" & Format(BCDFromByte(arrBytes(23)), "00")
            Dim nDayOfWeek As Integer = arrBytes(26)
            Dim strDay As String
            Select Case nDayOfWeek
                Case 1
                    strDay = "Sun"
                Case 2
                    strDay = "Mon"
                Case 3
                    strDay = "Tue"
                Case 4
                    strDay = "Wed"
                Case 5
                    strDay = "Thu"
                Case 6
                    strDay = "Fri"
                Case 7
                    strDay = "Sat"
                Case Else
                    strDay = "XXX"
                    ' Unlike RefreshStatus, an unknown day of week rejects the whole block, and
                    ' mstrDate keeps its previous value.
                    Return (False)
            End Select
            mstrDate = strDay & " " & Format(BCDFromByte(arrBytes(27)), "00") & "/" & Format(BCDFromByte(arrBytes(28)), "00") & "/20" & Format(BCDFromByte(arrBytes(29)), "00")
            Return True
        Else
            mnCommStatus = 0
            mbyteLoggerType = 0
            mbyteLoggerStatus = 0
            mdatStartTime = Nothing
            mbyteIntervalSecs = 0
            mbyteIntervalMins = 0
            msngBatteryVoltage = 0
            mstrSerialNumber = Nothing
            mnMemoryUsed = 0
            mstrTime = Nothing
            mstrDate = Nothing
            mstrLoggerName = Nothing
        End If
        Return False
    End Function
    ''' <summary>
    ''' Sends command 1 with the nine values exactly as given, plus a checksum. Success means the
    ''' first reply byte echoes 1; with no reply SendMessage returns a single zero byte, so the
    ''' check yields False instead of failing.
    ''' </summary>
    Public Function SetUp(ByVal nSecs As Byte, ByVal nMins As Byte, ByVal nHours As Byte, ByVal nDayOfWeek As Byte, ByVal nDayOfMonth As Byte, ByVal nMonth As Byte, ByVal nYear As Byte, ByVal nLogSecs As Byte, ByVal nLogMins As Byte) As Boolean Implements ILogger.SetUp
        Dim arrMsg(10) As Byte, arrResult() As Byte

        InitializeComms()

        arrMsg(0) = &H1
        arrMsg(1) = nSecs
        arrMsg(2) = nMins
        arrMsg(3) = nHours
        arrMsg(4) = nDayOfWeek
        arrMsg(5) = nDayOfMonth
        arrMsg(6) = nMonth
        arrMsg(7) = nYear
        arrMsg(8) = nLogSecs
        arrMsg(9) = nLogMins
        arrMsg(10) = CheckSum(arrMsg)
        arrResult = SendMessage(arrMsg, 11, 1)
        FinalizeComms()
        If arrResult(0) = &H1 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Sends command 5 followed by the six-character serial and a checksum; success means the reply
    ''' echoes 5.
    ''' </summary>
    Public Function Reset() As Boolean Implements ILogger.Reset
        Dim arrMsg(7) As Byte, arrResult() As Byte

        InitializeComms()

        Dim s As String = mstrSerialNumber
        ' Restores the leading zeros RefreshStatus stripped, so "1234" is sent as "001234".
        While s.Length < 6
            s = "0" + s
        End While
        arrMsg(0) = &H5
        For i As Integer = 1 To 6
            arrMsg(i) = Asc(Mid$(s, i, 1))
        Next
        arrMsg(7) = CheckSum(arrMsg)
        arrResult = SendMessage(arrMsg, 8, 1)
        FinalizeComms()
        If arrResult(0) = &H5 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Sends command 7 with exactly 16 name characters. Longer names are truncated and shorter ones
    ''' are padded with spaces. The cached name is not updated here; it changes on the next refresh.
    ''' </summary>
    Public Function SetName(ByVal vstrName As String) As Boolean Implements ILogger.SetName
        Dim arrMsg(17) As Byte, arrResult() As Byte

        InitializeComms()

        arrMsg(0) = &H7
        Dim i As Integer
        For i = 1 To 16
            If i <= vstrName.Length Then
                arrMsg(i) = Asc(Mid$(vstrName, i, 1))
            Else
                arrMsg(i) = &H20
            End If
        Next i
        arrMsg(17) = CheckSum(arrMsg)
        ' Success means the first reply byte echoes 7.
        arrResult = SendMessage(arrMsg, 17, 1)
        FinalizeComms()
        If arrResult(0) = &H7 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Query 8,8 expects a 15-byte reply holding three 32-bit little-endian counts at bytes 2 to 5,
    ''' 6 to 9 and 10 to 13. A short reply leaves the previous counts in place, and the result
    ''' depends only on whether the first reply byte is 8.
    ''' </summary>
    Public Function ReadPulseCounts() As Boolean
        InitializeComms()

        Dim arrMsg(1) As Byte
        arrMsg(0) = &H8
        arrMsg(1) = &H8
        Dim arrBytes() As Byte
        arrBytes = SendMessage(arrMsg, 15, 1)

        If arrBytes.Length = 15 Then
            ' CLng on the top byte keeps the multiplication out of Integer range limits when that
            ' byte is 128 or more.
            m_nPulseCounts(0) = arrBytes(2) + (arrBytes(3) * 256) + (arrBytes(4) * 256 * 256) + (CLng(arrBytes(5)) * 256 * 256 * 256)
            m_nPulseCounts(1) = arrBytes(6) + (arrBytes(7) * 256) + (arrBytes(8) * 256 * 256) + (CLng(arrBytes(9)) * 256 * 256 * 256)
            m_nPulseCounts(2) = arrBytes(10) + (arrBytes(11) * 256) + (arrBytes(12) * 256 * 256) + (CLng(arrBytes(13)) * 256 * 256 * 256)
        End If

        FinalizeComms()

        If arrBytes(0) = &H8 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Sums every byte except the last, which is the checksum slot, modulo 256. The header frame
    ''' 4,0,0,0,0,&amp;H40 gives &amp;H44.
    ''' </summary>
    Private Function CheckSum(ByRef arrByte() As Byte) As Byte
        Dim nSum As Long
        Dim i As Integer

        nSum = 0
        For i = 0 To arrByte.Length - 2
            nSum += arrByte(i)
        Next
        CheckSum = nSum Mod 256
    End Function
    Private Function SendMessage(ByRef arrMsg() As Byte, ByVal nReplyChar As Integer, ByVal nTimeOutSecs As Integer) As Byte()
        ' Defaults to a single zero byte, so callers can index element 0 and compare lengths
        ' without checking for Nothing.
        SendMessage = New Byte(0) {}
        If mnCOMPort > 0 Then
            SendMessage = SendCOMMessage(mobjCOMPort, arrMsg, nReplyChar, nTimeOutSecs)
        ElseIf mnCOMPort < 0 Then
        Else
        End If
    End Function

    ''' <summary>
    ''' Because objPort is ByRef, a port reopened here replaces mobjCOMPort for the caller. Any
    ''' exception, including a port that was never created, leaves the one-byte default as the
    ''' result.
    ''' </summary>
    Private Function SendCOMMessage(ByRef objPort As System.IO.Ports.SerialPort, ByRef arrMsg() As Byte, ByVal nReplyChar As Integer, ByVal nTimeOutSecs As Integer) As Byte()
        SendCOMMessage = New Byte(0) {}
        Try
            If Not objPort.IsOpen Then
                objPort = My.Computer.Ports.OpenSerialPort(objPort.PortName, 57600, System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
            End If
            If objPort.IsOpen = True Then
                ' Raises DTR and clears both buffers so stale bytes from an earlier exchange
                ' cannot be taken as part of this reply.
                objPort.DtrEnable = True
                objPort.DiscardOutBuffer()
                objPort.DiscardInBuffer()
                objPort.WriteTimeout = 100
                objPort.Write(arrMsg, 0, arrMsg.Length)
                SendCOMMessage = ReadCOMMessage(objPort, nReplyChar, nTimeOutSecs)
            End If
        Catch ex As Exception
            'There's nothing on the system.io.ports.serialport class to allow me to check if the port is available. So try/catch is my only option.
        End Try
    End Function

    ''' <summary>
    ''' Collects bytes until nReplyChar arrive or the timeout passes, then returns whatever arrived.
    ''' The array starts with one element, so no reply and a one-byte reply both have length 1. A
    ''' zero nReplyChar reads until the timeout.
    ''' </summary>
    Private Function ReadCOMMessage(ByRef objPort As System.IO.Ports.SerialPort, ByVal nReplyChar As Integer, ByVal nTimeOutSecs As Integer) As Byte()
        Dim nCount As Integer = 0
        Dim arrData(0) As Byte
        Dim nTickCount As Long = My.Computer.Clock.TickCount
        Dim nTimeOut As Long = nTickCount + (1000 * nTimeOutSecs)
        Dim nThisChar As Integer

        Try
            Do
                If objPort.BytesToRead > 0 Then
                    nThisChar = objPort.ReadByte
                    nCount += 1
                    ReDim Preserve arrData(nCount - 1)
                    arrData(nCount - 1) = nThisChar
                    ' Stops as soon as the expected count arrives, so a full reply does not wait
                    ' out the timeout.
                    If nCount = nReplyChar And nReplyChar > 0 Then
                        Exit Do
                    End If
                Else
                    ' Keeps the UI responsive while polling for bytes.
                    Application.DoEvents()
                End If
            Loop While (My.Computer.Clock.TickCount <= nTimeOut)
        Catch ex As Exception
            If gbShowErrorMessages Then MessageBox.Show(ex.Message)
        End Try
        ReadCOMMessage = arrData
    End Function
    ''' <summary>
    ''' Creates and opens the port on first use and reopens it on later calls if FinalizeComms
    ''' closed it. Open failures are swallowed, so the following SendMessage returns the one-byte
    ''' default and the command reports failure.
    ''' </summary>
    Private Sub InitializeComms()
        Try
            If m_LoggerType = modMain.LoggerType.SPCPulse And mobjCOMPort Is Nothing Then
                'for Serial COM port loggers make a new serial port connection for comms 
                'and close it after the actual download sequence has completed,
                'so that a check for presence of instruments gets a quick return.
                mobjCOMPort = My.Computer.Ports.OpenSerialPort("COM" + mnCOMPort.ToString, 57600, System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
            Else
                If Not mobjCOMPort.IsOpen Then
                    mobjCOMPort = My.Computer.Ports.OpenSerialPort("COM" + mnCOMPort.ToString, 57600, System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Closes the port but keeps the object, so the next InitializeComms reopens the same port
    ''' number.
    ''' </summary>
    Private Sub FinalizeComms()
        If (mobjCOMPort IsNot Nothing) Then
            If (mobjCOMPort.IsOpen = True) Then
                mobjCOMPort.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the cached logger name, so the object shows by that name wherever it is converted to
    ''' text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return LoggerName
    End Function

End Class
