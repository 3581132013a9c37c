' Stand-in for the ComponentOne C1FlexGrid component, written for this project.
' Cell styles, the named style collection and the grid's enums.
'
' StyleInfo format (C1FlexGrid.StyleInfo): entries separated by tabs, newlines or spaces, each
'     name{Property:Value;Property:Value;}
' e.g. "sale{ForeColor:Green;}	saleb{ForeColor:Green;Font:Bold;}"
' Properties: ForeColor and BackColor (a colour name or #RRGGBB), Font (Bold, Italic, Underline,
' "Bold, Italic"... applied to the grid's font, or a full font text such as "Arial, 9pt, style=Bold"),
' TextAlign (a TextAlignEnum name or number), Format (.NET format string, no ';' inside) and ComboList.
' The style named "Normal" is the base of every cell.
Imports System.Drawing
Imports System.Text.RegularExpressions

Namespace C1.Win.C1FlexGrid

    ' The numbers are what a config file must hold when it sets TextAlign through a String.
    Public Enum TextAlignEnum
        LeftTop = 0
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightTop = 6
        RightCenter = 7
        RightBottom = 8
        GeneralTop = 9
        GeneralCenter = 10
        GeneralBottom = 11
    End Enum

    Public Enum SelectionModeEnum
        [Default] = 0
        Cell = 1
        CellRange = 2
        Row = 3
        RowRange = 4
        Column = 5
        ColumnRange = 6
        ListBox = 7
    End Enum

    Public Enum AllowDraggingEnum
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum

    Public Class CellStyle
        Private ReadOnly mName As String
        Friend mGrid As C1FlexGrid
        Private mForeColor As Color = Color.Empty
        Private mBackColor As Color = Color.Empty
        Private mFont As Font
        Friend mFontStyle As FontStyle?
        Friend mAlign As TextAlignEnum?
        Private mFormat As String
        Private mComboList As String

        Friend Sub New(name As String, grid As C1FlexGrid)
            mName = name
            mGrid = grid
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return mName
            End Get
        End Property

        Public Property ForeColor As Color
            Get
                Return mForeColor
            End Get
            Set(value As Color)
                mForeColor = value
                Changed()
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                Changed()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                Changed()
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return mAlign.GetValueOrDefault(TextAlignEnum.GeneralCenter)
            End Get
            Set(value As TextAlignEnum)
                mAlign = value
                Changed()
            End Set
        End Property

        Public Property Format As String
            Get
                Return If(mFormat, "")
            End Get
            Set(value As String)
                mFormat = value
                Changed()
            End Set
        End Property

        ' "|a|b|c": the cell edits as a drop-down of a, b and c. A leading '|' lets the user also type.
        Public Property ComboList As String
            Get
                Return If(mComboList, "")
            End Get
            Set(value As String)
                mComboList = value
                Changed()
            End Set
        End Property

        Private Sub Changed()
            If mGrid IsNot Nothing Then mGrid.Redraw()
        End Sub

        ' Fills every member still unset here from s (used to merge cell, row, column and Normal styles).
        Friend Sub MergeFrom(s As CellStyle)
            If s Is Nothing Then Return
            If mForeColor.IsEmpty Then mForeColor = s.mForeColor
            If mBackColor.IsEmpty Then mBackColor = s.mBackColor
            If mFont Is Nothing Then mFont = s.mFont
            If Not mFontStyle.HasValue Then mFontStyle = s.mFontStyle
            If Not mAlign.HasValue Then mAlign = s.mAlign
            If String.IsNullOrEmpty(mFormat) Then mFormat = s.mFormat
            If String.IsNullOrEmpty(mComboList) Then mComboList = s.mComboList
        End Sub

        Friend Sub SetProperty(key As String, value As String)
            Select Case key.ToLowerInvariant()
                Case "forecolor" : mForeColor = ColorTranslator.FromHtml(value)
                Case "backcolor" : mBackColor = ColorTranslator.FromHtml(value)
                Case "textalign" : mAlign = CType([Enum].Parse(GetType(TextAlignEnum), value, True), TextAlignEnum)
                Case "format" : mFormat = value
                Case "combolist" : mComboList = value
                Case "font"
                    Try
                        mFontStyle = CType([Enum].Parse(GetType(FontStyle), value, True), FontStyle)
                    Catch ex As ArgumentException
                        mFont = CType(New FontConverter().ConvertFromInvariantString(value), Font)
                    End Try
            End Select
        End Sub
    End Class

    Public Class CellStyleCollection
        Private ReadOnly mGrid As C1FlexGrid
        Private ReadOnly mStyles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(grid As C1FlexGrid)
            mGrid = grid
        End Sub

        ' Nothing when no style has that name.
        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                mStyles.TryGetValue(name, s)
                Return s
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mStyles.Count
            End Get
        End Property

        ' Returns the existing style when the name is taken.
        Public Function Add(name As String) As CellStyle
            Dim s As CellStyle = Item(name)
            If s Is Nothing Then
                s = New CellStyle(name, mGrid)
                mStyles.Add(name, s)
            End If
            Return s
        End Function

        Friend Sub Parse(text As String)
            For Each m As Match In Regex.Matches(If(text, ""), "([^\s{}]+)\s*\{([^}]*)\}")
                Dim s As CellStyle = Add(m.Groups(1).Value)
                For Each p As String In m.Groups(2).Value.Split(";"c)
                    Dim kv() As String = p.Split(New Char() {":"c}, 2)
                    If kv.Length = 2 Then s.SetProperty(kv(0).Trim(), kv(1).Trim())
                Next
            Next
        End Sub
    End Class

End Namespace
