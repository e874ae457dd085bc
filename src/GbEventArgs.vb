''' <summary>
''' Argument of the events of the install engine and of the download: the step it speaks of, its
''' outcome, and the text and progress for the splash area.
''' </summary>
Public Class GbEventArgs
    Inherits EventArgs

    Public ReadOnly Property DatiEventArgs As New DatiEventArgs

End Class

Public Class DatiEventArgs

    Public Property StepEseguito As Costanti.EnumStepInstallazione
    ' Zero, no member of the enum, while the step has no outcome yet.
    Public Property EsitoStep As Costanti.EnumEsitoOperazione
    Public Property UpdateInfo As String = String.Empty
    ' Zero shows the marquee: progress unknown.
    Public Property UpdateProgress As Integer

    ''' <summary>
    ''' Starts the data over for the given step, so one argument can be raised again and again.
    ''' </summary>
    Public Sub Reset(ByVal stepInstallazione As Costanti.EnumStepInstallazione)
        StepEseguito = stepInstallazione
        EsitoStep = Nothing
        UpdateInfo = String.Empty
        UpdateProgress = 0
    End Sub

End Class
