' Positions and draws one line of formatted characters, either on a System.Drawing Graphics
' surface with zoom and scroll offsets or onto a PDF page through the PDF library's graphics
' object. Each character's x is the line's Left plus its own Left; its y is the line's Top minus
' its offset, or near the line's bottom when the offset is negative. Both paths also draw optional
' key text above the line, underlines at the bottom, overscores at the top and a right-hand margin
' rule. The PDF font lives in shared fields used by every line and is rebuilt only when a
' character's font name or style differs from the last one, falling back first to a sans-serif
' font and then to built-in Helvetica. A line is serialized as a Line element with its properties
' and character collection.
Option Explicit On
Option Strict Off

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter
Imports dbAutoTrack.PDFWriter.Graphics

<Serializable()> _
Public Class RichTextLine
    Implements IDisposable

#Region "Declarations"

    ''' <summary>
    ''' Shared by every line: the constructor sets it once, and DrawPdf replaces it whenever the
    ''' font changes, so the font cached while drawing one line carries over to the next.
    ''' </summary>
    Private Shared MyPdfFont As dbAutoTrack.PDFWriter.PDFFont
    ''' <summary>
    ''' Until DrawPdf stores a real font name, the first character compares unequal unless its font
    ''' has exactly this name, so the constructor's font is normally replaced on first use.
    ''' </summary>
    Private Shared MyCurrentFontName As String = "#NoName#"
    ''' <summary>
    ''' Stored as a Double and compared against FontStyle values converted to numbers.
    ''' </summary>
    Private Shared MyCurrentFontStyle As Double
    Private _characters As New RichTextCharacterCollection
    Private _height As Integer
    Private _top As Integer
    Private _left As Integer
    Private _width As Integer
    ''' <summary>
    ''' Disposed together with the line.
    ''' </summary>
    Private _words As New RichTextWordCollection
    Private _marginLineRight As Boolean
    Private _marginLineWidth As Integer
    ''' <summary>
    ''' Disposed together with the line, separately from Words.
    ''' </summary>
    Private _selectedWord As RichTextWord
    Private _misspelledWord As String = String.Empty
    Private disposedValue As Boolean ' To detect redundant calls

#End Region

#Region "Properties"

    Public ReadOnly Property Characters() As RichTextCharacterCollection
        Get
            Return _characters
        End Get
    End Property

    <Browsable(True)> _
    Public Property Height() As Integer
        Get
            Return _height
        End Get
        Set(ByVal Value As Integer)
            _height = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Top() As Integer
        Get
            Return _top
        End Get
        Set(ByVal Value As Integer)
            _top = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Left() As Integer
        Get
            Return _left
        End Get
        Set(ByVal Value As Integer)
            _left = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Width() As Integer
        Get
            Return _width
        End Get
        Set(ByVal Value As Integer)
            _width = Value
        End Set
    End Property

    Public ReadOnly Property Words() As RichTextWordCollection
        Get
            Return _words
        End Get
    End Property

    <Browsable(True)> _
    Public Property MarginLineRight() As Boolean
        Get
            Return _marginLineRight
        End Get
        Set(ByVal Value As Boolean)
            _marginLineRight = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property MarginLineWidth() As Integer
        Get
            Return _marginLineWidth
        End Get
        Set(ByVal Value As Integer)
            _marginLineWidth = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property SelectedWord() As RichTextWord
        Get
            Return _selectedWord
        End Get
        Set(ByVal Value As RichTextWord)
            _selectedWord = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property MisspelledWord() As String
        Get
            Return _misspelledWord
        End Get
        Set(ByVal Value As String)
            _misspelledWord = Value
        End Set
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The shared PDF font is built only while it is still Nothing, from a 9-point worksheet font;
    ''' if that throws Win32Exception, built-in Helvetica Regular is used instead.
    ''' </summary>
    Public Sub New()

        Dim myStandardFont As System.Drawing.Font = FontUtilities.GetDefaultWorksheetFont(9.0F)
        If MyPdfFont Is Nothing Then
            Try
                MyPdfFont = New dbAutoTrack.PDFWriter.PDFFont(myStandardFont, True)
            Catch ex As System.ComponentModel.Win32Exception
                MyPdfFont = New dbAutoTrack.PDFWriter.PDFFont(StandardFonts.Helvetica, System.Drawing.FontStyle.Regular)
            End Try
        End If

    End Sub

#End Region

#Region "Methods"

#Region "Draw"

    ''' <summary>
    ''' Screen coordinates are the line units times zoom, minus the offsets. Example: Left 10,
    ''' character Left 5, zoom 2, leftOffset 4 gives x1 = 26; with Top 100 and offset 3, y1 = 194 -
    ''' topOffset.
    ''' </summary>
    Public Sub Draw( _
        ByVal graphics As System.Drawing.Graphics, _
        ByVal zoom As Single, _
        ByVal leftOffset As Integer, _
        ByVal topOffset As Integer, _
        ByVal stringFormat As System.Drawing.StringFormat, _
        ByVal overScore As Boolean, _
        ByVal drawKey As Boolean, _
        ByVal keyColor As System.Drawing.Color)

        ' Sets both alignments on the caller's StringFormat, so they stay set after this call
        ' returns.
        stringFormat.LineAlignment = StringAlignment.Near
        stringFormat.Alignment = StringAlignment.Near
        Dim brush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim smallPen As New System.Drawing.Pen(System.Drawing.Color.Black)
        Dim stringFont As System.Drawing.Font = Nothing

        For Each item As RichTextCharacter In Me.Characters

            ' One scaled Font is built per character, and the previous one is disposed first so
            ' that only one is alive at a time.
            If Not stringFont Is Nothing Then
                stringFont.Dispose()
            End If
            ' The size is multiplied by zoom because the whole layout is scaled; a record with no
            ' Font throws here.
            stringFont = New Font(item.Font.Name, item.Font.Size * zoom, item.Font.Style)
            Dim x1 = ((Me.Left + item.Left) * zoom) - leftOffset
            Dim y1 As Single
            ' Negative offset: the top sits 0.8 of the font height above the line's bottom.
            ' Example: Top 100, Height 20, font height 15 gives 120 - 12 = 108 before zoom.
            If item.SelectionCharOffset < 0 Then
                y1 = ((Me.Top + Me.Height) - CSng(item.Font.Height * 0.8)) * zoom - topOffset
            Else
                y1 = ((Me.Top - item.SelectionCharOffset) * zoom) - topOffset
            End If
            Dim layoutRectangleF As New System.Drawing.RectangleF( _
                x1, _
                y1, _
                item.Width * zoom, _
                Me.Height * zoom)
            brush.Color = item.Color
            graphics.DrawString( _
                item.Text, _
                stringFont, _
                brush, _
                layoutRectangleF, _
                stringFormat)

            If drawKey AndAlso item.UpperKeyCharacter <> String.Empty Then

                ' One line height above the character, also shifted by its offset, drawn in
                ' keyColor with the same scaled font.
                Dim upperKeyY As Single = ((Me.Top - Me.Height - item.SelectionCharOffset) * zoom) - topOffset
                brush.Color = keyColor
                graphics.DrawString(item.UpperKeyCharacter, stringFont, brush, x1, upperKeyY, stringFormat)

            End If

            If item.Underlined = True Then

                Dim underlineLeft As Single = x1
                Dim underlineRight As Single = x1 + item.Width * zoom
                ' Both ends sit on the line's bottom edge, spanning the character's scaled width.
                Dim underlineY As Single = ((Me.Top + Me.Height) * zoom) - topOffset
                Dim underlineYRight As Single = ((Me.Top + Me.Height) * zoom) - topOffset
                smallPen.Color = System.Drawing.Color.Black
                graphics.DrawLine(smallPen, underlineLeft, underlineY, underlineRight, underlineYRight)

            End If

            ' Overscore only for letters, drawn along the line's Top and starting 2 pixels right
            ' of the character.
            If overScore AndAlso Char.IsLetter(item.Text) Then

                Dim underlineLeft As Single = x1 + 2.0F
                Dim underlineRight As Single = x1 + item.Width * zoom
                Dim underlineY As Single = Me.Top * zoom - topOffset
                Dim underlineYRight As Single = Me.Top * zoom - topOffset
                smallPen.Color = System.Drawing.Color.Black
                graphics.DrawLine(smallPen, underlineLeft, underlineY, underlineRight, underlineYRight)

            End If

        Next

        If Me.MarginLineRight Then

            ' The rule runs from MarginLineWidth units left of the line's right edge to that edge,
            ' along the bottom.
            Dim lineLeft = ((Me.Left + Me.Width - Me.MarginLineWidth) * zoom) - leftOffset
            Dim lineRight = ((Me.Left + Me.Width) * zoom) - leftOffset
            Dim lineY = CSng(((Me.Top + Me.Height) * zoom) - topOffset)
            Dim lineYRight = lineY
            smallPen.Color = System.Drawing.Color.Black
            graphics.DrawLine(smallPen, lineLeft, lineY, lineRight, lineYRight)

        End If

        ' The brush, the pen and the last scaled font are released here; a font from an earlier
        ' character was already disposed in the loop.
        If Not brush Is Nothing Then
            brush.Dispose()
        End If

        If Not smallPen Is Nothing Then
            smallPen.Dispose()
        End If

        If Not stringFont Is Nothing Then
            stringFont.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Draws the same layout as Draw onto a PDF page, without zoom or offsets: line units are
    ''' converted by Utilities.ToPoints. Each text box is given three times the character's Width
    ''' and three times the line's Height.
    ''' </summary>
    Public Sub DrawPdf(ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal overScore As Boolean, ByVal drawKey As Boolean, ByVal keyColor As System.Drawing.Color)

        Dim sizeFactor As Single
        Dim pdfColor As dbAutoTrack.PDFWriter.Graphics.RGBColor = Nothing

        Dim pdfLineStyle As dbAutoTrack.PDFWriter.LineStyle

        Dim keyPdfColor As New dbAutoTrack.PDFWriter.Graphics.RGBColor(keyColor.R, keyColor.G, keyColor.B)
        Dim pdfTextStyle As dbAutoTrack.PDFWriter.Graphics.TextStyle = Nothing
        Dim pdfBorder As dbAutoTrack.PDFWriter.Border = Nothing
        Dim eachFont As System.Drawing.Font = Nothing
        Dim alignment As dbAutoTrack.PDFWriter.TextAlignment

        Try
            alignment = TextAlignment.TopLeft
            pdfLineStyle = LineStyle.Solid

            For Each item As RichTextCharacter In Me.Characters

                ' Tab characters (code 9) are skipped entirely; Asc reads only the first character
                ' of Text.
                If Asc(item.Text) <> 9 Then

                    ' The shared PDF font is rebuilt when either the font name or the style
                    ' differs from the cached values; Or evaluates both comparisons.
                    If MyCurrentFontName <> item.Font.Name Or MyCurrentFontStyle <> item.Font.Style Then
                        Try
                            MyPdfFont = New dbAutoTrack.PDFWriter.PDFFont(item.Font, True)
                            MyCurrentFontName = item.Font.Name
                            MyCurrentFontStyle = item.Font.Style
                            ' The exact font was embedded, so the text is drawn at its own point
                            ' size.
                            sizeFactor = 0
                        Catch ex As System.Exception
                            Try
                                If Not eachFont Is Nothing Then
                                    eachFont.Dispose()
                                    eachFont = Nothing
                                End If
                                eachFont = FontUtilities.GetFullStyleSansSerifFont(item.Font.Size)
                                MyPdfFont = New dbAutoTrack.PDFWriter.PDFFont(eachFont, True)
                                MyCurrentFontName = eachFont.Name
                                MyCurrentFontStyle = eachFont.Style
                                If FormWorkspace.PdfFontSubstitution = String.Empty Then
                                    FormWorkspace.PdfFontSubstitution = item.Font.Name
                                End If
                                ' The point size is reduced by 0.75, so 12 becomes 11.25.
                                sizeFactor = 0.75 'Reduce font size
                            Catch innerEx As System.Exception
                                MyPdfFont = New dbAutoTrack.PDFWriter.PDFFont(StandardFonts.Helvetica, System.Drawing.FontStyle.Regular)
                                MyCurrentFontName = "Helvetica"
                                MyCurrentFontStyle = System.Drawing.FontStyle.Regular
                                If FormWorkspace.PdfFontSubstitution = String.Empty Then
                                    FormWorkspace.PdfFontSubstitution = item.Font.Name
                                End If
                                sizeFactor = 0.75
                            End Try
                        End Try
                    End If

                    pdfColor = New dbAutoTrack.PDFWriter.Graphics.RGBColor(item.Color.R, item.Color.G, item.Color.B)
                    ' The text style combines the cached font, the record's size minus sizeFactor,
                    ' and the record's color converted to RGB.
                    pdfTextStyle = New dbAutoTrack.PDFWriter.Graphics.TextStyle(MyPdfFont, item.Font.Size - sizeFactor, pdfColor)

                    Dim x1 = Me.Left + item.Left

                    Dim yTop As Integer

                    If item.SelectionCharOffset < 0 Then
                        ' Same rule as in Draw, rounded to an Integer with CInt.
                        yTop = CInt(Me.Top + Me.Height - (item.Font.Height * 0.8))
                    Else
                        yTop = CInt(Me.Top - item.SelectionCharOffset)
                    End If

                    ' Measures only when Width is zero and stores the result on the record. Spaces
                    ' and other blank text use the width of "T"; anything else uses its own width,
                    ' each times 1.03 and rounded with CInt, so a measured 20 becomes 21.
                    If item.Width = 0 Then

                        If Asc(item.Text) = 9 Then
                            item.Width = CInt((StringUtilities.GetStringWidthExactSize("T", item.Font).Width * 1.03)) * 6
                        ElseIf Asc(item.Text) = 32 Then
                            item.Width = CInt((StringUtilities.GetStringWidthExactSize("T", item.Font).Width * 1.03))
                        ElseIf item.Text.Trim = String.Empty Then
                            item.Width = CInt((StringUtilities.GetStringWidthExactSize("T", item.Font).Width * 1.03))
                        Else
                            item.Width = CInt((StringUtilities.GetStringWidthExactSize(item.Text, item.Font).Width * 1.03))
                        End If

                    End If

                    graphics.DrawTextBox( _
                        Utilities.ToPoints(x1), _
                        Utilities.ToPoints(yTop), _
                        Utilities.ToPoints(item.Width * 3), _
                        Utilities.ToPoints(Me.Height * 3), _
                        item.Text, _
                        pdfTextStyle, _
                        alignment, _
                        pdfBorder)

                    If drawKey AndAlso item.UpperKeyCharacter <> String.Empty Then

                        Dim upperKeyY As Integer = CInt(Me.Top - Me.Height - item.SelectionCharOffset)
                        ' Key text uses the full point size, without sizeFactor, and keyColor.
                        pdfTextStyle = New dbAutoTrack.PDFWriter.Graphics.TextStyle(MyPdfFont, item.Font.Size, keyPdfColor)
                        graphics.DrawTextBox( _
                            Utilities.ToPoints(x1), _
                            Utilities.ToPoints(upperKeyY), _
                            Utilities.ToPoints(item.Width * 3), _
                            Utilities.ToPoints(Me.Height * 3), _
                            item.UpperKeyCharacter, _
                            pdfTextStyle, _
                            alignment, _
                            pdfBorder)

                    End If

                    ' A solid line one unit wide along the line's bottom, as wide as the
                    ' character.
                    If item.Underlined = True Then

                        Dim x2 As Integer = x1
                        Dim x3 As Integer = x1 + item.Width
                        Dim y1 As Integer = Me.Top + Me.Height
                        Dim y2 As Integer = Me.Top + Me.Height
                        pdfColor = PDFColor.Black
                        graphics.DrawLine(Utilities.ToPoints(x2), Utilities.ToPoints(y1), Utilities.ToPoints(x3), Utilities.ToPoints(y2), _
                                          1, pdfLineStyle, pdfColor)

                    End If

                    ' Overscore only for letters: it starts 2 units right of the character and
                    ' runs along the line's Top.
                    If overScore AndAlso Char.IsLetter(item.Text) Then

                        Dim x2 As Integer = x1 + 2
                        Dim x3 As Integer = x1 + item.Width
                        Dim y1 As Integer = Me.Top
                        Dim y2 As Integer = Me.Top
                        pdfColor = PDFColor.Black
                        graphics.DrawLine(Utilities.ToPoints(x2), Utilities.ToPoints(y1), Utilities.ToPoints(x3), Utilities.ToPoints(y2), _
                                          1, pdfLineStyle, pdfColor)

                    End If

                End If

            Next

            ' Same margin rule as Draw, in unscaled units.
            If Me.MarginLineRight Then

                Dim x1 As Integer = Me.Left + Me.Width - Me.MarginLineWidth
                Dim x2 As Integer = Me.Left + Me.Width
                Dim y As Integer = Me.Top + Me.Height
                Dim y2 As Integer = y
                pdfColor = PDFColor.Black
                graphics.DrawLine(Utilities.ToPoints(x1), Utilities.ToPoints(y), Utilities.ToPoints(x2), Utilities.ToPoints(y2), _
                                          1, pdfLineStyle, pdfColor)

            End If

        Finally

            ' Runs even when drawing throws. Only the fallback System.Drawing font created in this
            ' call is disposed; the PDF objects are just released.
            If Not pdfColor Is Nothing Then
                pdfColor = Nothing
            End If

            If Not pdfBorder Is Nothing Then
                pdfBorder = Nothing
            End If

            If Not pdfTextStyle Is Nothing Then
                pdfTextStyle = Nothing
            End If

            If Not eachFont Is Nothing Then
                eachFont.Dispose()
            End If

        End Try

    End Sub

#End Region

#Region "XML"

    ''' <summary>
    ''' Writes a Line element with a Properties child from XmlUtilities, followed by the
    ''' CharacterCollection element; Words and SelectedWord are not written.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        If Not writer Is Nothing Then

            '<Line>
            writer.WriteStartElement("Line", "ValriTec")

            '<Properties>
            '</Properties>
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            '<Characters>
            writer = Characters.WriteProperties(writer)

            '</Line>
            writer.WriteEndElement()

        End If

        Return writer

    End Function

    ''' <summary>
    ''' Reads the first Line element found, the navigator's own node included, then appends its
    ''' characters to the existing collection; Words is left unchanged.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator)

        If Not navigator Is Nothing Then

            '<Line>
            Dim iterator As XPathNodeIterator = _
                navigator.SelectDescendants("Line", "ValriTec", True)
            iterator.MoveNext()

            '<Properties>
            Dim node As XPathNavigator = iterator.Current
            XmlUtilities.ReadProperties(node, Me, "Properties")

            '<Characters>
            Characters.ReadProperties(node)

        End If

    End Sub

#End Region

#End Region

#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Releases the characters, the words and the selected word on the first call only; later
        ' calls just set the flag again.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _characters Is Nothing Then
                    _characters.Dispose()
                End If
                If Not _words Is Nothing Then
                    _words.Dispose()
                End If
                If Not _selectedWord Is Nothing Then
                    _selectedWord.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
