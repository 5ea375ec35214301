Imports System.Data.SqlClient
Public Module modFunctions
    ' ====================================================================
    '	Procedure : DB_DataTable                 
    '	Purpose   : Ejecutas una consulta y devuelve DataTable con los resultados
    '	Inputs    : sql = consulta
    '               cnn = conexión que se utilizará
    '   Returns   : DataTable o Nothing si hubo error
    '	Date      : Saturday, July 30, 2011
    ' ====================================================================
    Function DB_DataTable(ByVal sql As String, ByVal cnn As SqlClient.SqlConnection) As DataTable
        ' Only the first result set is returned, or Nothing when the query fails.
        Dim ds As DataSet = DB_GetDS(sql, cnn)
        If Not IsNothing(ds) Then
            Return ds.Tables(0)
        Else
            Return Nothing
        End If
    End Function
    Public Function DB_GetDS(ByVal sql As String, ByVal cnn As SqlClient.SqlConnection, Optional ByVal MuestraErrores As Boolean = True) As DataSet
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter(sql, cnn)
        ' Any failure returns Nothing. With MuestraErrores the full exception text is shown first.
        Try
            da.Fill(ds)
        Catch ex As Exception
            If MuestraErrores Then MsgBox(ex.ToString)
            Return Nothing
        End Try
        Return ds
    End Function

    ' ====================================================================
    '	Procedure : DB_Scalar                 
    '	Purpose   : Ejecutas una consulta y devuelve un valor
    '	Inputs    : sql = consulta
    '               cnn = conexión que se utilizará
    '   Returns   : valor obtenido de la consulta
    '	Date      : Saturday, July 30, 2011
    ' ====================================================================
    Public Function DB_Scalar(ByVal sql As String, ByVal cnn As IDbConnection, Optional ByVal MuestraErrores As Boolean = True) As Object
        ' Stays Nothing when the query returns no result set.
        Dim valor As Object = Nothing

        Dim ds As DataSet = DB_GetDS(sql, cnn, MuestraErrores)
        If IsNothing(ds) Then Return Nothing
        If ds.Tables.Count > 0 Then
            If ds.Tables(0).Rows.Count > 0 Then
                ' Only the first column of the first row is returned. A NULL comes back as DBNull,
                ' not Nothing.
                valor = ds.Tables(0).Rows(0)(0)
            Else
                Return Nothing
            End If
        End If
        ' SqlDataAdapter.Fill opens a closed connection itself, so closing here still lets later
        ' calls reuse cnn.
        cnn.Close()
        Return valor
    End Function
    ' ====================================================================
    '	Function	CNV_Null   
    '	Purpose		Convertir a Nulo
    '	Inputs		valor = Valor a verificar
    '   		    default = Valor a devolver en caso de nulo
    '	Returns		Valor o default
    ' ====================================================================

    Public Function CNV_Null(ByVal valor As Object, ByVal default_Renamed As Object) As Object
        ' Only DBNull is replaced. Nothing passes through unchanged.
        If IsDBNull(valor) Then
            CNV_Null = default_Renamed
        Else
            CNV_Null = valor
        End If
    End Function


    ' ====================================================================
    '	Procedure : SQL_CnvStr                 
    '	Purpose   : Prepara cadena de string
    '	Inputs    : 
    '   Returns   : 
    '	Date      : Monday, June 18, 2007
    ' ====================================================================
    Public Function SQL_CnvStr(ByVal str As String) As String
        Dim i As Long

        ' Empty input gives the literal '' without entering the loop.
        If Len(str) = 0 Then
            SQL_CnvStr = "''"
            Exit Function
        End If
        Do
            i = i + 1
            If Mid(str, i, 1) = "'" Then
                str = Left(str, i) & "'" & Right(str, Len(str) - i)
                ' Skip the quote just inserted so it is not doubled again, e.g. O'Brien becomes
                ' 'O''Brien'.
                i = i + 1
            End If
        Loop Until i = Len(str)

        str = "'" & str & "'"

        SQL_CnvStr = str
    End Function

    ' ====================================================================
    '	Procedure : SQL_CnvNombre
    '	Purpose   : Prepara el nombre de una tabla, columna o constraint entre corchetes
    ' ====================================================================
    Public Function SQL_CnvNombre(ByVal nombre As String) As String
        ' Closing brackets are doubled so the name stays one identifier, e.g. a]b becomes [a]]b].
        Return "[" & Replace(nombre, "]", "]]") & "]"
    End Function


    ' ====================================================================
    '	Procedure : STR_FromHex                 
    '	Purpose   : Obtiene la cadena de texto a partir de una codificada
    '	Inputs    : 
    '   Returns   : 
    '	Date      : Wednesday, April 08, 2009
    ' ====================================================================
    Public Function STR_FromHex(ByVal strx As String) As String
        Dim a As String = "0123456789ABCDEF"
        Dim d1 As Integer, d2 As Integer, ch1 As Integer, i As Integer, res As String

        ' Reads two characters per code, and a trailing odd character is ignored. Digits must be
        ' uppercase, as STR_ToHex writes them. Example: 4142 gives 65 and 66, so AB.
        For i = 1 To Len(strx) - 1 Step 2
            d1 = InStr(a, Mid(strx, i, 1)) - 1
            d2 = InStr(a, Mid(strx, i + 1, 1)) - 1

            ch1 = d1 * 16 + d2

            res = res & Chr(ch1)
        Next i

        STR_FromHex = res
    End Function

    ' ====================================================================
    '	Procedure : STR_ToHex                 
    '	Purpose   : Devuelve la cadena original codificada.
    '	Inputs    : 
    '   Returns   : 
    '	Date      : Wednesday, April 08, 2009
    ' ====================================================================
    Public Function STR_ToHex(ByVal strx As String) As String
        Dim i As Integer

        For i = 1 To Len(strx)
            STR_ToHex = STR_ToHex & NToHex(Asc(Mid(strx, i, 1)))
        Next i
    End Function

    Public Function NToHex(ByVal d As Integer) As String
        NToHex = Hex(d)
        ' Pads to two digits, e.g. 10 gives 0A. Only codes up to 255 fit the two-digit pairs
        ' STR_FromHex reads.
        If Len(NToHex) = 1 Then NToHex = "0" & NToHex

    End Function

End Module
