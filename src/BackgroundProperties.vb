Imports System.Drawing.Drawing2D

' Class that holds properties of background
' to a page or area of page.
<Serializable()> _
Public Class BackgroundProperties
    Implements IDisposable

    ''' <summary>
    ''' Background is hidden by default.
    ''' </summary>
    Private _visible As Boolean
    Private _originalImage As Image
    Private _myBackgroundImage As Image
    ''' <summary>
    ''' Stored as given, with no range check. The default is 100.
    ''' </summary>
    Private _opacity As Integer = 100

    <System.ComponentModel.Browsable(True)> _
    Public Property Visible() As Boolean 'Determines if background should be displayed during operations.
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property OriginalImage() As Image
        Get
            Return Me._originalImage
        End Get
        Set(ByVal value As Image)
            Me._originalImage = value
        End Set
    End Property 'Image as picked by the user.

    <System.ComponentModel.Browsable(True)> _
    Public Property MyBackgroundImage() As Image
        Get
            Return Me._myBackgroundImage
        End Get
        Set(ByVal value As Image)
            Me._myBackgroundImage = value
        End Set
    End Property 'Image as scaled to size of page.

    <System.ComponentModel.Browsable(True)> _
    Public Property Opacity() As Integer
        Get
            Return Me._opacity
        End Get
        Set(ByVal value As Integer)
            Me._opacity = value
        End Set
    End Property 'Opacity of image.

    ''' <summary>
    ''' Writes under the section name PageBackground, which ReadProperties must read back under
    ''' the same name. Does nothing when writer is Nothing.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If Not writer Is Nothing Then
            XmlUtilities.WriteProperties(writer, Me, "PageBackground")
        End If
        Return writer
    End Function

    ''' <summary>
    ''' Reads the PageBackground section. Always returns True.
    ''' </summary>
    Public Function ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "PageBackground")
        Return True
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Not Me.MyBackgroundImage Is Nothing Then
                    Me.MyBackgroundImage.Dispose()
                End If
                If Not Me.OriginalImage Is Nothing Then
                    Me.OriginalImage.Dispose()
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
