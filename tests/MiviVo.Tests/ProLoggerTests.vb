''' <summary>
''' The SPC Pro (cSPMax2): its readings turned into the .csv that cProSurvey loads, from an .SPD
''' file (File > Import, memory stick, FTP .dat) the test builds, and its 12-byte command frames
''' answered by the simulated SPC Pro (stubs/LoggerSim, reached through the FTDI stand-in).
''' </summary>
Public Class ProLoggerTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "pro-" & Guid.NewGuid().ToString("N")) & "/"

    Public Sub New()
        Directory.CreateDirectory(m_Folder)
        gFileCulture = New Globalization.CultureInfo("en-GB")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Sim IsNot Nothing Then
            ' SIGTERM lets the simulator stop its socat and remove its registration.
            Diagnostics.Process.Start("kill", "-TERM " & m_Sim.Id).WaitForExit()
            If Not m_Sim.WaitForExit(5000) Then m_Sim.Kill()
        End If
        Directory.Delete(m_Folder, True)
    End Sub

    Private m_Sim As Diagnostics.Process

    ''' <summary>
    ''' Starts a simulated SPC Pro whose FTDI serial is sSerial (a number, which it also reports as
    ''' its serial number), with its COM link in the test's folder, and waits until it is
    ''' registered for the FTDI stand-in.
    ''' </summary>
    Private Function StartSimulatedPro(sSerial As String) As cSPMax2
        Dim sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LoggerSim.exe")
        m_Sim = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & sExe & """ pro 9 " & sSerial & " --dir """ & m_Folder & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        Dim sRegistration As String = Path.Combine(Path.GetTempPath(), "powerpackpro-usb", sSerial)
        Dim datGiveUp As Date = Date.Now.AddSeconds(10)
        Do Until File.Exists(sRegistration) OrElse Date.Now > datGiveUp
            Threading.Thread.Sleep(50)
        Loop
        Return New cSPMax2(sSerial, "SPC PRO")
    End Function

    Private Shared Sub PutWord(arr() As Byte, nAt As Integer, nValue As Integer)
        arr(nAt) = CByte(nValue Mod 256)
        arr(nAt + 1) = CByte(nValue \ 256)
    End Sub

    ''' <summary>
    ''' An .SPD as the memory stick holds it: the 512-byte status block (serial 2345, started
    ''' 01/03/2024 10:00:00, variable interval of 600 s, nRecords records), then the records.
    ''' </summary>
    Private Function WriteSPD(nRecords As Integer, ParamArray arrRecords()() As Integer) As String
        Dim arr(511 + 18 * arrRecords.Length) As Byte
        PutWord(arr, 0, 2345)
        PutWord(arr, 44, 2024) : arr(46) = 3 : arr(47) = 1 : arr(48) = 10
        arr(51) = 10
        PutWord(arr, 170, 600)
        arr(40) = CByte(nRecords)
        For i As Integer = 0 To arrRecords.Length - 1
            For j As Integer = 0 To 8
                PutWord(arr, 512 + 18 * i + 2 * j, arrRecords(i)(j))
            Next
        Next
        Dim sFile As String = m_Folder & "unit.SPD"
        File.WriteAllBytes(sFile, arr)
        Return sFile
    End Function

    Private Function ImportSPD(sFile As String, ByRef sCsv As String) As Boolean
        ' As frmMDIMain.ImportSPDFile hands the file to the download form, which has it written
        ' to <folder>\<FileName>.csv.
        Dim oPro As New cSPMax2("", "")
        Assert.True(oPro.RefreshStatusFromFile(sFile))
        oPro.DownloadFile = sFile
        oPro.DownloadMode = LoggerDownloadMode.FTPSite
        Dim bResult As Boolean = oPro.Download(m_Folder & "Survey")
        sCsv = File.ReadAllText(m_Folder & "Survey.csv")
        Return bResult
    End Function

    <Fact>
    Public Sub SPDImportWritesEachRecordAsItsCsvLineAtTheEndOfItsInterval()
        ' V 240.5, I 10.25/0/30 (twentieths of an amp), voltage angle, angles 350.5/240/120
        ' (tenths of a degree), frequency.
        Dim sFile As String = WriteSPD(2,
            {4810, 205, 0, 600, 0, 3505, 2400, 1200, 20000},
            {4600, 20, 40, 60, 0, 0, 2399, 1201, 20000})
        Dim sCsv As String = Nothing

        Assert.True(ImportSPD(sFile, sCsv))

        Assert.Equal("2024-03-01 10:10:00,240.5,10.25,0,30,350.5,240,120," & vbCrLf &
                     "2024-03-01 10:20:00,230,1,2,3,0,239.9,120.1," & vbCrLf, sCsv)
    End Sub

    <Fact>
    Public Sub SPDWithFewerRecordsThanItsStatusCountsImportsNothing()
        Dim sFile As String = WriteSPD(3,
            {4810, 205, 0, 600, 0, 3505, 2400, 1200, 20000},
            {4600, 20, 40, 60, 0, 0, 2399, 1201, 20000})
        Dim sCsv As String = Nothing

        Assert.False(ImportSPD(sFile, sCsv))

        Assert.Equal(String.Empty, sCsv)
    End Sub

    <Fact>
    Public Sub StatusRoundTripReadsTheSimulatedProsState()
        Dim oPro As cSPMax2 = StartSimulatedPro("2468")

        Assert.True(oPro.RefreshStatus())

        Assert.Equal("2468", oPro.SerialNumber)
        Assert.True(oPro.IsMark2)
        Assert.Equal(201600, oPro.MaxRecords)
        Assert.Equal(10, oPro.IntervalSecs)
        Assert.Equal(360L, oPro.DataRecords)
        Assert.False(oPro.IsLogging)
        Assert.InRange(oPro.Voltage, 230.0!, 250.0!)
        Assert.InRange(oPro.Frequency, 49.9!, 50.1!)
    End Sub

    <Fact>
    Public Sub LiveReadingsGiveThePhaseRotationAndTheVoltagePhase()
        ' The simulated load lags each phase voltage by 10 to 30 degrees, phases in 1-2-3 order.
        Dim oPro As cSPMax2 = StartSimulatedPro("2474")
        Assert.True(oPro.RefreshStatus())

        Assert.Equal(1, oPro.DoAutoSetVoltagePhase())
        Assert.InRange(CDbl(oPro.PowerFactor(2)), 0.85, 1.0)
        Assert.True(oPro.CheckPhaseRotation())
        ' Clamps on channels 2 and 3 swapped: the rotation reads the other way.
        oPro.ConnectionInfo.C2Phase = 3
        oPro.ConnectionInfo.C3Phase = 2
        Assert.False(oPro.CheckPhaseRotation())
    End Sub

    <Fact>
    Public Sub SetUpSendsIntervalAndWrapInFramesThatSumToZeroAndTheProLogs()
        ' The simulated Pro refuses (answers 0 to) a frame whose bytes do not sum to 0 mod 256.
        Dim oPro As cSPMax2 = StartSimulatedPro("2470")
        Assert.True(oPro.RefreshStatus())

        ' As frmSetUpSurveySPC2's Set Logger: the configuration, then the clock.
        Assert.True(oPro.SetConfiguration(7, True))
        Assert.True(oPro.SetTime())

        Assert.True(oPro.RefreshStatus())
        Assert.Equal(7, oPro.IntervalSecs)
        Assert.True(oPro.WrapOn)
        Assert.True(oPro.IsLogging)
        Assert.Equal(0L, oPro.DataRecords)
        Assert.InRange((oPro.CurrentDate - Date.Now).TotalSeconds, -5.0, 5.0)
    End Sub

    <Fact>
    Public Sub DirectDownloadReadsEveryRecordTheStatusCounted()
        Dim oPro As cSPMax2 = StartSimulatedPro("2472")
        Assert.True(oPro.RefreshStatus())
        oPro.DownloadMode = LoggerDownloadMode.Direct

        Assert.True(oPro.Download(m_Folder & "Survey"))

        Dim arrLines() As String = File.ReadAllLines(m_Folder & "Survey.csv")
        Assert.Equal(360, arrLines.Length)
        Dim arrFirst() As String = arrLines(0).Split(","c)
        Assert.Equal(Format(oPro.StartTime.AddSeconds(10), "yyyy-MM-dd HH:mm:ss"), arrFirst(0))
        Assert.InRange(Double.Parse(arrFirst(1), gFileCulture), 230.0, 250.0)
        Assert.Equal(9, arrFirst.Length)
    End Sub

End Class
