Imports System.IO
Imports System.Data
Imports System.Xml
Imports System.Windows.Forms
Imports Microsoft.Win32

''' <summary>
''' Shared application settings: the WinMerge path, the temp folder, and the names of the two XML
''' files that persist them and the server list.
''' </summary>
Public Class clsConfig
    ''' <summary>
    ''' An empty value means not known yet; CargarConfig then looks in the registry.
    ''' </summary>
    Public Shared WinMergePath As String = ""

    ''' <summary>
    ''' Both file names are relative, so they resolve against the current directory at the moment
    ''' each file is read or written.
    ''' </summary>
    Public Shared connStringsFile As String = "connStrings.xml"
    Public Shared configFile As String = "config.xml"

    Public Shared tempFolder As String = ""

    Public Shared Sub WinMergeNotDetectedMessage()
        MessageBox.Show("WinMerge not found on Registry. Please install WinMerge, or, if it's already installed, specify the path")
    End Sub

    Public Shared Function DefaultTempFolder() As String
        ' Uses CurDir at call time, so the result follows the process working directory.
        Return Path.Combine(CurDir(), "temp")
    End Function

    Public Shared Sub SetDefaultTempFolder()
        tempFolder = DefaultTempFolder()
    End Sub

    Public Shared Function DetectWinMergePath() As Boolean
        Dim sWinMergePath As String
        ' GetValue returns the "" default when the value is missing and Nothing when the key is
        ' absent. In both cases Len gives 0 and the method returns False.
        sWinMergePath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\WinMerge.exe", "", "")

        If Len(sWinMergePath) > 0 Then
            WinMergePath = sWinMergePath
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Replaces the in-memory server list with the file's contents. If the file is missing, the
    ''' list is left as it was, because the clear happens only inside the check.
    ''' </summary>
    Public Shared Sub CargarConnStrings()
        If (File.Exists(connStringsFile)) Then
            clsServer.ClearServerList()

            Dim xmlDocument As New XmlDocument()
            xmlDocument.Load(connStringsFile)
            ' The absolute path "/Servers" selects the root element only when it is named Servers,
            ' which is what GuardarConnStrings writes.
            Dim nodes As XmlNodeList = xmlDocument.DocumentElement.SelectNodes("/Servers")

            For Each node As XmlNode In nodes
                For Each child As XmlNode In node.ChildNodes
                    If child.Name = "Server" Then
                        Dim sServerName As String = STR_FromHex(child.SelectSingleNode("Name").InnerText)
                        ' The decoded login type is converted to Integer and then passed to
                        ' AddServer as the login type.
                        Dim tipoLogin As Integer = STR_FromHex(child.SelectSingleNode("TipoLogin").InnerText)
                        Dim user As String = STR_FromHex(child.SelectSingleNode("User").InnerText)
                        Dim pass As String = STR_FromHex(child.SelectSingleNode("Pass").InnerText)

                        Dim oServer As clsServer = clsServer.AddServer(sServerName, tipoLogin, user, pass)

                        For Each database As XmlNode In child.SelectNodes("Databases/Database")
                            If database.Name = "Database" Then
                                Dim sDatabaseName As String = STR_FromHex(database.SelectSingleNode("Name").InnerText)
                                Dim rutaFolder As String = STR_FromHex(database.SelectSingleNode("RutaFolder").InnerText)

                                ' Entries loaded from the file pass True here, where TestConexion
                                ' and UpdateDatabaseList pass False.
                                oServer.AddDatabase(sDatabaseName, rutaFolder, True)
                            End If
                        Next
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the whole connections file from the current server list. Each field goes through
    ''' STR_ToHex, and CargarConnStrings reads it back through STR_FromHex in the same element
    ''' layout.
    ''' </summary>
    Public Shared Function GuardarConnStrings() As Boolean
        Try
            Dim writer As XmlTextWriter = New XmlTextWriter(connStringsFile, System.Text.Encoding.UTF8)

            ' True marks the document standalone in the XML declaration.
            writer.WriteStartDocument(True)
            writer.Formatting = Formatting.Indented
            writer.Indentation = 2

            writer.WriteStartElement("Servers")

            For Each oServer As clsServer In clsServer.GetServerList.Values
                creaNodoServer(oServer, writer)

                ' A server with no databases gets no Databases element, and the loader then simply
                ' finds none.
                If oServer.GetDatabaseList.Count > 0 Then
                    writer.WriteStartElement("Databases")
                    For Each database As clsDatabase In oServer.GetDatabaseList.Values
                        creaNodoDatabase(database, writer)
                    Next
                    writer.WriteEndElement()
                End If

                ' Closes the Server element that creaNodoServer left open, so it must come after
                ' the Databases block.
                writer.WriteEndElement()
            Next

            writer.WriteEndElement()

            writer.WriteEndDocument()
            writer.Close()

            Return True
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the server fields but leaves the Server element open, so the caller can add Databases
    ''' before closing it.
    ''' </summary>
    Private Shared Sub creaNodoServer(ByVal server As clsServer, ByVal writer As XmlTextWriter)
        writer.WriteStartElement("Server")
        writer.WriteElementString("Name", STR_ToHex(server.GetServerName))
        writer.WriteElementString("TipoLogin", STR_ToHex(server.GetTipoLogin))
        writer.WriteElementString("User", STR_ToHex(server.GetUser))
        writer.WriteElementString("Pass", STR_ToHex(server.GetPass))
    End Sub

    Private Shared Sub creaNodoDatabase(ByVal database As clsDatabase, ByVal writer As XmlTextWriter)
        writer.WriteStartElement("Database")
        writer.WriteElementString("Name", STR_ToHex(database.GetDatabaseName))
        writer.WriteElementString("RutaFolder", STR_ToHex(database.GetRutaFolder))
        writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Overwrites config.xml with the TempFolder/Path and WinMerge/Path elements that CargarConfig
    ''' reads.
    ''' </summary>
    Public Shared Function GuardarConfig() As Boolean
        Try
            Dim writer As XmlTextWriter = New XmlTextWriter(configFile, System.Text.Encoding.UTF8)

            writer.WriteStartDocument(True)
            writer.Formatting = Formatting.Indented
            writer.Indentation = 2

            writer.WriteStartElement("Config")
            creaNodoTempFolder(writer)
            creaNodoWinMergePath(writer)
            writer.WriteEndElement()

            writer.WriteEndDocument()
            writer.Close()

            Return True
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
            Return False
        End Try
    End Function

    Private Shared Sub creaNodoTempFolder(ByVal writer As XmlTextWriter)
        writer.WriteStartElement("TempFolder")
        writer.WriteElementString("Path", STR_ToHex(tempFolder))
        writer.WriteEndElement()
    End Sub

    Private Shared Sub creaNodoWinMergePath(ByVal writer As XmlTextWriter)
        writer.WriteStartElement("WinMerge")
        writer.WriteElementString("Path", STR_ToHex(WinMergePath))
        writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Loads saved values first, then fills in whatever is still empty: WinMerge from the registry,
    ''' which is saved at once, and the temp folder from the default, which is kept only in memory.
    ''' A missing file leaves the current values as they are.
    ''' </summary>
    Public Shared Sub CargarConfig()
        Dim nodes As XmlNodeList

        If (File.Exists(configFile)) Then
            Dim xmlDocument As New XmlDocument()
            xmlDocument.Load(configFile)
            nodes = xmlDocument.DocumentElement.SelectNodes("/Config")

            For Each node As XmlNode In nodes
                For Each child As XmlNode In node.ChildNodes
                    If child.Name = "TempFolder" Then
                        tempFolder = STR_FromHex(child.SelectSingleNode("Path").InnerText)
                    End If

                    If child.Name = "WinMerge" Then
                        WinMergePath = STR_FromHex(child.SelectSingleNode("Path").InnerText)
                    End If
                Next
            Next
        End If

        If Len(WinMergePath) = 0 Then
            If DetectWinMergePath() Then
                ' GuardarConfig also writes tempFolder, which is still empty here if the file had
                ' none, because the default below is set only afterwards.
                GuardarConfig()
            Else
                clsConfig.WinMergeNotDetectedMessage()
            End If
        End If

        If Len(tempFolder) = 0 Then
            clsConfig.SetDefaultTempFolder()
        End If
    End Sub
End Class
