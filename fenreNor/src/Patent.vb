''' <summary>
''' Models one patent number and the documents retrieved for it, loading them on worker threads
''' handed to TaskManager and reporting back through delegates. LadeDokumenteStart and
''' LadeFamilienDokumenteThreadStart store their options and callback in shared fields, create a
''' thread that calls the OPSWebServices REST routines, and that thread invokes the callback with
''' the patent and an error code unless LadeDokumenteStop has set the shared stop flag. Each
''' Dokument keeps a list of page ranges per document part, which AddDokumentTeil fills and
''' GetDokumentteile folds into a flag value. A Datei is created through
''' Dokument.DateiHerunterladen, masks the requested parts with that flag value, derives its file
''' name and page list from the ranges, and starts its PDF download at once, tracking progress
''' through the download callback.
''' </summary>
Public Class Patent

    ''' <summary>
    ''' Collection of this patent's documents, created in the constructor with a back-reference to
    ''' this instance, so every document added through it points back here.
    ''' </summary>
    Private gObjDokumente As DokumenteCollection
    Private gPatentnummer As String
    ''' <summary>
    ''' Progress of the family load: set to Loading only by LadeFamilienDokumenteThreadStart, and
    ''' set to Loaded by LadeFamilienDokumente when it finishes without a stop at entry, whatever
    ''' error code it ends with.
    ''' </summary>
    Enum enumFamilyDocumentStatus
        NotLoadedNotLoading = 0
        Loading = 1
        Loaded = 2
    End Enum
    Private gFamilyDocumentStatus As enumFamilyDocumentStatus = enumFamilyDocumentStatus.NotLoadedNotLoading

    ''' <summary>
    ''' Callback shared by both loading paths; each start method overwrites it, so only the most
    ''' recently started load reports through it.
    ''' </summary>
    Private gLadeDokumenteInfoCallbackFunktion As LadeDokumenteInfoCallback
    ''' <summary>
    ''' Decides in LadeDokumente whether the family lookup follows the document lookup.
    ''' </summary>
    Private gLadeDokumenteMitFamilie As Boolean
    ''' <summary>
    ''' Most recent worker thread, kept so LadeDokumenteStop can pass it to TaskManager; starting
    ''' another load replaces the reference.
    ''' </summary>
    Private gLadeDokumenteThread As Threading.Thread
    Private gAlternativMitAnmeldung As Boolean
    ''' <summary>
    ''' Identifier sent to the family lookup; when the caller passes Nothing or an empty string,
    ''' LadeDokumente fills it from the first loaded document.
    ''' </summary>
    Private gSeedFamilyInquiry As String
    ''' <summary>
    ''' Cooperative stop flag checked by the worker code around REST calls and before each result
    ''' callback; cleared again by both start methods.
    ''' </summary>
    Private gLadeDokumenteStop As Boolean

    ''' <summary>
    ''' Signature for load results: the patent that was loaded and the error code of the last step
    ''' that ran.
    ''' </summary>
    Delegate Sub LadeDokumenteInfoCallback(ByVal Patent As Patent, ByVal Fehler As OPSWebServices.OPS_Fehler)

    Public Sub New(ByVal Patentnummer As String)
        gPatentnummer = Patentnummer
        gObjDokumente = New DokumenteCollection(Me)
    End Sub

    Public ReadOnly Property Patentnummer As String
        Get
            Patentnummer = gPatentnummer
        End Get
    End Property
    Public ReadOnly Property Dokumente As DokumenteCollection
        Get
            Dokumente = gObjDokumente
        End Get
    End Property

    ''' <summary>
    ''' Like the default Item property, passes the zero-based index straight to the collection, so
    ''' an index outside 0 to Count-1 raises the ArrayList's out-of-range exception.
    ''' </summary>
    Public ReadOnly Property Dokumente(ByVal Index As Integer) As Dokument
        Get
            Return Me.gObjDokumente.Item(Index)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Dokument
        Get
            Return Me.gObjDokumente.Item(Index)
        End Get
    End Property

    Public ReadOnly Property FamilyDocumentStatus As enumFamilyDocumentStatus
        Get
            FamilyDocumentStatus = gFamilyDocumentStatus
        End Get
    End Property

    ''' <summary>
    ''' Records options and callback in fields before creating the thread, because LadeDokumente
    ''' reads them only once it runs, and clears the stop flag so a previously stopped patent can
    ''' load again; the thread is not started here but handed to TaskManager.ThreadHinzu with high
    ''' priority.
    ''' </summary>
    Public Sub LadeDokumenteStart(ByVal mitFamilie As Boolean, ByVal AlternativMitAnmeldung As Boolean, ByVal SeedFamilyInquiry As String, ByVal CallbackDelegate As LadeDokumenteInfoCallback)
        gLadeDokumenteStop = False
        gLadeDokumenteInfoCallbackFunktion = CallbackDelegate
        gLadeDokumenteMitFamilie = mitFamilie
        gAlternativMitAnmeldung = AlternativMitAnmeldung
        gSeedFamilyInquiry = SeedFamilyInquiry
        gLadeDokumenteThread = New Threading.Thread(New Threading.ThreadStart(AddressOf LadeDokumente))
        TaskManager.ThreadHinzu(gLadeDokumenteThread, TaskManager.Priority.Hoch)
    End Sub

    ''' <summary>
    ''' Passed to the REST document load so it can ask, through the ByRef argument, whether loading
    ''' has been stopped; it just copies the current stop flag.
    ''' </summary>
    Private Sub CallbackStopRepeating(ByRef Cancel As Boolean)
        Cancel = gLadeDokumenteStop
    End Sub

    ''' <summary>
    ''' Worker body for LadeDokumenteStart: loads the documents, optionally their family, and
    ''' reports one error code. The family step runs only after the first call succeeded without a
    ''' stop, and the callback is skipped entirely after a stop, so a stopped load never reports.
    ''' </summary>
    Private Sub LadeDokumente()
        Dim Fehler As OPSWebServices.OPS_Fehler
        Dim tmpOutput As OPSWebServices.OPS_Output
        Fehler = OPSWebServices.REST_LadeDokumente(Me, AddressOf Me.CallbackStopRepeating)
        If gLadeDokumenteStop = False And Fehler = OPSWebServices.OPS_Fehler.OK Then
            ' A VB string compares equal to Nothing when it is empty as well, so both an omitted
            ' and an empty seed are replaced by the first document's country plus number, for
            ' example "EP" and "1234567" give "EP1234567".
            If gSeedFamilyInquiry = Nothing Then gSeedFamilyInquiry = Me.Dokumente(0).Country + Me.Dokumente(0).Doc_Number
            If gLadeDokumenteMitFamilie = True Then 'Bei Familie des Dokuments
                tmpOutput = LadeFamilienDokumente()
                ' Fehler is always OK inside this branch, so the family result's code is what the
                ' callback receives.
                If Fehler = OPSWebServices.OPS_Fehler.OK Then Fehler = tmpOutput.Fehler 'falls bisher kein Fehler, nehmen wir den Fehlercode aus LadeFamilieDokumente
            End If
        End If
        If gLadeDokumenteStop = False Then 'Ergebnis senden
            ' The delegate runs on this worker thread, not on the thread that started the load.
            gLadeDokumenteInfoCallbackFunktion.Invoke(Me, Fehler)
        End If
    End Sub

    ''' <summary>
    ''' Makes the retry loops exit at their next check and suppresses the result callback; the
    ''' thread reference is also passed to TaskManager.ThreadAusWaitlistEntfernen. The flag stays
    ''' set until a start method clears it.
    ''' </summary>
    Public Sub LadeDokumenteStop()
        gLadeDokumenteStop = True
        If gLadeDokumenteThread IsNot Nothing Then
            TaskManager.ThreadAusWaitlistEntfernen(gLadeDokumenteThread)
        End If
    End Sub

    ''' <summary>
    ''' Loads only the family, using whatever seed an earlier LadeDokumente stored, or Nothing if
    ''' none; the status is set to Loading before the thread is queued so callers can see a pending
    ''' load.
    ''' </summary>
    Public Sub LadeFamilienDokumenteThreadStart(ByVal CallbackDelegate As LadeDokumenteInfoCallback)
        gLadeDokumenteStop = False
        gFamilyDocumentStatus = enumFamilyDocumentStatus.Loading
        gLadeDokumenteInfoCallbackFunktion = CallbackDelegate
        gLadeDokumenteThread = New Threading.Thread(New Threading.ThreadStart(AddressOf LadeFamilienDokumenteThread))
        TaskManager.ThreadHinzu(gLadeDokumenteThread, TaskManager.Priority.Hoch)
    End Sub

    ''' <summary>
    ''' Worker body for LadeFamilienDokumenteThreadStart; reports the family result's error code
    ''' unless a stop was requested.
    ''' </summary>
    Private Sub LadeFamilienDokumenteThread()
        Dim tmpOutput As OPSWebServices.OPS_Output
        tmpOutput = LadeFamilienDokumente()
        If gLadeDokumenteStop = False Then 'Ergebnis senden
            gLadeDokumenteInfoCallbackFunktion.Invoke(Me, tmpOutput.Fehler)
        End If
    End Sub

    ''' <summary>
    ''' Requests the family for the stored seed, repeating as long as the code is neither OK,
    ''' OPS_ERROR nor Ambiguous and no stop is requested, with no pause or limit between attempts.
    ''' An Ambiguous answer leads to a second request for the candidate named in the exception
    ''' details. If the stop flag is already set on entry, nothing is requested, the status is left
    ''' alone and the new, untouched output object is returned.
    ''' </summary>
    Private Function LadeFamilienDokumente() As OPSWebServices.OPS_Output
        Dim tmpOutput As New OPSWebServices.OPS_Output
        If gLadeDokumenteStop = False Then
            Do
                tmpOutput = OPSWebServices.REST_Lade_Familiendokumente_zu_Patent(Me, gSeedFamilyInquiry, Nothing)
            Loop Until tmpOutput.Fehler = OPSWebServices.OPS_Fehler.OK Or tmpOutput.Fehler = OPSWebServices.OPS_Fehler.OPS_ERROR Or tmpOutput.Fehler = OPSWebServices.OPS_Fehler.Ambiguous Or gLadeDokumenteStop = True

            If gLadeDokumenteStop = False Then
                ' An Ambiguous answer carries XML in ExceptionDetailXML; the doc-number element is
                ' read below the first child of the first child of the first "resolution" element,
                ' and the request is repeated with that number alone.
                If tmpOutput.Fehler = OPSWebServices.OPS_Fehler.Ambiguous Then
                    Dim tmpXMLResume As Xml.XmlDocument
                    tmpXMLResume = New Xml.XmlDocument
                    Dim Number, Country, Kind As String
                    Try
                        tmpXMLResume.LoadXml(tmpOutput.ExceptionDetailXML)
                        Number = tmpXMLResume.GetElementsByTagName("resolution")(0).FirstChild.FirstChild("doc-number").InnerText
                        Country = tmpXMLResume.GetElementsByTagName("resolution")(0).FirstChild.FirstChild("country").InnerText
                        Kind = tmpXMLResume.GetElementsByTagName("resolution")(0).FirstChild.FirstChild("kind").InnerText

                        Do
                            tmpOutput = OPSWebServices.REST_Lade_Familiendokumente_zu_Patent(Me, Number, Nothing)
                        Loop Until tmpOutput.Fehler = OPSWebServices.OPS_Fehler.OK Or tmpOutput.Fehler = OPSWebServices.OPS_Fehler.OPS_ERROR Or tmpOutput.Fehler = OPSWebServices.OPS_Fehler.Ambiguous Or gLadeDokumenteStop = True
                    Catch ex As Exception
                        ' Anything thrown while parsing or navigating the XML, such as a missing
                        ' "resolution" element, is reported as OPS_ERROR instead of propagating to
                        ' the worker thread.
                        tmpOutput.Fehler = OPSWebServices.OPS_Fehler.OPS_ERROR
                    End Try
                End If
            End If
            ' Reached whenever no stop was requested at entry, so the status becomes Loaded even
            ' when the final code is an error or a stop arrived during the requests.
            gFamilyDocumentStatus = enumFamilyDocumentStatus.Loaded
        End If
        Return tmpOutput
    End Function

    ''' <summary>
    ''' Ordered list of the patent's documents; both Add overloads return the zero-based index from
    ''' ArrayList.Add and attach the document to the owning patent.
    ''' </summary>
    Public Class DokumenteCollection
        Private arrDokumente As New ArrayList
        Private gPatent As Patent
        Public Sub New(ByVal Patent As Patent)
            gPatent = Patent
        End Sub
        Public Function Add(ByVal OPS_ID As String) As Integer
            Dim tmpDokument As New Dokument
            tmpDokument.ID = OPS_ID
            tmpDokument.Patent = gPatent
            Return arrDokumente.Add(tmpDokument)
        End Function
        ''' <summary>
        ''' Overwrites any Patent the document already had.
        ''' </summary>
        Public Function Add(ByVal Dokument As Dokument) As Integer
            Dokument.Patent = gPatent
            Return arrDokumente.Add(Dokument)
        End Function
        Public Function Item(ByVal Index As Integer) As Dokument
            Return arrDokumente.Item(Index)
        End Function
        Public Function Count() As Integer
            Return arrDokumente.Count
        End Function
        Public Sub Clear()
            arrDokumente.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' One published document of the patent: identification and page data set by the service calls,
    ''' the page ranges of its parts, and the PDF files downloaded from it.
    ''' </summary>
    Public Class Dokument
        Private gObjDateien As DateiCollection
        Private gPatent As Patent
        Property Patent As Patent
            Get
                Patent = gPatent
            End Get
            Set(ByVal value As Patent)
                gPatent = value
            End Set
        End Property
#Region "XML-Daten"
        Private gDesc As fenreNor.Patent.Dokument.Description
        Private gFormatSinglePagePDF As Boolean
        Private gFormatSinglePageTIFF As Boolean
        Private gCountry As String
        Private gDoc_Number As String
        Private gKind As String
        Dim gDocumentID_docdb As struct_docdb
        Private gDocumentID_epodoc As String
        Private gNumberOfPages As Integer
        Private gImageLink As String
        Private gID As String
        Private gRemarks As String

#End Region

#Region "Dokument-Instanzed"
        ''' <summary>
        ''' Only stored for callers; nothing in this class changes it apart from the DetailStatus
        ''' setter.
        ''' </summary>
        Private gDetailStatus As DocumentDetailStatus = fenreNor.Patent.Dokument.DocumentDetailStatus.not_yet_retrieved
        Private gDocumentOf As enumDocumentOf
        ''' <summary>
        ''' One structDokumentteil per known part, created lazily by AddDokumentTeil; entries are
        ''' value types, so any change must be written back into the list.
        ''' </summary>
        Private gArrDokumentteile As New ArrayList
#End Region

        Property Desc As fenreNor.Patent.Dokument.Description
            Get
                Desc = gDesc
            End Get
            Set(ByVal value As fenreNor.Patent.Dokument.Description)
                gDesc = value
            End Set
        End Property
        Property FormatSinglePagePDF As Boolean
            Get
                FormatSinglePagePDF = gFormatSinglePagePDF
            End Get
            Set(ByVal value As Boolean)
                gFormatSinglePagePDF = value
            End Set
        End Property
        Property FormatSinglePageTIFF As Boolean
            Get
                FormatSinglePageTIFF = gFormatSinglePageTIFF
            End Get
            Set(ByVal value As Boolean)
                gFormatSinglePageTIFF = value
            End Set
        End Property
        Property Country As String
            Get
                Country = gCountry
            End Get
            Set(ByVal value As String)
                gCountry = value
            End Set
        End Property
        Property Doc_Number As String
            Get
                Doc_Number = gDoc_Number
            End Get
            Set(ByVal value As String)
                gDoc_Number = value
            End Set
        End Property
        Property Kind As String
            Get
                Kind = gKind
            End Get
            Set(ByVal value As String)
                gKind = value
            End Set
        End Property

        Public Structure struct_docdb
            Dim Country As String
            Dim DocNumber As String
            Dim Kind As String
        End Structure
        Property DocumentID_docdb As struct_docdb
            Get
                DocumentID_docdb = gDocumentID_docdb
            End Get
            Set(ByVal value As struct_docdb)
                gDocumentID_docdb = value
            End Set
        End Property

        Property DocumentID_epodoc As String
            Get
                DocumentID_epodoc = gDocumentID_epodoc
            End Get
            Set(ByVal value As String)
                gDocumentID_epodoc = value
            End Set
        End Property
        Property NumberOfPages As Integer
            Get
                NumberOfPages = gNumberOfPages
            End Get
            Set(ByVal value As Integer)
                gNumberOfPages = value
            End Set
        End Property
        Property ImageLink As String
            Get
                ImageLink = gImageLink
            End Get
            Set(ByVal value As String)
                gImageLink = value
            End Set
        End Property
        Property ID As String
            Get
                ID = gID
            End Get
            Set(ByVal value As String)
                gID = value
            End Set
        End Property
        Public Property Remarks As String
            Get
                Return gRemarks
            End Get
            Set(value As String)
                gRemarks = value
            End Set
        End Property
        Enum Description
            Drawing
            FullDocument
        End Enum
        Enum DocumentDetailStatus
            not_yet_retrieved
            retrieving
            retrieved
        End Enum
        Enum enumDocumentOf
            Patent
            Family
        End Enum
        ''' <summary>
        ''' Page range of one part; a StartPage of 0 is treated as "part absent" by GetDokumentteile
        ''' and by the full-document bookmark loop.
        ''' </summary>
        Structure structDokumentteil
            Dim Dokumentteil As Dokumentteile.e_Dokumentteile
            Dim StartPage As Integer
            Dim EndPage As Integer
        End Structure
        Sub New()
            gObjDateien = New DateiCollection
        End Sub
        Property DocumentOf As enumDocumentOf
            Get
                DocumentOf = gDocumentOf
            End Get
            Set(ByVal value As enumDocumentOf)
                gDocumentOf = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the live list, not a copy, so changes made by callers affect this document.
        ''' </summary>
        ReadOnly Property DokumentteileArray As ArrayList
            Get
                DokumentteileArray = gArrDokumentteile
            End Get
        End Property
        ''' <summary>
        ''' First seeds the list with one zero-range entry per part known to Dokumentteile, in its
        ''' index order, so indexes here line up with Dokumentteile.GetByIndex. Then sets both pages
        ''' on the first entry matching DokTeil; a part with no entry is silently ignored.
        ''' </summary>
        Public Sub AddDokumentTeil(ByVal DokTeil As Dokumentteile.e_Dokumentteile, ByVal StartPage As Integer, ByVal EndPage As Integer)
            Dim objDokumentteil As structDokumentteil
            Dim i As Integer
            If gArrDokumentteile.Count = 0 Then 'Dokumentteile num Array erstellen, falls noch nicht geschehen
                For i = 0 To Dokumentteile.Count - 1
                    objDokumentteil = New structDokumentteil
                    objDokumentteil.Dokumentteil = Dokumentteile.GetByIndex(i).Dokumentteil
                    gArrDokumentteile.Add(objDokumentteil)
                Next
            End If
            For i = 0 To gArrDokumentteile.Count - 1
                objDokumentteil = gArrDokumentteile.Item(i)
                If objDokumentteil.Dokumentteil = DokTeil Then
                    objDokumentteil.StartPage = StartPage
                    objDokumentteil.EndPage = EndPage
                    ' The struct was copied out of the list, so without this write-back the new
                    ' pages would be lost.
                    gArrDokumentteile.Item(i) = objDokumentteil
                    Exit For
                End If
            Next
        End Sub
        ''' <summary>
        ''' Same seeding, but the part is found through its XML identifier via Dokumentteile, and
        ''' only StartPage is set; EndPage keeps its earlier value, 0 if the other overload never
        ''' set it.
        ''' </summary>
        Public Sub AddDokumentTeil(ByVal XML_Kennung As String, ByVal StartPage As Integer)
            Dim objDokumentteile As Dokumentteile.e_Dokumentteile
            Dim i As Integer
            Dim tmpXML_Kennung As String
            Dim objDokumentteil As structDokumentteil
            If gArrDokumentteile.Count = 0 Then 'Dokumentteile num Array erstellen, falls noch nicht geschehen
                For i = 0 To Dokumentteile.Count - 1
                    objDokumentteil = New structDokumentteil
                    objDokumentteil.Dokumentteil = Dokumentteile.GetByIndex(i).Dokumentteil
                    gArrDokumentteile.Add(objDokumentteil)
                Next
            End If
            ' If no identifier matches, objDokumentteile keeps its default enum value, and that
            ' value is what the next loop searches for.
            For i = 0 To Dokumentteile.Count - 1
                tmpXML_Kennung = Dokumentteile.GetByIndex(i).XML_Kennung
                If tmpXML_Kennung = XML_Kennung Then
                    objDokumentteile = Dokumentteile.GetByIndex(i).Dokumentteil
                    Exit For
                End If
            Next
            For i = 0 To gArrDokumentteile.Count - 1
                objDokumentteil = gArrDokumentteile.Item(i)
                If objDokumentteil.Dokumentteil = objDokumentteile Then
                    objDokumentteil.StartPage = StartPage
                    gArrDokumentteile.Item(i) = objDokumentteil
                    Exit For
                End If
            Next
        End Sub
        ''' <summary>
        ''' Replaces the first entry for the same part with the given struct; does nothing if the
        ''' list has no such entry, for instance before AddDokumentTeil has seeded it.
        ''' </summary>
        Public Sub ReplaceDokumentTeil(ByVal objDokumentteil As structDokumentteil)
            Dim i As Integer
            Dim tmpDokumentteil As structDokumentteil
            For i = 0 To gArrDokumentteile.Count - 1
                tmpDokumentteil = gArrDokumentteile.Item(i)
                If tmpDokumentteil.Dokumentteil = objDokumentteil.Dokumentteil Then
                    gArrDokumentteile.Item(i) = objDokumentteil
                    Exit For
                End If
            Next
        End Sub
        Public Sub ReplaceDokumentTeile(ByVal arrDokumentteile As ArrayList)
            ' Adopts the caller's list itself rather than a copy, so later changes through either
            ' reference affect this document.
            gArrDokumentteile = arrDokumentteile
        End Sub

        ''' <summary>
        ''' Joins country, a space, number and kind, trims, then collapses runs of spaces: "EP ",
        ''' "1234567" and "B1" give "EP  1234567B1", which becomes "EP 1234567B1", and an empty
        ''' country gives just "1234567B1".
        ''' </summary>
        Public Function GetDokNumberFormatiert() As String
            Dim tmpnum As String
            tmpnum = Country & " " & Doc_Number & Kind
            tmpnum = tmpnum.Trim
            Do Until tmpnum.Contains("  ") = False
                tmpnum = tmpnum.Replace("  ", " ")
            Loop
            Return tmpnum
        End Function
        Public Function AnzahlDokumentteile() As Integer
            Return gArrDokumentteile.Count
        End Function
        Public Function GetDokumentteil(ByVal Index As Integer) As structDokumentteil
            Return gArrDokumentteile.Item(Index)
        End Function
        ''' <summary>
        ''' Returns the entry for the given part; if none matches, the loop ends holding the last
        ''' entry it read, and with an empty list the default structure is returned.
        ''' </summary>
        Public Function GetDokumentteil(ByVal Inhaltsart As Dokumentteile.e_Dokumentteile) As structDokumentteil
            Dim i As Integer
            Dim objDokumentteil As structDokumentteil
            For i = 0 To gArrDokumentteile.Count - 1
                objDokumentteil = gArrDokumentteile.Item(i)
                If objDokumentteil.Dokumentteil = Inhaltsart Then Exit For
            Next
            Return objDokumentteil
        End Function
        ''' <summary>
        ''' Combines with Or the part flags of every entry whose StartPage is above 0, giving the
        ''' set of parts that have pages; with start pages 1, 0 and 4 on three entries, only the
        ''' first and third flags are set. An empty list yields the enum's default value.
        ''' </summary>
        Public Function GetDokumentteile() As Dokumentteile.e_Dokumentteile
            Dim i As Integer
            Dim objDokumentteil As structDokumentteil
            Dim tmpInhaltsart As Dokumentteile.e_Dokumentteile
            For i = 0 To gArrDokumentteile.Count - 1
                objDokumentteil = gArrDokumentteile.Item(i)
                If objDokumentteil.StartPage > 0 Then
                    tmpInhaltsart = tmpInhaltsart Or objDokumentteil.Dokumentteil
                End If
            Next
            Return tmpInhaltsart
        End Function
        Private gLadeDokumenteDetailsCallbackFunktion As LadeDokumenteDetailsCallback
        ''' <summary>
        ''' Asynchronous form: stores the callback in a field and queues a thread with the caller's
        ''' priority via TaskManager.ThreadHinzu; the thread runs the synchronous overload and
        ''' passes its result on. A second call before the thread runs replaces the stored callback.
        ''' </summary>
        Public Sub LadeDokumenteDetails(ByVal CallbackDelegate As LadeDokumenteDetailsCallback, ByVal Prioritaet As TaskManager.Priority)
            Dim tmpThread As Threading.Thread
            gLadeDokumenteDetailsCallbackFunktion = CallbackDelegate
            tmpThread = New Threading.Thread(AddressOf LadeDokumenteDetailsThread)
            TaskManager.ThreadHinzu(tmpThread, Prioritaet)
        End Sub
        ''' <summary>
        ''' Synchronous form; hands this document to OPSWebServices.REST_Lade_PDF_Infos and returns
        ''' its error code.
        ''' </summary>
        Public Function LadeDokumenteDetails() As OPSWebServices.OPS_Fehler
            Return OPSWebServices.REST_Lade_PDF_Infos(Me)
        End Function
        Private Sub LadeDokumenteDetailsThread()
            gLadeDokumenteDetailsCallbackFunktion.Invoke(Me, LadeDokumenteDetails())
        End Sub
        Delegate Sub LadeDokumenteDetailsCallback(ByVal Dokument As Dokument, ByVal Fehler As OPSWebServices.OPS_Fehler)
        Delegate Sub DateiHerunterladenCallback(ByVal Datei As Datei)
        Property DetailStatus As DocumentDetailStatus
            Get
                DetailStatus = gDetailStatus
            End Get
            Set(ByVal value As DocumentDetailStatus)
                gDetailStatus = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the file's index in Dateien, or -1 when there is no image link or a full
        ''' document is requested while the page count is 0. A file already holding the same content
        ''' value is reused instead of downloading again; otherwise the new Datei starts its
        ''' download inside its constructor before the index is returned.
        ''' </summary>
        Public Function DateiHerunterladen(ByVal Inhalt As Dokumentteile.e_Dokumentteile, ByVal Pfad As String, ByVal CallbackDelegate As DateiHerunterladenCallback) As Integer
            If gImageLink = Nothing Then Return -1
            If GetDatei(Inhalt) IsNot Nothing Then
                For i As Integer = 0 To gObjDateien.Count - 1
                    If gObjDateien.Item(i).Inhalt = Inhalt Then Return i
                Next
            ElseIf Inhalt = Dokumentteile.e_Dokumentteile.FullDocument And gNumberOfPages = 0 Then
                Return -1
            Else
                Return gObjDateien.Add(Inhalt, Pfad, Me, CallbackDelegate)
            End If
        End Function

        Public ReadOnly Property Dateien As DateiCollection
            Get
                Dateien = gObjDateien
            End Get
        End Property
        Public ReadOnly Property Dateien(ByVal Index As Integer) As Datei
            Get
                Return gObjDateien.Item(Index)
            End Get
        End Property

        ''' <summary>
        ''' Linear search on the stored content value, which Datei keeps masked with
        ''' GetDokumentteile.
        ''' </summary>
        Public Function GetDatei(ByVal Dokumentteil As Dokumentteile.e_Dokumentteile) As Datei
            Dim i As Integer
            For i = 0 To Me.Dateien.Count - 1
                If Dateien(i).Inhalt = Dokumentteil Then Return Me.Dateien(i)
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Files downloaded for one document; Add is Friend, so code outside the assembly cannot
        ''' create files through it.
        ''' </summary>
        Public Class DateiCollection
            Private arrFiles As New ArrayList
            Public Sub New()
            End Sub
            Friend Function Add(ByVal Inhalt As Dokumentteile.e_Dokumentteile, ByVal Pfad As String, ByVal Dokument As Dokument, ByVal CallbackDelegate As Patent.Dokument.DateiHerunterladenCallback) As Integer
                Dim tmpPatentDatei As New Patent.Dokument.Datei(Inhalt, Pfad, Dokument, CallbackDelegate)
                Return arrFiles.Add(tmpPatentDatei)
            End Function
            ''' <summary>
            ''' Stops a running download, deletes the file on disk while ignoring any delete
            ''' failure, then removes the entry; the file must belong to this collection, since
            ''' IndexOf would otherwise give -1 to RemoveAt.
            ''' </summary>
            Public Sub Delete(ByVal Datei As Datei)
                Dim i As Integer
                Datei.StopDownload()
                If IO.File.Exists(Datei.PfadDateiname) Then
                    Try
                        IO.File.Delete(Datei.PfadDateiname)
                    Catch ex As Exception

                    End Try
                End If
                i = arrFiles.IndexOf(Datei)
                arrFiles.RemoveAt(i)
            End Sub
            Public Function Item(ByVal Index As Integer) As Datei
                Return arrFiles.Item(Index)
            End Function
            Public Function Count() As Integer
                Return arrFiles.Count
            End Function
        End Class
        ''' <summary>
        ''' One PDF file for one or more parts of a document: builds the page list and bookmarks,
        ''' owns the PDF download and forwards progress to the consumer's callback.
        ''' </summary>
        Public Class Datei
            Private gDateiHerunterladenCallbackFunktion As DateiHerunterladenCallback
            Private gPDF As PDF.PDF_Dokument
            Private gDokument As Dokument
            Enum EnumDownloadStatus
                in_progress = 0
                complete = 1
                aborted_error = 2
                aborted_manual = 3
            End Enum
            ''' <summary>
            ''' Zero-initialised, which equals in_progress, until the first download sets it
            ''' explicitly.
            ''' </summary>
            Private gDownloadstatus As EnumDownloadStatus
            Private gPfadDateiname As String
            Private gPfad As String
            Private gDateiname As String
            Private gInhalt As Dokumentteile.e_Dokumentteile
            Private gAnzahlSeiten As Integer
            ''' <summary>
            ''' Incremented per SeiteHeruntergeladen message and set to AnzahlSeiten when the
            ''' download ends with Fertig.
            ''' </summary>
            Private gAnzahlSeitenGeladen As Integer

            ReadOnly Property Dokument As Patent.Dokument
                Get
                    Return gDokument
                End Get
            End Property
            ReadOnly Property DownloadStatus As EnumDownloadStatus
                Get
                    Return gDownloadstatus
                End Get
            End Property
            ReadOnly Property PfadDateiname As String
                Get
                    Return gPfadDateiname
                End Get
            End Property
            ReadOnly Property Pfad As String
                Get
                    Return gPfad
                End Get
            End Property
            ReadOnly Property Dateiname As String
                Get
                    Return gDateiname
                End Get
            End Property
            ReadOnly Property Inhalt As Dokumentteile.e_Dokumentteile
                Get
                    Return gInhalt
                End Get
            End Property
            ReadOnly Property AnzahlSeiten As Integer
                Get
                    Return gAnzahlSeiten
                End Get
            End Property
            ReadOnly Property AnzahlSeitenGeladen As Integer
                Get
                    Return gAnzahlSeitenGeladen
                End Get
            End Property

            ''' <summary>
            ''' Builds bookmarks and the page selection, creates a new PDF_Dokument and starts it;
            ''' RestartDownload calls it too, so counters and status are reset here each time.
            ''' </summary>
            Private Sub StartPDFDownload()
                Dim Bookmarks() As PDF.structBookmarks = Nothing
                Dim tmpValue As Integer
                tmpValue = Me.Inhalt And Dokumentteile.e_Dokumentteile.FullDocument 'Herausfinden, ob es sich um ein Komplettdokument handelt
                If tmpValue > 0 Then 'wenn Wert größer Null, dann handelt es sich um ein Komplett-PDF. Sonst muss es in Teilbereichen zusammengesucht werden
                    Dim i As Integer
                    ' Bookmarks are added only for parts with a start page, the array grown one
                    ' slot at a time, then sorted by page so they appear in document order.
                    For i = 1 To Me.Dokument.AnzahlDokumentteile - 1 'Von 1 bis Ende, den ersten Teil (Komplett = 0) überspringen
                        If Me.Dokument.GetDokumentteil(i).StartPage > 0 Then
                            'Stringarray für Bookmarks erstellen
                            If Bookmarks Is Nothing Then
                                ReDim Preserve Bookmarks(0)
                            Else
                                ReDim Preserve Bookmarks(Bookmarks.Length)
                            End If
                            Bookmarks(Bookmarks.Length - 1).Text = Dokumentteile.GetByInhaltsart(Me.Dokument.GetDokumentteil(i).Dokumentteil).Anzeigetext
                            Bookmarks(Bookmarks.Length - 1).Seite = Me.Dokument.GetDokumentteil(i).StartPage

                        End If
                    Next i
                    If Bookmarks IsNot Nothing Then
                        Array.Sort(Bookmarks, New BookmarkSortierer)
                    End If
                    ' The full document is requested as the range 1 to NumberOfPages, so bookmark
                    ' pages can stay the original page numbers.
                    gPDF = New PDF.PDF_Dokument(Me.Dokument.ImageLink, 1, Me.Dokument.NumberOfPages, PfadDateiname, AddressOf DownloadCallbackFunktion, Bookmarks)
                    gAnzahlSeiten = Me.Dokument.NumberOfPages
                Else 'Es handelt sich um ein oder mehrere Teile eines Dokuments
                    Dim arrSeitenNummern As New ArrayList
                    Dim i, ii As Integer
                    ' Walks every part known to Dokumentteile by index, relying on the document's
                    ' part list having been seeded by AddDokumentTeil in the same order; each part
                    ' included in Inhalt adds a bookmark at its original start page and all pages
                    ' from its start to its end page.
                    For i = 0 To Dokumentteile.Count - 1
                        tmpValue = Me.Inhalt And Me.Dokument.GetDokumentteil(i).Dokumentteil
                        If tmpValue > 0 Then
                            'Stringarray für Bookmarks erstellen
                            If Bookmarks Is Nothing Then
                                ReDim Preserve Bookmarks(0)
                            Else
                                ReDim Preserve Bookmarks(Bookmarks.Length)
                            End If
                            Bookmarks(Bookmarks.Length - 1).Text = Dokumentteile.GetByInhaltsart(Me.Dokument.GetDokumentteil(i).Dokumentteil).Anzeigetext
                            Bookmarks(Bookmarks.Length - 1).Seite = Me.Dokument.GetDokumentteil(i).StartPage

                            For ii = Me.Dokument.GetDokumentteil(i).StartPage To Me.Dokument.GetDokumentteil(i).EndPage
                                arrSeitenNummern.Add(ii)
                            Next
                        End If
                    Next i

                    arrSeitenNummern.Sort() 'Sortierung und eventuelle doppelten Einträge entfernen
                    ' Walking backwards lets RemoveAt drop a duplicate without shifting entries
                    ' still to be compared; after sorting, equal pages are neighbours.
                    For i = arrSeitenNummern.Count - 1 To 1 Step -1
                        If CInt(arrSeitenNummern(i)) = CInt(arrSeitenNummern(i - 1)) Then arrSeitenNummern.RemoveAt(i)
                    Next
                    Dim Seiten() As Integer
                    ReDim Seiten(arrSeitenNummern.Count - 1)
                    arrSeitenNummern.CopyTo(Seiten)


                    gAnzahlSeiten = Seiten.Length

                    If Bookmarks IsNot Nothing Then
                        For i = 0 To Bookmarks.Length - 1
                            ' Remaps each bookmark from its original page to its 1-based position
                            ' in the extracted pages: parts covering 3 to 5 and 5 to 7 give
                            ' 3,4,5,6,7, so a bookmark at page 5 moves to position 3 and one at
                            ' page 3 to position 1.
                            Bookmarks(i).Seite = Array.IndexOf(Seiten, Bookmarks(i).Seite) + 1
                        Next
                        Array.Sort(Bookmarks, New BookmarkSortierer)
                    End If

                    gPDF = New PDF.PDF_Dokument(Me.Dokument.ImageLink, Seiten, PfadDateiname, AddressOf DownloadCallbackFunktion, Bookmarks)
                End If
                ' Reset before StartDownload so a restart counts pages from zero and reports
                ' in_progress.
                gAnzahlSeitenGeladen = 0
                gDownloadstatus = EnumDownloadStatus.in_progress
                gPDF.StartDownload()
            End Sub
            ''' <summary>
            ''' Orders bookmarks by page number for Array.Sort.
            ''' </summary>
            Private Class BookmarkSortierer
                Implements IComparer
                Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
                    Dim tmpX As PDF.structBookmarks = x
                    Dim tmpY As PDF.structBookmarks = y

                    Return tmpX.Seite.CompareTo(tmpY.Seite)

                End Function
            End Class
            ''' <summary>
            ''' Keeps only requested parts that actually have pages by masking with
            ''' GetDokumentteile, then names the file after country, number and kind. Unless the
            ''' masked content equals FullDocument exactly, an underscore and the first two
            ''' lowercase letters of each included part's display text are appended, in
            ''' GetByReihenfolge order from position 1. The path, a backslash, the name and ".pdf"
            ''' form the full path, and the download starts immediately.
            ''' </summary>
            Public Sub New(ByVal Inhalt As Dokumentteile.e_Dokumentteile, ByVal Pfad As String, ByVal Dokument As Dokument, ByVal CallbackDelegate As DateiHerunterladenCallback)
                gDokument = Dokument
                gDateiHerunterladenCallbackFunktion = CallbackDelegate
                Inhalt = Inhalt And Dokument.GetDokumentteile
                gInhalt = Inhalt
                gDateiname = Dokument.Country & Dokument.Doc_Number & Dokument.Kind
                If Inhalt <> Dokumentteile.e_Dokumentteile.FullDocument Then
                    gDateiname = gDateiname & "_"
                    Dim tmpWert As Integer
                    For i As Integer = 1 To Dokumentteile.Count - 1
                        tmpWert = Dokumentteile.GetByReihenfolge(i).Dokumentteil And Inhalt
                        If tmpWert > 0 Then
                            gDateiname = gDateiname & Dokumentteile.GetByReihenfolge(i).Anzeigetext.Substring(0, 2).ToLower
                        End If

                    Next i
                End If
                gPfad = Pfad
                gPfadDateiname = Pfad & "\" & gDateiname & ".pdf"
                StartPDFDownload()
            End Sub
            ''' <summary>
            ''' Reuses the current content, path and file name and builds a new PDF_Dokument,
            ''' replacing the previous one.
            ''' </summary>
            Public Sub RestartDownload()
                Me.StartPDFDownload()
            End Sub
            ''' <summary>
            ''' Maps each PDF message onto the counters and status, then always calls the consumer,
            ''' also for messages not listed here, so the consumer can read AnzahlSeitenGeladen,
            ''' AnzahlSeiten and DownloadStatus on every call.
            ''' </summary>
            Private Sub DownloadCallbackFunktion(ByVal Meldung As PDF.Meldung, ByVal pdfDokument As PDF.PDF_Dokument)
                Select Case Meldung
                    Case PDF.Meldung.SeiteHeruntergeladen
                        gAnzahlSeitenGeladen += 1
                    Case PDF.Meldung.AbbruchManuell
                        gDownloadstatus = Datei.EnumDownloadStatus.aborted_manual
                    Case PDF.Meldung.MergingFehler, PDF.Meldung.AbbruchAttachmentEndeFehler, PDF.Meldung.AbbruchFileWriteFehler, PDF.Meldung.AbbruchGetRequestFehler, PDF.Meldung.AbbruchResponseFehler, PDF.Meldung.AbbruchSeiteNichtGefunden, PDF.Meldung.AbbruchStreamLeseFehler
                        gDownloadstatus = Datei.EnumDownloadStatus.aborted_error
                    Case PDF.Meldung.Fertig
                        gAnzahlSeitenGeladen = gAnzahlSeiten
                        gDownloadstatus = Datei.EnumDownloadStatus.complete
                End Select
                gDateiHerunterladenCallbackFunktion.Invoke(Me)
            End Sub

            ''' <summary>
            ''' Starts a new process with the file's full path as its file name.
            ''' </summary>
            Public Sub Open()
                Dim startapp As Process
                startapp = New Process()
                startapp.StartInfo.FileName = gPfadDateiname
                startapp.Start()
            End Sub
            ''' <summary>
            ''' Only a download still marked in_progress is cancelled; the status is not changed
            ''' here but only through DownloadCallbackFunktion.
            ''' </summary>
            Public Sub StopDownload()
                If Me.DownloadStatus = Datei.EnumDownloadStatus.in_progress Then
                    gPDF.DownloadAbbrechen()
                End If
            End Sub

        End Class


    End Class

End Class
