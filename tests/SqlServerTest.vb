Imports System.Reflection
Imports Microsoft.Win32

''' <summary>
''' The MS SQL Server setup, through Program's autorun step and frmSqlSetup as Program.Main goes on
''' past a valid MS SQL Server licence, with the SQL Server setup stand-in served for download.
''' </summary>
Public Class SqlServerTest

    ''' <summary>
    ''' This is the registry path of the autorun entries, written without a trailing backslash; the
    ''' check on the deleted entry appends one.
    ''' </summary>
    Private Const CHIAVE_RUN As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
    ''' <summary>
    ''' It ends in a backslash so subkey names such as Instance Names\SQL can be appended directly.
    ''' </summary>
    Private Const CHIAVE_SQL As String = "SOFTWARE\Microsoft\Microsoft SQL Server\"

    ''' <summary>
    ''' This holds the messages shown in a test's run. xUnit builds a new instance of the class for
    ''' each test, so every test starts with an empty list.
    ''' </summary>
    Private ReadOnly _messaggi As New List(Of String)

    ''' <summary>
    ''' The registry of the try: packages present, SQL Server's keys removed afterwards. They are
    ''' not opened before the setup writes them: Mono's registry keeps a key as this process first
    ''' read it.
    ''' </summary>
    Private Shared Function RegistroIstanza() As RegistroDiProva
        Dim registro As New RegistroDiProva
        PacchettiPresenti(registro)
        registro.Proteggi(Registry.LocalMachine, CHIAVE_SQL)
        Return registro
    End Function

    ''' <summary>
    ''' Program.Main past the licence: the autorun step when SQL Server is not installed, then frmSqlSetup.
    ''' </summary>
    Private Shared Sub AvviaSetupSql(ByVal automazione As Action(Of Form))
        EseguiSuThreadUI(Sub()
                             Dim programma As Type = GetType(Program)
                             ' IsSqlInstallato and GestioneAutoRunRegistro are non-public Shared
                             ' members of Program, reached by reflection. The autorun step runs
                             ' only when IsSqlInstallato returns False, and frmSqlSetup runs
                             ' either way.
                             If Not CBool(programma.GetMethod("IsSqlInstallato", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)) Then
                                 programma.GetMethod("GestioneAutoRunRegistro", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
                             End If
                             ' Application.Run returns only when frmSqlSetup closes, whether the
                             ' automation closes it or it closes by itself.
                             Application.Run(New frmSqlSetup)
                         End Sub, automazione)
    End Sub

    <Fact>
    Public Sub IlPrimoAvvioScriveLAutorunEOffreIlRiavvioIlSecondoLoCancella()
        ' One file in a fresh folder is shared by both runs, and each run appends to it.
        Dim fileAvvii As String = Path.Combine(NuovaCartella(), "primo-avvio.txt")
        Using registro As RegistroDiProva = RegistroIstanza()
            ' The entry is removed first, so the first run starts by reading none.
            registro.Imposta(Registry.LocalMachine, CHIAVE_RUN, "GalmeTor.TorreZa", Nothing)
            ' There are two runs, each its own mono process, because the first run ends its
            ' process. The first writes autorun nessuno and both messages, then ends before its
            ' second line. The second then reads the entry, which is CartellaTest with a trailing
            ' separator plus the setup exe name, shows nothing and writes nessuno after its step.
            For Each avvio As Integer In {1, 2}
                ' The arguments are the file to append to and the instance name GBTEST.
                Dim info As New ProcessStartInfo("mono", """" & Path.Combine(CartellaTest, "PrimoAvvio.exe") & """ """ & fileAvvii & """ GBTEST") With {.UseShellExecute = False}
                ' MONO_IOMAP=all makes Mono map Windows-style paths, including case and
                ' backslashes, for the child process.
                info.EnvironmentVariables("MONO_IOMAP") = "all"
                Using pro As Process = Process.Start(info)
                    ' A run that takes over 60 seconds fails the test instead of hanging it.
                    Assert.True(pro.WaitForExit(60000))
                End Using
            Next
        End Using

        ' The first run writes the entry, offers the reboot and ends; the second deletes the entry.
        Assert.Equal("autorun: nessuno" & vbLf &
                     "messaggio: Per completare l'installazione è necessario eseguire il riavvio del sistema." & Environment.NewLine & "Riavviare il sistema ora?" & vbLf &
                     "messaggio: L'installazione di MS SQL Server 2014 Express sarà completata al prossimo riavvio del sistema." & vbLf &
                     "autorun: " & GetPathConBarraFinale(CartellaTest.TrimEnd("/"c)) & "GalmeTor.GBsetup2.0.exe" & vbLf &
                     "autorun: nessuno" & vbLf, File.ReadAllText(fileAvvii))
    End Sub

    <Fact>
    Public Sub SecondoAvvioCancellaLAutorunInstallaLIstanzaImpostaLaLinguaDiSaEInstallaGB()
        Dim cartellaGb As String = NuovaCartella()
        Dim server As ServerStandIn = AvviaServer(CartellaServita)
        StatoDopoLicenzaValida(Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server, cartellaGb)
        Using registro As RegistroDiProva = RegistroIstanza()
            ' The entry the first run wrote.
            registro.Imposta(Registry.LocalMachine, CHIAVE_RUN, "GalmeTor.TorreZa", "GalmeTor.GBsetup2.0.exe")

            ' Every message box is answered OK, the firewall warning included. The callback closes
            ' no window, so frmSqlSetup must close itself for Application.Run to return.
            AvviaSetupSql(Sub(finestra) RispondiMessaggio(finestra, _messaggi, DialogResult.OK))
            server.Ferma()

            ' Read as Program writes it: Mono's registry keeps "Run\" apart from "Run".
            Assert.Null(Registry.LocalMachine.OpenSubKey(CHIAVE_RUN & "\").GetValue("GalmeTor.TorreZa"))
            ' There are exactly two messages: the pending-updates prompt and the firewall warning.
            ' The firewall step ends as WARING while the others are OK.
            Assert.Equal({Global.GalmeTor.TorreZa.My.Resources.Resources.MSG_VERIFICA_AGGIORNAMENTI_DA_INSTALLARE,
                          "Windows Firewall non è attivo la regola di esclusione MS SQL Server 2014 Express dovrà essere fatta manualmente"}, _messaggi)
            Assert.Equal(Costanti.EnumEsitoOperazione.OK, GetMapKey(Costanti.EnumStepInstallazione.INIZIO_INSTALLAZIONE_SQL_SERVER))
            Assert.Equal(Costanti.EnumEsitoOperazione.OK, GetMapKey(Costanti.EnumStepInstallazione.SET_DEFAULT_LANGUAGE_SA))
            Assert.Equal(Costanti.EnumEsitoOperazione.WARING, GetMapKey(Costanti.EnumStepInstallazione.SET_REGOLA_FIREWALL))
            Assert.Equal(Costanti.EnumEsitoOperazione.OK, GetMapKey(Costanti.EnumStepInstallazione.ESEGUI_LIVEUPDATE))
            ' This is the folder of the SQL Server executable. The statement log read from it
            ' records the ALTER LOGIN that sets sa's default language.
            Dim binn As String = Path.GetDirectoryName(GetPathExeSql())
            Assert.Contains("[master] ALTER LOGIN [sa] WITH DEFAULT_LANGUAGE = [Italiano]", File.ReadAllText(Path.Combine(binn, "ADODB.Statements.log")))
            Dim logSetup As String = File.ReadAllText(GlobalSingleton.Instance.PathDownloads & "SqlInstall.log")
            Assert.Contains("Setup completed: instance " & GlobalSingleton.Instance.NomeInstanzaSqlToCreate & " installed.", logSetup)
            Assert.True(AttendiFile(GlobalSingleton.Instance.PathGbExe & "GB.log"))
        End Using
    End Sub

    <Fact>
    Public Sub UnSetupGiaTentatoSiRiprendeEAnnullarePerAggiornamentiInSospesoNonInstalla()
        Dim testoPulsante As String = Nothing
        StatoDopoLicenzaValida(Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server, NuovaCartella())
        ' An SqlInstall.log already in the download folder, even an empty one, goes with the OK
        ' button reading Riprendi.
        File.WriteAllText(GlobalSingleton.Instance.PathDownloads & "SqlInstall.log", "")
        Using registro As RegistroDiProva = RegistroIstanza()
            registro.Imposta(Registry.LocalMachine, CHIAVE_RUN, "GalmeTor.TorreZa", "GalmeTor.GBsetup2.0.exe")

            AvviaSetupSql(Sub(finestra)
                              ' Once a message has been answered, the setup window is closed on
                              ' its next pass; no other button is clicked.
                              If TypeOf finestra Is frmSqlSetup AndAlso _messaggi.Count > 0 Then
                                  Clicca(CType(finestra, frmSqlSetup).cmdChiudi)
                              ElseIf TestoMessaggio(finestra) IsNot Nothing Then
                                  ' The button text is read when the first message appears, from
                                  ' the newest open frmSqlSetup.
                                  testoPulsante = CType(Application.OpenForms.OfType(Of frmSqlSetup)().Last(), frmSqlSetup).btnOk.Text
                                  RispondiMessaggio(finestra, _messaggi, DialogResult.Cancel)
                              End If
                          End Sub)

            Assert.Equal("Riprendi", testoPulsante)
            Assert.Equal({Global.GalmeTor.TorreZa.My.Resources.Resources.MSG_VERIFICA_AGGIORNAMENTI_DA_INSTALLARE}, _messaggi)
            ' No step recorded any outcome, so cancelling stopped the setup before its first step.
            Assert.Empty(GlobalSingleton.Instance.EsitiStep)
        End Using
    End Sub

    <Fact>
    Public Sub UnIstanzaNonValidaDaKOEIlReRunProsegueQuandoLIstanzaCe()
        ' This is a name with spaces, which the setup rejects, as its log shows.
        Const ISTANZA As String = "NOME NON VALIDO"
        Dim server As ServerStandIn = AvviaServer(CartellaServita)
        StatoDopoLicenzaValida(Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server, NuovaCartella())
        File.WriteAllText(GlobalSingleton.Instance.PathDownloads & "NEWINSTANCE.GB", "")
        Dim binn As String = NuovaCartella()
        ' rieseguito lets the instance appear, and Re-run be clicked, only once.
        Dim rieseguito As Boolean = False
        Using registro As RegistroDiProva = RegistroIstanza()
            registro.Imposta(Registry.LocalMachine, CHIAVE_RUN, "GalmeTor.TorreZa", "GalmeTor.GBsetup2.0.exe")

            AvviaSetupSql(Sub(finestra)
                              ' Messages starting with Sarà creata get Yes and every other one
                              ' gets OK. A Nothing text becomes the empty string so StartsWith can
                              ' be called.
                              If RispondiMessaggio(finestra, _messaggi, If(If(TestoMessaggio(finestra), "").StartsWith("Sarà creata"), DialogResult.Yes, DialogResult.OK)) Then Return
                              If finestra.Text = "Nome instanza" Then
                                  ' The instance name window has a single TextBox, and its
                                  ' AcceptButton confirms the typed name.
                                  finestra.Controls.OfType(Of TextBox)().Single().Text = ISTANZA
                                  Clicca(CType(finestra.AcceptButton, Button))
                              ElseIf TypeOf finestra Is frmSqlSetup AndAlso Not rieseguito AndAlso CType(finestra, frmSqlSetup).btnReRun.Visible AndAlso CType(finestra, frmSqlSetup).btnReRun.Enabled Then
                                  ' The instance appears, as after a setup completed by hand.
                                  rieseguito = True
                                  ' This builds the layout the re-run is checked against. Under
                                  ' Instance Names\SQL the name maps to MSSQL12 plus the name,
                                  ' that id's Setup key gives binn as SQLBinRoot, and sqlservr.exe
                                  ' now exists in binn.
                                  File.WriteAllText(Path.Combine(binn, "sqlservr.exe"), "")
                                  registro.Imposta(Registry.LocalMachine, CHIAVE_SQL & "Instance Names\SQL", ISTANZA, "MSSQL12." & ISTANZA)
                                  registro.Imposta(Registry.LocalMachine, CHIAVE_SQL & "MSSQL12." & ISTANZA & "\Setup", "SQLBinRoot", binn)
                                  Clicca(CType(finestra, frmSqlSetup).btnReRun)
                              End If
                          End Sub)
            server.Ferma()

            ' The typed name is kept, not replaced, across the failed pass and the re-run.
            Assert.Equal(ISTANZA, GlobalSingleton.Instance.NomeInstanzaSqlToCreate)
            ' The first pass shows both the incomplete-install warning and the prompt to view the
            ' log or re-run.
            Assert.Contains("Attenzione!" & Environment.NewLine & "Installazione SQL SERVER 2014 non completata. Contattare il Servizio Assistenza" & Environment.NewLine, _messaggi)
            Assert.Contains("MS SQL Server non installato." & vbCrLf & "Visualizzare il log per dettagli oppure cliccare su 'Re-run Step'.", _messaggi)
            Assert.Contains("Error: the instance name '" & ISTANZA & "' is not valid.", File.ReadAllText(GlobalSingleton.Instance.PathDownloads & "SqlInstall.log"))
            Assert.True(rieseguito)
            Assert.Equal(Costanti.EnumEsitoOperazione.OK, GetMapKey(Costanti.EnumStepInstallazione.INIZIO_INSTALLAZIONE_SQL_SERVER))
            Assert.Equal(Costanti.EnumEsitoOperazione.OK, GetMapKey(Costanti.EnumStepInstallazione.SET_DEFAULT_LANGUAGE_SA))
            Assert.True(AttendiFile(GlobalSingleton.Instance.PathGbExe & "GB.log"))
        End Using
    End Sub

    <Fact>
    Public Sub UnIstanzaInstallataMostraRimuoviCheLaRimuoveENascondeIlPulsante()
        StatoDopoLicenzaValida(Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server, NuovaCartella())
        ' istanza is the name the state already carries, used to install the instance beforehand.
        Dim istanza As String = GlobalSingleton.Instance.NomeInstanzaSqlToCreate
        Dim visibilePrima As Boolean = False
        Dim visibileDopo As Boolean = True
        Dim fase As Integer = 0
        ' The setup that the download left. Windows' shell finds it in the working folder, the
        ' download folder; Mono looks in the current folder.
        GlobalSingleton.Instance.PathDownloads = NuovaCartella() & "/"
        Dim setup As String = GlobalSingleton.Instance.PathDownloads & Costanti.G_EXE_SQL_INSTALLAZIONE
        File.Copy(Path.Combine(CartellaTest, Costanti.G_EXE_SQL_INSTALLAZIONE), setup)
        Dim cartellaCorrente As String = Environment.CurrentDirectory
        ' The current folder is moved to the download folder, and the Finally puts it back so
        ' later tests run from the original one.
        Environment.CurrentDirectory = GlobalSingleton.Instance.PathDownloads
        Try
            Using registro As RegistroDiProva = RegistroIstanza()
                ' The instance as the setup installs it, in a process of its own.
                Using pro As Process = Process.Start(New ProcessStartInfo("mono", """" & setup & """ /ACTION=Install /INSTANCENAME=" & istanza & " /INSTANCEDIR=" & NuovaCartella()) With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    pro.StandardOutput.ReadToEnd()
                    pro.WaitForExit()
                End Using
                ' The path of sqlservr.exe is taken while the instance exists, so its deletion can
                ' be checked after the removal.
                Dim sqlservr As String = GetPathExeSql()

                AvviaSetupSql(Sub(finestra)
                                  Dim testo As String = TestoMessaggio(finestra)
                                  If testo IsNot Nothing Then
                                      ' Only the removal confirmation gets Yes; Cancel answers
                                      ' everything else, the pending-updates prompt included.
                                      RispondiMessaggio(finestra, _messaggi, If(testo.Contains("Procedere con la rimozione"), DialogResult.Yes, DialogResult.Cancel))
                                  ElseIf TypeOf finestra Is frmSqlSetup Then
                                      Dim frm As frmSqlSetup = CType(finestra, frmSqlSetup)
                                      ' Once the pending updates prompt is answered, and again once the removal is reported.
                                      If fase = 0 AndAlso _messaggi.Count = 1 Then
                                          fase = 1
                                          visibilePrima = frm.btnDisinstalla.Visible
                                          ' If Remove is hidden, Close is clicked instead, so the
                                          ' test ends and fails on visibilePrima rather than
                                          ' waiting.
                                          Clicca(If(visibilePrima, frm.btnDisinstalla, frm.cmdChiudi))
                                      ElseIf fase = 1 AndAlso _messaggi.Count = 3 AndAlso frm.PanelBottom.Enabled Then
                                          fase = 2
                                          visibileDopo = frm.btnDisinstalla.Visible
                                          Clicca(frm.cmdChiudi)
                                      End If
                                  End If
                              End Sub)

                Assert.True(visibilePrima)
                Assert.Equal("Instanza " & istanza & " rimossa correttamente.", _messaggi.Last())
                Assert.False(visibileDopo)
                Assert.False(File.Exists(sqlservr))
            End Using
        Finally
            Environment.CurrentDirectory = cartellaCorrente
        End Try
    End Sub

    <Fact>
    Public Sub IlLogDelSetupSSMSDaOKSoloConCodiceDiUscitaZero()
        StatoDopoLicenzaValida(Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server, NuovaCartella())
        Dim esiti As New List(Of Costanti.EnumEsitoOperazione)
        ' Each SetupSSMSTerminatoEvent adds its EsitoStep, and the assertion expects one per
        ' LogSSMS call.
        AddHandler G_doInstall.SetupSSMSTerminatoEvent, Sub(e) esiti.Add(e.DatiEventArgs.EsitoStep)
        ' The log is rewritten before each call with a header and one exit-code line: EXIT CODE=0
        ' gives OK, and a non-zero code gives KO.
        For Each riga As String In {"EXIT CODE=0", "EXIT CODE=1603"}
            File.WriteAllText(GlobalSingleton.Instance.PathDownloads & "SSMSInstall.log", "Setup SSMS" & vbLf & riga & vbLf)
            G_doInstall.LogSSMS()
        Next
        ' String.Join on the enum values writes their names, giving "OK KO" in call order.
        Assert.Equal("OK KO", String.Join(" ", esiti))
    End Sub

End Class
