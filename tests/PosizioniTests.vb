' The Positions menu and the favourite positions' context menu.
Imports System.Reflection

Public Class PosizioniTests

    ''' <summary>
    ''' Formats each favourite as Dex@LAT,LON, joined by semicolons in grid order.
    ''' </summary>
    Private Function Preferiti(ByVal f As Form1) As String
        Return String.Join(";", CType(f.FavPosGrid.DataSource, DataView).Cast(Of DataRowView).Select(Function(r) r("Dex") & "@" & r("LAT") & "," & r("LON")))
    End Function

    <Fact>
    Public Sub GpsConnectionIsRefusedAtTheLicence()
        Dim f As Form1 = Avvia()
        Clicca(f.MenuItem11)
        ' Starting the GPS fails at its licence check, and the form leaves automatic positioning
        ' off and the menu item unchecked.
        Assert.Contains("GPS can not be started: GPS library licence key refused", Messaggi.Single())
        Assert.Equal(0, Form1.GPSautoposition)
        Assert.False(f.MenuItem11.Checked)
    End Sub

    <Fact>
    Public Sub BehindTheLicenceAGpsFixIsSentOnceWhileIStay()
        Dim ego As String = Nuovo("g"), ok As Byte
        Dim f As Form1 = Avvia()
        Accedi(f, ego)
        Dim altro As String = AltroUtente(Nuovo("w"), 40.4, 8.4)
        ' The second sentence gives 40 degrees 30 minutes north and 8 degrees 30.6 minutes east,
        ' which NMEA's ddmm.mmm form turns into 40 + 30/60 = 40.5 and 8 + 30.6/60 = 8.51.
        IO.File.WriteAllText("gps.nmea", "$GPGGA,123519,4000.000,N,00800.000,E,1,08,0.9,545.4,M,46.9,M,,*49" & vbLf &
                                         "$GPGGA,123520,4030.000,N,00830.600,E,1,08,0.9,545.4,M,46.9,M,," & vbLf)
        Dim gps As New Gps With {.ObjGps = New GpsToolsNETcf.NmeaParser With {.PortEnabled = True}}
        ' GPSobj is a private field of the form, so the parser is set through reflection.
        GetType(Form1).GetField("GPSobj", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, gps)
        Form1.GPSautoposition = 1
        ' The stored previous position is reset to 0,0 so the first tick sees a change.
        Form1.precLAT = 0 : Form1.precLON = 0
        Esegui(f, "SetGPSPos_Tick")
        Assert.Equal(40.5, Form1.pLAT, 6)
        Assert.Equal(8.51, Form1.pLON, 6)
        ' The neighbour record holds my latitude and longitude, each padded to 12 characters with
        ' five decimals, then a source letter: "G" after the GPS fix.
        Assert.Equal("40.50000    8.51000     G", Mid(Vicino(altro, ego), 43, 25))
        ' A manual position is written straight to the server; the next tick reads the same fix as
        ' before, and the server must keep the manual "M" values rather than the GPS fix.
        Proxy().S_UpdPos(Form1.pSession, "1", 40.6, 8.6, "M", 0, 0, 0, 0, ok)
        Esegui(f, "SetGPSPos_Tick")
        Assert.Equal("40.60000    8.60000     M", Mid(Vicino(altro, ego), 43, 25))
    End Sub

    <Fact>
    Public Sub ManualPositionIsSentAsMyManualPosition()
        Dim ego As String = Nuovo("h")
        Dim f As Form1 = Avvia(Preferito("Near", 50.05, 7.1))
        Accedi(f, ego)
        Dim altro As String = AltroUtente(Nuovo("w"), 50.1, 7)
        Azioni.Enqueue(Sub(p As FutPos)
                           p.LAT.Text = "50"
                           p.LON.Text = "7.25"
                           Clicca(p.OkBTN)
                       End Sub)
        ' The dialog's values, 50 and 7.25, become my position and reach the server marked "M".
        Clicca(f.MenuItem13)
        Assert.Equal(7.25, Form1.pLON)
        Assert.Equal("50.00000    7.25000     M", Mid(Vicino(altro, ego), 43, 25))
        ' The popup selects the only favourite, "Near", at 50.05, 7.1.
        Esegui(f, "FavPosCTX_Popup")
        Clicca(f.MenuItem38)
        ' Pressing OK with the dialog untouched leaves the server on 50, 7.25.
        Azioni.Enqueue(Sub(p As FutPos) Clicca(p.OkBTN))
        Clicca(f.MenuItem13)
        Assert.Equal("50.00000    7.25000     M", Mid(Vicino(altro, ego), 43, 25))
        Clicca(f.MenuItem38)
        ' After MenuItem38 again, the dialog's MenuItem1 is chosen instead of OK, and the server
        ' then has the favourite's 50.05, 7.1.
        Azioni.Enqueue(Sub(p As FutPos) Clicca(p.MenuItem1))
        Clicca(f.MenuItem13)
        Assert.Equal("50.05000    7.10000     M", Mid(Vicino(altro, ego), 43, 25))
    End Sub

    <Fact>
    Public Sub MyCurrentPositionIsAddedToFavourites()
        Dim ego As String = Nuovo("i")
        AltroUtente(ego, 12, 13)
        Dim f As Form1 = Avvia()
        Accedi(f, ego)
        Azioni.Enqueue(Rinomina("Here"))
        Clicca(f.MenuItem15)
        ' The favourite takes my current position, 12,13, under the typed name, and is also
        ' written to the local file; MenuItem14 shows the favourites tab, index 4.
        Assert.Equal("Here@12,13", Preferiti(f))
        Assert.Contains("Here", IO.File.ReadAllText("Valtalinloc.dat"))
        Clicca(f.MenuItem14)
        Assert.Equal(4, f.TabControl1.SelectedIndex)
    End Sub

    <Fact>
    Public Sub PoiExportThenImportGivesTheSameFavouritesBackAndANonPoiFileIsTold()
        Dim f As Form1 = Avvia(Preferito("Caffè", 45.46416, 9.19199) & Preferito("Arena", 45.43899, 10.99426))
        Dim poi As String = IO.Path.GetFullPath("fav.ov2"), testo As String = IO.Path.GetFullPath("note.txt")
        Azioni.Enqueue(Scegli(poi))
        ' Export writes the two favourites to an .ov2 file; the reimport then runs on a form
        ' started with no favourites.
        Clicca(f.MenuItem47)
        ' A record's length counts its bytes: the second record starts where the first one's says.
        Dim b As Byte() = IO.File.ReadAllBytes(poi)
        Assert.Equal(2, b(BitConverter.ToInt32(b, 1)))
        f = Avvia()
        Azioni.Enqueue(Scegli(poi))
        Clicca(f.MenuItem46)
        ' The import brings both favourites back in the same order, with five-decimal coordinates
        ' and the accented name intact, and writes them to the local file.
        Assert.Equal("Caffè@45.46416,9.19199;Arena@45.43899,10.99426", Preferiti(f))
        Assert.Contains("Arena", IO.File.ReadAllText("Valtalinloc.dat"))
        IO.File.WriteAllText(testo, "not a POI file")
        Azioni.Enqueue(Scegli(testo))
        Clicca(f.MenuItem46)
        ' A file that is not POI data adds nothing and says so; the two imported favourites
        ' remain.
        Assert.Contains("0 POI added", Messaggi.Single())
        Assert.Equal(2, CType(f.FavPosGrid.DataSource, DataView).Count)
    End Sub

    <Fact>
    Public Sub FavouriteAndFuturePositionsAreDrawnOnlyWhileTheirToggleIsOn()
        Dim ego As String = Nuovo("j"), ok As Byte
        AltroUtente(ego, 60, 60)
        Dim f As Form1 = Avvia(Preferito("Lake", 60.4, 60.3))
        Accedi(f, ego)
        Proxy().S_ScrivePosPreviste(Form1.pSession, "01012030", "0800", "00000000", "0000", 59.6, 59.8, 0, 0, 0, 0, ok)
        Clicca(f.MenuItem44)
        ' Neri counts dark pixels of the map; drawing the favourite or the future position must
        ' add some, and switching its toggle off must give back exactly the count without them.
        Dim nessuno As Integer = Neri(f)
        Clicca(f.MenuItem39)
        Assert.True(f.MenuItem39.Checked)
        Dim conPreferiti As Integer = Neri(f)
        Assert.True(conPreferiti > nessuno)
        Clicca(f.MenuItem39)
        Assert.False(Form1.PrefInArea)
        Assert.Equal(nessuno, Neri(f))
        Clicca(f.MenuItem43)
        Assert.True(f.MenuItem43.Checked)
        Assert.True(Neri(f) > nessuno)
        Clicca(f.MenuItem43)
        Assert.Equal(nessuno, Neri(f))
    End Sub

    <Fact>
    Public Sub RenameAndSetAsMyCurrentPosition()
        Dim ego As String = Nuovo("k")
        Dim f As Form1 = Avvia(Preferito("Old", 61, 61.5) & Preferito("Other", 1, 1))
        Accedi(f, ego)
        Dim altro As String = AltroUtente(Nuovo("w"), 61.1, 61.5)
        Esegui(f, "FavPosCTX_Popup")
        ' With no row chosen, the popup reads the first row, "Old".
        Assert.Equal("Old", Form1.fpDex)
        Azioni.Enqueue(Rinomina("New"))
        Clicca(f.MenuItem42)
        ' Renaming changes only the selected favourite and also rewrites the local file without
        ' the old name.
        Assert.Equal("New@61,61.5;Other@1,1", Preferiti(f))
        Assert.DoesNotContain("Old", IO.File.ReadAllText("Valtalinloc.dat"))
        Clicca(f.MenuItem38)
        ' MenuItem38 sends the favourite's 61, 61.5 as my manual position.
        Assert.Equal("61.00000    61.50000    M", Mid(Vicino(altro, ego), 43, 25))
    End Sub

    <Fact>
    Public Sub SetAsMyFuturePositionAndSendToAContact()
        Dim ego As String = Nuovo("l"), amico As String = Nuovo("c"), ok As Byte
        Dim f As Form1 = Avvia(Preferito("Park", 62, 62.5))
        Accedi(f, ego)
        Dim sidAmico As String = AltroUtente(amico, 0, 0)
        Proxy().S_CreaRichCont(Form1.pSession, IntID(amico), "N", "N", ok)
        Esegui(f, "FavPosCTX_Popup")
        Dim prima As String = Nothing
        Azioni.Enqueue(Sub(p As FutPos)
                           ' The dialog opens filled with the favourite's coordinates, captured
                           ' here before the start date is typed.
                           prima = p.LAT.Text & "," & p.LON.Text
                           p.DtStart.Text = "2026-12-24 10:00"
                           Clicca(p.OkBTN)
                       End Sub)
        Clicca(f.MenuItem40)
        Assert.Equal("62,62.5", prima)
        Clicca(f.MenuItem19)
        Dim riga As DataRow = CType(f.FutGrid.DataSource, DataTable).Rows(0)
        Assert.Equal(New DateTime(2026, 12, 24, 10, 0, 0), riga("Start time"))
        Assert.Equal(62.5, riga("LON"))
        Azioni.Enqueue(Scrivi(amico))
        ' The position goes to the contact typed into the prompt; the contact's server query then
        ' lists it under the favourite's name in columns 11 to 40.
        Clicca(f.MenuItem37)
        Assert.Contains("Position sent to " & amico, Messaggi.Last())
        Dim inviate As String
        Proxy().S_MainQuery(sidAmico, "", "", inviate)
        Assert.Equal("Park", Trim(Mid(inviate, 11, 30)))
        Azioni.Enqueue(Scrivi("nobody"))
        Clicca(f.MenuItem37)
        ' A name that is not among my contacts is refused with a message.
        Assert.Contains("nobody is not one of your contacts", Messaggi.Last())
    End Sub

    <Fact>
    Public Sub DeleteOneAndAllFavourites()
        Dim f As Form1 = Avvia(Preferito("A", 1, 1) & Preferito("B", 2, 2) & Preferito("C", 3, 3))
        f.TabControl1.SelectedIndex = 4
        ' Row 1 is "B"; deleting it leaves A and C in order and removes B from the local file.
        f.FavPosGrid.CurrentCell = New DataGridCell(1, 0)
        Clicca(f.MenuItem36)
        Assert.Equal("A@1,1;C@3,3", Preferiti(f))
        Assert.DoesNotContain("1B ", IO.File.ReadAllText("Valtalinloc.dat"))
        Clicca(f.MenuItem32)
        Assert.Equal("", Preferiti(f))
        ' Deleting all favourites leaves one line in the local file.
        Assert.Single(IO.File.ReadAllLines("Valtalinloc.dat"))
    End Sub

End Class
