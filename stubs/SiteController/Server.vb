' Stand-in for the site controller, written for this project. It is not the real controller: it
' serves what QualeZo's clsHTTPConnection/PDKComm ask for, from its own data folder (see
' SiteData.vb for the commands and README text in stubs/SiteController/start.sh).
'
' This file holds the transport: settings, a TLS listener on localhost (IPv4 and IPv6 loopback)
' and a minimal HTTP/1.1 parser (request line, headers, Content-Length body). Every answer has
' Content-Length and "Connection: close"; nothing is ever gzip-encoded.

Option Strict On

Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading

''' <summary>One parsed HTTP request.</summary>
Public Class HttpRequest
    Public Method As String = ""
    ''' <summary>Path part of the request target, still URL-encoded (e.g. "/cgi-bin/CGILink").</summary>
    Public Path As String = ""
    ''' <summary>Query part of the request target without the "?"; "" when there is none.</summary>
    Public Query As String = ""
    Public Headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Body As String = ""
End Class

''' <summary>One HTTP answer.</summary>
Public Class HttpReply
    Public Status As Integer = 200
    Public Reason As String = "OK"
    Public ContentType As String = "text/xml; charset=utf-8"
    Public Body As Byte() = New Byte() {}

    Public Shared Function Xml(ByVal text As String) As HttpReply
        Return New HttpReply With {.Body = Encoding.UTF8.GetBytes(text)}
    End Function

    Public Shared Function Plain(ByVal status As Integer, ByVal reason As String, ByVal text As String) As HttpReply
        Return New HttpReply With {.Status = status, .Reason = reason, .ContentType = "text/plain; charset=utf-8",
                                   .Body = Encoding.UTF8.GetBytes(text & vbCrLf)}
    End Function
End Class

Public Module Server

    Private Const MaxHeaderBytes As Integer = 65536
    Private Const MaxBodyBytes As Integer = 64 * 1024 * 1024

    Private mCertificate As X509Certificate2
    Private mSite As SiteData

    ''' <summary>
    ''' Settings come from the environment, and each may be overridden on the command line as
    ''' --port N, --data DIR, --pfx FILE, --pfx-password TEXT, --idle-minutes N.
    ''' </summary>
    Public Function Main(ByVal args As String()) As Integer
        Dim port As Integer = CInt(Setting(args, "--port", "SITECTL_PORT", "8443"))
        Dim dataDir As String = Setting(args, "--data", "SITECTL_DATA", "data")
        Dim pfxFile As String = Setting(args, "--pfx", "SITECTL_PFX", Path.Combine(".certs", "server.pfx"))
        Dim pfxPassword As String = Setting(args, "--pfx-password", "SITECTL_PFX_PASSWORD", "sitectl")
        Dim idleMinutes As Integer = CInt(Setting(args, "--idle-minutes", "SITECTL_IDLE_MINUTES", "60"))

        Try
            dataDir = System.IO.Path.GetFullPath(dataDir)
            If Not Directory.Exists(dataDir) Then Throw New DirectoryNotFoundException("data folder not found: " & dataDir)
            mCertificate = New X509Certificate2(pfxFile, pfxPassword, X509KeyStorageFlags.Exportable)
            If Not mCertificate.HasPrivateKey Then Throw New InvalidDataException("no private key in " & pfxFile)
            mSite = New SiteData(dataDir, TimeSpan.FromMinutes(idleMinutes))

            Dim listeners As New List(Of TcpListener)
            For Each address As IPAddress In New IPAddress() {IPAddress.Loopback, IPAddress.IPv6Loopback}
                Try
                    Dim listener As New TcpListener(address, port)
                    listener.Start()
                    listeners.Add(listener)
                Catch ex As SocketException
                    ' IPv6 may be missing; IPv4 alone is enough for "localhost" here.
                    Log("cannot listen on " & address.ToString() & ":" & port & " (" & ex.Message & ")")
                End Try
            Next
            If listeners.Count = 0 Then Throw New IOException("could not listen on port " & port)

            For Each listener As TcpListener In listeners
                Dim accepting As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
                accepting.Start(listener)
            Next
            Log("SiteController listening on https://localhost:" & port & "/ (data " & dataDir & ")")
            Thread.Sleep(Timeout.Infinite)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("SiteController: " & ex.Message)
            Return 1
        End Try
    End Function

    Private Function Setting(ByVal args As String(), ByVal flag As String, ByVal envName As String, ByVal fallback As String) As String
        For i As Integer = 0 To args.Length - 2
            If args(i) = flag Then Return args(i + 1)
        Next
        Dim fromEnv As String = Environment.GetEnvironmentVariable(envName)
        If Not String.IsNullOrEmpty(fromEnv) Then Return fromEnv
        Return fallback
    End Function

    Friend Sub Log(ByVal text As String)
        Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") & " " & text)
    End Sub

    Private Sub AcceptLoop(ByVal state As Object)
        Dim listener As TcpListener = DirectCast(state, TcpListener)
        Do
            Try
                Dim client As TcpClient = listener.AcceptTcpClient()
                ThreadPool.QueueUserWorkItem(AddressOf Serve, client)
            Catch ex As SocketException
                Log("accept failed: " & ex.Message)
            End Try
        Loop
    End Sub

    Private Sub Serve(ByVal state As Object)
        Using client As TcpClient = DirectCast(state, TcpClient)
            Try
                client.ReceiveTimeout = 60000
                client.SendTimeout = 60000
                Using tls As New SslStream(client.GetStream(), False)
                    tls.AuthenticateAsServer(mCertificate, False, SslProtocols.Tls12, False)
                    Dim request As HttpRequest = ReadRequest(tls)
                    If request Is Nothing Then Exit Sub
                    Dim reply As HttpReply
                    Try
                        reply = mSite.Handle(request)
                    Catch ex As Exception
                        Log("error: " & ex.ToString())
                        reply = HttpReply.Plain(500, "Internal Server Error", ex.Message)
                    End Try
                    WriteReply(tls, reply)
                End Using
            Catch ex As Exception
                Log("connection dropped: " & ex.GetType().Name & ": " & ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Reads the request line and headers up to the blank line, answers "100 Continue" when
    ''' the client asks for it (PDKComm sets Expect100Continue), then reads Content-Length bytes.
    ''' Returns Nothing when the client closed the connection before sending a request.
    ''' </summary>
    Private Function ReadRequest(ByVal stream As Stream) As HttpRequest
        Dim head As New MemoryStream()
        Dim last4 As Integer = 0
        Do
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then
                If head.Length = 0 Then Return Nothing
                Throw New IOException("connection closed inside the request head")
            End If
            head.WriteByte(CByte(b))
            last4 = (last4 << 8) Or b
            If last4 = &HD0A0D0A Then Exit Do
            If head.Length > MaxHeaderBytes Then Throw New IOException("request head too large")
        Loop

        Dim lines As String() = Encoding.ASCII.GetString(head.ToArray()).Split(New String() {vbCrLf}, StringSplitOptions.None)
        Dim parts As String() = lines(0).Split(" "c)
        If parts.Length < 3 Then Throw New IOException("bad request line: " & lines(0))

        Dim request As New HttpRequest With {.Method = parts(0).ToUpperInvariant()}
        Dim target As String = parts(1)
        Dim q As Integer = target.IndexOf("?"c)
        If q >= 0 Then
            request.Path = target.Substring(0, q)
            request.Query = target.Substring(q + 1)
        Else
            request.Path = target
        End If
        For i As Integer = 1 To lines.Length - 1
            Dim colon As Integer = lines(i).IndexOf(":"c)
            If colon > 0 Then request.Headers(lines(i).Substring(0, colon).Trim()) = lines(i).Substring(colon + 1).Trim()
        Next

        Dim length As Integer = 0
        If request.Headers.ContainsKey("Content-Length") Then
            length = Integer.Parse(request.Headers("Content-Length"))
            If length < 0 OrElse length > MaxBodyBytes Then Throw New IOException("bad Content-Length")
        ElseIf request.Headers.ContainsKey("Transfer-Encoding") Then
            Throw New IOException("chunked request bodies are not supported")
        End If
        If length > 0 Then
            If request.Headers.ContainsKey("Expect") AndAlso request.Headers("Expect").ToLowerInvariant() = "100-continue" Then
                Dim cont As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
                stream.Write(cont, 0, cont.Length)
                stream.Flush()
            End If
            Dim body(length - 1) As Byte
            Dim got As Integer = 0
            While got < length
                Dim n As Integer = stream.Read(body, got, length - got)
                If n <= 0 Then Throw New IOException("connection closed inside the request body")
                got += n
            End While
            request.Body = Encoding.UTF8.GetString(body)
        End If
        Return request
    End Function

    Private Sub WriteReply(ByVal stream As Stream, ByVal reply As HttpReply)
        Dim head As New StringBuilder()
        head.Append("HTTP/1.1 ").Append(reply.Status).Append(" ").Append(reply.Reason).Append(vbCrLf)
        head.Append("Content-Type: ").Append(reply.ContentType).Append(vbCrLf)
        head.Append("Content-Length: ").Append(reply.Body.Length).Append(vbCrLf)
        head.Append("Cache-Control: no-cache").Append(vbCrLf)
        head.Append("Connection: close").Append(vbCrLf).Append(vbCrLf)
        Dim headBytes As Byte() = Encoding.ASCII.GetBytes(head.ToString())
        stream.Write(headBytes, 0, headBytes.Length)
        stream.Write(reply.Body, 0, reply.Body.Length)
        stream.Flush()
    End Sub

End Module
