' Handles the survey view's tariff recalculation, alarm thresholds, raw data grid, editable
' summary grid, tab-change prompts and the switch between raw and aggregated data. Tariff edits
' flow from the cost grid into mobjCurrentTariff, and then through Reload, which reloads survey
' data against that tariff and repopulates the form via SetSurvey. Alarm levels go from the text
' boxes into m_AlarmManager, and its AlarmLevelsChanged event copies all nine channels back into
' mobjSurvey. mbCascadeFlag suppresses the alarm handlers while the form is filled in code. The
' summary grid uses fixed row positions: 0 name, 1 location, 2 creator, 10 voltage, 11 power
' factor, 12 connection, 13–15 current multipliers, 16 notes.
Option Strict Off

Imports GarviFen

Partial Public Class frmProSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView

#Region "Tariff..."
    ''' <summary>
    ''' Builds a tariff from the cost grid, reading rows 1 through Count-2, so row 0 and the last
    ''' row are never read. The grid's Rate is divided by 100, so 12.5 becomes 0.125. Rows whose
    ''' rate comes out as zero are dropped, but Number keeps the grid row index, so numbering can
    ''' have gaps: if only rows 1 and 3 have rates, the items are numbered 1 and 3. Option Strict
    ''' Off lets the untyped cell values convert implicitly.
    ''' </summary>
    Private Function GetTariffItemsFromGrid() As cTariffItems
        Dim objItem As cTariffItem
        Dim objItems As New cTariffItems
        For liLoop As Integer = 1 To C1FlexCosts.Rows.Count - 2
            objItem = New cTariffItem
            objItem.Description = C1FlexCosts(liLoop, "Description")
            objItem.StartTime = C1FlexCosts(liLoop, "From")
            objItem.EndTime = C1FlexCosts(liLoop, "To")
            objItem.CostRate = C1FlexCosts(liLoop, "Rate") / 100
            objItem.Number = liLoop
            If objItem.CostRate <> 0 Then
                objItems.Add(objItem)
            End If
        Next
        Return objItems
    End Function

    ''' <summary>
    ''' Applies the edited tariff and recalculates. The button is disabled first so a second click
    ''' cannot start another pass. Grid items go into mobjCurrentTariff before Reload, because
    ''' Reload loads the data against that tariff. ShowCosts must come after Reload so it shows the
    ''' recalculated figures.
    ''' </summary>
    Private Sub btnRecalc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRecalc.Click
        Dim liLoop As Integer
        Dim liCol As Integer
        Dim objCRange As C1.Win.C1FlexGrid.CellRange

        modMain.CursorWait()

        btnRecalc.Enabled = False
        mobjCurrentTariff.TariffItems = Me.GetTariffItemsFromGrid()
        For liLoop = 0 To TabControl.TabCount - 1
            TabControl.TabPages(liLoop).Text = Nothing
        Next
        Reload()
        ShowCosts(mobjCurrentTariff)

        'For some reason C1FlexCosts highlights the bottom cell
        liCol = C1FlexCosts.Cols("Energy").Index
        ' Restyles the Energy column from row 1 to the last row with the Default style, then does
        ' the same for Cost, so no leftover highlight survives the refresh.
        objCRange = C1FlexCosts.GetCellRange(1, liCol, C1FlexCosts.Rows.Count - 1, liCol)
        objCRange.Style = C1FlexCosts.Styles("Default")
        liCol = C1FlexCosts.Cols("Cost").Index
        objCRange = C1FlexCosts.GetCellRange(1, liCol, C1FlexCosts.Rows.Count - 1, liCol)
        objCRange.Style = C1FlexCosts.Styles("Default")

        ' Hiding the button marks the recalculation as done. TabControl_Deselecting reads this
        ' Visible state before calling SaveTariff. Re-enabling it leaves the button usable the
        ' next time it is shown.
        btnRecalc.Visible = False
        btnRecalc.Enabled = True

        modMain.CursorDefault()

    End Sub

#End Region


#Region "Alarms..."

    ''' <summary>
    ''' Check box changes go through UpdateAlarms, which does nothing while mbCascadeFlag is set.
    ''' </summary>
    Private Sub chkHighAlarm_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHighAlarm.CheckStateChanged
        UpdateAlarms()
    End Sub

    Private Sub chkLowAlarm_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLowAlarm.CheckStateChanged
        UpdateAlarms()
    End Sub

    ''' <summary>
    ''' The selected index picks the alarm channel, using the order that
    ''' m_AlarmManager_AlarmLevelsChanged uses (0–2 currents, 3 voltage, 4 power factor, 5 energy, 6
    ''' power, 7 cost, 8 CO2). The text boxes are refilled with that channel's stored levels, so
    ''' typed but uncommitted values are discarded.
    ''' </summary>
    Private Sub cboAlarmSel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAlarmSel.SelectedIndexChanged
        Dim liIndex As Integer


        ' Skipped while mbCascadeFlag marks a programmatic change.
        If Not mbCascadeFlag Then
            liIndex = cboAlarmSel.SelectedIndex

            txtHighAlarm.Text = Format(m_AlarmManager.GetHighAlarm(liIndex), AppStrings.StrDecimal3Format)
            txtLowAlarm.Text = Format(m_AlarmManager.GetLowAlarm(liIndex), AppStrings.StrDecimal3Format)
            m_AlarmManager.DisplayAlarms(liIndex, chkHighAlarm.Checked, chkLowAlarm.Checked, AppStrings)
        End If

    End Sub

