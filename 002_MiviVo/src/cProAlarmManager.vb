' Keeps a high and a low alarm threshold for each of eleven measured quantities, indexed 0 to 10,
' and shows the data rows that break them in a C1FlexGrid. Assigning Data seeds every threshold
' from that data's Min and Range. The Get and Set alarm methods then read or change one threshold
' by index. DisplayAlarms turns the chosen thresholds and the data's DateFilter into a RowFilter
' on the data's AlarmDataView and binds that view to the grid. SetGrid and Data must both be set
' before DisplayAlarms, which uses the grid and data without checking for Nothing.
Option Strict On

Imports C1.Win.C1FlexGrid
Public Class cProAlarmManager

    Public Event AlarmLevelsChanged()

    ''' <summary>
    ''' Set True only by Update; clearing it is left to callers through DirtyFlag.
    ''' </summary>
    Private mbDirtyFlag As Boolean

    ''' <summary>
    ''' ShowHigh and ShowLow are only stored. DisplayAlarms takes its own high and low flags as
    ''' arguments instead of reading these.
    ''' </summary>
    Private mbShowHigh As Boolean
    Private mbShowLow As Boolean

    ''' <summary>
    ''' There is one high/low pair per quantity. The index used by the Get and Set methods and by
    ''' DisplayAlarms is 0-2 currents, 3 voltage, 4 power factor, 5 energy, 6 power, 7 cost, 8 CO2,
    ''' 9 kVA and 10 kVArh.
    ''' </summary>
    Private mdblHighCurrent1Alarm As Double
    Private mdblLowCurrent1Alarm As Double
    Private mdblHighCurrent2Alarm As Double
    Private mdblLowCurrent2Alarm As Double
    Private mdblHighCurrent3Alarm As Double
    Private mdblLowCurrent3Alarm As Double
    Private mdblHighVoltageAlarm As Double
    Private mdblLowVoltageAlarm As Double
    Private mdblHighPowerFactorAlarm As Double
    Private mdblLowPowerFactorAlarm As Double
    Private mdblHighEnergyAlarm As Double
    Private mdblLowEnergyAlarm As Double
    Private mdblHighPowerAlarm As Double
    Private mdblLowPowerAlarm As Double
    Private mdblHighKVAAlarm As Double
    Private mdblLowKVAAlarm As Double
    Private mdblHighKVArhAlarm As Double
    Private mdblLowKVArhAlarm As Double
    Private mdblHighCostAlarm As Double
    Private mdblLowCostAlarm As Double
    Private mdblHighCO2Alarm As Double
    Private mdblLowCO2Alarm As Double

    Private mnVariable As Integer
    Private mobjData As cProData
    Private C1FlexAlarms As C1FlexGrid

    Public Property DirtyFlag() As Boolean
        Get
            Return mbDirtyFlag
        End Get
        Set(ByVal Value As Boolean)
            mbDirtyFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' The event is raised before the flag is set, so handlers still see the previous DirtyFlag
    ''' value. The alarm setters and the Data setter do not call this, so callers must call it
    ''' themselves to notify listeners.
    ''' </summary>
    Public Sub Update()
        RaiseEvent AlarmLevelsChanged()
        mbDirtyFlag = True
    End Sub

    ''' <summary>
    ''' Keeps the grid reference for DisplayAlarms and makes it a read-only view with no row-header
    ''' column and a bold, wrapped, centred header row 30 pixels high.
    ''' </summary>
    Public Sub SetGrid(ByRef C1FlexGrid As C1FlexGrid)

        Dim cs As CellStyle

        C1FlexAlarms = C1FlexGrid

        With C1FlexAlarms
            .ScrollBars = Windows.Forms.ScrollBars.Both
            .ExtendLastCol = True
            .HighLight = HighLightEnum.WithFocus 'HighLightWithFocus
            .FocusRect = FocusRectEnum.None 'NoFocusRect
            .AllowAddNew = False
            .AllowDelete = False
            .AllowEditing = False

            .Cols.Fixed = 0
            ' A named style is added to the grid's style collection and applied to row 0. Its font
            ' copies the grid's own font with bold added.
            cs = .Styles.Add("Bold")
            cs.Font = New Drawing.Font(C1FlexAlarms.Font, FontStyle.Bold)
            .Rows(0).Style = .Styles("Bold")
            .Rows(0).Height = 30
            .Rows(0).Style.WordWrap = True
            .Rows(0).Style.TextAlign = TextAlignEnum.CenterCenter
            .Rows.Fixed = 1
        End With

    End Sub

    ''' <summary>
    ''' Any index outside 0 to 10 matches no case and returns 0.0, the Double default.
    ''' </summary>
    Public Function GetHighAlarm(ByVal nVariable As Integer) As Double
        Select Case nVariable
            Case 0
                Return mdblHighCurrent1Alarm
            Case 1
                Return mdblHighCurrent2Alarm
            Case 2
                Return mdblHighCurrent3Alarm
            Case 3
                Return mdblHighVoltageAlarm
            Case 4
                Return mdblHighPowerFactorAlarm
            Case 5
                Return mdblHighEnergyAlarm
            Case 6
                Return mdblHighPowerAlarm
            Case 7
                Return mdblHighCostAlarm
            Case 8
                Return mdblHighCO2Alarm
            Case 9
                Return mdblHighKVAAlarm
            Case 10
                Return mdblHighKVArhAlarm
        End Select
    End Function

    ''' <summary>
    ''' An index outside 0 to 10 is ignored silently. The new level is stored without raising
    ''' AlarmLevelsChanged, so call Update afterwards.
    ''' </summary>
    Public Sub SetHighAlarm(ByVal nVariable As Integer, ByVal dblAlarmLevel As Double)
        Select Case nVariable
            Case 0
                mdblHighCurrent1Alarm = dblAlarmLevel
            Case 1
                mdblHighCurrent2Alarm = dblAlarmLevel
            Case 2
                mdblHighCurrent3Alarm = dblAlarmLevel
            Case 3
                mdblHighVoltageAlarm = dblAlarmLevel
            Case 4
                mdblHighPowerFactorAlarm = dblAlarmLevel
            Case 5
                mdblHighEnergyAlarm = dblAlarmLevel
            Case 6
                mdblHighPowerAlarm = dblAlarmLevel
            Case 7
                mdblHighCostAlarm = dblAlarmLevel
            Case 8
                mdblHighCO2Alarm = dblAlarmLevel
            Case 9
                mdblHighKVAAlarm = dblAlarmLevel
            Case 10
                mdblHighKVArhAlarm = dblAlarmLevel
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same index mapping as GetHighAlarm; an unknown index returns 0.0.
    ''' </summary>
    Public Function GetLowAlarm(ByVal nVariable As Integer) As Double
        Select Case nVariable
            Case 0
                Return mdblLowCurrent1Alarm
            Case 1
                Return mdblLowCurrent2Alarm
            Case 2
                Return mdblLowCurrent3Alarm
            Case 3
                Return mdblLowVoltageAlarm
            Case 4
                Return mdblLowPowerFactorAlarm
            Case 5
                Return mdblLowEnergyAlarm
            Case 6
                Return mdblLowPowerAlarm
            Case 7
                Return mdblLowCostAlarm
            Case 8
                Return mdblLowCO2Alarm
            Case 9
                Return mdblLowKVAAlarm
            Case 10
                Return mdblLowKVArhAlarm
        End Select
    End Function
    ''' <summary>
    ''' Uses the same index mapping as SetHighAlarm and likewise leaves notification to Update.
    ''' </summary>
    Public Sub SetLowAlarm(ByVal nVariable As Integer, ByVal dblAlarmLevel As Double)
        Select Case nVariable
            Case 0
                mdblLowCurrent1Alarm = dblAlarmLevel
            Case 1
                mdblLowCurrent2Alarm = dblAlarmLevel
            Case 2
                mdblLowCurrent3Alarm = dblAlarmLevel
            Case 3
                mdblLowVoltageAlarm = dblAlarmLevel
            Case 4
                mdblLowPowerFactorAlarm = dblAlarmLevel
            Case 5
                mdblLowEnergyAlarm = dblAlarmLevel
            Case 6
                mdblLowPowerAlarm = dblAlarmLevel
            Case 7
                mdblLowCostAlarm = dblAlarmLevel
            Case 8
                mdblLowCO2Alarm = dblAlarmLevel
            Case 9
                mdblLowKVAAlarm = dblAlarmLevel
            Case 10
                mdblLowKVArhAlarm = dblAlarmLevel
        End Select
    End Sub
    ''' <summary>
    ''' Assigning data overwrites every threshold, including any set through SetHighAlarm or
    ''' SetLowAlarm. It neither raises AlarmLevelsChanged nor sets DirtyFlag. A Nothing value is
    ''' stored and then fails at the first Min call.
    ''' </summary>
    Friend Property Data() As cProData
        Get
            Return mobjData
        End Get
        Set(ByVal Value As cProData)
            mobjData = Value
            ' High sits 95% and low 5% of the way from Min across Range. For Min 200 and Range 40,
            ' high is 200 + 38 = 238 and low is 200 + 2 = 202.
            mdblHighCurrent1Alarm = Value.Min(0) + 0.95 * Value.Range(0)
            mdblLowCurrent1Alarm = Value.Min(0) + 0.05 * Value.Range(0)
            mdblHighCurrent2Alarm = Value.Min(1) + 0.95 * Value.Range(1)
            mdblLowCurrent2Alarm = Value.Min(1) + 0.05 * Value.Range(1)
            mdblHighCurrent3Alarm = Value.Min(2) + 0.95 * Value.Range(2)
            mdblLowCurrent3Alarm = Value.Min(2) + 0.05 * Value.Range(2)
            mdblHighVoltageAlarm = Value.Min(3) + 0.95 * Value.Range(3)
            mdblLowVoltageAlarm = Value.Min(3) + 0.05 * Value.Range(3)
            mdblHighPowerFactorAlarm = Value.Min(4) + 0.95 * Value.Range(4)
            mdblLowPowerFactorAlarm = Value.Min(4) + 0.05 * Value.Range(4)
            mdblHighEnergyAlarm = Value.Min(5) + 0.95 * Value.Range(5)
            mdblLowEnergyAlarm = Value.Min(5) + 0.05 * Value.Range(5)
            mdblHighPowerAlarm = Value.Min(6) + 0.95 * Value.Range(6)
            mdblLowPowerAlarm = Value.Min(6) + 0.05 * Value.Range(6)
            mdblHighCostAlarm = Value.Min(7) + 0.95 * Value.Range(7)
            ' The cost and CO2 lows are set to Min itself rather than 5% above it, so their low
            ' filter only catches values below Min.
            mdblLowCostAlarm = Value.Min(7)
            mdblHighCO2Alarm = Value.Min(8) + 0.95 * Value.Range(8)
            mdblLowCO2Alarm = Value.Min(8)
            mdblHighKVAAlarm = Value.Min(9) + 0.95 * Value.Range(9)
            mdblLowKVAAlarm = Value.Min(9) + 0.05 * Value.Range(9)
            mdblHighKVArhAlarm = Value.Min(10) + 0.95 * Value.Range(10)
            mdblLowKVArhAlarm = Value.Min(10) + 0.05 * Value.Range(10)
        End Set
    End Property

    Public Property ShowHigh() As Boolean
        Get
            Return mbShowHigh
        End Get
        Set(ByVal value As Boolean)
            If (mbShowHigh <> value) Then
                mbShowHigh = value
            End If
        End Set
    End Property

    Public Property ShowLow() As Boolean
        Get
            Return mbShowLow
        End Get
        Set(ByVal value As Boolean)
            If (mbShowLow <> value) Then
                mbShowLow = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds a filter for one quantity and rebinds the grid only when that filter text differs
    ''' from the view's current one. bHigh and bLow pick the test. With both set, it keeps rows
    ''' above high or below low. With one set, it keeps that side only. With neither set, it keeps
    ''' rows that are above high and below low at once, which matches nothing while high exceeds
    ''' low.
    ''' </summary>
    Public Sub DisplayAlarms(ByVal nVariable As Integer, ByVal bHigh As Boolean, ByVal bLow As Boolean, ByRef _appStrings As ApplicationStrings)
        Dim dblHighAlarm As Double
        Dim strItem As String = Nothing
        Dim dblLowAlarm As Double

        mnVariable = nVariable

        ' strItem must be the view's column name, since it goes straight into the filter
        ' expression.
        Select Case nVariable
            Case 0
                strItem = "Current1"
                dblHighAlarm = mdblHighCurrent1Alarm
                dblLowAlarm = mdblLowCurrent1Alarm
            Case 1
                strItem = "Current2"
                dblHighAlarm = mdblHighCurrent2Alarm
                dblLowAlarm = mdblLowCurrent2Alarm
            Case 2
                strItem = "Current3"
                dblHighAlarm = mdblHighCurrent3Alarm
                dblLowAlarm = mdblLowCurrent3Alarm
            Case 3
                strItem = "Voltage"
                dblHighAlarm = mdblHighVoltageAlarm
                dblLowAlarm = mdblLowVoltageAlarm
            Case 4
                strItem = "Power Factor"
                ' The second assignment wins, so power factor is filtered on the PF column, the
                ' name used when the grid columns are set up below.
                strItem = "PF"
                dblHighAlarm = mdblHighPowerFactorAlarm
                dblLowAlarm = mdblLowPowerFactorAlarm
            Case 5
                strItem = "Energy"
                dblHighAlarm = mdblHighEnergyAlarm
                dblLowAlarm = mdblLowEnergyAlarm
            Case 6
                strItem = "Power"
                dblHighAlarm = mdblHighPowerAlarm
                dblLowAlarm = mdblLowPowerAlarm
            Case 7
                strItem = "Cost"
                dblHighAlarm = mdblHighCostAlarm
                dblLowAlarm = mdblLowCostAlarm
            Case 8
                strItem = "CO2"
                dblHighAlarm = mdblHighCO2Alarm
                dblLowAlarm = mdblLowCO2Alarm
            Case 9
                strItem = "kVA"
                dblHighAlarm = mdblHighKVAAlarm
                dblLowAlarm = mdblLowKVAAlarm
            Case 10
                strItem = "kVArh"
                dblHighAlarm = mdblHighKVArhAlarm
                dblLowAlarm = mdblLowKVArhAlarm
        End Select

        With C1FlexAlarms

            ' Both values come from the data assigned through Data, so a Nothing mobjData throws
            ' here.
            Dim oView As DataView = mobjData.AlarmDataView
            Dim strFilter As String = mobjData.DateFilter

            ' Wrapping the date filter in brackets keeps any OR inside it from binding to the
            ' alarm tests that are ANDed on after it.
            If strFilter <> vbNullString Then
                strFilter = "(" & strFilter & ")"
            End If
            ' Example with DateFilter X, voltage thresholds 238 and 202, and both flags set: (X)
            ' AND (Voltage > 238 OR Voltage < 202).
            If bHigh And bLow Then
                If strFilter <> vbNullString Then
                    strFilter = strFilter & " AND "
                End If
                ' Thresholds are written with gFileCulture rather than the thread's current
                ' culture, so the decimal separator in the filter comes from that culture alone.
                strFilter = strFilter & "(" & strItem & " > " & dblHighAlarm.ToString(gFileCulture)
                strFilter = strFilter & " OR " & strItem & " < " & dblLowAlarm.ToString(gFileCulture) & ")"

            ElseIf bHigh Then
                If strFilter <> vbNullString Then
                    strFilter = strFilter & " AND "
                End If
                strFilter = strFilter & strItem & " > " & dblHighAlarm.ToString(gFileCulture)

            ElseIf bLow Then
                If strFilter <> vbNullString Then
                    strFilter = strFilter & " AND "
                End If
                strFilter = strFilter & strItem & " < " & dblLowAlarm.ToString(gFileCulture)

            Else 'Neither High or Low has been checked
                ' Example with no date filter and thresholds 238 and 202: Voltage > 238 AND
                ' Voltage < 202, which no row meets, so the grid is left empty.
                If strFilter <> vbNullString Then
                    strFilter = strFilter & " AND "
                End If
                strFilter = strFilter & strItem & " > " & dblHighAlarm.ToString(gFileCulture)
                strFilter = strFilter & " AND "
                strFilter = strFilter & strItem & " < " & dblLowAlarm.ToString(gFileCulture)
            End If

            ' An unchanged filter skips rebinding and column setup entirely, so new captions or
            ' formats in _appStrings appear only after the filter text changes.
            If oView.RowFilter <> strFilter Then
                oView.RowFilter = strFilter

                ' Columns are fetched by name after binding, so the view must expose each of them
                ' or the lookup fails.
                .DataSource = oView
                .Cols("TariffItem").Visible = False
                .Cols("Count").Visible = False
                ' The format is a day-name abbreviation, a tab, then the application's date and
                ' 24-hour time formats. The column is then sized to fit that text.
                .Cols("DateTime").Format = "ddd" & vbTab & _appStrings.StrDateFormat & " " & _appStrings.StrTimeFormat24
                .Cols("DateTime").Caption = _appStrings.ProSurveyDateTime
                .AutoSizeCol(.Cols("DateTime").Index)
                .Cols("Current1").Width = 60
                .Cols("Current2").Width = 60
                .Cols("Current3").Width = 60
                .Cols("Voltage").Width = 60
                .Cols("PF").Width = 60
                .Cols("Energy").Width = 60
                .Cols("Power").Width = 60
                .Cols("Cost").Width = 60
                .Cols("CO2").Width = 60
                .Cols("Current1").Format = _appStrings.StrDecimal1Format
                .Cols("Current2").Format = _appStrings.StrDecimal1Format
                .Cols("Current3").Format = _appStrings.StrDecimal1Format
                .Cols("Voltage").Format = _appStrings.StrDecimal1Format
                .Cols("PF").Format = _appStrings.StrDecimal2Format
                .Cols("Energy").Format = _appStrings.StrDecimal1Format
                .Cols("Power").Format = _appStrings.StrDecimal1Format
                .Cols("Cost").Format = _appStrings.StrDecimal2Format
                .Cols("CO2").Format = _appStrings.StrDecimal1Format
                .Cols("Current1").Caption = _appStrings.SurveyCommonCboAlarmSelCurrent1
                .Cols("Current2").Caption = _appStrings.SurveyCommonCboAlarmSelCurrent2
                .Cols("Current3").Caption = _appStrings.SurveyCommonCboAlarmSelCurrent3
                .Cols("Voltage").Caption = _appStrings.SurveyCommonVoltage
                .Cols("PF").Caption = _appStrings.SurveyCommonPowerFactor
                .Cols("Energy").Caption = _appStrings.SurveyCommonEnergy
                .Cols("Power").Caption = _appStrings.SurveyCommonPower
                .Cols("Cost").Caption = _appStrings.SurveyCommonCost
                .Cols("CO2").Caption = _appStrings.SurveyCommonCboAlarmSelCo2
            End If
        End With

    End Sub

End Class
