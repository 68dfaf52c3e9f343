' Stand-in for the FTDI D2XX driver module D2XX_Unit_NET (FTD2XX.DLL declarations), used by
' frmUSB.vb, cLogger.vb, cSPMax2.vb, cRENLABEX.vb and frmMDIMain.4.vb/.6.vb. Written from those
' callers only, with the members they use. It is a Public Module in the global namespace, so its
' members are reached unqualified as well as through D2XX_Unit_NET.
'
' No FTDI driver exists here. The devices are the FTDI USB serial converters (USB vendor 0403)
' that Linux lists under /sys/bus/usb/devices with a ttyUSB port, and the simulated loggers
' (stubs/LoggerSim) that are running: each registers itself in $TMPDIR/powerpackpro-usb/<serial>
' with its description, serial, COM number, port path (a pty linked as COMn) and process id. An
' open device is read and written through its port. On a machine without them, FT_GetNumberOfDevices reports 0 with
' FT_OK, opening an unknown serial number gives FT_DEVICE_NOT_FOUND, and calls on a handle that
' is not open give FT_INVALID_HANDLE.
'
' The callers pass the first element of a Byte array ByRef (buf(0)) as the buffer, as the DLL
' declarations did; the bytes after it are reached with Unsafe.CopyBlock.

Imports System.IO
Imports System.IO.Ports
Imports System.Runtime.CompilerServices

