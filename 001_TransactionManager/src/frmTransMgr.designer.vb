<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTransMgr
#Region "Windows Form Designer generated code "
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
	Friend ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents mnuOpenLocal As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuOpenServer As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFDiv1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuMail As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFTP As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuPost As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuSend As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDivT1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuArchiveAll As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuArchiveNew As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDivt2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
	Friend dlgOpenFile As System.Windows.Forms.OpenFileDialog
	Friend WithEvents optJournalViewMisc As System.Windows.Forms.RadioButton
	Friend WithEvents optJournalViewMonetary As System.Windows.Forms.RadioButton
	Friend WithEvents optJournalViewAll As System.Windows.Forms.RadioButton
	Friend WithEvents fraOptions As System.Windows.Forms.Panel
	Friend WithEvents cmdXML As System.Windows.Forms.Button
	Friend WithEvents cmdDetail As System.Windows.Forms.Button
	Friend WithEvents fraHeader As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer. 
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTransMgr))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdXML = New System.Windows.Forms.Button
        Me.cmdDetail = New System.Windows.Forms.Button
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenLocal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenServer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFDiv1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSend = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMail = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFTP = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPost = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDivT1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuArchiveAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuArchiveNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDivt2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.fraOptions = New System.Windows.Forms.Panel
        Me.optJournalViewMisc = New System.Windows.Forms.RadioButton
        Me.optJournalViewMonetary = New System.Windows.Forms.RadioButton
        Me.optJournalViewAll = New System.Windows.Forms.RadioButton
        Me.fraHeader = New System.Windows.Forms.GroupBox
        Me.cmdDone = New System.Windows.Forms.Button
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.brWebBrowser = New System.Windows.Forms.WebBrowser
        Me.grdTrans = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.txtXML = New System.Windows.Forms.TextBox
        Me.sbStatusBar = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblSite = New System.Windows.Forms.ToolStripStatusLabel
        Me.SSite = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblIP = New System.Windows.Forms.ToolStripStatusLabel
        Me.IP = New System.Windows.Forms.ToolStripStatusLabel
        Me.Tlog = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblTrans = New System.Windows.Forms.ToolStripStatusLabel
        Me.Trans = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblFilter = New System.Windows.Forms.ToolStripStatusLabel
        Me.Filter = New System.Windows.Forms.ToolStripStatusLabel
        Me.Copyright = New System.Windows.Forms.ToolStripStatusLabel
        Me.mnuMain.SuspendLayout()
        Me.fraOptions.SuspendLayout()
        Me.fraHeader.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.grdTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbStatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdXML
        '
        Me.cmdXML.BackColor = System.Drawing.SystemColors.Control
        Me.cmdXML.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdXML.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdXML.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdXML.Image = CType(resources.GetObject("cmdXML.Image"), System.Drawing.Image)
        Me.cmdXML.Location = New System.Drawing.Point(8, 16)
        Me.cmdXML.Name = "cmdXML"
        Me.cmdXML.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdXML.Size = New System.Drawing.Size(41, 41)
        Me.cmdXML.TabIndex = 42
        Me.cmdXML.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdXML, "XML View")
        Me.cmdXML.UseVisualStyleBackColor = False
        Me.cmdXML.Visible = False
        '
        'cmdDetail
        '
        Me.cmdDetail.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDetail.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetail.Image = CType(resources.GetObject("cmdDetail.Image"), System.Drawing.Image)
        Me.cmdDetail.Location = New System.Drawing.Point(8, 16)
        Me.cmdDetail.Name = "cmdDetail"
        Me.cmdDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetail.Size = New System.Drawing.Size(41, 41)
        Me.cmdDetail.TabIndex = 41
        Me.cmdDetail.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdDetail, "Detail View")
        Me.cmdDetail.UseVisualStyleBackColor = False
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTools})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(1310, 24)
        Me.mnuMain.TabIndex = 51
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenLocal, Me.mnuOpenServer, Me.mnuFDiv1, Me.mnuClose})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuOpenLocal
        '
        Me.mnuOpenLocal.Name = "mnuOpenLocal"
        Me.mnuOpenLocal.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuOpenLocal.Size = New System.Drawing.Size(203, 22)
        Me.mnuOpenLocal.Text = "Open &Local TLog"
        '
        'mnuOpenServer
        '
        Me.mnuOpenServer.Name = "mnuOpenServer"
        Me.mnuOpenServer.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOpenServer.Size = New System.Drawing.Size(203, 22)
        Me.mnuOpenServer.Text = "&Open Site TLog"
        '
        'mnuFDiv1
        '
        Me.mnuFDiv1.Name = "mnuFDiv1"
        Me.mnuFDiv1.Size = New System.Drawing.Size(200, 6)
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(203, 22)
        Me.mnuClose.Text = "&Close"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSend, Me.mnuDivT1, Me.mnuArchiveAll, Me.mnuArchiveNew, Me.mnuDivt2, Me.mnuOptions})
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
        Me.mnuSend.Visible = False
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
        'mnuDivT1
        '
        Me.mnuDivT1.Name = "mnuDivT1"
        Me.mnuDivT1.Size = New System.Drawing.Size(206, 6)
        Me.mnuDivT1.Visible = False
        '
        'mnuArchiveAll
        '
        Me.mnuArchiveAll.Name = "mnuArchiveAll"
        Me.mnuArchiveAll.Size = New System.Drawing.Size(209, 22)
        Me.mnuArchiveAll.Text = "Archive &All Transactions"
        '
        'mnuArchiveNew
        '
        Me.mnuArchiveNew.Name = "mnuArchiveNew"
        Me.mnuArchiveNew.Size = New System.Drawing.Size(209, 22)
        Me.mnuArchiveNew.Text = "Archive &New Transactions"
        '
        'mnuDivt2
        '
        Me.mnuDivt2.Name = "mnuDivt2"
        Me.mnuDivt2.Size = New System.Drawing.Size(206, 6)
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(209, 22)
        Me.mnuOptions.Text = "&Options..."
        '
        'fraOptions
        '
        Me.fraOptions.BackColor = System.Drawing.SystemColors.Control
        Me.fraOptions.Controls.Add(Me.optJournalViewMisc)
        Me.fraOptions.Controls.Add(Me.optJournalViewMonetary)
        Me.fraOptions.Controls.Add(Me.optJournalViewAll)
        Me.fraOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOptions.Location = New System.Drawing.Point(81, 22)
        Me.fraOptions.Name = "fraOptions"
        Me.fraOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOptions.Size = New System.Drawing.Size(269, 34)
        Me.fraOptions.TabIndex = 50
        '
        'optJournalViewMisc
        '
        Me.optJournalViewMisc.BackColor = System.Drawing.SystemColors.Control
        Me.optJournalViewMisc.Cursor = System.Windows.Forms.Cursors.Default
        Me.optJournalViewMisc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optJournalViewMisc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optJournalViewMisc.Location = New System.Drawing.Point(160, 8)
        Me.optJournalViewMisc.Name = "optJournalViewMisc"
        Me.optJournalViewMisc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optJournalViewMisc.Size = New System.Drawing.Size(97, 17)
        Me.optJournalViewMisc.TabIndex = 53
        Me.optJournalViewMisc.TabStop = True
        Me.optJournalViewMisc.Text = "Miscellaneous"
        Me.optJournalViewMisc.UseVisualStyleBackColor = False
        '
        'optJournalViewMonetary
        '
        Me.optJournalViewMonetary.BackColor = System.Drawing.SystemColors.Control
        Me.optJournalViewMonetary.Cursor = System.Windows.Forms.Cursors.Default
        Me.optJournalViewMonetary.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optJournalViewMonetary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optJournalViewMonetary.Location = New System.Drawing.Point(64, 9)
        Me.optJournalViewMonetary.Name = "optJournalViewMonetary"
        Me.optJournalViewMonetary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optJournalViewMonetary.Size = New System.Drawing.Size(81, 17)
        Me.optJournalViewMonetary.TabIndex = 52
        Me.optJournalViewMonetary.TabStop = True
        Me.optJournalViewMonetary.Text = "Monetary"
        Me.optJournalViewMonetary.UseVisualStyleBackColor = False
        '
        'optJournalViewAll
        '
        Me.optJournalViewAll.BackColor = System.Drawing.SystemColors.Control
        Me.optJournalViewAll.Checked = True
        Me.optJournalViewAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.optJournalViewAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optJournalViewAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optJournalViewAll.Location = New System.Drawing.Point(8, 8)
        Me.optJournalViewAll.Name = "optJournalViewAll"
        Me.optJournalViewAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optJournalViewAll.Size = New System.Drawing.Size(41, 17)
        Me.optJournalViewAll.TabIndex = 51
        Me.optJournalViewAll.TabStop = True
        Me.optJournalViewAll.Text = "All"
        Me.optJournalViewAll.UseVisualStyleBackColor = False
        '
        'fraHeader
        '
        Me.fraHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraHeader.BackColor = System.Drawing.SystemColors.Control
        Me.fraHeader.Controls.Add(Me.cmdDone)
        Me.fraHeader.Controls.Add(Me.cmdXML)
        Me.fraHeader.Controls.Add(Me.cmdDetail)
        Me.fraHeader.Controls.Add(Me.fraOptions)
        Me.fraHeader.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraHeader.Location = New System.Drawing.Point(0, 27)
        Me.fraHeader.Name = "fraHeader"
        Me.fraHeader.Padding = New System.Windows.Forms.Padding(0)
        Me.fraHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraHeader.Size = New System.Drawing.Size(1310, 69)
        Me.fraHeader.TabIndex = 40
        Me.fraHeader.TabStop = False
        '
        'cmdDone
        '
        Me.cmdDone.Location = New System.Drawing.Point(408, 31)
        Me.cmdDone.Name = "cmdDone"
        Me.cmdDone.Size = New System.Drawing.Size(75, 23)
        Me.cmdDone.TabIndex = 51
        Me.cmdDone.Text = "Done"
        Me.cmdDone.UseVisualStyleBackColor = True
        Me.cmdDone.Visible = False
        '
        'pnlGrid
        '
        Me.pnlGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlGrid.Controls.Add(Me.brWebBrowser)
        Me.pnlGrid.Controls.Add(Me.grdTrans)
        Me.pnlGrid.Controls.Add(Me.txtXML)
        Me.pnlGrid.Location = New System.Drawing.Point(3, 98)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(1307, 432)
        Me.pnlGrid.TabIndex = 53
        '
        'brWebBrowser
        '
        Me.brWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.brWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.brWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.brWebBrowser.Name = "brWebBrowser"
        Me.brWebBrowser.Size = New System.Drawing.Size(1307, 432)
        Me.brWebBrowser.TabIndex = 56
        Me.brWebBrowser.Visible = False
        '
        'grdTrans
        '
        Me.grdTrans.AllowEditing = False
        Me.grdTrans.AllowFiltering = True
        Me.grdTrans.ColumnInfo = "0,0,0,0,0,95,Columns:"
        Me.grdTrans.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTrans.Location = New System.Drawing.Point(0, 0)
        Me.grdTrans.Name = "grdTrans"
        Me.grdTrans.Rows.Count = 1
        Me.grdTrans.Rows.DefaultSize = 19
        Me.grdTrans.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdTrans.Size = New System.Drawing.Size(1307, 432)
        Me.grdTrans.StyleInfo = resources.GetString("grdTrans.StyleInfo")
        Me.grdTrans.TabIndex = 54
        '
        'txtXML
        '
        Me.txtXML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtXML.Font = New System.Drawing.Font("Lucida Console", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXML.Location = New System.Drawing.Point(0, 0)
        Me.txtXML.Multiline = True
        Me.txtXML.Name = "txtXML"
        Me.txtXML.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtXML.Size = New System.Drawing.Size(1307, 432)
        Me.txtXML.TabIndex = 52
        Me.txtXML.Visible = False
        '
        'sbStatusBar
        '
        Me.sbStatusBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.sbStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.Status, Me.lblSite, Me.SSite, Me.lblIP, Me.IP, Me.Tlog, Me.lblTrans, Me.Trans, Me.lblFilter, Me.Filter, Me.Copyright})
        Me.sbStatusBar.Location = New System.Drawing.Point(0, 531)
        Me.sbStatusBar.Name = "sbStatusBar"
        Me.sbStatusBar.ShowItemToolTips = True
        Me.sbStatusBar.Size = New System.Drawing.Size(1310, 24)
        Me.sbStatusBar.TabIndex = 55
        Me.sbStatusBar.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(46, 19)
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Status
        '
        Me.Status.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Status.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(4, 19)
        Me.Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSite
        '
        Me.lblSite.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblSite.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblSite.Name = "lblSite"
        Me.lblSite.Size = New System.Drawing.Size(33, 19)
        Me.lblSite.Text = "Site:"
        Me.lblSite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SSite
        '
        Me.SSite.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SSite.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SSite.Name = "SSite"
        Me.SSite.Size = New System.Drawing.Size(4, 19)
        Me.SSite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblIP
        '
        Me.lblIP.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblIP.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(24, 19)
        Me.lblIP.Text = "IP:"
        Me.lblIP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IP
        '
        Me.IP.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.IP.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.IP.Name = "IP"
        Me.IP.Size = New System.Drawing.Size(4, 19)
        Me.IP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tlog
        '
        Me.Tlog.AutoToolTip = True
        Me.Tlog.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Tlog.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Tlog.Name = "TLog"
        Me.Tlog.Size = New System.Drawing.Size(1094, 19)
        Me.Tlog.Spring = True
        Me.Tlog.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTrans
        '
        Me.lblTrans.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblTrans.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblTrans.Name = "lblTrans"
        Me.lblTrans.Size = New System.Drawing.Size(41, 19)
        Me.lblTrans.Text = "Trans:"
        Me.lblTrans.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Trans
        '
        Me.Trans.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Trans.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Trans.Name = "Trans"
        Me.Trans.Size = New System.Drawing.Size(4, 19)
        Me.Trans.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFilter
        '
        Me.lblFilter.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblFilter.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(37, 19)
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Filter
        '
        Me.Filter.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Filter.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Filter.Name = "Filter"
        Me.Filter.Size = New System.Drawing.Size(4, 19)
        Me.Filter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Copyright
        '
        Me.Copyright.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Copyright.Name = "Copyright"
        Me.Copyright.Size = New System.Drawing.Size(0, 19)
        Me.Copyright.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmTransMgr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1310, 555)
        Me.Controls.Add(Me.sbStatusBar)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.fraHeader)
        Me.Controls.Add(Me.mnuMain)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 42)
        Me.MinimizeBox = False
        Me.Name = "frmTransMgr"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "Transaction Manager"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.fraOptions.ResumeLayout(False)
        Me.fraHeader.ResumeLayout(False)
        Me.pnlGrid.ResumeLayout(False)
        Me.pnlGrid.PerformLayout()
        CType(Me.grdTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbStatusBar.ResumeLayout(False)
        Me.sbStatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Friend WithEvents cmdDone As System.Windows.Forms.Button
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents txtXML As System.Windows.Forms.TextBox
    Friend WithEvents grdTrans As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents sbStatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblSite As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SSite As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblIP As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents IP As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Tlog As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblTrans As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Trans As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblFilter As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Filter As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Copyright As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents brWebBrowser As System.Windows.Forms.WebBrowser
End Class
