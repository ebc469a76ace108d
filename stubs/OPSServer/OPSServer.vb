' Stand-in for the patent office's OPS REST service and for the maker's pfp web service, which can't
' be had here. It answers from its data file (Publikationen.xml) and the request: access tokens,
' full-cycle, images inquiries, families and one-page PDFs (shapes only), with throttling and quota
' headers worked out from the requests it saw; and pfpBasicRequest / pfpAdministration as SOAP 1.1 at
' /pfpWebServices/Service.asmx.
' Start: OPSServer.exe <port> <consumer key> <consumer secret> [name=value ...]
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Xml.Linq
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Module OPSServer

    Private ReadOnly nsOPS As XNamespace = "http://ops.epo.org"
    Private ReadOnly nsEX As XNamespace = "http://www.epo.org/exchange"
    Private ReadOnly gDienste() As String = {"images", "inpadoc", "other", "retrieval", "search"}

    Private gDaten As XElement
    Private gKey, gSecret As String
    Private ReadOnly gGrenzen As New Dictionary(Of String, Double)
    Private ReadOnly gToken As New Dictionary(Of String, Date)
    Private ReadOnly gAnfragen As New List(Of Anfrage)

    Private Class Anfrage
        Public Zeit As Date
        Public Dienst As String
        Public Registriert As Boolean
        Public Bytes As Long
    End Class

    Private Class Antwort
        Public Status As Integer = 200
        Public Typ As String = "application/xml"
        Public Inhalt() As Byte
        Public ReadOnly Kopf As New Dictionary(Of String, String)
    End Class

    Sub Main(ByVal Args() As String)
        gKey = Args(1)
        gSecret = Args(2)
        gDaten = XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Publikationen.xml"))
        For Each a As XAttribute In gDaten.Element("grenzen").Attributes
            gGrenzen(a.Name.LocalName) = CDbl(a.Value)
        Next
        For Each o As String In Args.Skip(3)
            gGrenzen(o.Split("="c)(0)) = CDbl(o.Split("="c)(1))
        Next
        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://127.0.0.1:" & Args(0) & "/")
        Listener.Prefixes.Add("http://localhost:" & Args(0) & "/")
        Listener.Start()
        Console.WriteLine("OPS stand-in listening on http://127.0.0.1:" & Args(0) & "/")
        Do
            Dim ctx As HttpListenerContext = Listener.GetContext()
            ThreadPool.QueueUserWorkItem(Sub() Beantworten(ctx))
        Loop
    End Sub

    Private Sub Beantworten(ByVal ctx As HttpListenerContext)
        Dim Pfad As String = ctx.Request.Url.AbsolutePath
        Dim Registriert As Boolean = Pfad.StartsWith("/3.1/")
        If Registriert Then Pfad = Pfad.Substring(4)
        Dim a As Antwort
        Dim Dienst As String = DienstVon(Pfad)
        Dim Eintrag As Anfrage = Nothing
        Try
            If Pfad = "/auth/accesstoken" And Registriert And ctx.Request.HttpMethod = "POST" Then
                a = Token(ctx.Request)
            ElseIf Pfad = "/pfpWebServices/Service.asmx" And ctx.Request.HttpMethod = "POST" Then
                a = Soap(ctx.Request)
            ElseIf Not Pfad.StartsWith("/rest-services/") Then
                a = Fehler(404, "SERVER.EntityNotFound", "No such service")
            Else
                Dim Bearer As String = ctx.Request.Headers("Authorization")
                If Registriert Or Bearer IsNot Nothing Then a = TokenPruefen(Bearer)
                If a Is Nothing Then a = Drosseln(Dienst, Registriert, Eintrag)
                ' Only four REST request shapes are answered here: publication full-cycle,
                ' publication images, publication family and a fullimage.pdf page. Every other
                ' REST path, such as a search, gets a 404 "No such service", while the real OPS
                ' service answers it.
                If a Is Nothing Then a = Inhalt(Pfad.Substring(15), ctx.Request.QueryString("range"))
            End If
        Catch ex As Exception
            a = Fehler(500, "SERVER.InternalError", ex.Message)
        End Try
        Kopfzeilen(a, Eintrag, Registriert)
        Try
            ctx.Response.StatusCode = a.Status
            ctx.Response.ContentType = a.Typ
            For Each k As KeyValuePair(Of String, String) In a.Kopf
                ctx.Response.Headers(k.Key) = k.Value
            Next
            ctx.Response.ContentLength64 = a.Inhalt.Length
            ctx.Response.OutputStream.Write(a.Inhalt, 0, a.Inhalt.Length)
            ctx.Response.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Function DienstVon(ByVal Pfad As String) As String
        If Pfad.EndsWith(".pdf") Then Return "images"
        If Pfad.Contains("/family/") Then Return "inpadoc"
        If Pfad.Contains("/published-data/search") Then Return "search"
        If Pfad.Contains("/published-data/") Then Return "retrieval"
        Return "other"
    End Function

    Private Function Fehler(ByVal Status As Integer, ByVal Code As String, ByVal Meldung As String) As Antwort
        Dim a As New Antwort With {.Status = Status}
        a.Inhalt = Encoding.UTF8.GetBytes(New XElement(nsOPS + "fault", New XAttribute(XNamespace.Xmlns + "ops", nsOPS),
                                                       New XElement(nsOPS + "code", Code), New XElement(nsOPS + "message", Meldung)).ToString)
        Return a
    End Function

