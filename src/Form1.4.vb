Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Codice generato da Progettazione Windows Form "

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.

    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.MainMenu2 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem44 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MNUOnline = New System.Windows.Forms.MenuItem()
        Me.MNUNotAvail = New System.Windows.Forms.MenuItem()
        Me.MNUCallMe = New System.Windows.Forms.MenuItem()
        Me.MNUInvisible = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.MenuItem53 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem21 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.MenuItem55 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem54 = New System.Windows.Forms.MenuItem()
        Me.MenuItem23 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MenuItem33 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem30 = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.MenuItem46 = New System.Windows.Forms.MenuItem()
        Me.MenuItem47 = New System.Windows.Forms.MenuItem()
        Me.MenuItem45 = New System.Windows.Forms.MenuItem()
        Me.MenuItem19 = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.MenuItem39 = New System.Windows.Forms.MenuItem()
        Me.MenuItem43 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.MenuItem52 = New System.Windows.Forms.MenuItem()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.ContextUser = New System.Windows.Forms.ContextMenu()
        Me.MenuItem24 = New System.Windows.Forms.MenuItem()
        Me.MenuItem29 = New System.Windows.Forms.MenuItem()
        Me.MenuItem26 = New System.Windows.Forms.MenuItem()
        Me.MenuItem25 = New System.Windows.Forms.MenuItem()
        Me.MenuItem27 = New System.Windows.Forms.MenuItem()
        Me.MenuItem34 = New System.Windows.Forms.MenuItem()
        Me.MenuItem41 = New System.Windows.Forms.MenuItem()
        Me.MenuItem28 = New System.Windows.Forms.MenuItem()
        Me.MenuItem35 = New System.Windows.Forms.MenuItem()
        Me.MenuItem31 = New System.Windows.Forms.MenuItem()
        Me.FavPosCTX = New System.Windows.Forms.ContextMenu()
        Me.MenuItem42 = New System.Windows.Forms.MenuItem()
        Me.MenuItem38 = New System.Windows.Forms.MenuItem()
        Me.MenuItem40 = New System.Windows.Forms.MenuItem()
        Me.MenuItem37 = New System.Windows.Forms.MenuItem()
        Me.MenuItem36 = New System.Windows.Forms.MenuItem()
        Me.MenuItem32 = New System.Windows.Forms.MenuItem()
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.UserStatus = New System.Windows.Forms.Label()
        Me.SetPositionAuto = New System.Windows.Forms.Timer()
        Me.UIDshw = New System.Windows.Forms.Label()
        Me.SetGPSPos = New System.Windows.Forms.Timer()
        Me.Login = New System.Windows.Forms.TabPage()
        Me.WaitForLogin = New System.Windows.Forms.Label()
        Me.LoginBTN = New System.Windows.Forms.Button()
        Me.NewAccountBTN = New System.Windows.Forms.Button()
        Me.Autologin = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LaPWD = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UserID = New System.Windows.Forms.TextBox()
        Me.LockIMG = New System.Windows.Forms.PictureBox()
        Me.Neigh = New System.Windows.Forms.TabPage()
        Me.MapGrid = New System.Windows.Forms.DataGrid()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.Contacts = New System.Windows.Forms.TabPage()
        Me.ContactsGrid = New System.Windows.Forms.DataGrid()
        Me.FavorPos = New System.Windows.Forms.TabPage()
        Me.FavPosGrid = New System.Windows.Forms.DataGrid()
        Me.FuturPos = New System.Windows.Forms.TabPage()
        Me.FutGrid = New System.Windows.Forms.DataGrid()
        Me.FutPosCTX = New System.Windows.Forms.ContextMenu()
        Me.MenuItem51 = New System.Windows.Forms.MenuItem()
        Me.MenuItem48 = New System.Windows.Forms.MenuItem()
        Me.MenuItem50 = New System.Windows.Forms.MenuItem()
        Me.MenuItem49 = New System.Windows.Forms.MenuItem()
        Me.Options = New System.Windows.Forms.TabPage()
        Me.Aggiorna = New System.Windows.Forms.Button()
        Me.OpzFUTpos = New System.Windows.Forms.CheckBox()
        Me.OpzMANpos = New System.Windows.Forms.CheckBox()
        Me.OpzGPSpos = New System.Windows.Forms.CheckBox()
        Me.OpzFriendsUSR = New System.Windows.Forms.CheckBox()
        Me.OpzUnknUSR = New System.Windows.Forms.CheckBox()
        Me.OpzDisconnUSR = New System.Windows.Forms.CheckBox()
        Me.OPZMaxRangeScan = New System.Windows.Forms.TextBox()
        Me.lbRange = New System.Windows.Forms.Label()
        Me.OPZMeasUnit = New System.Windows.Forms.ComboBox()
        Me.lbUM = New System.Windows.Forms.Label()
        Me.lblOptions = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Map = New System.Windows.Forms.TabPage()
        Me.TMRNoConnSRV = New System.Windows.Forms.Timer()
        Me.IMGst0 = New System.Windows.Forms.PictureBox()
        Me.IMGst1 = New System.Windows.Forms.PictureBox()
        Me.IMGst2 = New System.Windows.Forms.PictureBox()
        Me.IMGst3 = New System.Windows.Forms.PictureBox()
        Me.IMGst4 = New System.Windows.Forms.PictureBox()
        '
        'MainMenu2
        '
        Me.MainMenu2.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu2.MenuItems.Add(Me.MenuItem2)
        Me.MainMenu2.MenuItems.Add(Me.MenuItem3)
        Me.MainMenu2.MenuItems.Add(Me.MenuItem52)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem44)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem20)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem53)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem6)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem7)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem21)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem8)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem9)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem10)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem33)
        Me.MenuItem1.Text = "Start"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "Neighborhood"
        '
        'MenuItem44
        '
        Me.MenuItem44.Text = "Map"
        '
        'MenuItem5
        '
        Me.MenuItem5.MenuItems.Add(Me.MNUOnline)
        Me.MenuItem5.MenuItems.Add(Me.MNUNotAvail)
        Me.MenuItem5.MenuItems.Add(Me.MNUCallMe)
        Me.MenuItem5.MenuItems.Add(Me.MNUInvisible)
        Me.MenuItem5.Text = "Change status"
        '
        'MNUOnline
        '
        Me.MNUOnline.Text = "Online"
        '
        'MNUNotAvail
        '
        Me.MNUNotAvail.Text = "Not available"
        '
        'MNUCallMe
        '
        Me.MNUCallMe.Text = "Call me"
        '
        'MNUInvisible
        '
        Me.MNUInvisible.Text = "Invisible"
        '
        'MenuItem20
        '
        Me.MenuItem20.Text = "-"
        '
        'MenuItem53
        '
        Me.MenuItem53.Checked = True
        Me.MenuItem53.Text = "Server connection"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "Login as user.."
        '
        'MenuItem7
        '
        Me.MenuItem7.Text = "Logout"
        '
        'MenuItem21
        '
        Me.MenuItem21.Text = "-"
        '
        'MenuItem8
        '
        Me.MenuItem8.Text = "My profile"
        '
        'MenuItem9
        '
        Me.MenuItem9.MenuItems.Add(Me.MenuItem22)
        Me.MenuItem9.MenuItems.Add(Me.MenuItem55)
        Me.MenuItem9.MenuItems.Add(Me.MenuItem12)
        Me.MenuItem9.MenuItems.Add(Me.MenuItem54)
        Me.MenuItem9.MenuItems.Add(Me.MenuItem23)
        Me.MenuItem9.Text = "Choose a language"
        '
        'MenuItem22
        '
        Me.MenuItem22.Checked = True
        Me.MenuItem22.Text = "English"
        '
        'MenuItem55
        '
        Me.MenuItem55.Enabled = False
        Me.MenuItem55.Text = "Spanish"
        '
        'MenuItem12
        '
        Me.MenuItem12.Enabled = False
        Me.MenuItem12.Text = "German"
        '
        'MenuItem54
        '
        Me.MenuItem54.Enabled = False
        Me.MenuItem54.Text = "French"
        '
        'MenuItem23
        '
        Me.MenuItem23.Enabled = False
        Me.MenuItem23.Text = "Italian"
        '
        'MenuItem10
        '
        Me.MenuItem10.Text = "Options"
        '
        'MenuItem33
        '
        Me.MenuItem33.Text = "Exit"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.MenuItem11)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem13)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem30)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem14)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem15)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem46)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem47)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem45)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem19)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem16)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem39)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem43)
        Me.MenuItem2.Text = "Positions"
        '
        'MenuItem11
        '
        Me.MenuItem11.Text = "GPS connection"
        '
        'MenuItem13
        '
        Me.MenuItem13.Text = "Manual position"
        '
        'MenuItem30
        '
        Me.MenuItem30.Text = "-"
        '
        'MenuItem14
        '
        Me.MenuItem14.Text = "Favorite positions"
        '
        'MenuItem15
        '
        Me.MenuItem15.Text = "Add my curr.pos.to favorite"
        '
        'MenuItem46
        '
        Me.MenuItem46.Text = "Import from POI file"
        '
        'MenuItem47
        '
        Me.MenuItem47.Text = "Export to POI file"
        '
        'MenuItem45
        '
        Me.MenuItem45.Text = "-"
        '
        'MenuItem19
        '
        Me.MenuItem19.Text = "Future positions"
        '
        'MenuItem16
        '
        Me.MenuItem16.Text = "-"
        '
        'MenuItem39
        '
        Me.MenuItem39.Text = "Show favorite pos. in area"
        '
        'MenuItem43
        '
        Me.MenuItem43.Text = "Show future pos. in area"
        '
        'MenuItem3
        '
        Me.MenuItem3.MenuItems.Add(Me.MenuItem17)
        Me.MenuItem3.MenuItems.Add(Me.MenuItem18)
        Me.MenuItem3.Text = "Contacts"
        '
        'MenuItem17
        '
        Me.MenuItem17.Text = "Find users.."
        '
        'MenuItem18
        '
        Me.MenuItem18.Text = "My contacts"
        '
        'MenuItem52
        '
        Me.MenuItem52.Text = "About"
        '
        'ContextUser
        '
        Me.ContextUser.MenuItems.Add(Me.MenuItem24)
        Me.ContextUser.MenuItems.Add(Me.MenuItem29)
        Me.ContextUser.MenuItems.Add(Me.MenuItem26)
        Me.ContextUser.MenuItems.Add(Me.MenuItem25)
        Me.ContextUser.MenuItems.Add(Me.MenuItem27)
        Me.ContextUser.MenuItems.Add(Me.MenuItem34)
        Me.ContextUser.MenuItems.Add(Me.MenuItem41)
        Me.ContextUser.MenuItems.Add(Me.MenuItem28)
        Me.ContextUser.MenuItems.Add(Me.MenuItem35)
        Me.ContextUser.MenuItems.Add(Me.MenuItem31)
        '
        'MenuItem24
        '
        Me.MenuItem24.Text = "View user profile"
        '
        'MenuItem29
        '
        Me.MenuItem29.Text = "Rename this user"
        '
        'MenuItem26
        '
        Me.MenuItem26.Text = "Add this user to Contacts"
        '
        'MenuItem25
        '
        Me.MenuItem25.Text = "Request authorization"
        '
        'MenuItem27
        '
        Me.MenuItem27.Text = "Remove from contacts"
        '
        'MenuItem34
        '
        Me.MenuItem34.Text = "Block this user"
        '
        'MenuItem41
        '
        Me.MenuItem41.Text = "Unblock this user"
        '
        'MenuItem28
        '
        Me.MenuItem28.Text = "Call this user using.."
        '
        'MenuItem35
        '
        Me.MenuItem35.Text = "Get map to reach this user"
        '
        'MenuItem31
        '
        Me.MenuItem31.Text = "Save user position"
        '
        'FavPosCTX
        '
        Me.FavPosCTX.MenuItems.Add(Me.MenuItem42)
        Me.FavPosCTX.MenuItems.Add(Me.MenuItem38)
        Me.FavPosCTX.MenuItems.Add(Me.MenuItem40)
        Me.FavPosCTX.MenuItems.Add(Me.MenuItem37)
        Me.FavPosCTX.MenuItems.Add(Me.MenuItem36)
        Me.FavPosCTX.MenuItems.Add(Me.MenuItem32)
        '
        'MenuItem42
        '
        Me.MenuItem42.Text = "Rename position"
        '
        'MenuItem38
        '
        Me.MenuItem38.Text = "Set as my current position"
        '
        'MenuItem40
        '
        Me.MenuItem40.Text = "Set as my future position"
        '
        'MenuItem37
        '
        Me.MenuItem37.Text = "Send this position to user.."
        '
        'MenuItem36
        '
        Me.MenuItem36.Text = "Delete this position"
        '
        'MenuItem32
        '
        Me.MenuItem32.Text = "Delete all favorite positions"
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.HeaderText = "Uno"
        Me.DataGridTextBoxColumn1.NullText = "(null)"
        '
        'UserStatus
        '
        Me.UserStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.UserStatus.Location = New System.Drawing.Point(152, 248)
        Me.UserStatus.Size = New System.Drawing.Size(56, 16)
        Me.UserStatus.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SetPositionAuto
        '
        Me.SetPositionAuto.Interval = 120000
        '
        'UIDshw
        '
        Me.UIDshw.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.UIDshw.Location = New System.Drawing.Point(0, 248)
        Me.UIDshw.Size = New System.Drawing.Size(144, 16)
        '
        'SetGPSPos
        '
        Me.SetGPSPos.Enabled = True
        Me.SetGPSPos.Interval = 5000
        '
        'Login
        '
        Me.Login.Controls.Add(Me.WaitForLogin)
        Me.Login.Controls.Add(Me.LoginBTN)
        Me.Login.Controls.Add(Me.NewAccountBTN)
        Me.Login.Controls.Add(Me.Autologin)
        Me.Login.Controls.Add(Me.Label2)
        Me.Login.Controls.Add(Me.LaPWD)
        Me.Login.Controls.Add(Me.Label1)
        Me.Login.Controls.Add(Me.UserID)
        Me.Login.Controls.Add(Me.LockIMG)
        Me.Login.Location = New System.Drawing.Point(4, 4)
        Me.Login.Size = New System.Drawing.Size(232, 222)
        Me.Login.Text = "Login"
        '
        'WaitForLogin
        '
        Me.WaitForLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.WaitForLogin.Location = New System.Drawing.Point(32, 192)
        Me.WaitForLogin.Size = New System.Drawing.Size(168, 20)
        Me.WaitForLogin.Text = "Login in progress, please wait"
        '
        'LoginBTN
        '
        Me.LoginBTN.Location = New System.Drawing.Point(40, 128)
        Me.LoginBTN.Size = New System.Drawing.Size(144, 24)
        Me.LoginBTN.Text = "Login"
        '
        'NewAccountBTN
        '
        Me.NewAccountBTN.Location = New System.Drawing.Point(40, 160)
        Me.NewAccountBTN.Size = New System.Drawing.Size(144, 24)
        Me.NewAccountBTN.Text = "I need a new account"
        '
        'Autologin
        '
        Me.Autologin.Location = New System.Drawing.Point(8, 104)
        Me.Autologin.Size = New System.Drawing.Size(200, 20)
        Me.Autologin.Text = "Autologin as this user at startup"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.Text = "Password"
        '
        'LaPWD
        '
        Me.LaPWD.Location = New System.Drawing.Point(8, 72)
        Me.LaPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.LaPWD.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.Text = "User ID"
        '
        'UserID
        '
        Me.UserID.Location = New System.Drawing.Point(8, 32)
        Me.UserID.Text = ""
        '
        'LockIMG
        '
        Me.LockIMG.Image = CType(resources.GetObject("LockIMG.Image"), System.Drawing.Image)
        Me.LockIMG.Location = New System.Drawing.Point(120, 8)
        Me.LockIMG.Size = New System.Drawing.Size(104, 96)
        Me.LockIMG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Neigh
        '
        Me.Neigh.Controls.Add(Me.MapGrid)
        Me.Neigh.Controls.Add(Me.btnRefresh)
        Me.Neigh.Location = New System.Drawing.Point(4, 4)
        Me.Neigh.Size = New System.Drawing.Size(232, 222)
        Me.Neigh.Text = "Neighborhood"
        '
        'MapGrid
        '
        Me.MapGrid.ReadOnly = True
        Me.MapGrid.ContextMenu = Me.ContextUser
        Me.MapGrid.Size = New System.Drawing.Size(240, 184)
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(72, 192)
        Me.btnRefresh.Size = New System.Drawing.Size(80, 24)
        Me.btnRefresh.Text = "Refresh"
        '
        'Contacts
        '
        Me.Contacts.Controls.Add(Me.ContactsGrid)
        Me.Contacts.Location = New System.Drawing.Point(4, 4)
        Me.Contacts.Size = New System.Drawing.Size(232, 222)
        Me.Contacts.Text = "Contacts"
        '
        'ContactsGrid
        '
        Me.ContactsGrid.ReadOnly = True
        Me.ContactsGrid.ContextMenu = Me.ContextUser
        Me.ContactsGrid.Size = New System.Drawing.Size(240, 224)
        '
        'FavorPos
        '
        Me.FavorPos.Controls.Add(Me.FavPosGrid)
        Me.FavorPos.Location = New System.Drawing.Point(4, 4)
        Me.FavorPos.Size = New System.Drawing.Size(232, 222)
        Me.FavorPos.Text = "Favorite Pos."
        '
        'FavPosGrid
        '
        Me.FavPosGrid.ReadOnly = True
        Me.FavPosGrid.ContextMenu = Me.FavPosCTX
        Me.FavPosGrid.Size = New System.Drawing.Size(240, 224)
        Me.FavPosGrid.Text = "DataGrid1"
        '
        'FuturPos
        '
        Me.FuturPos.Controls.Add(Me.FutGrid)
        Me.FuturPos.Location = New System.Drawing.Point(4, 4)
        Me.FuturPos.Size = New System.Drawing.Size(232, 222)
        Me.FuturPos.Text = "My Future Pos."
        '
        'FutGrid
        '
        Me.FutGrid.ReadOnly = True
        Me.FutGrid.ContextMenu = Me.FutPosCTX
        Me.FutGrid.Size = New System.Drawing.Size(240, 224)
        Me.FutGrid.Text = "Future Positions"
        '
        'FutPosCTX
        '
        Me.FutPosCTX.MenuItems.Add(Me.MenuItem51)
        Me.FutPosCTX.MenuItems.Add(Me.MenuItem48)
        Me.FutPosCTX.MenuItems.Add(Me.MenuItem50)
        Me.FutPosCTX.MenuItems.Add(Me.MenuItem49)
        '
        'MenuItem51
        '
        Me.MenuItem51.Text = "Add/modify Home Position"
        '
        'MenuItem48
        '
        Me.MenuItem48.Text = "Add a new position"
        '
        'MenuItem50
        '
        Me.MenuItem50.Text = "Modify this position"
        '
        'MenuItem49
        '
        Me.MenuItem49.Text = "Delete this position"
        '
        'Options
        '
        Me.Options.Controls.Add(Me.Aggiorna)
        Me.Options.Controls.Add(Me.OpzFUTpos)
        Me.Options.Controls.Add(Me.OpzMANpos)
        Me.Options.Controls.Add(Me.OpzGPSpos)
        Me.Options.Controls.Add(Me.OpzFriendsUSR)
        Me.Options.Controls.Add(Me.OpzUnknUSR)
        Me.Options.Controls.Add(Me.OpzDisconnUSR)
        Me.Options.Controls.Add(Me.OPZMaxRangeScan)
        Me.Options.Controls.Add(Me.lbRange)
        Me.Options.Controls.Add(Me.OPZMeasUnit)
        Me.Options.Controls.Add(Me.lbUM)
        Me.Options.Controls.Add(Me.lblOptions)
        Me.Options.Location = New System.Drawing.Point(4, 4)
        Me.Options.Size = New System.Drawing.Size(232, 222)
        Me.Options.Text = "Options"
        '
        'Aggiorna
        '
        Me.Aggiorna.Location = New System.Drawing.Point(40, 192)
        Me.Aggiorna.Size = New System.Drawing.Size(144, 24)
        Me.Aggiorna.Text = "Update server"
        '
        'OpzFUTpos
        '
        Me.OpzFUTpos.Location = New System.Drawing.Point(8, 168)
        Me.OpzFUTpos.Size = New System.Drawing.Size(192, 20)
        Me.OpzFUTpos.Text = "View previewed position users"
        '
        'OpzMANpos
        '
        Me.OpzMANpos.Location = New System.Drawing.Point(8, 152)
        Me.OpzMANpos.Size = New System.Drawing.Size(168, 20)
        Me.OpzMANpos.Text = "View manual position users"
        '
        'OpzGPSpos
        '
        Me.OpzGPSpos.Location = New System.Drawing.Point(8, 136)
        Me.OpzGPSpos.Size = New System.Drawing.Size(168, 20)
        Me.OpzGPSpos.Text = "View GPS real position users"
        '
        'OpzFriendsUSR
        '
        Me.OpzFriendsUSR.Location = New System.Drawing.Point(8, 112)
        Me.OpzFriendsUSR.Text = "View friends"
        '
        'OpzUnknUSR
        '
        Me.OpzUnknUSR.Location = New System.Drawing.Point(8, 96)
        Me.OpzUnknUSR.Size = New System.Drawing.Size(144, 20)
        Me.OpzUnknUSR.Text = "View unknown users"
        '
        'OpzDisconnUSR
        '
        Me.OpzDisconnUSR.Location = New System.Drawing.Point(8, 80)
        Me.OpzDisconnUSR.Size = New System.Drawing.Size(168, 20)
        Me.OpzDisconnUSR.Text = "View disconnected users"
        '
        'OPZMaxRangeScan
        '
        Me.OPZMaxRangeScan.Location = New System.Drawing.Point(104, 48)
        Me.OPZMaxRangeScan.Size = New System.Drawing.Size(48, 20)
        Me.OPZMaxRangeScan.Text = ""
        '
        'lbRange
        '
        Me.lbRange.Location = New System.Drawing.Point(88, 32)
        Me.lbRange.Size = New System.Drawing.Size(88, 20)
        Me.lbRange.Text = "Max range scan"
        '
        'OPZMeasUnit
        '
        Me.OPZMeasUnit.Items.Add("Km")
        Me.OPZMeasUnit.Items.Add("Miles")
        Me.OPZMeasUnit.Location = New System.Drawing.Point(8, 48)
        Me.OPZMeasUnit.Size = New System.Drawing.Size(64, 21)
        '
        'lbUM
        '
        Me.lbUM.Location = New System.Drawing.Point(8, 32)
        Me.lbUM.Size = New System.Drawing.Size(72, 20)
        Me.lbUM.Text = "Measure unit"
        '
        'lblOptions
        '
        Me.lblOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblOptions.Location = New System.Drawing.Point(8, 8)
        Me.lblOptions.Size = New System.Drawing.Size(80, 16)
        Me.lblOptions.Text = "Options"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Login)
        Me.TabControl1.Controls.Add(Me.Neigh)
        Me.TabControl1.Controls.Add(Me.Map)
        Me.TabControl1.Controls.Add(Me.Contacts)
        Me.TabControl1.Controls.Add(Me.FavorPos)
        Me.TabControl1.Controls.Add(Me.FuturPos)
        Me.TabControl1.Controls.Add(Me.Options)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(240, 248)
        '
        'Map
        '
        Me.Map.Location = New System.Drawing.Point(4, 4)
        Me.Map.Size = New System.Drawing.Size(232, 222)
        Me.Map.Text = "Map"
        '
        'TMRNoConnSRV
        '
        Me.TMRNoConnSRV.Interval = 120000
        '
        'IMGst0
        '
        Me.IMGst0.Image = CType(resources.GetObject("IMGst0.Image"), System.Drawing.Image)
        Me.IMGst0.Location = New System.Drawing.Point(208, 248)
        Me.IMGst0.Size = New System.Drawing.Size(32, 24)
        Me.IMGst0.Visible = False
        '
        'IMGst1
        '
        Me.IMGst1.Image = CType(resources.GetObject("IMGst1.Image"), System.Drawing.Image)
        Me.IMGst1.Location = New System.Drawing.Point(208, 248)
        Me.IMGst1.Size = New System.Drawing.Size(32, 24)
        Me.IMGst1.Visible = False
        '
        'IMGst2
        '
        Me.IMGst2.Image = CType(resources.GetObject("IMGst2.Image"), System.Drawing.Image)
        Me.IMGst2.Location = New System.Drawing.Point(208, 248)
        Me.IMGst2.Size = New System.Drawing.Size(32, 24)
        Me.IMGst2.Visible = False
        '
        'IMGst3
        '
        Me.IMGst3.Image = CType(resources.GetObject("IMGst3.Image"), System.Drawing.Image)
        Me.IMGst3.Location = New System.Drawing.Point(208, 248)
        Me.IMGst3.Size = New System.Drawing.Size(32, 24)
        Me.IMGst3.Visible = False
        '
        'IMGst4
        '
        Me.IMGst4.Image = CType(resources.GetObject("IMGst4.Image"), System.Drawing.Image)
        Me.IMGst4.Location = New System.Drawing.Point(208, 248)
        Me.IMGst4.Size = New System.Drawing.Size(32, 24)
        Me.IMGst4.Visible = False
        '
        'Form1
        '
        Me.Controls.Add(Me.IMGst4)
        Me.Controls.Add(Me.UIDshw)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.IMGst3)
        Me.Controls.Add(Me.IMGst2)
        Me.Controls.Add(Me.IMGst1)
        Me.Controls.Add(Me.IMGst0)
        Me.Controls.Add(Me.UserStatus)
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Menu = Me.MainMenu2

    End Sub

#End Region

End Class
