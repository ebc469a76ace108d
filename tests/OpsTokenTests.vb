Imports fenreNor
Imports Code = fenreNor.OPSResponseHeader.enumStatusCode

''' <summary>Access tokens with EPO credentials against the OPS stand-in; requests seen through Debugging.</summary>
Public Class OpsTokenTests
    Implements IDisposable

    ''' <summary>
    ''' Log of requests made through Debugging, with entries such as "url -&gt; status"; it is
    ''' filled from request threads, so every read locks it.
    ''' </summary>
    Private gAnfragen As List(Of String)

    ''' <summary>
    ''' Options go to OpsStarten unchanged; the log starts only after the server is up.
    ''' </summary>
    Private Sub Starten(ParamArray Optionen() As String)
        OpsStarten(Optionen)
        gAnfragen = DebugMitschreiben()
    End Sub

    ''' <summary>
    ''' Counts the entries that contain the fragment, which is why the callers pass fragments long
    ''' enough to pick one kind of request.
    ''' </summary>
    Private Function Anzahl(ByVal Teil As String) As Integer
        SyncLock gAnfragen
            Return gAnfragen.Where(Function(a) a.Contains(Teil)).Count()
        End SyncLock
    End Function

    ''' <summary>
    ''' Key and secret are set before UseEPOCredentials is switched on; setting EPOConsumerSecretKey
    ''' again on its own clears CredentialsInvalid, as the wrong-secret test shows.
    ''' </summary>
    Private Sub Anmelden(ByVal Geheimnis As String)
        OPSAccessTokenVerwaltung.EPOConsumerKey = Key
        OPSAccessTokenVerwaltung.EPOConsumerSecretKey = Geheimnis
        OPSAccessTokenVerwaltung.UseEPOCredentials = True
    End Sub

    <Fact>
    Public Sub GuteZugangsdaten_TokenAlsBearerAnRegistrierteBasis()
        Starten()
        Anmelden(Secret)
        ' Reading EPOAccessToken fetches a token, and from then on the base URL is the 3.1
        ' registered base.
        Assert.NotNull(OPSAccessTokenVerwaltung.EPOAccessToken)
        Assert.Equal(Basis & "3.1/rest-services/", Settings.OPS_BasicURL)
        ' The registered base answers only requests that carry a token it issued.
        Dim r = OPSWebServices.REST_Request_Direkt(Settings.OPS_BasicURL & "published-data/publication/epodoc/EP1000000/full-cycle")
        Assert.Equal(Code.OK, r.ResponseHeader.StatusCode)
        ' Exactly one token request is made: the token fetched on reading is reused for the data
        ' request.
        Assert.Equal(1, Anzahl("auth/accesstoken -> OK"))
        Assert.Equal(1, Anzahl("3.1/rest-services/published-data/publication/epodoc/EP1000000/full-cycle -> OK"))
    End Sub

    <Fact>
    Public Sub ServerfehlerOderFalschesGeheimnis_KeinTokenBisZurNeuenEingabe()
        Starten()
        ' With the server stopped, no token is fetched, but CredentialsInvalid stays False,
        ' because no answer says nothing about the credentials.
        OpsBeenden()
        Anmelden(Secret)
        Assert.Null(OPSAccessTokenVerwaltung.EPOAccessToken)
        Assert.False(OPSAccessTokenVerwaltung.CredentialsInvalid)
        Starten()
        OPSAccessTokenVerwaltung.EPOConsumerSecretKey = "falsch"
        ' After a rejected secret, a second read of the token makes no new request (the log counts
        ' one rejection), and the base falls back to the anonymous path.
        Assert.Null(OPSAccessTokenVerwaltung.EPOAccessToken)
        Assert.True(OPSAccessTokenVerwaltung.CredentialsInvalid)
        Assert.Null(OPSAccessTokenVerwaltung.EPOAccessToken)
        Assert.Equal(Basis & "rest-services/", Settings.OPS_BasicURL)
        Assert.Equal(1, Anzahl("auth/accesstoken -> CredentialsClientCrecentialsInvalid"))
        OPSAccessTokenVerwaltung.EPOConsumerSecretKey = Secret
        Assert.False(OPSAccessTokenVerwaltung.CredentialsInvalid)
        ' Only after the secret is set again is a token fetched, and it is the first OK in the
        ' log.
        Assert.NotNull(OPSAccessTokenVerwaltung.EPOAccessToken)
        Assert.Equal(1, Anzahl("auth/accesstoken -> OK"))
    End Sub

    <Fact>
    Public Sub UnbekannterSchluessel_UndFalschesGeheimnis_401Texte()
        Starten()
        ' The OPSAccessToken constructor makes the request itself and reports the result in
        ' ResultCode; an unknown key and a wrong secret give different codes.
        Assert.Equal(Code.CredentialsClientIDInvalid, New OPSAccessToken("unbekannt", Secret).ResultCode)
        Assert.Equal(Code.CredentialsClientCrecentialsInvalid, New OPSAccessToken(Key, "falsch").ResultCode)
        Dim Gut As New OPSAccessToken(Key, Secret)
        Assert.Equal(Code.OK, Gut.ResultCode)
        Assert.Equal(32, Gut.access_token.Length)
    End Sub

    <Fact>
    Public Sub AbgelaufenesToken_WirdErneuertUndAnfrageWiederholt()
        Starten("token=1")
        Anmelden(Secret)
        Dim Erstes As String = OPSAccessTokenVerwaltung.EPOAccessToken
        Threading.Thread.Sleep(1500)
        ' After the pause, the first token is rejected as expired: REST_Request_Repeating gets
        ' TokenExpired once, fetches a second token and repeats the request until it ends OK.
        Dim r = OPSWebServices.REST_Request_Repeating(Settings.OPS_BasicURL & "published-data/publication/epodoc/EP1000000/full-cycle")
        Assert.Equal(Code.OK, r.ResponseHeader.StatusCode)
        Assert.NotEqual(Erstes, OPSAccessTokenVerwaltung.EPOAccessToken)
        Assert.Equal(1, Anzahl("full-cycle -> TokenExpired"))
        Assert.Equal(2, Anzahl("auth/accesstoken -> OK"))
    End Sub

    <Fact>
    Public Sub FremdesToken_Ungueltig()
        Starten()
        ' The request is built by hand with a made-up bearer token, and REST_Request_Core reports
        ' TokenInvalid in the header instead of throwing.
        Dim Anfrage As Net.WebRequest = Net.WebRequest.Create(Basis & "3.1/rest-services/published-data/publication/epodoc/EP1000000/full-cycle")
        Anfrage.Headers.Add(Net.HttpRequestHeader.Authorization, "Bearer erfunden")
        Assert.Equal(Code.TokenInvalid, OPSWebServices.REST_Request_Core(Anfrage, Nothing).ResponseHeader.StatusCode)
    End Sub

    ''' <summary>
    ''' These settings are shared across tests, so credentials and debug logging are switched off
    ''' before the server stops.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OPSAccessTokenVerwaltung.UseEPOCredentials = False
        Debugging.Active = False
        Debugging.DebugCallbackSub = Nothing
        OpsBeenden()
    End Sub

End Class
