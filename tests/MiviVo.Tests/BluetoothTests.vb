Imports System.Windows.Forms
Imports GarviFen

''' <summary>
''' Bluetooth discovery of SPC Mini loggers stands behind the BlueTools licence, which
''' refuses the program's placeholder key.
''' </summary>
Public Class BluetoothTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "bluetooth-" & Guid.NewGuid().ToString("N")) & "/"

    Public Sub New()
        Directory.CreateDirectory(m_Folder & "Languages")
        LanguageLibrary.Initialise(m_Folder & "Languages", New ApplicationStrings(), "English")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>The start's Bluetooth step as frmMDIMain_Load runs it (frmBluetooth made and
    ''' initialised, then the logger tree built) meets the refusal: the start log (StartupLogging
    ''' on) records it, and the tree gets no Bluetooth node, with Discover SPC Mini turned off.</summary>
    <Fact>
    Public Sub TheStartMeetsTheLicenceRefusalAndGoesOnWithoutTheBluetoothNode()
        gobjStartLog = New cAppLog()
        gobjStartLog.Initialize(m_Folder, "StartUp")
        gobjStartLog.FileName = "TimeStamp"
        gobjStartLog.FlaggedOn = True

        Using oMain As New frmMDIMain(), oBluetooth As New frmBluetooth()
            oBluetooth.Initialize()

            Dim sLog As String = File.ReadAllText(Directory.GetFiles(m_Folder & "Logs/StartUp")(0))
            Assert.Contains("Licence key set.", sLog)
            Assert.Contains("Exception in frmBluetooth_Initialize.", sLog)
            Assert.Contains("Franson.BlueTools.BlueToolsException", sLog)
            Assert.DoesNotContain("Bluetooth manager referenced.", sLog)
            Assert.False(oBluetooth.tmrScan.Enabled)

            ' The tree's PC node, as BuildCOMTree starts it, then its Bluetooth step.
            oMain.treeLoggers.Nodes.Add("PC", My.Computer.Name, "PC", "PC")
            GetType(frmMDIMain).GetProperty("mfrmBluetooth", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(oMain, oBluetooth)
            GetType(frmMDIMain).GetMethod("AddBluetoothNode", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oMain, Nothing)

            Assert.False(oMain.treeLoggers.Nodes("PC").Nodes.ContainsKey("Bluetooth"))
            Assert.False(oMain.mnuLoggerDiscover.Enabled)
            Assert.False(oMain.tsbDiscover.Enabled)

            ' The COM and USB jobs allow discovery again after their dialogs: the scan timer's one
            ' tick ends in DoDiscovery's own handling (logged in the comms log) and the timer stays off.
            gobjCommsLog = New cAppLog()
            gobjCommsLog.Initialize(m_Folder, "Comms")
            gobjCommsLog.FileName = "TimeStamp"
            gobjCommsLog.FlaggedOn = True
            oBluetooth.AllowDiscovery(True)
            Dim t As Date = Date.Now.AddSeconds(5)
            Do While oBluetooth.tmrScan.Enabled AndAlso Date.Now < t
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            Assert.False(oBluetooth.tmrScan.Enabled)
            Assert.Contains("frmBluetooth_DoDiscovery exit", File.ReadAllText(Directory.GetFiles(m_Folder & "Logs/Comms")(0)))
        End Using
    End Sub

End Class
