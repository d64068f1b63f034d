' Splits a run of rich-text characters into paragraphs and sentences, can add key-character labels
' to them, and saves or restores that structure as XML.
' RichTextParagraphCollection.CreateRichTextParagraphs cuts the characters at line breaks. Each
' RichTextParagraph then builds RichTextSentence objects that hold the same character objects,
' plus any label characters. For XML, each level writes its own element in one fixed namespace and
' then calls its children, and each read method walks the same layout back with XPath. Dispose
' passes down the same way: pages to lines, and paragraphs to sentences and characters.
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Collections.ObjectModel

#Region "RichTextLineCollection"

''' <summary>
''' An ordered list of layout lines that can write itself to XML, read itself back, and dispose of
''' its lines.
''' </summary>
<Serializable()> _
Public Class RichTextLineCollection : Inherits Collection(Of RichTextLine) : Implements IDisposable

  ''' <summary>
  ''' Writes a prefix+"LineCollection" element, then the collection's own properties under
  ''' "Properties", then a "Lines" wrapper with one child per line in list order. The two
  ''' WriteEndElement calls close Lines and then the outer element, so they must balance the two
  ''' starts. A null writer writes nothing and returns null. Otherwise the same writer is returned
  ''' so calls can chain.
  ''' </summary>
  Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter
    Dim myCount As Integer
    If writer IsNot Nothing Then
      writer.WriteStartElement(prefix + "LineCollection", "Schoolhouse Technologies")
      writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
      writer.WriteStartElement("Lines", "Schoolhouse Technologies")
      For Each myRichTextLine As RichTextLine In Me
        myRichTextLine.WriteProperties(writer)
        myCount += 1
      Next
      writer.WriteEndElement()
      writer.WriteEndElement()
    End If
    Return writer
  End Function

  ''' <summary>
  ''' Reads what WriteProperties wrote, so prefix must match the one used when writing.
  ''' SelectDescendants is called with matchSelf False, so navigator must sit above the collection
  ''' element, and only the first match is read. Each element child of Lines becomes a new line that
  ''' is added after any existing items. Nothing is cleared first, so reading into a filled
  ''' collection appends to it.
  ''' </summary>
  Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)
    If navigator IsNot Nothing Then
      Dim nodes As XPathNodeIterator
      Dim myRichTextLine As RichTextLine
      Dim nodes2 As XPathNodeIterator
      nodes = navigator.SelectDescendants(prefix + "LineCollection", "Schoolhouse Technologies", False)
      nodes.MoveNext()
      Dim myNavigator As XPathNavigator = nodes.Current
      XmlUtilities.ReadProperties(myNavigator, Me, "Properties")
      nodes = myNavigator.SelectChildren("Lines", "Schoolhouse Technologies")
      nodes.MoveNext()
      nodes2 = nodes.Current.SelectChildren(XPathNodeType.Element)
      While nodes2.MoveNext()
        myNavigator = nodes2.Current
        myRichTextLine = New RichTextLine
        myRichTextLine.ReadProperties(myNavigator)
        Me.Add(myRichTextLine)
      End While
    End If
  End Sub

#Region "IDisposable Support"

  Private disposedValue As Boolean

  ''' <summary>
  ''' Disposes each non-null line and then empties the list. The flag makes later calls do nothing.
  ''' When disposing is False, only the flag is set.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        For Each myLine As RichTextLine In Me
          If myLine IsNot Nothing Then
            myLine.Dispose()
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

#Region "RichTextPage"

''' <summary>
''' A page: a rectangle given by Left, Top, Width and Height, plus the lines laid out on it.
''' </summary>
<Serializable()> _
Public Class RichTextPage : Implements IDisposable

  ''' <summary>
  ''' Created together with the page and read-only, so callers fill it but cannot replace it.
  ''' Dispose disposes it.
  ''' </summary>
  Public ReadOnly Property RichTextLines() As RichTextLineCollection
    Get
      Return _richTextLines
    End Get
  End Property
  Private _richTextLines As RichTextLineCollection = New RichTextLineCollection

  ''' <summary>
  ''' Width, Height, Left and Top are only stored here. Neither Draw nor DrawPdf reads them.
  ''' </summary>
  Public Property Width() As Single
    Get
      Return _width
    End Get
    Set(ByVal value As Single)
      _width = value
    End Set
  End Property
  Private _width As Single

  Public Property Height() As Single
    Get
      Return _height
    End Get
    Set(ByVal value As Single)
      _height = value
    End Set
  End Property
  Private _height As Single

  Public Property Left() As Single
    Get
      Return _left
    End Get
    Set(ByVal value As Single)
      _left = value
    End Set
  End Property
  Private _left As Single

  Public Property Top() As Single
    Get
      Return _top
    End Get
    Set(ByVal value As Single)
      _top = value
    End Set
  End Property
  Private _top As Single

  ''' <summary>
  ''' Passes every argument unchanged to each line in list order. A line drawn later paints over an
  ''' earlier one where they overlap. Zoom and the offsets are applied by the lines, not by the
  ''' page.
  ''' </summary>
  Public Sub Draw(ByVal graphics As Graphics, ByVal zoom As Single, ByVal leftOffset As Integer, ByVal topOffset As Integer, _
                  ByVal stringFormat As StringFormat, ByVal overScore As Boolean, ByVal drawKey As Boolean, ByVal keyColor As Color)
    For Each myRichTextLine As RichTextLine In Me.RichTextLines
      myRichTextLine.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, overScore, drawKey, keyColor)
    Next
  End Sub

  ''' <summary>
  ''' Same as Draw but on PDF graphics. No zoom or offsets are passed, only the overscore, key and
  ''' key-colour settings.
  ''' </summary>
  Public Sub DrawPdf(ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal overScore As Boolean, ByVal drawKey As Boolean, ByVal keyColor As Color)
    For Each myRichTextLine As RichTextLine In Me.RichTextLines
      myRichTextLine.DrawPdf(graphics, overScore, drawKey, keyColor)
    Next
  End Sub

