Imports System.Xml
Imports System.Xml.XPath
Imports System.Collections.ObjectModel

#Region "RichTextWord"

''' <summary>
''' One word of a laid-out line. Its characters are the line's own character objects, so the word
''' only refers to them: disposing the word leaves them to the line.
''' </summary>
<Serializable()> _
Public Class RichTextWord : Implements IDisposable

  ''' <summary>
  ''' The same collection instance is kept for the word's whole life. AddCharacter and any caller of
  ''' this property add to it directly, and Dispose empties it.
  ''' </summary>
  Public ReadOnly Property Characters() As RichTextCharacterCollection
    Get
      Return _characters
    End Get
  End Property
  Private _characters As RichTextCharacterCollection = New RichTextCharacterCollection

  ''' <summary>
  ''' Text is rebuilt on each read by joining the Text of every character in collection order.
  ''' Characters holding "c", "a" and "t" give "cat", and a word with no characters gives
  ''' String.Empty.
  ''' </summary>
  Public ReadOnly Property Text() As String
    Get
      Dim myText As String = String.Empty
      For Each myCharacter As RichTextCharacter In Me.Characters
        myText &= myCharacter.Text
      Next
      Return myText
    End Get
  End Property

  ''' <summary>
  ''' Appends at the end with no check for Nothing or duplicates, so the order of calls is the order
  ''' of the letters in Text.
  ''' </summary>
  Public Sub AddCharacter(ByVal character As RichTextCharacter)
    Me.Characters.Add(character)
  End Sub

#Region "IDisposable Support"

  Private disposedValue As Boolean

  ''' <summary>
  ''' Clear only drops the references and does not dispose the character objects. disposedValue is
  ''' set even when disposing is False, and every later call does nothing. After disposal Text
  ''' returns String.Empty.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        _characters.Clear()
      End If
    End If
    Me.disposedValue = True
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Me.Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

End Class

#End Region

#Region "RichTextWordCollection"

''' <summary>
''' A list of words whose Dispose disposes every word it holds, which only empties each word's
''' character list, and then empties itself.
''' </summary>
<Serializable()> _
Public Class RichTextWordCollection : Inherits Collection(Of RichTextWord) : Implements IDisposable

#Region "IDisposable Support"

  Private disposedValue As Boolean

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        For Each myWord As RichTextWord In Me
          ' Nothing entries, which Collection(Of T) allows, are skipped.
          If myWord IsNot Nothing Then
            myWord.Dispose()
          End If
        Next
        ' Clear runs after the loop rather than inside it, since changing the collection during
        ' For Each would break the enumeration.
        Me.Clear()
      End If
    End If
    Me.disposedValue = True
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Me.Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

End Class

#End Region

#Region "RichTextSentenceCollection"

''' <summary>
''' The sentences of one paragraph. Written inside the Paragraph element, with the same layout as
''' the paragraph collection: Properties, then a Sentences element with one child per sentence.
''' </summary>
<Serializable()> _
Public Class RichTextSentenceCollection : Inherits Collection(Of RichTextSentence) : Implements IDisposable

  ''' <summary>
  ''' Writes a SentenceCollection element with the collection's Properties, then a Sentences element
  ''' holding each sentence's own element in order. A Nothing writer writes nothing and comes back
  ''' as Nothing; otherwise the writer returned by XmlUtilities is used for the rest and returned.
  ''' </summary>
  Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
    If writer IsNot Nothing Then
      writer.WriteStartElement("SentenceCollection", "Schoolhouse Technologies")
      writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
      writer.WriteStartElement("Sentences", "Schoolhouse Technologies")
      For Each mySentence As RichTextSentence In Me
        mySentence.WriteProperties(writer)
      Next
      writer.WriteEndElement()
      writer.WriteEndElement()
    End If
    Return writer
  End Function

  ''' <summary>
  ''' Reads the first SentenceCollection below the navigator, not counting the navigator's own node,
  ''' and expects it to have a Sentences child. Loaded sentences are appended after any already in
  ''' the collection.
  ''' </summary>
  Public Sub ReadProperties(ByVal navigator As XPathNavigator)
    If navigator IsNot Nothing Then
      Dim nodes As XPathNodeIterator
      Dim nodes2 As XPathNodeIterator
      Dim mySentence As RichTextSentence
      nodes = navigator.SelectDescendants("SentenceCollection", "Schoolhouse Technologies", False)
      nodes.MoveNext()
      Dim myNavigator As XPathNavigator = nodes.Current
      XmlUtilities.ReadProperties(myNavigator, Me, "Properties")
      nodes = myNavigator.SelectChildren("Sentences", "Schoolhouse Technologies")
      nodes.MoveNext()
      ' Every element child counts as a sentence whatever its name, and each new sentence reads
      ' from its own node.
      nodes2 = nodes.Current.SelectChildren(XPathNodeType.Element)
      While nodes2.MoveNext()
        mySentence = New RichTextSentence
        mySentence.ReadProperties(nodes2.Current)
        Me.Add(mySentence)
      End While
    End If
  End Sub

  ''' <summary>
  ''' Uses the same layout as WriteProperties but writes no Properties element, and each sentence
  ''' writes its rich-text form. ReadRtf is the matching reader.
  ''' </summary>
  Public Function WriteRtf(ByVal writer As XmlTextWriter) As XmlTextWriter
    If writer IsNot Nothing Then
      writer.WriteStartElement("SentenceCollection", "Schoolhouse Technologies")
      writer.WriteStartElement("Sentences", "Schoolhouse Technologies")
      For Each mySentence As RichTextSentence In Me
        mySentence.WriteRtf(writer)
      Next
      writer.WriteEndElement()
      writer.WriteEndElement()
    End If
    Return writer
  End Function

  Public Sub ReadRtf(ByVal navigator As XPathNavigator)
    If navigator IsNot Nothing Then
      Dim nodes As XPathNodeIterator
      Dim nodes2 As XPathNodeIterator
      Dim mySentence As RichTextSentence
      ' Like ReadProperties, this takes the first match below the navigator and appends, but it
      ' reads no collection properties.
      nodes = navigator.SelectDescendants("SentenceCollection", "Schoolhouse Technologies", False)
      nodes.MoveNext()
      nodes = nodes.Current.SelectChildren("Sentences", "Schoolhouse Technologies")
      nodes.MoveNext()
      nodes2 = nodes.Current.SelectChildren(XPathNodeType.Element)
      While nodes2.MoveNext()
        mySentence = New RichTextSentence
        mySentence.ReadRtf(nodes2.Current)
        Me.Add(mySentence)
      End While
    End If
  End Sub

#Region "IDisposable Support"

  Private disposedValue As Boolean

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        For Each mySentence As RichTextSentence In Me
          If mySentence IsNot Nothing Then
            mySentence.Dispose()
          End If
        Next
        Me.Clear()
      End If
    End If
    Me.disposedValue = True
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Me.Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

End Class

#End Region
