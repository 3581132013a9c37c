' Stand-in for the ComponentOne C1FlexGrid control, written for this project.
' The grid keeps its own rows, columns and styles and shows them through a hosted DataGridView in
' virtual mode: header row 0 is the DataGridView's column header row, grid row r (r >= 1) is
' DataGridView row r - 1, and grid column c is DataGridView column c.
' Bound (DataSource = a DataTable or DataView): one column per table column, named after it, and the
' rows follow the table's DefaultView (a RowFilter change shows at once).
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents mView As DataGridView
        Private WithEvents mDataView As DataView
        Private ReadOnly mCols As ColumnCollection
        Private ReadOnly mRows As RowCollection
        Private ReadOnly mStyles As CellStyleCollection
        Private ReadOnly mFonts As New Dictionary(Of FontStyle, Font)
        Private mDataSource As Object
        Private mUpdating As Integer
        Private mRebuild As Boolean = True
        Private mSyncing As Boolean
        Private mSelMode As SelectionModeEnum = SelectionModeEnum.Default
        Private mAllowEditing As Boolean = True
        Private mExtendLastCol As Boolean
        Private mStyleInfo As String = ""

        Public Sub New()
            mCols = New ColumnCollection(Me)
            mRows = New RowCollection(Me)
            mStyles = New CellStyleCollection(Me)
            mView = New DataGridView With {.Dock = DockStyle.Fill, .VirtualMode = True, .RowHeadersVisible = False,
                .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False,
                .AllowUserToOrderColumns = False, .BackgroundColor = SystemColors.Window,
                .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2,
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing}
            Controls.Add(mView)
            ApplySelectionMode()
        End Sub

#Region "Properties"

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return mCols
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Rows As RowCollection
            Get
                Return mRows
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property Styles As CellStyleCollection
            Get
                Return mStyles
            End Get
        End Property

        ' Named styles in the format described at the top of CellStyle.vb.
        Public Property StyleInfo As String
            Get
                Return mStyleInfo
            End Get
            Set(value As String)
                mStyleInfo = If(value, "")
                mStyles.Parse(mStyleInfo)
                Redraw()
            End Set
        End Property

        ' Kept for the designers; the columns come from Cols and DataSource.
        Public Property ColumnInfo As String = ""

        ' Kept for the designers; the stand-in has no column filter buttons.
        Public Property AllowFiltering As Boolean

        ' Kept for the designers; the stand-in never drags rows or columns.
        Public Property AllowDragging As AllowDraggingEnum = AllowDraggingEnum.Columns

        Public Property AllowEditing As Boolean
            Get
                Return mAllowEditing
            End Get
            Set(value As Boolean)
                mAllowEditing = value
                mView.ReadOnly = Not value
            End Set
        End Property

        ' Ctrl+C copies the selected cells.
        Public Property AutoClipboard As Boolean
            Get
                Return mView.ClipboardCopyMode <> DataGridViewClipboardCopyMode.Disable
            End Get
            Set(value As Boolean)
                ' Only copying is wired up: C1FlexGrid's AutoClipboard also handles the cut, paste
                ' and delete keys, which this stub ignores.
                mView.ClipboardCopyMode = If(value, DataGridViewClipboardCopyMode.EnableWithoutHeaderText, DataGridViewClipboardCopyMode.Disable)
            End Set
        End Property

        Public Property ExtendLastCol As Boolean
            Get
                Return mExtendLastCol
            End Get
            Set(value As Boolean)
                mExtendLastCol = value
                Changed(False)
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return mView.ScrollBars
            End Get
            Set(value As ScrollBars)
                mView.ScrollBars = value
            End Set
        End Property

        ' ListBox: whole rows, several with Ctrl/Shift.
        Public Property SelectionMode As SelectionModeEnum
            Get
                Return mSelMode
            End Get
            Set(value As SelectionModeEnum)
                mSelMode = value
                ApplySelectionMode()
            End Set
        End Property

        ' A DataTable or DataView (Nothing unbinds and clears the columns).
        <Browsable(False), DefaultValue(CType(Nothing, Object))>
        Public Property DataSource As Object
            Get
                Return mDataSource
            End Get
            Set(value As Object)
                BeginUpdate()
                mDataSource = value
                mDataView = If(TryCast(value, DataView), TryCast(value, DataTable)?.DefaultView)
                mRows.Resize(1)
                mCols.Clear()
                If mDataView IsNot Nothing Then
                    For Each dc As DataColumn In mDataView.Table.Columns
                        Dim c As Column = mCols.Add()
                        c.Name = dc.ColumnName
                        c.Caption = dc.ColumnName
                        c.mField = dc.ColumnName
                        c.DataType = dc.DataType
                    Next
                    mRows.Resize(mDataView.Count + 1)
                End If
                EndUpdate()
            End Set
        End Property

        Friend ReadOnly Property IsBound As Boolean
            Get
                Return mDataView IsNot Nothing
            End Get
        End Property

        ' The current cell's row, -1 when none.
        <Browsable(False)>
        Public ReadOnly Property Row As Integer
            Get
                ' Read-only here, while C1FlexGrid's Row can also be set to move the cursor to
                ' another row.
                Return If(mView.CurrentCell Is Nothing, -1, mView.CurrentCell.RowIndex + 1)
            End Get
        End Property

        ' The current cell's column, -1 when none.
        <Browsable(False)>
        Public ReadOnly Property Col As Integer
            Get
                Return If(mView.CurrentCell Is Nothing, -1, mView.CurrentCell.ColumnIndex)
            End Get
        End Property

        ' The stand-in's selection ends at the current cell.
        <Browsable(False)>
        Public ReadOnly Property RowSel As Integer
            Get
                ' C1FlexGrid's RowSel and ColSel can be set to stretch the selection over a range;
                ' here they are read-only and always equal Row and Col.
                Return Row
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property ColSel As Integer
            Get
                Return Col
            End Get
        End Property

