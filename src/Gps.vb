' Reads positions from an NMEA GPS on a serial port through GpsToolsNETcf. StartGPS must run
' before LeggiPos or StopGPS, because it creates ObjGps. LeggiPos polls for a fix and returns
' degrees plus a 1/0 success flag.
Option Explicit On 
Imports System.Math
Imports System.Web.Services
Imports System.Web.Services.Protocols

Public Class Gps


    Public ObjGps As GpsToolsNETcf.NmeaParser

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub StartGPS()

        'GPS License Intialization
        Dim gl As GpsToolsNETcf.License = New GpsToolsNETcf.License() 'constructor
        gl.LicenseKey = "YOUR-GPSTOOLS-LICENSE-KEY" 'LicenseKey property 
        'GPS  Object Initialization
        ObjGps = New GpsToolsNETcf.NmeaParser

        'GPS Parameter Setup
        ObjGps.NoEvents = True
        ' The library reads 0 here as COM1 and as its default baud rate.
        ObjGps.ComPort = 0  'Com1
        ObjGps.BaudRate = 0 'Default baud
        ObjGps.PortEnabled = True 'Format
    End Sub

    Public Sub StopGPS()
        ObjGps.PortEnabled = False

    End Sub

    Public Sub LeggiPos(ByRef latit As Double, ByRef longit As Double, ByRef Risult As Byte)
        Try
            Dim objgpsFix As GpsToolsNETcf.GpsFix
            Dim objCoord As GpsToolsNETcf.Position

            ' If there is no fix or an exception occurs, latit and longit are left unchanged and
            ' Risult is 0.
            objgpsFix = ObjGps.GetGpsFix(0, 2)

            If IsNothing(objgpsFix) Then 'non va bene
                Risult = 0
            Else
                objCoord = objgpsFix.Position


                ' The library gives radians, so they are converted to degrees; for example, 0.7854
                ' rad becomes about 45.0.
                latit = objCoord.LatitudeRads * 180 / PI
                longit = objCoord.LongitudeRads * 180 / PI

                objgpsFix.Dispose()
                objCoord.Dispose()
                Risult = 1
            End If

        Catch ex As Exception
            Risult = 0
        End Try


    End Sub

End Class
