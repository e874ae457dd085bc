' Runs Program.Main's autorun step in a process of its own, since its first run ends the process:
' GlobalSingleton as a valid MS SQL Server licence leaves it, the message boxes answered No and
' then OK. The Run entry before and after the step, and the messages, go to the file given.
' Usage: PrimoAvvio.exe <file> <instance>
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32

Module PrimoAvvio

    <STAThread>
    Sub Main(ByVal args() As String)
        GlobalSingleton.Instance.TipoArchiviDaInstallareScelto = Costanti.EnumTipoArchiviDaInstallare.Ms_Sql_Server
        GlobalSingleton.Instance.NomeInstanzaSqlToCreate = args(1)
        Dim risposte As New Queue(Of DialogResult)({DialogResult.No, DialogResult.OK})
        Dim timer As New Timer With {.Interval = 150}
        AddHandler timer.Tick, Sub()
                                   For Each finestra As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       Dim testo As FieldInfo = finestra.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       If testo Is Nothing Then Continue For
                                       File.AppendAllText(args(0), "messaggio: " & CStr(testo.GetValue(finestra)).Trim() & vbLf)
                                       finestra.DialogResult = risposte.Dequeue()
                                   Next
                               End Sub
        timer.Start()

        Scrivi(args(0))
        Dim programma As Type = GetType(Program)
        If Not CBool(programma.GetMethod("IsSqlInstallato", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)) Then
            programma.GetMethod("GestioneAutoRunRegistro", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        End If
        Scrivi(args(0))
    End Sub

    Private Sub Scrivi(ByVal file As String)
        ' Opened as Program opens it, since Mono's registry keeps each way of opening a key apart.
        Dim valore As Object = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run\", True).GetValue("GalmeTor.TorreZa")
        IO.File.AppendAllText(file, "autorun: " & If(valore, "nessuno").ToString() & vbLf)
    End Sub

End Module