#Region "IDisposable Support"

  Private disposedValue As Boolean        ' To detect redundant calls

  ' IDisposable
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    ' Disposes the line collection once. disposedValue is set even when disposing is False, so a
    ' later call does nothing.
    If Not Me.disposedValue Then
      If disposing Then
        If _richTextLines IsNot Nothing Then
          _richTextLines.Dispose()
        End If
      End If
    End If
    Me.disposedValue = True
  End Sub

#Region " IDisposable Support "
  ' Do not change or add Overridable to these methods.
  ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region

#End Region

End Class

#End Region

#Region "RichTextPageCollection"

''' <summary>
''' Holds only disposal logic: each page is disposed, which disposes its lines, and then the list is
''' cleared.
''' </summary>
<Serializable()> _
Public Class RichTextPageCollection : Inherits Collection(Of RichTextPage) : Implements IDisposable

#Region "IDisposable Support"

  Private disposedValue As Boolean

  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        For Each myPage As RichTextPage In Me
          If myPage IsNot Nothing Then
            myPage.Dispose()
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

#Region "RichTextParagraph"

''' <summary>
''' One paragraph. Characters holds its text with no line breaks. Sentences is rebuilt from those
''' characters by CreateSentences or CreateNumberedSentences.
''' </summary>
<Serializable()> _
Public Class RichTextParagraph : Implements IDisposable

  ''' <summary>
  ''' Filled by RichTextParagraphCollection.CreateRichTextParagraphs. The sentences built later
  ''' refer to these same character objects; they are not copies.
  ''' </summary>
  Public ReadOnly Property Characters() As RichTextCharacterCollection
    Get
      Return _characters
    End Get
  End Property
  Private _characters As RichTextCharacterCollection = New RichTextCharacterCollection

  Public ReadOnly Property Sentences() As RichTextSentenceCollection
    Get
      Return _sentences
    End Get
  End Property
  Private _sentences As RichTextSentenceCollection = New RichTextSentenceCollection

  ''' <summary>
  ''' 1-based position in the source text, set by CreateRichTextParagraphs. NumberParagraphs prints
  ''' it in the paragraph label.
  ''' </summary>
  Public Property Index() As Integer
    Get
      Return _index
    End Get
    Set(ByVal value As Integer)
      _index = value
    End Set
  End Property
  Private _index As Integer

  ''' <summary>
  ''' Cuts Characters into sentences at end punctuation that does not end an abbreviation. Example
  ''' "Hi. Go": "H","i","." form "Hi.", the following space is consumed, and "Go" becomes a second
  ''' sentence at the last character. An empty paragraph returns early and leaves any old Sentences
  ''' in place.
  ''' </summary>
  Public Sub CreateSentences()
    If Me.Characters.Count = 0 Then
      Exit Sub
    End If
    ' Clearing makes a repeated call rebuild the sentences rather than append to them.
    Me.Sentences.Clear()
    Dim currentChar As RichTextCharacter = Nothing
    Dim currentString As String = String.Empty
    Dim previousString As String = String.Empty

    Dim currentSentence As New RichTextSentence
    ' myIndex is also advanced inside the inner loop. Because VB reads the changed loop variable,
    ' the outer loop resumes after whatever the inner loop consumed.
    For myIndex As Integer = 0 To Me.Characters.Count - 1
      currentChar = Me.Characters(myIndex)
      currentString = currentChar.Text
      ' Tabs are dropped. They are never added to a sentence and do not reset previousString.
      If Asc(currentString) = 9 Then GoTo GetNextCharacter
      ' previousString holds the current word up to this character, so for "Dr." IsAbbreviation
      ' sees "Dr.". If it accepts the word, the full stop stays inside the sentence and the word
      ' keeps growing.
      If Utilities.IsEndPunctuation(currentString) AndAlso Not StringUtilities.IsAbbreviation(previousString & currentString) Then
        currentSentence.Characters.Add(currentChar)
        currentSentence.SentenceString += currentString
        ' Pulls trailing non-space characters, such as a closing quote, into the ending sentence.
        ' myIndex is bumped before the space test, so the first space after the sentence is
        ' skipped and belongs to no sentence. If the punctuation is the last character, this loop
        ' does not run.
        Dim myIndex2 As Integer = myIndex + 1
        For myIndex3 As Integer = myIndex2 To Me.Characters.Count - 1
          myIndex += 1
          currentChar = Me.Characters(myIndex3)
          currentString = currentChar.Text
          If currentString = " " Then Exit For
          currentSentence.Characters.Add(currentChar)
          currentSentence.SentenceString += currentString
        Next
        Me.Sentences.Add(currentSentence)
        ' A new empty sentence starts here. At the last character it is not added, because the
        ' final check needs at least one character.
        currentSentence = New RichTextSentence
        previousString = String.Empty
        GoTo GetNextCharacter
      End If
      ' A space ends the current word, so the abbreviation test only sees the word just before the
      ' punctuation.
      If currentString = " " Then
        previousString = String.Empty
      Else
        previousString = previousString & currentString
      End If
      ' Declared without an initializer inside the loop, so VB keeps its value between iterations.
      ' It records whether the last character added was a space, so a run of spaces collapses to
      ' one. It is not updated on the end-punctuation path.
      Dim previousCharWasSpace As Boolean
      If currentString = " " Then
        If previousCharWasSpace Then
          GoTo GetNextCharacter
        Else
          previousCharWasSpace = True
        End If
      Else
        previousCharWasSpace = False
      End If
      currentSentence.Characters.Add(currentChar)
      currentSentence.SentenceString += currentChar.Text
