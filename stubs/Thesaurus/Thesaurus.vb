' Stand-in for the Keyoti.Thesaurus library, written for this project. Meanings and synonyms are read
' from the MyThes thesaurus of Debian's mythes-en-us package (/usr/share/mythes/th_en_US_v2.idx and .dat):
' the .idx gives each word's byte offset in the .dat, where "word|n" is followed by n lines
' "(part of speech)|synonym|synonym|...".
Imports System.ComponentModel
Imports System.IO
Imports System.Text

Namespace Keyoti.Thesaurus.Model

    ''' <summary>One meaning of a word: Value is "[n] meaning", WordType the part of speech.</summary>
    Public Class Term
        Public Property Value As String
        Public Property WordType As String
        Public Property Synonyms As New List(Of String)
    End Class

End Namespace

Namespace Keyoti.Thesaurus.Windows

    Public Class ThesaurusEngine
        Friend Const DataFile As String = "/usr/share/mythes/th_en_US_v2.dat"
        Private Shared s_Index As Dictionary(Of String, Long)

        ''' <summary>The meanings of the word (as written, else in lower case), an empty list when it is not in the thesaurus.</summary>
        Public Function GetMatchingTerms(ByVal word As String) As ArrayList
            Dim result As New ArrayList
            Dim offset As Long
            word = If(word, String.Empty).Trim
            If Not Index().TryGetValue(word, offset) AndAlso Not Index().TryGetValue(word.ToLowerInvariant, offset) Then Return result
            Using data As New FileStream(DataFile, FileMode.Open, FileAccess.Read)
                data.Seek(offset, SeekOrigin.Begin)
                Using reader As New StreamReader(data, Encoding.UTF8)
                    Dim head() As String = reader.ReadLine.Split("|"c)
                    For i As Integer = 1 To CInt(head(1))
                        Dim parts() As String = reader.ReadLine.Split("|"c)
                        Dim t As New Model.Term With {.WordType = parts(0).Trim("("c, ")"c)}
                        For Each s As String In parts.Skip(1)
                            ' "(generic term)" and the like are dropped; antonyms are no synonyms.
                            If s.EndsWith("(antonym)") Then Continue For
                            If s.EndsWith(" term)") Then s = s.Substring(0, s.LastIndexOf(" (", StringComparison.Ordinal))
                            If Not t.Synonyms.Contains(s) Then t.Synonyms.Add(s)
                        Next
                        If t.Synonyms.Count = 0 Then Continue For
                        t.Value = "[" & t.WordType.Substring(0, 1) & "] " & t.Synonyms(0)
                        result.Add(t)
                    Next
                End Using
            End Using
            Return result
        End Function

        Private Shared Function Index() As Dictionary(Of String, Long)
            If s_Index Is Nothing Then
                Dim idx As New Dictionary(Of String, Long)
                Dim idxFile As String = Path.ChangeExtension(DataFile, ".idx")
                If File.Exists(idxFile) Then
                    For Each line As String In File.ReadLines(idxFile, Encoding.UTF8).Skip(2)
                        Dim bar As Integer = line.LastIndexOf("|"c)
                        Dim key As String = line.Substring(0, bar)
                        If bar > 0 AndAlso Not idx.ContainsKey(key) Then idx(key) = CLng(line.Substring(bar + 1))
                    Next
                End If
                s_Index = idx
            End If
            Return s_Index
        End Function
    End Class

    ''' <summary>Looks up synonyms of the word at the caret (or under the last right-click) of TextBoxBase.</summary>
    Public Class Thesaurus
        Inherits Component
        Private m_TextBoxBase As TextBoxBase
        Private m_ClickIndex As Integer = -1

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property ThesaurusEngine As New ThesaurusEngine
        Public Property DialogFormProvider As DefaultDialogFormProvider
        Public Property ThesaurusControlProvider As DefaultThesaurusControlProvider
        Public Property TextBoxBases As TextBoxBase()
        Public Property ThirdPartyTextComponent As Object
        Public Property ThirdPartyTextComponents As Object()

        Public Property TextBoxBase As TextBoxBase
            Get
                Return m_TextBoxBase
            End Get
            Set(ByVal value As TextBoxBase)
                m_TextBoxBase = value
                If value IsNot Nothing Then
                    AddHandler value.MouseDown, Sub(s, e) m_ClickIndex = If(e.Button = MouseButtons.Right, value.GetCharIndexFromPosition(e.Location), -1)
                    AddHandler value.KeyDown, Sub() m_ClickIndex = -1
                End If
            End Set
        End Property

        ''' <summary>One item per synonym of the word; clicking one puts it in place of the word.
        ''' Nothing when there is no word or it has no synonyms.</summary>
        Public Function GetSuggestionToolStripItems() As ToolStripItem()
            Dim box As TextBoxBase = m_TextBoxBase
            If box Is Nothing Then Return Nothing
            Dim text As String = box.Text
            Dim start As Integer = If(m_ClickIndex >= 0, m_ClickIndex, box.SelectionStart)
            start = Math.Min(start, text.Length)
            Dim finish As Integer = start
            While start > 0 AndAlso (Char.IsLetter(text(start - 1)) OrElse text(start - 1) = "'"c)
                start -= 1
            End While
            While finish < text.Length AndAlso (Char.IsLetter(text(finish)) OrElse text(finish) = "'"c)
                finish += 1
            End While
            If finish = start Then Return Nothing
            Dim items As New List(Of ToolStripItem)
            For Each t As Model.Term In ThesaurusEngine.GetMatchingTerms(text.Substring(start, finish - start))
                For Each s As String In t.Synonyms
                    Dim synonym As String = s
                    If items.Any(Function(i) i.Text = synonym) Then Continue For
                    items.Add(New ToolStripMenuItem(synonym, Nothing, Sub()
                                                                          box.Select(start, finish - start)
                                                                          box.SelectedText = synonym
                                                                      End Sub))
                Next
            Next
            Return If(items.Count = 0, Nothing, items.ToArray)
        End Function
    End Class

    Public Class DefaultDialogFormProvider
    End Class

    Public Class DefaultThesaurusControlProvider
    End Class

    ''' <summary>A control that shows the thesaurus (the program's Basic.CustomThesaurusControl).</summary>
    Public Interface IThesaurusControl
        ReadOnly Property ReplaceButton As Button
        ReadOnly Property LookUpButton As Button
        ReadOnly Property CancelButton As Button
        ReadOnly Property PreviousButton As Button
        ReadOnly Property ReplaceTextBox As TextBox
        ReadOnly Property LookUpListComboBox As ComboBox
        ReadOnly Property MeaningsListBox As ListBox
        ReadOnly Property SynonymsListBox As ListBox
        Property Dock As DockStyle
        ReadOnly Property IsDisposed As Boolean
        Property Location As Point
        Property Size As Size
        Property TabIndex As Integer
    End Interface

End Namespace
