' Loads a three-channel pulse-counter log into a DataTable and turns each record's cumulative
' counts into per-interval consumption, energy, CO2 and tariff cost. It also keeps a running
' minimum and maximum for each channel and measure. ReadDataTable parses the file in 500-character
' chunks, raising LoadProgress as it goes. It must run after StartDate and IntervalSecs are set,
' because row times are counted forward from them rather than read from the file. AggregateData
' must follow it: it may rebuild the table as fixed-length time buckets, recomputes the extremes,
' and creates the two DataViews that SetDateFilter, DataView, AlarmDataView and GetChannelTotal
' rely on.
Option Explicit On 

Imports GarviFen

''' <summary>
''' Shared state is one table of readings, two views over that table, the time bounds, and 24
''' running extremes (3 channels times 4 measures times min and max); ReadDataTable and
''' AggregateData each rebuild all of it.
''' </summary>
Public Class cPulseData

    ''' <summary>
    ''' Raised by ReadDataTable after each chunk is read, carrying the share of the file read so far
    ''' as a whole percentage capped at 100.
    ''' </summary>
    Public Event LoadProgress(ByVal Percent As Short)

    Private m_Options As cOptions

    ''' <summary>
    ''' Bounds of the raw log found by the last ReadDataTable. The start is the first row's time
    ''' minus one interval, which equals StartDate; the end is the last row's time. AggregateData
    ''' starts from these, not from the public dates.
    ''' </summary>
    Private m_LogStartDate As System.DateTime
    Private m_LogEndDate As System.DateTime
    ''' <summary>
    ''' Before a read this is the origin that row times are counted from; after AggregateData has
    ''' bucketed, it holds the bucket-aligned start.
    ''' </summary>
    Private m_StartDate As System.DateTime
    Private m_EndDate As System.DateTime
    ''' <summary>
    ''' ReadDataTable steps each row time by this value, and AggregateData divides by it when
    ''' scaling buckets, then overwrites it with the bucket length when it aggregates.
    ''' </summary>
    Private m_IntervalSecs As Integer 'Note that if we aggregate the data in this object then this still refers to the underlying interval
    Private m_AggregationSecs As Integer 'Length of aggregated interval.  If 0 then not aggregated.
    ''' <summary>
    ''' RowFilter expression last built by SetDateFilter and applied to both views; it stays empty
    ''' until that call.
    ''' </summary>
    Private m_DateFilter As String
    ''' <summary>
    ''' Columns come from NewDataTable; AggregateData swaps in a new table of buckets, so any row
    ''' reference taken before that points into the discarded table.
    ''' </summary>
    Private m_DataTable As DataTable
    ''' <summary>
    ''' Both views are Nothing until the first AggregateData call. ReadDataTable disposes them but
    ''' does not recreate them, so AggregateData must run before they are used again.
    ''' </summary>
    Private m_DataView As DataView
    Private m_AlarmDataView As DataView

    'Channel Statistics
    Private m_C1ConsumptionMax As Double
    ''' <summary>
    ''' Filled from the first row, widened row by row in ReadDataTable, then rebuilt from the
    ''' buckets in AggregateData; Max, Min and Range read them by index.
    ''' </summary>
    Private m_C1ConsumptionMin As Double
    Private m_C1CostMax As Double
    Private m_C1CostMin As Double
    Private m_C1EnergyMax As Double
    Private m_C1EnergyMin As Double
    Private m_C1CO2Max As Double
    Private m_C1CO2Min As Double
    Private m_C2ConsumptionMax As Double
    Private m_C2ConsumptionMin As Double
    Private m_C2CostMax As Double
    Private m_C2CostMin As Double
    Private m_C2EnergyMax As Double
    Private m_C2EnergyMin As Double
    Private m_C2CO2Max As Double
    Private m_C2CO2Min As Double
    Private m_C3ConsumptionMax As Double
    Private m_C3ConsumptionMin As Double
    Private m_C3CostMax As Double
    Private m_C3CostMin As Double
    Private m_C3EnergyMax As Double
    Private m_C3EnergyMin As Double
    Private m_C3CO2Max As Double
    Private m_C3CO2Min As Double


    Public ReadOnly Property DateFilter() As String
        Get
            DateFilter = m_DateFilter
        End Get
    End Property

    Public ReadOnly Property AlarmDataView() As DataView
        Get
            AlarmDataView = m_AlarmDataView
        End Get
    End Property

    ''' <summary>
    ''' AggregateData reads DataAggregationSecs from this object, so it must be assigned before that
    ''' call.
    ''' </summary>
    Public Property Options() As cOptions
        Get
            Options = m_Options
        End Get
        Set(ByVal Value As cOptions)
            m_Options = Value
        End Set
    End Property

    ''' <summary>
    ''' Set this before ReadDataTable to fix the time origin; AggregateData replaces it with the log
    ''' start or the aligned bucket start.
    ''' </summary>
    Public Property StartDate() As System.DateTime
        Get
            StartDate = m_StartDate
        End Get
        Set(ByVal Value As System.DateTime)
            m_StartDate = Value
        End Set
    End Property

    Public Property EndDate() As System.DateTime
        Get
            EndDate = m_EndDate
        End Get
        Set(ByVal Value As System.DateTime)
            m_EndDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before ReadDataTable, since each row's time is the previous row's time plus this
    ''' many seconds.
    ''' </summary>
    Public Property IntervalSecs() As Integer
        Get
            IntervalSecs = m_IntervalSecs
        End Get
        Set(ByVal Value As Integer)
            m_IntervalSecs = Value
            'If this has changed then the data will have to be reaggregated
        End Set
    End Property

    ''' <summary>
    ''' Bucket length picked by the last AggregateData: in automatic mode either 1800 or the reading
    ''' interval, otherwise the configured value once bucketing has run.
    ''' </summary>
    Public ReadOnly Property AggregationSecs() As Integer
        Get
            AggregationSecs = m_AggregationSecs
        End Get
    End Property

    ''' <summary>
    ''' Counts rows in the underlying table, ignoring any date filter; after bucketing it is the
    ''' number of buckets.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = m_DataTable.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' The channel number 1 to 3 is appended to the column name, so (2, 0) reads Energy2 of the
    ''' first table row. The index is a table position, not a position in the filtered view.
    ''' </summary>
    Default Public ReadOnly Property Energy(ByVal nChannel As Integer, ByVal nIndex As Integer) As Single
        Get
            Energy = m_DataTable.Rows(nIndex)("Energy" & nChannel)
        End Get
    End Property

    Public ReadOnly Property Cost(ByVal nChannel As Integer, ByVal nIndex As Integer) As Single
        Get
            Cost = m_DataTable.Rows(nIndex)("Cost" & nChannel)
        End Get
    End Property

    ''' <summary>
    ''' Reads the CO2 column of the channel, e.g. channel 3 reads "CO23".
    ''' </summary>
    Public ReadOnly Property Carbon(ByVal nChannel As Integer, ByVal nIndex As Integer) As Single
        Get
            Carbon = m_DataTable.Rows(nIndex)("CO2" & nChannel)
        End Get
    End Property

    Public ReadOnly Property Consumption(ByVal nChannel As Integer, ByVal nIndex As Integer) As Single
        Get
            Consumption = m_DataTable.Rows(nIndex)("Consumption" & nChannel)
        End Get
    End Property

    ''' <summary>
    ''' The index is (channel - 1) * 4 plus the measure, where 0 is consumption, 1 cost, 2 energy
    ''' and 3 CO2; so 6 is channel 2 energy and 11 is channel 3 CO2. Any other index returns 0, the
    ''' default Double.
    ''' </summary>
    Public Function Max(ByVal nVar As Integer) As Double
        Select Case nVar
            Case 0 : Max = m_C1ConsumptionMax 'Maximum consumption for data set channel 1
            Case 1 : Max = m_C1CostMax
            Case 2 : Max = m_C1EnergyMax
            Case 3 : Max = m_C1CO2Max
            Case 4 : Max = m_C2ConsumptionMax
            Case 5 : Max = m_C2CostMax
            Case 6 : Max = m_C2EnergyMax
            Case 7 : Max = m_C2CO2Max
            Case 8 : Max = m_C3ConsumptionMax
            Case 9 : Max = m_C3CostMax
            Case 10 : Max = m_C3EnergyMax
            Case 11 : Max = m_C3CO2Max
        End Select
    End Function

    ''' <summary>
    ''' Uses the same index mapping as Max; all values are 0 until data has been read.
    ''' </summary>
    Public Function Min(ByVal nVar As Integer) As Double
        Select Case nVar
            Case 0 : Min = m_C1ConsumptionMin 'Minimum consumption for data set channel 1
            Case 1 : Min = m_C1CostMin
            Case 2 : Min = m_C1EnergyMin
            Case 3 : Min = m_C1CO2Min
            Case 4 : Min = m_C2ConsumptionMin
            Case 5 : Min = m_C2CostMin
            Case 6 : Min = m_C2EnergyMin
            Case 7 : Min = m_C2CO2Min
            Case 8 : Min = m_C3ConsumptionMin
            Case 9 : Min = m_C3CostMin
            Case 10 : Min = m_C3EnergyMin
            Case 11 : Min = m_C3CO2Min
        End Select
    End Function


    ''' <summary>
    ''' Computed as Max minus Min for the same index, e.g. 5 gives channel 2 cost max minus cost
    ''' min; indexes outside 0 to 11 return 0.
    ''' </summary>
    Public Function Range(ByVal nVar As Integer) As Double
        Select Case nVar
            Case 0 : Range = m_C1ConsumptionMax - m_C1ConsumptionMin
            Case 1 : Range = m_C1CostMax - m_C1CostMin
            Case 2 : Range = m_C1EnergyMax - m_C1EnergyMin
            Case 3 : Range = m_C1CO2Max - m_C1CO2Min
            Case 4 : Range = m_C2ConsumptionMax - m_C2ConsumptionMin
            Case 5 : Range = m_C2CostMax - m_C2CostMin
            Case 6 : Range = m_C2EnergyMax - m_C2EnergyMin
            Case 7 : Range = m_C2CO2Max - m_C2CO2Min
            Case 8 : Range = m_C3ConsumptionMax - m_C3ConsumptionMin
            Case 9 : Range = m_C3CostMax - m_C3CostMin
            Case 10 : Range = m_C3EnergyMax - m_C3EnergyMin
            Case 11 : Range = m_C3CO2Max - m_C3CO2Min
        End Select
    End Function

    ''' <summary>
    ''' Rows are stamped with the end of their interval, and the filter takes the lower bound as
    ''' exclusive and the upper as inclusive. With 30-minute buckets, d1 10:00 and d2 11:00 keep the
    ''' rows stamped 10:30 and 11:00.
    ''' </summary>
    Public Sub SetDateFilter(ByVal d1 As Date, ByVal d2 As Date)
        m_DateFilter = "DateTime > '" & d1.ToString & "' AND DateTime <= '" & d2.ToString & "'"
        ' Both views must exist, which means AggregateData has run since the last read. Views
        ' created later by AggregateData start unfiltered, so this must be called again
        ' afterwards.
        m_DataView.RowFilter = m_DateFilter
        m_AlarmDataView.RowFilter = m_DateFilter
    End Sub

    ''' <summary>
    ''' oTariffs holds one tariff collection per channel at indexes 0, 1 and 2. Each channel object
    ''' supplies its tariff ID, its utility and the pulse multipliers. Rows, extremes and log bounds
    ''' are rebuilt from scratch on each call.
    ''' </summary>
    Public Sub ReadDataTable(ByVal oTariffs() As cTariffs, ByVal vstrFile As String, ByRef oChannel1 As cPulseChannel, ByRef oChannel2 As cPulseChannel, ByRef oChannel3 As cPulseChannel)
        'opens the file and reads all data into a datatable
        Dim nHandle As Integer
        Dim dtDate As DateTime 'Date of the record
        Dim sHolder As String 'Buffer that holds the many characters being read from the file
        Dim l As Short 'Position of the next line separator in the buffer
        Dim nRead As Integer 'Number of characters read from the file so far
        Dim sBuffer As String
        Dim sOneValue As String
        Dim dC1Raw As Long, dC2Raw As Long, dC3Raw As Long 'Values read from the pulse counter (cumulative since it ever saved to the flash memory)
        Dim dC1RawLast As Long, dC2RawLast As Long, dC3RawLast As Long 'Last values read from the pulse counter (cumulative since it ever saved to the flash memory)
        Dim nRows As Integer
        Dim aData() As String
        Dim drNew As DataRow
        Dim C1Delta As Double, C2Delta As Double, C3Delta As Double
        Dim nFullFileSize As Integer 'Total size of the file we are about to read
        Dim nTariffItem As Integer
        Dim Tariff1 As cTariff
        Dim Tariff2 As cTariff
        Dim Tariff3 As cTariff
        Dim oTariffItem As cTariffItem

        ' Channel n looks up its tariff only in collection n - 1, by the channel's TariffID.
        Tariff1 = oTariffs(0).FindTariffByID(oChannel1.TariffID)
        Tariff2 = oTariffs(1).FindTariffByID(oChannel2.TariffID)
        Tariff3 = oTariffs(2).FindTariffByID(oChannel3.TariffID)

        ' When the ID is not found, the manager's default tariff for the channel's utility is used
        ' and added to that channel's collection.
        If Tariff1 Is Nothing Then
            Tariff1 = gobjTariffManager.GetDefaultTariff(oChannel1.Utility)
            oTariffs(0).Add(Tariff1)
        End If

        If Tariff2 Is Nothing Then
            Tariff2 = gobjTariffManager.GetDefaultTariff(oChannel2.Utility)
            oTariffs(1).Add(Tariff2)
        End If

        If Tariff3 Is Nothing Then
            Tariff3 = gobjTariffManager.GetDefaultTariff(oChannel3.Utility)
            oTariffs(2).Add(Tariff3)
        End If

        'Reset the tariff items
        For Each oTariffItem In Tariff1.TariffItems
            ' Every item of all three tariffs has its Consumption and Cost zeroed before any
            ' GetCost call in this read.
            oTariffItem.Consumption = 0
            oTariffItem.Cost = 0
        Next
        For Each oTariffItem In Tariff2.TariffItems
            oTariffItem.Consumption = 0
            oTariffItem.Cost = 0
        Next
        For Each oTariffItem In Tariff3.TariffItems
            oTariffItem.Consumption = 0
            oTariffItem.Cost = 0
        Next


        ' Starting at -1 makes the first record row 0, which selects the zero-delta and
        ' extreme-initialising branches; the Count column stores nRows + 1, so it is 1-based.
        nRows = -1
        ' In Binary mode FileGet fills a string up to its current length, so this 500-character
        ' holder sets the chunk size read on each pass.
        sHolder = New String("0", 500)
        sBuffer = Nothing
        ' Row times are counted from here: the first record is stamped StartDate + IntervalSecs,
        ' the second StartDate + 2 * IntervalSecs, and so on.
        dtDate = m_StartDate
        drNew = Nothing
        ' Clear keeps the column schema and only drops rows.
        m_DataTable.Clear()
        If Not m_DataView Is Nothing Then
            m_DataView.Dispose()
        End If
        If Not m_AlarmDataView Is Nothing Then
            m_AlarmDataView.Dispose()
        End If

        ' The file is opened before the Try, so if opening fails there is no handle to close. Once
        ' it is open, Finally closes it even when parsing throws.
        nHandle = FreeFile()
        sOneValue = Nothing
        FileOpen(nHandle, vstrFile, OpenMode.Binary)
        Try
        ' LOF gives the file length in bytes, used only as the denominator for progress.
        nFullFileSize = LOF(nHandle)

        'Loop until we have read the file
        Do
            'Read until a ",," is found and then process into a datarow
            l = InStr(sBuffer, ",,")
            ' A record is everything before the first ",," in the buffer. The record and both
            ' commas are then cut off, e.g. buffer "1,2,3,,4" gives l = 6, record "1,2,3" and
            ' remainder "4". InStr returns 0 while the buffer is Nothing or has no complete
            ' record, which sends control to the read branch.
            If l > 0 Then
                sOneValue = Left(sBuffer, l - 1)
                nRows = nRows + 1

                'Add this new row to the data
                aData = sOneValue.Split(","c)

                'This add this new datarow
                dtDate = DateAdd(DateInterval.Second, m_IntervalSecs, dtDate)
                ' Times come from each record's position in the file, not from its content, so a
                ' missing record shifts every later timestamp.
                drNew = m_DataTable.NewRow()
                drNew("Count") = nRows + 1
                drNew("DateTime") = dtDate

                ' These are implicit string-to-Long conversions, so a non-numeric field throws
                ' here, and the record needs at least three fields.
                dC1Raw = aData(0)
                dC2Raw = aData(1)
                dC3Raw = aData(2)
                drNew("Raw1") = dC1Raw
                drNew("Raw2") = dC2Raw
                drNew("Raw3") = dC3Raw

                ' Counts are cumulative, so the usage for an interval is current minus previous:
                ' last 1000, now 1012 gives 12. A drop, such as last 1000 and now 5, is taken as
                ' 0. The first record has no predecessor and always gets 0.
                If nRows > 0 Then
                    C1Delta = IIf(dC1RawLast > dC1Raw, 0, dC1Raw - dC1RawLast)
                    C2Delta = IIf(dC2RawLast > dC2Raw, 0, dC2Raw - dC2RawLast)
                    C3Delta = IIf(dC3RawLast > dC3Raw, 0, dC3Raw - dC3RawLast)
                Else
                    'If this is the first reading then set last cumulative count to zero - effectively discarding this reading
                    C1Delta = 0
                    C2Delta = 0
                    C3Delta = 0
                End If
                ' Saved on every record, the first included, so the second record's delta is
                ' measured from the first.
                dC1RawLast = dC1Raw
                dC2RawLast = dC2Raw
                dC3RawLast = dC3Raw

                'The change in the raw value of the pulse counter multiplied by the pulse multiplier (set on the field unit) and the measured interval of the pulse counter (just set to 60 with a 200 ms pulse)
                drNew("Consumption1") = C1Delta * oChannel1.PulseMultiplierForConsumption
                drNew("Consumption2") = C2Delta * oChannel2.PulseMultiplierForConsumption
                drNew("Consumption3") = C3Delta * oChannel3.PulseMultiplierForConsumption

                ' Energy and CO2 use the same delta as consumption, each scaled by its own
                ' per-channel multiplier.
                drNew("Energy1") = C1Delta * oChannel1.PulseMultiplierForEnergy
                drNew("Energy2") = C2Delta * oChannel2.PulseMultiplierForEnergy
                drNew("Energy3") = C3Delta * oChannel3.PulseMultiplierForEnergy

                drNew("CO21") = C1Delta * oChannel1.PulseMultiplierForCO2
                drNew("CO22") = C2Delta * oChannel2.PulseMultiplierForCO2
                drNew("CO23") = C3Delta * oChannel3.PulseMultiplierForCO2

                ' GetCost receives the row time plus the consumption and energy just stored. The
                ' value left in nTariffItem after each call is saved in that channel's TariffItem
                ' column. Because nTariffItem is shared, each channel's item must be stored before
                ' the next call.
                drNew("Cost1") = Tariff1.GetCost(dtDate, drNew("Consumption1"), drNew("Energy1"), nTariffItem)
                drNew("TariffItem1") = nTariffItem
                drNew("Cost2") = Tariff2.GetCost(dtDate, drNew("Consumption2"), drNew("Energy2"), nTariffItem)
                drNew("TariffItem2") = nTariffItem
                drNew("Cost3") = Tariff3.GetCost(dtDate, drNew("Consumption3"), drNew("Energy3"), nTariffItem)
                drNew("TariffItem3") = nTariffItem

                'Add this reading to the datatable
                m_DataTable.Rows.Add(drNew)

                ' The first row sets every minimum and maximum to its own values. After that min
                ' <= max always holds, so a value cannot beat both, and one If/ElseIf per measure
                ' is enough.
                If nRows = 0 Then
                    m_C1ConsumptionMax = drNew("Consumption1")
                    m_C1ConsumptionMin = drNew("Consumption1")
                    m_C1CostMax = drNew("Cost1")
                    m_C1CostMin = drNew("Cost1")
                    m_C1EnergyMax = drNew("Energy1")
                    m_C1EnergyMin = drNew("Energy1")
                    m_C1CO2Max = drNew("CO21")
                    m_C1CO2Min = drNew("CO21")
                    m_C2ConsumptionMax = drNew("Consumption2")
                    m_C2ConsumptionMin = drNew("Consumption2")
                    m_C2CostMax = drNew("Cost2")
                    m_C2CostMin = drNew("Cost2")
                    m_C2EnergyMax = drNew("Energy2")
                    m_C2EnergyMin = drNew("Energy2")
                    m_C2CO2Max = drNew("CO22")
                    m_C2CO2Min = drNew("CO22")
                    m_C3ConsumptionMax = drNew("Consumption3")
                    m_C3ConsumptionMin = drNew("Consumption3")
                    m_C3CostMax = drNew("Cost3")
                    m_C3CostMin = drNew("Cost3")
                    m_C3EnergyMax = drNew("Energy3")
                    m_C3EnergyMin = drNew("Energy3")
                    m_C3CO2Max = drNew("CO23")
                    m_C3CO2Min = drNew("CO23")
                    m_LogStartDate = DateAdd("s", -m_IntervalSecs, dtDate)
                Else
                    'Channel 1
                    If drNew("Consumption1") > m_C1ConsumptionMax Then
                        m_C1ConsumptionMax = drNew("Consumption1")
                    ElseIf drNew("Consumption1") < m_C1ConsumptionMin Then
                        m_C1ConsumptionMin = drNew("Consumption1")
                    End If
                    If drNew("Cost1") > m_C1CostMax Then
                        m_C1CostMax = drNew("Cost1")
                    ElseIf drNew("Cost1") < m_C1CostMin Then
                        m_C1CostMin = drNew("Cost1")
                    End If
                    If drNew("Energy1") > m_C1EnergyMax Then
                        m_C1EnergyMax = drNew("Energy1")
                    ElseIf drNew("Energy1") < m_C1EnergyMin Then
                        m_C1EnergyMin = drNew("Energy1")
                    End If
                    If drNew("CO21") > m_C1CO2Max Then
                        m_C1CO2Max = drNew("CO21")
                    ElseIf drNew("CO21") < m_C1CO2Min Then
                        m_C1CO2Min = drNew("CO21")
                    End If

                    'Channel 2
                    If drNew("Consumption2") > m_C2ConsumptionMax Then
                        m_C2ConsumptionMax = drNew("Consumption2")
                    ElseIf drNew("Consumption2") < m_C2ConsumptionMin Then
                        m_C2ConsumptionMin = drNew("Consumption2")
                    End If
                    If drNew("Cost2") > m_C2CostMax Then
                        m_C2CostMax = drNew("Cost2")
                    ElseIf drNew("Cost2") < m_C2CostMin Then
                        m_C2CostMin = drNew("Cost2")
                    End If
                    If drNew("Energy2") > m_C2EnergyMax Then
                        m_C2EnergyMax = drNew("Energy2")
                    ElseIf drNew("Energy2") < m_C2EnergyMin Then
                        m_C2EnergyMin = drNew("Energy2")
                    End If
                    If drNew("CO22") > m_C2CO2Max Then
                        m_C2CO2Max = drNew("CO22")
                    ElseIf drNew("CO22") < m_C2CO2Min Then
                        m_C2CO2Min = drNew("CO22")
                    End If

                    'Channel 3
                    If drNew("Consumption3") > m_C3ConsumptionMax Then
                        m_C3ConsumptionMax = drNew("Consumption3")
                    ElseIf drNew("Consumption3") < m_C3ConsumptionMin Then
                        m_C3ConsumptionMin = drNew("Consumption3")
                    End If
                    If drNew("Cost3") > m_C3CostMax Then
                        m_C3CostMax = drNew("Cost3")
                    ElseIf drNew("Cost3") < m_C3CostMin Then
                        m_C3CostMin = drNew("Cost3")
                    End If
                    If drNew("Energy3") > m_C3EnergyMax Then
                        m_C3EnergyMax = drNew("Energy3")
                    ElseIf drNew("Energy3") < m_C3EnergyMin Then
                        m_C3EnergyMin = drNew("Energy3")
                    End If
                    If drNew("CO23") > m_C3CO2Max Then
                        m_C3CO2Max = drNew("CO23")
                    ElseIf drNew("CO23") < m_C3CO2Min Then
                        m_C3CO2Min = drNew("CO23")
                    End If

                End If
                ' Updated on every record, so after the loop it is the time of the last record.
                m_LogEndDate = dtDate

                'Remove this line from the buffer
                sBuffer = Right(sBuffer, Len(sBuffer) - l - 1)
            Else
                'We need to read more from the file because we haven't hit the next comma
                'is eof if no just read more
                'If we reach the end of the file then just consider the rest of this to be the last line
                If EOF(nHandle) Then
                    'We've reached the end of the buffer.  sOneValue contains the last value
                    sOneValue = sBuffer
                    'So if anything is left over process it and exit the loop
                    If sOneValue = Nothing Then
                        ' The remainder is empty when the file ended right after a ",," separator.
                        ' VB treats an empty string as equal to Nothing here, so that case ends
                        ' the loop too.
                        Exit Do
                    Else
                        ' Reached only at end of file, for a final record with no trailing
                        ' separator; it goes through the same row-building steps as the main path.
                        nRows = nRows + 1

                        'Add this new row to the data
                        aData = sOneValue.Split(","c)
                        ' Only a remainder with exactly three fields becomes a row; anything else
                        ' adds no row, though nRows has already advanced.
                        If aData.Length = 3 Then
                            'This add this new datarow
                            dtDate = DateAdd(DateInterval.Second, m_IntervalSecs, dtDate)
                            drNew = m_DataTable.NewRow()
                            drNew("Count") = nRows + 1
                            drNew("DateTime") = dtDate
                            ' TryParse leaves 0 when a field does not parse. Under the delta rule
                            ' below, a 0 reading after a positive one gives a delta of 0.
                            Long.TryParse(aData(0), dC1Raw)
                            Long.TryParse(aData(1), dC2Raw)
                            Long.TryParse(aData(2), dC3Raw)
                            drNew("Raw1") = dC1Raw
                            drNew("Raw2") = dC2Raw
                            drNew("Raw3") = dC3Raw


                            ' Same delta rule as the main path; as this is the last record, the
                            ' saved last values are not read again.
                            If nRows > 0 Then
                                C1Delta = IIf(dC1RawLast > dC1Raw, 0, dC1Raw - dC1RawLast)
                                C2Delta = IIf(dC2RawLast > dC2Raw, 0, dC2Raw - dC2RawLast)
                                C3Delta = IIf(dC3RawLast > dC3Raw, 0, dC3Raw - dC3RawLast)
                                dC1RawLast = dC1Raw
                                dC2RawLast = dC2Raw
                                dC3RawLast = dC3Raw
                            Else
                                'If this is the first reading then set last cumulative count to zero - effectively discarding this reading
                                C1Delta = 0
                                C2Delta = 0
                                C3Delta = 0
                            End If

                            'The change in the raw value of the pulse counter multiplied by the pulse multiplier (set on the field unit) and the measured interval of the pulse counter (just set to 60 with a 200 ms pulse)
                            drNew("Consumption1") = C1Delta * oChannel1.PulseMultiplierForConsumption
                            drNew("Consumption2") = C2Delta * oChannel2.PulseMultiplierForConsumption
                            drNew("Consumption3") = C3Delta * oChannel3.PulseMultiplierForConsumption

                            drNew("Energy1") = C1Delta * oChannel1.PulseMultiplierForEnergy
                            drNew("Energy2") = C2Delta * oChannel2.PulseMultiplierForEnergy
                            drNew("Energy3") = C3Delta * oChannel3.PulseMultiplierForEnergy

                            drNew("CO21") = C1Delta * oChannel1.PulseMultiplierForCO2
                            drNew("CO22") = C2Delta * oChannel2.PulseMultiplierForCO2
                            drNew("CO23") = C3Delta * oChannel3.PulseMultiplierForCO2

                            ' Cost and tariff item per channel are worked out as in the main path,
                            ' so the final record is priced the same way.
                            drNew("Cost1") = Tariff1.GetCost(dtDate, drNew("Consumption1"), drNew("Energy1"), nTariffItem)
                            drNew("TariffItem1") = nTariffItem
                            drNew("Cost2") = Tariff2.GetCost(dtDate, drNew("Consumption2"), drNew("Energy2"), nTariffItem)
                            drNew("TariffItem2") = nTariffItem
                            drNew("Cost3") = Tariff3.GetCost(dtDate, drNew("Consumption3"), drNew("Energy3"), nTariffItem)
                            drNew("TariffItem3") = nTariffItem

                            'Add this reading to the datatable
                            m_DataTable.Rows.Add(drNew)

                            ' Runs only if the file held a single record, which then sets all
                            ' extremes and the log start.
                            If nRows = 0 Then
                                m_C1ConsumptionMax = drNew("Consumption1")
                                m_C1ConsumptionMin = drNew("Consumption1")
                                m_C1CostMax = drNew("Cost1")
                                m_C1CostMin = drNew("Cost1")
                                m_C1EnergyMax = drNew("Energy1")
                                m_C1EnergyMin = drNew("Energy1")
                                m_C1CO2Max = drNew("CO21")
                                m_C1CO2Min = drNew("CO21")
                                m_C2ConsumptionMax = drNew("Consumption2")
                                m_C2ConsumptionMin = drNew("Consumption2")
                                m_C2CostMax = drNew("Cost2")
                                m_C2CostMin = drNew("Cost2")
                                m_C2EnergyMax = drNew("Energy2")
                                m_C2EnergyMin = drNew("Energy2")
                                m_C2CO2Max = drNew("CO22")
                                m_C2CO2Min = drNew("CO22")
                                m_C3ConsumptionMax = drNew("Consumption3")
                                m_C3ConsumptionMin = drNew("Consumption3")
                                m_C3CostMax = drNew("Cost3")
                                m_C3CostMin = drNew("Cost3")
                                m_C3EnergyMax = drNew("Energy3")
                                m_C3EnergyMin = drNew("Energy3")
                                m_C3CO2Max = drNew("CO23")
                                m_C3CO2Min = drNew("CO23")
                                m_LogStartDate = DateAdd("s", -m_IntervalSecs, dtDate)
                            Else
                                'Channel 1
                                If drNew("Consumption1") > m_C1ConsumptionMax Then
                                    m_C1ConsumptionMax = drNew("Consumption1")
                                ElseIf drNew("Consumption1") < m_C1ConsumptionMin Then
                                    m_C1ConsumptionMin = drNew("Consumption1")
                                End If
                                If drNew("Cost1") > m_C1CostMax Then
                                    m_C1CostMax = drNew("Cost1")
                                ElseIf drNew("Cost1") < m_C1CostMin Then
                                    m_C1CostMin = drNew("Cost1")
                                End If
                                If drNew("Energy1") > m_C1EnergyMax Then
                                    m_C1EnergyMax = drNew("Energy1")
                                ElseIf drNew("Energy1") < m_C1EnergyMin Then
                                    m_C1EnergyMin = drNew("Energy1")
                                End If
                                If drNew("CO21") > m_C1CO2Max Then
                                    m_C1CO2Max = drNew("CO21")
                                ElseIf drNew("CO21") < m_C1CO2Min Then
                                    m_C1CO2Min = drNew("CO21")
                                End If

                                'Channel 2
                                If drNew("Consumption2") > m_C2ConsumptionMax Then
                                    m_C2ConsumptionMax = drNew("Consumption2")
                                ElseIf drNew("Consumption2") < m_C2ConsumptionMin Then
                                    m_C2ConsumptionMin = drNew("Consumption2")
                                End If
                                If drNew("Cost2") > m_C2CostMax Then
                                    m_C2CostMax = drNew("Cost2")
                                ElseIf drNew("Cost2") < m_C2CostMin Then
                                    m_C2CostMin = drNew("Cost2")
                                End If
                                If drNew("Energy2") > m_C2EnergyMax Then
                                    m_C2EnergyMax = drNew("Energy2")
                                ElseIf drNew("Energy2") < m_C2EnergyMin Then
                                    m_C2EnergyMin = drNew("Energy2")
                                End If
                                If drNew("CO22") > m_C2CO2Max Then
                                    m_C2CO2Max = drNew("CO22")
                                ElseIf drNew("CO22") < m_C2CO2Min Then
                                    m_C2CO2Min = drNew("CO22")
                                End If

                                'Channel 3
                                If drNew("Consumption3") > m_C3ConsumptionMax Then
                                    m_C3ConsumptionMax = drNew("Consumption3")
                                ElseIf drNew("Consumption3") < m_C3ConsumptionMin Then
                                    m_C3ConsumptionMin = drNew("Consumption3")
                                End If
                                If drNew("Cost3") > m_C3CostMax Then
                                    m_C3CostMax = drNew("Cost3")
                                ElseIf drNew("Cost3") < m_C3CostMin Then
                                    m_C3CostMin = drNew("Cost3")
                                End If
                                If drNew("Energy3") > m_C3EnergyMax Then
                                    m_C3EnergyMax = drNew("Energy3")
                                ElseIf drNew("Energy3") < m_C3EnergyMin Then
                                    m_C3EnergyMin = drNew("Energy3")
                                End If
                                If drNew("CO23") > m_C3CO2Max Then
                                    m_C3CO2Max = drNew("CO23")
                                ElseIf drNew("CO23") < m_C3CO2Min Then
                                    m_C3CO2Min = drNew("CO23")
                                End If

                            End If

                        End If
                    End If

                    ' Whether or not the remainder made a row, end of file ends the read.
                    Exit Do
                End If

                'Otherwise read until the buffer or the end of the file has been read
                FileGet(nHandle, sHolder)
                ' sHolder stays 500 characters long, so nRead grows by 500 on every pass, even for
                ' a last chunk that is shorter.
                nRead = nRead + sHolder.Length
                ' New text is appended before CR and LF are rewritten, so a CR/LF pair split
                ' across two chunks is still handled. After the rewrite, a line ending "a,b,c,"
                ' becomes "a,b,c,," at its CR, which forms the separator found above.
                sBuffer = sBuffer & sHolder
                'Replace a return and a new line with a comma
                'This way all of the separate files are easier to read by this file and also consistent in the file format
                sBuffer = Replace(Replace(sBuffer, vbCr, ","), vbLf, "")

                ' nRead can pass the file size on the last chunk, so it is capped; otherwise 1000
                ' of 4000 reports 25.
                If nFullFileSize < nRead Then
                    RaiseEvent LoadProgress(100)
                Else
                    RaiseEvent LoadProgress(100 * nRead / nFullFileSize)
                End If
            End If
        Loop

        Finally
            ' Runs on both the Exit Do paths and on an exception, releasing the handle obtained
            ' from FreeFile.
            FileClose(nHandle)
        End Try


    End Sub

    ''' <summary>
    ''' Sums the column named measure plus channel, e.g. "Cost" and 2 read Cost2, over only the rows
    ''' the current date filter lets through. An empty measure returns 0. It needs the DataView that
    ''' AggregateData creates.
    ''' </summary>
    Public Function GetChannelTotal(ByVal ChannelIndex As Integer, ByVal sMeasure As String) As Double
        'This will find the measure of the indexed channel across the whole data view
        Dim sField As String 'Name of the column for the readings
        Dim i As Integer
        Dim drv As DataRowView
        Dim dTotal As Double

        dTotal = 0
        If Not sMeasure = String.Empty Then
            sField = sMeasure & ChannelIndex.ToString
            For i = 0 To m_DataView.Count - 1
                drv = m_DataView.Item(i)
                dTotal = dTotal + drv.Item(sField)
            Next
        End If
        GetChannelTotal = dTotal
    End Function


    ''' <summary>
    ''' Must follow ReadDataTable, since it starts from the log bounds and extremes that the read
    ''' left. Each call ends by creating fresh views, whether or not bucketing ran.
    ''' </summary>
    Public Sub AggregateData()
        'Aggregates the data based on the current sampling Interval for this dataview

        Dim dToDate As Date
        Dim dFromDate As Date 'Date range we are examining
        Dim iSecs As Integer 'Current number of secs aggregation
        Dim oData As DataTable
        Dim i As Integer

        ' Restarting from the log bounds means the public StartDate and EndDate set by a caller
        ' have no effect here.
        m_StartDate = m_LogStartDate
        m_EndDate = m_LogEndDate

        'Find the pulses per hour
        iSecs = m_Options.DataAggregationSecs
        If iSecs = -1 Then
            ' In automatic mode, a log spanning more than 4 hours is grouped into 30-minute
            ' buckets, so a 6-hour log gives 1800; shorter logs stay unbucketed.
            If DateDiff(DateInterval.Hour, m_StartDate, m_EndDate) > 4 Then
                iSecs = 30 * 60
                m_AggregationSecs = 30 * 60
            Else
                iSecs = 0
                m_AggregationSecs = m_IntervalSecs
            End If
        End If

        ' With no rows there is nothing to bucket; the table, extremes and dates stay as the read
        ' left them.
        If iSecs > 0 AndAlso m_DataTable.Rows.Count > 0 Then
            m_AggregationSecs = iSecs
            'Find date to start taking readings from
            Dim dtEndDate As DateTime
            Dim dtRow As DataRow
            Dim ndtRow As DataRow
            Dim dTotal1 As Double
            Dim nData As Long
            Dim total As Long
            Dim p As Double

            ' The OLE date's fraction is the time of day. Multiplying by 86400 gives seconds, and
            ' subtracting the remainder rounds down to a bucket boundary: 10:07 is 36420 s, minus
            ' 420 gives 36000, which is 10:00.
            p = m_StartDate.ToOADate()
            dTotal1 = p - Int(p)
            dTotal1 = dTotal1 * 86400
            dTotal1 = dTotal1 - (dTotal1 Mod iSecs)
            dTotal1 = dTotal1 / 86400
            p = Int(p) + dTotal1
            dToDate = Date.FromOADate(p)

            ' Rounds the end up to the next boundary: 14:10 is 51000 s, plus 1800 minus 600 gives
            ' 52200, which is 14:30. An end already on a boundary, such as 14:00, still moves up a
            ' full bucket, to 14:30.
            p = m_EndDate.ToOADate()
            dTotal1 = p - Int(p)
            dTotal1 = dTotal1 * 86400
            dTotal1 = dTotal1 + iSecs - (dTotal1 Mod iSecs)
            dTotal1 = dTotal1 / 86400
            p = Int(p) + dTotal1
            dFromDate = Date.FromOADate(p)

            ' Each bucket is stamped with its end time, so the first covers dToDate up to dToDate
            ' + iSecs.
            dtEndDate = DateAdd(DateInterval.Second, iSecs, dToDate)
            oData = NewDataTable()
            ' The sums start at zero; the Raw and TariffItem columns stay unset until a source row
            ' is added.
            ndtRow = oData.NewRow()
            total = 1
            nData = 0
            ndtRow.Item("Count") = total
            ndtRow.Item("DateTime") = dtEndDate
            ndtRow.Item("Consumption1") = 0
            ndtRow.Item("Consumption2") = 0
            ndtRow.Item("Consumption3") = 0
            ndtRow.Item("Energy1") = 0
            ndtRow.Item("Energy2") = 0
            ndtRow.Item("Energy3") = 0
            ndtRow.Item("Cost1") = 0
            ndtRow.Item("Cost2") = 0
            ndtRow.Item("Cost3") = 0
            ndtRow.Item("CO21") = 0
            ndtRow.Item("CO22") = 0
            ndtRow.Item("CO23") = 0
            dtRow = Nothing
            For i = 0 To m_DataTable.Rows.Count - 1
                dtRow = m_DataTable.Rows(i)

                ' A source row stamped exactly at the bucket end still belongs to that bucket.
                ' Only a later row closes the bucket and opens the next.
                If dtRow.Item("DateTime") > dtEndDate Then
                    ' Sums are scaled to a full bucket: sum * iSecs / (interval * rows). With
                    ' 60-second readings in 1800-second buckets, 30 rows give factor 1 and 10 rows
                    ' give factor 3, so a partly filled bucket reports its projected full-bucket
                    ' value.
                    If nData > 0 Then
                        ndtRow.Item("Consumption1") = (ndtRow.Item("Consumption1") * iSecs) / (m_IntervalSecs * nData)
                        ndtRow.Item("Consumption2") = (ndtRow.Item("Consumption2") * iSecs) / (m_IntervalSecs * nData)
                        ndtRow.Item("Consumption3") = (ndtRow.Item("Consumption3") * iSecs) / (m_IntervalSecs * nData)

                        ndtRow.Item("Energy1") = (ndtRow.Item("Energy1") * iSecs) / (m_IntervalSecs * nData)
                        ndtRow.Item("Energy2") = (ndtRow.Item("Energy2") * iSecs) / (m_IntervalSecs * nData)
                        ndtRow.Item("Energy3") = (ndtRow.Item("Energy3") * iSecs) / (m_IntervalSecs * nData)

                        ndtRow.Item("Cost1") = (ndtRow.Item("Cost1") * iSecs) / (m_IntervalSecs * nData)
                        ndtRow.Item("Cost2") = (ndtRow.Item("Cost2") * iSecs) / (m_IntervalSecs * nData)
                        ndtRow.Item("Cost3") = (ndtRow.Item("Cost3") * iSecs) / (m_IntervalSecs * nData)

                        ndtRow.Item("CO21") = (ndtRow.Item("CO21") * iSecs) / (m_IntervalSecs * nData)
                        ndtRow.Item("CO22") = (ndtRow.Item("CO22") * iSecs) / (m_IntervalSecs * nData)
                        ndtRow.Item("CO23") = (ndtRow.Item("CO23") * iSecs) / (m_IntervalSecs * nData)
                    Else
                        ' nData is 0 only when the very first source row already lies past the
                        ' first bucket end. The bucket then takes that row's own values, unscaled.
                        ndtRow.Item("Raw1") = dtRow.Item("Raw1")
                        ndtRow.Item("Raw2") = dtRow.Item("Raw2")
                        ndtRow.Item("Raw3") = dtRow.Item("Raw3")

                        ndtRow.Item("Consumption1") = dtRow.Item("Consumption1")
                        ndtRow.Item("Consumption2") = dtRow.Item("Consumption2")
                        ndtRow.Item("Consumption3") = dtRow.Item("Consumption3")

                        ndtRow.Item("Energy1") = dtRow.Item("Energy1")
                        ndtRow.Item("Energy2") = dtRow.Item("Energy2")
                        ndtRow.Item("Energy3") = dtRow.Item("Energy3")

                        ndtRow.Item("Cost1") = dtRow.Item("Cost1")
                        ndtRow.Item("Cost2") = dtRow.Item("Cost2")
                        ndtRow.Item("Cost3") = dtRow.Item("Cost3")

                        ndtRow.Item("CO21") = dtRow.Item("CO21")
                        ndtRow.Item("CO22") = dtRow.Item("CO22")
                        ndtRow.Item("CO23") = dtRow.Item("CO23")
                    End If
                    ' Each closed bucket is appended in time order, so the aggregated table stays
                    ' sorted by DateTime.
                    oData.Rows.Add(ndtRow)

                    ' The first closed bucket resets all extremes, so they now describe buckets
                    ' rather than the raw readings.
                    If total = 1 Then
                        m_C1ConsumptionMax = ndtRow.Item("Consumption1")
                        m_C1ConsumptionMin = ndtRow.Item("Consumption1")
                        m_C1CostMax = ndtRow.Item("Cost1")
                        m_C1CostMin = ndtRow.Item("Cost1")
                        m_C1EnergyMax = ndtRow.Item("Energy1")
                        m_C1EnergyMin = ndtRow.Item("Energy1")
                        m_C1CO2Max = ndtRow.Item("CO21")
                        m_C1CO2Min = ndtRow.Item("CO21")
                        m_C2ConsumptionMax = ndtRow.Item("Consumption2")
                        m_C2ConsumptionMin = ndtRow.Item("Consumption2")
                        m_C2CostMax = ndtRow.Item("Cost2")
                        m_C2CostMin = ndtRow.Item("Cost2")
                        m_C2EnergyMax = ndtRow.Item("Energy2")
                        m_C2EnergyMin = ndtRow.Item("Energy2")
                        m_C2CO2Max = ndtRow.Item("CO22")
                        m_C2CO2Min = ndtRow.Item("CO22")
                        m_C3ConsumptionMax = ndtRow.Item("Consumption3")
                        m_C3ConsumptionMin = ndtRow.Item("Consumption3")
                        m_C3CostMax = ndtRow.Item("Cost3")
                        m_C3CostMin = ndtRow.Item("Cost3")
                        m_C3EnergyMax = ndtRow.Item("Energy3")
                        m_C3EnergyMin = ndtRow.Item("Energy3")
                        m_C3CO2Max = ndtRow.Item("CO23")
                        m_C3CO2Min = ndtRow.Item("CO23")
                    Else
                        'Channel 1
                        If ndtRow.Item("Consumption1") > m_C1ConsumptionMax Then
                            m_C1ConsumptionMax = ndtRow.Item("Consumption1")
                        ElseIf ndtRow.Item("Consumption1") < m_C1ConsumptionMin Then
                            m_C1ConsumptionMin = ndtRow.Item("Consumption1")
                        End If
                        If ndtRow.Item("Cost1") > m_C1CostMax Then
                            m_C1CostMax = ndtRow.Item("Cost1")
                        ElseIf ndtRow.Item("Cost1") < m_C1CostMin Then
                            m_C1CostMin = ndtRow.Item("Cost1")
                        End If
                        If ndtRow.Item("Energy1") > m_C1EnergyMax Then
                            m_C1EnergyMax = ndtRow.Item("Energy1")
                        ElseIf ndtRow.Item("Energy1") < m_C1EnergyMin Then
                            m_C1EnergyMin = ndtRow.Item("Energy1")
                        End If
                        If ndtRow.Item("CO21") > m_C1CO2Max Then
                            m_C1CO2Max = ndtRow.Item("CO21")
                        ElseIf ndtRow.Item("CO21") < m_C1CO2Min Then
                            m_C1CO2Min = ndtRow.Item("CO21")
                        End If

                        'Channel 2
                        If ndtRow.Item("Consumption2") > m_C2ConsumptionMax Then
                            m_C2ConsumptionMax = ndtRow.Item("Consumption2")
                        ElseIf ndtRow.Item("Consumption2") < m_C2ConsumptionMin Then
                            m_C2ConsumptionMin = ndtRow.Item("Consumption2")
                        End If
                        If ndtRow.Item("Cost2") > m_C2CostMax Then
                            m_C2CostMax = ndtRow.Item("Cost2")
                        ElseIf ndtRow.Item("Cost2") < m_C2CostMin Then
                            m_C2CostMin = ndtRow.Item("Cost2")
                        End If
                        If ndtRow.Item("Energy2") > m_C2EnergyMax Then
                            m_C2EnergyMax = ndtRow.Item("Energy2")
                        ElseIf ndtRow.Item("Energy2") < m_C2EnergyMin Then
                            m_C2EnergyMin = ndtRow.Item("Energy2")
                        End If
                        If ndtRow.Item("CO22") > m_C2CO2Max Then
                            m_C2CO2Max = ndtRow.Item("CO22")
                        ElseIf ndtRow.Item("CO22") < m_C2CO2Min Then
                            m_C2CO2Min = ndtRow.Item("CO22")
                        End If

                        'Channel 3
                        If ndtRow.Item("Consumption3") > m_C3ConsumptionMax Then
                            m_C3ConsumptionMax = ndtRow.Item("Consumption3")
                        ElseIf ndtRow.Item("Consumption3") < m_C3ConsumptionMin Then
                            m_C3ConsumptionMin = ndtRow.Item("Consumption3")
                        End If
                        If ndtRow.Item("Cost3") > m_C3CostMax Then
                            m_C3CostMax = ndtRow.Item("Cost3")
                        ElseIf ndtRow.Item("Cost3") < m_C3CostMin Then
                            m_C3CostMin = ndtRow.Item("Cost3")
                        End If
                        If ndtRow.Item("Energy3") > m_C3EnergyMax Then
                            m_C3EnergyMax = ndtRow.Item("Energy3")
                        ElseIf ndtRow.Item("Energy3") < m_C3EnergyMin Then
                            m_C3EnergyMin = ndtRow.Item("Energy3")
                        End If
                        If ndtRow.Item("CO23") > m_C3CO2Max Then
                            m_C3CO2Max = ndtRow.Item("CO23")
                        ElseIf ndtRow.Item("CO23") < m_C3CO2Min Then
                            m_C3CO2Min = ndtRow.Item("CO23")
                        End If
                    End If

                    ' The window moves forward by exactly one bucket for each closing row, and
                    ' that row is then added to the new bucket below.
                    dtEndDate = DateAdd(DateInterval.Second, iSecs, dtEndDate)
                    ndtRow = oData.NewRow
                    total = total + 1
                    nData = 0

                    ndtRow.Item("Count") = total
                    ndtRow.Item("DateTime") = dtEndDate
                    ndtRow.Item("Consumption1") = 0
                    ndtRow.Item("Consumption2") = 0
                    ndtRow.Item("Consumption3") = 0
                    ndtRow.Item("Energy1") = 0
                    ndtRow.Item("Energy2") = 0
                    ndtRow.Item("Energy3") = 0
                    ndtRow.Item("Cost1") = 0
                    ndtRow.Item("Cost2") = 0
                    ndtRow.Item("Cost3") = 0
                    ndtRow.Item("CO21") = 0
                    ndtRow.Item("CO22") = 0
                    ndtRow.Item("CO23") = 0

                End If

                ' Measures add up across the bucket, while Raw and TariffItem are overwritten, so
                ' each bucket keeps the values of its last source row.
                nData = nData + 1
                ndtRow.Item("Raw1") = dtRow.Item("Raw1")
                ndtRow.Item("Raw2") = dtRow.Item("Raw2")
                ndtRow.Item("Raw3") = dtRow.Item("Raw3")
                ndtRow.Item("Consumption1") = ndtRow.Item("Consumption1") + dtRow.Item("Consumption1")
                ndtRow.Item("Consumption2") = ndtRow.Item("Consumption2") + dtRow.Item("Consumption2")
                ndtRow.Item("Consumption3") = ndtRow.Item("Consumption3") + dtRow.Item("Consumption3")

                ndtRow.Item("Energy1") = ndtRow.Item("Energy1") + dtRow.Item("Energy1")
                ndtRow.Item("Energy2") = ndtRow.Item("Energy2") + dtRow.Item("Energy2")
                ndtRow.Item("Energy3") = ndtRow.Item("Energy3") + dtRow.Item("Energy3")

                ndtRow.Item("Cost1") = ndtRow.Item("Cost1") + dtRow.Item("Cost1")
                ndtRow.Item("Cost2") = ndtRow.Item("Cost2") + dtRow.Item("Cost2")
                ndtRow.Item("Cost3") = ndtRow.Item("Cost3") + dtRow.Item("Cost3")

                ndtRow.Item("CO21") = ndtRow.Item("CO21") + dtRow.Item("CO21")
                ndtRow.Item("CO22") = ndtRow.Item("CO22") + dtRow.Item("CO22")
                ndtRow.Item("CO23") = ndtRow.Item("CO23") + dtRow.Item("CO23")

                ndtRow.Item("TariffItem1") = dtRow.Item("TariffItem1")
                ndtRow.Item("TariffItem2") = dtRow.Item("TariffItem2")
                ndtRow.Item("TariffItem3") = dtRow.Item("TariffItem3")

            Next i

            'normalise the last line (because it has not been done in the loop
            'NOTE: do not increment total here
            ndtRow.Item("Consumption1") = (ndtRow.Item("Consumption1") * iSecs) / (m_IntervalSecs * nData)
            ndtRow.Item("Consumption2") = (ndtRow.Item("Consumption2") * iSecs) / (m_IntervalSecs * nData)
            ndtRow.Item("Consumption3") = (ndtRow.Item("Consumption3") * iSecs) / (m_IntervalSecs * nData)

            ndtRow.Item("Energy1") = (ndtRow.Item("Energy1") * iSecs) / (m_IntervalSecs * nData)
            ndtRow.Item("Energy2") = (ndtRow.Item("Energy2") * iSecs) / (m_IntervalSecs * nData)
            ndtRow.Item("Energy3") = (ndtRow.Item("Energy3") * iSecs) / (m_IntervalSecs * nData)

            ndtRow.Item("Cost1") = (ndtRow.Item("Cost1") * iSecs) / (m_IntervalSecs * nData)
            ndtRow.Item("Cost2") = (ndtRow.Item("Cost2") * iSecs) / (m_IntervalSecs * nData)
            ndtRow.Item("Cost3") = (ndtRow.Item("Cost3") * iSecs) / (m_IntervalSecs * nData)

            ndtRow.Item("CO21") = (ndtRow.Item("CO21") * iSecs) / (m_IntervalSecs * nData)
            ndtRow.Item("CO22") = (ndtRow.Item("CO22") * iSecs) / (m_IntervalSecs * nData)
            ndtRow.Item("CO23") = (ndtRow.Item("CO23") * iSecs) / (m_IntervalSecs * nData)
            ' The final bucket is added whether or not it is full. nData is at least 1 here,
            ' because the source table has rows and every loop pass ends by counting its row.
            oData.Rows.Add(ndtRow)

            ' From here Count, the indexers and the views built below all see buckets, and the raw
            ' rows are gone until ReadDataTable runs again. The final bucket, added after the
            ' loop, is folded into the extremes next.
            m_DataTable = oData

            'Channel 1
            If ndtRow.Item("Consumption1") > m_C1ConsumptionMax Then
                m_C1ConsumptionMax = ndtRow.Item("Consumption1")
            ElseIf ndtRow.Item("Consumption1") < m_C1ConsumptionMin Then
                m_C1ConsumptionMin = ndtRow.Item("Consumption1")
            End If
            If ndtRow.Item("Cost1") > m_C1CostMax Then
                m_C1CostMax = ndtRow.Item("Cost1")
            ElseIf ndtRow.Item("Cost1") < m_C1CostMin Then
                m_C1CostMin = ndtRow.Item("Cost1")
            End If
            If ndtRow.Item("Energy1") > m_C1EnergyMax Then
                m_C1EnergyMax = ndtRow.Item("Energy1")
            ElseIf ndtRow.Item("Energy1") < m_C1EnergyMin Then
                m_C1EnergyMin = ndtRow.Item("Energy1")
            End If
            If ndtRow.Item("CO21") > m_C1CO2Max Then
                m_C1CO2Max = ndtRow.Item("CO21")
            ElseIf ndtRow.Item("CO21") < m_C1CO2Min Then
                m_C1CO2Min = ndtRow.Item("CO21")
            End If

            'Channel 2
            If ndtRow.Item("Consumption2") > m_C2ConsumptionMax Then
                m_C2ConsumptionMax = ndtRow.Item("Consumption2")
            ElseIf ndtRow.Item("Consumption2") < m_C2ConsumptionMin Then
                m_C2ConsumptionMin = ndtRow.Item("Consumption2")
            End If
            If ndtRow.Item("Cost2") > m_C2CostMax Then
                m_C2CostMax = ndtRow.Item("Cost2")
            ElseIf ndtRow.Item("Cost2") < m_C2CostMin Then
                m_C2CostMin = ndtRow.Item("Cost2")
            End If
            If ndtRow.Item("Energy2") > m_C2EnergyMax Then
                m_C2EnergyMax = ndtRow.Item("Energy2")
            ElseIf ndtRow.Item("Energy2") < m_C2EnergyMin Then
                m_C2EnergyMin = ndtRow.Item("Energy2")
            End If
            If ndtRow.Item("CO22") > m_C2CO2Max Then
                m_C2CO2Max = ndtRow.Item("CO22")
            ElseIf ndtRow.Item("CO22") < m_C2CO2Min Then
                m_C2CO2Min = ndtRow.Item("CO22")
            End If

            'Channel 3
            If ndtRow.Item("Consumption3") > m_C3ConsumptionMax Then
                m_C3ConsumptionMax = ndtRow.Item("Consumption3")
            ElseIf ndtRow.Item("Consumption3") < m_C3ConsumptionMin Then
                m_C3ConsumptionMin = ndtRow.Item("Consumption3")
            End If
            If ndtRow.Item("Cost3") > m_C3CostMax Then
                m_C3CostMax = ndtRow.Item("Cost3")
            ElseIf ndtRow.Item("Cost3") < m_C3CostMin Then
                m_C3CostMin = ndtRow.Item("Cost3")
            End If
            If ndtRow.Item("Energy3") > m_C3EnergyMax Then
                m_C3EnergyMax = ndtRow.Item("Energy3")
            ElseIf ndtRow.Item("Energy3") < m_C3EnergyMin Then
                m_C3EnergyMin = ndtRow.Item("Energy3")
            End If
            If ndtRow.Item("CO23") > m_C3CO2Max Then
                m_C3CO2Max = ndtRow.Item("CO23")
            ElseIf ndtRow.Item("CO23") < m_C3CO2Min Then
                m_C3CO2Min = ndtRow.Item("CO23")
            End If


            ' The aligned bounds replace the log bounds, and IntervalSecs now reports the bucket
            ' length.
            m_StartDate = dToDate
            m_EndDate = dFromDate
            m_IntervalSecs = iSecs 'Interval of each reading
        End If


        ' New views are always created here, so any filter from before this call is lost until
        ' SetDateFilter is called again.
        m_DataView = New DataView(m_DataTable)
        m_AlarmDataView = New DataView(m_DataTable)
    End Sub

    ''' <summary>
    ''' Only the table is created; both views stay Nothing until AggregateData runs.
    ''' </summary>
    Public Sub New()
        m_DataTable = NewDataTable()
    End Sub

    ''' <summary>
    ''' Returns Nothing before the first AggregateData call.
    ''' </summary>
    Public ReadOnly Property DataView() As DataView
        Get
            DataView = m_DataView
        End Get
    End Property

    ''' <summary>
    ''' Builds the shared schema: a 1-based Count, the row DateTime, and for each channel Raw,
    ''' Consumption, Cost, Energy and CO2 as Single plus TariffItem as Int16. The indexers,
    ''' GetChannelTotal and the aggregation address columns by the measure name with the channel
    ''' number appended, so renaming a column breaks them.
    ''' </summary>
    Private Function NewDataTable() As DataTable
        'Create a new datatable for the data view details (if the datatable is starting from scratch then re-aggregate
        Dim d As DataColumn
        Dim oTable As DataTable

        oTable = New DataTable
        d = New DataColumn("Count", Type.GetType("System.Int32"))
        oTable.Columns.Add(d)
        d = New DataColumn("DateTime", Type.GetType("System.DateTime"))
        oTable.Columns.Add(d)
        d = New DataColumn("Raw1", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("Consumption1", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("Cost1", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("Energy1", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("CO21", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("TariffItem1", Type.GetType("System.Int16"))
        oTable.Columns.Add(d)

        d = New DataColumn("Raw2", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("Consumption2", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("Cost2", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("Energy2", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("CO22", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("TariffItem2", Type.GetType("System.Int16"))
        oTable.Columns.Add(d)

        d = New DataColumn("Raw3", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("Consumption3", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("Cost3", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("Energy3", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("CO23", Type.GetType("System.Single"))
        oTable.Columns.Add(d)
        d = New DataColumn("TariffItem3", Type.GetType("System.Int16"))
        oTable.Columns.Add(d)

        Return oTable
    End Function


End Class
