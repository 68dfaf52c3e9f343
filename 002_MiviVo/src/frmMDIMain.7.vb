' Handles the main window's print, select-all, save and save-as commands for whichever MDI child
' survey view is active. It also keeps the logger tree in step with events from the COM port form
' and reads survey summaries from a folder of XML files. Most commands read ActiveMdiChild and
' branch on its type among the standard, Pro and Pulse survey views, repeating the same steps for
' each type. The print document and printer settings fields carry the chosen printer from one
' print run to the next. mobjActiveSurvey is pointed at the survey being saved so that its
' load-progress events reach the progress display, and survey listener events keep the survey list
' entries matched to renamed surveys and files.
Option Strict On
Imports System.IO
Imports GarviFen

Partial Public Class frmMDIMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds a landscape print preview for the active survey view, asking for a printer first when
    ''' needed. The three type checks are separate Ifs, not ElseIfs, but a form matching one of them
    ''' runs only that block. A child that is none of these types, or no child at all, does nothing
    ''' past the wait cursor.
    ''' </summary>
    Private Sub PrintReport()
        ' Lets pending window messages run before the wait cursor is set and the dialogs open.
        System.Windows.Forms.Application.DoEvents()
        CursorWait()
        Dim Child As System.Windows.Forms.Form = Me.ActiveMdiChild
        Dim SurveyView As frmSurveyView
        Dim dialogPrintPreview As PrintPreviewDialog
        Dim rpt As cReport
        Dim dialogPrint As PrintDialog
        Dim dialogReturn As DialogResult
        Dim E As Exception
        Dim strMessage As String


        Dim ProSurveyView As frmProSurveyView
        Dim dialogProPrintPreview As PrintPreviewDialog
        Dim Prorpt As cProReport
        Dim dialogProPrint As PrintDialog
        Dim dialogProReturn As DialogResult
        Dim ProE As Exception
        Dim Promessage As String


        Dim PulseSurveyView As frmPulseSurveyView
        Dim dialogPulsePrintPreview As PrintPreviewDialog
        Dim Pulserpt As cPulseReport
        Dim dialogPulsePrint As PrintDialog
        Dim dialogPulseReturn As DialogResult
        Dim PulseE As Exception
        Dim Pulsemessage As String

        If Child Is Nothing = False Then
            If (TypeOf Child Is frmSurveyView) Then
                ' The printer dialog is skipped only when the current settings are valid and no
                ' more than one printer is installed. For example, a valid default printer on a
                ' machine with two installed printers still shows the dialog. The
                ' non-short-circuit Or evaluates both sides, which is harmless here because
                ' neither side has side effects.
                If mobjPrintDocument.PrinterSettings.IsValid = False Or Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 1 Then
                    'make sure user selects a printer
                    dialogPrint = New PrintDialog
                    With dialogPrint
                        .AllowCurrentPage = False
                        .AllowPrintToFile = False
                        .AllowSelection = False
                        .AllowSomePages = False
                        .PrintToFile = False
                        .ShowHelp = False
                        ' The dialog opens on the settings kept from the last print, so the user's
                        ' earlier choice is preselected.
                        .PrinterSettings = mobjPrinterSettings
                    End With
                    Try
                        dialogReturn = dialogPrint.ShowDialog()
                        System.Windows.Forms.Application.DoEvents()
                        ' OK stores the chosen settings for this run and later runs. Cancel
                        ' abandons printing. Any other result carries on with the settings already
                        ' held.
                        If dialogReturn = System.Windows.Forms.DialogResult.OK Then
                            mobjPrinterSettings = dialogPrint.PrinterSettings
                        ElseIf dialogReturn = System.Windows.Forms.DialogResult.Cancel Then
                            Exit Sub
                        End If
                    Catch E
                        strMessage = AppStrings.Msg17
                        strMessage = strMessage & vbCrLf & AppStrings.Msg18
                        MessageBox.Show(strMessage, AppStrings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End Try

                End If
                SurveyView = CType(Child, frmSurveyView)
                rpt = New cReport
                ' The report is given the view and the shared print document before the preview
                ' opens, so it is in place when the preview starts rendering pages.
                rpt.SurveyView = SurveyView
                rpt.PrintDocument = mobjPrintDocument
                ' The survey name becomes the document name and also appears in the preview title.
                mobjPrintDocument.DocumentName = SurveyView.GetSurvey().SurveyName
                mobjPrintDocument.PrinterSettings = mobjPrinterSettings
                ' These page settings are written after the printer settings are assigned, so they
                ' apply whichever printer was chosen. Margins are in hundredths of an inch, so 59
                ' gives about 0.59 inch on each side.
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Landscape = True
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Top = 59
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Bottom = 59
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Left = 59
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Right = 59
                dialogPrintPreview = New PrintPreviewDialog
                With dialogPrintPreview
                    With .PrintPreviewControl
                        ' The control fills the dialog, so the preview resizes with the window.
                        .Name = "PrintPreviewControl1"
                        .Dock = System.Windows.Forms.DockStyle.Fill
                    End With
                    .StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
                    .Text = AppStrings.Msg19 & SurveyView.GetSurvey().SurveyName
                    .UseAntiAlias = True
                    .Document = mobjPrintDocument
                    ' The preview is modal over the main form, so the lines after this one run
                    ' only once the user closes it.
                    .ShowDialog(Me)
                End With
                dialogPrintPreview.Dispose()
                ' Once the preview is closed and disposed, the report's link to the shared
                ' document is cleared, so the next print run starts from a new report.
                rpt.PrintDocument = Nothing
            End If

            ' Follows the same steps as the standard view, using the Pro report class.
            If (TypeOf Child Is frmProSurveyView) Then
                If mobjPrintDocument.PrinterSettings.IsValid = False Or Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 1 Then
                    'make sure user selects a printer
                    dialogProPrint = New PrintDialog
                    With dialogProPrint
                        .AllowCurrentPage = False
                        .AllowPrintToFile = False
                        .AllowSelection = False
                        .AllowSomePages = False
                        .PrintToFile = False
                        .ShowHelp = False
                        .PrinterSettings = mobjPrinterSettings
                    End With
                    Try
                        dialogProReturn = dialogProPrint.ShowDialog()
                        System.Windows.Forms.Application.DoEvents()
                        If dialogProReturn = System.Windows.Forms.DialogResult.OK Then
                            mobjPrinterSettings = dialogProPrint.PrinterSettings
                        ElseIf dialogProReturn = System.Windows.Forms.DialogResult.Cancel Then
                            Exit Sub
                        End If
                    Catch ProE
                        Promessage = AppStrings.Msg17
                        Promessage = Promessage & vbCrLf & AppStrings.Msg18
                        MessageBox.Show(Promessage, AppStrings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End Try

                End If
                ProSurveyView = CType(Child, frmProSurveyView)
                Prorpt = New cProReport
                Prorpt.ProSurveyView = ProSurveyView
                Prorpt.PrintDocument = mobjPrintDocument
                mobjPrintDocument.DocumentName = ProSurveyView.GetSurvey().SurveyName
                mobjPrintDocument.PrinterSettings = mobjPrinterSettings
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Landscape = True
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Top = 59
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Bottom = 59
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Left = 59
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Right = 59
                dialogProPrintPreview = New PrintPreviewDialog
                With dialogProPrintPreview
                    With .PrintPreviewControl
                        .Name = "PrintPreviewControl1"
                        .Dock = System.Windows.Forms.DockStyle.Fill
                    End With
                    .StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
                    .Text = AppStrings.Msg19 & ProSurveyView.GetSurvey().SurveyName
                    .UseAntiAlias = True
                    .Document = mobjPrintDocument
                    .ShowDialog(Me)
                End With
                dialogProPrintPreview.Dispose()
                Prorpt.PrintDocument = Nothing
            End If

            ' Follows the same steps as the other two views, plus one preparation call on the view
            ' before the report is built.
            If (TypeOf Child Is frmPulseSurveyView) Then
                If mobjPrintDocument.PrinterSettings.IsValid = False Or Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 1 Then
                    'make sure user selects a printer
                    dialogPulsePrint = New PrintDialog
                    With dialogPulsePrint
                        .AllowCurrentPage = False
                        .AllowPrintToFile = False
                        .AllowSelection = False
                        .AllowSomePages = False
                        .PrintToFile = False
                        .ShowHelp = False
                        .PrinterSettings = mobjPrinterSettings
                    End With
                    Try
                        dialogPulseReturn = dialogPulsePrint.ShowDialog()
                        System.Windows.Forms.Application.DoEvents()
                        If dialogPulseReturn = System.Windows.Forms.DialogResult.OK Then
                            mobjPrinterSettings = dialogPulsePrint.PrinterSettings
                        ElseIf dialogPulseReturn = System.Windows.Forms.DialogResult.Cancel Then
                            Exit Sub
                        End If
                    Catch PulseE
                        Pulsemessage = AppStrings.Msg17
                        Pulsemessage = Pulsemessage & vbCrLf & AppStrings.Msg18
                        MessageBox.Show(Pulsemessage, AppStrings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End Try

                End If
                PulseSurveyView = CType(Child, frmPulseSurveyView)
                ' Runs on the view before the report and print document are set up, so whatever it
                ' changes on the view is in place when the preview renders.
                PulseSurveyView.PrepareForPrint()

                Pulserpt = New cPulseReport
                Pulserpt.PulseSurveyView = PulseSurveyView
                Pulserpt.PrintDocument = mobjPrintDocument
                mobjPrintDocument.DocumentName = PulseSurveyView.GetSurvey().SurveyName
                mobjPrintDocument.PrinterSettings = mobjPrinterSettings
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Landscape = True
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Top = 59
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Bottom = 59
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Left = 59
                mobjPrintDocument.PrinterSettings.DefaultPageSettings.Margins.Right = 59
                dialogPulsePrintPreview = New PrintPreviewDialog
                With dialogPulsePrintPreview
                    With .PrintPreviewControl
                        .Name = "PrintPreviewControl1"
                        .Dock = System.Windows.Forms.DockStyle.Fill
                    End With
                    .StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
                    .Text = AppStrings.Msg19 & PulseSurveyView.GetSurvey().SurveyName
                    .UseAntiAlias = True
                    .Document = mobjPrintDocument
                    .ShowDialog(Me)
                End With
                dialogPulsePrintPreview.Dispose()
                Pulserpt.PrintDocument = Nothing
            End If
        End If

    End Sub

    Private Sub mnuFilePrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFilePrint.Click
        ' The menu command goes through PrintSelectedControl with True, not straight to
        ' PrintReport.
        PrintSelectedControl(True)
    End Sub


    Private Sub mnuFileExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileExport.Click
        FeatureNotAvailable()
    End Sub

    Private Sub mnuEditCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditCut.Click
        Cut()
    End Sub

    Private Sub mnuEditCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditCopy.Click
        Copy()
    End Sub

    Private Sub mnuEditPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditPaste.Click
        Paste()
    End Sub

    Private Sub mnuEditSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditSelectAll.Click
        SelectAll()
    End Sub

    Private Sub PasteToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPaste.Click
        Paste()
    End Sub

    Private Sub Cut()

    End Sub

    Private Sub Paste()

    End Sub

    ''' <summary>
    ''' Selects every cell of the grid that GetActiveControl picks. Any other control type, or
    ''' Nothing, is left unchanged.
    ''' </summary>
    Private Sub SelectAll()
        Dim ActiveCtl As Object
        ActiveCtl = GetActiveControl()
        If TypeOf ActiveCtl Is System.Windows.Forms.DataGridView Then
            Dim dgv As System.Windows.Forms.DataGridView
            dgv = CType(ActiveCtl, System.Windows.Forms.DataGridView)
            ' A DataGridView has its own select-all, so no range needs to be built.
            dgv.SelectAll()
            Exit Sub
        End If
        If TypeOf ActiveCtl Is C1.Win.C1FlexGrid.C1FlexGrid Then
            Dim dgv As C1.Win.C1FlexGrid.C1FlexGrid
            dgv = CType(ActiveCtl, C1.Win.C1FlexGrid.C1FlexGrid)
            Dim rg As C1.Win.C1FlexGrid.CellRange
            ' The range runs from the first cell to the last row and column index. For example, 10
            ' rows and 4 columns give rows 0 to 9 and columns 0 to 3.
            rg = dgv.GetCellRange(0, 0, dgv.Rows.Count - 1, dgv.Cols.Count - 1)
            dgv.Select(rg, True)
            ' Focus goes to the grid so that the selection shows and later keyboard commands act
            ' on it.
            dgv.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Returns the control that edit commands should act on. When the child's focused control is
    ''' its tab control, the result is the chart or grid on the selected tab rather than the tab
    ''' control itself.
    ''' </summary>
    Private Function GetActiveControl() As Object
        Dim Child As System.Windows.Forms.Form
        Child = Me.ActiveMdiChild
        If Child Is Nothing = False Then
            Dim ctlActiveControl As System.Windows.Forms.Control = Nothing

            ctlActiveControl = Child.ActiveControl

            ' Each survey view type is mapped the same way, by tab page name. The And here is not
            ' short-circuit, so both TypeOf tests run, which is harmless.
            If TypeOf Child Is frmSurveyView And TypeOf ctlActiveControl Is System.Windows.Forms.TabControl Then
                Dim frm = CType(Child, frmSurveyView)
                If frm.TabControl.SelectedTab.Name = "TabPageChart" Then
                    Return frm.Chart1
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageSummary" Then
                    Return frm.dgvSummary
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageData" Then
                    Return frm.dgvData
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageStatistics" Then
                    Return frm.C1FlexStatistics
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageCosts" Then
                    Return frm.C1FlexCosts
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageAlarms" Then
                    Return frm.C1FlexAlarms
                End If
                ' A tab with any other name yields Nothing, so SelectAll does nothing for it.
                Return Nothing
            End If

            If TypeOf Child Is frmProSurveyView And TypeOf ctlActiveControl Is System.Windows.Forms.TabControl Then
                Dim frm = CType(Child, frmProSurveyView)
                If frm.TabControl.SelectedTab.Name = "TabPageChart" Then
                    Return frm.Chart1
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageSummary" Then
                    Return frm.dgvSummary
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageData" Then
                    Return frm.dgvData
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageStatistics" Then
                    Return frm.C1FlexStatistics
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageCosts" Then
                    Return frm.C1FlexCosts
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageAlarms" Then
                    Return frm.C1FlexAlarms
                End If
                Return Nothing
            End If

            If TypeOf Child Is frmPulseSurveyView And TypeOf ctlActiveControl Is System.Windows.Forms.TabControl Then
                Dim frm = CType(Child, frmPulseSurveyView)
                If frm.TabControl.SelectedTab.Name = "TabPageChart" Then
                    Return frm.Chart1
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageSummary" Then
                    Return frm.dgvSummary
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageData" Then
                    Return frm.dgvData
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageStatistics" Then
                    Return frm.C1FlexStatistics
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageCosts" Then
                    Return frm.C1FlexCosts
                End If
                If frm.TabControl.SelectedTab.Name = "TabPageAlarms" Then
                    Return frm.C1FlexAlarms
                End If
                Return Nothing
            End If


            ' For non-survey children, or when focus is not on the tab control, the focused
            ' control is returned as it is, and it may be Nothing.
            Return ctlActiveControl
        Else
            Return Nothing
        End If

    End Function

    Private Sub mnuFileSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click
        SaveActiveSurvey()
    End Sub


    ''' <summary>
    ''' Saves the active survey only when its Summary tab is selected and the view reports edits. It
    ''' then passes any name change to the survey list.
    ''' </summary>
    Private Sub SaveActiveSurvey()
        Dim Child As System.Windows.Forms.Form
        Dim SurveyView As frmSurveyView
        Dim objSurvey As cSurvey
        Dim strTabName As String
        Dim strOriginalName As String
        Dim strNewName As String

        Dim ProSurveyView As frmProSurveyView
        Dim objProSurvey As cProSurvey

        Dim PulseSurveyView As frmPulseSurveyView
        Dim objPulseSurvey As cPulseSurvey

        ' DoEvents below can run a second Save click before this one ends, and the flag makes that
        ' click return at once. The flag is cleared when this method ends, even by an error.
        If mbInSaveFlag Then Exit Sub
        mbInSaveFlag = True
        Try
        CursorWait()
        ' Puts up a save status message, which the Finally block clears on every exit path.
        ShowStatus(AppStrings.Msg20, 0)
        Child = Me.ActiveMdiChild

        If Child Is Nothing = False Then
            If (TypeOf Child Is frmSurveyView) Then
                SurveyView = CType(Child, frmSurveyView)
                strTabName = SurveyView.TabControl.SelectedTab.Name
                If strTabName = "TabPageSummary" Then
                    ' Commits a cell still in edit mode, so the value being typed is part of the
                    ' survey before the edited check runs.
                    SurveyView.dgvSummary.EndEdit()
                    System.Windows.Forms.Application.DoEvents()

                    ' The name is read before saving because Save can change it. Comparing the
                    ' name before and after tells whether the list entry must be renamed.
                    If SurveyView.SurveyEdited() Then
                        strOriginalName = SurveyView.GetSurveyName()
                        objSurvey = SurveyView.GetSurvey()
                        ' A survey with an empty name is not saved.
                        If objSurvey.SurveyName <> vbNullString Then
                            ' mobjActiveSurvey raises events, so pointing it at this survey before
                            ' Save routes its load-progress events to the progress display.
                            mobjActiveSurvey = objSurvey
                            objSurvey.Save(True)
                            strNewName = objSurvey.SurveyName

                            ' For example, a survey saved as "Site A" that was renamed "Site B" in
                            ' the grid has its list entry found by "Site A" and renamed.
                            If strNewName <> strOriginalName Then
                                UpdateSurveyName(strOriginalName, strNewName)
                            End If
                        End If
                    End If ' edited
                End If
            End If

            If (TypeOf Child Is frmProSurveyView) Then
                ProSurveyView = CType(Child, frmProSurveyView)
                strTabName = ProSurveyView.TabControl.SelectedTab.Name
                If strTabName = "TabPageSummary" Then
                    ProSurveyView.dgvSummary.EndEdit()
                    System.Windows.Forms.Application.DoEvents()

                    If ProSurveyView.SurveyEdited() Then
                        strOriginalName = ProSurveyView.GetSurveyName()
                        objProSurvey = ProSurveyView.GetSurvey()
                        If objProSurvey.SurveyName <> vbNullString Then
                            mobjActiveSurvey = objProSurvey
                            objProSurvey.Save(True)
                            strNewName = objProSurvey.SurveyName

                            If strNewName <> strOriginalName Then
                                UpdateSurveyName(strOriginalName, strNewName)
                            End If
                        End If
                    End If ' edited
                End If
            End If

            If (TypeOf Child Is frmPulseSurveyView) Then
                PulseSurveyView = CType(Child, frmPulseSurveyView)
                strTabName = PulseSurveyView.TabControl.SelectedTab.Name
                If strTabName = "TabPageSummary" Then
                    PulseSurveyView.dgvSummary.EndEdit()
                    System.Windows.Forms.Application.DoEvents()

                    If PulseSurveyView.SurveyEdited() Then
                        strOriginalName = PulseSurveyView.GetSurveyName()
                        objPulseSurvey = PulseSurveyView.GetSurvey()
                        If objPulseSurvey.SurveyName <> vbNullString Then
                            mobjActiveSurvey = objPulseSurvey
                            objPulseSurvey.Save(True)
                            strNewName = objPulseSurvey.SurveyName

                            If strNewName <> strOriginalName Then
                                UpdateSurveyName(strOriginalName, strNewName)
                            End If
                        End If
                    End If ' edited
                End If
            End If
        End If
        Finally
        ' Runs even when Save throws, so the status bar is reset and the reentry flag never stays
        ' set.
        ShowStatus(Nothing, -1)
        mbInSaveFlag = False
        End Try
    End Sub

    ''' <summary>
    ''' Renames the first survey list entry whose name equals the old name. Later entries with the
    ''' same name are left alone, and no match leaves the list unchanged.
    ''' </summary>
    Private Sub UpdateSurveyName(ByVal strOldName As String, ByVal strNewName As String)
        Dim i As Integer
        Dim objDesc As cSurveyDescription
        For i = 0 To lstSurveys.Items.Count - 1
            objDesc = CType(lstSurveys.Items(i), cSurveyDescription)
            If objDesc.SurveyName = strOldName Then
                objDesc.SurveyName = strNewName
                ' When the options tie file names to survey names, the file name follows the new
                ' name after CleanseFileName has processed it.
                If mobjOptions.NameFileAsSurvey Then objDesc.FileName = CleanseFileName(strNewName)
                ' Writing the entry back into the list makes the list box redraw it with its new
                ' text.
                lstSurveys.Items(i) = objDesc
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Changes the file name on the first list entry that matches. The entry is not written back to
    ''' the list, so the visible text is not refreshed here.
    ''' </summary>
    Private Sub UpdateFileName(ByVal strOldName As String, ByVal strNewName As String)
        Dim i As Integer
        Dim objDesc As cSurveyDescription
        For i = 0 To lstSurveys.Items.Count - 1
            objDesc = CType(lstSurveys.Items(i), cSurveyDescription)
            If objDesc.FileName = strOldName Then
                objDesc.FileName = strNewName
                Exit For
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Returns Nothing for any child that is not a survey view, so Save As does nothing for it.
    ''' </summary>
    Private Function GetActiveSurvey() As ISurvey
        Dim Child As System.Windows.Forms.Form
        Dim SurveyView As frmSurveyView
        Dim objSurvey As cSurvey

        Dim ProSurveyView As frmProSurveyView
        Dim objProSurvey As cProSurvey

        Dim PulseSurveyView As frmPulseSurveyView
        Dim objPulseSurvey As cPulseSurvey

        ' The result is typed as ISurvey, so Save As can read the file name, path and survey name
        ' of any of the three survey types.
        Child = Me.ActiveMdiChild
        If Child IsNot Nothing Then

            If (TypeOf Child Is frmSurveyView) Then
                SurveyView = CType(Child, frmSurveyView)
                objSurvey = SurveyView.GetSurvey()
                Return objSurvey
            End If

            If (TypeOf Child Is frmProSurveyView) Then
                ProSurveyView = CType(Child, frmProSurveyView)
                objProSurvey = ProSurveyView.GetSurvey()
                Return objProSurvey
            End If

            If (TypeOf Child Is frmPulseSurveyView) Then
                PulseSurveyView = CType(Child, frmPulseSurveyView)
                objPulseSurvey = PulseSurveyView.GetSurvey()
                Return objPulseSurvey
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Saves a copy of the active survey under a new name by copying its XML and CSV files and
    ''' rewriting three tags in the copied XML. The open survey and its original files stay as they
    ''' are.
    ''' </summary>
    Private Sub mnuFileSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
        Dim objSurvey As ISurvey
        Dim strOrgDir As String
        Dim strNewDir As String
        Dim strOrgName As String
        Dim strOrgFile As String
        Dim strNewName As String
        Dim creturntype As Integer
        Dim strMsg As String
        Dim fi As System.IO.FileInfo

        objSurvey = GetActiveSurvey()
        If objSurvey Is Nothing Then
            Exit Sub
        End If
        With SaveFileDialog1
            .InitialDirectory = objSurvey.FilePath
            .FileName = objSurvey.SurveyName
            .Filter = "PowerPackPro Survey|*.xml"
            .FilterIndex = 0
            .ValidateNames = True
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                fi = New System.IO.FileInfo(.FileName)
                strNewDir = fi.Directory.FullName
                ' A trailing backslash is added because this directory text is written into the
                ' FilePath tag, and it matches how the original path is expected to be stored.
                If Not strNewDir.EndsWith("\") Then
                    strNewDir = strNewDir & "\"
                End If
                ' The chosen extension is dropped, because .xml and .csv are added to the same
                ' base name below.
                strNewName = System.IO.Path.GetFileNameWithoutExtension(fi.FullName)
                strMsg = "Please note that your data will be saved as two files:  '" & strNewName & ".csv' and '" & strNewName & ".xml'.  Both files must be present to view your survey in PowerPackPro."
                creturntype = CType(MsgBox(strMsg, vbOKCancel Or MsgBoxStyle.Information, Nothing), Integer)
                If creturntype = MsgBoxResult.Cancel Then
                    Exit Sub
                End If

                strOrgName = objSurvey.SurveyName
                strOrgFile = objSurvey.FileName
                strOrgDir = objSurvey.FilePath

                Dim strInFile As String
                Dim strOutFile As String
                Dim strOrg1 As String
                Dim strNewName1 As String
                ' For example, an original directory C:\Data\ with file Site1 and a chosen
                ' C:\Data\Site1b.xml give an input of C:\Data\Site1.xml and an output of
                ' C:\Data\Site1b.xml.
                strInFile = IO.Path.Combine(strOrgDir, strOrgFile) & ".xml"
                strOutFile = IO.Path.Combine(strNewDir, strNewName) & ".xml"

                ' Each step has its own handler, so a failure shows its message and the remaining
                ' steps still run.
                Try
                    FileCopy(strInFile, strOutFile)
                Catch Ex As Exception
                    MsgBox(Ex.Message, MsgBoxStyle.Exclamation, Nothing)
                End Try
                Try
                    Dim fileReader As String
                    ' The copied XML is edited as plain text. A tag changes only where its whole
                    ' stored element text equals the original value exactly, and every exact match
                    ' in the file is replaced.
                    fileReader = My.Computer.FileSystem.ReadAllText(strOutFile)
                    strOrg1 = "<FileName>" & strOrgFile & "</FileName>"
                    strNewName1 = "<FileName>" & strNewName & "</FileName>"
                    fileReader = fileReader.Replace(strOrg1, strNewName1)
                    strOrg1 = "<SurveyName>" & strOrgName & "</SurveyName>"
                    strNewName1 = "<SurveyName>" & strNewName & "</SurveyName>"
                    fileReader = fileReader.Replace(strOrg1, strNewName1)
                    strOrg1 = "<FilePath>" & strOrgDir & "</FilePath>"
                    strNewName1 = "<FilePath>" & strNewDir & "</FilePath>"
                    fileReader = fileReader.Replace(strOrg1, strNewName1)
                    My.Computer.FileSystem.WriteAllText(strOutFile, fileReader, False)
                Catch Ex As Exception
                    MsgBox(Ex.Message, MsgBoxStyle.Exclamation, Nothing)
                End Try

                ' The CSV data file is copied under the new base name so that it pairs with the
                ' new XML file.
                strInFile = IO.Path.Combine(strOrgDir, strOrgFile) & ".csv"
                strOutFile = IO.Path.Combine(strNewDir, strNewName) & ".csv"
                Try
                    FileCopy(strInFile, strOutFile)
                Catch Ex As Exception
                    MsgBox(Ex.Message, MsgBoxStyle.Exclamation, Nothing)

                End Try

                ' The survey list is reloaded only when the copy lands in the same directory as
                ' the original. Full paths are compared, so different spellings of the same folder
                ' still match.
                If IO.Path.GetFullPath(strOrgDir) = IO.Path.GetFullPath(strNewDir) Then
                    LoadSurveyList()
                End If
            End If
        End With
    End Sub

    Private Sub mobjActiveSurvey_LoadProgress(ByVal Percent As Short) Handles mobjActiveSurvey.LoadProgress
        ShowProgressPercent(Percent)
    End Sub

    ''' <summary>
    ''' The listener reports survey file and name changes, which the two handlers below pass to the
    ''' survey list so it stays matched to the renamed files.
    ''' </summary>
    Private Sub mobjSurveyListener_FileNameChanged(ByVal strOldName As String, ByVal strNewName As String) Handles mobjSurveyListener.FileNameChanged
        UpdateFileName(strOldName, strNewName)
    End Sub

    Private Sub mobjSurveyListener_LoadProgress(ByVal Percent As Short) Handles mobjSurveyListener.LoadProgress
        ShowProgressPercent(Percent)
    End Sub

    Private Sub mobjSurveyListener_StatusChange(ByVal strMsg As String, ByVal Percent As Short) Handles mobjSurveyListener.StatusChange
        ShowStatus(strMsg, Percent)
    End Sub

    Private Sub mobjSurveyListener_SurveyNameChanged(ByVal strOldName As String, ByVal strNewName As String) Handles mobjSurveyListener.SurveyNameChanged
        UpdateSurveyName(strOldName, strNewName)
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        SaveActiveSurvey()
    End Sub

    ''' <summary>
    ''' Adds or renames a logger node under the device node that has the same key beneath the PC
    ''' root node. A key with no device node under PC is ignored.
    ''' </summary>
    Private Sub mfrmCOMPort_DeviceFound(ByVal strKey As String, ByVal strName As String) Handles mfrmCOMPort.DeviceFound
        Dim nodePC As TreeNode
        Dim nodeDevice As TreeNode

        nodePC = treeLoggers.Nodes.Item("PC")
        If nodePC.Nodes.ContainsKey(strKey) Then
            nodeDevice = nodePC.Nodes.Item(strKey)
            If nodeDevice.Nodes.ContainsKey(strKey) Then
                ' A known logger only has its text updated. A new one is added with the Logger
                ' image, its key stored as the tag, and a beep.
                With nodeDevice.Nodes.Item(strKey)
                    .Text = strName
                    .BackColor = .BackColor
                End With

            Else
                nodeDevice.Nodes.Add(strKey, strName, "Logger", "Logger")
                nodeDevice.Nodes.Item(strKey).Tag = strKey
                Beep()
            End If
            ' Selection moves to this logger only when nothing is selected or the selected node is
            ' not a logger, so a logger the user already picked stays selected.
            If treeLoggers.SelectedNode Is Nothing OrElse treeLoggers.SelectedNode.ImageKey <> "Logger" Then
                treeLoggers.SelectedNode = nodeDevice.Nodes.Item(strKey)
            End If
            If nodeDevice.IsExpanded = False Then
                nodeDevice.Expand()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the logger node for a device that has gone, leaving the device node under PC in
    ''' place. An unknown key changes nothing.
    ''' </summary>
    Private Sub mfrmCOMPort_DeviceLost(ByVal strKey As String) Handles mfrmCOMPort.DeviceLost
        Dim nodePC As TreeNode
        Dim nodeDevice As TreeNode
        nodePC = treeLoggers.Nodes.Item("PC")
        nodeDevice = Nothing
        If nodePC.Nodes.ContainsKey(strKey) Then
            nodeDevice = nodePC.Nodes.Item(strKey)
        End If
        If Not (nodeDevice Is Nothing) Then
            If nodeDevice.Nodes.ContainsKey(strKey) Then
                nodeDevice.Nodes.RemoveByKey(strKey)
            End If
        End If

    End Sub

    Private Sub mnuViewRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewRefresh.Click
        BuildCOMTree()
    End Sub

    Private Sub mfrmCOMPort_LoggerNameChanged(ByVal strNewName As String, ByVal strLoggerKey As String) Handles mfrmCOMPort.LoggerNameChanged
        Dim nodeDevice As TreeNode

        ' The logger is looked up under the first root node by key. The key indexer gives Nothing
        ' when no node matches, and the checks below cover that case.
        nodeDevice = treeLoggers.Nodes(0).Nodes(strLoggerKey)
        ' An empty name is ignored, so a logger never gets blank text.
        If strNewName <> vbNullString Then
            If Not (nodeDevice Is Nothing) Then
                If nodeDevice.Nodes.ContainsKey(strLoggerKey) Then
                    nodeDevice.Nodes.Item(strLoggerKey).Text = strNewName
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the summary fields of every XML file in the folder into an array of descriptions. It
    ''' returns Nothing when no file could be read, so callers must handle Nothing as well as a full
    ''' array.
    ''' </summary>
    Private Function LoadSurveyDescriptions(ByVal sFolder As String) As cSurveyDescription()
        Dim sFile As String
        Dim aryDesc() As cSurveyDescription
        Dim desc As cSurveyDescription
        Dim i As Integer

        ' File paths are built by joining this folder with the file name, so it must end with a
        ' backslash.
        If sFolder.EndsWith("\") = False Then sFolder = sFolder & "\"
        ' The first Dir call starts a match on the pattern, and each Dir() without arguments at
        ' the end of the loop returns the next file. An empty string ends the loop.
        sFile = Dir(sFolder & "*.xml")
        aryDesc = Nothing
        i = 0
        While sFile <> vbNullString
            Try
                desc = New cSurveyDescription(sFolder)
                Dim objTable As New System.Xml.NameTable
                Dim keyLoggerType As Object
                Dim keySurveyName As Object
                Dim keyFileName As Object
                Dim keyStartDate As Object
                Dim keyLoggerSerial As Object

                ' Names are added to a name table that the reader also uses, so each element's
                ' LocalName comes back as the same string object. That lets the tests below
                ' compare by reference with Is instead of by text.
                keyLoggerType = objTable.Add("LoggerType")
                keySurveyName = objTable.Add("SurveyName")
                keyFileName = objTable.Add("FileName")
                keyStartDate = objTable.Add("LogStartDate")
                keyLoggerSerial = objTable.Add("LoggerSerialNumber")

                Dim objSettings As New System.Xml.XmlReaderSettings
                objSettings.NameTable = objTable
                objSettings.IgnoreWhitespace = True
                Dim objReader As System.Xml.XmlReader
                objReader = System.Xml.XmlReader.Create(sFolder & sFile, objSettings)
                While objReader.Read
                    If objReader.NodeType = Xml.XmlNodeType.Element Then
                        Dim objLocalName As Object = objReader.LocalName
                        If keyLoggerType Is objLocalName Then
                            ' Moves from the start tag to its content. Only a text node has a
                            ' value, so an empty element leaves the field unchanged. When a tag
                            ' appears more than once, the last value wins.
                            objReader.Read()
                            If objReader.HasValue Then desc.LoggerType = objReader.Value
                        End If
                        If keySurveyName Is objLocalName Then
                            objReader.Read()
                            If objReader.HasValue Then desc.SurveyName = objReader.Value
                        End If
                        If keyFileName Is objLocalName Then
                            objReader.Read()
                            If objReader.HasValue Then desc.FileName = objReader.Value
                        End If
                        If keyStartDate Is objLocalName Then
                            objReader.Read()
                            ' The date text is converted with CType, and text that cannot be
                            ' converted throws, so that file is skipped by the handler below.
                            If objReader.HasValue Then desc.StartDate = CType(objReader.Value, Date)
                        End If
                        If keyLoggerSerial Is objLocalName Then
                            objReader.Read()
                            If objReader.HasValue Then desc.LoggerSerial = objReader.Value
                        End If
                    End If
                End While
                objReader.Close()

                ' The array grows by one only after a file has been read fully. For example, if
                ' the second of three files fails, the result holds two entries, at indexes 0 and
                ' 1.
                ReDim Preserve aryDesc(i)
                aryDesc(i) = desc
                i = i + 1

            Catch Ex As Exception
                ' A file that cannot be read is logged by name along with its exception and left
                ' out, and the loop goes on to the next file.
                gobjStartLog.Entry("Exception loading file - " & sFile)
                gobjStartLog.LogException(Ex)
            End Try


            sFile = Dir()
        End While
        Return aryDesc
    End Function

End Class
