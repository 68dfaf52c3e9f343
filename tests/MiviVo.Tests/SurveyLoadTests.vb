Imports System.Xml.Serialization

''' <summary>
''' Each kind of survey loaded as frmMDIMain.OpenSurvey loads it: the .xml deserialized as the survey
''' class, FilePath set to the folder, then LoadData reading the .csv beside it.
''' </summary>
Public Class SurveyLoadTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh temp folder per test instance; the trailing slash lets Open and the survey's
    ''' FilePath build file paths by plain concatenation.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "surveys-" & Guid.NewGuid().ToString("N")) & "/"

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        ' gFileCulture is a shared global, so each test sets it to en-GB again before any file is
        ' loaded.
        gFileCulture = New Globalization.CultureInfo("en-GB")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deleting recursively removes the .xml and .csv pair that Open wrote.
        Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>
    ''' Writes the survey XML and its CSV under the same base name, then deserializes the XML as T
    ''' and gives it the folder and options that LoadData needs.
    ''' </summary>
    Private Function Open(Of T)(sName As String, sXmlBody As String, sCsv As String) As T
        ' The root element is named after T, so one helper writes the XML for any survey class.
        Dim sRoot As String = GetType(T).Name
        ' Every survey gets the same FileName and a log start of midnight, 1 January 2020;
        ' sXmlBody adds the fields for that kind of survey inside the root.
        File.WriteAllText(m_Folder & sName & ".xml", "<?xml version=""1.0""?><" & sRoot &
            " xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" &
            "<FileName>" & sName & "</FileName><LogStartDate>2020-01-01T00:00:00</LogStartDate>" & sXmlBody & "</" & sRoot & ">")
        File.WriteAllText(m_Folder & sName & ".csv", sCsv)
        Using reader As New StreamReader(m_Folder & sName & ".xml")
            ' Casting to ISurvey lets FilePath and Options be set the same way for every survey
            ' class.
            Dim oSurvey As ISurvey = CType(New XmlSerializer(GetType(T)).Deserialize(reader), ISurvey)
            oSurvey.FilePath = m_Folder
            oSurvey.Options = New cOptions()
            Return CType(oSurvey, T)
        End Using
    End Function

    <Fact>
    Public Sub MiniSurveyLoadsItsCurrentsAndComputesEnergy()
        Dim oSurvey As cSurvey = Open(Of cSurvey)("Mini",
            "<Voltage>240</Voltage><PowerFactor>1</PowerFactor><PhaseImbalanceFactor>1</PhaseImbalanceFactor>" &
            "<SurveySupplyType>1</SurveySupplyType><LogIntervalSecs>600</LogIntervalSecs><LogPoints>3</LogPoints>",
            "2,8,4,")

        Assert.True(CType(oSurvey, ISurvey).LoadData(New cTariff()))

        Dim oData As cData = oSurvey.SurveyData
        Assert.Equal(3, oData.Count)
        Assert.Equal(8.0, oData.Max())
        ' The start is 00:00 and the interval is 600 s, so the peak of 8, at the second point, is
        ' stamped 00:20.
        Assert.Equal(#1/1/2020 12:20:00 AM#, oData.TimeOfMax())
        Assert.Equal(2.0, oData.Min())
        ' 8 A at 240 V for 600 s is 1.92 kW for a sixth of an hour.
        Assert.Equal(0.32, CDbl(oData.DataTable.Rows(1).Item("Energy")), 6)
    End Sub

    <Fact>
    Public Sub ProSurveyLoadsItsPhasesAndComputesPower()
        Dim oSurvey As cProSurvey = Open(Of cProSurvey)("Pro",
            "<Voltage>240</Voltage><PowerFactor>1</PowerFactor><SurveySupplyType>3</SurveySupplyType>" &
            "<LogIntervalSecs>600</LogIntervalSecs><LogPoints>2</LogPoints>",
            "2020-01-01 00:10:00,240,10,20,30,0,240,120," & vbCrLf &
            "2020-01-01 00:20:00,230,12,22,32,0,240,120," & vbCrLf)

        Assert.True(CType(oSurvey, ISurvey).LoadData(New cTariff()))

        Dim oData As cProData = oSurvey.SurveyData
        Assert.Equal(2, oData.Count)
        ' The asserted values show how indices map to CSV fields: index 0 is the third field (10
        ' then 12), index 2 is the fifth (30 then 32), and index 3 is the second (240 then 230).
        Assert.Equal(12.0, oData.Max(0), 3)
        Assert.Equal(32.0, oData.Max(2), 3)
        Assert.Equal(240.0, oData.Max(3), 3)
        Assert.Equal(230.0, oData.Min(3), 3)
    End Sub

    <Fact>
    Public Sub PulseSurveyTurnsCumulativeCountsIntoConsumption()
        ' The placeholders fill in the channel ID, PulsesPerUnit and UnitsPerPulse in that order.
        Dim sChannel As String = "<ID xsi:type=""xsd:string"">{0}</ID><Utility>Electricity</Utility><Units>kWh</Units>" &
            "<StandardUnitsFactor>1</StandardUnitsFactor><PulsesPerUnit>{1}</PulsesPerUnit><UnitsPerPulse>{2}</UnitsPerPulse>" &
            "<CalorificValue>1</CalorificValue><CalorificValuekWhFactor>1</CalorificValuekWhFactor><MeterFactor>1</MeterFactor><CO2Factor>0.5</CO2Factor>"
        Dim oSurvey As cPulseSurvey = Open(Of cPulseSurvey)("Pulse",
            "<PulseChannel1>" & String.Format(sChannel, 1, 10, 0.1) & "</PulseChannel1>" &
            "<PulseChannel2>" & String.Format(sChannel, 2, 100, 0.01) & "</PulseChannel2>" &
            "<PulseChannel3>" & String.Format(sChannel, 3, 1, 1) & "</PulseChannel3>" &
            "<LogIntervalSecs>900</LogIntervalSecs><LogPoints>3</LogPoints>",
            "100,1000,5," & vbCrLf & "120,1500,5," & vbCrLf & "150,1600,5," & vbCrLf)

        Dim oTariffs As New cTariffs()
        oTariffs.Add(New cTariff())
        ' The pulse survey takes one cTariffs per channel; here the same list serves all three.
        Assert.True(oSurvey.LoadData(New cTariffs() {oTariffs, oTariffs, oTariffs}))

        ' Channel 1 counted 20 then 30 pulses at 10 a kWh; channel 2 500 then 100 at 100 a unit.
        Assert.Equal(5.0, oSurvey.SurveyData.GetChannelTotal(1, "Consumption"), 3)
        ' Channel 2 goes 1000 to 1500 to 1600, which is 600 pulses; at 100 a unit that is 6.
        Assert.Equal(6.0, oSurvey.SurveyData.GetChannelTotal(2, "Consumption"), 3)
    End Sub

End Class
