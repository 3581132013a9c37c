<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmException
	Inherits System.Windows.Forms.Form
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
	Public WithEvents txtStackTrace As System.Windows.Forms.TextBox
    Public WithEvents txtMessage As System.Windows.Forms.TextBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents imgGears As System.Windows.Forms.PictureBox
	Public WithEvents imgGear As System.Windows.Forms.PictureBox
	Public WithEvents imgTool As System.Windows.Forms.PictureBox
    Public WithEvents lblStackTrace As System.Windows.Forms.Label
    Public WithEvents lblMessage As System.Windows.Forms.Label
    Public WithEvents lblOtherInfo As System.Windows.Forms.Label
    Public WithEvents lbllblOtherInfo As System.Windows.Forms.Label
    Public WithEvents lblModule As System.Windows.Forms.Label
    Public WithEvents lbllblModule As System.Windows.Forms.Label
    Public WithEvents lblMethod As System.Windows.Forms.Label
    Public WithEvents lbllblMethod As System.Windows.Forms.Label
    Public WithEvents lblLinePOS As System.Windows.Forms.Label
    Public WithEvents lbllblInnerException As System.Windows.Forms.Label
    Public WithEvents lblLineNumber As System.Windows.Forms.Label
    Public WithEvents lbllblLineNumber As System.Windows.Forms.Label
    Public WithEvents imgExclamation As System.Windows.Forms.PictureBox
    Public WithEvents lblError As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmException))
        Me.txtStackTrace = New System.Windows.Forms.TextBox()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.imgGears = New System.Windows.Forms.PictureBox()
        Me.imgGear = New System.Windows.Forms.PictureBox()
        Me.imgTool = New System.Windows.Forms.PictureBox()
        Me.lblStackTrace = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblOtherInfo = New System.Windows.Forms.Label()
        Me.lbllblOtherInfo = New System.Windows.Forms.Label()
        Me.lblModule = New System.Windows.Forms.Label()
        Me.lbllblModule = New System.Windows.Forms.Label()
        Me.lblMethod = New System.Windows.Forms.Label()
        Me.lbllblMethod = New System.Windows.Forms.Label()
        Me.lblLinePOS = New System.Windows.Forms.Label()
        Me.lbllblInnerException = New System.Windows.Forms.Label()
        Me.lblLineNumber = New System.Windows.Forms.Label()
        Me.lbllblLineNumber = New System.Windows.Forms.Label()
        Me.imgExclamation = New System.Windows.Forms.PictureBox()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lblInnerException = New System.Windows.Forms.LinkLabel()
        Me.lbllblLinePOS = New System.Windows.Forms.Label()
        Me.lbllblSource = New System.Windows.Forms.Label()
        Me.txtSource = New System.Windows.Forms.TextBox()
        CType(Me.imgGears, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgGear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgExclamation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtStackTrace
        '
        Me.txtStackTrace.AcceptsReturn = True
        Me.txtStackTrace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStackTrace.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtStackTrace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStackTrace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStackTrace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStackTrace.Location = New System.Drawing.Point(10, 382)
        Me.txtStackTrace.MaxLength = 0
        Me.txtStackTrace.Multiline = True
        Me.txtStackTrace.Name = "txtStackTrace"
        Me.txtStackTrace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStackTrace.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtStackTrace.Size = New System.Drawing.Size(409, 81)
        Me.txtStackTrace.TabIndex = 16
        '
        'txtMessage
        '
        Me.txtMessage.AcceptsReturn = True
        Me.txtMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtMessage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMessage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMessage.Location = New System.Drawing.Point(10, 282)
        Me.txtMessage.MaxLength = 0
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMessage.Size = New System.Drawing.Size(409, 77)
        Me.txtMessage.TabIndex = 15
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(176, 469)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(74, 34)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'imgGears
        '
        Me.imgGears.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgGears.Image = CType(resources.GetObject("imgGears.Image"), System.Drawing.Image)
        Me.imgGears.Location = New System.Drawing.Point(368, 8)
        Me.imgGears.Name = "imgGears"
        Me.imgGears.Size = New System.Drawing.Size(48, 48)
        Me.imgGears.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgGears.TabIndex = 20
        Me.imgGears.TabStop = False
        '
        'imgGear
        '
        Me.imgGear.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgGear.Image = CType(resources.GetObject("imgGear.Image"), System.Drawing.Image)
        Me.imgGear.Location = New System.Drawing.Point(368, 8)
        Me.imgGear.Name = "imgGear"
        Me.imgGear.Size = New System.Drawing.Size(48, 48)
        Me.imgGear.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgGear.TabIndex = 21
        Me.imgGear.TabStop = False
        '
        'imgTool
        '
        Me.imgTool.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgTool.Image = CType(resources.GetObject("imgTool.Image"), System.Drawing.Image)
        Me.imgTool.Location = New System.Drawing.Point(368, 8)
        Me.imgTool.Name = "imgTool"
        Me.imgTool.Size = New System.Drawing.Size(48, 48)
        Me.imgTool.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgTool.TabIndex = 22
        Me.imgTool.TabStop = False
        '
        'lblStackTrace
        '
        Me.lblStackTrace.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblStackTrace.BackColor = System.Drawing.Color.Transparent
        Me.lblStackTrace.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStackTrace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStackTrace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStackTrace.Location = New System.Drawing.Point(10, 365)
        Me.lblStackTrace.Name = "lblStackTrace"
        Me.lblStackTrace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStackTrace.Size = New System.Drawing.Size(113, 17)
        Me.lblStackTrace.TabIndex = 18
        Me.lblStackTrace.Text = "Source / StackTrace:"
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMessage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMessage.Location = New System.Drawing.Point(10, 267)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMessage.Size = New System.Drawing.Size(113, 17)
        Me.lblMessage.TabIndex = 17
        Me.lblMessage.Text = "Reason / Description:"
        '
        'lblOtherInfo
        '
        Me.lblOtherInfo.AutoSize = True
        Me.lblOtherInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblOtherInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOtherInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOtherInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOtherInfo.Location = New System.Drawing.Point(12, 192)
        Me.lblOtherInfo.Name = "lblOtherInfo"
        Me.lblOtherInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOtherInfo.Size = New System.Drawing.Size(0, 14)
        Me.lblOtherInfo.TabIndex = 14
        '
        'lbllblOtherInfo
        '
        Me.lbllblOtherInfo.BackColor = System.Drawing.Color.Transparent
        Me.lbllblOtherInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbllblOtherInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllblOtherInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbllblOtherInfo.Location = New System.Drawing.Point(12, 175)
        Me.lbllblOtherInfo.Name = "lbllblOtherInfo"
        Me.lbllblOtherInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbllblOtherInfo.Size = New System.Drawing.Size(121, 17)
        Me.lbllblOtherInfo.TabIndex = 13
        Me.lbllblOtherInfo.Text = "Other Information:"
        '
        'lblModule
        '
        Me.lblModule.BackColor = System.Drawing.Color.Transparent
        Me.lblModule.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblModule.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModule.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblModule.Location = New System.Drawing.Point(12, 155)
        Me.lblModule.Name = "lblModule"
        Me.lblModule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblModule.Size = New System.Drawing.Size(219, 17)
        Me.lblModule.TabIndex = 12
        '
        'lbllblModule
        '
        Me.lbllblModule.BackColor = System.Drawing.Color.Transparent
        Me.lbllblModule.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbllblModule.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllblModule.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbllblModule.Location = New System.Drawing.Point(12, 139)
        Me.lbllblModule.Name = "lbllblModule"
        Me.lbllblModule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbllblModule.Size = New System.Drawing.Size(99, 17)
        Me.lbllblModule.TabIndex = 11
        Me.lbllblModule.Text = "Module:"
        '
        'lblMethod
        '
        Me.lblMethod.BackColor = System.Drawing.Color.Transparent
        Me.lblMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMethod.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMethod.Location = New System.Drawing.Point(12, 114)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMethod.Size = New System.Drawing.Size(229, 17)
        Me.lblMethod.TabIndex = 10
        '
        'lbllblMethod
        '
        Me.lbllblMethod.BackColor = System.Drawing.Color.Transparent
        Me.lbllblMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbllblMethod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllblMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbllblMethod.Location = New System.Drawing.Point(12, 98)
        Me.lbllblMethod.Name = "lbllblMethod"
        Me.lbllblMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbllblMethod.Size = New System.Drawing.Size(121, 17)
        Me.lbllblMethod.TabIndex = 9
        Me.lbllblMethod.Text = "Method:"
        '
        'lblLinePOS
        '
        Me.lblLinePOS.BackColor = System.Drawing.Color.Transparent
        Me.lblLinePOS.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLinePOS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinePOS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLinePOS.Location = New System.Drawing.Point(248, 155)
        Me.lblLinePOS.Name = "lblLinePOS"
        Me.lblLinePOS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLinePOS.Size = New System.Drawing.Size(137, 17)
        Me.lblLinePOS.TabIndex = 8
        Me.lblLinePOS.Text = "0"
        '
        'lbllblInnerException
        '
        Me.lbllblInnerException.BackColor = System.Drawing.Color.Transparent
        Me.lbllblInnerException.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbllblInnerException.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllblInnerException.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbllblInnerException.Location = New System.Drawing.Point(247, 175)
        Me.lbllblInnerException.Name = "lbllblInnerException"
        Me.lbllblInnerException.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbllblInnerException.Size = New System.Drawing.Size(121, 17)
        Me.lbllblInnerException.TabIndex = 7
        Me.lbllblInnerException.Text = "Inner Exception:"
        '
        'lblLineNumber
        '
        Me.lblLineNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblLineNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLineNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLineNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLineNumber.Location = New System.Drawing.Point(247, 115)
        Me.lblLineNumber.Name = "lblLineNumber"
        Me.lblLineNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLineNumber.Size = New System.Drawing.Size(145, 17)
        Me.lblLineNumber.TabIndex = 6
        '
        'lbllblLineNumber
        '
        Me.lbllblLineNumber.BackColor = System.Drawing.Color.Transparent
        Me.lbllblLineNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbllblLineNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllblLineNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbllblLineNumber.Location = New System.Drawing.Point(247, 98)
        Me.lbllblLineNumber.Name = "lbllblLineNumber"
        Me.lbllblLineNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbllblLineNumber.Size = New System.Drawing.Size(121, 17)
        Me.lbllblLineNumber.TabIndex = 5
        Me.lbllblLineNumber.Text = "Line Number:"
        '
        'imgExclamation
        '
        Me.imgExclamation.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgExclamation.Image = CType(resources.GetObject("imgExclamation.Image"), System.Drawing.Image)
        Me.imgExclamation.Location = New System.Drawing.Point(8, 16)
        Me.imgExclamation.Name = "imgExclamation"
        Me.imgExclamation.Size = New System.Drawing.Size(32, 32)
        Me.imgExclamation.TabIndex = 23
        Me.imgExclamation.TabStop = False
        '
        'lblError
        '
        Me.lblError.BackColor = System.Drawing.Color.Transparent
        Me.lblError.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblError.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblError.Location = New System.Drawing.Point(48, 8)
        Me.lblError.Name = "lblError"
        Me.lblError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblError.Size = New System.Drawing.Size(314, 82)
        Me.lblError.TabIndex = 2
        Me.lblError.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInnerException
        '
        Me.lblInnerException.AutoSize = True
        Me.lblInnerException.Location = New System.Drawing.Point(248, 196)
        Me.lblInnerException.Name = "lblInnerException"
        Me.lblInnerException.Size = New System.Drawing.Size(0, 14)
        Me.lblInnerException.TabIndex = 24
        '
        'lbllblLinePOS
        '
        Me.lbllblLinePOS.BackColor = System.Drawing.Color.Transparent
        Me.lbllblLinePOS.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbllblLinePOS.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllblLinePOS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbllblLinePOS.Location = New System.Drawing.Point(248, 138)
        Me.lbllblLinePOS.Name = "lbllblLinePOS"
        Me.lbllblLinePOS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbllblLinePOS.Size = New System.Drawing.Size(121, 17)
        Me.lbllblLinePOS.TabIndex = 7
        Me.lbllblLinePOS.Text = "Line Position:"
        '
        'lbllblSource
        '
        Me.lbllblSource.AutoSize = True
        Me.lbllblSource.BackColor = System.Drawing.Color.Transparent
        Me.lbllblSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbllblSource.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllblSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbllblSource.Location = New System.Drawing.Point(12, 215)
        Me.lbllblSource.Name = "lbllblSource"
        Me.lbllblSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbllblSource.Size = New System.Drawing.Size(45, 14)
        Me.lbllblSource.TabIndex = 11
        Me.lbllblSource.Text = "Source:"
        '
        'txtSource
        '
        Me.txtSource.AcceptsReturn = True
        Me.txtSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSource.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtSource.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSource.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSource.Location = New System.Drawing.Point(10, 231)
        Me.txtSource.MaxLength = 0
        Me.txtSource.Multiline = True
        Me.txtSource.Name = "txtSource"
        Me.txtSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSource.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSource.Size = New System.Drawing.Size(406, 33)
        Me.txtSource.TabIndex = 15
        '
        'frmException
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(426, 510)
        Me.Controls.Add(Me.lblInnerException)
        Me.Controls.Add(Me.txtStackTrace)
        Me.Controls.Add(Me.txtSource)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.imgGears)
        Me.Controls.Add(Me.imgGear)
        Me.Controls.Add(Me.imgTool)
        Me.Controls.Add(Me.lblStackTrace)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lblOtherInfo)
        Me.Controls.Add(Me.lbllblOtherInfo)
        Me.Controls.Add(Me.lblModule)
        Me.Controls.Add(Me.lbllblSource)
        Me.Controls.Add(Me.lbllblModule)
        Me.Controls.Add(Me.lblMethod)
        Me.Controls.Add(Me.lbllblMethod)
        Me.Controls.Add(Me.lblLinePOS)
        Me.Controls.Add(Me.lbllblLinePOS)
        Me.Controls.Add(Me.lbllblInnerException)
        Me.Controls.Add(Me.lblLineNumber)
        Me.Controls.Add(Me.lbllblLineNumber)
        Me.Controls.Add(Me.imgExclamation)
        Me.Controls.Add(Me.lblError)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(241, 209)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmException"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Error"
        CType(Me.imgGears, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgGear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgExclamation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInnerException As System.Windows.Forms.LinkLabel
    Public WithEvents lbllblLinePOS As System.Windows.Forms.Label
    Public WithEvents lbllblSource As System.Windows.Forms.Label
    Public WithEvents txtSource As System.Windows.Forms.TextBox
#End Region
End Class
