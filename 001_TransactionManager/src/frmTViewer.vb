' Loads a transaction log as XML into mstrXML, then rebuilds the transactions grid and the
' extended criteria from it and shows counts in the status bar. The XML comes from the server for
' the current period, from a local file that may be gzip-compressed, or from a chosen period
' through LoadPeriodInfo. Selected grid rows are matched to XML nodes through their domposition
' value. Those nodes can be shown as indented XML text that can be printed page by page, or
' rendered through detail.xsl into a temporary HTML file. The shared progress form gfrmProgress is
' created by InitProgressForm and disposed in Finally blocks, and the search keeps its text and
' row range in fields so Find Next resumes after the last hit.
#Region " Imports "

Imports QualeZo.modCommonGlobal
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.IO
Imports System.Drawing.Printing
Imports System.Drawing

#End Region

Partial Friend Class frmTViewer
  Inherits System.Windows.Forms.Form

#Region " Private Variables "

  Private WithEvents SaveExcelFileDialog As SaveFileDialog

#End Region

#Region " Form Events "

#Region " Form_Load "

  ''' <summary>
  ''' The progress bar moves through 1, 15, 30, 45, 60, 80 and 100. mblnIsInitializing stays True
  ''' until the Finally block, so any LoadPeriodInfo call made during Load does nothing.
  ''' </summary>
  Private Sub frmTViewer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    Try
      mblnIsInitializing = True
      InitProgressForm("Processing - Loading Current Period - Please Wait...", "Please wait while TLog File is loading.  Thanks...")

      ' Hiding the XML text box leaves the grid as the starting view.
      Me.txtXML.Visible = False
      gfrmProgress.Status = ""
      gfrmProgress.BarProgress = 1

#Region "  Load Public Filters and Criteria "
      gfrmProgress.Status = "Process Transaction Criteria"
      gfrmProgress.BarProgress = 15
      ' Each Sleep blocks the UI thread for half a second, so the two criteria steps add one
      ' second to loading.
      Threading.Thread.Sleep(500)
      PopulateTransactionCriteria()

      gfrmProgress.Status = "Process Sales Criteria"
      gfrmProgress.BarProgress = 30
      Threading.Thread.Sleep(500)
      PopulateSalesCriteria()
      gfrmProgress.Status = "Process Transactions"
      gfrmProgress.BarProgress = 45
#End Region


      ' The print handlers use mPrintDoc, so printing depends on Load having reached this point.
      mPageSettings = New Drawing.Printing.PageSettings
      mPrintDoc = New Drawing.Printing.PrintDocument

      'Load the current period data

      If gblnIsSiteController Then
        ' A site controller asks for "vtranssetz" and any other client asks for "vperiodreptz".
        ' Both ask for "current" with period "1", which matches the status bar text set below.
        mstrXML = modGlobal.ServerConnect("vtranssetz", "current", "1")
      Else
        'Added back the period 1.  It is currently being triggered on back end as default until the period is sent in the filter
        mstrXML = modGlobal.ServerConnect("vperiodreptz", "current", "1")
      End If
      ' An empty or Nothing reply skips the grid build and the enabling of menus and buttons. The
      ' progress form then shows Failed in red for five seconds.
      If Not String.IsNullOrEmpty(mstrXML) Then
        ' dtTransData is cleared first, so the Trans count below is only written when
        ' PopulateTransactionsGrid builds a new table.
        dtTransData = Nothing

        Call PopulateTransactionsGrid()

        gfrmProgress.Status = "Processing Filters"
        gfrmProgress.BarProgress = 60

#Region "  Load Public Filters and Criteria "
        Call PopulateExtendedCriteria()
