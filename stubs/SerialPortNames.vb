' Stand-in for one member of the Visual Basic run-time: My.Computer.Ports.SerialPortNames
' (Microsoft.VisualBasic.Devices.Ports), which frmMDIMain.4.vb BuildCOMTree lists as COM nodes.
' Under Mono on Unix the run-time lists /dev/tty* device names, which the program can neither scan
' nor open as "COM" & n; Mono opens "COMn" as the file of that name in the current folder, so on
' Unix the COMn entries of that folder are the serial ports. On Windows it is the run-time's list.
' Compiled into MiviVo.vbproj (My.MyComputer is the program's own partial class), not into Stubs.

Namespace My

    Partial Friend Class MyComputer

        Private ReadOnly m_Ports As New MyPorts()

        Public Shadows ReadOnly Property Ports As MyPorts
            Get
                Return m_Ports
            End Get
        End Property

    End Class

    Friend Class MyPorts
        Inherits Microsoft.VisualBasic.Devices.Ports

        Public Shadows ReadOnly Property SerialPortNames As ObjectModel.ReadOnlyCollection(Of String)
            Get
                If Environment.OSVersion.Platform <> PlatformID.Unix Then Return MyBase.SerialPortNames
                Dim lstNames As New List(Of String)
                For Each sPath As String In IO.Directory.GetFileSystemEntries(Environment.CurrentDirectory, "COM*")
                    Dim sName As String = IO.Path.GetFileName(sPath)
                    If sName.Length > 3 AndAlso sName.Substring(3).All(AddressOf Char.IsDigit) Then lstNames.Add(sName)
                Next
                Return New ObjectModel.ReadOnlyCollection(Of String)(lstNames)
            End Get
        End Property

    End Class

End Namespace
