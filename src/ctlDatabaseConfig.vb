' Collects SQL Server connection settings (server, database, login type, credentials and an
' optional destination folder) and exports database object scripts to files. The server and
' database combo boxes are filled from the clsServer registry, and choosing a server copies its
' stored login type and credentials into the fields. GeneraScriptsTextFile is the public entry
' point: it stores its arguments in fields, and EjecutarThread reads those fields to open the
' connection and write scripts for each requested object type. The rutaUsada field then holds the
' folder that was actually used.
Imports System.Data.SqlClient

Public Class ctlDatabaseConfig

#Region "Atributos"

	''' <summary>
	''' Set by EjecutarThread to the folder the run really used, which may be the temp-folder
	''' fallback, so callers can read it after GeneraScriptsTextFile returns.
	''' </summary>
	Public rutaUsada As String

	''' <summary>
	''' Only "Tables", "StoredProcedures", "Functions" and "Views" match a case in EjecutarThread;
	''' any other entry is skipped without a message.
	''' </summary>
	Private lstTipoObjetos As List(Of String)
	Private idx As Integer
	Private ruta As String
	Private guardarRuta As Boolean

#End Region

#Region "Constructor"

	''' <summary>
	''' The group caption is set from nombre, so "Origin" shows as "Database Origin".
	''' </summary>
	Public Sub New(ByVal nombre As String)
		' Llamada necesaria para el diseñador.
		Call InitializeComponent()
		' Añada cualquier inicialización después de la llamada a InitializeComponent().
		Call Me.SetNombre(nombre)
	End Sub

#End Region

#Region "Metodos publicos"

	Public Function GetDestinationFolder() As String
		Return Me.txtDestinationFolder.Text
	End Function

	''' <summary>
	''' SetConnString must run before ConnString is read, because it builds the string from the
	''' properties assigned above.
	''' </summary>
	Public Function GetConnString() As String
		Dim connString As New clsConnString
		connString.ServerName = Me.cmbServer.Text
		connString.Database = Me.cmbDatabase.Text
		connString.IsTrusted = Me.radTrusted.Checked
		connString.User = Me.txtUser.Text
		connString.Pass = Me.txtPass.Text
		connString.SetConnString()
		Return connString.ConnString
	End Function

	''' <summary>
	''' Returns False when no connection comes back, showing errorMessage only if it is non-empty.
	''' Otherwise it scripts each type in list order and returns True. grabbedScripts is passed by
	''' reference to every ScriptsToFile call and is never reset here.
	''' </summary>
	Private Function EjecutarThread(ByRef grabbedScripts As Long) As Boolean
		Dim retVal As Boolean

		' When the destination group is hidden, ruta keeps the value given to
		' GeneraScriptsTextFile. When it is shown, the text box wins, and an empty box falls back
		' to clsConfig.TempFolder, which is also written back into the box.
		If Me.grpDestination.Visible Then
			Me.ruta = Me.txtDestinationFolder.Text
			If Len(Me.txtDestinationFolder.Text) = 0 Then
				Me.txtDestinationFolder.Text = clsConfig.TempFolder
				Me.ruta = clsConfig.TempFolder
			End If
		End If
		' Guardamos la ruta usada para devolverla despues
		Me.rutaUsada = Me.ruta

		Dim tipoLogin As LoginType

		If Me.radTrusted.Checked Then
			tipoLogin = LoginType.Trusted
		Else
			tipoLogin = LoginType.UserPass
		End If

		Dim errorMessage As String = ""

		frmMain.SetLabel("Opening connection ...")
		Dim connection As SqlConnection = clsConexionBD.GetConexion(Me.cmbServer.Text, Me.cmbDatabase.Text, Me.txtUser.Text, _
						Me.txtPass.Text, tipoLogin, Me.ruta, Me.guardarRuta, errorMessage)

		If IsNothing(connection) Then
			If Len(errorMessage) > 0 Then
				System.Windows.Forms.MessageBox.Show(errorMessage)
			End If

			retVal = False
		Else
			' The base directory is created before any object type is scripted, so every
			' ScriptsToFile call writes under an existing ruta.
			clsDatabaseScript.CreaDirectorioBase(Me.ruta)

			For Each tipoObjeto As String In Me.lstTipoObjetos
				frmMain.SetLabel("Grabbing " & tipoObjeto & " ...")
				Select Case tipoObjeto
					Case "Tables"
						clsTable.ScriptsToFile(connection, Me.ruta, grabbedScripts)
					Case "StoredProcedures"
						clsStoredProcedure.ScriptsToFile(connection, Me.ruta, grabbedScripts)
					Case "Functions"
						clsFunction.ScriptsToFile(connection, Me.ruta, grabbedScripts)
					Case "Views"
						clsView.ScriptsToFile(connection, Me.ruta, grabbedScripts)
				End Select
			Next

			retVal = True
		End If

		Return retVal
	End Function

	''' <summary>
	''' The arguments are copied into fields because EjecutarThread takes no parameters and reads
	''' them from Me; grabbedScripts passes straight through.
	''' </summary>
	Public Function GeneraScriptsTextFile(ByVal _lstTipoObjetos As List(Of String), _
														ByVal _idx As Integer, _
														ByVal _ruta As String, _
														ByVal _guardarRuta As Boolean, _
														ByRef grabbedScripts As Long) As Boolean

		Me.lstTipoObjetos = _lstTipoObjetos
		Me.idx = _idx
		Me.ruta = _ruta
		Me.guardarRuta = _guardarRuta

		Return Me.EjecutarThread(grabbedScripts)

	End Function

	''' <summary>
	''' The height grows from 160 to 220 to make room for the destination group.
	''' </summary>
	Public Sub ShowDestinationFolder(ByVal mostrar As Boolean)
		Me.grpDestination.Visible = mostrar
		If mostrar Then
			Me.Height = 220
		Else
			Me.Height = 160
		End If
	End Sub

	''' <summary>
	''' Checks run in this order: server, then database (unless omitirDatabaseName), then user and
	''' password for a non-trusted login. The first failure shows a message titled with the group
	''' caption and returns False. Because of Trim, text made only of spaces counts as empty.
	''' </summary>
	Public Function ValidarParametros(Optional ByVal omitirDatabaseName As Boolean = False) As Boolean
		Dim retVal As Boolean

		Dim caption As String = Me.grpConn.Text
		If Len(Trim(Me.cmbServer.Text)) = 0 Then
			MessageBox.Show("You must add the server address", caption)
			retVal = False
		ElseIf omitirDatabaseName = False AndAlso Len(Trim(Me.cmbDatabase.Text)) = 0 Then
			MessageBox.Show("You must add the database name", caption)
			retVal = False
		Else
			If Me.radNotTrusted.Checked Then
				If Len(Trim(Me.txtUser.Text)) = 0 Then
					MessageBox.Show("You must add user name to not trusted connection", caption)
					Return False
				ElseIf Len(Trim(Me.txtPass.Text)) = 0 Then
					MessageBox.Show("You must add password to not trusted connection", caption)
					Return False
				End If
			End If

			retVal = True
		End If

		Return retVal
	End Function

	Public Sub SetNombre(ByVal nombre As String)
		Me.grpConn.Text = "Database " & nombre
	End Sub

