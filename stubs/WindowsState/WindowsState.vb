' Stand-in for the state of a Windows machine that this one lacks, in Mono's registry: the
' Access Database Engine (ACE OLE DB 12) and the SQL Server Native Client marked as present,
' since their setups run only on Windows, and the Run key that every Windows machine has.
' With a folder argument, that folder is recorded as GB's installation folder.
Imports Microsoft.Win32

Module WindowsState

    Sub Main(ByVal args() As String)
        Registry.ClassesRoot.CreateSubKey("Microsoft.ACE.OLEDB.12.0").Close()
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers")
            key.SetValue("SQL Server Native Client 11.0", "Installed")
        End Using
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run").Close()
        If args.Length > 0 Then
            Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\GalmeTor S.p.A.\Shared")
                key.SetValue("PathGB", Path.GetFullPath(args(0)))
            End Using
        End If
    End Sub

End Module
