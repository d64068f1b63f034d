' Holds one entry of a crossword: its word and clue text, across or down orientation, order
' number, grid row and column, and a collection of its characters. WriteProperties and
' ReadProperties move an entry to and from XML as one Crossword element in the Schoolhouse
' Technologies namespace. The scalar properties are handed to XmlUtilities under the name
' Properties, and the character collection is written and read inside the same element. Dispose
' releases the character collection.
Imports System.Xml.XPath

Public Class Crossword
    Implements IDisposable

#Region " Variables "
    Private _index As Integer                           ' word order number
    Private _word As String = String.Empty              ' input from text editor 
    Private _clue As String = String.Empty                ' input from text editor
    Private _orientation As String = String.Empty       ' across or down
    ''' <summary>
    ''' Shared, so every Crossword sees one value, and it is reached through the class; WordNumber,
    ''' by contrast, is kept per instance.
    ''' </summary>
    Private Shared _CrosswordNumber As Integer          ' Sequential identification
    Private _wordNumber As Integer
    ''' <summary>
    ''' Created with each instance and exposed only through the read-only Characters property, so
    ''' callers fill this same collection; Dispose releases it.
    ''' </summary>
    Private _characters As New CharacterCollection
    Private _column As Integer
    Private _row As Integer
    Private _modifiedWord As String = String.Empty      ' word after removing punctuation

#End Region

#Region " Properties "

    Public Sub New()

    End Sub

    <System.ComponentModel.Browsable(True)> _
    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal Value As Integer)
            _index = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    Public Property Word() As String
        Get
            Return _word
        End Get
        Set(ByVal Value As String)
            _word = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    Public Property Clue() As String
        Get
            Return _clue
        End Get
        Set(ByVal Value As String)
            _clue = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    Public Property Orientation() As String
        Get
            Return _orientation
        End Get
        Set(ByVal Value As String)
            _orientation = Value
        End Set
    End Property

    ' CrosswordNumber
    Public Shared Property CrosswordNumber() As Integer
        Get
            Return _CrosswordNumber
        End Get
        Set(ByVal Value As Integer)
            _CrosswordNumber = Value
        End Set
    End Property

    ' Crossword sequential Number 
    Public Property WordNumber() As Integer
        Get
            Return _wordNumber
        End Get
        Set(ByVal Value As Integer)
            _wordNumber = Value
        End Set
    End Property

    ' Crossword characters' collection
    Public ReadOnly Property Characters() As CharacterCollection
        Get
            Return _characters
        End Get
    End Property

    ' Column
    Public Property Column() As Integer
        Get
            Return _column
        End Get
        Set(ByVal Value As Integer)
            _column = Value
        End Set
    End Property

    ' Row
    Public Property Row() As Integer
        Get
            Return _row
        End Get
        Set(ByVal Value As Integer)
            _row = Value
        End Set
    End Property

    ' ModifiedWord
    Public Property ModifiedWord() As String
        Get
            Return _modifiedWord
        End Get
        Set(ByVal Value As String)
            _modifiedWord = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Wraps the properties and then the characters inside one Crossword element, which is the
    ''' nesting ReadProperties expects. With a Nothing writer nothing is written and Nothing is
    ''' returned; otherwise the writer returned is whichever one the helper calls last returned.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If Not writer Is Nothing Then

            ' Write crossword.Properties
            writer.WriteStartElement("Crossword", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            ' Write crossword.Characters.Properties
            writer = Characters.WriteProperties(writer)

            writer.WriteEndElement()

        End If
        Return writer
    End Function

    ''' <summary>
    ''' SelectDescendants is called with matchSelf True, so the navigator may sit on the Crossword
    ''' element itself, as CrosswordsCollection passes it, or above it; only the first match is
    ''' read.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If Not navigator Is Nothing Then

            ' Read crossword.Properties
            Dim iterator As System.Xml.XPath.XPathNodeIterator = navigator.SelectDescendants("Crossword", "Schoolhouse Technologies", True)
            iterator.MoveNext()
            Dim currentPosition As XPathNavigator = iterator.Current
            ' Characters are then read from the same element the properties came from, matching
            ' the nesting that WriteProperties writes.
            XmlUtilities.ReadProperties(currentPosition, Me, "Properties")

            ' Read crossword.Characters.Properties
            Characters.ReadProperties(currentPosition)

        End If
    End Sub

#End Region

#Region "IDisposable Members"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ''' <summary>
    ''' Only a call with disposing True releases the character collection; the flag is set either
    ''' way, so any later call does nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

                If _characters IsNot Nothing Then
                    _characters.Dispose()
                End If

            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
