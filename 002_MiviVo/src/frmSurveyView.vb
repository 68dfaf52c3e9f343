' Shows one logged energy survey in an MDI child window across six tabs: chart, editable summary,
' raw data, statistics, tariff costs and alarms. A caller supplies tariffs, the survey and a
' listener through the ISurveyView methods. SetSurvey then starts a one-shot timer whose tick
' fills each tab in turn and restores its caption, and Reload and
' cboDataInterval_SelectedIndexChanged run the survey's LoadData again to rebuild the views. Zoom
' events from cChartManager narrow the survey's data view on one background worker and recompute
' statistics on another, and each waits for the other to finish first. Unsaved work is tracked by
' red summary text, the tariff's dirty flag and the alarm manager's DirtyFlag, and is offered for
' saving when a tab is left or the form closes, while the shared mbCascadeFlag lets code set combo
' and check boxes without their change handlers doing work.
Imports GarviFen


Public Class frmSurveyView
    Implements ISurveyView

    ''' <summary>
    ''' Draws the chart and raises ZoomInDone and UnZoomDone. It is created in the Load handler, so
    ''' SetTariffs, SetSurvey and the toolbar handlers depend on Load having run first.
    ''' </summary>
    Private WithEvents m_ChartManager As cChartManager

    ''' <summary>
    ''' The survey on show. Its LoadProgress and SurveySaved events are handled below, and GetSurvey
    ''' writes the summary grid's edits back into this same object.
    ''' </summary>
    Private WithEvents mobjSurvey As cSurvey
    ''' <summary>
    ''' Receives progress, status and rename notices. FormClosing and UpdateSurvey test it for
    ''' Nothing, but the load progress handler, Reload and the interval change call it directly.
    ''' </summary>
    Private mobjListener As cSurveyListener

    ''' <summary>
    ''' Holds alarm levels per type index, in the item order of cboAlarmSel, so index 0 is current
    ''' and 3 is cost. It also fills the alarms grid and raises AlarmLevelsChanged; it is created in
    ''' Load.
    ''' </summary>
    Private WithEvents m_AlarmManager As cAlarmManager
    ''' <summary>
    ''' All tariffs this view offers, filled by SetTariffs. SetSurvey finds the survey's tariff here
    ''' by its ID.
    ''' </summary>
    Private mobjTariffs As cTariffs
    ''' <summary>
    ''' Tariff whose items fill the costs grid. Every cost edit sets its dirty flag, and that flag
    ''' decides whether switching tariffs, leaving the costs tab or closing asks to save.
    ''' </summary>
    Private mobjCurrentTariff As cTariff

    ''' <summary>
    ''' While True, the SelectedIndexChanged handlers of cboTariffs, cboAlarmSel and
    ''' cboDataInterval, and UpdateAlarms, return at once. Code sets it around its own control
    ''' changes and must clear it again, or those controls stop reacting.
    ''' </summary>
    Private mbCascadeFlag As Boolean
    ''' <summary>
    ''' Supply-type combo cell placed in summary row 9; the reference is kept so its value can be
    ''' set and compared without going through the row.
    ''' </summary>
    Private mdgvCombo As DataGridViewComboBoxCell

    ''' <summary>
    ''' Language strings loaded by PopulateString in the constructor; every caption and message in
    ''' this form reads them.
    ''' </summary>
    Private m_AppStrings As ApplicationStrings
    ''' <summary>
    ''' Main window given to the constructor; InitialiseLanguage passes its call on to it.
    ''' </summary>
    Private m_parent As frmMDIMain

    ''' <summary>
    ''' Only the tab on show decides what is checked: tariff edits on the costs tab, summary edits
    ''' on the summary tab, and alarm changes for any other tab. A Cancel answer sets e.Cancel, so
    ''' the form stays open.
    ''' </summary>
    Private Sub frmSurveyView_FormClosing(ByVal sender As System.Object, _
                ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If TabControl.SelectedTab.Name = "TabPageCosts" Then
            ' Commits any open cell edit, so AfterEdit has set the tariff's dirty flag before it
            ' is read.
            C1FlexCosts.FinishEditing()
            If mobjCurrentTariff.GetDirtyFlag = True Then
                ' SaveTariff asks whether to save and returns Yes, No or Cancel; only Cancel stops
                ' the close.
                If SaveTariff(False) = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                End If
            Else
                ' With no tariff edits pending, the survey is still saved, so it keeps the tariff
                ' now chosen in the combo.
                mobjSurvey.TariffID = mobjCurrentTariff.ID
                mobjSurvey.Save(False)
            End If
        ElseIf TabControl.SelectedTab.Name = "TabPageSummary" Then
            ' Commits the open edit so CellEndEdit can colour the cell; DoEvents then lets pending
            ' messages run before SurveyEdited reads the colours.
            dgvSummary.EndEdit()
            Application.DoEvents()
            If SurveyEdited() Then
                Dim result As Windows.Forms.DialogResult
                ' Yes saves the summary edits, No closes without them and Cancel keeps the form
                ' open.
                result = MessageBox.Show(AppStrings.SurveyCommonMsg3, AppStrings.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If result = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                ElseIf result = Windows.Forms.DialogResult.No Then
                    e.Cancel = False
                ElseIf result = Windows.Forms.DialogResult.Yes Then
                    ' The old name is kept so the listener can be told of a rename after GetSurvey
                    ' has copied the grid into the survey.
                    Dim strOld As String = mobjSurvey.SurveyName
                    mobjSurvey = GetSurvey()
                    ' A survey left without a name is not saved; the close still goes ahead.
                    If mobjSurvey.SurveyName <> Nothing Then
                        mobjSurvey.Save(False)
                        If mobjSurvey.SurveyName <> strOld Then
                            If mobjListener IsNot Nothing Then
                                mobjListener.NotifySurveyNameChanged(strOld, mobjSurvey.SurveyName)
                            End If
                        End If
                    End If
                End If
            End If

        Else
            ' Alarm changes are only counted here, when a tab other than costs or summary is on
            ' show.
            If m_AlarmManager.DirtyFlag Then
                Dim result As Windows.Forms.DialogResult
                result = MessageBox.Show(AppStrings.SurveyCommonMsg4, AppStrings.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If result = Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                ElseIf result = Windows.Forms.DialogResult.No Then
                    e.Cancel = False
                ElseIf result = Windows.Forms.DialogResult.Yes Then
                    ' Saves the survey with the alarm levels already copied into it by
                    ' m_AlarmManager_AlarmLevelsChanged.
                    mobjSurvey.Save(False)
                End If
            End If
        End If


    End Sub

#Region "Public Properties and Methods"

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_AppStrings
        End Get
    End Property

    ''' <summary>
    ''' Returns the chart manager's result, or False through the function's default value when Load
    ''' has not yet created a chart manager.
    ''' </summary>
    Public Function SaveChartImageFile(ByVal sFile As String) As Boolean

        If Not m_ChartManager Is Nothing Then
            Return m_ChartManager.SaveChartImageFile(sFile)
        End If

    End Function

    ''' <summary>
    ''' Adds each tariff to cboTariffs, which Load sorts, and hands the same collection to the chart
    ''' manager. Must run before SetSurvey, which looks the survey's tariff up in mobjTariffs.
    ''' </summary>
    Public Sub SetTariffs(ByRef objTariffs As cTariffs) Implements ISurveyView.SetTariffs

        Dim objTariff As cTariff
        mobjTariffs = objTariffs
        m_ChartManager.Tariffs = mobjTariffs
        With cboTariffs
            For Each objTariff In mobjTariffs
                .Items.Add(objTariff)
            Next
        End With

    End Sub

    ''' <summary>
    ''' Makes this form a child of the given MDI window.
    ''' </summary>
    Public Sub SetMDIParent(ByRef objForm As Form) Implements ISurveyView.SetMDIParent
        Me.MdiParent = objForm
    End Sub

    ''' <summary>
    ''' Needs SetTariffs first for the tariff lookup and the Load handler first for both managers.
    ''' Reload calls it again after LoadData, so every step here runs once per reload as well as on
    ''' first display.
    ''' </summary>
    Friend Sub SetSurvey(ByRef objSurvey As ISurvey) Implements ISurveyView.SetSurvey

        mobjSurvey = objSurvey
        Me.Text = objSurvey.SurveyName
        ' The survey stores only a tariff ID; the object is taken from the tariffs given to
        ' SetTariffs.
        mobjCurrentTariff = mobjTariffs.GetTariff(mobjSurvey.TariffID)

        ' The alarm manager reads its values from the survey's data, so it must be given the data
        ' loaded for this survey.
        m_AlarmManager.Data = mobjSurvey.SurveyData
        ' Both stored levels zero is taken as no alarms set yet: both kinds are shown and the
        ' manager keeps its own levels. Otherwise indices 0 and 3 receive the current and cost
        ' levels, the same indices m_AlarmManager_AlarmLevelsChanged copies back.
        If mobjSurvey.HighAlarm = 0 And mobjSurvey.LowAlarm = 0 Then
            m_AlarmManager.ShowHigh = True
            m_AlarmManager.ShowLow = True
        Else
            m_AlarmManager.ShowHigh = mobjSurvey.ShowHighAlarm
            m_AlarmManager.ShowLow = mobjSurvey.ShowLowAlarm
            m_AlarmManager.SetHighAlarm(0, mobjSurvey.HighAlarm)
            m_AlarmManager.SetLowAlarm(0, mobjSurvey.LowAlarm)
            m_AlarmManager.SetHighAlarm(3, mobjSurvey.HighCostAlarm)
            m_AlarmManager.SetLowAlarm(3, mobjSurvey.LowCostAlarm)
        End If

        ' Under the flag, setting the boxes does not run UpdateAlarms through their
        ' CheckStateChanged handlers.
        mbCascadeFlag = True

        chkHighAlarm.Checked = m_AlarmManager.ShowHigh
        chkLowAlarm.Checked = m_AlarmManager.ShowLow
        mbCascadeFlag = False

        ' The chart manager draws from this survey; DrawChart later picks the trace.
        m_ChartManager.Survey = mobjSurvey
        Dim index As Integer
        ' Maps the aggregation seconds to a combo index; cboDataInterval_SelectedIndexChanged
        ' holds the reverse table, so both must change together. For example 900 seconds gives
        ' index 4, while -1 or any unlisted value gives index 0.
        Select Case mobjSurvey.Options.DataAggregationSecs
            Case -1
                index = 0
            Case 0
                index = 1
            Case 300
                index = 2
            Case 600
                index = 3
            Case 900
                index = 4
            Case 1200
                index = 5
            Case 1800
                index = 6
            Case 3600
                index = 7
            Case Else
                index = 0
        End Select

        ' The flag stops cboDataInterval_SelectedIndexChanged from reloading the data just because
        ' the stored setting is shown.
        mbCascadeFlag = True
        cboDataInterval.SelectedIndex = index
        mbCascadeFlag = False
        ' The label reads the combo selection, so it is set after the index.
        SetIntervalLabel()

        ' A 1 ms one-shot timer moves the slow filling of every tab into Timer1_Tick, which runs
        ' after this call has returned to the message loop.
        Timer1.Interval = 1
        Timer1.Enabled = True

    End Sub

    Public Sub SetSurveyListener(ByRef objListener As cSurveyListener) Implements ISurveyView.SetSurveyListener
        mobjListener = objListener
    End Sub

    Public Sub ShowView() Implements ISurveyView.ShowView
        Me.Show()
    End Sub

    ''' <summary>
    ''' The tariff is only removed if the combo lists it. Afterwards the first remaining tariff is
    ''' selected with the flag clear, so cboTariffs_SelectedIndexChanged runs its usual save prompt
    ''' and redisplay; an empty list leaves nothing selected.
    ''' </summary>
    Public Sub DeleteTariff(ByRef objTariff As cTariff)

        If cboTariffs.Items.Contains(objTariff) Then
            ' Mono raises SelectedIndexChanged, with no tariff selected, when the selected item goes.
            mbCascadeFlag = True
            cboTariffs.Items.Remove(objTariff)
            mbCascadeFlag = False
        End If
        If cboTariffs.Items.Count > 0 Then
            cboTariffs.SelectedIndex = 0
        End If


    End Sub

    ''' <summary>
    ''' Copies the editable summary rows into the survey and returns that same object; rows 3 to 8
    ''' are display only and are not read back. The row numbers must match the layout built in
    ''' ShowSummary.
    ''' </summary>
    Public Function GetSurvey() As cSurvey
        With mobjSurvey
            .SurveyName = CStr(dgvSummary.Rows(0).Cells(1).Value)
            .SurveyLocation = CStr(dgvSummary.Rows(1).Cells(1).Value)
            .CreatedBy = CStr(dgvSummary.Rows(2).Cells(1).Value)
            ' Row 10 holds a Single after ShowSummary sets its ValueType, and CellValidating has
            ' already refused non-numeric text.
            .Voltage = CSng(dgvSummary.Rows(10).Cells(1).Value)
            ' Any value other than the three-phase text, including an empty cell, is stored as
            ' single phase.
            If dgvSummary.Rows(9).Cells(1).Value = AppStrings.SurveyViewThreePhase Then
                .SurveySupplyType = modMain.SupplyType.ThreePhase
            Else
                .SurveySupplyType = modMain.SupplyType.SinglePhase
            End If
            .PowerFactor = CSng(dgvSummary.Rows(11).Cells(1).Value)
            .PhaseImbalanceFactor = CSng(dgvSummary.Rows(12).Cells(1).Value)
            ' Row 13 holds the CT ratio as text, which the survey parses itself; CellValidating
            ' has checked it with IsCTRatio.
            .ParseCTRatio(CStr(dgvSummary.Rows(13).Cells(1).Value))
            .SurveyNotes = CStr(dgvSummary.Rows(14).Cells(1).Value)
        End With
        GetSurvey = mobjSurvey
    End Function

    ''' <summary>
    ''' Asks whether to save the edited tariff and returns Yes, No or Cancel to the caller. On Yes
    ''' it asks for a name: the current name updates that tariff in place, a name already in
    ''' cboTariffs can overwrite that tariff, and any other name creates a new tariff from the grid.
    ''' Either way the survey is pointed at the saved tariff and saved, passing bUpdateGUI on to
    ''' Save.
    ''' </summary>
    Private Function SaveTariff(ByVal bUpdateGUI As Boolean) As DialogResult

        Dim s As String
        Dim objNewTariff As cTariff
        Dim bEdit As Boolean
        Dim bNew As Boolean
        Dim objTariff As cTariff

        Dim dr As DialogResult

        ' The OR of the OkCancel and AbortRetryIgnore styles yields the Yes, No and Cancel
        ' buttons, and MsgBoxResult and DialogResult share the same values for these, so the CType
        ' keeps their meaning.
        dr = CType(MsgBox(AppStrings.SurveyCommonMsg1, _
                MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Nothing), DialogResult)

        If dr = Windows.Forms.DialogResult.Yes Then
            bEdit = False
            bNew = False
            Dim objFrmSaveTariff As New frmSaveTariff
            ' The name box starts with the current tariff's name, so pressing OK at once edits
            ' that tariff.
            objFrmSaveTariff.TextBox1.Text = mobjCurrentTariff.Name

            ' Repeats the name dialog while the trimmed name is empty or after the user answers No
            ' to overwriting a tariff of the same name; a usable name with OK, or closing the
            ' dialog any other way, leaves the loop.
            Do
                objFrmSaveTariff.TextBox1.SelectAll()
                dr = objFrmSaveTariff.ShowDialog()
                If dr = Windows.Forms.DialogResult.OK Then
                    s = objFrmSaveTariff.TextBox1.Text.Trim
                    If s <> Nothing Then
                        ' Keeping the current name edits that tariff in place.
                        If s = mobjCurrentTariff.Name Then
                            bEdit = True
                        Else
                            bNew = True
                            'Must be a new tariff name so check that there isn't already a tariff with the
                            'same name
                            For Each objTariff In cboTariffs.Items
                                If objTariff.Name = s Then
                                    bNew = False
                                    dr = CType(MsgBox(AppStrings.SurveyCommonMsg2, _
                                            MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, Nothing), DialogResult)
                                    ' Yes makes the existing tariff current and edits it with the
                                    ' grid's items; Cancel abandons the whole save.
                                    If dr = Windows.Forms.DialogResult.Yes Then
                                        mobjCurrentTariff = objTariff
                                        bEdit = True
                                    ElseIf dr = Windows.Forms.DialogResult.Cancel Then
                                        SaveTariff = Windows.Forms.DialogResult.Cancel
                                        Exit Do
                                    Else
                                        ' No leaves both flags False, so the loop opens the dialog
                                        ' again for another name.
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                        If bEdit Then 'old tariff
                            CursorWait()
                            ' The grid rows become the tariff's items; GetTariffItemsFromGrid
                            ' leaves out rows whose rate is zero.
                            mobjCurrentTariff.TariffItems = GetTariffItemsFromGrid()
                            ' Only when the local collection accepts the update is the dirty flag
                            ' cleared and the change passed on and saved.
                            If mobjTariffs.Update(mobjCurrentTariff) Then
                                mobjCurrentTariff.SetDirtyFlag(False)
                                ' The global tariff manager receives a clone of the tariff and
                                ' then writes out its tariffs.
                                gobjTariffManager.Update(mobjCurrentTariff.Clone)
                                gobjTariffManager.SaveTariffs()
                                mobjSurvey.TariffID = mobjCurrentTariff.ID
                                mobjSurvey.Save(bUpdateGUI)
                            End If
                            SaveTariff = Windows.Forms.DialogResult.Yes
                            Exit Do
                        ElseIf bNew Then
                            CursorWait()
                            ' The new tariff takes its supplier and utility from the current
                            ' tariff; only the name comes from the dialog and the items from the
                            ' grid.
                            objNewTariff = gobjTariffManager.Add(s, mobjCurrentTariff.Supplier, mobjCurrentTariff.Utility)
                            objNewTariff.TariffItems = GetTariffItemsFromGrid()
                            mobjTariffs.Add(objNewTariff)
                            mobjCurrentTariff.SetDirtyFlag(False)
                            gobjTariffManager.Update(objNewTariff)
                            gobjTariffManager.SaveTariffs()
                            ' Adding the tariff to the combo does not select it, so
                            ' cboTariffs_SelectedIndexChanged does not run here.
                            cboTariffs.Items.Add(objNewTariff)
                            mobjSurvey.TariffID = objNewTariff.ID
                            mobjSurvey.Save(bUpdateGUI)
                            SaveTariff = Windows.Forms.DialogResult.Yes
                            Exit Do
                        End If
                    End If
                Else
                    ' Closing the name dialog any way other than OK counts as Cancel.
                    SaveTariff = Windows.Forms.DialogResult.Cancel
                    Exit Do
                End If
            Loop

        ElseIf dr = Windows.Forms.DialogResult.No Then
            SaveTariff = Windows.Forms.DialogResult.No
        ElseIf dr = Windows.Forms.DialogResult.Cancel Then
            SaveTariff = Windows.Forms.DialogResult.Cancel
        End If
        ' Restores the cursor on every path, including No and Cancel where no wait cursor was set.
        CursorDefault()

    End Function

    ''' <summary>
    ''' Returns True as soon as any value cell has red text, which CellEndEdit sets for a value
    ''' differing from the survey; otherwise the function ends without assigning and returns False.
    ''' </summary>
    Public Function SurveyEdited() As Boolean

        Dim i As Integer
        Dim b As Boolean

        b = False
        For i = 0 To dgvSummary.Rows.Count - 1
            If dgvSummary.Rows(i).Cells(1).Style.ForeColor = Color.Red Then
                Return True
            End If
        Next

    End Function

#End Region

#Region "Summary Grid Methods"

    ''' <summary>
    ''' The label shows the survey's logging interval, then either the automatic aggregation
    ''' interval when the automatic item is chosen, or the chosen combo text.
    ''' </summary>
    Private Sub SetIntervalLabel()
        If Me.cboDataInterval.SelectedItem = AppStrings.PlusSurveyCboIntervalItem1 Then
            lblInterval.Text = AppStrings.SurveyCommonSurveyInterval & " " & _
                GetIntervalText(mobjSurvey.LogIntervalSecs) & _
                "  " & AppStrings.SurveyCommonDisplayInterval & " " & _
                GetIntervalText(mobjSurvey.AggregationIntervalSecs) & " " & AppStrings.SurveyCommonIntervalAuto
        Else
            lblInterval.Text = AppStrings.SurveyCommonSurveyInterval & " " & _
                GetIntervalText(mobjSurvey.LogIntervalSecs) & _
                "  " & AppStrings.SurveyCommonDisplayInterval & _
                " " & cboDataInterval.SelectedItem
        End If
    End Sub
#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Runs before SetTariffs and SetSurvey can work, since it creates both managers. The three
    ''' FlexGrids and two DataGridViews share one Arial 8 font.
    ''' </summary>
    Private Sub frmSurveyView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Short

        Me.Width = 700
        Me.Height = 450

        Dim f As System.Drawing.Font
        f = New System.Drawing.Font("Arial", 8)

        C1FlexAlarms.Font = f
        C1FlexCosts.Font = f
        C1FlexStatistics.Font = f
        dgvData.Font = f
        dgvSummary.Font = f

        ' The chart manager is bound to Chart1 and given the language strings for its labels.
        m_ChartManager = New cChartManager
        m_ChartManager.Chart = Me.Chart1
        m_ChartManager.Initialize(m_AppStrings)

        lblCoords.Text = vbNullString
        lblCoords.Visible = False
        ' The coordinates label starts empty and hidden; the chart manager shows and moves it in
        ' tracking mode.
        m_ChartManager.CoordsLabel = lblCoords


        ' Grid lines start on, with the button checked to match.
        GridToolStripButton.Checked = True
        m_ChartManager.ShowGridLines(True)

        ' Five traces whose order the trace index carries into DrawData and ShowAlarmZones.
        With Me.cboGraphTrace
            .AutoSize = False
            .Width = 120
            .Height = 20

            .Items.Clear()
            .Items.Add(AppStrings.SurveyViewCurrentHT)
            .Items.Add(AppStrings.SurveyViewEnergyHT)
            .Items.Add(AppStrings.SurveyViewPowerHT)
            .Items.Add(AppStrings.SurveyViewCostHT)
            .Items.Add(AppStrings.SurveyViewCO2HT)
        End With

        FormatStatsGrid()

        ' The alarm manager writes its table into C1FlexAlarms.
        m_AlarmManager = New cAlarmManager
        m_AlarmManager.SetGrid(C1FlexAlarms)

        ' Same five items in the same order as cboGraphTrace, so a trace index can serve as an
        ' alarm type index in ShowAlarmZones.
        With Me.cboAlarmSel
            .AutoSize = False
            .Width = 100
            .Items.Clear()
            .Items.Add(AppStrings.SurveyViewCurrentHT)
            .Items.Add(AppStrings.SurveyViewEnergyHT)
            .Items.Add(AppStrings.SurveyViewPowerHT)
            .Items.Add(AppStrings.SurveyViewCostHT)
            .Items.Add(AppStrings.SurveyViewCO2HT)
        End With


        Me.C1FlexAlarms.Font = Me.dgvData.Font

        ' Eight items, matching indices 0 to 7 in the aggregation tables of SetSurvey and
        ' cboDataInterval_SelectedIndexChanged.
        With Me.cboDataInterval.Items
            .Add(AppStrings.OptionsFormCboDataItem1)
            .Add(AppStrings.OptionsFormCboDataItem2)
            .Add(AppStrings.OptionsFormCboDataItem3)
            .Add(AppStrings.OptionsFormCboDataItem4)
            .Add(AppStrings.OptionsFormCboDataItem5)
            .Add(AppStrings.OptionsFormCboDataItem6)
            .Add(AppStrings.OptionsFormCboDataItem7)
            .Add(AppStrings.OptionsFormCboDataItem8)
        End With


        ' Tab captions stay blank until Timer1_Tick fills each tab and restores its caption, which
        ' shows loading progress.
        For i = 0 To TabControl.TabCount - 1
            TabControl.TabPages(i).Text = Nothing
        Next

        ' Sorting keeps the tariff list in name order whatever order SetTariffs and SaveTariff add
        ' them.
        cboTariffs.Sorted = True

        ' The 3D button is hidden, so its handler only runs if something checks it in code.
        Me.ThreeDToolStripButton.Visible = False


    End Sub

#Region "Toolbar Event Procedures"

    ''' <summary>
    ''' The magnify cursor is loaded from a resource found relative to this form's type. Tracking is
    ''' turned off before zoom mode, so only one chart mode is active.
    ''' </summary>
    Private Sub ZoominToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoominToolStripButton.Click
        Dim c As Cursor = New Cursor(GetType(frmSurveyView), "magnify.cur")
        Me.Cursor = c
        Me.Chart1.Cursor = c
        m_ChartManager.SetTrackingMode(False)
        m_ChartManager.SetZoomMode(True)
    End Sub

    Private Sub ArrowToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrowToolStripButton.Click

        ResetArrowCursor()

    End Sub

    ''' <summary>
    ''' Shared by the arrow button and by leaving the chart tab: default cursors with neither zoom
    ''' nor tracking mode.
    ''' </summary>
    Private Sub ResetArrowCursor()

        Me.Cursor = Cursors.Default
        Me.Chart1.Cursor = Cursors.Default
        m_ChartManager.SetZoomMode(False)
        m_ChartManager.SetTrackingMode(False)

    End Sub

    ''' <summary>
    ''' Zoom mode is turned off before tracking, the reverse of the zoom-in button, so the two never
    ''' run together.
    ''' </summary>
    Private Sub CrossHairToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrossHairToolStripButton.Click
        m_ChartManager.SetZoomMode(False)
        m_ChartManager.SetTrackingMode(True)
        Me.Cursor = Cursors.Cross
        Me.Chart1.Cursor = Cursors.Cross
    End Sub

    ''' <summary>
    ''' Each click unzooms once; only when the chart reports it is no longer zoomed is the button
    ''' disabled and the cursor reset. UnZoomDone then refilters the data for the new range.
    ''' </summary>
    Private Sub ZoomOutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripButton.Click

        m_ChartManager.Unzoom()
        If Not m_ChartManager.IsZoomed Then
            ZoomOutToolStripButton.Enabled = False
            Me.Cursor = Cursors.Arrow
            Me.Chart1.Cursor = Cursors.Arrow
        End If

    End Sub

    ''' <summary>
    ''' Narrows the survey's data view to the range on Worker2; the date pair carries both dates to
    ''' the background thread.
    ''' </summary>
    Private Sub SetDataDateFilter(ByVal d1 As Date, ByVal d2 As Date)
        Dim objDatePair As cDatePair
        objDatePair = New cDatePair(d1, d2)
        ' Waits until neither the filter nor the statistics worker is running, so the view is not
        ' changed while it is being read.
        While Worker.IsBusy OrElse Worker2.IsBusy
            Application.DoEvents()
        End While
        ' Start the asynchronous operation.
        Worker2.RunWorkerAsync(objDatePair)
    End Sub

    ''' <summary>
    ''' Zooming either way filters first and then computes statistics; ShowStatistics waits for
    ''' Worker2, so the statistics read the filtered view.
    ''' </summary>
    Private Sub m_ChartManager_UnZoomDone(ByVal d1 As Date, ByVal d2 As Date) Handles m_ChartManager.UnZoomDone
        SetDataDateFilter(d1, d2)
        ShowStatistics(d1, d2)
    End Sub

    ''' <summary>
    ''' Zoom out becomes possible only after a zoom in; Timer1_Tick disables it again on each load.
    ''' </summary>
    Private Sub m_ChartManager_ZoomInDone(ByVal d1 As Date, ByVal d2 As Date) Handles m_ChartManager.ZoomInDone
        ZoomOutToolStripButton.Enabled = True
        SetDataDateFilter(d1, d2)
        ShowStatistics(d1, d2)
    End Sub

    Private Sub AlarmsToolStripButton_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlarmsToolStripButton.CheckStateChanged
        ' The alarm zones follow the toolbar button's check state.
        ShowAlarmZones(AlarmsToolStripButton.Checked)
    End Sub

    Private Sub GridToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridToolStripButton.Click
        m_ChartManager.ShowGridLines(GridToolStripButton.Checked)
    End Sub

#End Region

    ''' <summary>
    ''' The selected trace index is used as the alarm type, which works because cboGraphTrace and
    ''' cboAlarmSel list the same five items in the same order. When zones are hidden, zero levels
    ''' and an empty title are passed.
    ''' </summary>
    Private Sub ShowAlarmZones(ByVal bShow As Boolean)

        Dim high As Double
        Dim low As Double
        Dim sTitle As String

        high = 0
        low = 0
        sTitle = String.Empty

        Dim n As Integer

        n = Me.cboGraphTrace.SelectedIndex

        If bShow Then
            high = m_AlarmManager.GetHighAlarm(n)
            low = m_AlarmManager.GetLowAlarm(n)
        End If
        m_ChartManager.ShowAlarmZones(bShow, high, low, sTitle)

    End Sub

    ''' <summary>
    ''' Moves the coordinates label only while visible and tracking; m_ChartManager is Nothing until
    ''' Load has run.
    ''' </summary>
    Private Sub frmSurveyView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If Me.Visible Then
            If Not m_ChartManager Is Nothing Then
                If m_ChartManager.InTrackingMode Then
                    m_ChartManager.PositionCoordLabel()
                End If
            End If
        End If

    End Sub

#Region "Summary Grid Events"
    'Populate datagridview
    Public Sub ShowSummary()

        ' Builds the 15-row summary, labels in column 0 and values in column 1. The row numbers
        ' are fixed and shared with GetSurvey, CellEndEdit and CellValidating, so a new row must
        ' be added in all four.
        Dim iRow As Integer
        Dim boldFont As Font
        Dim colour As Color
        Dim strToolTip As String

        With dgvSummary

            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .ScrollBars = ScrollBars.Vertical
            .RowCount = 15
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False

            ' Each call places a fresh combo cell in row 9 offering single and three phase;
            ' mdgvCombo keeps the reference for setting and comparing its value.
            mdgvCombo = New DataGridViewComboBoxCell
            mdgvCombo.FlatStyle = FlatStyle.Flat
            mdgvCombo.Items.Add(AppStrings.SurveyViewSinglePhase)
            mdgvCombo.Items.Add(AppStrings.SurveyViewThreePhase)
            dgvSummary.Rows(9).Cells(1) = mdgvCombo

            ' Typing rows 10 and 11 as Single makes the grid parse entered text into numbers,
            ' which CellEndEdit and GetSurvey then read.
            dgvSummary.Rows(10).Cells(1).ValueType = Type.GetType("System.Single")
            dgvSummary.Rows(11).Cells(1).ValueType = Type.GetType("System.Single")

            boldFont = New Font(dgvSummary.Font, FontStyle.Bold)
            .Columns(0).DefaultCellStyle.Font = boldFont


            .Rows(0).Cells(0).Value = AppStrings.SurveyCommonSummaryTitle
            .Rows(1).Cells(0).Value = AppStrings.SurveyCommonSummaryLocation
            .Rows(2).Cells(0).Value = AppStrings.SurveyCommonSummaryCreatedBy
            .Rows(3).Cells(0).Value = AppStrings.SurveyCommonSummaryFrom
            .Rows(4).Cells(0).Value = AppStrings.SurveyCommonSummaryTo
            .Rows(5).Cells(0).Value = AppStrings.SurveyCommonSummaryLogInterval
            .Rows(6).Cells(0).Value = AppStrings.SurveyCommonSummaryLoggerType
            .Rows(7).Cells(0).Value = AppStrings.SurveyCommonSummaryLoggerName
            .Rows(8).Cells(0).Value = AppStrings.SurveyCommonSummaryLoggerNumber
            .Rows(9).Cells(0).Value = AppStrings.SurveyViewSupply
            .Rows(10).Cells(0).Value = AppStrings.SurveyViewVoltage
            .Rows(11).Cells(0).Value = AppStrings.SurveyViewPowerFactor
            .Rows(12).Cells(0).Value = AppStrings.SurveyViewPhaseImbalanceFactor
            .Rows(13).Cells(0).Value = AppStrings.SurveyViewCTRatio
            ' The imbalance factor row is hidden for single-phase supply and the CT ratio row when
            ' no external CT is used.
            If mobjSurvey.SurveySupplyType = modMain.SupplyType.SinglePhase Then
                .Rows(12).Visible = False
            End If
            If mobjSurvey.ExternalCT = False Then
                .Rows(13).Visible = False
            End If
            .Rows(14).Cells(0).Value = AppStrings.SurveyCommonSummaryNotes
            .Rows(14).Height = 166
            .Rows(14).Cells(0).Style.Alignment = DataGridViewContentAlignment.TopLeft
            .Rows(14).Cells(1).Style.Alignment = DataGridViewContentAlignment.TopLeft
            .Rows(14).Cells(1).Style.WrapMode = DataGridViewTriState.True

            ' Labels and rows 3 to 8 are read-only because GetSurvey never reads those rows back.
            .Columns(0).ReadOnly = True
            .Rows(3).Cells(1).ReadOnly = True
            .Rows(4).Cells(1).ReadOnly = True
            .Rows(5).Cells(1).ReadOnly = True
            .Rows(6).Cells(1).ReadOnly = True
            .Rows(7).Cells(1).ReadOnly = True
            .Rows(8).Cells(1).ReadOnly = True

            ' Editable value cells get the Info background and a shared tooltip; these are the
            ' rows GetSurvey reads back.
            colour = Color.FromKnownColor(KnownColor.Info)
            strToolTip = AppStrings.SurveyCommonSummaryTTT
            .Rows(0).Cells(1).Style.BackColor = colour
            .Rows(0).Cells(1).ToolTipText = strToolTip
            .Rows(1).Cells(1).Style.BackColor = colour
            .Rows(1).Cells(1).ToolTipText = strToolTip
            .Rows(2).Cells(1).Style.BackColor = colour
            .Rows(2).Cells(1).ToolTipText = strToolTip
            .Rows(9).Cells(1).Style.BackColor = colour
            .Rows(9).Cells(1).ToolTipText = strToolTip
            .Rows(10).Cells(1).Style.BackColor = colour
            .Rows(10).Cells(1).ToolTipText = strToolTip
            .Rows(11).Cells(1).Style.BackColor = colour
            .Rows(11).Cells(1).ToolTipText = strToolTip
            .Rows(12).Cells(1).Style.BackColor = colour
            .Rows(12).Cells(1).ToolTipText = strToolTip
            .Rows(13).Cells(1).Style.BackColor = colour
            .Rows(13).Cells(1).ToolTipText = strToolTip
            .Rows(14).Cells(1).Style.BackColor = colour
            .Rows(14).Cells(1).ToolTipText = strToolTip

            .Rows(0).Cells(1).Value = mobjSurvey.SurveyName
            .Rows(1).Cells(1).Value = mobjSurvey.SurveyLocation
            .Rows(2).Cells(1).Value = mobjSurvey.CreatedBy

            ' Dates show as long date plus long time in the current culture.
            .Rows(3).Cells(1).Value = FormatDateTime(mobjSurvey.LogStartDate, DateFormat.LongDate) & " " & FormatDateTime(mobjSurvey.LogStartDate, DateFormat.LongTime)
            .Rows(4).Cells(1).Value = FormatDateTime(mobjSurvey.LogEndDate, DateFormat.LongDate) & " " & FormatDateTime(mobjSurvey.LogEndDate, DateFormat.LongTime)
            ' One second uses the singular word with no space; any other count uses the plural
            ' after a space.
            If mobjSurvey.LogIntervalSecs = 1 Then
                .Rows(5).Cells(1).Value = Format(mobjSurvey.LogIntervalSecs, "0") & AppStrings.Second
            Else
                .Rows(5).Cells(1).Value = Format(mobjSurvey.LogIntervalSecs, "0") & " " & AppStrings.Seconds
            End If
            .Rows(6).Cells(1).Value = mobjSurvey.LoggerType
            .Rows(7).Cells(1).Value = mobjSurvey.LoggerName
            .Rows(8).Cells(1).Value = mobjSurvey.LoggerSerialNumber
            ' The combo is set from the survey's supply text, which CellEndEdit later compares
            ' against.
            mdgvCombo.Value = mobjSurvey.SupplyTypeString()
            .Rows(10).Cells(1).Value = mobjSurvey.Voltage
            .Rows(11).Cells(1).Value = mobjSurvey.PowerFactor
            .Rows(12).Cells(1).Value = mobjSurvey.PhaseImbalanceFactor
            .Rows(13).Cells(1).Value = mobjSurvey.ExternalCTRatio
            .Rows(14).Cells(1).Value = mobjSurvey.SurveyNotes
            ' colour all cells black

            For iRow = 0 To .Rows.Count - 1

                ' Black text marks every cell as unchanged, so SurveyEdited returns False right
                ' after a refill; answering No in TabControl_Deselecting relies on this to discard
                ' edits.
                .Rows(iRow).Cells(1).Style.ForeColor = Color.Black
                .Rows(iRow).Cells(1).ErrorText = Nothing

            Next

        End With

    End Sub

    Private Sub TabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl.SelectedIndexChanged

        ' DoEvents lets the newly selected page draw before the work below.
        Application.DoEvents()

        ' The window title joins the survey name and the tab caption, which is blank while
        ' Timer1_Tick is still filling tabs.
        Me.Text = mobjSurvey.SurveyName & " - " & TabControl.SelectedTab.Text

        Dim bDirty As Boolean

        ' The chart toolbar only shows on the first tab.
        Select Case TabControl.SelectedIndex

            Case 0

                Toolbar1.Visible = True

            Case Else

                Toolbar1.Visible = False

        End Select

        If TabControl.SelectedTab.Name = "TabPageData" Then
            ' Mono's DataGridView makes its columns afresh when the tab is shown.
            ShowDataTable()
        End If

        ' UpdateAlarms redraws the alarms from the current settings; the saved DirtyFlag is put
        ' back so merely opening the tab does not count as an unsaved alarm change.
        If TabControl.SelectedTab.Name = "TabPageAlarms" Then
            bDirty = m_AlarmManager.DirtyFlag
            UpdateAlarms()
            m_AlarmManager.DirtyFlag = bDirty
        End If

    End Sub

    ''' <summary>
    ''' Runs on Worker's thread. It fills the statistics grid from the survey's data view, which
    ''' Worker2 may have filtered to the zoomed range, in one pass that keeps sums, squared sums and
    ''' the extremes with their times.
    ''' </summary>
    Private Sub ShowSelectionStats(ByVal d1 As Date, ByVal d2 As Date)

        ' After a one-second pause, nothing is computed if the form is no longer visible.
        System.Threading.Thread.Sleep(1000)
        If Not Me.Visible Then
            Exit Sub
        End If

        Dim kW As Double
        Dim kWh As Double
        Dim strDuration As String
        Dim dt1Time As Date
        Dim dt2Time As Date
        Dim dtHiTime As Date
        Dim dtLoTime As Date
        Dim dHiCost As Double
        Dim dLoCost As Double
        Dim dCostSum As Double
        Dim dTotalCost As Double
        Dim dCurrent As Double
        Dim dMeanCurrent As Double
        Dim dMeanCost As Double
        Dim dHiCurrent As Double
        Dim dLoCurrent As Double
        Dim dCost As Double
        Dim dCurrentSum As Double
        Dim dCurrentSquaredSum As Double
        Dim dCostSquaredSum As Double
        Dim dtTime As Date
        Dim lRow As Long
        Dim varMean As Double

        Dim rng As C1.Win.C1FlexGrid.CellRange = C1FlexStatistics.GetCellRange(0, 1, 6, 4)

        With mobjSurvey.SurveyData

            'Set the header
            With Me.C1FlexStatistics
                ' The header shows the requested range, the sample interval as a duration between
                ' two dates IntervalSecs apart, and the row count of the filtered view.
                .Item(0, 1) = d1.ToString()
                .Item(1, 1) = d2.ToString()
                strDuration = GetDurationString(d1, d2)
                .Item(3, 1) = strDuration
                strDuration = GetDurationString(New Date, DateAdd(DateInterval.Second, mobjSurvey.SurveyData.IntervalSecs, New Date))
                .Item(4, 1) = strDuration
                .Item(5, 1) = Format(mobjSurvey.SurveyData.DataView.Count, "0")
            End With

            For lRow = 0 To .DataView.Count - 1

                dtTime = CDate(.DataView(lRow)("DateTime"))

                If lRow = 0 Then
                    d1 = dtTime
                End If
                If lRow = .DataView.Count - 1 Then
                    d2 = dtTime
                End If
                dCurrent = CDbl(.DataView(lRow)("Current"))
                dCost = CDbl(.DataView(lRow)("Cost"))
                ' The first row seeds every extreme and its time, so later rows compare against
                ' real values.
                If lRow = 0 Then
                    dHiCurrent = dCurrent
                    dLoCurrent = dCurrent
                    dt1Time = dtTime
                    dt2Time = dtTime
                    dHiCost = dCost
                    dLoCost = dCost
                    dtHiTime = dtTime
                    dtLoTime = dtTime
                Else

                    'find min/max current
                    If dCurrent > dHiCurrent Then
                        ' Strict comparisons keep the earliest time on ties: currents 5, 7, 7 give
                        ' a peak of 7 at the second row. After the first row a value cannot both
                        ' exceed the peak and fall below the low, so ElseIf misses nothing.
                        dHiCurrent = dCurrent
                        dt1Time = dtTime
                    ElseIf dCurrent < dLoCurrent Then
                        dLoCurrent = dCurrent
                        dt2Time = dtTime
                    End If

                    'find min/max cost
                    If dCost > dHiCost Then
                        dHiCost = dCost
                        dtHiTime = dtTime
                    ElseIf dCost < dLoCost Then
                        dLoCost = dCost
                        dtLoTime = dtTime
                    End If

                End If


                ' Sums and squared sums feed the mean and standard deviation below.
                dCurrentSum += dCurrent
                dTotalCost += dCost
                dCurrentSquaredSum += (dCurrent * dCurrent)
                dCostSquaredSum += (dCost * dCost)

            Next

            'find the mean (average)
            varMean = CDbl(.DataView.Count)
            ' With no rows the means stay zero instead of dividing by zero.
            If varMean > 0 Then
                dMeanCurrent = dCurrentSum / varMean
                dMeanCost = dTotalCost / varMean
            End If

            'Show average
            kW = mobjSurvey.SurveyData.kWFromCurrent(dMeanCurrent)
            ' Energy and power come from the current through SurveyData's conversions; CO2 is
            ' energy times the data's CO2 factor.
            kWh = mobjSurvey.SurveyData.kWhFromkW(kW)
            With C1FlexStatistics
                .Item(9, "Current") = dMeanCurrent
                .Item(9, "Energy") = kWh
                .Item(9, "Power") = kW
                .Item(9, "Cost") = dMeanCost
                .Item(9, "CO2") = kWh * mobjSurvey.SurveyData.CO2Factor
            End With

            'Show median
            kW = mobjSurvey.SurveyData.kWFromCurrent(dHiCurrent + dLoCurrent) / 2.0#
            kWh = mobjSurvey.SurveyData.kWhFromkW(kW)
            With C1FlexStatistics
                ' The row labelled median holds the midpoint of the highest and lowest values:
                ' currents 2 and 10 give 6.
                .Item(10, "Current") = (dHiCurrent + dLoCurrent) / 2.0#
                .Item(10, "Energy") = kWh
                .Item(10, "Power") = kW
                .Item(10, "Cost") = (dHiCost + dLoCost) / 2.0#
                .Item(10, "CO2") = kWh * mobjSurvey.SurveyData.CO2Factor
            End With

            'Show max
            kW = mobjSurvey.SurveyData.kWFromCurrent(dHiCurrent)
            kWh = mobjSurvey.SurveyData.kWhFromkW(kW)
            With C1FlexStatistics
                .Item(12, "Current") = dHiCurrent
                .Item(12, "Energy") = kWh
                .Item(12, "Power") = kW
                .Item(12, "Cost") = dHiCost
                .Item(12, "CO2") = kWh * mobjSurvey.SurveyData.CO2Factor
                ' Energy, power and CO2 are derived from current, so they take the time of peak
                ' current; only cost has its own time.
                .Item(13, "Current") = dt1Time.ToString
                .Item(13, "Energy") = dt1Time.ToString
                .Item(13, "Power") = dt1Time.ToString
                .Item(13, "Cost") = dtHiTime.ToString
                .Item(13, "CO2") = dt1Time.ToString
            End With
            ' Right-aligns the time texts under the numbers.
            rng = C1FlexStatistics.GetCellRange(13, 1, 13, 4)
            rng.Style = C1FlexStatistics.Styles("RightAlign")

            'Show min
            kW = mobjSurvey.SurveyData.kWFromCurrent(dLoCurrent)
            kWh = mobjSurvey.SurveyData.kWhFromkW(kW)
            With C1FlexStatistics
                .Item(15, "Current") = dLoCurrent
                .Item(15, "Energy") = kWh
                .Item(15, "Power") = kW
                .Item(15, "Cost") = dLoCost
                .Item(15, "CO2") = kWh * mobjSurvey.SurveyData.CO2Factor
                .Item(16, "Current") = dt2Time.ToString
                .Item(16, "Energy") = dt2Time.ToString
                .Item(16, "Power") = dt2Time.ToString
                .Item(16, "Cost") = dtLoTime.ToString
                .Item(16, "CO2") = dt2Time.ToString
            End With
            rng = C1FlexStatistics.GetCellRange(16, 1, 16, 4)
            rng.Style = C1FlexStatistics.Styles("RightAlign")

            'Mean to peak ratio
            If dHiCurrent <> 0 Then
                ' Example: mean 3 A, peak 4 A gives 0.75. Energy, power and CO2 reuse the current
                ' ratio. A peak of zero shows a ratio of 0 instead of dividing.
                C1FlexStatistics.Item(18, "Current") = dMeanCurrent / dHiCurrent
                C1FlexStatistics.Item(18, "Energy") = dMeanCurrent / dHiCurrent
                C1FlexStatistics.Item(18, "Power") = dMeanCurrent / dHiCurrent
                C1FlexStatistics.Item(18, "CO2") = dMeanCurrent / dHiCurrent
            Else
                C1FlexStatistics.Item(18, "Current") = 0
                C1FlexStatistics.Item(18, "Energy") = 0
                C1FlexStatistics.Item(18, "Power") = 0
                C1FlexStatistics.Item(18, "CO2") = 0
            End If
            If dHiCost <> 0 Then
                C1FlexStatistics.Item(18, "Cost") = dMeanCost / dHiCost
            Else
                C1FlexStatistics.Item(18, "Cost") = 0
            End If

            'standard deviation
            If varMean > 0 Then
                ' Population standard deviation as sqrt((sum of squares - sum * mean) / n),
                ' floored at zero so rounding cannot take a root of a negative. Currents 2 and 4:
                ' sum 6, mean 3, squares 20, (20 - 18) / 2 = 1, root 1.
                dCurrent = Math.Sqrt(Math.Max(0.0, (dCurrentSquaredSum - (dCurrentSum * dMeanCurrent)) / varMean))
                kW = mobjSurvey.SurveyData.kWFromCurrent(dCurrent)
                kWh = mobjSurvey.SurveyData.kWhFromkW(kW)
                With C1FlexStatistics
                    .Item(19, "Current") = dCurrent
                    .Item(19, "Energy") = kWh
                    .Item(19, "Power") = kW
                    .Item(19, "Cost") = Math.Sqrt(Math.Max(0.0, (dCostSquaredSum - (dTotalCost * dMeanCost)) / varMean))
                    .Item(19, "CO2") = kWh * mobjSurvey.CO2Factor
                End With
            End If

            'Grand total
            kW = mobjSurvey.SurveyData.kWFromCurrent(dMeanCurrent)
            ' Total energy is one sample's energy at the mean current times the sample count: 0.5
            ' kWh per sample over 96 samples gives 48 kWh. Cost totals the row costs instead of
            ' using a mean.
            kWh = mobjSurvey.SurveyData.kWhFromCurrent(dMeanCurrent) * varMean
            With C1FlexStatistics
                .Item(21, "Current") = dMeanCurrent
                .Item(21, "Energy") = kWh
                .Item(21, "Power") = kW
                .Item(21, "Cost") = dTotalCost
                .Item(21, "CO2") = kWh * mobjSurvey.CO2Factor
            End With

        End With

    End Sub

    ''' <summary>
    ''' Lays out the 22 by 6 statistics grid once from Load; ShowSelectionStats writes into it by
    ''' row number and by the column names set here.
    ''' </summary>
    Private Sub FormatStatsGrid()

        Dim rng As C1.Win.C1FlexGrid.CellRange = C1FlexStatistics.GetCellRange(0, 1, 6, 4)
        Dim boldFont As System.Drawing.Font

        With C1FlexStatistics

            'Properties

            .Font = dgvData.Font
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.CellRange
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
            .ScrollBars = ScrollBars.Both
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill
            ' Rows 2, 6, 8 and 20 become 5-pixel spacers and rows 11, 14 and 17 are hidden, so the
            ' rows filled are 0, 1, 3 to 5, 7, 9, 10, 12, 13, 15, 16, 18, 19 and 21.
            .Rows.Count = 22
            .Cols.Count = 6
            .Rows.Fixed = 0
            .Cols.Fixed = 0
            .Cols(0).Name = "Item"
            .Cols(1).Name = "Current"
            .Cols(2).Name = "Energy"
            .Cols(3).Name = "Power"
            .Cols(4).Name = "Cost"
            .Cols(5).Name = "CO2"

            .Cols("Item").Width = 130
            .Cols("Current").Width = 120
            .Cols("Energy").Width = 120
            .Cols("Power").Width = 120
            .Cols("Cost").Width = 120
            .Cols("CO2").Width = 120

            ' Cost shows two decimals, the other figures one.
            .Cols("Current").Format = AppStrings.StrDecimal1Format
            .Cols("Energy").Format = AppStrings.StrDecimal1Format
            .Cols("Power").Format = AppStrings.StrDecimal1Format
            .Cols("Cost").Format = AppStrings.StrDecimal2Format
            .Cols("CO2").Format = AppStrings.StrDecimal1Format

            'Styles

            With .Styles.Add("Bold")
                boldFont = New Font(dgvData.Font, FontStyle.Bold)
                .Font = boldFont
            End With

            With .Styles.Add("HorizontalBorder")
                .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Vertical
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                .WordWrap = False
            End With

            With .Styles.Add("RightAlign")
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            End With

            'Data

            .Cols(0).Style = .Styles("Bold")

            .Item(0, 0) = AppStrings.SurveyCommonSummaryFrom
            .Item(1, 0) = AppStrings.SurveyCommonSummaryTo

            ' EmptyArea and GrandTotal are not added here, so these rows take the grid's built-in
            ' styles.
            .Rows(2).Style = .Styles("EmptyArea")
            .Rows(2).Height = 5

            .Item(3, 0) = AppStrings.SurveyCommonDuration
            .Item(4, 0) = AppStrings.SurveyCommonInterval
            .Item(5, 0) = AppStrings.SurveyCommonDataPoints

            .Rows(6).Style = .Styles("EmptyArea")
            .Rows(6).Height = 5

            ' The value cells of the header block, rows 0 to 6 and columns 1 to 4, get
            ' left-aligned text without wrapping.
            rng = C1FlexStatistics.GetCellRange(0, 1, 6, 4)
            rng.Style = C1FlexStatistics.Styles("HorizontalBorder")

            .Rows(7).Style = .Styles("Bold")
            .Item(7, 0) = AppStrings.SurveyCommonItem
            .Item(7, "Current") = AppStrings.SurveyViewCurrentHT
            .Item(7, "Energy") = AppStrings.SurveyCommonEnergy
            .Item(7, "Power") = AppStrings.SurveyCommonPower
            .Item(7, "Cost") = AppStrings.SurveyCommonCost
            .Item(7, "CO2") = AppStrings.SurveyCommonCO2

            .Rows(8).Style = .Styles("EmptyArea")
            .Rows(8).Height = 5

            .Item(9, 0) = AppStrings.SurveyCommonMeanValue
            .Item(10, 0) = AppStrings.SurveyCommonMedianValue
            .Rows(11).Visible = False
            .Item(12, 0) = AppStrings.SurveyCommonMaximumValue
            .Item(13, 0) = AppStrings.SurveyCommonTimeOfMaximum
            .Rows(14).Visible = False
            .Item(15, 0) = AppStrings.SurveyCommonMinimumValue
            .Item(16, 0) = AppStrings.SurveyCommonTimeOfMinimum
            .Rows(17).Visible = False
            .Item(18, 0) = AppStrings.SurveyCommonMeanToPeakRatio
            .Item(19, 0) = AppStrings.SurveyCommonStandardDeviation
            .Rows(20).Style = .Styles("EmptyArea")
            .Rows(20).Height = 5

            .Item(21, 0) = AppStrings.SurveyCommonOverallValue
            .Rows(21).Style = .Styles("GrandTotal")

        End With

    End Sub

    'Do the work to produce the selection statistics
    Private Sub ShowStatistics(ByVal d1 As Date, ByVal d2 As Date)

        ' The date pair carries the range to Worker_DoWork.
        Dim objDatePair As New cDatePair(d1, d2)

        ' RunWorkerAsync throws while the worker is still busy. The UI keeps pumping messages
        ' until the previous statistics run and any date filter have ended, so this request is
        ' never lost.
        While Worker.IsBusy OrElse Worker2.IsBusy
            ' Keep UI messages moving, so the form remains 
            ' responsive during the asynchronous operation.
            Application.DoEvents()
        End While

        ' Start the asynchronous operation.
        Worker.RunWorkerAsync(objDatePair)


    End Sub

    ''' <summary>
    ''' Runs on the worker's thread and unpacks the range passed to RunWorkerAsync.
    ''' </summary>
    Private Sub Worker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Worker.DoWork
        Dim obj As cDatePair
        obj = CType(e.Argument, cDatePair)
        ShowSelectionStats(obj.StartDate, obj.EndDate)
    End Sub

    ''' <summary>
    ''' Applies the date filter to the survey's data view; ShowStatistics waits for this to end
    ''' before starting Worker.
    ''' </summary>
    Private Sub Worker2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Worker2.DoWork
        Dim obj As cDatePair
        obj = CType(e.Argument, cDatePair)
        mobjSurvey.SurveyData.SetDateFilter(obj.StartDate, obj.EndDate)
    End Sub

#End Region

#Region "Costs Grid Events"

    ''' <summary>
    ''' Switches the costs grid to the chosen tariff, first offering to save edits to the current
    ''' one.
    ''' </summary>
    Private Sub cboTariffs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTariffs.SelectedIndexChanged

        If mbCascadeFlag Then
            Exit Sub
        End If

        ' Commits any open cell edit so the dirty flag is up to date.
        C1FlexCosts.FinishEditing()

        If mobjCurrentTariff.GetDirtyFlag() = True Then
            ' A Cancel answer puts the previous tariff back under the flag, so this handler does
            ' not run again; any other answer switches tariffs, No included, which drops the
            ' edits.
            If SaveTariff(True) = Windows.Forms.DialogResult.Cancel Then
                mbCascadeFlag = True
                cboTariffs.SelectedItem = mobjCurrentTariff
                mbCascadeFlag = False
            Else
                mobjCurrentTariff = CType(cboTariffs.SelectedItem, cTariff)
                ShowCosts(mobjCurrentTariff)
            End If
        Else
            mobjCurrentTariff = CType(cboTariffs.SelectedItem, cTariff)
            ShowCosts(mobjCurrentTariff)
        End If

        ' The survey now points at the chosen tariff, and Recalc is shown so Reload can run
        ' LoadData with it.
        mobjSurvey.TariffID = mobjCurrentTariff.ID

        btnRecalc.Visible = True

    End Sub

    'Populate costs grid
    Private Sub ShowCosts(ByRef objTariff As cTariff)

        ' Clears and reformats the costs grid, then writes one row per tariff item from row 1,
        ' below the header. Rates are shown times 100, so a stored 0.15 shows as 15, and
        ' GetTariffItemsFromGrid divides by 100 again.
        Dim r As Short
        Dim objTariffItem As cTariffItem

        With C1FlexCosts
            .Clear(C1.Win.C1FlexGrid.ClearFlags.All)
            FormatCostsGrid()

            r = 0
            For Each objTariffItem In objTariff.TariffItems
                r = CShort(r + 1)
                .Item(r, "Description") = objTariffItem.Description
                .Item(r, "From") = Format(objTariffItem.StartTime, AppStrings.StrTimeFormatHourMinute)
                .Item(r, "To") = Format(objTariffItem.EndTime, AppStrings.StrTimeFormatHourMinute)
                .Item(r, "Rate") = objTariffItem.CostRate * 100
                .Item(r, "Energy") = objTariffItem.Consumption
                .Item(r, "Cost") = objTariffItem.Cost
            Next
        End With

        ' The total row is recomputed from the rows just written.
        UpdateTotals()

    End Sub

    ''' <summary>
    ''' Sums the item rows, 1 to Count-2, into the last row. Costs 3 and 1 with energy 20 and 10
    ''' give totals 4 and 30 and an overall rate of 100 * 4 / 30, about 13.33; with zero energy the
    ''' rate cell is left unchanged.
    ''' </summary>
    Private Sub UpdateTotals()

        Dim r As Short
        Dim dTotal As Double
        Dim dCons As Double

        r = 0
        dTotal = 0
        dCons = 0
        With C1FlexCosts
            For r = 1 To .Rows.Count - 2
                dTotal += .Item(r, "Cost")
                dCons += .Item(r, "Energy")
            Next
            r = CShort(.Rows.Count - 1)
            .Item(r, "Energy") = dCons
            .Item(r, "Cost") = dTotal
            If dCons Then
                .Item(r, "Rate") = 100 * dTotal / dCons
            End If
        End With

    End Sub

    'Declare and format the costs grid
    Private Sub FormatCostsGrid()

        ' Builds an 8-row costs grid: header row 0, item rows 1 to 6 and a total row 7, with the
        ' column names the other cost methods address.
        Dim columnList As String
        Dim i As Short
        Dim style As C1.Win.C1FlexGrid.CellStyle

        With C1FlexCosts

            'Properties
            .Font = dgvData.Font
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.CellRange
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
            .ScrollBars = ScrollBars.Vertical
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill
            .ExtendLastCol = True
            ' Six item rows sit between the header and the total row.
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
            ' Rate is typed as Double so edits are parsed as numbers for the cost sum in
            ' AfterEdit.
            .Cols(4).Format = AppStrings.StrDecimal3Format
            .Cols(4).DataType = GetType(Double)
            .Cols(5).Format = AppStrings.StrDecimal1Format
            .Cols(6).Format = AppStrings.StrDecimal2Format

            columnList = Nothing
            ' Each step adds 1/48 of a day as an OLE date, giving 00:00 to 23:30 in half hours; i
            ' = 3 is 0.0625 day, that is 01:30. The list becomes the dropdown for From and To.
            For i = 0 To 47
                '24 hour day, half-hourly results
                If i > 0 Then
                    columnList = columnList & "|"
                End If
                columnList = columnList & Format(Date.FromOADate(i / 48), AppStrings.StrTimeFormatHourMinute)
            Next
            .Cols(2).ComboList = columnList
            .Cols(3).ComboList = columnList

            'Styles
            style = .Styles.Add("Bold")
            style.Font = New Font(dgvData.Font, FontStyle.Bold)
            ' The Red style marks edited cells and values that need Recalc.
            style = .Styles.Add("Red")
            style.ForeColor = Color.Red

            'Data
            .Cols(0).Style = .Styles("Bold")
            .Rows(0).Style = .Styles("Bold")
            .Rows(0).Height = 30
            .Rows(0).Style.WordWrap = True
            .Rows(0).Style.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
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

            ' After the loop i is Rows.Count - 1, the last row, which becomes the total row.
            For i = 1 To .Rows.Count - 2
                .Item(i, 0) = CStr(i)
            Next
            .Item(i, 0) = AppStrings.SurveyCommonCostTotal
            .Rows(i).Style = C1FlexCosts.Styles("GrandTotal")

        End With

    End Sub

    ''' <summary>
    ''' Number, Energy and Cost are computed, so editing them is refused; Description, From, To and
    ''' Rate stay editable.
    ''' </summary>
    Private Sub C1FlexCosts_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexCosts.BeforeEdit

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

    ''' <summary>
    ''' Every edit marks the tariff dirty and turns the edited cell red. What happens next depends
    ''' on the column: description edits stop here, rate edits recompute the cost at once and From
    ''' or To edits mark figures that only Recalc can bring up to date.
    ''' </summary>
    Private Sub C1FlexCosts_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexCosts.AfterEdit

        Dim iEnergy As Integer
        Dim iCost As Integer
        Dim iRate As Integer
        mobjCurrentTariff.SetDirtyFlag(True)

        iEnergy = C1FlexCosts.Cols("Energy").Index
        iCost = C1FlexCosts.Cols("Cost").Index
        iRate = C1FlexCosts.Cols("Rate").Index

        With C1FlexCosts
            Dim r As C1.Win.C1FlexGrid.CellRange = .GetCellRange(e.Row, e.Col, e.Row, e.Col)
            r.Style = .Styles("Red")
        End With

        If C1FlexCosts.Cols("Description").Index = e.Col Then
            Exit Sub
        End If

        If C1FlexCosts.Cols("Rate").Index = e.Col Then
            ' Rate 15 with energy 20 gives 15 * 20 / 100 = 3, the same scaling as ShowCosts.
            C1FlexCosts.Item(e.Row, "Cost") = (C1FlexCosts.Item(e.Row, "Rate") * C1FlexCosts.Item(e.Row, "Energy")) / 100
            UpdateTotals()
            btnRecalc.Visible = True
        ElseIf C1FlexCosts.Cols("From").Index = e.Col Or C1FlexCosts.Cols("To").Index = e.Col Then
            btnRecalc.Visible = True

            With C1FlexCosts

                Dim r As C1.Win.C1FlexGrid.CellRange = .GetCellRange(e.Row, iEnergy, e.Row, iEnergy)
                r.Style = .Styles("Red")

                r = .GetCellRange(e.Row, iCost, e.Row, iCost)
                r.Style = .Styles("Red")

                Dim F As Integer
                F = .Rows.Count - 1

                r = .GetCellRange(F, iEnergy, F, iEnergy)
                r.Style = .Styles("Red")
                r = .GetCellRange(F, iCost, F, iCost)
                r.Style = .Styles("Red")

                ' The total rate only turns red when the tariff has more than one item.
                If mobjCurrentTariff.TariffItems.Count > 1 Then

                    r = .GetCellRange(F, iRate, F, iRate)
                    r.Style = .Styles("Red")

                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' Reads item rows 1 to Count-2 back into new cTariffItem objects, dividing the rate by 100 to
    ''' undo ShowCosts. Rows whose rate converts to zero are left out, so clearing a rate removes
    ''' that item, and the row number becomes the item's Number.
    ''' </summary>
    Private Function GetTariffItemsFromGrid() As cTariffItems

        Dim r As Integer
        Dim objTariffItem As cTariffItem
        Dim objTariffItems As New cTariffItems

        With C1FlexCosts
            For r = 1 To .Rows.Count - 2
                objTariffItem = New cTariffItem
                objTariffItem.Description = CStr(.Item(r, "Description"))
                objTariffItem.StartTime = CDate(.Item(r, "From"))
                objTariffItem.EndTime = CDate(.Item(r, "To"))
                objTariffItem.CostRate = CSng(.Item(r, "Rate") / 100)
                objTariffItem.Number = r
                If objTariffItem.CostRate Then
                    objTariffItems.Add(objTariffItem)
                End If
            Next
        End With

        GetTariffItemsFromGrid = objTariffItems

    End Function

    ''' <summary>
    ''' Applies the grid's items to the tariff, clears the tab captions, reloads the survey with
    ''' that tariff and rebuilds the costs grid; the Energy and Cost columns from row 1 to the total
    ''' row then lose their red. The button stays disabled while this runs.
    ''' </summary>
    Private Sub btnRecalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecalc.Click

        Dim i As Integer
        Dim j As Integer
        Dim r As C1.Win.C1FlexGrid.CellRange

        CursorWait()
        btnRecalc.Enabled = False
        mobjCurrentTariff.TariffItems = GetTariffItemsFromGrid()

        For i = 0 To TabControl.TabCount - 1
            TabControl.TabPages(i).Text = Nothing
        Next
        ' Reload runs LoadData with mobjCurrentTariff, which now holds the grid's items.
        Reload()
        ShowCosts(mobjCurrentTariff)

        j = C1FlexCosts.Cols("Energy").Index
        r = C1FlexCosts.GetCellRange(1, j, C1FlexCosts.Rows.Count - 1, j)
        r.Style = C1FlexCosts.Styles("Default")

        j = C1FlexCosts.Cols("Cost").Index
        r = C1FlexCosts.GetCellRange(1, j, C1FlexCosts.Rows.Count - 1, j)

        r.Style = C1FlexCosts.Styles("Default")
        btnRecalc.Visible = False
        btnRecalc.Enabled = True
        CursorDefault()


    End Sub

#End Region

#Region "mobjSurvey Data Series Events"

    ''' <summary>
    ''' A new trace resets the cursor and turns tracking off before the chart is redrawn.
    ''' </summary>
    Private Sub cboGraphTrace_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGraphTrace.SelectedIndexChanged

        Me.Cursor = Cursors.Default
        Me.Chart1.Cursor = Cursors.Default
        m_ChartManager.SetTrackingMode(False)
        DrawChart()

    End Sub

    ''' <summary>
    ''' DoEvents lets the redraw be processed before alarm zones are laid over it.
    ''' </summary>
    Private Sub DrawChart()

        m_ChartManager.DrawData(cboGraphTrace.SelectedIndex)
        My.Application.DoEvents()
        ShowAlarmZones(Me.AlarmsToolStripButton.Checked)

    End Sub

    ''' <summary>
    ''' Disabling the timer first makes it fire once. Each tab is then filled in order and its
    ''' caption restored, with Refresh making each caption appear before the next step.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim r As Rectangle

        Timer1.Enabled = False
        ZoomOutToolStripButton.Enabled = False
        ' With no trace chosen, selecting index 1 draws the chart through
        ' cboGraphTrace_SelectedIndexChanged, so DrawChart is not also called.
        If cboGraphTrace.SelectedIndex = -1 Then
            cboGraphTrace.SelectedIndex = 1
        Else
            DrawChart()
        End If
        Me.Refresh()
        TabControl.TabPages(0).Text = AppStrings.SurveyCommonTabChart
        TabControl.Refresh()

        ShowSummary()
        TabControl.TabPages(1).Text = AppStrings.SurveyCommonTabSummary
        TabControl.Refresh()
        ShowDataTable()

        TabControl.TabPages(2).Text = AppStrings.SurveyCommonTabData
        TabControl.Refresh()
        ' Statistics are only run when the view carries no row filter.
        If mobjSurvey.SurveyData.DataView.RowFilter = Nothing Then
            ShowStatistics(mobjSurvey.SurveyData.StartDate, mobjSurvey.SurveyData.EndDate)
        End If

        TabControl.TabPages(3).Text = AppStrings.SurveyCommonTabStatistics
        TabControl.Refresh()
        ' Selecting the survey's tariff fills the costs grid through
        ' cboTariffs_SelectedIndexChanged, which shows Recalc; it is hidden again since the data
        ' was just loaded with this tariff.
        If cboTariffs.Items.Contains(mobjCurrentTariff) Then
            cboTariffs.SelectedItem = mobjCurrentTariff
            btnRecalc.Visible = False
        End If

        TabControl.TabPages(4).Text = AppStrings.SurveyCommonTabCost
        TabControl.Refresh()
        ' Reload leaves the alarm selection at -1, so setting 0 raises
        ' cboAlarmSel_SelectedIndexChanged and fills the alarm fields.
        cboAlarmSel.SelectedIndex = 0
        TabControl.TabPages(5).Text = AppStrings.SurveyCommonTabAlarm
        TabControl.Refresh()
        ' The interval label sits 5 pixels right of the last tab header.
        r = TabControl.GetTabRect(TabControl.TabPages.Count - 1)
        Me.lblInterval.Left = r.Right + 5

    End Sub

#End Region

#Region "Alarm Grid Events"

    ''' <summary>
    ''' Each check change applies the alarm settings; when SetSurvey sets the boxes, mbCascadeFlag
    ''' makes UpdateAlarms return at once.
    ''' </summary>
    Private Sub chkHighAlarm_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHighAlarm.CheckStateChanged
        UpdateAlarms()
    End Sub

    Private Sub chkLowAlarm_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLowAlarm.CheckStateChanged
        UpdateAlarms()
    End Sub

    ''' <summary>
    ''' Shows the chosen type's stored levels to three decimals and redraws the alarm table; Reload
    ''' sets the index to -1 under the flag so nothing runs then.
    ''' </summary>
    Private Sub cboAlarmSel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAlarmSel.SelectedIndexChanged

        Dim alarmType As Integer

        If mbCascadeFlag Then
            Exit Sub
        End If

        alarmType = Me.cboAlarmSel.SelectedIndex
        txtHighAlarm.Text = Format(m_AlarmManager.GetHighAlarm(alarmType), AppStrings.StrDecimal3Format)
        txtLowAlarm.Text = Format(m_AlarmManager.GetLowAlarm(alarmType), AppStrings.StrDecimal3Format)
        m_AlarmManager.DisplayAlarms(alarmType, chkHighAlarm.Checked, chkLowAlarm.Checked, m_AppStrings)

    End Sub

    'Populate mobjSurvey grid
    Private Sub ShowDataTable()

        ' Binds dgvData to the survey's data view again on each call; clearing the source and
        ' column count first drops the old columns. Columns are found by the view's column names,
        ' and rows are sorted by time ascending.
        With dgvData

            .DataSource = Nothing 'release old reference
            .ColumnCount = 0 'release old reference
            .DataSource = mobjSurvey.SurveyData.DataView 'set new reference
            .AllowUserToResizeRows = False
            .ScrollBars = ScrollBars.Both
            .RowHeadersVisible = False
            .AllowUserToOrderColumns = True

            .ColumnHeadersDefaultCellStyle.Font = New Font(dgvSummary.Font, FontStyle.Bold)

            ' The tariff item column stays bound but hidden.
            .Columns("TariffItem").Visible = False

            .Columns("Count").MinimumWidth = 40
            .Columns("Count").Width = 40
            .Columns("DateTime").MinimumWidth = 140
            .Columns("Cost").MinimumWidth = 80
            .Columns("Energy").MinimumWidth = 80
            .Columns("Power").MinimumWidth = 80
            .Columns("Current").MinimumWidth = 80
            .Columns("CO2").MinimumWidth = 80

            .Columns("Count").HeaderText = AppStrings.SurveyViewCountHT
            .Columns("DateTime").HeaderText = AppStrings.SurveyViewDateTimeHT
            .Columns("Cost").HeaderText = AppStrings.SurveyViewCostHT
            .Columns("Energy").HeaderText = AppStrings.SurveyViewEnergyHT
            .Columns("Power").HeaderText = AppStrings.SurveyViewPowerHT
            .Columns("Current").HeaderText = AppStrings.SurveyViewCurrentHT
            .Columns("CO2").HeaderText = AppStrings.SurveyViewCO2HT
            .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

            .Columns("DateTime").DefaultCellStyle.Format = AppStrings.StrDateFormat & " " & AppStrings.StrTimeFormat24
            .Columns("Cost").DefaultCellStyle.Format = AppStrings.StrDecimal2Format
            .Columns("Power").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
            .Columns("Current").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
            .Columns("Energy").DefaultCellStyle.Format = AppStrings.StrDecimal1Format
            .Columns("CO2").DefaultCellStyle.Format = AppStrings.StrDecimal1Format

            .Sort(.Columns("DateTime"), System.ComponentModel.ListSortDirection.Ascending)
        End With

    End Sub

#End Region

#Region "Summary Grid Events"

    ''' <summary>
    ''' Colours a value cell red when the committed value differs from the survey's stored value and
    ''' black when it matches again, so undoing an edit clears the mark. Red cells are what
    ''' SurveyEdited counts.
    ''' </summary>
    Private Sub dgvSummary_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSummary.CellEndEdit

        Dim bChanged As Boolean

        dgvSummary.Rows(e.RowIndex).ErrorText = String.Empty
        If e.RowIndex = 0 Then
            bChanged = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> mobjSurvey.SurveyName)
        ElseIf e.RowIndex = 1 Then
            bChanged = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> mobjSurvey.SurveyLocation)
        ElseIf e.RowIndex = 2 Then
            bChanged = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> mobjSurvey.CreatedBy)
        ElseIf e.RowIndex = 9 Then
            bChanged = (mdgvCombo.Value <> mobjSurvey.SupplyTypeString())
        ElseIf e.RowIndex = 10 Then
            ' Rows 10 and 11 hold Single values after ShowSummary sets their ValueType, so they
            ' are compared as numbers; row 12 is compared as text.
            bChanged = (Single.Parse(CStr(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)) <> mobjSurvey.Voltage)
        ElseIf e.RowIndex = 11 Then
            bChanged = (Single.Parse(CStr(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)) <> mobjSurvey.PowerFactor)
        ElseIf e.RowIndex = 12 Then
            bChanged = (CStr(dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue) <> CStr(mobjSurvey.PhaseImbalanceFactor))
        ElseIf e.RowIndex = 13 Then
            bChanged = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> mobjSurvey.ExternalCTRatio)
        ElseIf e.RowIndex = 14 Then
            bChanged = (dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue <> mobjSurvey.SurveyNotes)
        End If
        If bChanged Then
            'Colour this cell red
            dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Red

        Else
            'otherwise colour it black
            dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Refuses a bad value before it is committed: e.Cancel keeps the editor open with the error
    ''' shown. Only the value column, named Column2, is checked.
    ''' </summary>
    Private Sub dgvSummary_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvSummary.CellValidating


        'First validate the new value in me
        'cell
        If dgvSummary.Columns(e.ColumnIndex).Name = "Column2" Then

            ' The survey name may not be empty.
            If e.RowIndex = 0 Then
                If String.IsNullOrEmpty(e.FormattedValue.ToString()) Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyCommonErrorMsg1
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True
                End If
            End If

            If e.RowIndex = 10 Then
                If Not IsNumeric(e.FormattedValue.ToString()) Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyCommonErrorMsg2
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True
                End If
            End If

            If e.RowIndex = 11 Then
                If Not IsNumeric(e.FormattedValue.ToString()) Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyCommonErrorMsg3
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True
                ElseIf Val(e.FormattedValue.ToString()) < 0 Or Val(e.FormattedValue.ToString()) > 1 Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyCommonErrorMsg3
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True
                End If
            End If

            If e.RowIndex = 13 Then
                If Not IsCTRatio(e.FormattedValue.ToString()) Then
                    dgvSummary.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = AppStrings.SurveyViewErrorMsg1
                    dgvSummary.UpdateCellErrorText(e.ColumnIndex, e.RowIndex)
                    e.Cancel = True
                End If
            End If
        End If

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Passes load progress on to the listener.
    ''' </summary>
    Private Sub mobjSurvey_LoadProgress(ByVal Percent As Short) Handles mobjSurvey.LoadProgress
        mobjListener.NotifyLoadProgress(Percent)
    End Sub

    ''' <summary>
    ''' After a save the red marks and errors are cleared and the survey reloaded, so every tab
    ''' shows what was saved.
    ''' </summary>
    Private Sub mobjSurvey_SurveySaved() Handles mobjSurvey.SurveySaved
        Dim i As Integer

        For i = 0 To dgvSummary.Rows.Count - 1
            dgvSummary.Rows(i).Cells(1).Style.ForeColor = Color.Black
            dgvSummary.Rows(i).Cells(1).ErrorText = Nothing
        Next
        Reload()

    End Sub

    ''' <summary>
    ''' Runs as a tab is left; setting e.Cancel keeps that tab selected.
    ''' </summary>
    Private Sub TabControl_Deselecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl.Deselecting

        Select Case e.TabPage.Name

            Case "TabPageChart"

                ResetArrowCursor()

            Case "TabPageSummary"

                If SurveyEdited() Then

                    Dim result As DialogResult
                    result = MessageBox.Show(AppStrings.SurveyCommonMsg3, AppStrings.AppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.Yes Then
                        Application.DoEvents()
                        CursorWait()
                        ' Yes saves the summary through UpdateSurvey, which also handles a rename.
                        UpdateSurvey()
                        CursorDefault()
                    ElseIf result = Windows.Forms.DialogResult.No Then
                        ' No refills the grid from the survey, discarding the edits.
                        ShowSummary()
                    ElseIf result = Windows.Forms.DialogResult.Cancel Then
                        e.Cancel = True
                    End If

                End If

            Case "TabPageCosts"

                Dim dr As DialogResult

                C1FlexCosts.FinishEditing()

                If mobjCurrentTariff.GetDirtyFlag() Then

                    Dim o As Boolean
                    ' When Recalc is pending, the survey is saved with the GUI update flag set.
                    If btnRecalc.Visible Then
                        o = True
                    Else
                        o = False
                    End If

                    dr = SaveTariff(o)

                    If dr = Windows.Forms.DialogResult.Cancel Then

                        e.Cancel = True

                    ElseIf dr = Windows.Forms.DialogResult.Yes Then

                        ' After a save the grid is rebuilt from the tariff's saved items.
                        ShowCosts(mobjCurrentTariff)

                    ElseIf dr = Windows.Forms.DialogResult.No Then

                        ' No restores the grid from the tariff and clears the dirty flag, so the
                        ' edits are dropped.
                        If mobjCurrentTariff.GetDirtyFlag Then
                            ShowCosts(mobjCurrentTariff)
                            mobjCurrentTariff.SetDirtyFlag(False)
                        End If

                    End If

                End If

        End Select

    End Sub

    Private Sub txtHighAlarm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHighAlarm.KeyDown

        ' Enter applies the typed level at once.
        If e.KeyCode = Keys.Enter Then
            UpdateAlarms()
        End If

    End Sub

    Private Sub txtLowAlarm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLowAlarm.KeyDown

        If e.KeyCode = Keys.Enter Then
            UpdateAlarms()
        End If

    End Sub

    ''' <summary>
    ''' Levels start from the stored values and are only replaced by numeric text; writing them back
    ''' shows the level in use, so text like abc reverts to the previous value. The alarm table,
    ''' chart zones and the manager's Update follow.
    ''' </summary>
    Private Sub UpdateAlarms()

        Dim dHigh As Double
        Dim dLow As Double
        Dim iType As Integer

        If mbCascadeFlag Then
            Exit Sub
        End If

        CursorWait()

        iType = Me.cboAlarmSel.SelectedIndex

        ' The selected alarm type chooses which stored levels are read and replaced.
        dHigh = m_AlarmManager.GetHighAlarm(iType)
        dLow = m_AlarmManager.GetLowAlarm(iType)

        If IsNumeric(txtHighAlarm.Text) Then
            dHigh = GetDouble(txtHighAlarm.Text)
        End If

        If IsNumeric(txtLowAlarm.Text) Then
            dLow = GetDouble(txtLowAlarm.Text)
        End If

        txtHighAlarm.Text = CStr(dHigh)
        txtLowAlarm.Text = CStr(dLow)

        m_AlarmManager.SetHighAlarm(cboAlarmSel.SelectedIndex, dHigh)
        m_AlarmManager.SetLowAlarm(cboAlarmSel.SelectedIndex, dLow)
        m_AlarmManager.ShowHigh = Me.chkHighAlarm.Checked
        m_AlarmManager.ShowLow = Me.chkLowAlarm.Checked
        m_AlarmManager.DisplayAlarms(Me.cboAlarmSel.SelectedIndex, _
                                     chkHighAlarm.Checked, chkLowAlarm.Checked, m_AppStrings)

        ShowAlarmZones(Me.AlarmsToolStripButton.Checked)

        ' Update is called last, after levels, flags, the table and the chart zones have all been
        ' set.
        m_AlarmManager.Update()

        CursorDefault()

    End Sub

    ''' <summary>
    ''' Copies the current (0) and cost (3) levels and show flags into the survey, so a later save
    ''' keeps them.
    ''' </summary>
    Private Sub m_AlarmManager_AlarmLevelsChanged() Handles m_AlarmManager.AlarmLevelsChanged
        Try
            With mobjSurvey
                .ShowHighAlarm = m_AlarmManager.ShowHigh
                .ShowLowAlarm = m_AlarmManager.ShowLow
                .HighAlarm = m_AlarmManager.GetHighAlarm(0)
                .HighCostAlarm = m_AlarmManager.GetHighAlarm(3)
                .LowAlarm = m_AlarmManager.GetLowAlarm(0)
                .LowCostAlarm = m_AlarmManager.GetLowAlarm(3)
            End With
        Catch ex As Exception
            'just ignore this error
        End Try
    End Sub

    ''' <summary>
    ''' Opens the options dialog on its fourth tab with the survey's options; only OK with a changed
    ''' option stores them and reloads. The dialog is disposed either way.
    ''' </summary>
    Private Sub OptionsToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OptionsToolStripButton.Click
        Dim objFrmOptions As New frmOptions
        With objFrmOptions
            .Initialize()
            .SetOptions(mobjSurvey.Options)

            .TabControl1.TabPages(3).Select()

            .IsDirty = False
            .ShowDialog()
        End With

        Dim result As Windows.Forms.DialogResult = objFrmOptions.DialogResult
        If result = Windows.Forms.DialogResult.OK AndAlso objFrmOptions.IsDirty Then
            'Update the survey options then reload the survey
            objFrmOptions.Visible = False
            Application.DoEvents()
            mobjSurvey.Options = objFrmOptions.GetOptions()
            Application.DoEvents()
            CursorWait()
            Application.DoEvents()
            Reload()
        End If
        objFrmOptions.Dispose()

    End Sub

    ''' <summary>
    ''' Clears captions and data bindings, reloads the survey's data with the current tariff and
    ''' runs SetSurvey, whose timer refills the tabs. Status goes to the listener and is cleared
    ''' with Nothing and -1.
    ''' </summary>
    Private Sub Reload()

        Dim i As Integer

        For i = 0 To TabControl.TabCount - 1
            TabControl.TabPages(i).Text = Nothing
        Next

        mobjListener.NotifyStatus(AppStrings.SurveyCommonStatusMsg1, 0)
        dgvData.DataSource = Nothing
        C1FlexAlarms.DataSource = Nothing
        mbCascadeFlag = True
        ' Setting -1 under the flag avoids reading alarms mid-reload and lets Timer1_Tick's later
        ' selection of 0 raise the change event.
        cboAlarmSel.SelectedIndex = -1
        mbCascadeFlag = False

        mobjSurvey.LoadData(mobjCurrentTariff)
        SetSurvey(mobjSurvey)
        mobjListener.NotifyStatus(Nothing, -1)

    End Sub

    Public Function GetSurveyName() As String

        GetSurveyName = mobjSurvey.SurveyName

    End Function

    ''' <summary>
    ''' Saves the summary edits and tells the listener about renames. When files are named after the
    ''' survey, saving may change the file name; the old file is then deleted, ignoring failures,
    ''' and both rename notices are sent.
    ''' </summary>
    Private Sub UpdateSurvey()

        Dim strOldName As String
        Dim strNewName As String
        Dim strOldFile As String

        strOldName = mobjSurvey.SurveyName
        strOldFile = mobjSurvey.FileName
        mobjSurvey = GetSurvey()
        If mobjSurvey.SurveyName <> Nothing Then
            If mobjSurvey.Options.NameFileAsSurvey Then
                Dim szFile As String
                mobjSurvey.Save(True)
                strNewName = mobjSurvey.SurveyName
                szFile = mobjSurvey.FileName
                If szFile <> strOldFile Then
                    Try
                        ' The old file path is the survey folder, the old file name and .xml.
                        My.Computer.FileSystem.DeleteFile(mobjSurvey.FilePath & strOldFile & ".xml")
                    Catch ex As Exception

                    End Try
                End If

                If Not mobjListener Is Nothing Then
                    mobjListener.NotifyFileNameChanged(strOldFile, mobjSurvey.FileName)
                    mobjListener.NotifySurveyNameChanged(strOldName, mobjSurvey.SurveyName)
                End If

            Else
                mobjSurvey.Save(True)
                strNewName = mobjSurvey.SurveyName
                If strNewName <> strOldName Then
                    If Not mobjListener Is Nothing Then
                        mobjListener.NotifySurveyNameChanged(strOldName, mobjSurvey.SurveyName)
                    End If
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' 3D mode turns tracking off and disables zoom in while checked.
    ''' </summary>
    Private Sub ThreeDToolStripButton_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ThreeDToolStripButton.CheckStateChanged

        If Me.ThreeDToolStripButton.Checked Then
            m_ChartManager.Set3D(True)
            m_ChartManager.SetTrackingMode(False)
        Else
            m_ChartManager.Set3D(False)
        End If

        Me.ZoominToolStripButton.Enabled = Not Me.ThreeDToolStripButton.Checked

    End Sub

    ''' <summary>
    ''' Stores the chosen aggregation, reloads the data and redraws each view directly instead of
    ''' through the timer. The index table is the reverse of SetSurvey's: index 6 stores 1800
    ''' seconds.
    ''' </summary>
    Private Sub cboDataInterval_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDataInterval.SelectedIndexChanged

        Dim n As Integer

        If mbCascadeFlag Then
            Exit Sub
        End If

        CursorWait()
        Me.Cursor = Cursors.WaitCursor
        UseWaitCursor = True
        Select Case cboDataInterval.SelectedIndex
            Case 0
                n = -1
            Case 1
                n = 0
            Case 2
                n = 300
            Case 3
                n = 600
            Case 4
                n = 900
            Case 5
                n = 1200
            Case 6
                n = 1800
            Case 7
                n = 3600

        End Select

        mobjSurvey.Options.DataAggregationSecs = n
        mobjListener.NotifyStatus(AppStrings.SurveyCommonStatusMsg1, 0)
        mobjSurvey.LoadData(mobjCurrentTariff)

        m_AlarmManager.Data = mobjSurvey.SurveyData
        ' Same alarm setup as SetSurvey, repeated because LoadData gives the manager new data.
        If mobjSurvey.HighAlarm = 0 And mobjSurvey.LowAlarm = 0 Then
            m_AlarmManager.ShowHigh = True
            m_AlarmManager.ShowLow = True
        Else
            m_AlarmManager.ShowHigh = mobjSurvey.ShowHighAlarm
            m_AlarmManager.ShowLow = mobjSurvey.ShowLowAlarm
            m_AlarmManager.SetHighAlarm(0, mobjSurvey.HighAlarm)
            m_AlarmManager.SetLowAlarm(0, mobjSurvey.LowAlarm)
            m_AlarmManager.SetHighAlarm(3, mobjSurvey.HighCostAlarm)
            m_AlarmManager.SetLowAlarm(3, mobjSurvey.LowCostAlarm)
        End If
        DrawChart()
        ShowSummary()
        ShowDataTable()
        ShowStatistics(mobjSurvey.SurveyData.StartDate, mobjSurvey.SurveyData.EndDate)
        SetIntervalLabel()
        CursorDefault()
        Me.Cursor = Cursors.Default
        UseWaitCursor = False
        mobjListener.NotifyStatus(Nothing, -1)


    End Sub

    Public Sub SetTariffsEx(ByRef objTariffs() As cTariffs) Implements ISurveyView.SetTariffsEx

    End Sub

    ''' <summary>
    ''' PopulateString must run in the constructor, since the Load handler and every AppStrings read
    ''' depend on m_AppStrings.
    ''' </summary>
    Public Sub New(ByRef _parent As frmMDIMain)

        InitializeComponent()
        m_parent = _parent
        PopulateString()

    End Sub

    ''' <summary>
    ''' Passes the language setup on to the main window.
    ''' </summary>
    Public Sub InitialiseLanguage()

        m_parent.InitialiseLanguage()

    End Sub

    ''' <summary>
    ''' Takes the current language from LanguageLibrary as ApplicationStrings and sets control
    ''' captions and tooltips from it.
    ''' </summary>
    Public Sub PopulateString()

        m_AppStrings = CType(LanguageLibrary.CurrentLanguage, ApplicationStrings)

        ZoominToolStripButton.ToolTipText = AppStrings.SurveyViewZoominToolStripButtonTTT
        ZoomOutToolStripButton.ToolTipText = AppStrings.SurveyViewZoomOutToolStripButtonTTT
        CrossHairToolStripButton.ToolTipText = AppStrings.SurveyViewCrossHairToolStripButtonTTT
        ArrowToolStripButton.ToolTipText = AppStrings.SurveyViewArrowToolStripButtonTTT
        OptionsToolStripButton.Text = AppStrings.SurveyViewOptionsToolStripButton
        OptionsToolStripButton.ToolTipText = AppStrings.SurveyViewOptionsToolStripButtonTTT
        AlarmsToolStripButton.ToolTipText = AppStrings.SurveyViewAlarmsToolStripButtonTTT
        GridToolStripButton.Text = AppStrings.SurveyViewGridToolStripButton
        GridToolStripButton.ToolTipText = AppStrings.SurveyViewGridToolStripButtonTTT
        lblCoords.Text = AppStrings.SurveyViewLblCoords
        Label1.Text = AppStrings.SurveyViewLabel1
        Label2.Text = AppStrings.SurveyViewLabel2
        TabPageChart.Text = AppStrings.SurveyCommonTabChart
        TabPageSummary.Text = AppStrings.SurveyCommonTabSummary
        TabPageData.Text = AppStrings.SurveyCommonTabData
        TabPageStatistics.Text = AppStrings.SurveyCommonTabStatistics
        TabPageCosts.Text = AppStrings.SurveyCommonTabCost
        TabPageAlarms.Text = AppStrings.SurveyCommonTabAlarm
        Column1.HeaderText = AppStrings.SurveyViewColumn1HT
        Column2.HeaderText = AppStrings.SurveyViewColumn2HT
        Count.HeaderText = AppStrings.SurveyViewCountHT
        DateTime.HeaderText = AppStrings.SurveyViewDateTimeHT
        Cost.HeaderText = AppStrings.SurveyViewCostHT
        Energy.HeaderText = AppStrings.SurveyViewEnergyHT
        Power.HeaderText = AppStrings.SurveyViewPowerHT
        Current.HeaderText = AppStrings.SurveyViewCurrentHT
        btnRecalc.Text = AppStrings.SurveyViewBtnRecalc
        chkLowAlarm.Text = AppStrings.SurveyViewChkLowAlarm
        chkHighAlarm.Text = AppStrings.SurveyViewChkHighAlarm
        Me.Text = AppStrings.SurveyViewText
        ThreeDToolStripButton.ToolTipText = AppStrings.ProSurveyThreeDToolStripButtonTTT
        ToolStripLabel2.Text = AppStrings.ProSurveyToolStripLbl1
        ToolStripLabel1.Text = AppStrings.ProSurveyToolStripLbl2
        lblInterval.Text = AppStrings.ProSurveyLblInterval

    End Sub

End Class
