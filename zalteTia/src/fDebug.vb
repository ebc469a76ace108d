Imports fenreNor
Imports System.Threading
Imports System.Web
Imports System.Windows.Forms

Partial Public Class fDebug
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields. Assigning a new control to one of them
    ''' detaches the handlers from the old instance and attaches them to the new one. Friend makes
    ''' the controls reachable from anywhere in the assembly, not only from this form.
    ''' </summary>
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

    ''' <summary>
    ''' Built once when the form is created, before the constructor body runs. If TEMP is not set,
    ''' GetEnvironmentVariable returns Nothing and &amp; treats it as an empty string, so the path
    ''' becomes "\fenreNor" under the root of the current drive. The variable name is matched
    ''' case-insensitively on Windows.
    ''' </summary>
    Private gTempPath As String = System.Environment.GetEnvironmentVariable("temp") & "\fenreNor"
    ''' <summary>
    ''' Stays Nothing until some code assigns it, so readers must handle Nothing.
    ''' </summary>
    Private gTempDatei As String

    ''' <summary>
    ''' One holder for each of the three download rows with suffixes 0, 1 and 2 (ID, pages, output
    ''' file, status, error, start and stop). Each stays Nothing until a document is assigned. They
    ''' are not registered in components.
    ''' </summary>
    Private gpdfd0 As fenreNor.PDF.PDF_Dokument
    Private gpdfd1 As fenreNor.PDF.PDF_Dokument
    Private gpdfd2 As fenreNor.PDF.PDF_Dokument

    ''' <summary>
    ''' Every WithEvents field above is Nothing until InitializeComponent has run. Code that touches
    ''' a control must come after this call, and so must any Handles-bound event.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when the call comes from the finalizer, and other managed objects
        ' must not be touched then. components stays Nothing when the form has no non-visual
        ' components registered, so the check prevents a NullReferenceException.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Must run in both cases and after the components are released. The base Form disposes its
        ' child controls and its window handle, so skipping this call would leave them undisposed.
        MyBase.Dispose(disposing)
    End Sub

#Region "Allgemein"
    ''' <summary>
    ''' Shared by DebugAusgabe and bnLogDateiLoeschen_Click, so the log is never deleted while a
    ''' line is being appended.
    ''' </summary>
    Private ReadOnly gLogSperre As New Object

    ''' <summary>
    ''' Built anew on each call from AppDatenVerzeichnis, so the log sits in the same folder as
    ''' UserSettings.xml.
    ''' </summary>
    Private Function LogDatei() As String
        Return IO.Path.Combine(AppDatenVerzeichnis(), "debug.log")
    End Function

    ''' <summary>
    ''' Fills the request lists and selects their first entries. Copies fenreNor's current timeout
    ''' and connection limit into their boxes. Proposes three output files in the temp folder and
    ''' pre-fills the keys from the user settings. Then routes fenreNor's debug output to this form.
    ''' </summary>
    Private Sub fDebug_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        cbDivReq_RequestTyp.Items.AddRange(New Object() {"full-cycle", "images", "family"})
        cbDivReq_RequestTyp.SelectedIndex = 0
        cbDivReq_dataformat.Items.AddRange(New Object() {"epodoc", "docdb", "original"})
        cbDivReq_dataformat.SelectedIndex = 0
        cbDivReq_countryType.Items.AddRange(New Object() {"EP", "WO", "US", "DE", "GB", "FR", "CH", "AT", "JP", "CN"})
        cbDivReq_countryType.SelectedIndex = 0
        ' CheckedChanged fires only on later changes, so the starting state is copied once here.
        cbDivReq_countryType.Enabled = cbDivReq_countrySpecified.Checked
        tbTimeoutAllgemein.Text = Settings.OPS_Timeout.ToString
        tbDivReq_Timeout.Text = Settings.OPS_Timeout.ToString
        tbMaxVerbindungen.Text = Settings.VeryMaxParallelInternetConnections.ToString
        tbOutputDatei0.Text = IO.Path.Combine(IO.Path.GetTempPath(), "pfpDebug0.pdf")
        tbOutputDatei1.Text = IO.Path.Combine(IO.Path.GetTempPath(), "pfpDebug1.pdf")
        tbOutputDatei2.Text = IO.Path.Combine(IO.Path.GetTempPath(), "pfpDebug2.pdf")
        ' In Visual Basic a string compared with Nothing counts Nothing as "", so only a non-empty
        ' key replaces the box's text.
        If UserSettings.Settings.EPOConsumerKey <> Nothing Then tbAuthConsumerKey.Text = UserSettings.Settings.EPOConsumerKey
        If UserSettings.Settings.EPOConsumerSecretKey <> Nothing Then tbAuthConsumerSecretKey.Text = UserSettings.Settings.EPOConsumerSecretKey
        ' The callback is set before Active is switched on, so no output is produced while no
        ' receiver is set.
        Debugging.DebugCallbackSub = AddressOf DebugAusgabe
        Debugging.Active = True
    End Sub

    Private Sub fDebug_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Switched off before the callback is removed, so fenreNor stops calling into a form that
        ' is about to be disposed.
        Debugging.Active = False
        Debugging.DebugCallbackSub = Nothing
    End Sub

    ''' <summary>
    ''' Matches TextBox.AppendText(String), so BeginInvoke can run AppendText on the UI thread.
    ''' </summary>
    Private Delegate Sub TextDelegate(ByVal txt As String)

    ''' <summary>
    ''' fenreNor's debug output, from any thread: into the log file and the output box.
    ''' </summary>
    Private Sub DebugAusgabe(ByRef txt As String)
        ' A stamp with milliseconds, for example "14:03:07.512 " before the text. vbCrLf ends each
        ' entry on its own line in both the file and the box.
        Dim Zeile As String = Now.ToString("HH:mm:ss.fff") & " " & txt & vbCrLf
        SyncLock gLogSperre
            ' CreateDirectory does nothing when the folder exists. It recreates the folder if it
            ' was removed after the form opened.
            IO.Directory.CreateDirectory(AppDatenVerzeichnis())
            IO.File.AppendAllText(LogDatei(), Zeile)
        End SyncLock
        ' Once the form is disposed, output still goes to the file but no longer to the box.
        If Me.IsDisposed Then Exit Sub
        ' BeginInvoke queues the append on the UI thread and returns at once, so the fenreNor
        ' thread that logs does not wait for the form.
        Me.BeginInvoke(New TextDelegate(AddressOf tbDebugOutput.AppendText), Zeile)
    End Sub

    ''' <summary>
    ''' Each tick reads thread counts and traffic figures from fenreNor's TaskManager and redraws
    ''' the labels, bars and columns.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        lbLaufendeThreads.Text = TaskManager.ThreadsRunning.ToString
        lbHaengigeThreads.Text = TaskManager.ThreadsWaiting.ToString
        lbThreadsZumEntfernen.Text = TaskManager.ThreadsEntfernen.ToString

        ' All the labels below read from this one result t.
        Dim t As OPSTrafficInformation = TaskManager.OPSTrafficInformation()
        lbSystemStateIdle.Text = t.SystemState.Idle.ToString
        lbSystemStateBusy.Text = t.SystemState.Busy.ToString
        lbSystemStateOverloaded.Text = t.SystemState.Overloaded.ToString
        lbSystemStateUnknown.Text = t.SystemState.Unknown.ToString
        With t.ServicesState.Images
            lbServiceStateImagesGreen.Text = .Green.ToString
            lbServiceStateImagesYellow.Text = .Yellow.ToString
            lbServiceStateImagesRed.Text = .Red.ToString
            lbServiceStateImagesBlack.Text = .Black.ToString
            lbServiceStateImagesUnknown.Text = .Unknown.ToString
            lbServiceStateImagesRequestLimit.Text = .LastRequestLimit.ToString
            lbServiceStateImagesBealstungGerechnet.Text = .BelastungKalkuliert.ToString
            Balken(pGreenProzentRahmen10, pGreenProzent10, .PercentageLast10Requests_green)
            Balken(pYellowProzentRahmen10, pYellowProzent10, .PercentageLast10Requests_Yellow)
            Balken(pRedProzentRahmen10, pRedProzent10, .PercentageLast10Requests_Red)
            Balken(pBlackProzentRahmen10, pBlackProzent10, .PercentageLast10Requests_Black)
            ' The four arrays line up by index as black, green, yellow, red, the order that Saeule
            ' stacks from the top.
            Saeule(pProz10Rahmen, pProz10RahmenOhneBlack, {pProz10Black, pProz10Green, pProz10Yellow, pProz10Red}, {pProz10BlackOhneBlack, pProz10GreenOhneBlack, pProz10YellowOhneBlack, pProz10RedOhneBlack},
                   { .PercentageLast10Requests_Black, .PercentageLast10Requests_green, .PercentageLast10Requests_Yellow, .PercentageLast10Requests_Red})
            Saeule(pProz20Rahmen, pProz20RahmenOhneBlack, {pProz20Black, pProz20Green, pProz20Yellow, pProz20Red}, {pProz20BlackOhneBlack, pProz20GreenOhneBlack, pProz20YellowOhneBlack, pProz20RedOhneBlack},
                   { .PercentageLast20Requests_Black, .PercentageLast20Requests_green, .PercentageLast20Requests_Yellow, .PercentageLast20Requests_Red})
        End With
        ' The / operator gives a Double, so a counter of 25 shows as 2.5.
        lbSuspensionCounter.Text = (t.SuspensionCounter / 10).ToString
        lbRetryAfter.Text = t.RetryAfter.ToString
        lbAnonymousQuotaPerMinuteUsed.Text = t.Quotas.AnonymousQuotaPerMinuteUsed.ToString
        lbAnonymousQuotaPerDayUsed.Text = t.Quotas.AnonymousQuotaPerDayUsed.ToString
        lbIndividualQuotaPerHourUsed.Text = t.Quotas.IndividualQuotaPerHourUsed.ToString
        lbRegisteredQuotaPerWeekUsed.Text = t.Quotas.RegisteredQuotaPerWeekUsed.ToString
        lbStatusCode.Text = t.LastStatusCode.ToString
        ' Shows "-" only when the reason is Nothing. An empty string shows as empty.
        lbRejectionReason.Text = If(t.LastRejectionReason, "-")

        lbTh.Text = TaskManager.gMaxVerbindungen & "/" & TaskManager.gVeryMaxVerbindungen
        ' The band is as high as the share of the maximum, for example 200 * 5 \ 20 = 50 pixels
        ' for 5 of 20. It multiplies before the integer division to keep precision. The check
        ' skips a maximum of 0, which would divide by zero.
        If TaskManager.gVeryMaxVerbindungen > 0 Then pMaxThBand.SetBounds(0, 0, pMaxTh.ClientSize.Width, pMaxTh.ClientSize.Height * TaskManager.gMaxVerbindungen \ TaskManager.gVeryMaxVerbindungen)
    End Sub

    ''' <summary>
    ''' Width is the frame width times the percentage, rounded down, for example 150 * 37 \ 100 = 55
    ''' pixels. The band is hidden at 0 percent.
    ''' </summary>
    Private Sub Balken(ByVal Rahmen As Panel, ByVal Band As Panel, ByVal Prozent As Integer)
        Band.Width = Rahmen.ClientSize.Width * Prozent \ 100
        Band.Visible = Prozent > 0
    End Sub

    ''' <summary>
    ''' Stacks black, green, yellow and red from the top, each as high as its share; the second column
    ''' shows the shares of green, yellow and red without black.
    ''' </summary>
    Private Sub Saeule(ByVal Rahmen As Panel, ByVal RahmenOhneBlack As Panel, ByVal Teile() As Panel, ByVal TeileOhneBlack() As Panel, ByVal Prozente() As Integer)
        ' Both running tops start at 0. Each part is placed where the previous one ended.
        Dim Oben, ObenOhneBlack As Integer
        For i As Integer = 0 To 3
            ' Heights are rounded down, so the parts together can fall a few pixels short of the
            ' frame.
            Teile(i).SetBounds(0, Oben, Rahmen.ClientSize.Width, Rahmen.ClientSize.Height * Prozente(i) \ 100)
            Oben += Teile(i).Height
            Dim OhneBlack As Integer = 0
            ' A share of what is not black, for example black 20 and green 60 gives 60 * 100 \ 80
            ' = 75. It stays 0 for black itself (i = 0), and for all parts when black is 100,
            ' which would divide by zero.
            If i > 0 And Prozente(0) < 100 Then OhneBlack = Prozente(i) * 100 \ (100 - Prozente(0))
            TeileOhneBlack(i).SetBounds(0, ObenOhneBlack, RahmenOhneBlack.ClientSize.Width, RahmenOhneBlack.ClientSize.Height * OhneBlack \ 100)
            ObenOhneBlack += TeileOhneBlack(i).Height
        Next
    End Sub
#End Region

#Region "Settings, Dateien, Authorisierung"
    ''' <summary>
    ''' False, after a message, when the box holds no number.
    ''' </summary>
    Private Function IstZahl(ByVal Feld As TextBox) As Boolean
        ' The callers convert with CInt after this check, so a decimal entry passes and is rounded
        ' by CInt.
        If IsNumeric(Feld.Text) Then Return True
        MsgBox("Please enter a number.", MsgBoxStyle.Exclamation, Me.Text)
        Return False
    End Function

    Private Sub bnMaxVerbindungenSetzen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnMaxVerbindungenSetzen.Click
        If Not IstZahl(tbMaxVerbindungen) Then Exit Sub
        ' Changes fenreNor's limit for the running program, the same setting that Startup sets to
        ' 5.
        Settings.VeryMaxParallelInternetConnections = CInt(tbMaxVerbindungen.Text)
    End Sub

    Private Sub bnTimeoutAllgemein_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnTimeoutAllgemein.Click
        If Not IstZahl(tbTimeoutAllgemein) Then Exit Sub
        Settings.OPS_Timeout = CInt(tbTimeoutAllgemein.Text)
    End Sub

    Private Sub btnTempLeeren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTempLeeren.Click
        PDF.DeleteTempVerzeichnis()
    End Sub

    ''' <summary>
    ''' Process.Start opens a file or folder with its associated program. Any error, such as a
    ''' missing log file, is shown in a message box instead of being thrown.
    ''' </summary>
    Private Sub Oeffnen(ByVal Pfad As String)
        Try
            Process.Start(Pfad)
        Catch ex As Exception
            MsgBox("Error:" & ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try
    End Sub

    Private Sub bnDatenVerzeichnis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnDatenVerzeichnis.Click
        ' The folder is created first, so it can be opened even before anything has been written
        ' to it.
        IO.Directory.CreateDirectory(AppDatenVerzeichnis())
        Oeffnen(AppDatenVerzeichnis())
    End Sub

    Private Sub bnLogDatei_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnLogDatei.Click
        Oeffnen(LogDatei())
    End Sub

    Private Sub bnLogDateiLoeschen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnLogDateiLoeschen.Click
        ' Takes the same lock as DebugAusgabe, so the delete cannot fall in the middle of an
        ' append.
        SyncLock gLogSperre
            IO.File.Delete(LogDatei())
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs synchronously on the UI thread, so the form does not respond until the download ends.
    ''' The size shown is read back from the saved file.
    ''' </summary>
    Private Sub bnFTPDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnFTPDownload.Click
        Try
            Using wc As New Net.WebClient
                wc.DownloadFile(tbDownloadSource.Text, tbDownloadDestination.Text)
            End Using
            MsgBox("Downloaded: " & New IO.FileInfo(tbDownloadDestination.Text).Length & " bytes", MsgBoxStyle.Information, Me.Text)
        Catch ex As Exception
            MsgBox("Error:" & ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try
    End Sub

    Private Sub bnAccessTokenHolen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnAccessTokenHolen.Click
        ' Uses the keys typed into the boxes, not the saved settings. Shows the token on OK,
        ' otherwise the name of the status code.
        Dim Token As New OPSAccessToken(tbAuthConsumerKey.Text, tbAuthConsumerSecretKey.Text)
        If Token.ResultCode = OPSResponseHeader.enumStatusCode.OK Then
            tbToken.Text = Token.access_token
        Else
            tbToken.Text = Token.ResultCode.ToString
        End If
    End Sub
#End Region

#Region "Requests"
    Private Sub cbDivReq_countrySpecified_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDivReq_countrySpecified.CheckedChanged
        cbDivReq_countryType.Enabled = cbDivReq_countrySpecified.Checked
    End Sub

    ''' <summary>Values of a request that gets an answer.</summary>
    Private Sub bnDivReq_FunktionierendeWerte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnDivReq_FunktionierendeWerte.Click
        cbDivReq_RequestTyp.SelectedItem = "full-cycle"
        cbDivReq_dataformat.SelectedItem = "epodoc"
        cbDivReq_countrySpecified.Checked = True
        cbDivReq_countryType.SelectedItem = "EP"
        tbDivReq_docnumberTypeValue.Text = "1000000"
        tbDivReq_kindTypeValue.Text = "A1"
    End Sub

    ''' <summary>
    ''' Builds an OPS REST URL from the form and runs it synchronously with a temporary timeout.
    ''' Shows the answer as text and as HTML, logs the call in the list, and lists the docdb
    ''' document ids it contains.
    ''' </summary>
    Private Sub bnDivReq_Start_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnDivReq_Start.Click
        If Not IstZahl(tbDivReq_Timeout) Then Exit Sub
        ' With no country chosen the prefix is empty, and the number is sent as typed.
        Dim Land As String = If(cbDivReq_countrySpecified.Checked, CStr(cbDivReq_countryType.SelectedItem), "")
        Dim Nummer As String
        ' With the working values: docdb gives "EP.1000000.A1", original gives "EP.1000000", and
        ' epodoc (Case Else) gives "EP1000000".
        Select Case CStr(cbDivReq_dataformat.SelectedItem)
            Case "docdb"
                Nummer = Land & "." & tbDivReq_docnumberTypeValue.Text.Trim & "." & tbDivReq_kindTypeValue.Text.Trim
            Case "original"
                Nummer = Land & "." & tbDivReq_docnumberTypeValue.Text.Trim
            Case Else
                Nummer = Land & tbDivReq_docnumberTypeValue.Text.Trim
        End Select
        Dim Typ As String = CStr(cbDivReq_RequestTyp.SelectedItem)
        Dim Url As String
        ' For example, family gives OPS_BasicURL & "family/publication/epodoc/EP1000000". Other
        ' types give "published-data/publication/epodoc/EP1000000/full-cycle".
        If Typ = "family" Then
            Url = Settings.OPS_BasicURL & "family/publication/" & CStr(cbDivReq_dataformat.SelectedItem) & "/" & Nummer
        Else
            Url = Settings.OPS_BasicURL & "published-data/publication/" & CStr(cbDivReq_dataformat.SelectedItem) & "/" & Nummer & "/" & Typ
        End If

        lbDivReq_AbfrageImGang.Visible = True
        ' Paints the label now. The request below blocks the UI thread, so the label would not
        ' otherwise appear before it ends.
        lbDivReq_AbfrageImGang.Refresh()
        ' fenreNor's timeout is global. It is saved here and restored in Finally even when the
        ' request throws, so other requests keep the general value.
        Dim Timeout As Integer = Settings.OPS_Timeout
        Dim Ergebnis As OPSWebServices.OPS_Result
        Settings.OPS_Timeout = CInt(tbDivReq_Timeout.Text)
        Try
            Ergebnis = OPSWebServices.REST_Request_Direkt(Url)
        Finally
            Settings.OPS_Timeout = Timeout
            lbDivReq_AbfrageImGang.Visible = False
        End Try

        tbDivReq_RequestXML.Text = Url
        ' Without XML, the status description is shown in its place.
        Dim Antwort As String = If(Ergebnis.XML Is Nothing, Ergebnis.ResponseHeader.StatusDescription, Ergebnis.XML.ToString)
        tbDivReq_ResponseXML.Text = Antwort
        ' HtmlEncode makes the XML show as text rather than as markup, and pre keeps its line
        ' breaks.
        brDivReq_ResponseWeb.DocumentText = "<html><body><pre>" & HttpUtility.HtmlEncode(Antwort) & "</pre></body></html>"
        Zoomen75(brDivReq_ResponseWeb)
        ' Inserted at index 0, so the newest request is at the top.
        lvDivReq_Requests.Items.Insert(0, New ListViewItem(New String() {Now.ToLongTimeString, Typ, Ergebnis.ResponseHeader.StatusCode.ToString}))

        lbDivReq_Results.Items.Clear()
        If Ergebnis.XML IsNot Nothing Then
            Dim ns As Xml.Linq.XNamespace = "http://www.epo.org/exchange"
            ' Only document-id elements of type docdb are listed. CStr of a missing child element
            ' gives Nothing, and its part of the line stays empty.
            For Each Kennung As Xml.Linq.XElement In Ergebnis.XML.Descendants(ns + "document-id").Where(Function(x) CStr(x.Attribute("document-id-type")) = "docdb")
                lbDivReq_Results.Items.Add(CStr(Kennung.Element(ns + "country")) & " - " & CStr(Kennung.Element(ns + "doc-number")) & " - " & CStr(Kennung.Element(ns + "kind")) & " - " & CStr(Kennung.Element(ns + "date")))
            Next
        End If
    End Sub
#End Region

#Region "PDF"
    ''' <summary>
    ''' Matches PDFMeldung, so a message can be posted back to the UI thread with all four
    ''' arguments.
    ''' </summary>
    Private Delegate Sub PDFMeldungDelegate(ByVal Meldung As PDF.Meldung, ByVal pdfDokument As PDF.PDF_Dokument, ByVal Status As Label, ByVal Fehler As Label)

    ''' <summary>
    ''' Resets the row's labels and checks the page count. Starts a download of pages 1 to Seiten
    ''' whose callback carries that row's labels, so each row reports only to its own labels.
    ''' Returns Nothing when the count is not a number.
    ''' </summary>
    Private Function PDFStarten(ByVal ID As TextBox, ByVal Seiten As TextBox, ByVal Datei As TextBox, ByVal Status As Label, ByVal Fehler As Label) As PDF.PDF_Dokument
        Status.Text = "-"
        Fehler.Text = "-"
        If Not IstZahl(Seiten) Then Return Nothing
        Dim pdf As New PDF.PDF_Dokument(ID.Text.Trim, 1, CInt(Seiten.Text), Datei.Text, Sub(m, p) PDFMeldung(m, p, Status, Fehler), Nothing)
        pdf.StartDownload()
        Return pdf
    End Function

    Private Sub PDFMeldung(ByVal Meldung As PDF.Meldung, ByVal pdfDokument As PDF.PDF_Dokument, ByVal Status As Label, ByVal Fehler As Label)
        ' fenreNor reports from its own threads. In that case the call queues itself on the UI
        ' thread with the same arguments and returns.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New PDFMeldungDelegate(AddressOf PDFMeldung), Meldung, pdfDokument, Status, Fehler)
            Exit Sub
        End If
        Select Case Meldung
            Case PDF.Meldung.SeiteHeruntergeladen
                ' Pages done against pages expected, for example "3 / 10".
                Status.Text = pdfDokument.AnzahlSeitenHeruntergeladen & " / " & pdfDokument.AnzahlSeitenSoll
            Case PDF.Meldung.Fertig
                Status.Text = "Fertig (" & CInt(pdfDokument.Laufzeit) & " ms)"
                If cbOeffnen.Checked Then Oeffnen(pdfDokument.OutputPDF)
            ' Every abort and the merge error end in "Abbruch", with the message name in the row's
            ' error label.
            Case PDF.Meldung.AbbruchManuell, PDF.Meldung.AbbruchAttachmentEndeFehler, PDF.Meldung.AbbruchFileWriteFehler, PDF.Meldung.AbbruchGetRequestFehler,
                 PDF.Meldung.AbbruchResponseFehler, PDF.Meldung.AbbruchSeiteNichtGefunden, PDF.Meldung.AbbruchStreamLeseFehler, PDF.Meldung.MergingFehler
                Status.Text = "Abbruch"
                Fehler.Text = Meldung.ToString
            Case Else
                Status.Text = Meldung.ToString
        End Select
    End Sub

    Private Sub bnDownload0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnDownload0.Click
        ' Replaces the row's holder, so Stop acts on the most recent download of that row. Nothing
        ' is stored when the page count is invalid.
        gpdfd0 = PDFStarten(tbID0, tbSeiten0, tbOutputDatei0, lbStatus0, lbFehler0)
    End Sub

    Private Sub bnDownload1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnDownload1.Click
        gpdfd1 = PDFStarten(tbID1, tbSeiten1, tbOutputDatei1, lbStatus1, lbFehler1)
    End Sub

    Private Sub bnDownload2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnDownload2.Click
        gpdfd2 = PDFStarten(tbID2, tbSeiten2, tbOutputDatei2, lbStatus2, lbFehler2)
    End Sub

    Private Sub bnDownloadAlle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnDownloadAlle.Click
        ' PerformClick runs the three row handlers one after another. A row with an invalid page
        ' count shows its own message and does not stop the others.
        bnDownload0.PerformClick()
        bnDownload1.PerformClick()
        bnDownload2.PerformClick()
    End Sub

    Private Sub bnStop0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnStop0.Click
        If gpdfd0 IsNot Nothing Then gpdfd0.DownloadAbbrechen()
    End Sub

    Private Sub bnStop1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnStop1.Click
        If gpdfd1 IsNot Nothing Then gpdfd1.DownloadAbbrechen()
    End Sub

    Private Sub bnStop2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnStop2.Click
        If gpdfd2 IsNot Nothing Then gpdfd2.DownloadAbbrechen()
    End Sub

    Private Sub bnStopAlle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnStopAlle.Click
        ' Each row handler skips a row whose holder is Nothing, so only rows that have started are
        ' stopped.
        bnStop0.PerformClick()
        bnStop1.PerformClick()
        bnStop2.PerformClick()
    End Sub

    ''' <summary>
    ''' Asks the maker's pfp web service for one page; the answer holds the page's PDF in base64.
    ''' </summary>
    Private Sub bnPDFSoapStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnPDFSoapStart.Click
        ' In local mode, UriBuilder swaps only the host for localhost and keeps the scheme, port
        ' and path of the service address.
        Dim Dienst As New pfpWebService.Service
        If gStartupParameters.WebserviceLocalmode Then
            Dim Adresse As New UriBuilder(Dienst.Url)
            Adresse.Host = "localhost"
            Dienst.Url = Adresse.Uri.ToString
        End If
        ' A new Service is created on each click, so each handler belongs to one request only.
        AddHandler Dienst.pfpBasicRequestCompleted, AddressOf pfpBasicRequestCompleted
        lbPDF_AbfrageImGang.Visible = True
        tbResultPDF.Text = ""
        ' For example, <page id="..." number="3" />, built from the two boxes.
        Dim Daten As New Xml.Linq.XElement("page", New Xml.Linq.XAttribute("id", tbPDFidSOAP.Text), New Xml.Linq.XAttribute("number", tbPDFseiteSOAP.Text))
        ' Sends the program version and the test-mode switch along. The completed event comes back
        ' through the synchronization context of this call, the UI thread, so the handler sets
        ' controls directly.
        Dienst.pfpBasicRequestAsync(My.Application.Info.Version.ToString, gStartupParameters.WebserviceTestmode, Daten.ToString)
    End Sub

    ''' <summary>
    ''' On error, shows only the message. Otherwise shows the raw answer, then decodes the root
    ''' element's base64 value and writes it to pfpSeite.pdf in gTempPath, overwriting the previous
    ''' page.
    ''' </summary>
    Private Sub pfpBasicRequestCompleted(ByVal sender As Object, ByVal e As pfpWebService.pfpBasicRequestCompletedEventArgs)
        lbPDF_AbfrageImGang.Visible = False
        If e.Error IsNot Nothing Then
            tbResultPDF.Text = "Error: " & e.Error.Message
            Exit Sub
        End If
        tbResultPDF.Text = e.Result
        IO.Directory.CreateDirectory(gTempPath)
        gTempDatei = gTempPath & "\pfpSeite.pdf"
        IO.File.WriteAllBytes(gTempDatei, Convert.FromBase64String(Xml.Linq.XElement.Parse(e.Result).Value))
        If cbOeffnen.Checked Then Oeffnen(gTempDatei)
    End Sub
#End Region

#Region "Testing"
    ''' <summary>
    ''' The main window's folder tree as text: folders, publications and documents with their status.
    ''' </summary>
    Private Sub bnTestingBaumSerialisieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnTestingBaumSerialisieren.Click
        ' The form must have been shown with an fHaupt as its Owner, since the tree is read from
        ' there.
        Dim Baum As Tree = CType(Me.Owner, fHaupt).Tree
        Dim Text As New System.Text.StringBuilder
        ' Folders, publications and documents nest with one more tab per level. Each document
        ' takes one line, with its files and their download states appended to it.
        For b As Integer = 0 To Baum.GetBatchesCount - 1
            Dim Info As Tree.structBatchInfo = Baum.GetBatchInfo(b)
            Text.AppendLine("Folder: " & Info.BatchName & " (" & Info.DownloadBasicPath & ", " & Info.DownloadSubDirOption.ToString & ")")
            For p As Integer = 0 To Baum.GetBatchPatentsCount(b) - 1
                Dim Pat As Patent = Baum.GetBatchPatent(b, p)
                Text.AppendLine(vbTab & "Publication: " & Pat.Patentnummer & " (family " & Pat.FamilyDocumentStatus.ToString & ")")
                For d As Integer = 0 To Pat.Dokumente.Count - 1
                    Dim Dok As Patent.Dokument = Pat(d)
                    Text.Append(vbTab & vbTab & "Document: " & Dok.GetDokNumberFormatiert() & " (" & Dok.DocumentOf.ToString & ", " & Dok.DetailStatus.ToString & ", " & Dok.NumberOfPages & " pages)")
                    For f As Integer = 0 To Dok.Dateien.Count - 1
                        Text.Append(" " & Dok.Dateien(f).Dateiname & ": " & Dok.Dateien(f).DownloadStatus.ToString)
                    Next
                    Text.AppendLine()
                Next
            Next
        Next
        tbTestingTreeSerialisieren.Text = Text.ToString
    End Sub

    Private Sub bnTestingBaumSerialisierungClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnTestingBaumSerialisierungClipboard.Click
        ' Puts the last serialized tree on the clipboard as text.
        Clipboard.SetDataObject(tbTestingTreeSerialisieren.Text)
    End Sub
#End Region

End Class
