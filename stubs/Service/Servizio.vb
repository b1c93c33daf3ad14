' Replacement for the Valtalin web service, which can't be had: it serves the SOAP calls of the
' proxy src/org/valtalin/service/Valtalin.vb (rpc/encoded) on 127.0.0.1, dispatching on the name
' of the element inside the SOAP body, and keeps users, sessions, positions, relations, options,
' profiles and future positions in memory. Codes and fixed-width answers: shared/PROTOCOL.md.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Xml

Public Class Utente
    Public IntID, ID, Pwd As String
    Public Sid As String = ""
    Public Status As String = "0"
    Public Tipo As String = "M"
    Public Lat, Lon As Double
    ' unit, range, disconnected, unknown, friends, GPS, manual, future users shown
    Public Opzioni() As String = {"K", "200", "S", "S", "S", "S", "S", "S"}
    ' name, birth date, town, country/prov., nation, home, office, mobile, Skype, Messenger, home page, public
    Public Profilo() As String = {"", "", "", "", "", "", "", "", "", "", "", "N"}
    ' my contacts by internal ID: relation (N, R, C) and the name I gave them
    Public Rel As New Dictionary(Of String, String)
    Public Nomi As New Dictionary(Of String, String)
    Public Bloccati As New HashSet(Of String)
    ' requests to see my position by requester's internal ID: B bidirectional, N not
    Public Richieste As New Dictionary(Of String, String)
    ' positions contacts sent me: sender, description, lat, lon
    Public Inviate As New List(Of String())
    ' future positions: start date, start time, end date, end time, lat, lon
    Public Future As New List(Of String())
End Class