GetNextCharacter:
      ' Text after the last end punctuation becomes a final sentence at the last character. The
      ' test follows the label, so a last character that is a tab or a repeated space counts too.
      If myIndex = Me.Characters.Count - 1 AndAlso currentSentence.Characters.Count > 0 Then
        Me.Sentences.Add(currentSentence)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Works like CreateSentences, but every sentence starts with a label from
  ''' GetNewNumberedSentence: "S-1 " for the first sentence, "S-2 " for the next, and so on. Each
  ''' label uses the font of the text at that point.
  ''' </summary>
  Public Sub CreateNumberedSentences()
    If Me.Characters.Count = 0 Then
      Exit Sub
    End If
    Me.Sentences.Clear()
    Dim currentChar As RichTextCharacter = Nothing
    Dim currentString As String = String.Empty
    Dim previousString As String = String.Empty
    Dim currentFont As Font = Nothing
    ' The first label uses the font of character 0, even if character 0 is a tab.
    currentFont = Me.Characters(0).Font
    Dim currentSentence As RichTextSentence = GetNewNumberedSentence(currentFont, Me.Sentences.Count + 1)
    For myIndex As Integer = 0 To Me.Characters.Count - 1
      currentChar = Me.Characters(myIndex)
      currentString = currentChar.Text
      If Asc(currentString) = 9 Then GoTo GetNextCharacter
      ' Set before the punctuation test, so the next label uses the font of the character that
      ' ended the previous sentence. Tabs leave it unchanged.
      currentFont = currentChar.Font
      If Utilities.IsEndPunctuation(currentString) AndAlso Not StringUtilities.IsAbbreviation(previousString & currentString) Then
        currentSentence.Characters.Add(currentChar)
        currentSentence.SentenceString += currentString
        Dim myIndex2 As Integer = myIndex + 1
        For myIndex3 As Integer = myIndex2 To Me.Characters.Count - 1
          myIndex += 1
          currentChar = Me.Characters(myIndex3)
          currentString = currentChar.Text
          If currentString = " " Then Exit For
          currentSentence.Characters.Add(currentChar)
          currentSentence.SentenceString += currentString
        Next
        Me.Sentences.Add(currentSentence)
        ' Count was just incremented by the Add above, so after the first sentence this gives 2.
        currentSentence = GetNewNumberedSentence(currentFont, Me.Sentences.Count + 1)
        previousString = String.Empty
        GoTo GetNextCharacter
      End If
      If currentString = " " Then
        previousString = String.Empty
      Else
        previousString = previousString & currentString
      End If
      Dim previousCharWasSpace As Boolean
      If currentString = " " Then
        If previousCharWasSpace Then GoTo GetNextCharacter
        previousCharWasSpace = True
      Else
        previousCharWasSpace = False
      End If
      currentSentence.Characters.Add(currentChar)
      currentSentence.SentenceString += currentChar.Text
GetNextCharacter:
      ' As in CreateSentences, the test follows the label. The label characters are not added to
      ' SentenceString, so this test sees only passage text (Trim gives "" while it is unset). A
      ' trailing sentence of blanks after the last full stop is dropped together with its label.
      If myIndex = Me.Characters.Count - 1 AndAlso Trim(currentSentence.SentenceString) <> String.Empty Then
        Me.Sentences.Add(currentSentence)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Builds a sentence that contains only a label: "S", "-", the decimal digits of sentenceCount,
  ''' and a space. All are underlined key characters in the given font. For 12 the result is five
  ''' characters: S, -, 1, 2, space. SentenceString stays unset.
  ''' </summary>
  Private Shared Function GetNewNumberedSentence(ByVal currentFont As Font, ByVal sentenceCount As Integer) As RichTextSentence
    Dim myCharacter As RichTextCharacter
    Dim myNumberString As String
    Dim myRichTextSentence As New RichTextSentence
    myNumberString = String.Empty
    myCharacter = New RichTextCharacter
    myCharacter.Font = currentFont
    myCharacter.Underlined = True
    myCharacter.Text = "S"
    myCharacter.KeyCharacter = True
    myRichTextSentence.Characters.Add(myCharacter)
    myCharacter = New RichTextCharacter
    myCharacter.Font = currentFont
    myCharacter.Underlined = True
    myCharacter.Text = "-"
    myCharacter.KeyCharacter = True
    myRichTextSentence.Characters.Add(myCharacter)
    ' Each digit becomes its own character, so multi-digit numbers line up one-to-one with
    ' rich-text positions.
    myNumberString = CStr(sentenceCount)
    For myIndex As Integer = 0 To myNumberString.Length - 1
      myCharacter = New RichTextCharacter
      myCharacter.Font = currentFont
      myCharacter.Underlined = True
      myCharacter.Text = myNumberString.Substring(myIndex, 1)
      myCharacter.KeyCharacter = True
      myRichTextSentence.Characters.Add(myCharacter)
    Next
    myCharacter = New RichTextCharacter
    myCharacter.Font = currentFont
    myCharacter.Underlined = True
    myCharacter.Text = " "
    myCharacter.KeyCharacter = True
    myRichTextSentence.Characters.Add(myCharacter)
    Return myRichTextSentence
  End Function

  ''' <summary>
  ''' Rebuilds Sentences in the order given by randomIndexes, whose values are positions in the old
  ''' order. Over A,B,C the indexes {2,0,1} give C,A,B. The result has randomIndexes.Count entries,
  ''' and a repeated index adds the same sentence object again.
  ''' </summary>
  Public Sub ScrambleSentences(ByVal randomIndexes As MyCollections.TCollection(Of Integer))
    Dim mySentenceIndex As Integer
    Dim mySentence As RichTextSentence
    Dim mySentences As New RichTextSentenceCollection
    ' The snapshot is taken before Clear, so the indexes still refer to the original order.
    For Each _mySentence As RichTextSentence In Me.Sentences
      mySentences.Add(_mySentence)
    Next
    Me.Sentences.Clear()
    For myIndex As Integer = 0 To randomIndexes.Count - 1
      mySentenceIndex = randomIndexes(myIndex)
      mySentence = mySentences(mySentenceIndex)
      Me.Sentences.Add(mySentence)
    Next
  End Sub

  ''' <summary>
  ''' Passes the colour to every sentence. See RichTextSentence.RefreshKeyColor for what refreshAll
  ''' selects.
  ''' </summary>
  Public Sub RefreshKeyColor(ByVal keyColor As Color, ByVal refreshAll As Boolean)
    For Each _mySentence As RichTextSentence In Me.Sentences
      _mySentence.RefreshKeyColor(keyColor, refreshAll)
    Next
  End Sub

  ''' <summary>
  ''' Writes a "Paragraph" element holding this paragraph's properties and then its sentences.
  ''' Characters is not written directly; the text is kept only through the sentences.
  ''' </summary>
  Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
    If writer IsNot Nothing Then
      writer.WriteStartElement("Paragraph", "Schoolhouse Technologies")
      writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
      writer = Me.Sentences.WriteProperties(writer)
      writer.WriteEndElement()
    End If
    Return writer
  End Function

  ''' <summary>
  ''' matchSelf is True, so navigator may point at the Paragraph element itself, which is how
  ''' RichTextParagraphCollection.ReadProperties passes each child. The sentences are then read from
  ''' that element.
  ''' </summary>
  Public Sub ReadProperties(ByVal navigator As XPathNavigator)
    Dim nodes As XPathNodeIterator
    If navigator IsNot Nothing Then
      nodes = navigator.SelectDescendants("Paragraph", "Schoolhouse Technologies", True)
      nodes.MoveNext()
      Dim myNavigator As XPathNavigator = nodes.Current
      XmlUtilities.ReadProperties(myNavigator, Me, "Properties")
      Me.Sentences.ReadProperties(myNavigator)
    End If
  End Sub

  ''' <summary>
  ''' Unlike WriteProperties, no "Properties" element is written; only the sentences in their RTF
  ''' form.
  ''' </summary>
  Public Function WriteRtf(ByVal writer As XmlTextWriter) As XmlTextWriter
    If writer IsNot Nothing Then
      writer.WriteStartElement("Paragraph", "Schoolhouse Technologies")
      writer = Me.Sentences.WriteRtf(writer)
      writer.WriteEndElement()
    End If
    Return writer
  End Function

  ''' <summary>
  ''' Only Sentences is restored. Properties such as Index are not read here, so they keep their
  ''' defaults.
  ''' </summary>
  Public Sub ReadRtf(ByVal navigator As XPathNavigator)
    Dim nodes As XPathNodeIterator
    If navigator IsNot Nothing Then
      nodes = navigator.SelectDescendants("Paragraph", "Schoolhouse Technologies", True)
      nodes.MoveNext()
      Dim myNavigator As XPathNavigator = nodes.Current
      Me.Sentences.ReadRtf(myNavigator)
    End If
  End Sub

