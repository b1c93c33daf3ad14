Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '>>>> localdata

    '>>>>>>> Tabelle dati locali
    '>>>>>>>> Le iounterfacce per la costruzione delle tabelle
    '>>>>>>>> I record delle tabelle

    '>>> APPLICATION NAME
    '>>>> SERVER


    Private Sub LeggiOpzioni()
        '>> mi connetto al server, leggo e aggiorno le opzioni
        Dim lMessaggio As String
        ' These locals receive the option values from the server call below and are read only
        ' after it returns.
        Dim lUmis As String
        Dim lRange As Double
        Dim lDisconnUsr As String
        Dim lGpsPos As String
        Dim lManualPos As String
        Dim lFuturePos As String
        Dim lFriendsUsr As String
        Dim lUnknownUsr As String
        ' The server status code: 1 means the options arrived and are shown, and any other value
        ' takes the reset-to-default branch.
        Dim lIdeMesg As Byte

        ' Only a connection state of 1 contacts the server; otherwise the option controls stay as
        ' they are and only the not-connected warning appears.
        If SRVconnect = 1 Then
            ' The order of arguments matters: the unknown-users flag comes before the friends flag
            ' here, unlike the order in which the check boxes are set below.
            MG_SRV.S_LeggeOpzioni(pSession, lUmis, lRange, lDisconnUsr, lUnknownUsr, lFriendsUsr, lGpsPos, lManualPos, lFuturePos, lIdeMesg)

            Select Case lIdeMesg
                Case 1
                    ' Only "K" selects kilometres; any other code, including an empty string,
                    ' selects miles.
                    If lUmis = "K" Then
                        OPZMeasUnit.SelectedItem = "Km"
                    Else
                        OPZMeasUnit.SelectedItem = "Miles"
                    End If

                    ' The range is shown as text in the current culture, so 200 becomes "200" and
                    ' 12.5 may become "12,5" on an Italian system.
                    Me.OPZMaxRangeScan.Text = CStr(lRange)

                    ' Each flag below follows the same rule: only "N" clears the box, and any
                    ' other value, such as "S" or an empty string, checks it.
                    If lDisconnUsr = "N" Then
                        OpzDisconnUSR.CheckState = CheckState.Unchecked
                    Else
                        OpzDisconnUSR.CheckState = CheckState.Checked
                    End If

                    If lUnknownUsr = "N" Then
                        OpzUnknUSR.CheckState = CheckState.Unchecked
                    Else
                        OpzUnknUSR.CheckState = CheckState.Checked
                    End If

                    If lFriendsUsr = "N" Then
                        OpzFriendsUSR.CheckState = CheckState.Unchecked
                    Else
                        OpzFriendsUSR.CheckState = CheckState.Checked
                    End If

                    If lGpsPos = "N" Then
                        OpzGPSpos.CheckState = CheckState.Unchecked
                    Else
                        OpzGPSpos.CheckState = CheckState.Checked
                    End If

                    If lManualPos = "N" Then
                        OpzMANpos.CheckState = CheckState.Unchecked
                    Else
                        OpzMANpos.CheckState = CheckState.Checked
                    End If

                    If lFuturePos = "N" Then
                        OpzFUTpos.CheckState = CheckState.Unchecked
                    Else
                        OpzFUTpos.CheckState = CheckState.Checked
                    End If

                    'Aggiorno le variabili globali
                    Aggiorna_Global_opzioni(lUmis, lRange)

                ' On a non-1 status the defaults are Km, range 200 and every box checked. pUmis
                ' and pRange are set directly here instead of through Aggiorna_Global_opzioni,
                ' with the same result.
                Case Else
                    lMessaggio = "Server busy, your local preferences has been resetted to default"
                    MessageBox.Show(lMessaggio, APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.OPZMeasUnit.SelectedItem = "Km"
                    Me.pUmis = "K"
                    Me.pRange = 200
                    Me.OPZMaxRangeScan.Text = CStr(Me.pRange)
                    Me.OpzDisconnUSR.CheckState = CheckState.Checked
                    Me.OpzUnknUSR.CheckState = CheckState.Checked
                    Me.OpzFriendsUSR.CheckState = CheckState.Checked
                    Me.OpzGPSpos.CheckState = CheckState.Checked
                    Me.OpzMANpos.CheckState = CheckState.Checked
                    Me.OpzFUTpos.CheckState = CheckState.Checked
            End Select
        Else
            ' NoConnSRV only shows a message, so the options keep whatever the controls already
            ' held.
            Call NoConnSRV()
        End If
    End Sub

    ''' <summary>
    ''' Copies the unit code and range into the form fields pUmis and pRange without checking them,
    ''' so a unit other than "K" is stored as it came.
    ''' </summary>
    Private Sub Aggiorna_Global_opzioni(ByVal MeasUnit As String, ByVal MaxRange As Double)
        'Procedura che carica i dati delle opzioni da server e aggiorna l'area globale
        Me.pUmis = MeasUnit
        Me.pRange = MaxRange
    End Sub

    ''' <summary>
    ''' Sends the logout for the current session. The returned status is not examined, so only an
    ''' exception from the call produces a message.
    ''' </summary>
    Private Sub EseguiLogout()
        Dim lIdeMesg As Byte
        If SRVconnect = 1 Then
            ' Only the server call is guarded; a failure shows "Server busy" and the method
            ' returns normally.
            Try
                Me.MG_SRV.S_Logout(pSession, lIdeMesg)
            Catch
                MessageBox.Show("Server busy, try later", Me.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            Call NoConnSRV()
        End If
    End Sub

    ''' <summary>
    ''' Tab handler that does all its work only after login (UID not empty). Contacts (index 3) and
    ''' future positions (index 5) are queried once each, on the first visit. The favourites tab
    ''' (index 4) is tracked so its data is saved when the user leaves it.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        '>>> Legge i contatti se e solo se è stato connesso
        If UID <> "" Then
            ' pContacts1st is set only after execContactsQuery returns, so a later visit to tab 3
            ' does not query again until the flag is reset.
            If TabControl1.SelectedIndex = 3 And pContacts1st = 0 Then
                Call execContactsQuery()
                pContacts1st = 1
            End If


            ' This is the same one-time pattern as the contacts tab, using pFutPos1st.
            If TabControl1.SelectedIndex = 5 And pFutPos1st = 0 Then
                Call execFutPosQuery()
                pFutPos1st = 1
            End If

            ' pFavPosExit is 1 while the favourites tab is shown. For example, moving from tab 2
            ' to tab 4 sets it to 1, and moving from tab 4 to tab 0 then writes the local file and
            ' sets it back to 0.
            If (TabControl1.SelectedIndex = 4 And pFavPosExit = 0) Then  'Vive un posizioni preferite
                'Si sta entrando in favPosizioni. Non si fa nullaq
                pFavPosExit = 1
            Else
                ' The save happens only on leaving tab 4 while logged in, because this whole block
                ' is skipped when UID is empty.
                If pFavPosExit = 1 Then  'se sto abbandonando la tabella pos preferite--> scarico il file
                    Call WriteLocalData()
                    pFavPosExit = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the map grid as the last grid clicked, so SetCurrUserCTXmenuData writes the user
    ''' data back into this grid.
    ''' </summary>
    Private Sub MapGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MapGrid.Click
        pCTRLxCTXmenu = "M"
    End Sub
    ''' <summary>
    ''' Records the contacts grid as the last grid clicked, for SetCurrUserCTXmenuData.
    ''' </summary>
    Private Sub ContactsGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContactsGrid.Click
        pCTRLxCTXmenu = "C"
    End Sub

    ''' <summary>
    ''' Builds the column layout of the map grid. A DataGrid applies a table style only to a bound
    ''' table whose name equals MappingName, so "Map" must match the name of the table shown in
    ''' MapGrid.
    ''' </summary>
    Private Sub FRM_mappa()
        'Struttura della griglia della mappa
        Dim lTableStyleMAP As New DataGridTableStyle()

        lTableStyleMAP.MappingName = "Map"

        Dim lColumnPRIMARY As New DataGridTextBoxColumn()
        lColumnPRIMARY.MappingName = "InternalID"
        lColumnPRIMARY.HeaderText = ""
        ' A width of 0 hides the key column while keeping it bound and first in the column order.
        lColumnPRIMARY.Width = 0
        lTableStyleMAP.GridColumnStyles.Add(lColumnPRIMARY)


        ' The remaining widths are in pixels. The one-letter headers get 11 pixels, and the
        ' coordinates get 45.
        Dim lColumnUser As New DataGridTextBoxColumn()
        lColumnUser.MappingName = "ID"
        lColumnUser.HeaderText = "User"
        lColumnUser.Width = 40
        lTableStyleMAP.GridColumnStyles.Add(lColumnUser)

        Dim lColumnREL As New DataGridTextBoxColumn()
        lColumnREL.MappingName = "Rel"
        lColumnREL.HeaderText = "R"
        lColumnREL.Width = 11
        lTableStyleMAP.GridColumnStyles.Add(lColumnREL)

        Dim lColumnC As New DataGridTextBoxColumn()
        lColumnC.MappingName = "Conn"
        lColumnC.HeaderText = "C"
        lColumnC.Width = 11
        lTableStyleMAP.GridColumnStyles.Add(lColumnC)

        Dim lColumnLAT As New DataGridTextBoxColumn()
        lColumnLAT.MappingName = "LAT"
        lColumnLAT.HeaderText = "LAT"
        lColumnLAT.Width = 45
        lTableStyleMAP.GridColumnStyles.Add(lColumnLAT)

        Dim lColumnLON As New DataGridTextBoxColumn()
        lColumnLON.MappingName = "LON"
        lColumnLON.HeaderText = "LON"
        lColumnLON.Width = 45
        lTableStyleMAP.GridColumnStyles.Add(lColumnLON)

        Dim lColumnT As New DataGridTextBoxColumn()
        lColumnT.MappingName = "Type"
        lColumnT.HeaderText = "T"
        lColumnT.Width = 11
        lTableStyleMAP.GridColumnStyles.Add(lColumnT)

        Dim lColumnDist As New DataGridTextBoxColumn()
        lColumnDist.MappingName = "Dist"
        lColumnDist.HeaderText = "Dist"
        lColumnDist.Width = 30
        lTableStyleMAP.GridColumnStyles.Add(lColumnDist)

        Dim lColumnDir As New DataGridTextBoxColumn()
        lColumnDir.MappingName = "Dir"
        lColumnDir.HeaderText = "Dir"
        lColumnDir.Width = 15
        lTableStyleMAP.GridColumnStyles.Add(lColumnDir)

        'Aggiungo il tableSTYLE al controllo GRID
        MapGrid.TableStyles.Add(lTableStyleMAP)
    End Sub

    ''' <summary>
    ''' Gives the contacts grid the same nine columns, headers and widths as the map grid, applied
    ''' to a table named "Contacts".
    ''' </summary>
    Private Sub FRM_contatti()
        'Struttura della griglia dei contatti
        Dim lTableStyleCONT As New DataGridTableStyle()
        lTableStyleCONT.MappingName = "Contacts"

        Dim lColumnPRIMARY As New DataGridTextBoxColumn()
        lColumnPRIMARY.MappingName = "InternalID"
        lColumnPRIMARY.HeaderText = ""
        lColumnPRIMARY.Width = 0
        lTableStyleCONT.GridColumnStyles.Add(lColumnPRIMARY)

        Dim lColumnUser As New DataGridTextBoxColumn()
        lColumnUser.MappingName = "ID"
        lColumnUser.HeaderText = "User"
        lColumnUser.Width = 40
        lTableStyleCONT.GridColumnStyles.Add(lColumnUser)

        Dim lColumnREL As New DataGridTextBoxColumn()
        lColumnREL.MappingName = "Rel"
        lColumnREL.HeaderText = "R"
        lColumnREL.Width = 11
        lTableStyleCONT.GridColumnStyles.Add(lColumnREL)

        Dim lColumnC As New DataGridTextBoxColumn()
        lColumnC.MappingName = "Conn"
        lColumnC.HeaderText = "C"
        lColumnC.Width = 11
        lTableStyleCONT.GridColumnStyles.Add(lColumnC)

        Dim lColumnLAT As New DataGridTextBoxColumn()
        lColumnLAT.MappingName = "LAT"
        lColumnLAT.HeaderText = "LAT"
        lColumnLAT.Width = 45
        lTableStyleCONT.GridColumnStyles.Add(lColumnLAT)

        Dim lColumnLON As New DataGridTextBoxColumn()
        lColumnLON.MappingName = "LON"
        lColumnLON.HeaderText = "LON"
        lColumnLON.Width = 45
        lTableStyleCONT.GridColumnStyles.Add(lColumnLON)

        Dim lColumnT As New DataGridTextBoxColumn()
        lColumnT.MappingName = "Type"
        lColumnT.HeaderText = "T"
        lColumnT.Width = 11
        lTableStyleCONT.GridColumnStyles.Add(lColumnT)

        Dim lColumnDist As New DataGridTextBoxColumn()
        lColumnDist.MappingName = "Dist"
        lColumnDist.HeaderText = "Dist"
        lColumnDist.Width = 30
        lTableStyleCONT.GridColumnStyles.Add(lColumnDist)

        Dim lColumnDir As New DataGridTextBoxColumn()
        lColumnDir.MappingName = "Dir"
        lColumnDir.HeaderText = "Dir"
        lColumnDir.Width = 15
        lTableStyleCONT.GridColumnStyles.Add(lColumnDir)

        'Aggiungo il tableSTYLE al controllo GRID
        ContactsGrid.TableStyles.Add(lTableStyleCONT)
    End Sub


    ''' <summary>
    ''' Loads the local file of fixed-width text lines written by WriteLocalData. The first
    ''' character is the record type. Type "0" holds the user ID in columns 2 to 11 and the
    ''' protected password from column 12 onward. Type "1" holds a 30-character description, then
    ''' latitude and longitude in 12 characters each.
    ''' </summary>
    Private Sub ReadLocalData()
        'Lettura del file dei dati locali dell'utente
        Dim lInputLine As String
        Dim lDex As String
        Dim lLat As Double
        Dim lLon As Double
        Dim SI As IO.StreamReader
        Dim fnf As IO.FileNotFoundException

        ' pDatiLocal is emptied before reading; favourites read from the file are added to pFaPos
        ' through AddFavPos.
        pDatiLocal.Clear()

        Try
            SI = New IO.StreamReader(LocDataName)
            ' At end of file ReadLine returns Nothing. That matches neither case below, and the
            ' Until test then ends the loop.
            Do
                lInputLine = SI.ReadLine()
                'Lettura della prima riga: CODICE U/P

                Select Case Mid(lInputLine, 1, 1)
                    Case "0" 'User/password
                        ' The user ID is the 10 characters after the type code, trimmed, so
                        ' padding added by WriteLocalData is removed.
                        Me.UserID.Text = Trim(Mid(lInputLine, 2, 10))
                        ' PasswordInChiaro decodes the protected form and also accepts an older
                        ' plain 10-character password.
                        Me.LaPWD.Text = PasswordInChiaro(Mid(lInputLine, 12))
                        ' Autologin is checked only when both the user ID and the password turn
                        ' out non-empty.
                        If Me.UserID.Text <> "" And Me.LaPWD.Text <> "" Then
                            Autologin.CheckState = CheckState.Checked
                        End If
                    Case "1" 'Luogo preferito
                        ' Example: "1" + "Home" padded to 30 + "45.12345" padded to 12 + "9.12345"
                        ' padded to 12 gives description "Home", latitude 45.12345 and longitude
                        ' 9.12345.
                        lDex = Trim(Mid(lInputLine, 2, 30))
                        ' CDbl parses in the current culture, matching the CStr formatting used
                        ' when the file was written on the same system.
                        lLat = CDbl(Mid(lInputLine, 32, 12))
                        lLon = CDbl(Mid(lInputLine, 44, 12))
                        Call AddFavPos(lDex, lLat, lLon)
                End Select

            Loop Until lInputLine Is Nothing

        Catch fnf
            'SuppongoChe mi metto anche la riga 0 sullo schermo di setup
        Catch
            ' A missing file is ignored silently by the catch above. Any other failure, such as a
            ' non-numeric coordinate, ends reading here, and favourites added before that line
            ' remain.
            MessageBox.Show("Local data can not be read:" & LocDataName, Me.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The reader is closed on every path, including after an error.
            If SI IsNot Nothing Then SI.Close()
        End Try
        ' The grid is rebound to a view with AllowNew off, so rows enter only through AddFavPos.
        Me.FavPosGrid.DataSource = New DataView(pFaPos) With {.AllowNew = False}
    End Sub

    ''' <summary>
    ''' Rewrites the whole local file. Line "0" is taken from autlogUID and autlogPWD, not from the
    ''' text boxes. Then one line "1" follows for each favourite, taken from the favourites grid
    ''' cells by row and column.
    ''' </summary>
    Private Sub WriteLocalData()
        'Scrittura del file dei dati locali dell'utente
        Dim lOutputLine As String
        Dim c As Integer = 0
        Dim SO As IO.StreamWriter

        Try
            SO = New IO.StreamWriter(LocDataName)
            ' Example: an ID of "abc" becomes "0abc" followed by 7 spaces, so the protected
            ' password always starts at column 12, where ReadLocalData looks for it.
            lOutputLine = "0" & Me.autlogUID.PadRight(10) & PasswordCifrata(Me.autlogPWD)
            SO.WriteLine(lOutputLine)

            ' Row c-1 of the grid supplies description, latitude and longitude from columns 0, 1
            ' and 2. The description is cut to 30 characters and padded, and each coordinate is
            ' padded to 12.
            For c = 1 To pFaPos.Rows.Count
                lOutputLine = "1" & Mid(CStr(Me.FavPosGrid.Item(c - 1, 0)), 1, 30).PadRight(30) & CStr(Me.FavPosGrid.Item(c - 1, 1)).PadRight(12) & CStr(Me.FavPosGrid.Item(c - 1, 2)).PadRight(12)
                SO.WriteLine(lOutputLine)
            Next
        Catch ex As Exception
            ' A failure leaves the file partly written, because lines are written one at a time.
            MessageBox.Show("Local data can not be written:" & LocDataName, Me.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The writer is closed on every path, which also flushes the lines already written.
            If SO IsNot Nothing Then SO.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Encrypts with Windows DPAPI under the current user scope, so only the same Windows account
    ''' can decrypt it. Base64 keeps the result on one text line that ReadLine can read back.
    ''' </summary>
    Private Shared Function PasswordCifrata(ByVal Pwd As String) As String
        'La password salvata, cifrata per questo utente della macchina (DPAPI), in Base64
        Return Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(Pwd), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
    End Function

    ''' <summary>
    ''' Reverses PasswordCifrata. If the field is not valid Base64 or cannot be decrypted, the
    ''' exception is caught and the field is treated as an older plain password.
    ''' </summary>
    Private Shared Function PasswordInChiaro(ByVal Campo As String) As String
        Try
            Return System.Text.Encoding.UTF8.GetString(System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(Campo), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
        Catch
            'Un file scritto prima della cifratura ha la password in chiaro, su 10 caratteri
            Return Trim(Mid(Campo, 1, 10))
        End Try
    End Function

    ''' <summary>
    ''' Imports favourites from a binary file chosen by the user. Each record starts with a type
    ''' byte. Types 2 and 3 continue with a 32-bit record length, longitude and latitude as 32-bit
    ''' integers in units of 1/100000 degree, and then the description. Every imported point goes
    ''' through AddFavPos, and the list is saved at the end.
    ''' </summary>
    Private Sub ReadPOIFile()
        Dim lLat As Double
        Dim lLon As Double

        Dim ofile As OpenFileDialog = New OpenFileDialog()
        Dim inputStream As IO.FileStream
        Dim downstream As IO.BinaryReader
        Dim recTyp As Integer    'Tipo di record PDB : 2 Rubrica, 3 TomTom Favorites
        Dim TotIns As Integer    'Totale inserimenti fatti
        Dim dlen As Integer      'Lunghezza delle registrazioni del file della rubrica
        Dim DexFile As String    'Array stringa che si ottiene scorrendo il record stesso del POI nella struttura dati a caratteri
        Dim DexLength As Byte    'Lunghezza effettiva della descrizione del POI
        Dim StrChar As String    'Carattere da inserire nell'array DEX

        If ofile.ShowDialog() = DialogResult.OK Then
            Try
                inputStream = New IO.FileStream(ofile.FileName, IO.FileMode.Open)
                ' Code page 1252 reads one byte per character, so the character counts used below
                ' equal byte counts in the record-length arithmetic.
                downstream = New IO.BinaryReader(inputStream, System.Text.Encoding.GetEncoding(1252))
                TotIns = 0
                downstream.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                While downstream.BaseStream.Position < downstream.BaseStream.Length
                    ' The type byte is read first, and the select then decides how many further
                    ' bytes belong to the record.
                    recTyp = downstream.ReadByte()
                    Select Case recTyp
                        ' Type 0 records are read past using their 16-bit length and are not
                        ' imported.
                        Case 0 'Icone: non caricate
                            dlen = downstream.ReadInt16()
                            DexFile = New String(downstream.ReadChars((dlen - 5)))
                        Case 1 'Categorie(solo favorites)
                            ' Type 1 records are skipped as a fixed 20 bytes.
                            downstream.ReadBytes(20)
                        Case 2 'Favorites (doppia stringa)
                            TotIns = TotIns + 1
                            dlen = downstream.ReadInt32()
                            ' Coordinates are scaled down by 100000. For example, 4512345 becomes
                            ' 45.12345.
                            lLon = downstream.ReadInt32 / 100000
                            lLat = downstream.ReadInt32 / 100000
                            ' The description fills the rest of the record after the 13 header
                            ' bytes (1 type, 4 length, 4 longitude, 4 latitude). For example, dlen
                            ' = 17 gives a 4-character description.
                            DexFile = New String(downstream.ReadChars(dlen - 13))
                            Call AddFavPos(DexFile, lLat, lLon)
                        Case 3 'Rubrica (stringa semplice)
                            TotIns = TotIns + 1
                            dlen = downstream.ReadInt32()
                            lLon = downstream.ReadInt32() / 100000
                            lLat = downstream.ReadInt32() / 100000
                            DexFile = ""
                            DexLength = 0
                            ' The type 3 description ends at a NUL, at end of stream (empty read)
                            ' or after 200 characters. DexLength also counts the terminating
                            ' character.
                            Do
                                StrChar = New String(downstream.ReadChars(1))
                                DexLength = DexLength + 1
                                If StrChar <> "" And StrChar <> ChrW(0) Then
                                    DexFile = DexFile & StrChar
                                Else
                                    Exit Do
                                End If
                            Loop Until DexLength >= 200

                            ' Skips whatever is left of the record. For example, with dlen = 20
                            ' and "ABC" plus a NUL, DexLength is 4, so 3 bytes are skipped and the
                            ' next read lands on the next type byte.
                            downstream.ReadBytes(dlen - DexLength - 13)
                            Call AddFavPos(DexFile, lLat, lLon)
                        ' An unrecognised type byte ends the import with the count. Reaching the
                        ' end of the stream ends the loop without this message.
                        Case Else
                            MessageBox.Show(Str(TotIns) & " POI added to your favorite positions", Me.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit While
                    End Select
                End While
            Catch fnf As System.IO.FileNotFoundException
                MessageBox.Show("POI file does not exist:", Me.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch
                MessageBox.Show("POI file can not be read:", Me.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Both the reader and the file are closed on every path.
                If downstream IsNot Nothing Then downstream.Close()
                If inputStream IsNot Nothing Then inputStream.Close()
            End Try
            ' The grid is rebound and the file saved even after a read error, so points added
            ' before the error are kept.
            Me.FavPosGrid.DataSource = New DataView(pFaPos) With {.AllowNew = False}
            Call WriteLocalData()
        End If
    End Sub

    ''' <summary>
    ''' Exports every favourite as a type 2 record in the layout ReadPOIFile reads: type byte 2,
    ''' 32-bit length, longitude, latitude, then the description without a terminator.
    ''' </summary>
    Private Sub WritePOIFile()
        Dim lDex As String
        Dim rec_index As Integer
        Dim char_index As Integer
        Dim rec_len As Integer
        Dim char_ As Char
        Dim clat As Integer
        Dim clon As Integer

        'DICHIARAZIONE VARIABILI CHE CONCATENANO LE DIVERSE COMPONENTI DEL DATABASE DEX
        Dim ofile As SaveFileDialog = New SaveFileDialog()
        Dim outputStream As IO.FileStream
        Dim downstream As IO.BinaryWriter

        If ofile.ShowDialog() = DialogResult.OK Then
            Try
                outputStream = New IO.FileStream(ofile.FileName, IO.FileMode.Create)
                'Una descrizione scritta un byte per carattere (Windows-1252), come conta rec_len
                downstream = New IO.BinaryWriter(outputStream, System.Text.Encoding.GetEncoding(1252))
                For rec_index = 1 To pFaPos.Rows.Count
                    ' The description is cut to 30 characters and trimmed before its length is
                    ' counted.
                    lDex = Trim(Mid(CStr(Me.FavPosGrid.Item(rec_index - 1, 0)), 1, 30))
                    ' The record length counts the 13 header bytes plus one byte per character.
                    ' For example, "Home" gives 17, and reading it back yields dlen - 13 = 4
                    ' characters.
                    rec_len = 13 + Len(lDex)

                    ' This reverses the import scaling. For example, 45.123456 times 100000 is
                    ' 4512345.6, and CInt rounds it to 4512346.
                    clat = CInt(CDec(Me.FavPosGrid.Item(rec_index - 1, 1) * 100000))
                    clon = CInt(CDec(Me.FavPosGrid.Item(rec_index - 1, 2) * 100000))

                    downstream.Write(CByte(2)) 'MENTRE PER LA RUBRICA LO STATUS DOVREBBE ESSERE 2 E NON 3 ERRORE CORRETTO 29-07-2006

                    ' BinaryWriter writes each Integer as 4 little-endian bytes, matching the
                    ' ReadInt32 calls in ReadPOIFile.
                    downstream.Write(rec_len)
                    downstream.Write(clon)
                    downstream.Write(clat)
                    For char_index = 1 To Len(lDex)
                        ' Each character is written through the 1252 encoding as one byte, so the
                        ' bytes written agree with rec_len.
                        char_ = lDex.Chars(char_index - 1)
                        'NB: quando si carica il database RUBRICA KB dexchar si deve fermare a 200. questo deve essere conntrollato eliminando gli spazi iniziali e finali
                        downstream.Write(char_)
                    Next char_index
                Next rec_index
            Catch e As Exception
                MessageBox.Show("Local data can not be written:" & ofile.FileName, Me.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If downstream IsNot Nothing Then downstream.Close()
                If outputStream IsNot Nothing Then outputStream.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills the shared row field pFaPoRec with description, latitude and longitude, using the
    ''' column keys pFaPoDex, pFaPoLAT and pFaPoLON. The row is added inside a delegate handed to
    ''' CambiaLista together with the grid.
    ''' </summary>
    Private Sub AddFavPos(ByVal Dex As String, ByVal Lat As Double, ByVal Lon As Double)
        'Aggiunge una POSIZIONE PREFERITA alla GRIGLIA dei preferiti
        pFaPoRec = pFaPos.NewRow()
        pFaPoRec(pFaPoDex) = Dex
        pFaPoRec(pFaPoLAT) = Lat
        pFaPoRec(pFaPoLON) = Lon

        Call CambiaLista(FavPosGrid, Sub() pFaPos.Rows.Add(pFaPoRec))
    End Sub

    ''' <summary>
    ''' Sends a contact request, with both flags "N", only when the caller passes an empty relation
    ''' type. Any non-empty type shows the already-in-list message instead.
    ''' </summary>
    Public Shared Sub AggiungiUnContatto(ByVal UsID As String, ByVal UsRelTyp As String)
        Dim lIdeMesg As Byte
        If SRVconnect = 1 Then
            If UsRelTyp = "" Then
                MG_SRV.S_CreaRichCont(pSession, UsID, "N", "N", lIdeMesg)
            Else
                MessageBox.Show("This user is already in your contact list", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            Call NoConnSRV()
        End If
    End Sub

    ''' <summary>
    ''' The relation type is passed ByRef. "R" and "C" only produce messages. For any other value,
    ''' Yes sends "B", No sends "N", Cancel sends nothing, and after sending the caller's value
    ''' becomes "R".
    ''' </summary>
    Public Shared Sub RichiediAutorizzazione(ByVal UsID As String, ByRef UsRelTyp As String)
        Dim lMsgRet As DialogResult
        Dim lNewAut As String
        Dim lIdeMesg As Byte
        ' Unlike the other server calls, this test treats any nonzero SRVconnect as connected.
        If SRVconnect Then
            If UsRelTyp <> "R" And UsRelTyp <> "C" Then
                lMsgRet = MessageBox.Show("You are requesting authorization to see this user position. Will you also permit that this user can see your position?", APPNAME, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                lNewAut = ""
                If lMsgRet = DialogResult.Yes Then
                    lNewAut = "B"
                ElseIf lMsgRet = DialogResult.No Then
                    lNewAut = "N"
                End If

                If lNewAut <> "" Then
                    MG_SRV.S_CreaRichCont(pSession, UsID, "R", lNewAut, lIdeMesg)
                    UsRelTyp = "R"
                End If
            Else
                If UsRelTyp = "R" Then
                    MessageBox.Show("Your request was already submitted, still waiting for user authorization", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf UsRelTyp = "C" Then
                    MessageBox.Show("This user has already authorized you", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Else
            Call NoConnSRV()
        End If
    End Sub

    ''' <summary>
    ''' Sends an update with codes "D" and "S" for the user when connected.
    ''' </summary>
    Public Shared Sub RimuoviUtenteDaContatti(ByVal UsID As String, ByVal UsRelTyp As String)
        Dim lIdeMesg As Byte
        If SRVconnect = 1 Then
            MG_SRV.S_AggiornaCont(pSession, UsID, "D", "S", lIdeMesg)
        Else
            Call NoConnSRV()
        End If
    End Sub

    ''' <summary>
    ''' Op = 1 sends authorisation "B" and status "S". Any other Op sends "S" and "N". The server
    ''' status 1 means success.
    ''' </summary>
    Public Shared Sub BloccaSbloccaQuestoUtente(ByVal UsID As String, ByVal Op As Byte)
        Dim lBlock As String
        Dim lNewAut As String
        Dim lMessag As String
        Dim lNewStat As String
        Dim lIdeMesg As Byte
        Dim lAzione As String

        If SRVconnect = 1 Then
            If Op = 1 Then  'blocco un utente
                lAzione = "blocked"
                lNewAut = "B"
                lNewStat = "S"
            Else
                lAzione = "unblocked"
                lNewAut = "S"
                lNewStat = "N"
            End If
            MG_SRV.S_AggiornaCont(pSession, UsID, lNewAut, lNewStat, lIdeMesg)

            If lIdeMesg = 1 Then
                lMessag = "User " & lAzione
                MessageBox.Show(lMessag, APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show("Server busy, retry later", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            Call NoConnSRV()
        End If
    End Sub

    ''' <summary>
    ''' Writes lUsID, lRelTyp and lConnST into columns 0, 2 and 3 of the current row of the grid
    ''' last clicked. Column 1 is left unchanged, and nothing happens if neither grid has been
    ''' clicked.
    ''' </summary>
    Private Sub SetCurrUserCTXmenuData()
        If pCTRLxCTXmenu = "M" Then
            MapGrid.Item(MapGrid.CurrentCell.RowNumber, 0) = Me.lUsID
            MapGrid.Item(MapGrid.CurrentCell.RowNumber, 2) = Me.lRelTyp
            MapGrid.Item(MapGrid.CurrentCell.RowNumber, 3) = Me.lConnST
        ElseIf pCTRLxCTXmenu = "C" Then
            ContactsGrid.Item(ContactsGrid.CurrentCell.RowNumber, 0) = Me.lUsID
            ContactsGrid.Item(ContactsGrid.CurrentCell.RowNumber, 2) = Me.lRelTyp
            ContactsGrid.Item(ContactsGrid.CurrentCell.RowNumber, 3) = Me.lConnST
        End If
    End Sub


    ''' <summary>
    ''' Shared so that the shared contact methods above can show the same not-connected message.
    ''' </summary>
    Public Shared Sub NoConnSRV()
        MessageBox.Show("Server not connected, please activate connection from START menu", APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
