''' <summary>
''' General input form
''' </summary>
''' <remarks></remarks>
Public Class frmInput
    ''' <summary>
    ''' Returns the user's response from the input control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Response() As String
        Get
            Return txtInput.Text
        End Get
    End Property

    ''' <summary>
    ''' On form load, set focus to user control
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtInput.Focus()
    End Sub

    ''' <summary>
    ''' Attempts to programmatically press the OK button upon pressing the Enter key
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtInput_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyUp
        ' Matches only plain Enter, not Enter with Shift, Ctrl or Alt. Clicking OK sets
        ' DialogResult to OK, which closes the form when it was shown with ShowDialog.
        If (e.KeyData = Keys.Enter) Then
            cmdOK.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Set focus to user input on activated
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmInput_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Focus set during Load has no effect while the form is hidden. Repeating it here puts the
        ' caret in the box each time the form becomes active.
        txtInput.Focus()
    End Sub
End Class
