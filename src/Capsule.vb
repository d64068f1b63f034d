' Draws a marker between a start point (X1, Y1) and an end point (X2, Y2), either as a capsule
' outline or as a single line, on a GDI+ surface or a PDF page. Style picks the shape: "Capsules"
' strokes two side lines and two Bezier caps, "Lines" strokes one line. Draw and DrawPdf first
' call GetCapsuleDimensions or GetLineDimensions. These rebuild the shared LineL, LineR, LineC,
' BezierStart and BezierEnd objects from the points, Direction, CellWidth, zoom and offsets, and
' the drawing calls then stroke those objects. The geometry objects therefore hold only the result
' of the latest draw call. WriteProperties and ReadProperties store the instance's properties
' through XmlUtilities, and Dispose releases the five geometry objects.
Imports dbAutoTrack.PDFWriter
Imports dbAutoTrack.PDFWriter.Graphics

Public Class Capsule
    Implements IDisposable

#Region " Public Instance Declarations "

    Private _visible As Boolean = True
    ''' <summary>
    ''' Draw and DrawPdf compare this string with the = operator against "Capsules" and "Lines", and
    ''' any other value makes both draw nothing.
    ''' </summary>
    Private _capsuleStyle As String = "Capsules"

    ' The 1st cell
    Private _x1 As Integer
    Private _y1 As Integer

    ' The last cell
    Private _x2 As Integer
    Private _y2 As Integer

    Private _cellStart As Integer
    Private _cellEnd As Integer

    'direction of pointer. 1=up&right,2=right, 3=rt&down, 4=down, 5=down&left, 6=left, 7=left&up, 8=up
    Private _direction As Integer

    ''' <summary>
    ''' The five geometry objects are reused outputs: each draw call overwrites their coordinates
    ''' instead of creating new ones, and Dispose releases whatever objects these fields hold at
    ''' that time.
    ''' </summary>
    Private _lineL As New XLine
    Private _lineR As New XLine
    Private _lineC As New XLine
    Private _bezierStart As New BezierCurve
    Private _bezierEnd As New BezierCurve

#End Region

#Region " Properties "

    Public Property Visible() As Boolean
        Get
            Return Me._visible
        End Get
        Set(ByVal Value As Boolean)
            Me._visible = Value
        End Set
    End Property

    Public Property Style() As String
        Get
            Return Me._capsuleStyle
        End Get
        Set(ByVal Value As String)
            Me._capsuleStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' X1 and the other point coordinates are unzoomed values: the geometry methods multiply them
    ''' by zoom and subtract the offsets, and DrawPdf uses them at zoom 1 with no offset.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    Public Property X1() As Integer
        Get
            Return Me._x1
        End Get
        Set(ByVal Value As Integer)
            Me._x1 = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property X2() As Integer
        Get
            Return Me._x2
        End Get
        Set(ByVal Value As Integer)
            Me._x2 = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property Y1() As Integer
        Get
            Return Me._y1
        End Get
        Set(ByVal Value As Integer)
            Me._y1 = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property Y2() As Integer
        Get
            Return Me._y2
        End Get
        Set(ByVal Value As Integer)
            Me._y2 = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property CellStart() As Integer
        Get
            Return Me._cellStart
        End Get
        Set(ByVal Value As Integer)
            Me._cellStart = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property CellEnd() As Integer
        Get
            Return Me._cellEnd
        End Get
        Set(ByVal Value As Integer)
            Me._cellEnd = Value
        End Set
    End Property

    ''' <summary>
    ''' The geometry methods handle only codes 0 through 7 and have no Case Else, so any other value
    ''' leaves LineL, LineR, LineC and the Bezier caps as the previous call left them.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    Public Property Direction() As Integer
        Get
            Return Me._direction
        End Get
        Set(ByVal Value As Integer)
            Me._direction = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a new object here does not dispose the old one. Dispose later releases only the
    ''' object held at that time.
    ''' </summary>
    Public Property LineL() As XLine
        Get
            Return Me._lineL
        End Get
        Set(ByVal Value As XLine)
            Me._lineL = Value
        End Set
    End Property

    Public Property LineR() As XLine
        Get
            Return Me._lineR
        End Get
        Set(ByVal Value As XLine)
            Me._lineR = Value
        End Set
    End Property

    Public Property LineC() As XLine
        Get
            Return Me._lineC
        End Get
        Set(ByVal Value As XLine)
            Me._lineC = Value
        End Set
    End Property

    Public Property BezierStart() As BezierCurve
        Get
            Return Me._bezierStart
        End Get
        Set(ByVal Value As BezierCurve)
            Me._bezierStart = Value
        End Set
    End Property

    Public Property BezierEnd() As BezierCurve
        Get
            Return Me._bezierEnd
        End Get
        Set(ByVal Value As BezierCurve)
            Me._bezierEnd = Value
        End Set
    End Property

  ''' <summary>
  ''' DrawPdf keeps only the R, G and B channels of this color, so its alpha affects only the GDI+
  ''' pen used by Draw.
  ''' </summary>
  Private _objColor As System.Drawing.Color = System.Drawing.Color.Black
  Public Property Color() As System.Drawing.Color
    Get
      Return Me._objColor
    End Get
    Set(ByVal Value As System.Drawing.Color)
      Me._objColor = Value
    End Set
  End Property

    ''' <summary>
    ''' Draw multiplies this by zoom and rounds to an Integer pen width, for example 1 × 1.5 gives
    ''' CInt(1.5) = 2 with banker's rounding. DrawPdf passes it unscaled.
    ''' </summary>
    Private _lineWidth As Single = 1
    Public Property LineWidth() As Single
        Get
            Return Me._lineWidth
        End Get
        Set(ByVal Value As Single)
            Me._lineWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the half-width of the shape: both geometry methods derive off = CellWidth × 0.3 × zoom,
    ''' for example 20 × 0.3 × 1 = 6.
    ''' </summary>
    Private _cellWidth As Single = 1
    Public Property CellWidth() As Single
        Get
            Return Me._cellWidth
        End Get
        Set(ByVal Value As Single)
            Me._cellWidth = Value
        End Set
    End Property

#End Region

#Region " Public Methods "

#Region " Construtor "

    ''' <summary>
    ''' All state comes from the field initializers: visible, "Capsules" style, black, line width 1,
    ''' cell width 1 and Direction 0.
    ''' </summary>
    Public Sub New()

    End Sub

#End Region

    ' Generates LineC from Points X1, Y1, X2, and Y2
    Public Sub GetLineDimensions(ByVal zoom As Single, ByVal leftOffset As Integer, ByVal topOffset As Integer)
        ' CInt rounds to the nearest integer, with ties going to even. For example, X1 = 100 at
        ' zoom 1.5 with leftOffset 20 gives startX = 130.
        Dim startX As Integer = CInt(Me.X1 * zoom - leftOffset)
        Dim endX As Integer = CInt(Me.X2 * zoom - leftOffset)
        Dim startY As Integer = CInt(Me.Y1 * zoom - topOffset)
        Dim endY As Integer = CInt(Me.Y2 * zoom - topOffset)
        ' off is how far each end of LineC moves. For CellWidth 20 at zoom 1, off = 6.
        Dim off As Integer = CInt(Me.CellWidth * 0.3 * zoom)

        ' For codes 1 to 7, both ends move off toward each other along the direction, on each axis
        ' that the direction uses. Diagonals therefore move off in both x and y, and a line from
        ' (0,0) to (100,0) with code 2 becomes (6,0)–(94,0).
        Select Case Direction
            ' With identical points the result is a vertical stroke of length 2 × off centred on
            ' the point, from y − off to y + off.
            Case 0  'First and last points are identical
                LineC.X1 = startX
                LineC.Y1 = startY - off
                LineC.X2 = endX
                LineC.Y2 = endY + off
            Case 1  'to the up and right
                LineC.X1 = startX + off
                LineC.Y1 = startY - off
                LineC.X2 = endX - off
                LineC.Y2 = endY + off
            Case 2  'to the right
                LineC.X1 = startX + off
                LineC.Y1 = startY
                LineC.X2 = endX - off
                LineC.Y2 = endY
            Case 3  'to the right and down
                LineC.X1 = startX + off
                LineC.Y1 = startY + off
                LineC.X2 = endX - off
                LineC.Y2 = endY - off
            Case 4  'to directly below
                LineC.X1 = startX
                LineC.Y1 = startY + off
                LineC.X2 = endX
                LineC.Y2 = endY - off
            Case 5  'to left and down
                LineC.X1 = startX - off
                LineC.Y1 = startY + off
                LineC.X2 = endX + off
                LineC.Y2 = endY - off
            Case 6  'to left 
                LineC.X1 = startX - off
                LineC.Y1 = startY
                LineC.X2 = endX + off
                LineC.Y2 = endY
            Case 7  'to left and up
                LineC.X1 = startX - off
                LineC.Y1 = startY - off
                LineC.X2 = endX + off
                LineC.Y2 = endY + off
        End Select
    End Sub

  ' Generates a LineL, LineR, BezierStart and BezierEnd from Points X1, Y1, X2, and Y2
  Public Sub GetCapsuleDimensions(ByVal zoom As Single, ByVal leftOffset As Integer, ByVal topOffset As Integer)
    ' The start and end points are zoomed and offset exactly as in GetLineDimensions, so both
    ' styles share one coordinate system.
    Dim startX As Integer = CInt(Me.X1 * zoom - leftOffset)
    Dim endX As Integer = CInt(Me.X2 * zoom - leftOffset)
    Dim startY As Integer = CInt(Me.Y1 * zoom - topOffset)
    Dim endY As Integer = CInt(Me.Y2 * zoom - topOffset)
    Dim off As Integer = CInt(Me.CellWidth * 0.3 * zoom)
    ' Diagonal cases shift by off2 on both axes, which gives a perpendicular distance of about
    ' off2 × √2 ≈ off. With off = 6, off2 = CInt(4.2) = 4 and bzdis = CInt(7.8) = 8.
    Dim off2 As Integer = CInt(off * 0.7)
    Dim bzdis As Integer = CInt(off * 1.3)

    ' LineL and LineR are copies of the start-to-end segment shifted to opposite sides,
    ' perpendicular to the direction. BezierStart joins their first ends and BezierEnd their
    ' second ends. In codes 1 to 7, each cap's two control points lie bzdis from its ends,
    ' pointing toward the capsule's other end.
    Select Case Direction
      ' Here the sides are zero-length lines at x ± off, and the caps bulge up and down. A cubic's
      ' peak lies 0.75 × bzdis out, so with off = 6 and bzdis = 8 each cap reaches 6 above or
      ' below the point, giving a near-circular ring.
      Case 0  'First and last points are identical
        LineL.X1 = startX + off
        LineL.Y1 = startY
        LineL.X2 = endX + off
        LineL.Y2 = endY
        LineR.X1 = startX - off
        LineR.Y1 = startY
        LineR.X2 = endX - off
        LineR.Y2 = endY

        BezierStart.Point1 = New PointF(LineL.X1, LineL.Y1)
        BezierStart.Point2 = New PointF(LineL.X1, LineL.Y1 - bzdis)
        BezierStart.Point3 = New PointF(LineR.X1, LineR.Y1 - bzdis)
        BezierStart.Point4 = New PointF(LineR.X1, LineR.Y1)

        BezierEnd.Point1 = New PointF(LineL.X2, LineL.Y2)
        BezierEnd.Point2 = New PointF(LineL.X2, LineL.Y2 + bzdis)
        BezierEnd.Point3 = New PointF(LineR.X2, LineR.Y2 + bzdis)
        BezierEnd.Point4 = New PointF(LineR.X2, LineR.Y2)

      Case 1  'to the up and right
        LineL.X1 = startX + off2
        LineL.Y1 = startY + off2
        LineL.X2 = endX + off2
        LineL.Y2 = endY + off2
        LineR.X1 = startX - off2
        LineR.Y1 = startY - off2
        LineR.X2 = endX - off2
        LineR.Y2 = endY - off2

        BezierStart.Point1 = New PointF(LineL.X1, LineL.Y1)
        BezierStart.Point2 = New PointF(LineL.X1 + bzdis, LineL.Y1 - bzdis)
        BezierStart.Point3 = New PointF(LineR.X1 + bzdis, LineR.Y1 - bzdis)
        BezierStart.Point4 = New PointF(LineR.X1, LineR.Y1)

        BezierEnd.Point1 = New PointF(LineL.X2, LineL.Y2)
        BezierEnd.Point2 = New PointF(LineL.X2 - bzdis, LineL.Y2 + bzdis)
        BezierEnd.Point3 = New PointF(LineR.X2 - bzdis, LineR.Y2 + bzdis)
        BezierEnd.Point4 = New PointF(LineR.X2, LineR.Y2)

      Case 2  'to the right
        LineL.X1 = startX
        LineL.Y1 = startY - off
        LineL.X2 = endX
        LineL.Y2 = endY - off
        LineR.X1 = startX
        LineR.Y1 = startY + off
        LineR.X2 = endX
        LineR.Y2 = endY + off

        BezierStart.Point1 = New PointF(LineL.X1, LineL.Y1)
        BezierStart.Point2 = New PointF(LineL.X1 + bzdis, LineL.Y1)
        BezierStart.Point3 = New PointF(LineR.X1 + bzdis, LineR.Y1)
        BezierStart.Point4 = New PointF(LineR.X1, LineR.Y1)

        BezierEnd.Point1 = New PointF(LineL.X2, LineL.Y2)
        BezierEnd.Point2 = New PointF(LineL.X2 - bzdis, LineL.Y2)
        BezierEnd.Point3 = New PointF(LineR.X2 - bzdis, LineR.Y2)
        BezierEnd.Point4 = New PointF(LineR.X2, LineR.Y2)

      Case 3  'to the right and down
        LineL.X1 = startX + off2
        LineL.Y1 = startY - off2
        LineL.X2 = endX + off2
        LineL.Y2 = endY - off2
        LineR.X1 = startX - off2
        LineR.Y1 = startY + off2
        LineR.X2 = endX - off2
        LineR.Y2 = endY + off2

        BezierStart.Point1 = New PointF(LineL.X1, LineL.Y1)
        BezierStart.Point2 = New PointF(LineL.X1 + bzdis, LineL.Y1 + bzdis)
        BezierStart.Point3 = New PointF(LineR.X1 + bzdis, LineR.Y1 + bzdis)
        BezierStart.Point4 = New PointF(LineR.X1, LineR.Y1)

        BezierEnd.Point1 = New PointF(LineL.X2, LineL.Y2)
        BezierEnd.Point2 = New PointF(LineL.X2 - bzdis, LineL.Y2 - bzdis)
        BezierEnd.Point3 = New PointF(LineR.X2 - bzdis, LineR.Y2 - bzdis)
        BezierEnd.Point4 = New PointF(LineR.X2, LineR.Y2)

      Case 4  'to directly below
        LineL.X1 = startX + off
        LineL.Y1 = startY
        LineL.X2 = endX + off
        LineL.Y2 = endY
        LineR.X1 = startX - off
        LineR.Y1 = startY
        LineR.X2 = endX - off
        LineR.Y2 = endY

        BezierStart.Point1 = New PointF(LineL.X1, LineL.Y1)
        BezierStart.Point2 = New PointF(LineL.X1, LineL.Y1 + bzdis)
        BezierStart.Point3 = New PointF(LineR.X1, LineR.Y1 + bzdis)
        BezierStart.Point4 = New PointF(LineR.X1, LineR.Y1)

        BezierEnd.Point1 = New PointF(LineL.X2, LineL.Y2)
        BezierEnd.Point2 = New PointF(LineL.X2, LineL.Y2 - bzdis)
        BezierEnd.Point3 = New PointF(LineR.X2, LineR.Y2 - bzdis)
        BezierEnd.Point4 = New PointF(LineR.X2, LineR.Y2)

      Case 5  'to left and down
        LineL.X1 = startX + off2
        LineL.Y1 = startY + off2
        LineL.X2 = endX + off2
        LineL.Y2 = endY + off2
        LineR.X1 = startX - off2
        LineR.Y1 = startY - off2
        LineR.X2 = endX - off2
        LineR.Y2 = endY - off2

        BezierStart.Point1 = New PointF(LineL.X1, LineL.Y1)
        BezierStart.Point2 = New PointF(LineL.X1 - bzdis, LineL.Y1 + bzdis)
        BezierStart.Point3 = New PointF(LineR.X1 - bzdis, LineR.Y1 + bzdis)
        BezierStart.Point4 = New PointF(LineR.X1, LineR.Y1)

        BezierEnd.Point1 = New PointF(LineL.X2, LineL.Y2)
        BezierEnd.Point2 = New PointF(LineL.X2 + bzdis, LineL.Y2 - bzdis)
        BezierEnd.Point3 = New PointF(LineR.X2 + bzdis, LineR.Y2 - bzdis)
        BezierEnd.Point4 = New PointF(LineR.X2, LineR.Y2)

      Case 6  'to left 
        LineL.X1 = startX
        LineL.Y1 = startY - off
        LineL.X2 = endX
        LineL.Y2 = endY - off
        LineR.X1 = startX
        LineR.Y1 = startY + off
        LineR.X2 = endX
        LineR.Y2 = endY + off

        BezierStart.Point1 = New PointF(LineL.X1, LineL.Y1)
        BezierStart.Point2 = New PointF(LineL.X1 - bzdis, LineL.Y1)
        BezierStart.Point3 = New PointF(LineR.X1 - bzdis, LineR.Y1)
        BezierStart.Point4 = New PointF(LineR.X1, LineR.Y1)

        BezierEnd.Point1 = New PointF(LineL.X2, LineL.Y2)
        BezierEnd.Point2 = New PointF(LineL.X2 + bzdis, LineL.Y2)
        BezierEnd.Point3 = New PointF(LineR.X2 + bzdis, LineR.Y2)
        BezierEnd.Point4 = New PointF(LineR.X2, LineR.Y2)

      Case 7  'to left and up
        LineL.X1 = startX + off2
        LineL.Y1 = startY - off2
        LineL.X2 = endX + off2
        LineL.Y2 = endY - off2
        LineR.X1 = startX - off2
        LineR.Y1 = startY + off2
        LineR.X2 = endX - off2
        LineR.Y2 = endY + off2

        BezierStart.Point1 = New PointF(LineL.X1, LineL.Y1)
        BezierStart.Point2 = New PointF(LineL.X1 - bzdis, LineL.Y1 - bzdis)
        BezierStart.Point3 = New PointF(LineR.X1 - bzdis, LineR.Y1 - bzdis)
        BezierStart.Point4 = New PointF(LineR.X1, LineR.Y1)

        BezierEnd.Point1 = New PointF(LineL.X2, LineL.Y2)
        BezierEnd.Point2 = New PointF(LineL.X2 + bzdis, LineL.Y2 + bzdis)
        BezierEnd.Point3 = New PointF(LineR.X2 + bzdis, LineR.Y2 + bzdis)
        BezierEnd.Point4 = New PointF(LineR.X2, LineR.Y2)

    End Select
  End Sub

  ''' <summary>
  ''' Recomputes the geometry on every call, so changes to the points, Direction or zoom show up
  ''' without any separate update step. Only the branch whose Style matches runs, and it creates one
  ''' pen.
  ''' </summary>
  Public Sub Draw(ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single)
    Dim p As Pen = Nothing
    Dim lineWidthScaled As Integer = CInt(LineWidth * zoom)

    ' Geometry must be computed before the strokes, because the strokes read LineL, LineR and the
    ' Bezier objects that GetCapsuleDimensions has just filled.
    If Me.Style = "Capsules" Then
      GetCapsuleDimensions(zoom, leftOffset, topOffset)

      p = New Pen(Color, lineWidthScaled)
      graphics.DrawLine(p, LineL.X1, LineL.Y1, LineL.X2, LineL.Y2)
      graphics.DrawLine(p, LineR.X1, LineR.Y1, LineR.X2, LineR.Y2)
      graphics.DrawBezier(p, BezierStart.Point1, BezierStart.Point2, BezierStart.Point3, BezierStart.Point4)
      graphics.DrawBezier(p, BezierEnd.Point1, BezierEnd.Point2, BezierEnd.Point3, BezierEnd.Point4)
    End If

    If Me.Style = "Lines" Then
      GetLineDimensions(zoom, leftOffset, topOffset)
      ' LineC's coordinates are converted to Integer so that the integer DrawLine overload is
      ' used.
      Dim lineX1 As Integer = CInt(LineC.X1)
      Dim lineX2 As Integer = CInt(LineC.X2)
      Dim lineY1 As Integer = CInt(LineC.Y1)
      Dim lineY2 As Integer = CInt(LineC.Y2)

      p = New Pen(Color, lineWidthScaled)
      graphics.DrawLine(p, lineX1, lineY1, lineX2, lineY2)
    End If

    ' p is still Nothing when Style matched neither branch, hence the check before disposing.
    If p IsNot Nothing Then p.Dispose()
  End Sub

  ''' <summary>
  ''' Geometry is rebuilt at zoom 1 with no offsets, so the page uses the raw coordinates converted
  ''' by Utilities.ToPoints. This call also overwrites any geometry left by an earlier Draw.
  ''' </summary>
  Public Sub DrawPdf(ByVal graphics As PDFGraphics)
    Dim lineStyleSolid As LineStyle = Utilities.GetPdfLineStyle(LineStyleEnumeration.Solid)
    Dim PDFColor As New RGBColor(Color.R, Color.G, Color.B)
    ' Built from Color.Transparent's RGB channels with the alpha dropped, and passed as the Bezier
    ' fill colour next to GraphicsMode.Stroke.
    Dim PDFColorTrans As New RGBColor(System.Drawing.Color.Transparent.R, System.Drawing.Color.Transparent.G, System.Drawing.Color.Transparent.B)
    Dim lineX1, lineX2, lineY1, lineY2 As Integer

    If Me.Style = "Capsules" Then
      GetCapsuleDimensions(1, 0, 0)

      graphics.DrawLine(Utilities.ToPoints(LineL.X1), Utilities.ToPoints(LineL.Y1), Utilities.ToPoints(LineL.X2), Utilities.ToPoints(LineL.Y2), CType(LineWidth, Single), lineStyleSolid, PDFColor)
      graphics.DrawLine(Utilities.ToPoints(LineR.X1), Utilities.ToPoints(LineR.Y1), Utilities.ToPoints(LineR.X2), Utilities.ToPoints(LineR.Y2), CType(LineWidth, Single), lineStyleSolid, PDFColor)
      graphics.DrawBezier(Utilities.ToPoints(BezierStart.Point1.X), Utilities.ToPoints(BezierStart.Point1.Y), Utilities.ToPoints(BezierStart.Point2.X), Utilities.ToPoints(BezierStart.Point2.Y), Utilities.ToPoints(BezierStart.Point3.X), Utilities.ToPoints(BezierStart.Point3.Y), Utilities.ToPoints(BezierStart.Point4.X), Utilities.ToPoints(BezierStart.Point4.Y), CType(LineWidth, Single), lineStyleSolid, PDFColor, PDFColorTrans, GraphicsMode.Stroke)
      graphics.DrawBezier(Utilities.ToPoints(BezierEnd.Point1.X), Utilities.ToPoints(BezierEnd.Point1.Y), Utilities.ToPoints(BezierEnd.Point2.X), Utilities.ToPoints(BezierEnd.Point2.Y), Utilities.ToPoints(BezierEnd.Point3.X), Utilities.ToPoints(BezierEnd.Point3.Y), Utilities.ToPoints(BezierEnd.Point4.X), Utilities.ToPoints(BezierEnd.Point4.Y), CType(LineWidth, Single), lineStyleSolid, PDFColor, PDFColorTrans, GraphicsMode.Stroke)
    End If

    If Me.Style = "Lines" Then
      GetLineDimensions(1, 0, 0)
      lineX1 = CInt(LineC.X1)
      lineY1 = CInt(LineC.Y1)
      lineX2 = CInt(LineC.X2)
      lineY2 = CInt(LineC.Y2)
      graphics.DrawLine(Utilities.ToPoints(lineX1), Utilities.ToPoints(lineY1), Utilities.ToPoints(lineX2), Utilities.ToPoints(lineY2), CType(LineWidth, Single), lineStyleSolid, PDFColor)
    End If
  End Sub
