' Stand-in for the dbAutoTrack.PDFWriter library: only the members the program calls. A document
' keeps its pages, each page records what is drawn on it, and Generate writes a real PDF with
' PDFsharp. Coordinates are points measured from the top left corner of the page.
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports dbAutoTrack.PDFWriter.Graphics

Namespace dbAutoTrack.PDFWriter

    Public Enum PageSize
        Letter
        A0
        A1
        A2
        A3
        A4
        A5
        B4
        B5
        Executive
        Folio
        Ledger
        Legal
        Quarto
        Size10x14
        Statement
        Tabloid
    End Enum

    Public Enum PageOrientation
        Portrait
        Landscape
    End Enum

    Public Enum LineStyle
        Solid
        Solid_Pen
        Dash_1_Pen
        Dash_2_Pen
    End Enum

    Public Enum TextAlignment
        Left
        Center
        Right
        TopLeft
    End Enum

    Public Enum StandardFonts
        Helvetica
    End Enum

    Public Class Document
        Public Property Title As String = String.Empty
        Public Property Author As String = String.Empty
        Public Property Creator As String = String.Empty
        Public Property Compress As Boolean = True
        Public ReadOnly Property Pages As New List(Of Page)

        ''' <summary>Writes the PDF to the stream and leaves the stream open.</summary>
        Public Sub Generate(ByVal stream As Stream)
            Using pdf As New PdfDocument()
                pdf.Info.Title = Title
                pdf.Info.Author = Author
                pdf.Info.Creator = Creator
                pdf.Options.CompressContentStreams = Compress
                pdf.Options.NoCompression = Not Compress
                For Each p As Page In Pages
                    Dim pdfPage As PdfPage = pdf.AddPage()
                    pdfPage.Width = XUnit.FromPoint(p.Width)
                    pdfPage.Height = XUnit.FromPoint(p.Height)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(pdfPage)
                        p.Graphics.Replay(gfx)
                    End Using
                Next
                pdf.Save(stream, False)
            End Using
        End Sub
    End Class

    Public Class Page
        Friend ReadOnly Width As Double
        Friend ReadOnly Height As Double
        Public ReadOnly Property Graphics As New PDFGraphics

        Public Sub New(ByVal size As PageSize, ByVal orientation As PageOrientation)
            ' Width and height in points (1/72 inch).
            Dim sizes(,) As Double = {{612, 792}, {2384, 3370}, {1684, 2384}, {1191, 1684}, {842, 1191}, {595, 842}, {420, 595},
                {709, 1001}, {499, 709}, {522, 756}, {612, 936}, {1224, 792}, {612, 1008}, {610, 780}, {720, 1008}, {396, 612}, {792, 1224}}
            Dim w As Double = sizes(size, 0), h As Double = sizes(size, 1)
            Width = w : Height = h
            If orientation = PageOrientation.Landscape Then Width = Math.Max(w, h) : Height = Math.Min(w, h)
        End Sub
    End Class

    Public Class PDFFont
        Friend ReadOnly FamilyName As String
        Friend ReadOnly Style As XFontStyleEx

        ''' <summary>A TrueType font of the machine; throws when no font file has its family.</summary>
        Public Sub New(ByVal font As System.Drawing.Font, ByVal embed As Boolean)
            Me.New(font.FontFamily.Name, font.Style)
        End Sub

        Public Sub New(ByVal font As StandardFonts, ByVal style As System.Drawing.FontStyle)
            Me.New(FontResolver.StandardFamily, style)
        End Sub

        Private Sub New(ByVal family As String, ByVal style As System.Drawing.FontStyle)
            FontResolver.Install()
            FamilyName = family
            Me.Style = CType(style And (System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), XFontStyleEx)
            GetXFont(10)
        End Sub

        Private ReadOnly Sizes As New Dictionary(Of Double, XFont)

        Friend Function GetXFont(ByVal size As Double) As XFont
            If Not Sizes.ContainsKey(size) Then Sizes(size) = New XFont(FamilyName, size, Style, New XPdfFontOptions(PdfFontEncoding.Unicode))
            Return Sizes(size)
        End Function
    End Class

    Public Class Border
        Friend ReadOnly Width As Single
        Friend ReadOnly Color As PDFColor
        Friend ReadOnly Style As LineStyle

        Public Sub New(ByVal width As Single, ByVal color As PDFColor, ByVal style As LineStyle)
            Me.Width = width
            Me.Color = color
            Me.Style = style
        End Sub
    End Class

    Public Class Utilities
        ''' <summary>Hundredths of an inch to points: 100 gives 72.</summary>
        Public Shared Function ToPoints(ByVal value As Integer) As Single
            Return CSng(value * 0.72)
        End Function
    End Class

End Namespace
