Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.XPath
Imports ZallaLor.VocabularyWF4.XmlUtilities
Imports System.ComponentModel

''' <summary>
''' One blocked word. It is saved as a "Word" element in the "Example Learning Software" namespace,
''' the same element name and namespace BaseWordItem uses.
''' </summary>
Public Class BadWord

    Public Sub New()

    End Sub

    Private _text As String = String.Empty

    <Browsable(True)> Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal Value As String)
            _text = Value
        End Set
    End Property

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        Const PREFIX As String = ""

        ' With no writer this returns Nothing, so a caller that stores the result has no writer
        ' afterwards.
        If writer Is Nothing Then Exit Function

        'write the start element
        writer.WriteStartElement(PREFIX & "Word", "Example Learning Software")

        'write the properties
        writer = XmlUtilities.WriteProperties(writer, Me, PREFIX & "Properties")

        'close the element
        writer.WriteEndElement()

        'Return the synced writer.
        Return writer

    End Function

    ''' <summary>
    ''' matchSelf is True, so the navigator may already sit on the Word element. Only the first
    ''' match is read.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator)

        Const PREFIX As String = ""

        If navigator Is Nothing Then Exit Sub

        'get the XPathNodeIterator to the word node
        Dim iterator As XPathNodeIterator = navigator.SelectDescendants(PREFIX & "Word", "Example Learning Software", True)

        'move to the first node
        iterator.MoveNext()

        'get a new XPathNavigator that is located at the current node
        Dim headerNavigator As XPathNavigator = iterator.Current

        'read the properties.
        XmlUtilities.ReadProperties(headerNavigator, Me, PREFIX & "Properties")

    End Sub
End Class
