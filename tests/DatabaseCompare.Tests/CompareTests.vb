<Collection("Bases")>
Public Class CompareTests
    Implements IDisposable

    Private ReadOnly carpeta As String
    Private ReadOnly salida As String

    ''' <summary>
    ''' frmMain shown as at start, in compare mode, with WinMerge's path at a script that runs the
    ''' WinMerge stand-in and keeps what it prints.
    ''' </summary>
    Public Sub New()
        carpeta = CarpetaNueva()
        Responder()
        clsServer.ClearServerList()
        clsConfig.tempFolder = ""
        Forms.frmMain.Show()
        Mensajes.Clear()
        Dim raiz As String = AppDomain.CurrentDomain.BaseDirectory
        While Not IO.File.Exists(IO.Path.Combine(raiz, "stubs", "winmerge"))
            raiz = IO.Path.GetDirectoryName(raiz.TrimEnd("/"c))
        End While
        salida = IO.Path.Combine(carpeta, "winmerge.out")
        clsConfig.WinMergePath = IO.Path.Combine(carpeta, "winmerge.sh")
        IO.File.WriteAllText(clsConfig.WinMergePath, "#!/bin/sh" & vbLf & """" & raiz & "/stubs/winmerge"" ""$@"" > """ & salida & ".tmp""; mv """ & salida & ".tmp"" """ & salida & """" & vbLf)
        Shell("chmod +x " & clsConfig.WinMergePath, AppWinStyle.Hide, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Forms.frmMain.Close()
    End Sub

    Private Sub Elegir(ByVal base1 As String, ByVal base2 As String)
        BasesFixture.Llenar(Forms.frmMain.flow.Controls(0), base1)
        BasesFixture.Llenar(Forms.frmMain.flow.Controls(1), base2)
    End Sub

    Private Function Comparar(ByVal base1 As String, ByVal base2 As String) As String
        Elegir(base1, base2)
        Forms.frmMain.cmdAction.PerformClick()
        Dim espera As Date = Now.AddSeconds(20)
        While Not IO.File.Exists(salida) AndAlso Now < espera
            Threading.Thread.Sleep(100)
        End While
        Return IO.File.ReadAllText(salida)
    End Function

    <Fact>
    Public Sub CompareScriptsBothDatabasesAndOpensWinMergeOnTheirFolders()
        Dim diferencias As String = Comparar("base_a", "base_b")

        Dim data1 As String = IO.Path.Combine(carpeta, "temp", "data1")
        Dim data2 As String = IO.Path.Combine(carpeta, "temp", "data2")
        Assert.Contains("WHERE orders.id > 10;", IO.File.ReadAllText(IO.Path.Combine(data1, "Views", "big_orders.sql")))
        Assert.Contains("WHERE orders.id > 20;", IO.File.ReadAllText(IO.Path.Combine(data2, "Views", "big_orders.sql")))
        Assert.False(IO.File.Exists(IO.Path.Combine(data1, "Tables", "refunds.sql")))
        Assert.True(IO.File.Exists(IO.Path.Combine(data2, "Tables", "refunds.sql")))

        Assert.Contains("--- " & data1 & "/Tables/refunds.sql", diferencias)
        Assert.Contains("+CREATE TABLE [refunds]", diferencias)
        Assert.Contains("-  WHERE orders.id > 10;" & vbLf & "+  WHERE orders.id > 20;", diferencias)
        Assert.DoesNotContain("Tables/orders.sql", diferencias)
        Assert.Empty(Mensajes)
        Assert.True(Forms.frmMain.cmdAction.Enabled)
    End Sub

    <Fact>
    Public Sub ACompareThatCannotConnectStopsBeforeWinMerge()
        Elegir("base_a", "base_b")
        CType(Forms.frmMain.flow.Controls(1), ctlDatabaseConfig).txtPass.Text = "wrong"
        Forms.frmMain.cmdAction.PerformClick()

        Assert.Single(Mensajes)
        Assert.StartsWith("Cannot establish connection: Login failed", Mensajes(0))
        Assert.False(IO.File.Exists(salida))
        Assert.False(IO.Directory.Exists(IO.Path.Combine(carpeta, "temp", "data2")))
        Assert.True(Forms.frmMain.cmdAction.Enabled)
    End Sub

    <Fact>
    Public Sub TheTrialLimitMessageShowsOnceAfterBothDatabases()
        Comparar("base_muchas", "base_muchas")

        Assert.Single(Mensajes)
        Assert.StartsWith("The trial version grabs only " & clsVersion.GetScriptLimit & " scripts", Mensajes(0))
        Assert.Equal(clsVersion.GetScriptLimit, IO.Directory.GetFiles(IO.Path.Combine(carpeta, "temp", "data2", "Tables")).Length)
    End Sub

    <Fact>
    Public Sub RowCountListsEveryTableOfBothDatabases()
        Elegir("base_a", "base_b")
        Forms.frmMain.cmdRowCount.PerformClick()

        Dim filas = From item As ListViewItem In Forms.frmRowCount.lst.Items
                    Select String.Join(" ", From s As ListViewItem.ListViewSubItem In item.SubItems Select s.Text)
        Assert.Equal({"order lines 2 1 Distinct", "orders 3 3 Same", "refunds N/A 0 N/A"}, filas.ToArray())
        Assert.Equal("Comparison completed", Forms.frmRowCount.lblStatus.Text)
        Assert.Empty(Mensajes)
        Forms.frmRowCount.cmdCancel.PerformClick()

        ' A database that can't be reached ends the list with the error.
        CType(Forms.frmMain.flow.Controls(1), ctlDatabaseConfig).txtPass.Text = "wrong"
        Forms.frmMain.cmdRowCount.PerformClick()
        Assert.StartsWith("Error: Login failed", Forms.frmRowCount.lblStatus.Text)
        Assert.Empty(Forms.frmRowCount.lst.Items)
        Assert.True(Forms.frmRowCount.cmdCancel.Enabled)
    End Sub

End Class
