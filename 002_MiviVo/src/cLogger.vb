Imports Franson.BlueTools

Public Class cLogger
    Implements ILogger

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Private m_appStrings As ApplicationStrings

    ' Constructor:
    Public Sub New(ByVal SerialNumber As String, ByVal Description As String, ByVal LoggerType As Integer, ByRef _appStrings As ApplicationStrings)
        m_appStrings = _appStrings

        mstrSerialNumber = SerialNumber
        mstrLoggerName = Description
        ' The integer is cast to the enum without range checking.
        m_LoggerType = CType(LoggerType, modMain.LoggerType)

        ' Default download mode to direct - ensures that calibration is saved upon logger addition
        m_DownloadMode = LoggerDownloadMode.Direct

    End Sub

    ' Constructor:
    Public Sub New(ByRef _appStrings As ApplicationStrings)
        ' With no serial number held, Reset cannot run until a status read fills it in.
        m_appStrings = _appStrings
        ' Unknown logger type - presume BlueTooth
        m_LoggerType = modMain.LoggerType.SPCMiniBluetooth
    End Sub

    ' Capabilities:
    Public ReadOnly Property CanWrap As Boolean Implements ILogger.CanWrap
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property WrapOn As Boolean Implements ILogger.WrapOn
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The clock is set through SetUp instead, so SetTime always returns False.
    ''' </summary>
    Public ReadOnly Property CanSetTime As Boolean Implements ILogger.CanSetTime
        Get
            Return False
        End Get
    End Property

    ' Connection details:
    Private mnCOMPort As Integer
    Private mobjCOMPort As System.IO.Ports.SerialPort

    ' Key used to identify logger:
    Public ReadOnly Property Key() As String
        Get
            ' The key is the COM port when one is set, then the Bluetooth address, otherwise
            ' "FTP". Listeners use it to match name changes.
            If mnCOMPort > 0 Then
                Key = "COM" & mnCOMPort
            ElseIf Not mobjDevice Is Nothing Then
                Key = mobjDevice.Address.ToString
            Else
                Key = "FTP"
            End If
        End Get
    End Property

    ' Listener object (to listen for deletions and name changes)
    Private mobjLoggerListener As cLoggerListener
    Public Sub AddListener(ByRef objListener As cLoggerListener)
        mobjLoggerListener = objListener
    End Sub

    ' Event declarations for download progress events:
    Public Event DownloadProgress(ByVal nPercent As Integer)

    ' Bluetooth object variables:
    Dim mobjDevice As RemoteDevice
    Dim mobjStream As Franson.BlueTools.ServiceStream

    ' Logger status information variables:
    Private mnCommStatus As Integer
    Private mdatLastReplyTime As Date

    Private mbyteLoggerType As Byte
    Private mbyteLoggerStatus As Byte
    Private mdatStartTime As Date
    Private mbyteIntervalSecs As Byte
    Private mbyteIntervalMins As Byte
    Private msngBatteryVoltage As Single
    Private mstrSerialNumber As String
    Private mnMemoryUsed As Long
    Private mstrTime As String
    Private mstrDate As String

    Private mstrLoggerName As String

    ' LoggerType properties:
    Dim m_LoggerType As modMain.LoggerType
    Public ReadOnly Property LoggerType() As Integer Implements ILogger.LoggerType
        Get
            LoggerType = CType(m_LoggerType, Integer)
        End Get
    End Property

    ' LoggerStatus properties:
    Public ReadOnly Property LastReplyTime() As Date
        Get
            LastReplyTime = mdatLastReplyTime
        End Get
    End Property

    Public ReadOnly Property IsLogging() As Boolean Implements ILogger.IsLogging
        Get
            ' Bit 7 of the status byte means logging, bit 6 means data is held, bit 0 means
            ' on, and bit 1 means powering down.
            IsLogging = ((mbyteLoggerStatus And 128) = 128)
        End Get
    End Property

    Public ReadOnly Property HasData() As Boolean Implements ILogger.HasData
        Get
            HasData = ((mbyteLoggerStatus And 64) = 64)
        End Get
    End Property

    Public ReadOnly Property IsOn() As Boolean Implements ILogger.IsOn
        Get
            IsOn = ((mbyteLoggerStatus And 1) = 1)
        End Get
    End Property

    Public ReadOnly Property PoweringDown() As Boolean Implements ILogger.PoweringDown
        Get
            PoweringDown = ((mbyteLoggerStatus And 2) = 2)
        End Get
    End Property

    Public ReadOnly Property StatusString() As String Implements ILogger.StatusString
        Get
            If (mbyteLoggerStatus And 128) = 128 Then
                StatusString = AppStrings.LoggerLoggingOn
            Else
                ' Zero is the value the failure paths store, so it stands for no reply rather
                ' than a real device state.
                If mbyteLoggerStatus = 0 Then
                    StatusString = AppStrings.LoggerNoCommunication
                Else
                    StatusString = AppStrings.LoggerLoggingOff
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property StartTime() As Date Implements ILogger.StartTime
        Get
            StartTime = mdatStartTime
        End Get
    End Property

    Public ReadOnly Property IntervalSecs() As Integer
        Get
            IntervalSecs = mbyteIntervalSecs
        End Get
    End Property

    Public ReadOnly Property IntervalMins() As Integer
        Get
            IntervalMins = mbyteIntervalMins
        End Get
    End Property

    Public ReadOnly Property IntervalString() As String Implements ILogger.IntervalString
        Get
            IntervalString = Nothing
            If mbyteIntervalMins > 0 Then
                If CInt(mbyteIntervalMins) > 1 Then
                    IntervalString = CStr(mbyteIntervalMins) & " " & AppStrings.Minutes & " "
                Else
                    IntervalString = CStr(mbyteIntervalMins) & " " & AppStrings.Minute & " "
                End If
            End If
            ' Seconds are always appended, even when 0. Example: 1 minute and 0 seconds reads
            ' "1 Minute 0 Seconds".
            If CInt(mbyteIntervalSecs) = 1 Then
                IntervalString = IntervalString & CStr(mbyteIntervalSecs) & " " & AppStrings.Second
            Else
                IntervalString = IntervalString & CStr(mbyteIntervalSecs) & " " & AppStrings.Seconds
            End If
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

    Public ReadOnly Property DataRecords() As Long Implements ILogger.DataRecords
        Get
            ' Memory used counts a 64-byte header followed by 2-byte readings. Example: 264
            ' bytes give (264-64)/2 = 100 records. Anything below 64 is clamped to 0.
            DataRecords = (mnMemoryUsed - 64) / 2
            If DataRecords < 0 Then
                DataRecords = 0
            End If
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

    Public ReadOnly Property CommStatus() As Integer
        Get
            CommStatus = mnCommStatus
        End Get
    End Property

    Dim m_DownloadMode As LoggerDownloadMode
    Public Property DownloadMode() As Integer Implements ILogger.DownloadMode
        Get
            DownloadMode = CInt(m_DownloadMode)
        End Get
        Set(value As Integer)
            m_DownloadMode = CType(value, LoggerDownloadMode)
        End Set
    End Property

    Dim m_DownloadFile As String
    Public Property DownloadFile() As String Implements ILogger.DownloadFile
        Get
            DownloadFile = m_DownloadFile
        End Get
        Set(value As String)
            m_DownloadFile = value
        End Set
    End Property

    ' Logger name property:
    Public Property LoggerName() As String Implements ILogger.LoggerName
        Get
            LoggerName = mstrLoggerName
        End Get
        Set(ByVal value As String)
            mstrLoggerName = value
            If Not mobjLoggerListener Is Nothing Then
                ' Uses the same key as the status reads, so COM, USB and Bluetooth loggers all
                ' match.
                mobjLoggerListener.ChangeLoggerName(mstrLoggerName, Key)
            End If
        End Set
    End Property

    ' Bluetooth device name property:
    Public ReadOnly Property Name() As String
        Get
            If Not mobjDevice Is Nothing Then
                Name = mobjDevice.Name
            Else
                Name = Nothing
            End If
        End Get
    End Property

    ' Default ToString returns the logger name
    Public Overrides Function ToString() As String
        ToString = LoggerName
    End Function

    Public Function SetDevice(ByRef objDevice As Franson.BlueTools.RemoteDevice) As Boolean
        Dim objServices() As Service
        Dim objService As RemoteService
        Dim objStream As ServiceStream
        Dim bSuccess As Boolean

        gobjCommsLog.Entry("cLogger_SetDevice entry")

        bSuccess = False

        ' Set the local Bluetooth device to the one passed in:
        mobjDevice = objDevice

        Try
            ' Locate a serial port service on the remote device:
            objServices = mobjDevice.DiscoverServices(ServiceType.SerialPort)
            If objServices.Length > 0 Then
                gobjCommsLog.Entry("Services found: " & CStr(objServices.Length))

                ' Only the first serial port service is used.
                objService = CType(objServices(0), RemoteService)
                objService.SecurityPolicy = SecurityPolicy.Authentication Or SecurityPolicy.Encryption

                Try
                    ' Open a stream to the communication port:
                    mobjStream = objService.Stream : objStream = mobjStream
                    objStream.Flush()

                    gobjCommsLog.Entry("Remote service stream opened.")

                    ' Creating the stream was successful. Initialise the last reply time and
                    ' set success to true.
                    mdatLastReplyTime = Now()
                    gobjCommsLog.Entry("cLogger_SetDevice exit - return true")
                    ' The only path that returns True. Every other path falls through to the
                    ' default False.
                    SetDevice = True
                    Exit Function

                Catch objException As Exception
                    ' Could not open the stream:
                    If gbShowErrorMessages Then
                        MsgBox(AppStrings.LoggerMsg1)
                    End If
                    gobjCommsLog.Entry("Failed to open stream - exception: " & objException.Message)
                End Try
            Else
                gobjCommsLog.Entry("No services found.")
            End If
        Catch objException As Exception
            If gbShowErrorMessages Then
                MsgBox(AppStrings.LoggerMsg2)
            End If
            ' The device is cleared only when discovery fails. When just the stream fails, the
            ' device stays set with no stream.
            mobjDevice = Nothing
            gobjCommsLog.Entry("Failed to discover services - exception: " & objException.Message)
        End Try

        gobjCommsLog.Entry("cLogger_SetDevice exit")

    End Function

    Private Function SendCOMMessage(ByRef objPort As System.IO.Ports.SerialPort, _
                                    ByRef arrMsg() As Byte, _
                                    ByVal nReplyChar As Integer, _
                                    ByVal nTimeOutSecs As Integer) As Byte()
        Dim arrRtnMsg(0) As Byte

        Try
            ' Open the specified COM port:
            If Not objPort.IsOpen Then
                If m_LoggerType = modMain.LoggerType.SPCMiniUSB Then
                    ' USB loggers run at 57600 baud. Other COM connections use 115200.
                    objPort = My.Computer.Ports.OpenSerialPort(objPort.PortName, 57600, System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
                Else
                    objPort = My.Computer.Ports.OpenSerialPort(objPort.PortName, 115200, System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
                End If
            End If

            ' Send the message:
            If objPort.IsOpen Then
                objPort.DtrEnable = True

                ' Stale bytes are discarded so a leftover reply is not read as the answer to
                ' this command.
                objPort.DiscardOutBuffer()
                objPort.DiscardInBuffer()
                objPort.WriteTimeout = 100
                objPort.Write(arrMsg, 0, arrMsg.Length)
                arrRtnMsg = ReadCOMMessage(objPort, nReplyChar, nTimeOutSecs)

            End If

        Catch objException As Exception
        End Try

        SendCOMMessage = arrRtnMsg

    End Function

    Public Function SetTime() As Boolean Implements ILogger.SetTime
        SetTime = False
    End Function

    Private Function ReadCOMMessage(ByRef objPort As System.IO.Ports.SerialPort, _
                                    ByVal nReplyChar As Integer, _
                                    ByVal nTimeOutSecs As Integer) As Byte()
        Dim arrRtnMsg() As Byte
        Dim nCounter As Integer
        Dim nReadByte As Integer
        Dim lngStart As Long
        Dim lngEnd As Long

        nCounter = 0

        lngStart = My.Computer.Clock.TickCount() : lngEnd = lngStart + (1000 * nTimeOutSecs)

        ' Starts as a single zero byte. A timeout with no data therefore returns {0}, and
        ' callers checking element 0 see a failure rather than an empty array.
        ReDim arrRtnMsg(0)

        Try

            ' Despite the name, nReplyChar is the expected reply length. Reading stops once
            ' that many bytes arrive or the timeout passes. When it is 0 or less, the loop
            ' reads until timeout.
            Do While True
                If objPort.BytesToRead > 0 Then
                    ' There are some characters to be read:
                    nReadByte = objPort.ReadByte()

                    ' Increment the counter and extend the array.
                    nCounter = nCounter + 1
                    ' The array grows by one byte per byte received.
                    ReDim Preserve arrRtnMsg(nCounter - 1)

                    ' Store the received character:
                    arrRtnMsg(nCounter - 1) = CByte(nReadByte)

                    ' If this was the reply character, then stop checking.  Or if the
                    ' reply character was set to zero then stop checking when we have at
                    ' least one character. Otherwise keep going:
                    If nCounter = nReplyChar And nReplyChar > 0 Then Exit Do
                Else
                    ' DoEvents keeps the window responsive while polling. UI events can run
                    ' during the wait.
                    Application.DoEvents()
                End If

                ' Keep checking until the default timeout expires.
                If My.Computer.Clock.TickCount > lngEnd Then Exit Do
            Loop

        Catch objException As Exception
            ' Exception occured - display it if necessary and move on.
            If gbShowErrorMessages Then
                MessageBox.Show(objException.Message)
            End If
        End Try

        ' Set the last reply time and return the value read:
        mdatLastReplyTime = Now()
        ReadCOMMessage = arrRtnMsg

    End Function

    Private Function SendMessage(ByRef arrMsg() As Byte, _
                                 ByVal nReplyChar As Integer, _
                                 ByVal nTimeOutSecs As Integer) As Byte()
        Dim arrRtnMsg(0) As Byte

        ' If there is a COM port number, then use that method to write to the logger.
        ' If the COM port number has been set to -1 then the user will be needed to
        ' switch on the logger and CommStatus will be updated on the UI.  If our
        ' logger has no COM port number then use the bluetooth method.
        If mnCOMPort > 0 Then
            arrRtnMsg = SendCOMMessage(mobjCOMPort, arrMsg, nReplyChar, nTimeOutSecs)
        ElseIf mnCOMPort < 0 Then
        Else
            If mobjStream Is Nothing Then
                ' Do not attempt to send the message if we are not connected.
                MessageBox.Show(AppStrings.LoggerMsg3)
            Else
                Try
                    ' Write the command message to the stream:
                    mobjStream.Write(arrMsg, 0, arrMsg.Length)

                    ' Now read the reply:
                    arrRtnMsg = ReadMessage(nReplyChar, nTimeOutSecs)

                Catch objException As Exception
                    ' Could not send the message:
                    If mnCommStatus = 1 Then
                        ' This is newly lost comms:
                        If gbShowErrorMessages Then
                            MessageBox.Show(objException.Message)
                        End If
                    End If
                End Try
            End If
        End If

        ' Return the response
        SendMessage = arrRtnMsg

    End Function

    Private Function ReadMessage(ByVal nReplyChar As Integer, _
                                 ByVal nTimeOutSecs As Integer) As Byte()
        Dim arrRtnMsg() As Byte
        Dim nCounter As Integer
        Dim nReadByte As Integer
        Dim lngStart As Long
        Dim lngEnd As Long

        nCounter = 0

        lngStart = My.Computer.Clock.TickCount() : lngEnd = lngStart + (1000 * nTimeOutSecs)

        ReDim arrRtnMsg(0)

        Try

            ' Here the timeout is checked only while no bytes are waiting. A steady stream
            ' keeps reading until the expected length arrives.
            Do While True
                ' Check to see if there is any data to read:
                If mobjStream.Length > 0 Then
                    ' There are some characters to be read:
                    nReadByte = mobjStream.ReadByte()

                    ' Increment the counter and extend the array.
                    nCounter = nCounter + 1
                    ReDim Preserve arrRtnMsg(nCounter - 1)

                    ' Store the received character:
                    arrRtnMsg(nCounter - 1) = CByte(nReadByte)

                    ' If this was the reply character, then stop checking.  Or if the
                    ' reply character was set to zero then stop checking when we have at
                    ' least one character. Otherwise keep going:
                    If nCounter = nReplyChar And nReplyChar > 0 Then Exit Do
                Else
                    ' Keep checking until the default timeout expires.
                    If My.Computer.Clock.TickCount > lngEnd Then Exit Do
                End If
            Loop

        Catch objException As Exception
            ' Exception occured - display it if necessary and move on.
            If gbShowErrorMessages Then
                MessageBox.Show(objException.Message)
            End If
        End Try

        ' Set the last reply time and return the value read:
        mdatLastReplyTime = Now()
        ReadMessage = arrRtnMsg

    End Function

    Public Function Calibrate(ByVal nCalPoint As Short, ByVal nCurrent As Long) As Boolean
        Dim arrResult() As Byte
        Dim nAttempt As Integer
        Dim bResult As Boolean
        Dim arrCommand(4) As Byte

        bResult = False

        ' Make sure that none of the parameters are out-of-range:
        If nCalPoint < 0 Or nCalPoint > 7 Then
            Return False
        End If

        ' Build the calibration message:
        arrCommand(0) = &H9       ' Command
        arrCommand(1) = CByte(nCalPoint)  ' Calibration point
        ' nCurrent must be in 0..65535, or CByte throws. Example: 1000 is sent as LSB 232 and
        ' MSB 3.
        arrCommand(2) = CByte(nCurrent Mod 256)    ' Current LSB
        arrCommand(3) = CByte(nCurrent \ 256)   ' Current MSB: NB Integer division. No rounding
        arrCommand(4) = CheckSum(arrCommand)   ' Check sum.

        ' Send the calibration message and wait for the response from the logger.
        nAttempt = 1
        ' Reading stops after 500 bytes or 30 s. The reply is not checked, so any call that
        ' passes the range check returns True.
        arrResult = SendMessage(arrCommand, 500, 30)    ' Reply size: n/a
        bResult = True

        Calibrate = bResult

    End Function

    Public Function RefreshStatus(ByVal vnAttempts As Integer) As Boolean Implements ILogger.RefreshStatus
        Dim arrStatus() As Byte
        Dim nAttempt As Integer
        Dim nOffset As Integer
        Dim bResult As Boolean
        Dim arrCommand(1) As Byte
        Dim strDate As String
        Dim nWeekday3 As Integer
        Dim strWeekday3 As String

        InitializeComms()

        gobjCommsLog.Entry("cLogger_RefreshStatus entry")

        bResult = False

        ' Calculate the checksum message that needs to be sent - seed the inital values:
        arrCommand(0) = &H2       ' Command
        ' Equals CheckSum of the one-byte command, 2 mod 256.
        arrCommand(1) = &H2       ' Checksum

        ' Send the get status message, process the reply and return when successful.
        For nAttempt = 1 To vnAttempts
            Application.DoEvents()
            ' Asks for up to 46 reply bytes with a 1 s timeout, so a 45-byte reply ends at the
            ' timeout. A timeout with no data returns a 1-byte array, which counts as a failed
            ' attempt.
            arrStatus = SendMessage(arrCommand, 46, 1)    ' Reply size: 45 or 46 bytes
            If arrStatus.Length = 45 Or arrStatus.Length = 46 Then
                ' Success: 45 or 46 bytes (46 with new DateDiff bytes - DDv3)
                ' Test the difference between 45 and the actual length:
                nOffset = arrStatus.Length - 45     ' nOffset = 0 or 1

                ' A value of 1 marks working comms. SendMessage shows a send exception only
                ' while this is 1, so a lost link is reported once.
                mnCommStatus = 1  ' Good comms
                ' The status reply is 45 bytes, or 46 when one extra byte is present. nOffset
                ' is 0 or 1 and shifts every field index below by that much. The name is a
                ' 14-byte ASCII field at bytes 30-43, and trailing pad spaces are trimmed.
                mstrLoggerName = System.Text.Encoding.ASCII.GetString(arrStatus, nOffset + 30, 14)  ' Bytes 30-43
                mstrLoggerName = Trim(mstrLoggerName)

                ' Tell the listener about any name changes that have occured:
                If Not mobjLoggerListener Is Nothing Then
                    mobjLoggerListener.ChangeLoggerName(mstrLoggerName, Key)
                End If

                mbyteLoggerType = CByte(arrStatus(2 + nOffset))   ' Byte 2
                mbyteLoggerStatus = CByte(arrStatus(3 + nOffset)) ' Byte 3

                ' The start time is built from BCD bytes 7, 8 and 9 (date) and 6, 5 and 4
                ' (time). IsDate and CDate parse the string with the current culture settings.
                strDate = Format(BCDFromByte(arrStatus(7 + nOffset)), "00") & "/" _
                        & Format(BCDFromByte(arrStatus(8 + nOffset)), "00") & "/20" _
                        & Format(BCDFromByte(arrStatus(9 + nOffset)), "00") & " " _
                        & Format(BCDFromByte(arrStatus(6 + nOffset)), "00") & ":" _
                        & Format(BCDFromByte(arrStatus(5 + nOffset)), "00") & ":" _
                        & Format(BCDFromByte(arrStatus(4 + nOffset)), "00")

                ' Check if it's worth assigning mdatStartTime (Bug fix for time of 00:00:00 which already seemed to exist):
                If IsDate(strDate) Then
                    mdatStartTime = CDate(Format(BCDFromByte(arrStatus(7 + nOffset)), "00") & "/" _
                                        & Format(BCDFromByte(arrStatus(8 + nOffset)), "00") & "/20" _
                                        & Format(BCDFromByte(arrStatus(9 + nOffset)), "00") & " " _
                                        & Format(BCDFromByte(arrStatus(6 + nOffset)), "00") & ":" _
                                        & Format(BCDFromByte(arrStatus(5 + nOffset)), "00") & ":" _
                                        & Format(BCDFromByte(arrStatus(4 + nOffset)), "00"))
                Else
                    ' An unparseable start time falls back to this fixed value so the read
                    ' still counts as a success. ProcessStatusBytes returns False in the same
                    ' case instead.
                    mdatStartTime = CDate("01/01/2006")
                End If

                ' Interval bytes are plain binary, not BCD.
                mbyteIntervalSecs = arrStatus(10 + nOffset) ' Byte 10
                mbyteIntervalMins = arrStatus(11 + nOffset) ' Byte 11
                ' Raw battery reading is little-endian (byte 12 low, byte 13 high) and scaled
                ' by 9/12040. Example: 0x1000 = 4096 gives 9*4096/12040, about 3.06.
                msngBatteryVoltage = (9 * (arrStatus(13 + nOffset) * 256 + arrStatus(12 + nOffset))) / 12040 ' Bytes 12 & 13
                mstrSerialNumber = System.Text.Encoding.ASCII.GetString(arrStatus, 14 + nOffset, 6)    ' Bytes 14 - 19
                ' Memory used is a 24-bit little-endian count in bytes 20 (low), 21 and 22
                ' (high). Example: bytes 20=0x10, 21=0x02, 22=0x01 give (2 + 1*256) = 258,
                ' then 258*256 + 16 = 66064.
                mnMemoryUsed = arrStatus(21 + nOffset) + (arrStatus(22 + nOffset) * 256)
                mnMemoryUsed = (mnMemoryUsed * 256) + arrStatus(20 + nOffset)   ' Bytes 20 - 22

                ' The logger clock is BCD, with bytes 25, 24 and 23 holding hours, minutes and
                ' seconds.
                mstrTime = Format(BCDFromByte(arrStatus(25 + nOffset)), "00") & ":" _
                        & Format(BCDFromByte(arrStatus(24 + nOffset)), "00") & ":" _
                        & Format(BCDFromByte(arrStatus(23 + nOffset)), "00")

                ' Processing day of the week and the date into one string - New in DD3
                nWeekday3 = arrStatus(26 + nOffset)
                ' Weekday 1 is Sunday, the same numbering SetUp sends. Any other value shows
                ' as XXX here, but still counts as a successful read.
                Select Case nWeekday3
                    Case 1 : strWeekday3 = AppStrings.Weekday3Sun
                    Case 2 : strWeekday3 = AppStrings.Weekday3Mon
                    Case 3 : strWeekday3 = AppStrings.Weekday3Tue
                    Case 4 : strWeekday3 = AppStrings.Weekday3Wed
                    Case 5 : strWeekday3 = AppStrings.Weekday3Thu
                    Case 6 : strWeekday3 = AppStrings.Weekday3Fri
                    Case 7 : strWeekday3 = AppStrings.Weekday3Sat
                    Case Else : strWeekday3 = "XXX"
                End Select

                mstrDate = strWeekday3 & " " _
                         & Format(BCDFromByte(arrStatus(27 + nOffset)), "00") & "/" _
                         & Format(BCDFromByte(arrStatus(28 + nOffset)), "00") & "/20" _
                         & Format(BCDFromByte(arrStatus(29 + nOffset)), "00")    ' Bytes 26 - 29
                gobjCommsLog.Entry("Valid reply length (" & arrStatus.Length & ") : " & gobjCommsLog.FormatByteArray(arrStatus))
                bResult = True
                Exit For
            Else
                ' Failure: set all settings to null values
                mnCommStatus = 0
                mbyteLoggerType = 0
                mbyteLoggerStatus = 0
                mdatStartTime = Date.MinValue
                mbyteIntervalSecs = 0
                mbyteIntervalMins = 0
                msngBatteryVoltage = 0
                mstrSerialNumber = Nothing
                mnMemoryUsed = 0
                mstrTime = Nothing
                mstrDate = Nothing
                mstrLoggerName = Nothing

                gobjCommsLog.Entry("Invalid reply length (" & arrStatus.Length & ") : " & gobjCommsLog.FormatByteArray(arrStatus))
            End If
        Next

        gobjCommsLog.Entry("cLogger_RefreshStatus exit - return " & bResult.ToString)
        FinalizeComms()
        RefreshStatus = bResult
    End Function

    Public Function RefreshStatusFromFile(ByVal sFile As String) As Boolean
        Dim arrStatus(49) As Byte
        Dim fs As System.IO.FileStream

        If My.Computer.FileSystem.FileExists(sFile) Then
            ' The file must be longer than 50 bytes. Only the first 50 are read, so ReadByte
            ' never reaches end of file. A missing or short file returns False.
            If My.Computer.FileSystem.GetFileInfo(sFile).Length > 50 Then
                fs = Nothing
                Try
                    fs = New IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read)
                    For i As Integer = 0 To 49
                        arrStatus(i) = CByte(fs.ReadByte())
                    Next
                Catch objException As Exception
                    Return False
                Finally
                    If Not fs Is Nothing Then
                        fs.Close()
                    End If
                End Try

                ' The file exists and has been read - process the status bytes:
                RefreshStatusFromFile = ProcessStatusBytes(arrStatus)
            End If
        End If
    End Function

    Public Function GetSurveyLength(ByVal IntervalSecs As Integer) As Long Implements ILogger.GetSurveyLength
        Dim lngSurveyLengthSecs As Long

        ' calculate surveyLengthsecs and find least G
        lngSurveyLengthSecs = (65520 * 2) ' length in seconds (with default G)
        GetSurveyLength = lngSurveyLengthSecs * IntervalSecs
    End Function

    Public Function GetLoggingInterval(ByVal SurveyLengthSecs As Long) As Long Implements ILogger.GetLoggingInterval
        Dim lngMinG As Long

        lngMinG = 1 ' default to 1 sec
        If SurveyLengthSecs > 0 Then
            ' If the length was set then do calculations to work out the minimum (or custom) interval
            lngMinG = SurveyLengthSecs \ 131040

            ' round up (by adding one to the minimum G value) IF there is a remainder from the division
            If (SurveyLengthSecs Mod 131040) <> 0 Then
                lngMinG = lngMinG + 1
            End If
        End If

        GetLoggingInterval = lngMinG
    End Function

    Private Function ProcessStatusBytes(ByVal arrStatus() As Byte) As Boolean
        Dim nOffset As Integer
        Dim strDate As String
        Dim nWeekday3 As Integer
        Dim strWeekday As String

        Try
            ' File status blocks are always 50 bytes and use the offset-0 layout.
            If arrStatus.Length = 50 Then
                nOffset = 0

                mnCommStatus = 1  ' Good comms
                mstrLoggerName = System.Text.Encoding.ASCII.GetString(arrStatus, nOffset + 30, 14)  ' Bytes 30-43
                mstrLoggerName = Trim(mstrLoggerName)

                ' Tell the listener about any name changes that have occured:
                If Not mobjLoggerListener Is Nothing Then
                    mobjLoggerListener.ChangeLoggerName(mstrLoggerName, Key)
                End If

                mbyteLoggerType = CByte(arrStatus(2 + nOffset))   ' Byte 2
                mbyteLoggerStatus = CByte(arrStatus(3 + nOffset)) ' Byte 3

                strDate = Format(BCDFromByte(arrStatus(7 + nOffset)), "00") & "/" _
                        & Format(BCDFromByte(arrStatus(8 + nOffset)), "00") & "/20" _
                        & Format(BCDFromByte(arrStatus(9 + nOffset)), "00") & " " _
                        & Format(BCDFromByte(arrStatus(6 + nOffset)), "00") & ":" _
                        & Format(BCDFromByte(arrStatus(5 + nOffset)), "00") & ":" _
                        & Format(BCDFromByte(arrStatus(4 + nOffset)), "00")
                If IsDate(strDate) Then
                    mdatStartTime = CDate(Format(BCDFromByte(arrStatus(7 + nOffset)), "00") & "/" _
                                          & Format(BCDFromByte(arrStatus(8 + nOffset)), "00") & "/20" _
                                          & Format(BCDFromByte(arrStatus(9 + nOffset)), "00") & " " _
                                          & Format(BCDFromByte(arrStatus(6 + nOffset)), "00") & ":" _
                                          & Format(BCDFromByte(arrStatus(5 + nOffset)), "00") & ":" _
                                          & Format(BCDFromByte(arrStatus(4 + nOffset)), "00"))
                Else
                    Return False
                End If
                mbyteIntervalSecs = arrStatus(10 + nOffset) ' Byte 10
                mbyteIntervalMins = arrStatus(11 + nOffset) ' Byte 11
                msngBatteryVoltage = (9 * (arrStatus(13 + nOffset) * 256 + arrStatus(12 + nOffset))) / 12040 ' Bytes 12 & 13
                mstrSerialNumber = System.Text.Encoding.ASCII.GetString(arrStatus, nOffset + 14, 6)    ' Bytes 14 - 19
                mnMemoryUsed = arrStatus(21 + nOffset) + (arrStatus(22 + nOffset) * 256)
                mnMemoryUsed = (mnMemoryUsed * 256) + arrStatus(20 + nOffset)   ' Bytes 20 - 22

                mstrTime = Format(BCDFromByte(arrStatus(25 + nOffset)), "00") & ":" _
                        & Format(BCDFromByte(arrStatus(24 + nOffset)), "00") & ":" _
                        & Format(BCDFromByte(arrStatus(23 + nOffset)), "00")

                ' Processing day of the week and the date into one string - New in DD3
                nWeekday3 = arrStatus(26 + nOffset)
                Select Case nWeekday3
                    Case 1 : strWeekday = AppStrings.Weekday3Sun
                    Case 2 : strWeekday = AppStrings.Weekday3Mon
                    Case 3 : strWeekday = AppStrings.Weekday3Tue
                    Case 4 : strWeekday = AppStrings.Weekday3Wed
                    Case 5 : strWeekday = AppStrings.Weekday3Thu
                    Case 6 : strWeekday = AppStrings.Weekday3Fri
                    Case 7 : strWeekday = AppStrings.Weekday3Sat
                    Case Else : strWeekday = "XXX"
                        ' Fields assigned earlier in this method keep their new values when
                        ' this returns False.
                        Return False
                End Select

                mstrDate = strWeekday & " " _
                         & Format(BCDFromByte(arrStatus(27 + nOffset)), "00") & "/" _
                         & Format(BCDFromByte(arrStatus(28 + nOffset)), "00") & "/20" _
                         & Format(BCDFromByte(arrStatus(29 + nOffset)), "00")    ' Bytes 26 - 29

                ProcessStatusBytes = True
            Else
                ' Failure: set all settings to null values
                mnCommStatus = 0
                mbyteLoggerType = 0
                mbyteLoggerStatus = 0
                mdatStartTime = Date.MinValue
                mbyteIntervalSecs = 0
                mbyteIntervalMins = 0
                msngBatteryVoltage = 0
                mstrSerialNumber = Nothing
                mnMemoryUsed = 0
                mstrTime = Nothing
                mstrDate = Nothing
                mstrLoggerName = Nothing

                ProcessStatusBytes = False
            End If
        Catch objException As Exception
            ProcessStatusBytes = False
        End Try
    End Function

    Private Function PrepareDeviceUSB() As Boolean
        'set the status of the drivers (1 = open by serial number)
        FT_Status = FT_OpenBySerialNumber(mstrSerialNumber, 1, FT_Handle)

        If FT_Status <> 0 Then
            MsgBox(AppStrings.LoggerMsg4)
        Else
            'Purge the buffers of any old data (3 = receive and transmit)
            FT_Status = FT_ResetDevice(FT_Handle)
            If FT_Status = 0 Then
                FT_Status = FT_Purge(FT_Handle, 3)
                If FT_Status = 0 Then
                    PrepareDeviceUSB = True
                End If
            End If

        End If
    End Function

    Private Function BCDFromByte(ByVal B As Byte) As Integer
        Dim nMSN As Integer
        Dim nLSN As Integer

        ' Each byte holds two BCD digits, one per nibble. Example: 0x59 gives 5*10 + 9 = 59.
        ' Nibbles above 9 are not rejected.
        nMSN = B \ 16
        nLSN = B Mod 16

        BCDFromByte = (nMSN * 10) + nLSN

    End Function

    Public Function SetName(ByVal vstrName As String) As Boolean Implements ILogger.SetName
        Dim arrResult() As Byte
        Dim arrCommand(15) As Byte

        InitializeComms()

        ' Calculate the Set Name message to send:
        arrCommand(0) = 7       ' Command
        ' The name is padded with spaces or cut to exactly 14 characters, the width of the
        ' status name field. vstrName must not be Nothing.
        For i As Integer = 1 To 14
            If i <= vstrName.Length Then
                arrCommand(i) = CByte(Asc(Mid(vstrName, i, 1)))
            Else
                arrCommand(i) = 32  ' Space
            End If
        Next
        arrCommand(15) = CheckSum(arrCommand)

        ' Try to send the SetName message and return a result based on whether or not the
        ' reply character 0x07 was the first byte in the response:
        arrResult = SendMessage(arrCommand, 15, 1)

        FinalizeComms()

        If arrResult(0) = 7 Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function CheckSum(ByRef arrByte() As Byte) As Byte
        Dim nSum As Long
        nSum = 0
        ' Sum every byte except the last one (which holds the checksum):
        For n As Integer = 0 To arrByte.Length - 2
            nSum = nSum + arrByte(n)
        Next
        ' The checksum is the sum of every byte but the last, modulo 256. For the single-byte
        ' status command 0x02 it is 2, which is why that value is hard-coded in RefreshStatus.
        CheckSum = CByte(nSum Mod 256)
    End Function

    Public Function SetUp(ByVal nSecs As Byte, _
                          ByVal nMins As Byte, _
                          ByVal nHours As Byte, _
                          ByVal nDayOfWeek As Byte, _
                          ByVal nDayOfMonth As Byte, _
                          ByVal nMonth As Byte, _
                          ByVal nYear As Byte, _
                          ByVal nLogSecs As Byte, _
                          ByVal nLogMins As Byte) As Boolean Implements ILogger.SetUp
        Dim arrResult() As Byte
        Dim arrCommand(10) As Byte

        InitializeComms()

        ' Calculate the Set Up message to send:
        arrCommand(0) = 1           ' Command
        arrCommand(1) = nSecs       ' Set: Time: sec
        arrCommand(2) = nMins       ' Set: Time: Min
        arrCommand(3) = nHours      ' Set: Time: Hours
        ' No conversion is applied here; every field goes out exactly as passed. Day of week 1
        ' is Sunday, matching the status decode.
        arrCommand(4) = nDayOfWeek  ' Set: Day of the Week (DS1307 1 == Sunday, also standard)
        arrCommand(5) = nDayOfMonth ' Set: Date: DayOfMonth
        arrCommand(6) = nMonth      ' Set: Date: Month
        arrCommand(7) = nYear       ' Set: Date: Year
        arrCommand(8) = nLogSecs    ' Set: Log Interval: Sec
        arrCommand(9) = nLogMins    ' Set: Log Interval: Min
        arrCommand(10) = CheckSum(arrCommand)

        ' Try to send the Set Up message and return a result based on whether or not the
        ' reply character 0x01 was the first byte in the response:
        arrResult = SendMessage(arrCommand, 11, 1)

        FinalizeComms()

        If arrResult(0) = 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function Reset() As Boolean Implements ILogger.Reset
        Dim arrResult() As Byte
        Dim arrCommand(7) As Byte

        InitializeComms()

        ' Calculate the Reset message to send:
        arrCommand(0) = 5            ' Command
        ' Sends the 6-character serial number from the last status read. With no successful
        ' read, or a shorter serial, Mid yields an empty string and Asc throws.
        For i As Integer = 1 To 6
            arrCommand(i) = CByte(Asc(Mid(mstrSerialNumber, i, 1)))
        Next
        arrCommand(7) = CheckSum(arrCommand)

        ' Try to send the Reset message and return a result based on whether or not the
        ' reply character 0x05 was the first byte in the response:
        arrResult = SendMessage(arrCommand, 8, 1)    ' Reply size: 8 bytes

        FinalizeComms()

        If arrResult(0) = 5 Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function Download(ByVal strFile As String) As Boolean
        Dim arrResult() As Byte
        Dim bResult As Boolean
        Dim encTemp As System.Text.Encoding
        Dim objStream As System.IO.StreamWriter

        Dim nAddress As Long                ' Current address.
        Dim nMemoryUsedDownload As Long     ' Remaining memory to be downloaded
        Dim lngEndAddRead As Long           ' End address of next read (for validation)
        Dim nLineCount As Integer           ' Number of reads so far
        Dim nMemoryUsed As Long             ' Total size of memory to be downloaded
        Dim objCalibration As cCalibration
        Dim arrDownload() As Byte           ' Download message.
        Dim nTestBytes As Integer
        Dim nCalInfo As Long
        Dim nCalAddress As Long
        Dim dblTestValue As Double
        Dim nDataPtr As Long

        bResult = False

        ' Downloads from a file are handled separately:
        If m_DownloadMode = LoggerDownloadMode.FTPSite Then
            Return DownloadFromFile(strFile)
        End If

        ' Call RefreshStatus to set the local status values to the data on the logger:
        If Not RefreshStatus(3) Then
        Else
            InitializeComms()

            RaiseEvent DownloadProgress(0)

            ' Save the amount of memory used for the progress calculation:
            nMemoryUsed = mnMemoryUsed
            nMemoryUsedDownload = nMemoryUsed

            ' Start at address 0:
            nAddress = 0

            ' Create the object for the calibration data:
            objCalibration = New cCalibration
            ' Logger type comes from the status read just made. DownloadFromFile uses whatever
            ' value is already held.
            objCalibration.LoggerVersion = mbyteLoggerType

            encTemp = New System.Text.ASCIIEncoding
            objStream = My.Computer.FileSystem.OpenTextFileWriter(strFile, False, encTemp)

            ReDim arrDownload(6)       ' Command, Address1, Address2, Address3, Get1, Get2, Checksum

            nLineCount = 0

            Do While True

                nLineCount = nLineCount + 1
                If nLineCount = 1 Then
                    ' The first read returns the 64 byte header:
                    arrDownload(0) = &H4        ' Get
                    arrDownload(1) = 0          ' First Extend Byte
                    arrDownload(2) = 0          ' Second Extend Byte
                    arrDownload(3) = 0          ' MSB Address.
                    arrDownload(4) = 0          ' LSB bytes to get.
                    arrDownload(5) = &H40       ' Additional Bytes to get.
                    arrDownload(6) = CheckSum(arrDownload)
                    ' Each reply carries 7 bytes beyond the data asked for: 6 before the data
                    ' and 1 after it. A 64-byte request therefore needs 71 bytes back, and
                    ' SendMessage stops reading at exactly that count.
                    lngEndAddRead = &H40 + 7      ' A get 64 instruction returns a 71 byte blob from the logger.
                Else
                    arrDownload(0) = &H4
                    ' The address goes out as three bytes, high first. Example: 70000 gives
                    ' 70000\65536 = 1, then (70000-65536)\256 = 17, then 4464-17*256 = 112,
                    ' and 1*65536 + 17*256 + 112 = 70000.
                    arrDownload(1) = CByte(nAddress \ 256 \ 256)
                    arrDownload(2) = CByte((nAddress - (arrDownload(1) * 256 * 256)) \ 256)
                    arrDownload(3) = CByte(nAddress - ((arrDownload(1) * 256 * 256) + (arrDownload(2) * 256)))

                    ' The next two bytes represent the number of bytes to get:
                    If nMemoryUsedDownload >= 16384 Then        ' &H4000 (16KB)
                        ' 16384 splits into 64 and 0, so every full block asks for 16 KB.
                        arrDownload(4) = CByte(16384 \ 256)     ' Get-1
                        arrDownload(5) = CByte(16384 - (16384 \ 256) * 256)        ' Get-2
                        lngEndAddRead = 16384 + 7
                    Else
                        arrDownload(4) = CByte(nMemoryUsedDownload \ 256)
                        arrDownload(5) = CByte(nMemoryUsedDownload - (arrDownload(4) * 256))
                        lngEndAddRead = nMemoryUsedDownload + 7
                    End If
                    ' The next byte is the checksum:
                    arrDownload(6) = CheckSum(arrDownload)
                End If

                ' Send download instruction and read the response. If the length is equal to the
                ' length expected then save the information.
                arrResult = SendMessage(arrDownload, CInt(lngEndAddRead), 10)
                ' Any short or long reply ends the download with a False result. The CSV
                ' already written so far is left in place.
                If arrResult.Length = lngEndAddRead Then

                    If nLineCount = 1 Then
                        ' The header holds the calibration table. Save it to the calibration file:
                        For nTestBytes = 0 To 7
                            ' The calibration table sits at offsets 18-49. It holds 8 points
                            ' of 4 bytes each: a little-endian address word, then a
                            ' little-endian info word.
                            nCalAddress = arrResult(18 + (nTestBytes * 4)) + arrResult(18 + (nTestBytes * 4) + 1) * 256
                            nCalInfo = arrResult(18 + (nTestBytes * 4) + 2) + arrResult(18 + (nTestBytes * 4) + 3) * 256
                            objCalibration.SetPoint(nTestBytes, nCalAddress, nCalInfo)
                        Next
                        ' The calibration file is written before SortPoints, so it keeps the
                        ' points in device order. Only the in-memory copy is sorted before
                        ' readings are calibrated.
                        objCalibration.WriteToFile(GetDataPath() & "Calibration.txt")
                        objCalibration.SortPoints()
                    Else
                        ' The data is a list of words (MSB first) holding the readings:
                        nDataPtr = 6
                        Do
                            ' Readings are big-endian words starting at offset 6. The loop
                            ' stops before the final byte. Example: a 16391-byte reply yields
                            ' words at offsets 6..16388, which is 8192 readings, or 16384
                            ' bytes.
                            dblTestValue = (256 * arrResult(nDataPtr) + arrResult(nDataPtr + 1))
                            dblTestValue = objCalibration.Calibrate(dblTestValue)
                            objStream.Write(Format(dblTestValue, "0.00") & ",")
                            nDataPtr = nDataPtr + 2
                        Loop While nDataPtr < arrResult.Length - 1
                    End If

                    ' Set up the next address and the remaining memory:
                    nAddress = nAddress + (lngEndAddRead - 7)
                    nMemoryUsedDownload = nMemoryUsedDownload - (lngEndAddRead - 7)

                    ' Check for a change in progress:
                    If nMemoryUsed > 0 Then
                        ' Progress is the share of memory read so far. Example: 32832 bytes
                        ' total, 16448 of them read, gives 50%.
                        RaiseEvent DownloadProgress(CInt((100 * (nMemoryUsed - nMemoryUsedDownload)) / nMemoryUsed))
                    End If

                    ' Repeat this until we have finished reading everything in:
                    If nMemoryUsedDownload <= 0 Then
                        bResult = True
                        RaiseEvent DownloadProgress(100)
                        Exit Do
                    End If

                Else
                    Exit Do
                End If

            Loop

            objStream.Flush()
            objStream.Close()
            FinalizeComms()
        End If

        Download = bResult
    End Function

    Public Function DownloadFromFile(ByVal strOutFile As String) As Boolean Implements ILogger.DownloadFromFile
        Dim objCalibration As cCalibration
        Dim arrBytes() As Byte
        Dim encTemp As System.Text.Encoding
        Dim objStream As System.IO.StreamWriter

        Dim dblTestValue As Double
        Dim nTestBytes As Integer
        Dim nCalAddress As Long
        Dim nCalInfo As Long
        Dim lngNoOfBytes As Long

        Dim lngBytePtr As Long
        Dim lngFileSize As Long

        RaiseEvent DownloadProgress(0)

        ' The .csv extension is added only when the name does not already end with it.
        If Not Right(strOutFile, 4) = ".csv" Then strOutFile = strOutFile & ".csv"

        ' create the cal data object
        objCalibration = New cCalibration
        objCalibration.LoggerVersion = mbyteLoggerType

        ' open text csv output file
        encTemp = New System.Text.ASCIIEncoding
        ' The output file is created or truncated before the input is checked. A missing
        ' header or a failed size check leaves an empty CSV and a False result.
        objStream = My.Computer.FileSystem.OpenTextFileWriter(strOutFile, False, encTemp)

        ' load the bytes of the file
        Try
            arrBytes = My.Computer.FileSystem.ReadAllBytes(m_DownloadFile)
        Catch objException As Exception
            objStream.Close()
            Throw
        End Try
        ' loop to read cal data from the file
        If arrBytes.Length >= 64 Then
            For nTestBytes = 0 To 7
                nCalAddress = arrBytes(18 + (nTestBytes * 4)) + arrBytes(18 + (nTestBytes * 4) + 1) * 256
                nCalInfo = arrBytes(18 + (nTestBytes * 4) + 2) + arrBytes(18 + (nTestBytes * 4) + 3) * 256
                objCalibration.SetPoint(nTestBytes, nCalAddress, nCalInfo)
            Next
            objCalibration.WriteToFile(GetDataPath() & "Calibration.txt")
            objCalibration.SortPoints()
            lngBytePtr = 113         ' start of data

            ' get number of bytes in pointer to last
            lngNoOfBytes = arrBytes(48) * 65536 + arrBytes(47) * 256 + arrBytes(46)
            lngFileSize = 48 + lngNoOfBytes
            ' The count must fit within the file minus 50 bytes. Example: a 2000-byte file
            ' allows at most 1950, so the last word read ends inside the array.
            If lngNoOfBytes > (arrBytes.Length - 50) Then
                ' sanity check
                DownloadFromFile = False
            Else
                ' loop to load data
                Do While lngBytePtr < lngFileSize
                    dblTestValue = arrBytes(lngBytePtr) * 256 + arrBytes(lngBytePtr + 1)
                    dblTestValue = objCalibration.Calibrate(dblTestValue)
                    objStream.Write(Format(dblTestValue, "0.00") & ",")
                    lngBytePtr = lngBytePtr + 2
                    If (lngBytePtr Mod 512) = 0 Then        ' call event every 512 bytes
                        RaiseEvent DownloadProgress(CInt((100 * lngBytePtr) / arrBytes.Length))
                    End If
                Loop
                DownloadFromFile = True
            End If
        End If
        objStream.Flush()
        objStream.Close()

        RaiseEvent DownloadProgress(100)

    End Function

    ''' <summary>
    ''' A negative number means the logger must be switched on by the user before messages are
    ''' sent.
    ''' </summary>
    Public Sub SetCOMPortNumber(ByVal nCOM As Integer)
        ' Store the port number - we will open and close the port each time.
        mnCOMPort = nCOM
    End Sub

    Public Sub SetCOMPort(ByVal nCOM As Integer, ByRef objPort As System.IO.Ports.SerialPort)
        ' Store the port number - we will open and close the port each time.
        mnCOMPort = nCOM
        mobjCOMPort = objPort
    End Sub

    Public Function GetCOMPort() As System.IO.Ports.SerialPort
        GetCOMPort = mobjCOMPort
    End Function

    Private Sub InitializeComms()
        ' Does nothing for wireless. Establishes items needed for comms on wired devices:
        Try
            ' A USB logger with no port object gets one opened here, and nothing more is done.
            If m_LoggerType = modMain.LoggerType.SPCMiniUSB And mobjCOMPort Is Nothing Then
                mobjCOMPort = My.Computer.Ports.OpenSerialPort("COM" & mnCOMPort.ToString, 57600, System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
                Return
            End If

            ' Open the specified COM port:
            If Not mobjCOMPort.IsOpen Then
                If m_LoggerType = modMain.LoggerType.SPCMiniUSB Then
                    mobjCOMPort = My.Computer.Ports.OpenSerialPort("COM" & mnCOMPort.ToString, 57600, System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
                Else
                    mobjCOMPort = My.Computer.Ports.OpenSerialPort("COM" & mnCOMPort.ToString, 115200, System.IO.Ports.Parity.None, 8, System.IO.Ports.StopBits.One)
                End If
            End If
        Catch objException As Exception
            ' Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' The port is closed after every command. SendCOMMessage and InitializeComms reopen it on
    ''' the next one.
    ''' </summary>
    Private Sub FinalizeComms()
        ' Close the port unless the user chooses to keep it open (using InitializeComms command)
        If Not (mobjCOMPort Is Nothing) Then
            If mobjCOMPort.IsOpen = True Then
                mobjCOMPort.Close()
            End If
        End If
    End Sub

End Class
