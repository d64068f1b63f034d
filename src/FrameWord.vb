' Holds one word placed in a word grid: its text, orientation, number, grid position (column, row,
' cell), a modified form, a clue and a collection of its characters. WriteProperties saves it as a
' Frameword element in the ValriTec namespace, with the scalar properties under a Properties
' section followed by the characters, and ReadProperties restores both parts in that same order.
' Dispose releases the character collection.
Imports System.ComponentModel
Public Class FrameWord
    Implements IDisposable

#Region " Variables "
    Private _index As Integer
    Private _word As String = String.Empty
    Private _orientation As String = String.Empty
    Private _wordNumber As Integer
    ''' <summary>
    ''' Created along with the object and exposed only through a read-only property, so callers fill
    ''' this collection in place rather than replacing it.
    ''' </summary>
    Private _characters As New CharacterCollection()
    Private _column As Integer
    Private _row As Integer
    Private _cell As Integer
    Private _modifiedWord As String = String.Empty
    Private _clue As String = String.Empty
#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Only Index, Word and Orientation carry Browsable(True), which shows them in a design-time
    ''' property grid.
    ''' </summary>
    <Browsable(True)> _
    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal Value As Integer)
            _index = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Word() As String
        Get
            Return _word
        End Get
        Set(ByVal Value As String)
            _word = Value
        End Set
    End Property

    <Browsable(True)> _
    Public Property Orientation() As String
        Get
            Return _orientation
        End Get
        Set(ByVal Value As String)
            _orientation = Value
        End Set
    End Property

    Public Property WordNumber() As Integer
        Get
            Return _wordNumber
        End Get
        Set(ByVal Value As Integer)
            _wordNumber = value
        End Set
    End Property

    Public ReadOnly Property Characters() As CharacterCollection
        Get
            Return _characters
        End Get
    End Property

    Public Property Column() As Integer
        Get
            Return _column
        End Get
        Set(ByVal Value As Integer)
            _column = Value
        End Set
    End Property

    Public Property Row() As Integer
        Get
            Return _row
        End Get
        Set(ByVal Value As Integer)
            _row = Value
        End Set
    End Property

    Public Property Cell() As Integer
        Get
            Return _cell
        End Get
        Set(ByVal Value As Integer)
            _cell = Value
        End Set
    End Property

    Public Property ModifiedWord() As String
        Get
            Return _modifiedWord
        End Get
        Set(ByVal Value As String)
            _modifiedWord = Value
        End Set
    End Property

    Public Property Clue() As String
        Get
            Return _clue
        End Get
        Set(ByVal Value As String)
            _clue = Value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' When writer is Nothing, nothing is written and Nothing is returned; otherwise the writer
    ''' returned by each helper is the one used for the next step.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As Xml.XmlTextWriter) As Xml.XmlTextWriter
        If Not writer Is Nothing Then
            writer.WriteStartElement("Frameword", "ValriTec")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer = Characters.WriteProperties(writer)
            writer.WriteEndElement()
        End If
        Return writer
    End Function

    Public Sub ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator)
        If Not navigator Is Nothing Then
            Dim nodeIterator As Xml.XPath.XPathNodeIterator
            Dim n As System.Xml.XPath.XPathNavigator
            ' Because matchSelf is True, a navigator already positioned on a Frameword element
            ' matches itself, which is how FrameWordsCollection hands over each item; only the
            ' first match is read.
            nodeIterator = navigator.SelectDescendants("Frameword", "ValriTec", True)
            nodeIterator.MoveNext()
            n = nodeIterator.Current
            XmlUtilities.ReadProperties(n, Me, "Properties")
            ' Characters are read after the scalar properties, mirroring the order in which
            ' WriteProperties emits them.
            Characters.ReadProperties(n)
        End If
    End Sub

#End Region

#Region " IDisposable "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only the managed character collection is released, and only when disposing is
                ' True; later calls skip this because disposedValue is already set.
                If Not _characters Is Nothing Then
                    _characters.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Cleanup has already run, so the garbage collector is told not to finalize this object.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