#End Region

#Region "Metodos privados"

	''' <summary>
	''' For server "srv" and database "Sales", the text "srv_Sales" is passed through
	''' ReemplazaCaracteres.
	''' </summary>
	Private Function GetNombreDirectorio() As String
		Dim retVal As String

		retVal = clsFunciones.ReemplazaCaracteres(Me.cmbServer.Text & "_" & Me.cmbDatabase.Text)

		Return retVal
	End Function

	''' <summary>
	''' Nests the name under a "temp" folder in the current directory, giving
	''' CurDir\temp\nombreDirectorio.
	''' </summary>
	Private Function FolderPath(ByVal nombreDirectorio As String) As String
		Dim retVal As String

		retVal = IO.Path.Combine(IO.Path.Combine(CurDir, "temp"), nombreDirectorio)

		Return retVal
	End Function

	Private Sub ctlDatabaseConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Call Me.ActualizaListaServers()
	End Sub

	Private Sub radTrusted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radTrusted.CheckedChanged, radNotTrusted.CheckedChanged
		Call Me.TipoLoginCambiado()
	End Sub

	''' <summary>
	''' Runs on both selection and typing. If the text matches a known server, its login type and
	''' credentials are copied into the fields. The database list is rebuilt either way, so typing
	''' an unknown server empties it.
	''' </summary>
	Private Sub cmbServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbServer.SelectedIndexChanged, cmbServer.TextChanged
		Dim server As clsServer = clsServer.GetServer(Me.cmbServer.Text)
		If Not IsNothing(server) Then
			If server.GetTipoLogin = LoginType.Trusted Then
				Me.radTrusted.Checked = True
			Else
				Me.radNotTrusted.Checked = True
			End If
			Me.txtUser.Text = server.GetUser
			Me.txtPass.Text = server.GetPass
		End If

		Call Me.ActualizaListaDatabases()
	End Sub

	''' <summary>
	''' The current text is saved before Items.Clear and put back after the refill, so reloading the
	''' list keeps what the user had entered.
	''' </summary>
	Public Sub ActualizaListaServers()
		Dim serverName As String = Me.cmbServer.Text
		Me.cmbServer.Items.Clear()
		For Each server As clsServer In clsServer.GetServerList.Values
			Me.cmbServer.Items.Add(server)
		Next
		Me.cmbServer.Text = serverName
	End Sub

	''' <summary>
	''' The list stays empty when cmbServer.Text matches no known server.
	''' </summary>
	Public Sub ActualizaListaDatabases()
		Me.cmbDatabase.Items.Clear()
		Dim server As clsServer = clsServer.GetServer(Me.cmbServer.Text)
		If Not IsNothing(server) Then
			For Each database As clsDatabase In server.GetDatabaseList.Values
				Me.cmbDatabase.Items.Add(database)
			Next
		End If
	End Sub

	''' <summary>
	''' Credentials are only needed for a non-trusted login, so the user group is shown only then.
	''' </summary>
	Public Sub TipoLoginCambiado()
		If Me.radTrusted.Checked Then
			Me.grpUser.Visible = False
		Else
			Me.grpUser.Visible = True
		End If
	End Sub

	''' <summary>
	''' Validates all fields, including the database, before testing with the selected login type.
	''' </summary>
	Private Sub lnkTestConnection_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkTestConnection.LinkClicked
		If Me.ValidarParametros Then
			Dim tipoLogin As LoginType

			If Me.radTrusted.Checked Then
				tipoLogin = LoginType.Trusted
			Else
				tipoLogin = LoginType.UserPass
			End If

			Dim errorMessage As String = ""
			clsConexionBD.TestConexion(Me.cmbServer.Text, Me.cmbDatabase.Text, Me.txtUser.Text, Me.txtPass.Text, _
																	tipoLogin, errorMessage)
		End If
	End Sub

	''' <summary>
	''' The folder box is cleared first, so a database with no stored folder leaves it empty, and
	''' EjecutarThread later replaces that with the temp folder.
	''' </summary>
	Private Sub cmbDatabase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDatabase.SelectedIndexChanged
		Me.txtDestinationFolder.Text = ""
		Dim serverName As String = Me.cmbServer.Text
		Dim databaseName As String = Me.cmbDatabase.Text

		Dim server As clsServer = clsServer.GetServer(serverName)
		If Not IsNothing(server) Then
			Dim database As clsDatabase = server.GetDatabase(databaseName)
			If Not IsNothing(database) Then
				Me.txtDestinationFolder.Text = database.GetRutaFolder
			End If
		End If

	End Sub

	''' <summary>
	''' The text box changes only when BrowseFolder returns True, so cancelling keeps the previous
	''' folder.
	''' </summary>
	Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
		Dim folder As String = ""
		If clsFunciones.BrowseFolder(folder) Then
			Me.txtDestinationFolder.Text = folder
		End If
	End Sub

	''' <summary>
	''' Passing True skips the database check, because this call fetches the list for the server. On
	''' success the combo box is reloaded from the server's stored list.
	''' </summary>
	Private Sub cmdDatabases_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDatabases.Click
		If Me.ValidarParametros(True) Then
			Dim tipoLogin As LoginType

			If Me.radTrusted.Checked Then
				tipoLogin = LoginType.Trusted
			Else
				tipoLogin = LoginType.UserPass
			End If

			Dim errorMessage As String = ""
			If clsConexionBD.UpdateDatabaseList(Me.cmbServer.Text, Me.txtUser.Text, Me.txtPass.Text, tipoLogin, errorMessage) Then
				Me.ActualizaListaDatabases()
				System.Windows.Forms.MessageBox.Show("Database list refreshed")
			End If
		End If
	End Sub

#End Region

End Class
