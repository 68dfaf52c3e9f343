' Lets the user set up a logging survey on a logger held through ILogger. SetLogger must supply
' that logger before the other handlers run, because most of them use m_Logger without a null
' check. Survey length is entered as days, hours and minutes. Each change asks the logger for a
' matching interval, keeps it in m_IntervalSecs and shows it with the projected end time. Set
' sends that interval along with the PC clock: cSPMax loggers get SetConfiguration then SetTime,
' and the other types get Reset then SetUp with BCD time fields. A ten-second timer refreshes the
' clocks and status, and it is paused while Set runs.
Imports GarviFen


Public Class frmSetUpSurveyNew

    Private m_Logger As ILogger
    Private m_DirtyFlag As Boolean
    ''' <summary>
    ''' Starts True so that spinner changes made before Load finishes are ignored by
    ''' DurationChanged. Those include the changes from ShowDuration when SetLogger runs first.
    ''' </summary>
    Private m_InLoad As Boolean = True
    Private m_WarningShown As Boolean
    ''' <summary>
    ''' Logging interval chosen by the logger for the requested duration. Set sends this value, and
    ''' InitialShowStatus seeds it with 1.
    ''' </summary>
    Private m_IntervalSecs As Long
    Private m_appStrings As ApplicationStrings
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        PopulateString()
    End Sub

    Private Sub frmSetUpSurvey_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowDateNow()
        m_WarningShown = False
        ' The timer ticks every 10000 ms. Each tick updates the PC clock, the logger status and
        ' the survey end time.
        tmrKeepAwake.Interval = 10000
        tmrKeepAwake.Enabled = True
        lblClockInfo.Text = AppStrings.SetupSurveyMsg13
        m_InLoad = False
    End Sub

    Private Sub PopulateString()
        ' Must be assigned before any text below, since AppStrings only returns this field.
        m_appStrings = LanguageLibrary.CurrentLanguage

        cmdCancel.Text = AppStrings.SetupSurveyCmdCancel
        btnSet.Text = AppStrings.SetupSurveyBtnSet
        btnTime.Text = AppStrings.SetupSurveyBtnTime
        Label1.Text = AppStrings.SetupSurveyLabel1
        Label2.Text = AppStrings.SetupSurveyLabel2
        Label6.Text = AppStrings.SetupSurveyLabel6
        Label7.Text = AppStrings.SetupSurveyLabel7
        Label8.Text = AppStrings.SetupSurveyLabel8
        Label9.Text = AppStrings.SetupSurveyLabel9
        Label11.Text = AppStrings.SetupSurveyLabel11
        lblTimeNow.Text = AppStrings.SetupSurveyLblTimeNow
        lblLoggerTime.Text = AppStrings.SetupSurveyLblLoggerTime
        chkWrap.Text = AppStrings.SetupSurveyChkWrap
        chkUseRENLABEX.Text = AppStrings.SetupSurveyChkUseRENLABEX
        GroupBox1.Text = AppStrings.SetupSurveyGroupBox1
        GroupBox2.Text = AppStrings.SetupSurveyGroupBox2
        GroupBox3.Text = AppStrings.SetupSurveyGroupBox3
        GroupBox4.Text = AppStrings.SetupSurveyGroupBox4
        GroupBox5.Text = AppStrings.SetupSurveyGroupBox5
        Text = AppStrings.SetupSurveyText
    End Sub

    Private Sub tmrKeepAwake_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrKeepAwake.Tick
        ' Disabled while working so ticks cannot stack up while the logger is being queried, then
        ' re-enabled at the end.
        tmrKeepAwake.Enabled = False
        ShowDateNow()
        ' The timer can start before SetLogger is called, so logger calls are skipped until a
        ' logger exists.
        If Not m_Logger Is Nothing Then
            m_Logger.RefreshStatus(3)
            ShowStatus()
        End If
        ShowSurveyEnd()
        tmrKeepAwake.Enabled = True
    End Sub

    Private Sub btnTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTime.Click

        If m_Logger.CanSetTime = True Then
            ' Setting the time on a logger that holds data needs the user's confirmation;
            ' answering No leaves the logger untouched.
            If (m_Logger.HasData = True) Then
                Dim nResponse As MsgBoxResult = MsgBox(AppStrings.SetupSurveyMsg1, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo)
                If nResponse = MsgBoxResult.No Then Exit Sub
            End If
            If m_Logger.SetTime = True Then
                MsgBox(AppStrings.SetupSurveyMsg2, MsgBoxStyle.Information)
                m_Logger.RefreshStatus(1)
                ShowStatus()
            Else
                MsgBox(AppStrings.SetupSurveyMsg3, MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    Private Sub chkWrap_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkWrap.CheckedChanged
        m_DirtyFlag = True
    End Sub

    Private Sub chkUseRENLABEX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseRENLABEX.CheckedChanged
        ' ShowWrap may force chkWrap off, which in turn raises chkWrap_CheckedChanged.
        ShowWrap()
        ShowInfo()
    End Sub

    Private Sub UpDownDay_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownDay.ValueChanged
        DurationChanged()
    End Sub

    Private Sub UpDownHour_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownHour.ValueChanged
        DurationChanged()
    End Sub

    Private Sub UpDownMinute_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownMinute.ValueChanged
        DurationChanged()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        ' Paused so the tick's RefreshStatus cannot interleave with configuring the logger. Every
        ' exit path below turns it back on.
        tmrKeepAwake.Enabled = False

        If (m_Logger.HasData = True) Then
            Dim nResponse As DialogResult = MessageBox.Show(AppStrings.SetupSurveyMsg4, _
                                                            AppStrings.AppTitle, MessageBoxButtons.YesNo, _
                                                            MessageBoxIcon.Warning)
            If nResponse = DialogResult.No Then
                tmrKeepAwake.Enabled = True
                Exit Sub
            End If
        End If

        ' cSPMax loggers are cast to cSPMax2 and configured by interval and wrap in one call,
        ' followed by a separate clock set. SetTime only runs if SetConfiguration succeeded.
        If (m_Logger.LoggerType = eLogger.cSPMax) Then
            Dim ok As Boolean

            Dim csp As cSPMax2 = DirectCast(m_Logger, cSPMax2)
            ok = csp.SetConfiguration(CInt(m_IntervalSecs), chkWrap.Checked)
            If ok Then
                ok = csp.SetTime()
                If ok Then
                    MsgBox(AppStrings.SetupSurveyMsg5, MsgBoxStyle.Information)
                Else
                    MsgBox(AppStrings.SetupSurveyMsg6, MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox(AppStrings.SetupSurveyMsg7, MsgBoxStyle.Exclamation)
            End If
        Else
            Dim ok As Boolean = False
            Try
                ' An exception from Reset leaves ok False, so it is reported with the same message
                ' as a failed reset.
                ok = m_Logger.Reset()
            Catch ex As Exception

            End Try

            If ok = True Then
                Dim dtNow As Date = Now
                Dim nSeconds As Byte = BCD(dtNow.Second)
                Dim nMinutes As Byte = BCD(dtNow.Minute)
                Dim nHours As Byte = BCD(dtNow.Hour)
                ' DayOfWeek counts Sunday as 0, so this sends 1 to 7. It is not BCD-encoded,
                ' unlike the other fields.
                Dim nDOW As Byte = CByte(dtNow.DayOfWeek + 1)
                Dim nDays As Byte = BCD(dtNow.Day)
                Dim nMonths As Byte = BCD(dtNow.Month)
                ' Only the two-digit year is sent, as BCD.
                Dim nYears As Byte = BCD(dtNow.Year - 2000)

                Dim nInterval As Integer = CInt(m_IntervalSecs)
                ' The cap of 14400 seconds is 240 minutes, the largest whole-minute count that
                ' still fits in the Byte below.
                If nInterval > 14400 Then nInterval = 14400
                Dim nIntervalMinutes As Byte = CByte(nInterval \ 60)
                ' Splits the interval into minutes and leftover seconds. For example, 90 gives 1
                ' minute and 30 seconds, and 14400 gives 240 minutes and 0 seconds.
                Dim nIntervalSeconds As Byte = CByte(nInterval - nIntervalMinutes * 60)
                ok = m_Logger.SetUp(nSeconds, nMinutes, nHours, nDOW, nDays, nMonths, nYears, nIntervalSeconds, nIntervalMinutes)

                If ok Then
                    MsgBox(AppStrings.SetupSurveyMsg5, MsgBoxStyle.Information)
                Else
                    MsgBox(AppStrings.SetupSurveyMsg6, MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox(AppStrings.SetupSurveyMsg7, MsgBoxStyle.Exclamation)
            End If
        End If

        ' Both branches finish by re-reading the logger so the status and Set button reflect what
        ' the logger now reports.
        m_Logger.RefreshStatus(3)
        ShowStatus()
        tmrKeepAwake.Enabled = True
    End Sub

    ''' <summary>
    ''' Packs the last two decimal digits into one byte, tens in the high nibble and units in the
    ''' low. For example, 47 becomes 4*16+7 = 71, which is hex 47. Values of 100 or more lose their
    ''' higher digits through Mod 100.
    ''' </summary>
    Private Function BCD(ByVal nValue As Integer) As Byte
        Dim nData As Integer = nValue Mod 100
        Dim nResult As Byte = CByte((nData \ 10) * 16 + (nData Mod 10))
        Return nResult
    End Function

    Private Sub DurationChanged()
        ' Until Load finishes, spinner changes leave m_IntervalSecs as it is.
        If m_InLoad Then Exit Sub
        Dim nSeconds As Long = GetDurationSecs()
        ' The logger maps the requested length in seconds to the interval it will use. The label
        ' then shows that interval rather than one computed here.
        m_IntervalSecs = m_Logger.GetLoggingInterval(nSeconds)
        ShowInterval()
        ShowSurveyEnd()
    End Sub

    ''' <summary>
    ''' Builds the info text from three paragraphs: the RENLABEX choice, whether the type is one of
    ''' the three max or minimax types, and whether the logger can wrap.
    ''' </summary>
    Private Sub ShowInfo()
        Dim sMessage As String = String.Empty
        If (chkUseRENLABEX.Checked = True) Then
            sMessage = AppStrings.SetupSurveyInfo1
        Else
            sMessage = AppStrings.SetupSurveyInfo2
        End If

        If (m_Logger.LoggerType = eLogger.cSPMax) Or _
            (m_Logger.LoggerType = eLogger.MiniMax) Or _
            (m_Logger.LoggerType = eLogger.cSPMiniMax) Then
            sMessage = sMessage & vbCrLf & vbCrLf & AppStrings.SetupSurveyInfo3
        Else
            sMessage = sMessage & vbCrLf & vbCrLf & AppStrings.SetupSurveyInfo4
        End If

        If (m_Logger.CanWrap) Then
            If (chkUseRENLABEX.Checked = True) Then
                sMessage = sMessage & vbCrLf & vbCrLf & AppStrings.SetupSurveyInfo5
            Else
                sMessage = sMessage & vbCrLf & vbCrLf & AppStrings.SetupSurveyInfo6
            End If
        Else
            sMessage = sMessage & vbCrLf & vbCrLf & AppStrings.SetupSurveyInfo7
        End If
        lblInfo.Text = sMessage
    End Sub

    Private Function GetDurationSecs() As Long
        Dim nResult As Long = 0
        ' For example, 2 days, 3 hours and 15 minutes give 172800 + 10800 + 900 = 184500 seconds.
        nResult = CLng(((86400) * CDec(UpDownDay.Value)) + ((3600) * CDec(UpDownHour.Value) + (60 * CDec(UpDownMinute.Value))))
        Return nResult
    End Function

    Private Sub ShowDateNow()
        lblTimeNow.Text = Format(Date.Now, "ddd") & " " & Date.Now.ToString
    End Sub

    Private Sub InitialShowStatus()
        ' Seeds the interval with 1 so that ShowDuration can ask GetSurveyLength for the length at
        ' that interval and fill the spinners from it.
        m_IntervalSecs = 1
        ShowStatus()
        ShowInterval()
        ShowDuration()
        ShowSurveyEnd()
        ShowWrap()
        ShowInfo()
    End Sub

    Private Sub ShowInterval()
        Dim nSecs As Long = m_IntervalSecs
        Dim nDays As Long = 0
        Dim nHours As Long = 0
        Dim nMins As Long = 0
        Dim nRemainingSecs As Long = 0

        GetDaysHoursMins(nSecs, nDays, nHours, nMins)
        ' Days and hours are folded back into minutes, so the label shows minutes and seconds
        ' only. For example, 3690 seconds splits into 1 hour and 1 minute, becomes 61 minutes, and
        ' leaves 30 seconds.
        nMins += (nDays * 24 + nHours) * 60
        nRemainingSecs = m_IntervalSecs - (nMins * 60)
        lblLoggingInterval.Text = String.Empty
        If nMins > 0 Then
            If nMins > 1 Then
                lblLoggingInterval.Text = nMins.ToString & " " & AppStrings.Minutes
            Else
                lblLoggingInterval.Text = nMins.ToString & AppStrings.Minute
            End If
        End If
        If nRemainingSecs > 0 Then
            If lblLoggingInterval.Text <> String.Empty Then lblLoggingInterval.Text = lblLoggingInterval.Text & " "
            If nRemainingSecs > 1 Then
                lblLoggingInterval.Text = lblLoggingInterval.Text & nRemainingSecs.ToString & " " & AppStrings.Seconds
            Else
                lblLoggingInterval.Text = lblLoggingInterval.Text & nRemainingSecs.ToString & AppStrings.Second
            End If
        End If
    End Sub

    Private Sub ShowStatus()

        lblLoggerTime.Text = m_Logger.DateString & " " & m_Logger.TimeString

        ' With no date and no time the joined text is a lone space, which trims to an empty
        ' string. In that case Set is disabled and the interval label is left as it was.
        If Trim(lblLoggerTime.Text) = Nothing Then
            lblLoggerTime.Text = AppStrings.SetupSurveyMsg8
            lblStatus.Text = AppStrings.SetupSurveyMsg8
            btnSet.Enabled = False
            Exit Sub
        Else
            lblInterval.Text = AppStrings.SetupSurveyMsg9 & m_Logger.IntervalString & "."
            If (m_Logger.LoggerType = eLogger.cSPMiniMax) Then
                ' cSPMiniMax loggers allow Set only when they are not logging and are on. MiniMax
                ' loggers also allow it while powering down. Other types only need to be idle.
                btnSet.Enabled = ((m_Logger.IsLogging = False) And (m_Logger.IsOn = True))
            ElseIf (m_Logger.LoggerType = eLogger.MiniMax) Then
                btnSet.Enabled = ((m_Logger.IsLogging = False) And ((m_Logger.IsOn = True) Or (m_Logger.PoweringDown = True)))
            Else
                btnSet.Enabled = ((m_Logger.IsLogging = False))
            End If
            If Not m_Logger.IsLogging Then
                If Not (m_Logger.HasData) Then
                    lblStatus.Text = AppStrings.SetupSurveyMsg12
                Else
                    lblStatus.Text = AppStrings.SetupSurveyMsg14 & CStr(m_Logger.DataRecords) & AppStrings.SetupSurveyMsg15
                End If
            Else
                lblStatus.Text = AppStrings.SetupSurveyMsg10
            End If
        End If

    End Sub

    Private Sub ShowWrap()
        ' Wrap is only offered when RENLABEX is off and the logger can wrap. In every other case it is
        ' forced unchecked, so Set sends wrap off.
        If (Not chkUseRENLABEX.Checked And m_Logger.CanWrap) Then
            chkWrap.Enabled = True
            chkWrap.Checked = m_Logger.WrapOn
        Else
            chkWrap.Enabled = False
            chkWrap.Checked = False
        End If
    End Sub

    Private Sub ShowSurveyEnd()
        ' The end time is the duration from the spinners added to the PC's current time, not to
        ' the logger's clock.
        Dim nSecs As Integer = CInt(GetDurationSecs())
        Dim dtEnd As Date = DateAdd(DateInterval.Second, nSecs, Date.Now)
        lblSurveyEnd.Text = Format(dtEnd, "ddd") & " " & dtEnd.ToString
    End Sub

    Private Sub ShowDuration()
        ' Spinners are filled from the logger's own survey length for the current interval. Any
        ' seconds below a whole minute are dropped by GetDaysHoursMins.
        Dim nDeviceSeconds As Long = m_Logger.GetSurveyLength(CType(m_IntervalSecs, Integer))
        Dim nDays As Long = 0
        Dim nHours As Long = 0
        Dim nMins As Long = 0
        GetDaysHoursMins(nDeviceSeconds, nDays, nHours, nMins)
        UpDownDay.Value = CDec(nDays)
        UpDownHour.Value = CDec(nHours)
        UpDownMinute.Value = CDec(nMins)

    End Sub

    ''' <summary>
    ''' Splits seconds into whole days, hours and minutes, and drops the seconds left over. For
    ''' example, 90061 gives 1 day, 1 hour and 1 minute.
    ''' </summary>
    Private Sub GetDaysHoursMins(ByVal nSeconds As Long, _
                                 ByRef nDays As Long, ByRef nHours As Long, ByRef nMins As Long)
        Dim nDaysDivisor As Long = (24 * 60 * 60)
        nDays = (nSeconds \ nDaysDivisor)
        nSeconds -= (nDays * nDaysDivisor)
        Dim nHoursDivisor As Long = (60 * 60)
        nHours = (nSeconds \ nHoursDivisor)
        nSeconds -= (nHours * nHoursDivisor)
        Dim nMinsDivisor As Long = 60
        nMins = (nSeconds \ nMinsDivisor)
    End Sub

    Private Sub ShowLoggerImage()
        ' All four panels are hidden first, so at most one is shown. A missing logger or an
        ' unlisted type leaves none visible.
        PanelPicMini.Visible = False
        PanelPicPro.Visible = False
        PanelPicPulse.Visible = False
        PanelPicProNew.Visible = False

        If m_Logger Is Nothing Then Exit Sub

        Select Case m_Logger.LoggerType
            Case eLogger.cSPMiniMax
                PanelPicMini.Visible = True
                PanelPicMini.BringToFront()
                PanelPicPro.SendToBack()
                PanelPicPulse.SendToBack()
                PanelPicProNew.SendToBack()
            Case eLogger.MiniMax
                PanelPicMini.Visible = True
                PanelPicMini.BringToFront()
                PanelPicPro.SendToBack()
                PanelPicPulse.SendToBack()
                PanelPicProNew.SendToBack()
            Case eLogger.cSPMax
                Dim csp As cSPMax2 = DirectCast(m_Logger, cSPMax2)
                ' cSPMax loggers get one of two pictures, depending on SupportsVariableInterval.
                If csp.SupportsVariableInterval Then
                    PanelPicProNew.Visible = True
                    PanelPicProNew.BringToFront()
                    PanelPicMini.SendToBack()
                    PanelPicPulse.SendToBack()
                    PanelPicPro.SendToBack()
                Else
                    PanelPicPro.Visible = True
                    PanelPicPro.BringToFront()
                    PanelPicMini.SendToBack()
                    PanelPicPulse.SendToBack()
                    PanelPicProNew.SendToBack()
                End If
            Case eLogger.Pulse
                PanelPicPulse.Visible = True
                PanelPicPulse.BringToFront()
                PanelPicMini.SendToBack()
                PanelPicPro.SendToBack()
                PanelPicProNew.SendToBack()
        End Select

    End Sub

    Public Sub SetLogger(ByRef oLogger As ILogger, ByVal bUseRENLABEX As Boolean)
        ' m_Logger is assigned before chkUseRENLABEX is set, because a change there runs ShowWrap
        ' and ShowInfo, which read the logger.
        m_Logger = oLogger
        ' The status is refreshed first so that CanSetTime and the values InitialShowStatus
        ' displays come from a current reading.
        m_Logger.RefreshStatus(3)
        btnTime.Visible = m_Logger.CanSetTime
        chkUseRENLABEX.Checked = bUseRENLABEX
        ShowLoggerImage()
        InitialShowStatus()
    End Sub
End Class
