Partial Class frmTViewer
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTViewer))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileLocalTLogOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSiteTLogOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFilePrintNoPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrintWithPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPrintPageSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCopyCellOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCopyCellHeaders = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCopyRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCopyRowsHeaders = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCopyEntireGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCopyEntireGridHeaders = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditFindNext = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewXML = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewApplyFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewGotoTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsArchiveAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsArchiveNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolsOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbToolbar = New System.Windows.Forms.ToolStrip()
        Me.imlToolbarIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.tbToolbarSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tcmdOpenLocalTLog = New System.Windows.Forms.ToolStripButton()
        Me.tcmdOpenSappTLog = New System.Windows.Forms.ToolStripButton()
        Me.tbToolbarSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tcmdSearch = New System.Windows.Forms.ToolStripButton()
        Me.tcmdFindNext = New System.Windows.Forms.ToolStripButton()
        Me.tcmdFilter = New System.Windows.Forms.ToolStripButton()
        Me.tbToolbarSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tcmdViewGrid = New System.Windows.Forms.ToolStripButton()
        Me.tcmdViewXML = New System.Windows.Forms.ToolStripButton()
        Me.tcmdViewDetail = New System.Windows.Forms.ToolStripButton()
        Me.tbToolbarSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tcmdGoToTop = New System.Windows.Forms.ToolStripButton()
        Me.tbToolbarSep5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tcmdPrintList = New System.Windows.Forms.ToolStripButton()
        Me.tcmdPrintPreview = New System.Windows.Forms.ToolStripButton()
        Me.tcmdTest = New System.Windows.Forms.ToolStripButton()
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.lstSales = New System.Windows.Forms.ListBox()
        Me.lstTrans = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmnuContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuQuickFilterOnThisValue = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuQuickFilterNoFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFindThisItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFindNextItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuViewXML = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuViewGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuViewDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuViewGotoTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopyCellOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopyCellAndHeaders = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopyRows = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopyRowsHeaders = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopyEntireGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuCopyEntireGridHeaders = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportToExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportToCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPrintNoPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuPrintSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmnuPrintPageSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.spltSplitter = New System.Windows.Forms.SplitContainer()
        Me.grdExtCrit = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.grdTrans = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.txtXML = New System.Windows.Forms.TextBox
        Me.brwWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.dlgSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.psdDialog = New System.Windows.Forms.PageSetupDialog()
        Me.ppDialog = New System.Windows.Forms.PrintPreviewDialog()
        Me.pdDialog = New System.Windows.Forms.PrintDialog()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSite = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SSite = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblIP = New System.Windows.Forms.ToolStripStatusLabel()
        Me.IP = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Tlog = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblTrans = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Trans = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFilter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Filter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Copyright = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbStatusBar = New System.Windows.Forms.StatusStrip()
        Me.SaveExcelFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.mnuMain.SuspendLayout()
        Me.tbToolbar.SuspendLayout()
        Me.cmnuContextMenu.SuspendLayout()
        CType(Me.spltSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spltSplitter.Panel1.SuspendLayout()
        Me.spltSplitter.Panel2.SuspendLayout()
        Me.spltSplitter.SuspendLayout()
        CType(Me.grdExtCrit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbStatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.BackColor = System.Drawing.SystemColors.Control
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuTools})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(1359, 24)
        Me.mnuMain.TabIndex = 25
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileLocalTLogOpen, Me.mnuFileSiteTLogOpen, Me.mnuFileSep2, Me.mnuFilePrint, Me.mnuFileSep4, Me.mnuFileClose})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileLocalTLogOpen
        '
        Me.mnuFileLocalTLogOpen.Name = "mnuFileLocalTLogOpen"
        Me.mnuFileLocalTLogOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuFileLocalTLogOpen.Size = New System.Drawing.Size(203, 22)
        Me.mnuFileLocalTLogOpen.Text = "Open &Local TLog"
        '
        'mnuFileSiteTLogOpen
        '
        Me.mnuFileSiteTLogOpen.Name = "mnuFileSiteTLogOpen"
        Me.mnuFileSiteTLogOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileSiteTLogOpen.Size = New System.Drawing.Size(203, 22)
        Me.mnuFileSiteTLogOpen.Text = "&Open Site TLog"
        '
        'mnuFileSep2
        '
        Me.mnuFileSep2.Name = "mnuFileSep2"
        Me.mnuFileSep2.Size = New System.Drawing.Size(200, 6)
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileSep1, Me.mnuFilePrintNoPreview, Me.mnuFilePrintWithPreview, Me.mnuFileSep3, Me.mnuPrintPageSetup})
        Me.mnuFilePrint.Name = "mnuFilePrint"
        Me.mnuFilePrint.Size = New System.Drawing.Size(203, 22)
        Me.mnuFilePrint.Text = "Print"
        '
        'mnuFileSep1
        '
        Me.mnuFileSep1.Name = "mnuFileSep1"
        Me.mnuFileSep1.Size = New System.Drawing.Size(166, 6)
        Me.mnuFileSep1.Visible = False
        '
        'mnuFilePrintNoPreview
        '
        Me.mnuFilePrintNoPreview.Name = "mnuFilePrintNoPreview"
        Me.mnuFilePrintNoPreview.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuFilePrintNoPreview.Size = New System.Drawing.Size(169, 22)
        Me.mnuFilePrintNoPreview.Text = "&Print"
        '
        'mnuFilePrintWithPreview
        '
        Me.mnuFilePrintWithPreview.Name = "mnuFilePrintWithPreview"
        Me.mnuFilePrintWithPreview.Size = New System.Drawing.Size(169, 22)
        Me.mnuFilePrintWithPreview.Text = "Print with P&review"
        '
        'mnuFileSep3
        '
        Me.mnuFileSep3.Name = "mnuFileSep3"
        Me.mnuFileSep3.Size = New System.Drawing.Size(166, 6)
        '
        'mnuPrintPageSetup
        '
        Me.mnuPrintPageSetup.Name = "mnuPrintPageSetup"
        Me.mnuPrintPageSetup.Size = New System.Drawing.Size(169, 22)
        Me.mnuPrintPageSetup.Text = "Page Setup"
        '
        'mnuFileSep4
        '
        Me.mnuFileSep4.Name = "mnuFileSep4"
        Me.mnuFileSep4.Size = New System.Drawing.Size(200, 6)
        '
        'mnuFileClose
        '
        Me.mnuFileClose.Name = "mnuFileClose"
        Me.mnuFileClose.Size = New System.Drawing.Size(203, 22)
        Me.mnuFileClose.Text = "&Close"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditCopy, Me.mnuEditFind, Me.mnuEditFindNext})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditCopyCellOnly, Me.mnuEditCopyCellHeaders, Me.mnuEditCopyRows, Me.mnuEditCopyRowsHeaders, Me.mnuEditCopyEntireGrid, Me.mnuEditCopyEntireGridHeaders})
        Me.mnuEditCopy.Name = "mnuEditCopy"
        Me.mnuEditCopy.Size = New System.Drawing.Size(165, 22)
        Me.mnuEditCopy.Text = "&Copy"
        '
        'mnuEditCopyCellOnly
        '
        Me.mnuEditCopyCellOnly.Name = "mnuEditCopyCellOnly"
        Me.mnuEditCopyCellOnly.Size = New System.Drawing.Size(183, 22)
        Me.mnuEditCopyCellOnly.Text = "Cell Only"
        '
        'mnuEditCopyCellHeaders
        '
        Me.mnuEditCopyCellHeaders.Name = "mnuEditCopyCellHeaders"
        Me.mnuEditCopyCellHeaders.Size = New System.Drawing.Size(183, 22)
        Me.mnuEditCopyCellHeaders.Text = "Cell + Headers"
        '
        'mnuEditCopyRows
        '
        Me.mnuEditCopyRows.Name = "mnuEditCopyRows"
        Me.mnuEditCopyRows.Size = New System.Drawing.Size(183, 22)
        Me.mnuEditCopyRows.Text = "Row(s)"
        '
        'mnuEditCopyRowsHeaders
        '
        Me.mnuEditCopyRowsHeaders.Name = "mnuEditCopyRowsHeaders"
        Me.mnuEditCopyRowsHeaders.Size = New System.Drawing.Size(183, 22)
        Me.mnuEditCopyRowsHeaders.Text = "Row(s) + Header(s)"
        '
        'mnuEditCopyEntireGrid
        '
        Me.mnuEditCopyEntireGrid.Name = "mnuEditCopyEntireGrid"
        Me.mnuEditCopyEntireGrid.Size = New System.Drawing.Size(183, 22)
        Me.mnuEditCopyEntireGrid.Text = "Entire Grid"
        '
        'mnuEditCopyEntireGridHeaders
        '
        Me.mnuEditCopyEntireGridHeaders.Name = "mnuEditCopyEntireGridHeaders"
        Me.mnuEditCopyEntireGridHeaders.Size = New System.Drawing.Size(183, 22)
        Me.mnuEditCopyEntireGridHeaders.Text = "EntireGrid + Headers"
        '
        'mnuEditFind
        '
        Me.mnuEditFind.Name = "mnuEditFind"
        Me.mnuEditFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuEditFind.Size = New System.Drawing.Size(165, 22)
        Me.mnuEditFind.Text = "&Find"
        '
        'mnuEditFindNext
        '
        Me.mnuEditFindNext.Name = "mnuEditFindNext"
        Me.mnuEditFindNext.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuEditFindNext.Size = New System.Drawing.Size(165, 22)
        Me.mnuEditFindNext.Text = "Find &Next"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewXML, Me.mnuViewGrid, Me.mnuViewDetail, Me.mnuViewSep1, Me.mnuViewApplyFilter, Me.mnuViewGotoTop})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuViewXML
        '
        Me.mnuViewXML.Name = "mnuViewXML"
        Me.mnuViewXML.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuViewXML.Size = New System.Drawing.Size(203, 22)
        Me.mnuViewXML.Text = "View &XML"
        '
        'mnuViewGrid
        '
        Me.mnuViewGrid.Name = "mnuViewGrid"
        Me.mnuViewGrid.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuViewGrid.Size = New System.Drawing.Size(203, 22)
        Me.mnuViewGrid.Text = "View &Grid"
        '
        'mnuViewDetail
        '
        Me.mnuViewDetail.Name = "mnuViewDetail"
        Me.mnuViewDetail.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuViewDetail.Size = New System.Drawing.Size(203, 22)
        Me.mnuViewDetail.Text = "View &Detail"
        '
        'mnuViewSep1
        '
        Me.mnuViewSep1.Name = "mnuViewSep1"
        Me.mnuViewSep1.Size = New System.Drawing.Size(200, 6)
        '
        'mnuViewApplyFilter
        '
        Me.mnuViewApplyFilter.Name = "mnuViewApplyFilter"
        Me.mnuViewApplyFilter.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnuViewApplyFilter.Size = New System.Drawing.Size(203, 22)
        Me.mnuViewApplyFilter.Text = "Apply &Filter"
        '
        'mnuViewGotoTop
        '
        Me.mnuViewGotoTop.Name = "mnuViewGotoTop"
        Me.mnuViewGotoTop.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuViewGotoTop.Size = New System.Drawing.Size(203, 22)
        Me.mnuViewGotoTop.Text = "&Go to Top of List"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsArchiveAll, Me.mnuToolsArchiveNew, Me.mnuToolsSep1, Me.mnuToolsOptions})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(46, 20)
        Me.mnuTools.Text = "&Tools"
        Me.mnuTools.Visible = False
        '
        'mnuToolsArchiveAll
        '
        Me.mnuToolsArchiveAll.Name = "mnuToolsArchiveAll"
        Me.mnuToolsArchiveAll.Size = New System.Drawing.Size(209, 22)
        Me.mnuToolsArchiveAll.Text = "Archive &All Transactions"
        '
        'mnuToolsArchiveNew
        '
        Me.mnuToolsArchiveNew.Name = "mnuToolsArchiveNew"
        Me.mnuToolsArchiveNew.Size = New System.Drawing.Size(209, 22)
        Me.mnuToolsArchiveNew.Text = "Archive &New Transactions"
        '
        'mnuToolsSep1
        '
        Me.mnuToolsSep1.Name = "mnuToolsSep1"
        Me.mnuToolsSep1.Size = New System.Drawing.Size(206, 6)
        '
        'mnuToolsOptions
        '
        Me.mnuToolsOptions.Name = "mnuToolsOptions"
        Me.mnuToolsOptions.Size = New System.Drawing.Size(209, 22)
        Me.mnuToolsOptions.Text = "&Options..."
        '
        'tbToolbar
        '
        Me.tbToolbar.AutoSize = False
        Me.tbToolbar.BackColor = System.Drawing.SystemColors.Control
        Me.tbToolbar.Dock = System.Windows.Forms.DockStyle.None
        Me.tbToolbar.ImageList = Me.imlToolbarIcons
        Me.tbToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbToolbarSep1, Me.tcmdOpenLocalTLog, Me.tcmdOpenSappTLog, Me.tbToolbarSep2, Me.tcmdSearch, Me.tcmdFindNext, Me.tcmdFilter, Me.tbToolbarSep3, Me.tcmdViewGrid, Me.tcmdViewXML, Me.tcmdViewDetail, Me.tbToolbarSep4, Me.tcmdGoToTop, Me.tbToolbarSep5, Me.tcmdPrintList, Me.tcmdPrintPreview, Me.tcmdTest})
        Me.tbToolbar.Location = New System.Drawing.Point(0, 24)
        Me.tbToolbar.Name = "tbToolbar"
        Me.tbToolbar.Size = New System.Drawing.Size(410, 31)
        Me.tbToolbar.TabIndex = 21
        '
        'imlToolbarIcons
        '
        Me.imlToolbarIcons.ImageStream = CType(resources.GetObject("imlToolbarIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlToolbarIcons.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.imlToolbarIcons.Images.SetKeyName(0, "Open TLog")
        Me.imlToolbarIcons.Images.SetKeyName(1, "")
        Me.imlToolbarIcons.Images.SetKeyName(2, "")
        Me.imlToolbarIcons.Images.SetKeyName(3, "")
        Me.imlToolbarIcons.Images.SetKeyName(4, "")
        Me.imlToolbarIcons.Images.SetKeyName(5, "")
        Me.imlToolbarIcons.Images.SetKeyName(6, "")
        Me.imlToolbarIcons.Images.SetKeyName(7, "")
        Me.imlToolbarIcons.Images.SetKeyName(8, "")
        Me.imlToolbarIcons.Images.SetKeyName(9, "")
        Me.imlToolbarIcons.Images.SetKeyName(10, "")
        Me.imlToolbarIcons.Images.SetKeyName(11, "")
        Me.imlToolbarIcons.Images.SetKeyName(12, "")
        Me.imlToolbarIcons.Images.SetKeyName(13, "")
        Me.imlToolbarIcons.Images.SetKeyName(14, "")
        Me.imlToolbarIcons.Images.SetKeyName(15, "")
        Me.imlToolbarIcons.Images.SetKeyName(16, "")
        '
        'tbToolbarSep1
        '
        Me.tbToolbarSep1.Name = "tbToolbarSep1"
        Me.tbToolbarSep1.Size = New System.Drawing.Size(6, 31)
        '
        'tcmdOpenLocalTLog
        '
        Me.tcmdOpenLocalTLog.AutoSize = False
        Me.tcmdOpenLocalTLog.ImageIndex = 0
        Me.tcmdOpenLocalTLog.Name = "tcmdOpenLocalTLog"
        Me.tcmdOpenLocalTLog.Size = New System.Drawing.Size(24, 22)
        Me.tcmdOpenLocalTLog.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tcmdOpenLocalTLog.ToolTipText = "Open Local TLog File"
        '
        'tcmdOpenSappTLog
        '
        Me.tcmdOpenSappTLog.AutoSize = False
        Me.tcmdOpenSappTLog.ImageIndex = 16
        Me.tcmdOpenSappTLog.Name = "tcmdOpenSappTLog"
        Me.tcmdOpenSappTLog.Size = New System.Drawing.Size(24, 22)
        Me.tcmdOpenSappTLog.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tcmdOpenSappTLog.ToolTipText = "Open Site Controller TLog File"
        '
        'tbToolbarSep2
        '
        Me.tbToolbarSep2.AutoSize = False
        Me.tbToolbarSep2.Name = "tbToolbarSep2"
        Me.tbToolbarSep2.Size = New System.Drawing.Size(24, 22)
        '
        'tcmdSearch
        '
        Me.tcmdSearch.AutoSize = False
        Me.tcmdSearch.ImageIndex = 2
        Me.tcmdSearch.Name = "tcmdSearch"
        Me.tcmdSearch.Size = New System.Drawing.Size(24, 22)
        Me.tcmdSearch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tcmdSearch.ToolTipText = "Search"
        '
        'tcmdFindNext
        '
        Me.tcmdFindNext.AutoSize = False
        Me.tcmdFindNext.ImageIndex = 8
        Me.tcmdFindNext.Name = "tcmdFindNext"
        Me.tcmdFindNext.Size = New System.Drawing.Size(24, 22)
        Me.tcmdFindNext.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tcmdFindNext.ToolTipText = "Find Again"
        '
        'tcmdFilter
        '
        Me.tcmdFilter.AutoSize = False
        Me.tcmdFilter.ImageIndex = 1
        Me.tcmdFilter.Name = "tcmdFilter"
        Me.tcmdFilter.Size = New System.Drawing.Size(24, 22)
        Me.tcmdFilter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tcmdFilter.ToolTipText = "Apply Filter"
        '
        'tbToolbarSep3
        '
        Me.tbToolbarSep3.AutoSize = False
        Me.tbToolbarSep3.Name = "tbToolbarSep3"
        Me.tbToolbarSep3.Size = New System.Drawing.Size(24, 22)
        '
        'tcmdViewGrid
        '
        Me.tcmdViewGrid.AutoSize = False
        Me.tcmdViewGrid.ImageIndex = 7
        Me.tcmdViewGrid.Name = "tcmdViewGrid"
        Me.tcmdViewGrid.Size = New System.Drawing.Size(24, 22)
        Me.tcmdViewGrid.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tcmdViewGrid.ToolTipText = "View Grid"
        '
        'tcmdViewXML
        '
        Me.tcmdViewXML.AutoSize = False
        Me.tcmdViewXML.ImageIndex = 5
        Me.tcmdViewXML.Name = "tcmdViewXML"
        Me.tcmdViewXML.Size = New System.Drawing.Size(24, 22)
        Me.tcmdViewXML.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tcmdViewXML.ToolTipText = "View XML"
        '
        'tcmdViewDetail
        '
        Me.tcmdViewDetail.AutoSize = False
        Me.tcmdViewDetail.Image = CType(resources.GetObject("tcmdViewDetail.Image"), System.Drawing.Image)
        Me.tcmdViewDetail.Name = "tcmdViewDetail"
        Me.tcmdViewDetail.Size = New System.Drawing.Size(24, 22)
        Me.tcmdViewDetail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tcmdViewDetail.ToolTipText = "View Details"
        '
        'tbToolbarSep4
        '
        Me.tbToolbarSep4.AutoSize = False
        Me.tbToolbarSep4.Name = "tbToolbarSep4"
        Me.tbToolbarSep4.Size = New System.Drawing.Size(24, 22)
        '
        'tcmdGoToTop
        '
        Me.tcmdGoToTop.AutoSize = False
        Me.tcmdGoToTop.ImageIndex = 10
        Me.tcmdGoToTop.Name = "tcmdGoToTop"
        Me.tcmdGoToTop.Size = New System.Drawing.Size(24, 22)
        Me.tcmdGoToTop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tcmdGoToTop.ToolTipText = "Go to Top of List"
        '
        'tbToolbarSep5
        '
        Me.tbToolbarSep5.AutoSize = False
        Me.tbToolbarSep5.Name = "tbToolbarSep5"
        Me.tbToolbarSep5.Size = New System.Drawing.Size(24, 22)
        '
        'tcmdPrintList
        '
        Me.tcmdPrintList.AutoSize = False
        Me.tcmdPrintList.ImageIndex = 4
        Me.tcmdPrintList.Name = "tcmdPrintList"
        Me.tcmdPrintList.Size = New System.Drawing.Size(24, 22)
        Me.tcmdPrintList.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tcmdPrintList.ToolTipText = "Print"
        '
        'tcmdPrintPreview
        '
        Me.tcmdPrintPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tcmdPrintPreview.Image = CType(resources.GetObject("tcmdPrintPreview.Image"), System.Drawing.Image)
        Me.tcmdPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tcmdPrintPreview.Margin = New System.Windows.Forms.Padding(0)
        Me.tcmdPrintPreview.Name = "tcmdPrintPreview"
        Me.tcmdPrintPreview.Size = New System.Drawing.Size(23, 31)
        Me.tcmdPrintPreview.Text = "Print with Preview"
        '
        'tcmdTest
        '
        Me.tcmdTest.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tcmdTest.Image = CType(resources.GetObject("tcmdTest.Image"), System.Drawing.Image)
        Me.tcmdTest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tcmdTest.Name = "tcmdTest"
        Me.tcmdTest.Size = New System.Drawing.Size(23, 28)
        Me.tcmdTest.Text = "Test"
        Me.tcmdTest.Visible = False
        '
        'dlgOpenFile
        '
        Me.dlgOpenFile.Title = "Open TLog"
        '
        'lstSales
        '
        Me.lstSales.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstSales.BackColor = System.Drawing.SystemColors.Window
        Me.lstSales.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstSales.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSales.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstSales.ItemHeight = 14
        Me.lstSales.Location = New System.Drawing.Point(160, 22)
        Me.lstSales.Name = "lstSales"
        Me.lstSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstSales.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSales.Size = New System.Drawing.Size(137, 172)
        Me.lstSales.TabIndex = 4
        '
        'lstTrans
        '
        Me.lstTrans.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstTrans.BackColor = System.Drawing.SystemColors.Window
        Me.lstTrans.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstTrans.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTrans.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstTrans.ItemHeight = 14
        Me.lstTrans.Location = New System.Drawing.Point(5, 22)
        Me.lstTrans.Name = "lstTrans"
        Me.lstTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstTrans.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstTrans.Size = New System.Drawing.Size(153, 172)
        Me.lstTrans.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(301, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(89, 17)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Filter:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(6, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(110, 14)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Trans Types Criteria :"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(157, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(92, 14)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Extended Criteria:"
        '
        'cmnuContextMenu
        '
        Me.cmnuContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuFilter, Me.cmnuFind, Me.cmnuView, Me.cmnuCopy, Me.mnuExport, Me.cmnuPrint})
        Me.cmnuContextMenu.Name = "ContextMenuStrip1"
        Me.cmnuContextMenu.Size = New System.Drawing.Size(118, 136)
        '
        'cmnuFilter
        '
        Me.cmnuFilter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuQuickFilterOnThisValue, Me.cmnuQuickFilterNoFilter})
        Me.cmnuFilter.Name = "cmnuFilter"
        Me.cmnuFilter.Size = New System.Drawing.Size(117, 22)
        Me.cmnuFilter.Text = "Filter..."
        '
        'cmnuQuickFilterOnThisValue
        '
        Me.cmnuQuickFilterOnThisValue.Name = "cmnuQuickFilterOnThisValue"
        Me.cmnuQuickFilterOnThisValue.Size = New System.Drawing.Size(145, 22)
        Me.cmnuQuickFilterOnThisValue.Text = "On This Value"
        '
        'cmnuQuickFilterNoFilter
        '
        Me.cmnuQuickFilterNoFilter.Name = "cmnuQuickFilterNoFilter"
        Me.cmnuQuickFilterNoFilter.Size = New System.Drawing.Size(145, 22)
        Me.cmnuQuickFilterNoFilter.Text = "No Filter"
        '
        'cmnuFind
        '
        Me.cmnuFind.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuFindThisItem, Me.cmnuFindNextItem})
        Me.cmnuFind.Name = "cmnuFind"
        Me.cmnuFind.Size = New System.Drawing.Size(117, 22)
        Me.cmnuFind.Text = "Find..."
        '
        'cmnuFindThisItem
        '
        Me.cmnuFindThisItem.Name = "cmnuFindThisItem"
        Me.cmnuFindThisItem.Size = New System.Drawing.Size(122, 22)
        Me.cmnuFindThisItem.Text = "This Item"
        '
        'cmnuFindNextItem
        '
        Me.cmnuFindNextItem.Name = "cmnuFindNextItem"
        Me.cmnuFindNextItem.Size = New System.Drawing.Size(122, 22)
        Me.cmnuFindNextItem.Text = "Next (F3)"
        '
        'cmnuView
        '
        Me.cmnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuViewXML, Me.cmnuViewGrid, Me.cmnuViewDetail, Me.cmnuViewGotoTop})
        Me.cmnuView.Name = "cmnuView"
        Me.cmnuView.Size = New System.Drawing.Size(117, 22)
        Me.cmnuView.Text = "View..."
        '
        'cmnuViewXML
        '
        Me.cmnuViewXML.Name = "cmnuViewXML"
        Me.cmnuViewXML.Size = New System.Drawing.Size(126, 22)
        Me.cmnuViewXML.Text = "XML"
        '
        'cmnuViewGrid
        '
        Me.cmnuViewGrid.Name = "cmnuViewGrid"
        Me.cmnuViewGrid.Size = New System.Drawing.Size(126, 22)
        Me.cmnuViewGrid.Text = "Grid"
        '
        'cmnuViewDetail
        '
        Me.cmnuViewDetail.Name = "cmnuViewDetail"
        Me.cmnuViewDetail.Size = New System.Drawing.Size(126, 22)
        Me.cmnuViewDetail.Text = "Detail"
        '
        'cmnuViewGotoTop
        '
        Me.cmnuViewGotoTop.Name = "cmnuViewGotoTop"
        Me.cmnuViewGotoTop.Size = New System.Drawing.Size(126, 22)
        Me.cmnuViewGotoTop.Text = "Go To Top"
        '
        'cmnuCopy
        '
        Me.cmnuCopy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuCopyCellOnly, Me.cmnuCopyCellAndHeaders, Me.cmnuCopyRows, Me.cmnuCopyRowsHeaders, Me.cmnuCopyEntireGrid, Me.cmnuCopyEntireGridHeaders})
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.Size = New System.Drawing.Size(117, 22)
        Me.cmnuCopy.Text = "Copy..."
        '
        'cmnuCopyCellOnly
        '
        Me.cmnuCopyCellOnly.Name = "cmnuCopyCellOnly"
        Me.cmnuCopyCellOnly.Size = New System.Drawing.Size(198, 22)
        Me.cmnuCopyCellOnly.Text = "Cell Only"
        '
        'cmnuCopyCellAndHeaders
        '
        Me.cmnuCopyCellAndHeaders.Name = "cmnuCopyCellAndHeaders"
        Me.cmnuCopyCellAndHeaders.Size = New System.Drawing.Size(198, 22)
        Me.cmnuCopyCellAndHeaders.Text = "Cell and Header"
        '
        'cmnuCopyRows
        '
        Me.cmnuCopyRows.Name = "cmnuCopyRows"
        Me.cmnuCopyRows.Size = New System.Drawing.Size(198, 22)
        Me.cmnuCopyRows.Text = "Row(s)"
        '
        'cmnuCopyRowsHeaders
        '
        Me.cmnuCopyRowsHeaders.Name = "cmnuCopyRowsHeaders"
        Me.cmnuCopyRowsHeaders.Size = New System.Drawing.Size(198, 22)
        Me.cmnuCopyRowsHeaders.Text = "Row(s) and Header(s)"
        '
        'cmnuCopyEntireGrid
        '
        Me.cmnuCopyEntireGrid.Name = "cmnuCopyEntireGrid"
        Me.cmnuCopyEntireGrid.Size = New System.Drawing.Size(198, 22)
        Me.cmnuCopyEntireGrid.Text = "Entire Grid"
        '
        'cmnuCopyEntireGridHeaders
        '
        Me.cmnuCopyEntireGridHeaders.Name = "cmnuCopyEntireGridHeaders"
        Me.cmnuCopyEntireGridHeaders.Size = New System.Drawing.Size(198, 22)
        Me.cmnuCopyEntireGridHeaders.Text = "Entire Grid and Headers"
        '
        'mnuExport
        '
        Me.mnuExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportToExcel, Me.mnuExportToCSV})
        Me.mnuExport.Name = "mnuExport"
        Me.mnuExport.Size = New System.Drawing.Size(117, 22)
        Me.mnuExport.Text = "Export..."
        Me.mnuExport.Visible = False
        '
        'mnuExportToExcel
        '
        Me.mnuExportToExcel.Name = "mnuExportToExcel"
        Me.mnuExportToExcel.Size = New System.Drawing.Size(116, 22)
        Me.mnuExportToExcel.Text = "To Excel"
        '
        'mnuExportToCSV
        '
        Me.mnuExportToCSV.Name = "mnuExportToCSV"
        Me.mnuExportToCSV.Size = New System.Drawing.Size(116, 22)
        Me.mnuExportToCSV.Text = "To CSV"
        '
        'cmnuPrint
        '
        Me.cmnuPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuPrintNoPreview, Me.cmnuPrintPreview, Me.cmnuPrintSep1, Me.cmnuPrintPageSetup})
        Me.cmnuPrint.Name = "cmnuPrint"
        Me.cmnuPrint.Size = New System.Drawing.Size(117, 22)
        Me.cmnuPrint.Text = "Print..."
        '
        'cmnuPrintNoPreview
        '
        Me.cmnuPrintNoPreview.Name = "cmnuPrintNoPreview"
        Me.cmnuPrintNoPreview.Size = New System.Drawing.Size(169, 22)
        Me.cmnuPrintNoPreview.Text = "Print"
        '
        'cmnuPrintPreview
        '
        Me.cmnuPrintPreview.Name = "cmnuPrintPreview"
        Me.cmnuPrintPreview.Size = New System.Drawing.Size(169, 22)
        Me.cmnuPrintPreview.Text = "Print with Preview"
        '
        'cmnuPrintSep1
        '
        Me.cmnuPrintSep1.Name = "cmnuPrintSep1"
        Me.cmnuPrintSep1.Size = New System.Drawing.Size(166, 6)
        '
        'cmnuPrintPageSetup
        '
        Me.cmnuPrintPageSetup.Name = "cmnuPrintPageSetup"
        Me.cmnuPrintPageSetup.Size = New System.Drawing.Size(169, 22)
        Me.cmnuPrintPageSetup.Text = "Page Setup"
        '
        'spltSplitter
        '
        Me.spltSplitter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spltSplitter.Location = New System.Drawing.Point(0, 53)
        Me.spltSplitter.Name = "spltSplitter"
        Me.spltSplitter.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spltSplitter.Panel1
        '
        Me.spltSplitter.Panel1.Controls.Add(Me.grdExtCrit)
        Me.spltSplitter.Panel1.Controls.Add(Me.lstSales)
        Me.spltSplitter.Panel1.Controls.Add(Me.Label3)
        Me.spltSplitter.Panel1.Controls.Add(Me.lstTrans)
        Me.spltSplitter.Panel1.Controls.Add(Me.Label6)
        Me.spltSplitter.Panel1.Controls.Add(Me.Label7)
        '
        'spltSplitter.Panel2
        '
        Me.spltSplitter.Panel2.Controls.Add(Me.grdTrans)
        Me.spltSplitter.Panel2.Controls.Add(Me.txtXML)
        Me.spltSplitter.Panel2.Controls.Add(Me.brwWebBrowser)
        Me.spltSplitter.Size = New System.Drawing.Size(1359, 531)
        Me.spltSplitter.SplitterDistance = 197
        Me.spltSplitter.TabIndex = 27
        '
        'grdExtCrit
        '
        Me.grdExtCrit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdExtCrit.ColumnInfo = "0,0,0,0,0,95,Columns:"
        Me.grdExtCrit.Location = New System.Drawing.Point(304, 22)
        Me.grdExtCrit.Name = "grdExtCrit"
        Me.grdExtCrit.Rows.Count = 1
        Me.grdExtCrit.Rows.DefaultSize = 19
        Me.grdExtCrit.Size = New System.Drawing.Size(1052, 172)
        Me.grdExtCrit.StyleInfo = resources.GetString("grdExtCrit.StyleInfo")
        Me.grdExtCrit.TabIndex = 8
        '
        'grdTrans
        '
        Me.grdTrans.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdTrans.AllowEditing = False
        Me.grdTrans.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdTrans.AutoClipboard = True
        Me.grdTrans.ColumnInfo = "0,0,0,0,0,95,Columns:"
        Me.grdTrans.ContextMenuStrip = Me.cmnuContextMenu
        Me.grdTrans.ExtendLastCol = True
        Me.grdTrans.Location = New System.Drawing.Point(0, -1)
        Me.grdTrans.Name = "grdTrans"
        Me.grdTrans.Rows.Count = 1
        Me.grdTrans.Rows.DefaultSize = 19
        Me.grdTrans.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.grdTrans.Size = New System.Drawing.Size(1356, 328)
        Me.grdTrans.StyleInfo = resources.GetString("grdTrans.StyleInfo")
        Me.grdTrans.TabIndex = 30
        '
        'txtXML
        '
        Me.txtXML.BackColor = System.Drawing.SystemColors.Window
        Me.txtXML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtXML.Font = New System.Drawing.Font("Lucida Console", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXML.Location = New System.Drawing.Point(0, 0)
        Me.txtXML.Multiline = True
        Me.txtXML.Name = "txtXML"
        Me.txtXML.ReadOnly = True
        Me.txtXML.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtXML.Size = New System.Drawing.Size(1359, 330)
        Me.txtXML.TabIndex = 27
        Me.txtXML.Visible = False
        '
        'brwWebBrowser
        '
        Me.brwWebBrowser.Location = New System.Drawing.Point(5, 3)
        Me.brwWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.brwWebBrowser.Name = "brwWebBrowser"
        Me.brwWebBrowser.Size = New System.Drawing.Size(1351, 325)
        Me.brwWebBrowser.TabIndex = 28
        Me.brwWebBrowser.Visible = False
        '
        'ppDialog
        '
        Me.ppDialog.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ppDialog.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ppDialog.ClientSize = New System.Drawing.Size(400, 300)
        Me.ppDialog.Enabled = True
        Me.ppDialog.Icon = CType(resources.GetObject("ppDialog.Icon"), System.Drawing.Icon)
        Me.ppDialog.Name = "ppDialog"
        Me.ppDialog.Visible = False
        '
        'pdDialog
        '
        Me.pdDialog.UseEXDialog = True
        '
        'lblStatus
        '
        Me.lblStatus.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Left) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(46, 19)
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Status
        '
        Me.Status.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Status.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(4, 19)
        Me.Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSite
        '
        Me.lblSite.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Left) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblSite.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblSite.Name = "lblSite"
        Me.lblSite.Size = New System.Drawing.Size(33, 19)
        Me.lblSite.Text = "Site:"
        Me.lblSite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SSite
        '
        Me.SSite.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.SSite.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.SSite.Name = "SSite"
        Me.SSite.Size = New System.Drawing.Size(4, 19)
        Me.SSite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblIP
        '
        Me.lblIP.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Left) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblIP.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(24, 19)
        Me.lblIP.Text = "IP:"
        Me.lblIP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'IP
        '
        Me.IP.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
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
        Me.Tlog.Size = New System.Drawing.Size(1143, 19)
        Me.Tlog.Spring = True
        Me.Tlog.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTrans
        '
        Me.lblTrans.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Left) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblTrans.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblTrans.Name = "lblTrans"
        Me.lblTrans.Size = New System.Drawing.Size(41, 19)
        Me.lblTrans.Text = "Trans:"
        Me.lblTrans.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Trans
        '
        Me.Trans.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Trans.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Trans.Name = "Trans"
        Me.Trans.Size = New System.Drawing.Size(4, 19)
        Me.Trans.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFilter
        '
        Me.lblFilter.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Left) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblFilter.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(37, 19)
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Filter
        '
        Me.Filter.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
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
        'sbStatusBar
        '
        Me.sbStatusBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.sbStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.Status, Me.lblSite, Me.SSite, Me.lblIP, Me.IP, Me.Tlog, Me.lblTrans, Me.Trans, Me.lblFilter, Me.Filter, Me.Copyright})
        Me.sbStatusBar.Location = New System.Drawing.Point(0, 585)
        Me.sbStatusBar.Name = "sbStatusBar"
        Me.sbStatusBar.ShowItemToolTips = True
        Me.sbStatusBar.Size = New System.Drawing.Size(1359, 24)
        Me.sbStatusBar.TabIndex = 29
        Me.sbStatusBar.Text = "StatusStrip1"
        '
        'SaveExcelFileDialog
        '
        Me.SaveExcelFileDialog.DefaultExt = "xls"
        Me.SaveExcelFileDialog.Filter = "Excel Files (*.xls)|*.xls|Excel XML Files (*.xlsx)|*.xlsx"
        '
        'frmTViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1359, 609)
        Me.Controls.Add(Me.sbStatusBar)
        Me.Controls.Add(Me.spltSplitter)
        Me.Controls.Add(Me.tbToolbar)
        Me.Controls.Add(Me.mnuMain)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(11, 30)
        Me.MinimizeBox = False
        Me.Name = "frmTViewer"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "Transaction Viewer"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tbToolbar.ResumeLayout(False)
        Me.tbToolbar.PerformLayout()
        Me.cmnuContextMenu.ResumeLayout(False)
        Me.spltSplitter.Panel1.ResumeLayout(False)
        Me.spltSplitter.Panel1.PerformLayout()
        Me.spltSplitter.Panel2.ResumeLayout(False)
        Me.spltSplitter.Panel2.PerformLayout()
        CType(Me.spltSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spltSplitter.ResumeLayout(False)
        CType(Me.grdExtCrit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbStatusBar.ResumeLayout(False)
        Me.sbStatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
