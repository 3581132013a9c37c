Partial Class frmTViewer
    Inherits System.Windows.Forms.Form

End Class