#End Region

#Region "Data"

        Public Function GetData(row As Integer, col As Integer) As Object
            Return GetCell(mRows(row), mCols(col))
        End Function

        Public Function GetData(row As Integer, colName As String) As Object
            Return GetCell(mRows(row), ColByName(colName))
        End Function

        ' Returns False when the value could not be converted to the column's DataType
        ' (an unbound cell then keeps the value as given). A cell open in its editor shows the
        ' value set, so leaving it does not store the old one again.
        Public Function SetData(row As Integer, col As Integer, value As Object) As Boolean
            SetData = SetCell(mRows(row), mCols(col), value)
            mView.RefreshEdit()
        End Function

        Public Function SetData(row As Integer, colName As String, value As Object) As Boolean
            SetData = SetCell(mRows(row), ColByName(colName), value)
            mView.RefreshEdit()
        End Function

        Public Sub SetCellStyle(row As Integer, col As Integer, style As CellStyle)
            Dim r As Row = mRows(row)
            If r.mCellStyles Is Nothing Then r.mCellStyles = New Dictionary(Of Column, CellStyle)
            r.mCellStyles(mCols(col)) = style
            Redraw()
        End Sub

        ' An unknown style name leaves the cell unstyled.
        Public Sub SetCellStyle(row As Integer, col As Integer, styleName As String)
            SetCellStyle(row, col, mStyles(styleName))
        End Sub

        Private Function ColByName(name As String) As Column
            Dim c As Column = mCols(name)
            If c Is Nothing Then Throw New ArgumentException("No column named '" & name & "'.")
            Return c
        End Function

        Private Function GetCell(r As Row, c As Column) As Object
            If r.mIndex = 0 Then Return c.Caption
            If c.mField IsNot Nothing AndAlso mDataView IsNot Nothing Then Return mDataView(r.mIndex - 1)(c.mField)
            Return r.GetValue(c)
        End Function

        Private Function SetCell(r As Row, c As Column, value As Object) As Boolean
            If value Is DBNull.Value Then value = Nothing
            If r.mIndex = 0 Then
                c.Caption = If(value Is Nothing, "", value.ToString())
                Return True
            End If
            Dim ok As Boolean = True
            If c.mField IsNot Nothing AndAlso mDataView IsNot Nothing Then
                Try
                    mDataView(r.mIndex - 1).Row(c.mField) = If(value, DBNull.Value)
                Catch ex As Exception When TypeOf ex Is ArgumentException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException
                    ok = False
                End Try
            Else
                If value IsNot Nothing AndAlso c.DataType IsNot Nothing AndAlso Not c.DataType.IsInstanceOfType(value) Then
                    Try
                        value = Convert.ChangeType(value, c.DataType)
                    Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                        ok = False
                    End Try
                End If
                r.SetValue(c, value)
            End If
            Redraw()
            Return ok
        End Function

        ' The merged style of a cell: cell style, then row, then column, then "Normal".
        Private Function StyleOf(r As Row, c As Column) As CellStyle
            Dim s As New CellStyle("", Nothing)
            s.MergeFrom(r.CellStyleAt(c))
            s.MergeFrom(r.StyleOrNothing)
            s.MergeFrom(c.StyleOrNothing)
            ' Normal is the only named style used as the fallback; C1FlexGrid also applies
            ' built-in styles such as Alternate to every other row, which this stub never does.
            s.MergeFrom(mStyles("Normal"))
            Return s
        End Function

        Private Function FontOf(s As CellStyle) As Font
            If s.Font IsNot Nothing OrElse Not s.mFontStyle.HasValue Then Return If(s.Font, Font)
            Dim f As Font = Nothing
            If Not mFonts.TryGetValue(s.mFontStyle.Value, f) Then
                f = New Font(Font, s.mFontStyle.Value)
                mFonts(s.mFontStyle.Value) = f
            End If
            Return f
        End Function

        ' The text shown in a cell: the value converted to the column's DataType and formatted.
        Private Function CellText(r As Row, c As Column, s As CellStyle) As String
            Dim v As Object = GetCell(r, c)
            If v Is Nothing OrElse v Is DBNull.Value Then Return ""
            Dim t As Type = c.DataType
            If TypeOf v Is String AndAlso t IsNot Nothing AndAlso t IsNot GetType(String) AndAlso CStr(v).Trim() <> "" Then
                Try
                    v = Convert.ChangeType(v, t)
                Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                End Try
            End If
            If s.Format <> "" AndAlso TypeOf v Is IFormattable Then Return DirectCast(v, IFormattable).ToString(s.Format, Nothing)
            Return v.ToString()
        End Function

        Friend Function ComboListAt(viewRow As Integer, viewCol As Integer) As String
            If viewRow < 0 OrElse viewRow + 1 >= mRows.Count OrElse viewCol < 0 OrElse viewCol >= mCols.Count Then Return ""
            Return StyleOf(mRows(viewRow + 1), mCols(viewCol)).ComboList
        End Function

        Private Sub DataView_ListChanged(sender As Object, e As ListChangedEventArgs) Handles mDataView.ListChanged
            If mRows.Count <> mDataView.Count + 1 Then mRows.Resize(mDataView.Count + 1) Else Redraw()
        End Sub

