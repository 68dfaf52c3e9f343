Imports Microsoft.Office
Imports System.IO

Partial Public Class frmMDIMain
    Inherits System.Windows.Forms.Form

#Region " Copy/Paste "

    Private Function CopyActiveControl() As Boolean
        Dim oForm As Form = Me.ActiveMdiChild
        If oForm IsNot Nothing Then
            Dim oControl As Control = Nothing
            Dim oControlWithFocus As Control = oControl
            oControlWithFocus = oForm.ActiveControl

            ' The clipboard is emptied before the type checks. If no branch copies anything, for
            ' example when a survey view shows another tab, it stays empty and the function
            ' returns False.
            My.Computer.Clipboard.Clear()
            ' Controls are tested before forms, so a focused grid or chart is copied directly. The
            ' survey-view branches only apply when focus is on some other control in those forms.
            If TypeOf oControlWithFocus Is DataGridView Then
                ' simple data grid
                Return CopyDataGridView(oControlWithFocus)
            ElseIf TypeOf oControlWithFocus Is C1.Win.C1FlexGrid.C1FlexGrid Then
                ' FlexGrid DOESN'T Fix column headers on paste to another grid - why?
                Dim oGrid As C1.Win.C1FlexGrid.C1FlexGrid = oControlWithFocus

                Dim sHdr As String = Nothing
                If oGrid.Rows.Fixed > 0 Then
                    Dim c As Integer
                    ' Headers come from row 0 only, for the selected columns, separated by tabs to
                    ' match the tab-separated Clip text.
                    For c = oGrid.Selection.c1 To oGrid.Selection.c2
                        If c > oGrid.Selection.c1 Then sHdr &= vbTab
                        ' Line breaks are removed from header text so the header stays on one
                        ' pasted row.
                        sHdr &= RemoveCRLF(oGrid(0, c))
                    Next

                    ' The line break is added only when some header text was built; an empty
                    ' selection adds no blank line.
                    If sHdr <> vbNullString Then sHdr &= vbCrLf
                End If

                ' Set the text in the clipboard. Use this method to maintain formatting.
                My.Computer.Clipboard.SetText(sHdr & oGrid.Clip)
                Return True
            ElseIf TypeOf oControlWithFocus Is DataVisualization.Charting.Chart Then
                ' simple data chart
                Dim chart As DataVisualization.Charting.Chart = oControlWithFocus
                ' The chart is rendered to BMP in memory and loaded as a Bitmap. The stream is
                ' left open because a Bitmap created from a stream needs that stream for its
                ' lifetime.
                Dim stream As New IO.MemoryStream
                chart.SaveImage(stream, System.Drawing.Imaging.ImageFormat.Bmp)
                Dim bitmap As New Bitmap(stream)
                Clipboard.SetDataObject(bitmap)
                Return True
            ElseIf TypeOf oForm Is frmSurveyView Then
                ' hmmm, none of the app controls want to play nicely with the main form
                Dim oForm2 As frmSurveyView = oForm
                ' Tabs are matched by their Name, so renaming a tab page stops copying from it.
                If oForm2.TabControl.SelectedTab.Name = "TabPageChart" Then
                    ' simple data chart
                    Dim chart As DataVisualization.Charting.Chart = oForm2.Chart1
                    Dim stream As New IO.MemoryStream
                    chart.SaveImage(stream, System.Drawing.Imaging.ImageFormat.Bmp)
                    Dim bitmap As New Bitmap(stream)
                    Clipboard.SetDataObject(bitmap)
                    Return True
                ElseIf oForm2.TabControl.SelectedTab.Name = "TabPageData" Then
                    ' simple data grid
                    Return CopyDataGridView(oForm2.dgvData)
                End If
            ElseIf TypeOf oForm Is frmProSurveyView Then
                ' hmmm, none of the app controls want to play nicely with the main form
                Dim oForm2 As frmProSurveyView = oForm
                If oForm2.TabControl.SelectedTab.Name = "TabPageChart" Then
                    ' simple data chart
                    Dim chart As DataVisualization.Charting.Chart = oForm2.Chart1
                    Dim stream As New IO.MemoryStream
                    chart.SaveImage(stream, System.Drawing.Imaging.ImageFormat.Bmp)
                    Dim bitmap As New Bitmap(stream)
                    Clipboard.SetDataObject(bitmap)
                    Return True
                ElseIf oForm2.TabControl.SelectedTab.Name = "TabPageData" Then
                    ' simple data grid
                    Return CopyDataGridView(oForm2.dgvData)
                End If
            ElseIf TypeOf oForm Is frmPulseSurveyView Then
                ' hmmm, none of the app controls want to play nicely with the main form
                Dim oForm2 As frmPulseSurveyView = oForm
                If oForm2.TabControl.SelectedTab.Name = "TabPageChart" Then
                    ' simple data chart
                    Dim chart As DataVisualization.Charting.Chart = oForm2.Chart1
                    Dim stream As New IO.MemoryStream
                    chart.SaveImage(stream, System.Drawing.Imaging.ImageFormat.Bmp)
                    Dim bitmap As New Bitmap(stream)
                    Clipboard.SetDataObject(bitmap)
                    Return True
                ElseIf oForm2.TabControl.SelectedTab.Name = "TabPageData" Then
                    ' simple data grid
                    Return CopyDataGridView(oForm2.dgvData)
                End If
            Else
                ' just try to copy as text
                If oControlWithFocus Is Nothing Then Return False
                My.Computer.Clipboard.SetText(oControlWithFocus.Text)
                Return True
            End If
        End If
    End Function

    ' Copies the grid's selected cells with their column headers; an empty selection copies nothing
    ' and gives False.
    Private Function CopyDataGridView(ByVal dgv As DataGridView) As Boolean
        dgv.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
        Dim oContent As DataObject = dgv.GetClipboardContent
        If oContent Is Nothing Then Return False
        My.Computer.Clipboard.SetDataObject(oContent)
        Return True
    End Function

