' Holds the settings for five kinds of worksheet exercise: hints, missing letters, missing words,
' numbers and punctuation removal. There is one class per kind, plus a second hint class with a
' longer list of hint choices. Each class keeps its settings in private fields with defaults and
' exposes them as properties. GetProperties adds a root category to a SmartPropertyGrid, appends
' one row per setting bound to a property of this object by its name as a string, and tags each
' row with a PropertyTagEnumeration value. WriteProperties and ReadProperties hand the whole
' object and a fixed section name to XmlUtilities, so saving and loading work on the same object
' the grid edits. The classes that hold a Font dispose it in Dispose, so a font passed to TextFont
' must not be used after its settings object is disposed.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports VisualHint.SmartPropertyGrid

#Region "Hint Properties"

''' <summary>
''' Hint settings with the five-choice Proportion list; HintPropertiesC below is identical apart
''' from its longer list of choices.
''' </summary>
Public Class HintPropertiesB
    Implements IDisposable

    ''' <summary>
    ''' Starts at None, so a new settings object shows no hints until a proportion is chosen.
    ''' </summary>
    Private _proportion As HintsEnumerationB = HintsEnumerationB.None '0 None
    ''' <summary>
    ''' The display strings are given in the same order as the HintsEnumerationB members, so
    ''' reordering either list changes which label the grid shows for a stored value.
    ''' </summary>
    <Browsable(True), PropertyValueDisplayedAs("None", "Show 5% Hints", "Show 10% Hints", "Show 20% Hints", "Show 33% Hints")> _
    Public Property Proportion() As HintsEnumerationB
        Get
            Return _proportion
        End Get
        Set(ByVal propValue As HintsEnumerationB)
            _proportion = propValue
        End Set
    End Property


    ''' <summary>
    ''' Black until the grid or a loaded file assigns another color.
    ''' </summary>
    Private _textColor As [Color] = Drawing.Color.Black
    ''' <summary>
    ''' ForceEditor together with the EditorColor editor gives the grid row a button that opens the
    ''' color dialog instead of offering only typed input.
    ''' </summary>
    <ForceEditor(), Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor)), Browsable(True)> _
    Public Property TextColor() As Drawing.Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Drawing.Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the "Hints" category and its two rows; each call appends new rows, so calling it
    ''' twice on the same grid adds the category twice.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If Not propGrid Is Nothing Then

            Dim rootEnumerator As PropertyEnumerator = Nothing
            Dim objectEnumerator As PropertyEnumerator = Nothing

            ' Every row appended below is a child of this root enumerator, which is what groups
            ' them under the category heading.
            rootEnumerator = propGrid.AppendRootCategory(1, "Hints")
            rootEnumerator.Property.Tag = PropertyTagEnumeration.Category

            ' The fifth argument is the property name, resolved on this object at run time, so
            ' renaming Proportion without changing this string breaks the row.
            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Proportion", Me, "Proportion", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
            objectEnumerator.Property.Comment = "Adds or clears hints."
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1

            ' The row is labelled "Color" but bound to the TextColor property; the label and the
            ' bound name are independent strings.
            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Color", Me, "TextColor", "")
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
            objectEnumerator.Property.Comment = "Specifies the color used to display the hints. Press the ellipsis button to display the color selection dialog."
        Else
            ' A missing grid is treated as a caller error rather than silently ignored.
            Throw New ArgumentNullException("propGrid")
        End If
    End Sub

    ''' <summary>
    ''' No setup is needed because every field has an initializer.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns the writer that XmlUtilities hands back; with a Nothing writer nothing is written
    ''' and Nothing is returned.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If Not writer Is Nothing Then
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Hints")
        End If
        Return writer
    End Function

    ''' <summary>
    ''' The navigator is passed on without a null check, and the result is True whatever the read
    ''' found.
    ''' </summary>
    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Hints")
        Return True
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        ' Marked as disposed after the first call; this class holds nothing to release, so the
        ' flag has no further effect here.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Part of the standard dispose pattern, telling the runtime that cleanup for this object
        ' is already done.
        GC.SuppressFinalize(Me)
    End Sub
End Class

