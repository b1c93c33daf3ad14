' Declares the state of a Windows CE form. The designer-generated controls (tab pages, data grids,
' menus, context menus, timers, picture boxes, text boxes, check boxes and an input panel) are
' held in WithEvents fields, so Handles clauses can bind event handlers to them. The Shared fields
' keep login, position, contact, option and flag values in one copy for the whole process. Any
' Form1 instance and any code in the assembly can read or overwrite them, so a change made in one
' place is seen everywhere at once. Two Shared objects, a web service proxy and a SetPosizione
' instance, are created when the type's shared fields are first initialised, before any form
' instance is constructed.
Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a new control to one of them
    ''' detaches Handles-bound handlers from the old object and attaches them to the new one.
    ''' </summary>
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents OPZMeasUnit As System.Windows.Forms.ComboBox
    Friend WithEvents lbRange As System.Windows.Forms.Label
    Friend WithEvents OPZMaxRangeScan As System.Windows.Forms.TextBox
    Friend WithEvents OpzDisconnUSR As System.Windows.Forms.CheckBox
    Friend WithEvents OpzUnknUSR As System.Windows.Forms.CheckBox
    Friend WithEvents lblOptions As System.Windows.Forms.Label
    Friend WithEvents OpzFriendsUSR As System.Windows.Forms.CheckBox
    Friend WithEvents OpzGPSpos As System.Windows.Forms.CheckBox
    Friend WithEvents OpzMANpos As System.Windows.Forms.CheckBox
    Friend WithEvents OpzFUTpos As System.Windows.Forms.CheckBox
    Friend WithEvents Aggiorna As System.Windows.Forms.Button
    Friend WithEvents Options As System.Windows.Forms.TabPage
    Friend WithEvents FuturPos As System.Windows.Forms.TabPage
    Friend WithEvents FavPosGrid As System.Windows.Forms.DataGrid
    Friend WithEvents FavorPos As System.Windows.Forms.TabPage
    Friend WithEvents ContactsGrid As System.Windows.Forms.DataGrid
    Friend WithEvents Contacts As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents MapGrid As System.Windows.Forms.DataGrid
    Friend WithEvents LockIMG As System.Windows.Forms.PictureBox
    Friend WithEvents UserID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents IMGst0 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents IMGst1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The InputPanel is the Compact Framework soft input panel, so text typed into fields such as
    ''' UserID and LaPWD can come from the on-screen keyboard.
    ''' </summary>
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents IMGst2 As System.Windows.Forms.PictureBox
    Friend WithEvents LaPWD As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Autologin As System.Windows.Forms.CheckBox
    Friend WithEvents NewAccountBTN As System.Windows.Forms.Button
    Friend WithEvents LoginBTN As System.Windows.Forms.Button
    Friend WithEvents WaitForLogin As System.Windows.Forms.Label
    Friend WithEvents Login As System.Windows.Forms.TabPage
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' System.Windows.Forms.Timer raises Tick on the form's UI thread, so its handlers can touch
    ''' controls directly, but a slow handler also blocks the interface.
    ''' </summary>
    Friend WithEvents SetGPSPos As System.Windows.Forms.Timer
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem45 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents FavPosCTX As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents UIDshw As System.Windows.Forms.Label
    ''' <summary>
    ''' SetPositionAuto ticks independently of SetGPSPos. If both are enabled, their handlers take
    ''' turns on the same UI thread and never run at the same moment.
    ''' </summary>
    Friend WithEvents SetPositionAuto As System.Windows.Forms.Timer
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MNUInvisible As System.Windows.Forms.MenuItem
    Friend WithEvents MNUCallMe As System.Windows.Forms.MenuItem
    Friend WithEvents MNUNotAvail As System.Windows.Forms.MenuItem
    Friend WithEvents MNUOnline As System.Windows.Forms.MenuItem
    Friend WithEvents UserStatus As System.Windows.Forms.Label
    ''' <summary>
    ''' A DataGridTextBoxColumn only affects a DataGrid once it is added to a DataGridTableStyle
    ''' whose MappingName matches the bound table.
    ''' </summary>
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextUser As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem43 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents FutGrid As System.Windows.Forms.DataGrid
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents FutPosCTX As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem48 As System.Windows.Forms.MenuItem
    Friend WithEvents IMGst4 As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenu2 As System.Windows.Forms.MainMenu
    Friend WithEvents IMGst3 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem49 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem50 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem51 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem52 As System.Windows.Forms.MenuItem
    Friend WithEvents Map As System.Windows.Forms.TabPage
    Friend WithEvents MenuItem53 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' TMRNoConnSRV is a third UI-thread timer. Its Tick runs on the same message loop as the other
    ''' two timers.
    ''' </summary>
    Friend WithEvents TMRNoConnSRV As System.Windows.Forms.Timer
    Friend WithEvents lbUM As System.Windows.Forms.Label
    Friend WithEvents Neigh As System.Windows.Forms.TabPage
    Friend WithEvents MenuItem54 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem55 As System.Windows.Forms.MenuItem

