Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports ZallaLor.VocabularyWF4.MyCollections

''' <summary>
''' Turns the RTF of a text activity into RichText characters and lays them out in lines, and a few
''' edits made directly on RTF strings.
''' </summary>
Public Module RichTextUtilities

  ''' <summary>
  ''' Default RTF tab stops fall every half inch; layout units are hundredths of an inch.
  ''' </summary>
  Private Const TabStopWidth As Integer = 50

  ''' <summary>
  ''' One RichTextCharacter per character of the text, with its font and colour, and Text set to
  ''' the plain text. Text that is not RTF is taken as plain text in the default worksheet font.
  ''' </summary>
  Public Function ProcessText(ByVal text As String) As RichText
    Dim myRichText As New RichText
    If text Is Nothing OrElse Not text.StartsWith("{\rtf", StringComparison.Ordinal) Then
      text = ConvertPlaintextToRichText(text)
    End If
    myRichText.ConvertRtfToCharacters(text)
    myRichText.Text = myRichText.AcquireText
    Return myRichText
  End Function

  Public Function ConvertPlaintextToRichText(ByVal text As String) As String
    Using myRichTextBox As New RichTextBox
      myRichTextBox.Font = FontUtilities.GetDefaultWorksheetFont(12.0F)
      myRichTextBox.Text = text
      Return myRichTextBox.Rtf
    End Using
  End Function

  ''' <summary>
  ''' Breaks the characters into lines no wider than width, wrapping between words. Character Left
  ''' is relative to the line, and each line is as high as its tallest font; callers set each
  ''' line's Left and Top. Every character but other control characters is put on a line, in text
  ''' order: spaces stay at the end of the line they follow and a line break ends its line, so
  ''' callers can walk the lines in step with the text (the cryptogram key does). With
  ''' useKerning, kerning is added after every character. A word longer than a line is split.
  ''' </summary>
  Public Function GetRichTextLines(ByVal richText As RichText, ByVal width As Single, ByVal useKerning As Boolean, ByVal kerning As Integer) As RichTextLineCollection
    Dim lines As New RichTextLineCollection
    Dim line As New RichTextLine
    Dim word As New List(Of RichTextCharacter)
    Dim wordWidth As Integer
    Dim lineRight As Integer
    Dim spacing As Integer = 0
    If useKerning Then spacing = kerning

    For Each myCharacter As RichTextCharacter In richText.Characters
      Select Case AscW(myCharacter.Text)
        Case 10, 13
          lineRight = PlaceWord(word, wordWidth, line, lines, lineRight, width, spacing)
          myCharacter.Width = 0
          AddToLine(myCharacter, line, lineRight, spacing)
          line = CloseLine(line, lines, width)
          lineRight = 0
        Case 9, 32
          lineRight = PlaceWord(word, wordWidth, line, lines, lineRight, width, spacing)
          If AscW(myCharacter.Text) = 9 Then
            myCharacter.Width = GetWidthToNextTabStop(lineRight, width)
          Else
            myCharacter.Width = MeasureCharacter("T", myCharacter.Font)
          End If
          lineRight = AddToLine(myCharacter, line, lineRight, spacing)
        Case Is < 32
          ' Other control characters take no room and are not drawn.
        Case Else
          myCharacter.Width = MeasureCharacter(myCharacter.Text, myCharacter.Font)
          word.Add(myCharacter)
          wordWidth += myCharacter.Width + spacing
      End Select
    Next
    lineRight = PlaceWord(word, wordWidth, line, lines, lineRight, width, spacing)
    If line.Characters.Count > 0 Then
      CloseLine(line, lines, width)
    End If
    Return lines
  End Function

  ''' <summary>
  ''' Puts the pending word on the line, or on a new line when it does not fit. Returns the new
  ''' right edge of the line.
  ''' </summary>
  Private Function PlaceWord(ByVal word As List(Of RichTextCharacter), ByRef wordWidth As Integer, ByRef line As RichTextLine, _
                             ByVal lines As RichTextLineCollection, ByVal lineRight As Integer, ByVal width As Single, ByVal spacing As Integer) As Integer
    If word.Count = 0 Then Return lineRight
    If lineRight + wordWidth - spacing > width AndAlso line.Characters.Count > 0 Then
      line = CloseLine(line, lines, width)
      lineRight = 0
    End If
    For Each myCharacter As RichTextCharacter In word
      If lineRight + myCharacter.Width > width AndAlso line.Characters.Count > 0 Then
        line = CloseLine(line, lines, width)
        lineRight = 0
      End If
      lineRight = AddToLine(myCharacter, line, lineRight, spacing)
    Next
    word.Clear()
    wordWidth = 0
    Return lineRight
  End Function

  Private Function AddToLine(ByVal character As RichTextCharacter, ByVal line As RichTextLine, ByVal lineRight As Integer, ByVal spacing As Integer) As Integer
    character.Left = lineRight
    character.LineCharacterIndex = line.Characters.Count
    line.Characters.Add(character)
    line.Height = Math.Max(line.Height, character.Font.Height)
    Return lineRight + character.Width + spacing
  End Function

  Private Function CloseLine(ByVal line As RichTextLine, ByVal lines As RichTextLineCollection, ByVal width As Single) As RichTextLine
    line.Width = CInt(width)
    lines.Add(line)
    Return New RichTextLine
  End Function

  ''' <summary>
  ''' Measured width plus 3 percent, the rule used wherever text characters are laid out.
  ''' </summary>
  Private Function MeasureCharacter(ByVal text As String, ByVal font As Font) As Integer
    Return CInt(StringUtilities.GetStringWidthExactSize(text, font).Width * 1.03)
  End Function

  ''' <summary>
  ''' The width of a tab at position: up to the next half-inch stop, or to width when that stop
  ''' lies beyond it.
  ''' </summary>
  Public Function GetWidthToNextTabStop(ByVal position As Integer, ByVal width As Single) As Integer
    Dim nextStop As Integer = (position \ TabStopWidth + 1) * TabStopWidth
    If nextStop > width Then nextStop = CInt(width)
    Return nextStop - position
  End Function

  ''' <summary>
  ''' The paragraphs in the order randomIndexes gives: item k of the result is
  ''' paragraphs(randomIndexes(k)). The paragraphs keep their Index.
  ''' </summary>
  Public Function ScrambleParagraphs(ByVal paragraphs As RichTextParagraphCollection, ByVal randomIndexes As TCollection(Of Integer)) As RichTextParagraphCollection
    Dim myParagraphs As New RichTextParagraphCollection
    For myIndex As Integer = 0 To randomIndexes.Count - 1
      myParagraphs.Add(paragraphs(randomIndexes(myIndex)))
    Next
    Return myParagraphs
  End Function

  ''' <summary>
  ''' Removes embedded objects and pictures (the {\object}, {\pict}, {\*\shppict} and {\nonshppict}
  ''' groups) and keeps the rest of the RTF as it is.
  ''' </summary>
  Public Function RemoveRtfObjects(ByVal rtf As String) As String
    Dim result As New StringBuilder(rtf.Length)
    Dim myIndex As Integer = 0
    While myIndex < rtf.Length
      If rtf(myIndex) = "\"c AndAlso myIndex + 1 < rtf.Length Then
        result.Append(rtf, myIndex, 2)
        myIndex += 2
      ElseIf rtf(myIndex) = "{"c AndAlso Regex.IsMatch(rtf.Substring(myIndex, Math.Min(16, rtf.Length - myIndex)), "^\{\s*(\\\*\s*)?\\(object|pict|shppict|nonshppict)(?![a-z])") Then
        myIndex = SkipGroup(rtf, myIndex)
      Else
        result.Append(rtf(myIndex))
        myIndex += 1
      End If
    End While
    Return result.ToString
  End Function

  ''' <summary>
  ''' Returns the position just after the group that opens at start, skipping escaped braces.
  ''' </summary>
  Private Function SkipGroup(ByVal rtf As String, ByVal start As Integer) As Integer
    Dim depth As Integer = 0
    Dim myIndex As Integer = start
    While myIndex < rtf.Length
      Select Case rtf(myIndex)
        Case "\"c
          myIndex += 1
        Case "{"c
          depth += 1
        Case "}"c
          depth -= 1
          If depth = 0 Then Return myIndex + 1
      End Select
      myIndex += 1
    End While
    Return rtf.Length
  End Function

  ''' <summary>
  ''' Makes the RTF that Mono's RichTextBox writes for text read back as written (other RTF is
  ''' returned as it is). Mono writes a character above 255 as \' and its hex code (\'2022 for a
  ''' bullet), which it reads back as other characters: each such character of text is written as
  ''' \uN? instead. Mono reads the \par it writes at the end as one more line break: it is left out
  ''' when the text ends with a line break. Mono writes a run for every character formatted on its
  ''' own, and reads a run of one character, when more text follows on the line, in the format of
  ''' the run before it: the character formatting words that change nothing are left out, so
  ''' characters formatted alike form one run.
  ''' </summary>
  Public Function ConvertMonoRtf(ByVal rtf As String, ByVal text As String) As String
    Const generator As String = "{\*\generator Mono RichTextBox;}"
    Dim bodyStart As Integer = rtf.IndexOf(generator, StringComparison.Ordinal) + generator.Length
    If bodyStart < generator.Length Then Return rtf
    For Each myCharacter As Char In text.Distinct
      If AscW(myCharacter) > 255 Then
        rtf = rtf.Replace("\'" & Hex(AscW(myCharacter)), "\u" & Convert.ToInt16(Hex(AscW(myCharacter)), 16) & "?")
      End If
    Next
    If text.EndsWith(vbLf, StringComparison.Ordinal) Then rtf = Regex.Replace(rtf, "\\par\s*\}\s*$", "}")
    Dim body As String = rtf.Substring(bodyStart)
    Dim current As New Dictionary(Of String, String)
    Return rtf.Substring(0, bodyStart) & Regex.Replace(body, "(\\(f|fs|b|i|ulnone|ul|strike|cf|up|dn|protect)(?![a-z])(-?\d+)? ?)+", _
      Function(words As Match)
        Dim changed As New Dictionary(Of String, String)
        For Each word As Capture In words.Groups(1).Captures
          changed(Regex.Match(word.Value, "^\\(ul|[a-z]+)").Groups(1).Value) = word.Value.TrimEnd
        Next
        Dim result As New StringBuilder
        For Each family As String In changed.Keys
          If Not current.ContainsKey(family) OrElse current(family) <> changed(family) Then result.Append(changed(family))
          current(family) = changed(family)
        Next
        ' A control word just before the words still needs its delimiter.
        If result.Length = 0 AndAlso Not Regex.IsMatch(body.Substring(Math.Max(0, words.Index - 40), Math.Min(40, words.Index)), "\\[a-z]+-?\d*\z") Then Return String.Empty
        Return result.Append(" ").ToString
      End Function)
  End Function

  ''' <summary>
  ''' Recolours the answer key: the colour table entry of previousColor is changed to newColor, so
  ''' all text drawn in the old key colour takes the new one.
  ''' </summary>
  Public Function ChangeKeyColor(ByVal rtf As String, ByVal previousColor As Color, ByVal newColor As Color) As String
    Dim tableStart As Integer = rtf.IndexOf("{\colortbl", StringComparison.Ordinal)
    If tableStart < 0 Then Return rtf
    Dim tableEnd As Integer = rtf.IndexOf("}"c, tableStart)
    Dim colorTable As String = rtf.Substring(tableStart, tableEnd - tableStart)
    Dim previousEntry As String = String.Format(CultureInfo.InvariantCulture, "\red{0}\green{1}\blue{2};", previousColor.R, previousColor.G, previousColor.B)
    Dim newEntry As String = String.Format(CultureInfo.InvariantCulture, "\red{0}\green{1}\blue{2};", newColor.R, newColor.G, newColor.B)
    colorTable = Regex.Replace(colorTable, "\\red(\d+)\s*\\green(\d+)\s*\\blue(\d+)\s*;", _
      Function(entry As Match) If(entry.Value.Replace(" ", String.Empty) = previousEntry, newEntry, entry.Value))
    Return rtf.Substring(0, tableStart) & colorTable & rtf.Substring(tableEnd)
  End Function

End Module
