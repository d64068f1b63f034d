' Holds the user settings for the first-page header title group: visibility, the answer-key
' indicator, bottom padding, and nested settings for fields, title, epigraph, instructions, lines
' and picture. GetProperties exposes them in a property grid. WriteProperties and ReadProperties
' persist them to XML under paths rooted at "Header.FirstPage". TitleGroup.Build reads these
' settings to lay out the header and also writes back to them: it rewrites the field strings for
' the auto-date marker and caches the loaded picture image.
Imports VisualHint.SmartPropertyGrid
Imports System.Xml
Imports System.Xml.XPath

<Serializable()> _
Public Class TitleGroupProperties
	Implements IDisposable
	Implements ICloneable

#Region "Declarations"
	''' <summary>
	''' Defaults: the group is shown, with no check mark and 25 units of padding below (hundredths
	''' of an inch, per the grid text).
	''' </summary>
	Private _visible As Boolean = True
	Private _answerKeyImage As Boolean
	Private _bottomPadding As Integer = 25
	Private _fields As New TitleGroupFields
	Private _title As New TitleGroupTitle
	Private _epigraph As New TitleGroupEpigraph
	Private _instructions As New TitleGroupInstructions
	Private _lines As New TitleGroupLines
    Private _picture As New TitleGroupPicture
#End Region

#Region "Properties"

    ''' <summary>
    ''' When false, Build sets the title group's Height to 0 and Draw paints nothing.
    ''' </summary>
    <PropertyValueDisplayedAs(New String() {"", ""}), _
    System.ComponentModel.Browsable(True)> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property

    <PropertyValueDisplayedAs(New String() {"", ""}), _
    System.ComponentModel.Browsable(True)> _
    Public Property AnswerKeyImage() As Boolean
        Get
            Return _answerKeyImage
        End Get
        Set(ByVal Value As Boolean)
            _answerKeyImage = Value
        End Set
    End Property

    ''' <summary>
    ''' The grid limits entry to 5 to 400; the setter itself accepts any value.
    ''' </summary>
    <VisualHint.SmartPropertyGrid.PropertyValidator(GetType(VisualHint.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {5, 400}), _
    System.ComponentModel.Browsable(True)> _
    Public Property BottomPadding() As Integer
        Get
            Return _bottomPadding
        End Get
        Set(ByVal Value As Integer)
            _bottomPadding = Value
        End Set
    End Property

    Public Property Fields() As TitleGroupFields
        Get
            Return _fields
        End Get
        Set(ByVal Value As TitleGroupFields)
            _fields = Value
        End Set
    End Property

    Public Property Title() As TitleGroupTitle
        Get
            Return _title
        End Get
        Set(ByVal Value As TitleGroupTitle)
            _title = Value
        End Set
    End Property

    Public Property Epigraph() As TitleGroupEpigraph
        Get
            Return _epigraph
        End Get
        Set(ByVal Value As TitleGroupEpigraph)
            _epigraph = Value
        End Set
    End Property

    Public Property Instructions() As TitleGroupInstructions
        Get
            Return _instructions
        End Get
        Set(ByVal Value As TitleGroupInstructions)
            _instructions = Value
        End Set
    End Property

    Public Property Lines() As TitleGroupLines
        Get
            Return _lines
        End Get
        Set(ByVal Value As TitleGroupLines)
            _lines = Value
        End Set
    End Property

    Public Property Picture() As TitleGroupPicture
      Get
        Return _picture
      End Get
      Set(Value As TitleGroupPicture)
        _picture = Value
      End Set
    End Property

#End Region

#Region "GetProperties Sub"
    ''' <summary>
    ''' Adds a "General" category with Visible, Answer Key Indicator and Bottom Padding, then lets
    ''' each nested settings object append its own entries. Each entry is bound to a property of
    ''' this object by its name string, so renaming a property breaks the binding. A null grid
    ''' throws ArgumentNullException.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim category As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing
        Dim prop As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing

        category = propGrid.AppendRootCategory(1, "General")
        category.Property.Tag = PropertyTagEnumeration.Category

        prop = propGrid.AppendProperty(category, 2, "Visible", Me, "Visible", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prop.Property.Value.Look = New PropertyCheckboxLook
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Determines whether the header on the first page is visible."

        prop = propGrid.AppendProperty(category, 2, "Answer Key Indicator", Me, "AnswerKeyImage", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prop.Property.Value.Look = New PropertyCheckboxLook
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Determines whether the answer key is identified by a check-mark indicator."

        prop = propGrid.AppendProperty(category, 5, "Bottom Padding", Me, "BottomPadding", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Sets the padding between the title group and the following worksheet element, usually the activity, in hundredths of an inch. Range 5 to 400."

        Fields.GetProperties(propGrid)
        Title.GetProperties(propGrid)
        Epigraph.GetProperties(propGrid)
        Instructions.GetProperties(propGrid)
        Lines.GetProperties(propGrid)
        Me.Picture.GetProperties(propGrid)
    End Sub

    ''' <summary>
    ''' Gives all four text sections the new font's face and style while each section keeps its own
    ''' size. For example, a bold new font turns an 18-point title into an 18-point bold title in
    ''' the new face. Line and picture settings are untouched.
    ''' </summary>
    Public Sub ApplyFontChange(ByVal newFont As Font)
        Fields.FieldsFont = New Font(newFont.Name, Fields.FieldsFont.Size, newFont.Style)
        Title.TitleFont = New Font(newFont.Name, Title.TitleFont.Size, newFont.Style)
        Epigraph.TextFont = New Font(newFont.Name, Epigraph.TextFont.Size, newFont.Style)
        Instructions.InstructionsFont = New Font(newFont.Name, Instructions.InstructionsFont.Size, newFont.Style)
    End Sub
#End Region

#Region "Write Properties Function"
    ''' <summary>
    ''' Writes this object and each nested settings object under its own path. A null writer writes
    ''' nothing and Nothing is returned; otherwise the same writer is returned.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As XmlTextWriter
        If Not writer Is Nothing Then
            XmlUtilities.WriteProperties(writer, Me, "Header.FirstPage")
            XmlUtilities.WriteProperties(writer, Fields, "Header.FirstPage.Fields")
            XmlUtilities.WriteProperties(writer, Title, "Header.FirstPage.Title")
            XmlUtilities.WriteProperties(writer, Epigraph, "Header.FirstPage.Epigraph")
            XmlUtilities.WriteProperties(writer, Instructions, "Header.FirstPage.Instructions")
            XmlUtilities.WriteProperties(writer, Me.Picture, "Header.FirstPage.Picture")
            XmlUtilities.WriteProperties(writer, Lines, "Header.FirstPage.Lines")
        End If
        Return writer
    End Function
#End Region

#Region "Read Properties Function"
    ''' <summary>
    ''' Reads the same paths that WriteProperties writes, into the existing nested objects, and
    ''' returns True whatever was found.
    ''' </summary>
    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "Header.FirstPage")
        XmlUtilities.ReadProperties(navigator, Fields, "Header.FirstPage.Fields")
        XmlUtilities.ReadProperties(navigator, Title, "Header.FirstPage.Title")
        XmlUtilities.ReadProperties(navigator, Epigraph, "Header.FirstPage.Epigraph")
        XmlUtilities.ReadProperties(navigator, Instructions, "Header.FirstPage.Instructions")
        XmlUtilities.ReadProperties(navigator, Me.Picture, "Header.FirstPage.Picture")
        XmlUtilities.ReadProperties(navigator, Lines, "Header.FirstPage.Lines")
        Return True
    End Function
#End Region

#Region "IDisposable Support"
	Private disposedValue As Boolean = False        ' To detect redundant calls

	''' <summary>
	''' Disposes each nested settings object on the first call only; later calls do nothing.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Me.disposedValue = False Then
			If disposing Then
				If _fields IsNot Nothing Then
					_fields.Dispose()
				End If
				If _title IsNot Nothing Then
					_title.Dispose()
				End If
				If _epigraph IsNot Nothing Then
					_epigraph.Dispose()
				End If
				If _instructions IsNot Nothing Then
					_instructions.Dispose()
				End If
				If _picture IsNot Nothing Then
					_picture.Dispose()
				End If
				If _lines IsNot Nothing Then
					_lines.Dispose()
				End If
			End If
		End If
		Me.disposedValue = True
	End Sub

#Region " IDisposable Support "
	' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region
#End Region

#Region "ICloneable Implementation"
	''' <summary>
	''' MemberwiseClone copies Visible, AnswerKeyImage and BottomPadding. Each nested settings
	''' object is then replaced by a deep copy, and the picture by its own Clone, so edits to the
	''' clone do not reach the original.
	''' </summary>
	Public Function Clone() As Object Implements System.ICloneable.Clone
		Dim clonedTG As TitleGroupProperties
		clonedTG = CType(Me.MemberwiseClone, TitleGroupProperties)
		clonedTG.Fields = CType(Utilities.DeepClone(Me.Fields), TitleGroupFields)
		clonedTG.Title = CType(Utilities.DeepClone(Me.Title), TitleGroupTitle)
		clonedTG.Epigraph = CType(Utilities.DeepClone(Me.Epigraph), TitleGroupEpigraph)
		clonedTG.Instructions = CType(Utilities.DeepClone(Me.Instructions), TitleGroupInstructions)
		clonedTG.Lines = CType(Utilities.DeepClone(Me.Lines), TitleGroupLines)
		clonedTG.Picture = CType(Me.Picture.Clone, TitleGroupPicture)
		Return clonedTG
	End Function
#End Region

End Class
