Public Class frmMain
    Dim dat1 As ctlDatabaseConfig
    Dim dat2 As ctlDatabaseConfig
    ''' <summary>
    ''' Indices 1 and 2 hold the compare output folders of databases 1 and 2; indices 0 and 3 are
    ''' never written.
    ''' </summary>
    Private rutas(3) As String

    ''' <summary>
    ''' Sets the mode depending on action selected
    ''' </summary>
    Public Sub SetModo(ByVal compare As Boolean)
        'Se aplica al modo comparar
        cmdConfig.BackColor = Color.LightGray
        cmdRowCount.Visible = compare

        If compare Then
            'Is compare
            Me.Height = 530

            ' Every control in flow must be a ctlDatabaseConfig, or this loop throws an invalid
            ' cast.
            For Each objDat As ctlDatabaseConfig In flow.Controls
                objDat.ShowDestinationFolder(False)
            Next

            cmdCompare.BackColor = Color.DarkGray
            cmdGrab.BackColor = Color.LightGray

        Else
            'Entonces se aplica al modo conseguir scripts
            Me.Height = 430

            For Each objDat As ctlDatabaseConfig In flow.Controls
                objDat.ShowDestinationFolder(True)
            Next

            cmdCompare.BackColor = Color.LightGray
            cmdGrab.BackColor = Color.DarkGray
        End If
    End Sub

    Public Sub SetVersion()
        'The app version
        Me.Text = clsVersion.GetVersion

        If clsVersion.IsFullVersion Then cmdBuy.Visible = False

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Carga las configuraciones grabadas
        clsConfig.CargarConnStrings()
        clsConfig.CargarConfig()

        'The app version
        Me.SetVersion()

        '
        'Creates the controls needed for the database arrangement
        '
        dat1 = New ctlDatabaseConfig("1")
        flow.Controls.Add(dat1)
        cmdAction.Text = "Compare"

        'Adds a 2nd on compare mode
        dat2 = New ctlDatabaseConfig("2")
        flow.Controls.Add(dat2)
        ' SetModo only reaches controls already in flow, so it must run after dat2 is added.
        SetModo(True)

        'Fill list actions
        LlenaLstActions()
    End Sub

    ''' <summary>
    ''' Fills the concepts to get scripts for
    ''' </summary>
    Private Sub LlenaLstActions()
        'Fill list
        lstActions.Items.Clear()

        'Add concepts to grab
        lstActions.Items.Add("Tables")
        lstActions.Items.Add("Views")
        lstActions.Items.Add("StoredProcedures")
        lstActions.Items.Add("Functions")

        'All checked
        lstActions.CheckOnClick = True
        For i As Integer = 0 To lstActions.Items.Count - 1
            lstActions.SetItemChecked(i, True)
        Next
    End Sub

    ''' <summary>
    ''' Executes everything that must be done after all process is done
    ''' </summary>
    Public Sub EndAction()

        'Saves configuration
        clsConfig.GuardarConfig()
        clsConfig.GuardarConnStrings()

        'State label
        TerminaProceso()

        Dim folderResultFiles As String

        ' The number of database controls is the mode: two means compare, one means grab.
        If flow.Controls.Count = 2 Then
            'Calls WinMerge
            clsFunciones.CallWinMerge(rutas(1), rutas(2))
        Else
            'In grab mode

            'Shows a message for grabbing complete
            MessageBox.Show("Scripts grabbed successfully")

            'Open windows explorer to destination
            Dim dat As ctlDatabaseConfig = CType(flow.Controls(0), ctlDatabaseConfig)
            folderResultFiles = dat.GetDestinationFolder
            Process.Start(folderResultFiles)

        End If

    End Sub

    Private Sub TerminaProceso()
        'Change state
        SetLabel("")
    End Sub

    Public Sub SetLabel(ByVal texto As String)

        If Len(texto) = 0 Then
            cmdWebSite.Enabled = True
            cmdWebSite.Text = "Visit web site"
        Else
            cmdWebSite.Enabled = False
            cmdWebSite.Text = texto
        End If
        ' Forces a repaint now, because the scripting work that follows runs on the UI thread.
        Refresh()
    End Sub

    Private Sub cmdAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAction.Click
        Try
            ' Disabled to stop a second click during the run; every early Exit Sub must re-enable
            ' it itself, because returning inside the Try skips the line at the end.
            cmdAction.Enabled = False

            'Validate every database configured
            For Each objDat As ctlDatabaseConfig In flow.Controls
                If Not objDat.ValidarParametros(False) Then
                    cmdAction.Enabled = True
                    Exit Sub
                End If
            Next

            'Change state
            SetLabel("Loading ...")

            'Genera los scripts para las bases y tablas seleccionadas
            Dim seleccionados As New List(Of String)

            For Each seleccionadoText As String In lstActions.CheckedItems
                seleccionados.Add(seleccionadoText)
            Next

            ' Starts at 1 so the folders data1 and data2 and rutas(1) and rutas(2) match databases
            ' "1" and "2".
            Dim currDat As Integer = 1

            'Validate temp folder, if not set, use the default one
            Dim folderLocal As String = Trim(clsConfig.tempFolder)
            ' A blank or whitespace-only setting falls back to the default temp folder.
            If Len(folderLocal) = 0 Then folderLocal = clsConfig.DefaultTempFolder

            Dim showLimitMessage As Boolean = False

            For Each objDat As ctlDatabaseConfig In flow.Controls

                'Generates the script
                Dim limit As Long = 0
                Dim rutaWrite As String = folderLocal

                If flow.Controls.Count = 1 Then
                    'Grab mode
                    If Not objDat.GeneraScriptsTextFile(seleccionados, currDat, rutaWrite, True, limit) Then
                        TerminaProceso()
                        cmdAction.Enabled = True
                        Exit Sub
                    End If
                Else
                    'Compare mode

                    'Se le agrega el numero de base al nombre del folder
                    rutaWrite = IO.Path.Combine(rutaWrite, "data" & currDat)

                    'Se guarda la ruta de resultado para usarla con winmerge
                    rutas(currDat) = rutaWrite

                    If Not objDat.GeneraScriptsTextFile(seleccionados, currDat, rutaWrite, False, limit) Then
                        TerminaProceso()
                        cmdAction.Enabled = True
                        Exit Sub
                    End If

                End If

                'Triggers the limit message if the trial version was exceed
                If Not clsVersion.IsFullVersion() And limit >= clsVersion.GetScriptLimit Then
                    ' Only flagged here so the message shows once after all databases are
                    ' scripted, not once per database.
                    showLimitMessage = True
                End If

                currDat += 1
            Next

            'Shows the limit message
            If showLimitMessage Then
                clsVersion.ShowLimitMessage()
            End If

            'End of process
            EndAction()

        Catch ex As Exception
            ' Any failure resets the state label, is reported, and then falls through to re-enable
            ' the button.
            TerminaProceso()
            MessageBox.Show("Error: " & ex.Message)
        End Try

        cmdAction.Enabled = True
    End Sub

    Private Sub cmdCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCompare.Click
        cmdAction.Text = "Compare"
        ' The check keeps repeated clicks from adding a third database.
        If flow.Controls.Count <= 1 Then
            'Adds a 2nd database
            dat2 = New ctlDatabaseConfig("2")
            flow.Controls.Add(dat2)
            dat1.SetNombre("1")
            SetModo(True)
        End If
    End Sub

    Private Sub cmdGrab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrab.Click
        cmdAction.Text = "Grab"

        ' Removing dat2 when it is not in flow does nothing, so repeated grab clicks do no harm.
        flow.Controls.Remove(dat2)

        dat1.SetNombre("")

        SetModo(False)
        flow.Refresh()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Compares the row count of every table of both databases
    ''' </summary>
    Private Sub cmdRowCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRowCount.Click
        If dat1.ValidarParametros() AndAlso dat2.ValidarParametros() Then
            frmRowCount.Ini(dat1.cmbServer.Text, dat2.cmbServer.Text, dat1.GetConnString, dat2.GetConnString)
        End If
    End Sub

    Private Sub cmdConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfig.Click
        frmConfig.Ini()
    End Sub

    ''' <summary>
    ''' Shows the registration form
    ''' </summary>
    Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuy.Click
        frmRegister.Ini()
    End Sub

    Private Sub cmdWebSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdWebSite.LinkClicked
        Process.Start(webUrl)
    End Sub
End Class
