Imports System.Net
Imports System.Text

'----------------------------------------------------------------------------------------------------------------------
Friend Class PDKComm
    ''' <summary>
    ''' webReq and webResp hold the request and response of the most recent send. getResponseHeader,
    ''' statusText and statusCode all read webResp, so they describe the last response obtained. A
    ''' send whose GetResponse throws leaves the earlier response in place.
    ''' </summary>
    Private webReq As HttpWebRequest
    Private webResp As HttpWebResponse
    ''' <summary>
    ''' Created once, on the first response that yields a stream, and then reused. Each later send
    ''' replaces its content through LoadXml.
    ''' </summary>
    Private mDom As Xml.XmlDocument = Nothing
    Private mConnectTimeout As Integer = 0
    Private mSendTimeout As Integer = 0
    ''' <summary>
    ''' Assigned before the XML is parsed, so ResponseXML still holds the raw body when LoadXml
    ''' rejects it.
    ''' </summary>
    Private mResponseBody As String = ""

    ''' <summary>
    ''' Both defaults are in milliseconds: 100000 (100 seconds) for the request as a whole and
    ''' 300000 (5 minutes) for each stream read or write. Only the first can be changed afterwards,
    ''' through ConnectTimeout.
    ''' </summary>
    Friend Sub New()
        mConnectTimeout = 100000
        mSendTimeout = 300000

    End Sub

    Friend ReadOnly Property responseDOM() As Xml.XmlDocument
        Get
            Return mDom
        End Get
    End Property
    Friend ReadOnly Property ResponseXML() As String
        Get
            Return mResponseBody
        End Get
    End Property

    ''' <summary>
    ''' Accepts the server certificate only when the platform's own chain and name checks reported
    ''' no SslPolicyErrors. Any untrusted chain or name mismatch makes the request fail.
    ''' </summary>
    Private Function ServerCertificateValidationCallback(ByVal sender As Object, ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Sends one request to url and, on success, fills ResponseXML and responseDOM from the reply,
    ''' which must be well-formed XML or LoadXml throws. Only request setup and upload sit inside
    ''' the retry block, so failures from GetResponse are not retried. Every rethrow goes through
    ''' ExceptionDispatchInfo, which keeps the original stack trace.
    ''' </summary>
    Friend Sub send(ByVal url As String, ByVal method As String, Optional ByVal postData As String = "")
        Dim respStream As System.IO.Stream = Nothing
        Dim respReader As System.IO.StreamReader = Nothing
        Dim dataBytes As Byte() = Nothing
        Dim strDisplayUrl As String = ""
        Dim start As Integer = 0
        Dim Last As Integer = 0
        Try
            Try

                'Tls 1.2 support
                System.Net.ServicePointManager.Expect100Continue = True
                ' ServicePointManager settings are process-wide. From here on, every request in
                ' the process, not just this one, is limited to TLS 1.2 and sends Expect:
                ' 100-continue.
                System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

                webReq = WebRequest.CreateHttp(url)
                webReq.ServerCertificateValidationCallback = AddressOf Me.ServerCertificateValidationCallback
                webReq.Timeout = mConnectTimeout
                webReq.ReadWriteTimeout = mSendTimeout
                ' Gzip-encoded replies are decompressed before ReadToEnd sees the text.
                webReq.AutomaticDecompression = DecompressionMethods.GZip
                webReq.Method = method

                If gblnDebugMode Then
                    ' Worked example: for "...?u=a&passwd=xyz&k=1", start first finds "&passwd".
                    ' It then moves past the following "=" to land on "x", and Last finds "&k=1".
                    ' The traced URL therefore reads "...&passwd=********&k=1". When the password
                    ' is the last parameter, Last is -1 and everything after the "=" is replaced.
                    start = url.IndexOf("&passwd")
                    If start <> -1 Then
                        'Obfuscate the password
                        start = url.IndexOf("=", start + 1) + 1
                        Last = url.IndexOf("&", start + 1)
                        If Last = -1 Then
                            strDisplayUrl = url.Substring(0, start) & "********"
                        Else
                            strDisplayUrl = url.Substring(0, start) & "********" & url.Substring(Last)
                        End If
                    Else
                        strDisplayUrl = url
                    End If
                    Using traceWriter As New System.IO.StreamWriter(gstrTraceFileName, True)
                        ' The "hh:mm:ss" format is a 12-hour clock with no AM/PM marker.
                        traceWriter.WriteLine(DateTime.Now.ToString("hh:mm:ss") & " TX: ")
                        traceWriter.Write("URL: " & strDisplayUrl)
                        If Not String.IsNullOrEmpty(postData) Then
                            traceWriter.WriteLine(postData)
                        Else
                            traceWriter.WriteLine(gcstrCrLf)
                        End If
                        traceWriter.WriteLine(gcstrCrLf)
                    End Using
                End If

                ' Any non-empty postData forces POST, whatever method was passed. An empty string
                ' sends no body and keeps the given method.
                If Not String.IsNullOrEmpty(postData) Then
                    'Send some data from a string
                    webReq.Method = "POST"
                    ' The body is UTF-8 without a byte-order mark. ContentLength counts bytes, not
                    ' characters: "é" is one character but two bytes.
                    dataBytes = (New UTF8Encoding(False)).GetBytes(postData)
                    webReq.ContentType = "application/x-qbxm"
                    webReq.ContentLength = dataBytes.Length
                    webReq.GetRequestStream.Write(dataBytes, 0, dataBytes.Length)
                End If

            Catch ex As WebException
                ' The first failure is kept so it can be rethrown if the retry fails only because
                ' client and server share no common algorithm.
                Dim originalEx As WebException = ex

                Try
                    ' The retry builds a fresh request with the same URL, timeouts, method and
                    ' body.
                    webReq = Nothing
                    'Try once more, over TLS 1.2 as well
                    System.Net.ServicePointManager.Expect100Continue = True
                    System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
                    webReq = WebRequest.CreateHttp(url)
                    webReq.ServerCertificateValidationCallback = AddressOf Me.ServerCertificateValidationCallback
                    webReq.Timeout = mConnectTimeout
                    webReq.ReadWriteTimeout = mSendTimeout
                    webReq.Method = method

                    If Not String.IsNullOrEmpty(postData) Then
                        'Send some data from a string
                        webReq.Method = "POST"
                        dataBytes = (New UTF8Encoding(False)).GetBytes(postData)
                        webReq.ContentType = "application/x-qbxm"
                        webReq.ContentLength = dataBytes.Length
                        webReq.GetRequestStream.Write(dataBytes, 0, dataBytes.Length)
                    End If

                Catch ex2 As WebException

                    ' A retry failure whose inner message reports no common algorithm rethrows the
                    ' first error instead. Any other retry failure is rethrown as itself.
                    If Not ex2.InnerException Is Nothing AndAlso _
                       ex2.InnerException.Message.ToLower.Contains("do not possess a common algorithm") Then
                        System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(originalEx).Throw()
                    Else
                        System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex2).Throw()
                    End If

                Catch ex3 As Exception
                    System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex3).Throw()
                End Try

            Catch ex As Exception
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex).Throw()
            End Try

            'Receive the response
            webResp = CType(webReq.GetResponse(), HttpWebResponse)
            If Not webResp Is Nothing Then
                respStream = webResp.GetResponseStream()
                If Not respStream Is Nothing Then
                    respReader = New System.IO.StreamReader(respStream)
                    mResponseBody = respReader.ReadToEnd()
                    If mDom Is Nothing Then
                        mDom = New Xml.XmlDocument
                    End If
                    ' The body is traced before parsing, so it is logged even when it is not valid
                    ' XML.
                    If gblnDebugMode Then
                        Using traceWriter As New System.IO.StreamWriter(gstrTraceFileName, True)
                            traceWriter.WriteLine(DateTime.Now.ToString("hh:mm:ss") & " RX: ")
                            traceWriter.WriteLine(mResponseBody)
                            traceWriter.WriteLine(gcstr2CrLf)
                        End Using
                    End If
                    mDom.LoadXml(mResponseBody)
                    respStream.Close()
                Else
                    Throw New ApplicationException("Could not obtain stream from web connection")
                End If
            Else
                Throw New ApplicationException("Could not obtain web response")
            End If
        Catch Ex As Exception
            System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Ex).Throw()
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" before any response has been received; otherwise it returns the named header from
    ''' the last response.
    ''' </summary>
    Friend Function getResponseHeader(ByVal header As String) As String
        Dim retVal As String = ""
        If Not webResp Is Nothing Then
            retVal = webResp.GetResponseHeader(header)
        End If
        Return retVal
    End Function

    Friend ReadOnly Property statusText() As String
        'Status Code as plain text, e.g. "OK"
        Get
            Dim retVal As String = ""
            If Not webResp Is Nothing Then
                retVal = webResp.StatusDescription
            End If
            Return retVal
        End Get
    End Property

    Friend ReadOnly Property statusCode() As HttpStatusCode
        'Numeric Status Code, e.g. 200 = OK
        Get
            ' 0 is not a real HTTP status, so it marks that no response has been received yet.
            Dim retval As HttpStatusCode = 0
            If Not webResp Is Nothing Then
                retval = webResp.StatusCode
            End If
            Return retval
        End Get
    End Property

    ''' <summary>
    ''' Takes effect at the next send, where it becomes the request Timeout. The read/write timeout
    ''' has no setter and stays at its constructor value.
    ''' </summary>
    Public Property ConnectTimeout() As Integer
        'Connect timeout for web connection in milliseconds
        Get
            Return mConnectTimeout
        End Get
        Set(ByVal Value As Integer)
            mConnectTimeout = Value
        End Set
    End Property
End Class
'----------------------------------------------------------------------------------------------------------------------
