Imports System.Xml.Serialization
Imports System.Xml.XPath
Imports ZallaLor.VocabularyWF4.XmlUtilities
Imports System.Drawing.Drawing2D
Imports System.ComponentModel.Design
Imports System.Drawing
Imports dbAutoTrack.PDFWriter
Imports dbAutoTrack.PDFWriter.Graphics
Imports System.Drawing.Printing

''' <summary>
''' Stores all of the border information and brushes.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class Borders
    Implements IDisposable

#Region "Properties"

    ''' <summary>
    ''' A side flag is drawn only while Visible is True. ShowAll sets all four sides but leaves
    ''' Visible alone.
    ''' </summary>
    Private _top As Boolean
    Public Property Top() As Boolean
        Get
            Return _top
        End Get
        Set(ByVal Value As Boolean)
            _top = Value
        End Set
    End Property


    Private _left As Boolean
    Public Property Left() As Boolean
        Get
            Return _left
        End Get
        Set(ByVal Value As Boolean)
            _left = Value
        End Set
    End Property

    Private _right As Boolean
    Public Property Right() As Boolean
        Get
            Return _right
        End Get
        Set(ByVal Value As Boolean)
            _right = Value
        End Set
    End Property

    Private _bottom As Boolean
    Public Property Bottom() As Boolean
        Get
            Return _bottom
        End Get
        Set(ByVal Value As Boolean)
            _bottom = Value
        End Set
    End Property

    ''' <summary>
    ''' Line thickness. Draw multiplies it by zoom, so 1 at zoom 1.5 gives a 1.5-unit pen, while
    ''' DrawPdf passes it unscaled.
    ''' </summary>
    Private _width As Single = 1
    Public Property Width() As Single
        Get
            Return _width
        End Get
        Set(ByVal Value As Single)
            _width = Value
        End Set
    End Property

    Private _objColor As Color = Color.DimGray
    Public Property Color() As Color
        Get
            Return _objColor
        End Get
        Set(ByVal Value As Color)
            _objColor = Value
        End Set
    End Property

    Private _visible As Boolean = True
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property

#End Region

    Public Sub New()

    End Sub

    Public Sub ShowAll(ByVal isVisible As Boolean)
        Top = isVisible
        Left = isVisible
        Bottom = isVisible
        Right = isVisible
    End Sub

    ''' <summary>
    ''' The left, top and width parameters hide the properties of the same name. Me.Left, Me.Top and
    ''' Me.Width are the side flags and line thickness, while left, top and width describe the box,
    ''' and dropping Me. would mix them up. A GDI+ line is centred on its path, so half the
    ''' thickness falls outside the box.
    ''' </summary>
    Public Sub Draw(ByVal graphics As Graphics, ByVal zoom As Single, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single)

        'Draw the borders if they are visible
        If Visible Then
            'Set up the variables
            Dim p As Pen = Nothing
            Dim tempWidth As Single = Me.Width * zoom
            Dim x1 As Single
            Dim x2 As Single
            Dim y1 As Single
            Dim y2 As Single

            'Draw a line at the top
            If Me.Top Then
                'Get the dimensions
                x1 = left
                ' The right end is at left + width, so left 10 and width 100 give a line from x 10
                ' to x 110.
                x2 = x1 + width
                y1 = top
                y2 = top

                'Create a new pen for the line
                p = New Pen(Me.Color, tempWidth)

                'Draw the line
                graphics.DrawLine(p, x1, y1, x2, y2)
                p.Dispose()
            End If

            'Draw a line at left
            If Me.Left Then
                'Get the dimensions
                x1 = left
                x2 = x1
                y1 = top
                y2 = top + height

                'Create a new pen for the line
                p = New Pen(Me.Color, tempWidth)

                'Draw the line
                graphics.DrawLine(p, x1, y1, x2, y2)
                p.Dispose()
            End If

            'Draw a line at right
            If Me.Right Then
                'Get the dimensions
                x1 = left + width
                ' The right side sits on left + width, the same x where the top and bottom lines
                ' end, so the corners meet.
                x2 = x1
                y1 = top
                y2 = top + height

                'Create a new pen for the line
                p = New Pen(Me.Color, tempWidth)

                'Draw the line
                graphics.DrawLine(p, x1, y1, x2, y2)
                p.Dispose()
            End If

            'Draw a line at the bottom
            If Me.Bottom Then
                'Get the dimensions
                x1 = left
                x2 = x1 + width
                y1 = top + height
                y2 = top + height

                'Create a new pen for the line
                p = New Pen(Me.Color, tempWidth)

                'Draw the line
                graphics.DrawLine(p, x1, y1, x2, y2)
                p.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' This uses the same geometry as Draw but applies no zoom. Each coordinate goes through
    ''' Utilities.ToPoints before reaching the PDF graphics, while Me.Width is passed as it is.
    ''' </summary>
    Public Sub DrawPdf(ByVal graphics As PDFGraphics, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single)

        'Draw the borders if they are visible
        If Visible Then
            'Set up the variables
            Dim ls As LineStyle = LineStyle.Solid
            Dim c As RGBColor
            Dim x1 As Single
            Dim x2 As Single
            Dim y1 As Single
            Dim y2 As Single

            ' Only R, G and B are copied, so any alpha in Color is lost in the PDF.
            c = New RGBColor(Me.Color.R, Me.Color.G, Me.Color.B)

            'Draw a line at the top
            If Me.Top Then
                'Get the dimensions
                x1 = left
                x2 = x1 + width
                y1 = top
                y2 = top

                'Draw the line
                graphics.DrawLine(Utilities.ToPoints(x1), Utilities.ToPoints(y1), Utilities.ToPoints(x2), Utilities.ToPoints(y2), Me.Width, ls, c)
            End If

            'Draw a line at left
            If Me.Left Then
                'Get the dimensions
                x1 = left
                x2 = x1
                y1 = top
                y2 = top + height

                'Draw the line
                graphics.DrawLine(Utilities.ToPoints(x1), Utilities.ToPoints(y1), Utilities.ToPoints(x2), Utilities.ToPoints(y2), Me.Width, ls, c)
            End If

            'Draw a line at right
            If Me.Right Then
                'Get the dimensions
                x1 = left + width
                x2 = x1
                y1 = top
                y2 = top + height

                'Draw the line
                graphics.DrawLine(Utilities.ToPoints(x1), Utilities.ToPoints(y1), Utilities.ToPoints(x2), Utilities.ToPoints(y2), Me.Width, ls, c)
            End If

            'Draw a line at the bottom
            If Me.Bottom Then
                'Get the dimensions
                x1 = left
                x2 = x1 + width
                y1 = top + height
                y2 = top + height

                'Draw the line
                graphics.DrawLine(Utilities.ToPoints(x1), Utilities.ToPoints(y1), Utilities.ToPoints(x2), Utilities.ToPoints(y2), Me.Width, ls, c)
            End If
        End If
    End Sub

#Region "IDisposabe Implimentation"

    ' Implement disposable interface to resolve a CA1063 error in Code 
    ' Analysis.  Objects that have this interface should be disposed of
    ' as soon as they are no longer needed.
#Region " IDisposable Support "

    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        ' Nothing here needs releasing, and repeated calls have no further effect.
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
