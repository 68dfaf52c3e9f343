' Holds three separate helper classes: a chart settings record with field-by-field equality, a
' table of CO2 factors per utility loaded from or written to a text file in the data path, and a
' three-channel connection record with phase-angle calculations. In cConnectionInfo the angle
' logic is layered. GetCurrent drops small readings to zero. GetShiftAngle subtracts a channel's
' measured angle from VoltageAngle and wraps the result. PowerFactor and DoAutoSetVoltagePhase
' build on GetShiftAngle. DoAutoSetVoltagePhase changes VPhase, and GetShiftAngle clears Reversed
' flags, so both change the object's state as they compute.
Option Strict Off
Option Explicit On

Imports GarviFen

''' <summary>
''' Plain settings holder whose only logic is value equality in Equals.
''' </summary>
Public Class cChartSettings

    Private m_Show3D As Boolean
    Private m_bC1Y1 As Boolean
    Private m_bC2Y1 As Boolean
    Private m_bC3Y1 As Boolean
    Private m_bC1Y2 As Boolean
    Private m_bC2Y2 As Boolean
    Private m_bC3Y2 As Boolean

    Private m_Y1AxisUnits As String
    Private m_Y2AxisUnits As String

    Private m_Y1AxisVar As Integer
    Private m_Y2AxisVar As Integer

    Public Property Show3D() As Boolean
        Get
            Return m_Show3D
        End Get
        Set(ByVal Value As Boolean)
            m_Show3D = Value
        End Set
    End Property

    Public Property C1Y1() As Boolean
        Get
            Return m_bC1Y1
        End Get
        Set(ByVal Value As Boolean)
            m_bC1Y1 = Value
        End Set
    End Property

    Public Property C1Y2() As Boolean
        Get
            Return m_bC1Y2
        End Get
        Set(ByVal Value As Boolean)
            m_bC1Y2 = Value
        End Set
    End Property

    Public Property C2Y1() As Boolean
        Get
            Return m_bC2Y1
        End Get
        Set(ByVal Value As Boolean)
            m_bC2Y1 = Value
        End Set
    End Property

    Public Property C2Y2() As Boolean
        Get
            Return m_bC2Y2
        End Get
        Set(ByVal Value As Boolean)
            m_bC2Y2 = Value
        End Set
    End Property

    Public Property C3Y1() As Boolean
        Get
            Return m_bC3Y1
        End Get
        Set(ByVal Value As Boolean)
            m_bC3Y1 = Value
        End Set
    End Property

    Public Property C3Y2() As Boolean
        Get
            Return m_bC3Y2
        End Get
        Set(ByVal Value As Boolean)
            m_bC3Y2 = Value
        End Set
    End Property

    Public Property Y1AxisUnits() As String
        Get
            Return m_Y1AxisUnits
        End Get
        Set(ByVal Value As String)
            m_Y1AxisUnits = Value
        End Set
    End Property

    Public Property Y2AxisUnits() As String
        Get
            Return m_Y2AxisUnits
        End Get
        Set(ByVal Value As String)
            m_Y2AxisUnits = Value
        End Set
    End Property

    Public Property Y1AxisVar() As Integer
        Get
            Return m_Y1AxisVar
        End Get
        Set(ByVal Value As Integer)
            m_Y1AxisVar = Value
        End Set
    End Property

    Public Property Y2AxisVar() As Integer
        Get
            Return m_Y2AxisVar
        End Get
        Set(ByVal Value As Integer)
            m_Y2AxisVar = Value
        End Set
    End Property

    ''' <summary>
    ''' Two instances are equal when all eleven stored values match; a null argument or an object of
    ''' another type ends in the Catch and yields False rather than an exception.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        'Returns True if both chartsettings objects contain the same values

        Try
            Dim a As cChartSettings

            ' CType throws InvalidCastException for a non-cChartSettings argument; a Nothing
            ' argument passes the cast but fails on the first member access inside the With block.
            a = CType(obj, cChartSettings)

            With a
                If .C1Y1 = Me.m_bC1Y1 AndAlso _
                   .C2Y1 = Me.m_bC2Y1 AndAlso _
                   .C3Y1 = Me.m_bC3Y1 AndAlso _
                   .C1Y2 = Me.m_bC1Y2 AndAlso _
                   .C2Y2 = Me.m_bC2Y2 AndAlso _
                   .C3Y2 = Me.m_bC3Y2 AndAlso _
                   .Show3D = Me.m_Show3D AndAlso _
                   .Y1AxisUnits = Me.m_Y1AxisUnits AndAlso _
                   .Y2AxisUnits = Me.m_Y2AxisUnits AndAlso _
                   .Y1AxisVar = Me.m_Y1AxisVar AndAlso _
                   .Y2AxisVar = Me.m_Y2AxisVar Then
                    Return True
                End If
            End With

            Return False


        Catch objException As Exception

            Return False

        End Try
    End Function

