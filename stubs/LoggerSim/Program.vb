' Simulated logger (stand-in for one SPC Mini, SPC Pulse, SPC Pro or RENLABEX unit on a USB port).
'   mono LoggerSim.exe <mini|pulse|pro|renlabex> <n> [serial] [--dir <folder>]
' makes a pseudo-terminal pair with socat, links the program's end as <folder>/COM<n> (the program
' opens "COM" & n in its working folder; <folder> is this exe's folder unless --dir names one) and
' the unit's end as <folder>/.sim<n>, and answers on it as the unit. It registers the unit for the
' FTDI stand-in (stubs/FTD2XX.vb) in $TMPDIR/powerpackpro-usb/<serial>: description, serial, COM
' number, port path and process id, one a line. Stopping it (Ctrl+C, SIGTERM) removes the file and
' the links. A line "stop" on its input stops the unit logging, as its switch does.
Imports System.Diagnostics
Imports System.Threading

Public Module Program

    Private ReadOnly m_Lock As New Object()
    Private m_Socat As Process
    Private m_RegistrationFile As String
    Private m_Links() As String
    Private m_Cleaned As Boolean

    ' The folder the FTDI stand-in reads the registrations from.
    Public ReadOnly Property RegistrationFolder As String
        Get
            Return Path.Combine(Path.GetTempPath(), "powerpackpro-usb")
        End Get
    End Property

    Public Function Main(args() As String) As Integer
        Dim lstArgs As New List(Of String)
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim i As Integer = 0
        Do While i < args.Length
            If args(i) = "--dir" AndAlso i + 1 < args.Length Then
                strDir = args(i + 1)
                i += 2
            Else
                lstArgs.Add(args(i))
                i += 1
            End If
        Loop
        Dim nCOM As Integer
        If lstArgs.Count < 2 OrElse Not Integer.TryParse(lstArgs(1), nCOM) OrElse nCOM < 1 Then
            Console.Error.WriteLine("usage: mono LoggerSim.exe <mini|pulse|pro|renlabex> <n> [serial] [--dir <folder>]")
            Return 2
        End If
        Dim objUnit As SimUnit = MakeUnit(lstArgs(0).ToLowerInvariant())
        If objUnit Is Nothing Then
            Console.Error.WriteLine("unknown kind " & lstArgs(0) & " (mini, pulse, pro, renlabex)")
            Return 2
        End If
        If lstArgs.Count > 2 Then
            objUnit.Serial = lstArgs(2)
        ElseIf TypeOf objUnit Is SimMini Then
            ' An SPC Mini's serial is a number with no leading zero, 100000 plus n: the program
            ' keys the unit's USB node by it and finds the node again by its Val.
            objUnit.Serial = (100000 + nCOM).ToString()
        ElseIf String.IsNullOrEmpty(objUnit.Serial) Then
            objUnit.Serial = lstArgs(0).Substring(0, 2).ToUpperInvariant() & nCOM.ToString("0000")
        End If
        Return Run(objUnit, nCOM, Path.GetFullPath(strDir))
    End Function

    Public Function MakeUnit(strKind As String) As SimUnit
        Select Case strKind
            Case "mini"
                Return New SimMini()
            Case "pulse"
                Return New SimPulse()
            Case "pro"
                Return New SimPro()
            Case "renlabex"
                Return New SimRenlabex()
        End Select
        Return Nothing
    End Function

    Private Function Run(objUnit As SimUnit, nCOM As Integer, strDir As String) As Integer
        Dim strPort As String = Path.Combine(strDir, "COM" & nCOM)
        Dim strSim As String = Path.Combine(strDir, ".sim" & nCOM)
        m_Links = {strPort, strSim}

        m_Socat = Process.Start(New ProcessStartInfo("socat", String.Format("pty,raw,echo=0,link=""{0}"" pty,raw,echo=0,link=""{1}""", strPort, strSim)) With {.UseShellExecute = False})
        Dim datGiveUp As Date = Date.Now.AddSeconds(5)
        Do Until File.Exists(strPort) AndAlso File.Exists(strSim)
            If m_Socat.HasExited OrElse Date.Now > datGiveUp Then
                Console.Error.WriteLine("socat made no pty pair at " & strPort)
                Return 1
            End If
            Thread.Sleep(20)
        Loop

        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub(s, e) CleanUp()
        AddHandler Console.CancelKeyPress, Sub(s, e)
                                               CleanUp()
                                           End Sub
        WatchTerminate()

        ' The unit's end, and a second handle on the program's end that keeps the pty alive
        ' while the program has its port closed (it opens and closes it for each command).
        Dim objSim As New FileStream(strSim, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        Dim objKeep As New FileStream(strPort, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)

        Directory.CreateDirectory(RegistrationFolder)
        m_RegistrationFile = Path.Combine(RegistrationFolder, objUnit.Serial)
        File.WriteAllLines(m_RegistrationFile, {objUnit.Description, objUnit.Serial, nCOM.ToString(), strPort, Process.GetCurrentProcess().Id.ToString()})
        Console.WriteLine("{0} {1} on COM{2} ({3})", objUnit.Description, objUnit.Serial, nCOM, strPort)

        Dim lstReceived As New List(Of Byte)
        Dim objReader As New Thread(Sub()
                                        Dim arrBuf(4095) As Byte
                                        Do
                                            Dim n As Integer
                                            Try
                                                n = objSim.Read(arrBuf, 0, arrBuf.Length)
                                            Catch ex As IOException
                                                Exit Do
                                            End Try
                                            If n <= 0 Then Exit Do
                                            SyncLock m_Lock
                                                For j As Integer = 0 To n - 1
                                                    lstReceived.Add(arrBuf(j))
                                                Next
                                            End SyncLock
                                        Loop
                                    End Sub)
        objReader.IsBackground = True
        objReader.Start()

        Dim objSwitch As New Thread(Sub()
                                        Do
                                            Dim strLine As String = Console.ReadLine()
                                            If strLine Is Nothing Then Exit Do
                                            If strLine.Trim().ToLowerInvariant() = "stop" AndAlso (TypeOf objUnit Is SimSpc OrElse TypeOf objUnit Is SimPro) Then
                                                SyncLock m_Lock
                                                    If TypeOf objUnit Is SimPro Then
                                                        DirectCast(objUnit, SimPro).StopLogging()
                                                    Else
                                                        DirectCast(objUnit, SimSpc).StopLogging()
                                                    End If
                                                End SyncLock
                                                Console.WriteLine("logging stopped")
                                            End If
                                        Loop
                                    End Sub)
        objSwitch.IsBackground = True
        objSwitch.Start()

        ' A command left incomplete for a second is dropped (the program timed out on it).
        Dim nLastCount As Integer = 0
        Dim datLastChange As Date = Date.Now
        Do Until m_Socat.HasExited
            Dim lstReply As New List(Of Byte)
            SyncLock m_Lock
                objUnit.Tick(Date.Now)
                Do While lstReceived.Count > 0
                    Dim nUsed As Integer = objUnit.Answer(lstReceived, lstReply)
                    If nUsed <= 0 Then Exit Do
                    lstReceived.RemoveRange(0, Math.Min(nUsed, lstReceived.Count))
                Loop
                If lstReceived.Count <> nLastCount Then
                    nLastCount = lstReceived.Count
                    datLastChange = Date.Now
                ElseIf nLastCount > 0 AndAlso (Date.Now - datLastChange).TotalSeconds > 1 Then
                    lstReceived.Clear()
                    nLastCount = 0
                End If
            End SyncLock
            If lstReply.Count > 0 Then
                objSim.Write(lstReply.ToArray(), 0, lstReply.Count)
                objSim.Flush()
            Else
                Thread.Sleep(20)
            End If
        Loop
        GC.KeepAlive(objKeep)
        CleanUp()
        Return 0
    End Function

    ' SIGTERM, SIGHUP and SIGINT through Mono.Posix (present with Mono), so kill and Ctrl+C remove the
    ' registration.
    Private Sub WatchTerminate()
        Dim objPosix As Reflection.Assembly
        Try
            objPosix = Reflection.Assembly.Load("Mono.Posix, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756")
        Catch ex As Exception
            Return
        End Try
        Dim tSignal As Type = objPosix.GetType("Mono.Unix.UnixSignal")
        Dim tSignum As Type = objPosix.GetType("Mono.Unix.Native.Signum")
        Dim arrNames() As String = {"SIGTERM", "SIGHUP", "SIGINT"}
        Dim arrSignals As Array = Array.CreateInstance(tSignal, arrNames.Length)
        For i As Integer = 0 To arrNames.Length - 1
            arrSignals.SetValue(Activator.CreateInstance(tSignal, [Enum].Parse(tSignum, arrNames(i))), i)
        Next
        Dim objWaitAny As Reflection.MethodInfo = tSignal.GetMethod("WaitAny", New Type() {arrSignals.GetType()})
        Dim objWatcher As New Thread(Sub()
                                         objWaitAny.Invoke(Nothing, New Object() {arrSignals})
                                         CleanUp()
                                         Environment.Exit(0)
                                     End Sub)
        objWatcher.IsBackground = True
        objWatcher.Start()
    End Sub

    Private Sub CleanUp()
        SyncLock m_Lock
            If m_Cleaned Then Return
            m_Cleaned = True
        End SyncLock
        Try
            If m_RegistrationFile IsNot Nothing Then File.Delete(m_RegistrationFile)
        Catch ex As IOException
        End Try
        Try
            If m_Socat IsNot Nothing AndAlso Not m_Socat.HasExited Then m_Socat.Kill()
        Catch ex As InvalidOperationException
        End Try
        ' socat, killed, leaves its links.
        For Each strLink As String In m_Links
            Try
                File.Delete(strLink)
            Catch ex As IOException
            End Try
        Next
    End Sub

End Module
