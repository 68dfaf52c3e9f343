Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports C1.Win.C1FlexGrid
Imports GarviFen

''' <summary>
''' Send to Excel, Word and Outlook (frmMDIMain.3.vb) from an open SPC Mini survey view, the sample
''' survey opened as frmMDIMain.OpenSurvey opens it, in a main window that is not started.
''' What is checked is the program's own part: the text CopyActiveControl puts on the clipboard
''' and the mail that the Outlook button builds. The Office stand-in writes what it shows to
''' $HOME/Office, so HOME points at a temporary folder while a test runs.
''' </summary>
Public Class OfficeTests
    Implements IDisposable

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "office-" & Guid.NewGuid().ToString("N")) & "/"
    Private ReadOnly m_Home As String = Environment.GetEnvironmentVariable("HOME")
    Private ReadOnly m_Main As New frmMDIMain()
    Private m_View As frmSurveyView

    Public Sub New()
        Directory.CreateDirectory(m_Folder & "Languages")
        Environment.SetEnvironmentVariable("HOME", m_Folder)
        gFileCulture = New Globalization.CultureInfo("en-GB")
        LanguageLibrary.Initialise(m_Folder & "Languages", New ApplicationStrings(), "English")
        gobjPhaseColours = New cPhaseColours()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_View IsNot Nothing Then m_View.Dispose()
        m_Main.Dispose()
        Environment.SetEnvironmentVariable("HOME", m_Home)
        Directory.Delete(m_Folder, True)
    End Sub

    Private Shared Sub Pump(bDone As Func(Of Boolean))
        Dim t As Date = Date.Now.AddSeconds(8)
        Do Until bDone() OrElse Date.Now > t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(bDone())
    End Sub

    ''' <summary>Shows the main window without its start (frmMDIMain_Load), so that survey views
    ''' have an MDI parent on screen; only its texts are set, from the current language.</summary>
    Private Sub ShowMain()
        RemoveHandler m_Main.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), m_Main, "frmMDIMain_Load"), EventHandler)
        gobjStartLog = New cAppLog()
        m_Main.InitialiseLanguage()
        m_Main.Show()
    End Sub

    ''' <summary>Copies the first sample Mini survey to the temporary folder and opens it in the
    ''' main window as OpenSurvey does, on the given tab.</summary>
    Private Function OpenSample(sTab As String) As frmSurveyView
        Const Name As String = "SPC Mini Sample Survey 1"
        Dim sSamples As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Surveys", "Samples")
        File.Copy(Path.Combine(sSamples, Name & ".xml"), m_Folder & Name & ".xml")
        File.Copy(Path.Combine(sSamples, Name & ".csv"), m_Folder & Name & ".csv")

        Dim oItem As New cTariffItem With {.Number = 1, .Description = "All day", .CostRate = 0.1F, .CostPer = "kWh",
            .StartTime = Date.MinValue, .EndTime = Date.MinValue}
        Dim oTariff As New cTariff With {.ID = 1, .Name = "Single"}
        oTariff.TariffItems.Add(oItem)
        Dim oTariffs As New cTariffs()
        oTariffs.Add(oTariff)

        ShowMain()
        m_View = New frmSurveyView(m_Main)
        Dim oView As ISurveyView = m_View
        oView.SetMDIParent(m_Main)
        oView.SetSurveyListener(New cSurveyListener())
        Dim oSurvey As ISurvey
        Using reader As New StreamReader(m_Folder & Name & ".xml")
            oSurvey = CType(New XmlSerializer(GetType(cSurvey)).Deserialize(reader), cSurvey)
        End Using
        oSurvey.FilePath = m_Folder
        oSurvey.Options = New cOptions()
        Assert.True(oSurvey.LoadData(oTariffs.GetTariff(oSurvey.TariffID)))
        oView.ShowView()
        oView.SetTariffs(oTariffs)
        oView.SetSurvey(oSurvey)
        ' The view's start-up timer fills the tabs one by one, the last one last.
        Pump(Function() m_View.TabControl.TabPages(5).Text <> "" AndAlso Not m_View.Worker.IsBusy AndAlso Not m_View.Worker2.IsBusy)
        m_View.TabControl.SelectedTab = m_View.TabControl.TabPages(sTab)
        Pump(Function() m_Main.ActiveMdiChild Is m_View)
        Return m_View
    End Function

    ''' <summary>The one file of $HOME/Office whose name starts with sStem.</summary>
    Private Function OfficeFile(sStem As String) As String
        Dim aFiles As String() = Directory.GetFiles(m_Folder & "Office", sStem & "*")
        Assert.Single(aFiles)
        Return File.ReadAllText(aFiles(0))
    End Function

    ' ---- one test a job ----

    ''' <summary>Send to Excel of the whole Statistics grid: Edit > Select All, then the Excel
    ''' button copies the grid's text (one line a row, tabs between cells) and pastes it into a new
    ''' workbook.</summary>
    <Fact>
    Public Sub SendToExcelPastesTheStatisticsGridIntoAWorkbook()
        OpenSample("TabPageStatistics")
        m_View.ActiveControl = m_View.C1FlexStatistics
        m_Main.mnuEditSelectAll.PerformClick()
        m_Main.tsbExcel.PerformClick()

        Dim aLines As String() = Clipboard.GetText().Split(New String() {vbCrLf}, StringSplitOptions.None)
        Assert.StartsWith("From:" & vbTab, aLines(0))
        Assert.Contains("Item:" & vbTab & "Current (amps)" & vbTab & "Energy (kWh)" & vbTab & "Power (kW)", aLines(7))
        Assert.Contains(aLines, Function(s) s.StartsWith("Maximum Value:" & vbTab & "24.0" & vbTab))
        Assert.Contains("<td>Maximum Value:</td><td>24</td>", OfficeFile("Book"))
    End Sub

    ''' <summary>Send to Word of the chart: the chart tab copies the chart picture, which the
    ''' new document receives.</summary>
    <Fact>
    Public Sub SendToWordPastesTheChartPicture()
        OpenSample("TabPageChart")
        m_Main.tsbWord.PerformClick()

        Assert.Contains("<img src=""data:image/png;base64,", OfficeFile("Document"))
    End Sub

    ''' <summary>Send to Outlook: a mail naming the survey, whose HTML body shows the chart
    ''' (attached as Chart.jpg and shown by cid:), with the survey's .xml and .csv attached.</summary>
    <Fact>
    Public Sub SendToOutlookMailsTheChartAndTheSurveyFiles()
        ' As the Outlook installer does (and ./start.sh): Outlook is the mail client.
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Clients\Mail", "", "Microsoft Outlook")
        OpenSample("TabPageChart")
        m_Main.tsbOutlook.PerformClick()

        Dim sMail As String = OfficeFile("Mail")
        Dim oStrings As New ApplicationStrings()
        Assert.Contains("Subject: =?utf-8?B?" & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(oStrings.EmailSubject)) & "?=", sMail)
        Assert.Contains(oStrings.EmailSubject & ": 'SPC Mini Sample Survey 1'<br/><br/><img src=cid:Chart.jpg><br/>" & oStrings.EmailBodyText1, sMail)
        Assert.Contains("Content-ID: <Chart.jpg>" & vbCrLf & "Content-Type: image/jpeg", sMail)
        Assert.Contains("filename=""SPC Mini Sample Survey 1.xml""", sMail)
        Assert.Contains("filename=""SPC Mini Sample Survey 1.csv""", sMail)
    End Sub

    ' ---- the rules these jobs rest on ----

    ''' <summary>A grid with a fixed heading row: CopyActiveControl puts the headings of the selected
    ''' columns first, line breaks taken out, then the selected cells.</summary>
    <Fact>
    Public Sub CopyOfAGridPutsTheHeadingsOfTheSelectedColumnsFirst()
        ShowMain()
        Dim oChild As New Form With {.MdiParent = m_Main}
        Dim oGrid As New C1FlexGrid With {.Dock = DockStyle.Fill}
        oChild.Controls.Add(oGrid)
        oGrid.Rows.Count = 3
        oGrid.Cols.Count = 4
        oGrid.Rows.Fixed = 1
        oGrid(0, 1) = "Time"
        oGrid(0, 2) = "Current" & vbCrLf & "(amps)"
        oGrid(0, 3) = "Power"
        oGrid(1, 2) = "1.5"
        oGrid(1, 3) = "0.4"
        oGrid(2, 2) = "2.5"
        oGrid(2, 3) = "0.6"
        oChild.Show()
        oChild.ActiveControl = oGrid
        oGrid.Select(oGrid.GetCellRange(1, 2, 2, 3), True)

        m_Main.tsbCopy.PerformClick()

        Assert.Equal("Current(amps)" & vbTab & "Power" & vbCrLf & "1.5" & vbTab & "0.4" & vbCrLf & "2.5" & vbTab & "0.6",
                     Clipboard.GetText().TrimEnd(ControlChars.Cr, ControlChars.Lf))
        oChild.Dispose()
    End Sub

    ''' <summary>The survey's files go with the mail only together: with its .csv gone, neither the
    ''' .xml nor the .csv is attached, and the mail still shows the chart.</summary>
    <Fact>
    Public Sub SendToOutlookAttachesNeitherFileWhenOneIsMissing()
        Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Clients\Mail", "", "Microsoft Outlook")
        OpenSample("TabPageChart")
        File.Delete(m_Folder & "SPC Mini Sample Survey 1.csv")
        m_Main.tsbOutlook.PerformClick()

        Dim sMail As String = OfficeFile("Mail")
        Assert.Contains("Content-ID: <Chart.jpg>", sMail)
        Assert.DoesNotContain("Content-Disposition: attachment", sMail)
    End Sub

End Class
