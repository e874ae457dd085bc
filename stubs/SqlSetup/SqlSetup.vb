' Stand-in for the MS SQL Server 2014 Express setup (SQLEXPR_2014_x86_ENU_SP2.exe), which runs
' only on Windows. /ACTION=Install checks the instance name as SQL Server does, then writes the
' instance's registry keys and an empty sqlservr.exe under "Microsoft SQL Server" in
' /INSTANCEDIR (its own folder when not given), printing its progress; /ACTION=UnInstall
' removes them. The exit code is 0 on success.
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

''' <summary>
''' Reads each argument as /NAME=value into a case-insensitive table, takes INSTANCENAME or else
''' INSTANCEID as the instance, and dispatches on ACTION; every other argument the real setup takes
''' is ignored here.
''' </summary>
Module SqlSetup

    Private Const CHIAVE_SQL As String = "SOFTWARE\Microsoft\Microsoft SQL Server\"

    Function Main(ByVal args() As String) As Integer
        Dim parametri As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each arg As String In args
            Dim parte() As String = arg.TrimStart("/"c).Split({"="c}, 2)
            parametri(parte(0)) = If(parte.Length > 1, parte(1).Trim(""""c), "")
        Next
        Dim istanza As String = If(parametri.ContainsKey("INSTANCENAME"), parametri("INSTANCENAME"), If(parametri.ContainsKey("INSTANCEID"), parametri("INSTANCEID"), ""))
        Dim azione As String = If(parametri.ContainsKey("ACTION"), parametri("ACTION"), "")

        If azione.Equals("Install", StringComparison.OrdinalIgnoreCase) Then
            Return Installa(istanza, If(parametri.ContainsKey("INSTANCEDIR"), parametri("INSTANCEDIR"), AppDomain.CurrentDomain.BaseDirectory))
        ElseIf azione.Equals("UnInstall", StringComparison.OrdinalIgnoreCase) Then
            Return Disinstalla(istanza)
        End If
        Console.WriteLine("Error: /ACTION must be Install or UnInstall.")
        Return 1
    End Function

    Private Function Installa(ByVal istanza As String, ByVal cartella As String) As Integer
        Console.WriteLine("SQL Server 2014 Express setup: instance " & istanza)
        ' Up to 16 characters; a letter, _, & or # first; then letters, digits, _ or $.
        If Not Regex.IsMatch(istanza, "^[A-Za-z_&#][A-Za-z0-9_$]{0,15}$") OrElse istanza.Equals("DEFAULT", StringComparison.OrdinalIgnoreCase) OrElse istanza.Equals("MSSQLSERVER", StringComparison.OrdinalIgnoreCase) Then
            Console.WriteLine("Error: the instance name '" & istanza & "' is not valid.")
            Return 1
        End If
        Dim id As String = "MSSQL12." & istanza
        Dim binn As String = Path.Combine(Path.GetFullPath(cartella), "Microsoft SQL Server", id, "MSSQL", "Binn")
        ' The three phases are only printed, with a half-second pause each, and no database engine
        ' is installed, unlike the real setup.
        For Each fase As String In {"Checking rules", "Installing the database engine", "Configuring the instance"}
            Console.WriteLine(fase & "...")
            Threading.Thread.Sleep(500)
        Next
        Directory.CreateDirectory(binn)
        File.WriteAllBytes(Path.Combine(binn, "sqlservr.exe"), New Byte() {})
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(CHIAVE_SQL & "Instance Names\SQL")
            key.SetValue(istanza, id)
        End Using
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(CHIAVE_SQL & id & "\Setup")
            key.SetValue("SQLBinRoot", binn)
        End Using
        Console.WriteLine("Setup completed: instance " & istanza & " installed.")
        Return 0
    End Function

    Private Function Disinstalla(ByVal istanza As String) As Integer
        Dim id As Object = Registry.GetValue("HKEY_LOCAL_MACHINE\" & CHIAVE_SQL & "Instance Names\SQL", istanza, Nothing)
        If id Is Nothing Then
            Console.WriteLine("Error: the instance '" & istanza & "' is not installed.")
            Return 1
        End If
        Dim binn As Object = Registry.GetValue("HKEY_LOCAL_MACHINE\" & CHIAVE_SQL & CStr(id) & "\Setup", "SQLBinRoot", Nothing)
        If binn IsNot Nothing AndAlso Directory.Exists(CStr(binn)) Then
            ' The instance folder is MSSQL12.<name>, two levels above Binn.
            Directory.Delete(Path.GetDirectoryName(Path.GetDirectoryName(CStr(binn))), True)
        End If
        Registry.LocalMachine.DeleteSubKeyTree(CHIAVE_SQL & CStr(id), False)
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(CHIAVE_SQL & "Instance Names\SQL", True)
            key.DeleteValue(istanza, False)
        End Using
        Console.WriteLine("Setup completed: instance " & istanza & " removed.")
        Return 0
    End Function

End Module