End Class

''' <summary>
''' Keeps an in-memory table of utility names with their CO2 factor and units, filled in the
''' constructor from the factors file or from built-in defaults, and answers lookups by utility
''' name.
''' </summary>
Public Class cCO2Manager

    ''' <summary>
    ''' One table row; GetCO2Factor returns a copy of this structure, so callers cannot alter the
    ''' table through it.
    ''' </summary>
    Structure CO2Factor
        Dim utility As String
        Dim co2Factor As Double
        Dim units As String
    End Structure

    ''' <summary>
    ''' Sized by CreateDefaults or grown row by row in ReadDefaults; it is never left Nothing after
    ''' the constructor finishes, because a failed read falls back to CreateDefaults.
    ''' </summary>
    Dim m_CO2() As CO2Factor

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property
    ''' <summary>
    ''' Must run before CreateDefaults or WriteDefaults, which read localized utility names and the
    ''' header from m_appStrings; the strings are captured once, so a later language change does not
    ''' rename rows already in the table.
    ''' </summary>
    Private Sub PopulateString()

        m_appStrings = CType(LanguageLibrary.CurrentLanguage, ApplicationStrings)

    End Sub

    Dim m_appStrings As ApplicationStrings
    ''' <summary>
    ''' A missing file is created from the defaults. An existing file that cannot be read, or has
    ''' only a header, makes the table fall back to defaults in memory only. In that case the file
    ''' on disk is left as it was and is read again on the next construction.
    ''' </summary>
    Sub New()
        PopulateString()
        Dim strfile As String = modMain.GetDataPath + "CO2Factors.txt"

        If My.Computer.FileSystem.FileExists(strfile) = False Then
            CreateDefaults()
            WriteDefaults(strfile)
        Else
            If ReadDefaults(strfile) = False Then
                CreateDefaults()
            End If

        End If


    End Sub
    ''' <summary>
    ''' Builds six rows, indexes 0 to 5. The utility names come from the current language strings,
    ''' so GetCO2Factor lookups must use names in that same language.
    ''' </summary>
    Private Sub CreateDefaults()
        ReDim m_CO2(5)

        m_CO2(0).utility = AppStrings.Electricity
        m_CO2(0).co2Factor = 0.544
        m_CO2(0).units = "kg/kWh"

        m_CO2(1).utility = AppStrings.Gas
        m_CO2(1).co2Factor = 0.184
        m_CO2(1).units = "kg/kWh"

        m_CO2(2).utility = AppStrings.Heat
        m_CO2(2).co2Factor = 0
        m_CO2(2).units = "kg/kWh"

        m_CO2(3).utility = AppStrings.Oil
        m_CO2(3).co2Factor = 0.266
        m_CO2(3).units = "kg/kWh"

        m_CO2(4).utility = AppStrings.Steam
        m_CO2(4).co2Factor = 0
        m_CO2(4).units = "kg/kWh"

        m_CO2(5).utility = AppStrings.Water
        m_CO2(5).co2Factor = 0
        m_CO2(5).units = "kg/m3"

    End Sub

    ''' <summary>
    ''' Writes the header line, then one line per row as utility, factor and units separated by "|".
    ''' This is the layout ReadDefaults expects. Any exception is swallowed, so a failed write
    ''' leaves the in-memory defaults in use with no file.
    ''' </summary>
    Private Sub WriteDefaults(ByVal strFile As String)

        Try

            Dim line As String

            ' The old file is sent to the Recycle Bin rather than deleted outright, and an error
            ' dialog may be shown if that fails.
            If My.Computer.FileSystem.FileExists(strFile) Then
                'delete the file
                FileIO.FileSystem.DeleteFile(strFile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)

            End If

            'Create the CO2 factors file
            Using file As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(strFile, False)

            'write the co2 file header
            line = AppStrings.CO2FactorsHeader
            file.WriteLine(line)

            ' Iterates every row of m_CO2, so it writes whatever the table holds at call time,
            ' which is the default table in the constructor path.
            For i As Integer = 0 To m_CO2.Length - 1

                line = m_CO2(i).utility + "|"
                line &= Format(m_CO2(i).co2Factor, "") + "|"
                line &= (m_CO2(i).units)

                file.WriteLine(line)

            Next i

            With file
                .Flush()
                .Close()
                .Dispose()
            End With
            End Using

        Catch objException As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when at least one data line after the header was parsed. Any exception,
    ''' such as a line with fewer than three fields or a factor Double.Parse rejects, returns False
    ''' through the Catch. The caller then replaces the partly filled table.
    ''' </summary>
    Private Function ReadDefaults(ByVal strFile As String) As Boolean

        Try

            If My.Computer.FileSystem.FileExists(strFile) Then

                Dim line As String

                Using file As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(strFile, System.Text.Encoding.UTF8)

                'skip the header
                line = file.ReadLine

                Dim lineCount As Integer = 0
                ' Reset before reading so rows from an earlier table are not kept; each data line
                ' then grows the array by one with ReDim Preserve, e.g. the third data line makes
                ' it indexes 0 to 2.
                ReDim m_CO2(0)
                Dim items() As String

                Do Until file.EndOfStream
                    line = file.ReadLine
                    lineCount += 1
                    ReDim Preserve m_CO2(lineCount - 1)

                    ' A line such as "Gas|0.184|kg/kWh" splits into three items. Double.Parse uses
                    ' the current culture, so a factor written with a different decimal separator
                    ' can fail or misread.
                    items = line.Split("|")

                    m_CO2(lineCount - 1).utility = items(0)
                    m_CO2(lineCount - 1).co2Factor = Double.Parse(items(1))
                    m_CO2(lineCount - 1).units = items(2)

                Loop
                ' A file holding only the header yields zero rows; returning False here lets the
                ' constructor substitute the defaults.
                If lineCount = 0 Then Return False

                With file
                    .Close()
                    .Dispose()
                End With

                Return True
                End Using

            End If

        Catch objexception As Exception


        End Try

        Return False

    End Function

    ''' <summary>
    ''' Linear search for the first row whose utility equals the given name. When no row matches,
    ''' the result carries the requested name, a zero factor and empty units, so callers get zero
    ''' emissions rather than an error.
    ''' </summary>
    Public Function GetCO2Factor(ByVal Utility As String) As CO2Factor

        Dim i As Integer

        For i = 0 To m_CO2.Length - 1
            If m_CO2(i).utility = Utility Then
                Return m_CO2(i)

            End If
        Next i
        ' Assigning to the function name builds the return value that is returned when the
        ' function ends.
        GetCO2Factor.units = ""
        GetCO2Factor.utility = Utility
        GetCO2Factor.co2Factor = 0

    End Function


