' Polls on a timer for attached USB-serial loggers and removable drives, and keeps a list of the
' loggers currently present. Each tick counts devices through the FT_ functions and picks a logger
' type from each device's description. It then reads the device's COM port and, for some types,
' reads the serial number from the logger itself. New entries raise LoggerFound and entries not
' seen in a tick raise LoggerLost. GetLogger builds a logger object of the matching class from a
' listed entry, so it finds nothing until StartScan has been called and a tick has run.
Imports GarviFen
Public Class frmUSB

#Region "Class Level Variables"
    ''' <summary>
    ''' Loggers seen by the scan; each tick must set an entry's ActiveFlag or the entry is removed
    ''' with LoggerLost, and entries are matched through cLoggerDescription.Compare.
    ''' </summary>
    Private m_LoggerList As List(Of cLoggerDescription)
    ''' <summary>
    ''' Set once in the constructor from the current language and passed to cLogger in GetLogger.
    ''' </summary>
    Private m_appStrings As ApplicationStrings

#End Region

#Region "Events"
    ''' <summary>
    ''' Raised once per logger, in the tick where its type and serial number are first added to the
    ''' list.
    ''' </summary>
    Public Event LoggerFound(ByVal Logger As cLoggerDescription)
    ''' <summary>
    ''' Raised after the entry has left the list, so GetLogger called from a handler returns Nothing
    ''' for it.
    ''' </summary>
    Public Event LoggerLost(ByVal Logger As cLoggerDescription)
    ''' <summary>
    ''' Raised on every tick for every ready removable drive, not only newly inserted ones, so
    ''' handlers see the same drive every five seconds.
    ''' </summary>
    Public Event RemovableDriveFound(ByVal DriveName As String, ByVal VolumeLabel As String)
    Public Event NoRemovableDrivesFound()
#End Region

#Region "Constructor"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_appStrings = CType(LanguageLibrary.CurrentLanguage, ApplicationStrings)
        m_LoggerList = New List(Of cLoggerDescription)
    End Sub
#End Region

#Region "Properties"
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property
#End Region

#Region "Public Procedures"

    ''' <summary>
    ''' Declared without a return type, so callers get an Object to cast; it is Nothing when no
    ''' listed entry matches or the type has no branch below. The probe only carries the search key
    ''' for Compare and is then replaced by the found entry.
    ''' </summary>
    Public Function GetLogger(ByVal nLoggerType As Integer, ByVal SerialNumber As String)
        Dim objDesc As cLoggerDescription
        Dim objRENLABEX As cRENLABEX
        Dim objSPC As cLogger
        Dim objSPP As cSPP
        Dim objSPM As cSPMax2

        objDesc = New cLoggerDescription
        objDesc.LoggerType = nLoggerType
        objDesc.SerialNumber = SerialNumber
        objDesc = m_LoggerList.Find(AddressOf objDesc.Compare)
        If objDesc IsNot Nothing Then
            ' For SPC Pro the listed SerialNumber is the one the logger reported, so the object is
            ' built from SerialID, the chip serial stored by the scan.
            If nLoggerType = LoggerType.SPCPro Then
                objSPM = New cSPMax2(objDesc.SerialID, objDesc.Description)
                Return objSPM
            ElseIf nLoggerType = LoggerType.SPCMiniUSB Then
                objSPC = New cLogger(SerialNumber, objDesc.Description, LoggerType.SPCMiniUSB, AppStrings)
                objSPC.SetCOMPortNumber(objDesc.COMPortNumber)
                Return objSPC
            ElseIf nLoggerType = LoggerType.SPCPulse Then
                objSPP = New cSPP(SerialNumber, objDesc.Description)
                objSPP.SetCOMPortNumber(objDesc.COMPortNumber)
                Return objSPP
            ElseIf nLoggerType = LoggerType.RENLABEX Then
                objRENLABEX = New cRENLABEX
                objRENLABEX.SerialNumber = SerialNumber
                objRENLABEX.Description = objDesc.Description
                objRENLABEX.SetCOMPortNumber(objDesc.COMPortNumber)
                Return objRENLABEX
            End If

            ' Reached for matched entries of other types, such as Unrecognized ones added by the
            ' scan.
            Return Nothing
        Else
            Return Nothing
        End If

    End Function
