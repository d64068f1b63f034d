' Two settings classes for the clues block at the bottom of a worksheet. CluesPropertiesB holds
' visibility, font, colour, across/down hiding, padding and a nested HeadingsProperties. After its
' own work, each of its grid, XML and dispose steps is passed on to that nested object.
' CluesPropertiesC keeps only font, colour and padding. Both classes save and load under the same
' key "MyActivity.Clues", so XML written by one is read by the other under that key, with B also
' reading headings.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports System.Drawing.Design
Public Class CluesPropertiesB
  Implements IDisposable
  Private disposedValue As Boolean 'to detect redundant calls
  ''' <summary>
  ''' Visible starts True here, as in the decoder and unlike the coordinates class.
  ''' </summary>
  Private _visible As Boolean = True
  <PropertyValueDisplayedAs("", "")> <Browsable(True)> Public Property Visible() As Boolean
    Get
      Return _visible
    End Get
    Set(ByVal value As Boolean)
      _visible = value
    End Set
  End Property
  Private _textFont As Font
  <Browsable(True), PropertyFeel("Size", "editupdown")>
  <PropertyFeel("Italic", "list")>
  <PropertyFeel("Bold", "list")>
  <PropertyFeel("Underline", "list")>
  <PropertyFeel("Size", "editupdown")>
  <PropertyFeel("Name", "editlist")>
  <PropertyLook("Name", GetType(PropertyFontNameLook))>
  <PropertyValueDisplayedAs("Underline", "Yes", "No")>
  <PropertyValueDisplayedAs("Bold", "Yes", "No")>
  <PropertyValueDisplayedAs("Italic", "Yes", "No")>
  Public Property TextFont() As System.Drawing.Font
    Get
      Return _textFont
    End Get
    Set(ByVal Value As Font)
      ' Nothing or sizes of 145 and above are dropped. A rejected font leaves the current one in
      ' place and stays owned by the caller.
      If Not Value Is Nothing AndAlso Value.Size < 145 Then
        _textFont = Value
      End If
    End Set
  End Property
  Private _textColor As Color = Color.Black
  <Browsable(True), Editor(GetType(EditorColor), GetType(UITypeEditor))> <ForceEditor()> Public Property TextColor() As Color
    Get
      Return _textColor
    End Get
    Set(ByVal Value As Color)
      _textColor = Value
    End Set
  End Property

  ''' <summary>
  ''' HideAcross and HideDown default to False, so both clue directions show on a new instance.
  ''' </summary>
  Private _hideAcross As Boolean
  <PropertyValueDisplayedAs("", "")> <Browsable(True)> Public Property HideAcross() As Boolean
    Get
      Return _hideAcross
    End Get
    Set(ByVal value As Boolean)
      _hideAcross = value
    End Set
  End Property
  Private _hideDown As Boolean
  <PropertyValueDisplayedAs("", "")> <Browsable(True)> Public Property HideDown() As Boolean
    Get
      Return _hideDown
    End Get
    Set(ByVal value As Boolean)
      _hideDown = value
    End Set
  End Property
  ''' <summary>
  ''' Created along with the instance, so Headings is already set when GetProperties,
  ''' WriteProperties or ReadProperties use it. The setter replaces the object without disposing the
  ''' old one.
  ''' </summary>
  Private _headings As New HeadingsProperties
  Public Property Headings() As HeadingsProperties
    Get
      Return _headings
    End Get
    Set(ByVal value As HeadingsProperties)
      _headings = value
    End Set
  End Property
  Private _bottomPadding As Integer = 25
  ''' <summary>
  ''' The 5 to 400 range is checked by the grid validator, not by the setter. The default 25 is a
  ''' quarter inch, going by the unit given in the grid comment.
  ''' </summary>
  <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 400)> <Browsable(True)> Public Property BottomPadding() As Integer
    Get
      Return _bottomPadding
    End Get
    Set(ByVal value As Integer)
      _bottomPadding = value
    End Set
  End Property
  ''' <summary>
  ''' Adds the Clues category, then Visible, Font, Color, the two hide checkboxes and Bottom
  ''' Padding, all tagged Refresh1. Last, Headings adds its own rows under the same category node.
  ''' Throws ArgumentNullException when no grid is passed.
  ''' </summary>
  Public Sub GetProperties(ByVal propGrid As PropertyGrid)
    If propGrid Is Nothing Then Throw New System.ArgumentNullException("propGrid")
    Dim aEnumerator As PropertyEnumerator = Nothing
    Dim cEnumerator As PropertyEnumerator = Nothing
    aEnumerator = propGrid.AppendRootCategory(1, "Clues")
    aEnumerator.Property.Tag = PropertyTagEnumeration.Category
    cEnumerator = propGrid.AppendProperty(aEnumerator, 2, "Visible", Me, "Visible")
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
    cEnumerator.Property.Value.Look = New PropertyCheckboxLook
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Determines whether the clues are displayed at the bottom of the worksheet."
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Font", Me, "TextFont", , New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "The font used to display the clues. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Color", Me, "TextColor")
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Specifies the color used to display the clues text. Press the ellipsis button to display the color selection dialog."
    ' Hide Across and Hide Down reuse the checkbox feel and look used for Visible, so they edit as
    ' tick boxes.
    cEnumerator = propGrid.AppendProperty(aEnumerator, 2, "Hide Across Clues", Me, "HideAcross")
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
    cEnumerator.Property.Value.Look = New PropertyCheckboxLook
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Determines whether the across clues are hidden."
    cEnumerator = propGrid.AppendProperty(aEnumerator, 2, "Hide Down Clues", Me, "HideDown")
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
    cEnumerator.Property.Value.Look = New PropertyCheckboxLook
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Determines whether the down clues are hidden."
    cEnumerator = propGrid.AppendProperty(aEnumerator, 5, "Bottom Padding", Me, "BottomPadding")
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Sets the padding between the clues and the following worksheet element, usually a word bank, in hundredths of an inch. Range 5 to 400."

    ' Passing aEnumerator puts the heading rows inside the Clues category instead of a new root,
    ' so this call has to come after the category is created.
    Me.Headings.GetProperties(propGrid, aEnumerator)
  End Sub
  Public Sub New()
    ' The font goes through the setter with argument 11. A font that fails the size check leaves
    ' _textFont as Nothing, which Dispose allows for.
    Me.TextFont = FontUtilities.GetDefaultWorksheetFont(11)

  End Sub
  ''' <summary>
  ''' The clues settings are written first, then the headings, to the same writer. A Nothing writer
  ''' skips both and is returned unchanged.
  ''' </summary>
  Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
    If Not writer Is Nothing Then
      writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Clues")
      writer = Me.Headings.WriteProperties(writer)
    End If
    Return writer
  End Function
  ''' <summary>
  ''' Reads the clues and then the headings from one navigator, and always returns True.
  ''' </summary>
  Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
    XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Clues")
    Me.Headings.ReadProperties(navigator)
    Return True
  End Function

#Region " IDisposable Support "
  ''' <summary>
  ''' Disposes the font if there is one, then the headings object. disposedValue is set on every
  ''' call, so a second call does nothing.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        If Not _textFont Is Nothing Then _textFont.Dispose()
        _headings.Dispose()
      End If
    End If
    Me.disposedValue = True
  End Sub
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region

