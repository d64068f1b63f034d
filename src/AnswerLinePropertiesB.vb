' Holds answer line settings (color, width, number of lines per question and line style), shows
' them as four rows of a SmartPropertyGrid bound by name to this instance, and saves or loads them
' through XmlUtilities. It uses the key "MyActivity.AnswerLines", the same one the other answer
' line classes use. It holds no disposable objects, so Dispose only sets its flag.
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Xml
Imports System.Drawing
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.PropertyEditors
Public Class AnswerLinePropertiesB : Implements IDisposable
    Private _lineColor As Color = Color.DimGray
    ''' <summary>
    ''' Default 1 sits at the lower end of the 1 to 10 width range.
    ''' </summary>
    Private _lineWidth As Integer = 1
    ''' <summary>
    ''' Default 1 sits at the lower end of the 1 to 6 range on NumberOfLines.
    ''' </summary>
    Private _numberOfLines As Integer = 1
    ''' <summary>
    ''' Lines start solid until a style is chosen in the grid or read from XML.
    ''' </summary>
    Private _style As LineStyleEnumeration = LineStyleEnumeration.Solid

    <Browsable(True)> _
    <Editor(GetType(EditorColor), GetType(UITypeEditor))> _
    <ForceEditor()> _
    Public Property LineColor() As Color
        Get
            Return _lineColor
        End Get
        Set(ByVal value As Color)
            _lineColor = value
        End Set
    End Property

    ''' <summary>
    ''' Only the validator attribute limits the width; the setter keeps any integer.
    ''' </summary>
    <Browsable(True)> _
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 10)> _
    Public Property LineWidth() As Integer
        Get
            Return _lineWidth
        End Get
        Set(ByVal value As Integer)
            _lineWidth = value
        End Set
    End Property

    ''' <summary>
    ''' The 1 to 6 limits are declared by the attribute only and are not checked by the setter.
    ''' </summary>
    <Browsable(True)> _
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 6)> _
    Public Property NumberOfLines() As Integer
        Get
            Return _numberOfLines
        End Get
        Set(ByVal value As Integer)
            _numberOfLines = value
        End Set
    End Property

    ''' <summary>
    ''' Gives five display labels for LineStyleEnumeration, which the list row added in
    ''' GetProperties shows instead of the raw enum values.
    ''' </summary>
    <Browsable(True)> _
    <PropertyValueDisplayedAs(New String() {"Solid", "Dash", "Dot", "Dash Dot", "Dash Dot Dot"})> _
    Public Property Style() As LineStyleEnumeration
        Get
            Return _style
        End Get
        Set(ByVal value As LineStyleEnumeration)
            _style = value
        End Set
    End Property

    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim p As PropertyEnumerator = Nothing
        Dim cp As PropertyEnumerator = Nothing

        ' All four rows attach to this root category through p.
        p = propGrid.AppendRootCategory(1, "Answer Lines")
        p.Property.Tag = PropertyTagEnumeration.Category

        cp = propGrid.AppendProperty(p, 1, "Color", Me, "LineColor", "")
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Specifies the color used to display the answer lines. Press the ellipsis button to display the color selection dialog."

        cp = propGrid.AppendProperty(p, 4, "Width", Me, "LineWidth", "")
        cp.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Sets the width of the answer lines."

        ' Up/down editor for the line count, limited by the validator on NumberOfLines.
        cp = propGrid.AppendProperty(p, 4, "Number of Lines", Me, "NumberOfLines", "")
        cp.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Sets the number of answer lines per question."

        ' A list editor lets the user pick among the labelled style values.
        cp = propGrid.AppendProperty(p, 1, "Style", Me, "Style", "")
        cp.Property.Feel = propGrid.GetRegisteredFeel("list")
        cp.Property.Comment = "Specifies the style of the answer lines."
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
    End Sub


#Region " Read/Write "


    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If Not writer Is Nothing Then
            ' Later writes must use the returned writer; a Nothing writer comes back unchanged.
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.AnswerLines")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
        ' True is returned whatever was read.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.AnswerLines")
        Return True
    End Function
#End Region

#Region "IDisposable Members"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ''' <summary>
    ''' No resources to release; only the disposed flag changes.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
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
