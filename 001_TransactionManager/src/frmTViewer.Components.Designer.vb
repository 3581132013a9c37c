Partial Class frmTViewer
    Inherits System.Windows.Forms.Form

    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents imlToolbarIcons As System.Windows.Forms.ImageList
    Private WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
    Private WithEvents dlgSaveFile As System.Windows.Forms.SaveFileDialog
    Private WithEvents psdDialog As System.Windows.Forms.PageSetupDialog
    Private WithEvents pdDialog As System.Windows.Forms.PrintDialog
End Class
