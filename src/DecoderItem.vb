''' <summary>
''' Holds a pair of string values, DScript and DKey, as plain read-write properties with no checks;
''' both stay Nothing until they are set.
''' </summary>
Public Class DecoderItem

    ' Variables
    Private _dScript As String
    Private _dKey As String

    ' Constructor
    Public Sub New()
    End Sub

    ' Accessors
    Public Property DScript() As String
        Get
            Return _dScript
        End Get
        Set(ByVal Value As String)
            _dScript = Value
        End Set
    End Property
    Public Property DKey() As String
        Get
            Return _dKey
        End Get
        Set(ByVal Value As String)
            _dKey = Value
        End Set
    End Property
End Class
