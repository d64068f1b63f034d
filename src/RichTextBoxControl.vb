' Stand-in for ZallaLor.AYTRichTextBoxPrintControl.RichTextBoxControl, the maker's printable rich
' text box from a separate assembly that is not served here. Print lays the text out itself,
' character by character with each character's font, colour and offset, because the Windows
' EM_FORMATRANGE message is not available under Mono.
Imports System.Drawing.Printing

Namespace Global.ZallaLor.AYTRichTextBoxPrintControl

    Public Class RichTextBoxControl
        Inherits RichTextBox

        ' Options of the original control that the text editor's designer sets; kept as given.
        Public Property ContextMenuDefault As ContextMenu
        Public Property ContextMenuStripDefault As ContextMenuStrip
        Public Property ShowCutCopyPasteContextMenu As Boolean
        Public Property ShowCutCopyPasteContextMenuStrip As Boolean
        Public Property UnderlineYOffset As Integer
        Public Property UseAccurateBaselineOffsetMethod As Boolean
        Public Property UseUndoCompatibleTextAccess As Boolean

        Private Class Glyph
            Public Text As String
            Public Font As Font
            Public Color As Color
            Public Offset As Integer
            Public Width As Single
        End Class

        ''' <summary>
        ''' Prints the characters from charFrom (up to charTo) that fit in the page's margins,
        ''' wrapping lines after the last space that fits, and returns the index of the first
        ''' character left for the next page.
        ''' </summary>
        Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As PrintPageEventArgs) As Integer
            Dim bounds As Rectangle = e.MarginBounds
            Dim format As New StringFormat(StringFormat.GenericTypographic)
            format.FormatFlags = format.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            ' A copy is read, so the user's selection and scroll position stay as they are.
            Using copy As New RichTextBox()
                copy.Rtf = Me.Rtf
                Dim text As String = copy.Text
                Dim lastFont As Font = Me.Font
                Dim top As Single = bounds.Top
                Dim index As Integer = charFrom
                charTo = Math.Min(charTo, text.Length)
                While index < charTo
                    Dim glyphs As New List(Of Glyph)
                    Dim width As Single = 0, lastSpace As Integer = -1, nextIndex As Integer = index
                    While nextIndex < charTo AndAlso text(nextIndex) <> vbLf
                        copy.Select(nextIndex, 1)
                        Dim glyph As New Glyph With {.Text = If(text(nextIndex) = vbTab, "    ", text(nextIndex).ToString()),
                            .Font = If(copy.SelectionFont, lastFont), .Color = copy.SelectionColor, .Offset = copy.SelectionCharOffset}
                        glyph.Width = e.Graphics.MeasureString(glyph.Text, glyph.Font, PointF.Empty, format).Width
                        If width + glyph.Width > bounds.Width AndAlso glyphs.Count > 0 Then
                            If lastSpace >= 0 Then
                                nextIndex = index + lastSpace + 1
                                glyphs.RemoveRange(lastSpace + 1, glyphs.Count - lastSpace - 1)
                            End If
                            Exit While
                        End If
                        If glyph.Text = " " Then lastSpace = glyphs.Count
                        glyphs.Add(glyph)
                        lastFont = glyph.Font
                        width += glyph.Width
                        nextIndex += 1
                    End While
                    If nextIndex < charTo AndAlso text(nextIndex) = vbLf Then nextIndex += 1

                    ' The line is as high as its largest font; characters share one baseline.
                    Dim lineHeight As Single = lastFont.GetHeight(e.Graphics), lineAscent As Single = 0
                    If glyphs.Count > 0 Then lineHeight = glyphs.Max(Function(g) g.Font.GetHeight(e.Graphics))
                    For Each glyph As Glyph In glyphs
                        lineAscent = Math.Max(lineAscent, Ascent(glyph.Font, e.Graphics))
                    Next
                    If top + lineHeight > bounds.Bottom AndAlso top > bounds.Top Then Return index

                    Dim x As Single = bounds.Left
                    For Each glyph As Glyph In glyphs
                        Using brush As New SolidBrush(glyph.Color)
                            e.Graphics.DrawString(glyph.Text, glyph.Font, brush, x, top + lineAscent - Ascent(glyph.Font, e.Graphics) - glyph.Offset, format)
                        End Using
                        x += glyph.Width
                    Next
                    top += lineHeight
                    index = nextIndex
                End While
                Return index
            End Using
        End Function

        Private Shared Function Ascent(ByVal font As Font, ByVal graphics As Graphics) As Single
            Return font.GetHeight(graphics) * font.FontFamily.GetCellAscent(font.Style) / font.FontFamily.GetLineSpacing(font.Style)
        End Function

    End Class

End Namespace
