''' <summary>
''' Sets Form1.MG_SRV's URL from the ServiceUrl app setting, then runs Form1.
''' </summary>
Module Program
    Sub Main()
        Form1.MG_SRV.Url = System.Configuration.ConfigurationManager.AppSettings("ServiceUrl")
        Application.Run(New Form1())
    End Sub
End Module
