Imports System.IO
Imports System.Reflection
Imports fenreNor
Imports zalteTia

''' <summary>The main window's jobs, each from its controls as a user drives them.</summary>
Public Class HauptfensterTests

    <Fact>
    Public Sub Add_LegtOrdnerAnUndMeldetFortschrittUndNichtGefundene()
        Using h As New Hauptfenster
            ' The empty and blank entries are skipped, so progress and result count only the two
            ' real numbers. The number the server does not know is named in the status text.
            h.Hinzufuegen("A", False, "EP1000000", "", "  ", "EP9999999")
            Assert.Contains("Looking up publications: 1 of 2", h.Statuszeilen)
            Assert.Equal("1 of 2 publications found for folder 'A'. Not found: EP9999999", h.f.tsslStatus.Text)
            ' Only the number that was found is stored: one folder holding one patent.
            Assert.Equal(1, h.Tree.GetBatchesCount)
            Assert.Equal(1, h.Tree.GetBatchPatentsCount(0))
            Assert.Equal("EP1000000", h.Tree.GetBatchPatent(0, 0).Patentnummer)
            ' Stop is disabled again once adding has finished.
            Assert.False(h.f.bnStop.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Add_OhneNummern_MeldungUndNichtsGestartet()
        Using h As New Hauptfenster, Box As New MsgBoxHelfer
            ' The text holds only line breaks and a space, so one message box appears and the tree
            ' and buttons stay as they were.
            h.f.tbNummern.Text = vbCrLf & " " & vbCrLf
            h.f.bnAdd.PerformClick()
            Assert.Single(Box.Texte)
            Assert.False(h.f.bnStop.Enabled)
            Assert.True(h.Tree.tv.Enabled)
            Assert.Equal(0, h.Tree.GetBatchesCount)
        End Using
    End Sub

    <Fact>
    Public Sub Stop_BeendetDasHinzufuegen()
        Using h As New Hauptfenster
            h.f.tbNummern.Text = "EP1000000" & vbCrLf & "US6000000"
            h.f.bnAdd.PerformClick()
            ' Stop right after Add re-enables Add and the tree at once. Lookups answering within
            ' the next second, with messages pumped, must not add a folder.
            h.f.bnStop.PerformClick()
            Assert.True(h.f.bnAdd.Enabled)
            Assert.True(h.Tree.tv.Enabled)
            Threading.Thread.Sleep(1000)
            Application.DoEvents()
            Assert.Equal(0, h.Tree.GetBatchesCount)
        End Using
    End Sub

    <Fact>
    Public Sub F5_LaedtDasGewaehlteDokumentInDenUnterordner()
        Using h As New Hauptfenster
            ' The publication-number subfolder option puts the file into a folder named after the
            ' publication inside the download folder.
            h.f.cbUnterordner.SelectedIndex = DownloadDirectoryOptions.enumSubDirOptions.SubDirPublicationNumber
            h.Hinzufuegen("A", False, "EP1000000")
            h.Waehlen(0, 0, 0)
            Assert.StartsWith("EP 1000000A1 - 6 pages - Abstract, Bibliography, Description, Claims, Drawings, Search Report", h.f.tsslStatus.Text)
            ' F5 has no button to click, so the form's protected OnKeyDown is invoked through
            ' reflection. This raises KeyDown as a real key press would.
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(h.f, {New KeyEventArgs(Keys.F5)})
            Dim Datei As String = Path.Combine(h.Download, "EP1000000", "EP1000000A1.pdf")
            Assert.True(Warte(Function() h.f.tsslStatus.Text = "EP 1000000A1 - EP1000000A1.pdf: complete"))
            Assert.True(File.Exists(Datei))
            ' Once the download is complete, the document node switches to image key D200.
            Assert.Equal("D200", h.Knoten(0, 0, 0).ImageKey)
        End Using
    End Sub

    <Fact>
    Public Sub Download_OhneBilderOderGewaehlteTeile_Meldung()
        Using h As New Hauptfenster, Box As New MsgBoxHelfer
            ' With family on, the folder holds the family's documents. Opening the context menu
            ' first sets the enabled state of its items.
            h.Hinzufuegen("A", True, "EP0012345")
            h.Waehlen(0, 0, 0)
            h.Kontextmenue()
            Assert.True(h.Tree.cmPDFDownloadStart.Enabled)
            h.Tree.cmPDFDownloadStart.PerformClick()
            ' The family's B1 has no drawings.
            h.f.DokumentteileCombo.DokTeile = Dokumentteile.e_Dokumentteile.Drawings
            ' B1's details must be retrieved before its download is judged, hence the wait for
            ' DetailStatus.
            h.Waehlen(0, 0, 1)
            Dim d As Patent.Dokument = h.Tree.GetSelectedNode.Dokument
            Assert.True(Warte(Function() d.DetailStatus = Patent.Dokument.DocumentDetailStatus.retrieved))
            h.Tree.cmPDFDownloadStart.PerformClick()
            ' Both refusals arrive as message boxes in order, and no file is queued for B1.
            Assert.Equal({"There is nothing to download for EP 0012345A1.", "There is nothing to download for EP 0012345B1."}, Box.Texte)
            Assert.Equal(0, d.Dateien.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Familiendokument_GewaehltLaedtDetailsUndGibtDownloadFrei()
        Using h As New Hauptfenster
            h.Hinzufuegen("A", True, "WO9900001")
            ' The family's US member is found by its node text.
            Dim Us As TreeNode = h.Knoten(0, 0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "US 6000000A")
            Assert.Equal(Color.Blue, Us.ForeColor)
            ' No connection until the menu has been looked at, so the details cannot come first.
            TaskManager.gMaxVerbindungen = 0
            ' Selecting the node asks for its details, but with no connection allowed the request
            ' cannot run yet. The menu item can therefore be checked while the status still says
            ' the details are loading.
            h.Tree.tv.SelectedNode = Us
            h.Kontextmenue()
            Assert.False(h.Tree.cmPDFDownloadStart.Enabled)
            Assert.Equal("US 6000000A - details are being loaded", h.f.tsslStatus.Text)
            ' Setting the connection limit back to 5 lets the held request run. Once details are
            ' retrieved, the status shows pages and parts and the menu item is enabled.
            fenreNor.Settings.VeryMaxParallelInternetConnections = 5
            Dim d As Patent.Dokument = CType(Us.Tag, Tree.structNodeInfo).Dokument
            Assert.True(Warte(Function() d.DetailStatus = Patent.Dokument.DocumentDetailStatus.retrieved))
            Assert.True(Warte(Function() h.f.tsslStatus.Text = "US 6000000A - 3 pages - Bibliography, Description, Claims"))
            h.Kontextmenue()
            Assert.True(h.Tree.cmPDFDownloadStart.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AlleDownloadsStoppen_NachBestaetigung()
        ' With one image request allowed, every page is refused and retried, so downloads keep running.
        Using h As New Hauptfenster("images=1")
            h.Hinzufuegen("A", False, "EP1000000")
            h.Waehlen(0, 0, 0)
            ' The stop confirmation is answered with Cancel, so A1's first file stays in progress;
            ' exactly one confirmation is asked.
            Using Nein As New MsgBoxHelfer(DialogResult.Cancel)
                h.Tree.cmPDFDownloadStart.PerformClick()
                h.Tree.cmStopPDFDownload.PerformClick()
                Assert.Single(Nein.Texte)
            End Using
            Dim d As Patent.Dokument = h.Tree.GetSelectedNode.Dokument
            Assert.Equal(Patent.Dokument.Datei.EnumDownloadStatus.in_progress, d.Dateien(0).DownloadStatus)
            ' This time OK confirms the stop, so B1's first file ends as aborted manually.
            Using Ja As New MsgBoxHelfer(DialogResult.OK)
                h.Waehlen(0, 0, 1)
                h.Tree.cmPDFDownloadStart.PerformClick()
                h.Tree.cmStopPDFDownload.PerformClick()
                Assert.Single(Ja.Texte)
            End Using
            Assert.Equal(Patent.Dokument.Datei.EnumDownloadStatus.aborted_manual, h.Tree.GetSelectedNode.Dokument.Dateien(0).DownloadStatus)
        End Using
    End Sub

    <Fact>
    Public Sub Auswahl_ZeigtOrdnerPublikationUndDateien()
        Using h As New Hauptfenster
            h.Hinzufuegen("Ordner", False, "EP1000000")
            ' The status line names the selected level: folder, publication, or document with its
            ' page count and parts.
            h.Waehlen(0)
            Assert.Equal("Folder: Ordner", h.f.tsslStatus.Text)
            h.Waehlen(0, 0)
            Assert.Equal("Publication: EP1000000", h.f.tsslStatus.Text)
            h.Waehlen(0, 0, 1)
            Assert.Equal("EP 1000000B1 - 4 pages - Bibliography, Description, Claims, Drawings", h.f.tsslStatus.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Tokenstatus_InDerStatuszeile()
        Using h As New Hauptfenster
            ' These token properties are global, so UseEPOCredentials is switched back off in
            ' Finally even if an assert fails.
            OPSAccessTokenVerwaltung.EPOConsumerKey = Key
            OPSAccessTokenVerwaltung.EPOConsumerSecretKey = "falsch"
            OPSAccessTokenVerwaltung.UseEPOCredentials = True
            Try
                ' With the wrong secret no token is obtained and the status line reports anonymous
                ' use. The right secret yields a token and the matching status line.
                Assert.Null(OPSAccessTokenVerwaltung.EPOAccessToken)
                Assert.True(Warte(Function() h.Statuszeilen.Contains("The EPO credentials are invalid; OPS is used anonymously.")))
                OPSAccessTokenVerwaltung.EPOConsumerSecretKey = Secret
                Assert.NotNull(OPSAccessTokenVerwaltung.EPOAccessToken)
                Assert.True(Warte(Function() h.Statuszeilen.Contains("EPO credentials in use.")))
            Finally
                OPSAccessTokenVerwaltung.UseEPOCredentials = False
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Start_PrueftAufUpdatesUndLaedtMitAutoUpdate()
        UpdateQuelleFuellen("99.0")
        Using h As New Hauptfenster
            ' The window sees version 99.0 at start and reports the update in its status line.
            Assert.True(Warte(Function() h.Statuszeilen.Contains("An update is available (Extras - Updates...).")))
        End Using
        ' NeuesAppData clears the loaded settings, so the fresh folder comes before AutoUpdate is
        ' saved. A plain fHaupt is shown, without Hauptfenster's set-up, and downloads the setup
        ' into this folder at start.
        Dim AppDir As String = NeuesAppData()
        UserSettings.SaveSettings(New UserSettings.structUserSettings With {.AutoUpdate = True})
        Using f As New fHaupt
            f.Show()
            Assert.True(Warte(Function() f.tsslStatus.Text = "The update has been downloaded and is installed at the next start."))
            Assert.True(File.Exists(Path.Combine(AppDir, "update", "setup.exe")))
        End Using
    End Sub

    <Fact>
    Public Sub Updates_DialogUndDanachPruefung()
        UpdateQuelleFuellen("0.0")
        Using h As New Hauptfenster, Box As New MsgBoxHelfer
            ' Records each dialog once, in the order it was handled.
            Dim Gesehen As New List(Of String)
            Dim t As New Timer With {.Interval = 100}
            ' The tick runs while the dialogs opened by the menu item pump messages. It clicks
            ' Check for updates in fUpdates once, then closes fUpdateNow once a message box has
            ' been answered.
            AddHandler t.Tick, Sub()
                                   For Each o As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If TypeOf o Is fUpdates AndAlso Not Gesehen.Contains("fUpdates") Then
                                           Gesehen.Add("fUpdates")
                                           CType(o, fUpdates).bnCheckForUpdates.PerformClick()
                                       ElseIf TypeOf o Is fUpdateNow AndAlso Box.Texte.Count > 0 AndAlso Not Gesehen.Contains("fUpdateNow") Then
                                           Gesehen.Add("fUpdateNow")
                                           o.Close()
                                       End If
                                   Next
                               End Sub
            ' Started before the click and disposed after it; the asserts rely on the click
            ' returning only after both dialogs were handled.
            t.Start()
            h.f.mnUpdates.PerformClick()
            t.Dispose()
            Assert.Equal({"fUpdates", "fUpdateNow"}, Gesehen)
            Assert.Equal({"No updates available."}, Box.Texte)
        End Using
    End Sub

    <Fact>
    Public Sub Debugmenue_NurMitSchalter()
        Using h As New Hauptfenster
            ' Without the debug switch, the Debug menu is hidden.
            Assert.False(h.f.mnDebug.Available)
        End Using
        ' DebugMode is global, so Finally resets it. While it is on, the menu shows and opens
        ' exactly one debug window, which is closed before the main window.
        gStartupParameters.DebugMode = True
        Try
            Using h As New Hauptfenster
                Assert.True(h.f.mnDebug.Available)
                h.f.mnDebug.PerformClick()
                Dim d As Form = Application.OpenForms.Cast(Of Form).OfType(Of fDebug).Single()
                d.Close()
            End Using
        Finally
            gStartupParameters.DebugMode = False
        End Try
    End Sub

End Class
