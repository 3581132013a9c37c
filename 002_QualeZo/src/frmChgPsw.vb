' Dialog that lets the signed-in user change a password. It reads the user name from the shared
' credential document gCredential and checks the new password locally. It then builds a
' passwdConfig XML request holding the old and new values and sends it through
' SaveXMLtoSiteController under the "changepasswd" name. While empty, the three text boxes show
' gray italic prompts, and the Enter and Leave handlers swap each box between its prompt and
' masked input. mblnForceChange is set by Cancel, by a successful submit and by a refused retry,
' and is exposed through ForceChange.
Imports System.Xml

Public Class frmChgPsw
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Placeholder prompts. The Enter helpers compare the box text against these exact strings to
    ''' tell a prompt from typed input, so changing one changes both what is shown and how it is
    ''' detected.
    ''' </summary>
    Const mcstrEnterPW As String = "Enter your old password"
    Const mcstrEnterNewPW As String = "Enter your new password"
    Const mcstrConfirmNewPW As String = "Confirm your new password"

    ''' <summary>
    ''' True while the user must still change the password. It is cleared only by a successful save,
    ''' or by a Cancel where the credential does not show an expired password.
    ''' </summary>
    Private mblnForceChange As Boolean = False

    ''' <summary>
    ''' Setting True also replaces the header label with the expiry message. Setting False leaves
    ''' the label as it was.
    ''' </summary>
    Public Property ForceChange() As Boolean
        Get
            ForceChange = mblnForceChange
        End Get
        Set(ByVal Value As Boolean)
            mblnForceChange = Value
            If mblnForceChange Then
                lblMessage.Text = "Your password has expired. Please enter a new one:"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds the request document in the shape shown below and returns it as a string. After
    ''' reporting any error through ProcessException it returns an empty string instead.
    ''' </summary>
    Private Function CreateUpdateXML() As String
        '<?xml version="1.0" encoding="UTF-8"?>
        '<domain:passwdConfig xmlns:domain="urn:belterix-sapphire:np.domain.2001-07-01">
        '	<user name="username">
        '		<passwd oldValue="password1" newValue="password2" />
        '	</user>
        '</domain:passwdConfig>

        Dim xmlPI As XmlProcessingInstruction = Nothing
        Dim xmlPassConfig As XmlNode = Nothing
        Dim xmlUser As XmlNode = Nothing
        Dim xmlPass As XmlNode = Nothing
        Dim xmlName As XmlAttribute = Nothing
        Dim xmlOld As XmlAttribute = Nothing
        Dim xmlNew As XmlAttribute = Nothing

        Dim xmlData As New XmlDocument            'create the xml objects

        Try
            ' The declaration is added as a processing instruction, so it comes first in OuterXml,
            ' ahead of the root element.
            xmlPI = xmlData.CreateProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            xmlData.AppendChild(xmlPI)

            ' The prefixed name together with the URN puts the root in that namespace under the
            ' domain prefix. user and passwd are created with no namespace, matching the sample.
            xmlPassConfig = xmlData.CreateNode(XmlNodeType.Element, "domain:passwdConfig", "urn:belterix-sapphire:np.domain.2001-07-01")
            xmlUser = xmlData.CreateNode(XmlNodeType.Element, "user", "")
            xmlPass = xmlData.CreateNode(XmlNodeType.Element, "passwd", "")
            xmlName = xmlData.CreateNode(XmlNodeType.Attribute, "name", "")
            ' Same lookup as in the form's Load: the name attribute of the first user element
            ' under the credential root, resolved with the shared namespace manager. A missing
            ' node raises an exception, which ends in the Catch below.
            xmlName.Value = gCredential.SelectSingleNode("*/user", gNSMgrCredential).Attributes.GetNamedItem("name").InnerText
            xmlUser.Attributes.SetNamedItem(xmlName)

            xmlOld = xmlData.CreateNode(XmlNodeType.Attribute, "oldValue", "")
            ' Old and new values are taken from the text boxes exactly as typed, with no trimming
            ' here.
            xmlOld.Value = txtPwd.Text
            xmlPass.Attributes.SetNamedItem(xmlOld)
            xmlNew = xmlData.CreateNode(XmlNodeType.Attribute, "newValue", "")
            xmlNew.Value = txtNewPwd.Text
            xmlPass.Attributes.SetNamedItem(xmlNew)

            ' Children are linked bottom-up, and the root is attached to the document last, so
            ' OuterXml serializes the complete tree.
            xmlUser.AppendChild(xmlPass)
            xmlPassConfig.AppendChild(xmlUser)
            xmlData.AppendChild(xmlPassConfig)

            CreateUpdateXML = xmlData.OuterXml

        Catch ex As Exception
            CreateUpdateXML = ""
            ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")

        Finally
            xmlPI = Nothing
            xmlPass = Nothing
            xmlUser = Nothing
            xmlNew = Nothing
            xmlOld = Nothing
            xmlName = Nothing
            xmlPassConfig = Nothing
            xmlData = Nothing
        End Try
    End Function

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' On Cancel the forced flag is recomputed from the credential. It stays True only when the
        ' passwd expire attribute is true and the days attribute is zero or less. For example,
        ' expire true with days 0 gives True, and with days 5 gives False.
        If gCredential.SelectSingleNode("//passwd/@expire", gNSMgrCredential).InnerText Then
            If gCredential.SelectSingleNode("//passwd/@days", gNSMgrCredential).InnerText <= 0 Then
                mblnForceChange = True
            Else
                mblnForceChange = False
            End If
        Else
            mblnForceChange = False
        End If
        txtPwd.Text = ""
        txtNewPwd.Text = ""
        txtConfirmPwd.Text = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the password rules as text only. The submit handler itself checks just the length and
    ''' the confirmation match.
    ''' </summary>
    Private Sub cmdPwdGuide_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPwdGuide.Click
        DisplayMessage("-- An Administrator can change your password at any time." & gcstrCrLf & _
            "-- Passwords must be at least seven (7) characters in length and contain at least one (1) digit and one (1) letter and must not contain leading or trailing space(s)." & gcstrCrLf & _
            "-- Passwords expire at least every 90 days (maybe more frequently, depending on configuration.)" & gcstrCrLf & _
            "-- You cannot reuse your last four passwords." & gcstrCrLf & _
            "-- If an invalid password is entered multiple consecutive times, your user account is temporarily inactivated." & gcstrCrLf & _
            "-- The Administrator can assign a password so that you can log on immediately" & gcstr2CrLf & _
            "Important Note: When selecting a password please keep the Ruby/Topaz keyboard in mind. It is easier to enter uppercase letters and numbers on the Ruby/Topaz keyboards. Entering lowercase letters and special characters will require the cashier to perform extra steps.", _
            "Password Guidelines", MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing)
    End Sub

    Private Sub cmdSubmit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSubmit.Click
        Dim xmlUpdate As XmlDocument = Nothing
        Try

            ' Length bounds are inclusive, 7 to 255. A 6-character password is rejected, 7 and 255
            ' pass, and 256 is rejected. The digit, letter and space rules are not checked here.
            If txtNewPwd.Text.Length < 7 OrElse txtNewPwd.Text.Length > 255 Then
                DisplayMessage("Invalid Password." & gcstrCrLf & "Please check password guidelines.", _
                        "Invalid Password", MessageBoxButtons.OK, MessageBoxIcon.Warning, Nothing)
                Exit Sub
            End If

            ' This is an exact, case-sensitive comparison. Like the length check, it returns
            ' without touching the text boxes, so the user can correct the entry.
            If txtNewPwd.Text <> txtConfirmPwd.Text Then
                DisplayMessage("New and confirmation passwords do not match.", _
                        "Password Error", MessageBoxButtons.OK, MessageBoxIcon.Warning, Nothing)
                Exit Sub
            End If

            'create the xml document with the new settings
            xmlUpdate = New XmlDocument
            ' If CreateUpdateXML failed it returns an empty string, and LoadXml then throws, which
            ' lands in the general Catch below.
            xmlUpdate.LoadXml(CreateUpdateXML)

            'send to the server
            If SaveXMLtoSiteController(xmlUpdate, "changepasswd") Then
                'accept and close
                DisplayMessage("Data Successfully Saved", "Site Controller", MessageBoxButtons.OK, MessageBoxIcon.Information, Nothing)
                ' Only a True result from the save clears the flag and closes the form. A False
                ' result leaves the dialog open with its fields unchanged.
                mblnForceChange = False
                txtPwd.Text = ""
                txtNewPwd.Text = ""
                txtConfirmPwd.Text = ""
                Me.Close()
            End If

        Catch ex As FaultException
            ' A fault from the save is shown as a refused new password. The fields are cleared and
            ' their prompts restored, then the user either retries (form stays shown) or gives up,
            ' which hides the form with the change still forced.
            Dim response As DialogResult = DisplayMessage(ex.Message & gcstr2CrLf & "Do you wish to try again?", _
                "Invalid New Password", MessageBoxButtons.YesNo, MessageBoxIcon.Stop, Nothing)
            txtPwd.Text = ""
            txtNewPwd.Text = ""
            txtConfirmPwd.Text = ""
            OldPasswordLeave()
            NewPasswordLeave()
            ConfirmPasswordLeave()
            If response = DialogResult.No Then
                mblnForceChange = True
                Me.Hide()
            Else
                Me.Show()
            End If
        Catch ex As Exception
            ' Any other error clears the fields without restoring the prompts. A prompt returns
            ' only after that box gets focus and loses it again while empty.
            txtPwd.Text = ""
            txtNewPwd.Text = ""
            txtConfirmPwd.Text = ""
            ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Fills the user name label and empties all three boxes, so the Leave helpers then turn each
    ''' box into its gray prompt.
    ''' </summary>
    Private Sub frmChgPsw_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            lblUserName.Text = gCredential.SelectSingleNode("*/user", gNSMgrCredential).Attributes.GetNamedItem("name").InnerText
            txtPwd.Text = ""
            txtNewPwd.Text = ""
            txtConfirmPwd.Text = ""
            OldPasswordLeave()
            NewPasswordLeave()
            ConfirmPasswordLeave()
        Catch ex As Exception
            ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' These six Enter and Leave handlers only forward to the helpers below, so the same prompt
    ''' logic can also run from Load and from the fault handler.
    ''' </summary>
    Private Sub txtConfirmPwd_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtConfirmPwd.Leave
        ConfirmPasswordLeave()
    End Sub

    Private Sub txtNewPwd_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNewPwd.Leave
        NewPasswordLeave()
    End Sub

    Private Sub txtPwd_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPwd.Leave
        OldPasswordLeave()
    End Sub

    Private Sub txtConfirmPwd_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtConfirmPwd.Enter
        ConfirmPasswordEnter()
    End Sub

    Private Sub txtNewPwd_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNewPwd.Enter
        NewPasswordEnter()
    End Sub

    Private Sub txtPwd_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPwd.Enter
        OldPasswordEnter()
    End Sub

    ''' <summary>
    ''' An empty box becomes read-only and unmasked and shows the prompt in gray italic. A box that
    ''' holds typed text is left alone.
    ''' </summary>
    Private Sub OldPasswordLeave()
        If txtPwd.Text = "" Then
            With txtPwd
                .ReadOnly = True
                .PasswordChar = ""
                .Text = mcstrEnterPW
                .Font = New System.Drawing.Font("Arial", 8, FontStyle.Italic)
                .ForeColor = Drawing.Color.Gray
            End With
        End If
    End Sub
    ''' <summary>
    ''' Undoes OldPasswordLeave only when the box still holds the prompt text, leaving an editable,
    ''' masked box in black regular type. Otherwise the typed value is kept.
    ''' </summary>
    Private Sub OldPasswordEnter()
        If txtPwd.Text = mcstrEnterPW Then
            With txtPwd
                .ReadOnly = False
                .Text = ""
                .PasswordChar = "*"
                .ForeColor = Drawing.Color.Black
                .Font = New Font("Arial", 8, FontStyle.Regular)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same placeholder pattern as the old-password box, keyed on mcstrEnterNewPW.
    ''' </summary>
    Private Sub NewPasswordLeave()
        If txtNewPwd.Text = "" Then
            With txtNewPwd
                .ReadOnly = True
                .PasswordChar = ""
                .Text = mcstrEnterNewPW
                .Font = New System.Drawing.Font("Arial", 8, FontStyle.Italic)
                .ForeColor = Drawing.Color.Gray
            End With
        End If
    End Sub
    Private Sub NewPasswordEnter()
        If txtNewPwd.Text = mcstrEnterNewPW Then
            With txtNewPwd
                .ReadOnly = False
                .Text = ""
                .PasswordChar = "*"
                .ForeColor = Drawing.Color.Black
                .Font = New Font("Arial", 8, FontStyle.Regular)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same pattern again, keyed on mcstrConfirmNewPW.
    ''' </summary>
    Private Sub ConfirmPasswordLeave()
        If txtConfirmPwd.Text = "" Then
            With txtConfirmPwd
                .ReadOnly = True
                .PasswordChar = ""
                .Text = mcstrConfirmNewPW
                .Font = New System.Drawing.Font("Arial", 8, FontStyle.Italic)
                .ForeColor = Drawing.Color.Gray
            End With
        End If
    End Sub
    Private Sub ConfirmPasswordEnter()
        If txtConfirmPwd.Text = mcstrConfirmNewPW Then
            With txtConfirmPwd
                .ReadOnly = False
                .Text = ""
                .PasswordChar = "*"
                .ForeColor = Drawing.Color.Black
                .Font = New Font("Arial", 8, FontStyle.Regular)
            End With
        End If
    End Sub

End Class
