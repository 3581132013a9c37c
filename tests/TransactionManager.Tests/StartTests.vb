Imports System.IO
Imports Microsoft.Win32
Imports TransactionManager
Imports QualeZo

Public Class StartTests

    <Fact>
    Public Sub MainCreatesTheDataFoldersAndSettingsAndOpensLogOnOverTheMainWindow()
        Dim key As RegistryKey

        App.Start()
        Assert.True(Invoke(Function() gfrmMain.Visible AndAlso gfrmMain.BackgroundImage IsNot Nothing))
        Assert.True(App.StartedWithLogOn)
        Assert.Equal("<N/A>", App.StartStatus)
        Assert.True(gblnDebugMode)
        Assert.True(File.Exists(gstrTraceFileName))
        For Each strFolder As String In {gstrUserDataPath, gstrTLogDataPath, gstrImagesPath, gstrErrorLogPath, gstrDebugFilesPath}
            Assert.True(Directory.Exists(strFolder), strFolder)
        Next
        Assert.Equal(App.Home & "/Ixdara/Site Management Tools/" & gstrApplicationName & "/", gstrUserDataPath.Replace("\", "/"))
        key = Registry.CurrentUser.OpenSubKey(gstrApplicationKey)
        For Each strValue As String In {"DataPath", "SharedData", "RandomColors", "BackgroundColor", "ForceArchive", "FilePath"}
            Assert.NotNull(key.GetValue(strValue))
        Next
        Assert.NotNull(Registry.CurrentUser.OpenSubKey("Software\Ixdara\CALLEMEX Common\IPList"))
    End Sub

    ''' <summary>
    ''' A stored TLog folder that cannot be made (a file has its name) stops the start with a message,
    ''' answered with Enter, and the program ends; in a child process with a home and display of its own.
    ''' </summary>
    <Fact>
    Public Sub AFolderThatCannotBeMadeEndsTheStartWithAMessage()
        Dim strHome As String = Path.Combine(App.Home, "bad-path-home")
        Dim strValues As String = Path.Combine(strHome, ".mono/registry/CurrentUser/software/ixdara/transaction manager/values.xml")
        Dim strScript As String = "mono TransactionManager.exe & p=$!; timeout 40 xdotool search --sync --onlyvisible --name '^Startup Aborted$' windowfocus --sync key Return; " &
            "timeout 20 tail --pid=$p -f /dev/null; r=$?; kill $p 2>/dev/null; exit $r"
        Dim info As New ProcessStartInfo("xvfb-run", "-a bash -c """ & strScript & """") With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)}
        If Directory.Exists(strHome) Then Directory.Delete(strHome, True)
        Directory.CreateDirectory(Path.GetDirectoryName(strValues))
        File.WriteAllText(Path.Combine(strHome, "blocker"), "")
        File.WriteAllText(strValues, "<values><value name=""FilePath"" type=""string"">" & strHome & "/blocker/TLogs/</value></values>")
        info.EnvironmentVariables("HOME") = strHome
        info.EnvironmentVariables("MONO_IOMAP") = "all"

        Using program As Process = Process.Start(info)
            Assert.True(program.WaitForExit(90000))
            Assert.Equal(0, program.ExitCode)
        End Using
    End Sub

End Class