#End Region

#Region "Layout and view"

        Public Sub BeginUpdate()
            mUpdating += 1
        End Sub

        Public Sub EndUpdate()
            If mUpdating > 0 Then mUpdating -= 1
            If mUpdating = 0 Then SyncView()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EndUpdate()
        End Sub

        ' Rows or columns changed: the DataGridView follows at once, or at EndUpdate.
        Friend Sub Changed(rebuildColumns As Boolean)
            If rebuildColumns Then mRebuild = True
            If mUpdating = 0 Then SyncView()
        End Sub

        Friend Sub Redraw()
            If mUpdating = 0 Then mView.Invalidate()
        End Sub

        Private Sub SyncView()
            mSyncing = True
            Try
                If mRebuild Then
                    mRebuild = False
                    mView.RowCount = 0
                    mView.Columns.Clear()
                    mView.RowTemplate.Height = mRows.DefaultSize
                    For Each c As Column In mCols.mList
                        ' Every column is made unsortable, so a header click never reorders rows,
                        ' unlike C1FlexGrid, which sorts on a header click by default.
                        Dim dc As New DataGridViewColumn(New FlexCell()) With {.Tag = c, .ValueType = GetType(String),
                            .SortMode = DataGridViewColumnSortMode.NotSortable, .MinimumWidth = 2}
                        mView.Columns.Add(dc)
                    Next
                End If
                mView.ColumnHeadersHeight = Math.Max(mRows.DefaultSize + 2, Font.Height + 6)
                For Each dc As DataGridViewColumn In mView.Columns
                    Dim c As Column = DirectCast(dc.Tag, Column)
                    dc.HeaderText = c.Caption
                    dc.Visible = c.Visible
                    dc.Width = Math.Max(2, If(c.mWidth < 0, mCols.DefaultSize, c.mWidth))
                Next
                Dim n As Integer = If(mView.ColumnCount = 0, 0, mRows.Count - 1)
                If mView.RowCount <> n Then mView.RowCount = n
                ExtendLast()
            Finally
                mSyncing = False
            End Try
            mView.Invalidate()
        End Sub

        ' With ExtendLastCol the last visible column takes the room left on the right.
        Private Sub ExtendLast()
            If Not mExtendLastCol Then Return
            Dim last As DataGridViewColumn = Nothing
            Dim others As Integer = 0
            For Each dc As DataGridViewColumn In mView.Columns
                If Not dc.Visible Then Continue For
                If last IsNot Nothing Then others += last.Width
                last = dc
            Next
            If last Is Nothing Then Return
            Dim room As Integer = mView.ClientSize.Width - 3
            If mView.ColumnHeadersHeight + mView.RowCount * mRows.DefaultSize > mView.ClientSize.Height Then room -= SystemInformation.VerticalScrollBarWidth
            Dim c As Column = DirectCast(last.Tag, Column)
            Dim own As Integer = Math.Max(2, If(c.mWidth < 0, mCols.DefaultSize, c.mWidth))
            Dim was As Boolean = mSyncing
            mSyncing = True
            last.Width = Math.Max(own, room - others)
            mSyncing = was
        End Sub

        ' Sizes every column to its caption and the text of its first 2000 rows.
        Public Sub AutoSizeCols()
            Dim last As Integer = Math.Min(mRows.Count - 1, 2000)
            For Each c As Column In mCols.mList
                Dim w As Integer = TextRenderer.MeasureText(c.Caption, Font).Width
                For r As Integer = 1 To last
                    Dim s As CellStyle = StyleOf(mRows(r), c)
                    w = Math.Max(w, TextRenderer.MeasureText(CellText(mRows(r), c, s), FontOf(s)).Width)
                Next
                c.mWidth = w + 8
            Next
            Changed(False)
        End Sub

        Public Overloads Sub [Select](row As Integer, col As Integer)
            If mUpdating > 0 Then SyncView()
            If row < 1 OrElse row > mView.RowCount OrElse col < 0 OrElse col >= mView.ColumnCount Then Return
            Dim dc As DataGridViewColumn = mView.Columns(col)
            If Not dc.Visible Then dc = mView.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(x) x.Visible)
            If dc Is Nothing Then Return
            mView.ClearSelection()
            mView.CurrentCell = mView(dc.Index, row - 1)
            If mView.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then mView.Rows(row - 1).Selected = True Else mView.CurrentCell.Selected = True
        End Sub

        Friend Function SelectedRows() As List(Of Row)
            Dim idx As New SortedSet(Of Integer)
            If mView.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
                For Each r As DataGridViewRow In mView.SelectedRows
                    idx.Add(r.Index + 1)
                Next
            Else
                For Each cell As DataGridViewCell In mView.SelectedCells
                    idx.Add(cell.RowIndex + 1)
                Next
            End If
            Dim l As New List(Of Row)
            For Each i As Integer In idx
                If i < mRows.Count Then l.Add(mRows(i))
            Next
            Return l
        End Function

        Private Sub ApplySelectionMode()
            Select Case mSelMode
                Case SelectionModeEnum.ListBox, SelectionModeEnum.Row, SelectionModeEnum.RowRange
                    mView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                Case Else
                    mView.SelectionMode = DataGridViewSelectionMode.CellSelect
            End Select
            mView.MultiSelect = mSelMode <> SelectionModeEnum.Cell AndAlso mSelMode <> SelectionModeEnum.Row
        End Sub

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(240, 150)
            End Get
        End Property

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            mFonts.Clear()
            MyBase.OnFontChanged(e)
        End Sub

        Protected Overrides Sub OnContextMenuStripChanged(e As EventArgs)
            mView.ContextMenuStrip = ContextMenuStrip
            MyBase.OnContextMenuStripChanged(e)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then mDataView = Nothing
            MyBase.Dispose(disposing)
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            mView.Focus()
        End Sub

