''' <summary>
''' Serializable settings for the footer rule line. By default it is visible, DimGray and W1.
''' Footer uses LineWidth both as a vertical offset and as part of the footer height.
''' </summary>
<Serializable()> _
Public Class FooterLineProperties
    Implements IDisposable

    Private _visible As Boolean
    Private _myColor As Color
    Private _lineWidth As LineWidthEnumeration

    <System.ComponentModel.Browsable(True)> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property MyColor() As Color
        Get
            Return _myColor
        End Get
        Set(ByVal value As Color)
            _myColor = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property LineWidth() As LineWidthEnumeration
        Get
            Return _lineWidth
        End Get
        Set(ByVal value As LineWidthEnumeration)
            _lineWidth = value
        End Set
    End Property

    Public Sub New()
        _visible = True
        _myColor = Drawing.Color.DimGray
        _lineWidth = LineWidthEnumeration.W1
    End Sub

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