#Region "Access tokens"
    Private Function Token(ByVal r As HttpListenerRequest) As Antwort
        Dim Basic As String = r.Headers("Authorization")
        Dim Paar() As String = {"", ""}
        If Basic IsNot Nothing AndAlso Basic.StartsWith("Basic ") Then Paar = Encoding.UTF8.GetString(Convert.FromBase64String(Basic.Substring(6))).Split(":"c)
        Dim Koerper As String
        Using s As New StreamReader(r.InputStream)
            Koerper = s.ReadToEnd()
        End Using
        If Paar(0) <> gKey Then Return Fehler(401, "401", "ClientId is invalid")
        If Paar.Length <> 2 OrElse Paar(1) <> gSecret Then Return Fehler(401, "401", "Client credentials are invalid")
        If Koerper <> "grant_type=client_credentials" Then Return Fehler(400, "400", "Unsupported grant type")
        Dim Neu As String = Guid.NewGuid.ToString("N")
        SyncLock gToken
            gToken(Neu) = Now.AddSeconds(gGrenzen("token"))
        End SyncLock
        Dim Json As String = "{" & vbLf &
            """issued_at"" : """ & CLng((Now.ToUniversalTime - New Date(1970, 1, 1)).TotalMilliseconds) & """," & vbLf &
            """client_id"" : """ & gKey & """," & vbLf &
            """access_token"" : """ & Neu & """," & vbLf &
            """expires_in"" : """ & gGrenzen("token") & """," & vbLf &
            """status"" : ""approved""" & vbLf & "}"
        Return New Antwort With {.Typ = "application/json", .Inhalt = Encoding.UTF8.GetBytes(Json)}
    End Function

    Private Function TokenPruefen(ByVal Bearer As String) As Antwort
        Dim Ablauf As Date
        Dim Bekannt As Boolean
        SyncLock gToken
            Bekannt = Bearer IsNot Nothing AndAlso Bearer.StartsWith("Bearer ") AndAlso gToken.TryGetValue(Bearer.Substring(7), Ablauf)
        End SyncLock
        Dim a As Antwort = Nothing
        If Not Bekannt Then
            a = Fehler(400, "CLIENT.InvalidAccessToken", "Invalid access token")
        ElseIf Ablauf < Now Then
            a = Fehler(400, "CLIENT.InvalidAccessToken", "Access token has expired")
        End If
        If a IsNot Nothing Then a.Kopf("WWW-Authenticate") = "Bearer error=""invalid_token"""
        Return a
    End Function
#End Region

