' Holds eight Boolean flags, one per compass direction, that say which ways words may be placed;
' only West to East and North to South start as True. GetProperties puts one checkbox row per flag
' under a single root category of a SmartPropertyGrid, passing this object and the property name
' so the grid reads and writes the flag through that property. WriteProperties and ReadProperties
' hand the object to XmlUtilities under one fixed element name to save and restore the flags as
' XML. Dispose only sets a flag, since the class holds nothing to release.
Imports VisualHint.SmartPropertyGrid
Public Class SearchDirections
    Implements IDisposable
    ''' <summary>
    ''' True by default, together with _searchNorthToSouth, so a new instance allows exactly two
    ''' directions until the user changes them.
    ''' </summary>
    Private _searchWestToEast As Boolean = True
    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> Public Property SearchWestToEast() As Boolean
        Get
            Return _searchWestToEast
        End Get
        Set(ByVal Value As Boolean)
            _searchWestToEast = Value
        End Set
    End Property
    Private _searchNorthwestToSoutheast As Boolean
    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> Public Property SearchNorthwestToSoutheast() As Boolean
        Get
            Return _searchNorthwestToSoutheast
        End Get
        Set(ByVal Value As Boolean)
            _searchNorthwestToSoutheast = Value
        End Set
    End Property
    Private _searchNorthToSouth As Boolean = True
    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> Public Property SearchNorthToSouth() As Boolean
        Get
            Return _searchNorthToSouth
        End Get
        Set(ByVal Value As Boolean)
            _searchNorthToSouth = Value
        End Set
    End Property
    Private _searchNortheastToSouthwest As Boolean
    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> Public Property SearchNortheastToSouthwest() As Boolean
        Get
            Return _searchNortheastToSouthwest
        End Get
        Set(ByVal Value As Boolean)
            _searchNortheastToSouthwest = Value
        End Set
    End Property
    Private _searchEastToWest As Boolean
    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> Public Property SearchEastToWest() As Boolean
        Get
            Return _searchEastToWest
        End Get
        Set(ByVal Value As Boolean)
            _searchEastToWest = Value
        End Set
    End Property
    Private _searchSoutheastToNorthwest As Boolean
    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> Public Property SearchSoutheastToNorthwest() As Boolean
        Get
            Return _searchSoutheastToNorthwest
        End Get
        Set(ByVal Value As Boolean)
            _searchSoutheastToNorthwest = Value
        End Set
    End Property
    Private _searchSouthToNorth As Boolean
    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> Public Property SearchSouthToNorth() As Boolean
        Get
            Return _searchSouthToNorth
        End Get
        Set(ByVal Value As Boolean)
            _searchSouthToNorth = Value
        End Set
    End Property
    Private _searchSouthwestToNortheast As Boolean
    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> Public Property SearchSouthwestToNortheast() As Boolean
        Get
            Return _searchSouthwestToNortheast
        End Get
        Set(ByVal Value As Boolean)
            _searchSouthwestToNortheast = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds the grid rows for this object; a null grid raises ArgumentNullException before
    ''' anything is appended, so the grid is left untouched in that case.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If
        Dim prop As PropertyEnumerator = Nothing
        Dim cur As PropertyEnumerator = Nothing

        ' The root category is created first because every row below is appended beneath the
        ' enumerator it returns.
        prop = propGrid.AppendRootCategory(1, "Search Directions")
        ' The category row gets the Category tag, while each flag row below gets Generate, so code
        ' reading the tags can tell the header apart from the editable settings.
        prop.Property.Tag = PropertyTagEnumeration.Category

        ' The last two name arguments bind the row to a property of Me by name, so the string must
        ' match the property declaration exactly; renaming a property without updating it here
        ' breaks that row.
        cur = propGrid.AppendProperty(prop, 2, "W to E", Me, "SearchWestToEast", "")
        ' Each flag row uses the registered "checkbox" feel for editing and a PropertyCheckboxLook
        ' for drawing, so a Boolean shows as a tick box rather than a text value.
        cur.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cur.Property.Value.Look = New PropertyCheckboxLook()
        ' ImageIndex picks the row's icon from the grid's image list; the indices do not follow
        ' row order, for example E to W uses 0 and W to E uses 7.
        cur.Property.ImageIndex = 7
        cur.Property.Tag = PropertyTagEnumeration.Generate
        ' The Comment text is the help string the grid shows for the selected row.
        cur.Property.Comment = "Indicates whether words are placed in a West to East direction."

        cur = propGrid.AppendProperty(prop, 2, "NW to SE", Me, "SearchNorthwestToSoutheast", "")
        cur.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cur.Property.Value.Look = New PropertyCheckboxLook()
        cur.Property.ImageIndex = 3
        cur.Property.Tag = PropertyTagEnumeration.Generate
        cur.Property.Comment = "Indicates whether words are placed in a Northwest to Southeast direction."

        cur = propGrid.AppendProperty(prop, 2, "N to S", Me, "SearchNorthToSouth", "")
        cur.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cur.Property.Value.Look = New PropertyCheckboxLook()
        cur.Property.ImageIndex = 2
        cur.Property.Tag = PropertyTagEnumeration.Generate
        cur.Property.Comment = "Indicates whether words are placed in a North to South direction."

        cur = propGrid.AppendProperty(prop, 2, "NE to SW", Me, "SearchNortheastToSouthwest", "")
        cur.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cur.Property.Value.Look = New PropertyCheckboxLook()
        cur.Property.ImageIndex = 1
        cur.Property.Tag = PropertyTagEnumeration.Generate
        cur.Property.Comment = "Indicates whether words are placed in a Northeast to Southwest direction."

        cur = propGrid.AppendProperty(prop, 2, "E to W", Me, "SearchEastToWest", "")
        cur.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cur.Property.Value.Look = New PropertyCheckboxLook()
        cur.Property.ImageIndex = 0
        cur.Property.Tag = PropertyTagEnumeration.Generate
        cur.Property.Comment = "Indicates whether words are placed in an East to West direction."

        cur = propGrid.AppendProperty(prop, 2, "SE to NW", Me, "SearchSoutheastToNorthwest", "")
        cur.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cur.Property.Value.Look = New PropertyCheckboxLook()
        cur.Property.ImageIndex = 4
        cur.Property.Tag = PropertyTagEnumeration.Generate
        cur.Property.Comment = "Indicates whether words are placed in a Southeast to Northwest direction."

        cur = propGrid.AppendProperty(prop, 2, "S to N", Me, "SearchSouthToNorth", "")
        cur.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cur.Property.Value.Look = New PropertyCheckboxLook()
        cur.Property.ImageIndex = 5
        cur.Property.Tag = PropertyTagEnumeration.Generate
        cur.Property.Comment = "Indicates whether words are placed in a South to North direction."

        cur = propGrid.AppendProperty(prop, 2, "SW to NE", Me, "SearchSouthwestToNortheast", "")
        cur.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cur.Property.Value.Look = New PropertyCheckboxLook()
        cur.Property.ImageIndex = 6
        cur.Property.Tag = PropertyTagEnumeration.Generate
        cur.Property.Comment = "Indicates whether words are placed in a Southwest to Northeast direction."

    End Sub

    ''' <summary>
    ''' Does nothing, so the starting flag values come only from the field initializers above.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' A null writer comes back unchanged and nothing is written; otherwise the caller gets
    ''' whatever XmlUtilities returns and should keep using that writer.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As Xml.XmlTextWriter
        If writer IsNot Nothing Then
            ' The name "MyActivity.SearchDirections" must be identical to the one in
            ' ReadProperties, or saved flags would not be found when reading back.
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.SearchDirections")
        End If
        Return writer
    End Function
    Public Function ReadProperties(ByVal navigator As Xml.XPath.XPathNavigator) As Boolean
        ' Always returns True once XmlUtilities returns; any exception thrown inside that call
        ' reaches the caller instead of producing False.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.SearchDirections")
        Return True
    End Function

    ''' <summary>
    ''' Set by Dispose so that a second call runs no cleanup again.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

#Region " IDisposable Support "
    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

            End If

        End If
        ' Set after the check whether or not disposing is True, so every later call skips the
        ' block above.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime not to run a finalizer for this object, because Dispose has already
        ' done the cleanup.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
