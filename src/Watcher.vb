Imports System.IO

Public Class Watcher

    Shared RwlFrontManager As New System.Threading.ReaderWriterLock()

    Sub New()

    End Sub

    ''' <summary>
    ''' Only the folder of the given file is used, so any .log file in that folder raises events.
    ''' </summary>
    Sub Run(ByVal fileDaControllare As String)
        Dim Watcher As New System.IO.FileSystemWatcher()
        Try
            LogService.INSTANCE.Debug(GetCurrentMethod() & " --> " & "INIZIO " & "File da controllare:" & fileDaControllare)

            'Set the path of the file to be monitored.
            Watcher.Path = Path.GetDirectoryName(fileDaControllare)

            'Set a value that determines if the watcher
            'looks at subdirectories within the specified path.
            Watcher.IncludeSubdirectories = False

            'Set the NotifyFilter property to determine 
            'which type of changes to watch for.
            Watcher.NotifyFilter = NotifyFilters.FileName Or NotifyFilters.DirectoryName Or NotifyFilters.LastWrite Or NotifyFilters.LastAccess

            'We are only watching for changes to log files.
            Watcher.Filter = "*.log"

            'Set the function that is called when a change occurs.
            AddHandler Watcher.Created, AddressOf OnChanged
            AddHandler Watcher.Changed, AddressOf OnChanged

            'Begin watching for changes.
            Watcher.EnableRaisingEvents = True
            LogService.INSTANCE.Debug(GetCurrentMethod() & " --> EXIT")

        Catch ex As Exception
            ' Errors are only logged, so the caller cannot tell that watching never started.
            LogService.INSTANCE.Debug(GetCurrentMethod() & " --> " & "ERROR " & ex.Message & " - " & ex.StackTrace)
        End Try

    End Sub

    Private Sub OnChanged(ByVal source As Object, ByVal e As FileSystemEventArgs)
        Try
            ' Waits with no timeout. The lock is Shared, so change events raised on pool threads
            ' by any watcher run one at a time.
            RwlFrontManager.AcquireWriterLock(-1)

            LogService.INSTANCE.Debug(GetCurrentMethod() & " --> " & "INIZIO")
            If e.ChangeType = WatcherChangeTypes.Created Or e.ChangeType = WatcherChangeTypes.Changed Then
                ' Upper-casing both sides makes the match case-insensitive. The leading backslash
                ' means a name like MySqlInstall.log does not match.
                If e.FullPath.Replace(Path.DirectorySeparatorChar, "\"c).ToUpper().Contains("\" & Costanti.G_NOMEFILELOG_SqlInstall.ToUpper) Then G_doInstall.LogSetupAggiornato(False)

                If e.FullPath.Replace(Path.DirectorySeparatorChar, "\"c).ToUpper().Contains("\" & Costanti.G_NOMEFILELOG_SSMSInstall.ToUpper) Then G_doInstall.LogSSMS()

            End If
            LogService.INSTANCE.Debug(GetCurrentMethod() & " --> EXIT")

        Catch ex As Exception
            LogService.INSTANCE.Debug(GetCurrentMethod() & " --> " & "ERROR " & ex.Message & " - " & ex.StackTrace)
        Finally
            RwlFrontManager.ReleaseWriterLock()
        End Try

    End Sub

End Class
