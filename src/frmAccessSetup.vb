' Drives an installation wizard that downloads files, runs a sequence of checks and installation
' steps, and shows each step's outcome as a checklist of icons and bold labels. On load the form
' subscribes to events from the global G_doInstall object and from its own DownloadFiles instance,
' then starts btnOk_Click at once. btnOk_Click downloads synchronously, records the outcome in
' GlobalSingleton.Instance.EsitiStep, imitates the installer's events to repaint, and on success
' hands over to G_doInstall.InstallWorker. Every event handler first writes the reported step into
' GlobalSingleton.Instance.StepInstallazione, because both PaintForm overloads select what to draw
' from that shared value rather than from the event argument. _statoForm blocks closing while an
' installation is running, and closing removes the same handlers that Load added before calling
' Application.ExitThread.
Imports System.Text

Public Class frmAccessSetup

#Region "Variabili"

    ''' <summary>
    ''' Receives the value returned by G_doInstall.InstallWorker in btnOk_Click; no other code in
    ''' this class reads it.
    ''' </summary>
    Private _response As InstallResponse

    ''' <summary>
    ''' Created in the constructor because Load attaches handlers to its events; btnOk_Click calls
    ''' DownloadAllFiles on it, and FormClosing detaches the handlers again.
    ''' </summary>
    Private _downloadFiles As DownloadFiles

    ''' <summary>
    ''' Set to InstallazioneInCorso by btnOk_Click just before the download starts, and set back to
    ''' NessunaOperazioneInEsecuzione after a failed download, after InstallWorker returns, and in
    ''' SetupGBTerminato; FormClosing refuses to close while it holds InstallazioneInCorso.
    ''' </summary>
    Private _statoForm As Costanti.EnumStatoForm

#End Region

#Region "Eventi"

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Must exist before frmAccessSetup_Load runs, because Load calls AddHandler on its
        ' SplashFormEvent and UpdateProgress events.
        _downloadFiles = New DownloadFiles()

        'imposto il flag dello stato form
        _statoForm = Costanti.EnumStatoForm.NessunaOperazioneInEsecuzione

    End Sub

    ''' <summary>
    ''' Handles the real FormClosing event and is also called directly by cmdChiudi_Click and
    ''' SetupGBTerminato with a new FormClosingEventArgs. During installation it cancels the close
    ''' and shows a message. On a direct call nobody reads e.Cancel, so the only effect is the
    ''' message. Otherwise it detaches every handler and ends the UI thread's message loop.
    ''' </summary>
    Private Sub frmAccessSetup_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            'Controllo se è partita l'installazione non è possibile uscire se non gestendo il rollback 
            If (_statoForm = Costanti.EnumStatoForm.InstallazioneInCorso) Then

                'E' partita l'installazione 
                e.Cancel = True

                Windows.Forms.MessageBox.Show(Me, My.MySettings.Default.MSG_INSTALLAZIONE_IN_CORSO, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

                'esco
                Exit Sub


            End If

            LogService.INSTANCE.Info(GetCurrentMethod() + " --> INIZIO")

            'rimuovo gli eventi associati alle operazioni di preparazione degli ambienti
            RemoveHandler G_doInstall.ProgressSetupEvent, AddressOf AggiornaProgressSetup
            ' Each RemoveHandler mirrors an AddHandler in frmAccessSetup_Load with the same
            ' method, so later events from G_doInstall or _downloadFiles no longer reach this
            ' form; a handler added there without a matching removal here would stay attached.
            RemoveHandler G_doInstall.SetupTerminatoEvent, AddressOf SetupTerminato
            RemoveHandler G_doInstall.SetupGBTerminatoEvent, AddressOf SetupGBTerminato
            RemoveHandler G_doInstall.SplashFormEvent, AddressOf SplashFormUpdate
            RemoveHandler G_doInstall.AggiornaDescrizioneStep, AddressOf AggiornaDescrizioneStep

            ' Load attached Me.UpdateProgress; AddressOf UpdateProgress names the same instance
            ' method, so this removal matches it.
            RemoveHandler _downloadFiles.SplashFormEvent, AddressOf SplashFormUpdate
            RemoveHandler _downloadFiles.UpdateProgress, AddressOf UpdateProgress

            ' Application.ExitThread ends the message loop on the current thread and closes the
            ' forms it owns, so reaching this line shuts down the wizard even when the call came
            ' from a button or the final handler rather than a real close.
            LogService.INSTANCE.Info(GetCurrentMethod() + " --> EXIT")

            'Questo serve a chiudere tutti i processi , form forzato dal processo di chiusura
            Application.ExitThread()


        Catch ex As Exception

            ' Any exception during unsubscription is only logged; the form then stays open because
            ' ExitThread was not reached.
            LogService.INSTANCE.Errore(GetCurrentMethod() + " --> ERRORE " & ex.Message & " " & ex.StackTrace)

        End Try

    End Sub

#End Region

#Region "Metodi"

    ''' <summary>
    ''' Draws the outcome icon for the step now stored in
    ''' GlobalSingleton.Instance.StepInstallazione. The box for the current step gets esitoStep, and
    ''' each earlier box is redrawn from the outcome that GetMapKey returns for its step. It then
    ''' calls the parameterless PaintForm for the titles, fonts and progress bar. For example, with
    ''' step VERIFICA_PRESENZA_NET_FRAMEWORK and esitoStep KO, PcBStep2 shows the stored download
    ''' outcome, PcBStep4 the stored software-check outcome, and PcBStep3 shows KO.
    ''' </summary>
    Private Sub PaintForm(ByVal esitoStep As Costanti.EnumEsitoOperazione)

        Try


            ' Set first on every call; only the ESEGUI_LIVEUPDATE branch overwrites it, using the
            ' stored outcome for TIPO_INSTALLAZIONE.
            PcBStep1.Image = My.Resources.Ok 'Access è solo singolo quindi è OK

            Select Case GlobalSingleton.Instance.StepInstallazione

                Case Costanti.EnumStepInstallazione.DOWNLOAD_FILES

                    SetImageToPBox(PcBStep2, esitoStep)


                ' The software check draws into PcBStep4, while the .NET check that follows it
                ' draws into PcBStep3, so the box numbers do not follow the order in which the
                ' steps run.
                Case Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO


                    SetImageToPBox(PcBStep2, GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    SetImageToPBox(PcBStep4, esitoStep)


                Case Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK


                    SetImageToPBox(PcBStep2, GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    SetImageToPBox(PcBStep4, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    SetImageToPBox(PcBStep3, esitoStep)


                Case Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA


                    SetImageToPBox(PcBStep2, GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    SetImageToPBox(PcBStep3, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    SetImageToPBox(PcBStep4, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    SetImageToPBox(PcBStep5, esitoStep)


                Case Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD

                    SetImageToPBox(PcBStep2, GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    SetImageToPBox(PcBStep3, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    SetImageToPBox(PcBStep4, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    SetImageToPBox(PcBStep5, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                    SetImageToPBox(PcBStep6, esitoStep)

                Case Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU
                    SetImageToPBox(PcBStep2, GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    SetImageToPBox(PcBStep3, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    SetImageToPBox(PcBStep4, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    SetImageToPBox(PcBStep5, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                    SetImageToPBox(PcBStep6, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD))
                    SetImageToPBox(PcBStep7, esitoStep)

                ' In this branch the current step has no box of its own; only the six earlier
                ' boxes are refreshed, and esitoStep is not drawn.
                Case Costanti.EnumStepInstallazione.INSTALLA_PACCHETTI_AGGIUNTIVI


                    SetImageToPBox(PcBStep2, GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    SetImageToPBox(PcBStep3, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    SetImageToPBox(PcBStep4, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    SetImageToPBox(PcBStep5, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                    SetImageToPBox(PcBStep6, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD))
                    SetImageToPBox(PcBStep7, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU))

                ' AGGIORNA_LOG_SETUP and ESEGUI_LOG_SETUP leave every icon as it was and go
                ' straight on to PaintForm().
                Case Costanti.EnumStepInstallazione.AGGIORNA_LOG_SETUP

                Case Costanti.EnumStepInstallazione.ESEGUI_LOG_SETUP

                ' For the firewall rule and the end of setup, earlier boxes are refreshed only
                ' when esitoStep is exactly OK; any other outcome leaves the icons unchanged.
                Case Costanti.EnumStepInstallazione.SET_REGOLA_FIREWALL, Costanti.EnumStepInstallazione.SETUP_COMPLETATO

                    If esitoStep = Costanti.EnumEsitoOperazione.OK Then

                        SetImageToPBox(PcBStep2, GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                        SetImageToPBox(PcBStep3, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                        SetImageToPBox(PcBStep4, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                        SetImageToPBox(PcBStep5, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                        SetImageToPBox(PcBStep6, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD))
                        SetImageToPBox(PcBStep7, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU))

                    End If

                ' The box for the GB installation row is PcBStep11; this row is visible only when
                ' PaintForm() finds that GB is absent.
                Case Costanti.EnumStepInstallazione.AVVIO_INSTALLAZIONE_GB

                    SetImageToPBox(PcBStep2, GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    SetImageToPBox(PcBStep3, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    SetImageToPBox(PcBStep4, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    SetImageToPBox(PcBStep5, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                    SetImageToPBox(PcBStep6, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD))
                    SetImageToPBox(PcBStep7, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU))
                    SetImageToPBox(PcBStep11, esitoStep)


                ' The last step refreshes the whole checklist, including PcBStep1 from the stored
                ' TIPO_INSTALLAZIONE outcome. It draws its own result into PcBStep11B and shows
                ' the two first-update labels, which SetupGBTerminato hides again.
                Case Costanti.EnumStepInstallazione.ESEGUI_LIVEUPDATE

                    SetImageToPBox(PcBStep1, GetMapKey(Costanti.EnumStepInstallazione.TIPO_INSTALLAZIONE))
                    SetImageToPBox(PcBStep2, GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
                    SetImageToPBox(PcBStep3, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
                    SetImageToPBox(PcBStep4, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
                    SetImageToPBox(PcBStep5, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
                    SetImageToPBox(PcBStep6, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD))
                    SetImageToPBox(PcBStep7, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU))
                    SetImageToPBox(PcBStep11, GetMapKey(Costanti.EnumStepInstallazione.AVVIO_INSTALLAZIONE_GB))
                    SetImageToPBox(PcBStep11B, esitoStep)


                    'Aggiorno label
                    lblPrimoUpdate.Visible = True
                    lblPrimoUpdate2.Visible = True

                    ' Lets the window repaint the labels it just made visible before returning to
                    ' the code that raised the event.
                    Application.DoEvents()


                ' Steps with no branch, such as TIPO_INSTALLAZIONE, change no icon except
                ' PcBStep1.
                Case Else

                    'nothing

            End Select

            ' Always runs after the icons, so titles, fonts and the progress bar follow the same
            ' step value.
            PaintForm()

        Catch ex As Exception

            ' The exception goes back to the caller; in btnOk_Click it is caught and logged, and
            ' when raised from an installer event it reaches the code that raised it.
            Throw ex

        End Try

    End Sub


    ''' <summary>
    ''' PaintForm mi permette di gestire la creazione dinamica del Checklist di installazione e recuperare nuovamente la feature di re-run step
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PaintForm()

        ' Every control change that can come from an event handler is wrapped in Me.Invoke. Invoke
        ' runs the delegate on the thread that owns the form and waits for it, so the method
        ' behaves the same whether it is reached from Load, from btnOk_Click or from an installer
        ' event.
        Try

            LogService.INSTANCE.Info(GetCurrentMethod() + " --> INIZIO")

            'Imposto il path di downloads
            lblPath.Text = String.Format("Path={0}", GlobalSingleton.Instance.PathDownloads)

            ' When GB is missing, rows 11, 11B and 12 (GB installation, live update and the
            ' following row) are shown because they still have to run; when it is present, they
            ' are hidden.
            If Not GlobalSingleton.Instance.IsGBPresente Then 'Se non esite GB.exe allora non c'è il modulo non installato oppure non è presente la cartelle nel reg windows 

                Me.Invoke(Sub()
                              lblStep11.Visible = True
                              PcBStep11.Visible = True
                              lblStep11B.Visible = True
                              PcBStep11B.Visible = True
                              lblStep12.Visible = True
                              PcBStep12.Visible = True
                          End Sub)

            Else

                Me.Invoke(Sub()
                              lblStep11.Visible = False
                              PcBStep11.Visible = False
                              lblStep11B.Visible = False
                              PcBStep11B.Visible = False
                              lblStep12.Visible = False
                              PcBStep12.Visible = False
                          End Sub)

            End If


            ' Each branch sets the right-hand title from the current step's label, picks the
            ' description text from application settings, and makes bold every checklist label up
            ' to and including the current one. Only lblStep1 gets a new Font object, and the
            ' other labels share that same instance.
            Select Case GlobalSingleton.Instance.StepInstallazione

                Case Costanti.EnumStepInstallazione.TIPO_INSTALLAZIONE
                    Me.Invoke(Sub()
                                  lblTitolo.Text = lblStep1.Text
                                  lblDescrizioneStep.Text = My.MySettings.Default.TIPO_INSTALLAZIONE_ACCESS
                                  'Coloro lo step alla prima posizione
                                  lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                              End Sub)
                Case Costanti.EnumStepInstallazione.DOWNLOAD_FILES
                    ' PBAvanzamento is hidden in Load and becomes visible from the download step
                    ' onwards; no code in this class hides it again.
                    PBAvanzamento.Visible = True
                    Me.Invoke(Sub()
                                  lblTitolo.Text = lblStep2.Text
                                  lblDescrizioneStep.Text = My.MySettings.Default.DOWNLOAD_FILES_ACCESS
                                  lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                                  lblStep2.Font = lblStep1.Font

                              End Sub)


                Case Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK
                    Me.Invoke(Sub()
                                  lblTitolo.Text = lblStep3.Text
                                  lblDescrizioneStep.Text = My.MySettings.Default.VERIFICHE_ACCESS
                                  lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                                  lblStep2.Font = lblStep1.Font
                                  lblStep3.Font = lblStep1.Font
                              End Sub)


                Case Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO
                    Me.Invoke(Sub()
                                  lblTitolo.Text = lblStep4.Text
                                  lblDescrizioneStep.Text = My.MySettings.Default.VERIFICHE_ACCESS
                                  lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                                  lblStep2.Font = lblStep1.Font
                                  lblStep3.Font = lblStep1.Font
                                  lblStep4.Font = lblStep1.Font
                              End Sub)

                Case Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA
                    Me.Invoke(Sub()
                                  lblTitolo.Text = lblStep5.Text
                                  lblDescrizioneStep.Text = My.MySettings.Default.VERIFICHE_ACCESS
                                  lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                                  lblStep2.Font = lblStep1.Font
                                  lblStep3.Font = lblStep1.Font
                                  lblStep4.Font = lblStep1.Font
                                  lblStep5.Font = lblStep1.Font
                              End Sub)

                Case Costanti.EnumStepInstallazione.VERIFICA_SPAZIO_HD
                    Me.Invoke(Sub()
                                  lblTitolo.Text = lblStep6.Text
                                  lblDescrizioneStep.Text = My.MySettings.Default.VERIFICHE_ACCESS
                                  lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                                  lblStep2.Font = lblStep1.Font
                                  lblStep3.Font = lblStep1.Font
                                  lblStep4.Font = lblStep1.Font
                                  lblStep5.Font = lblStep1.Font
                                  lblStep6.Font = lblStep1.Font
                              End Sub)

                Case Costanti.EnumStepInstallazione.VERIFICA_VELOCITA_CPU
                    Me.Invoke(Sub()
                                  lblTitolo.Text = lblStep7.Text
                                  lblDescrizioneStep.Text = My.MySettings.Default.VERIFICHE_ACCESS
                                  lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                                  lblStep2.Font = lblStep1.Font
                                  lblStep3.Font = lblStep1.Font
                                  lblStep4.Font = lblStep1.Font
                                  lblStep5.Font = lblStep1.Font
                                  lblStep6.Font = lblStep1.Font
                                  lblStep7.Font = lblStep1.Font
                              End Sub)

                ' Besides the labels, this branch records UserConfermaSetupGb = True in the shared
                ' singleton, which SetupTerminato also sets and resets.
                Case Costanti.EnumStepInstallazione.ESEGUI_LIVEUPDATE
                    'Aggiorno gli elementi di testo in  pannello di destra
                    Me.Invoke(Sub()
                                  GlobalSingleton.Instance.UserConfermaSetupGb = True
                                  lblTitolo.Text = lblStep11.Text
                                  lblDescrizioneStep.Text = My.MySettings.Default.AVVIO_INSTALLAZIONE_GB_ACCESS
                                  lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                                  lblStep2.Font = lblStep1.Font
                                  lblStep3.Font = lblStep1.Font
                                  lblStep4.Font = lblStep1.Font
                                  lblStep5.Font = lblStep1.Font
                                  lblStep6.Font = lblStep1.Font
                                  lblStep7.Font = lblStep1.Font
                                  lblStep11.Font = lblStep1.Font
                                  lblStep11B.Font = lblStep1.Font
                                  lblStep12.Font = lblStep1.Font
                              End Sub)


                ' The end of setup and the start of the GB installation show the same text and the
                ' same bold rows as ESEGUI_LIVEUPDATE, but do not set UserConfermaSetupGb.
                Case Costanti.EnumStepInstallazione.SETUP_COMPLETATO, Costanti.EnumStepInstallazione.AVVIO_INSTALLAZIONE_GB
                    'Aggiorno gli elementi di testo in  pannello di destra
                    Me.Invoke(Sub()
                                  lblTitolo.Text = lblStep11.Text
                                  lblDescrizioneStep.Text = My.MySettings.Default.AVVIO_INSTALLAZIONE_GB_ACCESS
                                  lblStep1.Font = New Font(Costanti.G_FONT, Costanti.G_FONT_SIZE, FontStyle.Bold)
                                  lblStep2.Font = lblStep1.Font
                                  lblStep3.Font = lblStep1.Font
                                  lblStep4.Font = lblStep1.Font
                                  lblStep5.Font = lblStep1.Font
                                  lblStep6.Font = lblStep1.Font
                                  lblStep7.Font = lblStep1.Font
                                  lblStep11.Font = lblStep1.Font
                                  lblStep11B.Font = lblStep1.Font
                                  lblStep12.Font = lblStep1.Font
                              End Sub)


                ' Steps without a branch keep the previous title and fonts, but the progress bar
                ' below is still updated.
                Case Else
                    'Nessuna azione


            End Select

            ' The bar advances by PBAvanzamento.Step for each unit of the step's enum value and is
            ' capped at Maximum. With Step 10 and Maximum 100, an enum value of 4 gives 40, while
            ' 12 would give 120 and is cut to 100, which avoids an out-of-range Value.
            If PBAvanzamento.Step * GlobalSingleton.Instance.StepInstallazione > PBAvanzamento.Maximum Then

                Me.Invoke(Sub()
                              PBAvanzamento.Value = PBAvanzamento.Maximum
                          End Sub)

            Else

                Me.Invoke(Sub()
                              PBAvanzamento.Value = PBAvanzamento.Step * GlobalSingleton.Instance.StepInstallazione
                          End Sub)

            End If


            LogService.INSTANCE.Info(GetCurrentMethod() + " --> EXIT")

            'Dispatching eventi
            Application.DoEvents()

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Handler for G_doInstall.ProgressSetupEvent, also called directly by btnOk_Click to imitate
    ''' that event after the download. The step must be stored before PaintForm because PaintForm
    ''' reads it from GlobalSingleton and not from arg.
    ''' </summary>
    Private Sub AggiornaProgressSetup(ByVal arg As GbEventArgs)

        Try

            'Imposto lo Step attuale nella GlobalSingleton
            GlobalSingleton.Instance.StepInstallazione = arg.DatiEventArgs.StepEseguito

            PaintForm(arg.DatiEventArgs.EsitoStep)

            Application.DoEvents()


        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Handler for G_doInstall.SetupTerminatoEvent. It stores the step, hides the splash label and
    ''' bar, and repaints the checklist. On success it decides, from whether GB is present, between
    ''' preparing the GB installation and reporting the existing path. On KO it exposes the log and
    ''' re-run buttons.
    ''' </summary>
    Private Sub SetupTerminato(ByVal arg As GbEventArgs)

        Try

            'Imposto lo Step attuale nella GlobalSingleton
            GlobalSingleton.Instance.StepInstallazione = arg.DatiEventArgs.StepEseguito

            'Gestisco la visualizzazione dello Splash
            UpdateClose()

            Application.DoEvents()

            'Aggiorno il Checklist 
            PaintForm(arg.DatiEventArgs.EsitoStep)

            ' VB evaluates the comparison before Not, so this reads Not (EsitoStep = KO): every
            ' outcome other than KO follows the success path.
            If Not arg.DatiEventArgs.EsitoStep = Costanti.EnumEsitoOperazione.KO Then


                ' Reset first so that the flag is True only when the GB check below finds GB
                ' absent.
                GlobalSingleton.Instance.UserConfermaSetupGb = False

                'testore la presenza del Setup di GB sul computer
                If Not GlobalSingleton.Instance.IsGBPresente Then

                    'Aggiorno in finestra la presenza del Setup GB
                    GlobalSingleton.Instance.UserConfermaSetupGb = True
                    lblPrimoUpdate.Visible = True
                    lblPrimoUpdate2.Visible = True
                    Application.DoEvents()

                    LogService.INSTANCE.Info(GetCurrentMethod() + " --> EXIT Esito OK")

                Else

                    ' GB is already installed, so only the path is reported and no GB installation
                    ' is prepared here.
                    MsgBox("Applicazione già installata nel percorso" & Environment.NewLine & GlobalSingleton.Instance.PathGbExe, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Costanti.G_TITOLO)

                End If


            Else

                ' btnReRun is hidden in Load, and both buttons are disabled by btnOk_Click, so a
                ' KO end of setup is the only place in this class that makes them usable again.
                Invoke(Sub()

                           btnVisLog.Visible = True
                           btnReRun.Visible = True
                           btnVisLog.Enabled = True
                           btnReRun.Enabled = True


                       End Sub)


                LogService.INSTANCE.Info(GetCurrentMethod() + " --> EXIT Esito KO")

            End If


        Catch ex As Exception

            ' Errors are logged and not rethrown, so the code that raised the event continues.
            LogService.INSTANCE.Errore(GetCurrentMethod() + " --> ERRORE " & ex.Message & " " & ex.StackTrace)

        End Try

    End Sub

    ''' <summary>
    ''' Final handler. It sets the install-row icons, starts GB if GB.exe exists, and then closes
    ''' the wizard through frmAccessSetup_FormClosing. Any exception here is only logged.
    ''' </summary>
    Private Sub SetupGBTerminato(ByVal arg As GbEventArgs)

        Try

            ' Hides the first-update labels that SetupTerminato or the ESEGUI_LIVEUPDATE repaint
            ' may have shown.
            lblPrimoUpdate.Visible = False
            lblPrimoUpdate2.Visible = False

            ' Only an outcome of exactly OK counts as success here, while SetupTerminato accepts
            ' anything other than KO.
            If arg.DatiEventArgs.EsitoStep = Costanti.EnumEsitoOperazione.OK Then

                SetImageToPBox(PcBStep11, Costanti.EnumEsitoOperazione.OK)

                'Solo per le migrazione posso dover non dover eseguire l'update GB nel caso il database sia 32 o 64bit l'aggiornamento eseguita in locale
                'la prima volta a seconda della soluzione viene installato x86 o x64
                If My.Computer.FileSystem.FileExists(GlobalSingleton.Instance.PathGbExe & "GB.exe") Then

                    SetImageToPBox(PcBStep11B, Costanti.EnumEsitoOperazione.OK)

                    ExecuteGB(GlobalSingleton.Instance.PathGbExe & "GB.exe")

                End If

            Else

                SetImageToPBox(PcBStep11, Costanti.EnumEsitoOperazione.KO)
                SetImageToPBox(PcBStep11B, Costanti.EnumEsitoOperazione.KO)

                ' Builds the error text line by line; the final Append adds no trailing newline.
                Dim builder As New StringBuilder
                builder.AppendLine("Attenzione!")
                builder.AppendLine("Setup GB non completato correttamente, alcuni file non sono stati estratti correttamente.")
                builder.Append("Non è possibile eseguire il GB.")
                MessageBox.Show(Me, builder.ToString, Costanti.G_TITOLO, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

            'Imposto il flag dello stato form
            _statoForm = Costanti.EnumStatoForm.NessunaOperazioneInEsecuzione

            'gestisco la chiusura della form
            frmAccessSetup_FormClosing(Me, New FormClosingEventArgs(CloseReason.UserClosing, False))

        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() + " --> ERRORE " & ex.Message & " " & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Shared handler for the SplashFormEvent of both G_doInstall and _downloadFiles, and called
    ''' directly by btnOk_Click. It stores the reported step, then copies the message and progress
    ''' value into the splash label and bar. An exception rethrown by UpdateProgress ends up in this
    ''' method's log.
    ''' </summary>
    Private Sub SplashFormUpdate(ByVal arg As GbEventArgs)

        Try

            'Imposto lo Step attuale nella GlobalSingleton
            GlobalSingleton.Instance.StepInstallazione = arg.DatiEventArgs.StepEseguito

            UpdateInfo(arg.DatiEventArgs.UpdateInfo)

            UpdateProgress(arg.DatiEventArgs.UpdateProgress)

            Application.DoEvents()

        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() + " --> ERRORE " & ex.Message & " " & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Handler for G_doInstall.AggiornaDescrizioneStep. The title is always taken from the GB
    ''' installation row, whatever step is current, and the description is replaced by the text
    ''' carried in the event. Exceptions are ignored.
    ''' </summary>
    Private Sub AggiornaDescrizioneStep(ByVal arg As GbEventArgs)

        Try

            lblTitolo.Text = lblStep11.Text
            lblDescrizioneStep.Text = arg.DatiEventArgs.UpdateInfo

            'Dispatching eventi
            Application.DoEvents()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Also called by btnOk_Click to show the first splash message; any exception from setting the
    ''' text is ignored.
    ''' </summary>
    Public Sub UpdateInfo(ByVal strMsg As String)

        Try

            Me.LblStep.Text = strMsg

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' A value of 0 switches the splash bar to Marquee, a moving pattern without a position. Any
    ''' other value switches to Blocks, resets Maximum to G_MAX_PROGRESS_BAR and caps the value at
    ''' that maximum; for example, with a maximum of 100, an input of 150 is shown as 100. Also
    ''' attached directly to _downloadFiles.UpdateProgress.
    ''' </summary>
    Public Sub UpdateProgress(ByVal progress As Integer)

        Try

            If progress = 0 Then

                'imposto la barra in modo marquee
                Me.PBSplash.Style = ProgressBarStyle.Marquee

            Else

                'imposto la barra in modo stabilita
                Me.PBSplash.Style = ProgressBarStyle.Blocks

                Me.PBSplash.Maximum = Costanti.G_MAX_PROGRESS_BAR

                If progress > Costanti.G_MAX_PROGRESS_BAR Then
                    progress = Costanti.G_MAX_PROGRESS_BAR
                End If

                Me.PBSplash.Value = progress

            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Hides and clears the splash label and bar; SetupTerminato calls it before repainting the
    ''' checklist.
    ''' </summary>
    Public Sub UpdateClose()

        Try

            Me.LblStep.Visible = False
            Me.LblStep.Text = String.Empty

            Me.PBSplash.Visible = False
            Me.PBSplash.Step = 0

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Counterpart of UpdateClose, called at the start of btnOk_Click so the download progress is
    ''' visible.
    ''' </summary>
    Public Sub UpdateShow()

        Try

            Me.LblStep.Visible = True

            Me.PBSplash.Visible = True
            Me.PBSplash.Step = 0

        Catch ex As Exception
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' The order matters. Handlers are attached before anything can raise events, the checklist is
    ''' painted for the initial step, and Show makes the window visible. Only then does btnOk_Click
    ''' start the download and installation, still inside Load. If Show came after btnOk_Click, the
    ''' form would stay hidden for the whole synchronous download.
    ''' </summary>
    Private Sub frmAccessSetup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Try

            PBAvanzamento.Visible = False
            ' The re-run button stays hidden until SetupTerminato reports a KO outcome.
            btnReRun.Visible = False

            Me.Text = Costanti.G_TITOLO & " - " & GlobalSingleton.Instance().DesDenominazioneUtente

            'Gestisco l'aggiornamento dello SplashScreen
            AddHandler G_doInstall.ProgressSetupEvent, AddressOf AggiornaProgressSetup
            AddHandler G_doInstall.SetupTerminatoEvent, AddressOf SetupTerminato
            AddHandler G_doInstall.SetupGBTerminatoEvent, AddressOf SetupGBTerminato 'evento associato per la gestione finale / straordinaria 
            AddHandler G_doInstall.SplashFormEvent, AddressOf SplashFormUpdate
            AddHandler G_doInstall.AggiornaDescrizioneStep, AddressOf AggiornaDescrizioneStep
            'Gestisco l'aggiornamento dello SplashScreen Solo per il download dei files
            AddHandler _downloadFiles.SplashFormEvent, AddressOf SplashFormUpdate
            AddHandler _downloadFiles.UpdateProgress, AddressOf Me.UpdateProgress

            LogService.INSTANCE.Info(GetCurrentMethod() + " -> INIZIO")

            PaintForm()


            Me.Show()


            'Lancia l'installazione in automatico
            btnOk_Click(Nothing, New EventArgs)


            LogService.INSTANCE.Info(GetCurrentMethod() + " -> EXIT")

        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() + " --> ERRORE " & ex.Message & " " & ex.StackTrace)

        End Try

    End Sub


    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click

        ' Used only for the unsupported-system message below.
        Dim builderAccess As New StringBuilder

        Try

            LogService.INSTANCE.Info(GetCurrentMethod() & " --> INIZIO")
            LogService.INSTANCE.Info(GetCurrentMethod() & " --> ************************")
            LogService.INSTANCE.Info(GetCurrentMethod() & " --> ***NUOVA INSTALLAZIONE**")
            LogService.INSTANCE.Info(GetCurrentMethod() & " --> ************************")

            'Pulisco il dizionario 
            GlobalSingleton.Instance.EsitiStep.Clear()

            'Resetto password utente
            GlobalSingleton.Instance.PasswordUtente = ""

            'Controllo inizio installazione, su sistemi operativi non supportati l'installazione è vietata
            If Not (System.Windows.Forms.Control.ModifierKeys.HasFlag(Keys.Control) And
                 System.Windows.Forms.Control.ModifierKeys.HasFlag(Keys.Alt)) Then

                ' Only major version 5 with minor 0 to 2 is refused: version 5.1 stops here, while
                ' 6.1 passes because its major is not 5.
                If (Environment.OSVersion.Version.Major = 5) And (Environment.OSVersion.Version.Minor <= 2) Then

                    builderAccess.AppendLine("Attenzione" & Environment.NewLine)
                    builderAccess.AppendLine("Il sistema operativo installato '" & Environment.OSVersion.VersionString & "' non è più supportato." & Environment.NewLine)
                    builderAccess.AppendLine("Contattare il servizio assistenza GalmeTor S.p.A.")

                    MsgBox(builderAccess.ToString, MsgBoxStyle.Critical, Costanti.G_TITOLO)

                    Exit Sub

                End If

            End If

            ' Shows the splash label and bar that the download reports into through
            ' SplashFormUpdate and UpdateProgress.
            UpdateShow()

            UpdateInfo("Avvio installazione.")

            GlobalSingleton.Instance.InstallaSSMS = False

            'Imposto lo Step attuale nella GlobalSingleton

            GlobalSingleton.Instance.StepInstallazione = Costanti.EnumStepInstallazione.DOWNLOAD_FILES

            ' The step is set to DOWNLOAD_FILES before painting, so the download row is bold and
            ' PBAvanzamento becomes visible.
            PaintForm()

            'Disabilito i bottoni
            btnOk.Enabled = False
            ' Stays disabled until SetupTerminato re-enables it after a KO outcome.
            btnReRun.Enabled = False
            btnVisLog.Enabled = False

            Application.DoEvents()

            'Imposto il flag dello stato form in installazione
            _statoForm = Costanti.EnumStatoForm.InstallazioneInCorso


            ':::IMPORTANTE::: inizializzo l'evento che mi restituisce lo STEP e L'ESITO
            'relativo agli step di installazione
            Dim arg As GbEventArgs = New GbEventArgs()
            ' The download runs here and not inside DoInstall, so this argument is prepared by
            ' hand for DOWNLOAD_FILES and passed to the same handlers that DoInstall events would
            ' reach.
            arg.DatiEventArgs.Reset(Costanti.EnumStepInstallazione.DOWNLOAD_FILES)


            ' DownloadAllFiles runs synchronously on the UI thread; the window is refreshed only
            ' through the DoEvents calls in the handlers that its events reach.
            If _downloadFiles.DownloadAllFiles() = Costanti.EnumEsitoOperazione.OK Then

                'Salvo nel dizionario l'esito
                GlobalSingleton.Instance.EsitiStep.Add(Costanti.EnumStepInstallazione.DOWNLOAD_FILES, Costanti.EnumEsitoOperazione.OK)

                'Simulo un evento della classe DoInstall
                arg.DatiEventArgs.EsitoStep = Costanti.EnumEsitoOperazione.OK

                'Lancio gli eventi di aggiornamento del log e dell'interfaccia grafica della form
                SplashFormUpdate(arg)
                ' Stores the step and repaints the checklist with the OK icon for the download
                ' row.
                AggiornaProgressSetup(arg)

            Else

                'Salvo nel dizionario l'esito
                GlobalSingleton.Instance.EsitiStep.Add(Costanti.EnumStepInstallazione.DOWNLOAD_FILES, Costanti.EnumEsitoOperazione.KO)

                'Simulo un evento della classe DoInstall
                arg.DatiEventArgs.EsitoStep = Costanti.EnumEsitoOperazione.KO

                'Lancio gli eventi di aggiornamento del log e dell'interfaccia grafica della form
                SplashFormUpdate(arg)
                ' Same repaint as the success path, but with the KO icon; the state is then reset
                ' so the user can close the form after the message.
                AggiornaProgressSetup(arg)

                'Imposto il flag dello stato form non in installazione
                _statoForm = Costanti.EnumStatoForm.NessunaOperazioneInEsecuzione

                'Download terminato con errore
                Windows.Forms.MessageBox.Show(Me, "Attenzione!" + vbNewLine + "Non tutti i files sono stati scaricati correttamente, chiudere ed eseguire di nuovo il setup.", Me.lblStep2.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If

            ' The installation is started only after a successful download. The state is reset
            ' when InstallWorker returns, so the form can be closed from then on even if
            ' G_doInstall keeps working in the background.
            If (arg.DatiEventArgs.EsitoStep = Costanti.EnumEsitoOperazione.OK) Then
                'Installo l'SQL --> G_doInstall gestisce il setup in background
                _response = G_doInstall.InstallWorker()

                'Imposto il flag dello stato form non in installazione
                _statoForm = Costanti.EnumStatoForm.NessunaOperazioneInEsecuzione

            End If

            ' Hides the splash controls whether the download succeeded or not.
            LblStep.Visible = False
            PBSplash.Visible = False

            LogService.INSTANCE.Info(GetCurrentMethod() & " --> EXIT")

        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() + " --> ERRORE " & ex.Message & " " & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' During an installation this only shows the FormClosing message. Otherwise it detaches the
    ''' handlers and ends the application thread, the same path that SetupGBTerminato uses.
    ''' </summary>
    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click

        Try

            'gestisco la chiusura della form
            frmAccessSetup_FormClosing(Me, New FormClosingEventArgs(CloseReason.UserClosing, False))

        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() + " --> ERRORE " & ex.Message & " " & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Calls G_doInstall.LogSetupAggiornato(True); the button is reachable only after
    ''' SetupTerminato has reported a KO outcome.
    ''' </summary>
    Private Sub btnReRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReRun.Click

        Try

            LogService.INSTANCE.Info(GetCurrentMethod() + " --> INIZIO")

            'Scrivo nel log di SETUP
            LogService.INSTANCE.Info(GetCurrentMethod() + " --> EXE SQL TROVATO")

            G_doInstall.LogSetupAggiornato(True)

            LogService.INSTANCE.Info(GetCurrentMethod() + " --> EXIT")

        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() + " --> ERRORE " & ex.Message & " " & ex.StackTrace)
        End Try

    End Sub

    Private Sub btnVisLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVisLog.Click

        Try

            LogService.INSTANCE.Info(GetCurrentMethod() + " --> INIZIO")

            ' Opens the My.Forms default instance of frmViewLog as a modal dialog, so this form
            ' waits until the log window is closed.
            My.Forms.frmViewLog.ShowDialog()

            LogService.INSTANCE.Info(GetCurrentMethod() + " --> EXIT")

        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() + " --> ERRORE " & ex.Message & " " & ex.StackTrace)
        End Try

    End Sub


End Class
