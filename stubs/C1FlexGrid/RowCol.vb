' Stand-in for the ComponentOne C1FlexGrid component, written for this project.
' Rows and columns: row 0 is the fixed header row, data rows start at 1.
Namespace C1.Win.C1FlexGrid

    ' What rows and columns share.
    Public MustInherit Class RowCol
        Friend ReadOnly mGrid As C1FlexGrid
        Private mStyle As CellStyle
        Private mVisible As Boolean = True
        Private mDataType As Type

        Friend Sub New(grid As C1FlexGrid)
            mGrid = grid
        End Sub

        Public MustOverride ReadOnly Property Index As Integer

        Public Property Style As CellStyle
            Get
                ' Reading Style creates and keeps an empty unnamed style on first use, unlike
                ' C1FlexGrid, where Style stays Nothing until a style is assigned or StyleNew is
                ' called; StyleOrNothing is how code here tells whether a style was ever set.
                If mStyle Is Nothing Then mStyle = New CellStyle("", mGrid)
                Return mStyle
            End Get
            Set(value As CellStyle)
                mStyle = value
                mGrid.Redraw()
            End Set
        End Property

        Friend ReadOnly Property StyleOrNothing As CellStyle
            Get
                Return mStyle
            End Get
        End Property

        ' A hidden row keeps its data; only columns are hidden on screen.
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                ' Setting this to False on a row leaves that row drawn, as the comment above says,
                ' unlike C1FlexGrid, where a row with Visible False is not shown.
                mVisible = value
                mGrid.Changed(False)
            End Set
        End Property

        Public Property DataType As Type
            Get
                Return mDataType
            End Get
            Set(value As Type)
                mDataType = value
                mGrid.Redraw()
            End Set
        End Property
    End Class

    Public Class Row
        Inherits RowCol
        Friend mIndex As Integer
        Private mData As Dictionary(Of Column, Object)
        Friend mCellStyles As Dictionary(Of Column, CellStyle)

        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        Public Overrides ReadOnly Property Index As Integer
            Get
                Return mIndex
            End Get
        End Property

        Public Property UserData As Object

        Friend Function GetValue(c As Column) As Object
            Dim v As Object = Nothing
            If mData IsNot Nothing Then mData.TryGetValue(c, v)
            Return v
        End Function

        Friend Sub SetValue(c As Column, v As Object)
            If mData Is Nothing Then mData = New Dictionary(Of Column, Object)
            mData(c) = v
        End Sub

        Friend Function CellStyleAt(c As Column) As CellStyle
            Dim s As CellStyle = Nothing
            If mCellStyles IsNot Nothing Then mCellStyles.TryGetValue(c, s)
            Return s
        End Function
    End Class

    Public Class Column
        Inherits RowCol
        Private mName As String = ""
        Private mCaption As String = ""
        Friend mWidth As Integer = -1
        Friend mField As String   ' the bound DataTable column, Nothing when unbound

        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        Public Overrides ReadOnly Property Index As Integer
            Get
                Return mGrid.Cols.IndexOf(Me)
            End Get
        End Property

        Public Property Name As String
            Get
                Return mName
            End Get
            Set(value As String)
                mName = If(value, "")
            End Set
        End Property

        ' The text of header row 0.
        Public Property Caption As String
            Get
                Return mCaption
            End Get
            Set(value As String)
                mCaption = If(value, "")
                mGrid.Changed(False)
            End Set
        End Property

        ' -1 means Cols.DefaultSize.
        Public Property Width As Integer
            Get
                Return mWidth
            End Get
            Set(value As Integer)
                mWidth = value
                mGrid.Changed(False)
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return Style.TextAlign
            End Get
            Set(value As TextAlignEnum)
                Style.TextAlign = value
            End Set
        End Property

        Public Sub Move(newIndex As Integer)
            mGrid.Cols.MoveColumn(Me, newIndex)
        End Sub
    End Class

    Public Class ColumnCollection
        Implements IEnumerable
        Private ReadOnly mGrid As C1FlexGrid
        Friend ReadOnly mList As New List(Of Column)
        Private mDefaultSize As Integer = 75

        Friend Sub New(grid As C1FlexGrid)
            mGrid = grid
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return mList(index)
            End Get
        End Property

        ' Nothing when no column has that name.
        Default Public ReadOnly Property Item(name As String) As Column
            Get
                Dim i As Integer = IndexOf(name)
                Return If(i < 0, Nothing, mList(i))
            End Get
        End Property

        Public Property Count As Integer
            Get
                Return mList.Count
            End Get
            Set(value As Integer)
                If value > mList.Count Then Add(value - mList.Count)
                If value < mList.Count Then RemoveRange(value, mList.Count - value)
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return mDefaultSize
            End Get
            Set(value As Integer)
                mDefaultSize = value
                mGrid.Changed(False)
            End Set
        End Property

        Public Function IndexOf(c As Column) As Integer
            Return mList.IndexOf(c)
        End Function

        Public Function IndexOf(name As String) As Integer
            Dim i As Integer = mList.FindIndex(Function(c) c.Name = name)
            If i < 0 Then i = mList.FindIndex(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
            Return i
        End Function

        Public Function Add() As Column
            Dim c As New Column(mGrid)
            mList.Add(c)
            mGrid.Changed(True)
            Return c
        End Function

        ' Adds count columns.
        Public Sub Add(count As Integer)
            For i As Integer = 1 To count
                Add()
            Next
        End Sub

        Public Sub RemoveRange(index As Integer, count As Integer)
            mList.RemoveRange(index, count)
            mGrid.Changed(True)
        End Sub

        Friend Sub Clear()
            mList.Clear()
            mGrid.Changed(True)
        End Sub

        Friend Sub MoveColumn(c As Column, newIndex As Integer)
            mList.Remove(c)
            mList.Insert(Math.Max(0, Math.Min(newIndex, mList.Count)), c)
            mGrid.Changed(True)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class RowCollection
        Implements IEnumerable
        Private ReadOnly mGrid As C1FlexGrid
        Friend ReadOnly mList As New List(Of Row)
        Private mDefaultSize As Integer = 19

        Friend Sub New(grid As C1FlexGrid)
            mGrid = grid
            mList.Add(New Row(grid))
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                Return mList(index)
            End Get
        End Property

        ' Counts header row 0. Setting it adds or removes rows at the end (unbound grid only).
        Public Property Count As Integer
            Get
                Return mList.Count
            End Get
            Set(value As Integer)
                ' Setting Count on a bound grid is silently ignored, while Add and RemoveRange
                ' below throw InvalidOperationException in the same case.
                If mGrid.IsBound Then Return
                ' The header row always stays: a value of 0 or less still leaves Count at 1.
                Resize(Math.Max(1, value))
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return mDefaultSize
            End Get
            Set(value As Integer)
                mDefaultSize = value
                mGrid.Changed(True)
            End Set
        End Property

        ' The rows the user selected, in row order.
        Public ReadOnly Property Selected As List(Of Row)
            Get
                Return mGrid.SelectedRows()
            End Get
        End Property

        Public Function Add() As Row
            CheckUnbound()
            Resize(mList.Count + 1)
            Return mList(mList.Count - 1)
        End Function

        Public Sub RemoveRange(index As Integer, count As Integer)
            CheckUnbound()
            If count <= 0 Then Return
            mList.RemoveRange(index, count)
            For i As Integer = index To mList.Count - 1
                mList(i).mIndex = i
            Next
            mGrid.Changed(False)
        End Sub

        ' Grows or shrinks the list at its end, keeping row objects (and their styles) that stay.
        Friend Sub Resize(n As Integer)
            If n < mList.Count Then mList.RemoveRange(n, mList.Count - n)
            While mList.Count < n
                mList.Add(New Row(mGrid) With {.mIndex = mList.Count})
            End While
            mGrid.Changed(False)
        End Sub

        Private Sub CheckUnbound()
            If mGrid.IsBound Then Throw New InvalidOperationException("Rows cannot be added or removed on a bound grid.")
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.ToArray().GetEnumerator()
        End Function
    End Class

End Namespace
