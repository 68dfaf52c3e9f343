' Holds one loaded survey of three-phase electrical readings and the figures derived from it.
' ReadDataTable parses a comma-separated file into a DataTable. For each read it turns voltage,
' three currents and three phase angles into power, energy, reactive energy, apparent power, power
' factor, cost (priced by the supplied cTariff) and CO2, and it keeps running totals and minimum
' and maximum fields as it goes. It may then regroup the rows into fixed time buckets and replace
' the table with them. The indexed properties and the Max, Min and Range functions answer from
' that table and those fields using variable codes 0 to 10, while Total, Mean and GetValueTime
' accept only codes 5, 7 and 8. IntervalSecs, Options, ConnectionInfo, the nominal values and
' CO2Factor must be set before ReadDataTable, and the two views that SetDateFilter filters exist
' only once ReadDataTable has run.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Math

Friend Class cProData
    ''' <summary>
    ''' Supplies DataAggregationSecs to ReadDataTable; the constructor does not create it, so it
    ''' must be assigned through Options before a load.
    ''' </summary>
    Dim mobjOptions As cOptions
    ''' <summary>
    ''' Created by the constructor; supplies the per-channel current multipliers and voltage
    ''' reference angles, and holds the per-channel Reversed flags that GetShiftAngle rewrites on
    ''' every call.
    ''' </summary>
    Dim mobjConnectionInfo As cConnectionInfo

    ''' <summary>
    ''' Raised by ReadDataTable after each chunk of the file is read, with the share of file
    ''' characters read so far, capped at 100.
    ''' </summary>
    Public Event LoadProgress(ByVal Percent As Short)

    Private mvarSupplyType As modMain.SupplyType

    Private msngPhaseImbalanceFactor As Single
    Private msngCurrentMultiplier As Single
    ''' <summary>
    ''' Multiplies energy to give each row's CO2 value and the CO2 total and mean; rows store CO2 at
    ''' load time, so a later change alters Total(8) and Mean(8) but not the stored column.
    ''' </summary>
    Private msngCO2Factor As Single
    ''' <summary>
    ''' When True, the voltage and angle fields in the file are ignored and NominalVoltage and
    ''' NominalPowerFactor are used for all three phases.
    ''' </summary>
    Private mbNoVoltageSurvey As Boolean
    Private msngNominalVoltage As Single
    Private msngNominalPowerFactor As Single

    ''' <summary>
    ''' Before a load these hold whatever the caller set; ReadDataTable overwrites them with the
    ''' logged span, or with the aligned bucket bounds when it aggregates.
    ''' </summary>
    Private mdatStartDate As Date
    Private mdatEndDate As Date
    ''' <summary>
    ''' Seconds covered by one row; it converts kW to kWh, and ReadDataTable replaces it with the
    ''' bucket length when it aggregates, so a later load uses that length unless the caller sets it
    ''' again.
    ''' </summary>
    Private mnIntervalSecs As Integer
    ''' <summary>
    ''' Bucket length chosen by the last load; equals the read interval when no aggregation took
    ''' place.
    ''' </summary>
    Private mnAggregateSecs As Integer
    Private mstrDateFilter As String
    Private mdatLogStartDate As Date
    Private mdatLogEndDate As Date
    ''' <summary>
    ''' Running sum of the phase 1 current over the rows (raw rows first, then buckets after
    ''' aggregation).
    ''' </summary>
    Private mdblTotal As Double
    ''' <summary>
    ''' Extremes for the variables that Max, Min and Range return; a load seeds them from its first
    ''' row and then widens them row by row.
    ''' </summary>
    Private mdblCurrent1Max As Double
    Private mdblCurrent1Min As Double
    Private mdblCurrent2Max As Double
    Private mdblCurrent2Min As Double
    Private mdblCurrent3Max As Double
    Private mdblCurrent3Min As Double
    Private mdblVoltageMax As Double
    Private mdblVoltageMin As Double
    Private mdblPowerFactorMax As Double
    Private mdblPowerFactorMin As Double
    Private mdblEnergyMax As Double
    Private mdblEnergyMin As Double
    Private mdblPowerMax As Double
    Private mdblPowerMin As Double
    Private mdblCostMax As Double
    Private mdblCostMin As Double
    Private mdblCO2Max As Double
    Private mdblCO2Min As Double
    Private mdblKVAMax As Double
    Private mdblKVAMin As Double
    Private mdblKVArhMax As Double
    Private mdblKVArhMin As Double

    ''' <summary>
    ''' Sums of cost and energy over the rows, rebuilt from bucket values when the rows are
    ''' aggregated; Total and Mean read them.
    ''' </summary>
    Private mdblCostTotal As Double
    Private mdblEnergyTotal As Double

    Private mbMinMaxReset As Boolean

    ''' <summary>
    ''' The field initializer builds the empty schema. ReadDataTable clears this table in place, but
    ''' when it aggregates it swaps in a new table, so a reference taken earlier through DataTable
    ''' stops being the live table.
    ''' </summary>
    Private mdtData As DataTable = NewDataTable()
    ''' <summary>
    ''' Both views are built over mdtData at the end of ReadDataTable, are Nothing until then, and
    ''' are disposed and rebuilt on every load, which drops any RowFilter set before.
    ''' </summary>
    Private mdtDataView As DataView
    Private mdtAlarmDataView As DataView

    Public Property ConnectionInfo() As cConnectionInfo
        Get
            ConnectionInfo = mobjConnectionInfo
        End Get
        Set(ByVal Value As cConnectionInfo)
            mobjConnectionInfo = Value
        End Set
    End Property

    Public ReadOnly Property DateFilter() As String
        Get
            DateFilter = mstrDateFilter
        End Get
    End Property

    Public ReadOnly Property DataTable() As DataTable
        Get
            DataTable = mdtData
        End Get
    End Property
    Public ReadOnly Property DataView() As Data.DataView
        Get
            DataView = mdtDataView
        End Get
    End Property

    Public ReadOnly Property AlarmDataView() As Data.DataView
        Get
            AlarmDataView = mdtAlarmDataView
        End Get
    End Property

    Public Property Options() As cOptions
        Get
            Options = mobjOptions
        End Get
        Set(ByVal Value As cOptions)
            mobjOptions = Value
        End Set
    End Property

    Public Property CurrentMultiplier() As Single
        Get
            CurrentMultiplier = msngCurrentMultiplier
        End Get
        Set(ByVal Value As Single)
            msngCurrentMultiplier = Value
        End Set
    End Property

    ''' <summary>
    ''' Indexes the rows of the underlying table, not the filtered view, so an index counts from the
    ''' first loaded row whatever filter is set.
    ''' </summary>
    Default Public ReadOnly Property PowerFactor(ByVal nIndex As Integer) As Single
        Get
            PowerFactor = mdtData.Rows(nIndex).Item("PF")
        End Get
    End Property

    Public Property NominalPowerFactor() As Single
        Get
            NominalPowerFactor = msngNominalPowerFactor
        End Get
        Set(ByVal Value As Single)
            msngNominalPowerFactor = Value
        End Set
    End Property

    Public Property PhaseImbalanceFactor() As Single
        Get
            PhaseImbalanceFactor = msngPhaseImbalanceFactor
        End Get
        Set(ByVal Value As Single)
            msngPhaseImbalanceFactor = Value
        End Set
    End Property

    Public ReadOnly Property Voltage(ByVal nIndex As Integer) As Single
        Get
            Voltage = mdtData.Rows(nIndex).Item("Voltage")
        End Get
    End Property

    Public ReadOnly Property Energy(ByVal nIndex As Integer) As Single
        Get
            Energy = mdtData.Rows(nIndex).Item("Energy")
        End Get
    End Property

    Public ReadOnly Property ReactiveEnergy(ByVal nIndex As Integer) As Single
        Get
            ReactiveEnergy = mdtData.Rows(nIndex).Item("kVArh")
        End Get
    End Property

    Public ReadOnly Property Power(ByVal nIndex As Integer) As Single
        Get
            Power = mdtData.Rows(nIndex).Item("Power")
        End Get
    End Property


    Public ReadOnly Property ApparentPower(ByVal nIndex As Integer) As Single
        Get
            ApparentPower = mdtData.Rows(nIndex).Item("kVA")
        End Get
    End Property


    Public Property NominalVoltage() As Single
        Get
            NominalVoltage = msngNominalVoltage
        End Get
        Set(ByVal Value As Single)
            msngNominalVoltage = Value
        End Set
    End Property


    Public Property NoVoltageSurvey() As Boolean
        Get
            NoVoltageSurvey = mbNoVoltageSurvey
        End Get
        Set(ByVal Value As Boolean)
            mbNoVoltageSurvey = Value
        End Set
    End Property


    Public ReadOnly Property CO2(ByVal nIndex As Integer) As Single
        Get
            CO2 = mdtData.Rows(nIndex).Item("CO2")
        End Get
    End Property

    Public Property SupplyType() As modMain.SupplyType
        Get
            SupplyType = mvarSupplyType
        End Get
        Set(ByVal Value As modMain.SupplyType)
            mvarSupplyType = Value
        End Set
    End Property


    Public ReadOnly Property Cost(ByVal nIndex As Integer) As Single
        Get
            Cost = mdtData.Rows(nIndex).Item("Cost")
        End Get
    End Property


    ''' <summary>
    ''' Reads the Int16 TariffItem column and widens it to Single.
    ''' </summary>
    Public ReadOnly Property CostItemIndex(ByVal nIndex As Integer) As Single
        Get
            CostItemIndex = mdtData.Rows(nIndex).Item("TariffItem")
        End Get
    End Property


    Public ReadOnly Property Current1(ByVal nIndex As Integer) As Single
        Get
            Current1 = mdtData.Rows(nIndex).Item("Current1")
        End Get
    End Property


    Public ReadOnly Property Current2(ByVal nIndex As Integer) As Single
        Get
            Current2 = mdtData.Rows(nIndex).Item("Current2")
        End Get
    End Property


    Public ReadOnly Property Current3(ByVal nIndex As Integer) As Single
        Get
            Current3 = mdtData.Rows(nIndex).Item("Current3")
        End Get
    End Property


    ''' <summary>
    ''' Row count of the whole table; a view filter does not change it.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = mdtData.Rows.Count
        End Get
    End Property


    Public Property StartDate() As Date
        Get
            StartDate = mdatStartDate
        End Get
        Set(ByVal Value As Date)
            mdatStartDate = Value
        End Set
    End Property


    Public Property EndDate() As Date
        Get
            EndDate = mdatEndDate
        End Get
        Set(ByVal Value As Date)
            mdatEndDate = Value
        End Set
    End Property


    Public Property LogStartDate() As Date
        Get
            LogStartDate = mdatLogStartDate
        End Get
        Set(ByVal Value As Date)
            mdatLogStartDate = Value
        End Set
    End Property


    Public Property LogEndDate() As Date
        Get
            LogEndDate = mdatLogEndDate
        End Get
        Set(ByVal Value As Date)
            mdatLogEndDate = Value
        End Set
    End Property


    Public Property IntervalSecs() As Integer
        Get
            IntervalSecs = mnIntervalSecs
        End Get
        Set(ByVal Value As Integer)
            mnIntervalSecs = Value
        End Set
    End Property


    ''' <summary>
    ''' No setter: only ReadDataTable chooses this value.
    ''' </summary>
    Public ReadOnly Property AggregationSecs() As Integer
        Get
            AggregationSecs = mnAggregateSecs
        End Get
    End Property


    Public Property CO2Factor() As Single
        Get
            CO2Factor = msngCO2Factor
        End Get
        Set(ByVal Value As Single)
            msngCO2Factor = Value
        End Set
    End Property


    ''' <summary>
    ''' Keeps rows with d1 &lt; DateTime &lt;= d2, in line with rows stamped at the end of the time
    ''' they cover. Dates go into the DataView expression as quoted Date.ToString text. Calling this
    ''' before the first load fails because both views are still Nothing.
    ''' </summary>
    Public Sub SetDateFilter(ByVal d1 As Date, ByVal d2 As Date)
        mstrDateFilter = "DateTime > '" & d1.ToString & "' AND DateTime <= '" & d2.ToString & "'"
        mdtDataView.RowFilter = mstrDateFilter
        mdtAlarmDataView.RowFilter = mstrDateFilter

    End Sub


    ''' <summary>
    ''' Energy for one row interval: for example 10 A at 230 V and PF 0.9 gives 2.07 kW, and over a
    ''' 600 s interval that is 2.07 × 600 / 3600 = 0.345 kWh.
    ''' </summary>
    Public Function kWhFromCurrent(ByVal dblCurrent As Double, ByVal dblVoltage As Double, ByVal dblPF As Double) As Double

        kWhFromCurrent = kWFromCurrent(dblCurrent, dblVoltage, dblPF) * mnIntervalSecs / 3600

    End Function


    ''' <summary>
    ''' Abs makes a negative, leading power factor yield the same positive power as a lagging one:
    ''' 10 A × 230 V × |-0.9| / 1000 = 2.07 kW.
    ''' </summary>
    Public Function kWFromCurrent(ByVal dblCurrent As Double, ByVal dblVoltage As Double, ByVal dblPF As Double) As Double

        kWFromCurrent = dblCurrent * dblVoltage * Math.Abs(dblPF) / 1000

    End Function
    ''' <summary>
    ''' Same interval scaling as kWhFromCurrent: 3 kW over a 1800 s interval gives 3 × 1800 / 3600 =
    ''' 1.5 kWh.
    ''' </summary>
    Public Function kWhFromkW(ByVal dblkW As Double) As Double

        kWhFromkW = dblkW * mnIntervalSecs / 3600

    End Function

    ''' <summary>
    ''' Codes 0 to 2 are the three currents, then 3 voltage, 4 power factor, 5 energy, 6 power, 7
    ''' cost, 8 CO2, 9 kVA and 10 kVArh; an unlisted code leaves the function at its default of 0.
    ''' </summary>
    Public Function Range(ByVal nVar As Integer) As Double

        Select Case nVar
            Case 0
                Range = mdblCurrent1Max - mdblCurrent1Min
            Case 1
                Range = mdblCurrent2Max - mdblCurrent2Min
            Case 2
                Range = mdblCurrent3Max - mdblCurrent3Min
            Case 3
                Range = mdblVoltageMax - mdblVoltageMin
            Case 4
                Range = mdblPowerFactorMax - mdblPowerFactorMin
            Case 5
                Range = mdblEnergyMax - mdblEnergyMin
            Case 6
                Range = mdblPowerMax - mdblPowerMin
            Case 7
                Range = mdblCostMax - mdblCostMin
            Case 8
                Range = mdblCO2Max - mdblCO2Min
            Case 9
                Range = mdblKVAMax - mdblKVAMin
            Case 10
                Range = mdblKVArhMax - mdblKVArhMin
        End Select

    End Function


    Public Function DateSpanString() As String

        ' Both dates are formatted with the named Long Date and Long Time formats of the current
        ' culture.
        DateSpanString = Format(mdatStartDate, "Long Date") & " " & Format(mdatStartDate, "Long Time") & " - " & Format(mdatEndDate, "Long Date") & " " & Format(mdatEndDate, "Long Time")

    End Function


    ''' <summary>
    ''' Counts every row of the table behind the view, so a RowFilter does not affect it; it fails
    ''' if no load has built the view yet.
    ''' </summary>
    Public Function NumPoints() As Long

        NumPoints = Me.DataView.Table.Rows.Count

    End Function


    ''' <summary>
    ''' Scans the rows in table order and returns the DateTime of the first row whose energy (5),
    ''' cost (7) or CO2 (8) matches the value; if no row matches, the function returns the default
    ''' Date.
    ''' </summary>
    Public Function GetValueTime(ByVal nVar As Integer, ByVal dblValueToFind As Double) As Date
        Dim strVar As String = ""
        Select Case nVar
            Case 5
                strVar = "Energy"
            Case 7
                strVar = "Cost"
            Case 8
                strVar = "CO2"
        End Select

        For Each tmpRow As Data.DataRow In Me.DataView.Table.Rows
            ' Stored values are Single, so a Double such as a Max result can differ slightly from
            ' the stored value; the second test therefore accepts a difference under 1e-7.
            If tmpRow(strVar) = dblValueToFind Then
                ' Item(1) is the DateTime column because of the column order NewDataTable creates.
                GetValueTime = CDate(tmpRow.Item(1))
                Exit Function
            Else
                If Abs(tmpRow(strVar) - dblValueToFind) < 0.0000001 Then
                    GetValueTime = CDate(tmpRow.Item(1))
                    Exit Function
                End If
            End If
        Next

    End Function


    ''' <summary>
    ''' Reads the running totals rather than summing the table, so the result covers every row
    ''' whatever filter the views carry.
    ''' </summary>
    Public Function Total(ByVal nVar As Integer) As Double

        Select Case nVar
            Case 5
                Total = mdblEnergyTotal
            Case 7
                Total = mdblCostTotal
            Case 8
                ' The CO2 total is worked out from the energy total and the current factor rather
                ' than from the stored CO2 column.
                Total = mdblEnergyTotal * msngCO2Factor
            Case Else : Throw New System.Exception("Invalid variable totalisation requested.")
        End Select

    End Function


    ''' <summary>
    ''' Averages per row, and after aggregation that means per bucket: 12 kWh over 48 rows gives
    ''' 0.25. With no rows it returns 0 before the code is checked, so an invalid code only throws
    ''' when rows exist.
    ''' </summary>
    Public Function Mean(ByVal nVar As Integer) As Double

        If Me.NumPoints > 0 Then
            Select Case nVar
                Case 5
                    Mean = mdblEnergyTotal / Me.NumPoints
                Case 7
                    Mean = mdblCostTotal / Me.NumPoints
                Case 8
                    Mean = mdblEnergyTotal * msngCO2Factor / Me.NumPoints
                Case Else : Throw New System.Exception("Invalid variable mean requested.")
            End Select
        Else
            Mean = 0
        End If

    End Function


    ''' <summary>
    ''' Uses the same variable codes as Range; an unlisted code returns the default 0.
    ''' </summary>
    Public Function Max(ByVal nVar As Integer) As Double

        Select Case nVar
            Case 0
                Max = mdblCurrent1Max
            Case 1
                Max = mdblCurrent2Max
            Case 2
                Max = mdblCurrent3Max
            Case 3
                Max = mdblVoltageMax
            Case 4
                Max = mdblPowerFactorMax
            Case 5
                Max = mdblEnergyMax
            Case 6
                Max = mdblPowerMax
            Case 7
                Max = mdblCostMax
            Case 8
                Max = mdblCO2Max
            Case 9
                Max = mdblKVAMax
            Case 10
                Max = mdblKVArhMax
        End Select

    End Function


    Public Function Min(ByVal nVar As Integer) As Double

        Select Case nVar
            Case 0
                Min = mdblCurrent1Min
            Case 1
                Min = mdblCurrent2Min
            Case 2
                Min = mdblCurrent3Min
            Case 3
                Min = mdblVoltageMin
            Case 4
                Min = mdblPowerFactorMin
            Case 5
                Min = mdblEnergyMin
            Case 6
                Min = mdblPowerMin
            Case 7
                Min = mdblCostMin
            Case 8
                Min = mdblCO2Min
            Case 9
                Min = mdblKVAMin
            Case 10
                Min = mdblKVArhMin
        End Select

    End Function


    ''' <summary>
    ''' The field initializer for mdtData has already run when this body executes, so the table
    ''' schema exists before any property is read.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mbMinMaxReset = True
        ' With no ConnectionInfo assigned later, the connection info created here is the one
        ' ReadDataTable uses.
        msngCurrentMultiplier = 1
        'Default to 1 multiplication of current (no adjustment
        '                                               for voltage difference)
        mobjConnectionInfo = New cConnectionInfo

    End Sub


    ''' <summary>
    ''' Builds the fixed schema shared by raw and aggregated tables. GetValueTime relies on DateTime
    ''' being the second column. Measured and derived values are Single columns, so Double results
    ''' lose precision when stored and come back as Single.
    ''' </summary>
    Private Function NewDataTable() As DataTable
        Dim tmpData As New DataTable, tmpColumn As DataColumn

        tmpColumn = New DataColumn("Count", System.Type.GetType(("System.Int32")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("DateTime", System.Type.GetType(("System.DateTime")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("Cost", System.Type.GetType(("System.Single")))
        tmpData.Columns.Add(tmpColumn)

        tmpColumn = New DataColumn("Energy", System.Type.GetType(("System.Single")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("Power", System.Type.GetType(("System.Single")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("PF", System.Type.GetType(("System.Single")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("Current1", System.Type.GetType(("System.Single")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("Current2", System.Type.GetType(("System.Single")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("Current3", System.Type.GetType(("System.Single")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("Voltage", System.Type.GetType(("System.Single")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("CO2", System.Type.GetType(("System.Single")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("TariffItem", System.Type.GetType(("System.Int16")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("kVArh", System.Type.GetType(("System.Single")))
        tmpData.Columns.Add(tmpColumn)
        tmpColumn = New DataColumn("kVA", System.Type.GetType(("System.Single")))
        tmpData.Columns.Add(tmpColumn)

        Return tmpData

    End Function


    ''' <summary>
    ''' Adds index × interval seconds to StartDate: with StartDate 00:00 and a 1800 s interval,
    ''' index 3 gives 01:30.
    ''' </summary>
    Public Function DateFromIndex(ByVal nIndex As Integer) As Date

        DateFromIndex = DateAdd(Microsoft.VisualBasic.DateInterval.Second, nIndex * mnIntervalSecs, mdatStartDate)

    End Function

    ''' <summary>
    ''' Returns a new cData that carries this survey's start date and interval.
    ''' </summary>
    Public Function GetAlarmData(ByVal bShowHigh As Boolean, ByVal bShowLow As Boolean _
                , ByVal dblHighAlarm As Double, ByVal dblLowAlarm As Double) As cData

        Dim objData As New cData
        objData.StartDate = mdatStartDate
        objData.IntervalSecs = mnIntervalSecs

        Return objData

    End Function


    ''' <summary>
    ''' Loads the survey file into mdtData, fills the totals and extremes, optionally aggregates the
    ''' rows, and then rebuilds both views. Only nFormat 0 is parsed. Read errors are shown in a
    ''' message box rather than thrown, and processing continues with the rows loaded so far.
    ''' </summary>
    Public Sub ReadDataTable(ByVal vstrFile As String, ByVal nFormat As Short, ByRef objTariff As cTariff)

        Dim datDate As Date
        Dim dblCurrent1 As Double, dblCurrent2 As Double, dblCurrent3 As Double
        Dim sngPF1 As Double, sngPF2 As Double, sngPF3 As Double
        Dim sngAngle As Double
        Dim sngAngle1 As Double, sngAngle2 As Double, sngAngle3 As Double
        Dim sngCost As Double
        Dim sngVoltage As Double
        Dim nRowNum As Integer
        Dim nError As Integer
        Dim sngEnergy1 As Double, sngEnergy2 As Double, sngEnergy3 As Double
        Dim sngReactiveEnergy1 As Double, sngReactiveEnergy2 As Double, sngReactiveEnergy3 As Double
        Dim nTariffItem As Integer
        Dim nFile As Integer
        Dim FileLen As Integer
        Dim InLen As Integer
        Dim NewDataTable As System.Data.DataTable
        Dim CurrentRead As String
        Dim SingleRead As String
        Dim ReadBuffer As String
        Dim LeftPos As Short
        Dim ReadParts() As String

        Dim dblNextDate As Date
        Dim lngIntervalCount As Long, lngReadCount As Long

        'Reset tariff use
        Dim objItem As cTariffItem
        ' Zeroes the Consumption and Cost of every tariff item before this survey is priced
        ' through objTariff.GetCost.
        For Each objItem In objTariff.TariffItems
            objItem.Consumption = 0
            objItem.Cost = 0
        Next

        ' Starts one below zero so the first parsed read becomes row 0, which seeds the minimum
        ' and maximum fields.
        nRowNum = -1

        ' FileGet in binary mode reads as many characters as this string holds, so the file is
        ' taken in 500-character chunks.
        ReadBuffer = New String("0"c, 500)
        CurrentRead = Nothing

        dblNextDate = mdatStartDate

        ' Clears the rows in place so the column schema is kept for the new load.
        mdtData.Clear()

        ' The old views are disposed here and only rebuilt at the end of the method, so the view
        ' properties must not be used while a load is running.
        If Not mdtDataView Is Nothing Then mdtDataView.Dispose()
        If Not mdtAlarmDataView Is Nothing Then mdtAlarmDataView.Dispose()
        ' Totals restart from zero because the read loop adds every row to them.
        mdblTotal = 0
        mdblEnergyTotal = 0
        mdblCostTotal = 0

        'Open file to load
        nFile = FreeFile()
        SingleRead = Nothing
        'Read in file (it is stored as a string one road per line)
        If nFormat = 0 Then
            ' For any nFormat other than 0 nothing is read: the table stays empty and the code
            ' below uses the log dates left from an earlier load.
            Try
                FileOpen(nFile, vstrFile, OpenMode.Binary)

                ' Total file length, used only to work out the LoadProgress percentage.
                FileLen = LOF(nFile)
                Do
                    ' On the first pass CurrentRead is Nothing, InStr returns 0 and EOF is False,
                    ' so the first chunk is read before any record is cut.
                    LeftPos = InStr(CurrentRead, ",,")
                    If LeftPos > 0 Then
                        ' A record ends at the first ",,"; with the CR-to-comma replacement below,
                        ' a line that ends in a comma forms that separator. For "a,b,,c" the
                        ' position is 4, the record is "a,b" and the buffer keeps "c". Fields are
                        ' date, voltage, currents 1 to 3 and angles 1 to 3; numbers are parsed
                        ' with gFileCulture and the date with CDate.
                        SingleRead = Left(CurrentRead, LeftPos - 1)

                        'End if next read
                        nRowNum = nRowNum + 1
                        'Extract values from file read
                        ReadParts = SingleRead.Split(","c)
                        'DateTime parser
                        datDate = CDate(ReadParts(0))
                        ' Field 1 is still expected in the file but its value is ignored when no
                        ' voltage survey was taken.
                        If mbNoVoltageSurvey Then
                            sngVoltage = msngNominalVoltage
                        Else
                            sngVoltage = Double.Parse(ReadParts(1), gFileCulture)
                        End If
                        dblCurrent1 = Double.Parse(ReadParts(2), gFileCulture)
                        dblCurrent2 = Double.Parse(ReadParts(3), gFileCulture)
                        dblCurrent3 = Double.Parse(ReadParts(4), gFileCulture)
                        ' The threshold applies to the raw reading before the multiplier: 0.15
                        ' becomes 0, while 0.25 with a multiplier of 2 becomes 0.5.
                        If dblCurrent1 < 0.2 Then dblCurrent1 = 0
                        If dblCurrent2 < 0.2 Then dblCurrent2 = 0
                        If dblCurrent3 < 0.2 Then dblCurrent3 = 0

                        dblCurrent1 *= mobjConnectionInfo.Current1Multiplier
                        dblCurrent2 *= mobjConnectionInfo.Current2Multiplier
                        dblCurrent3 *= mobjConnectionInfo.Current3Multiplier

                        ' The angles are parsed in both modes but only feed the power factor when
                        ' a voltage survey exists.
                        sngAngle1 = Double.Parse(ReadParts(5), gFileCulture)
                        sngAngle2 = Double.Parse(ReadParts(6), gFileCulture)
                        sngAngle3 = Double.Parse(ReadParts(7), gFileCulture)

                        'Get the voltage and power factor for the current read.
                        'if angele is so large that it is probably -ve angle and mist
                        'just be lagging power factor.
                        If mbNoVoltageSurvey Then
                            sngPF1 = msngNominalPowerFactor
                            sngPF2 = msngNominalPowerFactor
                            sngPF3 = msngNominalPowerFactor
                        Else
                            ' GetPowerFactor also rewrites the channel's Reversed flag in
                            ' ConnectionInfo, so after a load each flag reflects the last read
                            ' processed.
                            sngPF1 = GetPowerFactor(1, CType(sngAngle1, Single))
                            sngPF2 = GetPowerFactor(2, CType(sngAngle2, Single))
                            sngPF3 = GetPowerFactor(3, CType(sngAngle3, Single))
                        End If
                        'Work out the various power and energy parameters for the current read and the one that it overwrote
                        sngEnergy1 = kWhFromCurrent(dblCurrent1, sngVoltage, sngPF1)
                        sngEnergy2 = kWhFromCurrent(dblCurrent2, sngVoltage, sngPF2)
                        sngEnergy3 = kWhFromCurrent(dblCurrent3, sngVoltage, sngPF3)

                        'Assume purely lagging power factor so there is no scope for -ve kVArh (they can't
                        'put energy into the supply so kVArh goes either way.
                        sngReactiveEnergy1 = (dblCurrent1 * sngVoltage * Sqrt(1 - (sngPF1 * sngPF1))) / 1000
                        'Make the kVArh -ve if it is capacitive
                        If sngPF1 < 0 Then sngReactiveEnergy1 = -sngReactiveEnergy1

                        ' Gives kVAr per phase, signed negative for a leading power factor: 10 A ×
                        ' 230 V × √(1 − 0.8²) / 1000 = 1.38 kVAr, which becomes -1.38 when the
                        ' power factor is -0.8.
                        sngReactiveEnergy2 = (dblCurrent2 * sngVoltage * Sqrt(1 - (sngPF2 * sngPF2))) / 1000
                        'Make the kVArh -ve if it is capacitive
                        If sngPF2 < 0 Then sngReactiveEnergy2 = -sngReactiveEnergy2
                        sngReactiveEnergy3 = (dblCurrent3 * sngVoltage * Sqrt(1 - sngPF3 * sngPF3)) / 1000
                        'Make the kVArh -ve if it is capacitive
                        If sngPF3 < 0 Then sngReactiveEnergy3 = -sngReactiveEnergy3

                        'Calculate the cost of the current read.
                        sngCost = objTariff.GetCost(datDate, sngEnergy1 + sngEnergy2 + sngEnergy3, sngEnergy1 + sngEnergy2 + sngEnergy3, nTariffItem)

                        'Set up data table row
                        Dim drDataRow As Data.DataRow
                        ' The same row-building steps are repeated in the end-of-file branch
                        ' below, so a change to how a row is derived must be made in both places.
                        drDataRow = mdtData.NewRow
                        ' Count runs from 1 while nRowNum runs from 0.
                        drDataRow("Count") = nRowNum + 1
                        drDataRow("DateTime") = datDate
                        drDataRow.Item("Voltage") = sngVoltage
                        drDataRow.Item("Current1") = dblCurrent1
                        drDataRow.Item("Current2") = dblCurrent2
                        drDataRow.Item("Current3") = dblCurrent3
                        ' Total real power in kW, the sum of the three phases at the shared
                        ' voltage.
                        drDataRow.Item("Power") = kWFromCurrent(dblCurrent1, sngVoltage, sngPF1) + kWFromCurrent(dblCurrent2, sngVoltage, sngPF2) + kWFromCurrent(dblCurrent3, sngVoltage, sngPF3)
                        drDataRow.Item("Energy") = sngEnergy1 + sngEnergy2 + sngEnergy3
                        ' Turns the summed kVAr into kVArh over one interval: 1.38 kVAr over 600 s
                        ' gives 0.23 kVArh.
                        drDataRow.Item("kVArh") = (sngReactiveEnergy1 + sngReactiveEnergy2 + sngReactiveEnergy3) * mnIntervalSecs / 3600
                        ' Apparent power uses the arithmetic sum of the phase currents times the
                        ' single voltage: (10 + 12 + 8) A × 230 V / 1000 = 6.9 kVA.
                        drDataRow.Item("kVA") = (dblCurrent1 + dblCurrent2 + dblCurrent3) * sngVoltage / 1000

                        ' A zero energy row gets PF 0, which also avoids dividing by zero below.
                        If drDataRow.Item("Energy") = 0 Then
                            drDataRow.Item("PF") = 0
                        Else
                            ' cos(atan(kVArh / kWh)) is the overall power factor of the row: 0.3
                            ' kWh with 0.4 kVArh gives cos(53.13°) = 0.6.
                            sngAngle = Math.Cos(Atan(drDataRow.Item("kVArh") / drDataRow.Item("Energy")))
                            ' Negative kVArh marks a leading row as a negative PF, except near
                            ' unity: 0.3 kWh with -0.4 kVArh gives -0.6, but with -0.02 kVArh the
                            ' value 0.998 stays positive.
                            If drDataRow.Item("kVArh") < 0 And sngAngle < 0.995 Then sngAngle = -sngAngle
                            drDataRow.Item("PF") = sngAngle
                        End If
                        drDataRow.Item("Cost") = sngCost
                        ' CO2 is fixed at load time from the stored energy and the current factor.
                        drDataRow.Item("CO2") = drDataRow.Item("Energy") * msngCO2Factor
                        ' Stores whatever nTariffItem holds after the GetCost call.
                        drDataRow.Item("TariffItem") = nTariffItem

                        ' The first row seeds both extremes; after that a value cannot be both
                        ' above the maximum and below the minimum, so ElseIf is enough.
                        If nRowNum = 0 Then
                            mdblCurrent1Max = dblCurrent1
                            mdblCurrent1Min = dblCurrent1
                            mdblCurrent2Max = dblCurrent2
                            mdblCurrent2Min = dblCurrent2
                            mdblCurrent3Max = dblCurrent3
                            mdblCurrent3Min = dblCurrent3
                            mdblVoltageMax = sngVoltage
                            mdblVoltageMin = sngVoltage
                            mdblPowerFactorMax = drDataRow.Item("PF")
                            mdblPowerFactorMin = drDataRow.Item("PF")
                            mdblEnergyMax = drDataRow.Item("Energy")
                            mdblEnergyMin = drDataRow.Item("Energy")
                            mdblPowerMax = drDataRow.Item("Power")
                            mdblPowerMin = drDataRow.Item("Power")
                            mdblCostMax = sngCost
                            mdblCostMin = sngCost
                            mdblCO2Max = drDataRow.Item("CO2")
                            mdblCO2Min = drDataRow.Item("CO2")
                            mdblKVAMax = drDataRow.Item("kVA")
                            mdblKVAMin = drDataRow.Item("kVA")
                            mdblKVArhMax = drDataRow.Item("kVArh")
                            mdblKVArhMin = drDataRow.Item("kVArh")

                            ' The span starts one interval before the first timestamp, so that
                            ' read covers the interval ending at its time: a first read at 10:10
                            ' with a 600 s interval gives 10:00.
                            mdatLogStartDate = DateAdd("s", -mnIntervalSecs, datDate)
                        Else
                            If dblCurrent1 > mdblCurrent1Max Then
                                mdblCurrent1Max = dblCurrent1
                            ElseIf dblCurrent1 < mdblCurrent1Min Then
                                mdblCurrent1Min = dblCurrent1
                            End If

                            If dblCurrent2 > mdblCurrent2Max Then
                                mdblCurrent2Max = dblCurrent2
                            ElseIf dblCurrent2 < mdblCurrent2Min Then
                                mdblCurrent2Min = dblCurrent2
                            End If

                            If dblCurrent3 > mdblCurrent3Max Then
                                mdblCurrent3Max = dblCurrent3
                            ElseIf dblCurrent3 < mdblCurrent3Min Then
                                mdblCurrent3Min = dblCurrent3
                            End If

                            If sngVoltage > mdblVoltageMax Then
                                mdblVoltageMax = sngVoltage
                            ElseIf sngVoltage < mdblVoltageMin Then
                                mdblVoltageMin = sngVoltage
                            End If

                            If drDataRow.Item("PF") > mdblPowerFactorMax Then
                                mdblPowerFactorMax = drDataRow.Item("PF")
                            ElseIf drDataRow.Item("PF") < mdblPowerFactorMin Then
                                mdblPowerFactorMin = drDataRow.Item("PF")
                            End If

                            If drDataRow.Item("Energy") > mdblEnergyMax Then
                                mdblEnergyMax = drDataRow.Item("Energy")
                            ElseIf drDataRow.Item("Energy") < mdblEnergyMin Then
                                mdblEnergyMin = drDataRow.Item("Energy")
                            End If

                            If drDataRow.Item("Power") > mdblPowerMax Then
                                mdblPowerMax = drDataRow.Item("Power")
                            ElseIf drDataRow.Item("Power") < mdblPowerMin Then
                                mdblPowerMin = drDataRow.Item("Power")
                            End If

                            If sngCost > mdblCostMax Then
                                mdblCostMax = sngCost
                            ElseIf sngCost < mdblCostMin Then
                                mdblCostMin = sngCost
                            End If

                            If drDataRow.Item("CO2") > mdblCO2Max Then
                                mdblCO2Max = drDataRow.Item("CO2")
                            ElseIf drDataRow.Item("CO2") < mdblCO2Min Then
                                mdblCO2Min = drDataRow.Item("CO2")
                            End If

                            If drDataRow.Item("kVA") > mdblKVAMax Then
                                mdblKVAMax = drDataRow.Item("kVA")
                            ElseIf drDataRow.Item("kVA") < mdblKVAMin Then
                                mdblKVAMin = drDataRow.Item("kVA")
                            End If

                            If drDataRow.Item("kVArh") > mdblKVArhMax Then
                                mdblKVArhMax = drDataRow.Item("kVArh")
                            ElseIf drDataRow.Item("kVArh") < mdblKVArhMin Then
                                mdblKVArhMin = drDataRow.Item("kVArh")
                            End If
                        End If 'End 1st read
                        ' Ends up holding the timestamp of the last read parsed.
                        mdatLogEndDate = datDate
                        mdtData.Rows.Add(drDataRow)

                        ' The totals that Total and Mean use grow as each row is added.
                        mdblTotal = mdblTotal + dblCurrent1
                        mdblCostTotal = mdblCostTotal + sngCost
                        mdblEnergyTotal = mdblEnergyTotal + sngEnergy1 + sngEnergy2 + sngEnergy3

                        'Strip the read just read from the read buffer
                        CurrentRead = Right(CurrentRead, Len(CurrentRead) - LeftPos - 1)

                    ElseIf EOF(nFile) Then

                        'process final read
                        SingleRead = CurrentRead
                        ' No ",," is left, so the remaining text is the final read; an empty
                        ' remainder (Nothing or "" compare equal here) ends the loop.
                        If SingleRead = vbNullString Then
                            Exit Do 'We've done all the reads, exit loop
                        Else

                            'End if next read
                            nRowNum = nRowNum + 1
                            'Extract values from file read
                            ReadParts = SingleRead.Split(","c)
                            'DateTime parser
                            datDate = CDate(ReadParts(0))
                            ' Mirrors the row building in the main branch for the last read, which
                            ' has no separator after it.
                            If mbNoVoltageSurvey Then
                                sngVoltage = msngNominalVoltage
                            Else
                                sngVoltage = Double.Parse(ReadParts(1), gFileCulture)
                            End If
                            dblCurrent1 = Double.Parse(ReadParts(2), gFileCulture)
                            dblCurrent2 = Double.Parse(ReadParts(3), gFileCulture)
                            dblCurrent3 = Double.Parse(ReadParts(4), gFileCulture)
                            If dblCurrent1 < 0.2 Then dblCurrent1 = 0
                            If dblCurrent2 < 0.2 Then dblCurrent2 = 0
                            If dblCurrent3 < 0.2 Then dblCurrent3 = 0

                            dblCurrent1 *= mobjConnectionInfo.Current1Multiplier
                            dblCurrent2 *= mobjConnectionInfo.Current2Multiplier
                            dblCurrent3 *= mobjConnectionInfo.Current3Multiplier

                            sngAngle1 = Double.Parse(ReadParts(5), gFileCulture)
                            sngAngle2 = Double.Parse(ReadParts(6), gFileCulture)
                            sngAngle3 = Double.Parse(ReadParts(7), gFileCulture)

                            'Get the voltage and power factor for the current read.
                            'if angele is so large that it is probably -ve angle and mist
                            'just be lagging power factor.
                            If mbNoVoltageSurvey Then
                                sngPF1 = msngNominalPowerFactor
                                sngPF2 = msngNominalPowerFactor
                                sngPF3 = msngNominalPowerFactor
                            Else
                                sngPF1 = GetPowerFactor(1, CType(sngAngle1, Single))
                                sngPF2 = GetPowerFactor(2, CType(sngAngle2, Single))
                                sngPF3 = GetPowerFactor(3, CType(sngAngle3, Single))
                            End If

                            'Work out the various power and energy parameters for the current read and the one that it overwrote
                            sngEnergy1 = kWhFromCurrent(dblCurrent1, sngVoltage, sngPF1)
                            sngEnergy2 = kWhFromCurrent(dblCurrent2, sngVoltage, sngPF2)
                            sngEnergy3 = kWhFromCurrent(dblCurrent3, sngVoltage, sngPF3)

                            sngReactiveEnergy1 = (dblCurrent1 * sngVoltage * Sqrt(1 - (sngPF1 * sngPF1))) / 1000
                            If sngPF1 < 0 Then sngReactiveEnergy1 = -sngReactiveEnergy1
                            sngReactiveEnergy2 = (dblCurrent2 * sngVoltage * Sqrt(1 - (sngPF2 * sngPF2))) / 1000
                            If sngPF2 < 0 Then sngReactiveEnergy2 = -sngReactiveEnergy2
                            sngReactiveEnergy3 = (dblCurrent3 * sngVoltage * Sqrt(1 - sngPF3 * sngPF3)) / 1000
                            If sngPF3 < 0 Then sngReactiveEnergy3 = -sngReactiveEnergy3

                            'Calculate the cost of the current read.
                            sngCost = objTariff.GetCost(datDate, sngEnergy1 + sngEnergy2 + sngEnergy3, sngEnergy1 + sngEnergy2 + sngEnergy3, nTariffItem)

                            'Set up data table row
                            Dim drDataRow As Data.DataRow
                            drDataRow = mdtData.NewRow
                            drDataRow.Item("Count") = nRowNum + 1
                            drDataRow.Item("DateTime") = datDate
                            drDataRow.Item("Voltage") = sngVoltage
                            drDataRow.Item("Current1") = dblCurrent1
                            drDataRow.Item("Current2") = dblCurrent2
                            drDataRow.Item("Current3") = dblCurrent3
                            drDataRow.Item("Power") = kWFromCurrent(dblCurrent1, sngVoltage, sngPF1) + kWFromCurrent(dblCurrent2, sngVoltage, sngPF2) + kWFromCurrent(dblCurrent3, sngVoltage, sngPF3)
                            drDataRow.Item("Energy") = sngEnergy1 + sngEnergy2 + sngEnergy3
                            drDataRow.Item("kVArh") = (sngReactiveEnergy1 + sngReactiveEnergy2 + sngReactiveEnergy3) * mnIntervalSecs / 3600
                            drDataRow.Item("kVA") = (dblCurrent1 + dblCurrent2 + dblCurrent3) * sngVoltage / 1000

                            If drDataRow.Item("Energy") = 0 Then
                                drDataRow.Item("PF") = 0
                            Else
                                sngAngle = Math.Cos(Math.Atan(drDataRow.Item("kVArh") / drDataRow.Item("Energy")))
                                If drDataRow.Item("kVArh") < 0 And sngAngle < 0.995 Then sngAngle = -sngAngle
                                drDataRow.Item("PF") = sngAngle
                            End If
                            drDataRow.Item("Cost") = sngCost
                            drDataRow.Item("CO2") = drDataRow.Item("Energy") * msngCO2Factor
                            drDataRow.Item("TariffItem") = nTariffItem

                            If nRowNum = 0 Then
                                mdblCurrent1Max = dblCurrent1
                                mdblCurrent1Min = dblCurrent1
                                mdblCurrent2Max = dblCurrent2
                                mdblCurrent2Min = dblCurrent2
                                mdblCurrent3Max = dblCurrent3
                                mdblCurrent3Min = dblCurrent3
                                mdblVoltageMax = sngVoltage
                                mdblVoltageMin = sngVoltage
                                mdblPowerFactorMax = drDataRow.Item("PF")
                                mdblPowerFactorMin = drDataRow.Item("PF")
                                mdblEnergyMax = drDataRow.Item("Energy")
                                mdblEnergyMin = drDataRow.Item("Energy")
                                mdblPowerMax = drDataRow.Item("Power")
                                mdblPowerMin = drDataRow.Item("Power")
                                mdblCostMax = sngCost
                                mdblCostMin = sngCost
                                mdblCO2Max = drDataRow.Item("CO2")
                                mdblCO2Min = drDataRow.Item("CO2")
                                mdblKVAMax = drDataRow.Item("kVA")
                                mdblKVAMin = drDataRow.Item("kVA")
                                mdblKVArhMax = drDataRow.Item("kVArh")
                                mdblKVArhMin = drDataRow.Item("kVArh")
                                mdatLogStartDate = DateAdd("s", -mnIntervalSecs, datDate)
                            Else
                                If dblCurrent1 > mdblCurrent1Max Then
                                    mdblCurrent1Max = dblCurrent1
                                ElseIf dblCurrent1 < mdblCurrent1Min Then
                                    mdblCurrent1Min = dblCurrent1
                                End If
                                If dblCurrent2 > mdblCurrent2Max Then
                                    mdblCurrent2Max = dblCurrent2
                                ElseIf dblCurrent2 < mdblCurrent2Min Then
                                    mdblCurrent2Min = dblCurrent2
                                End If
                                If dblCurrent3 > mdblCurrent3Max Then
                                    mdblCurrent3Max = dblCurrent3
                                ElseIf dblCurrent3 < mdblCurrent3Min Then
                                    mdblCurrent3Min = dblCurrent3
                                End If
                                If sngVoltage > mdblVoltageMax Then
                                    mdblVoltageMax = sngVoltage
                                ElseIf sngVoltage < mdblVoltageMin Then
                                    mdblVoltageMin = sngVoltage
                                End If
                                If drDataRow.Item("PF") > mdblPowerFactorMax Then
                                    mdblPowerFactorMax = drDataRow.Item("PF")
                                ElseIf drDataRow.Item("PF") < mdblPowerFactorMin Then
                                    mdblPowerFactorMin = drDataRow.Item("PF")
                                End If
                                If drDataRow.Item("Energy") > mdblEnergyMax Then
                                    mdblEnergyMax = drDataRow.Item("Energy")
                                ElseIf drDataRow.Item("Energy") < mdblEnergyMin Then
                                    mdblEnergyMin = drDataRow.Item("Energy")
                                End If
                                If drDataRow.Item("Power") > mdblPowerMax Then
                                    mdblPowerMax = drDataRow.Item("Power")
                                ElseIf drDataRow.Item("Power") < mdblPowerMin Then
                                    mdblPowerMin = drDataRow.Item("Power")
                                End If
                                If sngCost > mdblCostMax Then
                                    mdblCostMax = sngCost
                                ElseIf sngCost < mdblCostMin Then
                                    mdblCostMin = sngCost
                                End If
                                If drDataRow.Item("CO2") > mdblCO2Max Then
                                    mdblCO2Max = drDataRow.Item("CO2")
                                ElseIf drDataRow.Item("CO2") < mdblCO2Min Then
                                    mdblCO2Min = drDataRow.Item("CO2")
                                End If
                                If drDataRow.Item("kVA") > mdblKVAMax Then
                                    mdblKVAMax = drDataRow.Item("kVA")
                                ElseIf drDataRow.Item("kVA") < mdblKVAMin Then
                                    mdblKVAMin = drDataRow.Item("kVA")
                                End If
                                If drDataRow.Item("kVArh") > mdblKVArhMax Then
                                    mdblKVArhMax = drDataRow.Item("kVArh")
                                ElseIf drDataRow.Item("kVArh") < mdblKVArhMin Then
                                    mdblKVArhMin = drDataRow.Item("kVArh")
                                End If
                            End If 'End 1st read
                            mdatLogEndDate = datDate
                            mdtData.Rows.Add(drDataRow)

                            mdblTotal = mdblTotal + dblCurrent1
                            mdblCostTotal = mdblCostTotal + sngCost
                            mdblEnergyTotal = mdblEnergyTotal + sngEnergy1 + sngEnergy2 + sngEnergy3
                            'We've done all the reads, exit loop
                            Exit Do
                        End If 'end if not end of file
                    Else
                        'This protects against the 32kb read file limit
                        FileGet(nFile, ReadBuffer)
                        ' Counts characters received, for the progress percentage.
                        InLen = InLen + ReadBuffer.Length

                        ' New text is appended to any part-record left over from the previous
                        ' chunk, so a record split across chunks is joined before it is cut.
                        CurrentRead = CurrentRead & ReadBuffer
                        'Replace any instances of CR (maybe indicating the start of the next read) with a comma to emphasise
                        'the read subdivisions and make it clear that no data is lost in the replacement.
                        CurrentRead = Replace(CurrentRead, vbCr, ",")
                        ' With CR already turned into a comma, dropping LF makes a CRLF line break
                        ' into a single comma.
                        CurrentRead = Replace(CurrentRead, vbLf, "")
                        ' Reads come in fixed 500-character chunks and can overshoot the file
                        ' length: for a 1200 character file the events report 41, 83 and then 100.
                        If FileLen < InLen Then
                            RaiseEvent LoadProgress(100)
                        Else
                            RaiseEvent LoadProgress(CShort(100 * (InLen / FileLen)))
                        End If
                    End If
                Loop

            Catch ex As IOException
                ' After either message the Finally block closes the file and the method goes on
                ' with the rows parsed before the error.
                MsgBox("Error opening survey." & vbNewLine & ex.Message, vbExclamation)
            Catch ex As Exception
                MsgBox("Error reading survey." & vbNewLine & ex.Message, vbExclamation)
            Finally
                FileClose(nFile)
            End Try
        End If

        ' The survey span now follows the data rather than the caller's dates.
        mdatStartDate = mdatLogStartDate
        mdatEndDate = mdatLogEndDate

        ' nError holds the bucket length in seconds from here on; 0 means no aggregation.
        nError = mobjOptions.DataAggregationSecs
        If nError = -1 Then 'Sets the aggregation to 30 minutes when it is auto
            ' In auto mode a span of more than four hours, as DateDiff counts hours, uses 1800 s
            ' buckets; a shorter span is left at the read interval.
            If DateDiff(Microsoft.VisualBasic.DateInterval.Hour, mdatStartDate, mdatEndDate) > 4 Then
                nError = 1800
                mnAggregateSecs = 1800
                'Aggregate every 30 minutes if more than 4 hours of data.
            Else
                nError = 0
                mnAggregateSecs = mnIntervalSecs
                'Don't aggregate if 4 hours of data or less.
            End If
        ElseIf nError > 0 Then
            ' A positive option value is used directly as the bucket length.
            mnAggregateSecs = nError
        Else
            ' Zero, or a negative value other than -1, leaves the rows unaggregated.
            mnAggregateSecs = mnIntervalSecs
        End If

        ' Aggregation needs a bucket length and at least one row.
        If nError > 0 AndAlso mdtData.Rows.Count > 0 Then

            Dim startD As Double = mdatStartDate.ToOADate
            ' Rounds the start down to a multiple of the bucket length within its day, working on
            ' the fraction of the OLE Automation date: 10:07:00 is 36420 s, 36420 mod 1800 = 420,
            ' which gives 36000 s or 10:00.
            Dim startDecimal As Double = startD - Math.Floor(startD)

            'now the whole days worth are converted to seconds
            startDecimal = startDecimal * 86400

            'now the number of seconds is reduced to an integer multiple
            'of the aggregation period
            startDecimal = startDecimal - (startDecimal Mod nError)

            'rescale this to the decimal part of a day.
            startDecimal = startDecimal / 86400

            'recombine the two parts of a single precision value for the date/time.
            startD = Math.Floor(startD) + startDecimal

            'recreate the new time
            Dim sDate As System.DateTime = System.DateTime.FromOADate(startD)

            Dim endD As Double = mdatEndDate.ToOADate
            ' Rounds the end up in the same way: 10:52 is 39120 s, 39120 + 1800 − 1320 = 39600 s,
            ' which gives 11:00; an end already on a boundary, such as 11:00, moves to 11:30.
            Dim endDecimal As Double = endD - Math.Floor(endD)

            'now the whole days worth are converted to seconds
            endDecimal = endDecimal * 86400

            'now the number of seconds is increased to a multiple
            'of the aggregation period
            endDecimal = endDecimal + nError - endDecimal Mod nError

            'rescale this to the decimal part of a day.
            endDecimal = endDecimal / 86400

            'recombine the two parts of a single precision value for the date/time.
            endD = Math.Floor(endD) + endDecimal

            'recreate the new time
            Dim eDate As Date = System.DateTime.FromOADate(endD)

            ' The totals are rebuilt from bucket values below.
            mdblTotal = 0
            mdblCostTotal = 0
            mdblEnergyTotal = 0

            ' Buckets are stamped with their end time, so the first bucket ends one period after
            ' the aligned start.
            dblNextDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, nError, sDate)

            ' The buckets are built in a separate table; mdtData keeps the raw rows until the swap
            ' after the loop.
            NewDataTable = Me.NewDataTable()
            Dim totalRow As Data.DataRow = NewDataTable.NewRow

            ' lngIntervalCount numbers the buckets from 1; lngReadCount counts the raw rows added
            ' to the current bucket.
            lngIntervalCount = 1
            lngReadCount = 0
            totalRow("Count") = lngIntervalCount
            totalRow("DateTime") = dblNextDate
            totalRow("Current1") = 0
            totalRow("Current2") = 0
            totalRow("Current3") = 0
            totalRow("Voltage") = 0
            totalRow("PF") = 0
            totalRow("Power") = 0
            totalRow("Energy") = 0
            totalRow("Cost") = 0
            totalRow("CO2") = 0
            totalRow("kVArh") = 0
            totalRow("kVA") = 0

            'Generate an averaged or total model of the data.
            For nRowNum = 0 To mdtData.Rows.Count - 1
                Dim tempRow As Data.DataRow = mdtData.Rows.Item(nRowNum)
                ' A reading past the bucket end closes the bucket, and that reading then starts
                ' the next one. The bucket end is stepped on until it covers that reading.
                If tempRow("DateTime") > dblNextDate Then
                    ' The bucket closes with readings in it: currents, voltage and kVA become
                    ' averages, while Energy and kVArh stay sums.
                    If lngReadCount > 0 Then
                        totalRow("Current1") = totalRow("Current1") / lngReadCount
                        ' Scales the summed cost to a full bucket: with 600 s reads and 1800 s
                        ' buckets, three reads costing 0.9 give 0.9 × 1800 / 1800 = 0.9, and two
                        ' reads costing 0.6 give 0.6 × 1800 / 1200 = 0.9.
                        totalRow("Cost") = totalRow("Cost") * nError / (mnIntervalSecs * lngReadCount)
                        'Do the averaging
                        totalRow("Current2") = totalRow("Current2") / lngReadCount
                        totalRow("Current3") = totalRow("Current3") / lngReadCount
                        totalRow("Voltage") = totalRow("Voltage") / lngReadCount
                        ' Average kW over the reads in the bucket: 1.5 kWh from three 600 s reads
                        ' gives 1.5 × 3600 / 1800 = 3 kW.
                        totalRow("Power") = (totalRow("Energy") * 3600) / (lngReadCount * mnIntervalSecs)
                        If totalRow("Energy") = 0 Then
                            totalRow("PF") = 0
                        Else
                            ' The power factor is worked out again from the bucket's energy and
                            ' kVArh sums, replacing the sum of row power factors that was
                            ' accumulated.
                            sngAngle = Math.Cos(Math.Atan(totalRow("kVArh") / totalRow("Energy")))
                            If totalRow("kVArh") < 0 And sngAngle < 0.995 Then sngAngle = -sngAngle
                            totalRow("PF") = sngAngle
                        End If
                        totalRow("kVA") = totalRow("kVA") / lngReadCount
                    Else
                        ' Only the first bucket can close empty, since every later bucket receives
                        ' the reading that opened it. For example, hourly reads from 11:00 with
                        ' the first 30-minute bucket ending at 10:30 give a first bucket that
                        ' takes this reading's values.
                        totalRow("Current1") = tempRow("Current1")
                        totalRow("Cost") = tempRow("Cost")
                        totalRow("Current2") = tempRow("Current2")
                        totalRow("Current3") = tempRow("Current3")
                        totalRow("Voltage") = tempRow("Voltage")
                        totalRow("Power") = tempRow("Power")
                        totalRow("Energy") = tempRow("Energy")
                        totalRow("kVArh") = tempRow("kVArh")
                        totalRow("kVA") = tempRow("kVA")
                        If totalRow("Energy") = 0 Then
                            totalRow("PF") = 0
                        Else
                            sngAngle = Math.Cos(Math.Atan(totalRow("kVArh") / totalRow("Energy")))
                            If totalRow("kVArh") < 0 And sngAngle < 0.995 Then sngAngle = -sngAngle
                            totalRow("PF") = sngAngle
                        End If

                    End If
                    ' Bucket totals replace the raw-row totals that were cleared above.
                    mdblTotal = mdblTotal + totalRow("Current1")
                    mdblCostTotal = mdblCostTotal + totalRow("Cost")
                    mdblEnergyTotal = mdblEnergyTotal + totalRow("Energy")

                    ' CO2 follows the bucket energy, not the sum of the rows' CO2.
                    totalRow("CO2") = totalRow("Energy") * msngCO2Factor

                    NewDataTable.Rows.Add(totalRow)
                    ' The first bucket seeds the extremes, which up to here still hold raw-row
                    ' values; later buckets only widen them.
                    If lngIntervalCount = 1 Then
                        mdblCurrent1Max = totalRow("Current1")
                        mdblCurrent1Min = totalRow("Current1")
                        mdblCurrent2Max = totalRow("Current2")
                        mdblCurrent2Min = totalRow("Current2")
                        mdblCurrent3Max = totalRow("Current3")
                        mdblCurrent3Min = totalRow("Current3")
                        mdblVoltageMax = totalRow("Voltage")
                        mdblVoltageMin = totalRow("Voltage")
                        mdblPowerFactorMax = totalRow.Item("PF")
                        mdblPowerFactorMin = totalRow.Item("PF")
                        mdblEnergyMax = totalRow("Energy")
                        mdblEnergyMin = totalRow("Energy")
                        mdblPowerMax = totalRow("Power")
                        mdblPowerMin = totalRow("Power")
                        mdblCostMax = totalRow("Cost")
                        mdblCostMin = totalRow("Cost")
                        mdblCO2Max = totalRow("CO2")
                        mdblCO2Min = totalRow("CO2")
                        mdblKVAMax = totalRow("kVA")
                        mdblKVAMin = totalRow("kVA")
                        mdblKVArhMax = totalRow("kVArh")
                        mdblKVArhMin = totalRow("kVArh")

                    Else
                        If totalRow("Current1") > mdblCurrent1Max Then
                            mdblCurrent1Max = totalRow("Current1")
                        ElseIf totalRow("Current1") < mdblCurrent1Min Then
                            mdblCurrent1Min = totalRow("Current1")
                        End If
                        If totalRow("Current2") > mdblCurrent2Max Then
                            mdblCurrent2Max = totalRow("Current2")
                        ElseIf totalRow("Current2") < mdblCurrent2Min Then
                            mdblCurrent2Min = totalRow("Current2")
                        End If
                        If totalRow("Current3") > mdblCurrent3Max Then
                            mdblCurrent3Max = totalRow("Current3")
                        ElseIf totalRow("Current3") < mdblCurrent3Min Then
                            mdblCurrent3Min = totalRow("Current3")
                        End If
                        If totalRow("Voltage") > mdblVoltageMax Then
                            mdblVoltageMax = totalRow("Voltage")
                        ElseIf totalRow("Voltage") < mdblVoltageMin Then
                            mdblVoltageMin = totalRow("Voltage")
                        End If
                        If totalRow("PF") > mdblPowerFactorMax Then
                            mdblPowerFactorMax = totalRow("PF")
                        ElseIf totalRow("PF") < mdblPowerFactorMin Then
                            mdblPowerFactorMin = totalRow("PF")
                        End If
                        If totalRow("Energy") > mdblEnergyMax Then
                            mdblEnergyMax = totalRow("Energy")
                        ElseIf totalRow("Energy") < mdblEnergyMin Then
                            mdblEnergyMin = totalRow("Energy")
                        End If
                        If totalRow("Power") > mdblPowerMax Then
                            mdblPowerMax = totalRow("Power")
                        ElseIf totalRow("Power") < mdblPowerMin Then
                            mdblPowerMin = totalRow("Power")
                        End If
                        If totalRow("Cost") > mdblCostMax Then
                            mdblCostMax = totalRow("Cost")
                        ElseIf totalRow("Cost") < mdblCostMin Then
                            mdblCostMin = totalRow("Cost")
                        End If
                        If totalRow("CO2") > mdblCO2Max Then
                            mdblCO2Max = totalRow("CO2")
                        ElseIf totalRow("CO2") < mdblCO2Min Then
                            mdblCO2Min = totalRow("CO2")
                        End If
                        If totalRow("kVA") > mdblKVAMax Then
                            mdblKVAMax = totalRow("kVA")
                        ElseIf totalRow("kVA") < mdblKVAMin Then
                            mdblKVAMin = totalRow("kVA")
                        End If
                        If totalRow("kVArh") > mdblKVArhMax Then
                            mdblKVArhMax = totalRow("kVArh")
                        ElseIf totalRow("kVArh") < mdblKVArhMin Then
                            mdblKVArhMin = totalRow("kVArh")
                        End If
                    End If

                    ' Steps the bucket end until it reaches the reading, so a gap produces no
                    ' empty rows: from 10:30, a reading at 11:40 moves the end to 11:00, 11:30 and
                    ' then 12:00.
                    Do
                        dblNextDate = DateAdd(Microsoft.VisualBasic.DateInterval.Second, nError, dblNextDate)
                    Loop While tempRow("DateTime") > dblNextDate

                    ' The next bucket starts from zero; TariffItem is not cleared here because
                    ' adding a reading sets it.
                    totalRow = NewDataTable.NewRow
                    lngIntervalCount = lngIntervalCount + 1
                    lngReadCount = 0
                    totalRow("Count") = lngIntervalCount
                    totalRow("DateTime") = dblNextDate
                    totalRow("Current1") = 0
                    totalRow("Current2") = 0
                    totalRow("Current3") = 0
                    totalRow("Voltage") = 0
                    totalRow("PF") = 0
                    totalRow("Power") = 0
                    totalRow("Energy") = 0
                    totalRow("Cost") = 0
                    totalRow("CO2") = 0
                    totalRow("kVArh") = 0
                    totalRow("kVA") = 0
                End If
                ' Every raw row is added to the current bucket, including the row that just closed
                ' the previous one.
                lngReadCount = lngReadCount + 1
                totalRow("Current1") = totalRow("Current1") + tempRow("Current1")
                totalRow("Current2") = totalRow("Current2") + tempRow("Current2")
                totalRow("Current3") = totalRow("Current3") + tempRow("Current3")
                totalRow("Voltage") = totalRow("Voltage") + tempRow("Voltage")
                ' The summed PF is only a placeholder, because closing the bucket works out PF
                ' again from energy and kVArh.
                totalRow("PF") = totalRow("PF") + tempRow("PF")
                totalRow("Power") = totalRow("Power") + tempRow("Power")
                totalRow("Energy") = totalRow("Energy") + tempRow("Energy")
                totalRow("Cost") = totalRow("Cost") + tempRow("Cost")
                ' The bucket keeps the tariff item of its last reading.
                totalRow("TariffItem") = tempRow("TariffItem")
                totalRow("kVArh") = totalRow("kVArh") + tempRow("kVArh")
                totalRow("kVA") = totalRow("kVA") + tempRow("kVA")
            Next

            ' The last bucket is closed after the loop; it holds at least the final row, so
            ' lngReadCount is not zero here.
            totalRow("Current1") = totalRow("Current1") / lngReadCount
            totalRow("Cost") = totalRow("Cost") * nError / (mnIntervalSecs * lngReadCount)
            totalRow("Current2") = totalRow("Current2") / lngReadCount
            totalRow("Current3") = totalRow("Current3") / lngReadCount
            totalRow("Voltage") = totalRow("Voltage") / lngReadCount
            totalRow("kVA") = totalRow("kVA") / lngReadCount
            mdblTotal = mdblTotal + totalRow("Current1")
            mdblCostTotal = mdblCostTotal + totalRow("Cost")
            mdblEnergyTotal = mdblEnergyTotal + totalRow("Energy")

            ' Power is worked out after Energy has been added to the totals, because the totals
            ' use Energy only.
            totalRow("Power") = (totalRow("Energy") * 3600) / (lngReadCount * mnIntervalSecs)
            totalRow("CO2") = totalRow("Energy") * msngCO2Factor
            If totalRow("Energy") = 0 Then
                totalRow("PF") = 0
            Else
                sngAngle = Math.Cos(Math.Atan(totalRow("kVArh") / totalRow("Energy")))
                If totalRow("kVArh") < 0 And sngAngle < 0.995 Then sngAngle = -sngAngle
                totalRow("PF") = sngAngle
            End If

            NewDataTable.Rows.Add(totalRow)

            ' From here the class exposes the aggregated rows; the raw rows are no longer held.
            mdtData = NewDataTable

            ' The last bucket is checked against the extremes by comparison only, since seeding
            ' was done by an earlier bucket or by the raw rows.
            If totalRow("Current1") > mdblCurrent1Max Then
                mdblCurrent1Max = totalRow("Current1")
            ElseIf totalRow("Current1") < mdblCurrent1Min Then
                mdblCurrent1Min = totalRow("Current1")
            End If
            If totalRow("Current2") > mdblCurrent2Max Then
                mdblCurrent2Max = totalRow("Current2")
            ElseIf totalRow("Current2") < mdblCurrent2Min Then
                mdblCurrent2Min = totalRow("Current2")
            End If
            If totalRow("Current3") > mdblCurrent3Max Then
                mdblCurrent3Max = totalRow("Current3")
            ElseIf totalRow("Current3") < mdblCurrent3Min Then
                mdblCurrent3Min = totalRow("Current3")
            End If
            If totalRow("Voltage") > mdblVoltageMax Then
                mdblVoltageMax = totalRow("Voltage")
            ElseIf totalRow("Voltage") < mdblVoltageMin Then
                mdblVoltageMin = totalRow("Voltage")
            End If
            If totalRow("PF") > mdblPowerFactorMax Then
                mdblPowerFactorMax = totalRow("PF")
            ElseIf totalRow("PF") < mdblPowerFactorMin Then
                mdblPowerFactorMin = totalRow("PF")
            End If
            If totalRow("Energy") > mdblEnergyMax Then
                mdblEnergyMax = totalRow("Energy")
            ElseIf totalRow("Energy") < mdblEnergyMin Then
                mdblEnergyMin = totalRow("Energy")
            End If
            If totalRow("Power") > mdblPowerMax Then
                mdblPowerMax = totalRow("Power")
            ElseIf totalRow("Power") < mdblPowerMin Then
                mdblPowerMin = totalRow("Power")
            End If
            If totalRow("Cost") > mdblCostMax Then
                mdblCostMax = totalRow("Cost")
            ElseIf totalRow("Cost") < mdblCostMin Then
                mdblCostMin = totalRow("Cost")
            End If
            If totalRow("CO2") > mdblCO2Max Then
                mdblCO2Max = totalRow("CO2")
            ElseIf totalRow("CO2") < mdblCO2Min Then
                mdblCO2Min = totalRow("CO2")
            End If
            If totalRow("kVA") > mdblKVAMax Then
                mdblKVAMax = totalRow("kVA")
            ElseIf totalRow("kVA") < mdblKVAMin Then
                mdblKVAMin = totalRow("kVA")
            End If
            If totalRow("kVArh") > mdblKVArhMax Then
                mdblKVArhMax = totalRow("kVArh")
            ElseIf totalRow("kVArh") < mdblKVArhMin Then
                mdblKVArhMin = totalRow("kVArh")
            End If

            ' The span and interval now describe the buckets, so DateFromIndex, kWhFromkW and
            ' DateSpanString work in bucket terms.
            mdatStartDate = sDate
            mdatEndDate = eDate
            ' A later ReadDataTable would use this bucket length as the read interval unless the
            ' caller sets IntervalSecs again.
            mnIntervalSecs = nError
        End If

        ' New views start with no RowFilter, so SetDateFilter must be called again after each
        ' load.
        mdtDataView = New Data.DataView(mdtData)
        mdtAlarmDataView = New Data.DataView(mdtData)

    End Sub

    ''' <summary>
    ''' With no declared return type this returns Object, which the callers widen to Double. The
    ''' sign of the shift angle carries over to the power factor: 30° gives 0.866 and -30° gives
    ''' -0.866.
    ''' </summary>
    Public Function GetPowerFactor(ByVal nChannel As Integer, ByVal sngAngle As Single)

        Dim sngShiftAngle As Single
        sngShiftAngle = GetShiftAngle(nChannel, sngAngle)
        If sngShiftAngle < 0 Then
            GetPowerFactor = -Cos(PI * sngShiftAngle / 180)
        Else
            GetPowerFactor = Cos(PI * sngShiftAngle / 180)
        End If

    End Function

    ''' <summary>
    ''' Returns the phase shift between the channel's voltage reference angle and the measured
    ''' angle, in the range -180 to 180 degrees, and as a side effect sets the channel's Reversed
    ''' flag in ConnectionInfo.
    ''' </summary>
    Public Function GetShiftAngle(ByVal nChannel As Integer, ByVal sngMeasuredAngle As Single) As Single
        Dim sngAngle As Single
        sngAngle = mobjConnectionInfo.VoltageAngle(nChannel)
        ' Cleared on every call, so the flag only reflects the last angle passed for this channel.
        mobjConnectionInfo.Reversed(nChannel) = False

        ' A gap of more than 90 degrees from the reference marks the current as reversed.
        If Abs(sngAngle - sngMeasuredAngle) > 90 Then

            ' For a zero reference the measured angle is also compared with 360 so readings just
            ' below 360 are not marked reversed: with 350, |360 − 350| = 10 and the flag stays
            ' False, but with 200 the gap of 160 sets it.
            If sngAngle = 0 Then
                If Abs(sngAngle + 360 - sngMeasuredAngle) > 90 Then
                    mobjConnectionInfo.Reversed(nChannel) = True
                End If
            Else
                ' A non-zero reference has no wraparound check; any gap over 90 degrees sets the
                ' flag.
                mobjConnectionInfo.Reversed(nChannel) = True
            End If
        End If

        ' The shift is the reference minus the measured angle; a positive shift later gives a
        ' positive power factor and a negative shift a negative one.
        sngAngle = sngAngle - sngMeasuredAngle

        ' A reversed current is turned half a turn: a zero reference with 200 measured gives -200
        ' + 180 = -20.
        If mobjConnectionInfo.Reversed(nChannel) Then
            sngAngle = sngAngle + 180
        End If
        ' One wrap brings the shift into -180 to 180: a reference of 0 with 350 measured gives
        ' -350 + 360 = 10, and a reference of 120 with 10 measured and reversed gives 290 − 360 =
        ' -70.
        If sngAngle > 180 Then
            sngAngle = sngAngle - 360
        ElseIf sngAngle < -180 Then
            sngAngle = sngAngle + 360
        End If

        GetShiftAngle = sngAngle

    End Function

End Class
