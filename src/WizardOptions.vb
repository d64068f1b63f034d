''' <summary>
''' Holds four wizard settings in backing fields behind plain properties that store and return
''' values unchanged, with no validation or checks between them.
''' </summary>
Public Class WizardOptions
    Private _activityName As String = String.Empty
    ''' <summary>
    ''' Defaults to zero; because it is an Integer rather than a Boolean, any whole number is kept
    ''' as set.
    ''' </summary>
    Private _showWordBank As Integer
    Private _worksheetTitle As String = String.Empty
    Private _dataFilePath As String = String.Empty

    Public Property ActivityName() As String
        Get
            Return _activityName
        End Get
        Set(ByVal value As String)
            ' String setters store Nothing if given it, replacing the empty-string default.
            _activityName = value
        End Set
    End Property
    Public Property ShowWordBank() As Integer
        Get
            Return _showWordBank
        End Get
        Set(ByVal value As Integer)
            _showWordBank = value
        End Set
    End Property


    Public Property WorksheetTitle() As String
        Get
            Return _worksheetTitle
        End Get
        Set(ByVal value As String)
            _worksheetTitle = value
        End Set
    End Property


    Public Property DataFilePath() As String
        Get
            Return _dataFilePath
        End Get
        Set(ByVal value As String)
            _dataFilePath = value
        End Set
    End Property

End Class
