' Shows the status of an attached logger object in a dialog and keeps it current. The caller
' constructs the form, which loads localized strings, then calls SetLogger. SetLogger refreshes
' the device status, picks one of three panels and fills the labels through ShowStatus. After the
' form loads, a timer refreshes the device and redraws the labels every five seconds. The OK
' button closes the dialog with an OK result.
Imports System.Math
Public Class frmStatusSPMax

    Dim mobjSPMax As cSPMax2

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The timer can tick before SetLogger has run, which is why the Tick handler checks for a
        ' missing logger.
        Timer1.Interval = 5000
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' The reference is only stored. RefreshStatus runs before any property is read so the panels
    ''' and labels reflect the device's current state.
    ''' </summary>
    Public Sub SetLogger(ByRef objSPMax As cSPMax2)
        mobjSPMax = objSPMax
        mobjSPMax.RefreshStatus()
        ' Variable interval with IsMark2 shows PanelPro2, variable interval without it shows
        ' PanelProNew, and anything else shows PanelPro. Each branch hides the other two panels
        ' and sends them back.
        If mobjSPMax.SupportsVariableInterval = True Then
            PanelPro.Visible = False
            PanelPro.SendToBack()
            If mobjSPMax.IsMark2 Then
                Me.Text = "SPC Pro 2 Status"
                PanelPro2.Visible = True
                PanelPro2.BringToFront()
                PanelProNew.Visible = False
                PanelProNew.SendToBack()
            Else
                PanelProNew.Visible = True
                PanelProNew.BringToFront()
                PanelPro2.Visible = False
                PanelPro2.SendToBack()
            End If
        Else
            PanelPro.Visible = True
            PanelPro.BringToFront()
            PanelProNew.Visible = False
            PanelProNew.SendToBack()
            'Pro2
            PanelPro2.Visible = False
            PanelPro2.SendToBack()
        End If
        Me.ShowStatus()
    End Sub

    Private Sub ShowStatus()
        lblVoltage.Text = AppStrings.StatusSPMaxMsg1 & Format(mobjSPMax.BatteryVoltage, AppStrings.StrDecimal2Format)
        With TrackBar1
            ' The bar works in tenths of a volt, so a battery at 4.6 V sets the value to 46. A
            ' reading such as 6.2 V gives 62, which is out of range, so the bar keeps its previous
            ' value instead of throwing.
            .Minimum = 30 'display voltages from 3V to 6V
            .Maximum = 60
            If mobjSPMax.BatteryVoltage * 10 >= .Minimum And mobjSPMax.BatteryVoltage * 10 <= .Maximum Then
                .Value = mobjSPMax.BatteryVoltage * 10
            End If
        End With
        lblSerial.Text = AppStrings.StatusSPMaxMsg2 & mobjSPMax.SerialNumber
        lblSerialID.Text = AppStrings.StatusSPMaxMsg3 & mobjSPMax.SerialID
        If mobjSPMax.IsMark2 Then
            lblDescription.Text = AppStrings.StatusSPMaxMsg4 & "SPC Pro 2"
        Else
            lblDescription.Text = AppStrings.StatusSPMaxMsg4 & mobjSPMax.Description
        End If

        lblFirmwareVersion.Text = AppStrings.StatusSPMaxMsg5 & mobjSPMax.FirmwareVersion
        lblFirmwareDate.Text = AppStrings.StatusSPMaxMsg6 & mobjSPMax.FirmwareDate.ToString
        lblCalibrationDate.Text = AppStrings.StatusSPMaxMsg7 & mobjSPMax.CalibrationDate.ToString

        If mobjSPMax.IsLogging Then
            pnlOnOff.BackColor = Color.Green
        Else
            pnlOnOff.BackColor = Color.Red
        End If
        lblStatus.Text = mobjSPMax.StatusString
        ' Date.MinValue is treated as having no start time, so the label is cleared.
        If mobjSPMax.StartTime = Date.MinValue Then
            lblStartTime.Text = vbNullString
        Else
            lblStartTime.Text = AppStrings.StatusSPMaxMsg8 & Format(mobjSPMax.StartTime, AppStrings.StrTimeFormat24) & AppStrings.StatusSPMaxMsg12 & Format(mobjSPMax.StartTime, AppStrings.StrDateFormat)
        End If
        lblInterval.Text = AppStrings.StatusSPMaxMsg9 & mobjSPMax.IntervalString
        lblRecords.Text = AppStrings.StatusSPMaxMsg10 & mobjSPMax.DataRecords.ToString
        If mobjSPMax.IsMark2 Then
            ' Free memory is taken from the device's own capacity. For example, 100000 maximum and
            ' 25000 used gives 75.0%.
            lblFreeMemory.Text = "Free memory: " & Format(100 * (mobjSPMax.MaxRecords - mobjSPMax.DataRecords) / mobjSPMax.MaxRecords, "0.0") & "%"
        Else
            ' Other devices are assumed to hold 65535 records, shown to a whole percent. For
            ' example, 32768 records gives 50%.
            lblFreeMemory.Text = AppStrings.StatusSPMaxMsg11 & Format(100 * (65535 - mobjSPMax.DataRecords) / 65535, "0") & "%"
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping the timer during the refresh means the next five-second wait starts only after
        ' the refresh and redraw finish.
        Timer1.Enabled = False
        If mobjSPMax IsNot Nothing Then
            mobjSPMax.RefreshStatus()
            ShowStatus()
        End If
        Timer1.Enabled = True
    End Sub

#Region " Application strings "

    Private m_appStrings As ApplicationStrings
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    '  - PopulateString()
    ' Populate the form string with strings from the language library
    ' Call during initialization and when changing the current language
    Private Sub PopulateString()
        ' This must be set first because every AppStrings read, here and in ShowStatus, goes
        ' through m_appStrings. ShowStatus later overwrites these label texts.
        m_appStrings = GarviFen.LanguageLibrary.CurrentLanguage
        Me.cmdOK.Text = AppStrings.StatusSPMaxCmdOK
        Me.lblVoltage.Text = AppStrings.StatusSPMaxLblVoltage
        Me.lblSerialID.Text = AppStrings.StatusSPMaxLblSerialID
        Me.lblStartTime.Text = AppStrings.StatusSPMaxLblStartTime
        Me.lblInterval.Text = AppStrings.StatusSPMaxLblInterval
        Me.lblRecords.Text = AppStrings.StatusSPMaxLblRecords
        Me.lblFreeMemory.Text = AppStrings.StatusSPMaxLblFreeMemory
        Me.lblSerial.Text = AppStrings.StatusSPMaxLblSerial
        Me.lblStatus.Text = AppStrings.StatusSPMaxLblStatus
        Me.lblDescription.Text = AppStrings.StatusSPMaxLblDescription
        Me.lblFirmwareVersion.Text = AppStrings.StatusSPMaxLblFirmwareVersion
        Me.lblFirmwareDate.Text = AppStrings.StatusSPMaxLblFirmwareDate
        Me.lblCalibrationDate.Text = AppStrings.StatusSPMaxLblCalibrationDate
        Me.Text = AppStrings.StatusSPMaxText
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This call runs after InitializeComponent because it writes to control text, and the
        ' controls must already exist.
        PopulateString()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

End Class