#Region "IDisposable Support"

  Private disposedValue As Boolean        ' To detect redundant calls

  ' IDisposable
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        If _characters IsNot Nothing Then
          _characters.Dispose()
        End If
        If _sentences IsNot Nothing Then
          _sentences.Dispose()
        End If
      End If
    End If
    Me.disposedValue = True
  End Sub

#Region " IDisposable Support "
  ' Do not change or add Overridable to these methods.
  ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region

#End Region

End Class

#End Region

#Region "RichTextParagraphCollection"

''' <summary>
''' Ordered list of paragraphs. It builds them from a RichText, labels them, saves and reads them in
''' two XML forms, and disposes them.
''' </summary>
<Serializable()> _
Public Class RichTextParagraphCollection : Inherits Collection(Of RichTextParagraph) : Implements IDisposable

  ''' <summary>
  ''' Cuts the RichText at line breaks into paragraphs numbered from 1, then builds each paragraph's
  ''' sentences when the paragraph closes. Example "A.\r\nB.": at CR, "A." becomes paragraph 1. The
  ''' LF is ignored because previousCheckWasCR is set. "B." becomes paragraph 2 after the loop.
  ''' Empty text returns early without clearing the collection.
  ''' </summary>
  Public Sub CreateRichTextParagraphs(ByVal myRichText As RichText, ByVal reorderType As ReorderTypeEnumeration, ByVal scrambleType As SentenceMixUpLevelEnumeration)
    If myRichText.Characters.Count = 0 Then
      Exit Sub
    End If
    Dim myIndex As Integer
    Dim previousCheckWasCR As Boolean
    Dim myCurrentParagraph As RichTextParagraph = Nothing
    Dim myCurrentCharacter As RichTextCharacter = Nothing
    Dim myCurrentString As String = String.Empty
    Me.Clear()
    myCurrentParagraph = New RichTextParagraph
    For myCharacterIndex As Integer = 0 To myRichText.Characters.Count - 1
      myCurrentCharacter = myRichText.Characters(myCharacterIndex)
      myCurrentString = myCurrentCharacter.Text
      ' Any run of CR and LF characters ends one paragraph, so blank lines give no empty
      ' paragraphs. A break at the very start still adds one empty paragraph, because the flag
      ' starts False.
      If myCurrentString = Convert.ToChar(10) Or _
         myCurrentString = Convert.ToChar(13) Then
        If Not previousCheckWasCR Then
          ' Numbered sentence labels are used only for numeric-order reordering when the scramble
          ' level is not whole paragraphs.
          If reorderType = ReorderTypeEnumeration.NumericOrder And scrambleType <> SentenceMixUpLevelEnumeration.Paragraphs Then
            myCurrentParagraph.CreateNumberedSentences()
          Else
            myCurrentParagraph.CreateSentences()
          End If
          myIndex += 1
          myCurrentParagraph.Index = myIndex
          Me.Add(myCurrentParagraph)
          myCurrentParagraph = New RichTextParagraph
          previousCheckWasCR = True
        End If
      Else
        myCurrentParagraph.Characters.Add(myCurrentCharacter)
        previousCheckWasCR = False
      End If
    Next
    ' Closes the last paragraph. If the text ended with a line break, that paragraph was already
    ' added, and no empty one follows.
    If Not previousCheckWasCR Then
      If reorderType = ReorderTypeEnumeration.NumericOrder And scrambleType <> SentenceMixUpLevelEnumeration.Paragraphs Then
        myCurrentParagraph.CreateNumberedSentences()
      Else
        myCurrentParagraph.CreateSentences()
      End If
      myIndex += 1
      myCurrentParagraph.Index = myIndex
      Me.Add(myCurrentParagraph)
    End If
  End Sub

  ''' <summary>
  ''' Recolours key characters, or every character when refreshAll is set, in every paragraph.
  ''' </summary>
  Public Sub RefreshKeyColor(ByVal keyColor As Color, ByVal refreshAll As Boolean)
    For Each _myParagraph As RichTextParagraph In Me
      _myParagraph.RefreshKeyColor(keyColor, refreshAll)
    Next
  End Sub

  ''' <summary>
  ''' Puts a label "P-&lt;Index&gt;" followed by two spaces in front of each paragraph's first
  ''' sentence, for example "P-12  ". Paragraphs with no sentences, or with an empty first sentence,
  ''' are skipped. Each call inserts another label; nothing checks for one already there.
  ''' </summary>
  Public Sub NumberParagraphs(ByVal answerKey As Boolean, ByVal keyColor As Color)
    Dim myCharacter As RichTextCharacter = Nothing
    Dim myFont As Font = Nothing
    Dim myIndexString As String = String.Empty
    For Each myParagraph As RichTextParagraph In Me
      If myParagraph.Sentences.Count = 0 Then
        Continue For
      End If
      If myParagraph.Sentences(0).Characters.Count = 0 Then
        Continue For
      End If
      myFont = myParagraph.Sentences(0).Characters(0).Font
      myCharacter = New RichTextCharacter
      myCharacter.Font = myFont
      myCharacter.Underlined = True
      myCharacter.Text = " "
      myCharacter.KeyCharacter = True
      ' Every piece is inserted at position 0, so the label is built backwards: spaces first, then
      ' digits from last to first, then "-", then "P". Each new piece copies the font of the
      ' current first character, so the whole label uses the font of the sentence's original first
      ' character.
      myParagraph.Sentences(0).Characters.Insert(0, myCharacter)
      myFont = myParagraph.Sentences(0).Characters(0).Font
      myCharacter = New RichTextCharacter
      myCharacter.Font = myFont
      myCharacter.Underlined = True
      myCharacter.Text = " "
      myCharacter.KeyCharacter = True
      myParagraph.Sentences(0).Characters.Insert(0, myCharacter)
      myIndexString = CStr(myParagraph.Index)
      For myOrderIndex As Integer = myIndexString.Length - 1 To 0 Step -1
        myFont = myParagraph.Sentences(0).Characters(0).Font
        myCharacter = New RichTextCharacter
        myCharacter.Font = myFont
        ' Only the digits, the dash and the P get a colour: keyColor for an answer key, otherwise
        ' white. The two spaces keep the default colour of a new character.
        If answerKey Then
          myCharacter.Color = keyColor
        Else
          myCharacter.Color = Color.White
        End If
        myCharacter.Underlined = True
        myCharacter.Text = myIndexString.Substring(myOrderIndex, 1)
        myCharacter.KeyCharacter = True
        myParagraph.Sentences(0).Characters.Insert(0, myCharacter)
      Next
      myFont = myParagraph.Sentences(0).Characters(0).Font
      myCharacter = New RichTextCharacter
      myCharacter.Font = myFont
      If answerKey Then
        myCharacter.Color = keyColor
      Else
        myCharacter.Color = Color.White
      End If
      myCharacter.Underlined = True
      myCharacter.Text = "-"
      myCharacter.KeyCharacter = True
      myParagraph.Sentences(0).Characters.Insert(0, myCharacter)
      myFont = myParagraph.Sentences(0).Characters(0).Font
      myCharacter = New RichTextCharacter
      myCharacter.Font = myFont
      If answerKey Then
        myCharacter.Color = keyColor
      Else
        myCharacter.Color = Color.White
      End If
      myCharacter.Underlined = True
      myCharacter.Text = "P"
      myCharacter.KeyCharacter = True
      myParagraph.Sentences(0).Characters.Insert(0, myCharacter)
    Next
  End Sub

  ''' <summary>
  ''' Same layout as RichTextLineCollection.WriteProperties: a prefix+"ParagraphCollection" element,
  ''' its Properties, and a "Paragraphs" wrapper with one element per paragraph.
  ''' </summary>
  Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter
    Dim myCount As Integer
    If writer IsNot Nothing Then
      writer.WriteStartElement(prefix + "ParagraphCollection", "Schoolhouse Technologies")
      writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
      writer.WriteStartElement("Paragraphs", "Schoolhouse Technologies")
      For Each myParagraph As RichTextParagraph In Me
        myParagraph.WriteProperties(writer)
        myCount += 1
      Next
      writer.WriteEndElement()
      writer.WriteEndElement()
    End If
    Return writer
  End Function

  ''' <summary>
  ''' Reads what WriteProperties wrote, with the same prefix. navigator must be above the collection
  ''' element, and the first match is used. Each paragraph read is added after any existing ones.
  ''' </summary>
  Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)
    If navigator IsNot Nothing Then
      Dim nodes As XPathNodeIterator
      Dim myParagraph As RichTextParagraph
      Dim nodes2 As XPathNodeIterator
      nodes = navigator.SelectDescendants(prefix + "ParagraphCollection", "Schoolhouse Technologies", False)
      nodes.MoveNext()
      Dim myNavigator As XPathNavigator = nodes.Current
      XmlUtilities.ReadProperties(myNavigator, Me, "Properties")
      nodes = myNavigator.SelectChildren("Paragraphs", "Schoolhouse Technologies")
      nodes.MoveNext()
      nodes2 = nodes.Current.SelectChildren(XPathNodeType.Element)
      While nodes2.MoveNext()
        myNavigator = nodes2.Current
        myParagraph = New RichTextParagraph
        myParagraph.ReadProperties(myNavigator)
        Me.Add(myParagraph)
      End While
    End If
  End Sub

  ''' <summary>
  ''' Same wrapper elements as WriteProperties, but with no Properties, and each paragraph is
  ''' written in RTF form.
  ''' </summary>
  Public Function WriteRtf(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter
    Dim myCount As Integer
    If writer IsNot Nothing Then
      writer.WriteStartElement(prefix + "ParagraphCollection", "Schoolhouse Technologies")
      writer.WriteStartElement("Paragraphs", "Schoolhouse Technologies")
      For Each myParagraph As RichTextParagraph In Me
        myParagraph.WriteRtf(writer)
        myCount += 1
      Next
      writer.WriteEndElement()
      writer.WriteEndElement()
    End If
    Return writer
  End Function

  ''' <summary>
  ''' Counterpart of WriteRtf. Each element under Paragraphs becomes a new paragraph whose sentences
  ''' come from RTF. Index is not restored, and paragraphs are appended to any existing items.
  ''' </summary>
  Public Sub ReadRtf(ByVal navigator As XPathNavigator, ByVal prefix As String)
    If navigator IsNot Nothing Then
      Dim nodes As XPathNodeIterator
      Dim myParagraph As RichTextParagraph
      Dim nodes2 As XPathNodeIterator
      nodes = navigator.SelectDescendants(prefix + "ParagraphCollection", "Schoolhouse Technologies", False)
      nodes.MoveNext()
      Dim myNavigator As XPathNavigator = nodes.Current
      nodes = myNavigator.SelectChildren("Paragraphs", "Schoolhouse Technologies")
      nodes.MoveNext()
      nodes2 = nodes.Current.SelectChildren(XPathNodeType.Element)
      While nodes2.MoveNext()
        myNavigator = nodes2.Current
        myParagraph = New RichTextParagraph
        myParagraph.ReadRtf(myNavigator)
        Me.Add(myParagraph)
      End While
    End If
  End Sub

#Region "IDisposable Support"

  Private disposedValue As Boolean

  ''' <summary>
  ''' Disposes each non-null paragraph and then clears the list. Repeated calls do nothing.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        For Each myParagraph As RichTextParagraph In Me
          If myParagraph IsNot Nothing Then
            myParagraph.Dispose()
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

#Region "RichTextSentence"

''' <summary>
''' One sentence: its character objects, the plain text built while it was cut, and conversion to
''' and from RTF.
''' </summary>
<Serializable()> _
Public Class RichTextSentence : Implements IDisposable

  Public ReadOnly Property Characters() As RichTextCharacterCollection
    Get
      Return _characters
    End Get
  End Property
  Private _characters As RichTextCharacterCollection = New RichTextCharacterCollection

  ''' <summary>
  ''' Filled only by the sentence builders. ConvertRtfToCharacters and the labels added by
  ''' NumberParagraphs change Characters without updating it.
  ''' </summary>
  Public Property SentenceString() As String
    Get
      Return _sentenceString
    End Get
    Set(ByVal value As String)
      _sentenceString = value
    End Set
  End Property
  Private _sentenceString As String

  ''' <summary>
  ''' With refreshAll False only characters flagged KeyCharacter are recoloured, such as the labels.
  ''' With True every character is recoloured.
  ''' </summary>
  Public Sub RefreshKeyColor(ByVal keyColor As Color, ByVal refreshAll As Boolean)
    If Not refreshAll Then
      For Each myCharacter As RichTextCharacter In Me.Characters
        If myCharacter.KeyCharacter Then
          myCharacter.Color = keyColor
        End If
      Next
    Else
      For Each myCharacter As RichTextCharacter In Me.Characters
        myCharacter.Color = keyColor
      Next
    End If
  End Sub

  ''' <summary>
  ''' Joins each character's Text in order. For "S","-","1"," ","A" it gives "S-1 A".
  ''' </summary>
  Public Function AcquireText() As String
    Dim myText As String = String.Empty
    For myIndex As Integer = 0 To Me.Characters.Count - 1
      myText = myText & Me.Characters(myIndex).Text
    Next
    Return myText
  End Function

  ''' <summary>
  ''' Fills a RichTextBox with the plain text and then formats it one position at a time from the
  ''' matching character. Colour, vertical offset, font and Underlined are applied, with Underlined
  ''' stored as the protected attribute. The result then goes through
  ''' RichTextUtilities.ConvertMonoRtf.
  ''' </summary>
  Public Function ConvertCharactersToRtf() As String
    Dim myCharacter As RichTextCharacter
    Const baseFontSize As Single = 12.0F
    Dim myRichTextBox As New RichTextBox
    Dim myLastFont As Font = FontUtilities.GetFullStyleSansSerifFont(baseFontSize)
    myRichTextBox.Text = Me.AcquireText
    For myCharacterIndex As Integer = 0 To Me.Characters.Count - 1
      Try
        myCharacter = Me.Characters(myCharacterIndex)
        ' Position i lines up with character i only while each character's Text is exactly one
        ' character long.
        myRichTextBox.Select(myCharacterIndex, 1)
        myRichTextBox.SelectionColor = myCharacter.Color
        myRichTextBox.SelectionCharOffset = myCharacter.SelectionCharOffset
        ' myLastFont is replaced only when the font changes. A clone is still given to each
        ' selection, so the box never holds the character's own Font object.
        If Not myLastFont.Equals(myCharacter.Font) Then
          myLastFont = CType(myCharacter.Font.Clone, Font)
        End If
        myRichTextBox.SelectionFont = CType(myLastFont.Clone, Font)
        ' ConvertRtfToCharacters reads the protected flag back into Underlined, so underlining
        ' survives a round trip.
        myRichTextBox.SelectionProtected = myCharacter.Underlined
      Catch nullEx As NullReferenceException
      End Try
    Next
    Return RichTextUtilities.ConvertMonoRtf(myRichTextBox.Rtf, myRichTextBox.Text)
  End Function

  ''' <summary>
  ''' Rebuilds Characters from RTF, one character per text position: text, offset, font, colour, and
  ''' Underlined taken from the protected flag. A position that raises NullReferenceException is
  ''' skipped, and no character is added for it.
  ''' </summary>
  Public Sub ConvertRtfToCharacters(ByVal rtf As String)
    Dim newRichText As New RichText
    Dim myRichTextBox As New RichTextBox
    Const baseFontSize As Single = 12.0F
    Dim myLastFont As Font = FontUtilities.GetFullStyleSansSerifFont(baseFontSize)
    myRichTextBox.Rtf = rtf
    Me.Characters.Clear()
    ' A sentence holds no line break; Mono reads the closing \par as one.
    For myCharacterIndex As Integer = 0 To myRichTextBox.Text.TrimEnd(ChrW(10)).Length - 1
      Try
        myRichTextBox.Select(myCharacterIndex, 1)
        Dim myCharacter As New RichTextCharacter
        ' Taken from Text: Mono selects nothing at the end of an empty paragraph.
        myCharacter.Text = myRichTextBox.Text.Substring(myCharacterIndex, 1)
        myCharacter.SelectionCharOffset = myRichTextBox.SelectionCharOffset
        ' Same font caching as ConvertCharactersToRtf: each character gets its own clone of the
        ' last font seen.
        If Not myLastFont.Equals(myRichTextBox.SelectionFont) Then
          myLastFont = CType(myRichTextBox.SelectionFont.Clone, Font)
        End If
        myCharacter.Font = CType(myLastFont.Clone, Font)
        myCharacter.Color = myRichTextBox.SelectionColor
        myCharacter.Underlined = myRichTextBox.SelectionProtected
        Me.Characters.Add(myCharacter)
        newRichText.Text = newRichText.Text & myCharacter.Text
      Catch nullEx As NullReferenceException
      End Try
    Next
  End Sub

  ''' <summary>
  ''' Writes a "Sentence" element with this sentence's properties and then its characters.
  ''' </summary>
  Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
    If writer IsNot Nothing Then
      writer.WriteStartElement("Sentence", "Schoolhouse Technologies")
      writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
      writer = Me.Characters.WriteProperties(writer)
      writer.WriteEndElement()
    End If
    Return writer
  End Function

  ''' <summary>
  ''' matchSelf is True, so navigator may already be on the Sentence element. Otherwise the first
  ''' Sentence below it is read.
  ''' </summary>
  Public Sub ReadProperties(ByVal navigator As XPathNavigator)
    Dim nodes As XPathNodeIterator
    If navigator IsNot Nothing Then
      nodes = navigator.SelectDescendants("Sentence", "Schoolhouse Technologies", True)
      nodes.MoveNext()
      Dim myNavigator As XPathNavigator = nodes.Current
      XmlUtilities.ReadProperties(myNavigator, Me, "Properties")
      Me.Characters.ReadProperties(myNavigator)
    End If
  End Sub

  ''' <summary>
  ''' Stores the whole sentence as RTF text in a single "RTFText" child. That child is written
  ''' without the namespace used for the Sentence element.
  ''' </summary>
  Public Function WriteRtf(ByVal writer As XmlTextWriter) As XmlTextWriter
    If writer IsNot Nothing Then
      Dim myRtf As String = Me.ConvertCharactersToRtf
      writer.WriteStartElement("Sentence", "Schoolhouse Technologies")
      writer.WriteElementString("RTFText", myRtf)
      writer.WriteEndElement()
    End If
    Return writer
  End Function

  ''' <summary>
  ''' Searches the element children of the first Sentence for RTFText; if there are several, the
  ''' last one is used. With no RTFText the empty string is converted and Characters is left empty.
  ''' </summary>
  Public Sub ReadRtf(ByVal navigator As XPathNavigator)
    Dim nodes As XPathNodeIterator
    Dim nodes2 As XPathNodeIterator
    If navigator IsNot Nothing Then
      Dim myRtf As String = String.Empty
      nodes = navigator.SelectDescendants("Sentence", "Schoolhouse Technologies", True)
      nodes.MoveNext()
      nodes2 = nodes.Current.SelectChildren(XPathNodeType.Element)
      While nodes2.MoveNext()
        Select Case nodes2.Current.Name
          Case "RTFText"
            myRtf = nodes2.Current.Value
        End Select
      End While
      Me.ConvertRtfToCharacters(myRtf)
    End If
  End Sub

#Region "IDisposable Support"

  Private disposedValue As Boolean

  ''' <summary>
  ''' Disposes the character collection once. Label characters exist only here, while other
  ''' characters are shared with the paragraph's Characters.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        If _characters IsNot Nothing Then
          _characters.Dispose()
        End If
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