Public Class Servizio
    Public VersioneCorrente As String = "0.2b"
    Public VersioneMinima As String = "0.1b"
    Private ReadOnly Utenti As New List(Of Utente)
    Private ReadOnly Ascoltatore As New HttpListener()
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Const Ns As String = "urn:ValtalinSpace.ValtalinPC.Valtalin"

    ' The out parameters of each operation, in the proxy's order: name and type (s, d, b).
    Private Shared ReadOnly Uscite As New Dictionary(Of String, String) From {
        {"S_Login", "OUT_SID:s OUT_LAT:d OUT_LON:d OUT_VERSCORRENTE:s OUT_VERSMINCOMPATIB:s"},
        {"S_Logout", "OUT_OK:b"}, {"S_UpdPos", "OUT_OK:b"},
        {"S_MainQuery", "OUT_DATI:s OUT_RICHIESTE:s OUT_POSIZIONI:s"},
        {"S_ContactsQuery", "OUT_DATI:s"},
        {"S_LeggeOpzioni", "OUT_UMIS:s OUT_SELRANGE:d OUT_DISCONNUSR:s OUT_UNKNOWNUSR:s OUT_FRIENDSUSR:s OUT_GPSPOS:s OUT_MANUALPOS:s OUT_FUTUREPOS:s OUT_OK:b"},
        {"S_ScriveOpzioni", "OUT_OK:b"}, {"S_CreaRichCont", "OUT_OK:b"}, {"S_AggiornaCont", "OUT_OK:b"},
        {"S_LeggeProfilo", "OUT_NOME:s OUT_DATANASCITA:s OUT_CITTA:s OUT_COUNTRY_PROV:s OUT_NAZIONE:s OUT_TEL_CASA:s OUT_TEL_UFFICIO:s OUT_CELLULARE:s OUT_SKIPE_ID:s OUT_MESSENGER_ID:s OUT_HOMEPAGE:s OUT_PUBBLICA_PROFILO:s OUT_OK:b"},
        {"S_ScriveProfilo", "OUT_OK:b"}, {"S_RicercaUtenti", "OUTDATI:s"},
        {"S_Rename", "OUT_NomeModificato:s OUT_OK:b"}, {"S_InviaPosPreferite", "OUT_OK:b"},
        {"S_CancPosPreferite", "OUT_OK:b"}, {"S_ScrivePosPreviste", "OUT_OK:b"},
        {"S_CancPosPreviste", "OUT_OK:b"}, {"S_CercaPosPreviste", "OUTDATI:s"}}

    Public Sub Avvia(ByVal Porta As Integer)
        Ascoltatore.Prefixes.Add("http://127.0.0.1:" & Porta & "/")
        Ascoltatore.Start()
        Dim t As New Threading.Thread(AddressOf Ascolta)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Ascolta()
        Do While Ascoltatore.IsListening
            Dim ctx As HttpListenerContext = Ascoltatore.GetContext()
            Dim risposta As String
            Try
                Dim doc As New XmlDocument()
                doc.Load(ctx.Request.InputStream)
                Dim corpo As XmlNode = doc.GetElementsByTagName("Body", "http://schemas.xmlsoap.org/soap/envelope/")(0)
                Dim op As XmlElement = corpo.SelectSingleNode("*")
                Dim p As New List(Of String)
                For Each n As XmlNode In op.SelectNodes("*")
                    p.Add(n.InnerText)
                Next
                risposta = Busta(op.LocalName, Esegui(op.LocalName, p))
                ctx.Response.StatusCode = 200
            Catch ex As Exception
                risposta = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body><soap:Fault><faultcode>soap:Server</faultcode><faultstring>" &
                    System.Security.SecurityElement.Escape(ex.Message) & "</faultstring></soap:Fault></soap:Body></soap:Envelope>"
                ctx.Response.StatusCode = 500
            End Try
            Dim dati() As Byte = Text.Encoding.UTF8.GetBytes(risposta)
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.ContentLength64 = dati.Length
            ctx.Response.OutputStream.Write(dati, 0, dati.Length)
            ctx.Response.Close()
        Loop
    End Sub

    Private Function Busta(ByVal Op As String, ByVal Valori() As Object) As String
        Dim sb As New Text.StringBuilder()
        sb.Append("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:soapenc=""http://schemas.xmlsoap.org/soap/encoding/"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:tns=""" & Ns & """>")
        sb.Append("<soap:Body soap:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/""><tns:" & Op & "Response>")
        Dim nomi() As String = Uscite(Op).Split(" "c)
        For i As Integer = 0 To nomi.Length - 1
            Dim nome As String = nomi(i).Split(":"c)(0)
            Dim v As Object = If(Valori Is Nothing, Nothing, Valori(i))
            Select Case nomi(i).Split(":"c)(1)
                Case "s" : sb.Append("<" & nome & " xsi:type=""xsd:string"">" & System.Security.SecurityElement.Escape(CStr(v)) & "</" & nome & ">")
                Case "d" : sb.Append("<" & nome & " xsi:type=""xsd:double"">" & CDbl(v).ToString("R", Inv) & "</" & nome & ">")
                Case "b" : sb.Append("<" & nome & " xsi:type=""xsd:unsignedByte"">" & CInt(v) & "</" & nome & ">")
            End Select
        Next
        sb.Append("</tns:" & Op & "Response></soap:Body></soap:Envelope>")
        Return sb.ToString()
    End Function

    ' The answer's values in the order of Uscite; Nothing answers empty strings and zeros.
    Private Function Esegui(ByVal Op As String, ByVal p As List(Of String)) As Object()
        If Op = "S_Login" Then Return Login(p(0), p(1))
        Dim u As Utente = Utenti.Find(Function(x) x.Sid <> "" AndAlso x.Sid = p(0))
        If u Is Nothing Then Return Nothing
        Dim altro As Utente = If(p.Count > 1, Utenti.Find(Function(x) x.IntID = p(1)), Nothing)
        Select Case Op
            Case "S_Logout"
                u.Sid = "" : u.Status = "0"
            Case "S_UpdPos"
                u.Status = p(1) : u.Lat = Num(p(2)) : u.Lon = Num(p(3)) : u.Tipo = p(4)
            Case "S_LeggeOpzioni"
                Dim o() As String = u.Opzioni
                Return {o(0), Num(o(1)), o(2), o(3), o(4), o(5), o(6), o(7), 1}
            Case "S_ScriveOpzioni"
                u.Opzioni = p.GetRange(1, 8).ToArray()
            Case "S_LeggeProfilo"
                If p(1) = "" Then altro = u
                If altro Is Nothing OrElse (altro IsNot u AndAlso altro.Profilo(11) <> "S") Then Return Nothing
                Dim r As New List(Of Object)(altro.Profilo)
                r.Add(1)
                Return r.ToArray()
            Case "S_ScriveProfilo"
                u.Profilo = p.GetRange(1, 12).ToArray()
            Case "S_ContactsQuery"
                Dim sb As New Text.StringBuilder()
                For Each id As String In u.Rel.Keys
                    sb.Append(Riga(u, Utenti.Find(Function(x) x.IntID = id), u.Rel(id) = "C"))
                Next
                Return {sb.ToString()}
            Case "S_MainQuery"
                Return MainQuery(u)
            Case "S_CreaRichCont"
                If altro Is Nothing OrElse altro Is u Then Return Nothing
                If p(2) = "R" Then
                    u.Rel(altro.IntID) = "R"
                    altro.Richieste(u.IntID) = p(3)
                ElseIf Not u.Rel.ContainsKey(altro.IntID) Then
                    u.Rel(altro.IntID) = "N"
                End If
            Case "S_AggiornaCont"
                If altro Is Nothing Then Return Nothing
                Select Case p(2)
                    Case "A", "D"
                        If Not u.Richieste.ContainsKey(altro.IntID) Then
                            If p(3) <> "S" Then Return Nothing
                        Else
                            ' A grants the request, D refuses it; B lets me see the requester too.
                            altro.Rel(u.IntID) = If(p(2) = "A", "C", "N")
                            If p(2) = "A" And u.Richieste(altro.IntID) = "B" Then u.Rel(altro.IntID) = "C"
                            u.Richieste.Remove(altro.IntID)
                        End If
                    Case "B" : u.Bloccati.Add(altro.IntID)
                    Case "S" : u.Bloccati.Remove(altro.IntID)
                End Select
                If p(3) = "S" Then u.Rel.Remove(altro.IntID) : u.Nomi.Remove(altro.IntID)
            Case "S_RicercaUtenti"
                Return {Ricerca(u, p)}
            Case "S_Rename"
                If altro Is Nothing OrElse Not u.Rel.ContainsKey(altro.IntID) Then Return Nothing
                u.Nomi(altro.IntID) = Left(Trim(p(2)), 30)
                Return {u.Nomi(altro.IntID), 1}
            Case "S_InviaPosPreferite"
                If altro Is Nothing Then Return Nothing
                altro.Inviate.Add({u.IntID, Left(Trim(p(2)), 30), p(3), p(4)})
            Case "S_CancPosPreferite"
                If altro Is Nothing Then Return Nothing
                If u.Inviate.RemoveAll(Function(x) x(0) = altro.IntID And x(1) = Left(Trim(p(2)), 30)) = 0 Then Return Nothing
            Case "S_ScrivePosPreviste"
                u.Future.RemoveAll(Function(x) x(0) = p(1) And x(1) = p(2))
                u.Future.Add({p(1), p(2), p(3), p(4), p(5), p(6)})
            Case "S_CancPosPreviste"
                If u.Future.RemoveAll(Function(x) x(0) = p(1) And x(1) = p(2)) = 0 Then Return Nothing
            Case "S_CercaPosPreviste"
                Dim sb As New Text.StringBuilder()
                For Each f As String() In u.Future
                    sb.Append(f(0) & f(1) & f(2) & f(3) & Cifra(Num(f(4))) & Cifra(Num(f(5))))
                Next
                Return {sb.ToString()}
        End Select
        Return {1}
    End Function

    ' A new user ID creates the account; a known one needs its password (else an empty SID).
    Private Function Login(ByVal Id As String, ByVal Pwd As String) As Object()
        Dim u As Utente = Utenti.Find(Function(x) x.ID = Id)
        If u Is Nothing Then
            u = New Utente With {.IntID = CStr(Utenti.Count + 1), .ID = Id, .Pwd = Pwd}
            Utenti.Add(u)
        ElseIf u.Pwd <> Pwd Then
            Return {"", 0, 0, VersioneCorrente, VersioneMinima}
        End If
        u.Sid = Guid.NewGuid().ToString("N")
        Return {u.Sid, u.Lat, u.Lon, VersioneCorrente, VersioneMinima}
    End Function

    Private Function MainQuery(ByVal u As Utente) As Object()
        Dim o() As String = u.Opzioni
        Dim dati As New Text.StringBuilder()
        For Each x As Utente In Utenti
            If x Is u OrElse x.Status = "4" OrElse x.Bloccati.Contains(u.IntID) Then Continue For
            Dim pos() As Object = Posizione(x)
            Dim amico As Boolean = u.Rel.ContainsKey(x.IntID)
            If (x.Status = "0" And o(2) = "N") Or (Not amico And o(3) = "N") Or (amico And o(4) = "N") Then Continue For
            If (pos(2) = "G" And o(5) = "N") Or (pos(2) = "M" And o(6) = "N") Or (pos(2) = "F" And o(7) = "N") Then Continue For
            If Distanza(u.Lat, u.Lon, pos(0), pos(1), u.Opzioni(0)) > Num(o(1)) Then Continue For
            dati.Append(Riga(u, x, True))
        Next
        Dim richieste As New Text.StringBuilder()
        For Each id As String In u.Richieste.Keys
            richieste.Append(Testo(id, 10) & Testo(Utenti.Find(Function(x) x.IntID = id).ID, 30) & u.Richieste(id))
        Next
        Dim inviate As New Text.StringBuilder()
        For Each f As String() In u.Inviate
            inviate.Append(Testo(f(0), 10) & Testo(f(1), 30) & Cifra(Num(f(2))) & Cifra(Num(f(3))))
        Next
        Return {dati.ToString(), richieste.ToString(), inviate.ToString()}
    End Function

    ' x as a row of my Map/Contacts table; its position only where I may see it.
    Private Function Riga(ByVal u As Utente, ByVal x As Utente, ByVal ConPosizione As Boolean) As String
        Dim rel As String = If(u.Rel.ContainsKey(x.IntID), u.Rel(x.IntID), " ")
        Dim nome As String = If(u.Nomi.ContainsKey(x.IntID), u.Nomi(x.IntID), x.ID)
        Dim r As String = Testo(x.IntID, 10) & Testo(nome, 30) & rel & If(x.Status = "4", "0", x.Status)
        If Not ConPosizione Then Return r & Cifra(0) & Cifra(0) & " " & Cifra(0) & Cifra(0)
        Dim pos() As Object = Posizione(x)
        Return r & Cifra(pos(0)) & Cifra(pos(1)) & pos(2) & Cifra(Distanza(u.Lat, u.Lon, pos(0), pos(1), u.Opzioni(0))) & Cifra(Direzione(u.Lat, u.Lon, pos(0), pos(1)))
    End Function

    ' Where x is now: a future position whose time window holds now, else the last one sent.
    Private Function Posizione(ByVal x As Utente) As Object()
        Dim ora As DateTime = DateTime.Now
        For Each f As String() In x.Future
            Dim inizio As DateTime = DateTime.ParseExact(f(0) & f(1), "ddMMyyyyHHmm", Inv)
            If inizio <= ora And (f(2) = "00000000" OrElse DateTime.ParseExact(f(2) & f(3), "ddMMyyyyHHmm", Inv) >= ora) Then
                Return {Num(f(4)), Num(f(5)), "F"}
            End If
        Next
        Return {x.Lat, x.Lon, x.Tipo}
    End Function

    Private Function Ricerca(ByVal u As Utente, ByVal p As List(Of String)) As String
        Dim sb As New Text.StringBuilder()
        For Each x As Utente In Utenti
            If x Is u Then Continue For
            Dim autorizzato As Boolean = x.Rel.ContainsKey(u.IntID) AndAlso x.Rel(u.IntID) = "C"
            If p(1) <> "" AndAlso Not (Contiene(x.ID, p(1)) Or Contiene(x.Profilo(0), p(1))) Then Continue For
            If Not (Contiene(x.ID, p(2)) And Contiene(x.Profilo(0), p(3)) And Contiene(x.Profilo(3), p(5)) And Contiene(x.Profilo(2), p(11))) Then Continue For
            If (p(17) <> "" And x.Status <> p(17)) Or (p(18) = "S" And Not autorizzato) Then Continue For
            sb.Append(Testo(x.IntID, 10) & Testo(x.ID, 30) & Testo(x.Profilo(2), 30) & Testo(x.Profilo(3), 30) & If(x.Status = "4", "0", x.Status) &
                      If(u.Rel.ContainsKey(x.IntID), u.Rel(x.IntID), " ") & If(autorizzato, "S", "N") & If(u.Bloccati.Contains(x.IntID), "S", "N"))
        Next
        Return sb.ToString()
    End Function

    Private Shared Function Contiene(ByVal Valore As String, ByVal Cercato As String) As Boolean
        Return Valore.IndexOf(Cercato, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ' Great-circle distance in the unit K (km) or M (miles), with the Map's earth radius.
    Private Shared Function Distanza(ByVal Lat1 As Double, ByVal Lon1 As Double, ByVal Lat2 As Double, ByVal Lon2 As Double, ByVal Umis As String) As Double
        Dim r As Double = Math.PI / 180
        Dim a As Double = Math.Sin((Lat2 - Lat1) * r / 2) ^ 2 + Math.Cos(Lat1 * r) * Math.Cos(Lat2 * r) * Math.Sin((Lon2 - Lon1) * r / 2) ^ 2
        Dim km As Double = 2 * 6368 * Math.Asin(Math.Min(1, Math.Sqrt(a)))
        Return If(Umis = "M", km / 1.609, km)
    End Function

    ' Bearing from the first point to the second, in degrees from north.
    Private Shared Function Direzione(ByVal Lat1 As Double, ByVal Lon1 As Double, ByVal Lat2 As Double, ByVal Lon2 As Double) As Double
        Dim r As Double = Math.PI / 180
        Dim y As Double = Math.Sin((Lon2 - Lon1) * r) * Math.Cos(Lat2 * r)
        Dim x As Double = Math.Cos(Lat1 * r) * Math.Sin(Lat2 * r) - Math.Sin(Lat1 * r) * Math.Cos(Lat2 * r) * Math.Cos((Lon2 - Lon1) * r)
        Return (Math.Atan2(y, x) / r + 360) Mod 360
    End Function

    Private Shared Function Num(ByVal s As String) As Double
        Return Double.Parse(s, Inv)
    End Function

    Private Shared Function Cifra(ByVal v As Double) As String
        Return Testo(v.ToString("0.00000", Inv), 12)
    End Function

    Private Shared Function Testo(ByVal s As String, ByVal n As Integer) As String
        Return Left(s, n).PadRight(n)
    End Function
End Class