#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Mark-and-sweep over m_LoggerList: clear every ActiveFlag, set it for each device found, then
    ''' drop entries still clear. Example: list holds A and B, scan sees B and C; B is marked, C is
    ''' added with LoggerFound, A is removed with LoggerLost.
    ''' </summary>
    Private Sub tmrScan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrScan.Tick
        Dim strTemp As String
        Dim nLoggerType As LoggerType
        Dim lpcbNumDevs As Integer
        Dim lpdwComPortNumber As Long
        Dim i As Integer
        Dim objLogger As cLoggerDescription
        Dim objNewLogger As cLoggerDescription
        Dim objFound As cLoggerDescription
        Dim objRENLABEX As cRENLABEX
        Dim objSPM As cSPMax2

        ' Stops further ticks while this scan opens ports and reads logger status, which can
        ' outlast the interval; the timer restarts at the end.
        tmrScan.Enabled = False

        For Each objLogger In m_LoggerList
            objLogger.ActiveFlag = False
        Next

        Try
            FT_Status = FT_GetNumberOfDevices(lpcbNumDevs, vbNullChar, &H80000000)

            ' On failure the tick ends with the timer back on, so no logger is reported lost and
            ' no drive check runs this time.
            If FT_Status <> 0 Then
                tmrScan.Enabled = True
                Exit Sub
            End If

            For i = 0 To lpcbNumDevs - 1
                ' The call fills a space-padded buffer and the text is cut at the first null; with
                ' no null, InStr gives 0, Left gets -1 and throws, and the Catch logs it.
                strTemp = Space(16)
                FT_Status = FT_GetDeviceString(i, strTemp, &H40000001)
                If FT_Status = 0 Then
                    FT_Serial_Number = Strings.Left(strTemp, InStr(1, strTemp, vbNullChar) - 1)
                    strTemp = Space(64) 'increase length if you need more
                    FT_Status = FT_GetDeviceString(i, strTemp, &H40000002)
                    If FT_Status = 0 Then
                        FT_Description = Strings.Left(strTemp, InStr(1, strTemp, vbNullChar) - 1)
                        ' Order matters: any description containing MINI is taken as Mini USB
                        ' before the exact matches are tried, and unmatched devices are still
                        ' listed as Unrecognized.
                        If FT_Description.ToUpper.Contains("MINI") Then
                            nLoggerType = LoggerType.SPCMiniUSB
                        ElseIf FT_Description.ToUpper = "FT232R USB UART" Or FT_Description.ToUpper = "SPC PULSE" Then
                            nLoggerType = LoggerType.SPCPulse
                        ElseIf FT_Description.ToUpper = "FT245R USB FIFO" Or FT_Description.ToUpper = "SPC PRO" Then
                            nLoggerType = LoggerType.SPCPro
                        ElseIf FT_Description.ToUpper = "SPC RENLABEX" Then
                            nLoggerType = LoggerType.RENLABEX
                        ElseIf FT_Description.ToUpper = "VNC1-A AS SLAVE" Then
                            nLoggerType = LoggerType.RENLABEX
                        Else
                            nLoggerType = LoggerType.Unrecognized
                        End If

                        ' Opened only to read the COM port and closed before any logger-level
                        ' read, which then goes through that port.
                        FT_Status = FT_OpenBySerialNumber(FT_Serial_Number, 1, FT_Handle)
                        If FT_Status = 0 Then

                            FT_Status = FT_GetComPortNumber(FT_Handle, lpdwComPortNumber)
                            If FT_Status = 0 Then

                                FT_Status = FT_Close(FT_Handle)
                                If FT_Status = 0 Then
                                    objNewLogger = New cLoggerDescription
                                    objNewLogger.LoggerType = CInt(nLoggerType)
                                    objNewLogger.Description = FT_Description
                                    objNewLogger.COMPortNumber = CInt(lpdwComPortNumber)
                                    ' RENLABEX and SPC Pro serial numbers come from the logger itself
                                    ' through a status read, not from the FTDI chip.
                                    If nLoggerType = LoggerType.RENLABEX Then
                                        objRENLABEX = New cRENLABEX
                                        Call objRENLABEX.SetCOMPortNumber(CInt(lpdwComPortNumber))
                                        Call objRENLABEX.ReadStatus(2)
                                        objNewLogger.SerialNumber = objRENLABEX.SerialNumber
                                    ElseIf nLoggerType = LoggerType.SPCPro Then
                                        objSPM = New cSPMax2(FT_Serial_Number, FT_Description)
                                        Call objSPM.RefreshStatus(3)
                                        objNewLogger.SerialNumber = objSPM.SerialNumber
                                        objNewLogger.SerialID = FT_Serial_Number
                                    Else
                                        objNewLogger.SerialNumber = FT_Serial_Number
                                    End If
                                    ' An empty serial number is neither added nor marked, so an
                                    ' existing entry for that device is swept out below.
                                    If objNewLogger.SerialNumber <> String.Empty Then
                                        ' A match only refreshes the flag, keeping the existing
                                        ' entry and its stored COM port.
                                        objFound = m_LoggerList.Find(AddressOf objNewLogger.Compare)
                                        If objFound IsNot Nothing Then
                                            objFound.ActiveFlag = True
                                        Else
                                            objNewLogger.ActiveFlag = True
                                            m_LoggerList.Add(objNewLogger)
                                            RaiseEvent LoggerFound(objNewLogger)
                                        End If
                                    End If
                                Else
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' Walks a copy because removing from a List inside For Each over it throws
            ' InvalidOperationException.
            For Each objLogger In m_LoggerList.ToArray()
                If objLogger.ActiveFlag = False Then
                    m_LoggerList.Remove(objLogger)
                    RaiseEvent LoggerLost(objLogger)
                End If
            Next

        Catch ex As Exception
            ' Logged and swallowed; the sweep is skipped this tick, but the drive check and timer
            ' restart still run.
            gobjCommsLog.Entry("Exception: frmUSB_tmrScan_Tick " & ex.Message)
        End Try

        'Check for removable drives
        Dim nNumRemovableDrives As Integer
        nNumRemovableDrives = 0
        Dim oDrive As IO.DriveInfo
        For Each oDrive In My.Computer.FileSystem.Drives
            ' IsReady is tested first because VolumeLabel cannot be read from a drive that is not
            ' ready.
            If oDrive.DriveType = IO.DriveType.Removable AndAlso oDrive.IsReady Then
                nNumRemovableDrives += 1
                RaiseEvent RemovableDriveFound(oDrive.Name, oDrive.VolumeLabel)
            End If
        Next
        If nNumRemovableDrives = 0 Then RaiseEvent NoRemovableDrivesFound()

        tmrScan.Enabled = True

    End Sub

#End Region

#Region "Public Procedures"
    ''' <summary>
    ''' With a 5000 ms interval the first scan runs five seconds after this call, not at once.
    ''' </summary>
    Public Sub StartScan()

        tmrScan.Interval = 5000
        tmrScan.Enabled = True

    End Sub

    ''' <summary>
    ''' Keeps the list, so loggers still attached on resume are not reported again, while ones
    ''' unplugged meanwhile raise LoggerLost on the next tick.
    ''' </summary>
    Public Sub SuspendScan()

        tmrScan.Enabled = False

    End Sub

    Public Sub Closedown()

        tmrScan.Enabled = False

    End Sub

#End Region

End Class
