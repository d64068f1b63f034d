''' <summary>
''' Pairs a string with an integer in two read-write properties that store and return their values
''' unchanged.
''' </summary>
Public Class PunctuationCount
    Private _count As Integer
    Public Property Count() As Integer
        Get
            Return _count
        End Get
        Set(ByVal value As Integer)
            _count = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty string, so Character is not Nothing before its first set.
    ''' </summary>
    Private _character As String = String.Empty
    Public Property [Character]() As String
        Get
            Return _character
        End Get
        Set(ByVal value As String)
            _character = value
        End Set
    End Property
End Class
