' Holds the settings of a bad word check (an on/off flag and a filter value), shows them as a "Bad
' Word Filter" category in a SmartPropertyGrid, and saves or loads them as XML. GetProperties
' binds each grid row to a property of this instance by name, so edits made in the grid pass
' through the property accessors below. WriteProperties and ReadProperties both hand this instance
' to XmlUtilities under the same name, "MyActivity.BadWordCheck", so a block that was written can
' be read back into the same properties.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports VisualHint.SmartPropertyGrid
Imports System.Drawing
Imports System.Xml
Imports System.Xml.XPath

Public Class BadWordCheckProperties
    Implements IDisposable
    ''' <summary>
    ''' Defaults to True, so a new instance starts with the check switched on.
    ''' </summary>
    Private _active As Boolean = True
    Private _badWordEditor As String = String.Empty

    ''' <summary>
    ''' Both display strings are empty, so the checkbox row shows no True or False text beside the
    ''' box.
    ''' </summary>
    <Browsable(True), PropertyValueDisplayedAs(New String() {"", ""})> _
    Public Property Active() As Boolean
        Get
            Return _active
        End Get
        Set(ByVal value As Boolean)
            _active = value
        End Set
    End Property

    <TypeConverter(GetType(GenericTypeConverter))> _
    Public Property BadWordEditor() As String
        Get
            Return _badWordEditor
        End Get
        Set(ByVal value As String)
            value = String.Empty
            _badWordEditor = value
        End Set
    End Property

    Public Sub GetProperties( _
           ByVal propGrid As PropertyGrid)
        ' The exception is thrown before anything is appended, so a null grid never leaves a
        ' half-built category.
        If (propGrid Is Nothing) Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim parentCategory As PropertyEnumerator = Nothing
        Dim prop As PropertyEnumerator = Nothing
        Dim p As PropertyEnumerator

        parentCategory = propGrid.AppendRootCategory(PropertyFlagsEnumeration.CaptionSubItem, _
                                                                    "Bad Word Filter")
        ' Marks the root row as a category rather than as an editable value.
        parentCategory.Property.Tag = PropertyTagEnumeration.Category


        prop = propGrid.AppendProperty(parentCategory, PropertyFlagsEnumeration.CaptionRightValue, _
                                            "Active", _
                                            Me, "Active", "")
        ' The checkbox feel and the checkbox look are set as a pair: the feel sets how the value
        ' is edited and the look sets how it is drawn.
        prop.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prop.Property.Value.Look = New PropertyCheckboxLook()
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Determines whether the activity is checked for inappropriate words."

        p = propGrid.AppendProperty(parentCategory, 6, "Filter", _
                                   Me, "BadWordEditor", "")


        ' The edit button feel gives the Filter row the ellipsis button that its comment text
        ' refers to.
        p.Property.Feel = propGrid.GetRegisteredFeel("editbutton")
        p.Property.Tag = PropertyTagEnumeration.Refresh1

        p.Property.Comment = "Specifies the list of words to be checked. Press the ellipsis button to open the filter."

    End Sub

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        ' A null writer is returned unchanged, and nothing is written.
        If (Not (writer Is Nothing)) Then
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.BadWordCheck")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean

        ' Returns True whatever the read finds, and the navigator is passed on without a null
        ' check.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.BadWordCheck")
        Return True

    End Function


#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region


End Class
