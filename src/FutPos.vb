' Dialog that edits either the home position or a future position, with the mode taken from
' Form1.fupHoF when it is built: 0 is home, 2 reloads the saved future position and its times, 3
' copies the coordinates of a position in range, and any other non-zero value sets no field
' values. OkBTN_Click runs only while Form1.SRVconnect is 1, even for the home position. It
' validates latitude and longitude, then stores home coordinates in Form1 directly. A future
' position is turned into date and time strings plus a bounding box, sent to the server, and then
' copied back into Form1's fup fields.
Partial Public Class FutPos

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		If Form1.fupHoF = 0 Then 'Impostazione casa

			' Home mode hides both date fields and their labels, and OkBTN_Click reads no dates in
			' this mode.
			Me.Text = "Home Position"
			StrtLBL.Visible = False
			EndLBL.Visible = False
			DtStart.Visible = False
			DtEnd.Visible = False
			HomeLBL.Visible = True
			FutPosLBL.Visible = False
			LAT.Text = Form1.HomeLat
			LON.Text = Form1.HomeLon

		Else 'Impostazione Futura

			Me.Text = "Future position"
			StrtLBL.Visible = True
			EndLBL.Visible = True
			DtStart.Visible = True
			DtEnd.Visible = True
			HomeLBL.Visible = False
			FutPosLBL.Visible = True

			If Form1.fupHoF = 2 Then

				DtStart.Text = Form1.fupStartTime
				' A Nothing end time means the saved position has no end, so the end box starts
				' empty, and OkBTN_Click sends that as the all-zero end date.
				If Form1.fupEndTime = Nothing Then
					DtEnd.Text = ""
				Else
					DtEnd.Text = Form1.fupEndTime
				End If

				LAT.Text = Form1.fupLAT
				LON.Text = Form1.fupLON
			ElseIf Form1.fupHoF = 3 Then 'Position in range
				LAT.Text = Form1.fpLAT
				LON.Text = Form1.fpLON

			End If

		End If

	End Sub
    ''' <summary>
    ''' In the shown code, pSetPos is used only for its Intorno neighbourhood calculation.
    ''' </summary>
    Dim pSetPos As New SetPosizione
#Region "Salva future Posizioni"
    Private Sub OkBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkBTN.Click
        Dim stDateTime As DateTime
        Dim enDateTime As DateTime
        Dim Rslt As Byte
        Dim stTime, stDate As String
        Dim enTime, enDate As String
        Dim minLAT, minLON, maxLAT, maxLON As Double
        Dim lalat, lallon As Double
        'Salva le coordinate future.

        If Form1.SRVconnect = 1 Then 'Se siamo connessi al server

            ' Both fields must be numeric before CDbl runs, otherwise the conversion would throw.
            If Not IsNumeric(LAT.Text) Or Not IsNumeric(LON.Text) Then
                MessageBox.Show("Latitude and longitude must be numbers")
                Exit Sub
            End If
            lalat = CDbl(LAT.Text)
            lallon = CDbl(LON.Text)

            If lalat < -90 Or lalat > 90 Then
                ' errore
                MessageBox.Show("Latidude must be in range -90 to +90")
            ElseIf lallon < -180 Or lallon > 180 Then
                ' errore
                MessageBox.Show("Longitude must be in range -180 to +180")
            Else
                ' Home mode stores the coordinates in Form1 and returns OK without calling the
                ' server.
                If Form1.fupHoF = 0 Then
                    ' Se EDIT HomePosition

                    Form1.HomeLat = lalat
                    Form1.HomeLon = lallon

                    Me.DialogResult = DialogResult.OK
                    Exit Sub
                Else

                    ' The text converts implicitly to DateTime. An empty or unparsable start
                    ' throws, and the catch substitutes the all-zero date that is rejected below.
                    ' Example: day 5, month 3, hour 9, minute 7 give stDate beginning 0503 and
                    ' stTime 0907.
                    Try
                        stDateTime = DtStart.Text
                        stDate = stDateTime.Day.ToString.PadLeft(2, "0")

                        stDate = stDate & stDateTime.Month.ToString.PadLeft(2, "0")
                        stDate = stDate & stDateTime.Year.ToString.PadLeft(4, "0")

                        stTime = stDateTime.Hour.ToString.PadLeft(2, "0") & stDateTime.Minute.ToString.PadLeft(2, "0")

                    Catch
                        stDate = "00000000"
                        stTime = "0000"
                    End Try

                    If stDate = "00000000" Then
                        MessageBox.Show("You MUST specify a start date/time for your future position", Form1.APPNAME, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    ' An empty end is allowed and sent as 00000000 and 0000. An unparsable end
                    ' falls back to the same zeros.
                    If DtEnd.Text = "" Then
                        enDate = "00000000"
                        enTime = "0000"
                    Else
                        Try
                            enDateTime = DtEnd.Text
                            enDate = enDateTime.Day.ToString.PadLeft(2, "0")
                            enDate = enDate & enDateTime.Month.ToString.PadLeft(2, "0")
                            enDate = enDate & enDateTime.Year.ToString.PadLeft(4, "0")
                            enTime = enDateTime.Hour.ToString.PadLeft(2, "0") & enDateTime.Minute.ToString.PadLeft(2, "0")

                        Catch
                            enDate = "00000000"
                            enTime = "0000"
                        End Try

                    End If

                    ' A zero distance is replaced by 20 before Intorno builds the min/max latitude
                    ' and longitude box, and the new value stays in Form1.pDista.
                    If Form1.pDista = 0 Then Form1.pDista = 20 'scema numero completamente arbitrario!!!
                    'BEGIN CALCOLO INTORNO
                    pSetPos.Intorno(lalat, lallon, Form1.pDista, maxLAT, minLAT, maxLON, minLON)


                    ' Form1's fields change only after the web call returns. If the call throws,
                    ' the previous future position stays in Form1 and the dialog stays open.
                    Try
                        Form1.MG_SRV.S_ScrivePosPreviste(Form1.pSession, stDate, stTime, enDate, enTime, _
                                                   lalat, lallon, maxLAT, minLAT, maxLON, minLON, Rslt) 'aggiorno

                        MessageBox.Show("Server updated", Form1.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        Form1.fupLAT = lalat
                        Form1.fupLON = lallon
                        ' If the end was empty or unparsable, enDateTime keeps its default value,
                        ' which the constructor later treats as Nothing and shows as an empty end
                        ' box.
                        Form1.fupStartTime = stDateTime
                        Form1.fupEndTime = enDateTime
                        ' fupAdded is set only when adding (fupHoF 1), not when editing.
                        If Form1.fupHoF = 1 Then
                            Form1.fupAdded = 1
                        End If
                        Me.Close()
                    Catch
                        MessageBox.Show("Server busy, try later", Form1.APPNAME, MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
                    End Try

                End If 'FupHoF = 0
            End If 'valori Lat Lon
        Else
            ' Without a server connection nothing is validated or saved, including the home
            ' position.
            Form1.NoConnSRV()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Closes without saving anything.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

End Class
