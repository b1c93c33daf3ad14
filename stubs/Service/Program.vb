' Starts the service replacement on 127.0.0.1 with the port and versions of App.config.
Imports System.Configuration

Module Program
    Sub Main()
        Dim s As New Servizio With {
            .VersioneCorrente = ConfigurationManager.AppSettings("CurrentVersion"),
            .VersioneMinima = ConfigurationManager.AppSettings("MinCompatibleVersion")}
        s.Avvia(CInt(ConfigurationManager.AppSettings("Port")))
        Console.WriteLine("Valtalin service replacement listening on 127.0.0.1:" & ConfigurationManager.AppSettings("Port"))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
