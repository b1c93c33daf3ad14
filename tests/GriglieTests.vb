' The main window's grids: display lists, whose popups read a row only where there is one.
Public Class GriglieTests

    <Fact>
    Public Sub PopupsOfEmptyGridsLeaveTheirRowItemsDisabled()
        Dim ego As String = Nuovo("e")
        AltroUtente(ego, -75, -150)
        Dim f As Form1 = Avvia()
        Accedi(f, ego)
        Esegui(f, "FavPosCTX_Popup")
        Assert.False(f.MenuItem38.Enabled Or f.MenuItem36.Enabled)
        Assert.True(f.MenuItem32.Enabled)
        Esegui(f, "MapGrid_Click")
        Esegui(f, "ContextUser_Popup")
        Assert.True(f.ContextUser.MenuItems.Cast(Of MenuItem).All(Function(m) Not m.Enabled))
        AltroUtente(Nuovo("w"), -75, -150.1)
        AltroUtente(Nuovo("w"), -75, -150.2)
        Clicca(f.btnRefresh)
        f.MapGrid.CurrentCell = New DataGridCell(1, 0)
        Esegui(f, "ContextUser_Popup")
        Assert.Equal(CType(f.MapGrid.DataSource, DataTable).Rows(1)("ID"), Form1.fpDex)
        Assert.True(f.MenuItem24.Enabled And f.MenuItem26.Enabled)
        Using r As New Ricerca
            Esegui(r, "ContextMNU_Popup")
            Assert.False(r.ContextMenu1.MenuItems.Cast(Of MenuItem).Any(Function(m) m.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyGridTakesTheFocusAndKeysThenItsFirstRowsAndLosesItsLast()
        Dim f As Form1 = Avvia()
        Clicca(f.MenuItem14)
        f.FavPosGrid.Focus()
        Assert.True(f.FavPosGrid.ContainsFocus)
        For Each k As Keys In {Keys.Escape, Keys.Tab, Keys.Home, Keys.End, Keys.Right}
            f.FavPosGrid.PreProcessMessage(Message.Create(f.FavPosGrid.Handle, &H100, New IntPtr(k), IntPtr.Zero))
        Next
        For Each nome As String In {"A", "B"}
            Azioni.Enqueue(Rinomina(nome))
            Clicca(f.MenuItem15)
        Next
        f.FavPosGrid.CurrentCell = New DataGridCell(1, 0)
        Esegui(f, "FavPosCTX_Popup")
        Assert.Equal("B", Form1.fpDex)
        Clicca(f.MenuItem36)
        Esegui(f, "FavPosCTX_Popup")
        Assert.Equal("A", Form1.fpDex)
    End Sub

    <Fact>
    Public Sub MovingPastTheLastRowAddsNoRowAndTheMapStillDraws()
        Dim ego As String = Nuovo("e"), ok As Byte
        AltroUtente(ego, -76, -150)
        Dim f As Form1 = Avvia()
        Accedi(f, ego)
        Proxy().S_ScrivePosPreviste(Form1.pSession, "01012030", "0800", "00000000", "0000", -76.1, -150, 0, 0, 0, 0, ok)
        Clicca(f.MenuItem19)
        For Each c As DataGridCell In {New DataGridCell(1, 0), New DataGridCell(1, 1), New DataGridCell(0, 0)}
            f.FutGrid.CurrentCell = c
        Next
        Clicca(f.MenuItem43)
        Clicca(f.MenuItem44)
        Assert.Equal(1, CType(f.FutGrid.DataSource, DataTable).Rows.Count)
        Assert.True(Neri(f) > 0)
    End Sub

End Class
