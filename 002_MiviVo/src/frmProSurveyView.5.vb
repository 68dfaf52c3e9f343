' Sets up and drives two C1FlexGrid tables on the survey view: a statistics grid and a tariff
' costs grid. Work for the statistics, the survey date filter and the cost figures runs on three
' BackgroundWorkers, each receiving a cDatePair as its argument. Picking a tariff in cboTariffs
' rebuilds the costs grid through ShowCosts, FormatCostsGrid and UpdateTotals, after prompting to
' save a dirty tariff. Cell edits mark the tariff dirty, colour affected cells red, and either
' recompute cost and totals at once or leave them flagged until a recalculation is run.
Imports C1.Win.C1FlexGrid

Partial Public Class frmProSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView


    Private Sub FormatStatsGrid()
        ' This first range is replaced further down before it is used.
        Dim aRange As C1.Win.C1FlexGrid.CellRange = C1FlexStatistics.GetCellRange(0, 1, 6, 4)
        Dim aStyle As CellStyle

        With C1FlexStatistics
            .Font = dgvData.Font
            .SelectionMode = SelectionModeEnum.CellRange
            .HighLight = HighLightEnum.WithFocus
            .ScrollBars = ScrollBars.Both
            .AllowResizing = AllowResizingEnum.Columns

            ' Spill lets the long labels in column 0 run into empty neighbouring cells.
            .AllowMerging = AllowMergingEnum.Spill
            ' Fixed layout of 22 rows: header block in rows 0 to 5, column titles in row 7,
            ' statistics in rows 9 to 19 and the overall value in row 21, with thin spacer rows
            ' between the groups.
            .Rows.Count = 22
            .Cols.Count = 11
            .Rows.Fixed = 0
            .Cols.Fixed = 0

            .Cols(0).Name = "Item"
            .Cols(1).Name = "Current1"
            .Cols(2).Name = "Current2"
            .Cols(3).Name = "Current3"
            .Cols(4).Name = "PF"
            .Cols(5).Name = "Voltage"
            .Cols(6).Name = "Energy"
            .Cols(7).Name = "Power"
            .Cols(8).Name = "Cost"
            .Cols(9).Name = "CO2"
            .Cols(10).Name = "kVA"

            .Cols("Item").Width = 130
            .Cols("Current1").Width = 120
            .Cols("Current2").Width = 120
            .Cols("Current3").Width = 120
            .Cols("PF").Width = 120
            .Cols("Voltage").Width = 120
            .Cols("Energy").Width = 120
            .Cols("Power").Width = 120
            .Cols("Cost").Width = 120
            .Cols("CO2").Width = 120
            .Cols("kVA").Width = 130

            ' Formats are set per column, so every statistic in a column shares the same number of
            ' decimals.
            .Cols("Current1").Format = AppStrings.StrDecimal1Format
            .Cols("Current2").Format = AppStrings.StrDecimal1Format
            .Cols("Current3").Format = AppStrings.StrDecimal1Format
            .Cols("PF").Format = AppStrings.StrDecimal2Format
            .Cols("Voltage").Format = AppStrings.StrDecimal2Format
            .Cols("Energy").Format = AppStrings.StrDecimal2Format
            .Cols("Power").Format = AppStrings.StrDecimal1Format
            .Cols("Cost").Format = AppStrings.StrDecimal2Format
            .Cols("CO2").Format = AppStrings.StrDecimal2Format
            .Cols("kVA").Format = AppStrings.StrDecimal1Format

            ' The named styles added here are looked up again by name in the lines below;
            ' "EmptyArea" and "GrandTotal" are also looked up by name but are not added in this
            ' method.
            aStyle = C1FlexStatistics.Styles.Add("Bold")
            aStyle.Font = New System.Drawing.Font(dgvData.Font, FontStyle.Bold)

            aStyle = C1FlexStatistics.Styles.Add("HorizontalBorder")
            aStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
            aStyle.TextAlign = TextAlignEnum.LeftCenter
            aStyle.WordWrap = False

            aStyle = C1FlexStatistics.Styles.Add("RightAlign")
            aStyle.TextAlign = TextAlignEnum.RightCenter

            C1FlexStatistics.Cols(0).Style = C1FlexStatistics.Styles("Bold")

            .Item(0, 0) = AppStrings.SurveyCommonSummaryFrom
            .Item(1, 0) = AppStrings.SurveyCommonSummaryTo

            ' Spacer rows are given a height of 5 so they read as a gap, not as an empty data row.
            C1FlexStatistics.Rows(2).Style = C1FlexStatistics.Styles("EmptyArea")
            C1FlexStatistics.Rows(2).Height = 5

            .Item(3, 0) = AppStrings.SurveyCommonDuration
            .Item(4, 0) = AppStrings.SurveyCommonInterval
            .Item(5, 0) = AppStrings.SurveyCommonDataPoints

            C1FlexStatistics.Rows(6).Style = C1FlexStatistics.Styles("EmptyArea")
            C1FlexStatistics.Rows(6).Height = 5
            ' Rows 0 to 6 in columns 1 to 4 hold the from/to, duration, interval and point count
            ' values, which are left-aligned and not wrapped.
            aRange = C1FlexStatistics.GetCellRange(0, 1, 6, 4)
            aRange.Style = C1FlexStatistics.Styles("HorizontalBorder")

            C1FlexStatistics.Rows(7).Style = C1FlexStatistics.Styles("Bold")
            .Item(7, 0) = AppStrings.SurveyCommonItem
            .Item(7, "Current1") = AppStrings.SurveyCommonCboAlarmSelCurrent1
            .Item(7, "Current2") = AppStrings.SurveyCommonCboAlarmSelCurrent2
            .Item(7, "Current3") = AppStrings.SurveyCommonCboAlarmSelCurrent3
            .Item(7, "Voltage") = AppStrings.SurveyCommonVoltage
            .Item(7, "PF") = AppStrings.SurveyCommonPowerFactor
            .Item(7, "Energy") = AppStrings.SurveyCommonEnergy
            .Item(7, "Power") = AppStrings.SurveyCommonPower
            .Item(7, "Cost") = AppStrings.SurveyCommonCost
            .Item(7, "CO2") = AppStrings.SurveyCommonCO2
            .Item(7, "kVA") = AppStrings.SurveyCommonKVA

            C1FlexStatistics.Rows(8).Style = C1FlexStatistics.Styles("EmptyArea")
            C1FlexStatistics.Rows(8).Height = 5

            .Item(9, 0) = AppStrings.SurveyCommonMeanValue
            .Item(10, 0) = AppStrings.SurveyCommonMedianValue
            ' Rows 11, 14 and 17 are kept but hidden, so the row numbers of the remaining
            ' statistics stay fixed.
            C1FlexStatistics.Rows(11).Visible = False
            .Item(12, 0) = AppStrings.SurveyCommonMaximumValue
            .Item(13, 0) = AppStrings.SurveyCommonTimeOfMaximum
            C1FlexStatistics.Rows(14).Visible = False
            .Item(15, 0) = AppStrings.SurveyCommonMinimumValue
            .Item(16, 0) = AppStrings.SurveyCommonTimeOfMinimum
            C1FlexStatistics.Rows(17).Visible = False
            .Item(18, 0) = AppStrings.SurveyCommonMeanToPeakRatio
            .Item(19, 0) = AppStrings.SurveyCommonStandardDeviation

            C1FlexStatistics.Rows(20).Style = C1FlexStatistics.Styles("EmptyArea")
            C1FlexStatistics.Rows(20).Height = 5

            .Item(21, 0) = AppStrings.SurveyCommonOverallValue
            .Rows(21).Style = C1FlexStatistics.Styles("GrandTotal")

        End With

    End Sub

    Private Sub ShowStatistics(ByVal d1 As Date, ByVal d2 As Date)
        Dim objDatePair As New cDatePair(d1, d2)
        ' RunWorkerAsync throws while the worker is still busy, so wait here, and for any date
        ' filter too. DoEvents keeps the UI thread pumping, which lets the running jobs finish and
        ' raise their completion on this thread.
        While Worker.IsBusy OrElse Worker2.IsBusy
            Application.DoEvents()
        End While
        ' Worker runs ShowSelectionStats with these dates on a background thread.
        Worker.RunWorkerAsync(objDatePair)

    End Sub

    Private Sub Worker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles Worker.DoWork
        Dim objDatePair As cDatePair = e.Argument
        ShowSelectionStats(objDatePair.StartDate, objDatePair.EndDate)
    End Sub

    Private Sub Worker2_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles Worker2.DoWork
        Dim objDatePair As cDatePair = e.Argument
        ' Applies the date filter to the survey data off the UI thread.
        mobjSurvey.SurveyData.SetDateFilter(objDatePair.StartDate, objDatePair.EndDate)
    End Sub

    Private Sub Worker3_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles Worker3.DoWork
        Dim objDatePair As cDatePair = e.Argument
        ShowSelectionCosts(objDatePair.StartDate, objDatePair.EndDate)
    End Sub

    Private Sub cboTariffs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTariffs.SelectedIndexChanged
        ' Set while this handler resets the selection itself, so that reset does not trigger a
        ' second prompt.
        If mbCascadeFlag Then Exit Sub

        ' Commits any cell still in edit mode first, so its AfterEdit sets the dirty flag before
        ' the check below.
        C1FlexCosts.FinishEditing()

        If mobjCurrentTariff.GetDirtyFlag Then
            ' On Cancel the combo is put back to the previous tariff and the grid keeps its
            ' current contents.
            If SaveTariff(True) = DialogResult.Cancel Then
                mbCascadeFlag = True
                cboTariffs.SelectedItem = mobjCurrentTariff
                mbCascadeFlag = False
            Else
                mobjCurrentTariff = cboTariffs.SelectedItem
                ShowCosts(mobjCurrentTariff)
            End If
        Else
            mobjCurrentTariff = cboTariffs.SelectedItem
            ShowCosts(mobjCurrentTariff)
        End If

        ' Runs on every path, so after a cancel the survey keeps the ID of the tariff that stayed
        ' selected.
        mobjSurvey.TariffID = mobjCurrentTariff.ID

        btnRecalc.Visible = True

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch; FormatCostsGrid fixes item rows at 1 to 6, with the total in
    ''' row 7.
    ''' </summary>
    Private Sub ShowCosts(ByRef objTariff As cTariff)
        Dim intIndex As Short
        Dim objTariffItem As cTariffItem

        C1FlexCosts.Clear()
        FormatCostsGrid()

        intIndex = 0

        For Each objTariffItem In objTariff.TariffItems
            intIndex += 1
            C1FlexCosts.Item(intIndex, "Description") = objTariffItem.Description
            C1FlexCosts.Item(intIndex, "From") = Format(objTariffItem.StartTime, AppStrings.StrTimeFormat24)
            C1FlexCosts.Item(intIndex, "To") = Format(objTariffItem.EndTime, AppStrings.StrTimeFormat24)
            ' The stored rate is shown multiplied by 100: a CostRate of 0.125 is displayed as
            ' 12.5.
            C1FlexCosts.Item(intIndex, "Rate") = objTariffItem.CostRate * 100
            C1FlexCosts.Item(intIndex, "Energy") = objTariffItem.Consumption
            C1FlexCosts.Item(intIndex, "Cost") = objTariffItem.Cost
        Next

        ' Totals are derived from the grid cells just written, not from the tariff object.
        UpdateTotals()

    End Sub

    ''' <summary>
    ''' Sums the item rows, those between the header row and the last row, and writes the sums into
    ''' the last row.
    ''' </summary>
    Private Sub UpdateTotals()
        Dim intIndex As Short
        Dim dblTotalCost As Double
        Dim dblTotalEnergy As Double

        intIndex = 0
        dblTotalCost = 0
        dblTotalEnergy = 0

        For intIndex = 1 To C1FlexCosts.Rows.Count - 2
            dblTotalCost += C1FlexCosts.Item(intIndex, "Cost")
            dblTotalEnergy += C1FlexCosts.Item(intIndex, "Energy")
        Next

        intIndex = C1FlexCosts.Rows.Count - 1

        C1FlexCosts.Item(intIndex, "Energy") = dblTotalEnergy
        C1FlexCosts.Item(intIndex, "Cost") = dblTotalCost

        ' The total rate is the inverse of the per-row rule Cost = Rate * Energy / 100, so cost 30
        ' and energy 200 give 15. With zero energy the division is skipped and the Rate cell keeps
        ' its previous content.
        If dblTotalEnergy Then C1FlexCosts.Item(intIndex, "Rate") = 100 * dblTotalCost / dblTotalEnergy

    End Sub

    Private Sub FormatCostsGrid()
        Dim aStyle As CellStyle
        Dim intIndex As Short
        Dim strTimeList As String

        With C1FlexCosts
            .Font = dgvData.Font
            .SelectionMode = SelectionModeEnum.CellRange
            .HighLight = HighLightEnum.WithFocus
            .ScrollBars = ScrollBars.Vertical
            .AllowSorting = AllowSortingEnum.None
            .AllowResizing = AllowResizingEnum.Columns
            .AllowMerging = AllowMergingEnum.Spill
            .ExtendLastCol = True
            ' One header row, six item rows and one total row.
            .Rows.Count = 8
            .Cols.Count = 7
            .Rows.Fixed = 1
            .Cols.Fixed = 0

            .Cols(0).Width = 40
            .Cols(1).Width = 140
            .Cols(2).Width = 55
            .Cols(3).Width = 55
            .Cols(4).Width = 65
            .Cols(5).Width = 65
            .Cols(6).Width = 65

            ' Rate is typed as Double so edited values are stored as numbers for the cost
            ' calculation in AfterEdit.
            .Cols(4).Format = AppStrings.StrDecimal3Format
            .Cols(4).DataType = GetType(Double)
            .Cols(5).Format = AppStrings.StrDecimal1Format
            .Cols(6).Format = AppStrings.StrDecimal2Format

            ' Half-hour steps for the start and end time lists
            strTimeList = Nothing
            For intIndex = 0 To 47
                If intIndex > 0 Then strTimeList &= "|"
                ' Each step is intIndex / 48 of a day as an OLE date: 0 gives 00:00, 1 gives 00:30
                ' and 47 gives 23:30. The entries are joined with "|" to form a ComboList.
                strTimeList &= Format(Date.FromOADate(intIndex / 48), AppStrings.StrTimeFormat24)
            Next

            .Cols(2).ComboList = strTimeList
            .Cols(3).ComboList = strTimeList

            aStyle = C1FlexCosts.Styles.Add("Bold")
            aStyle.Font = New System.Drawing.Font(dgvData.Font, FontStyle.Bold)

            aStyle = C1FlexCosts.Styles.Add("Red")
            aStyle.ForeColor = Color.Red

            C1FlexCosts.Cols(0).Style = C1FlexCosts.Styles("Bold")
            C1FlexCosts.Rows(0).Style = C1FlexCosts.Styles("Bold")

            .Rows(0).Height = 30
            .Rows(0).Style.WordWrap = True
            .Rows(0).Style.TextAlign = TextAlignEnum.CenterCenter

            .Item(0, 0) = Nothing
            .Item(0, 1) = AppStrings.SurveyCommonCostDescription
            .Item(0, 2) = AppStrings.SurveyCommonCostFrom
            .Item(0, 3) = AppStrings.SurveyCommonCostTo
            .Item(0, 4) = AppStrings.SurveyCommonCostCostRate & vbCrLf & AppStrings.SurveyCommonCostUnitCost
            .Item(0, 5) = AppStrings.SurveyCommonCostEnergy & vbCrLf & AppStrings.SurveyCommonCostUnitEnergy
            .Item(0, 6) = AppStrings.SurveyCommonCostCost & vbCrLf & AppStrings.SurveyCommonCostUnitCurrency

            .Cols(0).Name = "Number"
            .Cols(1).Name = "Description"
            .Cols(2).Name = "From"
            .Cols(3).Name = "To"
            .Cols(4).Name = "Rate"
            .Cols(5).Name = "Energy"
            .Cols(6).Name = "Cost"

            ' Numbers the item rows 1 to 6.
            For intIndex = 1 To .Rows.Count - 2
                .Item(intIndex, 0) = intIndex.ToString
            Next

            ' A For loop leaves its counter one past the end, so intIndex is 7 here, the last row,
            ' which becomes the total row.
            .Item(intIndex, 0) = AppStrings.SurveyCommonCostTotal
            .Rows(intIndex).Style = C1FlexCosts.Styles("GrandTotal")
        End With

    End Sub

    ''' <summary>
    ''' Only Description, From, To and Rate stay editable; those are the columns AfterEdit reacts
    ''' to.
    ''' </summary>
    Private Sub C1FlexCosts_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexCosts.BeforeEdit
        'Makes grid cells readonly
        ' Do not allow changes in any case
        If e.Col = C1FlexCosts.Cols("Energy").Index Then e.Cancel = True
        If e.Col = C1FlexCosts.Cols("Cost").Index Then e.Cancel = True
        If e.Col = C1FlexCosts.Cols("Number").Index Then e.Cancel = True

    End Sub

    Private Sub C1FlexCosts_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexCosts.AfterEdit

        Dim intLastRow As Integer
        Dim intEnergy As Integer
        Dim intCost As Integer
        Dim intRate As Integer
        Dim aRange As CellRange

        ' Any accepted edit marks the tariff as needing a save, which
        ' cboTariffs_SelectedIndexChanged checks before switching tariffs.
        mobjCurrentTariff.SetDirtyFlag(True)

        intEnergy = C1FlexCosts.Cols("Energy").Index
        intCost = C1FlexCosts.Cols("Cost").Index
        intRate = C1FlexCosts.Cols("Rate").Index

        aRange = C1FlexCosts.GetCellRange(e.Row, e.Col, e.Row, e.Col)
        ' The edited cell is turned red to show it differs from the saved tariff.
        aRange.Style = C1FlexCosts.Styles("Red")

        ' Did we change the description?
        If C1FlexCosts.Cols("Description").Index = e.Col Then

            Exit Sub

            ' Did we change the rate?
        ElseIf C1FlexCosts.Cols("Rate").Index = e.Col Then

            ' Same scaling as ShowCosts: a rate of 12.5 on 40 energy gives a cost of 5.
            C1FlexCosts.Item(e.Row, "Cost") = C1FlexCosts.Item(e.Row, "Rate") * C1FlexCosts.Item(e.Row, "Energy") / 100

            UpdateTotals()

            btnRecalc.Visible = True

            'Did we change the start or end time
        ElseIf C1FlexCosts.Cols("From").Index = e.Col Or C1FlexCosts.Cols("To").Index = e.Col Then
            btnRecalc.Visible = True

            aRange = C1FlexCosts.GetCellRange(e.Row, intEnergy, e.Row, intEnergy)
            aRange.Style = C1FlexCosts.Styles("Red")

            aRange = C1FlexCosts.GetCellRange(e.Row, intCost, e.Row, intCost)
            aRange.Style = C1FlexCosts.Styles("Red")

            intLastRow = C1FlexCosts.Rows.Count - 1

            aRange = C1FlexCosts.GetCellRange(intLastRow, intEnergy, intLastRow, intEnergy)
            aRange.Style = C1FlexCosts.Styles("Red")

            aRange = C1FlexCosts.GetCellRange(intLastRow, intCost, intLastRow, intCost)
            aRange.Style = C1FlexCosts.Styles("Red")

            ' With a single item the total rate equals that item's rate whatever its energy, so it
            ' is only flagged when there are several items.
            If mobjCurrentTariff.TariffItems.Count > 1 Then
                aRange = C1FlexCosts.GetCellRange(intLastRow, intRate, intLastRow, intRate)
                aRange.Style = C1FlexCosts.Styles("Red")
            End If

        End If

    End Sub

End Class
