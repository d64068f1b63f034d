' Keeps the crossword entries in order and saves or restores them as XML. WriteProperties writes a
' CrosswordCollection element holding the collection's own properties, followed by a Crosswords
' element with one Crossword element per entry. ReadProperties walks the same layout and builds a
' new Crossword for each child element. Dispose disposes every entry and empties the list.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports system.Windows.Forms
Imports System.collections.specialized
Imports System.Collections.ObjectModel
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter.Graphics

Public Class CrosswordsCollection
    Inherits Collection(Of Crossword)
    Implements IDisposable

#Region " Methods "

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        Dim count As Integer
        If Not writer Is Nothing Then

            ' Write collection properties
            writer.WriteStartElement("CrosswordCollection", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            ' Write each crossword
            writer.WriteStartElement("Crosswords", "Schoolhouse Technologies")
            ' Entries are written in collection order, so reading them back restores that order.
            For Each objCrossword As Crossword In Me
                objCrossword.WriteProperties(writer)
                count = count + 1
            Next
            writer.WriteEndElement()

            writer.WriteEndElement()

        End If
        Return writer
    End Function

    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If Not navigator Is Nothing Then
            Dim crosswordsIterator As XPathNodeIterator
            Dim elementIterator As XPathNodeIterator

            ' Read collection properties
            Dim iterator As XPathNodeIterator = navigator.SelectDescendants("CrosswordCollection", "Schoolhouse Technologies", False)
            ' SelectDescendants is called with matchSelf False, so the navigator must be
            ' positioned above the CrosswordCollection element, not on it; only the first match is
            ' read.
            iterator.MoveNext()
            Dim currentPosition As XPathNavigator = iterator.Current
            XmlUtilities.ReadProperties(currentPosition, Me, "Properties")

            ' Read each crossword
            crosswordsIterator = currentPosition.SelectChildren("Crosswords", "Schoolhouse Technologies")
            crosswordsIterator.MoveNext()
            ' Every element child of Crosswords is taken as one entry, whatever its name, and each
            ' is visited in document order.
            elementIterator = crosswordsIterator.Current.SelectChildren(XPathNodeType.Element)
            While elementIterator.MoveNext()
                Dim crosswordNavigator As XPathNavigator = elementIterator.Current
                Dim newCrossword As Crossword = New Crossword
                newCrossword.ReadProperties(crosswordNavigator)
                ' Entries are appended to whatever the collection already holds; nothing is
                ' cleared before reading.
                Add(newCrossword)
            End While

        End If
    End Sub

#End Region

#Region "IDisposable Members"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Each non-Nothing entry is disposed and then the list is emptied, so any other
                ' reference to an entry then points to a disposed object.
                For Each objCrossword As Crossword In Me
                    If objCrossword IsNot Nothing Then
                        objCrossword.Dispose()
                    End If
                Next
                Me.Clear()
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
