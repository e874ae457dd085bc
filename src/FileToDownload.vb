''' <summary>
''' A file of the installation: its name on the server, where it is saved and its URL.
''' </summary>
Public Class FileToDownload

    Public ReadOnly Property NomeFile As String
    Public ReadOnly Property NomeFileLocale As String
    Public ReadOnly Property UrlFile As String

    Public Sub New(ByVal nomeFile As String, ByVal nomeFileLocale As String, ByVal urlFile As String)
        Me.NomeFile = nomeFile
        Me.NomeFileLocale = nomeFileLocale
        Me.UrlFile = urlFile
    End Sub

    ''' <summary>
    ''' The name shown while downloading, without the server folder ("InstallazioneSQLServer2014/x.exe" gives "x.exe").
    ''' </summary>
    Public Function GetNomeFileDown() As String
        Return NomeFile.Substring(NomeFile.LastIndexOfAny({"/"c, "\"c}) + 1)
    End Function

End Class
