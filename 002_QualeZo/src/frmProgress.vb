''' <summary>
''' Progress window shown while a long task runs: a title, an information line, a status line and a
''' progress bar.
''' </summary>
Public Class frmProgress

    Public Property Status() As String
        Get
            Return lblStatus.Text
        End Get
        Set(ByVal value As String)
            lblStatus.Text = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' The bar's value, from 0 to 100.
    ''' </summary>
    Public Property BarProgress() As Integer
        Get
            Return barStatus.Value
        End Get
        Set(ByVal value As Integer)
            barStatus.Value = Math.Max(barStatus.Minimum, Math.Min(barStatus.Maximum, value))
            Me.Refresh()
        End Set
    End Property

    Public Property BarColor() As Color
        Get
            Return barStatus.ForeColor
        End Get
        Set(ByVal value As Color)
            barStatus.ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the window up for the given number of seconds so the last status can be read, then
    ''' hides it.
    ''' </summary>
    Public Sub StopDisplay(ByVal Seconds As Integer)
        Dim dtEnd As DateTime = DateTime.Now.AddSeconds(Seconds)
        Do While DateTime.Now < dtEnd AndAlso Me.Visible
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Me.Hide()
    End Sub

End Class