#Region "Throttling and quotas"
    Private Function Anzahl(ByVal Dienst As String) As Integer
        Dim Ab As Date = Now.AddSeconds(-gGrenzen("fenster"))
        Return gAnfragen.Where(Function(x) x.Zeit >= Ab AndAlso (Dienst Is Nothing OrElse x.Dienst = Dienst)).Count()
    End Function

    Private Function Ampel(ByVal Dienst As String) As String
        Dim Anteil As Double = Anzahl(Dienst) / gGrenzen(Dienst)
        If Anteil < 0.5 Then Return "green"
        If Anteil < 0.8 Then Return "yellow"
        If Anteil < 1 Then Return "red"
        Return "black"
    End Function

    ''' <summary>The quotas of a client kind: header name, period and what was served in it.</summary>
    Private Function Quoten(ByVal Registriert As Boolean) As List(Of Tuple(Of String, Long, Double))
        Dim Liste As New List(Of Tuple(Of String, Long, Double))
        Dim Summe = Function(Sekunden As Double) gAnfragen.Where(Function(x) x.Registriert = Registriert AndAlso x.Zeit >= Now.AddSeconds(-Sekunden)).Sum(Function(x) x.Bytes)
        If Registriert Then
            Liste.Add(Tuple.Create("IndividualQuotaPerHour", Summe(3600), gGrenzen("individuellProStunde")))
            Liste.Add(Tuple.Create("RegisteredQuotaPerWeek", Summe(604800), gGrenzen("registriertProWoche")))
        Else
            Liste.Add(Tuple.Create("AnonymousQuotaPerMinute", Summe(60), gGrenzen("anonymProMinute")))
            Liste.Add(Tuple.Create("AnonymousQuotaPerDay", Summe(86400), gGrenzen("anonymProTag")))
        End If
        Return Liste
    End Function

    ''' <summary>Records the request; a black service or a used-up quota refuses it.</summary>
    Private Function Drosseln(ByVal Dienst As String, ByVal Registriert As Boolean, ByRef Eintrag As Anfrage) As Antwort
        SyncLock gAnfragen
            gAnfragen.RemoveAll(Function(x) x.Zeit < Now.AddDays(-7))
            Eintrag = New Anfrage With {.Zeit = Now, .Dienst = Dienst, .Registriert = Registriert}
            gAnfragen.Add(Eintrag)
            If Ampel(Dienst) = "black" Then
                Dim a As Antwort = Fehler(403, "SERVER.Throttled", "Too many requests for " & Dienst)
                a.Kopf("Retry-After") = gGrenzen("fenster").ToString
                Return a
            End If
            For Each q In Quoten(Registriert)
                If q.Item2 >= q.Item3 Then
                    Dim a As Antwort = Fehler(403, "CLIENT.QuotaExceeded", q.Item1 & " exceeded")
                    a.Kopf("X-Rejection-Reason") = q.Item1
                    Return a
                End If
            Next
        End SyncLock
        Return Nothing
    End Function

    Private Sub Kopfzeilen(ByVal a As Antwort, ByVal Eintrag As Anfrage, ByVal Registriert As Boolean)
        SyncLock gAnfragen
            If Eintrag IsNot Nothing AndAlso a.Status = 200 Then Eintrag.Bytes += a.Inhalt.Length
            Dim Gesamt As Integer = Anzahl(Nothing)
            Dim Zustand As String = If(Gesamt >= gGrenzen("ueberlastet"), "overloaded", If(Gesamt >= gGrenzen("belastet"), "busy", "idle"))
            a.Kopf("X-Throttling-Control") = Zustand & " (" & String.Join(", ", gDienste.Select(Function(d) d & "=" & Ampel(d) & ":" & gGrenzen(d))) & ")"
            For Each q In Quoten(Registriert)
                a.Kopf("X-" & q.Item1 & "-Used") = q.Item2.ToString
            Next
        End SyncLock
    End Sub
#End Region

