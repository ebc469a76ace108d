Imports System.IO
Imports fenreNor

Public Class fHaupt

    ''' <summary>
    ''' Declared WithEvents so that UpdateStatusChanged reaches its handler below; it is created in
    ''' Load and stopped in FormClosed.
    ''' </summary>
    Private WithEvents gUpdateChecker As UpdateAndLicenceChecker
    Private Delegate Sub StatusDelegate(ByVal Text As String)

    Private Sub fHaupt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.ProductName
        mnDebug.Visible = gStartupParameters.DebugMode
        ' The enum value is used as a list index, so the combo's item order must match
        ' enumSubDirOptions; bnAdd_Click casts the index back the same way.
        cbUnterordner.SelectedIndex = DownloadDirectoryOptions.enumSubDirOptions.NoSubDir
        tbDownloadOrdner.Text = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        DokumentteileCombo.DokTeile = Dokumentteile.e_Dokumentteile.FullDocument
        ' The callback is cleared again in FormClosed so that token events no longer reach a
        ' closed form.
        OPSAccessTokenVerwaltung.CallbackTokenStatus = AddressOf TokenStatus

        gUpdateChecker = New UpdateAndLicenceChecker
        ' AutoUpdate only chooses whether the check also downloads; a check runs on every start.
        If UserSettings.Settings.AutoUpdate Then
            gUpdateChecker.Go(UpdateAndLicenceChecker.enumUpdateActions.CheckAndDownload)
        Else
            gUpdateChecker.Go(UpdateAndLicenceChecker.enumUpdateActions.CheckOnly)
        End If
    End Sub

    Private Sub fHaupt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        OPSAccessTokenVerwaltung.CallbackTokenStatus = Nothing
        gUpdateChecker.StopUpdating()
    End Sub

    ''' <summary>
    ''' May be called from any thread.
    ''' </summary>
    Private Sub Status(ByVal Text As String)
        ' BeginInvoke queues the call without waiting, and the queued call re-enters Status on the
        ' UI thread, where InvokeRequired is false and the label is set.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New StatusDelegate(AddressOf Status), Text)
        Else
            tsslStatus.Text = Text
        End If
    End Sub

#Region "Folders"
    Private Sub bnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnAdd.Click
        Dim Nummern As New List(Of Tree.structAddBatch)
        ' Blank and whitespace-only lines are skipped and the others are trimmed, so the lines
        ' "A", "  " and " B " give two entries, "A" and "B".
        For Each Zeile As String In tbNummern.Lines
            If Zeile.Trim <> "" Then Nummern.Add(New Tree.structAddBatch With {.SeedDocumentInquiry = Zeile.Trim})
        Next
        If Nummern.Count = 0 Then
            MsgBox("Please enter at least one publication number, one a line.", MsgBoxStyle.Exclamation, Application.ProductName)
            Exit Sub
        End If

        Dim Info As New Tree.structBatchInfo
        Info.BatchName = tbOrdnername.Text
        Info.DownloadBasicPath = tbDownloadOrdner.Text
        Info.DownloadSubDirOption = CType(cbUnterordner.SelectedIndex, DownloadDirectoryOptions.enumSubDirOptions)
        ' Add stays disabled until BatchAdded or Stop enables it again, so this form starts only
        ' one batch at a time.
        bnAdd.Enabled = False
        bnStop.Enabled = True
        Tree.AddBatch(Nummern.ToArray, cbFamilie.Checked, Info)
    End Sub

    Private Sub bnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnStop.Click
        Tree.StopAddBatch()
        bnAdd.Enabled = True
        bnStop.Enabled = False
        Status("Adding stopped.")
    End Sub

    Private Sub Tree_BatchProgress(ByVal AnzNummernTotal As Integer, ByVal AnzNummernErledigt As Integer) Handles Tree.BatchProgress
        Status("Looking up publications: " & AnzNummernErledigt & " of " & AnzNummernTotal)
    End Sub

    Private Sub Tree_BatchAdded(ByVal Patents() As Tree.structAddBatch, ByVal BatchInfos As Tree.structBatchInfo, ByVal NewBatchCreated As Boolean) Handles Tree.BatchAdded
        ' The found count is the total minus the not-found entries: with 5 numbers of which X and
        ' Y fail, the text reads "3 of 5 publications found for folder '…'. Not found: X, Y".
        Dim NichtGefunden As String() = Patents.Where(Function(p) Not p.Found).Select(Function(p) p.SeedDocumentInquiry).ToArray
        Dim Text As String = (Patents.Length - NichtGefunden.Length) & " of " & Patents.Length & " publications found for folder '" & BatchInfos.BatchName & "'."
        If NichtGefunden.Length > 0 Then Text &= " Not found: " & String.Join(", ", NichtGefunden)
        Status(Text)
        bnAdd.Enabled = True
        bnStop.Enabled = False
    End Sub

    Private Sub Tree_SelectionChanged(ByVal NodeInfo As Tree.structNodeInfo) Handles Tree.SelectionChanged
        Select Case NodeInfo.Typ
            Case Tree.NodeType.Batch
                ' A folder without a name clears the status text.
                Status(If(NodeInfo.BatchInfo.BatchName Is Nothing, "", "Folder: " & NodeInfo.BatchInfo.BatchName))
            Case Tree.NodeType.Patent
                Status("Publication: " & NodeInfo.Patent.Patentnummer)
            Case Tree.NodeType.Dokument
                Dim d As Patent.Dokument = NodeInfo.Dokument
                ' Loading starts only from not_yet_retrieved, so selecting the node again while
                ' its details load does not start a second request.
                If d.DetailStatus = Patent.Dokument.DocumentDetailStatus.not_yet_retrieved Then
                    d.LadeDokumenteDetails(AddressOf DetailsGeladen, TaskManager.Priority.Hoch)
                End If
                Status(DokumentText(d))
        End Select
    End Sub

    Private Function DokumentText(ByVal d As Patent.Dokument) As String
        Dim Text As String = d.GetDokNumberFormatiert()
        ' Until the details are retrieved, page count, parts and files are not shown, only the
        ' formatted number.
        If d.DetailStatus <> Patent.Dokument.DocumentDetailStatus.retrieved Then Return Text & " - details are being loaded"
        ' The FullDocument flag is masked out so that only the individual parts are named.
        Text &= " - " & d.NumberOfPages & " pages - " & Dokumentteile.GetString(d.GetDokumentteile() And Not Dokumentteile.e_Dokumentteile.FullDocument)
        For i As Integer = 0 To d.Dateien.Count - 1
            Text &= " - " & DateiText(d.Dateien(i))
        Next
        Return Text
    End Function

    Private Function DateiText(ByVal Datei As Patent.Dokument.Datei) As String
        Select Case Datei.DownloadStatus
            Case Patent.Dokument.Datei.EnumDownloadStatus.in_progress
                Return Datei.Dateiname & ".pdf: " & Datei.AnzahlSeitenGeladen & " of " & Datei.AnzahlSeiten & " pages"
            Case Patent.Dokument.Datei.EnumDownloadStatus.complete
                Return Datei.Dateiname & ".pdf: complete"
            Case Patent.Dokument.Datei.EnumDownloadStatus.aborted_manual
                Return Datei.Dateiname & ".pdf: stopped"
            ' Every status other than the three above, including any added later, is shown as
            ' failed.
            Case Else
                Return Datei.Dateiname & ".pdf: failed"
        End Select
    End Function

    Private Sub DetailsGeladen(ByVal Dokument As Patent.Dokument, ByVal Fehler As OPSWebServices.OPS_Fehler)
        Tree.AktualisiereTreeDokument(Dokument)
        ' The status is rewritten only if this document is still the selected node, so a late
        ' result does not overwrite the text of another selection.
        Me.BeginInvoke(New MethodInvoker(Sub() If Tree.GetSelectedNode().Dokument Is Dokument Then Status(DokumentText(Dokument))))
    End Sub
#End Region

#Region "PDF downloads"
    Private Sub Tree_PDFDownloadStart(ByVal document As Patent.Dokument) Handles Tree.PDFDownloadStart
        PDFHerunterladen(document)
    End Sub

    Private Sub fHaupt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            Dim n As Tree.structNodeInfo = Tree.GetSelectedNode()
            ' F5 starts a download only for a selected document whose details are retrieved, but
            ' the key is marked handled in every case.
            If n.Typ = Tree.NodeType.Dokument AndAlso n.Dokument IsNot Nothing AndAlso n.Dokument.DetailStatus = Patent.Dokument.DocumentDetailStatus.retrieved Then
                PDFHerunterladen(n.Dokument)
            End If
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The file goes to the document's folder's download path, into the sub-folder its option names.
    ''' </summary>
    Private Sub PDFHerunterladen(ByVal Dokument As Patent.Dokument)
        Dim Info As Tree.structBatchInfo = Tree.GetBatchInfo(Dokument)
        Dim Ordner As String = Info.DownloadBasicPath
        ' Any other option, such as NoSubDir, leaves the base path unchanged; with base path D and
        ' option SubDirFolderName for folder "F", files go to D\F.
        Select Case Info.DownloadSubDirOption
            Case DownloadDirectoryOptions.enumSubDirOptions.SubDirFolderName
                Ordner = Path.Combine(Ordner, Info.BatchName)
            Case DownloadDirectoryOptions.enumSubDirOptions.SubDirPublicationNumber
                Ordner = Path.Combine(Ordner, Dokument.Patent.Patentnummer)
        End Select
        ' CreateDirectory also creates missing parent folders and does nothing if the folder
        ' exists.
        Directory.CreateDirectory(Ordner)
        ' The AND of the parts chosen in the combo and the parts the document has is zero when
        ' nothing overlaps; OrElse then skips DateiHerunterladen, and a return of -1 also counts
        ' as nothing to download.
        If (DokumentteileCombo.DokTeile And Dokument.GetDokumentteile()) = 0 OrElse Dokument.DateiHerunterladen(DokumentteileCombo.DokTeile, Ordner, AddressOf DateiGeladen) = -1 Then
            MsgBox("There is nothing to download for " & Dokument.GetDokNumberFormatiert() & ".", MsgBoxStyle.Information, Application.ProductName)
        End If
        ' The node is refreshed in every case so that the tree shows any download that has just
        ' started.
        Tree.AktualisiereTreeDokument(Dokument)
    End Sub

    Private Sub DateiGeladen(ByVal Datei As Patent.Dokument.Datei)
        Tree.AktualisiereTreeDokument(Datei.Dokument)
        Status(Datei.Dokument.GetDokNumberFormatiert() & " - " & DateiText(Datei))
    End Sub

    Private Sub Tree_PDFDownloadStopAll() Handles Tree.PDFDownloadStopAll
        PDF.AlleDownloadsStoppen()
    End Sub
