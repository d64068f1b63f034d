' Holds one character of formatted text: its text, font, color and baseline offset, plus a
' horizontal position and width within its line and flags for underline, text drawn above the
' character and emphasis. RichText creates and edits these records, RichTextLine draws them, and
' the collection writes each one as a Character element. The record owns its Font: Dispose
' disposes it, so any other object holding the same Font instance loses it too.
Option Explicit On
Option Strict Off

Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath

<Serializable()> _
Public Class RichTextCharacter
    Implements IDisposable

#Region "Declarations"

    ''' <summary>
    ''' Expected to hold a single character, because RichText matches records to text positions by
    ''' index. RichTextLine.DrawPdf applies Asc to this value, which raises an error for an empty
    ''' string.
    ''' </summary>
    Private _text As String
    ''' <summary>
    ''' Read by the drawing code: a negative value places the glyph near the bottom of the line,
    ''' while zero or a positive value raises it that many units above the line's Top.
    ''' </summary>
    Private _selectionCharOffset As Integer
    ''' <summary>
    ''' Owned by this record and disposed with it; RichText always assigns clones here.
    ''' </summary>
    Private _font As System.Drawing.Font
    Private _color As System.Drawing.Color
    ''' <summary>
    ''' Offset from the owning line's Left, not an absolute position.
    ''' </summary>
    Private _left As Integer
    ''' <summary>
    ''' Zero means not yet measured: RichTextLine.DrawPdf then measures the character and stores the
    ''' result here, so later draws reuse it.
    ''' </summary>
    Private _width As Integer
    Private _underlined As Boolean
    Private _keyCharacter As Boolean
    ''' <summary>
    ''' Empty means nothing is drawn; otherwise, when key drawing is requested, this text is drawn
    ''' one line height above the character.
    ''' </summary>
    Private _upperKeyCharacter As String = String.Empty
    Private _lineCharacterIndex As Integer
    Private _emphasis As Boolean
    Private disposedValue As Boolean ' To detect redundant calls

#End Region

#Region "Properties"

    <Browsable(True)> _
    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal Value As String)
            _text = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property SelectionCharOffset() As Integer
        Get
            Return _selectionCharOffset
        End Get
        Set(ByVal Value As Integer)
            _selectionCharOffset = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Font() As System.Drawing.Font
        Get
            Return _font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            _font = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Color() As System.Drawing.Color
        Get
            Return _color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _color = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Left() As Integer
        Get
            Return _left
        End Get
        Set(ByVal Value As Integer)
            _left = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Width() As Integer
        Get
            Return _width
        End Get
        Set(ByVal Value As Integer)
            _width = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Underlined() As Boolean
        Get
            Return _underlined
        End Get
        Set(ByVal Value As Boolean)
            _underlined = Value
        End Set
    End Property

    Public Property KeyCharacter() As Boolean
        Get
            Return _keyCharacter
        End Get
        Set(ByVal Value As Boolean)
            _keyCharacter = Value
        End Set
    End Property

    Public Property UpperKeyCharacter() As String
        Get
            Return _upperKeyCharacter
        End Get
        Set(ByVal Value As String)
            _upperKeyCharacter = Value
        End Set
    End Property

    Public Property LineCharacterIndex() As Integer
        Get
            Return _lineCharacterIndex
        End Get
        Set(ByVal Value As Integer)
            _lineCharacterIndex = Value
        End Set
    End Property

    Public Property Emphasis() As Boolean
        Get
            Return _emphasis
        End Get
        Set(ByVal Value As Boolean)
            _emphasis = Value
        End Set
    End Property

#End Region

#Region "Methods"

#Region "XML"

    ''' <summary>
    ''' Writes one Character element in the fixed namespace with a Properties child produced by
    ''' XmlUtilities, and returns the same writer. A Nothing writer is returned unchanged.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        If Not writer Is Nothing Then

            '<Character>
            writer.WriteStartElement("Character", "ValriTec")

            '<Properties>
            '</Properties>
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            '</Character>
            writer.WriteEndElement()

        End If

        Return writer

    End Function

    ''' <summary>
    ''' SelectDescendants is called with matchSelf True, so the collection can pass the Character
    ''' element itself; only the first match is read.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator)

        If Not navigator Is Nothing Then

            '<Character>
            Dim iterator As XPathNodeIterator = _
                navigator.SelectDescendants("Character", "ValriTec", True)
            iterator.MoveNext()

            '<Properties>
            Dim node As XPathNavigator = iterator.Current
            XmlUtilities.ReadProperties(node, Me, "Properties")

        End If

    End Sub

#End Region

#End Region

#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The font is disposed on the first call only, and later calls just set the flag again.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _font Is Nothing Then
                    _font.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
