Imports System.IO
Imports System.IO.Compression
Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' The install engine behind ModMain.G_doInstall. InstallWorker runs the steps in the order of
''' the setup forms' checklist: each outcome goes into GlobalSingleton.EsitiStep and is raised with
''' ProgressSetupEvent, a KO ends the run with SetupTerminatoEvent KO. With MS SQL Server archives
''' the instance is installed, and the Watcher reports the setup's log through LogSetupAggiornato.
''' Once the form has confirmed the GB setup, the archives are extracted and the first update runs.
''' </summary>
Public Class DoInstall

    Public Delegate Sub GbEventHandler(ByVal e As GbEventArgs)

    Public Event ProgressSetupEvent As GbEventHandler
    Public Event SetupTerminatoEvent As GbEventHandler
    Public Event SetupGBTerminatoEvent As GbEventHandler
    Public Event SetupSSMSTerminatoEvent As GbEventHandler
    Public Event SplashFormEvent As GbEventHandler
    Public Event AggiornaDescrizioneStep As GbEventHandler
    Public Event AggiornaOnlyStep As GbEventHandler

    ' Calls from the Watcher's threads are handed to the thread of the forms.
    Private _contestoUI As SynchronizationContext
    Private _idThreadUI As Integer

    Private _watcher As Watcher
    Private _setupSqlInCorso As Boolean = False
    Private _setupSqlValutato As Boolean = True
    Private _proseguitoDopoSql As Boolean = False
    Private _esito As Costanti.EnumEsitoOperazione

    Private ReadOnly Property IsArchiviSqlServer As Boolean
        Get
            Return GlobalSingleton.Instance.TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server
        End Get
    End Property

    Public Function InstallWorker() As InstallResponse

        _contestoUI = SynchronizationContext.Current
        _idThreadUI = Thread.CurrentThread.ManagedThreadId
        _proseguitoDopoSql = False
        _esito = Nothing

        Try
            LogService.INSTANCE.Info(GetCurrentMethod() & " --> INIZIO")

            ' The installation type is settled before the engine starts.
            GlobalSingleton.Instance.EsitiStep(Costanti.EnumStepInstallazione.TIPO_INSTALLAZIONE) = Costanti.EnumEsitoOperazione.OK

            If EseguiStep(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO, "Verifica software installato.", AddressOf VerificaSoftwareInstallato) AndAlso
               EseguiStep(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK, "Verifica .Net Framework.", AddressOf VerificaNetFramework) AndAlso
               EseguiStep(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA, "Verifica RAM installata.", AddressOf VerificaRam) AndAlso
               EseguiStep(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD, "Verifica spazio su disco.", AddressOf VerificaSpazioHD) AndAlso
               EseguiStep(Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU, "Verifica velocità CPU.", AddressOf VerificaVelocitaCpu) AndAlso
               EseguiStep(Costanti.EnumStepInstallazione.INSTALLA_PACCHETTI_AGGIUNTIVI, "Installazione pacchetti aggiuntivi.", AddressOf InstallaPacchettiAggiuntivi) Then

                If IsArchiviSqlServer Then
                    InstallaSqlServer()
                Else
                    ConcludiSetup()
                End If

            End If

            LogService.INSTANCE.Info(GetCurrentMethod() & " --> EXIT " & _esito.ToString())

        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() & " --> ERRORE " & ex.Message & " " & ex.StackTrace)
            Terminato(Costanti.EnumEsitoOperazione.KO)
        End Try

        Return New InstallResponse With {.Esito = _esito}

    End Function

    ''' <summary>
    ''' Called by the Watcher at each change of SqlInstall.log, and forced by Re-run. While the
    ''' setup runs the last line of the log is shown; once it has ended, or when forced, the step
    ''' is OK only if the instance's sqlservr.exe exists, and then the installation goes on, once.
    ''' With MS Access archives there is no SQL Server setup: Re-run runs the steps again.
    ''' </summary>
    Public Sub LogSetupAggiornato(ByVal forza As Boolean)

        If SuThreadUI(Sub() LogSetupAggiornato(forza)) Then Exit Sub

        Try
            LogService.INSTANCE.Debug(GetCurrentMethod() & " --> INIZIO forza:" & forza.ToString())

            If Not IsArchiviSqlServer Then
                If forza Then InstallWorker()
                Exit Sub
            End If

            If Not forza Then
                If _setupSqlInCorso Then
                    Dim arg As New GbEventArgs
                    arg.DatiEventArgs.Reset(Costanti.EnumStepInstallazione.AGGIORNA_LOG_SETUP)
                    arg.DatiEventArgs.UpdateInfo = UltimaRigaLog(GlobalSingleton.Instance.PathDownloads & Costanti.G_NOMEFILELOG_SqlInstall)
                    RaiseEvent AggiornaOnlyStep(arg)
                    Exit Sub
                End If
                If _setupSqlValutato Then Exit Sub
            End If
            _setupSqlValutato = True

            Dim pathExeSql As String = GetPathExeSql()
            Dim esito As Costanti.EnumEsitoOperazione = If(pathExeSql.Length > 0 AndAlso File.Exists(pathExeSql), Costanti.EnumEsitoOperazione.OK, Costanti.EnumEsitoOperazione.KO)
            LogService.INSTANCE.Info(GetCurrentMethod() & " --> Esito installazione SQL Server:" & esito.ToString() & " " & pathExeSql)

            SalvaEsito(Costanti.EnumStepInstallazione.INIZIO_INSTALLAZIONE_SQL_SERVER, esito)
            If esito = Costanti.EnumEsitoOperazione.KO Then
                Terminato(esito)
            ElseIf Not _proseguitoDopoSql Then
                _proseguitoDopoSql = True
                ProseguiDopoSqlServer()
            End If

        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() & " --> ERRORE " & ex.Message & " " & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the outcome of the SSMS setup from SSMSInstall.log: OK when its last line reports
    ''' exit code 0.
    ''' </summary>
    Public Sub LogSSMS()

        If SuThreadUI(AddressOf LogSSMS) Then Exit Sub

        Dim arg As New GbEventArgs
        arg.DatiEventArgs.Reset(Costanti.EnumStepInstallazione.SETUP_SSMS_COMPLETATO)
        arg.DatiEventArgs.UpdateInfo = UltimaRigaLog(GlobalSingleton.Instance.PathDownloads & Costanti.G_NOMEFILELOG_SSMSInstall)
        arg.DatiEventArgs.EsitoStep = If(arg.DatiEventArgs.UpdateInfo = RIGA_ESITO & "0", Costanti.EnumEsitoOperazione.OK, Costanti.EnumEsitoOperazione.KO)
        GlobalSingleton.Instance.EsitiStep(Costanti.EnumStepInstallazione.SETUP_SSMS_COMPLETATO) = arg.DatiEventArgs.EsitoStep
        RaiseEvent SetupSSMSTerminatoEvent(arg)

    End Sub

#Region "Step"

    Private Const RIGA_ESITO As String = "EXIT CODE="

    ''' <summary>
    ''' Shows the step in the splash, runs it, stores and raises its outcome; False on KO, after
    ''' ending the run.
    ''' </summary>
    Private Function EseguiStep(ByVal stepInstallazione As Costanti.EnumStepInstallazione, ByVal descrizione As String, ByVal verifica As Func(Of Costanti.EnumEsitoOperazione)) As Boolean
        Splash(stepInstallazione, descrizione)
        Dim esito As Costanti.EnumEsitoOperazione
        Try
            esito = verifica()
        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() & " --> ERRORE " & stepInstallazione.ToString() & " " & ex.Message)
            esito = Costanti.EnumEsitoOperazione.KO
        End Try
        LogService.INSTANCE.Info(GetCurrentMethod() & " --> " & stepInstallazione.ToString() & ": " & esito.ToString())
        SalvaEsito(stepInstallazione, esito)
        If esito = Costanti.EnumEsitoOperazione.KO Then
            Terminato(esito)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' WARING while a package the archives need is missing: the next step installs it.
    ''' </summary>
    Private Function VerificaSoftwareInstallato() As Costanti.EnumEsitoOperazione
        If Not Ace12SuRegistro() OrElse (IsArchiviSqlServer AndAlso Not SqlncliSuRegistro()) Then
            Return Costanti.EnumEsitoOperazione.WARING
        End If
        Return Costanti.EnumEsitoOperazione.OK
    End Function

    Private Function VerificaNetFramework() As Costanti.EnumEsitoOperazione
        Return EsitoDaRegistro("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full", "Release", Costanti.G_NET_FRAMEWORK_RELEASE_MINIMA)
    End Function

    Private Function VerificaRam() As Costanti.EnumEsitoOperazione
        Return Esito(My.Computer.Info.TotalPhysicalMemory \ (1024UL * 1024UL) >= Costanti.G_RAM_MINIMA_MB)
    End Function

    Private Function VerificaSpazioHD() As Costanti.EnumEsitoOperazione
        Dim disco As New DriveInfo(Path.GetPathRoot(Path.GetFullPath(GlobalSingleton.Instance.PathGbExe)))
        Return Esito(disco.AvailableFreeSpace \ (1024L * 1024L) >= Costanti.G_SPAZIO_HD_MINIMO_MB)
    End Function

    Private Function VerificaVelocitaCpu() As Costanti.EnumEsitoOperazione
        Return EsitoDaRegistro("HKEY_LOCAL_MACHINE\HARDWARE\DESCRIPTION\System\CentralProcessor\0", "~MHz", Costanti.G_VELOCITA_CPU_MINIMA_MHZ)
    End Function

    ''' <summary>
    ''' Runs the downloaded Access Database Engine setup, and the Native Client package for MS SQL
    ''' Server archives, only where they are missing.
    ''' </summary>
    Private Function InstallaPacchettiAggiuntivi() As Costanti.EnumEsitoOperazione
        If Not Ace12SuRegistro() Then
            EseguiProcesso(GlobalSingleton.Instance.PathFissaServizio & "AccessDatabaseEngine.exe", "/quiet", Nothing)
            If Not Ace12SuRegistro() Then Return Costanti.EnumEsitoOperazione.KO
        End If
        If IsArchiviSqlServer AndAlso Not SqlncliSuRegistro() Then
            EseguiProcesso("msiexec.exe", "/i """ & GlobalSingleton.Instance.PathFissaServizio & "sqlncli.msi"" /qn IACCEPTSQLNCLILICENSETERMS=YES", Nothing)
            If Not SqlncliSuRegistro() Then Return Costanti.EnumEsitoOperazione.KO
        End If
        Return Costanti.EnumEsitoOperazione.OK
    End Function

    ''' <summary>
    ''' OK at once when the instance is already there; otherwise the downloaded setup installs it,
    ''' its output going to SqlInstall.log, which the Watcher follows.
    ''' </summary>
    Private Sub InstallaSqlServer()

        Dim pathLog As String = GlobalSingleton.Instance.PathDownloads & Costanti.G_NOMEFILELOG_SqlInstall
        Dim pathExeSql As String = GetPathExeSql()
        _setupSqlValutato = False

        If pathExeSql.Length = 0 OrElse Not File.Exists(pathExeSql) Then

            Splash(Costanti.EnumStepInstallazione.INIZIO_INSTALLAZIONE_SQL_SERVER, "Installazione MS SQL Server 2014 Express in corso.")

            If _watcher Is Nothing Then
                _watcher = New Watcher()
                _watcher.Run(pathLog)
            End If

            Dim argomenti As New System.Text.StringBuilder
            argomenti.Append(" /QS")
            argomenti.Append(" /ACTION=Install")
            argomenti.Append(" /FEATURES=SQLENGINE")
            argomenti.AppendFormat(" /INSTANCENAME=""{0}""", Replace(GlobalSingleton.Instance.NomeInstanzaSqlToCreate, """", ""))
            argomenti.Append(" /SECURITYMODE=SQL")
            argomenti.AppendFormat(" /SAPWD=""{0}""", Costanti.G_SQLPWD)
            argomenti.Append(" /TCPENABLED=1")
            argomenti.Append(" /IACCEPTSQLSERVERLICENSETERMS")

            _setupSqlInCorso = True
            Try
                EseguiProcesso(GlobalSingleton.Instance.PathDownloads & Costanti.G_EXE_SQL_INSTALLAZIONE, argomenti.ToString(), pathLog)
            Finally
                _setupSqlInCorso = False
            End Try

        End If

        LogSetupAggiornato(False)

    End Sub

    ''' <summary>
    ''' After the instance: sa's language, the firewall rule, the end of the setup.
    ''' </summary>
    Private Sub ProseguiDopoSqlServer()
        If EseguiStep(Costanti.EnumStepInstallazione.SET_DEFAULT_LANGUAGE_SA, "Impostazione lingua utente sa.", AddressOf ImpostaLinguaSa) AndAlso
           EseguiStep(Costanti.EnumStepInstallazione.SET_REGOLA_FIREWALL, "Impostazione regola firewall.", AddressOf ImpostaRegolaFirewall) Then
            ConcludiSetup()
        End If
    End Sub

    Private Function ImpostaLinguaSa() As Costanti.EnumEsitoOperazione
        Dim cn As New ADODB.Connection
        cn.Open(String.Format("Provider=SQLNCLI11;Data Source=.\{0};Initial Catalog={1};User ID=sa;Password={2}", GlobalSingleton.Instance.NomeInstanzaSqlToCreate, Costanti.G_DB_MASTER, Costanti.G_SQLPWD))
        cn.Execute("ALTER LOGIN [sa] WITH DEFAULT_LANGUAGE = [Italiano]")
        cn.Close()
        Return Costanti.EnumEsitoOperazione.OK
    End Function

    ''' <summary>
    ''' Adds sqlservr.exe to the authorised programs of Windows Firewall; WARING when the firewall
    ''' is off or the rule cannot be added, and the rule is left to the user.
    ''' </summary>
    Private Function ImpostaRegolaFirewall() As Costanti.EnumEsitoOperazione
        If Not WindowsFirewallAttivo() Then
            Return Costanti.EnumEsitoOperazione.WARING
        End If
        Try
            Dim app As NetFwTypeLib.INetFwAuthorizedApplication = CType(Activator.CreateInstance(Type.GetTypeFromProgID("HNetCfg.FwAuthorizedApplication")), NetFwTypeLib.INetFwAuthorizedApplication)
            app.Name = "MS SQL Server 2014 Express " & GlobalSingleton.Instance.NomeInstanzaSqlToCreate
            app.ProcessImageFileName = GetPathExeSql()
            app.Enabled = True
            FirewallWrapper.GetFirewallManager().LocalPolicy.CurrentProfile.AuthorizedApplications.Add(app)
            Return Costanti.EnumEsitoOperazione.OK
        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() & " --> ERRORE " & ex.Message)
            Return Costanti.EnumEsitoOperazione.WARING
        End Try
    End Function

    ''' <summary>
    ''' Ends the setup with OK; when the form has confirmed the GB setup, GB is installed.
    ''' </summary>
    Private Sub ConcludiSetup()
        SalvaEsito(Costanti.EnumStepInstallazione.SETUP_COMPLETATO, Costanti.EnumEsitoOperazione.OK)
        Terminato(Costanti.EnumEsitoOperazione.OK)
        If GlobalSingleton.Instance.UserConfermaSetupGb AndAlso Not GlobalSingleton.Instance.IsGBPresente Then
            InstallaGB()
        End If
    End Sub

    ''' <summary>
    ''' Extracts the downloaded archives into the GB folder, then runs the first update; GB's setup
    ''' is OK only when both succeeded.
    ''' </summary>
    Private Sub InstallaGB()

        Dim esito As Costanti.EnumEsitoOperazione = Costanti.EnumEsitoOperazione.OK

        Splash(Costanti.EnumStepInstallazione.AVVIO_INSTALLAZIONE_GB, "Estrazione archivi GB in corso.")
        Try
            Dim archivi() As String = Directory.GetFiles(GlobalSingleton.Instance.PathDownloads, "*.zip")
            Array.Sort(archivi)
            For i As Integer = 0 To archivi.Length - 1
                ' The template databases belong under App\Base\, the rest at the root.
                Dim cartella As String = If(Path.GetFileName(archivi(i)).ToUpper() Like "GB_*_SORG.MDB.ZIP", "App\Base\", "")
                EstraiArchivio(archivi(i), cartella, String.Format("({0}/{1})", i + 1, archivi.Length))
            Next
        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() & " --> ERRORE estrazione " & ex.Message)
            esito = Costanti.EnumEsitoOperazione.KO
        End Try
        SalvaEsito(Costanti.EnumStepInstallazione.AVVIO_INSTALLAZIONE_GB, esito)

        If esito = Costanti.EnumEsitoOperazione.OK Then
            ' Raised without an outcome first, so the form shows the first update while it runs.
            Dim arg As New GbEventArgs
            arg.DatiEventArgs.Reset(Costanti.EnumStepInstallazione.ESEGUI_LIVEUPDATE)
            RaiseEvent ProgressSetupEvent(arg)
            Splash(Costanti.EnumStepInstallazione.ESEGUI_LIVEUPDATE, "Esecuzione primo update in corso.")
            If EseguiProcesso(GlobalSingleton.Instance.PathGbExe & "Update.exe", "", Nothing) <> 0 Then
                esito = Costanti.EnumEsitoOperazione.KO
            End If
            SalvaEsito(Costanti.EnumStepInstallazione.ESEGUI_LIVEUPDATE, esito)
        End If

        LogService.INSTANCE.Info(GetCurrentMethod() & " --> Setup GB: " & esito.ToString())
        Dim argGb As New GbEventArgs
        argGb.DatiEventArgs.Reset(Costanti.EnumStepInstallazione.AVVIO_INSTALLAZIONE_GB)
        argGb.DatiEventArgs.EsitoStep = esito
        RaiseEvent SetupGBTerminatoEvent(argGb)

    End Sub

    ''' <summary>
    ''' Extracts an archive into the folder of the GB folder it belongs to. A template database
    ''' already there is kept.
    ''' </summary>
    Private Sub EstraiArchivio(ByVal archivio As String, ByVal cartella As String, ByVal contatore As String)
        Dim templateDatabase As New FindInList()
        Dim arg As New GbEventArgs
        Using zip As ZipArchive = ZipFile.OpenRead(archivio)
            For Each voce As ZipArchiveEntry In zip.Entries
                If voce.Name.Length = 0 Then Continue For
                Dim percorsoRelativo As String = cartella & voce.FullName.Replace("/", "\")
                Dim destinazione As String = GlobalSingleton.Instance.PathGbExe & percorsoRelativo
                If templateDatabase.FindValue(percorsoRelativo) AndAlso File.Exists(destinazione) Then
                    LogService.INSTANCE.Info(GetCurrentMethod() & " --> Database modello già presente: " & percorsoRelativo)
                    Continue For
                End If
                arg.DatiEventArgs.Reset(Costanti.EnumStepInstallazione.AVVIO_INSTALLAZIONE_GB)
                arg.DatiEventArgs.UpdateInfo = String.Format("Estrazione {0} {1}: {2}", Path.GetFileName(archivio), contatore, percorsoRelativo)
                RaiseEvent AggiornaDescrizioneStep(arg)
                Directory.CreateDirectory(Path.GetDirectoryName(destinazione))
                voce.ExtractToFile(destinazione, True)
            Next
        End Using
    End Sub

#End Region

#Region "Supporto"

    Private Shared Function Esito(ByVal requisitoSoddisfatto As Boolean) As Costanti.EnumEsitoOperazione
        Return If(requisitoSoddisfatto, Costanti.EnumEsitoOperazione.OK, Costanti.EnumEsitoOperazione.KO)
    End Function

    ''' <summary>
    ''' A value of the registry against its minimum; WARING where it cannot be read.
    ''' </summary>
    Private Shared Function EsitoDaRegistro(ByVal chiave As String, ByVal nome As String, ByVal minimo As Integer) As Costanti.EnumEsitoOperazione
        Dim valore As Object = Registry.GetValue(chiave, nome, Nothing)
        If valore Is Nothing Then
            Return Costanti.EnumEsitoOperazione.WARING
        End If
        Return Esito(CInt(valore) >= minimo)
    End Function

    Private Sub SalvaEsito(ByVal stepInstallazione As Costanti.EnumStepInstallazione, ByVal esito As Costanti.EnumEsitoOperazione)
        GlobalSingleton.Instance.EsitiStep(stepInstallazione) = esito
        Dim arg As New GbEventArgs
        arg.DatiEventArgs.Reset(stepInstallazione)
        arg.DatiEventArgs.EsitoStep = esito
        RaiseEvent ProgressSetupEvent(arg)
    End Sub

    Private Sub Splash(ByVal stepInstallazione As Costanti.EnumStepInstallazione, ByVal descrizione As String)
        Dim arg As New GbEventArgs
        arg.DatiEventArgs.Reset(stepInstallazione)
        arg.DatiEventArgs.UpdateInfo = descrizione
        RaiseEvent SplashFormEvent(arg)
    End Sub

    ''' <summary>
    ''' The end of the run. On KO the checklist icons stay as the failed step left them.
    ''' </summary>
    Private Sub Terminato(ByVal esito As Costanti.EnumEsitoOperazione)
        _esito = esito
        Dim arg As New GbEventArgs
        arg.DatiEventArgs.Reset(Costanti.EnumStepInstallazione.SETUP_COMPLETATO)
        arg.DatiEventArgs.EsitoStep = esito
        RaiseEvent SetupTerminatoEvent(arg)
    End Sub

    ''' <summary>
    ''' Runs a program and waits for it while the window keeps repainting; with a log, its output
    ''' goes there, closed by the exit code line. Answers the exit code, -1 when it cannot start.
    ''' </summary>
    Private Function EseguiProcesso(ByVal fileName As String, ByVal argomenti As String, ByVal pathLog As String) As Integer
        LogService.INSTANCE.Debug(GetCurrentMethod() & " --> " & fileName & " " & argomenti.Replace(Costanti.G_SQLPWD, "######"))
        Dim log As StreamWriter = Nothing
        Try
            Dim info As New ProcessStartInfo(fileName, argomenti)
            info.WorkingDirectory = Path.GetDirectoryName(fileName)
            info.UseShellExecute = False
            info.CreateNoWindow = True
            Using pro As New Process()
                pro.StartInfo = info
                If pathLog IsNot Nothing Then
                    log = New StreamWriter(pathLog, True) With {.AutoFlush = True}
                    info.RedirectStandardOutput = True
                    info.RedirectStandardError = True
                    Dim scrivi As DataReceivedEventHandler = Sub(s, e)
                                                                 If e.Data Is Nothing Then Exit Sub
                                                                 SyncLock log
                                                                     log.WriteLine(e.Data)
                                                                 End SyncLock
                                                             End Sub
                    AddHandler pro.OutputDataReceived, scrivi
                    AddHandler pro.ErrorDataReceived, scrivi
                End If
                pro.Start()
                If pathLog IsNot Nothing Then
                    pro.BeginOutputReadLine()
                    pro.BeginErrorReadLine()
                End If
                Do Until pro.WaitForExit(Costanti.G_MILLISECONDI_ATTESA_RILANCIARE_EVENTO)
                    Application.DoEvents()
                Loop
                pro.WaitForExit()
                LogService.INSTANCE.Debug(GetCurrentMethod() & " --> " & RIGA_ESITO & pro.ExitCode.ToString())
                If log IsNot Nothing Then
                    SyncLock log
                        log.WriteLine(RIGA_ESITO & pro.ExitCode.ToString())
                    End SyncLock
                End If
                Return pro.ExitCode
            End Using
        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() & " --> ERRORE " & fileName & " " & ex.Message)
            Return -1
        Finally
            If log IsNot Nothing Then log.Dispose()
        End Try
    End Function

    Private Shared Function UltimaRigaLog(ByVal pathLog As String) As String
        Try
            Using fs As New FileStream(pathLog, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete), sr As New StreamReader(fs)
                Return sr.ReadToEnd().TrimEnd().Split({vbLf}, StringSplitOptions.None).Last().Trim()
            End Using
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' True when the call came from another thread and was handed to the forms' thread.
    ''' </summary>
    Private Function SuThreadUI(ByVal azione As Action) As Boolean
        If _contestoUI Is Nothing OrElse Thread.CurrentThread.ManagedThreadId = _idThreadUI Then
            Return False
        End If
        _contestoUI.Post(Sub(stato) azione(), Nothing)
        Return True
    End Function

#End Region

End Class
