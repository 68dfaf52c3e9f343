Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms

''' <summary>
''' The FTP server jobs through cFTPServer, against Debian's vsftpd started on 127.0.0.1 for each test
''' (the user renlabex/secret that .ci/run creates), with the .dat and status files that a RENLABEX
''' unit sends: nnnnnn_SSSS_yymmddhhmmss_T.dat and nnnnnn_SSSS_yymmddhhmmss.txt.
''' </summary>
Public Class FtpTests
    Implements IDisposable

    Private ReadOnly m_Temp As String = Path.Combine(Path.GetTempPath(), "ftp-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Root As String = Path.Combine(m_Temp, "root")
    Private ReadOnly m_Surveys As String = Path.Combine(m_Temp, "surveys") & "/"
    Private ReadOnly m_ServerName As String = "Test" & Guid.NewGuid().ToString("N")
    Private ReadOnly m_Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly m_ConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly m_OldFolder As String = Environment.CurrentDirectory
    Private m_Ftpd As Process
    Private m_Unit As Process
    Private m_Port As Integer

    Public Sub New()
        Directory.CreateDirectory(m_Root)
        Directory.CreateDirectory(m_Surveys)
        ' The data folder (GetDataPath, where FTPServers.txt and the servers' folders go) under Mono.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(m_Temp, "config"))
        GarviFen.LanguageLibrary.Initialise(m_Temp, New ApplicationStrings(), "English")
        gFileCulture = New Globalization.CultureInfo("en-GB")
        ' The loggers' status dates are day/month/year, read in the current culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = m_Culture
        Environment.CurrentDirectory = m_OldFolder
        If m_Unit IsNot Nothing AndAlso Not m_Unit.HasExited Then
            Process.Start("kill", m_Unit.Id.ToString()).WaitForExit()
            If Not m_Unit.WaitForExit(5000) Then m_Unit.Kill()
        End If
        If m_Ftpd IsNot Nothing AndAlso Not m_Ftpd.HasExited Then
            m_Ftpd.Kill()
            m_Ftpd.WaitForExit(5000)
        End If
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_ConfigHome)
        Directory.Delete(m_Temp, True)
    End Sub

    ' Starts vsftpd on a free port of 127.0.0.1, serving m_Root to the user renlabex.
    Private Sub StartServer()
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        m_Port = CType(oListener.LocalEndpoint, IPEndPoint).Port
        oListener.Stop()
        Process.Start("chmod", "-R a+rwX " & m_Temp).WaitForExit()
        Dim sConf As String = Path.Combine(m_Temp, "vsftpd.conf")
        File.WriteAllText(sConf, String.Join(vbLf, {
            "listen=YES", "listen_address=127.0.0.1", "listen_port=" & m_Port, "background=NO",
            "anonymous_enable=NO", "local_enable=YES", "write_enable=YES", "local_root=" & m_Root,
            "chroot_local_user=YES", "allow_writeable_chroot=YES", "seccomp_sandbox=NO", "isolate=NO",
            "isolate_network=NO", "xferlog_enable=NO"}) & vbLf)
        m_Ftpd = Process.Start(New ProcessStartInfo("/usr/sbin/vsftpd", sConf) With {.UseShellExecute = False})
        Dim dEnd As Date = Date.Now.AddSeconds(5)
        Do
            Try
                Using oClient As New TcpClient("127.0.0.1", m_Port)
                    Exit Do
                End Using
            Catch ex As SocketException
                If Date.Now > dEnd Then Throw
                Threading.Thread.Sleep(50)
            End Try
        Loop
    End Sub

    ' Starts a simulated RENLABEX (stubs/LoggerSim) on COM<n> of the temp folder, which becomes the
    ' working folder, since cRENLABEX opens "COM" & n.
    Private Function StartUnit(nCOM As Integer) As cRENLABEX
        Dim sExe As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(FtpTests).Assembly.CodeBase).LocalPath), "LoggerSim.exe")
        Dim oInfo As New ProcessStartInfo("mono", String.Format("""{0}"" renlabex {1} 100123 --dir ""{2}""", sExe, nCOM, m_Temp))
        oInfo.UseShellExecute = False
        oInfo.RedirectStandardOutput = True
        oInfo.EnvironmentVariables("TMPDIR") = m_Temp
        m_Unit = Process.Start(oInfo)
        ' It writes one line once its port is up.
        Dim tLine As Threading.Tasks.Task(Of String) = m_Unit.StandardOutput.ReadLineAsync()
        Assert.True(tLine.Wait(10000) AndAlso tLine.Result IsNot Nothing, "The simulated RENLABEX did not start.")
        Environment.CurrentDirectory = m_Temp
        gobjCommsLog = New cAppLog()
        Dim oUnit As New cRENLABEX()
        oUnit.SetCOMPortNumber(nCOM)
        Return oUnit
    End Function

    Private Function NewServer(Optional sPassword As String = "secret") As cFTPServer
        Dim oServer As New cFTPServer(m_ServerName)
        oServer.URL = "127.0.0.1:" & m_Port
        oServer.UserName = "renlabex"
        oServer.Password = sPassword
        Return oServer
    End Function

    Private Function LocalFolder(sSub As String) As String
        Return GetDataPath() & "FTP\" & m_ServerName & "\" & sSub
    End Function

    Private Shared Function Bcd(n As Integer) As Byte
        Return CByte((n \ 10) * 16 + (n Mod 10))
    End Function

    ' An SPC Mini file as the unit sends it: the 50-byte status block (start time, serial, name,
    ' memory used), the count of data bytes plus 65 at bytes 46-48, then 16-bit counts from byte 113.
    Private Shared Function MiniFile(sSerial As String, dStart As Date, counts() As Integer) As Byte()
        Dim arr(113 + counts.Length * 2 + 1) As Byte
        arr(2) = 20
        arr(4) = Bcd(dStart.Second) : arr(5) = Bcd(dStart.Minute) : arr(6) = Bcd(dStart.Hour)
        arr(7) = Bcd(dStart.Day) : arr(8) = Bcd(dStart.Month) : arr(9) = Bcd(dStart.Year - 2000)
        arr(11) = 1
        Text.Encoding.ASCII.GetBytes(sSerial).CopyTo(arr, 14)
        arr(20) = CByte(64 + counts.Length * 2)
        arr(26) = 3
        arr(27) = Bcd(dStart.Day) : arr(28) = Bcd(dStart.Month) : arr(29) = Bcd(dStart.Year - 2000)
        Text.Encoding.ASCII.GetBytes("Site A        ").CopyTo(arr, 30)
        arr(46) = CByte(65 + counts.Length * 2)
        For i As Integer = 0 To counts.Length - 1
            arr(113 + i * 2) = CByte(counts(i) \ 256)
            arr(114 + i * 2) = CByte(counts(i) Mod 256)
        Next
        Return arr
    End Function

    ' Answers the message boxes that the code under test shows, by clicking the named button.
    Private Shared Function Answering(sButton As String) As Timer
        Dim oTimer As New Timer With {.Interval = 50}
        AddHandler oTimer.Tick,
            Sub()
                For Each oForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    For Each oButton As Button In oForm.Controls.OfType(Of Button)()
                        If oButton.Text.Replace("&", "") = sButton Then
                            oButton.PerformClick()
                            Return
                        End If
                    Next
                Next
            End Sub
        oTimer.Start()
        Return oTimer
    End Function

    ' A survey of the same logger, as frmMDIMain's QueryFileExist handler finds it.
    Private Function KnownSurvey() As cSurveyDescription
        Dim oSurvey As New cSurveyDescription(m_Surveys)
        oSurvey.FileName = "Known"
        oSurvey.SurveyName = "Known"
        Return oSurvey
    End Function

    ''' <summary>
    ''' New, Edit and Delete of FTP > New FTPServer and the server's menu, as frmMDIMain calls the
    ''' manager: each rewrites FTPServers.txt, and a new manager reads it back. A file that does not
    ''' read is left as it is, and AddServer fails.
    ''' </summary>
    <Fact>
    Public Sub ServersAreKeptInFTPServersTxt()
        Dim oManager As New cFTPServerManager
        Dim oServer As New cFTPServer("Local")
        oServer.URL = "127.0.0.1:2121"
        oServer.UserName = "renlabex"
        oServer.Password = "secret"
        oServer.FileRetentionDays = 30
        oServer.SynchOnStartup = True
        Assert.Equal(1, oManager.AddServer(oServer))

        Dim oRead As cFTPServer = New cFTPServerManager().GetServer("Local")
        Assert.Equal("127.0.0.1:2121", oRead.URL)
        Assert.Equal("secret", oRead.Password)
        Assert.True(oRead.SynchOnStartup)

        oRead.ServerName = "Unit"
        oRead.FileCleanupOn = True
        oRead.Password = "se|cret"
        oManager = New cFTPServerManager
        Assert.True(oManager.UpdateServer("Local", oRead))
        Assert.True(New cFTPServerManager().GetServer("Unit").FileCleanupOn)
        Assert.Equal("se|cret", New cFTPServerManager().GetServer("Unit").Password)

        oManager.DeleteServer("Unit")
        oManager = New cFTPServerManager
        Assert.Equal(1, oManager.ServerCount())
        Assert.Null(oManager.GetServer("Unit"))

        Dim sFile As String = GetDataPath() & "FTPServers.txt"
        File.AppendAllText(sFile, "Site|127.0.0.1|/|renlabex|secret|thirty|False|False" & vbLf)
        Dim sStored As String = File.ReadAllText(sFile)
        Assert.Equal(-1, New cFTPServerManager().AddServer(oServer))
        Assert.Equal(sStored, File.ReadAllText(sFile))
    End Sub

    ''' <summary>
    ''' FTP > New FTPServer: OK with retention days that are not a whole number gives its message and
    ''' the dialog is not accepted.
    ''' </summary>
    <Fact>
    Public Sub ServerDialogRefusesRetentionDaysThatAreNotWhole()
        Using frm As New frmFTPServer
            frm.SetServer(New cFTPServer("Local") With {.URL = "127.0.0.1:2121", .UserName = "renlabex", .Password = "secret"})
            frm.chkDelete.Checked = True
            frm.txtNumDays.Text = "7.5"
            frm.Show()
            ' Answering would click the dialog's own OK as well, so only the message box is answered.
            MainWindowTests.AnswerNextDialog(AddressOf MainWindowTests.IsMessageBox, Sub(f) f.DialogResult = DialogResult.OK)
            frm.btnOK.PerformClick()
            Assert.NotEqual(DialogResult.OK, frm.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub TestConnectionSucceedsAndNamesTheCauseOfAFailure()
        StartServer()

        Assert.True(NewServer().TestConnection())

        Dim oWrongPassword As cFTPServer = NewServer("wrong")
        Assert.False(oWrongPassword.TestConnection())
        Assert.Contains("530", oWrongPassword.CommsErrorDescription)
        Assert.Equal(New ApplicationStrings().FTPRecommendCheckCredentials, oWrongPassword.CommsErrorRecommendation)

        Dim oWrongPort As cFTPServer = NewServer()
        oWrongPort.URL = "127.0.0.1:" & (m_Port + 1)
        Assert.False(oWrongPort.TestConnection())
        Assert.Equal(New ApplicationStrings().FTPRecommendCheckURL, oWrongPort.CommsErrorRecommendation)
    End Sub

    <Fact>
    Public Sub SynchronizeFilesEachDownloadedFileAndCleansUpTheServer()
        Dim dStart As Date = #12/1/2026 9:00:00 AM#
        File.WriteAllBytes(Path.Combine(m_Root, "100123_0001_261201120000_1.dat"), MiniFile("204711", dStart, {333, 366, 400}))
        ' The digit before .dat names no logger the code reads.
        File.WriteAllBytes(Path.Combine(m_Root, "100123_0002_261201130000_9.dat"), MiniFile("204711", dStart, {333}))
        File.WriteAllText(Path.Combine(m_Root, "100123_0003_261201130000.txt"), "Serial number: 100123")
        ' Not named as the unit names its files.
        File.WriteAllText(Path.Combine(m_Root, "readme.txt"), "x")
        ' Past the retention days: deleted from the server once it is held here.
        File.WriteAllBytes(Path.Combine(m_Root, "100999_0001_261101120000_9.dat"), {1, 2, 3})
        File.SetLastWriteTime(Path.Combine(m_Root, "100999_0001_261101120000_9.dat"), Date.Now.AddDays(-10))
        StartServer()

        Dim oServer As cFTPServer = NewServer()
        oServer.FileCleanupOn = True
        oServer.FileRetentionDays = 5
        AddHandler oServer.QueryFileExist,
            Sub(ByRef oSurvey As cSurveyDescription, ByRef bExists As Boolean)
                Assert.Equal("SPC Mini", oSurvey.LoggerType)
                Assert.Equal("204711", oSurvey.LoggerSerial)
                Assert.Equal(dStart, oSurvey.StartDate)
                oSurvey = KnownSurvey()
                bExists = True
            End Sub
        Using oAnswer As Timer = Answering("No")
            oServer.Synchronize()
        End Using

        Assert.Equal({"100123_0001_261201120000_1.dat"}, Directory.GetFiles(LocalFolder("Processed")).Select(AddressOf Path.GetFileName))
        Assert.Equal({"100123_0002_261201130000_9.dat", "100999_0001_261101120000_9.dat"}, Directory.GetFiles(LocalFolder("Failed")).Select(AddressOf Path.GetFileName).OrderBy(Function(s) s))
        Assert.Equal({"100123_0003_261201130000.txt"}, Directory.GetFiles(LocalFolder("Status")).Select(AddressOf Path.GetFileName))
        Assert.Equal("9.99,10.98,12.00,", File.ReadAllText(m_Surveys & "Known.csv"))
        Assert.False(File.Exists(Path.Combine(m_Root, "100999_0001_261101120000_9.dat")))
        Assert.True(File.Exists(Path.Combine(m_Root, "100123_0001_261201120000_1.dat")))
    End Sub

    ''' <summary>
    ''' A file of a known survey updates it when its sequence is above the highest processed one of
    ''' that unit, or when its session (the digit before .dat) differs from that file's.
    ''' </summary>
    <Fact>
    Public Sub SequenceAndSessionDecideWhetherAFileUpdatesTheSurvey()
        Dim oServer As New cFTPServer(m_ServerName)
        Dim dStart As Date = #12/1/2026 9:00:00 AM#
        AddHandler oServer.QueryFileExist,
            Sub(ByRef oSurvey As cSurveyDescription, ByRef bExists As Boolean)
                oSurvey = KnownSurvey()
                bExists = True
            End Sub
        File.WriteAllBytes(LocalFolder("Processed\100123_0005_261201120000_1.dat"), {0})

        File.WriteAllBytes(LocalFolder("100123_0004_261201130000_1.dat"), MiniFile("204711", dStart, {333}))
        Using oAnswer As Timer = Answering("No")
            oServer.ProcessFiles()
        End Using
        Assert.False(File.Exists(m_Surveys & "Known.csv"))
        Assert.True(File.Exists(LocalFolder("Processed\100123_0004_261201130000_1.dat")))

        File.WriteAllBytes(LocalFolder("100123_0006_261201140000_1.dat"), MiniFile("204711", dStart, {333}))
        Using oAnswer As Timer = Answering("No")
            oServer.ProcessFiles()
        End Using
        Assert.Equal("9.99,", File.ReadAllText(m_Surveys & "Known.csv"))

        File.Delete(m_Surveys & "Known.csv")
        File.WriteAllBytes(LocalFolder("Processed\100123_0009_261201150000_2.dat"), {0})
        File.WriteAllBytes(LocalFolder("100123_0007_261201160000_1.dat"), MiniFile("204711", dStart, {666}))
        Using oAnswer As Timer = Answering("No")
            oServer.ProcessFiles()
        End Using
        Assert.Equal("19.98,", File.ReadAllText(m_Surveys & "Known.csv"))
    End Sub

    ''' <summary>
    ''' A unit with no survey yet: accepted, the logger read from the file goes to the download
    ''' forms in FTP mode; declined, the file is dropped.
    ''' </summary>
    <Fact>
    Public Sub AFileOfANewUnitAsksForANewSurvey()
        Dim oServer As New cFTPServer(m_ServerName)
        Dim oRequested As ILogger = Nothing
        AddHandler oServer.QueryFileExist, Sub(ByRef oSurvey As cSurveyDescription, ByRef bExists As Boolean) bExists = False
        AddHandler oServer.DownloadLoggerRequest, Sub(oLogger As ILogger) oRequested = oLogger

        File.WriteAllBytes(LocalFolder("100123_0001_261201120000_1.dat"), MiniFile("204711", #12/1/2026 9:00:00 AM#, {333}))
        Using oAnswer As Timer = Answering("No")
            oServer.ProcessFiles()
        End Using
        Assert.Null(oRequested)
        Assert.Empty(Directory.GetFiles(LocalFolder("")))
        Assert.Empty(Directory.GetFiles(LocalFolder("Processed")))

        File.WriteAllBytes(LocalFolder("100123_0001_261201120000_1.dat"), MiniFile("204711", #12/1/2026 9:00:00 AM#, {333}))
        Using oAnswer As Timer = Answering("Yes")
            oServer.ProcessFiles()
        End Using
        Assert.Equal("204711", oRequested.SerialNumber)
        Assert.Equal("Site A", oRequested.LoggerName)
        Assert.Equal(CInt(LoggerDownloadMode.FTPSite), oRequested.DownloadMode)
        Assert.True(File.Exists(LocalFolder("Processed\100123_0001_261201120000_1.dat")))
    End Sub

    ''' <summary>
    ''' As frmSetUpRENLABEX's Set and frmStatusRENLABEX do: the schedule written to the unit
    ''' comes back in its status, with its clock, modem and connected logger.
    ''' </summary>
    <Fact>
    Public Sub RenlabexKeepsItsScheduleAndReportsItsStatus()
        Dim oUnit As cRENLABEX = StartUnit(97)

        Assert.True(oUnit.WriteDataCollectionSettings(30, 14, 3, 7))
        Assert.True(oUnit.ReadStatus(1))

        Assert.Equal("100123", oUnit.SerialNumber)
        Assert.Equal(30, oUnit.CollectionStartMinute)
        Assert.Equal(14, oUnit.CollectionStartHour)
        Assert.Equal(3, oUnit.CollectionStartDayDate)
        Assert.Equal(7, oUnit.CollectionInterval)
        Assert.Equal(Date.Today.AddHours(14).AddMinutes(30), oUnit.NextLoggingTime)
        Assert.Equal(CByte(E_LOGGERTYPE.SPC_MINI), oUnit.ConnectedLoggerType)
        Assert.Equal(New ApplicationStrings().RENLABEXCodeNoStatus, oUnit.ModemStatusCodeText)
        Assert.InRange(CInt(oUnit.ModemSignalStrength), 10, 31)
        Assert.InRange((oUnit.LoggerDate - Date.Now).TotalSeconds, -5, 5)
    End Sub

    ''' <summary>
    ''' The internet settings written to the unit read back, and the FTP server they name is
    ''' found among the program's servers by host and user.
    ''' </summary>
    <Fact>
    Public Sub RenlabexKeepsItsInternetSettings()
        Dim oServer As New cFTPServer("Local")
        oServer.URL = "127.0.0.1:2121"
        oServer.UserName = "renlabex"
        Call New cFTPServerManager().AddServer(oServer)
        Dim oUnit As cRENLABEX = StartUnit(98)

        Assert.True(oUnit.WriteInternetSettings("mobile.o2.co.uk", "web", "pass", "127.0.0.1", "/data", "renlabex", "secret"))
        Assert.True(oUnit.ReadInternetSettings(1))

        Assert.Equal("mobile.o2.co.uk", oUnit.NetworkAPN)
        Assert.Equal("web", oUnit.NetworkUsername)
        Assert.Equal("pass", oUnit.NetworkPassword)
        Assert.Equal("127.0.0.1", oUnit.FTPServer.URL)
        Assert.Equal("/data", oUnit.FTPServer.Directory)
        Assert.Equal("secret", oUnit.FTPServer.Password)
        Assert.Equal("Local", oUnit.FTPServer.ServerName)
    End Sub

    <Fact>
    Public Sub StatusReportReadsTheUnitsStatusFiles()
        Dim oServer As New cFTPServer(m_ServerName)
        File.WriteAllText(LocalFolder("Status\100123_001A_261201173000.txt"),
            "RENLABEX status" & vbCrLf & "Serial number: 100123" & vbCrLf & "External power connected" & vbCrLf &
            "SPC Mini 204711" & vbCrLf & "Transfer time: 17:30" & vbCrLf & "Transfer interval: 1 hour" & vbCrLf &
            "Date: 01/12/2026 17:30:00" & vbCrLf)
        Dim oTable As New DataTable
        For Each sColumn As String In {"Serial", "TimeStamp", "Sequence", "Power", "Logger", "TransferTime", "TransferInterval"}
            oTable.Columns.Add(sColumn)
        Next

        oServer.GetRENLABEXStatusReport(oTable)

        Dim oRow As DataRow = oTable.Rows(0)
        Assert.Equal("100123", oRow("Serial"))
        Assert.Equal("26", oRow("Sequence"))
        Assert.Equal(#12/1/2026 5:30:00 PM#.ToString, oRow("TimeStamp"))
        Assert.Equal("External power connected", oRow("Power"))
        Assert.Equal("SPC Mini 204711", oRow("Logger"))
        Assert.Equal("17:30", oRow("TransferTime"))
        Assert.Equal("1 hour", CStr(oRow("TransferInterval")).Trim())
    End Sub

End Class
