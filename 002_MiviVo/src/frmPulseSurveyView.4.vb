Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid

Partial Public Class frmPulseSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView

#Region "Summary"

    ''' <summary>
    ''' A combo box cell otherwise commits only when the cell loses focus. Committing on change
    ''' makes the new value available as soon as it is picked.
    ''' </summary>
    Private Sub dgvSummary_CurrentCellDirtyStateChanged(ByVal sender As Object, _
      ByVal e As System.EventArgs) Handles dgvSummary.CurrentCellDirtyStateChanged
        If Me.dgvSummary.CurrentCell.EditType Is GetType(DataGridViewComboBoxEditingControl) Then
            Me.dgvSummary.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub dgvSummary_CellEndEdit(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSummary.CellEndEdit

        Dim bDirty As Boolean
        Dim i As Integer
        Dim sUtil As String
        Dim sTar As String
        Dim lID As Long
        Dim sUtil1 As String
        Dim sTar1 As String
        Dim lID1 As Long
        Dim sUtil3 As String
        Dim sTar3 As String
        Dim lID3 As Long

        ' Clears error marks left on every other row. The edited row keeps its own error text.
        For i = 0 To dgvSummary.Rows.Count - 1
            If i <> e.RowIndex Then
                dgvSummary.Rows(i).Cells(1).ErrorText = String.Empty
                dgvSummary.UpdateCellErrorText(1, i)

                dgvSummary.Rows(i).ErrorText = String.Empty
                dgvSummary.UpdateRowErrorText(i)
            End If
        Next

        ' Rows form a fixed layout: rows 1 to 3 hold the survey header, each channel block is 13
        ' rows after the previous one (starting at 12, 25 and 38), and row 50 holds the notes. For
        ' example, the Channel 2 CO2 factor is row 18 + 13 = 31. Any row that is not listed leaves
        ' bDirty False, so it is drawn black.
        If e.RowIndex = 1 Then 'Survey name edited
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.SurveyName)
        ElseIf e.RowIndex = 2 Then 'Survey location edited 
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.SurveyLocation)
        ElseIf e.RowIndex = 3 Then 'Surveyor edited 
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.CreatedBy)

            'Channel 1
        ElseIf e.RowIndex = 12 Then 'Channel 1 description edited 
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.PulseChannel1.Description)
        ElseIf e.RowIndex = 13 Then 'Channel 1 Utility edited 
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.PulseChannel1.Utility)
        ElseIf e.RowIndex = 14 Then 'Channel 1 units edited 
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.PulseChannel1.Units)
        ElseIf e.RowIndex = 15 Then 'Channel 1 Pulses per unit
            ' Parses Value rather than EditedFormattedValue and relies on CellValidating having
            ' already rejected non-numeric text for this row.
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel1.PulsesPerUnit)
        ElseIf e.RowIndex = 16 Then 'Channel 1 Units per pulse
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel1.UnitsPerPulse)
        ElseIf e.RowIndex = 17 Then 'Channel 1 Tariff
            ' The utility comes from the grid, not the survey, so an unsaved utility edit changes
            ' which tariff ID this name resolves to. The cell holds a name, so it is compared by
            ' ID.
            sUtil = dgvSummary.Rows(13).Cells(1).Value
            sTar = dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            lID = gobjTariffManager.LookupTariffID(sTar, sUtil)
            bDirty = (lID <> m_Survey.PulseChannel1.TariffID)
        ElseIf e.RowIndex = 18 Then 'Channel 1 CO2 factor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel1.CO2Factor)
        ElseIf e.RowIndex = 19 Then 'Channel 1 Calorific Value
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel1.CalorificValue)
        ElseIf e.RowIndex = 20 Then 'Channel 1 Meter Factor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel1.MeterFactor)
        ElseIf e.RowIndex = 21 Then 'Channel 1 StandardUnitsFactor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel1.StandardUnitsFactor)
        ElseIf e.RowIndex = 22 Then 'Channel 1CalorificValuekWhFactor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel1.CalorificValuekWhFactor)

            'Channel 2
        ElseIf e.RowIndex = 25 Then 'Channel 2 description edited 
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.PulseChannel2.Description)
        ElseIf e.RowIndex = 26 Then 'Channel 2 Utility edited 
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.PulseChannel2.Utility)
        ElseIf e.RowIndex = 27 Then 'Channel 2 units edited 
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.PulseChannel2.Units)
        ElseIf e.RowIndex = 28 Then 'Channel 2 Pulses per unit
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel2.PulsesPerUnit)
        ElseIf e.RowIndex = 29 Then 'Channel 2 Units per pulse
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel2.UnitsPerPulse)
        ElseIf e.RowIndex = 30 Then 'Channel 2 Tariff
            sUtil1 = dgvSummary.Rows(26).Cells(1).Value
            sTar1 = dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            lID1 = gobjTariffManager.LookupTariffID(sTar1, sUtil1)
            bDirty = (lID1 <> m_Survey.PulseChannel2.TariffID)
        ElseIf e.RowIndex = 31 Then 'Channel 2 CO2 factor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel2.CO2Factor)
        ElseIf e.RowIndex = 32 Then 'Channel 2 Calorific Value
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel2.CalorificValue)
        ElseIf e.RowIndex = 33 Then 'Channel 2 Meter Factor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel2.MeterFactor)
        ElseIf e.RowIndex = 34 Then 'Channel 2 StandardUnitsFactor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel2.StandardUnitsFactor)
        ElseIf e.RowIndex = 35 Then 'Channel 2CalorificValuekWhFactor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel2.CalorificValuekWhFactor)

            'Channel 3
        ElseIf e.RowIndex = 38 Then 'Channel 3 description edited 
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.PulseChannel3.Description)
        ElseIf e.RowIndex = 39 Then 'Channel 3 Utility edited 
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.PulseChannel3.Utility)
        ElseIf e.RowIndex = 40 Then 'Channel 3 units edited 
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.PulseChannel3.Units)
        ElseIf e.RowIndex = 41 Then 'Channel 3 Pulses per unit
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel3.PulsesPerUnit)
        ElseIf e.RowIndex = 42 Then 'Channel 3 Units per pulse
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel3.UnitsPerPulse)
        ElseIf e.RowIndex = 43 Then 'Channel 3 Tariff
            sUtil3 = dgvSummary.Rows(39).Cells(1).Value
            sTar3 = dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            lID3 = gobjTariffManager.LookupTariffID(sTar3, sUtil3)
            bDirty = (lID3 <> m_Survey.PulseChannel3.TariffID)
        ElseIf e.RowIndex = 44 Then 'Channel 3 CO2 factor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel3.CO2Factor)
        ElseIf e.RowIndex = 45 Then 'Channel 3 Calorific Value
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel3.CalorificValue)
        ElseIf e.RowIndex = 46 Then 'Channel 3 Meter Factor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel3.MeterFactor)
        ElseIf e.RowIndex = 47 Then 'Channel 3 StandardUnitsFactor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel3.StandardUnitsFactor)
        ElseIf e.RowIndex = 48 Then 'Channel 3CalorificValuekWhFactor
            bDirty = (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) <> m_Survey.PulseChannel3.CalorificValuekWhFactor)

        ElseIf e.RowIndex = 50 Then
            bDirty = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> m_Survey.SurveyNotes)
        End If

        If bDirty = True Then
            dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Red
        Else
            dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Only Column2 is checked. Setting e.Cancel keeps the user in the cell until the value is
    ''' acceptable.
    ''' </summary>
    Private Sub dgvSummary_CellValidating(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvSummary.CellValidating

        Dim vCurrentCell As DataGridViewCell
        Dim sErrStr As Object

        If dgvSummary.Columns(e.ColumnIndex).Name = "Column2" Then
            vCurrentCell = dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex)

            ' An empty survey name is rejected. Row 1 is not numeric, so it gets no further
            ' checks.
            If e.RowIndex = 1 AndAlso String.IsNullOrEmpty(e.FormattedValue.ToString()) Then
                vCurrentCell.ErrorText = AppStrings.SurveyCommonErrorMsg1
                dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                e.Cancel = True
            End If

            ' Stays empty for rows that are not numeric, which skips the numeric check. Otherwise
            ' it holds the row-specific message prefix.
            sErrStr = String.Empty

            ' Each numeric field recurs in all three channel blocks, 13 rows apart.
            If e.RowIndex = 15 Or e.RowIndex = 28 Or e.RowIndex = 41 Then 'Pulses per Unit
                sErrStr = AppStrings.PlusSurveyCellValid1
            End If

            If e.RowIndex = 16 Or e.RowIndex = 29 Or e.RowIndex = 42 Then
                sErrStr = AppStrings.PlusSurveyCellValid2
            End If

            If e.RowIndex = 18 Or e.RowIndex = 31 Or e.RowIndex = 44 Then
                sErrStr = AppStrings.PlusSurveyCellValid3
            End If

            If e.RowIndex = 19 Or e.RowIndex = 32 Or e.RowIndex = 45 Then
                sErrStr = AppStrings.PlusSurveyCellValid4
            End If

            If e.RowIndex = 20 Or e.RowIndex = 33 Or e.RowIndex = 46 Then
                sErrStr = AppStrings.PlusSurveyCellValid5
            End If

            If e.RowIndex = 21 Or e.RowIndex = 34 Or e.RowIndex = 47 Then
                sErrStr = AppStrings.PlusSurveyCellValid6
            End If

            If e.RowIndex = 22 Or e.RowIndex = 35 Or e.RowIndex = 48 Then
                sErrStr = AppStrings.PlusSurveyCellValid7
            End If

            If sErrStr <> String.Empty Then
                ' A blank value fails IsNumeric, so a numeric field cannot be left empty.
                If Not IsNumeric(e.FormattedValue.ToString()) Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = sErrStr & AppStrings.PlusSurveyCellValid8
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Having a handler stops the grid from showing its default error dialog. The error is
    ''' otherwise ignored.
    ''' </summary>
    Private Sub dgvData_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvData.DataError
        Dim i As Integer
        i = 1
    End Sub

    ''' <summary>
    ''' Having a handler stops the grid from showing its default error dialog. The error is
    ''' otherwise ignored.
    ''' </summary>
    Private Sub dgvSummary_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgvSummary.DataError
        Dim i As Integer
        i = 1
    End Sub

