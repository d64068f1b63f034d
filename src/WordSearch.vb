' Holds the editable settings for a word-search worksheet's decoder, grid, grid lines, clue
' headings and hints, and connects each settings object to a VisualHint SmartPropertyGrid and to
' XML storage. Every class has the same shape: private fields with defaults behind Browsable
' properties, a GetProperties method that appends a category and one grid row per setting, and
' WriteProperties/ReadProperties methods that pass the instance to XmlUtilities under a fixed
' section name. Grid rows bind to this instance through a property-name string, so renaming a
' property means updating that string too. GridProperties owns a GridlinePropertiesB and forwards
' grid building, XML writing and reading, and disposal to it. The classes that hold a font dispose
' it in Dispose, so that font must not be used after its owner is disposed.
Imports VisualHint.SmartPropertyGrid

''' <summary>
''' Provides a class containing decoder properties.
''' </summary>
''' <remarks></remarks>
Public Class DecoderPropertiesB
    Implements IDisposable

    ''' <summary>
    ''' Default key is a comma-separated run of the 26 letters a to z. The setter stores any string
    ''' as given, including Nothing, and this class never splits or checks it.
    ''' </summary>
    Private _decoderKey As String = "a,b,c,d,e,f,g,h,i,j,k,l,m,n,o,p,q,r,s,t,u,v,w,x,y,z"
    ''' <summary>
    ''' Default script is also a comma-separated list of 26 letters. No code in this class relates
    ''' it to DecoderKey or checks that the two lists have the same length.
    ''' </summary>
    Private _decoderScript As String = "e,m,z,j,o,i,k,x,w,g,u,a,p,f,v,l,t,n,c,d,y,h,r,s,q,b"
    Private _visible As Boolean = True
    ''' <summary>
    ''' Starts as Nothing and is filled by the constructor through the DecoderFont setter, so it
    ''' stays Nothing if that setter rejects the default font.
    ''' </summary>
    Private _decoderFont As System.Drawing.Font
    Private _keyColor As System.Drawing.Color = System.Drawing.Color.Black
    Private _keyCase As TextCaseEnumeration = TextCaseEnumeration.Uppercase
    Private _solutionHints As DecoderSolutionLettersEnumeration = DecoderSolutionLettersEnumeration.Five
    Private _solutionColor As System.Drawing.Color = System.Drawing.Color.Red
    Private _solutionCase As TextCaseEnumeration = TextCaseEnumeration.Lowercase
    ''' <summary>
    ''' The grid help text gives the unit as hundredths of an inch, so the default of 40 means 0.4
    ''' inch.
    ''' </summary>
    Private _bottomPadding As Integer = 40

    ''' <summary>
    ''' GetProperties adds no row for DecoderKey or DecoderScript, so these two settings never
    ''' appear in the grid it builds.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    Public Property DecoderKey() As String
        Get
            Return _decoderKey
        End Get
        Set(ByVal value As String)
            _decoderKey = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property DecoderScript() As String
        Get
            Return _decoderScript
        End Get
        Set(ByVal value As String)
            _decoderScript = value
        End Set
    End Property

    ''' <summary>
    ''' Gives both Boolean values an empty display label; GetProperties pairs this row with a
    ''' checkbox feel and look, so only the box shows the state.
    ''' </summary>
    <PropertyValueDisplayedAsAttribute(New String() {"", ""})> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property

    ''' <summary>
    ''' These attributes set the editor for each font sub-property: a name list with a font-name
    ''' look, an up/down editor for size, and Yes/No lists for bold, italic and underline.
    ''' </summary>
    <PropertyLookAttribute("Name", GetType(PropertyFontNameLook))> _
    <PropertyFeelAttribute("Size", "editupdown")> _
    <PropertyFeelAttribute("Size", "editupdown")> _
    <System.ComponentModel.Browsable(True)> _
    <PropertyFeelAttribute("Name", "editlist")> _
    <PropertyFeelAttribute("Underline", "list")> _
    <PropertyFeelAttribute("Bold", "list")> _
    <PropertyFeelAttribute("Italic", "list")> _
    <PropertyValueDisplayedAsAttribute("Underline", New String() {"Yes", "No"})> _
    <PropertyValueDisplayedAsAttribute("Italic", New String() {"Yes", "No"})> _
    <PropertyValueDisplayedAsAttribute("Bold", New String() {"Yes", "No"})> _
    Public Property DecoderFont() As System.Drawing.Font
        Get
            Return _decoderFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            ' Nothing is ignored, and so is any font whose Size is 145 or more; the old font stays
            ' and no error is raised. For example, a 144-point font is stored, while a 145-point
            ' font leaves the previous one in place.
            If Not value Is Nothing AndAlso value.Size < 145 Then
                _decoderFont = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ForceEditor together with the EditorColor editor sends color edits through the application's
    ''' own editor. The row help text describes this editor as an ellipsis button that opens a color
    ''' dialog.
    ''' </summary>
    <ForceEditorAttribute()> _
    <System.ComponentModel.Editor(GetType(VocabularyWF4.PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.Browsable(True)> _
    Public Property KeyColor() As System.Drawing.Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _keyColor = value
        End Set
    End Property

    <PropertyValueDisplayedAsAttribute(New String() {"Lowercase", "Uppercase"})> _
    <System.ComponentModel.Browsable(True)> _
    Public Property KeyCase() As TextCaseEnumeration
        Get
            Return _keyCase
        End Get
        Set(ByVal value As TextCaseEnumeration)
            _keyCase = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    <PropertyValueDisplayedAsAttribute(New String() {"None", "1", "5", "10", "All"})> _
    Public Property SolutionHints() As DecoderSolutionLettersEnumeration
        Get
            Return _solutionHints
        End Get
        Set(ByVal value As DecoderSolutionLettersEnumeration)
            _solutionHints = value
        End Set
    End Property

    <System.ComponentModel.Editor(GetType(VocabularyWF4.PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ForceEditorAttribute()> _
    <System.ComponentModel.Browsable(True)> _
    Public Property SolutionColor() As System.Drawing.Color
        Get
            Return _solutionColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _solutionColor = value
        End Set
    End Property

    <PropertyValueDisplayedAsAttribute(New String() {"Lowercase", "Uppercase"})> _
    <System.ComponentModel.Browsable(True)> _
    Public Property SolutionCase() As TextCaseEnumeration
        Get
            Return _solutionCase
        End Get
        Set(ByVal value As TextCaseEnumeration)
            _solutionCase = value
        End Set
    End Property

    ''' <summary>
    ''' The 5 to 200 range exists only in the grid validator attribute. The setter stores any
    ''' integer, so assignments made from code are not range-checked.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 5, 200)> _
    Public Property BottomPadding() As Integer
        Get
            Return _bottomPadding
        End Get
        Set(ByVal value As Integer)
            _bottomPadding = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the Decoder root category and its rows on the given grid. Each AppendProperty call
    ''' binds a row to Me through the property name passed as a string. A null grid raises
    ''' ArgumentNullException before anything is added.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim p0 As PropertyEnumerator = Nothing
        Dim p1 As PropertyEnumerator = Nothing

        '--- Decoder
        p0 = propGrid.AppendRootCategory(1, "Decoder")
        ' The Category tag sets the heading row apart from the property rows, which carry Refresh
        ' tags.
        p0.Property.Tag = PropertyTagEnumeration.Category

        '--- Visible
        p1 = propGrid.AppendProperty(p0, 2, "Visible", Me, "Visible", "")
        ' A checkbox feel and a checkbox look together make the Boolean row a clickable box.
        p1.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        p1.Property.Value.Look = New PropertyCheckboxLook
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Determines whether the decoder is displayed at the top of the worksheet."

        '--- Font
        p1 = propGrid.AppendProperty(p0, 1, "Font", Me, "DecoderFont", "", _
                                    New PropertyHideAttribute("GdiCharSet"), _
                                    New PropertyHideAttribute("GdiVerticalFont"), _
                                    New PropertyHideAttribute("Strikeout"), _
                                    New PropertyHideAttribute("Unit"))
        ' The PropertyHideAttribute arguments above drop the GdiCharSet, GdiVerticalFont,
        ' Strikeout and Unit sub-rows. This leaves name, size, bold, italic and underline, which
        ' the attributes on DecoderFont configure.
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "The font used to display the decoder. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        '--- Solution hints
        p1 = propGrid.AppendProperty(p0, 1, "Solution Hints", Me, "SolutionHints", "")
        p1.Property.Feel = propGrid.GetRegisteredFeel("list")
        p1.Property.Comment = "Specifies how many decoder solution hints to show."
        ' This is the only row in the class tagged Refresh2; every other decoder row uses
        ' Refresh1, so code that reads the tags can handle hint changes on their own.
        p1.Property.Tag = PropertyTagEnumeration.Refresh2

        '--- Solution color
        p1 = propGrid.AppendProperty(p0, 1, "Solution Color", Me, "SolutionColor", "")
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Specifies the color used to display the decoder solution (top row). Press the ellipsis button to display the color selection dialog."

        '--- Solution case
        p1 = propGrid.AppendProperty(p0, 1, "Solution Case", Me, "SolutionCase", "")
        p1.Property.Feel = propGrid.GetRegisteredFeel("list")
        p1.Property.Comment = "Specifies the case the decoder solution (top row) is displayed in."
        p1.Property.Tag = PropertyTagEnumeration.Refresh1

        '--- Key color
        p1 = propGrid.AppendProperty(p0, 1, "Key Color", Me, "KeyColor", "")
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Specifies the color used to display the decoder key (bottom row). Press the ellipsis button to display the color selection dialog."

        '--- Key case
        p1 = propGrid.AppendProperty(p0, 1, "Key Case", Me, "KeyCase", "")
        p1.Property.Feel = propGrid.GetRegisteredFeel("list")
        p1.Property.Comment = "Specifies the case the decoder key (bottom row) is displayed in."
        p1.Property.Tag = PropertyTagEnumeration.Refresh1

        '--- Bottom padding
        p1 = propGrid.AppendProperty(p0, 5, "Bottom Padding", Me, "BottomPadding", "")
        ' The up/down editor works together with the 5 to 200 validator declared on BottomPadding.
        p1.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Sets the padding between the decoder and the text in hundredths of an inch. Valid values: 5 to 200."

    End Sub

    ''' <summary>
    ''' Dispose(Boolean) sets this flag to True whether or not disposing was True, so any later call
    ''' skips the cleanup.
    ''' </summary>
    Private _disposedValue As Boolean ' To detect redundant calls

    Public Sub New()
        ' Assigning through the property, not the field, applies the setter's null and size check
        ' to the default font.
        Me.DecoderFont = FontUtilities.GetDefaultWorksheetFont(10)
    End Sub

    ''' <summary>
    ''' When writer is Nothing, nothing is written and Nothing is returned. Otherwise the method
    ''' returns the writer that XmlUtilities hands back, which lets GridProperties chain calls. The
    ''' section name must match the one ReadProperties uses.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If writer Is Nothing Then
            Return Nothing
        End If
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Decoder")
        Return writer
    End Function

    ''' <summary>
    ''' Always returns True and ignores any result of the XmlUtilities call. The navigator is passed
    ''' on without a null check.
    ''' </summary>
    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Decoder")
        Return True
    End Function


    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Cleanup runs only on the first call and only when disposing is True. It disposes
        ' whatever font is stored, including one a caller assigned from elsewhere.
        If Not Me._disposedValue Then
            If disposing Then
                If Not _decoderFont Is Nothing Then
                    _decoderFont.Dispose()
                End If
            End If
        End If
        Me._disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Runs managed cleanup, then tells the runtime this object needs no finalizer run.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class

''' <summary>
''' Provides a class containing grid line properties.
''' </summary>
''' <remarks></remarks>
Public Class GridlinePropertiesA
    Implements IDisposable

    ''' <summary>
    ''' The default color is DimGray; the setter accepts any color.
    ''' </summary>
    Private _lineColor As System.Drawing.Color = System.Drawing.Color.DimGray
    <System.ComponentModel.Browsable(True)> _
    <ForceEditorAttribute()> _
    <System.ComponentModel.Editor(GetType(VocabularyWF4.PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property LineColor() As System.Drawing.Color
        Get
            Return _lineColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _lineColor = value
        End Set
    End Property

    ''' <summary>
    ''' As with the other numeric settings, the 1 to 10 range lives only in the validator attribute
    ''' and is not enforced by the setter.
    ''' </summary>
    Private _lineWidth As Integer = 1
    <System.ComponentModel.Browsable(True)> _
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 1, 10)> _
    Public Property LineWidth() As Integer
        Get
            Return _lineWidth
        End Get
        Set(ByVal value As Integer)
            _lineWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the grid line property values.
    ''' </summary>
    ''' <param name="propGrid">Specifies the property grid to use to get the values.</param>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        ' Builds a separate root category called Grid Lines. GridlinePropertiesB builds a
        ' subcategory instead.
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim p0 As PropertyEnumerator = Nothing
        Dim p1 As PropertyEnumerator = Nothing

        '--- Grid lines
        p0 = propGrid.AppendRootCategory(1, "Grid Lines")
        p0.Property.Tag = PropertyTagEnumeration.Category

        '--- Color
        p1 = propGrid.AppendProperty(p0, 1, "Color", Me, "LineColor", "")
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Specifies the color used to display the grid lines. Press the ellipsis button to display the color selection dialog."

        '--- Width
        p1 = propGrid.AppendProperty(p0, 4, "Width", Me, "LineWidth", "")
        ' The up/down feel is paired with the 1 to 10 validator on LineWidth.
        p1.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Sets the width of the grid lines."

    End Sub

    Private _disposedValue As Boolean ' To detect redundant calls

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If writer Is Nothing Then
            Return Nothing
        End If
        ' Uses the section name "MyActivity.Gridlines", which GridlinePropertiesB also uses.
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Gridlines")
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Gridlines")
        Return True
    End Function

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me._disposedValue Then
            If disposing Then
                ' Color is a structure, so assigning Nothing stores the default Color.Empty. No
                ' unmanaged resource is released here.
                Me.LineColor = Nothing
            End If
        End If
        Me._disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class

''' <summary>
''' Provides a class containing grid line properties.
''' </summary>
''' <remarks></remarks>
Public Class GridlinePropertiesB
    Implements IDisposable

    ''' <summary>
    ''' Three states are listed, Yes, No and Border Only, so the setting cannot be a Boolean
    ''' checkbox; GetProperties shows it as a list.
    ''' </summary>
    Private _visible As VisibleEnumeration = VisibleEnumeration.Yes
    <PropertyValueDisplayedAsAttribute(New String() {"Yes", "No", "Border Only"})> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Visible() As VisibleEnumeration
        Get
            Return _visible
        End Get
        Set(ByVal value As VisibleEnumeration)
            _visible = value
        End Set
    End Property

    Private _lineColor As System.Drawing.Color = System.Drawing.Color.DimGray
    <System.ComponentModel.Editor(GetType(VocabularyWF4.PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.Browsable(True)> _
    <ForceEditorAttribute()> _
    Public Property LineColor() As System.Drawing.Color
        Get
            Return _lineColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _lineColor = value
        End Set
    End Property

    Private _lineWidth As Integer = 1
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 1, 10)> _
    <System.ComponentModel.Browsable(True)> _
    Public Property LineWidth() As Integer
        Get
            Return _lineWidth
        End Get
        Set(ByVal value As Integer)
            _lineWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the grid line property values.
    ''' </summary>
    ''' <param name="propGrid">Specifies the property grid to use to get the values.</param>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid, parentCategory As PropertyEnumerator)
        ' Only propGrid is checked for Nothing; parentCategory goes straight to AppendSubCategory,
        ' which nests these rows under the caller's category.
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim pGridLines As PropertyEnumerator = Nothing
        Dim p1 As PropertyEnumerator = Nothing

        '--- Grid lines
        pGridLines = propGrid.AppendSubCategory(parentCategory, 1, "Grid Lines")

        '--- Visible
        p1 = propGrid.AppendProperty(pGridLines, 1, "Visible", Me, "Visible", "")
        ' A list feel shows the three display labels declared on the Visible property.
        p1.Property.Feel = propGrid.GetRegisteredFeel("list")
        p1.Property.Comment = "Specifies the visibility of the grid lines."
        p1.Property.Tag = PropertyTagEnumeration.Refresh1

        '--- Color
        p1 = propGrid.AppendProperty(pGridLines, 1, "Color", Me, "LineColor", "")
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Specifies the color used to display the grid lines. Press the ellipsis button to display the color selection dialog."

        '--- Width
        p1 = propGrid.AppendProperty(pGridLines, 4, "Width", Me, "LineWidth", "")
        ' The up/down editor follows the 1 to 10 validator on LineWidth.
        p1.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Sets the width of the grid lines."

    End Sub

    Private _disposedValue As Boolean ' To detect redundant calls

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If writer Is Nothing Then
            Return Nothing
        End If
        ' Writes under the same "MyActivity.Gridlines" section name as GridlinePropertiesA.
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Gridlines")
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Gridlines")
        Return True
    End Function

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' This class holds no disposable members, so the only effect is setting the flag.
        If Not Me._disposedValue Then
        End If
        Me._disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class
''' <summary>
''' Provides a class containing grid properties.
''' </summary>
''' <remarks></remarks>
Public Class GridProperties
    Implements IDisposable

    ''' <summary>
    ''' The four display labels on Shapes are listed in the same order as the ShapesEnumeration
    ''' labels shown to the user.
    ''' </summary>
    Private _shapes As ShapesEnumeration = ShapesEnumeration.Rectangle
    <PropertyValueDisplayedAsAttribute(New String() {"Rectangle", "Frame", "LShape", "Holes"})> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Shapes() As ShapesEnumeration
        Get
            Return _shapes
        End Get
        Set(ByVal value As ShapesEnumeration)
            _shapes = value
        End Set
    End Property

    ''' <summary>
    ''' Not initialized, so it defaults to False, and the Columns and Rows values apply until the
    ''' user enables it.
    ''' </summary>
    Private _autoGridSize As Boolean
    <System.ComponentModel.Browsable(True)> _
    <PropertyValueDisplayedAsAttribute(New String() {"", ""})> _
    Public Property AutoGridSize() As Boolean
        Get
            Return _autoGridSize
        End Get
        Set(ByVal value As Boolean)
            _autoGridSize = value
        End Set
    End Property

    ''' <summary>
    ''' The default grid is 20 columns by 16 rows; both counts have a 6 to 40 validator that the
    ''' setters do not enforce.
    ''' </summary>
    Private _columns As Integer = 20
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 6, 40)> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Columns() As Integer
        Get
            Return _columns
        End Get
        Set(ByVal value As Integer)
            _columns = value
        End Set
    End Property

    Private _rows As Integer = 16
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 6, 40)> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Rows() As Integer
        Get
            Return _rows
        End Get
        Set(ByVal value As Integer)
            _rows = value
        End Set
    End Property

    ''' <summary>
    ''' Created together with this instance and owned by it; Dispose disposes it.
    ''' </summary>
    Private _gridlines As New GridlinePropertiesB
    ''' <summary>
    ''' The setter accepts Nothing and does not dispose the instance it replaces. GetProperties,
    ''' WriteProperties, ReadProperties and Dispose all use the stored value without a null check,
    ''' so Nothing makes each of them throw.
    ''' </summary>
    Public Property Gridlines() As GridlinePropertiesB
        Get
            Return _gridlines
        End Get
        Set(ByVal value As GridlinePropertiesB)
            _gridlines = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the grid property values.
    ''' </summary>
    ''' <param name="propGrid">Specifies the property grid to use to get the values.</param>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        ' Builds the Grid root category, then the grid-line rows as a subcategory under it.
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim p0 As PropertyEnumerator = Nothing
        Dim p1 As PropertyEnumerator = Nothing

        '--- Grid
        p0 = propGrid.AppendRootCategory(1, "Grid")
        p0.Property.Tag = PropertyTagEnumeration.Category

        '--- Shapes
        p1 = propGrid.AppendProperty(p0, 1, "Shapes", Me, "Shapes", "")
        p1.Property.Feel = propGrid.GetRegisteredFeel("list")
        p1.Property.Comment = "Specifies the shape of the grid."
        ' Grid rows are tagged Generate, not Refresh1 like the display settings, so code that
        ' reads the tags can treat shape and size changes apart from display changes.
        p1.Property.Tag = PropertyTagEnumeration.Generate

        '--- Auto grid rows/columns
        p1 = propGrid.AppendProperty(p0, 2, "Auto Grid Size", Me, "AutoGridSize", "")
        p1.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        p1.Property.Value.Look = New PropertyCheckboxLook
        p1.Property.Tag = PropertyTagEnumeration.Generate
        ' The checkbox feel and look match the empty Boolean labels declared on AutoGridSize.
        p1.Property.Comment = "Determines whether the word search grid is automatically sized based on the number and length of words. If selected, will override values for columns and rows."

        '--- Columns
        p1 = propGrid.AppendProperty(p0, 4, "Columns", Me, "Columns", "")
        p1.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        p1.Property.Tag = PropertyTagEnumeration.Generate
        p1.Property.Comment = "Sets the number of columns in the word search. Range 6 to 40. Value is overridden if Auto Grid Size is selected."

        '--- Rows
        p1 = propGrid.AppendProperty(p0, 4, "Rows", Me, "Rows", "")
        p1.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        p1.Property.Tag = PropertyTagEnumeration.Generate
        p1.Property.Comment = "Sets the number of rows in the word search. Range 6 to 40. Value is overridden if Auto Grid Size is selected."

        ' Called last, so the Grid Lines subcategory comes after the Rows row, and p0 makes it a
        ' child of the Grid category.
        Gridlines.GetProperties(propGrid, p0)

    End Sub

    Private _disposedValue As Boolean ' To detect redundant calls

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If writer Is Nothing Then
            Return Nothing
        End If
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Grid")
        ' The grid section is written first and the grid-line section second, to the same writer.
        ' If the first call returns Nothing, the Gridlines call also returns Nothing.
        writer = Gridlines.WriteProperties(writer)

        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        ' Reads the grid section and then the grid-line section from the same navigator. Returns
        ' True without looking at either result.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Grid")

        Gridlines.ReadProperties(navigator)
        Return True
    End Function

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the owned grid-line settings only on the first call with disposing True.
        If Not Me._disposedValue Then
            If disposing Then
                _gridlines.Dispose()
            End If
        End If
        Me._disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class


''' <summary>
''' Provides a class containing headings properties.
''' </summary>
''' <remarks></remarks>
Public Class HeadingsProperties
    Implements IDisposable

    ''' <summary>
    ''' Default heading texts are "ACROSS" and "DOWN"; the setters accept any string, including
    ''' Nothing.
    ''' </summary>
    Private _across As String = "ACROSS"
    <System.ComponentModel.Browsable(True)> _
    Public Property Across() As String
        Get
            Return _across
        End Get
        Set(ByVal value As String)
            _across = value
        End Set
    End Property

    Private _down As String = "DOWN"
    <System.ComponentModel.Browsable(True)> _
    Public Property Down() As String
        Get
            Return _down
        End Get
        Set(ByVal value As String)
            _down = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as Nothing until the constructor assigns a font through the TextFont setter.
    ''' </summary>
    Private _textFont As System.Drawing.Font
    <PropertyFeelAttribute("Bold", "list")> _
    <PropertyLookAttribute("Name", GetType(PropertyFontNameLook))> _
    <PropertyValueDisplayedAsAttribute("Italic", New String() {"Yes", "No"})> _
    <System.ComponentModel.Browsable(True)> _
    <PropertyFeelAttribute("Size", "editupdown")> _
    <PropertyFeelAttribute("Name", "editlist")> _
    <PropertyFeelAttribute("Italic", "list")> _
    <PropertyValueDisplayedAsAttribute("Underline", New String() {"Yes", "No"})> _
    <PropertyFeelAttribute("Underline", "list")> _
    <PropertyValueDisplayedAsAttribute("Bold", New String() {"Yes", "No"})> _
    <PropertyFeelAttribute("Size", "editupdown")> _
    Public Property TextFont() As System.Drawing.Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            ' Applies the same rule as DecoderFont: Nothing, or a size of 145 or more, is ignored
            ' and the current font kept. So 144 points is accepted and 145 is not.
            If Not value Is Nothing AndAlso value.Size < 145 Then
                _textFont = value
            End If
        End Set
    End Property

    Private _textColor As System.Drawing.Color = System.Drawing.Color.Black
    <System.ComponentModel.Browsable(True)> _
    <ForceEditorAttribute()> _
    <System.ComponentModel.Editor(GetType(VocabularyWF4.PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextColor() As System.Drawing.Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' Adds a Headings subcategory under the caller's category; parentCategory is not checked for
    ''' Nothing.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid, parentCategory As PropertyEnumerator)
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim pHeadings As PropertyEnumerator = Nothing
        Dim p1 As PropertyEnumerator = Nothing

        '--- Headings
        pHeadings = propGrid.AppendSubCategory(parentCategory, 1, "Headings")

        '--- Text
        p1 = propGrid.AppendProperty(pHeadings, 1, "Across", Me, "Across", "")
        ' Both heading-text rows use the Refresh1 tag, as do the display rows in the other
        ' classes.
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Determines the text for the across clues heading."

        p1 = propGrid.AppendProperty(pHeadings, 1, "Down", Me, "Down", "")
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Determines the text for the down clues heading."

        '--- Text font
        p1 = propGrid.AppendProperty(pHeadings, 1, "Font", Me, "TextFont", "", _
                                    New PropertyHideAttribute("GdiCharSet"), _
                                    New PropertyHideAttribute("GdiVerticalFont"), _
                                    New PropertyHideAttribute("Strikeout"), _
                                    New PropertyHideAttribute("Unit"))
        ' The hidden font sub-properties here are the same as in the decoder font row.
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Specifies the font used to display the numbers. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        '--- Text Color
        p1 = propGrid.AppendProperty(pHeadings, 1, "Color", Me, "TextColor", "")
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Specifies the color used to display the number. Press the ellipsis button to display the color selection dialog."

    End Sub

    Private _disposedValue As Boolean ' To detect redundant calls

    Public Sub New()
        ' Assigned through the property so the setter's size rule also covers the default font.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
    End Sub

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If writer Is Nothing Then
            Return Nothing
        End If
        ' Writes under the "MyActivity.Headings" section, which ReadProperties reads back.
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Headings")
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        ' Returns True without checking what XmlUtilities did.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Headings")
        Return True
    End Function

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me._disposedValue Then
            If disposing Then
                ' Reads the font through the TextFont getter and disposes it on the first call
                ' with disposing True, whoever supplied the font.
                If Not TextFont Is Nothing Then
                    TextFont.Dispose()
                End If
            End If
        End If
        Me._disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region
End Class

''' <summary>
''' Provides a class containing hint properties.
''' </summary>
''' <remarks></remarks>
Public Class HintProperties
    Implements IDisposable

    ''' <summary>
    ''' Default is None; the display labels offer five hint levels in addition to None.
    ''' </summary>
    Private _proportion As HintsEnumeration = HintsEnumeration.None
    <PropertyValueDisplayedAsAttribute(New String() {"None", "Show 5% Hints", "Show 10% Hints", "Show 20% Hints", "Show 33% Hints", "Show First Letter"})> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Proportion() As HintsEnumeration
        Get
            Return _proportion
        End Get
        Set(ByVal value As HintsEnumeration)
            _proportion = value
        End Set
    End Property

    Private _textColor As System.Drawing.Color = System.Drawing.Color.Black
    <System.ComponentModel.Editor(GetType(VocabularyWF4.PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.Browsable(True)> _
    <ForceEditorAttribute()> _
    Public Property TextColor() As System.Drawing.Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the Hints root category; both rows use the Refresh1 tag.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim p0 As PropertyEnumerator = Nothing
        Dim p1 As PropertyEnumerator = Nothing

        '--- Hints
        p0 = propGrid.AppendRootCategory(1, "Hints")
        p0.Property.Tag = PropertyTagEnumeration.Category

        '--- Proportion
        p1 = propGrid.AppendProperty(p0, 1, "Proportion", Me, "Proportion", "")
        ' A list feel shows the six Proportion display labels in a drop-down.
        p1.Property.Feel = propGrid.GetRegisteredFeel("list")
        p1.Property.Comment = "Adds or clears hints."
        p1.Property.Tag = PropertyTagEnumeration.Refresh1

        '--- Color
        p1 = propGrid.AppendProperty(p0, 1, "Color", Me, "TextColor", "")
        p1.Property.Tag = PropertyTagEnumeration.Refresh1
        p1.Property.Comment = "Specifies the color used to display the hints. Press the ellipsis button to display the color selection dialog."

    End Sub

    Private _disposedValue As Boolean ' To detect redundant calls

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If writer Is Nothing Then
            Return Nothing
        End If
        ' Writes under the "MyActivity.Hints" section, which ReadProperties reads back.
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.Hints")
        Return writer
    End Function

    ''' <summary>
    ''' The navigator is passed on without a null check, and the method always returns True.
    ''' </summary>
    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.Hints")
        Return True
    End Function

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' There is nothing disposable to release, so only the flag is set.
        If Not Me._disposedValue Then
        End If
        Me._disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
