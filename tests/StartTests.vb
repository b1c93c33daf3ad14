' The Start menu, Neighborhood, Map, status and Options.
Public Class StartTests

    Private Function Utenti(ByVal f As Form1) As List(Of String)
        ' IDs of the Neighborhood grid's rows; that grid is bound directly to a DataTable.
        Return CType(f.MapGrid.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID"))).ToList()
    End Function

    <Fact>
    Public Sub RefreshShowsNearUsersGrantsRequestsAndTakesInSentPositions()
        Dim ego As String = Nuovo("m"), vicino As String = Nuovo("v"), lontano As String = Nuovo("l"), chiede As String = Nuovo("r")
        Dim ok As Byte
        AltroUtente(ego, 45, 9)
        AltroUtente(vicino, 45.05, 9.05)
        ' "lontano" is 10 degrees of latitude north, outside the range, while "vicino" is 0.05
        ' degree north and east.
        AltroUtente(lontano, 55, 9)
        Dim sidChiede As String = AltroUtente(chiede, 10, 10)
        Proxy().S_CreaRichCont(sidChiede, IntID(ego, sidChiede), "R", "B", ok)
        Proxy().S_InviaPosPreferite(sidChiede, IntID(ego, sidChiede), "Meeting point", 45.2, 9.3, ok)
        Dim f As Form1 = Avvia()
        Azioni.Enqueue(Premi("Yes"))
        Accedi(f, ego)
        Assert.Contains(vicino, Utenti(f))
        Assert.DoesNotContain(lontano, Utenti(f))
        Dim riga As DataRow = CType(f.MapGrid.DataSource, DataTable).Select("ID = '" & vicino & "'")(0)
        ' From 45,9 to 45.05,9.05: 0.05 degree north is about 5.56 km on a 6368 km radius and east
        ' about 5.56 × cos 45 ≈ 3.93 km, so about 6.8 km at a bearing near 35 degrees.
        Assert.InRange(CDbl(riga("Dist")), 6.5, 7.5)
        Assert.InRange(CDbl(riga("Dir")), 30, 40)
        Assert.Contains("asks to see your position and lets you see theirs", Messaggi.Single())
        Dim contatti As String
        Proxy().S_ContactsQuery(sidChiede, contatti)
        ' Granting the request makes me a contact of the requester, with flag "C" in column 41,
        ' after the ten-character ID and 30-character name.
        Assert.Equal(ego, Trim(Mid(contatti, 11, 30)))
        Assert.Equal("C", Mid(contatti, 41, 1))
        Dim fav As DataView = f.FavPosGrid.DataSource
        Assert.Equal("Meeting point", fav(0)("Dex"))
        Assert.Equal(9.3, fav(0)("LON"))
        Assert.Contains("Meeting point", IO.File.ReadAllText("Valtalinloc.dat"))
        ' A second refresh must neither add the sent position again nor raise the request message
        ' a second time.
        Clicca(f.btnRefresh)
        Assert.Equal(1, fav.Count)
        Assert.Single(Messaggi)
    End Sub

    <Fact>
    Public Sub NeighborhoodRefreshesAndMapDrawsTheUsersAround()
        Dim ego As String = Nuovo("m"), vicino As String = Nuovo("v")
        AltroUtente(ego, 20, 20)
        Dim f As Form1 = Avvia()
        Accedi(f, ego)
        Clicca(f.MenuItem44)
        ' Tab 2 is the map; Neri counts its dark pixels before any other user is near, and the
        ' count must grow once the new neighbour is loaded.
        Assert.Equal(2, f.TabControl1.SelectedIndex)
        Dim vuota As Integer = Neri(f)
        AltroUtente(vicino, 20.3, 20.2)
        Clicca(f.MenuItem4)
        Assert.Equal(1, f.TabControl1.SelectedIndex)
        Assert.Contains(vicino, Utenti(f))
        Clicca(f.MenuItem44)
        Assert.True(Neri(f) > vuota)
        ' In miles: a user 5 mi north of me, with a range of 10 mi, is drawn 60 px above the centre.
        f.OPZMeasUnit.SelectedItem = "Miles"
        f.OPZMaxRangeScan.Text = "10"
        Clicca(f.Aggiorna)
        ' 5 miles is 5 × 1.609 = 8.045 km; divided by the 6368 km radius that is about 0.00126
        ' radian, about 0.0724 degree north of me.
        AltroUtente(Nuovo("n"), 20 + 5 * 1.609 / 6368 * 180 / Math.PI, 20)
        Clicca(f.MenuItem4)
        Clicca(f.MenuItem44)
        ' A red value below 60 at that pixel marks the user drawn there.
        Assert.True(Mappa(f).GetPixel(121, 60).R < 60)
    End Sub

    <Fact>
    Public Sub EachStatusIsSentAndShown()
        Dim ego As String = Nuovo("s")
        Dim f As Form1 = Avvia()
        Accedi(f, ego)
        Dim altro As String = AltroUtente(Nuovo("t"), 0, 0), dati As String
        ' The four status items map to pStatus "1" to "4" and to IMGst1 to IMGst4, each time with
        ' only that image visible.
        Dim voci() As MenuItem = {f.MNUOnline, f.MNUNotAvail, f.MNUCallMe, f.MNUInvisible}
        Dim immagini() As PictureBox = {f.IMGst0, f.IMGst1, f.IMGst2, f.IMGst3, f.IMGst4}
        For i As Integer = 1 To 4
            Clicca(voci(i - 1))
            Assert.Equal(CStr(i), Form1.pStatus)
            Assert.Equal({"Online", "Not avail.", "Call me", "Invisible"}(i - 1), f.UserStatus.Text)
            Assert.Equal(i, Array.FindIndex(immagini, Function(p) p.Visible))
            Assert.Equal(1, immagini.Where(Function(p) p.Visible).Count())
            Proxy().S_RicercaUtenti(altro, ego, "", "", "", "", 0, "", "", "", "", "", "", "", "", "", "", "", "", "", dati)
            ' Others see my status in column 101 of their search result; Invisible shows there as
            ' "0" rather than "4".
            Assert.Equal(If(i = 4, "0", CStr(i)), Mid(dati, 101, 1))
        Next
    End Sub

    <Fact>
    Public Sub ServerConnectionOffStopsEveryServerJob()
        Dim f As Form1 = Avvia()
        Accedi(f, Nuovo("n"))
        ' With the server connection off, the refresh and the status change each give a "Server
        ' not connected" message, and the status stays "1".
        Clicca(f.MenuItem53)
        Assert.False(f.MenuItem53.Checked)
        Clicca(f.btnRefresh)
        Clicca(f.MNUCallMe)
        Assert.Equal(2, Messaggi.Where(Function(m) m.Contains("Server not connected")).Count())
        Assert.Equal("1", Form1.pStatus)
        Clicca(f.MenuItem53)
        Assert.True(f.MenuItem53.Checked)
        Assert.Equal(1, Form1.SRVconnect)
    End Sub

    <Fact>
    Public Sub LogoutAndLoginAsAnotherUser()
        Dim f As Form1 = Avvia()
        Accedi(f, Nuovo("o"))
        ' ok starts at 9 so a 0 written back by the server call is seen; after logout the old
        ' session must be refused.
        Dim vecchia As String = Form1.pSession, umis As String, ok As Byte = 9
        Clicca(f.MenuItem7)
        Assert.Equal("", Form1.UID)
        Assert.Equal("", Form1.pSession)
        Assert.Equal("Offline", f.UserStatus.Text)
        Assert.Equal(0, f.TabControl1.SelectedIndex)
        Assert.Equal(0, CType(f.MapGrid.DataSource, DataTable).Rows.Count)
        Proxy().S_LeggeOpzioni(vecchia, umis, 0, "", "", "", "", "", "", ok)
        Assert.Equal(0, ok)
        Accedi(f, Nuovo("p"))
        ' After MenuItem6 no user is logged in and tab 0 is shown, and a new login still works.
        Clicca(f.MenuItem6)
        Assert.Equal(0, f.TabControl1.SelectedIndex)
        Assert.Equal("", Form1.UID)
        Dim altro As String = Nuovo("q")
        Accedi(f, altro)
        Assert.Equal(altro, Form1.UID)
    End Sub

    <Fact>
    Public Sub OptionsAreWrittenAndReadBackAndFilterTheNextRefresh()
        Dim ego As String = Nuovo("m"), vicino As String = Nuovo("v")
        AltroUtente(ego, 30, 30)
        AltroUtente(vicino, 30.05, 30)
        Dim f As Form1 = Avvia()
        Accedi(f, ego)
        Assert.Contains(vicino, Utenti(f))
        Clicca(f.MenuItem10)
        Assert.Equal(6, f.TabControl1.SelectedIndex)
        f.OPZMeasUnit.SelectedItem = "Miles"
        f.OPZMaxRangeScan.Text = "50"
        f.OpzUnknUSR.Checked = False
        ' The options are written to the server and held in pUmis and pRange; a non-numeric range
        ' is then rejected with a message.
        Clicca(f.Aggiorna)
        Assert.Contains("Server updated", Messaggi.Last())
        Assert.Equal("M", Form1.pUmis)
        Assert.Equal(50, Form1.pRange)
        f.OPZMaxRangeScan.Text = "abc"
        Clicca(f.Aggiorna)
        Assert.Contains("must be a number", Messaggi.Last())
        f.OPZMeasUnit.SelectedItem = "Km"
        f.OpzUnknUSR.Checked = True
        ' Changes made after the last save are discarded: opening Options reads back the saved
        ' Miles, 50 and unchecked box.
        Clicca(f.MenuItem10)
        Assert.Equal("Miles", f.OPZMeasUnit.SelectedItem)
        Assert.Equal("50", f.OPZMaxRangeScan.Text)
        Assert.False(f.OpzUnknUSR.Checked)
        ' With OpzUnknUSR off, the refresh leaves out the neighbour, who is not among my contacts.
        Clicca(f.btnRefresh)
        Assert.DoesNotContain(vicino, Utenti(f))
    End Sub

    <Fact>
    Public Sub AboutShowsThisVersion()
        Dim f As Form1 = Avvia()
        Clicca(f.MenuItem52)
        Assert.Contains("Valtalin version 0.2b", Messaggi.Single())
    End Sub

    <Fact>
    Public Sub ExitLogsOutWritesTheLocalFileAndCloses()
        Dim f As Form1 = Avvia()
        Dim ego As String = Nuovo("x")
        Accedi(f, ego)
        Dim vecchia As String = Form1.pSession, umis As String, ok As Byte = 9
        f.Autologin.Checked = True
        ' Exit hides the form, ends the server session and leaves the local file written.
        Clicca(f.MenuItem33)
        Assert.False(f.Visible)
        Proxy().S_LeggeOpzioni(vecchia, umis, 0, "", "", "", "", "", "", ok)
        Assert.Equal(0, ok)
        Assert.True(IO.File.Exists("Valtalinloc.dat"))
    End Sub

End Class
