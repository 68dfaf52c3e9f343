Imports GarviFen

''' <summary>
''' Live pulse counts of an SPC Pulse, read again every 2 seconds while the dialog is open, in the
''' manner of frmReadings for the SPC Pro.
''' </summary>
Public Class frmReadingsSPP

    Private mobjSPP As cSPP

    Private m_appStrings As ApplicationStrings

    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_appStrings
        End Get
    End Property

    Private Sub PopulateString()
        m_appStrings = DirectCast(GarviFen.LanguageLibrary.CurrentLanguage, ApplicationStrings)

        cmdOK.Text = AppStrings.ReadingsSppCmdOK
        GroupBox1.Text = AppStrings.ReadingsSppGroupBox1
        Label1.Text = AppStrings.ReadingsSppLabel1
        Label2.Text = AppStrings.ReadingsSppLabel2
        Label3.Text = AppStrings.ReadingsSppLabel3
        lblTime.Text = AppStrings.ReadingsSppMsg1
        Me.Text = AppStrings.ReadingsSppText

    End Sub

    Public Sub New()

        ' This call is required by the windows form
        InitializeComponent()

        ' This must run after InitializeComponent because it writes to controls created there.
        PopulateString()

    End Sub

    Private Sub frmReadingsSPP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Timer1.Interval = 2000
        Timer1.Enabled = True

    End Sub

    Public Sub SetLogger(ByRef objSPP As cSPP)

        mobjSPP = objSPP
        ' Reading once here fills the dialog straight away instead of after the first tick.
        ReadCounts()

    End Sub

    ''' <summary>
    ''' Asks the logger for its three counters. A failed read keeps the counts and the time of
    ''' the last good one on show.
    ''' </summary>
    Private Sub ReadCounts()

        If mobjSPP.ReadPulseCounts() Then
            lblCount1.Text = CStr(mobjSPP.PulseCount(1))
            lblCount2.Text = CStr(mobjSPP.PulseCount(2))
            lblCount3.Text = CStr(mobjSPP.PulseCount(3))
            lblTime.Text = AppStrings.ReadingsSppMsg1 & Format(Now, AppStrings.StrTimeFormat24)
        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Stopped while the logger is polled, so a slow reply cannot stack ticks. A tick before
        ' SetLogger has supplied the logger does nothing.
        Timer1.Enabled = False
        If Not mobjSPP Is Nothing Then
            ReadCounts()
        End If
        Timer1.Enabled = True

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

End Class
