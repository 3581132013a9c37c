Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports TransactionManager
Imports QualeZo

''' <summary>
''' Archiving (Tools > Archive New / Archive All, the forced archive after log on), Archive and
''' Options from the Transaction Manager window, and the rules they rest on.
''' </summary>
Public Class ArchiveTests

    ''' <summary>
    ''' A handle on the program's modGlobal module, used below to reach its non-public lstPeriod
    ''' field and IsPathInFolder method, which the tests cannot call directly.
    ''' </summary>
    Private Shared ReadOnly mGlobal As Type = GetType(frmTransMgr).Assembly.GetType("TransactionManager.modGlobal")

    ''' <summary>The archive file of each TLog of the stand-in: tlogs/SYSID.NAME.xml gives NAME.SYSID.xml.gz.</summary>
    Private Shared Function ExpectedFiles() As Dictionary(Of String, String)
        ' Keys are full archive paths under gstrSiteLogsPath, and values are the TLog data files
        ' they come from. The two dot-separated parts of the name swap places, so
        ' tlogs/2.shift14.xml maps to gstrSiteLogsPath & "shift14.2.xml.gz". Two data files giving
        ' the same key would make Add throw.
        Dim files As New Dictionary(Of String, String)
        For Each strData As String In Directory.GetFiles(Path.Combine(App.RepoRoot(), "stubs", "SiteController", "data", "tlogs"), "*.xml")
            Dim parts() As String = Path.GetFileName(strData).Split("."c)
            files.Add(gstrSiteLogsPath & parts(1) & "." & parts(0) & ".xml.gz", strData)
        Next
        Return files
    End Function

    Private Shared Sub DeleteArchives()
        ' gstrSiteLogsPath is built with backslashes, and replacing them with slashes lets
        ' Directory.GetFiles find the folder on this host. Only .xml.gz files go, so each test
        ' must write every archive it checks anew.
        For Each strFile As String In Directory.GetFiles(gstrSiteLogsPath.Replace("\", "/"), "*.xml.gz")
            File.Delete(strFile)
        Next
    End Sub

    <Fact>
    Public Sub ArchiveAllWritesEveryPeriodAndArchiveNewOnlyTheMissingOnes()
        ' Logging on first gives the session and the Tools menu that the archive items live on.
        App.LogOn()
        DeleteArchives()
        Dim files As Dictionary(Of String, String) = ExpectedFiles()

        ' Post lets the click run on the UI thread without this thread waiting on it, since the
        ' click ends in a message box; AnswerMessage returns that box's text.
        Post(Sub() gfrmMain.mnuArcAll.PerformClick())
        Dim strMessage As String = AnswerMessage()
        Assert.StartsWith("Archive Completed Successfully", strMessage)
        For Each pair As KeyValuePair(Of String, String) In files
            Assert.Contains(pair.Key, strMessage)
            Dim doc As New XmlDocument
            ' Each archive is gzip data. Once decompressed, its root desc attribute must equal the
            ' desc of its source TLog, which shows each period went into its own file.
            doc.LoadXml(Text.Encoding.UTF8.GetString(DeCompressData(File.ReadAllBytes(pair.Key))))
            Assert.Equal(XDocumentDesc(pair.Value), doc.DocumentElement.GetAttribute("desc"))
        Next

        ' Archive New skips the periods already saved.
        Dim strMissing As String = files.Keys.First(Function(f) f.Contains("shift14"))
        ' Deleting shift14's archive leaves exactly one period missing. shift13's write time is
        ' recorded to show that Archive New leaves archives already on disk untouched.
        File.Delete(strMissing)
        Dim dtKept As DateTime = File.GetLastWriteTimeUtc(files.Keys.First(Function(f) f.Contains("shift13")))
        Post(Sub() gfrmMain.mnuArcNew.PerformClick())
        strMessage = AnswerMessage()
        ' Only one expected path may appear in the message: the one just deleted.
        Assert.Equal(1, files.Keys.Where(Function(f) strMessage.Contains(f)).Count)
        Assert.Contains(strMissing, strMessage)
        Assert.True(File.Exists(strMissing))
        Assert.Equal(dtKept, File.GetLastWriteTimeUtc(files.Keys.First(Function(f) f.Contains("shift13"))))

        ' Every archive is present again, so a second Archive New has nothing to write.
        Post(Sub() gfrmMain.mnuArcNew.PerformClick())
        Assert.Equal("Nothing needed to be archived", AnswerMessage())
    End Sub

    Private Shared Function XDocumentDesc(ByVal strFile As String) As String
        Dim doc As New XmlDocument
        doc.Load(strFile)
        Return doc.DocumentElement.GetAttribute("desc")
    End Function

    <Fact>
    Public Sub ForcedArchiveRunsRightAfterLogOn()
        App.LogOn()
        DeleteArchives()
        ' The flag makes the next log on run the archive itself. Finally clears it so later log
        ' ons in this shared program do not archive.
        Invoke(Sub() gblnTransForceArchive = True)
        Try
            ' LogOn logs off the open session first, so this is a fresh log on that meets the
            ' flag.
            App.LogOn()
            Assert.StartsWith("Archive Completed Successfully", AnswerMessage())
            Assert.All(ExpectedFiles().Keys, Sub(f) Assert.True(File.Exists(f), f))
        Finally
            Invoke(Sub() gblnTransForceArchive = False)
        End Try
    End Sub

    <Fact>
    Public Sub TransMgrMenusArchiveNewAndOptions()
        ' Finally closes this window so the next test finds the shared program without it.
        Dim frm As frmTransMgr = TransMgrTests.OpenTransMgr()
        Try
            DeleteArchives()
            ' After DeleteArchives every period is missing, so the message must name each expected
            ' file.
            Post(Sub() frm.mnuArchiveNew.PerformClick())
            Dim strMessage As String = AnswerMessage()
            Assert.All(ExpectedFiles().Keys, Sub(f) Assert.Contains(f, strMessage))
            ' The archive leaves no progress window behind: cancelling Open Local still works, and
            ' the window's XML still comes from its own TLog, not from the last one archived.
            Post(Sub() frm.mnuOpenLocal.PerformClick())
            ' Open Local shows a file dialog whose form and cancel button are reached through the
            ' window's own dialog fields.
            Dim dlgForm As Form = WaitFor(Function() TransMgrTests.OpenDialogForm(frm), "Open dialog")
            Invoke(Sub() TransMgrTests.DialogField(Of Button)(frm, "cancelButton").PerformClick())
            ' The dialog must close and the cursor return to Default; a busy cursor still set from
            ' the archive would keep this wait from ending.
            WaitFor(Function() If(Not dlgForm.Visible AndAlso Not frm.UseWaitCursor AndAlso frm.Cursor Is Cursors.Default, "ok", Nothing), "Open dialog cancelled")
            ' Row 4's detail XML must carry trSeq 10203 from this window's TLog, not data from
            ' whichever TLog was archived last.
            Invoke(Sub() frm.grdTrans.Select(4, 1))
            Post(Sub() frm.cmdDetail.PerformClick())
            WaitFor(Function() If(frm.cmdXML.Visible, "ok", Nothing), "detail view")
            Post(Sub() frm.cmdXML.PerformClick())
            WaitFor(Function() If(frm.txtXML.Visible, "ok", Nothing), "XML view")
            Assert.Contains("<trSeq>10203</trSeq>", Invoke(Function() frm.txtXML.Text))
            Invoke(Sub() frm.cmdDone.PerformClick())
            ' Opening and cancelling Options shows the window's menus still respond after the
            ' archive.
            Post(Sub() frm.mnuOptions.PerformClick())
            Dim dlg As frmOptions = WaitForForm(Of frmOptions)()
            Invoke(Sub() dlg.cmdCancel.PerformClick())
            WaitFor(Function() If(Not dlg.Visible, "closed", Nothing), "Options closed")
        Finally
            Invoke(Sub() frm.Close())
        End Try
    End Sub

    <Theory>
    <InlineData("vperiodlist", "<vs:periodList xmlns:vs=""urn:x""><period><periodInfo sysid=""2""/><name>shift14</name><desc>Shift 14</desc></period><period><periodInfo sysid=""1""/><name>current</name><desc>Open</desc></period></vs:periodList>", True, "2 shift14 Shift 14|1 current Open")>
    <InlineData("vperiodlist", "<vs:periodList xmlns:vs=""urn:x""/>", False, "")>
    <InlineData("vrefinteg", "<vs:periodList xmlns:vs=""urn:x""><period><periodInfo sysid=""2""/><name>a</name><desc>b</desc></period></vs:periodList>", False, "")>
    Public Sub ParseMyDocListsThePeriods(ByVal strCmd As String, ByVal strDoc As String, ByVal blnExpected As Boolean, ByVal strPeriods As String)
        ' lstPeriod is private and shared. The test puts its own list there so it can read what
        ' ParseMyDoc adds, and Finally sets it back to Nothing.
        Dim field As FieldInfo = mGlobal.GetField("lstPeriod", BindingFlags.Static Or BindingFlags.NonPublic)
        Dim lst As New List(Of clsComboItem)
        App.Start()
        field.SetValue(Nothing, lst)
        Try
            ' A vperiodlist reply with two periods gives True and "2 shift14 Shift 14|1 current
            ' Open", taking sysid, name and desc in document order. An empty list gives False, and
            ' the same document under vrefinteg adds no period.
            Assert.Equal(blnExpected, Invoke(Function() ParseMyDoc(strCmd, strDoc)))
            Assert.Equal(strPeriods, String.Join("|", lst.Select(Function(p) p.Index & " " & p.Name & " " & p.Description)))
        Finally
            field.SetValue(Nothing, Nothing)
        End Try
    End Sub

    <Theory>
    <InlineData("/tmp/h4logs/site\", "/tmp/h4logs/site\shift14.2.xml.gz", True)>
    <InlineData("/tmp/h4logs/site\", "/tmp/h4logs/site\../../evil.2.xml.gz", False)>
    <InlineData("/tmp/h4logs/site\", "/tmp/h4logs/site\..\site2\x.xml.gz", False)>
    <InlineData("/tmp/h4logs/site\", "/tmp/h4logs/site\", False)>
    Public Sub IsPathInFolderRefusesNamesOutsideTheFolder(ByVal strFolder As String, ByVal strPath As String, ByVal blnExpected As Boolean)
        ' The folder mixes / and \ as the program builds it. A plain name inside it is accepted,
        ' while ../ or ..\ that climb out of it, and the bare folder itself, are refused.
        Dim method As MethodInfo = mGlobal.GetMethod("IsPathInFolder", BindingFlags.Static Or BindingFlags.NonPublic)
        Assert.Equal(blnExpected, CBool(method.Invoke(Nothing, {strFolder, strPath})))
    End Sub

    <Fact>
    Public Sub CompressAndDeCompressDataRoundTrip()
        ' 20,000 near-identical elements compress well. The test asks for under half the size and
        ' then for a byte-for-byte round trip.
        Dim data() As Byte = Text.Encoding.UTF8.GetBytes(String.Join("", Enumerable.Range(1, 20000).Select(Function(n) "<trSeq>" & n & "</trSeq>")))
        Dim gz() As Byte = CompressData(data)
        Assert.True(gz.Length < data.Length \ 2)
        Assert.Equal(data, DeCompressData(gz))
    End Sub

End Class
