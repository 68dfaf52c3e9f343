''' <summary>
''' Lets the user set up a data logger for a survey, either by choosing a logging interval of 1 to
''' 36 seconds or by editing the survey length in weeks, days, hours and minutes, and keeps the two
''' in step. SetLogger has to run before the form is used, because every handler except the timer
''' tick reads m_Logger without checking for Nothing; it refreshes the logger and fills every
''' display. A 10-second timer keeps the current time, the logger status and the projected survey
''' end up to date. Set writes the configuration and clock, through a Max2 path or a BCD clock path,
''' and then refreshes the status. m_InLoad and m_StopCascadeFlag stop the form's own changes to the
''' up-downs from starting another duration recalculation.
''' </summary>
Public Class frmSetUpSurveySPC2


    Private m_Logger As ILogger
    Private m_DirtyFlag As Boolean
    ''' <summary>
    ''' Stays True until the Load handler finishes, so DurationChanged ignores up-down changes made
    ''' while the form is being built.
    ''' </summary>
    Private m_InLoad As Boolean = True
    Private m_WarningShown As Boolean
    ''' <summary>
    ''' Current logging interval in seconds. It is set by the combo box, by DurationChanged and by
    ''' InitialShowStatus, and ShowDuration turns it into a survey length.
    ''' </summary>
    Private m_IntervalSecs As Long

    Private m_appStrings As ApplicationStrings

    ''' <summary>
    ''' Set while ShowDuration writes the up-downs, so their ValueChanged handlers return at once
    ''' instead of recomputing the interval from values that are only half written.
    ''' </summary>
    Private m_StopCascadeFlag As Boolean = False
    Private m_DurationSecs As Long
    ''' <summary>
    ''' True from the moment a limit message is queued until its box closes, so repeated up-down
    ''' events queue only one box.
    ''' </summary>
    Private m_LimitMessageDue As Boolean

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent because it writes text into the controls that call
        ' creates.
        PopulateString()


        ' Add any initialization after the InitializeComponent() call.
        For intCount As Integer = 1 To 36
            cboIntervalSeconds.Items.Add(intCount)
        Next
    End Sub

    Private Sub frmSetUpSurvey_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ShowDateNow()
        m_WarningShown = False

        ' 10000 ms, so the display is refreshed every 10 seconds.
        tmrKeepAwake.Interval = 10000
        tmrKeepAwake.Enabled = True
        lblClockInfo.Text = AppStrings.SetupSurveyMsg13
        ' From here on, up-down changes come from the user and recompute the interval.
        m_InLoad = False

    End Sub

    Private Sub PopulateString()
        ' Caches the current language's strings; the AppStrings property returns this field, so
        ' nothing may read AppStrings before this line.
        m_appStrings = GarviFen.LanguageLibrary.CurrentLanguage

        Me.cmdCancel.Text = AppStrings.SetupSurveyCmdCancel
        Me.btnSet.Text = AppStrings.SetupSurveyBtnSet
        Me.btnTime.Text = AppStrings.SetupSurveyBtnTime

        Me.Label1.Text = AppStrings.SetupSurveyLabel1
        Me.Label2.Text = AppStrings.SetupSurveyLabel2
        Me.Label6.Text = AppStrings.SetupSurveyLabel6
        Me.Label7.Text = AppStrings.SetupSurveyLabel7
        Me.Label8.Text = AppStrings.SetupSurveyLabel8
        Me.Label9.Text = AppStrings.SetupSurveyLabel9
        Me.Label11.Text = AppStrings.SetupSurveyLabel11

        Me.lblTimeNow.Text = AppStrings.SetupSurveyLblTimeNow
        Me.lblLoggerTime.Text = AppStrings.SetupSurveyLblLoggerTime
        Me.chkWrap.Text = AppStrings.SetupSurveyChkWrap
        Me.chkUseRENLABEX.Text = AppStrings.SetupSurveyChkUseRENLABEX

        Me.GroupBox1.Text = AppStrings.SetupSurveyGroupBox1
        Me.GroupBox2.Text = AppStrings.SetupSurveyGroupBox2
        Me.GroupBox3.Text = AppStrings.SetupSurveyGroupBox3
        Me.GroupBox4.Text = AppStrings.SetupSurveyGroupBox4
        Me.GroupBox5.Text = AppStrings.SetupSurveyGroupBox5

    End Sub

    Private Sub tmrKeepAwake_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrKeepAwake.Tick
        ' The timer is off while the tick queries the logger, so a slow refresh cannot run over
        ' the next tick; it is switched back on at the end.
        Me.tmrKeepAwake.Enabled = False
        ShowDateNow()
        ' Only this handler checks for a missing logger, because the timer is started in Load
        ' whether or not a logger has been set.
        If Not (m_Logger Is Nothing) Then
            m_Logger.RefreshStatus(3)
            ShowStatus()
        End If
        ShowSurveyEnd()
        Me.tmrKeepAwake.Enabled = True
    End Sub

    Private Sub btnTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTime.Click

        If m_Logger.CanSetTime Then

            If m_Logger.HasData Then
                ' Asks for confirmation when the logger already holds records; answering No leaves
                ' the logger untouched.
                Dim msgResult As Microsoft.VisualBasic.MsgBoxResult = MsgBox(AppStrings.SetupSurveyMsg1, _
                MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical)
                If msgResult = MsgBoxResult.No Then
                    Return
                End If
            End If

            If m_Logger.SetTime Then
                MsgBox(AppStrings.SetupSurveyMsg2, MsgBoxStyle.Information)
                ' update status on logger
                m_Logger.RefreshStatus(1)
                Me.ShowStatus()
            Else
                MsgBox(AppStrings.SetupSurveyMsg3, MsgBoxStyle.Exclamation)
            End If

        End If

    End Sub


    Private Sub chkWrap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWrap.CheckedChanged
        m_DirtyFlag = True
    End Sub

    Private Sub chkUseRENLABEX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseRENLABEX.CheckedChanged
        ShowWrap()
        ShowInfo()
    End Sub

    Private Sub cboIntervalSeconds_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboIntervalSeconds.SelectedValueChanged
        ' Taking the selection as the interval makes the combo box the source; the duration
        ' up-downs and the end time are then derived from it.
        m_IntervalSecs = cboIntervalSeconds.SelectedItem
        ShowInterval()
        ShowDuration()
        ShowSurveyEnd()
    End Sub

    ' durations
    Private Sub UpDownWeek_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownWeek.ValueChanged
        If m_StopCascadeFlag Then
            Return
        End If
        ' The up-down's Value is compared with its Text to tell whether the duration is growing,
        ' which DurationChanged uses to round the interval up.
        DurationChanged(CDbl(Me.UpDownWeek.Value) > CDbl(sender.Text))
    End Sub

    Private Sub UpDownDay_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownDay.ValueChanged
        If m_StopCascadeFlag Then
            Return
        End If
        DurationChanged(CDbl(Me.UpDownDay.Value) > CDbl(sender.Text))
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        ' all loggers:
        Me.tmrKeepAwake.Enabled = False
        If m_Logger.HasData Then
            ' Continuing overwrites the records the logger already holds, so No leaves the logger
            ' as it is.
            Dim dr As DialogResult = MessageBox.Show(AppStrings.SetupSurveyMsg4, AppStrings.AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If dr = Windows.Forms.DialogResult.No Then
                Me.tmrKeepAwake.Enabled = True
                Return
            End If
        End If

        If m_Logger.LoggerType = LoggerTypes.mmltSPCMax2Logger Then
            Dim bRC As Boolean
            ' Max2 loggers take the interval and wrap setting through their own configuration call
            ' and set the clock with a separate SetTime.
            Dim oLoggerSP As cSPMax2 = CType(m_Logger, cSPMax2)
            bRC = oLoggerSP.SetConfiguration(m_IntervalSecs, Me.chkWrap.Checked)
            If bRC Then
                bRC = oLoggerSP.SetTime
                If bRC Then
                    MsgBox(AppStrings.SetupSurveyMsg5, MsgBoxStyle.Information)
                Else
                    MsgBox(AppStrings.SetupSurveyMsg6, MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox(AppStrings.SetupSurveyMsg7, MsgBoxStyle.Exclamation)
            End If
        Else

            Dim bRC As Boolean = False
            ' Any exception from Reset leaves bRC False and is reported through the same message
            ' as a failed reset.
            Try : bRC = m_Logger.Reset() : Catch ex As Exception : End Try


            If bRC Then
                ' ok so go on logger up
                Dim dtNow As Date = Date.Now
                ' The clock fields are sent as BCD; for example minute 47 becomes 4 * 16 + 7 =
                ' &H47.
                Dim bSeconds As Byte = Me.BCD(dtNow.Second)
                Dim bMinutes As Byte = Me.BCD(dtNow.Minute)
                Dim bHours As Byte = Me.BCD(dtNow.Hour)
                ' DayOfWeek runs from Sunday = 0, so the logger receives 1 to 7.
                Dim bDayOfWeek As Byte = dtNow.DayOfWeek + 1
                Dim bDayOfMonth As Byte = Me.BCD(dtNow.Day)
                Dim bMonth As Byte = Me.BCD(dtNow.Month)
                ' Only the two-digit year since 2000 is sent, in BCD.
                Dim bYears As Byte = Me.BCD(dtNow.Year - 2000)

                Dim nIntervalSecs As Integer
                nIntervalSecs = m_IntervalSecs
                ' The cap keeps the minutes part within a byte: 14400 \ 60 = 240.
                If nIntervalSecs > 14400 Then
                    nIntervalSecs = 14400
                End If
                Dim bMsd As Byte
                ' The interval is split into whole minutes and leftover seconds, so 90 seconds
                ' gives bMsd = 1 and bLsd = 30.
                bMsd = CInt(nIntervalSecs \ 60)
                Dim bLsd As Byte
                bLsd = nIntervalSecs - (bMsd * 60)

                bRC = m_Logger.SetUp(bSeconds, bMinutes, bHours, bDayOfWeek, bDayOfMonth, bMonth, bYears, bLsd, bMsd)

                If bRC Then
                    MsgBox(AppStrings.SetupSurveyMsg5, MsgBoxStyle.Information)
                Else
                    MsgBox(AppStrings.SetupSurveyMsg6, MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox(AppStrings.SetupSurveyMsg7, MsgBoxStyle.Exclamation)
            End If
        End If

        ' update status on logger
        m_Logger.RefreshStatus(3)
        Me.ShowStatus()
        Me.tmrKeepAwake.Enabled = True
    End Sub

    ''' <summary>
    ''' Packs the last two decimal digits into one byte, tens in the high nibble and units in the
    ''' low one; 123 is reduced to 23 and becomes &amp;H23.
    ''' </summary>
    Private Function BCD(ByVal nValue As Integer) As Byte

        nValue = nValue Mod 100

        BCD = CByte(((nValue \ 10) * 16) + (nValue Mod 10))

    End Function

    ''' <summary>
    ''' Works out the interval from the chosen duration and then writes the interval and a
    ''' normalised duration back. Only Mark 2 Max2 loggers have their interval changed; other Max2
    ''' loggers are just redisplayed, and other logger types do nothing.
    ''' </summary>
    Private Sub DurationChanged(ByVal durationIncreasing As Boolean)
        If Me.m_InLoad Then
            Return
        End If
        Dim nDurationSecs As Long
        nDurationSecs = GetDurationSecs()

        If m_Logger.LoggerType = LoggerTypes.mmltSPCMax2Logger Then
            Dim oLogger As cSPMax2 = CType(m_Logger, cSPMax2)
            If oLogger.IsMark2 Then
                ' Fewer seconds than the logger has record slots would need an interval under one
                ' second, so the interval stays at 1.
                If nDurationSecs < oLogger.MaxRecords Then
                    ShowLimitMessage("Minimum survey length reached.")
                    m_IntervalSecs = 1
                ElseIf nDurationSecs > 86400& * 28& * 3& Then
                    ShowLimitMessage("Maximum survey length reached.")
                    m_IntervalSecs = 36
                Else
                    ' Integer division rounds down; for instance 604800 seconds over 100000
                    ' records gives 6 with 4800 left over, which becomes 7 when the duration is
                    ' growing, so the user's step is not undone.
                    m_IntervalSecs = nDurationSecs \ oLogger.MaxRecords
                    If nDurationSecs Mod oLogger.MaxRecords <> 0 Then
                        If durationIncreasing Then
                            m_IntervalSecs += 1
                        End If

                    End If
                    ' if dec then no change needed
                End If
            End If

            ' ShowDuration recomputes the up-downs from the new interval, so they snap to the
            ' length the logger will actually record.
            ShowInterval()
            ShowDuration()
            ShowSurveyEnd()

        End If
    End Sub

    ''' <summary>
    ''' Shows a survey length message once the up-down's event has returned and the mouse button
    ''' is up. Mono's up-down repeats while its button is held, and a box shown before it has seen
    ''' the button's release takes that release away, so it would repeat for ever. Repeats while
    ''' the message is due show no second box.
    ''' </summary>
    Private Sub ShowLimitMessage(ByVal sMessage As String)
        If m_LimitMessageDue Then Return
        m_LimitMessageDue = True
        Me.BeginInvoke(New MethodInvoker(Sub()
                                             Do While Control.MouseButtons <> MouseButtons.None
                                                 Application.DoEvents()
                                             Loop
                                             MsgBox(sMessage, MsgBoxStyle.Information)
                                             ' Clearing the flag only after the box closes lets a
                                             ' later limit hit show its message again.
                                             m_LimitMessageDue = False
                                         End Sub))
    End Sub

    Private Sub ShowInfo()
        Dim sInfo As String = String.Empty

        If chkUseRENLABEX.Checked Then
            sInfo = AppStrings.SetupSurveyInfo1
        Else
            sInfo = AppStrings.SetupSurveyInfo2
        End If

        ' The second paragraph of the text depends on the logger type, after the first has been
        ' chosen by the RENLABEX setting.
        If m_Logger.LoggerType = LoggerTypes.mmltSPCMax2Logger Or m_Logger.LoggerType = LoggerTypes.mmltPulseLogger Or m_Logger.LoggerType = LoggerTypes.mmltSPCMini_Logger Then
            sInfo += vbCrLf & vbCrLf & AppStrings.SetupSurveyInfo3
        Else
            sInfo += vbCrLf & vbCrLf & AppStrings.SetupSurveyInfo4
        End If

        lblInfo.Text = sInfo
    End Sub

    Private Function GetDurationSecs() As Long
        ' returns the duration in seconds

        Dim nDuration As Long = 0

        ' Seconds are not included; for example 1 week, 2 days, 3 hours and 4 minutes gives 604800
        ' + 172800 + 10800 + 240 = 788640.
        nDuration = CLng(Me.UpDownWeek.Value * (7 * 24 * 60 * 60) + Me.UpDownDay.Value * (24 * 60 * 60) + Me.UpDownHour.Value * (60 * 60) + Me.UpDownMinute.Value * 60)
        Return nDuration
    End Function

    Private Sub ShowDateNow()

        Me.lblTimeNow.Text = Format(Date.Now, "ddd") & " " & Date.Now.ToString

    End Sub

    Private Sub InitialShowStatus()

        ' The order matters: ShowDuration uses this interval, and ShowSurveyEnd reads the up-downs
        ' that ShowDuration fills.
        m_IntervalSecs = 3   ' initial value of the survey


        ShowStatus()
        ShowInterval()
        ShowDuration()
        ShowSurveyEnd()
        ShowWrap()
        ShowInfo()

    End Sub

    Private Sub ShowInterval()
        Dim nIntervalSecs As Long
        nIntervalSecs = m_IntervalSecs
        Dim nWeeks As Long = 0
        Dim nDays As Long = 0
        Dim nHours As Long = 0
        Dim nMins As Long = 0

        GetWeeksDaysHoursMins(nIntervalSecs, nWeeks, nDays, nHours, nMins)
        Dim nSeconds As Long
        ' Only whole minutes are removed, so any interval from 1 to 36 gives nSeconds =
        ' m_IntervalSecs and index m_IntervalSecs - 1.
        nSeconds = m_IntervalSecs - (nMins * 60)

        cboIntervalSeconds.SelectedIndex = nSeconds - 1
        If nSeconds > 1 Then
            lblLoggingInterval.Text = AppStrings.Seconds 'seconds"
        Else
            lblLoggingInterval.Text = AppStrings.Second 'second"
        End If

    End Sub


    Private Sub ShowStatus()

        Me.lblLoggerTime.Text = m_Logger.DateString & " " & m_Logger.TimeString

        ' In VB a string compared with Nothing counts as empty, so a blank logger date and time is
        ' treated as no logger, and Set is disabled.
        If Trim(lblLoggerTime.Text) = Nothing Then
            lblLoggerTime.Text = AppStrings.SetupSurveyMsg8 'No Logger
            lblStatus.Text = AppStrings.SetupSurveyMsg8 'No Logger
            btnSet.Enabled = False

        Else
            lblInterval.Text = AppStrings.SetupSurveyMsg9 & m_Logger.IntervalString & "."

            If m_Logger.LoggerType = LoggerTypes.mmltSPCMini_Logger Then
                ' Mini loggers must also be on to be set, and pulse loggers must be on or powering
                ' down; other types only need to be not logging.
                btnSet.Enabled = Not (m_Logger.IsLogging) And m_Logger.IsOn
            ElseIf m_Logger.LoggerType = LoggerTypes.mmltPulseLogger Then
                btnSet.Enabled = Not (m_Logger.IsLogging) And (m_Logger.IsOn Or m_Logger.PoweringDown)
            Else
                btnSet.Enabled = Not (m_Logger.IsLogging)
            End If

            If m_Logger.IsLogging Then
                lblStatus.Text = AppStrings.SetupSurveyMsg10
            ElseIf m_Logger.HasData Then
                lblStatus.Text = AppStrings.SetupSurveyMsg14 & m_Logger.DataRecords & AppStrings.SetupSurveyMsg15
            Else
                lblStatus.Text = AppStrings.SetupSurveyMsg12
            End If

        End If

    End Sub

    Private Sub ShowWrap()
        ' Wrap is offered only without RENLABEX and on loggers that support it. Otherwise it is cleared
        ' so it is never sent.
        If Not Me.chkUseRENLABEX.Checked And m_Logger.CanWrap Then
            chkWrap.Enabled = True
            chkWrap.Checked = m_Logger.WrapOn
        Else
            chkWrap.Enabled = False
            chkWrap.Checked = False
        End If
    End Sub

    Private Sub ShowSurveyEnd()
        Dim nSeconds As Integer

        ' Narrows the duration to Integer for DateAdd; the end is the current time plus the
        ' up-down total.
        nSeconds = CInt(GetDurationSecs())


        Dim dtLogEnd As Date
        dtLogEnd = DateAdd(DateInterval.Second, nSeconds, Date.Now)
        lblSurveyEnd.Text = Format(dtLogEnd, "ddd") & " " & dtLogEnd.ToString
    End Sub

    Private Sub ShowDuration()
        m_StopCascadeFlag = True

        ' The logger turns the interval into a survey length; the flag set above stops the four
        ' up-down writes from calling DurationChanged.
        Dim nSurveyLength As Long = m_Logger.GetSurveyLength(m_IntervalSecs)
        Dim nWeeks As Long = 0
        Dim nDays As Long = 0
        Dim nHours As Long = 0
        Dim nMins As Long = 0

        GetWeeksDaysHoursMins(nSurveyLength, nWeeks, nDays, nHours, nMins)
        Me.UpDownWeek.Value = nWeeks
        Me.UpDownDay.Value = nDays
        Me.UpDownHour.Value = nHours
        Me.UpDownMinute.Value = nMins
        m_StopCascadeFlag = False
    End Sub

    ''' <summary>
    ''' Splits seconds into whole weeks, days, hours and minutes, and drops any leftover seconds;
    ''' 788640 gives 1 week, 2 days, 3 hours and 4 minutes.
    ''' </summary>
    Private Sub GetWeeksDaysHoursMins(ByVal nSeconds As Long, _
         ByRef nWeeks As Long, _
         ByRef nDays As Long, _
         ByRef nHours As Long, _
         ByRef nMins As Long)

        nWeeks = nSeconds \ (7 * 24 * 60 * 60)
        nSeconds -= nWeeks * (7 * 24 * 60 * 60)

        nDays = nSeconds \ (24 * 60 * 60)
        nSeconds -= nDays * (24 * 60 * 60)

        nHours = nSeconds \ (60 * 60)
        nSeconds -= nHours * (60 * 60)

        nMins = nSeconds \ 60

    End Sub

    Private Sub ShowLoggerImage()
        ' All four pictures are hidden first, so a missing logger, or a type not listed below,
        ' leaves none showing.
        Me.PanelPicMini.Visible = False
        Me.PanelPicPro.Visible = False
        Me.PanelPicPulse.Visible = False
        Me.PanelPicProNew.Visible = False

        If m_Logger Is Nothing Then
            Return
        End If

        Select Case m_Logger.LoggerType
            Case LoggerTypes.mmltSPCMini_Logger
                Me.PanelPicMini.Visible = True
                Me.PanelPicMini.BringToFront()
                Me.PanelPicPro.SendToBack()
                Me.PanelPicPulse.SendToBack()
                Me.PanelPicProNew.SendToBack()

            Case LoggerTypes.mmltPulseLogger
                Me.PanelPicMini.Visible = True
                Me.PanelPicMini.BringToFront()
                Me.PanelPicPro.SendToBack()
                Me.PanelPicPulse.SendToBack()
                Me.PanelPicProNew.SendToBack()

            Case LoggerTypes.mmltSPCMax2Logger
                Dim oLogger As cSPMax2 = CType(Me.m_Logger, cSPMax2)
                ' Max2 loggers pick between two pictures depending on SupportsVariableInterval.
                If oLogger.SupportsVariableInterval Then
                    Me.PanelPicProNew.Visible = True
                    Me.PanelPicProNew.BringToFront()
                    Me.PanelPicMini.SendToBack()
                    Me.PanelPicPulse.SendToBack()
                    Me.PanelPicPro.SendToBack()
                Else
                    Me.PanelPicPro.Visible = True
                    Me.PanelPicPro.BringToFront()
                    Me.PanelPicMini.SendToBack()
                    Me.PanelPicPulse.SendToBack()
                    Me.PanelPicProNew.SendToBack()
                End If

            Case LoggerTypes.mmltWQLogger
                Me.PanelPicPulse.Visible = True
                Me.PanelPicPulse.BringToFront()
                Me.PanelPicMini.SendToBack()
                Me.PanelPicPro.SendToBack()
                Me.PanelPicProNew.SendToBack()


        End Select

    End Sub

    Public Sub SetLogger(ByRef oLogger As ILogger, ByVal bUseRENLABEX As Boolean)

        ' The logger is stored before the check box is set, because a change to chkUseRENLABEX
        ' runs ShowWrap and ShowInfo, which read m_Logger.
        m_Logger = oLogger
        m_Logger.RefreshStatus(3)
        Me.btnTime.Visible = m_Logger.CanSetTime
        Me.chkUseRENLABEX.Checked = bUseRENLABEX

        ShowLoggerImage()
        ' Runs last, so that every display is built from the refreshed logger state and the
        ' RENLABEX setting above.
        Me.InitialShowStatus()

    End Sub

End Class
