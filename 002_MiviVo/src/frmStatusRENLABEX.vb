' A status window for a cRENLABEX device showing its battery voltage, modem signal, logger type,
' log status, serial number, modem status code, connected logger and next logging time. The
' constructor fills every label with text for the current language. The caller then passes the
' device to SetRENLABEX, which reads its status once and shows it. After the form loads, a timer
' reads the status again every five seconds and refreshes the display only when ReadStatus returns
' True.
Option Strict On
Option Explicit On

Public Class frmStatusRENLABEX
    ''' <summary>
    ''' Shared by SetRENLABEX, the timer and ShowStatus; stays Nothing until SetRENLABEX is called.
    ''' </summary>
    Private m_RENLABEX As cRENLABEX
    Private m_appStrings As ApplicationStrings

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Private Sub frmStatusRENLABEX_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Interval = 5000
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped while the device is read and started again afterwards, so each
        ' five-second wait begins after the previous read has finished.
        Timer1.Enabled = False
        ' Ticks that fire before SetRENLABEX has supplied a device are skipped.
        If Not m_RENLABEX Is Nothing Then
            If m_RENLABEX.ReadStatus(2) Then
                ShowStatus()
            End If
        End If
        Timer1.Enabled = True
    End Sub

    Public Sub SetRENLABEX(ByRef oRENLABEX As cRENLABEX)
        m_RENLABEX = oRENLABEX
        ' Unlike the timer, this path shows the status whatever ReadStatus returns.
        m_RENLABEX.ReadStatus(2)
        ShowStatus()
    End Sub

    ''' <summary>
    ''' m_RENLABEX must be set before this runs.
    ''' </summary>
    Private Sub ShowStatus()
        ' The maximum grows to fit the voltage so that Value stays in range. At 12.6 V the maximum
        ' and value are both CInt(12.6) = 13; at 3.2 V the maximum stays 4 and the value is 3.
        If m_RENLABEX.BatteryVoltage > 4 Then
            TrackBarBattery.Maximum = CInt(m_RENLABEX.BatteryVoltage)
        Else
            TrackBarBattery.Maximum = 4
        End If
        TrackBarBattery.Minimum = 0
        TrackBarBattery.TickFrequency = 1
        TrackBarBattery.Value = CInt(m_RENLABEX.BatteryVoltage)

        lblVoltage.Text = "Battery Voltage: " & Format(m_RENLABEX.BatteryVoltage, "0.00")

        TrackBarModem.Maximum = 31
        TrackBarModem.Minimum = 0
        TrackBarModem.Value = m_RENLABEX.ModemSignalStrength
        lblLoggerType.Text = CStr(m_RENLABEX.LoggerType)
        lblLogStatus.Text = CStr(m_RENLABEX.LogStatus)
        lblSerialNumber.Text = m_RENLABEX.SerialNumber
        lblModemStatusCode.Text = m_RENLABEX.ModemStatusCodeText

        ' Any logger type not listed here is shown as "Unknown".
        Select Case m_RENLABEX.ConnectedLoggerType
            Case E_LOGGERTYPE.None
                lblConnectedLogger.Text = "None"
            Case E_LOGGERTYPE.SPC_MINI
                lblConnectedLogger.Text = "SPC Mini"
            Case E_LOGGERTYPE.SPC_PULSE
                lblConnectedLogger.Text = "SPC Pulse"
            Case E_LOGGERTYPE.SPC_PRO
                lblConnectedLogger.Text = "SPC Pro"
            Case Else
                lblConnectedLogger.Text = "Unknown"
        End Select
        lblNextLoggingTime.Text = CStr(m_RENLABEX.NextLoggingTime)
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()
    End Sub

    Private Sub PopulateString()

        ' The current language object is cast to ApplicationStrings and read through AppStrings.
        m_appStrings = CType(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)
        ' ShowStatus later replaces the value labels set here with the device's readings.
        lblVoltage.Text = AppStrings.StatusRENLABEXLblVoltage
        lblModemSignal.Text = AppStrings.StatusRENLABEXLblModemSignal
        cmdOK.Text = AppStrings.StatusRENLABEXCmdOK
        lblLoggerTypeCaption.Text = AppStrings.StatusRENLABEXLblLoggerTypeCaption
        lblLoggerType.Text = AppStrings.StatusRENLABEXLblLoggerType
        lblLogStatus.Text = AppStrings.StatusRENLABEXLblLogStatus
        lblLogStatusCaption.Text = AppStrings.StatusRENLABEXLblLogStatusCaption
        lblSerialNumberCaption.Text = AppStrings.StatusRENLABEXLblSerialNumberCaption
        lblSerialNumber.Text = AppStrings.StatusRENLABEXLblSerialNumber
        lblModemStatusCaption.Text = AppStrings.StatusRENLABEXLblModemStatusCaption
        lblModemStatusCode.Text = AppStrings.StatusRENLABEXLblModemStatusCode
        lblConnectedLogger.Text = AppStrings.StatusRENLABEXLblConnectedLogger
        lblConnectedLoggerCaption.Text = AppStrings.StatusRENLABEXLblConnectedLoggerCaption
        lblNextLoggingTime.Text = AppStrings.StatusRENLABEXLblNextLoggingTimeText
        lblNextLoggingTimeCaption.Text = AppStrings.StatusRENLABEXLblNextLoggingTimeCaption
        lblSignalWeak.Text = AppStrings.StatusRENLABEXLblSignalWeak
        lblSignalStrong.Text = AppStrings.StatusRENLABEXLblSignalStrong

    End Sub


End Class