#End Region

        gfrmProgress.Status = "Initialize Form"
        gfrmProgress.BarProgress = 80
        'Enable menus and buttons

        Me.tbToolbar.CausesValidation = True
        Me.tcmdOpenLocalTLog.Enabled = True
        Me.tcmdOpenSappTLog.Enabled = True
        Me.tcmdSearch.Enabled = True
        Me.tcmdViewGrid.Enabled = True
        Me.tcmdViewDetail.Enabled = True
        Me.tcmdGoToTop.Enabled = True
        Me.tcmdViewXML.Enabled = True

        Me.tcmdPrintList.Enabled = True

        Me.mnuFileLocalTLogOpen.Enabled = True
        Me.mnuFilePrintNoPreview.Enabled = True
        Me.mnuEditFindNext.Enabled = True
        Me.mnuEditFind.Enabled = True
        Me.mnuViewXML.Enabled = True
        Me.mnuViewDetail.Enabled = True
        Me.mnuViewApplyFilter.Enabled = True
        Me.mnuViewGotoTop.Enabled = True


        If gfrmProgress IsNot Nothing Then
          gfrmProgress.Status = "Complete!"
          gfrmProgress.BarProgress = 100
          gfrmProgress.StopDisplay(1)
        End If

        If dtTransData IsNot Nothing Then
          sbStatusBar.Items("Trans").Text = dtTransData.Rows.Count.ToString("#,##0")
        End If
        ' Subtracting one leaves out row 0, the header row, which the search and Go To Top also
        ' skip.
        sbStatusBar.Items("Filter").Text = (Me.grdTrans.Rows.Count - 1).ToString("#,##0")
        sbStatusBar.Items("TLog").Text = "Site TLog : Period-1 Shift-current"

      Else
        If gfrmProgress IsNot Nothing Then
          gfrmProgress.Status = "Failed!"
          gfrmProgress.ForeColor = Color.Red
          gfrmProgress.BarProgress = 100
          gfrmProgress.StopDisplay(5)
        End If
      End If

      ' Load form position.
      GetFormPosition(Me, True)

      sbStatusBar.Items("Copyright").Text = My.Application.Info.Copyright
      UpdateGlobalStatusBars()
      GetColumnWidths(grdExtCrit)
      Me.grdTrans.Visible = True

    Catch ex As ApplicationException
      If gfrmProgress IsNot Nothing Then
        gfrmProgress.BarColor = Color.Red
        gfrmProgress.Status = "Failed!!!"
        gfrmProgress.StopDisplay(5)
      End If
      If ex.Message.ToLower.Contains("cannot access controller") Then
        gfrmMain.mnuLogOut.PerformClick()
      End If
      Me.Close()
    Catch ex As Exception
      If gfrmProgress IsNot Nothing Then
        gfrmProgress.BarColor = Color.Red
        gfrmProgress.Status = "Failed!!!"
        gfrmProgress.StopDisplay(5)
      End If
      ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
    Finally
      ' The flag is reset and the progress form is disposed on every path, so later loads can
      ' create a new one.
      mblnIsInitializing = False
      If gfrmProgress IsNot Nothing Then
        gfrmProgress.Dispose()
        gfrmProgress = Nothing
      End If
    End Try

  End Sub

#End Region

#Region " Form_FormClosing "

  Private Sub frmTViewer_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' This saves the criteria grid's column widths and the form position that Load restored with
    ' GetColumnWidths and GetFormPosition.
    SaveColumnWidths(grdExtCrit)
    SaveFormPosition(Me, True)
  End Sub

#End Region

#Region " Form_FormClosed "

  Private Sub frmTViewer_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    ' Clearing the global reference tells the rest of the program that no viewer is open.
    gfrmTViewer = Nothing
  End Sub

#End Region

#Region " Form_KeyUp "

  Private Sub frmTViewer_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
    ' F3 is the context menu's Find Next. F9 (Apply Filter) and the other keys are the menu items'
    ' shortcut keys, so they are not handled again here.
    If eventArgs.KeyCode = Keys.F3 Then
      SearchForString()
    End If
  End Sub

#End Region

#End Region

