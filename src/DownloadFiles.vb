Imports System.ComponentModel
Imports System.Net

''' <summary>
''' Downloads the installer's files one at a time over HTTP and blocks until each one finishes.
''' Per-file progress and outcome are kept in GlobalSingleton.Instance.FilesToDownloads. Entries
''' that end interrupted or incorrect get exactly one more attempt; if they still fail, their files
''' are deleted.
''' </summary>
Public Class DownloadFiles

    ''' <summary>
    ''' Handlers receive the shared GbEventArgs instance that DownloadAllFiles resets and re-labels
    ''' before each file, so they should read it during the call rather than keep it.
    ''' </summary>
    Public Delegate Sub SplashFormEventHandler(ByVal e As GbEventArgs)

    ''' <summary>
    ''' Carries WebClient's ProgressPercentage for the file currently downloading, so the value
    ''' starts again from 0 with each new file.
    ''' </summary>
    Public Event UpdateProgress(ByVal e As Integer)
    Public Event SplashFormEvent As SplashFormEventHandler

    ''' <summary>
    ''' Started in DownloadFile before each transfer and reset in Completed when that transfer ends.
    ''' </summary>
    Private sw As Stopwatch = New Stopwatch()
    ''' <summary>
    ''' Handshake between the wait loops in DownloadAllFiles and Completed. It is cleared before
    ''' each download starts, and Completed sets it whether the transfer succeeded, failed or was
    ''' cancelled.
    ''' </summary>
    Private _DownloadsCompleted As Boolean = False
    ''' <summary>
    ''' Key into FilesToDownloads for the transfer in progress; both callbacks use it to find the
    ''' entry to update. It must be set before DownloadFile is called, and because there is a single
    ''' field, only one transfer at a time can be tracked correctly.
    ''' </summary>
    Private _NomeFileInDownloading As String = ""

    ''' <summary>
    ''' Gates the downloads needed only when the chosen archive type is Ms_Sql_Server.
    ''' </summary>
    Private ReadOnly Property IsArchiviSqlServer As Boolean
        Get
            Return (GlobalSingleton.Instance.TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server)

        End Get

    End Property

    ''' <summary>
    ''' Updates the current file's byte counts only if its key is already in FilesToDownloads, then
    ''' forwards the percentage. For example, 512 of 2048 bytes gives 25.
    ''' </summary>
    Private Sub ProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)

        If GlobalSingleton.Instance.FilesToDownloads.ContainsKey(_NomeFileInDownloading) Then
            GlobalSingleton.Instance.FilesToDownloads.Item(_NomeFileInDownloading).TotalBytesToReceive = e.TotalBytesToReceive
            GlobalSingleton.Instance.FilesToDownloads.Item(_NomeFileInDownloading).BytesReceived = e.BytesReceived
        End If

        RaiseEvent UpdateProgress(e.ProgressPercentage)

    End Sub

    ''' <summary>
    ''' Handles the end of a transfer, recording whether it was interrupted so the retry and cleanup
    ''' passes in DownloadAllFiles can act on it.
    ''' </summary>
    Private Sub Completed(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

        sw.Reset()

        ' Set for every outcome so the waiting loop ends even after a cancellation or an error.
        ' The outcome itself is kept in DownloadInterrotto.
        _DownloadsCompleted = True

        ' A cancellation or any error marks the entry as interrupted. A clean finish clears the
        ' flag, which matters on the retry: the same key arrives here a second time with the flag
        ' still True from the first attempt.
        If e.Cancelled Or Not (IsNothing(e.Error)) Then

            If GlobalSingleton.Instance.FilesToDownloads.ContainsKey(_NomeFileInDownloading) Then
                GlobalSingleton.Instance.FilesToDownloads.Item(_NomeFileInDownloading).DownloadInterrotto = True
            End If
            LogService.INSTANCE.Debug(GetCurrentMethod() + " --> Download interrotto file:" & _NomeFileInDownloading)

        Else

            If GlobalSingleton.Instance.FilesToDownloads.ContainsKey(_NomeFileInDownloading) Then
                GlobalSingleton.Instance.FilesToDownloads.Item(_NomeFileInDownloading).DownloadInterrotto = False
            End If
            LogService.INSTANCE.Debug(GetCurrentMethod() + " --> Download completato file:" & _NomeFileInDownloading)

        End If

    End Sub

    ''' <summary>
    ''' Starts an asynchronous download and returns immediately. The result arrives later through
    ''' Completed and ProgressChanged, which are wired up before the transfer starts so no early
    ''' event is missed.
    ''' </summary>
    Private Sub DownloadFile(ByVal urlAddress As String, ByVal location As String)

        Using webClient As New WebClient()
            AddHandler webClient.DownloadFileCompleted, New AsyncCompletedEventHandler(AddressOf Completed)
            AddHandler webClient.DownloadProgressChanged, New DownloadProgressChangedEventHandler(AddressOf ProgressChanged)


            ' The variable that will be holding the url address (making sure it starts with http://)
            Dim URL As Uri = If(urlAddress.StartsWith("http://", StringComparison.OrdinalIgnoreCase), _
                 New Uri(urlAddress), New Uri("http://" + urlAddress))
            ' Start the stopwatch which we will be using to calculate the download speed
            sw.Start()

            ' Only exceptions thrown while starting the transfer are caught here. Errors that
            ' happen during the transfer reach Completed through e.Error instead.
            Try
                ' Start downloading the file

                webClient.DownloadFileAsync(URL, location)

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Builds the download list, fetches each file that is not already on disk, retries once every
    ''' entry flagged interrupted or incorrect, and then deletes whatever still fails. Returns KO if
    ''' any entry remains flagged or an unexpected exception escapes, and OK otherwise.
    ''' </summary>
    Public Function DownloadAllFiles() As Costanti.EnumEsitoOperazione

        Dim lsFilesToDownloads As New List(Of FileToDownload)

        ' Counts the files processed in the first pass, skipped ones included, for the "(i/N)"
        ' status text.
        Dim i As Integer = 0
        ' Incremented alongside every Add so it matches the list size. The most it can reach is
        ' 24: 20 base files, 2 for the SQL-server choice, 1 engine package and 1 client package.
        Dim NumFilesToDwnload As Int16 = 0

        Dim args As New GbEventArgs

        Try

            ' The application and update files are fetched only when IsGBPresente is False; the
            ' prerequisite checks below run in every case.
            If GlobalSingleton.Instance.IsGBPresente = False Then

                ' Each entry is built from a key name, a local target path and a URL. The zip
                ' archives here are saved under PathDownloads with their names unchanged.
                lsFilesToDownloads.Add(New FileToDownload("app.zip", GlobalSingleton.Instance.PathDownloads & "app.zip", String.Format("http://{0}{1}", "www.download-server.example/setup/", "app.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("lib.zip", GlobalSingleton.Instance.PathDownloads & "lib.zip", String.Format("http://{0}{1}", "www.download-server.example/setup/", "lib.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("Gb_Ana_Sorg.Mdb.zip", GlobalSingleton.Instance.PathDownloads & "Gb_Ana_Sorg.Mdb.zip", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/App/Base/", "Gb_Ana_Sorg.Mdb.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("Gb_Front_Sorg.Mdb.zip", GlobalSingleton.Instance.PathDownloads & "Gb_Front_Sorg.Mdb.zip", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/App/Base/", "Gb_Front_Sorg.Mdb.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("Gb_Cont_Sorg.Mdb.zip", GlobalSingleton.Instance.PathDownloads & "Gb_Cont_Sorg.Mdb.zip", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/App/Base/", "Gb_Cont_Sorg.Mdb.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("Gb_Com_Sorg.Mdb.zip", GlobalSingleton.Instance.PathDownloads & "Gb_Com_Sorg.Mdb.zip", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/App/Base/", "Gb_Com_Sorg.Mdb.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("GbCheckDatabase.exe.zip", GlobalSingleton.Instance.PathDownloads & "GbCheckDatabase.exe.zip", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/", "GbCheckDatabase.exe.zip")))
                NumFilesToDwnload += 1

                ' File da update
                lsFilesToDownloads.Add(New FileToDownload("update.exe", GlobalSingleton.Instance.PathGbExe & "Update.exe", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "update.exe")))
                NumFilesToDwnload += 1

                ' These archives are saved into PathGbExe under a name without the .zip suffix,
                ' e.g. "ADODB.dll.zip" is stored as "ADODB.dll", so whatever reads them must
                ' expect that name.
                lsFilesToDownloads.Add(New FileToDownload("ADODB.dll.zip", GlobalSingleton.Instance.PathGbExe & "ADODB.dll", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "ADODB.dll.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("AxInterop.InetCtlsObjects.dll.zip", GlobalSingleton.Instance.PathGbExe & "AxInterop.InetCtlsObjects.dll", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "AxInterop.InetCtlsObjects.dll.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("AxInterop.MSComCtl2.dll.zip", GlobalSingleton.Instance.PathGbExe & "AxInterop.MSComCtl2.dll", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "AxInterop.MSComCtl2.dll.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("AxInterop.MSWinsockLib.dll.zip", GlobalSingleton.Instance.PathGbExe & "AxInterop.MSWinsockLib.dll", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "AxInterop.MSWinsockLib.dll.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("ICSharpCode.SharpZipLib.dll.zip", GlobalSingleton.Instance.PathGbExe & "ICSharpCode.SharpZipLib.dll", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "ICSharpCode.SharpZipLib.dll.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("Interop.InetCtlsObjects.dll.zip", GlobalSingleton.Instance.PathGbExe & "Interop.InetCtlsObjects.dll", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "Interop.InetCtlsObjects.dll.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("Interop.MSComCtl2.dll.zip", GlobalSingleton.Instance.PathGbExe & "Interop.MSComCtl2.dll", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "Interop.MSComCtl2.dll.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("Interop.MSWinsockLib.dll.zip", GlobalSingleton.Instance.PathGbExe & "Interop.MSWinsockLib.dll", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "Interop.MSWinsockLib.dll.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("Interop.Scripting.dll.zip", GlobalSingleton.Instance.PathGbExe & "Interop.Scripting.dll", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "Interop.Scripting.dll.zip")))
                NumFilesToDwnload += 1


                lsFilesToDownloads.Add(New FileToDownload("Update.exe.config.zip", GlobalSingleton.Instance.PathGbExe & "Update.exe.config", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "Update.exe.config.zip")))
                NumFilesToDwnload += 1

                lsFilesToDownloads.Add(New FileToDownload("Update.pdb.zip", GlobalSingleton.Instance.PathGbExe & "Update.pdb", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "Update.pdb.zip")))
                NumFilesToDwnload += 1


                lsFilesToDownloads.Add(New FileToDownload("Update.XmlSerializers.dll.zip", GlobalSingleton.Instance.PathGbExe & "Update.XmlSerializers.dll", String.Format("http://{0}{1}", "www.download-server.example/ftpnet/-update-/", "Update.XmlSerializers.dll.zip")))
                NumFilesToDwnload += 1


            End If

            ' Choosing the SQL-server archive type adds two packages saved under PathDownloads.
            If IsArchiviSqlServer Then
                lsFilesToDownloads.Add(New FileToDownload("DatabaseBrowserPortable.paf.exe", GlobalSingleton.Instance.PathDownloads & "DatabaseBrowserPortable.paf.exe", String.Format("http://{0}{1}", "www.download-server.example/Servizio/", "InstallazioneSQLServer2014/DatabaseBrowserPortable.paf.exe")))
                NumFilesToDwnload += 1
            End If

            If IsArchiviSqlServer Then
                lsFilesToDownloads.Add(New FileToDownload("InstallazioneSQLServer2014/SQLEXPR_2014_x86_ENU_SP2.exe", GlobalSingleton.Instance.PathDownloads & "SQLEXPR_2014_x86_ENU_SP2.exe", String.Format("http://{0}{1}", "www.download-server.example/Servizio/", "InstallazioneSQLServer2014/SQLEXPR_2014_x86_ENU_SP2.exe")))
                NumFilesToDwnload += 1
            End If

            ' The engine package is added only when Ace12SuRegistro returns False. It is saved
            ' under PathFissaServizio, which is created below if it is missing.
            If Ace12SuRegistro() = False Then
                lsFilesToDownloads.Add(New FileToDownload("AccessDatabaseEngine.exe", GlobalSingleton.Instance.PathFissaServizio & "AccessDatabaseEngine.exe", String.Format("http://{0}{1}", "www.download-server.example/Servizio/", "AccessDatabaseEngine.exe")))
                NumFilesToDwnload += 1
            End If


            If IsArchiviSqlServer Then
                If SqlncliSuRegistro() = False Then
                    ' Environment.Is64BitOperatingSystem picks which package to download, but both
                    ' are saved as "sqlncli.msi", so later steps find the same local path on
                    ' either architecture.
                    If Environment.Is64BitOperatingSystem Then
                        lsFilesToDownloads.Add(New FileToDownload("sqlncli_x64.msi", GlobalSingleton.Instance.PathFissaServizio & "sqlncli.msi", String.Format("http://{0}{1}", "www.download-server.example/Servizio/", "InstallazioneSQLServer2014/sqlncli_x64.msi")))
                    Else
                        lsFilesToDownloads.Add(New FileToDownload("sqlncli_x86.msi", GlobalSingleton.Instance.PathFissaServizio & "sqlncli.msi", String.Format("http://{0}{1}", "www.download-server.example/Servizio/", "InstallazioneSQLServer2014/sqlncli_x86.msi")))
                    End If
                    NumFilesToDwnload += 1
                End If
            End If

            LogService.INSTANCE.Debug(GetCurrentMethod() + " --> INIZIO")

            ' Only PathFissaServizio is created here; PathDownloads and PathGbExe must already
            ' exist for the files aimed at them.
            If Not My.Computer.FileSystem.DirectoryExists(GlobalSingleton.Instance.PathFissaServizio) Then
                CreaStrutturaDirectory(GlobalSingleton.Instance.PathFissaServizio)
            End If

            LogService.INSTANCE.Debug(GetCurrentMethod() + " --> N. File downloads:" & lsFilesToDownloads.Count)

            For Each fileToDown As FileToDownload In lsFilesToDownloads

                Try

                    i += 1
                    ' Cleared before each start so a True left over from the previous file cannot
                    ' end the wait loop at once.
                    _DownloadsCompleted = False
                    ' One args object is reused for every event; Reset clears the previous file's
                    ' data before the new status text is set.
                    args.DatiEventArgs.Reset(Costanti.EnumStepInstallazione.DOWNLOAD_FILES)
                    args.DatiEventArgs.UpdateInfo = String.Format("Download file {0} in corso. ({1}/{2})", fileToDown.GetNomeFileDown, i, NumFilesToDwnload)

                    RaiseEvent SplashFormEvent(args)

                    ' A file already present counts as done whatever its contents. It is not added
                    ' to FilesToDownloads, so the retry and cleanup passes never touch it.
                    If My.Computer.FileSystem.FileExists(fileToDown.NomeFileLocale) Then

                        LogService.INSTANCE.Debug(GetCurrentMethod() + " --> File '" & fileToDown.NomeFileLocale & "' già scaricato ")

                        Continue For
                    Else
                        ' The entry must exist before the transfer starts, because the callbacks
                        ' look it up by key. Dictionary.Add throws if the key is already there,
                        ' and the Catch below then logs the error and moves on to the next file.
                        GlobalSingleton.Instance.FilesToDownloads.Add(fileToDown.NomeFile, New FileInfoProperties(fileToDown.NomeFileLocale))
                        _NomeFileInDownloading = fileToDown.NomeFile
                        DownloadFile(fileToDown.UrlFile, fileToDown.NomeFileLocale)
                        ' The URL is stored on the entry because the retry pass works only from
                        ' FilesToDownloads and no longer has the list.
                        GlobalSingleton.Instance.FilesToDownloads.Item(fileToDown.NomeFile).UrlFile = fileToDown.UrlFile

                        ' Pumps the message queue so WebClient's completion callback can run and
                        ' set the flag. The loop has no timeout; it ends only when Completed runs.
                        Do
                            Application.DoEvents()
                        Loop Until _DownloadsCompleted

                    End If

                Catch ex As Exception

                    ' A failure on one file is logged and the loop continues with the others.
                    LogService.INSTANCE.Debug(GetCurrentMethod() + " --> ERRORE durante download file '" & fileToDown.GetNomeFileDown & "' -> " & ex.Message & " " & ex.StackTrace)

                End Try

            Next


            ' The counter is reused as the number of entries needing a retry, for the second-pass
            ' status text; e.g. 2 flagged entries gives N = 2.
            NumFilesToDwnload = GlobalSingleton.Instance.NumFilesToReDownloads


            ' Verifico i file che non hanno eseguito il download
            For Each item As KeyValuePair(Of String, FileInfoProperties) In GlobalSingleton.Instance.FilesToDownloads

                ' An entry qualifies if either flag is set; DownloadInterrotto comes from
                ' Completed.
                If item.Value.DownloadInterrotto Or item.Value.FileNonCorretto Then

                    Try

                        LogService.INSTANCE.Debug(GetCurrentMethod() + " --> ERRORE file '" & item.Value.PathToSave & "' non completamente scaricato.Il file è stato eliminato ")

                        ' Any partial file is removed so the retry writes the target from scratch.
                        If My.Computer.FileSystem.FileExists(item.Value.PathToSave) Then
                            My.Computer.FileSystem.DeleteFile(item.Value.PathToSave)
                        End If

                        _DownloadsCompleted = False
                        args.DatiEventArgs.Reset(Costanti.EnumStepInstallazione.DOWNLOAD_FILES)
                        args.DatiEventArgs.UpdateInfo = String.Format("Download seconda volta del file {0} in corso. ({1}/{2})", item.Key, i, NumFilesToDwnload)

                        RaiseEvent SplashFormEvent(args)

                        ' The same key is reused so Completed overwrites this entry's
                        ' DownloadInterrotto with the outcome of the retry.
                        _NomeFileInDownloading = item.Key

                        DownloadFile(item.Value.UrlFile, item.Value.PathToSave)

                        Do
                            Application.DoEvents()
                        Loop Until _DownloadsCompleted

                    Catch ex As Exception
                        LogService.INSTANCE.Debug(GetCurrentMethod() + " --> ERRORE durante secondo download file '" & item.Key & "' -> " & ex.Message & " " & ex.StackTrace)
                    End Try

                End If

            Next


            ' OK is assumed first and downgraded to KO by the loop below.
            DownloadAllFiles = Costanti.EnumEsitoOperazione.OK


            ' se un file ancora non è stato scaricato lo elimino
            For Each item As KeyValuePair(Of String, FileInfoProperties) In GlobalSingleton.Instance.FilesToDownloads

                ' After the single retry, any entry still flagged fails the whole operation.
                ' Deleting its file means the FileExists check on the next run will not skip it,
                ' so it gets downloaded again.
                If item.Value.DownloadInterrotto Or item.Value.FileNonCorretto Then

                    DownloadAllFiles = Costanti.EnumEsitoOperazione.KO

                    LogService.INSTANCE.Debug(GetCurrentMethod() + " --> ERRORE file '" & item.Value.PathToSave & "' non completamente scaricato.Il file è stato eliminato ")

                    If My.Computer.FileSystem.FileExists(item.Value.PathToSave) Then
                        My.Computer.FileSystem.DeleteFile(item.Value.PathToSave)
                    End If

                End If

            Next

            LogService.INSTANCE.Debug(GetCurrentMethod() + " --> EXIT")

        Catch ex As Exception
            ' Any unexpected exception, such as one from building the list, is logged and turned
            ' into KO rather than propagating.
            LogService.INSTANCE.Debug(GetCurrentMethod() + " --> ERRORE " & ex.Message & " " & ex.StackTrace)
            DownloadAllFiles = Costanti.EnumEsitoOperazione.KO
        End Try

    End Function

End Class
