' Drives the chart, alarm zones, tariff cost breakdown, summary grid and tab handling of a survey
' view form. Zoom-in and unzoom events from the chart manager pass one date range on, in order, to
' the data filter (Worker2), the statistics display and the cost update (Worker3).
' ShowSelectionCosts sums cost and energy per tariff item from the survey's DataView and writes
' the totals into the costs grid. ShowSummary writes the survey into 17 fixed rows of dgvSummary,
' and GetSurvey reads the same row numbers back, so a row layout change must be made in both.
' SurveyEdited reports a change when connection info changed or any value cell has a red fore
' colour.
#Region " Imports "

Imports System
Imports System.Math
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Threading
Imports Microsoft.Office.Interop

Imports Excel = Microsoft.Office.Interop.Excel
Imports Word = Microsoft.Office.Interop.Word
Imports Outlook = Microsoft.Office.Interop.Outlook

Imports Chart = System.Windows.Forms.DataVisualization.Charting.Chart
Imports ChartArea = System.Windows.Forms.DataVisualization.Charting.ChartArea
Imports Series = System.Windows.Forms.DataVisualization.Charting.Series
Imports DataPoint = System.Windows.Forms.DataVisualization.Charting.DataPoint
Imports YValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType
Imports MarkerStyle = System.Windows.Forms.DataVisualization.Charting.MarkerStyle
Imports LineAnnotation = System.Windows.Forms.DataVisualization.Charting.LineAnnotation
Imports TextAnnotation = System.Windows.Forms.DataVisualization.Charting.TextAnnotation
Imports Label = System.Windows.Forms.DataVisualization.Charting.Label

#End Region

Partial Public Class frmProSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView


#Region " Variables "

#End Region

#Region " Controls "

#End Region


