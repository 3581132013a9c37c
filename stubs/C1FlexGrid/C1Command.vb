' Stand-in for the ComponentOne C1Command components, written for this project.
' frmTViewer's designer only declares these, so they are plain components with no members.
Namespace C1.Win.C1Command

    Public Class C1CommandHolder
        Inherits System.ComponentModel.Component
    End Class

    Public Class C1Command
        Inherits System.ComponentModel.Component
    End Class

End Namespace
