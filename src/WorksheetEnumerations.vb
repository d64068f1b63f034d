' Declares the option sets for puzzle content, page layout and single puzzle types, grouped by
' region. Members without an explicit value are numbered from zero in declaration order, so the
' first member of each enumeration is its default. The two Flags enumerations use powers of two so
' that choices can be combined with Or.
#Region " Puzzle Items "

Public Enum AnswerLineLengthEnumeration
    Auto
    Standard
    Longer
    Longest
End Enum

Public Enum AutoDateEnumeration
    None
    TopLeft
    TopRight
    BottomLeft
    BottomRight
End Enum

Public Enum Columns3Enumeration
    Columns1
    Columns2
    Columns3
End Enum

Public Enum MissingLettersEnumeration
    Custom
    Random
    Vowels
    Consonants
    OneLetter
    TwoLetters
    ThreeLetters
    FourLetters
    FiveLetters
    SixLetters
End Enum

Public Enum ReplacementEnumeration
    None
    Dot
    Dash
    Underline
End Enum

''' <summary>
''' Differentiated is 0 and Min5, Min8 and Min10 are 1 to 3, so the numbers in the names are not the
''' stored values.
''' </summary>
Public Enum ReplacementEnumerationB
    Differentiated
    Min5
    Min8
    Min10
End Enum

Public Enum SentenceElementEnumeration
    Word
    Punctuation
    Separator
    WhiteSpace
End Enum

''' <summary>
''' Starters and Enders are separate bits, so both together give 3, and a test with And checks each
''' one on its own.
''' </summary>
<Flags()> Public Enum FinisherEnumerations
    Starters = &H1
    Enders = &H2
End Enum

Public Enum SentenceMixUpLevelEnumeration
    Sentences
    Paragraphs
    SentencesAndParagraphs
End Enum

''' <summary>
''' Character codes (Asc) of the white space that separates words in rich text.
''' </summary>
Public Enum CharConvert
    Tab = 9
    Space = 32
End Enum

#End Region


#Region " Layout Items "

Public Enum AlignmentEnumeration
    Left
    Right
End Enum

Public Enum KeyStyleEnumeration
    Capsules
    Lines
End Enum

Public Enum ColumnsEnumeration
    Columns1
    Columns2
End Enum

Public Enum ConcatenationEnumeration
    Concatenation
    NoConcatenation
    NoConcatenationWithFill
End Enum

''' <summary>
''' None through ThirtyThreePercent hold 0 to 4 in all three hint sets, and FirstLetter is 5 in both
''' sets that have it, so these members convert between the sets by number.
''' </summary>
Public Enum HintsEnumeration
    None
    FivePercent
    TenPercent
    TwentyPercent
    ThirtyThreePercent
    FirstLetter
End Enum

Public Enum HintsEnumerationB
    None
    FivePercent
    TenPercent
    TwentyPercent
    ThirtyThreePercent
End Enum

Public Enum HintsEnumerationC
    None
    FivePercent
    TenPercent
    TwentyPercent
    ThirtyThreePercent
    FirstLetter
    AcrossWords
    DownWords
End Enum

Public Enum JumbleTypeEnumeration
    Scrambled
    Reversed
    Split
End Enum

Public Enum LayoutEnumeration
    CluesBeginPage1
    CluesBeginPage2
End Enum

''' <summary>
''' None is 0 and W1 to W10 get 1 to 10, so each member's value equals the number in its name.
''' </summary>
Public Enum LineWidthEnumeration
    None
    W1
    W2
    W3
    W4
    W5
    W6
    W7
    W8
    W9
    W10
End Enum

''' <summary>
''' Each level is its own bit: TwoParts Or FourParts gives 5, and AllWords is 8.
''' </summary>
<Flags()> Public Enum ScrambleLevelEnumerations
    TwoParts = &H1
    ThreeParts = &H2
    FourParts = &H4
    AllWords = &H8
End Enum

Public Enum TextCaseEnumeration
    Lowercase
    Uppercase
End Enum

Public Enum TextCaseExtendedEnumeration
    Lowercase
    Uppercase
    OriginalCase
End Enum

Public Enum WordOrderEnumeration
    Original
    Alphabetical
    Random
End Enum

#End Region


#Region " Puzzle-Specific Items "

''' <summary>
''' Values follow declaration order, not the counts in the names: Five is 2 and All is 4.
''' </summary>
Public Enum DecoderSolutionLettersEnumeration
    None
    One
    Five
    Ten
    All
End Enum

Public Enum DecoderTypeEnumeration
    Alphabetic
    Numeric
    NumericOrdered
    LetterBefore
    LetterAfter
    RandomNumeric
End Enum

Public Enum SecretTrailDirectionEnumeration
    Start
    Up
    Across
    Down
End Enum

#End Region


#Region " Unsorted "

#Region " Unused "

Public Enum DirectionEnumeration
    DirectionIn
    DirectionOut
End Enum

Public Enum LineLengthEnumeration
    Regular
    Large
    XLarge
End Enum

Public Enum LineStyleEnumeration
    Solid
    Dash
    Dot
End Enum

Public Enum PageNumberingEnumeration
    None
    Left
    Center
    Right
End Enum

Public Enum PropertyTagEnumeration
    Generate
    Update
    Refresh1
    Refresh2
    Refresh3
    Category
End Enum

Public Enum ReorderTypeEnumeration
    Rewrite
    NumericOrder
End Enum

Public Enum ShapesEnumeration
    Rectangle
    Frame
    LShape
    Holes
End Enum

Public Enum SquareSizeEnumeration
    ThreeByThree
    FourByFour
End Enum

Public Enum VisibleEnumeration
    Yes
    No
    BorderOnly
End Enum
#End Region

#End Region


#Region " Table Design Modules "

''' <summary>
''' Ascending is 0, so a field of this type that is never set reads as Ascending.
''' </summary>
Public Enum AlphabeticalOrderEnumeration
    Ascending
    Descending
End Enum

#End Region
