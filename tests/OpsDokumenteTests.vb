Imports fenreNor
Imports Teil = fenreNor.Dokumentteile.e_Dokumentteile

''' <summary>Loading publications, families and document details from the OPS stand-in.</summary>
Public Class OpsDokumenteTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for every test and calls Dispose after it, so each
    ''' test starts the server through OpsStarten and finds no state left by another test.
    ''' </summary>
    Public Sub New()
        OpsStarten()
    End Sub

    <Fact>
    Public Sub LadeDokumente_VerbindetFullCycleMitBildern()
        ' PatentLaden returns a pair: Item1 is the Patent and Item2 is the OPS error code of the
        ' load.
        Dim r = PatentLaden("EP1000000")
        Assert.Equal(OPSWebServices.OPS_Fehler.OK, r.Item2)
        Dim p As Patent = r.Item1
        ' The full cycle of EP1000000 yields two publications in this order, A1 then B1, and
        ' GetDokNumberFormatiert puts a space after the country code.
        Assert.Equal({"EP 1000000A1", "EP 1000000B1"}, Enumerable.Range(0, p.Dokumente.Count).Select(Function(i) p(i).GetDokNumberFormatiert()))
        Dim a1 As Patent.Dokument = p(0)
        Assert.Equal("published-data/images/EP/1000000/A1/fullimage", a1.ImageLink)
        Assert.Equal(6, a1.NumberOfPages)
        Assert.Equal("EP1000000", a1.DocumentID_epodoc)
        Assert.Equal(Patent.Dokument.DocumentDetailStatus.retrieved, a1.DetailStatus)
        Assert.Equal(Patent.Dokument.enumDocumentOf.Patent, a1.DocumentOf)
        ' Page ranges are inclusive and may share a page: the description ends on page 4, where
        ' the claims begin, so the parts overlap and do not split the six pages between them.
        Assert.Equal({2, 4}, {a1.GetDokumentteil(Teil.Description).StartPage, a1.GetDokumentteil(Teil.Description).EndPage})
        Assert.Equal({4, 5}, {a1.GetDokumentteil(Teil.Claims).StartPage, a1.GetDokumentteil(Teil.Claims).EndPage})
        Assert.Equal({6, 6}, {a1.GetDokumentteil(Teil.SearchReport).StartPage, a1.GetDokumentteil(Teil.SearchReport).EndPage})
        Assert.Equal({1, 6}, {a1.GetDokumentteil(Teil.FullDocument).StartPage, a1.GetDokumentteil(Teil.FullDocument).EndPage})
        ' GetDokumentteile returns a flag set; masking Amendment with its complement leaves
        ' Amendment only when that flag is absent, so A1 has no amendment part.
        Assert.Equal(Teil.Amendment, Teil.Amendment And Not a1.GetDokumentteile())
        Assert.Equal(4, p(1).NumberOfPages)
    End Sub

    <Fact>
    Public Sub UnbekannteNummer_OpsError()
        Dim r = PatentLaden("EP9999999")
        ' An unknown number still gives a Patent object, with an empty document list, next to the
        ' OPS_ERROR code.
        Assert.Equal(OPSWebServices.OPS_Fehler.OPS_ERROR, r.Item2)
        Assert.Equal(0, r.Item1.Dokumente.Count)
    End Sub

    <Fact>
    Public Sub MehrereBildinstanzen_WerdenEigeneDokumente()
        Dim p As Patent = PatentLaden("US2005125503").Item1
        ' Several image instances under one number become separate documents, so the granted US
        ' 8594488B2 appears next to the application.
        Assert.Equal({"US 2005125503A1", "US 8594488B2"}, Enumerable.Range(0, p.Dokumente.Count).Select(Function(i) p(i).GetDokNumberFormatiert()))
        Assert.Equal(2, p(1).NumberOfPages)
        ' The second document's claims start on page 1, so page numbers count within each
        ' document.
        Assert.Equal(1, p(1).GetDokumentteil(Teil.Claims).StartPage)
    End Sub

    <Fact>
    Public Sub MitFamilie_FuegtFamilienmitgliederHinzu()
        ' True as the second argument loads the family together with the publication; members are
        ' added as Family documents, but their details are not fetched.
        Dim p As Patent = PatentLaden("EP1000000", True).Item1
        Assert.Equal(Patent.enumFamilyDocumentStatus.Loaded, p.FamilyDocumentStatus)
        Dim Familie = Enumerable.Range(0, p.Dokumente.Count).Select(Function(i) p(i)).Where(Function(d) d.DocumentOf = Patent.Dokument.enumDocumentOf.Family).ToList()
        Assert.Equal({"US 6000000A", "WO 9900001A1"}, Familie.Select(Function(d) d.GetDokNumberFormatiert()))
        Assert.All(Familie, Sub(d) Assert.Equal(Patent.Dokument.DocumentDetailStatus.not_yet_retrieved, d.DetailStatus))
    End Sub

    <Fact>
    Public Sub FamilieNachladen_LoadingDannLoaded_UndDetailsDesMitglieds()
        Dim p As Patent = PatentLaden("WO9900001").Item1
        Dim Fertig As Boolean = False
        ' The call returns at once with the status Loading; the callback runs later on another
        ' thread, and Fertig records whether it reported OK.
        p.LadeFamilienDokumenteThreadStart(Sub(x, f) Fertig = (f = OPSWebServices.OPS_Fehler.OK))
        Assert.Equal(Patent.enumFamilyDocumentStatus.Loading, p.FamilyDocumentStatus)
        Assert.True(Warte(Function() Fertig))
        Assert.Equal(Patent.enumFamilyDocumentStatus.Loaded, p.FamilyDocumentStatus)
        ' The WO publication plus its family members make four documents, and exactly one of them
        ' is from the US, as Single requires.
        Assert.Equal(4, p.Dokumente.Count)

        Dim us As Patent.Dokument = Enumerable.Range(0, p.Dokumente.Count).Select(Function(i) p(i)).Single(Function(d) d.Country = "US")
        Dim Details As OPSWebServices.OPS_Fehler? = Nothing
        ' Details of a family member are fetched on demand; the nullable Details tells "callback
        ' not run yet" apart from every error code.
        us.LadeDokumenteDetails(Sub(d, f) Details = f, TaskManager.Priority.Hoch)
        Assert.True(Warte(Function() Details.HasValue))
        Assert.Equal(OPSWebServices.OPS_Fehler.OK, Details.Value)
        Assert.Equal(Patent.Dokument.DocumentDetailStatus.retrieved, us.DetailStatus)
        Assert.Equal("published-data/images/US/6000000/A/fullimage", us.ImageLink)
        Assert.Equal(3, us.NumberOfPages)
        ' The US document has only these four parts, with no search report or drawings.
        Assert.Equal(Teil.FullDocument Or Teil.Bibliographic Or Teil.Description Or Teil.Claims, us.GetDokumentteile())

        ' Details the office has no images for come back as an error.
        Dim Fehlt As New Patent("EP9999999")
        ' A bare Dokument with only its epodoc ID is enough to reach the case of a number without
        ' images.
        Fehlt.Dokumente.Add(New Patent.Dokument With {.DocumentID_epodoc = "EP9999999"})
        Details = Nothing
        Fehlt(0).LadeDokumenteDetails(Sub(d, f) Details = f, TaskManager.Priority.Hoch)
        Assert.True(Warte(Function() Details.HasValue))
        Assert.Equal(OPSWebServices.OPS_Fehler.OPS_ERROR, Details.Value)
    End Sub

    ''' <summary>
    ''' Runs after every test, failed ones too, so the server is always stopped.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OpsBeenden()
    End Sub

End Class
