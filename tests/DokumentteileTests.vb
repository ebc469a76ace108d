Imports fenreNor
Imports Teil = fenreNor.Dokumentteile.e_Dokumentteile

Public Class DokumentteileTests

    <Fact>
    Public Sub GetString_FolgtDemKatalogUndFullDocumentUeberdecktAlles()
        ' Parts are named in catalog order: Amendment Or Abstract gives "Abstract, Amendment".
        Assert.Equal("Abstract, Amendment", Dokumentteile.GetString(Teil.Amendment Or Teil.Abstract))
        Assert.Equal("Description, Claims", Dokumentteile.GetString(Teil.Claims Or Teil.Description))
        ' FullDocument hides every other part, and zero gives an empty string.
        Assert.Equal("Full document", Dokumentteile.GetString(Teil.FullDocument Or Teil.Claims))
        Assert.Equal("", Dokumentteile.GetString(0))
    End Sub

    <Fact>
    Public Sub GetByInhaltsart_EinzelnerTeilGefunden_KombinationLeer()
        Assert.Equal("SEARCH_REPORT", Dokumentteile.GetByInhaltsart(Teil.SearchReport).XML_Kennung)
        ' A combined value finds an entry whose Anzeigetext is Nothing, not a null entry.
        Assert.Null(Dokumentteile.GetByInhaltsart(Teil.Claims Or Teil.Abstract).Anzeigetext)
    End Sub

    <Fact>
    Public Sub Dokument_TeileNachXmlNameUndNummer()
        Dim d As New Patent.Dokument With {.Country = "EP", .Doc_Number = "1000000", .Kind = "A1"}
        d.AddDokumentTeil("CLAIMS", 4)
        ' An unknown XML name adds no part, so the parts stay at Claims alone.
        d.AddDokumentTeil("UNBEKANNT", 9)
        Assert.Equal(Teil.Claims, d.GetDokumentteile())
        d.AddDokumentTeil(Teil.FullDocument, 1, 10)
        Assert.Equal(Teil.Claims Or Teil.FullDocument, d.GetDokumentteile())
        Assert.Equal(4, d.GetDokumentteil(Teil.Claims).StartPage)
        ' After only two parts are added, the count still equals the catalog size.
        Assert.Equal(Dokumentteile.Count, d.AnzahlDokumentteile)
        Assert.Equal("EP 1000000A1", d.GetDokNumberFormatiert())
        d.Country = Nothing
        d.Doc_Number = "  12  "
        ' With no country, the number is trimmed and only the kind follows it.
        Assert.Equal("12 A1", d.GetDokNumberFormatiert())
    End Sub

    <Fact>
    Public Sub PdfDokument_SeitenAusBereich()
        Environment.SetEnvironmentVariable("temp", IO.Path.GetTempPath())
        Dim pdf As New PDF.PDF_Dokument("EP/1/A1/fullimage", 3, 5, "x.pdf", Nothing, Nothing)
        ' Arguments 3 and 5 give three expected pages, as an inclusive range 3 to 5 would (5 − 3 +
        ' 1).
        Assert.Equal(3, pdf.AnzahlSeitenSoll)
    End Sub

End Class
