Imports System.IO
Imports System.Runtime.CompilerServices
Imports Microsoft.Win32

''' <summary>
''' Members shared by the program, the forms and the install engine.
''' </summary>
Public Module ModMain

    ''' <summary>
    ''' The install engine the setup forms and the Watcher drive.
    ''' </summary>
    Public G_doInstall As New DoInstall

    Private Const REGISTRY_KEY_GALMETOR As String = "HKEY_LOCAL_MACHINE\SOFTWARE\GalmeTor S.p.A.\Shared\"
    Private Const REGISTRY_KEY_SQL_SERVER As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Microsoft SQL Server\"
    Private Const PATH_GB_PREDEFINITA As String = "C:\GB\"
    Private Const NOME_AUTORUN As String = "GalmeTor.TorreZa"
    ' Shared secret of the activation code; hidden from the reader like the other secrets.
    Private Const CHIAVE_CODICE_ATTIVAZIONE As String = "<ACTIVATION_SECRET>"

    ''' <summary>
    ''' The name of the calling method, for the log lines.
    ''' </summary>
    Public Function GetCurrentMethod(<CallerMemberName> Optional ByVal nomeMetodo As String = "") As String
        Return nomeMetodo
    End Function

    ''' <summary>
    ''' The path with one trailing backslash: "C:\GB" and "C:\GB\" both give "C:\GB\".
    ''' </summary>
    Public Function GetPathConBarraFinale(ByVal percorso As String) As String
        Return If(percorso, String.Empty).TrimEnd("\"c) & "\"
    End Function

    Public Sub CreaStrutturaDirectory(ByVal percorso As String)
        ' Creates the parent folders too.
        Directory.CreateDirectory(percorso)
    End Sub

    ''' <summary>
    ''' GB's installation folder recorded under GalmeTor's key; C:\GB\ when none is recorded.
    ''' </summary>
    Public Function GetPathInstallazioneGBFromRegistry() As String
        Dim pathGb As String = TryCast(Registry.GetValue(REGISTRY_KEY_GALMETOR, "PathGB", Nothing), String)
        If String.IsNullOrEmpty(pathGb) Then
            Return PATH_GB_PREDEFINITA
        End If
        Return pathGb
    End Function

    ''' <summary>
    ''' The licence code held in App\Gb_Key.Mdb of the GB folder; an empty string on any error.
    ''' </summary>
    Public Function GetLicenzaFromGb_Key() As String
        Dim cn As New ADODB.Connection
        Try
            cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetPathConBarraFinale(GlobalSingleton.Instance.PathGbExe) & "App\Gb_Key.Mdb")
            Dim rs As ADODB.Recordset = cn.Execute("SELECT Licenza FROM Licenza")
            GetLicenzaFromGb_Key = If(rs.EOF, "", CStr(rs.Fields(0).Value))
            rs.Close()
            cn.Close()
        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() & " --> ERRORE " & ex.Message)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The activation code of a licence. Only the licence service says whether it is valid.
    ''' </summary>
    Public Function GenerateKey(ByVal licenza As String) As String
        If String.IsNullOrEmpty(licenza) Then
            Return ""
        End If
        Return Crypto.EncryptStringAES(licenza, CHIAVE_CODICE_ATTIVAZIONE)
    End Function

    ''' <summary>
    ''' Asks the licence service whether licence and activation code are valid, and sets
    ''' IsLicenzaValida and DesDenominazioneUtente from the answer. When the licence also enables
    ''' MS SQL Server archives the user chooses the archive type: the answer is True only when MS
    ''' SQL Server was chosen. Any error counts as refused.
    ''' </summary>
    Public Function IsLicenzaAbilitataInstallazioneDataBaseSqlServer(ByVal licenza As String, ByVal password As String) As Boolean
        GlobalSingleton.Instance.IsLicenzaValida = False
        GlobalSingleton.Instance.DesDenominazioneUtente = ""
        Try
            Dim ws As New it.galmetor.www.wsAccessoDatiF4
            ' Test_PWD answers the holder's name for a valid pair, nothing for a refused one.
            Dim denominazione As String = ws.Test_PWD(licenza, password)
            If String.IsNullOrEmpty(denominazione) Then
                LogService.INSTANCE.Info(GetCurrentMethod() & " --> Licenza rifiutata dal servizio")
                Return False
            End If
            GlobalSingleton.Instance.IsLicenzaValida = True
            GlobalSingleton.Instance.DesDenominazioneUtente = denominazione

            ' Test1_PWD answers the archive types the licence enables.
            If Not String.Equals(ws.Test1_PWD(licenza, password), "SQL_SERVER", StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If
            ' The choice is saved under this key.
            Registry.LocalMachine.CreateSubKey("Software\GalmeTor S.p.A.\Shared\").Close()
            Using frm As New frmSelezionaTipoArchivio
                frm.ShowDialog()
            End Using
            Return GlobalSingleton.Instance.TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server
        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() & " --> ERRORE " & ex.Message)
            GlobalSingleton.Instance.IsLicenzaValida = False
            GlobalSingleton.Instance.DesDenominazioneUtente = ""
            Return False
        End Try
    End Function

    Public Sub SetRegKeyLicenzaAndPassword(ByVal licenza As String, ByVal password As String)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\GalmeTor S.p.A.\Shared\")
            key.SetValue("Licenza", licenza, RegistryValueKind.String)
            key.SetValue("Password", password, RegistryValueKind.String)
        End Using
    End Sub

    ''' <summary>
    ''' Whether the Run key holds the entry that GestioneAutoRunRegistro writes.
    ''' </summary>
    Public Function IsAutoRunImpostatoSuRegistro() As Boolean
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(Costanti.G_AUTORUN_REGISTRY_KEY)
            Return key IsNot Nothing AndAlso key.GetValue(NOME_AUTORUN) IsNot Nothing
        End Using
    End Function

    ''' <summary>
    ''' The full path of sqlservr.exe of the instance GlobalSingleton.NomeInstanzaSqlToCreate;
    ''' empty when the instance is not installed.
    ''' </summary>
    Public Function GetPathExeSql() As String
        Dim idIstanza As Object = Registry.GetValue(REGISTRY_KEY_SQL_SERVER & "Instance Names\SQL", GlobalSingleton.Instance.NomeInstanzaSqlToCreate, Nothing)
        If idIstanza Is Nothing Then
            Return ""
        End If
        Dim pathBinn As Object = Registry.GetValue(REGISTRY_KEY_SQL_SERVER & CStr(idIstanza) & "\Setup", "SQLBinRoot", Nothing)
        If pathBinn Is Nothing Then
            Return ""
        End If
        Return GetPathConBarraFinale(CStr(pathBinn)) & "sqlservr.exe"
    End Function

    Public Function Ace12SuRegistro() As Boolean
        Return Registry.GetValue(Costanti.G_ACCESS_OLEDB_12_REGISTRY_KEY, "", "") IsNot Nothing
    End Function

    ''' <summary>
    ''' Whether a SQL Server Native Client driver is listed among the ODBC drivers.
    ''' </summary>
    Public Function SqlncliSuRegistro() As Boolean
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(Costanti.G_SQLNCLI_REGISTRY_KEY.Replace("HKEY_LOCAL_MACHINE\", ""))
            Return key IsNot Nothing AndAlso key.GetValueNames().Any(Function(nome) nome.StartsWith("SQL Server Native Client", StringComparison.OrdinalIgnoreCase))
        End Using
    End Function

    ''' <summary>
    ''' Whether the current profile of Windows Firewall is on. On another OS there is no Windows
    ''' Firewall, and no COM to ask.
    ''' </summary>
    Public Function WindowsFirewallAttivo() As Boolean
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
            Return False
        End If
        Try
            Return FirewallWrapper.GetFirewallManager().LocalPolicy.CurrentProfile.FirewallEnabled
        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() & " --> ERRORE " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The outcome stored for a step; zero while the step has none.
    ''' </summary>
    Public Function GetMapKey(ByVal stepInstallazione As Costanti.EnumStepInstallazione) As Costanti.EnumEsitoOperazione
        Dim esito As Costanti.EnumEsitoOperazione = Nothing
        GlobalSingleton.Instance.EsitiStep.TryGetValue(stepInstallazione, esito)
        Return esito
    End Function

    ''' <summary>
    ''' Shows the image of an outcome in a checklist box; no image while the step has none.
    ''' </summary>
    Public Sub SetImageToPBox(ByVal pBox As PictureBox, ByVal esito As Costanti.EnumEsitoOperazione)
        Select Case esito
            Case Costanti.EnumEsitoOperazione.OK
                pBox.Image = My.Resources.Ok
            Case Costanti.EnumEsitoOperazione.WARING
                pBox.Image = My.Resources.Warning
            Case Costanti.EnumEsitoOperazione.KO
                pBox.Image = My.Resources.KO
            Case Else
                pBox.Image = Nothing
        End Select
    End Sub

    ''' <summary>
    ''' Starts GB in its own folder.
    ''' </summary>
    Public Sub ExecuteGB(ByVal pathExeGb As String)
        Try
            LogService.INSTANCE.Info(GetCurrentMethod() & " --> Avvio " & pathExeGb)
            Dim info As New ProcessStartInfo(pathExeGb)
            info.WorkingDirectory = Path.GetDirectoryName(pathExeGb)
            Process.Start(info)
        Catch ex As Exception
            LogService.INSTANCE.Errore(GetCurrentMethod() & " --> ERRORE " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A small input window. On OK the value takes the text entered.
    ''' </summary>
    Public Function InputBox(ByVal prompt As String, ByVal title As String, ByRef value As String) As DialogResult
        Using frm As New Form, lbl As New Label, txt As New TextBox, btnOk As New Button, btnAnnulla As New Button
            frm.Text = title
            frm.FormBorderStyle = FormBorderStyle.FixedDialog
            frm.StartPosition = FormStartPosition.CenterScreen
            frm.MinimizeBox = False
            frm.MaximizeBox = False
            frm.ClientSize = New Size(360, 110)
            lbl.SetBounds(10, 10, 340, 20)
            lbl.Text = prompt
            txt.SetBounds(10, 35, 340, 20)
            txt.Text = value
            btnOk.SetBounds(190, 72, 75, 25)
            btnOk.Text = "OK"
            btnOk.DialogResult = DialogResult.OK
            btnAnnulla.SetBounds(275, 72, 75, 25)
            btnAnnulla.Text = "Annulla"
            btnAnnulla.DialogResult = DialogResult.Cancel
            frm.Controls.AddRange({lbl, txt, btnOk, btnAnnulla})
            frm.AcceptButton = btnOk
            frm.CancelButton = btnAnnulla

            InputBox = frm.ShowDialog()
            If InputBox = DialogResult.OK Then
                value = txt.Text
            End If
        End Using
    End Function

End Module
