' Holds how the choices are displayed (font, color and lettering case) and how many choices each
' item has. It lists these under a "Choices" root category in a SmartPropertyGrid and saves or
' loads them as XML. It offers no text case setting, yet it reads and writes under the same name,
' "MyActivity.Choices", as ChoicesProperties. The constructor sets the default font through the
' TextFont setter so that the size check applies. Dispose releases the stored font, so this
' instance owns any font assigned to it.
Imports System.ComponentModel
Imports VisualHint.SmartPropertyGrid
Imports System.Xml
Imports System.Xml.XPath
Imports System.Drawing


Public Class ChoicesProperties2
    Implements IDisposable

    ''' <summary>
    ''' These attributes configure the Font row's sub-rows. Name gets an editable list drawn with
    ''' the font-name look, Bold, Italic and Underline become Yes and No lists, and Size gets spin
    ''' buttons.
    ''' </summary>
    <PropertyFeel("Name", "editlist"), _
    PropertyLook("Name", GetType(PropertyFontNameLook)), _
    PropertyFeel("Italic", "list"), _
    PropertyValueDisplayedAs("Bold", _
                            New String() {"Yes", "No"}), _
    PropertyValueDisplayedAs("Underline", _
                            New String() {"Yes", "No"}), _
    PropertyValueDisplayedAs("Italic", _
                            New String() {"Yes", "No"}), _
    PropertyFeel("Underline", "list"), _
    PropertyFeel("Bold", "list"), _
    PropertyFeel("Size", "editupdown"), _
    Browsable(True), _
    PropertyFeel("Size", "editupdown")> _
     Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' A null font is ignored, so the current font survives.
            If Not value Is Nothing Then
                ' Fonts of size 145 or more are dropped without an error. For example, 144 is
                ' kept, while 150 leaves the earlier font in place.
                If (value.Size < 145.0F) Then
                    _textFont = value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing until a font passes the setter's checks.
    ''' </summary>
    Private _textFont As Font

    <ForceEditor, _
    Browsable(True), _
    Editor(GetType(PropertyEditors.EditorColor), GetType(Drawing.Design.UITypeEditor))> _
        Public Property TextColor() As Drawing.Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Drawing.Color)
            _textColor = value
        End Set
    End Property
    Private _textColor As Drawing.Color = Color.Black


    ''' <summary>
    ''' The two labels are matched by position to the values of TextCaseEnumeration.
    ''' </summary>
    <Browsable(True), _
    PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase"})> _
    Public Property LetteringCase() As TextCaseEnumeration
        Get
            Return _letteringCase
        End Get
        Set(ByVal value As TextCaseEnumeration)
            _letteringCase = value
        End Set
    End Property
    Private _letteringCase As TextCaseEnumeration = TextCaseEnumeration.Uppercase


    ''' <summary>
    ''' The validator confines grid edits to 2 through 6. The setter stores whatever it receives, so
    ''' code assigning the property directly bypasses that range.
    ''' </summary>
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 2, 6)> _
        Public Property NumberOfChoices() As Integer
        Get
            Return _numberOfChoices
        End Get
        Set(ByVal value As Integer)
            _numberOfChoices = value
        End Set
    End Property
    Private _numberOfChoices As Integer = 4

    Public Sub GetProperties( _
            ByVal propGrid As PropertyGrid)
        If (propGrid Is Nothing) Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim root As PropertyEnumerator = Nothing

        Dim prop As PropertyEnumerator = Nothing


        root = propGrid.AppendRootCategory(PropertyFlagsEnumeration.CaptionSubItem, "Choices")
        root.Property.Tag = PropertyTagEnumeration.Category


        ' Hiding GdiCharSet, GdiVerticalFont, Strikeout and Unit leaves name, size, bold, italic
        ' and underline as the editable font sub-rows.
        prop = propGrid.AppendProperty(root, PropertyFlagsEnumeration.CaptionSubItem, "Font", _
                                  Me, "TextFont", _
                                  "", _
                                  New PropertyHideAttribute("GdiCharSet"), _
                                  New PropertyHideAttribute("GdiVerticalFont"), _
                                  New PropertyHideAttribute("Strikeout"), _
                                  New PropertyHideAttribute("Unit"))
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "The font used to display the choices. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        prop = propGrid.AppendProperty(root, PropertyFlagsEnumeration.CaptionSubItem, _
                                            "Color", Me, "TextColor", "")

        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Specifies the color used to display the choices. Press the ellipsis button to display the color selection dialog."

        prop = propGrid.AppendProperty(root, PropertyFlagsEnumeration.CaptionSubItem, _
                                            "Lettering Case", Me, "LetteringCase", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("list")

        prop.Property.Comment = "Specifies the case the lettering is displayed in."
        ' Uses the Generate tag, unlike the Refresh1 tag on the font and color rows.
        prop.Property.Tag = PropertyTagEnumeration.Generate

        prop = propGrid.AppendProperty(root, 4, _
                                               "Number of Choices", Me, "NumberOfChoices", "")

        ' Spin buttons step the value, and the validator on NumberOfChoices keeps grid edits
        ' within 2 to 6.
        prop.Property.Feel = propGrid.GetRegisteredFeel("editupdown")

        prop.Property.Tag = PropertyTagEnumeration.Generate

        prop.Property.Comment = "Sets the number of choices for each item. Range is 2 to 6."

    End Sub

    ''' <summary>
    ''' Going through TextFont applies the null and size checks to the default font. If the font is
    ''' rejected, the field remains Nothing.
    ''' </summary>
    Public Sub New()
        'set dependent property
        TextFont = FontUtilities.GetDefaultWorksheetFont(12.0F)

    End Sub

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        ' A null writer is returned unchanged, and nothing is written.
        If (Not (writer Is Nothing)) Then
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Choices")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean

        ' Always returns True, and the navigator is passed on unchecked.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Choices")
        Return True

    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' The font is released only when disposing is True, and the flag set afterwards
            ' prevents a second release.
            If disposing Then
                If Not Me._textFont Is Nothing Then
                    Me._textFont.Dispose()
                End If
            End If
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
