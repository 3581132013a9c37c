''' <summary>
''' One entry of a pick list: the text shown, its numeric id and its name.
''' </summary>
Public Class clsComboItem
    Public Description As String = ""
    Public Index As Integer = 0
    Public Name As String = ""

    Public Overrides Function ToString() As String
        Return Description
    End Function
End Class
