''' <summary>
''' Comments shown under the property grid for the selected property.
''' </summary>
Friend Module PropertyComments

    ''' <summary>
    ''' Each entry is a Const string, so the wording is fixed at compile time and every use in this
    ''' assembly shows the same text; editing a value here changes the grid help wherever that
    ''' constant is used.
    ''' </summary>
    Public Const Activity_Maximum_Sentences As String = "Sets the maximum number of sentences to use in the activity. Range 1 to 100."
    Public Const Activity_Randomized As String = "Indicates whether the sentences in the activity are randomized or in the original order."
    Public Const Scrambled_Sentences_Scramble_Levels As String = "Determines into how many parts each sentence is scrambled: 2, 3 or 4 parts, or all words. Several levels can be selected."
    Public Const Scrambled_Sentences_Remove_Punctuation As String = "Determines whether the punctuation in the scrambled sentences is removed."
    Public Const Scrambled_Sentences_Remove_Initial_Capitalization As String = "Determines whether the capital letter that begins each scrambled sentence is removed."
    ''' <summary>
    ''' The 144-point maximum exists only as wording in this string; nothing in this module checks a
    ''' font size against it.
    ''' </summary>
    Public Const Activity_Font As String = "The font used to display the sentences. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."
    Public Const Activity_Text_Color As String = "Specifies the color used to display the sentences. Press the ellipsis button to display the color selection dialog."
    Public Const Activity_Key_Color As String = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."
    ''' <summary>
    ''' The 0 to 100 range is likewise only text, shown to the user with the property.
    ''' </summary>
    Public Const Activity_Vertical_Spacing As String = "Specifies the spacing between the questions. Valid values: 0 to 100"

End Module
