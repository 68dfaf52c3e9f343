Imports System.Windows.Forms
Imports GarviFen

''' <summary>
''' The main window's own jobs, run on a data folder of
''' its own: XDG_CONFIG_HOME points the per-user application data folder (modMain.GetDataPath) into
''' a temporary folder. The settings go back to their defaults afterwards.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    Private ReadOnly m_Root As String = Path.Combine(Path.GetTempPath(), "main-" & Guid.NewGuid().ToString("N")) & "/"
    Private ReadOnly m_ConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

    Public Sub New()
        Directory.CreateDirectory(m_Root & "Languages")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_Root & "config")
        gFileCulture = New Globalization.CultureInfo("en-GB")
        LanguageLibrary.Initialise(m_Root & "Languages", New ApplicationStrings(), "English")
        gobjStartLog = New cAppLog()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the default instance leaves the next test a new main window.
        MiviVo.My.MyProject.Forms.frmMDIMain = Nothing
        MiviVo.My.MySettings.Default.Reset()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_ConfigHome)
        Directory.Delete(m_Root, True)
    End Sub

    ''' <summary>Answers the next modal dialog of the given kind from a timer, which ticks inside
    ''' the dialog's own message loop; the dialog is closed even if the answer fails.</summary>
    Friend Shared Sub AnswerNextDialog(isIt As Func(Of Form, Boolean), answer As Action(Of Form))
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If f.Visible AndAlso f.Modal AndAlso isIt(f) Then
                        tmr.Stop()
                        tmr.Dispose()
                        Try
                            answer(f)
                        Finally
                            If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                        End Try
                        Exit For
                    End If
                Next
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>Shows the main window as the program starts it (My.Forms' instance, which other
    ''' forms read).</summary>
    Private Shared Function ShowMainWindow() As frmMDIMain
        ' The language chosen in Options; the Languages folder beside the test host has no file,
        ' and Load ends the program when it must pick one from there.
        MiviVo.My.MySettings.Default.LanguageSet = True
        MiviVo.My.MySettings.Default.Language = "English"
        Dim frm As frmMDIMain = MiviVo.My.MyProject.Forms.frmMDIMain
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Lets the FTP worker that Load starts finish, then File > Exit.</summary>
    Private Shared Sub CloseMainWindow(frm As frmMDIMain)
        Dim dEnd As Date = Now.AddSeconds(8)
        While frm.WorkerFTP.IsBusy And Now < dEnd
            Application.DoEvents()
        End While
        Application.DoEvents()
        frm.mnuFileExit.PerformClick()
        Assert.False(frm.Visible)
    End Sub

    Friend Shared Function IsMessageBox(f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    Private Shared Sub WriteSurvey(sFolder As String, sFile As String, sName As String, sType As String)
        File.WriteAllText(sFolder & sFile & ".xml", "<?xml version=""1.0""?><cSurvey><LoggerType>" & sType & "</LoggerType>" &
            "<LoggerSerialNumber>77</LoggerSerialNumber><LogStartDate>2020-03-01T10:00:00</LogStartDate>" &
            "<FileName>" & sFile & "</FileName><SurveyName>" & sName & "</SurveyName></cSurvey>")
        File.WriteAllText(sFolder & sFile & ".csv", "1,2,3,")
    End Sub

    ''' <summary>A fresh start writes SurveyFolders.txt with My Surveys (the default) and
    ''' Samples and makes both folders; the Find Survey dialog's folders are saved over the old
    ''' file and read back.</summary>
    <Fact>
    Public Sub SurveyFolderFileIsMadeOnAFreshStartThenRewrittenAndReadBack()
        Dim sFile As String = GetDataPath() & "SurveyFolders.txt"
        Assert.StartsWith(m_Root & "config/", GetDataPath())

        Dim oManager As New cSurveyManager()
        Dim oFolders() As cSurveyManager.SurveyFolder = oManager.GetSurveyFolders()
        Assert.Equal({"My Surveys", "Samples"}, oFolders.Select(Function(f) f.DisplayName))
        Assert.True(Directory.Exists(oFolders(0).Path) And Directory.Exists(oFolders(1).Path))
        Assert.Equal({"DisplayName|Path|IsDefault", "My Surveys|" & oFolders(0).Path & "|True", "Samples|" & oFolders(1).Path & "|False"},
                     File.ReadAllLines(sFile))

        ' As frmMDIMain.btnSurveyFolders_Click saves what the dialog returns.
        ReDim Preserve oFolders(2)
        oFolders(0).IsDefault = False
        oFolders(2) = New cSurveyManager.SurveyFolder With {.DisplayName = "Site A", .Path = m_Root & "Site A", .IsDefault = True}
        oManager.SetSurveyFolders(oFolders)
        oManager.Save()

        Dim oRead As New cSurveyManager()
        Assert.Equal("Site A", oRead.GetDefaultFolderName())
        Assert.Equal(m_Root & "Site A", oRead.GetDefaultFolderPath())
        Assert.Equal(oFolders(1).Path, oRead.GetFolderPath("Samples"))
        Assert.Equal(3, File.ReadAllLines(sFile).Length - 1)
    End Sub

    ''' <summary>A line that cannot be read gives the defaults in memory and leaves the file as it
    ''' is; with no folder marked default the first is taken, and the combo selects the last one
    ''' marked.</summary>
    <Fact>
    Public Sub FolderFileRulesForBadLinesAndDefaults()
        Dim sFile As String = GetDataPath() & "SurveyFolders.txt"
        File.WriteAllText(sFile, "DisplayName|Path|IsDefault" & vbCrLf & "Broken|/nowhere" & vbCrLf)
        Dim oManager As New cSurveyManager()
        Assert.Equal("My Surveys", oManager.GetDefaultFolderName())
        Assert.Equal("Broken|/nowhere", File.ReadAllLines(sFile)(1))
        Assert.Equal(String.Empty, oManager.GetFolderPath("Broken"))
        ' Save then writes the defaults over it.
        oManager.Save()
        Assert.Equal("My Surveys", File.ReadAllLines(sFile)(1).Split("|"c)(0))

        File.WriteAllText(sFile, "DisplayName|Path|IsDefault" & vbCrLf & "A|/a|False" & vbCrLf & "B|/b|False" & vbCrLf)
        oManager = New cSurveyManager()
        Assert.Equal("A", oManager.GetDefaultFolderName())
        Assert.Equal("/a", oManager.GetDefaultFolderPath())

        File.WriteAllText(sFile, "DisplayName|Path|IsDefault" & vbCrLf & "A|/a|True" & vbCrLf & "B|/b|True" & vbCrLf)
        Using cbo As New ComboBox()
            oManager = New cSurveyManager()
            oManager.PopulateFoldersCombo(cbo)
            Assert.Equal("B", cbo.SelectedItem)
            Assert.Equal("A", oManager.GetDefaultFolderName())
        End Using

        ' Find Survey with every folder removed saves the header alone.
        File.WriteAllText(sFile, "DisplayName|Path|IsDefault" & vbCrLf)
        oManager = New cSurveyManager()
        Assert.Null(oManager.GetDefaultFolderName())
        Assert.Null(oManager.GetDefaultFolderPath())
        Assert.Equal(String.Empty, oManager.GetFolderPath("A"))
        ' An FTP sync then finds no stored survey of a logger.
        Dim oDesc As New cSurveyDescription("") With {.LoggerSerial = "77"}
        Dim aArgs As Object() = {oDesc, True}
        Using frm As New frmMDIMain()
            GetType(frmMDIMain).GetMethod("m_FTPServer_QueryFileExist", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, aArgs)
        End Using
        Assert.False(CBool(aArgs(1)))

        ' A folder named with "|" is read back whole.
        oManager.SetSurveyFolders({New cSurveyManager.SurveyFolder With {.DisplayName = "Site A | Boiler", .Path = "/a", .IsDefault = True}})
        oManager.Save()
        Assert.Equal("Site A | Boiler", New cSurveyManager().GetDefaultFolderName())
    End Sub

    ''' <summary>Choosing a folder in the main window's box lists the surveys of its
    ''' .xml files by name (a file that is not a survey is left out); File > Delete keeps a sample
    ''' survey and deletes another after the question is answered Yes; Find Survey's Set Default
    ''' does nothing with no folder selected and sets the selected folder as the default.</summary>
    <Fact>
    Public Sub ChoosingAFolderListsItsSurveysAndSamplesCannotBeDeleted()
        Dim sSamples As String = GetDataPath() & "Surveys/Samples/"
        Directory.CreateDirectory(sSamples)
        WriteSurvey(sSamples, "Mini1", "SPC Mini Sample Survey 1", "SPC Mini")
        WriteSurvey(sSamples, "Office", "Office", "SPC Pro")
        File.WriteAllText(sSamples & "Notes.xml", "<notes>")

        Dim frm As frmMDIMain = ShowMainWindow()
        Assert.Equal("My Surveys", frm.cboSurveyFolders.SelectedItem)
        Assert.Equal(0, frm.lstSurveys.Items.Count)

        frm.cboSurveyFolders.SelectedItem = "Samples"
        Dim oItems As List(Of cSurveyDescription) = frm.lstSurveys.Items.Cast(Of cSurveyDescription)().ToList()
        Assert.Equal({"Office", "SPC Mini Sample Survey 1"}, oItems.Select(Function(d) d.SurveyName))
        Assert.Equal({"SPC Pro", "SPC Mini"}, oItems.Select(Function(d) d.LoggerType))
        Assert.Equal(#3/1/2020 10:00:00 AM#, oItems(0).StartDate)

        ' The sample is kept, even with Yes given to whatever message comes up.
        frm.lstSurveys.SelectedIndex = 1
        Dim bAsked As Boolean = False
        AnswerNextDialog(AddressOf IsMessageBox, Sub(f)
                                                     bAsked = True
                                                     f.DialogResult = DialogResult.Yes
                                                 End Sub)
        frm.mnuFileDelete.PerformClick()
        Assert.True(bAsked)
        Assert.True(File.Exists(sSamples & "Mini1.xml") And File.Exists(sSamples & "Mini1.csv"))
        Assert.Equal(2, frm.lstSurveys.Items.Count)

        frm.lstSurveys.SelectedIndex = 0
        AnswerNextDialog(AddressOf IsMessageBox, Sub(f) f.DialogResult = DialogResult.Yes)
        frm.mnuFileDelete.PerformClick()
        Assert.False(File.Exists(sSamples & "Office.xml") Or File.Exists(sSamples & "Office.csv"))
        Assert.Equal({"SPC Mini Sample Survey 1"}, frm.lstSurveys.Items.Cast(Of cSurveyDescription)().Select(Function(d) d.SurveyName))

        ' Find Survey: Samples set as the default, Go to selected location (Windows Explorer, which
        ' isn't here), then OK saves the folder file.
        AnswerNextDialog(Function(f) TypeOf f Is frmSurveyFolders,
            Sub(f)
                Dim d As frmSurveyFolders = DirectCast(f, frmSurveyFolders)
                d.lstFolders.SelectedIndex = -1
                d.btnSetDefault.PerformClick()
                Assert.Equal("My Surveys*", d.lstFolders.Items(0))
                d.lstFolders.SelectedIndex = 1
                d.btnSetDefault.PerformClick()
                d.btnOpen.PerformClick()
                d.btnSave.PerformClick()
            End Sub)
        frm.btnSurveyFolders.PerformClick()
        Assert.Equal("Samples", New cSurveyManager().GetDefaultFolderName())
        Assert.Equal("Samples", frm.cboSurveyFolders.SelectedItem)
        CloseMainWindow(frm)
    End Sub

    ''' <summary>Find Survey > Add with the name left empty: OK gives its message and the
    ''' dialog stays open; Cancel then closes it and no folder is added.</summary>
    <Fact>
    Public Sub AddingAFolderWithNoNameKeepsTheDialogOpenAndAddsNothing()
        Dim frm As frmMDIMain = ShowMainWindow()
        Dim bAsked As Boolean = False
        Dim bStillOpen As Boolean = False
        AnswerNextDialog(Function(f) TypeOf f Is frmSurveyFolders,
            Sub(f)
                Dim d As frmSurveyFolders = DirectCast(f, frmSurveyFolders)
                AnswerNextDialog(Function(g) TypeOf g Is frmNewSurveyFolder,
                    Sub(g)
                        Dim n As frmNewSurveyFolder = DirectCast(g, frmNewSurveyFolder)
                        n.TextBox1.Text = String.Empty
                        AnswerNextDialog(AddressOf IsMessageBox, Sub(m) bAsked = True)
                        n.btnOK.PerformClick()
                        bStillOpen = n.Visible And n.DialogResult = DialogResult.None
                        n.btnCancel.PerformClick()
                    End Sub)
                d.btnAdd.PerformClick()
                Assert.Equal(2, d.lstFolders.Items.Count)
            End Sub)
        frm.btnSurveyFolders.PerformClick()
        Assert.True(bAsked)
        Assert.True(bStillOpen)
        CloseMainWindow(frm)
    End Sub

    ''' <summary>The main window loads at its saved place and size with its
    ''' tree, folder box and survey list; the View toggles hide and show its parts; options changed
    ''' in Tools > Options (a CO2 factor that is not a number is ignored) and the window's place
    ''' are saved on closing and read back from the settings file.</summary>
    <Fact>
    Public Sub MainWindowOpensAsSavedAndSavesItsOptionsOnClose()
        Dim oSettings As MiviVo.My.MySettings = MiviVo.My.MySettings.Default
        oSettings("MainFormLocation") = New Drawing.Point(30, 40)
        oSettings("MainFormSize") = New Drawing.Size(900, 700)
        oSettings("SplitContainerSize") = New Drawing.Size(200, 600)
        oSettings("SplitterDistance") = 150
        oSettings("StartupLogging") = False
        oSettings("OptionDataIntervalSecs") = 0

        Dim frm As frmMDIMain = ShowMainWindow()
        Assert.Equal(New Drawing.Point(30, 40), frm.Location)
        Assert.Equal(New Drawing.Size(900, 700), frm.Size)
        Assert.Equal(150, frm.SplitContainer2.SplitterDistance)
        Assert.Equal({"USB", "FTP"}, frm.treeLoggers.Nodes("PC").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Name).Where(Function(s) s = "USB" Or s = "FTP"))
        Assert.Equal({"My Surveys", "Samples"}, frm.cboSurveyFolders.Items.Cast(Of String)())
        Assert.Equal("My Surveys", frm.cboSurveyFolders.SelectedItem)

        ' View: the survey list, then the toolbar.
        frm.mnuViewList.PerformClick()
        Assert.True(frm.SplitContainer2.Panel2Collapsed)
        Assert.False(frm.mnuViewList.Checked)
        frm.mnuViewList.PerformClick()
        Assert.False(frm.SplitContainer2.Panel2Collapsed)
        frm.mnuViewToolbar.PerformClick()
        Assert.False(frm.ToolStrip1.Visible Or frm.mnuViewToolbar.Checked)

        ' Tools > Options: start-up logging on, data interval 15 minutes, CO2 factor 0.4.
        AnswerNextDialog(Function(f) TypeOf f Is frmOptions,
            Sub(f)
                Dim o As frmOptions = DirectCast(f, frmOptions)
                o.chkStartLog.Checked = True
                o.cboDataInterval.SelectedIndex = 4
                o.txtCO2Factor.Text = (0.4).ToString()
                o.OK_Button.PerformClick()
            End Sub)
        frm.mnuToolsOptions.PerformClick()
        ' A CO2 factor that is not a number keeps the previous one.
        AnswerNextDialog(Function(f) TypeOf f Is frmOptions,
            Sub(f)
                DirectCast(f, frmOptions).txtCO2Factor.Text = "abc"
                DirectCast(f, frmOptions).OK_Button.PerformClick()
            End Sub)
        frm.mnuToolsOptions.PerformClick()
        Assert.Equal(0.4F, gDefaultCO2Factor)

        CloseMainWindow(frm)

        oSettings.Reload()
        Assert.True(CBool(oSettings("StartupLogging")))
        Assert.Equal(900, CInt(oSettings("OptionDataIntervalSecs")))
        Assert.Equal(0.4F, oSettings.DefaultCO2Factor)
        Assert.Equal(New Drawing.Point(30, 40), CType(oSettings("MainFormLocation"), Drawing.Point))
        Assert.Equal(New Drawing.Size(200, 600).Width, CType(oSettings("SplitContainerSize"), Drawing.Size).Width)
    End Sub

    ''' <summary>The options form turns seconds into the interval list and back: any unlisted
    ''' value shows as Auto, which is kept as -1, and "As survey" as 0.</summary>
    <Fact>
    Public Sub OptionsIntervalListMapsToSeconds()
        Using frm As New frmOptions()
            frm.Initialize()
            frm.SetOptions(New cOptions() With {.DataAggregationSecs = 1800})
            Assert.Equal(6, frm.cboDataInterval.SelectedIndex)
            frm.SetOptions(New cOptions() With {.DataAggregationSecs = 123})
            Assert.Equal(0, frm.cboDataInterval.SelectedIndex)
            Assert.Equal(-1, frm.GetOptions().DataAggregationSecs)
            frm.cboDataInterval.SelectedIndex = 1
            Assert.Equal(0, frm.GetOptions().DataAggregationSecs)
        End Using
    End Sub

    ''' <summary>Memory stick nodes under PC whose drive is gone are all removed, whether no
    ''' removable drive is reported or another drive is found.</summary>
    <Fact>
    Public Sub MemorySticksWhoseDriveIsGoneAreAllRemoved()
        Dim frm As frmMDIMain = ShowMainWindow()
        Dim nPC As TreeNode = frm.treeLoggers.Nodes("PC")
        nPC.Nodes.Add("E:\Stick A", "Stick A", "MemoryStick", "MemoryStick")
        nPC.Nodes.Add("F:\Stick B", "Stick B", "MemoryStick", "MemoryStick")
        GetType(frmMDIMain).GetMethod("mfrmUSB_NoRemovableDrivesFound", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, Nothing)
        Assert.DoesNotContain(nPC.Nodes.Cast(Of TreeNode)(), Function(n) n.ImageKey = "MemoryStick")

        ' A drive found that is not a ready removable drive: it and both stale sticks go.
        nPC.Nodes.Add("E:\Stick A", "Stick A", "MemoryStick", "MemoryStick")
        nPC.Nodes.Add("F:\Stick B", "Stick B", "MemoryStick", "MemoryStick")
        GetType(frmMDIMain).GetMethod("mfrmUSB_RemovableDriveFound", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, New Object() {"Z:\", "Stick C"})
        Assert.DoesNotContain(nPC.Nodes.Cast(Of TreeNode)(), Function(n) n.ImageKey = "MemoryStick")
        CloseMainWindow(frm)
    End Sub

    ''' <summary>A Costs.txt holding only its header gives the default unit costs, so the default
    ''' electricity tariff is the single rate at the default 0.1.</summary>
    <Fact>
    Public Sub AHeaderOnlyCostsFileGivesTheDefaultElectricityTariff()
        File.WriteAllText(GetDataPath() & "Costs.txt", "Utility|Cost|Units" & vbCrLf)
        Dim oManager As New cTariffManager()
        oManager.LoadTariffs()
        Dim oTariff As cTariff = oManager.GetDefaultTariff(New ApplicationStrings().Electricity)
        Assert.Equal(New ApplicationStrings().TariffDefaultSingleRate, oTariff.Name)
        Assert.Equal(0.1F, oTariff.TariffItems(0).CostRate)
    End Sub

    ''' <summary>Help > System Information lists the data folder and its files with the
    ''' current user's rights to them.</summary>
    <Fact>
    Public Sub SystemInformationListsTheDataFolderWithItsRights()
        Dim oManager As New cSurveyManager()
        Using frm As New frmSysInfo()
            frm.Show()
            Application.DoEvents()
            Dim oRows As List(Of DataGridViewRow) = frm.DataGridViewPPP.Rows.Cast(Of DataGridViewRow)().ToList()
            Dim oData As DataGridViewRow = oRows.Single(Function(r) CStr(r.Cells(0).Value) = New ApplicationStrings().SysInfoDataFolder)
            Assert.Equal(GetDataPath().TrimEnd("\"c, "/"c), CStr(oData.Cells(1).Value).TrimEnd("\"c, "/"c))
            Assert.True(CBool(oData.Cells(2).Value) And CBool(oData.Cells(3).Value) And CBool(oData.Cells(4).Value))
            Assert.Contains(oRows, Function(r) CStr(r.Cells(1).Value).EndsWith("SurveyFolders.txt"))
            frm.Close()
        End Using
    End Sub

    ''' <summary>Copies the sample SPC Pulse survey into Samples before the main window starts, then
    ''' lists that folder and opens the survey with File > Open, as a user would.</summary>
    Private Shared Function OpenPulseSample(ByRef frm As frmMDIMain) As frmPulseSurveyView
        Const Name As String = "SPC Pulse Sample Survey"
        Dim sSamples As String = GetDataPath() & "Surveys/Samples/"
        Directory.CreateDirectory(sSamples)
        For Each sExt As String In {".xml", ".csv"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Surveys", "Samples", Name & sExt), sSamples & Name & sExt)
        Next
        frm = ShowMainWindow()
        frm.cboSurveyFolders.SelectedItem = "Samples"
        frm.lstSurveys.SelectedIndex = 0
        frm.mnuFileOpen.PerformClick()
        Dim oView As frmPulseSurveyView = CType(frm.ActiveMdiChild, frmPulseSurveyView)
        ' The view's start-up timer fills the tabs one by one, the alarms tab last.
        Dim dEnd As Date = Now.AddSeconds(8)
        While oView.TabControl.TabPages(5).Text = "" And Now < dEnd
            Application.DoEvents()
        End While
        Return oView
    End Function

    ''' <summary>File > Save with an SPC Pulse survey open saves the name typed on its Summary
    ''' tab, clears the red marks and renames the survey in the list.</summary>
    <Fact>
    Public Sub FileSaveSavesAPulseSurveysSummaryEdit()
        Dim frm As frmMDIMain = Nothing
        Dim oView As frmPulseSurveyView = OpenPulseSample(frm)
        oView.TabControl.SelectedTab = oView.TabPageSummary
        oView.dgvSummary.CurrentCell = oView.dgvSummary.Rows(1).Cells(1)
        Assert.True(oView.dgvSummary.BeginEdit(True))
        oView.dgvSummary.EditingControl.Text = "Plant room week"
        frm.mnuFile.PerformClick()
        frm.mnuFileSave.PerformClick()

        Assert.False(oView.SurveyEdited())
        Dim oDesc As cSurveyDescription = CType(frm.lstSurveys.Items(0), cSurveyDescription)
        Assert.Equal("Plant room week", oDesc.SurveyName)
        Assert.Contains("<SurveyName>Plant room week</SurveyName>", File.ReadAllText(oDesc.Folder & oDesc.FileName & ".xml"))

        ' A save that fails (a file where the folder was) leaves the next save free to run.
        oView.dgvSummary.CurrentCell = oView.dgvSummary.Rows(1).Cells(1)
        Assert.True(oView.dgvSummary.BeginEdit(True))
        oView.dgvSummary.EditingControl.Text = "Plant room month"
        Dim sSamples As String = GetDataPath() & "Surveys/Samples"
        Directory.Move(sSamples, sSamples & "-away")
        File.WriteAllText(sSamples, "")
        frm.mnuFile.PerformClick()
        Assert.ThrowsAny(Of IOException)(Sub() frm.mnuFileSave.PerformClick())
        File.Delete(sSamples)
        Directory.Move(sSamples & "-away", sSamples)
        frm.mnuFile.PerformClick()
        frm.mnuFileSave.PerformClick()
        Assert.False(oView.SurveyEdited())
        Assert.Contains("<SurveyName>Plant room month</SurveyName>", File.ReadAllText(oDesc.Folder & "Plant room month.xml"))
    End Sub

    ''' <summary>The file dialog of Save As: its name box holds the survey's name; the new name, then
    ''' Save; then OK to the note that a survey is two files.</summary>
    Private Shared Sub AnswerSaveAs(sNewName As String)
        AnswerNextDialog(Function(f) Not IsMessageBox(f),
            Sub(f)
                Dim oControls As New List(Of Control)({f})
                Dim i As Integer = 0
                While i < oControls.Count
                    oControls.AddRange(oControls(i).Controls.Cast(Of Control)())
                    i += 1
                End While
                oControls.OfType(Of ComboBox)().Single(Function(c) c.Text = "SPC Pulse Sample Survey").Text = sNewName
                AnswerNextDialog(AddressOf IsMessageBox, Sub(m) m.DialogResult = DialogResult.OK)
                oControls.OfType(Of Button)().Single(Function(b) b.Text = "Save").PerformClick()
            End Sub)
    End Sub

    ''' <summary>File > Save As with an SPC Pulse survey open copies its .xml and .csv under the
    ''' name given, and the copy is listed beside it.</summary>
    <Fact>
    Public Sub FileSaveAsCopiesAPulseSurvey()
        Dim frm As frmMDIMain = Nothing
        OpenPulseSample(frm)
        Dim sSamples As String = GetDataPath() & "Surveys/Samples/"
        AnswerSaveAs("Plant room copy")
        frm.mnuFile.PerformClick()
        frm.mnuFileSaveAs.PerformClick()

        Assert.True(File.Exists(sSamples & "Plant room copy.csv"))
        Assert.Contains("<SurveyName>Plant room copy</SurveyName>", File.ReadAllText(sSamples & "Plant room copy.xml"))
        Assert.Equal({"Plant room copy", "SPC Pulse Sample Survey"}, frm.lstSurveys.Items.Cast(Of cSurveyDescription)().Select(Function(d) d.SurveyName).OrderBy(Function(s) s))

        ' A second survey of that name, in files named SPC Pulse Sample Survey_1, is copied from its own files.
        File.WriteAllText(sSamples & "SPC Pulse Sample Survey_1.xml", File.ReadAllText(sSamples & "SPC Pulse Sample Survey.xml").Replace(
            "<FileName>SPC Pulse Sample Survey</FileName>", "<FileName>SPC Pulse Sample Survey_1</FileName>"))
        File.WriteAllLines(sSamples & "SPC Pulse Sample Survey_1.csv", File.ReadAllLines(sSamples & "SPC Pulse Sample Survey.csv").Take(100))
        frm.cboSurveyFolders.SelectedItem = "My Surveys"
        frm.cboSurveyFolders.SelectedItem = "Samples"
        frm.lstSurveys.SelectedItem = frm.lstSurveys.Items.Cast(Of cSurveyDescription)().Single(Function(d) d.FileName = "SPC Pulse Sample Survey_1")
        frm.mnuFileOpen.PerformClick()
        AnswerSaveAs("Second copy")
        frm.mnuFile.PerformClick()
        frm.mnuFileSaveAs.PerformClick()
        Assert.Equal(File.ReadAllText(sSamples & "SPC Pulse Sample Survey_1.csv"), File.ReadAllText(sSamples & "Second copy.csv"))
    End Sub

    ''' <summary>On an SPC Pulse survey's Costs tab, a rate edited for channel 1, Recalculate, then
    ''' leaving the tab saves the tariff under a new name; opened again, the survey prices channel 1
    ''' with that tariff.</summary>
    <Fact>
    Public Sub ATariffSavedUnderANewNameIsTheChannelsAfterReopening()
        Dim frm As frmMDIMain = Nothing
        Dim oView As frmPulseSurveyView = OpenPulseSample(frm)
        oView.TabControl.SelectedTab = oView.TabPageCosts
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid = oView.C1FlexCosts
        grid(1, "Rate") = 20.0
        GetType(frmPulseSurveyView).GetMethod("C1FlexCosts_AfterEdit", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(oView,
            New Object() {grid, New C1.Win.C1FlexGrid.RowColEventArgs(1, grid.Cols("Rate").Index)})
        oView.btnRecalc.PerformClick()

        ' Save the changed tariff? Yes, under a new name.
        AnswerNextDialog(AddressOf IsMessageBox,
            Sub(f)
                f.DialogResult = DialogResult.Yes
                AnswerNextDialog(Function(g) TypeOf g Is frmSaveTariff,
                    Sub(g)
                        DirectCast(g, frmSaveTariff).TextBox1.Text = "Plant room rate"
                        DirectCast(g, frmSaveTariff).OK_Button.PerformClick()
                    End Sub)
            End Sub)
        oView.TabControl.SelectedTab = oView.TabPageChart

        frm.mnuFileOpen.PerformClick()
        Dim oReopened As frmPulseSurveyView = CType(frm.ActiveMdiChild, frmPulseSurveyView)
        Assert.NotSame(oView, oReopened)
        oReopened.TabControl.SelectedTab = oReopened.TabPageCosts
        Assert.Equal("Plant room rate", CType(oReopened.cboTariffs.SelectedItem, cTariff).Name)
        Assert.Equal(20.0, CDbl(oReopened.C1FlexCosts(1, "Rate")), 4)
        Assert.Equal(CDbl(oReopened.C1FlexCosts(1, "Energy")) * 0.2, CDbl(oReopened.C1FlexCosts(1, "Cost")), 3)
    End Sub

End Class
