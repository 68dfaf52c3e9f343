' Shows a dialog that looks for a logger device on one serial port and lets the user choose what
' to do with it. Setting COMPort opens the port at 115200 baud, no parity, 8 data bits and one
' stop bit, and hands it to the single cLogger. SetSearchMode starts the scan timer, which polls
' until the device answers; SetFoundMode then shows the device and lets the timeout timer watch
' for it going away. The owner learns of results through the DeviceFound, DeviceLost and
' LoggerNameChanged events and through the DialogResult each button sets. Closedown stops both
' timers for good, while SuspendComms only pauses them.
Option Strict Off
Option Explicit On

Imports System.IO.Ports

Public Class frmCOMPort

    ''' <summary>
    ''' Raised only when mobjLoggers reports a name change.
    ''' </summary>
    Public Event LoggerNameChanged(ByVal strNewName As String, ByVal strLoggerKey As String)
    Public Event DeviceFound(ByVal strKey As String, ByVal strName As String)
    Public Event DeviceLost(ByVal strKey As String)

    Private m_appStrings As ApplicationStrings
    ''' <summary>
    ''' Set only by Closedown. Once true, neither tick handler turns its timer back on.
    ''' </summary>
    Private mbKillFlag As Boolean
    ''' <summary>
    ''' Holds -1 after a failed port open in the COMPort setter.
    ''' </summary>
    Private mnCOMPort As Integer

    Private WithEvents mobjLoggers As cLoggers
    Private WithEvents mobjLogger As cLogger

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' One button is Cancel in search mode and Setup in found mode. Its text decides the
        ' result: Cancel gives Cancel, Setup gives OK.
        If cmdCancel.Text = AppStrings.ComPortCancelButton Then
            Me.DialogResult = DialogResult.Cancel
        Else
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub cmdStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStatus.Click
        ' Retry asks the caller for a status request, and the download button's Yes asks for a
        ' download.
        Me.DialogResult = DialogResult.Retry

    End Sub

    Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownload.Click
        Me.DialogResult = DialogResult.Yes

    End Sub

    Public Function GetLogger() As cLogger

        Return mobjLogger

    End Function


    ''' <summary>
    ''' The timer is stopped first so a slow status check cannot trigger another tick. It is turned
    ''' back on at the end unless Closedown has run.
    ''' </summary>
    Private Sub tmrTimeout_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTimeout.Tick

        tmrTimeout.Enabled = False

        If Me.Visible Then

            ' While the form is visible, a false result from RefreshStatus(3) means no reply. The
            ' device is reported lost, taken off the list, and the form closes.
            If mobjLogger IsNot Nothing Then
                'This was poll logger if not visible. But cos I need the response data from the logger
                'monitor class to get the Logger name and key, I will check Radio Status only.

                If mobjLogger.RefreshStatus(3) = False Then

                    'Device missing
                    RaiseEvent DeviceLost(mobjLogger.Key)

                    cboLoggers.Items.Remove(mobjLogger.LoggerName)
                    Me.Close()

                End If

            End If

        Else

            'Check timeout of logger
            If DateDiff(DateInterval.Second, mobjLogger.LastReplyTime, Date.Now) > 45 Then
                ' When the form is hidden, the code uses the last reply time instead. For example,
                ' a last reply 46 seconds ago is more than 45, so the device counts as lost.
                RaiseEvent DeviceLost(mobjLogger.Key)
                cboLoggers.Items.Remove(mobjLogger.LoggerName)
            End If

        End If

        If mbKillFlag = False Then
            tmrTimeout.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' To stop timer events while other operations are being carried out
    ''' </summary>
    Public Sub SuspendComms()

        tmrScan.Enabled = False
        tmrTimeout.Enabled = False

    End Sub

    Public Property COMPort() As Integer
        Get
            Return mnCOMPort

        End Get
        Set(ByVal Value As Integer)

            mnCOMPort = Value
            ' The title changes before the port is opened, so it shows the port number even if
            ' opening fails.
            Text = AppStrings.ComPortFormTitle & Value

            Try

                ' A new port is opened when none exists, when the port's name differs, or when the
                ' same port is closed. A port that is already open with the right name is kept.
                If mobjLogger.GetCOMPort Is Nothing Then

                    mobjLogger.SetCOMPort(mnCOMPort, My.Computer.Ports.OpenSerialPort("COM" & _
                    mnCOMPort.ToString, 115200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One))

                Else
                    If mobjLogger.GetCOMPort.PortName <> "COM" & mnCOMPort.ToString Then
                        'Close current port, then set COM port
                        mobjLogger.GetCOMPort.Close()
                        mobjLogger.SetCOMPort(mnCOMPort, My.Computer.Ports.OpenSerialPort("COM" & _
                        mnCOMPort.ToString, 115200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One))

                    ElseIf mobjLogger.GetCOMPort.IsOpen = False Then
                        'Port may not be open, so set it to current port
                        mobjLogger.SetCOMPort(mnCOMPort, My.Computer.Ports.OpenSerialPort("COM" & _
                        mnCOMPort.ToString, 115200, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One))

                    End If

                End If

                ' Replaces any earlier collection with one that holds this logger, so name changes
                ' reach mobjLoggers_LoggerNameChanged.
                mobjLoggers = New cLoggers
                mobjLoggers.Add(mobjLogger)

            Catch ex As Exception
                ' On failure, both the form and the logger are left with port -1 and no port
                ' object.
                mnCOMPort = -1
                mobjLogger.SetCOMPort(-1, Nothing)
                gobjCommsLog.Entry("frmCOMPort_COMPort exception: " & ex.Message)

            End Try

        End Set
    End Property


    Private Sub tmrScan_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrScan.Tick

        tmrScan.Enabled = False
        ' SetSearchMode starts scanning with a 1 ms interval, so the first scan is almost at once.
        ' Later scans come every 3 seconds.
        tmrScan.Interval = 3000 'Just in case it's 1
        ' A true result means the device answered. SetFoundMode keeps scanning off, and a false
        ' result re-arms the scan unless the form was killed.
        If mobjLogger.RefreshStatus(2) = True Then

            RaiseEvent DeviceFound(mobjLogger.Key, mobjLogger.LoggerName)
            cboLoggers.Items.Add(mobjLogger.LoggerName)

            SetFoundMode()

        Else
            If mbKillFlag = False Then
                tmrScan.Enabled = True

            End If
        End If
        ' Lets the form handle waiting messages after the status call.
        Application.DoEvents()

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()
        ' Must come after PopulateString, because it needs AppStrings. The COMPort setter and both
        ' timers use this logger.
        mobjLogger = New cLogger(AppStrings)

    End Sub
    Private Sub PopulateString()
        ' Reads the current language's strings. The mode methods call this again, so they pick up
        ' a language change.
        m_appStrings = DirectCast(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)

        cmdCancel.Text = AppStrings.ComPortCancelButton
        cmdDownload.Text = AppStrings.ComPortDownloadButton
        cmdStatus.Text = AppStrings.ComPortStatusButton
    End Sub

    Public Sub Closedown()

        tmrScan.Enabled = False
        tmrTimeout.Enabled = False
        mbKillFlag = True
    End Sub

    Public Sub SetSearchMode()
        PopulateString()
        PictureBox1.Visible = True
        Label1.Text = AppStrings.ComPortLabel1

        lblDiscover.Text = AppStrings.ComPortLabelDiscoverSearch

        cmdCancel.Text = AppStrings.ComPortCancelButton

        'Set timeout to 12 seconds for this check.
        tmrTimeout.Interval = 12000
        tmrTimeout.Enabled = True

        PanelLoggerPic.Visible = False
        cboLoggers.Visible = False
        cmdDownload.Visible = False
        cmdStatus.Visible = False

        tmrTimeout.Enabled = False
        tmrScan.Interval = 1
        tmrScan.Enabled = True

    End Sub

    ''' <summary>
    ''' Selects the first listed logger, if there is one. The timeout check then runs every 15
    ''' seconds.
    ''' </summary>
    Public Sub SetFoundMode()

        PopulateString()

        tmrScan.Enabled = False

        PictureBox1.Visible = False
        PanelLoggerPic.Visible = True
        If cboLoggers.Items.Count > 0 Then
            cboLoggers.SelectedIndex = 0
        End If
        cboLoggers.Visible = True
        cmdCancel.Text = AppStrings.ComPortSetupButton
        cmdDownload.Visible = True
        cmdStatus.Visible = True
        lblDiscover.Text = AppStrings.ComPortLabelDiscoverFound
        Label1.Text = Nothing

        'Set timeout to 15 seconds for this check.
        tmrTimeout.Interval = 15000
        tmrTimeout.Enabled = True

    End Sub
    Private Sub mobjLoggers_LoggerNameChanged(ByVal strNewName As String, ByVal strLoggerKey As String) Handles mobjLoggers.LoggerNameChanged

        ' Passes the collection's event on to the form's owner.
        RaiseEvent LoggerNameChanged(strNewName, strLoggerKey)

    End Sub

End Class
