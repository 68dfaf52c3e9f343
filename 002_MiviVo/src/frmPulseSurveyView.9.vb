' Builds and drives the cost, alarm and tariff parts of the pulse survey view. FormatCostsGrid
' lays out an eight-row cost grid: a header row, six tariff rows and a total row. ShowCosts fills
' that grid from a tariff, and GetTariffItemsFromGrid reads it back, so both rely on the same
' column names, the ×100 rate scaling and the unit text in the header. SaveTariff pushes the
' edited grid into the channel's tariff list and the global tariff manager, then saves the survey.
' UpdateAlarms writes the threshold text boxes into the alarm manager and then calls
' ShowAlarmZones, which combines the thresholds of the channels checked on the first Y axis into
' one chart zone.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms.DataVisualization.Charting
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class frmPulseSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView

    ''' <summary>
    ''' Rebuilds the grid's layout from scratch, so ShowCosts clears it first. The tariff is only
    ''' used to pick header texts from its first item.
    ''' </summary>
    Private Sub FormatCostsGrid(ByVal oTariff As cTariff)

        With C1FlexCosts
            'Set the current font
            .Font = dgvData.Font

            .SelectionMode = SelectionModeEnum.CellRange
            .HighLight = HighLightEnum.WithFocus

            'Show vertical lines
            .ScrollBars = ScrollBars.Vertical

            'General Settings
            .AllowSorting = AllowSortingEnum.None
            .AllowResizing = AllowResizingEnum.Columns
            ' Spill lets text in a cell run into the empty cells beside it, so the total label in
            ' the narrow first column stays readable.
            .AllowMerging = AllowMergingEnum.Spill

            'Last col fills to right edge
            .ExtendLastCol = True

            'Set dimensions
            .Rows.Count = 8
            ' Row 0 is the header, rows 1–6 hold tariff items and row 7 is the total. UpdateTotals
            ' and GetTariffItemsFromGrid rely on this, because they use Rows.Count - 2 as the last
            ' data row.
            .Cols.Count = 7

            'Single fixed row & column for headings
            .Rows.Fixed = 1
            .Cols.Fixed = 0

            'Set column widths
            .Cols(0).Width = 40
            .Cols(1).Width = 140
            .Cols(2).Width = 55
            .Cols(3).Width = 55
            .Cols(4).Width = 65
            .Cols(5).Width = 85
            .Cols(6).Width = 65

            ' The rate column is typed Double because it holds cents per unit, so it needs three
            ' decimals.
            .Cols(4).Format = AppStrings.StrDecimal3Format
            .Cols(4).DataType = GetType(Double)
            .Cols(5).Format = AppStrings.StrDecimal1Format
            .Cols(6).Format = AppStrings.StrDecimal2Format

            'Add combolists (from/to)
            Dim sCombo As String
            Dim i As Short
            ' Builds 48 half-hour choices by treating i/48 as a fraction of a day: i = 1 gives
            ' 00:30, i = 47 gives 23:30, i = 0 gives 00:00.
            For i = 0 To 47
                If i > 0 Then sCombo = sCombo & "|"
                sCombo = sCombo & Format(Date.FromOADate(i / 48), AppStrings.StrTimeFormatHourMinute)
            Next
            .Cols(2).ComboList = sCombo
            .Cols(3).ComboList = sCombo

            'Add styles
            Dim oStyle As CellStyle

            oStyle = C1FlexCosts.Styles.Add("Bold")
            oStyle.Font = New Font(dgvData.Font, FontStyle.Bold)

            oStyle = C1FlexCosts.Styles.Add("Red")
            oStyle.ForeColor = Color.Red

            C1FlexCosts.Cols(0).Style = C1FlexCosts.Styles("Bold")
            C1FlexCosts.Rows(0).Style = C1FlexCosts.Styles("Bold")

            .Rows(0).Height = 30
            .Rows(0).Style.WordWrap = True
            .Rows(0).Style.TextAlign = TextAlignEnum.CenterCenter

            'Fixed cells
            .Item(0, 0) = Nothing
            .Item(0, 1) = AppStrings.SurveyCommonCostDescription
            .Item(0, 2) = AppStrings.SurveyCommonCostFrom
            .Item(0, 3) = AppStrings.SurveyCommonCostTo

            ' With items, the unit of the first item fills both headers. GetTariffItemsFromGrid
            ' later reads the text between the parentheses of column 5 back as CostPer, so that
            ' header must keep its "( unit )" form.
            If oTariff.TariffItems.Count > 0 Then
                .Item(0, 4) = AppStrings.SurveyCommonCostCostRate & vbCrLf & "(" & AppStrings.CurrencySymbolCent & "/" & oTariff.TariffItems(0).CostPer & " )"
                .Item(0, 5) = (AppStrings.Consumption) & vbCrLf & "( " & oTariff.TariffItems(0).CostPer & " )"
            Else
                .Item(0, 4) = AppStrings.SurveyCommonCostCostRate & vbCrLf & AppStrings.SurveyCommonCostUnitCost
                .Item(0, 5) = AppStrings.SurveyCommonCostEnergy & vbCrLf & "( " & AppStrings.KiloWattHour & " )"
            End If

            .Item(0, 6) = AppStrings.SurveyCommonCostCost & vbCrLf & "( " & AppStrings.CurrencySymbol & " )"

            'Set column bindings
            .Cols(0).Name = "Number"
            .Cols(1).Name = "Description"
            .Cols(2).Name = "From"
            .Cols(3).Name = "To"
            .Cols(4).Name = "Rate"
            .Cols(5).Name = "Energy"
            .Cols(6).Name = "Cost"

            'Fixed Cells
            For i = 1 To .Rows.Count - 2
                .Item(i, 0) = i.ToString
            Next

            .Item(i, 0) = AppStrings.SurveyCommonCostTotal
            .Rows(i).Style = C1FlexCosts.Styles("GrandTotal")

        End With
    End Sub

    ''' <summary>
    ''' The order matters: clear, format, fill items from row 1, then total. Rows with no item stay
    ''' empty apart from their number.
    ''' </summary>
    Private Sub ShowCosts(ByRef objTariff As cTariff)
        Dim i As Short
        Dim objTariffItem As cTariffItem

        C1FlexCosts.Clear(ClearFlags.All)
        FormatCostsGrid(objTariff)
        With C1FlexCosts
            'Load data

            'Add fixed cells
            i = 0
            For Each objTariffItem In objTariff.TariffItems
                i = i + 1
                .Item(i, "Description") = objTariffItem.Description
                .Item(i, "From") = Format(objTariffItem.StartTime, AppStrings.StrTimeFormatHourMinute)
                .Item(i, "To") = Format(objTariffItem.EndTime, AppStrings.StrTimeFormatHourMinute)
                ' CostRate is stored as a fraction and shown ×100 in cents. GetTariffItemsFromGrid
                ' divides by 100 to reverse this.
                .Item(i, "Rate") = objTariffItem.CostRate * 100
                .Item(i, "Energy") = objTariffItem.Consumption
                .Item(i, "Cost") = objTariffItem.Cost
            Next

        End With

        UpdateTotals()
    End Sub

    ''' <summary>
    ''' Sums Energy and Cost over data rows 1 to Rows.Count - 2 and writes the results into the last
    ''' row.
    ''' </summary>
    Private Sub UpdateTotals()
        Dim i As Short
        Dim dCost As Double
        Dim dEnergy As Double
        With C1FlexCosts

            dCost = 0
            dEnergy = 0
            For i = 1 To (.Rows.Count - 2)
                dCost = dCost + .Item(i, "Cost")
                dEnergy = dEnergy + .Item(i, "Energy")
            Next

            i = .Rows.Count - 1

            .Item(i, "Energy") = dEnergy
            .Item(i, "Cost") = dCost
            ' The total rate is the cost per unit in cents. For example, cost 12 over energy 100
            ' gives 100*12/100 = 12. With zero energy the rate cell keeps its previous value.
            If dEnergy <> 0 Then .Item(i, "Rate") = (100 * dCost) / dEnergy

        End With
    End Sub

    ''' <summary>
    ''' The old name is read before GetSurvey replaces m_Survey, because afterwards it cannot be
    ''' compared.
    ''' </summary>
    Private Sub UpdateSurvey()

        Dim sOldName As String
        Dim sNewName As String

        sOldName = m_Survey.SurveyName

        m_Survey = GetSurvey()

        ' A survey with a blank name is neither saved nor announced.
        If m_Survey.SurveyName = vbNullString Then Exit Sub

        m_Survey.Save(True)

        sNewName = m_Survey.SurveyName

        If sNewName <> sOldName Then

            'Notify the frmSurveys
            If Not mobjListener Is Nothing Then
                mobjListener.NotifySurveyNameChanged(sOldName, sNewName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Blanks all tab titles and shows a status message while loading, then restores each title
    ''' with a refresh, so each tab visibly comes back as its data is ready.
    ''' </summary>
    Private Sub Reload()

        Dim i As Integer

        For i = 0 To TabControl.TabCount - 1
            TabControl.TabPages(i).Text = vbNullString
        Next

        mobjListener.NotifyStatus(AppStrings.SurveyCommonStatusMsg1, 0)

        'Clear data formats
        dgvData.DataSource = vbNullString
        ' Detaching the grids before LoadData stops them showing or binding to the old data while
        ' it is replaced.
        C1FlexAlarms.DataSource = vbNullString

        'Load data
        m_Survey.LoadData(mobjTariffs)

        'Set data for the AlarmManager
        m_AlarmManager.Data = m_Survey.SurveyData

        'Load alarms
        BindAlarms()

        'Draw chart
        DrawChart(True)

        'Update each of tabs
        TabControl.TabPages(0).Text = AppStrings.SurveyCommonTabChart
        TabControl.Refresh()

        TabControl.TabPages(1).Text = AppStrings.SurveyCommonTabSummary
        TabControl.Refresh()

        ShowDataTable()
        TabControl.TabPages(2).Text = AppStrings.SurveyCommonTabData
        TabControl.Refresh()

        TabControl.TabPages(3).Text = AppStrings.SurveyCommonTabStatistics
        TabControl.Refresh()

        TabControl.TabPages(4).Text = AppStrings.SurveyCommonTabCost
        TabControl.Refresh()

        TabControl.TabPages(5).Text = AppStrings.SurveyCommonTabAlarm
        TabControl.Refresh()

        ' Nothing with -1 ends the status message that was started with 0 above.
        mobjListener.NotifyStatus(Nothing, -1)

    End Sub

    ''' <summary>
    ''' With bShow False, zero thresholds and empty text are passed on, which lets the chart manager
    ''' turn the zones off.
    ''' </summary>
    Private Sub ShowAlarmZones(ByVal bShow As Boolean)

        Dim dHighAlarm As Double
        Dim dLowAlarm As Double
        Dim eUnit As ePulseUnits
        Dim sDescrip As String
        Dim sText As String

        dHighAlarm = 0
        dLowAlarm = 0
        sDescrip = String.Empty
        sText = String.Empty

        If bShow = True Then

            If chkC1Y1.Checked Then

                ' The Y1 unit combo index picks the unit, and each channel has its own set of
                ' units (Consumption, Consumption2, Consumption3 and so on). Index 0 leaves the
                ' description empty.
                Select Case cboAxisY1.SelectedIndex
                    Case 0
                        eUnit = ePulseUnits.NoUnit
                    Case 1
                        eUnit = ePulseUnits.Consumption
                        sDescrip = AppStrings.Consumption
                    Case 2
                        eUnit = ePulseUnits.Energy
                        sDescrip = AppStrings.Energy
                    Case 3
                        eUnit = ePulseUnits.Cost
                        sDescrip = AppStrings.Cost
                    Case 4
                        eUnit = ePulseUnits.CO2
                        sDescrip = AppStrings.CO2

                End Select

                ' High alarms add up across checked channels. For example, 10 on channel 1 and 15
                ' on channel 2 give a zone top of 25.
                dHighAlarm = dHighAlarm + m_AlarmManager.GetHighAlarm(eUnit)
                ' The low alarm keeps the smaller value, but a zero is always replaced by the next
                ' channel's value. So lows of 5 and 3 give 3, and lows of 0 and 4 give 4.
                If dLowAlarm = 0 Then
                    dLowAlarm = m_AlarmManager.GetLowAlarm(eUnit)
                ElseIf dLowAlarm > m_AlarmManager.GetLowAlarm(eUnit) Then
                    dLowAlarm = m_AlarmManager.GetLowAlarm(eUnit)
                End If
                ' The first checked channel writes "unit - description", and each later one adds "
                ' + description".
                If sText = vbNullString Then
                    sText = sDescrip & " - " & m_Survey.PulseChannel1.Description
                Else
                    sText = sText & " + " & m_Survey.PulseChannel1.Description
                End If

            End If
            If chkC2Y1.Checked Then

                Select Case cboAxisY1.SelectedIndex
                    Case 0
                        eUnit = ePulseUnits.NoUnit
                    Case 1
                        eUnit = ePulseUnits.Consumption2
                        sDescrip = AppStrings.Consumption
                    Case 2
                        eUnit = ePulseUnits.Energy2
                        sDescrip = AppStrings.Energy
                    Case 3
                        eUnit = ePulseUnits.Cost2
                        sDescrip = AppStrings.Cost
                    Case 4
                        eUnit = ePulseUnits.CO22
                        sDescrip = AppStrings.CO2
                End Select

                dHighAlarm = dHighAlarm + m_AlarmManager.GetHighAlarm(eUnit)
                If dLowAlarm = 0 Then
                    dLowAlarm = m_AlarmManager.GetLowAlarm(eUnit)
                ElseIf dLowAlarm > m_AlarmManager.GetLowAlarm(eUnit) Then
                    dLowAlarm = m_AlarmManager.GetLowAlarm(eUnit)
                End If
                If sText = vbNullString Then
                    sText = sDescrip & " - " & m_Survey.PulseChannel2.Description
                Else
                    sText = sText & " + " & m_Survey.PulseChannel2.Description
                End If

            End If

            If chkC3Y1.Checked Then

                Select Case cboAxisY1.SelectedIndex
                    Case 0
                        eUnit = ePulseUnits.NoUnit
                    Case 1
                        eUnit = ePulseUnits.Consumption3
                        sDescrip = AppStrings.Consumption
                    Case 2
                        eUnit = ePulseUnits.Energy3
                        sDescrip = AppStrings.Energy
                    Case 3
                        eUnit = ePulseUnits.Cost3
                        sDescrip = AppStrings.Cost
                    Case 4
                        eUnit = ePulseUnits.CO23
                        sDescrip = AppStrings.CO2
                End Select

                dHighAlarm = dHighAlarm + m_AlarmManager.GetHighAlarm(eUnit)
                If dLowAlarm = 0 Then
                    dLowAlarm = m_AlarmManager.GetLowAlarm(eUnit)
                ElseIf dLowAlarm > m_AlarmManager.GetLowAlarm(eUnit) Then
                    dLowAlarm = m_AlarmManager.GetLowAlarm(eUnit)
                End If
                If sText = vbNullString Then
                    sText = sDescrip & " - " & m_Survey.PulseChannel3.Description
                Else
                    sText = sText & " + " & m_Survey.PulseChannel3.Description
                End If

            End If
        End If

        'Format the chart
        m_ChartManager.ShowAlarmZones(bShow, dHighAlarm, dLowAlarm, sText)

    End Sub

    Private Sub UpdateAlarms()

        Dim dHighAlarm As Double
        Dim dLowAlarm As Double

        ' Exits while the cascade flag is set, so changes made in code to the alarm controls do
        ' not save or redraw anything.
        If mbCascadeFlag = True Then Exit Sub

        CursorWait()

        ' The list position, with unused channels counted in, is the ePulseUnits value.
        dHighAlarm = m_AlarmManager.GetHighAlarm(ChannelListIndex(cboAlarmSel.SelectedIndex, 4))
        dLowAlarm = m_AlarmManager.GetLowAlarm(ChannelListIndex(cboAlarmSel.SelectedIndex, 4))

        ' Text that is not numeric falls back to the stored threshold. The boxes are then
        ' rewritten below, so invalid input is replaced by the value actually used.
        If IsNumeric(txtHighAlarm.Text) Then
            dHighAlarm = GetDouble(txtHighAlarm.Text)
        End If

        If IsNumeric(txtLowAlarm.Text) Then
            dLowAlarm = GetDouble(txtLowAlarm.Text)
        End If

        txtHighAlarm.Text = dHighAlarm
        txtLowAlarm.Text = dLowAlarm

        'Save the values
        m_AlarmManager.SetHighAlarm(ChannelListIndex(cboAlarmSel.SelectedIndex, 4), dHighAlarm)
        m_AlarmManager.SetLowAlarm(ChannelListIndex(cboAlarmSel.SelectedIndex, 4), dLowAlarm)

        'Update the alarm percentage flags
        m_AlarmManager.ShowHigh = chkHighAlarm.Checked
        m_AlarmManager.ShowLow = chkLowAlarm.Checked

        'Redraw the alarms
        m_AlarmManager.DisplayAlarms(ChannelListIndex(cboAlarmSel.SelectedIndex, 4), chkHighAlarm.Checked, chkLowAlarm.Checked)

        'Update the alarm zone rectangles
        ShowAlarmZones(AlarmsToolStripButton.Checked)

        'Refresh the data pages
        m_AlarmManager.Update()
        CursorDefault()
    End Sub

    ''' <summary>
    ''' Returns Yes after saving, No if the user declines to save, and Cancel if the user cancels at
    ''' any prompt.
    ''' </summary>
    Private Function SaveTariff(ByVal bUpdateGUI As Boolean) As DialogResult

        Dim objDlg As frmSaveTariff
        Dim sTariffName As String
        Dim bUpdate As Boolean
        Dim bAdd As Boolean = False
        Dim objTariff As cTariff

        Dim eAns As DialogResult

        eAns = MsgBox(AppStrings.SurveyCommonMsg1, MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel)

        If eAns = DialogResult.Yes Then

            bUpdate = False
            bAdd = False

            objDlg = New frmSaveTariff

            With objDlg
                .TextBox1.Text = mobjCurrentTariff.Name

                ' Shows the name dialog again until a save happens or the user cancels. A blank
                ' name, or declining to overwrite an existing tariff, leads back to the dialog.
                Do
                    .TextBox1.SelectAll()
                    eAns = .ShowDialog()

                    If eAns = DialogResult.OK Then

                        sTariffName = .TextBox1.Text.Trim

                        If sTariffName <> vbNullString Then

                            ' Keeping the current tariff's name means the tariff is updated in
                            ' place.
                            If sTariffName = mobjCurrentTariff.Name Then
                                bUpdate = True
                            Else

                                bAdd = True

                                For Each objTariff In Me.cboTariffs.Items

                                    If objTariff.Name = sTariffName Then
                                        bAdd = False
                                        ' A new name that matches another listed tariff asks
                                        ' before overwriting. Yes makes that tariff current and
                                        ' updates it, No returns to the name dialog, and Cancel
                                        ' stops.
                                        eAns = MsgBox(AppStrings.SurveyCommonMsg2, MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel)
                                        If eAns = DialogResult.Yes Then
                                            mobjCurrentTariff = objTariff
                                            bUpdate = True
                                        ElseIf eAns = DialogResult.Cancel Then
                                            SaveTariff = DialogResult.Cancel
                                            Exit Do
                                        Else
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If

                        End If

                        If bUpdate = True Then

                            CursorWait()
                            ' The edited grid rows replace the tariff's items before it is updated
                            ' in the channel's tariff list.
                            mobjCurrentTariff.TariffItems = GetTariffItemsFromGrid()

                            If mobjTariffs(ChannelListIndex(cboChannels.SelectedIndex, 1)).Update(mobjCurrentTariff) = True Then
                                mobjCurrentTariff.SetDirtyFlag(False)
                                ' Only a successful channel update clears the dirty flag, stores a
                                ' clone in the global manager, saves it and links the channel to
                                ' the tariff.
                                gobjTariffManager.Update(mobjCurrentTariff.Clone)
                                gobjTariffManager.SaveTariffs()
                                SetChannelTariffID(mobjCurrentTariff.ID)
                                m_Survey.Save(bUpdateGUI)
                            End If

                            SaveTariff = DialogResult.Yes
                            Exit Do
                        ElseIf bAdd = True Then
                            CursorWait()
                            Dim objNewTariff As cTariff
                            ' The new tariff keeps the current tariff's supplier and utility but
                            ' takes its items from the grid. It is added to the channel list, the
                            ' global manager and the combo box.
                            objNewTariff = gobjTariffManager.Add(sTariffName, mobjCurrentTariff.Supplier, mobjCurrentTariff.Utility)
                            objNewTariff.TariffItems = GetTariffItemsFromGrid()
                            mobjTariffs(ChannelListIndex(cboChannels.SelectedIndex, 1)).Add(objNewTariff)
                            mobjCurrentTariff.SetDirtyFlag(False)
                            gobjTariffManager.Update(objNewTariff)
                            gobjTariffManager.SaveTariffs()
                            Me.cboTariffs.Items.Add(objNewTariff)
                            SetChannelTariffID(objNewTariff.ID)
                            m_Survey.Save(bUpdateGUI)
                            SaveTariff = DialogResult.Yes
                            Exit Do
                        End If

                    Else
                        SaveTariff = DialogResult.Cancel
                        Exit Do
                    End If

                Loop While True

            End With
        ElseIf eAns = DialogResult.No Then
            SaveTariff = DialogResult.No
        ElseIf eAns = DialogResult.Cancel Then
            SaveTariff = DialogResult.Cancel
        End If
        ' Reached on every path, so the wait cursor set before either save is always reset.
        CursorDefault()

    End Function

    ''' <summary>
    ''' Reads data rows 1 to Rows.Count - 2, which leaves out the header and total rows.
    ''' </summary>
    Private Function GetTariffItemsFromGrid() As cTariffItems

        Dim i As Integer
        Dim s1 As String

        Dim objTariffItem As cTariffItem
        Dim objTariffItems As New cTariffItems

        For i = 1 To C1FlexCosts.Rows.Count - 2
            objTariffItem = New cTariffItem
            objTariffItem.Description = C1FlexCosts.Item(i, "Description")
            objTariffItem.StartTime = C1FlexCosts.Item(i, "From")
            objTariffItem.EndTime = C1FlexCosts.Item(i, "To")
            ' Divides by 100 to turn the grid's cents back into the stored fraction.
            objTariffItem.CostRate = C1FlexCosts.Item(i, "Rate") / 100

            'Get the cost per from the header
            s1 = C1FlexCosts.Item(0, 5)
            Dim iStart As Integer
            iStart = s1.IndexOf("(")
            s1 = s1.Substring(iStart)
            s1 = s1.Replace("(", "")
            s1 = s1.Replace(")", "")
            s1 = s1.Trim()

            objTariffItem.CostPer = s1

            ' Number is the grid row. Because zero-rate rows are skipped, the numbers can have
            ' gaps.
            objTariffItem.Number = i

            ' Rows with no rate, including empty ones, are left out of the result.
            If objTariffItem.CostRate <> 0 Then
                objTariffItems.Add(objTariffItem)
            End If
        Next
        Return objTariffItems

    End Function

    ''' <summary>
    ''' Applies the chart's current zoom to the data filter and the statistics, so printed pages
    ''' match what the chart shows.
    ''' </summary>
    Public Sub PrepareForPrint()

        Dim dStartDate As Date
        Dim dEndDate As Date

        ' The X values are OA dates, so the visible range converts directly to the start and end
        ' used for the statistics, and the data is filtered to it.
        dStartDate = Date.FromOADate(Chart1.ChartAreas(0).AxisX.ScaleView.ViewMinimum)
        dEndDate = Date.FromOADate(Chart1.ChartAreas(0).AxisX.ScaleView.ViewMaximum)

        SetDataDateFilter(dStartDate, dEndDate)
        ShowSelectionStats(dStartDate, dEndDate)

    End Sub

    ''' <summary>
    ''' Returns False when there is no chart manager, because the function then ends without setting
    ''' a value.
    ''' </summary>
    Public Function SaveChartImageFile(ByVal sFile As String) As Boolean

        If Not m_ChartManager Is Nothing Then
            Return m_ChartManager.SaveChartImageFile(sFile)
        End If

    End Function

End Class
