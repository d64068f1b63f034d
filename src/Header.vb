' Lays out and draws a page header of three text fields across one band. Build reads a
' HeaderProperties, creates left-, center- and right-aligned labels, fills in date markers,
' measures and positions the labels, places a rule under them and sets Height. SetPageNumber then
' rewrites the labels whose field holds the page marker, starting from the stored templates each
' time, so it can run once per page. Draw renders to a GDI+ Graphics and DrawPdf to a PDFGraphics,
' and both do nothing while the header is hidden. SetPageNumber needs Build first, since
' _templates is only created there.
Imports System.Text.RegularExpressions
Imports dbAutoTrack.PDFWriter.Graphics

Public Class Header
    Implements IDisposable

    ''' <summary>
    ''' After Build this holds exactly three labels: index 0 is left-aligned, 1 is centered and 2 is
    ''' right-aligned. SetPageNumber and _templates rely on that order.
    ''' </summary>
    Private _labels As New LabelCollection
    ''' <summary>
    ''' The rule drawn under the labels. Its width also adds to Height.
    ''' </summary>
    Private _myLine As New XLine
    Private _width As Int32
    Private _left As Int32
    Private _top As Int32
    Private _visible As Boolean
    ''' <summary>
    ''' Per-field text after date substitution but before page numbering, indexed like _labels.
    ''' Because of this, SetPageNumber always starts from text that still holds the page marker.
    ''' </summary>
    Private _templates As String()

#Region "Properties"

    ''' <summary>
    ''' Vertical space the header takes. It is 0 when hidden; otherwise it is text line height plus
    ''' rule width plus padding, set at the end of Build.
    ''' </summary>
    Private _height As Int32
    Public Property Height() As Int32
        Get
            Return _height
        End Get
        Set(ByVal value As Int32)
            _height = value
        End Set
    End Property

    Private _startPage As Int32
    Public Property StartPage() As Int32
        Get
            Return _startPage
        End Get
        Set(ByVal value As Int32)
            _startPage = value
        End Set
    End Property

    ''' <summary>
    ''' Raw field text copied from the properties before any substitution. SetPageNumber checks
    ''' these fields, not the templates, for the page marker.
    ''' </summary>
    Private _field1 As String = String.Empty
    Public Property Field1() As String
        Get
            Return _field1
        End Get
        Set(ByVal value As String)
            _field1 = value
        End Set
    End Property

    Private _field2 As String = String.Empty
    Public Property Field2() As String
        Get
            Return _field2
        End Get
        Set(ByVal value As String)
            _field2 = value
        End Set
    End Property

    Private _field3 As String = String.Empty
    Public Property Field3() As String
        Get
            Return _field3
        End Get
        Set(ByVal value As String)
            _field3 = value
        End Set
    End Property

#End Region

#Region "Constructor"

    Public Sub New()

    End Sub

#End Region

#Region "Build Header"

    ''' <summary>
    ''' Can be called again to rebuild. Labels are cleared and recreated, and every position and
    ''' height value is overwritten.
    ''' </summary>
    Public Sub Build(ByVal left As Int32, ByVal top As Int32, ByVal width As Int32, _
                ByVal myProperties As HeaderProperties)

#Region "Validation"

        If myProperties Is Nothing Then
            Throw New ArgumentNullException("myProperties")
        End If

#End Region

        _width = width
        _top = top
        _left = left

        StartPage = myProperties.StartPage
        Field1 = myProperties.Fields.Field1
        Field2 = myProperties.Fields.Field2
        Field3 = myProperties.Fields.Field3
        ' Templates start as the raw fields. They are replaced with date-substituted text further
        ' down, but only when the header is visible.
        _templates = New String() {Field1, Field2, Field3}

        _labels.Clear()
        For i As Int32 = 0 To 2

            Dim myLabel As New XLabel
            ' The labels share one rectangle and differ only in horizontal alignment, so field 1
            ' sits at the left edge, field 2 in the center and field 3 at the right.
            myLabel.LineAlignment = StringAlignment.Near

            Select Case i
                Case 0
                    myLabel.Alignment = StringAlignment.Near
                Case 1
                    myLabel.Alignment = StringAlignment.Center
                Case 2
                    myLabel.Alignment = StringAlignment.Far
            End Select

            _labels.Add(myLabel)

        Next


        ' A hidden header stops here with Height 0 and labels that have no font or text assigned.
        ' Draw and DrawPdf then skip everything.
        If myProperties.Visible = False Then
            _visible = False
            Me.Height = 0
            Return
        Else
            _visible = True
        End If

        Dim myIndex As Int32 = 0
        Dim myFont As Font
        For Each myLabel As XLabel In _labels
            ' Each label gets its own Font built from the configured name, size and style, rather
            ' than holding the properties' font object.
            myFont = New Font(myProperties.Fields.MyFont.Name, _
                              myProperties.Fields.MyFont.Size, _
                              myProperties.Fields.MyFont.Style)
            myLabel.Font = myFont
            myLabel.FontColor = myProperties.Fields.MyColor

            Select Case myIndex
                Case 0
                    myLabel.Text = Field1
                Case 1
                    myLabel.Text = Field2
                Case 2
                    myLabel.Text = Field3
            End Select

            myIndex += 1
        Next


        'replace <D> with date: 
        Dim myPattern As String = "<D>"
        ' Today's long-date form ("D") and short-date form ("d") in the current culture replace
        ' the markers. Regex.Replace is case-sensitive here, so "<D>" and "<d>" each select their
        ' own format.
        Dim myDate As String = Now.Date.ToString("D", System.Globalization.CultureInfo.CurrentCulture)
        For Each myLabel As XLabel In _labels
            myLabel.Text = Regex.Replace(myLabel.Text, myPattern, myDate)
        Next

        'replace <d> with date: 
        myPattern = "<d>"
        myDate = Now.Date.ToString("d", System.Globalization.CultureInfo.CurrentCulture)
        For Each myLabel As XLabel In _labels
            myLabel.Text = Regex.Replace(myLabel.Text, myPattern, myDate)
        Next
        ' Saves the date-substituted text as templates, so later page-number replacements keep the
        ' date.
        For i As Int32 = 0 To 2
            _templates(i) = _labels.Item(i).Text
        Next


        ' Only non-blank text counts. If every field is empty or whitespace, the text height is
        ' zero and the header shrinks to the rule plus padding.
        Dim noLabels As Boolean = True
        For Each myLabel As XLabel In _labels
            If myLabel.Text.Trim <> String.Empty Then
                noLabels = False
            End If
        Next

        Dim lineHeight As Int32

        If noLabels = False Then
            Dim label As XLabel = _labels.Item(0)
            ' Height of one line of sample text in label 0's font. All three labels get the same
            ' font settings, so one measurement serves them all.
            lineHeight = StringUtilities.GetSingleLineStringHeight("Some Text", label.Font)
        Else
            lineHeight = 0
        End If


        ' All three labels occupy the same rectangle: the full header width, one text line high.
        For Each myLabel As XLabel In _labels
            myLabel.Left = _left
            myLabel.Width = _width
            myLabel.Height = lineHeight
            myLabel.Top = _top
        Next

        _myLine.Visible = myProperties.Line.Visible
        _myLine.LineWidth = myProperties.Line.LineWidth
        _myLine.Color = myProperties.Line.MyColor
        _myLine.X1 = left
        _myLine.X2 = left + (width)
        ' The rule sits one unit below the text line. For top 50 and lineHeight 15, Y1 and Y2 are
        ' both 66, and the rule runs from left to left + width.
        _myLine.Y1 = top + (lineHeight) + 1
        _myLine.Y2 = top + (lineHeight) + 1

        ' The line width enum's value is added as a number. Example: lineHeight 15, a line width
        ' whose value is 2 and padding 10 give Height 27.
        Me.Height = lineHeight + _myLine.LineWidth
        Me.Height += myProperties.Padding

    End Sub

#End Region

#Region "SetPageNumber"

    ''' <summary>
    ''' Each field containing the exact lowercase "&lt;p&gt;" has its label text rebuilt from the
    ''' field text as Build left it after date substitution. Labels for other fields keep the text
    ''' Build gave them. myIndex starts at 0 by default.
    ''' </summary>
    Public Sub SetPageNumber(ByVal pageNumber As Int32)
        Dim myIndex As Int32
        Dim myPattern As String = "<p>"
        ' Implicit Integer-to-String conversion, so page 3 becomes "3".
        Dim myPageNumber As String = pageNumber

        For Each myLabel As XLabel In _labels
            Select Case myIndex
                Case 0
                    If Field1.Contains(myPattern) = True Then
                        ' Starts from the template, not the current label text, so each call
                        ' replaces the marker afresh. With template "- <p> -" and page 3, the
                        ' label reads "- 3 -".
                        myLabel.Text = Regex.Replace(_templates(0), myPattern, myPageNumber, RegexOptions.IgnoreCase)
                    End If
                Case 1
                    If Field2.Contains(myPattern) = True Then
                        myLabel.Text = Regex.Replace(_templates(1), myPattern, myPageNumber, RegexOptions.IgnoreCase)
                    End If
                Case 2
                    If Field3.Contains(myPattern) = True Then
                        myLabel.Text = Regex.Replace(_templates(2), myPattern, myPageNumber, RegexOptions.IgnoreCase)
                    End If
            End Select


            myIndex += 1
        Next

    End Sub

