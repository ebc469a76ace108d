' Fetches patent bibliographic, family and image-section data from the OPS REST service and turns
' the XML answers into Patent and Patent.Dokument objects. Every request passes through
' REST_Request_Repeating, which calls REST_Request_Direkt to attach a bearer token and then
' REST_Request_Core to perform the HTTP call and load the body as XML or bytes. REST_LadeDokumente
' first lists the publications through the full-cycle query, then merges image and page-section
' data from REST_Request_Images into them by matching docdb identifiers, and finally appends the
' documents to the caller's Patent. Family members and PDF details of a single document can be
' added later through the two other public loaders.
Imports System.Net
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq


''' <summary>
''' All members are Shared and the class has no fields, so each call works only on its arguments and
''' on the answers of its own requests.
''' </summary>
Public Class OPSWebServices


    ''' <summary>
    ''' Because OK is 0, a freshly created OPS_Output, or one returned by an early Exit Function,
    ''' reports OK; the following members take the values 1, 2 and 3.
    ''' </summary>
    Public Enum OPS_Fehler As Integer
        OK = 0

        OPS_ERROR
        AllgemeinerFehler
        Ambiguous
    End Enum

    ''' <summary>
    ''' REST_Request_Core fills ByteArray for PDF or JSON content and XML for every other content
    ''' type, so at most one of them is set; ResponseHeader is also set when the call throws, built
    ''' from the exception.
    ''' </summary>
    Public Structure OPS_Result

        '.Net-XML-Objekt
        Public XML As XElement

        'oder als Alternative ein Byte-Array:
        Public ByteArray As Byte()

        'Status-Informationen:
        Public ResponseHeader As OPSResponseHeader


    End Structure

    ''' <summary>
    ''' Patent is created from the first parsed document and collects all of them; the request
    ''' functions set Fehler to OPS_ERROR whenever Patent is still Nothing or has no documents.
    ''' </summary>
    Public Structure OPS_Output
        Public Fehler As OPS_Fehler
        Public Patent As Patent

        Public ExceptionDetailXML As String
    End Structure

    ''' <summary>
    ''' REST_Request_Repeating invokes this after every attempt; setting Cancel to True stops
    ''' further retries, and the last answer is still returned.
    ''' </summary>
    Public Delegate Sub REST_CallbackStopRepeating(ByRef Cancel As Boolean)



#Region "REST groß"


    'Für den Fall, dass keine Familien hinterlegt sind:
    '<?xml version="1.0" encoding="UTF-8" standalone="no"?><ops:fault xmlns:ops="http://ops.epo.org" xmlns="http://www.epo.org/exchange" xmlns:ns4="http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-utility-1.0.xsd" xmlns:ns5="http://www.w3.org/2005/08/addressing">
    '<ops:code>Server.NoResultsFound</ops:code>
    '<ops:message>No result found for your request</ops:message>
    '</ops:fault>



    Private Shared Sub REST_Add_Publication_Reference_to_Document(ByRef Dok As Patent.Dokument, xePublicationReference As XElement, Alert As Boolean)
        ' Copies the identifiers of one publication-reference into Dok: a document-id typed docdb
        ' sets Doc_Number, Kind, Country and DocumentID_docdb, and one typed epodoc sets
        ' DocumentID_epodoc. Fields are overwritten, so calling this twice with different
        ' references leaves the later reference's values wherever both carry the same type.
        Dim i1, i3 As Integer
        Dim structDocDB As Patent.Dokument.struct_docdb
        Dim xeDocumentID As XElement
        Dim ieDocumentID As IEnumerable(Of XElement)

        Dim nsEXCHANGE As XNamespace = "http://www.epo.org/exchange"

        Dim documentidName As XName = nsEXCHANGE.GetName("document-id")
        ' The document-id-type attribute is not namespaced, hence the empty namespace, while the
        ' elements belong to the exchange namespace.
        Dim documentidtypeName As XName = XNamespace.Get("").GetName("document-id-type")
        Dim docnumberName As XName = nsEXCHANGE.GetName("doc-number")
        Dim kindName As XName = nsEXCHANGE.GetName("kind")
        Dim countryName As XName = nsEXCHANGE.GetName("country")

        '<document-id document-id-type="docdb">
        '<country>US</country>
        '<doc-number>2013301537</doc-number>
        '<kind>A1</kind>
        '</document-id>
        '<document-id document-id-type="epodoc">
        '<doc-number>US20130301537</doc-number>
        '</document-id>


        ieDocumentID = xePublicationReference.Descendants(documentidName)

        i3 = ieDocumentID.Count()
        For i1 = 0 To i3 - 1
            xeDocumentID = ieDocumentID(i1)
            If xeDocumentID.AttributeValue(documentidtypeName) = "docdb" Then
                ' Value on the Elements result gives the text of the first matching child, or
                ' Nothing when that child is absent, so a missing kind or country leaves the field
                ' Nothing instead of throwing.
                Dok.Doc_Number = xeDocumentID.Elements(docnumberName).Value
                Dok.Kind = xeDocumentID.Elements(kindName).Value
                Dok.Country = xeDocumentID.Elements(countryName).Value

                ' The same values also go into the struct_docdb that the merge code compares with
                ' Equals to match documents across different requests.
                structDocDB.DocNumber = xeDocumentID.Elements(docnumberName).Value
                structDocDB.Kind = xeDocumentID.Elements(kindName).Value
                structDocDB.Country = xeDocumentID.Elements(countryName).Value

                Dok.DocumentID_docdb = structDocDB
            End If
            If xeDocumentID.AttributeValue(documentidtypeName) = "epodoc" Then
                Dok.DocumentID_epodoc = xeDocumentID.Elements(docnumberName).Value
            End If
        Next

        ' Not applies to the comparison before And, so the box appears when the count of
        ' document-ids differs from two, debugging is active and the caller asked for alerts;
        ' REST_Request_Images passes False, the full-cycle and family parsers pass True. Dok keeps
        ' whatever was found.
        If Not i3 = 2 And Debugging.Active And Alert Then
            MsgBox("Zu untersuchen! Ein Fall, wo nicht sowohl docdb als auch epodoc in publication-reference gefunden wurde, sondern nichts oder nur eines davon. Tag-Teil: " & xePublicationReference.ToString)
        End If

    End Sub


    ''' <summary>
    ''' Moves the image-derived data (sections, image link, page count, description) onto the target
    ''' and marks it retrieved; unlike the Patent overload, this one does not look at the target's
    ''' status first.
    ''' </summary>
    Private Shared Sub REST_Copy_PDF_Info(ByVal SourceDocument As Patent.Dokument, ByVal TargetDocument As Patent.Dokument)
        TargetDocument.ReplaceDokumentTeile(SourceDocument.DokumentteileArray)
        TargetDocument.ImageLink = SourceDocument.ImageLink
        TargetDocument.NumberOfPages = SourceDocument.NumberOfPages

        TargetDocument.Desc = SourceDocument.Desc
        TargetDocument.DetailStatus = Patent.Dokument.DocumentDetailStatus.retrieved


    End Sub


    ''' <summary>
    ''' Pairs every source document with every target document whose docdb identifier is equal and
    ''' copies image data only into targets still not_yet_retrieved, so details loaded earlier are
    ''' kept; n source and m target documents give n·m comparisons.
    ''' </summary>
    Private Shared Sub REST_Copy_PDF_Info(ByVal rSourcePatent As Patent,
                                          ByRef rTargetPatent As Patent)

        Dim rDocSource, rDocTarget As Patent.Dokument

        ' Or evaluates both sides, which does no harm here because neither side dereferences
        ' anything.
        If rSourcePatent Is Nothing Or rTargetPatent Is Nothing Then Exit Sub

        ' An empty side leaves nothing to match, so the target stays unchanged.
        If rSourcePatent.Dokumente.Count() = 0 Or rTargetPatent.Dokumente.Count() = 0 Then Exit Sub

        Dim i, j As Integer

        For i = 0 To rSourcePatent.Dokumente.Count() - 1
            rDocSource = rSourcePatent(i)

            For j = 0 To rTargetPatent.Dokumente.Count() - 1
                rDocTarget = rTargetPatent(j)

                If rDocTarget.DocumentID_docdb.Equals(rDocSource.DocumentID_docdb) Then
                    If rDocTarget.DetailStatus = Patent.Dokument.DocumentDetailStatus.not_yet_retrieved Then
                        REST_Copy_PDF_Info(rDocSource, rDocTarget)
                    End If
                End If
            Next
        Next
    End Sub



    ''' <summary>
    ''' Reads country, number and kind from the path segments after "/images/";
    ''' ".../images/US/2013301537/A1/fullimage" gives Country US, DocNumber 2013301537, Kind A1.
    ''' Return Nothing yields an empty struct_docdb when the link is Nothing or lacks the marker or
    ''' one of the first two segments.
    ''' </summary>
    Private Shared Function REST_Extract_Doc_Number_From_Imagelink(sImagelink As String) As Patent.Dokument.struct_docdb
        REST_Extract_Doc_Number_From_Imagelink = New Patent.Dokument.struct_docdb
        Dim i1 As Integer
        If sImagelink = Nothing Then Return Nothing

        'Beispiel:  http://v3.ops.epo.org/3.1/rest-services/published-data/images/US/2013301537/A1/fullimage
        i1 = sImagelink.IndexOf("/images/")
        If i1 = -1 Then Return Nothing
        ' 8 is the length of "/images/", so the remainder starts at the country segment.
        sImagelink = sImagelink.Substring(i1 + 8)


        i1 = sImagelink.IndexOf("/")
        If i1 = -1 Then Return Nothing
        REST_Extract_Doc_Number_From_Imagelink.Country = sImagelink.Substring(0, i1)
        sImagelink = sImagelink.Substring(i1 + 1)

        i1 = sImagelink.IndexOf("/")
        If i1 = -1 Then Return Nothing
        REST_Extract_Doc_Number_From_Imagelink.DocNumber = sImagelink.Substring(0, i1)
        sImagelink = sImagelink.Substring(i1 + 1)

        i1 = sImagelink.IndexOf("/")
        ' Without a slash after the kind the function ends with Country and DocNumber already set
        ' and Kind empty, whereas the earlier failures discard everything and return an empty
        ' struct.
        If i1 = -1 Then Exit Function
        REST_Extract_Doc_Number_From_Imagelink.Kind = sImagelink.Substring(0, i1)
    End Function


    ''' <summary>
    ''' Requests the image inquiry for one epodoc number and builds one Patent.Dokument per
    ''' FullDocument instance, with image link, page count and the page range of each document
    ''' section. When an inquiry lists several full documents, each one takes the identifiers
    ''' decoded from its own image link if they do not match the reference. Fehler is OK only when
    ''' at least one document was built.
    ''' </summary>
    Private Shared Function REST_Request_Images(docNumber As String,
                                                Optional ByVal CallbackStopRepeating As REST_CallbackStopRepeating = Nothing) _
                                                As OPS_Output
        Dim i1, i2, i3, i4, i5 As Integer

        Dim xeDocument As XElement
        Dim xeInquiryresult As XElement
        Dim ieDocument As IEnumerable(Of XElement)

        Dim xePublicationReference_DocDB As XElement
        Dim xePublicationReference_Epo As XElement


        Dim xeDocumentInstance As XElement

        Dim xeDocumentSection As XElement

        Dim objDocument As Patent.Dokument

        Dim nsOPS As XNamespace = "http://ops.epo.org"
        Dim nsEXCHANGE As XNamespace = "http://www.epo.org/exchange"

        Dim inquiryresultName As XName = nsOPS.GetName("inquiry-result")
        Dim ieInquiryresult As IEnumerable(Of XElement)

        Dim publicationreferenceName As XName = nsOPS.GetName("publication-reference")
        Dim documentinstanceName As XName = nsOPS.GetName("document-instance")

        Dim descName As XName = XNamespace.Get("").GetName("desc")
        Dim publicationreference_exchangeName As XName = nsEXCHANGE.GetName("publication-reference")
        Dim linkName As XName = XNamespace.Get("").GetName("link")
        Dim numberofpagesname As XName = XNamespace.Get("").GetName("number-of-pages")

        Dim documentsectionName As XName = nsOPS.GetName("document-section")
        Dim nameName As XName = XNamespace.Get("").GetName("name")
        Dim startpageName As XName = XNamespace.Get("").GetName("start-page")

        Dim resRequest As OPS_Result
        REST_Request_Images = New OPS_Output
        Dim sRequest As String

        Dim docdbExtract As Patent.Dokument.struct_docdb
        Dim link_number_small, docdb_number_small As String
        Dim objDokumentteil, objDokumentteilInner As Patent.Dokument.structDokumentteil


        sRequest = Settings.OPS_BasicURL & "published-data/publication/epodoc/" & docNumber & "/images"

        resRequest = REST_Request_Repeating(sRequest, CallbackStopRepeating)

        ' Any other status, including the last answer of a cancelled retry, skips parsing and ends
        ' with OPS_ERROR below.
        If resRequest.ResponseHeader.StatusCode = OPSResponseHeader.enumStatusCode.OK Then



            xeDocument = resRequest.XML

            'Referenz der Veröffentlichung, die als Objekt dargestellt wurde
            ieInquiryresult = xeDocument.Descendants(inquiryresultName)

            objDocument = Nothing

            'Referenz der Abfrage selbst, möglicherweise Mitglied einer Familie, auch documentinstances mit unterschiedlicher documentno:
            xePublicationReference_Epo = xeDocument.Descendants(publicationreferenceName)(0)


            ' The first ops-namespaced publication-reference in the whole answer is the query's
            ' own reference; each inquiry-result also has its own exchange-namespaced reference,
            ' taken below.
            For i1 = 0 To ieInquiryresult.Count() - 1
                xeInquiryresult = ieInquiryresult(i1)

                ' Only instances whose desc attribute is FullDocument become documents; other
                ' instances of the same inquiry are ignored.
                ieDocument = xeInquiryresult.Descendants(documentinstanceName).Where(Function(x) x.AttributeValue(descName) = "FullDocument")
                i3 = ieDocument.Count()

                xePublicationReference_DocDB = xeInquiryresult.Descendants(publicationreference_exchangeName)(0)

                For i2 = 0 To i3 - 1
                    objDocument = Nothing

                    xeDocumentInstance = ieDocument(i2)

                    objDocument = New Patent.Dokument
                    objDocument.DocumentOf = Patent.Dokument.enumDocumentOf.Patent


                    objDocument.ImageLink = xeDocumentInstance.AttributeValue(linkName)
                    objDocument.NumberOfPages = CInt(Val(xeDocumentInstance.AttributeValue(numberofpagesname)))

                    objDocument.Desc = Patent.Dokument.Description.FullDocument
                    objDocument.DetailStatus = Patent.Dokument.DocumentDetailStatus.retrieved


                    ' In both branches the inquiry's docdb reference is applied first and the
                    ' query's own reference second, so the latter's values overwrite the former's
                    ' wherever it carries the same document-id type.
                    If i3 = 1 Then
                        REST_Add_Publication_Reference_to_Document(objDocument, xePublicationReference_DocDB, False)
                        REST_Add_Publication_Reference_to_Document(objDocument, xePublicationReference_Epo, False)
                    Else
                        'Hier haben wir einmal ein Dokument gefunden, zu dem es drei Images gibt. Das Document ist eigentlich eine Familie, sieht aber nicht so aus
                        docdbExtract = REST_Extract_Doc_Number_From_Imagelink(objDocument.ImageLink)

                        REST_Add_Publication_Reference_to_Document(objDocument, xePublicationReference_DocDB, False)
                        REST_Add_Publication_Reference_to_Document(objDocument, xePublicationReference_Epo, False)

                        'XML-Bug:
                        'In XML praktisch für das selbe Dokument nicht nur eine, sondern mehr Dokumentennummern und Kinds mitgeliefert
                        'In Image-Link aber abgekürzte Schreibweise, z.B. statt US 2005/0125503A1 US 05/2005 0125503 A/

                        'Die Link-Nummer im Image-Link (8594488, US, /743)
                        link_number_small = System.Text.RegularExpressions.Regex.Replace(docdbExtract.DocNumber, "[0A-Z]", "")
                        'Die größere Nummer in der XML-Ausgabe (05706271, EP, X)
                        docdb_number_small = System.Text.RegularExpressions.Regex.Replace(objDocument.DocumentID_docdb.DocNumber, "[0A-Z]", "")

                        ' Both numbers lose all zeros and capital letters before comparing, so
                        ' padded and short forms agree: 20050125503 and 2005125503 both become
                        ' 2512553; Contains also accepts a link number holding the docdb number
                        ' inside a longer one. Country and Kind must match exactly.
                        If objDocument.DocumentID_docdb.Country = docdbExtract.Country _
                        And objDocument.DocumentID_docdb.Kind = docdbExtract.Kind _
                        And link_number_small.Contains(docdb_number_small) Then
                            'Dasselbe Dokument, aber schön ausgeboten
                        Else
                            'Wir haben einen Teil des Dokumentes vor uns, das auch unter vernünftiger Nummer noch angeboten wird 
                            'Also die Nummer des Doc-Objekts aus dem Image-Link übernehmen
                            objDocument.DocumentID_docdb = docdbExtract
                            ' Only the docdb struct and the plain number, kind and country are
                            ' replaced; DocumentID_epodoc keeps the value from the reference.
                            objDocument.Doc_Number = objDocument.DocumentID_docdb.DocNumber
                            objDocument.Kind = objDocument.DocumentID_docdb.Kind
                            objDocument.Country = objDocument.DocumentID_docdb.Country


                        End If

                    End If

                    ' Val gives 0 for a missing or non-numeric start-page, and sections with start
                    ' page 0 are skipped by the range pass below.
                    For Each xeDocumentSection In xeDocumentInstance.Elements(documentsectionName)
                        objDocument.AddDokumentTeil(xeDocumentSection.AttributeValue(nameName),
                                                    CInt(Val(xeDocumentSection.AttributeValue(startpageName))))
                    Next

                    'Hier muss ich zuerst über alle Dokumentteile allein loopen, weil ich ja auch addDokument-Teil aufrufe. Deshalb sind dafür eigene loops 

                    For i4 = 0 To objDocument.AnzahlDokumentteile - 1
                        ' Page ranges are filled in a separate pass after all sections exist,
                        ' because each end page depends on the start pages of the other sections.
                        objDokumentteil = objDocument.GetDokumentteil(i4)

                        ' Sections starting at page 0 and the FullDocument entry get no computed
                        ' range.
                        If objDokumentteil.StartPage > 0 And Not objDokumentteil.Dokumentteil = Dokumentteile.e_Dokumentteile.FullDocument Then

                            'Suche nach dem nächsten Startwert und trage diesen als Ende ein
                            For i5 = 0 To objDocument.AnzahlDokumentteile - 1

                                objDokumentteilInner = objDocument.GetDokumentteil(i5)

                                ' A later-starting section replaces the end when it lies below the
                                ' current end or no end is set yet; e.g. starts 1, 3, 10 and 12 in
                                ' a 15-page document give ends 3, 10, 12 and 15, the last one from
                                ' the NumberOfPages fallback. Adjacent sections therefore share
                                ' their boundary page.
                                If objDokumentteilInner.StartPage > objDokumentteil.StartPage And _
                                (objDokumentteilInner.StartPage < objDokumentteil.EndPage Or objDokumentteil.EndPage = 0) Then
                                    objDokumentteil.EndPage = objDokumentteilInner.StartPage
                                End If

                                'Ist kein Objekt als Ende des vorigen gefunden, hören wir einfach bei der letzten Seite auf
                                If objDokumentteil.EndPage = 0 Then objDokumentteil.EndPage = objDocument.NumberOfPages
                            Next

                            ' The section with its computed end is handed back through
                            ' ReplaceDokumentTeil so the document holds the updated range.
                            objDocument.ReplaceDokumentTeil(objDokumentteil)
                        End If
                    Next

                    ' Added after the range pass, the FullDocument entry spans page 1 to
                    ' NumberOfPages and plays no part in the other sections' ranges.
                    objDocument.AddDokumentTeil(Dokumentteile.e_Dokumentteile.FullDocument, 1, objDocument.NumberOfPages)

                    objDocument.DetailStatus = Patent.Dokument.DocumentDetailStatus.retrieved

                    ' The Patent is named after the first document's country and number; later
                    ' documents are added to it whatever their numbers are.
                    If REST_Request_Images.Patent Is Nothing Then
                        REST_Request_Images.Patent = New Patent(objDocument.Country & objDocument.Doc_Number)
                    End If
                    REST_Request_Images.Patent.Dokumente.Add(objDocument)
                Next
            Next
        End If
        ' These checks give OPS_ERROR alike for a failed request, an answer without inquiry
        ' results and one without any FullDocument instance.
        If REST_Request_Images.Patent Is Nothing Then
            REST_Request_Images.Fehler = OPS_Fehler.OPS_ERROR
            Exit Function
        End If
        If REST_Request_Images.Patent.Dokumente.Count() = 0 Then
            REST_Request_Images.Fehler = OPS_Fehler.OPS_ERROR
            Exit Function
        End If

        REST_Request_Images.Fehler = OPS_Fehler.OK
    End Function

    ''' <summary>
    ''' Loads the publication list for objPatent.Patentnummer and completes each document with image
    ''' data, issuing further image requests for documents whose own epodoc number differs from the
    ''' requested one. The return value is the full-cycle result code; failed image requests leave
    ''' documents without page data but do not change it.
    ''' </summary>
    Public Shared Function REST_LadeDokumente(ByRef objPatent As Patent,
                                              Optional ByVal CallbackStopRepeating As REST_CallbackStopRepeating = Nothing) _
                                              As OPS_Fehler

        Dim sDocNumber As String
        Dim bFound As Boolean

        Dim i1, i2 As Integer

        Dim objImageDokument, objFulltextDokument, objFulltextDokumentInner As Patent.Dokument

        Dim sDocNum As String
        Dim i3, i4 As Integer

        Dim OPS_Output As OPS_Output
        Dim OPS_Output_Images As OPS_Output

        sDocNumber = objPatent.Patentnummer

        OPS_Output = REST_Request_FullCycle(sDocNumber, CallbackStopRepeating)

        ' Without any full-cycle document nothing is merged and objPatent stays unchanged.
        If OPS_Output.Patent Is Nothing Then Return OPS_Output.Fehler

        'Dann die Images laden
        'Dabei wird Patent neu erstellt und Dokumente hinzugefügt.
        OPS_Output_Images = REST_Request_Images(sDocNumber, CallbackStopRepeating)

        objFulltextDokument = Nothing
        objFulltextDokumentInner = Nothing
        ' Image documents are matched to full-cycle documents by equal docdb identifiers; a match
        ' receives the image data through the Dokument overload, which does not check status, and
        ' an image document without a match is appended as it is.
        If Not OPS_Output_Images.Patent Is Nothing Then
            'Suche das OPS-Output-Document in den Fulltext-Dokumenten, übernehme das Objekt des Fulltext-Dokuments

            For i3 = 0 To OPS_Output_Images.Patent.Dokumente.Count() - 1

                objImageDokument = OPS_Output_Images.Patent(i3)
                'Methode: Suche in den Fulltext-Documents nach dem korrespondierenden Fulltext-document:
                bFound = False

                For i1 = 0 To OPS_Output.Patent.Dokumente.Count() - 1
                    objFulltextDokument = OPS_Output.Patent(i1)
                    If objImageDokument.DocumentID_docdb.Equals(objFulltextDokument.DocumentID_docdb) Then
                        bFound = True
                        Exit For
                    End If
                Next

                'Die gefunden Daten wieder zuordnen, bzw. im Fehlerfall neu anlegen
                If bFound Then
                    REST_Copy_PDF_Info(objImageDokument, objFulltextDokument)
                Else
                    OPS_Output.Patent.Dokumente.Add(objImageDokument)
                End If
            Next
        End If


        ' Walks backwards from the last index present when the loop starts; documents appended
        ' inside the loop lie beyond that index and are not visited, and they are already marked
        ' retrieved.
        For i1 = OPS_Output.Patent.Dokumente.Count() - 1 To 0 Step -1
            objFulltextDokument = OPS_Output.Patent(i1)
            If objFulltextDokument.DetailStatus = Patent.Dokument.DocumentDetailStatus.not_yet_retrieved Then

                ' The requested number's images were fetched above, so its documents are only
                ' marked retrieved, even when that answer had no matching FullDocument.
                sDocNum = objFulltextDokument.DocumentID_epodoc
                If sDocNum = sDocNumber Then
                    objFulltextDokument.DetailStatus = Patent.Dokument.DocumentDetailStatus.retrieved
                Else

                    ' One image request per remaining document; with CallbackStopRepeating each
                    ' request's retries can be cancelled separately.
                    OPS_Output_Images = REST_Request_Images(sDocNum, CallbackStopRepeating)

                    'Keine weitere Prüfung, ob Pdf-Informationen vorliegen, da fehlende PDFs eigentlich keinen Fehler anzeigen, wenn
                    'irgendwo Dokumentteile gelistet sind.
                    If OPS_Output_Images.Patent Is Nothing OrElse _
                        OPS_Output_Images.Patent.Dokumente.Count() = 0 Then
                        ' An empty or failed answer still marks the document retrieved, so
                        ' REST_Lade_PDF_Infos will not request it again.
                        objFulltextDokument.DetailStatus = Patent.Dokument.DocumentDetailStatus.retrieved
                    Else
                        For i3 = 0 To OPS_Output_Images.Patent.Dokumente.Count() - 1

                            objImageDokument = OPS_Output_Images.Patent(i3)
                            bFound = False

                            ' Matching runs against all documents again, because the answer may
                            ' contain documents other than the one requested.
                            For i4 = 0 To OPS_Output.Patent.Dokumente.Count() - 1
                                objFulltextDokumentInner = OPS_Output.Patent(i4)
                                If objImageDokument.DocumentID_docdb.Equals(objFulltextDokumentInner.DocumentID_docdb) Then
                                    bFound = True
                                    Exit For
                                End If
                            Next

                            If bFound Then
                                REST_Copy_PDF_Info(objImageDokument, objFulltextDokumentInner)
                            Else
                                OPS_Output.Patent.Dokumente.Add(objImageDokument)
                            End If
                        Next
                    End If
                End If
            End If
        Next

        ' objPatent's existing documents are kept and the loaded ones are appended after them
        ' without a duplicate check.
        If OPS_Output.Fehler = OPS_Fehler.OK Then
            'Die Inhalte übertragen
            For i2 = 0 To OPS_Output.Patent.Dokumente.Count() - 1
                objPatent.Dokumente.Add(OPS_Output.Patent(i2))
            Next
        End If

        REST_LadeDokumente = OPS_Output.Fehler
    End Function


    ''' <summary>
    ''' Image data is copied to every unretrieved matching document of Dok.Patent, not only to Dok.
    ''' No callback is passed, so the caller cannot cancel repeated requests here. Returns the image
    ''' request's error code, or OK when the details were already there.
    ''' </summary>
    Public Shared Function REST_Lade_PDF_Infos(ByRef Dok As Patent.Dokument) As OPS_Fehler


        Dim sDocNum As String
        Dim OPS_Output_Images As OPSWebServices.OPS_Output


        ' Only documents still not_yet_retrieved lead to a request; retrieved ones and any other
        ' status return at once.
        If Dok.DetailStatus <> Patent.Dokument.DocumentDetailStatus.not_yet_retrieved Then Exit Function
        sDocNum = Dok.DocumentID_epodoc

        ' The number comes from DocumentID_epodoc, which
        ' REST_Add_Publication_Reference_to_Document fills only when a reference held an epodoc
        ' document-id.
        OPS_Output_Images = REST_Request_Images(sDocNum)

        If Not OPS_Output_Images.Patent Is Nothing AndAlso
           OPS_Output_Images.Patent.Dokumente.Count() > 0 Then
            REST_Copy_PDF_Info(OPS_Output_Images.Patent, Dok.Patent)
        End If

        ' Dok is marked retrieved even when the request failed or matched nothing, so later calls
        ' skip it.
        Dok.DetailStatus = Patent.Dokument.DocumentDetailStatus.retrieved
        REST_Lade_PDF_Infos = OPS_Output_Images.Fehler
    End Function


    ''' <summary>
    ''' Requests the family of an epodoc number and creates one Family document per family-member,
    ''' carrying only the identifiers of its first publication-reference. Fehler is OK only when at
    ''' least one member was parsed.
    ''' </summary>
    Private Shared Function REST_Request_Family(SearchNumber As String,
                                               Optional ByVal CallbackStopRepeating As REST_CallbackStopRepeating = Nothing) As OPS_Output

        Dim i1 As Integer
        Dim resRequest As OPS_Result
        Dim sRequest As String
        Dim iDocCount As Integer

        Dim xeExchangeDocument As XElement
        Dim IeExchangeDocument As IEnumerable(Of XElement)
        Dim xeFamilyMember As XElement

        Dim xePublicationReference As XElement

        Dim nsOPS As XNamespace = "http://ops.epo.org"
        Dim nsEXCHANGE As XNamespace = "http://www.epo.org/exchange"
        Dim familymemberName As XName = nsOPS.GetName("family-member")
        Dim publicationreferenceName As XName = nsEXCHANGE.GetName("publication-reference")

        Dim objDocument As Patent.Dokument
        REST_Request_Family = New OPS_Output
        sRequest = Settings.OPS_BasicURL & "family/publication/epodoc/" & SearchNumber

        resRequest = REST_Request_Repeating(sRequest, CallbackStopRepeating)

        ' A response without XML, from byte content or a failed call, yields no members and ends
        ' with OPS_ERROR.
        If Not resRequest.XML Is Nothing Then
            xeExchangeDocument = resRequest.XML

            ' For status 413 the text of a resolution element under a details child of the root is
            ' appended to family/ and sent as a second request, whose answer replaces the first;
            ' without such an element the 413 answer fails the OK check below.
            If resRequest.ResponseHeader.StatusCode = 413 Then

                'Einfach mal über die Details loopen:
                Dim sResolution As String = Nothing

                For Each xeSubEl In xeExchangeDocument.Elements
                    If xeSubEl.Name.LocalName = "details" Then
                        For Each xeSubSubEl In xeSubEl.Elements
                            If xeSubSubEl.Name.LocalName = "resolution" Then
                                sResolution = xeSubSubEl.Value
                                Exit For
                            End If
                        Next
                    End If
                Next
                If Not sResolution = Nothing Then
                    sRequest = Settings.OPS_BasicURL & "family/" & sResolution
                    resRequest = REST_Request_Repeating(sRequest, CallbackStopRepeating)
                End If
            End If


            If resRequest.ResponseHeader.StatusCode = OPSResponseHeader.enumStatusCode.OK Then

                xeExchangeDocument = resRequest.XML

                ' Each family-member's first exchange publication-reference supplies the
                ' identifiers, with alerts enabled for unusual document-id counts.
                IeExchangeDocument = xeExchangeDocument.Descendants(familymemberName)
                iDocCount = IeExchangeDocument.Count()

                For i1 = 0 To iDocCount - 1
                    xeFamilyMember = IeExchangeDocument(i1)
                    objDocument = New Patent.Dokument
                    objDocument.DocumentOf = Patent.Dokument.enumDocumentOf.Family
                    xePublicationReference = xeFamilyMember.Descendants(publicationreferenceName)(0)

                    REST_Add_Publication_Reference_to_Document(objDocument, xePublicationReference, True)

                    ' As in the other parsers, the Patent takes the first member's country and
                    ' number.
                    If REST_Request_Family.Patent Is Nothing Then
                        REST_Request_Family.Patent = New Patent(objDocument.Country & objDocument.Doc_Number)
                    End If
                    REST_Request_Family.Patent.Dokumente.Add(objDocument)
                Next
            End If
        End If


        If REST_Request_Family.Patent Is Nothing Then
            REST_Request_Family.Fehler = OPS_Fehler.OPS_ERROR
            Exit Function
        End If
        If REST_Request_Family.Patent.Dokumente.Count() = 0 Then
            REST_Request_Family.Fehler = OPS_Fehler.OPS_ERROR
            Exit Function
        End If

        REST_Request_Family.Fehler = OPS_Fehler.OK
    End Function


    ''' <summary>
    ''' Adds the family members of DocNumber to Patent, skipping any whose docdb identifier already
    ''' appears there, and returns the family request's output, whose Patent still holds all members
    ''' including the skipped ones.
    ''' </summary>
    Public Shared Function REST_Lade_Familiendokumente_zu_Patent(ByRef Patent As Patent, DocNumber As String, Optional ByVal CallbackStopRepeating As REST_CallbackStopRepeating = Nothing) As OPS_Output

        Dim i1, i2 As Integer
        Dim bFound As Boolean
        Dim OPS_Output_Family As OPS_Output


        ' These exits make no request and return a default OPS_Output whose Patent is Nothing and
        ' whose Fehler is OK, because OK is 0.
        If Patent Is Nothing Then Exit Function
        If Patent.Dokumente.Count() = 0 Then Exit Function

        OPS_Output_Family = REST_Request_Family(DocNumber, CallbackStopRepeating)

        If Not OPS_Output_Family.Patent Is Nothing Then
            'Hier müssen wir in Patent.Dokumente die daraus neu gewonnenen Infos anhängen, falls sie nicht dort bereits zu finden sind
            For i1 = 0 To OPS_Output_Family.Patent.Dokumente.Count() - 1
                bFound = False
                For i2 = 0 To Patent.Dokumente.Count() - 1
                    ' Existing documents are never changed; only members with new identifiers are
                    ' appended, at the end of the list.
                    If Patent(i2).DocumentID_docdb.Equals(OPS_Output_Family.Patent(i1).DocumentID_docdb) Then
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    Patent.Dokumente.Add(OPS_Output_Family.Patent(i1))
                End If
            Next
        End If
        REST_Lade_Familiendokumente_zu_Patent = OPS_Output_Family
    End Function


    ''' <summary>
    ''' Requests the full-cycle data for one epodoc number and creates one Patent document per
    ''' exchange-document, filled only with identifiers; section and image data are merged in later
    ''' by REST_LadeDokumente. Fehler is OK only when at least one document was parsed.
    ''' </summary>
    Private Shared Function REST_Request_FullCycle(SearchNumber As String,
                                                   Optional ByVal CallbackStopRepeating As REST_CallbackStopRepeating = Nothing) As OPS_Output

        Dim i1 As Integer

        Dim resRequest As OPS_Result
        Dim sRequest As String
        Dim iDocCount As Integer


        Dim xeExchangeDocument As XElement
        Dim xeExchangeDocumentEntry As XElement
        Dim ieExchangeDocument As IEnumerable(Of XElement)


        Dim xePublicationReference As XElement
        Dim objDocument As Patent.Dokument

        Dim nsEXCHANGE As XNamespace = "http://www.epo.org/exchange"
        Dim exchangedocumentName As XName = nsEXCHANGE.GetName("exchange-document")
        Dim statusName As XName = XNamespace.Get("").GetName("status")
        Dim publicationreferenceName As XName = nsEXCHANGE.GetName("publication-reference")

        Dim sStatus As String

        REST_Request_FullCycle = New OPS_Output
        sRequest = Settings.OPS_BasicURL & "published-data/publication/epodoc/" & SearchNumber & "/full-cycle"

        resRequest = REST_Request_Repeating(sRequest, CallbackStopRepeating)


        If resRequest.ResponseHeader.StatusCode = OPSResponseHeader.enumStatusCode.OK Then

            xeExchangeDocument = resRequest.XML
            ieExchangeDocument = xeExchangeDocument.Descendants(exchangedocumentName)


            iDocCount = ieExchangeDocument.Count()

            'Dokumentinstanzen durchlaufen:

            For i1 = 0 To iDocCount - 1
                xeExchangeDocumentEntry = ieExchangeDocument(i1)
                sStatus = xeExchangeDocumentEntry.AttributeValue(statusName)

                ' A "not found" status ends the loop, so entries parsed before it are kept and
                ' later ones dropped; on the first entry it leads to OPS_ERROR.
                If sStatus = "not found" Then Exit For

                ' Any other non-empty status only raises a debug message; the entry is still
                ' parsed.
                If Not sStatus = Nothing AndAlso Debugging.Active Then MsgBox("Zu untersuchen! Unbekannter Status in exchange-document bei Abfrage " & sRequest)


                'Anderenfalls Dokument anlegen
                objDocument = New Patent.Dokument
                objDocument.DocumentOf = Patent.Dokument.enumDocumentOf.Patent

                ' Only the entry's first publication-reference is used, with alerts enabled.
                xePublicationReference = xeExchangeDocumentEntry.Descendants(publicationreferenceName)(0)

                REST_Add_Publication_Reference_to_Document(objDocument, xePublicationReference, True)

                If REST_Request_FullCycle.Patent Is Nothing Then
                    REST_Request_FullCycle.Patent = New Patent(objDocument.Country & objDocument.Doc_Number)
                End If
                REST_Request_FullCycle.Patent.Dokumente.Add(objDocument)
            Next
        End If

        If REST_Request_FullCycle.Patent Is Nothing Then
            REST_Request_FullCycle.Fehler = OPS_Fehler.OPS_ERROR
            Exit Function
        End If
        If REST_Request_FullCycle.Patent.Dokumente.Count() = 0 Then
            REST_Request_FullCycle.Fehler = OPS_Fehler.OPS_ERROR
            Exit Function
        End If

        REST_Request_FullCycle.Fehler = OPS_Fehler.OK
    End Function


    ''' <summary>
    ''' Repeats REST_Request_Direkt for the same url while the status is Timeout, TokenExpired or
    ''' one of the two listed fair-use statuses, and returns the first answer with any other status.
    ''' The callback runs after each attempt, before the status check; without a callback the loop
    ''' runs until another status arrives. Attempts follow each other with no pause.
    ''' </summary>
    Public Shared Function REST_Request_Repeating(url As String,
                                                  Optional ByVal CallbackStopRepeating As REST_CallbackStopRepeating = Nothing) As OPS_Result
        Dim resRequest As OPS_Result
        Dim bCancel As Boolean

        Do
            resRequest = REST_Request_Direkt(url)

            If Not CallbackStopRepeating Is Nothing Then
                ' bCancel is not reset between attempts, so once set by the callback it stays set.
                CallbackStopRepeating.Invoke(bCancel)
            End If

            Select Case resRequest.ResponseHeader.StatusCode
                'Folgende Fehler führen automatisch zu einer Wiederholung, alle anderen brechen die Wiederholung ab
                Case OPSResponseHeader.enumStatusCode.Timeout,
                     OPSResponseHeader.enumStatusCode.FairUsePolicyViolationAnonymous,
                     OPSResponseHeader.enumStatusCode.RequestVolumePerIPSpike,
                     OPSResponseHeader.enumStatusCode.TokenExpired
                ' Every other status, success included, ends the loop at once, whatever the
                ' callback set.
                Case Else
                    Exit Do
            End Select
        Loop While Not bCancel
        Return resRequest
    End Function

    ''' <summary>
    ''' Creates a request for url, attaches the current access token when EPO credentials are in
    ''' use, and runs it through REST_Request_Core. On TokenExpired or TokenInvalid the token is
    ''' refreshed only if it is still the one just sent, so a token already replaced by another
    ''' request in the meantime is not refreshed again. Retrying is left to REST_Request_Repeating,
    ''' which repeats on TokenExpired but not on TokenInvalid.
    ''' </summary>
    Public Shared Function REST_Request_Direkt(url As String) As OPS_Result

        REST_Request_Direkt = New OPS_Result

        Dim sToken As String = Nothing

        Dim wRequest As WebRequest

        ' Exceptions, for example from WebRequest.Create on a malformed url, are swallowed and
        ' leave the empty result created above.
        Try
            wRequest = WebRequest.Create(url)
            If OPSAccessTokenVerwaltung.UseEPOCredentials Then

                sToken = OPSAccessTokenVerwaltung.EPOAccessToken
                ' Without a token the request is sent without an Authorization header.
                If Not sToken Is Nothing Then wRequest.Headers.Add(HttpRequestHeader.Authorization, "Bearer " & sToken)

            End If

            REST_Request_Direkt = REST_Request_Core(wRequest, Nothing)

            If REST_Request_Direkt.ResponseHeader.StatusCode = OPSResponseHeader.enumStatusCode.TokenExpired _
            Or
            REST_Request_Direkt.ResponseHeader.StatusCode = OPSResponseHeader.enumStatusCode.TokenInvalid Then
                If sToken = OPSAccessTokenVerwaltung.EPOAccessToken Then OPSAccessTokenVerwaltung.RefreshToken()
            End If
        Catch e As Exception
        End Try
    End Function

    ''' <summary>
    ''' Sends an already created request, optionally with an ASCII body, and loads the answer: PDF
    ''' and JSON content is read into ByteArray, all other content is parsed as XML. Web errors and
    ''' other exceptions become a ResponseHeader instead of propagating, and every call, successful
    ''' or not, is reported to TaskManager and to the debug log.
    ''' </summary>
    Public Shared Function REST_Request_Core(wRequest As WebRequest, strBody As String) As OPS_Result
        REST_Request_Core = New OPS_Result

        Dim response As HttpWebResponse = Nothing
        Try
            ' WebRequest.Timeout is in milliseconds and applies to GetRequestStream and
            ' GetResponse.
            wRequest.Timeout = Settings.OPS_Timeout

            If Not strBody Is Nothing Then
                strBody = String.Format(strBody)

                ' ContentLength has to be set before the request stream is opened.
                Dim buffer As Byte() = Text.Encoding.ASCII.GetBytes(strBody)
                wRequest.ContentLength = buffer.Length
                Using requestStream As System.IO.Stream = wRequest.GetRequestStream()
                    requestStream.Write(buffer, 0, buffer.Length)
                End Using
            End If

            response = TryCast(wRequest.GetResponse(), HttpWebResponse)

            REST_Request_Core.ResponseHeader = New OPSResponseHeader(response)

            ' This choice decides which of XML and ByteArray the caller receives.
            If REST_Request_Core.ResponseHeader.ContentType = OPSResponseHeader.enumContentType.application_pdf _
                Or REST_Request_Core.ResponseHeader.ContentType = OPSResponseHeader.enumContentType.application_json Then

                Using response_Stream As System.IO.Stream = response.GetResponseStream()
                    Dim bytesRead As Integer
                    Dim buffer As Byte() = New Byte(4096) {}
                    Dim MemoryStream As New MemoryStream()

                    Do
                        ' Read returns 0 only at the end of the stream, which ends the loop;
                        ' partial reads write only the bytesRead bytes received.
                        bytesRead = response_Stream.Read(buffer, 0, 4096)
                        If bytesRead > 0 Then MemoryStream.Write(buffer, 0, bytesRead)
                    Loop While bytesRead > 0

                    REST_Request_Core.ByteArray = MemoryStream.ToArray()
                    MemoryStream.Dispose()
                End Using
            Else

                ' A body that is not well-formed XML throws here and is caught below, which
                ' replaces the header built above with one built from the exception and leaves XML
                ' Nothing.
                Using xReader As XmlReader = XmlReader.Create(response.GetResponseStream())
                    REST_Request_Core.XML = XElement.Load(xReader)
                End Using


            End If
            response.Close()

        Catch ex As WebException
            ' When GetResponse throws for an error status, the header is built from that
            ' exception, and XML and ByteArray stay Nothing.
            REST_Request_Core.ResponseHeader = New OPSResponseHeader(ex)
        Catch ex As Exception
            'Diese Exception wird dann ausgelöst, wenn zwar ein "Error", also ein Fehler außerhalb der Norm, geliefert wird,
            'aber z.Zt. die Fehlerdatei des OPS-Servers nicht erreichbar ist, sodass ein Fehler beim Abholen des Errorcodes passiert
            REST_Request_Core.ResponseHeader = New OPSResponseHeader(ex)
        Finally
            ' After a successful call Close runs a second time here, once above and once in this
            ' block.
            If Not response Is Nothing Then
                response.Close()
            Else
                ' Without a response, e.g. when a stopped download aborts this thread, the request would
                ' keep its connection, and later requests to the host would wait for it until they time out.
                wRequest.Abort()
            End If

            ' Runs for every outcome, so each request's status reaches the system state and the
            ' debug log.
            TaskManager.OPSSystemStateHinzu(REST_Request_Core.ResponseHeader)
            Debugging.DebugSendMessage(wRequest.RequestUri.ToString & " -> " & REST_Request_Core.ResponseHeader.StatusCode.ToString)
        End Try
    End Function


#End Region

End Class
