' Starts the application. Main sets debug mode from the command line, installs global exception
' handlers and runs a TransMgrContext, whose constructor does all initialization before showing
' the main form. The constructor reads per-user registry settings, copying machine-wide values
' into the user key when the user value is missing. It also builds the data, log, debug, image and
' transaction-log folders and stores every result in modCommonGlobal globals. Main's flag must be
' set before Application.Run builds the context, because the constructor reads it. IOException and
' ApplicationException show a message, are rethrown, and end quietly in Main.
Option Explicit On
Imports System
Imports System.IO
Imports System.Diagnostics
Imports System.Runtime.ExceptionServices
Imports QualeZo
Imports QualeZo.modCommonGlobal
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32

''' <summary>
''' No MainForm is assigned to this context, so closing gfrmMain does not by itself end the message
''' loop that Application.Run starts with it.
''' </summary>
Friend Class TransMgrContext
    Inherits ApplicationContext

    Friend Sub New()
        Dim objAppRegistry As New clsRegistry
        Dim objMachineRegistry As New clsRegistry
        Dim objErrorLogFile As FileInfo = Nothing

        Try

            gblnIsInitializing = True

            gstrApplicationName = Application.ProductName
            gstrApplicationVersion = Application.ProductVersion

            ' The trailing backslash lets later paths append folder names directly.
            gstrStartupPath = Application.StartupPath & "\"

            gstrApplicationKey = "Software\Ixdara\" & gstrApplicationName
            gstrCommonKey = "Software\Ixdara\CALLEMEX Common"

            ' One registry object is reused throughout: each read or write applies to the current
            ' ClassKey, SectionKey and ValueKey. Missing values are given a default by assignment
            ' and then read back, so the next start finds them stored.
            With objAppRegistry
                .ClassKey = RegistryHive.CurrentUser
                '====  Startup Data Path ====
                .SectionKey = gstrApplicationKey

                If .KeyExists = False Then
                    .CreateSectionKey()
                End If

                .SectionKey = gstrCommonKey
                If .KeyExists = False Then
                    .CreateSectionKey()
                End If

                .SectionKey = gstrCommonKey & "\IPList"
                If .KeyExists = False Then
                    .CreateSectionKey()
                End If

                ' A missing or empty IP0 under IPList triggers ConvertINIInfo. Once IP0 holds
                ' text, later starts skip that call.
                .ValueKey = "IP0"

                If String.IsNullOrEmpty(.KeyStringValue) Then
                    Call ConvertINIInfo()
                End If

                '====  Get Startup DataPath ====
                .ClassKey = RegistryHive.CurrentUser
                ' The user's DataPath wins. Otherwise the machine-wide value is copied into the
                ' user key and used. If neither hive has one, gstrUserDataPath stays unset and is
                ' defaulted below.
                .SectionKey = gstrApplicationKey
                .ValueKey = "DataPath"
                If .ValueExists Then
                    gstrUserDataPath = .KeyStringValue
                Else
                    objMachineRegistry.ClassKey = RegistryHive.LocalMachine
                    objMachineRegistry.SectionKey = gstrApplicationKey
                    objMachineRegistry.ValueKey = "DataPath"
                    If objMachineRegistry.ValueExists Then
                        .KeyStringValue = objMachineRegistry.KeyStringValue
                        gstrUserDataPath = .KeyStringValue
                    End If
                End If

                .ValueKey = "SharedData"
                If .ValueExists Then
                    ' Only the integer 1 means shared. When neither hive holds SharedData, 0 is
                    ' written to the user key.
                    gblnSharedData = (.KeyIntegerValue = 1)
                Else
                    objMachineRegistry.ClassKey = RegistryHive.LocalMachine
                    objMachineRegistry.SectionKey = gstrApplicationKey
                    objMachineRegistry.ValueKey = "SharedData"
                    If objMachineRegistry.ValueExists Then
                        .KeyIntegerValue = objMachineRegistry.KeyIntegerValue
                        gblnSharedData = (.KeyIntegerValue = 1)
                    Else
                        gblnSharedData = False
                        .KeyIntegerValue = 0
                    End If
                End If

                ' With SharedData = 1 the default is CommonDocuments\...\<ProductName>\, otherwise
                ' the user's Personal folder. The default is written back to DataPath, so this
                ' branch runs only until a path is stored.
                If String.IsNullOrEmpty(gstrUserDataPath) Then
                    If gblnSharedData Then
                        gstrUserDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & _
                                    "\" & "Ixdara\Site Management Tools\" & gstrApplicationName & "\"
                    Else
                        gstrUserDataPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & _
                                        "\" & "Ixdara\Site Management Tools\" & gstrApplicationName & "\"
                    End If

                    .ValueKey = "DataPath"
                    .KeyStringValue = gstrUserDataPath

                    If Not (Directory.Exists(gstrUserDataPath)) Then
                        Directory.CreateDirectory(gstrUserDataPath)
                    End If
                End If

                ' The application data path is machine-wide and always derived from
                ' CommonApplicationData, never from the registry.
                gstrAppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & _
                    "\" & "Ixdara\Site Management Tools\" & gstrApplicationName & "\"
                If Not (Directory.Exists(gstrAppDataPath)) Then
                    Directory.CreateDirectory(gstrAppDataPath)
                End If

                '====  Log DataPAth ====
                gstrErrorLogPath = gstrAppDataPath & "Error Logs\"

                ' TimeSpan.Days counts whole days. A log last accessed 30 days and 23 hours ago is
                ' kept, while one 31 days old is deleted. A fresh folder is created with nothing
                ' to prune.
                If Directory.Exists(gstrErrorLogPath) Then
                    For Each strFilename As String In Directory.GetFiles(gstrErrorLogPath)
                        objErrorLogFile = New FileInfo(strFilename)
                        If DateTime.Now.Subtract(objErrorLogFile.LastAccessTime).Days > 30 Then
                            File.Delete(strFilename)
                        End If
                    Next
                Else
                    Directory.CreateDirectory(gstrErrorLogPath)
                End If

                gstrDebugFilesPath = gstrAppDataPath & "Debug\"
                If Not (Directory.Exists(gstrDebugFilesPath)) Then
                    Directory.CreateDirectory(gstrDebugFilesPath)
                End If
                gstrTraceFileName = gstrDebugFilesPath & "TraceData.txt"
                ' The trace file is deleted on every start, even outside debug mode, so it never
                ' carries data from an earlier session.
                If File.Exists(gstrTraceFileName) Then
                    File.Delete(gstrTraceFileName)
                End If

                If gblnDebugMode Then
                    If File.Exists(gstrTraceFileName) Then
                        File.Delete(gstrTraceFileName)
                    End If

                    ' Append mode is requested, but the file was just removed, so this writes a
                    ' new file beginning with the session header.
                    Using SW As StreamWriter = New StreamWriter(gstrTraceFileName, True)
                        SW.WriteLine("NEW SESSION: (" & gstrApplicationName & ") " & DateTime.Now.ToString())
                        SW.WriteLine(gcstrCrLf)
                    End Using
                End If

                ' The xslt folder sits beside the executable and is not created here.
                gstrXSLTPath = gstrStartupPath & "xslt\"

                ' Images follow the user data path, so they move when DataPath or SharedData
                ' changes it.
                gstrImagesPath = gstrUserDataPath & "images\"
                If Not Directory.Exists(gstrImagesPath) Then
                    Directory.CreateDirectory(gstrImagesPath)
                End If

                .SectionKey = gstrApplicationKey
                .ValueKey = "RandomColors"
                If Not .ValueExists Then
                    ' RandomColors defaults to 1 (on), and only a stored 1 turns it on.
                    .KeyIntegerValue = 1
                End If
                gblnRandomColors = (.KeyIntegerValue = 1)

                .ValueKey = "BackgroundColor"
                If Not .ValueExists Then
                    .KeyIntegerValue = 0
                End If

                ' The stored integer is cast directly to enuColorIndex. A missing value defaults
                ' to 0.
                genuBackgroundImageIndex = CType(.KeyIntegerValue, enuColorIndex)

                .ValueKey = "ForceArchive"
                If Not .ValueExists Then
                    .KeyIntegerValue = 0
                End If
                ' ForceArchive defaults to 0, so archiving is forced only when the user key holds
                ' 1.
                gblnTransForceArchive = (.KeyIntegerValue = 1)

                ' Get Application Data
                .ClassKey = RegistryHive.CurrentUser

                ' The default is <user data path>TLogs\. A non-empty FilePath overrides it, and a
                ' missing or empty FilePath is replaced by that default before being read.
                gstrTLogDataPath = gstrUserDataPath & "TLogs\"
                .SectionKey = gstrApplicationKey

                .ValueKey = "FilePath"
                If .ValueExists = False OrElse String.IsNullOrEmpty(.KeyStringValue) Then
                    .KeyStringValue = gstrTLogDataPath
                End If
                gstrTLogDataPath = .KeyStringValue()

                If Directory.Exists(gstrTLogDataPath) = False Then
                    Directory.CreateDirectory(gstrTLogDataPath)
                End If

            End With

            ' Showing the form here, inside the constructor, puts it on screen before
            ' Application.Run begins pumping messages for the context.
            gfrmMain = New frmMain
            gfrmMain.Show()

        Catch exIO As IOException
            ' Only the "cannot access the file" wording gets this message box. The match
            ' depends on the framework's English message text, and the file name is taken from
            ' between its first two single quotes.
            If exIO.Message.ToLower.Contains("cannot access the file") Then
                Dim strBadFileName As String = ""
                Dim intLoc As Integer = 0

                ' For a message such as "The process cannot access the file 'C:\x\a.txt'
                ' because...", intLoc points just past the first quote. The length then runs to
                ' the next quote, giving C:\x\a.txt.
                intLoc = exIO.Message.IndexOf("'") + 1
                strBadFileName = exIO.Message.Substring(intLoc, exIO.Message.IndexOf("'", intLoc + 1) - intLoc)

                Windows.Forms.MessageBox.Show("Cannot access file / folder" & gcstr2CrLf & "'" & strBadFileName & "'" & _
                   gcstr2CrLf & "Please close any applications using that location or any of its sub-folders, then restart the appllication", _
                   "Failure!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                DisplayMessage(exIO.Message, "Startup Aborted", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
            End If
            ' This rethrows with the original stack trace kept. Main catches IOException
            ' without showing anything more, because the user has already seen a message box.
            ExceptionDispatchInfo.Capture(exIO).Throw()
        Catch exAppStart As ApplicationException
            ' The message is shown once here, and Throw keeps the stack trace. Main's
            ' ApplicationException catch then only exits.
            DisplayMessage(exAppStart.Message, "Startup Aborted", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
            Throw
        Catch ex As Exception
            ' Any other exception is rethrown without a message box and reaches Main's general
            ' catch, which passes it to ProcessUnhandledException.
            ExceptionDispatchInfo.Capture(ex).Throw()
        End Try

    End Sub

End Class

Module modStartUp

    <STAThread()>
    Friend Sub Main(args() As String)
        ' The handler is created before the Try so the general catch can still use it.
        Dim objGlobalErrHandler As New modCommonGlobal.UnHandledErrorHandler

        Try

            ' The match is case-insensitive and partial, so "/Debug" or "-debug" both enable debug
            ' mode. Only the first argument is checked.
            If args.Length > 0 AndAlso args(0).ToLower.Contains("debug") Then
                gblnDebugMode = True
            End If

            ' These three calls must come before any window is created. CatchException sends
            ' UI-thread exceptions to Application.ThreadException instead of terminating the
            ' process.
            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            ' This covers exceptions on non-UI threads, which ThreadException does not receive.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf objGlobalErrHandler.OnUnhandledException

            ' Add the event handler for handling UI thread exceptions to the event.
            AddHandler Application.ThreadException, AddressOf objGlobalErrHandler.OnThreadException

            ' The context is built while evaluating the argument, so constructor exceptions arrive
            ' here before any message loop starts.
            Application.Run(New TransMgrContext())
        Catch exIO As IOException
            ' errors opening files -- error message is already handled -- Ignore
        Catch exAppStart As ApplicationException
            ' Error handled already -- just exit
            Application.Exit()
        Catch ex As Exception
            objGlobalErrHandler.ProcessUnhandledException(ex)
        Finally
            ' This runs on every path, including after the message loop ends normally.
            Application.Exit()
        End Try

    End Sub

End Module
