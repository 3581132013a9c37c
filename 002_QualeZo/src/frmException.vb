Partial Public Class frmException
    Private mEx As System.Exception = Nothing
    Private mObjectName As String = ""
    Private mProcedureName As String = ""

    Public Property Ex As System.Exception
        Get
            Return mEx
        End Get
        Set(value As System.Exception)
            mEx = value
        End Set
    End Property

    Public Property ObjectName As String
        Get
            Return mObjectName
        End Get
        Set(value As String)
            mObjectName = value
        End Set
    End Property

    Public Property ProcedureName As String
        Get
            Return mProcedureName
        End Get
        Set(value As String)
            mProcedureName = value
        End Set
    End Property

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub frmException_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If My.Application.Info.ProductName = "Site Report Navigator" Then
            imgGear.BringToFront()
            ' Leaving here keeps imgTool from being raised over imgGear for this product.
            Exit Sub
        End If

        imgTool.BringToFront()
    End Sub

    Private Sub lblInnerException_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblInnerException.LinkClicked
        ' Nothing is passed on when the stored exception has no inner exception.
        If (mEx.InnerException IsNot Nothing) Then
            ProcessException(mEx.InnerException, mObjectName, mProcedureName, True, "")
        End If
    End Sub

    Private Sub txtSource_DoubleClick(sender As Object, e As EventArgs) Handles txtSource.DoubleClick
        Dim xFileName As String = ""

        If String.IsNullOrEmpty(txtSource.Text) = False Then
            xFileName = txtSource.Text

            If xFileName.ToLower.StartsWith("file:///") Then
                System.Diagnostics.Process.Start(xFileName.Substring(8))
            End If
        End If
    End Sub
End Class
