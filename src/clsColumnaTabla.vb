Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' One column of a table, read from INFORMATION_SCHEMA.COLUMNS with an added identity flag. The
''' constructor is private, so instances come only from GetListaColumnas.
''' </summary>
Public Class clsColumnaTabla
    Public COLUMN_NAME As String
    Public COLUMN_DEFAULT As String
    Public IS_NULLABLE As String
    Public TABLE_SCHEMA As String
    Public ORDINAL_POSITION As Long
    Public DATA_TYPE As String
    Public CHARACTER_MAXIMUM_LENGTH As Long
    Public Identity As Boolean

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds one column line of a CREATE TABLE from a tab, the name through SQL_CnvNombre, the
    ''' uppercased type, an optional length, the nullability and the identity. For example,
    ''' "nvarchar" with length 50 and IS_NULLABLE "NO" gives "NVARCHAR(50) NOT NULL".
    ''' </summary>
    Public Function GetScript() As String
        Dim sScript As String = vbTab & SQL_CnvNombre(COLUMN_NAME) & " "
        sScript &= UCase(DATA_TYPE)

        ' The max types report -1, and xml and the spatial types too, which take no length; text,
        ' ntext and image report their largest size, and take none either.
        If CHARACTER_MAXIMUM_LENGTH = -1 And InStr(" XML GEOGRAPHY GEOMETRY ", " " & UCase(DATA_TYPE) & " ") = 0 Then
            sScript &= "(MAX)"
        ElseIf CHARACTER_MAXIMUM_LENGTH > 0 And InStr(" TEXT NTEXT IMAGE ", " " & UCase(DATA_TYPE) & " ") = 0 Then
            sScript &= "(" & CHARACTER_MAXIMUM_LENGTH & ")"
        End If

        ' Any value other than exactly "YES" is scripted as NOT NULL.
        If IS_NULLABLE = "YES" Then
            sScript &= " NULL"
        Else
            sScript &= " NOT NULL"
        End If

        ' An identity column is scripted with the fixed seed and increment (1,1).
        If Identity Then
            sScript &= " IDENTITY(1,1)"
        End If

        Return sScript
    End Function

    ''' <summary>
    ''' Counts the columns of that table and name whose COLUMNPROPERTY IsIdentity is 1, and returns
    ''' True for any count above zero. It runs one query per column.
    ''' </summary>
    Private Shared Function EsIdentity(ByVal cnn As SqlConnection, ByVal tabla As String, ByVal COLUMN_NAME As String) As Boolean
        Dim sSQL As String
        sSQL = " Select COUNT(*) " & _
        " from INFORMATION_SCHEMA.COLUMNS " & _
        " WHERE COLUMNPROPERTY(object_id(TABLE_NAME), COLUMN_NAME, 'IsIdentity') = 1" & _
        " AND TABLE_NAME = " & SQL_CnvStr(tabla) & " AND COLUMN_NAME = " & SQL_CnvStr(COLUMN_NAME)

        If DB_Scalar(sSQL, cnn, True) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads every column of the named table, then runs one EsIdentity query for each column. The
    ''' list keeps the row order the query returns; ORDINAL_POSITION is stored but not used to sort
    ''' it.
    ''' </summary>
    Public Shared Function GetListaColumnas(ByVal cnn As SqlConnection, ByVal tabla As String) As List(Of clsColumnaTabla)
        Dim lstColumnas As New List(Of clsColumnaTabla)
        Dim sSQL As String
        sSQL = " SELECT COLUMN_NAME, COLUMN_DEFAULT, IS_NULLABLE, TABLE_SCHEMA, ORDINAL_POSITION, DATA_TYPE, " & _
        " CHARACTER_MAXIMUM_LENGTH " & _
        " FROM information_Schema.columns " & _
        " WHERE table_name = " & SQL_CnvStr(tabla)

        Dim dtColumnas As DataTable = DB_DataTable(sSQL, cnn)

        Dim oColumna As clsColumnaTabla
        For Each dr As DataRow In dtColumnas.Rows
            oColumna = New clsColumnaTabla
            oColumna.COLUMN_NAME = dr("COLUMN_NAME")
            ' A NULL default becomes an empty string.
            oColumna.COLUMN_DEFAULT = CNV_Null(dr("COLUMN_DEFAULT"), "")
            oColumna.IS_NULLABLE = dr("IS_NULLABLE")
            oColumna.TABLE_SCHEMA = dr("TABLE_SCHEMA")
            oColumna.ORDINAL_POSITION = dr("ORDINAL_POSITION")
            oColumna.DATA_TYPE = dr("DATA_TYPE")
            oColumna.CHARACTER_MAXIMUM_LENGTH = CNV_Null(dr("CHARACTER_MAXIMUM_LENGTH"), 0)
            oColumna.Identity = EsIdentity(cnn, tabla, oColumna.COLUMN_NAME)

            lstColumnas.Add(oColumna)
        Next

        Return lstColumnas
    End Function
End Class
