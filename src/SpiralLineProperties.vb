' Holds the color and width for spiral lines, shows them in a SmartPropertyGrid, and saves and
' loads them as XML. GetProperties builds a "Spiral Lines" category whose two rows are bound by
' name to LineColor and LineWidth, so grid edits go straight into the backing fields.
' WriteProperties and ReadProperties both use the key "MyActivity.SpiralLines", which must stay
' identical in both for saved values to load back.
Imports System.ComponentModel
Imports System.Xml
Imports System.Drawing.Design
Imports System.Xml.XPath
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports VisualHint
Imports VisualHint.SmartPropertyGrid

''' <summary>
''' Summary description for SpiralLineProperties.
''' </summary>
Public Class SpiralLineProperties
    Implements IDisposable

    ''' <summary>
    ''' Defaults to DimGray until the grid's color editor or a loaded file replaces it.
    ''' </summary>
    Private _lineColor As Color = Color.DimGray
    <Editor(GetType(EditorColor), GetType(UITypeEditor))> _
    <SmartPropertyGrid.ForceEditor()> _
    <Browsable(True)> _
Public Property LineColor() As Color
        Get
            Return _lineColor
        End Get
        Set(ByVal Value As Color)
            _lineColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 2. The 1 to 10 range is declared for the grid's validator; the setter itself
    ''' stores any value.
    ''' </summary>
    Private _lineWidth As Integer = 2
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 10)> _
    <Browsable(True)> _
    Public Property LineWidth() As Integer
        Get
            Return _lineWidth
        End Get
        Set(ByVal Value As Integer)
            _lineWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Throws ArgumentNullException when propGrid is Nothing. Each row names its target property as
    ''' a string, so a renamed property needs its string updated.
    ''' </summary>
    Public Sub GetProperties(ByVal propGrid As SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then
            Throw New System.ArgumentNullException("propGrid")
        End If

        Dim e1 As SmartPropertyGrid.PropertyEnumerator
        Dim e2 As SmartPropertyGrid.PropertyEnumerator

        e1 = propGrid.AppendRootCategory(1, "Spiral Lines")
        e1.Property.Tag = PropertyTagEnumeration.Category

        e2 = propGrid.AppendProperty(e1, 1, "Color", Me, "LineColor", "")
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Specifies the color used to display the spiral lines. Press the ellipsis button to display the color selection dialog."

        e2 = propGrid.AppendProperty(e1, 4, "Width", Me, "LineWidth", "")
        e2.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        e2.Property.Tag = PropertyTagEnumeration.Refresh1
        e2.Property.Comment = "Sets the width of the spiral lines."

    End Sub

#Region "Save and Open Worksheet Methods"

    ''' <summary>
    ''' A Nothing writer is returned unchanged with nothing written; otherwise the writer from
    ''' XmlUtilities is returned for further chained writes.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.SpiralLines")
        End If

        Return writer
    End Function
#End Region

    ''' <summary>
    ''' Returns True unless a call throws.
    ''' </summary>
    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.SpiralLines")

        Return True
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "

    ''' <summary>
    ''' No member needs releasing, so Dispose(True) only records the call before finalization is
    ''' suppressed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
