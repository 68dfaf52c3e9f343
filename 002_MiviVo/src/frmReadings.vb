' Shows live electrical readings from a cSPMax2 object (voltage, frequency, and per-phase current,
' shift angle and power factor) and lets the user reassign phase connections and the voltage
' reference phase. The constructor loads the localized captions. The caller must then pass the
' device object through SetLogger before any readings appear. After that, a two-second timer
' refreshes the object and redraws. Every user edit writes directly to the shared cSPMax2 object
' and then redraws through ShowReadings.
Imports GarviFen

Public Class frmReadings

    ''' <summary>
    ''' Stays Nothing until SetLogger runs. The timer skips its refresh while it is Nothing, but
    ''' every other member that reads it assumes SetLogger has already been called.
    ''' </summary>
    Private mobjSPMax2 As cSPMax2

    Private m_appStrings As ApplicationStrings

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Private Sub PopulateString()
        ' DirectCast throws if the current language object is not an ApplicationStrings. This must
        ' run before ShowReadings, because the unit suffixes and number formats also come from
        ' AppStrings.
        m_appStrings = DirectCast(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)

        GroupBox1.Text = AppStrings.ReadingsGroupBox1
        chkAutoVoltagePhase.Text = AppStrings.ReadingsChkAutoVoltagePhase
        Label2.Text = AppStrings.ReadingsLabel2
        lblFrequency.Text = AppStrings.ReadingsLblFrequency
        lblVoltageAngle.Text = AppStrings.ReadingsLblVoltageAngle
        Label12.Text = AppStrings.ReadingsLabel12
        lblVoltage.Text = AppStrings.ReadingsLblVoltage
        cmdOK.Text = AppStrings.ReadingsCmdOK
        GroupBox2.Text = AppStrings.ReadingsGroupBox2
        Label5.Text = AppStrings.ReadingsLabel5
        lblPF3.Text = AppStrings.ReadingsLblPF3
        lblPF2.Text = AppStrings.ReadingsLblPF2
        lblPF1.Text = AppStrings.ReadingsLblPF1
        Label4.Text = AppStrings.ReadingsLabel4
        Label3.Text = AppStrings.ReadingsLabel3
        Label1.Text = AppStrings.ReadingsLabel1
        lblAngle3.Text = AppStrings.ReadingsLblAngle3
        lblAngle2.Text = AppStrings.ReadingsLblAngle2
        lblAngle1.Text = AppStrings.ReadingsLblAngle1
        lblI3.Text = AppStrings.ReadingsLblI3
        lblI2.Text = AppStrings.ReadingsLblI2
        lblI1.Text = AppStrings.ReadingsLblI1
        Me.Text = AppStrings.ReadingsText

    End Sub

    Public Sub New()

        ' This call is required by the windows form
        InitializeComponent()

        ' Runs after InitializeComponent because it writes to controls that only exist once that
        ' call has built them.
        PopulateString()

    End Sub

    Private Sub frmReadings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The angle labels are hidden, yet ShowReadings still fills in their text on every redraw.
        lblVoltageAngle.Visible = False
        lblAngle1.Visible = False
        lblAngle2.Visible = False
        lblAngle3.Visible = False

        ' The timer starts here, possibly before SetLogger, which is why Timer1_Tick checks for
        ' Nothing.
        Timer1.Interval = 2000
        Timer1.Enabled = True


    End Sub

    Public Sub SetLogger(ByRef objSPMax As cSPMax2)

        ' Set the SPMax object
        mobjSPMax2 = objSPMax
        ' Refreshing immediately means the form shows values at once instead of waiting up to two
        ' seconds for the first tick.
        mobjSPMax2.RefreshStatus()
        ShowReadings()
    End Sub

    Private Sub ShowReadings()

        lblVoltage.Text = mobjSPMax2.Voltage.ToString + AppStrings.Volts
        lblVoltageAngle.Text = CStr(mobjSPMax2.VoltageAngle) + CStr(Chr(248))
        ' The two-decimal format string is taken from the language strings, so the same reading
        ' can display differently per language.
        lblFrequency.Text = Format(mobjSPMax2.Frequency, AppStrings.StrDecimal2Format) + AppStrings.Hertz

        ' Phases are indexed 1 to 3 on the cSPMax2 object, not from 0.
        lblI1.Text = Format(mobjSPMax2.Current(1), AppStrings.StrDecimal2Format) + AppStrings.Amps
        lblI2.Text = Format(mobjSPMax2.Current(2), AppStrings.StrDecimal2Format) + AppStrings.Amps
        lblI3.Text = Format(mobjSPMax2.Current(3), AppStrings.StrDecimal2Format) + AppStrings.Amps

        lblAngle1.Text = Format(mobjSPMax2.ShiftAngle(1), AppStrings.StrDecimal1Format) + CStr(Chr(248))
        lblAngle2.Text = Format(mobjSPMax2.ShiftAngle(2), AppStrings.StrDecimal1Format) + CStr(Chr(248))
        lblAngle3.Text = Format(mobjSPMax2.ShiftAngle(3), AppStrings.StrDecimal1Format) + CStr(Chr(248))


        lblPF1.Text = Format(mobjSPMax2.PowerFactor(1), AppStrings.StrDecimal2Format)
        lblPF2.Text = Format(mobjSPMax2.PowerFactor(2), AppStrings.StrDecimal2Format)
        lblPF3.Text = Format(mobjSPMax2.PowerFactor(3), AppStrings.StrDecimal2Format)

        ' Each current phase is coloured by the voltage phase it is connected to (its
        ' ConnectionInfo value). The voltage labels below use fixed colours 1 to 3, so together
        ' they read as a legend.
        lblPhase1Colour.BackColor = gobjPhaseColours.GetColour(mobjSPMax2.ConnectionInfo(1))
        lblPhase2Colour.BackColor = gobjPhaseColours.GetColour(mobjSPMax2.ConnectionInfo(2))
        lblPhase3Colour.BackColor = gobjPhaseColours.GetColour(mobjSPMax2.ConnectionInfo(3))

        lblVoltagePhase1.BackColor = gobjPhaseColours.GetColour(1)
        lblVoltagePhase2.BackColor = gobjPhaseColours.GetColour(2)
        lblVoltagePhase3.BackColor = gobjPhaseColours.GetColour(3)

        ' Create "white line" under voltage phase that is being used for autosetting for easier visibility.
        lblWhiteBorder.BorderStyle = BorderStyle.FixedSingle
        ' The border is 4 pixels larger than the phase label and offset 2 pixels up and left,
        ' framing it by 2 pixels on each side. For example, a 20x20 label at (100,50) gets a 24x24
        ' border at (98,48).
        lblWhiteBorder.Width = lblVoltagePhase1.Width + 4
        lblWhiteBorder.Height = lblVoltagePhase1.Height + 4
        lblWhiteBorder.Top = lblVoltagePhase1.Top - 2

        ' Force label to back so that colors of label lblvoltagephase1 can be seen
        lblWhiteBorder.SendToBack()

        chkAutoVoltagePhase.Checked = mobjSPMax2.AutoSetVoltagePhase
        ' If VoltagePhase is outside 1 to 3, no case matches and the border keeps its previous
        ' Left position.
        Select Case mobjSPMax2.VoltagePhase
            Case 1
                lblWhiteBorder.Left = lblVoltagePhase1.Left - 2
            Case 2
                lblWhiteBorder.Left = lblVoltagePhase2.Left - 2
            Case 3
                lblWhiteBorder.Left = lblVoltagePhase3.Left - 2
        End Select
        ' End of label code

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Disabling and then re-enabling restarts the interval, so the next tick comes two seconds
        ' after this redraw finishes rather than on a fixed schedule.
        Timer1.Enabled = False
        If Not mobjSPMax2 Is Nothing Then
            mobjSPMax2.RefreshStatus()
            ShowReadings()
        End If
        Timer1.Enabled = True

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' Setting OK lets a caller that used ShowDialog tell this close apart from other ways of
        ' dismissing the form.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub lblPhase1Colour_DoubleClick(ByVal sender As System.Object, ByVal e As EventArgs) Handles lblPhase1Colour.DoubleClick

        ' Cycles the connection 1 to 2 to 3 and back to 1. For example, 3 becomes 4 and wraps to
        ' 1. Only 4 wraps, so a stored 0 becomes 1 and a 5 becomes 6.
        Dim nPhaseColour As Integer = CInt(mobjSPMax2.ConnectionInfo(1))
        nPhaseColour += 1
        If nPhaseColour = 4 Then nPhaseColour = 1

        mobjSPMax2.ConnectionInfo(1) = CShort(nPhaseColour)
        ShowReadings()

    End Sub

    Private Sub lblPhase2Colour_DoubleClick(ByVal sender As System.Object, ByVal e As EventArgs) Handles lblPhase2Colour.DoubleClick

        Dim nPhaseColour As Integer = CInt(mobjSPMax2.ConnectionInfo(2))
        nPhaseColour += 1
        If nPhaseColour = 4 Then nPhaseColour = 1

        mobjSPMax2.ConnectionInfo(2) = CShort(nPhaseColour)
        ShowReadings()

    End Sub

    Private Sub lblPhase3Colour_DoubleClick(ByVal sender As System.Object, ByVal e As EventArgs) Handles lblPhase3Colour.DoubleClick

        Dim nPhaseColour As Integer = CInt(mobjSPMax2.ConnectionInfo(3))
        nPhaseColour += 1
        If nPhaseColour = 4 Then nPhaseColour = 1

        mobjSPMax2.ConnectionInfo(3) = CShort(nPhaseColour)
        ShowReadings()

    End Sub

    ''' <summary>
    ''' Manual selection is ignored while automatic voltage-phase setting is checked.
    ''' </summary>
    Private Sub lblVoltagePhase1_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles lblVoltagePhase1.Click

        If Not chkAutoVoltagePhase.Checked Then
            SetVoltagePhase(1)
            ShowReadings()
        End If

    End Sub

    Private Sub lblVoltagePhase2_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles lblVoltagePhase2.Click

        If Not chkAutoVoltagePhase.Checked Then
            SetVoltagePhase(2)
            ShowReadings()
        End If

    End Sub

    Private Sub lblVoltagePhase3_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles lblVoltagePhase3.Click

        If Not chkAutoVoltagePhase.Checked Then
            SetVoltagePhase(3)
            ShowReadings()
        End If

    End Sub

    ''' <summary>
    ''' Writes the choice to the device object and redraws, which moves the white border under the
    ''' chosen phase.
    ''' </summary>
    Private Sub SetVoltagePhase(ByVal nPhase As Integer)
        mobjSPMax2.VoltagePhase = nPhase
        ShowReadings()

    End Sub

    Private Sub chkAutoVoltagePhase_CheckStateChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles chkAutoVoltagePhase.CheckStateChanged

        ' ShowReadings sets Checked from the device object, which can raise this event during
        ' SetLogger before the form is shown. The Visible test keeps that initial sync from
        ' writing the value back.
        If Me.Visible Then
            mobjSPMax2.AutoSetVoltagePhase = CBool(chkAutoVoltagePhase.Checked)
            ShowReadings()
        End If

    End Sub

End Class
