' A custom message box form that picks a background from the icon kind, lays out its buttons, and
' animates its own height open and closed with two timers. Load sets the height to 13 and starts
' tmrOpen, which grows the form 13 pixels a tick up to 184. The close picture and every button
' start tmrClose, which shrinks the form 13 a tick and then closes it. setMsg fills the text and
' the layout. The title label and title panel drag the form, and mouse and focus events swap the
' images on the close picture and the buttons.
Imports System.Windows.Forms

Public Class frmBELTERIXMsgBox
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Drives the shrink-and-close animation; pbClose_Click and cmd_Click enable it.
    ''' </summary>
    Dim WithEvents tmrClose As New Timer
    Dim WithEvents tmrOpen As New Timer

    ''' <summary>
    ''' MessageBoxIcon.None and any unlisted icon fall back to the info background. Only the four
    ''' button layouts below are handled, and every other value gets the OK-only layout.
    ''' </summary>
    Public Sub setMsg(ByVal Message As String, ByVal Title As String, Optional ByVal Butt As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal MBIcon As MessageBoxIcon = MessageBoxIcon.Information)
        Select Case MBIcon
            Case MessageBoxIcon.Error
                Me.BackgroundImage = My.Resources.ErrorBackground
            Case MessageBoxIcon.Information
                Me.BackgroundImage = My.Resources.InfoBackground
            Case MessageBoxIcon.None
                Me.BackgroundImage = My.Resources.InfoBackground
            Case MessageBoxIcon.Question
                Me.BackgroundImage = My.Resources.QuestionBackground
            Case MessageBoxIcon.Warning
                Me.BackgroundImage = My.Resources.WarningBackground
            Case Else
                Me.BackgroundImage = My.Resources.InfoBackground
        End Select

        Select Case Butt
            Case MessageBoxButtons.OK
                ' With a single button, OK takes Cancel's spot.
                Me.cmdOK.Location = Me.cmdCancel.Location
                Me.cmdOK.Visible = True
                Me.cmdYes.Visible = False
                Me.cmdNo.Visible = False
                Me.cmdCancel.Visible = False
            Case MessageBoxButtons.OKCancel
                Me.cmdOK.Location = New System.Drawing.Point(332, 123)
                Me.cmdOK.Visible = True
                Me.cmdYes.Visible = False
                Me.cmdNo.Visible = False
                Me.cmdCancel.Visible = True
            Case MessageBoxButtons.YesNo
                ' Yes takes the spot OK uses in OKCancel, and No moves into Cancel's slot beside
                ' it.
                Me.cmdYes.Location = New System.Drawing.Point(332, 123)
                Me.cmdYes.Visible = True
                Me.cmdNo.Location = Me.cmdCancel.Location
                Me.cmdNo.Visible = True
                Me.cmdOK.Visible = False
                Me.cmdCancel.Visible = False
            Case MessageBoxButtons.YesNoCancel
                ' With three buttons, Yes and No take fixed spots at x 206 and 332, and Cancel
                ' keeps its own location.
                Me.cmdYes.Location = New System.Drawing.Point(206, 123)
                Me.cmdYes.Visible = True
                Me.cmdNo.Location = New System.Drawing.Point(332, 123)
                Me.cmdNo.Visible = True
                Me.cmdOK.Visible = False
                Me.cmdCancel.Visible = True
            Case Else
                Me.cmdOK.Location = Me.cmdCancel.Location
                Me.cmdOK.Visible = True
                Me.cmdYes.Visible = False
                Me.cmdNo.Visible = False
                Me.cmdCancel.Visible = False
        End Select
        Me.lblTitle.Text = Title
        Me.lblMessage.Text = Message
        ' Refresh repaints at once so the new background, buttons and text show immediately.
        Me.Refresh()
    End Sub

    Private Sub frmBELTERIXMsgBox_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        tmrClose.Interval = 5
        tmrOpen.Interval = 5
        ' Starting at 13 means each open tick adds 13 until the height passes 184.
        Me.Height = 13
        Me.Focus()
        Me.tmrOpen.Enabled = True
    End Sub

    Private Sub pnlTitleBar_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseDown
        modCommonGlobal.ReleaseCapture()
        ' WM_NCLBUTTONDOWN on HTCAPTION makes Windows drag this borderless form as if its caption
        ' were pressed. ReleaseCapture must come first because the panel holds the
        ' mouse capture after MouseDown.
        modCommonGlobal.SendMessage(Me.Handle.ToInt32, WM_NCLBUTTONDOWN, HTCAPTION, 0)
    End Sub

    Private Sub pnlTitleBar_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pnlTitleBar.MouseMove
        ' Moving over the title bar restores the close picture's normal image, index 0. Index 1 is
        ' the hover image and index 2 the pressed image.
        pbClose.Image = ImlClose.Images(0)
    End Sub

    Private Sub pbClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pbClose.Click
        ' Stopping tmrOpen first keeps the two timers from fighting over Height if the box is
        ' closed mid-opening.
        Me.tmrOpen.Enabled = False
        Me.tmrClose.Enabled = True
    End Sub

    Private Sub pbClose_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pbClose.MouseDown
        pbClose.Image = ImlClose.Images(2)
    End Sub

    Private Sub pbClose_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pbClose.MouseMove
        pbClose.Image = ImlClose.Images(1)
    End Sub

    Private Sub pbClose_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pbClose.MouseUp
        pbClose.Image = ImlClose.Images(1)
    End Sub

    Private Sub tmrClose_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrClose.Tick
        ' From 184 the height runs 171, 158, … down to 2 over 14 ticks. The next tick sees 2 < 13
        ' and closes the form.
        If Me.Height < 13 Then
            Me.tmrClose.Enabled = False
            Me.Close()
        Else
            Me.Height = Me.Height - 13
        End If
    End Sub

    Private Sub tmrOpen_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrOpen.Tick
        ' From 13 the height climbs to 182, then to 195. The next tick sees 195 > 184 and clamps
        ' it back to 184.
        If Me.Height > 184 Then
            Me.tmrOpen.Enabled = False
            Me.Height = 184
        Else
            Me.Height = Me.Height + 13
        End If
    End Sub

    Private Sub lblTitle_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblTitle.MouseDown
        ' The label gets its own mouse events, so it repeats the title-bar drag.
        modCommonGlobal.ReleaseCapture()
        modCommonGlobal.SendMessage(Me.Handle.ToInt32, WM_NCLBUTTONDOWN, HTCAPTION, 0)
    End Sub

    Private Sub lblTitle_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblTitle.MouseMove
        pbClose.Image = ImlClose.Images(0)
    End Sub

    Private Sub cmd_MouseEnter(sender As Object, e As EventArgs) Handles cmdOK.MouseEnter, cmdCancel.MouseEnter, cmdYes.MouseEnter, cmdNo.MouseEnter
        Dim cmd As Button = sender
        ' The gcintImage constants are indexes into each button's image list.
        cmd.ImageIndex = gcintImageMouseEnter
    End Sub
    Private Sub cmd_MouseLeave(sender As Object, e As EventArgs) Handles cmdOK.MouseLeave, cmdCancel.MouseLeave, cmdYes.MouseLeave, cmdNo.MouseLeave
        Dim cmd As Button = sender

        ' A focused button keeps its focus image rather than the normal one.
        If cmd.Focused Then
            cmd.ImageIndex = gcintImageFocused
        Else
            cmd.ImageIndex = gcintImageEnabled
        End If


    End Sub
    Private Sub cmd_Click(sender As Object, e As EventArgs) Handles cmdOK.Click, cmdCancel.Click, cmdYes.Click, cmdNo.Click
        ' Every button, whatever its kind, starts the same shrink-and-close animation.
        tmrClose.Enabled = True
    End Sub

    Private Sub cmd_GotFocus(sender As Object, e As EventArgs) Handles cmdOK.GotFocus, cmdCancel.GotFocus, cmdYes.GotFocus, cmdNo.GotFocus
        Dim cmd As Button = sender
        cmd.ImageIndex = gcintImageFocused
    End Sub

    Private Sub cmd_LostFocus(sender As Object, e As EventArgs) Handles cmdOK.LostFocus, cmdCancel.LostFocus, cmdYes.LostFocus, cmdNo.LostFocus
        Dim cmd As Button = sender
        ' Losing focus shows the enabled image even while the pointer is still over the button.
        cmd.ImageIndex = gcintImageEnabled
    End Sub


End Class
