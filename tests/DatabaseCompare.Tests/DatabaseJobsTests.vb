''' <summary>
''' Runs the connection test, the database list refresh and script generation against the databases
''' BasesFixture creates, which the Bases collection builds once and shares across these tests. Each
''' test starts in a new empty working folder with no servers and no messages kept. Results are read
''' from the returned flags, the grabbed count, the written .sql files, the saved server list and
''' the message box texts kept in Mensajes.
''' </summary>
<Collection("Bases")>
Public Class DatabaseJobsTests
    Private ReadOnly carpeta As String

    Public Sub New()
        carpeta = CarpetaNueva()
        Responder()
        clsServer.ClearServerList()
    End Sub

    ''' <summary>
    ''' The four object kinds to grab; each name is also the subfolder its scripts go into, as the
    ''' file paths below show.
    ''' </summary>
    Private Shared ReadOnly Todos As New List(Of String) From {"Tables", "Views", "StoredProcedures", "Functions"}

    <Fact>
    Public Sub TestConnectionCountsTheObjectsAndRefreshListsTheDatabases()
        Dim errMsg As String = ""
        Assert.True(clsConexionBD.TestConexion(BasesFixture.Servidor, "base_a", BasesFixture.Usuario, BasesFixture.Clave, LoginType.UserPass, errMsg))
        ' base_a has five objects: the tables orders and order lines, the view big_orders, the
        ' function twice and the procedure touch.
        Assert.Equal({"Connection succesful.  5 objects detected."}, Mensajes)

        ' Refresh records the server's databases without master and saves them to connStrings.xml
        ' in the working folder.
        Assert.True(clsConexionBD.UpdateDatabaseList(BasesFixture.Servidor, BasesFixture.Usuario, BasesFixture.Clave, LoginType.UserPass, errMsg))
        Dim bases As ICollection(Of String) = clsServer.GetServer(BasesFixture.Servidor).GetDatabaseList.Keys
        Assert.Contains("base_b", bases)
        Assert.DoesNotContain("master", bases)
        Assert.True(IO.File.Exists("connStrings.xml"))
    End Sub

    <Fact>
    Public Sub TestConnectionWithTheTrustedLogin()
        Dim errMsg As String = ""
        Dim conectado As Boolean = clsConexionBD.TestConexion(BasesFixture.Servidor, "base_a", "", "", LoginType.Trusted, errMsg)
        Assert.Equal({"Connection succesful.  5 objects detected."}, Mensajes)
        Assert.True(conectado)
    End Sub

    <Fact>
    Public Sub GrabWritesTheFourFoldersWithTheDefinitions()
        Dim destino As String = IO.Path.Combine(carpeta, "scripts")
        Dim dat As ctlDatabaseConfig = BasesFixture.Panel("base_a")
        dat.ShowDestinationFolder(True)
        dat.txtDestinationFolder.Text = destino
        Dim grabbed As Long = 0

        ' With an empty destination and True, the folder typed into the panel just above is used;
        ' grabbed counts the same five objects the connection test found.
        Assert.True(dat.GeneraScriptsTextFile(Todos, 1, "", True, grabbed))

        Assert.Equal(5, grabbed)
        Dim tabla As String = IO.File.ReadAllText(IO.Path.Combine(destino, "Tables", "orders.sql"))
        Assert.StartsWith("CREATE TABLE [orders]" & vbCrLf & "(" & vbCrLf, tabla)
        ' text and xml take no length, and a varchar with none is varchar(max).
        For Each columna As String In {"[id] INTEGER NOT NULL IDENTITY(1,1)", "[customer] CHARACTER VARYING(40) NOT NULL", "[note] TEXT NULL", "[memo] CHARACTER VARYING(MAX) NULL", "[doc] XML NULL"}
            ' Every column line, the last included, is tab-indented and ends with a comma, a space
            ' and vbCrLf because the key constraint follows; serial id becomes INTEGER NOT NULL
            ' IDENTITY(1,1).
            Assert.Contains(vbTab & columna & ", " & vbCrLf, tabla)
        Next
        Assert.EndsWith(vbTab & "CONSTRAINT [orders_pkey] PRIMARY KEY ([id])" & vbCrLf & ")" & Environment.NewLine, tabla)
        Assert.StartsWith("CREATE TABLE [order lines]" & vbCrLf, IO.File.ReadAllText(IO.Path.Combine(destino, "Tables", "order lines.sql")))
        Assert.Contains(vbTab & "CONSTRAINT [pk_lines] PRIMARY KEY ([order], [line])", IO.File.ReadAllText(IO.Path.Combine(destino, "Tables", "order lines.sql")))
        ' The view text keeps its vbLf breaks, and the file adds Environment.NewLine after its
        ' final vbLf.
        Assert.Equal("CREATE VIEW big_orders AS" & vbLf & " SELECT orders.id," & vbLf & "    orders.customer" & vbLf & "   FROM orders" & vbLf & "  WHERE orders.id > 10;" & vbLf & Environment.NewLine, _
            IO.File.ReadAllText(IO.Path.Combine(destino, "Views", "big_orders.sql")))
        Assert.StartsWith("CREATE OR REPLACE FUNCTION public.twice(x integer)" & vbLf, IO.File.ReadAllText(IO.Path.Combine(destino, "Functions", "twice.sql")))
        Assert.StartsWith("CREATE OR REPLACE PROCEDURE public.touch()" & vbLf, IO.File.ReadAllText(IO.Path.Combine(destino, "StoredProcedures", "touch.sql")))
        ' The folder used is kept: a new panel takes the known server's login, and the database's folder.
        Dim otro As New ctlDatabaseConfig("")
        otro.cmbServer.Text = BasesFixture.Servidor
        Assert.True(otro.radNotTrusted.Checked)
        Assert.Equal(BasesFixture.Usuario, otro.txtUser.Text)
        ' The new panel lists base_a first, and picking it brings back the folder used by the grab
        ' above.
        otro.cmbDatabase.SelectedIndex = 0
        Assert.Equal("base_a", otro.cmbDatabase.Text)
        Assert.Equal(destino, otro.txtDestinationFolder.Text)
    End Sub

    <Fact>
    Public Sub APanelReportsTheFirstMissingField()
        Dim dat As ctlDatabaseConfig = BasesFixture.Panel("")
        dat.cmbServer.Text = " "
        ' A blank server fails; then an empty database fails unless called with True; with no
        ' password the password message comes; with user also empty the user message comes, so
        ' user is checked first; trusted needs neither.
        Assert.False(dat.ValidarParametros())
        dat.cmbServer.Text = BasesFixture.Servidor
        Assert.False(dat.ValidarParametros())
        Assert.True(dat.ValidarParametros(True))
        dat.cmbDatabase.Text = "base_a"
        dat.txtPass.Text = ""
        Assert.False(dat.ValidarParametros())
        dat.txtUser.Text = ""
        Assert.False(dat.ValidarParametros())
        dat.radTrusted.Checked = True
        Assert.True(dat.ValidarParametros())

        Assert.Equal({"You must add the server address", "You must add the database name", _
                      "You must add password to not trusted connection", "You must add user name to not trusted connection"}, Mensajes)
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefusedAndNothingIsWritten()
        Dim destino As String = IO.Path.Combine(carpeta, "scripts")
        Dim grabbed As Long = 0

        ' The wrong password fails at connecting, so no scripts folder is made and the server is
        ' not added.
        Assert.False(BasesFixture.Panel("base_a", "wrong").GeneraScriptsTextFile(Todos, 1, destino, False, grabbed))

        Assert.Single(Mensajes)
        Assert.StartsWith("Cannot establish connection: Login failed for user '" & BasesFixture.Usuario & "'.", Mensajes(0))
        Assert.False(IO.Directory.Exists(destino))
        Assert.Null(clsServer.GetServer(BasesFixture.Servidor))
    End Sub

    <Fact>
    Public Sub TheTrialGrabsNoMoreThanItsLimit()
        Dim destino As String = IO.Path.Combine(carpeta, "scripts")
        Dim grabbed As Long = 0

        ' base_muchas holds 25 tables and one view, so the grabbed count and the .sql files both
        ' stop at GetScriptLimit.
        Assert.True(BasesFixture.Panel("base_muchas").GeneraScriptsTextFile(New List(Of String) From {"Tables", "Views"}, 1, destino, False, grabbed))

        Assert.False(clsVersion.IsFullVersion)
        Assert.Equal(clsVersion.GetScriptLimit, grabbed)
        Assert.Equal(clsVersion.GetScriptLimit, IO.Directory.GetFiles(destino, "*.sql", IO.SearchOption.AllDirectories).Length)
    End Sub

End Class
