Public Class clsFunciones

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Each character not allowed in a Windows file name becomes "_".
    ''' </summary>
    Public Shared Function ReemplazaCaracteres(ByVal nombre As String) As String
        For Each c As Char In nombre
            If AscW(c) < 32 OrElse InStr("\/:*?""<>|", c) > 0 Then nombre = nombre.Replace(c, "_"c)
        Next
        Return nombre
    End Function

    Public Shared Function BrowseFolder(ByRef folder As String) As Boolean
        Dim dlg As New FolderBrowserDialog
        If dlg.ShowDialog() = DialogResult.OK Then
            folder = dlg.SelectedPath
            Return True
        End If
        Return False
    End Function

    Public Shared Function BrowseFile(ByVal filter As String, ByRef ruta As String) As Boolean
        Dim dlg As New OpenFileDialog
        dlg.Filter = filter
        If dlg.ShowDialog() = DialogResult.OK Then
            ruta = dlg.FileName
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens WinMerge on both folders, with their subfolders (/r).
    ''' </summary>
    Public Shared Sub CallWinMerge(ByVal left As String, ByVal right As String)
        If Len(clsConfig.WinMergePath) = 0 Then
            clsConfig.WinMergeNotDetectedMessage()
        Else
            Process.Start(clsConfig.WinMergePath, "/r """ & left & """ """ & right & """")
        End If
    End Sub

End Class
