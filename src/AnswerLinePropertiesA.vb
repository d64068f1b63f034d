' Holds the color and width of answer lines, shows them as two rows of a SmartPropertyGrid bound
' by name to this instance, and saves or loads them through XmlUtilities under the key
' "MyActivity.AnswerLines". It owns no disposable objects, so Dispose only records that it ran.
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Xml
Imports System.Drawing
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.PropertyEditors
Public Class AnswerLinePropertiesA : Implements IDisposable
    Private _lineColor As Color = Color.DimGray
    ''' <summary>
    ''' Default 1 is the lower end of the 1 to 10 range declared on LineWidth.
    ''' </summary>
    Private _lineWidth As Integer = 1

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
    ''' The range comes only from the validator attribute; the setter stores any integer.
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


    Public Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim p As PropertyEnumerator = Nothing
        Dim cp As PropertyEnumerator = Nothing

        ' Both rows hang off this root category through p.
        p = propGrid.AppendRootCategory(1, "Answer Lines")
        p.Property.Tag = PropertyTagEnumeration.Category

        ' "LineColor" must match the property name on Me for the row to bind.
        cp = propGrid.AppendProperty(p, 1, "Color", Me, "LineColor", "")
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Specifies the color used to display the answer lines. Press the ellipsis button to display the color selection dialog."

        ' Up/down editor; the validator attribute on LineWidth supplies its limits.
        cp = propGrid.AppendProperty(p, 4, "Width", Me, "LineWidth", "")
        cp.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        cp.Property.Tag = PropertyTagEnumeration.Refresh1
        cp.Property.Comment = "Sets the width of the answer lines."

    End Sub


#Region " Read/Write "


    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If Not writer Is Nothing Then
            ' Continue with the writer returned here; a Nothing writer is returned without
            ' writing.
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity.AnswerLines")
        End If
        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
        ' Always returns True, so callers cannot detect a missing entry from the result.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity.AnswerLines")
        Return True
    End Function
#End Region

#Region "IDisposable Members"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ''' <summary>
    ''' Nothing is released here; the method only sets the flag below.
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
