Imports System.Net
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

' The tests share the program's singletons, the registry and the UI: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests set up as the program would find it: a fresh GlobalSingleton and engine, folders,
''' the stand-in server, registry values put back afterwards, and a UI thread whose windows and
''' message boxes a test answers.
''' </summary>
Friend Module Ambiente

    Public ReadOnly CartellaTest As String = AppDomain.CurrentDomain.BaseDirectory

    Public Function NuovaCartella() As String
        Dim cartella As String = Path.Combine(Path.GetTempPath(), "gbsetup-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(cartella)
        Return cartella
    End Function

    ''' <summary>
    ''' A new GlobalSingleton and a new install engine, as at the program's start.
    ''' </summary>
    Public Sub NuovoStatoGlobale()
        GetType(GlobalSingleton).GetField("_instance", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        ModMain.G_doInstall = New DoInstall()
    End Sub

    ''' <summary>
    ''' GlobalSingleton as a valid licence leaves it when Program.Main goes on past the check, with
    ''' the GB folder (absolute, not yet holding GB) recorded as Program.Main sets it.
    ''' </summary>
    Public Sub StatoDopoLicenzaValida(ByVal tipo As Costanti.EnumTipoArchiviDaInstallare, ByVal cartellaGb As String)
        NuovoStatoGlobale()
        With GlobalSingleton.Instance
            .Licenza = "LICENZA-DI-PROVA"
            .LicenzaPassWord = "CODICE-DI-PROVA"
            .IsLicenzaValida = True
            .DesDenominazioneUtente = "Utente di prova"
            .IsLicenzaAbilitataInstallazioneDataBaseSqlServer = (tipo = Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server)
            .TipoArchiviDaInstallareScelto = tipo
            .StepInstallazione = Costanti.EnumStepInstallazione.TIPO_INSTALLAZIONE
            .IsGBPresente = False
            .PathGbExe = cartellaGb
            .PathDownloads = GetPathConBarraFinale(.PathGbExe) & "Prog\GB_Setup\FilesInstallazione\"
            .NomeInstanzaSqlToCreate = "GBTEST" & Guid.NewGuid().ToString("N").Substring(0, 6)
        End With
        Directory.CreateDirectory(GlobalSingleton.Instance.PathDownloads)
    End Sub

    ''' <summary>
    ''' The served folder of stubs/lay-out-served-folder.sh, laid out once.
    ''' </summary>
    Public ReadOnly Property CartellaServita As String
        Get
            Static cartella As String = Nothing
            If cartella Is Nothing Then
                cartella = NuovaCartella()
                Dim script As String = Path.GetFullPath(Path.Combine(CartellaTest, "..", "..", "..", "..", "stubs", "lay-out-served-folder.sh"))
                Using pro As Process = Process.Start(New ProcessStartInfo("bash", """" & script & """ """ & cartella & """") With {.UseShellExecute = False})
                    pro.WaitForExit()
                    Assert.Equal(0, pro.ExitCode)
                End Using
            End If
            Return cartella
        End Get
    End Property

    ''' <summary>
    ''' The licence and download server stand-in on a free port; the licence URL and the proxy of
    ''' the downloads point at it, as README's start does.
    ''' </summary>
    Public Function AvviaServer(ByVal cartella As String) As ServerStandIn
        Dim server As New ServerStandIn(0, cartella)
        server.Avvia()
        Global.GalmeTor.TorreZa.My.MySettings.Default("GalmeTor_TorreZa_it_galmetor_www_wsAccessoDatiF4") = "http://127.0.0.1:" & server.Porta & "/wsAccessoDatiF4.asmx"
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & server.Porta)
        Return server
    End Function

    ''' <summary>
    ''' The registry of a Windows machine with the packages the archives need, as README's start
    ''' sets it, and the Run key.
    ''' </summary>
    Public Sub PacchettiPresenti(ByVal registro As RegistroDiProva)
        registro.Imposta(Registry.ClassesRoot, "Microsoft.ACE.OLEDB.12.0", "", "Microsoft.ACE.OLEDB.12.0")
        registro.Imposta(Registry.LocalMachine, "SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers", "SQL Server Native Client 11.0", "Installed")
        registro.Proteggi(Registry.LocalMachine, "SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run").Close()
    End Sub

    ''' <summary>
    ''' Records and answers a message box; False for any other window.
    ''' </summary>
    Public Function RispondiMessaggio(ByVal finestra As Form, ByVal messaggi As List(Of String), ByVal risposta As DialogResult) As Boolean
        Dim testo As String = TestoMessaggio(finestra)
        If testo Is Nothing Then Return False
        messaggi.Add(testo)
        finestra.DialogResult = risposta
        Return True
    End Function

    ''' <summary>
    ''' Clicks a button after the timer's tick, so a dialog the click opens does not run inside it.
    ''' </summary>
    Public Sub Clicca(ByVal pulsante As Button)
        pulsante.BeginInvoke(New Action(AddressOf pulsante.PerformClick))
    End Sub

    ''' <summary>
    ''' The text of a message box, Nothing for any other window.
    ''' </summary>
    Public Function TestoMessaggio(ByVal finestra As Form) As String
        If finestra.GetType().Name <> "MessageBoxForm" Then Return Nothing
        Return CStr(finestra.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(finestra))
    End Function

    ' One UI thread for every test, as in the program: Mono's WinForms marshals onto the thread
    ' that first used it.
    Private ReadOnly _azioniUI As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private _threadUI As Thread

    ''' <summary>
    ''' Runs the action on the UI thread, as Program.Main runs, while a timer hands every open
    ''' window to the test's automation, which answers it. Fails on a window left open past the
    ''' timeout.
    ''' </summary>
    Public Sub EseguiSuThreadUI(ByVal azione As Action, ByVal automazione As Action(Of Form), Optional ByVal secondi As Integer = 120)
        If _threadUI Is Nothing Then
            _threadUI = New Thread(Sub()
                                       SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                       For Each eseguire As Action In _azioniUI.GetConsumingEnumerable()
                                           eseguire()
                                       Next
                                   End Sub) With {.IsBackground = True}
            _threadUI.SetApartmentState(ApartmentState.STA)
            _threadUI.Start()
        End If
        Dim errore As Exception = Nothing
        Dim fatto As New ManualResetEventSlim
        _azioniUI.Add(Sub()
                          Dim timer As New Windows.Forms.Timer With {.Interval = 150}
                          AddHandler timer.Tick, Sub()
                                                     For Each finestra As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                         If finestra.Visible Then automazione(finestra)
                                                     Next
                                                 End Sub
                          timer.Start()
                          Try
                              azione()
                          Catch ex As Exception
                              errore = ex
                          Finally
                              timer.Dispose()
                              ' Takes the quit messages of Application.ExitThread, which would end the next dialogs.
                              For i As Integer = 1 To 5
                                  Application.DoEvents()
                              Next
                              fatto.Set()
                          End Try
                      End Sub)
        If Not fatto.Wait(secondi * 1000) Then
            Throw New TimeoutException("La finestra non si è chiusa entro " & secondi & " secondi.")
        End If
        If errore IsNot Nothing Then Throw New Exception(errore.Message, errore)
    End Sub

    ''' <summary>
    ''' Waits for a file that another process writes.
    ''' </summary>
    Public Function AttendiFile(ByVal percorso As String) As Boolean
        For i As Integer = 1 To 100
            If File.Exists(percorso) Then Return True
            Thread.Sleep(100)
        Next
        Return False
    End Function

End Module

''' <summary>
''' Registry values and keys a test writes, put back as they were when it is disposed.
''' </summary>
Friend Class RegistroDiProva
    Implements IDisposable

    Private ReadOnly _ripristini As New List(Of Action)

    ''' <summary>
    ''' Sets a value, or deletes it when valore is Nothing; the key is created when missing.
    ''' </summary>
    Public Sub Imposta(ByVal radice As RegistryKey, ByVal chiave As String, ByVal nome As String, ByVal valore As Object)
        Proteggi(radice, chiave)
        Using k As RegistryKey = radice.CreateSubKey(chiave)
            Dim precedente As Object = k.GetValue(nome)
            _ripristini.Add(Sub()
                                Using kr As RegistryKey = radice.OpenSubKey(chiave, True)
                                    If kr Is Nothing Then Return
                                    If precedente Is Nothing Then kr.DeleteValue(nome, False) Else kr.SetValue(nome, precedente)
                                End Using
                            End Sub)
            If valore Is Nothing Then k.DeleteValue(nome, False) Else k.SetValue(nome, valore)
        End Using
    End Sub

    ''' <summary>
    ''' A key that the program may create: when it is missing now, it is deleted afterwards from its
    ''' first missing parent on.
    ''' </summary>
    Public Sub Proteggi(ByVal radice As RegistryKey, ByVal chiave As String)
        Dim parti() As String = chiave.TrimEnd("\"c).Split("\"c)
        For i As Integer = 1 To parti.Length
            Dim parziale As String = String.Join("\", parti.Take(i))
            Using k As RegistryKey = radice.OpenSubKey(parziale)
                If k Is Nothing Then
                    _ripristini.Add(Sub() radice.DeleteSubKeyTree(parziale, False))
                    Exit For
                End If
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Deletes a key that a Windows machine may lack; it is created again afterwards.
    ''' </summary>
    Public Sub Rimuovi(ByVal radice As RegistryKey, ByVal chiave As String)
        Using k As RegistryKey = radice.OpenSubKey(chiave)
            If k Is Nothing Then Return
        End Using
        radice.DeleteSubKeyTree(chiave)
        _ripristini.Add(Sub() radice.CreateSubKey(chiave).Close())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _ripristini.Reverse()
        For Each ripristino As Action In _ripristini
            ripristino()
        Next
    End Sub

End Class