#Region " Menu Events "

  Friend Sub mnuArchiveAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsArchiveAll.Click
    ' The Boolean passed to ArchiveIt is the only difference between Archive All and Archive New.
    ArchiveIt(True)
  End Sub

  Friend Sub mnuArchiveNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsArchiveNew.Click
    ArchiveIt(False)
  End Sub

  Friend Sub mnuClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileClose.Click
    Me.Close()
  End Sub

  Friend Sub mnuEditFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditFind.Click, tcmdSearch.Click, cmnuFindThisItem.Click
    FindIt()
  End Sub

  Friend Sub mnuEditFindNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditFindNext.Click, tcmdFindNext.Click, cmnuFindNextItem.Click
    SearchForString()
  End Sub

  Friend Sub mnuViewGotoTop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewGotoTop.Click, tcmdGoToTop.Click, cmnuViewGotoTop.Click
    ' Go To Top resets everything to its starting state. It rebuilds the extended criteria,
    ' selects the first entry of both lists, clears the quick filter through its menu item and
    ' selects the first data row.
    PopulateExtendedCriteria()
    lstSales.SelectedItems.Clear()
    lstSales.SelectedIndex = 0
    lstTrans.SelectedItems.Clear()
    lstTrans.SelectedIndex = 0
    cmnuQuickFilterNoFilter.PerformClick()
    Me.grdTrans.Select(1, 0)
  End Sub

  Friend Sub mnuOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuToolsOptions.Click
    Dim frmOpt As New frmOptions
    ' The options dialog is modal and is disposed as soon as it closes.
    frmOpt.ShowDialog()
    frmOpt.Dispose()
  End Sub

  Friend Sub mnuViewXML_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewXML.Click, tcmdViewXML.Click, cmnuViewXML.Click
    ViewXML()
  End Sub

  Friend Sub mnuViewDetail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewDetail.Click, tcmdViewDetail.Click, cmnuViewDetail.Click, grdTrans.DoubleClick
    ViewDetail()
  End Sub

  Friend Sub mnuFileLocalTLogOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileLocalTLogOpen.Click, tcmdOpenLocalTLog.Click
    Dim bytData() As Byte = Nothing

    Try
      ' The file name is cleared so the dialog never suggests the last file, and it opens in the
      ' site logs folder.
      dlgOpenFile.FileName = ""
      dlgOpenFile.InitialDirectory = gstrSiteLogsPath
      If dlgOpenFile.ShowDialog() = DialogResult.OK Then
        bytData = File.ReadAllBytes(dlgOpenFile.FileName)
        ' Only the extension decides whether the data is decompressed.
        If dlgOpenFile.FileName.ToUpper.EndsWith(".GZ") Then
          bytData = DeCompressData(bytData)
        End If
        ' Removing a leading U+FEFF byte order mark leaves the text starting with the XML itself.
        mstrXML = System.Text.Encoding.UTF8.GetString(bytData).TrimStart(ChrW(&HFEFF))
        LoadTLog("Local TLog: " & dlgOpenFile.FileName)
      End If
    Catch ex As Exception
      ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try
  End Sub

  Friend Sub mnuFileSiteTLogOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileSiteTLogOpen.Click, tcmdOpenSappTLog.Click
    Dim dlgTransOpen As New frmOpenSapp

    Try
      ' frmOpenSapp loads the chosen period through this form's LoadPeriodInfo.
      dlgTransOpen.ShowDialog(Me)
      dlgTransOpen.Dispose()
    Catch ex As Exception
      ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try
  End Sub

#End Region

