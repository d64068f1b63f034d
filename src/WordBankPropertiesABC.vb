' Three settings objects for a worksheet word bank. They differ in which rows they expose:
' WordBankPropertiesA adds visibility, word order and numbering; WordBankPropertiesB adds
' visibility and a headings text; WordBankPropertiesC keeps only font, color, case, columns and
' border. Each constructor installs a default font through the size-checking TextFont setter.
' GetProperties fills a "Word Bank" grid category and then lets the owned BorderPropertiesA append
' its rows under that same category. Saving writes the object's own values and then the border's,
' and loading reads them in the same order under the key "MyActivity.WordBank", which all three
' classes share.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Xml
Imports System.Xml.XPath
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports VisualHint
Imports VisualHint.SmartPropertyGrid

''' <summary>
''' Summary description for WordBankPropertiesA.
''' </summary>
Public Class WordBankPropertiesA
    Implements IDisposable

    ''' <summary>
    ''' Defaults to True. GetProperties edits it as a checkbox.
    ''' </summary>
    Private _visible As Boolean = True
    <Browsable(True)> _
    <SmartPropertyGrid.PropertyValueDisplayedAs(New String() {"", ""})> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until the constructor assigns the default font. If the setter refuses that
    ''' font, the field stays Nothing, which Dispose checks for.
    ''' </summary>
    Private _textFont As Font
    <Browsable(True)> _
    <SmartPropertyGrid.PropertyFeel("Size", "editupdown"), _
PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"}), _
PropertyFeel("Name", "editlist"), _
PropertyLook("Name", GetType(PropertyFontNameLook)), _
PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"}), _
PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"}), _
PropertyFeel("Italic", "list"), _
PropertyFeel("Underline", "list"), _
PropertyFeel("Size", "editupdown"), _
PropertyFeel("Bold", "list")> _
Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As Font)
            ' Ignores Nothing and any font whose Size is 145 or more, and keeps the current font.
            ' For example, a Size of 150 leaves _textFont unchanged, while 144.5 is accepted
            ' because only Size < 145 is tested.
            If (Not Value Is Nothing) AndAlso (Value.Size < 145) Then
                _textFont = Value
            End If
        End Set
    End Property

    Private _textColor As Color = Color.Black
    ''' <summary>
    ''' The color editor is forced so the grid opens the color selection dialog from an ellipsis
    ''' button.
    ''' </summary>
    <Editor(GetType(EditorColor), GetType(UITypeEditor))> _
    <Browsable(True)> _
    <SmartPropertyGrid.ForceEditor()> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal Value As Color)
            _textColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Uppercase. The attribute supplies the three labels the grid's list shows for
    ''' this enumeration.
    ''' </summary>
    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    <Browsable(True)> _
    <SmartPropertyGrid.PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase", "Original Case"})> _
    Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal Value As TextCaseExtendedEnumeration)
            _textCase = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 4. The grid's validator keeps edits within 1 to 5, but the setter stores
    ''' whatever it receives.
    ''' </summary>
    Private _columns As Integer = 4
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 5)> _
    <Browsable(True)> _
    Public Property Columns() As Integer
        Get
            Return _columns
        End Get
        Set(ByVal Value As Integer)
            _columns = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Random. Its three display labels also set how tall its radio-button row is in
    ''' GetProperties.
    ''' </summary>
    Private _wordOrder As WordOrderEnumeration = WordOrderEnumeration.Random
    <Browsable(True)> _
    <SmartPropertyGrid.PropertyValueDisplayedAs(New String() {"Original", "Alphabetical", "Random"})> _
    Public Property WordOrder() As WordOrderEnumeration
        Get
            Return _wordOrder
        End Get
        Set(ByVal Value As WordOrderEnumeration)
            _wordOrder = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False, because no initializer is given.
    ''' </summary>
    Private _numbered As Boolean
    <Browsable(True)> _
    <SmartPropertyGrid.PropertyValueDisplayedAs(New String() {"", ""})> _
    Public Property Numbered() As Boolean
        Get
            Return _numbered
        End Get
        Set(ByVal Value As Boolean)
            _numbered = Value
        End Set
    End Property

    ''' <summary>
    ''' Created with the object because GetProperties, both XML methods and Dispose call it
    ''' directly. It must not be Nothing when those run.
    ''' </summary>
    Private _border As New BorderPropertiesA
    Public Property Border() As BorderPropertiesA
        Get
            Return _border
        End Get
        Set(ByVal Value As BorderPropertiesA)
            _border = Value
        End Set
    End Property

    ''' <summary>
    ''' Throws ArgumentNullException when propGrid is Nothing. Rows appear in the order appended and
    ''' bind to this object through property-name strings, so renaming a property means changing its
    ''' string here.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then
            Throw New System.ArgumentNullException("propGrid")
        End If

        Dim e1 As SmartPropertyGrid.PropertyEnumerator
        Dim e2 As SmartPropertyGrid.PropertyEnumerator

        e1 = propGrid.AppendRootCategory(1, "Word Bank")
        e1.Property.Tag = PropertyTagEnumeration.Category

        e2 = propGrid.AppendProperty(e1, 2, "Visible", Me, "Visible", "")
        e2.Property.Feel = propGrid.GetRegisteredFeel("checkbox")

        ' Feel and look are set together, so the Boolean is both edited and drawn as a checkbox.
        e2.Property.Value.Look = New SmartPropertyGrid.PropertyCheckboxLook
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Determines whether the word bank is displayed at the bottom of the worksheet."

        ' The four PropertyHideAttribute arguments hide GdiCharSet, GdiVerticalFont, Strikeout and
        ' Unit in the expanded font row. That leaves name, size, bold, italic and underline, whose
        ' editors the TextFont attributes configure.
        e2 = propGrid.AppendProperty(e1, 1, "Font", Me, "TextFont", "", _
         New PropertyHideAttribute("GdiCharSet"), _
         New PropertyHideAttribute("GdiVerticalFont"), _
         New PropertyHideAttribute("Strikeout"), _
         New PropertyHideAttribute("Unit"))
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "The font used to display the word bank. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        e2 = propGrid.AppendProperty(e1, 1, "Color", Me, "TextColor", "")
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Specifies the color used to display the word bank text. Press the ellipsis button to display the color selection dialog."

        e2 = propGrid.AppendProperty(e1, 1, "Case", Me, "TextCase", "")
        e2.Property.Feel = propGrid.GetRegisteredFeel("list")
        e2.Property.Comment = "Specifies the case the word bank words are displayed in."
        e2.Property.Tag = PropertyTagEnumeration.Refresh1

        ' The up-down editor steps the value, and the validator on Columns holds it within 1 to 5.
        e2 = propGrid.AppendProperty(e1, 4, "Columns", Me, "Columns", "")
        e2.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Sets the number of columns in the word bank."

        e2 = propGrid.AppendProperty(e1, 3, "Word Order", Me, "WordOrder", "")
        e2.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")

        e2.Property.Value.Look = New SmartPropertyGrid.PropertyRadioButtonLook
        ' GetDisplayedValues yields the three labels Original, Alphabetical and Random. The row
        ' becomes three lines tall, so each radio button gets its own line.
        e2.Property.HeightMultiplier = e2.Property.Value.GetDisplayedValues().Length
        e2.Property.Comment = "Specifies the order the word bank words are displayed in."
        ' This is the only row in this class tagged Refresh2; the others use Refresh1.
        e2.Property.Tag = PropertyTagEnumeration.Refresh2

        e2 = propGrid.AppendProperty(e1, 2, "Numbered", Me, "Numbered", "")
        e2.Property.Feel = propGrid.GetRegisteredFeel("checkbox")

        e2.Property.Value.Look = New SmartPropertyGrid.PropertyCheckboxLook
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Determines whether whether the word bank is numbered."

        ' Runs last, so the border's rows follow this class's rows inside the same category e1.
        Border.GetProperties(propGrid, e1)

    End Sub

    Public Sub New()
        MyBase.New()

        ' Assigns through TextFont rather than _textFont, so the default font passes the same
        ' Nothing and size check as grid edits.
        TextFont = FontUtilities.GetDefaultWorksheetFont(10)
    End Sub

#Region "Save and Open Worksheet Methods"

    ''' <summary>
    ''' Returns Nothing without writing when writer is Nothing. Otherwise it writes this object's
    ''' values and then the border's, each step using the writer returned by the step before.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.WordBank")
            writer = Border.WriteProperties(writer)
        End If

        Return writer
    End Function
