' This is the main window. On load it reads the saved background choice from the current user's
' registry, sets the status bar to not-connected values, restores the window position and shows
' itself, then clicks Log In for the user. A successful login loads referential integrity, shows
' the Tools menu, sets the site-controller flag from the credential XML, makes a log folder for
' the site and may force an archive. Log Out resets the shared globals and reopens the login
' dialog. The colour menu items set the shared background index and then call SetBackGround, which
' draws the image and saves the index.
Imports System.Xml
Imports QualeZo
Imports QualeZo.modCommonGlobal

Friend Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The steps run in order. The background index is read before SetBackGround uses it.
    ''' gblnIsInitializing is cleared only after GetFormPosition has placed the window, so the Move
    ''' handler does not save a position that is still being restored. The login dialog opens only
    ''' after Show, so the main window is already on screen behind it.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objRegistry As New clsRegistry

        Me.Hide()
        Me.mnuTools.Visible = False

        objRegistry.ClassKey = Microsoft.Win32.RegistryHive.CurrentUser
        objRegistry.SectionKey = gstrApplicationKey
        objRegistry.ValueKey = "BackgroundColor"
        ' Whatever integer is stored becomes the index with no range check. SetBackGround then
        ' writes that same value back.
        genuBackgroundImageIndex = CType(objRegistry.KeyIntegerValue, enuColorIndex)
        SetBackGround()

        gstrStatus = "Not Connected"
        gstrSite = "<N/A>"
        gstrConnectionInfo = "<N/A>"
        If gblnShowSendMenu Then
            mnuSend.Visible = True
            mnuDivT5.Visible = True
        Else
            mnuSend.Visible = False
            mnuDivT5.Visible = False
        End If
        Me.sbStatusBar.Items("Status").Text = "<N/A>"
        Me.sbStatusBar.Items("SSite").Text = "<N/A>"
        Me.sbStatusBar.Items("IP").Text = "<N/A>"
        Me.sbStatusBar.Items("Copyright").Text = My.Application.Info.Copyright
        Me.sbStatusBar.Refresh()

        tmrSplash.Interval = 100

        GetFormPosition(Me, True)
        gblnIsInitializing = False
        Me.Show()
        Me.mnuLogIn.PerformClick()
    End Sub
    ''' <summary>
    ''' Every colour item is cleared first, so only the items checked below stay checked. In Random
    ''' mode two items end up checked: Random and the colour that was drawn.
    ''' </summary>
    Friend Sub SetBackGround()
        Dim objRegistry As New clsRegistry
        Dim iCurrentColor As enuColorIndex = enuColorIndex.ColorRandom
        ' Uncheck all of the selections.
        Me.mnuBGColorRandom.Checked = False
        Me.mnuBGColorYellow.Checked = False
        Me.mnuBGColorGreen.Checked = False
        Me.mnuBGColorRed.Checked = False
        Me.mnuBGColorViolet.Checked = False
        Me.mnuBGColorCyan.Checked = False
        Me.mnuBGColorBlue.Checked = False
        Me.mnuBGColorMagenta.Checked = False
        Me.mnuBGColorOrange.Checked = False
        If genuBackgroundImageIndex = enuColorIndex.ColorRandom Then
            ' NextDouble lies in [0, 1), so the product lies in [0, 8), Floor gives 0 to 7, and
            ' adding 1 gives 1 to 8. For example, 0.55 × 8 = 4.4, which floors to 4 and becomes 5.
            ' A new value is drawn on each call, so choosing Random again picks a new colour.
            iCurrentColor = CType(CInt(Math.Floor(gRNG.NextDouble * 8)) + 1, enuColorIndex)
            Me.mnuBGColorRandom.Checked = True
        Else
            iCurrentColor = genuBackgroundImageIndex
        End If
        Me.BackgroundImageLayout = ImageLayout.Stretch
        ' If the index matches none of these cases, the previous image stays and no colour item is
        ' checked.
        Select Case iCurrentColor
            Case enuColorIndex.ColorYellow
                Me.BackgroundImage = My.Resources.BackgroundYellow
                Me.mnuBGColorYellow.Checked = True
            Case enuColorIndex.ColorGreen
                Me.BackgroundImage = My.Resources.BackgroundGreen
                Me.mnuBGColorGreen.Checked = True
            Case enuColorIndex.ColorRed
                Me.BackgroundImage = My.Resources.BackgroundRed
                Me.mnuBGColorRed.Checked = True
            Case enuColorIndex.ColorViolet
                Me.BackgroundImage = My.Resources.BackgroundViolet
                Me.mnuBGColorViolet.Checked = True
            Case enuColorIndex.ColorCyan
                Me.BackgroundImage = My.Resources.BackgroundCyan
                Me.mnuBGColorCyan.Checked = True
            Case enuColorIndex.ColorMagenta
                Me.BackgroundImage = My.Resources.BackgroundMagenta
                Me.mnuBGColorMagenta.Checked = True
            Case enuColorIndex.ColorOrange
                Me.BackgroundImage = My.Resources.BackgroundOrange
                Me.mnuBGColorOrange.Checked = True
            Case enuColorIndex.ColorBlue
                Me.BackgroundImage = My.Resources.BackgroundBlue
                Me.mnuBGColorBlue.Checked = True
        End Select
        Me.BackgroundImageLayout = ImageLayout.Stretch
        objRegistry.ClassKey = Microsoft.Win32.RegistryHive.CurrentUser
        objRegistry.SectionKey = gstrApplicationKey
        objRegistry.ValueKey = "BackgroundColor"
        ' This stores genuBackgroundImageIndex, not iCurrentColor, so a Random choice is saved as
        ' ColorRandom and a new colour is drawn on every start.
        objRegistry.KeyIntegerValue = CInt(genuBackgroundImageIndex)
    End Sub
    ''' <summary>
    ''' The position is saved before the credential is released, and the credential is released only
    ''' when a login is active.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPosition(Me, True)
        If gblnLoggedIn Then
            gHttpConn.ReleaseCredential()
        End If
    End Sub
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' EndApp runs after the window has closed, once the FormClosing work is done.
        EndApp(False)
    End Sub
    Friend Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        ' The dialog gets this form as its SourceForm. The wait cursor is restored in Finally even
        ' if the dialog throws.
        Dim frmTemp As New frmAbout
        Try
            Me.Cursor = Cursors.WaitCursor
            frmTemp.SourceForm = Me
            frmTemp.ShowDialog()
            frmTemp.Dispose()
            frmTemp = Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Friend Sub mnuArcAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuArcAll.Click
        ' True archives everything and False archives only new items. Login also calls
        ' ArchiveIt(False) when an archive is forced.
        ArchiveIt(True)
    End Sub
    Friend Sub mnuArcNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuArcNew.Click
        ArchiveIt(False)
    End Sub
    Friend Sub mnuHelpDoc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpDoc.Click
        Dim strFullPathHelpFile As String = ""
        Try
            ' Plain concatenation is used here, so gstrStartupPath must already end with a path
            ' separator.
            strFullPathHelpFile = gstrStartupPath & "TransactionManager.pdf"
            If System.IO.File.Exists(strFullPathHelpFile) Then
                System.Diagnostics.Process.Start(strFullPathHelpFile)
            Else
                DisplayMessage("Help file could not be found (" & strFullPathHelpFile & ")." & gcstrCrLf & gcstrCrLf & "Please try re-installing the program.", "File Not Found", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
            End If
        Catch exWin32 As ComponentModel.Win32Exception
            ' Process.Start throws Win32Exception when no program is registered to open the file.
            ' That case gets its own message, while other errors go to ProcessException.
            DisplayMessage(exWin32.Message & gcstrCrLf & gcstrCrLf & "Please install Acrobat Reader or another program capable of reading PDF files.", "Application Not Found", MessageBoxButtons.OK, MessageBoxIcon.Hand, Nothing)
        Catch Excep As Exception
            ProcessException(Excep, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub
    Friend Sub mnuFileExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub
    Friend Sub mnuOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOptions.Click
        Dim frmOptions As New frmOptions
        ' ShowDialog blocks until the options form closes, and the form is disposed right after.
        frmOptions.ShowDialog()
        frmOptions.Dispose()
    End Sub
    ''' <summary>
    ''' frmLogin runs modally, and gblnLoggedIn is read afterwards to decide the result. A login
    ''' that GetRefInteg rejects is turned back into logged-out, which hides Tools below. The login
    ''' form is disposed in Finally whatever happens.
    ''' </summary>
    Friend Sub mnuLogIn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLogIn.Click
        Dim frmTemp As New frmLogin
        Dim XMLFuncNodes As XmlNodeList = Nothing
        Dim iCounter As Integer = 0
        Try
            Me.Cursor = Cursors.WaitCursor
            frmTemp.ShowDialog()
            If gblnLoggedIn Then
                Me.sbStatusBar.Items("Status").Text = "Getting Referential Integrity"
                Me.sbStatusBar.Refresh()
                If GetRefInteg() = False Then
                    gblnLoggedIn = False
                Else
                    Me.mnuTools.Visible = True
                    gblnIsSiteController = False
                    ' The pattern "//FunctionCmd" searches the whole credential document, not only
                    ' direct children. An empty result leaves gblnIsSiteController False.
                    XMLFuncNodes = gCredential.DocumentElement.SelectNodes("//FunctionCmd")
                    For iCounter = 0 To XMLFuncNodes.Count - 1
                        ' The match is exact and case-sensitive. The first node whose text is
                        ' "vtransset" ends the loop.
                        If XMLFuncNodes.Item(iCounter).InnerText = "vtransset" Then
                            gblnIsSiteController = True
                            Exit For
                        End If
                    Next
                    gfrmMain.mnuLogIn.Enabled = False
                    gfrmMain.mnuLogOut.Enabled = True
                    gstrStatus = "Connected"
                    gstrConnectionInfo = gstrHostAddress & " (Secure)"
                    UpdateGlobalStatusBars()
                    ' Each site gets its own subfolder under gstrTLogDataPath, named from a
                    ' filename-safe form of gstrSite and ending in a backslash. This runs after
                    ' UpdateGlobalStatusBars, using the gstrSite value current at this point.
                    gstrSiteLogsPath = gstrTLogDataPath & MakeCorrectFileName(gstrSite, False) & "\"
                    If Not System.IO.Directory.Exists(gstrSiteLogsPath) Then
                        System.IO.Directory.CreateDirectory(gstrSiteLogsPath)
                    End If
                    ' The forced archive runs only after the site folder exists.
                    If gblnTransForceArchive Then
                        ArchiveIt(False)
                    End If
                    ' gblnLoggedIn is always True at this point, so these lines enable both
                    ' archive items and About.
                    Me.mnuArcAll.Enabled = gblnLoggedIn
                    Me.mnuArcNew.Enabled = gblnLoggedIn
                    Me.mnuAbout.Enabled = gblnLoggedIn
                End If
            End If
            If Not gblnLoggedIn Then
                Me.mnuTools.Visible = False
            End If
        Catch Excep As Exception
            ProcessException(Excep, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            If frmTemp IsNot Nothing Then
                frmTemp.Dispose()
            End If
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Friend Sub mnuLogOut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuLogOut.Click
        ' The credential is released before the flags are reset. Log In is enabled before the
        ' PerformClick at the end, so the login dialog opens straight away.
        gHttpConn.ReleaseCredential()
        mnuLogIn.Enabled = True
        mnuLogOut.Enabled = False
        mnuAbout.Enabled = False
        gblnLoggedIn = False
        gstrStatus = "Not Connected"
        gstrConnectionInfo = "<N/A>"
        gstrSite = "<N/A>"
        UpdateGlobalStatusBars()
        ' gblnLoggedIn was just set to False, so both archive items are disabled.
        mnuArcAll.Enabled = gblnLoggedIn
        mnuArcNew.Enabled = gblnLoggedIn
        mnuLogIn.PerformClick()
    End Sub
    Friend Sub mnuTmanager_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTmanager.Click
        ' Each click makes a new window and overwrites the global reference, while earlier windows
        ' stay open.
        gfrmTransMgr = New frmTransMgr
        gfrmTransMgr.Show()
    End Sub
    Friend Sub mnuTViewer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTViewer.Click
        ' This works like the transaction manager item: the global keeps only the most recent
        ' viewer window.
        gfrmTViewer = New frmTViewer
        gfrmTViewer.Show()
    End Sub

    ''' <summary>
    ''' Each colour handler follows the same pattern: set the shared index, then call SetBackGround,
    ''' which redraws the background and saves the choice to the registry.
    ''' </summary>
    Private Sub mnuBGColorCyan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBGColorCyan.Click
        genuBackgroundImageIndex = enuColorIndex.ColorCyan
        SetBackGround()
    End Sub

    Private Sub mnuBGColorGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBGColorGreen.Click
        genuBackgroundImageIndex = enuColorIndex.ColorGreen
        SetBackGround()
    End Sub

    Private Sub mnuBGColorMagenta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBGColorMagenta.Click
        genuBackgroundImageIndex = enuColorIndex.ColorMagenta
        SetBackGround()
    End Sub

    Private Sub mnuBGColorOrange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBGColorOrange.Click
        genuBackgroundImageIndex = enuColorIndex.ColorOrange
        SetBackGround()
    End Sub

    Private Sub mnuBGColorRandom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBGColorRandom.Click
        ' Choosing Random saves ColorRandom itself, and SetBackGround draws a fresh colour on this
        ' call.
        genuBackgroundImageIndex = enuColorIndex.ColorRandom
        SetBackGround()
    End Sub

    Private Sub mnuBGColorRed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBGColorRed.Click
        genuBackgroundImageIndex = enuColorIndex.ColorRed
        SetBackGround()
    End Sub

    Private Sub mnuBGColorViolet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBGColorViolet.Click
        genuBackgroundImageIndex = enuColorIndex.ColorViolet
        SetBackGround()
    End Sub

    Private Sub mnuBGColorYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBGColorYellow.Click
        genuBackgroundImageIndex = enuColorIndex.ColorYellow
        SetBackGround()
    End Sub

    Private Sub mnuBGColorBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBGColorBlue.Click
        genuBackgroundImageIndex = enuColorIndex.ColorBlue
        SetBackGround()
    End Sub
    Private Sub frmMain_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        ' Move fires repeatedly while the window is dragged, so the position is saved on every
        ' move; not while the start (Load) has yet to restore the saved one.
        If Not gblnIsInitializing Then SaveFormPosition(Me, False)
    End Sub

    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' At the end of a resize the position is saved with True, while the Move handler passes
        ' False.
        SaveFormPosition(Me, True)
    End Sub
End Class
