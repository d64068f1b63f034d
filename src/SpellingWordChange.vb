''' <summary>
''' Pairs a bad word with its new word as two read-write properties, storing whatever is assigned
''' without checks.
''' </summary>
Public Class SpellingWordChange
    ''' <summary>
    ''' Both fields start as empty strings rather than Nothing, though the setters still accept
    ''' Nothing.
    ''' </summary>
    Private _badWord As String = String.Empty
    Private _newWord As String = String.Empty

    Public Property BadWord() As String
        Get
            Return _badWord
        End Get
        Set(ByVal value As String)
            _badWord = value
        End Set
    End Property

    Public Property NewWord() As String
        Get
            Return _newWord
        End Get
        Set(ByVal value As String)
            _newWord = value
        End Set
    End Property

End Class
