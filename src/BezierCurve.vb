''' <summary>
''' Holds the four points that define one Bezier curve and does no drawing itself. Each point is (0,
''' 0) until set.
''' </summary>
Public Class BezierCurve
    Implements IDisposable

    Public Sub New()

    End Sub

#Region "Properties"

    'publicly available points that define the shape of the curve (bezier requires 4 points)
    Private _point1 As PointF
    Public Property Point1() As PointF
        Get
            Return _point1
        End Get
        Set(ByVal Value As PointF)
            _point1 = Value
        End Set
    End Property

    Private _point2 As PointF
    Public Property Point2() As PointF
        Get
            Return _point2
        End Get
        Set(ByVal Value As PointF)
            _point2 = Value
        End Set
    End Property

    Private _point3 As PointF
    Public Property Point3() As PointF
        Get
            Return _point3
        End Get
        Set(ByVal Value As PointF)
            _point3 = Value
        End Set
    End Property

    Private _point4 As PointF
    Public Property Point4() As PointF
        Get
            Return _point4
        End Get
        Set(ByVal Value As PointF)
            _point4 = Value
        End Set
    End Property

#End Region

#Region "IDisposabe Implimentation"

    ' Implement disposable interface to resolve a CA1063 error in Code 
    ' Analysis.  Objects that have this interface should be disposed of
    ' as soon as they are no longer needed.
#Region " IDisposable Support "

    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).

    ''' <summary>
    ''' Dispose of the curve
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' Nothing is held that needs releasing, so Dispose only records that it ran.
        If Not disposedValue Then
            If disposing Then
                ' Dispose managed resources.
            End If
        End If

        disposedValue = True
    End Sub

    Private disposedValue As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class
