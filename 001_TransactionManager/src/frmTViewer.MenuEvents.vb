' Handles the transaction viewer's menu, toolbar and context-menu clicks, with each menu item and
' its toolbar or context twin sharing one handler through multi-target Handles clauses. All six
' copy commands go through CopyToClipboard, whose three flags choose headers, selected rows or the
' whole grid. Page setup keeps printer and page settings in form fields that the print document's
' QueryPageSettings handler reads back. Resizing and moving save the window position, and the
' criteria grid clears a cell on Delete.
Imports QualeZo.modCommonGlobal

Partial Friend Class frmTViewer
    Inherits System.Windows.Forms.Form

#Region " Viewer Menu Events "

    Private Sub cmnuViewGrid_Click(sender As Object, e As EventArgs) Handles mnuViewGrid.Click, tcmdViewGrid.Click, cmnuViewGrid.Click
        ViewGrid()
    End Sub

    Private Sub mnuViewApplyFilter_Click(sender As Object, e As EventArgs) Handles mnuViewApplyFilter.Click, tcmdFilter.Click
        Dim strFilter As String = ""

        ' When the item is already checked, the click clears the filter and stops, so the same
        ' command turns filtering off.
        If mnuViewApplyFilter.Checked Then
            ClearFilter()
            Exit Sub
        End If

        strFilter = BuildFilter()
        If strFilter <> "" Then
            ApplyFilter(strFilter)
        Else
            MessageBox.Show("Nothing to Filter on!", "No Criteria Set!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' With no criteria the item is left unchecked, so the next click tries to build a
            ' filter again.
            mnuViewApplyFilter.Checked = False
        End If

    End Sub

#End Region

#Region " File Menu Events "

    Private Sub mnuFilePrintPageSetup_Click(ByVal sender As Object, ByVal e As EventArgs)
        DoPageSetup()
    End Sub

#End Region

#Region " Edit Menu Events "

    Private Sub cmnuCopyCellAndHeaders_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuCopyCellAndHeaders.Click, mnuEditCopyCellHeaders.Click
        CopyToClipboard(True, False, False)
    End Sub

    Private Sub cmnuCopyCellOnly_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuCopyCellOnly.Click, mnuEditCopyCellOnly.Click
        CopyToClipboard(False, False, False) ' copy data only
    End Sub

    Private Sub mnuEditCopyRows_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuCopyRows.Click, mnuEditCopyRows.Click
        CopyToClipboard(False, True, False) ' copy rows, ignore headers, selected only.
    End Sub

    Private Sub mnuEditCopyRowsHeaders_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuCopyRowsHeaders.Click, mnuEditCopyRowsHeaders.Click
        CopyToClipboard(True, True, False) ' Copy rows, include headers, selected only.
    End Sub

    Private Sub mnuEditCopyEntireGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuCopyEntireGrid.Click, mnuEditCopyEntireGrid.Click
        CopyToClipboard(False, False, True) ' Copy entire grid. Ignore headers.
    End Sub

    Private Sub mnuEditCopyEntireGridHeaders_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmnuCopyEntireGridHeaders.Click, mnuEditCopyEntireGridHeaders.Click
        CopyToClipboard(True, False, True) ' Copy entire grid, including headers (for selected rows)
    End Sub

    ''' <summary>
    ''' Puts grid text on the clipboard, tab between columns and a line per row, visible columns only:
    ''' the current cell, the selected rows, or every row, with the column captions first when asked.
    ''' </summary>
    Private Sub CopyToClipboard(ByVal withHeaders As Boolean, ByVal rowsOnly As Boolean, ByVal entireGrid As Boolean)
        Dim sbText As New System.Text.StringBuilder
        Dim lstCols As New List(Of Integer)
        Dim lstRows As New List(Of Integer)

        Try
            ' Row 0 holds the column captions, so a current row below 1 means no data row is
            ' current. A whole-grid copy does not depend on the current row and carries on.
            If grdTrans.Row < 1 AndAlso Not entireGrid Then
                Exit Sub
            End If
            ' Row copies take every visible column in grid order. A single-cell copy takes only
            ' the current column, whether or not it is visible.
            If rowsOnly OrElse entireGrid Then
                For c As Integer = 0 To grdTrans.Cols.Count - 1
                    If grdTrans.Cols(c).Visible Then lstCols.Add(c)
                Next
            Else
                lstCols.Add(grdTrans.Col)
            End If
            If entireGrid Then
                For r As Integer = 1 To grdTrans.Rows.Count - 1
                    lstRows.Add(r)
                Next
            ElseIf rowsOnly Then
                ' Rows are taken in the order the grid's Selected collection yields them, not
                ' sorted by index.
                For Each rw As C1.Win.C1FlexGrid.Row In grdTrans.Rows.Selected
                    lstRows.Add(rw.Index)
                Next
            Else
                lstRows.Add(grdTrans.Row)
            End If
            If withHeaders Then
                ' Index 0 is put first, and the loop below writes captions for it instead of cell
                ' data.
                lstRows.Insert(0, 0)
            End If
            For Each r As Integer In lstRows
                For Each c As Integer In lstCols
                    ' A tab goes before every listed column but the first. For example, visible
                    ' columns 1 and 3 with header row and row 5 give two lines: caption1 tab
                    ' caption3, then value1 tab value3, each ending in CrLf.
                    If c <> lstCols(0) Then sbText.Append(gcstrTab)
                    ' Convert.ToString turns an empty (Nothing) cell into an empty string, so
                    ' blank cells still keep their tab position.
                    sbText.Append(If(r = 0, grdTrans.Cols(c).Caption, Convert.ToString(grdTrans.GetData(r, c))))
                Next
                sbText.Append(gcstrCrLf)
            Next
            ' Nothing to copy leaves the clipboard as it is.
            If sbText.Length > 0 Then Clipboard.SetText(sbText.ToString)
        Catch ex As Exception
            ' Errors are reported with the form type and method name and are not rethrown, so a
            ' failed copy leaves the clipboard unchanged.
            ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

#End Region

#Region "Form Size and move"

    Private Sub frmTViewer_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' Move fires for each position change while the window is dragged, so the position is
        ' saved repeatedly during a move.
        Call SaveFormPosition(Me, True)
    End Sub

    Private Sub frmTViewer_Move(sender As Object, e As EventArgs) Handles Me.Move
        Call SaveFormPosition(Me, True)
    End Sub

#End Region

#Region "PrintSettings"

    Private Sub mnuPrintPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPageSetup.Click, cmnuPrintPageSetup.Click
        DoPageSetup()
    End Sub

    Private Function DoPageSetup() As DialogResult
        Dim ret As DialogResult

        ' The settings objects and the dialog are created once and reused, so each later dialog
        ' opens on the choices made last time.
        If mPrintSettings Is Nothing Then
            mPrintSettings = New Drawing.Printing.PrinterSettings
        End If
        If mPageSettings Is Nothing Then
            mPageSettings = New Drawing.Printing.PageSettings
        End If
        ' Pointing the page settings at the same PrinterSettings object keeps the page and printer
        ' choices linked inside the dialog.
        mPageSettings.PrinterSettings = mPrintSettings
        If mPageSetup Is Nothing Then
            mPageSetup = New PageSetupDialog
        End If
        mPageSetup.PageSettings = mPageSettings
        mPageSetup.PrinterSettings = mPrintSettings

        ret = mPageSetup.ShowDialog()
        ' Cancelling leaves the stored settings as they were before the dialog opened.
        If ret = Windows.Forms.DialogResult.OK Then
            mPrintSettings = mPageSetup.PrinterSettings
            mPageSettings = mPageSetup.PageSettings
        End If

        Return ret

    End Function

    Private Sub mPrintDoc_QueryPageSettings(ByVal sender As System.Object, ByVal e As Drawing.Printing.QueryPageSettingsEventArgs) Handles mPrintDoc.QueryPageSettings
        ' Every page of mPrintDoc takes whatever page settings DoPageSetup last stored.
        e.PageSettings = mPageSettings
    End Sub

#End Region

#Region "Criteria Grid Events"

    Private Sub grdExtCrit_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdExtCrit.KeyUp
        ' Only the third column (index 2) reacts to Delete, clearing the cell at the end of the
        ' selection (RowSel, ColSel); other columns ignore the key here.
        If grdExtCrit.ColSel = 2 AndAlso e.KeyCode = Keys.Delete Then
            grdExtCrit.SetData(grdExtCrit.RowSel, grdExtCrit.ColSel, "")
        End If
    End Sub

#End Region

End Class
