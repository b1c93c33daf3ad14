Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace org.valtalin.service
    
    ''' <summary>
    ''' Wraps a remote SOAP service in a client proxy. Each remote operation appears as a blocking
    ''' method and as a Begin/End pair for asynchronous use. All of them go through the inherited
    ''' Invoke, BeginInvoke and EndInvoke of SoapHttpClientProtocol, which send the inputs as an
    ''' RPC-style message to the address in Url and return the reply's outputs as an object array
    ''' that each method copies into its ByRef parameters by position. S_Login is the only operation
    ''' without an in_SID_1 argument; it hands back a string in OUT_SID, and every other operation
    ''' takes in_SID_1 first, so a login normally comes before any other call.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="ValtalinBinding", [Namespace]:="urn:ValtalinSpace.ValtalinPC.Valtalin"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Valtalin
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' The constructor only sets the endpoint. Timeout, credentials and proxy keep the base
        ''' class defaults and can be set on the instance before the first call.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Every operation in this class posts to this address. Assigning Url later redirects
            ' every call made after the change, including Begin calls.
            Me.Url = "https://service.example/ME/SERVICE.DLL"
        End Sub
        
        ''' <summary>
        ''' The base class sends the first attribute argument verbatim as the SOAP action. The
        ''' request and response namespaces must match the service, or the reply will not map onto
        ''' the outputs below.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("13C2730213C2630263C2530263C2430213C23302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_Login(ByVal IN_USERID As String, ByVal IN_PWD As String, ByRef OUT_SID As String, ByRef OUT_LAT As Double, ByRef OUT_LON As Double, ByRef OUT_VERSCORRENTE As String, ByRef OUT_VERSMINCOMPATIB As String)
            ' Invoke looks up this method's attributes by the name passed, so the string must
            ' equal the method name exactly. Only the two inputs go into the array, so whatever
            ' values the ByRef parameters hold on entry are never sent.
            Dim results() As Object = Me.Invoke("S_Login", New Object() {IN_USERID, IN_PWD})
            ' Outputs are read purely by position: 0 is the session string, 1 and 2 the
            ' coordinates, 3 and 4 the two version strings. Swapping 1 and 2, or 3 and 4, would
            ' still compile and run but would silently exchange values of the same type.
            OUT_SID = CType(results(0),String)
            OUT_LAT = CType(results(1),Double)
            OUT_LON = CType(results(2),Double)
            OUT_VERSCORRENTE = CType(results(3),String)
            OUT_VERSMINCOMPATIB = CType(results(4),String)
        End Sub
        
        ''' <summary>
        ''' Sends the same request without blocking and returns at once. The callback runs when the
        ''' reply arrives, and the returned IAsyncResult must be passed to EndS_Login to get the
        ''' outputs. Example: ar = BeginS_Login(user, pwd, cb, Nothing), then in cb call
        ''' EndS_Login(ar, sid, lat, lon, cur, minVer).
        ''' </summary>
        Public Function BeginS_Login(ByVal IN_USERID As String, ByVal IN_PWD As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("S_Login", New Object() {IN_USERID, IN_PWD}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Needs no attribute because EndInvoke works from the state that BeginInvoke captured in
        ''' asyncResult. Its positional unpacking must stay identical to S_Login so both paths
        ''' return the same values.
        ''' </summary>
        Public Sub EndS_Login(ByVal asyncResult As System.IAsyncResult, ByRef OUT_SID As String, ByRef OUT_LAT As Double, ByRef OUT_LON As Double, ByRef OUT_VERSCORRENTE As String, ByRef OUT_VERSMINCOMPATIB As String)
            ' EndInvoke blocks if the reply has not arrived yet. It rethrows any SOAP fault or
            ' transport error from the call, so errors on the asynchronous path surface here, not
            ' in the Begin method.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_SID = CType(results(0),String)
            OUT_LAT = CType(results(1),Double)
            OUT_LON = CType(results(2),Double)
            OUT_VERSCORRENTE = CType(results(3),String)
            OUT_VERSMINCOMPATIB = CType(results(4),String)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C22302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_Logout(ByVal in_SID_1 As String, ByRef OUT_OK As Byte)
            ' Sends only the session string. The single output is a status byte; this class passes
            ' it through and never interprets it.
            Dim results() As Object = Me.Invoke("S_Logout", New Object() {in_SID_1})
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of S_Logout. The IAsyncResult it returns must go to EndS_Logout, not
        ''' to another End method, because that one would read a different output layout.
        ''' </summary>
        Public Function BeginS_Logout(ByVal in_SID_1 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("S_Logout", New Object() {in_SID_1}, callback, asyncState)
        End Function
        
        Public Sub EndS_Logout(ByVal asyncResult As System.IAsyncResult, ByRef OUT_OK As Byte)
            ' Calling EndS_Logout a second time with the same asyncResult is not supported by the
            ' base class pattern. Each Begin call is matched by exactly one End call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C2031302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_UpdPos(ByVal in_SID_1 As String, ByVal IN_STATUS As String, ByVal IN_LAT As Double, ByVal IN_LON As Double, ByVal IN_TIPO As String, ByVal IN_LAT1 As Double, ByVal IN_LON1 As Double, ByVal IN_LAT2 As Double, ByVal IN_LON2 As Double, ByRef OUT_OK As Byte)
            ' The nine inputs are sent in exactly this order: session, status, latitude,
            ' longitude, type string, then two extra coordinate pairs interleaved as lat1, lon1,
            ' lat2, lon2. S_ScrivePosPreviste orders its four bounds with both latitudes first, so
            ' values moved between the two calls must be rearranged.
            Dim results() As Object = Me.Invoke("S_UpdPos", New Object() {in_SID_1, IN_STATUS, IN_LAT, IN_LON, IN_TIPO, IN_LAT1, IN_LON1, IN_LAT2, IN_LON2})
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        Public Function BeginS_UpdPos(ByVal in_SID_1 As String, ByVal IN_STATUS As String, ByVal IN_LAT As Double, ByVal IN_LON As Double, ByVal IN_TIPO As String, ByVal IN_LAT1 As Double, ByVal IN_LON1 As Double, ByVal IN_LAT2 As Double, ByVal IN_LON2 As Double, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This array must list the same values in the same order as the one in S_UpdPos. If a
            ' parameter is added to one and not the other, the two paths send different messages.
            Return Me.BeginInvoke("S_UpdPos", New Object() {in_SID_1, IN_STATUS, IN_LAT, IN_LON, IN_TIPO, IN_LAT1, IN_LON1, IN_LAT2, IN_LON2}, callback, asyncState)
        End Function
        
        Public Sub EndS_UpdPos(ByVal asyncResult As System.IAsyncResult, ByRef OUT_OK As Byte)
            ' Only the status byte is returned, so the blocking and asynchronous forms of S_UpdPos
            ' differ only in when that byte is read.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("13C2430213C2330213C22302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_MainQuery(ByVal in_SID_1 As String, ByRef OUT_DATI As String, ByRef OUT_RICHIESTE As String, ByRef OUT_POSIZIONI As String)
            ' Three strings come back from a single request. Any structure inside them is left for
            ' the caller to parse; nothing here splits or checks them.
            Dim results() As Object = Me.Invoke("S_MainQuery", New Object() {in_SID_1})
            ' Position again decides meaning: 0 goes to OUT_DATI, 1 to OUT_RICHIESTE, 2 to
            ' OUT_POSIZIONI. All three are String, so an ordering mistake would not raise any
            ' error.
            OUT_DATI = CType(results(0),String)
            OUT_RICHIESTE = CType(results(1),String)
            OUT_POSIZIONI = CType(results(2),String)
        End Sub
        
        Public Function BeginS_MainQuery(ByVal in_SID_1 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same single-input request as S_MainQuery. The outputs are only available through
            ' EndS_MainQuery on the returned IAsyncResult.
            Return Me.BeginInvoke("S_MainQuery", New Object() {in_SID_1}, callback, asyncState)
        End Function
        
        Public Sub EndS_MainQuery(ByVal asyncResult As System.IAsyncResult, ByRef OUT_DATI As String, ByRef OUT_RICHIESTE As String, ByRef OUT_POSIZIONI As String)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_DATI = CType(results(0),String)
            OUT_RICHIESTE = CType(results(1),String)
            OUT_POSIZIONI = CType(results(2),String)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("13C22302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_ContactsQuery(ByVal in_SID_1 As String, ByRef OUT_DATI As String)
            ' A single string comes back. CType of a Nothing element to String yields Nothing, so
            ' an absent value reaches the caller as Nothing rather than raising an error.
            Dim results() As Object = Me.Invoke("S_ContactsQuery", New Object() {in_SID_1})
            OUT_DATI = CType(results(0),String)
        End Sub
        
        Public Function BeginS_ContactsQuery(ByVal in_SID_1 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous counterpart of S_ContactsQuery. asyncState is carried through untouched
            ' and can be read back from the IAsyncResult in the callback.
            Return Me.BeginInvoke("S_ContactsQuery", New Object() {in_SID_1}, callback, asyncState)
        End Function
        
        Public Sub EndS_ContactsQuery(ByVal asyncResult As System.IAsyncResult, ByRef OUT_DATI As String)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_DATI = CType(results(0),String)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C203130213C2930213C2830213C2730213C2630213C2530213C2430263C2330213C22302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_LeggeOpzioni(ByVal in_SID_1 As String, ByRef OUT_UMIS As String, ByRef OUT_SELRANGE As Double, ByRef OUT_DISCONNUSR As String, ByRef OUT_UNKNOWNUSR As String, ByRef OUT_FRIENDSUSR As String, ByRef OUT_GPSPOS As String, ByRef OUT_MANUALPOS As String, ByRef OUT_FUTUREPOS As String, ByRef OUT_OK As Byte)
            ' Returns nine outputs from one request. OUT_SELRANGE at index 1 is the only Double
            ' and OUT_OK at index 8 is the only Byte; the other seven are strings.
            Dim results() As Object = Me.Invoke("S_LeggeOpzioni", New Object() {in_SID_1})
            OUT_UMIS = CType(results(0),String)
            ' A cast to Double here depends on the reply having produced a numeric value at this
            ' position. If a string setting were moved into slot 1, the conversion would fail at
            ' run time rather than at compile time, since Option Strict is off.
            OUT_SELRANGE = CType(results(1),Double)
            OUT_DISCONNUSR = CType(results(2),String)
            OUT_UNKNOWNUSR = CType(results(3),String)
            OUT_FRIENDSUSR = CType(results(4),String)
            OUT_GPSPOS = CType(results(5),String)
            OUT_MANUALPOS = CType(results(6),String)
            OUT_FUTUREPOS = CType(results(7),String)
            OUT_OK = CType(results(8),Byte)
        End Sub
        
        Public Function BeginS_LeggeOpzioni(ByVal in_SID_1 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the settings read asynchronously. EndS_LeggeOpzioni must then supply nine
            ' ByRef targets in the same order as the blocking form.
            Return Me.BeginInvoke("S_LeggeOpzioni", New Object() {in_SID_1}, callback, asyncState)
        End Function
        
        Public Sub EndS_LeggeOpzioni(ByVal asyncResult As System.IAsyncResult, ByRef OUT_UMIS As String, ByRef OUT_SELRANGE As Double, ByRef OUT_DISCONNUSR As String, ByRef OUT_UNKNOWNUSR As String, ByRef OUT_FRIENDSUSR As String, ByRef OUT_GPSPOS As String, ByRef OUT_MANUALPOS As String, ByRef OUT_FUTUREPOS As String, ByRef OUT_OK As Byte)
            ' This unpacking mirrors S_LeggeOpzioni line for line. Any change to the index mapping
            ' there has to be repeated here.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_UMIS = CType(results(0),String)
            OUT_SELRANGE = CType(results(1),Double)
            OUT_DISCONNUSR = CType(results(2),String)
            OUT_UNKNOWNUSR = CType(results(3),String)
            OUT_FRIENDSUSR = CType(results(4),String)
            OUT_GPSPOS = CType(results(5),String)
            OUT_MANUALPOS = CType(results(6),String)
            OUT_FUTUREPOS = CType(results(7),String)
            OUT_OK = CType(results(8),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C2031302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_ScriveOpzioni(ByVal in_SID_1 As String, ByVal IN_UMIS As String, ByVal IN_SELRANGE As Double, ByVal IN_DISCONNUSR As String, ByVal IN_UNKNOWNUSR As String, ByVal IN_FRIENDSUSR As String, ByVal IN_GPSPOS As String, ByVal IN_MANUALPOS As String, ByVal IN_FUTUREPOS As String, ByRef OUT_OK As Byte)
            ' The eight settings are sent in the same order that S_LeggeOpzioni returns them in
            ' slots 0 to 7. Values read there can be passed straight back with one of them
            ' changed, for example a new selection range in place of OUT_SELRANGE.
            Dim results() As Object = Me.Invoke("S_ScriveOpzioni", New Object() {in_SID_1, IN_UMIS, IN_SELRANGE, IN_DISCONNUSR, IN_UNKNOWNUSR, IN_FRIENDSUSR, IN_GPSPOS, IN_MANUALPOS, IN_FUTUREPOS})
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        Public Function BeginS_ScriveOpzioni(ByVal in_SID_1 As String, ByVal IN_UMIS As String, ByVal IN_SELRANGE As Double, ByVal IN_DISCONNUSR As String, ByVal IN_UNKNOWNUSR As String, ByVal IN_FRIENDSUSR As String, ByVal IN_GPSPOS As String, ByVal IN_MANUALPOS As String, ByVal IN_FUTUREPOS As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same nine-value array as S_ScriveOpzioni. The two must be kept in step whenever a
            ' setting is added or reordered.
            Return Me.BeginInvoke("S_ScriveOpzioni", New Object() {in_SID_1, IN_UMIS, IN_SELRANGE, IN_DISCONNUSR, IN_UNKNOWNUSR, IN_FRIENDSUSR, IN_GPSPOS, IN_MANUALPOS, IN_FUTUREPOS}, callback, asyncState)
        End Function
        
        Public Sub EndS_ScriveOpzioni(ByVal asyncResult As System.IAsyncResult, ByRef OUT_OK As Byte)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C25302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_CreaRichCont(ByVal in_SID_1 As String, ByVal IN_ID_contatto_2 As String, ByVal IN_Nuovo_Richiesta_3 As String, ByVal IN_Normale_Bidirezionale_4 As String, ByRef OUT_OK As Byte)
            ' The contact id and both mode inputs are plain strings. Whatever codes the service
            ' accepts must be supplied by the caller, because nothing here validates or maps them.
            Dim results() As Object = Me.Invoke("S_CreaRichCont", New Object() {in_SID_1, IN_ID_contatto_2, IN_Nuovo_Richiesta_3, IN_Normale_Bidirezionale_4})
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        Public Function BeginS_CreaRichCont(ByVal in_SID_1 As String, ByVal IN_ID_contatto_2 As String, ByVal IN_Nuovo_Richiesta_3 As String, ByVal IN_Normale_Bidirezionale_4 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of S_CreaRichCont. Only the status byte is returned, through
            ' EndS_CreaRichCont.
            Return Me.BeginInvoke("S_CreaRichCont", New Object() {in_SID_1, IN_ID_contatto_2, IN_Nuovo_Richiesta_3, IN_Normale_Bidirezionale_4}, callback, asyncState)
        End Function
        
        Public Sub EndS_CreaRichCont(ByVal asyncResult As System.IAsyncResult, ByRef OUT_OK As Byte)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C25302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_AggiornaCont(ByVal in_SID_1 As String, ByVal IN_ID_contatto_2 As String, ByVal IN_AZIONE_3 As String, ByVal IN_Cancello_da_miei_contatti_4 As String, ByRef OUT_OK As Byte)
            ' Takes the same shape as S_CreaRichCont, a session, a contact id and two strings, but
            ' with an action string and a removal choice as the two strings. The service receives
            ' them positionally, so swapping IN_AZIONE_3 and IN_Cancello_da_miei_contatti_4 would
            ' go unnoticed here.
            Dim results() As Object = Me.Invoke("S_AggiornaCont", New Object() {in_SID_1, IN_ID_contatto_2, IN_AZIONE_3, IN_Cancello_da_miei_contatti_4})
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        Public Function BeginS_AggiornaCont(ByVal in_SID_1 As String, ByVal IN_ID_contatto_2 As String, ByVal IN_AZIONE_3 As String, ByVal IN_Cancello_da_miei_contatti_4 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Builds the same four-value array as S_AggiornaCont and returns immediately. The
            ' status is collected later with EndS_AggiornaCont.
            Return Me.BeginInvoke("S_AggiornaCont", New Object() {in_SID_1, IN_ID_contatto_2, IN_AZIONE_3, IN_Cancello_da_miei_contatti_4}, callback, asyncState)
        End Function
        
        Public Sub EndS_AggiornaCont(ByVal asyncResult As System.IAsyncResult, ByRef OUT_OK As Byte)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C253130213C243130213C233130213C223130213C213130213C203130213C2930213C2830213C2730213C2630213C2530213C2430213C23302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_LeggeProfilo(ByVal in_SID_1 As String, ByVal IN_IDUtente_2 As String, ByRef OUT_NOME As String, ByRef OUT_DATANASCITA As String, ByRef OUT_CITTA As String, ByRef OUT_COUNTRY_PROV As String, ByRef OUT_NAZIONE As String, ByRef OUT_TEL_CASA As String, ByRef OUT_TEL_UFFICIO As String, ByRef OUT_CELLULARE As String, ByRef OUT_SKIPE_ID As String, ByRef OUT_MESSENGER_ID As String, ByRef OUT_HOMEPAGE As String, ByRef OUT_PUBBLICA_PROFILO As String, ByRef OUT_OK As Byte)
            ' Sends a user id besides the session, so the profile read is chosen by IN_IDUtente_2,
            ' not implied by the session.
            Dim results() As Object = Me.Invoke("S_LeggeProfilo", New Object() {in_SID_1, IN_IDUtente_2})
            ' Thirteen outputs come back: twelve profile strings at indices 0 to 11 and the status
            ' byte at index 12. For example, OUT_CELLULARE is index 7 and OUT_HOMEPAGE index 10.
            OUT_NOME = CType(results(0),String)
            OUT_DATANASCITA = CType(results(1),String)
            OUT_CITTA = CType(results(2),String)
            OUT_COUNTRY_PROV = CType(results(3),String)
            OUT_NAZIONE = CType(results(4),String)
            OUT_TEL_CASA = CType(results(5),String)
            OUT_TEL_UFFICIO = CType(results(6),String)
            OUT_CELLULARE = CType(results(7),String)
            OUT_SKIPE_ID = CType(results(8),String)
            OUT_MESSENGER_ID = CType(results(9),String)
            OUT_HOMEPAGE = CType(results(10),String)
            OUT_PUBBLICA_PROFILO = CType(results(11),String)
            OUT_OK = CType(results(12),Byte)
        End Sub
        
        Public Function BeginS_LeggeProfilo(ByVal in_SID_1 As String, ByVal IN_IDUtente_2 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous profile read. The caller must supply all thirteen ByRef targets to
            ' EndS_LeggeProfilo even if only a few fields are needed.
            Return Me.BeginInvoke("S_LeggeProfilo", New Object() {in_SID_1, IN_IDUtente_2}, callback, asyncState)
        End Function
        
        Public Sub EndS_LeggeProfilo(ByVal asyncResult As System.IAsyncResult, ByRef OUT_NOME As String, ByRef OUT_DATANASCITA As String, ByRef OUT_CITTA As String, ByRef OUT_COUNTRY_PROV As String, ByRef OUT_NAZIONE As String, ByRef OUT_TEL_CASA As String, ByRef OUT_TEL_UFFICIO As String, ByRef OUT_CELLULARE As String, ByRef OUT_SKIPE_ID As String, ByRef OUT_MESSENGER_ID As String, ByRef OUT_HOMEPAGE As String, ByRef OUT_PUBBLICA_PROFILO As String, ByRef OUT_OK As Byte)
            ' Mirrors the index mapping of S_LeggeProfilo exactly. A mismatch between the two
            ' would give different fields depending on which call path is used.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_NOME = CType(results(0),String)
            OUT_DATANASCITA = CType(results(1),String)
            OUT_CITTA = CType(results(2),String)
            OUT_COUNTRY_PROV = CType(results(3),String)
            OUT_NAZIONE = CType(results(4),String)
            OUT_TEL_CASA = CType(results(5),String)
            OUT_TEL_UFFICIO = CType(results(6),String)
            OUT_CELLULARE = CType(results(7),String)
            OUT_SKIPE_ID = CType(results(8),String)
            OUT_MESSENGER_ID = CType(results(9),String)
            OUT_HOMEPAGE = CType(results(10),String)
            OUT_PUBBLICA_PROFILO = CType(results(11),String)
            OUT_OK = CType(results(12),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C2431302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_ScriveProfilo(ByVal in_SID_1 As String, ByVal I_NOME As String, ByVal I_DATA_NASCITA_3 As String, ByVal I_CITTA As String, ByVal I_COUNTRY_PROV As String, ByVal I_NAZIONE As String, ByVal I_TEL_CASA_7 As String, ByVal I_TEL_UFFICIO_8 As String, ByVal I_CELLULARE As String, ByVal I_SKIPE_ID_10 As String, ByVal I_MESSENGER_ID_11 As String, ByVal I_HOMEPAGE As String, ByVal I_PUBBLICA_PROFILO_13 As String, ByRef OUT_OK As Byte)
            ' The twelve profile fields are sent in the same order that S_LeggeProfilo returns
            ' them at indices 0 to 11. No user id is included, only the session string, unlike the
            ' read.
            Dim results() As Object = Me.Invoke("S_ScriveProfilo", New Object() {in_SID_1, I_NOME, I_DATA_NASCITA_3, I_CITTA, I_COUNTRY_PROV, I_NAZIONE, I_TEL_CASA_7, I_TEL_UFFICIO_8, I_CELLULARE, I_SKIPE_ID_10, I_MESSENGER_ID_11, I_HOMEPAGE, I_PUBBLICA_PROFILO_13})
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        Public Function BeginS_ScriveProfilo(ByVal in_SID_1 As String, ByVal I_NOME As String, ByVal I_DATA_NASCITA_3 As String, ByVal I_CITTA As String, ByVal I_COUNTRY_PROV As String, ByVal I_NAZIONE As String, ByVal I_TEL_CASA_7 As String, ByVal I_TEL_UFFICIO_8 As String, ByVal I_CELLULARE As String, ByVal I_SKIPE_ID_10 As String, ByVal I_MESSENGER_ID_11 As String, ByVal I_HOMEPAGE As String, ByVal I_PUBBLICA_PROFILO_13 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same thirteen-value array as S_ScriveProfilo. Parameters whose names end in a number
            ' and those without one are mixed, so positions should be checked against the blocking
            ' form rather than inferred from the names.
            Return Me.BeginInvoke("S_ScriveProfilo", New Object() {in_SID_1, I_NOME, I_DATA_NASCITA_3, I_CITTA, I_COUNTRY_PROV, I_NAZIONE, I_TEL_CASA_7, I_TEL_UFFICIO_8, I_CELLULARE, I_SKIPE_ID_10, I_MESSENGER_ID_11, I_HOMEPAGE, I_PUBBLICA_PROFILO_13}, callback, asyncState)
        End Function
        
        Public Sub EndS_ScriveProfilo(ByVal asyncResult As System.IAsyncResult, ByRef OUT_OK As Byte)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("13C2132302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_RicercaUtenti(ByVal in_SID_1 As String, ByVal IN_IDUTENTENOME_2 As String, ByVal I_ID_UTENTE_3 As String, ByVal I_NOME_4 As String, ByVal I_DATA_NASCITA_5 As String, ByVal I_STATO_PROV_6 As String, ByVal I_LINGUA_7 As Short, ByVal I_TEL_UFFICIO_8 As String, ByVal I_CELLULARE_9 As String, ByVal I_E_MAIL_10 As String, ByVal I_NAZIONE_11 As String, ByVal I_CITTA_12 As String, ByVal I_TEL_CASA_13 As String, ByVal I_HOMEPAGE_14 As String, ByVal I_SKIPE_ID_15 As String, ByVal I_MESSENGER_ID_16 As String, ByVal I_TIPO_POSIZIONE_17 As String, ByVal I_STATUS_CONN_18 As String, ByVal I_AUTORIZZATO_DA_ME__S_N__19 As String, ByVal I_AUTORIZZATO_DA_LUI__S_N__20 As String, ByRef OUTDATI As String)
            ' Sends twenty inputs, all strings except I_LINGUA_7, which is a Short. Because a
            ' Short cannot be Nothing, a value, even 0, is always sent for that filter, while
            ' string filters can be passed as Nothing or empty.
            Dim results() As Object = Me.Invoke("S_RicercaUtenti", New Object() {in_SID_1, IN_IDUTENTENOME_2, I_ID_UTENTE_3, I_NOME_4, I_DATA_NASCITA_5, I_STATO_PROV_6, I_LINGUA_7, I_TEL_UFFICIO_8, I_CELLULARE_9, I_E_MAIL_10, I_NAZIONE_11, I_CITTA_12, I_TEL_CASA_13, I_HOMEPAGE_14, I_SKIPE_ID_15, I_MESSENGER_ID_16, I_TIPO_POSIZIONE_17, I_STATUS_CONN_18, I_AUTORIZZATO_DA_ME__S_N__19, I_AUTORIZZATO_DA_LUI__S_N__20})
            OUTDATI = CType(results(0),String)
        End Sub
        
        Public Function BeginS_RicercaUtenti(ByVal in_SID_1 As String, ByVal IN_IDUTENTENOME_2 As String, ByVal I_ID_UTENTE_3 As String, ByVal I_NOME_4 As String, ByVal I_DATA_NASCITA_5 As String, ByVal I_STATO_PROV_6 As String, ByVal I_LINGUA_7 As Short, ByVal I_TEL_UFFICIO_8 As String, ByVal I_CELLULARE_9 As String, ByVal I_E_MAIL_10 As String, ByVal I_NAZIONE_11 As String, ByVal I_CITTA_12 As String, ByVal I_TEL_CASA_13 As String, ByVal I_HOMEPAGE_14 As String, ByVal I_SKIPE_ID_15 As String, ByVal I_MESSENGER_ID_16 As String, ByVal I_TIPO_POSIZIONE_17 As String, ByVal I_STATUS_CONN_18 As String, ByVal I_AUTORIZZATO_DA_ME__S_N__19 As String, ByVal I_AUTORIZZATO_DA_LUI__S_N__20 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous search. The array must match S_RicercaUtenti position for position, as
            ' there are twenty values and most share the String type.
            Return Me.BeginInvoke("S_RicercaUtenti", New Object() {in_SID_1, IN_IDUTENTENOME_2, I_ID_UTENTE_3, I_NOME_4, I_DATA_NASCITA_5, I_STATO_PROV_6, I_LINGUA_7, I_TEL_UFFICIO_8, I_CELLULARE_9, I_E_MAIL_10, I_NAZIONE_11, I_CITTA_12, I_TEL_CASA_13, I_HOMEPAGE_14, I_SKIPE_ID_15, I_MESSENGER_ID_16, I_TIPO_POSIZIONE_17, I_STATUS_CONN_18, I_AUTORIZZATO_DA_ME__S_N__19, I_AUTORIZZATO_DA_LUI__S_N__20}, callback, asyncState)
        End Function
        
        Public Sub EndS_RicercaUtenti(ByVal asyncResult As System.IAsyncResult, ByRef OUTDATI As String)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The search result is a single string. Any list structure inside it is parsed by the
            ' caller.
            OUTDATI = CType(results(0),String)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C2530213C24302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_Rename(ByVal in_SID_1 As String, ByVal IN_ID_contatto_2 As String, ByVal IN_Nome_Contatto_3 As String, ByRef OUT_NomeModificato As String, ByRef OUT_OK As Byte)
            ' Sends the contact id and the requested name. The service replies with the name it
            ' kept in slot 0 and the status in slot 1, so callers should display
            ' OUT_NomeModificato rather than the name they sent.
            Dim results() As Object = Me.Invoke("S_Rename", New Object() {in_SID_1, IN_ID_contatto_2, IN_Nome_Contatto_3})
            OUT_NomeModificato = CType(results(0),String)
            OUT_OK = CType(results(1),Byte)
        End Sub
        
        Public Function BeginS_Rename(ByVal in_SID_1 As String, ByVal IN_ID_contatto_2 As String, ByVal IN_Nome_Contatto_3 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous rename. EndS_Rename reads the same two slots, so the stored name is
            ' available only after that call returns.
            Return Me.BeginInvoke("S_Rename", New Object() {in_SID_1, IN_ID_contatto_2, IN_Nome_Contatto_3}, callback, asyncState)
        End Function
        
        Public Sub EndS_Rename(ByVal asyncResult As System.IAsyncResult, ByRef OUT_NomeModificato As String, ByRef OUT_OK As Byte)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_NomeModificato = CType(results(0),String)
            OUT_OK = CType(results(1),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C26302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_InviaPosPreferite(ByVal in_SID_1 As String, ByVal IN_ID_contatto_2 As String, ByVal IN_Descrizione As String, ByVal IN_Latitudine As Double, ByVal IN_Longitudine As Double, ByRef OUT_OK As Byte)
            ' Stores a named point for a contact: the description string plus one latitude and
            ' longitude pair, sent after the contact id in that order.
            Dim results() As Object = Me.Invoke("S_InviaPosPreferite", New Object() {in_SID_1, IN_ID_contatto_2, IN_Descrizione, IN_Latitudine, IN_Longitudine})
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        Public Function BeginS_InviaPosPreferite(ByVal in_SID_1 As String, ByVal IN_ID_contatto_2 As String, ByVal IN_Descrizione As String, ByVal IN_Latitudine As Double, ByVal IN_Longitudine As Double, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same five-value array as S_InviaPosPreferite. Latitude precedes longitude in both,
            ' so they must not be swapped when building either.
            Return Me.BeginInvoke("S_InviaPosPreferite", New Object() {in_SID_1, IN_ID_contatto_2, IN_Descrizione, IN_Latitudine, IN_Longitudine}, callback, asyncState)
        End Function
        
        Public Sub EndS_InviaPosPreferite(ByVal asyncResult As System.IAsyncResult, ByRef OUT_OK As Byte)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C24302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_CancPosPreferite(ByVal in_SID_1 As String, ByVal IN_ID_contatto_2 As String, ByVal IN_Descrizione As String, ByRef OUT_OK As Byte)
            ' Removal takes the same contact id and description as S_InviaPosPreferite but no
            ' coordinates. The entry is identified only by those two strings as sent.
            Dim results() As Object = Me.Invoke("S_CancPosPreferite", New Object() {in_SID_1, IN_ID_contatto_2, IN_Descrizione})
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        Public Function BeginS_CancPosPreferite(ByVal in_SID_1 As String, ByVal IN_ID_contatto_2 As String, ByVal IN_Descrizione As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous removal. The status byte is collected with EndS_CancPosPreferite on the
            ' returned IAsyncResult.
            Return Me.BeginInvoke("S_CancPosPreferite", New Object() {in_SID_1, IN_ID_contatto_2, IN_Descrizione}, callback, asyncState)
        End Function
        
        Public Sub EndS_CancPosPreferite(ByVal asyncResult As System.IAsyncResult, ByRef OUT_OK As Byte)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C2231302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_ScrivePosPreviste(ByVal in_SID_1 As String, ByVal IN_Data_Inizio_2 As String, ByVal IN_Ora_Inizio_3 As String, ByVal IN_Data_Fine_4 As String, ByVal IN_Ora_Fine_5 As String, ByVal IN_Latitudine As Double, ByVal IN_Longitudine As Double, ByVal IN_Latitudine1__quadrato__8 As Double, ByVal IN_Latitudine2__quadrato__9 As Double, ByVal IN_Longitudine1__quadrato__10 As Double, ByVal IN_Longitudine2__quadrato__11 As Double, ByRef OUT_OK As Byte)
            ' Start and end dates and times go as four separate strings, unformatted here, so the
            ' caller's text format reaches the service unchanged. They are followed by a central
            ' point and four bounds in the order lat1, lat2, lon1, lon2.
            Dim results() As Object = Me.Invoke("S_ScrivePosPreviste", New Object() {in_SID_1, IN_Data_Inizio_2, IN_Ora_Inizio_3, IN_Data_Fine_4, IN_Ora_Fine_5, IN_Latitudine, IN_Longitudine, IN_Latitudine1__quadrato__8, IN_Latitudine2__quadrato__9, IN_Longitudine1__quadrato__10, IN_Longitudine2__quadrato__11})
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        Public Function BeginS_ScrivePosPreviste(ByVal in_SID_1 As String, ByVal IN_Data_Inizio_2 As String, ByVal IN_Ora_Inizio_3 As String, ByVal IN_Data_Fine_4 As String, ByVal IN_Ora_Fine_5 As String, ByVal IN_Latitudine As Double, ByVal IN_Longitudine As Double, ByVal IN_Latitudine1__quadrato__8 As Double, ByVal IN_Latitudine2__quadrato__9 As Double, ByVal IN_Longitudine1__quadrato__10 As Double, ByVal IN_Longitudine2__quadrato__11 As Double, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' This eleven-value array must keep the same bound order as S_ScrivePosPreviste, with
            ' both latitudes before both longitudes, which differs from S_UpdPos.
            Return Me.BeginInvoke("S_ScrivePosPreviste", New Object() {in_SID_1, IN_Data_Inizio_2, IN_Ora_Inizio_3, IN_Data_Fine_4, IN_Ora_Fine_5, IN_Latitudine, IN_Longitudine, IN_Latitudine1__quadrato__8, IN_Latitudine2__quadrato__9, IN_Longitudine1__quadrato__10, IN_Longitudine2__quadrato__11}, callback, asyncState)
        End Function
        
        Public Sub EndS_ScrivePosPreviste(ByVal asyncResult As System.IAsyncResult, ByRef OUT_OK As Byte)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("5313C24302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_CancPosPreviste(ByVal in_SID_1 As String, ByVal IN_Data As String, ByVal IN_Ora As String, ByRef OUT_OK As Byte)
            ' Takes a single date and time string rather than the start and end pair used by
            ' S_ScrivePosPreviste. Only those two strings and the session are sent.
            Dim results() As Object = Me.Invoke("S_CancPosPreviste", New Object() {in_SID_1, IN_Data, IN_Ora})
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        Public Function BeginS_CancPosPreviste(ByVal in_SID_1 As String, ByVal IN_Data As String, ByVal IN_Ora As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous form of S_CancPosPreviste. It returns only the status byte through
            ' EndS_CancPosPreviste.
            Return Me.BeginInvoke("S_CancPosPreviste", New Object() {in_SID_1, IN_Data, IN_Ora}, callback, asyncState)
        End Function
        
        Public Sub EndS_CancPosPreviste(ByVal asyncResult As System.IAsyncResult, ByRef OUT_OK As Byte)
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUT_OK = CType(results(0),Byte)
        End Sub
        
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("13C22302F2D2F2569756D4A3360727", RequestNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin", ResponseNamespace:="urn:ValtalinSpace.ValtalinPC.Valtalin")>  _
        Public Sub S_CercaPosPreviste(ByVal in_SID_1 As String, ByRef OUTDATI As String)
            ' Sends only the session and returns one string. Whatever listing of planned positions
            ' it carries is left to the caller to parse.
            Dim results() As Object = Me.Invoke("S_CercaPosPreviste", New Object() {in_SID_1})
            OUTDATI = CType(results(0),String)
        End Sub
        
        Public Function BeginS_CercaPosPreviste(ByVal in_SID_1 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Asynchronous counterpart of S_CercaPosPreviste. The returned IAsyncResult has to
            ' reach EndS_CercaPosPreviste to retrieve OUTDATI.
            Return Me.BeginInvoke("S_CercaPosPreviste", New Object() {in_SID_1}, callback, asyncState)
        End Function
        
        Public Sub EndS_CercaPosPreviste(ByVal asyncResult As System.IAsyncResult, ByRef OUTDATI As String)
            ' Reads slot 0 like the blocking form. Any fault raised by the service appears here
            ' when EndInvoke rethrows it.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            OUTDATI = CType(results(0),String)
        End Sub
    End Class
    
End Namespace