#End Region

#Region "Token and updates"
    ''' <summary>
    ''' Called by fenreNor on a thread of its own.
    ''' </summary>
    Private Sub TokenStatus()
        ' Nothing is reported unless EPO credentials are configured for use.
        If Not OPSAccessTokenVerwaltung.UseEPOCredentials Then Exit Sub
        If OPSAccessTokenVerwaltung.CredentialsInvalid Then
            Status("The EPO credentials are invalid; OPS is used anonymously.")
        ElseIf OPSAccessTokenVerwaltung.EPOAccessToken Is Nothing Then
            Status("No access token could be had from the EPO; OPS is used anonymously.")
        Else
            Status("EPO credentials in use.")
        End If
    End Sub

    Private Sub gUpdateChecker_UpdateStatusChanged(ByVal Sender As UpdateAndLicenceChecker, ByVal UpdateStatus As UpdateAndLicenceChecker.enumUpdateStatus) Handles gUpdateChecker.UpdateStatusChanged
        Select Case UpdateStatus
            Case UpdateAndLicenceChecker.enumUpdateStatus.Checking
                Status("Checking for updates...")
            Case UpdateAndLicenceChecker.enumUpdateStatus.CheckFailed
                Status("Could not check for updates.")
            Case UpdateAndLicenceChecker.enumUpdateStatus.UpdateAvailable
                Status("An update is available (Extras - Updates...).")
            Case UpdateAndLicenceChecker.enumUpdateStatus.UpdateAvailableAndMandatory
                Status("A mandatory update is available (Extras - Updates...).")
            Case UpdateAndLicenceChecker.enumUpdateStatus.UpdateNotAvailable
                Status("The program is up to date.")
            Case UpdateAndLicenceChecker.enumUpdateStatus.Downloading
                Status("Downloading the update...")
            Case UpdateAndLicenceChecker.enumUpdateStatus.DownloadComplete
                Status("The update has been downloaded and is installed at the next start.")
            Case UpdateAndLicenceChecker.enumUpdateStatus.DownloadFailed
                Status("The update could not be downloaded.")
        End Select
    End Sub

    Private Sub mnUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnUpdates.Click
        Using f As New fUpdates
            f.ShowDialog(Me)
            ' The update dialog opens only after the settings dialog has closed with its flag set;
            ' both dialogs are disposed by their Using blocks.
            If f.CheckForUpdatesAfterClosing Then
                Using u As New fUpdateNow
                    u.ShowDialog(Me)
                End Using
            End If
        End Using
    End Sub

    Private Sub mnDebug_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnDebug.Click
        ' Non-modal and not disposed here, so each click opens another debug window.
        Dim f As New fDebug
        f.Show(Me)
    End Sub
#End Region

End Class
