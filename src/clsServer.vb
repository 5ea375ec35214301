Public Enum LoginType
    Trusted
    UserPass
End Enum

Public Class clsServer
    Private Shared lstServers As New Dictionary(Of String, clsServer)

    Dim name As String
    Dim tipoLogin As LoginType
    Dim user As String
    Dim pass As String
    Dim lstDatabases As New Dictionary(Of String, clsDatabase)

    Private Sub New(ByVal _name As String)
        name = _name
    End Sub

    ''' <summary>
    ''' Adds the server, or updates the login of the known one, and returns it.
    ''' </summary>
    Public Shared Function AddServer(ByVal _name As String, ByVal _tipoLogin As LoginType, _
            ByVal _user As String, ByVal _pass As String) As clsServer
        Dim server As clsServer = GetServer(_name)
        If IsNothing(server) Then
            server = New clsServer(_name)
            lstServers.Add(_name, server)
        End If
        server.tipoLogin = _tipoLogin
        server.user = _user
        server.pass = _pass
        Return server
    End Function

    Public Shared Sub ClearServerList()
        lstServers.Clear()
    End Sub

    Public Shared Function GetServerList() As Dictionary(Of String, clsServer)
        Return lstServers
    End Function

    Public Shared Function GetServer(ByVal _name As String) As clsServer
        Dim server As clsServer = Nothing
        lstServers.TryGetValue(_name, server)
        Return server
    End Function

    Public Function GetServerName() As String
        Return name
    End Function

    Public Function GetTipoLogin() As LoginType
        Return tipoLogin
    End Function

    Public Function GetUser() As String
        Return user
    End Function

    Public Function GetPass() As String
        Return pass
    End Function

    Public Function GetDatabaseList() As Dictionary(Of String, clsDatabase)
        Return lstDatabases
    End Function

    Public Function GetDatabase(ByVal _name As String) As clsDatabase
        Dim database As clsDatabase = Nothing
        lstDatabases.TryGetValue(_name, database)
        Return database
    End Function

    ''' <summary>
    ''' A known database keeps its folder unless guardarRuta is True.
    ''' </summary>
    Public Sub AddDatabase(ByVal _name As String, ByVal rutaFolder As String, ByVal guardarRuta As Boolean)
        Dim database As clsDatabase = GetDatabase(_name)
        If IsNothing(database) Then
            lstDatabases.Add(_name, New clsDatabase(_name, rutaFolder))
        ElseIf guardarRuta Then
            database.SetRutaFolder(rutaFolder)
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return name
    End Function

End Class
