Imports System.Xml
Imports System.Xml.Serialization
Imports System.Collections.ObjectModel
Imports System.Xml.XPath
Imports ZallaLor.VocabularyWF4.XmlUtilities

''' <summary>
''' Represents a list of base word items
''' </summary>
''' <remarks></remarks>
Public Class BaseWordlistCollection
    Inherits Collection(Of BaseWordItem)
    Implements IDisposable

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

    ''' <summary>
    ''' The element name is prefix &amp; ".BaseWordlistCollection". For example, prefix "Spelling"
    ''' gives "Spelling.BaseWordlistCollection", so several lists can share one file. ReadProperties
    ''' must get the same prefix, and the result must be a valid XML name.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter

        If writer Is Nothing Then Exit Function

        Const ELEMENT_PREFIX As String = ""

        'write the start element
        writer.WriteStartElement(ELEMENT_PREFIX & prefix & ".BaseWordlistCollection", "Example Learning Software")

        'write the header info
        writer = XmlUtilities.WriteProperties(writer, Me, ELEMENT_PREFIX & "Properties")

        'write the words element
        writer.WriteStartElement(ELEMENT_PREFIX & "Words", "Example Learning Software")

        Dim count As Integer

        For Each basewordlist As BaseWordItem In Me
            basewordlist.WriteProperties(writer)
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
    ''' Only the first matching element below the navigator is read. Items are appended to whatever
    ''' the list already holds.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)

        Const ELEMENT_PREFIX As String = ""

        If navigator Is Nothing Then Exit Sub

        'get the XPathNodeIterator to the wordlist node
        Dim iterator As XPathNodeIterator = navigator.SelectDescendants(ELEMENT_PREFIX & prefix & ".BaseWordlistCollection", "Example Learning Software", False)

        'move to the first node
        iterator.MoveNext()

        'get a new XPathNavigator that is located at the current node
        Dim wordlistNavigator As XPathNavigator = iterator.Current

        'read the properties.
        XmlUtilities.ReadProperties(wordlistNavigator, Me, ELEMENT_PREFIX & "Properties")

        'Get the words element
        iterator = wordlistNavigator.SelectChildren(ELEMENT_PREFIX & "Words", "Example Learning Software")

        'move to the first node
        iterator.MoveNext()

        Dim wordsNavigator As XPathNavigator = iterator.Current

        'Get the word nodes
        Dim wordNavigators As XPathNodeIterator = wordsNavigator.SelectChildren(XPathNodeType.Element)
        While wordNavigators.MoveNext()

            'Get the current word node
            Dim wordNavigator As XPathNavigator = wordNavigators.Current()

            Dim basewordlist As New BaseWordItem
            basewordlist.ReadProperties(wordNavigator)
            Add(basewordlist)

        End While
    End Sub

    ''' <summary>
    ''' Fills this list with the same item objects as wordlist, not new copies, so a change to an
    ''' item shows in both lists. When wordlist is Nothing, the current contents are left as they
    ''' are.
    ''' </summary>
    Public Sub GetCopy(ByVal wordlist As BaseWordlistCollection)

        If wordlist Is Nothing Then Exit Sub
        Clear()

        Dim wordlistItem As BaseWordItem

        For Each wordlistItem In wordlist
            Add(wordlistItem)
        Next

    End Sub

#Region "IDisposabe Implimentation"

    ' Implement disposable interface to resolve a CA1063 error in Code 
    ' Analysis.  Objects that have this interface should be disposed of
    ' as soon as they are no longer needed.
#Region " IDisposable Support "

    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).

    ''' <summary>
    ''' Dispose of the word list
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' Dispose only empties the list, and the items stay usable by anything else holding them.
        ' Once disposedValue is set, later calls do nothing.
        If Not disposedValue Then
            If disposing Then
                ' Dispose managed resources.
                Clear()
            End If
        End If

        disposedValue = True
    End Sub

    Private disposedValue As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class