''' <summary>
''' Hint settings with eight Proportion choices; it writes and reads under the same
''' "MyActivity.Hints" section name as HintPropertiesB.
''' </summary>
Public Class HintPropertiesC
    Implements IDisposable

    ''' <summary>
    ''' None is the default here too, so hints stay off until a choice is made.
    ''' </summary>
    Private _proportion As HintsEnumerationC = HintsEnumerationC.None '0 None
    ''' <summary>
    ''' Eight labels, one per HintsEnumerationC member in declaration order; the last three offer
    ''' hint styles besides a percentage.
    ''' </summary>
    <PropertyValueDisplayedAs("None", "5% Hints", "10% Hints", "20% Hints", "33% Hints", "First Letter", "Across Words", "Down Words"), Browsable(True)> _
    Public Property Proportion() As HintsEnumerationC
        Get
            Return _proportion
        End Get
        Set(ByVal propValue As HintsEnumerationC)
            _proportion = propValue
        End Set
    End Property


    Private _textColor As [Color] = Drawing.Color.Black
    <ForceEditor(), Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor)), Browsable(True)> _
    Public Property TextColor() As Drawing.Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Drawing.Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the same "Hints" category and two rows as HintPropertiesB, but the Proportion list
    ''' now shows the eight labels of HintsEnumerationC.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If Not propGrid Is Nothing Then

            Dim rootEnumerator As PropertyEnumerator = Nothing
            Dim objectEnumerator As PropertyEnumerator = Nothing

            rootEnumerator = propGrid.AppendRootCategory(1, "Hints")
            rootEnumerator.Property.Tag = PropertyTagEnumeration.Category

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Proportion", Me, "Proportion", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
            objectEnumerator.Property.Comment = "Adds or clears hints."
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Color", Me, "TextColor", "")
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
            objectEnumerator.Property.Comment = "Specifies the color used to display the hints. Press the ellipsis button to display the color selection dialog."
        Else
            Throw New ArgumentNullException("propGrid")
        End If
    End Sub

    Public Sub New()

    End Sub

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If Not writer Is Nothing Then
            ' Same section name as HintPropertiesB, so either class's settings are stored under
            ' "MyActivity.Hints".
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Hints")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Hints")
        Return True
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        ' Nothing to release here; the flag only records that Dispose has run.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class

#End Region


#Region "Missing Letter Properties"

