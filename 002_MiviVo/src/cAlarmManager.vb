' Holds a high and a low alarm level, kept as current values apart from separate cost levels, and
' converts them to and from energy, power, cost or CO2 through the attached cData object. Setting
' Data seeds the levels from the data's range. DisplayAlarms builds a DataView row filter from the
' data's date filter and these levels, then binds the view to the grid passed to SetGrid. Both
' Data and SetGrid must be set before DisplayAlarms runs. Update raises AlarmLevelsChanged and
' marks the levels dirty.
Option Strict Off

Imports System.Math

Public Class cAlarmManager


    Public Event AlarmLevelsChanged()

    ''' <summary>
    ''' Set by Update and by callers through DirtyFlag; nothing in this class clears it.
    ''' </summary>
    Private mbDirtyFlag As Boolean


    Public Property DirtyFlag() As Boolean
        Get
            Return mbDirtyFlag
        End Get
        Set(ByVal Value As Boolean)
            mbDirtyFlag = Value
        End Set
    End Property

    Public Sub Update()
        RaiseEvent AlarmLevelsChanged()
        mbDirtyFlag = True
    End Sub

    Private mbShowHigh As Boolean, mbShowLow As Boolean
    Private mdblHighAlarm As Double, mdblLowAlarm As Double
    Private mdblHighCostAlarm As Double, mdblLowCostAlarm As Double
    Private mnVariable As Integer

    Private C1FlexAlarms As C1.Win.C1FlexGrid.C1FlexGrid

    ''' <summary>
    ''' Makes the grid read-only with no row-header column. Row 0 becomes the fixed header, bold,
    ''' word-wrapped, centred and 30 high.
    ''' </summary>
    Public Sub SetGrid(ByRef C1FlexGrid As C1.Win.C1FlexGrid.C1FlexGrid)
        ' Set Style
        Dim style As C1.Win.C1FlexGrid.CellStyle

        C1FlexAlarms = C1FlexGrid
        With C1FlexAlarms
            .ScrollBars = ScrollBars.Vertical

            .ExtendLastCol = True
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
            .FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
            .AllowAddNew = False
            .AllowDelete = False
            .AllowEditing = False

            .Cols.Fixed = 0

            style = .Styles.Add("Bold")
            style.Font = _
                    New Font(C1FlexAlarms.Font, System.Drawing.FontStyle.Bold)

            .Rows(0).Style = .Styles("Bold")
            .Rows(0).Height = 30
            .Rows(0).Style.WordWrap = True
            .Rows(0).Style.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            .Rows.Fixed = 1

        End With
    End Sub

    ''' <summary>
    ''' nVariable selects the unit: 0 current, 1 energy, 2 power, 3 cost, 4 CO2, matching the column
    ''' names used in DisplayAlarms. Cost has its own stored level, and the others are derived from
    ''' the stored current level. Any other value returns 0.
    ''' </summary>
    Public Function GetHighAlarm(ByVal nVariable As Integer) As Double
        Select Case nVariable
            Case 0
                Return mdblHighAlarm
            Case 1
                Return mobjData.kWhFromCurrent(mdblHighAlarm)
            Case 2
                Return mobjData.kWFromCurrent(mdblHighAlarm)
            Case 3
                Return mdblHighCostAlarm
            Case 4
                Return mobjData.CO2Factor * mobjData.kWhFromCurrent(mdblHighAlarm)
        End Select
    End Function

    ''' <summary>
    ''' Converts the level back to current before storing it, except cost, which is stored as given;
    ''' any other nVariable changes nothing.
    ''' </summary>
    Public Sub SetHighAlarm(ByVal nVariable As Integer, ByVal dblAlarmLevel As Double)
        Select Case nVariable
            Case 0
                mdblHighAlarm = dblAlarmLevel
            Case 1
                mdblHighAlarm = mobjData.CurrentFromKWh(dblAlarmLevel)
            Case 2
                mdblHighAlarm = mobjData.CurrentFromKW(dblAlarmLevel)
            Case 3
                mdblHighCostAlarm = dblAlarmLevel
            Case 4
                ' CO2 is kWh times CO2Factor, so dividing first gives kWh: factor 0.5 and level 20
                ' give 40 kWh, then the matching current. With a zero factor the level is taken as
                ' kWh unchanged.
                If mobjData.CO2Factor <> 0 Then
                    dblAlarmLevel = dblAlarmLevel / mobjData.CO2Factor
                End If
                mdblHighAlarm = mobjData.CurrentFromKWh(dblAlarmLevel)
        End Select
    End Sub


    ''' <summary>
    ''' Mirror of GetHighAlarm for the low level, with the same unit codes and 0 for an unknown
    ''' code.
    ''' </summary>
    Public Function GetLowAlarm(ByVal nVariable As Integer) As Double
        Select Case nVariable
            Case 0
                Return mdblLowAlarm
            Case 1
                Return mobjData.kWhFromCurrent(mdblLowAlarm)
            Case 2
                Return mobjData.kWFromCurrent(mdblLowAlarm)
            Case 3
                Return mdblLowCostAlarm
            Case 4
                Return mobjData.CO2Factor * mobjData.kWhFromCurrent(mdblLowAlarm)
        End Select
    End Function

    ''' <summary>
    ''' Mirror of SetHighAlarm for the low level, including the zero CO2Factor case.
    ''' </summary>
    Public Sub SetLowAlarm(ByVal nVariable As Integer, ByVal dblAlarmLevel As Double)
        Select Case nVariable
            Case 0
                mdblLowAlarm = dblAlarmLevel
            Case 1
                mdblLowAlarm = mobjData.CurrentFromKWh(dblAlarmLevel)
            Case 2
                mdblLowAlarm = mobjData.CurrentFromKW(dblAlarmLevel)
            Case 3
                mdblLowCostAlarm = dblAlarmLevel
            Case 4
                If mobjData.CO2Factor <> 0 Then
                    dblAlarmLevel = dblAlarmLevel / mobjData.CO2Factor
                End If
                mdblLowAlarm = mobjData.CurrentFromKWh(dblAlarmLevel)
        End Select
    End Sub

    Private mobjData As cData
    ''' <summary>
    ''' Assigning data resets all four levels. With Min 10 and Range 100 the current levels become
    ''' 105 and 15. With CostMin 2 and CostRange 40 the cost levels become 40 and 2, so the low cost
    ''' level sits at the minimum.
    ''' </summary>
    Friend Property Data() As cData
        Get
            Return mobjData
        End Get
        Set(ByVal Value As cData)
            mobjData = Value
            mdblHighAlarm = Value.Min + 0.95 * Value.Range
            mdblLowAlarm = Value.Min + 0.05 * Value.Range
            mdblHighCostAlarm = Value.CostMin + 0.95 * Value.CostRange
            mdblLowCostAlarm = Value.CostMin
        End Set
    End Property

    ''' <summary>
    ''' Only stored here; DisplayAlarms takes its own high and low flags and does not read this.
    ''' </summary>
    Public Property ShowHigh() As Boolean
        Get
            Return mbShowHigh
        End Get
        Set(ByVal Value As Boolean)
            If mbShowHigh <> Value Then
                mbShowHigh = Value
            End If
        End Set
    End Property

    Public Property ShowLow() As Boolean
        Get
            Return mbShowLow
        End Get
        Set(ByVal Value As Boolean)
            If mbShowLow <> Value Then
                mbShowLow = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The flags choose the comparisons. For current with high 105, low 15 and date filter X, both
    ''' flags give "(X) AND (Current &gt; 105 OR Current &lt; 15)".
    ''' </summary>
    Public Sub DisplayAlarms(ByVal nVariable As Integer, ByVal bHigh As Boolean, ByVal bLow As Boolean, ByRef _appStrings As ApplicationStrings)
        Dim strFilter As String
        Dim dvAlarms As DataView
        Dim dblHigh As Double
        Dim dblLow As Double
        Dim strVariable As String

        mnVariable = nVariable

        Select Case nVariable
            Case 0
                strVariable = "Current"
                dblHigh = mdblHighAlarm
                dblLow = mdblLowAlarm
            Case 1
                strVariable = "Energy"
                dblHigh = mobjData.kWhFromCurrent(mdblHighAlarm)
                dblLow = mobjData.kWhFromCurrent(mdblLowAlarm)
            Case 2
                strVariable = "Power"
                dblHigh = mobjData.kWFromCurrent(mdblHighAlarm)
                dblLow = mobjData.kWFromCurrent(mdblLowAlarm)
            Case 3
                strVariable = "Cost"
                dblHigh = mdblHighCostAlarm
                dblLow = mdblLowCostAlarm
            Case 4
                strVariable = "CO2"
                dblHigh = (mobjData.CO2Factor * mobjData.kWhFromCurrent(mdblHighAlarm))
                dblLow = (mobjData.CO2Factor * mobjData.kWhFromCurrent(mdblLowAlarm))
        End Select

        With C1FlexAlarms
            dvAlarms = mobjData.AlarmDataView
            strFilter = mobjData.DateFilter

            ' Parentheses keep any OR inside the date filter from binding to the alarm conditions
            ' appended after it.
            If strFilter <> Nothing Then strFilter = "(" & strFilter & ")"

            If bHigh And bLow Then
                If strFilter <> Nothing Then strFilter = strFilter & " AND "
                ' Numbers are written with gFileCulture rather than the thread culture, so the
                ' decimal separator in the filter text does not follow user settings.
                strFilter = strFilter & "(" & strVariable & " > " & dblHigh.ToString(gFileCulture)
                strFilter = strFilter & " OR "
                strFilter = strFilter & strVariable & " < " & dblLow.ToString(gFileCulture) & ")"
            ElseIf bHigh Then
                If strFilter <> Nothing Then strFilter = strFilter & " AND "
                strFilter = strFilter & strVariable & " > " & dblHigh.ToString(gFileCulture)
            ElseIf bLow Then
                If strFilter <> Nothing Then strFilter = strFilter & " AND "
                strFilter = strFilter & strVariable & " < " & dblLow.ToString(gFileCulture)
            Else
                'ok there are no alarms active so display nothing
                If strFilter <> Nothing Then strFilter = strFilter & " AND "
                ' With both flags off, the condition is "above high AND below low", which matches
                ' no row whenever high is not below low.
                strFilter = strFilter & strVariable & " > " & dblHigh.ToString(gFileCulture)
                strFilter = strFilter & " AND "
                strFilter = strFilter & strVariable & " < " & dblLow.ToString(gFileCulture)
            End If

            ' The grid is rebound and its columns reformatted only when the filter text changes,
            ' so repeated calls with the same settings leave the grid as it is.
            If dvAlarms.RowFilter <> strFilter Then
                dvAlarms.RowFilter = strFilter

                ' Set the grid to the alarm dataview
                .DataSource = dvAlarms
                'Expose selected fields, hide the rest so that the data will be laid out correctly
                .Cols("TariffItem").Visible = False
                .Cols("Count").Visible = False
                ' "ddd" puts the short day name before the date, separated by a tab.
                .Cols("DateTime").Format = "ddd" & vbTab & _appStrings.StrDateFormat & " " & _appStrings.StrTimeFormat24
                .Cols("DateTime").Caption = _appStrings.ProSurveyDateTime

                ' Sizing runs after the format is set so the width fits the formatted day, date
                ' and time text.
                .AutoSizeCol(.Cols("DateTime").Index)

                .Cols("Energy").Format = _appStrings.StrDecimal1Format
                .Cols("Current").Format = _appStrings.StrDecimal1Format
                .Cols("Cost").Format = _appStrings.StrDecimal2Format
                .Cols("Power").Format = _appStrings.StrDecimal1Format
                .Cols("CO2").Format = _appStrings.StrDecimal1Format

            End If
        End With
    End Sub
End Class
