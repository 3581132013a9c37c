Imports System.Xml
Imports QualeZo
Imports QualeZo.modCommonGlobal

''' <summary>
''' Lists the site's periods (vperiodlist) and loads the chosen one into the window that owns this
''' dialog, through that window's LoadPeriodInfo(file, period).
''' </summary>
Friend Class frmOpenSapp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks the server for "vperiodlist" and fills lstPeriods with one item per child element of
    ''' the reply's root, taking its sysid, name and desc, then selects the first item.
    ''' </summary>
    Private Sub frmOpenSapp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim doc As New XmlDocument
        Dim strResponse As String = ""
        Dim periodItem As clsComboItem = Nothing

        Try
            strResponse = ServerConnect("vperiodlist")
            If String.IsNullOrEmpty(strResponse) Then
                ' An empty or missing reply closes the dialog before any parsing.
                Me.Close()
                Exit Sub
            End If
            doc.LoadXml(strResponse)
            For Each node As XmlNode In doc.DocumentElement.SelectNodes("*")
                periodItem = New clsComboItem
                ' The index is the sysid attribute of the node's first child element that has one,
                ' and it must be an integer or CInt throws into the general Catch.
                periodItem.Index = CInt(node.SelectSingleNode("*/@sysid").InnerText)
                periodItem.Name = node.SelectSingleNode("name").InnerText
                periodItem.Description = node.SelectSingleNode("desc").InnerText
                lstPeriods.Items.Add(periodItem)
            Next
            If lstPeriods.Items.Count > 0 Then
                lstPeriods.SelectedIndex = 0
            End If
        Catch ex As ApplicationException
            ' This message is matched case-insensitively and also logs the user out through the
            ' main window's menu.
            If ex.Message.ToLower.Contains("cannot access controller") Then
                gfrmMain.mnuLogOut.PerformClick()
            End If
            Me.Close()
        Catch ex As Exception
            ProcessException(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, True, "")
        End Try
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpen.Click, lstPeriods.DoubleClick
        Dim periodItem As clsComboItem = TryCast(lstPeriods.SelectedItem, clsComboItem)

        If periodItem Is Nothing Then
            DisplayMessage("Please select a period to open", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Warning, Me)
            Exit Sub
        End If
        Me.Hide()
        ' The call is late bound, so the owner must have a LoadPeriodInfo taking the name and then
        ' the index as text, or this fails at run time.
        CObj(Me.Owner).LoadPeriodInfo(periodItem.Name, periodItem.Index.ToString)
        ' Setting DialogResult ends the dialog when it is shown modally.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
