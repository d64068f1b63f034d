' Models one laid-out page: its position and size, the header, title group and footer it owns with
' their cached heights, and a work-area table. The Add methods swap in a new part, dispose the
' previous one unless it is the same instance, and record its height. Screen drawing renders into
' a Graphics, scaling by zoom and then subtracting scroll offsets. PDF drawing either delegates to
' the parts or lays out text itself in unzoomed units. Dispose releases all four owned parts.
Imports dbAutoTrack.PDFWriter.Graphics

Public Class Page
    Implements IDisposable

#Region "Properties"

    Public Property Footer As Footer
        Get
            Return _footer
        End Get
        Set(ByVal value As Footer)
            _footer = value
        End Set
    End Property
    ''' <summary>
    ''' Each part starts as a fresh instance, so a Page owns objects to dispose even if no Add
    ''' method is ever called.
    ''' </summary>
    Private _footer As Footer = New Footer
    Public Property Header As Header
        Get
            Return _header
        End Get
        Set(ByVal value As Header)
            _header = value
        End Set
    End Property
    Private _header As Header = New Header
    Public Property TitleGroup As TitleGroup
        Get
            Return _titleGroup
        End Get
        Set(ByVal value As TitleGroup)
            _titleGroup = value
        End Set
    End Property
    Private _titleGroup As TitleGroup = New TitleGroup
    Public Property WorkArea As Table
        Get
            Return _workArea
        End Get
        Set(ByVal value As Table)
            _workArea = value
        End Set
    End Property
    Private _workArea As Table = New Table
    ''' <summary>
    ''' Zero-based; DrawPdf adds 1 before passing it to the header and footer.
    ''' </summary>
    Public Property PageNumber As Integer
        Get
            Return _pageNumber
        End Get
        Set(ByVal value As Integer)
            _pageNumber = value
        End Set
    End Property
    Private _pageNumber As Integer
    ''' <summary>
    ''' The Add methods fill this cached height when a part is assigned. Setting the Header or
    ''' Footer property directly does not update it.
    ''' </summary>
    Public Property HeaderHeight As Integer
        Get
            Return _headerHeight
        End Get
        Set(ByVal value As Integer)
            _headerHeight = value
        End Set
    End Property
    Private _headerHeight As Integer
    Public Property TitleGroupHeight As Integer
        Get
            Return _tileGroupHeight
        End Get
        Set(ByVal value As Integer)
            _tileGroupHeight = value
        End Set
    End Property
    Private _tileGroupHeight As Integer
    Public Property FooterHeight As Integer
        Get
            Return _footerHeight
        End Get
        Set(ByVal value As Integer)
            _footerHeight = value
        End Set
    End Property
    Private _footerHeight As Integer
    Public Property Left As Integer
        Get
            Return _left
        End Get
        Set(ByVal value As Integer)
            _left = value
        End Set
    End Property
    Private _left As Integer
    Public Property Top As Integer
        Get
            Return _top
        End Get
        Set(ByVal value As Integer)
            _top = value
        End Set
    End Property
    Private _top As Integer
    Public Property Width As Integer
        Get
            Return _width
        End Get
        Set(ByVal value As Integer)
            _width = value
        End Set
    End Property
    Private _width As Integer
    Public Property Height As Integer
        Get
            Return _height
        End Get
        Set(ByVal value As Integer)
            _height = value
        End Set
    End Property
    Private _height As Integer
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Only the page number is set here. Geometry starts at zero, and the parts are the default
    ''' instances from the field initializers.
    ''' </summary>
    Public Sub New(ByVal pageNumber As Integer)
        Me.PageNumber = pageNumber
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Nothing is accepted and gives a HeaderHeight of 0. Passing the current header again keeps it
    ''' alive instead of disposing it.
    ''' </summary>
    Public Sub AddHeader(ByVal header As Header)
        If Me._header IsNot Nothing AndAlso Me._header IsNot header Then Me._header.Dispose()
        Me.Header = header
        If Me.Header Is Nothing Then
            Me.HeaderHeight = 0
        Else
            Me.HeaderHeight = Me.Header.Height
        End If
    End Sub
    ''' <summary>
    ''' This method has no Nothing branch, unlike AddHeader and AddFooter, so titleGroup must be an
    ''' instance because its Height is read.
    ''' </summary>
    Public Sub AddTitleGroup(ByVal titleGroup As TitleGroup)
        If Me._titleGroup IsNot Nothing AndAlso Me._titleGroup IsNot titleGroup Then Me._titleGroup.Dispose()
        Me.TitleGroup = titleGroup
        Me.TitleGroupHeight = Me.TitleGroup.Height
    End Sub
    Public Sub AddFooter(ByVal footer As Footer)
        If Me._footer IsNot Nothing AndAlso Me._footer IsNot footer Then Me._footer.Dispose()
        Me.Footer = footer
        If Me.Footer Is Nothing Then
            Me.FooterHeight = 0
        Else
            Me.FooterHeight = Me.Footer.Height
        End If
    End Sub
    ''' <summary>
    ''' The rectangle is grown by lineWidth on every side before scaling, so the line sits outside
    ''' the page area. For example, Left 100, lineWidth 2, zoom 1.5 and leftOffset 10 give x = 98 ×
    ''' 1.5 − 10 = 137, and Width 400 gives w = 404 × 1.5 = 606. The pen width itself is not scaled
    ''' by zoom.
    ''' </summary>
    Public Sub DrawBorder(ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal color As Color, ByVal lineWidth As Integer)

        Dim x As Single = (Me.Left - lineWidth) * zoom - leftOffset
        Dim y As Single = (Me.Top - lineWidth) * zoom - topOffset
        Dim w As Single = (Me.Width + (lineWidth * 2)) * zoom
        Dim h As Single = (Me.Height + (lineWidth * 2)) * zoom
        Dim r As Single = lineWidth * zoom
        Using p As New Pen(color, lineWidth)
            p.DashStyle = Utilities.LineStyleToDashStyle(LineStyleEnumeration.Solid)
            graphics.DrawRectangle(p, x, y, w, h)
        End Using
    End Sub

    ''' <summary>
    ''' Stretches the whole image onto the zoomed page rectangle without keeping its aspect ratio. A
    ''' missing image draws nothing, and the two listed exception types from DrawImage are swallowed
    ''' so a bad image does not stop rendering.
    ''' </summary>
    Public Sub DrawBackground(ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal myBackgroundImage As Image)

        If myBackgroundImage Is Nothing Then
            Exit Sub
        End If

        Dim sourceRectangle As New RectangleF(0, 0, myBackgroundImage.Width, myBackgroundImage.Height)

        Dim x As Single = (Me.Left) * zoom - leftOffset
        Dim y As Single = (Me.Top) * zoom - topOffset
        Dim w As Single = (Me.Width) * zoom
        Dim h As Single = (Me.Height) * zoom
        Dim destinationRectangle As New RectangleF(x, y, w, h)

        Try
            graphics.DrawImage(myBackgroundImage, destinationRectangle, sourceRectangle, GraphicsUnit.Pixel)
        Catch ex As ArgumentNullException
        Catch ex As Runtime.InteropServices.ExternalException
        End Try

    End Sub

    ''' <summary>
    ''' The header and footer receive the one-based page number before drawing. drawKey is passed on
    ''' only to the title group.
    ''' </summary>
    Public Sub DrawPdf(ByVal pdfGraphics As PDFGraphics, ByVal drawKey As Boolean)

        If Header IsNot Nothing Then
            Header.SetPageNumber(PageNumber + 1)
            Header.DrawPdf(pdfGraphics)
        End If

        If Footer IsNot Nothing Then
            Footer.SetPageNumber(PageNumber + 1)
            Footer.DrawPdf(pdfGraphics)
        End If

        If TitleGroup IsNot Nothing Then TitleGroup.DrawPdf(pdfGraphics, drawKey)

    End Sub

    ''' <summary>
    ''' Scales and offsets the page rectangle as DrawBackground does, and the zoomed height then
    ''' picks how many copies of the banner line to stack, separated by blank lines. For example,
    ''' Height 1600 at zoom 0.5 gives 800, which falls in the 500–1000 range, so two copies are
    ''' drawn.
    ''' </summary>
    Public Sub DrawEvaluationBanner(ByVal graphics As Graphics, ByVal offsetLeft As Integer, ByVal offsetTop As Integer, ByVal zoom As Single)

        If graphics Is Nothing Then Throw New System.ArgumentNullException("graphics")

        Dim bannerFormat As New StringFormat
        bannerFormat = System.Drawing.StringFormat.GenericTypographic
        bannerFormat.FormatFlags = StringFormatFlags.NoClip

        Dim myColor As New SolidBrush(Color.DimGray)
        Dim myFont As System.Drawing.Font = FontUtilities.GetFullStyleSansSerifFont(30)

        ' The Single results are rounded when converted to Integer, so fractional zoomed positions
        ' snap to whole pixels.
        Dim bannerLeft As Integer = Me.Left * zoom - offsetLeft
        Dim bannerTop As Integer = Me.Top * zoom - offsetTop
        Dim bannerWidth As Integer = Me.Width * zoom
        Dim bannerHeight As Integer = Me.Height * zoom

        Dim rectangle As New Rectangle(bannerLeft, bannerTop, bannerWidth, bannerHeight)
        Dim s As String = String.Empty
        Select Case bannerHeight
            Case Is < 500
                s = "BRIGHTLEAF SOFTWARE EVALUATION"
            Case 500 To 1000
                s = "BRIGHTLEAF SOFTWARE EVALUATION" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "BRIGHTLEAF SOFTWARE EVALUATION"
            Case Is > 1000
                s = "BRIGHTLEAF SOFTWARE EVALUATION" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "BRIGHTLEAF SOFTWARE EVALUATION" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "BRIGHTLEAF SOFTWARE EVALUATION"
            Case Else
                s = "BRIGHTLEAF SOFTWARE EVALUATION"
        End Select

        ' Centering both ways within the page rectangle keeps the stacked copies around the middle
        ' of the page.
        bannerFormat.Alignment = StringAlignment.Center
        bannerFormat.LineAlignment = StringAlignment.Center

        graphics.DrawString(s, myFont, myColor, rectangle, bannerFormat)

        myColor.Dispose()
        myFont.Dispose()
        bannerFormat.Dispose()

    End Sub

    ''' <summary>
    ''' Uses the unzoomed Height to choose the same one, two or three copies as the screen banner,
    ''' then centers the text block vertically itself. The text height is measured with a 30-point
    ''' sans-serif font at the page width. For example, Height 1000 and a measured height of 200
    ''' give actualTop = 400 + topMargin. Left is used without any margin.
    ''' </summary>
    Public Sub DrawEvaluationBannerPdf(ByVal graphics As PDFGraphics, ByVal topMargin As Integer)
        Dim s As String = String.Empty
        Select Case Height
            Case Is < 500
                s = "BRIGHTLEAF SOFTWARE EVALUATION"
            Case 500 To 1000
                s = "BRIGHTLEAF SOFTWARE EVALUATION" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "BRIGHTLEAF SOFTWARE EVALUATION"
            Case Is > 1000
                s = "BRIGHTLEAF SOFTWARE EVALUATION" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "BRIGHTLEAF SOFTWARE EVALUATION" & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & "BRIGHTLEAF SOFTWARE EVALUATION"
            Case Else
                s = "BRIGHTLEAF SOFTWARE EVALUATION"
        End Select
        Dim measureFont As System.Drawing.Font = FontUtilities.GetFullStyleSansSerifFont(30)
        Dim stringHeight As Integer = StringUtilities.GetStringHeight(s, measureFont, Width, StringAlignment.Center)
        ' The division gives a Double that is rounded to Integer on assignment, with halves going
        ' to the even neighbour: a difference of 799 gives 400, and so does 801.
        Dim actualTop As Integer = ((Height - stringHeight) / 2) + topMargin
        Dim pdfFont As dbAutoTrack.PDFWriter.PDFFont = Nothing
        pdfFont = New dbAutoTrack.PDFWriter.PDFFont(CType(0, dbAutoTrack.PDFWriter.StandardFonts), FontStyle.Regular)
        Dim align As dbAutoTrack.PDFWriter.TextAlignment = dbAutoTrack.PDFWriter.TextAlignment.Center
        Dim border As New dbAutoTrack.PDFWriter.Border(1, PDFColor.Transparent, dbAutoTrack.PDFWriter.LineStyle.Solid)
        Dim myColor As PDFColor = PDFColor.DimGray
        Dim pdftextstyle As New TextStyle(pdfFont, 30, myColor)
        ' Every coordinate is converted to points for the PDF writer. The box is 20% taller than
        ' the measured text, so 200 becomes 240, and its border uses a transparent color.
        graphics.DrawTextBox(dbAutoTrack.PDFWriter.Utilities.ToPoints(Left), dbAutoTrack.PDFWriter.Utilities.ToPoints(actualTop), dbAutoTrack.PDFWriter.Utilities.ToPoints(Width), dbAutoTrack.PDFWriter.Utilities.ToPoints(CInt(stringHeight * 1.2)), s, pdftextstyle, align, border)

        If measureFont IsNot Nothing Then measureFont.Dispose()
        If pdfFont Is Nothing = False Then pdfFont = Nothing
        If myColor Is Nothing = False Then myColor = Nothing
        If border Is Nothing = False Then border = Nothing
        If pdftextstyle Is Nothing = False Then pdftextstyle = Nothing

    End Sub

#End Region

#Region "IDisposable"
    ' To detect redundant calls
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes repeated Dispose calls do nothing. The owned parts are released only
        ' on the disposing path.
        If Not disposedValue Then

            If disposing Then
                If Me._footer IsNot Nothing Then
                    Me._footer.Dispose()
                End If
                If Me._header IsNot Nothing Then
                    Me._header.Dispose()
                End If
                If Me._titleGroup IsNot Nothing Then
                    Me._titleGroup.Dispose()
                End If
                If Me._workArea IsNot Nothing Then
                    Me._workArea.Dispose()
                End If

            End If

        End If
        Me.disposedValue = True
    End Sub

    ' IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
