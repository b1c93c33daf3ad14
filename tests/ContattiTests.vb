' Find users, the users' context menu and the future positions' context menu.
Public Class ContattiTests

    ''' <summary>Logs me in near another user, who is then the current row of the Neighborhood grid.</summary>
    Private Function Vicini(ByVal Ego As String, ByVal Altro As String, ByVal Lat As Double, Optional ByVal FileLocale As String = Nothing) As Form1
        ' Both users sit on the same parallel, 0.1 degree of longitude apart; each caller picks
        ' its own latitude, and the tests then expect the Neighborhood grid to hold that one other
        ' row, reading it with Single.
        AltroUtente(Ego, Lat, 5)
        AltroUtente(Altro, Lat, 5.1)
        Dim f As Form1 = Avvia(FileLocale)
        Accedi(f, Ego)
        Esegui(f, "MapGrid_Click")
        ' FindIndex locates the other user's row by its ID column, so the popup below reads that
        ' row rather than whichever row the refresh left current.
        f.MapGrid.CurrentCell = New DataGridCell(Righe(f.MapGrid).FindIndex(Function(r) r("ID") = Altro), 0)
        ' Running the popup handler sets the context menu's enabled items for the selected row,
        ' which the callers then assert on or click.
        Esegui(f, "ContextUser_Popup")
        Return f
    End Function

    ''' <summary>
    ''' Reads the rows of a grid bound directly to a DataTable; grids bound to a DataView, as the
    ''' search results and favourites are, need their own cast instead.
    ''' </summary>
    Private Function Righe(ByVal g As DataGrid) As List(Of DataRow)
        Return CType(g.DataSource, DataTable).Rows.Cast(Of DataRow).ToList()
    End Function

    ''' <summary>
    ''' Returns the contacts list from the server in its fixed-width text form; callers read the
    ''' name from columns 11 to 40, after a ten-character ID.
    ''' </summary>
    Private Function Contatti(ByVal Sid As String) As String
        Dim dati As String
        Proxy().S_ContactsQuery(Sid, dati)
        Return dati
    End Function

    <Fact>
    Public Sub FindUsersByQuickAndAdvancedSearchAndAddOne()
        Dim cercato As String = Nuovo("u"), ok As Byte
        Dim sid As String = AltroUtente(cercato, 0, 0, "3")
        Proxy().S_ScriveProfilo(sid, "Carla Verdi", "", "Roma", "Lazio", "", "", "", "", "", "", "", "N", ok)
        Dim f As Form1 = Avvia()
        Accedi(f, Nuovo("a"))
        Dim trovati As New List(Of String)
        Azioni.Enqueue(Sub(r As Ricerca)
                           ' Each row becomes ID/Town/Country/Conn and rows are joined with
                           ' semicolons, so a search with no result compares equal to the empty
                           ' string.
                           Dim risultati = Function() String.Join(";", CType(r.ResultGrid.DataSource, DataView).Cast(Of DataRowView).Select(Function(x) x("ID") & "/" & x("Town") & "/" & x("Country") & "/" & x("Conn")))
                           r.UserID.Text = cercato
                           Clicca(r.FindBTN)
                           trovati.Add(risultati())
                           r.FullName.Text = "carla verdi"
                           r.Town.Text = "rom"
                           r.CallMeUsers.Checked = True
                           Clicca(r.AdvFindBTN)
                           trovati.Add(risultati())
                           ' With AuthUsers checked the same search returns no row, as trovati(2)
                           ' checks; unchecking it and searching again brings the row back so the
                           ' result menu has one to act on.
                           r.AuthUsers.Checked = True
                           Clicca(r.AdvFindBTN)
                           trovati.Add(risultati())
                           r.AuthUsers.Checked = False
                           Clicca(r.AdvFindBTN)
                           ' Row 0 is the only result, the searched user; MenuItem5 of the result
                           ' menu adds them, which the ContactsGrid check at the end confirms.
                           r.ResultGrid.CurrentCell = New DataGridCell(0, 0)
                           Esegui(r, "ContextMNU_Popup")
                           Clicca(r.MenuItem5)
                           r.Close()
                       End Sub)
        Clicca(f.MenuItem17)
        ' AltroUtente's fourth argument, "3", appears in the Conn column; the quick search by ID
        ' and the advanced search by lower-case full name plus the town prefix "rom" must give the
        ' same row.
        Assert.Equal(cercato & "/Roma/Lazio/3", trovati(0))
        Assert.Equal(trovati(0), trovati(1))
        Assert.Equal("", trovati(2))
        Clicca(f.MenuItem18)
        Assert.Equal(cercato, Righe(f.ContactsGrid).Single()("ID"))
    End Sub

    <Fact>
    Public Sub AddRequestRemoveBlockAndUnblockFromTheContextMenu()
        Dim ego As String = Nuovo("b"), altro As String = Nuovo("x")
        Dim f As Form1 = Vicini(ego, altro, 70)
        ' Calling AltroUtente again for the same user yields that user's session id, used below to
        ' query the server from their side.
        Dim sidAltro As String = AltroUtente(altro, 70, 5.1), richieste As String
        ' Before any relation exists MenuItem26 is enabled and MenuItem27 is not; after MenuItem26
        ' the Rel column becomes "N" and the other user appears in my server contacts.
        Assert.True(f.MenuItem26.Enabled)
        Assert.False(f.MenuItem27.Enabled)
        Clicca(f.MenuItem26)
        Assert.Equal("N", Righe(f.MapGrid).Single()("Rel"))
        Assert.Equal(altro, Trim(Mid(Contatti(Form1.pSession), 11, 30)))
        Esegui(f, "ContextUser_Popup")
        Assert.True(f.MenuItem25.Enabled)
        ' The "No" answer is queued before the click so the prompt MenuItem25 raises gets
        ' answered; the relation then turns "R" and a request shows up on the other side.
        Azioni.Enqueue(Premi("No"))
        Clicca(f.MenuItem25)
        Assert.Equal("R", Righe(f.MapGrid).Single()("Rel"))
        Proxy().S_MainQuery(sidAltro, "", richieste, "")
        ' The request record is fixed-width: my ID padded to 10, my name padded to 30, then one
        ' flag character, "N" here.
        Assert.Equal(IntID(ego, sidAltro).PadRight(10) & ego.PadRight(30) & "N", richieste)
        Esegui(f, "ContextUser_Popup")
        ' MenuItem27 clears the relation: the Rel column goes empty and my contact list on the
        ' server is empty again.
        Clicca(f.MenuItem27)
        Assert.Equal("", Righe(f.MapGrid).Single()("Rel"))
        Assert.Equal("", Contatti(Form1.pSession))
        Clicca(f.MenuItem34)
        Assert.Contains("User blocked", Messaggi.Last())
        ' While blocked, the other user's neighbour query returns nothing for me; after MenuItem41
        ' it returns my record again.
        Assert.Equal("", Vicino(sidAltro, ego))
        Clicca(f.MenuItem41)
        Assert.Contains("User unblocked", Messaggi.Last())
        Assert.NotEqual("", Vicino(sidAltro, ego))
    End Sub

    <Fact>
    Public Sub RenameAContact()
        Dim ego As String = Nuovo("c"), altro As String = Nuovo("x"), ok As Byte
        AltroUtente(altro, 0, 0)
        Dim f As Form1 = Avvia()
        Accedi(f, ego)
        ' The contact is created on the server directly, so MenuItem18 only has to load it;
        ' ContactsGrid_Click then makes it the selected row for the popup.
        Proxy().S_CreaRichCont(Form1.pSession, IntID(altro), "N", "N", ok)
        Clicca(f.MenuItem18)
        Esegui(f, "ContactsGrid_Click")
        Esegui(f, "ContextUser_Popup")
        Azioni.Enqueue(Rinomina("Best friend"))
        Clicca(f.MenuItem29)
        ' The rename changes both the grid's ID column and the name stored on the server, read
        ' from columns 11 to 40.
        Assert.Equal("Best friend", Righe(f.ContactsGrid).Single()("ID"))
        Assert.Equal("Best friend", Trim(Mid(Contatti(Form1.pSession), 11, 30)))
    End Sub

    <Fact>
    Public Sub ViewProfileAndCallUsing()
        Dim ego As String = Nuovo("d"), altro As String = Nuovo("x"), ok As Byte
        Dim f As Form1 = Vicini(ego, altro, -60)
        ' Profile fields are positional: "0101", "0202", "333", "dario.s" and "dario@m" come back
        ' in that order as Home, Office, Mobile, Skype and Messenger in the call-using message.
        Proxy().S_ScriveProfilo(AltroUtente(altro, -60, 5.1), "Dario", "", "", "", "", "0101", "0202", "333", "dario.s", "dario@m", "", "S", ok)
        Dim nome As String = Nothing
        ' The profile dialog is driven by a queued action, which copies the shown name out before
        ' closing it.
        Azioni.Enqueue(Sub(p As Profile)
                           nome = p.PrNome.Text
                           p.Close()
                       End Sub)
        Clicca(f.MenuItem24)
        Assert.Equal("Dario", nome)
        Clicca(f.MenuItem28)
        Assert.Contains("Home: 0101" & vbCrLf & "Office: 0202" & vbCrLf & "Mobile: 333" & vbCrLf & "Skype: dario.s" & vbCrLf & "Messenger: dario@m", Messaggi.Last())
    End Sub

    <Fact>
    Public Sub MapTowardAUserAndSaveTheirPosition()
        Dim ego As String = Nuovo("e"), altro As String = Nuovo("x")
        Dim f As Form1 = Vicini(ego, altro, 80)
        Clicca(f.MenuItem35)
        Assert.Equal(2, f.TabControl1.SelectedIndex)
        ' The other user lies 0.1 degree east on the same parallel, 80 N, so the bearing toward
        ' them is just under 90 degrees; the map takes exactly the Dir value shown in the grid,
        ' and tab 2 is the map.
        Assert.InRange(Form1.pDirez, 85, 90)
        Assert.Equal(Righe(f.MapGrid).Single()("Dir"), Form1.pDirez)
        Clicca(f.MenuItem31)
        ' MenuItem31 stores the other user's position as a favourite named after them, both in the
        ' grid and in the local file.
        Dim fav As DataRowView = CType(f.FavPosGrid.DataSource, DataView)(0)
        Assert.Equal(altro & "@80,5.1", fav("Dex") & "@" & fav("LAT") & "," & fav("LON"))
        Assert.Contains(altro, IO.File.ReadAllText("Valtalinloc.dat"))
    End Sub

    <Fact>
    Public Sub HomeAddModifyAndDeleteFuturePositions()
        Dim f As Form1 = Avvia()
        Accedi(f, Nuovo("f"))
        Clicca(f.MenuItem19)
        Esegui(f, "FutPosCTX_Popup")
        ' With no future position there is no row to modify, so MenuItem50 starts disabled.
        Assert.False(f.MenuItem50.Enabled)
        Azioni.Enqueue(Sub(p As FutPos)
                           p.LAT.Text = "44"
                           p.LON.Text = "12"
                           Clicca(p.OkBTN)
                       End Sub)
        Clicca(f.MenuItem51)
        ' Home is set through the same FutPos dialog; only the typed longitude, 12, is checked.
        Assert.Equal(12, Form1.HomeLon)
        Dim posizioni As String
        ' The first OK with empty fields gives "must be numbers"; the second, with numbers but no
        ' start date, gives the start-date message; the dialog is then closed, so no row is added.
        Azioni.Enqueue(Sub(p As FutPos)
                           Clicca(p.OkBTN)
                           p.LAT.Text = "44.5"
                           p.LON.Text = "12.5"
                           Clicca(p.OkBTN)
                           p.Close()
                       End Sub)
        Clicca(f.MenuItem48)
        ' Messaggi(Count - 2) is the earlier of the two messages raised by this one dialog.
        Assert.Contains("must be numbers", Messaggi(Messaggi.Count - 2))
        Assert.Contains("You MUST specify a start date", Messaggi.Last())
        Assert.Empty(Righe(f.FutGrid))
        Azioni.Enqueue(Sub(p As FutPos)
                           p.DtStart.Text = "2027-01-10 08:00"
                           p.LAT.Text = "44.5"
                           p.LON.Text = "12.5"
                           Clicca(p.OkBTN)
                       End Sub)
        Clicca(f.MenuItem48)
        Assert.Equal(New DateTime(2027, 1, 10, 8, 0, 0), Righe(f.FutGrid).Single()("Start time"))
        Esegui(f, "FutPosCTX_Popup")
        ' Only the dates are typed in the modify dialog, yet the row keeps LON 12.5 afterward.
        Azioni.Enqueue(Sub(p As FutPos)
                           p.DtStart.Text = "2027-01-11 09:30"
                           p.DtEnd.Text = "2027-01-11 18:00"
                           Clicca(p.OkBTN)
                       End Sub)
        Clicca(f.MenuItem50)
        Dim riga As DataRow = Righe(f.FutGrid).Single()
        Assert.Equal(New DateTime(2027, 1, 11, 18, 0, 0), riga("End time"))
        Assert.Equal(12.5, riga("LON"))
        Proxy().S_CercaPosPreviste(Form1.pSession, posizioni)
        ' The server holds the start as 11012027 0930 and the end as 11012027 1800, day-month-year
        ' then hours and minutes, the same form as the "01012030", "0800" arguments of
        ' S_ScrivePosPreviste; the single record is 48 characters long.
        Assert.Equal("110120270930110120271800", Left(posizioni, 24))
        Assert.Equal(48, Len(posizioni))
        Esegui(f, "FutPosCTX_Popup")
        Clicca(f.MenuItem49)
        Assert.Empty(Righe(f.FutGrid))
        Proxy().S_CercaPosPreviste(Form1.pSession, posizioni)
        ' Deleting the only row through MenuItem49 also removes it on the server, which then
        ' returns an empty string.
        Assert.Equal("", posizioni)
    End Sub

End Class
