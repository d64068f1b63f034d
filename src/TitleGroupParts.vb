' Six serializable classes each hold the settings for one part of a worksheet title header: corner
' fields, title, epigraph, instructions, underlines and picture. Each class fills a
' SmartPropertyGrid through its own GetProperties, which appends one root category and rows bound
' to the class's own properties by name. The grid then reads and writes those properties directly.
' Every row is tagged PropertyTagEnumeration.Refresh1, and every category row is tagged Category.
' The four text-bearing classes own a Font and the picture class owns an Image, which their
' setters and Dispose release. The picture class also loads its image from a file path and can
' deep-copy itself.
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports VisualHint.SmartPropertyGrid

''' <summary>
''' Property ids of the title group rows (see PropertyIdEnumeration): categories and plain rows
''' are General, the Visible rows CheckBox.
''' </summary>
Friend Module TitleGroupPropertyIds
    ''' <summary>
    ''' The category rows and the plain edit rows share the General id, so only the checkbox rows
    ''' differ. A new row look would need its own constant here.
    ''' </summary>
    Public Const BasicImageLook As Integer = PropertyIdEnumeration.General
    Public Const BasicEditLook As Integer = PropertyIdEnumeration.General
    Public Const CheckLook As Integer = PropertyIdEnumeration.CheckBox
End Module

#Region "TitleGroup Classes"

#Region "Header Classes"

''' <summary>
''' Holds the four corner labels of the header, an auto-date placement choice, and one font and
''' color shared by all four labels.
''' </summary>
<Serializable()> Public Class TitleGroupFields
    Implements IDisposable

#Region "Properties ************"

