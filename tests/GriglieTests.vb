' The main window's grids: display lists, whose popups read a row only where there is one.
Imports System.Reflection

Public Class GriglieTests

    ''' <summary>Presses the mouse on a row's header, as a user's click does.</summary>
    Private Sub PremiIntestazione(ByVal g As DataGrid, ByVal Riga As Integer)
        ' GetCellBounds gives the row's first cell; half the row-header width to its left and half
        ' the row height down is the middle of that row's header.
        Dim r As Drawing.Rectangle = g.GetCellBounds(Riga, 0)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.Left - g.RowHeaderWidth \ 2, r.Top + r.Height \ 2, 0)
        ' OnMouseDown is protected, so it is reached through reflection with the arguments a real
        ' press would carry; DoEvents then lets any messages the press posted run before the
        ' caller asserts.
        GetType(DataGrid).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {e})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub PopupsOfEmptyGridsLeaveTheirRowItemsDisabled()
        Dim ego As String = Nuovo("e")
        AltroUtente(ego, -75, -150)
        Dim f As Form1 = Avvia()
        Accedi(f, ego)
        Esegui(f, "FavPosCTX_Popup")
        ' With no favourites the row items stay disabled, while MenuItem32, which clears the whole
        ' list, stays enabled.
        Assert.False(f.MenuItem38.Enabled Or f.MenuItem36.Enabled)
        Assert.True(f.MenuItem32.Enabled)
        Esegui(f, "MapGrid_Click")
        Esegui(f, "ContextUser_Popup")
        ' The Neighborhood grid holds no other user yet, so every item of the user menu is
        ' disabled.
        Assert.True(f.ContextUser.MenuItems.Cast(Of MenuItem).All(Function(m) Not m.Enabled))
        ' Two users 0.1 and 0.2 degree west of me; after the refresh row 1 is selected and the
        ' popup must copy that row's ID into fpDex.
        AltroUtente(Nuovo("w"), -75, -150.1)
        AltroUtente(Nuovo("w"), -75, -150.2)
        Clicca(f.btnRefresh)
        f.MapGrid.CurrentCell = New DataGridCell(1, 0)
        Esegui(f, "ContextUser_Popup")
        Assert.Equal(CType(f.MapGrid.DataSource, DataTable).Rows(1)("ID"), Form1.fpDex)
        Assert.True(f.MenuItem24.Enabled And f.MenuItem26.Enabled)
        Using r As New Ricerca
            ' A fresh search dialog has run no search, so its result menu must offer nothing.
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
        ' Each key goes to the empty grid as a WM_KEYDOWN (&H100) message; the test needs these
        ' only to pass without an exception.
        For Each k As Keys In {Keys.Escape, Keys.Tab, Keys.Home, Keys.End, Keys.Right}
            f.FavPosGrid.PreProcessMessage(Message.Create(f.FavPosGrid.Handle, &H100, New IntPtr(k), IntPtr.Zero))
        Next
        For Each nome As String In {"A", "B"}
            Azioni.Enqueue(Rinomina(nome))
            Clicca(f.MenuItem15)
        Next
        ' After two favourites are added row 1 is "B"; deleting it leaves "A" as the only row, and
        ' the next popup must read that one.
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
        ' Row 1 lies past the single future position; moving there and back must not leave an
        ' extra row, which is checked after the map is drawn.
        For Each c As DataGridCell In {New DataGridCell(1, 0), New DataGridCell(1, 1), New DataGridCell(0, 0)}
            f.FutGrid.CurrentCell = c
        Next
        Clicca(f.MenuItem43)
        Clicca(f.MenuItem44)
        Assert.Equal(1, CType(f.FutGrid.DataSource, DataTable).Rows.Count)
        Assert.True(Neri(f) > 0)
    End Sub

    <Fact>
    Public Sub AFavouriteSelectedByItsHeaderThenDeletedLeavesNoSelectionBehind()
        Dim f As Form1 = Avvia(Preferito("One", 1, 1) & Preferito("Two", 2, 2))
        Clicca(f.MenuItem14)
        ' Row 1 is selected by its header and then deleted; the later header press on row 0 must
        ' make row 0 current with no leftover selection in the way.
        PremiIntestazione(f.FavPosGrid, 1)
        Assert.True(f.FavPosGrid.IsSelected(1))
        Esegui(f, "FavPosCTX_Popup")
        Clicca(f.MenuItem36)
        PremiIntestazione(f.FavPosGrid, 0)
        Assert.Equal(0, f.FavPosGrid.CurrentRowIndex)
    End Sub

    <Fact>
    Public Sub AResultSelectedByItsHeaderThenDroppedByANewSearchLeavesNoSelectionBehind()
        Dim prefisso As String = Nuovo("s"), primo As String = prefisso & "a"
        AltroUtente(primo, 0, 0)
        AltroUtente(prefisso & "b", 0, 0)
        Dim f As Form1 = Avvia()
        Accedi(f, Nuovo("r"))
        Dim scelto As Boolean, corrente As Integer = -1
        Azioni.Enqueue(Sub(r As Ricerca)
                           Try
                               r.UserID.Text = prefisso
                               Clicca(r.FindBTN)
                               ' The second search, for the full name, keeps one row and drops the
                               ' row selected before; pressing row 0's header must then make it
                               ' current.
                               PremiIntestazione(r.ResultGrid, 1)
                               scelto = r.ResultGrid.IsSelected(1)
                               r.UserID.Text = primo
                               Clicca(r.FindBTN)
                               PremiIntestazione(r.ResultGrid, 0)
                               corrente = r.ResultGrid.CurrentRowIndex
                           Finally
                               r.Close()
                           End Try
                       End Sub)
        Clicca(f.MenuItem17)
        Assert.True(scelto)
        Assert.Equal(0, corrente)
    End Sub

End Class
