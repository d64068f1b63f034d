''' <summary>
''' This holds one property-grid entry's key, title, position and expansion state.
''' </summary>
Public Class PropGridItem
    Private _index As Integer                           'storage variable
    Private _key As String = String.Empty               'storage variable
    ''' <summary>
    ''' New items start expanded. Key and Title start empty rather than Nothing.
    ''' </summary>
    Private _expanded As Boolean = True                 'storage variable
    Private _title As String = String.Empty             'storage variable
    ''Number which represents the item in the collection.
    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal value As Integer)
            _index = value
        End Set
    End Property
    ''Name of the key property.
    Public Property Key() As String
        Get
            Return _key
        End Get
        Set(ByVal value As String)
            _key = value
        End Set
    End Property
    ''Title of the item in the PropertyGrid.
    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property
    ''Is the item expanded?
    Public Property Expanded() As Boolean
        Get
            Return _expanded
        End Get
        Set(ByVal value As Boolean)
            _expanded = value
        End Set
    End Property
End Class
