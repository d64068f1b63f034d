Imports System.ComponentModel
Imports System.Globalization
Imports System.Xml
Imports System.Xml.XPath

''' <summary>
''' One sentence of a sentence activity. OriginalText is the sentence as written, ModifiedText the
''' worksheet form and AnswerText the answer key form. Elements holds OriginalText split into words,
''' punctuation, separators and white space once ParseElements has run.
''' </summary>
Public Class Sentence
    Implements IDisposable

    Private _elements As New SentenceElementCollection

    <Browsable(True)> _
    Public Property OriginalText() As String = String.Empty

    <Browsable(True)> _
    Public Property ModifiedText() As String = String.Empty

    <Browsable(True)> _
    Public Property AnswerText() As String = String.Empty

    Public ReadOnly Property Elements() As SentenceElementCollection
        Get
            Return _elements
        End Get
    End Property

    Public ReadOnly Property NumberOfWords() As Integer
        Get
            Dim count As Integer
            For Each element As SentenceElement In Me.Elements
                If element.ElementType = SentenceElementEnumeration.Word Then count += 1
            Next
            Return count
        End Get
    End Property

    ''' <summary>
    ''' Letters and digits run together into one word, and a hyphen or apostrophe inside a word
    ''' stays in it ("well-known", "don't"). A run of white space is one element; every other
    ''' character is an element of its own: dashes, slashes and symbols are separators, the rest
    ''' punctuation.
    ''' </summary>
    Public Sub ParseElements()
        Me.Elements.Clear()
        Dim element As SentenceElement = Nothing
        Dim elementType As SentenceElementEnumeration
        For Each letter As Char In Me.OriginalText
            If Char.IsLetterOrDigit(letter) OrElse _
               ("-'’".IndexOf(letter) >= 0 AndAlso element IsNot Nothing AndAlso element.ElementType = SentenceElementEnumeration.Word) Then
                elementType = SentenceElementEnumeration.Word
            ElseIf Char.IsWhiteSpace(letter) Then
                elementType = SentenceElementEnumeration.WhiteSpace
            ElseIf letter = "/"c OrElse Char.IsSymbol(letter) OrElse _
                   Char.GetUnicodeCategory(letter) = UnicodeCategory.DashPunctuation Then
                elementType = SentenceElementEnumeration.Separator
            Else
                elementType = SentenceElementEnumeration.Punctuation
            End If
            If element Is Nothing OrElse element.ElementType <> elementType OrElse _
               (elementType <> SentenceElementEnumeration.Word AndAlso elementType <> SentenceElementEnumeration.WhiteSpace) Then
                element = New SentenceElement
                element.ElementType = elementType
                Me.Elements.Add(element)
            End If
            element.Change(element.Text & letter)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds ModifiedText from the elements, so changes made to them show in it.
    ''' </summary>
    Public Sub AcquireModifiedText()
        Dim text As String = String.Empty
        For Each element As SentenceElement In Me.Elements
            text &= element.Text
        Next
        Me.ModifiedText = text
    End Sub

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer.WriteStartElement("Sentence", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer.WriteEndElement()
        End If
        Return writer
    End Function

    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If navigator IsNot Nothing Then
            Dim nodes As XPathNodeIterator = navigator.SelectDescendants("Sentence", "Schoolhouse Technologies", True)
            nodes.MoveNext()
            XmlUtilities.ReadProperties(nodes.Current, Me, "Properties")
        End If
    End Sub

#Region " IDisposable Support "

    Private disposedValue As Boolean = False

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If _elements IsNot Nothing Then
                    _elements.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
