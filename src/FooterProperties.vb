''' <summary>
''' Holds the footer's settings: whether it shows, the page it starts on, the padding added to its
''' height, and the nested field and line settings. It reads and writes all three groups to XML
''' under separate section names. It owns the nested objects and disposes them with itself.
''' </summary>
<Serializable()> _
Public Class FooterProperties
    Implements IDisposable

    Private _visible As Boolean
    Private _startPage As Integer
    Private _padding As Integer

    Private _fields As FooterFieldProperties
    Private _line As FooterLineProperties

    <System.ComponentModel.Browsable(True)> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property StartPage() As Integer
        Get
            Return _startPage
        End Get
        Set(ByVal value As Integer)
            _startPage = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property Padding() As Integer
        Get
            Return _padding
        End Get
        Set(ByVal value As Integer)
            _padding = value
        End Set
    End Property

    Public Property Fields() As FooterFieldProperties
        Get
            Return _fields
        End Get
        Set(ByVal value As FooterFieldProperties)
            _fields = value
        End Set
    End Property

    Public Property Line() As FooterLineProperties
        Get
            Return _line
        End Get
        Set(ByVal value As FooterLineProperties)
            _line = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults: visible, starting on page 1, with 10 units of padding and fresh field and line
    ''' settings.
    ''' </summary>
    Public Sub New()
        _visible = True
        _startPage = 1
        _padding = 10
        _fields = New FooterFieldProperties()
        _line = New FooterLineProperties()
    End Sub

    ''' <summary>
    ''' Keeps the current size but takes the name and style from newFont, then disposes the old
    ''' font. newFont itself is not stored, so its owner still disposes it.
    ''' </summary>
    Public Sub ApplyFontChange(ByVal newFont As Font)
        Dim oldFont As Font = Me.Fields.MyFont
        Me.Fields.MyFont = New Font(newFont.Name, oldFont.Size, newFont.Style)
        oldFont.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the footer, field and line sections in that order under the names ReadProperties
    ''' reads back. A null writer writes nothing and is returned unchanged.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If Not writer Is Nothing Then
            XmlUtilities.WriteProperties(writer, Me, "Footer")
            XmlUtilities.WriteProperties(writer, Me.Fields, "Footer.Fields")
            XmlUtilities.WriteProperties(writer, Me.Line, "Footer.Line")
        End If
        Return writer
    End Function

    ''' <summary>
    ''' Always returns True; the result does not report whether any section was found.
    ''' </summary>
    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "Footer")
        XmlUtilities.ReadProperties(navigator, Me.Fields, "Footer.Fields")
        XmlUtilities.ReadProperties(navigator, Me.Line, "Footer.Line")
        Return True
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Disposing the field settings also disposes their font.
                If Not Me._fields Is Nothing Then
                    Me._fields.Dispose()
                End If
                If Not Me._line Is Nothing Then
                    Me._line.Dispose()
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
