''' <summary>
''' Dialog that lists a fixed set of mobile networks and turns the chosen row into three connection
''' settings: an access point name, a user name and a password. The caller shows the form, checks
''' its DialogResult, and then reads the settings through the three Get functions. Loading the list
''' selects the first row, and that selection fills the settings before the user does anything. OK
''' and Cancel hide the form instead of disposing it, so the fields can still be read afterwards.
''' Button and title captions come from the current language table, which the constructor loads.
''' </summary>
Public Class frmNetworkList

    ''' <summary>
    ''' Access point name for the selected row; along with m_User and m_Password, it is written only
    ''' in lstNetworks_SelectedIndexChanged.
    ''' </summary>
    Private m_APN As String
    Private m_User As String
    Private m_Password As String

    Private m_appStrings As ApplicationStrings

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PopulateString()
    End Sub

    Private Sub PopulateString()
        ' The table is cached first because AppStrings only returns this field, and the caption
        ' assignments below read it.
        m_appStrings = GarviFen.LanguageLibrary.CurrentLanguage

        btnOK.Text = AppStrings.NetworkListOK
        btnCancel.Text = AppStrings.NetworkListCancel
        Me.Text = AppStrings.NetworkListTitle

    End Sub

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Private Sub frmNetworkList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order of these Add calls is the index that the Case numbers in
        ' lstNetworks_SelectedIndexChanged rely on, so inserting or reordering a row moves every
        ' later row onto the wrong settings.
        With lstNetworks.Items
            .Clear()
            .Add("Vodafone (contract)")
            .Add("Vodafone (PAYG)")
            .Add("Orange")
            .Add("O2 (contract)")
            .Add("O2 (PAYG)")
            .Add("T-Mobile")
            .Add("Three")
            .Add("Tesco Mobile")
            .Add("Virgin Mobile")
            .Add("BT Mobile")
            .Add("ASDA Mobile")
            .Add("Manx Telecom")
            .Add("Wave Telecom")
            .Add("Sure Mobile")
            .Add("Airtel")
            .Add("Jersey Telecom")
        End With

        ' Setting index 0 raises SelectedIndexChanged, which runs Case 0, so pressing OK without
        ' clicking a row still gives the getters the first row's settings.
        lstNetworks.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Returns whatever the last selection change stored; before the form has loaded no selection
    ''' has happened, so it returns Nothing.
    ''' </summary>
    Public Function GetSelectedAPN() As String
        Return m_APN
    End Function

    Public Function GetSelectedUserName() As String
        Return m_User
    End Function

    Public Function GetSelectedPassword() As String
        Return m_Password
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Hiding keeps this instance and its fields alive for the caller's getter calls, and
        ' setting DialogResult ends a modal ShowDialog with that result.
        Me.Hide()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The settings are chosen by position alone: picking the fourth row gives index 3, so the
    ''' fields come from Case 3. An index with no matching Case, such as -1 when the selection is
    ''' cleared, leaves the previous values in place.
    ''' </summary>
    Private Sub lstNetworks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstNetworks.SelectedIndexChanged
        Select Case lstNetworks.SelectedIndex 'These seem to be the settings for the UK as shown on website
            Case 0 'Vodafone UK Contract
                m_APN = "internet"
                m_User = "web"
                m_Password = "web"
            Case 1 'Vodafone UK PAYG
                m_APN = "pp.vodafone.co.uk"
                m_User = "web"
                m_Password = "web"
            Case 2 'Orange UK
                m_APN = "orangeinternet"
                m_User = ""
                m_Password = ""
            Case 3 'O2 UK Contract
                m_APN = "mobile.o2.co.uk"
                m_User = "web"
                m_Password = "web"
            Case 4 'O2 UK pay as you go
                m_APN = "m-bb.o2.co.uk"
                m_User = "web"
                m_Password = "web"
            Case 5 'T-mobile UK
                m_APN = "general.t-mobile.uk "
                m_User = ""
                m_Password = ""
            Case 6 'Three UK
                m_APN = "3internet"
                m_User = ""
                m_Password = ""
            Case 7 'Tesco uk
                m_APN = "prepay.tesco-mobile.com"
                m_User = "tescowap"
                m_Password = "password"
            Case 8 'virgin UK
                m_APN = "goto.virginmobile.uk"
                m_User = "user"
                m_Password = ""
            Case 9 'BT Mobile (UK)
                m_APN = "btmobile2.bt.com"
                m_User = "bt"
                m_Password = "bt"
            Case 10 'ASDA Mobile (UK)
                m_APN = "asdamobiles.co.uk"
                m_User = "web"
                m_Password = "web"
            Case 11 'Manx Telecom
                m_APN = "3gpronto"
                m_User = ""
                m_Password = ""
            Case 12 'Wave Telecom
                m_APN = "pepper"
                m_User = ""
                m_Password = ""
            Case 13 'Sure Mobile
                m_APN = "internet"
                m_User = ""
                m_Password = ""
            Case 14 'Airtel (Guernsey)
                m_APN = "airtel-ci-gprs.com"
                m_User = ""
                m_Password = ""
            Case 15 'Jersey Telecom
                m_APN = "pepper"
                m_User = ""
                m_Password = ""
            Case 16
                m_APN = ""
                m_User = ""
                m_Password = ""
        End Select
    End Sub
End Class
