''' <summary>
''' A list of FrameWord items that can be saved to and restored from XML and that disposes its
''' members. WriteProperties emits a FramewordCollection element holding the collection's own
''' properties and a Framewords element with one Frameword element per item. ReadProperties walks
''' the same structure back, building a new FrameWord from each child element and appending it.
''' Dispose disposes every item and then empties the list.
''' </summary>
Public Class FrameWordsCollection
    Inherits ObjectModel.Collection(Of FrameWord)
    Implements IDisposable

#Region " Public Methods "

    Public Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter) As System.Xml.XmlTextWriter
        If Not writer Is Nothing Then
            writer.WriteStartElement("FramewordCollection", "ValriTec")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer.WriteStartElement("Framewords", "ValriTec")
            Dim objFrameWord As FrameWord
            Dim index As Integer
            For Each objFrameWord In Me
                objFrameWord.WriteProperties(writer)
                index = index + 1
            Next
            writer.WriteEndElement()
            writer.WriteEndElement()
        End If
        Return writer
    End Function

    Public Sub ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator)
        If navigator Is Nothing Then
            Exit Sub
        End If

        Dim framewords_it As System.Xml.XPath.XPathNodeIterator
        Dim nodeIterator As System.Xml.XPath.XPathNodeIterator
        Dim frawords_iterator As System.Xml.XPath.XPathNodeIterator
        Dim n As System.Xml.XPath.XPathNavigator

        ' With matchSelf False, the navigator must sit above the FramewordCollection element, and
        ' only the first one found is read.
        nodeIterator = navigator.SelectDescendants("FramewordCollection", "ValriTec", False)

        nodeIterator.MoveNext()

        n = nodeIterator.Current
        XmlUtilities.ReadProperties(n, Me, "Properties")

        framewords_it = n.SelectChildren("Framewords", "ValriTec")

        framewords_it.MoveNext()

        ' Every element child of Framewords is treated as a FrameWord, whatever its name.
        frawords_iterator = framewords_it.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)

        While frawords_iterator.MoveNext
            Dim n_framewords As System.Xml.XPath.XPathNavigator
            n_framewords = frawords_iterator.Current
            Dim framewords As New FrameWord
            framewords.ReadProperties(n_framewords)
            ' Items are appended, so reading into a collection that already holds items keeps the
            ' old ones alongside the new.
            Me.Add(framewords)
        End While

    End Sub

#End Region

#Region " IDisposable "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Nothing entries are skipped. After every item has been disposed, Clear removes
                ' them so the list holds no disposed items.
                For Each objFrameWord As FrameWord In Me
                    If Not objFrameWord Is Nothing Then
                        objFrameWord.Dispose()
                    End If
                Next
                Me.Clear()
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
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
