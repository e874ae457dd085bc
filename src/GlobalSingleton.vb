Option Compare Text

''' <summary>
''' Holds installer state shared across the process: user choices, paths, license data, per-step
''' results and the download table that DownloadFiles fills and later checks.
''' </summary>
Public Class GlobalSingleton

    ''' <summary>
    ''' Created on the first call to Instance; every later call returns this same object.
    ''' </summary>
    Private Shared _instance As GlobalSingleton

    Private _pathDownloads As String = String.Empty

    Private _stepInstallazione As Costanti.EnumStepInstallazione
    Private _installaSSMS As Boolean = False

    ''' <summary>
    ''' Stores one result per installation step, keyed by step. The EsitiStep setter can replace the
    ''' whole dictionary.
    ''' </summary>
    Private _esitiStep As New Dictionary(Of Costanti.EnumStepInstallazione, Costanti.EnumEsitoOperazione)
    ''' <summary>
    ''' Keyed by FileToDownload.NomeFile and filled by DownloadAllFiles only for files it actually
    ''' started downloading. Nothing in this class clears it, so entries persist for the lifetime of
    ''' the instance.
    ''' </summary>
    Private _filesToDownloads As New Dictionary(Of String, FileInfoProperties)

    Private _controlloInCorso As Boolean = False

    Private _nomeUtente As String = ""
    Private _passwordUtente As String = ""
    ''' <summary>
    ''' Ends with a backslash so file names can be appended directly, as DownloadAllFiles does.
    ''' </summary>
    Public PathFissaServizio As String = "C:\Gb\Servizio\"

    Private _isGBPresente As Boolean = False
    Private _pathGb As String = String.Empty
    Private _userConfermaSetupGb As Boolean = False

    Private _licenza As String = ""
    Private _licenzaPassWord As String = ""

    Private _isLicenzaValida As Boolean = False
    Private _isLicenzaAbilitataInstallazioneDataBaseSqlServer As Boolean = False

    Private _tipoArchiviDaInstallareScelto As Costanti.EnumTipoArchiviDaInstallare
    Private _desDenominazioneUtente As String = ""
    ''' <summary>
    ''' Public field with a default instance name that callers can overwrite before using it.
    ''' </summary>
    Public NomeInstanzaSqlToCreate As String = "GB_MSSQL_EXPRESS"

    ''' <summary>   Nome : Instance<br></br>
    '''             Descrizione : Funzione per il SingleTone<br></br>
    ''' <br></br>
    '''             Ritorno : Oggetto GlobalSingleton</summary>
    ''' <remarks>   Creazione : 15/01/2013<br></br>
    '''             Modifiche : <br></br>
    ''' </remarks>
    Public Shared Function Instance() As GlobalSingleton

        ' Uses lazy initialization.
        ' Note: this is not thread safe.
        If _instance Is Nothing Then
            _instance = New GlobalSingleton()
        End If

        Instance = _instance

    End Function

    Public Property StepInstallazione() As Costanti.EnumStepInstallazione
        Get
            Return _stepInstallazione
        End Get
        Set(ByVal value As Costanti.EnumStepInstallazione)
            _stepInstallazione = value
        End Set
    End Property

    Public Property InstallaSSMS() As Boolean
        Get
            Return _installaSSMS
        End Get
        Set(ByVal value As Boolean)
            _installaSSMS = value
        End Set
    End Property
    Public Property PathDownloads() As String
        Get
            Return _pathDownloads
        End Get
        Set(ByVal value As String)
            _pathDownloads = value
        End Set
    End Property

    Public Property EsitiStep() As Dictionary(Of Costanti.EnumStepInstallazione, Costanti.EnumEsitoOperazione)
        Get
            Return _esitiStep
        End Get
        Set(ByVal value As Dictionary(Of Costanti.EnumStepInstallazione, Costanti.EnumEsitoOperazione))
            _esitiStep = value
        End Set
    End Property

    Public Property ControlloInCorso() As Boolean
        Get
            Return _controlloInCorso
        End Get
        Set(ByVal value As Boolean)
            _controlloInCorso = value
        End Set
    End Property

    Public Property UserConfermaSetupGb() As Boolean
        Get
            Return _userConfermaSetupGb
        End Get
        Set(ByVal value As Boolean)
            _userConfermaSetupGb = value
        End Set
    End Property

    Public Property NomeUtente() As String
        Get
            Return _nomeUtente
        End Get
        Set(ByVal value As String)
            _nomeUtente = value
        End Set
    End Property

    Public Property PasswordUtente() As String
        Get
            Return _passwordUtente
        End Get
        Set(ByVal value As String)
            _passwordUtente = value
        End Set
    End Property


    Public Property IsGBPresente() As Boolean
        Get
            Return _isGBPresente
        End Get
        Set(ByVal value As Boolean)
            _isGBPresente = value
        End Set
    End Property

    Public Property PathGbExe() As String
        Get
            Return _pathGb
        End Get
        Set(ByVal value As String)
            ' The value passes through GetPathConBarraFinale before it is stored; DownloadAllFiles
            ' appends file names straight onto PathGbExe.
            _pathGb = GetPathConBarraFinale(value)
        End Set
    End Property


    Public Property FilesToDownloads() As Dictionary(Of String, FileInfoProperties)
        Get
            Return _filesToDownloads
        End Get
        Set(ByVal value As Dictionary(Of String, FileInfoProperties))
            _filesToDownloads = value
        End Set
    End Property

    ''' <summary>
    ''' Recomputed on every read by counting the entries with either flag set. For example, three
    ''' entries where one is interrupted and another is marked incorrect give 2.
    ''' </summary>
    Public ReadOnly Property NumFilesToReDownloads As Integer
        Get

            ' Assigning to the property name sets the running total that the loop increments and
            ' the getter returns.
            NumFilesToReDownloads = 0


            For Each item As KeyValuePair(Of String, FileInfoProperties) In _filesToDownloads
                If item.Value.DownloadInterrotto Or item.Value.FileNonCorretto Then
                    NumFilesToReDownloads += 1
                End If

            Next

        End Get
    End Property

    Public Property Licenza() As String
        Get
            ' Every single quote is doubled on read, e.g. O'K becomes O''K, the form a quoted SQL
            ' string literal needs. The stored value stays unchanged, and a Nothing or empty value
            ' is returned as "".
            If String.IsNullOrEmpty(Replace(_licenza, "'", "''")) Then
                Return ""
            Else
                Return Replace(_licenza, "'", "''")
            End If
        End Get
        Set(ByVal value As String)
            _licenza = value
        End Set
    End Property

    Public Property LicenzaPassWord() As String
        Get
            ' Applies the same quote doubling and empty handling as Licenza.
            If String.IsNullOrEmpty(Replace(_licenzaPassWord, "'", "''")) Then
                Return ""
            Else
                Return Replace(_licenzaPassWord, "'", "''")
            End If
        End Get
        Set(ByVal value As String)
            _licenzaPassWord = value
        End Set
    End Property


    Public Property IsLicenzaValida() As Boolean
        Get
            Return _isLicenzaValida
        End Get
        Set(ByVal value As Boolean)
            _isLicenzaValida = value
        End Set
    End Property

    Public Property IsLicenzaAbilitataInstallazioneDataBaseSqlServer() As Boolean
        Get
            Return _isLicenzaAbilitataInstallazioneDataBaseSqlServer
        End Get
        Set(ByVal value As Boolean)
            _isLicenzaAbilitataInstallazioneDataBaseSqlServer = value
        End Set
    End Property

    Public Property TipoArchiviDaInstallareScelto() As Costanti.EnumTipoArchiviDaInstallare
        Get
            Return _tipoArchiviDaInstallareScelto
        End Get
        Set(ByVal value As Costanti.EnumTipoArchiviDaInstallare)
            _tipoArchiviDaInstallareScelto = value
        End Set
    End Property


    Public Property DesDenominazioneUtente() As String

        Get

            ' Upper-cased on every read; the stored value keeps the case it was set with.
            Return _desDenominazioneUtente.ToUpper()

        End Get

        Set(ByVal value As String)

            _desDenominazioneUtente = value

        End Set

    End Property

End Class
