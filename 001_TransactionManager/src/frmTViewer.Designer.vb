<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTViewer
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Friend Sub New()
		MyBase.New()
		mblnIsInitializing = True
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
	Friend WithEvents mnuFileLocalTLogOpen As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileSiteTLogOpen As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileSep2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuFileClose As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuEditCopy As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuEditFindNext As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuEditFind As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuViewXML As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuViewDetail As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuViewGrid As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuViewSep1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuViewApplyFilter As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuViewGotoTop As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuToolsArchiveAll As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuToolsArchiveNew As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuToolsSep1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuToolsOptions As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
	Friend WithEvents tcmdOpenLocalTLog As System.Windows.Forms.ToolStripButton
	Friend WithEvents tcmdOpenSappTLog As System.Windows.Forms.ToolStripButton
	Friend WithEvents tbToolbarSep2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents tcmdSearch As System.Windows.Forms.ToolStripButton
	Friend WithEvents tcmdFilter As System.Windows.Forms.ToolStripButton
	Friend WithEvents tbToolbarSep3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents tcmdViewGrid As System.Windows.Forms.ToolStripButton
	Friend WithEvents tcmdViewXML As System.Windows.Forms.ToolStripButton
	Friend WithEvents tcmdViewDetail As System.Windows.Forms.ToolStripButton
	Friend WithEvents tbToolbarSep4 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents tcmdFindNext As System.Windows.Forms.ToolStripButton
	Friend WithEvents tcmdGoToTop As System.Windows.Forms.ToolStripButton
	Friend WithEvents tbToolbarSep5 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents tcmdPrintList As System.Windows.Forms.ToolStripButton
	Friend WithEvents tbToolbar As System.Windows.Forms.ToolStrip
    Friend WithEvents lstSales As System.Windows.Forms.ListBox
    Friend WithEvents lstTrans As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmnuContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents spltSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents cmnuPrint As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuPrintNoPreview As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuFilter As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuQuickFilterOnThisValue As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuQuickFilterNoFilter As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuFind As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuFindThisItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents cmnuFindNextItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents txtXML As System.Windows.Forms.TextBox
	Friend WithEvents cmnuView As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ppDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents tbToolbarSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuViewXML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuViewGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCopyCellOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCopyCellAndHeaders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopyCellOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopyCellHeaders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents brwWebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents mnuFilePrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFilePrintNoPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePrintWithPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuViewDetail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuViewGotoTop As System.Windows.Forms.ToolStripMenuItem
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
    Friend WithEvents sbStatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents grdExtCrit As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grdTrans As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmnuCopyRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCopyRowsHeaders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCopyEntireGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuCopyEntireGridHeaders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopyRows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopyRowsHeaders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopyEntireGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopyEntireGridHeaders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportToExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportToCSV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tcmdPrintPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuFileSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPrintPageSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuPrintSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuPrintPageSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents C1Command1 As C1.Win.C1Command.C1Command
    Friend WithEvents tcmdTest As System.Windows.Forms.ToolStripButton
#End Region
    Private mblnIsInitializing As Boolean = False
    Private mstrXML As String = ""
    Private mstrTransCritXML As String = ""
    Private mstrTmpFilter As String = ""
    Private mstrXSLPath As String = ""
    Private mstrFindString As String = ""
    Private mstrRefID As String = ""
    Private mstrPeriod As String = ""
    Private mstrFileInfo As String = ""
    Private mTLogFileName As String = ""
    Private stringToPrint As String = ""
    Private tCriteria As System.Collections.Generic.List(Of String) = Nothing
    Private sCriteria As System.Collections.Generic.List(Of String) = Nothing
    Private eCriteria As System.Collections.Generic.List(Of String) = Nothing
    Private mintStartRow As Integer = 0
    Private mintEndRow As Integer = 0
    Private mintColViewCount As Integer = 0
    Private mMainInputXMLDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
    Private rsSales As System.Data.DataTable = Nothing
    Private rsTrans As System.Data.DataTable = Nothing
    Private dtTransData As System.Data.DataTable = Nothing
    Private rsTemp As System.Data.DataTable = Nothing
    Private rsExtCrit As System.Data.DataTable = Nothing
    Private mPrintSettings As System.Drawing.Printing.PrinterSettings = Nothing
    Private mPageSetup As System.Windows.Forms.PageSetupDialog = Nothing
    Private mPageSettings As System.Drawing.Printing.PageSettings = Nothing
    Private WithEvents mPrintDoc As System.Drawing.Printing.PrintDocument = Nothing
    Private WithEvents mPrintPreviewDialog As System.Windows.Forms.PrintPreviewDialog = Nothing
    Private mDicCat As System.Collections.Generic.Dictionary(Of String, String) = New System.Collections.Generic.Dictionary(Of String, String)()
    Private mDicDept As System.Collections.Generic.Dictionary(Of String, String) = New System.Collections.Generic.Dictionary(Of String, String)()
End Class
