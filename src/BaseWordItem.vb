' Holds one vocabulary entry (word, level, classification, clue, plus filter, selection and index
' state) and moves it to and from XML. WriteProperties wraps the output of
' XmlUtilities.WriteProperties in a "Word" element in the "Example Learning Software" namespace.
' ReadProperties finds that same element again and has XmlUtilities.ReadProperties fill this
' object from it. BaseWordlistCollection calls both methods once for each item under its "Words"
' element.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.XPath
Imports ZallaLor.VocabularyWF4.XmlUtilities
Imports System.ComponentModel

Public Class BaseWordItem

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The string fields start as String.Empty rather than Nothing, so an item that is never set or
    ''' read still has non-null text.
    ''' </summary>
    Private _word As String = String.Empty
    ''' <summary>
    ''' Browsable(True) keeps the property visible in a property grid.
    ''' </summary>
    <Browsable(True)> Public Property Word() As String
        Get
            Return _word
        End Get
        Set(ByVal Value As String)
            _word = Value
        End Set
    End Property

    Private _level As String = String.Empty
    <Browsable(True)> Public Property Level() As String
        Get
            Return _level
        End Get
        Set(ByVal Value As String)
            _level = Value
        End Set
    End Property

    Private _classification As String = String.Empty
    <Browsable(True)> Public Property Classification() As String
        Get
            Return _classification
        End Get
        Set(ByVal Value As String)
            _classification = Value
        End Set
    End Property

    Private _clue As String = String.Empty
    <Browsable(True)> Public Property Clue() As String
        Get
            Return _clue
        End Get
        Set(ByVal Value As String)
            _clue = Value
        End Set
    End Property

    ''' <summary>
    ''' Filtered and Selected default to False, and Index and SelectedIndex default to 0, until they
    ''' are set or read back.
    ''' </summary>
    Private _filtered As Boolean
    <Browsable(True)> Public Property Filtered() As Boolean
        Get
            Return _filtered
        End Get
        Set(ByVal Value As Boolean)
            _filtered = Value
        End Set
    End Property

    Private _selected As Boolean
    <Browsable(True)> Public Property Selected() As Boolean
        Get
            Return _selected
        End Get
        Set(ByVal Value As Boolean)
            _selected = Value
        End Set
    End Property

    Private _index As Integer
    <Browsable(True)> Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal Value As Integer)
            _index = Value
        End Set
    End Property

    Private _selectedIndex As Integer
    <Browsable(True)> Public Property SelectedIndex() As Integer
        Get
            Return _selectedIndex
        End Get
        Set(ByVal Value As Integer)
            _selectedIndex = Value
        End Set
    End Property


    ''' <summary>
    ''' Writes this object's properties to an output file and returns the synced xmlwriter
    ''' </summary>
    ''' <param name="writer"></param>
    ''' <returns>returns a synced xmlwriter</returns>
    ''' <remarks></remarks>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        ' PREFIX is empty, so the element names are plain "Word" and "Properties"; it must match
        ' the PREFIX in ReadProperties or the written element will not be found.
        Const PREFIX As String = ""

        ' Exit Function leaves the default return value, so a Nothing writer gives back Nothing.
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
    ''' SelectDescendants is called with matchSelf True, so a navigator that is already on a Word
    ''' node reads that node itself; BaseWordlistCollection passes each child element of "Words"
    ''' this way.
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
