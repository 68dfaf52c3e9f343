''' <summary>
''' A dialog for editing a connection-info object: the caller passes a current and an initial object
''' to SetConnectionInfo and later reads the edited copy back through GetConnectionInfo and IsDirty.
''' ShowReadings rebuilds every label, colour and selection from m_ConnectionInfo. While it runs it
''' raises mbInShowReadings so the combo and checkbox handlers ignore the change events it triggers
''' itself. User edits to the CT phase combos, voltage-phase labels or auto checkbox, and the reset
''' button, update m_ConnectionInfo, set the dirty flag and redraw. The third CT combo is computed
''' from the first two so that the three phase numbers add up to 6.
''' </summary>
Public Class frmConnectionInfo

    Private m_ConnectionInfo As cConnectionInfo
    ''' <summary>
    ''' Snapshot that btnReset clones again on each reset, so repeated resets all return to the same
    ''' starting state.
    ''' </summary>
    Private m_InitialConnectionInfo As cConnectionInfo
    Private m_appStrings As ApplicationStrings

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Must run before any ShowReadings call, because AppStrings supplies the number format and
        ' unit text used there.
        PopulateString()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = "Voltage Phase / Phase Rotation"

        ' Each combo lists phases 1 to 3 in order, so a phase number maps to SelectedIndex as
        ' phase - 1.
        cboCT1.Items.Add("1")
        cboCT1.Items.Add("2")
        cboCT1.Items.Add("3")
        cboCT2.Items.Add("1")
        cboCT2.Items.Add("2")
        cboCT2.Items.Add("3")
        cboCT3.Items.Add("1")
        cboCT3.Items.Add("2")
        cboCT3.Items.Add("3")

    End Sub

    Private Sub PopulateString()
        m_appStrings = GarviFen.LanguageLibrary.CurrentLanguage
    End Sub


    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    ''' <summary>
    ''' Set while ShowReadings assigns SelectedIndex and Checked, because those assignments raise
    ''' the handlers below, which would otherwise recurse back into ChangeCTs.
    ''' </summary>
    Private mbInShowReadings As Boolean = False
    ''' <summary>
    ''' Set by every user edit and by reset, and never cleared in this class.
    ''' </summary>
    Private mbDirtyFlag As Boolean = False

    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return mbDirtyFlag
        End Get
    End Property


    ''' <summary>
    ''' Must be called before the readings are drawn or read back, since m_ConnectionInfo is Nothing
    ''' until here.
    ''' </summary>
    Public Sub SetConnectionInfo(ByRef connectionInfo As cConnectionInfo, ByRef initialConnectionInfo As cConnectionInfo)
        m_ConnectionInfo = connectionInfo.Clone()
        m_InitialConnectionInfo = initialConnectionInfo.Clone()
        Me.ShowReadings()
    End Sub

    ''' <summary>
    ''' Returns the working object itself, not a clone.
    ''' </summary>
    Public Function GetConnectionInfo() As cConnectionInfo
        Return m_ConnectionInfo
    End Function

    Private Sub ShowReadings()
        Dim nPhase As Integer

        mbInShowReadings = True

        ' CT3 is not user-editable because ChangeCTs derives it from CT1 and CT2.
        Me.cboCT3.Enabled = False
        Me.cboCT1.Visible = True
        Me.cboCT2.Visible = True
        Me.cboCT3.Visible = True

        Me.lblCT1.Visible = True
        Me.lblCT2.Visible = True
        Me.lblCT3.Visible = True
        Me.lblPhaseRotation.Visible = True

        Me.lblI1.Text = Format$(m_ConnectionInfo.GetCurrent(1), AppStrings.StrDecimal2Format) & AppStrings.Amps
        Me.lblI2.Text = Format$(m_ConnectionInfo.GetCurrent(2), AppStrings.StrDecimal2Format) & AppStrings.Amps
        Me.lblI3.Text = Format$(m_ConnectionInfo.GetCurrent(3), AppStrings.StrDecimal2Format) & AppStrings.Amps

        Me.lblPhase1Colour.BackColor = gobjPhaseColours.GetColour(1)
        Me.lblPhase2Colour.BackColor = gobjPhaseColours.GetColour(2)
        Me.lblPhase3Colour.BackColor = gobjPhaseColours.GetColour(3)

        Me.lblVoltagePhase1.BackColor = gobjPhaseColours.GetColour(1)
        Me.lblVoltagePhase2.BackColor = gobjPhaseColours.GetColour(2)
        Me.lblVoltagePhase3.BackColor = gobjPhaseColours.GetColour(3)

        ' Frames the selected voltage-phase label with 2 pixels on each side. For a label 30 wide
        ' at Top 50, the border is 34 wide at Top 48; Left is set from VPhase below.
        Me.lblWhiteBorder.BorderStyle = BorderStyle.FixedSingle
        Me.lblWhiteBorder.Width = Me.lblVoltagePhase1.Width + 4
        Me.lblWhiteBorder.Height = Me.lblVoltagePhase1.Height + 4
        Me.lblWhiteBorder.Top = Me.lblVoltagePhase1.Top - 2
        Me.lblWhiteBorder.SendToBack()

        ' Once any edit has been made, the power-factor labels are painted yellow; nothing here
        ' paints them back.
        If mbDirtyFlag Then
            Me.lblPF1.BackColor = System.Drawing.Color.Yellow
            Me.lblPF2.BackColor = System.Drawing.Color.Yellow
            Me.lblPF3.BackColor = System.Drawing.Color.Yellow
        End If

        Me.cboCT1.SelectedIndex = m_ConnectionInfo.C1Phase - 1
        Me.cboCT2.SelectedIndex = m_ConnectionInfo.C2Phase - 1
        Me.cboCT3.SelectedIndex = m_ConnectionInfo.C3Phase - 1

        chkAutoVoltagePhase.Checked = m_ConnectionInfo.AutoSetVoltagePhase
        ' In auto mode VPhase is recomputed before the border is placed, so the border follows the
        ' computed phase.
        If chkAutoVoltagePhase.Checked Then
            m_ConnectionInfo.DoAutoSetVoltagePhase()
        End If

        Me.lblVoltagePhase.Visible = Not chkAutoVoltagePhase.Checked

        ' A VPhase outside 1 to 3 leaves the border at its previous Left.
        Select Case m_ConnectionInfo.VPhase
            Case 1
                Me.lblWhiteBorder.Left = Me.lblVoltagePhase1.Left - 2
            Case 2
                Me.lblWhiteBorder.Left = Me.lblVoltagePhase2.Left - 2
            Case 3
                Me.lblWhiteBorder.Left = Me.lblVoltagePhase3.Left - 2
        End Select

        ' m_ConnectionInfo(n) is the same indexer that ChangeCTs writes, holding the phase
        ' assigned to CT n.
        Me.lblPF1.Text = Format$(m_ConnectionInfo.PowerFactor(m_ConnectionInfo(1)), AppStrings.StrDecimal2Format)
        Me.lblPF2.Text = Format$(m_ConnectionInfo.PowerFactor(m_ConnectionInfo(2)), AppStrings.StrDecimal2Format)
        Me.lblPF3.Text = Format$(m_ConnectionInfo.PowerFactor(m_ConnectionInfo(3)), AppStrings.StrDecimal2Format)

        'Check the phase rotation.
        If m_ConnectionInfo.CheckPhaseRotation = True Then
            Me.lblPhaseRotation.Text = "Correct Phase Rotation"
        Else
            Me.lblPhaseRotation.Text = "Incorrect Phase Rotation"
        End If

        mbInShowReadings = False
    End Sub

    Private Sub cboCT1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCT1.SelectedIndexChanged
        Dim n1 As Integer
        Dim n2 As Integer
        Dim n3 As Integer

        If mbInShowReadings Then Exit Sub

        n1 = CInt(cboCT1.SelectedItem)
        n2 = CInt(cboCT2.SelectedItem)
        n3 = CInt(cboCT3.SelectedItem)

        ' A clash is resolved by giving CT2 the remaining phase, since 1 + 2 + 3 = 6. For example,
        ' with CT1=2, CT2=2 and CT3=1, CT2 becomes 3. Setting cboCT2 raises its own handler, which
        ' also calls ChangeCTs.
        If n1 = n2 Then
            n2 = 6 - n1 - n3
            cboCT2.SelectedIndex = n2 - 1
        End If

        ChangeCTs()
    End Sub

    Private Sub cboCT2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCT2.SelectedIndexChanged
        Dim n1 As Integer
        Dim n2 As Integer
        Dim n3 As Integer

        If mbInShowReadings Then Exit Sub

        n1 = CInt(cboCT1.SelectedItem)
        n2 = CInt(cboCT2.SelectedItem)
        n3 = CInt(cboCT3.SelectedItem)

        ' Mirror of the CT1 handler: on a clash, CT1 takes the phase left over, e.g. CT2=3 and
        ' CT3=1 give CT1=2.
        If n1 = n2 Then
            n1 = 6 - n2 - n3
            cboCT1.SelectedIndex = n1 - 1
        End If

        ChangeCTs()

    End Sub

    ''' <summary>
    ''' Derives CT3 as 6 - CT1 - CT2 (CT1=3, CT2=1 gives 2), stores all three phases, marks the form
    ''' dirty and redraws.
    ''' </summary>
    Private Sub ChangeCTs()
        Dim n1, n2, n3 As Integer

        n1 = CInt(cboCT1.SelectedItem)
        n2 = CInt(cboCT2.SelectedItem)
        n3 = 6 - n1 - n2
        cboCT3.SelectedIndex = n3 - 1

        m_ConnectionInfo(1) = cboCT1.SelectedIndex + 1
        m_ConnectionInfo(2) = cboCT2.SelectedIndex + 1
        m_ConnectionInfo(3) = cboCT3.SelectedIndex + 1

        mbDirtyFlag = True

        Me.ShowReadings()

    End Sub

    ''' <summary>
    ''' Voltage phase can be picked by hand only in manual mode. SetVoltagePhase redraws once before
    ''' the dirty flag is set, and this redraw then shows the yellow highlight.
    ''' </summary>
    Private Sub lblVoltagePhase1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVoltagePhase1.Click
        If Not chkAutoVoltagePhase.Checked Then
            Me.SetVoltagePhase(1)
            Me.mbDirtyFlag = True
            Me.ShowReadings()
        End If
    End Sub

    Private Sub lblVoltagePhase2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVoltagePhase2.Click
        If Not chkAutoVoltagePhase.Checked Then
            Me.SetVoltagePhase(2)
            Me.mbDirtyFlag = True
            Me.ShowReadings()
        End If
    End Sub

    Private Sub lblVoltagePhase3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblVoltagePhase3.Click
        If Not chkAutoVoltagePhase.Checked Then
            Me.SetVoltagePhase(3)
            Me.mbDirtyFlag = True
            Me.ShowReadings()
        End If
    End Sub

    Private Sub SetVoltagePhase(ByVal nPhase As Integer)
        m_ConnectionInfo.VPhase = nPhase
        Me.ShowReadings()
    End Sub

    ''' <summary>
    ''' Unchecking only shows the manual label. Checking redraws so that ShowReadings runs the
    ''' automatic voltage-phase calculation.
    ''' </summary>
    Private Sub chkAutoVoltagePhase_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoVoltagePhase.CheckStateChanged
        If mbInShowReadings Then Exit Sub
        mbDirtyFlag = True
        Me.m_ConnectionInfo.AutoSetVoltagePhase = chkAutoVoltagePhase.Checked
        lblVoltagePhase.Visible = Not chkAutoVoltagePhase.Checked
        If chkAutoVoltagePhase.Checked Then
            Me.ShowReadings()
        End If
    End Sub

    ''' <summary>
    ''' A reset still counts as a change, so IsDirty stays true afterwards.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Restore the original values:

        mbDirtyFlag = True

        Me.m_ConnectionInfo = m_InitialConnectionInfo.Clone()
        Me.ShowReadings()
    End Sub
End Class
