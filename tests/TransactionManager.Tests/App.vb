Imports System.IO
Imports System.Net.Sockets
Imports TransactionManager
Imports QualeZo

''' <summary>
''' The program as one test run shares it: started once from a fresh home, with the site
''' controller stand-in (stubs/SiteController) serving on localhost.
''' </summary>
Public Module App

    Public ReadOnly Port As String = If(Environment.GetEnvironmentVariable("SITECTL_PORT"), "8443")
    Public ReadOnly SiteAddress As String = "localhost:" & Port
    Public ReadOnly Home As String = Environment.GetEnvironmentVariable("HOME")
    Private mServer As Process
    ''' <summary>The main window's status and whether Log On was open, as the start left them.</summary>
    Public StartStatus As String = ""
    Public StartedWithLogOn As Boolean = False

    ''' <summary>
    ''' Starts the stand-in and the program (Main with "/DEBUG"), once; leaves the Log On dialog
    ''' open.
    ''' </summary>
    Public Sub Start()
        SyncLock GetType(App)
            If mServer IsNot Nothing OrElse gfrmMain IsNot Nothing Then Exit Sub
            StartSiteController()
            For Each strEntry As String In {".mono", "Ixdara"}
                If Directory.Exists(Path.Combine(Home, strEntry)) Then Directory.Delete(Path.Combine(Home, strEntry), True)
            Next
            StartProgram("/DEBUG")
            StartedWithLogOn = WaitForForm(Of frmLogin)() IsNot Nothing
            StartStatus = Invoke(Function() gfrmMain.sbStatusBar.Items("Status").Text)
            ' Under the test host Application.StartupPath is the host's folder: the program's own
            ' folder, with its xslt sheets and its PDF, is this test's output folder.
            Invoke(Sub()
                       gstrStartupPath = Path.GetDirectoryName(GetType(App).Assembly.Location) & "\"
                       gstrXSLTPath = gstrStartupPath & "xslt\"
                   End Sub)
        End SyncLock
    End Sub

    Private Sub StartSiteController()
        Dim strScript As String = Path.Combine(RepoRoot(), "stubs", "SiteController", "start.sh")
        Dim info As New ProcessStartInfo("bash", """" & strScript & """")
        Dim dtEnd As DateTime = DateTime.Now.AddMinutes(3)

        info.UseShellExecute = False
        info.EnvironmentVariables("SITECTL_PORT") = Port
        mServer = Process.Start(info)
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not mServer.HasExited Then mServer.Kill()
        Do Until PortOpen()
            If mServer.HasExited OrElse DateTime.Now > dtEnd Then Throw New InvalidOperationException("The site controller stand-in did not start")
            Threading.Thread.Sleep(250)
        Loop
    End Sub

    Private Function PortOpen() As Boolean
        Try
            Using client As New TcpClient("localhost", CInt(Port))
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Public Function RepoRoot() As String
        Dim dir As New DirectoryInfo(Path.GetDirectoryName(GetType(App).Assembly.Location))
        Do Until Directory.Exists(Path.Combine(dir.FullName, "stubs"))
            dir = dir.Parent
        Loop
        Return dir.FullName
    End Function

    ''' <summary>
    ''' Runs TransactionManager.exe in a child process, on a display of its own (keys sent there
    ''' cannot reach this test's program), with a fresh home whose registry holds strValues; strScript
    ''' is the bash that starts it and drives it with xdotool. It must end with exit code 0 within
    ''' intSeconds. Returns the values file as the program left it.
    ''' </summary>
    Public Function RunAlone(ByVal strHome As String, ByVal strValues As String, ByVal strScript As String, ByVal intSeconds As Integer) As String
        Dim strValuesFile As String = Path.Combine(strHome, ".mono/registry/CurrentUser/software/ixdara/transaction manager/values.xml")
        Dim info As New ProcessStartInfo("xvfb-run", "-a bash -c """ & strScript & """") With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)}
        If Directory.Exists(strHome) Then Directory.Delete(strHome, True)
        Directory.CreateDirectory(Path.GetDirectoryName(strValuesFile))
        File.WriteAllText(strValuesFile, strValues)
        info.EnvironmentVariables("HOME") = strHome
        info.EnvironmentVariables("MONO_IOMAP") = "all"

        Using program As Process = Process.Start(info)
            Assert.True(program.WaitForExit(intSeconds * 1000))
            Assert.Equal(0, program.ExitCode)
        End Using
        Return strValuesFile
    End Function

    ''' <summary>
    ''' Fills the open Log On dialog and clicks Log In; does not wait for the outcome.
    ''' </summary>
    Public Sub SubmitLogOn(ByVal strUser As String, ByVal strPassword As String)
        Dim login As frmLogin = WaitForForm(Of frmLogin)()
        Invoke(Sub()
                   login.cboLoginIP.Text = SiteAddress
                   login.txtUserName.Text = strUser
                   login.txtPassword.Text = strPassword
               End Sub)
        Post(Sub() login.cmdLogin.PerformClick())
    End Sub

    ''' <summary>
    ''' Logs on (logging off first when a session is open) and waits until the Tools menu shows.
    ''' </summary>
    Public Sub LogOn(Optional ByVal strUser As String = "manager", Optional ByVal strPassword As String = "manager1")
        Start()
        If Invoke(Function() gblnLoggedIn) Then
            Post(Sub() gfrmMain.mnuLogOut.PerformClick())
        End If
        SubmitLogOn(strUser, strPassword)
        WaitFor(Function() If(Invoke(Function() gfrmMain.mnuTools.Visible AndAlso gfrmMain.mnuLogOut.Enabled), "ok", Nothing), "log-on")
    End Sub

End Module
