Option Strict On
Option Explicit On

' The code the settings designer generates from Settings.settings.

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Installazione in corso. Attendere il termine dell'installazione prima di chiudere la finestra.")> _
        Public ReadOnly Property MSG_INSTALLAZIONE_IN_CORSO() As String
            Get
                Return CType(Me("MSG_INSTALLAZIONE_IN_CORSO"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Installazione di MS SQL Server 2014 Express e del GB con archivi MS SQL Server.")> _
        Public ReadOnly Property TIPO_INSTALLAZIONE() As String
            Get
                Return CType(Me("TIPO_INSTALLAZIONE"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Installazione del GB con archivi MS Access.")> _
        Public ReadOnly Property TIPO_INSTALLAZIONE_ACCESS() As String
            Get
                Return CType(Me("TIPO_INSTALLAZIONE_ACCESS"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Download dei file di installazione di MS SQL Server 2014 Express e del GB.")> _
        Public ReadOnly Property DOWNLOAD_FILES() As String
            Get
                Return CType(Me("DOWNLOAD_FILES"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Download dei file di installazione del GB.")> _
        Public ReadOnly Property DOWNLOAD_FILES_ACCESS() As String
            Get
                Return CType(Me("DOWNLOAD_FILES_ACCESS"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Verifica dei requisiti del computer per MS SQL Server 2014 Express: software, .Net Framework, RAM, spazio su disco e CPU.")> _
        Public ReadOnly Property VERIFICHE() As String
            Get
                Return CType(Me("VERIFICHE"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Verifica dei requisiti del computer: software, .Net Framework, RAM, spazio su disco e CPU.")> _
        Public ReadOnly Property VERIFICHE_ACCESS() As String
            Get
                Return CType(Me("VERIFICHE_ACCESS"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Installazione dei pacchetti aggiuntivi e dell'istanza di MS SQL Server 2014 Express. L'operazione può richiedere alcuni minuti.")> _
        Public ReadOnly Property INIZIO_INSTALLAZIONE_SQL_SERVER() As String
            Get
                Return CType(Me("INIZIO_INSTALLAZIONE_SQL_SERVER"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Impostazione della lingua italiana come lingua predefinita dell'utente sa.")> _
        Public ReadOnly Property SET_DEFAULT_LANGUAGE_SA() As String
            Get
                Return CType(Me("SET_DEFAULT_LANGUAGE_SA"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Autorizzazione di MS SQL Server in Windows Firewall.")> _
        Public ReadOnly Property SET_REGOLA_FIREWALL() As String
            Get
                Return CType(Me("SET_REGOLA_FIREWALL"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Estrazione dei file del GB ed esecuzione del primo update.")> _
        Public ReadOnly Property AVVIO_INSTALLAZIONE_GB() As String
            Get
                Return CType(Me("AVVIO_INSTALLAZIONE_GB"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Estrazione dei file del GB ed esecuzione del primo update.")> _
        Public ReadOnly Property AVVIO_INSTALLAZIONE_GB_ACCESS() As String
            Get
                Return CType(Me("AVVIO_INSTALLAZIONE_GB_ACCESS"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:18080/wsAccessoDatiF4.asmx")> _
        Public ReadOnly Property GalmeTor_TorreZa_it_galmetor_www_wsAccessoDatiF4() As String
            Get
                Return CType(Me("GalmeTor_TorreZa_it_galmetor_www_wsAccessoDatiF4"), String)
            End Get
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.GalmeTor.TorreZa.My.MySettings
            Get
                Return Global.GalmeTor.TorreZa.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