''' <summary>
''' Settings for hiding letters inside words: which letters go, what marks the gap and whether each
''' letter in a run gets its own marker.
''' </summary>
Public Class MissingLetterProperties
    Implements IDisposable

    ''' <summary>
    ''' Vowels is the default choice, so Custom below has no effect until Letters is set to Custom.
    ''' </summary>
    Private _letters As MissingLettersEnumeration = MissingLettersEnumeration.Vowels
    ''' <summary>
    ''' Ten labels in the order of the MissingLettersEnumeration members; the fixed-count entries
    ''' run from 1 up to 6 letters.
    ''' </summary>
    <Browsable(True), PropertyValueDisplayedAs("Custom", "Random", "Vowels", "Consonants", "1 Letter", "2 Letters", "3 Letters", "4 Letters", "5 Letters", "6 Letters")> _
    Public Property Letters() As MissingLettersEnumeration
        Get
            Return _letters
        End Get
        Set(ByVal propValue As MissingLettersEnumeration)
            _letters = propValue
        End Set
    End Property

    ''' <summary>
    ''' Comma-separated list of letters and letter groups; the default hides the pairs "ei", "ai"
    ''' and "ea".
    ''' </summary>
    Private _custom As String = "ei,ai,ea"
    <Browsable(True)> _
    Public Property Custom() As String
        Get
            Return _custom
        End Get
        Set(ByVal propValue As String)
            _custom = propValue
        End Set
    End Property

    ''' <summary>
    ''' Dot is the default marker for a hidden letter; None is one of the choices.
    ''' </summary>
    Private _replacement As ReplacementEnumeration = ReplacementEnumeration.Dot
    <PropertyValueDisplayedAs("None", "Dot", "Dash", "Underline"), Browsable(True)> _
    Public Property Replacement() As ReplacementEnumeration
        Get
            Return _replacement
        End Get
        Set(ByVal propValue As ReplacementEnumeration)
            _replacement = propValue
        End Set
    End Property

    ''' <summary>
    ''' True by default, so each hidden letter in a consecutive run gets its own marker rather than
    ''' one marker for the whole group.
    ''' </summary>
    Private _differentiation As Boolean = True
    <PropertyValueDisplayedAs("", ""), Browsable(True)> _
    Public Property Differentiation() As Boolean
        Get
            Return _differentiation
        End Get
        Set(ByVal propValue As Boolean)
            _differentiation = propValue
        End Set
    End Property

    ''' <summary>
    ''' Builds the "Missing Letters" category; every row here is tagged Generate, unlike the hint
    ''' rows, which are tagged Refresh1.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If Not propGrid Is Nothing Then

            Dim rootEnumerator As PropertyEnumerator = Nothing
            Dim objectEnumerator As PropertyEnumerator = Nothing

            rootEnumerator = propGrid.AppendRootCategory(1, "Missing Letters")
            rootEnumerator.Property.Tag = PropertyTagEnumeration.Category

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Letters", Me, "Letters", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
            objectEnumerator.Property.Comment = "Specifies which letters to hide."
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate

            ' A plain text row with no feel set, so the comma-separated list is typed in directly.
            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Custom", Me, "Custom", "")
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Determines the letters and letter combinations to hide when Custom is selected in the Missing Letters list. Separate the letters and letter combinations with commas."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Replacement", Me, "Replacement", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
            objectEnumerator.Property.Comment = "Specifies the character marker to use in place of missing letters."
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate

            ' Boolean rows are shown as checkboxes by setting both the feel, which controls
            ' editing, and the look, which controls drawing.
            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 2, "Differentiated Replacement", Me, "Differentiation", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
            ' Without this look the row would still toggle through the checkbox feel but would not
            ' be drawn as a checkbox.
            objectEnumerator.Property.Value.Look = New PropertyCheckboxLook
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Determines whether a replacement marker is used for each missing letter in a group of consecutive missing letters or a single marker is used for the entire group."

        Else
            Throw New ArgumentNullException("propGrid")
        End If
    End Sub

    Public Sub New()

    End Sub

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If Not writer Is Nothing Then
            ' Settings are written under "MyActivity.MissingLetters"; ReadProperties must use the
            ' same name to find them again.
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.MissingLetters")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.MissingLetters")
        Return True
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        ' This class holds no font or other disposable member, so only the flag changes.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class

#End Region

#Region "Missing Word Properties"

''' <summary>
''' Settings for the words removed from sentences: how many are taken out, and the font, color and
''' case used to show them.
''' </summary>
Public Class MissingWordsProperties
    Implements IDisposable

    ''' <summary>
    ''' Default of 4 sits inside the 1 to 8 range given to the grid's validator.
    ''' </summary>
    Private _numberOfMissingWords As Integer = 4
    ''' <summary>
    ''' The setter stores any integer; the PropertyValidatorMinMax attribute gives the grid its 1 to
    ''' 8 bounds.
    ''' </summary>
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 1, 8)> _
    Public Property NumberOfMissingWords() As Integer
        Get
            Return _numberOfMissingWords
        End Get
        Set(ByVal propValue As Integer)
            _numberOfMissingWords = propValue
        End Set
    End Property

    ''' <summary>
    ''' No initializer; the constructor fills it through the TextFont setter so the size check
    ''' applies to the default font as well.
    ''' </summary>
    Private _textFont As Font
    ''' <summary>
    ''' The feels and display names act on the Font's sub-properties: Bold, Italic and Underline
    ''' become Yes/No lists, Size an up-down box and Name an editable list drawn with the font-name
    ''' look.
    ''' </summary>
    <PropertyFeel("Italic", "list"), Browsable(True), PropertyFeel("Size", "editupdown"), PropertyFeel("Underline", "list"), PropertyFeel("Bold", "list"), PropertyValueDisplayedAs("Bold", "Yes", "No"), PropertyValueDisplayedAs("Italic", "Yes", "No"), PropertyValueDisplayedAs("Underline", "Yes", "No"), PropertyFeel("Size", "editupdown"), PropertyFeel("Name", "editlist"), PropertyLook("Name", GetType(PropertyFontNameLook))> _
    Public Property TextFont() As Drawing.Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As Drawing.Font)
            ' A Nothing value is ignored, so the current font stays in place instead of being
            ' cleared.
            If Not (Value Is Nothing) Then
                ' Any size below 145 is stored, so 144 is kept while 145 or 150 is ignored and the
                ' previous font remains.
                If Value.Size < 145 Then
                    _textFont = Value
                End If
            End If
        End Set
    End Property

    Private _textColor As [Color] = Drawing.Color.Black
    <ForceEditor(), Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor)), Browsable(True)> _
    Public Property TextColor() As Drawing.Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Drawing.Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' Uppercase by default; this enumeration adds an Original Case choice that LetteringCase below
    ''' does not have.
    ''' </summary>
    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    <Browsable(True), PropertyValueDisplayedAs("Lowercase", "Uppercase", "Original Case")> _
    Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal propValue As TextCaseExtendedEnumeration)
            _textCase = propValue
        End Set
    End Property

    ''' <summary>
    ''' Only lowercase or uppercase are offered; the default is uppercase.
    ''' </summary>
    Private _letteringCase As TextCaseEnumeration = TextCaseEnumeration.Uppercase
    <Browsable(True), PropertyValueDisplayedAs("Lowercase", "Uppercase")> _
    Public Property LetteringCase() As TextCaseEnumeration
        Get
            Return _letteringCase
        End Get
        Set(ByVal propValue As TextCaseEnumeration)
            _letteringCase = propValue
        End Set
    End Property


    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If Not propGrid Is Nothing Then

            Dim rootEnumerator As PropertyEnumerator = Nothing
            Dim objectEnumerator As PropertyEnumerator = Nothing

            rootEnumerator = propGrid.AppendRootCategory(1, "Missing Words")
            rootEnumerator.Property.Tag = PropertyTagEnumeration.Category

            ' The row uses an up-down editor; the validator bounds from the property's attribute
            ' limit what it accepts.
            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 4, "Number of Missing Words", Me, "NumberOfMissingWords", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Sets the number of missing words in each sentence. Range 1 to 8."


            ' The four PropertyHideAttribute arguments keep those Font sub-properties out of the
            ' expanded row, leaving the ones styled by the TextFont attributes.
            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Font", Me, "TextFont", "", New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
            ' Font and color rows are tagged Refresh1, while the count and case rows are tagged
            ' Generate.
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
            objectEnumerator.Property.Comment = "The font used to display the missing words. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Color", Me, "TextColor", "")
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
            objectEnumerator.Property.Comment = "Specifies the color used to display the missing words. Press the ellipsis button to display the color selection dialog."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Case", Me, "TextCase", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
            objectEnumerator.Property.Comment = "Specifies the case the missing words are displayed in."
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Lettering Case", Me, "LetteringCase", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
            objectEnumerator.Property.Comment = "Specifies the case the lettering is displayed in."
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
        Else
            Throw New ArgumentNullException("propGrid")
        End If
    End Sub

    Public Sub New()
        ' Assigns through the property, so a returned font of 145 points or more, or Nothing,
        ' leaves the field Nothing.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
    End Sub

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If Not writer Is Nothing Then
            ' Settings are written under "MyActivity.MissingWords".
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.MissingWords")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.MissingWords")
        Return True
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' The font is disposed only when called through Dispose(), not from a finalizer path
            ' where disposing is False.
            If disposing Then
                ' Disposes the same Font object that was last stored by the setter, including one
                ' supplied by a caller.
                If Not TextFont Is Nothing Then TextFont.Dispose()
            End If
        End If
        ' Setting the flag after the first call keeps a second Dispose from disposing the font
        ' again.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class