#Region "Data"
    ''' <summary>The publications a number names: epodoc "EP1000000" or docdb "EP.1000000.A1".</summary>
    Private Function Publikationen(ByVal Format As String, ByVal Nummer As String) As List(Of XElement)
        Return gDaten.Elements("publikation").Where(Function(p) (Format = "epodoc" AndAlso p.@land & p.@nummer = Nummer) OrElse
            (Format = "docdb" AndAlso (p.@land & "." & p.@nummer & "." & p.@art = Nummer OrElse p.@land & "." & p.@nummer = Nummer))).ToList()
    End Function

    Private Function Dokumentenkennung(ByVal Land As String, ByVal Nummer As String, ByVal Art As String, ByVal Datum As String) As XElement()
        Return {New XElement(nsEX + "document-id", New XAttribute("document-id-type", "docdb"),
                             New XElement(nsEX + "country", Land), New XElement(nsEX + "doc-number", Nummer),
                             New XElement(nsEX + "kind", Art), New XElement(nsEX + "date", Datum)),
                New XElement(nsEX + "document-id", New XAttribute("document-id-type", "epodoc"),
                             New XElement(nsEX + "doc-number", Land & Nummer), New XElement(nsEX + "date", Datum))}
    End Function

    Private Function Referenz(ByVal p As XElement) As XElement
        Return New XElement(nsEX + "publication-reference", Dokumentenkennung(p.@land, p.@nummer, p.@art, p.@datum))
    End Function

    Private Function Bildlink(ByVal p As XElement, ByVal b As XElement) As String
        Return "published-data/images/" & If(b.@land, p.@land) & "/" & If(b.@nummer, p.@nummer) & "/" & If(b.@art, p.@art) & "/fullimage"
    End Function

    Private Function Weltdaten(ByVal ParamArray Inhalt() As Object) As Antwort
        Dim x As New XElement(nsOPS + "world-patent-data", New XAttribute(XNamespace.Xmlns + "ops", nsOPS), New XAttribute("xmlns", nsEX.NamespaceName), Inhalt)
        Return New Antwort With {.Inhalt = Encoding.UTF8.GetBytes(x.ToString)}
    End Function

    Private Function Inhalt(ByVal Anfrage As String, ByVal Bereich As String) As Antwort
        Dim Teile() As String = Anfrage.Split("/"c)
        If Anfrage.StartsWith("published-data/publication/") And Teile.Length = 5 Then
            Dim Pubs As List(Of XElement) = Publikationen(Teile(2), Teile(3))
            If Pubs.Count = 0 Then Return Fehler(404, "SERVER.EntityNotFound", "No results found")
            If Teile(4) = "full-cycle" Then
                ' The bibliographic data of each exchange document holds only its publication
                ' reference. The real service also returns titles, parties, classifications and
                ' the other bibliographic fields.
                Return Weltdaten(New XElement(nsEX + "exchange-documents",
                    Pubs.Select(Function(p) New XElement(nsEX + "exchange-document", New XAttribute("system", "ops.epo.org"),
                        New XAttribute("country", p.@land), New XAttribute("doc-number", p.@nummer), New XAttribute("kind", p.@art),
                        New XElement(nsEX + "bibliographic-data", Referenz(p))))))
            ElseIf Teile(4) = "images" Then
                Return Weltdaten(New XElement(nsOPS + "document-inquiry",
                    New XElement(nsOPS + "publication-reference", New XElement(nsEX + "document-id", New XAttribute("document-id-type", "epodoc"), New XElement(nsEX + "doc-number", Teile(3)))),
                    Pubs.Select(Function(p) New XElement(nsOPS + "inquiry-result", Referenz(p),
                        p.Elements("bild").Select(Function(b) New XElement(nsOPS + "document-instance",
                            New XAttribute("system", "ops.epo.org"), New XAttribute("number-of-pages", b.@seiten),
                            New XAttribute("desc", "FullDocument"), New XAttribute("link", Bildlink(p, b)),
                            b.Elements("teil").Select(Function(t) New XElement(nsOPS + "document-section", New XAttribute("name", t.@name), New XAttribute("start-page", t.@seite)))))))))
            End If
        ElseIf Anfrage.StartsWith("family/publication/") And Teile.Length = 4 Then
            Dim Pubs As List(Of XElement) = Publikationen(Teile(2), Teile(3))
            If Pubs.Count = 0 Then Return Fehler(404, "SERVER.EntityNotFound", "No results found")
            Dim Familie As String = Pubs(0).@familie
            ' Each family member carries only a publication reference. The real service also gives
            ' each member's application reference and priority claims.
            Return Weltdaten(New XElement(nsOPS + "patent-family", New XAttribute("family-id", Familie),
                gDaten.Elements("publikation").Where(Function(p) p.@familie = Familie).Select(Function(p) New XElement(nsOPS + "family-member", New XAttribute("family-id", Familie), Referenz(p)))))
        ElseIf Anfrage.StartsWith("published-data/images/") And Anfrage.EndsWith("/fullimage.pdf") Then
            Dim Seite As Integer = If(Bereich Is Nothing, 1, CInt(Bereich))
            Dim Bild() As Byte = Seitenbild(Function(p, b) Bildlink(p, b) & ".pdf" = Anfrage, Seite)
            If Bild Is Nothing Then Return Fehler(404, "SERVER.EntityNotFound", "No such page")
            Return New Antwort With {.Typ = "application/pdf", .Inhalt = Bild}
        End If
        Return Fehler(404, "SERVER.EntityNotFound", "No such service")
    End Function

    ''' <summary>The page of the first image instance that fits, or Nothing.</summary>
    Private Function Seitenbild(ByVal Passt As Func(Of XElement, XElement, Boolean), ByVal Seite As Integer) As Byte()
        For Each p As XElement In gDaten.Elements("publikation")
            For Each b As XElement In p.Elements("bild")
                If Passt(p, b) And Seite >= 1 And Seite <= CInt(b.@seiten) Then
                    If b.@defekt = CStr(Seite) Then Return Encoding.ASCII.GetBytes("%PDF-1.4 damaged")
                    Return SeitenPDF(Seite)
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>A one-page PDF that shows its page number as a row of squares.</summary>
    Private Function SeitenPDF(ByVal Seite As Integer) As Byte()
        Dim Dokument As New PdfDocument
        Dim Blatt As PdfPage = Dokument.AddPage()
        Using g As XGraphics = XGraphics.FromPdfPage(Blatt)
            g.DrawRectangle(XPens.Black, 40, 40, Blatt.Width.Point - 80, Blatt.Height.Point - 80)
            For i As Integer = 0 To Seite - 1
                g.DrawRectangle(XBrushes.DarkBlue, 60 + (i Mod 10) * 24, 60 + (i \ 10) * 24, 16, 16)
            Next
        End Using
        Using m As New MemoryStream
            Dokument.Save(m, False)
            Return m.ToArray()
        End Using
    End Function
