Imports System.Math
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Dichiarazione variabili"

#End Region

#Region "FUNZIONI MAPPA"
    'Funzione che disegna la MAPPA con:
    '1) rosa dei venti
    '2) dischetto in area
    '3) dischetti di amici
    Private Sub Map_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Map.Paint

        Dim cFont As New Font("Arial", 8, FontStyle.Regular) 'Font Per scrivere i nomi

        Dim itm As System.Int32

        Dim aBrushZ As New SolidBrush(Color.Black)
        Dim aBrushG As New SolidBrush(Color.Gray)

        Dim grd As Double

        Dim posXu, posYu As Double

        'IQ
        Dim gri As New Pen(Color.Gray)
        Dim blu As New Pen(Color.Black)

        If UID <> "" Then 'Utente Loggato

            'Disegna Mappa
            Dim gi As Graphics = e.Graphics

            'IQ
            gi.DrawLine(gri, 0, 120, 240, 120) 'Orizzontale
            gi.DrawLine(gri, 120, 0, 120, 240) 'Verticale

            gi.DrawLine(gri, 123, 5, 160, 5) 'Scala
            gi.DrawLine(gri, 210, 5, 237, 5) 'Scala
            Dim sc As String
            Dim cal As Double
            ' cal is the search range (in the user's unit, pUmis) as an angle in radians, with
            ' SetPosizione.RaggioTerra (6368 km) as the earth radius. That angle is scaled to 120 px,
            ' half of the 240 px map. Example: pRange 10 km gives cal ≈ 0.00157 rad, and a user
            ' 0.045° ahead lands 60 px from the centre.
            If pUmis = "M" Then
                sc = pRange.ToString("F") & "mi"
                cal = ((pRange * 1.609) / SetPosizione.RaggioTerra)
            Else
                sc = pRange.ToString("F") & "km"
                cal = (pRange / SetPosizione.RaggioTerra)
            End If
            gi.DrawString(sc, cFont, aBrushG, 165, 0)

            'IQ
            grd = -1 * pDirez * PI / 180

            lafreccia(gi, blu, grd)

            ' IQ
            'Per ogni riga nella tabella pMap
            'I Dischetti degli amici
            '(paragone analogico, sistema polare -> cartesiano)

            Dim trlat, trlon As Double
            Dim px As Double
            Dim py As Double
            Dim nome As String

            For itm = 1 To pMap.Rows.Count
                nome = pMap.Rows(itm - 1).Item(1)
                trlat = pMap.Rows(itm - 1).Item(4) - pLAT
                trlon = pMap.Rows(itm - 1).Item(5) - pLON
                trlat = trlat * PI / 180
                trlon = trlon * PI / 180

                ' Rotates the north/east offset by grd, so px is the part along the heading and py
                ' the part to its right.
                px = (-1 * trlon * Sin(grd)) + (trlat * Cos(grd))
                py = (trlon * Cos(grd)) + (trlat * Sin(grd))

                ' Screen y grows downward, so the forward part is subtracted from the centre row
                ' 120.
                posXu = 120 + ((py * 120) / cal)
                posYu = 120 - ((px * 120) / cal)

                gi.DrawRectangle(blu, CInt(posXu), CInt(posYu), 2, 2)
                gi.DrawString(nome, cFont, aBrushZ, CSng(posXu + 2), CSng(posYu + 2))

            Next itm


            If PrefInArea Then
                'Future posizioni svolte in zona
                Dim trlat2, trlon2 As Double
                Dim px2 As Double
                Dim py2 As Double
                Dim prendonome As String

                For itm = 1 To pFaPos.Rows.Count
                    prendonome = pFaPos.Rows(itm - 1).Item(0)
                    trlat2 = pFaPos.Rows(itm - 1).Item(1) - pLAT
                    trlon2 = pFaPos.Rows(itm - 1).Item(2) - pLON
                    trlat2 = trlat2 * PI / 180
                    trlon2 = trlon2 * PI / 180

                    px2 = (-1 * trlon2 * Sin(grd)) + (trlat2 * Cos(grd))
                    py2 = (trlon2 * Cos(grd)) + (trlat2 * Sin(grd))

                    posXu = 120 + ((py2 * 120) / cal)
                    posYu = 120 - ((px2 * 120) / cal)

                    gi.DrawRectangle(blu, CInt(posXu), CInt(posYu), 2, 2)
                    gi.DrawString(prendonome, cFont, aBrushZ, CSng(posXu + 2), CSng(posYu + 2))

                Next itm
            End If

            If FutInArea Then
                'Le mie posizioni future in zona
                For itm = 1 To pFutPos.Rows.Count
                    trlat = (pFutPos.Rows(itm - 1).Item(2) - pLAT) * PI / 180
                    trlon = (pFutPos.Rows(itm - 1).Item(3) - pLON) * PI / 180
                    px = (-1 * trlon * Sin(grd)) + (trlat * Cos(grd))
                    py = (trlon * Cos(grd)) + (trlat * Sin(grd))
                    posXu = 120 + ((py * 120) / cal)
                    posYu = 120 - ((px * 120) / cal)
                    gi.DrawRectangle(blu, CInt(posXu), CInt(posYu), 2, 2)
                    gi.DrawString(CStr(pFutPos.Rows(itm - 1).Item(0)), cFont, aBrushZ, CSng(posXu + 2), CSng(posYu + 2))
                Next itm
            End If

        End If

        ' These objects are created on every paint, so they are freed on every paint, even when
        ' UID is empty and nothing was drawn.
        gri.Dispose()
        blu.Dispose()

        cFont.Dispose()
        aBrushZ.Dispose()
        aBrushG.Dispose()
    End Sub

    ' ''' "Disegna" rosa venti in mappa
    Public Sub lafreccia(ByRef gi As Graphics, ByRef lapenna As Pen, ByVal rotazione As Double) 'Rosa venti

        ' The passed angle is replaced by one recomputed from pDirez, the same value Map_Paint
        ' computes.
        rotazione = -1 * pDirez * PI / 180
        Dim punta1x As Double = 0 'Punta superiore
        Dim punta1y As Double = -10

        Dim punta2x As Double = 5 'Destra
        Dim punta2y As Double = 10

        Dim puntaminx As Double = 0 'Meno superiore
        Dim puntaminy As Double = 7

        Dim punta3x As Double = -5 'Sinistra
        Dim punta3y As Double = 10

        ' With pDirez 90 the tip (0,-10) ends at (0,10), so the arrow points left, to north when
        ' facing east.
        convdir(punta1x, punta1y, rotazione)
        convdir(punta2x, punta2y, rotazione)
        convdir(puntaminx, puntaminy, rotazione)
        convdir(punta3x, punta3y, rotazione)

        gi.DrawLine(lapenna, CInt(punta1x), CInt(punta1y), CInt(punta2x), CInt(punta2y))
        gi.DrawLine(lapenna, CInt(punta2x), CInt(punta2y), CInt(puntaminx), CInt(puntaminy))
        gi.DrawLine(lapenna, CInt(puntaminx), CInt(puntaminy), CInt(punta3x), CInt(punta3y))
        gi.DrawLine(lapenna, CInt(punta3x), CInt(punta3y), CInt(punta1x), CInt(punta1y))

    End Sub

    ' '''Funzione che fa "girare" il pezzetto di mappa per roteare in base alla 'direzione' impostata, 
    ' '''Questa e' funzione e' semplicemente "copiata" ed adattata dalle librerie vbspin3d.dll.
    Public Sub convdir(ByRef trlat As Double, _
                       ByRef trlon As Double, _
                       ByVal trdir As Double) 'Funzione disegno RED (radar)

        Dim old1 As Double

        ' The first argument is rotated as x and the second as y, then both are shifted by 10.
        ' old1 keeps the original x because trlat is overwritten before trlon needs it.
        old1 = trlat

        trlat = 10 - trlon * Sin(trdir) + trlat * Cos(trdir)
        trlon = 10 + trlon * Cos(trdir) + old1 * Sin(trdir)

    End Sub

#End Region

#Region "FUNZIONI UTILI"
    '****************************************************** USER PROFILE
    Public Sub ProfiloUtente()

        UsrProfID = ""
        Dim f4 As New Profile
        f4.ShowDialog()
        f4.Dispose()


    End Sub

#End Region

End Class
