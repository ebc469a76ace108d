Imports System.IO
Imports fenreNor
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports Status = fenreNor.Patent.Dokument.Datei.EnumDownloadStatus
Imports Teil = fenreNor.Dokumentteile.e_Dokumentteile

''' <summary>PDF downloads of a document's pages from the OPS stand-in.</summary>
Public Class OpsDownloadTests
    Implements IDisposable

    ''' <summary>
    ''' All downloads of this instance go to this folder, so the file names checked below refer to
    ''' it.
    ''' </summary>
    Private ReadOnly gOrdner As String = NeuerOrdner()
    ''' <summary>
    ''' Status values reported to the callback, in the order they arrive; downloads report from
    ''' other threads, so every Add and read is locked.
    ''' </summary>
    Private ReadOnly gMeldungen As New List(Of Status)
    Private ReadOnly gPatent As Patent

    Public Sub New()
        OpsStarten()
        ' Documents 0 and 1 of EP1000000 are A1 and B1, as OpsDokumenteTests shows.
        gPatent = PatentLaden("EP1000000").Item1
    End Sub

    Private Function Herunterladen(ByVal Dokument As Patent.Dokument, ByVal Teile As Teil) As Patent.Dokument.Datei
        ' DateiHerunterladen starts the download and returns an index into Dokument.Dateien, or -1
        ' when there is nothing to load.
        Dim i As Integer = Dokument.DateiHerunterladen(Teile, gOrdner, Sub(d)
                                                                          SyncLock gMeldungen
                                                                              gMeldungen.Add(d.DownloadStatus)
                                                                          End SyncLock
                                                                      End Sub)
        Return Dokument.Dateien(i)
    End Function

    ''' <summary>
    ''' The merged file's bookmarks as "page title", sorted. PDFsharp cannot read back the outlines it
    ''' writes, so they are taken from the file's text.
    ''' </summary>
    Private Function Lesezeichen(ByVal Datei As String, ByVal Seiten As Integer) As String()
        Dim Pfad As String = Path.Combine(gOrdner, Datei)
        ' Page object numbers are collected in page order, so a bookmark's /Dest reference maps
        ' back to a 1-based page number through IndexOf + 1.
        Dim Seitenobjekte As New List(Of Integer)
        Using pdf As PdfDocument = PdfReader.Open(Pfad, PdfDocumentOpenMode.Import)
            Assert.Equal(Seiten, pdf.PageCount)
            For Each Seite As PdfPage In pdf.Pages
                Seitenobjekte.Add(Seite.Reference.ObjectNumber)
            Next
        End Using
        ' ASCII turns each byte into one character, so the regex works directly on the raw PDF
        ' bytes.
        Dim Inhalt As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Pfad))
        ' Each match takes the title as hex after the FEFF byte-order mark, decoded as UTF-16
        ' big-endian (for example 0041 gives "A"), and the destination page object; the result is
        ' sorted, so the order inside the file does not matter.
        Return System.Text.RegularExpressions.Regex.Matches(Inhalt, "/Title<FEFF([0-9A-F]+)>[^>]*?/Dest\[(\d+) 0 R").Cast(Of System.Text.RegularExpressions.Match).Select(
            Function(m) (Seitenobjekte.IndexOf(CInt(m.Groups(2).Value)) + 1) & " " &
                System.Text.Encoding.BigEndianUnicode.GetString(Enumerable.Range(0, m.Groups(1).Value.Length \ 2).Select(Function(i) Convert.ToByte(m.Groups(1).Value.Substring(i * 2, 2), 16)).ToArray())).OrderBy(Function(x) x).ToArray()
    End Function

    Private Function TempDateien() As String()
        ' A missing temp folder counts as having no files.
        Dim Temp As String = Environment.GetEnvironmentVariable("temp") & "/fenreNor"
        Return If(Directory.Exists(Temp), Directory.GetFiles(Temp), {})
    End Function

    <Fact>
    Public Sub GanzesDokument_SeitenZusammengefuegtMitLesezeichen()
        Dim Datei As Patent.Dokument.Datei = Herunterladen(gPatent(0), Teil.FullDocument)
        ' The test waits until the status leaves in_progress, then checks that it ended as
        ' complete and not as aborted.
        Assert.True(Warte(Function() Datei.DownloadStatus <> Status.in_progress))
        Assert.Equal(Status.complete, Datei.DownloadStatus)
        Assert.Equal(6, Datei.AnzahlSeitenGeladen)
        ' Only the first and last reports are checked; any reports between them are not.
        Assert.Equal(Status.in_progress, gMeldungen.First)
        Assert.Equal(Status.complete, gMeldungen.Last)
        ' All six parts get a bookmark at their first page, and several can share a page, such as
        ' Abstract and Bibliography on page 1.
        Assert.Equal({"1 Abstract", "1 Bibliography", "2 Description", "4 Claims", "5 Drawings", "6 Search Report"}, Lesezeichen("EP1000000A1.pdf", 6))
        Assert.Empty(TempDateien())
    End Sub

    <Fact>
    Public Sub Teile_NurIhreSeitenUndNameMitKuerzeln()
        ' Amendment is requested, but A1 has none, so Inhalt keeps only the parts that exist.
        Dim Datei As Patent.Dokument.Datei = Herunterladen(gPatent(0), Teil.Claims Or Teil.Description Or Teil.Amendment)
        Assert.True(Warte(Function() Datei.DownloadStatus <> Status.in_progress))
        Assert.Equal(Status.complete, Datei.DownloadStatus)
        Assert.Equal(Teil.Claims Or Teil.Description, Datei.Inhalt)
        ' Description pages 2–4 and claims 4–5 merge into four pages, because the shared page 4
        ' appears once; the pages are renumbered, so the description starts on 1 and the claims on
        ' 3, and the file name carries a suffix for the chosen parts.
        Assert.Equal({"1 Description", "3 Claims"}, Lesezeichen("EP1000000A1_decl.pdf", 4))
    End Sub

    <Fact>
    Public Sub StopDownload_BrichtAbOhneTempDateien()
        Dim Datei As Patent.Dokument.Datei = Herunterladen(gPatent(0), Teil.FullDocument)
        ' StopDownload sets aborted_manual at once; after the pause the status must still be
        ' aborted_manual, and neither temp files nor a partial PDF may remain.
        Datei.StopDownload()
        Assert.Equal(Status.aborted_manual, Datei.DownloadStatus)
        Threading.Thread.Sleep(1500)
        Assert.Equal(Status.aborted_manual, Datei.DownloadStatus)
        Assert.Empty(TempDateien())
        Assert.False(File.Exists(Path.Combine(gOrdner, "EP1000000A1.pdf")))
    End Sub

    <Fact>
    Public Sub AlleDownloadsStoppen_UndTempVerzeichnisLoeschen()
        Dim a1 As Patent.Dokument.Datei = Herunterladen(gPatent(0), Teil.FullDocument)
        Dim b1 As Patent.Dokument.Datei = Herunterladen(gPatent(1), Teil.FullDocument)
        ' One call stops the downloads of both documents.
        fenreNor.PDF.AlleDownloadsStoppen()
        Assert.Equal({Status.aborted_manual, Status.aborted_manual}, {a1.DownloadStatus, b1.DownloadStatus})
        Threading.Thread.Sleep(1500)
        Assert.Empty(TempDateien())
        ' DeleteTempVerzeichnis removes the temp folder itself, not just its files.
        fenreNor.PDF.DeleteTempVerzeichnis()
        Assert.False(Directory.Exists(Environment.GetEnvironmentVariable("temp") & "/fenreNor"))
    End Sub

    <Fact>
    Public Sub OhneBildlink_NichtsZuLaden()
        ' A new Dokument has no image link, so it returns -1, and here the callback is Nothing.
        Assert.Equal(-1, New Patent.Dokument().DateiHerunterladen(Teil.FullDocument, gOrdner, Nothing))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        OpsBeenden()
    End Sub

End Class
