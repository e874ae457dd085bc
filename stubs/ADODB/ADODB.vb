' Stand-in for the ADO library (ADODB), which is not served: a Connection with the members the
' program calls. A SQL Server connection opens only when the instance named by its Data Source
' is installed (the keys and the sqlservr.exe that the SQL Server setup stand-in writes), and
' records every statement it is given in ADODB.Statements.log beside the instance's
' sqlservr.exe. The Jet and ACE providers cannot be had here, so their connections fail.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Public Class Connection

    Private _fileIstruzioni As String = Nothing
    Private _database As String = ""

    Public Sub Open(ByVal ConnectionString As String, Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
        Dim parti As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each parte As String In ConnectionString.Split(";"c)
            Dim pos As Integer = parte.IndexOf("="c)
            If pos > 0 Then parti(parte.Substring(0, pos).Trim()) = parte.Substring(pos + 1).Trim()
        Next

        Dim provider As String = If(parti.ContainsKey("Provider"), parti("Provider"), "")
        If provider.IndexOf("Jet", StringComparison.OrdinalIgnoreCase) >= 0 OrElse provider.IndexOf("ACE", StringComparison.OrdinalIgnoreCase) >= 0 Then
            Throw New COMException("Provider cannot be found. It may not be properly installed.")
        End If

        Dim origine As String = If(parti.ContainsKey("Data Source"), parti("Data Source"), If(parti.ContainsKey("Server"), parti("Server"), ""))
        Dim istanza As String = If(origine.Contains("\"), origine.Substring(origine.IndexOf("\"c) + 1), "MSSQLSERVER")
        Dim binn As String = CartellaBinn(istanza)
        If binn Is Nothing OrElse Not File.Exists(Path.Combine(binn, "sqlservr.exe")) Then
            Throw New COMException("[DBNETLIB][ConnectionOpen (Connect()).]SQL Server does not exist or access denied.")
        End If

        _database = If(parti.ContainsKey("Initial Catalog"), parti("Initial Catalog"), "master")
        _fileIstruzioni = Path.Combine(binn, "ADODB.Statements.log")
    End Sub

    Public Function Execute(ByVal CommandText As String) As Recordset
        If _fileIstruzioni Is Nothing Then
            Throw New COMException("Operation is not allowed when the object is closed.")
        End If
        File.AppendAllText(_fileIstruzioni, "[" & _database & "] " & CommandText & Environment.NewLine)
        Return New Recordset()
    End Function

    Public Sub Close()
        _fileIstruzioni = Nothing
    End Sub

    Private Shared Function CartellaBinn(ByVal istanza As String) As String
        Dim id As Object = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Microsoft SQL Server\Instance Names\SQL", istanza, Nothing)
        If id Is Nothing Then Return Nothing
        Return CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Microsoft SQL Server\" & CStr(id) & "\Setup", "SQLBinRoot", Nothing))
    End Function

End Class

''' <summary>
''' The statements are recorded, not run, so every recordset is empty.
''' </summary>
Public Class Recordset

    Public ReadOnly Property EOF As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Fields As Fields
        Get
            Throw New COMException("Either BOF or EOF is True, or the current record has been deleted.")
        End Get
    End Property

    Public Sub Close()
    End Sub

End Class

Public Class Fields

    Default Public ReadOnly Property Item(ByVal Index As Object) As Field
        Get
            Return Nothing
        End Get
    End Property

End Class

Public Class Field

    Public ReadOnly Property Value As Object
        Get
            Return Nothing
        End Get
    End Property

End Class

