''' <summary>
''' Produces plausible misspellings of a single word, either one at a time (GetMisspelling) or as a
''' set of entries that are checked against each other (GetMisspellings). Both build a candidate in
''' stages. The first stage is a fixed whole-word table. Next come the prefix, suffix and
''' inner-pattern rule sets in a random order. Then come letter-level edits: swapping a vowel or
''' consonant, doubling a consonant, or appending an e. Each candidate goes to Utilities.IsBadWord
''' and is rebuilt while it is rejected, for up to 40 passes, after which originalWord is returned.
''' The randomness comes from orderings given by Utilities.GetRandomizedIntegers and from the one
''' Random held by the module.
''' </summary>
Friend Module SpellingUtilities

    ''' <summary>
    ''' One Random shared by GetVowel, GetConsonant and DuplicateConsonant for the life of the
    ''' module. Creating it once means repeated calls keep drawing from one sequence instead of from
    ''' new instances seeded close together.
    ''' </summary>
    Private m_MyRandom As New Random

#Region "Public Methods"

    ''' <summary>
    ''' Returns one misspelling of originalWord, or String.Empty when the word is empty or only
    ''' whitespace. Each pass tries the table, then the pattern rule sets, then the letter-level
    ''' edits when the earlier stage gave nothing or gave the word back unchanged, and finally a
    ''' plain appended e. Nothing here compares the result with earlier calls, so repeated calls can
    ''' return the same string.
    ''' </summary>
    Public Function GetMisspelling(ByVal originalWord As String) As String

        ' Whitespace-only input counts as blank, so "  " returns String.Empty and the rule sets
        ' never see a blank word.
        If originalWord.Trim() = String.Empty Then
            Return String.Empty
        End If

        ' Counts passes of the Do loop. It starts at 0, so the first pass makes it 1 and the cap
        ' test below fires on the fortieth pass.
        Dim numTimes As Integer
        Dim boolBadWord As Boolean
        Dim returnValue As String = String.Empty

        ' Every pass starts again from the unchanged originalWord, so no pass builds on an earlier
        ' rejected candidate; passes differ only because the rule orders and letter choices are
        ' random.
        Do
            'Try to create an error for the random word by first replacing the entire word.                
            returnValue = WordEqualsErrors(originalWord)
            ' The table is deterministic. A listed word such as "the" gets "tha" on every pass,
            ' and the pattern rule sets run only for words the table does not list.
            If returnValue = String.Empty Then
                ' The result is used as an ordering of 0, 1 and 2. The prefix, suffix and
                ' inner-pattern rule sets are therefore tried in a fresh random order on each
                ' pass, and the first that yields text wins.
                Dim alphabet As MyCollections.TCollection(Of Integer) = Utilities.GetRandomizedIntegers(3)
                For j As Integer = 0 To alphabet.Count - 1
                    Select Case alphabet(j)
                        Case 0
                            returnValue = WordStartsWithErrors(originalWord)
                        Case 1
                            returnValue = WordEndsWithErrors(originalWord)
                        Case 2
                            returnValue = WordContainsErrors(originalWord)
                    End Select
                    ' A rule set returns String.Empty when none of its rules apply, so the search
                    ' continues only while nothing matched. A non-empty result equal to the word
                    ' itself still ends this loop. That happens when a case-insensitive prefix or
                    ' suffix test passes but the case-sensitive Replace finds nothing. The check
                    ' below then sends that result on to the letter-level edits.
                    If returnValue <> String.Empty Then
                        Exit For
                    End If
                Next j
            End If

            'If none of the functions returned a string, try to switch a vowel or consonant, or add a letter, or double a letter.
            If returnValue = String.Empty Or returnValue = originalWord Then
                ' Runs when no pattern rule matched and also when a rule returned the word
                ' unchanged. The values 0 to 3 again act as a random order, this time over the
                ' four letter-level edits. An edit that yields String.Empty, such as
                ' DuplicateConsonant on a word with no qualifying inner consonant, lets the next
                ' edit be tried.
                Dim alphabet As MyCollections.TCollection(Of Integer) = Utilities.GetRandomizedIntegers(4)
                For j As Integer = 0 To alphabet.Count - 1
                    Select Case alphabet(j)
                        Case 0
                            returnValue = SwitchVowel(originalWord)
                        Case 1
                            returnValue = SwitchConsonant(originalWord)
                        Case 2
                            returnValue = DuplicateConsonant(originalWord)
                        Case 3
                            ' Appends an e whose case follows the last character: "CAT" becomes
                            ' "CATE" and "cat" becomes "cate".
                            If originalWord.Trim.Length > 0 Then
                                If Utilities.IsUppercase(originalWord.Substring(originalWord.Length - 1)) Then
                                    returnValue = originalWord + "E"
                                Else
                                    returnValue = originalWord + "e"
                                End If
                            Else
                                returnValue = originalWord + "e"
                            End If
                    End Select
                    ' Only an empty result keeps this loop going. A vowel or consonant swap that
                    ' leaves the word unchanged is accepted here as the candidate.
                    If returnValue <> String.Empty Then
                        Exit For
                    End If
                Next j
            End If

            'If none of the functions returned a string, just add a letter at the end of the word
            If returnValue = String.Empty Then
                ' Last resort when both stages left returnValue empty. It uses the same
                ' case-matched append of e as the fourth letter-level edit.
                If originalWord.Trim.Length > 0 Then
                    If Utilities.IsUppercase(originalWord.Substring(originalWord.Length - 1)) Then
                        returnValue = originalWord + "E"
                    Else
                        returnValue = originalWord + "e"
                    End If
                Else
                    returnValue = originalWord + "e"
                End If
            End If

            ' Utilities.IsBadWord decides whether the pass is repeated. A True result sends
            ' control back to the top of the Do loop for a fresh random attempt.
            boolBadWord = Utilities.IsBadWord(returnValue)

            numTimes = numTimes + 1
            ' Caps the work at 40 passes. On the fortieth pass its candidate is discarded and
            ' originalWord is returned, so a caller can receive the correct spelling back. For
            ' example, a table word whose fixed misspelling IsBadWord rejects gets the same
            ' candidate on every pass. It runs all 40 passes and comes back unchanged.
            If numTimes = 40 Then
                returnValue = originalWord
                Exit Do
            End If
        Loop While boolBadWord

        ' Either the first candidate IsBadWord accepted within 39 passes, or originalWord after
        ' the cap.
        Return returnValue

    End Function

    ''' <summary>
    ''' Returns numberOfMisspellings strings for originalWord, each built like GetMisspelling's.
    ''' Each candidate is also compared with the entries already placed and with the word itself, so
    ''' the set tends to hold distinct wrong spellings. Entries are filled in index order, and each
    ''' is compared only against lower indexes. A count of 0 gives an empty array.
    ''' </summary>
    Public Function GetMisspellings(ByVal originalWord As String, ByVal numberOfMisspellings As Integer) As String()

        ' A VB array bound is the upper index, so numberOfMisspellings - 1 gives exactly
        ' numberOfMisspellings slots. For 3 that is indexes 0 to 2; for 0 the bound is -1, which
        ' makes an empty array, and the For loop below does not run.
        Dim myReturnValue(numberOfMisspellings - 1) As String
        Dim returnValue As String = String.Empty
        ' Marks the current candidate as unusable, either because it equals originalWord or
        ' because it already sits at a lower index. It is declared outside the entry loop, so its
        ' value carries over from one entry into the next.
        Dim duplicateMisspelling As Boolean
        Dim boolBadWord As Boolean
        Dim numTimes As Integer

        For i As Integer = 0 To numberOfMisspellings - 1
            ' Each entry gets its own budget of 40 Do passes.
            numTimes = 0
            ' The whole-word table is consulted once per entry, outside the retry loops. A
            ' table entry that repeats an earlier entry sets the duplicate flag, which forces
            ' regeneration.
            returnValue = WordEqualsErrors(originalWord)
            ' IndexOf with start 0 and count i searches only the entries filled so far. At i = 0
            ' the count is 0 and the result is -1, so the first entry never sets the flag here.
            ' Since the table always gives the same string for a word, the table result is flagged
            ' on every entry after it has been stored once. The pattern and letter edits then
            ' supply the rest.
            If returnValue <> String.Empty AndAlso System.Array.IndexOf(myReturnValue, returnValue, 0, i) >= 0 Then
                duplicateMisspelling = True
            End If

            ' Repeats only while IsBadWord rejects the candidate, ending early at the 40-pass cap
            ' below.
            Do
                ' Up to 26 attempts per Do pass to reach a candidate that is neither empty nor
                ' flagged. An unflagged table result skips both stages on the first attempt and
                ' leaves this loop at once. If all 26 attempts end flagged, the last candidate
                ' still goes on to the IsBadWord check and can be stored.
                For j As Integer = 0 To 25
                    ' A candidate is regenerated only while it is empty or flagged as a
                    ' duplicate. When the Do loop repeats after a bad word, returnValue has
                    ' been cleared, so a new candidate is built.
                    If returnValue = String.Empty OrElse duplicateMisspelling Then
                        'Try to create an error for the random word by first replacing the entire word.                
                        duplicateMisspelling = False
                        ' The flag is cleared once before this loop, not for each rule set. After
                        ' one rule set yields a flagged candidate, the flag stays set even if a
                        ' later set yields a new string, and the letter-level stage below then
                        ' runs. For example, the prefix set might return an existing entry and the
                        ' suffix set a new one. That new string is then overwritten by a
                        ' letter-level edit.
                        Dim alphabet As MyCollections.TCollection(Of Integer) = Utilities.GetRandomizedIntegers(3)
                        For k As Integer = 0 To alphabet.Count - 1
                            Select Case alphabet(k)
                                Case 0
                                    returnValue = WordStartsWithErrors(originalWord)
                                Case 1
                                    returnValue = WordEndsWithErrors(originalWord)
                                Case 2
                                    returnValue = WordContainsErrors(originalWord)
                            End Select
                            If returnValue <> String.Empty Then
                                ' A prefix or suffix test ignores case while Replace does not, so
                                ' "Knife" under the kn rule comes back as "Knife". It is flagged
                                ' like a duplicate so that another rule or edit is tried.
                                If returnValue = originalWord Then
                                    'Misspelling is same as correct spelling, so continue
                                    duplicateMisspelling = True
                                Else
                                    'Test whether misspelling has already been created
                                    For l As Integer = 0 To i - 1
                                        ' Linear scan of the entries stored at indexes 0 to i - 1.
                                        ' For i = 0 the range is empty and no comparison runs.
                                        If returnValue = myReturnValue(l) Then
                                            duplicateMisspelling = True
                                            Exit For
                                        End If
                                    Next l
                                End If
                                ' Stops at the first usable candidate. An empty or flagged one
                                ' lets the next rule set in the random order try.
                                If Not duplicateMisspelling Then
                                    Exit For
                                End If
                            End If
                        Next k
                    End If

                    'If none of the functions returned a string, try to switch a vowel or consonant, or add a letter, or double a letter.
                    If returnValue = String.Empty OrElse duplicateMisspelling Then
                        ' Entered when the pattern stage produced nothing or left the flag set.
                        ' The values 0 to 3 order the four letter-level edits at random.
                        Dim alphabet As MyCollections.TCollection(Of Integer) = Utilities.GetRandomizedIntegers(4)
                        For k As Integer = 0 To alphabet.Count - 1
                            ' Cleared for each edit, unlike in the pattern stage, so each edit's
                            ' result is judged on its own and the first usable one ends the loop.
                            duplicateMisspelling = False
                            Select Case alphabet(k)
                                Case 0
                                    returnValue = SwitchVowel(originalWord)
                                Case 1
                                    returnValue = SwitchConsonant(originalWord)
                                Case 2
                                    returnValue = DuplicateConsonant(originalWord)
                                Case 3
                                    ' originalWord must be non-empty here, because
                                    ' Substring(Length - 1) on an empty string throws
                                    ' ArgumentOutOfRangeException. For "Dog" the result is "Doge",
                                    ' and for "DOG" it is "DOGE".
                                    If Utilities.IsUppercase(originalWord.Substring(originalWord.Length - 1)) Then
                                        returnValue = originalWord + "E"
                                    Else
                                        returnValue = originalWord + "e"
                                    End If
                            End Select
                            If returnValue <> String.Empty Then
                                ' A swap edit can return the word unchanged when the chosen
                                ' character is not replaced; that result is flagged like a
                                ' duplicate.
                                If returnValue = originalWord Then
                                    duplicateMisspelling = True
                                Else
                                    ' Same scan over entries 0 to i - 1 as in the pattern stage.
                                    For m As Integer = 0 To i - 1
                                        If returnValue = myReturnValue(m) Then
                                            duplicateMisspelling = True
                                            Exit For
                                        End If
                                    Next m
                                End If
                                If Not duplicateMisspelling Then
                                    Exit For
                                End If
                            End If
                        Next k
                    End If
                    ' Leaves the 26-attempt loop once a candidate is usable. A flagged result
                    ' starts the next attempt with fresh random orders from both stages.
                    If Not duplicateMisspelling Then
                        Exit For
                    End If
                Next j

                'If none of the functions returned a string, just add a letter at the end of the word
                If returnValue = String.Empty Then
                    ' Used only when neither stage produced text. Like the append edit above, it
                    ' needs a non-empty originalWord.
                    If Utilities.IsUppercase(originalWord.Substring(originalWord.Length - 1)) Then
                        returnValue = originalWord + "E"
                    Else
                        returnValue = originalWord + "e"
                    End If
                End If

                ' IsBadWord is the only test that repeats the Do loop; duplicate handling happens
                ' entirely inside the 26-attempt loop.
                boolBadWord = Utilities.IsBadWord(returnValue)
                numTimes = numTimes + 1
                ' On the fortieth pass for this entry, the candidate is replaced by originalWord.
                ' That value is stored even if an earlier entry holds the same string.
                If numTimes = 40 Then
                    returnValue = originalWord
                    Exit Do
                End If
                ' Clearing a rejected candidate makes the next Do pass rebuild it, because the
                ' stages above only run while returnValue is empty or flagged. Without this, the
                ' rejected string would go straight back to the IsBadWord check.
                If boolBadWord Then
                    returnValue = String.Empty
                End If

            Loop While boolBadWord

            ' Stored before the next entry starts, so the duplicate scans and the IndexOf window
            ' for entry i + 1 include it.
            myReturnValue(i) = returnValue

        Next i

        ' Each slot receives an assignment before the loop moves on. A slot holds originalWord
        ' when its entry reached the pass cap.
        Return myReturnValue

    End Function

    ''' <summary>
    ''' Looks up a fixed misspelling for common whole words and returns String.Empty for any word
    ''' not listed. The whole string is matched with no trimming, so " the" finds nothing. Whether
    ''' "The" matches depends on the project's Option Compare setting, which governs Select Case on
    ''' strings. A given input always gives the same output, which is why GetMisspellings flags the
    ''' result after its first use.
    ''' </summary>
    Public Function WordEqualsErrors(ByVal word As String) As String

        Dim returnValue As String = String.Empty
        Dim strWord As String = word

        Select Case strWord
            Case "the"
                returnValue = "tha"
            Case "of"
                returnValue = "off"
            Case "and"
                returnValue = "end"
            ' Some entries map onto each other, such as "a" and "an", "then" and "than", or "and"
            ' and "end". A misspelling produced for one word can therefore be the correct spelling
            ' of another.
            Case "a"
                returnValue = "an"
            Case "to"
                returnValue = "too"
            Case "in"
                returnValue = "inn"
            Case "is"
                returnValue = "iz"
            Case "you"
                returnValue = "yuo"
            Case "that"
                returnValue = "thet"
            Case "it"
                returnValue = "et"
            Case "he"
                returnValue = "hee"
            Case "was"
                returnValue = "waz"
            Case "for"
                returnValue = "fore"
            Case "on"
                returnValue = "one"
            Case "are"
                returnValue = "our"
            Case "as"
                returnValue = "az"
            Case "with"
                returnValue = "wiht"
            Case "his"
                returnValue = "hiz"
            Case "they"
                returnValue = "theiy"
            ' The only capitalized key. It is matched as written, and its result keeps the
            ' capital.
            Case "I"
                returnValue = "Ih"
            Case "at"
                returnValue = "ath"
            Case "be"
                returnValue = "bee"
            Case "this"
                returnValue = "thes"
            Case "have"
                returnValue = "hav"
            Case "from"
                returnValue = "frome"
            Case "or"
                returnValue = "ore"
            Case "one"
                returnValue = "won"
            Case "had"
                returnValue = "hed"
            Case "by"
                returnValue = "buy"
            Case "word"
                returnValue = "werd"
            Case "but"
                returnValue = "butt"
            Case "not"
                returnValue = "knot"
            Case "what"
                returnValue = "wat"
            Case "all"
                returnValue = "al"
            Case "were"
                returnValue = "wur"
            Case "we"
                returnValue = "wee"
            Case "when"
                returnValue = "wen"
            Case "your"
                returnValue = "youre"
            Case "can"
                returnValue = "kan"
            Case "said"
                returnValue = "sade"
            ' Several outputs are correctly spelled words in their own right, such as "their",
            ' "knot", "wood" and "sea".
            Case "there"
                returnValue = "their"
            Case "use"
                returnValue = "uze"
            Case "an"
                returnValue = "a"
            Case "each"
                returnValue = "eech"
            Case "which"
                returnValue = "wich"
            Case "she"
                returnValue = "shee"
            Case "do"
                returnValue = "dew"
            Case "how"
                returnValue = "hou"
            Case "their"
                returnValue = "they're"
            Case "if"
                returnValue = "iff"
            Case "will"
                returnValue = "wil"
            Case "up"
                returnValue = "upp"
            Case "other"
                returnValue = "othre"
            Case "about"
                returnValue = "abowt"
            Case "out"
                returnValue = "owt"
            Case "many"
                returnValue = "meny"
            Case "then"
                returnValue = "than"
            Case "them"
                returnValue = "theme"
            Case "these"
                returnValue = "theis"
            Case "so"
                returnValue = "sow"
            Case "some"
                returnValue = "som"
            Case "her"
                returnValue = "hir"
            Case "would"
                returnValue = "wood"
            Case "make"
                returnValue = "maek"
            Case "like"
                returnValue = "lik"
            Case "him"
                returnValue = "himm"
            Case "into"
                returnValue = "intwo"
            Case "time"
                returnValue = "tim"
            Case "has"
                returnValue = "haz"
            Case "look"
                returnValue = "loke"
            ' Both "to" and "two" map to "too", and "too" maps back to "to", so different inputs
            ' can yield the same misspelling.
            Case "two"
                returnValue = "too"
            Case "more"
                returnValue = "mor"
            Case "write"
                returnValue = "rite"
            Case "go"
                returnValue = "goe"
            Case "see"
                returnValue = "sea"
            Case "number"
                returnValue = "numbre"
            Case "no"
                returnValue = "noe"
            Case "way"
                returnValue = "wai"
            Case "could"
                returnValue = "coud"
            Case "people"
                returnValue = "peopel"
            Case "my"
                returnValue = "mi"
            Case "than"
                returnValue = "then"
            Case "first"
                returnValue = "frst"
            Case "water"
                returnValue = "watre"
            Case "been"
                returnValue = "bene"
            Case "call"
                returnValue = "cull"
            Case "who"
                returnValue = "whoe"
            Case "oil"
                returnValue = "oile"
            ' Some outputs contain an apostrophe ("it's", "they're", "her's"). Each rule set
            ' starts from the original word, so the apostrophe-stripping rule in
            ' WordContainsErrors is never applied to these results.
            Case "its"
                returnValue = "it's"
            Case "now"
                returnValue = "nou"
            Case "find"
                returnValue = "finde"
            Case "long"
                returnValue = "longe"
            Case "down"
                returnValue = "doun"
            Case "day"
                returnValue = "daye"
            Case "did"
                returnValue = "ded"
            Case "get"
                returnValue = "gett"
            Case "come"
                returnValue = "com"
            Case "made"
                returnValue = "maid"
            Case "may"
                returnValue = "mey"
            Case "art"
                returnValue = "ert"
            Case "end"
                returnValue = "and"
            Case "hers"
                returnValue = "her's"
            Case "you're"
                returnValue = "your"
            Case "too"
                returnValue = "to"
        End Select

        ' String.Empty means no entry; the callers test for it before moving on to the pattern
        ' rule sets.
        Return returnValue

    End Function

    ''' <summary>
    ''' Applies one prefix rule out of 57 (cases 0 to 56) and returns the rewritten word, or
    ''' String.Empty when no rule's prefix matches. Rules are tried in the random order from
    ''' GetRandomizedIntegers(57). The first whose StartsWith test passes wins, even if its Replace
    ''' changes nothing. The test ignores case, but String.Replace is ordinal and rewrites every
    ''' occurrence in the word, not only the prefix.
    ''' </summary>
    Public Function WordStartsWithErrors(ByVal word As String) As String

        Dim returnValue As String = String.Empty
        ' Used as an ordering of 0 to 56. The Select Case below has exactly one branch per value.
        Dim alphabet As MyCollections.TCollection(Of Integer) = Utilities.GetRandomizedIntegers(57)

        For i As Integer = 0 To alphabet.Count - 1
            Select Case alphabet(i)
                Case 0
                    ' For "knock" this gives "nock". For "Knock" the test passes but Replace finds
                    ' no lowercase "kn", so the word comes back unchanged yet non-empty and ends
                    ' the search. The callers detect the unchanged word and try other edits.
                    If word.StartsWith("kn", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("kn", "n")
                    End If
                Case 1
                    If word.StartsWith("qu", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("qu", "qw")
                    End If
                Case 2
                    If word.StartsWith("ka", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ka", "ca")
                    End If
                Case 3
                    ' Because Replace acts on every occurrence, "cacao" becomes "kakao" rather
                    ' than "kacao".
                    If word.StartsWith("ca", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ca", "ka")
                    End If
                Case 4
                    If word.StartsWith("co", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("co", "ko")
                    End If
                Case 5
                    If word.StartsWith("ce", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ce", "se")
                    End If
                Case 6
                    If word.StartsWith("se", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("se", "ce")
                    End If
                Case 7
                    If word.StartsWith("cr", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("cr", "kr")
                    End If
                Case 8
                    If word.StartsWith("kr", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("kr", "cr")
                    End If
                Case 9
                    If word.StartsWith("cu", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("cu", "ku")
                    End If
                Case 10
                    ' Overlaps case 9. "curtain" becomes "kurtain" under case 9 or "kertain" here,
                    ' depending on which case comes first in the random order.
                    If word.StartsWith("cur", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("cur", "ker")
                    End If
                Case 11
                    If word.StartsWith("de", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("de", "di")
                    End If
                Case 12
                    If word.StartsWith("di", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("di", "de")
                    End If
                Case 13
                    If word.StartsWith("ea", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ea", "ee")
                    End If
                Case 14
                    If word.StartsWith("ee", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ee", "ea")
                    End If
                Case 15
                    If word.StartsWith("eu", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("eu", "u")
                    End If
                Case 16
                    If word.StartsWith("ex", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ex", "x")
                    End If
                Case 17
                    If word.StartsWith("fa", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("fa", "fe")
                    End If
                Case 18
                    If word.StartsWith("gua", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("gua", "ga")
                    End If
                Case 19
                    If word.StartsWith("hy", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("hy", "hi")
                    End If
                Case 20
                    If word.StartsWith("hi", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("hi", "hy")
                    End If
                Case 21
                    If word.StartsWith("in", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("in", "en")
                    End If
                Case 22
                    If word.StartsWith("en", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("en", "in")
                    End If
                Case 23
                    ' Overlaps case 24. "immense" gives "imense" here, but "emmense" if case 24
                    ' comes first, because Replace("im", "em") hits the first two letters of
                    ' "imm".
                    If word.StartsWith("imm", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("imm", "im")
                    End If
                Case 24
                    If word.StartsWith("im", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("im", "em")
                    End If
                Case 25
                    If word.StartsWith("em", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("em", "im")
                    End If
                Case 26
                    If word.StartsWith("irr", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("irr", "ir")
                    End If
                Case 27
                    If word.StartsWith("ju", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ju", "je")
                    End If
                Case 28
                    If word.StartsWith("ki", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ki", "ke")
                    End If
                Case 29
                    If word.StartsWith("ly", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ly", "li")
                    End If
                Case 30
                    If word.StartsWith("ma", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ma", "me")
                    End If
                Case 31
                    If word.StartsWith("me", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("me", "ma")
                    End If
                Case 32
                    If word.StartsWith("my", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("my", "mi")
                    End If
                Case 33
                    If word.StartsWith("nu", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("nu", "ne")
                    End If
                Case 34
                    If word.StartsWith("ni", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ni", "ny")
                    End If
                Case 35
                    ' With a one-letter prefix, Replace changes every o, so "octopus" becomes
                    ' "actapus".
                    If word.StartsWith("o", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("o", "a")
                    End If
                Case 36
                    If word.StartsWith("pa", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("pa", "pe")
                    End If
                Case 37
                    If word.StartsWith("ps", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ps", "s")
                    End If
                Case 38
                    If word.StartsWith("ry", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ry", "ri")
                    End If
                Case 39
                    If word.StartsWith("re", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("re", "ra")
                    End If
                Case 40
                    If word.StartsWith("sy", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("sy", "si")
                    End If
                Case 41
                    If word.StartsWith("su", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("su", "se")
                    End If
                Case 42
                    If word.StartsWith("si", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("si", "sy")
                    End If
                Case 43
                    If word.StartsWith("ty", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ty", "ti")
                    End If
                Case 44
                    If word.StartsWith("ti", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ti", "ty")
                    End If
                Case 45
                    If word.StartsWith("unn", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("unn", "un")
                    End If
                Case 46
                    ' Inserts a letter instead of removing one: "unsure" becomes "unnsure".
                    If word.StartsWith("uns", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("uns", "unns")
                    End If
                Case 47
                    If word.StartsWith("vi", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("vi", "ve")
                    End If
                Case 48
                    If word.StartsWith("vo", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("vo", "vu")
                    End If
                Case 49
                    If word.StartsWith("vu", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("vu", "vo")
                    End If
                Case 50
                    If word.StartsWith("va", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("va", "ve")
                    End If
                Case 51
                    If word.StartsWith("wh", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("wh", "w")
                    End If
                Case 52
                    If word.StartsWith("we", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("we", "whe")
                    End If
                Case 53
                    If word.StartsWith("wa", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("wa", "wha")
                    End If
                Case 54
                    If word.StartsWith("wi", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("wi", "whi")
                    End If
                Case 55
                    If word.StartsWith("wr", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("wr", "r")
                    End If
                Case 56
                    ' Puts an e before every x in the word, not only the first: "xerox" becomes
                    ' "exeroex".
                    If word.StartsWith("x", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("x", "ex")
                    End If
            End Select
            ' Any non-empty result, whether changed or not, stops the search, so at most one rule
            ' is applied.
            If returnValue <> String.Empty Then
                Exit For
            End If
        Next i

        Return returnValue

    End Function

    ''' <summary>
    ''' Applies one suffix rule out of 118 (cases 0 to 117), working like WordStartsWithErrors. The
    ''' first case in the random order whose EndsWith test passes wins, or String.Empty is returned
    ''' if none match. Many endings have several rules, and some rules appear more than once, so a
    ''' common ending takes more slots in the order. Replace rewrites every occurrence in the word,
    ''' which can change letters well before the ending.
    ''' </summary>
    Public Function WordEndsWithErrors(ByVal word As String) As String

        Dim returnValue As String = String.Empty

        ' Used as an ordering of 0 to 117; each value selects exactly one branch below.
        Dim alphabet As MyCollections.TCollection(Of Integer) = Utilities.GetRandomizedIntegers(118)

        For i As Integer = 0 To alphabet.Count - 1
            Select Case alphabet(i)
                Case 0
                    If word.EndsWith("er", System.StringComparison.OrdinalIgnoreCase) Then
                        ' Every "er" is rewritten, not just the final one, so "referrer" becomes
                        ' "refrrr".
                        returnValue = word.Replace("er", "r")
                    End If
                Case 1
                    If word.EndsWith("er", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("er", "ir")
                    End If
                Case 2
                    If word.EndsWith("ed", System.StringComparison.OrdinalIgnoreCase) Then
                        ' Also hits a leading "ed": "edited" becomes "ditd".
                        returnValue = word.Replace("ed", "d")
                    End If
                Case 3
                    If word.EndsWith("ar", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ar", "er")
                    End If
                Case 4
                    If word.EndsWith("er", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("er", "ar")
                    End If
                Case 5
                    If word.EndsWith("ar", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ar", "ir")
                    End If
                Case 6
                    If word.EndsWith("or", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("or", "er")
                    End If
                Case 7
                    If word.EndsWith("ies", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ies", "ees")
                    End If
                Case 8
                    If word.EndsWith("ies", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ies", "ys")
                    End If
                Case 9
                    If word.EndsWith("ers", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ers", "rs")
                    End If
                Case 10
                    If word.EndsWith("ers", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ers", "irs")
                    End If
                Case 11
                    If word.EndsWith("ers", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ers", "urs")
                    End If
                Case 12
                    If word.EndsWith("ship", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ship", "shp")
                    End If
                Case 13
                    If word.EndsWith("ing", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ing", "eng")
                    End If
                Case 14
                    If word.EndsWith("ing", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ing", "ng")
                    End If
                Case 15
                    If word.EndsWith("'s", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("'s", "s")
                    End If
                Case 16
                    If word.EndsWith("'re", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("'re", "re")
                    End If
                Case 17
                    If word.EndsWith("tion", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("tion", "sion")
                    End If
                Case 18
                    If word.EndsWith("tion", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("tion", "ton")
                    End If
                Case 19
                    If word.EndsWith("sion", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("sion", "tion")
                    End If
                Case 20
                    If word.EndsWith("sions", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("sions", "tions")
                    End If
                Case 21
                    If word.EndsWith("tions", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("tions", "sions")
                    End If
                Case 22
                    If word.EndsWith("le", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("le", "el")
                    End If
                Case 23
                    If word.EndsWith("le", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("le", "l")
                    End If
                Case 24
                    If word.EndsWith("y", System.StringComparison.OrdinalIgnoreCase) Then
                        ' Cases 24 to 26 share the "y" test, and each rewrites every y. Here
                        ' "yearly" becomes "eeearlee".
                        returnValue = word.Replace("y", "ee")
                    End If
                Case 25
                    If word.EndsWith("y", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("y", "e")
                    End If
                Case 26
                    If word.EndsWith("y", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("y", "i")
                    End If
                Case 27
                    If word.EndsWith("e", System.StringComparison.OrdinalIgnoreCase) Then
                        ' Deletes every e in the word, not only the final one, so "sentence"
                        ' becomes "sntnc".
                        returnValue = word.Replace("e", "")
                    End If
                Case 28
                    If word.EndsWith("ss", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ss", "s")
                    End If
                Case 29
                    If word.EndsWith("on", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("on", "en")
                    End If
                Case 30
                    If word.EndsWith("en", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("en", "in")
                    End If
                Case 31
                    If word.EndsWith("en", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("en", "an")
                    End If
                Case 32
                    If word.EndsWith("en", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("en", "on")
                    End If
                Case 33
                    If word.EndsWith("en", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("en", "n")
                    End If
                Case 34
                    If word.EndsWith("nce", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("nce", "nse")
                    End If
                Case 35
                    If word.EndsWith("nse", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("nse", "nce")
                    End If
                Case 36
                    If word.EndsWith("dant", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("dant", "dunt")
                    End If
                Case 37
                    If word.EndsWith("dunt", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("dunt", "dant")
                    End If
                Case 38
                    If word.EndsWith("ent", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ent", "ant")
                    End If
                Case 39
                    If word.EndsWith("ant", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ant", "ent")
                    End If
                Case 40
                    If word.EndsWith("ent", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("xxx", "int")
                    End If
                Case 41
                    If word.EndsWith("emy", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("emy", "amy")
                    End If
                Case 42
                    If word.EndsWith("ate", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ate", "eat")
                    End If
                Case 43
                    If word.EndsWith("ory", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ory", "oree")
                    End If
                Case 44
                    If word.EndsWith("ally", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ally", "aly")
                    End If
                ' Same rule as cases 39 and 66, so "ant" to "ent" has three slots in the random
                ' order.
                Case 45
                    If word.EndsWith("ant", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ant", "ent")
                    End If
                Case 46
                    If word.EndsWith("int", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("int", "ent")
                    End If
                Case 47
                    If word.EndsWith("al", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("al", "le")
                    End If
                Case 48
                    If word.EndsWith("al", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("al", "el")
                    End If
                Case 49
                    If word.EndsWith("al", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("al", "l")
                    End If
                Case 50
                    If word.EndsWith("phy", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("phy", "phe")
                    End If
                Case 51
                    If word.EndsWith("able", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("able", "abel")
                    End If
                Case 52
                    If word.EndsWith("able", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("able", "abl")
                    End If
                Case 53
                    If word.EndsWith("me", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("me", "m")
                    End If
                Case 54
                    If word.EndsWith("lly", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("lly", "ly")
                    End If
                Case 55
                    If word.EndsWith("ion", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ion", "iun")
                    End If
                Case 56
                    If word.EndsWith("full", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("full", "ful")
                    End If
                Case 57
                    If word.EndsWith("ful", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ful", "full")
                    End If
                Case 58
                    If word.EndsWith("age", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("age", "ag")
                    End If
                Case 59
                    If word.EndsWith("ied", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ied", "yed")
                    End If
                Case 60
                    If word.EndsWith("scent", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("scent", "cent")
                    End If
                Case 61
                    If word.EndsWith("ious", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ious", "ios")
                    End If
                Case 62
                    If word.EndsWith("ience", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ience", "iance")
                    End If
                Case 63
                    If word.EndsWith("eur", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("eur", "uer")
                    End If
                Case 64
                    If word.EndsWith("ure", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ure", "eur")
                    End If
                Case 65
                    If word.EndsWith("ure", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ure", "uer")
                    End If
                Case 66
                    If word.EndsWith("ant", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ant", "ent")
                    End If
                Case 67
                    If word.EndsWith("ely", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ely", "ly")
                    End If
                Case 68
                    If word.EndsWith("ely", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ely", "ily")
                    End If
                Case 69
                    If word.EndsWith("ily", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ily", "ely")
                    End If
                Case 70
                    If word.EndsWith("ist", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ist", "st")
                    End If
                Case 71
                    If word.EndsWith("ist", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ist", "est")
                    End If
                Case 72
                    If word.EndsWith("ture", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ture", "sure")
                    End If
                Case 73
                    If word.EndsWith("cal", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("cal", "cle")
                    End If
                Case 74
                    If word.EndsWith("cle", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("cle", "cal")
                    End If
                Case 75
                    If word.EndsWith("ary", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ary", "ery")
                    End If
                Case 76
                    If word.EndsWith("ary", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ary", "aree")
                    End If
                Case 77
                    If word.EndsWith("ery", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ery", "ary")
                    End If
                Case 78
                    If word.EndsWith("ery", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ery", "eree")
                    End If
                Case 79
                    If word.EndsWith("tcy", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("tcy", "cy")
                    End If
                Case 80
                    If word.EndsWith("ous", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ous", "os")
                    End If
                Case 81
                    If word.EndsWith("age", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("age", "ege")
                    End If
                Case 82
                    If word.EndsWith("age", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("age", "idge")
                    End If
                Case 83
                    If word.EndsWith("idge", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("idge", "ige")
                    End If
                Case 84
                    If word.EndsWith("ous", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ous", "us")
                    End If
                Case 85
                    If word.EndsWith("ise", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ise", "ize")
                    End If
                Case 86
                    If word.EndsWith("ises", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ises", "izes")
                    End If
                Case 87
                    If word.EndsWith("cy", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("cy", "ce")
                    End If
                ' Same rule as case 54, giving "lly" to "ly" two slots.
                Case 88
                    If word.EndsWith("lly", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("lly", "ly")
                    End If
                Case 89
                    If word.EndsWith("ial", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ial", "ile")
                    End If
                Case 90
                    If word.EndsWith("ce", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ce", "se")
                    End If
                Case 91
                    If word.EndsWith("se", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("se", "ce")
                    End If
                Case 92
                    If word.EndsWith("ey", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ey", "ee")
                    End If
                Case 93
                    If word.EndsWith("st", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("st", "ste")
                    End If
                Case 94
                    If word.EndsWith("ow", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ow", "oe")
                    End If
                Case 95
                    If word.EndsWith("eance", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("eance", "ence")
                    End If
                Case 96
                    If word.EndsWith("eance", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("eance", "ance")
                    End If
                Case 97
                    If word.EndsWith("ance", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ance", "ence")
                    End If
                Case 98
                    If word.EndsWith("ence", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ence", "ance")
                    End If
                Case 99
                    If word.EndsWith("ic", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ic", "ec")
                    End If
                Case 100
                    If word.EndsWith("ll", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ll", "l")
                    End If
                Case 101
                    ' The extra test limits this rule to words ending in a single l; words ending
                    ' in "ll" go to case 100. Replace doubles every l, so "label" becomes
                    ' "llabell".
                    If word.EndsWith("l", System.StringComparison.OrdinalIgnoreCase) And Not word.EndsWith("ll", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("l", "ll")
                    End If
                Case 102
                    If word.EndsWith("ssion", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ssion", "tion")
                    End If
                Case 103
                    If word.EndsWith("ssion", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ssion", "cian")
                    End If
                Case 104
                    If word.EndsWith("ssion", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("ssion", "sion")
                    End If
                Case 105
                    If word.EndsWith("cian", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("cian", "tion")
                    End If
                Case 106
                    If word.EndsWith("cian", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("cian", "sion")
                    End If
                Case 107
                    If word.EndsWith("cian", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("cian", "ssion")
                    End If
                Case 108
                    If word.EndsWith("tion", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("tion", "ssion")
                    End If
                Case 109
                    If word.EndsWith("tion", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("tion", "cian")
                    End If
                Case 110
                    If word.EndsWith("sion", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("sion", "ssion")
                    End If
                Case 111
                    If word.EndsWith("sion", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("sion", "cian")
                    End If
                Case 112
                    If word.EndsWith("cious", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("cious", "scious")
                    End If
                Case 113
                    If word.EndsWith("cious", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("cious", "tious")
                    End If
                Case 114
                    If word.EndsWith("scious", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("scious", "cious")
                    End If
                Case 115
                    If word.EndsWith("scious", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("scious", "tious")
                    End If
                Case 116
                    If word.EndsWith("tious", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("tious", "cious")
                    End If
                Case 117
                    If word.EndsWith("tious", System.StringComparison.OrdinalIgnoreCase) Then
                        returnValue = word.Replace("tious", "scious")
                    End If
            End Select
            ' As with the prefix rules, the first non-empty result ends the loop, even when
            ' Replace found nothing to change and the result equals the input.
            If returnValue <> String.Empty Then
                Exit For
            End If
        Next i

        Return returnValue

    End Function

    ''' <summary>
    ''' Applies one inner-pattern rule out of 90 (cases 0 to 89) and returns String.Empty when the
    ''' word contains none of the patterns. Here both the Contains test and Replace are ordinal and
    ''' case-sensitive, and no replacement equals its pattern, so a match changes the word. "PHONE"
    ''' gets nothing from these lowercase patterns, while "phone" can become "fone". Each rule
    ''' rewrites every occurrence of its pattern.
    ''' </summary>
    Public Function WordContainsErrors(ByVal word As String) As String

        Dim returnValue As String = String.Empty

        ' Used as an ordering of 0 to 89, with one branch per value.
        Dim alphabet As MyCollections.TCollection(Of Integer) = Utilities.GetRandomizedIntegers(90)


        For i As Integer = 0 To alphabet.Count - 1
            Select Case alphabet(i)
                Case 0
                    ' Every "ai" is changed, so "said" becomes "saed"; case 1 turns "ae" back into
                    ' "ai".
                    If word.Contains("ai") Then
                        returnValue = word.Replace("ai", "ae")
                    End If
                Case 1
                    If word.Contains("ae") Then
                        returnValue = word.Replace("ae", "ai")
                    End If
                Case 2
                    If word.Contains("ae") Then
                        returnValue = word.Replace("ae", "a")
                    End If
                Case 3
                    If word.Contains("ai") Then
                        returnValue = word.Replace("ai", "a")
                    End If
                Case 4
                    If word.Contains("au") Then
                        returnValue = word.Replace("au", "o")
                    End If
                Case 5
                    If word.Contains("au") Then
                        returnValue = word.Replace("au", "a")
                    End If
                Case 6
                    If word.Contains("au") Then
                        returnValue = word.Replace("au", "ua")
                    End If
                Case 7
                    If word.Contains("ay") Then
                        returnValue = word.Replace("ay", "ae")
                    End If
                Case 8
                    If word.Contains("eu") Then
                        returnValue = word.Replace("eu", "ei")
                    End If
                Case 9
                    If word.Contains("eu") Then
                        returnValue = word.Replace("eu", "ou")
                    End If
                Case 10
                    If word.Contains("ee") Then
                        returnValue = word.Replace("ee", "ea")
                    End If
                Case 11
                    If word.Contains("ea") Then
                        returnValue = word.Replace("ea", "ai")
                    End If
                Case 12
                    If word.Contains("ea") Then
                        returnValue = word.Replace("ea", "e")
                    End If
                Case 13
                    If word.Contains("ea") Then
                        returnValue = word.Replace("ea", "ei")
                    End If
                Case 14
                    If word.Contains("ei") Then
                        returnValue = word.Replace("ei", "ie")
                    End If
                Case 15
                    If word.Contains("ei") Then
                        returnValue = word.Replace("ei", "ee")
                    End If
                Case 16
                    If word.Contains("ie") Then
                        returnValue = word.Replace("ie", "ei")
                    End If
                Case 17
                    If word.Contains("ia") Then
                        returnValue = word.Replace("ia", "ie")
                    End If
                Case 18
                    If word.Contains("ow") Then
                        returnValue = word.Replace("ow", "o")
                    End If
                Case 19
                    If word.Contains("ow") Then
                        returnValue = word.Replace("ow", "ou")
                    End If
                Case 20
                    If word.Contains("ou") Then
                        returnValue = word.Replace("ou", "o")
                    End If
                Case 21
                    If word.Contains("oo") Then
                        returnValue = word.Replace("oo", "ow")
                    End If
                Case 22
                    If word.Contains("ou") Then
                        returnValue = word.Replace("ou", "ow")
                    End If
                ' Same rule as case 20, so "ou" to "o" has two slots in the random order.
                Case 23
                    If word.Contains("ou") Then
                        returnValue = word.Replace("ou", "o")
                    End If
                Case 24
                    If word.Contains("oi") Then
                        returnValue = word.Replace("oi", "oe")
                    End If
                Case 25
                    If word.Contains("ue") Then
                        returnValue = word.Replace("ue", "oo")
                    End If
                Case 26
                    If word.Contains("ue") Then
                        returnValue = word.Replace("ue", "ui")
                    End If
                Case 27
                    If word.Contains("ua") Then
                        returnValue = word.Replace("ua", "au")
                    End If
                Case 28
                    If word.Contains("ld") Then
                        returnValue = word.Replace("ld", "d")
                    End If
                Case 29
                    If word.Contains("sh") Then
                        returnValue = word.Replace("sh", "ch")
                    End If
                Case 30
                    If word.Contains("gh") Then
                        returnValue = word.Replace("gh", "g")
                    End If
                Case 31
                    If word.Contains("eau") Then
                        returnValue = word.Replace("eau", "ea")
                    End If
                Case 32
                    If word.Contains("eau") Then
                        returnValue = word.Replace("eau", "u")
                    End If
                Case 33
                    If word.Contains("ci") Then
                        returnValue = word.Replace("ci", "si")
                    End If
                Case 34
                    If word.Contains("gra") Then
                        returnValue = word.Replace("gra", "gre")
                    End If
                Case 35
                    If word.Contains("per") Then
                        returnValue = word.Replace("per", "pir")
                    End If
                Case 36
                    If word.Contains("per") Then
                        returnValue = word.Replace("per", "par")
                    End If
                Case 37
                    If word.Contains("ign") Then
                        returnValue = word.Replace("ign", "in")
                    End If
                Case 38
                    If word.Contains("uish") Then
                        returnValue = word.Replace("uish", "ish")
                    End If
                Case 39
                    If word.Contains("-") Then
                        ' Removes every hyphen: "well-known" becomes "wellknown". Case 40 does the
                        ' same for apostrophes, so "don't" becomes "dont".
                        returnValue = word.Replace("-", "")
                    End If
                Case 40
                    If word.Contains("'") Then
                        returnValue = word.Replace("'", "")
                    End If
                Case 41
                    If word.Contains("orp") Then
                        returnValue = word.Replace("orp", "orb")
                    End If
                Case 42
                    If word.Contains("qu") Then
                        returnValue = word.Replace("qu", "qw")
                    End If
                Case 43
                    If word.Contains("qu") Then
                        returnValue = word.Replace("qu", "cu")
                    End If
                Case 44
                    If word.Contains("wh") Then
                        returnValue = word.Replace("wh", "w")
                    End If
                Case 45
                    If word.Contains("edg") Then
                        returnValue = word.Replace("edg", "eg")
                    End If
                Case 46
                    If word.Contains("ph") Then
                        returnValue = word.Replace("ph", "f")
                    End If
                Case 47
                    If word.Contains("ly") Then
                        returnValue = word.Replace("ly", "li")
                    End If
                Case 48
                    If word.Contains("ic") Then
                        returnValue = word.Replace("ic", "ik")
                    End If
                Case 49
                    If word.Contains("sc") Then
                        returnValue = word.Replace("sc", "s")
                    End If
                Case 50
                    If word.Contains("aa") Then
                        ' Cases 50 to 68 collapse a doubled letter to one, except cases 55, 59 and
                        ' 66, which triple it. For "coffee", case 56 gives "cofee", case 54 gives
                        ' "coffe" and case 55 gives "coffeee".
                        returnValue = word.Replace("aa", "a")
                    End If
                Case 51
                    If word.Contains("bb") Then
                        returnValue = word.Replace("bb", "b")
                    End If
                Case 52
                    If word.Contains("cc") Then
                        returnValue = word.Replace("cc", "c")
                    End If
                Case 53
                    If word.Contains("dd") Then
                        returnValue = word.Replace("dd", "d")
                    End If
                Case 54
                    If word.Contains("ee") Then
                        returnValue = word.Replace("ee", "e")
                    End If
                Case 55
                    If word.Contains("ee") Then
                        returnValue = word.Replace("ee", "eee")
                    End If
                Case 56
                    If word.Contains("ff") Then
                        returnValue = word.Replace("ff", "f")
                    End If
                Case 57
                    If word.Contains("gg") Then
                        returnValue = word.Replace("gg", "g")
                    End If
                Case 58
                    If word.Contains("ll") Then
                        returnValue = word.Replace("ll", "l")
                    End If
                Case 59
                    If word.Contains("ll") Then
                        returnValue = word.Replace("ll", "lll")
                    End If
                Case 60
                    If word.Contains("mm") Then
                        returnValue = word.Replace("mm", "m")
                    End If
                Case 61
                    If word.Contains("nn") Then
                        returnValue = word.Replace("nn", "n")
                    End If
                Case 62
                    If word.Contains("oo") Then
                        returnValue = word.Replace("oo", "o")
                    End If
                Case 63
                    If word.Contains("pp") Then
                        returnValue = word.Replace("pp", "p")
                    End If
                Case 64
                    If word.Contains("rr") Then
                        returnValue = word.Replace("rr", "r")
                    End If
                Case 65
                    If word.Contains("ss") Then
                        returnValue = word.Replace("ss", "s")
                    End If
                Case 66
                    If word.Contains("ss") Then
                        returnValue = word.Replace("ss", "sss")
                    End If
                Case 67
                    If word.Contains("tt") Then
                        returnValue = word.Replace("tt", "t")
                    End If
                Case 68
                    If word.Contains("zz") Then
                        returnValue = word.Replace("zz", "z")
                    End If
                Case 69
                    If word.Contains("or") Then
                        returnValue = word.Replace("or", "er")
                    End If
                Case 70
                    If word.Contains("er") Then
                        returnValue = word.Replace("er", "ir")
                    End If
                Case 71
                    If word.Contains("ize") Then
                        returnValue = word.Replace("ize", "ise")
                    End If
                Case 72
                    If word.Contains("ise") Then
                        returnValue = word.Replace("ise", "ize")
                    End If
                Case 73
                    If word.Contains("igh") Then
                        returnValue = word.Replace("igh", "i")
                    End If
                Case 74
                    ' Overlaps cases 73 and 77. "weight" becomes "weit" through "igh" to "i" or
                    ' "ght" to "t", and "weigt" here.
                    If word.Contains("eigh") Then
                        returnValue = word.Replace("eigh", "eig")
                    End If
                Case 75
                    If word.Contains("ence") Then
                        returnValue = word.Replace("ence", "ance")
                    End If
                Case 76
                    If word.Contains("ance") Then
                        returnValue = word.Replace("ance", "ence")
                    End If
                Case 77
                    If word.Contains("ght") Then
                        returnValue = word.Replace("ght", "t")
                    End If
                Case 78
                    If word.Contains("tia") Then
                        returnValue = word.Replace("tia", "cia")
                    End If
                Case 79
                    If word.Contains("tia") Then
                        returnValue = word.Replace("tia", "cie")
                    End If
                Case 80
                    If word.Contains("tia") Then
                        returnValue = word.Replace("tia", "sia")
                    End If
                Case 81
                    If word.Contains("cia") Then
                        returnValue = word.Replace("cia", "sia")
                    End If
                Case 82
                    If word.Contains("cia") Then
                        returnValue = word.Replace("cia", "cie")
                    End If
                Case 83
                    If word.Contains("cia") Then
                        returnValue = word.Replace("cia", "tia")
                    End If
                Case 84
                    If word.Contains("cie") Then
                        returnValue = word.Replace("cie", "tia")
                    End If
                Case 85
                    If word.Contains("cie") Then
                        returnValue = word.Replace("cie", "sia")
                    End If
                Case 86
                    If word.Contains("cie") Then
                        returnValue = word.Replace("cie", "cia")
                    End If
                Case 87
                    If word.Contains("sia") Then
                        returnValue = word.Replace("sia", "cia")
                    End If
                Case 88
                    If word.Contains("sia") Then
                        returnValue = word.Replace("sia", "tia")
                    End If
                Case 89
                    If word.Contains("sia") Then
                        returnValue = word.Replace("sia", "cie")
                    End If
            End Select
            ' The first matching rule ends the search. The result is non-empty only when a pattern
            ' was found, and then it differs from the word.
            If returnValue <> String.Empty Then
                Exit For
            End If
        Next i

        Return returnValue

    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Replaces one vowel with a different random vowel of the same case, picking the vowel at a
    ''' random position other than the first. The first loop chooses the position, and the second
    ''' copies the word character by character, swapping only that one. If no later position holds a
    ''' vowel, replacePosition keeps its default 0. The first character then changes only when
    ''' IsVowel accepts it, and otherwise the word comes back unchanged.
    ''' </summary>
    Private Function SwitchVowel(ByVal word As String) As String

        Dim replacePosition As Integer
        Dim i As Integer
        Dim returnValue As String = String.Empty

        'Get array of random numbers to loop through vowels randomly to find one in the word
        Dim alphabet As MyCollections.TCollection(Of Integer) = Utilities.GetRandomizedIntegers(word.Length)
        ' Walks the positions in random order and stops at the first vowel. For "cat" with the
        ' order 2, 0, 1: position 2 holds "t", position 0 is skipped and position 1 holds "a", so
        ' replacePosition becomes 1.
        For j As Integer = 0 To alphabet.Count - 1
            i = alphabet(j)
            ' Position 0 is never chosen here, so the first letter stays as it is whenever a later
            ' vowel exists.
            If i <> 0 Then
                ' Lowercasing with the current culture lets uppercase vowels match the lowercase
                ' list; "y" counts as a vowel in this list.
                Select Case word.Substring(i, 1).ToLower(System.Globalization.CultureInfo.CurrentCulture)
                    Case "a", "e", "i", "o", "u", "y"
                        replacePosition = i
                        Exit For
                End Select
            End If
        Next j

        ' Rebuilds the word one character at a time. Only the character at replacePosition can
        ' change, so the result has the input's length.
        For j As Integer = 0 To word.Length - 1
            If j = replacePosition Then
                ' The swap happens only if StringUtilities.IsVowel also accepts the character.
                ' GetVowel is told its case, so "A" is replaced by an uppercase vowel. Continuing
                ' the "cat" example, GetVowel("a", False) might return "o", giving "cot".
                If StringUtilities.IsVowel(word.Substring(j, 1)) Then
                    returnValue = returnValue + GetVowel(word.Substring(j, 1), Utilities.IsUppercase(word.Substring(j, 1)))
                Else
                    returnValue = returnValue + word.Substring(j, 1)
                End If
            Else
                returnValue = returnValue + word.Substring(j, 1)
            End If
        Next

        Return returnValue

    End Function

    ''' <summary>
    ''' Returns a random vowel from "aeiouy" in the requested case, differing from excludedVowel.
    ''' The comparison lowercases excludedVowel, so "E" is excluded just as "e" is. If excludedVowel
    ''' is not one of the six, the first draw is kept.
    ''' </summary>
    Private Function GetVowel(ByVal excludedVowel As String, ByVal isUppercase As Boolean) As String

        Dim strVowel As String = "aeiouy"
        Dim myReturnValue As String = String.Empty
        Dim randomNumber As Integer
        Dim currentNumber As Integer

        Do
            ' Next(6) yields 0 to 5, one index for each character of strVowel.
            randomNumber = m_MyRandom.Next(6)
            myReturnValue = strVowel.Substring(randomNumber, 1)
            ' Caps the draws at 25. With one excluded vowel out of six, each draw hits it with
            ' probability 1/6, so ending on the excluded vowel takes 25 such draws in a row.
            currentNumber = currentNumber + 1
        Loop Until currentNumber = 25 OrElse myReturnValue <> excludedVowel.ToLower(System.Globalization.CultureInfo.CurrentCulture)

        If isUppercase Then
            Return myReturnValue.ToUpper(System.Globalization.CultureInfo.CurrentCulture)
        Else
            Return myReturnValue.ToLower(System.Globalization.CultureInfo.CurrentCulture)
        End If

    End Function

    ''' <summary>
    ''' Does for consonants what SwitchVowel does for vowels. A letter from the consonant list at a
    ''' random position after the first is swapped for a different random consonant of the same
    ''' case, using GetConsonant. "y" is in this list as well as in SwitchVowel's, but here it is
    ''' swapped only when StringUtilities.IsVowel rejects it. If no later consonant is found,
    ''' replacePosition stays 0; the result always has the input's length.
    ''' </summary>
    Private Function SwitchConsonant(ByVal word As String) As String

        Dim replacePosition As Integer
        Dim i As Integer
        Dim returnValue As String = String.Empty

        'Get array of random numbers to loop through consonants randomly to find one in the word
        Dim alphabet As MyCollections.TCollection(Of Integer) = Utilities.GetRandomizedIntegers(word.Length)
        ' For "dog" with the order 1, 2, 0: "o" is not in the list, so position 2 ("g") is chosen.
        ' GetConsonant("g", False) might give "t", making "dot".
        For j As Integer = 0 To alphabet.Count - 1
            i = alphabet(j)
            If i <> 0 Then
                Select Case word.Substring(i, 1).ToLower(System.Globalization.CultureInfo.CurrentCulture)
                    Case "b", "c", "d", "f", "g", "h", "j", "k", "l", "m", "n", "p", "q", "r", "s", "t", "v", "w", "x", "y", "z"
                        replacePosition = i
                        Exit For
                End Select
            End If
        Next j

        For j As Integer = 0 To word.Length - 1
            If j = replacePosition Then
                ' The character is replaced only when IsVowel rejects it; otherwise it is copied
                ' unchanged.
                If Not StringUtilities.IsVowel(word.Substring(j, 1)) Then
                    returnValue = returnValue + GetConsonant(word.Substring(j, 1), Utilities.IsUppercase(word.Substring(j, 1)))
                Else
                    returnValue = returnValue + word.Substring(j, 1)
                End If
            Else
                returnValue = returnValue + word.Substring(j, 1)
            End If
        Next

        Return returnValue

    End Function

    ''' <summary>
    ''' Doubles one inner consonant that is not already doubled, or returns String.Empty when no
    ''' letter qualifies. Letters are tried in random order. The first one that appears in the word,
    ''' is neither its first nor its last character and has no existing double is used. Either its
    ''' first or its last occurrence is doubled, chosen at random.
    ''' </summary>
    Private Function DuplicateConsonant(ByVal word As String) As String

        Dim replacePosition As Integer
        Dim returnValue As String = String.Empty
        ' Eighteen candidate letters. h, q and y are not among them, so a word such as "aha" gets
        ' String.Empty.
        Dim alphabet As String = "bcdfgjklmnprstvwxz"
        Dim randomizedAlphabet As MyCollections.TCollection(Of Integer)
        Dim letter As String = String.Empty

        'Jumble up the letters
        randomizedAlphabet = Utilities.GetRandomizedIntegers(alphabet.Length)

        ' Uses the randomized values as indexes into alphabet, so the letters are tested in a
        ' random order.
        For i As Integer = 0 To alphabet.Length - 1
            letter = alphabet.Substring(randomizedAlphabet.Item(i), 1)
            ' Contains and the double-letter test are case-sensitive, while the start and end
            ' tests ignore case. A letter therefore qualifies only if it appears in lowercase, and
            ' it is ruled out if it sits at either end in any case.
            If word.Contains(letter) And Not word.StartsWith(letter, System.StringComparison.OrdinalIgnoreCase) And Not word.EndsWith(letter, System.StringComparison.OrdinalIgnoreCase) And Not word.Contains(letter & letter) Then
                ' Next(2) gives 0 or 1, choosing between the first and the last occurrence.
                Select Case m_MyRandom.Next(2)
                    Case 0
                        ' IndexOf ignores case, so an uppercase copy of the letter earlier in the
                        ' word can be the one found. That character is then replaced by two
                        ' lowercase copies.
                        replacePosition = word.IndexOf(letter, System.StringComparison.OrdinalIgnoreCase)
                    Case 1
                        replacePosition = word.LastIndexOf(letter, System.StringComparison.OrdinalIgnoreCase)
                End Select
                ' Splices two copies in place of the one at replacePosition. For "banana" and "n",
                ' the first occurrence at 2 gives "ba" & "nn" & "ana" = "bannana", and the last at
                ' 4 gives "bana" & "nn" & "a" = "bananna".
                returnValue = word.Substring(0, replacePosition) & letter & letter & word.Substring(replacePosition + 1)
                Exit For
            End If
        Next i

        ' String.Empty when no letter passed the test, which makes both callers move on to another
        ' edit.
        Return returnValue

    End Function

    ''' <summary>
    ''' Works like GetVowel over the 21 letters of "bcdfghjklmnpqrstvwxyz". It draws until the
    ''' letter differs from the lowercased excludedConsonant or 25 draws are used, then returns the
    ''' letter in the requested case.
    ''' </summary>
    Private Function GetConsonant(ByVal excludedConsonant As String, ByVal isUppercase As Boolean) As String

        Dim myConsonants As String = "bcdfghjklmnpqrstvwxyz"
        Dim myReturnValue As String = String.Empty
        Dim randomNumber As Integer
        Dim currentNumber As Integer

        Do
            ' Next(21) yields 0 to 20, one index for each letter in myConsonants.
            randomNumber = m_MyRandom.Next(21)
            myReturnValue = myConsonants.Substring(randomNumber, 1)
            currentNumber = currentNumber + 1
        Loop Until currentNumber = 25 OrElse myReturnValue <> excludedConsonant.ToLower(System.Globalization.CultureInfo.CurrentCulture)

        If isUppercase Then
            Return myReturnValue.ToUpper(System.Globalization.CultureInfo.CurrentCulture)
        Else
            Return myReturnValue.ToLower(System.Globalization.CultureInfo.CurrentCulture)
        End If

    End Function

#End Region

End Module
