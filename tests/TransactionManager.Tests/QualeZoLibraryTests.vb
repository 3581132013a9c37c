Imports System.IO
Imports System.Xml
Imports QualeZo

''' <summary>
''' The QualeZo calls no window of the program reaches, on the program's own session.
''' </summary>
Public Class QualeZoLibraryTests

    ''' <summary>
    ''' The site controller stub runs per port, so its received uploads land in a data folder named
    ''' after App.Port.
    ''' </summary>
    Private Shared ReadOnly UploadsFolder As String = Path.Combine(App.RepoRoot(), "stubs", "SiteController", ".work", "data-" & App.Port, "uploads")

    ''' <summary>Points the shared connection back at the default CGI with only the cookie, as RetrieveXML leaves it.</summary>
    Private Shared Sub ResetConnection()
        ' Tests below switch CGIApplication and add parameters on the one connection the program
        ' itself uses. Without this reset, the program's later requests would go to the wrong CGI
        ' and carry stale parameters.
        gHttpConn.cgiBin = "cgi-bin"
        gHttpConn.CGIApplication = gHttpConn.CGIDefault
        gHttpConn.ResetParams()
    End Sub

    <Fact>
    Public Sub LibraryFetchesAFilePostsThePLURequestAndExportsAgainstTheSite()
        ' The export target sits under the run's home and is created only after log on.
        Dim strFolder As String = Path.Combine(App.Home, "qualezo-exports")
        ' A one-item PLU query with a page size of 5; the reply's pageSize attribute must echo
        ' that 5.
        Dim conf As New clsPLUConf With {.PLUWherePLU = "0001200000129", .PLUWhereMod = "000", .PLUPageSize = 5}
        Dim results As String()

        App.LogOn()
        Directory.CreateDirectory(strFolder)
        ' Every call runs on the program's UI thread. Each step adds "return value, detail" as one
        ' string, so a single assertion compares all four steps.
        results = Invoke(Function()
                             Dim pluDom As New XmlDocument
                             Dim list As New List(Of String)
                             Try
                                 ' GetFile returns True and leaves the fetched siteinfo.xml in
                                 ' Dom, whose storeNumber must be 0417.
                                 list.Add(gHttpConn.GetFile("config/siteinfo.xml") & " " & gHttpConn.Dom.DocumentElement.GetAttribute("storeNumber"))
                                 ' GetFile leaves the CGI application and cgi-bin as they were
                                 gHttpConn.ResetParams()
                                 pluDom.LoadXml(conf.GetPLUPageRequest())
                                 ' PLU requests go to the PLU CGI with cmd vPLUs, and the reply
                                 ' reports totalRecords 1 and pageSize 5.
                                 gHttpConn.CGIApplication = gHttpConn.CGIPLU
                                 gHttpConn.SetParam("cmd", "vPLUs")
                                 list.Add(gHttpConn.PostData(pluDom) & " " & gHttpConn.Dom.DocumentElement.GetAttribute("totalRecords") & " " & gHttpConn.Dom.DocumentElement.GetAttribute("pageSize"))
                                 ' The export writes the reply to PLUs.xml in the folder, and
                                 ' vrefinteg below writes refinteg.xml: the file name is the
                                 ' command without its leading v.
                                 list.Add(gHttpConn.ExportPostData(strFolder, "vPLUs", pluDom) & " " & File.ReadAllText(Path.Combine(strFolder, "PLUs.xml")).Contains("COLA 20OZ"))
                                 ResetConnection()
                                 gHttpConn.SetParam("cmd", "vrefinteg")
                                 list.Add(gHttpConn.ExportGetData(strFolder, "vrefinteg") & " " & File.ReadAllText(Path.Combine(strFolder, "refinteg.xml")).Contains("<registers"))
                             Finally
                                 ' Finally resets even when a call throws, so a failed step cannot
                                 ' leave the connection pointed at the PLU CGI for later tests.
                                 ResetConnection()
                             End Try
                             Return list.ToArray()
                         End Function)
        Assert.Equal({"True 0417", "True 1 5", "True True", "True True"}, results)

        ' PostData without a payload posts the parameters alone
        Dim strPosted As String = Nothing
        ' This runs on the UI thread without this thread waiting on it; WaitFor polls strPosted
        ' until the lambda has set it.
        Post(Sub()
                 gHttpConn.SetParam("cmd", "vrefinteg")
                 strPosted = gHttpConn.PostData() & " " & gHttpConn.Dom.DocumentElement.LocalName
                 ResetConnection()
             End Sub)
        Assert.Equal("True refInteg", WaitFor(Function() strPosted, "PostData without a payload"))
        ' A post that cannot connect is tried once more over TLS 1.2, and the process keeps TLS 1.2
        Assert.Equal("refused", Invoke(Function()
                                           Try
                                               ' Nothing listens on port 1, so PostData ends in a
                                               ' FaultException, which is the expected result.
                                               ' Finally restores the real address from
                                               ' gstrHostAddress.
                                               gHttpConn.SiteIP = "localhost:1"
                                               Return gHttpConn.PostData(New XmlDocument).ToString()
                                           Catch ex As FaultException
                                               Return "refused"
                                           Finally
                                               gHttpConn.SiteIP = gstrHostAddress
                                           End Try
                                       End Function))
        ' ServicePointManager.SecurityProtocol is process-wide, so the retry leaves TLS 1.2 in
        ' force for every later request in this run.
        Assert.Equal(Net.SecurityProtocolType.Tls12, Net.ServicePointManager.SecurityProtocol)
    End Sub

    ''' <summary>PLUs go 10,000 to a post, NAXML items likewise: 10,001 records make two posts, the last of one record.</summary>
    <Theory>
    <InlineData("PLUs")>
    <InlineData("Maintenance&dataset=Item")>
    Public Sub ImportPostDataSendsTenThousandRecordsAPost(ByVal strCommand As String)
        ' The first four characters, "PLUs" or "Main", keep the two cases in separate files.
        Dim strFile As String = Path.Combine(App.Home, "import-" & strCommand.Substring(0, 4) & ".xml")
        Dim intBefore As Integer
        Dim strReply As String

        App.LogOn()
        Using writer As New StreamWriter(strFile)
            If strCommand = "PLUs" Then
                ' The accented record comes first, followed by 10,000 generated ones. That makes
                ' 10,001 records: 10,000 in the first post and 1 in the second.
                writer.Write("<domain:PLUs xmlns:domain='urn:belterix-sapphire:np.domain.2001-07-01'>")
                writer.Write("<domain:PLU><upc>9000000000000</upc><upcModifier>000</upcModifier><description>CAFÉ</description></domain:PLU>")
                For i As Integer = 1 To 10000
                    writer.Write("<domain:PLU><upc>9" & i.ToString("D12") & "</upc><upcModifier>000</upcModifier><price>1.00</price></domain:PLU>")
                Next
                writer.Write("</domain:PLUs>")
            Else
                ' The same count in NAXML form, with the records as ITTDetail elements inside
                ' ItemMaintenance after the header and action elements.
                writer.Write("<NAXML-MaintenanceRequest version='3.4' xmlns='http://www.naxml.org/POSBO/Vocabulary/2003-10-16'><TransmissionHeader><StoreLocationID>0417</StoreLocationID></TransmissionHeader><ItemMaintenance><TableAction type='update'/><RecordAction type='addchange'/>")
                writer.Write("<ITTDetail><ItemCode><POSCode>9000000000000</POSCode></ItemCode><ITTData><Description>CAFÉ</Description></ITTData></ITTDetail>")
                For i As Integer = 1 To 10000
                    writer.Write("<ITTDetail><ItemCode><POSCode>9" & i.ToString("D12") & "</POSCode></ItemCode></ITTDetail>")
                Next
                writer.Write("</ItemMaintenance></NAXML-MaintenanceRequest>")
            End If
        End Using
        ' The trace grows for the whole run, so posts are counted as the difference between before
        ' and after.
        intBefore = PostsInTrace(strCommand)
        strReply = Invoke(Function()
                              Try
                                  ResetConnection()
                                  ' PLU imports go to the PLU CGI and item maintenance to the
                                  ' upload CGI.
                                  gHttpConn.CGIApplication = If(strCommand = "PLUs", gHttpConn.CGIPLU, gHttpConn.CGIUp)
                                  Return gHttpConn.ImportPostData(strFile, strCommand) & " " & gHttpConn.Dom.DocumentElement.GetAttribute("records")
                              Finally
                                  ResetConnection()
                              End Try
                          End Function)
        ' The reply kept in Dom is the last post's, which reports the one remaining record.
        Assert.Equal("True 1", strReply)
        Assert.Equal(2, PostsInTrace(strCommand) - intBefore)
        ' The site got the accented text intact, and each item inside ItemMaintenance
        If strCommand = "PLUs" Then
            Assert.Contains("CAFÉ", File.ReadAllText(Path.Combine(UploadsFolder, "..", "plus.xml")))
        Else
            Dim stored As New XmlDocument
            ' Files are sorted by name and the second-last is taken, expected to be the first of
            ' this run's two posts. It should hold the accented record plus 9,999 generated ones,
            ' which is 10,000 ITTDetail elements.
            stored.Load(Directory.GetFiles(UploadsFolder, "Maintenance.Item.*.xml").OrderBy(Function(f) f).Reverse().Skip(1).First())
            Assert.Contains("CAFÉ", stored.OuterXml)
            Assert.Equal(10000, stored.DocumentElement.Item("ItemMaintenance", stored.DocumentElement.NamespaceURI).SelectNodes("*[local-name()='ITTDetail']").Count)
        End If
    End Sub

    ''' <summary>The program runs with /DEBUG, so PDKComm writes every request's URL to the trace.</summary>
    Private Shared Function PostsInTrace(ByVal strCommand As String) As Integer
        ' Occurrences are counted by length lost. Removing every needle from a 100-character trace
        ' holding two 10-character matches leaves 80 characters, so (100 - 80) \ 10 = 2. For items
        ' the needle is "&cmd=uMaintenance&dataset=Item".
        Dim strTrace As String = File.ReadAllText(gstrTraceFileName)
        Return (strTrace.Length - strTrace.Replace("&cmd=u" & strCommand, "").Length) \ ("&cmd=u" & strCommand).Length
    End Function

    ''' <summary>The registry wrapper deletes a value, and writes to a section that is not there change nothing.</summary>
    <Fact>
    Public Sub RegistryDeletesAValueAndSkipsWritesToAMissingSection()
        Dim reg As New clsRegistry With {.ClassKey = Microsoft.Win32.RegistryHive.CurrentUser, .SectionKey = "Software\RegistryTest", .ValueKey = "Name"}

        reg.CreateSectionKey()
        reg.KeyStringValue = "value"
        ' DeleteValue returns True for a value that exists, after which ValueExists must be False.
        Assert.True(reg.DeleteValue())
        Assert.False(reg.ValueExists())
        ' After DeleteKey the section is gone. The string and array writes that follow must not
        ' bring it back, as KeyExists confirms.
        reg.DeleteKey()
        reg.KeyStringValue = "value"
        reg.KeyStringArrayValue = {"a", "b"}
        Assert.False(reg.KeyExists)
    End Sub

    <Theory>
    <InlineData("Ab9", "Ab9")>
    <InlineData("a b/", "a+b%2f")>
    <InlineData("p&w=d" & vbLf, "p%26w%3dd%0a")>
    <InlineData("é", "%3f")>
    Public Sub URLEncShortEscapesAllButLettersAndDigits(ByVal strText As String, ByVal strExpected As String)
        ' Spaces become + and every other character that is not a letter or digit becomes a
        ' lowercase %xx escape, so "/" gives %2f. é is not sent as UTF-8 and comes out as %3f, the
        ' escape of "?".
        Assert.Equal(strExpected, New clsHTTPConnection().URLEncShort(strText))
    End Sub

    <Fact>
    Public Sub BuildQueryStringKeepsTheOrderParametersWereFirstSet()
        Dim conn As New clsHTTPConnection
        Dim build As Reflection.MethodInfo = GetType(clsHTTPConnection).GetMethod("BuildQueryString", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

        ' The query lists parameters in the order they were first set: cookie, cmd, then user. It
        ' carries the latest cookie value and URL-encodes the user. ResetParams drops cmd and user
        ' but keeps the cookie.
        conn.Cookie = "abc"
        conn.SetParam("cmd", "validate")
        conn.User = "a b"
        conn.Cookie = "def"
        Assert.Equal("cookie=def&cmd=validate&user=a+b", build.Invoke(conn, Nothing))
        conn.ResetParams()
        Assert.Equal("cookie=def", build.Invoke(conn, Nothing))
    End Sub

    <Theory>
    <InlineData("123", "000", "", 0, "    <where kind='PLUNumber'>123</where>    <where kind='PLUModifier'>000</where>    <pageSize>100</pageSize>")>
    <InlineData("123", "", " S1 ", 25, "    <where kind='PLUNumber' source='S1'>123</where>    <where kind='PLUModifier' source='S1'></where>    <pageSize>25    </pageSize>")>
    <InlineData("", "000", "S1", -1, "    <pageSize>100</pageSize>")>
    Public Sub GetPLUPageRequestAsksForTheFirstPage(ByVal strPLU As String, ByVal strMod As String, ByVal strSource As String, ByVal intPageSize As Integer, ByVal strBody As String)
        ' An empty modifier still writes an empty PLUModifier element, and a padded source is
        ' trimmed onto both where elements. An empty PLU drops both elements, and a page size of 0
        ' or below falls back to 100, while 25 is written with trailing spaces.
        Dim conf As New clsPLUConf With {.PLUWherePLU = strPLU, .PLUWhereMod = strMod, .PLUWherePLUSource = strSource, .PLUPageSize = intPageSize}

        Assert.Equal("<?xml version='1.0' encoding='UTF-8'?><domain:PLUSelect xmlns:xsi='http://www.w3.org/2001/XMLSchema-instance' xmlns:domain='urn:belterix-sapphire:np.domain.2001-07-01'>" &
                     strBody & "    <page>1</page></domain:PLUSelect>", conf.GetPLUPageRequest())
    End Sub

    <Theory>
    <InlineData("0417", True, "0417")>
    <InlineData("", True, "")>
    <InlineData("-1.5", False, "-1.5")>
    <InlineData("A B:C", False, "A_B_C")>
    <InlineData("a\b*c?d""e<f>g|h,i", False, "a_b_c_d_e_f_g_h_i")>
    Public Sub IsNumericAndFilterTextAnswerFromTheirInput(ByVal strText As String, ByVal blnNumeric As Boolean, ByVal strFiltered As String)
        ' Only digit strings count as numeric, so "-1.5" does not. FilterText turns space, colon
        ' and \ * ? " < > | , into underscores and leaves other characters as they are.
        Assert.Equal(blnNumeric, modCommonGlobal.IsNumeric(strText))
        Assert.Equal(strFiltered, FilterText(strText))
    End Sub

    ''' <summary>Without a prompt: the My Documents part swaps for Public Documents, any other path gets the family's folder.</summary>
    <Theory>
    <InlineData(True, True, False)>
    <InlineData(True, False, False)>
    <InlineData(False, False, False)>
    <InlineData(True, False, True)>
    Public Sub ProcessSharedAnswersTheNewDataFolder(ByVal blnSharing As Boolean, ByVal blnInMyDocuments As Boolean, ByVal blnInitializing As Boolean)
        ' With sharing on and a path outside My Documents, the answer is Public
        ' Documents\Ixdara\Fam\<application name>\. A My Documents path keeps its \Ixdara\Fam\App\
        ' tail under Public Documents. Unsharing gives the My Documents form, and while
        ' initializing the answer is empty.
        Dim strMine As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Dim strPublic As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)
        Dim strOld As String = If(blnInMyDocuments, strMine, "/elsewhere") & "\Ixdara\Fam\App\"
        Dim strExpected As String = If(blnSharing, strPublic, strMine) & "\Ixdara\Fam\" & gstrApplicationName & "\"
        ' These globals belong to the shared program, so Finally puts back the values found here.
        Dim blnShared As Boolean = gblnSharedData

        If blnInMyDocuments Then strExpected = strPublic & "\Ixdara\Fam\App\"
        If blnInitializing Then strExpected = ""
        Try
            gblnIsInitializing = blnInitializing
            Assert.Equal(strExpected, ProcessShared(strOld, blnSharing, "Fam", False))
            ' While initializing, gblnSharedData keeps its prior value; otherwise it takes the
            ' sharing flag passed in.
            Assert.Equal(If(blnInitializing, blnShared, blnSharing), gblnSharedData)
        Finally
            gblnIsInitializing = False
            gblnSharedData = blnShared
        End Try
    End Sub

    ''' <summary>Event applications get frmBELTERIXMsgBox: it opens to full height with the buttons asked for, and the one clicked is the result.</summary>
    <Theory>
    <InlineData(MessageBoxButtons.OK, "OK", "cmdOK", DialogResult.OK)>
    <InlineData(MessageBoxButtons.OKCancel, "OK Cancel", "cmdCancel", DialogResult.Cancel)>
    <InlineData(MessageBoxButtons.YesNo, "Yes No", "cmdYes", DialogResult.Yes)>
    <InlineData(MessageBoxButtons.YesNoCancel, "Yes No Cancel", "cmdNo", DialogResult.No)>
    Public Sub DisplayMessageInAnEventAppShowsTheAnimatedBox(ByVal buttons As MessageBoxButtons, ByVal strShown As String, ByVal strClick As String, ByVal expected As DialogResult)
        Dim result As DialogResult = DialogResult.None
        Dim box As frmBELTERIXMsgBox = Nothing

        App.Start()
        Try
            ' gblnIsEventApp sends DisplayMessage to the animated box. Post keeps this thread free
            ' while the modal box waits for its click.
            gblnIsEventApp = True
            Post(Sub() result = DisplayMessage("Send it now?", "Event", buttons, MessageBoxIcon.Question))
            box = WaitForForm(Of frmBELTERIXMsgBox)()
            ' The box grows in steps until it is 184 pixels tall; checks made before then would
            ' see a box that is only partly open.
            WaitFor(Function() If(Invoke(Function() box.Height = 184), "ok", Nothing), "open animation")
            ' Read left to right, the visible buttons must match the MessageBoxButtons asked for,
            ' and all of them sit on one row at Top 123.
            Assert.Equal(strShown, Invoke(Function() String.Join(" ", {box.cmdYes, box.cmdOK, box.cmdNo, box.cmdCancel}.Where(Function(b) b.Visible).OrderBy(Function(b) b.Left).Select(Function(b) b.Text))))
            Assert.Equal({123}, Invoke(Function() box.Controls.OfType(Of Button)().Where(Function(b) b.Visible).Select(Function(b) b.Top).Distinct().ToArray()))
            Assert.Equal("Event Send it now?", Invoke(Function() box.lblTitle.Text & " " & box.lblMessage.Text))
            ' The buttons' placeholder art is transparent: it hides none of their text
            Assert.Equal(0, Invoke(Function() DirectCast(box.cmdYes.ImageList.Images(box.cmdYes.ImageIndex), Drawing.Bitmap).GetPixel(8, 8).A))
            ' The button is clicked by control name, and the DialogResult it gives is what
            ' DisplayMessage returns into result.
            Invoke(Sub() CType(box.Controls(strClick), Button).PerformClick())
            WaitFor(Function() If(result = expected, "ok", Nothing), "result")
        Finally
            ' If an assertion fails while the box is still open, setting DialogResult closes it,
            ' so the next test is not stuck behind a modal box.
            Invoke(Sub() If box IsNot Nothing AndAlso box.Visible Then box.DialogResult = DialogResult.Cancel)
            gblnIsEventApp = False
        End Try
    End Sub

    ''' <summary>Unsent local data for the command: Yes uploads it, No discards it, Cancel keeps it and fetches nothing.</summary>
    <Theory>
    <InlineData(DialogResult.Yes, True, False)>
    <InlineData(DialogResult.No, False, False)>
    <InlineData(DialogResult.Cancel, False, True)>
    Public Sub RetrieveXMLOffersToSendUnsentDataFirst(ByVal answer As DialogResult, ByVal blnUploaded As Boolean, ByVal blnKept As Boolean)
        ' A fresh GUID marks this file, so finding it in the uploads shows this run's data was
        ' sent and not an earlier run's.
        Dim strStamp As String = Guid.NewGuid().ToString("N")
        Dim strUnsent As String
        Dim strReply As String = Nothing

        App.LogOn()
        ' The unsent-data file for vrefinteg on this host, as the prompt it triggers shows.
        strUnsent = gstrUserDataPath & "urefinteg" & MakeCorrectFileName(gstrHostAddress) & ".xml"
        Try
            File.WriteAllText(strUnsent, "<refinteg stamp='" & strStamp & "'><registers/></refinteg>")
            ' Posted because RetrieveXML stops at the prompt; AnswerMessage answers it with the
            ' case's button and returns its text.
            Post(Sub() strReply = RetrieveXML("vrefinteg"))
            Assert.Contains("Would you Like To send this data", AnswerMessage(answer))
            ' Cancel brings a second message, which must be answered before RetrieveXML returns.
            If answer = DialogResult.Cancel Then Assert.Contains("User Cancelled", AnswerMessage())
            WaitFor(Function() strReply)
            ' Cancel fetches nothing and keeps the file. Yes and No fetch the registers and remove
            ' the file, and only Yes puts the stamped data into the uploads.
            Assert.Equal(Not blnKept, strReply.Contains("<registers"))
            Assert.Equal(blnKept, File.Exists(strUnsent))
            Assert.Equal(blnUploaded, File.Exists(Path.Combine(UploadsFolder, "refinteg.xml")) AndAlso File.ReadAllText(Path.Combine(UploadsFolder, "refinteg.xml")).Contains(strStamp))
        Finally
            ' Finally removes the file whatever the answer, so the next case starts without unsent
            ' data.
            File.Delete(strUnsent)
            End Try
    End Sub

End Class
