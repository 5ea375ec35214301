''' <summary>
''' Holds one database entry of a server: a name fixed when the object is built and a folder path
''' that can be changed later, while ToString returns the name so lists display it.
''' </summary>
Public Class clsDatabase
    Dim name As String
    Dim rutaFolder As String

    Public Sub New(ByVal _name As String, ByVal _rutaFolder As String)
        name = _name
        rutaFolder = _rutaFolder
    End Sub

    Public Function GetDatabaseName() As String
        Return name
    End Function

    Public Function GetRutaFolder() As String
        Return rutaFolder
    End Function

    Public Sub SetRutaFolder(ByVal _rutaFolder As String)
        rutaFolder = _rutaFolder
    End Sub

    Public Overrides Function ToString() As String
        Return name
    End Function

End Class
