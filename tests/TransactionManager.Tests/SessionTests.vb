Imports System.IO
Imports System.Xml
Imports Microsoft.Win32
Imports TransactionManager
Imports QualeZo

''' <summary>
''' The main window's session features (log on, expired password, log off, background colour, Options,
''' About, Documentation, Exit, errors) and the rules they rest on. Each test leaves the program
''' logged off with the Log On dialog open, as it starts.
''' </summary>
Public Class SessionTests

    ''' <summary>
    ''' The site name the test site reports; the status bar, the per-site TLog folder and the About
    ''' list are all checked against it.
    ''' </summary>
    Private Const Site As String = "Belterix Demo Station 0417"

    ''' <summary>Logs off (which reopens Log On), or waits for the Log On dialog already open.</summary>
    Private Shared Function LoggedOff() As frmLogin
        App.Start()
        ' Log Off is posted rather than invoked, so the test thread goes on to wait for the Log On
        ' dialog that it reopens instead of waiting inside the click.
        If Invoke(Function() gblnLoggedIn) Then Post(Sub() gfrmMain.mnuLogOut.PerformClick())
        Return WaitForForm(Of frmLogin)()
    End Function

    ''' <summary>
    ''' Reads the three panels by key on the UI thread and joins them with "|", so one comparison
    ''' checks state, site and address together, e.g. "Not Connected|&lt;N/A&gt;|&lt;N/A&gt;" after
    ''' log off.
    ''' </summary>
    Private Shared Function StatusBar() As String
        Return Invoke(Function() String.Join("|", {"Status", "SSite", "IP"}.Select(Function(k) gfrmMain.sbStatusBar.Items(k).Text)))
    End Function

    ''' <summary>
    ''' Returns each stored site as "name=value", sorted by value name so the order is stable;
    ''' OpenSubKey gives Nothing when the IPList key is absent, and the GetValueNames call would
    ''' then throw.
    ''' </summary>
    Private Shared Function IPList() As String()
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(gstrCommonKey & "\IPList")
        Return key.GetValueNames().OrderBy(Function(n) n).Select(Function(n) n & "=" & CStr(key.GetValue(n))).ToArray()
    End Function

    <Fact>
    Public Sub LogOnFillsTheStatusBarAndShowsTools_WrongOrEmptyPasswordIsRefused()
        Dim login As frmLogin = LoggedOff()

        ' A wrong password is refused with a message; the Log On dialog is not closed by it.
        App.SubmitLogOn("manager", "wrong")
        Assert.Contains("Invalid User ID or Password", AnswerMessage())
        ' The dialog stays open for a retry; focusing the password box clears its placeholder and
        ' Enter (the accept button) sends the empty password.
        Invoke(Sub() login.txtPassword.Focus())
        ' After the focus the box must hold nothing, so the click below submits a truly empty
        ' password.
        Assert.Equal("", Invoke(Function() login.txtPassword.Text))
        Post(Sub() login.cmdLogin.PerformClick())
        Assert.Contains("Password required", AnswerMessage())
        ' WaitFor polls until its function returns something other than Nothing; here that means
        ' the refused log on closed the dialog and left the session shut with Tools hidden.
        WaitFor(Function() If(Invoke(Function() login.IsDisposed AndAlso Not gblnLoggedIn AndAlso Not gfrmMain.mnuTools.Visible), "ok", Nothing), "closed Log On")
        ' A box that still shows its placeholder is empty: no user stored, then no password typed
        Registry.CurrentUser.OpenSubKey(gstrCommonKey, True).DeleteValue("Username", False)
        ' Two passes: an empty user name, with the stored Username deleted so nothing is
        ' prefilled, must give "Username required"; "manager" with an untouched password box must
        ' give "Password required".
        For Each strUser As String In {"", "manager"}
            ' A per-pass copy is what the lambdas below capture.
            Dim strTyped As String = strUser
            Post(Sub() gfrmMain.mnuLogIn.PerformClick())
            login = WaitForForm(Of frmLogin)()
            Invoke(Sub()
                       ' Each pass opens a fresh dialog, so the site address is set again every
                       ' time.
                       login.cboLoginIP.Text = App.SiteAddress
                       If strTyped <> "" Then login.txtUserName.Text = strTyped
                   End Sub)
            Post(Sub() login.cmdLogin.PerformClick())
            Assert.Contains(If(strTyped = "", "Username required", "Password required"), AnswerMessage())
            ' Both refusals close the dialog, which is why Log In is clicked again at the top of
            ' each pass.
            WaitFor(Function() If(Invoke(Function() login.IsDisposed), "ok", Nothing), "closed Log On")
        Next

        ' Log In is posted so that App.LogOn can fill in and submit the dialog it opens.
        Post(Sub() gfrmMain.mnuLogIn.PerformClick())
        App.LogOn()
        ' A good log on shows "Connected", the site name, and the address followed by " (Secure)".
        Assert.Equal("Connected|" & Site & "|" & App.SiteAddress & " (Secure)", StatusBar())
        ' This user is taken as the site controller, and the registers have been loaded from the
        ' site.
        Assert.True(Invoke(Function() gblnIsSiteController AndAlso gDomRefInteg.SelectNodes("//registers/register").Count > 0))
        ' A TLog folder named after the site is made under the TLog data path.
        Assert.True(Directory.Exists(gstrTLogDataPath & Site & "\"))
        ' The address used is saved among the stored sites.
        Assert.Contains("=" & App.SiteAddress, String.Join(" ", IPList()))
        LoggedOff()
    End Sub

    <Fact>
    Public Sub ExpiredPasswordIsChangedOnThisSite()
        Dim chg As frmChgPsw
        LoggedOff()

        ' The expiry message is answered No, after which the change-password dialog opens.
        App.SubmitLogOn("expired", "expired1")
        Assert.Contains("expired", AnswerMessage(DialogResult.No))
        chg = WaitForForm(Of frmChgPsw)()
        Invoke(Sub()
                   ' Each box is focused before its text is set, as on the Log On dialog, where
                   ' focusing a box clears its placeholder.
                   For Each pair In {Tuple.Create(chg.txtPwd, "expired1"), Tuple.Create(chg.txtNewPwd, "renewed2"), Tuple.Create(chg.txtConfirmPwd, "renewed2")}
                       pair.Item1.Focus()
                       pair.Item1.Text = pair.Item2
                   Next
               End Sub)
        ' Posted, because the save shows a modal message that AnswerMessage must close.
        Post(Sub() chg.cmdSubmit.PerformClick())
        Assert.Contains("Successfully Saved", AnswerMessage())
        ' After the save the session opens: Tools shows and Log Off is enabled.
        WaitFor(Function() If(Invoke(Function() gfrmMain.mnuTools.Visible AndAlso gfrmMain.mnuLogOut.Enabled), "ok", Nothing), "log-on")
        Assert.Equal("expired", Invoke(Function() gCredential.SelectSingleNode("//user/@name").InnerText))
        ' The expired user is not a site controller, unlike "manager".
        Assert.False(Invoke(Function() gblnIsSiteController))
        ' The closed dialog is disposed, not left to a finalizer on another thread (where Mono fails)
        Assert.True(Invoke(Function() chg.IsDisposed))

        ' The new password is the one the site now takes.
        App.LogOn("expired", "renewed2")
        LoggedOff()
    End Sub

    <Fact>
    Public Sub LogOffReleasesTheCredentialResetsTheStatusBarAndReopensLogOn()
        Dim strCookie As String
        App.LogOn()
        ' The open session's cookie is kept so that it can be tried again after log off.
        strCookie = Invoke(Function() gstrCookie)

        LoggedOff()
        ' Log off puts every status panel back to its not-connected text.
        Assert.Equal("Not Connected|<N/A>|<N/A>", StatusBar())
        Assert.False(Invoke(Function() gblnLoggedIn OrElse gfrmMain.mnuLogOut.Enabled))
        Using client As New Net.WebClient()
            ' The site itself is asked with the old cookie; the reply must say there is no
            ' credential, so log off released it on the site and not only in the window.
            Assert.Contains("no credential", client.DownloadString("https://" & App.SiteAddress & "/cgi-bin/CGILink?cmd=vAppInfo&cookie=" & strCookie))
        End Using
    End Sub

    <Fact>
    Public Sub BackgroundColourIsCheckedShownAndStored()
        App.Start()
        Try
            Invoke(Sub()
                       ' The image is cleared first, so a non-empty image afterwards shows that
                       ' the click painted one.
                       gfrmMain.BackgroundImage = Nothing
                       gfrmMain.mnuBGColorGreen.PerformClick()
                   End Sub)
            Assert.True(Invoke(Function() gfrmMain.mnuBGColorGreen.Checked AndAlso Not gfrmMain.mnuBGColorRandom.Checked AndAlso gfrmMain.BackgroundImage IsNot Nothing))
            ' The choice is stored as the enum's integer under BackgroundColor.
            Assert.Equal(CInt(enuColorIndex.ColorGreen), Registry.CurrentUser.OpenSubKey(gstrApplicationKey).GetValue("BackgroundColor"))
        Finally
            ' Random is picked again whether or not the checks pass, so green does not carry into
            ' other tests.
            Invoke(Sub() gfrmMain.mnuBGColorRandom.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsProductSiteAndTheControllersVersions()
        Dim about As frmAbout
        ' About in a session that follows a log off.
        App.LogOn()
        App.LogOn("clerk", "clerk123")

        Post(Sub() gfrmMain.mnuAbout.PerformClick())
        about = WaitForForm(Of frmAbout)()
        ' The version lines and the title are copied while the form is open; the checks on them
        ' run only after OK and log off.
        Dim lines As String() = Invoke(Function() about.lstVersions.Items.Cast(Of Object).Select(Function(o) o.ToString).Concat({about.lblAppName.Text}).ToArray())
        ' Its request leaves only the cookie on the shared connection
        Dim build As Reflection.MethodInfo = GetType(clsHTTPConnection).GetMethod("BuildQueryString", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Assert.Equal("cookie=" & gstrCookie, Invoke(Function() build.Invoke(gHttpConn, Nothing)))
        ' Laid out as designed (Mono rescales a form to its fonts), so the title and the whole
        ' description show; the program's version has no source revision.
        Assert.Equal({22, 82}, Invoke(Function() {about.lblAppName.Height, about.lblDescription.Height}))
        ' The version is read from the program file's own version resource.
        Assert.Equal("1.0.0", FileVersionInfo.GetVersionInfo(GetType(frmMain).Assembly.Location).ProductVersion)
        Invoke(Sub() about.cmdOK.PerformClick())
        LoggedOff()
        Assert.Equal(My.Application.Info.ProductName, lines.Last())
        ' Each line is a label, a tab, the version, and for components a tab and a build time.
        Assert.Contains("Site Name:" & vbTab & Site, lines)
        Assert.Contains("Suite Base:" & vbTab & "3.2.7" & vbTab & "2024-01-15 - 09:30:00", lines)
        Assert.Contains("topaz - Reg-1:" & vbTab & "2.1.0" & vbTab & "2023-11-11 - 11:11:11", lines)
        Assert.Contains("poe:" & vbTab & "1.4", lines)
    End Sub

    <Fact>
    Public Sub DocumentationOpensThePdfBesideTheProgram()
        App.Start()
        ' The real startup path is kept so the Finally can restore it.
        Dim strStartup As String = gstrStartupPath
        ' No PDF reader here: the code's own catch names the file type it could not open.
        Post(Sub() gfrmMain.mnuHelpDoc.PerformClick())
        ' The first click looks for the PDF beside the program and reports the type of file it
        ' could not open.
        Assert.Contains("PDF files", AnswerMessage())
        Try
            ' Pointed at the test home, where no PDF exists, the same click reports the file as
            ' missing.
            gstrStartupPath = App.Home & "\"
            Post(Sub() gfrmMain.mnuHelpDoc.PerformClick())
            Assert.Contains("could not be found", AnswerMessage())
        Finally
            gstrStartupPath = strStartup
        End Try
    End Sub

    <Fact>
    Public Sub ProcessExceptionLogsTheDayAndShowsTheExceptionDialog()
        ' Exceptions are logged per day, in a file named "Exceptions-" plus the date as yyyy-MM-dd
        ' and ".log" under the error log path.
        Dim strLog As String = gstrErrorLogPath & "Exceptions-" & Date.Today.ToString("yyyy-MM-dd") & ".log"
        ' A GUID makes the message unique, so the log search finds only this test's entry.
        Dim strMark As String = "h3 failure " & Guid.NewGuid.ToString
        App.Start()

        ' The exception is thrown and handled on the UI thread, as it would be in the program, and
        ' ProcessException shows its dialog there.
        Post(Sub()
                 Try
                     Throw New InvalidOperationException(strMark)
                 Catch ex As Exception
                     ProcessException(ex, "SessionTests", "Errors")
                 End Try
             End Sub)
        Dim dlg As frmException = WaitForForm(Of frmException)()
        ' No line position: its caption is hidden
        Dim strShown As String = Invoke(Function() dlg.lblError.Text & "|" & dlg.lbllblLinePOS.Visible)
        Invoke(Sub() dlg.Close())
        ' The dialog is closed before the checks, so it is gone whether or not they pass.
        Assert.Equal(strMark & "|False", strShown)
        Assert.Contains(strMark, File.ReadAllText(strLog))
    End Sub

    <Fact>
    Public Sub LogOnRewritesTheSiteListWithoutGapsOrDuplicates()
        Dim login As frmLogin = LoggedOff()
        Invoke(Sub() login.cmdCancel.PerformClick())
        ' The stored sites are emptied and seeded with a gap: IP1 is empty between siteA and
        ' siteB.
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(gstrCommonKey & "\IPList")
            For Each strName As String In key.GetValueNames()
                key.DeleteValue(strName)
            Next
            key.SetValue("IP0", "siteA")
            key.SetValue("IP1", "")
            key.SetValue("IP2", "siteB")
        End Using
        Post(Sub() gfrmMain.mnuLogIn.PerformClick())
        For intRun As Integer = 1 To 2
            ' Two log ons: each must leave the site address, siteA and siteB once each in IP0 to
            ' IP2, with no empty slot; the second shows that an address already listed is not
            ' added again.
            App.LogOn()
            ' Names and values are split apart and sorted as one list, so the check holds
            ' whichever slot each address lands in.
            Assert.Equal({"IP0", "IP1", "IP2", App.SiteAddress, "siteA", "siteB"}, IPList().SelectMany(Function(v) v.Split("="c)).OrderBy(Function(v) v))
        Next
        LoggedOff()
    End Sub

    ''' <summary>Expire true with days left lets the user in without asking for a new password.</summary>
    <Fact>
    Public Sub PasswordThatExpiresLaterLetsTheUserIn()
        App.LogOn("renew", "renew123")
        ' The credential says expire="true", yet the log on ends with no change-password dialog.
        Assert.Equal("true", Invoke(Function() gCredential.SelectSingleNode("//passwd/@expire").InnerText))
        LoggedOff()
    End Sub

    <Theory>
    <InlineData("<vs:a xmlns:vs='urn:belterix-sapphire:np.vs.2001-07-01'><Fault><faultCode>x</faultCode></Fault></vs:a>", Nothing)>
    <InlineData("<e:r xmlns:e='urn:belterix-sapphire:np.domain.2001-07-01'><e:Fault><faultCode>Client</faultCode><faultString>bad doc</faultString><detail><e:i><e:message>not XML</e:message><e:lineNumber>3</e:lineNumber><e:columnNumber>7</e:columnNumber></e:i></detail></e:Fault></e:r>", "Client|bad doc|not XML~lineNumber: 3~columnNumber: 7|not XML37")>
    <InlineData("<e:r xmlns:e='urn:belterix-sapphire:np.domain.2001-07-01'><e:Fault><faultCode>Server</faultCode><faultString>busy</faultString><retry>later</retry></e:Fault></e:r>", "Server|busy||later")>
    Public Sub CheckForFaultThrowsOnlyForAFaultWithItsParts(ByVal strXml As String, ByVal strExpected As String)
        Dim doc As New XmlDocument
        doc.LoadXml(strXml)
        ' Record.Exception gives Nothing when CheckForFault returns normally, so the first case
        ' checks that no exception is thrown.
        Dim ex As Exception = Record.Exception(Sub() CheckForFault(doc))
        If strExpected Is Nothing Then
            Assert.Null(ex)
        Else
            Dim fex As FaultException = Assert.IsType(Of FaultException)(ex)
            ' Second case: the detail's message, lineNumber and columnNumber lines form Message,
            ' and OtherInfo runs the detail texts together as "not XML37"; third case: no detail
            ' gives an empty Message and OtherInfo "later" from the retry element.
            Assert.Equal(strExpected, String.Join("|", fex.FaultCode, fex.FaultString, fex.Message.Replace(gcstrCrLf, "~"), fex.OtherInfo))
        End If
    End Sub

    <Theory>
    <InlineData("a/b", "file", "a_b")>
    <InlineData("a/b", "dir", "a/b")>
    <InlineData("A B:C\*?""<>|,D", "filter", "A_B_C________D")>
    Public Sub FileNamesLoseOnlyTheCharactersTheirUseForbids(ByVal strIn As String, ByVal strMode As String, ByVal strOut As String)
        ' MakeCorrectFileName keeps "/" only when True marks a directory; FilterText turns each of
        ' space, colon, backslash, *, ?, quote, <, >, | and comma into "_", so the eight marks
        ' between C and D become eight underscores.
        Assert.Equal(strOut, If(strMode = "filter", FilterText(strIn), MakeCorrectFileName(strIn, strMode = "dir")))
    End Sub

    <Fact>
    Public Sub SetNamespaceRegistersTheRootsPrefixesButNotTheDefault()
        Dim doc As New XmlDocument
        doc.LoadXml("<vs:credential xmlns='urn:d' xmlns:vs='urn:belterix-sapphire:np.vs.2001-07-01'><vs:site>S</vs:site></vs:credential>")
        Dim mgr As XmlNamespaceManager = SetNamespace(doc)
        Assert.Equal("S", doc.SelectSingleNode("//vs:site", mgr).InnerText)
        ' Only the prefixed namespace is registered; the root's default 'urn:d' is not, so the
        ' empty prefix still maps to "".
        Assert.Equal("", mgr.LookupNamespace(""))
    End Sub

    <Fact>
    Public Sub OptionsOkMovesTheTLogFolderAndStoresTheSettings_CancelChangesNothing()
        Dim opts As frmOptions
        Dim strOld As String = Nothing
        Dim strNew As String = App.Home & "/moved"
        Dim key As RegistryKey
        ' Browse may show a message first, which is answered; then the folder browser, found by a
        ' title containing "Folder", is accepted, and WaitFor returns once it is hidden.
        Dim browse As Action(Of frmOptions) = Sub(o)
                                                  Post(Sub() o.cmdBrowseTLogPath.PerformClick())
                                                  AnswerMessage()
                                                  Dim browser As Form = WaitFor(Function() Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text.Contains("Folder")), "folder browser")
                                                  Invoke(Sub() browser.AcceptButton.PerformClick())
                                                  WaitFor(Function() If(Invoke(Function() browser.Visible), Nothing, "ok"))
                                              End Sub
        App.Start()
        ' The current TLog path is kept for the Finally to restore.
        strOld = gstrTLogDataPath
        If Directory.Exists(strNew) Then Directory.Delete(strNew, True)
        Directory.CreateDirectory(strNew)
        ' A site folder in the old path gives the move something to carry.
        Directory.CreateDirectory(strOld & "Site 1")
        Try
            ' Cancel first, then OK: Cancel must leave ForceArchive 0 and the old path; OK must
            ' store 1 and the new path ending in a backslash, move "Site 1" and remove the old
            ' folder.
            For Each blnOK As Boolean In {False, True}
                Post(Sub() gfrmMain.mnuOptions.PerformClick())
                opts = WaitForForm(Of frmOptions)()
                Invoke(Sub()
                           opts.chkForceArchive.Checked = True
                           opts.txtTlogDirName.Text = strNew & "/TLogs"
                       End Sub)
                browse(opts)
                Invoke(Sub() If blnOK Then opts.cmdOK.PerformClick() Else opts.cmdCancel.PerformClick())
                key = Registry.CurrentUser.OpenSubKey(gstrApplicationKey)
                Assert.Equal(If(blnOK, 1, 0), key.GetValue("ForceArchive"))
                Assert.Equal(blnOK, gblnTransForceArchive)
                Assert.Equal(If(blnOK, strNew & "\TLogs\", strOld), key.GetValue("FilePath"))
                Assert.Equal(blnOK, Directory.Exists(strNew & "/TLogs/Site 1") AndAlso Not Directory.Exists(strOld))
            Next
            ' The preselected parent accepted again names the folder in use: OK with another change keeps it
            Post(Sub() gfrmMain.mnuOptions.PerformClick())
            opts = WaitForForm(Of frmOptions)()
            Invoke(Sub()
                       opts.chkForceArchive.Checked = False
                       opts.txtTlogDirName.Text = strNew & "/TLogs"
                   End Sub)
            browse(opts)
            Post(Sub() opts.cmdOK.PerformClick())
            WaitFor(Function() If(opts.Visible, Nothing, "ok"), "Options closed")
            ' "Site 1" is still there: accepting the folder already in use does not move the data
            ' onto itself.
            Assert.True(Directory.Exists(strNew & "/TLogs/Site 1"))
            ' Per user after shared: the data folder goes under My Documents (Mono has no Public
            ' Documents); either way a TLog folder outside the old Documents gets the default TLogs folder
            For Each blnShared As Boolean In {True, False}
                ' The flag is set directly so that the opposite option is the one clicked below.
                gblnSharedData = blnShared
                Post(Sub() gfrmMain.mnuOptions.PerformClick())
                opts = WaitForForm(Of frmOptions)()
                Invoke(Sub()
                           opts.txtUserDirName.Text = strNew & "\"
                           opts.txtTlogDirName.Text = "/srv/shop/TLogs/"
                       End Sub)
                ' Switching the option asks a Yes/No question, and it is answered Yes.
                Post(Sub() If blnShared Then opts.optDataPerUser.PerformClick() Else opts.optDataShared.PerformClick())
                Assert.Contains(If(blnShared, "not share data", "to share data"), AnswerMessage(DialogResult.Yes))
                ' The expected Documents root: My Documents when going per user, Common Documents
                ' when going shared.
                Dim strDocs As String = Environment.GetFolderPath(If(blnShared, Environment.SpecialFolder.MyDocuments, Environment.SpecialFolder.CommonDocuments)) & "\Ixdara\"
                Dim strTLogs As String = strDocs & "Site Management Tools\" & gstrApplicationName & "\TLogs\"
                ' "/srv/shop/TLogs/" lies outside the old Documents, so the TLog box is rewritten
                ' to the default TLogs folder under the new root.
                WaitFor(Function() If(opts.txtTlogDirName.Text = strTLogs, "ok", Nothing), strTLogs)
                If blnShared Then Assert.StartsWith(strDocs, Invoke(Function() opts.txtUserDirName.Text))
                Invoke(Sub() opts.cmdCancel.PerformClick())
            Next
        Finally
            ' Globals, registry values and the old folder, which OK moved away, are put back for
            ' later tests.
            gblnSharedData = False
            gblnTransForceArchive = False
            gstrTLogDataPath = strOld
            key = Registry.CurrentUser.CreateSubKey(gstrApplicationKey)
            key.SetValue("ForceArchive", 0)
            key.SetValue("FilePath", strOld)
            Directory.CreateDirectory(strOld)
        End Try
    End Sub

    ''' <summary>
    ''' Exit ends the process, so the real program runs in a child process with a home and a display
    ''' of its own (keys sent there cannot reach this test's program): Log On is cancelled with
    ''' Escape, then Session > Exit.
    ''' </summary>
    <Fact>
    Public Sub ExitSavesThePositionAndEndsTheProgram_AStartRestoresTheBackgroundColour()
        Dim strHome As String = Path.Combine(App.Home, "exit-home")
        ' The script starts the program, waits for the visible "Login" window and sends Escape,
        ' then sends Alt+S then X to the main window and waits for the process to end.
        Dim strScript As String = "mono TransactionManager.exe & p=$!; xdotool search --sync --onlyvisible --name '^Login$' windowfocus --sync key Escape; " &
            "xdotool search --sync --onlyvisible --name 'Transaction Manager$' windowfocus --sync key alt+s x; wait $p"
        ' RunAlone runs the script with the given settings in its own home and returns the path of
        ' the settings file written there.
        Dim strValues As String = App.RunAlone(strHome, "<values><value name=""BackgroundColor"" type=""int"">2</value><value name=""frmMainPos"" type=""string"">60,40,400,300</value></values>", strScript, 60)
        ' The child's start made the default TLogs folder under its own home.
        Assert.True(Directory.Exists(Path.Combine(strHome, "Ixdara/Site Management Tools/Transaction Manager/TLogs")))
        ' Newlines become spaces so that each pattern can match across the file's line breaks.
        Dim strXml As String = File.ReadAllText(strValues).Replace(vbLf, " ")
        ' The start restored the saved position (no move before Load overwrote it).
        Assert.Matches("""frmMainPos""\s+type=""string"">60,40,400,300<", strXml)
        ' The background colour given at the start is the one stored at exit.
        Assert.Contains("""BackgroundColor"" type=""int"">2<", strXml)
    End Sub

End Class
