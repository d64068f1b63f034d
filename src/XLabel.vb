Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter
Imports dbAutoTrack.PDFWriter.Graphics


'===============================================================================
' XLabel Class
'===============================================================================
''''<summary>This class is the text counterpart of XLine: one piece of text placed on
''''the page in the same hundredths of an inch, drawn on screen, printer or image
''''and into the PDF. An answer label is drawn only on the answer key, unless it
''''is a hint; a label tagged "hide" is left off the answer key.</summary>
<Serializable()> _
Public Class XLabel

    Implements IDisposable

#Region " Class Member Declarations "

    ''' <summary>
    ''' Shared by every label until a caller gives it its own font, so Dispose never disposes
    ''' the font: callers hand the same Font object to many labels.
    ''' </summary>
    Private Shared ReadOnly _defaultFont As System.Drawing.Font = FontUtilities.GetGenericFont(10.0F)

    Private _font As System.Drawing.Font = _defaultFont
    Private _borders As New Borders

#End Region

#Region " Properties "

    ''''<summary>This identifies the label in its LabelCollection, for example "number"
    ''''or "answer".</summary>
    <Browsable(True)> Public Property Key() As String = String.Empty
    <Browsable(True)> Public Property Text() As String = String.Empty
    ''''<summary>The text as entered, before a text case is applied to Text.</summary>
    <Browsable(True)> Public Property OriginalTextCase() As String = String.Empty
    ''''<summary>When not empty, the answer key shows this instead of Text.</summary>
    <Browsable(True)> Public Property AnswerText() As String = String.Empty
    <Browsable(True)> Public Property Tag1() As String = String.Empty
    <Browsable(True)> Public Property Left() As Single
    <Browsable(True)> Public Property Top() As Single
    <Browsable(True)> Public Property Width() As Single
    <Browsable(True)> Public Property Height() As Single
    <Browsable(True)> Public Property FontColor() As System.Drawing.Color = System.Drawing.Color.Black
    <Browsable(True)> Public Property AnswerFontColor() As System.Drawing.Color = System.Drawing.Color.Black
    <Browsable(True)> Public Property Alignment() As StringAlignment = StringAlignment.Near
    <Browsable(True)> Public Property LineAlignment() As StringAlignment = StringAlignment.Near
    ''''<summary>'<c>True</c>' wraps the text inside Width; otherwise it stays on one
    ''''line, still aligned in the label's box.</summary>
    <Browsable(True)> Public Property DrawInRectangle() As Boolean
    ''''<summary>The text belongs to the answer key.</summary>
    <Browsable(True)> Public Property Answer() As Boolean
    ''''<summary>An answer label that is also shown on the worksheet, in FontColor.</summary>
    <Browsable(True)> Public Property Hint() As Boolean
    ''''<summary>A blank label keeps its place but shows its text only on the key.</summary>
    <Browsable(True)> Public Property Blank() As Boolean
    <Browsable(True)> Public Property Horizontal() As Boolean
    <Browsable(True)> Public Property Vertical() As Boolean
    <Browsable(True)> Public Property Visible() As Boolean = True
    <Browsable(True)> Public Property BaseIndex() As Integer
    ''''<summary>The position in the LabelCollection it was last added to.</summary>
    Public Property Index() As Integer

    <Browsable(True)> Public Property Font() As System.Drawing.Font
        Get
            Return _font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            _font = Value
        End Set
    End Property

    Public ReadOnly Property Borders() As Borders
        Get
            Return _borders
        End Get
    End Property

#End Region

