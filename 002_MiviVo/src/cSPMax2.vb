' Drives a three-channel voltage and current survey logger for the ILogger interface. It talks to
' the device through the FT_ calls and can also read status blocks and readings saved in files. A
' status read, either RefreshStatus from the device or RefreshStatusFromFile, parses a 512-byte
' status block into the private fields. Almost every property then derives its value from those
' fields, so a status read must come before anything else. Download and DownloadFromFile rely on
' the record count, start time and interval from that read. Each device command opens the device
' through PrepareDevice, writes a 12-byte frame whose last byte makes the frame sum to 0 modulo
' 256, reads the reply and closes the handle. The phase helpers combine the status angles with the
' connection info to choose a voltage phase and to check the phase rotation.
#Region "Imports"
Imports System.Math
Imports System.IO
Imports System.Text
#End Region

''' <summary>
''' Most fields below are overwritten by each status read, and the properties and download methods
''' read them back, so values are only as fresh as the last successful RefreshStatus or
''' RefreshStatusFromFile.
''' </summary>
Public Class cSPMax2
    Implements ILogger
    ''' <summary>
    ''' Currents below this many amps count as no load: Current returns 0 for them, and the matching
    ''' Angle, ShiftAngle and PowerFactor also return 0.
    ''' </summary>
    Private mCurrentThreshold As Single = 0.2
    ''' <summary>
    ''' One reading after scaling: the voltage and currents are raw/20 and the angles are raw/10.
    ''' RecordNumber counts from 1, and TimeStamp is only set for readings built by GetDataRecord.
    ''' </summary>
    Public Structure SPDataRecord
        Public RecordNumber As Integer
        Public Voltage As Single
        Public Current1 As Single
        Public Current2 As Single
        Public Current3 As Single
        Public Angle1 As Single
        Public Angle2 As Single
        Public Angle3 As Single
        Public TimeStamp As Date
    End Structure

    ''' <summary>
    ''' When this equals LoggerDownloadMode.FTPSite, Download reads readings from m_DownloadFile
    ''' instead of talking to the device.
    ''' </summary>
    Private m_DownloadMode As LoggerDownloadMode
    Private m_DownloadFile As String

    Private mobjConnectionInfo As cConnectionInfo

    ''' <summary>
    ''' Last reading taken from status bytes 67–84. Only Voltage, the currents and the angles are
    ''' filled here; RecordNumber and TimeStamp are left unset.
    ''' </summary>
    Private mDataRecord As SPDataRecord
    ''' <summary>
    ''' Raw 16-bit value from status bytes 75–76, stored unscaled, unlike the per-channel angles,
    ''' which are divided by 10.
    ''' </summary>
    Private mVoltageAngle As Single
    ''' <summary>
    ''' Computed as 1,000,000 divided by the raw 16-bit value at status bytes 83–84. For example,
    ''' raw 20000 gives 50.
    ''' </summary>
    Private mFrequency As Single

    Private mnSerialNumber As Integer
    Private mstrSerialID As String
    Private mstrDescription As String
    Private mstrName As String
    Private mstrFirmwareVersion As String
    Private msngFirmwareVersion As Single
    Private mdatFirmwareDate As Date
    Private mdatCalibrationDate As Date
    Private mdatRecordingStartDate As Date
    Private mdatCurrentDate As Date

    ''' <summary>
    ''' Storage interval code from status byte 51: codes 0–9 are the fixed intervals that
    ''' IntervalSecs maps, and code 10 means the seconds in mnVariableInterval.
    ''' </summary>
    Private mnStorageInterval As Integer
    ''' <summary>
    ''' Seconds read from status bytes 170–171 when the interval code is 10; it is set to 0 for any
    ''' other code.
    ''' </summary>
    Private mnVariableInterval As Integer
    ''' <summary>
    ''' Four-byte little-endian count from status bytes 40–43. It is both the number of readings
    ''' Download fetches and the test used by HasData.
    ''' </summary>
    Private mnLastRecordNumber As Long
    Private mbNoVoltageSurvey As Boolean
    Private mnVoltagePhase As Integer
    ''' <summary>
    ''' Hundredths of a volt; BatteryVoltage divides by 100.
    ''' </summary>
    Private mnBatteryVoltage As Integer
    ''' <summary>
    ''' Three-byte little-endian value from status bytes 172–174. RefreshStatus sets it but
    ''' ProcessStatusBytes does not, so after a file status read it keeps whatever it held before.
    ''' </summary>
    Private mMaxRecordsSet As Integer

    Private mbStorageWrap As Boolean
    Private mbLowBattery As Boolean
    Private mbIsLogging As Boolean
