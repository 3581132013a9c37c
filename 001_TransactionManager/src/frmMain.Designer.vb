<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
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
	Friend WithEvents mnuLogIn As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuLogOut As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDiv1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuMail As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFTP As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuPost As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuSend As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDivT5 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuArcNew As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuArcAll As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDivT1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuTViewer As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuTmanager As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDivT2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuHelpDoc As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
	Friend dlgOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SSite As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents IP As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sbStatusBar As System.Windows.Forms.StatusStrip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDiv1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSend = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMail = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFTP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPost = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDivT5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuArcNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuArcAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDivT1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTViewer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTmanager = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDivT2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBGColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBGColorRandom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBGColorBlue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBGColorYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBGColorOrange = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBGColorGreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBGColorRed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBGColorViolet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBGColorMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBGColorCyan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpDoc = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.sbStatusBar = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSite = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SSite = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblIP = New System.Windows.Forms.ToolStripStatusLabel()
        Me.IP = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Copyright = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmrSplash = New System.Windows.Forms.Timer(Me.components)
        Me.mnuMain.SuspendLayout()
        Me.sbStatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTools, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(661, 24)
        Me.mnuMain.TabIndex = 1
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLogIn, Me.mnuLogOut, Me.mnuDiv1, Me.mnuFileExit})
        Me.mnuFile.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(58, 20)
        Me.mnuFile.Text = "&Session"
        '
        'mnuLogIn
        '
        Me.mnuLogIn.Name = "mnuLogIn"
        Me.mnuLogIn.Size = New System.Drawing.Size(122, 22)
        Me.mnuLogIn.Text = "&Log On..."
        '
        'mnuLogOut
        '
        Me.mnuLogOut.Enabled = False
        Me.mnuLogOut.Name = "mnuLogOut"
        Me.mnuLogOut.Size = New System.Drawing.Size(122, 22)
        Me.mnuLogOut.Text = "L&og Off"
        '
        'mnuDiv1
        '
        Me.mnuDiv1.Name = "mnuDiv1"
        Me.mnuDiv1.Size = New System.Drawing.Size(119, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(122, 22)
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSend, Me.mnuDivT5, Me.mnuArcNew, Me.mnuArcAll, Me.mnuDivT1, Me.mnuTViewer, Me.mnuTmanager, Me.mnuDivT2, Me.mnuOptions, Me.mnuBGColor})
        Me.mnuTools.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(46, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuSend
        '
        Me.mnuSend.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMail, Me.mnuFTP, Me.mnuPost})
        Me.mnuSend.Name = "mnuSend"
        Me.mnuSend.Size = New System.Drawing.Size(209, 22)
        Me.mnuSend.Text = "&Send Transactions"
        '
        'mnuMail
        '
        Me.mnuMail.Name = "mnuMail"
        Me.mnuMail.Size = New System.Drawing.Size(97, 22)
        Me.mnuMail.Text = "&Mail"
        '
        'mnuFTP
        '
        Me.mnuFTP.Name = "mnuFTP"
        Me.mnuFTP.Size = New System.Drawing.Size(97, 22)
        Me.mnuFTP.Text = "&FTP"
        '
        'mnuPost
        '
        Me.mnuPost.Name = "mnuPost"
        Me.mnuPost.Size = New System.Drawing.Size(97, 22)
        Me.mnuPost.Text = "&Post"
        '
        'mnuDivT5
        '
        Me.mnuDivT5.Name = "mnuDivT5"
        Me.mnuDivT5.Size = New System.Drawing.Size(206, 6)
        '
        'mnuArcNew
        '
        Me.mnuArcNew.Name = "mnuArcNew"
        Me.mnuArcNew.Size = New System.Drawing.Size(209, 22)
        Me.mnuArcNew.Text = "Archive &New Transactions"
        '
        'mnuArcAll
        '
        Me.mnuArcAll.Name = "mnuArcAll"
        Me.mnuArcAll.Size = New System.Drawing.Size(209, 22)
        Me.mnuArcAll.Text = "Archive &All Transactions"
        '
        'mnuDivT1
        '
        Me.mnuDivT1.Name = "mnuDivT1"
        Me.mnuDivT1.Size = New System.Drawing.Size(206, 6)
        '
        'mnuTViewer
        '
        Me.mnuTViewer.Name = "mnuTViewer"
        Me.mnuTViewer.Size = New System.Drawing.Size(209, 22)
        Me.mnuTViewer.Text = "Transaction &Viewer"
        '
        'mnuTmanager
        '
        Me.mnuTmanager.Name = "mnuTmanager"
        Me.mnuTmanager.Size = New System.Drawing.Size(209, 22)
        Me.mnuTmanager.Text = "Transaction &Manager"
        '
        'mnuDivT2
        '
        Me.mnuDivT2.Name = "mnuDivT2"
        Me.mnuDivT2.Size = New System.Drawing.Size(206, 6)
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(209, 22)
        Me.mnuOptions.Text = "&Options..."
        '
        'mnuBGColor
        '
        Me.mnuBGColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBGColorRandom, Me.mnuBGColorBlue, Me.mnuBGColorYellow, Me.mnuBGColorOrange, Me.mnuBGColorGreen, Me.mnuBGColorRed, Me.mnuBGColorViolet, Me.mnuBGColorMagenta, Me.mnuBGColorCyan})
        Me.mnuBGColor.Name = "mnuBGColor"
        Me.mnuBGColor.Size = New System.Drawing.Size(209, 22)
        Me.mnuBGColor.Text = "Background Color"
        '
        'mnuBGColorRandom
        '
        Me.mnuBGColorRandom.Name = "mnuBGColorRandom"
        Me.mnuBGColorRandom.Size = New System.Drawing.Size(121, 22)
        Me.mnuBGColorRandom.Text = "Random"
        '
        'mnuBGColorBlue
        '
        Me.mnuBGColorBlue.Name = "mnuBGColorBlue"
        Me.mnuBGColorBlue.Size = New System.Drawing.Size(121, 22)
        Me.mnuBGColorBlue.Text = "Blue"
        '
        'mnuBGColorYellow
        '
        Me.mnuBGColorYellow.Name = "mnuBGColorYellow"
        Me.mnuBGColorYellow.Size = New System.Drawing.Size(121, 22)
        Me.mnuBGColorYellow.Text = "Yellow"
        '
        'mnuBGColorOrange
        '
        Me.mnuBGColorOrange.Name = "mnuBGColorOrange"
        Me.mnuBGColorOrange.Size = New System.Drawing.Size(121, 22)
        Me.mnuBGColorOrange.Text = "Orange"
        '
        'mnuBGColorGreen
        '
        Me.mnuBGColorGreen.Name = "mnuBGColorGreen"
        Me.mnuBGColorGreen.Size = New System.Drawing.Size(121, 22)
        Me.mnuBGColorGreen.Text = "Green"
        '
        'mnuBGColorRed
        '
        Me.mnuBGColorRed.Name = "mnuBGColorRed"
        Me.mnuBGColorRed.Size = New System.Drawing.Size(121, 22)
        Me.mnuBGColorRed.Text = "Red"
        '
        'mnuBGColorViolet
        '
        Me.mnuBGColorViolet.Name = "mnuBGColorViolet"
        Me.mnuBGColorViolet.Size = New System.Drawing.Size(121, 22)
        Me.mnuBGColorViolet.Text = "Violet"
        '
        'mnuBGColorMagenta
        '
        Me.mnuBGColorMagenta.Name = "mnuBGColorMagenta"
        Me.mnuBGColorMagenta.Size = New System.Drawing.Size(121, 22)
        Me.mnuBGColorMagenta.Text = "Magenta"
        '
        'mnuBGColorCyan
        '
        Me.mnuBGColorCyan.Name = "mnuBGColorCyan"
        Me.mnuBGColorCyan.Size = New System.Drawing.Size(121, 22)
        Me.mnuBGColorCyan.Text = "Cyan"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpDoc, Me.mnuAbout})
        Me.mnuHelp.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpDoc
        '
        Me.mnuHelpDoc.Name = "mnuHelpDoc"
        Me.mnuHelpDoc.Size = New System.Drawing.Size(166, 22)
        Me.mnuHelpDoc.Text = "&Documentation..."
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(166, 22)
        Me.mnuAbout.Text = "&About"
        '
        'sbStatusBar
        '
        Me.sbStatusBar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbStatusBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.sbStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.Status, Me.lblSite, Me.SSite, Me.lblIP, Me.IP, Me.Copyright})
        Me.sbStatusBar.Location = New System.Drawing.Point(0, 321)
        Me.sbStatusBar.Name = "sbStatusBar"
        Me.sbStatusBar.Size = New System.Drawing.Size(661, 22)
        Me.sbStatusBar.TabIndex = 0
        '
        'lblStatus
        '
        Me.lblStatus.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(45, 22)
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Status
        '
        Me.Status.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Status.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Status.Margin = New System.Windows.Forms.Padding(0)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(82, 22)
        Me.Status.Text = "Not Connected"
        Me.Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSite
        '
        Me.lblSite.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblSite.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblSite.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSite.Name = "lblSite"
        Me.lblSite.Size = New System.Drawing.Size(32, 22)
        Me.lblSite.Text = "Site:"
        Me.lblSite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SSite
        '
        Me.SSite.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SSite.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SSite.Margin = New System.Windows.Forms.Padding(0)
        Me.SSite.Name = "SSite"
        Me.SSite.Size = New System.Drawing.Size(47, 22)
        Me.SSite.Text = "Site123"
        Me.SSite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblIP
        '
        Me.lblIP.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblIP.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblIP.Margin = New System.Windows.Forms.Padding(0)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(47, 22)
        Me.lblIP.Text = "Server:"
        Me.lblIP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IP
        '
        Me.IP.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.IP.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.IP.Margin = New System.Windows.Forms.Padding(0)
        Me.IP.Name = "IP"
        Me.IP.Size = New System.Drawing.Size(114, 22)
        Me.IP.Text = "192.168.1.1 (Secure)"
        Me.IP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Copyright
        '
        Me.Copyright.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Copyright.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.Copyright.Margin = New System.Windows.Forms.Padding(0)
        Me.Copyright.Name = "Copyright"
        Me.Copyright.Size = New System.Drawing.Size(279, 22)
        Me.Copyright.Spring = True
        Me.Copyright.Text = "Copyright © 2023 IxdaRa Inc."
        Me.Copyright.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tmrSplash
        '
        Me.tmrSplash.Interval = 5000
        '
        'frmMain
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.BackgroundImage = Global.TransactionManager.My.Resources.Resources.BackgroundBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(661, 343)
        Me.Controls.Add(Me.sbStatusBar)
        Me.Controls.Add(Me.mnuMain)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(15, 57)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "IxdaRa - Transaction Manager"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.sbStatusBar.ResumeLayout(False)
        Me.sbStatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents tmrSplash As System.Windows.Forms.Timer
    Friend WithEvents Copyright As ToolStripStatusLabel
    Friend WithEvents mnuBGColor As ToolStripMenuItem
    Friend WithEvents mnuBGColorRandom As ToolStripMenuItem
    Friend WithEvents mnuBGColorBlue As ToolStripMenuItem
    Friend WithEvents mnuBGColorYellow As ToolStripMenuItem
    Friend WithEvents mnuBGColorOrange As ToolStripMenuItem
    Friend WithEvents mnuBGColorGreen As ToolStripMenuItem
    Friend WithEvents mnuBGColorRed As ToolStripMenuItem
    Friend WithEvents mnuBGColorViolet As ToolStripMenuItem
    Friend WithEvents mnuBGColorMagenta As ToolStripMenuItem
    Friend WithEvents lblStatus As ToolStripStatusLabel
    Friend WithEvents lblSite As ToolStripStatusLabel
    Friend WithEvents lblIP As ToolStripStatusLabel
    Friend WithEvents mnuBGColorCyan As ToolStripMenuItem
#End Region
End Class
