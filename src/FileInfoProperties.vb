''' <summary>
''' The state of one file being downloaded.
''' </summary>
Public Class FileInfoProperties

    Public ReadOnly Property PathToSave As String
    Public Property UrlFile As String
    Public Property TotalBytesToReceive As Long
    Public Property BytesReceived As Long
    Public Property DownloadInterrotto As Boolean

    Public Sub New(ByVal pathToSave As String)
        Me.PathToSave = pathToSave
    End Sub

    ''' <summary>
    ''' A file whose received bytes differ from the size the server announced is not correct.
    ''' </summary>
    Public ReadOnly Property FileNonCorretto As Boolean
        Get
            Return TotalBytesToReceive > 0 AndAlso BytesReceived <> TotalBytesToReceive
        End Get
    End Property

End Class
