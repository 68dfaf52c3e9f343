' A pulse survey form that shows a survey in a summary grid (dgvSummary) and its tariff costs in a
' second grid (C1FlexCosts). GetSurvey copies fixed rows of the summary grid back into m_Survey,
' and SurveyEdited reports pending edits by looking for red text in the value column. Edits in the
' cost grid mark the current tariff dirty and turn the changed cells red. A Rate edit recomputes
' that row's cost at once, while a From or To edit only marks cells red and shows the recalc
' button. The options button applies new options and reloads the form only when the options dialog
' reports a change.
Partial Public Class frmPulseSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView


#Region "Interface Methods"
    Public Function GetSurvey() As cPulseSurvey

        With m_Survey
            'get the survey controls
            .SurveyName = dgvSummary.Rows(1).Cells(1).Value
            .SurveyLocation = dgvSummary.Rows(2).Cells(1).Value
            .CreatedBy = dgvSummary.Rows(3).Cells(1).Value

            .PulseChannel1.Description = dgvSummary.Rows(12).Cells(1).Value
            .PulseChannel1.Utility = dgvSummary.Rows(13).Cells(1).Value
            .PulseChannel1.Units = dgvSummary.Rows(14).Cells(1).Value
            .PulseChannel1.PulsesPerUnit = dgvSummary.Rows(15).Cells(1).Value
            .PulseChannel1.UnitsPerPulse = dgvSummary.Rows(16).Cells(1).Value

            ' The tariff ID is looked up from row 17's value together with the channel's utility
            ' from row 13, rather than being stored directly in the grid.
            .PulseChannel1.TariffID = gobjTariffManager.LookupTariffID(dgvSummary.Rows(17).Cells(1).Value, dgvSummary.Rows(13).Cells(1).Value)

            .PulseChannel1.CO2Factor = dgvSummary.Rows(18).Cells(1).Value
            .PulseChannel1.CalorificValue = dgvSummary.Rows(19).Cells(1).Value
            .PulseChannel1.MeterFactor = dgvSummary.Rows(20).Cells(1).Value
            .PulseChannel1.StandardUnitsFactor = dgvSummary.Rows(21).Cells(1).Value
            .PulseChannel1.CalorificValuekWhFactor = dgvSummary.Rows(22).Cells(1).Value

            .PulseChannel2.Description = dgvSummary.Rows(25).Cells(1).Value
            .PulseChannel2.Utility = dgvSummary.Rows(26).Cells(1).Value
            .PulseChannel2.Units = dgvSummary.Rows(27).Cells(1).Value
            .PulseChannel2.PulsesPerUnit = dgvSummary.Rows(28).Cells(1).Value
            .PulseChannel2.UnitsPerPulse = dgvSummary.Rows(29).Cells(1).Value

            .PulseChannel2.TariffID = gobjTariffManager.LookupTariffID(dgvSummary.Rows(30).Cells(1).Value, dgvSummary.Rows(26).Cells(1).Value)

            .PulseChannel2.CO2Factor = dgvSummary.Rows(31).Cells(1).Value
            .PulseChannel2.CalorificValue = dgvSummary.Rows(32).Cells(1).Value
            .PulseChannel2.MeterFactor = dgvSummary.Rows(33).Cells(1).Value
            .PulseChannel2.StandardUnitsFactor = dgvSummary.Rows(34).Cells(1).Value
            .PulseChannel2.CalorificValuekWhFactor = dgvSummary.Rows(35).Cells(1).Value

            .PulseChannel3.Description = dgvSummary.Rows(38).Cells(1).Value
            .PulseChannel3.Utility = dgvSummary.Rows(39).Cells(1).Value
            .PulseChannel3.Units = dgvSummary.Rows(40).Cells(1).Value
            .PulseChannel3.PulsesPerUnit = dgvSummary.Rows(41).Cells(1).Value
            .PulseChannel3.UnitsPerPulse = dgvSummary.Rows(42).Cells(1).Value

            .PulseChannel3.TariffID = gobjTariffManager.LookupTariffID(dgvSummary.Rows(43).Cells(1).Value, dgvSummary.Rows(39).Cells(1).Value)

            .PulseChannel3.CO2Factor = dgvSummary.Rows(44).Cells(1).Value
            .PulseChannel3.CalorificValue = dgvSummary.Rows(45).Cells(1).Value
            .PulseChannel3.MeterFactor = dgvSummary.Rows(46).Cells(1).Value
            .PulseChannel3.StandardUnitsFactor = dgvSummary.Rows(47).Cells(1).Value
            .PulseChannel3.CalorificValuekWhFactor = dgvSummary.Rows(48).Cells(1).Value

            .SurveyNotes = dgvSummary.Rows(50).Cells(1).Value

        End With

        Return m_Survey
    End Function
    Public Function SurveyEdited() As Boolean

        Dim blnEdit As Boolean = False
        Dim intCount As Integer
        For intCount = 0 To dgvSummary.Rows.Count - 1
            ' Red text is what marks an edited value, so the first red cell returns True. A grid
            ' with no red cells, or no rows at all, falls through and returns False.
            If dgvSummary.Rows(intCount).Cells(1).Style.ForeColor = Color.Red Then
                Return True
            End If
        Next


        Return blnEdit
    End Function
    Public Function GetSurveyName() As String
        Return m_Survey.SurveyName
    End Function
    'delete the tariff
    Public Sub DeleteTariff(ByRef objTariff As cTariff)
        'if the tariff is in the tariff list combobox, then delete it
        If cboTariffs.Items.Contains(objTariff) Then
            'remove the item
            mbCascadeFlag = True
            ' mbCascadeFlag is held True only for the duration of the removal and is cleared
            ' straight after it.
            cboTariffs.Items.Remove(objTariff)
            mbCascadeFlag = False

        End If
        'select the first item in the combobox
        If cboTariffs.Items.Count > 0 Then
            ' The first remaining tariff is selected after the delete. If the combobox is now
            ' empty, the selection is left untouched.
            cboTariffs.SelectedIndex = 0
        End If

        'no survey map to remove

    End Sub
