''' <summary>
''' Dialog that asks for a new survey folder's name and parent path. Before showing it, the caller
''' passes the names already in use through SetExistingFolderNames. OK checks that the name is
''' non-empty, that it doesn't match an existing name when case is ignored, and that a path is set,
''' and only then returns OK. A failed check sets m_CancelFlag, which the FormClosing handler clears
''' while blocking one close. Browse opens a folder picker that starts at a Surveys folder under the
''' data path and creates that folder if it is missing.
''' </summary>
Public Class frmNewSurveyFolder

    ''' <summary>
    ''' Names already in use, compared ignoring case; if SetExistingFolderNames is never called this
    ''' stays Nothing and every name passes the duplicate check.
    ''' </summary>
    Private m_FolderNames() As String
    Private m_CancelFlag As Boolean = False
    Private m_appStrings As ApplicationStrings

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()
    End Sub

    Private Sub PopulateString()
        m_appStrings = GarviFen.LanguageLibrary.CurrentLanguage

        Label1.Text = AppStrings.NewSurveyFolderName
        Label2.Text = AppStrings.NewSurveyFolderPath
        btnOK.Text = AppStrings.NewSurveyFolderOK
        btnCancel.Text = AppStrings.NewSurveyFolderCancel
        Me.Text = AppStrings.NewSurveyFolderTitle
    End Sub

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property


    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim sDefPath As String
        Dim eDlgResult As DialogResult

        ' The path is built by plain concatenation, so it assumes GetDataPath ends with a
        ' separator.
        sDefPath = GetDataPath() & "Surveys"
        If Not My.Computer.FileSystem.DirectoryExists(sDefPath) Then
            ' A failed creation is ignored; the DirectoryExists check below then leaves the picker
            ' at its own starting folder.
            Try
                My.Computer.FileSystem.CreateDirectory(sDefPath)
            Catch ex As Exception
            End Try
        End If

        With FolderBrowserDialog1
            .ShowNewFolderButton = True
            .Description = AppStrings.NewSurveyFolderSelectPath
            If My.Computer.FileSystem.DirectoryExists(sDefPath) Then
                .SelectedPath = sDefPath
            End If
        End With

        eDlgResult = FolderBrowserDialog1.ShowDialog(Me)

        ' The path is copied only on OK, so cancelling the picker keeps whatever TextBox2 already
        ' held.
        If eDlgResult = Windows.Forms.DialogResult.OK Then
            TextBox2.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' After a rejected OK press this stops the next close (the window's close box) once.
    ''' </summary>
    Private Sub frmNewSurveyFolder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_CancelFlag Then
            e.Cancel = True
            m_CancelFlag = False
        End If
    End Sub

    Private Sub frmNewSurveyFolder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.SelectedText = AppStrings.NewSurveyFolderNewFolder
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The flag is reset first so an earlier rejected press does not carry over. The checks run
        ' in order and only the first failure is reported: with an empty name and an empty path,
        ' only the name message appears.
        m_CancelFlag = False

        If TextBox1.Text = String.Empty Then
            MsgBox(AppStrings.NewSurveyFolderEnterName, MsgBoxStyle.Exclamation)
            TextBox1.Focus()

            m_CancelFlag = True
        ElseIf FolderNameExists(TextBox1.Text) Then
            MsgBox(AppStrings.NewSurveyFolderDuplicateName, MsgBoxStyle.Exclamation)
            TextBox1.SelectionStart = 0
            TextBox1.SelectionLength = Len(TextBox1.Text)
            TextBox1.Focus()

            m_CancelFlag = True
        ElseIf TextBox2.Text = String.Empty Then
            MsgBox(AppStrings.NewSurveyFolderSetPath, MsgBoxStyle.Exclamation)

            m_CancelFlag = True
        End If

        ' The buttons carry no DialogResult: Mono closes a dialog as soon as a button's
        ' DialogResult is set, before its Click handler runs, so each handler closes it here.
        If Not m_CancelFlag Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Both sides are lowercased, so "Site A" matches an existing "site a"; with no list stored the
    ''' result is False.
    ''' </summary>
    Private Function FolderNameExists(ByVal sFolder As String) As Boolean
        Dim i As Integer

        If Not m_FolderNames Is Nothing Then
            For i = 0 To m_FolderNames.Length - 1
                If m_FolderNames(i).ToLower = sFolder.ToLower Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The flag is cleared so an earlier rejected OK cannot block the close that this Cancel
        ' starts.
        m_CancelFlag = False
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Public Sub SetExistingFolderNames(ByVal sFolderNames() As String)
        ' This must be called before OK is pressed, or the duplicate check sees no names.
        m_FolderNames = sFolderNames
    End Sub


End Class
