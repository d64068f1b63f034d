''' <summary>
''' Property names shown in the property grid. This class in the root namespace is found before
''' the project-level Microsoft.VisualBasic.Constants. A class rather than a module, so that its
''' Font and Color do not hide System.Drawing.Font and Color elsewhere in the namespace.
''' </summary>
Friend NotInheritable Class Constants

    Public Const Activity As String = "Activity"
    Public Const MaximumSentences As String = "Maximum Sentences"
    Public Const Randomized As String = "Randomized"
    Public Const ScrambleLevels As String = "Scramble Levels"
    Public Const RemovePunctuation As String = "Remove Punctuation"
    Public Const RemoveInitialCapitalization As String = "Remove Initial Capitalization"
    Public Const Font As String = "Font"
    Public Const Color As String = "Text Color"
    Public Const KeyColor As String = "Key Color"
    Public Const VerticalSpacing As String = "Vertical Spacing"

End Class
