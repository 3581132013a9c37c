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

End Class
