Public Class frmRegistrationKey
    Public Sub Ini()
        Me.ShowDialog()
    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        If clsVersion.ValidarClave(txtKey.Text) = False Then
            MessageBox.Show("Invalid key")
            Exit Sub
        End If

        ' Stored under HKEY_CURRENT_USER, so each Windows account keeps its own setting.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\DatabaseCompare", "Version", "Full")
        frmMain.SetVersion()
        MessageBox.Show("Thanks for buying this product. We appreciate your support.")
        ' A DialogResult hides the form and ends the ShowDialog call made in Ini.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
