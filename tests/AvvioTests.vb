' Start-up, login, new account, SetPosizione, profile, Contacts and My Future Pos. tabs.
Public Class AvvioTests

    <Fact>
    Public Sub StartUpReadsSavedUserAndFavouritesAndLogsIn()
        ' Nuovo gives an ID the service replacement has not seen, and its Login creates an account
        ' for an unknown ID with any password, so the saved "secret" logs in.
        Dim id As String = Nuovo("a")
        ' The local file as Form1 reads it at start: a "0" record with the ID and password each
        ' padded to 10 characters, then a "1" favourite with a 30-character description and
        ' 12-character latitude and longitude.
        Dim f As Form1 = Avvia("0" & id.PadRight(10) & "secret".PadRight(10) & vbCrLf &
                               "1" & "Home".PadRight(30) & "45.5".PadRight(12) & "9.25".PadRight(12) & vbCrLf)
        Assert.Equal(id, Form1.UID)
        Assert.True(f.Autologin.Checked)
        Dim fav As DataView = f.FavPosGrid.DataSource
        Assert.Equal("Home", fav(0)("Dex"))
        Assert.Equal(9.25, fav(0)("LON"))
        Assert.Equal(1, f.TabControl1.SelectedIndex)
        Assert.False(f.WaitForLogin.Visible)
    End Sub

    <Fact>
    Public Sub LoginSetsSessionStatusOptionsAndSavesCredentials()
        Dim f As Form1 = Avvia()
        ' Empty ID and password must give exactly one message box and no session; Single fails if
        ' none or several were shown.
        Accedi(f, "", "")
        Assert.Contains("Please type", Messaggi.Single())
        Assert.Equal("", Form1.pSession)
        Dim id As String = Nuovo("b")
        ' Checked before logging in, so that the credentials are written to Valtalinloc.dat for
        ' the restart below.
        f.Autologin.Checked = True
        Accedi(f, id, "pw-1")
        Assert.Equal(id, Form1.UID)
        Assert.Equal(id, f.UIDshw.Text)
        Assert.NotEqual("", Form1.pSession)
        Assert.Equal("1", Form1.pStatus)
        Assert.Equal("Online", f.UserStatus.Text)
        Assert.True(f.IMGst1.Visible)
        Assert.False(f.IMGst0.Visible)
        ' Km and 200 are the unit and range a new user gets from Utente.Opzioni in the service
        ' replacement.
        Assert.Equal("Km", f.OPZMeasUnit.SelectedItem)
        Assert.Equal("200", f.OPZMaxRangeScan.Text)
        Assert.Equal(1, f.TabControl1.SelectedIndex)
        ' The password is saved encrypted, and the next start still logs in with it.
        Dim locale As String = IO.File.ReadAllText("Valtalinloc.dat")
        Assert.StartsWith("0" & id.PadRight(10), locale)
        Assert.DoesNotContain("pw-1", locale)
        ' A fresh folder holding only the saved file: reaching the same UID shows the stored
        ' password is read back into a working login.
        Avvia(locale)
        Assert.Equal(id, Form1.UID)
    End Sub

    <Fact>
    Public Sub WrongPasswordFails()
        Dim id As String = Nuovo("c")
        ' Creates the account with the password "pw", so "wrong" meets a known ID and the service
        ' answers an empty session.
        AltroUtente(id, 0, 0)
        Dim f As Form1 = Avvia()
        Accedi(f, id, "wrong")
        Assert.Contains("Login failed", Messaggi.Single())
        Assert.Equal("", Form1.UID)
        Assert.Equal("Offline", f.UserStatus.Text)
    End Sub

    <Fact>
    Public Sub NewAccountOpensMyProfile()
        Dim f As Form1 = Avvia()
        Dim aperto As String = Nothing
        ' The bench hands the next dialog shown to this action, which records its type and closes
        ' it so the click can return.
        Azioni.Enqueue(Sub(p)
                           aperto = p.GetType().Name
                           p.Close()
                       End Sub)
        Dim id As String = Nuovo("d")
        f.UserID.Text = id
        f.LaPWD.Text = "pw"
        Clicca(f.NewAccountBTN)
        Assert.Equal("Profile", aperto)
        Assert.Equal(id, Form1.UID)
    End Sub

    <Fact>
    Public Sub IntornoIsTheBoxOfTheDistanceInTheUsersUnit()
        Dim maxLAT, minLAT, maxLON, minLON As Double
        Form1.pUmis = "K"
        ' 10 km at latitude 60: 10 / 6368 × 180 / π ≈ 0.08997 degrees of latitude, doubled for
        ' longitude since cos 60 = 0.5; the last argument compares to four decimals.
        Form1.pSetPos.Intorno(60, 10, 10, maxLAT, minLAT, maxLON, minLON)
        Assert.Equal(60.08997, maxLAT, 4)
        Assert.Equal(59.91003, minLAT, 4)
        Assert.Equal(10.17994, maxLON, 4)
        Assert.Equal(9.82006, minLON, 4)
        Form1.pUmis = "M"
        ' 10 miles become 16.09 km, about 0.14477 degrees; at the equator the cosine is 1, so
        ' longitude moves as much as latitude.
        Form1.pSetPos.Intorno(0, 0, 10, maxLAT, minLAT, maxLON, minLON)
        Assert.Equal(0.14477, maxLAT, 4)
        Assert.Equal(-0.14477, minLON, 4)
        ' pUmis is shared, so it is put back for the tests that follow.
        Form1.pUmis = "K"
    End Sub

    <Fact>
    Public Sub MyProfileIsSavedAndReadBackAndAnothersIsShownOnlyWhenPublic()
        Dim altro As String = Nuovo("e"), privato As String = Nuovo("e")
        Dim sid As String = AltroUtente(altro, 0, 0), ok As Byte
        ' The twelfth value "S" makes the profile public; the town is the third value and the
        ' mobile the eighth.
        Proxy().S_ScriveProfilo(sid, "Bob Rossi", "", "Milano", "", "", "", "", "333", "", "", "", "S", ok)
        AltroUtente(privato, 0, 0)
        Dim f As Form1 = Avvia()
        Accedi(f, Nuovo("f"))
        Azioni.Enqueue(Sub(p As Profile)
                           p.PrNome.Text = "Alice Bianchi"
                           p.PrPubblico.Checked = True
                           Clicca(p.SaveBTN)
                       End Sub)
        Clicca(f.MenuItem8)
        Assert.Contains("Profile saved", Messaggi.Last())
        Dim letto As String = Nothing, modificabile As Boolean
        Azioni.Enqueue(Sub(p As Profile)
                           letto = p.PrNome.Text & p.PrPubblico.Checked
                           modificabile = Not p.PrNome.ReadOnly
                           p.Close()
                       End Sub)
        f.ProfiloUtente()
        Assert.Equal("Alice BianchiTrue", letto)
        Assert.True(modificabile)
        ' The replacement's S_LeggeProfilo returns another user's profile only when its public
        ' flag is "S".
        Form1.UsrProfID = IntID(altro)
        Azioni.Enqueue(Sub(p As Profile)
                           letto = p.PrNome.Text & p.PrCitta.Text & p.PrCell.Text
                           modificabile = Not p.PrNome.ReadOnly Or p.SaveBTN.Visible
                           p.Close()
                       End Sub)
        Using p As New Profile()
            p.ShowDialog()
        End Using
        Assert.Equal("Bob RossiMilano333", letto)
        Assert.False(modificabile)
        Form1.UsrProfID = IntID(privato)
        ' With nothing queued, the bench presses OK on any message box and closes any other
        ' dialog; the last box must say the profile is not public.
        Using p As New Profile()
            p.ShowDialog()
        End Using
        Assert.Contains("not public", Messaggi.Last())
    End Sub

    <Fact>
    Public Sub ContactsAndFuturePositionsTabsAreFilledOnFirstVisit()
        Dim altro As String = Nuovo("g")
        AltroUtente(altro, 45.1, 9.1)
        Dim f As Form1 = Avvia()
        Accedi(f, Nuovo("h"))
        Dim ok As Byte
        Proxy().S_CreaRichCont(Form1.pSession, IntID(altro), "N", "N", ok)
        ' Written through the test's own proxy after login, so the tabs show these only if they
        ' query the service when first selected; an end of "00000000" leaves the end open.
        Proxy().S_ScrivePosPreviste(Form1.pSession, "24122026", "0930", "00000000", "0000", 44.5, 11.25, 0, 0, 0, 0, ok)
        f.TabControl1.SelectedIndex = 3
        Dim contatti As DataTable = f.ContactsGrid.DataSource
        Assert.Equal(altro, contatti.Rows.Cast(Of DataRow).Single()("ID"))
        Assert.Equal("N", contatti.Rows(0)("Rel"))
        f.TabControl1.SelectedIndex = 5
        Dim future As DataTable = f.FutGrid.DataSource
        Assert.Equal(New DateTime(2026, 12, 24, 9, 30, 0), future.Rows(0)("Start time"))
        Assert.Equal(DBNull.Value, future.Rows(0)("End time"))
        Assert.Equal(11.25, future.Rows(0)("LON"))
    End Sub

End Class
