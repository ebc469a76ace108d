' Downloads a document page by page on separate threads and joins the pages into one PDF with
' PdfSharp. A PDF_Dokument registers itself in the shared gDokumente list and hands one thread per
' page to TaskManager. Each page result comes back through CallbackSeite, which records the
' temporary file, queues a retry, or aborts the whole document. When the last page has succeeded,
' pdfConcat joins the files in page order, adds bookmarks, saves the output and deletes the page
' files it opened. The caller learns of progress and errors only through the pdfDocumentCallback
' delegate, as Meldung values.
Option Strict On
Imports System.IO
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO


Public Class PDF

   ' 22.04.2019
   '  - Bookmarks hinzugefügt (parameter structBookmarks)
   '  - Laufzeit-Property

#Region "Public Structures"
   ''' <summary>
   ''' One outline entry for the merged file; Seite is 1-based, so pdfConcat looks up page Seite - 1
   ''' of the output.
   ''' </summary>
   Public Structure structBookmarks
      Public Text As String
      Public Seite As Integer
   End Structure
#End Region

#Region "Public Enums"
   ''' <summary>
   ''' Status values passed to the caller's pdfDocumentCallback; the Abbruch values come only from
   ''' DownloadAbbrechen.
   ''' </summary>
   Public Enum Meldung
      DownloadGestartet
      SeiteHeruntergeladen
      SeitenFehlerNeuerVersuch
      AlleSeitenHeruntergeladen
      AbbruchSeiteNichtGefunden
      AbbruchResponseFehler
      AbbruchGetRequestFehler
      AbbruchManuell
      AbbruchStreamLeseFehler
      AbbruchFileWriteFehler
      AbbruchAttachmentEndeFehler
      StarteMerging
      MergingFehler
      Fertig
   End Enum

   ''' <summary>
   ''' Result of pdfConcat; CallbackSeite reduces it to Fertig for PDF_OK and MergingFehler for
   ''' anything else.
   ''' </summary>
   Private Enum Fehlercodes
      PDF_OK
      PDF_KeineQuellDatei
      PDF_ConcatAufrufFehler
      PDF_Schreibproblem
   End Enum
#End Region

#Region "Private Members"
   ''' <summary>
   ''' Every PDF_Dokument between construction and the end of its merge or abort, so
   ''' AlleDownloadsStoppen can reach running documents.
   ''' </summary>
   Private Shared gDokumente As ArrayList = New ArrayList
#End Region

#Region "PDF_Dokument"
   Public Class PDF_Dokument

