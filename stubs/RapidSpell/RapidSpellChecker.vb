' Stand-in for the Keyoti.RapidSpell library, written for this project: the spelling engine.
' A dictionary (.dict) here is a text file of words, one a line; "#" lines are comments and an "@path"
' line reads the word list at that path (Debian's /usr/share/dict lists). With no dictionary file the
' built-in English list is /usr/share/dict/american-english (package wamerican). A user dictionary is a
' text file of words, one a line. Suggestions are the dictionary words nearest by edit distance.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Keyoti.RapidSpell

    ''' <summary>A word found in the checked text; EndPosition is the index just after it.</summary>
    Public Class WordOccurrence
        Private ReadOnly m_Word As String
        Public ReadOnly Property StartPosition As Integer
        Public ReadOnly Property EndPosition As Integer
            Get
                Return StartPosition + m_Word.Length
            End Get
        End Property
        Public Sub New(ByVal word As String, ByVal start As Integer)
            m_Word = word
            StartPosition = start
        End Sub
        Public Function GetWord() As String
            Return m_Word
        End Function
        Public Overrides Function ToString() As String
            Return m_Word
        End Function
    End Class

    ''' <summary>A misspelt word found by RapidSpellChecker.NextBadWord.</summary>
    Public Class BadWord
        Inherits WordOccurrence
        Public Sub New(ByVal word As String, ByVal start As Integer)
            MyBase.New(word, start)
        End Sub
    End Class

    ''' <summary>Words the user added; saved to the file (one word a line) when one is named.</summary>
    Public Class UserDictionary
        Friend ReadOnly Words As New HashSet(Of String)
        Private ReadOnly m_File As String
        Public Sub New(ByVal fileName As String)
            m_File = fileName
            If Not String.IsNullOrEmpty(fileName) AndAlso File.Exists(fileName) Then
                For Each line As String In File.ReadAllLines(fileName)
                    If line.Trim.Length > 0 Then Words.Add(line.Trim)
                Next
            End If
        End Sub
        Public Sub AddWord(ByVal word As String)
            If Words.Add(word) AndAlso Not String.IsNullOrEmpty(m_File) Then
                File.AppendAllText(m_File, word & Environment.NewLine)
            End If
        End Sub
    End Class

    ''' <summary>A loaded dictionary, shared by every checker that names the same file.</summary>
    Friend Class WordList
        Friend Const BuiltIn As String = "/usr/share/dict/american-english"
        Private Shared ReadOnly Loaded As New Dictionary(Of String, WordList)
        Friend ReadOnly Words As New HashSet(Of String)
        Private m_ByLength As Dictionary(Of Integer, List(Of String))

        Friend Shared Function [Get](ByVal dictFilePath As String) As WordList
            Dim key As String = If(String.IsNullOrEmpty(dictFilePath) OrElse Not File.Exists(dictFilePath), BuiltIn, dictFilePath)
            SyncLock Loaded
                Dim list As WordList = Nothing
                If Not Loaded.TryGetValue(key, list) Then
                    list = New WordList
                    If key = BuiltIn Then list.Read(BuiltIn, False) Else list.Read(key, True)
                    Loaded(key) = list
                End If
                Return list
            End SyncLock
        End Function

        Private Sub Read(ByVal fileName As String, ByVal allowIncludes As Boolean)
            If Not File.Exists(fileName) Then Return
            For Each line As String In File.ReadLines(fileName)
                line = line.Trim
                If allowIncludes AndAlso line.StartsWith("@") Then
                    Read(line.Substring(1).Trim, False)
                ElseIf line.Length > 0 AndAlso Not (allowIncludes AndAlso line.StartsWith("#")) Then
                    Words.Add(line)
                End If
            Next
        End Sub

        ''' <summary>Words by length (lower case first, original spelling second) for suggestions.</summary>
        Friend Function ByLength(ByVal length As Integer) As List(Of String)
            SyncLock Words
                If m_ByLength Is Nothing Then
                    m_ByLength = New Dictionary(Of Integer, List(Of String))
                    For Each w As String In Words
                        If Not m_ByLength.ContainsKey(w.Length) Then m_ByLength(w.Length) = New List(Of String)
                        m_ByLength(w.Length).Add(w)
                    Next
                End If
            End SyncLock
            Dim result As List(Of String) = Nothing
            If m_ByLength.TryGetValue(length, result) Then Return result
            Return New List(Of String)
        End Function
    End Class

    ''' <summary>Checks a text word by word against a dictionary, a user dictionary and ignored words.</summary>
    Public Class RapidSpellChecker
        Private Shared ReadOnly WordPattern As New Regex("[\p{L}\p{M}\p{N}]+(?:['’][\p{L}\p{M}]+)*")
        Private Shared ReadOnly AddressPattern As New Regex("\S*(?:@|://|www\.)\S*", RegexOptions.IgnoreCase)
        Private m_Text As String = String.Empty
        Private m_Position As Integer
        Private m_Current As BadWord
        Private ReadOnly m_Ignored As New HashSet(Of String)

        Public Property LanguageParser As LanguageType
        Public Property DictFilePath As String
        Public Property UserDictionary As UserDictionary = New UserDictionary(Nothing)
        Friend Property IgnoreWordsWithDigits As Boolean = True
        Friend Property IgnoreURLsAndEmailAddresses As Boolean = True
        Friend Property SuggestSplitWords As Boolean = True

        Public Sub SetUserDictionary(ByVal fileName As String)
            UserDictionary = New UserDictionary(fileName)
        End Sub

        ''' <summary>Takes the text to check and starts at its beginning.</summary>
        Public Sub Check(ByVal text As String)
            m_Text = If(text, String.Empty)
            m_Position = 0
            m_Current = Nothing
        End Sub

        Public Sub SetPosition(ByVal position As Integer)
            m_Position = position
        End Sub

        ''' <summary>The first misspelt word starting at or after the position, or Nothing.</summary>
        Public Function NextBadWord() As BadWord
            For Each w As WordOccurrence In GetWords(m_Text)
                If w.StartPosition >= m_Position AndAlso Not IsCorrect(w.GetWord) Then
                    m_Current = New BadWord(w.GetWord, w.StartPosition)
                    m_Position = m_Current.EndPosition
                    Return m_Current
                End If
            Next
            m_Current = Nothing
            Return Nothing
        End Function

        Public ReadOnly Property CurrentBadWord As BadWord
            Get
                Return m_Current
            End Get
        End Property

        Public Function FindSuggestions() As ArrayList
            If m_Current Is Nothing Then Throw New NoCurrentBadWordException
            Return FindSuggestions(m_Current.GetWord)
        End Function

        Public Sub IgnoreAll(ByVal word As String)
            m_Ignored.Add(word)
        End Sub

        ''' <summary>The words of a text (URLs, e-mail addresses and words with digits left out).</summary>
        Friend Function GetWords(ByVal text As String) As List(Of WordOccurrence)
            Dim result As New List(Of WordOccurrence)
            Dim skip As New List(Of Match)
            If IgnoreURLsAndEmailAddresses Then skip.AddRange(AddressPattern.Matches(text).Cast(Of Match))
            For Each m As Match In WordPattern.Matches(text)
                If IgnoreWordsWithDigits AndAlso m.Value.Any(AddressOf Char.IsDigit) Then Continue For
                If skip.Any(Function(s) m.Index >= s.Index AndAlso m.Index < s.Index + s.Length) Then Continue For
                result.Add(New WordOccurrence(m.Value, m.Index))
            Next
            Return result
        End Function

        Friend Function IsCorrect(ByVal word As String) As Boolean
            word = word.Replace("’"c, "'"c)
            Return InSet(m_Ignored, word) OrElse InSet(UserDictionary.Words, word) OrElse
                InSet(WordList.Get(DictFilePath).Words, word)
        End Function

        ''' <summary>A word at the start of a sentence or in capitals also matches its lower-case entry.</summary>
        Private Shared Function InSet(ByVal words As HashSet(Of String), ByVal word As String) As Boolean
            If words.Contains(word) Then Return True
            Dim lower As String = word.ToLower(CultureInfo.InvariantCulture)
            Dim cap As String = Capitalise(lower)
            Return (word = cap OrElse word = word.ToUpper(CultureInfo.InvariantCulture)) AndAlso
                (words.Contains(lower) OrElse words.Contains(cap))
        End Function

        Private Shared Function Capitalise(ByVal word As String) As String
            If word.Length = 0 Then Return word
            Return Char.ToUpper(word(0), CultureInfo.InvariantCulture) & word.Substring(1)
        End Function

        ''' <summary>Dictionary words nearest to the word (edit distance), best first, in the word's case.</summary>
        Friend Function FindSuggestions(ByVal word As String) As ArrayList
            Dim lower As String = word.Replace("’"c, "'"c).ToLower(CultureInfo.InvariantCulture)
            Dim maxDistance As Integer = If(lower.Length <= 4, 1, 2)
            Dim found As New List(Of Tuple(Of Integer, String))
            Dim list As WordList = WordList.Get(DictFilePath)
            For length As Integer = lower.Length - maxDistance To lower.Length + maxDistance
                For Each candidate As String In list.ByLength(length)
                    Dim d As Integer = Distance(lower, candidate.ToLower(CultureInfo.InvariantCulture), maxDistance)
                    If d <= maxDistance Then
                        ' Among equal distances the same letters in another order, then the same first
                        ' letter, then a lower-case entry rank first.
                        Dim rank As Integer = d * 8 + If(String.Concat(lower.OrderBy(Function(ch) ch)) = String.Concat(candidate.ToLower(CultureInfo.InvariantCulture).OrderBy(Function(ch) ch)), 0, 4) +
                            If(Char.ToLowerInvariant(candidate(0)) = lower(0), 0, 2) + If(Char.IsUpper(candidate(0)), 1, 0)
                        found.Add(Tuple.Create(rank, candidate))
                    End If
                Next
            Next
            Dim result As New ArrayList
            For Each s As String In found.OrderBy(Function(t) t.Item1).ThenBy(Function(t) t.Item2, StringComparer.Ordinal).Select(Function(t) t.Item2)
                s = MatchCase(word, s)
                If Not result.Contains(s) Then result.Add(s)
                If result.Count = 10 Then Exit For
            Next
            If SuggestSplitWords Then
                For i As Integer = 2 To word.Length - 2
                    If IsCorrect(word.Substring(0, i)) AndAlso IsCorrect(word.Substring(i)) Then result.Add(word.Substring(0, i) & " " & word.Substring(i))
                Next
            End If
            Return result
        End Function

        Private Shared Function MatchCase(ByVal word As String, ByVal suggestion As String) As String
            If word.Length > 1 AndAlso word = word.ToUpper(CultureInfo.InvariantCulture) Then Return suggestion.ToUpper(CultureInfo.InvariantCulture)
            If Char.IsUpper(word(0)) Then Return Capitalise(suggestion)
            Return suggestion
        End Function

        ''' <summary>Edit distance counting a swap of two neighbours as one edit; stops above max.</summary>
        Private Shared Function Distance(ByVal a As String, ByVal b As String, ByVal max As Integer) As Integer
            Dim prev2(b.Length) As Integer, prev(b.Length) As Integer, cur(b.Length) As Integer
            For j As Integer = 0 To b.Length : prev(j) = j : Next
            For i As Integer = 1 To a.Length
                cur(0) = i
                Dim rowMin As Integer = i
                For j As Integer = 1 To b.Length
                    Dim cost As Integer = If(a(i - 1) = b(j - 1), 0, 1)
                    cur(j) = Math.Min(Math.Min(prev(j) + 1, cur(j - 1) + 1), prev(j - 1) + cost)
                    If i > 1 AndAlso j > 1 AndAlso a(i - 1) = b(j - 2) AndAlso a(i - 2) = b(j - 1) Then cur(j) = Math.Min(cur(j), prev2(j - 2) + 1)
                    rowMin = Math.Min(rowMin, cur(j))
                Next
                If rowMin > max Then Return max + 1
                Dim t As Integer() = prev2 : prev2 = prev : prev = cur : cur = t
            Next
            Return prev(b.Length)
        End Function
    End Class

End Namespace
