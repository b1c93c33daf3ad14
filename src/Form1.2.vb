' Builds the form's in-memory data model as typed field initializers, before any constructor code
' runs. One DataSet holds contact, map and future-position tables, and a second holds a single
' table of points. Each column's DataColumn is kept in a field for direct typed access. The
' constructor then runs the designer setup.
Imports GpsToolsNETcf
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private pDati As New DataSet("Dati")
    Private pDatiLocal As New DataSet("DatiLocal")
    ''' <summary>
    ''' The name is the trimmed APPNAME with "loc.dat" appended, so any spaces around APPNAME do not
    ''' reach the name.
    ''' </summary>
    Private LocDataName As String = Trim(APPNAME) & "loc.dat"
    ''' <summary>
    ''' Initializers run top to bottom, so each table must be added to its DataSet before the lines
    ''' that add its columns. Coordinates, distance and direction are Double columns and the rest
    ''' are String.
    ''' </summary>
    Private pContacts As DataTable = pDati.Tables.Add("Contacts")
    Private pCoInternalID As DataColumn = pContacts.Columns.Add("InternalID", System.Type.GetType("System.String"))
    Private pCoID As DataColumn = pContacts.Columns.Add("ID", System.Type.GetType("System.String"))
    Private pCoUsrRel As DataColumn = pContacts.Columns.Add("Rel", System.Type.GetType("System.String"))
    Private pCoConnSt As DataColumn = pContacts.Columns.Add("Conn", System.Type.GetType("System.String"))
    Private pCoLAT As DataColumn = pContacts.Columns.Add("LAT", System.Type.GetType("System.Double"))
    Private pCoLON As DataColumn = pContacts.Columns.Add("LON", System.Type.GetType("System.Double"))
    Private pCoConnTy As DataColumn = pContacts.Columns.Add("Type", System.Type.GetType("System.String"))
    Private pCoDist As DataColumn = pContacts.Columns.Add("Dist", System.Type.GetType("System.Double"))
    Private pCoDir As DataColumn = pContacts.Columns.Add("Dir", System.Type.GetType("System.Double"))
    ''' <summary>
    ''' Map has the same column names, types and order as Contacts.
    ''' </summary>
    Private pMap As DataTable = pDati.Tables.Add("Map")
    Private pMaInternalID As DataColumn = pMap.Columns.Add("InternalID", System.Type.GetType("System.String"))
    Private pMaID As DataColumn = pMap.Columns.Add("ID", System.Type.GetType("System.String"))
    Private pMaUsrRel As DataColumn = pMap.Columns.Add("Rel", System.Type.GetType("System.String"))
    Private pMaConnSt As DataColumn = pMap.Columns.Add("Conn", System.Type.GetType("System.String"))
    Private pMaLAT As DataColumn = pMap.Columns.Add("LAT", System.Type.GetType("System.Double"))
    Private pMaLON As DataColumn = pMap.Columns.Add("LON", System.Type.GetType("System.Double"))
    Private pMaConnTy As DataColumn = pMap.Columns.Add("Type", System.Type.GetType("System.String"))
    Private pMaDist As DataColumn = pMap.Columns.Add("Dist", System.Type.GetType("System.Double"))
    Private pMaDir As DataColumn = pMap.Columns.Add("Dir", System.Type.GetType("System.Double"))
    ''' <summary>
    ''' Each row pairs a start and end DateTime with one coordinate pair.
    ''' </summary>
    Private pFutPos As DataTable = pDati.Tables.Add("FutPos")
    Private pFuDtStart As DataColumn = pFutPos.Columns.Add("Start time", System.Type.GetType("System.DateTime"))
    Private pFuDtEnd As DataColumn = pFutPos.Columns.Add("End time", System.Type.GetType("System.DateTime"))
    Private pFuLAT As DataColumn = pFutPos.Columns.Add("LAT", System.Type.GetType("System.Double"))
    Private pFuLON As DataColumn = pFutPos.Columns.Add("LON", System.Type.GetType("System.Double"))
    ''' <summary>
    ''' FaPos is added to pDatiLocal, so it sits in a different DataSet from the other three tables.
    ''' </summary>
    Private pFaPos As DataTable = pDatiLocal.Tables.Add("FaPos")
    Private pFaPoDex As DataColumn = pFaPos.Columns.Add("Dex", System.Type.GetType("System.String"))
    Private pFaPoLAT As DataColumn = pFaPos.Columns.Add("LAT", System.Type.GetType("System.Double"))
    Private pFaPoLON As DataColumn = pFaPos.Columns.Add("LON", System.Type.GetType("System.Double"))

#Region " Codice generato da Progettazione Windows Form "

    ''' <summary>
    ''' Field initializers run right after MyBase.New, so every table exists before
    ''' InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
