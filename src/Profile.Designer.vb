Partial Public Class Profile
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents PrNome, PrNascita, PrCitta, PrProv, PrNazione, PrTelCasa, PrTelUff, PrCell, PrSkype, PrMessenger, PrHomepage As System.Windows.Forms.TextBox
    Friend WithEvents PrPubblico As System.Windows.Forms.CheckBox
    Friend WithEvents SaveBTN As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem

    Private Sub InitializeComponent()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.PrNome = Campo("Name", 0)
        Me.PrNascita = Campo("Birth date", 1)
        Me.PrCitta = Campo("Town", 2)
        Me.PrProv = Campo("Country/Prov.", 3)
        Me.PrNazione = Campo("Nation", 4)
        Me.PrTelCasa = Campo("Home phone", 5)
        Me.PrTelUff = Campo("Office phone", 6)
        Me.PrCell = Campo("Mobile", 7)
        Me.PrSkype = Campo("Skype ID", 8)
        Me.PrMessenger = Campo("Messenger ID", 9)
        Me.PrHomepage = Campo("Home page", 10)
        Me.PrPubblico = New System.Windows.Forms.CheckBox
        Me.SaveBTN = New System.Windows.Forms.Button
        '
        'PrPubblico
        '
        Me.PrPubblico.Location = New System.Drawing.Point(8, 250)
        Me.PrPubblico.Size = New System.Drawing.Size(200, 20)
        Me.PrPubblico.Text = "Public profile"
        '
        'SaveBTN
        '
        Me.SaveBTN.Location = New System.Drawing.Point(72, 274)
        Me.SaveBTN.Size = New System.Drawing.Size(96, 24)
        Me.SaveBTN.Text = "Save profile"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MenuItem1.Text = "Close"
        '
        'Profile
        '
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 300)
        Me.Controls.Add(Me.PrPubblico)
        Me.Controls.Add(Me.SaveBTN)
        Me.Menu = Me.MainMenu1
        Me.Text = "User profile"
    End Sub

    ' A label and its text box on row n.
    Private Function Campo(ByVal Etichetta As String, ByVal n As Integer) As System.Windows.Forms.TextBox
        Dim lbl As New System.Windows.Forms.Label
        lbl.Location = New System.Drawing.Point(8, 8 + n * 22)
        lbl.Size = New System.Drawing.Size(80, 20)
        lbl.Text = Etichetta
        Dim txt As New System.Windows.Forms.TextBox
        txt.Location = New System.Drawing.Point(88, 6 + n * 22)
        txt.Size = New System.Drawing.Size(144, 20)
        Me.Controls.Add(lbl)
        Me.Controls.Add(txt)
        Return txt
    End Function

End Class
