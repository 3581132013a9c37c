' Stand-in for the ComponentOne C1FlexGrid component, written for this project.
' In-cell editing on the hosted DataGridView: a cell whose style has a ComboList edits in a drop-down.
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid

    ' A text cell that switches to FlexComboEditor when the grid gives it a ComboList.
    Friend Class FlexCell
        Inherits DataGridViewTextBoxCell

        ''' <summary>
        ''' Rows, columns and the cell value all come from the hosting DataGridView, while the combo
        ''' list itself comes from the grid, so a cell whose DataGridView is not inside a C1FlexGrid
        ''' always edits as plain text.
        ''' </summary>
        Private Function ComboList(rowIndex As Integer) As String
            Dim g As C1FlexGrid = TryCast(DataGridView?.Parent, C1FlexGrid)
            Return If(g Is Nothing, "", g.ComboListAt(rowIndex, ColumnIndex))
        End Function

        Public Overrides ReadOnly Property EditType As Type
            Get
                Dim r As Integer = If(DataGridView?.CurrentCell Is Nothing, RowIndex, DataGridView.CurrentCell.RowIndex)
                Return If(ComboList(r) = "", MyBase.EditType, GetType(FlexComboEditor))
            End Get
        End Property

        Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
            Dim cb As FlexComboEditor = TryCast(DataGridView.EditingControl, FlexComboEditor)
            If cb Is Nothing Then
                MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            Else
                cb.Setup(ComboList(rowIndex), initialFormattedValue)
            End If
        End Sub
    End Class

    ' The drop-down editor. A list starting with '|' also lets the user type a value.
    Friend Class FlexComboEditor
        Inherits ComboBox
        Implements IDataGridViewEditingControl

        Private mChanged As Boolean
        Private mSetting As Boolean

        Friend Sub Setup(list As String, value As Object)
            mSetting = True
            Items.Clear()
            DropDownStyle = If(list.StartsWith("|"), ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
            For Each s As String In list.Split("|"c)
                If s <> "" Then Items.Add(s)
            Next
            Dim t As String = If(value Is Nothing, "", value.ToString())
            If DropDownStyle = ComboBoxStyle.DropDownList Then SelectedIndex = Items.IndexOf(t) Else Text = t
            mChanged = False
            mSetting = False
        End Sub

        Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView

        Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex

        Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing, "", value.ToString())
            End Set
        End Property

        Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return mChanged
            End Get
            Set(value As Boolean)
                mChanged = value
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return Cursors.Default
            End Get
        End Property

        Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return Text
        End Function

        Public Sub ApplyCellStyleToEditingControl(style As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Font = style.Font
        End Sub

        ' Up, Down, Enter and Escape work the list while it is open; typing keys stay here.
        Public Function EditingControlWantsInputKey(keyData As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Enter, Keys.Escape
                    Return DroppedDown
                Case Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Delete, Keys.Back
                    Return DropDownStyle = ComboBoxStyle.DropDown
            End Select
            Return Not dataGridViewWantsInputKey
        End Function

        Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            If selectAll AndAlso DropDownStyle = ComboBoxStyle.DropDown Then Me.SelectAll()
        End Sub

        ' A choice in a drop-down is stored at once (Mono's NotifyCurrentCellDirty raises no
        ' CurrentCellDirtyStateChanged, so the edit is committed here).
        Private Sub NotifyChange()
            If mSetting OrElse EditingControlDataGridView Is Nothing Then Return
            mChanged = True
            EditingControlDataGridView.NotifyCurrentCellDirty(True)
            EditingControlDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            NotifyChange()
        End Sub

        ''' <summary>
        ''' Each typed character in a list that starts with '|' also commits the value at once,
        ''' unlike C1FlexGrid, which stores an edited value only when editing ends.
        ''' </summary>
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            NotifyChange()
        End Sub
    End Class

End Namespace