#End Region

    ''' <summary>
    ''' Reads in the same order WriteProperties writes: own values first, then the border. Returns
    ''' True unless a call throws.
    ''' </summary>
    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.WordBank")
        Border.ReadProperties(navigator)

        Return True
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The flag makes a repeated Dispose skip this body, so the font and border are disposed at
        ' most once. When disposing is False, nothing is released.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _textFont Is Nothing Then
                    _textFont.Dispose()
                End If
                _border.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "

    ''' <summary>
    ''' Releases the font and border through Dispose(True), then tells the garbage collector not to
    ''' finalize this object.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class

''' <summary>
''' Summary description for WordBankPropertiesB.
''' </summary>
Public Class WordBankPropertiesB
    Implements IDisposable

    Private _visible As Boolean = True
    <Browsable(True)> _
    <SmartPropertyGrid.PropertyValueDisplayedAs(New String() {"", ""})> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property

    Private _textFont As Font
    <Browsable(True)> _
    <SmartPropertyGrid.PropertyFeel("Size", "editupdown"), _
    PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"}), _
    PropertyFeel("Name", "editlist"), _
    PropertyLook("Name", GetType(PropertyFontNameLook)), _
    PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"}), _
    PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"}), _
    PropertyFeel("Italic", "list"), _
    PropertyFeel("Underline", "list"), _
    PropertyFeel("Size", "editupdown"), _
    PropertyFeel("Bold", "list")> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As Font)
            If (Not Value Is Nothing) AndAlso (Value.Size < 145) Then
                _textFont = Value
            End If
        End Set
    End Property

    Private _textColor As Color = Color.Black
    <Editor(GetType(EditorColor), GetType(UITypeEditor))> _
    <Browsable(True)> _
    <SmartPropertyGrid.ForceEditor()> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal Value As Color)
            _textColor = Value
        End Set
    End Property

    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    <Browsable(True)> _
    <SmartPropertyGrid.PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase", "Original Case"})> _
    Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal Value As TextCaseExtendedEnumeration)
            _textCase = Value
        End Set
    End Property

    Private _columns As Integer = 4
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 5)> _
    <Browsable(True)> _
    Public Property Columns() As Integer
        Get
            Return _columns
        End Get
        Set(ByVal Value As Integer)
            _columns = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to the text "Letters". The grid edits it as a plain text row.
    ''' </summary>
    Private _headings As String = "Letters"
    <Browsable(True)> _
    Public Property Headings() As String
        Get
            Return _headings
        End Get
        Set(ByVal Value As String)
            _headings = Value
        End Set
    End Property

    Private _border As New BorderPropertiesA
    Public Property Border() As BorderPropertiesA
        Get
            Return _border
        End Get
        Set(ByVal Value As BorderPropertiesA)
            _border = Value
        End Set
    End Property

    ''' <summary>
    ''' Throws ArgumentNullException when propGrid is Nothing. It appends the same visibility, font,
    ''' color, case and columns rows as WordBankPropertiesA, then a Headings text row in place of
    ''' word order and numbering, and then the border rows.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then
            Throw New System.ArgumentNullException("propGrid")
        End If

        Dim e1 As SmartPropertyGrid.PropertyEnumerator
        Dim e2 As SmartPropertyGrid.PropertyEnumerator

        e1 = propGrid.AppendRootCategory(1, "Word Bank")
        e1.Property.Tag = PropertyTagEnumeration.Category

        e2 = propGrid.AppendProperty(e1, 2, "Visible", Me, "Visible", "")
        e2.Property.Feel = propGrid.GetRegisteredFeel("checkbox")

        e2.Property.Value.Look = New SmartPropertyGrid.PropertyCheckboxLook
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Determines whether the word bank is displayed at the bottom of the worksheet."

        e2 = propGrid.AppendProperty(e1, 1, "Font", Me, "TextFont", "", _
         New PropertyHideAttribute("GdiCharSet"), _
         New PropertyHideAttribute("GdiVerticalFont"), _
         New PropertyHideAttribute("Strikeout"), _
         New PropertyHideAttribute("Unit"))
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "The font used to display the word bank. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        e2 = propGrid.AppendProperty(e1, 1, "Color", Me, "TextColor", "")
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Specifies the color used to display the word bank text. Press the ellipsis button to display the color selection dialog."

        e2 = propGrid.AppendProperty(e1, 1, "Case", Me, "TextCase", "")
        e2.Property.Feel = propGrid.GetRegisteredFeel("list")
        e2.Property.Comment = "Specifies the case the word bank words are displayed in."
        e2.Property.Tag = PropertyTagEnumeration.Refresh1

        e2 = propGrid.AppendProperty(e1, 4, "Columns", Me, "Columns", "")
        e2.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Sets the number of columns in the word bank."

        e2 = propGrid.AppendProperty(e1, 1, "Headings", Me, "Headings", "")
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Determines the text for the number of letters headings."

        Border.GetProperties(propGrid, e1)

    End Sub

    Public Sub New()
        MyBase.New()

        ' Goes through the TextFont setter. A refused default leaves _textFont as Nothing, which
        ' Dispose checks for.
        TextFont = FontUtilities.GetDefaultWorksheetFont(10)
    End Sub

#Region "Save and Open Worksheet Methods"

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            ' Shares the key "MyActivity.WordBank" with WordBankPropertiesA and
            ' WordBankPropertiesC, and writes the border after its own values.
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.WordBank")
            writer = Border.WriteProperties(writer)
        End If

        Return writer
    End Function
#End Region

    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.WordBank")
        ' Border values are read after this object's own, matching the write order. Returns True
        ' unless a call throws.
        Border.ReadProperties(navigator)

        Return True
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' A repeated call skips this body, so the font and border are disposed at most once.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _textFont Is Nothing Then
                    _textFont.Dispose()
                End If
                _border.Dispose()
            End If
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

''' <summary>
''' A word bank with no Visible, word-order, numbering or headings properties. Its grid shows font,
''' color, case, columns and the border rows.
''' </summary>
Public Class WordBankPropertiesC
    Implements IDisposable

    Private _textFont As Font
    <Browsable(True)> _
    <PropertyFeel("Size", "editupdown"), PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"}), _
        PropertyFeel("Italic", "list"), _
        PropertyFeel("Underline", "list"), _
        PropertyFeel("Name", "editlist"), _
        PropertyLook("Name", GetType(PropertyFontNameLook)), _
        PropertyFeel("Size", "editupdown"), _
        PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"}), _
  PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"}), _
    PropertyFeel("Bold", "list")> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As Font)
            ' Same rule as the other two classes: Nothing, or a Size of 145 or more, is ignored
            ' and the current font is kept.
            If (Not Value Is Nothing) AndAlso (Value.Size < 145) Then
                _textFont = Value
            End If
        End Set
    End Property

    Private _textColor As Color = Color.Black
    <Editor(GetType(EditorColor), GetType(UITypeEditor))> _
    <Browsable(True)> _
    <SmartPropertyGrid.ForceEditor()> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal Value As Color)
            _textColor = Value
        End Set
    End Property

    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    <Browsable(True)> _
    <PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase", "Original Case"})> _
    Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal Value As TextCaseExtendedEnumeration)
            _textCase = Value
        End Set
    End Property

    Private _columns As Integer = 4
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 5)> _
    <Browsable(True)> _
    Public Property Columns() As Integer
        Get
            Return _columns
        End Get
        Set(ByVal Value As Integer)
            _columns = Value
        End Set
    End Property

    Private _border As New BorderPropertiesA
    Public Property Border() As BorderPropertiesA
        Get
            Return _border
        End Get
        Set(ByVal Value As BorderPropertiesA)
            _border = Value
        End Set
    End Property

    ''' <summary>
    ''' Throws ArgumentNullException when propGrid is Nothing. The category starts directly with the
    ''' Font row, since this class has no Visible property.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then
            Throw New System.ArgumentNullException("propGrid")
        End If

        Dim e1 As SmartPropertyGrid.PropertyEnumerator
        Dim e2 As SmartPropertyGrid.PropertyEnumerator

        e1 = propGrid.AppendRootCategory(1, "Word Bank")
        e1.Property.Tag = PropertyTagEnumeration.Category


        e2 = propGrid.AppendProperty(e1, 1, "Font", Me, "TextFont", "", _
         New PropertyHideAttribute("GdiCharSet"), _
         New PropertyHideAttribute("GdiVerticalFont"), _
         New PropertyHideAttribute("Strikeout"), _
         New PropertyHideAttribute("Unit"))
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "The font used to display the word bank. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        e2 = propGrid.AppendProperty(e1, 1, "Color", Me, "TextColor", "")
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Specifies the color used to display the word bank text. Press the ellipsis button to display the color selection dialog."

        e2 = propGrid.AppendProperty(e1, 1, "Case", Me, "TextCase", "")
        e2.Property.Feel = propGrid.GetRegisteredFeel("list")
        e2.Property.Comment = "Specifies the case the word bank words are displayed in."
        e2.Property.Tag = PropertyTagEnumeration.Refresh1

        e2 = propGrid.AppendProperty(e1, 4, "Columns", Me, "Columns", "")
        e2.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Sets the number of columns in the word bank."

        ' Appended after this class's rows, so the border settings appear at the end of the same
        ' Word Bank category.
        Border.GetProperties(propGrid, e1)

    End Sub

    Public Sub New()
        MyBase.New()

        ' The default font passes through the size-checking setter, as in the other two
        ' constructors.
        TextFont = FontUtilities.GetDefaultWorksheetFont(10)
    End Sub

#Region "Save and Open Worksheet Methods"

    ''' <summary>
    ''' A Nothing writer is returned with nothing written. Otherwise own values go first and the
    ''' border's follow, using the writer each call returns.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.WordBank")
            writer = Border.WriteProperties(writer)
        End If

        Return writer
    End Function
#End Region

    ''' <summary>
    ''' Matches the write order under the shared key and returns True unless a call throws.
    ''' </summary>
    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.WordBank")
        Border.ReadProperties(navigator)

        Return True
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The flag limits disposal of the font and border to the first call with disposing True.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _textFont Is Nothing Then
                    _textFont.Dispose()
                End If
                _border.Dispose()
            End If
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