#End Region

#Region " XMLWriter "

  ''' <summary>
  ''' A Nothing writer is returned unchanged and nothing is written. Otherwise, a Capsule element in
  ''' the "Example Software" namespace wraps whatever XmlUtilities writes for this instance.
  ''' </summary>
  Public Function WriteProperties(ByVal writer As Xml.XmlTextWriter) As Xml.XmlTextWriter
    If writer IsNot Nothing Then
      ' The name of the XmlTextWriter Element will be changed to <Capsule>
      writer.WriteStartElement("Capsule", "Example Software")

      ' The writer returned by XmlUtilities replaces the local one, so the closing element and the
      ' function's return value both use that instance.
      writer = XmlUtilities.WriteProperties(writer, Me, "Properties")


      writer.WriteEndElement() '</Capsule>
    End If
    Return writer
  End Function

#End Region

#Region " Read Properties "

  ''' <summary>
  ''' Reads the first Capsule element at or below the navigator and lets XmlUtilities copy its
  ''' "Properties" data onto this instance. A Nothing navigator leaves every property unchanged.
  ''' </summary>
  Public Sub ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator)
    If navigator IsNot Nothing Then
      Dim nodes As System.Xml.XPath.XPathNodeIterator
      Dim node As System.Xml.XPath.XPathNavigator

      ' matchSelf is True, so a navigator already on a Capsule element, as CapsuleCollection
      ' passes for each child, matches itself.
      nodes = navigator.SelectDescendants("Capsule", "Example Software", True)
      nodes.MoveNext()
      node = nodes.Current

      XmlUtilities.ReadProperties(node, Me, "Properties")
        End If
    End Sub

#End Region

#Region " IDisposable Support "

    ''' <summary>
    ''' Set after the first call so that repeated Dispose calls skip releasing objects again.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The geometry objects are released only on the disposing path, and each is checked first
        ' because a property setter may have set it to Nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If _lineC IsNot Nothing Then _lineC.Dispose()
                If _lineL IsNot Nothing Then _lineL.Dispose()
                If _lineR IsNot Nothing Then _lineR.Dispose()
                If _bezierEnd IsNot Nothing Then _bezierEnd.Dispose()
                If _bezierStart IsNot Nothing Then _bezierStart.Dispose()
            End If
    End If
    Me.disposedValue = True
  End Sub

  ' This code added by Visual Basic to correctly implement the disposable pattern.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

End Class
