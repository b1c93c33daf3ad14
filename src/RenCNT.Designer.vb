Imports Microsoft.WindowsCE.Forms

Partial Class RenCNT
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub
    Friend WithEvents NewDexCNT As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTNOk As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents InputPanel1 As InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem

    '' <summary>
    '' Visual Studio WinForms Designer requires this method.
    '' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.NewDexCNT = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.BTNOk = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        '
        'NewDexCNT
        '
        Me.NewDexCNT.Location = New System.Drawing.Point(8, 56)
        Me.NewDexCNT.Size = New System.Drawing.Size(136, 20)
        Me.NewDexCNT.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.Text = "New name"
        '
        'BTNOk
        '
        Me.BTNOk.Location = New System.Drawing.Point(80, 88)
        Me.BTNOk.Size = New System.Drawing.Size(64, 24)
        Me.BTNOk.Text = "Ok"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Close"
        '
        'RenCNT
        '
        Me.ClientSize = New System.Drawing.Size(154, 145)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NewDexCNT)
        Me.Menu = Me.MainMenu1
        Me.Text = "Rename"

    End Sub
#End Region

End Class
