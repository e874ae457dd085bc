''' <summary>
''' A progress window that callers drive through the ISplashForm members. Status and info text both
''' go to one label. A progress value of zero turns the bar into an indeterminate marquee, and any
''' other value shows filled blocks, capped at Costanti.G_MAX_PROGRESS_BAR. SetVisible and
''' SetInvisible only show or hide the form without closing it, so the same instance keeps its state
''' and can be shown again.
''' </summary>
Public Class frmProgressBarDinamica
    Implements ISplashForm

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub UpdateStatus(status As String) Implements ISplashForm.UpdateStatus
        Try
            Me.lblMessaggio.Text = status
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub UpdateProgress(progress As Integer) Implements ISplashForm.UpdateProgress
        Try
            ' Zero means there is nothing measurable yet, so the bar animates as a marquee and
            ' Value is left as it was.
            If progress = 0 Then
                Me.progressBarDinamico.Style = ProgressBarStyle.Marquee
            Else
                Me.progressBarDinamico.Style = ProgressBarStyle.Blocks
                ' Maximum is set on every call before Value. With a maximum of 100, a call with
                ' 150 is clamped to 100 below. Values under zero are not clamped, and ProgressBar
                ' throws when Value falls below Minimum.
                Me.progressBarDinamico.Maximum = Costanti.G_MAX_PROGRESS_BAR

                If progress > Costanti.G_MAX_PROGRESS_BAR Then
                    progress = Costanti.G_MAX_PROGRESS_BAR
                End If

                Me.progressBarDinamico.Value = progress
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub UpdateInfo(info As String) Implements ISplashForm.UpdateInfo
        Try
            ' This is the same label UpdateStatus writes, so whichever of the two is called last
            ' is the text shown.
            Me.lblMessaggio.Text = info
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub SetInvisible()
        Try
            Me.Hide()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub SetVisible()
        Try
            Me.Show()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Sub frmProgressBarDinamica_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

        Catch ex As Exception
            LogService.INSTANCE.Errore(ex.Message)
            LogService.INSTANCE.Errore(ex.StackTrace)
        End Try
    End Sub
End Class