#Region "Fields Local Variables"

    ''' <summary>
    ''' The four labels map, in order, to the grid rows "Top Left", "Top Right", "Bottom Left" and
    ''' "Bottom Right" appended in GetProperties.
    ''' </summary>
    Private _field1 As String = "Name:"
    Private _field2 As String = "Date:"
    Private _field3 As String = "Class:"
    Private _field4 As String = "Teacher:"
    ''' <summary>
    ''' Defaults to None. GetProperties offers this value as a drop-down list.
    ''' </summary>
    Private _autoDateField As AutoDateEnumeration = AutoDateEnumeration.None
    ''' <summary>
    ''' Each instance builds its own default font when it is constructed. The instance disposes it
    ''' when the font is replaced or the object is disposed.
    ''' </summary>
    Private _fieldsFont As System.Drawing.Font = FontUtilities.GetFullStyleSansSerifFont(12)
    Private _fieldsColor As System.Drawing.Color = Color.Black

#End Region

#Region "Fields Public Properties"

    <System.ComponentModel.Browsable(True)> _
    Public Property Field1() As String
        Get
            Return _field1
        End Get
        Set(ByVal Value As String)
            _field1 = CStr(Value)
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property Field2() As String
        Get
            Return _field2
        End Get
        Set(ByVal Value As String)
            _field2 = CStr(Value)
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property Field3() As String
        Get
            Return _field3
        End Get
        Set(ByVal Value As String)
            _field3 = CStr(Value)
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property Field4() As String
        Get
            Return _field4
        End Get
        Set(ByVal Value As String)
            _field4 = CStr(Value)
        End Set
    End Property

    ''' <summary>
    ''' The five labels are shown for AutoDateEnumeration's values in order. Adding or reordering
    ''' enum members needs this list kept in step.
    ''' </summary>
    <PropertyValueDisplayedAs("None", "Top Left", "Top Right", "Bottom Left", "Bottom Right"), System.ComponentModel.Browsable(True)> _
    Public Property AutoDateField() As AutoDateEnumeration
        Get
            Return _autoDateField
        End Get
        Set(ByVal Value As AutoDateEnumeration)
            _autoDateField = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property FieldsFont() As System.Drawing.Font
        Get
            Return _fieldsFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            ' The object takes ownership of the assigned font. The previous font is disposed
            ' unless the same instance is assigned again, which would otherwise destroy the font
            ' being kept. A font passed in here must not also be held by another owner, because it
            ' is disposed when it is replaced or when this object is disposed.
            If _fieldsFont IsNot Nothing AndAlso _fieldsFont IsNot Value Then _fieldsFont.Dispose()
            _fieldsFont = Value
        End Set
    End Property

    ''' <summary>
    ''' ForceEditor together with the Editor attribute makes the grid open the application's color
    ''' editor for this row instead of its default color handling.
    ''' </summary>
    <ForceEditor, System.ComponentModel.Browsable(True), System.ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor))> _
    Public Property FieldsColor() As System.Drawing.Color
        Get
            Return _fieldsColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _fieldsColor = Value
        End Set
    End Property

#End Region

#End Region

#Region "Properties Grid Groups"

#Region "Group Fields"

    ''' <summary>
    ''' Appends a "Fields" category to the grid, with seven rows beneath it in the order shown.
    ''' Throws ArgumentNullException when no grid is given. Calling it twice appends a second
    ''' category, because nothing is removed first.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)

        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim root As PropertyEnumerator = Nothing
        Dim e As PropertyEnumerator = Nothing

        ' The returned enumerator is the parent for every row below, so every row lands inside
        ' this category.
        root = propGrid.AppendRootCategory(BasicImageLook, "Fields")
        root.Property.Tag = PropertyTagEnumeration.Category

        ' The grid binds the row to this object through the property name string. Renaming Field1
        ' without updating this string breaks the row.
        e = propGrid.AppendProperty(root, BasicEditLook, "Top Left", Me, "Field1", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Sets the text for the top left field."

        e = propGrid.AppendProperty(root, BasicEditLook, "Top Right", Me, "Field2", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Sets the text for the top right field."

        e = propGrid.AppendProperty(root, BasicEditLook, "Bottom Left", Me, "Field3", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Sets the text for the bottom left field."

        e = propGrid.AppendProperty(root, BasicEditLook, "Bottom Right", Me, "Field4", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Sets the text for the bottom right field."

        e = propGrid.AppendProperty(root, BasicEditLook, "Auto-Date Field", Me, "AutoDateField", "")
        ' The "list" feel turns the row into a drop-down whose entries come from the
        ' PropertyValueDisplayedAs labels on AutoDateField.
        e.Property.Feel = propGrid.GetRegisteredFeel("list")
        e.Property.Comment = "Sets the hidden values in the questions."
        e.Property.Tag = PropertyTagEnumeration.Refresh1

        ' The four PropertyHideAttribute arguments remove those Font subproperties from the
        ' expanded font row. Only name, size and the remaining style flags stay editable.
        e = propGrid.AppendProperty(root, BasicEditLook, "Font", Me, "FieldsFont", "", _
            New PropertyHideAttribute("GdiCharSet"), _
            New PropertyHideAttribute("GdiVerticalFont"), _
            New PropertyHideAttribute("Strikeout"), _
            New PropertyHideAttribute("Unit"))
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        ' The shared FontUtilities message is appended, so every font row in this file ends with
        ' the same warning text.
        e.Property.Comment = "The font used to display the fields. Press the ellipsis button to display the font selection dialog. " & FontUtilities.ERROR_MESSAGE_FONT_OVERFLOW

        e = propGrid.AppendProperty(root, BasicEditLook, "Color", Me, "FieldsColor", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Specifies the color used to display the fields. Press the ellipsis button to display the color selection dialog."
    End Sub

#End Region

#End Region

#Region "Methods ***************"

#Region "IDisposable Support"

    ''' <summary>
    ''' Set by the first Dispose call so that later calls release nothing.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' When disposing is True, releases the current font through the property getter. When it is
    ''' False, nothing is released but the object is still marked disposed.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                If Me.FieldsFont IsNot Nothing Then
                    Me.FieldsFont.Dispose()
                End If
            End If
        End If
        ' Set outside both checks, so a call with disposing False also blocks any later release.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Suppresses finalization because the managed font has already been released here.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class

''' <summary>
''' Holds the header's title text together with its own font and color. Its grid rows and disposal
''' follow the same pattern as TitleGroupFields.
''' </summary>
<Serializable()> Public Class TitleGroupTitle
    Implements IDisposable

#Region "Properties ************"