#End Region

#Region "Data/... "

    ''' <summary>
    ''' Rebinds dgvData to the survey's DataView and configures it. Every column named below must
    ''' exist in the bound view, or the property access on it fails.
    ''' </summary>
    Private Sub ShowDataTable()
        'applies the data view to the datagrid view and sets options

        With Me.dgvData

            ' Clearing DataSource and ColumnCount removes the previous binding's columns, so
            ' rebinding regenerates them from the current view instead of mixing old and new
            ' columns.
            .DataSource = Nothing
            .ColumnCount = 0
            .DataSource = mobjSurvey.SurveyData.DataView

            .AllowUserToResizeRows = False
            .ScrollBars = ScrollBars.Both
            .RowHeadersVisible = False
            .AllowUserToOrderColumns = True

            ' Header font is the summary grid's font in bold, so both grids share one typeface.
            .ColumnHeadersDefaultCellStyle.Font = New Font(Me.dgvSummary.Font, FontStyle.Bold)

            .Columns("TariffItem").Visible = False
            .Columns("kVArh").Visible = True

            .Columns("Count").MinimumWidth = 40
            .Columns("Count").Width = 40
            .Columns("DateTime").MinimumWidth = 140
            .Columns("Cost").MinimumWidth = 80
            .Columns("Energy").MinimumWidth = 80
            .Columns("Power").MinimumWidth = 80
            .Columns("Voltage").MinimumWidth = 80
            .Columns("Current1").MinimumWidth = 80
            .Columns("Current2").MinimumWidth = 80
            .Columns("Current3").MinimumWidth = 80
            .Columns("CO2").MinimumWidth = 80

            .Columns("Count").HeaderText = AppStrings.ProSurveyNo
            .Columns("DateTime").HeaderText = AppStrings.ProSurveyDateTime '"Date/Time"
            .Columns("Cost").HeaderText = AppStrings.SurveyCommonCost
            .Columns("Energy").HeaderText = AppStrings.SurveyCommonEnergy
            .Columns("Power").HeaderText = AppStrings.SurveyCommonPower
            .Columns("PF").HeaderText = AppStrings.SurveyCommonPowerFactor
            .Columns("Voltage").HeaderText = AppStrings.SurveyCommonVoltage
            .Columns("Current1").HeaderText = AppStrings.SurveyCommonCboAlarmSelCurrent1
            .Columns("Current2").HeaderText = AppStrings.SurveyCommonCboAlarmSelCurrent2
            .Columns("Current3").HeaderText = AppStrings.SurveyCommonCboAlarmSelCurrent3
            .Columns("CO2").HeaderText = AppStrings.SurveyCommonCboAlarmSelCo2
            .Columns("kVA").HeaderText = AppStrings.SurveyCommonCboGraphTraceKVA

            .Columns("kVArh").HeaderText = "Reactive Energy (kVArh)"

            ' DateTime cells combine the application culture's short date pattern with the app's
            ' 24-hour time format.
            Dim lsDateFormat As String = My.Application.Culture.DateTimeFormat.ShortDatePattern
            .Columns("DateTime").DefaultCellStyle.Format = lsDateFormat & " " & AppStrings.StrTimeFormat24
            ' Precision follows the log interval. Up to 10 s uses the finest formats, 11–30 s the
            ' middle ones, and anything longer the coarsest. For example, 15 s gives Cost and
            ' Energy three-decimal formats and Power one. A value of exactly 10 still takes the
            ' first branch. PF, currents and voltage get the same format in every branch.
            If mobjSurvey.LogIntervalSecs <= 10 Then
                .Columns("Cost").DefaultCellStyle.Format = AppStrings.StrDecimal4Format
                .Columns("Energy").DefaultCellStyle.Format = AppStrings.StrDecimal4Format
                .Columns("Power").DefaultCellStyle.Format = AppStrings.StrDecimal3Format
                .Columns("PF").DefaultCellStyle.Format = AppStrings.StrDecimal2Format
                .Columns("Current1").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("Current2").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("Current3").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("Voltage").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("CO2").DefaultCellStyle.Format = AppStrings.StrDecimal4Format
                .Columns("kVA").DefaultCellStyle.Format = AppStrings.StrDecimal3Format
                .Columns("kVArh").DefaultCellStyle.Format = AppStrings.StrDecimal4Format

            ElseIf mobjSurvey.LogIntervalSecs <= 30 Then
                .Columns("Cost").DefaultCellStyle.Format = AppStrings.StrDecimal3Format
                .Columns("Energy").DefaultCellStyle.Format = AppStrings.StrDecimal3Format
                .Columns("Power").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("PF").DefaultCellStyle.Format = AppStrings.StrDecimal2Format
                .Columns("Current1").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("Current2").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("Current3").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("Voltage").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("CO2").DefaultCellStyle.Format = AppStrings.StrDecimal3Format
                .Columns("kVA").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("kVArh").DefaultCellStyle.Format = AppStrings.StrDecimal3Format

            Else
                .Columns("Cost").DefaultCellStyle.Format = AppStrings.StrDecimal2Format
                .Columns("Energy").DefaultCellStyle.Format = AppStrings.StrDecimal2Format
                .Columns("Power").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("PF").DefaultCellStyle.Format = AppStrings.StrDecimal2Format
                .Columns("Current1").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("Current2").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("Current3").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("Voltage").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("CO2").DefaultCellStyle.Format = AppStrings.StrDecimal2Format
                .Columns("kVA").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
                .Columns("kVArh").DefaultCellStyle.Format = AppStrings.StrDecimal2Format
            End If

            ' Sorting by DateTime after binding gives chronological order regardless of the view's
            ' own order.
            .Sort(.Columns("DateTime"), ComponentModel.ListSortDirection.Ascending)

        End With

    End Sub

