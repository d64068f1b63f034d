''' <summary>
''' Holds the three footer field texts along with the font, color and page-numbering choice used to
''' show them. Each text setter ignores null and cuts anything past 100 characters. The object owns
''' its font and releases it on Dispose.
''' </summary>
<Serializable()> _
Public Class FooterFieldProperties
    Implements IDisposable

    Private _pageNumberField As PageNumberingEnumeration
    Private _field1 As String
    Private _field2 As String
    Private _field3 As String
    Private _myFont As Font
    Private _myColor As Color

    <System.ComponentModel.Browsable(True)> _
    Public Property PageNumberField() As PageNumberingEnumeration
        Get
            Return _pageNumberField
        End Get
        Set(ByVal value As PageNumberingEnumeration)
            _pageNumberField = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property Field1() As String
        Get
            Return _field1
        End Get
        Set(ByVal value As String)
            ' Null is ignored and the old text is kept. Text longer than 100 characters keeps only
            ' its first 100, so a 150-character value stores characters 0 to 99. Field2 and Field3
            ' follow the same rule.
            If Not value Is Nothing Then
                If value.Length > 100 Then
                    _field1 = value.Substring(0, 100)
                Else
                    _field1 = value
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property Field2() As String
        Get
            Return _field2
        End Get
        Set(ByVal value As String)
            If Not value Is Nothing Then
                If value.Length > 100 Then
                    _field2 = value.Substring(0, 100)
                Else
                    _field2 = value
                End If
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property Field3() As String
        Get
            Return _field3
        End Get
        Set(ByVal value As String)
            If Not value Is Nothing Then
                If value.Length > 100 Then
                    _field3 = value.Substring(0, 100)
                Else
                    _field3 = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' FooterProperties.ApplyFontChange replaces this font and disposes the old one, while
    ''' Footer.Build makes its own copy of it.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    Public Property MyFont() As Font
        Get
            Return _myFont
        End Get
        Set(ByVal value As Font)
            _myFont = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property MyColor() As Color
        Get
            Return _myColor
        End Get
        Set(ByVal value As Color)
            _myColor = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults: centered page numbering, text in the first and third fields with the middle one
    ''' empty, a 12-point sans-serif font and black.
    ''' </summary>
    Public Sub New()
        _pageNumberField = PageNumberingEnumeration.Center
        _field1 = "Example Publisher"
        _field2 = String.Empty
        _field3 = "Vocabulary Worksheet Factory"
        _myFont = FontUtilities.GetFullStyleSansSerifFont(12.0F)
        _myColor = Drawing.Color.Black
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' The font is owned here and disposed with this object; anything still holding
                ' MyFont after Dispose holds a disposed font.
                If Not Me.MyFont Is Nothing Then
                    Me.MyFont.Dispose()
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
