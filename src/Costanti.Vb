Public Class Costanti

    Public Enum EnumTipoArchiviDaInstallare
        Non_Impostato = 0
        Ms_Access
        Ms_Sql_Server
    End Enum

    Public Enum EnumStatoForm
        NessunaOperazioneInEsecuzione = 0
        InstallazioneInCorso
    End Enum

    Public Enum EnumStepInstallazione
        TIPO_INSTALLAZIONE = 1
        DOWNLOAD_FILES = 2
        VERIFICA_SOFTWARE_INSTALLATO = 3
        VERIFICA_PRESENZA_NET_FRAMEWORK = 4
        VERIFICA_RAM_INSTALLATA = 5
        VERIFICA_SPAZIO_HD = 6
        VERIFICA_VELOCITA_CPU = 7
        INSTALLA_PACCHETTI_AGGIUNTIVI = 8
        INIZIO_INSTALLAZIONE_SQL_SERVER = 9
        SET_DEFAULT_LANGUAGE_SA = 10
        SET_REGOLA_FIREWALL = 11
        ESEGUI_LIVEUPDATE = 12
        SETUP_COMPLETATO = 13
        AVVIO_INSTALLAZIONE_GB = 14
        SETUP_SSMS_COMPLETATO = 15
        AGGIORNA_LOG_SETUP = 16
        ESEGUI_LOG_SETUP = 17
    End Enum

    Public Enum EnumEsitoOperazione
        OK = 1
        WARING = 2
        KO = 9
    End Enum

    Public Const G_TITOLO As String = "GalmeTor.GBsetup2.0"
    Public Const G_FONT As String = "Verdana"
    Public Const G_FONT_SIZE As Single = 9.75

    Public Const G_URL_DOWNLOAD_FILES As String = "www.downloads.example/Servizio/"
    Public Const G_URL_DOWNLOAD_FILES_GB_SETUP As String = "www.downloads.example/setup/"
    Public Const G_URL_DOWNLOAD_FILES_GB_FTP As String = "www.downloads.example/ftpnet/"
    Public Const G_URL_DOWNLOAD_FILES_GB_FTP_UPDATE As String = "www.downloads.example/ftpnet/-update-/"
    Public Const G_URL_DOWNLOAD_FILES_GB_FTP_APP_BASE As String = "www.downloads.example/ftpnet/App/Base/"
    Public Const G_URL_DOWNLOAD_FILES_GB_FTP_LIB As String = "www.downloads.example/ftpnet/Lib/"


    Public Const G_MAX_PROGRESS_BAR As Integer = 100

    Public Const G_NOMEFILELOG_SqlInstall As String = "SqlInstall.log"
    Public Const G_NOMEFILELOG_SSMSInstall As String = "SSMSInstall.log"


    Public Const G_BAT_FILEINSTALLAZIONE As String = "Installazione.bat"
    Public Const G_EXE_SQL_INSTALLAZIONE As String = "SQLEXPR_2014_x86_ENU_SP2.exe"
    Public Const G_BAT_FILEINSTALLAZIONE_SSMS As String = "InstallazioneSSMS.bat"
    Public Const G_SQLPWD As String = "<SQL_PASSWORD>"

    Public Const G_ACCESS_OLEDB_12_REGISTRY_KEY As String = "HKEY_CLASSES_ROOT\Microsoft.ACE.OLEDB.12.0"
    Public Const G_SQLNCLI_REGISTRY_KEY As String = "HKEY_LOCAL_MACHINE\SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers\"
    Public Const G_AUTORUN_REGISTRY_KEY As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"

    Public Const G_NOME_FILESQLCONNECTION As String = "SqlConnection.gb"
    Public Const G_NOME_EXE_SETUPSQL As String = "GalmeTor.GBsetup2.0.exe"

    Public Const G_DIRECTORY_PDF_CREATOR As String = "C:\Stampe\Tmp"
    Public Const G_DIRECTORY_GB_TO_PDF As String = "C:\Gb\App\Stampe\Tmp"


    Public Const G_MILLISECONDI_ATTESA_RILANCIARE_EVENTO As Integer = 500

    Public Const G_MSI_SQLNCLI_64 As String = "sqlncli_x64.msi"
    Public Const G_MSI_SQLNCLI_86 As String = "sqlncli_x86.msi"
    Public Const G_MSI_SQLNCLI11_64 As String = "sqlncli11_x64.msi"
    Public Const G_MSI_SQLNCLI11_86 As String = "sqlncli11_x86.msi"
    Public Const G_MSI_SQLSERVER_BC_64 As String = "SQLServer2005_BC_x64.msi"
    Public Const G_MSI_SQLSERVER_BC_86 As String = "SQLServer2005_BC_x86.msi"
    Public Const G_EXE_DATABASEBROWSER As String = "DatabaseBrowserPortable.paf.exe"
    Public Const G_DB_MASTER As String = "master"

    ' Minimi verificati dai controlli del setup.
    Public Const G_NET_FRAMEWORK_RELEASE_MINIMA As Integer = 528040 ' .Net Framework 4.8
    Public Const G_RAM_MINIMA_MB As Long = 2048
    Public Const G_SPAZIO_HD_MINIMO_MB As Long = 4096
    Public Const G_VELOCITA_CPU_MINIMA_MHZ As Integer = 1400
End Class
