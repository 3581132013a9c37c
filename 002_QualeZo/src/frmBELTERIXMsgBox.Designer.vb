<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBELTERIXMsgBox
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents pbClose As System.Windows.Forms.PictureBox
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents pnlTitleBar As System.Windows.Forms.Panel
    Public WithEvents ImlClose As System.Windows.Forms.ImageList
    Public WithEvents lblMessage As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBELTERIXMsgBox))
        Me.pnlTitleBar = New System.Windows.Forms.Panel()
        Me.pbClose = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.ImlClose = New System.Windows.Forms.ImageList(Me.components)
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.imlBackgrounds = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdNo = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.imlIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdYes = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.pnlTitleBar.SuspendLayout()
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTitleBar
        '
        Me.pnlTitleBar.BackColor = System.Drawing.SystemColors.Control
        Me.pnlTitleBar.BackgroundImage = CType(resources.GetObject("pnlTitleBar.BackgroundImage"), System.Drawing.Image)
        Me.pnlTitleBar.Controls.Add(Me.pbClose)
        Me.pnlTitleBar.Controls.Add(Me.lblTitle)
        Me.pnlTitleBar.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlTitleBar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlTitleBar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlTitleBar.Location = New System.Drawing.Point(7, 8)
        Me.pnlTitleBar.Name = "pnlTitleBar"
        Me.pnlTitleBar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlTitleBar.Size = New System.Drawing.Size(559, 24)
        Me.pnlTitleBar.TabIndex = 0
        '
        'pbClose
        '
        Me.pbClose.BackColor = System.Drawing.SystemColors.Control
        Me.pbClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pbClose.Image = CType(resources.GetObject("pbClose.Image"), System.Drawing.Image)
        Me.pbClose.Location = New System.Drawing.Point(512, 0)
        Me.pbClose.Name = "pbClose"
        Me.pbClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pbClose.Size = New System.Drawing.Size(41, 17)
        Me.pbClose.TabIndex = 1
        Me.pbClose.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(33, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(473, 17)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "Message"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ImlClose
        '
        Me.ImlClose.ImageStream = CType(resources.GetObject("ImlClose.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImlClose.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        ImlClose.Images.SetKeyName(0, "")
        ImlClose.Images.SetKeyName(1, "")
        ImlClose.Images.SetKeyName(2, "")
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMessage.Location = New System.Drawing.Point(80, 35)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMessage.Size = New System.Drawing.Size(486, 88)
        Me.lblMessage.TabIndex = 3
        Me.lblMessage.Text = "Label1"
        '
        'imlBackgrounds
        '
        Me.imlBackgrounds.ImageStream = CType(resources.GetObject("imlBackgrounds.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlBackgrounds.TransparentColor = System.Drawing.Color.Transparent
        Me.imlBackgrounds.Images.SetKeyName(0, "")
        Me.imlBackgrounds.Images.SetKeyName(1, "")
        Me.imlBackgrounds.Images.SetKeyName(2, "")
        Me.imlBackgrounds.Images.SetKeyName(3, "")
        Me.imlBackgrounds.Images.SetKeyName(4, "")
        '
        'cmdNo
        '
        Me.cmdNo.BackColor = System.Drawing.Color.Silver
        Me.cmdNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.cmdNo.FlatAppearance.BorderSize = 0
        Me.cmdNo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNo.ForeColor = System.Drawing.Color.White
        Me.cmdNo.ImageIndex = 1
        Me.cmdNo.ImageList = Me.imlBackgrounds
        Me.cmdNo.Location = New System.Drawing.Point(328, 123)
        Me.cmdNo.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Size = New System.Drawing.Size(103, 52)
        Me.cmdNo.TabIndex = 39
        Me.cmdNo.Text = "No"
        Me.cmdNo.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Silver
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.FlatAppearance.BorderSize = 0
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.Color.White
        Me.cmdCancel.ImageIndex = 1
        Me.cmdCancel.ImageList = Me.imlBackgrounds
        Me.cmdCancel.Location = New System.Drawing.Point(450, 123)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(103, 52)
        Me.cmdCancel.TabIndex = 40
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        Me.cmdCancel.Visible = False
        '
        'imlIcons
        '
        Me.imlIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imlIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.imlIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdYes
        '
        Me.cmdYes.BackColor = System.Drawing.Color.Silver
        Me.cmdYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.cmdYes.FlatAppearance.BorderSize = 0
        Me.cmdYes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdYes.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdYes.ForeColor = System.Drawing.Color.White
        Me.cmdYes.ImageIndex = 1
        Me.cmdYes.ImageList = Me.imlBackgrounds
        Me.cmdYes.Location = New System.Drawing.Point(206, 123)
        Me.cmdYes.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.Size = New System.Drawing.Size(103, 52)
        Me.cmdYes.TabIndex = 41
        Me.cmdYes.Text = "Yes"
        Me.cmdYes.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.Silver
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.FlatAppearance.BorderSize = 0
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.Color.White
        Me.cmdOK.ImageIndex = 1
        Me.cmdOK.ImageList = Me.imlBackgrounds
        Me.cmdOK.Location = New System.Drawing.Point(328, 123)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(103, 52)
        Me.cmdOK.TabIndex = 42
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'frmBELTERIXMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.InfoBackground
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(569, 184)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdYes)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdNo)
        Me.Controls.Add(Me.pnlTitleBar)
        Me.Controls.Add(Me.lblMessage)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBELTERIXMsgBox"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Message"
        Me.TopMost = True
        Me.pnlTitleBar.ResumeLayout(False)
        CType(Me.pbClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents imlBackgrounds As System.Windows.Forms.ImageList
	Friend WithEvents cmdNo As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents imlIcons As System.Windows.Forms.ImageList
	Friend WithEvents cmdYes As System.Windows.Forms.Button
	Friend WithEvents cmdOK As System.Windows.Forms.Button
#End Region 
End Class