#End Region

#Region " App Data and function "
    ''' <summary>
    ''' APPNAME is a Shared field with an initialiser, not a Const. It is set once at type
    ''' initialisation and can still be reassigned at run time.
    ''' </summary>
    Friend Shared APPNAME As String = "Valtalin"
    ''' <summary>
    ''' The array holds two entries. VERSIONHISTORY(VERSIONHISTORY.Length - 1) is VERSIONHISTORY(1),
    ''' which is "0.2b". Adding an entry moves that last index.
    ''' </summary>
    Friend Shared VERSIONHISTORY() As String = {"0.1b", "0.2b"}

    'dataset
    'table
    'contenuto
    'record
    Private pCoRec As DataRow

    'contenuto
    'record
    Private pMaRec As DataRow

    'contenuto
    'record
    Private pFuRec As DataRow
    'tabella
    'contenuto
    'record
    Private pFaPoRec As DataRow
#End Region

#Region " Global Shared data "
    ''' <summary>
    ''' These Shared strings are Nothing until code assigns them. A read before login or before
    ''' option loading therefore sees Nothing, not an empty string.
    ''' </summary>
    Friend Shared UID As String
    Friend Shared UIDshow As String
    Friend Shared UsrProfID As String
    Friend Shared autlogUID As String
    Friend Shared autlogPWD As String
    Friend Shared pSession As String
    Friend Shared pUmis As String
    Friend Shared pStatus As String
    'posizione
    Friend Shared pLAT As Double
    Friend Shared pLON As Double
    Friend Shared pDista As Double
    Friend Shared pDirez As Double
    Friend Shared pRange As Double
    ''' <summary>
    ''' precLAT and precLON are separate fields from pLAT and pLON. Writing one pair leaves the
    ''' other pair unchanged.
    ''' </summary>
    Friend Shared precLAT As Double
    Friend Shared precLON As Double
    'contact
    Friend Shared lUsID As String
    Friend Shared lConnST As String
    Friend Shared lRelTyp As String
    ''' <summary>
    ''' fpDex, fpLAT and fpLON are Shared like the rest, so two forms editing them would overwrite
    ''' each other's values.
    ''' </summary>
    Friend Shared fpDex As String
    Friend Shared fpLAT As Double
    Friend Shared fpLON As Double
    'appToolsOptions
    Friend Shared SRVconnect As Byte
    Friend Shared GPSautoposition As Byte
    Friend Shared GPStest As Byte
    Friend Shared pRENObj As Byte
    Friend Shared pRENname As String
    Friend Shared pCTRLxCTXmenu As String
    'MakeFriend
    Friend Shared PrefInArea As Boolean

    ''' <summary>
    ''' These Shared Booleans start False until code sets them.
    ''' </summary>
    Friend Shared FutInArea As Boolean
    Friend Shared ExpiredConnSRV As Boolean
    Friend Shared HomeLat As Double
    Friend Shared HomeLon As Double
    ''' <summary>
    ''' An unassigned DateTime is DateTime.MinValue. A check of fupEndTime against the current time
    ''' therefore treats an unset value as long past.
    ''' </summary>
    Friend Shared fupStartTime As DateTime
    Friend Shared fupEndTime As DateTime
    Friend Shared fupLAT As Double
    Friend Shared fupLON As Double
    ''' <summary>
    ''' fupHoF and fupAdded follow the Byte rules above: they start at 0 and overflow past 255.
    ''' </summary>
    Friend Shared fupHoF As Byte
    Friend Shared fupAdded As Byte

    'oggetti
    Private NewUser As Byte ' valuta il nuovo utente
    ''' <summary>
    ''' Unlike the Shared fields above, these Private Byte fields belong to one form instance and
    ''' start at 0 in each new Form1.
    ''' </summary>
    Private pContacts1st As Byte ' controllo abilitazione controllo
    Private pFutPos1st As Byte
    Private pFavPosExit As Byte
    Private pOpzioni As Byte
    ''' <summary>
    ''' GPSobj is a per-instance field and is Nothing until assigned. Code using it must assign it
    ''' first or handle Nothing.
    ''' </summary>
    Private GPSobj As Gps
#End Region
    'WebService object
    Friend Shared MG_SRV As New Valtalin.org.valtalin.service.Valtalin
    ''' <summary>
    ''' pSetPos and MG_SRV are created by Shared field initialisers. Both exist before the first
    ''' Form1 is constructed, and one object of each serves every instance.
    ''' </summary>
    Friend Shared pSetPos As New SetPosizione()

End Class
