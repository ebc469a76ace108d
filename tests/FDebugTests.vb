Imports System.IO
Imports fenreNor
Imports PdfSharp.Pdf.IO
Imports zalteTia

''' <summary>The debug window's handlers, opened from the main window as the Debug menu does.</summary>
Public Class FDebugTests
    Implements IDisposable

    Private ReadOnly h As Hauptfenster
    Private ReadOnly d As fDebug
    ''' <summary>
    ''' Created with the instance, so it answers and records every message box raised during the
    ''' test, including those from button clicks.
    ''' </summary>
    Private ReadOnly Box As New MsgBoxHelfer

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this constructor and Dispose wrap every test.
    ''' The key and secret are saved only after Hauptfenster has pointed application data at a fresh
    ''' folder and cleared the loaded settings. Saved earlier, they would be lost, and the debug
    ''' window, which is created afterwards, would not show them in its Auth fields.
    ''' </summary>
    Public Sub New()
        h = New Hauptfenster()
        UserSettings.SaveSettings(New UserSettings.structUserSettings With {.EPOConsumerKey = Key, .EPOConsumerSecretKey = Secret})
        d = New fDebug
        ' The debug window is owned by the main window, as when it is opened from the Debug menu.
        d.Show(h.f)
    End Sub

    <Fact>
    Public Sub Laden_FuelltAuswahlUndLeitetDebugausgabeUm()
        ' Loading the form fills the request combos, and Assert.Equal compares the items in order.
        Assert.Equal({"full-cycle", "images", "family"}, d.cbDivReq_RequestTyp.Items.Cast(Of String))
        Assert.Equal({"epodoc", "docdb", "original"}, d.cbDivReq_dataformat.Items.Cast(Of String))
        Assert.Contains("EP", d.cbDivReq_countryType.Items.Cast(Of String))
        Assert.Equal(Settings.OPS_Timeout.ToString, d.tbTimeoutAllgemein.Text)
        Assert.Equal("5", d.tbMaxVerbindungen.Text)
        Assert.Equal({Key, Secret}, {d.tbAuthConsumerKey.Text, d.tbAuthConsumerSecretKey.Text})
        ' The request goes straight through OPSWebServices rather than through the form. Its line
        ' in the output box shows that fenreNor's debug output is redirected into the window while
        ' it is open.
        OPSWebServices.REST_Request_Direkt(Settings.OPS_BasicURL & "published-data/publication/epodoc/EP1000000/full-cycle")
        ' The output arrives asynchronously, so Warte pumps messages for up to 20 seconds until
        ' the line shows up.
        Assert.True(Warte(Function() d.tbDebugOutput.Text.Contains("EP1000000/full-cycle -> OK")))
        Dim Log As String = Path.Combine(AppDatenVerzeichnis(), "debug.log")
        Assert.Contains("EP1000000/full-cycle -> OK", File.ReadAllText(Log))
        ' The delete button removes the log file itself, not just its content.
        d.bnLogDateiLoeschen.PerformClick()
        Assert.False(File.Exists(Log))
        ' Closing the window switches debug output off again.
        d.Close()
        Assert.False(Debugging.Active)
    End Sub

    <Fact>
    Public Sub Timer_ZeigtThreadsUndVerkehrMitBalken()
        ' Restarts the server with fresh traffic information and an image request limit of 10, so
        ' the counters below count only these six requests.
        OpsStarten("images=10")
        For i As Integer = 1 To 6
            OPSWebServices.REST_Request_Direkt(Settings.OPS_BasicURL & "published-data/images/EP/1000000/A1/fullimage.pdf?range=1")
        Next
        ' Of the six requests, two are reported yellow and four green. The panel updates later,
        ' hence the wait.
        Assert.True(Warte(Function() d.lbServiceStateImagesYellow.Text = "2"))
        Assert.Equal({"4", "10", "0"}, {d.lbServiceStateImagesGreen.Text, d.lbServiceStateImagesRequestLimit.Text, d.lbLaufendeThreads.Text})
        Assert.Equal("OK", d.lbStatusCode.Text)
        ' The 5 is the connection limit that OpsStarten sets.
        Assert.Equal("3/5", d.lbTh.Text)
        ' Bar widths are integer percentages of the frame's client width: 4 of 6 green gives 67 %
        ' and 2 of 6 yellow gives 33 %. A 150-pixel frame would therefore give bars of 100 and 49
        ' pixels.
        Assert.Equal(d.pGreenProzentRahmen10.ClientSize.Width * 67 \ 100, d.pGreenProzent10.Width)
        Assert.Equal(d.pYellowProzentRahmen10.ClientSize.Width * 33 \ 100, d.pYellowProzent10.Width)
        ' No request was red, so the red bar is hidden.
        Assert.False(d.pRedProzent10.Visible)
        ' The vertical display uses the same 67 % for the green bar's height.
        Assert.Equal(d.pProz20Rahmen.ClientSize.Height * 67 \ 100, d.pProz20Green.Height)
    End Sub

    <Fact>
    Public Sub Einstellungen_NurZahlenWerdenGesetzt()
        ' Only a number is taken over: "3" reaches the setting, while "viel" leaves the timeout at
        ' 8000 and raises a single message box.
        d.tbMaxVerbindungen.Text = "3"
        d.bnMaxVerbindungenSetzen.PerformClick()
        Assert.Equal(3, Settings.VeryMaxParallelInternetConnections)
        d.tbTimeoutAllgemein.Text = "viel"
        d.bnTimeoutAllgemein.PerformClick()
        Assert.Equal(8000, Settings.OPS_Timeout)
        Assert.Equal({"Please enter a number."}, Box.Texte)
    End Sub

    <Fact>
    Public Sub AccessToken_MitGetipptenSchluesseln()
        ' Key and secret come prefilled from the settings the constructor saved, which match the
        ' credentials the server was started with, so a 32-character token comes back.
        d.TabControl1.SelectedTab = d.tpAuth
        d.bnAccessTokenHolen.PerformClick()
        Assert.Equal(32, d.tbToken.Text.Length)
        ' With a wrong secret, the error's name is written into the token box instead of a token.
        d.tbAuthConsumerSecretKey.Text = "falsch"
        d.bnAccessTokenHolen.PerformClick()
        Assert.Equal("CredentialsClientCrecentialsInvalid", d.tbToken.Text)
    End Sub

    <Fact>
    Public Sub Anfrage_ZeigtAntwortUndGefundeneDokumente()
        d.TabControl1.SelectedTab = d.tpDivReq
        ' Unchecking the country checkbox disables the country combo; the working-values button
        ' re-enables it.
        d.cbDivReq_countrySpecified.Checked = False
        Assert.False(d.cbDivReq_countryType.Enabled)
        d.bnDivReq_FunktionierendeWerte.PerformClick()
        Assert.True(d.cbDivReq_countryType.Enabled)
        ' The request box shows the URL built from the selected type and format. The results list
        ' shows each document found as country, number, kind and date.
        d.bnDivReq_Start.PerformClick()
        Assert.Equal(Basis & "rest-services/published-data/publication/epodoc/EP1000000/full-cycle", d.tbDivReq_RequestXML.Text)
        Assert.Contains("exchange-document", d.tbDivReq_ResponseXML.Text)
        Assert.Equal({"EP - 1000000 - A1 - 20000517", "EP - 1000000 - B1 - 20030102"}, d.lbDivReq_Results.Items.Cast(Of String))
        ' The first row of the request list holds the request type in sub-item 1 and the result in
        ' sub-item 2.
        Assert.Equal({"full-cycle", "OK"}, {d.lvDivReq_Requests.Items(0).SubItems(1).Text, d.lvDivReq_Requests.Items(0).SubItems(2).Text})
        d.cbDivReq_dataformat.SelectedItem = "docdb"
        d.cbDivReq_RequestTyp.SelectedItem = "family"
        ' The docdb format writes the number as EP.1000000.A1. A family request lists four
        ' documents, and the request list keeps one row per request.
        d.bnDivReq_Start.PerformClick()
        Assert.Equal(Basis & "rest-services/family/publication/docdb/EP.1000000.A1", d.tbDivReq_RequestXML.Text)
        Assert.Equal(4, d.lbDivReq_Results.Items.Count)
        Assert.Equal(2, d.lvDivReq_Requests.Items.Count)
    End Sub

    <Fact>
    Public Sub PdfZeilen_LadenUndStoppen()
        d.TabControl1.SelectedTab = d.tpPDFDownload
        ' Row 0 loads three pages into the file named in its output box. Its status starts with
        ' "Fertig" when done, and the PDF is then opened for import to count its pages.
        d.tbID0.Text = "published-data/images/EP/1000000/A1/fullimage"
        d.tbSeiten0.Text = "3"
        d.bnDownload0.PerformClick()
        Assert.True(Warte(Function() d.lbStatus0.Text.StartsWith("Fertig")))
        Using pdf = PdfReader.Open(d.tbOutputDatei0.Text, PdfDocumentOpenMode.Import)
            Assert.Equal(3, pdf.PageCount)
        End Using
        d.tbID1.Text = "published-data/images/EP/1000000/B1/fullimage"
        d.tbSeiten1.Text = "4"
        d.bnDownload1.PerformClick()
        ' Stop all is pressed right after row 1 starts, so that row ends with the manual abort
        ' shown in its error label.
        d.bnStopAlle.PerformClick()
        Assert.True(Warte(Function() d.lbFehler1.Text = "AbbruchManuell"))
    End Sub

    <Fact>
    Public Sub Webservice_LiefertSeiteAlsPdf()
        ' Points the SOAP web service setting at the local server. Local mode is a global flag, so
        ' Finally resets it and a failed assert cannot leave it on for later tests.
        Global.zalteTia.My.MySettings.Default("zalteTia_com_belremex_Service") = Basis & "pfpWebServices/Service.asmx"
        gStartupParameters.WebserviceLocalmode = True
        d.TabControl1.SelectedTab = d.tpPDFDownload
        Try
            ' The padded ID is passed as typed and comes back unchanged in the id attribute of the
            ' page element.
            d.tbPDFidSOAP.Text = "EP   0012345B1 I "
            d.tbPDFseiteSOAP.Text = "2"
            d.bnPDFSoapStart.PerformClick()
            Assert.True(Warte(Function() d.tbResultPDF.Text <> ""))
            Assert.StartsWith("<page id=""EP   0012345B1 I "" number=""2"" client=""", d.tbResultPDF.Text)
            ' The page is saved under fenreNor in the folder that OpsStarten put into the temp
            ' environment variable.
            Using pdf = PdfReader.Open(Environment.GetEnvironmentVariable("temp") & "/fenreNor/pfpSeite.pdf", PdfDocumentOpenMode.Import)
                Assert.Equal(1, pdf.PageCount)
            End Using
            ' A page the document lacks yields an error text instead of a page element.
            d.tbPDFseiteSOAP.Text = "9"
            d.bnPDFSoapStart.PerformClick()
            Assert.True(Warte(Function() d.tbResultPDF.Text <> ""))
            Assert.Equal("Error: No page 9 for EP   0012345B1 I ", d.tbResultPDF.Text)
        Finally
            gStartupParameters.WebserviceLocalmode = False
        End Try
    End Sub

    <Fact>
    Public Sub Dateiuebertragung_UndTempLeeren()
        Dim Quelle As String = Path.Combine(NeuerOrdner(), "quelle.bin")
        File.WriteAllBytes(Quelle, {1, 2, 3})
        ' A file URI lets the download button run against a local file; its three bytes arrive and
        ' one message box reports them.
        d.tbDownloadSource.Text = New Uri(Quelle).AbsoluteUri
        d.tbDownloadDestination.Text = Path.Combine(NeuerOrdner(), "ziel.bin")
        d.bnFTPDownload.PerformClick()
        Assert.Equal({1, 2, 3}, File.ReadAllBytes(d.tbDownloadDestination.Text))
        Assert.Equal({"Downloaded: 3 bytes"}, Box.Texte)
        ' The folder is created first so that emptying the temp folder has something to delete.
        Directory.CreateDirectory(Environment.GetEnvironmentVariable("temp") & "/fenreNor")
        d.btnTempLeeren.PerformClick()
        Assert.False(Directory.Exists(Environment.GetEnvironmentVariable("temp") & "/fenreNor"))
    End Sub

    <Fact>
    Public Sub Baum_AlsTextUndInDieZwischenablage()
        h.Hinzufuegen("A", False, "EP1000000")
        d.TabControl1.SelectedTab = d.tpTesting
        d.bnTestingBaumSerialisieren.PerformClick()
        ' Each tree level adds one tab. Line endings are normalised by turning CRLF into LF and
        ' then every LF into CRLF, so output using either ending matches.
        Assert.Equal("Folder: A (" & h.Download & ", NoSubDir)" & vbCrLf &
                     vbTab & "Publication: EP1000000 (family NotLoadedNotLoading)" & vbCrLf &
                     vbTab & vbTab & "Document: EP 1000000A1 (Patent, retrieved, 6 pages)" & vbCrLf &
                     vbTab & vbTab & "Document: EP 1000000B1 (Patent, retrieved, 4 pages)" & vbCrLf, d.tbTestingTreeSerialisieren.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf))
        d.bnTestingBaumSerialisierungClipboard.PerformClick()
        ' The clipboard button copies the text box's content unchanged.
        Assert.Equal(d.tbTestingTreeSerialisieren.Text, Clipboard.GetText())
    End Sub

    ''' <summary>
    ''' The debug window is disposed before the main window that owns it. OPS_Timeout is a global
    ''' setting, so it goes back to 8000 and a change cannot carry into the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        d.Dispose()
        Box.Dispose()
        Settings.OPS_Timeout = 8000
        h.Dispose()
    End Sub

End Class
