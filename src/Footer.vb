' Builds and draws a page footer of three text fields, aligned left, center and right along the
' bottom edge, with a separator line above them. Build copies settings from a FooterProperties,
' fills in date tokens once and measures the footer's Height. SetPageNumber then fills in the
' page-number token for each page before Draw or DrawPdf. The date-filled texts are kept in
' _fieldText so each page's substitution starts from the same template.
Imports System.Drawing
Imports System.Text.RegularExpressions

Public Class Footer
    Implements IDisposable

    ''' <summary>
    ''' After Build this holds three labels, aligned left, center and right by index; SetPageNumber
    ''' matches them to the fields by that index.
    ''' </summary>
    Private _labels As LabelCollection
    Private _myLine As XLine

    Private _visible As Boolean
    Private _height As Integer
    Private _startPage As Integer

    Private _field1 As String, _field2 As String, _field3 As String
    ''' <summary>
    ''' Field texts after date substitution but before page numbers. SetPageNumber works from these,
    ''' so one page's number never carries over to the next.
    ''' </summary>
    Private _fieldText() As String

    Public Property Height() As Integer
        Get
            Return _height
        End Get
        Set(ByVal value As Integer)
            _height = value
        End Set
    End Property

    Public Property StartPage() As Integer
        Get
            Return _startPage
        End Get
        Set(ByVal value As Integer)
            _startPage = value
        End Set
    End Property

    Public Property Field1() As String
        Get
            Return _field1
        End Get
        Set(ByVal value As String)
            _field1 = value
        End Set
    End Property

    Public Property Field2() As String
        Get
            Return _field2
        End Get
        Set(ByVal value As String)
            _field2 = value
        End Set
    End Property

    Public Property Field3() As String
        Get
            Return _field3
        End Get
        Set(ByVal value As String)
            _field3 = value
        End Set
    End Property

    Public Sub New()
        _labels = New LabelCollection()
        _myLine = New XLine()
        _field1 = String.Empty
        _field2 = String.Empty
        _field3 = String.Empty
    End Sub

    ''' <summary>
    ''' Lays out the footer with its bottom edge at bottom and throws when myProperties is null.
    ''' When the footer is hidden, the three labels are still recreated but get no text or font, and
    ''' Height keeps whatever value it had before.
    ''' </summary>
    Public Sub Build(ByVal left As Integer, ByVal bottom As Integer, ByVal width As Integer, ByVal myProperties As FooterProperties)
        If myProperties Is Nothing Then
            Throw New ArgumentNullException("myProperties")
        End If

        StartPage = myProperties.StartPage
        Field1 = myProperties.Fields.Field1
        Field2 = myProperties.Fields.Field2
        Field3 = myProperties.Fields.Field3
        _fieldText = New String() {Field1, Field2, Field3}

        _labels.Clear()

        Dim tmpLabel As XLabel
        Dim i As Integer

        For i = 0 To 2
            tmpLabel = New XLabel()
            ' Far line alignment keeps the text against the bottom of each label.
            tmpLabel.LineAlignment = StringAlignment.Far
            Select Case i
                Case 0
                    tmpLabel.Alignment = StringAlignment.Near
                Case 1
                    tmpLabel.Alignment = StringAlignment.Center
                Case 2
                    tmpLabel.Alignment = StringAlignment.Far
            End Select
            _labels.Add(tmpLabel)
        Next

        If Not myProperties.Visible Then
            _visible = False
            Exit Sub
        End If

        _visible = True

        i = 0

        For Each tmpLabel In _labels
            ' Each label gets its own Font built from the configured one, so disposing or
            ' replacing the properties' font does not affect it.
            tmpLabel.Font = New Font(myProperties.Fields.MyFont.Name, myProperties.Fields.MyFont.Size, myProperties.Fields.MyFont.Style)
            tmpLabel.FontColor = myProperties.Fields.MyColor
            Select Case i
                Case 0
                    tmpLabel.Text = myProperties.Fields.Field1
                Case 1
                    tmpLabel.Text = myProperties.Fields.Field2
                Case 2
                    tmpLabel.Text = myProperties.Fields.Field3
            End Select
            i += 1
        Next

        ' Date tokens are case-sensitive: <D> becomes the long date and <d> the short date, both
        ' in the current culture and resolved once per Build.
        Dim pattern As String = "<D>"
        Dim dateString As String
        dateString = Now.Date.ToString("D", System.Globalization.CultureInfo.CurrentCulture)

        For Each tmpLabel In _labels
            tmpLabel.Text = Regex.Replace(tmpLabel.Text, pattern, dateString, RegexOptions.None)
        Next

        pattern = "<d>"
        dateString = Now.Date.ToString("d", System.Globalization.CultureInfo.CurrentCulture)

        For Each tmpLabel In _labels
            tmpLabel.Text = Regex.Replace(tmpLabel.Text, pattern, dateString, RegexOptions.None)
        Next

        i = 0
        For Each tmpLabel In _labels
            _fieldText(i) = tmpLabel.Text
            i += 1
        Next


        Dim hasText As Boolean

        ' Any field with non-blank text gives the row one line's height, measured with the first
        ' label's font. If all three fields are blank, the row is 0 high and only the line and
        ' padding remain.
        For Each tmpLabel In _labels
            If tmpLabel.Text.Trim() <> String.Empty Then
                hasText = True
            End If
        Next

        Dim rowHeight As Integer

        If hasText Then
            rowHeight = StringUtilities.GetSingleLineStringHeight("A", _labels.Item(0).Font)
        Else
            rowHeight = 0
        End If

        ' All three labels span the full width and overlap; only their alignment separates them.
        For Each tmpLabel In _labels
            tmpLabel.Left = left
            tmpLabel.Width = width
            tmpLabel.Height = rowHeight
            tmpLabel.Top = bottom - tmpLabel.Height
        Next

        _myLine.Visible = myProperties.Line.Visible
        _myLine.LineWidth = myProperties.Line.LineWidth
        _myLine.Color = myProperties.Line.MyColor
        _myLine.X1 = left
        _myLine.X2 = left + width
        ' The line sits just above the text row. It is positioned, and its width is counted in
        ' Height, even when the line itself is not visible.
        _myLine.Y1 = bottom - rowHeight - _myLine.LineWidth
        _myLine.Y2 = bottom - rowHeight - _myLine.LineWidth

        ' For example, a row 18 high, a line width of 1 and Padding 10 give a Height of 29.
        Height = rowHeight + _myLine.LineWidth + myProperties.Padding

    End Sub

    ''' <summary>
    ''' Replaces &lt;p&gt; with pageNumber in each field that contained it. The check uses
    ''' case-sensitive Contains on the raw field while the replacement ignores case, so a lone
    ''' &lt;P&gt; is left as it is. Fields without &lt;p&gt; keep their current text.
    ''' </summary>
    Public Sub SetPageNumber(ByVal pageNumber As Integer)
        Dim pattern As String, replacement As String
        Dim tmpLabel As XLabel
        Dim i As Integer

        pattern = "<p>"
        replacement = CStr(pageNumber)

        For Each tmpLabel In _labels
            Select Case i
                Case 0
                    If Field1.Contains(pattern) Then
                        tmpLabel.Text = Regex.Replace(_fieldText(0), pattern, replacement, RegexOptions.IgnoreCase)
                    End If
                Case 1
                    If Field2.Contains(pattern) Then
                        tmpLabel.Text = Regex.Replace(_fieldText(1), pattern, replacement, RegexOptions.IgnoreCase)
                    End If
                Case 2
                    If Field3.Contains(pattern) Then
                        tmpLabel.Text = Regex.Replace(_fieldText(2), pattern, replacement, RegexOptions.IgnoreCase)
                    End If
            End Select
            i += 1
        Next
    End Sub

    ''' <summary>
    ''' Throws on null graphics and draws nothing when Build found the footer hidden. Labels are
    ''' drawn before the line.
    ''' </summary>
    Public Sub Draw(ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal stringFormat As StringFormat)
        If graphics Is Nothing Then
            Throw New ArgumentNullException("graphics")
        End If

        If Not _visible Then
            Exit Sub
        End If

        Dim tmpLabel As XLabel

        For Each tmpLabel In _labels
            tmpLabel.Draw(graphics, leftOffset, topOffset, zoom, False, stringFormat)
        Next

        If _myLine.Visible Then
            _myLine.Draw(graphics, leftOffset, topOffset, zoom, False)
        End If
    End Sub

    Public Sub DrawPdf(ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics)
        If Not _visible Then
            Exit Sub
        End If

        Dim tmpLabel As XLabel

        For Each tmpLabel In _labels
            tmpLabel.DrawPdf(graphics, False)
        Next

        If _myLine.Visible Then
            _myLine.DrawPdf(graphics, False)
        End If
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Not _labels Is Nothing Then
                    _labels.Dispose()
                End If
                If Not _myLine Is Nothing Then
                    _myLine.Dispose()
                End If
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