#End Region

#Region "DataGridView events"

        Private Sub View_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles mView.CellValueNeeded
            If mSyncing OrElse e.RowIndex + 1 >= mRows.Count Then Return
            e.Value = GetCell(mRows(e.RowIndex + 1), DirectCast(mView.Columns(e.ColumnIndex).Tag, Column))
        End Sub

        Private Sub View_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles mView.CellValuePushed
            If e.RowIndex + 1 >= mRows.Count Then Return
            SetCell(mRows(e.RowIndex + 1), DirectCast(mView.Columns(e.ColumnIndex).Tag, Column), e.Value)
        End Sub

        Private Sub View_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles mView.CellFormatting
            If mSyncing OrElse e.RowIndex < 0 OrElse e.RowIndex + 1 >= mRows.Count OrElse e.ColumnIndex < 0 Then Return
            Dim r As Row = mRows(e.RowIndex + 1)
            Dim c As Column = DirectCast(mView.Columns(e.ColumnIndex).Tag, Column)
            Dim s As CellStyle = StyleOf(r, c)
            e.Value = CellText(r, c, s)
            e.FormattingApplied = True
            If Not s.ForeColor.IsEmpty Then e.CellStyle.ForeColor = s.ForeColor
            If Not s.BackColor.IsEmpty Then e.CellStyle.BackColor = s.BackColor
            If s.Font IsNot Nothing OrElse s.mFontStyle.HasValue Then e.CellStyle.Font = FontOf(s)
            e.CellStyle.Alignment = Alignment(s.mAlign.GetValueOrDefault(TextAlignEnum.GeneralCenter), GetCell(r, c))
        End Sub

        Private Shared Function Alignment(a As TextAlignEnum, value As Object) As DataGridViewContentAlignment
            Dim v As Integer = CInt(a) Mod 3   ' 0 top, 1 middle, 2 bottom
            Dim h As Integer = CInt(a) \ 3     ' 0 left, 1 center, 2 right, 3 general
            If h = 3 Then h = If(TypeOf value Is String OrElse value Is Nothing OrElse value Is DBNull.Value OrElse TypeOf value Is Boolean, 0, 2)
            Return CType(1 << (v * 4 + h), DataGridViewContentAlignment)
        End Function

        ' A click on a ComboList cell opens its drop-down at once.
        Private Sub View_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles mView.CellClick
            If Not mAllowEditing OrElse e.RowIndex < 0 OrElse ComboListAt(e.RowIndex, e.ColumnIndex) = "" Then Return
            If mView.BeginEdit(False) Then
                Dim cb As FlexComboEditor = TryCast(mView.EditingControl, FlexComboEditor)
                If cb IsNot Nothing Then cb.DroppedDown = True
            End If
        End Sub

        Private Sub View_Leave(sender As Object, e As EventArgs) Handles mView.Leave
            If mView.IsCurrentCellInEditMode Then mView.EndEdit()
        End Sub

        Private Sub View_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles mView.DataError
            e.ThrowException = False
        End Sub

        Private Sub View_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles mView.ColumnWidthChanged
            If Not mSyncing Then DirectCast(e.Column.Tag, Column).mWidth = e.Column.Width
        End Sub

        Private Sub View_SizeChanged(sender As Object, e As EventArgs) Handles mView.SizeChanged
            If mUpdating = 0 Then ExtendLast()
        End Sub

        ' A right-click makes the clicked cell current (keeping a multi-row selection that holds it).
        Private Sub View_MouseDown(sender As Object, e As MouseEventArgs) Handles mView.MouseDown
            If e.Button <> MouseButtons.Right Then Return
            Dim h As DataGridView.HitTestInfo = mView.HitTest(e.X, e.Y)
            If h.RowIndex < 0 OrElse h.ColumnIndex < 0 Then Return
            Dim keep As Boolean = mView.SelectionMode = DataGridViewSelectionMode.FullRowSelect AndAlso mView.Rows(h.RowIndex).Selected
            If Not keep Then mView.ClearSelection()
            mView.CurrentCell = mView(h.ColumnIndex, h.RowIndex)
            If mView.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then mView.Rows(h.RowIndex).Selected = True Else mView.CurrentCell.Selected = True
        End Sub

        Private Sub View_DoubleClick(sender As Object, e As EventArgs) Handles mView.DoubleClick
            OnDoubleClick(e)
        End Sub

        Private Sub View_KeyUp(sender As Object, e As KeyEventArgs) Handles mView.KeyUp
            OnKeyUp(e)
        End Sub

#End Region

    End Class

End Namespace