#Region "Private Methods"
    ''' <summary>
    ''' Reports a percentage from 0 to 100. Both download methods raise it with 0 at the start and
    ''' 100 at the end, even when they return False.
    ''' </summary>
    Public Event DownloadProgress(ByVal nPercent As Integer)
    ''' <summary>
    ''' SerialID is the key PrepareDevice uses to open the device. The serial number proper stays 0
    ''' until a status read.
    ''' </summary>
    Public Sub New(ByVal SerialID As String, ByVal Description As String)
        mstrSerialID = SerialID
        mstrDescription = Description
        mobjConnectionInfo = New cConnectionInfo
    End Sub
    ''' <summary>
    ''' Goes through LoggerName, so an unnamed logger shows its default name built from the serial
    ''' number.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return LoggerName
    End Function
    Public ReadOnly Property LoggerType() As Integer Implements ILogger.LoggerType
        Get
            Return modMain.LoggerTypes.SPMax2
        End Get
    End Property
    Public ReadOnly Property MaxRecords() As Integer
        Get
            Return mMaxRecordsSet
        End Get
    End Property

    Public ReadOnly Property ConnectionInfo() As cConnectionInfo
        Get
            Return mobjConnectionInfo
        End Get
    End Property
    Public ReadOnly Property SerialID() As String
        Get
            Return mstrSerialID
        End Get
    End Property
    ''' <summary>
    ''' Integer to string conversion, so this gives "0" before the first status read; IsMark2
    ''' converts it back to a number.
    ''' </summary>
    Public ReadOnly Property SerialNumber() As String Implements ILogger.SerialNumber
        Get
            Dim s As String
            s = mnSerialNumber
            Return s
        End Get
    End Property
    Public ReadOnly Property CanWrap() As Boolean Implements ILogger.CanWrap
        Get
            Return (True)
        End Get
    End Property
    Public ReadOnly Property WrapOn() As Boolean Implements ILogger.WrapOn
        Get
            Return (mbStorageWrap)
        End Get
    End Property
    Public ReadOnly Property CanSetTime() As Boolean Implements ILogger.CanSetTime
        Get
            Return True
        End Get
    End Property
    Public ReadOnly Property Voltage() As Single
        Get
            Return mDataRecord.Voltage
        End Get
    End Property
    Public ReadOnly Property VoltageAngle() As Single
        Get
            Return (mVoltageAngle)
        End Get
    End Property
    Public ReadOnly Property NoVoltageSurvey() As Boolean
        Get
            Return (mbNoVoltageSurvey)
        End Get
    End Property
    ''' <summary>
    ''' Serial numbers of 2000 and above take the Mark 2 paths in GetSurveyLength,
    ''' GetLoggingInterval and SetConfiguration, which use MaxRecords instead of 65535 records.
    ''' </summary>
    Public ReadOnly Property IsMark2() As Boolean
        Get
            Return (CType(SerialNumber, Double) >= 2000)
        End Get
    End Property
    Public Function SetName(ByVal sName As String) As Boolean Implements ILogger.SetName
        'Not yet implemented for Mark II.
        Return False
    End Function
    ''' <summary>
    ''' Each QnDegrees is a sum of angles that fall in quadrant n, and QnCount is how many there
    ''' are. Averages that straddle 0°/360° are corrected by moving one side by 360° per sample
    ''' before dividing.
    ''' </summary>
    Private Function GetAngle(ByVal Q1Degrees As Double, ByVal Q1Count As Integer, _
                            ByVal Q2Degrees As Double, ByVal Q2Count As Integer, _
                            ByVal Q3Degrees As Double, ByVal Q3Count As Integer, _
                            ByVal Q4Degrees As Double, ByVal Q4Count As Integer) As Double
        Dim AveAngle As Double

        ' Plain average, kept when no branch below corrects it. If every count is 0, the Double
        ' division gives NaN, and Mod passes NaN through.
        AveAngle = (Q1Degrees + Q2Degrees + Q3Degrees + Q4Degrees) / (Q1Count + Q2Count + Q3Count + Q4Count)

        ' Branch order matters: this first test catches Q2, Q3 and Q4 all present. The Q1-and-Q4
        ' branches further down can therefore assume Q2 is absent where they leave it out of the
        ' sum.
        If Q2Count > 0 And Q3Count > 0 And Q4Count > 0 Then
            'Could be any quadrant on either side of 180
            'couldn't do angle compensation with only 4,2,3 data

        ElseIf Q3Count > 0 And Q4Count > 0 And Q1Count > 0 Then
            'all Q4Degrees must be in negative Q4.
            Q1Degrees = Q1Degrees + 360 * Q1Count
            ' Reached with Q3, Q4 and Q1 present and Q2 empty. Adding 360 to every Q1 sample lets
            ' them sit next to Q4. For example, Q3=200, Q4=350 and Q1=10 average to
            ' (200+350+370)/3 ≈ 306.7 instead of 186.7.
            AveAngle = (Q1Degrees + Q3Degrees + Q4Degrees) / (Q1Count + Q3Count + Q4Count)

        ElseIf Q1Count > 0 And Q2Count > 0 And Q4Count > 0 Then
            'all Q4Degrees must be in positive Q4.
            Q4Degrees = Q4Degrees - 360 * Q4Count
            ' Reached with Q1, Q2 and Q4 present and Q3 empty. Here Q4 samples are taken as
            ' negative angles instead. For example, 30, 100 and 350 become 30, 100 and −10, which
            ' average to 40 rather than 160.
            AveAngle = (Q1Degrees + Q2Degrees + Q4Degrees) / (Q1Count + Q2Count + Q4Count)

        ElseIf Q1Count > 0 And Q2Count > 0 And Q3Count > 0 Then
            'all Q1Degrees must be in positve Q1.
            'couldn't do angle conversion with only 1,2,3 data
        ElseIf Q3Count > 0 And Q4Count > 0 Then
            'couldn't do angle conversion with only 3,4 data, either way.
        ElseIf Q2Count > 0 And Q4Count > 0 Then
            'couldn't do angle conversion with only 2,4 data, either way.
        ElseIf Q2Count > 0 And Q3Count > 0 Then
            'couldn't do angle conversion with only 2,3 data, either way.
        ElseIf Q1Count > 0 And Q2Count > 0 Then
            'couldn't do angle conversion with only 1,2 data, either way.
        ElseIf Q1Count > 0 And Q4Count > 0 Then
            ' Only Q1 and Q4 present. For example, 10° and 350° give (370+350)/2 = 360, which the
            ' Mod below turns into 0, where a plain average would give 180.
            Q1Degrees = Q1Degrees + 360 * Q1Count
            AveAngle = (Q1Degrees + Q4Degrees) / (Q1Count + Q4Count)
        Else
            'no compensation could be done.
        End If

        ' VB Mod keeps the sign of the dividend, so a negative average stays negative here.
        AveAngle = AveAngle Mod 360

        Return AveAngle
    End Function
    ''' <summary>
    ''' Seconds of recording before memory fills: MaxRecords readings for Mark 2, otherwise 65535.
    ''' For example, a 60 s interval on an older unit gives 3,932,100 s.
    ''' </summary>
    Public Function GetSurveyLength(ByVal IntervalSecs As Integer) As Long Implements ILogger.GetSurveyLength
        If IsMark2 Then
            Return (MaxRecords * IntervalSecs)
        Else
            Return (65535 * IntervalSecs)
        End If
    End Function
    Private Function GetQuadrant(ByVal degrees As Double) As Integer
        ' Mod keeps the sign, so negative angles such as −10 or −100 match no range and fall
        ' through to quadrant 4; exactly 360 becomes 0 and lands in quadrant 1.
        degrees = degrees Mod 360
        If degrees >= 0 And degrees < 90 Then
            Return (1)
        ElseIf degrees >= 90 And degrees < 180 Then
            Return (2)
        ElseIf degrees >= 180 And degrees < 270 Then
            Return (3)
        Else    'if degrees >=270 And degrees <360 then 
            Return (4)
        End If
    End Function
    Public ReadOnly Property SupportsVariableInterval() As Boolean
        Get
            Dim bCanDo As Boolean = False
            ' Serial numbers from 1000 upward take a free interval in seconds, except 65535, which
            ' is treated as not supporting it.
            If mnSerialNumber >= 1000 And mnSerialNumber <> 65535 Then
                bCanDo = True
            End If
            Return (bCanDo)
        End Get
    End Property

    ''' <summary>
    ''' Returns the minimum interval needed to log for the survey length.
    ''' </summary>
    Public Function GetLoggingInterval(ByVal SurveyLengthSecs As Long) As Long Implements ILogger.GetLoggingInterval

        ' Devices with a free interval get the smallest whole number of seconds that spreads the
        ' survey over the record capacity, rounded up. Other devices get the first fixed interval
        ' from the table below that covers the survey.
        If SupportsVariableInterval Then
            Dim lngInterval As Long = 1
            If SurveyLengthSecs > 0 Then
                If IsMark2 Then
                    ' Ceiling division. For example, 1,000,000 s on a non-Mark 2 device gives
                    ' 1,000,000 \ 65535 = 15 with remainder 16,975, so the interval becomes 16. A
                    ' survey length of zero or less keeps the default of 1.
                    lngInterval = SurveyLengthSecs \ MaxRecords
                    If SurveyLengthSecs Mod MaxRecords <> 0 Then
                        lngInterval = lngInterval + 1
                    End If
                Else
                    lngInterval = SurveyLengthSecs \ 65535
                    If SurveyLengthSecs Mod 65535 <> 0 Then
                        lngInterval = lngInterval + 1
                    End If
                End If
            End If
            Return (lngInterval)
        Else

            ' Each threshold is 65535 readings times one of the fixed intervals: 65535×5 =
            ' 327,675, ×10 = 655,350, and so on up to ×1800. The comparisons are strict, so
            ' exactly 65,535 s already needs the 5 s interval.
            If 65535 > SurveyLengthSecs Then
                Return (1)
            End If
            If 327675 > SurveyLengthSecs Then
                Return (5)
            End If
            If 655350 > SurveyLengthSecs Then
                Return (10)
            End If
            If 983025 > SurveyLengthSecs Then
                Return (15)
            End If
            If 1966050 > SurveyLengthSecs Then
                Return (30)
            End If
            If 3932100 > SurveyLengthSecs Then
                Return (60)
            End If
            If 19660500 > SurveyLengthSecs Then
                Return (300)
            End If
            If 39321000 > SurveyLengthSecs Then
                Return (600)
            End If
            If 58981500 > SurveyLengthSecs Then
                Return (900)
            End If
            If 117963000 > SurveyLengthSecs Then
                Return (1800)
            End If

            ' Survey too long even at 1800 s: 0 is returned as the no-interval result.
            Return (0)
        End If
    End Function
    Public Function RefreshStatus(ByVal nAttempts As Integer) As Boolean Implements ILogger.RefreshStatus
        Dim cnt As Integer
        ' Retries the device status read up to nAttempts times with a one-second pause after each
        ' failure. If no attempt succeeds, or nAttempts is 0 or less, the function falls through
        ' and returns the default False.
        For cnt = 1 To nAttempts
            If RefreshStatus() Then
                Return (True)
            End If
            System.Threading.Thread.Sleep(1000)
        Next

    End Function
    Public Function Reset() As Boolean Implements ILogger.Reset


    End Function
    Public Function SetUp(ByVal nSecs As Byte, _
                        ByVal nMins As Byte, _
                        ByVal nHours As Byte, _
                        ByVal nDayOfWeek As Byte, _
                        ByVal nDayOfMonth As Byte, _
                        ByVal nMonth As Byte, _
                        ByVal nYear As Byte, _
                        ByVal nLogSecs As Byte, _
                        ByVal nLogMins As Byte) As Boolean Implements ILogger.Setup

    End Function
    Public ReadOnly Property IsOn() As Boolean Implements ILogger.IsOn
        Get

        End Get
    End Property
    Public ReadOnly Property MemoryUsed() As Long Implements ILogger.MemoryUsed
        Get

        End Get
    End Property
    Public ReadOnly Property PoweringDown() As Boolean Implements ILogger.PoweringDown
        Get

        End Get
    End Property
    Public ReadOnly Property TimeString() As String Implements ILogger.TimeString
        Get
            Dim s As String
            ' Taken from the logger clock captured at the last status read, not the PC clock.
            s = Format(mdatCurrentDate, "HH:mm:ss")
            Return (s)
        End Get
    End Property
    Public ReadOnly Property DateString() As String Implements ILogger.DateString
        Get
            Dim s As String
            ' The day name from "ddd" follows the current culture.
            s = Format(mdatCurrentDate, "ddd dd/MM/yyyy")
            Return (s)
        End Get
    End Property
    ''' <summary>
    ''' nChannel is compared with 1, 2 and 3. Any other value leaves val at 0, which then reads as
    ''' no current.
    ''' </summary>
    Public ReadOnly Property Current(ByVal nChannel As Object) As Single
        Get
            Dim val As Single
            Select Case nChannel
                Case 1
                    val = mDataRecord.Current1
                Case 2
                    val = mDataRecord.Current2
                Case 3
                    val = mDataRecord.Current3
            End Select
            If val < mCurrentThreshold Then
                Return (0)
            End If
            Return (val)
        End Get
    End Property
    ''' <summary>
    ''' Angle1, Angle2 and Angle3 report 0 when their channel's current is under the threshold, so
    ''' an idle channel never contributes a stray angle.
    ''' </summary>
    Public ReadOnly Property Angle1() As Single
        Get
            If mDataRecord.Current1 < mCurrentThreshold Then
                Return (0)
            End If
            Return (mDataRecord.Angle1)
        End Get
    End Property
    Public ReadOnly Property Angle2() As Single
        Get
            If mDataRecord.Current2 < mCurrentThreshold Then
                Return (0)
            End If
            Return (mDataRecord.Angle2)
        End Get
    End Property
    Public ReadOnly Property Angle3() As Single
        Get
            If mDataRecord.Current3 < mCurrentThreshold Then
                Return (0)
            End If
            Return (mDataRecord.Angle3)
        End Get
    End Property
    ''' <summary>
    ''' Phase shift of a channel: the voltage angle the connection info gives for this channel minus
    ''' the channel's current angle, wrapped into the range −180 to 180. For example, 10 − 350 =
    ''' −340 becomes 20.
    ''' </summary>
    Public ReadOnly Property ShiftAngle(ByVal nChannel As Integer) As Single
        Get
            If Current(nChannel) = 0 Then
                Return (0)
            End If
            ' Reading the property also sets the channel's Reversed flag on the connection info to
            ' False as a side effect.
            Dim ang As Single = mobjConnectionInfo.VoltageAngle(nChannel)
            Select Case nChannel
                Case 1
                    mobjConnectionInfo.Reversed(nChannel) = False
                    ang = ang - Angle1
                Case 2
                    mobjConnectionInfo.Reversed(nChannel) = False
                    ang = ang - Angle2
                Case 3
                    mobjConnectionInfo.Reversed(nChannel) = False
                    ang = ang - Angle3
            End Select

            ' A single correction is enough because both angles lie between 0 and 360. Exactly
            ' ±180 is left as it is.
            If ang > 180 Then
                ang = ang - 360
            ElseIf ang < -180 Then
                ang = ang + 360
            End If

            Return (ang)
        End Get
    End Property
    Public Property AutoSetVoltagePhase() As Boolean
        Get
            Return (mobjConnectionInfo.AutoSetVoltagePhase)
        End Get
        Set(ByVal value As Boolean)
            mobjConnectionInfo.AutoSetVoltagePhase = value
            ' Switching automatic mode on immediately picks and stores a phase through
            ' DoAutoSetVoltagePhase; switching it off keeps the last chosen phase.
            If value = True Then
                DoAutoSetVoltagePhase()
            End If
        End Set
    End Property
    Public Property VoltagePhase() As Integer
        Get
            ' In automatic mode every read reruns the phase search, which rewrites
            ' ConnectionInfo.VPhase and mnVoltagePhase.
            If mobjConnectionInfo.AutoSetVoltagePhase = True Then
                Return (DoAutoSetVoltagePhase)
            Else
                Return (mnVoltagePhase)
            End If
        End Get
        Set(ByVal value As Integer)
            mnVoltagePhase = value
            mobjConnectionInfo.VPhase = value
        End Set
    End Property
    ''' <summary>
    ''' Maps a phase number from 1 to 3 to the gated current angle of that channel. Any other number
    ''' throws, which also stops CheckPhaseRotation when a connection phase is outside 1–3.
    ''' </summary>
    Public Function GetAngle(ByVal phase As Integer) As Single
        Select Case phase
            Case 1
                Return (Angle1)
            Case 2
                Return (Angle2)
            Case 3
                Return (Angle3)
            Case Else
                Throw New Exception("Incorrect phase value - " & phase)
        End Select
    End Function
    Public Function CheckPhaseRotation() As Boolean
        Dim c1ang As Single = Angle1
        Dim c2Ang As Single = Angle2
        Dim c3Ang As Single = Angle3
        ' Angles are picked by the phase each clamp is wired to, per the connection info, rather
        ' than by channel number.
        c1ang = GetAngle(ConnectionInfo.C1Phase)
        c2Ang = GetAngle(ConnectionInfo.C2Phase)
        c3Ang = GetAngle(ConnectionInfo.C3Phase)
        Dim TotalAngle As Single = 0
        Dim angleDif As Single
        ' Each difference is wrapped into 0–360. For example, angles 0, 240 and 120 give 120 + 120
        ' = 240, which passes; 0, 120 and 240 give 240 + 240 = 480, which fails.
        angleDif = c1ang - c2Ang
        If angleDif < 0 Then angleDif = angleDif + 360
        TotalAngle = TotalAngle + angleDif
        angleDif = c2Ang - c3Ang
        If angleDif < 0 Then angleDif = angleDif + 360
        TotalAngle = TotalAngle + angleDif


        If TotalAngle <= 360 Then
            'phases are in proper rotation
            Return (True)
        Else
            'not correct rotation
            Return (False)
        End If
    End Function
    ''' <summary>
    ''' Tries voltage phases 1 to 3 in turn, scores how far each channel's shift angle falls outside
    ''' −30 to 90 degrees, keeps the lowest score and stores it in both ConnectionInfo.VPhase and
    ''' mnVoltagePhase.
    ''' </summary>
    Public Function DoAutoSetVoltagePhase() As Integer
        Dim cnt As Integer = 0
        Dim ang As Single = 0
        ' Indexed by phase number. Element 0 stays 0 and is never compared.
        Dim score(0 To 3) As Single
        Dim phase As Integer

        For phase = 1 To 3
            ' ShiftAngle reads the voltage angle through the connection info, so VPhase has to be
            ' set before each pass.
            ConnectionInfo.VPhase = phase
            For cnt = 1 To 3
                ang = ShiftAngle(cnt)
                ' Penalties grow linearly with the distance outside the band. For example, shift
                ' angles 100, 20 and −40 score 10 + 0 + 10 = 20, and channels with no current
                ' score 0.
                If ang < -30 Then
                    score(phase) = score(phase) + (-30 - ang)
                ElseIf ang > 90 Then
                    score(phase) = score(phase) + (ang - 90)
                Else
                    'angle OK
                End If
            Next
        Next

        Dim bestphase As Integer = 1
        ' Strict less-than, so on equal scores the lower phase number wins and all-zero scores
        ' pick phase 1.
        For cnt = 2 To 3
            If score(cnt) < score(bestphase) Then
                bestphase = cnt
            End If
        Next

        ' Leaves VPhase on the winner, since the loop above left it at phase 3.
        ConnectionInfo.VPhase = bestphase
        mnVoltagePhase = bestphase
        Return (bestphase)
    End Function
    ''' <summary>
    ''' Cosine of the shift angle, with the sign made negative when the angle is negative. For
    ''' example, −30° gives −0.866 and +30° gives 0.866. A channel with no current gives 0.
    ''' </summary>
    Public ReadOnly Property PowerFactor(ByVal nChannel As Integer)
        Get
            If Current(nChannel) = 0 Then
                Return (0)
            End If
            If ShiftAngle(nChannel) < 0 Then
                Return (-Math.Cos(Math.PI * ShiftAngle(nChannel) / 180))
            Else
                Return (Math.Cos(Math.PI * ShiftAngle(nChannel) / 180))
            End If
        End Get
    End Property
    Public ReadOnly Property Frequency() As Single
        Get
            Return (mFrequency)
        End Get
    End Property
    Public ReadOnly Property Description() As String
        Get
            Return (mstrDescription)
        End Get
    End Property
    Public Property LoggerName() As String Implements ILogger.LoggerName
        Get
            ' A name that was never set is Nothing, which VB string comparison treats as equal to
            ' String.Empty. The default is therefore built from the serial number and cached in
            ' mstrName.
            If mstrName = String.Empty Then
                mstrName = "SPC Pro " & mnSerialNumber
            End If
            Return (mstrName)
        End Get
        Set(ByVal value As String)
            mstrName = value
        End Set
    End Property
    Public ReadOnly Property FirmwareVersion() As String
        Get
            Dim s As String = mstrFirmwareVersion
            Return (s)
        End Get
    End Property
    Public ReadOnly Property FirmwareDate() As Date
        Get
            Return (mdatFirmwareDate)
        End Get
    End Property
    Public ReadOnly Property CalibrationDate() As Date
        Get
            Return (mdatCalibrationDate)
        End Get
    End Property
    Public ReadOnly Property StartTime() As Date Implements ILogger.StartTime
        Get
            Return (mdatRecordingStartDate)
        End Get
    End Property
    Public ReadOnly Property CurrentDate() As Date
        Get
            Return (mdatCurrentDate)
        End Get
    End Property
    Public Property DownloadMode() As Integer Implements ILogger.DownloadMode
        Get
            Return (m_DownloadMode)
        End Get
        Set(ByVal value As Integer)
            m_DownloadMode = value
        End Set
    End Property
    Public Property DownloadFile() As String Implements ILogger.DownloadFile
        Get
            Return (m_DownloadFile)
        End Get
        Set(ByVal value As String)
            m_DownloadFile = value
        End Set
    End Property

    Public ReadOnly Property IsLogging() As Boolean Implements ILogger.IsLogging
        Get
            Return (mbIsLogging)
        End Get
    End Property
    ''' <summary>
    ''' True once the last status read counted at least one reading.
    ''' </summary>
    Public ReadOnly Property HasData() As Boolean Implements ILogger.HasData
        Get
            Dim bHasData As Boolean = ((mnLastRecordNumber > 0))
            Return (bHasData)
        End Get
    End Property
    Public ReadOnly Property DataRecords() As Long Implements ILogger.DataRecords
        Get
            Return (mnLastRecordNumber)
        End Get
    End Property
    ''' <summary>
    ''' Inverse of the code table in IntervalSecs for the fixed intervals. Any interval not in the
    ''' table is sent as code 0, the same as 1 second.
    ''' </summary>
    Private Function GetStorageIntervalByte(ByVal IntervalSecs As Integer) As Byte
        Select Case IntervalSecs
            Case 1
                Return (0)
            Case 5
                Return (1)
            Case 10
                Return (2)
            Case 15
                Return (3)
            Case 30
                Return (4)
            Case 60
                Return (5)
            Case 300
                Return (6)
            Case 600
                Return (7)
            Case 900
                Return (8)
            Case 1800
                Return (9)
            Case Else
                Return (0)
        End Select
    End Function
    Public ReadOnly Property IntervalMins() As Integer
        Get
            ' Integer division, so intervals under a minute report 0 and 90 s would report 1.
            Return (IntervalSecs \ 60)
        End Get
    End Property
    ''' <summary>
    ''' Decodes the interval code from the last status read. Code 10 returns the free interval in
    ''' seconds, and an unknown code returns 0.
    ''' </summary>
    Public ReadOnly Property IntervalSecs() As Integer
        Get
            Select Case mnStorageInterval
                Case 0 : Return (1)
                Case 1 : Return (5)
                Case 2 : Return (10)
                Case 3 : Return (15)
                Case 4 : Return (30)
                Case 5 : Return (60)
                Case 6 : Return (300)
                Case 7 : Return (600)
                Case 8 : Return (900)
                Case 9 : Return (1800)
                ' This value is only nonzero when the status read saw code 10; otherwise it was
                ' reset to 0.
                Case 10 : Return (mnVariableInterval)
                Case Else : Return (0)
            End Select
        End Get
    End Property
    Public ReadOnly Property IntervalString() As String Implements ILogger.IntervalString
        Get
            Select Case mnStorageInterval
                Case 0 : Return "1 second"
                Case 1 : Return CType(IntervalSecs, String) & " seconds"
                Case 2 : Return CType(IntervalSecs, String) & " seconds"
                Case 3 : Return CType(IntervalSecs, String) & " seconds"
                Case 4 : Return CType(IntervalSecs, String) & " seconds"
                Case 5 : Return "1 minute"
                ' Dividing by 60 with / gives a Double, so 300 s prints as "5 minutes".
                Case 6 : Return CType(IntervalSecs / 60, String) & " minutes"
                Case 7 : Return CType(IntervalSecs / 60, String) & " minutes"
                Case 8 : Return CType(IntervalSecs / 60, String) & " minutes"
                Case 9 : Return "30 minutes"
                Case 10
                    If mnVariableInterval = 1 Then
                        Return "1 second"
                    Else
                        Return CType(IntervalSecs, String) & " seconds"
                    End If
                Case Else : Return "Unrecognized"
            End Select
        End Get
    End Property
    ''' <summary>
    ''' For example, a stored 1234 reads as 12.34 V.
    ''' </summary>
    Public ReadOnly Property BatteryVoltage() As Single Implements ILogger.BatteryVoltage
        Get
            Return (mnBatteryVoltage / 100)
        End Get
    End Property
    Public ReadOnly Property StatusString() As String Implements ILogger.StatusString
        Get
            Dim str As String = vbNullString
            If mbIsLogging Then
                str = "Logging On"
            Else
                str = "Logging Off"
            End If
            Return str
        End Get
    End Property
    ''' <summary>
    ''' Opens the device whose serial matches SerialID, resets it and purges its buffers. It returns
    ''' True only when all three calls succeed and otherwise returns the default False. Every
    ''' command method calls this first and closes FT_Handle itself afterwards.
    ''' </summary>
    Private Function PrepareDevice() As Boolean
        FT_Status = FT_OpenBySerialNumber(mstrSerialID, 1, FT_Handle)
        If FT_Status = FT_OK Then
            FT_Status = FT_ResetDevice(FT_Handle)
            If FT_Status = FT_OK Then
                FT_Status = FT_Purge(FT_Handle, 3)
                If FT_Status = FT_OK Then
                    Return (True)
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Asks the device for its 512-byte status block, waits 500 ms, reads whatever has arrived,
    ''' closes the handle and parses the block into the fields. It returns True only when the parse
    ''' ran; any failed FT_ call or short reply returns the default False and leaves the fields
    ''' unchanged.
    ''' </summary>
    Public Function RefreshStatus() As Boolean
        If PrepareDevice() = False Then
            Exit Function
        End If
        Dim status(0 To 11) As Byte
        ' Fixed 12-byte frame in the same shape as the other commands. The last byte satisfies the
        ' same checksum rule as in Download: 7 + 3 + 8 = 18, and (256 − 18) mod 256 = 238.
        status(0) = 7
        status(1) = 3
        status(2) = 0
        status(3) = 8
        status(4) = 0
        status(5) = 0
        status(6) = 0
        status(7) = 0
        status(8) = 0
        status(9) = 0
        status(10) = 0
        status(11) = 238

        Dim nBytesWritten As Integer
        FT_Status = FT_Write_Bytes(FT_Handle, status(0), 12, nBytesWritten)
        If FT_Status = FT_OK Then
            ' The reply is not awaited by count: the code relies on the whole block having arrived
            ' within this delay, and reads only what is queued by then.
            Sleep(500)
            FT_Status = FT_GetQueueStatus(FT_Handle, FT_RxQ_Bytes)
            If FT_Status = FT_OK Then
                Dim buf() As Byte
                ' Sized from the queue count, and the read fills only what was queued.
                ReDim buf(0 To FT_RxQ_Bytes)
                Dim nrbr As Integer
                FT_Status = FT_Read_Bytes(FT_Handle, buf(0), FT_RxQ_Bytes, nrbr)
                If FT_Status = FT_OK Then
                    FT_Status = FT_Close(FT_Handle)
                    If FT_Status = FT_OK Then
                        Dim encoder As New ASCIIEncoding
                        ' Too short a reply skips parsing entirely, so no field is touched.
                        If buf.Length >= 512 Then
                            ' Two-byte values in the block are little-endian: low byte first, high
                            ' byte times 256.
                            mnSerialNumber = buf(0) + buf(1) * 256
                            mstrFirmwareVersion = encoder.GetString(buf, 2, 16)

                            ' Firmware date text at bytes 19–33. It is tried in the current
                            ' culture first, then as the first 10 characters in MM/dd/yyyy under
                            ' en-US, and if both fail a fixed fallback date is used.
                            Dim dat As String = encoder.GetString(buf, 19, 15)
                            If Date.TryParse(dat, mdatFirmwareDate) = False Then
                                dat = dat.Substring(0, 10)
                                Dim formats() As String = {"MM/dd/yyyy"}
                                Dim result As Boolean = Date.TryParseExact(dat, formats, New System.Globalization.CultureInfo("en-US"), Globalization.DateTimeStyles.None, mdatFirmwareDate)
                                If result = False Then
                                    mdatFirmwareDate = CType("01/01/2000", Date)
                                End If
                            End If

                            Dim yyyy As Integer
                            Dim MM As Integer
                            Dim dd As Integer
                            Dim thh As Integer
                            Dim tmm As Integer
                            Dim tss As Integer

                            Dim bytL As Integer
                            Dim bytH As Integer

                            'calibration date:
                            yyyy = buf(34) + buf(35) * 256
                            ' Calibration date: year at bytes 34–35, month at 36, day at 37.
                            ' DateSerial rolls out-of-range months and days into neighbouring
                            ' dates instead of failing.
                            MM = buf(36)
                            dd = buf(37)
                            mdatCalibrationDate = DateSerial(yyyy, MM, dd)

                            bytL = buf(38) + buf(39) * 256
                            ' Built from the high byte down. For example, bytes 40–43 = 16, 39, 0,
                            ' 0 give 39 × 256 + 16 = 10,000 readings.
                            mnLastRecordNumber = buf(43)
                            mnLastRecordNumber = mnLastRecordNumber * 256 + buf(42)
                            mnLastRecordNumber = mnLastRecordNumber * 256 + buf(41)
                            mnLastRecordNumber = mnLastRecordNumber * 256 + buf(40)


                            'recording start date/time:
                            yyyy = buf(44) + buf(45) * 256
                            ' Recording start at bytes 44–50, as year (two bytes), month, day,
                            ' hour, minute and second. The date and time are joined as text and
                            ' converted back to a Date through the current culture.
                            MM = buf(46)
                            dd = buf(47)
                            thh = buf(48)
                            tmm = buf(49)
                            tss = buf(50)
                            mdatRecordingStartDate = CType(CType(DateSerial(yyyy, MM, dd) & " " & _
                                            TimeSerial(thh, tmm, tss), String), Date)

                            mnStorageInterval = buf(51)
                            ' Only code 10 carries a free interval in bytes 170–171; the fixed
                            ' codes clear it.
                            If mnStorageInterval = 10 Then
                                mnVariableInterval = 256 * buf(171) + buf(170)
                            Else
                                mnVariableInterval = 0
                            End If
                            ' Only bit 0 of bytes 52 and 53 counts, for wrap and logging; the
                            ' other bits are ignored.
                            If (buf(52) And &H1) Then
                                mbStorageWrap = True
                            Else
                                mbStorageWrap = False
                            End If
                            If (buf(53) And &H1) Then
                                mbIsLogging = True
                            Else
                                mbIsLogging = False
                            End If

                            'current date/time:
                            yyyy = buf(55) + buf(56) * 256
                            ' Logger clock at bytes 55–61, in the same layout as the recording
                            ' start. TimeString and DateString show this value.
                            MM = buf(57)
                            dd = buf(58)
                            thh = buf(59)
                            tmm = buf(60)
                            tss = buf(61)
                            mdatCurrentDate = CType(CType(DateSerial(yyyy, MM, dd) & " " & _
                                        TimeSerial(thh, tmm, tss), String), Date)
                            'battery voltage:
                            bytL = buf(63)
                            bytH = buf(64)
                            mnBatteryVoltage = bytL + 256 * bytH


                            'data from last record:
                            mDataRecord.Voltage = ((buf(67) + buf(68) * 256) / 20)
                            ' Voltage and currents are raw/20. For example, a raw voltage of 4800
                            ' reads as 240, and a raw current of 10 reads as 0.5 A, just above the
                            ' threshold.
                            mDataRecord.Current1 = ((buf(69) + buf(70) * 256) / 20)
                            mDataRecord.Current2 = ((buf(71) + buf(72) * 256) / 20)
                            mDataRecord.Current3 = ((buf(73) + buf(74) * 256) / 20)

                            mVoltageAngle = (buf(75) + buf(76) * 256)
                            mDataRecord.Angle1 = ((buf(77) + buf(78) * 256) / 10)
                            mDataRecord.Angle2 = ((buf(79) + buf(80) * 256) / 10)
                            mDataRecord.Angle3 = ((buf(81) + buf(82) * 256) / 10)
                            ' The division is floating point, so raw 0 gives Infinity rather than
                            ' an exception.
                            mFrequency = ((1000 * 1000) / (buf(83) + buf(84) * 256))

                            ' Only the device path sets MaxRecords; the file path does not touch
                            ' it.
                            mMaxRecordsSet = buf(174)
                            mMaxRecordsSet = mMaxRecordsSet * 256 + buf(173)
                            mMaxRecordsSet = mMaxRecordsSet * 256 + buf(172)

                            Return (True)
                        Else
                            mFrequency = mFrequency
                        End If
                    End If
                End If
            End If
        End If
    End Function
    Public Function RefreshStatusFromFile(ByVal sFile As String) As Boolean
        ' The file must be longer than 512 bytes, and only the first 512 are parsed. A read
        ' error returns False.
        If My.Computer.FileSystem.FileExists(sFile) AndAlso
            My.Computer.FileSystem.GetFileInfo(sFile).Length > 512 Then

            ' Only the first 512 bytes are read, one at a time; the readings after them are left
            ' for DownloadFromFile.
            Dim arrByte(0 To 511) As Byte
            Dim fs As FileStream = Nothing
            Try
                fs = New FileStream(sFile, FileMode.Open, FileAccess.Read)
                For i As Integer = 0 To 511
                    arrByte(i) = fs.ReadByte
                Next
            Catch ex As Exception
                Return False
            Finally
                If Not fs Is Nothing Then
                    fs.Close()
                End If
            End Try
            ' Runs after the stream is closed in Finally, so parsing never holds the file open.
            Return ProcessStatusBytes(arrByte)

        Else
            Return (False)
        End If
    End Function
    ''' <summary>
    ''' Same block layout and field decoding as RefreshStatus, minus the MaxRecords bytes. Any
    ''' exception during parsing returns False, and fields set before the failure keep their new
    ''' values.
    ''' </summary>
    Private Function ProcessStatusBytes(ByVal arrByte() As Byte) As Boolean
        Try
            Dim encoder As New ASCIIEncoding
            If arrByte.Length >= 512 Then
                mnSerialNumber = arrByte(0) + arrByte(1) * 256
                mstrFirmwareVersion = encoder.GetString(arrByte, 2, 16)

                Dim dat As String = encoder.GetString(arrByte, 19, 15)
                If Date.TryParse(dat, mdatFirmwareDate) = False Then
                    dat = dat.Substring(0, 10)
                    Dim formats() As String = {"MM/dd/yyyy"}
                    Dim result As Boolean = Date.TryParseExact(dat, formats, New System.Globalization.CultureInfo("en-US"), Globalization.DateTimeStyles.None, mdatFirmwareDate)
                    If result = False Then
                        mdatFirmwareDate = CType("01/01/2000", Date)
                    End If
                End If

                Dim yyyy As Integer
                Dim MM As Integer
                Dim dd As Integer
                Dim thh As Integer
                Dim tmm As Integer
                Dim tss As Integer
                Dim bytL As Integer
                Dim bytH As Integer
                'calibration date:
                yyyy = arrByte(34) + arrByte(35) * 256
                MM = arrByte(36)
                dd = arrByte(37)
                mdatCalibrationDate = DateSerial(yyyy, MM, dd)


                bytL = arrByte(38) + arrByte(39) * 256
                mnLastRecordNumber = arrByte(43)
                mnLastRecordNumber = mnLastRecordNumber * 256 + arrByte(42)
                mnLastRecordNumber = mnLastRecordNumber * 256 + arrByte(41)
                mnLastRecordNumber = mnLastRecordNumber * 256 + arrByte(40)

                'recording start date/time:
                yyyy = arrByte(44) + arrByte(45) * 256
                MM = arrByte(46)
                dd = arrByte(47)
                thh = arrByte(48)
                tmm = arrByte(49)
                tss = arrByte(50)
                mdatRecordingStartDate = CType(CType(DateSerial(yyyy, MM, dd) & " " & _
                                TimeSerial(thh, tmm, tss), String), Date)

                mnStorageInterval = arrByte(51)
                If mnStorageInterval = 10 Then
                    mnVariableInterval = 256 * arrByte(171) + arrByte(170)
                Else
                    mnVariableInterval = 0
                End If
                If (arrByte(52) And &H1) Then
                    mbStorageWrap = True
                Else
                    mbStorageWrap = False
                End If
                If (arrByte(53) And &H1) Then
                    mbIsLogging = True
                Else
                    mbIsLogging = False
                End If

                'current date/time:
                yyyy = arrByte(55) + arrByte(56) * 256
                MM = arrByte(57)
                dd = arrByte(58)
                thh = arrByte(59)
                tmm = arrByte(60)
                tss = arrByte(61)
                mdatCurrentDate = CType(CType(DateSerial(yyyy, MM, dd) & " " & _
                            TimeSerial(thh, tmm, tss), String), Date)
                'battery voltage:
                bytL = arrByte(63)
                bytH = arrByte(64)
                mnBatteryVoltage = bytL + 256 * bytH


                'data from last record:
                mDataRecord.Voltage = ((arrByte(67) + arrByte(68) * 256) / 20)
                mDataRecord.Current1 = ((arrByte(69) + arrByte(70) * 256) / 20)
                mDataRecord.Current2 = ((arrByte(71) + arrByte(72) * 256) / 20)
                mDataRecord.Current3 = ((arrByte(73) + arrByte(74) * 256) / 20)

                ' Stored raw like the device path; only the per-channel angles are divided by 10.
                mVoltageAngle = (arrByte(75) + arrByte(76) * 256)
                mDataRecord.Angle1 = ((arrByte(77) + arrByte(78) * 256) / 10)
                mDataRecord.Angle2 = ((arrByte(79) + arrByte(80) * 256) / 10)
                mDataRecord.Angle3 = ((arrByte(81) + arrByte(82) * 256) / 10)
                mFrequency = ((1000 * 1000) / (arrByte(83) + arrByte(84) * 256))

                Return (True)
            Else
                Return (True)
            End If
        Catch ex As Exception
            Return (False)
        End Try

    End Function
    ''' <summary>
    ''' A reading takes 18 bytes, laid out like the last reading in the status block (bytes
    ''' 67–84): voltage, currents 1–3, voltage angle, angles 1–3 and frequency, 16 bits each, low
    ''' byte first. The same layout serves the readings read from the logger (Download) and those
    ''' that follow the 512-byte status block of an FTP .dat or a memory-stick .SPD
    ''' (DownloadFromFile).
    ''' </summary>
    Private Const RECORD_BYTES As Integer = 18
    ''' <summary>
    ''' Readings asked for in one read-records frame.
    ''' </summary>
    Private Const RECORDS_PER_READ As Integer = 512
    ''' <summary>
    ''' Reading n (from 1) of the 18-byte record at ptr. It is stamped StartTime plus n intervals,
    ''' the end of the interval it closes.
    ''' </summary>
    Private Function GetDataRecord(ByVal arrBytes() As Byte, ByVal ptr As Long, ByVal n As Long) As SPDataRecord
        ' The reading's number, not its offset, drives the time stamp: reading n is n intervals
        ' after the recording start.
        Dim rec As SPDataRecord
        rec.RecordNumber = n
        ' For example, a 60 s interval and n = 3 stamp the reading 180 s after StartTime. An
        ' IntervalSecs of 0 gives every reading the start time.
        rec.TimeStamp = DateAdd(DateInterval.Second, n * IntervalSecs, mdatRecordingStartDate)
        rec.Voltage = ((arrBytes(ptr) + arrBytes(ptr + 1) * 256) / 20)
        rec.Current1 = ((arrBytes(ptr + 2) + arrBytes(ptr + 3) * 256) / 20)
        rec.Current2 = ((arrBytes(ptr + 4) + arrBytes(ptr + 5) * 256) / 20)
        rec.Current3 = ((arrBytes(ptr + 6) + arrBytes(ptr + 7) * 256) / 20)
        ' Bytes 8–9 (voltage angle) and 16–17 (frequency) are not kept in the survey.
        rec.Angle1 = ((arrBytes(ptr + 10) + arrBytes(ptr + 11) * 256) / 10)
        rec.Angle2 = ((arrBytes(ptr + 12) + arrBytes(ptr + 13) * 256) / 10)
        rec.Angle3 = ((arrBytes(ptr + 14) + arrBytes(ptr + 15) * 256) / 10)
        Return rec
    End Function
    ''' <summary>
    ''' One line of the .csv that cProData.ReadDataTable reads: "date,V,I1,I2,I3,a1,a2,a3,".
    ''' </summary>
    Private Sub WriteDataRecord(ByVal oTextFile As StreamWriter, ByVal rec As SPDataRecord)
        ' ISO date text reads back through CDate in any culture; numbers use the file culture.
        oTextFile.Write(Format(rec.TimeStamp, "yyyy-MM-dd HH:mm:ss") & "," & _
                        rec.Voltage.ToString(gFileCulture) & "," & _
                        rec.Current1.ToString(gFileCulture) & "," & _
                        rec.Current2.ToString(gFileCulture) & "," & _
                        rec.Current3.ToString(gFileCulture) & "," & _
                        rec.Angle1.ToString(gFileCulture) & "," & _
                        rec.Angle2.ToString(gFileCulture) & "," & _
                        rec.Angle3.ToString(gFileCulture) & "," & vbCrLf)
    End Sub
    ''' <summary>
    ''' Reads the DataRecords readings that the last status read counted from the logger into
    ''' strFile plus ".csv", one reading a line as DownloadFromFile writes them. Each read is a
    ''' 12-byte frame like the others: 7, 4 (read records), 0, 8, the first reading wanted (from 1)
    ''' as 32 bits, the number of readings as 16 bits, 0, checksum; the logger answers with that
    ''' many 18-byte readings. In FTP and import modes the readings come from DownloadFile instead.
    ''' A read that fails or comes back short gives False.
    ''' </summary>
    Public Function Download(ByVal strFile As String) As Boolean
        ' Downloads from a file are handled separately:
        If m_DownloadMode = LoggerDownloadMode.FTPSite Then
            ' FTP mode never touches the device; the output name is passed on unchanged, and
            ' DownloadFromFile adds the .csv itself.
            Return DownloadFromFile(strFile)
        End If
        If PrepareDevice() = False Then
            Exit Function
        End If
        RaiseEvent DownloadProgress(0)
        ' Any name not already ending in ".csv" gets it appended, so "survey" becomes "survey.csv"
        ' but "survey.CSV" becomes "survey.CSV.csv".
        If Right(strFile, 4) <> ".csv" Then strFile = strFile & ".csv"
        Dim oEncoding As System.Text.Encoding = New System.Text.ASCIIEncoding
        Dim oTextFile As StreamWriter
        oTextFile = My.Computer.FileSystem.OpenTextFileWriter(strFile, False, oEncoding)
        ' The count comes from the last status read, so a RefreshStatus must come first. With zero
        ' readings the loop is skipped, an empty CSV is written and True is returned.
        Dim nRecords As Long = mnLastRecordNumber
        Dim nFirst As Long = 1
        Dim byteSeq(0 To 11) As Byte
        Do While nFirst <= nRecords
            ' Reads in chunks of up to 512 readings. For example, 1000 readings are fetched as 512
            ' and then 488.
            Dim nCount As Integer = CInt(Math.Min(RECORDS_PER_READ, nRecords - nFirst + 1))
            byteSeq(0) = 7
            byteSeq(1) = 4
            byteSeq(2) = 0
            byteSeq(3) = 8
            ' First reading as four little-endian bytes. For example, 513 becomes 1, 2, 0, 0
            ' because 513 = 2 × 256 + 1.
            byteSeq(4) = nFirst Mod 256
            byteSeq(5) = (nFirst \ 256) Mod 256
            byteSeq(6) = (nFirst \ 65536) Mod 256
            byteSeq(7) = nFirst \ 16777216
            byteSeq(8) = nCount Mod 256
            byteSeq(9) = nCount \ 256
            byteSeq(10) = 0
            Dim cnt As Integer
            Dim m_intChecksum As Long = 0
            For cnt = 0 To 10
                m_intChecksum = m_intChecksum + byteSeq(cnt)
            Next
            ' The checksum is the two's complement of the byte sum, so all 12 bytes add up to 0
            ' modulo 256. The first frame for 512 readings sums to 22, so its checksum is 234.
            m_intChecksum = (m_intChecksum Mod 256)
            m_intChecksum = (256 - m_intChecksum) Mod 256
            byteSeq(11) = m_intChecksum
            Dim nBytesWritten As Integer
            FT_Status = FT_Write_Bytes(FT_Handle, byteSeq(0), 12, nBytesWritten)
            If FT_Status <> FT_OK Then Exit Do
            Dim buf() As Byte
            ReDim buf(0 To nCount * RECORD_BYTES - 1)
            Dim nrbr As Integer
            FT_Status = FT_Read_Bytes(FT_Handle, buf(0), nCount * RECORD_BYTES, nrbr)
            ' Anything other than the exact byte count stops the download. The readings already
            ' written stay in the CSV, and the result below turns False.
            If FT_Status <> FT_OK Or nrbr <> nCount * RECORD_BYTES Then Exit Do
            For n As Integer = 0 To nCount - 1
                WriteDataRecord(oTextFile, GetDataRecord(buf, n * RECORD_BYTES, nFirst + n))
            Next
            nFirst += nCount
            ' Percentage of readings done. For example, after the first 512 of 1000 it reports 100
            ' × 512 / 1000 = 51.
            RaiseEvent DownloadProgress(CInt(100 * (nFirst - 1) / nRecords))
        Loop
        FT_Status = FT_Close(FT_Handle)
        oTextFile.Flush()
        oTextFile.Close()
        RaiseEvent DownloadProgress(100)
        ' True only when the loop covered every reading; an early exit leaves nFirst at or below
        ' nRecords.
        Return (nFirst > nRecords)
    End Function
    ''' <summary>
    ''' Writes the readings held in the file named by DownloadFile (an FTP .dat or a memory-stick
    ''' .SPD, whose status RefreshStatusFromFile has read) to strOutFile plus ".csv", one reading a line
    ''' as "date,V,I1,I2,I3,a1,a2,a3," for cProData.ReadDataTable. The DataRecords readings follow the
    ''' 512-byte status block, 18 bytes each (RECORD_BYTES). A file too short for DataRecords
    ''' readings leaves an empty CSV and gives False.
    ''' </summary>
    Public Function DownloadFromFile(ByVal strOutFile As String) As Boolean Implements ILogger.DownloadFromFile
        Const STATUS_BYTES As Integer = 512
        Dim fResult As Boolean = False
        RaiseEvent DownloadProgress(0)
        If Right(strOutFile, 4) <> ".csv" Then strOutFile = strOutFile & ".csv"
        Dim oEncoding As System.Text.Encoding = New System.Text.ASCIIEncoding
        Dim oTextFile As StreamWriter
        oTextFile = My.Computer.FileSystem.OpenTextFileWriter(strOutFile, False, oEncoding)
        Dim arrBytes() As Byte
        Try
            ' On a read failure the CSV just created is closed, left empty, and the exception goes
            ' to the caller.
            arrBytes = My.Computer.FileSystem.ReadAllBytes(m_DownloadFile)
        Catch ex As Exception
            oTextFile.Close()
            Throw
        End Try
        Dim nRecords As Long = mnLastRecordNumber
        ' The file must hold the 512-byte status block plus every counted reading. For example,
        ' 1000 readings need 512 + 18,000 = 18,512 bytes; extra trailing bytes are ignored.
        If STATUS_BYTES + nRecords * RECORD_BYTES <= arrBytes.Length Then
            Dim ptr As Long = STATUS_BYTES
            For n As Long = 1 To nRecords
                WriteDataRecord(oTextFile, GetDataRecord(arrBytes, ptr, n))
                ptr += RECORD_BYTES
                ' Progress is raised every 512 readings rather than per reading.
                If n Mod 512 = 0 Then
                    RaiseEvent DownloadProgress(CInt(100 * n / nRecords))
                End If
            Next
            fResult = True
        End If
        oTextFile.Flush()
        oTextFile.Close()
        RaiseEvent DownloadProgress(100)
        Return fResult
    End Function
    ''' <summary>
    ''' Sends the PC's local time to the logger and returns True only when the first reply byte is
    ''' 1. Every other outcome returns the default False.
    ''' </summary>
    Public Function SetTime() As Boolean Implements ILogger.SetTime
        If PrepareDevice() = False Then
            Exit Function
        End If
        Dim byteSeq(0 To 11) As Byte
        byteSeq(0) = 7
        byteSeq(1) = 1
        byteSeq(2) = 0
        byteSeq(3) = 8

        Dim dtNow As Date = Date.Now
        Dim yr As Long = DatePart(DateInterval.Year, dtNow)
        ' Year as two little-endian bytes, followed by single bytes for month, day, hour, minute
        ' and second in the frame's data bytes 4–10.
        byteSeq(4) = yr Mod 256
        byteSeq(5) = yr \ 256
        byteSeq(6) = DatePart(DateInterval.Month, dtNow)
        byteSeq(7) = DatePart(DateInterval.Day, dtNow)
        byteSeq(8) = DatePart(DateInterval.Hour, dtNow)
        byteSeq(9) = DatePart(DateInterval.Minute, dtNow)
        byteSeq(10) = DatePart(DateInterval.Second, dtNow)


        Dim cnt As Integer
        Dim m_intChecksum As Long = 0
        For cnt = 0 To 10
            m_intChecksum = m_intChecksum + byteSeq(cnt)
        Next
        ' Same checksum rule as Download: the 12 bytes must sum to 0 modulo 256.
        m_intChecksum = (m_intChecksum Mod 256)
        m_intChecksum = (256 - m_intChecksum) Mod 256
        byteSeq(11) = m_intChecksum
        Dim nBytesWritten As Integer
        FT_Status = FT_Write_Bytes(FT_Handle, byteSeq(0), 12, nBytesWritten)
        If FT_Status = FT_OK Then
            Sleep(500)
            FT_Status = FT_GetQueueStatus(FT_Handle, FT_RxQ_Bytes)
            If FT_Status = FT_OK Then
                Dim buf() As Byte
                ReDim buf(0 To FT_RxQ_Bytes)
                Dim nrbr As Integer
                FT_Status = FT_Read_Bytes(FT_Handle, buf(0), FT_RxQ_Bytes, nrbr)
                If FT_Status = FT_OK Then
                    ' The reply must start with 1 to count as accepted; any other first byte
                    ' leaves the result False.
                    If buf(0) = 1 Then
                        SetTime = True
                    End If
                    FT_Status = FT_Close(FT_Handle)
                    If FT_Status = FT_OK Then
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Sends the storage interval and the wrap flag in one frame, then returns True only when the
    ''' device answers with first byte 1. Devices with a free interval get code 10 plus the seconds;
    ''' others get the fixed code from GetStorageIntervalByte.
    ''' </summary>
    Public Function SetConfiguration(ByVal StorageIntervalSecs As Integer, ByVal Wrap As Boolean) As Boolean
        Dim config(0 To 11) As Byte
        If SupportsVariableInterval Then
            ' Code 10 matches the code IntervalSecs reads back as a free interval.
            Dim byteInterval As Byte = 10

            If PrepareDevice() = False Then
                Exit Function
            End If
            config(0) = 7
            config(1) = 2
            config(2) = 0
            config(3) = 8

            config(4) = byteInterval
            If Wrap Then
                ' Wrap is bit 0 of byte 5. config starts all zero, so the And 0 branch simply
                ' leaves it at 0.
                config(5) = config(5) Or &H1
            Else
                config(5) = config(5) And 0
            End If
            ' Seconds as two little-endian bytes. For example, 600 becomes 88 and 2. The value
            ' must stay within 0–65535 for the high byte to fit in a Byte.
            Dim i As Integer = StorageIntervalSecs Mod 256
            config(6) = i
            i = StorageIntervalSecs \ 256
            config(7) = i
            If IsMark2 Then
                ' Written as three little-endian bytes: &H80, &H13 and &H03.
                Dim smax2Max As Integer = &H31380
                config(8) = CType(smax2Max Mod 256, Byte)
                config(9) = CType((smax2Max \ 256) Mod 256, Byte)
                config(10) = CType((smax2Max \ 256) \ 256, Byte)
            Else
                config(8) = &H0
                config(9) = &H0
                config(10) = &H0
            End If


            Dim cnt As Integer
            Dim m_intChecksum As Long = 0
            For cnt = 0 To 10
                m_intChecksum = m_intChecksum + config(cnt)
            Next
            m_intChecksum = (m_intChecksum Mod 256)
            m_intChecksum = (256 - m_intChecksum) Mod 256
            config(11) = m_intChecksum
        Else
            ' An interval outside the fixed table is sent as code 0, the same as 1 second, and the
            ' bytes after the wrap flag stay 0.
            Dim byteInterval As Byte = GetStorageIntervalByte(StorageIntervalSecs)

            If PrepareDevice() = False Then
                Exit Function
            End If
            config(0) = 7
            config(1) = 2
            config(2) = 0
            config(3) = 8

            config(4) = byteInterval

            config(6) = 0
            config(7) = 0
            config(8) = 0
            config(9) = 0
            config(10) = 0

            If Wrap Then
                config(5) = config(5) Or &H1
            Else
                config(5) = config(5) And 0
            End If
            Dim cnt As Integer
            Dim m_intChecksum As Long = 0
            For cnt = 0 To 10
                m_intChecksum = m_intChecksum + config(cnt)
            Next
            m_intChecksum = (m_intChecksum Mod 256)
            m_intChecksum = (256 - m_intChecksum) Mod 256
            config(11) = m_intChecksum
        End If
        Dim nBytesWritten As Integer
        FT_Status = FT_Write_Bytes(FT_Handle, config(0), 12, nBytesWritten)
        If FT_Status = FT_OK Then
            Sleep(500)
            FT_Status = FT_GetQueueStatus(FT_Handle, FT_RxQ_Bytes)
            If FT_Status = FT_OK Then
                Dim buf() As Byte
                ReDim buf(0 To FT_RxQ_Bytes)
                Dim nrbr As Integer
                FT_Status = FT_Read_Bytes(FT_Handle, buf(0), FT_RxQ_Bytes, nrbr)
                If FT_Status = FT_OK Then
                    ' Acceptance is judged only by the first reply byte, as in SetTime.
                    If buf(0) = 1 Then
                        SetConfiguration = True
                    End If
                    FT_Status = FT_Close(FT_Handle)
                    If FT_Status = FT_OK Then
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds a number from the digits around the first '.', skipping any other characters. For
    ''' example, "V1.23a" gives 1.23, and "2V1.5" gives 21.5 because all digits before the dot are
    ''' kept. No dot, or a dot at index 0, gives 0.
    ''' </summary>
    Private Function GetFirmwareVersion(ByVal sVersion As String) As Single
        Dim ind As Integer = sVersion.IndexOf(".")
        Dim strVersion As String = vbNullString
        If ind > 0 Then
            ' The current culture's decimal separator replaces the dot, so Single.TryParse, which
            ' also uses the current culture, reads the result correctly.
            strVersion = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            For cnt As Integer = ind + 1 To sVersion.Length - 1

                If IsNumeric((sVersion(cnt))) Then
                    strVersion = strVersion & sVersion(cnt)
                End If
            Next
            ' Walking backwards and prepending keeps the digits before the dot in their original
            ' order.
            For cnt As Integer = ind - 1 To 0 Step -1
                If IsNumeric((sVersion(cnt))) Then
                    strVersion = sVersion(cnt) & strVersion
                End If
            Next
        End If
        Dim sng As Single = 0
        ' If parsing fails, sng keeps its initial 0.
        If Single.TryParse(strVersion, sng) Then
            sng = sng
        End If
        Return (sng)
    End Function
#End Region
End Class
