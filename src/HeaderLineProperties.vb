''' <summary>
''' Holds the look of the rule drawn under the header text: whether it shows, its color and its
''' width, all editable in the property grid and serializable. Header.Build copies these values onto
''' its line, and the width also adds to the header's height. It holds no disposable resources, so
''' Dispose only records that it ran.
''' </summary>
<Serializable()> _
Public Class HeaderLineProperties
    Implements IDisposable

#Region "Class Level Variables and Properties"

    Private _visible As Boolean = True
    <System.ComponentModel.Browsable(True)> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property

    Private _myColor As Color = Color.DimGray
    <System.ComponentModel.Browsable(True)> _
    Public Property MyColor() As Color
        Get
            Return _myColor
        End Get
        Set(ByVal value As Color)
            _myColor = value
        End Set
    End Property

    ''' <summary>
    ''' The enum's underlying number is added directly into Header.Height, so changing these values
    ''' changes the header layout too.
    ''' </summary>
    Private _lineWidth As LineWidthEnumeration = LineWidthEnumeration.W1
    <System.ComponentModel.Browsable(True)> _
    Public Property LineWidth() As LineWidthEnumeration
        Get
            Return _lineWidth
        End Get
        Set(ByVal value As LineWidthEnumeration)
            _lineWidth = value
        End Set
    End Property

#End Region


#Region "IDisposable Support"

    Private disposedValue As Boolean

    'IDisposable
    Protected Overloads Overridable Sub Dispose( _
            ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region


End Class
