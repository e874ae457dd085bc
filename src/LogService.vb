' Wraps a single log4net logger named "LogFileAppender" behind one shared instance. Each level
' method prefixes the message with the current process ID, then writes it while holding a shared
' lock.
Imports log4net

Public Class LogService
    ''' <summary>
    ''' The constructor is private, so callers reach the logger only through this eagerly created
    ''' instance.
    ''' </summary>
    Public Shared INSTANCE As New LogService

    Dim _lock As New Object
    Dim logger As log4net.ILog
    Private Sub New()
        Try
            logger = LogManager.GetLogger("LogFileAppender")
        Catch ex As Exception
            logger.Error("LogService New() - " & ex.Message)
        End Try
    End Sub

    Public Sub Debug(ByVal msg As String)
        ' The lock makes concurrent callers write one at a time.
        SyncLock _lock
            ' The placeholders are swapped, so message "start" in process 42 logs "ProcessID:42
            ' ->start ".
            logger.Debug(String.Format("ProcessID:{1} ->{0} ", msg, Process.GetCurrentProcess.Id))
        End SyncLock
    End Sub
    Public Sub Info(ByVal msg As String)
        SyncLock _lock
            logger.Info(String.Format("ProcessID:{1} ->{0} ", msg, Process.GetCurrentProcess.Id))
        End SyncLock
    End Sub
    Public Sub Warn(ByVal msg As String)
        SyncLock _lock
            logger.Warn(String.Format("ProcessID:{1} ->{0} ", msg, Process.GetCurrentProcess.Id))
        End SyncLock
    End Sub
    Public Sub Fatal(ByVal msg As String)
        SyncLock _lock
            logger.Fatal(String.Format("ProcessID:{1} ->{0} ", msg, Process.GetCurrentProcess.Id))
        End SyncLock
    End Sub
    Public Sub Errore(ByVal msg As String)
        SyncLock _lock
            ' Writes at log4net's Error level.
            logger.Error(String.Format("ProcessID:{1} ->{0} ", msg, Process.GetCurrentProcess.Id))
        End SyncLock
    End Sub

End Class
