Imports System.Data.SqlClient

Public Class clsPrimaryKeyTabla
    Private nombre As String
    Private lstColumnas As New List(Of String)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The table's primary key, with its columns in key order, or Nothing when it has none.
    ''' </summary>
    Public Shared Function GetPrimaryKey(ByVal cnn As SqlConnection, ByVal tabla As String) As clsPrimaryKeyTabla
        Dim sSQL As String
        sSQL = " SELECT tc.CONSTRAINT_NAME, kcu.COLUMN_NAME " & _
        " FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS tc " & _
        " INNER JOIN INFORMATION_SCHEMA.KEY_COLUMN_USAGE kcu ON kcu.CONSTRAINT_SCHEMA = tc.CONSTRAINT_SCHEMA " & _
        " AND kcu.CONSTRAINT_NAME = tc.CONSTRAINT_NAME AND kcu.TABLE_NAME = tc.TABLE_NAME " & _
        " WHERE tc.CONSTRAINT_TYPE = 'PRIMARY KEY' AND tc.TABLE_NAME = @tabla " & _
        " ORDER BY kcu.ORDINAL_POSITION"

        Dim cmd As New SqlCommand(sSQL, cnn)
        cmd.Parameters.AddWithValue("@tabla", tabla)
        Dim dt As New DataTable
        Dim da As New SqlDataAdapter(cmd)
        da.Fill(dt)

        If dt.Rows.Count = 0 Then Return Nothing

        Dim oPrimaryKey As New clsPrimaryKeyTabla
        oPrimaryKey.nombre = dt.Rows(0)("CONSTRAINT_NAME")
        For Each dr As DataRow In dt.Rows
            oPrimaryKey.lstColumnas.Add(dr("COLUMN_NAME"))
        Next

        Return oPrimaryKey
    End Function

    Public Function GetScript() As String
        Return vbTab & "CONSTRAINT " & SQL_CnvNombre(nombre) & " PRIMARY KEY (" & String.Join(", ", lstColumnas.Select(AddressOf SQL_CnvNombre)) & ")"
    End Function

End Class
