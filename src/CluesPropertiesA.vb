' Holds the clue display settings (visibility, font, color and bottom padding), lists them under a
' "Clues" root category in a SmartPropertyGrid, and saves or loads them as XML under
' "MyActivity.Clues". The constructor requests a default font at size 11 and assigns it through
' TextFont, so the setter's checks apply. GetProperties binds each row to a property of this
' instance by name and tags every value row Refresh1. Dispose releases the stored font, so any
' font assigned here becomes owned by this instance.
Imports System.ComponentModel
Imports VisualHint.SmartPropertyGrid
Imports System.Drawing
Imports System.Xml
Imports System.Xml.XPath

Public Class CluesPropertiesA
    Implements IDisposable

    ''' <summary>
    ''' Both display strings are empty, so the checkbox row shows no True or False text.
    ''' </summary>
    <Browsable(True), PropertyValueDisplayedAs(New String() {"", ""})> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property
    Private _visible As Boolean = True


    ''' <summary>
    ''' These attributes shape the expanded Font sub-rows. Name is an editable list with the
    ''' font-name look, Bold, Italic and Underline are Yes and No lists, and Size uses spin buttons.
    ''' </summary>
    <PropertyValueDisplayedAs("Bold", _
                                New String() {"Yes", "No"}), _
    PropertyFeel("Italic", "list"), _
    PropertyValueDisplayedAs("Underline", _
                           New String() {"Yes", "No"}), _
    PropertyFeel("Size", "editupdown"), _
    PropertyFeel("Name", "editlist"), _
    PropertyLook("Name", GetType(PropertyFontNameLook)), _
    Browsable(True), _
    PropertyValueDisplayedAs("Italic", _
                            New String() {"Yes", "No"}), _
    PropertyFeel("Size", "editupdown"), _
    PropertyFeel("Underline", "list"), _
    PropertyFeel("Bold", "list")> _
        Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' The empty first branch makes a null font a no-op. Otherwise, sizes of 145 or more
            ' are dropped, so 144 is stored and 145 leaves the earlier font in place.
            If (value Is Nothing) Then
            ElseIf (value.Size < 145.0F) Then
                _textFont = value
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
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property
    Private _textColor As Color = Color.Black

    ''' <summary>
    ''' The validator limits grid edits to 5 through 400, which the row comment describes as
    ''' hundredths of an inch. The setter stores any integer, so direct assignments are not range
    ''' checked.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 400), _
    Browsable(True)> _
       Public Property BottomPadding() As Integer
        Get
            Return _bottomPadding
        End Get
        Set(ByVal value As Integer)
            _bottomPadding = value
        End Set
    End Property
    ''' <summary>
    ''' A default of 25 hundredths works out to a quarter of an inch.
    ''' </summary>
    Private _bottomPadding As Integer = 25


    Public Sub GetProperties( _
            ByVal propGrid As PropertyGrid)
        If (propGrid Is Nothing) Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim prop As PropertyEnumerator = Nothing
        Dim parentCategory As PropertyEnumerator = Nothing

        parentCategory = propGrid.AppendRootCategory(PropertyFlagsEnumeration.CaptionSubItem, _
                                                                    "Clues")
        ' Marks the root row as a category rather than as an editable value.
        parentCategory.Property.Tag = PropertyTagEnumeration.Category

        prop = propGrid.AppendProperty(parentCategory, PropertyFlagsEnumeration.CaptionRightValue, _
                                           "Visible", _
                                           Me, "Visible", "")

        ' The checkbox feel and look are set together, one for editing and one for drawing the
        ' box.
        prop.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prop.Property.Value.Look = New PropertyCheckboxLook()
        prop.Property.Tag = PropertyTagEnumeration.Refresh1

        prop.Property.Comment = "Determines whether the clues are displayed at the bottom of the worksheet."

        ' The hidden attributes drop the GdiCharSet, GdiVerticalFont, Strikeout and Unit sub-rows
        ' from the Font row.
        prop = propGrid.AppendProperty(parentCategory, PropertyFlagsEnumeration.CaptionSubItem, "Font", _
                                  Me, "TextFont", _
                                  "", _
                                  New PropertyHideAttribute("GdiCharSet"), _
                                  New PropertyHideAttribute("GdiVerticalFont"), _
                                  New PropertyHideAttribute("Strikeout"), _
                                  New PropertyHideAttribute("Unit"))
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "The font used to display the clues. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        prop = propGrid.AppendProperty(parentCategory, PropertyFlagsEnumeration.CaptionSubItem, _
                                            "Color", Me, "TextColor", "")

        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Specifies the color used to display the clues text. Press the ellipsis button to display the color selection dialog."

        prop = propGrid.AppendProperty(parentCategory, 5, _
                                    "Bottom Padding", Me, "BottomPadding", "")

        ' Spin buttons step the padding, and the validator keeps grid edits within 5 to 400.
        prop.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prop.Property.Tag = PropertyTagEnumeration.Refresh1

        prop.Property.Comment = "Sets the padding between the clues and the following worksheet element, usually a word bank, in hundredths of an inch. Range 5 to 400."

    End Sub

    ''' <summary>
    ''' Setting TextFont instead of the field applies the null and size checks to the default font.
    ''' If the font is rejected, _textFont stays Nothing.
    ''' </summary>
    Public Sub New()
        'set dependent property
        TextFont = FontUtilities.GetDefaultWorksheetFont(11.0F)

    End Sub

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        ' A null writer is returned unchanged, and nothing is written.
        If (Not (writer Is Nothing)) Then
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Clues")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean

        ' Always returns True, and the navigator is passed on without a null check.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Clues")
        Return True

    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' TextFont returns the stored field, so this disposes the same font the setter
                ' accepted, and only when disposing is True.
                If Not Me.TextFont Is Nothing Then
                    Me.TextFont.Dispose()
                End If
            End If
        End If
        ' Once set, later Dispose calls skip the block above, so the font is released at most once
        ' here.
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
