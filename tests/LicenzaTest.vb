Imports Microsoft.Win32

''' <summary>
''' The start and the licence check, through Program.Main, frmCredenziali and the licence service
''' stand-in, which refuses every licence.
''' </summary>
Public Class LicenzaTest

    ''' <summary>
    ''' This is the key under HKEY_LOCAL_MACHINE whose Licenza, Password, TipoDatabase and PathGB
    ''' values the tests set before running Program.Main.
    ''' </summary>
    Private Const CHIAVE As String = "SOFTWARE\GalmeTor S.p.A.\Shared"

    <Fact>
    Public Sub SenzaLicenzaLaFinestraCredenzialiChiedeICodiciEUnaLicenzaRifiutataOffreRiprova()
        Dim cartellaGb As String = NuovaCartella()
        ' Gb_Key.Mdb is there, but its Jet engine cannot be had: no licence from it either.
        Directory.CreateDirectory(Path.Combine(cartellaGb, "App"))
        File.WriteAllText(Path.Combine(cartellaGb, "App", "Gb_Key.Mdb"), "")
        Dim messaggi As New List(Of String)
        Dim aperture As Integer = 0
        ' fase tracks the dialogue, and odd values mean OK was clicked and a message is awaited.
        ' The sequence is 0 first window, OK with both fields empty, 1; licence-and-password
        ' message, 2; licence typed, OK, 3; password message, 4; password typed, OK, 5; refusal
        ' answered Retry, 6; window again, Cancel, 7.
        Dim fase As Integer = 0

        Using registro As New RegistroDiProva
            ' With no stored licence, password or database type, the run is expected to open
            ' frmCredenziali.
            registro.Imposta(Registry.LocalMachine, CHIAVE, "Licenza", Nothing)
            registro.Imposta(Registry.LocalMachine, CHIAVE, "Password", Nothing)
            registro.Imposta(Registry.LocalMachine, CHIAVE, "TipoDatabase", Nothing)
            registro.Imposta(Registry.LocalMachine, CHIAVE, "PathGB", cartellaGb)
            Dim server As ServerStandIn = AvviaServer(NuovaCartella())
            NuovoStatoGlobale()

            EseguiSuThreadUI(AddressOf Program.Main,
                             Sub(finestra)
                                 Dim testo As String = TestoMessaggio(finestra)
                                 If testo IsNot Nothing Then
                                     messaggi.Add(testo)
                                     ' Only the refusal message, titled Codici non validi, is
                                     ' answered Retry, which brings the credentials window back.
                                     ' Every other message gets OK.
                                     finestra.DialogResult = If(finestra.Text = "Codici non validi", DialogResult.Retry, DialogResult.OK)
                                     fase += 1
                                 ElseIf TypeOf finestra Is frmCredenziali AndAlso fase Mod 2 = 0 Then
                                     ' aperture counts only the first showing and the one after
                                     ' Retry, so a total of two means Retry reopened the window
                                     ' once.
                                     If fase = 0 Then aperture += 1
                                     Select Case fase
                                         Case 2
                                             CType(finestra, frmCredenziali).txtCodLicenza.Text = "LICENZA"
                                         Case 4
                                             CType(finestra, frmCredenziali).txtPwdLicenza.Text = "CODICE"
                                         Case 6
                                             aperture += 1
                                             fase += 1
                                             ' Cancel on the reopened window ends the licence
                                             ' request instead of looping on the refusal.
                                             Clicca(CType(finestra, frmCredenziali).bntAnnulla)
                                             Return
                                     End Select
                                     fase += 1
                                     Clicca(CType(finestra, frmCredenziali).btnOk)
                                 End If
                             End Sub)
            server.Ferma()

            Assert.Equal({"Inserire la licenza e la password per procedere",
                          "Inserire la password per procedere",
                          "Attenzione!" & Environment.NewLine & Environment.NewLine & "Codice licenza o codice attivazione non valide"}, messaggi)
            ' Retry showed the window again; the refused licence is not stored.
            Assert.Equal(2, aperture)
            Assert.Null(Registry.GetValue("HKEY_LOCAL_MACHINE\" & CHIAVE, "Licenza", Nothing))
            Assert.False(GlobalSingleton.Instance.IsLicenzaValida)
        End Using
    End Sub

    <Fact>
    Public Sub LicenzaNelRegistroRifiutataSenzaFinestraECancelTermina()
        Dim messaggi As New List(Of String)
        Dim credenzialiAperte As Boolean = False

        Using registro As New RegistroDiProva
            ' A licence and password are already stored, so no credentials window is expected and
            ' the check goes straight to the licence service.
            registro.Imposta(Registry.LocalMachine, CHIAVE, "Licenza", "LICENZA")
            registro.Imposta(Registry.LocalMachine, CHIAVE, "Password", "CODICE")
            registro.Imposta(Registry.LocalMachine, CHIAVE, "TipoDatabase", "ACCESS")
            registro.Imposta(Registry.LocalMachine, CHIAVE, "PathGB", NuovaCartella())
            Dim server As ServerStandIn = AvviaServer(NuovaCartella())
            NuovoStatoGlobale()

            EseguiSuThreadUI(AddressOf Program.Main,
                             Sub(finestra)
                                 ' If the credentials window shows anyway, it is closed and
                                 ' flagged, so the test fails on the flag rather than waiting.
                                 If TypeOf finestra Is frmCredenziali Then
                                     credenzialiAperte = True
                                     finestra.Close()
                                 ElseIf TestoMessaggio(finestra) IsNot Nothing Then
                                     messaggi.Add(finestra.Text)
                                     ' Cancel on the refusal message ends Program.Main without a
                                     ' retry.
                                     finestra.DialogResult = DialogResult.Cancel
                                 End If
                             End Sub)
            server.Ferma()

            Assert.False(credenzialiAperte)
            ' The refusal, recognised by its title, is the only message box.
            Assert.Equal({"Codici non validi"}, messaggi)
            ' Refused: the titles read an empty holder's name.
            Assert.False(GlobalSingleton.Instance.IsLicenzaValida)
            Assert.Equal("", GlobalSingleton.Instance.DesDenominazioneUtente)
        End Using
    End Sub

End Class
