Imports System.Data.SqlClient

''' <summary>
''' The databases the database jobs are tried on, made through the SQL Server stand-in
''' (stubs/start-sqlserver): base_a and base_b differ by a table that only base_b has, a view's text
''' and a row count; base_muchas has more tables than the trial grabs.
''' </summary>
Public Class BasesFixture
    Public Shared ReadOnly Servidor As String = If(Environment.GetEnvironmentVariable("STANDIN_SERVER"), "localhost")
    Public Shared ReadOnly Usuario As String = If(Environment.GetEnvironmentVariable("DBCOMPARE_USER"), "dbcompare")
    Public Shared ReadOnly Clave As String = If(Environment.GetEnvironmentVariable("DBCOMPARE_PASS"), "dbcompare")

    Public Sub New()
        Dim comunes As String = "CREATE TABLE orders (id serial PRIMARY KEY, customer varchar(40) NOT NULL, note text, memo varchar, doc xml); " & _
            "CREATE TABLE ""order lines"" (""order"" int NOT NULL, line int NOT NULL, qty int, CONSTRAINT pk_lines PRIMARY KEY (""order"", line)); " & _
            "CREATE FUNCTION twice(x int) RETURNS int LANGUAGE sql AS 'SELECT x * 2'; " & _
            "CREATE PROCEDURE touch() LANGUAGE sql AS 'SELECT 1'; " & _
            "INSERT INTO orders (customer) VALUES ('ann'), ('bob'), ('cid'); "
        CrearBase("base_a", comunes & "CREATE VIEW big_orders AS SELECT id, customer FROM orders WHERE id > 10; " & _
            "INSERT INTO ""order lines"" VALUES (1, 1, 5), (1, 2, 7)")
        CrearBase("base_b", comunes & "CREATE VIEW big_orders AS SELECT id, customer FROM orders WHERE id > 20; " & _
            "INSERT INTO ""order lines"" VALUES (1, 1, 5); CREATE TABLE refunds (id int)")
        CrearBase("base_muchas", String.Concat(Enumerable.Range(1, 25).Select(Function(i) "CREATE TABLE t" & i & " (id int); ")) & _
            "CREATE VIEW v1 AS SELECT id FROM t1")
    End Sub

    Public Shared Sub CrearBase(ByVal nombre As String, ByVal sql As String)
        Ejecutar("master", "DROP DATABASE IF EXISTS " & nombre & " WITH (FORCE)")
        Ejecutar("master", "CREATE DATABASE " & nombre)
        Ejecutar(nombre, sql)
    End Sub

    Private Shared Sub Ejecutar(ByVal base As String, ByVal sql As String)
        Using cnn As New SqlConnection("Server=" & Servidor & ";uid=" & Usuario & ";password=" & Clave & ";database=" & base & ";Pooling=false")
            cnn.Open()
            Using cmd As New SqlCommand(sql, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A database panel as frmMain makes it in compare mode, filled in as a user would for a User/Pass login.
    ''' </summary>
    Public Shared Function Panel(ByVal base As String, Optional ByVal clave As String = Nothing) As ctlDatabaseConfig
        Dim dat As New ctlDatabaseConfig("1")
        Llenar(dat, base, clave)
        dat.ShowDestinationFolder(False)
        Return dat
    End Function

    Public Shared Sub Llenar(ByVal dat As ctlDatabaseConfig, ByVal base As String, Optional ByVal clave As String = Nothing)
        dat.cmbServer.Text = Servidor
        dat.cmbDatabase.Text = base
        dat.radNotTrusted.Checked = True
        dat.txtUser.Text = Usuario
        dat.txtPass.Text = If(clave, BasesFixture.Clave)
    End Sub
End Class

<CollectionDefinition("Bases")>
Public Class BasesCollection
    Implements ICollectionFixture(Of BasesFixture)
End Class