#Region " Printing "

  Private Sub mnuFilePrintNoPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFilePrintNoPreview.Click, cmnuPrintNoPreview.Click, tcmdPrintList.Click
    Try
      ' Printing always uses the XML text box, whichever view is showing.
      stringToPrint = txtXML.Text
      mPrintDoc.Print()
    Catch ex As Exception
      ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try
  End Sub

  Private Sub mnuFilePrintWithPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFilePrintWithPreview.Click, cmnuPrintPreview.Click, tcmdPrintPreview.Click
    Try
      stringToPrint = txtXML.Text
      ppDialog.Document = mPrintDoc
      ppDialog.ShowDialog()
    Catch ex As Exception
      ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try
  End Sub

  ''' <summary>
  ''' MeasureString reports how many characters fit inside the margins. DrawString draws the whole
  ''' text clipped to the margins, and those characters are then cut off the front. For example,
  ''' 5000 characters with 3000 fitting leaves 2000 and asks for another page. When nothing is left,
  ''' stringToPrint is refilled so the next preview or print starts from the beginning.
  ''' </summary>
  Private Sub mPrintDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles mPrintDoc.PrintPage
    Dim charactersOnPage As Integer = 0
    Dim linesPerPage As Integer = 0

    e.Graphics.MeasureString(stringToPrint, Me.Font, e.MarginBounds.Size, StringFormat.GenericTypographic, charactersOnPage, linesPerPage)
    e.Graphics.DrawString(stringToPrint, Me.Font, Brushes.Black, e.MarginBounds, StringFormat.GenericTypographic)
    stringToPrint = stringToPrint.Substring(charactersOnPage)
    e.HasMorePages = stringToPrint.Length > 0
    If Not e.HasMorePages Then
      stringToPrint = txtXML.Text
    End If
  End Sub

#End Region

#Region " Methods "

#Region " LoadPeriodInfo "

  Public Sub LoadPeriodInfo(ByVal myfile As String, ByVal myPeriod As String)
    Try
      ' Only ApplicationException is caught here; any other error reaches the caller. The grid
      ' and the criteria are rebuilt from the new mstrXML as Load does.
      If Not mblnIsInitializing Then
        ' The status bar label is built from the trimmed period and file values.
        mstrPeriod = myPeriod.Trim
        mstrFileInfo = myfile.Trim
        If gblnIsSiteController Then
          mstrXML = modGlobal.ServerConnect("vtranssetz", myfile, myPeriod)
        Else
          mstrXML = modGlobal.ServerConnect("vperiodreptz", myfile, myPeriod)
        End If
        If Not String.IsNullOrEmpty(mstrXML) Then
          LoadTLog("Site TLog : Period-" & mstrPeriod & " Shift-" & mstrFileInfo)
        End If
      End If
    Catch ex As ApplicationException
      If ex.Message.ToLower.Contains("cannot access controller") Then
        gfrmMain.mnuLogOut.PerformClick()
      End If
    End Try
  End Sub

#End Region

#Region " LoadTLog "

  ''' <summary>
  ''' Rebuilds the transactions grid and the extended criteria from mstrXML as Load does, and shows
  ''' the counts and the TLog's name in the status bar.
  ''' </summary>
  Private Sub LoadTLog(ByVal strTLogName As String)
    ' The progress form is created before the Try, so the Finally block always has one to dispose.
    InitProgressForm("Processing - Loading TLog - Please Wait...", "Please wait while TLog File is loading.  Thanks...")
    Try
      dtTransData = Nothing
      ' The grid is built before the criteria because PopulateExtendedCriteria runs after it in
      ' both this method and Load.
      Call PopulateTransactionsGrid()
      Call PopulateExtendedCriteria()
      If dtTransData IsNot Nothing Then
        sbStatusBar.Items("Trans").Text = dtTransData.Rows.Count.ToString("#,##0")
      End If
      sbStatusBar.Items("Filter").Text = (Me.grdTrans.Rows.Count - 1).ToString("#,##0")
      sbStatusBar.Items("TLog").Text = strTLogName
    Finally
      gfrmProgress.Dispose()
      gfrmProgress = Nothing
    End Try
  End Sub

#End Region

