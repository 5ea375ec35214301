Imports System.Data
Imports System.Data.SqlClient
Imports System.Text

''' <summary>
''' User tables, scripted as CREATE TABLE statements built from column metadata and the primary key.
''' </summary>
Public Class clsTable
    Inherits clsDatabaseScript

    Private lstColumnas As New List(Of clsColumnaTabla)
    Private PrimaryKey As clsPrimaryKeyTabla

    ''' <summary>
    ''' Loading a table runs the column query, one identity query per column, and the primary key
    ''' lookup.
    ''' </summary>
    Private Sub New(ByVal _nombre As String, ByVal cnn As SqlConnection)
        nombre = _nombre

        lstColumnas = clsColumnaTabla.GetListaColumnas(cnn, nombre)
        PrimaryKey = clsPrimaryKeyTabla.GetPrimaryKey(cnn, nombre)

    End Sub

    Public Shared Function GetList(ByVal cnn As SqlConnection) As List(Of String)
        Dim sSQL As String
        sSQL = " select name from sysobjects o" & _
        " where 1 = 1 " & _
        " and o.xtype = 'U'"

        Dim dt As DataTable = DB_DataTable(sSQL, cnn)
        Dim lst As New List(Of String)

        For Each dr As DataRow In dt.Rows
            lst.Add(dr("name"))
        Next

        Return lst
    End Function

    ''' <summary>
    ''' Builds the CREATE TABLE text: one line per column, then the primary key clause if there is
    ''' one. With three columns and a key, a comma follows all three; without a key, only the first
    ''' two get one.
    ''' </summary>
    Public Shared Function GetScript(ByVal cnn As SqlConnection, ByVal name As String) As String
        Dim sbRetorno As New StringBuilder

        Dim oTable As New clsTable(name, cnn)

        sbRetorno.Append("CREATE TABLE " & SQL_CnvNombre(name) & vbCrLf)
        sbRetorno.Append("(" & vbCrLf)

        Dim idx As Integer = 0

        For Each oColumna As clsColumnaTabla In oTable.lstColumnas
            sbRetorno.Append(oColumna.GetScript)
            If idx < oTable.lstColumnas.Count - 1 Or Not IsNothing(oTable.PrimaryKey) Then
                sbRetorno.Append(", " & vbCrLf)
            End If
            idx += 1
        Next

        ' No key clause is added when GetPrimaryKey returned Nothing.
        If Not IsNothing(oTable.PrimaryKey) Then
            sbRetorno.Append(oTable.PrimaryKey.GetScript)
        End If

        sbRetorno.Append(vbCrLf & ")")

        Return sbRetorno.ToString()
    End Function

    ''' <summary>
    ''' Follows the same pattern as HelpTextScriptsToFile, but writes to the Tables folder with
    ''' scripts built by GetScript.
    ''' </summary>
    Public Shared Function ScriptsToFile(ByVal cnn As SqlConnection, ByVal nombreDirectorio As String, _
            ByRef grabbedScripts As Long) As Boolean

        Dim rutaTipo As String = CreaDirectorioTipoObjeto(nombreDirectorio, "Tables")
        Dim lstTables As List(Of String) = GetList(cnn)

        For Each table As String In lstTables
            ' The same shared trial limit applies here, counted on the same ByRef total as the
            ' other object types.
            If Not clsVersion.IsFullVersion And grabbedScripts >= clsVersion.GetScriptLimit Then
                Return True
            End If
            grabbedScripts += 1
            frmMain.SetLabel("Grabbing table " & table)
            ScriptToFile(GetScript(cnn, table), rutaTipo, table)
        Next

        Return True
    End Function

End Class
