''' <summary>
''' Splash window contract whose status, progress and info updates can be marshalled through
''' ISynchronizeInvoke.
''' </summary>
Public Interface ISplashForm
    Inherits System.ComponentModel.ISynchronizeInvoke
    Sub UpdateStatus(ByVal status As String)
    Sub UpdateProgress(ByVal progress As Integer)
    Sub UpdateInfo(ByVal info As String)

End Interface
