' Holds page settings: paper name and source, paper size, orientation and four margins. The
' defaults describe a portrait 8.5 by 11 inch sheet measured in hundredths of an inch. The object
' is saved and restored by passing it, with the name "PageSettings", to
' XmlUtilities.WriteProperties and XmlUtilities.ReadProperties. Every public property is marked
' Browsable(True).
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath

Public Class MyPageSettings

    ''' <summary>
    ''' The string fields start as String.Empty rather than Nothing, so PaperName and PaperSource
    ''' return empty text until they are set or read.
    ''' </summary>
    Private _paperName As String = String.Empty
    <Browsable(True)>
    Public Property PaperName As String
        Get
            Return _paperName
        End Get
        Set(value As String)
            _paperName = value
        End Set
    End Property
    Private _paperWidth As Integer = 850  ' 8.5 inches * 100 units per inch
    <Browsable(True)>
    Public Property PaperWidth As Integer
        Get
            Return _paperWidth
        End Get
        Set(value As Integer)
            _paperWidth = value
        End Set
    End Property
    Private _paperHeight As Integer = 1100 ' 11.0 inches * 100 units per inch
    <Browsable(True)>
    Public Property PaperHeight As Integer
        Get
            Return _paperHeight
        End Get
        Set(value As Integer)
            _paperHeight = value
        End Set
    End Property
    Private _paperSource As String = String.Empty
    <Browsable(True)>
    Public Property PaperSource As String
        Get
            Return _paperSource
        End Get
        Set(value As String)
            _paperSource = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to False. Nothing in this class swaps PaperWidth and PaperHeight when this property
    ''' changes.
    ''' </summary>
    Private _landscape As Boolean
    <Browsable(True)>
    Public Property Landscape As Boolean
        Get
            Return _landscape
        End Get
        Set(value As Boolean)
            _landscape = value
        End Set
    End Property
    Private _marginLeft As Integer = 50
    <Browsable(True)>
    Public Property MarginLeft As Integer
        Get
            Return _marginLeft
        End Get
        Set(value As Integer)
            _marginLeft = value
        End Set
    End Property
    Private _marginTop As Integer = 50
    <Browsable(True)>
    Public Property MarginTop As Integer
        Get
            Return _marginTop
        End Get
        Set(value As Integer)
            _marginTop = value
        End Set
    End Property
    Private _marginBottom As Integer = 50
    <Browsable(True)>
    Public Property MarginBottom As Integer
        Get
            Return _marginBottom
        End Get
        Set(value As Integer)
            _marginBottom = value
        End Set
    End Property
    Private _marginRight As Integer = 50
    <Browsable(True)>
    Public Property MarginRight As Integer
        Get
            Return _marginRight
        End Get
        Set(value As Integer)
            _marginRight = value
        End Set
    End Property

    ''' <summary>
    ''' When a writer is given, this returns whatever XmlUtilities.WriteProperties returns, so
    ''' callers should continue with the returned writer. A Nothing writer is returned unchanged and
    ''' nothing is written.
    ''' </summary>
    Public Function WriteProperties(writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer = XmlUtilities.WriteProperties(writer, Me, "PageSettings")
        End If
        Return writer
    End Function
    ''' <summary>
    ''' A Nothing navigator is ignored, so every property keeps its current value, such as the 850
    ''' by 1100 defaults on a new object.
    ''' </summary>
    Public Sub ReadProperties(navigator As XPathNavigator)
        If navigator IsNot Nothing Then
            XmlUtilities.ReadProperties(navigator, Me, "PageSettings")
        End If
    End Sub
End Class
