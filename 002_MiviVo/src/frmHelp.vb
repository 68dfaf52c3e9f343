' Help window whose title, cancel button and caption take current-language text; cancel is focused
' on load and closes the form.
Imports GarviFen

Public Class frmHelp

    Private m_appStrings As ApplicationStrings

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, since PopulateString writes to controls that call
        ' creates.
        PopulateString()
    End Sub

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Private Sub frmHelp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmdCancel.Focus()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub PopulateString()

        ' Language is read once here, so the texts keep the language current at construction.
        m_appStrings = LanguageLibrary.CurrentLanguage
        Me.lblTitle.Text = AppStrings.HelpLblTitle()
        Me.cmdCancel.Text = AppStrings.HelpCmdCancel()
        Me.Text = AppStrings.HelpText()

    End Sub

End Class
