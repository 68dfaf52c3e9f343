Imports GarviFen

''' <summary>
''' About box: title, version, copyright and company come from the assembly through
''' My.Application.Info; the description is the language file's.
''' </summary>
Public Class frmAbout

    Private m_appStrings As ApplicationStrings

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()
    End Sub

    Private Sub PopulateString()
        m_appStrings = DirectCast(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)

        OKButton.Text = AppStrings.AboutOKButton
        LabelCompanyName.Text = AppStrings.AboutLabelCompanyName
        LabelCopyright.Text = AppStrings.AboutLabelCopyright
        LabelVersion.Text = AppStrings.AboutLabelVersion
        LabelProductName.Text = AppStrings.AboutLabelProductName
        TextBoxDescription.Text = AppStrings.AboutTextBoxDescription
        Me.Text = AppStrings.AboutText
    End Sub

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strTitle As String

        ' An assembly without a title attribute is named by its file.
        If My.Application.Info.Title <> String.Empty Then
            strTitle = My.Application.Info.Title
        Else
            strTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = AppStrings.AboutText & " " & strTitle
        LabelProductName.Text = My.Application.Info.ProductName
        LabelVersion.Text = AppStrings.AboutLabelVersion & " " & My.Application.Info.Version.ToString
        LabelCopyright.Text = My.Application.Info.Copyright
        LabelCompanyName.Text = My.Application.Info.CompanyName
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
