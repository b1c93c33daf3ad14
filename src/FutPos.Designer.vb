Partial Class FutPos
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub


    Friend WithEvents DtStart As System.Windows.Forms.TextBox
    Friend WithEvents DtEnd As System.Windows.Forms.TextBox
    Friend WithEvents StrtLBL As System.Windows.Forms.Label
    Friend WithEvents FutPosLBL As System.Windows.Forms.Label
    Friend WithEvents EndLBL As System.Windows.Forms.Label
    Friend WithEvents HomeLBL As System.Windows.Forms.Label

    Friend WithEvents OkBTN As System.Windows.Forms.Button
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StrtLBL = New System.Windows.Forms.Label
        Me.DtStart = New System.Windows.Forms.TextBox
        Me.OkBTN = New System.Windows.Forms.Button
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.LAT = New System.Windows.Forms.TextBox
        Me.FutPosLBL = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LON = New System.Windows.Forms.TextBox
        Me.DtEnd = New System.Windows.Forms.TextBox
        Me.EndLBL = New System.Windows.Forms.Label
        Me.HomeLBL = New System.Windows.Forms.Label
        '
        'StrtLBL
        '
        Me.StrtLBL.Location = New System.Drawing.Point(8, 16)
        Me.StrtLBL.Size = New System.Drawing.Size(176, 20)
        Me.StrtLBL.Text = "Starting from.. (date/time)"
        '
        'DtStart
        '
        Me.DtStart.Location = New System.Drawing.Point(8, 32)
        Me.DtStart.Size = New System.Drawing.Size(184, 20)
        Me.DtStart.Text = ""
        '
        'OkBTN
        '
        Me.OkBTN.Location = New System.Drawing.Point(80, 208)
        Me.OkBTN.Size = New System.Drawing.Size(88, 24)
        Me.OkBTN.Text = "Save position"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Close"
        '
        'LAT
        '
        Me.LAT.Location = New System.Drawing.Point(72, 144)
        Me.LAT.Size = New System.Drawing.Size(96, 20)
        Me.LAT.Text = ""
        '
        'FutPosLBL
        '
        Me.FutPosLBL.Location = New System.Drawing.Point(32, 120)
        Me.FutPosLBL.Size = New System.Drawing.Size(144, 20)
        Me.FutPosLBL.Text = "..I will be here:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 144)
        Me.Label3.Size = New System.Drawing.Size(32, 20)
        Me.Label3.Text = "LAT:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 168)
        Me.Label4.Size = New System.Drawing.Size(32, 20)
        Me.Label4.Text = "LON:"
        '
        'LON
        '
        Me.LON.Location = New System.Drawing.Point(72, 168)
        Me.LON.Size = New System.Drawing.Size(96, 20)
        Me.LON.Text = ""
        '
        'DtEnd
        '
        Me.DtEnd.Location = New System.Drawing.Point(8, 72)
        Me.DtEnd.Size = New System.Drawing.Size(184, 20)
        Me.DtEnd.Text = ""
        '
        'EndLBL
        '
        Me.EndLBL.Location = New System.Drawing.Point(8, 56)
        Me.EndLBL.Size = New System.Drawing.Size(176, 20)
        Me.EndLBL.Text = "Ending (date/time) - Optional"
        '
        'HomeLBL
        '
        Me.HomeLBL.Location = New System.Drawing.Point(24, 96)
        Me.HomeLBL.Size = New System.Drawing.Size(200, 20)
        Me.HomeLBL.Text = "Normally I'm here (Home position)"
        '
        'FutPos
        '
        Me.Controls.Add(Me.HomeLBL)
        Me.Controls.Add(Me.DtEnd)
        Me.Controls.Add(Me.EndLBL)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LON)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LAT)
        Me.Controls.Add(Me.FutPosLBL)
        Me.Controls.Add(Me.OkBTN)
        Me.Controls.Add(Me.DtStart)
        Me.Controls.Add(Me.StrtLBL)
        Me.Menu = Me.MainMenu1
        Me.Text = "Future Position"

    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents LAT As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LON As System.Windows.Forms.TextBox

End Class