End Class


''' <summary>
''' Per-channel connection data for three current channels and one voltage reference: phase
''' assignments, reversal flags, multipliers and the last measured angles and currents, plus the
''' phase-angle calculations built on them.
''' </summary>
Public Class cConnectionInfo

    Dim mnC1Phase As Integer
    Dim mnC2Phase As Integer
    Dim mnC3Phase As Integer

    Dim mdblCurrent1Multiplier As Double
    Dim mdblCurrent2Multiplier As Double
    Dim mdblCurrent3Multiplier As Double

    'if the CT is attached to this channel in reverse
    'Invert the displayed power data if true
    Dim mnVPhase As Integer
    Dim mbC1Reversed As Boolean
    Dim mbC2Reversed As Boolean
    Dim mbC3Reversed As Boolean

    Dim m_Angle1 As Single
    Dim m_Angle2 As Single
    Dim m_Angle3 As Single

    Dim m_Current1 As Single
    Dim m_Current2 As Single
    Dim m_Current3 As Single

    ''' <summary>
    ''' Only stored and copied here; nothing in this class checks it before DoAutoSetVoltagePhase is
    ''' called.
    ''' </summary>
    Dim mbAutoSetVoltagePhase As Boolean = True

    ''' <summary>
    ''' Readings below this value are treated as zero by GetCurrent, and through it by GetShiftAngle
    ''' and PowerFactor.
    ''' </summary>
    Dim mCurrentThreshold As Single = 0.2

    Public Property Angle1() As Single
        Get
            Return m_Angle1
        End Get
        Set(ByVal Value As Single)
            m_Angle1 = Value
        End Set
    End Property

    Public Property Angle2() As Single
        Get
            Return m_Angle2
        End Get
        Set(ByVal Value As Single)
            m_Angle2 = Value
        End Set
    End Property

    Public Property Angle3() As Single
        Get
            Return m_Angle3
        End Get
        Set(ByVal Value As Single)
            m_Angle3 = Value
        End Set
    End Property

    Public Property Current1() As Single
        Get
            Return m_Current1
        End Get
        Set(ByVal Value As Single)
            m_Current1 = Value
        End Set
    End Property

    Public Property Current2() As Single
        Get
            Return m_Current2
        End Get
        Set(ByVal Value As Single)
            m_Current2 = Value
        End Set
    End Property

    Public Property Current3() As Single
        Get
            Return m_Current3
        End Get
        Set(ByVal Value As Single)
            m_Current3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Channel n starts on phase n with the voltage on phase 1, no reversal and unit multipliers;
    ''' angles and currents start at zero, so IsSet is False until readings are assigned.
    ''' </summary>
    Public Sub New()
        mnC1Phase = 1
        mnC2Phase = 2
        mnC3Phase = 3
        mnVPhase = 1

        mbC1Reversed = False
        mbC2Reversed = False
        mbC3Reversed = False

        mdblCurrent1Multiplier = 1
        mdblCurrent2Multiplier = 1
        mdblCurrent3Multiplier = 1

    End Sub


    Public Property C1Phase() As Integer
        Get
            Return mnC1Phase
        End Get
        Set(ByVal Value As Integer)
            mnC1Phase = Value
        End Set

    End Property

    ''' <summary>
    ''' Default indexed property, so obj(2) reads channel 2's phase. Channels outside 1 to 3 read as
    ''' 0, and setting one has no effect.
    ''' </summary>
    Default Public Property ChannelPhase(ByVal nChannel As Integer) As Integer
        Get
            Select Case nChannel
                Case 1
                    Return mnC1Phase
                Case 2
                    Return mnC2Phase
                Case 3
                    Return mnC3Phase
            End Select
        End Get
        Set(ByVal Value As Integer)
            Select Case nChannel
                Case 1
                    mnC1Phase = Value
                Case 2
                    mnC2Phase = Value
                Case 3
                    mnC3Phase = Value
            End Select
        End Set

    End Property

    Public Property C2Phase() As Integer
        Get
            Return mnC2Phase
        End Get
        Set(ByVal Value As Integer)
            mnC2Phase = Value
        End Set

    End Property

    Public Property C3Phase() As Integer
        Get
            Return mnC3Phase
        End Get
        Set(ByVal Value As Integer)
            mnC3Phase = Value
        End Set

    End Property

    Public Property Current1Multiplier() As Double
        Get
            Return mdblCurrent1Multiplier
        End Get
        Set(ByVal Value As Double)
            mdblCurrent1Multiplier = Value
        End Set

    End Property

    Public Property Current2Multiplier() As Double
        Get
            Return mdblCurrent2Multiplier
        End Get
        Set(ByVal Value As Double)
            mdblCurrent2Multiplier = Value
        End Set

    End Property

    Public Property Current3Multiplier() As Double
        Get
            Return mdblCurrent3Multiplier
        End Get
        Set(ByVal Value As Double)
            mdblCurrent3Multiplier = Value
        End Set

    End Property

    Public Property VPhase() As Integer
        Get
            Return mnVPhase
        End Get
        Set(ByVal Value As Integer)
            mnVPhase = Value
        End Set

    End Property

    ''' <summary>
    ''' Voltage angle seen by a channel, relative to the phase it is wired to. For example, channel
    ''' phase 2 with VPhase 1 gives 240, and phase 3 with VPhase 1 gives 120. An unmatched phase or
    ''' VPhase value falls through and returns 0.
    ''' </summary>
    Public ReadOnly Property VoltageAngle(ByVal nChannel As Integer) As Single
        Get

            Select Case ChannelPhase(nChannel)

                Case 1
                    If mnVPhase = 1 Then
                        Return 0
                    ElseIf mnVPhase = 2 Then
                        Return 120
                    ElseIf mnVPhase = 3 Then
                        Return 240
                    End If

                Case 2
                    If mnVPhase = 1 Then
                        Return 240
                    ElseIf mnVPhase = 2 Then
                        Return 0
                    ElseIf mnVPhase = 3 Then
                        Return 120
                    End If

                Case 3
                    If mnVPhase = 1 Then
                        Return 120
                    ElseIf mnVPhase = 2 Then
                        Return 240
                    ElseIf mnVPhase = 3 Then
                        Return 0
                    End If

            End Select

        End Get

    End Property

    ''' <summary>
    ''' Cosine of the shift angle, negated when the shift is negative: a shift of 60 gives 0.5 and
    ''' -30 gives about -0.866. A channel whose current is below the threshold gives 0.
    ''' </summary>
    Public ReadOnly Property PowerFactor(ByVal nChannel As Integer) As Object
        Get
            If GetCurrent(nChannel) = 0 Then Return 0
            If GetShiftAngle(nChannel) < 0 Then
                Return -System.Math.Cos(System.Math.PI * GetShiftAngle(nChannel) / 180)
            Else
                Return System.Math.Cos(System.Math.PI * GetShiftAngle(nChannel) / 180)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Indexed view over the three Cn Reversed fields; a channel outside 1 to 3 reads as False and
    ''' ignores writes.
    ''' </summary>
    Public Property Reversed(ByVal nChannel As Integer) As Boolean
        Get

            Select Case nChannel
                Case 1
                    Return mbC1Reversed
                Case 2
                    Return mbC2Reversed
                Case 3
                    Return mbC3Reversed
            End Select

        End Get

        Set(ByVal Value As Boolean)
            Select Case nChannel
                Case 1
                    mbC1Reversed = Value
                Case 2
                    mbC2Reversed = Value
                Case 3
                    mbC3Reversed = Value
            End Select

        End Set

    End Property

    Public Property C1Reversed() As Boolean
        Get
            Return mbC1Reversed
        End Get
        Set(ByVal Value As Boolean)
            mbC1Reversed = Value
        End Set

    End Property

    Public Property C2Reversed() As Boolean
        Get
            Return mbC2Reversed
        End Get
        Set(ByVal Value As Boolean)
            mbC2Reversed = Value
        End Set
    End Property

    Public Property C3Reversed() As Boolean
        Get
            Return mbC3Reversed
        End Get
        Set(ByVal Value As Boolean)
            mbC3Reversed = Value
        End Set

    End Property

    Public Property AutoSetVoltagePhase() As Boolean
        Get
            Return mbAutoSetVoltagePhase
        End Get

        Set(ByVal Value As Boolean)
            mbAutoSetVoltagePhase = Value
        End Set

    End Property

    ''' <summary>
    ''' Maps a phase number to its measured angle; any value other than 1, 2 or 3 throws, which
    ''' CheckPhaseRotation relies on phase settings to avoid.
    ''' </summary>
    Public Function GetAngle(ByVal phase As Integer) As Single

        Select Case phase

            Case 1
                Return Angle1
            Case 2
                Return Angle2
            Case 3
                Return Angle3

            Case Else
                Throw New Exception("Incorrect phase value - " & phase)

        End Select

    End Function

    ''' <summary>
    ''' The parameter is untyped under Option Strict Off. A channel outside 1 to 3 leaves Result at
    ''' 0, which is below the threshold. Returning Nothing from a Single function yields 0, so
    ''' callers test the result against 0.
    ''' </summary>
    Public Function GetCurrent(ByVal nChannel) As Single

        Dim Result As Single = 0.0F

        Select Case nChannel
            Case 1
                Result = Current1
            Case 2
                Result = Current2
            Case 3
                Result = Current3
        End Select

        If Result < mCurrentThreshold Then
            'Ignore current if lower than threshold (False measurement)
            Return Nothing
        Else
            Return Result
        End If

    End Function

    ''' <summary>
    ''' Copies every stored setting and reading into a new instance through its properties; the
    ''' threshold is not copied but starts at the same default in the new object.
    ''' </summary>
    Public Function Clone() As cConnectionInfo

        Dim p As New cConnectionInfo()

        With p
            .C1Phase = Me.mnC1Phase
            .C2Phase = Me.mnC2Phase
            .C3Phase = Me.mnC3Phase
            .C1Reversed = Me.mbC1Reversed
            .C2Reversed = Me.mbC2Reversed
            .C3Reversed = Me.mbC3Reversed
            .Current1Multiplier = Me.mdblCurrent1Multiplier
            .Current2Multiplier = Me.mdblCurrent2Multiplier
            .Current3Multiplier = Me.mdblCurrent3Multiplier
            .VPhase = Me.mnVPhase
            .Angle1 = Me.m_Angle1
            .Angle2 = Me.m_Angle2
            .Angle3 = Me.m_Angle3
            .Current1 = Me.m_Current1
            .Current2 = Me.m_Current2
            .Current3 = Me.m_Current3
            .AutoSetVoltagePhase = Me.mbAutoSetVoltagePhase
        End With

        Return p

    End Function

    Public Function CheckPhaseRotation() As Boolean
        'Return true if the phases are valid, false if they overlap

        'The sum of the difference between channel angles
        'should be less or equal to 360 if the phases are correctly set
        'NOTE - This function does not yet take into account the shift angle.

        Dim currentAngle As Single = Angle1
        Dim nextAngle As Single = Angle2
        Dim lastAngle As Single = Angle3

        currentAngle = GetAngle(C1Phase)
        nextAngle = GetAngle(C2Phase)
        lastAngle = GetAngle(C3Phase)

        Dim phaseSum As Single = 0 'sum of the difference between successive channel angles

        ' With phases 1, 2, 3 and angles 0, 240, 120 the differences are -240+360=120 and
        ' 240-120=120, for a sum of 240, which is valid. Angles 0, 120, 240 give 240 and 240, for
        ' a sum of 480, which is invalid.
        Dim dIFF As Single = currentAngle - nextAngle 'difference between successive channels
        If dIFF < 0 Then dIFF += 360
        phaseSum += dIFF

        dIFF = nextAngle - lastAngle
        If dIFF < 0 Then dIFF += 360
        phaseSum += dIFF

        ' Only two gaps are summed, from the first to the second channel and from the second to
        ' the third.
        If phaseSum <= 360 Then
            Return True

        Else
            Return False

        End If

    End Function

    Public Function DoAutoSetVoltagePhase() As Integer
        'This function is called if autosetvoltagephase is true, and iterates
        'the possible voltage connection points, summing how far each channel's
        'shift angle lies outside the valid range.
        'The connection with the lowest total is set and returned as the one to use.


        Dim shiftAngle As Single = 0

        Dim i, j As Integer
        ' Index 0 is unused so that each VPhase value 1 to 3 indexes its own total directly.
        Dim RadiusArray() As Single = {0, 0, 0, 0}
        For i = 1 To 3
            ' Setting VPhase here changes what VoltageAngle, and therefore GetShiftAngle, returns
            ' for this pass; the loop leaves VPhase at 3 until the final assignment below.
            Me.VPhase = i
            For j = 1 To 3
                shiftAngle = Me.GetShiftAngle(j)
                If shiftAngle < -30 Then
                    ' A shift of -40 adds 10, and a shift of 100 adds 10 through the next branch.
                    ' Channels with shifts from -30 to 90, or with currents below the threshold,
                    ' add nothing.
                    RadiusArray(i) += -30 - shiftAngle
                ElseIf shiftAngle > 90 Then
                    RadiusArray(i) += shiftAngle - 90
                Else
                    'Valid if -30 <= shift Angle <= 90
                End If
            Next j
        Next i

        'Find the lowest total radius, this is the best connection point for this probe
        Dim min As Integer = 1
        ' The strict comparison keeps the lower VPhase on a tie, so equal totals resolve to 1
        ' before 2 or 3.
        For i = 2 To 3
            If RadiusArray(i) < RadiusArray(min) Then min = i
        Next i

        ' Leaves the object set to the winning voltage phase, so later shift angles and power
        ' factors use it.
        Me.VPhase = min
        Return min

    End Function

    ''' <summary>
    ''' Voltage angle minus the channel's measured angle, wrapped into the range -180 to 180. For
    ''' example, channel 1 on phase 1 with VPhase 2 and Angle1 350 gives 120-350=-230, then
    ''' +360=130.
    ''' </summary>
    Public Function GetShiftAngle(ByVal nChannel As Integer) As Single
        Dim ShiftAngle As Single

        If Me.GetCurrent(nChannel) = 0 Then Return 0

        ShiftAngle = Me.VoltageAngle(nChannel)

        ' Each matched case also clears that channel's Reversed flag. Computing a shift angle
        ' therefore discards any reversal set earlier, including during DoAutoSetVoltagePhase and
        ' PowerFactor.
        Select Case nChannel
            Case 1
                Me.Reversed(nChannel) = False
                ShiftAngle = ShiftAngle - Me.Angle1
            Case 2
                Me.Reversed(nChannel) = False
                ShiftAngle = ShiftAngle - Me.Angle2
            Case 3
                Me.Reversed(nChannel) = False
                ShiftAngle = ShiftAngle - Me.Angle3
        End Select

        If ShiftAngle > 180 Then
            ShiftAngle -= 360
        ElseIf ShiftAngle < -180 Then
            ShiftAngle += 360
        End If

        Return ShiftAngle

    End Function

    ''' <summary>
    ''' Counts as unset only when all six angle and current readings are exactly zero; any single
    ''' nonzero reading makes it True.
    ''' </summary>
    Public Function IsSet() As Boolean

        If Me.Angle1 = 0 And _
           Me.Angle2 = 0 And _
           Me.Angle3 = 0 And _
           Me.Current1 = 0 And _
           Me.Current2 = 0 And _
           Me.Current3 = 0 Then
            Return False

        Else
            Return True

        End If

    End Function

End Class
