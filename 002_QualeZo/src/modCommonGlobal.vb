' Shared application-wide state and helpers for a Windows Forms client that talks to a remote
' controller through one shared HTTP connection object. The request helpers (RetrieveXMLDocument,
' RetrieveXML and SaveXMLtoSiteController) each follow the same steps on gHttpConn: set the CGI
' application, parameters, SSL flag, host and cookie, send the request, copy the returned cookie
' back into gstrCookie, and clear the parameters in a Finally block. Requests therefore share one
' parameter set and run one after another. Pending uploads are kept as local XML files whose names
' join a command and the sanitized host address, and RetrieveXML, SaveXMLtoSiteController,
' DeleteXMLFile and SaveXMLtoFile all build that same name. Errors flow to ProcessException, which
' appends to a daily log and can show frmException, while the remaining helpers cover
' registry-backed settings, INI import, form placement and gzip.
Imports System
Imports System.Environment
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Imports System.ComponentModel

Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.IO
Imports System.IO.Compression
Imports Microsoft.Win32


Public Module modCommonGlobal

    ''' <summary>
    ''' Object name that this module's handlers pass to ProcessException, so log entries and the
    ''' exception dialog name this module as their origin.
    ''' </summary>
    Private Const mName As String = "modCommonGlobal"

    ' ''''''''
    ' Constants
    Public Const gcstrCompanyName As String = "Ixdara"

    ' Registry Keys
    Public Const gcstrCompanyRegistryKeyName = "Software\Ixdara\"
    Public Const gcstrCommonRegistryKeyName = "CALLEMEX Common"

    ''' <summary>
    ''' Window message and hit-test value for a non-client left-button press on the caption. Sent
    ''' with ReleaseCapture and SendMessage below, they let a form be dragged as if by its title
    ''' bar.
    ''' </summary>
    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const HTCAPTION As Integer = 2

    ' Several constants for button control images (The values are keyed to the app.Resources.resx file)
    Public Const gcintImageDisabled = 0
    Public Const gcintImageEnabled = 1
    Public Const gcintImageMouseEnter = 2
    Public Const gcintImageMouseDown = 3
    Public Const gcintImageFocused = 4

    ' Menu Texts, Keys and Constants
    Public Const gcstrNA As String = "<N/A>"
    Public Const gcstrModifyText As String = "Modify"
    Public Const gcstrNewText As String = "New"
    Public Const gcstrRemoveText As String = "Remove"
    Public Const gcstrModifyHelpText As String = "Modify an event process"
    Public Const gcstrNewHelpText As String = "Create a new event process"
    Public Const gcstrRemoveHelpText As String = "Remove an event process"
    Public Const gcstrDefault As String = "<Default>"
    Public Const gcstrCustomViewer = "customViewer"

    ' Navigation Buttons
    Public Const gcstrNextText As String = "Next ->"
    Public Const gcstrNextHelpText As String = "Continue to the next step"
    Public Const gcstrFinishText As String = "Finish"
    Public Const gcstrCancelText As String = "Cancel"
    Public Const gcstrCloseText As String = "Close"
    Public Const gcstrCancelHelpText As String = "Cancel and Return to Start"
    Public Const gcstrBackText As String = "<- Back"
    Public Const gcstrBackHelpText As String = "Go to the previous step"

    'Error Strings
    Public Const gcstrNodeNotSet As String = "Node not set.  Run setNode() first"
    Public Const gcstrWrongNodeName As String = "NodeName not of expected Node"
    Public Const gcstrIndexOutOfBounds As String = "Method agument 'Index' is out of bounds"
    Public Const gcstrNodeNotFound As String = "Node not found"
    Public Const gcstrInvReqType As String = "Invalid Request Type"

    'Misc Keywords 
    Public Const gcstrTrue As String = "true"
    Public Const gcstrFalse As String = "false"
    Public Const gcstrOK As String = "OK"
    Public Const gcstrCompareToAndSave As String = "compareToAndSave"
    Public Const gcstrCompareToOnly As String = "compareToOnly"
    Public Const gcstrSelectionRequired As String = "Selection Required"
    Public Const gcstrEntryRequired As String = "Entry Required"
    Public Const gcstrNone = "none"
    Public Const gcstrUnknown = "Unknown"
    Public Const gcstrPeriodText = "period"

    ' Event Cfg related strings
    Public Const gcstrTSA As String = "tsa:"
    ''' <summary>
    ''' XPath that selects every child element of any commands element lying under an events element
    ''' anywhere in the document.
    ''' </summary>
    Public Const gcstrEventCommandNode As String = "//events/commands/*"
    Public Const gcstrRootWildCard As String = "/*"
    Public Const gcstrLocal As String = "local"
    Public Const gcstrParam As String = "param"
    Public Const gcstrParams As String = "params"
    Public Const gcstrName As String = "name"
    Public Const gcstrValue As String = "value"
    Public Const gcstrValues As String = "values"
    ''' <summary>
    ''' Relative XPath, evaluated from the current node, that reaches value children of its values
    ''' child.
    ''' </summary>
    Public Const gcstrValuesValue As String = "values/value"
    Public Const gcstrDescAttrib As String = "description"

    ' Standard Prompts
    Public Const gcstrEnterID As String = "Enter your username"
    Public Const gcstrConnected As String = "Connected"
    Public Const gcstrNotConnected As String = "Not Connected"
    Public Const gcstrEnterPW As String = "Enter your password"
    Public Const gcstrStatus As String = "Status"
    Public Const gcstrSite As String = "SSite"
    Public Const gcstrIP As String = "IP"
    Public Const gcstrCopyRight As String = "CopyRight"
    Public Const gcstrSecure As String = " (Secure)"
    Public Const gcstrHTTP As String = "https://"
    Public Const gcstrNoData As String = "No Data"
    Public Const gcstrNotLoggedIn As String = "Not Logged In"

    ' Authentication Strings
    Public Const gcstrSessionClosed As String = "Your session has been closed by the server due to inactivity. Please log in again"

    'Miscellaneous Strings
    Public Const gcstrBackSlash = "\"

    'Error Message Strings
    Public Const gcstrKeyNotFound As String = "Registry Key not found or corrupted. Please re-install the program."

    ''' <summary>
    ''' Register lookup filled by GetRefInteg and keyed "reg" plus the register's sysid, so sysid 7
    ''' is stored as "reg7". It stays Nothing until GetRefInteg runs, and each call replaces it with
    ''' a new dictionary.
    ''' </summary>
    Public gColRegisters As Dictionary(Of String, clsRegisterType)

    ''' <summary>
    ''' Win32 imports declared with Integer handles and the ANSI entry points. Callers convert
    ''' IntPtr handles with ToInt32 before passing them, as MakeRound does.
    ''' </summary>
    Public Declare Ansi Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Ansi Function ReleaseCapture Lib "user32" () As Integer
    Public Declare Ansi Function CreateRoundRectRgn Lib "gdi32" (ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer, ByVal X3 As Integer, ByVal Y3 As Integer) As Integer
    Public Declare Ansi Function SetWindowRgn Lib "user32" (ByVal hwnd As Integer, ByVal hRgn As Integer, ByVal bRedraw As Boolean) As Integer
    ''' <summary>
    ''' Copies one INI value into the caller's string buffer and returns the number of characters
    ''' copied. ReadINI wraps this call and trims the padding.
    ''' </summary>
    Public Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnSring As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ' Line ending definitions

    Public ReadOnly gcstrCrLf As String = Environment.NewLine
    Public ReadOnly gcstrLf As String = vbLf
    Public ReadOnly gcstr2CrLf As String = Environment.NewLine & Environment.NewLine
    Public ReadOnly gcstrTab As String = vbTab


    Public ReadOnly gcstrOpenParen As String = "("
    Public ReadOnly gcstrCloseParen As String = ")"
    Public ReadOnly gcstrAboutUnderline As String = "---------------------------------------------------------------------------------------------------------------------------------"


    ' Common Used Document Objects
    ' This variable will have to applicationspecific line because the vars in dom's can change
    ' Its values are based on registry entries that are read when the program initializes.

    Public Enum enuColorIndex As Integer
        ColorRandom = 0
        ColorYellow
        ColorGreen
        ColorRed
        ColorViolet
        ColorCyan
        ColorMagenta
        ColorOrange
        ColorBlue
        ColorLast
    End Enum