#End Region

#Region "Number Properties"

''' <summary>
''' Settings for how numbers are shown: a font and a color, with the same font size limit as the
''' missing-word settings.
''' </summary>
Public Class NumberProperties
    Implements IDisposable

    Private _textFont As Drawing.Font
    <PropertyValueDisplayedAs("Italic", "Yes", "No"), PropertyFeel("Size", "editupdown"), PropertyFeel("Bold", "list"), PropertyFeel("Underline", "list"), PropertyValueDisplayedAs("Underline", "Yes", "No"), PropertyValueDisplayedAs("Bold", "Yes", "No"), PropertyFeel("Size", "editupdown"), PropertyFeel("Italic", "list"), Browsable(True), PropertyFeel("Name", "editlist"), PropertyLook("Name", GetType(PropertyFontNameLook))> _
    Public Property TextFont() As Drawing.Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As Drawing.Font)
            If Not (Value Is Nothing) Then
                ' Same rule as in MissingWordsProperties: sizes below 145 are stored and larger
                ' ones are ignored, keeping the previous font.
                If Value.Size < 145 Then
                    _textFont = Value
                End If
            End If
        End Set
    End Property

    Private _textColor As [Color] = Drawing.Color.Black
    <ForceEditor(), Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor)), Browsable(True)> _
    Public Property TextColor() As Drawing.Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Drawing.Color)
            _textColor = value
        End Set
    End Property

    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If Not propGrid Is Nothing Then

            Dim rootEnumerator As PropertyEnumerator = Nothing
            Dim objectEnumerator As PropertyEnumerator = Nothing

            rootEnumerator = propGrid.AppendRootCategory(1, "Numbers")
            rootEnumerator.Property.Tag = PropertyTagEnumeration.Category

            ' Hides the same four Font sub-properties as the missing-words font row.
            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Font", Me, "TextFont", "", New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
            objectEnumerator.Property.Comment = "Specifies the font used to display the numbers. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Color", Me, "TextColor", "")
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
            objectEnumerator.Property.Comment = "Specifies the color used to display the number. Press the ellipsis button to display the color selection dialog."
        Else
            Throw New ArgumentNullException("propGrid")
        End If
    End Sub

    Public Sub New()
        ' A 9-point default, smaller than the 12-point font used for missing words; it still
        ' passes through the setter's size check.
        TextFont = FontUtilities.GetDefaultWorksheetFont(9)
    End Sub

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If Not writer Is Nothing Then
            ' Settings are written under "MyActivity.Numbers".
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Numbers")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Numbers")
        Return True
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Like MissingWordsProperties, this disposes the font object the setter last
                ' stored, and only on the disposing path.
                If Not TextFont Is Nothing Then TextFont.Dispose()
            End If
        End If
        ' A repeat Dispose call sees the flag and skips the font.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class

