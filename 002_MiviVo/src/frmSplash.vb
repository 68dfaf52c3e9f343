''' <summary>
''' Start-up splash screen (My.Application's SplashScreen): the program name with the version and
''' copyright of the assembly. It is shown before the language file is loaded, so it holds no
''' translated text.
''' </summary>
Public Class frmSplash

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With My.Application.Info.Version
            lblVersion.Text = String.Format(lblVersion.Text, .Major, .Minor, .Build)
        End With
        lblCopyright.Text = My.Application.Info.Copyright
    End Sub

End Class
