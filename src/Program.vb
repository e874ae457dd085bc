' Runs the setup launcher: it finds the folder of an existing Gb.exe, reads or asks for licence
' credentials, chooses SQL Server or Access and opens the matching setup form. Control flows
' through Main in one pass: assembly resolving and logging are set up first, then the GB folder
' search, then a retry loop over licence data, then the setup form. State passes between steps and
' forms through GlobalSingleton rather than parameters. IsSqlInstallato and
' GestioneAutoRunRegistro are used only on the SQL Server branch, while ExitForzato ends the
' process early.
Imports System.IO
Imports Microsoft.Win32
Imports GBAssemblyLoader.GBAssemblyLoader
Imports System.Text


Public Class Program

    ''' <summary>
    ''' Kept at class level so that both Main and ExitForzato can remove the AssemblyResolve handler
    ''' from the same domain they added it to.
    ''' </summary>
    Private Shared currentDomain As AppDomain
    ''' <summary>
    ''' GetCommandLineArgs puts the executable path at index 0, so a length above 1 means at least
    ''' one real argument was passed.
    ''' </summary>
    Private Shared args() As String

    <STAThread> _
    Public Shared Sub Main()

        Dim parmsString As String = String.Empty

        Dim spGb() As String

        ' Set only when the folder search below must stop, either because Gb.exe was found or
        ' because a drive root was reached.
        Dim IsUscitaForzata As Boolean = False

        Dim licenza As String = String.Empty
        Dim password As String = String.Empty
        Dim tipoDataBaseDaInstallare As String = String.Empty

        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

        currentDomain = AppDomain.CurrentDomain
        ' Registered before the first use of LogService and GlobalSingleton, so any assembly the
        ' runtime cannot find is routed to GBResolveEventHandler; it is removed again in
        ' ExitForzato and at the end of Main.
        AddHandler currentDomain.AssemblyResolve, AddressOf GBResolveEventHandler

        LogService.INSTANCE.Info("*********************************************************************")
        LogService.INSTANCE.Info("***********************NUOVA ESECUZIONE******************************")

        args = System.Environment.GetCommandLineArgs()
        If args.Length >= 1 Then
            If System.Environment.MachineName.Equals("LM-DEV10", StringComparison.InvariantCultureIgnoreCase) Then
                ' On one specific development machine the download path is fixed; everywhere else
                ' it starts from the executable's own folder.
                GlobalSingleton.Instance.PathDownloads = "C:\GB\"
            Else
                GlobalSingleton.Instance.PathDownloads = My.Application.Info.DirectoryPath
            End If

            If args.Length > 1 Then
                ' CommandLineArgs omits the executable, and the arguments are joined with spaces
                ' before splitting on ";", so "a;b" "c" becomes "a;b c " and then {"a", "b c "}.
                For i As Integer = 0 To My.Application.CommandLineArgs.Count - 1
                    parmsString += My.Application.CommandLineArgs.Item(i) & " "
                Next i
                spGb = Strings.Split(parmsString, ";")
            End If
        End If
        ' The split arguments are only logged; spGb stays Nothing when no argument was given.
        If Not IsNothing(spGb) Then
            For i As Integer = LBound(spGb) To UBound(spGb)
                LogService.INSTANCE.Debug("Parms:" & CStr(i) & " -->" & spGb(i))
            Next
        End If

        ' A marker file for the cloud version stops setup at once, because ExitForzato ends the
        ' process.
        If File.Exists("C:\GB\GBcloud.gb") Then
            ExitForzato(" EXIT FORZATO SETUP - VERSIONE CLOUD")
        End If
        If GlobalSingleton.Instance.PathDownloads.Trim().Length = 0 Then
            ExitForzato(" EXIT FORZATO SETUP")
        End If



        'VERIFICA LA PRESENZA DI UNA VERSIONE GB DI GalmeTor.
        GlobalSingleton.Instance.IsGBPresente = False
        ' The search for Gb.exe begins in the download folder and climbs toward the drive root.
        GlobalSingleton.Instance.PathGbExe = GlobalSingleton.Instance.PathDownloads

        'vado a ricercare la presenza del gb sull'unità corrente fino ad arrivare e trovare il driver c
        While Not IsUscitaForzata
            ' Each pass checks the current folder and otherwise moves to its parent; a length of 3
            ' or less means a root such as "D:\", e.g. "D:\GB\Prog" moves to "D:\GB", finds Gb.exe
            ' and marks GB as present, while reaching "D:\" means not installed.
            If (My.Computer.FileSystem.FileExists(Path.Combine(GlobalSingleton.Instance.PathGbExe, "Gb.exe")) Or Len(GlobalSingleton.Instance.PathGbExe) <= 3) Then
                IsUscitaForzata = True
                If Len(GlobalSingleton.Instance.PathGbExe) > 3 Then
                    GlobalSingleton.Instance.IsGBPresente = True
                    LogService.INSTANCE.Info(" Il GB risulta già essere installato nella Path:" & GlobalSingleton.Instance.PathGbExe & ". La procedura di installazione del GB non sarà eseguita ")
                Else
                    LogService.INSTANCE.Info(" Il GB NON risulta essere installato. La procedura di installazione GB sarà scaricata ed eseguita")
                    ' When no Gb.exe was found, the GB folder comes from the registry instead; the
                    ' path gets the trailing separator because later lines append relative folders
                    ' directly to it.
                    GlobalSingleton.Instance.PathGbExe = GetPathConBarraFinale(GetPathInstallazioneGBFromRegistry)
                End If
            Else
                GlobalSingleton.Instance.PathGbExe = My.Computer.FileSystem.GetParentPath(GlobalSingleton.Instance.PathGbExe)
            End If
        End While

        ' Setup files live under the GB folder found above, and the folder is created if it is
        ' missing.
        GlobalSingleton.Instance.PathDownloads = GetPathConBarraFinale(GlobalSingleton.Instance.PathGbExe) & "Prog\GB_Setup\FilesInstallazione\"
        If Not My.Computer.FileSystem.DirectoryExists(GlobalSingleton.Instance.PathDownloads) Then
            My.Computer.FileSystem.CreateDirectory(GlobalSingleton.Instance.PathDownloads)
        End If

        ' Each pass resets the database choice and rereads the registry, so changes made by the
        ' credentials form or by a previous pass are picked up.
        Do
            GlobalSingleton.Instance.TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Non_Impostato

            ' Registry.GetValue returns Nothing when the key itself is missing and the "" default
            ' only when just the value is missing, which is why licenza is checked with IsNothing.
            licenza = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\GalmeTor S.p.A.\Shared\", "Licenza", "")
            password = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\GalmeTor S.p.A.\Shared\", "Password", "")
            tipoDataBaseDaInstallare = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\GalmeTor S.p.A.\Shared\", "TipoDatabase", "")

            If IsNothing(licenza) OrElse licenza.Length = 0 OrElse password.Length = 0 Then
                ' Fallback when the registry lacks credentials: the licence is read from
                ' Gb_Key.Mdb, the password is derived from it with GenerateKey, and the type is
                ' ACCESS unless the SQL connection file is present next to Gb.exe.
                If File.Exists(GetPathConBarraFinale(GlobalSingleton.Instance.PathGbExe) & "App\Gb_Key.Mdb") Then
                    licenza = GetLicenzaFromGb_Key()
                    password = GenerateKey(licenza)
                    tipoDataBaseDaInstallare = "ACCESS"
                    If File.Exists(GetPathConBarraFinale(GlobalSingleton.Instance.PathGbExe) & Costanti.G_NOME_FILESQLCONNECTION) Then
                        tipoDataBaseDaInstallare = "SQL_SERVER"
                    End If
                End If
            End If

            LogService.INSTANCE.Info(" Valore LICENZA da REGISTRO:" & licenza)
            ' The password is masked in the log, and only its presence is recorded.
            LogService.INSTANCE.Info(" Valore PWD da REGISTRO:" & If(String.IsNullOrEmpty(password), "", "********"))
            LogService.INSTANCE.Info(" Valore TIPO DATABASE da REGISTRO:" & tipoDataBaseDaInstallare)


            ' Application.Run blocks until the credentials form closes; the checks after it read
            ' licence state from GlobalSingleton, not from these local variables.
            If IsNothing(licenza) OrElse licenza.Length = 0 OrElse password.Length = 0 Then
                LogService.INSTANCE.Info(" APERTURA FORM CREDENZIALI")
                Application.Run(New frmCredenziali)
            Else
                LogService.INSTANCE.Info(" RECUPERO DATI LICENZA DA REGISTRO O GB_Key.Mdb ")

                GlobalSingleton.Instance.TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Non_Impostato
                GlobalSingleton.Instance.Licenza = licenza
                GlobalSingleton.Instance.LicenzaPassWord = password
                ' This flag decides further down whether SQL Server or Access is installed once
                ' the licence is valid.
                GlobalSingleton.Instance.IsLicenzaAbilitataInstallazioneDataBaseSqlServer = IsLicenzaAbilitataInstallazioneDataBaseSqlServer(GlobalSingleton.Instance.Licenza, GlobalSingleton.Instance.LicenzaPassWord)

                ' Only the values SQL_SERVER and ACCESS, in any case, select a type; any other
                ' value leaves the choice Non_Impostato.
                If tipoDataBaseDaInstallare.Equals("SQL_SERVER", StringComparison.InvariantCultureIgnoreCase) Then
                    GlobalSingleton.Instance.TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server
                End If
                If tipoDataBaseDaInstallare.Equals("ACCESS", StringComparison.InvariantCultureIgnoreCase) Then
                    GlobalSingleton.Instance.TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Ms_Access
                End If

            End If
            ' With a valid licence, the database type allowed by the licence overrides the
            ' registry value and is written back to TipoDatabase, so the next run reads it again;
            ' the key is opened for writing and created if absent.
            If GlobalSingleton.Instance.IsLicenzaValida Then
                LogService.INSTANCE.Info(" LICENZA VALIDA")

                If GlobalSingleton.Instance.IsLicenzaAbilitataInstallazioneDataBaseSqlServer Then
                    GlobalSingleton.Instance.TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server


                    Dim keyGbImpostazioni As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\GalmeTor S.p.A.\Shared\", True)

                    If keyGbImpostazioni Is Nothing Then
                        keyGbImpostazioni = Registry.LocalMachine.CreateSubKey("Software\GalmeTor S.p.A.\Shared\")
                    End If

                    keyGbImpostazioni.SetValue("TipoDatabase", "SQL_SERVER", RegistryValueKind.String)
                    keyGbImpostazioni.Close()

                Else
                    GlobalSingleton.Instance.TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Ms_Access

                    Dim keyGbImpostazioni As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\GalmeTor S.p.A.\Shared\", True)

                    If keyGbImpostazioni Is Nothing Then
                        keyGbImpostazioni = Registry.LocalMachine.CreateSubKey("Software\GalmeTor S.p.A.\Shared\")
                    End If

                    keyGbImpostazioni.SetValue("TipoDatabase", "ACCESS", RegistryValueKind.String)
                    keyGbImpostazioni.Close()

                End If

                Exit Do

            End If

            ' Present but invalid credentials show the Retry/Cancel box, and Retry repeats the
            ' loop; empty credentials leave the loop without asking.
            If GlobalSingleton.Instance.Licenza.Length > 0 AndAlso GlobalSingleton.Instance.LicenzaPassWord.Length > 0 Then
                LogService.INSTANCE.Info(" LICENZA NON VALIDA")
            Else
                Exit Do
            End If

        Loop While MessageBox.Show("Attenzione!" & Environment.NewLine & Environment.NewLine & _
                                       "Codice licenza o codice attivazione non valide", _
                                       "Codici non validi", _
                                       MessageBoxButtons.RetryCancel, _
                                       MessageBoxIcon.Exclamation) = DialogResult.Retry

        ' Setup continues only with licence, password and a chosen type; Cancel or empty
        ' credentials skip straight to the exit below.
        If GlobalSingleton.Instance.Licenza.Length > 0 AndAlso GlobalSingleton.Instance.LicenzaPassWord.Length > 0 AndAlso GlobalSingleton.Instance.TipoArchiviDaInstallareScelto <> Costanti.EnumTipoArchiviDaInstallare.Non_Impostato Then

            If GlobalSingleton.Instance.TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server Then
                LogService.INSTANCE.Info(" LICENZA VALIDA INSTALLAZIONE SQL AVVIATA")
                'start form sqlsetup
                GlobalSingleton.Instance.StepInstallazione = Costanti.EnumStepInstallazione.TIPO_INSTALLAZIONE

                'questa gestione credo debba essere fatta nel sottosistema solo in caso di versione singola e non server quindi questa gestione non deve essere fatta su lsetup ma sul sottosistema e solo in caso di isSingleUser
                If Not IsSqlInstallato() Then
                    GestioneAutoRunRegistro()
                Else
                    LogService.INSTANCE.Info(" SQL SERVER INSTALLATO ")
                End If

                LogService.INSTANCE.Info(" APERTURA FORM SQLSETUP ")
                Application.Run(New frmSqlSetup)
            Else
                ' The Access branch is entered for any chosen type other than SQL Server, so
                ' validity is checked again here.
                If GlobalSingleton.Instance.IsLicenzaValida Then
                    GlobalSingleton.Instance.StepInstallazione = Costanti.EnumStepInstallazione.TIPO_INSTALLAZIONE
                    LogService.INSTANCE.Info(" LICENZA VALIDA INSTALLAZIONE ACCESS AVVIATA")

                    LogService.INSTANCE.Info(" APERTURA FORM ACCESS_SETUP ")
                    Application.Run(New frmAccessSetup)
                End If

            End If


        End If

        LogService.INSTANCE.Info(" EXIT SQLSETUP")
        ' The normal exit path also removes the resolve handler before ending the message loop
        ' thread.
        RemoveHandler currentDomain.AssemblyResolve, AddressOf GBResolveEventHandler

        System.Windows.Forms.Application.ExitThread()

    End Sub

    ''' <summary>
    ''' Any exception while locating the SQL executable counts as not installed, as does an empty
    ''' path.
    ''' </summary>
    Private Shared Function IsSqlInstallato() As Boolean

        Try
            Dim pathFullNameSql As String = GetPathExeSql()

            If Len(pathFullNameSql) > 0 And My.Computer.FileSystem.FileExists(pathFullNameSql) Then
                Return True
            End If
        Catch ex As Exception
        End Try

        Return False
    End Function

    ''' <summary>
    ''' End terminates the process immediately, so the handler is removed first and nothing after
    ''' the call in Main runs.
    ''' </summary>
    Private Shared Sub ExitForzato(ByVal msg As String)
        Try
            LogService.INSTANCE.Info(msg)
            RemoveHandler currentDomain.AssemblyResolve, AddressOf GBResolveEventHandler
            End
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' On the first run without SQL Server, it adds a Run entry that restarts this executable after
    ''' a reboot, offers the restart and then ends the process; on a later run with the entry
    ''' present it deletes the entry and returns so setup can continue.
    ''' </summary>
    Private Shared Sub GestioneAutoRunRegistro()

        Dim sbMessaggio As New Text.StringBuilder
        Try
            If Not File.Exists(GetPathExeSql()) Then 'l'installazione di sql non è ancora stata tentata
                If Not IsAutoRunImpostatoSuRegistro() Then
                    LogService.INSTANCE.Info("Chiave su registro non presente la scrivo")
                    'scrittura chiave su registro
                    Dim keyRunOnce As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", True)

                    ' The Run value points to this executable, named after Costanti.G_TITOLO, in
                    ' the application folder.
                    keyRunOnce.SetValue("GalmeTor.TorreZa", _
                    GetPathConBarraFinale(My.Application.Info.DirectoryPath) & Costanti.G_TITOLO & ".exe", RegistryValueKind.String)
                    keyRunOnce.Close()

                    LogService.INSTANCE.Info("Chiave scritta su registro")

                    sbMessaggio.AppendLine("Per completare l'installazione è necessario eseguire il riavvio del sistema.")
                    sbMessaggio.AppendLine("Riavviare il sistema ora?")

                    ' Both answers are followed by End, so the process stops whether or not the
                    ' restart is started.
                    If MessageBox.Show(sbMessaggio.ToString, Costanti.G_TITOLO, _
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                        MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                        LogService.INSTANCE.Info("Shutdown immediato")
                        ' Shell starts the shutdown command without waiting for it.
                        Shell("Shutdown -r ")
                    Else
                        MessageBox.Show("L'installazione di MS SQL Server 2014 Express sarà completata al prossimo riavvio del sistema.", _
                                   Costanti.G_TITOLO, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        LogService.INSTANCE.Info("Completamento installazione al prossimo riavvio")

                    End If

                    End

                Else
                    LogService.INSTANCE.Info("Chiave su registro presente la elimino")

                    ' DeleteValue with False does not throw when the value is already gone, and
                    ' Using closes the key.
                    Using keyRun As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", True)
                        keyRun.DeleteValue("GalmeTor.TorreZa", False)
                    End Using

                    LogService.INSTANCE.Info("Chiave su registro eliminata")

                End If

            End If

        Catch ex As Exception
            ' Errors are only logged, so a registry failure never stops setup.
            LogService.INSTANCE.Errore(ex.Message)
            LogService.INSTANCE.Errore(ex.StackTrace)
        End Try

    End Sub



End Class
