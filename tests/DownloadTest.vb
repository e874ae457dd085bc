''' <summary>
''' The download of the installation files, through DownloadFiles and the download server stand-in.
''' </summary>
Public Class DownloadTest

    <Fact>
    Public Sub ScaricaIFileDellInstallazioneESaltaQuelliGiaPresenti()
        Dim cartellaGb As String = NuovaCartella()
        ' splash collects the UpdateInfo of every SplashFormEvent the download raises, so the
        ' progress text can be checked after the run.
        Dim splash As New List(Of String)
        Dim esito As Costanti.EnumEsitoOperazione
        Using registro As New RegistroDiProva
            PacchettiPresenti(registro)
            Dim server As ServerStandIn = AvviaServer(CartellaServita)
            StatoDopoLicenzaValida(Costanti.EnumTipoArchiviDaInstallare.Ms_Access, cartellaGb)
            Dim scaricato As String = GlobalSingleton.Instance.PathDownloads & "lib.zip"
            ' An archive is already in the download folder before the run. Its text must survive
            ' unchanged, so DownloadAllFiles has to skip it rather than fetch it again.
            File.WriteAllText(scaricato, "già scaricato")

            ' DownloadAllFiles is called directly inside EseguiSuThreadUI, and the window callback
            ' just returns, so no window is answered or closed.
            EseguiSuThreadUI(Sub()
                                 Dim download As New DownloadFiles
                                 AddHandler download.SplashFormEvent, Sub(e) splash.Add(e.DatiEventArgs.UpdateInfo)
                                 esito = download.DownloadAllFiles()
                             End Sub, Sub(finestra) Return)
            server.Ferma()

            Assert.Equal(Costanti.EnumEsitoOperazione.OK, esito)
            ' The downloaded app.zip must equal, byte for byte, the copy served from the server's
            ' setup folder.
            Assert.Equal(File.ReadAllBytes(Path.Combine(CartellaServita, "setup", "app.zip")), File.ReadAllBytes(GlobalSingleton.Instance.PathDownloads & "app.zip"))
            Assert.True(File.Exists(GlobalSingleton.Instance.PathGbExe & "Update.exe"))
            Assert.Equal("già scaricato", File.ReadAllText(scaricato))
            Assert.Contains("Download file app.zip in corso. (1/20)", splash)
        End Using
    End Sub

    <Fact>
    Public Sub UnFileCheIlServerNonHaVieneRiprovatoEdIlSetupMostraKO()
        Dim cartellaGb As String = NuovaCartella()
        Dim servita As String = NuovaCartella()
        ' This is a private copy of the served folder with one archive deleted, so the server
        ' lacks only that file and CartellaServita stays whole for the other tests.
        My.Computer.FileSystem.CopyDirectory(CartellaServita, servita)
        File.Delete(Path.Combine(servita, "ftpnet", "GbCheckDatabase.exe.zip"))
        Dim messaggi As New List(Of String)
        Using registro As New RegistroDiProva
            PacchettiPresenti(registro)
            Dim server As ServerStandIn = AvviaServer(servita)
            StatoDopoLicenzaValida(Costanti.EnumTipoArchiviDaInstallare.Ms_Access, cartellaGb)

            EseguiSuThreadUI(Sub()
                                 Dim frm As New frmAccessSetup
                                 Application.Run(frm)
                             End Sub,
                             Sub(finestra)
                                 ' Message boxes are answered OK first. Once at least one has been
                                 ' collected, the next time the setup window comes through its
                                 ' Close button is clicked, which ends Application.Run.
                                 If RispondiMessaggio(finestra, messaggi, DialogResult.OK) Then Return
                                 If TypeOf finestra Is frmAccessSetup AndAlso messaggi.Count > 0 Then
                                     Clicca(CType(finestra, frmAccessSetup).cmdChiudi)
                                 End If
                             End Sub)
            server.Ferma()

            Assert.Equal(Costanti.EnumEsitoOperazione.KO, GetMapKey(Costanti.EnumStepInstallazione.DOWNLOAD_FILES))
            ' Single() also requires that this warning is the only message the run showed.
            Assert.Equal("Attenzione!" & vbNewLine & "Non tutti i files sono stati scaricati correttamente, chiudere ed eseguire di nuovo il setup.", messaggi.Single())
            Assert.False(File.Exists(GlobalSingleton.Instance.PathDownloads & "GbCheckDatabase.exe.zip"))
            ' Tried a second time, and the engine never started.
            Assert.True(GlobalSingleton.Instance.FilesToDownloads("GbCheckDatabase.exe.zip").DownloadInterrotto)
            Assert.False(GlobalSingleton.Instance.EsitiStep.ContainsKey(Costanti.EnumStepInstallazione.VERIFICA_SOFTWARE_INSTALLATO))
        End Using
    End Sub

End Class
