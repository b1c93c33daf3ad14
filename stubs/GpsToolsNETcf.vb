' Stand-in for the GpsToolsNETcf GPS receiver library, with just the members that Gps.vb uses.
' The receiver is a device: a text file of NMEA sentences (its path the setting GpsNmeaFile)
' stands in for the COM port, and the newest valid $GPGGA sentence in it is the current fix.
' License is the library's licence check: it refuses every key.
Imports System.Globalization
Imports System.IO

Namespace Global.GpsToolsNETcf

    Public Class License
        Public Property LicenseKey As String
            Get
                Return Nothing
            End Get
            Set(ByVal value As String)
                Throw New System.ComponentModel.LicenseException(GetType(License), Me, "GPS library licence key refused")
            End Set
        End Property
    End Class

    Public Class NmeaParser
        Public NoEvents As Boolean
        Public ComPort As Integer
        Public BaudRate As Integer
        Public PortEnabled As Boolean

        ' The port's file, read once from this domain's own configuration file, which Mono's web
        ' service client can take the place of in ConfigurationManager.AppSettings.
        Private Shared ReadOnly Porta As System.Configuration.KeyValueConfigurationElement =
            System.Configuration.ConfigurationManager.OpenMappedExeConfiguration(
                New System.Configuration.ExeConfigurationFileMap With {.ExeConfigFilename = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile},
                System.Configuration.ConfigurationUserLevel.None).AppSettings.Settings("GpsNmeaFile")

        ' The newest fix read from the port; Nothing while the port is closed or has no valid fix.
        Public Function GetGpsFix(ByVal Age As Integer, ByVal Quality As Integer) As GpsFix
            Dim path As String = If(Porta Is Nothing, Nothing, Porta.Value)
            If Not PortEnabled OrElse String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then Return Nothing
            Dim lines() As String = File.ReadAllLines(path)
            For i As Integer = lines.Length - 1 To 0 Step -1
                Dim pos As Position = LeggiGGA(lines(i).Trim())
                If pos IsNot Nothing Then Return New GpsFix With {.Position = pos}
            Next
            Return Nothing
        End Function

        ' $GPGGA,time,ddmm.mmmm,N|S,dddmm.mmmm,E|W,quality,...*checksum
        Private Shared Function LeggiGGA(ByVal line As String) As Position
            If Not line.StartsWith("$GPGGA,") Then Return Nothing
            Dim star As Integer = line.IndexOf("*"c)
            If star > 0 Then
                Dim sum As Integer = 0
                For Each c As Char In line.Substring(1, star - 1)
                    sum = sum Xor AscW(c)
                Next
                If Not String.Equals(sum.ToString("X2"), line.Substring(star + 1), StringComparison.OrdinalIgnoreCase) Then Return Nothing
                line = line.Substring(0, star)
            End If
            Dim f() As String = line.Split(","c)
            If f.Length < 7 OrElse f(6) = "" OrElse f(6) = "0" OrElse f(2) = "" OrElse f(4) = "" Then Return Nothing
            Dim lat As Double = Gradi(f(2), 2) * If(f(3) = "S", -1, 1)
            Dim lon As Double = Gradi(f(4), 3) * If(f(5) = "W", -1, 1)
            Return New Position With {.LatitudeRads = lat * Math.PI / 180, .LongitudeRads = lon * Math.PI / 180}
        End Function

        Private Shared Function Gradi(ByVal value As String, ByVal degreeDigits As Integer) As Double
            Return Integer.Parse(value.Substring(0, degreeDigits), CultureInfo.InvariantCulture) +
                Double.Parse(value.Substring(degreeDigits), CultureInfo.InvariantCulture) / 60
        End Function
    End Class

    Public Class GpsFix
        Implements IDisposable
        Public Position As Position
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Position
        Implements IDisposable
        Public LatitudeRads As Double
        Public LongitudeRads As Double
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
