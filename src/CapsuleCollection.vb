Imports System.Collections.ObjectModel

Imports dbAutoTrack.PDFWriter
Imports dbAutoTrack.PDFWriter.Graphics

''' <summary>
''' Owns its capsules: disposing the collection disposes every capsule in it.
''' </summary>
Public Class CapsuleCollection
    Inherits Collection(Of Capsule)
    Implements IDisposable

#Region " Write Properties "

    Public Function WriteProperties(ByVal writer As Xml.XmlTextWriter, ByVal prefix As String) As Xml.XmlTextWriter
        ' An empty collection writes no element at all, so a saved document holds the collection
        ' element only when there is at least one capsule.
        If writer IsNot Nothing AndAlso Me.Count > 0 Then
            ' The name of the XmlTextWriter Element will be changed to <prefix.CapsuleCollection>
            writer.WriteStartElement(prefix & ".CapsuleCollection", "Example Software")

            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            ' The name of the XmlTextWriter Element will be changed to <CapsuleCollection><Capsules>
            writer.WriteStartElement("Capsules", "Example Software")
            Dim index As Integer
            For Each Capsule As Capsule In Me
                Capsule.WriteProperties(writer)
                index = index + 1
            Next
            writer.WriteEndElement()

            writer.WriteEndElement() 'CapsuleCollection
        End If

        Return writer
    End Function
#End Region

#Region " Read Properties "

    Public Sub ReadProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal prefix As String)
        If navigator IsNot Nothing Then
            Dim nodes As System.Xml.XPath.XPathNodeIterator
            Dim node As System.Xml.XPath.XPathNavigator
            Dim Capsulenode As System.Xml.XPath.XPathNavigator
            Dim Capsule As Capsule

            ' Only the first matching element below the navigator is read; the navigator's own
            ' node is skipped because matchSelf is False. WriteProperties writes no element for
            ' an empty collection, so none found means no capsules.
            nodes = navigator.SelectDescendants(prefix & ".CapsuleCollection", "Example Software", False)
            If Not nodes.MoveNext() Then Exit Sub
            node = nodes.Current

            XmlUtilities.ReadProperties(node, Me, "Properties")

            nodes = node.SelectChildren("Capsules", "Example Software")
            nodes.MoveNext()

            Dim capsuleNodes As Xml.XPath.XPathNodeIterator
            ' Every element child of Capsules is read as a capsule, whatever its name.
            capsuleNodes = nodes.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
            While capsuleNodes.MoveNext
                Capsulenode = capsuleNodes.Current
                Capsule = New Capsule
                Capsule.ReadProperties(Capsulenode)
                ' Capsules are appended and existing items are kept, so reading into a filled
                ' collection adds to it.
                Me.Add(Capsule)
            End While
        End If
    End Sub

#End Region

#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                For Each obj As Capsule In Me
                    If obj IsNot Nothing Then obj.Dispose()
                Next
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
