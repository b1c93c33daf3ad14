' Test bench: the service replacement, Form1 as Sub Main builds it, and answers to its dialogs.
Imports System.Configuration
Imports System.Reflection
Imports Valtalin.org.valtalin.service

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Banco
    Public ReadOnly Property Url As String
        Get
            Return ConfigurationManager.OpenExeConfiguration(GetType(Banco).Assembly.Location).AppSettings.Settings("ServiceUrl").Value
        End Get
    End Property
    Private Servizio As ValtalinService.Servizio
    Private Principale As Form1
    Private WithEvents Orologio As Timer
    ' The text of each message box shown, and what to do with the next dialogs.
    Public Messaggi As New List(Of String)
    Public Azioni As New Queue(Of Action(Of Form))

    ''' <summary>A fresh working folder (with this local file), then Form1 shown, as Sub Main runs it.</summary>
    Public Function Avvia(Optional ByVal FileLocale As String = Nothing) As Form1
        Proxy()
        If Principale IsNot Nothing Then
            ' A form's timers outlive it: the last form's GPS timer must not tick into this test.
            Principale.SetGPSPos.Enabled = False
            Principale.Dispose()
            Orologio.Dispose()
        End If
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        If FileLocale IsNot Nothing Then IO.File.WriteAllText("Valtalinloc.dat", FileLocale)
        Messaggi.Clear()
        Azioni.Clear()
        Form1.UID = "" : Form1.pSession = "" : Form1.GPSautoposition = 0 : Form1.PrefInArea = False : Form1.FutInArea = False : Form1.pDirez = 0
        Orologio = New Timer With {.Interval = 50}
        Orologio.Start()
        Form1.MG_SRV.Url = Url
        Principale = New Form1()
        Principale.Show()
        Application.DoEvents()
        Return Principale
    End Function

    Private Sub Orologio_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Orologio.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f Is Principale OrElse Not f.Visible OrElse f.Tag = "visto" Then Continue For
            f.Tag = "visto"
            If f.GetType().Name = "MessageBoxForm" Then Messaggi.Add(f.Text & ": " & TestoMessaggio(f))
            ' Run after this tick, so that a dialog the action opens gets its own ticks.
            Dim azione As Action(Of Form) = If(Azioni.Count > 0, Azioni.Dequeue(), If(f.GetType().Name = "MessageBoxForm", Premi("OK"), Sub(x) x.Close()))
            f.BeginInvoke(azione, f)
        Next
    End Sub

    Private Function TestoMessaggio(ByVal f As Form) As String
        Dim testi = From c In f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                    Where c.FieldType Is GetType(String) Select CStr(c.GetValue(f))
        Return String.Join(" ", testi.Where(Function(t) t <> "" And t <> f.Text))
    End Function

    ''' <summary>Clicks the button of a message box with this text (or its first one).</summary>
    Public Function Premi(ByVal Testo As String) As Action(Of Form)
        Return Sub(f)
                   Dim b = Controlli(f).OfType(Of Button)().ToList()
                   Clicca(If(b.FirstOrDefault(Function(x) x.Text.Replace("&", "") = Testo), b(0)))
               End Sub
    End Function

    ''' <summary>Answers an open or save file dialog with this path.</summary>
    Public Function Scegli(ByVal Percorso As String) As Action(Of Form)
        Return Sub(f)
                   Controlli(f).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = Percorso
                   Clicca(Controlli(f).OfType(Of Button)().First(Function(b) b.Text = "Save" Or b.Text = "Open"))
               End Sub
    End Function

    ''' <summary>Types this text in an input box and presses OK.</summary>
    Public Function Scrivi(ByVal Testo As String) As Action(Of Form)
        Return Sub(f)
                   Controlli(f).OfType(Of TextBox)().First().Text = Testo
                   Premi("OK")(f)
               End Sub
    End Function

    ''' <summary>Types this name in the RenCNT form and presses Ok.</summary>
    Public Function Rinomina(ByVal Nome As String) As Action(Of Form)
        Return Sub(r As RenCNT)
                   r.NewDexCNT.Text = Nome
                   Clicca(r.BTNOk)
               End Sub
    End Function

    Public Function Controlli(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Controlli(x)))
    End Function

    ''' <summary>Raises the Click of a button or menu item as a user's click does.</summary>
    Public Sub Clicca(ByVal o As Object)
        o.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Runs a private handler of a form.</summary>
    Public Sub Esegui(ByVal f As Object, ByVal Nome As String)
        f.GetType().GetMethod(Nome, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Logs in through the Login tab.</summary>
    Public Sub Accedi(ByVal f As Form1, ByVal Id As String, Optional ByVal Pwd As String = "pw")
        f.UserID.Text = Id
        f.LaPWD.Text = Pwd
        Clicca(f.LoginBTN)
    End Sub

    ''' <summary>Another user, made through the service replacement: logged in, at lat/lon. Answers its session.</summary>
    Public Function AltroUtente(ByVal Id As String, ByVal Lat As Double, ByVal Lon As Double, Optional ByVal Status As String = "1", Optional ByVal Tipo As String = "M") As String
        Dim sid As String, ok As Byte
        Dim p As Valtalin.org.valtalin.service.Valtalin = Proxy()
        p.S_Login(Id, "pw", sid, 0, 0, "", "")
        p.S_UpdPos(sid, Status, Lat, Lon, Tipo, 0, 0, 0, 0, ok)
        Return sid
    End Function

    ''' <summary>A service proxy of the tests' own, for what another user does; the service replacement started once.</summary>
    Public Function Proxy() As Valtalin.org.valtalin.service.Valtalin
        If Servizio Is Nothing Then
            Servizio = New ValtalinService.Servizio()
            Servizio.Avvia(New Uri(Url).Port)
        End If
        Return New Valtalin.org.valtalin.service.Valtalin With {.Url = Url}
    End Function

    ''' <summary>The internal ID of a user, as a search by the logged-in user finds it.</summary>
    Public Function IntID(ByVal Id As String, Optional ByVal Sid As String = Nothing) As String
        Dim dati As String
        Proxy().S_RicercaUtenti(If(Sid, Form1.pSession), Id, "", "", "", "", 0, "", "", "", "", "", "", "", "", "", "", "", "", "", dati)
        Return Trim(Mid(dati, 1, 10))
    End Function

    ''' <summary>What the Map tab draws.</summary>
    Public Function Mappa(ByVal f As Form1) As Drawing.Bitmap
        Dim bmp As New Drawing.Bitmap(f.Map.Width, f.Map.Height)
        f.Map.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, bmp.Width, bmp.Height))
        Return bmp
    End Function

    ''' <summary>How many black pixels the Map tab draws.</summary>
    Public Function Neri(ByVal f As Form1) As Integer
        Dim bmp As Drawing.Bitmap = Mappa(f)
        Dim n As Integer = 0
        For x As Integer = 0 To bmp.Width - 1
            For y As Integer = 0 To bmp.Height - 1
                If bmp.GetPixel(x, y).R < 60 Then n += 1
            Next
        Next
        Return n
    End Function

    ''' <summary>The record of a user in the Neighborhood answer that the session sid gets.</summary>
    Public Function Vicino(ByVal Sid As String, ByVal Id As String) As String
        Dim dati As String
        Proxy().S_MainQuery(Sid, dati, "", "")
        For i As Integer = 1 To Len(dati) Step 91
            If Trim(Mid(dati, i + 10, 30)) = Id Then Return Mid(dati, i, 91)
        Next
        Return ""
    End Function

    ''' <summary>A favourite position as a line of the local file.</summary>
    Public Function Preferito(ByVal Dex As String, ByVal Lat As Double, ByVal Lon As Double) As String
        Return "1" & Dex.PadRight(30) & CStr(Lat).PadRight(12) & CStr(Lon).PadRight(12) & vbCrLf
    End Function

    Public Function Nuovo(ByVal Prefisso As String) As String
        Return Prefisso & Guid.NewGuid().ToString("N").Substring(0, 6)
    End Function
End Module
