' Holds the settings for the decoder shown at the top of a worksheet: letter key and script, type,
' font, colours, letter case, hint count and spacing. GetProperties puts the visual settings into
' a SmartPropertyGrid category. Those rows are bound by name to this instance, so grid edits write
' straight into the fields. DecoderKey and DecoderScript get no grid row. WriteProperties and
' ReadProperties move the state to and from XML through XmlUtilities under the key
' "MyActivity.Decoder". Dispose frees the font set in the constructor.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports System.Drawing.Design
Public Class DecoderPropertiesA
  Implements IDisposable
  Private disposedValue As Boolean 'to detect redundant calls


  ''' <summary>
  ''' The default key lists the 26 letters a to z in alphabetical order, separated by commas.
  ''' </summary>
  Private _decoderKey As String = "a,b,c,d,e,f,g,h,i,j,k,l,m,n,o,p,q,r,s,t,u,v,w,x,y,z"

  Public Property DecoderKey() As String
    Get
      Return _decoderKey
    End Get
    Set(ByVal value As String)
      _decoderKey = value
    End Set
  End Property


  ''' <summary>
  ''' The default script is a comma-separated list of the same 26 letters in a different order, with
  ''' each letter used once.
  ''' </summary>
  Private _decoderScript As String = "e,m,z,j,o,i,k,x,w,g,u,a,p,f,v,l,t,n,c,d,y,h,r,s,q,b"

  ''' <summary>
  ''' Neither DecoderKey nor DecoderScript checks its value, so any string, including one of a
  ''' different length, is stored as given. Neither is added to the grid in GetProperties.
  ''' </summary>
  Public Property DecoderScript() As String
    Get
      Return _decoderScript
    End Get
    Set(ByVal value As String)
      _decoderScript = value
    End Set
  End Property

  ''' <summary>
  ''' Starts True, so a new decoder is shown until it is switched off.
  ''' </summary>
  Private _visible As Boolean = True
  <Browsable(True), PropertyValueDisplayedAs("", "")> Public Property Visible() As Boolean
    Get
      Return _visible
    End Get
    Set(ByVal value As Boolean)
      _visible = value
    End Set
  End Property
  Private _decoderType As DecoderTypeEnumeration = DecoderTypeEnumeration.Alphabetic
  ''' <summary>
  ''' The six display labels are listed in order for the list editor, and the default is Alphabetic.
  ''' </summary>
  <Browsable(True), PropertyValueDisplayedAs("Alphabetic", "Numeric", "Numeric Ordered", "Letter Before", "Letter After", "Random Numeric")> Public Property DecoderType() As DecoderTypeEnumeration
    Get
      Return _decoderType
    End Get
    Set(ByVal value As DecoderTypeEnumeration)
      _decoderType = value
    End Set
  End Property
  Private _decoderFont As Font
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
  Public Property DecoderFont() As System.Drawing.Font
    Get
      Return _decoderFont
    End Get
    Set(ByVal Value As Font)
      ' Same rule as the other font setters: Nothing or 145 points and above is ignored. So 144 is
      ' taken, while 145 keeps the previous font and leaves the rejected one with the caller.
      If Not Value Is Nothing AndAlso Value.Size < 145 Then
        _decoderFont = Value
      End If
    End Set
  End Property
  Private _keyColor As Color = Color.Black
  <Browsable(True), Editor(GetType(EditorColor), GetType(UITypeEditor))> <ForceEditor()> Public Property KeyColor() As Color
    Get
      Return _keyColor
    End Get
    Set(ByVal Value As Color)
      _keyColor = Value
    End Set
  End Property
  ''' <summary>
  ''' Key and solution case both default to Uppercase and are set separately, so the two rows can
  ''' differ.
  ''' </summary>
  Private _keyCase As TextCaseEnumeration = TextCaseEnumeration.Uppercase
  <Browsable(True), PropertyValueDisplayedAs("Lowercase", "Uppercase")> Public Property KeyCase() As TextCaseEnumeration
    Get
      Return _keyCase
    End Get
    Set(ByVal value As TextCaseEnumeration)
      _keyCase = value
    End Set
  End Property
  Private _solutionHints As DecoderSolutionLettersEnumeration = DecoderSolutionLettersEnumeration.Five
  ''' <summary>
  ''' The labels None, 1, 5, 10 and All are listed in order for the enumeration values; the default
  ''' Five shows as "5".
  ''' </summary>
  <Browsable(True), PropertyValueDisplayedAs("None", "1", "5", "10", "All")> Public Property SolutionHints() As DecoderSolutionLettersEnumeration
    Get
      Return _solutionHints
    End Get
    Set(ByVal value As DecoderSolutionLettersEnumeration)
      _solutionHints = value
    End Set
  End Property

  Private _solutionColor As Color = Color.Red
  <Browsable(True), Editor(GetType(EditorColor), GetType(UITypeEditor))> <ForceEditor()> Public Property SolutionColor() As Color
    Get
      Return _solutionColor
    End Get
    Set(ByVal Value As Color)
      _solutionColor = Value
    End Set
  End Property
  Private _solutionCase As TextCaseEnumeration = TextCaseEnumeration.Uppercase
  <Browsable(True), PropertyValueDisplayedAs("Lowercase", "Uppercase")> Public Property SolutionCase() As TextCaseEnumeration
    Get
      Return _solutionCase
    End Get
    Set(ByVal value As TextCaseEnumeration)
      _solutionCase = value
    End Set
  End Property
  Private _bottomPadding As Integer = 40
  ''' <summary>
  ''' The 5 to 200 range lives only in the grid validator attribute. The setter stores any Integer,
  ''' so code that assigns 300 directly keeps 300. The grid comment gives the unit as hundredths of
  ''' an inch, which makes the default 40 equal to 0.4 inch.
  ''' </summary>
  <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 200)> <Browsable(True)> Public Property BottomPadding() As Integer
    Get
      Return _bottomPadding
    End Get
    Set(ByVal value As Integer)
      _bottomPadding = value
    End Set
  End Property
  ''' <summary>
  ''' Rows appear in the order they are appended: Visible, Type, Font, Solution Hints, Solution
  ''' Color, Solution Case, Key Color, Key Case, Bottom Padding. Type is the only row tagged
  ''' Generate and Solution Hints the only one tagged Refresh2; every other row carries Refresh1.
  ''' Changing a tag changes how any code reading Tag treats that edit.
  ''' </summary>
  Public Sub GetProperties(ByVal propGrid As PropertyGrid)
    If propGrid Is Nothing Then Throw New System.ArgumentNullException("propGrid")
    Dim aEnumerator As PropertyEnumerator = Nothing
    Dim cEnumerator As PropertyEnumerator = Nothing
    aEnumerator = propGrid.AppendRootCategory(1, "Decoder")
    aEnumerator.Property.Tag = PropertyTagEnumeration.Category
    cEnumerator = propGrid.AppendProperty(aEnumerator, 2, "Visible", Me, "Visible")
    ' Visible gets the registered "checkbox" feel and a checkbox look, so it is edited as a tick
    ' box.
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
    cEnumerator.Property.Value.Look = New PropertyCheckboxLook
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Determines whether the decoder is displayed at the top of the worksheet."
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Type", Me, "DecoderType")
    ' Each enumeration row (Type, Solution Hints, Solution Case, Key Case) gets the registered
    ' "list" feel.
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
    cEnumerator.Property.Comment = "Specifies the type of decoder."
    cEnumerator.Property.Tag = PropertyTagEnumeration.Generate
    ' The same four font members are hidden as in the other settings classes, and the empty
    ' argument skips an optional parameter.
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Font", Me, "DecoderFont", , New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "The font used to display the decoder. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Solution Hints", Me, "SolutionHints")
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
    cEnumerator.Property.Comment = "Specifies how many decoder solution hints to show."
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh2
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Solution Color", Me, "SolutionColor")
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Specifies the color used to display the decoder solution (top row). Press the ellipsis button to display the color selection dialog."
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Solution Case", Me, "SolutionCase")
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
    cEnumerator.Property.Comment = "Specifies the case the decoder solution (top row) is displayed in."
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Key Color", Me, "KeyColor")
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Specifies the color used to display the decoder key (bottom row). Press the ellipsis button to display the color selection dialog."
    cEnumerator = propGrid.AppendProperty(aEnumerator, 1, "Key Case", Me, "KeyCase")
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
    cEnumerator.Property.Comment = "Specifies the case the decoder key (bottom row) is displayed in."
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator = propGrid.AppendProperty(aEnumerator, 5, "Bottom Padding", Me, "BottomPadding")
    ' Bottom Padding uses the "editupdown" feel, so the grid edits it with a numeric up-down
    ' control.
    cEnumerator.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
    cEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
    cEnumerator.Property.Comment = "Sets the padding between the decoder and the text in hundredths of an inch. Valid values: 5 to 200."
  End Sub
  Public Sub New()
    ' Set through the setter with argument 10, so a default font that fails the size check leaves
    ' _decoderFont as Nothing, which Dispose allows for.
    Me.DecoderFont = FontUtilities.GetDefaultWorksheetFont(10)

  End Sub
  ''' <summary>
  ''' Hands back the writer from XmlUtilities. A Nothing writer is returned unchanged and nothing is
  ''' written.
  ''' </summary>
  Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
    If Not writer Is Nothing Then
      writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Decoder")
    End If
    Return writer
  End Function
  ''' <summary>
  ''' Always returns True, whatever the navigator holds.
  ''' </summary>
  Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
    XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Decoder")
    Return True
  End Function

#Region " IDisposable Support "
  ''' <summary>
  ''' Only the font is released. disposedValue becomes True on any call, so repeating Dispose does
  ''' not dispose the font twice.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        If Not _decoderFont Is Nothing Then _decoderFont.Dispose()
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