#Region "Title Local Variables"

    Private _titleText As String = "Vocabulary Challenge"
    ''' <summary>
    ''' The default title font is larger than the field and instruction fonts: 24 against 12.
    ''' </summary>
    Private _titleFont As System.Drawing.Font = FontUtilities.GetFullStyleSansSerifFont(24)
    Private _titleColor As System.Drawing.Color = Color.Black

#End Region

#Region "Title Public Properties"

    <System.ComponentModel.Browsable(True)> _
    Public Property TitleText() As String
        Get
            Return _titleText
        End Get
        Set(ByVal Value As String)
            _titleText = CStr(Value)
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property TitleFont() As System.Drawing.Font
        Get
            Return _titleFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            ' Same ownership rule as the fields font: a replaced font is disposed unless the same
            ' instance is reassigned.
            If _titleFont IsNot Nothing AndAlso _titleFont IsNot Value Then _titleFont.Dispose()
            _titleFont = Value
        End Set
    End Property

    <ForceEditor, System.ComponentModel.Browsable(True), System.ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor))> _
    Public Property TitleColor() As System.Drawing.Color
        Get
            Return _titleColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _titleColor = Value
        End Set
    End Property

#End Region

#End Region

#Region "Properties Grid Groups"

#Region "Group Title"

    ''' <summary>
    ''' Appends a "Title" category with Text, Font and Color rows bound by name to TitleText,
    ''' TitleFont and TitleColor. Throws ArgumentNullException when no grid is given.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)

        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim root As PropertyEnumerator = Nothing
        Dim e As PropertyEnumerator = Nothing

        root = propGrid.AppendRootCategory(BasicImageLook, "Title")
        root.Property.Tag = PropertyTagEnumeration.Category

        e = propGrid.AppendProperty(root, BasicEditLook, "Text", Me, "TitleText", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Sets the text for the title field."

        ' The title font row hides the same four Font subproperties as the other font rows.
        e = propGrid.AppendProperty(root, BasicEditLook, "Font", Me, "TitleFont", "", _
              New PropertyHideAttribute("GdiCharSet"), _
              New PropertyHideAttribute("GdiVerticalFont"), _
              New PropertyHideAttribute("Strikeout"), _
              New PropertyHideAttribute("Unit"))
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "The font used to display the title. Press the ellipsis button to display the font selection dialog. " & FontUtilities.ERROR_MESSAGE_FONT_OVERFLOW

        e = propGrid.AppendProperty(root, BasicEditLook, "Color", Me, "TitleColor", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Specifies the color used to display the title. Press the ellipsis button to display the color selection dialog."

    End Sub

#End Region

#End Region

#Region "Methods ***************"

#Region "IDisposable Support"

    Private disposedValue As Boolean

    ''' <summary>
    ''' Releases the title font only on the first call with disposing True. The flag is set on every
    ''' call.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                If Me.TitleFont IsNot Nothing Then
                    Me.TitleFont.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class

''' <summary>
''' Holds the epigraph quotation shown in the header: whether it appears, its text capped at 1000
''' characters, and its own font and color.
''' </summary>
<Serializable()> Public Class TitleGroupEpigraph
    Implements IDisposable

#Region "Properties ************"

#Region "Epigraph Local Variables"

    ''' <summary>
    ''' Visible by default, so a new header shows the default quotation below.
    ''' </summary>
    Private _textVisible As Boolean = True

    Private _text As String = "You have brains in your head. You have feet in your shoes. You can steer yourself any direction you choose. - Dr. Seuss, ""Oh, the Places You'll Go!"""
    ''' <summary>
    ''' The smallest default font in this file, at 9, against 12 for fields and instructions.
    ''' </summary>
    Private _textFont As System.Drawing.Font = FontUtilities.GetFullStyleSansSerifFont(9)
    Private _textColor As System.Drawing.Color = Color.Black

#End Region

#Region "Epigraph Public Properties"

    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> _
    Public Property TextVisible() As Boolean
        Get
            Return _textVisible
        End Get
        Set(ByVal Value As Boolean)
            _textVisible = CBool(Value)
        End Set
    End Property

    ''' <summary>
    ''' The ellipsis button on this row opens EpigraphSelectorDialog, whose chosen text comes back
    ''' through this setter.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.Editor(GetType(EpigraphSelectorDialog), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal Value As String)
            ' Assigning Nothing is ignored and the previous text stays. An empty string is stored
            ' as given.
            If Value IsNot Nothing Then
                ' Longer text is cut to its first 1000 characters. A 1200-character quotation
                ' keeps characters 0–999, while one of exactly 1000 characters is stored whole.
                If Value.Length > 1000 Then
                    _text = Value.Substring(0, 1000)
                Else
                    _text = CStr(Value)
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property TextFont() As System.Drawing.Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            If _textFont IsNot Nothing AndAlso _textFont IsNot Value Then _textFont.Dispose()
            _textFont = Value
        End Set
    End Property

    <ForceEditor, System.ComponentModel.Browsable(True), System.ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor))> _
    Public Property TextColor() As System.Drawing.Color
        Get
            Return _textColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _textColor = Value
        End Set
    End Property

