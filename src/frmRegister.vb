Public Class frmRegister

    Public Sub Ini()

        ' Modal, so the caller waits until this form is hidden or closed.
        Me.ShowDialog()
    End Sub

 
    Private Sub cmdEnterKey_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdEnterKey.LinkClicked

        'Load version control form
        frmRegistrationKey.Ini()

        'Close registration form if it is the full version
        If clsVersion.IsFullVersion Then
            ' A DialogResult hides a modal form and ends its ShowDialog call; a trial user stays on this form.
            DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub imgBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBuy.Click
        'Goes to the web to buy
        Process.Start(webUrl)
    End Sub

End Class
