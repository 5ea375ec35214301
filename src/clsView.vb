Imports System.Data.SqlClient

Public Class clsView
    Inherits clsDatabaseScript

    Public Shared Function GetList(ByVal cnn As SqlConnection) As List(Of String)
        Return GetListByXType(cnn, "V")
    End Function

    Public Shared Function ScriptsToFile(ByVal cnn As SqlConnection, ByVal nombreDirectorio As String, _
            ByRef grabbedScripts As Long) As Boolean
        Return HelpTextScriptsToFile(cnn, nombreDirectorio, "Views", "view", GetList(cnn), grabbedScripts)
    End Function

End Class