Public Module D2XX_Unit_NET

    ' Status codes
    Public Const FT_OK As Integer = 0
    Private Const FT_INVALID_HANDLE As Integer = 1
    Private Const FT_DEVICE_NOT_FOUND As Integer = 2
    Private Const FT_DEVICE_NOT_OPENED As Integer = 3
    Private Const FT_IO_ERROR As Integer = 4
    Private Const FT_INVALID_PARAMETER As Integer = 6

    ' Flags of FT_GetDeviceString (FT_LIST_BY_INDEX with FT_OPEN_BY_SERIAL_NUMBER or
    ' FT_OPEN_BY_DESCRIPTION) and of FT_OpenBySerialNumber.
    Private Const FT_OPEN_BY_SERIAL_NUMBER As Integer = 1
    Private Const FT_OPEN_BY_DESCRIPTION As Integer = 2

    ' FT_Purge mask bits
    Private Const FT_PURGE_RX As Integer = 1
    Private Const FT_PURGE_TX As Integer = 2

    ' Variables the callers share
    Public FT_Status As Integer
    Public FT_Handle As Integer
    Public FT_RxQ_Bytes As Integer
    Public FT_Description As String
    Public FT_Serial_Number As String

    Private Class FtDevice
        Public SerialNumber As String
        Public Description As String
        Public PortName As String
        Public ComPortNumber As Integer
    End Class

    Private ReadOnly m_Lock As New Object()
    Private m_Devices As New List(Of FtDevice)
    Private ReadOnly m_Open As New Dictionary(Of Integer, SerialPort)
    Private ReadOnly m_OpenComPortNumber As New Dictionary(Of Integer, Integer)
    Private m_LastHandle As Integer

    ' Counts the devices attached now.
    Public Function FT_GetNumberOfDevices(ByRef lpcbNumDevs As Integer, ByVal pvArg1 As String, ByVal dwFlags As Integer) As Integer
        SyncLock m_Lock
            m_Devices = ScanDevices()
            lpcbNumDevs = m_Devices.Count
        End SyncLock
        Return FT_OK
    End Function

    ' The serial number or the description of device number lngDeviceIndex of the last count,
    ' ended by a null character.
    Public Function FT_GetDeviceString(ByVal lngDeviceIndex As Integer, ByRef lpszDeviceString As String, ByVal lngFlags As Integer) As Integer
        Dim objDevice As FtDevice
        SyncLock m_Lock
            If lngDeviceIndex < 0 OrElse lngDeviceIndex >= m_Devices.Count Then
                Return FT_DEVICE_NOT_FOUND
            End If
            objDevice = m_Devices(lngDeviceIndex)
        End SyncLock
        Select Case lngFlags And 3
            Case FT_OPEN_BY_SERIAL_NUMBER
                lpszDeviceString = objDevice.SerialNumber & vbNullChar
            Case FT_OPEN_BY_DESCRIPTION
                lpszDeviceString = objDevice.Description & vbNullChar
            Case Else
                Return FT_INVALID_PARAMETER
        End Select
        Return FT_OK
    End Function

    ' Opens the device with the serial number given (lngFlags = 1) and returns its handle.
    Public Function FT_OpenBySerialNumber(ByVal SerialNumber As String, ByVal lngFlags As Integer, ByRef lngHandle As Integer) As Integer
        Dim objDevice As FtDevice
        If lngFlags <> FT_OPEN_BY_SERIAL_NUMBER Then
            Return FT_INVALID_PARAMETER
        End If
        objDevice = ScanDevices().Find(Function(d) d.SerialNumber = SerialNumber)
        If objDevice Is Nothing Then
            Return FT_DEVICE_NOT_FOUND
        End If
        Dim objPort As New SerialPort(objDevice.PortName)
        Try
            objPort.Open()
        Catch ex As Exception
            Return FT_DEVICE_NOT_OPENED
        End Try
        SyncLock m_Lock
            m_LastHandle += 1
            m_Open.Add(m_LastHandle, objPort)
            m_OpenComPortNumber.Add(m_LastHandle, objDevice.ComPortNumber)
            lngHandle = m_LastHandle
        End SyncLock
        Return FT_OK
    End Function

    ' The number of the device's port (n of ttyUSBn, or of COMn for a simulated logger).
    Public Function FT_GetComPortNumber(ByVal lngHandle As Integer, ByRef lplngComPortNumber As Integer) As Integer
        Dim objPort As SerialPort = OpenPort(lngHandle)
        If objPort Is Nothing Then
            Return FT_INVALID_HANDLE
        End If
        SyncLock m_Lock
            lplngComPortNumber = m_OpenComPortNumber(lngHandle)
        End SyncLock
        Return FT_OK
    End Function

    Public Function FT_Close(ByVal lngHandle As Integer) As Integer
        Dim objPort As SerialPort = OpenPort(lngHandle)
        If objPort Is Nothing Then
            Return FT_INVALID_HANDLE
        End If
        SyncLock m_Lock
            m_Open.Remove(lngHandle)
            m_OpenComPortNumber.Remove(lngHandle)
        End SyncLock
        objPort.Close()
        Return FT_OK
    End Function

    ' Brings the device back to its starting state: nothing waits in either direction.
    Public Function FT_ResetDevice(ByVal lngHandle As Integer) As Integer
        Return FT_Purge(lngHandle, FT_PURGE_RX Or FT_PURGE_TX)
    End Function

    ' Throws away the bytes waiting to be read (mask bit 1) and to be sent (mask bit 2).
    Public Function FT_Purge(ByVal lngHandle As Integer, ByVal lngMask As Integer) As Integer
        Dim objPort As SerialPort = OpenPort(lngHandle)
        If objPort Is Nothing Then
            Return FT_INVALID_HANDLE
        End If
        Try
            If (lngMask And FT_PURGE_RX) <> 0 Then
                objPort.DiscardInBuffer()
            End If
            If (lngMask And FT_PURGE_TX) <> 0 Then
                objPort.DiscardOutBuffer()
            End If
        Catch ex As Exception
            Return FT_IO_ERROR
        End Try
        Return FT_OK
    End Function

    ' Sends lngBufferSize bytes starting at lpszBuffer.
    Public Function FT_Write_Bytes(ByVal lngHandle As Integer, ByRef lpszBuffer As Byte, ByVal lngBufferSize As Integer, ByRef lngBytesWritten As Integer) As Integer
        Dim objPort As SerialPort = OpenPort(lngHandle)
        lngBytesWritten = 0
        If objPort Is Nothing Then
            Return FT_INVALID_HANDLE
        End If
        If lngBufferSize <= 0 Then
            Return FT_OK
        End If
        Dim arrData(lngBufferSize - 1) As Byte
        Unsafe.CopyBlock(arrData(0), lpszBuffer, CUInt(lngBufferSize))
        Try
            objPort.Write(arrData, 0, lngBufferSize)
        Catch ex As Exception
            Return FT_IO_ERROR
        End Try
        lngBytesWritten = lngBufferSize
        Return FT_OK
    End Function

    ' Reads lngBufferSize bytes into the memory starting at lpszBuffer, waiting until they have
    ' all come (the driver's default, with no read timeout set).
    Public Function FT_Read_Bytes(ByVal lngHandle As Integer, ByRef lpszBuffer As Byte, ByVal lngBufferSize As Integer, ByRef lngBytesReturned As Integer) As Integer
        Dim objPort As SerialPort = OpenPort(lngHandle)
        lngBytesReturned = 0
        If objPort Is Nothing Then
            Return FT_INVALID_HANDLE
        End If
        If lngBufferSize <= 0 Then
            Return FT_OK
        End If
        Dim arrData(lngBufferSize - 1) As Byte
        Dim nRead As Integer = 0
        Try
            Do While nRead < lngBufferSize
                nRead += objPort.Read(arrData, nRead, lngBufferSize - nRead)
            Loop
        Catch ex As Exception
            Return FT_IO_ERROR
        End Try
        If nRead > 0 Then
            Unsafe.CopyBlock(lpszBuffer, arrData(0), CUInt(nRead))
        End If
        lngBytesReturned = nRead
        Return FT_OK
    End Function

    ' The number of received bytes waiting to be read.
    Public Function FT_GetQueueStatus(ByVal lngHandle As Integer, ByRef lngRxBytes As Integer) As Integer
        Dim objPort As SerialPort = OpenPort(lngHandle)
        If objPort Is Nothing Then
            Return FT_INVALID_HANDLE
        End If
        Try
            lngRxBytes = objPort.BytesToRead
        Catch ex As Exception
            Return FT_IO_ERROR
        End Try
        Return FT_OK
    End Function

    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    Private Function OpenPort(ByVal lngHandle As Integer) As SerialPort
        Dim objPort As SerialPort = Nothing
        SyncLock m_Lock
            m_Open.TryGetValue(lngHandle, objPort)
        End SyncLock
        Return objPort
    End Function

    ' The FTDI USB devices, then the simulated loggers.
    Private Function ScanDevices() As List(Of FtDevice)
        Dim lstDevices As List(Of FtDevice) = ScanFtdiDevices()
        lstDevices.AddRange(ScanSimulatedUnits())
        Return lstDevices
    End Function

    ' The FTDI USB devices that have a ttyUSB port: each USB device folder with idVendor 0403 has
    ' interface folders ("1-2:1.0") holding the port's folder ("ttyUSB0").
    Private Function ScanFtdiDevices() As List(Of FtDevice)
        Const strUsb As String = "/sys/bus/usb/devices"
        Dim lstDevices As New List(Of FtDevice)
        Try
            If Not Directory.Exists(strUsb) Then
                Return lstDevices
            End If
            For Each strDevice As String In Directory.GetDirectories(strUsb)
                If ReadAttribute(strDevice, "idVendor") = "0403" Then
                    For Each strInterface As String In Directory.GetDirectories(strDevice, Path.GetFileName(strDevice) & ":*")
                        For Each strTty As String In Directory.GetDirectories(strInterface, "ttyUSB*")
                            lstDevices.Add(New FtDevice With {
                                .SerialNumber = ReadAttribute(strDevice, "serial"),
                                .Description = ReadAttribute(strDevice, "product"),
                                .PortName = "/dev/" & Path.GetFileName(strTty),
                                .ComPortNumber = Integer.Parse(Path.GetFileName(strTty).Substring("ttyUSB".Length))})
                        Next
                    Next
                End If
            Next
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
        Return lstDevices
    End Function

    ' The simulated loggers whose process is still running.
    Private Function ScanSimulatedUnits() As List(Of FtDevice)
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "powerpackpro-usb")
        Dim lstDevices As New List(Of FtDevice)
        Try
            If Not Directory.Exists(strFolder) Then
                Return lstDevices
            End If
            For Each strFile As String In Directory.GetFiles(strFolder)
                Dim arrLines() As String = File.ReadAllLines(strFile)
                If arrLines.Length >= 5 AndAlso Directory.Exists("/proc/" & arrLines(4)) Then
                    lstDevices.Add(New FtDevice With {
                        .Description = arrLines(0),
                        .SerialNumber = arrLines(1),
                        .ComPortNumber = Integer.Parse(arrLines(2)),
                        .PortName = arrLines(3)})
                End If
            Next
        Catch ex As IOException
        Catch ex As UnauthorizedAccessException
        End Try
        Return lstDevices
    End Function

    Private Function ReadAttribute(ByVal strFolder As String, ByVal strName As String) As String
        Dim strFile As String = Path.Combine(strFolder, strName)
        If Not File.Exists(strFile) Then
            Return String.Empty
        End If
        Return File.ReadAllText(strFile).Trim()
    End Function

End Module