#Region " Common Variables "

    Public gdomReportList As XmlDocument = Nothing
    Public gNSMgrReportList As XmlNamespaceManager = Nothing
    Public gdomUserList As XmlDocument = Nothing
    Public gNSMgrUserList As XmlNamespaceManager = Nothing
    Public gdomReptPrefs As XmlDocument = Nothing
    Public gNSMgrReptPrefs As XmlNamespaceManager = Nothing
    Public gDomRefInteg As XmlDocument = Nothing
    Public gNSMgrRefInteg As XmlNamespaceManager = Nothing
    Public gdomGroups As XmlDocument = Nothing
    Public gNSMgrGroups As XmlNamespaceManager = Nothing
    Public gdomSGroups As XmlDocument = Nothing
    Public gNSMgrPDList As XmlNamespaceManager = Nothing
    ''' <summary>
    ''' Created at load, unlike the other documents here, which start as Nothing and must be loaded
    ''' before use.
    ''' </summary>
    Public gCredential As XmlDocument = New XmlDocument
    Public gNSMgrCredential As XmlNamespaceManager = Nothing
    ''' <summary>
    ''' The single connection object that every request helper in this module configures, uses and
    ''' resets.
    ''' </summary>
    Public gHttpConn As clsHTTPConnection = New clsHTTPConnection
    Public gfrmChgPW As frmChgPsw = Nothing
    Public gfrmException As frmException = Nothing

    ''' <summary>
    ''' Seeded from the millisecond part of the clock, which is 0 to 999, so at most a thousand
    ''' distinct sequences are possible.
    ''' </summary>
    Public gRNG As New Random(DateTime.Now.Millisecond)

    ''' <summary>
    ''' While True, ProcessShared returns an empty string without prompting and without changing
    ''' gblnSharedData.
    ''' </summary>
    Public gblnIsInitializing As Boolean = False
    Public gblnSuperSize As Boolean = False
    ''' <summary>
    ''' When True, DisplayMessage shows the application's own message form instead of the standard
    ''' MessageBox.
    ''' </summary>
    Public gblnIsEventApp As Boolean = False
    Public gblnLoggedIn As Boolean = False
    Public gblnSharedData As Boolean = False
    Public genuBackgroundImageIndex As enuColorIndex = enuColorIndex.ColorRandom
    Public gstrCommonKey As String = ""
    Public gstrApplicationVersion As String = ""
    Public gstrApplicationKey As String = ""
    Public gstrEventsXMLFilename As String = ""
    Public gstrEventCfgXMLFilename As String = ""
    ''' <summary>
    ''' Session cookie sent with each request and replaced by the cookie the server returns. An
    ''' empty value means no session, and RetrieveXML then skips "releaseCredential" without
    ''' contacting the server.
    ''' </summary>
    Public gstrCookie As String = ""
    Public gstrUserName As String = ""
    Public gstrPassword As String = ""
    Public gstrHostAddress As String = ""
    Public gstrStatus As String = ""
    Public gstrConnectionInfo As String = ""
    Public gstrSite As String = ""
    Public gstrSiteFolderName As String = ""
    Public gstrApplicationName As String = ""
    Public gstrTraceFileName As String = ""
    Public gstrBaseDataFolder As String = ""
    Public gstrStartupPath As String = ""
    Public gstrDocsPath As String = ""
    ''' <summary>
    ''' Prefix for pending-upload XML files. File names are appended to it directly, so it must
    ''' already end with a separator.
    ''' </summary>
    Public gstrUserDataPath As String = ""
    Public gstrCachePath As String = ""
    Public gstrExecPath As String = ""
    Public gstrMSPWCPath As String = ""
    Public gstrSiteScriptsPath As String = ""
    ''' <summary>
    ''' Also joined directly to the log file name, so it needs a trailing separator.
    ''' </summary>
    Public gstrErrorLogPath As String = ""
    Public gstrDebugFilesPath As String = ""
    Public gstrAppDataPath As String = ""

#End Region