#End Region

#End Region

#Region "Properties Grid Groups"

#Region "Group Epigraph"

    ''' <summary>
    ''' Appends an "Epigraph" category with a Visible checkbox first, then Text, Font and Color
    ''' rows. Throws ArgumentNullException when no grid is given.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)

        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim root As PropertyEnumerator = Nothing
        Dim e As PropertyEnumerator = Nothing

        root = propGrid.AppendRootCategory(BasicImageLook, "Epigraph")
        root.Property.Tag = PropertyTagEnumeration.Category

        ' The checkbox rows use CheckLook instead of BasicEditLook. They need the "checkbox" feel
        ' and a PropertyCheckboxLook as well before they render and toggle as a checkbox.
        e = propGrid.AppendProperty(root, CheckLook, "Visible", Me, "TextVisible", "")
        e.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        e.Property.Value.Look = New PropertyCheckboxLook
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Determines whether the epigraph is visible."

        ' The row name "Text" must match the property named Text, not the field _text.
        e = propGrid.AppendProperty(root, BasicEditLook, "Text", Me, "Text", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Determines the text for the epigraph. To select a different epigraph, click the ellipsis button to display the Epigraph Selector."

        e = propGrid.AppendProperty(root, BasicEditLook, "Font", Me, "TextFont", "", _
                 New PropertyHideAttribute("GdiCharSet"), _
                 New PropertyHideAttribute("GdiVerticalFont"), _
                 New PropertyHideAttribute("Strikeout"), _
                 New PropertyHideAttribute("Unit"))
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "The font used to display the epigraph. Press the ellipsis button to display the font selection dialog. " & FontUtilities.ERROR_MESSAGE_FONT_OVERFLOW

        e = propGrid.AppendProperty(root, BasicEditLook, "Color", Me, "TextColor", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Specifies the color used to display the epigraph. Press the ellipsis button to display the color selection dialog."

    End Sub

#End Region

#End Region

#Region "Methods ***************"

#Region "IDisposable Support"

    Private disposedValue As Boolean

    ''' <summary>
    ''' Disposes the epigraph font once, when disposing is True.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                If Me.TextFont IsNot Nothing Then
                    Me.TextFont.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class

''' <summary>
''' Holds the activity instructions under the header: visibility, text capped at 1000 characters,
''' and its own font and color.
''' </summary>
<Serializable()> Public Class TitleGroupInstructions
    Implements IDisposable

#Region "Properties ************"

#Region "Instructions Local Variables"

    Private _instructionsVisible As Boolean = True
    Private _instructionsText As String = "Complete the activity."
    Private _instructionsFont As System.Drawing.Font = FontUtilities.GetFullStyleSansSerifFont(12)
    Private _instructionsColor As System.Drawing.Color = Color.Black

#End Region

#Region "Instructions Public Properties"

    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> _
    Public Property InstructionsVisible() As Boolean
        Get
            Return _instructionsVisible
        End Get
        Set(ByVal Value As Boolean)
            _instructionsVisible = CBool(Value)
        End Set
    End Property

    ''' <summary>
    ''' The ellipsis button opens InstructionsEditor for text longer than fits in the grid's
    ''' single-line edit box.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.Editor(GetType(InstructionsEditor), GetType(UITypeEditor))> _
    Public Property InstructionsText() As String
        Get
            Return _instructionsText
        End Get
        Set(ByVal Value As String)
            ' Same rule as the epigraph text: Nothing is ignored, and anything over 1000
            ' characters keeps only its first 1000.
            If Value IsNot Nothing Then
                If Value.Length > 1000 Then
                    _instructionsText = Value.Substring(0, 1000)
                Else
                    _instructionsText = CStr(Value)
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property InstructionsFont() As System.Drawing.Font
        Get
            Return _instructionsFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            ' The instructions font is owned by this object. A different font assigned here
            ' disposes the old one.
            If _instructionsFont IsNot Nothing AndAlso _instructionsFont IsNot Value Then _instructionsFont.Dispose()
            _instructionsFont = Value
        End Set
    End Property

    <ForceEditor, System.ComponentModel.Browsable(True), System.ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor))> _
    Public Property InstructionsColor() As System.Drawing.Color
        Get
            Return _instructionsColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _instructionsColor = Value
        End Set
    End Property

