Public Class frmStatus

#Region "Initialisation"
    ''' <summary>
    ''' PopulateString writes to controls, so it must follow InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' populate strings with any defined translations
        PopulateString()
    End Sub

    Private Sub PopulateString()
        m_appStrings = GarviFen.LanguageLibrary.CurrentLanguage
        ' set the text strings used by the form to the current language
        cmdOK.Text = AppStrings.StatusCmdOK
        lblVoltage.Text = AppStrings.StatusLblVoltage
        cmdSetName.Text = AppStrings.StatusCmdSetName
        lblName.Text = AppStrings.StatusLblName
        lblStartTime.Text = AppStrings.StatusLblStartTime
        lblInterval.Text = AppStrings.StatusLblInterval
        lblRecords.Text = AppStrings.StatusLblRecords
        lblFreeMemory.Text = AppStrings.StatusLblFreeMemory
        lblSerial.Text = AppStrings.StatusLblSerial
        lblStatus.Text = AppStrings.StatusLblStatus
        Text = AppStrings.StatusText
    End Sub
#End Region

#Region "Members"
    Private mobjLogger As ILogger
    Private m_appStrings As ApplicationStrings
#End Region

#Region "Properties"
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

#End Region

#Region "Form handlers"
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The button's designer result is Cancel; this makes the dialog return OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmStatus_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        'Start timing
        Timer1.Interval = 16000
        Timer1.Enabled = True
    End Sub
#End Region

#Region "Logger properties"
    ''' <summary>
    ''' Call this before the form is shown; ShowStatus and the Set button use the logger without
    ''' checking it.
    ''' </summary>
    Public Sub SetLogger(ByRef objLogger As MiviVo.ILogger)
        ' the class required to show the properties for.  Generic form can show SPC Mini & Pulse
        mobjLogger = objLogger
        'Display the basic info
        mobjLogger.RefreshStatus(3)
        ' Set form caption and visible panels for SPC Mini or SPC Pulse
        If (objLogger.LoggerType = LoggerTypes.LOGGER_TYPE_PULSE) Then
            Me.Text = AppStrings.StatusTextPulse
            PanelSPCMini.Visible = False
            PanelSPCPulse.Visible = True
            lblName.Text = AppStrings.StatusLblNamePulse
            txtLoggerName.MaxLength = 16     'Pulse allows 16 character name
        Else
            Me.Text = AppStrings.StatusText
            PanelSPCMini.Visible = True
            PanelSPCPulse.Visible = False
            lblName.Text = AppStrings.StatusLblName
            txtLoggerName.MaxLength = 14     'SPC Mini allows 14 character name
        End If
        ShowStatus()
    End Sub

    Private Sub ShowStatus()
        'Display the latest info
        lblVoltage.Text = AppStrings.StatusMsg1 & Format(mobjLogger.BatteryVoltage, AppStrings.StrDecimal2Format)
        With TrackBar1
            .Minimum = 75
            .Maximum = 105
            ' The trackbar counts tenths of a volt, so 9.2 V shows as 92. A reading outside 7.5 to
            ' 10.5 V leaves the bar where it was, as Value only takes numbers within Minimum and
            ' Maximum.
            If (mobjLogger.BatteryVoltage * 10 >= .Minimum) And (mobjLogger.BatteryVoltage * 10 <= .Maximum) Then
                .Value = CInt(mobjLogger.BatteryVoltage * 10)
            End If

        End With
        'Info from the logger
        lblSerial.Text = AppStrings.StatusMsg2 & mobjLogger.SerialNumber

        'Only update the logger name if the user's not using the text box to modify it
        If (txtLoggerName.Focused = False) Then txtLoggerName.Text = mobjLogger.LoggerName

        'Logger info. If the logger's running paint it green, otherwise red
        If mobjLogger.IsLogging = True Then
            pnlOnOff.BackColor = Color.Green
        Else
            pnlOnOff.BackColor = Color.Red
        End If

        'Display info for the current log
        lblStatus.Text = mobjLogger.StatusString
        ' MinValue marks that there is no current log.
        If (mobjLogger.StartTime = System.DateTime.MinValue) Then
            'Don't show zero date and time if there is no current log
            lblStartTime.Text = Nothing
        Else
            lblStartTime.Text = AppStrings.StatusMsg3 & Format(mobjLogger.StartTime, AppStrings.StrTimeFormat24) & AppStrings.StatusMsg4 & Format(mobjLogger.StartTime, AppStrings.StrDateFormat)
        End If
        lblInterval.Text = AppStrings.StatusMsg5 & mobjLogger.IntervalString
        lblRecords.Text = AppStrings.StatusMsg6 & mobjLogger.DataRecords
        If (mobjLogger.LoggerType = LoggerTypes.LOGGER_TYPE_PULSE) Then
            ' Free memory as a whole percent of 1048576, e.g. 262144 used gives 100 * 786432 /
            ' 1048576 = 75%.
            lblFreeMemory.Text = AppStrings.StatusMsg7 & Format((100L * (1048576L - mobjLogger.MemoryUsed) / 1048576.0), "0") & "%"
        Else
            ' Same sum over 262144, e.g. 65536 used gives 100 * 196608 / 262144 = 75%.
            lblFreeMemory.Text = AppStrings.StatusMsg7 & Format((100L * (262144L - mobjLogger.MemoryUsed) / 262144.0), "0") & "%"
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        'Update the status info
        Timer1.Enabled = False
        ' The timer starts on Load, so a tick can come before SetLogger has given a logger.
        If mobjLogger IsNot Nothing Then
            mobjLogger.RefreshStatus(3)
            'Display results
            ShowStatus()
        End If
        Timer1.Enabled = True
    End Sub

    Private Sub cmdSetName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetName.Click
        'Set the name for the logger
        Dim strErrMsg As String
        Dim strName As String
        Dim fOK As Boolean

        Cursor.Current = Cursors.WaitCursor

        'Store the string as the user entered
        strName = txtLoggerName.Text

        'This happens too fast to change the name, try up to three times
        fOK = False
        For i As Integer = 1 To 3
            fOK = mobjLogger.SetName(strName)
            If fOK = True Then
                Exit For
            End If
        Next

        'Clear field
        txtLoggerName.Text = Nothing
        ' Repaints the cleared box before the refresh holds the UI thread.
        txtLoggerName.Refresh()
        mobjLogger.RefreshStatus(3)
        txtLoggerName.Text = mobjLogger.LoggerName
        Cursor.Current = Cursors.Default

        ' Success is judged by reading the name back from the logger, not by what SetName
        ' returned.
        If (txtLoggerName.Text = strName) Then
            strErrMsg = AppStrings.StatusMsg8 '"Name changed"
            MsgBox(strErrMsg, MsgBoxStyle.Information)
        Else
            strErrMsg = AppStrings.StatusMsg9 '"Unable to change name"
            MsgBox(strErrMsg, MsgBoxStyle.Exclamation)
        End If
    End Sub
#End Region

End Class
