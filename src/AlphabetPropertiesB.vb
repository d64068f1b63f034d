' Holds alphabet display settings (visibility, font and color, with no script option) and moves
' them between a SmartPropertyGrid, XML and memory. GetProperties adds three rows bound by
' property name to this instance, so grid edits go through the setters. WriteProperties and
' ReadProperties pass the object to XmlUtilities under "MyActivity.Alphabet", the same key
' AlphabetProperties uses. The instance owns its Font, created in the constructor and released by
' Dispose.
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Xml
Imports System.Drawing
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.PropertyEditors
Public Class AlphabetPropertiesB : Implements IDisposable
    Private _visible As Boolean
    ''' <summary>
    ''' Remains Nothing until the setter accepts a font, which is why Dispose checks it first.
    ''' </summary>
    Private _textFont As Font
    Private _textColor As Color = Color.Black

    <PropertyValueDisplayedAs(New String() {"", ""})> _
    <Browsable(True)> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property

    <PropertyValueDisplayedAs("Underline", _
                          "Yes", _
                          "No")> _
    <PropertyValueDisplayedAs("Bold", _
                                "Yes", _
                                "No")> _
    <PropertyValueDisplayedAs("Italic", _
                                "Yes", _
                                "No")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Underline", "list")> _
    <PropertyFeel("Bold", "list")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Italic", "list")> _
    <PropertyFeel("Name", "editlist")> _
    <PropertyLook("Name", GetType(PropertyFontNameLook))> _
    <Browsable(True)> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' Rejects Nothing and sizes of 145 or more without any error, leaving the old font in
            ' place; a 12 font is kept, a 200 font is ignored.
            If Not value Is Nothing AndAlso value.Size < 145 Then
                _textFont = value
            End If
        End Set
    End Property

    <Browsable(True)> _
    <Editor(GetType(EditorColor), GetType(UITypeEditor))> _
    <ForceEditor()> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property

    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim p As PropertyEnumerator = Nothing
        Dim cp As PropertyEnumerator = Nothing

        ' Root category for the rows appended below through p.
        p = propGrid.AppendRootCategory(1, "Alphabet")
        p.Property.Tag = PropertyTagEnumeration.Category

        ' "Visible" as the fifth argument is the property name looked up on Me; it must follow any
        ' rename of the property.
        cp = propGrid.AppendProperty(p, 2, "Visible", Me, "Visible", "")
        cp.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cp.Property.Value.Look = New PropertyCheckboxLook()
        ' Editable rows carry Refresh1 and the root carries Category, letting tag-based code
        ' separate rows from categories.
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Determines whether the alphabet is displayed at the top of the worksheet."

        ' The four hidden names are Font members, leaving name, size, bold, italic and underline,
        ' the ones configured by the attributes on TextFont.
        cp = propGrid.AppendProperty( _
            p, _
            1, _
            "Font", _
            Me, _
            "TextFont", _
            "", _
                New PropertyHideAttribute("GdiCharSet"), _
            New PropertyHideAttribute("GdiVerticalFont"), _
            New PropertyHideAttribute("Strikeout"), _
            New PropertyHideAttribute("Unit"))
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "The font used to display the alphabet. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        cp = propGrid.AppendProperty(p, 1, "Color", Me, "TextColor", "")
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Specifies the color used to display the alphabet. Press the ellipsis button to display the color selection dialog."
    End Sub
#Region " Read/Write "
    Public Sub New()
        ' Assigned through the setter, so a default font of 145 or more or Nothing would leave
        ' _textFont unset.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
    End Sub

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If Not writer Is Nothing Then
            ' Later writing must use the writer returned here; with a Nothing writer nothing is
            ' written and Nothing is returned.
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Alphabet")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
        ' Returns True whatever the navigator holds, including when nothing matched.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Alphabet")
        Return True
    End Function
#End Region

#Region "IDisposable Members"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Releases whatever Font TextFont holds, so any Font assigned through the setter
                ' is owned and disposed by this object.
                If Not TextFont Is Nothing Then
                    TextFont.Dispose()
                End If

            End If

        End If
        ' Marked disposed on every call, so repeated calls release nothing twice.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region
End Class