#End Region

#End Region

#Region "Properties Grid Groups"

#Region "Group Instructions"

    ''' <summary>
    ''' Appends an "Instructions" category with Visible, Text, Font and Color rows in that order.
    ''' Throws ArgumentNullException when no grid is given.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)

        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim root As PropertyEnumerator = Nothing
        Dim e As PropertyEnumerator = Nothing

        root = propGrid.AppendRootCategory(BasicImageLook, "Instructions")
        root.Property.Tag = PropertyTagEnumeration.Category

        ' Set up like the epigraph checkbox: CheckLook id, "checkbox" feel and
        ' PropertyCheckboxLook.
        e = propGrid.AppendProperty(root, CheckLook, "Visible", Me, "InstructionsVisible", "")
        e.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        e.Property.Value.Look = New PropertyCheckboxLook
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Determines whether the instructions are visible."

        e = propGrid.AppendProperty(root, BasicEditLook, "Text", Me, "InstructionsText", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Determines the text for the instructions. For longer instructions, click the ellipsis button to display the text editor."

        e = propGrid.AppendProperty(root, BasicEditLook, "Font", Me, "InstructionsFont", "", _
                New PropertyHideAttribute("GdiCharSet"), _
                New PropertyHideAttribute("GdiVerticalFont"), _
                New PropertyHideAttribute("Strikeout"), _
                New PropertyHideAttribute("Unit"))
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "The font used to display the instructions. Press the ellipsis button to display the font selection dialog. " & FontUtilities.ERROR_MESSAGE_FONT_OVERFLOW

        e = propGrid.AppendProperty(root, BasicEditLook, "Color", Me, "InstructionsColor", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Specifies the color used to display the instructions. Press the ellipsis button to display the color selection dialog."

    End Sub

#End Region

#End Region

#Region "Methods ***************"

#Region "IDisposable Support"

    Private disposedValue As Boolean

    ''' <summary>
    ''' Disposes the instructions font on the first call with disposing True.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                If Me.InstructionsFont IsNot Nothing Then
                    Me.InstructionsFont.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class

''' <summary>
''' Holds the lines drawn under the header text: whether they show, their color and their width. It
''' owns no disposable resource.
''' </summary>
<Serializable()> Public Class TitleGroupLines
    Implements IDisposable

#Region "Properties ************"

#Region "Lines Local Variables"

    Private _lineVisible As Boolean = True
    ''' <summary>
    ''' Unlike the other parts, the lines default to DimGray rather than Black.
    ''' </summary>
    Private _lineColor As System.Drawing.Color = Color.DimGray
    Private _lineWidth As Integer = 1

#End Region

