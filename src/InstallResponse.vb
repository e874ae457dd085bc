''' <summary>
''' What InstallWorker answers: the outcome of the installation run.
''' </summary>
Public Class InstallResponse

    Public Property Esito As Costanti.EnumEsitoOperazione

End Class
