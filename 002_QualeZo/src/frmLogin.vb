' Runs the login dialog: it restores saved site addresses and the last user name from the current
' user's registry hive, sends a "validate" request through the shared gHttpConn object, and loads
' the reply into the global gCredential document. cmdLogin_Click saves any new site address, calls
' Login, and then reads gblnLoggedIn and the gHttpConn fields that Login set. Expired passwords
' are handled inside Login, either by launching a separate program or by showing frmChgPsw. The
' user-name and password boxes show gray hint text when empty, and Login treats that hint text as
' no input.
Imports Microsoft.Win32
Imports System.Runtime.ExceptionServices
Imports System.Xml

Public Class frmLogin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the registry in a fixed order: MSPWCPath, the IPList values, Username, then LastIP.
    ''' The single clsRegistry object is reused, so each SectionKey must be set before the ValueKey
    ''' reads under it.
    ''' </summary>
    Private Sub frmLogin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim objReg As New QualeZo.clsRegistry
        Dim strValueNames() As String = Nothing
        Dim intValueNameCount As Integer
        Dim strPrevLoginIP As String

        Try

            gblnSSL = True

            'Get the MSPWC path from the registry
            objReg.ClassKey = RegistryHive.CurrentUser
            objReg.SectionKey = gstrCommonKey
            objReg.ValueKey = "MSPWCPath"
            ' gstrMSPWCPath is changed only when the value exists, so any path it already held
            ' stays when the registry has none.
            If objReg.ValueExists() Then
                gstrMSPWCPath = objReg.KeyStringValue
            End If

            'Get site list and add it to combo box
            ' Open the key.
            objReg.SectionKey = gstrCommonKey & "\IPList"
            ' EnumerateValues fills the name array and count, and each value's string becomes a
            ' combo item in the order returned. These are the IP0, IP1... values written by
            ' cmdLogin_Click.
            objReg.EnumerateValues(strValueNames, intValueNameCount)
            For i = 0 To intValueNameCount - 1
                ' Read the value from disk.
                objReg.ValueKey = strValueNames(i)
                cboLoginIP.Items.Add(objReg.KeyStringValue)
            Next

            'Get last ip and user ID from registry and fill in on screen

            objReg.SectionKey = gstrCommonKey
            objReg.ValueKey = "Username"
            'if exists
            If objReg.ValueExists() Then
                txtUserName.Text = objReg.KeyStringValue
            End If

            ' LastIP is read without a ValueExists check, so whatever KeyStringValue returns for a
            ' missing value becomes the combo text.
            objReg.ValueKey = "LastIP"
            txtPassword.Text = ""
            strPrevLoginIP = objReg.KeyStringValue
            cboLoginIP.Text = strPrevLoginIP

            ' A stored name of "Unknown" counts as no saved login and clears both fields; any
            ' other non-empty name gets the normal editable style.
            If txtUserName.Text = "Unknown" Then
                txtUserName.Text = ""
                cboLoginIP.Text = ""
            ElseIf txtUserName.Text <> "" Then
                txtUserName.ReadOnly = False
                txtUserName.ForeColor = Color.Black
                txtUserName.Font = New System.Drawing.Font("Arial", 8, FontStyle.Regular)
            End If

            ' These run after the fields are filled. An empty user name gets the hint, and the
            ' password was just blanked, so the password box always starts with its hint.
            UserNameLeave()
            PasswordLeave()

            cboLoginIP.Focus()

        Catch ex As Exception
            ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the site list, runs Login, and on success copies connection state into globals and
    ''' persists Username and LastIP. A FaultException skips Close and keeps the dialog open for
    ''' another try.
    ''' </summary>
    Private Sub cmdLogin_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdLogin.Click
        Dim i As Integer = 0             'loop variable
        Dim intIPFieldsWritten As Integer = 0       'index into IP list to write out
        Dim blnIPInList As Boolean = False          'flag for IP address already in the list
        Dim objRegistry As New clsRegistry

        Try

            blnIPInList = False

            objRegistry.ClassKey = RegistryHive.CurrentUser

            'Add IP to list and rewrite the list
            Cursor = Cursors.WaitCursor

            'see if IP is already in the list
            For i = 0 To cboLoginIP.Items.Count - 1
                ' Uses an exact, case-sensitive comparison, so "host" and "Host " are different
                ' entries and both get stored.
                If cboLoginIP.Items(i).ToString = cboLoginIP.Text Then
                    blnIPInList = True
                End If
            Next

            If blnIPInList = False Then
                'add it to the list
                cboLoginIP.Items.Add(cboLoginIP.Text)

                'write out the list to the registry
                objRegistry.SectionKey = gstrCommonKey & "\IPList"
                ' Deleting and recreating the key removes stale values before the renumbering. For
                ' example, items "a", "", "b" are written as IP0=a and IP1=b, because empty
                ' entries are skipped and intIPFieldsWritten only counts written ones.
                objRegistry.DeleteKey()
                objRegistry.CreateSectionKey()

                intIPFieldsWritten = 0
                For i = 0 To cboLoginIP.Items.Count - 1
                    If cboLoginIP.Items(i) IsNot Nothing AndAlso Not String.IsNullOrEmpty(cboLoginIP.Items(i).ToString) Then
                        objRegistry.ValueKey = "IP" & intIPFieldsWritten.ToString
                        objRegistry.KeyStringValue = cboLoginIP.Items(i).ToString
                        intIPFieldsWritten += 1
                    End If
                Next
            End If

            lblLoginResult.Text = "Logging in to " & cboLoginIP.Text & " as user " & txtUserName.Text

            ' Login leaves gblnLoggedIn False when the site is blank, a field is missing, or
            ' validation fails; it can also reset it to False after a password change.
            Login()
            If gblnLoggedIn Then
                gstrHostAddress = gHttpConn.SiteIP
                gstrUserName = gHttpConn.User
                gstrCookie = gHttpConn.Cookie
                ' The site folder is the cache path plus a file-name-safe form of the site name
                ' taken from the credential document.
                gstrSite = GetSite(gCredential)
                gstrSiteFolderName = gstrCachePath & MakeCorrectFileName(gstrSite, False)
                gstrStatus = "Connected"
                gstrConnectionInfo = gstrHostAddress & " (Secure)"

                'clear the password edit field
                txtPassword.Clear()

                'write all the stuff back to the registry
                'Set registry class key to HKEY_CURRENT_USER.
                objRegistry.ClassKey = RegistryHive.CurrentUser
                ' Username and LastIP are written only after a successful login, so a failed
                ' attempt keeps the previous values.
                objRegistry.SectionKey = gstrCommonKey
                objRegistry.ValueKey = "Username"
                objRegistry.KeyStringValue = txtUserName.Text
                objRegistry.ValueKey = "LastIP"
                objRegistry.KeyStringValue = cboLoginIP.Text

                'close the form with an OK result
                Me.DialogResult = System.Windows.Forms.DialogResult.OK

            Else
                'clear this
                gNSMgrCredential = Nothing
            End If

            ' Close runs on both branches, so a rejected or incomplete attempt that does not throw
            ' also closes the dialog.
            Me.Close()

        Catch fex As FaultException
            ' The server message is matched by lower-cased substring, so "Invalid Credential" and
            ' "invalid credentials" both pick the first text.
            If fex.Message.ToLower.Contains("invalid credential") Then
                DisplayMessage("Invalid User ID or Password. Please try again", "Invalid Credentials", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
            ElseIf fex.Message.ToLower.Contains("no credential") Then
                DisplayMessage("Your session has been closed by the server due to inactivity. Please log in again", "Not Logged In", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
            Else
                DisplayMessage(fex.Message, "Login Failed", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
            End If

            gblnLoggedIn = False
            ' Because the exception jumped past Close, the form stays open and focus goes to the
            ' password box for a retry.
            Me.Show()
            txtPassword.Focus()

        Catch ex As Exception
            ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Login checks the inputs, sets gHttpConn's site, user and password, and sends cmd=validate
    ''' with a 100000 timeout argument. It then loads the reply into gCredential and builds
    ''' gNSMgrCredential for the XPath queries. The Finally block always clears the password.
    ''' </summary>
    Private Sub Login()
        Dim changePassword As New frmChgPsw()
        Dim blnChangePass As Boolean = False

        Try
            gblnLoggedIn = False

            ' A blank or whitespace-only site returns at once and does nothing besides the Finally
            ' cleanup, leaving gblnLoggedIn False.
            If cboLoginIP.Text.Trim <> "" Then

                gHttpConn.CGIApplication = gHttpConn.CGIDefault
                gHttpConn.SiteIP = cboLoginIP.Text

                ' The hint text counts as empty, because UserNameLeave puts it into the box
                ' whenever the box is left blank.
                If txtUserName.Text = "" OrElse txtUserName.Text = "Enter your username" Then
                    DisplayMessage("Username required", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
                    Exit Sub
                Else
                    gHttpConn.User = txtUserName.Text
                End If

                If txtPassword.Text = "" OrElse txtPassword.Text = "Enter your password" Then
                    DisplayMessage("Password required", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
                    Exit Sub
                Else
                    gHttpConn.PassWd = txtPassword.Text
                End If

                'login
                gHttpConn.SetParam("cmd", "validate")
                gHttpConn.SSL = True
                ' A False return from GetData sets gblnLoggedIn to False and reports an invalid
                ' response, without a message box.
                If gHttpConn.GetData(100000) Then
                    'set credential with the validate output
                    gCredential.LoadXml(gHttpConn.getResponseXML())

                    If gblnDebugMode Then
                        ' In debug mode the raw validate reply overwrites Cred.xml in the debug
                        ' folder.
                        If System.IO.File.Exists(gstrDebugFilesPath & "Cred.xml") Then System.IO.File.Delete(gstrDebugFilesPath & "Cred.xml")
                        gHttpConn.Dom.Save(gstrDebugFilesPath & "Cred.xml")
                    End If

                    'Create the namespace manager
                    gNSMgrCredential = SetNamespace(gCredential)

                    gstrUserName = gHttpConn.User
                    gstrHostAddress = gHttpConn.SiteIP
                    gstrCookie = gHttpConn.Cookie

                    ' Set before the expiry checks; the password-change branches below can set it
                    ' back to False.
                    gblnLoggedIn = True

                    ' The expire attribute goes through CBool and days through CDbl. The password
                    ' counts as expired only when expire is true and days is 0 or less, for
                    ' example "-3". A missing attribute makes InnerText throw, which the general
                    ' Catch turns into a failed login.
                    If CBool(gCredential.SelectSingleNode("//passwd/@expire", gNSMgrCredential).InnerText) Then
                        If CDbl(gCredential.SelectSingleNode("//passwd/@days", gNSMgrCredential).InnerText) <= 0 Then
                            ' Yes means change on multiple sites through the external program; No
                            ' means change only on this site through frmChgPsw.
                            If MessageBox.Show("Your password has expired! Do you wish to change it on multiple sites, or just on this site?", "Password Expired", MessageBoxButtons.YesNo) = DialogResult.Yes Then

                                ' The program is looked up only when the registry gave no path. If
                                ' it is still not found, the user may fall back to a change on
                                ' this site only.
                                If String.IsNullOrEmpty(gstrMSPWCPath) Then gstrMSPWCPath = CheckForMSPWChange()
                                If String.IsNullOrEmpty(gstrMSPWCPath) Then
                                    If MessageBox.Show("The Multi-Site Password Change Program could not be found. Proceed with changing password just on this site?", "Program Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                                        blnChangePass = True
                                    End If
                                Else
                                    'release the credential
                                    Cursor = Cursors.WaitCursor
                                    ' The credential is released before the external program
                                    ' launches, so the user must log in again with the new
                                    ' password.
                                    gHttpConn.CGIApplication = gHttpConn.CGIDefault
                                    gHttpConn.ReleaseCredential()
                                    PasswordLeave()
                                    gblnLoggedIn = False
                                    Cursor = Cursors.Default
                                    DisplayMessage("Application will now open the multi-site password change application. Please change your password there. Afterwards, re-attempt your login with the new credentials.", "Notice", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Nothing)
                                    LaunchMSPWChange()
                                End If
                            Else
                                blnChangePass = True
                            End If

                            If blnChangePass Then
                                'Launch change password form
                                changePassword.ForceChange = True
                                changePassword.ShowDialog()
                                If changePassword.ForceChange Then
                                    Cursor = Cursors.WaitCursor
                                    gblnLoggedIn = False
                                    gHttpConn.CGIApplication = gHttpConn.CGIDefault
                                    gHttpConn.ReleaseCredential()
                                Else
                                    'Get the security credential
                                    gHttpConn.CGIApplication = gHttpConn.CGIDefault
                                    ' After a successful change, a ufunctionlist request replaces
                                    ' gCredential with its output and rebuilds the namespace
                                    ' manager.
                                    gHttpConn.SetParam("cmd", "ufunctionlist")
                                    If gHttpConn.GetData(100000) Then
                                        'set credential with UFunctionList output
                                        gCredential.LoadXml(gHttpConn.getResponseXML())

                                        'Create the namespace manager
                                        gNSMgrCredential = SetNamespace(gCredential)
                                    Else
                                        gblnLoggedIn = False

                                        'clear the password edit field
                                        txtPassword.Clear()
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    gblnLoggedIn = False
                    lblLoginResult.Text = "Invalid response from site controller"
                End If

            End If

        Catch fex As FaultException
            gblnLoggedIn = False
            ' Rethrows with the original stack so the FaultException handler in cmdLogin_Click can
            ' show the server's message.
            ExceptionDispatchInfo.Capture(fex).Throw()
        Catch ex As Exception
            gblnLoggedIn = False
            ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            ' The Finally block runs on every path, including the early Exit Sub. It restores the
            ' cursor, clears the password and puts the hint back, and disposes the change-password
            ' form created at the start even if it was never shown.
            Cursor = Cursors.Default
            'clear the password edit field
            txtPassword.Clear()
            PasswordLeave()
            changePassword.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The fields are enabled once the site text is non-empty; clearing the site does not disable
    ''' them again.
    ''' </summary>
    Private Sub cboLoginIP_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLoginIP.TextChanged

        If cboLoginIP.Text.Length > 0 Then
            txtUserName.Enabled = True
            txtPassword.Enabled = True
            cmdLogin.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Selects the whole user name on entry so typing replaces it.
    ''' </summary>
    Private Sub txtUserName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserName.Enter
        txtUserName.SelectionStart = 0
        txtUserName.SelectionLength = txtUserName.Text.Length
    End Sub

    Private Sub txtUserName_Click(sender As Object, e As EventArgs) Handles txtUserName.Click
        UserNameEnter()
    End Sub

    Private Sub txtUserName_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserName.Leave
        UserNameLeave()
    End Sub

    Private Sub txtPassword_Click(sender As Object, e As EventArgs) Handles txtPassword.Click
        PasswordEnter()
    End Sub

    Private Sub txtPassword_Leave(sender As Object, e As EventArgs) Handles txtPassword.Leave
        PasswordLeave()
    End Sub

    ''' <summary>
    ''' With the hint showing, PasswordChar is cleared so the hint is readable. ReadOnly stops
    ''' typing into the hint until PasswordEnter clears it.
    ''' </summary>
    Private Sub PasswordLeave()
        If txtPassword.Text = "" Then
            txtPassword.ReadOnly = True
            txtPassword.PasswordChar = Nothing
            txtPassword.Text = "Enter your password"

            txtPassword.Font = New System.Drawing.Font("Arial", 8, FontStyle.Italic)
            txtPassword.ForeColor = Color.Gray
        End If
    End Sub

    ''' <summary>
    ''' Acts only on the exact hint text. Click and GotFocus both call it, so the second call finds
    ''' real text and changes nothing.
    ''' </summary>
    Private Sub PasswordEnter()
        If txtPassword.Text = "Enter your password" Then
            txtPassword.ReadOnly = False
            txtPassword.Clear()
            txtPassword.PasswordChar = "*"c
            txtPassword.ForeColor = Color.Black
            txtPassword.Font = New System.Drawing.Font("Arial", 8, FontStyle.Regular)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors PasswordLeave for the user name, without masking.
    ''' </summary>
    Private Sub UserNameLeave()
        If txtUserName.Text = "" Then
            txtUserName.ReadOnly = True
            txtUserName.Text = "Enter your username"
            txtUserName.Font = New System.Drawing.Font("Arial", 8, FontStyle.Italic)
            txtUserName.ForeColor = Color.Gray
        End If
    End Sub

    ''' <summary>
    ''' Acts only on the exact hint, so a real user name is kept when the box is clicked or focused.
    ''' </summary>
    Private Sub UserNameEnter()
        If txtUserName.Text = "Enter your username" Then
            txtUserName.Text = ""
            txtUserName.ReadOnly = False
            txtUserName.ForeColor = Color.Black
            txtUserName.Font = New System.Drawing.Font("Arial", 8, FontStyle.Regular)
        End If
    End Sub

    ''' <summary>
    ''' GotFocus covers keyboard entry such as Tab, which does not raise Click.
    ''' </summary>
    Private Sub txtPassword_GotFocus(sender As Object, e As EventArgs) Handles txtPassword.GotFocus
        PasswordEnter()
    End Sub

    Private Sub txtUserName_GotFocus(sender As Object, e As EventArgs) Handles txtUserName.GotFocus
        UserNameEnter()
    End Sub

End Class
