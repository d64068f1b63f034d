' Holds the display settings for the worksheet alphabet (visibility, whether the language script
' replaces it, font and color) and moves them between a SmartPropertyGrid, XML and memory.
' GetProperties builds one grid category whose rows are bound by property name to this instance,
' so grid edits pass through the property setters below. WriteProperties and ReadProperties hand
' the whole object to XmlUtilities under the key "MyActivity.Alphabet", so both must keep that key
' identical for saved settings to load back. The instance owns its Font: the constructor assigns a
' default one and Dispose releases whichever Font TextFont holds at that moment.
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Xml
Imports System.Drawing
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.PropertyEditors
Public Class AlphabetProperties : Implements IDisposable
    Private _visible As Boolean
    Private _useScript As Boolean
    ''' <summary>
    ''' Starts as Nothing and changes only through the TextFont setter, so it stays Nothing if the
    ''' constructor's default font is rejected by the size check.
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

    <Browsable(True)> _
    <PropertyValueDisplayedAs(New String() {"", ""})> _
    Public Property UseScript() As Boolean
        Get
            Return _useScript
        End Get
        Set(ByVal value As Boolean)
            _useScript = value
        End Set
    End Property


    <Browsable(True)> _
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
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' Silently ignores Nothing and any size of 145 or more in the font's own unit, keeping
            ' the previous font and raising no error; for example a 144.5 font is stored, while a
            ' 145 font is dropped.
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

        ' The rows appended below all hang off this root category through p.
        p = propGrid.AppendRootCategory(1, "Alphabet")
        p.Property.Tag = PropertyTagEnumeration.Category

        ' The fifth argument must match a property name on Me; renaming a property without
        ' changing this string breaks the row's binding.
        cp = propGrid.AppendProperty(p, 2, "Visible", Me, "Visible", "")
        cp.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cp.Property.Value.Look = New PropertyCheckboxLook()
        ' Each editable row is tagged Refresh1 while the root is tagged Category, so code that
        ' inspects tags can tell the two kinds apart.
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Determines whether the alphabet is displayed at the top of the worksheet."

        cp = propGrid.AppendProperty(p, 2, "Use Script", Me, "UseScript", "")
        cp.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cp.Property.Value.Look = New PropertyCheckboxLook()
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Determines whether the language script is used in place of the alphabet."

        ' Removes these four Font members from the expanded font row; the remaining ones (name,
        ' size, bold, italic, underline) are those styled by the attributes on TextFont.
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


    Public Sub New()
        ' Goes through the setter, so the default font faces the same Nothing and size check as
        ' any other value.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
    End Sub

#Region " Read/Write "
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If Not writer Is Nothing Then
            ' The caller must carry on with the writer returned here; a Nothing writer comes back
            ' as is, with nothing written.
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Alphabet")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
        ' The navigator is passed on unchecked and the result is always True, so the return value
        ' never tells whether anything was read.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Alphabet")
        Return True
    End Function
#End Region

#Region "IDisposable Members"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Disposes whichever Font TextFont holds now, so a Font handed to the setter
                ' becomes owned by this object and is unusable elsewhere after disposal.
                If Not TextFont Is Nothing Then
                    TextFont.Dispose()
                End If

            End If

        End If
        ' Set even when disposing is False, so any later call skips the cleanup above.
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