#End Region

#Region "Punctuation Removal Properties"

''' <summary>
''' Settings for stripping punctuation and uppercase letters from text, as one flag per mark plus a
''' custom list; there is no explicit constructor, so the field initializers set the defaults.
''' </summary>
Public Class PunctuationRemovalProperties
    Implements IDisposable

    ''' <summary>
    ''' Periods, commas and uppercase removal default to True; the other flags have no initializer
    ''' and start False.
    ''' </summary>
    Private _periods As Boolean = True
    <Browsable(True), PropertyValueDisplayedAs("", "")> _
    Public Property Periods() As Boolean
        Get
            Return _periods
        End Get
        Set(ByVal propValue As Boolean)
            _periods = propValue
        End Set
    End Property


    Private _commas As Boolean = True
    <PropertyValueDisplayedAs("", ""), Browsable(True)> _
    Public Property Commas() As Boolean
        Get
            Return _commas
        End Get
        Set(ByVal propValue As Boolean)
            _commas = propValue
        End Set
    End Property

    ''' <summary>
    ''' Starts False as the Boolean default, so colons are kept unless the option is switched on.
    ''' </summary>
    Private _colons As Boolean
    <Browsable(True), PropertyValueDisplayedAs("", "")> _
    Public Property Colons() As Boolean
        Get
            Return _colons
        End Get
        Set(ByVal propValue As Boolean)
            _colons = propValue
        End Set
    End Property

    Private _semicolons As Boolean
    <PropertyValueDisplayedAs("", ""), Browsable(True)> _
    Public Property Semicolons() As Boolean
        Get
            Return _semicolons
        End Get
        Set(ByVal propValue As Boolean)
            _semicolons = propValue
        End Set
    End Property

    Private _questions As Boolean
    <PropertyValueDisplayedAs("", ""), Browsable(True)> _
    Public Property Questions() As Boolean
        Get
            Return _questions
        End Get
        Set(ByVal propValue As Boolean)
            _questions = propValue
        End Set
    End Property

    Private _exclamations As Boolean
    <PropertyValueDisplayedAs("", ""), Browsable(True)> _
    Public Property Exclamations() As Boolean
        Get
            Return _exclamations
        End Get
        Set(ByVal propValue As Boolean)
            _exclamations = propValue
        End Set
    End Property

    Private _apostrophes As Boolean
    <Browsable(True), PropertyValueDisplayedAs("", "")> _
    Public Property Apostrophes() As Boolean
        Get
            Return _apostrophes
        End Get
        Set(ByVal propValue As Boolean)
            _apostrophes = propValue
        End Set
    End Property

    Private _hyphens As Boolean
    <Browsable(True), PropertyValueDisplayedAs("", "")> _
    Public Property Hyphens() As Boolean
        Get
            Return _hyphens
        End Get
        Set(ByVal propValue As Boolean)
            _hyphens = propValue
        End Set
    End Property

    Private _quotations As Boolean
    <Browsable(True), PropertyValueDisplayedAs("", "")> _
    Public Property Quotations() As Boolean
        Get
            Return _quotations
        End Get
        Set(ByVal propValue As Boolean)
            _quotations = propValue
        End Set
    End Property

    ''' <summary>
    ''' The field is named NoUppercase, but its grid row is labelled "Remove Uppercase".
    ''' </summary>
    Private _noUppercase As Boolean = True
    <Browsable(True), PropertyValueDisplayedAs("", "")> _
    Public Property NoUppercase() As Boolean
        Get
            Return _noUppercase
        End Get
        Set(ByVal propValue As Boolean)
            _noUppercase = propValue
        End Set
    End Property

    ''' <summary>
    ''' Items are separated by obliques; the default lists three symbols, "%", "#" and "@".
    ''' </summary>
    Private _customRemove As String = "%/#/@"
    ''' <summary>
    ''' Carries no attributes, but still appears in the grid because GetProperties appends it by
    ''' name.
    ''' </summary>
    Public Property CustomRemove() As String
        Get
            Return _customRemove
        End Get
        Set(ByVal propValue As String)
            _customRemove = propValue
        End Set
    End Property

    ''' <summary>
    ''' Builds the "Remove Punctuation" category: ten checkbox rows followed by one text row, all
    ''' tagged Generate.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If Not propGrid Is Nothing Then

            Dim rootEnumerator As PropertyEnumerator = Nothing
            Dim objectEnumerator As PropertyEnumerator = Nothing

            rootEnumerator = propGrid.AppendRootCategory(1, "Remove Punctuation")
            rootEnumerator.Property.Tag = PropertyTagEnumeration.Category

            ' Each flag row repeats the same four steps: append, checkbox feel, checkbox look,
            ' Generate tag.
            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 2, "Periods", Me, "Periods", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
            objectEnumerator.Property.Value.Look = New PropertyCheckboxLook
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Select to remove all (.) periods."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 2, "Commas", Me, "Commas", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
            objectEnumerator.Property.Value.Look = New PropertyCheckboxLook
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Select to remove all (,) commas."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 2, "Colons", Me, "Colons", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
            objectEnumerator.Property.Value.Look = New PropertyCheckboxLook
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Select to remove all (:) colons."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 2, "Semicolons", Me, "Semicolons", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
            objectEnumerator.Property.Value.Look = New PropertyCheckboxLook
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Select to remove all (;) semicolons."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 2, "Questions", Me, "Questions", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
            objectEnumerator.Property.Value.Look = New PropertyCheckboxLook
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Select to remove all (?) questions."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 2, "Exclamations", Me, "Exclamations", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
            objectEnumerator.Property.Value.Look = New PropertyCheckboxLook
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Select to remove all (!) exclamations."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 2, "Apostrophes", Me, "Apostrophes", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
            objectEnumerator.Property.Value.Look = New PropertyCheckboxLook
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Select to remove all (') apostrophes."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 2, "Hyphens", Me, "Hyphens", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
            objectEnumerator.Property.Value.Look = New PropertyCheckboxLook
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Select to remove all (-) hyphens."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 2, "Quotations", Me, "Quotations", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
            objectEnumerator.Property.Value.Look = New PropertyCheckboxLook
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            ' The doubled quote inside the string literal produces a single quote mark in the
            ' shown text.
            objectEnumerator.Property.Comment = "Select to remove all ("""") quotations."

            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 2, "Remove Uppercase", Me, "NoUppercase", "")
            objectEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
            objectEnumerator.Property.Value.Look = New PropertyCheckboxLook
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Select to remove all uppercase letters."

            ' Appended as a plain text row with no feel, so the oblique-separated list is typed
            ' directly.
            objectEnumerator = propGrid.AppendProperty(rootEnumerator, 1, "Custom Remove", Me, "CustomRemove", "")
            objectEnumerator.Property.Tag = PropertyTagEnumeration.Generate
            objectEnumerator.Property.Comment = "Determines additional characters and symbols to remove from the text. Separate items with obliques. (e.g. !/:/?)"
        Else
            Throw New ArgumentNullException("propGrid")
        End If
    End Sub

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If Not writer Is Nothing Then
            ' Settings are written under "MyActivity.PunctuationRemovals".
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.PunctuationRemovals")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        ' As in the other classes, the navigator is not checked and the result is always True.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.PunctuationRemovals")
        Return True
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        ' No disposable members here, so only the flag is set.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class

#End Region
