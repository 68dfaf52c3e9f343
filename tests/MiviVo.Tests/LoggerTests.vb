Imports System.Diagnostics
Imports System.Threading
Imports System.Xml.Serialization

''' <summary>
''' SPC Mini (cLogger) and SPC Pulse (cSPP): the status block of a .dat file, and the program's
''' classes talking to a simulated unit (stubs/LoggerSim) on COMn of a temp folder, as the USB scan,
''' frmStatus, frmSetUpSurveyNew, frmDownload/frmDownloadSPP and frmReadingsSPP call them. The
''' serial port needs the pty shim preloaded (LD_PRELOAD, as .ci/run sets it).
''' </summary>
Public Class LoggerTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "loggers-" & Guid.NewGuid().ToString("N")) & "/"
    Private ReadOnly m_OldFolder As String = Environment.CurrentDirectory
    Private ReadOnly m_OldCulture As Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        ' The code opens "COM" & n in the working folder.
        Environment.CurrentDirectory = m_Folder
        gFileCulture = New Globalization.CultureInfo("en-GB")
        ' The loggers' dates are day/month, read with the user's culture (a UK user's here).
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        gobjCommsLog = New cAppLog()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = m_OldCulture
        Environment.CurrentDirectory = m_OldFolder
        Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>One simulated unit, stopped (SIGTERM, so it removes its links) by Dispose.</summary>
    Private NotInheritable Class SimulatedLogger
        Implements IDisposable

        Private ReadOnly m_Process As Process

        Public Sub New(sKind As String, nCOM As Integer, sSerial As String, sFolder As String)
            Dim sExe As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(LoggerTests).Assembly.CodeBase).LocalPath), "LoggerSim.exe")
            Dim oInfo As New ProcessStartInfo("mono", String.Format("""{0}"" {1} {2} {3} --dir ""{4}""", sExe, sKind, nCOM, sSerial, sFolder))
            oInfo.UseShellExecute = False
            oInfo.RedirectStandardInput = True
            oInfo.RedirectStandardOutput = True
            oInfo.EnvironmentVariables("TMPDIR") = sFolder
            m_Process = Process.Start(oInfo)
            ' It writes one line once its port is up.
            Dim tLine As Tasks.Task(Of String) = m_Process.StandardOutput.ReadLineAsync()
            If Not tLine.Wait(10000) OrElse tLine.Result Is Nothing Then
                Dispose()
                Throw New InvalidOperationException("The simulated " & sKind & " did not start.")
            End If
        End Sub

        ''' <summary>The unit's switch.</summary>
        Public Sub StopLogging()
            m_Process.StandardInput.WriteLine("stop")
            m_Process.StandardInput.Flush()
            Thread.Sleep(300)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If Not m_Process.HasExited Then
                Process.Start("kill", m_Process.Id.ToString()).WaitForExit()
                If Not m_Process.WaitForExit(5000) Then m_Process.Kill()
            End If
        End Sub
    End Class

    ''' <summary>A channel as cSPPChannelManager's defaults make it, with its pulses a kWh.</summary>
    Private Shared Function Channel(nID As Integer, dblPulsesPerUnit As Double) As cPulseChannel
        Return New cPulseChannel With {.ID = nID.ToString(), .Description = "Channel " & nID, .Utility = "Electricity", .Units = "kWh",
                                       .PulsesPerUnit = dblPulsesPerUnit, .StandardUnitsFactor = 1.0, .MeterFactor = 1.0,
                                       .CalorificValue = 1.0, .CalorificValuekWhFactor = 1.0, .CO2Factor = 0.5}
    End Function

    Private Shared Function BCD(nValue As Integer) As Byte
        Return CByte(((nValue Mod 100) \ 10) * 16 + nValue Mod 10)
    End Function

    ''' <summary>Reads the unit's memory on the test's own port: the read command, the data back.</summary>
    Private Shared Function ReadMemory(nCOM As Integer, nAddress As Integer, nCount As Integer) As Byte()
        Dim arrCommand() As Byte = {4, CByte(nAddress \ 65536), CByte((nAddress \ 256) Mod 256), CByte(nAddress Mod 256),
                                    CByte(nCount \ 256), CByte(nCount Mod 256), 0}
        arrCommand(6) = CByte(arrCommand.Take(6).Sum(Function(b) CInt(b)) Mod 256)
        Dim arrReply(6 + nCount) As Byte
        Using oPort As New IO.Ports.SerialPort("COM" & nCOM, 57600)
            oPort.Open()
            oPort.Write(arrCommand, 0, arrCommand.Length)
            Dim nRead As Integer = 0
            Dim datGiveUp As Date = Date.Now.AddSeconds(5)
            Do While nRead < arrReply.Length AndAlso Date.Now < datGiveUp
                If oPort.BytesToRead > 0 Then
                    nRead += oPort.Read(arrReply, nRead, arrReply.Length - nRead)
                Else
                    Thread.Sleep(10)
                End If
            Loop
            Assert.Equal(arrReply.Length, nRead)
        End Using
        Return arrReply.Skip(6).Take(nCount).ToArray()
    End Function

    ''' <summary>A .dat file whose first 50 bytes are a status block: SPC Mini layout, name at 30.</summary>
    Private Function StatusFile(nNameAt As Integer, nWeekday As Byte, nLength As Integer) As String
        Dim arrBytes(nLength - 1) As Byte
        arrBytes(2) = 17
        arrBytes(3) = &HC1
        ' Started 14/03/2024 09:15:30, logging every 10 minutes.
        arrBytes(4) = &H30 : arrBytes(5) = &H15 : arrBytes(6) = &H9 : arrBytes(7) = &H14 : arrBytes(8) = &H3 : arrBytes(9) = &H24
        arrBytes(11) = 10
        ' Raw battery 12040 is 9 V.
        arrBytes(12) = 12040 Mod 256 : arrBytes(13) = 12040 \ 256
        Text.Encoding.ASCII.GetBytes("004711").CopyTo(arrBytes, 14)
        ' 264 bytes used: the 64-byte header and 100 readings.
        arrBytes(20) = 8 : arrBytes(21) = 1
        ' Clock Thu 21/03/2024 07:06:05.
        arrBytes(23) = &H5 : arrBytes(24) = &H6 : arrBytes(25) = &H7 : arrBytes(26) = nWeekday
        arrBytes(27) = &H21 : arrBytes(28) = &H3 : arrBytes(29) = &H24
        Text.Encoding.ASCII.GetBytes("Boiler Room   ").CopyTo(arrBytes, nNameAt)
        Dim sFile As String = m_Folder & Guid.NewGuid().ToString("N") & ".dat"
        File.WriteAllBytes(sFile, arrBytes)
        Return sFile
    End Function

    <Fact>
    Public Sub MiniReadsTheStatusBlockOfADatFile()
        Dim oLogger As New cLogger(New ApplicationStrings())

        Assert.True(oLogger.RefreshStatusFromFile(StatusFile(30, 5, 64)))
        Assert.Equal("Boiler Room", oLogger.LoggerName)
        Assert.Equal("004711", oLogger.SerialNumber)
        Assert.True(oLogger.IsLogging)
        Assert.True(oLogger.HasData)
        Assert.Equal(#3/14/2024 9:15:30 AM#, oLogger.StartTime)
        Assert.Equal(10, oLogger.IntervalMins)
        Assert.Equal(0, oLogger.IntervalSecs)
        Assert.Equal(9.0, oLogger.BatteryVoltage, 3)
        Assert.Equal(264L, oLogger.MemoryUsed)
        Assert.Equal(100L, oLogger.DataRecords)
        Assert.Equal("07:06:05", oLogger.TimeString)
        Assert.Equal("Thu 21/03/2024", oLogger.DateString)

        ' A day of the week outside 1-7, or a file of no more than 50 bytes, is no status.
        Assert.False(New cLogger(New ApplicationStrings()).RefreshStatusFromFile(StatusFile(30, 9, 64)))
        Assert.False(New cLogger(New ApplicationStrings()).RefreshStatusFromFile(StatusFile(30, 5, 50)))
    End Sub

    <Fact>
    Public Sub PulseReadsTheStatusBlockOfADatFile()
        Dim oLogger As New cSPP("004711", "SPC PULSE")

        Assert.True(oLogger.RefreshStatusFromFile(StatusFile(33, 5, 64)))
        ' The Pulse's name starts at 33; the file keeps the serial's leading zeros.
        Assert.Equal("Boiler Room", oLogger.LoggerName)
        Assert.Equal("004711", oLogger.SerialNumber)
        Assert.Equal(#3/14/2024 9:15:30 AM#, oLogger.StartTime)
        Assert.Equal(264L, oLogger.MemoryUsed)
        ' 12-byte records: (264 - 64) / 12 rounds to 17.
        Assert.Equal(17L, oLogger.DataRecords)
        Assert.Equal("Thu 21/03/2024", oLogger.DateString)

        Assert.False(New cSPP("004711", "SPC PULSE").RefreshStatusFromFile(StatusFile(33, 0, 64)))
    End Sub

    ''' <summary>FrmStatus reads the Mini's status and Set renames it.</summary>
    <Fact>
    Public Sub MiniStatusAndRenameThroughTheUnit()
        Using New SimulatedLogger("mini", 91, "MT0091", m_Folder)
            Dim oLogger As New cLogger("MT0091", "SPC MINI", 1, New ApplicationStrings())
            oLogger.SetCOMPortNumber(91)

            Assert.True(oLogger.RefreshStatus(3))
            Assert.Equal("MT0091", oLogger.SerialNumber)
            Assert.Equal("SPC Mini", oLogger.LoggerName)
            Assert.False(oLogger.IsLogging)
            Assert.Equal(0L, oLogger.DataRecords)
            Assert.InRange(oLogger.BatteryVoltage, 9.0!, 9.5!)

            ' Names are cut to the 14 characters of the Mini's field.
            Assert.True(oLogger.SetName("Plant Room A, east wall"))
            Assert.True(oLogger.RefreshStatus(3))
            Assert.Equal("Plant Room A,", oLogger.LoggerName)
        End Using
    End Sub

    ''' <summary>A name set on a Mini on a port reaches the listener that cLoggers shares, under the
    ''' port's key.</summary>
    <Fact>
    Public Sub MiniNameSetOnAPortReachesItsListener()
        Dim oLogger As New cLogger("MT0005", "SPC MINI", 1, New ApplicationStrings())
        Dim oListener As New cLoggerListener
        Dim sKey As String = Nothing
        AddHandler oListener.LoggerNameChanged, Sub(sName As String, sLoggerKey As String) sKey = sLoggerKey
        oLogger.SetCOMPortNumber(5)
        oLogger.AddListener(oListener)

        oLogger.LoggerName = "Boiler Room"
        Assert.Equal("COM5", sKey)
    End Sub

    ''' <summary>FrmStatus on the Pulse, its default name, rename, live pulse counts.</summary>
    <Fact>
    Public Sub PulseStatusRenameAndPulseCountsThroughTheUnit()
        Using New SimulatedLogger("pulse", 92, "004712", m_Folder)
            Dim oLogger As New cSPP("004712", "SPC PULSE")
            oLogger.SetCOMPortNumber(92)

            Assert.True(oLogger.RefreshStatus(3))
            ' The leading zeros go; an unnamed Pulse is called after its serial.
            Assert.Equal("4712", oLogger.SerialNumber)
            Assert.Equal("SPC Pulse 4712", oLogger.LoggerName)

            Assert.True(oLogger.SetName("Boiler House 16c and more"))
            Assert.True(oLogger.RefreshStatus(3))
            Assert.Equal("Boiler House 16c", oLogger.LoggerName)

            Assert.True(oLogger.ReadPulseCounts())
            Dim nFirst As Long = oLogger(1)
            ' The simulated meters pulse slowest at night: read until they have counted, 10 s at most.
            For i As Integer = 1 To 20
                Thread.Sleep(500)
                Assert.True(oLogger.ReadPulseCounts())
                If oLogger(1) + oLogger(2) + oLogger(3) > 0 Then Exit For
            Next
            Assert.InRange(oLogger(1), nFirst, nFirst + 100)
            Assert.True(oLogger(1) + oLogger(2) + oLogger(3) > 0)
        End Using
    End Sub

    ''' <summary>With a Mini on COM96 of the working folder, the logger tree (BuildCOMTree) lists
    ''' COM96, and ScanCOM on that node (as its context menu and the start-up rescan call it) finds
    ''' the unit: frmCOMPort turns to its found mode and the unit stays shown under COM96.</summary>
    <Fact>
    Public Sub ComScanOfTheTreesPortFindsTheMini()
        Dim sConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_Folder & "config")
        Directory.CreateDirectory(m_Folder & "Languages")
        GarviFen.LanguageLibrary.Initialise(m_Folder & "Languages", New ApplicationStrings(), "English")
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Try
            Using oUnit As New SimulatedLogger("mini", 96, "MT0096", m_Folder), oMain As New frmMDIMain(), oCOMPort As New frmCOMPort()
                GetType(frmMDIMain).GetMethod("BuildCOMTree", flags).Invoke(oMain, Nothing)
                Dim nodCOM As Windows.Forms.TreeNode = oMain.treeLoggers.Nodes("PC").Nodes("COM96")
                Assert.NotNull(nodCOM)
                oMain.treeLoggers.SelectedNode = nodCOM
                GetType(frmMDIMain).GetProperty("mfrmCOMPort", flags).SetValue(oMain, oCOMPort)

                ' The dialog is closed once it shows the unit found, or after 10 s.
                Dim bFound As Boolean
                Dim datGiveUp As Date = Date.Now.AddSeconds(10)
                Using tmr As New Windows.Forms.Timer With {.Interval = 50}
                    AddHandler tmr.Tick,
                        Sub()
                            If oCOMPort.Visible AndAlso (oCOMPort.cmdStatus.Visible OrElse Date.Now > datGiveUp) Then
                                tmr.Stop()
                                bFound = oCOMPort.cmdStatus.Visible
                                oCOMPort.DialogResult = Windows.Forms.DialogResult.Cancel
                            End If
                        End Sub
                    tmr.Start()
                    GetType(frmMDIMain).GetMethod("ScanCOM", flags).Invoke(oMain, New Object() {96})
                End Using
                Assert.True(bFound)

                ' ScanCOM starts the scan again after the dialog: its next find keeps the port's name.
                Dim datEnd As Date = Date.Now.AddSeconds(4)
                Do While Date.Now < datEnd
                    Windows.Forms.Application.DoEvents()
                    Thread.Sleep(10)
                Loop
                Assert.Equal("COM96", nodCOM.Text)
                Assert.Equal("SPC Mini", nodCOM.Nodes("COM96").Text)
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", sConfigHome)
        End Try
    End Sub

    ''' <summary>Set Up resets the Mini, then sets its clock (BCD) and interval; it logs.</summary>
    <Fact>
    Public Sub MiniSetUpSetsTheClockAndIntervalAndStartsLogging()
        Using New SimulatedLogger("mini", 93, "MT0093", m_Folder)
            Dim oLogger As New cLogger("MT0093", "SPC MINI", 1, New ApplicationStrings())
            oLogger.SetCOMPortNumber(93)
            Assert.True(oLogger.RefreshStatus(3))

            Assert.True(oLogger.Reset())
            ' Friday 15/03/2024 10:20:30, every 1 minute 30 seconds.
            Assert.True(oLogger.SetUp(&H30, &H20, &H10, 6, &H15, &H3, &H24, 30, 1))
            Assert.True(oLogger.RefreshStatus(3))

            Assert.True(oLogger.IsLogging)
            Assert.Equal("Fri 15/03/2024", oLogger.DateString)
            Assert.StartsWith("10:20:3", oLogger.TimeString)
            Assert.Equal(#3/15/2024 10:20:30 AM#, oLogger.StartTime)
            Assert.Equal(1, oLogger.IntervalMins)
            Assert.Equal(30, oLogger.IntervalSecs)
            ' The header is written; no reading yet.
            Assert.Equal(64L, oLogger.MemoryUsed)
            Assert.False(oLogger.HasData)
        End Using
    End Sub

    ''' <summary>
    ''' FrmDownload's download of a Mini: its memory read into the .csv through the calibration
    ''' in the memory's header, saved as a survey that cSurvey loads.
    ''' </summary>
    <Fact>
    Public Sub MiniDownloadCalibratesTheReadingsIntoASurveyThatLoads()
        Using oUnit As New SimulatedLogger("mini", 94, "MT0094", m_Folder)
            Dim oLogger As New cLogger("MT0094", "SPC MINI", 1, New ApplicationStrings())
            oLogger.SetCOMPortNumber(94)
            Assert.True(oLogger.RefreshStatus(3))
            Assert.True(oLogger.Reset())
            Dim datNow As Date = Date.Now
            Assert.True(oLogger.SetUp(BCD(datNow.Second), BCD(datNow.Minute), BCD(datNow.Hour), CByte(datNow.DayOfWeek + 1),
                                      BCD(datNow.Day), BCD(datNow.Month), BCD(datNow.Year), 1, 0))
            Thread.Sleep(3000)
            oUnit.StopLogging()

            Dim oSurvey As New cSurvey()
            Assert.True(oLogger.Download(m_Folder & oSurvey.FileName & ".csv"))
            Dim arrValues() As String = File.ReadAllText(m_Folder & oSurvey.FileName & ".csv").TrimEnd(","c).Split(","c)
            Assert.InRange(arrValues.Length, 2, 4)
            Assert.Equal(oLogger.DataRecords, CLng(arrValues.Length))

            ' Each reading is a count word, high byte first, turned into amps by the header's
            ' calibration: 8 points of a current word (x 33.33333) and a count word, low bytes first;
            ' here one point above 2000 counts and one below.
            Dim arrHeader() As Byte = ReadMemory(94, 0, 64)
            Dim arrRaw() As Byte = ReadMemory(94, 64, arrValues.Length * 2)
            Dim dblHigh As Double = (arrHeader(12) + arrHeader(13) * 256) / 33.33333 / (arrHeader(14) + arrHeader(15) * 256)
            Dim dblLow As Double = (arrHeader(16) + arrHeader(17) * 256) / 33.33333 / (arrHeader(18) + arrHeader(19) * 256)
            For i As Integer = 0 To arrValues.Length - 1
                Dim nCount As Integer = arrRaw(2 * i) * 256 + arrRaw(2 * i + 1)
                Assert.Equal(Format(nCount * If(nCount > 2000, dblHigh, dblLow), "0.00"), arrValues(i))
            Next

            ' As frmDownload and frmMDIMain.DownloadLogger save it.
            With oSurvey
                .LoggerName = oLogger.LoggerName
                .LoggerSerialNumber = oLogger.SerialNumber
                .LogStartDate = oLogger.StartTime
                .LogIntervalSecs = (oLogger.IntervalMins * 60) + oLogger.IntervalSecs
                .LogPoints = oLogger.DataRecords
                .Options = New cOptions()
                .SaveAs(m_Folder, False)
            End With
            Dim oLoaded As cSurvey
            Using reader As New StreamReader(m_Folder & oSurvey.FileName & ".xml")
                oLoaded = CType(New XmlSerializer(GetType(cSurvey)).Deserialize(reader), cSurvey)
            End Using
            oLoaded.FilePath = m_Folder
            oLoaded.Options = New cOptions()
            Assert.True(CType(oLoaded, ISurvey).LoadData(New cTariff()))
            Assert.Equal(arrValues.Length, oLoaded.SurveyData.Count)
            Assert.Equal(arrValues.Max(Function(s) CDbl(s)), oLoaded.SurveyData.Max(), 2)
        End Using
    End Sub

    ''' <summary>
    ''' FrmDownloadSPP's download of a Pulse (reset by its zero-padded serial, set up, read):
    ''' three channel totals a line in the .csv, saved as a survey that cPulseSurvey loads.
    ''' </summary>
    <Fact>
    Public Sub PulseDownloadGivesThreeChannelTotalsAndASurveyThatLoads()
        Using oUnit As New SimulatedLogger("pulse", 95, "004715", m_Folder)
            Dim oLogger As New cSPP("004715", "SPC PULSE")
            oLogger.SetCOMPortNumber(95)
            Assert.True(oLogger.RefreshStatus(3))
            Assert.True(oLogger.Reset())
            Dim datNow As Date = Date.Now
            Assert.True(oLogger.SetUp(BCD(datNow.Second), BCD(datNow.Minute), BCD(datNow.Hour), CByte(datNow.DayOfWeek + 1),
                                      BCD(datNow.Day), BCD(datNow.Month), BCD(datNow.Year), 1, 0))
            Thread.Sleep(3000)
            oUnit.StopLogging()

            Dim oSurvey As New cPulseSurvey()
            Assert.True(oLogger.RefreshStatus(3))
            Assert.True(oLogger.Download(m_Folder & oSurvey.FileName & ".csv"))
            Dim arrLines() As String = File.ReadAllLines(m_Folder & oSurvey.FileName & ".csv")
            Assert.InRange(arrLines.Length, 2, 4)
            Assert.Equal(oLogger.DataRecords, CLng(arrLines.Length))

            ' Each record is the three totals, 4 bytes each, low byte first.
            Dim arrRaw() As Byte = ReadMemory(95, 64, arrLines.Length * 12)
            For i As Integer = 0 To arrLines.Length - 1
                Dim arrFields() As String = arrLines(i).Split(","c)
                For c As Integer = 0 To 2
                    Assert.Equal(BitConverter.ToUInt32(arrRaw, i * 12 + c * 4).ToString(), arrFields(c))
                Next
            Next

            With oSurvey
                .LoggerName = oLogger.LoggerName
                .LoggerSerialNumber = oLogger.SerialNumber
                .LogStartDate = oLogger.StartTime
                .LogIntervalSecs = (oLogger.IntervalMins * 60) + oLogger.IntervalSecs
                .LogPoints = oLogger.DataRecords
                .PulseChannel1 = Channel(1, 10)
                .PulseChannel2 = Channel(2, 1)
                .PulseChannel3 = Channel(3, 1)
                .Options = New cOptions()
                .SaveAs(m_Folder, False)
            End With
            Dim oLoaded As cPulseSurvey
            Using reader As New StreamReader(m_Folder & oSurvey.FileName & ".xml")
                oLoaded = CType(New XmlSerializer(GetType(cPulseSurvey)).Deserialize(reader), cPulseSurvey)
            End Using
            oLoaded.FilePath = m_Folder
            oLoaded.Options = New cOptions()
            Dim oTariffs As New cTariffs()
            oTariffs.Add(New cTariff())
            Assert.True(oLoaded.LoadData(New cTariffs() {oTariffs, oTariffs, oTariffs}))
            ' Channel 1's pulses from the first record to the last, at 10 a kWh.
            Dim nFirst As Long = CLng(arrLines(0).Split(","c)(0))
            Dim nLast As Long = CLng(arrLines(arrLines.Length - 1).Split(","c)(0))
            Assert.Equal((nLast - nFirst) / 10.0, oLoaded.SurveyData.GetChannelTotal(1, "Consumption"), 3)
        End Using
    End Sub

    ''' <summary>SPC Pulse: the download's channel settings are kept as the unit's defaults
    ''' (frmDownloadSPP.SaveChannelDefaults), a later save replacing the earlier file.</summary>
    <Fact>
    Public Sub PulseChannelDefaultsAreSavedOverTheEarlierOnesAndReadBack()
        Dim sConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_Folder & "config")
        Try
            Dim oManager As New cSPPChannelManager("PU0042")
            For Each sDescription As String In {"Boiler gas", "Boiler house gas"}
                Dim oChannel As New cPulseChannel()
                oChannel.Description = sDescription
                oChannel.PulsesPerUnit = 100
                oManager.SaveLoggerChannel(2, oChannel)
            Next

            Assert.Equal("Boiler house gas", oManager.GetDefaultChannel(2).Description)
            Assert.Equal("Boiler house gas", New cSPPChannelManager("PU0099").GetDefaultChannel(2).Description)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", sConfigHome)
        End Try
    End Sub

End Class
