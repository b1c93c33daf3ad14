Partial Public Class Ricerca
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents TabCRic As System.Windows.Forms.TabControl
    Friend WithEvents TCSearch As System.Windows.Forms.TabPage
    Friend WithEvents TCResults As System.Windows.Forms.TabPage
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TCAvanzate As System.Windows.Forms.TabPage
    Friend WithEvents ResultGrid As System.Windows.Forms.DataGrid
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UserID As System.Windows.Forms.TextBox
    Friend WithEvents FindBTN As System.Windows.Forms.Button
    Friend WithEvents AdvFindBTN As System.Windows.Forms.Button
    Friend WithEvents AdvUserID As System.Windows.Forms.TextBox
    Friend WithEvents FullName As System.Windows.Forms.TextBox
    Friend WithEvents Town As System.Windows.Forms.TextBox
    Friend WithEvents CallMeUsers As System.Windows.Forms.CheckBox
    Friend WithEvents AuthUsers As System.Windows.Forms.CheckBox
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents CountryLBL As System.Windows.Forms.Label
    Friend WithEvents Country As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabCRic = New System.Windows.Forms.TabControl
        Me.TCSearch = New System.Windows.Forms.TabPage
        Me.FindBTN = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.UserID = New System.Windows.Forms.TextBox
        Me.TCAvanzate = New System.Windows.Forms.TabPage
        Me.AuthUsers = New System.Windows.Forms.CheckBox
        Me.CallMeUsers = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Town = New System.Windows.Forms.TextBox
        Me.CountryLBL = New System.Windows.Forms.Label
        Me.Country = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.FullName = New System.Windows.Forms.TextBox
        Me.AdvFindBTN = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.AdvUserID = New System.Windows.Forms.TextBox
        Me.TCResults = New System.Windows.Forms.TabPage
        Me.Label2 = New System.Windows.Forms.Label
        Me.ResultGrid = New System.Windows.Forms.DataGrid
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.TabCRic.Controls.Add(Me.TCSearch)
        Me.TabCRic.Controls.Add(Me.TCAvanzate)
        Me.TabCRic.Controls.Add(Me.TCResults)
        Me.TabCRic.SelectedIndex = 0
        Me.TabCRic.Size = New System.Drawing.Size(240, 272)
        Me.TCSearch.Controls.Add(Me.FindBTN)
        Me.TCSearch.Controls.Add(Me.Label1)
        Me.TCSearch.Controls.Add(Me.UserID)
        Me.TCSearch.Location = New System.Drawing.Point(4, 4)
        Me.TCSearch.Size = New System.Drawing.Size(232, 246)
        Me.TCSearch.Text = "Search"
        Me.FindBTN.Location = New System.Drawing.Point(136, 144)
        Me.FindBTN.Text = "Find now"
        Me.Label1.Location = New System.Drawing.Point(32, 88)
        Me.Label1.Size = New System.Drawing.Size(48, 20)
        Me.Label1.Text = "Search"
        Me.UserID.Location = New System.Drawing.Point(32, 112)
        Me.UserID.Size = New System.Drawing.Size(176, 20)
        Me.UserID.Text = ""
        Me.TCAvanzate.Controls.Add(Me.AuthUsers)
        Me.TCAvanzate.Controls.Add(Me.CallMeUsers)
        Me.TCAvanzate.Controls.Add(Me.Label5)
        Me.TCAvanzate.Controls.Add(Me.Town)
        Me.TCAvanzate.Controls.Add(Me.CountryLBL)
        Me.TCAvanzate.Controls.Add(Me.Country)
        Me.TCAvanzate.Controls.Add(Me.Label3)
        Me.TCAvanzate.Controls.Add(Me.FullName)
        Me.TCAvanzate.Controls.Add(Me.AdvFindBTN)
        Me.TCAvanzate.Controls.Add(Me.Label4)
        Me.TCAvanzate.Controls.Add(Me.AdvUserID)
        Me.TCAvanzate.Location = New System.Drawing.Point(4, 4)
        Me.TCAvanzate.Size = New System.Drawing.Size(232, 246)
        Me.TCAvanzate.Text = "Advanced"
        Me.AuthUsers.Location = New System.Drawing.Point(8, 216)
        Me.AuthUsers.Size = New System.Drawing.Size(136, 20)
        Me.AuthUsers.Text = "Authorized users only"
        Me.CallMeUsers.Location = New System.Drawing.Point(8, 192)
        Me.CallMeUsers.Size = New System.Drawing.Size(184, 20)
        Me.CallMeUsers.Text = """Call me"" status users only"
        Me.Label5.Location = New System.Drawing.Point(8, 56)
        Me.Label5.Size = New System.Drawing.Size(48, 20)
        Me.Label5.Text = "Town"
        Me.Town.Location = New System.Drawing.Point(56, 56)
        Me.Town.Size = New System.Drawing.Size(160, 20)
        Me.Town.Text = ""
        Me.CountryLBL.Location = New System.Drawing.Point(8, 80)
        Me.CountryLBL.Size = New System.Drawing.Size(48, 20)
        Me.CountryLBL.Text = "Country"
        Me.Country.Location = New System.Drawing.Point(56, 80)
        Me.Country.Size = New System.Drawing.Size(152, 20)
        Me.Country.Text = ""
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Size = New System.Drawing.Size(48, 20)
        Me.Label3.Text = "Name"
        Me.FullName.Location = New System.Drawing.Point(56, 32)
        Me.FullName.Size = New System.Drawing.Size(160, 20)
        Me.FullName.Text = ""
        Me.AdvFindBTN.Location = New System.Drawing.Point(152, 216)
        Me.AdvFindBTN.Text = "Find now"
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Size = New System.Drawing.Size(48, 20)
        Me.Label4.Text = "User ID"
        Me.AdvUserID.Location = New System.Drawing.Point(56, 8)
        Me.AdvUserID.Size = New System.Drawing.Size(72, 20)
        Me.AdvUserID.Text = ""
        Me.TCResults.Controls.Add(Me.Label2)
        Me.TCResults.Controls.Add(Me.ResultGrid)
        Me.TCResults.Location = New System.Drawing.Point(4, 4)
        Me.TCResults.Size = New System.Drawing.Size(232, 246)
        Me.TCResults.Text = "Results"
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Size = New System.Drawing.Size(216, 20)
        Me.Label2.Text = "Search results"
        Me.ResultGrid.ReadOnly = True
        Me.ResultGrid.ContextMenu = Me.ContextMenu1
        Me.ResultGrid.Location = New System.Drawing.Point(0, 32)
        Me.ResultGrid.Size = New System.Drawing.Size(240, 208)
        Me.ResultGrid.Text = "DataGrid1"
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem4)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem5)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem6)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem2)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem7)
        Me.ContextMenu1.MenuItems.Add(Me.MenuItem8)
        Me.MenuItem4.Text = "View Profile"
        Me.MenuItem5.Text = "Add to my contacts"
        Me.MenuItem6.Text = "Request authorization"
        Me.MenuItem2.Text = "Remove from my contacts"
        Me.MenuItem7.Text = "Block this user"
        Me.MenuItem8.Text = "Unblock this user"
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MenuItem1.Text = "Close"
        Me.Controls.Add(Me.TabCRic)
        Me.Menu = Me.MainMenu1
        Me.Text = "Search"

    End Sub

End Class
