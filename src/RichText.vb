' Holds formatted text as a list of per-character records (text, font, color, baseline offset)
' next to a plain Text string, and converts those records to and from RTF through a scratch
' RichTextBox. ConvertCharactersToRtf and ConvertRtfToCharacters walk the box one position at a
' time, selecting each character and copying formatting between the selection and the record at
' the same index. The editing methods work on ranges of records by index; RemoveText and
' ReplaceText also edit Text, and ChangeColor and SelectText take their bounds from Text. Two XML
' forms exist: WriteProperties/ReadProperties store every record, while WriteRtf/ReadRtf store one
' RTF string; each pair must be given the same prefix. Dispose releases the records and, through
' them, their fonts.
Option Explicit On
Option Strict Off

Imports System.Xml
Imports System.Xml.XPath

<Serializable()> _
Public Class RichText
    Implements IDisposable

#Region "Declarations"

    ''' <summary>
    ''' Records in text order, one per character; every editing and conversion method addresses a
    ''' record by the same index as its character's position in the text. The collection is disposed
    ''' together with this object.
    ''' </summary>
    Private _characters As New RichTextCharacterCollection
    ''' <summary>
    ''' Plain text kept apart from Characters. RemoveText and ReplaceText edit both, ChangeColor and
    ''' SelectText check bounds against this string, and ConvertRtfToCharacters does not assign it,
    ''' so it can differ from what AcquireText returns.
    ''' </summary>
    Private _text As String = String.Empty
    Private disposedValue As Boolean ' To detect redundant calls

#End Region