#Region " Public Methods "

    Public Sub New()
    End Sub

    Public Sub New(ByVal key As String)
        Me.Key = key
    End Sub

    ''' <summary>
    ''' Draws the text and borders on screen or printer, scaled by zoom and shifted by the
    ''' offsets in the same way as XLine.Draw.
    ''' </summary>
    Public Sub Draw(ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, _
    ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)

        If Not Me.Visible Then Exit Sub

        Dim layout As New RectangleF(Me.Left * zoom - leftOffset, Me.Top * zoom - topOffset, _
                                     Me.Width * zoom, Me.Height * zoom)
        Dim textColor As System.Drawing.Color
        Dim drawnText As String = TextToDraw(drawKey, textColor)

        If drawnText <> String.Empty Then
            Using zoomedFont As New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * zoom, Me.Font.Style, Me.Font.Unit), _
                  brush As New SolidBrush(textColor), _
                  format As StringFormat = CType(stringFormat.Clone, StringFormat)
                format.Alignment = Me.Alignment
                format.LineAlignment = Me.LineAlignment
                If Not Me.DrawInRectangle Then
                    format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap
                End If
                graphics.DrawString(drawnText, zoomedFont, brush, layout, format)
            End Using
        End If

        Me.Borders.Draw(graphics, zoom, layout.Left, layout.Top, layout.Width, layout.Height)

    End Sub

    ''' <summary>
    ''' Same text rules as Draw, unscaled. The PDF text box has no vertical alignment, so the
    ''' box is moved down by the LineAlignment instead; a one-line label is widened around its
    ''' Alignment so that the PDF does not wrap it.
    ''' </summary>
    Public Sub DrawPdf(ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)

        If Not Me.Visible Then Exit Sub

        Dim textColor As System.Drawing.Color
        Dim drawnText As String = TextToDraw(drawKey, textColor)

        ' Transparent text is hidden on screen; RGBColor has no alpha, so it is skipped here.
        If drawnText <> String.Empty AndAlso textColor.A <> 0 Then
            Dim pdfFont As PDFFont
            Try
                pdfFont = New PDFFont(Me.Font, True)
            Catch ex As System.Exception
                pdfFont = New PDFFont(StandardFonts.Helvetica, System.Drawing.FontStyle.Regular)
            End Try
            Dim style As New TextStyle(pdfFont, Me.Font.Size, New RGBColor(textColor.R, textColor.G, textColor.B))

            Dim boxLeft As Single = Me.Left
            Dim boxWidth As Single = Me.Width
            Dim textHeight As Single
            If Me.DrawInRectangle Then
                textHeight = StringUtilities.GetLabelHeight(Me)
            Else
                textHeight = StringUtilities.GetSingleLineStringHeight(drawnText, Me.Font)
                Dim textWidth As Single = StringUtilities.GetStringWidth(drawnText, Me.Font) * 1.1F + 2
                If textWidth > boxWidth Then
                    If Me.Alignment = StringAlignment.Center Then boxLeft -= (textWidth - boxWidth) / 2
                    If Me.Alignment = StringAlignment.Far Then boxLeft -= textWidth - boxWidth
                    boxWidth = textWidth
                End If
            End If

            Dim boxTop As Single = Me.Top
            If Me.LineAlignment = StringAlignment.Center Then boxTop += (Me.Height - textHeight) / 2
            If Me.LineAlignment = StringAlignment.Far Then boxTop += Me.Height - textHeight

            graphics.DrawTextBox( _
                        Utilities.ToPoints(boxLeft), Utilities.ToPoints(boxTop), _
                        Utilities.ToPoints(boxWidth), Utilities.ToPoints(textHeight), _
                        drawnText, style, Utilities.GetPdfTextAlignment(Me.Alignment), Nothing)
        End If

        Me.Borders.DrawPdf(graphics, Me.Left, Me.Top, Me.Width, Me.Height)

    End Sub

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        If Not writer Is Nothing Then
            writer.WriteStartElement("Label", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer.WriteEndElement()
        End If

        Return writer
    End Function

    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            objObjectIterator = navigator.SelectDescendants("Label", "Schoolhouse Technologies", True)

            objObjectIterator.MoveNext()
            XmlUtilities.ReadProperties(objObjectIterator.Current, Me, "Properties")
        End If
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Returns the text to draw and its color, or an empty string when nothing is drawn: a
    ''' blank label or an answer that is no hint on the worksheet, a "hide" label on the key.
    ''' </summary>
    Private Function TextToDraw(ByVal drawKey As Boolean, ByRef textColor As System.Drawing.Color) As String
        textColor = Me.FontColor
        If Me.Font Is Nothing OrElse (Me.Blank AndAlso Not drawKey) Then Return String.Empty
        If drawKey AndAlso Me.Tag1 = "hide" Then Return String.Empty
        If Me.Answer Then
            If drawKey Then
                textColor = Me.AnswerFontColor
                If Me.AnswerText <> String.Empty Then Return Me.AnswerText
            ElseIf Not Me.Hint Then
                Return String.Empty
            End If
        End If
        Return Me.Text
    End Function

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                If Not _borders Is Nothing Then
                    _borders.Dispose()
                End If
            End If
        End If

        Me.disposedValue = True

    End Sub

#End Region

#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class


''''<summary>This class holds the labels of a header, footer, title group, cell,
''''row or column. A label is found by its position or by its Key.</summary>
<Serializable()> _
Public Class LabelCollection
    Inherits Collection(Of XLabel)
    Implements IDisposable

#Region " Public Methods "

    ''' <summary>
    ''' Every added label takes its position as Index: callers tell labels apart by Index
    ''' (TitleGroup fields, the decoder's solution and code letters).
    ''' </summary>
    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As XLabel)
        MyBase.InsertItem(index, item)
        For i As Integer = index To Me.Count - 1
            Me.Items(i).Index = i
        Next
    End Sub

    ''' <summary>
    ''' Returns the first label whose Key equals the argument, or Nothing when none does. An
    ''' Integer argument selects the base positional indexer instead.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal key As String) As XLabel
        Get
            Dim objLabel As XLabel
            For Each objLabel In Me
                If objLabel.Key = key Then
                    Return objLabel
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public Function WriteProperties(ByVal writer As XmlTextWriter, ByVal prefix As String) As XmlTextWriter

        If Not writer Is Nothing Then
            ' ReadProperties must be given the same prefix to find this element.
            writer.WriteStartElement(prefix & ".LabelCollection", "Schoolhouse Technologies")
            Dim objLabel As XLabel
            For Each objLabel In Me
                objLabel.WriteProperties(writer)
            Next
            writer.WriteEndElement()
        End If

        Return writer
    End Function

    ''' <summary>
    ''' The navigator's own node is excluded, so pass the node of the owner that wrote the
    ''' collection. Loaded labels are appended.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator, ByVal prefix As String)

        If Not navigator Is Nothing Then
            Dim objObjectIterator As XPathNodeIterator
            objObjectIterator = navigator.SelectDescendants(prefix & ".LabelCollection", "Schoolhouse Technologies", False)

            If objObjectIterator.MoveNext() Then
                Dim objNewIterator As XPathNodeIterator
                objNewIterator = objObjectIterator.Current.SelectChildren(XPathNodeType.Element)
                Do While objNewIterator.MoveNext
                    Dim objLabel As New XLabel
                    objLabel.ReadProperties(objNewIterator.Current)
                    Me.Add(objLabel)
                Loop
            End If
        End If

    End Sub

#End Region

#Region " Private Methods "

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                Dim objLabel As XLabel
                For Each objLabel In Me
                    If Not objLabel Is Nothing Then
                        objLabel.Dispose()
                    End If
                Next
                Me.Clear()
            End If
        End If

        Me.disposedValue = True

    End Sub

#End Region

#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