#Region " Chart "

    ''' <summary>
    ''' Shows the Show All button only for an instantaneous parameter. For such a parameter, it also
    ''' shows the integrated-values dialog while the setting allows it. It then redraws the selected
    ''' trace and reapplies alarm zones to match the Alarms button.
    ''' </summary>
    Private Sub DrawChart()
        Dim index As Integer = cboGraphTrace.SelectedIndex

        If Not Me.IsInstantaneousParameterSelected() Then
            Me.ToolStripButtonShowAll.Visible = False
        Else
            ' mbIntegratedValuesDialogShown limits the dialog to once per form instance even when
            ' "don't show again" is left unticked; ticking it clears the setting so the check
            ' fails next time.
            If My.Settings.ShowIntegratedValuesDialog And Not Me.mbIntegratedValuesDialogShown Then
                Dim dlg As New frmIntegratedValuesDialog
                dlg.chkDontShowAgain.Checked = False
                dlg.ShowDialog()
                Me.mbIntegratedValuesDialogShown = True
                If dlg.chkDontShowAgain.Checked Then
                    My.Settings.ShowIntegratedValuesDialog = False
                End If
                dlg = Nothing
            End If

            Me.ToolStripButtonShowAll.Visible = True
        End If
        m_ChartManager.DrawData(cboGraphTrace.SelectedIndex)
        ' Pending window messages are processed after the redraw and before the alarm zones are
        ' laid over the new drawing.
        My.Application.DoEvents()
        ShowAlarmZones(AlarmsToolStripButton.Checked)
    End Sub

    ''' <summary>
    ''' After a zoom-in, Zoom Out becomes available, and the new range goes to the filter,
    ''' statistics and costs in that order, the same sequence the unzoom handler uses.
    ''' </summary>
    Private Sub mobjChartManager_ZoomInDone(ByVal d1 As Date, ByVal d2 As Date) Handles m_ChartManager.ZoomInDone
        ZoomOutToolStripButton.Enabled = True
        SetDataDateFilter(d1, d2)
        ShowStatistics(d1, d2)
        UpdateSelectionCosts(d1, d2)
    End Sub

    ''' <summary>
    ''' When Worker3 is already running, this range is dropped rather than queued, so the shown
    ''' costs can stay on an earlier range until the next zoom.
    ''' </summary>
    Private Sub UpdateSelectionCosts(ByVal d1 As Date, ByVal d2 As Date)
        Dim datepair As New cDatePair(d1, d2)
        If Worker3.IsBusy <> True Then
            Worker3.RunWorkerAsync(datepair)
        End If
    End Sub

    ''' <summary>
    ''' Waits one second, then totals Cost and Energy per tariff item over every row of the survey's
    ''' DataView, working on a clone of the current tariff whose items are first reset to zero.
    ''' </summary>
    Private Sub ShowSelectionCosts(ByVal d1 As Date, ByVal d2 As Date)
        Thread.Sleep(1000)
        ' If the form has been hidden during the pause, nothing is written to the grid.
        If Me.Visible = False Then Exit Sub

        Dim d As Date
        Dim dCost As Double
        Dim dEnergy As Double
        Dim l As Long
        Dim iTariffItem As Integer
        Dim i As Short
        Dim objProData As cProData = mobjSurvey.SurveyData

        Dim objTariff As cTariff = mobjCurrentTariff.Clone
        Dim objTariffItem As cTariffItem, objTempTariffItem As cTariffItem
        For Each objTariffItem In objTariff.TariffItems
            objTariffItem.Cost = 0
            objTariffItem.Consumption = 0
        Next

        For l = 0 To objProData.DataView.Count - 1
            d = CDate(objProData.DataView(l).Item("DateTime"))
            If l = 0 Then d1 = d
            If l = (objProData.DataView.Count - 1) Then d2 = d
            dCost = CDbl(objProData.DataView(l).Item("Cost"))
            dEnergy = CDbl(objProData.DataView(l).Item("Energy"))
            ' TariffItem is 1-based: a row with TariffItem 2 adds to TariffItems(1). Two such rows
            ' with Cost 0.10 and 0.15 leave that item's Cost at 0.25. A value of 0 or above the
            ' item count fails the index.
            iTariffItem = CInt(objProData.DataView(l).Item("TariffItem"))
            objTempTariffItem = objTariff.TariffItems(iTariffItem - 1)
            objTempTariffItem.Cost = objTempTariffItem.Cost + dCost
            objTempTariffItem = objTariff.TariffItems(iTariffItem - 1)
            objTempTariffItem.Consumption = objTempTariffItem.Consumption + dEnergy
        Next

        ' Counting starts at 1, so the nth tariff item lands on grid row n and row 0 of
        ' C1FlexCosts is left as it is.
        i = 0
        For Each objTariffItem In objTariff.TariffItems
            i = i + 1S
            C1FlexCosts.Item(i, "Description") = objTariffItem.Description
            C1FlexCosts.Item(i, "From") = Format(objTariffItem.StartTime, AppStrings.StrTimeFormat24)
            C1FlexCosts.Item(i, "To") = Format(objTariffItem.EndTime, AppStrings.StrTimeFormat24)
            ' The rate is shown multiplied by 100, so a CostRate of 0.15 appears as 15.
            C1FlexCosts.Item(i, "Rate") = objTariffItem.CostRate * 100
            C1FlexCosts.Item(i, "Energy") = objTariffItem.Consumption
            C1FlexCosts.Item(i, "Cost") = objTariffItem.Cost
        Next
        ' Totals are refreshed only after every item row has been written.
        UpdateTotals()
    End Sub

    ''' <summary>
    ''' Maps the selected trace to an alarm summary index and passes its high and low limits to the
    ''' chart. With bShow False, zero limits and an empty title are passed instead. A trace index
    ''' outside 0–10 leaves alarmIndex at 0.
    ''' </summary>
    Private Sub ShowAlarmZones(ByVal bShow As Boolean)

        Dim sTitle As String
        Dim dAbove As Double = 0
        Dim dBelow As Double = 0
        sTitle = String.Empty
        Dim alarmIndex As Integer = 0

        If bShow Then

            ' A title is set only for traces 0, 6 and 7; other traces send an empty title.
            Select Case cboGraphTrace.SelectedIndex
                Case 0 'Current
                    ' For the current trace, alarm selector index 1 picks phase 2 and index 2
                    ' picks phase 3; anything else, including no selection, falls back to phase 1.
                    If Me.cboAlarmSel.SelectedIndex = 1 Then
                        alarmIndex = MinimaxSummaryIndexes.Current2
                        sTitle = AppStrings.Phase2Current
                    ElseIf Me.cboAlarmSel.SelectedIndex = 2 Then
                        alarmIndex = MinimaxSummaryIndexes.Current3
                        sTitle = AppStrings.Phase3Current
                    Else
                        alarmIndex = MinimaxSummaryIndexes.Current1
                        sTitle = AppStrings.Phase1Current
                    End If

                Case 1
                    alarmIndex = MinimaxSummaryIndexes.Neutral

                Case 2
                    alarmIndex = MinimaxSummaryIndexes.ActiveImportEnergy

                Case 3
                    alarmIndex = MinimaxSummaryIndexes.ActiveExportEnergy

                Case 4
                    alarmIndex = MinimaxSummaryIndexes.Voltage

                Case 5
                    alarmIndex = MinimaxSummaryIndexes.ActivePower

                Case 6
                    alarmIndex = MinimaxSummaryIndexes.Voltage
                    sTitle = AppStrings.Voltage

                Case 7
                    alarmIndex = MinimaxSummaryIndexes.ActiveImportEnergy
                    sTitle = AppStrings.Power

                Case 8
                    alarmIndex = MinimaxSummaryIndexes.ApparentImportPower

                Case 9
                    alarmIndex = MinimaxSummaryIndexes.ApparentExportPower

                Case 10
                    alarmIndex = MinimaxSummaryIndexes.PowerFactor

            End Select

            dAbove = m_AlarmManager.GetHighAlarm(alarmIndex)
            dBelow = m_AlarmManager.GetLowAlarm(alarmIndex)
        End If

        m_ChartManager.ShowAlarmZones(bShow, dAbove, dBelow, sTitle)
    End Sub

    ''' <summary>
    ''' Without a chart manager, nothing is saved and the function returns the default False.
    ''' </summary>
    Public Function SaveChartImageFile(ByVal sFile As String) As Boolean
        If m_ChartManager IsNot Nothing Then
            Return m_ChartManager.SaveChartImageFile(sFile)
        End If
    End Function

    Private Sub SetDataDateFilter(ByVal d1 As Date, ByVal d2 As Date)
        Dim datepair As New cDatePair(d1, d2)
        ' Waits until neither the filter nor the statistics worker is running, so the view is not
        ' changed while it is being read.
        While Worker.IsBusy OrElse Worker2.IsBusy
            ' DoEvents keeps the form responsive while waiting, so other UI events can run inside
            ' this loop.
            Application.DoEvents()
        End While
        ' The range is packed into a cDatePair because RunWorkerAsync takes a single argument.
        Worker2.RunWorkerAsync(datepair)
    End Sub

    ''' <summary>
    ''' Same sequence as after a zoom-in, except that the Zoom Out button state is left unchanged.
    ''' </summary>
    Private Sub mobjChartManager_UnZoomDone(ByVal d1 As Date, ByVal d2 As Date) Handles m_ChartManager.UnZoomDone
        SetDataDateFilter(d1, d2)
        ShowStatistics(d1, d2)
        UpdateSelectionCosts(d1, d2)
    End Sub