#Region "Constructors"

    Public Sub New()

    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Characters() As RichTextCharacterCollection
        Get
            Return _characters
        End Get
    End Property

    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal Value As String)
            _text = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Concatenates each record's Text in index order, so the result reflects the formatted records
    ''' rather than the Text property; an empty collection gives an empty string.
    ''' </summary>
    Public Function AcquireText() As String

        Dim text As String = String.Empty

        For i As Integer = 0 To Characters.Count - 1
            text += Characters(i).Text
        Next

        Return text

    End Function

    ''' <summary>
    ''' Puts AcquireText into a scratch RichTextBox, then for each index k selects the one character
    ''' at k and copies that record's color, baseline offset and font onto the selection. This
    ''' relies on each record holding exactly one character, so that box position k matches record
    ''' k.
    ''' </summary>
    Public Function ConvertCharactersToRtf() As String

        Dim temp As New RichTextBox
        Dim character As RichTextCharacter

        ' Starts as a 12-point sans-serif font and is replaced by a clone only when a record's
        ' font differs. A fresh clone is assigned to each selection, so the box never holds a
        ' record's own Font object.
        Dim selectionFont As System.Drawing.Font = FontUtilities.GetFullStyleSansSerifFont(12.0F)

        temp.Text = Me.AcquireText

        For k = 0 To Me.Characters.Count - 1

            ' A record with no Font makes Clone throw NullReferenceException, which is swallowed.
            ' Its color and offset are already applied, and the box keeps whatever font it had at
            ' that position.
            Try

                character = Characters(k)
                temp.Select(k, 1)
                temp.SelectionColor = character.Color
                temp.SelectionCharOffset = character.SelectionCharOffset

                If Not selectionFont.Equals(character.Font) Then
                    selectionFont = DirectCast(character.Font.Clone, System.Drawing.Font)
                End If

                temp.SelectionFont = DirectCast(selectionFont.Clone, System.Drawing.Font)

            Catch ex As System.NullReferenceException

            End Try

        Next

        ' The box's RTF and its plain text both go through RichTextUtilities.ConvertMonoRtf, and
        ' that result is returned instead of the raw RTF.
        Return RichTextUtilities.ConvertMonoRtf(temp.Rtf, temp.Text)

    End Function

    ''' <summary>
    ''' Reverse of ConvertCharactersToRtf: loads the RTF into a scratch box, clears Characters, and
    ''' creates one record per character of the box's text, taking the selection's offset, font and
    ''' color at that position. Text is not assigned here.
    ''' </summary>
    Public Sub ConvertRtfToCharacters(ByVal rtf As String)

        Dim temp As New RichTextBox
        Dim validator As New RichText

        Dim character As RichTextCharacter

        Dim selectionFont As System.Drawing.Font = FontUtilities.GetFullStyleSansSerifFont(12.0F)

        ' Characters is cleared only after the box has accepted the RTF, so RTF that the box
        ' rejects with an exception leaves the old records in place.
        temp.Rtf = rtf
        Characters.Clear()

        For k = 0 To temp.Text.Length - 1

            ' If the selection reports no font, Clone throws NullReferenceException before Add.
            ' That position then gets no record, and every later record moves down one index
            ' relative to the box text.
            Try

                temp.Select(k, 1)

                character = New RichTextCharacter
                ' Taken from Text: Mono selects nothing at the end of an empty paragraph.
                character.Text = temp.Text.Substring(k, 1)
                character.SelectionCharOffset = temp.SelectionCharOffset

                If Not selectionFont.Equals(temp.SelectionFont) Then
                    selectionFont = DirectCast(temp.SelectionFont.Clone, System.Drawing.Font)
                End If

                ' Each record gets its own clone, so disposing one record's font cannot affect
                ' another record or the scratch box.
                character.Font = DirectCast(selectionFont.Clone, System.Drawing.Font)
                character.Color = temp.SelectionColor
                Characters.Add(character)
                validator.Text += character.Text

            Catch ex As System.NullReferenceException

            End Try

        Next

    End Sub

    ''' <summary>
    ''' Recolors records start through start + length - 1, with bounds checked against Text rather
    ''' than the record count. Example: start 3, length 2 recolors records 3 and 4, which needs Text
    ''' of at least 5 characters; otherwise nothing changes.
    ''' </summary>
    Public Sub ChangeColor(ByVal start As Integer, ByVal length As Integer, ByVal newColor As System.Drawing.Color)

        If Me.Text.Length < start + length Then Return

        For i As Integer = start To start + length - 1
            Me.Characters(i).Color = newColor
        Next

    End Sub

    ''' <summary>
    ''' Replaces the color on every record whose Color equals previousColor. System.Drawing.Color
    ''' equality also compares whether a color is named, so a named color does not match the same
    ''' ARGB value built another way.
    ''' </summary>
    Public Sub ChangeKeyColor(ByVal previousColor As System.Drawing.Color, ByVal newColor As System.Drawing.Color)

        For i As Integer = 0 To Me.Characters.Count - 1
            If Me.Characters(i).Color = previousColor Then
                Me.Characters(i).Color = newColor
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reads from Text only. Example: with Text "hello", SelectText(3, 2) gives "lo", and
    ''' SelectText(4, 2) gives an empty string because 4 + 2 exceeds 5.
    ''' </summary>
    Public Function SelectText(ByVal start As Integer, ByVal length As Integer) As String

        If Me.Text.Length < start + length Then Return String.Empty

        Return Me.Text.Substring(start, length)

    End Function

    ''' <summary>
    ''' Removes the range from both Text and Characters, with bounds checked against the record
    ''' count. Records are removed from the highest index down so that the lower indexes still to be
    ''' removed do not shift: start 1, length 3 removes records 3, 2 and then 1.
    ''' </summary>
    Public Sub RemoveText(ByVal selectionStart As Integer, ByVal selectionLength As Integer)

        If Me.Characters.Count < selectionStart + selectionLength Then Exit Sub
        Me.Text = Me.Text.Remove(selectionStart, selectionLength)
        For i As Integer = (selectionStart + selectionLength - 1) To selectionStart Step -1
            Me.Characters.RemoveAt(i)
        Next

    End Sub

    ''' <summary>
    ''' With an equal-length replacement, each character keeps its formatting and only its Text
    ''' changes. With a shorter one, the first replacementText.Length characters are relabelled
    ''' and the rest are removed. Example: start 2, length 4, "ab" relabels 2 and 3, then
    ''' removes 5 and 4. With a longer one, the characters past the selection are inserted as
    ''' copies of the character before them.
    ''' </summary>
    Public Sub ReplaceText(ByVal selectionStart As Integer, ByVal selectionLength As Integer, ByVal replacementText As String)

        If Me.Characters.Count < selectionStart + selectionLength Then Exit Sub
        ' Text is rewritten by StringUtilities.ReplaceSectionOfString before the records are
        ' adjusted; the branches below change only Characters.
        Text = StringUtilities.ReplaceSectionOfString(Text, selectionStart, selectionLength, replacementText)
        Dim characterIndex As Integer
        If selectionLength = replacementText.Length Then
            For characterIndex = selectionStart To selectionStart + selectionLength - 1
                Characters(characterIndex).Text = replacementText.Substring(characterIndex - selectionStart, 1)
            Next
        ElseIf selectionLength > replacementText.Length Then
            For characterIndex = selectionStart To selectionStart + replacementText.Length - 1
                Characters(characterIndex).Text = replacementText.Substring(characterIndex - selectionStart, 1)
            Next
            Dim sectionIndex As Integer
            ' characterIndex keeps the value left by the loop above, which is selectionStart +
            ' replacementText.Length. With an empty replacement that loop never runs and
            ' characterIndex stays at selectionStart, so every record in the selection is removed.
            For sectionIndex = selectionStart + selectionLength - 1 To characterIndex Step -1
                Characters.RemoveAt(sectionIndex)
            Next
        Else
            ' Each position past the original selection first gets a copy of the record just
            ' before it and is then relabelled. Example: start 0, length 1, "abc": record 0
            ' becomes "a", a copy of record 0 is inserted at 1 and becomes "b", and a copy of that
            ' is inserted at 2 and becomes "c".
            For characterIndex = selectionStart To selectionStart + replacementText.Length - 1
                If characterIndex >= selectionStart + selectionLength Then
                    Characters.Insert(characterIndex, CType(Utilities.DeepClone(Characters(characterIndex - 1)), RichTextCharacter))
                End If
                Characters(characterIndex).Text = replacementText.Substring(characterIndex - selectionStart, 1)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Changes only records whose Emphasis is set: each gets emphasisColor and a clone of the
    ''' emphasis form of its font, built by FontUtilities.GetEmphasisFont.
    ''' </summary>
    Public Sub AddEmphasis(ByVal emphasisColor As System.Drawing.Color)

        Dim character As RichTextCharacter
        Dim emphasisStyleFont As System.Drawing.Font = FontUtilities.GetFullStyleSansSerifFont(12.0F)
        emphasisStyleFont = FontUtilities.GetEmphasisFont(emphasisStyleFont)
        character = Nothing

        For index As Integer = 0 To Characters.Count - 1

            character = Characters(index)

            If character.Emphasis = True Then

                ' The current emphasis font is reused only when the record's font already equals
                ' it, for example when emphasis is applied a second time. Otherwise the emphasis
                ' font is rebuilt from the record's own font.
                If Not emphasisStyleFont.Equals(character.Font) Then
                    emphasisStyleFont = FontUtilities.GetEmphasisFont(character.Font)
                End If

                character.Font = DirectCast(emphasisStyleFont.Clone, System.Drawing.Font)
                character.Color = emphasisColor

            End If

        Next

    End Sub

#Region "XML"

    ''' <summary>
    ''' Writes prefix &amp; "RichText" in the "ValriTec" namespace, holding Properties then
    ''' CharacterCollection. ReadProperties must be given the same prefix.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter

        ' With no writer, nothing is written and Nothing is returned.
        If Not writer Is Nothing Then

            '<RichText>
            writer.WriteStartElement(prefix & "RichText", "ValriTec")

            '<Properties>
            '</Properties>
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            '<Characters>
            writer = Characters.WriteProperties(writer)

            '</RichText>
            writer.WriteEndElement()

        End If

        Return writer

    End Function

    ''' <summary>
    ''' Finds the first element named prefix &amp; "RichText" in the fixed namespace, the
    ''' navigator's own node included, reads its Properties through XmlUtilities, and then reads the
    ''' character collection beneath it. The collection appends, so any records already present stay
    ''' ahead of the ones read.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)

        If Not navigator Is Nothing Then

            '<RichText>

            '<Properties>
            Dim iterator As XPathNodeIterator = _
                navigator.SelectDescendants(prefix & "RichText", "ValriTec", True)
            iterator.MoveNext()
            Dim node As XPathNavigator = iterator.Current
            XmlUtilities.ReadProperties(node, Me, "Properties")

            '<Characters>
            Characters.ReadProperties(node)

        End If

    End Sub

    ''' <summary>
    ''' Alternative to WriteProperties that stores only the RTF from ConvertCharactersToRtf inside
    ''' an RTFText child. Only text, color, baseline offset and font are kept this way; the other
    ''' record fields are not written.
    ''' </summary>
    Public Function WriteRtf(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter

        If Not writer Is Nothing Then

            Dim rtfText As String = ConvertCharactersToRtf()

            '<RichText>
            writer.WriteStartElement(prefix & "RichText", "ValriTec")
            '<RTFText>
            writer.WriteElementString("RTFText", rtfText)
            '</RichText>
            writer.WriteEndElement()

        End If

        Return writer

    End Function

    ''' <summary>
    ''' Counterpart of WriteRtf: takes the first matching element, scans its element children, keeps
    ''' the value of the last one named RTFText, and rebuilds Characters from it. Without an RTFText
    ''' child, ConvertRtfToCharacters is passed an empty string.
    ''' </summary>
    Public Sub ReadRtf(ByVal navigator As XPathNavigator, ByVal prefix As String)

        If Not navigator Is Nothing Then

            Dim rtfText As String = String.Empty

            '<RichText>
            Dim iterator As XPathNodeIterator = _
                navigator.SelectDescendants(prefix & "RichText", "ValriTec", True)
            iterator.MoveNext()

            '<RTFText>
            Dim childIterator As XPathNodeIterator = _
                iterator.Current.SelectChildren(XPathNodeType.Element)
            While childIterator.MoveNext
                Select Case childIterator.Current.Name
                    Case "RTFText"
                        rtfText = childIterator.Current.Value
                End Select
            End While

            ConvertRtfToCharacters(rtfText)

        End If

    End Sub

#End Region

#End Region

#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes any later call do nothing. Disposing the collection disposes every
        ' record and its font.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _characters Is Nothing Then
                    _characters.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
