' Holds border settings (visibility, color and line width), lists them in a SmartPropertyGrid, and
' saves or loads them as XML under "MyActivity.Border". GetProperties does not create a root
' category of its own. Instead, the caller passes an existing category and a "Border" sub-category
' is appended beneath it, so the caller must build that parent first. Each grid row is bound to a
' property of this instance by name, and every row appended here is tagged Refresh1.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports VisualHint.SmartPropertyGrid
Imports System.Drawing
Imports System.Xml
Imports System.Xml.XPath


Public Class BorderPropertiesA
    Implements IDisposable

    ''' <summary>
    ''' Together, the defaults describe a visible DimGray border with a line width of 1.
    ''' </summary>
    Private _visible As Boolean = True
    Private _color As Color = Color.DimGray
    Private _lineWidth As Integer = 1

    <Browsable(True), PropertyValueDisplayedAs(New String() {"", ""})> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes, not a feel set in GetProperties, give the Color row its color editor and
    ''' button.
    ''' </summary>
    <Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor)), _
     Browsable(True), _
     ForceEditor()> _
    Public Property Color() As Drawing.Color
        Get
            Return _color
        End Get
        Set(ByVal value As Drawing.Color)
            _color = value
        End Set
    End Property

    ''' <summary>
    ''' The validator limits grid edits to the range 1 through 10. The setter itself stores any
    ''' integer, so code that assigns LineWidth directly gets no range check.
    ''' </summary>
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 1, 10)> _
    Public Property LineWidth() As Integer
        Get
            Return _lineWidth
        End Get
        Set(ByVal value As Integer)
            _lineWidth = value
        End Set
    End Property

    Public Sub GetProperties( _
        ByVal propGrid As PropertyGrid, ByVal parentCategory As PropertyEnumerator)
        If (propGrid Is Nothing) Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim catBorder As PropertyEnumerator = Nothing

        Dim prop As PropertyEnumerator = Nothing

        ' parentCategory is passed on without a null check, and the new Border sub-category holds
        ' all three rows appended below.
        catBorder = propGrid.AppendSubCategory(parentCategory, _
                                                PropertyFlagsEnumeration.CaptionSubItem, "Border")
        prop = propGrid.AppendProperty(catBorder, _
                                            PropertyFlagsEnumeration.CaptionRightValue, _
                                            "Visible", _
                                            Me, "Visible", "")

        prop.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prop.Property.Value.Look = New PropertyCheckboxLook()
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Determines whether the border is displayed."

        prop = propGrid.AppendProperty(catBorder, _
                                            PropertyFlagsEnumeration.CaptionSubItem, _
                                            "Color", Me, "Color", "")

        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Specifies the color used to display the border. Press the ellipsis button to display the color selection dialog."

        prop = propGrid.AppendProperty(catBorder, _
                                           4, _
                                           "Line Width", Me, "LineWidth", "")

        ' The edit up/down feel gives the row spin buttons, while the validator on LineWidth keeps
        ' grid edits within 1 to 10.
        prop.Property.Feel = propGrid.GetRegisteredFeel("editupdown")

        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Sets the width of the line."
    End Sub

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        ' A null writer is returned unchanged, and nothing is written.
        If (Not (writer Is Nothing)) Then
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Border")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Border")
        ' Always reports success. An exception inside XmlUtilities.ReadProperties propagates to
        ' the caller rather than becoming False.
        Return True

    End Function

#Region "IDisposable Support"
    ''' <summary>
    ''' Becomes True on the first call to Dispose.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

End Class
