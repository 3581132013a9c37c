' Stand-in for the site controller, written for this project. It is not the real controller.
'
' This file holds the commands. Every answer is built from the data folder (users.xml, site.xml,
' functionlist.xml, refinteg.xml, appinfo.xml, plus.xml, tlogs/, files/, uploads/), and what the
' client sends (password changes, PLUs, other uploads) is written back there.
'
' Requests: https://localhost:PORT/cgi-bin/<CGILink|CGIUplink|CGIPLULink>?cookie=..&cmd=..&..
' The parameters come from the URL query (GetData, ImportPostData) or, when the URL has none, from
' the body up to the first blank line, the rest of the body being the payload XML (PostData).
' Any other path is a plain file GET below data/files/.

Option Strict On

Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq
Imports <xmlns:vs="urn:belterix-sapphire:np.vs.2001-07-01">
Imports <xmlns:domain="urn:belterix-sapphire:np.domain.2001-07-01">
' Same namespace as domain; faults use the "e" prefix because ParseXMLError looks for "e:message".
Imports <xmlns:e="urn:belterix-sapphire:np.domain.2001-07-01">

''' <summary>A fault answer: CheckForFault turns it into a FaultException whose message is Detail.</summary>
Public Class SiteFault
    Inherits Exception
    Public ReadOnly Code As String
    Public ReadOnly Summary As String
    Public ReadOnly LineNumber As Integer
    Public ReadOnly ColumnNumber As Integer

    Public Sub New(ByVal code As String, ByVal summary As String, ByVal detail As String, Optional ByVal line As Integer = 0, Optional ByVal column As Integer = 0)
        MyBase.New(detail)
        Me.Code = code
        Me.Summary = summary
        LineNumber = line
        ColumnNumber = column
    End Sub
End Class

Public Class SiteData

    ''' <summary>Commands that need no permission entry; they still need a live cookie except validate/releaseCredential.</summary>
    Private Shared ReadOnly OpenCommands As String() = {"validate", "releaseCredential", "ufunctionlist", "changepasswd"}
    Private Shared ReadOnly CgiNames As String() = {"CGILink", "CGIUplink", "CGIPLULink", "NAXML"}

    Private Class Session
        Public User As String
        Public LastUsed As DateTime
    End Class

    Private Class Period
        Public SysId As Integer
        Public Name As String
        Public File As String
    End Class

    Private ReadOnly mDataDir As String
    Private ReadOnly mIdle As TimeSpan
    Private ReadOnly mSessions As New Dictionary(Of String, Session)(StringComparer.Ordinal)
    ''' <summary>Guards the sessions and every read-modify-write of a data file.</summary>
    Private ReadOnly mLock As New Object()

    Public Sub New(ByVal dataDir As String, ByVal idle As TimeSpan)
        mDataDir = dataDir
        mIdle = idle
    End Sub

#Region " Request dispatch "

    Public Function Handle(ByVal request As HttpRequest) As HttpReply
        If request.Method <> "GET" AndAlso request.Method <> "POST" Then
            Return HttpReply.Plain(405, "Method Not Allowed", "only GET and POST are served")
        End If
        If Not request.Path.StartsWith("/cgi-bin/", StringComparison.Ordinal) Then
            Log(request.Method & " " & request.Path)
            If request.Method <> "GET" Then Return HttpReply.Plain(405, "Method Not Allowed", "files are read with GET")
            Return ServeFile(request.Path)
        End If
        Dim cgi As String = request.Path.Substring("/cgi-bin/".Length)
        If Not CgiNames.Contains(cgi) Then Return HttpReply.Plain(404, "Not Found", "no such CGI: " & cgi)

        Dim query As String = request.Query
        Dim payload As String = request.Body
        If query = "" AndAlso payload <> "" AndAlso Not payload.TrimStart().StartsWith("<", StringComparison.Ordinal) Then
            ' The blank line is the client's Environment.NewLine twice: CRLF CRLF on Windows, LF LF under Mono on Linux.
            Dim gap As String = If(payload.Contains(vbCrLf & vbCrLf), vbCrLf & vbCrLf, vbLf & vbLf)
            Dim cut As Integer = payload.IndexOf(gap, StringComparison.Ordinal)
            If cut < 0 Then
                query = payload.Trim()
                payload = ""
            Else
                query = payload.Substring(0, cut)
                payload = payload.Substring(cut + gap.Length)
            End If
        End If
        payload = payload.Trim()
        Dim params As Dictionary(Of String, String) = ParseQuery(query)
        Dim cmd As String = Param(params, "cmd")
        Log(request.Method & " " & cgi & " cmd=" & cmd & If(payload = "", "", " (" & payload.Length & " bytes)"))

        Try
            Return HttpReply.Xml(Dispatch(cmd, params, payload))
        Catch fault As SiteFault
            Log("  fault: " & fault.Summary & ": " & fault.Message)
            Return HttpReply.Xml(FaultXml(fault))
        End Try
    End Function

    Private Function Dispatch(ByVal cmd As String, ByVal params As Dictionary(Of String, String), ByVal payload As String) As String
        Select Case cmd
            Case "validate"
                Return Validate(Param(params, "user"), Param(params, "passwd"))
            Case "releaseCredential"
                ' Releasing a cookie that is already gone is not an error: logging off must work.
                SyncLock mLock
                    mSessions.Remove(Param(params, "cookie"))
                End SyncLock
                Return <vs:releaseCredential status="released"/>.ToString()
            Case ""
                Throw New SiteFault("Client", "missing command", "No cmd parameter was given.")
        End Select

        Dim cookie As String = Param(params, "cookie")
        Dim user As XElement = UserOfCookie(cookie)
        CheckPermission(user, cmd)

        Select Case cmd
            Case "ufunctionlist"
                Return Credential(user, cookie).ToString()
            Case "changepasswd"
                Return ChangePassword(user, payload)
            Case "vperiodlist"
                Return PeriodList()
            Case "vperiodrept", "vperiodreptz", "vtransset", "vtranssetz"
                Return TLog(Param(params, "period"), Param(params, "filename"))
            Case "vrefinteg"
                Return LoadData("refinteg.xml").ToString()
            Case "vAppInfo"
                Return LoadData("appinfo.xml").ToString()
            Case "vPLUs"
                Return PLUPage(payload)
            Case "vPLUUpdateStatus"
                Return PLUStatus(payload)
            Case "uPLUs"
                Return StorePLUs(payload)
        End Select
        If cmd.StartsWith("u", StringComparison.Ordinal) Then Return StoreUpload(cmd.Substring(1), Param(params, "dataset"), payload)
        If cmd.StartsWith("v", StringComparison.Ordinal) Then Return StoredUpload(cmd.Substring(1))
        Throw New SiteFault("Client", "unknown command", "The site controller does not know the command '" & cmd & "'.")
    End Function

    ''' <summary>
    ''' Splits "a=1&amp;b=x%2fy" into a dictionary, decoding "+" and %xx as clsHTTPConnection's
    ''' URLEncShort encodes them.
    ''' </summary>
    Private Shared Function ParseQuery(ByVal query As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.Ordinal)
        For Each pair As String In query.Split("&"c)
            If pair = "" Then Continue For
            Dim eq As Integer = pair.IndexOf("="c)
            Dim key As String = If(eq < 0, pair, pair.Substring(0, eq))
            Dim value As String = If(eq < 0, "", pair.Substring(eq + 1))
            result(Decode(key)) = Decode(value)
        Next
        Return result
    End Function

    Private Shared Function Decode(ByVal text As String) As String
        Return Uri.UnescapeDataString(text.Replace("+", " "))
    End Function

    Private Shared Function Param(ByVal params As Dictionary(Of String, String), ByVal name As String) As String
        Dim value As String = Nothing
        If params.TryGetValue(name, value) Then Return value.Trim()
        Return ""
    End Function

#End Region

#Region " Faults "

    ''' <summary>
    ''' The root element has a Fault child in the domain namespace; its faultCode, faultString and
    ''' detail children carry no namespace, and detail/*/message is what the client shows.
    ''' </summary>
    Private Shared Function FaultXml(ByVal fault As SiteFault) As String
        Dim info As XElement =
            <e:errorInfo>
                <e:message><%= fault.Message %></e:message>
            </e:errorInfo>
        If fault.LineNumber > 0 Then
            info.Add(<e:lineNumber><%= fault.LineNumber %></e:lineNumber>,
                     <e:columnNumber><%= fault.ColumnNumber %></e:columnNumber>)
        End If
        Dim answer As XElement =
            <e:faultResponse>
                <e:Fault>
                    <faultCode><%= fault.Code %></faultCode>
                    <faultString><%= fault.Summary %></faultString>
                    <detail><%= info %></detail>
                </e:Fault>
            </e:faultResponse>
        Return answer.ToString()
    End Function

    Private Shared Function ParsePayload(ByVal payload As String, ByVal what As String) As XElement
        If payload = "" Then Throw New SiteFault("Client", "missing document", "The request carries no " & what & " document.")
        Try
            Return XElement.Parse(payload)
        Catch ex As XmlException
            Throw New SiteFault("Client", "XML parse error", "The " & what & " document is not well-formed XML: " & ex.Message, ex.LineNumber, ex.LinePosition)
        End Try
    End Function

#End Region

#Region " Data files "

    Private Function DataPath(ByVal relative As String) As String
        Return Path.Combine(mDataDir, relative)
    End Function

    Private Function LoadData(ByVal relative As String) As XDocument
        Dim file As String = DataPath(relative)
        If Not IO.File.Exists(file) Then Throw New SiteFault("Server", "no data", "The site controller has no " & relative & ".")
        Return XDocument.Load(file)
    End Function

    Private Function SiteName() As String
        Return CStr(LoadData("site.xml").Root.@name)
    End Function

    Private Function FindUser(ByVal users As XDocument, ByVal name As String) As XElement
        Return users.Root.<user>.FirstOrDefault(Function(u) u.@name = name)
    End Function

    ''' <summary>A plain GET: the file below data/files/, never anything outside that folder.</summary>
    Private Function ServeFile(ByVal urlPath As String) As HttpReply
        Dim root As String = Path.GetFullPath(DataPath("files")).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim relative As String = Uri.UnescapeDataString(urlPath).Replace("\"c, "/"c).TrimStart("/"c)
        Dim full As String
        Try
            full = Path.GetFullPath(Path.Combine(root, relative))
        Catch ex As Exception
            Return HttpReply.Plain(400, "Bad Request", "bad path")
        End Try
        If Not full.StartsWith(root, StringComparison.Ordinal) Then Return HttpReply.Plain(403, "Forbidden", "path is outside the served folder")
        If Not File.Exists(full) Then Return HttpReply.Plain(404, "Not Found", "no such file: " & urlPath)
        Dim reply As New HttpReply With {.Body = File.ReadAllBytes(full)}
        Select Case Path.GetExtension(full).ToLowerInvariant()
            Case ".xml", ".xsl", ".xslt", ".xsd" : reply.ContentType = "text/xml; charset=utf-8"
            Case ".txt" : reply.ContentType = "text/plain; charset=utf-8"
            Case ".html", ".htm" : reply.ContentType = "text/html; charset=utf-8"
            Case ".png" : reply.ContentType = "image/png"
            Case Else : reply.ContentType = "application/octet-stream"
        End Select
        Return reply
    End Function

#End Region

#Region " Credentials "

    Private Function Validate(ByVal name As String, ByVal password As String) As String
        Dim user As XElement = FindUser(LoadData("users.xml"), name)
        If user Is Nothing OrElse password = "" OrElse CStr(user.@password) <> password Then
            Throw New SiteFault("Client", "invalid credential", "invalid credential: unknown user or wrong password")
        End If
        Dim bytes(15) As Byte
        Using random As New RNGCryptoServiceProvider()
            random.GetBytes(bytes)
        End Using
        Dim cookie As String = BitConverter.ToString(bytes).Replace("-", "")
        SyncLock mLock
            mSessions(cookie) = New Session With {.User = name, .LastUsed = DateTime.UtcNow}
        End SyncLock
        Return Credential(user, cookie).ToString()
    End Function

    ''' <summary>Throws the "no credential" fault unless the cookie belongs to a live session.</summary>
    Private Function UserOfCookie(ByVal cookie As String) As XElement
        Dim name As String = Nothing
        SyncLock mLock
            Dim now As DateTime = DateTime.UtcNow
            For Each stale As String In mSessions.Where(Function(s) now - s.Value.LastUsed > mIdle).Select(Function(s) s.Key).ToList()
                mSessions.Remove(stale)
            Next
            Dim session As Session = Nothing
            If cookie <> "" AndAlso mSessions.TryGetValue(cookie, session) Then
                session.LastUsed = now
                name = session.User
            End If
        End SyncLock
        Dim user As XElement = If(name Is Nothing, Nothing, FindUser(LoadData("users.xml"), name))
        If user Is Nothing Then
            Throw New SiteFault("Client", "no credential", "no credential: no open session for this cookie; log in again")
        End If
        Return user
    End Function

    ''' <summary>
    ''' Commands listed in functionlist.xml need the same FunctionCmd in the user's entry; a
    ''' trailing "z" (compressed variant) is ignored, so vtranssetz needs "vtransset".
    ''' </summary>
    Private Sub CheckPermission(ByVal user As XElement, ByVal cmd As String)
        If OpenCommands.Contains(cmd) Then Exit Sub
        Dim controlled As List(Of String) = LoadData("functionlist.xml").Root.<function>.Select(Function(f) CStr(f.@cmd)).ToList()
        Dim name As String = cmd
        If Not controlled.Contains(name) AndAlso name.EndsWith("z", StringComparison.Ordinal) Then name = name.Substring(0, name.Length - 1)
        If Not controlled.Contains(name) Then Exit Sub
        If Not user.<FunctionCmd>.Any(Function(f) f.Value = name) Then
            Throw New SiteFault("Client", "permission denied", "permission denied: user '" & CStr(user.@name) & "' may not run " & name)
        End If
    End Sub

    ''' <summary>
    ''' The answer to validate and ufunctionlist. passwd/@expire is true when the user has an
    ''' expiry date, and @days counts the days left (zero or less forces a change).
    ''' </summary>
    Private Function Credential(ByVal user As XElement, ByVal cookie As String) As XElement
        Dim expires As String = CStr(user.@expires)
        Dim days As Integer = 0
        If Not String.IsNullOrEmpty(expires) Then
            days = CInt(Math.Floor((DateTime.ParseExact(expires, "yyyy-MM-dd", CultureInfo.InvariantCulture) - DateTime.Today).TotalDays))
        End If
        Dim descriptions As Dictionary(Of String, String) = LoadData("functionlist.xml").Root.<function>.ToDictionary(Function(f) CStr(f.@cmd), Function(f) CStr(f.@desc))
        Return _
            <vs:credential>
                <vs:site><%= SiteName() %></vs:site>
                <user name=<%= user.@name %> fullName=<%= If(user.@fullName, "") %>>
                    <passwd expire=<%= If(String.IsNullOrEmpty(expires), "false", "true") %> days=<%= days %>/>
                </user>
                <functions>
                    <%= From f In user.<FunctionCmd>
                        Select <function>
                                   <FunctionCmd><%= f.Value %></FunctionCmd>
                                   <FunctionDesc><%= If(descriptions.ContainsKey(f.Value), descriptions(f.Value), "") %></FunctionDesc>
                               </function> %>
                </functions>
                <cookie><%= cookie %></cookie>
            </vs:credential>
    End Function

    ''' <summary>
    ''' Payload: &lt;domain:passwdConfig&gt;&lt;user name=".."&gt;&lt;passwd oldValue=".." newValue=".."/&gt;.
    ''' Checks the old password, applies the password rules, stores the new one in users.xml and
    ''' clears the expiry date.
    ''' </summary>
    Private Function ChangePassword(ByVal sessionUser As XElement, ByVal payload As String) As String
        Dim request As XElement = ParsePayload(payload, "passwdConfig")
        Dim requestUser As XElement = request.<user>.FirstOrDefault()
        Dim passwd As XElement = If(requestUser Is Nothing, Nothing, requestUser.<passwd>.FirstOrDefault())
        If passwd Is Nothing Then Throw New SiteFault("Client", "bad request", "The passwdConfig document needs user/passwd.")
        Dim name As String = CStr(requestUser.@name)
        Dim oldValue As String = If(passwd.@oldValue, "")
        Dim newValue As String = If(passwd.@newValue, "")
        If name <> CStr(sessionUser.@name) Then
            Throw New SiteFault("Client", "permission denied", "permission denied: a user may only change his own password")
        End If

        SyncLock mLock
            Dim users As XDocument = LoadData("users.xml")
            Dim user As XElement = FindUser(users, name)
            If CStr(user.@password) <> oldValue Then
                Throw New SiteFault("Client", "invalid password", "The old password is not correct.")
            End If
            If newValue.Length < 7 OrElse newValue.Length > 255 OrElse newValue.Trim() <> newValue OrElse
               Not newValue.Any(AddressOf Char.IsDigit) OrElse Not newValue.Any(AddressOf Char.IsLetter) Then
                Throw New SiteFault("Client", "invalid new password", "The new password must be 7 to 255 characters long, contain a digit and a letter, and have no leading or trailing spaces.")
            End If
            If newValue = oldValue Then
                Throw New SiteFault("Client", "invalid new password", "The new password must differ from the old one.")
            End If
            user.@password = newValue
            user.@expires = Nothing
            user.@changed = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)
            users.Save(DataPath("users.xml"))
        End SyncLock
        Return (<vs:passwdConfigResponse user=<%= name %> status="changed"/>).ToString()
    End Function

#End Region

#Region " Transaction logs "

    ''' <summary>
    ''' The TLogs are data/tlogs/SYSID.NAME.xml; SYSID 1 is the current (open) period, whose NAME
    ''' is "current". Their root element carries desc, periodType and periodSeq.
    ''' </summary>
    Private Function Periods() As List(Of Period)
        Dim result As New List(Of Period)
        Dim folder As String = DataPath("tlogs")
        If Directory.Exists(folder) Then
            For Each file As String In Directory.GetFiles(folder, "*.xml")
                Dim base As String = Path.GetFileNameWithoutExtension(file)
                Dim dot As Integer = base.IndexOf("."c)
                Dim sysid As Integer
                If dot > 0 AndAlso dot < base.Length - 1 AndAlso Integer.TryParse(base.Substring(0, dot), sysid) Then
                    result.Add(New Period With {.SysId = sysid, .Name = base.Substring(dot + 1), .File = file})
                End If
            Next
        End If
        Return result.OrderBy(Function(p) p.SysId).ToList()
    End Function

    ''' <summary>
    ''' One child per period: child 0 carries @sysid, child 1 is name, child 2 is desc, all in no
    ''' namespace (ParseMyDoc and frmTransMgr read them by position and by plain name).
    ''' </summary>
    Private Function PeriodList() As String
        Dim answer As XElement = <vs:periodList site=<%= SiteName() %>/>
        For Each p As Period In Periods()
            Dim root As XElement = XDocument.Load(p.File).Root
            answer.Add(<period>
                           <periodInfo sysid=<%= p.SysId %> periodType=<%= If(root.@periodType, "") %>
                               periodSeq=<%= If(root.@periodSeq, "") %> status=<%= If(p.SysId = 1, "open", "closed") %>/>
                           <name><%= p.Name %></name>
                           <desc><%= If(root.@desc, p.Name) %></desc>
                       </period>)
        Next
        Return answer.ToString()
    End Function

    ''' <summary>
    ''' filename "current" or period "1" is the open period; otherwise period is the sysid and
    ''' filename, when given, must be that period's name.
    ''' </summary>
    Private Function TLog(ByVal periodParam As String, ByVal filename As String) As String
        Dim all As List(Of Period) = Periods()
        Dim found As Period = Nothing
        Dim sysid As Integer
        If filename = "current" OrElse periodParam = "1" Then
            found = all.FirstOrDefault(Function(p) p.SysId = 1)
        ElseIf Integer.TryParse(periodParam, sysid) Then
            found = all.FirstOrDefault(Function(p) p.SysId = sysid AndAlso (filename = "" OrElse p.Name = filename))
        ElseIf periodParam = "" AndAlso filename <> "" Then
            found = all.FirstOrDefault(Function(p) p.Name = filename)
        End If
        If found Is Nothing Then
            Throw New SiteFault("Client", "no such period", "There is no transaction log for period '" & periodParam & "', filename '" & filename & "'.")
        End If
        Dim text As String = File.ReadAllText(found.File, Encoding.UTF8)
        XDocument.Parse(text)   ' a broken data file fails here, not in the client
        Return text
    End Function

#End Region

#Region " PLUs and other uploads "

    ''' <summary>The stored PLUs: data/plus.xml, domain:PLU elements keyed by upc + upcModifier.</summary>
    Private Function LoadPLUs() As XDocument
        If File.Exists(DataPath("plus.xml")) Then Return XDocument.Load(DataPath("plus.xml"))
        Return New XDocument(<domain:PLUs/>)
    End Function

    Private Shared Function PLUKey(ByVal plu As XElement) As String
        Dim upc As XElement = plu.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "upc")
        Dim modifier As XElement = plu.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "upcModifier")
        If upc Is Nothing Then Return Nothing
        Return upc.Value.Trim() & "/" & If(modifier Is Nothing, "000", modifier.Value.Trim())
    End Function

    ''' <summary>Reads a domain:PLUSelect request (clsPLUConf.GetPLUPageRequest).</summary>
    Private Shared Sub ReadSelect(ByVal payload As String, ByRef number As String, ByRef modifier As String, ByRef pageSize As Integer, ByRef page As Integer)
        number = ""
        modifier = ""
        pageSize = 100
        page = 1
        If payload = "" Then Exit Sub
        Dim request As XElement = ParsePayload(payload, "PLUSelect")
        For Each where As XElement In request.<where>
            If where.@kind = "PLUNumber" Then number = where.Value.Trim()
            If where.@kind = "PLUModifier" Then modifier = where.Value.Trim()
        Next
        Dim value As Integer
        If Integer.TryParse(CStr(request.<pageSize>.Value), value) AndAlso value > 0 Then pageSize = value
        If Integer.TryParse(CStr(request.<page>.Value), value) AndAlso value > 0 Then page = value
    End Sub

    Private Function PLUPage(ByVal payload As String) As String
        Dim number As String = "", modifier As String = "", pageSize As Integer, page As Integer
        ReadSelect(payload, number, modifier, pageSize, page)
        Dim matches As List(Of XElement)
        SyncLock mLock
            matches = LoadPLUs().Root.Elements().Where(
                Function(plu)
                    Dim key As String = PLUKey(plu)
                    If key Is Nothing Then Return False
                    Dim parts As String() = key.Split("/"c)
                    Return (number = "" OrElse parts(0) = number) AndAlso (modifier = "" OrElse parts(1) = modifier)
                End Function).ToList()
        End SyncLock
        Dim pages As Integer = Math.Max(1, CInt(Math.Ceiling(matches.Count / pageSize)))
        Dim answer As XElement = <domain:PLUs page=<%= page %> pageSize=<%= pageSize %> totalRecords=<%= matches.Count %> totalPages=<%= pages %>/>
        answer.Add(matches.Skip((page - 1) * pageSize).Take(pageSize))
        Return answer.ToString()
    End Function

    Private Function PLUStatus(ByVal payload As String) As String
        Dim number As String = "", modifier As String = "", pageSize As Integer, page As Integer
        ReadSelect(payload, number, modifier, pageSize, page)
        Dim stored As XDocument
        SyncLock mLock
            stored = LoadPLUs()
        End SyncLock
        Dim answer As XElement =
            <domain:PLUUpdateStatus totalPLUs=<%= stored.Root.Elements().Count() %>
                lastUpdated=<%= If(stored.Root.@lastUpdated, "") %> lastBatchCount=<%= If(stored.Root.@lastBatchCount, "0") %>/>
        If number <> "" Then
            Dim key As String = number & "/" & If(modifier = "", "000", modifier)
            Dim present As Boolean = stored.Root.Elements().Any(Function(plu) PLUKey(plu) = key)
            answer.Add(<PLU upc=<%= number %> upcModifier=<%= If(modifier = "", "000", modifier) %> status=<%= If(present, "present", "absent") %>/>)
        End If
        Return answer.ToString()
    End Function

    ''' <summary>Merges the posted PLU elements into data/plus.xml (same upc + modifier replaces).</summary>
    Private Function StorePLUs(ByVal payload As String) As String
        Dim request As XElement = ParsePayload(payload, "PLUs")
        Dim incoming As List(Of XElement) = request.DescendantsAndSelf().Where(Function(e) e.Name.LocalName = "PLU").ToList()
        Dim total As Integer
        SyncLock mLock
            Dim stored As XDocument = LoadPLUs()
            ' Indexed by key: the client posts up to 10,000 PLUs at a time.
            Dim byKey As New Dictionary(Of String, XElement)(StringComparer.Ordinal)
            For Each e As XElement In stored.Root.Elements()
                Dim storedKey As String = PLUKey(e)
                If storedKey IsNot Nothing AndAlso Not byKey.ContainsKey(storedKey) Then byKey(storedKey) = e
            Next
            For Each plu As XElement In incoming
                Dim key As String = PLUKey(plu)
                If key Is Nothing Then Throw New SiteFault("Client", "bad PLU", "Every PLU needs a upc element.")
                Dim copy As New XElement(plu)
                copy.Name = GetXmlNamespace(domain) + "PLU"
                Dim existing As XElement = Nothing
                If byKey.TryGetValue(key, existing) Then existing.ReplaceWith(copy) Else stored.Root.Add(copy)
                byKey(key) = copy
            Next
            stored.Root.@lastUpdated = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)
            stored.Root.@lastBatchCount = incoming.Count.ToString()
            stored.Save(DataPath("plus.xml"))
            total = stored.Root.Elements().Count()
        End SyncLock
        Return (<vs:uploadResponse cmd="uPLUs" status="accepted" records=<%= incoming.Count %> totalPLUs=<%= total %>/>).ToString()
    End Function

    ''' <summary>
    ''' Other uploads go to data/uploads/. Without a dataset, u&lt;name&gt; replaces NAME.xml (and
    ''' v&lt;name&gt; reads it back); with one (uMaintenance&amp;dataset=Item) every post is kept as
    ''' NAME.DATASET.TIMESTAMP.xml, since the client posts big imports in batches.
    ''' </summary>
    Private Function StoreUpload(ByVal name As String, ByVal dataset As String, ByVal payload As String) As String
        If name = "" OrElse Not name.All(AddressOf Char.IsLetterOrDigit) OrElse Not dataset.All(AddressOf Char.IsLetterOrDigit) Then
            Throw New SiteFault("Client", "bad command", "Upload names are letters and digits only.")
        End If
        Dim document As XElement = ParsePayload(payload, name)
        Dim records As Integer = If(dataset = "", document.Elements().Count(),
                                    document.Descendants().Count(Function(e) e.Name.LocalName = "ITTDetail"))
        Dim fileName As String = If(dataset = "", name & ".xml",
                                    name & "." & dataset & "." & DateTime.Now.ToString("yyyyMMddHHmmssfff", CultureInfo.InvariantCulture) & ".xml")
        SyncLock mLock
            Directory.CreateDirectory(DataPath("uploads"))
            document.Save(Path.Combine(DataPath("uploads"), fileName))
        End SyncLock
        Return (<vs:uploadResponse cmd=<%= "u" & name %> dataset=<%= If(dataset = "", Nothing, dataset) %> status="accepted"
                    records=<%= records %> stored=<%= "uploads/" & fileName %>/>).ToString()
    End Function

    Private Function StoredUpload(ByVal name As String) As String
        Dim file As String = Path.Combine(DataPath("uploads"), name & ".xml")
        If name = "" OrElse Not name.All(AddressOf Char.IsLetterOrDigit) OrElse Not IO.File.Exists(file) Then
            Throw New SiteFault("Client", "unknown command", "The site controller has no data for 'v" & name & "'.")
        End If
        SyncLock mLock
            Return XDocument.Load(file).ToString()
        End SyncLock
    End Function

#End Region

End Class