#End Region

#Region " Surveys "

    ''' <summary>
    ''' An explicit description takes priority over the list selection. If neither is available
    ''' nothing opens, but the cursor and status bar are still reset.
    ''' </summary>
    Public Sub OpenSurvey(Optional ByVal oSurveyDescription As cSurveyDescription = Nothing)
        CursorWait()
        ShowStatus(AppStrings.Msg8, 0)
        Dim frmSurvey As ISurveyView

        Dim oEntry As cSurveyDescription = Nothing
        If oSurveyDescription IsNot Nothing Then
            oEntry = oSurveyDescription
        ElseIf Me.lstSurveys.SelectedIndex > -1 Then
            oEntry = lstSurveys.SelectedItem
        End If

        If oEntry IsNot Nothing Then
            ' Any logger type other than "SPC Mini" or "SPC Pulse" falls through to the Pro view.
            ' The same test below picks the matching serializer type, so both chains must be
            ' changed together.
            If oEntry.LoggerType = "SPC Mini" Then
                frmSurvey = New frmSurveyView(Me)
            ElseIf oEntry.LoggerType = "SPC Pulse" Then
                frmSurvey = New frmPulseSurveyView()
            Else
                frmSurvey = New frmProSurveyView(Me)
            End If
            frmSurvey.SetMDIParent(Me)
            frmSurvey.SetSurveyListener(mobjSurveyListener)

            Dim strSurveyPath As String = oEntry.Folder

            ' The folder is joined directly to the file name, so Folder must already end with a
            ' path separator. For example, "C:\Surveys\" & "S1" & ".xml" gives
            ' "C:\Surveys\S1.xml".
            Dim objReader As New StreamReader(strSurveyPath & oEntry.FileName & ".xml")
            Dim oSurvey As ISurvey

            ' survey objects are identical to the file's XML - only the root object name changes
            Try
            If oEntry.LoggerType = "SPC Mini" Then
                Dim objSurveySerializer As New System.Xml.Serialization.XmlSerializer(GetType(cSurvey))
                oSurvey = CType(objSurveySerializer.Deserialize(objReader), cSurvey)
                oSurvey.FilePath = strSurveyPath
            ElseIf oEntry.LoggerType = "SPC Pulse" Then
                Dim objSurveySerializer As New System.Xml.Serialization.XmlSerializer(GetType(cPulseSurvey))
                oSurvey = CType(objSurveySerializer.Deserialize(objReader), cPulseSurvey)
                oSurvey.FilePath = strSurveyPath
            Else
                Dim objSurveySerializer As New System.Xml.Serialization.XmlSerializer(GetType(cProSurvey))
                oSurvey = CType(objSurveySerializer.Deserialize(objReader), cProSurvey)
                oSurvey.FilePath = strSurveyPath
            End If
            Finally
                objReader.Close()
            End Try

            ' assign the active survey before assigning options and loading data
            mobjActiveSurvey = oSurvey

            ' THESE OPTIONS USED BY IBusyListener (PROGRESS REPORTING)
            ' AND ISurveyListener (FIRED BY IBusyTask OBJECTS (ASYNC PROGRAMMING))
            ' 23/07/13
            oSurvey.Options = mobjOptions.Clone

            ' load the app tariffs - we have only one set for survey views and survey reports
            ' but this function call allows for the possibility of multiple tariff instances
            Dim oTariffs As cTariffs = gobjTariffManager.Tariffs.Clone()
            ' The bound 2 creates three elements, indexes 0 to 2, each an independent clone of the
            ' app tariffs.
            Dim aTariffs() As cTariffs = New cTariffs(2) {}

            ' the survey object must have its own copy of the app tariffs
            ' if any changes are made then they mustn't apply to the app tariffs
            aTariffs(0) = oTariffs.Clone()
            ' we need additional instances to cope with channel data
            aTariffs(1) = oTariffs.Clone()
            aTariffs(2) = oTariffs.Clone()


            ' Pulse surveys take the whole tariff array. Other surveys take one tariff picked by
            ' TariffID, and the view receives the oTariffs clone rather than aTariffs.
            If TypeOf Me.mobjActiveSurvey Is cPulseSurvey Then
                Dim oPulse As cPulseSurvey = CType(oSurvey, cPulseSurvey)
                ' Load the survey's data
                If oPulse.LoadData(aTariffs) = True Then
                    frmSurvey.ShowView()
                    frmSurvey.SetTariffsEx(aTariffs)
                    frmSurvey.SetSurvey(oSurvey)
                Else
                    DirectCast(frmSurvey, Form).Dispose()
                End If
            Else
                ' Load the survey's data
                If oSurvey.LoadData(oTariffs.GetTariff(oSurvey.TariffID)) = True Then
                    frmSurvey.ShowView()
                    frmSurvey.SetTariffs(oTariffs)
                    frmSurvey.SetSurvey(oSurvey)
                Else
                    DirectCast(frmSurvey, Form).Dispose()
                End If
            End If

            ' Clearing the field detaches this form from the survey's events; the view keeps its
            ' own reference through SetSurvey.
            mobjActiveSurvey = Nothing

        End If


        CursorDefault()
        ShowStatus(Nothing, -1)

    End Sub

