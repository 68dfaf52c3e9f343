Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports MiviVo.ApplicationStrings

''' <summary>
''' Indexes 0 to 11 throughout this class are channel * 4 + quantity, with quantity 0 consumption, 1
''' cost, 2 energy and 3 CO2. For example, channel 2 energy is 4 + 2 = 6.
''' </summary>
Public Class cPulseAlarmManager
    ''' <summary>
    ''' The language is read once per instance when it is created. A language chosen afterwards is
    ''' not picked up by this instance.
    ''' </summary>
    Protected m_AppStrings As ApplicationStrings = CType(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)
    ''' <summary>
    ''' Read-only wrapper over m_AppStrings. DisplayAlarms reads every caption, date format and
    ''' number format through it, so all of those texts come from the language captured when this
    ''' instance was created.
    ''' </summary>
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_AppStrings
        End Get
    End Property


    ''' <summary>
    ''' Raised only from Update, and it carries no arguments, so a handler that needs the new levels
    ''' must read them back through GetHighAlarm or GetLowAlarm.
    ''' </summary>
    Public Event AlarmLevelsChanged()

    ''' <summary>
    ''' Update sets this to True, and otherwise it changes only through the DirtyFlag setter.
    ''' Nothing in this class clears it, so resetting it, for example after the levels are saved, is
    ''' up to the caller.
    ''' </summary>
    Private mbDirtyFlag As Boolean

    Public Property DirtyFlag() As Boolean
        Get
            DirtyFlag = mbDirtyFlag
        End Get
        Set(ByVal Value As Boolean)
            mbDirtyFlag = Value
        End Set
    End Property

    ''' <summary>
    ''' The event is raised before the flag is set, so handlers still see the earlier DirtyFlag
    ''' value.
    ''' </summary>
    Public Sub Update()
        RaiseEvent AlarmLevelsChanged()
        mbDirtyFlag = True
    End Sub

    ''' <summary>
    ''' Twenty-four alarm levels, one high and one low for each of the twelve indexes. They hold 0
    ''' until Data is assigned, which fills all of them. After that, SetHighAlarm and SetLowAlarm
    ''' change them one at a time.
    ''' </summary>
    Private m_C1HighConsumptionAlarm As Double
    Private m_C1LowConsumptionAlarm As Double
    Private m_C1HighCostAlarm As Double
    Private m_C1LowCostAlarm As Double
    Private m_C1HighEnergyAlarm As Double
    Private m_C1LowEnergyAlarm As Double
    Private m_C1HighCO2Alarm As Double
    Private m_C1LowCO2Alarm As Double

    Private m_C2HighConsumptionAlarm As Double
    Private m_C2LowConsumptionAlarm As Double
    Private m_C2HighCostAlarm As Double
    Private m_C2LowCostAlarm As Double
    Private m_C2HighEnergyAlarm As Double
    Private m_C2LowEnergyAlarm As Double
    Private m_C2HighCO2Alarm As Double
    Private m_C2LowCO2Alarm As Double

    Private m_C3HighConsumptionAlarm As Double
    Private m_C3LowConsumptionAlarm As Double
    Private m_C3HighCostAlarm As Double
    Private m_C3LowCostAlarm As Double
    Private m_C3HighEnergyAlarm As Double
    Private m_C3LowEnergyAlarm As Double
    Private m_C3HighCO2Alarm As Double
    Private m_C3LowCO2Alarm As Double

    ''' <summary>
    ''' DisplayAlarms stores the index it was last called with here.
    ''' </summary>
    Dim mnVariable As Integer
    ''' <summary>
    ''' Units text for each channel's consumption caption, set by SetChannelUnits. Until then it is
    ''' Nothing, which concatenates as an empty string, so the caption's third line reads "()".
    ''' </summary>
    Dim m_C1Units As String
    Dim m_C2Units As String
    Dim m_C3Units As String

    ''' <summary>
    ''' Supplies the alarm data view and the date filter used by DisplayAlarms, and the Min and
    ''' Range values behind the default levels. It must be assigned through Data before
    ''' DisplayAlarms runs.
    ''' </summary>
    Dim mobjData As cPulseData
    ''' <summary>
    ''' The grid passed to SetGrid, which DisplayAlarms binds to the filtered view.
    ''' </summary>
    Dim C1FlexAlarms As C1FlexGrid

    ''' <summary>
    ''' The grid is kept by reference, and DisplayAlarms binds to it, so SetGrid must be called
    ''' first. Row 0 becomes the fixed header row.
    ''' </summary>
    Public Sub SetGrid(ByRef C1FlexGrid As C1FlexGrid)
        C1FlexAlarms = C1FlexGrid
        With C1FlexAlarms
            .ScrollBars = ScrollBars.Both
            .ExtendLastCol = True
            .HighLight = HighLightEnum.WithFocus
            .FocusRect = FocusRectEnum.None
            ' With adding, deleting and editing all turned off, the grid only displays the
            ' filtered view, and the bound data cannot be changed through it.
            .AllowAddNew = False
            .AllowDelete = False
            .AllowEditing = False

            .Cols.Fixed = 0

            ' The bold font is built from the grid's font as it is at this call, so a font set on
            ' the grid later does not reach the header row.
            Dim b2 As CellStyle = C1FlexAlarms.Styles.Add("Bold")
            b2.Font = New Font(C1FlexAlarms.Font, FontStyle.Bold)

            .Rows(0).Style = .Styles("Bold")
            ' The tall, word-wrapped header fits the three-line captions (channel label, quantity,
            ' units) joined with vbCrLf below.
            .Rows(0).Height = 50
            .Rows(0).Style.WordWrap = True
            .Rows(0).Style.TextAlign = TextAlignEnum.CenterCenter
            ' With one fixed row, data binding fills row 0 with the column captions that
            ' DisplayAlarms sets.
            .Rows.Fixed = 1
        End With
    End Sub

    ''' <summary>
    ''' These values are read only when DisplayAlarms rebuilds the captions, so call this before the
    ''' first DisplayAlarms.
    ''' </summary>
    Public Sub SetChannelUnits(ByVal C1Units As String, ByVal C2Units As String, ByVal C3Units As String)
        m_C1Units = C1Units
        m_C2Units = C2Units
        m_C3Units = C3Units
    End Sub

    ''' <summary>
    ''' Uses the class's channel * 4 + quantity layout, so 9 returns channel 3's high cost level and
    ''' 4 returns channel 2's high consumption level.
    ''' </summary>
    Public Function GetHighAlarm(ByVal nVariable As Integer) As Double
        Select Case nVariable
            Case 0
                Return m_C1HighConsumptionAlarm
            Case 1
                Return m_C1HighCostAlarm
            Case 2
                Return m_C1HighEnergyAlarm
            Case 3
                Return m_C1HighCO2Alarm
            Case 4
                Return m_C2HighConsumptionAlarm
            Case 5
                Return m_C2HighCostAlarm
            Case 6
                Return m_C2HighEnergyAlarm
            Case 7
                Return m_C2HighCO2Alarm
            Case 8
                Return m_C3HighConsumptionAlarm
            Case 9
                Return m_C3HighCostAlarm
            Case 10
                Return m_C3HighEnergyAlarm
            Case 11
                Return m_C3HighCO2Alarm
        End Select
        ' Any index outside 0 to 11 reads as 0.
        Return 0
    End Function
    ''' <summary>
    ''' An index outside 0 to 11 is ignored and stores nothing.
    ''' </summary>
    Public Sub SetHighAlarm(ByVal nVariable As Integer, ByVal dblAlarmLevel As Double)
        ' Storing a level raises no AlarmLevelsChanged event and leaves the dirty flag unchanged.
        ' Call Update afterwards to do both.
        Select Case nVariable
            Case 0
                m_C1HighConsumptionAlarm = dblAlarmLevel
            Case 1
                m_C1HighCostAlarm = dblAlarmLevel
            Case 2
                m_C1HighEnergyAlarm = dblAlarmLevel
            Case 3
                m_C1HighCO2Alarm = dblAlarmLevel
            Case 4
                m_C2HighConsumptionAlarm = dblAlarmLevel
            Case 5
                m_C2HighCostAlarm = dblAlarmLevel
            Case 6
                m_C2HighEnergyAlarm = dblAlarmLevel
            Case 7
                m_C2HighCO2Alarm = dblAlarmLevel
            Case 8
                m_C3HighConsumptionAlarm = dblAlarmLevel
            Case 9
                m_C3HighCostAlarm = dblAlarmLevel
            Case 10
                m_C3HighEnergyAlarm = dblAlarmLevel
            Case 11
                m_C3HighCO2Alarm = dblAlarmLevel
        End Select
    End Sub
    ''' <summary>
    ''' Falls through to the Double default of 0 for an index outside 0 to 11, the same as
    ''' GetHighAlarm.
    ''' </summary>
    Public Function GetLowAlarm(ByVal nVariable As Integer) As Double
        ' Uses the same index layout as GetHighAlarm. For example, 7 returns channel 2's low CO2
        ' level.
        Select Case nVariable
            Case 0
                Return m_C1LowConsumptionAlarm
            Case 1
                Return m_C1LowCostAlarm
            Case 2
                Return m_C1LowEnergyAlarm
            Case 3
                Return m_C1LowCO2Alarm
            Case 4
                Return m_C2LowConsumptionAlarm
            Case 5
                Return m_C2LowCostAlarm
            Case 6
                Return m_C2LowEnergyAlarm
            Case 7
                Return m_C2LowCO2Alarm
            Case 8
                Return m_C3LowConsumptionAlarm
            Case 9
                Return m_C3LowCostAlarm
            Case 10
                Return m_C3LowEnergyAlarm
            Case 11
                Return m_C3LowCO2Alarm
        End Select
    End Function
    ''' <summary>
    ''' An index outside 0 to 11 is ignored and stores nothing.
    ''' </summary>
    Public Sub SetLowAlarm(ByVal nVariable As Integer, ByVal dblAlarmLevel As Double)
        ' As with SetHighAlarm, a new level reaches the grid only through a later DisplayAlarms
        ' call whose filter text comes out different.
        Select Case nVariable
            Case 0
                m_C1LowConsumptionAlarm = dblAlarmLevel
            Case 1
                m_C1LowCostAlarm = dblAlarmLevel
            Case 2
                m_C1LowEnergyAlarm = dblAlarmLevel
            Case 3
                m_C1LowCO2Alarm = dblAlarmLevel
            Case 4
                m_C2LowConsumptionAlarm = dblAlarmLevel
            Case 5
                m_C2LowCostAlarm = dblAlarmLevel
            Case 6
                m_C2LowEnergyAlarm = dblAlarmLevel
            Case 7
                m_C2LowCO2Alarm = dblAlarmLevel
            Case 8
                m_C3LowConsumptionAlarm = dblAlarmLevel
            Case 9
                m_C3LowCostAlarm = dblAlarmLevel
            Case 10
                m_C3LowEnergyAlarm = dblAlarmLevel
            Case 11
                m_C3LowCO2Alarm = dblAlarmLevel
        End Select
    End Sub

    ''' <summary>
    ''' Friend scope, so only code in the same assembly can read or replace the data source.
    ''' </summary>
    Friend Property Data() As cPulseData
        Get
            Data = mobjData
        End Get
        Set(ByVal Value As cPulseData)
            mobjData = Value
            ' Default levels sit 95% and 5% of the way up each variable's range. With Min 10 and
            ' Range 200, the high level is 200 and the low level is 20. Value must not be Nothing.
            ' Setting Data neither raises AlarmLevelsChanged nor sets the dirty flag.
            m_C1HighConsumptionAlarm = Value.Min(0) + 0.95 * Value.Range(0)
            m_C1LowConsumptionAlarm = Value.Min(0) + 0.05 * Value.Range(0)
            m_C1HighCostAlarm = Value.Min(1) + 0.95 * Value.Range(1)
            m_C1LowCostAlarm = Value.Min(1) + 0.05 * Value.Range(1)
            m_C1HighEnergyAlarm = Value.Min(2) + 0.95 * Value.Range(2)
            m_C1LowEnergyAlarm = Value.Min(2) + 0.05 * Value.Range(2)
            m_C1HighCO2Alarm = Value.Min(3) + 0.95 * Value.Range(3)
            m_C1LowCO2Alarm = Value.Min(3) + 0.05 * Value.Range(3)

            ' Indexes 4 to 7 belong to channel 2, so Min(4) and Range(4) give channel 2's
            ' consumption levels.
            m_C2HighConsumptionAlarm = Value.Min(4) + 0.95 * Value.Range(4)
            m_C2LowConsumptionAlarm = Value.Min(4) + 0.05 * Value.Range(4)
            m_C2HighCostAlarm = Value.Min(5) + 0.95 * Value.Range(5)
            m_C2LowCostAlarm = Value.Min(5) + 0.05 * Value.Range(5)
            m_C2HighEnergyAlarm = Value.Min(6) + 0.95 * Value.Range(6)
            m_C2LowEnergyAlarm = Value.Min(6) + 0.05 * Value.Range(6)
            m_C2HighCO2Alarm = Value.Min(7) + 0.95 * Value.Range(7)
            m_C2LowCO2Alarm = Value.Min(7) + 0.05 * Value.Range(7)

            m_C3HighConsumptionAlarm = Value.Min(8) + 0.95 * Value.Range(8)
            m_C3LowConsumptionAlarm = Value.Min(8) + 0.05 * Value.Range(8)
            m_C3HighCostAlarm = Value.Min(9) + 0.95 * Value.Range(9)
            m_C3LowCostAlarm = Value.Min(9) + 0.05 * Value.Range(9)
            m_C3HighEnergyAlarm = Value.Min(10) + 0.95 * Value.Range(10)
            m_C3LowEnergyAlarm = Value.Min(10) + 0.05 * Value.Range(10)
            m_C3HighCO2Alarm = Value.Min(11) + 0.95 * Value.Range(11)
            m_C3LowCO2Alarm = Value.Min(11) + 0.05 * Value.Range(11)
        End Set
    End Property

    ''' <summary>
    ''' Starts as False, the Boolean default. Nothing else in this class sets it.
    ''' </summary>
    Private mbShowHigh As Boolean
    ''' <summary>
    ''' Only stored here. DisplayAlarms takes its high and low flags as arguments and does not read
    ''' these properties.
    ''' </summary>
    Public Property ShowHigh() As Boolean
        Get
            ShowHigh = mbShowHigh
        End Get
        Set(ByVal Value As Boolean)
            ' The comparison only skips rewriting an equal value. No event is raised and the dirty
            ' flag is not touched either way.
            If mbShowHigh <> Value Then
                mbShowHigh = Value
            End If
        End Set
    End Property
    Private mbShowLow As Boolean
    Public Property ShowLow() As Boolean
        Get
            ShowLow = mbShowLow
        End Get
        Set(ByVal Value As Boolean)
            ' Same pattern as ShowHigh. Changing this does not refresh the grid.
            If mbShowLow <> Value Then
                mbShowLow = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds a DataView RowFilter from the date filter and the chosen index's alarm levels, then
    ''' binds the grid to the view. SetGrid and Data must both have been set first. Example: index 1
    ''' with high level 95 and low level 5, both flags True and an empty date filter, gives "(Cost1
    ''' &gt; 95 OR Cost1 &lt; 5)".
    ''' </summary>
    Public Sub DisplayAlarms(ByVal nVariable As Integer, ByVal bHigh As Boolean, ByVal bLow As Boolean)
        'Format the alarms report

        Dim fld As String
        ' Filled straight from the fields rather than through GetHighAlarm and GetLowAlarm. For
        ' indexes 0 to 11 the values are the same.
        Dim dblHighAlarm As Double
        Dim dblLowAlarm As Double

        mnVariable = nVariable

        ' nVariable must be 0 to 11. Any other value leaves fld empty, and no field name goes into
        ' the filter.
        Select Case nVariable
            Case 0
                fld = "Consumption1"
                dblHighAlarm = m_C1HighConsumptionAlarm
                dblLowAlarm = m_C1LowConsumptionAlarm
            Case 1
                fld = "Cost1"
                dblHighAlarm = m_C1HighCostAlarm
                dblLowAlarm = m_C1LowCostAlarm
            Case 2
                fld = "Energy1"
                dblHighAlarm = m_C1HighEnergyAlarm
                dblLowAlarm = m_C1LowEnergyAlarm
            Case 3
                fld = "CO21"
                dblHighAlarm = m_C1HighCO2Alarm
                dblLowAlarm = m_C1LowCO2Alarm
            Case 4
                fld = "Consumption2"
                dblHighAlarm = m_C2HighConsumptionAlarm
                dblLowAlarm = m_C2LowConsumptionAlarm
            Case 5
                fld = "Cost2"
                dblHighAlarm = m_C2HighCostAlarm
                dblLowAlarm = m_C2LowCostAlarm
            Case 6
                fld = "Energy2"
                dblHighAlarm = m_C2HighEnergyAlarm
                dblLowAlarm = m_C2LowEnergyAlarm
            Case 7
                fld = "CO22"
                dblHighAlarm = m_C2HighCO2Alarm
                dblLowAlarm = m_C2LowCO2Alarm
            Case 8
                fld = "Consumption3"
                dblHighAlarm = m_C3HighConsumptionAlarm
                dblLowAlarm = m_C3LowConsumptionAlarm
            Case 9
                fld = "Cost3"
                dblHighAlarm = m_C3HighCostAlarm
                dblLowAlarm = m_C3LowCostAlarm
            Case 10
                fld = "Energy3"
                dblHighAlarm = m_C3HighEnergyAlarm
                dblLowAlarm = m_C3LowEnergyAlarm
            Case 11
                fld = "CO23"
                dblHighAlarm = m_C3HighCO2Alarm
                dblLowAlarm = m_C3LowCO2Alarm
        End Select
        ' Every member call inside this block goes to the grid passed to SetGrid.
        With C1FlexAlarms

            'Filter per variable
            Dim dataView As DataView = CType(mobjData.AlarmDataView, System.Data.DataView)
            ' The date filter is text owned by the data object. An empty value means no date
            ' restriction, so the alarm condition becomes the whole filter.
            Dim strFilter As String = mobjData.DateFilter

            ' The date filter is wrapped in brackets so any OR inside it cannot bind to the AND
            ' that joins it to the alarm condition. For example: (date filter) AND (Cost1 > 95 OR
            ' Cost1 < 5).
            If strFilter <> vbNullString Then strFilter = "(" & strFilter & ")"
            If bHigh And bLow Then
                If strFilter <> vbNullString Then strFilter = strFilter & " AND "
                ' The outer brackets keep the OR inside the alarm condition when a date filter
                ' comes before it.
                strFilter = strFilter & "(" & fld & " > " & dblHighAlarm.ToString(gFileCulture)
                strFilter = strFilter & " OR "
                ' Levels are written with gFileCulture, so the number text in the filter depends
                ' on that culture and not on the thread's current culture.
                strFilter = strFilter & fld & " < " & dblLowAlarm.ToString(gFileCulture) & ")"
            ElseIf bHigh Then
                If strFilter <> vbNullString Then strFilter = strFilter & " AND "
                ' With only bHigh set, for example index 6 with a high level of 190 and date
                ' filter D, the filter is "(D) AND Energy2 > 190". A value equal to the level is
                ' not shown.
                strFilter = strFilter & fld & " > " & dblHighAlarm.ToString(gFileCulture)
            ElseIf bLow Then
                If strFilter <> vbNullString Then strFilter = strFilter & " AND "
                ' Keeps only rows strictly below the low level. With a low level of 20 on index 0
                ' and no date filter, the filter is "Consumption1 < 20".
                strFilter = strFilter & fld & " < " & dblLowAlarm.ToString(gFileCulture)
            Else
                If strFilter <> vbNullString Then strFilter = strFilter & " AND "
                strFilter = strFilter & fld & " > " & dblHighAlarm.ToString(gFileCulture)
                strFilter = strFilter & " AND "
                strFilter = strFilter & fld & " < " & dblLowAlarm.ToString(gFileCulture)
            End If

            ' The grid is re-bound and its columns re-laid out only when the filter text changes.
            ' New units passed to SetChannelUnits appear in captions only after the filter
            ' changes.
            If dataView.RowFilter <> strFilter Then
                ' Setting RowFilter makes the view re-evaluate its rows. The grid is then re-bound
                ' to the view, and the column layout below is applied after binding so that it
                ' acts on the bound columns.
                dataView.RowFilter = strFilter
                .DataSource = dataView

                ' The count, raw and tariff columns are hidden, leaving the date column and the
                ' twelve value columns in view.
                .Cols("Count").Visible = False
                ' Shows the abbreviated day name, then a tab, then the date and the 24-hour time.
                .Cols("DateTime").Format = "ddd" & vbTab & AppStrings.StrDateFormat & " " & AppStrings.StrTimeFormat24
                .Cols("DateTime").Caption = AppStrings.DateCaption
                ' Sized after its format is set, so the width fits the formatted day name, date
                ' and time.
                .AutoSizeCol(.Cols("DateTime").Index)
                .Cols("Raw1").Visible = False
                .Cols("Raw2").Visible = False
                .Cols("Raw3").Visible = False

                .Cols("TariffItem1").Visible = False
                .Cols("TariffItem2").Visible = False
                .Cols("TariffItem3").Visible = False

                ' All twelve value columns get the same fixed width, so the three-line captions
                ' wrap within it.
                .Cols("Consumption1").Width = 80
                .Cols("Consumption2").Width = 80
                .Cols("Consumption3").Width = 80
                .Cols("Energy1").Width = 80
                .Cols("Energy2").Width = 80
                .Cols("Energy3").Width = 80
                .Cols("Cost1").Width = 80
                .Cols("Cost2").Width = 80
                .Cols("Cost3").Width = 80
                .Cols("CO21").Width = 80
                .Cols("CO22").Width = 80
                .Cols("CO23").Width = 80

                ' Cost columns show two decimals, while consumption, energy and CO2 show one. The
                ' exact pattern comes from the language strings.
                .Cols("Consumption1").Format = AppStrings.StrDecimal1Format
                .Cols("Consumption2").Format = AppStrings.StrDecimal1Format
                .Cols("Consumption3").Format = AppStrings.StrDecimal1Format
                .Cols("Energy1").Format = AppStrings.StrDecimal1Format
                .Cols("Energy2").Format = AppStrings.StrDecimal1Format
                .Cols("Energy3").Format = AppStrings.StrDecimal1Format
                .Cols("Cost1").Format = AppStrings.StrDecimal2Format
                .Cols("Cost2").Format = AppStrings.StrDecimal2Format
                .Cols("Cost3").Format = AppStrings.StrDecimal2Format
                .Cols("CO21").Format = AppStrings.StrDecimal1Format
                .Cols("CO22").Format = AppStrings.StrDecimal1Format
                .Cols("CO23").Format = AppStrings.StrDecimal1Format

                ' Each caption has three lines: channel label, quantity and unit in brackets.
                ' Consumption takes its unit from SetChannelUnits, so units m3 would show as
                ' "(m3)" on the third line.
                .Cols("Consumption1").Caption = AppStrings.ReadingsSppLabel1 & vbCrLf & AppStrings.Consumption & vbCrLf & "(" & m_C1Units & ")"
                ' Cost units come from the language's currency symbol, not from SetChannelUnits.
                .Cols("Cost1").Caption = AppStrings.ReadingsSppLabel1 & vbCrLf & AppStrings.Cost & vbCrLf & "(" & AppStrings.CurrencySymbol & ")"
                ' Energy is always captioned in kWh and CO2 in kg, whatever units were passed to
                ' SetChannelUnits.
                .Cols("Energy1").Caption = AppStrings.ReadingsSppLabel1 & vbCrLf & AppStrings.Energy & vbCrLf & "(kWh)"
                .Cols("CO21").Caption = AppStrings.ReadingsSppLabel1 & vbCrLf & AppStrings.CO2 & vbCrLf & "(kg)"
                ' Channel 2 captions use ReadingsSppLabel2 and m_C2Units, in the same three-line
                ' form as channel 1.
                .Cols("Consumption2").Caption = AppStrings.ReadingsSppLabel2 & vbCrLf & AppStrings.Consumption & vbCrLf & "(" & m_C2Units & ")"
                .Cols("Cost2").Caption = AppStrings.ReadingsSppLabel2 & vbCrLf & AppStrings.Cost & vbCrLf & "(" & AppStrings.CurrencySymbol & ")"
                .Cols("Energy2").Caption = AppStrings.ReadingsSppLabel2 & vbCrLf & AppStrings.Energy & vbCrLf & "(kWh)"
                .Cols("CO22").Caption = AppStrings.ReadingsSppLabel2 & vbCrLf & AppStrings.CO2 & vbCrLf & "(kg)"
                ' Channel 3 captions use ReadingsSppLabel3 and m_C3Units. The captions are rebuilt
                ' only when the filter text changes.
                .Cols("Consumption3").Caption = AppStrings.ReadingsSppLabel3 & vbCrLf & AppStrings.Consumption & vbCrLf & "(" & m_C3Units & ")"
                .Cols("Cost3").Caption = AppStrings.ReadingsSppLabel3 & vbCrLf & AppStrings.Cost & vbCrLf & "(" & AppStrings.CurrencySymbol & ")"
                .Cols("Energy3").Caption = AppStrings.ReadingsSppLabel3 & vbCrLf & AppStrings.Energy & vbCrLf & "(kWh)"
                .Cols("CO23").Caption = AppStrings.ReadingsSppLabel3 & vbCrLf & AppStrings.CO2 & vbCrLf & "(kg)"

            End If
        End With
    End Sub
End Class