#End Region
#Region "Tariff Grid Handling"
    Private Sub C1FlexCosts_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexCosts.BeforeEdit

        'if the col is the Energy or Cost col, cancel the edit.
        If e.Col = C1FlexCosts.Cols("Energy").Index Then
            e.Cancel = True
        End If
        If e.Col = C1FlexCosts.Cols("Cost").Index Then
            e.Cancel = True
        End If
        If e.Col = C1FlexCosts.Cols("Number").Index Then
            e.Cancel = True
        End If
    End Sub

    Private Sub C1FlexCosts_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexCosts.AfterEdit
        Dim intEnergy As Integer
        Dim intCost As Integer
        Dim intRate As Integer
        Dim intEndRow As Integer

        'user has edited a cell - set the dirty flag on the current tariff
        mobjCurrentTariff.SetDirtyFlag(True)

        'get the Energy, Cost and Rate column indexes
        intEnergy = C1FlexCosts.Cols("Energy").Index
        intCost = C1FlexCosts.Cols("Cost").Index
        intRate = C1FlexCosts.Cols("Rate").Index

        'set the column red
        Dim cr As C1.Win.C1FlexGrid.CellRange
        cr = C1FlexCosts.GetCellRange(e.Row, e.Col, e.Row, e.Col)
        cr.Style = C1FlexCosts.Styles("Red")

        If C1FlexCosts.Cols("Description").Index = e.Col Then
            'do nothing
            Exit Sub
        End If


        If C1FlexCosts.Cols("Rate").Index = e.Col Then
            ' A Rate edit recomputes the cost from that row's energy. For example, Rate 12.5 and
            ' Energy 400 give Cost = 12.5 * 400 / 100 = 50, and the totals are then refreshed.
            C1FlexCosts(e.Row, "Cost") = C1FlexCosts(e.Row, "Rate") * C1FlexCosts(e.Row, "Energy") / 100
            UpdateTotals()
            btnRecalc.Visible = True

        ElseIf C1FlexCosts.Cols("From").Index = e.Col Or C1FlexCosts.Cols("To").Index = e.Col Then

            ' A changed From or To boundary is not recomputed here. Instead, the row's Energy and
            ' Cost cells, plus those of the last (total) row, are marked red until the user
            ' recalculates.
            btnRecalc.Visible = True
            'colour the cost and energy line red
            cr = C1FlexCosts.GetCellRange(e.Row, intEnergy, e.Row, intEnergy)
            cr.Style = C1FlexCosts.Styles("Red")

            cr = C1FlexCosts.GetCellRange(e.Row, intCost, e.Row, intCost)
            cr.Style = C1FlexCosts.Styles("Red")

            'colour the end total row to be red
            intEndRow = C1FlexCosts.Rows.Count - 1
            cr = C1FlexCosts.GetCellRange(intEndRow, intEnergy, intEndRow, intEnergy)
            cr.Style = C1FlexCosts.Styles("Red")
            cr = C1FlexCosts.GetCellRange(intEndRow, intCost, intEndRow, intCost)
            cr.Style = C1FlexCosts.Styles("Red")

            ' The total row's Rate cell is marked red only when the tariff has more than one item.
            If mobjCurrentTariff.TariffItems.Count > 1 Then
                cr = C1FlexCosts.GetCellRange(intEndRow, intRate, intEndRow, intRate)
                cr.Style = C1FlexCosts.Styles("Red")
            End If


        End If

    End Sub

#End Region
#Region "Menu and Toolbar handlers"

    Private Sub OptionsToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsToolStripButton.Click

        Dim frmOptionsDisplay As New frmOptions

        With frmOptionsDisplay
            .Initialize()
            .SetOptions(m_Survey.Options)
            .SetColours(gobjPhaseColours)

            ' The dialog opens on its fifth tab, index 4. IsDirty is cleared first so that only
            ' changes made in this session count.
            .TabControl1.SelectedTab = .TabControl1.TabPages(4)

            'set the isdirty flag - this will set the enabled status of the save buttons
            .IsDirty = False

            .ShowDialog()
        End With

        If frmOptionsDisplay.DialogResult = DialogResult.OK Then

            'get the colour schemes
            frmOptionsDisplay.UpdateColours(gobjPhaseColours)   'updates current array of settings

            If frmOptionsDisplay.IsDirty Then
                ' The dialog is hidden and messages are pumped so that it leaves the screen before
                ' the slower reload starts.
                frmOptionsDisplay.Visible = False           'remove the form from the screen
                Application.DoEvents()

                m_Survey.Options = frmOptionsDisplay.GetOptions

                'force a redraw because the form is flickering...
                Application.DoEvents()

                CursorWait()

                Application.DoEvents()

                ' The form is rebuilt only when the options actually changed.
                Call Reload()
            End If
        End If
        ' The dialog is disposed after both the OK and the cancel paths.
        frmOptionsDisplay.Dispose()

    End Sub

#End Region
End Class
