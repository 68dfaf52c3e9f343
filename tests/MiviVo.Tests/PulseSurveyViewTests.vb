Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml.Serialization
Imports GarviFen

''' <summary>
''' The SPC Pulse survey view's jobs on a survey made by hand as a download makes one: an
''' electricity channel in kWh (1 pulse a kWh) and a gas channel in m3 (10 pulses a m3, calorific value
''' 38 MJ/m3, 0.2778 kWh a MJ), channel 3 unused, eight half-hour readings of cumulative counts. The
''' electricity counter goes back from 140 to 90 at the sixth reading.
''' </summary>
Public Class PulseSurveyViewTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "pulse-" & Guid.NewGuid().ToString("N")) & "/"
    Private ReadOnly m_OldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

    Private Const Counts As String = "100,500,0," & vbCrLf & "110,520,0," & vbCrLf & "125,530,0," & vbCrLf & "125,560,0," & vbCrLf &
        "140,560,0," & vbCrLf & "90,570,0," & vbCrLf & "100,600,0," & vbCrLf & "105,610,0," & vbCrLf

    ' Per reading: electricity 0,10,15,0,15,0,10,5 kWh; gas 0,2,1,3,0,1,3,1 m3.
    Private Const GasKWhPerM3 As Double = 38 * 0.2778

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        ' The data folder (units, CO2, calorific and cost tables) goes under the test's own folder.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_Folder & "config")
        gFileCulture = New Globalization.CultureInfo("en-GB")
        Directory.CreateDirectory(m_Folder & "lang")
        LanguageLibrary.Initialise(m_Folder & "lang", New ApplicationStrings(), "English")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_OldConfigHome)
        Directory.Delete(m_Folder, True)
    End Sub

    Private Shared Function Channel(n As Integer, sDescription As String, sUtility As String, sUnits As String, dPulses As Double,
                                    dCalorific As Double, dKWhFactor As Double, dCO2 As Double) As String
        Return "<PulseChannel" & n & "><ID xsi:type=""xsd:string"">" & n & "</ID><TariffID>" & n & "</TariffID>" &
            "<Description>" & sDescription & "</Description><Utility>" & sUtility & "</Utility><Units>" & sUnits & "</Units>" &
            "<StandardUnitsFactor>1</StandardUnitsFactor><PulsesPerUnit>" & dPulses & "</PulsesPerUnit><UnitsPerPulse>" & (1 / dPulses) & "</UnitsPerPulse>" &
            "<CalorificValue>" & dCalorific & "</CalorificValue><CalorificValuekWhFactor>" & dKWhFactor & "</CalorificValuekWhFactor>" &
            "<MeterFactor>1</MeterFactor><CO2Factor>" & dCO2 & "</CO2Factor></PulseChannel" & n & ">"
    End Function

    ''' <summary>The survey's .xml and .csv written, then read as frmMDIMain.OpenSurvey reads them.</summary>
    Private Function OpenSurvey(Optional sCsv As String = Counts, Optional nAggregationSecs As Integer = -1) As cPulseSurvey
        File.WriteAllText(m_Folder & "Office.xml", "<?xml version=""1.0""?><cPulseSurvey xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" &
            "<SurveyName>Office</SurveyName>" &
            Channel(1, "Office electricity", "Electricity", "kWh", 1, 1, 1, 0.5) &
            Channel(2, "Office gas", "Gas", "m3", 10, 38, 0.2778, 0.2) &
            Channel(3, "Unused", "None", "None", 1, 0, 0, 0) &
            "<LogStartDate>2026-01-05T00:00:00</LogStartDate><LogIntervalSecs>1800</LogIntervalSecs><LogPoints>8</LogPoints>" &
            "<FileName>Office</FileName><LoggerType>SPC Pulse</LoggerType></cPulseSurvey>")
        File.WriteAllText(m_Folder & "Office.csv", sCsv)
        Return Reopen(nAggregationSecs)
    End Function

    Private Function Reopen(Optional nAggregationSecs As Integer = -1) As cPulseSurvey
        Dim oSurvey As cPulseSurvey
        Using reader As New StreamReader(m_Folder & "Office.xml")
            oSurvey = CType(New XmlSerializer(GetType(cPulseSurvey)).Deserialize(reader), cPulseSurvey)
        End Using
        oSurvey.FilePath = m_Folder
        Dim oOptions As New cOptions()
        oOptions.DataAggregationSecs = nAggregationSecs
        oSurvey.Options = oOptions
        Return oSurvey
    End Function

    Private Shared Function Tariff(nID As Long, sUtility As String, ParamArray aBands() As Object) As cTariff
        Dim oTariff As New cTariff()
        oTariff.ID = nID
        oTariff.Name = sUtility & " tariff"
        oTariff.Utility = sUtility
        ' Bands as (from hour, to hour, rate a kWh).
        For i As Integer = 0 To aBands.Length - 1 Step 3
            Dim oItem As New cTariffItem()
            oItem.Number = i \ 3 + 1
            oItem.StartTime = Date.FromOADate(CDbl(aBands(i)) / 24)
            oItem.EndTime = Date.FromOADate(CDbl(aBands(i + 1)) / 24)
            oItem.CostRate = CSng(aBands(i + 2))
            oItem.CostPer = "kWh"
            oTariff.TariffItems.Add(oItem)
        Next
        Return oTariff
    End Function

    ''' <summary>The three channels' tariff sets as OpenSurvey hands them over: electricity 10p a kWh, gas 3p.</summary>
    Private Shared Function Tariffs(Optional oElectricity As cTariff = Nothing) As cTariffs()
        Dim oTariffs As New cTariffs()
        oTariffs.Add(If(oElectricity, Tariff(1, "Electricity", 0, 0, 0.1)))
        oTariffs.Add(Tariff(2, "Gas", 0, 0, 0.03))
        oTariffs.Add(Tariff(3, "None"))
        Return New cTariffs() {oTariffs, oTariffs, oTariffs}
    End Function

    ''' <summary>Each channel's measures worked out from the counts with its units, calorific value and CO2 factor.</summary>
    <Fact>
    Public Sub ChannelMeasuresComeFromTheCountsAndTheChannelFactors()
        Dim oSurvey As cPulseSurvey = OpenSurvey()
        Assert.True(oSurvey.LoadData(Tariffs()))
        Dim oData As cPulseData = oSurvey.SurveyData

        ' Four hours of readings are not aggregated on Auto: eight rows at the logged interval.
        Assert.Equal(8, oData.Count)
        Assert.Equal(1800, oSurvey.AggregationIntervalSecs)
        Assert.Equal(55.0, oData.GetChannelTotal(1, "Consumption"), 3)
        Assert.Equal(11.0, oData.GetChannelTotal(2, "Consumption"), 3)
        Assert.Equal(55.0, oData.GetChannelTotal(1, "Energy"), 3)
        Assert.Equal(11 * GasKWhPerM3, oData.GetChannelTotal(2, "Energy"), 3)
        Assert.Equal(27.5, oData.GetChannelTotal(1, "CO2"), 3)
        Assert.Equal(11 * GasKWhPerM3 * 0.2, oData.GetChannelTotal(2, "CO2"), 3)
        Assert.Equal(5.5, oData.GetChannelTotal(1, "Cost"), 3)
        Assert.Equal(11 * GasKWhPerM3 * 0.03, oData.GetChannelTotal(2, "Cost"), 3)
        ' The highest reading of each channel in its own units: 15 kWh, 3 m3.
        Assert.Equal(15.0, oData.Max(0), 3)
        Assert.Equal(3.0, oData.Max(4), 3)
    End Sub

    ''' <summary>The display interval aggregates the readings into buckets of that length.</summary>
    <Fact>
    Public Sub DisplayIntervalAggregatesTheReadingsIntoHours()
        Dim oSurvey As cPulseSurvey = OpenSurvey(nAggregationSecs:=3600)
        Assert.True(oSurvey.LoadData(Tariffs()))
        Dim oData As cPulseData = oSurvey.SurveyData

        Assert.Equal(4, oData.Count)
        Assert.Equal(3600, oData.IntervalSecs)
        Assert.Equal(New Single() {10, 15, 15, 15}, Enumerable.Range(0, 4).Select(Function(i) oData.Consumption(1, i)).ToArray())
        Assert.Equal(2 * GasKWhPerM3, oData.Energy(2, 0), 3)
        Assert.Equal(#1/5/2026 2:00:00 AM#, CDate(oData.DataView(1)("DateTime")))
    End Sub

    ''' <summary>The chart plots each axis's measure per channel, the pie totals the Y1 channels, and the
    ''' chart settings are kept in the survey's .xml and read back.</summary>
    <Fact>
    Public Sub ChartPlotsTheAxisMeasuresAndItsSettingsAreKeptWithTheSurvey()
        Dim oSurvey As cPulseSurvey = OpenSurvey()
        oSurvey.LoadData(Tariffs())
        Dim oChart As New Chart()
        oChart.ChartAreas.Add(New ChartArea())
        Dim oManager As New cPulseChartManager()
        oManager.Chart = oChart
        oManager.Initialize()
        oManager.Survey = oSurvey

        ' Energy (kWh) of both channels on Y1, gas as measured on Y2.
        oManager.DrawData(False, True, 2, 1, True, True, False, False, True, False)
        Assert.Equal(2 * GasKWhPerM3, oChart.Series("C2Y1").Points(0).YValues(0), 3)
        Assert.Equal(2.0, oChart.Series("C2Y2").Points(0).YValues(0), 3)
        Assert.Equal("Energy (kWh)", oChart.ChartAreas(0).AxisY.Title)

        ' Cost as a pie of the Y1 channels.
        oManager.DrawData(True, False, 3, 1, True, True, False, False, True, False)
        Dim oPie As Series = oChart.Series("PieCost")
        Assert.Equal(5.5, oPie.Points(0).YValues(0), 3)
        Assert.Equal(11 * GasKWhPerM3 * 0.03, oPie.Points(1).YValues(0), 3)
        oManager.SetPieChartAngle(90)
        Assert.Equal("90", oPie("PieStartAngle"))

        oSurvey.ChartSettings = oManager.GetCurrentChartSettings()
        oSurvey.Save(False)
        Dim oSettings As cChartSettings = Reopen().ChartSettings
        Assert.True(oSettings.Equals(oManager.GetCurrentChartSettings()))
        Assert.Equal(3, oSettings.Y1AxisVar)
        Assert.True(oSettings.C2Y2)

        ' Gas as measured as a pie: its m3.
        oManager.DrawData(True, False, 1, 1, False, True, False, False, False, False)
        Assert.Equal(11.0, oChart.Series("PieConsumption").Points(0).YValues(0), 3)

        ' Kept with both axes on none, the survey opens with an empty chart.
        gobjTariffManager = New cTariffManager()
        Using oView As frmPulseSurveyView = ShowView(oSurvey, Tariffs(), New cChartSettings(), 0)
            Assert.Equal(0, oView.Chart1.Series("C1Y1").Points.Count)
        End Using
    End Sub

    ''' <summary>Each channel is priced by its own tariff, band by band.</summary>
    <Fact>
    Public Sub EachChannelIsPricedBandByBandByItsOwnTariff()
        Dim oSurvey As cPulseSurvey = OpenSurvey()
        ' Night rate 5p to 02:00 (a reading stamped 02:00 still counts), 20p after.
        Dim oElectricity As cTariff = Tariff(1, "Electricity", 0, 2, 0.05, 2, 0, 0.2)
        oSurvey.LoadData(Tariffs(oElectricity))

        Assert.Equal(25.0, oElectricity.TariffItems(0).Consumption, 3)
        Assert.Equal(1.25, oElectricity.TariffItems(0).Cost, 3)
        Assert.Equal(30.0, oElectricity.TariffItems(1).Consumption, 3)
        Assert.Equal(6.0, oElectricity.TariffItems(1).Cost, 3)
        Assert.Equal(7.25, oSurvey.SurveyData.GetChannelTotal(1, "Cost"), 3)
        Assert.Equal(2, CInt(oSurvey.SurveyData.DataView(4)("TariffItem1")))
        ' Gas stays on its own tariff.
        Assert.Equal(11 * GasKWhPerM3 * 0.03, oSurvey.SurveyData.GetChannelTotal(2, "Cost"), 3)
    End Sub

    ''' <summary>Default alarm levels per channel from the readings, the readings past them listed, and the levels
    ''' kept in the survey's .xml.</summary>
    <Fact>
    Public Sub AlarmsListTheReadingsPastTheLevelsWhichAreKeptWithTheSurvey()
        Dim oSurvey As cPulseSurvey = OpenSurvey()
        oSurvey.LoadData(Tariffs())
        Dim oAlarms As New cPulseAlarmManager()
        oAlarms.SetGrid(New C1.Win.C1FlexGrid.C1FlexGrid())
        oAlarms.Data = oSurvey.SurveyData

        ' 95 % of each channel's range: 14.25 kWh, 2.85 m3.
        Assert.Equal(14.25, oAlarms.GetHighAlarm(ePulseUnits.Consumption), 3)
        Assert.Equal(2.85, oAlarms.GetHighAlarm(ePulseUnits.Consumption2), 3)
        oAlarms.DisplayAlarms(ePulseUnits.Consumption, True, False)
        Assert.Equal(2, oSurvey.SurveyData.AlarmDataView.Count)
        oAlarms.SetHighAlarm(ePulseUnits.Energy2, 25)
        oAlarms.DisplayAlarms(ePulseUnits.Energy2, True, False)
        Assert.Equal(2, oSurvey.SurveyData.AlarmDataView.Count)

        oSurvey.C2HighEnergyAlarm = oAlarms.GetHighAlarm(ePulseUnits.Energy2)
        oSurvey.Save(False)
        Dim oSaved As cPulseSurvey = Reopen()
        Assert.Equal(25.0, oSaved.C2HighEnergyAlarm)
        Assert.True(oSaved.HasAlarmsSet())
    End Sub

    ''' <summary>The view opened as frmMDIMain opens it shows the statistics, the channel settings
    ''' and the readings, takes edited channel settings into the survey, and drops a deleted tariff from its list.</summary>
    <Fact>
    Public Sub ViewShowsStatisticsSummaryAndDataAndDropsADeletedTariff()
        gobjTariffManager = New cTariffManager()
        Dim oSurvey As cPulseSurvey = OpenSurvey()
        Dim aTariffs() As cTariffs = Tariffs()
        oSurvey.LoadData(aTariffs)
        ' The chart settings the view starts with for these channels, so that closing it asks nothing.
        Dim oView As frmPulseSurveyView = ShowView(oSurvey, aTariffs, New cChartSettings() With {.C1Y1 = True, .C2Y2 = True, .Y1AxisUnits = "kWh", .Y2AxisUnits = "m3"})
        Try
            oView.TabControl.SelectedIndex = 4
            Dim oTariff As cTariff = CType(oView.cboTariffs.SelectedItem, cTariff)
            ' Going to the gas channel with the electricity tariff changed, and Cancel to saving it,
            ' leaves the gas channel on its own tariff.
            oTariff.SetDirtyFlag(True)
            MainWindowTests.AnswerNextDialog(AddressOf MainWindowTests.IsMessageBox, Sub(f) f.DialogResult = DialogResult.Cancel)
            oView.cboChannels.SelectedIndex = 1
            Assert.Equal(2, CInt(oSurvey.PulseChannel2.TariffID))
            oTariff.SetDirtyFlag(False)
            oView.cboChannels.SelectedIndex = 0

            oView.TabControl.SelectedIndex = 3
            Assert.Equal(55.0, CDbl(oView.C1FlexStatistics(21, "C1 Consumption")), 3)
            Assert.Equal(11 * GasKWhPerM3, CDbl(oView.C1FlexStatistics(21, "C2 Energy")), 3)
            Assert.Equal(8, CInt(oView.C1FlexStatistics(5, 1)))

            ' Summary rows of channel 2: calorific value, then the CO2 factor changed and taken into the survey.
            Assert.Equal(38.0, CDbl(oView.dgvSummary.Rows(32).Cells(1).Value))
            oView.dgvSummary.Rows(31).Cells(1).Value = "0.25"
            Assert.Equal(0.25, oView.GetSurvey().PulseChannel2.CO2Factor)

            oView.TabControl.SelectedIndex = 2
            Assert.Contains("(m3)", oView.dgvData.Columns("Consumption2").HeaderText)
            Assert.False(oView.dgvData.Columns("TariffItem1").Visible)
            Assert.Equal(8, oView.dgvData.Rows.Count)

            oView.TabControl.SelectedIndex = 4
            oTariff = CType(oView.cboTariffs.SelectedItem, cTariff)
            Assert.Equal(1, CInt(oTariff.ID))
            oView.cboTariffs.Items.Add(Tariff(9, "Electricity", 0, 0, 0.2))
            oView.DeleteTariff(oTariff)
            Assert.Equal(1, oView.cboTariffs.Items.Count)
            Assert.Equal(9, CInt(CType(oView.cboTariffs.SelectedItem, cTariff).ID))
        Finally
            oView.Dispose()
        End Try
    End Sub

    ''' <summary>The view shown and given the tariffs and the survey as frmMDIMain.OpenSurvey does, with the chart
    ''' settings it starts with for these channels so that closing it asks nothing.</summary>
    Private Shared Function ShowView(oSurvey As cPulseSurvey, aTariffs() As cTariffs, oSettings As cChartSettings, Optional nAxisVar As Integer = 1) As frmPulseSurveyView
        oSettings.Y1AxisVar = nAxisVar
        oSettings.Y2AxisVar = nAxisVar
        oSurvey.ChartSettings = oSettings
        Dim oView As New frmPulseSurveyView()
        oView.SetSurveyListener(New cSurveyListener())
        oView.ShowView()
        oView.SetTariffsEx(aTariffs)
        oView.SetSurvey(oSurvey)
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
        Return oView
    End Function

    ''' <summary>Straight after a zoom the pie and the statistics are the zoomed range's, and after zooming out
    ''' the statistics are the whole survey's.</summary>
    <Fact>
    Public Sub StatisticsFollowTheZoomedRange()
        gobjTariffManager = New cTariffManager()
        Dim oSurvey As cPulseSurvey = OpenSurvey()
        Dim aTariffs() As cTariffs = Tariffs()
        oSurvey.LoadData(aTariffs)
        Dim oView As frmPulseSurveyView = ShowView(oSurvey, aTariffs, New cChartSettings() With {.C1Y1 = True, .C2Y2 = True, .Y1AxisUnits = "kWh", .Y2AxisUnits = "m3"})
        Try
            ' The chart zoomed to 01:00-02:30 as a selection zooms it: the readings of 01:30 to 02:30 (15, 0 and 15 kWh).
            Dim oAxisX As Axis = oView.Chart1.ChartAreas(0).AxisX
            oAxisX.ScaleView.Zoom(#1/5/2026 1:00:00 AM#.ToOADate(), #1/5/2026 2:30:00 AM#.ToOADate())
            ' The pie of the Y1 channel, electricity, totals the zoomed range too.
            oView.PieChartToolStripButton.Checked = True
            Assert.Equal(30.0, oView.Chart1.Series.First(Function(s) s.Name.StartsWith("Pie")).Points(0).YValues(0), 3)
            oView.PieChartToolStripButton.Checked = False
            oView.TabControl.SelectedIndex = 3
            Assert.Equal(3, CInt(oView.C1FlexStatistics(5, 1)))
            Assert.Equal(30.0, CDbl(oView.C1FlexStatistics(21, "C1 Consumption")), 3)
            ' The population standard deviation of 15, 0 and 15: Sqrt(150 / 3).
            Assert.Equal(Math.Sqrt(50), CDbl(oView.C1FlexStatistics(19, "C1 Consumption")), 3)

            oView.TabControl.SelectedIndex = 0
            oAxisX.ScaleView.ZoomReset(1)
            oView.TabControl.SelectedIndex = 3
            Assert.Equal(8, CInt(oView.C1FlexStatistics(5, 1)))
            Assert.Equal(55.0, CDbl(oView.C1FlexStatistics(21, "C1 Consumption")), 3)
        Finally
            oView.Dispose()
        End Try
    End Sub

    ''' <summary>With channel 1 unused the Costs and Alarms lists start at the gas channel, and its entries
    ''' show the gas channel's tariff and alarm levels. Channel 1 set to None on the Summary tab and saved keeps
    ''' its entries till the survey is opened again, and the gas entries still show the gas channel.</summary>
    <Fact>
    Public Sub WithChannel1UnusedTheGasEntriesShowTheGasChannel()
        For Each bInSummary As Boolean In {False, True}
            gobjTariffManager = New cTariffManager()
            Dim oSurvey As cPulseSurvey = OpenSurvey()
            If Not bInSummary Then
                oSurvey.PulseChannel1.Utility = "None"
                oSurvey.PulseChannel1.Units = "None"
            End If
            Dim aTariffs() As cTariffs = Tariffs()
            oSurvey.LoadData(aTariffs)
            Dim oView As frmPulseSurveyView = ShowView(oSurvey, aTariffs, New cChartSettings() With {.C2Y1 = True, .Y1AxisUnits = "m3"})
            Try
                ' The gas entries' positions in the two lists.
                Dim iGas As Integer = 0
                If bInSummary Then
                    ' As a saved Summary edit leaves the view's survey.
                    oSurvey.PulseChannel1.Utility = "None"
                    iGas = 1
                End If
                oView.TabControl.SelectedIndex = 4
                oView.cboChannels.SelectedIndex = iGas
                Assert.Equal("Office gas", oView.cboChannels.Text)
                Assert.Equal(2, CInt(CType(oView.cboTariffs.SelectedItem, cTariff).ID))
                Assert.Equal(3.0, CDbl(oView.C1FlexCosts(1, "Rate")), 3)
                Assert.Equal(11 * GasKWhPerM3, CDbl(oView.C1FlexCosts(1, "Energy")), 3)

                ' The first gas alarm entry, gas consumption: 95 % of its range, 2.85 m3.
                oView.TabControl.SelectedIndex = 5
                oView.cboAlarmSel.SelectedIndex = iGas * 4
                Assert.Equal(2.85, CDbl(oView.txtHighAlarm.Text), 3)
            Finally
                oView.Dispose()
            End Try
        Next
    End Sub

    ''' <summary>A survey saved under a name whose file is taken gets a suffix once, and keeps it on the next save.</summary>
    <Fact>
    Public Sub ASuffixGivenOnSaveIsKeptOnTheNextSave()
        Dim oSurvey As cPulseSurvey = OpenSurvey()
        File.WriteAllText(m_Folder & "Shop.xml", "")
        oSurvey.SurveyName = "Shop"
        oSurvey.Save(False)
        oSurvey.Save(False)
        Assert.Equal("Shop_1", oSurvey.FileName)
        Assert.True(File.Exists(m_Folder & "Shop_1.csv"))
    End Sub

    ''' <summary>The counts: a count lower than the last gives 0, the first reading gives 0, and a last line
    ''' without its line end is read when it holds three counts.</summary>
    <Fact>
    Public Sub CountsBelowTheLastGiveNothingAndAnUnendedLastLineIsRead()
        Dim oSurvey As cPulseSurvey = OpenSurvey("100,500,0," & vbCrLf & "90,520,0," & vbCrLf & "95,530,0", 0)
        oSurvey.LoadData(Tariffs())
        Dim oData As cPulseData = oSurvey.SurveyData

        Assert.Equal(3, oData.Count)
        Assert.Equal(New Single() {0, 0, 5}, Enumerable.Range(0, 3).Select(Function(i) oData.Consumption(1, i)).ToArray())
        Assert.Equal(New Single() {0, 2, 1}, Enumerable.Range(0, 3).Select(Function(i) oData.Consumption(2, i)).ToArray())
    End Sub

    ''' <summary>Consumption, energy and CO2 a pulse from the channel's factors.</summary>
    <Fact>
    Public Sub ChannelFactorsGiveConsumptionEnergyAndCO2APulse()
        Dim oChannel As New cPulseChannel()
        oChannel.PulsesPerUnit = 100
        oChannel.MeterFactor = 2
        oChannel.StandardUnitsFactor = 0.5
        oChannel.CalorificValue = 40
        oChannel.CalorificValuekWhFactor = 0.25
        oChannel.CO2Factor = 0.2
        Assert.Equal(0.02, oChannel.PulseMultiplierForConsumption(), 6)
        Assert.Equal(0.1, oChannel.PulseMultiplierForEnergy(), 6)
        Assert.Equal(0.02, oChannel.PulseMultiplierForCO2(), 6)

        ' No pulses a unit counts as one.
        oChannel.PulsesPerUnit = 0
        Assert.Equal(2.0, oChannel.PulseMultiplierForConsumption(), 6)
    End Sub

    ''' <summary>A bucket that is not full is scaled up to a full bucket's worth.</summary>
    <Fact>
    Public Sub APartBucketIsScaledToAFullOne()
        ' Five readings: the last hour holds only the 02:30 reading (10 kWh), worth 20 over an hour.
        Dim oSurvey As cPulseSurvey = OpenSurvey("100,500,0," & vbCrLf & "110,500,0," & vbCrLf & "120,500,0," & vbCrLf &
                                                 "130,500,0," & vbCrLf & "140,500,0," & vbCrLf, 3600)
        oSurvey.LogPoints = 5
        oSurvey.LoadData(Tariffs())
        Dim oData As cPulseData = oSurvey.SurveyData

        Assert.Equal(3, oData.Count)
        Assert.Equal(New Single() {10, 20, 20}, Enumerable.Range(0, 3).Select(Function(i) oData.Consumption(1, i)).ToArray())
    End Sub

    ''' <summary>With the gas channel counted in cu ft (0.02832 m3 a cu ft), its kWh and CO2
    ''' columns in the Statistics agree with the survey's energy total.</summary>
    <Fact>
    Public Sub AChannelInCubicFeetHasItsKWhColumnAgreeWithTheTotal()
        gobjTariffManager = New cTariffManager()
        Dim oSurvey As cPulseSurvey = OpenSurvey()
        oSurvey.PulseChannel2.Units = "cu ft"
        oSurvey.PulseChannel2.StandardUnitsFactor = 0.02832
        Dim aTariffs() As cTariffs = Tariffs()
        oSurvey.LoadData(aTariffs)
        Dim oView As frmPulseSurveyView = ShowView(oSurvey, aTariffs, New cChartSettings() With {.C1Y1 = True, .C2Y2 = True, .Y1AxisUnits = "kWh", .Y2AxisUnits = "cu ft"})
        Try
            oView.TabControl.SelectedIndex = 3
            Dim dGas As Double = 11 * 0.02832 * GasKWhPerM3
            Assert.Equal(55 + dGas, CDbl(oView.C1FlexStatistics(21, "Energy")), 3)
            Assert.Equal(dGas, CDbl(oView.C1FlexStatistics(21, "C2 Energy")), 3)
            Assert.Equal(dGas * 0.2, CDbl(oView.C1FlexStatistics(21, "C2 CO2")), 3)
        Finally
            oView.Dispose()
        End Try
    End Sub

End Class