#End Region

#Region " Tariffs "

    ''' <summary>
    ''' Removes the tariff from the combo if it is listed, then selects the first remaining tariff.
    ''' The first tariff is selected even when nothing was removed, and when the list is empty the
    ''' selection is untouched.
    ''' </summary>
    Public Sub DeleteTariff(ByRef objTariff As cTariff)
        If cboTariffs.Items.Contains(objTariff) Then
            ' Mono deselects a removed selected item with a SelectedIndexChanged; the handler skips it.
            mbCascadeFlag = True
            cboTariffs.Items.Remove(objTariff)
            mbCascadeFlag = False
        End If
        If cboTariffs.Items.Count > 0 Then
            cboTariffs.SelectedIndex = 0
        End If
    End Sub

#End Region

#Region " Survey "

    ''' <summary>
    ''' Copies the editable summary values back into mobjSurvey by fixed row number and returns that
    ''' same object. CSng and CDbl throw on text that is not numeric, so invalid cell values surface
    ''' here.
    ''' </summary>
    Public Function GetSurvey() As cProSurvey
        With mobjSurvey
            .SurveyName = CStr(dgvSummary.Rows(0).Cells(1).Value)
            .SurveyLocation = CStr(dgvSummary.Rows(1).Cells(1).Value)
            .CreatedBy = CStr(dgvSummary.Rows(2).Cells(1).Value)

            ' Any supply text other than the three-phase string, including an empty cell, is
            ' treated as single phase.
            If dgvSummary.Rows(9).Cells(1).Value = AppStrings.ProSurveyThreePhase Then
                .SurveySupplyType = EnumSupplyTypes.eThreePhase
            Else
                .SurveySupplyType = EnumSupplyTypes.eSinglePhase
            End If
            .Voltage = CSng(dgvSummary.Rows(10).Cells(1).Value)
            .PowerFactor = CSng(dgvSummary.Rows(11).Cells(1).Value)

            ' Row 12 holds the combo cell, whose text "1", "2" or "3" converts to VPhase.
            .ConnectionInfo.VPhase = CInt(dgvSummary.Rows(12).Cells(1).Value)

            'Real current multipliers, not strings
            .ConnectionInfo.Current1Multiplier = CDbl(dgvSummary.Rows(13).Cells(1).Value)
            .ConnectionInfo.Current2Multiplier = CDbl(dgvSummary.Rows(14).Cells(1).Value)
            .ConnectionInfo.Current3Multiplier = CDbl(dgvSummary.Rows(15).Cells(1).Value)

            .SurveyNotes = CStr(dgvSummary.Rows(16).Cells(1).Value)
        End With

        GetSurvey = mobjSurvey
    End Function

    ''' <summary>
    ''' Lays out dgvSummary as 17 label/value rows and fills it from mobjSurvey. Column 0 holds bold
    ''' read-only labels and column 1 holds values. Value rows 3–9 are read-only. Editable rows get
    ''' the Info background and a shared tooltip.
    ''' </summary>
    Public Sub ShowSummary()
        Dim sDate As String
        Dim objFont As System.Drawing.Font
        Dim i As Integer
        Dim cEditable As System.Drawing.Color
        Dim sToolTip As String

        With dgvSummary
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            .RowCount = 17
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False

            ' Row 12 gets a combo cell limited to the items 1, 2 and 3. The numeric rows are typed
            ' Single so the grid parses their edited text as numbers.
            mdgvCombo = New DataGridViewComboBoxCell
            mdgvCombo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            mdgvCombo.Items.Add("1")
            mdgvCombo.Items.Add("2")
            mdgvCombo.Items.Add("3")

            dgvSummary.Rows(10).Cells(1).ValueType = System.Type.GetType("System.Single")
            dgvSummary.Rows(11).Cells(1).ValueType = System.Type.GetType("System.Single")
            dgvSummary.Rows(12).Cells(1) = mdgvCombo
            dgvSummary.Rows(13).Cells(1).ValueType = System.Type.GetType("System.Single")
            dgvSummary.Rows(14).Cells(1).ValueType = System.Type.GetType("System.Single")
            dgvSummary.Rows(15).Cells(1).ValueType = System.Type.GetType("System.Single")

            objFont = New System.Drawing.Font(dgvSummary.Font, FontStyle.Bold)
            .Columns(0).DefaultCellStyle.Font = objFont
            .Columns(0).Width = 165

            .Rows(0).Cells(0).Value = AppStrings.SurveyCommonSummaryTitle
            .Rows(1).Cells(0).Value = AppStrings.SurveyCommonSummaryLocation
            .Rows(2).Cells(0).Value = AppStrings.SurveyCommonSummaryCreatedBy
            .Rows(3).Cells(0).Value = AppStrings.SurveyCommonSummaryFrom
            .Rows(4).Cells(0).Value = AppStrings.SurveyCommonSummaryTo
            .Rows(5).Cells(0).Value = AppStrings.SurveyCommonSummaryLogInterval
            .Rows(6).Cells(0).Value = AppStrings.SurveyCommonSummaryLoggerType
            .Rows(7).Cells(0).Value = AppStrings.SurveyCommonSummaryLoggerName
            .Rows(8).Cells(0).Value = AppStrings.SurveyCommonSummaryLoggerNumber
            .Rows(9).Cells(0).Value = AppStrings.ProSurveySupply
            .Rows(10).Cells(0).Value = AppStrings.ProSurveyVoltage
            .Rows(11).Cells(0).Value = AppStrings.ProSurveyPowerFactor
            .Rows(12).Cells(0).Value = "Voltage Phase / Phase Rotation"
            .Rows(13).Cells(0).Value = AppStrings.ProSurveyPhase1CurrentMultiplier
            .Rows(14).Cells(0).Value = AppStrings.ProSurveyPhase2CurrentMultiplier
            .Rows(15).Cells(0).Value = AppStrings.ProSurveyPhase3CurrentMultiplier

            ' A survey without voltage hides the voltage phase row; otherwise the voltage and
            ' power factor rows are hidden instead.
            If mobjSurvey.NoVoltageSurvey Then
                .Rows(12).Visible = False
            Else
                .Rows(10).Visible = False
                .Rows(11).Visible = False
            End If

            .Rows(16).Cells(0).Value = AppStrings.SurveyCommonSummaryNotes
            .Rows(16).Height = 166
            .Rows(16).Cells(0).Style.Alignment = DataGridViewContentAlignment.TopLeft
            .Rows(16).Cells(1).Style.Alignment = DataGridViewContentAlignment.TopLeft
            .Rows(16).Cells(1).Style.WrapMode = DataGridViewTriState.True

            .Columns(0).ReadOnly = True
            .Rows(3).Cells(1).ReadOnly = True
            .Rows(4).Cells(1).ReadOnly = True
            .Rows(5).Cells(1).ReadOnly = True
            .Rows(6).Cells(1).ReadOnly = True
            .Rows(7).Cells(1).ReadOnly = True
            .Rows(8).Cells(1).ReadOnly = True
            .Rows(9).Cells(1).ReadOnly = True

            cEditable = System.Drawing.Color.FromKnownColor(KnownColor.Info)
            sToolTip = AppStrings.SurveyCommonSummaryTTT
            .Rows(0).Cells(1).Style.BackColor = cEditable
            .Rows(0).Cells(1).ToolTipText = sToolTip
            .Rows(1).Cells(1).Style.BackColor = cEditable
            .Rows(1).Cells(1).ToolTipText = sToolTip
            .Rows(2).Cells(1).Style.BackColor = cEditable
            .Rows(2).Cells(1).ToolTipText = sToolTip
            .Rows(10).Cells(1).Style.BackColor = cEditable
            .Rows(10).Cells(1).ToolTipText = sToolTip
            .Rows(11).Cells(1).Style.BackColor = cEditable
            .Rows(11).Cells(1).ToolTipText = sToolTip
            .Rows(12).Cells(1).Style.BackColor = cEditable
            .Rows(12).Cells(1).ToolTipText = sToolTip
            .Rows(13).Cells(1).Style.BackColor = cEditable
            .Rows(13).Cells(1).ToolTipText = sToolTip
            .Rows(14).Cells(1).Style.BackColor = cEditable
            .Rows(14).Cells(1).ToolTipText = sToolTip
            .Rows(15).Cells(1).Style.BackColor = cEditable
            .Rows(15).Cells(1).ToolTipText = sToolTip
            .Rows(16).Cells(1).Style.BackColor = cEditable
            .Rows(16).Cells(1).ToolTipText = sToolTip

            .Rows(0).Cells(1).Value = mobjSurvey.SurveyName
            .Rows(1).Cells(1).Value = mobjSurvey.SurveyLocation
            .Rows(2).Cells(1).Value = mobjSurvey.CreatedBy
            .Rows(3).Cells(1).Value = FormatDateTime(mobjSurvey.LogDataStartDate, DateFormat.LongDate) & " " & FormatDateTime(mobjSurvey.LogDataStartDate, DateFormat.LongTime)
            .Rows(4).Cells(1).Value = FormatDateTime(mobjSurvey.LogDataEndDate, DateFormat.LongDate) & " " & FormatDateTime(mobjSurvey.LogDataEndDate, DateFormat.LongTime)

            sDate = FormatDateTime(mobjSurvey.StartDate, DateFormat.LongDate)
            ' When the long date pattern begins with a digit it carries no weekday name, so the
            ' day name is prefixed. The weekday comes from StartDate and EndDate, while the date
            ' text comes from LogDataStartDate and LogDataEndDate.
            If IsNumeric(sDate.Chars(0)) Then
                .Rows(3).Cells(1).Value = Format(mobjSurvey.StartDate, "dddd") & " " & .Rows(3).Cells(1).Value
                .Rows(4).Cells(1).Value = Format(mobjSurvey.EndDate, "dddd") & " " & .Rows(4).Cells(1).Value
            End If

            ' An interval of exactly 1 uses the singular string, appended without a space.
            If mobjSurvey.LogIntervalSecs = 1 Then
                .Rows(5).Cells(1).Value = Format(mobjSurvey.LogIntervalSecs, "0") & AppStrings.Second
            Else
                .Rows(5).Cells(1).Value = Format(mobjSurvey.LogIntervalSecs, "0") & " " & AppStrings.Seconds
            End If

            .Rows(6).Cells(1).Value = mobjSurvey.LoggerType
            .Rows(7).Cells(1).Value = mobjSurvey.LoggerName
            .Rows(8).Cells(1).Value = mobjSurvey.LoggerSerialNumber
            .Rows(9).Cells(1).Value = mobjSurvey.SupplyTypeString()
            .Rows(10).Cells(1).Value = mobjSurvey.Voltage
            .Rows(11).Cells(1).Value = mobjSurvey.PowerFactor
            ' The value is set as a string so it matches one of the combo's items; a VPhase
            ' outside 1–3 would match none.
            mdgvCombo.Value = mobjSurvey.ConnectionInfo.VPhase.ToString()
            .Rows(13).Cells(1).Value = mobjSurvey.ConnectionInfo.Current1Multiplier
            .Rows(14).Cells(1).Value = mobjSurvey.ConnectionInfo.Current2Multiplier
            .Rows(15).Cells(1).Value = mobjSurvey.ConnectionInfo.Current3Multiplier
            .Rows(16).Cells(1).Value = mobjSurvey.SurveyNotes

            ' Every value cell is reset to black with no error text, which is the state
            ' SurveyEdited treats as unedited.
            For i = 0 To .Rows.Count - 1
                .Rows(i).Cells(1).Style.ForeColor = System.Drawing.Color.Black
                .Rows(i).Cells(1).ErrorText = Nothing
            Next
        End With
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Returns True as soon as connection info has changed or any value cell is red; otherwise it
    ''' returns False.
    ''' </summary>
    Public Function SurveyEdited() As Boolean
        If m_ConnectionInfoChanged Then Return True

        Dim i As Integer
        Dim bFieldsEdited As Boolean = False
        For i = 0 To dgvSummary.Rows.Count - 1
            If dgvSummary.Rows(i).Cells(1).Style.ForeColor = System.Drawing.Color.Red Then
                Return True
            End If
        Next
        Return bFieldsEdited
    End Function

#End Region

#Region " Events "

    ''' <summary>
    ''' Titles the form with the survey name and tab text, and shows Toolbar1 only on the first tab.
    ''' </summary>
    Private Sub TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl.SelectedIndexChanged
        Me.Text = Me.mobjSurvey.SurveyName & " - " & Me.TabControl.SelectedTab.Text

        Dim iWasDirty As Boolean

        Select Case Me.TabControl.SelectedIndex
            Case 0
                Me.Toolbar1.Visible = True

            Case Else
                Me.Toolbar1.Visible = False
        End Select

        '---Update alarms---
        If Me.TabControl.SelectedTab.Name = "TabPageAlarms" Then
            ' The alarm manager's dirty flag is saved and restored around UpdateAlarms, so merely
            ' opening the alarms tab does not mark alarms as modified.
            iWasDirty = m_AlarmManager.DirtyFlag
            Me.UpdateAlarms()
            m_AlarmManager.DirtyFlag = iWasDirty
        End If
    End Sub

#End Region

End Class