End Class
''' <summary>
''' A reduced clues settings class with only font, colour and bottom padding; it has no visibility
''' switch, hide options or headings.
''' </summary>
Public Class CluesPropertiesC
  Implements IDisposable
  Private disposedValue As Boolean 'to detect redundant calls

  Private _textFont As Font
  <Browsable(True), PropertyFeel("Size", "editupdown")>
  <PropertyLook("Name", GetType(PropertyFontNameLook))>
  <PropertyFeel("Bold", "list")>
  <PropertyFeel("Italic", "list")>
  <PropertyFeel("Underline", "list")>
  <PropertyFeel("Size", "editupdown")>
  <PropertyFeel("Name", "editlist")>
  <PropertyValueDisplayedAs("Underline", "Yes", "No")>
  <PropertyValueDisplayedAs("Bold", "Yes", "No")>
  <PropertyValueDisplayedAs("Italic", "Yes", "No")>
  Public Property TextFont() As System.Drawing.Font
    Get
      Return _textFont
    End Get
    Set(ByVal Value As Font)
      ' Same guard as the other font setters: Nothing or 145 points and up is ignored and the
      ' previous font stays.
      If Not Value Is Nothing AndAlso Value.Size < 145 Then
        _textFont = Value
      End If
    End Set
  End Property
  Private _textColor As Color = Color.Black
  <Browsable(True), Editor(GetType(EditorColor), GetType(UITypeEditor))> <ForceEditor()> Public Property TextColor() As Color
    Get
      Return _textColor
    End Get
    Set(ByVal Value As Color)
      _textColor = Value
    End Set
  End Property

  Private _bottomPadding As Integer = 25
  ''' <summary>
  ''' Same 5 to 400 grid range and default 25 as CluesPropertiesB; the setter itself accepts any
  ''' Integer.
  ''' </summary>
  <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 400)> <Browsable(True)> Public Property BottomPadding() As Integer
    Get
      Return _bottomPadding
    End Get
    Set(ByVal value As Integer)
      _bottomPadding = value
    End Set
  End Property
  ''' <summary>
  ''' Adds three Refresh1 rows, Font, Color and Bottom Padding, under a "Clues" root category. No
  ''' heading rows are added. Throws ArgumentNullException for a missing grid.
  ''' </summary>
  Public Sub GetProperties(ByVal propGrid As PropertyGrid)
    If propGrid Is Nothing Then Throw New System.ArgumentNullException("propGrid")
    Dim aEnumerator As PropertyEnumerator = Nothing
    Dim cEnumerator As PropertyEnumerator = Nothing
    aEnumerator = propGrid.AppendRootCategory(1, "Clues")
    aEnumerator.Property.Tag = PropertyTagEnumeration.Category

    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Font", Me, "TextFont", , New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "The font used to display the clues. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Color", Me, "TextColor")
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Specifies the color used to display the clues text. Press the ellipsis button to display the color selection dialog."
    cEnumerator = propGrid.AppendProperty(aEnumerator, 5, "Bottom Padding", Me, "BottomPadding")
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Sets the padding between the clues and the following worksheet element, usually a word bank, in hundredths of an inch. Range 5 to 400."
  End Sub
  Public Sub New()
    Me.TextFont = FontUtilities.GetDefaultWorksheetFont(11)
  End Sub
  ''' <summary>
  ''' Writes under the same "MyActivity.Clues" key as CluesPropertiesB but adds no headings section;
  ''' a Nothing writer is returned unchanged.
  ''' </summary>
  Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
    If Not writer Is Nothing Then
      writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Clues")
    End If
    Return writer
  End Function
  ''' <summary>
  ''' Always returns True and reads no headings.
  ''' </summary>
  Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
    XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Clues")
    Return True
  End Function


#Region "IDisposable Support"

  ' IDisposable
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        ' Goes through the TextFont getter, which returns the _textFont field, so this disposes
        ' the font the instance holds.
        If Not TextFont Is Nothing Then TextFont.Dispose()
      End If
    End If
    Me.disposedValue = True
  End Sub
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

End Class
