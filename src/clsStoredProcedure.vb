Imports System.Data
Imports System.Data.SqlClient
Imports System.Text

''' <summary>
''' Stored procedures: lists them by xtype and scripts each one through sp_helptext.
''' </summary>
Public Class clsStoredProcedure
    Inherits clsDatabaseScript

    Public Sub New(ByVal _nombre As String)
        nombre = _nombre
    End Sub

    ''' <summary>
    ''' Returns the names of objects with xtype 'p', the same set GetListByXType(cnn, "p") gives.
    ''' </summary>
    Public Shared Function GetList(ByVal cnn As SqlConnection) As List(Of String)
        Dim sSQL As String
        sSQL = " select name from sysobjects o" & _
        " where 1 = 1 " & _
        " and o.xtype = 'p'"

        Dim dt As DataTable = DB_DataTable(sSQL, cnn)
        Dim lst As New List(Of String)

        For Each dr As DataRow In dt.Rows
            lst.Add(dr("name"))
        Next

        Return lst
    End Function

    Public Shared Function GetScript(ByVal cnn As SqlConnection, ByVal name As String) As String
        Dim sSQL As String
        ' Each quote in the SQL_CnvNombre result is doubled so the name can sit inside the quoted
        ' literal that EXEC runs.
        sSQL = " EXEC('sp_helptext ' + '" & Replace(SQL_CnvNombre(name), "'", "''") & "' + '')"

        Dim dt As DataTable = DB_DataTable(sSQL, cnn)
        Dim dr As DataRow
        Dim sbRetorno As New StringBuilder

        ' sp_helptext returns the definition as rows in a Text column. Those rows are joined here
        ' with no separator added.
        For Each dr In dt.Rows
            sbRetorno.Append(dr("Text"))
        Next

        Return sbRetorno.ToString()
    End Function

    Public Shared Function ScriptsToFile(ByVal cnn As SqlConnection, ByVal nombreDirectorio As String, _
            ByRef grabbedScripts As Long) As Boolean

        ' The scripts are written to the StoredProcedures folder and labelled "SP".
        Return HelpTextScriptsToFile(cnn, nombreDirectorio, "StoredProcedures", "SP", GetList(cnn), grabbedScripts)
    End Function

End Class
