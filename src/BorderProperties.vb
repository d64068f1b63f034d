Imports System.Drawing.Drawing2D

' Class that holds properites of borders around
' a page or part of a page.
<Serializable()> _
Public Class BorderProperties
    Implements IDisposable

    ''' <summary>
    ''' Border is hidden by default, with a black W1 line.
    ''' </summary>
    Private _visible As Boolean
    Private _myColor As Color = Drawing.Color.Black
    Private _lineWidth As LineWidthEnumeration = LineWidthEnumeration.W1

    <System.ComponentModel.Browsable(True)> _
    Public Property Visible() As Boolean  'Determines if border should be displayed during operations.
        Get
            Return Me._visible
        End Get
        Set(ByVal value As Boolean)
            Me._visible = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property MyColor() As Color
        Get
            Return Me._myColor
        End Get
        Set(ByVal value As Color)
            Me._myColor = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property LineWidth() As LineWidthEnumeration
        Get
            Return Me._lineWidth
        End Get
        Set(ByVal value As LineWidthEnumeration)
            _lineWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Writes under the section name PageBorder, which ReadProperties must read back under the
    ''' same name. Does nothing when writer is Nothing.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If Not writer Is Nothing Then
            XmlUtilities.WriteProperties(writer, Me, "PageBorder")
        End If
        Return writer
    End Function

    ''' <summary>
    ''' Reads the PageBorder section. Always returns True.
    ''' </summary>
    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "PageBorder")
        Return True
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