#End Region

#Region "Draw"

    Public Sub Draw(ByVal graphics As Graphics, ByVal leftOffset As Int32, _
                    ByVal topOffset As Int32, ByVal zoom As Single, _
                    ByVal stringFormat As StringFormat)

#Region "Validation"

        If graphics Is Nothing Then
            Throw New ArgumentNullException("graphics")
        End If

#End Region

        ' Hidden headers draw nothing. This also covers a header that was never built, since
        ' _visible starts False.
        If _visible = False Then Return

        For Each currentLabel As XLabel In _labels
            currentLabel.Draw(graphics, leftOffset, topOffset, zoom, False, stringFormat)
        Next

        If _myLine.Visible = True Then
            _myLine.Draw(graphics, leftOffset, topOffset, zoom, False)
        End If

    End Sub

#End Region

#Region "DrawPdf"

    ''' <summary>
    ''' Draw method passing in a PDFGraphics object.
    ''' </summary>
    ''' <param name="graphics"></param>
    Public Sub DrawPdf(ByVal graphics As PDFGraphics)

        ' Mirrors Draw for PDF output: nothing is drawn when hidden, otherwise the labels and then
        ' the rule if it is visible.
        If _visible = False Then Return

        For Each currentLabel As XLabel In _labels
            currentLabel.DrawPdf(graphics, False)
        Next

        If _myLine.Visible = True Then
            _myLine.DrawPdf(graphics, False)
        End If
    End Sub

#End Region

#Region "IDisposable Support"

    Private disposedValue As Boolean

    'IDisposable
    Protected Overloads Overridable Sub Dispose( _
            ByVal disposing As Boolean)
        ' The label collection and the rule are disposed once; later calls only set the flag
        ' again.
        If Not Me.disposedValue Then
            If disposing Then

                If _labels IsNot Nothing Then
                    _labels.Dispose()
                End If
                If _myLine IsNot Nothing Then
                    _myLine.Dispose()
                End If

            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
