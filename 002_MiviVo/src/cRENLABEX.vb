' Talks to a data logger over a serial port, reading its status, collection schedule and
' internet/FTP settings and writing new ones back. Each public read or write opens the port with
' InitializeComms, sends one framed byte message through SendMessage, SendCOMMessage and
' ReadCOMMessage, parses the reply into the m_ fields, and closes the port with FinalizeComms.
' Read-only properties expose only what the last successful ReadStatus or ReadInternetSettings
' stored. SetCOMPortNumber must be called first, because a port number of zero or less never sends
' anything. KillComms sets a flag that the read loop and the retry loops poll, so a transfer can
' be cut short.
Imports System.IO.Ports

Public Class cRENLABEX
	Private m_SerialNumber As String
	Private m_Description As String

	Private m_LoggerType As Byte
	Private m_LogStatus As Byte
	Private m_ModemSignalStrength As Byte
	Private m_ModemStatusCode As Byte
	Private m_ConnectedLoggerType As Byte
	Private m_NextLoggingTime As Date
	Private m_NetworkAPN As String
	''' <summary>
	''' Held as Object although the property exposes it as String, so the get and set convert on
	''' each access.
	''' </summary>
	Private m_NetworkUserName As Object 'string
	Private m_NetworkPassword As Object 'string
	Private m_FTPServer As cFTPServer
	Private m_CollectionInterval As Integer
	Private m_StartMinute As Integer
	Private m_StartHour As Integer
	Private m_StartDayDate As Integer
	Private m_BatteryVoltage As Single
	Private m_Time As String
	Private m_Date As String
	Private m_LoggerDate As Date

	''' <summary>
	''' The port is opened per operation and closed again; m_COMPortNumber chooses the COM name, and
	''' m_KillComms is cleared by every InitializeComms call.
	''' </summary>
	Private m_COMPort As SerialPort
	Private m_COMPortNumber As Integer
	Private m_KillComms As Boolean

	Private m_appStrings As ApplicationStrings
	Private ReadOnly Property AppStrings As ApplicationStrings
		Get
			Return m_appStrings
		End Get
	End Property


	Public ReadOnly Property LoggerDate As Date
		Get
			Return m_LoggerDate
		End Get
	End Property

	Public ReadOnly Property TimeString As String
		Get
			Dim sTime As String = m_Time
			Return sTime
		End Get
	End Property

	Public ReadOnly Property DateString As String
		Get
			Dim sDate As String = m_Date
			Return sDate
		End Get
	End Property

	Public ReadOnly Property BatteryVoltage As Single
		Get
			Return m_BatteryVoltage
		End Get
	End Property

	Public ReadOnly Property LoggerType As Byte
		Get
			Return m_LoggerType
		End Get
	End Property

	Public ReadOnly Property LogStatus As Byte
		Get
			Return m_LogStatus
		End Get
	End Property

	Public ReadOnly Property ModemSignalStrength As Byte
		Get
			Return m_ModemSignalStrength
		End Get
	End Property

	Public ReadOnly Property ModemStatusCode As Byte
		Get
			Return m_ModemStatusCode
		End Get
	End Property

	''' <summary>
	''' Maps the modem status byte from the last ReadStatus to display text; codes 10 and 12 share
	''' one message, and any code not listed, including the initial 0, gives the no-status text.
	''' </summary>
	Public ReadOnly Property ModemStatusCodeText As String
		Get
			Select Case m_ModemStatusCode
				Case 10, 12
					Return AppStrings.RENLABEXCodeModem
				Case 21
					Return AppStrings.RENLABEXCodeNetworkAPN
				Case 22
					Return AppStrings.RENLABEXCodeNetworkUserName
				Case 23
					Return AppStrings.RENLABEXCodeNetworkPassword
				Case 31
					Return AppStrings.RENLABEXCodeFTPURL
				Case 42
					Return AppStrings.RENLABEXCodeFTPUserName
				Case 43
					Return AppStrings.RENLABEXCodeFTPPassword
				Case 44
					Return AppStrings.RENLABEXCodeFTPDirectory
				Case 50
					Return AppStrings.RENLABEXCodeFTPServerPort
				Case 60
					Return AppStrings.RENLABEXCodeDataFileTransfer
				Case 70
					Return AppStrings.RENLABEXCodeStatusFileTransfer
				Case 100
					Return AppStrings.RENLABEXCodeTransferComplete
				Case Else
					Return AppStrings.RENLABEXCodeNoStatus
			End Select
		End Get
	End Property

	Public ReadOnly Property ConnectedLoggerType As Byte
		Get
			Return m_ConnectedLoggerType
		End Get
	End Property

	Public ReadOnly Property NextLoggingTime As Date
		Get
			Return m_NextLoggingTime
		End Get
	End Property

	Public Property FTPServer As cFTPServer
		Get
			Return m_FTPServer
		End Get
		Set(value As cFTPServer)
			m_FTPServer = value
		End Set
	End Property

	Public Property SerialNumber As String
		Get
			Return m_SerialNumber
		End Get
		Set(value As String)
			m_SerialNumber = value
		End Set
	End Property

	Public Property Description As String
		Get
			Return m_Description
		End Get
		Set(value As String)
			m_Description = value
		End Set
	End Property

	''' <summary>
	''' Built from the stored serial number, so before a successful ReadStatus it is the bare prefix
	''' unless SerialNumber was set.
	''' </summary>
	Public ReadOnly Property LoggerName As String
		Get
			Return "RENLABEX-" & m_SerialNumber
		End Get
	End Property

	Public Property NetworkAPN As String
		Get
			Return m_NetworkAPN
		End Get
		Set(value As String)
			m_NetworkAPN = value
		End Set
	End Property

	Public Property NetworkUsername As String
		Get
			Return m_NetworkUserName
		End Get
		Set(value As String)
			m_NetworkUserName = value
		End Set
	End Property

	Public Property NetworkPassword As String
		Get
			Return m_NetworkPassword
		End Get
		Set(value As String)
			m_NetworkPassword = value
		End Set
	End Property

	Public ReadOnly Property CollectionInterval As Integer
		Get
			Return m_CollectionInterval
		End Get
	End Property

	Public ReadOnly Property CollectionStartMinute As Integer
		Get
			Return m_StartMinute
		End Get
	End Property

	Public ReadOnly Property CollectionStartHour As Integer
		Get
			Return m_StartHour
		End Get
	End Property

	Public ReadOnly Property CollectionStartDayDate As Integer
		Get
			Return m_StartDayDate
		End Get
	End Property

	Public Sub New()
		Call PopulateString()
		' &H81 is 129, a value ReadStatus never produces from a BCD byte, so these fields keep it
		' until a status read succeeds.
		m_StartMinute = &H81				'initialize this to suppress it in dialog prompt
		m_StartHour = &H81				'initialize this to suppress it in dialog prompt
		m_StartDayDate = &H81			'initialize this to suppress it in dialog prompt
		m_FTPServer = New cFTPServer(AppStrings.RENLABEXUnknownServerName)
	End Sub

	Private Sub PopulateString()
		m_appStrings = CType(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)
	End Sub

	''' <summary>
	''' Clears the kill flag before opening, so a KillComms call only takes effect during an attempt
	''' that is already running. Open failures are swallowed and leave m_COMPort as it was, possibly
	''' Nothing.
	''' </summary>
	Private Sub InitializeComms()
		m_KillComms = False
		Try
			m_COMPort = My.Computer.Ports.OpenSerialPort("COM" & m_COMPortNumber.ToString, 115200, Parity.None, 8, StopBits.One)
			m_COMPort.Handshake = Handshake.None
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Safe to call repeatedly: it closes only when a port exists and is open, and the read loops
	''' call it after a failed attempt and again on exit.
	''' </summary>
	Private Sub FinalizeComms()
		If m_COMPort IsNot Nothing Then
			If m_COMPort.IsOpen = True Then
				m_COMPort.Close()
			End If
		End If
	End Sub

	''' <summary>
	''' Sums every byte except the last and keeps the low 8 bits, because callers reserve the final
	''' slot for the checksum itself; for {1, 2, 250, 0} the sum is 253.
	''' </summary>
	Private Function CheckSum(ByRef arrByte() As Byte) As Byte
		Dim lSum As Long = 0
		Dim n As Integer
		For n = 0 To arrByte.Length - 2
			lSum = lSum + arrByte(n)
		Next n
		CheckSum = lSum Mod 256
	End Function

	''' <summary>
	''' Decodes one packed BCD byte: &amp;H59 gives 5 * 10 + 9 = 59. Nibbles above 9 are not
	''' rejected, so &amp;H1F gives 25.
	''' </summary>
	Private Function BCDFromByte(ByVal B As Byte) As Integer
		Dim n1 As Integer = B \ 16
		Dim n2 As Integer = B Mod 16
		Return (n1 * 10 + n2)
	End Function

	''' <summary>
	''' Only a positive port number sends. Zero or negative returns the one-byte default array,
	''' which every caller treats as no reply because they test for a length above 1 or exactly 43.
	''' </summary>
	Private Function SendMessage(ByRef arrMsg As Byte(), ByVal nReplyChar As Integer, ByVal nTimeOutSecs As Integer) As Byte()
		Dim arrReply(0) As Byte
		If m_COMPortNumber > 0 Then
			arrReply = SendCOMMessage(m_COMPort, arrMsg, nReplyChar, nTimeOutSecs)          'comm port supplied; send through COM
			Return arrReply
		ElseIf m_COMPortNumber < 0 Then
			Return arrReply
		Else
			Return arrReply
		End If
	End Function

	''' <summary>
	''' If InitializeComms failed, objPort is Nothing, the IsOpen access throws, and the catch
	''' returns the one-byte default, so a failed open reads as no reply.
	''' </summary>
	Private Function SendCOMMessage(ByRef objPort As SerialPort, ByRef arrMsg As Byte(), ByVal nReplyChar As Integer, ByVal nTimeOutSecs As Integer) As Byte()
		Dim arrReply(0) As Byte
		Try
			If objPort.IsOpen = False Then
				objPort = My.Computer.Ports.OpenSerialPort(objPort.PortName, 115200, Parity.None, 8, StopBits.One)
			End If
			If objPort.IsOpen = True Then
				objPort.DtrEnable = True
				' Both buffers are cleared so leftover bytes from an earlier exchange are not read
				' as this reply; WriteTimeout is in milliseconds.
				objPort.DiscardOutBuffer()
				objPort.DiscardInBuffer()
				objPort.WriteTimeout = 100
				objPort.Write(arrMsg, 0, arrMsg.Length)
				' Waits before polling, so a reply takes this pause plus up to nTimeOutSecs to
				' arrive.
				Sleep(1500)
				arrReply = ReadCOMMessage(objPort, nReplyChar, nTimeOutSecs)
			End If
		Catch ex As Exception
		End Try
		Return arrReply
	End Function

	''' <summary>
	''' Polls byte by byte until nReplyChar bytes arrive, the TickCount deadline passes, or
	''' KillComms is set. With nReplyChar 0 it always reads until the deadline. The result starts as
	''' one zero byte, so an empty read and a one-byte reply both come back with length 1.
	''' </summary>
	Private Function ReadCOMMessage(ByRef objPort As SerialPort, ByVal nReplyChar As Integer, ByVal nTimeOutSecs As Integer) As Byte()
		Dim arrReply(0) As Byte
		Dim nRecCharCount As Integer = 0
		Dim lTimeOutTime As Long
		Dim lStartTime As Long
		Dim nRec As Integer
		lStartTime = My.Computer.Clock.TickCount
		lTimeOutTime = lStartTime + 1000 * nTimeOutSecs
		Try
			Do
				If objPort.BytesToRead > 0 Then
					nRec = objPort.ReadByte             'read the data, single byte at a time
					nRecCharCount += 1                  'record in arr(), assume only single byte received (no translations from output character)
					ReDim Preserve arrReply(nRecCharCount - 1)
					arrReply(nRecCharCount - 1) = CByte(nRec)
					If nRecCharCount = nReplyChar And nReplyChar > 0 Then        'buffer completed
						Exit Do
					End If
				Else
					' Pumps the UI message queue while idle, which is also what lets a KillComms
					' call from the UI set the flag this loop checks.
					System.Windows.Forms.Application.DoEvents()
				End If
				If m_KillComms = True Then
					Exit Do
				End If
			Loop While My.Computer.Clock.TickCount <= lTimeOutTime      '  loop until end char or timeout encountered 
		Catch ex As Exception
			If gbShowErrorMessages = True Then System.Windows.Forms.MessageBox.Show(ex.Message)
		End Try
		Return arrReply
	End Function

	Public Sub SetCOMPortNumber(nCOM As Integer)
		m_COMPortNumber = nCOM
	End Sub

	Public Sub KillComms()
		m_KillComms = True
	End Sub

	''' <summary>
	''' Sends the two-byte request {2, 2} and retries up to nAttempts times until a reply of exactly
	''' 43 bytes (&amp;H2B) arrives; any other length closes the port and retries unless the kill
	''' flag is set.
	''' </summary>
	Public Function ReadStatus(ByVal nAttempts As Integer) As Boolean
		gobjCommsLog.Entry("cRENLABEX_ReadStatus entry")
		Dim arrReply() As Byte
		Dim j As Integer
		Dim bConnected As Boolean = False
		Dim arrOutput(1) As Byte
		arrOutput(0) = 2
		arrOutput(1) = 2
		For j = 1 To nAttempts
			Call InitializeComms()
			System.Windows.Forms.Application.DoEvents()
			arrReply = SendMessage(arrOutput, &H2B, 1)              'wait 1 sec for detecting LOUT response
			' Reply layout used here: byte 2 logger type, 3 log status, 4-9 ASCII serial number,
			' 10 signal, 11 modem code, 12 connected logger type, 13-15 BCD start minute, hour and
			' day, 16 interval, 17-18 battery, 19-21 BCD time, 23-25 BCD day, month and two-digit
			' year. Byte 22 is not read.
			If arrReply.Length = 43 Then
				m_LoggerType = arrReply(2)
				m_LogStatus = arrReply(3)
				m_SerialNumber = System.Text.Encoding.ASCII.GetString(arrReply, 4, 6)

				m_ModemSignalStrength = arrReply(10)
				m_ModemStatusCode = arrReply(11)
				m_ConnectedLoggerType = arrReply(12)
				m_StartMinute = BCDFromByte(arrReply(13))
				m_StartHour = BCDFromByte(arrReply(14))
				m_StartDayDate = BCDFromByte(arrReply(15))
				' Next logging time is today's date plus the start hour and minute, whether or not
				' that moment has already passed; the start day value is not applied.
				Dim dtNext As Date = Now.Date
				dtNext = DateAdd(Microsoft.VisualBasic.DateInterval.Hour, m_StartHour, dtNext)
				dtNext = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, m_StartMinute, dtNext)
				m_NextLoggingTime = dtNext
				m_CollectionInterval = arrReply(16)
				' Battery is a 16-bit big-endian count scaled by 3.7 / 12040; for bytes &H2F and
				' &H08, (47 * 256 + 8) = 12040, giving 3.7 V.
				m_BatteryVoltage = CSng(3.7 * (arrReply(17) * 256 + arrReply(18)) / 12040)
				Dim byteSecs As Integer = BCDFromByte(arrReply(19))
				Dim byteMins As Integer = BCDFromByte(arrReply(20))
				Dim byteHours As Integer = BCDFromByte(arrReply(21))
				m_Time = Format(byteHours, "00") & ":" & Format(byteMins, "00") & ":" & Format(byteSecs, "00")
				Dim byteDay As Integer = BCDFromByte(arrReply(23))
				Dim byteMonth As Integer = BCDFromByte(arrReply(24))
				' The logger sends a two-digit year, taken as 20xx: BCD &H24 becomes 2024.
				Dim byteYear As Integer = 2000 + BCDFromByte(arrReply(25))
				Dim dtDate As Date = DateSerial(byteYear, byteMonth, byteDay)
				m_Date = Format(dtDate, "ddddd " & AppStrings.StrDateFormat)
				m_LoggerDate = dtDate
				m_LoggerDate = DateAdd(Microsoft.VisualBasic.DateInterval.Hour, byteHours, m_LoggerDate)
				m_LoggerDate = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, byteMins, m_LoggerDate)
				m_LoggerDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, byteSecs, m_LoggerDate)

				gobjCommsLog.Entry("Valid reply length (" & arrReply.Length & ") : " & gobjCommsLog.FormatByteArray(arrReply))
				bConnected = True
				Exit For
			Else
				gobjCommsLog.Entry("Invalid reply length (" & arrReply.Length & ") : " & gobjCommsLog.FormatByteArray(arrReply))
				Call FinalizeComms()
				If m_KillComms = True Then
					Exit For
				End If
			End If
		Next j
		gobjCommsLog.Entry("cRENLABEX_ReadStatus exit - return " & bConnected.ToString)
		Call FinalizeComms()
		Return bConnected
	End Function

	''' <summary>
	''' Sends {4, 4} and, with a reply count of 0, reads for the whole timeout; any reply longer
	''' than one byte is accepted and split on &amp;HFF separators into up to eight fields, in the
	''' order this Select Case assigns them.
	''' </summary>
	Public Function ReadInternetSettings(ByVal nAttempts As Integer) As Boolean
		gobjCommsLog.Entry("cRENLABEX_ReadInternetSettings entry")
		Dim arrReply() As Byte
		Dim j As Integer
		Dim bConnected As Boolean = False
		Dim arrOutput(1) As Byte
		arrOutput(0) = 4	' &H4
		arrOutput(1) = 4	' &H4
		For j = 1 To nAttempts
			Call InitializeComms()
			System.Windows.Forms.Application.DoEvents()
			' Settings fields are laid out as tag byte, ASCII text, &HFF, matching what
			' WriteInternetSettings builds.
			arrReply = SendMessage(arrOutput, 0, 1)              'wait 1 sec for detecting LDLT response
			If arrReply.Length > 1 Then
				Dim byteSeparator As Byte = &HFF
				Dim nIndex As Integer = Array.IndexOf(arrReply, byteSeparator)
				' nLastIndex points at each field's tag byte, so text starts one byte later. For
				' {4, n, 192, 'a', 'b', &HFF, ...}, nIndex is 5 and the text is 2 bytes from index
				' 3, giving "ab"; the next search starts at the following tag.
				Dim nLastIndex As Integer = 2
				Dim nCount As Integer = 0
				' IndexOf returns -1 once no separator remains, which ends the loop; fields past
				' the eighth are skipped by the Select Case.
				Do While nIndex > 0
					nCount = nCount + 1
					Select Case nCount
						Case 1
							Try
								' A bad offset or length makes GetString throw, and each field
								' then falls back to an empty string instead of failing the whole
								' read.
								m_NetworkAPN = System.Text.Encoding.ASCII.GetString(arrReply, nLastIndex + 1, nIndex - 1 - nLastIndex)
							Catch ex As Exception
								m_NetworkAPN = String.Empty
							End Try
						Case 2
							Try
								m_NetworkUserName = System.Text.Encoding.ASCII.GetString(arrReply, nLastIndex + 1, nIndex - 1 - nLastIndex)
							Catch ex As Exception
								m_NetworkUserName = String.Empty
							End Try
						Case 3
							Try
								m_NetworkPassword = System.Text.Encoding.ASCII.GetString(arrReply, nLastIndex + 1, nIndex - 1 - nLastIndex)
							Catch ex As Exception
								m_NetworkPassword = String.Empty
							End Try
						Case 4
							Try
								m_FTPServer.URL = System.Text.Encoding.ASCII.GetString(arrReply, nLastIndex + 1, nIndex - 1 - nLastIndex)
							Catch ex As Exception
								m_FTPServer.URL = String.Empty
							End Try
						Case 5
							Try
								m_FTPServer.Directory = System.Text.Encoding.ASCII.GetString(arrReply, nLastIndex + 1, nIndex - 1 - nLastIndex)
							Catch ex As Exception
								m_FTPServer.Directory = String.Empty
							End Try
						Case 6
							Try
								m_FTPServer.UserName = System.Text.Encoding.ASCII.GetString(arrReply, nLastIndex + 1, nIndex - 1 - nLastIndex)
							Catch ex As Exception
								m_FTPServer.UserName = String.Empty
							End Try
							' The server name is looked up only here, after both the URL (field 4)
							' and the user name (field 6) have been parsed.
							Dim sManager As cFTPServerManager = New cFTPServerManager
							m_FTPServer.ServerName = sManager.GetNameFromLogon(m_FTPServer.URL, m_FTPServer.UserName)
						Case 7
							Try
								m_FTPServer.Password = System.Text.Encoding.ASCII.GetString(arrReply, nLastIndex + 1, nIndex - 1 - nLastIndex)
							Catch ex As Exception
								m_FTPServer.Password = String.Empty
							End Try
						Case 8
							Try
								m_FTPServer.Location = System.Text.Encoding.ASCII.GetString(arrReply, nLastIndex + 1, nIndex - 1 - nLastIndex)
							Catch ex As Exception
								m_FTPServer.Location = String.Empty
							End Try
					End Select
					If arrReply.Length > nIndex Then
						nLastIndex = nIndex + 1
						nIndex = Array.IndexOf(arrReply, byteSeparator, nLastIndex)
					Else
						nIndex = 0
					End If
				Loop
				gobjCommsLog.Entry("Valid reply length (" & arrReply.Length & ")")
				bConnected = True
				Exit For
			Else
				gobjCommsLog.Entry("Invalid reply length (" & arrReply.Length & ") : " & gobjCommsLog.FormatByteArray(arrReply))
				Call FinalizeComms()
				If m_KillComms = True Then
					Exit For
				End If
			End If
		Next j
		gobjCommsLog.Entry("cRENLABEX_ReadInternetSettings exit - return " & bConnected.ToString)
		Call FinalizeComms()
		Return bConnected
	End Function

	''' <summary>
	''' A zero argument falls back to the stored value, which is still 129 (or 0 for the interval)
	''' if ReadStatus has not succeeded yet.
	''' </summary>
	Public Function WriteDataCollectionSettings(ByVal nCollectionTimeMins As Integer, ByVal nCollectionTimeHours As Integer, ByVal nCollectionTimeDayDate As Integer, ByVal nCollectionInterval As Integer) As Boolean
		If nCollectionTimeMins = 0 Then nCollectionTimeMins = m_StartMinute
		If nCollectionTimeHours = 0 Then nCollectionTimeHours = m_StartHour
		If nCollectionTimeDayDate = 0 Then nCollectionTimeDayDate = m_StartDayDate
		If nCollectionInterval = 0 Then nCollectionInterval = m_CollectionInterval
		gobjCommsLog.Entry("cRENLABEX_WriteDataCollectionSettings entry")
		Dim arrReply() As Byte
		Dim bWritten As Boolean = False
		Const NUMREGISTERS As Integer = 13
		Dim byteGrp() As Byte = New Byte(NUMREGISTERS - 1) {}
		Dim byteChkSum As Byte
		' Frame of 13 bytes: command 1, BCD clock (seconds, minutes, hours, weekday, day, month,
		' year minus 2000), BCD trigger minute, hour and day, raw interval, then checksum.
		byteGrp(0) = 1
		Dim nSecs As Integer = Second(Now)			'set trigger settings date and time
		' BCD packing is the inverse of BCDFromByte: 45 gives (4 * 16) + 5 = &H45. Values above 99
		' overflow CByte and throw.
		byteGrp(0 + 1) = CByte((nSecs \ 10) * 16 + (nSecs Mod 10))
		Dim nMins As Integer = Minute(Now)
		byteGrp(1 + 1) = CByte((nMins \ 10) * 16 + (nMins Mod 10))
		Dim nHours As Integer = Hour(Now)
		byteGrp(2 + 1) = CByte((nHours \ 10) * 16 + (nHours Mod 10))
		' Weekday counts from Sunday as 1, so Saturday is sent as 7.
		Dim nDay As Integer = Weekday(Now, FirstDayOfWeek.Sunday)
		byteGrp(3 + 1) = CByte((nDay \ 10) * 16 + (nDay Mod 10))
		Dim nDate As Integer = DatePart(Microsoft.VisualBasic.DateInterval.Day, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
		byteGrp(4 + 1) = CByte((nDate \ 10) * 16 + (nDate Mod 10))
		Dim nMonth As Integer = DatePart(Microsoft.VisualBasic.DateInterval.Month, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
		byteGrp(5 + 1) = CByte((nMonth \ 10) * 16 + (nMonth Mod 10))
		Dim nYear As Integer = DatePart(Microsoft.VisualBasic.DateInterval.Year, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) - 2000
		byteGrp(6 + 1) = CByte((nYear \ 10) * 16 + (nYear Mod 10))
		byteGrp(7 + 1) = CByte((nCollectionTimeMins \ 10) * 16 + (nCollectionTimeMins Mod 10)) 'trigger minute
		byteGrp(8 + 1) = CByte((nCollectionTimeHours \ 10) * 16 + (nCollectionTimeHours Mod 10))  'trigger hour
		byteGrp(9 + 1) = CByte((nCollectionTimeDayDate \ 10) * 16 + (nCollectionTimeDayDate Mod 10))	'trigger daily
		' The interval is sent as a raw byte, not BCD, so it must fit 0-255.
		byteGrp(10 + 1) = CByte(nCollectionInterval)  'data recording interval

		' CheckSum skips the last slot, which is still 0, so it covers bytes 0-11 only.
		byteChkSum = CheckSum(byteGrp)
		byteGrp(11 + 1) = CByte(byteChkSum)
		gobjCommsLog.Entry("Message to send: " & gobjCommsLog.FormatByteArray(byteGrp))

		Call InitializeComms()
		' A reply of at least two bytes counts as success; its content is only logged.
		arrReply = SendMessage(byteGrp, 2, 1)              'wait 1 sec for detecting LOUT response
		If arrReply.Length > 1 Then
			bWritten = True
			gobjCommsLog.Entry("Valid reply length (" & arrReply.Length & ") : " & gobjCommsLog.FormatByteArray(arrReply))
		Else
			bWritten = False
			gobjCommsLog.Entry("Invalid reply length (" & arrReply.Length & ") : " & gobjCommsLog.FormatByteArray(arrReply))
		End If
		gobjCommsLog.Entry("cRENLABEX_WriteDataCollectionSettings exit - return ")
		Call FinalizeComms()
		Return bWritten
	End Function

	''' <summary>
	''' APN, FTP URL, FTP user name and FTP password fall back to the stored values when empty.
	''' Network user name, network password and FTP directory are sent exactly as given, empty
	''' included.
	''' </summary>
	Public Function WriteInternetSettings(ByVal sNetworkAPN As String, ByVal sNetworkUserName As String, ByVal sNetworkPassword As String, ByVal sFTPURL As String, ByVal sFTPDirectory As String, ByVal sFTPUserName As String, ByVal sFTPPassword As String) As Boolean
		gobjCommsLog.Entry("cRENLABEX_WriteInternetSettings entry")

		If sNetworkAPN = String.Empty Then sNetworkAPN = m_NetworkAPN
		If sFTPURL = String.Empty Then sFTPURL = m_FTPServer.URL
		If sFTPUserName = String.Empty Then sFTPUserName = m_FTPServer.UserName
		If sFTPPassword = String.Empty Then sFTPPassword = m_FTPServer.Password

		' Header is command 3 plus a length byte filled in once all fields are appended.
		Dim arrOutput1() As Byte = {3, 0}
		Dim arrReply() As Byte
		Dim bWritten As Boolean = False

		AppendByteArray(arrOutput1, 192, sNetworkAPN)
		AppendByteArray(arrOutput1, 193, sNetworkUserName)
		AppendByteArray(arrOutput1, 194, sNetworkPassword)
		AppendByteArray(arrOutput1, 195, sFTPURL)
		AppendByteArray(arrOutput1, 196, sFTPDirectory)
		AppendByteArray(arrOutput1, 197, sFTPUserName)
		AppendByteArray(arrOutput1, 198, sFTPPassword)
		' The eighth field always carries this fixed text under tag 199.
		AppendByteArray(arrOutput1, 199, "Unspecified")
		Dim nNewIndex As Integer = UBound(arrOutput1) + 1
		ReDim Preserve arrOutput1(nNewIndex)
		arrOutput1(nNewIndex) = &HFF
		nNewIndex = UBound(arrOutput1) + 1
		' Set before the checksum slot is added: the length minus 3 counts every byte after the
		' header except the final &HFF. For a 40-byte frame with its terminator it is 37.
		arrOutput1(1) = CByte(arrOutput1.Length - 3)
		ReDim Preserve arrOutput1(nNewIndex)
		' The new slot is 0 when CheckSum runs, and CheckSum skips the last byte anyway, so the
		' checksum covers everything before it.
		arrOutput1(nNewIndex) = CheckSum(arrOutput1)
		gobjCommsLog.Entry("Message to send: " & arrOutput1.Length & " bytes")
		Call InitializeComms()
		' Accepts up to 100 reply bytes, but any reply longer than one byte is treated as success.
		arrReply = SendMessage(arrOutput1, 100, 1)              'wait 1 sec for detecting LDLT response
		If arrReply.Length > 1 Then
			bWritten = True
			gobjCommsLog.Entry("Valid reply length (" & arrReply.Length & ") : " & gobjCommsLog.FormatByteArray(arrReply))
		Else
			bWritten = False
			gobjCommsLog.Entry("Invalid reply length (" & arrReply.Length & ") : " & gobjCommsLog.FormatByteArray(arrReply))
		End If
		gobjCommsLog.Entry("cRENLABEX_WriteInternetSettings exit - return ")
		Call FinalizeComms()
		Return bWritten
	End Function

	''' <summary>
	''' Appends tag, one byte per character, then &amp;HFF. For {3, 0}, tag 192 and "ab", nLen is 2
	''' and nFinal 5, giving {3, 0, 192, 97, 98, 255}. A character whose Asc value exceeds 255 makes
	''' CByte throw.
	''' </summary>
	Private Sub AppendByteArray(ByRef arr() As Byte, ByVal nTag As Integer, ByVal sString As String)
		Dim nLen As Integer = arr.Length
		Dim nIndex As Integer
		Dim nFinal As Integer = nLen + 1 + sString.Length
		ReDim Preserve arr(nFinal)
		nIndex = nLen
		arr(nIndex) = CByte(nTag)		' &HC0
		nIndex = nIndex + 1
		Dim sChr As Char
		Dim arrChrs() As Char = sString.ToCharArray
		Dim i As Integer
		For i = 0 To arrChrs.Length - 1
			sChr = CChar(arrChrs(i))
			arr(nIndex) = CByte(Asc(sChr))
			nIndex = nIndex + 1
		Next i
		arr(nFinal) = &HFF
	End Sub
End Class
