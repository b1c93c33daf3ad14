Imports System.Math

''' <summary>
''' Sends my position to the service and computes the box of a distance around a point.
''' </summary>
Public Class SetPosizione

    ' Earth radius in km, the one the Map uses.
    Friend Const RaggioTerra As Double = 6368

    ''' <summary>
    ''' The box of dist (in the user's unit, Form1.pUmis: K km, M miles) around lat/lon, in degrees.
    ''' </summary>
    Public Sub Intorno(ByVal lat As Double, ByVal lon As Double, ByVal dist As Double, ByRef maxLAT As Double, ByRef minLAT As Double, ByRef maxLON As Double, ByRef minLON As Double)
        Dim km As Double = dist
        If Form1.pUmis = "M" Then km = dist * 1.609
        Dim dLat As Double = km / RaggioTerra * 180 / PI
        Dim dLon As Double = 180
        If Abs(Cos(lat * PI / 180)) > 0.000001 Then dLon = Min(180, dLat / Abs(Cos(lat * PI / 180)))
        maxLAT = Min(90, lat + dLat)
        minLAT = Max(-90, lat - dLat)
        maxLON = lon + dLon
        minLON = lon - dLon
    End Sub

    ''' <summary>
    ''' Sends my status, position and position type (G GPS, M manual, F future) with the box of
    ''' pRange around me; answers the service's OUT_OK.
    ''' </summary>
    Public Function InviaPosizione(ByVal Status As String, ByVal Lat As Double, ByVal Lon As Double, ByVal Tipo As String) As Byte
        Dim maxLAT, minLAT, maxLON, minLON As Double
        Dim lOk As Byte
        Intorno(Lat, Lon, Form1.pRange, maxLAT, minLAT, maxLON, minLON)
        Form1.MG_SRV.S_UpdPos(Form1.pSession, Status, Lat, Lon, Tipo, maxLAT, maxLON, minLAT, minLON, lOk)
        Return lOk
    End Function

End Class
