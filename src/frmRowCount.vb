' Compares per-table row counts between two SQL Server databases and shows them in a list view.
' Ini opens both connections and reads the user table names from each through GetTables. AllTables
' merges the names so each appears once, and GetRowCount queries each database for every name.
' Each row is marked Same, Distinct or N/A. Cancel stays disabled until the run ends, and sta
' repaints after each status change so progress shows while Ini runs.
Imports System.Data.SqlClient
Public Class frmRowCount
    Public Sub sta(ByVal status As String)
        Me.lblStatus.Text = status
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' This is a linear scan, so AllTables does quadratic work in the number of tables.
    ''' </summary>
    Function ExisteEnCollection(ByVal s As String, ByVal c As Collection) As Boolean
        For Each item In c
            If CStr(item) = s Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Names from dt1 keep their order, and names found only in dt2 are appended, e.g. {A,B} and
    ''' {B,C} give {A,B,C}. If either table is Nothing, reading Rows throws, and Ini's handler
    ''' reports it.
    ''' </summary>
    Function AllTables(ByVal dt1 As DataTable, ByVal dt2 As DataTable) As Collection
        Dim c As New Collection
        Dim dr As DataRow
        For Each dr In dt1.Rows
            c.Add(dr("name"))
        Next

        For Each dr In dt2.Rows
            If ExisteEnCollection(dr("name"), c) = False Then
                c.Add(dr("name"))
            End If
        Next
        Return c
    End Function

    Public Sub Ini(ByVal server1 As String, ByVal server2 As String, ByVal cnnStr1 As String, ByVal cnnStr2 As String)
        Me.Show()
        cmdCancel.Enabled = False
        lst.Columns.Clear()
        lst.Items.Clear()
        lst.Columns.Add("Table name", 130)
        lst.Columns.Add(server1, 120)
        lst.Columns.Add(server2, 120)
        lst.Columns.Add("Status", 70)
        Me.Refresh()
        Dim dt1 As New DataTable
        Dim dt2 As New DataTable
        Dim c As New Collection
        Dim table As String = ""
        Dim rc1 As String = ""
        Dim rc2 As String = ""
        Dim item As New ListViewItem
        Dim cnn1 As New SqlConnection
        Dim cnn2 As New SqlConnection
        Try
            'connect and get tables
            cnn1.ConnectionString = cnnStr1
            cnn1.Open()
            sta("Getting tables from " & server1)
            dt1 = GetTables(cnn1)
            cnn2.ConnectionString = cnnStr2
            cnn2.Open()
            sta("Getting tables from " & server2)
            dt2 = GetTables(cnn2)
            c = AllTables(dt1, dt2)
            For Each table In c
                item = lst.Items.Add(table)
                sta("Getting row count from " & table & " on " & server1)
                ' DB_Scalar closes the connection after each query, and the adapter's Fill reopens
                ' it for the next one.
                rc1 = GetRowCount(table, cnn1)
                sta("Getting row count from " & table & " on " & server2)
                rc2 = GetRowCount(table, cnn2)
                item.SubItems.Add(rc1)
                item.SubItems.Add(rc2)
                ' Either side being "N/A" (a missing table or failed query) gives N/A, e.g. "120"
                ' against "N/A"; "120" against "120" gives Same.
                If IsNumeric(rc1) And IsNumeric(rc2) Then
                    If rc1 = rc2 Then
                        item.SubItems.Add("Same")
                    Else
                        item.SubItems.Add("Distinct")
                    End If
                Else
                    item.SubItems.Add("N/A")
                End If
            Next
            sta("Closing connection")
            cnn1.Close()
            cnn2.Close()
            sta("Comparison completed")
        Catch ex As Exception
            sta("Error: " & ex.Message)
            cnn1.Close()
            cnn2.Close()
        End Try
        ' The button is re-enabled on both the success and error paths.
        cmdCancel.Enabled = True
    End Sub
    ' ====================================================================
    '	Procedure : GetTables                 
    '	Purpose   : Obtiene los nombres de las tablas de la base de datos conectada
    '	Inputs    : 
    '   Returns   : Datatable
    '	Date      : Saturday, July 30, 2011
    ' ====================================================================
    Private Function GetTables(ByVal cnn As SqlConnection) As DataTable
        Dim strsql As String
        Try
            strsql = _
            " select name from sysobjects o" & _
            " where 1 = 1 " & _
            " and o.xtype = 'U'" & _
            " and category = 0" & _
            " order by name "

            Return DB_DataTable(strsql, cnn)
        Catch ex As Exception
            ' When the query fails, DB_DataTable returns Nothing without throwing, and that
            ' Nothing is passed on to Ini.
            MessageBox.Show("Error: " & ex.Message)
            Return Nothing
        End Try
    End Function
    ' ====================================================================
    '	Procedure : GetRowCount                 
    '	Purpose   : Obtiene la cantidad de filas de una tabla
    '	Inputs    : 
    '   Returns   : String
    '	Date      : Saturday, July 30, 2011
    ' ====================================================================
    Public Function GetRowCount(ByVal table As String, ByVal cnn As SqlConnection) As String
        Try
            ' Bracketing lets names with spaces or closing brackets run as one identifier.
            Dim sql As String = " select count(*) from " & SQL_CnvNombre(table)
            ' Nothing (failed query with errors muted, or no row) becomes "N/A", and the count
            ' converts implicitly to a string.
            If Not IsNothing(DB_Scalar(sql, cnn, False)) Then
                Return DB_Scalar(sql, cnn, False)
            Else
                Return "N/A"
            End If
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function

    ''' <summary>
    ''' Hiding keeps the instance, and the next Ini call clears its columns and items.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub
End Class
