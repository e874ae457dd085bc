Imports Microsoft.Win32

''' <summary>
''' The Access setup, through frmAccessSetup and the install engine as Program.Main joins them.
''' </summary>
Public Class InstallazioneAccessTest

    <Fact>
    Public Sub SetupAccessScaricaVerificaEstraeAggiornaAvviaGBEChiude()
        Dim cartellaGb As String = NuovaCartella()
        Dim messaggi As New List(Of String)
        Using registro As New RegistroDiProva
            PacchettiPresenti(registro)
            Dim server As ServerStandIn = AvviaServer(CartellaServita)
            StatoDopoLicenzaValida(Costanti.EnumTipoArchiviDaInstallare.Ms_Access, cartellaGb)

            ' The callback only answers message boxes and never clicks Close, so Application.Run
            ' returns only if frmAccessSetup closes itself after the last step.
            EseguiSuThreadUI(Sub() Application.Run(New frmAccessSetup),
                             Sub(finestra)
                                 RispondiMessaggio(finestra, messaggi, DialogResult.OK)
                             End Sub)
            server.Ferma()

            ' An empty list means a full successful run shows no message box at all.
            Assert.Empty(messaggi)
            Dim gb As String = GlobalSingleton.Instance.PathGbExe
            ' Each step of the Access path, from the choice of installation type to the live
            ' update, must have OK recorded in the outcome map.
            For Each passo As Costanti.EnumStepInstallazione In {Costanti.EnumStepInstallazione.TIPO_INSTALLAZIONE, Costanti.EnumStepInstallazione.DOWNLOAD_FILES,
                                                                 Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO, Costanti.EnumStepInstallazione.INSTALLA_PACCHETTI_AGGIUNTIVI,
                                                                 Costanti.EnumStepInstallazione.SETUP_COMPLETATO, Costanti.EnumStepInstallazione.AVVIO_INSTALLAZIONE_GB,
                                                                 Costanti.EnumStepInstallazione.ESEGUI_LIVEUPDATE}
                Assert.Equal(Costanti.EnumEsitoOperazione.OK, GetMapKey(passo))
            Next
            ' Each archive in the folder its download path names.
            Assert.True(File.Exists(gb & "GB.exe"))
            Assert.True(File.Exists(gb & "Lib\Readme.txt"))
            Assert.True(File.Exists(gb & "App\Base\Gb_Cont_Sorg.Mdb"))
            Assert.True(File.Exists(gb & "App\Base\Dit\Gb_DatiExt_Sorg.Mdb"))
            ' The first update ran, and GB was started.
            Assert.True(File.Exists(gb & "Update.log"))
            ' GB.log goes through AttendiFile, unlike Update.log, which is checked at once with
            ' File.Exists.
            Assert.True(AttendiFile(gb & "GB.log"))
        End Using
    End Sub

    <Fact>
    Public Sub UnPassoFallitoMostraKOViewLogERerunEDuranteLInstallazioneLaChiusuraERifiutata()
        Dim cartellaGb As String = NuovaCartella()
        Dim messaggi As New List(Of String)
        ' logVisto stays Nothing until the log window is seen. Once it is set, it lets the setup
        ' window move on to Re-run.
        Dim logVisto As String = Nothing
        ' Counts SetupTerminatoEvent: the first failed pass makes it 1 and the re-run makes it 2.
        Dim terminati As Integer = 0
        ' fase orders the clicks: 0 until the first splash event, 1 once Close has been tried
        ' mid-install, 2 after View Log, 3 after Re-run, 4 after Close.
        Dim fase As Integer = 0
        Dim frmSetup As frmAccessSetup = Nothing
        Using registro As New RegistroDiProva
            PacchettiPresenti(registro)
            ' .Net Framework 4.6, below the minimum.
            registro.Imposta(Registry.LocalMachine, "SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full", "Release", 393295)
            Dim server As ServerStandIn = AvviaServer(CartellaServita)
            StatoDopoLicenzaValida(Costanti.EnumTipoArchiviDaInstallare.Ms_Access, cartellaGb)

            EseguiSuThreadUI(Sub()
                                 frmSetup = New frmAccessSetup
                                 ' The first splash event means the steps are under way, so
                                 ' closing the form then must be refused. The refusal is the one
                                 ' message the test expects.
                                 AddHandler G_doInstall.SplashFormEvent, Sub(e)
                                                                             If fase = 0 Then
                                                                                 fase = 1
                                                                                 frmSetup.Close()
                                                                             End If
                                                                         End Sub
                                 AddHandler G_doInstall.SetupTerminatoEvent, Sub(e) terminati += 1
                                 Application.Run(frmSetup)
                             End Sub,
                             Sub(finestra)
                                 If RispondiMessaggio(finestra, messaggi, DialogResult.OK) Then Return
                                 If TypeOf finestra Is frmViewLog Then
                                     Dim txtLog As TextBox = CType(finestra, frmViewLog).txtLog
                                     ' The text is kept only when the log box is read-only.
                                     ' Otherwise the empty string makes the final Contains on the
                                     ' KO line fail.
                                     logVisto = If(txtLog.ReadOnly, txtLog.Text, "")
                                     finestra.Close()
                                 ElseIf finestra Is frmSetup Then
                                     Dim frm As frmAccessSetup = frmSetup
                                     ' View Log is clicked only once it is both visible and
                                     ' enabled, after the failed pass has ended.
                                     If fase = 1 AndAlso frm.btnVisLog.Visible AndAlso frm.btnVisLog.Enabled Then
                                         fase = 2
                                         Clicca(frm.btnVisLog)
                                     ElseIf fase = 2 AndAlso logVisto IsNot Nothing Then
                                         fase = 3
                                         Clicca(frm.btnReRun)
                                     ElseIf fase = 3 AndAlso terminati = 2 Then
                                         fase = 4
                                         Clicca(frm.cmdChiudi)
                                     End If
                                 End If
                             End Sub)
            server.Ferma()

            ' There is exactly one message, the refused Close; the KO outcome itself raises no
            ' message box.
            Assert.Equal({Global.GalmeTor.TorreZa.My.MySettings.Default.MSG_INSTALLAZIONE_IN_CORSO}, messaggi)
            Assert.Equal(Costanti.EnumEsitoOperazione.KO, GetMapKey(Costanti.EnumStepInstallazione.VERIFICA_PRESENZA_NET_FRAMEWORK))
            ' The RAM check has no outcome, so the steps stop at the first KO.
            Assert.False(GlobalSingleton.Instance.EsitiStep.ContainsKey(Costanti.EnumStepInstallazione.VERIFICA_RAM_INSTALLATA))
            Assert.Contains("VERIFICA_PRESENZA_NET_FRAMEWORK: KO", logVisto)
            ' Re-run ran the steps again, and failed again.
            Assert.Equal(2, terminati)
            ' Neither pass got as far as extracting GB.
            Assert.False(File.Exists(GlobalSingleton.Instance.PathGbExe & "GB.exe"))
        End Using
    End Sub

End Class
