''' <summary>
''' Shares mutable values among all code in the assembly through module-level fields.
''' </summary>
Friend Module MyGlobalVariables

    Public OpenWithFilePath As String
    Public Evaluation As Boolean
    Public Light As Boolean
    Public BlockAppSettingsSave As Boolean
    Public SpecialControlColor As Color

End Module
