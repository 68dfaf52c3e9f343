Imports GarviFen

''' <summary>
''' Asks for the name to save a tariff under. The caller fills TextBox1 with the current tariff's
''' name before ShowDialog and reads it back after OK; the buttons carry OK and Cancel as their
''' DialogResult. The caller shows the same instance again until it gets a name it accepts.
''' </summary>
Public Class frmSaveTariff

    Private m_appStrings As ApplicationStrings

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()
    End Sub

    Private Sub PopulateString()
        m_appStrings = DirectCast(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)

        OK_Button.Text = AppStrings.SaveTariffOKButton
        Cancel_Button.Text = AppStrings.SaveTariffCancelButton
        Label1.Text = AppStrings.SaveTariffLabel1
        Me.Text = AppStrings.SaveTariffText
    End Sub

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

End Class
