Imports System.Windows.Forms
Imports System.Reflection
Imports System.Xml.Serialization
Imports GarviFen

''' <summary>
''' A hand-made SPC Mini survey: three-phase, 230 V, power factor 0.9, one reading a minute from
''' 22:30 on 15 January 2024 for 150 minutes (over midnight), ten readings a CR/LF line:
''' readings 0-59 ramp 10..29 A three times, 60-69 are 40 A, 70-79 are 3 A, 80-149 are 12.5 A.
''' Its tariff 2 has a night band 00:00-07:00 at 0.07 and a day band 07:00-00:00 at 0.12.
''' Opened as frmMDIMain.OpenSurvey opens it.
''' </summary>
Friend Class HandMini
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "handmini-" & Guid.NewGuid().ToString("N")) & "/"
    Public Const Name As String = "Hand Mini"
    ' 230 V x 0.9 x 3 phases is 0.621 kW an amp, 0.01035 kWh an amp a minute.
    Public Const KWhPerAmp As Double = 0.621 / 60

    ''' <summary>The English texts (the tariff items and the views read them) and the phase colours, as
    ''' frmMDIMain_Load sets them up, and the survey's files in a temp folder.</summary>
    Public Sub New()
        gFileCulture = New Globalization.CultureInfo("en-GB")
        Dim sEmpty As String = Path.Combine(Path.GetTempPath(), "lang-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sEmpty)
        LanguageLibrary.Initialise(sEmpty, New ApplicationStrings(), "English")
        Directory.Delete(sEmpty)
        gobjPhaseColours = New cPhaseColours()
        Directory.CreateDirectory(Folder)
        Dim values As New List(Of String)
        For i As Integer = 0 To 149
            values.Add(Reading(i).ToString("0.00", Globalization.CultureInfo.InvariantCulture))
        Next
        Dim lines As New List(Of String)
        For i As Integer = 0 To 149 Step 10
            lines.Add(String.Join(",", values.GetRange(i, 10)))
        Next
        File.WriteAllText(Folder & Name & ".csv", String.Join(vbCrLf, lines) & vbCrLf)
        File.WriteAllText(Folder & Name & ".xml", "<?xml version=""1.0""?><cSurvey xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" &
            "<ShowHighAlarm>true</ShowHighAlarm><ShowLowAlarm>true</ShowLowAlarm><PowerFactor>0.9</PowerFactor>" &
            "<PhaseImbalanceFactor>1</PhaseImbalanceFactor><LoggerName>Workshop</LoggerName><CO2Factor>0.5</CO2Factor>" &
            "<LoggerType>SPC Mini</LoggerType><SurveySupplyType>3</SurveySupplyType><Voltage>230</Voltage>" &
            "<LogStartDate>2024-01-15T22:30:00</LogStartDate><TariffID>2</TariffID><FileName>" & Name & "</FileName>" &
            "<SurveyLocation>Workshop DB2</SurveyLocation><SurveyName>" & Name & "</SurveyName><SurveyNotes>By hand</SurveyNotes>" &
            "<LogIntervalSecs>60</LogIntervalSecs><LogPoints>150</LogPoints></cSurvey>")
    End Sub

    Public Shared Function Reading(i As Integer) As Double
        If i < 60 Then Return 10 + (i Mod 20)
        If i < 70 Then Return 40
        If i < 80 Then Return 3
        Return 12.5
    End Function

    Public Shared Function Tariffs() As cTariffs
        Dim oSingle As New cTariff With {.ID = 1, .Name = "Single"}
        oSingle.TariffItems.Add(New cTariffItem With {.Number = 1, .Description = "All day", .CostPer = "kWh", .CostRate = 0.1F, .StartTime = #12:00:00 AM#, .EndTime = #12:00:00 AM#})
        Dim dayNight As New cTariff With {.ID = 2, .Name = "Day and night"}
        dayNight.TariffItems.Add(New cTariffItem With {.Number = 1, .Description = "Night", .CostPer = "kWh", .CostRate = 0.07F, .StartTime = #12:00:00 AM#, .EndTime = #7:00:00 AM#})
        dayNight.TariffItems.Add(New cTariffItem With {.Number = 2, .Description = "Day", .CostPer = "kWh", .CostRate = 0.12F, .StartTime = #7:00:00 AM#, .EndTime = #12:00:00 AM#})
        Dim oTariffs As New cTariffs()
        oTariffs.Add(oSingle)
        oTariffs.Add(dayNight)
        Return oTariffs
    End Function

    ''' <summary>The .xml deserialized, FilePath and Options set, and LoadData with the survey's tariff.</summary>
    Public Function Open(oTariffs As cTariffs, Optional nAggregationSecs As Integer = -1) As cSurvey
        Dim oSurvey As ISurvey
        Using reader As New StreamReader(Folder & Name & ".xml")
            oSurvey = CType(New XmlSerializer(GetType(cSurvey)).Deserialize(reader), cSurvey)
        End Using
        oSurvey.FilePath = Folder
        Dim oOptions As New cOptions()
        oOptions.DataAggregationSecs = nAggregationSecs
        oSurvey.Options = oOptions
        Assert.True(oSurvey.LoadData(oTariffs.GetTariff(oSurvey.TariffID)))
        Return CType(oSurvey, cSurvey)
    End Function

    ''' <summary>The view as OpenSurvey sets it up; Timer1's first tick
    ''' fills the tabs, and the statistics come from the view's background worker.</summary>
    Public Shared Function ShowView(oSurvey As cSurvey, oTariffs As cTariffs) As frmSurveyView
        Dim oView As New frmSurveyView(Nothing)
        CType(oView, ISurveyView).SetSurveyListener(New cSurveyListener())
        CType(oView, ISurveyView).ShowView()
        CType(oView, ISurveyView).SetTariffs(oTariffs)
        CType(oView, ISurveyView).SetSurvey(oSurvey)
        PumpUntil(Function() oView.TabControl.TabPages(5).Text <> "")
        PumpUntil(Function() CStr(oView.C1FlexStatistics(5, 1)) = "150")
        Return oView
    End Function

    Public Shared Sub PumpUntil(done As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(8)
        While Not done()
            Assert.True(Now < until, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>The SPC Mini survey view's jobs, on the hand-made survey.</summary>
Public Class MiniSurveyViewTests
    Implements IDisposable

    Private ReadOnly m_Survey As New HandMini()

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Survey.Dispose()
    End Sub

    ''' <summary>A zoom on the chart narrows the Statistics tab to the selection, as the view's
    ''' ZoomInDone handler does it (date filter, then the statistics worker).</summary>
    <Fact>
    Public Sub ZoomNarrowsTheViewsStatisticsToTheSelection()
        Dim oTariffs As cTariffs = HandMini.Tariffs()
        Dim oView As frmSurveyView = HandMini.ShowView(m_Survey.Open(oTariffs), oTariffs)
        Try
            Assert.Equal(16.5, CDbl(oView.C1FlexStatistics(9, "Current")), 6)

            ' The zoom button, then a selection from 23:30:30 to 00:00:30 ending with the mouse up.
            oView.ZoominToolStripButton.PerformClick()
            oView.Chart1.ChartAreas(0).AxisX.ScaleView.Zoom(#1/15/2024 11:30:30 PM#.ToOADate(), #1/16/2024 12:00:30 AM#.ToOADate())
            GetType(Control).GetMethod("OnMouseUp", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oView.Chart1,
                New Object() {New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0)})
            HandMini.PumpUntil(Function() CStr(oView.C1FlexStatistics(5, 1)) = "30")

            ' 23:31 to 00:00: ten readings of 40 A, ten of 3 A, ten of 12.5 A.
            Assert.Equal(18.5, CDbl(oView.C1FlexStatistics(9, "Current")), 6)
            Assert.Equal(40.0, CDbl(oView.C1FlexStatistics(12, "Current")), 6)
            Assert.Equal(#1/15/2024 11:31:00 PM#.ToString(), CStr(oView.C1FlexStatistics(13, "Current")))
            Assert.Equal(3.0, CDbl(oView.C1FlexStatistics(15, "Current")), 6)
            Assert.Equal(555 * HandMini.KWhPerAmp, CDbl(oView.C1FlexStatistics(21, "Energy")), 6)
            Assert.Equal(30, oView.dgvData.Rows.Count)
        Finally
            oView.Dispose()
        End Try
    End Sub

    ''' <summary>The .csv's lines split into one row a reading, each priced by the band it
    ''' falls in; the reading at 00:00 ends the day band, the next starts the night band.</summary>
    <Fact>
    Public Sub ReadingsSplitFromTheCsvAndArePricedByTheBandOverMidnight()
        Dim oTariffs As cTariffs = HandMini.Tariffs()
        Dim oData As cData = m_Survey.Open(oTariffs).SurveyData

        Assert.Equal(150, oData.Count)
        Assert.Equal(#1/15/2024 10:31:00 PM#, CDate(oData.DataTable.Rows(0)("DateTime")))
        Assert.Equal(12.5, oData.Current(149), 6)
        Assert.Equal(#1/16/2024#, CDate(oData.DataTable.Rows(89)("DateTime")))
        Assert.Equal(2.0F, oData.CostItemIndex(89))
        Assert.Equal(1.0F, oData.CostItemIndex(90))

        ' Day: 1725 amp-minutes at 0.12; night: 60 readings of 12.5 A at 0.07.
        Dim oTariff As cTariff = oTariffs.GetTariff(2)
        Assert.Equal(750 * HandMini.KWhPerAmp, oTariff.TariffItems(0).Consumption, 6)
        Assert.Equal(1725 * HandMini.KWhPerAmp, oTariff.TariffItems(1).Consumption, 6)
        Assert.Equal((750 * 0.07 + 1725 * 0.12) * HandMini.KWhPerAmp, oData.CostTotal(), 5)
        Assert.Equal(29 * HandMini.KWhPerAmp * 0.12, oData(19), 6)

        ' With no line end after it, the last reading is still priced in the night band.
        Dim sCsv As String = m_Survey.Folder & HandMini.Name & ".csv"
        File.WriteAllText(sCsv, File.ReadAllText(sCsv).TrimEnd())
        oTariffs = HandMini.Tariffs()
        m_Survey.Open(oTariffs)
        Assert.Equal(750 * HandMini.KWhPerAmp, oTariffs.GetTariff(2).TariffItems(0).Consumption, 6)
    End Sub

    ''' <summary>A rate edited on the Costs tab recosts its band at once (rate x energy / 100) and
    ''' the total row.</summary>
    <Fact>
    Public Sub ARateEditOnTheCostsTabRecostsTheBandAndTheTotal()
        Dim oTariffs As cTariffs = HandMini.Tariffs()
        Dim oView As frmSurveyView = HandMini.ShowView(m_Survey.Open(oTariffs), oTariffs)
        Try
            Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = oView.C1FlexCosts
            Assert.Equal(12.0, CDbl(grid(2, "Rate")), 4)
            grid(2, "Rate") = 20.0
            GetType(frmSurveyView).GetMethod("C1FlexCosts_AfterEdit", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oView,
                New Object() {grid, New C1.Win.C1FlexGrid.RowColEventArgs(2, grid.Cols("Rate").Index)})

            Dim dDay As Double = 1725 * HandMini.KWhPerAmp
            Assert.Equal(dDay * 0.2, CDbl(grid(2, "Cost")), 3)
            Assert.Equal(dDay * 0.2 + 750 * HandMini.KWhPerAmp * 0.07, CDbl(grid(7, "Cost")), 3)
        Finally
            oView.Dispose()
        End Try
    End Sub

    ''' <summary>Cells typed into on the Summary tab turn red, so the survey counts as edited, and
    ''' GetSurvey carries the typed voltage, location and imbalance factor.</summary>
    <Fact>
    Public Sub SummaryEditsAreMarkedAndComeBackThroughGetSurvey()
        Dim oTariffs As cTariffs = HandMini.Tariffs()
        Dim oView As frmSurveyView = HandMini.ShowView(m_Survey.Open(oTariffs), oTariffs)
        Try
            oView.TabControl.SelectedIndex = 1
            Application.DoEvents()
            Assert.False(oView.SurveyEdited())
            For Each oEdit In {Tuple.Create(1, "Workshop DB3"), Tuple.Create(10, "240"), Tuple.Create(12, "2")}
                oView.dgvSummary.CurrentCell = oView.dgvSummary.Rows(oEdit.Item1).Cells(1)
                Assert.True(oView.dgvSummary.BeginEdit(True))
                oView.dgvSummary.EditingControl.Text = oEdit.Item2
                Assert.True(oView.dgvSummary.EndEdit())
                Assert.Equal(Drawing.Color.Red, oView.dgvSummary.Rows(oEdit.Item1).Cells(1).Style.ForeColor)
            Next
            Assert.True(oView.SurveyEdited())

            Dim oSurvey As cSurvey = oView.GetSurvey()
            Assert.Equal(240.0F, oSurvey.Voltage)
            Assert.Equal("Workshop DB3", oSurvey.SurveyLocation)
            Assert.Equal(2.0F, oSurvey.PhaseImbalanceFactor)
        Finally
            oView.Dispose()
        End Try
    End Sub

    ''' <summary>File > Delete on the Costs tab takes the selected tariff out of the view's list,
    ''' and the Costs tab shows the first tariff left.</summary>
    <Fact>
    Public Sub DeletingTheSelectedTariffShowsTheFirstOneLeft()
        Dim oTariffs As cTariffs = HandMini.Tariffs()
        Dim oView As frmSurveyView = HandMini.ShowView(m_Survey.Open(oTariffs), oTariffs)
        Try
            Dim oSelected As cTariff = CType(oView.cboTariffs.SelectedItem, cTariff)
            Assert.Equal(2L, oSelected.ID)
            oView.DeleteTariff(oSelected)

            Assert.Equal(1, oView.cboTariffs.Items.Count)
            Assert.Equal("Single", CType(oView.cboTariffs.SelectedItem, cTariff).Name)
            Assert.Equal("All day", CStr(oView.C1FlexCosts(1, "Description")))
        Finally
            oView.Dispose()
        End Try
    End Sub

    ''' <summary>The display interval regroups the readings into buckets stamped at their end; a bucket
    ''' holds the mean of its readings, and a survey of 4 hours or less stays as surveyed in Auto.</summary>
    <Fact>
    Public Sub TheDisplayIntervalRegroupsTheReadings()
        Dim oData As cData = m_Survey.Open(HandMini.Tariffs(), 1800).SurveyData

        Assert.Equal(5, oData.Count)
        Assert.Equal(1800, oData.IntervalSecs)
        Assert.Equal(#1/15/2024 11:00:00 PM#, CDate(oData.DataTable.Rows(0)("DateTime")))
        ' 22:31-23:00: 10..29 then 10..19; 23:01-23:30: 20..29 then 10..29; 23:31-00:00: 40, 3, 12.5.
        Assert.Equal(535 / 30, oData.Current(0), 4)
        Assert.Equal(635 / 30, oData.Current(1), 4)
        Assert.Equal(18.5, oData.Current(2), 4)

        Assert.Equal(60, m_Survey.Open(HandMini.Tariffs(), -1).SurveyData.IntervalSecs)

        ' An afternoon start: 14:10 floors to 14:00, so the first bucket ends 14:30 and holds 10..29.
        Dim sXml As String = m_Survey.Folder & HandMini.Name & ".xml"
        File.WriteAllText(sXml, File.ReadAllText(sXml).Replace("T22:30:00", "T14:10:00"))
        oData = m_Survey.Open(HandMini.Tariffs(), 1800).SurveyData
        Assert.Equal(#1/15/2024 2:30:00 PM#, CDate(oData.DataTable.Rows(0)("DateTime")))
        Assert.Equal(19.5, oData.Current(0), 4)
    End Sub

    ''' <summary>The Alarms tab lists the readings past the levels, only those inside a zoom,
    ''' and a level set for energy is held as the current that gives it.</summary>
    <Fact>
    Public Sub TheAlarmsListHoldsTheReadingsPastTheLevels()
        Dim oData As cData = m_Survey.Open(HandMini.Tariffs()).SurveyData
        Dim grid As New C1.Win.C1FlexGrid.C1FlexGrid()
        Dim oAlarms As New cAlarmManager()
        oAlarms.SetGrid(grid)
        oAlarms.Data = oData
        oAlarms.SetHighAlarm(0, 28)
        oAlarms.SetLowAlarm(0, 11)

        ' Above 28: three of 29 A and ten of 40 A; below 11: three of 10 A and ten of 3 A.
        oAlarms.DisplayAlarms(0, True, True, New ApplicationStrings())
        Assert.Equal(26, grid.Rows.Count - grid.Rows.Fixed)
        oAlarms.DisplayAlarms(0, True, False, New ApplicationStrings())
        Assert.Equal(13, grid.Rows.Count - grid.Rows.Fixed)

        oData.SetDateFilter(#1/15/2024 11:30:00 PM#, #1/16/2024#)
        oAlarms.DisplayAlarms(0, True, True, New ApplicationStrings())
        Assert.Equal(20, grid.Rows.Count - grid.Rows.Fixed)

        oAlarms.SetHighAlarm(1, 30 * HandMini.KWhPerAmp)
        Assert.Equal(30.0, oAlarms.GetHighAlarm(0), 4)
    End Sub

    ''' <summary>Saving keeps the edited details, notes and alarm levels in the .xml, over the
    ''' old one; with NameFileAsSurvey a new name renames the .csv, the .xml and the file name with it.</summary>
    <Fact>
    Public Sub SaveKeepsTheEditsAndARenameMovesTheFiles()
        Dim oSurvey As cSurvey = m_Survey.Open(HandMini.Tariffs())
        oSurvey.Options.NameFileAsSurvey = False
        oSurvey.SurveyLocation = "Workshop DB3"
        oSurvey.SurveyNotes = "Edited"
        oSurvey.HighAlarm = 28
        oSurvey.LowAlarm = 11
        oSurvey.Save(False)

        Dim oSaved As cSurvey = m_Survey.Open(HandMini.Tariffs())
        Assert.Equal("Workshop DB3", oSaved.SurveyLocation)
        Assert.Equal("Edited", oSaved.SurveyNotes)
        Assert.Equal(28.0, oSaved.HighAlarm)
        Assert.Equal(11.0, oSaved.LowAlarm)

        oSaved.Options.NameFileAsSurvey = True
        oSaved.SurveyName = "Plant Room"
        oSaved.Save(False)
        Assert.Equal("Plant Room", oSaved.FileName)
        Assert.True(File.Exists(m_Survey.Folder & "Plant Room.csv"))
        Assert.True(File.Exists(m_Survey.Folder & "Plant Room.xml"))
        Assert.False(File.Exists(m_Survey.Folder & HandMini.Name & ".csv"))
        Assert.False(File.Exists(m_Survey.Folder & HandMini.Name & ".xml"))
    End Sub

End Class
