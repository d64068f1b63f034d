''' <summary>
''' Holds the text, font and color settings for a header's three fields, editable in the property
''' grid and serializable. Field setters ignore Nothing, so the previous text stays, and they cut
''' longer text to its first 100 characters. The middle field defaults to a page-number marker, so a
''' new header shows the page number between dashes. Disposing releases the font this object holds.
''' </summary>
<Serializable()> _
Public Class HeaderFieldProperties
    Implements IDisposable

#Region "Class Level Variables and Properties"

    Private _pageNumberField As PageNumberingEnumeration = PageNumberingEnumeration.None
    <System.ComponentModel.Browsable(True)> _
    Public Property PageNumberField() As PageNumberingEnumeration
        Get
            Return _pageNumberField
        End Get
        Set(ByVal value As PageNumberingEnumeration)
            _pageNumberField = value
        End Set
    End Property

    Private _field1 As String = String.Empty
    <System.ComponentModel.Browsable(True)> _
    Public Property Field1() As String
        Get
            Return _field1
        End Get
        Set(ByVal value As String)
            ' Example: a 130-character value keeps its first 100 characters, while a Nothing value
            ' leaves the field unchanged rather than clearing it.
            If value Is Nothing Then Return
            If value.Length > 100 Then
                _field1 = value.Substring(0, 100)
            Else
                _field1 = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The default text holds the "&lt;p&gt;" marker that Header.SetPageNumber replaces, producing
    ''' for example "- 5 -" on page 5.
    ''' </summary>
    Private _field2 As String = "- <p> -"
    <System.ComponentModel.Browsable(True)> _
    Public Property Field2() As String
        Get
            Return _field2
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then Return
            If value.Length > 100 Then
                _field2 = value.Substring(0, 100)
            Else
                _field2 = value
            End If
        End Set
    End Property

    Private _field3 As String = String.Empty
    <System.ComponentModel.Browsable(True)> _
    Public Property Field3() As String
        Get
            Return _field3
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then Return
            If value.Length > 100 Then
                _field3 = value.Substring(0, 100)
            Else
                _field3 = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' This font is owned by this object and disposed with it. Header.Build only reads its name,
    ''' size and style.
    ''' </summary>
    Private _myFont As Font = FontUtilities.GetFullStyleSansSerifFont(10)
    <System.ComponentModel.Browsable(True)> _
    Public Property MyFont() As Font
        Get
            Return _myFont
        End Get
        Set(ByVal value As Font)
            _myFont = value
        End Set
    End Property

    Private _myColor As Color = Color.Black
    <System.ComponentModel.Browsable(True)> _
    Public Property MyColor() As Color
        Get
            Return _myColor
        End Get
        Set(ByVal value As Color)
            _myColor = value
        End Set
    End Property

#End Region


#Region "IDisposable Support"

    Private disposedValue As Boolean

    'IDisposable
    Protected Overloads Overridable Sub Dispose( _
            ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

                ' Disposes whatever font the property currently holds, including one a caller
                ' assigned. That font must not be used afterward.
                If MyFont IsNot Nothing Then
                    MyFont.Dispose()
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