#Region "Lines Public Properties"

    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> _
    Public Property LineVisible() As Boolean
        Get
            Return _lineVisible
        End Get
        Set(ByVal Value As Boolean)
            _lineVisible = CBool(Value)
        End Set
    End Property

    <ForceEditor, System.ComponentModel.Browsable(True), System.ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor))> _
    Public Property LineColor() As System.Drawing.Color
        Get
            Return _lineColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _lineColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The 1 to 10 range is declared for the grid's validator. The setter itself stores any
    ''' integer, so code that assigns 0 or 25 directly keeps that value.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 10), System.ComponentModel.Browsable(True)> _
    Public Property LineWidth() As Integer
        Get
            Return _lineWidth
        End Get
        Set(ByVal Value As Integer)
            _lineWidth = CInt(Value)
        End Set
    End Property

#End Region

#End Region

#Region "Properties Grid Groups"

#Region "Group Lines"

    ''' <summary>
    ''' Appends a "Lines" category with Visible, Color and Width rows. The ids here are passed as
    ''' literals rather than through TitleGroupPropertyIds. Throws ArgumentNullException when no
    ''' grid is given.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)

        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim root As PropertyEnumerator = Nothing
        Dim e As PropertyEnumerator = Nothing

        root = propGrid.AppendRootCategory(1, "Lines")
        root.Property.Tag = PropertyTagEnumeration.Category

        e = propGrid.AppendProperty(root, 2, "Visible", Me, "LineVisible", "")
        e.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        e.Property.Value.Look = New PropertyCheckboxLook
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Determines whether lines are visible under the header text."

        e = propGrid.AppendProperty(root, 1, "Color", Me, "LineColor", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Specifies the color used to display the lines. Press the ellipsis button to display the color selection dialog."

        e = propGrid.AppendProperty(root, 4, "Width", Me, "LineWidth", "")
        ' The "editupdown" feel gives the width row spin buttons, so the user steps through whole
        ' numbers within the validator's range.
        e.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Sets the width of the lines."

    End Sub

#End Region

#End Region

#Region "Methods ***************"

#Region "IDisposable Support"

    Private disposedValue As Boolean

    ''' <summary>
    ''' Follows the same pattern as the other classes, but there is nothing to release. Only the
    ''' disposed flag changes.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class

''' <summary>
''' Holds the header picture: whether it shows, left or right alignment, the file path it was loaded
''' from, and the loaded Image. The object owns that Image and disposes it. Clone gives the copy its
''' own Image where the image can be cloned.
''' </summary>
<Serializable()> Public Class TitleGroupPicture
    Implements IDisposable, ICloneable

#Region "Properties ************"

#Region "Picture Local Variables"

    ''' <summary>
    ''' Starts empty, so no file is loaded and Picture stays Nothing until a path is assigned.
    ''' </summary>
    Private m_ImagePath As String = String.Empty
    Private _pictureVisible As Boolean = True
    Private _alignment As AlignmentEnumeration = AlignmentEnumeration.Right
    Private _picture As System.Drawing.Image

#End Region

#Region "Picture Public Properties"

    <PropertyValueDisplayedAs("", ""), System.ComponentModel.Browsable(True)> _
    Public Property PictureVisible() As Boolean
        Get
            Return _pictureVisible
        End Get
        Set(ByVal Value As Boolean)
            _pictureVisible = CBool(Value)
        End Set
    End Property

    ''' <summary>
    ''' The two labels are shown for AlignmentEnumeration's values in order. The default set above
    ''' is Right.
    ''' </summary>
    <PropertyValueDisplayedAs("Left", "Right"), System.ComponentModel.Browsable(True)> _
    Public Property PictureAlign() As AlignmentEnumeration
        Get
            Return _alignment
        End Get
        Set(ByVal Value As AlignmentEnumeration)
            _alignment = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.Editor(GetType(OpenPictureDialog), GetType(UITypeEditor))> _
    Public Property ImagePath() As String
        Get
            Return m_ImagePath
        End Get
        Set(ByVal value As String)
            ' Nothing is rejected outright, while an empty or blank path is accepted and stored
            ' but loads nothing.
            If value Is Nothing Then
                Throw New ArgumentNullException("Value")
            End If

            m_ImagePath = value

            ' A blank path leaves both the current picture and the saved clipart folder as they
            ' were.
            If m_ImagePath.Trim <> String.Empty Then
                'save the path
                MySettings.AppSettings.ClipartFolder = System.IO.Path.GetDirectoryName(m_ImagePath)

                'open the picture
                If System.IO.File.Exists(m_ImagePath) Then
                    ' Runs only when the file exists. With a missing file the new path is kept,
                    ' the folder is still saved, and the old picture stays loaded.
                    Try
                        Dim oldPicture As System.Drawing.Image = _picture
                        ' Image.FromFile keeps the file open for the life of the image. The True
                        ' argument applies embedded color management.
                        Picture = System.Drawing.Image.FromFile(m_ImagePath, True)
                        ' The previous image is disposed only after the new one loads, and only
                        ' when it is a different instance. A failed load therefore leaves the old
                        ' picture usable.
                        If oldPicture IsNot Nothing AndAlso oldPicture IsNot _picture Then oldPicture.Dispose()
                    Catch e As OutOfMemoryException
                        ' Image.FromFile raises OutOfMemoryException for files it cannot decode as
                        ' images. Other exceptions from the load are not caught here and reach the
                        ' caller.
                        Utilities.ShowWarningMessage(My.Resources.MessagePictureCouldNotBeOpened)
                        ' Clearing the path after a failed load keeps ImagePath from naming a file
                        ' that was never loaded. The previous picture stays in place.
                        m_ImagePath = String.Empty
                    End Try
                End If
            End If

        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property Picture() As System.Drawing.Image
        Get
            Return _picture
        End Get
        Set(ByVal Value As System.Drawing.Image)
            ' Unlike ImagePath, this setter does not dispose the image it replaces. A caller who
            ' assigns directly is responsible for the old image.
            _picture = Value
        End Set
    End Property