#End Region

#Region " MDI Methods "

    ' updates the message in the status bar
    ' and updates the progress bar, if present
    Private Sub ShowStatus(ByVal strMsg As String, ByVal nPercent As Short)

        ' resize the message if necessary
        StatusStrip1.Items("Message").AutoSize = True

        ' In VB, Nothing and "" both equal vbNullString, so either one hides the message.
        If strMsg = vbNullString Then
            StatusStrip1.Items("Message").Visible = False
        Else
            StatusStrip1.Items("Message").Visible = True
        End If

        ' The text is only set and the strip refreshed when the message changes, which avoids a
        ' repaint on every progress update.
        If strMsg <> StatusStrip1.Items("Message").Text Then
            StatusStrip1.Items("Message").Text = strMsg
            ' refresh status bar
            Me.StatusStrip1.Refresh()
        End If


        ' A negative percent hides the progress bar; OpenSurvey passes -1 when it finishes.
        If nPercent < 0 Then
            Me.ProgressBar.Visible = False
        Else
            Me.ProgressBar.Visible = True

            ShowProgressPercent(nPercent)

            ' refresh progress bar
            Me.ProgressBar.ProgressBar.Refresh()
            ' refresh status bar
            Me.StatusStrip1.Refresh()
        End If

        ' DoEvents lets the status strip paint while the caller keeps the UI thread busy, but it
        ' also lets other queued UI events run here.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub ShowProgressPercent(ByVal nPercent As Short)
        'update the progress bar rectangle and text
        If nPercent > Me.ProgressBar.Maximum Then
            nPercent = Me.ProgressBar.Maximum
        ElseIf nPercent < Me.ProgressBar.Minimum Then
            nPercent = Me.ProgressBar.Minimum
        End If

        Me.ProgressBar.Value = nPercent
    End Sub

#End Region

