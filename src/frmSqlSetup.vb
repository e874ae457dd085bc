Imports ADODB
Imports System.IO
Imports System.Threading

''' <summary>
''' Window that runs a setup from start to end. Load attaches handlers to the module-level installer
''' ModMain.G_doInstall and to the private DownloadFiles, then starts btnOk_Click by itself.
''' btnOk_Click runs the gate checks, then the download step, then InstallWorker. Progress and
''' end-of-step events come back into AggiornaProgressSetup, SplashFormUpdate, SetupTerminato and
''' the other handlers, which store the step in GlobalSingleton and repaint through the two
''' PaintForm overloads. _statoForm is the only guard against closing mid-run, and FormClosing
''' detaches every handler before it ends the message loop.
''' </summary>
Public Class frmSqlSetup
    ''' <summary>
    ''' Receives the value InstallWorker returns, assigned only at the end of a successful download
    ''' in btnOk_Click.
    ''' </summary>
    Private _response As InstallResponse
    ''' <summary>
    ''' Created once in the constructor and kept for the form's whole life, so the instance
    ''' subscribed in Load is the same one unsubscribed in FormClosing. btnOk_Click calls its
    ''' DownloadAllFiles for the download step.
    ''' </summary>
    Private _downloadFiles As DownloadFiles
    ''' <summary>
    ''' Only two values are used here. InstallazioneInCorso is set by btnOk_Click just before the
    ''' download. NessunaOperazioneInEsecuzione is restored when the download fails, when
    ''' InstallWorker returns, and by SetupGBTerminato before it closes the form.
    ''' </summary>
    Private _statoForm As Costanti.EnumStatoForm
    ''' <summary>
    ''' _downloadFiles must exist before Load attaches its handlers.
    ''' </summary>
    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        _downloadFiles = New DownloadFiles()
        ' Because the form starts idle, FormClosing lets it close whenever btnOk_Click stops early
        ' at one of its checks.
        _statoForm = Costanti.EnumStatoForm.NessunaOperazioneInEsecuzione
    End Sub
   
    ''' <summary>
    ''' Exceptions raised during load are only logged, and the form stays open.
    ''' </summary>
    Private Sub frmSqlSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' PBAvanzamento stays hidden until PaintForm reaches the DOWNLOAD_FILES branch, the
            ' only place that shows it.
            PBAvanzamento.Visible = False
            ' btnReRun is shown again only when SetupTerminato reports a KO.
            btnReRun.Visible = False
            Me.Text = Costanti.G_TITOLO + " - " + GlobalSingleton.Instance.DesDenominazioneUtente
            ' FormClosing removes these nine subscriptions one by one, so any handler added here
            ' needs a matching RemoveHandler there. SplashFormUpdate listens to both sources, so
            ' the splash text and bar follow the download and the installer alike.
            AddHandler ModMain.G_doInstall.ProgressSetupEvent, AddressOf AggiornaProgressSetup
            AddHandler ModMain.G_doInstall.SetupTerminatoEvent, AddressOf SetupTerminato
            AddHandler ModMain.G_doInstall.SetupGBTerminatoEvent, AddressOf SetupGBTerminato
            AddHandler ModMain.G_doInstall.SetupSSMSTerminatoEvent, AddressOf SetupTerminatoSSMS
            AddHandler ModMain.G_doInstall.SplashFormEvent, AddressOf SplashFormUpdate
            AddHandler ModMain.G_doInstall.AggiornaDescrizioneStep, AddressOf AggiornaDescrizioneStep
            AddHandler ModMain.G_doInstall.AggiornaOnlyStep, AddressOf AggiornaOnlyStep
            ' _downloadFiles.UpdateProgress goes straight to UpdateProgress, so its value is the
            ' raw bar value: 0 switches to marquee and larger values are capped there.
            AddHandler _downloadFiles.SplashFormEvent, AddressOf SplashFormUpdate
            AddHandler _downloadFiles.UpdateProgress, AddressOf UpdateProgress
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " -> INIZIO")
            ' GestioneRiprendi runs before PaintForm and Show, so the button already reads
            ' "Riprendi" when a log from an earlier run is found.
            GestioneRiprendi()
            ' StepInstallazione here is whatever GlobalSingleton already holds. For
            ' TIPO_INSTALLAZIONE, PaintForm shows the install-type title and bolds step 1 only.
            PaintForm()
            Me.Show()
            ' The installation starts on its own as soon as the form loads. Show comes first so
            ' the prompts inside btnOk_Click open over a visible form.
            btnOk_Click(Nothing, New System.EventArgs())
            ' This runs only after btnOk_Click has returned. On a good download that includes the
            ' whole InstallWorker call, so Load itself lasts as long as that path.
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " -> EXIT")
        Catch ex As Exception
            LogService.INSTANCE.Errore(ModMain.GetCurrentMethod + " --> ERRORE " + ex.Message + " " + ex.StackTrace)
        End Try
    End Sub

    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Try
            ' This reuses the closing logic by calling the handler directly. Its ExitThread ends
            ' the message loop, and the Cancel flag set on this new args object is never read.
            frmSqlSetup_FormClosing(Me, New FormClosingEventArgs(CloseReason.UserClosing, False))
        Catch ex As Exception
            LogService.INSTANCE.Errore(ModMain.GetCurrentMethod + " --> ERRORE " + ex.Message + " " + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' The window raises this handler itself, and cmdChiudi_Click and SetupGBTerminato also call it
    ''' directly. Its shutdown branch therefore has to work without a real close in progress.
    ''' </summary>
    Private Sub frmSqlSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Closing is refused for as long as btnOk_Click has the installation marked as
            ' running.
            If _statoForm = Costanti.EnumStatoForm.InstallazioneInCorso Then
                ' On a real close request, setting Cancel keeps the window open, and the message
                ' explains why.
                e.Cancel = True
                MessageBox.Show(Me, My.Settings.MSG_INSTALLAZIONE_IN_CORSO, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> INIZIO")
                ' G_doInstall is module-level and outlives the form, so its handlers are removed
                ' here to stop callbacks into a closed form.
                RemoveHandler ModMain.G_doInstall.ProgressSetupEvent, AddressOf AggiornaProgressSetup
                RemoveHandler ModMain.G_doInstall.SetupTerminatoEvent, AddressOf SetupTerminato
                RemoveHandler ModMain.G_doInstall.SetupGBTerminatoEvent, AddressOf SetupGBTerminato
                RemoveHandler ModMain.G_doInstall.SetupSSMSTerminatoEvent, AddressOf SetupTerminatoSSMS
                RemoveHandler ModMain.G_doInstall.SplashFormEvent, AddressOf SplashFormUpdate
                RemoveHandler ModMain.G_doInstall.AggiornaDescrizioneStep, AddressOf AggiornaDescrizioneStep
                RemoveHandler ModMain.G_doInstall.AggiornaOnlyStep, AddressOf AggiornaOnlyStep
                RemoveHandler _downloadFiles.SplashFormEvent, AddressOf SplashFormUpdate
                RemoveHandler _downloadFiles.UpdateProgress, AddressOf UpdateProgress
                LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXIT")
                ' Once the handlers are gone, ExitThread ends this thread's message loop. There is
                ' no separate Close call on this path.
                System.Windows.Forms.Application.ExitThread()
            End If
        Catch ex As Exception
            LogService.INSTANCE.Errore(ModMain.GetCurrentMethod + " --> ERRORE " + ex.Message + " " + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Only the caption of btnOk changes. The click path in btnOk_Click is the same for "Installa"
    ''' and "Riprendi", because it never reads the caption.
    ''' </summary>
    Private Sub GestioneRiprendi()
        Try
            ' This is the default caption for a first run. It is replaced below when the marker
            ' log exists.
            btnOk.Text = "Installa"
            ' SqlInstall.log in the download folder marks an earlier run, so the button offers to
            ' resume. PathDownloads is joined without a separator and must end with one.
            If My.Computer.FileSystem.FileExists(GlobalSingleton.Instance.PathDownloads + Costanti.G_NOMEFILELOG_SqlInstall) Then
                btnOk.Text = "Riprendi"
            End If
        Catch ex As Exception
            ' Exceptions go back to the caller. When called from Load, Load's own catch logs them.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Handles ProgressSetupEvent and is also called directly by btnOk_Click after the download
    ''' check. It records the step the event reports, repaints that step's icon with the event's
    ''' outcome, and then refreshes titles and progress through PaintForm. Exceptions go back to
    ''' whoever raised the event or made the call.
    ''' </summary>
    Private Sub AggiornaProgressSetup(ByVal arg As GbEventArgs)
        Try
            ' PaintForm reads StepInstallazione, so it must be set before the repaint.
            GlobalSingleton.Instance.StepInstallazione = arg.DatiEventArgs.StepEseguito
            ' Example: StepEseguito VERIFICA_RAM_INSTALLATA with EsitoStep OK sets PcBStep5 to OK.
            ' Rows 2, 3 and 4 are redrawn through GetMapKey for their own steps.
            PaintForm(arg.DatiEventArgs.EsitoStep)
            ' DoEvents lets the form repaint while the installation keeps running in the same call
            ' chain.
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Only the splash is closed and the result reported. No step icon changes for SSMS.
    ''' </summary>
    Private Sub SetupTerminatoSSMS(ByVal arg As GbEventArgs)
        ' UpdateClose hides the splash and clears its text before the modal box, and DoEvents lets
        ' that repaint show underneath it.
        Try
            UpdateClose()
            System.Windows.Forms.Application.DoEvents()
            ' Any outcome other than KO is reported as installed, including the warning value.
            If arg.DatiEventArgs.EsitoStep = Costanti.EnumEsitoOperazione.KO Then
                MsgBox("SSMS non installato." & vbCrLf & "Visualizzare il log per dettagli.", MsgBoxStyle.Critical, Costanti.G_TITOLO)
                LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXIT Esito KO")
            Else
                MsgBox("SSMS installato.", MsgBoxStyle.Information, Costanti.G_TITOLO)
                LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXIT Esito OK")
            End If
        Catch ex As Exception
            LogService.INSTANCE.Errore(ModMain.GetCurrentMethod + " --> ERRORE " + ex.Message + " " + ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Handles SetupGBTerminatoEvent and ends any run that installs GB. It paints rows 11 and 11B,
    ''' launches GB when it can, and then shuts the window down whatever the outcome.
    ''' </summary>
    Private Sub SetupGBTerminato(ByVal arg As GbEventArgs)
        Try
            ' The first-update notice, shown by SetupTerminato or by PaintForm at
            ' ESEGUI_LIVEUPDATE, is taken down first, before the outcome is checked.
            lblPrimoUpdate.Visible = False
            lblPrimoUpdate2.Visible = False
            If arg.DatiEventArgs.EsitoStep = Costanti.EnumEsitoOperazione.OK Then
                ModMain.SetImageToPBox(PcBStep11, Costanti.EnumEsitoOperazione.OK)
                ' GB is launched, and step 11B marked OK, only if GB.exe exists after setup.
                If My.Computer.FileSystem.FileExists(GlobalSingleton.Instance.PathGbExe + "GB.exe") Then
                    ModMain.SetImageToPBox(PcBStep11B, Costanti.EnumEsitoOperazione.OK)
                    ModMain.ExecuteGB(GlobalSingleton.Instance.PathGbExe + "GB.exe")
                End If
            Else
                ' On a KO both rows are marked and the failure is explained. Nothing is launched.
                ModMain.SetImageToPBox(PcBStep11, Costanti.EnumEsitoOperazione.KO)
                ModMain.SetImageToPBox(PcBStep11B, Costanti.EnumEsitoOperazione.KO)
                Dim stb As New System.Text.StringBuilder()
                stb.AppendLine("Attenzione!")
                stb.AppendLine("Setup GB non completato correttamente, alcuni file non sono stati estratti correttamente.")
                stb.Append("Non è possibile eseguire il GB.")
                MessageBox.Show(Me, stb.ToString, Costanti.G_TITOLO, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' The state must be reset before the closing handler runs, or it would refuse to
            ' close.
            _statoForm = Costanti.EnumStatoForm.NessunaOperazioneInEsecuzione
            ' Calling the closing handler directly detaches every event and ends the message loop,
            ' so this is the last work the form does after a GB setup.
            frmSqlSetup_FormClosing(Me, New FormClosingEventArgs(CloseReason.UserClosing, False))
        Catch ex As Exception
            LogService.INSTANCE.Errore(ModMain.GetCurrentMethod + " --> ERRORE " + ex.Message + " " + ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Handles SetupTerminatoEvent at the end of the SQL Server part. It records the step, closes
    ''' the splash and repaints with the outcome. A KO brings back the log and re-run buttons. An OK
    ''' checks the firewall and then either prepares the GB setup or offers the archive conversion.
    ''' </summary>
    Private Sub SetupTerminato(ByVal arg As GbEventArgs)
        Try
            GlobalSingleton.Instance.StepInstallazione = arg.DatiEventArgs.StepEseguito
            ' The splash is closed before the repaint, so no stale step text stays on screen
            ' behind the message boxes that follow.
            UpdateClose()
            System.Windows.Forms.Application.DoEvents()
            PaintForm(arg.DatiEventArgs.EsitoStep)
            If arg.DatiEventArgs.EsitoStep = Costanti.EnumEsitoOperazione.KO Then
                ' Invoke marshals the button changes to the UI thread.
                Invoke(Sub()
                           btnVisLog.Visible = True
                           btnReRun.Visible = True
                           btnVisLog.Enabled = True
                           btnReRun.Enabled = True
                       End Sub)
                ' The buttons are enabled before this modal box, so they can be used as soon as it
                ' is dismissed.
                MsgBox("MS SQL Server non installato." & vbCrLf & "Visualizzare il log per dettagli oppure cliccare su 'Re-run Step'.", MsgBoxStyle.Critical, Costanti.G_TITOLO)
                LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXIT Esito KO")
            Else
                ' With the firewall off, the firewall step gets a warning icon and the rule is
                ' left to the user.
                If ModMain.WindowsFirewallAttivo = False Then
                    LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> Windows Firewall disattivato")
                    ' This runs after the PaintForm call above, so the warning icon replaces
                    ' whatever PaintForm drew on row 10. If it ran before the repaint, the icon
                    ' would be overwritten.
                    ModMain.SetImageToPBox(PcBStep10, Costanti.EnumEsitoOperazione.WARING)
                    MsgBox("Windows Firewall non è attivo la regola di esclusione MS SQL Server 2014 Express dovrà essere fatta manualmente", MsgBoxStyle.Information, Costanti.G_TITOLO)
                Else
                    LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> Windows Firewall attivato")
                End If

                ' The GB setup is confirmed only when GB is not installed yet. In that case the
                ' first-update notice stays up while it runs.
                GlobalSingleton.Instance.UserConfermaSetupGb = False
                If GlobalSingleton.Instance.IsGBPresente = False Then
                    GlobalSingleton.Instance.UserConfermaSetupGb = True
                    lblPrimoUpdate.Visible = True
                    lblPrimoUpdate2.Visible = True
                    ' DoEvents paints the notice at once instead of waiting for this handler to
                    ' return to the message loop.
                    System.Windows.Forms.Application.DoEvents()
                Else
                    ' Archive conversion is offered only when GB is present and its UpgradeToSql
                    ' tool exists under PathGbExe, which must end with a separator.
                    If File.Exists(GlobalSingleton.Instance.PathGbExe + "Prog\UpgradeToSql\GalmeTor.UpgradeToSql.exe") Then
                        Dim response As MsgBoxResult
                        ' Yes starts the conversion and ends the setup. No leaves the window open
                        ' with only a log line written.
                        response = MsgBox("MS SQL Server installato." + Environment.NewLine + Environment.NewLine + "Eseguire la procedura di conversione degli archivi adesso?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Costanti.G_TITOLO)
                        If response = MsgBoxResult.Yes Then
                            Dim argomenti As New System.Text.StringBuilder
                            ' The arguments are comma-separated: path, fixed user "administrator",
                            ' licence, then "N", e.g. "<PathGbExe>,administrator,<Licenza>,N".
                            argomenti.Append(String.Format("{0}", GlobalSingleton.Instance.PathGbExe))
                            argomenti.Append(String.Format(",{0}", "administrator"))
                            argomenti.Append(String.Format(",{0}", GlobalSingleton.Instance.Licenza))
                            argomenti.Append(String.Format(",N"))

                            ' This executable path is the same one tested above, so both must
                            ' change together if the tool's folder moves.
                            Dim info As New ProcessStartInfo(GlobalSingleton.Instance.PathGbExe + "Prog\UpgradeToSql\GalmeTor.UpgradeToSql.exe", argomenti.ToString)
                            ' With UseShellExecute on, the program starts through the shell and
                            ' the whole comma-separated string is passed as its argument line.
                            info.UseShellExecute = True
                            Dim proUpgradeToSql As New Process()
                            proUpgradeToSql.StartInfo = info
                            proUpgradeToSql.EnableRaisingEvents = True
                            proUpgradeToSql.Start()
                            ' The argument line, licence included, is written to the log as it is.
                            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> Parametri GalmeTor.UpgradeToSql:" + argomenti.ToString)
                            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> MS SQL Server installato.Procedura di conversione archivi Avviata dall'utente. EXIT OK")
                            ' The setup does not wait for the conversion. It pauses 2 s and then
                            ' ends its own message loop.
                            System.Threading.Thread.Sleep(2000)
                            System.Windows.Forms.Application.ExitThread()
                        Else
                            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> MS SQL Server installato.Procedura di conversione archivi non avviata dall'utente. EXIT Esito OK")
                        End If
                    Else
                        ' When the conversion tool is absent, only a plain success message is
                        ' shown.
                        MsgBox("MS SQL Server installato.", MsgBoxStyle.Information, Costanti.G_TITOLO)
                        LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXIT Esito OK")
                    End If

                End If
            End If
        Catch ex As Exception
            LogService.INSTANCE.Errore(ModMain.GetCurrentMethod + " --> ERRORE " + ex.Message + " " + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' The step is stored first, and then the splash text and progress are updated from the same
    ''' event.
    ''' </summary>
    Private Sub SplashFormUpdate(ByVal arg As GbEventArgs)
        Try
            GlobalSingleton.Instance.StepInstallazione = arg.DatiEventArgs.StepEseguito
            ' UpdateInfo only sets LblStep.Text and does not make the splash visible. Text sent
            ' while the splash is hidden stays hidden until UpdateShow runs.
            UpdateInfo(arg.DatiEventArgs.UpdateInfo)
            ' UpdateProgress rethrows, so a value the bar rejects is caught and logged here and
            ' does not reach the event source. For example, a progress of 0 switches the bar to
            ' marquee rather than showing it empty.
            UpdateProgress(arg.DatiEventArgs.UpdateProgress)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            LogService.INSTANCE.Errore(ModMain.GetCurrentMethod + " --> ERRORE " + ex.Message + " " + ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the installer's AggiornaDescrizioneStep event. It changes only the title and
    ''' description labels, never the icons or StepInstallazione.
    ''' </summary>
    Private Sub AggiornaDescrizioneStep(ByVal arg As GbEventArgs)
        Try
            ' The title is always step 11's label, whatever the event carries. AggiornaOnlyStep
            ' changes the description only.
            lblTitolo.Text = lblStep11.Text
            lblDescrizioneStep.Text = arg.DatiEventArgs.UpdateInfo
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Handles AggiornaOnlyStep. The title stays as the last PaintForm or AggiornaDescrizioneStep
    ''' left it.
    ''' </summary>
    Private Sub AggiornaOnlyStep(ByVal arg As GbEventArgs)
        Try
            lblDescrizioneStep.Text = arg.DatiEventArgs.UpdateInfo
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each step's icon takes the outcome passed in. Earlier steps are repainted from the outcomes
    ''' stored in EsitiStep.
    ''' </summary>
    Private Sub PaintForm(ByVal esitoStep As Costanti.EnumEsitoOperazione)
        ' strErrore is filled only for the SQL Server error box in the row-8 case.
        Dim strErrore As New System.Text.StringBuilder()
        Try
            ' Step 1, the installation type, always shows OK because it is settled before any step
            ' runs.
            PcBStep1.Image = My.Resources.Ok
            ' A step with no case here, such as TIPO_INSTALLAZIONE, changes no icon except row 1.
            Select Case GlobalSingleton.Instance.StepInstallazione
                ' The cases follow the on-screen order, not the control numbers. PcBStep4
                ' (installed software) sits above PcBStep3 (.NET Framework).
                Case Costanti.EnumStepInstallazione.DOWNLOAD_FILES

                    ' At the download step only row 2 changes. The rows after it keep the icons
                    ' from the form's last paint.
                    ModMain.SetImageToPBox(PcBStep2, esitoStep)


                Case Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO

                    ModMain.SetImageToPBox(PcBStep2, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    ModMain.SetImageToPBox(PcBStep4, esitoStep)

                Case Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK

                    ModMain.SetImageToPBox(PcBStep2, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    ModMain.SetImageToPBox(PcBStep4, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    ModMain.SetImageToPBox(PcBStep3, esitoStep)

                Case Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA

                    ModMain.SetImageToPBox(PcBStep2, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    ModMain.SetImageToPBox(PcBStep3, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    ModMain.SetImageToPBox(PcBStep4, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    ModMain.SetImageToPBox(PcBStep5, esitoStep)

                Case Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD

                    ModMain.SetImageToPBox(PcBStep2, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    ModMain.SetImageToPBox(PcBStep3, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    ModMain.SetImageToPBox(PcBStep4, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    ModMain.SetImageToPBox(PcBStep5, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                    ModMain.SetImageToPBox(PcBStep6, esitoStep)

                Case Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU

                    ModMain.SetImageToPBox(PcBStep2, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    ModMain.SetImageToPBox(PcBStep3, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    ModMain.SetImageToPBox(PcBStep4, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    ModMain.SetImageToPBox(PcBStep5, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                    ModMain.SetImageToPBox(PcBStep6, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD))
                    ModMain.SetImageToPBox(PcBStep7, esitoStep)

                ' INSTALLA_PACCHETTI_AGGIUNTIVI and INIZIO_INSTALLAZIONE_SQL_SERVER share row 8,
                ' so an outcome for either one replaces the other's icon.
                Case Costanti.EnumStepInstallazione.INSTALLA_PACCHETTI_AGGIUNTIVI, Costanti.EnumStepInstallazione.INIZIO_INSTALLAZIONE_SQL_SERVER

                    ModMain.SetImageToPBox(PcBStep2, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    ModMain.SetImageToPBox(PcBStep3, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    ModMain.SetImageToPBox(PcBStep4, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    ModMain.SetImageToPBox(PcBStep5, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                    ModMain.SetImageToPBox(PcBStep6, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD))
                    ModMain.SetImageToPBox(PcBStep7, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU))
                    ModMain.SetImageToPBox(PcBStep8, esitoStep)
                    ' The error box appears only when the SQL Server start step has a stored
                    ' outcome. A KO while installing the extra packages shows no message.
                    If esitoStep = Costanti.EnumEsitoOperazione.KO And GlobalSingleton.Instance.EsitiStep.ContainsKey(Costanti.EnumStepInstallazione.INIZIO_INSTALLAZIONE_SQL_SERVER) Then
                        strErrore.AppendLine("Attenzione!")
                        strErrore.AppendLine("Installazione SQL SERVER 2014 non completata. Contattare il Servizio Assistenza")
                        MessageBox.Show(Me, strErrore.ToString, Costanti.G_TITOLO, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                Case Costanti.EnumStepInstallazione.SET_DEFAULT_LANGUAGE_SA

                    ModMain.SetImageToPBox(PcBStep2, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    ModMain.SetImageToPBox(PcBStep3, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    ModMain.SetImageToPBox(PcBStep4, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    ModMain.SetImageToPBox(PcBStep5, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                    ModMain.SetImageToPBox(PcBStep6, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD))
                    ModMain.SetImageToPBox(PcBStep7, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU))
                    ModMain.SetImageToPBox(PcBStep8, ModMain.GetMapKey(Costanti.EnumStepInstallazione.INIZIO_INSTALLAZIONE_SQL_SERVER))
                    ModMain.SetImageToPBox(PcBStep9, esitoStep)

                Case Costanti.EnumStepInstallazione.SET_REGOLA_FIREWALL, Costanti.EnumStepInstallazione.SETUP_COMPLETATO

                    ' On a KO for the firewall or completion step, the icons are left as they
                    ' were.
                    If esitoStep = Costanti.EnumEsitoOperazione.OK Then
                        ModMain.SetImageToPBox(PcBStep2, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                        ModMain.SetImageToPBox(PcBStep3, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                        ModMain.SetImageToPBox(PcBStep4, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                        ModMain.SetImageToPBox(PcBStep5, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                        ModMain.SetImageToPBox(PcBStep6, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD))
                        ModMain.SetImageToPBox(PcBStep7, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU))
                        ModMain.SetImageToPBox(PcBStep8, ModMain.GetMapKey(Costanti.EnumStepInstallazione.INIZIO_INSTALLAZIONE_SQL_SERVER))
                        ModMain.SetImageToPBox(PcBStep9, ModMain.GetMapKey(Costanti.EnumStepInstallazione.SET_DEFAULT_LANGUAGE_SA))
                        ' Row 10 takes the current outcome, and rows 2 to 9 are redrawn from their
                        ' own steps.
                        ModMain.SetImageToPBox(PcBStep10, esitoStep)
                    End If


                Case Costanti.EnumStepInstallazione.AVVIO_INSTALLAZIONE_GB

                    ' In both GB cases row 1 is repainted from the download outcome, replacing the
                    ' fixed OK image set at the top.
                    ModMain.SetImageToPBox(PcBStep1, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    ModMain.SetImageToPBox(PcBStep2, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    ModMain.SetImageToPBox(PcBStep3, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    ModMain.SetImageToPBox(PcBStep4, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    ModMain.SetImageToPBox(PcBStep5, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                    ModMain.SetImageToPBox(PcBStep6, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD))
                    ModMain.SetImageToPBox(PcBStep7, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU))
                    ModMain.SetImageToPBox(PcBStep8, ModMain.GetMapKey(Costanti.EnumStepInstallazione.INIZIO_INSTALLAZIONE_SQL_SERVER))
                    ModMain.SetImageToPBox(PcBStep9, ModMain.GetMapKey(Costanti.EnumStepInstallazione.SET_DEFAULT_LANGUAGE_SA))
                    ' Rows 10 and 11 both take the current outcome here, not a stored one for
                    ' SETUP_COMPLETATO.
                    ModMain.SetImageToPBox(PcBStep10, esitoStep)
                    ModMain.SetImageToPBox(PcBStep11, esitoStep)

                Case Costanti.EnumStepInstallazione.ESEGUI_LIVEUPDATE

                    ModMain.SetImageToPBox(PcBStep1, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    ModMain.SetImageToPBox(PcBStep2, ModMain.GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    ModMain.SetImageToPBox(PcBStep3, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    ModMain.SetImageToPBox(PcBStep4, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    ModMain.SetImageToPBox(PcBStep5, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                    ModMain.SetImageToPBox(PcBStep6, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD))
                    ModMain.SetImageToPBox(PcBStep7, ModMain.GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU))
                    ModMain.SetImageToPBox(PcBStep8, ModMain.GetMapKey(Costanti.EnumStepInstallazione.INIZIO_INSTALLAZIONE_SQL_SERVER))
                    ModMain.SetImageToPBox(PcBStep9, ModMain.GetMapKey(Costanti.EnumStepInstallazione.SET_DEFAULT_LANGUAGE_SA))
                    ' At the live-update step, row 10 comes from SETUP_COMPLETATO and row 11 from
                    ' AVVIO_INSTALLAZIONE_GB. Only row 11B takes the current outcome.
                    ModMain.SetImageToPBox(PcBStep10, ModMain.GetMapKey(Costanti.EnumStepInstallazione.SETUP_COMPLETATO))
                    ModMain.SetImageToPBox(PcBStep11, ModMain.GetMapKey(Costanti.EnumStepInstallazione.AVVIO_INSTALLAZIONE_GB))
                    ModMain.SetImageToPBox(PcBStep11B, esitoStep)

                    ' The first-update notice is shown again here, and SetupGBTerminato hides it
                    ' at the end.
                    lblPrimoUpdate.Visible = True
                    lblPrimoUpdate2.Visible = True
                    System.Windows.Forms.Application.DoEvents()

            End Select
            ' Titles, fonts and the progress bar are always refreshed after the icons.
            PaintForm()


        Catch ex As Exception
            ' The exception goes back to the caller. AggiornaProgressSetup passes it on, and
            ' SetupTerminato logs it in its own catch.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' This paints the titles, the bold step labels and the progress from StepInstallazione alone.
    ''' The bold labels add up step by step.
    ''' </summary>
    Private Sub PaintForm()

        ' The step is read once from GlobalSingleton, so every branch below compares the same
        ' value.
        Dim nrStep As Costanti.EnumStepInstallazione
        Dim strPathExeSql As String

        Try
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> INIZIO")

            ' Shows the download folder that the rest of the class joins file names onto.
            lblPath.Text = String.Format("Path={0}", GlobalSingleton.Instance.PathDownloads)

            ' Invoke runs the block on the UI thread, whether called from it or from another
            ' thread.
            Invoke(Sub()
                       btnDisinstalla.Visible = False
                       ' GetPathExeSql is queried on every repaint, so the uninstall button
                       ' follows what is on disk. It appears once the SQL executable exists and
                       ' disappears after btnDisinstalla_Click removes it.
                       strPathExeSql = ModMain.GetPathExeSql()
                       ' Both tests are evaluated. An empty path fails the first and a path to a
                       ' missing file fails the second, and either one leaves the button hidden.
                       If Len(strPathExeSql) > 0 And My.Computer.FileSystem.FileExists(strPathExeSql) Then
                           btnDisinstalla.Visible = True
                           LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> Path exe sql:" + strPathExeSql)
                           LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> Instanza " + GlobalSingleton.Instance.NomeInstanzaSqlToCreate + " già installata visualizzo il pulsante per la rimozione")
                       Else
                           LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> Non trovata Path exe sql:" + strPathExeSql)
                           LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> Instanza " + GlobalSingleton.Instance.NomeInstanzaSqlToCreate + " non trovata")
                       End If
                   End Sub)


            ' The GB install rows (11, 11B, 12) are shown only when GB is not already present.
            If GlobalSingleton.Instance.IsGBPresente = False Then
                Invoke(Sub()
                           lblStep11.Visible = True
                           PcBStep11.Visible = True
                           lblStep11B.Visible = True
                           PcBStep11B.Visible = True
                           lblStep12.Visible = True
                           PcBStep12.Visible = True
                       End Sub)
            Else
                Invoke(Sub()
                           lblStep11.Visible = False
                           PcBStep11.Visible = False
                           lblStep11B.Visible = False
                           PcBStep11B.Visible = False
                           lblStep12.Visible = False
                           PcBStep12.Visible = False
                       End Sub)
            End If

            ' Each branch sets the title and description for its step and bolds labels
            ' cumulatively: lblStep1 gets a new bold Font and every later label shares that same
            ' Font object. Example: VERIFICA_RAM_INSTALLATA bolds lblStep1 to lblStep5, with
            ' lblStep5's text as the title.
            nrStep = GlobalSingleton.Instance.StepInstallazione
            If nrStep = Costanti.EnumStepInstallazione.TIPO_INSTALLAZIONE Then

                Invoke(Sub()
                           lblTitolo.Text = lblStep1.Text
                           lblDescrizioneStep.Text = My.Settings.TIPO_INSTALLAZIONE
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                       End Sub)

            ElseIf nrStep = Costanti.EnumStepInstallazione.DOWNLOAD_FILES Then

                ' These two lines run only in this branch. btnOk_Click sets StepInstallazione to
                ' DOWNLOAD_FILES before its first PaintForm, after it has read rbWithSSMS. As a
                ' result, the install-type choice is hidden and the progress bar shown once per
                ' run.
                GRBTipoInstallazione.Visible = False
                PBAvanzamento.Visible = True

                Invoke(Sub()
                           lblTitolo.Text = lblStep2.Text
                           lblDescrizioneStep.Text = My.Settings.DOWNLOAD_FILES
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                           lblStep2.Font = lblStep1.Font
                       End Sub)

            ElseIf nrStep = Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK Then

                Invoke(Sub()
                           lblTitolo.Text = lblStep3.Text
                           lblDescrizioneStep.Text = My.Settings.VERIFICHE
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                           lblStep2.Font = lblStep1.Font
                           lblStep3.Font = lblStep1.Font
                       End Sub)

            ElseIf nrStep = Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO Then

                Invoke(Sub()
                           lblTitolo.Text = lblStep4.Text
                           lblDescrizioneStep.Text = My.Settings.VERIFICHE
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                           lblStep2.Font = lblStep1.Font
                           lblStep3.Font = lblStep1.Font
                           lblStep4.Font = lblStep1.Font
                       End Sub)


            ElseIf nrStep = Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA Then

                Invoke(Sub()
                           lblTitolo.Text = lblStep5.Text
                           lblDescrizioneStep.Text = My.Settings.VERIFICHE
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                           lblStep2.Font = lblStep1.Font
                           lblStep3.Font = lblStep1.Font
                           lblStep4.Font = lblStep1.Font
                           lblStep5.Font = lblStep1.Font
                       End Sub)


            ElseIf nrStep = Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD Then

                Invoke(Sub()
                           lblTitolo.Text = lblStep6.Text
                           lblDescrizioneStep.Text = My.Settings.VERIFICHE
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                           lblStep2.Font = lblStep1.Font
                           lblStep3.Font = lblStep1.Font
                           lblStep4.Font = lblStep1.Font
                           lblStep5.Font = lblStep1.Font
                           lblStep6.Font = lblStep1.Font
                       End Sub)


            ElseIf nrStep = Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU Then

                Invoke(Sub()
                           lblTitolo.Text = lblStep7.Text
                           lblDescrizioneStep.Text = My.Settings.VERIFICHE
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                           lblStep2.Font = lblStep1.Font
                           lblStep3.Font = lblStep1.Font
                           lblStep4.Font = lblStep1.Font
                           lblStep5.Font = lblStep1.Font
                           lblStep6.Font = lblStep1.Font
                           lblStep7.Font = lblStep1.Font
                       End Sub)


            ElseIf nrStep = Costanti.EnumStepInstallazione.INSTALLA_PACCHETTI_AGGIUNTIVI Or nrStep = Costanti.EnumStepInstallazione.INIZIO_INSTALLAZIONE_SQL_SERVER Then


                Invoke(Sub()
                           lblTitolo.Text = lblStep8.Text
                           lblDescrizioneStep.Text = My.Settings.INIZIO_INSTALLAZIONE_SQL_SERVER
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                           lblStep2.Font = lblStep1.Font
                           lblStep3.Font = lblStep1.Font
                           lblStep4.Font = lblStep1.Font
                           lblStep5.Font = lblStep1.Font
                           lblStep6.Font = lblStep1.Font
                           lblStep7.Font = lblStep1.Font
                           lblStep8.Font = lblStep1.Font
                       End Sub)


            ElseIf nrStep = Costanti.EnumStepInstallazione.SET_DEFAULT_LANGUAGE_SA Then

                Invoke(Sub()
                           lblTitolo.Text = lblStep9.Text
                           lblDescrizioneStep.Text = My.Settings.SET_DEFAULT_LANGUAGE_SA
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                           lblStep2.Font = lblStep1.Font
                           lblStep3.Font = lblStep1.Font
                           lblStep4.Font = lblStep1.Font
                           lblStep5.Font = lblStep1.Font
                           lblStep6.Font = lblStep1.Font
                           lblStep7.Font = lblStep1.Font
                           lblStep8.Font = lblStep1.Font
                           lblStep9.Font = lblStep1.Font
                       End Sub)

            ElseIf nrStep = Costanti.EnumStepInstallazione.SET_REGOLA_FIREWALL Or nrStep = Costanti.EnumStepInstallazione.SETUP_COMPLETATO Then


                Invoke(Sub()
                           lblTitolo.Text = lblStep10.Text
                           lblDescrizioneStep.Text = My.Settings.SET_REGOLA_FIREWALL
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                           lblStep2.Font = lblStep1.Font
                           lblStep3.Font = lblStep1.Font
                           lblStep4.Font = lblStep1.Font
                           lblStep5.Font = lblStep1.Font
                           lblStep6.Font = lblStep1.Font
                           lblStep7.Font = lblStep1.Font
                           lblStep8.Font = lblStep1.Font
                           lblStep9.Font = lblStep1.Font
                           lblStep10.Font = lblStep1.Font
                       End Sub)


            ElseIf nrStep = Costanti.EnumStepInstallazione.ESEGUI_LIVEUPDATE Then

                ' This branch and AVVIO_INSTALLAZIONE_GB below bold the same labels, 11B and 12
                ' included. Only this one reopens the splash through UpdateShow before the marquee
                ' is set.
                Invoke(Sub()
                           ' Reaching the live update step sets UserConfermaSetupGb and puts the
                           ' splash bar back into marquee mode.
                           GlobalSingleton.Instance.UserConfermaSetupGb = True
                           lblTitolo.Text = lblStep11.Text
                           lblDescrizioneStep.Text = My.Settings.AVVIO_INSTALLAZIONE_GB
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                           lblStep2.Font = lblStep1.Font
                           lblStep3.Font = lblStep1.Font
                           lblStep4.Font = lblStep1.Font
                           lblStep5.Font = lblStep1.Font
                           lblStep6.Font = lblStep1.Font
                           lblStep7.Font = lblStep1.Font
                           lblStep8.Font = lblStep1.Font
                           lblStep9.Font = lblStep1.Font
                           lblStep10.Font = lblStep1.Font
                           lblStep11.Font = lblStep1.Font
                           lblStep11B.Font = lblStep1.Font
                           lblStep12.Font = lblStep1.Font
                           UpdateShow()
                           UpdateProgress(0)
                       End Sub)

            ElseIf nrStep = Costanti.EnumStepInstallazione.AVVIO_INSTALLAZIONE_GB Then

                Invoke(Sub()
                           lblTitolo.Text = lblStep11.Text
                           lblDescrizioneStep.Text = My.Settings.AVVIO_INSTALLAZIONE_GB
                           lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                           lblStep2.Font = lblStep1.Font
                           lblStep3.Font = lblStep1.Font
                           lblStep4.Font = lblStep1.Font
                           lblStep5.Font = lblStep1.Font
                           lblStep6.Font = lblStep1.Font
                           lblStep7.Font = lblStep1.Font
                           lblStep8.Font = lblStep1.Font
                           lblStep9.Font = lblStep1.Font
                           lblStep10.Font = lblStep1.Font
                           lblStep11.Font = lblStep1.Font
                           lblStep11B.Font = lblStep1.Font
                           lblStep12.Font = lblStep1.Font
                       End Sub)

            End If

            ' Progress is the step's enum value times PBAvanzamento.Step, capped at Maximum. With
            ' the designer defaults (Step 10, Maximum 100), a value of 4 gives 40 and anything
            ' above 10 shows 100.
            If PBAvanzamento.Step * GlobalSingleton.Instance.StepInstallazione > PBAvanzamento.Maximum Then
                Invoke(Sub()
                           PBAvanzamento.Value = PBAvanzamento.Maximum
                       End Sub)
            Else
                Invoke(Sub()
                           PBAvanzamento.Value = PBAvanzamento.Step * GlobalSingleton.Instance.StepInstallazione
                       End Sub)
            End If
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXIT")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs at start-up from Load, from the button itself and from btnReRun_Click, always along the
    ''' same path. Every check comes first, and each failure returns before _statoForm is set or any
    ''' button is disabled. An early exit therefore leaves the form closable and btnOk usable.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim strErrore As New System.Text.StringBuilder()
        Dim result As MsgBoxResult
        Dim argSetup As GbEventArgs
        Dim strNomeInstanza As String
        Dim ret As System.Windows.Forms.DialogResult
        Try
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> INIZIO")

            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> ************************")
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> ***NUOVA INSTALLAZIONE**")
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> ************************")

            ' Holding Ctrl+Alt while the button is clicked skips the operating system check.
            ' Version 5.0 to 5.2 covers Windows 2000, XP and Server 2003.
            If Not (Control.ModifierKeys.HasFlag(Keys.Control) And Control.ModifierKeys.HasFlag(Keys.Alt)) Then
                ' Example: versions 5.1 and 5.2 stop here. Version 6.1 passes because Major is not
                ' 5, and 4.x passes as well.
                If (System.Environment.OSVersion.Version.Major = 5) And (System.Environment.OSVersion.Version.Minor <= 2) Then
                    strErrore.AppendLine("Attenzione" + Environment.NewLine)
                    strErrore.AppendLine("Il sistema operativo installato '" + Environment.OSVersion.VersionString + "' non è più supportato." + Environment.NewLine)
                    strErrore.AppendLine("Contattare il servizio assistenza GalmeTor S.p.A.")
                    MsgBox(strErrore.ToString, MsgBoxStyle.Critical, Costanti.G_TITOLO)
                    Exit Sub
                End If
            End If
            ' The install is blocked when the machine name equals the user name, compared
            ' case-insensitively.
            If Environment.MachineName.Equals(Environment.UserName, StringComparison.InvariantCultureIgnoreCase) Then
                strErrore.AppendLine("Attenzione" + Environment.NewLine)
                strErrore.AppendLine("L'utente '" + Environment.UserName + "' ed il nome del server '" + Environment.MachineName + "' coincidono" + Environment.NewLine)
                strErrore.AppendLine("Per procedere con l'installazione di MS SQL Server 2014 Express è necessario modificare il nome del server")
                MsgBox(strErrore.ToString, MsgBoxStyle.Critical, Costanti.G_TITOLO)
                Exit Sub
            End If

            ' OK continues. Cancel ends the click with only a log line.
            result = MsgBox(My.Resources.MSG_VERIFICA_AGGIORNAMENTI_DA_INSTALLARE, MsgBoxStyle.OkCancel, Costanti.G_TITOLO)
            If result = MsgBoxResult.Cancel Then
                LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> INSTALLAZIONE INTERROTTA PER PRESENZA DI AGGIORNAMENTI IN SOSPESO")
                Exit Sub
            End If

            ' Only the marker file NEWINSTANCE.GB in the download folder lets the user choose a
            ' custom instance name.
            If File.Exists(Path.Combine(GlobalSingleton.Instance.PathDownloads, "NEWINSTANCE.GB")) Then
                strNomeInstanza = GlobalSingleton.Instance.NomeInstanzaSqlToCreate
                ' ModMain.InputBox receives strNomeInstanza prefilled with the current name.
                ' Whatever strNomeInstanza holds afterwards is stored on OK or Yes.
                ret = ModMain.InputBox("Imposta instanza personalizzata", "Nome instanza", strNomeInstanza)
                ' OK or Yes accepts the name, and any other result aborts the installation before
                ' anything is changed.
                If ret = DialogResult.OK Or ret = DialogResult.Yes Then
                    GlobalSingleton.Instance.NomeInstanzaSqlToCreate = strNomeInstanza
                    ' The new name is already stored when this question is asked, so answering No
                    ' leaves it in GlobalSingleton for the next attempt.
                    If MsgBox(String.Format("Sarà creata l'instanza {0}." + Environment.NewLine + Environment.NewLine + "Proseguire con l'installazione?", GlobalSingleton.Instance.NomeInstanzaSqlToCreate), MsgBoxStyle.YesNo, Costanti.G_TITOLO) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                Else
                    MsgBox("Installazione interrotta dall'utente", MsgBoxStyle.Critical, Costanti.G_TITOLO)
                    LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " INSTALLAZIONE INTERROTTA DALL'UTENTE ")
                    Exit Sub
                End If
            End If


            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " NOME INSTANZA:" + GlobalSingleton.Instance.NomeInstanzaSqlToCreate)
            ' Outcomes from an earlier run are dropped, so the Add calls below and GetMapKey in
            ' PaintForm see only this run.
            GlobalSingleton.Instance.EsitiStep.Clear()
            ' The stored user password is emptied at the start of every run that gets past the
            ' checks.
            GlobalSingleton.Instance.PasswordUtente = ""
            ' The splash opens before the download so its text and bar can follow the download
            ' events.
            UpdateShow()
            UpdateInfo("Avvio installazione.")
            ' The flag is reset first, so a previous run's choice does not carry over.
            GlobalSingleton.Instance.InstallaSSMS = False
            ' SSMS is installed only if its option is checked when the installation starts.
            If rbWithSSMS.Checked Then
                GlobalSingleton.Instance.InstallaSSMS = True
            End If
            'Forzo lo step di installaizone a DOWNLOAD_FILES per la prima riga del grafico
            GlobalSingleton.Instance.StepInstallazione = Costanti.EnumStepInstallazione.DOWNLOAD_FILES
            PaintForm()
            ' Nothing in this class turns btnOk back on. btnReRun and btnVisLog come back only
            ' through SetupTerminato on a KO.
            btnOk.Enabled = False
            btnReRun.Enabled = False
            btnVisLog.Enabled = False
            ' From here until InstallWorker returns or the download fails, closing the form is
            ' refused.
            _statoForm = Costanti.EnumStatoForm.InstallazioneInCorso

            ' argSetup carries the download step to the same handlers the installer events reach,
            ' so the download row is painted like any other step.
            argSetup = New GbEventArgs()
            argSetup.DatiEventArgs.Reset(Costanti.EnumStepInstallazione.DOWNLOAD_FILES)
            ' A failed download check stops the flow: the state goes back to idle, InstallWorker
            ' is never called, and the user is told to run setup again.
            If _downloadFiles.DownloadAllFiles() = Costanti.EnumEsitoOperazione.OK Then
                ' EsitiStep was cleared above, so this Add does not meet a DOWNLOAD_FILES key left
                ' from an earlier run.
                GlobalSingleton.Instance.EsitiStep.Add(Costanti.EnumStepInstallazione.DOWNLOAD_FILES, Costanti.EnumEsitoOperazione.OK)
                argSetup.DatiEventArgs.EsitoStep = Costanti.EnumEsitoOperazione.OK
                ' SplashFormUpdate first stores the step and updates the splash.
                ' AggiornaProgressSetup then paints the row-2 icon with the same outcome.
                SplashFormUpdate(argSetup)
                AggiornaProgressSetup(argSetup)
            Else
                GlobalSingleton.Instance.EsitiStep.Add(Costanti.EnumStepInstallazione.DOWNLOAD_FILES, Costanti.EnumEsitoOperazione.KO)
                argSetup.DatiEventArgs.EsitoStep = Costanti.EnumEsitoOperazione.KO
                SplashFormUpdate(argSetup)
                AggiornaProgressSetup(argSetup)
                ' The state goes back to idle before the box, so the user can close the form as
                ' the message asks.
                _statoForm = Costanti.EnumStatoForm.NessunaOperazioneInEsecuzione
                MessageBox.Show(Me, "Attenzione!" & vbCrLf & "Non tutti i files sono stati scaricati correttamente, chiudere ed eseguire di nuovo il setup.", lblStep2.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            ' Only the OK branch leaves EsitoStep at OK, so after a failed download this block is
            ' skipped and InstallWorker never runs.
            If argSetup.DatiEventArgs.EsitoStep = Costanti.EnumEsitoOperazione.OK Then
                ' The state returns to idle as soon as InstallWorker returns.
                _response = ModMain.G_doInstall.InstallWorker
                _statoForm = Costanti.EnumStatoForm.NessunaOperazioneInEsecuzione
            End If
            ' The splash area is hidden whatever the outcome, once the flow returns here.
            LblStep.Visible = False
            PBSplash.Visible = False
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXIT")
        Catch ex As Exception
            LogService.INSTANCE.Errore(ModMain.GetCurrentMethod + " --> ERRORE " + ex.Message + " " + ex.StackTrace)
        End Try

    End Sub

    Private Sub btnVisLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVisLog.Click
        Try
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> INIZIO")
            ' frmViewLog is used through its default instance and opens modally over this window.
            frmViewLog.ShowDialog()
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXIT")
        Catch ex As Exception
            LogService.INSTANCE.Errore(ModMain.GetCurrentMethod + " --> ERRORE " + ex.Message + " " + ex.StackTrace)
        End Try

    End Sub

    Private Sub btnReRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReRun.Click

        Dim strPathExeSql As String = ""
        Try
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> INIZIO")
            ' The path is logged before the test, so an empty result is also visible in the log.
            strPathExeSql = ModMain.GetPathExeSql()
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> Path exe sql:" + strPathExeSql)
            ' Both tests are evaluated. An empty path or a path to a missing file takes the
            ' reinstall branch.
            If Len(strPathExeSql) > 0 And (My.Computer.FileSystem.FileExists(strPathExeSql)) Then
                LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXE SQL TROVATO")
                ' When the SQL executable already exists, nothing is reinstalled and only the
                ' setup log is updated.
                ModMain.G_doInstall.LogSetupAggiornato(True)
            Else
                ' Without the SQL executable, both setup logs are deleted so the new run is not
                ' treated as a resume. The full btnOk_Click flow then runs again, prompts
                ' included.
                LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXE SQL non trovato cancello il file SqlInstall.log ")
                ' PathDownloads is joined to the log names without a separator here too, so it
                ' must end with one.
                If My.Computer.FileSystem.FileExists(GlobalSingleton.Instance.PathDownloads + Costanti.G_NOMEFILELOG_SqlInstall) Then
                    My.Computer.FileSystem.DeleteFile(GlobalSingleton.Instance.PathDownloads + Costanti.G_NOMEFILELOG_SqlInstall)
                End If
                If My.Computer.FileSystem.FileExists(GlobalSingleton.Instance.PathDownloads + Costanti.G_NOMEFILELOG_SSMSInstall) Then
                    My.Computer.FileSystem.DeleteFile(GlobalSingleton.Instance.PathDownloads + Costanti.G_NOMEFILELOG_SSMSInstall)
                End If
                ' The same sender and args are passed on, and btnOk_Click does not read either of
                ' them.
                btnOk_Click(sender, e)

            End If

            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXIT")
        Catch ex As Exception
            LogService.INSTANCE.Errore(ModMain.GetCurrentMethod + " --> ERRORE " + ex.Message + " " + ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Sets only the splash text. Showing and hiding the splash is left to UpdateShow and
    ''' UpdateClose.
    ''' </summary>
    Sub UpdateInfo(ByVal strMsg As String)
        Try
            LblStep.Text = strMsg
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Hides and empties the splash. SetupTerminato and SetupTerminatoSSMS call it before their
    ''' result messages.
    ''' </summary>
    Sub UpdateClose()
        Try
            LblStep.Visible = False
            LblStep.Text = String.Empty
            PBSplash.Visible = False
            ' PBSplash.Step is reset here and in UpdateShow. The bar's position itself comes from
            ' UpdateProgress setting Value.
            PBSplash.Step = 0
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Makes the splash visible without changing its text or style. btnOk_Click and PaintForm's
    ''' live-update branch call it.
    ''' </summary>
    Sub UpdateShow()
        Try
            LblStep.Visible = True
            PBSplash.Visible = True
            PBSplash.Step = 0
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A value of 0 switches to the indeterminate marquee. Positive values are capped at 100.
    ''' Negative values are not capped, so ProgressBar.Value rejects them and the exception is
    ''' rethrown.
    ''' </summary>
    Sub UpdateProgress(ByVal progress As Integer)
        ' Example: 0 gives marquee, and a value above G_MAX_PROGRESS_BAR is replaced by
        ' G_MAX_PROGRESS_BAR before it is set.
        Try
            If progress = 0 Then
                PBSplash.Style = ProgressBarStyle.Marquee
            Else
                PBSplash.Style = ProgressBarStyle.Blocks
                ' Maximum is set on every call before Value, so the capped value matches the bar's
                ' upper bound even if another caller changed it.
                PBSplash.Maximum = Costanti.G_MAX_PROGRESS_BAR
                If progress > Costanti.G_MAX_PROGRESS_BAR Then
                    progress = Costanti.G_MAX_PROGRESS_BAR
                End If
                PBSplash.Value = progress

            End If
        Catch ex As Exception
            ' The exception is rethrown. SplashFormUpdate logs it, a call from PaintForm's
            ' live-update branch passes it out through PaintForm, and an event from _downloadFiles
            ' returns it to its sender.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Removes the instance named by NomeInstanzaSqlToCreate. It runs the SQL Express setup from
    ''' the download folder with uninstall arguments, polls until that process ends, and then judges
    ''' success by whether the SQL executable still exists.
    ''' </summary>
    Private Sub btnDisinstalla_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDisinstalla.Click
        ' The process object is created before the Try, so it exists for the whole method.
        Dim pro As New Process()
        Dim strAction As New System.Text.StringBuilder()
        Try
            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> INIZIO")
            strAction.AppendLine("Attenzione!")
            strAction.AppendLine("Procedere con la rimozione dell'instanza " + GlobalSingleton.Instance.NomeInstanzaSqlToCreate + "?")
            ' The default button is No, so pressing Enter does not remove the instance.
            If MessageBox.Show(Me, strAction.ToString, Costanti.G_TITOLO, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' Uninstall needs the SQL Express setup executable in the download folder. Without
                ' it the operation stops here.
                If Not My.Computer.FileSystem.FileExists(Path.Combine(GlobalSingleton.Instance.PathDownloads, Costanti.G_EXE_SQL_INSTALLAZIONE)) Then
                    ' The same builder holds each message and the argument line in turn, so it is
                    ' emptied before each new use.
                    strAction.Length = 0
                    strAction.AppendLine("Attenzione!")
                    strAction.AppendFormat("File {0} necessario per la rimozione dell'instanza non presente nella path ", Costanti.G_EXE_SQL_INSTALLAZIONE)
                    strAction.AppendLine(GlobalSingleton.Instance.PathDownloads)
                    strAction.Append("Rimozione instanza interrotta")
                    MessageBox.Show(Me, strAction.ToString, Costanti.G_TITOLO, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' Exit Sub skips the re-enable at the end of the method, so the panels are
                    ' re-enabled here explicitly.
                    PanelDX.Enabled = True
                    PanelBottom.Enabled = True
                    Exit Sub
                End If
                ' The panels are disabled only after the executable check passes, and stay
                ' disabled for the whole uninstall run.
                PanelDX.Enabled = False
                PanelBottom.Enabled = False
                Dim psiUnInstall As New System.Diagnostics.ProcessStartInfo
                strAction.Length = 0
                ' /QS runs SQL Server setup unattended but still shows its progress.
                strAction.Append(" /QS")
                ' Double quotes are stripped from the instance name so it cannot break the quoted
                ' INSTANCEID argument.
                strAction.AppendFormat(" /INSTANCEID=""{0}""", Replace(GlobalSingleton.Instance.NomeInstanzaSqlToCreate, """", ""))
                ' The full argument line reads " /QS /INSTANCEID="<name>" /ACTION=UnInstall
                ' /FEATURES=SQLENGINE", so only the database engine feature is removed.
                strAction.Append(" /ACTION=UnInstall")
                strAction.Append(" /FEATURES=SQLENGINE")
                ' FileName holds only the executable's name. The folder comes from
                ' WorkingDirectory, the same folder tested above.
                psiUnInstall.WorkingDirectory = GlobalSingleton.Instance.PathDownloads
                psiUnInstall.FileName = Costanti.G_EXE_SQL_INSTALLAZIONE
                psiUnInstall.Arguments = strAction.ToString
                LogService.INSTANCE.Debug(ModMain.GetCurrentMethod + " WorkingDirectory -->" + GlobalSingleton.Instance.PathDownloads)
                LogService.INSTANCE.Debug(ModMain.GetCurrentMethod + " FileName -->" + Costanti.G_EXE_SQL_INSTALLAZIONE)
                ' Any occurrence of G_SQLPWD is masked in the logged argument line.
                LogService.INSTANCE.Debug(ModMain.GetCurrentMethod + " Arguments -->" + strAction.ToString.Replace(Costanti.G_SQLPWD, "######"))
                pro.StartInfo = psiUnInstall
                pro.Start()
                ' This polls every 1.5 s with DoEvents so the form keeps repainting. The panels
                ' stay disabled meanwhile, so no other command can start.
                Do Until pro.HasExited
                    Threading.Thread.Sleep(1500)
                    System.Windows.Forms.Application.DoEvents()
                Loop
                strAction.Length = 0
                ' Success is judged only by whether the SQL executable still exists, and the
                ' process's exit code is not read. Hiding btnDisinstalla here matches what
                ' PaintForm would show on its next repaint.
                If Not My.Computer.FileSystem.FileExists(ModMain.GetPathExeSql) Then
                    btnDisinstalla.Visible = False
                    strAction.AppendFormat("Instanza {0} rimossa correttamente.", GlobalSingleton.Instance.NomeInstanzaSqlToCreate)
                Else
                    strAction.AppendFormat("Instanza {0} non rimossa.", GlobalSingleton.Instance.NomeInstanzaSqlToCreate)
                End If
                MessageBox.Show(Me, strAction.ToString, Costanti.G_TITOLO, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            LogService.INSTANCE.Info(ModMain.GetCurrentMethod + " --> EXIT")
        Catch ex As Exception
            LogService.INSTANCE.Errore(ModMain.GetCurrentMethod + " --> ERRORE " + ex.Message + " " + ex.StackTrace)
        End Try
        ' The panels are re-enabled on every path that reaches here, including after an exception.
        PanelDX.Enabled = True
        PanelBottom.Enabled = True
    End Sub
End Class
