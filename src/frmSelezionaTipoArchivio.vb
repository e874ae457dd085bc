''' <summary>
''' Asks the user which archive database type to install. Each button stores the choice in
''' GlobalSingleton, writes the matching TipoDatabase string to a shared LocalMachine registry key
''' and then closes the form. Any other way of closing leaves _isCloseOK False, so FormClosing
''' resets the choice to Non_Impostato. Callers should read TipoArchiviDaInstallareScelto after the
''' form has closed.
''' </summary>
Public Class frmSelezionaTipoArchivio
    ''' <summary>
    ''' This must be set before Me.Close(), because Close raises FormClosing straight away and would
    ''' otherwise overwrite the choice.
    ''' </summary>
    Private _isCloseOK As Boolean = False

    Private Sub btnSQL_Click(sender As Object, e As EventArgs) Handles btnSQL.Click
        _isCloseOK = True
        GlobalSingleton.Instance().TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server
        ' OpenSubKey returns Nothing when the key is absent, and the SetValue call then throws.
        ' The process also needs write access to LocalMachine.
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\GalmeTor S.p.A.\Shared\", True)
            key.SetValue("TipoDatabase", "SQL_SERVER", Microsoft.Win32.RegistryValueKind.String)
        End Using
        Me.Close()
    End Sub

    Private Sub btnAccess_Click(sender As Object, e As EventArgs) Handles btnAccess.Click
        _isCloseOK = True
        GlobalSingleton.Instance().TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Ms_Access
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\GalmeTor S.p.A.\Shared\", True)
            key.SetValue("TipoDatabase", "ACCESS", Microsoft.Win32.RegistryValueKind.String)
        End Using
        Me.Close()
    End Sub

    Private Sub frmSelezionaTipoArchivio_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If _isCloseOK = False Then
            GlobalSingleton.Instance().TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Non_Impostato
        End If
    End Sub

    Private Sub frmSelezionaTipoArchivio_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' This puts the user's name on its own line above the designer text. It runs once per
        ' load, so the name is not repeated.
        Label1.Text = GlobalSingleton.Instance().DesDenominazioneUtente & Environment.NewLine & Label1.Text
    End Sub
End Class
