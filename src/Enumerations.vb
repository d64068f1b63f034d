''' <summary>
''' Converts option text into enum values, and some enum values back into counts or text. Each
''' converter compares its input against fixed literals in a Select Case and returns a per-function
''' default when nothing matches, so unknown text gives a usable value instead of an error. Most
''' converters call ToUpperInvariant first, which makes them case-insensitive but throws a
''' NullReferenceException on Nothing. KeyStyleStringToEnumeration guards against Nothing, and the
''' two column converters and SquareSizeStringToEnumeration compare the raw text without
''' uppercasing. Helpers such as MissingLettersFromEnumeration, GetColumnsFromEnumeration and
''' GetKeyStyleFromEnumeration turn the parsed values into counts or display text.
''' </summary>
Public Module Enumerations

#Region "Exercises"
#Region "FillIn"

    ''' <summary>
    ''' Matches "1" or "2" exactly. Any other text, including Nothing, returns 0, which is
    ''' Columns1; GetColumnsFromEnumeration reads that as one column.
    ''' </summary>
    Public Function ColumnsStringToEnumeration(ByVal columns As String) As ColumnsEnumeration
        Dim columnsEnumerationValue As ColumnsEnumeration
        ' There is no ToUpperInvariant call here, and VB string comparison treats Nothing as an
        ' empty string, so Nothing falls through without an exception. Text such as "01" or " 2"
        ' also falls through.
        Select Case columns
            Case "1" : Return ColumnsEnumeration.Columns1
            Case "2" : Return ColumnsEnumeration.Columns2
        End Select
        Return columnsEnumerationValue
    End Function

    ''' <summary>
    ''' Matches "1", "2" or "3" exactly. Any other text returns 0, Columns1, which
    ''' GetColumns3FromEnumeration reads as one column.
    ''' </summary>
    Public Function Columns3StringToEnumeration(ByVal columns As String) As Columns3Enumeration
        Dim columnsEnumerationValue As Columns3Enumeration
        ' The raw text is matched with no trimming, so " 3" or "03" falls through to the zero
        ' value.
        Select Case columns
            Case "1" : Return Columns3Enumeration.Columns1
            Case "2" : Return Columns3Enumeration.Columns2
            Case "3" : Return Columns3Enumeration.Columns3
        End Select
        Return columnsEnumerationValue
    End Function

    Public Function MissingLettersStringToEnumeration(ByVal missingLetters As String) As MissingLettersEnumeration
        ' ToUpperInvariant makes the match case-insensitive, so "5 letters" and "5 LETTERS" both
        ' give FiveLetters. Spacing must match exactly, so "5letters" falls through to Vowels.
        ' Nothing throws at this call.
        Select Case missingLetters.ToUpperInvariant
            Case "CONSONANTS" : Return MissingLettersEnumeration.Consonants
            Case "CUSTOM" : Return MissingLettersEnumeration.Custom
            Case "5 LETTERS" : Return MissingLettersEnumeration.FiveLetters
            Case "4 LETTERS" : Return MissingLettersEnumeration.FourLetters
            Case "1 LETTER" : Return MissingLettersEnumeration.OneLetter
            Case "RANDOM" : Return MissingLettersEnumeration.Random
            Case "6 LETTERS" : Return MissingLettersEnumeration.SixLetters
            Case "3 LETTERS" : Return MissingLettersEnumeration.ThreeLetters
            Case "2 LETTERS" : Return MissingLettersEnumeration.TwoLetters
            Case "VOWELS" : Return MissingLettersEnumeration.Vowels
        End Select
        ' Return a default value if string cannot be parsed.
        Return MissingLettersEnumeration.Vowels
    End Function

    ''' <summary>
    ''' The counted members become 1 to 6. Consonants, Custom, Random and Vowels have no count and
    ''' take the Else branch. For example, "random" parsed by MissingLettersStringToEnumeration and
    ''' passed here gives 1. So does unparseable text, because it becomes Vowels.
    ''' </summary>
    Public Function MissingLettersFromEnumeration(ByVal missingLetters As MissingLettersEnumeration) As Integer
        Select Case missingLetters
            Case MissingLettersEnumeration.OneLetter : Return 1
            Case MissingLettersEnumeration.TwoLetters : Return 2
            Case MissingLettersEnumeration.ThreeLetters : Return 3
            Case MissingLettersEnumeration.FourLetters : Return 4
            Case MissingLettersEnumeration.FiveLetters : Return 5
            Case MissingLettersEnumeration.SixLetters : Return 6
            Case Else : Return 1
        End Select
    End Function

#End Region

#Region "Cross Word"

    Public Function SquareSizeStringToEnumeration(ByVal squareSize As String) As SquareSizeEnumeration
        ' There is no uppercasing, so "3X3" or "4X4" with a capital X does not match and gives
        ' ThreeByThree. Nothing compares as an empty string and also gives ThreeByThree.
        Select Case squareSize
            Case "3x3" : Return SquareSizeEnumeration.ThreeByThree
            Case "4x4" : Return SquareSizeEnumeration.FourByFour
        End Select
        ' Return a default value if string cannot be parsed.
        Return SquareSizeEnumeration.ThreeByThree
    End Function

    Public Function ReplacementStringToEnumeration(ByVal replacement As String) As ReplacementEnumeration
        ' The fallback is Dot, not None, so misspelled text such as "nnone" gives Dot rather than
        ' None.
        Select Case replacement.ToUpperInvariant
            Case "DASH" : Return ReplacementEnumeration.Dash
            Case "DOT" : Return ReplacementEnumeration.Dot
            Case "NONE" : Return ReplacementEnumeration.None
            Case "UNDERLINE" : Return ReplacementEnumeration.Underline
        End Select
        ' Return a default value if string cannot be parsed.
        Return ReplacementEnumeration.Dot
    End Function

#End Region

#Region "Decoder"
    Public Function DecoderTypeStringToEnumeration(ByVal decoderType As String) As DecoderTypeEnumeration
        ' Members are matched as single words. "LetterAfter" or "letterafter" gives LetterAfter,
        ' but "Letter After" with a space falls back to Alphabetic.
        Select Case decoderType.ToUpperInvariant
            Case "ALPHABETIC" : Return DecoderTypeEnumeration.Alphabetic
            Case "LETTERAFTER" : Return DecoderTypeEnumeration.LetterAfter
            Case "LETTERBEFORE" : Return DecoderTypeEnumeration.LetterBefore
            Case "NUMERIC" : Return DecoderTypeEnumeration.Numeric
            Case "NUMERICORDERED" : Return DecoderTypeEnumeration.NumericOrdered
            Case "RANDOMNUMERIC" : Return DecoderTypeEnumeration.RandomNumeric
        End Select
        ' Return a default value if string cannot be parsed.
        Return DecoderTypeEnumeration.Alphabetic
    End Function

    Public Function LineStyleStringToEnumeration(ByVal lineStyle As String) As LineStyleEnumeration
        ' This shares the words DASH and DOT with ReplacementStringToEnumeration but maps them
        ' onto LineStyleEnumeration. Unmatched text gives Solid here rather than Dot.
        Select Case lineStyle.ToUpperInvariant
            Case "SOLID" : Return LineStyleEnumeration.Solid
            Case "DASH" : Return LineStyleEnumeration.Dash
            Case "DOT" : Return LineStyleEnumeration.Dot
        End Select
        ' Return a default value if string cannot be parsed.
        Return LineStyleEnumeration.Solid
    End Function

    Public Function DecoderSolutionLettersStringToEnumeration(ByVal solutionLetters As String) As DecoderSolutionLettersEnumeration
        ' Counts are matched as digit strings, which ToUpperInvariant leaves unchanged, so "05" or
        ' "5 " does not match.
        Select Case solutionLetters.ToUpperInvariant
            Case "ALL" : Return DecoderSolutionLettersEnumeration.All
            Case "5" : Return DecoderSolutionLettersEnumeration.Five
            Case "NONE" : Return DecoderSolutionLettersEnumeration.None
            Case "1" : Return DecoderSolutionLettersEnumeration.One
            Case "10" : Return DecoderSolutionLettersEnumeration.Ten
        End Select
        ' Unmatched text returns All.
        Return DecoderSolutionLettersEnumeration.All
    End Function

#End Region

#Region "Word scan"
    Public Function JumbleTypeStringToEnumeration(ByVal jumbleType As String) As JumbleTypeEnumeration
        ' The match is a case-insensitive single word. Any other jumble name, including an empty
        ' string, gives Reversed.
        Select Case jumbleType.ToUpperInvariant
            Case "REVERSED" : Return JumbleTypeEnumeration.Reversed
            Case "SCRAMBLED" : Return JumbleTypeEnumeration.Scrambled
            Case "SPLIT" : Return JumbleTypeEnumeration.Split
        End Select
        ' Return a default value if string cannot be parsed.
        Return JumbleTypeEnumeration.Reversed
    End Function

#End Region

#Region "FindWord"
    Public Function LineLengthStringToEnumeration(ByVal lineLength As String) As LineLengthEnumeration
        ' XLARGE is one word, so "X-Large" or "X Large" does not match and gives Regular.
        Select Case lineLength.ToUpperInvariant
            Case "REGULAR" : Return LineLengthEnumeration.Regular
            Case "LARGE" : Return LineLengthEnumeration.Large
            Case "XLARGE" : Return LineLengthEnumeration.XLarge
        End Select
        ' Return a default value if string cannot be parsed.
        Return LineLengthEnumeration.Regular
    End Function

#End Region

#Region "PhraseOrder"
    Public Function DirectionStringToEnumeration(ByVal direction As String) As DirectionEnumeration
        ' Only the bare words IN and OUT match. "Inward", or "in " with a trailing space, gives
        ' DirectionIn.
        Select Case direction.ToUpperInvariant
            Case "IN" : Return DirectionEnumeration.DirectionIn
            Case "OUT" : Return DirectionEnumeration.DirectionOut
        End Select
        ' Return a default value if string cannot be parsed.
        Return DirectionEnumeration.DirectionIn
    End Function

#End Region

#End Region

#Region "Common to Exercises and Key"
    Public Function HintsStringToEnumeration(ByVal hints As String) As HintsEnumeration
        ' Percent options must include the word, as in "10% hints". "10%" alone does not match and
        ' gives None.
        Select Case hints.ToUpperInvariant
            Case "NONE" : Return HintsEnumeration.None
            Case "5% HINTS" : Return HintsEnumeration.FivePercent
            Case "10% HINTS" : Return HintsEnumeration.TenPercent
            Case "20% HINTS" : Return HintsEnumeration.TwentyPercent
            Case "33% HINTS" : Return HintsEnumeration.ThirtyThreePercent
            Case "FIRST LETTER" : Return HintsEnumeration.FirstLetter
        End Select
        ' Return a default value if string cannot be parsed.
        Return HintsEnumeration.None
    End Function

    ''' <summary>
    ''' This uses the same texts and the same fallback as HintsStringToEnumeration, but returns
    ''' HintsEnumerationC. An option text added to one converter is not recognised by the other.
    ''' </summary>
    Public Function HintsStringToEnumerationC(ByVal hints As String) As HintsEnumerationC
        Select Case hints.ToUpperInvariant
            Case "NONE" : Return HintsEnumerationC.None
            Case "5% HINTS" : Return HintsEnumerationC.FivePercent
            Case "10% HINTS" : Return HintsEnumerationC.TenPercent
            Case "20% HINTS" : Return HintsEnumerationC.TwentyPercent
            Case "33% HINTS" : Return HintsEnumerationC.ThirtyThreePercent
            Case "FIRST LETTER" : Return HintsEnumerationC.FirstLetter
        End Select
        ' Return a default value if string cannot be parsed.
        Return HintsEnumerationC.None
    End Function

    Public Function AutoDateStringToEnumeration(ByVal autoDate As String) As AutoDateEnumeration
        ' Corners are single words such as "TopLeft", in any case. "Top Left" gives None.
        Select Case autoDate.ToUpperInvariant
            Case "NONE" : Return AutoDateEnumeration.None
            Case "TOPLEFT" : Return AutoDateEnumeration.TopLeft
            Case "TOPRIGHT" : Return AutoDateEnumeration.TopRight
            Case "BOTTOMLEFT" : Return AutoDateEnumeration.BottomLeft
            Case "BOTTOMRIGHT" : Return AutoDateEnumeration.BottomRight
        End Select
        ' Return a default value if string cannot be parsed.
        Return AutoDateEnumeration.None
    End Function

    Public Function AlignmentStringToEnumeration(ByVal alignment As String) As AlignmentEnumeration
        ' Only LEFT and RIGHT are recognised, so "Center" falls back to Left.
        ' PageNumberingStringToEnumeration, by contrast, does accept CENTER.
        Select Case alignment.ToUpperInvariant
            Case "LEFT" : Return AlignmentEnumeration.Left
            Case "RIGHT" : Return AlignmentEnumeration.Right
        End Select
        ' Return a default value if string cannot be parsed.
        Return AlignmentEnumeration.Left
    End Function

    Public Function KeyStyleStringToEnumeration(ByVal keyStyle As String) As KeyStyleEnumeration
        ' If substitutes an empty string for Nothing, so Nothing returns Capsules instead of
        ' throwing. Among the converters that uppercase their input, this is the only one with
        ' that guard.
        Select Case If(keyStyle, String.Empty).ToUpperInvariant
            Case "CAPSULES" : Return KeyStyleEnumeration.Capsules
            Case "LINES" : Return KeyStyleEnumeration.Lines
        End Select
        ' Return a default value if string cannot be parsed.
        Return KeyStyleEnumeration.Capsules
    End Function

    Public Function WordOrderStringToEnumeration(ByVal wordOrder As String) As WordOrderEnumeration
        ' Unmatched text, including an empty string, gives Original. "Alphabetic" without the -al
        ' ending does not match.
        Select Case wordOrder.ToUpperInvariant
            Case "ORIGINAL" : Return WordOrderEnumeration.Original
            Case "ALPHABETICAL" : Return WordOrderEnumeration.Alphabetical
            Case "RANDOM" : Return WordOrderEnumeration.Random
        End Select
        ' Return a default value if string cannot be parsed.
        Return WordOrderEnumeration.Original
    End Function

    Public Function PageNumberingStringToEnumeration(ByVal pageNumbering As String) As PageNumberingEnumeration
        ' NONE, LEFT, CENTER and RIGHT match in any case. The spelling must be exact, so "Centre"
        ' gives None.
        Select Case pageNumbering.ToUpperInvariant
            Case "NONE" : Return PageNumberingEnumeration.None
            Case "LEFT" : Return PageNumberingEnumeration.Left
            Case "CENTER" : Return PageNumberingEnumeration.Center
            Case "RIGHT" : Return PageNumberingEnumeration.Right
        End Select
        ' Return a default value if string cannot be parsed.
        Return PageNumberingEnumeration.None
    End Function

    ''' <summary>
    ''' Columns1, the 0 returned for unmatched text, and any value outside the named members give
    ''' one column.
    ''' </summary>
    Public Function GetColumnsFromEnumeration(ByVal columns As ColumnsEnumeration) As Integer
        Select Case columns
            Case ColumnsEnumeration.Columns1 : Return 1
            Case ColumnsEnumeration.Columns2 : Return 2
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>
    ''' Columns1 (0) and any value outside the named members give one column.
    ''' </summary>
    Public Function GetColumns3FromEnumeration(ByVal columns As Columns3Enumeration) As Integer
        Select Case columns
            Case Columns3Enumeration.Columns1 : Return 1
            Case Columns3Enumeration.Columns2 : Return 2
            Case Columns3Enumeration.Columns3 : Return 3
            Case Else : Return 1
        End Select
    End Function

    Public Function AnswerLineLengthStringToEnumeration(ByVal answerLineLength As String) As AnswerLineLengthEnumeration
        ' Auto is both a named option and the fallback, so "auto" and an unknown word such as
        ' "long" give the same result.
        Select Case answerLineLength.ToUpperInvariant
            Case "AUTO" : Return AnswerLineLengthEnumeration.Auto
            Case "STANDARD" : Return AnswerLineLengthEnumeration.Standard
            Case "LONGER" : Return AnswerLineLengthEnumeration.Longer
            Case "LONGEST" : Return AnswerLineLengthEnumeration.Longest
        End Select
        ' Return a default value if string cannot be parsed.
        Return AnswerLineLengthEnumeration.Auto
    End Function

    ''' <summary>
    ''' The members carry no explicit values, so they number 0 to 3 in declaration order. Reordering
    ''' them changes each member's numeric value.
    ''' </summary>
    Public Enum Paragraph1Enumeration
        Crossword
        Missing_Letters
        Decoder
        Word_scan
    End Enum

    Public Function TextCaseStringToEnumeration(ByVal textCase As String) As TextCaseEnumeration
        ' Only two choices exist here. "Original" is not recognised and gives Lowercase, whereas
        ' TextCaseExtendedStringToEnumeration maps it to OriginalCase.
        Select Case textCase.ToUpperInvariant
            Case "LOWERCASE" : Return TextCaseEnumeration.Lowercase
            Case "UPPERCASE" : Return TextCaseEnumeration.Uppercase
        End Select
        ' Return a default value if string cannot be parsed.
        Return TextCaseEnumeration.Lowercase
    End Function

    Public Function TextCaseExtendedStringToEnumeration(ByVal textCase As String) As TextCaseExtendedEnumeration
        ' The text ORIGINAL maps to the member OriginalCase. The text "OriginalCase" does not
        ' match, but it still returns OriginalCase through the fallback.
        Select Case textCase.ToUpperInvariant
            Case "LOWERCASE" : Return TextCaseExtendedEnumeration.Lowercase
            Case "UPPERCASE" : Return TextCaseExtendedEnumeration.Uppercase
            Case "ORIGINAL" : Return TextCaseExtendedEnumeration.OriginalCase
        End Select
        ' Return a default value if string cannot be parsed.
        Return TextCaseExtendedEnumeration.OriginalCase
    End Function

    Public Function ShapesToEnumeration(ByVal shapes As String) As ShapesEnumeration
        ' LSHAPE is matched without a separator, so "L-Shape" gives Rectangle.
        Select Case shapes.ToUpperInvariant
            Case "RECTANGLE" : Return ShapesEnumeration.Rectangle
            Case "FRAME" : Return ShapesEnumeration.Frame
            Case "LSHAPE" : Return ShapesEnumeration.LShape
            Case "HOLES" : Return ShapesEnumeration.Holes
        End Select
        ' Return a default value if string cannot be parsed.
        Return ShapesEnumeration.Rectangle
    End Function

    Public Function VisibilityToEnumeration(ByVal shapes As String) As VisibleEnumeration
        ' The parameter is named shapes but is matched against visibility words. BORDERONLY must
        ' be one word, so "Border only" gives Yes.
        Select Case shapes.ToUpperInvariant
            Case "YES" : Return VisibleEnumeration.Yes
            Case "NO" : Return VisibleEnumeration.No
            Case "BORDERONLY" : Return VisibleEnumeration.BorderOnly
        End Select
        ' Return a default value if string cannot be parsed.
        Return VisibleEnumeration.Yes
    End Function

    Public Function ConcatenationToEnumeration(ByVal concatenation As String) As ConcatenationEnumeration
        ' Each case compares the whole string, so NOCONCATENATIONWITHFILL never matches the
        ' shorter NOCONCATENATION. Any other text gives Concatenation.
        Select Case concatenation.ToUpperInvariant
            Case "CONCATENATION" : Return ConcatenationEnumeration.Concatenation
            Case "NOCONCATENATION" : Return ConcatenationEnumeration.NoConcatenation
            Case "NOCONCATENATIONWITHFILL" : Return ConcatenationEnumeration.NoConcatenationWithFill
        End Select
        ' Return a default value if string cannot be parsed.
        Return ConcatenationEnumeration.Concatenation
    End Function
#End Region

#Region "Key"
    Public Function AlphabeticalOrderStringToEnumeration(ByVal order As String) As AlphabeticalOrderEnumeration
        ' No Return follows the Select, so unmatched text reaches End Function and VB returns the
        ' zero value of AlphabeticalOrderEnumeration. Nothing throws at ToUpperInvariant.
        Select Case order.ToUpperInvariant
            Case "ASCENDING" : Return AlphabeticalOrderEnumeration.Ascending
            Case "DESCENDING" : Return AlphabeticalOrderEnumeration.Descending
        End Select
    End Function

    Public Function GetKeyStyleFromEnumeration(ByVal keyStyle As KeyStyleEnumeration) As String
        ' This is the inverse of KeyStyleStringToEnumeration for its two members. Lines gives
        ' "Lines", and Capsules or any other value gives "Capsules", which parses back to
        ' Capsules.
        Select Case keyStyle
            Case KeyStyleEnumeration.Lines : Return "Lines"
            Case Else : Return "Capsules"
        End Select
    End Function

#End Region

End Module
