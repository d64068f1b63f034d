' Stand-in for the dbAutoTrack.PDFWriter.Graphics namespace: only the members the program calls.
' PDFGraphics records each drawing call and replays it on a PDFsharp XGraphics when the document
' is generated. All numbers are points; y grows downwards from the top of the page.
Imports System.IO
Imports PdfSharp.Drawing

Namespace dbAutoTrack.PDFWriter.Graphics

    Public Enum GraphicsMode
        Stroke
        Fill
    End Enum

    Public Class PDFColor
        Friend ReadOnly Color As XColor

        Friend Sub New(ByVal color As XColor)
            Me.Color = color
        End Sub

        Public Shared ReadOnly Property Black As RGBColor = New RGBColor(0, 0, 0)
        Public Shared ReadOnly Property DimGray As RGBColor = New RGBColor(105, 105, 105)
        Public Shared ReadOnly Property Transparent As RGBColor = New RGBColor(XColor.FromArgb(0, 255, 255, 255))
    End Class

    Public Class RGBColor
        Inherits PDFColor

        Public Sub New(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer)
            MyBase.New(XColor.FromArgb(red, green, blue))
        End Sub

        Friend Sub New(ByVal color As XColor)
            MyBase.New(color)
        End Sub
    End Class

    Public Class TextStyle
        Friend ReadOnly Font As PDFFont
        Friend ReadOnly Size As Single
        Friend ReadOnly Color As PDFColor

        Public Sub New(ByVal font As PDFFont, ByVal size As Single, ByVal color As PDFColor)
            Me.Font = font
            Me.Size = size
            Me.Color = color
        End Sub
    End Class

    Public Class PDFGraphics
        Private ReadOnly Drawing As New List(Of Action(Of XGraphics))

        Friend Sub Replay(ByVal gfx As XGraphics)
            For Each d As Action(Of XGraphics) In Drawing
                d(gfx)
            Next
        End Sub

        Private Shared Function MakePen(ByVal width As Single, ByVal style As LineStyle, ByVal color As PDFColor) As XPen
            If color Is Nothing OrElse color.Color.A = 0 Then Return Nothing
            Dim pen As New XPen(color.Color, width)
            If style = LineStyle.Dash_1_Pen Then pen.DashStyle = XDashStyle.Dash
            If style = LineStyle.Dash_2_Pen Then pen.DashStyle = XDashStyle.Dot
            Return pen
        End Function

        Private Shared Function MakeBrush(ByVal color As PDFColor) As XBrush
            If color Is Nothing OrElse color.Color.A = 0 Then Return Nothing
            Return New XSolidBrush(color.Color)
        End Function

        Public Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single,
                            ByVal width As Single, ByVal style As LineStyle, ByVal color As PDFColor)
            Dim pen As XPen = MakePen(width, style, color)
            If pen IsNot Nothing Then Drawing.Add(Sub(g) g.DrawLine(pen, x1, y1, x2, y2))
        End Sub

        Public Sub DrawBezier(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single,
                              ByVal x3 As Single, ByVal y3 As Single, ByVal x4 As Single, ByVal y4 As Single,
                              ByVal width As Single, ByVal style As LineStyle, ByVal strokeColor As PDFColor,
                              ByVal fillColor As PDFColor, ByVal mode As GraphicsMode)
            Dim path As New XGraphicsPath()
            path.AddBezier(x1, y1, x2, y2, x3, y3, x4, y4)
            AddPath(path, width, style, strokeColor, fillColor, mode)
        End Sub

        Public Sub DrawRectangle(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single,
                                 ByVal borderWidth As Single, ByVal style As LineStyle, ByVal strokeColor As PDFColor,
                                 ByVal fillColor As PDFColor, ByVal mode As GraphicsMode)
            Dim path As New XGraphicsPath()
            path.AddRectangle(x, y, width, height)
            AddPath(path, borderWidth, style, strokeColor, fillColor, mode)
        End Sub

        Private Sub AddPath(ByVal path As XGraphicsPath, ByVal width As Single, ByVal style As LineStyle,
                            ByVal strokeColor As PDFColor, ByVal fillColor As PDFColor, ByVal mode As GraphicsMode)
            If mode = GraphicsMode.Fill Then
                Dim brush As XBrush = MakeBrush(fillColor)
                If brush IsNot Nothing Then Drawing.Add(Sub(g) g.DrawPath(brush, path))
            Else
                Dim pen As XPen = MakePen(width, style, strokeColor)
                If pen IsNot Nothing Then Drawing.Add(Sub(g) g.DrawPath(pen, path))
            End If
        End Sub

        ''' <summary>
        ''' Draws the text from the top of the box, wrapped at spaces to the box width, each line
        ''' placed by the alignment (TopLeft as Left). Line breaks in the text start new lines.
        ''' The border, when given, is stroked around the box.
        ''' </summary>
        Public Sub DrawTextBox(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single,
                               ByVal text As String, ByVal style As TextStyle, ByVal align As TextAlignment, ByVal border As Border)
            Dim brush As XBrush = MakeBrush(style.Color)
            If brush IsNot Nothing AndAlso Not String.IsNullOrEmpty(text) Then
                Dim font As XFont = style.Font.GetXFont(style.Size)
                Drawing.Add(
                    Sub(g)
                        Dim top As Double = y
                        For Each line As String In WrapLines(g, text, font, width)
                            If line <> String.Empty Then
                                Dim left As Double = x
                                Dim lineWidth As Double = g.MeasureString(line, font).Width
                                If align = TextAlignment.Center Then left += (width - lineWidth) / 2
                                If align = TextAlignment.Right Then left += width - lineWidth
                                g.DrawString(line, font, brush, left, top, XStringFormats.TopLeft)
                            End If
                            top += font.GetHeight()
                        Next
                    End Sub)
            End If
            If border IsNot Nothing Then DrawRectangle(x, y, width, height, border.Width, border.Style, border.Color, border.Color, GraphicsMode.Stroke)
        End Sub

        Private Shared Function WrapLines(ByVal g As XGraphics, ByVal text As String, ByVal font As XFont, ByVal width As Double) As List(Of String)
            Dim lines As New List(Of String)
            For Each paragraph As String In text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(CChar(vbLf))
                Dim line As String = String.Empty
                For Each word As String In paragraph.Split(" "c)
                    Dim candidate As String = If(line = String.Empty, word, line & " " & word)
                    If line <> String.Empty AndAlso g.MeasureString(candidate, font).Width > width Then
                        lines.Add(line)
                        line = word
                    Else
                        line = candidate
                    End If
                Next
                lines.Add(If(paragraph.Trim = String.Empty, paragraph, line))
            Next
            Return lines
        End Function

        ''' <summary>Draws a picture stretched into the box.</summary>
        Public Sub DrawImage(ByVal image As System.Drawing.Image, ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
            Dim data As New MemoryStream()
            image.Save(data, System.Drawing.Imaging.ImageFormat.Png)
            data.Position = 0
            Dim picture As XImage = XImage.FromStream(data)
            Drawing.Add(Sub(g) g.DrawImage(picture, x, y, width, height))
        End Sub

    End Class

End Namespace
