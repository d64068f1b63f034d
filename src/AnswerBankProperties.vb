' Holds settings for the answer bank at the bottom of a worksheet: visibility, font, color, column
' count, numbering and a nested BorderPropertiesA. GetProperties exposes every setting except
' Border as grid rows bound by name to this instance. Saving and loading run in a fixed order:
' first this object's own properties under "MyActivity.AnswerBank", then Border through its own
' WriteProperties or ReadProperties on the same writer or navigator. Dispose releases both the
' font and the border object this instance holds.
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Xml
Imports System.Drawing
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.PropertyEditors
Public Class AnswerBankProperties : Implements IDisposable
    ''' <summary>
    ''' Unlike the alphabet settings, the answer bank is shown by default.
    ''' </summary>
    Private _visible As Boolean = True
    Private _textFont As Font
    Private _textColor As Color = Color.Black
    ''' <summary>
    ''' Default 4 lies inside the 1 to 6 range declared on Columns.
    ''' </summary>
    Private _columns As Integer = 4
    Private _numbered As Boolean
    ''' <summary>
    ''' Created with the instance and owned by it; Dispose disposes whatever object this field
    ''' holds, including one assigned through Border.
    ''' </summary>
    Private _border As New BorderPropertiesA

    <PropertyValueDisplayedAs(New String() {"", ""})> _
    <Browsable(True)> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property


    <PropertyValueDisplayedAs("Underline", _
                              "Yes", _
                              "No")> _
    <PropertyValueDisplayedAs("Bold", _
                                "Yes", _
                                "No")> _
    <PropertyValueDisplayedAs("Italic", _
                                "Yes", _
                                "No")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Underline", "list")> _
    <PropertyFeel("Bold", "list")> _
   <PropertyFeel("Size", "editupdown")> _
   <PropertyFeel("Italic", "list")> _
   <PropertyFeel("Name", "editlist")> _
   <PropertyLook("Name", GetType(PropertyFontNameLook))> _
    <Browsable(True)> _
      Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' Rejects Nothing and sizes of 145 or more silently; the previously held font,
            ' possibly the constructor default, stays in use.
            If Not value Is Nothing AndAlso value.Size < 145 Then
                _textFont = value
            End If
        End Set
    End Property

    <Browsable(True)> _
    <Editor(GetType(EditorColor), GetType(UITypeEditor))> _
    <ForceEditor()> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' The 1 to 6 limits are declared only by the validator attribute; the setter itself stores any
    ''' integer it is given.
    ''' </summary>
    <Browsable(True)> _
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 6)> _
    Public Property Columns() As Integer
        Get
            Return _columns
        End Get
        Set(ByVal value As Integer)
            _columns = value
        End Set
    End Property

    <Browsable(True)> _
    <PropertyValueDisplayedAs(New String() {"", ""})> _
    Public Property Numbered() As Boolean
        Get
            Return _numbered
        End Get
        Set(ByVal value As Boolean)
            _numbered = value
        End Set
    End Property

    ''' <summary>
    ''' Not added as a row in GetProperties; the border is saved and loaded through its own methods,
    ''' called from WriteProperties and ReadProperties.
    ''' </summary>
    Public Property Border() As BorderPropertiesA
        Get
            Return _border
        End Get
        Set(ByVal value As BorderPropertiesA)
            _border = value
        End Set
    End Property


    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If
        Dim p As PropertyEnumerator = Nothing
        Dim cp As PropertyEnumerator = Nothing

        ' Root category for all rows appended below through p.
        p = propGrid.AppendRootCategory(1, "Answer Bank")
        p.Property.Tag = PropertyTagEnumeration.Category

        ' Each fifth argument is the bound property's name on Me and must match it exactly.
        cp = propGrid.AppendProperty(p, 2, "Visible", Me, "Visible", "")
        cp.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cp.Property.Value.Look = New PropertyCheckboxLook()
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Determines whether the answer bank is displayed at the bottom of the worksheet."

        ' Hides four Font members, leaving the name, size, bold, italic and underline members that
        ' the attributes on TextFont style.
        cp = propGrid.AppendProperty( _
            p, _
            1, _
            "Font", _
            Me, _
            "TextFont", _
            "", _
                New PropertyHideAttribute("GdiCharSet"), _
            New PropertyHideAttribute("GdiVerticalFont"), _
            New PropertyHideAttribute("Strikeout"), _
            New PropertyHideAttribute("Unit"))
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "The font used to display the answer bank. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        cp = propGrid.AppendProperty(p, 1, "Color", Me, "TextColor", "")
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Specifies the color used to display the answer bank text. Press the ellipsis button to display the color selection dialog."

        ' Up/down editor for Columns; its limits come from the validator attribute on the
        ' property.
        cp = propGrid.AppendProperty(p, 4, "Columns", Me, "Columns", "")
        cp.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Sets the number of columns in the answer bank."

        cp = propGrid.AppendProperty(p, 2, "Numbered", Me, "Numbered", "")
        cp.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        cp.Property.Value.Look = New PropertyCheckboxLook()
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Determines whether whether the answer bank is numbered."

    End Sub

    Public Sub New()
        ' Goes through the setter, so the default font meets the same size check.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
    End Sub

#Region " Read/Write "
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        If Not writer Is Nothing Then
            ' The returned writer replaces the local one so the border writes onto whatever
            ' XmlUtilities hands back.
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.AnswerBank")

            ' Border output always follows this object's own properties; ReadProperties reads in
            ' that same order.
            writer = Border.WriteProperties(writer)
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean

        ' Neither call's result is checked, so this method returns True even when nothing was
        ' read.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.AnswerBank")

        Border.ReadProperties(navigator)

        Return True
    End Function
#End Region

#Region "IDisposable Members"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Uses the field rather than the property; both refer to the same Font.
                If Not _textFont Is Nothing Then
                    _textFont.Dispose()
                End If
                ' Disposes the border object held now, whether created here or assigned through
                ' Border.
                _border.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region
End Class
