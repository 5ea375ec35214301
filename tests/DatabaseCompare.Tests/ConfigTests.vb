''' <summary>
''' Checks that server logins and database folders saved by clsConfig load back intact, that the
''' options dialog's paths survive a reload, that file names are cleaned, and that an invented
''' registration key is refused. The constructor moves each test into a new empty working folder,
''' where the xml files are written. It also clears the server list and both paths, and starts
''' answering modal windows, so no test sees another's saved state or messages.
''' </summary>
Public Class ConfigTests

    Public Sub New()
        CarpetaNueva()
        Responder()
        clsServer.ClearServerList()
        clsConfig.tempFolder = ""
        clsConfig.WinMergePath = ""
    End Sub

    <Fact>
    Public Sub ServerListRoundTripKeepsTheSavedFolder()
        clsServer.AddServer("srv1", LoginType.UserPass, "sa", "pw").AddDatabase("db1", "/tmp/out", True)
        ' Test connection and Refresh pass "" and False: the saved folder stays.
        clsServer.AddServer("srv1", LoginType.UserPass, "sa", "pw2").AddDatabase("db1", "", False)
        clsServer.AddServer("srv2", LoginType.Trusted, "", "").AddDatabase("db2", "", False)
        ' Saving after the repeated srv1 call stores one merged srv1: the later call changed the
        ' password to pw2 and kept the earlier folder /tmp/out, as the asserts below check.
        clsConfig.GuardarConnStrings()

        clsServer.ClearServerList()
        clsConfig.CargarConnStrings()

        ' Servers come back in the order they were first added, srv1 then srv2, and an unknown
        ' name gives Nothing.
        Assert.Equal({"srv1", "srv2"}, clsServer.GetServerList.Keys.ToArray())
        Dim srv1 As clsServer = clsServer.GetServer("srv1")
        Assert.Equal(LoginType.UserPass, srv1.GetTipoLogin)
        Assert.Equal("pw2", srv1.GetPass)
        Assert.Equal("/tmp/out", srv1.GetDatabase("db1").GetRutaFolder)
        Assert.Equal(LoginType.Trusted, clsServer.GetServer("srv2").GetTipoLogin)
        Assert.Null(clsServer.GetServer("srv3"))
    End Sub

    <Fact>
    Public Sub AServerWithNoDatabasesLoadsAgain()
        ' Refresh on a server with only system databases saves it with no <Databases>.
        clsServer.AddServer("srv0", LoginType.UserPass, "sa", "pw")
        clsConfig.GuardarConnStrings()

        clsServer.ClearServerList()
        clsConfig.CargarConnStrings()

        Dim srv0 As clsServer = clsServer.GetServer("srv0")
        Assert.Equal("sa", srv0.GetUser)
        Assert.Equal("pw", srv0.GetPass)
        Assert.Empty(srv0.GetDatabaseList)
    End Sub

    <Fact>
    Public Sub ConfigurationOkSavesTheTypedPathsAcrossARestart()
        clsConfig.SetDefaultTempFolder()
        ' The queued action runs only once a frmConfig is visible, so Ini must show it; OK has to
        ' store both typed paths, which the reload after clearing them reads back with no message
        ' box shown.
        Al(Of frmConfig)(Sub(f)
                              f.txtFolder.Text = "/tmp/scripts"
                              f.txtWinMerge.Text = "/usr/local/bin/winmerge"
                              f.cmdAceptar.PerformClick()
                          End Sub)
        Forms.frmConfig.Ini()

        clsConfig.tempFolder = ""
        clsConfig.WinMergePath = ""
        clsConfig.CargarConfig()

        Assert.Equal("/tmp/scripts", clsConfig.tempFolder)
        Assert.Equal("/usr/local/bin/winmerge", clsConfig.WinMergePath)
        Assert.Empty(Mensajes)
    End Sub

    <Fact>
    Public Sub ReemplazaCaracteresMakesASafeFileName()
        ' Each of \ / : * ? " < > | and the tab becomes an underscore, while the underscores
        ' already there stay, giving srv_inst_db_a_b_c_d_e_f_g_h_i; spaces, dots and parentheses
        ' are kept as they are.
        Assert.Equal("srv_inst_db_a_b_c_d_e_f_g_h_i", clsFunciones.ReemplazaCaracteres("srv\inst_db/a:b*c?d""e<f>g|h" & vbTab & "i"))
        Assert.Equal("dbo.Orders (old)", clsFunciones.ReemplazaCaracteres("dbo.Orders (old)"))
    End Sub

    <Fact>
    Public Sub AMadeUpKeyIsRefused()
        Al(Of frmRegistrationKey)(Sub(f)
                                      f.txtKey.Text = "ABCD-1234-EFGH-5678"
                                      f.cmdOK.PerformClick()
                                      ' Cancel follows OK so that the dialog closes after the
                                      ' single refusal message, leaving the trial version in
                                      ' place.
                                      f.cmdCancel.PerformClick()
                                  End Sub)
        Forms.frmRegistrationKey.Ini()

        Assert.Equal({"Invalid key"}, Mensajes)
        Assert.False(clsVersion.ValidarClave(""))
        Assert.False(clsVersion.IsFullVersion)
    End Sub

End Class
