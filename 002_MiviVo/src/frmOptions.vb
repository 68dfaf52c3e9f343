' Options dialog that shows localized captions, fills its lists, then displays a cOptions object
' and phase colours and copies the edited control state back into them. Initialize must run first,
' because SetOptions and SetColours select entries by position in the lists it builds. SetOptions
' must come before GetOptions, which writes into the same object SetOptions stored. Every
' selection or check change sets the dirty flag, including changes made by Initialize, SetOptions
' and SetColours themselves, so a caller that wants only user edits must clear IsDirty after
' loading.
Imports GarviFen

Public Class frmOptions
  Private mbIsDirty As Boolean
  Private mobjOptions As cOptions
  Private m_appStrings As ApplicationStrings

	Private ReadOnly Property AppStrings() As ApplicationStrings
		Get
			Return m_appStrings
		End Get
	End Property
	Private Sub PopulateString()
		' CType throws InvalidCastException if the current language object is not an
		' ApplicationStrings, so this must succeed before any caption can be read.
		m_appStrings = CType(LanguageLibrary.CurrentLanguage, ApplicationStrings)
		With AppStrings

			OK_Button.Text = .OptionsFormOKButton
			Cancel_Button.Text = .OptionsFormCancelButton

			'TabPageStartup
			TabPageStartup.Text = .OptionsFormTabPageStartup
			chkScan.Text = .OptionsFormChkScan

			'TabPageData
			TabPageData.Text = .OptionsFormTabPageData
			Label6.Text = .OptionsFormLabel6
			Label5.Text = .OptionsFormLabel5
			Label1.Text = .OptionsFormLabel1

			'TabPageChart
			TabPageChart.Text = .OptionsFormTabPageChart
			Label4.Text = .OptionsFormLabel4
			Label2.Text = .OptionsFormLabel2

			'TabPagePhaseColours
			TabPagePhaseColours.Text = .OptionsFormTabPagePhaseColours

			'TabPageLogging
			TabPageLogging.Text = .OptionsFormTabPageLogging
			chkCommsLog.Text = .OptionsFormChkCommsLog
			chkStartLog.Text = .OptionsFormChkStartLog

			'TabPageLanguage
			TabPageLanguage.Text = .OptionsFormTabPageLanguage
			lblLanguage.Text = .OptionsFormLblLanguage

			Me.Text = .OptionsFormText
		End With
	End Sub
	Sub Initialize()
		Dim sTxt As String
		Dim sDir As String
		Dim objDirInfo As IO.DirectoryInfo
    Dim objFiles() As IO.FileInfo
    Dim sFileName, sEXt As String
    Dim xFile As Integer

    'Populate the string 
    Call PopulateString()

    ' The position of each entry is the ChartStartView value that SetOptions selects, so the order
    ' of these entries must match that value.
    With cboInitialView.Items
      .Add(AppStrings.OptionsFormCboInitialItem1)
      .Add(AppStrings.OptionsFormCboInitialItem2)
      .Add(AppStrings.OptionsFormCboInitialItem3)
    End With
    cboInitialView.SelectedIndex = 0
    cboInitialView.Enabled = False
    ' The order of these eight entries is the index that SetOptions and GetOptions map to seconds
    ' (0 = -1, 1 = 0, 2 = 300 … 7 = 3600), so inserting or reordering entries breaks both
    ' mappings.
    With cboDataInterval.Items
      .Add(AppStrings.OptionsFormCboDataItem1)
      .Add(AppStrings.OptionsFormCboDataItem2)
      .Add(AppStrings.OptionsFormCboDataItem3)
      .Add(AppStrings.OptionsFormCboDataItem4)
      .Add(AppStrings.OptionsFormCboDataItem5)
      .Add(AppStrings.OptionsFormCboDataItem6)
      .Add(AppStrings.OptionsFormCboDataItem7)
      .Add(AppStrings.OptionsFormCboDataItem8)
    End With

    optNewColours.Checked = True

    ' The entries are stored as Integers, so SetColours can select one by value and UpdateColours
    ' reads it back with CInt.
    With cboLineThickness.Items
      .Add(1)
      .Add(2)
    End With

    'Get the language directory and check if any .xml files
    sTxt = GetLanguagePath()
    ' Create a DirectoryInfo object representing the specified directory.
    objDirInfo = New IO.DirectoryInfo(sTxt)

    ' Add a default language
    cboLanguage.Items.Clear()
    ' English is added first and so is always at index 0; the Contains check below stops an
    ' English.xml file from adding it twice.
    cboLanguage.Items.Add("English")

    'Is the directory there ?
    If objDirInfo.Exists() Then

      'Put xml files into an array.
      objFiles = objDirInfo.GetFiles("*.xml")
      For xFile = 0 To objFiles.Length - 1

        'Get the file names and strip of the extension
        sEXt = objFiles(xFile).Name
        sDir = objFiles(xFile).Extension
        sFileName = sEXt.Replace(sDir, "")
        If Not cboLanguage.Items.Contains(sFileName) Then cboLanguage.Items.Add(sFileName)
      Next
    End If
    ' English is selected by default; SetOptions later selects the stored language instead.
    cboLanguage.SelectedIndex = 0

  End Sub

  Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Public Property IsDirty() As Boolean
    Get
      IsDirty = mbIsDirty
    End Get
    Set(ByVal value As Boolean)
      mbIsDirty = value
    End Set
  End Property

  Public Sub SetOptions(ByVal objOptions As cOptions)
    Dim xInterval As Integer

    ' The reference is kept so that GetOptions updates this same object rather than a new one.
    mobjOptions = objOptions

    cboInitialView.SelectedIndex = objOptions.ChartStartView

    ' Stored seconds are turned into a list index; for example, 900 gives index 4. Any value not
    ' listed, including -1, falls to index 0.
    Select Case objOptions.DataAggregationSecs
      Case 0
        xInterval = 1
      Case 300
        xInterval = 2
      Case 600
        xInterval = 3
      Case 900
        xInterval = 4
      Case 1200
        xInterval = 5
      Case 1800
        xInterval = 6
      Case 3600
        xInterval = 7
      Case Else
        xInterval = 0
    End Select
    cboDataInterval.SelectedIndex = xInterval

    chkCommsLog.Checked = objOptions.CommsLogging
    chkStartLog.Checked = objOptions.StartupLogging
    chkScan.Checked = objOptions.StartupScan

    'Set the language
    cboLanguage.SelectedIndex = cboLanguage.Items.IndexOf(mobjOptions.Language)

  End Sub

	''' <summary>
	''' Only the aggregation interval and the three check boxes are written back. ChartStartView and
	''' Language keep the values SetOptions received.
	''' </summary>
	Public Function GetOptions() As cOptions
		Dim lngAgg As Integer

		' This is the reverse of the mapping in SetOptions; for example, index 6 gives 30 * 60 =
		' 1800. With no selection (-1), no case matches and lngAgg stays 0.
		Select Case cboDataInterval.SelectedIndex
			Case 0
				lngAgg = -1
			Case 1
				lngAgg = 0
			Case 2
				lngAgg = 5 * 60
			Case 3
				lngAgg = 10 * 60
			Case 4
				lngAgg = 15 * 60
			Case 5
				lngAgg = 20 * 60
			Case 6
				lngAgg = 30 * 60
			Case 7
				lngAgg = 60 * 60
		End Select
		mobjOptions.DataAggregationSecs = lngAgg

    mobjOptions.CommsLogging = chkCommsLog.Checked
    mobjOptions.StartupLogging = chkStartLog.Checked
    mobjOptions.StartupScan = chkScan.Checked

    GetOptions = mobjOptions

  End Function

	Private Sub cboInitialView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboInitialView.SelectedIndexChanged
		mbIsDirty = True
	End Sub

	Private Sub cboDataInterval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDataInterval.SelectedIndexChanged
		mbIsDirty = True
	End Sub

	Private Sub txtSurveyFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		mbIsDirty = True
	End Sub

	Public Sub SetColours(ByVal oColours As cPhaseColours)
		' Any scheme other than New_Scheme selects the old-colours option.
		If oColours.ColourScheme = ColourSchemeEnum.New_Scheme Then
			Me.optNewColours.Checked = True
		Else
			Me.optOldColours.Checked = True
		End If

		Me.cboLineThickness.SelectedItem = oColours.LineThickness

	End Sub

	''' <summary>
	''' The object's properties are changed in place, and the current radio button and thickness
	''' selection overwrite whatever it held.
	''' </summary>
	Public Sub UpdateColours(ByRef oColours As cPhaseColours)
		With oColours
			If optNewColours.Checked Then
				.ColourScheme = ColourSchemeEnum.New_Scheme
			Else
				.ColourScheme = ColourSchemeEnum.Old_Scheme
			End If
			.LineThickness = CInt(cboLineThickness.SelectedItem)
		End With
	End Sub

	''' <summary>
	''' Changing the line thickness marks the dialog as changed, like the other selection handlers.
	''' </summary>
	Private Sub cboLineThickness_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLineThickness.SelectedIndexChanged
		mbIsDirty = True
	End Sub

	Private Sub optNewColours_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNewColours.CheckedChanged
		mbIsDirty = True
	End Sub

	Private Sub optOldColours_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOldColours.CheckedChanged
		mbIsDirty = True
	End Sub

  Private Sub cboLanguage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLanguage.SelectedIndexChanged
    mbIsDirty = True
  End Sub
End Class
