' Ordered list of RichTextCharacter records, with an XML round trip and disposal. WriteProperties
' emits a CharacterCollection element holding a Properties child and a Characters child, with one
' Character element per record in list order. ReadProperties finds that structure and appends a
' new record for each element child of Characters. Dispose disposes every record, and with it each
' font, and then empties the list.
Option Explicit On
Option Strict Off

Imports System.Collections.ObjectModel
Imports System.Xml
Imports System.Xml.XPath

<Serializable()> _
Public Class RichTextCharacterCollection
    Inherits System.Collections.ObjectModel.Collection(Of RichTextCharacter)
    Implements IDisposable

#Region "Declarations"

    Private disposedValue As Boolean ' To detect redundant calls

#End Region

#Region "Constructors"

    Public Sub New()

    End Sub

#End Region

#Region "Methods"

#Region "XML"

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter

        If Not writer Is Nothing Then

            Dim childCount As Integer

            '<CharacterCollection>
            writer.WriteStartElement("CharacterCollection", "ValriTec")

            '<Properties>
            '</Properties>
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            '<Characters>
            writer.WriteStartElement("Characters", "ValriTec")

            'items
            For Each character As RichTextCharacter In Me
                ' Each record writes its own Character element into the open Characters element,
                ' so the list order is the order in the XML.
                character.WriteProperties(writer)
                childCount += 1
            Next

            '</Characters>
            writer.WriteEndElement()
            '</CharacterCollection>
            writer.WriteEndElement()

        End If

        Return writer

    End Function

    Public Sub ReadProperties(ByVal navigator As XPathNavigator)

        If Not navigator Is Nothing Then

            '<CharacterCollection>
            Dim iterator As XPathNodeIterator = _
                navigator.SelectDescendants("CharacterCollection", "ValriTec", False)
            iterator.MoveNext()

            '<Properties>
            Dim node As XPathNavigator = iterator.Current
            XmlUtilities.ReadProperties(node, Me, "Properties")

            '<Characters>
            Dim childIterator As XPathNodeIterator = _
                node.SelectChildren("Characters", "ValriTec")
            childIterator.MoveNext()

            '<Array of Characters>
            Dim iterator2 As XPathNodeIterator
            ' Every element child of Characters is read as a record, whatever its name.
            iterator2 = childIterator.Current.SelectChildren(XPathNodeType.Element)
            While iterator2.MoveNext
                Dim node2 As XPathNavigator = iterator2.Current
                Dim character As New RichTextCharacter
                character.ReadProperties(node2)
                ' Appends without clearing, so records already in the list stay in front of the
                ' ones read.
                Me.Add(character)
            End While

        End If

    End Sub

#End Region

#End Region

#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                For Each item As RichTextCharacter In Me
                    If Not item Is Nothing Then
                        item.Dispose()
                    End If
                Next
                ' The list is emptied after its records are disposed, so the disposed records can
                ' no longer be reached through it.
                Me.Clear()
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
