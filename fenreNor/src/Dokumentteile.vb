''' <summary>
''' Keeps a fixed table of document parts, each with a display text, a position in display order and
''' an XML identifier, and offers lookups into it by list index, by position and by part flag. The
''' table lives in one shared list that Init fills on the first call of any accessor, so callers
''' need no setup step. GetString turns a combined flag value into comma-separated text by walking
''' the table in list order through Count and GetByIndex.
''' </summary>
Public Class Dokumentteile
    ''' <summary>
    ''' Each value is a distinct power of two, so parts can be combined with Or and tested with And,
    ''' which GetString relies on.
    ''' </summary>
    Public Enum e_Dokumentteile
        FullDocument = 1
        Abstract = 2
        Amendment = 4
        Bibliographic = 8
        Claims = 16
        Description = 32
        Drawings = 64
        SearchReport = 128
    End Enum
    Public Structure DokumentteilObjekt
        Public Dokumentteil As e_Dokumentteile
        Public Anzeigetext As String
        Public Reihenfolgeplatz As Integer
        Public XML_Kennung As String
    End Structure
    ''' <summary>
    ''' Stays Nothing until the first accessor runs Init, after which it holds eight rows shared by
    ''' all callers.
    ''' </summary>
    Private Shared gArr As Collections.ArrayList
    ''' <summary>
    ''' Rows are added in display order, so each row's Reihenfolgeplatz equals its list index (0 to
    ''' 7). This order differs from the enum order; Amendment (4), for example, comes last. Rows are
    ''' added only while gArr is Nothing, so repeated calls add no duplicates.
    ''' </summary>
    Private Shared Sub Init()
        If (gArr Is Nothing) Then
            gArr = New Collections.ArrayList
            Dim t As DokumentteilObjekt
            t = New DokumentteilObjekt
            t.Reihenfolgeplatz = 0
            t.Anzeigetext = "Full document"
            t.Dokumentteil = e_Dokumentteile.FullDocument
            t.XML_Kennung = "-"
            gArr.Add(t)
            t = New DokumentteilObjekt
            t.Reihenfolgeplatz = 1
            t.Anzeigetext = "Abstract"
            t.Dokumentteil = e_Dokumentteile.Abstract
            t.XML_Kennung = "ABSTRACT"
            gArr.Add(t)
            t = New DokumentteilObjekt
            t.Reihenfolgeplatz = 2
            t.Anzeigetext = "Bibliography"
            t.Dokumentteil = e_Dokumentteile.Bibliographic
            t.XML_Kennung = "BIBLIOGRAPHY"
            gArr.Add(t)
            t = New DokumentteilObjekt
            t.Reihenfolgeplatz = 3
            t.Anzeigetext = "Description"
            t.Dokumentteil = e_Dokumentteile.Description
            t.XML_Kennung = "DESCRIPTION"
            gArr.Add(t)
            t = New DokumentteilObjekt
            t.Reihenfolgeplatz = 4
            t.Anzeigetext = "Claims"
            t.Dokumentteil = e_Dokumentteile.Claims
            t.XML_Kennung = "CLAIMS"
            gArr.Add(t)
            t = New DokumentteilObjekt
            t.Reihenfolgeplatz = 5
            t.Anzeigetext = "Drawings"
            t.Dokumentteil = e_Dokumentteile.Drawings
            t.XML_Kennung = "DRAWINGS"
            gArr.Add(t)
            t = New DokumentteilObjekt
            t.Reihenfolgeplatz = 6
            t.Anzeigetext = "Search Report"
            t.Dokumentteil = e_Dokumentteile.SearchReport
            t.XML_Kennung = "SEARCH_REPORT"
            gArr.Add(t)
            t = New DokumentteilObjekt
            t.Reihenfolgeplatz = 7
            t.Anzeigetext = "Amendment"
            t.Dokumentteil = e_Dokumentteile.Amendment
            t.XML_Kennung = "AMENDMENT"
            gArr.Add(t)
        End If
    End Sub

    Public Shared ReadOnly Property Count() As Integer
        Get
            If (gArr Is Nothing) Then
                Init()
            End If
            Return gArr.Count
        End Get
    End Property

    ''' <summary>
    ''' An Index outside 0 to Count - 1 makes ArrayList.Item throw ArgumentOutOfRangeException
    ''' rather than return an empty row.
    ''' </summary>
    Public Shared Function GetByIndex(Index As Integer) As DokumentteilObjekt
        If (gArr Is Nothing) Then
            Init()
        End If
        Dim Obj As Object = gArr.Item(Index)
        If (Obj Is Nothing) Then
            Return New DokumentteilObjekt
        End If
        Return DirectCast(Obj, DokumentteilObjekt)
    End Function

    ''' <summary>
    ''' Returns the first row with the given position, which for this table is the same row
    ''' GetByIndex returns for that number.
    ''' </summary>
    Public Shared Function GetByReihenfolge(Reihenfolgeplatz As Integer) As DokumentteilObjekt
        If (gArr Is Nothing) Then
            Init()
        End If
        Dim i As Integer
        Dim t As DokumentteilObjekt
        For i = 0 To gArr.Count - 1
            Dim Obj As Object = gArr.Item(i)
            If (Obj Is Nothing) Then
                t = New DokumentteilObjekt
            Else
                t = DirectCast(Obj, DokumentteilObjekt)
            End If
            If (t.Reihenfolgeplatz = Reihenfolgeplatz) Then
                Return t
            End If
        Next
        ' When nothing matches, the result is a default row with Dokumentteil 0 and both texts
        ' Nothing.
        Return New DokumentteilObjekt
    End Function

    ''' <summary>
    ''' Matches a single flag exactly, so a combined value such as Abstract Or Claims (18) finds no
    ''' row and returns the default row.
    ''' </summary>
    Public Shared Function GetByInhaltsart(Inhaltsart As e_Dokumentteile) As DokumentteilObjekt
        If (gArr Is Nothing) Then
            Init()
        End If
        Dim i As Integer
        Dim t As DokumentteilObjekt
        For i = 0 To gArr.Count - 1
            Dim Obj As Object = gArr.Item(i)
            If (Obj Is Nothing) Then
                t = New DokumentteilObjekt
            Else
                t = DirectCast(Obj, DokumentteilObjekt)
            End If
            If (t.Dokumentteil = Inhaltsart) Then
                Return t
            End If
        Next
        Return New DokumentteilObjekt
    End Function

    Public Shared Function GetString(DokTeile As e_Dokumentteile) As String
        ' The FullDocument bit overrides all others: 1 Or 16 = 17 yields just "Full document".
        If (DokTeile And e_Dokumentteile.FullDocument) = e_Dokumentteile.FullDocument Then
            Return GetByInhaltsart(e_Dokumentteile.FullDocument).Anzeigetext
        End If
        Dim t As DokumentteilObjekt
        Dim i As Integer
        Dim s As String = ""
        ' Texts appear in table order, not flag order: Claims Or Amendment = 20 gives "Claims,
        ' Amendment". A value of 0 matches no row and yields an empty string.
        For i = 0 To Count - 1
            t = GetByIndex(i)
            ' The FullDocument row cannot match here, because a value with that bit has already
            ' returned above.
            If (DokTeile And t.Dokumentteil) = t.Dokumentteil Then
                If (s.Length > 0) Then
                    s &= ", "
                End If
                s &= t.Anzeigetext
            End If
        Next
        Return s
    End Function

    Public Sub New()

    End Sub

End Class
