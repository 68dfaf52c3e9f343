' Reads a file of current readings into a DataTable and converts each reading into power, energy,
' cost and CO2 rows, while tracking the smallest, largest and total current and cost. The
' electrical settings (voltage, power factor, imbalance factor, supply type, multiplier) and
' IntervalSecs drive every conversion, so they must be set before ReadDataTable or
' CalculateCostsTable runs. Options and the start and end dates must also be set first, because
' they choose whether the rows are grouped into fixed time buckets. ReadDataTable creates the two
' DataViews, and SetDateFilter then narrows both of them at once.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class cData
	
	''' <summary>
	''' Raised while the file is read, with the share of characters read so far, held to at most
	''' 100.
	''' </summary>
	Public Event LoadProgress(ByVal Percent As Short)
	
	Private mobjOptions As cOptions
	Private msngVoltage As Single
	Private mvarSupplyType As SupplyType
	Private msngPowerFactor As Single
	Private msngPhaseImbalanceFactor As Single
	Private msngCurrentMultiplier As Single
	Private msngCO2Factor As Single 'kg of CO2 per kWh of energy
	
	Private mdatStartDate As Date
	Private mdatEndDate As Date
	''' <summary>
	''' Seconds between readings; it is the time base for every kWh conversion and date step, and
	''' aggregation replaces it with the bucket length.
	''' </summary>
	Private mnIntervalSecs As Integer
	''' <summary>
	''' The spacing of the rows left in the table; it is set only in automatic mode or when
	''' aggregation runs.
	''' </summary>
	Private mnAggregateSecs As Integer
	
	Private mstrDateFilter As String
	
	''' <summary>
	''' The sum, extremes and times of current over the rows now in the table, which are bucket rows
	''' after aggregation.
	''' </summary>
	Private mdblTotal As Double
	Private mdblMax As Double
	Private mdblMin As Double
	Private mdatMaxDate As Date
	Private mdatMinDate As Date
	
	Private mdblCostTotal As Double
	Private mdblCostMax As Double
	Private mdblCostMin As Double
	Private mdatCostMaxDate As Date
	Private mdatCostMinDate As Date
	
	Private mbMinMaxReset As Boolean
	
	''' <summary>
	''' Both views wrap this table and are rebuilt at the end of ReadDataTable, so they do not exist
	''' before the first read.
	''' </summary>
	Private mdtData As DataTable
	Private mdtDataView As DataView
	Private mdtAlarmDataView As DataView
	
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
	
	Public ReadOnly Property DataView() As DataView
		Get
			DataView = mdtDataView
		End Get
	End Property
	
	Public ReadOnly Property AlarmDataView() As DataView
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
	
	Public Property CO2Factor() As Single
		Get
			CO2Factor = msngCO2Factor
		End Get
		Set(ByVal Value As Single)
			msngCO2Factor = Value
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
	
	Public Property PowerFactor() As Single
		Get
			PowerFactor = msngPowerFactor
		End Get
		Set(ByVal Value As Single)
			msngPowerFactor = Value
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
	
	Public Property Voltage() As Single
		Get
			Voltage = msngVoltage
		End Get
		Set(ByVal Value As Single)
			msngVoltage = Value
		End Set
	End Property
	
	Public Property SupplyType() As SupplyType
		Get
			SupplyType = mvarSupplyType
		End Get
		Set(ByVal Value As SupplyType)
			mvarSupplyType = Value
		End Set
	End Property
	
	''' <summary>
	''' Indexes the rows of the table itself, not of a filtered view, so the order ignores any
	''' RowFilter.
	''' </summary>
	Default Public ReadOnly Property Cost(ByVal nIndex As Integer) As Single
		Get
			Cost = CSng(mdtData.Rows(nIndex).Item("Cost"))
		End Get
	End Property
	
	Public ReadOnly Property CostItemIndex(ByVal nIndex As Integer) As Single
		Get
			CostItemIndex = CSng(mdtData.Rows(nIndex).Item("TariffItem"))
		End Get
	End Property
	
	Public ReadOnly Property Current(ByVal nIndex As Integer) As Single
		Get
			Current = CSng(mdtData.Rows(nIndex).Item("Current"))
		End Get
	End Property
	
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
	
	Public Property IntervalSecs() As Integer
		Get
			IntervalSecs = mnIntervalSecs
		End Get
		Set(ByVal Value As Integer)
			mnIntervalSecs = Value
		End Set
	End Property
	
	Public ReadOnly Property AggregationSecs() As Integer
		Get
			AggregationSecs = mnAggregateSecs
		End Get
	End Property
	
	''' <summary>
	''' Rows stamped exactly d1 are left out and rows stamped d2 are kept; each row's DateTime marks
	''' the end of its interval, so this keeps the intervals that finish inside (d1, d2].
	''' </summary>
	Public Sub SetDateFilter(ByVal d1 As Date, ByVal d2 As Date)
		mstrDateFilter = "DateTime > '" & d1.ToString & "' AND " & "DateTime <= '" & d2.ToString & "'"
		mdtDataView.RowFilter = mstrDateFilter
		mdtAlarmDataView.RowFilter = mstrDateFilter
	End Sub
	
	''' <summary>
	''' Energy per interval is kW times the interval in hours; for example, 2.07 kW over 60 s gives
	''' 2.07 × 60 / 3600 = 0.0345 kWh.
	''' </summary>
	Public Function kWhFromCurrent(ByVal dblCurrent As Double) As Double
		kWhFromCurrent = kWFromCurrent(dblCurrent) * mnIntervalSecs / 3.6E+03!
	End Function
	
	''' <summary>
	''' Amps × volts × power factor × imbalance factor / 1000; for example, 10 A, 230 V, 0.9 and 1
	''' give 2.07 kW, and a three-phase supply triples this to 6.21 kW.
	''' </summary>
	Public Function kWFromCurrent(ByVal dblCurrent As Double) As Double
		kWFromCurrent = dblCurrent * msngVoltage * msngPowerFactor * msngPhaseImbalanceFactor / 1000.0#
		If mvarSupplyType = modMain.SupplyType.ThreePhase Then
			kWFromCurrent = 3.0# * kWFromCurrent
		End If
	End Function
	
	Public Function kWhFromkW(ByVal dblkW As Double) As Double
		kWhFromkW = dblkW * mnIntervalSecs / 3.6E+03!
	End Function
	
	''' <summary>
	''' The exact inverse of kWFromCurrent: 2.07 kW at 230 V, 0.9 and 1 gives back 10 A, or 3.33 A
	''' on three phases.
	''' </summary>
	Public Function CurrentFromKW(ByVal dblkW As Double) As Double
		CurrentFromKW = 1.0E+03 * dblkW / (msngVoltage * msngPowerFactor * msngPhaseImbalanceFactor)
		If mvarSupplyType = modMain.SupplyType.ThreePhase Then
			CurrentFromKW = CurrentFromKW / 3.0#
		End If
	End Function
	
	''' <summary>
	''' Turns energy per interval back into average kW (0.0345 kWh × 3600 / 60 = 2.07 kW) and then
	''' into amps.
	''' </summary>
	Public Function CurrentFromKWh(ByVal dblkWh As Double) As Double
		CurrentFromKWh = CurrentFromKW(dblkWh * 3.6E+03 / mnIntervalSecs)
	End Function
	
	Public Function TimeOfMax() As Date
		TimeOfMax = mdatMaxDate
	End Function
	
	Public Function TimeOfMin() As Date
		TimeOfMin = mdatMinDate
	End Function
	
	Public Function Range() As Double
		Range = mdblMax - mdblMin
	End Function
	
	Public Function TimeOfCostMax() As Date
		TimeOfCostMax = mdatCostMaxDate
	End Function
	
	Public Function TimeOfCostMin() As Date
		TimeOfCostMin = mdatCostMinDate
	End Function
	
	Public Function CostTotal() As Double
		CostTotal = mdblCostTotal
	End Function
	
	Public Function CostRange() As Double
		CostRange = mdblCostMax - mdblCostMin
	End Function
	
	Public Function DateSpanString() As String
		DateSpanString = Format(mdatStartDate, "Long Date") & " " & Format(mdatStartDate, "Long Time") & " - " & Format(mdatEndDate, "Long Date") & " " & Format(mdatEndDate, "Long Time")
	End Function
	
	Public Function Max() As Double
		Max = mdblMax
	End Function
	
	Public Function Min() As Double
		Min = mdblMin
	End Function
	
	''' <summary>
	''' Count is the number of table rows, so after aggregation this is the mean of the bucket
	''' averages; it returns 0 for an empty table.
	''' </summary>
	Public Function Mean() As Double
		If Count > 0 Then
			Mean = mdblTotal / Count
		Else
			Mean = 0
		End If
	End Function
	
	Public Function CostMax() As Double
		CostMax = mdblCostMax
	End Function
	
	Public Function CostMin() As Double
		CostMin = mdblCostMin
	End Function
	
	Public Function CostMean() As Double
		If Count > 0 Then
			CostMean = mdblCostTotal / Count
		Else
			CostMean = 0
		End If
	End Function
	
	''' <summary>
	''' The multiplier starts at 1, so readings stay unscaled until CurrentMultiplier is set.
	''' </summary>
	Public Sub New()
		mdtData = NewDataTable()
		mbMinMaxReset = True
		msngCurrentMultiplier = 1
	End Sub
	
	''' <summary>
	''' The raw table and the aggregated table both use this schema, so the column names that
	''' callers and views use stay the same.
	''' </summary>
	Private Function NewDataTable() As DataTable
		Dim c As DataColumn
		Dim t As New DataTable
		
		c = New DataColumn("Count", Type.GetType("System.Int32"))
		t.Columns.Add(c)
		c = New DataColumn("DateTime", Type.GetType("System.DateTime"))
		t.Columns.Add(c)
		c = New DataColumn("Cost", Type.GetType("System.Single"))
		t.Columns.Add(c)
		c = New DataColumn("Energy", Type.GetType("System.Single"))
		t.Columns.Add(c)
		c = New DataColumn("Power", Type.GetType("System.Single"))
		t.Columns.Add(c)
		c = New DataColumn("Current", Type.GetType("System.Single"))
		t.Columns.Add(c)
		c = New DataColumn("CO2", Type.GetType("System.Single"))
		t.Columns.Add(c)
		c = New DataColumn("TariffItem", Type.GetType("System.Int16"))
		t.Columns.Add(c)
		
		NewDataTable = t
		
	End Function
	
	''' <summary>
	''' Index 0 gives the start date itself, while row 0 is stamped one interval later, so this is
	''' the start of row nIndex's interval.
	''' </summary>
	Public Function DateFromIndex(ByVal nIndex As Integer) As Date
		DateFromIndex = DateAdd(Microsoft.VisualBasic.DateInterval.Second, nIndex * mnIntervalSecs, mdatStartDate)
	End Function
	
	Public Function GetAlarmData(ByVal bShowHigh As Boolean, ByVal bShowLow As Boolean, ByVal dblHighAlarm As Double, ByVal dblLowAlarm As Double) As cData
		
		Dim d As New cData
		
		d.StartDate = mdatStartDate
		d.IntervalSecs = mnIntervalSecs
		
		GetAlarmData = d
		
	End Function
	
	''' <summary>
	''' Costs every row again from its Energy column and updates only Cost, TariffItem and the cost
	''' statistics; Current, Power and the current extremes stay as they are.
	''' </summary>
	Public Sub CalculateCostsTable(ByRef objTariff As cTariff)
		
		Dim nTariff As Short
		Dim d As Date
		Dim dblCost As Double
		Dim lngIndex As Long
		Dim bMinMaxReset As Boolean
		
		objTariff.ResetCosts()
		objTariff.ResetConsumptions()
		mdblCostTotal = 0
		' A local flag lets the first row set the cost extremes, so values from an earlier pass
		' cannot win.
		bMinMaxReset = True
		d = mdatStartDate
		For lngIndex = 0 To mdtData.Rows.Count - 1
			' The date moves forward before the cost is taken, so row i is costed at StartDate +
			' (i+1) × IntervalSecs, which matches the end stamps that ReadDataTable writes, both
			' raw and aggregated.
			d = DateAdd(Microsoft.VisualBasic.DateInterval.Second, mnIntervalSecs, d)
			dblCost = objTariff.GetCost(d, mdtData.Rows(lngIndex).Item("Energy"), mdtData.Rows(lngIndex).Item("Energy"), nTariff)
			If bMinMaxReset Then
				mdblCostMax = dblCost
				mdblCostMin = dblCost
				mdatCostMaxDate = d
				mdatCostMinDate = d
				bMinMaxReset = False
			Else
				' The comparisons are strict, so on a tie the earliest row keeps its date.
				If dblCost > mdblCostMax Then
					mdblCostMax = dblCost
					mdatCostMaxDate = d
				ElseIf dblCost < mdblCostMin Then 
					mdblCostMin = dblCost
					mdatCostMinDate = d
				End If
			End If
			mdtData.Rows(lngIndex).Item("Cost") = dblCost
			mdtData.Rows(lngIndex).Item("TariffItem") = nTariff
			mdblCostTotal = mdblCostTotal + dblCost
		Next lngIndex
		
	End Sub
	
	''' <summary>
	''' Only nFormat 0 reads the file; any other value leaves the table empty, skips aggregation and
	''' still rebuilds the views.
	''' </summary>
	Public Sub ReadDataTable(ByVal vstrFile As String, ByVal nFormat As Short, ByRef objTariff As cTariff)
		
		Dim dFileDateTime As Date
		Dim dblCurrent As Double
		Dim dblCost As Double
		Dim lngFileSize As Integer
		Dim lngMsgsRead As Integer
		Dim nFileNum As Integer
		' Starts at -1, so the first value parsed becomes 0 and sets the extremes, and the Count
		' column is numbered from 1.
		Dim lngCount As Integer = -1
		Dim nIndex As Short
		Dim nTariff As Integer
		Dim row As DataRow
		Dim rowAgg As DataRow
		Dim strBuffer As String = New String("0", 500)
		Dim strBufferEdited As String = vbNullString ' Edited in-place version of Buffer
		Dim dtData As DataTable
		Dim d1, d2 As Date
		Dim dbl As Double
		Dim dLeft, dRight As Double
		Dim lngAggregationInterval As Integer
		Dim lngRowCount As Long
		Dim lngIntervalCount As Long
		
		' The time moves forward before each value, so value n is stamped StartDate + (n+1) ×
		' IntervalSecs.
		dFileDateTime = mdatStartDate
		' Removes the rows but keeps the columns.
		mdtData.Clear() 'Clear all rows
		
		If Not (mdtDataView Is Nothing) Then
			mdtDataView.Dispose()
		End If
		
		If Not (mdtAlarmDataView Is Nothing) Then
			mdtAlarmDataView.Dispose()
		End If
		
		mdblTotal = 0
		mdblCostTotal = 0
		
		nFileNum = FreeFile
		
		If nFormat = 0 Then
			
			FileOpen(nFileNum, vstrFile, OpenMode.Binary)
			Try
			lngFileSize = CInt(LOF(nFileNum))
			
			Do 
				
				' The edited buffer holds text that is read but not yet used, and a comma marks
				' the end of a complete value.
				nIndex = CShort(VB.InStr(strBufferEdited, ",", CompareMethod.Binary))
				
				If nIndex > 0 Then
					
					lngCount = lngCount + 1
					
					dFileDateTime = DateAdd(Microsoft.VisualBasic.DateInterval.Second, mnIntervalSecs, dFileDateTime)
					
					' A field that is empty or not numeric makes Double.Parse throw; Finally
					' closes the file, and the table keeps the rows added so far.
					dblCurrent = Double.Parse(VB.Left(strBufferEdited, nIndex - 1), gFileCulture)
					dblCurrent = dblCurrent * msngCurrentMultiplier
					' The same kWh value is passed as both energy arguments, and the nTariff left
					' after the call goes into TariffItem.
					dblCost = objTariff.GetCost(dFileDateTime, kWhFromCurrent(dblCurrent), kWhFromCurrent(dblCurrent), nTariff)
					
					' The first value sets both the current and cost extremes; later values can
					' move at most one side of each, because of the ElseIf.
					If lngCount = 0 Then
						mdblMax = dblCurrent
						mdblMin = dblCurrent
						mdatMaxDate = dFileDateTime
						mdatMinDate = dFileDateTime
						
						mdblCostMax = dblCost
						mdblCostMin = dblCost
						mdatCostMaxDate = dFileDateTime
						mdatCostMinDate = dFileDateTime
					Else
						If dblCurrent > mdblMax Then
							mdblMax = dblCurrent
							mdatMaxDate = dFileDateTime
						ElseIf dblCurrent < mdblMin Then 
							mdblMin = dblCurrent
							mdatMinDate = dFileDateTime
						End If
						If dblCost > mdblCostMax Then
							mdblCostMax = dblCost
							mdatCostMaxDate = dFileDateTime
						ElseIf dblCost < mdblCostMin Then 
							mdblCostMin = dblCost
							mdatCostMinDate = dFileDateTime
						End If
					End If
					
					row = mdtData.NewRow
					row.Item("Count") = lngCount + 1
					row.Item("DateTime") = dFileDateTime
					row.Item("Current") = dblCurrent
					row.Item("Power") = kWFromCurrent(dblCurrent)
					row.Item("Energy") = kWhFromCurrent(dblCurrent)
					row.Item("Cost") = dblCost
					row.Item("TariffItem") = nTariff
					' Uses the Energy value already stored in the row, through late binding
					' allowed by Option Strict Off.
					row.Item("CO2") = row.Item("Energy") * msngCO2Factor
					mdtData.Rows.Add(row)
					
					mdblTotal = mdblTotal + dblCurrent
					mdblCostTotal = mdblCostTotal + dblCost
					
					' Removes the value just used and its comma, so the next search starts at the
					' next field.
					strBufferEdited = VB.Right(strBufferEdited, Len(strBufferEdited) - nIndex)
				Else
					' No comma is left, so either the file is used up and this is the last value,
					' or another chunk has to be read.
					If EOF(nFileNum) Then
						strBufferEdited = RemoveSpaces(strBufferEdited)
						' A file ending in a separator leaves nothing here, so the loop ends
						' without adding an extra row.
						If strBufferEdited = vbNullString Then Exit Do
						lngCount = lngCount + 1
						dFileDateTime = DateAdd(Microsoft.VisualBasic.DateInterval.Second, mnIntervalSecs, dFileDateTime)
						dblCurrent = Double.Parse(strBufferEdited, gFileCulture)
						dblCurrent = dblCurrent * msngCurrentMultiplier
						dblCost = objTariff.GetCost(dFileDateTime, kWhFromCurrent(dblCurrent), kWhFromCurrent(dblCurrent), nTariff)
						If lngCount = 0 Then
							mdblMax = dblCurrent
							mdblMin = dblCurrent
							mdatMaxDate = dFileDateTime
							mdatMinDate = dFileDateTime
							
							mdblCostMax = dblCost
							mdblCostMin = dblCost
							mdatCostMaxDate = dFileDateTime
							mdatCostMinDate = dFileDateTime
						Else
							If dblCurrent > mdblMax Then
								mdblMax = dblCurrent
								mdatMaxDate = dFileDateTime
							ElseIf dblCurrent < mdblMin Then 
								mdblMin = dblCurrent
								mdatMinDate = dFileDateTime
							End If
							If dblCost > mdblCostMax Then
								mdblCostMax = dblCost
								mdatCostMaxDate = dFileDateTime
							ElseIf dblCost < mdblCostMin Then 
								mdblCostMin = dblCost
								mdatCostMinDate = dFileDateTime
							End If
						End If
						
						row = mdtData.NewRow
						row.Item("Count") = lngCount + 1
						row.Item("DateTime") = dFileDateTime
						row.Item("Current") = dblCurrent
						row.Item("Power") = kWFromCurrent(dblCurrent)
						row.Item("Energy") = kWhFromCurrent(dblCurrent)
						row.Item("Cost") = dblCost
						row.Item("TariffItem") = nTariff
						row.Item("CO2") = row.Item("Energy") * msngCO2Factor
						mdtData.Rows.Add(row)
						
						mdblTotal = mdblTotal + dblCurrent
						mdblCostTotal = mdblCostTotal + dblCost
						
						Exit Do
					Else
						
						' Reads as many characters as the buffer holds, which is 500, and adds
						' them to the unused text.
						FileGet(nFileNum, strBuffer)
						lngMsgsRead = lngMsgsRead + strBuffer.Length
						
						strBufferEdited = strBufferEdited & strBuffer
						' CR becomes a comma and LF is dropped, so a CRLF line end counts as a
						' single separator, just like a comma.
						strBufferEdited = VB.Replace(strBufferEdited, vbCr, ",")
						strBufferEdited = VB.Replace(strBufferEdited, vbLf, "")
						
						' The characters requested can pass the file size on the last chunk; for a
						' 1200-byte file, two reads give 83 and the third is held to 100.
						If lngFileSize < lngMsgsRead Then
							RaiseEvent LoadProgress(100)
						Else
							RaiseEvent LoadProgress(CShort(100 * (lngMsgsRead / lngFileSize)))
						End If
						
					End If
					
				End If
				
			Loop 
			
			Finally
				FileClose(nFileNum)
			End Try
			
		End If
		
		'********************************************************************************************
		'This section will deal with aggregating values in 30 minute or 1 hour buckets
		'Values will be stored according to...
		'kNh - mean power for period * length of period in hours
		'Peak Power & Current - The maximum value in the period
		'Cost and consumption by tariff type are treated like the kWh table, with mean cost, consumption for the period stored
		'To aggregate data the following code is used
		'*********************************************************************************************
		
		lngAggregationInterval = mobjOptions.DataAggregationSecs
		
		' A value of -1 means automatic: spans over four hours use 30-minute buckets, and shorter
		' ones keep the raw rows, with AggregationSecs equal to IntervalSecs.
		If lngAggregationInterval = -1 Then
			'We are in automatic mode
			
			If DateDiff(Microsoft.VisualBasic.DateInterval.Hour, mdatStartDate, mdatEndDate) > 4 Then
				lngAggregationInterval = 1800
				mnAggregateSecs = 1800
			Else
				lngAggregationInterval = 0
				mnAggregateSecs = mnIntervalSecs
			End If
			
		End If
		
		' An interval of 0 or less, or an empty table, leaves the raw rows as they are.
		If lngAggregationInterval > 0 AndAlso mdtData.Rows.Count > 0 Then
			mnAggregateSecs = lngAggregationInterval
			
			'Calculate start and end point
			dbl = CDbl(mdatStartDate.ToOADate)
			' Rounds the start down to a bucket boundary within its day, using the fraction of the
			' OLE date; for example, 09:47:10 is 35230 s, and 35230 − 1030 = 34200 gives 09:30:00.
			dLeft = dbl - Math.Floor(dbl)
			dLeft = dLeft * 86400
			dLeft = dLeft - (dLeft Mod lngAggregationInterval)
			dLeft = dLeft / 86400
			dbl = Math.Floor(dbl) + dLeft
			d1 = Date.FromOADate(dbl)
			
			dbl = CDbl(mdatEndDate.ToOADate)
			dRight = dbl - Math.Floor(dbl)
			dRight = dRight * 86400
			' Rounds the end up and always adds at least one bucket: 10:12:00 (36720 s) and
			' 10:00:00 (36000 s) both become 37800 s, which is 10:30:00.
			dRight = dRight + lngAggregationInterval - (dRight Mod lngAggregationInterval)
			dRight = dRight / 86400
			dbl = Math.Floor(dbl) + dRight
			d2 = Date.FromOADate(dbl)
			
			' The totals are rebuilt from the bucket values, so Mean and CostMean describe
			' buckets.
			mdblTotal = 0
			mdblCostTotal = 0
			
			' Each bucket is stamped with its end, d1 plus one interval, in the same way as the
			' raw rows.
			dFileDateTime = DateAdd(Microsoft.VisualBasic.DateInterval.Second, lngAggregationInterval, d1)
			dtData = NewDataTable()
			rowAgg = dtData.NewRow() 'New output row
			lngRowCount = 1
			lngIntervalCount = 0
			
			rowAgg.Item("Count") = lngRowCount
			rowAgg.Item("DateTime") = dFileDateTime
			rowAgg.Item("Current") = 0
			rowAgg.Item("Cost") = 0
			
			'Work through main data table, transferring the max to the output table
			'Power, Current, Consumption are averaged and scaled
			For lngCount = 0 To mdtData.Rows.Count - 1
				
				row = mdtData.Rows(lngCount)
				' A raw row stamped after the current bucket's end closes that bucket before the
				' row is added to the next one.
				If row.Item("DateTime") > dFileDateTime Then
					
					If lngIntervalCount > 0 Then
						' Current is averaged, and the summed cost is scaled by agg / (raw × n);
						' 30 one-minute rows in a 1800 s bucket give a factor of 1, while 10 rows
						' give 3 and stretch the cost to a full bucket.
						rowAgg.Item("Current") = rowAgg.Item("Current") / lngIntervalCount
						rowAgg.Item("Cost") = (rowAgg.Item("Cost") * lngAggregationInterval) / (mnIntervalSecs * lngIntervalCount)
					Else
						' A bucket that got no raw rows takes the values of the row that closed
						' it.
						rowAgg.Item("Current") = row.Item("Current")
						rowAgg.Item("Cost") = row.Item("Cost")
					End If
					
					'If this is the first time through set the min and max values of current
					If lngRowCount = 1 Then
						' The first bucket that closes sets all of the current and cost extremes.
						mdblMax = rowAgg.Item("Current")
						mdblMin = rowAgg.Item("Current")
						mdatMaxDate = dFileDateTime
						mdatMinDate = dFileDateTime
						
						mdblCostMax = rowAgg.Item("Cost")
						mdblCostMin = rowAgg.Item("Cost")
						mdatCostMaxDate = dFileDateTime
						mdatCostMinDate = dFileDateTime
						
					Else
						If rowAgg.Item("Current") > mdblMax Then
							mdblMax = rowAgg.Item("Current")
							mdatMaxDate = dFileDateTime
						ElseIf rowAgg.Item("Current") < mdblMin Then 
							mdblMin = rowAgg.Item("Current")
							mdatMinDate = dFileDateTime
						End If
						
						If rowAgg.Item("Cost") > mdblCostMax Then
							mdblCostMax = rowAgg.Item("Cost")
							mdatCostMaxDate = dFileDateTime
						ElseIf rowAgg.Item("Cost") < mdblCostMin Then 
							mdblCostMin = rowAgg.Item("Cost")
							mdatCostMinDate = dFileDateTime
						End If
						
					End If
					
					mdblTotal = mdblTotal + rowAgg.Item("Current")
					mdblCostTotal = mdblCostTotal + rowAgg.Item("Cost")
					
					' Power comes from the averaged current, and energy is that power over the
					' bucket length, for example 2.07 kW × 1800 / 3600 = 1.035 kWh.
					rowAgg.Item("Power") = kWFromCurrent(rowAgg.Item("Current"))
					rowAgg.Item("Energy") = (rowAgg.Item("Power") * lngAggregationInterval) / 3600
					rowAgg.Item("CO2") = rowAgg.Item("Energy") * msngCO2Factor
					
					dtData.Rows.Add(rowAgg)
					
					dFileDateTime = DateAdd(Microsoft.VisualBasic.DateInterval.Second, lngAggregationInterval, dFileDateTime)
					rowAgg = dtData.NewRow() 'New output row
					lngRowCount = lngRowCount + 1
					lngIntervalCount = 0
					
					rowAgg.Item("Count") = lngRowCount
					rowAgg.Item("DateTime") = dFileDateTime
					rowAgg.Item("Current") = 0
					rowAgg.Item("Cost") = 0
					
				End If
				
				lngIntervalCount = lngIntervalCount + 1
				rowAgg.Item("Current") = rowAgg.Item("Current") + row.Item("Current")
				rowAgg.Item("Cost") = rowAgg.Item("Cost") + row.Item("Cost")
				' The bucket keeps the tariff item of the last raw row that went into it.
				rowAgg.Item("TariffItem") = row.Item("TariffItem")
				
			Next lngCount
			
			'Add the last (partial) interval.
			rowAgg.Item("Current") = rowAgg.Item("Current") / lngIntervalCount
			' lngIntervalCount is at least 1 here, because the table is not empty and every pass
			' through the loop adds a row to the open bucket.
			rowAgg.Item("Cost") = (rowAgg.Item("Cost") * lngAggregationInterval) / (mnIntervalSecs * lngIntervalCount)
			
			If rowAgg.Item("Current") > mdblMax Then
				mdblMax = rowAgg.Item("Current")
				mdatMaxDate = dFileDateTime
			ElseIf rowAgg.Item("Current") < mdblMin Then 
				mdblMin = rowAgg.Item("Current")
				mdatMinDate = dFileDateTime
			End If
			
			If rowAgg.Item("Cost") > mdblCostMax Then
				mdblCostMax = rowAgg.Item("Cost")
				mdatCostMaxDate = dFileDateTime
			ElseIf rowAgg.Item("Cost") < mdblCostMin Then 
				mdblCostMin = rowAgg.Item("Cost")
				mdatCostMinDate = dFileDateTime
			End If
			
			'Accumulate cost and current totals
			mdblTotal = mdblTotal + rowAgg.Item("Current")
			mdblCostTotal = mdblCostTotal + rowAgg.Item("Cost")
			
			rowAgg.Item("Power") = kWFromCurrent(rowAgg.Item("Current"))
			rowAgg.Item("Energy") = (rowAgg.Item("Power") * lngAggregationInterval) / 3600
			rowAgg.Item("CO2") = rowAgg.Item("Energy") * msngCO2Factor
			
			'Add the data row to the output datatable
			dtData.Rows.Add(rowAgg)
			
			'Set the main data table to the averaged values
			mdtData = dtData
			' From here on, the start and end dates and IntervalSecs describe buckets, so
			' DateFromIndex, the kWh conversions and CalculateCostsTable all step one bucket at a
			' time.
			mdatStartDate = d1
			mdatEndDate = d2
			mnIntervalSecs = lngAggregationInterval
			
		End If
		
		'********************************************************************************************
		'End of aggregation code
		'********************************************************************************************
		
		mdtDataView = New DataView(mdtData)
		' The new views have no filter, so SetDateFilter must be called again to narrow them.
		mdtAlarmDataView = New DataView(mdtData)
		
	End Sub
End Class
