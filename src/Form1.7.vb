Imports System.Globalization

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Start-up and login "
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SRVconnect 1 lets the service calls through; every handler here that talks to the
        ' service checks it first, and MenuItem53 toggles it.
        SRVconnect = 1
        Call FRM_mappa()
        MapGrid.DataSource = pMap
        Call FRM_contatti()
        ContactsGrid.DataSource = pContacts
        FutGrid.DataSource = pFutPos
        ' With AllowNew off, no grid offers an empty row for adding. ProcessCmdKey and CambiaLista
        ' work around how Mono treats grids in this state.
        For Each lTabella As DataTable In New DataTable() {pMap, pContacts, pFutPos}
            lTabella.DefaultView.AllowNew = False
        Next
        ' Autologin, UserID and LaPWD are read only after ReadLocalData has run.
        Call ReadLocalData()
        autlogUID = "" : autlogPWD = ""
        If Autologin.Checked Then
            autlogUID = UserID.Text : autlogPWD = LaPWD.Text
        End If
        WaitForLogin.Visible = False
        Call MostraStato("0")
        ' The automatic login starts only once Offline is shown, so a failed login leaves the form
        ' Offline.
        If Autologin.Checked Then Call EseguiLogin()
    End Sub

    Private Sub LoginBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoginBTN.Click
        Call EseguiLogin()
    End Sub

    Private Sub NewAccountBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewAccountBTN.Click
        ' NewUser stays 1 only for this one call, so EseguiLogin opens ProfiloUtente for the new
        ' account and later logins do not.
        NewUser = 1
        Call EseguiLogin()
        NewUser = 0
    End Sub

    ''' <summary>
    ''' Logs in with the typed User ID and Password (for a new user, the service creates the account).
    ''' </summary>
    Private Sub EseguiLogin()
        Dim lSID As String, lVersCorr As String, lVersMin As String
        Dim lLat, lLon As Double
        ' Both fields are required. The User ID is checked trimmed and the password as typed, the
        ' same forms in which they are sent below.
        If Trim(UserID.Text) = "" Or LaPWD.Text = "" Then
            MessageBox.Show("Please type your User ID and Password", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        ' Refresh paints the wait notice at once, since the blocking S_Login call keeps the form
        ' from painting it. The Finally hides it on every path out of the Try.
        WaitForLogin.Visible = True
        WaitForLogin.Refresh()
        Try
            ' S_Login fills the session ID, the position and the two versions through its ByRef
            ' arguments. Any exception is reported as a busy server and ends the login.
            MG_SRV.S_Login(Trim(UserID.Text), LaPWD.Text, lSID, lLat, lLon, lVersCorr, lVersMin)
        Catch
            MessageBox.Show("Server busy, try later", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Finally
            WaitForLogin.Visible = False
        End Try
        ' An empty session ID means the service refused the credentials.
        If lSID = "" Then
            MessageBox.Show("Login failed: wrong User ID or Password", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' The oldest version the service still accepts must be one this program has been.
        If Array.IndexOf(VERSIONHISTORY, lVersMin) < 0 Then
            MessageBox.Show("This version is no longer supported, please install version " & lVersCorr, APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' A current version this program has never been only raises a warning, and the login goes
        ' on.
        If Array.IndexOf(VERSIONHISTORY, lVersCorr) < 0 Then
            MessageBox.Show("A new version is available: " & lVersCorr, APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' From here the login has succeeded, and the session, position and shown user come from
        ' the service's answer.
        UID = Trim(UserID.Text)
        UIDshow = UID
        UIDshw.Text = UIDshow
        pSession = lSID
        pLAT = lLat
        pLON = lLon
        ' The stored autologin credentials follow the checkbox as it is now and are saved at once
        ' by WriteLocalData. An unchecked box stores them empty.
        If Autologin.Checked Then
            autlogUID = UID : autlogPWD = LaPWD.Text
        Else
            autlogUID = "" : autlogPWD = ""
        End If
        Call WriteLocalData()
        Call LeggiOpzioni()
        ' CambiaStato("1") sends Online with the position just received. Then the Neighborhood tab
        ' (index 1) is opened and filled.
        Call CambiaStato("1")
        TabControl1.SelectedIndex = 1
        Call AggiornaVicinato()
        If NewUser = 1 Then Call ProfiloUtente()
    End Sub

    ''' <summary>
    ''' Sends my new status through SetPosizione and shows it.
    ''' </summary>
    Private Sub CambiaStato(ByVal Status As String)
        ' When offline, nothing is sent and the shown status stays as it was. MostraStato runs
        ' only after InviaPosizione.
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        pSetPos.InviaPosizione(Status, pLAT, pLON, TipoPosizione())
        Call MostraStato(Status)
    End Sub

    Private Function TipoPosizione() As String
        ' "G" when GPS positioning is on, otherwise "M". These are the same type codes
        ' InviaMiaPosizione receives.
        If GPSautoposition = 1 Then Return "G"
        Return "M"
    End Function

    ''' <summary>
    ''' pStatus shown by UserStatus and by the one matching IMGst image.
    ''' </summary>
    Private Sub MostraStato(ByVal Status As String)
        ' Both arrays are indexed by the status number. For example, "3" gives "Call me" and shows
        ' IMGst3 alone, hiding the other four images. A status that is not a digit from 0 to 4
        ' raises an exception.
        Dim lImg() As PictureBox = {IMGst0, IMGst1, IMGst2, IMGst3, IMGst4}
        Dim lTesti() As String = {"Offline", "Online", "Not avail.", "Call me", "Invisible"}
        pStatus = Status
        UserStatus.Text = lTesti(CInt(Status))
        For i As Integer = 0 To 4
            lImg(i).Visible = (i = CInt(Status))
        Next
    End Sub
#End Region

#Region " Start menu, Neighborhood and Options "
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Call AggiornaVicinato()
    End Sub

    ''' <summary>
    ''' The users around me into the Map table; the requests to see my position answered; the
    ''' positions my contacts sent me added to my favourites.
    ''' </summary>
    Private Sub AggiornaVicinato()
        ' A single S_MainQuery answer carries three fixed-width lists: the users around me
        ' (91-character records), the requests to see my position (41) and the positions sent to
        ' me (64).
        Dim lDati, lRichieste, lPosizioni As String
        Dim lOk As Byte
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        MG_SRV.S_MainQuery(pSession, lDati, lRichieste, lPosizioni)
        ' CambiaLista reloads pMap while MapGrid is unbound, so the Mono grid problems do not
        ' arise when the list goes from empty to full or back.
        Call CambiaLista(MapGrid, Sub() CaricaUtenti(pMap, lDati))
        ' In a request record, columns 1-10 hold the requester's internal ID and 11-40 their name.
        ' Column 41 is "B" when they share their own position too.
        For Each lRec As String In Record(lRichieste, 41)
            Dim lDomanda As String = "User " & Trim(Mid(lRec, 11, 30)) & " asks to see your position"
            If Mid(lRec, 41, 1) = "B" Then lDomanda = lDomanda & " and lets you see theirs"
            Dim lRisp As DialogResult = MessageBox.Show(lDomanda & ". Do you allow it?", APPNAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Each request is answered at once for the requester's ID: Yes sends "A" and No sends
            ' "D".
            MG_SRV.S_AggiornaCont(pSession, Trim(Mid(lRec, 1, 10)), If(lRisp = DialogResult.Yes, "A", "D"), "N", lOk)
        Next
        ' In a sent-position record, 1-10 hold the sender's ID, 11-40 the position's name, 41-52
        ' the latitude and 53-64 the longitude. Val reads the numbers with a dot as decimal
        ' separator, whatever the culture.
        Dim lInviate As List(Of String) = Record(lPosizioni, 64)
        For Each lRec As String In lInviate
            Call AddFavPos(Trim(Mid(lRec, 11, 30)), Val(Mid(lRec, 41, 12)), Val(Mid(lRec, 53, 12)))
            ' Once the position is stored as a favourite, it is deleted on the service by sender
            ' ID and name.
            MG_SRV.S_CancPosPreferite(pSession, Trim(Mid(lRec, 1, 10)), Trim(Mid(lRec, 11, 30)), lOk)
        Next
        ' Local data is written only when at least one position arrived.
        If lInviate.Count > 0 Then Call WriteLocalData()
        Map.Invalidate()
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        TabControl1.SelectedIndex = 1
        Call AggiornaVicinato()
    End Sub

    Private Sub MenuItem44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem44.Click
        TabControl1.SelectedIndex = 2
        Map.Invalidate()
    End Sub

    Private Sub MNUStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNUOnline.Click, MNUNotAvail.Click, MNUCallMe.Click, MNUInvisible.Click
        ' The sender's index in this array plus one is the status. MNUOnline gives "1" and
        ' MNUInvisible gives "4", matching the texts in MostraStato.
        Call CambiaStato(CStr(Array.IndexOf(New MenuItem() {MNUOnline, MNUNotAvail, MNUCallMe, MNUInvisible}, sender) + 1))
    End Sub

    Private Sub MenuItem53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem53.Click
        MenuItem53.Checked = Not MenuItem53.Checked
        ' Only the flag changes; the session and status stay as they are. While it is 0, handlers
        ' call NoConnSRV instead of the service.
        SRVconnect = If(MenuItem53.Checked, 1, 0)
    End Sub

    ''' <summary>
    ''' Logout, and Login as user..: the session ends and the Login tab opens.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click, MenuItem7.Click
        ' EseguiLogout is called only while someone is logged in, but the rest runs in either
        ' case. It empties the three tables and resets pContacts1st and pFutPos1st, so contacts
        ' and future positions are fetched again after the next login.
        If UID <> "" Then Call EseguiLogout()
        UID = ""
        UIDshow = ""
        UIDshw.Text = ""
        pSession = ""
        pMap.Clear()
        pContacts.Clear()
        pFutPos.Clear()
        pContacts1st = 0
        pFutPos1st = 0
        Call MostraStato("0")
        TabControl1.SelectedIndex = 0
    End Sub

    Private Sub MenuItem33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem33.Click
        If UID <> "" Then Call EseguiLogout()
        ' Local data is written on exit even when no one is logged in.
        Call WriteLocalData()
        Me.Close()
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        If SRVconnect = 1 Then
            Call ProfiloUtente()
        Else
            Call NoConnSRV()
        End If
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        TabControl1.SelectedIndex = 6
        Call LeggiOpzioni()
    End Sub

    Private Sub Aggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aggiorna.Click
        Dim lOk As Byte
        ' Any choice but "Miles" is sent as "K".
        Dim lUmis As String = If(OPZMeasUnit.SelectedItem = "Miles", "M", "K")
        ' The range is checked before the connection, so a bad entry is reported even offline.
        ' IsNumeric and CDbl both follow the current culture.
        If Not IsNumeric(OPZMaxRangeScan.Text) Then
            MessageBox.Show("Max range scan must be a number", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        MG_SRV.S_ScriveOpzioni(pSession, lUmis, CDbl(OPZMaxRangeScan.Text), SiNo(OpzDisconnUSR), SiNo(OpzUnknUSR), SiNo(OpzFriendsUSR), _
                               SiNo(OpzGPSpos), SiNo(OpzMANpos), SiNo(OpzFUTpos), lOk)
        ' The global options change only after the service accepts them, which it signals with lOk
        ' 1.
        If lOk = 1 Then
            Call Aggiorna_Global_opzioni(lUmis, CDbl(OPZMaxRangeScan.Text))
            MessageBox.Show("Server updated", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Server busy, retry later", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Under Mono a DataGrid with no new row and no row fails on the keys that move its current
    ''' cell, so such a grid gets no plain keys.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Returning True swallows the key, so neither the grid nor the form handles it.
        If TastoPerGrigliaVuota(msg, keyData) Then Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' A key with no Alt or Ctrl for a DataGrid, or a control inside one, whose list has no row.
    ''' </summary>
    Friend Shared Function TastoPerGrigliaVuota(ByVal msg As Message, ByVal keyData As Keys) As Boolean
        ' Keys held with Alt or Ctrl pass through, so menu shortcuts keep working on an empty
        ' grid.
        If (keyData And (Keys.Alt Or Keys.Control)) <> 0 Then Return False
        ' The key may come from a child window such as the grid's cell editor, so the code climbs
        ' the parent chain up to the first DataGrid. If none is found, the key does not belong to
        ' a grid.
        Dim lControllo As Control = Control.FromChildHandle(msg.HWnd)
        Do While lControllo IsNot Nothing AndAlso Not TypeOf lControllo Is DataGrid
            lControllo = lControllo.Parent
        Loop
        If lControllo Is Nothing Then Return False
        Dim lLista As Object = CType(lControllo, DataGrid).DataSource
        ' A grid with no list, or with a list whose binding count is zero, counts as empty.
        Return lLista Is Nothing OrElse lControllo.BindingContext(lLista).Count = 0
    End Function

    Private Shared Function SiNo(ByVal Casella As CheckBox) As String
        ' Gives "S" when checked and "N" when not, the same flag values Profile uses for the
        ' public flag.
        Return If(Casella.Checked, "S", "N")
    End Function

    Private Sub MenuItem52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem52.Click
        ' The version shown is the last entry of VERSIONHISTORY.
        MessageBox.Show(APPNAME & " version " & VERSIONHISTORY(VERSIONHISTORY.Length - 1), APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#End Region

#Region " Positions menu and favourite positions "
    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        ' This toggles GPS positioning, and each start uses a new Gps object.
        If GPSautoposition = 1 Then
            GPSobj.StopGPS()
            GPSautoposition = 0
        Else
            GPSobj = New Gps()
            Try
                GPSobj.StartGPS()
                GPSautoposition = 1
            Catch ex As Exception
                ' When StartGPS throws, GPSautoposition stays 0, so the check mark set below stays
                ' off.
                MessageBox.Show("GPS can not be started: " & ex.Message, APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        MenuItem11.Checked = (GPSautoposition = 1)
    End Sub

    Private Sub SetGPSPos_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetGPSPos.Tick
        Dim lLat, lLon As Double
        Dim lRis As Byte
        ' The tick does nothing unless GPS is on, someone is logged in and the service is
        ' reachable.
        If GPSautoposition <> 1 Or UID = "" Or SRVconnect <> 1 Then Exit Sub
        GPSobj.LeggiPos(lLat, lLon, lRis)
        ' A position is sent only when the read succeeded (lRis 1) and differs from the last one
        ' sent, which precLAT and precLON keep. A receiver that stays still therefore sends
        ' nothing on later ticks.
        If lRis = 1 And (lLat <> precLAT Or lLon <> precLON) Then
            precLAT = lLat
            precLON = lLon
            Call InviaMiaPosizione(lLat, lLon, "G")
        End If
    End Sub

    ''' <summary>
    ''' My new position, of type G GPS or M manual, sent through SetPosizione.
    ''' </summary>
    Private Sub InviaMiaPosizione(ByVal Lat As Double, ByVal Lon As Double, ByVal Tipo As String)
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        ' pLAT and pLON take the new position before it is sent, so the redrawn Map shows it. The
        ' status sent is the current pStatus, unchanged.
        pLAT = Lat
        pLON = Lon
        pSetPos.InviaPosizione(pStatus, pLAT, pLON, Tipo)
        Map.Invalidate()
    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        ' GPS is switched off first through its menu handler, since otherwise the timer would send
        ' a GPS position over the manual one.
        If GPSautoposition = 1 Then Call MenuItem11_Click(sender, e)
        fupHoF = 0
        Using f As New FutPos
            ' Only on OK is HomeLat/HomeLon sent, as a manual position.
            If f.ShowDialog() = DialogResult.OK Then Call InviaMiaPosizione(HomeLat, HomeLon, "M")
        End Using
    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        TabControl1.SelectedIndex = 4
    End Sub

    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        TabControl1.SelectedIndex = 5
    End Sub

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        ' pRENObj 2 with an empty pRENname asks RenCNT for a new favourite's name. If a name is
        ' left in pRENname, the current position is stored under it.
        pRENObj = 2
        pRENname = ""
        Using f As New RenCNT
            f.ShowDialog()
        End Using
        If pRENname <> "" Then
            Call AddFavPos(pRENname, pLAT, pLON)
            Call WriteLocalData()
        End If
    End Sub

    Private Sub MenuItem46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem46.Click
        Call ReadPOIFile()
    End Sub

    Private Sub MenuItem47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem47.Click
        Call WritePOIFile()
    End Sub

    Private Sub MenuItem39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem39.Click
        PrefInArea = Not PrefInArea
        MenuItem39.Checked = PrefInArea
        Map.Invalidate()
    End Sub

    Private Sub MenuItem43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem43.Click
        FutInArea = Not FutInArea
        MenuItem43.Checked = FutInArea
        ' Future positions are fetched once per login, the first time they are shown on the map,
        ' and pFutPos1st marks that this has happened.
        If FutInArea And pFutPos1st = 0 And UID <> "" Then
            Call execFutPosQuery()
            pFutPos1st = 1
        End If
        Map.Invalidate()
    End Sub

    Private Sub FavPosCTX_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles FavPosCTX.Popup
        ' On an empty list only "Delete all" stays.
        For Each lVoce As MenuItem In New MenuItem() {MenuItem42, MenuItem38, MenuItem40, MenuItem37, MenuItem36}
            lVoce.Enabled = (pFaPos.Rows.Count > 0)
        Next
        If pFaPos.Rows.Count = 0 Then Exit Sub
        ' The current row's name, latitude and longitude go into fpDex, fpLAT and fpLON, which the
        ' following menu items read instead of the grid.
        fpDex = FavPosGrid.Item(FavPosGrid.CurrentCell.RowNumber, 0)
        fpLAT = FavPosGrid.Item(FavPosGrid.CurrentCell.RowNumber, 1)
        fpLON = FavPosGrid.Item(FavPosGrid.CurrentCell.RowNumber, 2)
    End Sub

    Private Sub MenuItem42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem42.Click
        pRENObj = 2
        ' pRENname starts as the current name, and whatever RenCNT leaves in it is written back to
        ' the cell.
        pRENname = fpDex
        Using f As New RenCNT
            f.ShowDialog()
        End Using
        FavPosGrid.Item(FavPosGrid.CurrentCell.RowNumber, 0) = pRENname
        Call WriteLocalData()
    End Sub

    Private Sub MenuItem38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem38.Click
        Call InviaMiaPosizione(fpLAT, fpLON, "M")
    End Sub

    Private Sub MenuItem40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem40.Click
        fupHoF = 3
        Using f As New FutPos
            f.ShowDialog()
        End Using
        ' Clearing pFutPos1st makes the future positions be fetched again the next time FutInArea
        ' is switched on.
        pFutPos1st = 0
    End Sub

    Private Sub MenuItem37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem37.Click
        Dim lOk As Byte
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        Dim lNome As String = Trim(InputBox("Send """ & fpDex & """ to which contact?", APPNAME))
        If lNome = "" Then Exit Sub
        ' Contacts are fetched once per login, only when first needed.
        If pContacts1st = 0 Then
            Call execContactsQuery()
            pContacts1st = 1
        End If
        ' The typed ID is matched against the ID column. Single quotes are doubled so the filter
        ' treats it as a literal; for example, a'b becomes 'a''b'.
        Dim lTrovati() As DataRow = pContacts.Select("ID = '" & lNome.Replace("'", "''") & "'")
        If lTrovati.Length = 0 Then
            MessageBox.Show(lNome & " is not one of your contacts", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' The service receives the first matching contact's internal ID, not the typed ID.
        MG_SRV.S_InviaPosPreferite(pSession, lTrovati(0)(pCoInternalID), fpDex, fpLAT, fpLON, lOk)
        If lOk = 1 Then
            MessageBox.Show("Position sent to " & lNome, APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Server busy, retry later", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub MenuItem36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem36.Click
        ' The grid's row number indexes its DataView, whose order can differ from the table's, so
        ' the DataRow is taken from the view before it is removed.
        Dim lRiga As DataRow = CType(FavPosGrid.DataSource, DataView)(FavPosGrid.CurrentCell.RowNumber).Row
        Call CambiaLista(FavPosGrid, Sub() pFaPos.Rows.Remove(lRiga))
        Call WriteLocalData()
    End Sub

    Private Sub MenuItem32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem32.Click
        pFaPos.Clear()
        Call WriteLocalData()
    End Sub
#End Region

#Region " Contacts, the users' context menu and future positions "
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        Using f As New Ricerca
            f.ShowDialog()
        End Using
    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
        TabControl1.SelectedIndex = 3
    End Sub

    Private Function GrigliaUtenti() As DataGrid
        ' One context menu serves both user grids: pCTRLxCTXmenu "C" picks ContactsGrid, and any
        ' other value picks MapGrid.
        If pCTRLxCTXmenu = "C" Then Return ContactsGrid
        Return MapGrid
    End Function

    Private Sub ContextUser_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextUser.Popup
        Dim lGriglia As DataGrid = GrigliaUtenti()
        ' The user grids are bound directly to their DataTables, so the row count comes from the
        ' table.
        Dim lRighe As Integer = CType(lGriglia.DataSource, DataTable).Rows.Count
        For Each lVoce As MenuItem In ContextUser.MenuItems
            lVoce.Enabled = (lRighe > 0)
        Next
        If lRighe = 0 Then Exit Sub
        ' Columns 0-5 hold the internal ID, name, relation type, connection state, latitude and
        ' longitude, as CaricaUtenti fills them. The menu items use these copies.
        Dim r As Integer = lGriglia.CurrentCell.RowNumber
        lUsID = lGriglia.Item(r, 0)
        fpDex = lGriglia.Item(r, 1)
        lRelTyp = Trim(lGriglia.Item(r, 2))
        lConnST = lGriglia.Item(r, 3)
        fpLAT = lGriglia.Item(r, 4)
        fpLON = lGriglia.Item(r, 5)
        ' As in Ricerca: Add only for who is not a contact, Remove and Rename only for contacts,
        ' Request authorization while it has not been asked for yet.
        MenuItem26.Enabled = (lRelTyp = "")
        MenuItem27.Enabled = (lRelTyp <> "")
        MenuItem29.Enabled = (lRelTyp <> "")
        MenuItem25.Enabled = (lRelTyp = "" Or lRelTyp = "N")
    End Sub

    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        ' Setting UsrProfID to another user's ID makes Profile show that profile read-only.
        UsrProfID = lUsID
        Using f As New Profile
            f.ShowDialog()
        End Using
    End Sub

    Private Sub MenuItem29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem29.Click
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        pRENObj = 1
        pRENname = fpDex
        Using f As New RenCNT
            f.ShowDialog()
        End Using
        ' The new name goes into column 1 of the current row of whichever grid the menu was opened
        ' on.
        GrigliaUtenti.Item(GrigliaUtenti.CurrentCell.RowNumber, 1) = pRENname
    End Sub

    Private Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click
        Call AggiungiUnContatto(lUsID, lRelTyp)
        ' The relation type is set to "N" only when connected, and this happens before
        ' SetCurrUserCTXmenuData runs.
        If SRVconnect = 1 Then lRelTyp = "N"
        Call SetCurrUserCTXmenuData()
    End Sub

    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem25.Click
        Call RichiediAutorizzazione(lUsID, lRelTyp)
        Call SetCurrUserCTXmenuData()
    End Sub

    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        Call RimuoviUtenteDaContatti(lUsID, lRelTyp)
        ' The relation type is cleared only when connected, so offline the menu keeps the old one.
        If SRVconnect = 1 Then lRelTyp = ""
        Call SetCurrUserCTXmenuData()
    End Sub

    Private Sub MenuItem34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem34.Click
        ' Blocking also drops the user from my contacts.
        Call BloccaSbloccaQuestoUtente(lUsID, 1)
        If SRVconnect = 1 Then lRelTyp = ""
        Call SetCurrUserCTXmenuData()
    End Sub

    Private Sub MenuItem41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem41.Click
        Call BloccaSbloccaQuestoUtente(lUsID, 0)
        Call SetCurrUserCTXmenuData()
    End Sub

    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        Dim v(10) As String, lPubblico As String
        Dim lOk As Byte
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        ' v receives the profile fields in the same order Profile uses. Entries 5 to 9 are the
        ' home, office and mobile phones, Skype and Messenger.
        MG_SRV.S_LeggeProfilo(pSession, lUsID, v(0), v(1), v(2), v(3), v(4), v(5), v(6), v(7), v(8), v(9), v(10), lPubblico, lOk)
        ' Any lOk other than 1 is reported as a profile that is not public.
        If lOk = 1 Then
            MessageBox.Show("Home: " & v(5) & vbCrLf & "Office: " & v(6) & vbCrLf & "Mobile: " & v(7) & vbCrLf & "Skype: " & v(8) & vbCrLf & "Messenger: " & v(9), _
                            fpDex, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("This user's profile is not public", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub MenuItem35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem35.Click
        ' Column 8 of the current row, the last numeric field of the user record, goes into pDirez
        ' before the Map tab (index 2) is redrawn.
        pDirez = GrigliaUtenti.Item(GrigliaUtenti.CurrentCell.RowNumber, 8)
        TabControl1.SelectedIndex = 2
        Map.Invalidate()
    End Sub

    Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Click
        Call AddFavPos(fpDex, fpLAT, fpLON)
        Call WriteLocalData()
    End Sub

    Private Sub FutPosCTX_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles FutPosCTX.Popup
        ' On an empty list only the home and a new position can be set.
        MenuItem50.Enabled = (pFutPos.Rows.Count > 0)
        MenuItem49.Enabled = (pFutPos.Rows.Count > 0)
        If pFutPos.Rows.Count = 0 Then Exit Sub
        Dim r As Integer = FutGrid.CurrentCell.RowNumber
        fupStartTime = FutGrid.Item(r, 0)
        ' An empty end time is held as Nothing, which is the zero DateTime. MettiPosFutura turns
        ' it back into DBNull.
        fupEndTime = If(IsDBNull(FutGrid.Item(r, 1)), Nothing, FutGrid.Item(r, 1))
        fupLAT = FutGrid.Item(r, 2)
        fupLON = FutGrid.Item(r, 3)
    End Sub

    Private Sub MenuItem51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem51.Click
        fupHoF = 0
        Using f As New FutPos
            f.ShowDialog()
        End Using
    End Sub

    Private Sub MenuItem48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem48.Click
        fupHoF = 1
        ' fupAdded is cleared first, so a row is added only if the dialog leaves it at 1.
        fupAdded = 0
        Using f As New FutPos
            f.ShowDialog()
        End Using
        If fupAdded = 1 Then
            ' The new row is built from the fup values and added while FutGrid is unbound.
            pFuRec = pFutPos.NewRow()
            Call MettiPosFutura(pFuRec)
            Call CambiaLista(FutGrid, Sub() pFutPos.Rows.Add(pFuRec))
        End If
    End Sub

    Private Sub MenuItem50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem50.Click
        Dim lOk As Byte
        ' The values from before the dialog are kept to tell a save from a cancel: if all four are
        ' unchanged, there is nothing to do.
        Dim lInizio As DateTime = fupStartTime, lFine As DateTime = fupEndTime
        Dim lLat As Double = fupLAT, lLon As Double = fupLON
        fupHoF = 2
        Using f As New FutPos
            f.ShowDialog()
        End Using
        If fupStartTime = lInizio And fupEndTime = lFine And fupLAT = lLat And fupLON = lLon Then Exit Sub
        ' Saved: a new start is a new position on the service, so the old one goes.
        If fupStartTime <> lInizio Then MG_SRV.S_CancPosPreviste(pSession, DataServizio(lInizio), OraServizio(lInizio), lOk)
        ' The current row is overwritten with the values FutPos left.
        Call MettiPosFutura(pFutPos.Rows(FutGrid.CurrentCell.RowNumber))
    End Sub

    Private Sub MenuItem49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem49.Click
        Dim lOk As Byte
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        ' The service identifies a future position by its start date and time.
        MG_SRV.S_CancPosPreviste(pSession, DataServizio(fupStartTime), OraServizio(fupStartTime), lOk)
        If lOk = 1 Then
            ' The row number is read before CambiaLista unbinds the grid. The row is removed only
            ' after the service confirms the deletion.
            Dim r As Integer = FutGrid.CurrentCell.RowNumber
            Call CambiaLista(FutGrid, Sub() pFutPos.Rows.RemoveAt(r))
        Else
            MessageBox.Show("Server busy, retry later", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' The future position the FutPos form saved last into a row of the FutPos table.
    ''' </summary>
    Private Sub MettiPosFutura(ByVal Riga As DataRow)
        Riga(pFuDtStart) = fupStartTime
        ' Nothing, the zero DateTime, stands for an empty end time and is stored as DBNull. Here =
        ' Nothing tests for that zero value.
        Riga(pFuDtEnd) = If(fupEndTime = Nothing, DBNull.Value, CObj(fupEndTime))
        Riga(pFuLAT) = fupLAT
        Riga(pFuLON) = fupLON
    End Sub

    Private Shared Function DataServizio(ByVal Quando As DateTime) As String
        ' The invariant culture keeps the digits and calendar fixed. "ddMMyyyy" and the 24-hour
        ' "HHmm" are the layouts DataOra parses back.
        Return Quando.ToString("ddMMyyyy", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function OraServizio(ByVal Quando As DateTime) As String
        Return Quando.ToString("HHmm", CultureInfo.InvariantCulture)
    End Function
#End Region

#Region " Service answers "
    Private Sub execContactsQuery()
        Dim lDati As String
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        MG_SRV.S_ContactsQuery(pSession, lDati)
        ' CaricaUtenti reloads pContacts while ContactsGrid is unbound.
        Call CambiaLista(ContactsGrid, Sub() CaricaUtenti(pContacts, lDati))
    End Sub

    Private Sub execFutPosQuery()
        Dim lDati As String
        If SRVconnect <> 1 Then
            Call NoConnSRV()
            Exit Sub
        End If
        MG_SRV.S_CercaPosPreviste(pSession, lDati)
        ' pFutPos is cleared and refilled inside CambiaLista, with FutGrid unbound.
        Call CambiaLista(FutGrid, Sub()
            pFutPos.Clear()
            ' In a 48-character record, 1-8 hold the start date, 9-12 the start time, 13-20 the
            ' end date, 21-24 the end time, 25-36 the latitude and 37-48 the longitude.
            For Each lRec As String In Record(lDati, 48)
                pFuRec = pFutPos.NewRow()
                pFuRec(pFuDtStart) = DataOra(Mid(lRec, 1, 8), Mid(lRec, 9, 4))
                pFuRec(pFuDtEnd) = DataOra(Mid(lRec, 13, 8), Mid(lRec, 21, 4))
                pFuRec(pFuLAT) = Val(Mid(lRec, 25, 12))
                pFuRec(pFuLON) = Val(Mid(lRec, 37, 12))
                pFutPos.Rows.Add(pFuRec)
            Next
        End Sub)
    End Sub

    ''' <summary>
    ''' Changes a grid's list while the grid is unbound. Under Mono, a DataGrid with no new row whose
    ''' list gets its first row while bound shows no rows and no longer moves its current cell, and
    ''' one whose last row goes keeps that row as its current one.
    ''' </summary>
    Private Shared Sub CambiaLista(ByVal Griglia As DataGrid, ByVal Cambio As Action)
        ' The same list object is bound again after the change, so the grid ends up on the updated
        ' table.
        Dim lLista As Object = Griglia.DataSource
        Call Slega(Griglia)
        Cambio()
        Griglia.DataSource = lLista
    End Sub

    ''' <summary>
    ''' Unbinds a grid, dropping its selected rows first: under Mono a DataGrid keeps the indexes of its
    ''' selected rows across a change of its DataSource, and fails at the next click on one past its
    ''' new last row.
    ''' </summary>
    Friend Shared Sub Slega(ByVal Griglia As DataGrid)
        If Griglia.DataSource IsNot Nothing Then
            ' Rows are unselected while the grid is still bound, since once DataSource is Nothing
            ' there is no count to loop over.
            For i As Integer = 0 To Griglia.BindingContext(Griglia.DataSource).Count - 1
                If Griglia.IsSelected(i) Then Griglia.UnSelect(i)
            Next
        End If
        Griglia.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Fills the Map or Contacts table from the service's 91-character user records.
    ''' </summary>
    Private Sub CaricaUtenti(ByVal Tabella As DataTable, ByVal Dati As String)
        ' Each call replaces every row of the table.
        Tabella.Clear()
        ' Record layout: 1-10 internal ID, 11-40 name, 41 relation type, 42 connection state,
        ' 43-54 latitude, 55-66 longitude, 67 a one-character field, then 68-79 and 80-91 two more
        ' numbers. Texts are trimmed, and Val reads the numbers with a dot as decimal separator.
        For Each lRec As String In Record(Dati, 91)
            Dim lRow As DataRow = Tabella.NewRow()
            lRow(0) = Trim(Mid(lRec, 1, 10))
            lRow(1) = Trim(Mid(lRec, 11, 30))
            lRow(2) = Trim(Mid(lRec, 41, 1))
            lRow(3) = Trim(Mid(lRec, 42, 1))
            lRow(4) = Val(Mid(lRec, 43, 12))
            lRow(5) = Val(Mid(lRec, 55, 12))
            lRow(6) = Trim(Mid(lRec, 67, 1))
            lRow(7) = Val(Mid(lRec, 68, 12))
            lRow(8) = Val(Mid(lRec, 80, 12))
            Tabella.Rows.Add(lRow)
        Next
    End Sub

    ''' <summary>
    ''' Splits an answer into its fixed-width records.
    ''' </summary>
    Private Shared Function Record(ByVal Dati As String, ByVal Lunghezza As Integer) As List(Of String)
        Dim lLista As New List(Of String)
        Dim i As Integer = 1
        ' Appending "" turns Nothing into an empty string. The loop stops when the rest of the
        ' answer from i on is empty or blank. For example, 82 characters with length 41 give
        ' records at 1 and 42, and at 83 nothing remains. A last record shorter than Lunghezza is
        ' kept as it is.
        Do While Len(Trim(Mid(Dati & "", i))) > 0
            lLista.Add(Mid(Dati, i, Lunghezza))
            i = i + Lunghezza
        Loop
        Return lLista
    End Function

    ''' <summary>
    ''' ddmmyyyy and hhmm as a date, DBNull where the date is all zeros.
    ''' </summary>
    Private Shared Function DataOra(ByVal Data As String, ByVal Ora As String) As Object
        ' An all-zero date has Val 0 and gives DBNull. Any other date is parsed exactly together
        ' with its time, and a malformed one raises FormatException.
        If Val(Data) = 0 Then Return DBNull.Value
        Return DateTime.ParseExact(Data & Ora, "ddMMyyyyHHmm", CultureInfo.InvariantCulture)
    End Function
#End Region

End Class
