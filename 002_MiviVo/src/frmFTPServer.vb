' Runs a dialog for entering a new FTP server or editing an existing one, with a button to test
' the connection. For edits, the caller runs SetServer before ShowDialog, and afterwards reads the
' result back as a new cFTPServer from GetServer. Text and check-box events set dirty flags.
' FormValidated uses those flags, together with whether the last connection test passed, to decide
' whether OK or a Yes to "save changes" may close the dialog.
Imports GarviFen

Public Class frmFTPServer
    ''' <summary>
    ''' True only after a successful test or when an existing server is loaded. Any edit to the URL,
    ''' user name or password clears it.
    ''' </summary>
    Private m_ConnectionOK As Boolean
    ''' <summary>
    ''' Set by any edit to any field. Decides whether closing asks to save and whether validation
    ''' runs.
    ''' </summary>
    Private m_DirtyFlag As Boolean
    Private m_NewServerMode As Boolean
    ''' <summary>
    ''' Set only by edits to the connection fields. Forces a passing test before the form validates.
    ''' </summary>
    Private m_DirtyCommsFlag As Boolean

    Private m_appStrings As ApplicationStrings
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()

        ' default the number of days
        txtNumDays.Text = "30"
        ' Setting these controls raises their change events, which set the dirty flags, so the
        ' flags are reset after this point.
        txtNumDays.Enabled = False
        chkStartup.Checked = True

        m_DirtyFlag = False
        m_DirtyCommsFlag = False
        m_NewServerMode = True
        m_ConnectionOK = False
    End Sub

    Private Sub PopulateString()
        ' Each caption below is taken from the current language's string set, so the dialog
        ' follows the selected language.
        m_appStrings = LanguageLibrary.CurrentLanguage

        Me.Text = AppStrings.FtpServerText
        Me.btnTest.Text = AppStrings.FtpServerBtnTest
        Me.Label4.Text = AppStrings.FtpServerLabel4
        Me.Label3.Text = AppStrings.FtpServerLabel3
        Me.Label2.Text = AppStrings.FtpServerLabel2
        Me.Label1.Text = AppStrings.FtpServerLabel1
        Me.btnOK.Text = AppStrings.FtpServerBtnOK
        Me.btnCancel.Text = AppStrings.FtpServerBtnCancel
        Me.chkDelete.Text = AppStrings.FtpServerDeleteFiles
        Me.Label5.Text = AppStrings.FtpServerDaysText
        Me.chkStartup.Text = AppStrings.FtpServerSynchOnStart
    End Sub

    Private Sub txtURL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtURL.TextChanged
        m_DirtyFlag = True
        m_DirtyCommsFlag = True
        m_ConnectionOK = False
    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged
        m_DirtyFlag = True
        m_DirtyCommsFlag = True
        m_ConnectionOK = False
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        m_DirtyFlag = True
        m_DirtyCommsFlag = True
        m_ConnectionOK = False
    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        m_DirtyFlag = True
    End Sub

    Private Sub chkDelete_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDelete.CheckStateChanged
        ' The retention-days box is editable only while deletion of old files is checked.
        If chkDelete.Checked = True Then
            txtNumDays.Enabled = True
        Else
            txtNumDays.Enabled = False
        End If
        m_DirtyFlag = True
    End Sub
    Private Sub chkStartup_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStartup.CheckStateChanged
        m_DirtyFlag = True
    End Sub

    Private Sub chkDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDelete.CheckedChanged
        m_DirtyFlag = True
    End Sub

    Private Sub txtNumDays_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumDays.TextChanged
        m_DirtyFlag = True
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim oServer As cFTPServer
        Dim strMsg As String

        CursorWait()

        ' Builds the server from the current field values, so the test uses unsaved edits.
        oServer = GetServer()
        oServer.CleanseURL()
        '
        ' Test Comms
        '
        If oServer.TestConnection = True Then
            ' Writing the URL back raises txtURL_TextChanged, which clears m_ConnectionOK. The
            ' flag is therefore set to True only after this write.
            txtURL.Text = oServer.URL
            ' The hidden directory is read from the server after CleanseURL and the test. It is
            ' then saved through GetServer.
            txtHiddenDirectory.Text = oServer.Directory
            MsgBox(AppStrings.FtpServerMsg1, MsgBoxStyle.Information)

            m_ConnectionOK = True
        Else
            ' warn user
            strMsg = AppStrings.FtpServerMsg2 & vbCrLf & vbCrLf
            ' The failure message joins the generic text with the server's error description and
            ' recommendation, separated by blank lines.
            strMsg = strMsg & oServer.CommsErrorDescription & vbCrLf & vbCrLf
            strMsg = strMsg & oServer.CommsErrorRecommendation
            MsgBox(strMsg, MsgBoxStyle.Exclamation)

            m_ConnectionOK = False
        End If

        CursorDefault()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' If nothing was edited, the form is hidden without validation and without setting OK
        ' here.
        If m_DirtyFlag = True Then
            If FormValidated() = False Then
                Exit Sub
            End If
            Me.DialogResult = DialogResult.OK
        End If

        Me.Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim iResp As DialogResult

        If m_DirtyFlag = True Then
            ' MsgBox returns a MsgBoxResult, but its Yes, No and Cancel values match the
            ' DialogResult members compared below.
            iResp = MsgBox(AppStrings.FtpServerSaveChanges, MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)
            ' Cancel keeps the dialog open. Yes saves only if validation passes. No discards the
            ' edits.
            If iResp = DialogResult.Cancel Then
                Exit Sub
            Else
                If iResp = DialogResult.Yes Then
                    If FormValidated() = False Then
                        Exit Sub
                    End If
                    Me.DialogResult = DialogResult.OK
                Else
                    Me.DialogResult = DialogResult.Cancel
                End If
            End If
        Else
            Me.DialogResult = DialogResult.Cancel
        End If

        Me.Hide()
    End Sub

    ''
    '' Name:   FormValidated()
    '' Desc:   Perform validations and provide user feedback
    ''         Manipulates focus setting
    '' Retn:   Boolean - True - succeeded
    ''
    Private Function FormValidated() As Boolean
        '
        ' Test comms
        '
        If (m_DirtyCommsFlag = True) AndAlso (m_ConnectionOK = False) Then
            MsgBox(AppStrings.FTPServerPleaseTest, MsgBoxStyle.Exclamation)
            Return False
        End If

        '
        ' Description
        '
        If (txtDescription.Text = String.Empty) Then
            MsgBox(AppStrings.FtpServerDescriptionRequired, MsgBoxStyle.Exclamation)
            txtDescription.Focus()
            Return False
        End If

        '
        ' Number of days for retention is numeric
        '
        Dim iNumDays As Integer
        ' The days field must parse as an integer even when deletion is off. For example, "abc"
        ' fails here, while "-5" passes.
        If (Integer.TryParse(txtNumDays.Text, iNumDays)) = False Then
            MsgBox(AppStrings.FTPServerNumberOfDays, MsgBoxStyle.Exclamation)
            txtNumDays.SelectionStart = 0
            ' Selecting the whole text lets the user type over the bad value straight away.
            txtNumDays.SelectionLength = txtNumDays.Text.Length
            txtNumDays.Focus()
            Return False
        End If

        Return True
    End Function

    ''
    '' Name:   SetServer()
    '' Desc:   Populate the dialog ready to edit an existing server
    ''         Called before ShowDialog
    '' Retn:   None
    ''
    Public Sub SetServer(ByVal oServer As cFTPServer)
        ' Each assignment raises change events that set the dirty flags. Checking chkDelete also
        ' enables the days box. The flags are reset at the end of this method for that reason.
        txtDescription.Text = oServer.ServerName
        txtURL.Text = oServer.URL
        txtHiddenDirectory.Text = oServer.Directory
        txtUserName.Text = oServer.UserName
        txtPassword.Text = oServer.Password

        chkDelete.Checked = oServer.FileCleanupOn
        txtNumDays.Text = CStr(oServer.FileRetentionDays)
        chkStartup.Checked = oServer.SynchOnStartup
        '
        ' Set flags for edit mode
        '
        m_DirtyFlag = False
        m_DirtyCommsFlag = False
        m_NewServerMode = False
        ' A loaded server counts as tested, so it can be saved without a new test unless its
        ' connection fields change.
        m_ConnectionOK = True
    End Sub

    ''
    '' Name:   GetServer()
    '' Desc:   Return the data entered by the user in the dialog
    '' Retn:   cFTPServer
    ''
    Public Function GetServer() As cFTPServer
        Dim oServer As cFTPServer
        Dim iNumDays As Integer

        ' The description becomes the server name passed to the constructor.
        oServer = New cFTPServer(txtDescription.Text)

        oServer.UserName = txtUserName.Text
        oServer.Password = txtPassword.Text
        oServer.URL = txtURL.Text
        oServer.Directory = txtHiddenDirectory.Text

        If Integer.TryParse(txtNumDays.Text, iNumDays) = True Then
            oServer.FileRetentionDays = iNumDays
        Else
            ' Days text that does not parse is stored as 0. For example, "" gives 0. FormValidated
            ' blocks this case on the save paths.
            oServer.FileRetentionDays = 0
        End If

        oServer.FileCleanupOn = chkDelete.Checked
        oServer.SynchOnStartup = chkStartup.Checked

        Return oServer
    End Function
End Class