#End Region


    ' The channels' utilities when SetSurvey (and the Timer1 tick it starts) filled cboChannels and
    ' cboAlarmSel; a later Summary change does not refill the two lists.
    Private m_ListedUtilities() As String

    ''' <summary>
    ''' cboChannels (one entry a channel) and cboAlarmSel (four) leave out the channels whose utility
    ''' was None when they were filled: this gives the index a list position has with all three
    ''' channels listed, so with channel 1 unused position 0 gives channel 2's index. Position -1
    ''' stays -1.
    ''' </summary>
    Private Function ChannelListIndex(ByVal iPosition As Integer, ByVal nPerChannel As Integer) As Integer
        For i As Integer = 0 To 2
            If m_ListedUtilities(i) = AppStrings.None AndAlso iPosition >= i * nPerChannel Then iPosition += nPerChannel
        Next
        Return iPosition
    End Function

    ''' <summary>
    ''' Gives the survey, and the channel picked in cboChannels, the tariff ID. With no channel
    ''' picked only the survey's TariffID changes.
    ''' </summary>
    Private Sub SetChannelTariffID(ByVal lTariffID As Long)
        m_Survey.TariffID = lTariffID
        Select Case ChannelListIndex(cboChannels.SelectedIndex, 1)
            Case 0 'Channel 1
                m_Survey.PulseChannel1.TariffID = lTariffID
            Case 1 'Channel 2
                m_Survey.PulseChannel2.TariffID = lTariffID
            Case 2 'Channel 3
                m_Survey.PulseChannel3.TariffID = lTariffID
        End Select
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex below raises cboTariffs_SelectedIndexChanged, because mbCascadeFlag is
    ''' not set here. That handler then checks for unsaved changes and loads the costs for the
    ''' channel's tariff.
    ''' </summary>
    Private Sub cboChannels_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboChannels.SelectedIndexChanged
        'Get the list of tariffs associated with the may through the channel selected in the cboChannels combo
        'Store the selected tariff
        'Re-load the tariff combo box with the list of alternative tariffs
        'Re-set the selected tariff within the newly loaded tariff combo box
        'Re-load the cost grid with the selected tariff

        Dim lTariffID As Integer 'Stores the id of the tariff selected for this channel
        Dim oTariff As cTariff
        Dim i As Integer
        Dim sUtility As String

        lTariffID = 0
        sUtility = String.Empty
        Select Case ChannelListIndex(cboChannels.SelectedIndex, 1)
            Case 0 'Channel 1
                lTariffID = m_Survey.PulseChannel1.TariffID
                sUtility = m_Survey.PulseChannel1.Utility
            Case 1 'Channel 2
                lTariffID = m_Survey.PulseChannel2.TariffID
                sUtility = m_Survey.PulseChannel2.Utility
            Case 2 'Channel 3
                lTariffID = m_Survey.PulseChannel3.TariffID
                sUtility = m_Survey.PulseChannel3.Utility
        End Select

        'Re=Load the combo box using the appropriate tariff list
        With cboTariffs
            .Items.Clear()
            ' mobjTariffs is indexed by channel, 0 to 2. Only tariffs for the channel's current
            ' utility are offered.
            For Each oTariff In mobjTariffs(ChannelListIndex(cboChannels.SelectedIndex, 1))
                If oTariff.Utility = sUtility Then
                    .Items.Add(oTariff)
                End If
            Next
        End With

        ' There is no exit on a match, so if several items share the ID the last one stays
        ' selected. If none matches, no tariff is selected after the clear.
        For i = 0 To cboTariffs.Items.Count - 1
            If CType(cboTariffs.Items.Item(i), cTariff).ID = lTariffID Then
                cboTariffs.SelectedIndex = i
            End If
        Next i

    End Sub

    Private Sub cboTariffs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTariffs.SelectedIndexChanged
        'Processing related to tariff selection occurs within a number of places.
        'This procedure deals with processing associated with a user clicking within the cboTariffs
        'combobox. At this point we must handle the following:
        '1. Check that the existing tariff object has no unsaved changes - if so save these carrying
        'out re-calculations as necessary.
        '2. Load the appropriate tariff object depending on the selection within the cboTariffs combo box
        '3. Show this tariffs costs within the Costs grid (C1FlexCosts)
        '4. Update the relevant pulse channel to "point" to this new tariff.

        'Note: When in this procedure we temporarily disable cascade updates so that code elsewhere
        'does not handle programatic changes to cboTariffs which occur herein.

        If mbCascadeFlag = True Then Exit Sub

        ' Commits any pending grid edit first, so the dirty flag below reflects it.
        Me.C1FlexCosts.FinishEditing()

        'Check if the current tariff has any unsaved changes and save them if necessary
        If mobjCurrentTariff.GetDirtyFlag Then
            'Close the current tariff saving any unsaved changes recalculating if necessary
            If SaveTariff(True) = Windows.Forms.DialogResult.Cancel Then
                'Re-select the current tariff in the combo box
                mbCascadeFlag = True
                ' Done under mbCascadeFlag so this programmatic reselection does not re-enter the
                ' handler.
                cboTariffs.SelectedItem = mobjCurrentTariff
                mbCascadeFlag = False
                ' The channel picked may have changed, so its tariff is left as it is.
                Exit Sub
            Else
                'Load the new tariff
                mobjCurrentTariff = CType(cboTariffs.SelectedItem, cTariff)
                ShowCosts(mobjCurrentTariff)
            End If
        Else
            'Load the new tariff
            mobjCurrentTariff = CType(cboTariffs.SelectedItem, cTariff)
            ShowCosts(mobjCurrentTariff)
        End If

        'Update the survey object and associated channel object with the new tariff
        SetChannelTariffID(mobjCurrentTariff.ID)

        'Show the recalc button enabling the user to recalculate
        btnRecalc.Visible = True

    End Sub


    ''' <summary>
    ''' Deselecting fires for the tab being left. Setting e.Cancel keeps the user on it.
    ''' </summary>
    Private Sub TabControl_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl.Deselecting
        'Handles the main tab control switching on the survey view "significant sub-views"
        Dim eResult As DialogResult
        Dim bRecalc As Boolean

        If e.TabPage.Name = "TabPageChart" Then
            ResetArrowCursor()
        End If

        If e.TabPage.Name = "TabPageSummary" AndAlso SurveyEdited() = True Then
            eResult = MessageBox.Show(AppStrings.SurveyCommonMsg3, AppStrings.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If eResult = Windows.Forms.DialogResult.Yes Then
                ' Lets the message box finish repainting away before the save blocks the UI.
                Application.DoEvents()
                CursorWait()
                UpdateSurvey()
                CursorDefault()
            ElseIf eResult = Windows.Forms.DialogResult.No Then
                ' Answering No reloads the summary from the survey, dropping the grid edits.
                ShowSummary()
            ElseIf eResult = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
            End If
        End If

        If e.TabPage.Name = "TabPageCosts" Then
            'Check if we need to switch tariffs 
            Me.C1FlexCosts.FinishEditing()
            If mobjCurrentTariff.GetDirtyFlag Then
                ' The recalc button is visible only when the tariff changed since the last
                ' recalculation, so saving recalculates only then.
                If btnRecalc.Visible = True Then
                    bRecalc = True
                Else
                    bRecalc = False
                End If
                eResult = SaveTariff(bRecalc)
                If eResult = Windows.Forms.DialogResult.Cancel Then    'User may cancel closing existing tariff if cancel then 
                    'cancel switching tabs
                    e.Cancel = True
                ElseIf eResult = Windows.Forms.DialogResult.Yes Then
                    ShowCosts(mobjCurrentTariff)
                ElseIf eResult = Windows.Forms.DialogResult.No Then
                    ' If the tariff is still dirty after a No answer, the costs are reloaded and
                    ' the flag cleared, so leaving the tab does not prompt again.
                    If mobjCurrentTariff.GetDirtyFlag Then
                        'Re-load the current tariff and clear its dirty flag
                        ShowCosts(mobjCurrentTariff)
                        mobjCurrentTariff.SetDirtyFlag(False)
                    Else 'Continue with switching tabs
                    End If
                End If
            Else 'Continue with switching tabs
            End If
        End If

    End Sub

    Private Sub m_Survey_LoadProgress(ByVal Percent As Short) Handles m_Survey.LoadProgress
        mobjListener.NotifyLoadProgress(Percent)
    End Sub

    ''' <summary>
    ''' After a save the grid matches the survey, so all change highlights and error marks in column
    ''' 1 are cleared.
    ''' </summary>
    Private Sub m_Survey_SurveySaved() Handles m_Survey.SurveySaved
        Dim i As Integer 'Var for enumerating through the items in the grid

        For i = 0 To dgvSummary.Rows.Count - 1
            dgvSummary.Rows(i).Cells(1).Style.ForeColor = Color.Black
            dgvSummary.Rows(i).Cells(1).ErrorText = Nothing
        Next

        'Ensure file date shown in title bar corresponds to file date
        Reload()
    End Sub

    Private Sub AlarmsToolStripButton_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlarmsToolStripButton.CheckStateChanged
        ShowAlarmZones(AlarmsToolStripButton.Checked)
    End Sub

    Private Sub chkHighAlarm_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHighAlarm.CheckStateChanged
        UpdateAlarms()
    End Sub


    Private Sub chkLowAlarm_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLowAlarm.CheckStateChanged
        UpdateAlarms()
    End Sub

    ''' <summary>
    ''' Ignored while code changes the selection itself under mbCascadeFlag.
    ''' </summary>
    Private Sub cboAlarmSel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAlarmSel.SelectedIndexChanged
        If mbCascadeFlag = True Then Exit Sub
        BindAlarms()
    End Sub


    ''' <summary>
    ''' The high alarm is applied only when Enter is pressed. Typing alone does not change it.
    ''' </summary>
    Private Sub txtHighAlarm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHighAlarm.KeyDown
        If e.KeyCode = Keys.Enter Then
            UpdateAlarms()
        End If
    End Sub

    ''' <summary>
    ''' The low alarm is applied only when Enter is pressed. Typing alone does not change it.
    ''' </summary>
    Private Sub txtLowAlarm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLowAlarm.KeyDown
        If e.KeyCode = Keys.Enter Then
            UpdateAlarms()
        End If
    End Sub

    ''' <summary>
    ''' Alarm indices are channel * 4 + kind, where kind 0 is consumption, 1 cost, 2 energy and 3
    ''' CO2. For example, channel 2 energy is 1 * 4 + 2 = 6. An exception is swallowed, and any
    ''' levels after the failing assignment keep their old values.
    ''' </summary>
    Private Sub m_AlarmManager_AlarmLevelsChanged() Handles m_AlarmManager.AlarmLevelsChanged
        Try
            With m_Survey
                .ShowHighAlarm = m_AlarmManager.ShowHigh
                .ShowLowAlarm = m_AlarmManager.ShowLow

                .C1HighConsumptionAlarm = m_AlarmManager.GetHighAlarm(0)
                .C1HighCostAlarm = m_AlarmManager.GetHighAlarm(1)
                .C1HighEnergyAlarm = m_AlarmManager.GetHighAlarm(2)
                .C1HighCO2Alarm = m_AlarmManager.GetHighAlarm(3)

                .C2HighConsumptionAlarm = m_AlarmManager.GetHighAlarm(4)
                .C2HighCostAlarm = m_AlarmManager.GetHighAlarm(5)
                .C2HighEnergyAlarm = m_AlarmManager.GetHighAlarm(6)
                .C2HighCO2Alarm = m_AlarmManager.GetHighAlarm(7)

                .C3HighConsumptionAlarm = m_AlarmManager.GetHighAlarm(8)
                .C3HighCostAlarm = m_AlarmManager.GetHighAlarm(9)
                .C3HighEnergyAlarm = m_AlarmManager.GetHighAlarm(10)
                .C3HighCO2Alarm = m_AlarmManager.GetHighAlarm(11)


                .C1LowConsumptionAlarm = m_AlarmManager.GetLowAlarm(0)
                .C1LowCostAlarm = m_AlarmManager.GetLowAlarm(1)
                .C1LowEnergyAlarm = m_AlarmManager.GetLowAlarm(2)
                .C1LowCO2Alarm = m_AlarmManager.GetLowAlarm(3)

                .C2LowConsumptionAlarm = m_AlarmManager.GetLowAlarm(4)
                .C2LowCostAlarm = m_AlarmManager.GetLowAlarm(5)
                .C2LowEnergyAlarm = m_AlarmManager.GetLowAlarm(6)
                .C2LowCO2Alarm = m_AlarmManager.GetLowAlarm(7)

                .C3LowConsumptionAlarm = m_AlarmManager.GetLowAlarm(8)
                .C3LowCostAlarm = m_AlarmManager.GetLowAlarm(9)
                .C3LowEnergyAlarm = m_AlarmManager.GetLowAlarm(10)
                .C3LowCO2Alarm = m_AlarmManager.GetLowAlarm(11)
            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRecalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecalc.Click
        Dim lCol As Integer 'Column index used to turn off highlighting in case column previously highlighted
        Dim renDef As CellRange

        CursorWait()
        ' Disabled while recalculating so a second click cannot start another run.
        btnRecalc.Enabled = False
        ' The grid edits are copied into the tariff before Reload, so the full recalculation uses
        ' them.
        mobjCurrentTariff.TariffItems = GetTariffItemsFromGrid()

        'Do a complete re-calculation of all costs etc
        Reload()

        'Show the costs
        ShowCosts(mobjCurrentTariff)

        lCol = C1FlexCosts.Cols.Item("Energy").Index()
        ' Row 0 is the header, so only the data rows of the Energy and Cost columns are reset to
        ' the default style.
        renDef = C1FlexCosts.GetCellRange(1, lCol, C1FlexCosts.Rows.Count - 1, lCol)
        renDef.Style = C1FlexCosts.Styles.Item("Default")

        lCol = C1FlexCosts.Cols.Item("Cost").Index()
        renDef = C1FlexCosts.GetCellRange(1, lCol, C1FlexCosts.Rows.Count - 1, lCol)
        renDef.Style = C1FlexCosts.Styles.Item("Default")

        'Hide the recalc button
        btnRecalc.Visible = False


        btnRecalc.Enabled = True
        CursorDefault()
    End Sub

    Private Sub SetIntervalLabel()

        ' The first interval item selects automatic aggregation, so the survey's aggregation
        ' interval is shown. Otherwise the chosen item's text is shown.
        If cboDataInterval.SelectedItem = AppStrings.PlusSurveyCboIntervalItem1 Then
            lblInterval.Text = AppStrings.SurveyCommonSurveyInterval & " " & GetIntervalText(m_Survey.LogIntervalSecs) & "  " & _
                        AppStrings.SurveyCommonDisplayInterval & " " & GetIntervalText(m_Survey.AggregationIntervalSecs) & " " & AppStrings.SurveyCommonIntervalAuto
        Else
            lblInterval.Text = AppStrings.SurveyCommonSurveyInterval & " " & GetIntervalText(m_Survey.LogIntervalSecs) & "  " & _
                   AppStrings.SurveyCommonDisplayInterval & " " & cboDataInterval.SelectedItem
        End If

    End Sub

    ''' <summary>
    ''' The alarm manager takes its 0 to 11 index, the combo position with unused channels counted in.
    ''' </summary>
    Private Sub BindAlarms()
        Dim lIndex As Integer

        lIndex = ChannelListIndex(cboAlarmSel.SelectedIndex, 4)

        txtHighAlarm.Text = Format(m_AlarmManager.GetHighAlarm(lIndex), AppStrings.StrDecimal3Format)
        txtLowAlarm.Text = Format(m_AlarmManager.GetLowAlarm(lIndex), AppStrings.StrDecimal3Format)

        m_AlarmManager.DisplayAlarms(lIndex, chkHighAlarm.Checked, chkLowAlarm.Checked)

    End Sub

End Class
