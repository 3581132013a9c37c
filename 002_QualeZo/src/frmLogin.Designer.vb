<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmLogin
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents txtPassword As System.Windows.Forms.TextBox
    Public WithEvents cboLoginIP As System.Windows.Forms.ComboBox
    Public WithEvents txtUserName As System.Windows.Forms.TextBox
    Public WithEvents lblSiteIP As System.Windows.Forms.Label
    Public WithEvents imgGears As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.cmdLogin = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.cboLoginIP = New System.Windows.Forms.ComboBox()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.lblSiteIP = New System.Windows.Forms.Label()
        Me.lblLoginResult = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.imgGears = New System.Windows.Forms.PictureBox()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgGears, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdLogin
        '
        Me.cmdLogin.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.cmdLogin.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLogin.Enabled = False
        Me.cmdLogin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLogin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLogin.Location = New System.Drawing.Point(200, 152)
        Me.cmdLogin.Name = "cmdLogin"
        Me.cmdLogin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLogin.Size = New System.Drawing.Size(76, 24)
        Me.cmdLogin.TabIndex = 5
        Me.cmdLogin.Tag = "OK"
        Me.cmdLogin.Text = "&Login"
        Me.cmdLogin.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(280, 152)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(76, 24)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Tag = "Cancel"
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.ForeColor = System.Drawing.Color.Gray
        Me.txtPassword.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPassword.Location = New System.Drawing.Point(11, 128)
        Me.txtPassword.MaxLength = 255
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.ReadOnly = True
        Me.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassword.Size = New System.Drawing.Size(345, 20)
        Me.txtPassword.TabIndex = 4
        Me.txtPassword.Text = "Enter your password"
        '
        'cboLoginIP
        '
        Me.cboLoginIP.BackColor = System.Drawing.SystemColors.Window
        Me.cboLoginIP.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLoginIP.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLoginIP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLoginIP.Location = New System.Drawing.Point(11, 72)
        Me.cboLoginIP.Name = "cboLoginIP"
        Me.cboLoginIP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboLoginIP.Size = New System.Drawing.Size(347, 22)
        Me.cboLoginIP.TabIndex = 0
        '
        'txtUserName
        '
        Me.txtUserName.AcceptsReturn = True
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserName.Enabled = False
        Me.txtUserName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.ForeColor = System.Drawing.Color.Gray
        Me.txtUserName.Location = New System.Drawing.Point(11, 104)
        Me.txtUserName.MaxLength = 255
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.ReadOnly = True
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(345, 20)
        Me.txtUserName.TabIndex = 2
        Me.txtUserName.Text = "Enter your username"
        '
        'lblSiteIP
        '
        Me.lblSiteIP.BackColor = System.Drawing.Color.Transparent
        Me.lblSiteIP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSiteIP.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSiteIP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSiteIP.Location = New System.Drawing.Point(8, 56)
        Me.lblSiteIP.Name = "lblSiteIP"
        Me.lblSiteIP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSiteIP.Size = New System.Drawing.Size(73, 17)
        Me.lblSiteIP.TabIndex = 7
        Me.lblSiteIP.Text = "Site IP:"
        '
        'lblLoginResult
        '
        Me.lblLoginResult.AutoSize = True
        Me.lblLoginResult.BackColor = System.Drawing.Color.Transparent
        Me.lblLoginResult.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLoginResult.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoginResult.ForeColor = System.Drawing.Color.Black
        Me.lblLoginResult.Location = New System.Drawing.Point(12, 20)
        Me.lblLoginResult.Name = "lblLoginResult"
        Me.lblLoginResult.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoginResult.Size = New System.Drawing.Size(193, 14)
        Me.lblLoginResult.TabIndex = 7
        Me.lblLoginResult.Text = "Select Site and Enter Your Credentials:"
        '
        'picLogo
        '
        Me.picLogo.BackgroundImage = Global.QualeZo.My.Resources.Resources.ixdara_logo_primary_pos_2color_highres_cropped
        Me.picLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picLogo.Image = Global.QualeZo.My.Resources.Resources.Ixdara_logotype_black_rgb
        Me.picLogo.Location = New System.Drawing.Point(61, 182)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(215, 50)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLogo.TabIndex = 10
        Me.picLogo.TabStop = False
        '
        'imgGears
        '
        Me.imgGears.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgGears.Image = CType(resources.GetObject("imgGears.Image"), System.Drawing.Image)
        Me.imgGears.Location = New System.Drawing.Point(310, 8)
        Me.imgGears.Name = "imgGears"
        Me.imgGears.Size = New System.Drawing.Size(48, 48)
        Me.imgGears.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgGears.TabIndex = 8
        Me.imgGears.TabStop = False
        '
        'frmLogin
        '
        Me.AcceptButton = Me.cmdLogin
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(365, 235)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.cmdLogin)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.cboLoginIP)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.lblLoginResult)
        Me.Controls.Add(Me.lblSiteIP)
        Me.Controls.Add(Me.imgGears)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(376, 310)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "Login"
        Me.Text = "Login"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgGears, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdLogin As Button
    Friend WithEvents picLogo As PictureBox
    Public WithEvents lblLoginResult As Label
#End Region
End Class