#End Region

#Region "pfp web service"
    Private ReadOnly nsSoap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly nsPfp As XNamespace = "http://belremex.com/pfpWebServices"

    ''' <summary>
    ''' pfpBasicRequest with DataXML &lt;page id="EP   0012345B1 I " number="2"/&gt; answers that page's PDF
    ''' in base64; pfpAdministration "publications" lists the publications with images.
    ''' </summary>
    Private Function Soap(ByVal r As HttpListenerRequest) As Antwort
        Dim Aufruf As XElement = XElement.Load(r.InputStream).Element(nsSoap + "Body").Elements.First
        Dim Ergebnis As XElement
        Dim TestMode As String = Aufruf.Element(nsPfp + "TestMode").Value
        Dim Daten As String = Aufruf.Element(nsPfp + "DataXML").Value
        If Aufruf.Name = nsPfp + "pfpBasicRequest" Then
            Dim Seite As XElement = XElement.Parse(Daten)
            Dim m As Match = Regex.Match(Seite.@id, "^\s*([A-Z]{2})\s*(\d+)\s*([A-Z]\d?)")
            Dim Nummer As Integer
            Dim Inhalt() As Byte = Nothing
            If m.Success And Integer.TryParse(Seite.@number, Nummer) Then
                Inhalt = Seitenbild(Function(p, b) If(b.@land, p.@land) = m.Groups(1).Value And If(b.@nummer, p.@nummer) = m.Groups(2).Value And If(b.@art, p.@art) = m.Groups(3).Value, Nummer)
            End If
            If Inhalt Is Nothing Then Return SoapFehler("No page " & Seite.@number & " for " & Seite.@id)
            Ergebnis = New XElement("page", New XAttribute("id", Seite.@id), New XAttribute("number", Nummer), New XAttribute("client", Aufruf.Element(nsPfp + "ClientReleaseVersion").Value),
                                    New XAttribute("testmode", TestMode), Convert.ToBase64String(Inhalt))
        ElseIf Aufruf.Name = nsPfp + "pfpAdministration" AndAlso Aufruf.Element(nsPfp + "Funktion").Value = "publications" Then
            Ergebnis = New XElement("publications", New XAttribute("testmode", TestMode),
                                    gDaten.Elements("publikation").SelectMany(Function(p) p.Elements("bild").Select(Function(b) New XElement("publication",
                                        New XAttribute("id", If(b.@land, p.@land) & " " & If(b.@nummer, p.@nummer) & If(b.@art, p.@art)), New XAttribute("pages", b.@seiten)))))
        Else
            Return SoapFehler("Unknown call " & Aufruf.Name.LocalName)
        End If
        Return SoapAntwort(200, New XElement(nsPfp + (Aufruf.Name.LocalName & "Response"), New XElement(nsPfp + (Aufruf.Name.LocalName & "Result"), Ergebnis.ToString)))
    End Function

    Private Function SoapFehler(ByVal Meldung As String) As Antwort
        Return SoapAntwort(500, New XElement(nsSoap + "Fault", New XElement("faultcode", "soap:Client"), New XElement("faultstring", Meldung)))
    End Function

    Private Function SoapAntwort(ByVal Status As Integer, ByVal Inhalt As XElement) As Antwort
        Dim Umschlag As New XElement(nsSoap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", nsSoap), New XElement(nsSoap + "Body", Inhalt))
        Return New Antwort With {.Status = Status, .Typ = "text/xml; charset=utf-8", .Inhalt = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" & Umschlag.ToString)}
    End Function
#End Region

End Module