#Region " Common Procedures "

    ''' <summary>
    ''' Returns True only when every character is a Unicode number, so digits from other scripts
    ''' pass as well. An empty string returns True because All over no characters is true.
    ''' </summary>
    Public Function IsNumeric(Value As String) As Boolean
        Return Value.All(Function(c) Char.IsNumber(c))
    End Function


    ''' <summary>
    ''' Shows a modal message and returns the button the user chose. The application's own dialog,
    ''' which is disposed right after it closes, takes priority whenever gblnIsEventApp is set.
    ''' Otherwise MessageBox is used, owned by Source when one is given.
    ''' </summary>
    Public Function DisplayMessage(Message As String, Title As String, Optional Butt As MessageBoxButtons = MessageBoxButtons.OK, _
                            Optional Icon As MessageBoxIcon = MessageBoxIcon.Error, Optional Source As IWin32Window = Nothing) As DialogResult
        Dim Result As DialogResult = DialogResult.None
        Dim msgBox As frmBELTERIXMsgBox
        If gblnIsEventApp = True Then
            msgBox = New frmBELTERIXMsgBox
            msgBox.Visible = False
            msgBox.setMsg(Message, Title, Butt, Icon)
            Result = msgBox.ShowDialog
            msgBox.Dispose()
        ElseIf Source IsNot Nothing Then
            Result = MessageBox.Show(Source, Message, Title, Butt, Icon)
        Else
            Result = MessageBox.Show(Message, Title, Butt, Icon)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Computes the data folder to use when sharing is switched on or off, asking first when Prompt
    ''' is True. It returns an empty string when the user declines or while the application is
    ''' initializing, and callers should treat that result as "leave the path unchanged".
    ''' gblnSharedData is updated only when a new path is produced.
    ''' </summary>
    Public Function ProcessShared(OldPath As String, Sharing As Boolean, Family As String, Optional Prompt As Boolean = True) As String
        Dim NewPath As String = ""

        ' Note: Only ask for confirmation when the value has already been set.
        '       if gblnIsInitializing is true then supress the promnpt
        If Not gblnIsInitializing Then
            If Sharing Then
                If Prompt Then
                    If DisplayMessage("In order to share data, the data folders will be moved from their current location to the 'Public Documents' folder. You can still modify the location afterwards but the new location must be accessible to all users of this system. Do you wish to proceed?", "Attention!",
                                               MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                        Return ""
                    End If
                End If

                If OldPath.Contains(Environment.GetFolderPath(SpecialFolder.MyDocuments)) Then
                    NewPath = OldPath.Replace(Environment.GetFolderPath(SpecialFolder.MyDocuments), Environment.GetFolderPath(SpecialFolder.CommonDocuments))
                Else
                    ' A path outside the user's Documents folder cannot be mapped, so a default is
                    ' built from the public Documents folder, a fixed vendor folder, Family and
                    ' the application name, ending with a backslash.
                    NewPath = Environment.GetFolderPath(SpecialFolder.CommonDocuments) & "\Ixdara\" & Family & "\" & gstrApplicationName & "\"
                End If
                ' The flag is set only after a new path exists, so a declined prompt leaves the
                ' earlier sharing state in effect.
                gblnSharedData = True
            Else
                If Prompt Then
                    If DisplayMessage("In order to not share data," &
                               " the data folders will be moved from their current location to the user's 'My Documents' folder." &
                               " You can still modify the location afterwards but the new location should be private" &
                               " to the current user." & gcstr2CrLf & "Do you wish to proceed?", "Attention!",
                                      MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                        Return ""
                    End If

                End If

                ' Mono has no Public Documents folder: "" is in every path and Replace rejects it.
                If Environment.GetFolderPath(SpecialFolder.CommonDocuments) <> "" AndAlso OldPath.Contains(Environment.GetFolderPath(SpecialFolder.CommonDocuments)) Then
                    NewPath = OldPath.Replace(Environment.GetFolderPath(SpecialFolder.CommonDocuments), Environment.GetFolderPath(SpecialFolder.MyDocuments))
                Else
                    ' This is the mirror of the sharing branch: it uses a default under the user's
                    ' Documents folder whenever the public folder is unknown or does not appear in
                    ' OldPath.
                    NewPath = Environment.GetFolderPath(SpecialFolder.MyDocuments) & "\Ixdara\" & Family & "\" & gstrApplicationName & "\"
                End If
                gblnSharedData = False
            End If
        End If
        ' Still empty when gblnIsInitializing is True, because neither branch ran.
        Return NewPath
    End Function

    ''' <summary>
    ''' Makes sure the current user's common registry key and its IPList subkey exist, then seeds
    ''' Username, LastIP, MSPWCPath and the IP list. The values come from the machine-wide key if
    ''' present, otherwise from a legacy INI file in the Windows folder, otherwise they are written
    ''' empty. Any failure is reported through ProcessException, and values already written stay in
    ''' place.
    ''' </summary>
    Public Sub ConvertINIInfo()

        Dim tmpSTR As String = ""
        Dim Common As New clsRegistry
        Dim MachineCommon As New clsRegistry


        Dim intCount As Integer
        Dim strKeys As String()
        Dim intKeyCount As Integer = 0
        Try
            ' An empty array rather than Nothing, so EnumerateValues receives a valid array to
            ' refill.
            ReDim strKeys(-1)

            MachineCommon.ClassKey = Microsoft.Win32.RegistryHive.LocalMachine
            MachineCommon.SectionKey = gstrCommonKey

            Common.ClassKey = Microsoft.Win32.RegistryHive.CurrentUser
            Common.SectionKey = gstrCommonKey

            'Create an empty store if this is the first time using this registry version
            If Not Common.KeyExists Then
                Common.CreateSectionKey()
            End If

            ' Switched to the IPList subkey only to create it, then back to the main key so the
            ' value writes below land in the right place.
            Common.SectionKey = gstrCommonKey & "\IPList"

            If Not Common.KeyExists Then
                Common.CreateSectionKey()
            End If

            Common.SectionKey = gstrCommonKey

            ' The machine-wide values overwrite the per-user ones every time this runs, not only
            ' on the first run.
            If MachineCommon.KeyExists Then
                MachineCommon.ValueKey = "Username"
                Common.ValueKey = "Username"
                Common.KeyStringValue = MachineCommon.KeyStringValue


                'get them from LocalMachine
                MachineCommon.ValueKey = "LastIP"
                Common.ValueKey = "LastIP"
                Common.KeyStringValue = MachineCommon.KeyStringValue

                MachineCommon.ValueKey = "MSPWCPath"
                Common.ValueKey = "MSPWCPath"
                Common.KeyStringValue = MachineCommon.KeyStringValue

                MachineCommon.SectionKey = gstrCommonKey & "\IPList"
                Common.SectionKey = gstrCommonKey & "\IPList"
                ' Every value under the machine IPList is copied by name into the user's IPList.
                MachineCommon.EnumerateValues(strKeys, intKeyCount)
                For intCount = 0 To intKeyCount - 1

                    Common.ValueKey = strKeys(intCount)
                    MachineCommon.ValueKey = strKeys(intCount)
                    Common.KeyStringValue = MachineCommon.KeyStringValue
                Next intCount
            Else

                'check if they exist in ini file, then import them if exists, otherwise create the keys empty
                If System.IO.File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Windows) & "\SASUI.ini") Then
                    ' A bare file name makes GetPrivateProfileString look in the Windows folder,
                    ' which matches the existence check above.
                    tmpSTR = ReadINI("SASUI.ini", "LogonData", "Username")
                    Common.ValueKey = "Username"
                    Common.KeyStringValue = tmpSTR

                    tmpSTR = ReadINI("SASUI.ini", "IPData", "LastIP")
                    Common.ValueKey = "LastIP"
                    Common.KeyStringValue = tmpSTR

                    Common.ValueKey = "MSPWCPath"
                    Common.KeyStringValue = ""

                    Common.SectionKey = gstrCommonKey & "\IPList"
                    ' INI entries "IP 1" to "IP n" become registry values "IP0" to "IP(n-1)". For
                    ' example, NumOfIPs=2 copies "IP 1" to IP0 and "IP 2" to IP1. If NumOfIPs is
                    ' missing, ReadINI returns an empty string, CInt throws, and the Catch reports
                    ' it.
                    For intCount = 1 To CInt(ReadINI("SASUI.ini", "IPData", "NumOfIPs"))

                        tmpSTR = ReadINI("SASUI.ini", "IPData", "IP " & intCount.ToString)
                        Common.ValueKey = gcstrIP & (intCount - 1).ToString
                        Common.KeyStringValue = tmpSTR
                    Next intCount
                Else
                    Common.ValueKey = "Username"
                    Common.KeyStringValue = ""

                    Common.ValueKey = "LastIP"
                    Common.KeyStringValue = ""

                    Common.ValueKey = "MSPWCPath"
                    Common.KeyStringValue = ""

                    Common.SectionKey = gstrCommonKey & "\IPList"
                    ' The IPList key already exists by this point, so this creates it a second
                    ' time for the empty case.
                    Common.CreateSectionKey()
                End If
            End If
        Catch ex As Exception
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

    End Sub

    ''' <summary>
    ''' Sends one request and returns the parsed response document. When splitCMD is True, cmd is
    ''' read as "key=value&amp;key=value", for example "a=1&amp;b=2" becomes parameters a=1 and b=2.
    ''' Otherwise cmd is sent as the "cmd" parameter. ApplicationException and FaultException go
    ''' back to the caller, while other errors are reported and Nothing is returned.
    ''' </summary>
    Public Function RetrieveXMLDocument(cmd As String, Optional splitCMD As Boolean = False,
                                      Optional skipError As Boolean = False) As XmlDocument
        Dim tempDOM As XmlDocument = Nothing
        Dim cmdArray As String() = Nothing
        Dim cmdKeyValueArray As String() = Nothing
        Dim intCount As Integer = 0
        Try
            'Reset CGIApp to default
            gHttpConn.CGIApplication = gHttpConn.CGIDefault
            gHttpConn.cgiBin = "cgi-bin"

            If splitCMD Then
                cmdArray = cmd.Split("&"c)
                ' At least two pairs are required, so a single "cmd=x" with splitCMD True is
                ' rejected as an invalid command.
                If cmdArray.Length > 1 Then
                    For intCount = 0 To cmdArray.Length - 1
                        cmdKeyValueArray = cmdArray(intCount).Split("="c)
                        ' A piece with no "=" or with more than one "=" is rejected, because only
                        ' key and value can be mapped.
                        If Not cmdKeyValueArray.Length = 2 Then
                            Throw New ApplicationException("Invalid Command Item = " & cmdArray(intCount))
                        End If
                        gHttpConn.SetParam(cmdKeyValueArray(0), cmdKeyValueArray(1))
                    Next
                Else
                    Throw New ApplicationException("Invalid Command = " & cmd)
                End If
            Else
                gHttpConn.SetParam("cmd", cmd)
            End If

            gHttpConn.SSL = True
            gHttpConn.SiteIP = gstrHostAddress
            gHttpConn.Cookie = gstrCookie
            ' On success the server's cookie is kept for the next request; otherwise the call
            ' fails with the "No Data" message.
            If gHttpConn.GetData(100000) Then
                tempDOM = gHttpConn.Dom
                gstrCookie = gHttpConn.Cookie

            Else
                Throw New ApplicationException(gcstrNoData)
            End If
        Catch faultex As FaultException
            tempDOM = Nothing
            Throw faultex
        Catch appex As ApplicationException
            tempDOM = Nothing
            Throw appex
        Catch ex As Exception
            tempDOM = Nothing
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            ' Runs on every exit path so the next request through the shared connection starts
            ' with no leftover parameters.
            gHttpConn.ResetParams()
        End Try

        Return tempDOM

    End Function

    ''' <summary>
    ''' When True, GetRefInteg also writes the received document to the debug folder.
    ''' </summary>
    Public gblnDebugMode As Boolean = False
    Public gblnSSL As Boolean = False

    ''' <summary>
    ''' Fetches a command's response as an XML string, or returns an empty string on failure. Unless
    ''' SkipFileChk is set, it first deals with any unsent local file for the same command by
    ''' uploading it, discarding it, or aborting on Cancel. ApplicationExceptions, including the
    ''' user's Cancel, are shown here and yield an empty string, and FaultException is rethrown.
    ''' </summary>
    Public Function RetrieveXML(cmd As String, Optional ByVal SkipFileChk As Boolean = False, Optional ByVal fPath As String = "", Optional ByVal strPluXml As String = "", Optional ByVal CGIName As String = "") As String


        Dim retString As String = ""
        Dim result As DialogResult
        Dim UserDirDOM As XmlDocument = New XmlDocument
        Dim pluDOM As XmlDocument = New XmlDocument

        Try

            ' Without a cookie there is no session to release, so no request is made.
            If cmd = "releaseCredential" AndAlso gstrCookie = "" Then
                Return retString
            End If

            'If the user is attempting to 'up' or get refInteg this can only be done if 
            ' there is no unsent data or unsent backups to the Site Controller.
            'See if this file exists in the Datahiding folder.  If it does then
            ' either ask the user if the data should be sent up and the file deleted
            ' or, if they answer yes, send the file up.  If the user answers no then
            ' delete the file.
            If Not SkipFileChk Then
                'If cmd is a user function list - Do not delete
                If cmd <> "ufunctionlist" Then

                    If System.IO.File.Exists(gstrUserDataPath & "u" & cmd.Substring(1) & MakeCorrectFileName(gstrHostAddress) & ".xml") Then
                        result = DisplayMessage("There Is existing data that has Not yet been saved For this configuration.  Would you Like To send this data To the Site Controller?" &
                                                gcstrCrLf & "By selecting 'No' the existing data will be discarded.", "Existing Data", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                        If result = DialogResult.Yes Then
                            'Send to Site Controller
                            UserDirDOM.Load(gstrUserDataPath & "u" & cmd.Substring(1) & MakeCorrectFileName(gstrHostAddress) & ".xml")
                            ' Passes cmd without its first character; SaveXMLtoSiteController adds
                            ' the "u" back when posting and when deleting the file.
                            If Not SaveXMLtoSiteController(UserDirDOM, cmd.Substring(1)) Then
                                Throw New ApplicationException("Send Existing Data Failed!")
                            End If

                        ElseIf result = DialogResult.Cancel Then
                            ' Caught by this method's own ApplicationException handler, which
                            ' shows the message, so the caller only sees an empty result.
                            Throw New ApplicationException("User Cancelled")
                        Else
                            'Delete Existing data instead
                            DeleteXMLFile("u" & cmd.Substring(1))
                        End If
                    End If
                End If
            End If

            ' The CGI target is chosen in order: the default first, then the PLU target for the
            ' two PLU commands, then CGIName, which overrides both when given.
            gHttpConn.CGIApplication = gHttpConn.CGIDefault
            'Reset CGIApp to default

            gHttpConn.SetParam("cmd", cmd)
            gHttpConn.SSL = True
            gHttpConn.SiteIP = gstrHostAddress
            gHttpConn.Cookie = gstrCookie

            ' Reset CGIApp for plu and updVPLU
            If cmd = "vPLUs" OrElse cmd = "vPLUUpdateStatus" Then
                gHttpConn.CGIApplication = gHttpConn.CGIPLU
            End If

            ' Set CGIApp to match the CGI Name passed in
            If CGIName <> "" Then
                gHttpConn.CGIApplication = CGIName
            End If

            ' The PLU commands post strPluXml as the request body instead of issuing a GET. An
            ' empty or malformed strPluXml makes LoadXml throw, and that error is reported by the
            ' general handler.
            If cmd = "vPLUs" OrElse cmd = "vPLUUpdateStatus" Then
                pluDOM.LoadXml(strPluXml)
                If gHttpConn.PostData(pluDOM, True) Then
                    retString = gHttpConn.Dom.InnerXml
                    gstrCookie = gHttpConn.Cookie
                Else
                    Throw New ApplicationException("Retrieving Data Failed!")
                End If
            ElseIf gHttpConn.GetData(100000) Then
                retString = gHttpConn.Dom.InnerXml
                gstrCookie = gHttpConn.Cookie
            Else
                Throw New ApplicationException("Retrieving Data Failed!")
            End If

            'If the command is Validate then do not save the xmls
            If cmd <> "validate" Then
                ' The response is written only when both SkipFileChk and fPath are set.
                ' SaveXMLtoFile then drops the first character of cmd, so "vrefinteg" with fPath
                ' "C:\d" writes "C:\d\refinteg.xml".
                If SkipFileChk AndAlso fPath.Trim <> "" Then
                    SaveXMLtoFile(gHttpConn.Dom, cmd, fPath)
                End If
            End If

        Catch ap As ApplicationException
            ' Known failures become a warning dialog and an empty return. Callers such as
            ' GetRefInteg then fail when they parse the empty string.
            retString = ""
            DisplayMessage(ap.Message, "Function Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Catch e As FaultException
            Throw
        Catch ex As Exception
            retString = ""
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            gHttpConn.ResetParams()
        End Try

        Return retString

    End Function
    ''' <summary>
    ''' Clips the form to a rectangle with rounded corners. lValue is both the width and the height
    ''' of the ellipse that forms each corner, so larger values give rounder corners.
    ''' </summary>
    Public Sub MakeRound(ByVal pForm As Form, ByVal lValue As Integer)

        Dim lHeight As Integer = 0
        Dim lWidth As Integer = 0
        Dim hwnd As IntPtr
        Dim hRGN As Integer = 0
        lWidth = pForm.Width
        lHeight = pForm.Height
        hRGN = CreateRoundRectRgn(0, 0, lWidth, lHeight, lValue, lValue)
        hwnd = pForm.Handle
        ' After SetWindowRgn succeeds, the system owns the region, so hRGN is not deleted here.
        ' The region uses the form's size at the time of the call, so it must be applied again if
        ' the form is resized.
        SetWindowRgn(hwnd.ToInt32, hRGN, True)

    End Sub

    ''' <summary>
    ''' Downloads the reference-integrity document into gDomRefInteg and rebuilds gColRegisters from
    ''' its registers/register elements. It returns False if any step fails, including when
    ''' RetrieveXML returns an empty string, when a register lacks registerType or sysid, or when a
    ''' sysid repeats, because Dictionary.Add rejects duplicate keys. In that case gColRegisters may
    ''' hold only part of the list.
    ''' </summary>
    Public Function GetRefInteg() As Boolean
        Dim result As Boolean = False
        Dim ind As Integer
        Dim register As New clsRegisterType
        Dim tempNodeList As XmlNodeList = Nothing
        Dim retXML As String = ""
        Try
            ' Goes through the pending-file check in RetrieveXML, so the user may be asked about
            ' unsent "urefinteg" data first.
            retXML = RetrieveXML("vrefinteg")
            If Not gDomRefInteg Is Nothing Then
                gDomRefInteg = Nothing
            End If

            gDomRefInteg = New XmlDocument
            gDomRefInteg.LoadXml(retXML)
            If gblnDebugMode Then
                gDomRefInteg.Save(gstrDebugFilesPath & "\refinteg.xml")
            End If
            ' A new dictionary each call, so registers from an earlier download never linger.
            gColRegisters = New Dictionary(Of String, clsRegisterType)
            tempNodeList = gDomRefInteg.SelectNodes("//registers/register")
            If Not tempNodeList Is Nothing Then
                For ind = 0 To tempNodeList.Count - 1
                    register = New clsRegisterType
                    register.registerType = tempNodeList(ind).Attributes.GetNamedItem("registerType").InnerText
                    register.sysid = CInt(tempNodeList(ind).Attributes.GetNamedItem("sysid").InnerText)
                    ' The key is "reg" joined to the numeric sysid, so sysid 12 is stored and
                    ' looked up as "reg12".
                    gColRegisters.Add("reg" & register.sysid, register)
                    register = Nothing
                Next

            End If

            result = True
        Catch ex As Exception
            result = False
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try


        Return result

    End Function

    ''' <summary>
    ''' Builds a namespace manager from the root element's attributes so callers can run prefixed
    ''' XPath queries. Each root attribute whose local name is not "xmlns" is registered with its
    ''' local name as the prefix and its value as the URI, so xmlns:vs="..." registers "vs". A
    ''' prefix registered again with a different URI raises an error, which is reported, and the
    ''' manager built so far is returned.
    ''' </summary>
    Public Function SetNamespace(ByVal pdomTemp As XmlDocument) As XmlNamespaceManager
        Dim strTemp As String = ""
        Dim cnt As Integer = 0
        Dim loadDOM As XmlDocument = New XmlDocument
        Dim tmpNSMgr As XmlNamespaceManager = Nothing
        Dim attr As XmlAttribute = Nothing
        Try
            ' The manager is built over a copy's NameTable, not the caller's document's NameTable.
            loadDOM.LoadXml(pdomTemp.OuterXml)
            tmpNSMgr = New XmlNamespaceManager(loadDOM.NameTable)

            For cnt = 0 To loadDOM.DocumentElement.Attributes.Count - 1
                attr = loadDOM.DocumentElement.Attributes.Item(cnt)
                ' strTemp collects the attributes already handled, and an attribute whose
                ' qualified name already appears in that text is skipped.
                If String.IsNullOrEmpty(strTemp) OrElse strTemp.IndexOf(attr.Name) < 0 Then
                    If cnt > 0 Then strTemp = strTemp & " "
                    ' The default namespace declaration has local name "xmlns" and is not
                    ' registered, so XPath on default-namespace elements needs some other prefix.
                    If attr.LocalName <> "xmlns" Then
                        If attr.LocalName <> "" Then
                            strTemp = strTemp & If(String.IsNullOrEmpty(attr.Prefix), "", attr.Prefix & ":") & attr.LocalName & "='" & attr.InnerText & "'"
                            If Not tmpNSMgr.HasNamespace(attr.LocalName) Then
                                tmpNSMgr.AddNamespace(attr.LocalName, attr.InnerText)
                            ElseIf tmpNSMgr.LookupNamespace(attr.LocalName) = attr.InnerText Then
                                tmpNSMgr.AddNamespace(attr.LocalName, attr.InnerText)
                            Else
                                Throw New ApplicationException("Namespace already exists and trying to add different value")
                            End If
                        Else
                            strTemp = strTemp & attr.Prefix & "='" & attr.InnerText & "'"
                            tmpNSMgr.AddNamespace(attr.Prefix, attr.InnerText)
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            loadDOM = Nothing
            attr = Nothing
        End Try
        Return tmpNSMgr

    End Function

    ''' <summary>
    ''' Returns the text of the first element whose qualified name is exactly "vs:site", so the
    ''' document must use that literal prefix. For a Nothing document it returns "UNKNOWN". There is
    ''' no handler here, so a document without that element throws to the caller.
    ''' </summary>
    Public Function GetSite(ByVal vDom As XmlDocument) As String

        Dim tmpSTR As String = ""

        If vDom IsNot Nothing Then
            'Grab Site from dom
            tmpSTR = vDom.GetElementsByTagName("vs:site").Item(0).InnerText
        Else
            tmpSTR = "UNKNOWN"
        End If

        Return tmpSTR

    End Function

    ''' <summary>
    ''' Finds the password-change executable and returns its path, or an empty string. It first
    ''' looks for an install location recorded under the current user's uninstall key, then tries
    ''' fixed folders under Program Files (x86), and finally offers a file dialog. A found path is
    ''' also stored as MSPWCPath under the common key.
    ''' </summary>
    Public Function CheckForMSPWChange() As String

        Dim tmpSTR As String = ""
        Dim spwcPath As String = ""
        Dim Common As New clsRegistry

        Try
            Common.ClassKey = Microsoft.Win32.RegistryHive.CurrentUser

            Common.SectionKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\Multi-Site Password Manager_is1"
            If Common.KeyExists Then
                Common.ValueKey = "InstallLocation"
                tmpSTR = Common.KeyStringValue
            End If

            ' The registry location gets a trailing backslash before the executable name is
            ' appended, and the path is used only if that file exists.
            If Not String.IsNullOrEmpty(tmpSTR) Then
                If Not tmpSTR.EndsWith("\") Then tmpSTR = tmpSTR & "\"
                tmpSTR = tmpSTR & "SMS_MSPWC.exe"
                If System.IO.File.Exists(tmpSTR) Then
                    spwcPath = tmpSTR
                End If
            End If

            ' The fixed folders are tried only when the registry gave no location. If a location
            ' was recorded but the file is missing there, the result stays empty.
            If String.IsNullOrEmpty(tmpSTR) Then

                tmpSTR = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFilesX86) & "\Ixdara\Sapphire Management Suite\SMS_MSPWC.exe"
                If System.IO.File.Exists(tmpSTR) Then
                    spwcPath = tmpSTR
                Else
                    tmpSTR = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFilesX86) & "\Ixdara\Site Management Suite\SMS_MSPWC.exe"
                    If System.IO.File.Exists(tmpSTR) Then
                        spwcPath = tmpSTR
                    Else
                        tmpSTR = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFilesX86) & "\Ixdara\Site Management Tools\SMS_MSPWC.exe"
                        If System.IO.File.Exists(tmpSTR) Then
                            spwcPath = tmpSTR
                        Else
                            tmpSTR = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFilesX86) & "\Ixdara\Multi-Site Password Manager\SMS_MSPWC.exe"
                            If System.IO.File.Exists(tmpSTR) Then
                                spwcPath = tmpSTR
                            Else
                                tmpSTR = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFilesX86) & "\Ixdara\SMS_MSPWC.exe"
                                If System.IO.File.Exists(tmpSTR) Then
                                    ' Only after all five fixed locations fail is the user asked
                                    ' whether to search manually. Declining the dialog or
                                    ' cancelling the file picker leaves the result empty.
                                    spwcPath = tmpSTR
                                ElseIf MessageBox.Show("Cannot find the multi-site password manager. Do you wish to manually search for this file (SMS_MSPWC.exe)?", "Search Failure", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                                    Dim fd As OpenFileDialog = New OpenFileDialog()
                                    fd.InitialDirectory = Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFilesX86)
                                    fd.Title = "Please look for and select the file SMS_MSPWC.exe"
                                    If fd.ShowDialog() = DialogResult.OK Then
                                        spwcPath = fd.FileName
                                    Else
                                        spwcPath = ""
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Only a non-empty result is saved, so a failed search keeps any earlier registry
            ' value.
            If Not String.IsNullOrEmpty(spwcPath) Then
                Common.ClassKey = Microsoft.Win32.RegistryHive.CurrentUser
                Common.SectionKey = gstrCommonKey
                Common.ValueKey = "MSPWCPath"
                Common.KeyStringValue = spwcPath
            End If
        Catch ex As Exception
            spwcPath = ""
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
        Return spwcPath
    End Function

    ''' <summary>
    ''' Starts the program at gstrMSPWCPath and does nothing when the path is empty. A missing file
    ''' or a failed launch is reported, not thrown.
    ''' </summary>
    Public Sub LaunchMSPWChange()
        Try
            If Not String.IsNullOrEmpty(gstrMSPWCPath) Then
                System.Diagnostics.Process.Start(gstrMSPWCPath)
            End If
        Catch ex As Exception
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces space, backslash, *, :, ?, double quote, &lt;, &gt;, | and comma with underscores.
    ''' For example, "a b:c" becomes "a_b_c".
    ''' </summary>
    Public Function FilterText(ByVal StringToCorrect As String) As String
        Return StringToCorrect.Replace(" ", "_").Replace(gcstrBackSlash, "_").Replace("*", "_").Replace(":", "_").Replace("?", "_").Replace("""", "_").Replace("<", "_").Replace(">", "_").Replace("|", "_").Replace(",", "_")

    End Function

    ''' <summary>
    ''' Replaces every character that the platform reports as invalid with an underscore. The
    ''' file-name set is used by default, so "host:8080" becomes "host_8080". The path set used when
    ''' isDir is True is smaller and leaves separators and colons alone.
    ''' </summary>
    Public Function MakeCorrectFileName(ByVal FileName As String, Optional ByVal isDir As Boolean = False) As String
        Dim chars As Char()
        Dim invalidChar As Char
        Dim retFileName As String = ""

        retFileName = FileName
        If isDir Then
            chars = Path.GetInvalidPathChars()
        Else
            chars = Path.GetInvalidFileNameChars()

        End If

        For Each invalidChar In chars
            retFileName = retFileName.Replace(invalidChar.ToString, "_")
        Next

        Return retFileName
    End Function

    ''' <summary>
    ''' Deletes the local file named from the user-data path, cmd and the sanitized host, which is
    ''' the same name SaveXMLtoFile writes by default. A missing file is ignored.
    ''' </summary>
    Public Sub DeleteXMLFile(ByVal cmd As String)
        Dim tmpPath As String
        tmpPath = gstrUserDataPath & cmd & MakeCorrectFileName(gstrHostAddress, False) & ".xml"

        If File.Exists(tmpPath) Then
            File.Delete(tmpPath)
        End If
    End Sub


    ''' <summary>
    ''' Posts oDom to the upload CGI and, on success, deletes the matching local pending file. Every
    ''' command except "changepasswd" is sent and deleted with a "u" prefix, so "users" posts
    ''' "uusers" and removes "&lt;UserDataPath&gt;uusers&lt;host&gt;.xml". It returns False on
    ''' failure and rethrows FaultException.
    ''' </summary>
    Public Function SaveXMLtoSiteController(oDom As XmlDocument, cmd As String) As Boolean
        Dim retValue As Boolean = False

        Try
            gHttpConn.CGIApplication = gHttpConn.CGIUp

            If cmd <> "changepasswd" Then
                gHttpConn.SetParam("cmd", "u" & cmd)
            Else
                gHttpConn.SetParam("cmd", cmd)


            End If

            gHttpConn.SSL = True
            gHttpConn.SiteIP = gstrHostAddress
            gHttpConn.Cookie = gstrCookie
            ' Set after the upload target, so "PLUs" is the one command that goes to the PLU CGI
            ' instead.
            If cmd = "PLUs" Then gHttpConn.CGIApplication = gHttpConn.CGIPLU

            ' The local file is removed only after a successful post, so a failed upload keeps the
            ' data for a later retry.
            If gHttpConn.PostData(oDom, True) Then
                If cmd <> "changepasswd" Then
                    DeleteXMLFile("u" & cmd)
                Else
                    DeleteXMLFile(cmd)
                End If

                retValue = True
            Else
                retValue = False
            End If

        Catch ex As XmlException
            ' XML parse problems are shown with line and position and yield False instead of going
            ' through ProcessException.
            retValue = False
            DisplayMessage("Error saving XML file " & gcstrCrLf & "Exception Message: " & ex.Message & gcstrCrLf &
                   "Line Number: " & ex.LineNumber.ToString & gcstrCrLf &
                   "Line Position: " & ex.LinePosition.ToString, "XML Parse Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Catch e As FaultException
            Throw e
        Catch ex As Exception
            retValue = False
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        Finally
            gHttpConn.ResetParams()
        End Try
        Return retValue

    End Function

    ''' <summary>
    ''' Writes the document either under the user-data path with the host-based pending-file name,
    ''' or, when pathname is given, into that folder as cmd minus its first character plus ".xml". A
    ''' separator is added only when pathname lacks a trailing backslash.
    ''' </summary>
    Public Sub SaveXMLtoFile(oXML As XmlDocument, cmd As String, Optional ByVal pathname As String = "")
        'Create File
        If pathname.Trim = "" Then
            oXML.Save(gstrUserDataPath & cmd & MakeCorrectFileName(gstrHostAddress, False) & ".xml")
        Else
            oXML.Save(pathname & If(pathname.EndsWith("\"), "", "\") & cmd.Substring(1) & ".xml")
        End If

    End Sub

    ''' <summary>
    ''' Returns the value of a key in an INI section, or an empty string when the key is missing or
    ''' empty. "Unknown" is passed as the default, so finding that text in the buffer is treated as
    ''' not found. Only the first retval characters of the 100-character buffer are kept, which
    ''' drops the padding.
    ''' </summary>
    Public Function ReadINI(ByVal filename As String, ByVal lpAppName As String, ByVal lpKeyName As String) As String
        Dim data As String = ""
        Dim temp As String = New String(" "c, 100) 'Need at least 4
        'characters to pass
        Dim retval As Integer = 0
        Dim rv As String = "" 'Trimmed version of Data

        'Call API function passing it all the data
        retval = GetPrivateProfileString(lpAppName, lpKeyName, gcstrUnknown, temp,
        temp.Length, filename)

        'If data was returned, trim it and check whether it's the value
        'that was supposed to be returned or the 'Not Found' indicator.
        If retval > 0 Then
            If temp.Contains(gcstrUnknown) Then
                temp = ""
            Else
                rv = temp.Substring(0, retval)
            End If
        End If

        Return rv
    End Function

#Region " Error Handling Functions "

    ''' <summary>
    ''' Entry points for application-wide unhandled-exception events. Each one ends in
    ''' ProcessUnhandledException, which closes the application.
    ''' </summary>
    Public Class UnHandledErrorHandler

        ''' <summary>
        ''' The Finally block always exits with code 1, even when processing throws, unless
        ''' ProcessUnhandledException has already ended the process through EndApp.
        ''' </summary>
        Friend Sub OnFinalUnhandledException(ex As Exception)
            Try
                ProcessUnhandledException(ex)
            Catch

            Finally
                Environment.Exit(1)
            End Try
        End Sub

        ''' <summary>
        ''' Signature matches the Windows Forms thread-exception event.
        ''' </summary>
        Public Sub OnThreadException(sender As System.Object, e As System.Threading.ThreadExceptionEventArgs)
            ProcessUnhandledException(e.Exception)
        End Sub

        ''' <summary>
        ''' Signature matches the application-domain unhandled-exception event. If ExceptionObject
        ''' is not an Exception, the cast fails and the process exits with code 1.
        ''' </summary>
        Public Sub OnUnhandledException(sender As System.Object, e As System.UnhandledExceptionEventArgs)
            Dim ex As Exception = Nothing

            Try
                ex = DirectCast(e.ExceptionObject, Exception)

                ProcessUnhandledException(ex)
            Catch
                Environment.Exit(1)
            End Try
        End Sub

        Public Sub ProcessUnhandledException(extop As Exception)
            ' Compares type names, so only an exception of exactly the ApplicationException type
            ' is silently skipped. Derived types have other names and are logged and shown.
            If extop.GetType.Name = GetType(ApplicationException).Name Then
                'Do not process Application Exceptions - with the exception of unhandled  
                'exceptions if Debugging was on in Visual Studio
            Else
                ProcessException(extop, gstrApplicationName, "", True)
            End If

            ' Always reached, so every unhandled exception ends with the offer to restart or an
            ' exit.
            EndApp(True)
        End Sub
    End Class

    ''' <summary>
    ''' Builds a text report of the exception and every inner exception, appends it to the day's log
    ''' file, and, when displayError is True, shows the details in a new frmException. Labels are
    ''' filled differently for XML parse errors, server faults and XSLT errors. Any failure while
    ''' reporting shows a fatal message instead.
    ''' </summary>
    Public Sub ProcessException(exTop As Exception, ObjectName As String, ProcedureName As String, Optional displayError As Boolean = True, Optional ByVal XMLText As String = "")
        ' This is the default procedure for handling errors that cannot be dealt with where they originate.
        ' It writes the text of the error to a daily exceptions log file and, if requested, displays
        ' the exception details in a modal dialog.

        Dim msg As String = ""
        Dim arTemp() As String = Nothing
        Dim strTab As String = ""
        Dim intCount As Integer = 0
        Dim exCur As Exception = Nothing
        Dim stkTrcStr As String = ""
        Dim lineIndexStart As Integer = 0
        Dim lineIndexEnd As Integer = 0
        Dim srcURI As String = ""
        Dim exType As String = ""
        Dim lnnum As String = ""
        Dim lnPOS As String = ""
        Dim typeName As String = "None"
        Dim OtherInfo As String = ""
        Dim exTopType As String = ""
        Dim strInnerExType As String = ""
        Dim blnURIExist As Boolean = False
        Dim blnIsFault As Boolean = False
        Dim lineNumberEnds As String = " " & vbLf & vbCr
        Dim xmlex As XmlException = Nothing
        Dim Xslex As System.Xml.Xsl.XsltException = Nothing
        Dim exLogFile As String = ""

        ' The following procedure ensures that "System Reboot" and "System Shutdown" Errors do not get 
        ' trapped by this procedure.
        ' These errors basically inform the application that the system is shutting down (or rebooting) and the
        ' application proceeds to do a "graceful shutdown" of running processes.
        If (exTop.Message.ToLower.IndexOf("aborted") < 0) OrElse (exTop.Message.ToLower.IndexOf("thread") < 0) Then

            ' Reached unless the message contains both "aborted" and "thread", ignoring case. For
            ' example, "Thread was being aborted." is skipped, while a message with only one of
            ' those words is reported.
            exCur = exTop

            Try

                ' Each Case tests the type in turn, so the first matching type decides which
                ' details fill the dialog.
                Select Case True
                    Case TypeOf exTop Is XmlException
                        xmlex = DirectCast(exCur, XmlException)
                        blnURIExist = True
                        exType = "XML Parse Error"
                        ' An empty SourceUri falls back to Source, so the dialog always shows some
                        ' origin.
                        srcURI = If(String.IsNullOrEmpty(xmlex.SourceUri), xmlex.Source, xmlex.SourceUri)
                        lnnum = xmlex.LineNumber.ToString
                        lnPOS = xmlex.LinePosition.ToString
                        OtherInfo = xmlex.Message
                        stkTrcStr = xmlex.StackTrace
                    Case TypeOf exTop Is FaultException
                        Dim faultex As FaultException = DirectCast(exCur, FaultException)
                        blnIsFault = True
                        exType = "Server Fault"
                        srcURI = faultex.FaultString
                        OtherInfo = faultex.Message
                        ' A fault has no line number, so its fault code is shown in the
                        ' line-number slot, and that label is renamed "Fault Code" below.
                        lnnum = faultex.FaultCode
                        stkTrcStr = faultex.StackTrace
                    Case TypeOf exTop Is System.Xml.Xsl.XsltException
                        Xslex = CType(exTop, System.Xml.Xsl.XsltException)
                        exType = "XSL Exception"
                        srcURI = If(String.IsNullOrEmpty(Xslex.SourceUri), Xslex.Source, Xslex.SourceUri)
                        OtherInfo = Xslex.Message
                        stkTrcStr = Xslex.StackTrace
                        lnPOS = Xslex.LinePosition.ToString
                        lnnum = Xslex.LineNumber.ToString
                    Case Else
                        OtherInfo = exCur.Message
                        stkTrcStr = exCur.StackTrace
                        ' find line of error - assume the first occurance of "line" - not always right, but we are cornered here
                        ' and this is a utility function
                        lineIndexStart = stkTrcStr.IndexOf(":line", lineIndexStart)
                        If lineIndexStart >= 0 Then
                            lineIndexStart += 6
                            lineIndexEnd = stkTrcStr.IndexOfAny(lineNumberEnds.ToCharArray, lineIndexStart)
                            If lineIndexEnd < 0 Then
                                lnnum = stkTrcStr.Substring(lineIndexStart)
                            Else
                                lnnum = stkTrcStr.Substring(lineIndexStart, lineIndexEnd - lineIndexStart)
                            End If
                        End If
                        srcURI = exCur.Source
                        typeName = exCur.GetType.ToString
                End Select

                ' The logged out exception contains information that is slightly different because
                ' of the extra information available.
                ' These variables are all used in the custom exception log entry.
                exTopType = exTop.GetType.ToString


                ' strTab starts empty, so the top-level lines have no indent.
                msg = msg & strTab & "Version Number : " & gstrApplicationVersion & gcstrCrLf
                If ObjectName.Length > 0 Then msg = msg & strTab & "Object Name    : " & ObjectName & gcstrCrLf
                If ProcedureName.Length > 0 Then msg = msg & "Procedure Name : " & ProcedureName & gcstrCrLf

                msg = msg & strTab & "Description    : " & exCur.Message.Replace(gcstrCrLf, " - ") & gcstrCrLf
                msg = msg & strTab & "Source         : " & exCur.Source & gcstrCrLf
                ' Splitting on CR and LF separately leaves an empty entry between them, which
                ' appears as a blank "Stack Trace" line.
                arTemp = exCur.StackTrace.Split(gcstrCrLf.ToCharArray)
                For intCount = arTemp.GetLowerBound(0) To arTemp.GetUpperBound(0)
                    msg = msg & strTab & "Stack Trace    : " & arTemp(intCount) & gcstrCrLf
                Next

                ' find any inner exceptions
                Do
                    ' Walks InnerException until it reaches Nothing. The indent grows each level
                    ' as strTab & strTab & three spaces, giving 3, then 9, then 21 spaces.
                    exCur = exCur.InnerException
                    If Not exCur Is Nothing Then
                        msg = msg & strTab & "Inner Exception Information:"
                        strTab = strTab & strTab & "   "
                        ' Only the first inner exception's type is kept for the dialog's
                        ' inner-exception label.
                        If String.IsNullOrEmpty(strInnerExType) Then
                            strInnerExType = exCur.GetType.ToString
                        End If
                        msg = msg & strTab & "Description    : " & exCur.Message.Replace(gcstrCrLf, " - ") & gcstrCrLf
                        msg = msg & strTab & "Source         : " & exCur.Source & gcstrCrLf
                        arTemp = exCur.StackTrace.Split(gcstrCrLf.ToCharArray)
                        For intCount = arTemp.GetLowerBound(0) To arTemp.GetUpperBound(0)
                            msg = msg & strTab & "Stack Trace    : " & arTemp(intCount) & gcstrCrLf
                        Next
                        ' Data entries are listed only for inner exceptions.
                        If exCur.Data IsNot Nothing AndAlso exCur.Data.Count > 0 Then
                            msg = msg & "Data:" & gcstrCrLf
                            For intDataIndex As Integer = 0 To exCur.Data.Count - 1
                                msg = msg & exCur.Data.Keys(intDataIndex).ToString & " : " & exCur.Data.Values(intDataIndex).ToString
                            Next
                        End If
                    End If
                Loop Until exCur Is Nothing

                ' One log file per day, named "Exceptions-" plus the date in yyyy-MM-dd form,
                ' under gstrErrorLogPath.
                exLogFile = gstrErrorLogPath & "Exceptions-" & Date.Today.ToString("yyyy-MM-dd") & ".log"

                ' Opened in append mode, so entries from the same day accumulate in one file.
                Using oWrite As New StreamWriter(exLogFile, True)
                    oWrite.WriteLine("Exception information from " & gstrApplicationName & " - " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    oWrite.WriteLine(msg)
                    oWrite.WriteLine("")
                    oWrite.WriteLine("*************************************************************************************************************************")
                    oWrite.WriteLine("")
                End Using

                If displayError Then


                    ' Only one exception form exists at a time; the previous one is disposed
                    ' before a new one is created.
                    If gfrmException IsNot Nothing Then
                        gfrmException.Dispose()
                    End If
                    gfrmException = New frmException
                    gfrmException.ObjectName = ObjectName
                    gfrmException.ProcedureName = ProcedureName
                    gfrmException.Ex = exTop
                    With gfrmException
                        .Text = gstrApplicationName & " Encountered An Exception"
                        .lblError.Text = OtherInfo
                        If lnnum <> "" Then
                            .lblLineNumber.Text = lnnum
                            .lblLineNumber.Visible = True
                            .lbllblLineNumber.Visible = True
                            If blnIsFault = True Then
                                .lbllblLineNumber.Text = "Fault Code"
                            End If
                        Else
                            .lblLineNumber.Text = gcstrNA
                            .lblLineNumber.Visible = False
                            .lbllblLineNumber.Visible = False
                        End If
                        If lnPOS <> "" Then
                            .lblLinePOS.Text = lnPOS
                            .lblLinePOS.Visible = True
                            .lbllblLinePOS.Visible = True
                        Else
                            .lblLinePOS.Visible = False
                            .lbllblLinePOS.Visible = False
                        End If
                        ' When raw XML is supplied, the message box shows the parsed XML error and
                        ' the stack-trace box shows the raw XML in place of the stack trace.
                        If XMLText = "" Then
                            .txtMessage.Text = OtherInfo
                        Else
                            .lblMessage.Text = "XML Error Message:"
                            .txtMessage.Text = ParseXMLError(XMLText)
                            .lblStackTrace.Text = "XML Raw Text:"
                            .txtStackTrace.Text = XMLText
                        End If
                        If Not String.IsNullOrEmpty(stkTrcStr) OrElse XMLText <> "" Then
                            If XMLText = "" Then .txtStackTrace.Text = stkTrcStr
                            .lblStackTrace.Visible = True
                            .txtStackTrace.Visible = True
                        Else
                            .lblStackTrace.Visible = False
                            .txtStackTrace.Visible = False
                        End If

                        If Not String.IsNullOrEmpty(ProcedureName) Then
                            .lblMethod.Text = ProcedureName
                            .lbllblMethod.Visible = True
                            .lblMethod.Visible = True
                        Else
                            .lblMethod.Visible = False
                            .lbllblMethod.Visible = False
                        End If

                        If Not String.IsNullOrEmpty(ObjectName) Then
                            .lblModule.Text = ObjectName
                            .lblModule.Visible = True
                            .lbllblModule.Visible = True
                        Else
                            .lblModule.Visible = False
                            .lbllblModule.Visible = False
                        End If

                        If Not String.IsNullOrEmpty(srcURI) Then
                            .txtSource.Text = srcURI
                            .txtSource.Visible = True
                            .lbllblSource.Visible = True
                            If blnIsFault = True Then
                                .lbllblSource.Text = "Fault String"
                            End If
                        Else
                            .txtSource.Visible = False
                            .lbllblSource.Visible = False
                        End If

                        If Not String.IsNullOrEmpty(exType) Then
                            .Text = exType
                        Else
                            .Text = "Exception"
                        End If


                        ' Set only for XML parse errors. typeName still holds "None" on that path,
                        ' so the Source URI row is shown. Other types show the top exception's
                        ' type name instead.
                        If blnURIExist = True Then
                            .lbllblOtherInfo.Text = "Source URI:"
                            .lblOtherInfo.Text = srcURI
                            If String.IsNullOrEmpty(typeName) Then
                                .lblOtherInfo.Visible = False
                                .lbllblOtherInfo.Visible = False
                            Else
                                .lblOtherInfo.Visible = True
                                .lbllblOtherInfo.Visible = True
                            End If
                        ElseIf Not String.IsNullOrEmpty(exTopType) Then
                            .lbllblOtherInfo.Text = "Exception Type:"
                            .lblOtherInfo.Text = exTopType
                            .lblOtherInfo.Visible = True
                            .lbllblOtherInfo.Visible = True
                        End If
                        If Not String.IsNullOrEmpty(strInnerExType) Then
                            .lblInnerException.Text = strInnerExType
                            .lblInnerException.Visible = True
                            .lbllblInnerException.Visible = True
                        End If
                        .ShowDialog()
                    End With
                End If
            Catch ex As Exception
                ' Reached when logging or showing the dialog itself fails. The message speaks of
                ' closing, but this method does not end the process.
                DisplayMessage(ex.Message & ". Application must now close", "Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try


        End If
    End Sub
    ''' <summary>
    ''' Inspects a response document and throws FaultException when it contains a Fault element in
    ''' the expected namespace, and returns silently otherwise. A missing or empty document raises
    ''' ApplicationException.
    ''' </summary>
    Public Sub CheckForFault(vDom As XmlDocument)
        Dim fNode As XmlNode = Nothing
        Dim faultNodeList As XmlNodeList = Nothing
        Dim detailNode As XmlNode = Nothing
        Dim detailList As XmlNodeList = Nothing
        Dim faultNsmgr As XmlNamespaceManager = Nothing
        Dim faultCode As String = ""
        Dim faultSTR As String = ""
        Dim detLine As String = ""
        Dim origStr As String = ""

        ' This function checks to see if there is a fault.
        If vDom Is Nothing OrElse String.IsNullOrEmpty(vDom.OuterXml) Then
            Throw New ApplicationException("XML document does not exist or is Empty!")
        End If

        faultNsmgr = New XmlNamespaceManager(vDom.NameTable)
        ' Both prefixes map to the same URI, so either can be used in the queries below.
        faultNsmgr.AddNamespace("BELTERIX", "urn:belterix-sapphire:np.domain.2001-07-01")
        faultNsmgr.AddNamespace("e", "urn:belterix-sapphire:np.domain.2001-07-01")

        'see if we ahve a Fault:Fault
        If vDom.SelectSingleNode("//BELTERIX:Fault", faultNsmgr) IsNot Nothing Then

            ' Only Fault elements directly under the root are read. A Fault found deeper still
            ' triggers the throw, but with empty code, string and details.
            faultNodeList = vDom.SelectNodes("/*/BELTERIX:Fault/*", faultNsmgr)

            For Each fNode In faultNodeList
                Select Case fNode.Name
                    Case "faultCode"
                        faultCode = fNode.InnerText
                    Case "faultString"
                        faultSTR = fNode.InnerText

                        detailNode = fNode
                        ' "//detail" searches the whole document, not just this fault, and matches
                        ' a detail element with no namespace. For example, children message "Bad"
                        ' and lineNumber 3 give "Bad" and "lineNumber: 3" on separate lines.
                        detailList = detailNode.SelectNodes("//detail/*/*", faultNsmgr)
                        For Each detailNode In detailList
                            If Not String.IsNullOrEmpty(detLine) Then detLine = detLine & gcstrCrLf
                            Select Case detailNode.LocalName.ToLower
                                Case "message"
                                    detLine = detLine & detailNode.InnerText
                                Case "linenumber"
                                    detLine = detLine & detailNode.LocalName & ": " & detailNode.InnerText
                                Case "columnnumber"
                                    detLine = detLine & detailNode.LocalName & ": " & detailNode.InnerText
                            End Select
                        Next detailNode
                        ' the FaultException is thrown when the function is returned back to this side so set it up now
                        ' but don't throw it here.
                    Case Else

                        'assume that this is some kind of error 
                        If Not String.IsNullOrEmpty(origStr) Then origStr = origStr & gcstrCrLf

                        origStr = origStr & fNode.InnerText
                End Select

            Next fNode
            ' The detail text becomes the exception message, and any other Fault children are
            ' passed as its other info.
            Throw New FaultException(detLine, faultCode, faultSTR, origStr)

        End If

    End Sub

    ''' <summary>
    ''' Returns the text of the first "e:message" element when the string mentions one, and
    ''' otherwise returns the input unchanged. If parsing fails, the error is reported and an empty
    ''' string is returned.
    ''' </summary>
    Public Function ParseXMLError(strXML As String) As String
        Dim retStr As String = ""
        Dim parseDOM As XmlDocument = Nothing

        Try
            If strXML.Contains("e:message") Then
                parseDOM = New XmlDocument
                parseDOM.LoadXml(strXML)

                retStr = parseDOM.GetElementsByTagName("e:message")(0).InnerText
            Else
                retStr = strXML

            End If
        Catch ex As Exception
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

        Return retStr

    End Function

#End Region

    ''' <summary>
    ''' Gzip-compresses a byte array in memory and returns the compressed bytes, or Nothing if
    ''' compression fails. Empty input still yields a non-empty result containing the gzip header
    ''' and footer.
    ''' </summary>
    Public Function CompressData(UnCompressedData As Byte()) As Byte()
        Dim result As Byte() = Nothing
        Try
            Using io As New MemoryStream
                ' leaveOpen is True so that closing the gzip stream, which writes its final block
                ' and footer, does not also close the MemoryStream that must be read afterwards.
                Using GZipSTRM As New GZipStream(io, CompressionMode.Compress, True)
                    GZipSTRM.Write(UnCompressedData, 0, UnCompressedData.Length)
                    GZipSTRM.Close()
                End Using
                ' Rewinds to the start, then copies the whole stream into an array sized exactly
                ' to its length.
                io.Seek(0, SeekOrigin.Begin)
                ReDim result(CInt(io.Length) - 1)
                io.Read(result, 0, result.Length)
                io.Close()
            End Using
        Catch ex As Exception
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Reverses CompressData by inflating gzip bytes into a new array. Data that is not valid gzip
    ''' is reported and returns Nothing.
    ''' </summary>
    Public Function DeCompressData(CompressedBytes As Byte()) As Byte()
        Dim io As MemoryStream = Nothing
        Dim retBytes As Byte() = Nothing
        Dim resultstream As New MemoryStream

        Try
            io = New MemoryStream(CompressedBytes)
            Dim GZipSTRM As New GZipStream(io, CompressionMode.Decompress)
            GZipSTRM.CopyTo(resultstream)
            resultstream.Position = 0
            ' When the output is empty, the array is sized with an upper bound of -1, which gives
            ' a zero-length array rather than Nothing.
            ReDim Preserve retBytes(CInt(resultstream.Length) - 1)
            resultstream.Read(retBytes, 0, retBytes.Length)
            Return retBytes
        Catch ex As Exception
            ProcessException(ex, mName, System.Reflection.MethodBase.GetCurrentMethod.Name, True)
            Return Nothing
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Exception raised by CheckForFault for a fault reported by the server. It carries the fault
    ''' code, the fault string and any other fault text next to the detail message. ProcessException
    ''' shows the code and string in place of line number and source.
    ''' </summary>
    Public Class FaultException
        Inherits Exception

        Private mFaultCode As String = ""
        Private mFaultString As String = ""
        Private mOtherInfo As String = ""

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The message holds the joined detail lines, while code, string and other info stay
        ''' separate for display.
        ''' </summary>
        Public Sub New(ByVal message As String, ByVal faultcode As String, ByVal faultstring As String, _
                        Optional other As String = "")
            MyBase.New(message)
            mFaultCode = faultcode
            mFaultString = faultstring
            mOtherInfo = other

        End Sub

        Public Sub New(ByVal message As String)

            MyBase.New(message)
        End Sub

        Public Property FaultCode As String
            Get
                Return mFaultCode
            End Get
            Set(value As String)
                mFaultCode = value
            End Set

        End Property

        Public Property FaultString As String
            Get
                Return mFaultString
            End Get
            Set(value As String)
                mFaultString = value
            End Set
        End Property

        Public Property OtherInfo As String
            Get
                Return mOtherInfo
            End Get
            Set(value As String)
                mOtherInfo = value
            End Set
        End Property

    End Class



    ''' <summary>
    ''' Disposes every open form, ignoring any errors, and then either restarts the application or
    ''' exits with code 0. Restart happens only when QueryRestart is True and the user answers Yes.
    ''' </summary>
    Public Sub EndApp(Optional QueryRestart As Boolean = False)
        Try
            UnloadForms()
        Catch
        Finally
            If QueryRestart AndAlso DisplayMessage("Do you want to restart the application?",
                                         "Please Respond", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                System.Windows.Forms.Application.Restart()
            Else
                Environment.Exit(0)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Always disposes the first form in the open-forms list until the list is empty. Disposing a
    ''' form removes it from that list, which lets the loop end.
    ''' </summary>
    Public Sub UnloadForms()
        Do While Application.OpenForms.Count > 0
            Dim curForm As Form = Application.OpenForms(0)
            If curForm IsNot Nothing Then
                If curForm.IsDisposed = False Then
                    curForm.Dispose()
                End If
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Saves the form's position, and optionally its size, in the current user's application key
    ''' under the form's name plus "Pos". Hidden and minimized forms are skipped, since a minimized
    ''' window reports an off-screen location.
    ''' </summary>
    Public Sub SaveFormPosition(ByRef frm As Form, Optional ByVal IncludeSize As Boolean = False)
        Dim intIndex As Integer = 0
        Dim intTotalWidth As Integer
        Dim frmLeft As Integer = 0
        Dim frmTop As Integer = 0
        Dim frmWidth As Integer = 0
        Dim frmHeight As Integer = 0
        Dim common As New clsRegistry


        'Save current Form position
        If frm.Visible AndAlso frm.WindowState <> FormWindowState.Minimized Then
            ' The bound for Left is the sum of all screens' working widths. For example, two
            ' 1920-pixel screens allow Left up to 3790.
            For intIndex = 0 To Screen.AllScreens.Count - 1
                intTotalWidth += Screen.AllScreens(intIndex).WorkingArea.Width
            Next

            frmLeft = frm.Left
            frmTop = frm.Top

            If IncludeSize Then
                frmWidth = frm.Width
                frmHeight = frm.Height
            Else
                ' When the size is not saved, these placeholders pass the size check below, so
                ' only the position decides whether the entry is written.
                frmWidth = 100
                frmHeight = 100
            End If

            'Only save position if within the bounds of the screen
            If frmLeft >= 0 AndAlso frmLeft <= intTotalWidth - 50 AndAlso frmTop >= 0 AndAlso
                    frmTop <= Screen.PrimaryScreen.WorkingArea.Height - 10 AndAlso frmWidth >= 50 AndAlso
                    frmHeight >= 50 Then

                ' Stored as "left,top" or "left,top,width,height". GetFormPosition expects exactly
                ' this field count for the matching IncludeSize value.
                common.ClassKey = Microsoft.Win32.RegistryHive.CurrentUser
                common.SectionKey = gstrApplicationKey
                common.ValueKey = frm.Name & "Pos"
                If IncludeSize Then
                    common.KeyStringValue = frmLeft & "," & frmTop & "," & frmWidth & "," & frmHeight
                Else
                    common.KeyStringValue = frmLeft & "," & frmTop
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores what SaveFormPosition stored, keeping the form inside the screens. A missing value,
    ''' or one with the wrong number of fields, cascades the form 50 pixels per open form from the
    ''' primary screen's corner. A non-numeric field makes CInt throw to the caller.
    ''' </summary>
    Public Sub GetFormPosition(ByRef frm As Form, Optional IncludeSize As Boolean = False)
        Dim intIndex As Integer = 0
        Dim intTotalWidth As Integer
        Dim common As New clsRegistry
        Dim strSettings() As String
        Dim frmLeft As Integer
        Dim frmTop As Integer
        Dim frmWidth As Integer
        Dim frmHeight As Integer

        For intIndex = 0 To Screen.AllScreens.Count - 1
            intTotalWidth += Screen.AllScreens(intIndex).WorkingArea.Width
        Next

        common.ClassKey = Microsoft.Win32.RegistryHive.CurrentUser
        common.SectionKey = gstrApplicationKey
        common.ValueKey = frm.Name & "Pos"
        ' A missing value reads as an empty string, and splitting it yields one field, so it takes
        ' the fallback branch.
        strSettings = common.KeyStringValue.Split(","c)

        If (Not IncludeSize AndAlso strSettings.GetUpperBound(0) <> 1) OrElse
           (IncludeSize AndAlso strSettings.GetUpperBound(0) <> 3) Then
            ' not enough parameters
            Dim intCount As Integer = Application.OpenForms.Count

            ' For example, with two forms open the form is placed 100 pixels right of and below
            ' the primary working area's corner.
            frmLeft = Screen.PrimaryScreen.WorkingArea.Left + 50 * intCount
            frmTop = Screen.PrimaryScreen.WorkingArea.Top + 50 * intCount
            If IncludeSize Then
                frmWidth = CInt(Screen.PrimaryScreen.WorkingArea.Width * 0.3)
                frmHeight = CInt(Screen.PrimaryScreen.WorkingArea.Height * 0.4)
            End If

        Else
            ' get the left
            frmLeft = CInt(strSettings(0))
            ' An out-of-range Left is replaced with 50. The limit is the same one SaveFormPosition
            ' uses.
            If frmLeft < 0 Or frmLeft > intTotalWidth - 50 Then
                frmLeft = 50
            End If
            '  get the top
            frmTop = CInt(strSettings(1))
            ' Top is checked against the primary screen height minus 50, which is stricter than
            ' the minus 10 used when saving. A top saved near the bottom edge is therefore reset
            ' to 0.
            If frmTop < 0 Or frmTop > Screen.PrimaryScreen.WorkingArea.Height - 50 Then
                frmTop = 0
            End If
            If IncludeSize Then
                If strSettings.GetUpperBound(0) = 3 Then
                    ' get the width
                    frmWidth = CInt(strSettings(2))
                    ' Minimum sizes apply only when reading. For example, a saved "100,200,200,80"
                    ' restores a form 250 wide and 100 high.
                    If frmWidth < 250 Then frmWidth = 250

                    'get the Height
                    frmHeight = CInt(strSettings(3))
                    If frmHeight < 100 Then frmHeight = 100

                    frm.Width = frmWidth
                    frm.Height = frmHeight

                End If
            End If
        End If
        ' Set the form's location on the screen
        frm.Left = frmLeft
        frm.Top = frmTop
    End Sub

End Module
