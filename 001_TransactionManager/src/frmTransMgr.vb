' Fetches a transaction log for a period, either from the server connection or from a local file,
' and lists the children of its root element in a grid under one of three views. Load asks the
' server for the period list, fills mTransSet, then calls LoadPeriodInfo for the current period.
' LoadPeriodInfo and mnuOpenLocal_Click both set mTransDoc, mTransNodeList and
' mTotalTransactionNodes together and then call LoadTransactionSetView. Each data row keeps its
' node's index in mTransNodeList as UserData, which cmdDetail_Click and cmdXML_Click use to show
' the selected rows as HTML through an XSLT or as indented XML. mblnIsInitializing stops radio
' button changes from rebuilding the grid while the form is being built and loaded.
Option Strict Off
Option Explicit On

Imports QualeZo.modCommonGlobal

Friend Class frmTransMgr
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Text of detail.xsl, read from disk on the first detail view and reused after that; empty
	''' means it has not been read yet.
	''' </summary>
	Private mXSLT As String = ""
	''' <summary>
	''' Decoded text of the last local file opened; it is parsed straight into mTransDoc.
	''' </summary>
	Private mXML As String = ""
	''' <summary>
	''' While true, the view option handlers return without rebuilding the grid.
	''' </summary>
	Private mblnIsInitializing As Boolean = False
	''' <summary>
	''' Log document whose root children become grid rows; cmdXML_Click selects those children again
	''' when writing raw XML.
	''' </summary>
	Private mTransDoc As System.Xml.XmlDocument = Nothing
	Private mDetailXSLT As System.Xml.XmlDocument = Nothing
	''' <summary>
	''' Root children of mTransDoc. Grid row UserData values are indexes into this list, so it must
	''' always be replaced together with mTransDoc and mTotalTransactionNodes.
	''' </summary>
	Private mTransNodeList As System.Xml.XmlNodeList = Nothing
	Private mTotalTransactionNodes As Integer = 0
	''' <summary>
	''' Path of an empty temp file, made on the first detail view; the page is written to this path
	''' plus ".html", and both files are deleted when the form closes.
	''' </summary>
	Private mstrDetailFile As String = ""
    ''' <summary>
    ''' Count of filled mTransSet slots, which is also the index of the next slot to add.
    ''' </summary>
    Private mTotalNumOfTrans As Integer = 0
    ''' <summary>
    ''' Period list from the server, grown by one slot for each entry read in Load.
    ''' </summary>
    Private mTransSet() As TransactionSet = Nothing

    <System.Diagnostics.DebuggerNonUserCode()> Friend Sub New()
        MyBase.New()

        ' Set before InitializeComponent, so CheckedChanged events raised by designer settings do
        ' not build the grid before any data has loaded.
        mblnIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reads the period list, loads the current period into the grid, fills the status bar and
    ''' restores the saved window position.
    ''' </summary>
    Private Sub frmTransMgr_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer = 0
        Dim strResponse As String = ""
        Dim doc As New System.Xml.XmlDocument
        Dim nodelist As System.Xml.XmlNodeList = Nothing
        Dim childlist As System.Xml.XmlNodeList = Nothing

        Try
            mblnIsInitializing = True
            Me.Cursor = Cursors.WaitCursor

            ' An empty response skips both the period list and the period load, which leaves the
            ' grid with only its header row.
            strResponse = ServerConnect("vperiodlist", "", "")
            If Not String.IsNullOrEmpty(strResponse) Then
                doc.LoadXml(strResponse)
                nodelist = doc.DocumentElement.SelectNodes("*")
                ' Each root child is one period, and its children are read by position: 0 holds
                ' the sysid attribute, 1 the file name, 2 the title. An entry with fewer than
                ' three children throws and ends in the general Catch.
                For i = 0 To nodelist.Count - 1
                    childlist = nodelist.Item(i).ChildNodes
                    ' ReDim Preserve keeps the earlier entries; for example, after three entries
                    ' the upper bound is 2 and mTotalNumOfTrans is 3.
                    ReDim Preserve mTransSet(mTotalNumOfTrans)
                    mTransSet(mTotalNumOfTrans).TransTitle = childlist.Item(2).InnerText
                    mTransSet(mTotalNumOfTrans).TransFileName = childlist.Item(1).InnerText
                    mTransSet(mTotalNumOfTrans).TransPeriod = childlist.Item(0).Attributes.GetNamedItem("sysid").InnerText
                    If gblnIsSiteController Then
                        mTransSet(mTotalNumOfTrans).TransCommand = "vtransset"
                    Else
                        mTransSet(mTotalNumOfTrans).TransCommand = "vperiodrept"
                    End If
                    mTotalNumOfTrans += 1
                Next

                ' Loads file "current" of period "1" at once, without waiting for the user to pick
                ' an entry.
                LoadPeriodInfo("current", "1")

            End If

            sbStatusBar.Items.Item("Copyright").Text = My.Application.Info.Copyright
            ' "#,###" shows 1234 as "1,234" and zero as an empty text; Filter subtracts the header
            ' row, so a grid with 5 rows shows "4".
            sbStatusBar.Items.Item("Trans").Text = mTotalTransactionNodes.ToString("#,###")
            sbStatusBar.Items.Item("Filter").Text = (grdTrans.Rows.Count - 1).ToString("#,##0")

            UpdateGlobalStatusBars()
            GetFormPosition(Me, True)
        Catch exp As ApplicationException
            If exp.Message.ToLower.Contains("cannot access controller") Then
                gfrmMain.mnuLogOut.PerformClick()
            End If
            Me.Close()
        Catch exp As Exception
            ProcessException(exp, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            Me.Cursor = Cursors.Default
            ' Cleared in Finally, so view changes rebuild the grid after Load even if it failed.
            mblnIsInitializing = False
        End Try
    End Sub

    Private Sub frmTransMgr_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormPosition(Me, True)
    End Sub

    ''' <summary>
    ''' Disposes the shared progress form, removes the detail temp files and clears the global
    ''' reference to this form.
    ''' </summary>
    Private Sub frmTransMgr_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If gfrmProgress IsNot Nothing Then
            gfrmProgress.Dispose()
            gfrmProgress = Nothing
        End If

        ' Two files exist: the temp file itself and its ".html" copy that the browser shows.
        If mstrDetailFile <> "" Then
            System.IO.File.Delete(mstrDetailFile)
            System.IO.File.Delete(mstrDetailFile & ".html")
        End If

        gfrmTransMgr = Nothing
    End Sub

	''' <summary>
	''' Runs every selected row's node through detail.xsl, joins the output into one HTML page,
	''' writes it to a temp file and shows it in the browser in place of the grid.
	''' </summary>
	Private Sub cmdDetail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetail.Click
		Dim strHtml As String = ""
		Dim xt As New System.Xml.Xsl.XslCompiledTransform
		Dim args As New System.Xml.Xsl.XsltArgumentList
		Dim swResults As New System.IO.StringWriter
		Dim htmlFilePath As String
		Dim docXslt As New System.Xml.XmlDocument

		Try
			If mXSLT.Length < 1 Then
				docXslt.Load(gstrXSLTPath & "detail.xsl")
				mXSLT = docXslt.InnerXml
			End If
			' One row means only the header is present, with no data rows.
			If grdTrans.Rows.Count <= 1 Then
				MessageBox.Show("There is no data to view!", "No Data!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Else
				cmdXML.Visible = True
				cmdDetail.Visible = False
				cmdDone.Visible = True
				txtXML.Visible = False
				' The location parameter is gstrUserDataPath with its last character removed and
				' spaces encoded; for example, "C:\My Data\" becomes "C:\My%20Data".
				args.AddParam("location", "", gstrUserDataPath.Remove(gstrUserDataPath.Length - 1, 1).Replace(" ", "%20"))
				' The stylesheet is parsed and compiled again from the cached text on every click.
				mDetailXSLT = New System.Xml.XmlDocument
				mDetailXSLT.LoadXml(mXSLT)
				xt.Load(mDetailXSLT)
				' Every selected row writes to the same StringWriter, so the page holds one
				' transformed block per row, in selection order.
				For Each row As C1.Win.C1FlexGrid.Row In grdTrans.Rows.Selected
					xt.Transform(mTransNodeList.Item(CInt(grdTrans.Rows(row.Index).UserData)), args, swResults)
				Next
				strHtml = swResults.ToString
				' One page a window, named after an empty temp file; both are deleted when it closes.
				If mstrDetailFile = "" Then mstrDetailFile = System.IO.Path.GetTempFileName
				htmlFilePath = mstrDetailFile & ".html"
				My.Computer.FileSystem.WriteAllText(htmlFilePath, strHtml, False)
				grdTrans.Visible = False
				' A file Uri made from the absolute temp path lets the browser open the local
				' page.
				brWebBrowser.Navigate(New Uri(htmlFilePath))
				brWebBrowser.Visible = True
			End If
		Catch exp As Exception
			ProcessException(exp, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
		Finally
			Me.Cursor = Cursors.Default
			xt = Nothing
		End Try
	End Sub

	''' <summary>
	''' Writes the selected rows' nodes as indented XML into txtXML, wrapped in plaintext tags, and
	''' hides the browser.
	''' </summary>
	Private Sub cmdXML_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdXML.Click
		Dim xmlstr As String = ""
		Dim stw As New System.IO.StringWriter
		Dim xtw As System.Xml.XmlTextWriter

		Try
			cmdXML.Visible = False
			cmdDetail.Visible = True
			cmdDone.Visible = True

			xtw = New System.Xml.XmlTextWriter(stw)
			xtw.Formatting = System.Xml.Formatting.Indented

			For Each row As C1.Win.C1FlexGrid.Row In grdTrans.Rows.Selected
				' Selects the root children of mTransDoc again for each row; this is the same list
				' and order as mTransNodeList, so the UserData index points to the same node.
				mTransDoc.DocumentElement.SelectNodes("*").Item(CInt(grdTrans.Rows(row.Index).UserData)).WriteTo(xtw)
			Next

			xmlstr = stw.ToString

			brWebBrowser.Visible = False

			txtXML.Text = "<plaintext>" & gcstrCrLf & xmlstr & "</plaintext>"
			txtXML.Visible = True
		Catch exp As Exception
			ProcessException(exp, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
		End Try
	End Sub

	''' <summary>
	''' Clears the grid down to its header row, builds the columns for the checked view, then adds
	''' one row for each node that view accepts. Exceptions propagate to the caller.
	''' </summary>
	Friend Sub LoadTransactionSetView()
		Dim i As Integer = 0
		Dim x As Integer = 0
		Dim mySequenceDaily As String = ""
		Dim mySequenceShift As String = ""
		Dim mySequenceHour As String = ""
		Dim NextRow As Integer = 0
		Dim strTranType As String = ""

		Me.Cursor = Cursors.WaitCursor

		Try
		With grdTrans
			.BeginUpdate()
			' Row 0 is kept as the header; all columns are removed and then added again for the
			' chosen view.
			.Rows.RemoveRange(1, .Rows.Count - 1)
			.Cols.RemoveRange(0, .Cols.Count)

			' Select Case True takes the first checked option; if none is checked, the grid is
			' left with no columns.
			Select Case True
				Case optJournalViewAll.Checked
					'**  set up columns
					.Cols.Add(6)
					.Cols(0).Name = "Index"
					.Cols(0).Caption = "#"
					.Cols(1).Name = "Type"
					.Cols(1).Caption = "Type"
					.Cols(2).Name = "Shift"
					.Cols(2).Caption = "Day/Hour/Shift"
					.Cols(3).Name = "Time"
					.Cols(3).Caption = "Date/Time"
					.Cols(4).Name = "EventType"
					.Cols(4).Caption = "Event Type"
					.Cols(5).Name = "Data"
					.Cols(5).Caption = "Transaction Data"
					.Cols(0).Width = 34
					.Cols(1).Width = 68
					.Cols(2).Width = 100
					.Cols(3).Width = 136
					.Cols(4).Width = 136
					.Cols(5).Width = 136
					NextRow = 0
					' All view: every root child gets a row. "trans" is matched without regard to
					' case here, but with case in the other two views.
					For i = 0 To mTotalTransactionNodes - 1
						If mTransNodeList.Item(i).Name.ToLower = "trans" Then
							NextRow = .Rows.Add().Index
							.Rows(NextRow).UserData = i
							' The index column shows the grid row number, so the first data row
							' shows 1.
							.SetData(NextRow, 0, NextRow)
							.SetData(NextRow, 1, mTransNodeList.Item(i).Attributes.GetNamedItem("type").InnerText)
							' Reads the HOUR, SHIFT and DAILY sequence numbers from the period
							' elements under the node's first child. These variables are not reset
							' between rows, so a row without one of them shows the value from an
							' earlier row.
							For x = 0 To mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Count - 1
								If mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(x).Name.ToLower = "period" Then
									Select Case mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(x).Attributes.GetNamedItem("name").InnerText
										Case "HOUR"
											mySequenceHour = mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(x).Attributes.GetNamedItem("seq").InnerText
										Case "SHIFT"
											mySequenceShift = mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(x).Attributes.GetNamedItem("seq").InnerText
										Case "DAILY"
											mySequenceDaily = mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(x).Attributes.GetNamedItem("seq").InnerText
									End Select
								End If
							Next
							' Shown as daily/hour/shift, for example "12/3/2".
							.SetData(NextRow, 2, mySequenceDaily & "/" & mySequenceHour & "/" & mySequenceShift)
							If mTransNodeList.Item(i).ChildNodes.Item(0).SelectNodes("date").Count > 0 Then
								' Characters 0–9 of the date text and characters 11–18 are joined
								' with three spaces; the character at position 10 is dropped. Text
								' shorter than 19 characters throws.
								.SetData(NextRow, 3, mTransNodeList.Item(i).ChildNodes.Item(0).SelectNodes("date").Item(0).InnerText.Substring(0, 10) & "   " & mTransNodeList.Item(i).ChildNodes.Item(0).SelectNodes("date").Item(0).InnerText.Substring(11, 8))
							End If
							' Journal entries take the event type and text from the first trjText
							' element under the second child.
							If mTransNodeList.Item(i).Attributes.GetNamedItem("type").InnerText.ToLower = "journal" Then
								.SetData(NextRow, 4, mTransNodeList.Item(i).ChildNodes.Item(1).SelectNodes("trjText").Item(0).Attributes.GetNamedItem("type").InnerText)
								.SetData(NextRow, 5, mTransNodeList.Item(i).ChildNodes.Item(1).SelectNodes("trjText").Item(0).InnerText)
							Else
								.SetData(NextRow, 1, mTransNodeList.Item(i).Attributes.GetNamedItem("type").InnerText)
								' For other entries, the second child of the first grandchild,
								' when present, is shown as the tick number.
								If mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(0).ChildNodes.Count > 1 Then
									.SetData(NextRow, 4, "Tick# " & mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(0).ChildNodes.Item(1).InnerText)
								End If
							End If
							NextRow = NextRow + 1
						Else
							' Root children other than trans show their element name as the type;
							' only the five names below fill more columns.
							NextRow = .Rows.Add().Index
							.Rows(NextRow).UserData = i
							strTranType = mTransNodeList.Item(i).Name
							.SetData(NextRow, 0, NextRow)
							.SetData(NextRow, 1, mTransNodeList.Item(i).Name)
							If strTranType = "startTotals" OrElse strTranType = "endTotals" Then
								' Opening and closing totals show the overallGrand value in the
								' data column.
								.SetData(NextRow, 5, mTransNodeList.Item(i).SelectSingleNode("overallGrand").InnerText & " (Overall Grand Total)")
							End If
							If strTranType = "openedTime" Then
								' Opened, closed and cashier times use the same 0–9 and 11–18
								' slices, but with two spaces between them.
								.SetData(NextRow, 3, mTransNodeList.Item(i).InnerText.Substring(0, 10) & "  " & mTransNodeList.Item(i).InnerText.Substring(11, 8))
							End If
							If strTranType = "closedTime" Then
								.SetData(NextRow, 3, mTransNodeList.Item(i).InnerText.Substring(0, 10) & "  " & mTransNodeList.Item(i).InnerText.Substring(11, 8))
							End If
							If strTranType = "openCashier" Then
								.SetData(NextRow, 3, mTransNodeList.Item(i).SelectSingleNode("cOpenTime").InnerText.Substring(0, 10) & "  " & mTransNodeList.Item(i).SelectSingleNode("cOpenTime").InnerText.Substring(11, 8))
							End If
							If strTranType = "closeCashier" Then
								.SetData(NextRow, 3, mTransNodeList.Item(i).SelectSingleNode("cCloseTime").InnerText.Substring(0, 10) & "  " & mTransNodeList.Item(i).SelectSingleNode("cCloseTime").InnerText.Substring(11, 8))
							End If
						End If
					Next
				' Misc view: only trans nodes whose type is "journal" in any case, showing the
				' trjText type and text.
				Case optJournalViewMisc.Checked
					.Cols.Add(3)
					.Cols(0).Name = "Index"
					.Cols(0).Caption = "#"
					.Cols(1).Name = "Type"
					.Cols(1).Caption = "Type"
					.Cols(2).Name = "Text"
					.Cols(2).Caption = "Text"
					.Cols(0).Width = 33
					.Cols(1).Width = 170
					.Cols(2).Width = 333
					NextRow = 0
					For i = 0 To mTotalTransactionNodes - 1
						If mTransNodeList.Item(i).Name = "trans" Then
							If mTransNodeList.Item(i).Attributes.GetNamedItem("type").InnerText.ToLower = "journal" Then
								NextRow = .Rows.Add().Index
								.Rows(NextRow).UserData = i
								.SetData(NextRow, 0, NextRow)
								.SetData(NextRow, 1, mTransNodeList.Item(i).ChildNodes.Item(1).SelectNodes("trjText").Item(0).Attributes.GetNamedItem("type").InnerText)
								.SetData(NextRow, 2, mTransNodeList.Item(i).ChildNodes.Item(1).SelectNodes("trjText").Item(0).InnerText)
								NextRow = NextRow + 1
							End If
						End If
					Next
				' Monetary view: only trans nodes whose type is not exactly "journal". The match
				' is case-sensitive here, unlike in the Misc view.
				Case optJournalViewMonetary.Checked
					.Cols.Add(8)
					.Cols(0).Name = "Index"
					.Cols(0).Caption = "#"
					.Cols(1).Name = "Type"
					.Cols(1).Caption = "Type"
					.Cols(2).Name = "Tick"
					.Cols(2).Caption = "Tick #"
					.Cols(3).Name = "DS"
					.Cols(3).Caption = "D/S"
					.Cols(4).Name = "DT"
					.Cols(4).Caption = "Date/Time"
					.Cols(5).Name = "Reg"
					.Cols(5).Caption = "Reg"
					.Cols(6).Name = "Cshr"
					.Cols(6).Caption = "Cshr"
					.Cols(7).Name = "Value"
					.Cols(7).Caption = "Value"
					.Cols(7).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
					' The Value column has the Decimal data type, so the grid holds it as numbers
					' instead of text.
					.Cols(7).DataType = GetType(System.Decimal)
					.Cols(0).Width = 33
					.Cols(1).Width = 70
					.Cols(2).Width = 66
					.Cols(3).Width = 40
					.Cols(4).Width = 115
					.Cols(5).Width = 40
					.Cols(6).Width = 80
					.Cols(7).Width = 60
					NextRow = 0
					For i = 0 To mTotalTransactionNodes - 1
						If mTransNodeList.Item(i).Name = "trans" Then
							If mTransNodeList.Item(i).Attributes.GetNamedItem("type").InnerText <> "journal" Then
								NextRow = .Rows.Add().Index
								.Rows(NextRow).UserData = i
								grdTrans.SetData(NextRow, 0, NextRow)
								strTranType = mTransNodeList.Item(i).Attributes.GetNamedItem("type").InnerText
								.SetData(NextRow, 1, strTranType)
								' The named styles refundb, refund, saleb and sale are applied to
								' the type and value cells, so they must exist in the grid's style
								' collection.
								If strTranType = "refund" OrElse strTranType = "refund sale" OrElse strTranType = "refund network sale" Then
									.SetCellStyle(NextRow, 1, "refundb")
									.SetCellStyle(NextRow, 7, "refund")
								End If
								If strTranType = "sale" OrElse strTranType = "network sale" Then
									.SetCellStyle(NextRow, 1, "saleb")
									.SetCellStyle(NextRow, 7, "sale")
								End If
								' Cashier open, close and print entries take their columns from
								' the trHeader/cashier element; all other entries take them from
								' the header's period, date and totals elements.
								If (strTranType <> "openCashier" AndAlso strTranType <> "closeCashier" AndAlso strTranType <> "printCashier") Then
									' The ticket number is optional; the date, register, cashier
									' and total lookups below are required and throw if their
									' element is missing.
									If Not mTransNodeList.Item(i).SelectSingleNode("trHeader/trTickNum/trSeq") Is Nothing Then
										.SetData(NextRow, 2, mTransNodeList.Item(i).SelectSingleNode("trHeader/trTickNum/trSeq").InnerText)
									End If
									For x = 0 To mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Count - 1
										If mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(x).Name = "period" Then
											Select Case mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(x).Attributes.GetNamedItem("name").InnerText
												Case "HOUR"
													mySequenceHour = mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(x).Attributes.GetNamedItem("seq").InnerText
												Case "SHIFT"
													mySequenceShift = mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(x).Attributes.GetNamedItem("seq").InnerText
												Case "DAILY"
													mySequenceDaily = mTransNodeList.Item(i).ChildNodes.Item(0).ChildNodes.Item(x).Attributes.GetNamedItem("seq").InnerText
											End Select
										End If
									Next
									' D/S shows daily/shift, for example "12/2".
									.SetData(NextRow, 3, mySequenceDaily & "/" & mySequenceShift)
									.SetData(NextRow, 4, mTransNodeList.Item(i).ChildNodes.Item(0).SelectNodes("date").Item(0).InnerText.Substring(0, 10) & "   " & mTransNodeList.Item(i).ChildNodes.Item(0).SelectNodes("date").Item(0).InnerText.Substring(11, 8))
									' Period close and fuel price change entries have no register
									' number.
									If (strTranType <> "periodClose" AndAlso strTranType <> "fuelpriceChange") Then
										.SetData(NextRow, 5, mTransNodeList.Item(i).SelectSingleNode("trHeader/trTickNum/posNum").InnerText)
									End If
									' These four types leave the cashier and value columns empty.
									If (strTranType <> "nosale" AndAlso strTranType <> "periodClose" AndAlso strTranType <> "fuelpriceChange" AndAlso strTranType <> "clock") Then
										.SetData(NextRow, 6, mTransNodeList.Item(i).ChildNodes.Item(0).SelectNodes("cashier").Item(0).InnerText)
										.SetData(NextRow, 7, mTransNodeList.Item(i).ChildNodes.Item(1).SelectNodes("trCurrTot").Item(0).InnerText)
									End If
								Else
									' For cashier entries, the D/S column shows the cashier
									' element's period attribute.
									.SetData(NextRow, 3, mTransNodeList.Item(i).SelectSingleNode("trHeader/cashier").Attributes.GetNamedItem("period").InnerText)
									If strTranType <> "printCashier" Then
										' A closeCashier row shows cCloseTime and an openCashier
										' row shows cOpenTime; printCashier rows get no time.
										.SetData(NextRow, 4, mTransNodeList.Item(i).SelectSingleNode(If(strTranType = "closeCashier", "cCloseTime", "cOpenTime")).InnerText.Substring(0, 10) & "  " & mTransNodeList.Item(i).SelectSingleNode(If(strTranType = "closeCashier", "cCloseTime", "cOpenTime")).InnerText.Substring(11, 8))
									End If
									.SetData(NextRow, 5, mTransNodeList.Item(i).SelectSingleNode("trHeader/cashier").Attributes.GetNamedItem("posNum").InnerText)
								End If
							End If
						End If
					Next
			End Select
			.AutoSizeCols()
			.ExtendLastCol = True
			' The status bar counts are refreshed the same way as in Load.
			sbStatusBar.Items.Item("Trans").Text = mTotalTransactionNodes.ToString("#,###")
			sbStatusBar.Items.Item("Filter").Text = (grdTrans.Rows.Count - 1).ToString("#,##0")
		End With
		Finally

		Me.Cursor = Cursors.Default

		' Exceptions raised in the loops above propagate to the caller, after the grid and the
		' cursor are restored.
		grdTrans.EndUpdate()
		End Try
	End Sub


    ''' <summary>
    ''' Requests one log file of a period from the server, keeps a copy of the reply, rebuilds the
    ''' grid from it and updates the progress form and status bar.
    ''' </summary>
    Public Sub LoadPeriodInfo(ByVal myfile As String, ByVal myPeriod As String)
        Dim request As String = ""
        Dim parameters As String = ""
        Dim params() As String = Nothing
        Dim args() As String = Nothing
        Dim i As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor

            InitProgressForm("Processing Transactions - Please Wait...", "Please wait while TLog Transactions are loaded.  Thanks...")

            If gfrmProgress Is Nothing Then
                gfrmProgress = New frmProgress
            End If
            gfrmProgress.Status = ""
            gfrmProgress.BarProgress = 1

            gfrmProgress.Status = "Retrieving TLog"
            gfrmProgress.BarProgress = 20

            ' The command depends on whether this site is a controller.
            If gblnIsSiteController Then
                request = "vtranssetz"
            Else
                request = "vperiodreptz"
            End If

            ' For ("current", "1") the string is "period=1&filename=current"; it is split into
            ' SetParam("period", "1") and SetParam("filename", "current").
            parameters = "period=" & myPeriod & "&filename=" & myfile
            gHttpConn.SetParam("cmd", request)
            If parameters <> "" Then
                params = parameters.Split("&"c)
                For i = 0 To params.Length - 1
                    args = params(i).Split("="c)
                    gHttpConn.SetParam(args(0), args(1))
                Next
            End If

            gHttpConn.SiteIP = gstrHostAddress
            gHttpConn.SSL = True
            gHttpConn.Cookie = gstrCookie

            ' A failed fetch raises "No Data", which the first Catch handles.
            If gHttpConn.GetData(100000) Then
                ' A copy: the connection reloads its Dom on every later request (archive, viewer).
                mTransDoc = CType(gHttpConn.Dom.Clone, System.Xml.XmlDocument)
                ' SetNamespace is applied to the copy before its root children are selected.
                SetNamespace(mTransDoc)
                mTransNodeList = mTransDoc.DocumentElement.SelectNodes("*")
                mTotalTransactionNodes = mTransNodeList.Count
            Else
                Throw New ApplicationException("No Data")
            End If

            gfrmProgress.Status = "Build List"
            gfrmProgress.BarProgress = 70

            LoadTransactionSetView()
            grdTrans.Visible = True

            gfrmProgress.StopDisplay(1)

            ' For example, "Site TLog : Period-1 Shift-current".
            sbStatusBar.Items.Item("TLog").Text = "Site TLog : Period-" & myPeriod.Trim & " Shift-" & myfile.Trim
        Catch exp As ApplicationException
            ' No data ends the session: the user sees a message, is logged out, and the window
            ' closes. Other ApplicationExceptions are only reported.
            If exp.Message.ToLower = "no data" Then
                DisplayMessage(exp.Message & ". You will now be logged out. Please try logging in again. Window will now close", "Load Period Info Failed", MessageBoxButtons.OK, MessageBoxIcon.Error, Nothing)
                gfrmMain.mnuLogOut.PerformClick()
                Me.Close()
            Else
                ProcessException(exp, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
            End If
        Catch exp As Exception
            ' Other failures turn the progress bar red and keep it shown for 5 before the
            ' exception is reported.
            gfrmProgress.Status = "Failed!!!"
            gfrmProgress.BarColor = Color.Red
            gfrmProgress.StopDisplay(5)
            ProcessException(exp, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            ' Parameters are reset in every case, so they cannot leak into the next request on the
            ' shared connection.
            gHttpConn.ResetParams()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

	Friend Sub mnuArchiveAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuArchiveAll.Click
		ArchiveIt(True)
	End Sub

	Friend Sub mnuArchiveNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuArchiveNew.Click
		ArchiveIt(False)
	End Sub

	Friend Sub mnuClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClose.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Reads a log file picked by the user, decompresses it when its name ends in .gz (in any
	''' case), decodes it as UTF-8, then parses it and rebuilds the grid.
	''' </summary>
	Friend Sub mnuOpenLocal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenLocal.Click
		Dim bytData() As Byte = Nothing

		Try
			Me.Cursor = Cursors.WaitCursor
			' An archive or a closed window clears gfrmProgress, which Cancel and Finally use.
			If gfrmProgress Is Nothing Then
				gfrmProgress = New frmProgress
			End If
			dlgOpenFile.FileName = ""
            dlgOpenFile.InitialDirectory = gstrSiteLogsPath
			If dlgOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                gfrmProgress.Status = "Canceled!!!"
                gfrmProgress.StopDisplay(5)
            Else
                InitProgressForm("Loading TLog File - Please Wait...", "Please wait while TLog File is loading.  Thanks...")
                gfrmProgress.Status = "Reading TLog: " & dlgOpenFile.FileName
                gfrmProgress.BarProgress = 20
                Using fsIn As New System.IO.FileStream(dlgOpenFile.FileName, IO.FileMode.Open, IO.FileAccess.Read)
                    ' The whole file is read into one array sized from the stream length.
                    ReDim bytData(CInt(fsIn.Length) - 1)
                    fsIn.Read(bytData, 0, bytData.Length)
                    fsIn.Close()
                End Using

                gfrmProgress.Status = "Checking File Type"
                gfrmProgress.BarProgress += 20

                If dlgOpenFile.FileName.ToUpper.EndsWith(".GZ") Then
                    gfrmProgress.Status = "Uncompressing File"
                    gfrmProgress.BarProgress += 20
                    bytData = DeCompressData(bytData)
                Else
                    gfrmProgress.Status = "Loading File"
                    gfrmProgress.BarProgress += 20
                End If

                ' Strips any leading byte order mark characters that UTF8.GetString keeps, so the
                ' text starts with the XML itself.
                mXML = System.Text.Encoding.UTF8.GetString(bytData).TrimStart(ChrW(&HFEFF))

                ' Unlike the server path, SetNamespace is not called on this document.
                mTransDoc = New System.Xml.XmlDocument
                mTransDoc.LoadXml(mXML)
                mTransNodeList = mTransDoc.DocumentElement.SelectNodes("*")
                mTotalTransactionNodes = mTransNodeList.Count

                gfrmProgress.Status = "Processing Transactions"
                gfrmProgress.BarProgress += 20

                LoadTransactionSetView()

                sbStatusBar.Items.Item("TLog").Text = "Local TLog: " & dlgOpenFile.FileName
            End If
        Catch exp As Exception
            ProcessException(exp, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        Finally
            Me.Cursor = Cursors.Default
            gfrmProgress.Status = "Complete!"
            gfrmProgress.BarProgress += 20
            gfrmProgress.StopDisplay(1)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the server open dialog modally, owned by this form, and then disposes it.
    ''' </summary>
    Friend Sub mnuOpenServer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenServer.Click
        Dim dlgTransOpen As frmOpenSapp = New frmOpenSapp

        Try
            dlgTransOpen.ShowDialog(Me)
            dlgTransOpen.Dispose()
            dlgTransOpen = Nothing
        Catch exp As Exception
            ProcessException(exp, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

	''' <summary>
	''' Shows the options dialog modally and then disposes it.
	''' </summary>
	Friend Sub mnuOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOptions.Click
		Dim frmOptions As New frmOptions

		frmOptions.ShowDialog()
		frmOptions.Dispose()
	End Sub

	''' <summary>
	''' One handler serves all three view options. Switching options fires the event for both the
	''' option being cleared and the one being checked, so the grid is rebuilt each time.
	''' </summary>
	Private Sub optJournalView_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optJournalViewMisc.CheckedChanged, optJournalViewMonetary.CheckedChanged, optJournalViewAll.CheckedChanged
		If mblnIsInitializing Then Exit Sub
		LoadTransactionSetView()
	End Sub

	''' <summary>
	''' Goes back from the detail or XML view to the grid and restores the buttons to their starting
	''' state.
	''' </summary>
	Private Sub cmdDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDone.Click
		brWebBrowser.Visible = False
		cmdXML.Visible = False
		fraOptions.Visible = True
		cmdDone.Visible = False
		cmdDetail.Visible = True
		txtXML.Visible = False
		grdTrans.Visible = True
	End Sub

	''' <summary>
	''' A double click on the grid does the same as the Detail button.
	''' </summary>
	Private Sub grdTrans_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTrans.DoubleClick
		cmdDetail.PerformClick()
	End Sub

    ''' <summary>
    ''' The position is saved on every move and after each resize, as well as when the form closes.
    ''' </summary>
    Private Sub frmTransMgr_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        SaveFormPosition(Me, True)
    End Sub

    Private Sub frmTransMgr_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        SaveFormPosition(Me, True)
    End Sub
End Class
