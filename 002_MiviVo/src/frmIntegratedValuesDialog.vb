''' <summary>
''' Dialog whose OK button closes it, reporting OK to the ShowDialog caller.
''' </summary>
Public Class frmIntegratedValuesDialog

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

End Class
