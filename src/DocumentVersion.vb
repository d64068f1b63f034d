''' <summary>
''' Name and four-part version of a document. All parts default to 0 and ApplicationName to Nothing;
''' nothing here validates or compares them.
''' </summary>
Public Class DocumentVersion

    ''' <summary>
    ''' Backing field for ApplicationName; the getter returns exactly what the setter last stored,
    ''' with no copying or trimming.
    ''' </summary>
    Private _applicationName As String
    Public Property ApplicationName As String
        Get
            Return _applicationName
        End Get
        Set(value As String)
            _applicationName = value
        End Set
    End Property

    ''' <summary>
    ''' Major, Minor, Build and Revision each wrap their own Integer field this same way, so any
    ''' Integer, negatives included, is stored as given.
    ''' </summary>
    Private _major As Integer
    Public Property Major As Integer
        Get
            Return _major
        End Get
        Set(value As Integer)
            _major = value
        End Set
    End Property

    ''' <summary>
    ''' Setting one part leaves the other three unchanged, so changing a version means setting every
    ''' part that should differ.
    ''' </summary>
    Private _minor As Integer
    Public Property Minor As Integer
        Get
            Return _minor
        End Get
        Set(value As Integer)
            _minor = value
        End Set
    End Property

    Private _build As Integer
    Public Property Build As Integer
        Get
            Return _build
        End Get
        Set(value As Integer)
            _build = value
        End Set
    End Property

    Private _revision As Integer
    Public Property Revision As Integer
        Get
            Return _revision
        End Get
        Set(value As Integer)
            _revision = value
        End Set
    End Property


End Class
