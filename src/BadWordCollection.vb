Imports System.Xml
Imports System.Xml.Serialization
Imports System.Collections.ObjectModel
Imports System.Xml.XPath
Imports ZallaLor.VocabularyWF4.XmlUtilities

''' <summary>
''' The blocked-word list. It is saved as a BadWordCollection element holding its own properties and
''' a Words element, with one Word child per entry.
''' </summary>
Public Class BadWordCollection
    Inherits Collection(Of BadWord)

    Public Sub New()

    End Sub

    Private _filePath As String = String.Empty
    Public Property FilePath() As String
        Get
            Return _filePath
        End Get
        Set(ByVal Value As String)
            _filePath = Value
        End Set
    End Property

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        Const PREFIX As String = ""

        If writer Is Nothing Then Exit Function

        'write the start element
        writer.WriteStartElement(PREFIX & "BadWordCollection", "Example Learning Software")

        'write the header info
        writer = XmlUtilities.WriteProperties(writer, Me, PREFIX & "Properties")

        'write the words element
        writer.WriteStartElement(PREFIX & "Words", "Example Learning Software")

        Dim count As Integer

        ' Words are written in list order, and ReadProperties appends them back in that order.
        For Each badword As BadWord In Me
            badword.WriteProperties(writer)
            count += 1
        Next

        'close the words element
        writer.WriteEndElement()

        'close the element
        writer.WriteEndElement()

        'Return the synced writer.
        Return writer

    End Function

    ''' <summary>
    ''' matchSelf is False here, so the navigator must sit above the BadWordCollection element and
    ''' not on it. Only the first match is read. Entries are appended to what the list already
    ''' holds, so reading twice into one list doubles every word.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator)

        Const PREFIX As String = ""

        If navigator Is Nothing Then Exit Sub

        'get the XPathNodeIterator to the wordlist node
        Dim iterator As XPathNodeIterator = navigator.SelectDescendants(PREFIX & "BadWordCollection", "Example Learning Software", False)

        'move to the first node
        iterator.MoveNext()

        'get a new XPathNavigator that is located at the current node
        Dim wordlistNavigator As XPathNavigator = iterator.Current

        'read the properties.
        XmlUtilities.ReadProperties(wordlistNavigator, Me, PREFIX & "Properties")

        'Get the words element
        iterator = wordlistNavigator.SelectChildren(PREFIX & "Words", "Example Learning Software")

        'move to the first node
        iterator.MoveNext()

        Dim wordsNavigator As XPathNavigator = iterator.Current

        'Get the word nodes
        Dim wordNavigators As XPathNodeIterator = wordsNavigator.SelectChildren(XPathNodeType.Element)
        ' Every element child of Words becomes a BadWord, whatever its name.
        While wordNavigators.MoveNext()

            'Get the current word node
            Dim wordNavigator As XPathNavigator = wordNavigators.Current()

            Dim badword As New BadWord
            badword.ReadProperties(wordNavigator)
            Add(badword)

        End While
    End Sub
End Class
