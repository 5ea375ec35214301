''' <summary>
''' Lets the user edit the temporary folder and WinMerge path held in clsConfig. Ini copies both
''' values into text boxes and shows the form modally. The browse and detect buttons only change the
''' text boxes. Accept writes both back to clsConfig and calls GuardarConfig; Cancel just closes the
''' dialog.
''' </summary>
Public Class frmConfig

#Region "Inicializaciones"

    ''' <summary>
    ''' Refills the boxes from clsConfig on every call, so edits left from a cancelled showing are
    ''' replaced.
    ''' </summary>
    Public Sub Ini()
        txtFolder.Text = clsConfig.tempFolder
        txtWinMerge.Text = clsConfig.WinMergePath

        Me.ShowDialog()
    End Sub

#End Region

#Region "Botones"

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        ' A DialogResult hides the form without disposing it, so Ini can show this same instance again.
        ' Under Mono, Hide alone would leave frmMain disabled.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdDetectWinMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetectWinMerge.Click
        If clsConfig.DetectWinMergePath Then
            txtWinMerge.Text = clsConfig.WinMergePath
            MessageBox.Show("WinMerge found at " & clsConfig.WinMergePath)
        Else
            clsConfig.WinMergeNotDetectedMessage()
        End If
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        ' Values are stored as typed, without checks, and DialogResult is set only after
        ' GuardarConfig returns.
        clsConfig.tempFolder = txtFolder.Text
        clsConfig.WinMergePath = txtWinMerge.Text
        clsConfig.GuardarConfig()
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseFolder.Click
        Dim ruta As String = ""
        ' ruta is filled by reference, and the box changes only on True, so a cancelled picker
        ' keeps the old value.
        If clsFunciones.BrowseFolder(ruta) Then
            txtFolder.Text = ruta
        End If
    End Sub

    Private Sub cmdBrowseWinMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseWinMerge.Click
        Dim ruta As String = ""
        If clsFunciones.BrowseFile("EXE|*.exe", ruta) Then
            txtWinMerge.Text = ruta
        End If
    End Sub

#End Region

#Region "Infraestructura"

    Private Sub lnkWinMerge_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWinMerge.LinkClicked
        System.Diagnostics.Process.Start("http://winmerge.org/")
    End Sub

#End Region

End Class
