<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Friend Sub New()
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
	Friend ttToolTip As System.Windows.Forms.ToolTip
	Friend WithEvents chkForceArchive As System.Windows.Forms.CheckBox
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents lblTLogPath As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkForceArchive = New System.Windows.Forms.CheckBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblTLogPath = New System.Windows.Forms.Label
        Me.txtTlogDirName = New System.Windows.Forms.TextBox
        Me.cmdBrowseTLogPath = New System.Windows.Forms.Button
        Me.lblAppDataPath = New System.Windows.Forms.Label
        Me.lblUserDataPath = New System.Windows.Forms.Label
        Me.cmdBrowseUserDataPath = New System.Windows.Forms.Button
        Me.txtUserDirName = New System.Windows.Forms.TextBox
        Me.cmdViewAppDataPath = New System.Windows.Forms.Button
        Me.optDataPerUser = New System.Windows.Forms.RadioButton
        Me.optDataShared = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'chkForceArchive
        '
        Me.chkForceArchive.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.chkForceArchive.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkForceArchive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkForceArchive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkForceArchive.Location = New System.Drawing.Point(11, 204)
        Me.chkForceArchive.Name = "chkForceArchive"
        Me.chkForceArchive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkForceArchive.Size = New System.Drawing.Size(236, 18)
        Me.chkForceArchive.TabIndex = 25
        Me.chkForceArchive.Text = "Archive New Transactions at Log On"
        Me.chkForceArchive.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(312, 240)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(65, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(240, 240)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(65, 25)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblTLogPath
        '
        Me.lblTLogPath.BackColor = System.Drawing.Color.Transparent
        Me.lblTLogPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTLogPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTLogPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTLogPath.Location = New System.Drawing.Point(8, 1)
        Me.lblTLogPath.Name = "lblTLogPath"
        Me.lblTLogPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTLogPath.Size = New System.Drawing.Size(160, 19)
        Me.lblTLogPath.TabIndex = 28
        Me.lblTLogPath.Text = "Transaction Files Storage Path:"
        Me.lblTLogPath.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txtTlogDirName
        '
        Me.txtTlogDirName.AcceptsReturn = True
        Me.txtTlogDirName.BackColor = System.Drawing.SystemColors.Window
        Me.txtTlogDirName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTlogDirName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTlogDirName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTlogDirName.Location = New System.Drawing.Point(11, 23)
        Me.txtTlogDirName.MaxLength = 0
        Me.txtTlogDirName.Multiline = True
        Me.txtTlogDirName.Name = "txtTlogDirName"
        Me.txtTlogDirName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTlogDirName.Size = New System.Drawing.Size(310, 60)
        Me.txtTlogDirName.TabIndex = 26
        '
        'cmdBrowseTLogPath
        '
        Me.cmdBrowseTLogPath.Location = New System.Drawing.Point(325, 21)
        Me.cmdBrowseTLogPath.Name = "cmdBrowseTLogPath"
        Me.cmdBrowseTLogPath.Size = New System.Drawing.Size(57, 23)
        Me.cmdBrowseTLogPath.TabIndex = 29
        Me.cmdBrowseTLogPath.Text = "Browse"
        Me.cmdBrowseTLogPath.UseVisualStyleBackColor = True
        '
        'lblAppDataPath
        '
        Me.lblAppDataPath.BackColor = System.Drawing.Color.Transparent
        Me.lblAppDataPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAppDataPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppDataPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAppDataPath.Location = New System.Drawing.Point(8, 181)
        Me.lblAppDataPath.Name = "lblAppDataPath"
        Me.lblAppDataPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAppDataPath.Size = New System.Drawing.Size(160, 19)
        Me.lblAppDataPath.TabIndex = 30
        Me.lblAppDataPath.Text = "View Application Data Path:"
        '
        'lblUserDataPath
        '
        Me.lblUserDataPath.BackColor = System.Drawing.Color.Transparent
        Me.lblUserDataPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserDataPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserDataPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserDataPath.Location = New System.Drawing.Point(8, 84)
        Me.lblUserDataPath.Name = "lblUserDataPath"
        Me.lblUserDataPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserDataPath.Size = New System.Drawing.Size(160, 19)
        Me.lblUserDataPath.TabIndex = 31
        Me.lblUserDataPath.Text = "User Data Path:"
        Me.lblUserDataPath.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmdBrowseUserDataPath
        '
        Me.cmdBrowseUserDataPath.Location = New System.Drawing.Point(325, 104)
        Me.cmdBrowseUserDataPath.Name = "cmdBrowseUserDataPath"
        Me.cmdBrowseUserDataPath.Size = New System.Drawing.Size(57, 23)
        Me.cmdBrowseUserDataPath.TabIndex = 33
        Me.cmdBrowseUserDataPath.Text = "Browse"
        Me.cmdBrowseUserDataPath.UseVisualStyleBackColor = True
        '
        'txtUserDirName
        '
        Me.txtUserDirName.AcceptsReturn = True
        Me.txtUserDirName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserDirName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserDirName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserDirName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserDirName.Location = New System.Drawing.Point(11, 106)
        Me.txtUserDirName.MaxLength = 0
        Me.txtUserDirName.Multiline = True
        Me.txtUserDirName.Name = "txtUserDirName"
        Me.txtUserDirName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserDirName.Size = New System.Drawing.Size(310, 58)
        Me.txtUserDirName.TabIndex = 32
        '
        'cmdViewAppDataPath
        '
        Me.cmdViewAppDataPath.Location = New System.Drawing.Point(148, 177)
        Me.cmdViewAppDataPath.Name = "cmdViewAppDataPath"
        Me.cmdViewAppDataPath.Size = New System.Drawing.Size(57, 23)
        Me.cmdViewAppDataPath.TabIndex = 34
        Me.cmdViewAppDataPath.Text = "Browse"
        Me.cmdViewAppDataPath.UseVisualStyleBackColor = True
        '
        'optDataPerUser
        '
        Me.optDataPerUser.AutoSize = True
        Me.optDataPerUser.Checked = True
        Me.optDataPerUser.Location = New System.Drawing.Point(11, 230)
        Me.optDataPerUser.Name = "optDataPerUser"
        Me.optDataPerUser.Size = New System.Drawing.Size(103, 18)
        Me.optDataPerUser.TabIndex = 35
        Me.optDataPerUser.TabStop = True
        Me.optDataPerUser.Text = "Data is per User"
        Me.optDataPerUser.UseVisualStyleBackColor = True
        '
        'optDataShared
        '
        Me.optDataShared.AutoSize = True
        Me.optDataShared.Location = New System.Drawing.Point(11, 250)
        Me.optDataShared.Name = "optDataShared"
        Me.optDataShared.Size = New System.Drawing.Size(170, 18)
        Me.optDataShared.TabIndex = 36
        Me.optDataShared.Text = "Data is shared amongst users"
        Me.optDataShared.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(396, 274)
        Me.Controls.Add(Me.optDataShared)
        Me.Controls.Add(Me.optDataPerUser)
        Me.Controls.Add(Me.cmdViewAppDataPath)
        Me.Controls.Add(Me.cmdBrowseUserDataPath)
        Me.Controls.Add(Me.txtUserDirName)
        Me.Controls.Add(Me.lblUserDataPath)
        Me.Controls.Add(Me.lblAppDataPath)
        Me.Controls.Add(Me.cmdBrowseTLogPath)
        Me.Controls.Add(Me.txtTlogDirName)
        Me.Controls.Add(Me.chkForceArchive)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblTLogPath)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(171, 100)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtTlogDirName As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseTLogPath As System.Windows.Forms.Button
    Friend WithEvents lblAppDataPath As System.Windows.Forms.Label
    Friend WithEvents lblUserDataPath As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseUserDataPath As System.Windows.Forms.Button
    Friend WithEvents txtUserDirName As System.Windows.Forms.TextBox
    Friend WithEvents cmdViewAppDataPath As System.Windows.Forms.Button
    Friend WithEvents optDataPerUser As System.Windows.Forms.RadioButton
    Friend WithEvents optDataShared As System.Windows.Forms.RadioButton
#End Region 
End Class
