Imports System.IO
Imports TransactionManager
Imports QualeZo

''' <summary>
''' The Transaction Viewer (Tools > Transaction Viewer) on the stand-in's current period: six
''' transactions of cashier BOB (10203 sale 7.03, 10204 network sale 50.47, 10205 nosale,
''' 10206 journal, 10207 refund -2.13, 10208 sale 5.74).
''' </summary>
Public Class TViewerTests

    ''' <summary>
    ''' Opens the viewer from the Tools menu and waits for its grid to fill.
    ''' </summary>
    Private Shared Function OpenViewer() As frmTViewer
        App.LogOn()
        Post(Sub() gfrmMain.mnuTViewer.PerformClick())
        ' Ready means the viewer is visible, the grid has rows beyond its header, and no progress
        ' form remains.
        Return WaitFor(Function() If(gfrmTViewer IsNot Nothing AndAlso gfrmTViewer.Visible AndAlso gfrmTViewer.grdTrans.Rows.Count > 1 AndAlso gfrmProgress Is Nothing, gfrmTViewer, Nothing), "viewer")
    End Function

    Private Shared Sub CloseViewer(ByVal f As frmTViewer)
        ' Closing runs on the UI thread; closing the viewer also clears gfrmTViewer.
        Invoke(Sub() f.Close())
    End Sub

    Private Shared Function Filter(ByVal f As frmTViewer) As String
        ' The row filter of the grid's DataTable view, "" when nothing is filtered.
        Return Invoke(Function() DirectCast(f.grdTrans.DataSource, DataTable).DefaultView.RowFilter)
    End Function

    Private Shared Function Cell(ByVal f As frmTViewer, ByVal row As Integer, ByVal col As String) As String
        ' Reads a cell by row and column name; Convert.ToString turns Nothing into "".
        Return Invoke(Function() Convert.ToString(f.grdTrans.GetData(row, col)))
    End Function

    ''' <summary>
    ''' Sets "Filter|Oper|Value" rows of the extended-criteria grid, ";" between rows.
    ''' </summary>
    Private Shared Sub SetExtCriteria(ByVal f As frmTViewer, ByVal strCriteria As String)
        Invoke(Sub()
                   ' Row 0 is the header, so the search starts at row 1; a name that matches no
                   ' row's caption is ignored, and every row given needs three parts.
                   For Each strRow As String In strCriteria.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
                       Dim parts() As String = strRow.Split("|"c)
                       For r As Integer = 1 To f.grdExtCrit.Rows.Count - 1
                           If f.grdExtCrit.GetData(r, 0).ToString = parts(0) Then
                               f.grdExtCrit.SetData(r, 1, parts(1))
                               f.grdExtCrit.SetData(r, 2, parts(2))
                           End If
                       Next
                   Next
               End Sub)
    End Sub

    Private Shared Sub SelectItems(ByVal lst As ListBox, ByVal strIndices As String)
        Invoke(Sub()
                   ' Earlier picks are cleared first, so "" leaves nothing selected.
                   lst.ClearSelected()
                   For Each s As String In strIndices.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
                       lst.SetSelected(CInt(s), True)
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' Types a key into the control as a user does, through the X server (xdotool).
    ''' </summary>
    Private Shared Sub PressKey(ByVal ctl As Control, ByVal strKey As String)
        Invoke(Sub() ctl.Focus())
        ' xdotool sends the key to the window titled exactly "Transaction Viewer"; WaitForExit
        ' waits only until it is sent, which is why the callers poll for its effect afterwards.
        Process.Start("xdotool", "search --name ""^Transaction Viewer$"" windowfocus --sync key " & strKey).WaitForExit()
    End Sub

    <Fact>
    Public Sub OpensOnTheCurrentPeriodWithCriteriaGridAndCounts()
        Dim f As frmTViewer = OpenViewer()
        Try
            Invoke(Sub()
                       ' The list entries are DataRowViews and their "criteria" field is the text
                       ' shown.
                       Assert.Equal({"All", "Sales", "Refunds", "Network Sales", "No Sales", "Journal"}, f.lstTrans.Items.Cast(Of DataRowView).Select(Function(v) v("criteria").ToString))
                       Assert.Equal(4, f.lstSales.Items.Count)
                       Assert.Equal({"Filter", "Oper", "Value", "False"}, {f.grdExtCrit.GetData(0, 0), f.grdExtCrit.GetData(0, 1), f.grdExtCrit.GetData(0, 2), f.grdExtCrit.Cols(3).Visible.ToString})
                       ' Nine rows: the header and eight criteria.
                       Assert.Equal(9, f.grdExtCrit.Rows.Count)
                       ' ConfigureColumns: captions, alignment, format and type by position; the rest hidden
                       Assert.Equal(7, f.grdTrans.Rows.Count)
                       ' Amount is column 5, shown right-aligned as #,##0.00 and typed as Single.
                       Assert.Equal("Trans #|Amount|#,##0.00|RightCenter|Single", String.Join("|", f.grdTrans.Cols(0).Caption, f.grdTrans.Cols(5).Caption, f.grdTrans.Cols(5).Style.Format, f.grdTrans.Cols(5).Style.TextAlign, f.grdTrans.Cols(5).DataType.Name))
                       Assert.Equal("Items", f.grdTrans.Cols(7).Caption)
                       Assert.False(f.grdTrans.Cols("domposition").Visible)
                       Assert.False(f.grdTrans.Cols("deptid").Visible)
                       Assert.True(f.tcmdViewDetail.Enabled AndAlso f.mnuViewApplyFilter.Enabled AndAlso f.mnuFileLocalTLogOpen.Enabled)
                       ' Total transactions, rows that pass the filter, and which TLog is loaded.
                       Assert.Equal("6|6|Site TLog : Period-1 Shift-current", String.Join("|", f.sbStatusBar.Items("Trans").Text, f.sbStatusBar.Items("Filter").Text, f.sbStatusBar.Items("TLog").Text))
                   End Sub)
        Finally
            CloseViewer(f)
        End Try
    End Sub

    <Fact>
    Public Sub FilterFromTheListsAndDropDownsByMenuKeyAndButtonTogglesOff()
        Dim f As frmTViewer = OpenViewer()
        Try
            ' The drop-downs: the operators of the row and the values found in the grid
            Assert.Equal("|=|<>|LIKE", Invoke(Function() f.grdExtCrit.Styles("CL1-1").ComboList))
            Assert.Equal("| ||12|14|21|40", Invoke(Function() f.grdExtCrit.Styles("CL2-5").ComboList))
            Assert.Equal("| ||BEVERAGE|FOOD|FUEL", Invoke(Function() f.grdExtCrit.Styles("CL2-8").ComboList))
            SelectItems(f.lstTrans, "1")
            SetExtCriteria(f, "Cashier|=|BOB")
            ' Sales and cashier BOB leave three rows: the two sales and the network sale.
            Invoke(Sub() f.mnuViewApplyFilter.PerformClick())
            Assert.Equal("3", Invoke(Function() f.sbStatusBar.Items("Filter").Text))
            Assert.True(Invoke(Function() f.mnuViewApplyFilter.Checked))
            ' Applying again clears the filter, the lists and the values
            Invoke(Sub() f.tcmdFilter.PerformClick())
            Assert.Equal("", Filter(f))
            ' The list is back at "All" (index 0) and the value in row 1 is empty.
            Assert.Equal("6|0|", Invoke(Function() f.sbStatusBar.Items("Filter").Text & "|" & f.lstTrans.SelectedIndex & "|" & Convert.ToString(f.grdExtCrit.GetData(1, 2))))
            ' F9 is Apply Filter's shortcut key
            SelectItems(f.lstTrans, "5")
            PressKey(f.grdTrans, "F9")
            ' Journal (index 5) leaves only 10206 under the header.
            WaitFor(Function() If(f.grdTrans.Rows.Count = 2 AndAlso Cell(f, 1, "trannum") = "10206", "", Nothing), "journal row")
            PressKey(f.grdTrans, "F9")
            WaitFor(Function() If(f.grdTrans.Rows.Count = 7, "", Nothing), "filter off")
            ' A value picked from a drop-down is in the cell at once: the filter applies it
            Invoke(Sub()
                       ' The criteria grid hosts a DataGridView; the Register row gets "=", its
                       ' value cell is opened for editing and "2" is picked without ending the
                       ' edit.
                       Dim view As DataGridView = f.grdExtCrit.Controls.OfType(Of DataGridView)().First()
                       f.grdExtCrit.SetData(2, 1, "=")
                       f.grdExtCrit.Select(2, 2)
                       view.BeginEdit(False)
                       Dim cb As ComboBox = DirectCast(view.EditingControl, ComboBox)
                       cb.SelectedIndex = cb.Items.IndexOf("2")
                   End Sub)
            Post(Sub() f.tcmdFilter.PerformClick())
            ' The picked value is applied even though the edit was never ended: register 2 has two
            ' rows.
            WaitFor(Function() If(f.grdTrans.Rows.Count = 3, "", Nothing), "register 2 rows")
            ' Applying again clears the value, in the open drop-down too: leaving it stores nothing
            Invoke(Sub()
                       f.tcmdFilter.PerformClick()
                       ' Ending the edit after the toggle must not write the picked "2" back into
                       ' the cell.
                       f.grdExtCrit.Controls.OfType(Of DataGridView)().First().EndEdit()
                   End Sub)
            Assert.Equal("", Convert.ToString(Invoke(Function() f.grdExtCrit.GetData(2, 2))))
            ' Nothing chosen
            Post(Sub() f.tcmdFilter.PerformClick())
            ' With every list on "All" and no values, there is nothing to build a filter from.
            Assert.Equal("Nothing to Filter on!", AnswerMessage())
            ' Delete clears a value cell
            SetExtCriteria(f, "Register|=|2")
            Invoke(Sub() f.grdExtCrit.Select(2, 2))
            ' The Delete key, sent through the X server, clears the selected value cell.
            PressKey(f.grdExtCrit, "Delete")
            WaitFor(Function() If(Convert.ToString(f.grdExtCrit.GetData(2, 2)) = "", "", Nothing), "value cleared")
        Finally
            CloseViewer(f)
        End Try
    End Sub

    ''' <summary>
    ''' TransFilter and SalesFilter (OR within a list, a dashed dataFld through BuildTmpFilter),
    ''' ExtFilter's clauses (AND) and ExtFilterIsEmpty, joined by BuildFilter and applied by the menu.
    ''' </summary>
    <Theory>
    <InlineData("1", "", "", "(type='sale'  OR type='network sale' )", 3)>
    <InlineData("2,5", "1", "", "(type='refund'  OR type='refund sale'  OR type='journal') AND (paycode='CASH')", 1)>
    <InlineData("", "", "Dept Id|=|21;Amount|>|5", "(amount > 5 AND deptid LIKE '*,21,*')", 2)>
    <InlineData("", "2", "Dept Name|=|HOT BEVERAGES;Cashier|LIKE|ob;Register|<>|1", "(paycode='CREDIT') AND (cashier LIKE '*ob*' AND register <> '1' AND deptid LIKE '*,12,*')", 1)>
    <InlineData("", "", "Category Id|=|3;Category Name|=|FUEL", "(catid LIKE '*,3,*' AND catid LIKE '*,1,*')", 1)>
    <InlineData("", "", "Cashier|=|O'NEIL", "(cashier = 'O''NEIL')", 0)>
    <InlineData("0", "0", "Cashier|=| ;Register||1", "", 6)>
    Public Sub FilterClauses(ByVal strTrans As String, ByVal strSales As String, ByVal strExt As String, ByVal strFilter As String, ByVal intRows As Integer)
        Dim f As frmTViewer = OpenViewer()
        Try
            SelectItems(f.lstTrans, strTrans)
            SelectItems(f.lstSales, strSales)
            SetExtCriteria(f, strExt)
            ' An empty expected filter means that nothing usable was chosen: "All" in both lists,
            ' a blank value, and a row with no operator.
            If strFilter = "" Then
                Post(Sub() f.mnuViewApplyFilter.PerformClick())
                Assert.Equal("Nothing to Filter on!", AnswerMessage())
            Else
                Invoke(Sub() f.mnuViewApplyFilter.PerformClick())
            End If
            ' The clauses come out in a fixed order, not the order given (Amount before Dept Id);
            ' names become ids (HOT BEVERAGES as deptid 12, FUEL as catid 1); LIKE wraps the value
            ' in "*"; a quote is doubled.
            Assert.Equal(strFilter, Filter(f))
            ' Rows.Count includes the header row, hence the added one.
            Assert.Equal(intRows + 1, Invoke(Function() f.grdTrans.Rows.Count))
        Finally
            CloseViewer(f)
        End Try
    End Sub

    <Fact>
    Public Sub QuickFilterOnTheClickedValueDoublesQuotesAndNoFilterClears()
        Dim f As frmTViewer = OpenViewer()
        Try
            Invoke(Sub()
                       ' Row 5 is 10207; its cashier becomes O'NEIL so the quick filter must
                       ' double the quote.
                       f.grdTrans.SetData(5, "cashier", "O'NEIL")
                       f.grdTrans.Select(5, f.grdTrans.Cols("cashier").Index)
                       f.cmnuQuickFilterOnThisValue.PerformClick()
                   End Sub)
            Assert.Equal("cashier='O''NEIL'", Filter(f))
            ' Only 10207 passes, and it moves up to row 1.
            Assert.Equal("10207|1", Cell(f, 1, "trannum") & "|" & Invoke(Function() f.sbStatusBar.Items("Filter").Text))
            Invoke(Sub() f.cmnuQuickFilterNoFilter.PerformClick())
            Assert.Equal("6", Invoke(Function() f.sbStatusBar.Items("Filter").Text))
        Finally
            CloseViewer(f)
        End Try
    End Sub

    <Fact>
    Public Sub FindIsNotCaseSensitiveOverVisibleCellsAndFindNextWrapsWithAPrompt()
        Dim f As frmTViewer = OpenViewer()
        ' The grid cursor as "row,col".
        Dim current As Func(Of String) = Function() Invoke(Function() f.grdTrans.Row & "," & f.grdTrans.Col)
        Try
            Post(Sub() f.tcmdFindNext.PerformClick())
            Assert.StartsWith("No search item specified", AnswerMessage())
            Post(Sub() f.tcmdSearch.PerformClick())
            Dim inp As frmInput = WaitForForm(Of frmInput)()
            Invoke(Sub()
                       ' "CoFFee" matches the Items column (7) on rows 2, 4 and 6, whatever the
                       ' case.
                       inp.txtInput.Text = "CoFFee"
                       inp.cmdOK.PerformClick()
                   End Sub)
            WaitFor(Function() If(current() = "2,7", "", Nothing), "hit on row 2")
            Invoke(Sub() f.mnuEditFindNext.PerformClick())
            Assert.Equal("4,7", current())
            ' The context menu's Find Next moves on just as the Edit menu's does.
            Invoke(Sub() f.cmnuFindNextItem.PerformClick())
            Assert.Equal("6,7", current())
            Post(Sub() f.tcmdFindNext.PerformClick())
            ' Past the last hit it asks; Yes starts again at the top and stops on row 2.
            Assert.Contains("Start from Beginning?", AnswerMessage(DialogResult.Yes))
            WaitFor(Function() If(current() = "2,7", "", Nothing), "wrapped hit on row 2")
            ' After the wrap the search ends at the last row: past row 6 it asks again
            For Each strHit As String In {"4,7", "6,7"}
                Invoke(Sub() f.mnuEditFindNext.PerformClick())
                Assert.Equal(strHit, current())
            Next
            Post(Sub() f.tcmdFindNext.PerformClick())
            ' No leaves the cursor where it is.
            Assert.Contains("Start from Beginning?", AnswerMessage(DialogResult.No))
            ' deptname is a hidden column
            Post(Sub() f.cmnuFindThisItem.PerformClick())
            inp = WaitForForm(Of frmInput)()
            Invoke(Sub()
                       inp.txtInput.Text = "hot beverages"
                       inp.cmdOK.PerformClick()
                   End Sub)
            Assert.Contains("Search Text Not Found", AnswerMessage(DialogResult.No))
        Finally
            CloseViewer(f)
        End Try
    End Sub

    <Fact>
    Public Sub GoToTopClearsFiltersAndSelectsTheFirstRow()
        Dim f As frmTViewer = OpenViewer()
        Try
            SelectItems(f.lstTrans, "1")
            Invoke(Sub()
                       f.mnuViewApplyFilter.PerformClick()
                       ' Sales are filtered and the cursor is moved to row 3 before Go To Top.
                       f.grdTrans.Select(3, 2)
                       f.tcmdGoToTop.PerformClick()
                   End Sub)
            Assert.Equal("", Filter(f))
            ' Row 1 is selected, the list is back at "All", all six rows pass, and Apply Filter is
            ' no longer checked.
            Assert.Equal("1|0|6|False", Invoke(Function() f.grdTrans.Row & "|" & f.lstTrans.SelectedIndex & "|" & f.sbStatusBar.Items("Filter").Text & "|" & f.mnuViewApplyFilter.Checked))
        Finally
            CloseViewer(f)
        End Try
    End Sub

    <Fact>
    Public Sub ViewXmlShowsTheSelectedTransactionAndViewGridReturns()
        Dim f As frmTViewer = OpenViewer()
        Try
            Invoke(Sub()
                       ' Row 2 is 10204, the network sale.
                       f.grdTrans.Select(2, 0)
                       f.tcmdViewXML.PerformClick()
                   End Sub)
            ' XML view hides the grid and disables Filter until the grid is shown again.
            Assert.True(Invoke(Function() f.txtXML.Visible AndAlso Not f.grdTrans.Visible AndAlso Not f.tcmdFilter.Enabled))
            Assert.Contains("<trSeq>10204</trSeq>", Invoke(Function() f.txtXML.Text))
            Invoke(Sub() f.cmnuViewGrid.PerformClick())
            Assert.True(Invoke(Function() Not f.txtXML.Visible AndAlso f.grdTrans.Visible AndAlso f.tcmdFilter.Enabled))
        Finally
            CloseViewer(f)
        End Try
    End Sub

    <Fact>
    Public Sub ViewDetailOnDoubleClickWritesTheHtmlAndTheSignatureImage()
        Dim f As frmTViewer = OpenViewer()
        ' The start time is taken a second early so that a file written in this same second still
        ' passes the time check.
        Dim dtStart As DateTime = DateTime.Now.AddSeconds(-1)
        ' The image is deleted first, so its presence shows that this run wrote it.
        Dim strImage As String = gstrImagesPath.Replace("\", "/") & "sig-1-10204.png"
        Try
            File.Delete(strImage)
            Invoke(Sub() f.grdTrans.Select(2, 0))
            ' A double-click on the grid (the stand-in raises the grid's DoubleClick from its view's)
            Post(Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f.grdTrans, {EventArgs.Empty}))
            ' The newest "Item Detail-" HTML in the temp folder written since the start.
            Dim strHtml As String = WaitFor(Function() New DirectoryInfo(Path.GetTempPath).GetFiles("Item Detail-*.html").Where(Function(fi) fi.LastWriteTime >= dtStart).Select(Function(fi) fi.FullName).FirstOrDefault, "detail html")
            ' The system may have no program for HTML files: Process.Start then fails (followed only)
            Invoke(Sub() If gfrmException IsNot Nothing AndAlso gfrmException.Visible Then gfrmException.Close())
            Assert.Contains("10204", File.ReadAllText(strHtml))
            Assert.True(File.Exists(strImage))
        Finally
            CloseViewer(f)
        End Try
    End Sub

    <Fact>
    Public Sub CopyPutsCellsRowsAndGridWithOrWithoutHeadersOnTheClipboard()
        Dim f As frmTViewer = OpenViewer()
        ' Row 1 is 10203, with its fields separated by tabs.
        Dim strRow1 As String = "10203" & vbTab & "2024-03-05 14:09:12" & vbTab & "sale" & vbTab & "1" & vbTab & "BOB" & vbTab & "7.03" & vbTab & "CASH" & vbTab & "COLA 20OZ,CHIPS CLASSIC"
        Dim strHeaders As String = "Trans #" & vbTab & "Date/Time" & vbTab & "Type" & vbTab & "Register" & vbTab & "Cashier" & vbTab & "Amount" & vbTab & "Payment" & vbTab & "Items"
        Try
            ' Row 1, column 2 is the Type cell, "sale".
            Invoke(Sub() f.grdTrans.Select(1, 2))
            ' "|" splits expected lines; a one-character last part is a line count instead, so for
            ' the entire grid only the first line and the count (6 rows, or 7 with the headers)
            ' are compared.
            For Each item As Tuple(Of ToolStripMenuItem, String) In {
                    Tuple.Create(f.mnuEditCopyCellOnly, "sale"),
                    Tuple.Create(f.cmnuCopyCellAndHeaders, "Type|sale"),
                    Tuple.Create(f.cmnuCopyRows, strRow1),
                    Tuple.Create(f.mnuEditCopyRowsHeaders, strHeaders & "|" & strRow1),
                    Tuple.Create(f.mnuEditCopyEntireGrid, strRow1 & "|6"),
                    Tuple.Create(f.cmnuCopyEntireGridHeaders, strHeaders & "|7")}
                Dim lines() As String = Invoke(Function()
                                                   Clipboard.Clear()
                                                   item.Item1.PerformClick()
                                                   ' Carriage returns are dropped and the text is split
                                                   ' on line feeds, so either line ending gives the
                                                   ' same lines.
                                                   Return Clipboard.GetText().Replace(vbCr, "").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                                               End Function)
                Dim expected() As String = item.Item2.Split("|"c)
                If expected.Last.Length = 1 Then
                    Assert.Equal(expected(0) & "|" & expected(1), lines(0) & "|" & lines.Length)
                Else
                    Assert.Equal(item.Item2, String.Join("|", lines))
                End If
            Next
            ' No rows: nothing to copy leaves the clipboard as it is
            SetExtCriteria(f, "Cashier|<>|BOB")
            Invoke(Sub()
                       f.mnuViewApplyFilter.PerformClick()
                       Clipboard.SetText("kept")
                   End Sub)
            Post(Sub() f.mnuEditCopyEntireGrid.PerformClick())
            ' If copying raised the exception dialog, its text is read instead, so the failure
            ' shows its message in place of "kept".
            Assert.Equal("kept", Invoke(Function() If(gfrmException IsNot Nothing AndAlso gfrmException.Visible, gfrmException.lblError.Text, Clipboard.GetText())))
        Finally
            CloseViewer(f)
        End Try
    End Sub

    ''' <summary>
    ''' This machine has no printer: Mono's preview and page setup say so (followed only).
    ''' </summary>
    <Fact>
    Public Sub PrintWithPreviewAndPageSetupOpenOnTheWindowsDocument()
        Dim f As frmTViewer = OpenViewer()
        Try
            Post(Sub() f.tcmdPrintPreview.PerformClick())
            ' Preview first says there is no printer; the preview form still opens with a document
            ' set.
            Assert.Equal("No printers are installed.", AnswerMessage())
            Dim dlg As PrintPreviewDialog = WaitForForm(Of PrintPreviewDialog)()
            Assert.NotNull(Invoke(Function() dlg.Document))
            Invoke(Sub() dlg.Close())
            Post(Sub() f.cmnuPrintPageSetup.PerformClick())
            Assert.Equal("No printers are installed.", AnswerMessage())
        Finally
            CloseViewer(f)
        End Try
    End Sub

    <Fact>
    Public Sub OpenSiteAndLocalTLogLoadIntoTheWindow()
        Dim f As frmTViewer = OpenViewer()
        ' A gzip TLog written into the site logs folder for the local open.
        Dim strLocal As String = gstrSiteLogsPath & "shift13.3.xml.gz"
        Try
            Post(Sub() f.tcmdOpenSappTLog.PerformClick())
            Dim dlg As frmOpenSapp = WaitForForm(Of frmOpenSapp)()
            Invoke(Sub()
                       ' The second period listed is period 2, shift14.
                       dlg.lstPeriods.SelectedIndex = 1
                       dlg.cmdOpen.PerformClick()
                   End Sub)
            WaitFor(Function() If(f.sbStatusBar.Items("TLog").Text = "Site TLog : Period-2 Shift-shift14", "", Nothing), "site TLog")
            ' That TLog has seven transactions: eight rows with the header.
            Assert.Equal("7|8", Invoke(Function() f.sbStatusBar.Items("Trans").Text & "|" & f.grdTrans.Rows.Count))
            ' CompressData packs a shift TLog from the test site's data into the .gz file.
            File.WriteAllBytes(strLocal, CompressData(File.ReadAllBytes(Path.Combine(App.RepoRoot, "stubs/SiteController/data/tlogs/3.shift13.xml"))))
            Post(Sub() f.mnuFileLocalTLogOpen.PerformClick())
            Dim fileDlg As Form = WaitFor(Function() Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(w) w.Visible AndAlso w.Text = "Open TLog"), "file dialog")
            Invoke(Sub()
                       ' The Open TLog dialog's editable combo takes the path with forward
                       ' slashes.
                       fileDlg.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strLocal.Replace("\", "/")
                       fileDlg.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                   End Sub)
            WaitFor(Function() If(f.sbStatusBar.Items("TLog").Text.StartsWith("Local TLog: "), "", Nothing), "local TLog")
            ' The local file holds six transactions: seven rows with the header.
            Assert.Equal("6|7", Invoke(Function() f.sbStatusBar.Items("Trans").Text & "|" & f.grdTrans.Rows.Count))
        Finally
            File.Delete(strLocal)
            CloseViewer(f)
        End Try
    End Sub

    <Fact>
    Public Sub F3FindsNextAndClosingClearsTheGlobal()
        Dim f As frmTViewer = OpenViewer()
        Try
            ' F3 is Find Next's shortcut key; with no search yet, it says so.
            PressKey(f.grdTrans, "F3")
            Assert.StartsWith("No search item specified", AnswerMessage())
        Finally
            CloseViewer(f)
        End Try
        ' Closing the viewer set the global back to Nothing.
        Assert.Null(Invoke(Function() gfrmTViewer))
    End Sub

End Class
