' Loads the transaction data and the filter choices into the viewer and narrows grdTrans with
' DataView RowFilter expressions. PopulateTransactionCriteria reads the config file into
' mstrTransCritXML, which PopulateSalesCriteria, PopulateExtendedCriteria and ConfigureColumns
' parse, so it has to run before they can see the file. PopulateExtendedCriteria builds its value
' lists from the rows already in grdTrans and fills mDicDept and mDicCat, which ExtFilter later
' reads. BuildFilter resets tCriteria, sCriteria and eCriteria, lets TransFilter, SalesFilter and
' ExtFilter append to them, and joins them into one expression. ApplyFilter sets an expression on
' dtTransData's default view, and ClearFilter removes it and resets every selector; mstrTmpFilter
' is scratch shared by the builders and BuildTmpFilter.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Xml
Imports QualeZo.modCommonGlobal
Imports QualeZo.TransactionManagerLibrary
Imports System.Xml.Xsl
Imports QualeZo.XMLDocHelper
Imports QualeZo.frmProgress


Partial Friend Class frmTViewer
    Inherits System.Windows.Forms.Form

    'Shared variables to hold what the user has selected

    Friend Sub cmnuQuickFilterOnThisValue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmnuQuickFilterOnThisValue.Click
        Dim strVal As String = ""   'Holds the value in the cell right clicked on
        Dim strFilter As String = ""
        Try
            ' A null cell makes ToString throw, so the Catch reports it and no filter is set.
            strVal = grdTrans.GetData(grdTrans.Row, grdTrans.Col).ToString
            ' Builds column='value' from the current column's name, which has to be a dtTransData
            ' column for the view to accept it; doubling single quotes keeps the literal closed,
            ' e.g. O'Neil becomes name='O''Neil'.
            strFilter = grdTrans.Cols(grdTrans.Col).Name & "='" & strVal.Replace("'", "''") & "'"
            Call ApplyFilter(strFilter)
        Catch ex As Exception
            Call ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    Friend Sub cmnuQuickFilterNoFilter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmnuQuickFilterNoFilter.Click
        Call ClearFilter()
    End Sub
    ''' <summary>
    ''' Has no Catch of its own, so an expression the view rejects throws back to the caller's
    ''' handler.
    ''' </summary>
    Private Sub ApplyFilter(ByVal FilterValue As String)
        dtTransData.DefaultView.RowFilter = FilterValue
        mnuViewApplyFilter.Checked = True
        ' Read after RowFilter is set, so it counts the rows the bound view still shows; minus one
        ' for grid row 0, which the loops in this class never treat as data.
        sbStatusBar.Items("Filter").Text = (grdTrans.Rows.Count - 1).ToString("#,##0")
        grdTrans.AutoSizeCols()
    End Sub
    Private Sub ClearFilter()
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' BeginUpdate here pairs with EndUpdate in the Finally, so the grid is released even
            ' when a step throws.
            grdTrans.BeginUpdate()

            'Set the filter value of the TIP DataTable to nothing to remove the filter
            dtTransData.DefaultView.RowFilter = Nothing

            'Remove the check mark from the menu View -> Apply Filter
            mnuViewApplyFilter.Checked = False

            'Set the counter in the status bar
            sbStatusBar.Items("Filter").Text = (grdTrans.Rows.Count - 1).ToString("#,##0")
            grdTrans.AutoSizeCols()

            'unselect everything in the ListBoxes
            lstTrans.SelectedIndices.Clear()
            ' Clearing first and then selecting index 0 leaves only the first ("All") entry
            ' selected in a multi-select list.
            lstTrans.SelectedIndex = 0
            lstSales.SelectedIndices.Clear()
            lstSales.SelectedIndex = 0

            'Clear out the ExtCrit grid
            For Each g As Row In grdExtCrit.Rows
                ' Row 0 is the header; only column 2 (Value) is blanked, and with it empty
                ' ExtFilterIsEmpty reports no extended criteria, even though the operator in
                ' column 1 stays.
                If g.Index > 0 Then
                    grdExtCrit.SetData(g.Index, 2, Nothing)
                End If
            Next
        Catch ex As Exception
            Call ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            grdTrans.EndUpdate()
            grdTrans.Refresh()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    Private Sub PopulateTransactionsGrid()
        Dim dsTransData As New DataSet
        Dim LoadFailed As Boolean = False
        Try
            grdTrans.BeginUpdate()
            ' The grid is detached before the table is replaced, so it is not bound to the old
            ' table while the load runs.
            grdTrans.DataSource = Nothing

            'Update ProgressBar
            gfrmProgress.Status = "Transforming Using xslt"
            ' Each step adds 10 to the progress bar, 40 in all when the load succeeds.
            gfrmProgress.BarProgress += 10

            'Load the DataTable from the XML
            dtTransData = AsyncLoadXML("rsMain.xsl", mstrXML, "")
            ' ViewXML and ViewDetail find each row's trans in this document by its domposition.
            mMainInputXMLDoc.LoadXml(mstrXML)

            'Update ProgressBar
            gfrmProgress.BarProgress += 10
            gfrmProgress.Status = "Loading XML"
            gfrmProgress.BarProgress += 10

            ' A Nothing result from AsyncLoadXML marks the load as failed; the message is shown in
            ' the Finally, after the grid's EndUpdate.
            If Not dtTransData Is Nothing Then
                'ProgressBar
                gfrmProgress.Status = "Process Transactions - Loading Grid"
                gfrmProgress.BarProgress += 10

                'Connect DataTable to Grid
                grdTrans.DataSource = dtTransData
                'Set Scroll Bars
                grdTrans.ScrollBars = System.Windows.Forms.ScrollBars.Both
                'Set Column Lengths, captions, etc
                ConfigureColumns()

                ' set selected to 0th position (All)
                lstTrans.SetSelected(0, True)
                lstSales.SetSelected(0, True)
                mnuViewApplyFilter.Checked = False
                ' Clicking the no-filter item runs ClearFilter, which clears any RowFilter left
                ' from an earlier load and updates the row count.
                Call cmnuQuickFilterNoFilter.PerformClick()
            Else
                LoadFailed = True
            End If
        Catch ex As Exception
            Call ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            grdTrans.EndUpdate()
            grdTrans.Refresh()
            rsTemp = Nothing
            If LoadFailed = True Then
                gfrmProgress.Status = "Failed to read TLog file"
                ' A failed load fills the bar to 100 and colours it red, so the progress form
                ' shows the failure as well as the message box.
                gfrmProgress.BarProgress = 100
                gfrmProgress.BarColor = Drawing.Color.Red
                MessageBox.Show("Failed to read TLog file", "Failure", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub
    Private Sub ConfigureColumns()
        Dim xDoc As New XmlDocument 'Used to hold the configuration XML
        Dim xColNames As XmlNodeList = Nothing  'Collection of names and attributes

        Dim ColCount As Integer = 0
        Try
            xDoc.LoadXml(mstrTransCritXML)  'Load the config information
            ' Each name node configures one grid column by position: node 0 sets column 0, node 1
            ' column 1, and so on.
            xColNames = xDoc.SelectNodes("//gridColHeaders/name")
            mintColViewCount = xColNames.Count
            'loop for first x cols, adjust width, set caption
            With grdTrans
                ' More name nodes than grid columns makes Cols(ColCount) throw, and the Catch ends
                ' configuration with the later columns unset.
                If mintColViewCount > 0 AndAlso .Cols.Count > 0 Then
                    While ColCount <= (mintColViewCount - 1)
                        ' Attributes are read by position, not name: 0 is the width divided by 15
                        ' with integer division (1500 gives 100), 1 the alignment, 2 the format,
                        ' and an optional 3 the data type.
                        .Cols(ColCount).Width = CInt(xColNames(ColCount).Attributes(0).InnerText) \ 15
                        .Cols(ColCount).Style.TextAlign = xColNames(ColCount).Attributes(1).InnerText
                        .Cols(ColCount).Style.Format = xColNames(ColCount).Attributes(2).InnerText
                        If xColNames(ColCount).Attributes.Count > 3 Then
                            ' Only "Single" changes the type; any other value leaves the column's
                            ' type as bound.
                            Select Case xColNames(ColCount).Attributes(3).InnerText
                                Case "Single"
                                    .Cols(ColCount).DataType = GetType(System.Single)
                            End Select
                        End If
                        .Cols(ColCount).Caption = xColNames(ColCount).InnerText
                        ColCount += 1
                    End While
                End If
            End With
            xColNames = Nothing
            xDoc = Nothing

            'loop for the remaining cols, hide them
            If (mintColViewCount < grdTrans.Cols.Count) Then
                ' Hides from the last column down to the first one not named in the config, e.g.
                ' 10 names and 14 columns hide columns 13 to 10.
                ColCount = grdTrans.Cols.Count - 1
                While ColCount >= mintColViewCount
                    grdTrans.Cols(ColCount).Visible = False
                    ColCount -= 1
                End While
            End If

            grdTrans.AutoSizeCols()
            grdTrans.ExtendLastCol = True
        Catch ex As Exception
            Call ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub
    Private Sub PopulateTransactionCriteria()
        Try
            ' The transaction criteria come from tviewConfig.xml passed by file name, while the
            ' text is also kept for the sales, extended and column parsing.
            rsTrans = AsyncLoadXML("rsTransCrit.xsl", "", "tviewConfig.xml")
            ' The sales and extended criteria and the grid's columns are read from the same file.
            mstrTransCritXML = IO.File.ReadAllText(gstrStartupPath & "xslt\tviewConfig.xml")
            If Not rsTrans Is Nothing AndAlso rsTrans.Rows.Count > 0 Then
                ' The list is bound in rsTrans row order, which TransFilter uses when it reads
                ' rsTrans.Rows by the list index.
                lstTrans.DataSource = rsTrans
                lstTrans.ValueMember = "filterfld"
                lstTrans.DisplayMember = "criteria"
                If lstTrans.Items.Count > 0 Then
                    lstTrans.SetSelected(0, True)
                End If
            End If
        Catch ex As Exception
            Call ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            rsTemp = Nothing
        End Try
    End Sub
    Private Sub PopulateSalesCriteria()

        Try
            rsSales = AsyncLoadXML("rsSalesCrit.xsl", mstrTransCritXML, "")


            If Not rsSales Is Nothing AndAlso rsSales.Rows.Count > 0 Then
                lstSales.DataSource = rsSales
                lstSales.DisplayMember = "criteria"
                lstSales.ValueMember = "filterfld"
            End If
            ' This check sits outside the If, so a list bound earlier still gets its first entry
            ' selected when the new load returns no rows.
            If lstSales.Items.Count > 0 Then
                lstSales.SetSelected(0, True)
            End If

        Catch ex As Exception
            Call ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            rsTemp = Nothing
        End Try
    End Sub
    Private Sub PopulateExtendedCriteria()
        Dim tempStr As String = ""
        Dim colName As String = ""
        Dim colList As New List(Of String) ' create col list for each column in the -transcrit.xml file
        Dim IntColList As New List(Of Integer) ' create int col list for each column in the -transcrit.xml file
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim tempComboStyle As CellStyle

        Dim intId As Integer
        Dim strFilterfld As String
        Dim ListString As String = ""
        Dim Index As Integer = 0

        Try
            grdExtCrit.BeginUpdate()

            ' load the temp rs with the tcrits
            rsExtCrit = AsyncLoadXML("rsExtCrit.xsl", mstrTransCritXML, "")

            ' store in global rs
            grdExtCrit.DataSource = rsExtCrit

            ' Row 0 is the header; each later row is one extended criterion whose hidden filterfld
            ' column names the grdTrans column it filters.
            For j = 1 To (grdExtCrit.Rows.Count - 1)
                strFilterfld = grdExtCrit.GetData(j, "filterfld").ToString
                colList.Clear()
                IntColList.Clear()
                tempStr = ""
                ' Every value list starts with this prefix and each value adds its own leading
                ' pipe, e.g. values B and A give "| ||A|B".
                ListString = "| |"
                ' String Columns
                If (strFilterfld <> "amount" AndAlso strFilterfld <> "duration") Then
                    ' A filterfld missing from grdTrans skips the scan, leaving the list with only
                    ' the "| |" prefix.
                    If grdTrans.Cols.Item(strFilterfld) IsNot Nothing Then
                        ' store the icol value in tempStr (colData) within the grid
                        Select Case grdExtCrit.GetData(j, 0).ToString
                            Case "Dept Name"
                                For i = 1 To (grdTrans.Rows.Count - 1)
                                    'Process rows for Dept name
                                    Dim nameSet() As String = grdTrans.GetData(i, "deptname").ToString().Trim().Split(",")
                                    Dim idSet() As String = grdTrans.GetData(i, strFilterfld).ToString().Trim().Split(",")
                                    'Process rows for Dept id 
                                    For Index = 0 To nameSet.Count() - 1
                                        tempStr = nameSet(Index)
                                        If (Not String.IsNullOrEmpty(tempStr)) AndAlso (Not colList.Contains(tempStr)) Then
                                            colList.Add(tempStr)
                                        End If
                                        ' Only the first id seen for a name is kept, and the
                                        ' dictionary is not cleared here, so pairs from an earlier
                                        ' load persist; an empty name is also stored as a key.
                                        If (Not mDicDept.Keys.Contains(tempStr)) Then
                                            mDicDept.Add(tempStr, idSet(Index).Trim())
                                        End If
                                    Next
                                Next
                                colList.Sort()
                                For Each s In colList
                                    ListString += "|" + s
                                Next
                            Case "Category Id", "Dept Id"
                                For i = 1 To (grdTrans.Rows.Count - 1)
                                    ' Ids are parsed as integers so they sort numerically, e.g.
                                    ' 10, 9, 100 give 9, 10, 100 rather than 10, 100, 9; a
                                    ' non-numeric part makes CInt throw.
                                    Dim multiIdNums() As String = grdTrans.GetData(i, strFilterfld).ToString().Trim().Split(",")
                                    'Process DeptIdNums per row
                                    For Each tempStr In multiIdNums
                                        If (Not String.IsNullOrEmpty(tempStr)) Then
                                            intId = CInt(tempStr)
                                            If (Not IntColList.Contains(intId)) Then
                                                IntColList.Add(intId)
                                            End If
                                        End If
                                    Next
                                Next
                                IntColList.Sort()
                                For Index = 0 To (IntColList.Count() - 1)
                                    ListString += "|" + IntColList.Item(Index).ToString()
                                Next
                            Case "Category Name"
                                For i = 1 To (grdTrans.Rows.Count - 1)
                                    'Process rows for Category name
                                    Dim nameSet() As String = grdTrans.GetData(i, "catname").ToString().Trim().Split(",")
                                    ' Same pairing as Dept Name, from the catname column, into
                                    ' mDicCat with the first id for a name kept.
                                    Dim idSet() As String = grdTrans.GetData(i, strFilterfld).ToString().Trim().Split(",")
                                    'Process rows for Category id 
                                    For Index = 0 To nameSet.Count() - 1
                                        tempStr = nameSet(Index)
                                        If (Not String.IsNullOrEmpty(tempStr)) AndAlso (Not colList.Contains(tempStr)) Then
                                            colList.Add(tempStr)
                                        End If
                                        If (Not mDicCat.Keys.Contains(tempStr)) Then
                                            mDicCat.Add(tempStr, idSet(Index).Trim())
                                        End If
                                    Next
                                Next
                                colList.Sort()
                                For Each s In colList
                                    ListString += "|" + s
                                Next
                            Case Else
                                For i = 1 To (grdTrans.Rows.Count - 1)
                                    ' Cells may hold several comma-separated values; each distinct
                                    ' non-empty part becomes one list entry.
                                    Dim multiStr() As String = grdTrans.GetData(i, strFilterfld).ToString().Trim().Split(",")
                                    For Each tempStr In multiStr
                                        If (Not String.IsNullOrEmpty(tempStr)) AndAlso (Not colList.Contains(tempStr)) Then
                                            colList.Add(tempStr)
                                        End If
                                    Next
                                Next
                                colList.Sort()
                                For Each s In colList
                                    ListString += "|" + s
                                Next
                        End Select
                    End If
                    ' store tcrits
                    tempComboStyle = grdExtCrit.Styles("CL2-" & j.ToString)
                    If tempComboStyle Is Nothing Then tempComboStyle = grdExtCrit.Styles.Add("CL2-" & j.ToString)
                    tempComboStyle.ComboList = ListString
                    grdExtCrit.SetCellStyle(j, 2, tempComboStyle)
                End If
                ' store all possible opcoms 
                tempStr = "|" + grdExtCrit.GetData(j, "oper").ToString().Trim.Replace(",", "|")
                If tempStr <> "" Then
                    tempComboStyle = grdExtCrit.Styles("CL1-" & j.ToString)
                    If tempComboStyle Is Nothing Then tempComboStyle = grdExtCrit.Styles.Add("CL1-" & j.ToString)
                    tempComboStyle.ComboList = tempStr
                    grdExtCrit.SetCellStyle(j, 1, tempComboStyle)
                End If
            Next

            ' Set Headers
            grdExtCrit.SetData(0, 0, "Filter")
            grdExtCrit.SetData(0, 1, "Oper")
            grdExtCrit.SetData(0, 2, "Value")

            ' hide all cols except filter,oper,val
            For i = 3 To (grdExtCrit.Cols.Count - 1)
                grdExtCrit.Cols(i).Visible = False
            Next
        Catch ex As Exception
            Call ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        Finally
            grdExtCrit.EndUpdate()
            rsTemp = Nothing
        End Try
    End Sub
    Private Sub TransFilter()
        Dim AnIndex As Integer = 0
        Dim nextindex As Integer = 0
        Dim rslt As List(Of String) = Nothing
        Dim charcriteria As String = ""
        Try
            mstrTmpFilter = ""
            ' Starts at 1, so the first list entry never adds a criterion however it is set.
            For AnIndex = 1 To (lstTrans.Items.Count - 1)    'trans criteria have hidden values and range based filter
                If lstTrans.GetSelected(AnIndex) = True Then
                    ' The list index is used as the rsTrans row index, matching the order the list
                    ' was bound in.
                    charcriteria = rsTrans.Rows(AnIndex).Item("dataFld").ToString
                    If charcriteria <> "" Then
                        ' BuildTmpFilter reads mstrTmpFilter as the field name, so it must hold
                        ' filterfld before the call.
                        mstrTmpFilter = rsTrans.Rows(AnIndex).Item("filterfld").ToString()
                        ' A dash separates several values for one field, e.g. filterfld type with
                        ' dataFld "A-B" adds type='A' and type='B' as separate criteria, which
                        ' BuildFilter ORs together.
                        If charcriteria.IndexOf("-") >= 0 Then
                            rslt = BuildTmpFilter(charcriteria)
                            For nextindex = 0 To rslt.Count - 1
                                tCriteria.Add(rslt(nextindex))
                            Next
                        Else
                            mstrTmpFilter = mstrTmpFilter & "='" & charcriteria & "'"
                            tCriteria.Add(mstrTmpFilter)
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            Call ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try

    End Sub
    Private Sub SalesFilter()
        Dim AnIndex As Integer = 0
        Dim nextindex As Integer = 0
        Dim rslt As New List(Of String)
        Dim charcriteria As String = ""
        Try
            ' Unlike TransFilter this starts at 0, so the first entry adds a criterion whenever
            ' its dataFld is non-empty.
            For AnIndex = 0 To (lstSales.Items.Count - 1)
                If lstSales.GetSelected(AnIndex) = True Then
                    charcriteria = rsSales.Rows(AnIndex).Item("dataFld").ToString
                    If charcriteria <> "" Then
                        mstrTmpFilter = rsSales.Rows(AnIndex).Item("filterfld").ToString()
                        If charcriteria.IndexOf("-") >= 0 Then
                            rslt = BuildTmpFilter(charcriteria)
                            For nextindex = 0 To rslt.Count - 1
                                sCriteria.Add(rslt(nextindex))
                            Next
                        Else
                            mstrTmpFilter = mstrTmpFilter & "='" & charcriteria & "'"
                            sCriteria.Add(mstrTmpFilter)
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            Call ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub

    Private Function ExtFilterIsEmpty() As Boolean
        Dim Result As Boolean = True
        Dim i As Integer = 0
        For i = 1 To (grdExtCrit.Rows.Count - 1)
            ' Returns False as soon as one row has both a non-blank value and a non-blank
            ' operator; rows with only one of them are ignored here and in ExtFilter.
            If Not grdExtCrit.GetData(i, 2) Is Nothing AndAlso grdExtCrit.GetData(i, 2).ToString.Trim <> "" AndAlso _
               Not grdExtCrit.GetData(i, 1) Is Nothing AndAlso grdExtCrit.GetData(i, 1).ToString.Trim <> "" Then
                Result = False
                Exit For
            End If
        Next
        Return Result
    End Function
    Private Sub ExtFilter()
        Dim AnIndex As Integer = 0
        Try

            For AnIndex = 1 To (grdExtCrit.Rows.Count - 1)
                'if something was put in the value col and an operator
                If Not grdExtCrit.GetData(AnIndex, 2) Is Nothing AndAlso grdExtCrit.GetData(AnIndex, 2).ToString.Trim <> "" _
                  AndAlso Not grdExtCrit.GetData(AnIndex, 1) Is Nothing AndAlso grdExtCrit.GetData(AnIndex, 1).ToString.Trim <> "" Then
                    mstrTmpFilter = grdExtCrit.GetData(AnIndex, "filterfld").ToString
                    ' The branch order matters: a LIKE operator is handled first, and for the id
                    ' and name filters the chosen operator is otherwise ignored and replaced by a
                    ' comma-bounded LIKE.
                    If grdExtCrit.GetData(AnIndex, 1).ToString = "LIKE" Then
                        ' The value is wrapped in wildcards, e.g. abc gives field LIKE '*abc*'.
                        mstrTmpFilter = mstrTmpFilter & " " & grdExtCrit.GetData(AnIndex, 1).ToString & " '*" & grdExtCrit.GetData(AnIndex, 2).ToString.Trim.Replace("'", "''") & "*'"
                    ElseIf grdExtCrit.GetData(AnIndex, 0).ToString = "Dept Id" OrElse grdExtCrit.GetData(AnIndex, 0).ToString = "Category Id" Then
                        ' Matches the id only between commas, e.g. 5 gives field LIKE '*,5,*', so
                        ' 15 or 50 in the same column do not match.
                        mstrTmpFilter = mstrTmpFilter & " LIKE '*," & grdExtCrit.GetData(AnIndex, 2).ToString.Trim.Replace("'", "''") & ",*'"
                    ElseIf grdExtCrit.GetData(AnIndex, 0).ToString = "Dept Name" Then
                        ' The chosen name is turned back into its id through mDicDept, which
                        ' PopulateExtendedCriteria fills, and matched comma-bounded as above. A name
                        ' that is not a key throws, and the Catch ends the whole build.
                        mstrTmpFilter = mstrTmpFilter & " LIKE '*," & mDicDept(grdExtCrit.GetData(AnIndex, 2).ToString.Trim) & ",*'"
                    ElseIf grdExtCrit.GetData(AnIndex, 0).ToString = "Category Name" Then
                        ' Same as the Dept Name branch, looking the name up in mDicCat.
                        mstrTmpFilter = mstrTmpFilter & " LIKE '*," & mDicCat(grdExtCrit.GetData(AnIndex, 2).ToString.Trim) & ",*'"
                    ElseIf grdExtCrit.GetData(AnIndex, 1).ToString = ">" OrElse grdExtCrit.GetData(AnIndex, 1).ToString = "<" Then
                        ' Values for > and < are left unquoted so the view compares them as
                        ' numbers, e.g. amount > 100.
                        mstrTmpFilter = mstrTmpFilter & " " & grdExtCrit.GetData(AnIndex, 1).ToString & " " & grdExtCrit.GetData(AnIndex, 2).ToString.Trim
                    Else
                        ' Any other operator compares against a quoted literal, with single quotes
                        ' doubled as in the quick filter.
                        mstrTmpFilter = mstrTmpFilter & " " & grdExtCrit.GetData(AnIndex, 1).ToString & " '" & grdExtCrit.GetData(AnIndex, 2).ToString.Trim.Replace("'", "''") & "'"
                    End If

                    eCriteria.Add(mstrTmpFilter)
                End If
            Next

        Catch ex As Exception
            Call ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
    End Sub
    Private Function BuildTmpFilter(ByVal mystr As String) As List(Of String)
        Dim pos As Integer = 0
        Dim filter As String = ""
        Dim tmpList As New List(Of String)
        Try
            ' Each dash-separated part becomes one field='part' entry; a string with no dash
            ' returns Nothing, which the callers avoid by checking for a dash first.
            pos = mystr.IndexOf("-")
            If pos >= 0 Then
                ' Trace for "A-B-C" with field type: type='A' , then type='B' , then type='C' ; a
                ' trailing dash adds no empty entry, while a leading dash yields type='' first.
                While mystr.Length > 0
                    If pos >= 0 Then
                        filter = mstrTmpFilter & "='" & mystr.Substring(0, pos) & "' "
                        mystr = mystr.Substring(pos + 1)
                        pos = mystr.IndexOf("-")
                    Else
                        filter = mstrTmpFilter & "='" & mystr & "' "
                        mystr = ""
                    End If
                    tmpList.Add(filter)
                End While
            Else
                tmpList = Nothing
            End If
        Catch ex As Exception
            Call ProcessException(ex, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, True, "")
        End Try
        Return tmpList
    End Function

    ''' <summary>
    ''' Builds the RowFilter from the three criteria sources: any of the chosen transaction criteria,
    ''' and any of the chosen sales criteria, and every extended criterion. "" when nothing is chosen.
    ''' </summary>
    Private Function BuildFilter() As String
        Dim lstParts As New List(Of String)

        ' Fresh lists on each call keep criteria from a previous build from piling up, since the
        ' builders only append.
        tCriteria = New List(Of String)
        sCriteria = New List(Of String)
        eCriteria = New List(Of String)
        TransFilter()
        SalesFilter()
        ' If a builder's Catch fires, its list keeps the criteria added so far and the build still
        ' goes on.
        If Not ExtFilterIsEmpty() Then
            ExtFilter()
        End If
        If tCriteria.Count > 0 Then lstParts.Add("(" & String.Join(" OR ", tCriteria) & ")")
        If sCriteria.Count > 0 Then lstParts.Add("(" & String.Join(" OR ", sCriteria) & ")")
        If eCriteria.Count > 0 Then lstParts.Add("(" & String.Join(" AND ", eCriteria) & ")")
        ' E.g. two transaction criteria and two extended ones give (type='A'  OR type='B' ) AND
        ' (amount > 100 AND x LIKE '*y*').
        Return String.Join(" AND ", lstParts)
    End Function

End Class
