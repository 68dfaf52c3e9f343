Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports GarviFen

''' <summary>
''' The SPC Pro survey view (frmProSurveyView) and the classes it joins (cProSurvey, cProData,
''' cProChartManager, cProAlarmManager), run on a hand-made three-phase survey of six 10-minute
''' readings, opened as frmMDIMain.OpenSurvey opens it.
''' </summary>
Public Class ProSurveyViewTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "pro-" & Guid.NewGuid().ToString("N")) & "/"
    Private m_Form As frmProSurveyView
    Private m_Listener As New cSurveyListener()

    ' Date, voltage, the three currents and their three angles. With voltage phase 1 the phases'
    ' voltages lie at 0, 240 and 120 degrees, so the first reading is at unity power factor, the
    ' second 60 degrees behind (PF 0.5), and the third has a phase 1 current under the 0.2 A floor.
    Private Const Readings As String =
        "2024-03-04 00:10:00,240,10,20,30,0,240,120," & vbCrLf &
        "2024-03-04 00:20:00,240,10,20,30,300,180,60," & vbCrLf &
        "2024-03-04 00:30:00,240,0.1,20,30,0,240,120," & vbCrLf &
        "2024-03-04 00:40:00,230,10,20,30,0,240,120," & vbCrLf &
        "2024-03-04 00:50:00,250,10,20,30,0,240,120," & vbCrLf &
        "2024-03-04 01:00:00,250,20,20,30,0,240,120," & vbCrLf

    ' kWh of each reading: (I1 + I2 + I3) x V x PF / 1000 over a sixth of an hour.
    Private ReadOnly m_Energy As Double() = {2.4, 1.2, 2.0, 2.3, 2.5, 70 * 250 / 1000.0 / 6}

    Public Sub New()
        Directory.CreateDirectory(m_Folder & "Languages")
        gFileCulture = New Globalization.CultureInfo("en-GB")
        LanguageLibrary.Initialise(m_Folder & "Languages", New ApplicationStrings(), "English")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Form IsNot Nothing Then m_Form.Dispose()
        Directory.Delete(m_Folder, True)
    End Sub

    Private Shared Function Connection(sName As String, nVPhase As Integer, dMultiplier1 As Double) As String
        Return "<" & sName & "><Angle1>0</Angle1><Angle2>240</Angle2><Angle3>120</Angle3>" &
            "<Current1>10</Current1><Current2>20</Current2><Current3>30</Current3>" &
            "<C1Phase>1</C1Phase><C2Phase>2</C2Phase><C3Phase>3</C3Phase>" &
            "<Current1Multiplier>" & dMultiplier1.ToString(Globalization.CultureInfo.InvariantCulture) & "</Current1Multiplier>" &
            "<Current2Multiplier>1</Current2Multiplier><Current3Multiplier>1</Current3Multiplier>" &
            "<VPhase>" & nVPhase & "</VPhase><C1Reversed>false</C1Reversed><C2Reversed>false</C2Reversed>" &
            "<C3Reversed>false</C3Reversed><AutoSetVoltagePhase>false</AutoSetVoltagePhase></" & sName & ">"
    End Function

    ''' <summary>Writes the survey's .xml and .csv and reads the .xml back as OpenSurvey does.</summary>
    Private Function WriteSurvey(Optional nVPhase As Integer = 1, Optional dMultiplier1 As Double = 1,
                                 Optional sReadings As String = Readings) As cProSurvey
        File.WriteAllText(m_Folder & "Workshop.xml", "<?xml version=""1.0""?><cProSurvey xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" &
            "<NoVoltageSurvey>false</NoVoltageSurvey><CO2Factor>0.5</CO2Factor>" &
            Connection("ConnectionInfo", nVPhase, dMultiplier1) & Connection("InitialConnectionInfo", 1, 1) &
            "<PowerFactor>0.95</PowerFactor><LoggerType>SPC Pro</LoggerType><SurveySupplyType>3</SurveySupplyType><Voltage>240</Voltage>" &
            "<LogDataStartDate>2024-03-04T00:00:00</LogDataStartDate><LogStartDate>2024-03-04T00:00:00</LogStartDate>" &
            "<TariffID>1</TariffID><FileName>Workshop</FileName><SurveyName>Workshop</SurveyName>" &
            "<LogIntervalSecs>600</LogIntervalSecs><LogPoints>6</LogPoints></cProSurvey>")
        File.WriteAllText(m_Folder & "Workshop.csv", sReadings)
        Return ReadSurvey(m_Folder)
    End Function

    Private Shared Function ReadSurvey(sFolder As String) As cProSurvey
        Using reader As New StreamReader(sFolder & "Workshop.xml")
            Dim oSurvey As ISurvey = CType(New XmlSerializer(GetType(cProSurvey)).Deserialize(reader), ISurvey)
            oSurvey.FilePath = sFolder
            oSurvey.Options = New cOptions()
            Return CType(oSurvey, cProSurvey)
        End Using
    End Function

    ''' <summary>Tariff 1, one all-day band at 10p a kWh as the default single rate, and
    ''' tariff 2 at 20p.</summary>
    Private Shared Function Tariffs() As cTariffs
        Dim oTariffs As New cTariffs()
        For i As Integer = 1 To 2
            Dim oItem As New cTariffItem With {.Number = 1, .Description = "All day", .CostRate = 0.1F * i, .CostPer = "kWh",
                .StartTime = Date.MinValue, .EndTime = Date.MinValue}
            Dim oTariff As New cTariff With {.ID = i, .Name = "Rate " & i}
            oTariff.TariffItems.Add(oItem)
            oTariffs.Add(oTariff)
        Next
        Return oTariffs
    End Function

    Private Shared Function Load(oSurvey As cProSurvey, Optional nAggregationSecs As Integer = 0) As cProData
        oSurvey.Options.DataAggregationSecs = nAggregationSecs
        Assert.True(CType(oSurvey, ISurvey).LoadData(Tariffs().GetTariff(1)))
        Return oSurvey.SurveyData
    End Function

    Private Shared Sub Pump(bDone As Func(Of Boolean))
        Dim t As Date = Date.Now.AddSeconds(8)
        Do Until bDone() OrElse Date.Now > t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(bDone())
    End Sub

    ''' <summary>Opens the survey in the Pro view as frmMDIMain.OpenSurvey does and waits for the
    ''' start-up timer to fill every tab.</summary>
    Private Function OpenView(oSurvey As cProSurvey) As frmProSurveyView
        gobjPhaseColours = New cPhaseColours()
        MiviVo.My.MySettings.Default.ShowIntegratedValuesDialog = False

        Dim oTariffs As cTariffs = Tariffs()
        Assert.True(CType(oSurvey, ISurvey).LoadData(oTariffs.GetTariff(oSurvey.TariffID)))
        m_Form = New frmProSurveyView(Nothing)
        Dim oView As ISurveyView = m_Form
        oView.SetSurveyListener(m_Listener)
        oView.ShowView()
        oView.SetTariffs(oTariffs)
        oView.SetSurvey(oSurvey)
        WaitForTabs()
        Return m_Form
    End Function

    Private Sub WaitForTabs()
        Pump(Function() m_Form.TabControl.TabPages(5).Text <> "")
    End Sub

    Private Sub WaitForWorkers()
        Pump(Function() Not m_Form.Worker.IsBusy AndAlso Not m_Form.Worker2.IsBusy AndAlso Not m_Form.Worker3.IsBusy)
    End Sub

    ''' <summary>Zooms the chart to d1..d2 as a drag in zoom mode does: the view changes, then
    ''' the chart's mouse-up reaches cProChartManager.</summary>
    Private Sub Zoom(d1 As Date, d2 As Date)
        m_Form.ZoominToolStripButton.PerformClick()
        m_Form.Chart1.ChartAreas(0).AxisX.ScaleView.Zoom(d1.ToOADate(), d2.ToOADate())
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(m_Form.Chart1, {New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)})
        WaitForWorkers()
    End Sub

    ''' <summary>Raises a control's key event (OnKeyPress, OnKeyDown) as the keyboard does.</summary>
    Private Shared Sub Press(c As Control, sMethod As String, e As EventArgs)
        GetType(Control).GetMethod(sMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ' ---- one test a job ----

    ''' <summary>The readings become power, apparent power, reactive energy, power factor,
    ''' cost and CO2 from the phase angles and the connection info.</summary>
    <Fact>
    Public Sub ProDataComputesPowerKvaReactiveEnergyAndPowerFactorFromThePhaseAngles()
        Dim oData As cProData = Load(WriteSurvey())

        Assert.Equal(6, oData.Count)
        Assert.Equal(14.4, oData.Power(0), 4)
        Assert.Equal(14.4, oData.ApparentPower(0), 4)
        Assert.Equal(1.0, oData.PowerFactor(0), 4)
        Assert.Equal(0.0, oData.ReactiveEnergy(0), 4)
        ' 60 degrees behind the voltage: half the power, and 14.4 x sin 60 kVAr for a sixth of an hour.
        Assert.Equal(7.2, oData.Power(1), 4)
        Assert.Equal(14.4, oData.ApparentPower(1), 4)
        Assert.Equal(0.5, oData.PowerFactor(1), 4)
        Assert.Equal(14.4 * Math.Sin(Math.PI / 3) / 6, oData.ReactiveEnergy(1), 4)
        For i As Integer = 0 To 5
            Assert.Equal(m_Energy(i), oData.Energy(i), 4)
            Assert.Equal(m_Energy(i) * 0.1, oData.Cost(i), 4)
            Assert.Equal(m_Energy(i) * 0.5, oData.CO2(i), 4)
        Next
    End Sub

    ''' <summary>Each of the eleven traces is drawn from the survey's values, and choosing
    ''' the first instantaneous trace shows the integrated-values notice once.</summary>
    <Fact>
    Public Sub EachTraceIsDrawnAndTheIntegratedValuesNoticeShowsOnce()
        Dim frm As frmProSurveyView = OpenView(WriteSurvey())
        Dim nShown As Integer = 0
        Dim oCloser As New Timer With {.Interval = 50}
        AddHandler oCloser.Tick, Sub()
                                     For Each f As Form In Application.OpenForms
                                         If TypeOf f Is frmIntegratedValuesDialog Then
                                             nShown += 1
                                             f.Close()
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        oCloser.Start()
        MiviVo.My.MySettings.Default.ShowIntegratedValuesDialog = True
        Try
            ' Series per trace in the trace box's order: three phase currents, voltage with three
            ' currents, power with PF, one band of the tariff for cost, one series otherwise.
            Dim aSeries As Integer() = {3, 1, 1, 1, 1, 1, 4, 2, 1, 1, 1}
            For i As Integer = 0 To 10
                frm.cboGraphTrace.SelectedIndex = i
                Application.DoEvents()
                Assert.Equal(aSeries(i), frm.Chart1.Series.Count)
                ' Each trace plots the readings after the first.
                Assert.Equal(5, frm.Chart1.Series(0).Points.Count)
            Next
        Finally
            oCloser.Stop()
            MiviVo.My.MySettings.Default.ShowIntegratedValuesDialog = False
        End Try
        Assert.Equal(1, nShown)

        frm.cboGraphTrace.SelectedIndex = 1
        Application.DoEvents()
        Dim oPoints = frm.Chart1.Series("Y1").Points
        For i As Integer = 1 To 5
            Assert.Equal(m_Energy(i), oPoints(i - 1).YValues(0), 4)
        Next
    End Sub

    ''' <summary>Zooming in filters the data tab and recomputes the statistics and
    ''' the selection's costs (Worker3); zooming out widens them to the chart's whole time axis.</summary>
    <Fact>
    Public Sub ZoomRecomputesStatisticsCostsAndDataAndZoomOutRestoresThem()
        Dim frm As frmProSurveyView = OpenView(WriteSurvey())
        WaitForWorkers()
        ' The data tab, once shown, keeps the view's captions and hidden columns.
        frm.TabControl.SelectedIndex = 2
        Application.DoEvents()
        Assert.Equal(New ApplicationStrings().ProSurveyDateTime, frm.dgvData.Columns("DateTime").HeaderText)
        Assert.False(frm.dgvData.Columns("TariffItem").Visible)
        Assert.Equal("6", frm.C1FlexStatistics(5, 1))
        Assert.Equal(20.0, CDbl(frm.C1FlexStatistics(12, "Current1")), 4)

        ' From 00:25 to 00:55 holds the readings of 00:30, 00:40 and 00:50.
        Zoom(#3/4/2024 12:25:00 AM#, #3/4/2024 12:55:00 AM#)
        Assert.True(frm.ZoomOutToolStripButton.Enabled)
        Assert.Equal(3, frm.dgvData.Rows.Count)
        Assert.Equal("3", frm.C1FlexStatistics(5, 1))
        Assert.Equal(10.0, CDbl(frm.C1FlexStatistics(12, "Current1")), 4)
        Dim dEnergy As Double = m_Energy(2) + m_Energy(3) + m_Energy(4)
        Assert.Equal(dEnergy, CDbl(frm.C1FlexCosts(1, "Energy")), 4)
        Assert.Equal(dEnergy * 0.1, CDbl(frm.C1FlexCosts(1, "Cost")), 4)

        ' Zoomed out, the filter spans the chart's whole time axis.
        frm.ZoomOutToolStripButton.PerformClick()
        WaitForWorkers()
        Assert.False(frm.ZoomOutToolStripButton.Enabled)
        Dim oAxis = frm.Chart1.ChartAreas(0).AxisX.ScaleView
        Dim nInView As Integer = Enumerable.Range(1, 6).Count(Function(i) i * 10 / 1440.0 + #3/4/2024#.ToOADate() > oAxis.ViewMinimum + 0.000001 AndAlso
                                                                          i * 10 / 1440.0 + #3/4/2024#.ToOADate() <= oAxis.ViewMaximum + 0.000001)
        Assert.True(nInView > 3)
        Assert.Equal(nInView, frm.dgvData.Rows.Count)
        Assert.Equal(nInView.ToString(), frm.C1FlexStatistics(5, 1))
    End Sub

    ''' <summary>Steady readings have a standard deviation of 0. From the 70th reading of
    ''' 0.7 A the running sums round the variance just below zero.</summary>
    <Fact>
    Public Sub SteadyReadingsHaveAStandardDeviationOfZero()
        Dim sReadings As String = String.Concat(Enumerable.Range(1, 72).Select(
            Function(i) #3/4/2024#.AddMinutes(i).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & ",240,0.7,20,30,0,240,120," & vbCrLf))
        Dim frm As frmProSurveyView = OpenView(WriteSurvey(sReadings:=sReadings))
        WaitForWorkers()
        Assert.Equal("72", frm.C1FlexStatistics(5, 1))
        Assert.Equal(0.0, CDbl(frm.C1FlexStatistics(19, "Current1")), 4)
    End Sub

    ''' <summary>The alarm zones of each trace sit at that trace's alarm levels
    ''' (MinimaxSummaryIndexes maps the trace to the alarm manager's variable), and gridlines
    ''' follow their button.</summary>
    <Fact>
    Public Sub AlarmZonesOfEachTraceUseThatTracesAlarmLevels()
        Dim oSurvey As cProSurvey = WriteSurvey()
        Dim frm As frmProSurveyView = OpenView(oSurvey)
        frm.AlarmsToolStripButton.Checked = True
        ' Trace -> alarm manager variable: energy 5, power 6, cost 7, voltage 3, V+I 3,
        ' power+PF 6, CO2 8, kVA 9, kVArh 10.
        Dim aVariable As Integer() = {-1, 5, 6, 7, 3, -1, 3, 6, 8, 9, 10}
        Dim aColumn As String() = {"", "Energy", "Power", "Cost", "Voltage", "", "Voltage", "Power", "CO2", "kVA", "kVArh"}
        Dim oView As New DataView(oSurvey.SurveyData.DataTable)
        For i As Integer = 1 To 10
            If aVariable(i) < 0 Then Continue For
            frm.cboGraphTrace.SelectedIndex = i
            Application.DoEvents()
            Dim dMin As Double = oView.Cast(Of DataRowView)().Min(Function(r) CDbl(r(aColumn(i))))
            Dim dMax As Double = oView.Cast(Of DataRowView)().Max(Function(r) CDbl(r(aColumn(i))))
            Dim oLines = frm.Chart1.ChartAreas(0).AxisY.StripLines
            Assert.Equal(3, oLines.Count)
            ' High zone from Min + 95% of the range, low zone up to Min + 5% (the minimum for cost and CO2).
            Assert.Equal(dMin + 0.95 * (dMax - dMin), oLines(1).IntervalOffset, 4)
        Next
        frm.AlarmsToolStripButton.Checked = False
        Assert.Equal(0, frm.Chart1.ChartAreas(0).AxisY.StripLines.Count)
    End Sub

    ''' <summary>A rate edited in the costs grid and Recalculate cost the survey again at
    ''' the new rate; a deleted tariff leaves the list.</summary>
    <Fact>
    Public Sub RecalculateCostsTheSurveyAtTheEditedRateAndDeleteRemovesTheTariff()
        Dim frm As frmProSurveyView = OpenView(WriteSurvey())
        Dim dTotal As Double = m_Energy.Sum()
        Assert.Equal(dTotal * 0.1, CDbl(frm.C1FlexCosts(1, "Cost")), 4)

        frm.TabControl.SelectedIndex = 4
        frm.C1FlexCosts(1, "Rate") = 20
        frm.btnRecalc.Visible = True
        frm.btnRecalc.PerformClick()
        WaitForTabs()
        Assert.Equal(20.0, CDbl(frm.C1FlexCosts(1, "Rate")), 4)
        Assert.Equal(dTotal, CDbl(frm.C1FlexCosts(1, "Energy")), 4)
        Assert.Equal(dTotal * 0.2, CDbl(frm.C1FlexCosts(1, "Cost")), 4)

        ' Deleting the chosen tariff leaves the other, which is then chosen.
        Dim oTariff As cTariff = frm.cboTariffs.SelectedItem
        frm.DeleteTariff(oTariff)
        Assert.Equal(1, frm.cboTariffs.Items.Count)
        Assert.Equal("Rate 2", CType(frm.cboTariffs.SelectedItem, cTariff).Name)
        Assert.Equal(20.0, CDbl(frm.C1FlexCosts(1, "Rate")), 4)
    End Sub

    ''' <summary>Voltage alarm levels list the readings past them, go to the survey and
    ''' are kept in its .xml when it is saved.</summary>
    <Fact>
    Public Sub VoltageAlarmListsTheReadingsAboveItAndIsKeptInTheSavedXml()
        Dim oSurvey As cProSurvey = WriteSurvey()
        Dim frm As frmProSurveyView = OpenView(oSurvey)
        frm.TabControl.SelectedIndex = 5
        frm.cboAlarmSel.SelectedIndex = 3
        ' Ticks as a click sets them (CheckState, whose change the view handles).
        frm.chkLowAlarm.CheckState = CheckState.Unchecked
        frm.txtHighAlarm.Text = "245"
        frm.txtLowAlarm.Text = "200"
        frm.chkHighAlarm.CheckState = CheckState.Unchecked
        frm.chkHighAlarm.CheckState = CheckState.Checked
        ' The two readings at 250 V.
        Assert.Equal(3, frm.C1FlexAlarms.Rows.Count)
        Assert.Equal(250.0, CDbl(frm.C1FlexAlarms(1, "Voltage")), 4)
        Assert.Equal(245.0, oSurvey.HighVoltageAlarm)

        oSurvey.Save(False)
        Dim oSaved As cProSurvey = ReadSurvey(m_Folder)
        Assert.Equal(245.0, oSaved.HighVoltageAlarm)
        Assert.Equal(200.0, oSaved.LowVoltageAlarm)
        Assert.True(oSaved.ShowHighAlarm)
        Assert.False(oSaved.ShowLowAlarm)

        ' Opened again, the saved cost levels are the cost variable's (7).
        m_Form.Dispose()
        frm = OpenView(oSaved)
        frm.TabControl.SelectedIndex = 5
        frm.cboAlarmSel.SelectedIndex = 7
        Assert.Equal(oSaved.HighCostAlarm, CDbl(frm.txtHighAlarm.Text), 3)
        Assert.Equal(oSaved.LowCostAlarm, CDbl(frm.txtLowAlarm.Text), 3)
    End Sub

    ''' <summary>A rate typed on the Costs tab and saved as the tariff on going to the
    ''' Alarms tab (Yes, then OK to its name) saves and reloads the survey; the view goes on with the
    ''' alarm variable it showed and that variable's readings.</summary>
    <Fact>
    Public Sub SavingAnEditedTariffOnGoingToTheAlarmsTabKeepsTheViewOnItsAlarmVariable()
        Dim sConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_Folder & "config")
        Try
            gobjTariffManager = New cTariffManager()
            Dim frm As frmProSurveyView = OpenView(WriteSurvey())
            frm.TabControl.SelectedIndex = 5
            frm.cboAlarmSel.SelectedIndex = 3
            ' Voltage above 249 or below 231: the readings of 230, 250 and 250 V.
            Assert.Equal(4, frm.C1FlexAlarms.Rows.Count)

            frm.TabControl.SelectedIndex = 4
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = frm.C1FlexCosts
            Dim nRate As Integer = grid.Cols("Rate").Index
            grid.Select(grid.GetCellRange(1, nRate, 1, nRate), True)
            ' Text that is not a number is refused: the rate and cost stay as they were.
            Press(grid, "OnKeyPress", New KeyPressEventArgs("x"c))
            grid.FinishEditing()
            Assert.Equal(10.0, CDbl(grid(1, "Rate")), 4)
            Assert.Equal(m_Energy.Sum() * 0.1, CDbl(grid(1, "Cost")), 4)
            Press(grid, "OnKeyPress", New KeyPressEventArgs("2"c))
            MainWindowTests.AnswerNextDialog(AddressOf MainWindowTests.IsMessageBox, Sub(f) f.DialogResult = DialogResult.Yes)
            MainWindowTests.AnswerNextDialog(Function(f) TypeOf f Is frmSaveTariff, Sub(f) f.DialogResult = DialogResult.OK)
            frm.TabControl.SelectedIndex = 5
            WaitForTabs()

            Assert.False(frm.IsDisposed)
            Assert.Equal(2.0, CDbl(grid(1, "Rate")), 4)
            Assert.Equal(3, frm.cboAlarmSel.SelectedIndex)
            Assert.Equal(4, frm.C1FlexAlarms.Rows.Count)
            Assert.Equal(230.0, CDbl(frm.C1FlexAlarms(1, "Voltage")), 4)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", sConfigHome)
        End Try
    End Sub

    ''' <summary>Levels of every kind typed on the Alarms tab (Enter after each) are kept with
    ''' the survey when the view is closed (Yes to saving them) and are shown when it is opened
    ''' again.</summary>
    <Fact>
    Public Sub AlarmLevelsOfEveryKindAreKeptOverCloseAndReopen()
        ' High and low of currents 1-3, voltage, power factor, energy, power, cost and CO2.
        Dim aLevels As Double(,) = {{25, 5}, {26, 6}, {27, 7}, {245, 239}, {0.9, 0.6}, {2.4, 1.3}, {14, 7.5}, {0.24, 0.13}, {1.2, 0.65}}
        Dim frm As frmProSurveyView = OpenView(WriteSurvey())
        frm.TabControl.SelectedIndex = 5
        For i As Integer = 0 To 8
            frm.cboAlarmSel.SelectedIndex = i
            frm.txtHighAlarm.Text = CStr(aLevels(i, 0))
            frm.txtLowAlarm.Text = CStr(aLevels(i, 1))
            Press(frm.txtLowAlarm, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Next
        MainWindowTests.AnswerNextDialog(AddressOf MainWindowTests.IsMessageBox, Sub(f) f.DialogResult = DialogResult.Yes)
        frm.Close()
        Assert.True(frm.IsDisposed)

        frm = OpenView(ReadSurvey(m_Folder))
        frm.TabControl.SelectedIndex = 5
        For i As Integer = 0 To 8
            frm.cboAlarmSel.SelectedIndex = i
            Assert.Equal(aLevels(i, 0), CDbl(frm.txtHighAlarm.Text), 3)
            Assert.Equal(aLevels(i, 1), CDbl(frm.txtLowAlarm.Text), 3)
        Next
    End Sub

    ''' <summary>The summary's typed edits are marked and come back through GetSurvey: the
    ''' supply type as EnumSupplyTypes, and a phase 1 current multiplier that scales phase 1 once
    ''' loaded again.</summary>
    <Fact>
    Public Sub SummaryEditsComeBackThroughGetSurveyAndChangeTheComputedValues()
        Dim frm As frmProSurveyView = OpenView(WriteSurvey())
        frm.TabControl.SelectedIndex = 1
        Application.DoEvents()
        Assert.False(frm.SurveyEdited())
        ' Each cell typed into as the user does: edit, type, leave the cell.
        For Each oEdit In {Tuple.Create(1, "Workshop board"), Tuple.Create(13, "2"), Tuple.Create(16, "CT ratio doubled")}
            frm.dgvSummary.CurrentCell = frm.dgvSummary.Rows(oEdit.Item1).Cells(1)
            Assert.True(frm.dgvSummary.BeginEdit(True))
            frm.dgvSummary.EditingControl.Text = oEdit.Item2
            Assert.True(frm.dgvSummary.EndEdit())
            Assert.Equal(Drawing.Color.Red, frm.dgvSummary.Rows(oEdit.Item1).Cells(1).Style.ForeColor)
        Next
        Assert.True(frm.SurveyEdited())

        Dim oSurvey As cProSurvey = frm.GetSurvey()
        Assert.Equal(CInt(EnumSupplyTypes.eThreePhase), CInt(oSurvey.SurveySupplyType))
        Assert.Equal("Workshop board", oSurvey.SurveyLocation)
        Assert.Equal("CT ratio doubled", oSurvey.SurveyNotes)
        Assert.Equal(2.0, oSurvey.ConnectionInfo.Current1Multiplier)

        Dim oData As cProData = Load(oSurvey)
        Assert.Equal(20.0, oData.Current1(0), 4)
        Assert.Equal((20 + 20 + 30) * 240 / 1000.0, oData.Power(0), 4)
    End Sub

    ''' <summary>Save writes the survey's .xml over the old one and Save As writes it
    ''' to another folder; both read back with the same details and connection info.</summary>
    <Fact>
    Public Sub SaveAndSaveAsWriteAnXmlThatReadsBackTheSame()
        Dim oSurvey As cProSurvey = WriteSurvey(nVPhase:=2)
        Load(oSurvey)
        oSurvey.SurveyNotes = "Saved once"
        oSurvey.Save(False)
        Dim oSaved As cProSurvey = ReadSurvey(m_Folder)
        Assert.Equal("Saved once", oSaved.SurveyNotes)
        Assert.Equal(2, oSaved.ConnectionInfo.VPhase)
        Assert.Equal(1, oSaved.InitialConnectionInfo.VPhase)

        Dim sOther As String = m_Folder & "Other/"
        oSurvey.SaveAs(sOther, False)
        File.Copy(m_Folder & "Workshop.csv", sOther & "Workshop.csv")
        Dim oCopy As cProSurvey = ReadSurvey(sOther)
        Assert.Equal("Saved once", oCopy.SurveyNotes)
        Assert.Equal(6, Load(oCopy).Count)
    End Sub

    ''' <summary>A survey renamed to a name whose .csv is taken keeps its file name, and its
    ''' .xml with the new survey name is written under that file name.</summary>
    <Fact>
    Public Sub SavingUnderANameWhoseCsvIsTakenWritesTheXmlUnderTheOldFileName()
        Dim oSurvey As cProSurvey = WriteSurvey()
        File.WriteAllText(m_Folder & "Renamed.csv", "")
        oSurvey.SurveyName = "Renamed"
        oSurvey.Save(False)
        Assert.Equal("Workshop", oSurvey.FileName)
        Assert.Equal("Renamed", ReadSurvey(m_Folder).SurveyName)
        Assert.False(File.Exists(m_Folder & "Renamed.xml"))
    End Sub

    ' ---- the rules the jobs rest on ----

    ''' <summary>Connection info: with the voltage on phase 2 each current lies more than 90
    ''' degrees from its expected voltage, so the channel counts as reversed, turned half a turn:
    ''' the power factor turns leading (negative), kW keeps its size, kVArh turns negative.</summary>
    <Fact>
    Public Sub AnotherVoltagePhaseReversesTheChannelsAndGivesALeadingPowerFactor()
        Dim oData As cProData = Load(WriteSurvey(nVPhase:=2))
        ' Phase 1: expected 120, measured 0, 120 - 0 = 120 > 90 so reversed: 120 - 180 = -60.
        Assert.Equal(-0.5, CDbl(oData.GetPowerFactor(1, 0)), 4)
        Assert.True(oData.ConnectionInfo.Reversed(1))
        Assert.Equal(7.2, oData.Power(0), 4)
        Assert.True(oData.ReactiveEnergy(0) < 0)
        Assert.Equal(-0.5, oData.PowerFactor(0), 4)
        ' Expected 0 and measured 300 is 60 degrees across the wrap, so not reversed.
        Assert.Equal(0.5, CDbl(New cProData With {.ConnectionInfo = WriteSurvey().ConnectionInfo}.GetPowerFactor(1, 300)), 4)
    End Sub

    ''' <summary>Currents under 0.2 A read as 0 before the multipliers apply, so a multiplier
    ''' never lifts a floored reading.</summary>
    <Fact>
    Public Sub CurrentsUnderTheFloorAreZeroBeforeTheMultiplierApplies()
        Dim oData As cProData = Load(WriteSurvey(dMultiplier1:=10,
            sReadings:="2024-03-04 00:10:00,240,0.19,20,30,0,240,120," & vbCrLf &
                       "2024-03-04 00:20:00,240,0.2,20,30,0,240,120," & vbCrLf))
        Assert.Equal(0.0, oData.Current1(0), 4)
        Assert.Equal(2.0, oData.Current1(1), 4)
        Assert.Equal(50 * 240 / 1000.0, oData.Power(0), 4)
    End Sub

    ''' <summary>A last reading with no line ending after it is computed like the others: 60
    ''' degrees behind gives PF 0.5, half the power and its kVArh.</summary>
    <Fact>
    Public Sub ALastReadingWithoutALineEndingIsComputedLikeTheOthers()
        Dim oData As cProData = Load(WriteSurvey(sReadings:=Readings & "2024-03-04 01:10:00,240,10,20,30,300,180,60,"))
        Assert.Equal(7, oData.Count)
        Assert.Equal(0.5, oData.PowerFactor(6), 4)
        Assert.Equal(7.2, oData.Power(6), 4)
        Assert.Equal(14.4 * Math.Sin(Math.PI / 3) / 6, oData.ReactiveEnergy(6), 4)
    End Sub

    ''' <summary>Aggregation to 30 minutes: each bucket is stamped with its end, sums energy and
    ''' cost and averages currents and voltage; power is the mean over the bucket.</summary>
    <Fact>
    Public Sub AggregationToHalfHoursSumsEnergyAndAveragesCurrents()
        Dim oData As cProData = Load(WriteSurvey(), 1800)
        Assert.Equal(2, oData.Count)
        Assert.Equal(1800, oData.IntervalSecs)
        Assert.Equal(1800, oData.AggregationSecs)
        Dim oRow As DataRow = oData.DataTable.Rows(0)
        Assert.Equal(#3/4/2024 12:30:00 AM#, CDate(oRow("DateTime")))
        Assert.Equal(m_Energy(0) + m_Energy(1) + m_Energy(2), CDbl(oRow("Energy")), 4)
        Assert.Equal(20 / 3.0, CDbl(oRow("Current1")), 4)
        Assert.Equal((m_Energy(0) + m_Energy(1) + m_Energy(2)) * 2, CDbl(oRow("Power")), 4)
        Assert.Equal(m_Energy(3) + m_Energy(4) + m_Energy(5), CDbl(oData.DataTable.Rows(1)("Energy")), 4)
        Assert.Equal(m_Energy.Sum(), oData.Total(5), 4)
    End Sub

    ''' <summary>Aggregation of an afternoon survey with a gap of hours: start and end move out to
    ''' the half hours around the readings, each reading after the gap goes in the bucket ending at
    ''' the next half hour, none is stamped inside the gap, and kVArh max is a bucket's.</summary>
    <Fact>
    Public Sub AggregationOverAnAfternoonAndAGapStampsEachBucketAfterItsReadings()
        Dim oData As cProData = Load(WriteSurvey(sReadings:=
            "2024-03-04 13:15:00,240,10,20,30,300,180,60," & vbCrLf &
            "2024-03-04 13:25:00,240,10,20,30,300,180,60," & vbCrLf &
            "2024-03-04 16:15:00,240,10,20,30,0,240,120," & vbCrLf &
            "2024-03-04 16:25:00,240,10,20,30,0,240,120," & vbCrLf), 1800)
        ' The log starts an interval before the first reading, at 13:05, and moves back to 13:00.
        Assert.Equal(#3/4/2024 1:00:00 PM#, oData.StartDate)
        Assert.Equal(#3/4/2024 4:30:00 PM#, oData.EndDate)
        Assert.Equal(2, oData.Count)
        Assert.Equal(#3/4/2024 1:30:00 PM#, CDate(oData.DataTable.Rows(0)("DateTime")))
        Assert.Equal(#3/4/2024 4:30:00 PM#, CDate(oData.DataTable.Rows(1)("DateTime")))
        ' Both readings of the first bucket are 60 degrees behind.
        Assert.Equal(2 * 14.4 * Math.Sin(Math.PI / 3) / 6, oData.Max(10), 4)
    End Sub

    ''' <summary>Aggregating a survey with no readings gives no rows.</summary>
    <Fact>
    Public Sub AggregatingNoReadingsGivesNoRows()
        Assert.Equal(0, Load(WriteSurvey(sReadings:=""), 1800).Count)
    End Sub

    ''' <summary>Alarm filtering: levels start at 5% and 95% of each variable's range; high and
    ''' low each list their side, both list either side, neither lists nothing; a zoom's date
    ''' filter narrows the list.</summary>
    <Fact>
    Public Sub AlarmRowsFollowTheTickedLevelsAndTheDateFilter()
        Dim oData As cProData = Load(WriteSurvey())
        Dim oAlarms As New cProAlarmManager()
        Dim oGrid As New C1.Win.C1FlexGrid.C1FlexGrid()
        oAlarms.SetGrid(oGrid)
        oAlarms.Data = oData
        Assert.Equal(230 + 0.95 * 20, oAlarms.GetHighAlarm(3), 4)
        Assert.Equal(230 + 0.05 * 20, oAlarms.GetLowAlarm(3), 4)
        Dim oStrings As New ApplicationStrings()

        oAlarms.DisplayAlarms(3, True, False, oStrings)
        Assert.Equal(2, oData.AlarmDataView.Count)
        oAlarms.DisplayAlarms(3, False, True, oStrings)
        Assert.Equal(1, oData.AlarmDataView.Count)
        oAlarms.DisplayAlarms(3, True, True, oStrings)
        Assert.Equal(3, oData.AlarmDataView.Count)
        oAlarms.DisplayAlarms(3, False, False, oStrings)
        Assert.Equal(0, oData.AlarmDataView.Count)

        oData.SetDateFilter(#3/4/2024 12:35:00 AM#, #3/4/2024 12:55:00 AM#)
        oAlarms.DisplayAlarms(3, True, True, oStrings)
        Assert.Equal(2, oData.AlarmDataView.Count)
    End Sub

End Class