#End Region

#End Region

#Region "Properties Grid Groups"

#Region "Group Picture"

    ''' <summary>
    ''' Appends a "Picture" category with Visible, Picture File and Alignment rows. The Image itself
    ''' gets no row, because it changes only through the path. Throws ArgumentNullException when no
    ''' grid is given.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As PropertyGrid)

        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim root As PropertyEnumerator = Nothing
        Dim e As PropertyEnumerator = Nothing

        root = propGrid.AppendRootCategory(1, "Picture")
        root.Property.Tag = PropertyTagEnumeration.Category

        e = propGrid.AppendProperty(root, 2, "Visible", Me, "PictureVisible", "")
        e.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        e.Property.Value.Look = New PropertyCheckboxLook
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Determines whether the picture is displayed in the header."

        ' This row is bound to ImagePath, so choosing a file in OpenPictureDialog runs the loading
        ' logic in that setter.
        e = propGrid.AppendProperty(root, 1, "Picture File", Me, "ImagePath", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Selects the picture file for the header. Press the ellipsis button to display the open file dialog."

        ' The "list" feel makes alignment a drop-down built from the Left/Right labels on
        ' PictureAlign.
        e = propGrid.AppendProperty(root, 1, "Alignment", Me, "PictureAlign", "")
        e.Property.Feel = propGrid.GetRegisteredFeel("list")
        e.Property.Comment = "Specifies the alignment of the picture in the header."
        e.Property.Tag = PropertyTagEnumeration.Refresh1

    End Sub

#End Region

#End Region

#Region "Methods ***************"

#Region "IDisposable Support"

    Private disposedValue As Boolean

    ''' <summary>
    ''' Disposes the loaded picture, if any, on the first call with disposing True.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                If Me.Picture IsNot Nothing Then
                    Me.Picture.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Returns a copy whose Image is separate from this one's, so disposing either object leaves
    ''' the other's picture intact.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' MemberwiseClone copies every field, including the path, the flags and disposedValue.
        ' Until the next step, both objects share the same Image instance.
        Dim c As TitleGroupPicture = CType(Me.MemberwiseClone, TitleGroupPicture)
        If Me.Picture IsNot Nothing Then
            Try
                ' Assigning through the Picture setter replaces only the clone's reference. The
                ' shared original is not disposed, because that setter never disposes.
                c.Picture = CType(Me.Picture.Clone, Image)
            Catch e As ArgumentException
                'cancel attempt to clone from metafile
            End Try
        End If
        ' If Image.Clone threw ArgumentException, the returned copy still shares this object's
        ' Image, so disposing either one disposes the picture for both.
        Return c
    End Function
#End Region

End Class

#End Region

#End Region