#End Region

#Region "Summary..."

    ''' <summary>
    ''' Row 12 holds connection info and is edited through a dialog, not in place. When
    ''' ConnectionInfo.IsSet, in-place editing is always cancelled. The survey is changed only if
    ''' the dialog returns OK, reports IsDirty, and the user confirms. When the info is not set,
    ''' editing proceeds normally.
    ''' </summary>
    Private Sub dgvSummary_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles dgvSummary.CellBeginEdit
        Dim sMsg As String
        Dim lStyle As MsgBoxStyle
        Dim lMsgBoxResult As MsgBoxResult

        If e.RowIndex = 12 Then

            'edit connection info
            If (mobjSurvey.ConnectionInfo.IsSet) Then
                'display connection info detail screen
                Dim objdlg As New frmConnectionInfo
                'put copy of cConnectionInfo into frmConnectionInfo/objDlg
                objdlg.SetConnectionInfo(mobjSurvey.ConnectionInfo, mobjSurvey.InitialConnectionInfo)
                'get updated info - copy from Connection dialog instance to survey cConnectionInfo instance
                If objdlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    If objdlg.IsDirty Then
                        'ask user if they want to change associated values
                        sMsg = "Changes will affect kW, kWh and PF values." & vbCrLf & "Are you sure?"
                        lStyle = MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question
                        lMsgBoxResult = MsgBox(sMsg, lStyle)
                        If lMsgBoxResult = MsgBoxResult.Yes Then   ' User chose Yes.

                            ' m_ConnectionInfoChanged stays True until UpdateSurvey saves. The
                            ' combo value is synced to the new VPhase so that CellEndEdit's
                            ' comparison for row 12 stays consistent, and red marks the cell as
                            ' changed.
                            mobjSurvey.ConnectionInfo = objdlg.GetConnectionInfo()
                            m_ConnectionInfoChanged = True
                            mdgvCombo.Value = mobjSurvey.ConnectionInfo.VPhase.ToString
                            dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Compares the edited cell with the survey's stored value for that row and colours it red if
    ''' different, black if not. Rows 3–8 are not listed, and row 9 is forced to False, so those
    ''' always end black. Numeric rows parse the cell Value as Single; this depends on
    ''' CellValidating having already rejected non-numeric text in those rows.
    ''' </summary>
    Private Sub dgvSummary_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvSummary.CellEndEdit
        'this event is raised after the control is validated, but before the LostFocus event.

        'set the red font for edited values
        Dim blnEdited As Boolean
        ' Clears any row-level error text left from an earlier edit before the new comparison.
        dgvSummary.Rows(e.RowIndex).ErrorText = String.Empty
        If e.RowIndex = 0 Then
            blnEdited = dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> mobjSurvey.SurveyName
        ElseIf e.RowIndex = 1 Then
            blnEdited = dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> mobjSurvey.SurveyLocation
        ElseIf e.RowIndex = 2 Then
            blnEdited = dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> mobjSurvey.CreatedBy
        ElseIf e.RowIndex = 9 Then
            blnEdited = False
        ElseIf e.RowIndex = 10 Then
            blnEdited = Not (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = mobjSurvey.Voltage)
        ElseIf e.RowIndex = 11 Then
            blnEdited = Not (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = mobjSurvey.PowerFactor)
        ElseIf e.RowIndex = 12 Then
            blnEdited = mdgvCombo.Value <> mobjSurvey.ConnectionInfo.VPhase.ToString
        ElseIf e.RowIndex = 13 Then
            blnEdited = (Not (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = mobjSurvey.ConnectionInfo.Current1Multiplier))
        ElseIf e.RowIndex = 14 Then
            blnEdited = (Not (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = mobjSurvey.ConnectionInfo.Current2Multiplier))
        ElseIf e.RowIndex = 15 Then
            blnEdited = (Not (Single.Parse(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = mobjSurvey.ConnectionInfo.Current3Multiplier))
        ElseIf e.RowIndex = 16 Then
            blnEdited = dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> mobjSurvey.SurveyNotes
        End If

        If blnEdited Then
            dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Red
        Else
            dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Only the value column named "Column2" is checked. Cancelling keeps focus in the cell with
    ''' the bad text until it is corrected. Row 0 must be non-empty, and rows 10 and 13–15 must be
    ''' numeric. Row 11 must be numeric and within 0–1: "0.95" passes, while "1.2" is numeric but
    ''' Val gives 1.2 &gt; 1, so it is rejected.
    ''' </summary>
    Private Sub dgvSummary_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dgvSummary.CellValidating
        'validate keyed values
        If dgvSummary.Columns(e.ColumnIndex).Name = "Column2" Then

            'SURVEY NAME
            If e.RowIndex = 0 Then
                If String.IsNullOrEmpty(e.FormattedValue.ToString) Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyCommonErrorMsg1 '"Name is mandatory"
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True    'this causes the control to retain the focus and the invalid data
                End If
            End If

            'VOLTAGE
            If e.RowIndex = 10 Then
                If Not IsNumeric(e.FormattedValue.ToString()) Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyCommonErrorMsg2 '"Must be a number"
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True    'this causes the control to retain the focus and the invalid data
                End If
            End If

            'POWER FACTOR
            If e.RowIndex = 11 Then
                If Not IsNumeric(e.FormattedValue.ToString()) Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyCommonErrorMsg3 '"Must be a number between 0 and 1"
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True    'this causes the control to retain the focus and the invalid data
                Else
                    If Val(e.FormattedValue.ToString()) < 0 Or Val(e.FormattedValue.ToString()) > 1 Then
                        dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyCommonErrorMsg3 '"Must be a number between 0 and 1"
                        dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                        e.Cancel = True    'this causes the control to retain the focus and the invalid data
                    End If
                End If
            End If

            'CURRENT1 MULTIPLIER
            If e.RowIndex = 13 Then
                If Not IsNumeric(e.FormattedValue.ToString()) Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyCommonErrorMsg4 '"Must be a number greater than 0"
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True    'this causes the control to retain the focus and the invalid data
                End If
            End If

            'CURRENT2 MULTIPLIER
            If e.RowIndex = 14 Then
                If Not IsNumeric(e.FormattedValue.ToString()) Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyCommonErrorMsg4 '"Must be a number greater than 0"
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True    'this causes the control to retain the focus and the invalid data
                End If
            End If

            'CURRENT3 MULTIPLIER
            If e.RowIndex = 15 Then
                If Not IsNumeric(e.FormattedValue.ToString()) Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyCommonErrorMsg4 '"Must be a number greater than 0"
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True    'this causes the control to retain the focus and the invalid data
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Relays the survey's load percentage to the listener, which owns progress display.
    ''' </summary>
    Private Sub mobjSurvey_LoadProgress(ByVal Percent As Short) Handles mobjSurvey.LoadProgress
        mobjListener.NotifyLoadProgress(Percent)
    End Sub

    ''' <summary>
    ''' After a save, resets every summary value cell to black with no error text, then reloads so
    ''' all tabs reflect the saved survey.
    ''' </summary>
    Private Sub mobjSurvey_SurveySaved() Handles mobjSurvey.SurveySaved
        Dim liLoop As Integer

        'clear font colours (from edit) after survey saved
        For liLoop = 0 To dgvSummary.Rows.Count - 1
            dgvSummary.Rows(liLoop).Cells(1).Style.ForeColor = Color.Black
            dgvSummary.Rows(liLoop).Cells(1).ErrorText = Nothing
        Next

        Reload()
    End Sub

    ''' <summary>
    ''' Runs as a tab is left, and can veto the change through e.Cancel. Leaving the summary with
    ''' edits offers Yes to save, No to redisplay the stored summary (discarding edits), or Cancel
    ''' to stay. DoEvents lets pending window messages run after the message box closes, before the
    ''' wait cursor and save.
    ''' </summary>
    Private Sub TabControl_Deselecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl.Deselecting

        'reset the pointer, else a click on "Go to..." (in the dropdown list of datapoints) inserts a marker on the graph
        If e.TabPage.Name = "TabPageChart" Then
            ResetArrowCursor()
        End If

        If e.TabPage.Name = "TabPageSummary" Then
            If SurveyEdited() Then
                Dim dlgResult As System.Windows.Forms.DialogResult
                dlgResult = MessageBox.Show(AppStrings.SurveyCommonMsg3, AppStrings.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If dlgResult = Windows.Forms.DialogResult.Yes Then
                    Application.DoEvents()
                    modMain.CursorWait()
                    UpdateSurvey()
                    modMain.CursorDefault()
                ElseIf dlgResult = Windows.Forms.DialogResult.No Then
                    ShowSummary()
                ElseIf dlgResult = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            End If
        End If

        If e.TabPage.Name = "TabPageCosts" Then

            ' FinishEditing commits any cell still being edited, so the tariff's dirty flag
            ' includes it before the save prompt.
            Me.C1FlexCosts.FinishEditing()
            If Me.mobjCurrentTariff.GetDirtyFlag Then
                'ask user if they want to save edited tariff
                Dim blnBtnRecalc As Boolean
                ' Passes whether the recalc button is still showing, since btnRecalc_Click hides
                ' it once a recalculation has been done.
                If Me.btnRecalc.Visible Then blnBtnRecalc = True Else blnBtnRecalc = False
                Select Case SaveTariff(blnBtnRecalc)
                    Case Windows.Forms.DialogResult.Cancel
                        e.Cancel = True
                    Case Windows.Forms.DialogResult.Yes
                        ShowCosts(Me.mobjCurrentTariff)
                        Exit Sub
                    Case Windows.Forms.DialogResult.No
                        ' On No, costs are redisplayed from the tariff and the dirty flag is
                        ' cleared only if it is still set, so the next tab change does not prompt
                        ' again.
                        If Me.mobjCurrentTariff.GetDirtyFlag Then
                            ShowCosts(Me.mobjCurrentTariff)
                            Me.mobjCurrentTariff.SetDirtyFlag(False)
                        End If
                    Case Else
                        Exit Sub
                End Select
            End If

        End If

    End Sub

    Public Function GetSurveyName() As String
        Return mobjSurvey.SurveyName
    End Function

    ''' <summary>
    ''' Rebuilds mobjSurvey from the form via GetSurvey and saves it. In VB, comparing a String with
    ''' Nothing treats Nothing as "", so an empty name also skips the save. The connection-changed
    ''' flag is cleared only after a save. The listener is told of a rename with both the old and
    ''' new names, which requires capturing the old name before GetSurvey replaces the object.
    ''' </summary>
    Private Sub UpdateSurvey()
        Dim sInitialSurveyName As String
        sInitialSurveyName = mobjSurvey.SurveyName
        mobjSurvey = Me.GetSurvey()
        If (mobjSurvey.SurveyName <> Nothing) Then
            mobjSurvey.Save(True)
            m_ConnectionInfoChanged = False
            If (mobjSurvey.SurveyName) <> sInitialSurveyName Then
                If Not mobjListener Is Nothing Then
                    mobjListener.NotifySurveyNameChanged(sInitialSurveyName, mobjSurvey.SurveyName)
                End If
            End If
        End If
    End Sub


#End Region

#Region "Alarms..."

    ''' <summary>
    ''' Enter commits the typed high level.
    ''' </summary>
    Private Sub txtHighAlarm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHighAlarm.KeyDown
        If e.KeyCode = Keys.Enter Then
            UpdateAlarms()
        End If
    End Sub

    ''' <summary>
    ''' Enter commits the typed low level.
    ''' </summary>
    Private Sub txtLowAlarm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLowAlarm.KeyDown
        If e.KeyCode = Keys.Enter Then
            UpdateAlarms()
        End If
    End Sub

    ''' <summary>
    ''' Starts from the stored levels of the selected channel and replaces each one only if its text
    ''' box holds numeric text. Non-numeric text therefore reverts: typing "abc" in the high box
    ''' puts the stored high level back. The values are written back to the boxes, then pushed with
    ''' both check box states to m_AlarmManager, and the display, alarm zones and manager are
    ''' refreshed.
    ''' </summary>
    Private Sub UpdateAlarms()
        ' Skipped while SetSurvey sets the ticks.
        If mbCascadeFlag = False Then
            cursorwait()

            Dim dHighAlarm As Double
            Dim dLowAlarm As Double
            Dim liIndex As Integer

            liIndex = cboAlarmSel.SelectedIndex
            dHighAlarm = m_AlarmManager.GetHighAlarm(liIndex)
            dLowAlarm = m_AlarmManager.GetLowAlarm(liIndex)

            If (IsNumeric(txtHighAlarm.Text)) Then
                dHighAlarm = modMain.GetDouble(txtHighAlarm.Text)
            End If
            If (IsNumeric(txtLowAlarm.Text)) Then
                dLowAlarm = modMain.GetDouble(txtLowAlarm.Text)
            End If

            txtHighAlarm.Text = CStr(dHighAlarm)
            txtLowAlarm.Text = CStr(dLowAlarm)

            m_AlarmManager.SetHighAlarm(cboAlarmSel.SelectedIndex, dHighAlarm)
            m_AlarmManager.SetLowAlarm(cboAlarmSel.SelectedIndex, dLowAlarm)
            m_AlarmManager.ShowHigh = chkHighAlarm.Checked
            m_AlarmManager.ShowLow = chkLowAlarm.Checked
            m_AlarmManager.DisplayAlarms(cboAlarmSel.SelectedIndex, chkHighAlarm.Checked, chkLowAlarm.Checked, AppStrings)
            ShowAlarmZones(AlarmsToolStripButton.Checked)
            m_AlarmManager.Update()

            cursordefault()
        End If

    End Sub

    ''' <summary>
    ''' Copies the manager's show flags and all nine channels' levels into the survey, using the
    ''' index order 0–8 shown. Any exception is swallowed, so a failure partway leaves the earlier
    ''' assignments applied and the rest unchanged.
    ''' </summary>
    Private Sub m_AlarmManager_AlarmLevelsChanged() Handles m_AlarmManager.AlarmLevelsChanged
        Try

            With mobjSurvey
                .ShowHighAlarm = m_AlarmManager.ShowHigh
                .ShowLowAlarm = m_AlarmManager.ShowLow
                .HighCurrent1Alarm = m_AlarmManager.GetHighAlarm(0)
                .HighCurrent2Alarm = m_AlarmManager.GetHighAlarm(1)
                .HighCurrent3Alarm = m_AlarmManager.GetHighAlarm(2)
                .HighVoltageAlarm = m_AlarmManager.GetHighAlarm(3)
                .HighPowerFactorAlarm = m_AlarmManager.GetHighAlarm(4)
                .HighEnergyAlarm = m_AlarmManager.GetHighAlarm(5)
                .HighPowerAlarm = m_AlarmManager.GetHighAlarm(6)
                .HighCostAlarm = m_AlarmManager.GetHighAlarm(7)
                .HighCO2Alarm = m_AlarmManager.GetHighAlarm(8)

                .LowCurrent1Alarm = m_AlarmManager.GetLowAlarm(0)
                .LowCurrent2Alarm = m_AlarmManager.GetLowAlarm(1)
                .LowCurrent3Alarm = m_AlarmManager.GetLowAlarm(2)
                .LowVoltageAlarm = m_AlarmManager.GetLowAlarm(3)
                .LowPowerFactorAlarm = m_AlarmManager.GetLowAlarm(4)
                .LowEnergyAlarm = m_AlarmManager.GetLowAlarm(5)
                .LowPowerAlarm = m_AlarmManager.GetLowAlarm(6)
                .LowCostAlarm = m_AlarmManager.GetLowAlarm(7)
                .LowCO2Alarm = m_AlarmManager.GetLowAlarm(8)

            End With

        Catch ex As Exception
            'do nothing
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Clears the tab captions and shows a reloading status at 0. It unbinds the data and alarm
    ''' grids so they do not show stale rows during LoadData, and reloads against mobjCurrentTariff.
    ''' SetSurvey then repopulates the form, and NotifyStatus(Nothing, -1) clears the status.
    ''' </summary>
    Private Sub Reload()
        Dim liLoop As Integer

        For liLoop = 0 To TabControl.TabCount - 1
            TabControl.TabPages(liLoop).Text = Nothing
        Next

        mobjListener.NotifyStatus(AppStrings.SurveyCommonStatusMsg1, 0) '"Reloading data..")

        dgvData.DataSource = Nothing
        C1FlexAlarms.DataSource = Nothing
        mobjSurvey.LoadData(mobjCurrentTariff)
        SetSurvey(mobjSurvey)

        mobjListener.NotifyStatus(Nothing, -1)

    End Sub


    ''' <summary>
    ''' An empty handler still replaces the DataGridView's default error dialog, so formatting or
    ''' parsing errors in the data grid pass silently.
    ''' </summary>
    Private Sub dgvData_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvData.DataError
        Dim i As Integer = 1

    End Sub

    ''' <summary>
    ''' Handling the event suppresses the default error dialog for the summary grid.
    ''' </summary>
    Private Sub dgvSummary_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvSummary.DataError
        Dim i As Integer = 1
    End Sub

    ''' <summary>
    ''' Tab pages at indexes 6 and 7 can never be selected.
    ''' </summary>
    Private Sub TabControl_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl.Selecting
        If (e.TabPageIndex = 6) Or (e.TabPageIndex = 7) Then
            'cancel alarms and costs
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The button's caption decides the direction. "Show All..." sets DataAggregationSecs to 0 and
    ''' relabels the button to offer aggregated values; any other caption sets -1 and relabels it
    ''' back. The cursors set here are restored at the end of ReDisplayChartAtChangedInterval.
    ''' </summary>
    Private Sub ToolStripButtonShowAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonShowAll.Click
        modMain.CursorWait()
        Me.Cursor = Cursors.WaitCursor
        Dim i As Integer = 0

        If ToolStripButtonShowAll.Text = "Show All..." Then
            mobjSurvey.Options.DataAggregationSecs = 0
            ReDisplayChartAtChangedInterval()
            ToolStripButtonShowAll.Text = "Show Aggregated..."
            ToolStripButtonShowAll.ToolTipText = "Show aggregated data values"
        Else

            mobjSurvey.Options.DataAggregationSecs = -1
            ReDisplayChartAtChangedInterval()
            ToolStripButtonShowAll.Text = "Show All..."
            ToolStripButtonShowAll.ToolTipText = "Show all raw data values"

        End If
    End Sub

    ''' <summary>
    ''' Reloads data at the current aggregation setting and refreshes every view that depends on it.
    ''' Alarm levels are restored from the survey unless both Current1 levels are zero. In that case
    ''' only the show flags are set True and the manager keeps its existing levels; for example, a
    ''' stored HighVoltageAlarm of 240 would not be reapplied.
    ''' </summary>
    Private Sub ReDisplayChartAtChangedInterval()
        mobjListener.NotifyStatus(AppStrings.SurveyCommonStatusMsg1, 0) '"Reloading data..")
        mobjSurvey.LoadData(mobjCurrentTariff)
        ' The manager must get the newly loaded data before the alarm and chart redraws below.
        m_AlarmManager.Data = mobjSurvey.SurveyData

        If mobjSurvey.HighCurrent1Alarm = 0 And mobjSurvey.LowCurrent1Alarm = 0 Then
            m_AlarmManager.ShowHigh = True
            m_AlarmManager.ShowLow = True
        Else
            m_AlarmManager.ShowHigh = mobjSurvey.ShowHighAlarm
            m_AlarmManager.ShowLow = mobjSurvey.ShowLowAlarm
            m_AlarmManager.SetHighAlarm(0, mobjSurvey.HighCurrent1Alarm) 'current 1
            m_AlarmManager.SetLowAlarm(0, mobjSurvey.LowCurrent1Alarm)
            m_AlarmManager.SetHighAlarm(1, mobjSurvey.HighCurrent2Alarm) 'current 2
            m_AlarmManager.SetLowAlarm(1, mobjSurvey.LowCurrent2Alarm)
            m_AlarmManager.SetHighAlarm(2, mobjSurvey.HighCurrent3Alarm) 'current 3
            m_AlarmManager.SetLowAlarm(2, mobjSurvey.LowCurrent3Alarm)
            m_AlarmManager.SetHighAlarm(3, mobjSurvey.HighVoltageAlarm) 'voltage
            m_AlarmManager.SetLowAlarm(3, mobjSurvey.LowVoltageAlarm)
            m_AlarmManager.SetHighAlarm(4, mobjSurvey.HighPowerFactorAlarm) 'power factor
            m_AlarmManager.SetLowAlarm(4, mobjSurvey.LowPowerFactorAlarm)
            m_AlarmManager.SetHighAlarm(5, mobjSurvey.HighEnergyAlarm) 'energy
            m_AlarmManager.SetLowAlarm(5, mobjSurvey.LowEnergyAlarm)
            m_AlarmManager.SetHighAlarm(6, mobjSurvey.HighPowerAlarm) 'power
            m_AlarmManager.SetLowAlarm(6, mobjSurvey.LowPowerAlarm)
            m_AlarmManager.SetHighAlarm(7, mobjSurvey.HighCostAlarm)
            m_AlarmManager.SetLowAlarm(7, mobjSurvey.LowCostAlarm)
            m_AlarmManager.SetHighAlarm(8, mobjSurvey.HighCO2Alarm) 'CO2
            m_AlarmManager.SetLowAlarm(8, mobjSurvey.LowCO2Alarm)

        End If
        DrawChart()
        ShowSummary()
        ShowDataTable()
        ' Statistics cover the reloaded data's own start and end dates.
        ShowStatistics(mobjSurvey.SurveyData.StartDate, mobjSurvey.SurveyData.EndDate)
        ShowCosts(mobjCurrentTariff)
        SetIntervalLabel()
        modMain.CursorDefault()
        Me.Cursor = Cursors.Default
        mobjListener.NotifyStatus(Nothing, -1)
    End Sub



End Class
