' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the soft keyboard of Windows CE, which the
' desktop framework does not have. A plain component: the forms create it and nothing more.
Namespace Global.Microsoft.WindowsCE.Forms

    Public Class InputPanel
        Inherits System.ComponentModel.Component
    End Class

End Namespace
