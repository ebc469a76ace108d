Imports System.Runtime.CompilerServices
Imports System.Xml.Linq

Friend Module XElementErweiterungen

    ''' <summary>
    ''' The value of the named attribute, or Nothing when the element has no such attribute.
    ''' </summary>
    <Extension()>
    Friend Function AttributeValue(ByVal Element As XElement, ByVal Name As XName) As String
        Dim Attr As XAttribute = Element.Attribute(Name)
        If Attr Is Nothing Then Return Nothing
        Return Attr.Value
    End Function

End Module
