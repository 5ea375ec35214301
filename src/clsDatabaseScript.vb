Imports System.Data.SqlClient
Imports System.IO

Public MustInherit Class clsDatabaseScript
    Friend nombre As String

    Public Shared Sub CreaDirectorioBase(ByVal ruta As String)
        My.Computer.FileSystem.CreateDirectory(ruta)
    End Sub

    Private Shared Sub EliminaArchivosSQL(ByVal ruta As String)
        Try
            Dim di As New IO.DirectoryInfo(ruta)
            Dim aryFi As IO.FileInfo() = di.GetFiles("*.sql")

            While aryFi.Length > 0
                Try
                    Kill(aryFi(0).FullName)
                    aryFi = di.GetFiles("*.sql")
                Catch ex As Exception
                    Exit While
                End Try

            End While
        Catch ex1 As Exception

        End Try
    End Sub

    Public Shared Function CreaDirectorioTipoObjeto(ByVal ruta As String, ByVal tipo As String) As String
        Dim rutaTipo As String = Path.Combine(ruta, tipo)
        My.Computer.FileSystem.CreateDirectory(rutaTipo)

        EliminaArchivosSQL(rutaTipo)

        Return rutaTipo
    End Function

    Public Shared Sub ScriptToFile(ByVal script As String, ByVal ruta As String, ByVal fileName As String)
        fileName = clsFunciones.ReemplazaCaracteres(fileName)

        Dim fileToSaveTo As String = Path.Combine(ruta, fileName) & ".sql"
        Dim outfile As New StreamWriter(fileToSaveTo, False)
        outfile.WriteLine(script)
        outfile.Close()
    End Sub

    Public Shared Sub DeleteFiles(ByVal folder As String)
        For Each filename As String In Directory.GetFiles(folder)
            If Microsoft.VisualBasic.Right(filename, 4) = ".sql" Then
                File.Delete(filename)
            End If
        Next
    End Sub

    Public Function GetNombre() As String
        Return nombre
    End Function

End Class
