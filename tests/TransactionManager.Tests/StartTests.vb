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
        Dim strScript As String = "touch $HOME/blocker; mono TransactionManager.exe & p=$!; timeout 40 xdotool search --sync --onlyvisible --name '^Startup Aborted$' windowfocus --sync key Return; " &
            "timeout 20 tail --pid=$p -f /dev/null; r=$?; kill $p 2>/dev/null; exit $r"

        App.RunAlone(strHome, "<values><value name=""FilePath"" type=""string"">" & strHome & "/blocker/TLogs/</value></values>", strScript, 90)
    End Sub

End Class