#Region " Loggers "

    Private Sub SetView(ByVal bShowSurveys As Boolean, ByVal bShowLoggers As Boolean)

        ' The split container is hidden only when both panes are off. Panel2 holds the survey list
        ' and Panel1 holds the logger tree.
        Me.SplitContainer2.Visible = bShowSurveys Or bShowLoggers

        Me.SplitContainer2.Panel2Collapsed = Not bShowSurveys
        Me.mnuViewList.Checked = bShowSurveys

        Me.SplitContainer2.Panel1Collapsed = Not bShowLoggers
        Me.mnuViewLoggers.Checked = bShowLoggers

    End Sub



    Private Sub DiscoverLoggers()
        If mfrmBluetooth IsNot Nothing Then
            ' This records Bluetooth as the last node scanned before discovery begins.
            My.Settings("LastNodeScanned") = "Bluetooth"

            ' first time round we want to discover loggers
            mbUserInitiatedDiscovery = True
            ' start a discovery
            mfrmBluetooth.DiscoverDevices()
            ' switch to discovery mode
            mfrmBluetooth.SetSearchMode()
            ' show the search window
            mfrmBluetooth.ShowDialog()
            ' Retry opens status, OK opens survey setup and Yes starts a download. Cancel and No
            ' do nothing, and these mappings must match the results frmBluetooth returns.
            Select Case mfrmBluetooth.DialogResult
                Case Windows.Forms.DialogResult.Retry
                    ' notice we ALWAYS retry AFTER discovery, NEVER after status
                    ' status always leads back to frmBluetooth by exiting with Cancel!
                    ' no need to call DoEvents with ShowDialog
                    ShowLoggerStatus()
                Case Windows.Forms.DialogResult.OK
                    ' SetUoSurvey will return to frmBlueTooth with Cancel
                    SetUpSurvey()
                Case Windows.Forms.DialogResult.Yes
                    DownloadLogger()
                Case Else
                    ' DialogResult.Cancel or DialogResult.No
                    ' Cancel always exits form frmBluetooth
                    ' No, only ever happens on error after form has closed down
            End Select
            ' The scan timer is re-enabled whatever the dialog returned.
            mfrmBluetooth.tmrScan.Enabled = True
        End If
    End Sub

    Private Sub SetUpSurvey()

        Dim oEntity As Object = GetSelectedLogger()
        If oEntity IsNot Nothing Then
            ' 14/10/14 changed to allow bluetooth to be periodically scanned
            If Me.mfrmBluetooth IsNot Nothing Then
                ' Bluetooth, COM and USB polling are suspended while a modal dialog talks to the
                ' logger and resumed after it closes. The Bluetooth form may be Nothing, but the
                ' COM and USB forms are always dereferenced.
                Me.mfrmBluetooth.SuspendDiscovery()
            End If
            Me.mfrmCOMPort.SuspendComms()
            Me.mfrmUSB.SuspendScan()

            ' TypeOf matches any ILogger, while the RENLABEX branch below needs the exact cRENLABEX type.
            If TypeOf oEntity Is ILogger Then
                Dim oLogger As ILogger = oEntity
                ' This is always False here; the setup forms receive it unchanged.
                Dim bResetLogger As Boolean = False

                ' default to a new survey
                Select Case oLogger.LoggerType
                    Case MiviVo.LoggerType.SPCPro
                        Dim oMax As cSPMax2 = oLogger
                        ' The status refresh comes before IsMark2 is read, so the Mark 2 test sees
                        ' current logger state.
                        oMax.RefreshStatus()
                        If oMax.IsMark2 Then
                            Dim frm As New frmSetUpSurveySPC2
                            frm.SetLogger(oLogger, bResetLogger)
                            frm.ShowDialog()
                            frm.Dispose()
                        Else
                            Dim frm As New frmSetUpSurveyNew
                            frm.SetLogger(oLogger, bResetLogger)
                            frm.ShowDialog()
                            frm.Dispose()
                        End If
                    Case Else
                        Dim frm As New frmSetUpSurveyNew
                        frm.SetLogger(oLogger, bResetLogger)
                        frm.ShowDialog()
                        frm.Dispose()
                End Select
            ElseIf oEntity.GetType.Equals(GetType(cRENLABEX)) Then
                Dim oRENLABEX As cRENLABEX = CType(oEntity, cRENLABEX)
                Dim frm As New frmSetUpRENLABEX
                frm.SetRENLABEX(oRENLABEX)
                frm.ShowDialog()
                frm.Dispose()
                frm = Nothing
            End If

            If Me.mfrmBluetooth IsNot Nothing Then
                Me.mfrmBluetooth.AllowDiscovery(True)
            End If
            Me.mfrmCOMPort.SetFoundMode()
            Me.mfrmUSB.StartScan()
        End If

    End Sub

    Private Sub ShowLoggerStatus()
        Dim oEntity As Object = GetSelectedLogger()
        If oEntity IsNot Nothing Then
            ' 14/10/14 changed to allow bluetooth to be periodically scanned
            If Me.mfrmBluetooth IsNot Nothing Then
                Me.mfrmBluetooth.SuspendDiscovery()
            End If
            Me.mfrmCOMPort.SuspendComms()
            Me.mfrmUSB.SuspendScan()

            ' GetType.Equals matches the exact class only, so a subclass of cLogger, cSPMax2, cSPP
            ' or cRENLABEX reaches none of these branches.
            If oEntity.GetType.Equals(GetType(cLogger)) Then
                Dim oLogger As cLogger = CType(oEntity, cLogger)

                Dim frm As New frmStatus
                frm.SetLogger(oLogger)
                frm.ShowDialog()

                ' solves a problem where the treenode for this logger is not updated after its nam is changed
                Select Case oLogger.LoggerType
                    ' Only USB Mini nodes are renamed, and only after the status dialog closes,
                    ' because the name may have been changed inside it. The Pro case does nothing.
                    Case MiviVo.LoggerType.SPCMiniUSB
                        ' update tree node
                        Dim oParent As TreeNode = Me.treeLoggers.Nodes(0)
                        If oParent.Nodes.ContainsKey("USB") Then
                            ' The node key is the serial number passed through Val and Format,
                            ' which drops leading zeros: "00123" becomes "123". The node must have
                            ' been keyed the same way when it was added.
                            If oParent.Nodes("USB").Nodes.ContainsKey(Format(Val((oLogger.SerialNumber)), "")) Then
                                oParent.Nodes("USB").Nodes(Format(Val((oLogger.SerialNumber)), "")).Text = oLogger.LoggerName
                            End If
                        End If
                    Case MiviVo.LoggerType.SPCPro
                End Select

                frm.Dispose()


            ElseIf oEntity.GetType.Equals(GetType(cSPMax2)) Then
                Dim oLogger As cSPMax2 = CType(oEntity, cSPMax2)
                Dim frm As New frmStatusSPMax
                frm.SetLogger(oLogger)
                frm.ShowDialog()
                frm.Dispose()
            ElseIf oEntity.GetType.Equals(GetType(cSPP)) Then
                Dim oLogger As cSPP = CType(oEntity, cSPP)

                Dim frm As New frmStatus
                frm.SetLogger(oLogger)
                frm.ShowDialog()
                frm.Dispose()

            ElseIf oEntity.GetType.Equals(GetType(cRENLABEX)) Then
                Dim oRENLABEX As cRENLABEX = CType(oEntity, cRENLABEX)
                Dim frm As New frmStatusRENLABEX
                frm.SetRENLABEX(oRENLABEX)
                frm.ShowDialog()
                frm.Dispose()
            End If

            If Me.mfrmBluetooth IsNot Nothing Then
                Me.mfrmBluetooth.AllowDiscovery(True)
            End If
            Me.mfrmCOMPort.SetFoundMode()
            Me.mfrmUSB.StartScan()
        End If

    End Sub

    Private Sub ShowLoggerReadings()
        Dim oEntity As Object = GetSelectedLogger()
        If oEntity IsNot Nothing Then
            ' 14/10/14 changed to allow bluetooth to be periodically scanned
            If Me.mfrmBluetooth IsNot Nothing Then
                Me.mfrmBluetooth.SuspendDiscovery()
            End If
            Me.mfrmCOMPort.SuspendComms()
            Me.mfrmUSB.SuspendScan()

            If oEntity.GetType.Equals(GetType(cSPMax2)) Then
                Dim oLogger As cSPMax2 = CType(oEntity, cSPMax2)
                Dim frm As New frmReadings
                frm.SetLogger(oLogger)
                frm.ShowDialog()
                frm.Dispose()
            ElseIf oEntity.GetType.Equals(GetType(cSPP)) Then
                Dim oLogger As cSPP = CType(oEntity, cSPP)
                Dim frm As New frmReadingsSPP
                frm.SetLogger(oLogger)
                frm.ShowDialog()
                frm.Dispose()
            End If

            If Me.mfrmBluetooth IsNot Nothing Then
                Me.mfrmBluetooth.AllowDiscovery(True)
            End If
            Me.mfrmCOMPort.SetFoundMode()
            Me.mfrmUSB.StartScan()
        End If

    End Sub

    ' returns a cLogger or a cRENLABEX if a logger or RENLABEX is currently selected
    ' returns Nothing otherwise
    Private Function GetSelectedLogger() As Object
        Dim oEntity As Object

        ' find selected node
        Dim oNode As TreeNode = Me.treeLoggers.SelectedNode

        ' if valid node
        If oNode IsNot Nothing Then
            ' if a bluetooth logger/RENLABEX is currently selected then do it
            If oNode.ImageKey = "Logger" Then
                ' A "Logger" node must have a parent; its text decides which scanner owns it.
                ' Anything not under Bluetooth or USB is taken from the COM port form, which
                ' ignores the node's Tag.
                If oNode.Parent.Text = "Bluetooth" Then
                    ' retrieve the selected logger from the cBluetooth object in frmBluetooth
                    oEntity = Me.mfrmBluetooth.GetLogger(oNode.Tag)
                ElseIf oNode.Parent.Text = "USB" Then
                    ' retrieve the selected logger from the cUSB object in frmUSB
                    oEntity = Me.mfrmUSB.GetLogger(1, oNode.Tag)
                Else
                    ' The messy way, but ... retrieve the selected logger from
                    ' the cCOMPort object in frmCOMPort
                    oEntity = Me.mfrmCOMPort.GetLogger()
                End If

            ElseIf oNode.ImageKey = "SPP" Then
                ' retrieve the selected logger from the cUSB object in frmUSB
                oEntity = Me.mfrmUSB.GetLogger(4, oNode.Tag)
            ElseIf oNode.ImageKey = "SPCPro" Then
                ' retrieve the selected logger from the cUSB object in frmUSB
                oEntity = Me.mfrmUSB.GetLogger(3, oNode.Tag)
            ElseIf oNode.ImageKey = "RENLABEX" Then
                ' retrieve the selected logger from the cUSB object in frmUSB
                oEntity = Me.mfrmUSB.GetLogger(5, oNode.Tag)
            Else
                ' if it's not a logger and it's not a Datum then don't do anything
                Return Nothing
            End If
        Else
            ' if NO logger is currently selected then don't do anything
            Return Nothing
        End If

        ' The numeric first argument to frmUSB.GetLogger differs per node image key and must stay
        ' paired with the key it serves.
        Return oEntity

    End Function

    Private Sub DownloadLogger(Optional ByVal oLogger As ILogger = Nothing)
        Dim oEntity As Object

        Dim strFolder As String = Me.cboSurveyFolders.SelectedItem

        ' This check returns before any scanning is suspended, so there is nothing to resume. If
        ' 'Samples' is the only folder, the folder dialog opens so the user can add another.
        If strFolder = "Samples" Then
            MsgBox("Saving a survey in the 'Samples' folder is not permitted. Please choose another location for your download", MsgBoxStyle.Exclamation)
            If Me.cboSurveyFolders.Items.Count = 1 Then
                btnSurveyFolders_Click(Nothing, Nothing)
            End If
            Return
        End If

        ' always set DownloadMode to 1 for SPP logger that's not downloaded from the FTP site
        ' connect / disconnect will have already disconnected from the previously SPP selected
        ' so it won't be a problem opening the comms routine again
        ' in this way we won't have to disconnect a logger afterwards

        ' suspend all devices before entering the download form
        ' 14/10/14 changed to allow bluetooth to be periodically scanned
        If Me.mfrmBluetooth IsNot Nothing Then
            Me.mfrmBluetooth.SuspendDiscovery()
        End If
        Me.mfrmCOMPort.SuspendComms()
        Me.mfrmUSB.SuspendScan()

        oEntity = GetSelectedLogger()

        ' When no logger is passed in, the selected entity is forced to Direct mode through a
        ' late-bound call. A logger passed in keeps its own DownloadMode, which the later type
        ' branches then test.
        If oLogger Is Nothing Then
            ' is it a logger?
            If oEntity IsNot Nothing Then
                oEntity.DownloadMode = MiviVo.LoggerDownloadMode.Direct
            End If
        Else
            oEntity = oLogger
        End If

        If oEntity IsNot Nothing Then
            If oEntity.GetType.Equals(GetType(cLogger)) Then

                Dim oLoggers As New cLoggers
                oLoggers.Add(CType(oEntity, cLogger))


                ' the call to the download form will fail if the survey already exists
                ' FINE so just change the name and inform user
                Dim oSurvey As cSurvey = New cSurvey()
                oSurvey.SurveyName = AppStrings.SurveyCommonNewSurvey

                Dim frm As New frmDownload()

                ' NEW MULTI-DOWNLOAD FORM
                frm.SetSurvey(oSurvey)
                frm.SetLoggers(oLoggers)
                frm.ShowDialog()

                If frm.DialogResult = DialogResult.OK Then
                    System.Windows.Forms.Application.DoEvents()
                    oSurvey = frm.GetSurvey
                    ' THESE OPTIONS USED BY IBusyListener (PROGRESS REPORTING)
                    ' AND ISurveyListener (FIRED BY IBusyTask OBJECTS (ASYNC PROGRAMMING))
                    ' 23/07/13
                    oSurvey.Options = mobjOptions.Clone

                    ' get the current survey folder
                    Dim strSurveyFolder As String = GetCurrentSurveyFolderPath()

                    oSurvey.SaveAs(strSurveyFolder, False)

                    ' The survey is saved first; the list then gets its description, and the
                    ' returned index is used to select it.
                    Dim intNewIndex As Integer = lstSurveys.Items.Add(oSurvey.GetDescription)

                    If frm.chkBoxView.Checked Then
                        lstSurveys.SelectedIndex = intNewIndex
                        ' OpenSurvey with no argument reads lstSurveys.SelectedItem, so the new
                        ' entry must be selected first or a different survey would open.
                        OpenSurvey()
                    End If

                End If

                frm.Dispose()

                CursorDefault()
            ElseIf oEntity.GetType.Equals(GetType(cSPMax2)) Then
                Dim oMax As cSPMax2 = CType(oEntity, cSPMax2)

                ' Status is refreshed from the logger only in Direct mode; HasData is then read
                ' from whatever state the object holds.
                If oMax.DownloadMode = MiviVo.LoggerDownloadMode.Direct Then
                    oMax.RefreshStatus()
                End If
                If oMax.HasData Then
                    ' the call to the download form will fail if the survey already exists
                    Dim oSurvey As cProSurvey = New cProSurvey()
                    oSurvey.SurveyName = AppStrings.SurveyCommonNewSurvey

                    Dim frm As New frmDownloadSPMax()
                    frm.SetSurvey(oSurvey)
                    frm.SetLogger(oMax)
                    frm.ShowDialog()

                    If frm.DialogResult = DialogResult.OK Then
                        System.Windows.Forms.Application.DoEvents()
                        oSurvey = frm.GetSurvey
                        ' we would rather forhet about these infos later on
                        oSurvey.InitialConnectionInfo = oSurvey.ConnectionInfo.Clone
                        ' THESE OPTIONS USED BY IBusyListener (PROGRESS REPORTING)
                        ' AND ISurveyListener (FIRED BY IBusyTask OBJECTS (ASYNC PROGRAMMING))
                        ' 23/07/13
                        oSurvey.Options = mobjOptions.Clone

                        ' get the current survey folder
                        Dim strSurveyFolder As String = GetCurrentSurveyFolderPath()

                        oSurvey.SaveAs(strSurveyFolder, False)

                        Dim intNewIndex As Integer = lstSurveys.Items.Add(oSurvey.GetDescription)

                        If frm.chkBoxView.Checked Then
                            lstSurveys.SelectedIndex = intNewIndex
                            OpenSurvey()
                        End If
                    End If

                    frm.Dispose()

                    CursorDefault()
                Else
                    MsgBox(AppStrings.Msg9, MsgBoxStyle.Exclamation)
                End If

            ElseIf oEntity.GetType.Equals(GetType(cSPP)) Then
                Dim oPDA As cSPP = CType(oEntity, cSPP)

                ' OrElse short-circuits: an FTP-site download never calls RefreshStatus, so the
                ' logger is not contacted. A direct download only goes ahead if the status refresh
                ' returns True; otherwise nothing is shown.
                If oEntity.DownloadMode = MiviVo.LoggerDownloadMode.FTPSite OrElse oPDA.RefreshStatus(1) Then
                    ' the call to the download form will fail if the survey already exists
                    Dim oSurvey As cPulseSurvey = New cPulseSurvey()

                    Dim frm As New frmDownloadSPP()
                    frm.SetSurvey(oSurvey)
                    frm.SetLogger(oPDA)
                    frm.ShowDialog()

                    If frm.DialogResult = DialogResult.OK Then
                        System.Windows.Forms.Application.DoEvents()
                        oSurvey = frm.GetSurvey
                        ' THESE OPTIONS USED BY IBusyListener (PROGRESS REPORTING)
                        ' AND ISurveyListener (FIRED BY IBusyTask OBJECTS (ASYNC PROGRAMMING))
                        ' 23/07/13
                        oSurvey.Options = mobjOptions.Clone

                        ' get the current survey folder
                        Dim strSurveyFolder As String = GetCurrentSurveyFolderPath()

                        oSurvey.SaveAs(strSurveyFolder, False)

                        ' save the CURRENT channel defaults - this will be picked up in my Media routines
                        frm.SaveChannelDefaults()
                        Dim intNewIndex As Integer = lstSurveys.Items.Add(oSurvey.GetDescription)

                        If frm.chkBoxView.Checked Then
                            lstSurveys.SelectedIndex = intNewIndex
                            OpenSurvey()
                        End If

                    End If

                    frm.Dispose()

                    CursorDefault()
                End If

            End If

        Else
            MsgBox("No logger selected to download.", MsgBoxStyle.Exclamation)
        End If

        If Me.mfrmBluetooth IsNot Nothing Then
            Me.mfrmBluetooth.AllowDiscovery(True)
        End If
        Me.mfrmCOMPort.SetFoundMode()
        Me.mfrmUSB.StartScan()

    End Sub

