' Groups every header setting: visibility, first page, padding, the field settings and the line
' settings, and loads and saves them as XML. Writing and reading use the same three name prefixes
' in the same order, so saved settings read back into matching properties. Header.Build reads from
' this object, and ApplyFontChange and Dispose manage the field font it owns.
Imports System.Xml
Imports System.Xml.XPath

<Serializable()> _
Public Class HeaderProperties
    Implements IDisposable

#Region "Class Level Variables and Properties"

    Private _visible As Boolean = True
    <System.ComponentModel.Browsable(True)> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 2. Build copies it into Header.StartPage.
    ''' </summary>
    Private _startPage As Int32 = 2
    <System.ComponentModel.Browsable(True)> _
    Public Property StartPage() As Int32
        Get
            Return _startPage
        End Get
        Set(ByVal value As Int32)
            _startPage = value
        End Set
    End Property

    ''' <summary>
    ''' Added below the rule when Build computes Header.Height.
    ''' </summary>
    Private _padding As Int32 = 10
    <System.ComponentModel.Browsable(True)> _
    Public Property Padding() As Int32
        Get
            Return _padding
        End Get
        Set(ByVal value As Int32)
            _padding = value
        End Set
    End Property

    Private _fields As New HeaderFieldProperties()
    Public Property Fields() As HeaderFieldProperties
        Get
            Return _fields
        End Get
        Set(ByVal value As HeaderFieldProperties)
            _fields = value
        End Set
    End Property

    Private _line As New HeaderLineProperties
    Public Property Line() As HeaderLineProperties
        Get
            Return _line
        End Get
        Set(ByVal value As HeaderLineProperties)
            _line = value
        End Set
    End Property

#End Region

#Region "Load and Save Options"

    ''' <summary>
    ''' Takes the family and style from newFont but keeps the current size. For example, a 10-point
    ''' font combined with a 14-point bold serif font gives a 10-point bold serif. The old font is
    ''' disposed after the replacement, while newFont stays the caller's to dispose.
    ''' </summary>
    Public Sub ApplyFontChange(ByVal newFont As Font)
        Dim oldFont As Font = Me.Fields.MyFont
        Me.Fields.MyFont = New Font(newFont.Name, oldFont.Size, _
                                    newFont.Style)
        oldFont.Dispose()
    End Sub

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        ' With no writer, nothing is written and Nothing is returned.
        If writer IsNot Nothing Then
            'Primary Properties:
            XmlUtilities.WriteProperties(writer, Me, "Header")
            XmlUtilities.WriteProperties(writer, Me.Fields, "Header.Fields")
            XmlUtilities.WriteProperties(writer, Me.Line, "Header.Line")
        End If

        Return writer
    End Function

    Public Function ReadProperties(ByVal navigator As XPathNavigator) As Boolean
        ' Reads the prefixes in the same order WriteProperties writes them. The result is always
        ' True.
        XmlUtilities.ReadProperties(navigator, Me, "Header")
        XmlUtilities.ReadProperties(navigator, Me.Fields, "Header.Fields")
        XmlUtilities.ReadProperties(navigator, Me.Line, "Header.Line")
        Return True
    End Function

#End Region

#Region "IDisposable Support"

    Private disposedValue As Boolean

    'IDisposable
    Protected Overloads Overridable Sub Dispose( _
            ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

                ' Child settings are disposed with their parent, which also frees the field font.
                If _fields IsNot Nothing Then
                    _fields.Dispose()
                End If
                If _line IsNot Nothing Then
                    _line.Dispose()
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
