Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports TransactionManager
Imports QualeZo

''' <summary>
''' The Transaction Manager window (Tools > Transaction Manager) against the site
''' controller stand-in's TLogs.
''' </summary>
Public Class TransMgrTests

    ''' <summary>The stand-in's TLog of a period, as the tests count it.</summary>
    Friend Shared Function TLogData(ByVal strFile As String) As XmlDocument
        ' Loads the TLog file straight from the repository's test data, so the tests derive their
        ' expected counts from the data rather than from fixed numbers.
        Dim doc As New XmlDocument
        doc.Load(Path.Combine(App.RepoRoot(), "stubs", "SiteController", "data", "tlogs", strFile))
        Return doc
    End Function

    ''' <summary>Opens the window from the main Tools menu and waits for its grid to fill.</summary>
    Friend Shared Function OpenTransMgr() As frmTransMgr
        ' Logs on first, then posts the menu click rather than invoking it, so the test thread
        ' stays free to poll while the UI thread opens the window and loads the TLog.
        App.LogOn()
        Post(Sub() gfrmMain.mnuTmanager.PerformClick())
        ' More than one row is required because row 0 is the grid's header row, as the
        ' count-plus-one assertions below show. The progress window must also be gone, so the load
        ' has finished before the form is returned.
        Return WaitFor(Function() If(gfrmTransMgr IsNot Nothing AndAlso gfrmTransMgr.Visible AndAlso gfrmTransMgr.grdTrans.Rows.Count > 1 AndAlso (gfrmProgress Is Nothing OrElse Not gfrmProgress.Visible), gfrmTransMgr, Nothing), "frmTransMgr with its TLog")
    End Function

    Private Shared Function Status(ByVal frm As frmTransMgr, ByVal strItem As String) As String
        ' Reads a status bar item by its key on the UI thread; the keys used here are TLog, Trans
        ' and Filter.
        Return Invoke(Function() frm.sbStatusBar.Items(strItem).Text)
    End Function

    <Fact>
    Public Sub OpensOnTheCurrentPeriodAndSwitchesViews()
        Dim frm As frmTransMgr = OpenTransMgr()
        Dim root As XmlElement = TLogData("1.current.xml").DocumentElement
        ' All counts every child of the root, Misc the trans elements of type journal, and
        ' Monetary the trans elements of any other type. A non-trans child such as openCashier, or
        ' a trans without a type attribute, counts only in All.
        Dim counts As New Dictionary(Of String, Integer) From {
            {"All", root.SelectNodes("*").Count},
            {"Misc", root.SelectNodes("trans[@type='journal']").Count},
            {"Monetary", root.SelectNodes("trans[@type!='journal']").Count}}
        Try
            Assert.Equal("Site TLog : Period-1 Shift-current", Status(frm, "TLog"))
            Assert.Equal(counts("All").ToString, Status(frm, "Trans"))
            Assert.Equal(counts("All").ToString, Status(frm, "Filter"))
            ' Row 4 is expected to hold the sale with ticket 10203; column 1 holds the transaction
            ' type and column 4 the ticket text.
            Assert.Equal("sale", Invoke(Function() frm.grdTrans.GetData(4, 1)))
            Assert.Equal("Tick# 10203", Invoke(Function() frm.grdTrans.GetData(4, 4)))
            ' All is clicked last, so the window ends on the view it opened with; each view shows
            ' its filter count plus the header row.
            For Each opt As RadioButton In {frm.optJournalViewMisc, frm.optJournalViewMonetary, frm.optJournalViewAll}
                Invoke(Sub() opt.PerformClick())
                ' Strips the prefix from the button name to get the dictionary key, e.g.
                ' optJournalViewMisc gives Misc.
                Dim strView As String = opt.Name.Substring("optJournalView".Length)
                Assert.Equal(counts(strView) + 1, Invoke(Function() frm.grdTrans.Rows.Count))
                Assert.Equal(counts(strView).ToString, Status(frm, "Filter"))
                If strView = "Misc" Then Assert.Equal("Price Override", Invoke(Function() frm.grdTrans.GetData(1, 1)))
                If strView = "Monetary" Then
                    ' Sales show green, refunds red (the StyleInfo of frmTransMgr.resx).
                    For r As Integer = 1 To counts(strView)
                        Dim strType As String = CStr(Invoke(Function() frm.grdTrans.GetData(r, 1)))
                        ' Worked cases: "refund…" gives Red; "sale" or "network sale" gives Green;
                        ' any other type has no style of its own and gives Empty.
                        Dim expected As Color = If(strType.StartsWith("refund"), Color.Red, If(strType.EndsWith(" sale") OrElse strType = "sale", Color.Green, Color.Empty))
                        Assert.Equal(expected, CellForeColor(frm, r, 1))
                    Next
                End If
            Next
        Finally
            ' Closing in Finally keeps a failed assertion from leaving the window open for the
            ' next test, which opens it again from the menu.
            Invoke(Sub() frm.Close())
        End Try
    End Sub

    ''' <summary>The fore colour of the named style SetCellStyle gave the cell (Empty when none).</summary>
    Private Shared Function CellForeColor(ByVal frm As frmTransMgr, ByVal r As Integer, ByVal c As Integer) As Color
        Return Invoke(Function()
                          Dim row As C1.Win.C1FlexGrid.Row = frm.grdTrans.Rows(r)
                          ' Per-cell styles live in the row's private mCellStyles dictionary,
                          ' keyed by the column object, so they are read by reflection.
                          Dim styles = CType(row.GetType.GetField("mCellStyles", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(row), IDictionary)
                          ' No dictionary, or no entry for this column, means the cell has no
                          ' style; this is reported as Empty to match the unstyled case above.
                          If styles Is Nothing OrElse Not styles.Contains(frm.grdTrans.Cols(c)) Then Return Color.Empty
                          Return CType(styles(frm.grdTrans.Cols(c)), C1.Win.C1FlexGrid.CellStyle).ForeColor
                      End Function)
    End Function

    <Fact>
    Public Sub DetailWritesTheHtmlAndXmlShowsTheSelectedRows()
        Dim frm As frmTransMgr = OpenTransMgr()
        ' Starting one second early allows for file timestamp resolution, so the HTML written by
        ' the click still counts as newer.
        Dim dtStart As DateTime = DateTime.Now.AddSeconds(-1)
        Try
            Invoke(Sub() frm.grdTrans.Select(4, 1))
            Post(Sub() frm.cmdDetail.PerformClick())
            ' The detail view replaces the grid with the browser and shows Done; the wait needs
            ' all three conditions at once.
            WaitFor(Function() If(frm.brWebBrowser.Visible AndAlso Not frm.grdTrans.Visible AndAlso frm.cmdDone.Visible, "ok", Nothing), "detail view")
            ' Takes the newest tmp*.html in the temp folder written since the start; Last throws
            ' if none exists, which fails the test.
            Dim strHtml As String = File.ReadAllText(New DirectoryInfo(Path.GetTempPath).GetFiles("tmp*.html").Where(Function(f) f.LastWriteTime >= dtStart).OrderBy(Function(f) f.LastWriteTime).Last.FullName)
            Assert.Contains("sale - Tick# 10203", strHtml)
            Assert.Contains("COLA 20OZ", strHtml)
            ' The XML button shows in the detail view: the selected rows' XML in the text box.
            Post(Sub() frm.cmdXML.PerformClick())
            WaitFor(Function() If(frm.txtXML.Visible, "ok", Nothing), "XML view")
            Assert.Contains("<trans type=""sale"">", Invoke(Function() frm.txtXML.Text))
            Assert.Contains("<trSeq>10203</trSeq>", Invoke(Function() frm.txtXML.Text))
            ' Done is invoked rather than posted because it opens nothing modal, so the check
            ' below sees its effect at once.
            Invoke(Sub() frm.cmdDone.PerformClick())
            Assert.True(Invoke(Function() frm.grdTrans.Visible AndAlso Not frm.brWebBrowser.Visible AndAlso Not frm.txtXML.Visible AndAlso frm.cmdDetail.Visible))
        Finally
            Invoke(Sub() frm.Close())
        End Try
    End Sub

    <Fact>
    Public Sub DetailSheetShowsOtherElementsAndSignatureImages()
        Dim root As XmlElement = TLogData("1.current.xml").DocumentElement
        App.Start()
        ' Calls FormatDetailXML directly with one element's XML, without opening the window;
        ' App.Start runs first so the user data path is set.
        Dim strHtml As String = Invoke(Function() FormatDetailXML("detail.xsl", root.SelectSingleNode("trans[@type='network sale']").OuterXml))
        ' Expected source is the user data path minus its last character, its trailing separator,
        ' with spaces as %20: "/data/my dir/" becomes "/data/my%20dir".
        Assert.Contains("<img src=""" & gstrUserDataPath.Remove(gstrUserDataPath.Length - 1, 1).Replace(" ", "%20") & "/images/sig-1-10204.png""", strHtml)
        strHtml = Invoke(Function() FormatDetailXML("detail.xsl", root.SelectSingleNode("openCashier").OuterXml))
        Assert.Contains("openCashier", strHtml)
        Assert.Contains("BOB", strHtml)
    End Sub

    <Fact>
    Public Sub OpenSiteTLogLoadsTheChosenPeriod()
        Dim frm As frmTransMgr = OpenTransMgr()
        Try
            Post(Sub() frm.mnuOpenServer.PerformClick())
            ' The menu click is posted because it opens the period dialog modally; WaitForForm
            ' returns that dialog once it is visible.
            Dim dlg As frmOpenSapp = WaitForForm(Of frmOpenSapp)()
            Invoke(Sub()
                       ' FindIndex gives -1 if no entry is named shift14, which leaves nothing
                       ' selected.
                       dlg.lstPeriods.SelectedIndex = dlg.lstPeriods.Items.Cast(Of clsComboItem).ToList.FindIndex(Function(p) p.Name = "shift14")
                       dlg.cmdOpen.PerformClick()
                   End Sub)
            ' Waits on the status text because the period loads after the dialog closes, apart
            ' from this thread.
            WaitFor(Function() If(Status(frm, "TLog") = "Site TLog : Period-2 Shift-shift14", "ok", Nothing), "period 2 loaded")
            Assert.Equal(TLogData("2.shift14.xml").DocumentElement.SelectNodes("*").Count + 1, Invoke(Function() frm.grdTrans.Rows.Count))
            ' The last data row is expected to be the period's closedTime element.
            Assert.Equal("closedTime", Invoke(Function() frm.grdTrans.GetData(frm.grdTrans.Rows.Count - 1, 1)))
        Finally
            Invoke(Sub() frm.Close())
        End Try
    End Sub

    ''' <summary>A control of Mono's OpenFileDialog (its form, file name box, buttons).</summary>
    Friend Shared Function DialogField(Of T As Class)(ByVal frm As frmTransMgr, ByVal strName As String) As T
        Return CType(GetType(FileDialog).GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm.dlgOpenFile), T)
    End Function

    Friend Shared Function OpenDialogForm(ByVal frm As frmTransMgr) As Form
        ' The visibility check makes this return Nothing until the dialog is shown, so WaitFor
        ' keeps polling.
        Dim f As Form = DialogField(Of Form)(frm, "form")
        Return If(f IsNot Nothing AndAlso f.Visible, f, Nothing)
    End Function

    <Fact>
    Public Sub OpenLocalTLogLoadsAnArchivedFile()
        Dim frm As frmTransMgr = OpenTransMgr()
        Dim strFile As String
        Try
            Post(Sub() frm.mnuArchiveAll.PerformClick())
            ' AnswerMessage waits for the archive's message box, clicks OK and returns its text.
            Assert.Contains("Archive Completed Successfully", AnswerMessage())
            ' The archived file is expected in the site logs path, written with forward slashes.
            strFile = gstrSiteLogsPath.Replace("\", "/") & "shift13.3.xml.gz"
            Post(Sub() frm.mnuOpenLocal.PerformClick())
            WaitFor(Function() OpenDialogForm(frm), "Open dialog")
            Invoke(Sub()
                       ' The path is typed into the modal dialog's own file name box and Open is
                       ' clicked, just as a user would do.
                       DialogField(Of ComboBox)(frm, "fileNameComboBox").Text = strFile
                       DialogField(Of Button)(frm, "openSaveButton").PerformClick()
                   End Sub)
            ' A local file's status starts with "Local TLog: " and ends with the file path, unlike
            ' the site form.
            WaitFor(Function() If(Status(frm, "TLog").StartsWith("Local TLog: "), "ok", Nothing), "local TLog loaded")
            Assert.EndsWith("shift13.3.xml.gz", Status(frm, "TLog"))
            Assert.Equal(TLogData("3.shift13.xml").DocumentElement.SelectNodes("*").Count + 1, Invoke(Function() frm.grdTrans.Rows.Count))
        Finally
            Invoke(Sub() frm.Close())
        End Try
    End Sub

End Class
