' Lets the user relocate the transaction-log folder and the user data folder, switch between
' shared and per-user data, and toggle forced archiving, then applies these choices to the global
' settings and the registry. Load copies the globals into the controls. The browse buttons and the
' shared/per-user radio handlers only stage new paths in mstrNewTLogPath, mstrNewUserPath and the
' two text boxes, so nothing on disk changes until OK calls SaveMe. SaveMe copies each folder
' whose staged path differs from the current one, updates the globals, creates any missing folders
' and stores the settings under the current user's registry hive. Each text or checkbox change
' re-runs ValidateCmdOK, which enables OK only while something differs from the globals.
Option Strict On
Option Explicit On
Imports QualeZo
Imports System.IO
Imports System.Timers

Friend Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One-shot timer started just before each folder dialog opens. Its Elapsed handler sends a
    ''' keystroke to whatever window has focus half a second later.
    ''' </summary>
    Private WithEvents mBrowserTimer As System.Timers.Timer
    ''' <summary>
    ''' Staged copy of the force-archive choice. It is initialised from the global in Load and kept
    ''' in step with the checkbox.
    ''' </summary>
    Private mblnTransForceArchive As Boolean = False
    Private mblnSharedData As Boolean = False
    Private mblnRandomColors As Boolean = False
    Private mstrNewTLogPath As String = ""
    Private mstrNewUserPath As String = ""
    Private mblnIsInitializing As Boolean = True

    ''' <summary>
    ''' AutoReset is False, so each Start call raises Elapsed exactly once, 500 ms later. The text
    ''' boxes are filled from the globals, so ValidateCmdOK sees no difference and OK stays disabled
    ''' until the user changes something.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        mBrowserTimer = New System.Timers.Timer
        mBrowserTimer.AutoReset = False
        mBrowserTimer.Interval = 500

        mblnTransForceArchive = gblnTransForceArchive
        mblnRandomColors = gblnRandomColors

        txtTlogDirName.Text = gstrTLogDataPath
        txtUserDirName.Text = gstrUserDataPath

        chkForceArchive.Checked = mblnTransForceArchive

        If gblnSharedData Then
            optDataShared.Checked = True
        Else
            optDataPerUser.Checked = True
        End If

        GetFormPosition(Me, False)
        mblnIsInitializing = False
    End Sub

    Private Sub frmOptions_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Pairs with the GetFormPosition call in Load, so the form reopens where it was closed.
        SaveFormPosition(Me, False)
    End Sub

    Private Sub chkForceArchive_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkForceArchive.CheckedChanged
        mblnTransForceArchive = chkForceArchive.Checked
        ValidateCmdOK()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' The form stays open when SaveMe returns False, which happens after any exception, so the
        ' user can correct the paths and try again.
        If SaveMe() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Browsing is offered only when the current text contains "TLog" (case-sensitive). Otherwise
    ''' the click does nothing.
    ''' </summary>
    Private Sub cmdBrowseTLogPath_Click() Handles cmdBrowseTLogPath.Click
        Dim foldDialog As New FolderBrowserDialog

        Dim intPos As Integer
        Dim strPath As String = ""

        intPos = txtTlogDirName.Text.IndexOf("TLog")
        If intPos >= 0 Then
            ' The dialog starts at the parent of the TLog folder. For example, "C:\Data\TLogs\"
            ' gives intPos 8 and a starting path of "C:\Data\".
            strPath = txtTlogDirName.Text.Substring(0, intPos)

            DisplayMessage("In the following dialog, please select the exact folder to move the TLog files to. The folder 'TLogs' will be appended to the selected path", "Notice", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing)

            foldDialog.SelectedPath = strPath
            foldDialog.Description = "Select New TLogs Folder"
            foldDialog.ShowNewFolderButton = True

            ' Started before ShowDialog because ShowDialog blocks until the dialog closes. The
            ' timer fires while the dialog is open.
            mBrowserTimer.Start()


            If foldDialog.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
                mstrNewTLogPath = foldDialog.SelectedPath
                ' The check ignores case. Choosing "D:\Logs" stages "D:\Logs\TLogs\", while
                ' choosing "D:\tlogs" stages "D:\tlogs\". Either way the path ends in a backslash,
                ' which SaveMe relies on when it appends the site folder name.
                If Not mstrNewTLogPath.ToLower.EndsWith("tlogs") Then
                    mstrNewTLogPath &= "\TLogs\"
                Else
                    mstrNewTLogPath &= "\"
                End If
                txtTlogDirName.Text = mstrNewTLogPath
            End If
        End If
    End Sub

    Private Sub cmdBrowseUserDataPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseUserDataPath.Click
        Dim foldDialog As New FolderBrowserDialog

        DisplayMessage("In the following dialog, pleased select the Top Level folder to move other data files to (not TLogs). The folders 'Ixdara\Site Management Tools\Transaction Manager' will be appended to the selected path", "Notice", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing)

        ' Starts from the top-level folder, above the appended folders.
        foldDialog.SelectedPath = txtUserDirName.Text.Replace("Ixdara\Site Management Tools\" & gstrApplicationName & "\", "")
        foldDialog.Description = "Select New User Data Folder:"
        foldDialog.ShowNewFolderButton = True

        mBrowserTimer.Start()

        If foldDialog.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
            ' The selected path gets a trailing backslash and then the fixed vendor, product and
            ' application folders. For example, "D:\Data" becomes "D:\Data\Ixdara\Site Management
            ' Tools\<app name>\".
            mstrNewUserPath = foldDialog.SelectedPath
            If Not mstrNewUserPath.EndsWith("\") Then
                mstrNewUserPath &= "\"
            End If
            mstrNewUserPath &= "Ixdara\Site Management Tools\" & gstrApplicationName & "\"
            txtUserDirName.Text = mstrNewUserPath
        End If

    End Sub

    ''' <summary>
    ''' Applies the staged choices in a fixed order. The TLog folder moves first so the site log
    ''' path is built from the final TLog path, and the user data folder moves before the images
    ''' path is derived from it. It returns True only if every step, including the registry writes,
    ''' completed without an exception.
    ''' </summary>
    Public Function SaveMe() As Boolean
        Dim objRegistry As New QualeZo.clsRegistry
        Dim blnSuccess As Boolean = False

        Try

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' A new path naming the folder already in use moves nothing.
            If Not String.IsNullOrEmpty(mstrNewTLogPath) AndAlso String.Compare(Path.GetFullPath(mstrNewTLogPath), Path.GetFullPath(gstrTLogDataPath), True) <> 0 Then
                ' The folder is copied with overwrite, and the old folder is deleted only after
                ' the copy returns. If the copy throws, the old folder and the global are left
                ' untouched.
                My.Computer.FileSystem.CopyDirectory(gstrTLogDataPath, mstrNewTLogPath, True)
                Directory.Delete(gstrTLogDataPath, True)
                gstrTLogDataPath = mstrNewTLogPath
            End If
            ' This also covers an unchanged path whose folder is missing, so later writes always
            ' have a folder.
            If Not Directory.Exists(gstrTLogDataPath) Then
                Directory.CreateDirectory(gstrTLogDataPath)
            End If

            ' This is a plain concatenation, so gstrTLogDataPath must end in a backslash. The
            ' sanitised site name becomes one subfolder under the TLog folder.
            gstrSiteLogsPath = gstrTLogDataPath & MakeCorrectFileName(gstrSite, False) & "\"
            If Not Directory.Exists(gstrSiteLogsPath) Then
                Directory.CreateDirectory(gstrSiteLogsPath)
            End If

            If Not String.IsNullOrEmpty(mstrNewUserPath) AndAlso String.Compare(Path.GetFullPath(mstrNewUserPath), Path.GetFullPath(gstrUserDataPath), True) <> 0 Then
                My.Computer.FileSystem.CopyDirectory(gstrUserDataPath, mstrNewUserPath, True)
                ' Unlike TLogs, old user data is removed only if the user agrees. Either way the
                ' global switches to the new location.
                If DisplayMessage("All folders/files copied to the new location '" & mstrNewUserPath & "'" & gcstrCrLf & "Do you wish to delete files in the previous location?", "Operation Completed Successfully", MessageBoxButtons.YesNo, MessageBoxIcon.Question, Nothing) = Windows.Forms.DialogResult.Yes Then
                    Directory.Delete(gstrUserDataPath, True)
                End If
                gstrUserDataPath = mstrNewUserPath
            End If
            If Not Directory.Exists(gstrUserDataPath) Then
                Directory.CreateDirectory(gstrUserDataPath)
            End If

            gstrImagesPath = gstrUserDataPath & "images\"
            If Not Directory.Exists(gstrImagesPath) Then
                Directory.CreateDirectory(gstrImagesPath)
            End If

            ' The shared flag comes straight from the radio button. The staged mblnSharedData
            ' field is not consulted here.
            gblnSharedData = optDataShared.Checked

            'Call Store from global to permanent storage (registry)
            gblnTransForceArchive = chkForceArchive.Checked

            With objRegistry
                .ClassKey = Microsoft.Win32.RegistryHive.CurrentUser
                .SectionKey = gstrApplicationKey
                .ValueKey = "SharedData"
                ' Booleans are stored as the integers 1 and 0.
                .KeyIntegerValue = CInt(IIf(gblnSharedData, 1, 0))
                .ValueKey = "FilePath"
                .KeyStringValue = gstrTLogDataPath
                .ValueKey = "DataPath"
                .KeyStringValue = gstrUserDataPath
                .ClassKey = Microsoft.Win32.RegistryHive.CurrentUser
                .SectionKey = gstrApplicationKey
                .ValueKey = "ForceArchive"
                .KeyIntegerValue = CInt(IIf(chkForceArchive.Checked, 1, 0))
            End With

            blnSuccess = True
        Catch ex As Exception
            ' The exception is passed to ProcessException. Any folder moves that finished before
            ' the failure stay done, and the globals already updated keep their new values.
            blnSuccess = False
            ProcessException(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            ' Runs on success and on failure, so the wait cursor never sticks.
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
        Return blnSuccess
    End Function

    Private Sub txtTlogDirName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTlogDirName.TextChanged
        ValidateCmdOK()
    End Sub

    Private Sub cmdViewAppDataPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdViewAppDataPath.Click
        If DisplayMessage("Windows Explorer will be opened to the folder containing the application's auxiliary files. This location cannot be changed.", "Notice", MessageBoxButtons.OKCancel, MessageBoxIcon.Asterisk, Nothing) = Windows.Forms.DialogResult.OK Then
            System.Diagnostics.Process.Start("explorer.exe", gstrAppDataPath)
        End If
    End Sub

    Private Sub ValidateCmdOK()

        ' Compares the current UI state with the globals, not with the staged fields. Typing a
        ' path back to its original value disables OK again.
        If txtTlogDirName.Text <> gstrTLogDataPath OrElse txtUserDirName.Text <> gstrUserDataPath OrElse chkForceArchive.Checked <> gblnTransForceArchive Then
            cmdOK.Enabled = True
        Else
            cmdOK.Enabled = False
        End If

    End Sub

    Private Sub txtUserDirName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUserDirName.TextChanged
        ValidateCmdOK()
    End Sub
    ''' <summary>
    ''' Clicking a radio button that is already selected causes no change. Only a click that makes
    ''' the option differ from gblnSharedData triggers the move prompt.
    ''' </summary>
    Private Sub optDataShared_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDataShared.Click
        If gblnIsInitializing Then
            Return
        End If

        If optDataShared.Checked <> gblnSharedData Then
            ProcessCheckChanged()
        End If
    End Sub

    Private Sub optDataPerUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDataPerUser.Click
        If gblnIsInitializing Then
            Return
        End If

        ' PerUser checked while the global says shared (True = True) means the selection has
        ' changed.
        If optDataPerUser.Checked = gblnSharedData Then
            ProcessCheckChanged()
        End If
    End Sub
    ''' <summary>
    ''' Stages new default paths for the chosen sharing mode. If the user declines, both radio
    ''' buttons are reset to the previous mode. Once the user accepts, both radio buttons are
    ''' disabled, so the mode can be switched only once per opening of the form.
    ''' </summary>
    Private Sub ProcessCheckChanged()
        If optDataShared.Checked Then
            If DisplayMessage("In order to share data, the data folders will be moved from their current location to the 'Public Documents' folder. You can still modify the location afterwards but the new location must be accessible to all users of this system." & gcstr2CrLf & "Do you wish to proceed?", "Attention!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Nothing) = Windows.Forms.DialogResult.No Then
                optDataPerUser.Checked = True
                optDataShared.Checked = Not optDataPerUser.Checked
                Return
            End If

            optDataPerUser.Enabled = False
            optDataShared.Enabled = False

            If String.IsNullOrEmpty(mstrNewUserPath) Then
                mstrNewUserPath = txtUserDirName.Text
            End If
            ' The My Documents prefix is swapped for Public Documents while the rest of the path
            ' is kept, so "C:\Users\a\Documents\X\TLogs\" becomes
            ' "C:\Users\Public\Documents\X\TLogs\". A path elsewhere is replaced by the default
            ' layout under Public Documents.
            If mstrNewUserPath.Contains(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)) Then
                mstrNewUserPath = mstrNewUserPath.Replace(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments))
            Else
                mstrNewUserPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\Ixdara\" & "Site Management Tools\" & gstrApplicationName & "\"
            End If
            ' Setting the text raises TextChanged, which runs ValidateCmdOK and enables OK. The
            ' actual move waits for SaveMe.
            txtUserDirName.Text = mstrNewUserPath

            If String.IsNullOrEmpty(mstrNewTLogPath) Then
                mstrNewTLogPath = txtTlogDirName.Text
            End If
            If mstrNewTLogPath.Contains(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)) Then
                mstrNewTLogPath = mstrNewTLogPath.Replace(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments))
            Else
                mstrNewTLogPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\Ixdara\" & "Site Management Tools\" & gstrApplicationName & "\TLogs\"
            End If
            txtTlogDirName.Text = mstrNewTLogPath

            mblnSharedData = True
        Else
            If DisplayMessage("In order to not share data, the data folders will be moved from their current location to the user's 'My Documents' folder. You can still modify the location afterwards but the new location should be private to the current user." & gcstr2CrLf & "Do you wish to proceed?", "Attention!", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, Nothing) = Windows.Forms.DialogResult.No Then
                optDataShared.Checked = True
                optDataPerUser.Checked = Not optDataShared.Checked
                Return
            End If
            ' Disabled for the same reason as in the shared branch: each opening of the form
            ' allows only one mode switch.
            optDataPerUser.Enabled = False
            optDataShared.Enabled = False

            If String.IsNullOrEmpty(mstrNewUserPath) Then
                mstrNewUserPath = txtUserDirName.Text
            End If
            ' This mirrors the shared branch with the folders swapped. A path outside Public
            ' Documents falls back to the default under My Documents.
            ' Mono has no Public Documents folder: "" is in every path and Replace rejects it.
            If Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) <> "" AndAlso mstrNewUserPath.Contains(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)) Then
                mstrNewUserPath = mstrNewUserPath.Replace(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments), Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
            Else
                mstrNewUserPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Ixdara\" & "Site Management Tools\" & gstrApplicationName & "\"
            End If
            txtUserDirName.Text = mstrNewUserPath

            If String.IsNullOrEmpty(mstrNewTLogPath) Then
                mstrNewTLogPath = txtTlogDirName.Text
            End If
            If Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) <> "" AndAlso mstrNewTLogPath.Contains(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)) Then
                mstrNewTLogPath = mstrNewTLogPath.Replace(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments), Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
            Else
                mstrNewTLogPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Ixdara\" & "Site Management Tools\" & gstrApplicationName & "\TLogs\"
            End If
            txtTlogDirName.Text = mstrNewTLogPath

            mblnSharedData = False
        End If

    End Sub

    ''' <summary>
    ''' Sends a single Right-arrow keypress to the window that has focus, which by then is the
    ''' folder dialog opened after the timer started.
    ''' </summary>
    Private Sub mBrowserTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles mBrowserTimer.Elapsed
        Windows.Forms.SendKeys.SendWait("{Right}")
    End Sub
End Class
