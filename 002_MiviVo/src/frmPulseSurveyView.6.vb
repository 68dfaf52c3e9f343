' Fills the pulse survey's summary grid and switches its advanced rows on and off. ShowSummary
' lays out a fixed 51-row, two-column grid from m_Survey: a view-mode combo, survey header rows,
' three identical twelve-row channel blocks starting at rows 11, 24 and 37, and a notes row at 50.
' ToggleAdvancedView reads the mode combo in row 0 and shows or hides offsets +7 to +11 of each
' block. It relies on the rows ShowSummary has already built. ShowSummary holds mbCascadeFlag True
' while it writes cells and sets it back to False when it finishes.
Option Explicit On

Imports System.data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports C1.Win.C1FlexGrid

Partial Public Class frmPulseSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView

#Region " Summary Page "

    ''' <summary>
    ''' Row layout: 0 view mode, 1–9 survey details, 10 spacer, 11–22 channel 1, 23 spacer, 24–35
    ''' channel 2, 36 spacer, 37–48 channel 3, 49 spare, 50 notes. Within each channel block the
    ''' offsets are: +0 title, +1 description, +2 utility, +3 units, +4 pulses per unit, +5 units
    ''' per pulse, +6 tariff, and +7 to +11 advanced factors. Column 0 holds labels and column 1
    ''' holds values.
    ''' </summary>
    Public Sub ShowSummary()

        ' The flag is reset only if the fill runs to the end. If an exception is thrown part way,
        ' mbCascadeFlag stays True.
        mbCascadeFlag = True

        ' One calorific-value manager is reused for all three channels to build the calorific
        ' label, and the units string is overwritten for each channel.
        Dim lobjCalValMan As New cCalValManager
        Dim lstrCalorificValueUnits As String = String.Empty


        With dgvSummary

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .ScrollBars = ScrollBars.Vertical
            ' Indices 0–50 exist only because of this count. Every hard-coded row index below, up
            ' to the notes row at 50, depends on it. A smaller count makes the later Rows(n) calls
            ' throw. Setting the same count again keeps the existing rows, so cells replaced on an
            ' earlier call (such as the row 0 combo) survive a redisplay.
            .RowCount = 51

            .RowHeadersVisible = False
            .ColumnHeadersVisible = False

            ' Setup before filling
            Dim labelFont As Font = _
                New Font(dgvSummary.Font, FontStyle.Bold)
            ' Cells that take this back colour and the shared tooltip are the ones the user is
            ' meant to edit. The read-only cells keep the default colour.
            Dim editableCellColor As Color = _
                Color.FromKnownColor(KnownColor.Info)
            Dim toolTipText As String = AppStrings.SurveyCommonSummaryTTT

            ' First column cells
            .Columns(0).DefaultCellStyle.Font = _
                labelFont
            ' The label column is read-only and fixed at 165 pixels. Only column 1 takes user
            ' input.
            .Columns(0).Width = 165
            .Columns(0).ReadOnly = True
            .Rows(0).Cells(0).Value = AppStrings.PlusSurveyView


            Dim bAdvSurvey As Boolean = False
            'Always use combobox cell type
            'This sets the default view to simple
            If TypeOf (.Rows(0).Cells(1)) Is DataGridViewComboBoxCell Then
                If .Rows(0).Cells(1).Value = AppStrings.PlusSurveyAdvanced Then
                    bAdvSurvey = True
                End If
            Else
                ' The list has only the simple and advanced strings. Both this method and
                ' ToggleAdvancedView test just for the advanced string.
                Dim cell As New DataGridViewComboBoxCell
                cell.FlatStyle = FlatStyle.Flat
                cell.Items.Add(AppStrings.PlusSurveySimple)
                cell.Items.Add(AppStrings.PlusSurveyAdvanced)
                .Rows(0).Cells(1) = cell
                .Rows(0).Cells(1).Value = AppStrings.PlusSurveySimple
            End If

            .Rows(1).Cells(0).Value = AppStrings.SurveyCommonSummaryTitle
            .Rows(1).Cells(1).Value = m_Survey.SurveyName
            .Rows(1).Cells(1).Style.BackColor = editableCellColor
            .Rows(1).Cells(1).ToolTipText = toolTipText
            .Rows(2).Cells(0).Value = AppStrings.SurveyCommonSummaryLocation
            .Rows(2).Cells(1).Value = m_Survey.SurveyLocation
            .Rows(2).Cells(1).Style.BackColor = editableCellColor
            .Rows(2).Cells(1).ToolTipText = toolTipText
            .Rows(3).Cells(0).Value = AppStrings.SurveyCommonSummaryCreatedBy
            .Rows(3).Cells(1).Value = m_Survey.CreatedBy
            .Rows(3).Cells(1).Style.BackColor = editableCellColor
            .Rows(3).Cells(1).ToolTipText = toolTipText
            .Rows(4).Cells(0).Value = AppStrings.SurveyCommonSummaryFrom
            .Rows(4).Cells(1).ReadOnly = True
            ' Start and end are shown as the long date and long time of the current culture,
            ' joined by one space. These cells are read-only.
            .Rows(4).Cells(1).Value = FormatDateTime(m_Survey.StartDate, DateFormat.LongDate) & " " _
                & FormatDateTime(m_Survey.StartDate, DateFormat.LongTime)
            .Rows(5).Cells(0).Value = AppStrings.SurveyCommonSummaryTo
            .Rows(5).Cells(1).ReadOnly = True
            .Rows(5).Cells(1).Value = FormatDateTime(m_Survey.EndDate, DateFormat.LongDate) & " " _
                & FormatDateTime(m_Survey.EndDate, DateFormat.LongTime)

            .Rows(6).Cells(0).Value = AppStrings.SurveyCommonSummaryLogInterval
            .Rows(6).Cells(1).ReadOnly = True


            ' Exactly 1 gives "1" with AppStrings.Second appended directly. Any other value, e.g.
            ' 60, gives "60" & " " & AppStrings.Seconds, and 0 also takes the plural form. The "0"
            ' format rounds to a whole number.
            If m_Survey.LogIntervalSecs = 1 Then
                .Rows(6).Cells(1).Value = Format(m_Survey.LogIntervalSecs, "0") _
                                            & AppStrings.Second
            Else
                .Rows(6).Cells(1).Value = Format(m_Survey.LogIntervalSecs, "0") _
                                            & " " & AppStrings.Seconds
            End If

            .Rows(7).Cells(0).Value = AppStrings.SurveyCommonSummaryLoggerType
            .Rows(7).Cells(1).ReadOnly = True
            .Rows(7).Cells(1).Value = m_Survey.LoggerType
            .Rows(8).Cells(0).Value = AppStrings.SurveyCommonSummaryLoggerName
            .Rows(8).Cells(1).ReadOnly = True
            .Rows(8).Cells(1).Value = m_Survey.LoggerName
            .Rows(9).Cells(0).Value = AppStrings.SurveyCommonSummaryLoggerNumber
            .Rows(9).Cells(1).ReadOnly = True
            .Rows(9).Cells(1).Value = m_Survey.LoggerSerialNumber
            ' Row 10 is a spacer between the header and channel 1. Only its value cell is locked,
            ' and it has no label.
            .Rows(10).Cells(1).ReadOnly = True

            Dim miRowNum As Integer

            ' Channel 1 title line
            miRowNum = 11
            ' The channel 1 block starts at row 11. Every later row is addressed as miRowNum plus
            ' a fixed offset, so the three blocks share one layout. ToggleAdvancedView depends on
            ' the advanced rows being at +7 to +11.
            .Rows(miRowNum).Cells(0).Value = AppStrings.PlusSurveyChannel1
            .Rows(miRowNum).Cells(1).ReadOnly = True


            ' Description
            .Rows(miRowNum + 1).Cells(0).Value = AppStrings.PlusSurveyDescription
            ' Description is a free-text editable cell written straight from the channel object.
            .Rows(miRowNum + 1).Cells(1).Value = m_Survey.PulseChannel1.Description
            .Rows(miRowNum + 1).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 1).Cells(1).ToolTipText = toolTipText


            'Utility
            Dim utilMan As New cUnitsManager

            'Create new grid combo box
            Dim cboCell As DataGridViewComboBoxCell
            ' A fresh combo replaces the utility cell on every call. It is filled with items
            ' before the value is set, because a combo value that is not among its items makes the
            ' grid raise its DataError event when the cell is drawn.
            cboCell = New DataGridViewComboBoxCell
            cboCell.FlatStyle = FlatStyle.Flat

            utilMan.PopulateUtilityGridCombo(cboCell)
            .Rows(miRowNum + 2).Cells(1) = cboCell

            .Rows(miRowNum + 2).Cells(0).Value = AppStrings.PlusSurveyUtility
            ' The utility value must be written here, before the units and tariff combos are
            ' filled, because both read it back from this cell.
            .Rows(miRowNum + 2).Cells(1).Value = m_Survey.PulseChannel1.Utility

            .Rows(miRowNum + 2).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 2).Cells(1).ToolTipText = toolTipText


            'Create new grid combo box
            cboCell = New DataGridViewComboBoxCell
            cboCell.FlatStyle = FlatStyle.Flat

            ' The units list depends on the utility just placed in the +2 cell. For example,
            ' changing the channel's utility changes which units this combo offers. The units
            ' value is then written into the new combo.
            utilMan.PopulateUnitsGridCombo(cboCell, _
                                           CStr(.Rows(miRowNum + 2).Cells(1).Value))
            .Rows(miRowNum + 3).Cells(1) = cboCell


            'Units
            .Rows(miRowNum + 3).Cells(0).Value = AppStrings.PlusSurveyUnits
            .Rows(miRowNum + 3).Cells(1).Value = m_Survey.PulseChannel1.Units
            .Rows(miRowNum + 3).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 3).Cells(1).ToolTipText = toolTipText


            'Pulses per unit
            .Rows(miRowNum + 4).Cells(0).Value = AppStrings.PlusSurveyPulsPerUnit
            ' Pulses per unit and units per pulse are filled independently from the channel.
            ' Nothing here derives one from the other.
            .Rows(miRowNum + 4).Cells(1).Value = m_Survey.PulseChannel1.PulsesPerUnit
            .Rows(miRowNum + 4).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 4).Cells(1).ToolTipText = toolTipText


            'Units per pulse
            .Rows(miRowNum + 5).Cells(0).Value = AppStrings.PlusSurveyUnitsPerPuls
            .Rows(miRowNum + 5).Cells(1).Value = m_Survey.PulseChannel1.UnitsPerPulse
            .Rows(miRowNum + 5).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 5).Cells(1).ToolTipText = toolTipText

            Dim gridTariffCell As DataGridViewComboBoxCell
            Dim lobjTariff As cTariff

            'Create new grid combo box
            gridTariffCell = New DataGridViewComboBoxCell
            gridTariffCell.FlatStyle = FlatStyle.Flat

            'Tariff
            gobjTariffManager.PopulateTariffsGridCombo(gridTariffCell, _
                                                       CStr(.Rows(miRowNum + 2).Cells(1).Value))
            .Rows(miRowNum + 6).Cells(0).Value = AppStrings.PlusSurveyTariff
            .Rows(miRowNum + 6).Cells(1) = gridTariffCell

            ' An unknown or unset TariffID gives Nothing. The cell's ValueType is then forced to
            ' String and it shows AppStrings.None. A found tariff is shown by its name, not its
            ' ID.
            lobjTariff = gobjTariffManager.GetTariffByID(m_Survey.PulseChannel1.TariffID)
            If Not lobjTariff Is Nothing Then
                .Rows(miRowNum + 6).Cells(1).Value = lobjTariff.Name
            Else
                .Rows(miRowNum + 6).Cells(1).ValueType = GetType(String)
                .Rows(miRowNum + 6).Cells(1).Value = AppStrings.None
            End If

            .Rows(miRowNum + 6).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 6).Cells(1).ToolTipText = toolTipText

            ' Advanced rows are filled in both modes and only hidden in simple mode. Switching
            ' modes later just changes visibility and never needs a refill.
            .Rows(miRowNum + 7).Visible = bAdvSurvey
            .Rows(miRowNum + 7).Cells(0).Value = "CO2 Factor (kg/kWh):"


            ' Unlike most labels in this block, the CO2 label is a literal, not an AppStrings
            ' entry.
            .Rows(miRowNum + 7).Cells(1).Value = m_Survey.PulseChannel1.CO2Factor
            .Rows(miRowNum + 7).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 7).Cells(1).ToolTipText = toolTipText


            .Rows(miRowNum + 8).Visible = bAdvSurvey


            ' The calorific label is built from the channel's utility. If the manager returns a
            ' units string such as "U", the label becomes DsspCalorific & " (U):". An empty string
            ' falls back to the generic calorific label.
            lstrCalorificValueUnits = lobjCalValMan.GetCalorificValueUnits(m_Survey.PulseChannel1.Utility)

            If lstrCalorificValueUnits <> String.Empty Then
                .Rows(miRowNum + 8).Cells(0).Value = AppStrings.DsspCalorific & " (" & lstrCalorificValueUnits & "):"
            Else
                .Rows(miRowNum + 8).Cells(0).Value = AppStrings.PlusSurveyCalorificValue
            End If

            ' The value is written in both modes. Only the label text above depends on whether
            ' units were found.
            .Rows(miRowNum + 8).Cells(1).Value = m_Survey.PulseChannel1.CalorificValue
            .Rows(miRowNum + 8).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 8).Cells(1).ToolTipText = toolTipText


            .Rows(miRowNum + 9).Visible = bAdvSurvey
            .Rows(miRowNum + 9).Cells(0).Value = "Meter Factor:"
            .Rows(miRowNum + 9).Cells(1).Value = m_Survey.PulseChannel1.MeterFactor
            .Rows(miRowNum + 9).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 9).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 10).Visible = bAdvSurvey
            .Rows(miRowNum + 10).Cells(0).Value = "Standard Units Factor:"
            .Rows(miRowNum + 10).Cells(1).Value = m_Survey.PulseChannel1.StandardUnitsFactor
            .Rows(miRowNum + 10).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 10).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 11).Visible = bAdvSurvey
            .Rows(miRowNum + 11).Cells(0).Value = "Calorific Value kWh Factor:"
            .Rows(miRowNum + 11).Cells(1).Value = m_Survey.PulseChannel1.CalorificValuekWhFactor
            .Rows(miRowNum + 11).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 11).Cells(1).ToolTipText = toolTipText


            ' Channel 2
            miRowNum = 24

            ' Here only the spacer's label cell is locked, whereas the value cell is the one
            ' locked on the row 10 spacer.
            .Rows(miRowNum - 1).Cells(0).ReadOnly = True

            ' Channel 2 title line
            .Rows(miRowNum).Cells(0).Value = "Channel 2"
            .Rows(miRowNum).Cells(0).ReadOnly = True

            ' Description
            .Rows(miRowNum + 1).Cells(0).Value = "Description:"
            .Rows(miRowNum + 1).Cells(1).Value = _
                m_Survey.PulseChannel2.Description
            .Rows(miRowNum + 1).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 1).Cells(1).ToolTipText = toolTipText


            'Utility
            'Create new grid combo box
            cboCell = New DataGridViewComboBoxCell
            cboCell.FlatStyle = FlatStyle.Flat

            ' The utility, units and tariff combos are rebuilt in the same order as in channel 1.
            ' Units and tariffs read the utility from this block's +2 cell, not from channel 1.
            utilMan.PopulateUtilityGridCombo(cboCell)
            .Rows(miRowNum + 2).Cells(1) = cboCell

            .Rows(miRowNum + 2).Cells(0).Value = "Utility:"
            .Rows(miRowNum + 2).Cells(1).Value = _
                m_Survey.PulseChannel2.Utility
            .Rows(miRowNum + 2).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 2).Cells(1).ToolTipText = toolTipText

            'Create new grid combo box
            cboCell = New DataGridViewComboBoxCell
            cboCell.FlatStyle = FlatStyle.Flat

            utilMan.PopulateUnitsGridCombo(cboCell, _
                                           CStr(.Rows(miRowNum + 2).Cells(1).Value))
            .Rows(miRowNum + 3).Cells(1) = cboCell

            'Units
            .Rows(miRowNum + 3).Cells(0).Value = "Units:"
            .Rows(miRowNum + 3).Cells(1).Value = _
                m_Survey.PulseChannel2.Units
            .Rows(miRowNum + 3).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 3).Cells(1).ToolTipText = toolTipText


            'Pulses per unit
            .Rows(miRowNum + 4).Cells(0).Value = "Pulses Per Unit:"
            .Rows(miRowNum + 4).Cells(1).Value = _
                m_Survey.PulseChannel2.PulsesPerUnit
            .Rows(miRowNum + 4).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 4).Cells(1).ToolTipText = toolTipText


            'Units per pulse
            .Rows(miRowNum + 5).Cells(0).Value = "Units Per Pulse:"
            .Rows(miRowNum + 5).Cells(1).Value = _
                m_Survey.PulseChannel2.UnitsPerPulse
            .Rows(miRowNum + 5).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 5).Cells(1).ToolTipText = toolTipText

            'Create new grid combo box
            gridTariffCell = New DataGridViewComboBoxCell
            gridTariffCell.FlatStyle = FlatStyle.Flat

            'Tariff
            gobjTariffManager.PopulateTariffsGridCombo(gridTariffCell, _
                                                       CStr(.Rows(miRowNum + 2).Cells(1).Value))

            .Rows(miRowNum + 6).Cells(0).Value = "Tariff:"
            .Rows(miRowNum + 6).Cells(1) = gridTariffCell


            ' Same fallback as channel 1: with no matching tariff the cell is retyped to String
            ' and shows AppStrings.None.
            lobjTariff = gobjTariffManager.GetTariffByID(m_Survey.PulseChannel2.TariffID)
            If Not lobjTariff Is Nothing Then
                .Rows(miRowNum + 6).Cells(1).Value = lobjTariff.Name
            Else
                .Rows(miRowNum + 6).Cells(1).ValueType = GetType(String)
                .Rows(miRowNum + 6).Cells(1).Value = AppStrings.None
            End If


            .Rows(miRowNum + 6).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 6).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 7).Visible = bAdvSurvey
            .Rows(miRowNum + 7).Cells(0).Value = AppStrings.PlusSurveyCo2Factor
            .Rows(miRowNum + 7).Cells(1).Value = m_Survey.PulseChannel2.CO2Factor
            .Rows(miRowNum + 7).Cells(1).Style.BackColor = editableCellColor
            .Rows(miRowNum + 7).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 8).Visible = bAdvSurvey

            ' The calorific units are looked up again for channel 2's own utility, so each block
            ' can have a different label.
            lstrCalorificValueUnits = lobjCalValMan.GetCalorificValueUnits(m_Survey.PulseChannel2.Utility)

            If lstrCalorificValueUnits <> String.Empty Then
                .Rows(miRowNum + 8).Cells(0).Value = AppStrings.DsspCalorific & " (" & lstrCalorificValueUnits & "):"
            Else
                .Rows(miRowNum + 8).Cells(0).Value = AppStrings.PlusSurveyCalorificValue
            End If

            .Rows(miRowNum + 8).Cells(1).Value = m_Survey.PulseChannel2.CalorificValue
            .Rows(miRowNum + 8).Cells(1).Style.BackColor = editableCellColor
            .Rows(miRowNum + 8).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 9).Visible = bAdvSurvey
            .Rows(miRowNum + 9).Cells(0).Value = AppStrings.PlusSurveyMeterFactor
            .Rows(miRowNum + 9).Cells(1).Value = m_Survey.PulseChannel2.MeterFactor
            .Rows(miRowNum + 9).Cells(1).Style.BackColor = editableCellColor
            .Rows(miRowNum + 9).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 10).Visible = bAdvSurvey
            .Rows(miRowNum + 10).Cells(0).Value = AppStrings.PlusSurveyStandardUnitFactor
            .Rows(miRowNum + 10).Cells(1).Value = m_Survey.PulseChannel2.StandardUnitsFactor
            .Rows(miRowNum + 10).Cells(1).Style.BackColor = editableCellColor
            .Rows(miRowNum + 10).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 11).Visible = bAdvSurvey
            .Rows(miRowNum + 11).Cells(0).Value = AppStrings.PlusSurveyCalorificValueFactor
            .Rows(miRowNum + 11).Cells(1).Value = m_Survey.PulseChannel2.CalorificValuekWhFactor
            .Rows(miRowNum + 11).Cells(1).Style.BackColor = editableCellColor
            .Rows(miRowNum + 11).Cells(1).ToolTipText = toolTipText

            ' Channel 3
            miRowNum = 37

            .Rows(miRowNum - 1).Cells(0).ReadOnly = True

            ' Channel 3 title line
            .Rows(miRowNum).Cells(0).Value = AppStrings.PlusSurveyChannel3
            .Rows(miRowNum).Cells(0).ReadOnly = True

            ' Description
            .Rows(miRowNum + 1).Cells(0).Value = AppStrings.PlusSurveyDescription
            .Rows(miRowNum + 1).Cells(1).Value = _
                m_Survey.PulseChannel3.Description
            .Rows(miRowNum + 1).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 1).Cells(1).ToolTipText = toolTipText


            'Utility
            'Create new grid combo box
            cboCell = New DataGridViewComboBoxCell
            cboCell.FlatStyle = FlatStyle.Flat

            ' Same order as the other blocks: fill the utility combo, set the utility, then fill
            ' the units and tariff combos from that cell's value.
            utilMan.PopulateUtilityGridCombo(cboCell)
            .Rows(miRowNum + 2).Cells(1) = cboCell

            .Rows(miRowNum + 2).Cells(0).Value = AppStrings.PlusSurveyUtility
            .Rows(miRowNum + 2).Cells(1).Value = _
                m_Survey.PulseChannel3.Utility
            .Rows(miRowNum + 2).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 2).Cells(1).ToolTipText = toolTipText

            'Create new grid combo box
            cboCell = New DataGridViewComboBoxCell
            cboCell.FlatStyle = FlatStyle.Flat

            utilMan.PopulateUnitsGridCombo(cboCell, _
                                           CStr(.Rows(miRowNum + 2).Cells(1).Value))
            .Rows(miRowNum + 3).Cells(1) = cboCell

            'Units
            .Rows(miRowNum + 3).Cells(0).Value = AppStrings.PlusSurveyUnits
            .Rows(miRowNum + 3).Cells(1).Value = _
                m_Survey.PulseChannel3.Units
            .Rows(miRowNum + 3).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 3).Cells(1).ToolTipText = toolTipText


            'Pulses per unit
            .Rows(miRowNum + 4).Cells(0).Value = AppStrings.PlusSurveyPulsPerUnit
            .Rows(miRowNum + 4).Cells(1).Value = _
                m_Survey.PulseChannel3.PulsesPerUnit
            .Rows(miRowNum + 4).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 4).Cells(1).ToolTipText = toolTipText


            'Units per pulse
            .Rows(miRowNum + 5).Cells(0).Value = AppStrings.PlusSurveyUnitsPerPuls
            .Rows(miRowNum + 5).Cells(1).Value = _
                m_Survey.PulseChannel3.UnitsPerPulse
            .Rows(miRowNum + 5).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 5).Cells(1).ToolTipText = toolTipText

            'Create new grid combo box
            gridTariffCell = New DataGridViewComboBoxCell
            gridTariffCell.FlatStyle = FlatStyle.Flat

            'Tariff
            gobjTariffManager.PopulateTariffsGridCombo(gridTariffCell, _
                                                       CStr(.Rows(miRowNum + 2).Cells(1).Value))
            .Rows(miRowNum + 6).Cells(0).Value = AppStrings.PlusSurveyTariff
            .Rows(miRowNum + 6).Cells(1) = gridTariffCell

            ' Same Nothing fallback to AppStrings.None applies for channel 3's TariffID.
            lobjTariff = gobjTariffManager.GetTariffByID(m_Survey.PulseChannel3.TariffID)
            If Not lobjTariff Is Nothing Then
                .Rows(miRowNum + 6).Cells(1).Value = lobjTariff.Name
            Else
                .Rows(miRowNum + 6).Cells(1).ValueType = GetType(String)
                .Rows(miRowNum + 6).Cells(1).Value = AppStrings.None
            End If

            .Rows(miRowNum + 6).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 6).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 7).Visible = bAdvSurvey
            .Rows(miRowNum + 7).Cells(0).Value = AppStrings.PlusSurveyCo2Factor
            .Rows(miRowNum + 7).Cells(1).Value = _
                m_Survey.PulseChannel3.CO2Factor
            .Rows(miRowNum + 7).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 7).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 8).Visible = bAdvSurvey

            ' As for the other channels, an empty units string from the manager selects the
            ' generic calorific label.
            lstrCalorificValueUnits = lobjCalValMan.GetCalorificValueUnits(m_Survey.PulseChannel3.Utility)

            If lstrCalorificValueUnits <> String.Empty Then
                .Rows(miRowNum + 8).Cells(0).Value = AppStrings.DsspCalorific & " (" & lstrCalorificValueUnits & "):"
            Else
                .Rows(miRowNum + 8).Cells(0).Value = AppStrings.PlusSurveyCalorificValue
            End If

            .Rows(miRowNum + 8).Cells(1).Value = _
                m_Survey.PulseChannel3.CalorificValue
            .Rows(miRowNum + 8).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 8).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 9).Visible = bAdvSurvey
            .Rows(miRowNum + 9).Cells(0).Value = AppStrings.PlusSurveyMeterFactor
            .Rows(miRowNum + 9).Cells(1).Value = _
                m_Survey.PulseChannel3.MeterFactor
            .Rows(miRowNum + 9).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 9).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 10).Visible = bAdvSurvey
            .Rows(miRowNum + 10).Cells(0).Value = AppStrings.PlusSurveyStandardUnitFactor
            .Rows(miRowNum + 10).Cells(1).Value = _
                m_Survey.PulseChannel3.StandardUnitsFactor
            .Rows(miRowNum + 10).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 10).Cells(1).ToolTipText = toolTipText

            .Rows(miRowNum + 11).Visible = bAdvSurvey
            .Rows(miRowNum + 11).Cells(0).Value = AppStrings.PlusSurveyCalorificValueFactor
            .Rows(miRowNum + 11).Cells(1).Value = _
                m_Survey.PulseChannel3.CalorificValuekWhFactor
            .Rows(miRowNum + 11).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(miRowNum + 11).Cells(1).ToolTipText = toolTipText

            ' Notes
            .Rows(50).Cells(0).Value = AppStrings.SurveyCommonSummaryNotes
            .Rows(50).Height = 166
            .Rows(50).Cells(0).Style.Alignment = _
                DataGridViewContentAlignment.TopLeft
            .Rows(50).Cells(1).Style.Alignment = _
                DataGridViewContentAlignment.TopLeft
            .Rows(50).Cells(1).Style.WrapMode = DataGridViewTriState.True
            .Rows(50).Cells(1).Value = m_Survey.SurveyNotes
            .Rows(50).Cells(1).Style.BackColor = _
                editableCellColor
            .Rows(50).Cells(1).ToolTipText = toolTipText

            ' Every value cell, including spacers and row 49, gets black text and has its
            ' ErrorText cleared. Error marks and colours left on the grid by an earlier call do
            ' not carry into the reloaded values.
            Dim iRow As Integer
            For iRow = 0 To .Rows.Count - 1
                .Rows(iRow).Cells(1).Style.ForeColor = Color.Black
                .Rows(iRow).Cells(1).ErrorText = Nothing
            Next

        End With

        ' Cleared only after all 51 rows are written, so the flag reads True for the whole fill.
        mbCascadeFlag = False
    End Sub

    ''' <summary>
    ''' Flips only visibility, never values. Offsets +7 to +11 of the blocks at 11, 24 and 37 map to
    ''' rows 18–22, 31–35 and 44–48. Those offsets must stay in step with the layout built by
    ''' ShowSummary, and the rows must already exist.
    ''' </summary>
    Private Sub ToggleAdvancedView()

        With dgvSummary

            Dim bAdvSurvey As Boolean = False
            ' Only the exact advanced string shows the rows. Simple, an empty value or any other
            ' text hides them.
            If .Rows(0).Cells(1).Value = AppStrings.PlusSurveyAdvanced Then
                bAdvSurvey = True
            End If

            Dim miRowNum As Integer

            ' Channel 1 title line
            miRowNum = 11
            .Rows(miRowNum + 7).Visible = bAdvSurvey
            .Rows(miRowNum + 8).Visible = bAdvSurvey
            .Rows(miRowNum + 9).Visible = bAdvSurvey
            .Rows(miRowNum + 10).Visible = bAdvSurvey
            .Rows(miRowNum + 11).Visible = bAdvSurvey

            ' Channel 2 block: its advanced rows are 31 to 35.
            miRowNum = 24
            .Rows(miRowNum + 7).Visible = bAdvSurvey
            .Rows(miRowNum + 8).Visible = bAdvSurvey
            .Rows(miRowNum + 9).Visible = bAdvSurvey
            .Rows(miRowNum + 10).Visible = bAdvSurvey
            .Rows(miRowNum + 11).Visible = bAdvSurvey

            ' Channel 3 block: its advanced rows are 44 to 48, the last rows before the spare row
            ' 49 and the notes row.
            miRowNum = 37
            .Rows(miRowNum + 7).Visible = bAdvSurvey
            .Rows(miRowNum + 8).Visible = bAdvSurvey
            .Rows(miRowNum + 9).Visible = bAdvSurvey
            .Rows(miRowNum + 10).Visible = bAdvSurvey
            .Rows(miRowNum + 11).Visible = bAdvSurvey

        End With


    End Sub

#End Region

End Class