#Region " SearchForString "

  Private Sub FindIt()
    Dim frmINP As New QualeZo.frmInput

    With frmINP
      .Visible = False
      .Text = "Find Text"
      .lblPrompt.Text = "Enter Search String:" & gcstrCrLf & "(Search is Not Case Sensitive)"
      .Focus()
      If .ShowDialog = DialogResult.OK Then
        ' The search text is stored in lower case. The range runs from the current grid row to the
        ' last row, so the first search starts where the cursor is.
        mstrFindString = .Response.ToLower
        mintStartRow = grdTrans.Row
        mintEndRow = grdTrans.Rows.Count - 1
        SearchForString()
      End If
      .Dispose()
    End With
    frmINP = Nothing
  End Sub

  ''' <summary>
  ''' Scans rows mintStartRow to mintEndRow and every visible column for a case-insensitive
  ''' substring match. A hit selects the cell and moves mintStartRow to the next row, so the next
  ''' call continues below it. A miss offers to wrap around, and the Do loop repeats until a hit is
  ''' found or the wrap is declined.
  ''' </summary>
  Private Sub SearchForString()
    Dim i As Integer = 0
    Dim j As Integer = 0
    Dim blnFound As Boolean = False

    Try
      Do
        ' The check sits inside the loop, but mstrFindString does not change between passes, so
        ' only the first pass can exit here.
        If mstrFindString = "" Then
          DisplayMessage("No search item specified. Try 'Search' command first", "Empty Search String", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
          Exit Sub
        End If

        For i = mintStartRow To mintEndRow
          ' Loop through all columns in the row
          For j = 0 To Me.grdTrans.Cols.Count - 1
            ' Hidden columns are never searched, so text found only in them is reported as not
            ' found.
            If grdTrans.Cols.Item(j).Visible Then
              ' If the string is found, select the grid item
              If grdTrans.GetData(i, j) IsNot Nothing Then
                If grdTrans.GetData(i, j).ToString.ToLower.Contains(mstrFindString.ToLower) Then
                  grdTrans.Select(i, j)
                  mintStartRow = i + 1
                  grdTrans.Focus()
                  blnFound = True
                  ' This leaves only the column loop. The check on blnFound then leaves the row
                  ' loop, so i keeps the row of the hit.
                  Exit For
                End If
              End If
            End If
          Next
          If blnFound Then Exit For
        Next i
        ' Display message to user
        If i > mintEndRow Then
          If DisplayMessage("   Search Text Not Found" & gcstrCrLf & "   Start from Beginning?", "Search Results", MessageBoxButtons.YesNo, MessageBoxIcon.Question, Nothing) = Windows.Forms.DialogResult.Yes Then
            ' The wrap searches from row 1 up to where this pass started, the last data row at
            ' most. For example, a search from row 40 of 100 that misses checks 40..100 first,
            ' then 1..40; after a hit on the last row it checks 1..100.
            mintEndRow = Math.Min(mintStartRow, grdTrans.Rows.Count - 1)
            mintStartRow = 1
          Else
            ' Declining the wrap puts the cursor on the row after the last hit, or on the last
            ' data row, and sets blnFound to end the Do loop.
            Me.grdTrans.Select(Math.Min(mintStartRow, grdTrans.Rows.Count - 1), 0)
            blnFound = True
          End If
        End If
      Loop While blnFound = False
    Catch ex As Exception
      ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try

  End Sub

#End Region

#Region " ViewGrid / View XML / View Detail / Default View"

  ''' <summary>
  ''' Shows the grid again and restores the menu items, context items and toolbar buttons that
  ''' ViewXML hides.
  ''' </summary>
  Private Sub ViewGrid()
    ' Receives functionality from old menu control "mnuChange_Click"
    grdTrans.Visible = True
    txtXML.Visible = False


    cmnuCopy.Visible = True
    mnuEdit.Visible = True
    cmnuFilter.Visible = True
    mnuViewApplyFilter.Visible = True
    Me.tcmdFilter.Enabled = True
    cmnuFind.Visible = True
    mnuEditFind.Visible = True
    mnuEditFindNext.Visible = True
    Me.tcmdSearch.Enabled = True
    Me.tcmdFindNext.Enabled = True
    cmnuViewGotoTop.Visible = True
  End Sub

  ''' <summary>
  ''' Each selected row's domposition value becomes an XPath position, so 3 gives "//trans[3]". The
  ''' first matching node in mMainInputXMLDoc is written indented, and the whole result is shown in
  ''' the text box after an XML declaration. If no node matches, WriteTo fails and the error goes to
  ''' ProcessException.
  ''' </summary>
  Private Sub ViewXML()
    ' Receives functionality from old menu control "mnuChange_Click"
    Dim stringXML As String = ""

    Dim myWriter As New System.IO.StringWriter
    Try

      ' A Row or Col of -1 means the grid has no cursor, so the view does not change.
      If grdTrans.Row <> -1 AndAlso Me.grdTrans.Col <> -1 Then

        Dim xmlW As New System.Xml.XmlTextWriter(myWriter)
        xmlW.Formatting = Xml.Formatting.Indented

        For Each rw As C1.Win.C1FlexGrid.Row In Me.grdTrans.Rows.Selected
          Me.mMainInputXMLDoc.SelectSingleNode("//trans[" & Me.grdTrans.GetData(rw.Index, "domposition").ToString & "]").WriteTo(xmlW)
        Next
        stringXML = myWriter.ToString


        cmnuCopy.Visible = False
        mnuEdit.Visible = False
        cmnuFilter.Visible = False
        mnuViewApplyFilter.Visible = False
        Me.tcmdFilter.Enabled = False
        cmnuFind.Visible = False
        mnuEditFind.Visible = False
        mnuEditFindNext.Visible = False
        Me.tcmdSearch.Enabled = False
        Me.tcmdFindNext.Enabled = False
        cmnuViewGotoTop.Visible = False


        'hide grid show xml
        Me.grdTrans.Visible = False
        txtXML.Visible = True
        txtXML.Text = "<?xml version='1.0' encoding='UTF-8'?>" & gcstrCrLf & stringXML
      End If
    Catch ex As Exception
      ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try



  End Sub


  ''' <summary>
  ''' Selected rows are de-duplicated and matched to their trans node by domposition.
  ''' extractImageBinary runs on each node before its XML is transformed with detail.xsl, and the
  ''' HTML pieces are joined with horizontal rules. The result is written to a temporary file that
  ''' Process.Start opens with the program registered for .html.
  ''' </summary>
  Private Sub ViewDetail()
    Dim stringOutputHTML As String = ""
    Dim stringOutputFileName As String = ""
    Dim strTransXml As String = ""
    Dim rnItemDetails As System.Xml.XmlNodeList = Nothing

    Dim lstRows As New List(Of C1.Win.C1FlexGrid.Row)
    Try


      If grdTrans.Rows.Selected.Count > 0 Then
        Dim myrow As C1.Win.C1FlexGrid.Row
        For Each myrow In grdTrans.Rows.Selected
          If Not lstRows.Contains(myrow) Then
            lstRows.Add(myrow)
            ' The domposition column is looked up by name, so the column's position in the grid
            ' does not matter.
            rnItemDetails = mMainInputXMLDoc.SelectNodes("//trans[" & Me.grdTrans.GetData(myrow.Index, Me.grdTrans.Cols("domposition").Index).ToString & "]")
            If rnItemDetails.Count > 0 Then
              Call extractImageBinary(rnItemDetails.Item(0))
              strTransXml = rnItemDetails(0).OuterXml
              stringOutputHTML = stringOutputHTML & FormatDetailXML("detail.xsl", strTransXml) & "<hr/>"
            End If
          End If
        Next
        If stringOutputHTML.Length > 0 Then
          ' The timestamp uses a 12-hour clock, so a random number from gRNG is added to keep
          ' files from the same second apart.
          stringOutputFileName = IO.Path.GetTempPath & "Item Detail-" & DateTime.Now.ToString("yyyy-MM-dd-hh-mm-ss") & "-" & gRNG.Next.ToString & ".html"
          ' The writer below opens in append mode, so an existing file is deleted first to keep
          ' old content out.
          If File.Exists(stringOutputFileName) Then
            File.Delete(stringOutputFileName)
          End If

          Using sw As StreamWriter = New StreamWriter(stringOutputFileName, True)
            sw.WriteLine(stringOutputHTML)
          End Using
          System.Diagnostics.Process.Start(stringOutputFileName)
        Else
          ' This message appears when rows were selected but none of them matched a trans node.
          MessageBox.Show("No Data to process. Select a row in the grid", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
      Else
        DisplayMessage("Please select one or more rows to view", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Warning, Nothing)
      End If

    Catch ex As Exception
      ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try

  End Sub


#End Region

#End Region

End Class