#Region "Structures und Enums PDF_Dokument"
      ''' <summary>
      ''' Per-page bookkeeping kept boxed in gArrSeiten; Dateiname stays Nothing until the page has
      ''' been written successfully.
      ''' </summary>
      Private Structure strSeitenInfo
         Public Seite As Integer
         Public Dateiname As String
         Public Thread As System.Threading.Thread
         Public AnzahlVersuche As Integer
      End Structure

      ''' <summary>
      ''' Result a page thread reports to CallbackSeite; every value other than ok leads to Retry.
      ''' </summary>
      Private Enum MeldungDownloadSeite
         ok
         ResponseFehler
         GetRequestFehler
         KeinPDFgefunden
         StreamLeseFehler
         FileWriteFehler
         AttachmentEndeFehler
      End Enum
#End Region

#Region "Delegates PDF_Dokument"
      Public Delegate Sub pdfDocumentCallback(ByVal Meldung As Meldung, ByVal pdfDokument As PDF_Dokument)
#End Region

#Region "Public Properties PDF_Dokument"
      ''' <summary>
      ''' Milliseconds since StartDownload; while gStopZeit has zero ticks it measures up to the
      ''' current time, otherwise up to gStopZeit.
      ''' </summary>
      Public ReadOnly Property Laufzeit() As Double
         Get
            If gStopZeit.Ticks = 0 Then
               Dim Stamp As System.TimeSpan = New System.TimeSpan(Now.Ticks)
               Return Stamp.Subtract(gStartZeit).TotalMilliseconds
            Else
               Return gStopZeit.Subtract(gStartZeit).TotalMilliseconds
            End If
         End Get
      End Property

      Public ReadOnly Property OutputPDF() As String
         Get
            Return gOutputPDF
         End Get
      End Property

      Public ReadOnly Property AnzahlSeitenSoll() As Integer
         Get
            Return gSeiten.GetLength(0)
         End Get
      End Property

      Public ReadOnly Property AnzahlSeitenHeruntergeladen() As Integer
         Get
            ' Counts only pages that succeeded; failed attempts are not included.
            Return gErledigteThreads
         End Get
      End Property
#End Region

#Region "Private Members PDF_Dokument"
      Private gVersucheLimitieren As Boolean = False
      Private gAnzahlWiederholungen As Integer
      ''' <summary>
      ''' One strSeitenInfo per entry of gSeiten, in the same order; a retry replaces the entry at
      ''' the same index, so the merge order matches gSeiten.
      ''' </summary>
      Private gArrSeiten As ArrayList = New ArrayList
      Private gID As String
      Private gSeiten() As Integer
      Private gOutputPDF As String
      Private gBookmarks() As structBookmarks
      Private gCallback As pdfDocumentCallback
      ''' <summary>
      ''' Raised with Interlocked.Increment because page callbacks run on different threads.
      ''' </summary>
      Private gErledigteThreads As Integer
      ''' <summary>
      ''' Resolves to the same folder that pdfDownloadPage writes into, which means page file names
      ''' can be joined to it.
      ''' </summary>
      Private gTempVerzeichnis As String = PDF.GetCreateTempVerzeichnis
      ''' <summary>
      ''' Once set, late page callbacks delete their files instead of recording them.
      ''' </summary>
      Private gAbbruch As Boolean = False
      Private gStartZeit As System.TimeSpan
      Private gStopZeit As System.TimeSpan
#End Region

      Public Sub New(ByVal ID As String, _
                     ByVal SeiteVon As Integer, _
                     ByVal SeiteBis As Integer, _
                     ByVal OutputPDF As String, _
                     ByVal CallbackDelegate As pdfDocumentCallback, _
                     ByVal Bookmarks() As structBookmarks)

         Dim a As Integer
         ' The bounds are inclusive: SeiteVon 3 and SeiteBis 5 give upper bound 2 and the pages
         ' {3, 4, 5}.
         Dim Seiten(SeiteBis - SeiteVon) As Integer
         For a = 0 To SeiteBis - SeiteVon
            Seiten(a) = SeiteVon + a
         Next

         Me.Neu(ID, Seiten, OutputPDF, CallbackDelegate, Bookmarks)

      End Sub

      Public Sub New(ByVal ID As String, _
                     ByVal Seiten() As Integer, _
                     ByVal OutputPDF As String, _
                     ByVal CallbackDelegate As pdfDocumentCallback, _
                     ByVal Bookmarks() As structBookmarks)

         Me.Neu(ID, Seiten, OutputPDF, CallbackDelegate, Bookmarks)

      End Sub

      Private Sub Neu(ByVal ID As String, _
                     ByVal Seiten() As Integer, _
                     ByVal OutputPDF As String, _
                     ByVal CallbackDelegate As pdfDocumentCallback, _
                     ByVal Bookmarks() As structBookmarks)

         ' Registration comes first, before any field is set, so the document is already in
         ' gDokumente.
         PDF.DokumentHinzu(Me)
         Me.gID = ID
         Me.gSeiten = Seiten
         Me.gOutputPDF = OutputPDF
         Me.gCallback = CallbackDelegate
         Me.gBookmarks = Bookmarks
      End Sub

      ''' <summary>
      ''' Queues one page download per entry of gSeiten and sets the TaskManager going.
      ''' </summary>
      Public Sub StartDownload()
         ' TimeSpan built from the current tick count, so that Laufzeit can subtract one
         ' tick-based span from another.
         gStartZeit = New System.TimeSpan(Now.Ticks)
         If gCallback IsNot Nothing Then gCallback.Invoke(Meldung.DownloadGestartet, Me)
         For a As Integer = 0 To gSeiten.GetLength(0) - 1
            gArrSeiten.Add(StarteSeitenDownload(gSeiten(a), 1))
         Next a
         TaskManager.DoThreadVerwaltung()
      End Sub

      Private Function StarteSeitenDownload(ByVal Seite As Integer, ByVal Versuch As Integer) As strSeitenInfo

         ' The page thread writes into the shared temp folder and reports back to CallbackSeite of
         ' this document.
         Dim dls As New pdfDownloadPage(gID, Seite, PDF.GetCreateTempVerzeichnis, AddressOf CallbackSeite)
         Dim SeitenInfo As New strSeitenInfo
         SeitenInfo.Thread = New System.Threading.Thread(AddressOf dls.pdfDownload)
         ' The thread is only handed to TaskManager here; this method does not start it.
         TaskManager.ThreadHinzu(SeitenInfo.Thread, TaskManager.Priority.Normal)
         SeitenInfo.Seite = Seite
         ' The new entry has no Dateiname, so a retried page counts as not yet downloaded until
         ' its new attempt succeeds.
         SeitenInfo.AnzahlVersuche = Versuch
         Return SeitenInfo
      End Function

      ''' <summary>
      ''' Linear search by page number; when no entry matches, it returns 0, which selects the first
      ''' entry.
      ''' </summary>
      Private Function FindeSeitenInfoIndexVonSeite(ByVal Seite As Integer) As Integer
         Dim i As Integer
         For i = 0 To gArrSeiten.Count - 1
            Dim SIN As strSeitenInfo = CType(gArrSeiten(i), strSeitenInfo)
            If SIN.Seite = Seite Then
               Return i
            End If
         Next i
         Return 0
      End Function

      Private Function ErstelleSeitenArray() As String()
         ' Upper bound Count - 1 gives an empty array when no pages were queued.
         Dim Seiten(gArrSeiten.Count - 1) As String
         Dim a As Integer
         For a = 0 To gArrSeiten.Count - 1
            Dim SIN As strSeitenInfo = CType(gArrSeiten(a), strSeitenInfo)
            Seiten(a) = SIN.Dateiname
            ' Pages without a recorded file keep Nothing, and TempFilesLoeschen(String()) skips
            ' those entries.
            If Seiten(a) <> Nothing Then
               Seiten(a) = gTempVerzeichnis & "\" & Seiten(a)
            End If
         Next a
         Return Seiten
      End Function

      ''' <summary>
      ''' Runs on the page's download thread, once per attempt, and may run for several pages at the
      ''' same time.
      ''' </summary>
      Private Sub CallbackSeite(ByVal SeitenMeldung As MeldungDownloadSeite, _
                                ByVal Seite As Integer, _
                                ByVal Datei As String)

         If gAbbruch Then
            If Datei <> Nothing Then
               ' After an abort, a file that arrives late is removed at once, because it will
               ' never be merged or cleaned up later.
               File.Delete(gTempVerzeichnis & "\" & Datei)
            End If
         Else
            If SeitenMeldung = MeldungDownloadSeite.ok Then
               Dim SeiteInfoNeu As strSeitenInfo
               Dim a As Integer = FindeSeitenInfoIndexVonSeite(Seite)
               ' CType unboxes a copy of the structure, so the changed copy has to be written back
               ' into gArrSeiten for the file name to persist.
               SeiteInfoNeu = CType(gArrSeiten(a), strSeitenInfo)
               SeiteInfoNeu.Dateiname = Datei
               gArrSeiten(a) = SeiteInfoNeu
               ' The counter rises atomically once the page's file is recorded, so exactly the
               ' callback of the last page to succeed sees the full count and merges.
               Dim Erledigt As Integer = Threading.Interlocked.Increment(gErledigteThreads)
               ' Merging happens inside this branch, so it only takes place when a callback
               ' delegate was supplied.
               If gCallback IsNot Nothing Then
                  If Erledigt = gSeiten.GetLength(0) Then
                     gCallback.Invoke(Meldung.AlleSeitenHeruntergeladen, Me)
                     gCallback.Invoke(Meldung.StarteMerging, Me)
                     Dim Seiten() As String
                     ReDim Seiten(gArrSeiten.Count - 1)
                     ' Only bare file names are collected here; pdfConcat adds gTempVerzeichnis to
                     ' each name itself.
                     For a = 0 To gArrSeiten.Count - 1
                        Seiten(a) = CType(gArrSeiten(a), strSeitenInfo).Dateiname
                     Next a
                     Dim Ret As PDF.Fehlercodes
                     Ret = PDF.pdfConcat(gTempVerzeichnis, Seiten, gOutputPDF, gBookmarks)
                     ' The document leaves gDokumente before the final message, whether or not the
                     ' merge succeeded.
                     PDF.DokumentEntfernen(Me)
                     If Ret = Fehlercodes.PDF_OK Then
                        gCallback.Invoke(Meldung.Fertig, Me)
                     Else
                        gCallback.Invoke(Meldung.MergingFehler, Me)
                     End If
                  Else
                     gCallback.Invoke(Meldung.SeiteHeruntergeladen, Me)
                  End If

               End If
            ElseIf SeitenMeldung = MeldungDownloadSeite.ResponseFehler Then
               Retry(Seite, MeldungDownloadSeite.ResponseFehler)
            ElseIf SeitenMeldung = MeldungDownloadSeite.GetRequestFehler Then
               Retry(Seite, MeldungDownloadSeite.GetRequestFehler)
            ElseIf SeitenMeldung = MeldungDownloadSeite.KeinPDFgefunden Then
               Retry(Seite, MeldungDownloadSeite.KeinPDFgefunden)
            ElseIf SeitenMeldung = MeldungDownloadSeite.StreamLeseFehler Then
               Retry(Seite, MeldungDownloadSeite.StreamLeseFehler)
            ElseIf SeitenMeldung = MeldungDownloadSeite.FileWriteFehler Then
               Retry(Seite, MeldungDownloadSeite.FileWriteFehler)
            ElseIf SeitenMeldung = MeldungDownloadSeite.AttachmentEndeFehler Then
               Retry(Seite, MeldungDownloadSeite.AttachmentEndeFehler)
            End If

            ' Each page result, whether success or failure, lets TaskManager manage its waiting
            ' and running threads again.
            TaskManager.DoThreadVerwaltung()
         End If
      End Sub

      ''' <summary>
      ''' Starts another attempt for the page or aborts the whole document, based on
      ''' gVersucheLimitieren and the retry counters.
      ''' </summary>
      Private Sub Retry(ByVal Seite As Integer, ByVal Fehler As PDF_Dokument.MeldungDownloadSeite)

         Dim a As Integer = FindeSeitenInfoIndexVonSeite(Seite)
         Dim SeiteInfoNeu As strSeitenInfo = CType(gArrSeiten(a), strSeitenInfo)

         ' This counter is shared by all pages of the document, not kept per page.
         gAnzahlWiederholungen += 1
         ' While gVersucheLimitieren stays False, as it is initialized, every failure is retried.
         ' With limiting on and 10 pages, the 9th retry passes because 10 / 9 > 1; the 10th fails
         ' because 10 / 10 = 1. A page also stops after its 4th attempt.
         If Not gVersucheLimitieren Or (SeiteInfoNeu.AnzahlVersuche < 4 And gSeiten.GetLength(0) / gAnzahlWiederholungen > 1) Then
            gCallback.Invoke(PDF.Meldung.SeitenFehlerNeuerVersuch, Me)
            ' The replacement entry sits at the same index, so the page keeps its place in the
            ' merge order.
            gArrSeiten(a) = StarteSeitenDownload(Seite, SeiteInfoNeu.AnzahlVersuche + 1)
         Else
            'Abbruch
            If Fehler = PDF_Dokument.MeldungDownloadSeite.ResponseFehler Then
               DownloadAbbrechen(Meldung.AbbruchResponseFehler)
            ElseIf Fehler = PDF_Dokument.MeldungDownloadSeite.GetRequestFehler Then
               DownloadAbbrechen(Meldung.AbbruchGetRequestFehler)
            ElseIf Fehler = PDF_Dokument.MeldungDownloadSeite.StreamLeseFehler Then
               DownloadAbbrechen(Meldung.AbbruchStreamLeseFehler)
            ElseIf Fehler = PDF_Dokument.MeldungDownloadSeite.FileWriteFehler Then
               DownloadAbbrechen(Meldung.AbbruchFileWriteFehler)
            ElseIf Fehler = PDF_Dokument.MeldungDownloadSeite.AttachmentEndeFehler Then
               DownloadAbbrechen(Meldung.AbbruchAttachmentEndeFehler)
            ElseIf Fehler = PDF_Dokument.MeldungDownloadSeite.KeinPDFgefunden Then
               DownloadAbbrechen(Meldung.AbbruchSeiteNichtGefunden)
            End If
         End If
      End Sub

      ''' <summary>
      ''' Public entry point for a user abort, reported as AbbruchManuell.
      ''' </summary>
      Public Sub DownloadAbbrechen()
         DownloadAbbrechen(PDF.Meldung.AbbruchManuell)
      End Sub

      Private Sub DownloadAbbrechen(ByVal Fehler As Meldung)
         ' Set before anything else so that callbacks already in flight take the delete-only path
         ' in CallbackSeite.
         gAbbruch = True
         gCallback.Invoke(Fehler, Me)
         Dim ths(gArrSeiten.Count - 1) As System.Threading.Thread
         Dim a As Integer
         Dim SeiteInfoNeu As strSeitenInfo
         For a = 0 To gArrSeiten.Count - 1
            SeiteInfoNeu = CType(gArrSeiten(a), strSeitenInfo)
            ths(a) = SeiteInfoNeu.Thread
            ' Errors from aborting a thread are ignored so that the remaining threads are still
            ' handled.
            Try
               If SeiteInfoNeu.Thread IsNot Nothing Then
                  SeiteInfoNeu.Thread.Abort()
               End If
            Catch
            End Try
         Next


         ' Threads that were queued but never started are also removed from TaskManager's wait
         ' list.
         TaskManager.ThreadAusWaitlistEntfernen(ths)
         PDF.DokumentEntfernen(Me)

         ' Deletes only pages whose file name was already recorded; files that arrive later are
         ' deleted by CallbackSeite.
         PDF.TempFilesLoeschen(Me.ErstelleSeitenArray)

      End Sub

      ''' <summary>
      ''' Fetches one page from the web service and writes it to a new file in gPfad, then reports
      ''' the result through gCallback.
      ''' </summary>
      Private Class pdfDownloadPage

         Private gNr As String
         Private gSeite As Integer
         Private gPfad As String
         Private gCallback As pdfSeiteCallback

         Public Delegate Sub pdfSeiteCallback(ByVal Meldung As PDF_Dokument.MeldungDownloadSeite, _
                                              ByVal Seite As Integer, _
                                              ByVal Datei As String)

         Public Sub New(ByVal Nr As String, _
                        ByVal Seite As Integer, _
                        ByVal Pfad As String, _
                        ByVal callbackDelegate As pdfSeiteCallback)

            gNr = Nr
            gSeite = Seite
            gPfad = Pfad
            gCallback = callbackDelegate
         End Sub

         Public Sub pdfDownload()
            Dim DateiName As String
            Dim dmpFile As String
            Dim Ergebnis As OPSWebServices.OPS_Result
            ' The page is selected through the range query parameter on a URL built from the
            ' document ID.
            Dim Url As String = Settings.OPS_BasicURL & gNr & ".pdf?range=" & gSeite.ToString
            Ergebnis = OPSWebServices.REST_Request_Direkt(Url)
            ' A missing header and any status other than OK are both reported as GetRequestFehler,
            ' with no file.
            If Ergebnis.ResponseHeader Is Nothing OrElse Ergebnis.ResponseHeader.StatusCode <> OPSResponseHeader.enumStatusCode.OK Then
               gCallback.Invoke(MeldungDownloadSeite.GetRequestFehler, gSeite, Nothing)
               Exit Sub
            End If
            Do
               ' Uses five characters of a new GUID and draws again until no file of that name
               ' exists in the folder.
               DateiName = Guid.NewGuid.ToString.Substring(0, 5)
               dmpFile = gPfad & "\" & DateiName
            Loop Until Not File.Exists(dmpFile)
            Try
               My.Computer.FileSystem.WriteAllBytes(dmpFile, Ergebnis.ByteArray, False)
            Catch ex As Exception
               ' The file name is passed even on failure, so that an abort in progress can delete
               ' whatever was written.
               gCallback.Invoke(MeldungDownloadSeite.FileWriteFehler, gSeite, DateiName)
               Exit Sub
            End Try
            gCallback.Invoke(MeldungDownloadSeite.ok, gSeite, DateiName)
         End Sub


         ''' <summary>
         ''' Finds each occurrence of the first character of txt from Startindex onward, then
         ''' compares the full text at that spot. Example: for bytes "xx%PDF" and "%PDF" from 0, it
         ''' finds '%' at 2, matches bytes 2 to 5, and returns 2. It returns -1 when there is no
         ''' match.
         ''' </summary>
         Private Function FindFirstString(ByRef b() As Byte, _
                                          ByVal txt As String, _
                                          ByVal Startindex As Integer) As Integer
            Dim i As Integer = Startindex - 1
            Do
               i = Array.IndexOf(b, CByte(Asc(txt.Substring(0, 1))), i + 1)
               If i = -1 Then
                  Return -1
               Else
                  If Me.PruefeStringFolge(b, txt, i) Then
                     Return i
                  End If
               End If
            Loop Until i = -1
            Return i
         End Function

         ''' <summary>
         ''' Searches backward for the last character of txt, then checks whether the text ends
         ''' there. Example: for 10 bytes and "EOF" with 'F' at 9, it compares from index 7 and
         ''' returns 7 on a match.
         ''' </summary>
         Private Function FindLastString(ByRef b() As Byte, ByVal txt As String) As Integer
            Dim i As Integer = b.GetLength(0)
            Do
               i = Array.LastIndexOf(b, CByte(Asc(txt.Substring(txt.Length - 1, 1))), i - 1)
               If i = -1 Then
                  Return -1
               Else
                  ' A match this close to the start would begin before index 0, so the search
                  ' ends.
                  If i - txt.Length + 1 < 0 Then
                     Return -1
                  End If
                  If Me.PruefeStringFolge(b, txt, i - txt.Length + 1) Then
                     Return i - txt.Length + 1
                  End If
               End If
               i -= 1
            Loop Until i = -1
            Return i
         End Function

         Private Function PruefeStringFolge(ByRef b() As Byte, ByVal txt As String, ByVal Index As Integer) As Boolean
            Return (Me.StringVonByte(b, Index, txt.Length) = txt)
         End Function

         Private Function StringVonByte(ByRef b() As Byte, ByVal Startindex As Integer, ByVal Laenge As Integer) As String
            ' ASCII decoding turns bytes above 127 into '?', so only plain ASCII text can match.
            Dim a As New System.Text.ASCIIEncoding
            Return a.GetString(b, Startindex, Laenge)
         End Function

      End Class

   End Class
#End Region

   Public Shared Sub AlleDownloadsStoppen()
      ' Iterates backward because each DownloadAbbrechen removes its document from gDokumente
      ' during the loop.
      For a As Integer = gDokumente.Count - 1 To 0 Step -1
         Try
            CType(gDokumente.Item(a), PDF_Dokument).DownloadAbbrechen()
         Catch ex As Exception
         End Try
      Next a
   End Sub

#Region "Private Methods"
   Private Shared Sub DokumentHinzu(ByVal obj As PDF_Dokument)
      gDokumente.Add(obj)
   End Sub

   Private Shared Sub DokumentEntfernen(ByVal obj As PDF_Dokument)
      gDokumente.Remove(obj)
   End Sub

#Region "PDF_Dokument"
   Private Shared Function WriteTxtFile(ByVal File As String, ByVal Txt As String) As Boolean
      Dim Stream As System.IO.FileStream = New System.IO.FileStream(File, System.IO.FileMode.Create)
      ' Writes the text in code page 850; FileMode.Create replaces any existing file.
      Dim Codeset As System.Text.Encoding = System.Text.Encoding.GetEncoding(850)
      Dim Bytes() As Byte = Codeset.GetBytes(Txt)
      Stream.Write(Bytes, 0, Bytes.GetLength(0))
      Stream.Close()
   End Function

   Private Shared Function pdfConcat(ByVal InputVerzeichnis As String, _
                                     ByVal InputPDF() As String, _
                                     ByVal OutputPDF As String, _
                                     ByVal Bookmarks() As PDF.structBookmarks) As Fehlercodes

      Dim a As Integer
      Dim PDFVerzeichnis As System.Collections.ArrayList = New ArrayList
      ' With no input files, it returns without touching the disk.
      If InputPDF.GetLength(0) = 0 Then
         Return Fehlercodes.PDF_KeineQuellDatei
      End If
      ' For a bare file name the directory is empty, and CreateDirectory fails on it, which yields
      ' PDF_Schreibproblem.
      Dim Zielverzeichnis As String = System.IO.Path.GetDirectoryName(OutputPDF)
      If Not Directory.Exists(Zielverzeichnis) Then
         Try
            Directory.CreateDirectory(Zielverzeichnis)
         Catch
            Return Fehlercodes.PDF_Schreibproblem
         End Try
      End If
      Dim pdfOut As PdfDocument = New PdfDocument
      For a = 0 To InputPDF.GetLength(0) - 1
         Try
            Dim Datei As String = InputVerzeichnis & "\" & InputPDF(a)
            ' Import mode is used because the pages are copied into another document.
            Dim pdfInput As PdfDocument = PdfReader.Open(Datei, PdfDocumentOpenMode.Import)
            ' Only the first page of each input file is taken; each file holds one downloaded
            ' page.
            Dim aPag As PdfPage = pdfInput.Pages.Item(0)
            pdfOut.AddPage(aPag)
            ' Records each opened file so that every exit path below deletes it; files after a
            ' failed one are not in this list.
            PDFVerzeichnis.Add(Datei)
         Catch ex As Exception
            Call TempFilesLoeschen(PDFVerzeichnis)
            Return Fehlercodes.PDF_ConcatAufrufFehler
         End Try
      Next a
      If Bookmarks IsNot Nothing Then
         Try
            For c As Integer = 0 To Bookmarks.Length - 1
               ' A Seite outside 1 to the page count throws, and the method then returns
               ' PDF_ConcatAufrufFehler; the third argument is passed as True.
               pdfOut.Outlines.Add(Bookmarks(c).Text, pdfOut.Pages(Bookmarks(c).Seite - 1), True)
            Next
         Catch ex As Exception
            Call TempFilesLoeschen(PDFVerzeichnis)
            Return Fehlercodes.PDF_ConcatAufrufFehler
         End Try
      End If
      Try
         pdfOut.Save(OutputPDF)
      Catch ex As Exception
         Call TempFilesLoeschen(PDFVerzeichnis)
         Return Fehlercodes.PDF_ConcatAufrufFehler
      End Try
      Call TempFilesLoeschen(PDFVerzeichnis)
      Return Fehlercodes.PDF_OK
   End Function
#End Region
#End Region

#Region "Shared Methods"
   Private Shared Function GetTempVerzeichnis() As String
      ' Subfolder fenreNor below the folder named by the temp environment variable.
      Return Environment.GetEnvironmentVariable("temp") & "\fenreNor"
   End Function

   Public Shared Sub DeleteTempVerzeichnis()
      If Directory.Exists(GetTempVerzeichnis) Then
         Try
            ' Deletes recursively; failures, such as files still in use, are ignored.
            Directory.Delete(GetTempVerzeichnis, True)
         Catch ex As Exception
         End Try
      End If
   End Sub

   Private Shared Function GetCreateTempVerzeichnis() As String
      Dim Dir As String = GetTempVerzeichnis()
      ' CreateDirectory does nothing when the folder already exists, so this is safe to call on
      ' every construction and download.
      Directory.CreateDirectory(Dir)
      Return Dir
   End Function

   ''' <summary>
   ''' Entries are full paths; a file that cannot be deleted is skipped without an error.
   ''' </summary>
   Private Shared Sub TempFilesLoeschen(ByVal Dateien As ArrayList)
      Dim a As Integer
      For a = 0 To Dateien.Count - 1
         Try
            File.Delete(Dateien(a).ToString)
         Catch
         End Try
      Next a
   End Sub

   Private Shared Sub TempFilesLoeschen(ByVal Dateien() As String)
      Dim a As Integer
      For a = 0 To Dateien.GetLength(0) - 1
         Try
            ' Entries that are Nothing belong to pages that were never written and are skipped.
            If Dateien(a) <> Nothing Then
               File.Delete(Dateien(a))
            End If
         Catch ex As Exception
         End Try
      Next a
   End Sub
#End Region

End Class
