' Edits a private copy of the survey folder list, where each entry has a display name, a path and
' a default flag, and shows it in a list box. The default entry is shown with a trailing "*", and
' every handler strips that mark before matching entries by display name. SetSurveyFolders must be
' called to fill the copy before the form is used. The rename, delete, add and set-default buttons
' change the copy and rebuild the list. GetSurveyFolders hands the result back, and the open
' button shows the selected path in Explorer.
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Public Class frmSurveyFolders

#Region "Member Variables"

    ''' <summary>
    ''' Set by a rename and cleared by SetSurveyFolders.
    ''' </summary>
    Private m_DirtyFlag As Boolean
    ''' <summary>
    ''' Holds the working copy. It is Nothing until SetSurveyFolders runs, or after the last entry
    ''' is deleted, so readers check for Nothing.
    ''' </summary>
    Private m_Folders() As cSurveyManager.SurveyFolder
    Private m_appStrings As ApplicationStrings

#End Region

#Region "Properties"

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

#End Region

#Region "Constructors"
    Public Sub New()
        ' Call the designer generated code.
        Me.InitializeComponent()

        ' Set the language strings.
        Call PopulateString()
    End Sub
#End Region
#Region "Private Methods"

    ''' <summary>
    ''' Captions are read once from the current language at construction, so a later language change
    ''' does not relabel an open form.
    ''' </summary>
    Private Sub PopulateString()
        m_appStrings = GarviFen.LanguageLibrary.CurrentLanguage

        btnSave.Text = AppStrings.SurveyFoldersBtnSave
        btnCancel.Text = AppStrings.SurveyFoldersBtnCancel
        btnRename.Text = AppStrings.SurveyFoldersBtnRename
        btnSetDefault.Text = AppStrings.SurveyFoldersBtnDefault
        btnDelete.Text = AppStrings.SurveyFoldersBtnDelete
        btnAdd.Text = "Add New"
        btnOpen.Text = "Go to selected location"

        GroupBox1.Text = "File Locations"
        GroupBox2.Text = AppStrings.SurveyFoldersGroupBox2
        Label1.Text = AppStrings.SurveyFoldersLabel1
        Me.Text = AppStrings.SurveyFoldersTitle

    End Sub
    ''' <summary>
    ''' Items are added in array order, so a list index equals the index of the same folder in
    ''' m_Folders. The rename duplicate check relies on this.
    ''' </summary>
    Private Sub LoadFoldersList()

        lstFolders.Items.Clear()
        If Not m_Folders Is Nothing Then
            Dim X As Integer
            For X = 0 To m_Folders.Length - 1
                If m_Folders(X).IsDefault Then
                    lstFolders.Items.Add(m_Folders(X).DisplayName & "*")
                Else
                    lstFolders.Items.Add(m_Folders(X).DisplayName)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' CStr returns Nothing when the selection is cleared, for example by Items.Clear during a
    ''' reload, so the handler exits without touching the path label.
    ''' </summary>
    Private Sub lstFolders_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFolders.SelectedIndexChanged

        Dim sItem As String
        Dim sPath As String

        sItem = CStr(lstFolders.SelectedItem)
        If sItem Is Nothing Then
            Exit Sub
        End If
        If sItem.EndsWith("*") Then
            sItem = sItem.Substring(0, sItem.Length - 1) 'Remove *
        End If

        ' Get the folder path.
        sPath = Me.GetFolderPath(sItem)
        lblPath.Text = sPath

    End Sub

    ''' <summary>
    ''' Does a linear, case-sensitive match on the display name without the "*". It returns an empty
    ''' string when there is no list or no match.
    ''' </summary>
    Public Function GetFolderPath(ByVal sDisplayName As String) As String

        Dim X As Integer

        If m_Folders Is Nothing Then
            Return String.Empty
        End If

        For X = 0 To m_Folders.Length - 1
            If m_Folders(X).DisplayName = sDisplayName Then
                Return m_Folders(X).Path
            End If
        Next

        Return String.Empty

    End Function


    ''' <summary>
    ''' Numbered to match the Windows token information classes; only TokenVirtualizationEnabled is
    ''' queried below.
    ''' </summary>
    Private Enum TOKEN_INFORMATION_CLASS
        TokenUser = 1
        TokenGroups = 2
        TokenPrivileges = 3
        TokenOwner = 4
        TokenPrimaryGroup = 5
        TokenDefaultDacl = 6
        TokenSource = 7
        TokenType = 8
        TokenImpersonationLevel = 9
        TokenStatistics = 10
        TokenRestrictedSids = 11
        TokenSessionId = 12
        TokenGroupsAndPrivileges = 13
        TokenSessionReference = 14
        TokenSandBoxInert = 15
        TokenAuditPolicy = 16
        TokenOrigin = 17
        TokenElevationType = 18
        TokenLinkedToken = 19
        TokenElevation = 20
        TokenHasRestrictions = 21
        TokenAccessInformation = 22
        TokenVirtualizationAllowed = 23
        TokenVirtualizationEnabled = 24
        TokenIntegrityLevel = 25
        TokenUIAccess = 26
        TokenMandatoryPolicy = 27
        TokenLogonSid = 28
        MaxTokenInfoClass = 29
    End Enum

    ''' <summary>
    ''' Auto lets the runtime pick the character set; the alias maps the short name to the advapi32
    ''' export.
    ''' </summary>
    Private Declare Auto Function GetTokenInfo Lib "Advapi32.dll" Alias "GetTokenInformation" (ByVal TokenHandle As IntPtr, ByVal eTokenInformationClass As TOKEN_INFORMATION_CLASS, ByVal TokenInformation As IntPtr, ByVal TokenInformationLength As Integer, ByRef iReturnLength As Integer) As Boolean
    Private Declare Function OpenProcessToken Lib "advapi32.dll" (ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Boolean
    Private Declare Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        ' Open the appropriate survey folder.
        Dim pHandle As IntPtr
        ' dwResult stays 0 when the token is never opened, so the UAC branch is skipped and the
        ' path is used unchanged.
        Dim dwResult As Long
        Dim sFilePath As String
        'this is to check whether the UAC is available
        Dim bIsUACAvailable As Boolean
        Dim pVirtualisationStatus As IntPtr
        Dim iStatusSize As Integer
        Dim iReturnLength As Integer

        If Not lstFolders.SelectedItem Is Nothing Then

            bIsUACAvailable = False

            ' Process token is opened for query only, since its virtualization flag is all that is
            ' read.
            ' advapi32 is Windows' own: under Mono on Unix (no UAC) the token is not asked for.
            If Environment.OSVersion.Platform <> PlatformID.Unix Then dwResult = OpenProcessToken(System.Diagnostics.Process.GetCurrentProcess.Handle, System.Security.Principal.TokenAccessLevels.Query, pHandle)
            ' A Boolean True widens to -1 as a Long, and so does the API's True result, so the
            ' comparison holds for a successful call.
            If dwResult = True Then    'First, need to check whether the UAC is applied on this machine
                ' The buffer is larger than needed; only the first 32-bit value, the
                ' virtualization flag, is read from it.
                iStatusSize = 256
                pVirtualisationStatus = Marshal.AllocHGlobal(iStatusSize)

                dwResult = GetTokenInfo(pHandle, TOKEN_INFORMATION_CLASS.TokenVirtualizationEnabled, pVirtualisationStatus, iStatusSize, iReturnLength)
                If dwResult = True Then
                    If CUInt(Marshal.PtrToStructure(pVirtualisationStatus, GetType(UInteger))) > 0 Then
                        bIsUACAvailable = True
                    End If
                End If
                ' The buffer and the token handle are released inside this branch, so they are
                ' freed only when the token was opened.
                Marshal.FreeHGlobal(pVirtualisationStatus)
                CloseHandle(pHandle)

            End If

            sFilePath = lblPath.Text
            ' With virtualization on, writes under Program Files may land in the per-user
            ' VirtualStore. In that case the path is remapped to look there first.
            If bIsUACAvailable Then
                Dim iPos As Integer
                'this is to check whether it is in vista or win7 and programfiles is included 
                iPos = InStr(sFilePath, My.Computer.FileSystem.SpecialDirectories.ProgramFiles)
                If iPos > 0 Then
                    'replace the existing header of sFilePath by virtualstore
                    sFilePath = sFilePath.Substring(Len(My.Computer.FileSystem.SpecialDirectories.ProgramFiles) + 1)
                    'this is required if installed in a normal drive exp. c drive
                    iPos = My.Computer.FileSystem.SpecialDirectories.ProgramFiles.LastIndexOf("\")
                    sFilePath = My.Computer.FileSystem.SpecialDirectories.ProgramFiles.Substring(iPos + 1) + "\" + sFilePath
                    sFilePath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + "\VirtualStore\" + sFilePath
                    ' Falls back to the label's original path when no virtualized copy exists.
                    If Not My.Computer.FileSystem.DirectoryExists(sFilePath) Then
                        sFilePath = lblPath.Text
                    End If
                End If
            End If

            ' The check runs on the rewritten path when it exists, otherwise on the original
            ' path.
            If My.Computer.FileSystem.DirectoryExists(sFilePath) Then
                Try
                    System.Diagnostics.Process.Start("explorer.exe", sFilePath)
                Catch ex As Exception
                    ' Nothing we can do.
                End Try
            Else
                ' Shown when neither the remapped path nor the original path exists.
                MsgBox(AppStrings.SurveyFoldersMsg1, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            End If

        End If

    End Sub

    Private Sub btnRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRename.Click

        ' Rename folder.
        Dim sName As String
        Dim sItem As String
        Dim Y As Integer
        Dim X As Integer

        If Not lstFolders.SelectedItem Is Nothing Then
            sItem = CStr(lstFolders.SelectedItem)
            If sItem.EndsWith("*") Then
                sItem = sItem.Substring(0, sItem.Length - 1) 'Remove *
            End If

            ' InputBox returns an empty string on Cancel as well as on empty input, so both leave
            ' the list unchanged.
            sName = InputBox(AppStrings.SurveyFoldersMsg2)
            If sName <> String.Empty Then

                ' Make sure an item with this name does not already exist.
                For X = 0 To lstFolders.Items.Count - 1
                    If X <> lstFolders.SelectedIndex Then
                        If sName.ToLower = m_Folders(X).DisplayName.ToLower Then
                            MsgBox(AppStrings.SurveyFoldersMsg3, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                            Exit Sub
                        End If
                    End If
                Next

                ' Find the corresponding folder in the array.
                For Y = 0 To m_Folders.Length - 1
                    If sItem = m_Folders(Y).DisplayName Then
                        ' Every entry whose name matches is renamed. The "*" is added back so the
                        ' reselection below matches the rebuilt list text.
                        m_Folders(Y).DisplayName = sName
                        If m_Folders(Y).IsDefault Then
                            sName = sName & "*"
                        End If
                    End If
                Next
                Me.LoadFoldersList()
                lstFolders.SelectedItem = sName
                m_DirtyFlag = True

            End If
        End If

    End Sub
    ''' <summary>
    ''' Deleting the default entry makes the first remaining entry the default. Deleting the last
    ''' entry leaves m_Folders as Nothing and puts a message in the path label.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Dim X As Integer
        Dim sItem As String
        Dim bIsDefault As Boolean
        Dim arrFolders() As cSurveyManager.SurveyFolder
        Dim iCount As Integer

        If Not lstFolders.SelectedItem Is Nothing Then

            ' Get selected item.
            sItem = CStr(lstFolders.SelectedItem)
            If sItem.EndsWith("*") Then
                sItem = sItem.Substring(0, sItem.Length - 1) 'Remove *
            End If

            bIsDefault = False

            ' The prompt is the two language strings with the folder name placed between them.
            If MsgBox(AppStrings.SurveyFoldersMsg4 + sItem + AppStrings.SurveyFoldersMsg5, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                ' User has changed their mind.
                Exit Sub
            End If

            ' Build new array.
            arrFolders = Nothing
            iCount = 0
            For X = 0 To m_Folders.Length - 1
                If m_Folders(X).DisplayName <> sItem Then
                    ' The array grows by one slot for each kept entry. If nothing is kept,
                    ' arrFolders stays Nothing, which is how an empty list is represented.
                    ReDim Preserve arrFolders(iCount)
                    arrFolders(iCount) = m_Folders(X)
                    iCount += 1
                Else
                    If m_Folders(X).IsDefault = True Then
                        bIsDefault = True
                    End If
                End If
            Next

            ' Save the array.
            m_Folders = arrFolders

            If bIsDefault = True Then
                If Not m_Folders Is Nothing Then
                    ' Index 0 is the first kept entry in the original order.
                    m_Folders(0).IsDefault = True
                End If
            End If
            Me.LoadFoldersList()
            If lstFolders.Items.Count > 0 Then
                ' Selecting index 0 raises SelectedIndexChanged, which refreshes the path label.
                lstFolders.SelectedIndex = 0
            Else
                lblPath.Text = AppStrings.SurveyFoldersMsg6
            End If

        End If

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim Result As DialogResult
        Dim X As Integer
        Dim arrNames() As String
        Dim iCount As Integer

        arrNames = Nothing
        iCount = 0
        ' Build list of existing names.
        If Not m_Folders Is Nothing Then
            For X = 0 To m_Folders.Length - 1
                ReDim Preserve arrNames(iCount)
                arrNames(iCount) = m_Folders(X).DisplayName
                iCount += 1
            Next
        End If

        ' The existing names are passed so the new-folder dialog can check them; arrNames is
        ' Nothing when the list is empty.
        frmNewSurveyFolder.SetExistingFolderNames(arrNames)
        Result = frmNewSurveyFolder.ShowDialog(Me)
        If Result = Windows.Forms.DialogResult.OK Then
            ' User wants to add.

            If m_Folders Is Nothing Then
                iCount = 0
            Else
                iCount = m_Folders.Length
            End If

            ' Increase the array size and store the new element.
            ReDim Preserve m_Folders(iCount)
            ' Name and path are read from the dialog's text boxes after it closes with OK, before
            ' it is disposed.
            m_Folders(iCount).DisplayName = frmNewSurveyFolder.TextBox1.Text
            m_Folders(iCount).Path = frmNewSurveyFolder.TextBox2.Text

            ' Load the list again.
            Me.LoadFoldersList()

            ' Only name and path are set, so the default flag of the new slot comes from the
            ' ReDim.
            If m_Folders(iCount).IsDefault Then
                lstFolders.SelectedItem = (m_Folders(iCount).DisplayName & "*")
            Else
                lstFolders.SelectedItem = m_Folders(iCount).DisplayName
            End If

        End If

        ' The dialog is disposed whether or not OK was pressed, so the next Add works on a new
        ' instance.
        frmNewSurveyFolder.Dispose()

    End Sub

    Private Sub btnSetDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefault.Click

        Dim sItem As String
        Dim X As Integer

        sItem = CStr(lstFolders.SelectedItem)
        ' A selected item ending in "*" is already the default.
        If sItem Is Nothing OrElse sItem.EndsWith("*") Then
            'No selection, or already default, no need to proceed.
            Exit Sub
        End If

        ' Set new folder.
        For X = 0 To m_Folders.Length - 1
            If m_Folders(X).IsDefault Then
                m_Folders(X).IsDefault = False
            End If
            If m_Folders(X).DisplayName = sItem Then
                m_Folders(X).IsDefault = True
            End If
        Next

        ' Refresh listbox.
        LoadFoldersList()
        ' The selected entry is now the default, so it is reselected with its "*" to match the
        ' rebuilt list.
        lstFolders.SelectedItem = sItem & "*"

    End Sub
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' The main window's current survey folder selection is read before the list is rebuilt, so the
    ''' same folder can be reselected.
    ''' </summary>
    Public Sub SetSurveyFolders(ByVal oFolders() As cSurveyManager.SurveyFolder)

        If Not oFolders Is Nothing Then
            Dim sDefault As String
            Dim OldItem As Object
            Dim X As Integer

            sDefault = String.Empty

            OldItem = frmMDIMain.cboSurveyFolders.SelectedItem

            ' Store an internal copy of the folders.
            For X = 0 To oFolders.Length - 1
                ' The array grows one slot per source element and ends at the source's length,
                ' dropping any longer previous content. Fields are copied one by one into this
                ' form's own array.
                ReDim Preserve m_Folders(X)
                m_Folders(X).DisplayName = oFolders(X).DisplayName
                m_Folders(X).Path = oFolders(X).Path
                m_Folders(X).IsDefault = oFolders(X).IsDefault
                If m_Folders(X).IsDefault Then
                    sDefault = m_Folders(X).DisplayName
                End If
            Next

            ' Load in the form.
            LoadFoldersList()
            If lstFolders.Items.Count > 0 Then
                If Not OldItem Is Nothing Then
                    'Try and re-select the previous selected item.  If it is no longer there (maybe been deleted through a seperate instance
                    'of MiviVo, the default folder will be selected.
                    If OldItem = sDefault Then
                        lstFolders.SelectedItem = OldItem & "*"
                    Else
                        lstFolders.SelectedItem = OldItem
                    End If

                Else
                    ' With no earlier selection, the first entry is selected, which also fills the
                    ' path label through SelectedIndexChanged.
                    lstFolders.SelectedIndex = 0

                End If

            End If
        End If

        ' Make clean.
        m_DirtyFlag = False

    End Sub

    ''' <summary>
    ''' Returns the form's own array rather than a new one, so later edits in this form affect what
    ''' the caller holds. It may be Nothing.
    ''' </summary>
    Public Function GetSurveyFolders() As cSurveyManager.SurveyFolder()

        Return m_Folders

    End Function

#End Region

End Class
