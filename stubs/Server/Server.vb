' Stand-in for GalmeTor's servers, which cannot be had here, on one loopback port:
' - the licence web service wsAccessoDatiF4: it answers every SOAP call with an empty result,
'   so every licence is refused, always;
' - the download server: it serves the files of a folder by the path of their URL, 404 for a
'   missing one. The setup's download URLs reach it as proxy requests when http_proxy names it.
' Usage: GBStubServer.exe <port> <folder>
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' Serves HTTP on the loopback address, with one listener thread that hands each accepted
''' connection to the thread pool, where a single request is read and answered. A POST gets a SOAP
''' envelope holding only an empty element named after the last segment of SOAPAction. A GET gets
''' the bytes of the file that the URL path names under the served folder, or 404 when the file is
''' missing or the path leads outside that folder. Any other method gets 405, and every response
''' closes the connection.
''' </summary>
Module Server

    Sub Main(ByVal args() As String)
        Dim server As New ServerStandIn(If(args.Length > 0, CInt(args(0)), 18080), If(args.Length > 1, args(1), "."))
        server.Avvia()
        Console.WriteLine("Stand-in in ascolto su 127.0.0.1:" & server.Porta)
        Thread.Sleep(Timeout.Infinite)
    End Sub

End Module

Public Class ServerStandIn

    Private ReadOnly _listener As TcpListener
    Private ReadOnly _cartella As String

    ''' <summary>
    ''' Port 0 takes a free port; Porta tells which.
    ''' </summary>
    Public Sub New(ByVal porta As Integer, ByVal cartella As String)
        _listener = New TcpListener(IPAddress.Loopback, porta)
        _cartella = Path.GetFullPath(cartella)
    End Sub

    Public ReadOnly Property Porta As Integer
        Get
            Return CType(_listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Avvia()
        _listener.Start()
        Dim ascolto As New Thread(AddressOf Ascolta) With {.IsBackground = True}
        ascolto.Start()
    End Sub

    Public Sub Ferma()
        _listener.Stop()
    End Sub

    Private Sub Ascolta()
        Try
            Do
                Dim client As TcpClient = _listener.AcceptTcpClient()
                ThreadPool.QueueUserWorkItem(Sub(stato) Rispondi(client))
            Loop
        Catch ex As Exception
            ' The listener was stopped.
        End Try
    End Sub

    Private Sub Rispondi(ByVal client As TcpClient)
        Try
            Using client
                Dim stream As NetworkStream = client.GetStream()
                Dim righe() As String = LeggiIntestazione(stream).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim richiesta() As String = righe(0).Split(" "c)
                Dim intestazioni As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each riga As String In righe.Skip(1)
                    Dim pos As Integer = riga.IndexOf(":"c)
                    If pos > 0 Then intestazioni(riga.Substring(0, pos).Trim()) = riga.Substring(pos + 1).Trim()
                Next

                If richiesta(0) = "POST" Then
                    If intestazioni.ContainsKey("Expect") Then Scrivi(stream, Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf))
                    Dim corpo(CInt(If(intestazioni.ContainsKey("Content-Length"), intestazioni("Content-Length"), "0")) - 1) As Byte
                    Dim letti As Integer = 0
                    While letti < corpo.Length
                        Dim n As Integer = stream.Read(corpo, letti, corpo.Length - letti)
                        If n = 0 Then Exit While
                        letti += n
                    End While
                    ' The operation is the last part of SOAPAction, e.g. "http://tempuri.org/Test_PWD".
                    Dim azione As String = If(intestazioni.ContainsKey("SOAPAction"), intestazioni("SOAPAction").Trim(""""c), "")
                    Dim metodo As String = azione.Substring(azione.LastIndexOf("/"c) + 1)
                    Dim risposta As String = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
                                             "<" & metodo & "Response xmlns=""http://tempuri.org/"" /></soap:Body></soap:Envelope>"
                    Invia(stream, "200 OK", "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(risposta))
                ElseIf richiesta(0) = "GET" Then
                    ' A proxy request names the whole URL, a direct one only its path.
                    Dim percorsoUrl As String = If(richiesta(1).StartsWith("http://", StringComparison.OrdinalIgnoreCase), New Uri(richiesta(1)).AbsolutePath, richiesta(1).Split("?"c)(0))
                    Dim file As String = Path.GetFullPath(Path.Combine(_cartella, Uri.UnescapeDataString(percorsoUrl).TrimStart("/"c)))
                    If file.StartsWith(_cartella, StringComparison.Ordinal) AndAlso IO.File.Exists(file) Then
                        Invia(stream, "200 OK", "application/octet-stream", IO.File.ReadAllBytes(file))
                    Else
                        Invia(stream, "404 Not Found", "text/plain", Encoding.ASCII.GetBytes("Not found"))
                    End If
                Else
                    Invia(stream, "405 Method Not Allowed", "text/plain", New Byte() {})
                End If
            End Using
        Catch ex As Exception
            Console.WriteLine("Errore: " & ex.Message)
        End Try
    End Sub

    Private Shared Function LeggiIntestazione(ByVal stream As NetworkStream) As String
        Dim letti As New List(Of Byte)
        Do
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Exit Do
            letti.Add(CByte(b))
        Loop Until letti.Count >= 4 AndAlso letti(letti.Count - 4) = 13 AndAlso letti(letti.Count - 3) = 10 AndAlso letti(letti.Count - 2) = 13 AndAlso letti(letti.Count - 1) = 10
        Return Encoding.ASCII.GetString(letti.ToArray())
    End Function

    Private Shared Sub Invia(ByVal stream As NetworkStream, ByVal stato As String, ByVal tipo As String, ByVal corpo() As Byte)
        Scrivi(stream, Encoding.ASCII.GetBytes("HTTP/1.1 " & stato & vbCrLf & "Content-Type: " & tipo & vbCrLf & "Content-Length: " & corpo.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf))
        Scrivi(stream, corpo)
    End Sub

    Private Shared Sub Scrivi(ByVal stream As NetworkStream, ByVal dati() As Byte)
        stream.Write(dati, 0, dati.Length)
    End Sub

End Class
