' Holds the display settings for worksheet coordinates (visibility, font and colour) and shows
' them in a SmartPropertyGrid under a "Coordinates" category. It also saves and loads them through
' XmlUtilities under the key "MyActivity.Coordinates". Each grid row is bound by property name to
' this same instance, so an edit in the grid goes straight into the private fields. The
' constructor passes 9 to GetDefaultWorksheetFont to get the starting font, and Dispose releases
' whatever font is held.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports System.Drawing.Design

Public Class CoordinatesProperties
  Implements IDisposable
  Private disposedValue As Boolean 'to detect redundant calls
  ''' <summary>
  ''' Visible defaults to False here, while the decoder and clues classes start visible.
  ''' </summary>
  Private _visible As Boolean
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
      ' Nothing and sizes of 145 or more are ignored and the previous font is kept: 144 is stored,
      ' but 150 leaves _textFont unchanged. A rejected Font is not disposed here, so it stays with
      ' the caller.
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
  ''' Builds one root category and three child rows, and throws ArgumentNullException when no grid
  ''' is given. The Tag values let other code treat edits differently: Visible is tagged Generate,
  ''' while Font and Color use Refresh1.
  ''' </summary>
  Public Sub GetProperties(ByVal propGrid As PropertyGrid)
    If propGrid Is Nothing Then Throw New System.ArgumentNullException("propGrid")
    Dim aEnumerator As PropertyEnumerator = Nothing
    Dim cEnumerator As PropertyEnumerator = Nothing
    aEnumerator = propGrid.AppendRootCategory(1, "Coordinates")
    aEnumerator.Property.Tag = PropertyTagEnumeration.Category
    cEnumerator = propGrid.AppendProperty(aEnumerator, 2, "Visible", Me, "Visible")
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
    cEnumerator.Property.Value.Look = New PropertyCheckboxLook
    cEnumerator.Property.Tag = PropertyTagEnumeration.Generate
    cEnumerator.Property.Comment = "Determines whether the coordinates are visible."
    ' The four PropertyHideAttribute arguments keep GdiCharSet, GdiVerticalFont, Strikeout and
    ' Unit out of the expanded font row. The empty argument skips an optional parameter.
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Font", Me, "TextFont", , New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "The font used to display the coordinates. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Color", Me, "TextColor")
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Specifies the color used to display the coordinates. Press the ellipsis button to display the color selection dialog."
  End Sub
  Public Sub New()
    ' Goes through the setter, so if the default font is Nothing or 145 points or larger,
    ' _textFont stays Nothing; Dispose checks for that case.
    Me.TextFont = FontUtilities.GetDefaultWorksheetFont(9)
  End Sub
  ''' <summary>
  ''' A Nothing writer is returned as is and nothing is written. Otherwise the writer returned by
  ''' XmlUtilities is handed back so callers can keep writing to it.
  ''' </summary>
  Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
    If Not writer Is Nothing Then
      writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Coordinates")
    End If
    Return writer
  End Function
  ''' <summary>
  ''' Always reports True; the navigator is passed on without a check.
  ''' </summary>
  Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
    XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Coordinates")
    Return True
  End Function


#Region " IDisposable Support "
  ''' <summary>
  ''' disposedValue is set on every call, even when disposing is False, so a later call does nothing
  ''' and the font is disposed at most once.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        If Not _textFont Is Nothing Then _textFont.Dispose()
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