#Region " Bluetooth "

    Private Sub DoLoggerAction()

        ' switch to logger mode
        Me.mfrmBluetooth.SetFoundMode()
        ' show the search window
        Me.mfrmBluetooth.ShowDialog()
        ' This uses the same result mapping as DiscoverLoggers, but it shows the form in found
        ' mode and leaves the scan timer alone.
        Select Case Me.mfrmBluetooth.DialogResult
            Case Windows.Forms.DialogResult.Retry
                ' notice we ALWAYS retry AFTER discovery, NEVER after status
                ' status always leads back to frmBluetooth by exiting with Cancel!
                ' no need to call DoEvents with ShowDialog
                ShowLoggerStatus()
            Case Windows.Forms.DialogResult.OK
                ' SetUoSurvey will return to frmBlueTooth with Cancel
                SetUpSurvey()
            Case Windows.Forms.DialogResult.Yes
                DownloadLogger()
            Case Else
                ' DialogResult.Cancel or DialogResult.No
                ' Cancel always exits form frmBluetooth
                ' No, only ever happens on error after form has closed down
        End Select

    End Sub

    Private Sub TimerStart()
        ' start the scan when this function is called
        mfrmBluetooth.tmrScan.Enabled = True

    End Sub

#End Region


    Private Sub AddTreeNode(ByVal strKey As String, ByVal strName As String)
        Dim oParent As TreeNode

        ' this should be called from InitializeTree, if not already done
        ' otherwise I won't be able to find this child
        oParent = Me.treeLoggers.Nodes("PC")
        ' The "PC" root must already exist; the Bluetooth group beneath it is created on demand.
        If Not oParent.Nodes.ContainsKey("Bluetooth") Then
            AddBluetoothNode()
        End If

        ' get new node's parent
        oParent = Me.treeLoggers.Nodes("PC").Nodes("Bluetooth")

        ' if the dsp name has been changed then add a logger node
        ' otherwise it exists in the internal device list
        If strName <> strKey Then
            oParent.Nodes.Add(strKey, strName, "Logger", "Logger")
            oParent.Nodes(strKey).Tag = strKey
            Beep()
            ' select it if no logger currently selected
            If Me.treeLoggers.SelectedNode Is Nothing OrElse Me.treeLoggers.SelectedNode.ImageKey <> "Logger" Then
                Me.treeLoggers.SelectedNode = oParent.Nodes(strKey)
            End If
        ElseIf Not oParent.Nodes.ContainsKey(strKey) Then
            ' not sure, but it's so close to the detected device name that it's just been found
            ' get new node's parent
            oParent.Nodes.Add(strKey, strName, "Bluetooth", "Bluetooth")
        End If


        ' make sure parent is expanded
        If Not oParent.IsExpanded Then oParent.Expand()

    End Sub

    Private Sub ClearTree()
        Dim oParent As TreeNode

        ' get the logger's parent node
        oParent = Me.treeLoggers.Nodes("PC")

        ' delete all bluetooth loggers nodes
        If oParent.Nodes.ContainsKey("Bluetooth") Then
            ' Only the child nodes are removed; the Bluetooth group node itself stays in the tree.
            With oParent.Nodes("Bluetooth").Nodes
                .Clear()
            End With
        End If
    End Sub

    Private Sub DeviceLost(ByVal strKey As String)
        Dim oParent As TreeNode
        Dim oNode As TreeNode

        ' retrieve the logger's tree node
        oParent = Me.treeLoggers.Nodes(0)

        ' only remove if it already exists
        oNode = oParent.Nodes("Bluetooth")
        If oNode IsNot Nothing Then
            If oNode.Nodes.ContainsKey(strKey) Then
                oNode.Nodes.RemoveByKey(strKey)
            End If
        End If

    End Sub

    ' the user has renamed the selected logger
    ' update the groupname on the treeview
    Private Sub mfrmBluetooth_LoggerNameChanged(ByVal strNewName As String, ByVal strLoggerKey As String) Handles mfrmBluetooth.LoggerNameChanged
        Dim oParent As TreeNode = Me.treeLoggers.Nodes(0).Nodes("Bluetooth")
        ' dont do anything if there was an error
        If strNewName <> vbNullString Then
            If oParent IsNot Nothing Then
                ' we retrieve it via the logger key
                If oParent.Nodes.ContainsKey(strLoggerKey) Then
                    oParent.Nodes(strLoggerKey).Text = strNewName
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Invoke marshals the tree change onto the UI thread that owns treeLoggers.
    ''' </summary>
    Private Sub mfrmBluetooth_NetworkFound() Handles mfrmBluetooth.NetworkFound
        Dim oDel As NetworkFoundHandler = AddressOf AddBluetoothNode
        Me.treeLoggers.Invoke(oDel)
    End Sub

    Private Sub mfrmBluetooth_NetworkLost() Handles mfrmBluetooth.NetworkLost
        Dim oDel As NetworkLostHandler = AddressOf RemoveBluetoothNode
        Me.treeLoggers.Invoke(oDel)
    End Sub

    Private Sub mfrmBluetooth_ClearDevices() Handles mfrmBluetooth.ClearDevices
        Dim oDel As ClearTreeHandler = AddressOf ClearTree
        Me.treeLoggers.Invoke(oDel)
    End Sub

    ''' <summary>
    ''' Bluetooth events arrive off the UI thread. Invoke runs the tree update on the UI thread and
    ''' blocks the caller until it finishes.
    ''' </summary>
    Private Sub mfrmBluetooth_DeviceFound(ByVal strKey As String, ByVal strName As String) Handles mfrmBluetooth.DeviceFound
        Dim oArgs(1) As Object, oDel As AddTreeNodeHandler
        oArgs(0) = strKey
        oArgs(1) = strName
        oDel = AddressOf AddTreeNode
        Me.treeLoggers.Invoke(oDel, oArgs)

        ' do the action here
        If Not Me.mfrmBluetooth.Visible AndAlso Not IsFormTypeVisible(GetType(frmStatus)) AndAlso Not IsFormTypeVisible(GetType(frmSetUpSurveyNew)) AndAlso Not IsFormTypeVisible(GetType(frmSetUpSurveySPC2)) AndAlso Not IsFormTypeVisible(GetType(frmDownloadSPP)) AndAlso Not (strKey = strName) Then
            Dim oDel2 As DoLoggerActionHandler
            oDel2 = AddressOf DoLoggerAction
            Me.Invoke(oDel2)
        End If

    End Sub

    Private Function IsFormTypeVisible(ByVal oType As Type) As Boolean
        For Each oOpen As Form In System.Windows.Forms.Application.OpenForms
            If oType.IsInstanceOfType(oOpen) AndAlso oOpen.Visible Then Return True
        Next
        Return False
    End Function

    Private Sub mfrmBluetooth_DeviceLost(ByVal strKey As String) Handles mfrmBluetooth.DeviceLost
        ' removal from the tree does not need a delegate to work
        ' but it does prevent a crash
        Dim oArgs(0) As Object, oDel As DeviceLostHandler
        oArgs(0) = strKey
        oDel = AddressOf DeviceLost
        Me.treeLoggers.Invoke(oDel, oArgs)
    End Sub

    ''' <summary>
    ''' The scan timer is restarted on the UI thread, whether or not the discovery was started by
    ''' the user.
    ''' </summary>
    Private Sub mfrmBluetooth_DiscoveryCompleted() Handles mfrmBluetooth.DiscoveryCompleted
        If mbUserInitiatedDiscovery Then
            mbUserInitiatedDiscovery = False
        End If

        Dim ostarttimer As TimerStartHandler = AddressOf TimerStart
        Me.Invoke(ostarttimer)

    End Sub


#End Region

#Region " Menus "

#End Region


End Class
