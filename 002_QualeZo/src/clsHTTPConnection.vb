' Talks to a site server over HTTP or HTTPS. Callers set the host, the CGI application and named
' parameters, then call GetData, PostData, GetFile or the export and import methods. Each of these
' builds a URL from the shared fields, sends it through a new PDKComm and keeps any XML reply in
' Dom. The parameter dictionary persists between calls: ResetParams cuts it back to the cookie,
' and a cookie element in a GetData or GetFile reply is written back through the Cookie property
' so the next request carries it. Non-200 statuses only raise a message box, while faults found by
' CheckForFault reach the caller as exceptions or as messages, depending on the method.
' ImportPostData splits large uploads into posts of at most 10,000 records.
Imports System.Xml
Imports System.Net
Imports System.Text
Imports System.Windows.Forms

Public Class clsHTTPConnection
    ''' <summary>
    ''' Replaced by a new PDKComm at the start of each request. After a call it still holds the last
    ''' response, which TestResponseStatus reads, except after ImportPostData, whose Finally clears
    ''' it.
    ''' </summary>
    Private mHttp As PDKComm
    ''' <summary>
    ''' Holds the last XML reply. GetData and GetFile load into the existing document when there is
    ''' one, while the POST methods put the response's own DOM in its place. Callers read it through
    ''' Dom.
    ''' </summary>
    Private mDom As XmlDocument = Nothing
    ''' <summary>
    ''' Name/value pairs sent as the GET query string or as the start of a POST body. Values are
    ''' stored as given, so anything that needs URL encoding must be encoded before SetParam, as the
    ''' User and PassWd setters do.
    ''' </summary>
    Private mParams As New Dictionary(Of String, String)
    Private mSSL As Boolean = True
    Private mCookie As String = ""
    Private mCGIApp As String = ""
    Private mSiteIP As String = ""
    Private mPort As String = ""
    Private mUser As String = ""
    Private mPasswd As String = ""
    Private mCgiBin As String = ""
    ''' <summary>
    ''' Raw response text from the last GetData or GetFile, kept before any gzip decompression;
    ''' getResponseXML returns it.
    ''' </summary>
    Private mResponseBody As String = ""

    Public Sub New()
        mCgiBin = "cgi-bin"
        mSSL = True
        mCookie = ""
        mSiteIP = ""
        mPort = ""
        mUser = ""
        mPasswd = ""
        mCGIApp = ""
    End Sub

    ''' <summary>
    ''' Fixed CGI application names meant to be assigned to CGIApplication; ReleaseCredential uses
    ''' CGIDefault.
    ''' </summary>
    Public ReadOnly Property CGIDefault() As String
        Get
            Return "CGILink"
        End Get
    End Property

    Public ReadOnly Property CGIPLU() As String
        Get
            Return "CGIPLULink"
        End Get
    End Property

    Public ReadOnly Property CGIUp() As String
        Get
            Return "CGIUplink"
        End Get
    End Property
    Public ReadOnly Property CGI_NAXML() As String
        Get
            Return "NAXML"
        End Get
    End Property


    Public Property SSL() As Boolean
        Get
            Return mSSL
        End Get
        Set(ByVal value As Boolean)
            mSSL = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the cookie also overwrites the "cookie" parameter, so the next request carries it
    ''' without a call to ResetParams. Unlike User and PassWd, the value is not URL-encoded.
    ''' SetParam refuses an empty value and leaves the parameter unchanged.
    ''' </summary>
    Public Property Cookie() As String
        Get
            Return mCookie
        End Get
        Set(ByVal value As String)
            mCookie = value
            'reset params to zap old param value for cookie
            SetParam("cookie", value)
        End Set
    End Property

    Public Property cgiBin() As String
        Get
            Return mCgiBin
        End Get
        Set(ByVal value As String)
            mCgiBin = value
        End Set
    End Property

    Public Property CGIApplication() As String
        Get
            Return mCGIApp
        End Get
        Set(ByVal value As String)
            mCGIApp = value
        End Set
    End Property

    Public Property SiteIP() As String
        Get
            Return mSiteIP
        End Get
        Set(ByVal value As String)
            mSiteIP = value
        End Set
    End Property
    Public Property User() As String
        Get
            Return mUser

        End Get
        Set(ByVal value As String)
            mUser = value
            ' Stored raw in mUser but sent encoded, so "a b" goes out as "a+b".
            SetParam("user", URLEncShort(value))
        End Set
    End Property

    Public Property PassWd() As String
        Get

            Return mPasswd

        End Get
        Set(ByVal value As String)
            mPasswd = value
            ' The parameter carries the URLEncShort form, while PassWd still returns the raw text.
            SetParam("passwd", URLEncShort(value))
        End Set
    End Property

    Public Property Dom() As XmlDocument
        Get
            Return mDom
        End Get
        Set(ByVal value As XmlDocument)
            mDom = value
        End Set
    End Property

    Private Function BuildURL() As String
        Dim rtnSTR As String = ""
        If mSSL Then
            rtnSTR = "https://"
        Else
            rtnSTR = "http://"
        End If
        rtnSTR = rtnSTR & mSiteIP
        'the : is only required if a port is entered.
        If Not String.IsNullOrEmpty(mPort) Then
            rtnSTR = rtnSTR & ":" & mPort
        End If
        If Not String.IsNullOrEmpty(mCgiBin) Then
            rtnSTR = rtnSTR & "/" & mCgiBin
        End If
        rtnSTR = rtnSTR & "/" & mCGIApp
        Return rtnSTR
    End Function

    ''' <summary>
    ''' Runs before each parameterised request. The callers catch the MissingFieldException thrown
    ''' here and show it as a message instead of passing it on.
    ''' </summary>
    Private Sub TestRequiredValues()
        If Me.mSiteIP = "" Then
            Throw New MissingFieldException("No IP or domain name defined")
        End If
        If Me.mCGIApp = "" Then
            Throw New MissingFieldException("No CGI Application specified")
        End If
    End Sub

    ''' <summary>
    ''' Only informs the user. No exception is raised, so callers go on to parse whatever body came
    ''' back.
    ''' </summary>
    Private Sub TestResponseStatus()
        'if status from gateway are not 200, handle it like a comm error
        If (Me.mHttp.statusCode <> Net.HttpStatusCode.OK) Then
            modCommonGlobal.DisplayMessage("Site controller returned the following status: " & Me.mHttp.statusText, "Site Server Error", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Joins each parameter as name=value&amp; and drops the final '&amp;', so {cookie: "abc", cmd:
    ''' "x"} gives "cookie=abc&amp;cmd=x". At least one parameter must be present because the last
    ''' character is cut by length; after ResetParams the cookie entry is always there.
    ''' </summary>
    Private Function BuildQueryString() As String
        Dim rtnSTR As String = ""
        Dim str As String
        For Each str In mParams.Keys
            rtnSTR = rtnSTR & str & "=" & mParams.Item(str) & "&"
        Next
        rtnSTR = rtnSTR.Substring(0, rtnSTR.Length - 1)
        Return rtnSTR
    End Function

    'If DOM has a cookie node, inner text is assigned to the Cookie property
    Private Sub TestForCookie()
        ' Searches the whole reply for a cookie element. Its text goes through the Cookie setter,
        ' so it also replaces the cookie parameter sent next. A reply without one leaves the
        ' cookie unchanged.
        If mDom IsNot Nothing AndAlso mDom.SelectSingleNode("//cookie") IsNot Nothing Then
            Dim cookieNode As XmlNode = mDom.SelectSingleNode("//cookie")
            If cookieNode IsNot Nothing Then
                Cookie = cookieNode.InnerText
            Else
                Throw New ApplicationException("No cookie in response!")
            End If
        End If
    End Sub

    'consolidates SetParam steps
    Public Sub SetParam(ByVal vName As String, ByVal vValue As String)
        Try

            ' Empty names and values are refused: the ArgumentNullException is caught below,
            ' handed to ProcessException, and nothing is stored.
            If String.IsNullOrEmpty(vName) Then
                Throw New ArgumentNullException("vName")
            End If
            If String.IsNullOrEmpty(vValue) Then
                Throw New ArgumentNullException("vValue")
            End If

            ' Setting an existing name replaces its value, so each name is sent only once.
            If Not mParams.ContainsKey(vName) Then
                'add each name value as a kvp to the dic to send
                mParams.Add(vName, vValue)
            Else
                mParams(vName) = vValue
            End If
        Catch ex As Exception
            ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Characters matching [A-Za-z0-9] pass through, a space becomes '+', and every other character
    ''' becomes '%' plus the last two lowercase hex digits of its ASCII byte, zero-padded. So "a b!"
    ''' becomes "a+b%21" and "/" becomes "%2f". Encoding.ASCII turns a non-ASCII character into '?',
    ''' so such characters arrive as "%3f".
    ''' </summary>
    Function URLEncShort(Text As String) As String
        Dim i As Integer
        Dim st As String = ""
        Dim sHex As String = ""
        Dim rtnStr As String = ""
        For i = 0 To Text.Length - 1
            st = Text.Substring(i, 1)
            If Not st Like "[A-Za-z0-9]" Then
                If st = " " Then
                    st = "+"
                Else
                    sHex = "0" + Encoding.ASCII.GetBytes(st)(0).ToString("x")
                    st = "%" & sHex.Substring(sHex.Length - 2, 2)
                End If
            End If
            rtnStr = rtnStr + st
        Next
        Return rtnStr
    End Function

    Public Sub ResetParams()
        'Call this to update the parameters to send to the site between calls.
        'The cookie is saved to the classes Cookie property; the command, user,
        'and password keys are changed between calls by users or programatically.
        mParams.Clear()
        ' Added directly rather than through SetParam, so an empty cookie before login is still
        ' sent as "cookie=" and the query string is never empty.
        mParams.Add("cookie", mCookie)
    End Sub

    ''' <summary>
    ''' Asks the server to drop the session. All other parameters are discarded, the command goes to
    ''' the default CGI application with a timeout value of 5000, and the result is ignored.
    ''' CGIApplication stays at CGIDefault afterwards.
    ''' </summary>
    Public Sub ReleaseCredential()
        ResetParams()
        SetParam("cmd", "releaseCredential")
        CGIApplication = CGIDefault
        GetData(5000)
    End Sub

    ''' <summary>
    ''' Sends the parameters as a GET query string and stores the reply. A gzip body is turned into
    ''' ASCII bytes, decompressed with DeCompressData and turned back into text. Any content type
    ''' other than text/plain is parsed into Dom and checked for a fault, and any cookie in the
    ''' reply is then taken up. Returns False in the message-box cases below; other failures are
    ''' rethrown.
    ''' </summary>
    Public Function GetData(Optional ByVal ConnectTimeout As Integer = 100000) As Boolean
        Dim rtnURL As String = ""
        Dim queryString As String = ""
        Dim str2Response As String = ""
        Dim gotData As Boolean = False

        Try
            TestRequiredValues()
            rtnURL = BuildURL()
            queryString = BuildQueryString()
            rtnURL = rtnURL & "?" & queryString
            If Not (mHttp Is Nothing) Then
                mHttp = Nothing
            End If
            mHttp = New PDKComm
            ' Only this method sets ConnectTimeout; GetFile and the POST methods leave it unset.
            mHttp.ConnectTimeout = ConnectTimeout
            mHttp.send(rtnURL, "GET", "")
            mResponseBody = mHttp.ResponseXML
            TestResponseStatus()

            ' The header value is lower-cased first, so "GZIP" also triggers decompression.
            If mHttp.getResponseHeader("Content-Encoding").ToLower = "gzip" Then
                str2Response = Encoding.ASCII.GetString(DeCompressData(Encoding.ASCII.GetBytes(mResponseBody)))
            Else
                str2Response = mResponseBody
            End If
            If Not (mHttp.getResponseHeader("Content-Type").ToLower.Contains("text/plain")) Then
                'Also no point in decoding the xml if it is plain text
                'only style sheet not loaded in here.
                If Me.mDom Is Nothing Then
                    Me.mDom = New XmlDocument
                End If
                ' Loading into the existing document replaces its content but keeps the same
                ' XmlDocument object, so references taken earlier from Dom see the new reply.
                Me.mDom.LoadXml(str2Response)
                ' If CheckForFault throws, TestForCookie is skipped and the cookie stays as it
                ' was.
                modCommonGlobal.CheckForFault(Me.mDom)
            End If
            TestForCookie()
            gotData = True
        Catch appEx As ApplicationException
            gotData = False
            ' A "no credential" message, matched case-insensitively, means the server ended the
            ' session. It is shown to the user and the call returns False; other application
            ' errors go to the caller.
            If appEx.Message.ToLower.Contains("no credential") Then
                modCommonGlobal.DisplayMessage("Your session has been closed by the server due to inactivity. Please log in again", "Not Logged In", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
            Else
                Throw
            End If
        Catch missEx As MissingFieldException
            ' Raised by TestRequiredValues before any request is sent.
            gotData = False
            modCommonGlobal.DisplayMessage(missEx.Message & gcstr2CrLf & "Try logging out then back in again", "Web Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
        Catch webEx As WebException
            gotData = False
            modCommonGlobal.DisplayMessage(webEx.Message, "Web Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
        Catch ex As Exception
            gotData = False
            Throw
        End Try

        Return gotData
    End Function
    ''' <summary>
    ''' Builds the URL without the CGI application and the cgi-bin segment, then puts both back for
    ''' the calls that follow.
    ''' </summary>
    Public Function GetFile(ByVal fPath As String) As Boolean
        Dim rtnURL As String = ""
        Dim strCGIApp As String = mCGIApp
        Dim strCgiBin As String = mCgiBin
        Dim str2Response As String = ""
        Dim gotData As Boolean = False

        Try
            'test if file are on site controller
            str2Response = ""
            ' Unlike GetData, a missing host is reported here directly and the method returns
            ' False without sending anything.
            If mSiteIP = "" Then
                modCommonGlobal.DisplayMessage("Error Loading Configuration Document: No IP or domain name defined", "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
            Else
                mCGIApp = ""
                mCgiBin = ""
                rtnURL = BuildURL()
                mCGIApp = strCGIApp
                mCgiBin = strCgiBin
                rtnURL = rtnURL & fPath
                If Not (mHttp Is Nothing) Then
                    mHttp = Nothing
                End If
                mHttp = New PDKComm
                mHttp.send(rtnURL, "GET", "")
                mResponseBody = mHttp.ResponseXML
                'advance handler for non 200 response
                TestResponseStatus()
                ' This comparison is case-sensitive, unlike the one in GetData. When it does not
                ' match, str2Response stays empty and the raw body is parsed below.
                If mHttp.getResponseHeader("Content-Encoding") = "gzip" Then
                    str2Response = Encoding.ASCII.GetString(DeCompressData(Encoding.ASCII.GetBytes(mResponseBody)))
                End If
                If Not (mHttp.getResponseHeader("Content-Type").ToLower.Contains("text/plain")) Then
                    'no point in decoding if text return
                    'only style sheet not loaded in here.
                    If Me.mDom Is Nothing Then
                        Me.mDom = New XmlDocument
                    End If
                    If Not str2Response = "" Then
                        Me.mDom.LoadXml(str2Response)
                    Else
                        Me.mDom.LoadXml(mResponseBody)
                    End If

                    'bubble up
                    modCommonGlobal.CheckForFault(Me.mDom)
                End If
                TestForCookie()
                gotData = True
            End If
        Catch faultEx As FaultException
            gotData = False
            If faultEx.Message.ToLower.Contains("permission denied") Then
                Throw
            Else
                If faultEx.Message.ToLower.Contains("no credential") Then
                    modCommonGlobal.DisplayMessage("Your session has been closed by the server due to inactivity. Please log in again", "Not Logged In", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
                Else
                    modCommonGlobal.ProcessException(faultEx, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
                End If
            End If
        Catch XEx As XmlException
            gotData = False
            ' A reply that fails to parse is shown with the parser's line and position.
            modCommonGlobal.DisplayMessage("Error loading XML " & modCommonGlobal.gcstrCrLf & "Exception Message: " & XEx.Message & modCommonGlobal.gcstrCrLf & "Line Number: " & XEx.LineNumber.ToString & modCommonGlobal.gcstrCrLf & "Line Position: " & XEx.LinePosition.ToString, "XML Parse Error", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
        Catch webEx As WebException
            gotData = False
            modCommonGlobal.DisplayMessage(webEx.Message, "Web Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
        Catch ex As Exception
            gotData = False
            modCommonGlobal.ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

        Return gotData
    End Function
    ''' <summary>
    ''' Sends the parameters and an optional XML payload as one POST body. It takes the reply as
    ''' PDKComm's parsed DOM, without the gzip, content-type or cookie handling of GetData.
    ''' displayError does not change which errors are shown.
    ''' </summary>
    Public Function PostData(Optional ByVal payload As XmlDocument = Nothing, Optional ByVal displayError As Boolean = True) As Boolean
        Dim rtnURL As String = ""
        Dim queryString As String = ""
        Dim str2Send As String = ""
        Dim rtnBool As Boolean = False
        Try
            TestRequiredValues()
            rtnURL = BuildURL()
            queryString = BuildQueryString()
            ' Parameters travel in the body, not the URL: the query string, two gcstrCrLf, the
            ' payload XML (none when payload is Nothing), then two more.
            str2Send = queryString & modCommonGlobal.gcstrCrLf & modCommonGlobal.gcstrCrLf & If(payload Is Nothing, "", payload.OuterXml) & modCommonGlobal.gcstrCrLf & modCommonGlobal.gcstrCrLf

            If Not (mHttp Is Nothing) Then
                mHttp = Nothing
            End If
            mHttp = New PDKComm
            mHttp.send(rtnURL, "POST", str2Send)
            ' mDom is replaced by the object PDKComm returns, not loaded into the existing
            ' document.
            mDom = mHttp.responseDOM

            TestResponseStatus()

            modCommonGlobal.CheckForFault(mDom)
            rtnBool = True
        Catch missEx As MissingFieldException
            rtnBool = False
            modCommonGlobal.DisplayMessage(missEx.Message & gcstr2CrLf & "Try the operation again", "Missing Field", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
        Catch webEx As WebException
            rtnBool = False
            ' Transport errors are rethrown as FaultException, so callers deal with one exception
            ' type for both server faults and network failures.
            Throw New FaultException(webEx.Message)
        Catch appEx As ApplicationException
            rtnBool = False
            If appEx.Message.ToLower.Contains("no credential") Then
                modCommonGlobal.DisplayMessage("Your session has been closed by the server due to inactivity. Please log in again", "Not Logged In", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
            Else
                Throw
            End If
        Catch faultEx As FaultException
            rtnBool = False
            Throw
        Catch XEx As XmlException
            rtnBool = False
            modCommonGlobal.DisplayMessage("Error loading XML " & modCommonGlobal.gcstrCrLf & "Exception Message: " & XEx.Message & modCommonGlobal.gcstrCrLf & "Line Number: " & XEx.LineNumber.ToString & modCommonGlobal.gcstrCrLf & "Line Position: " & XEx.LinePosition.ToString, "XML Parse Error", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
        Catch ex As Exception
            rtnBool = False
            modCommonGlobal.ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

        Return rtnBool
    End Function


    ''' <summary>
    ''' Fetches the current parameters with GET and writes the reply to a file named after
    ''' commandName without its first character, so filePath "exports" and commandName "xItems" give
    ''' "exports\Items.xml". commandName needs at least one character. No status check or cookie
    ''' update is done here.
    ''' </summary>
    Public Function ExportGetData(ByVal filePath As String, ByVal commandName As String) As Boolean
        Dim rtnURL As String = ""
        Dim queryString As String = ""
        Dim gotData As Boolean = False
        Try
            TestRequiredValues()
            rtnURL = BuildURL()
            queryString = BuildQueryString()
            rtnURL = rtnURL & "?" & queryString

            If Not (mHttp Is Nothing) Then
                mHttp = Nothing
            End If
            mHttp = New PDKComm
            mHttp.send(rtnURL, "GET", "")
            mDom = mHttp.responseDOM

            modCommonGlobal.CheckForFault(mDom)
            ' The save comes after CheckForFault, so if that throws, no file is written.
            mDom.Save(filePath & "\" & commandName.Substring(1) & ".xml")

            gotData = True
        Catch missEx As MissingFieldException
            gotData = False
            modCommonGlobal.DisplayMessage(missEx.Message & gcstr2CrLf & "Try logging out then back in again", "Web Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
        Catch faultEx As FaultException
            gotData = False
            Throw
        Catch ex As Exception
            gotData = False
            modCommonGlobal.ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

        Return gotData
    End Function

    ''' <summary>
    ''' POST counterpart of ExportGetData. The body is the query string and the payload XML, each
    ''' followed by one gcstr2CrLf. payload is required: Nothing raises an exception that goes to
    ''' ProcessException.
    ''' </summary>
    Public Function ExportPostData(ByVal filePath As String, ByVal commandName As String, ByVal payload As XmlDocument) As Boolean
        Dim rtnURL As String = ""
        Dim queryString As String = ""
        Dim str2Send As String = ""
        Dim rtnBool As Boolean = False
        Try
            TestRequiredValues()

            rtnURL = BuildURL()
            queryString = BuildQueryString()

            str2Send = queryString & gcstr2CrLf & payload.OuterXml & gcstr2CrLf

            If Not (mHttp Is Nothing) Then
                mHttp = Nothing
            End If
            mHttp = New PDKComm
            mHttp.send(rtnURL, "POST", str2Send)
            mDom = mHttp.responseDOM

            modCommonGlobal.CheckForFault(mDom)
            mDom.Save(filePath & "\" & commandName.Substring(1) & ".xml")

            rtnBool = True
        Catch missEx As MissingFieldException
            rtnBool = False
            modCommonGlobal.DisplayMessage(missEx.Message & gcstr2CrLf & "Try logging out then back in again", "Web Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
        Catch faultEx As FaultException
            rtnBool = False
            Throw
        Catch ex As Exception
            rtnBool = False
            modCommonGlobal.ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

        Return rtnBool
    End Function

    Public Function getResponseXML() As String
        ' Only GetData and GetFile update this text. It is the body before decompression, so after
        ' a gzip reply it is not the XML held in Dom.
        Return mResponseBody
    End Function

    ''' <summary>
    ''' Uploads an XML file to the current CGI application. PLUs files and item-maintenance files go
    ''' out in batches of at most 10,000 records, each batch as its own POST checked for status and
    ''' faults; any other file is posted whole. A fault in a later batch stops the upload after the
    ''' earlier batches have already been sent.
    ''' </summary>
    Public Function ImportPostData(ByVal filePath As String, ByVal commandName As String, Optional ByVal displayError As Boolean = True) As Boolean
        Dim rtnURL As String = ""
        Dim queryString As String = ""
        Dim rtnBool As Boolean = False

        Try
            TestRequiredValues()
            'test if file(s) are on site controller
            rtnURL = BuildURL()
            queryString = BuildQueryString()
            ' A cmd already set by the caller is kept. Otherwise "u" is put before commandName, so
            ' "PLUs" adds "&cmd=uPLUs" and "Maintenance&dataset=Item" adds both a cmd and a
            ' dataset parameter.
            If Not queryString.Contains("cmd=") Then
                queryString = queryString & "&cmd=u" & commandName
            End If
            rtnURL = rtnURL & "?" & queryString
            ' One PDKComm serves every batch of this upload; Finally clears it afterwards.
            mHttp = New PDKComm
            Dim doc As New XmlDocument
            Dim tempDom As New XmlDocument
            tempDom.Load(filePath)

            If commandName = "PLUs" Then
                ' Matched by qualified tag name, so only elements written with the domain prefix
                ' count.
                Dim nodeLst = tempDom.GetElementsByTagName("domain:PLU")

                If nodeLst.Count > 0 Then


                    Dim nodeList As ArrayList = New ArrayList()
                    ' All PLU elements are re-added under the first one's parent, and that parent
                    ' is the element serialised for each batch.
                    Dim plusnode As XmlNode = nodeLst.Item(0).ParentNode

                    For Each nl As XmlNode In nodeLst
                        nodeList.Add(nl)
                    Next
                    Dim iter As Integer
                    ' 25,000 PLUs give 25000 \ 10000 = 2, plus 1 for the rest, so three passes of
                    ' 10,000, 10,000 and 5,000. 20,000 PLUs have no rest and take two passes.
                    Dim no_plus As Integer = nodeList.Count \ 10000
                    If nodeList.Count Mod 10000 <> 0 Then no_plus += 1
                    Dim numnodes As Integer
                    Dim j As Integer
                    Dim stringWriter As System.IO.StringWriter
                    Dim xmlTextWriter As System.Xml.XmlTextWriter
                    Dim xmlstring As String

                    For iter = 0 To no_plus - 1

                        ' RemoveAll strips the parent of all its children and attributes,
                        ' including PLUs not yet sent. Those stay in nodeList and are appended
                        ' back in later passes.
                        plusnode.RemoveAll()

                        ' The last pass takes whatever remains, fewer than 10,000.
                        If nodeList.Count < 10000 Then
                            numnodes = nodeList.Count

                        Else
                            numnodes = 10000
                        End If

                        ' Taking index 0 and then removing it walks the list in document order,
                        ' and AppendChild puts each node back under the parent.
                        For j = 0 To numnodes - 1
                            plusnode.AppendChild(CType(nodeList.Item(0), XmlNode))
                            nodeList.RemoveAt(0)
                        Next

                        stringWriter = New System.IO.StringWriter()
                        xmlTextWriter = New System.Xml.XmlTextWriter(stringWriter)
                        ' Only the parent element is written, not the whole document, so each POST
                        ' body holds that element and its current batch of PLUs.
                        plusnode.WriteTo(xmlTextWriter)

                        xmlstring = stringWriter.ToString()

                        mHttp.send(rtnURL, "POST", xmlstring)
                        mDom = mHttp.responseDOM
                        TestResponseStatus()
                        modCommonGlobal.CheckForFault(mDom)

                    Next

                Else
                    ' With no PLU elements, the whole file is sent in one POST.
                    Dim stringWriter = New System.IO.StringWriter()
                    Dim xmlTextWriter = New System.Xml.XmlTextWriter(stringWriter)
                    tempDom.WriteTo(xmlTextWriter)

                    Dim xmlstring As String = stringWriter.ToString()
                    mHttp.send(rtnURL, "POST", xmlstring)
                    mDom = mHttp.responseDOM

                    TestResponseStatus()
                    modCommonGlobal.CheckForFault(mDom)
                End If


            ElseIf commandName = "Maintenance&dataset=Item" Then

                Dim nsmgr As New Xml.XmlNamespaceManager(tempDom.NameTable)
                nsmgr.AddNamespace("nax", "http://www.naxml.org/POSBO/Vocabulary/2003-10-16")
                nsmgr.AddNamespace("vxt", "urn:belterix-sapphire:np.naxmlext.2005-06-24")

                Dim tempitms = tempDom.SelectNodes("//nax:ITTDetail", nsmgr)
                Dim no_items = tempitms.Count

                ' Empty root template. Each batch document starts from it and then gets the
                ' header, an ItemMaintenance element, and the TableAction and RecordAction copied
                ' from the file, before its items are added.
                Dim trHead = "<?xml version=""1.0"" encoding=""utf-8""?>" & gcstrCrLf & _
                             "<NAXML-MaintenanceRequest version='3.4' xmlns='" & _
                             "http://www.naxml.org/POSBO/Vocabulary/2003-10-16" & _
                             "' xmlns:nax='http://www.naxml.org/POSBO/Vocabulary/2003-10-16" & _
                             "' xmlns:vxt='urn:belterix-sapphire:np.naxmlext.2005-06-24" & "'/>"
                Dim nodeslistbuild = tempDom.SelectNodes("//nax:ITTDetail", nsmgr)
                Dim ns As XmlNamespaceManager
                Dim tempnode As XmlNode
                doc.LoadXml(trHead)
                ns = SetNamespace(doc)
                ' The file must contain TransmissionHeader, TableAction and RecordAction; if one
                ' is missing, the lookup gives Nothing and the import ends with an exception.
                Dim tempnode2 = tempDom.SelectSingleNode("//nax:TransmissionHeader", ns)
                tempnode = doc.ImportNode(tempnode2, True).CloneNode(True)

                doc.SelectSingleNode("//nax:NAXML-MaintenanceRequest", nsmgr).AppendChild(tempnode)
                tempnode2 = doc.CreateNode(System.Xml.XmlNodeType.Element, "ItemMaintenance", "http://www.naxml.org/POSBO/Vocabulary/2003-10-16")

                doc.SelectSingleNode("//nax:NAXML-MaintenanceRequest", nsmgr).AppendChild(tempnode2)

                tempnode2 = tempDom.SelectSingleNode("//nax:TableAction", ns).CloneNode(True)
                tempnode = doc.ImportNode(tempnode2, True)
                doc.SelectSingleNode("//nax:ItemMaintenance", nsmgr).AppendChild(tempnode)
                tempnode2 = tempDom.SelectSingleNode("//nax:RecordAction", ns).CloneNode(True)
                tempnode = doc.ImportNode(tempnode2, True).CloneNode(True)
                doc.SelectSingleNode("//nax:ItemMaintenance", nsmgr).AppendChild(tempnode)

                Dim i As Integer

                ' Items are appended one by one. Each time the count reaches a multiple of 10,000,
                ' the document is posted and then rebuilt from trHead with the same header and
                ' actions.
                For i = 1 To no_items
                    tempnode = doc.ImportNode(nodeslistbuild.Item(i - 1), True).CloneNode(True)
                    doc.SelectSingleNode("//nax:ItemMaintenance", nsmgr).AppendChild(tempnode)

                    If i Mod 10000 = 0 Then

                        Dim stringWriter = New System.IO.StringWriter()
                        Dim xmlTextWriter = New System.Xml.XmlTextWriter(stringWriter)
                        doc.WriteTo(xmlTextWriter)

                        Dim xmlstring As String = stringWriter.ToString()
                        mHttp.send(rtnURL, "POST", xmlstring)
                        mDom = mHttp.responseDOM
                        TestResponseStatus()
                        modCommonGlobal.CheckForFault(mDom)
                        doc.LoadXml(trHead)
                        ns = SetNamespace(doc)
                        tempnode2 = tempDom.SelectSingleNode("//nax:TransmissionHeader", ns)
                        tempnode = doc.ImportNode(tempnode2, True).CloneNode(True)

                        doc.SelectSingleNode("//nax:NAXML-MaintenanceRequest", nsmgr).AppendChild(tempnode)

                        tempnode2 = doc.CreateNode(System.Xml.XmlNodeType.Element, "ItemMaintenance", "http://www.naxml.org/POSBO/Vocabulary/2003-10-16")
                        doc.SelectSingleNode("//nax:NAXML-MaintenanceRequest", nsmgr).AppendChild(tempnode2)

                        tempnode2 = tempDom.SelectSingleNode("//nax:TableAction", ns).CloneNode(True)
                        tempnode = doc.ImportNode(tempnode2, True)

                        doc.SelectSingleNode("//nax:ItemMaintenance", nsmgr).AppendChild(tempnode)
                        tempnode2 = tempDom.SelectSingleNode("//nax:RecordAction", ns).CloneNode(True)
                        tempnode = doc.ImportNode(tempnode2, True).CloneNode(True)
                        doc.SelectSingleNode("//nax:ItemMaintenance", nsmgr).AppendChild(tempnode)
                    End If
                Next

                ' The final post sends the items left over, if any.
                If no_items Mod 10000 <> 0 Then
                    ' With exactly 20,000 items, both batches were posted inside the loop and
                    ' nothing is sent here. With no items at all, no POST is made.
                    Dim stringWriter = New System.IO.StringWriter()
                    Dim xmlTextWriter = New System.Xml.XmlTextWriter(stringWriter)
                    doc.WriteTo(xmlTextWriter)
                    Dim xmlstring As String = stringWriter.ToString()
                    mHttp.send(rtnURL, "POST", xmlstring)
                    mDom = mHttp.responseDOM
                    TestResponseStatus()
                    modCommonGlobal.CheckForFault(mDom)
                End If

            Else
                'tempDom is the Dom loaded from the provided file path. it has a body, not the actual file.
                Dim stringWriter = New System.IO.StringWriter()
                Dim xmlTextWriter = New System.Xml.XmlTextWriter(stringWriter)
                tempDom.WriteTo(xmlTextWriter)
                'dom not subset. the actual file is uploaded
                Dim xmlstring As String = stringWriter.ToString()

                mHttp.send(rtnURL, "POST", xmlstring)
                mDom = mHttp.responseDOM

                TestResponseStatus()
                modCommonGlobal.CheckForFault(mDom)
            End If

            rtnBool = True
        Catch missEx As MissingFieldException
            rtnBool = False
            MessageBox.Show(missEx.Message & gcstr2CrLf & "Try logging out then back in again", "Web Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch faultEx As FaultException
            rtnBool = False
            Throw
        Catch XEx As XmlException
            rtnBool = False
            ' An XmlException, for example from loading filePath, is shown with the file's name in
            ' the title.
            MessageBox.Show(XEx.Message, "XML Exception on file " & System.IO.Path.GetFileName(filePath), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            rtnBool = False
            modCommonGlobal.ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            ' Runs on every exit, including rethrown faults, so mHttp holds no response after an
            ' import.
            mHttp = Nothing
        End Try
        Return rtnBool
    End Function

End Class
