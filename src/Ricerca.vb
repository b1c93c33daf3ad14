''' <summary>
''' Searches for users and acts on them from a results grid. A quick or advanced search sends
''' criteria to Form1.MG_SRV.S_RicercaUtenti, which returns one string of fixed-width 104-character
''' records. EsegueRic cuts that string into rows of the pRes table and rebinds the grid to it. The
''' context-menu Popup handler reads the current row into the l* fields, and each menu handler then
''' uses those fields, so the handlers depend on Popup having run for that row. After each Form1
''' action, the handler writes the new flag back into the grid cell, so the next Popup sets the menu
''' from the changed row without a new search.
''' </summary>
Public Class Ricerca

    Public Sub New()
        MyBase.New()

        ' The table and its columns must exist before InitializeComponent, because the grid is
        ' bound to pRes right after it. Column order matters: ContextMNU_Popup and the menu
        ' handlers reach cells by index 0, 4, 5, 6 and 7.
        pRes = pDatiRic.Tables.Add("Results")
        pResIntID = pRes.Columns.Add("IntID", System.Type.GetType("System.String"))
        pResID = pRes.Columns.Add("ID", System.Type.GetType("System.String"))
        pResCitta = pRes.Columns.Add("Town", System.Type.GetType("System.String"))
        pResStato = pRes.Columns.Add("Country", System.Type.GetType("System.String"))
        pResConnSt = pRes.Columns.Add("Conn", System.Type.GetType("System.String"))
        pResRelTyp = pRes.Columns.Add("Rel", System.Type.GetType("System.String"))
        pResMyAuth = pRes.Columns.Add("MyAuth", System.Type.GetType("System.String"))
        pResBlock = pRes.Columns.Add("Blocked", System.Type.GetType("System.String"))

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Bound from the start: under Mono an unbound DataGrid that loses the focus fails.
        ResultGrid.DataSource = New DataView(pRes) With {.AllowNew = False}
    End Sub

    Dim pDatiRic As New DataSet("DatiRic")
    Dim pRes As DataTable
    Dim pResIntID As DataColumn, pResID As DataColumn, pResCitta As DataColumn, pResStato As DataColumn, pResConnSt As DataColumn, pResRelTyp As DataColumn, pResMyAuth As DataColumn, pResBlock As DataColumn
    Dim pResRec As DataRow
    Dim lUsID, lConnSt, lRelTyp, lMyAuth, lBlocked As String

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

    Private Sub FindBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindBTN.Click
        Call EsegueRic(1)
    End Sub

    Private Sub AdvFindBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdvFindBTN.Click
        Call EsegueRic(2)
    End Sub

    Private Sub EsegueRic(ByVal Tipo As Byte)
        Dim pRicCallMe, pRicAuth As String
        ' Record width is 10+30+30+30+1+1+1+1 = 104, matching the Mid offsets used below.
        Dim lLunghezzaStringaEL As Byte = 104, xRespRic As String
        Dim lRecord As String

        'svuoto il dataset dei risultati della ricerca
        ' Unbound while it changes, as Form1.CambiaLista does.
        Call Form1.Slega(ResultGrid)
        pRes.Clear()

        ' Quick search fills only the second argument, with UserID. Advanced search leaves it
        ' empty and fills the ID, name, country, town and flag positions instead.
        If Tipo = 1 Then
            'eseguo una ricerca veloce
            Form1.MG_SRV.S_RicercaUtenti(Form1.pSession, UserID.Text, "", "", "", "", 0, "", "", "", "", "", "", "", "", "", "", "", "", "", xRespRic)
        Else
            'eseguo una ricerca con criteri
            If CallMeUsers.Checked = True Then
                ' A checked CallMeUsers sends "3", and otherwise nothing. The auth flag is always
                ' sent as "S" or "N".
                pRicCallMe = "3"
            Else
                pRicCallMe = ""
            End If
            If AuthUsers.Checked = True Then
                pRicAuth = "S"
            Else
                pRicAuth = "N"
            End If
            Form1.MG_SRV.S_RicercaUtenti(Form1.pSession, "", AdvUserID.Text, FullName.Text, "", Country.Text, 0, "", "", "", "", Town.Text, "", "", "", "", "", pRicCallMe, pRicAuth, "", xRespRic)
        End If

        'leggo tutti i risultati della ricerca
        Do While Len(Trim(xRespRic)) > 0
            ' The last record may be shorter than 104 characters, so Mid returns what remains and
            ' any field starting past the end comes back empty.
            lRecord = Mid(xRespRic, 1, lLunghezzaStringaEL)

            pResRec = pRes.NewRow
            ' Fields are at characters 1-10, 11-40, 41-70 and 71-100, followed by four
            ' one-character flags at 101 to 104.
            pResRec.Item(pResIntID) = Trim(Mid(lRecord, 1, 10))
            pResRec.Item(pResID) = Trim(Mid(lRecord, 11, 30))
            pResRec.Item(pResCitta) = Trim(Mid(lRecord, 41, 30))
            pResRec.Item(pResStato) = Trim(Mid(lRecord, 71, 30))
            pResRec.Item(pResConnSt) = Trim(Mid(lRecord, 101, 1))
            pResRec.Item(pResRelTyp) = Trim(Mid(lRecord, 102, 1))
            pResRec.Item(pResMyAuth) = Trim(Mid(lRecord, 103, 1))
            pResRec.Item(pResBlock) = Trim(Mid(lRecord, 104, 1))
            pRes.Rows.Add(pResRec)

            'preparo il record successivo
            If Len(xRespRic) > lLunghezzaStringaEL Then
                ' This drops the record just read. With 208 characters, Mid(x, 105, 104) leaves
                ' the second record. A remainder made only of spaces ends the loop.
                xRespRic = Mid(xRespRic, lLunghezzaStringaEL + 1, Len(xRespRic) - lLunghezzaStringaEL)
            Else
                xRespRic = ""
            End If
        Loop

        ResultGrid.DataSource = New DataView(pRes) With {.AllowNew = False}
        ' Switches to the third tab so the results are shown.
        TabCRic.SelectedIndex = 2

    End Sub

    Private Sub ContextMNU_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        For Each lVoce As MenuItem In ContextMenu1.MenuItems
            ' With no rows, every item is disabled and the handler exits before reading
            ' CurrentCell.
            lVoce.Enabled = (pRes.Rows.Count > 0)
        Next
        If pRes.Rows.Count = 0 Then Exit Sub
        ' Column 0 is IntID, not ID, so lUsID holds the internal ID. Columns 4 to 7 are Conn, Rel,
        ' MyAuth and Blocked.
        lUsID = ResultGrid(ResultGrid.CurrentCell.RowNumber, 0)
        lConnSt = ResultGrid(ResultGrid.CurrentCell.RowNumber, 4)
        lRelTyp = ResultGrid(ResultGrid.CurrentCell.RowNumber, 5)
        lMyAuth = ResultGrid(ResultGrid.CurrentCell.RowNumber, 6)
        lBlocked = ResultGrid(ResultGrid.CurrentCell.RowNumber, 7)
        ' A blank relation allows adding the contact. Any relation allows removing it instead.
        If Trim(lRelTyp) = "" Then
            MenuItem5.Enabled = True
            MenuItem2.Enabled = False
        Else
            MenuItem5.Enabled = False
            MenuItem2.Enabled = True
        End If
        'GESTIONE DELL'ABILITAZIONE ALLA RICHIESTA DI AUTORIZZAZIONE A ESSERE CONTATTATO
        If Trim(lRelTyp) = "" Or lRelTyp = "N" Then
            MenuItem6.Enabled = True
        Else
            MenuItem6.Enabled = False
        End If

        'GESTIONE DEL BLOCCO/SBLOCCO UTENTE
        If lBlocked = "S" Then
            MenuItem7.Enabled = False
            MenuItem8.Enabled = True
        Else
            MenuItem7.Enabled = True
            MenuItem8.Enabled = False
        End If

    End Sub

    ' As in Form1: no plain keys for an empty grid.
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' A True result from Form1.TastoPerGrigliaVuota consumes the key before the base class
        ' sees it.
        If Form1.TastoPerGrigliaVuota(msg, keyData) Then Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        MessageBox.Show(lUsID, Form1.APPNAME)
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Call Form1.AggiungiUnContatto(lUsID, lRelTyp)
        ' Rel "N" makes the next Popup offer removal and an authorization request instead of
        ' adding.
        lRelTyp = "N"
        ResultGrid(ResultGrid.CurrentCell.RowNumber, 5) = lRelTyp
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Call Form1.RichiediAutorizzazione(lUsID, lRelTyp)
        ' Rel "R" disables a further authorization request on the next Popup.
        lRelTyp = "R"
        ResultGrid(ResultGrid.CurrentCell.RowNumber, 5) = lRelTyp
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Call Form1.RimuoviUtenteDaContatti(lUsID, lRelTyp)
        ' A blank Rel restores the add option on the next Popup.
        lRelTyp = ""
        ResultGrid(ResultGrid.CurrentCell.RowNumber, 5) = lRelTyp
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        ' Passes 1 to block here and 0 to unblock in MenuItem8. The "S"/"N" written back is the
        ' value Popup tests.
        Call Form1.BloccaSbloccaQuestoUtente(lUsID, 1)
        lBlocked = "S"
        ResultGrid(ResultGrid.CurrentCell.RowNumber, 7) = lBlocked
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        Call Form1.BloccaSbloccaQuestoUtente(lUsID, 0)
        lBlocked = "N"
        ResultGrid(ResultGrid.CurrentCell.RowNumber, 7) = lBlocked
    End Sub
End Class
