Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' Base class for scripted database objects. Its shared helpers prepare one folder per object type,
''' clear the old .sql files, write one .sql file per object, and list objects by xtype. Subclasses
''' set nombre.
''' </summary>
Public MustInherit Class clsDatabaseScript
    Friend nombre As String

    Public Shared Sub CreaDirectorioBase(ByVal ruta As String)
        My.Computer.FileSystem.CreateDirectory(ruta)
    End Sub

    ''' <summary>
    ''' Deletes every *.sql file by deleting the first one and listing the folder again, until none
    ''' remain. Any failure is rethrown, which stops the loop instead of retrying the same file.
    ''' </summary>
    Private Shared Sub EliminaArchivosSQL(ByVal ruta As String)
        Try
            Dim di As New IO.DirectoryInfo(ruta)
            Dim aryFi As IO.FileInfo() = di.GetFiles("*.sql")

            While aryFi.Length > 0
                Try
                    Kill(aryFi(0).FullName)
                    aryFi = di.GetFiles("*.sql")
                Catch ex As Exception
                    Throw
                End Try

            End While
        Catch ex1 As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Creates the type folder, which is not an error if it already exists, and then empties its
    ''' old .sql files, so each run replaces the previous scripts. Returns the folder path for
    ''' ScriptToFile.
    ''' </summary>
    Public Shared Function CreaDirectorioTipoObjeto(ByVal ruta As String, ByVal tipo As String) As String
        Dim rutaTipo As String = Path.Combine(ruta, tipo)
        My.Computer.FileSystem.CreateDirectory(rutaTipo)

        EliminaArchivosSQL(rutaTipo)

        Return rutaTipo
    End Function

    Public Shared Sub ScriptToFile(ByVal script As String, ByVal ruta As String, ByVal fileName As String)
        ' The object name is passed through clsFunciones.ReemplazaCaracteres before it becomes a
        ' file name. Two names that come out the same write to one file, and the later one wins.
        fileName = clsFunciones.ReemplazaCaracteres(fileName)

        Dim fileToSaveTo As String = Path.Combine(ruta, fileName) & ".sql"
        ' False opens the file for overwrite rather than append.
        Dim outfile As New StreamWriter(fileToSaveTo, False)
        outfile.WriteLine(script)
        outfile.Close()
    End Sub

    Public Shared Sub DeleteFiles(ByVal folder As String)
        For Each filename As String In Directory.GetFiles(folder)
            ' Only files whose names end in ".sql" are deleted; other files stay.
            If Microsoft.VisualBasic.Right(filename, 4) = ".sql" Then
                File.Delete(filename)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Names of the objects of one sysobjects xtype.
    ''' </summary>
    Public Shared Function GetListByXType(ByVal cnn As SqlConnection, ByVal xtype As String) As List(Of String)
        ' The xtype is passed as a parameter rather than joined into the text.
        Dim cmd As New SqlCommand(" select name from sysobjects o where 1 = 1 and o.xtype = @xtype", cnn)
        cmd.Parameters.AddWithValue("@xtype", xtype)
        Dim dt As New DataTable
        Dim da As New SqlDataAdapter(cmd)
        da.Fill(dt)

        Dim lst As New List(Of String)
        For Each dr As DataRow In dt.Rows
            lst.Add(dr("name"))
        Next

        Return lst
    End Function

    ''' <summary>
    ''' Writes the sp_helptext script (clsStoredProcedure.GetScript) of each procedure, view or
    ''' function into the folder tipo, as far as the trial limit.
    ''' </summary>
    Public Shared Function HelpTextScriptsToFile(ByVal cnn As SqlConnection, ByVal nombreDirectorio As String, _
            ByVal tipo As String, ByVal etiqueta As String, ByVal lstObjetos As List(Of String), _
            ByRef grabbedScripts As Long) As Boolean

        Dim rutaTipo As String = CreaDirectorioTipoObjeto(nombreDirectorio, tipo)

        ' Before each object, a non-full version stops once grabbedScripts reaches the limit and
        ' still returns True. The counter is ByRef and is shared across types, so the limit
        ' applies to the whole run; with a limit of 10 and 8 already taken, two more files are
        ' written.
        For Each objeto As String In lstObjetos
            If Not clsVersion.IsFullVersion And grabbedScripts >= clsVersion.GetScriptLimit Then
                Return True
            End If
            grabbedScripts += 1
            frmMain.SetLabel("Grabbing " & etiqueta & " " & objeto)
            ScriptToFile(clsStoredProcedure.GetScript(cnn, objeto), rutaTipo, objeto)
        Next

        Return True
    End Function

    Public Function GetNombre() As String
        Return nombre
    End Function

End Class
