Imports System.IO

''' <summary>
''' Shows the program's log file, read-only.
''' </summary>
Public Class frmViewLog

    Private Sub frmViewLog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The log file is the one the log4net configuration gives the file appender.
            Dim appender As log4net.Appender.FileAppender = log4net.LogManager.GetRepository(GetType(LogService).Assembly).GetAppenders().OfType(Of log4net.Appender.FileAppender)().FirstOrDefault()
            If appender Is Nothing OrElse Not File.Exists(appender.File) Then
                txtLog.Text = "Log non disponibile."
                Exit Sub
            End If
            Text = "Log setup - " & appender.File
            ' The appender may be writing the file meanwhile.
            Using fs As New FileStream(appender.File, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), sr As New StreamReader(fs)
                txtLog.Text = sr.ReadToEnd()
            End Using
            txtLog.SelectionStart = txtLog.TextLength
            txtLog.ScrollToCaret()
        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() & " --> ERRORE " & ex.Message)
        End Try
    End Sub

End Class
