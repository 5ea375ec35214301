Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Shared helpers that open SQL Server connections from login details. Each successful connection
''' registers its server and database in the clsServer list.
''' </summary>
Public Class clsConexionBD

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The connection is returned already open and the caller must close it. A failure to open
    ''' throws to the caller's Catch.
    ''' </summary>
    Private Shared Function GetConn(ByVal cnnStr As String) As SqlConnection
        Dim cnn As New SqlConnection
        cnn.ConnectionString = cnnStr
        cnn.Open()
        Return cnn
    End Function

    ''' <summary>
    ''' Returns an open connection and an empty errMsg, or Nothing with errMsg set. The server and
    ''' database are registered only after the open succeeds. The connections file is not saved
    ''' here, unlike in TestConexion and UpdateDatabaseList.
    ''' </summary>
    Public Shared Function GetConexion(ByVal serverName As String, ByVal databaseName As String, _
            ByVal user As String, ByVal pass As String, ByVal tipoLogin As LoginType, ByVal rutaFolder As String, _
            ByVal guardarRuta As Boolean, ByRef errMsg As String) As SqlConnection
        Try
            Dim connString As New clsConnString
            connString.ServerName = serverName
            connString.Database = databaseName
            ' IIf returns an Object, which is converted to Boolean on assignment.
            connString.IsTrusted = IIf(tipoLogin = LoginType.Trusted, True, False)
            connString.User = user
            connString.Pass = pass
            connString.SetConnString()


            Dim cnn As SqlConnection = GetConn(connString.ConnString)

            errMsg = ""
            ' AddServer returns the clsServer entry, so AddDatabase can be chained onto it.
            clsServer.AddServer(serverName, tipoLogin, user, pass).AddDatabase(databaseName, rutaFolder, guardarRuta)

            Return cnn
        Catch ex As Exception
            errMsg = "Cannot establish connection: " & ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Opens a connection, counts the objects, closes it, reports the count in a message box, then
    ''' registers the server and database and rewrites the connections file. On failure the error
    ''' goes both to a message box and to errMsg.
    ''' </summary>
    Public Shared Function TestConexion(ByVal serverName As String, ByVal databaseName As String, _
            ByVal user As String, ByVal pass As String, ByVal tipoLogin As LoginType, ByRef errMsg As String) As Boolean
        Try
            Dim connString As New clsConnString
            connString.ServerName = serverName
            connString.Database = databaseName
            connString.IsTrusted = IIf(tipoLogin = LoginType.Trusted, True, False)
            connString.User = user
            connString.Pass = pass
            connString.SetConnString()

            Dim sSQL As String = ""
            ' Counts sysobjects rows with xtype FN (scalar function), P (procedure), V (view) or U
            ' (user table) and category 0. WITH(NOLOCK) reads without waiting on locks.
            sSQL = " select count(*) from sysobjects o WITH(NOLOCK) "
            sSQL &= " where (o.xtype = 'FN' or o.xtype = 'p' or o.xtype = 'V' or o.xtype = 'U')"
            sSQL &= " and category = 0"

            Dim cnn As SqlConnection = GetConn(connString.ConnString)
            Dim lRet As Long = DB_Scalar(sSQL, cnn, True)
            cnn.Close()

            MessageBox.Show("Connection succesful.  " & lRet & " objects detected.")
            clsServer.AddServer(serverName, tipoLogin, user, pass).AddDatabase(databaseName, "", False)
            clsConfig.GuardarConnStrings()

            errMsg = ""
            Return True
        Catch ex As Exception
            errMsg = "Cannot establish connection: " & ex.Message
            MessageBox.Show(errMsg)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists the server's databases and adds each one under the server with an empty folder, then
    ''' saves the connections file. Returns False if connecting or querying fails.
    ''' </summary>
    Public Shared Function UpdateDatabaseList(ByVal serverName As String, _
            ByVal user As String, ByVal pass As String, ByVal tipoLogin As LoginType, ByRef errMsg As String) As Boolean
        Try
            Dim connString As New clsConnString
            connString.ServerName = serverName
            ' Connects to master because the list is read from master.dbo.sysdatabases and no user
            ' database is known yet.
            connString.Database = "master"
            connString.IsTrusted = IIf(tipoLogin = LoginType.Trusted, True, False)
            connString.User = user
            connString.Pass = pass
            connString.SetConnString()

            Dim sSQL As String
            ' The system databases and the two report-server databases are left out of the list.
            sSQL = " SELECT name " & _
            " FROM master.dbo.sysdatabases " & _
            " WHERE name NOT IN ('master', 'tempdb', 'model', 'msdb', 'ReportServer', 'ReportServerTempDB') " & _
            " ORDER BY name "

            Dim cnn As SqlConnection = GetConn(connString.ConnString)
            Dim dt As DataTable = DB_DataTable(sSQL, cnn)
            cnn.Close()

            Dim oServer As clsServer = clsServer.AddServer(serverName, tipoLogin, user, pass)

            For Each dr As DataRow In dt.Rows
                oServer.AddDatabase(dr("name"), "", False)
            Next

            clsConfig.GuardarConnStrings()

            errMsg = ""
            Return True
        Catch ex As Exception
            errMsg = "Cannot establish connection: " & ex.Message
            MessageBox.Show(errMsg)
            Return False
        End Try
    End Function
End Class
