' Holds the root of a tree of PropertyExpansionItem nodes, each with a display name and an
' expanded flag, and moves that tree to and from XML. WriteToXml wraps the top-level items in one
' PropertyExpansion element and lets each item write itself and its descendants. ReadFromXml
' builds one item per element child of the iterator's current node and lets each item read its own
' subtree. Disposing cascades through Children into every item.
Imports System.Xml

Public Class PropertyExpansion
    Implements IDisposable

#Region "Variables"
    Private _children As New ChildrenCollection
    Private disposedValue As Boolean
#End Region

#Region "Constructors"
    ''Default constructor.
    Public Sub New()
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property Children() As ChildrenCollection
        Get
            Return _children
        End Get
    End Property
#End Region

#Region "Public Methods"
    Public Function WriteToXml(writer As XmlTextWriter) As XmlTextWriter
        ' The output is one PropertyExpansion element in the ValriTec namespace with items nested
        ' recursively. ReadFromXml expects this layout.
        writer.WriteStartElement("PropertyExpansion", "ValriTec")
        For Each thing As PropertyExpansionItem In Children
            writer = thing.WritePropertyExpansion(writer)
        Next
        writer.WriteEndElement()
        Return writer
    End Function
    Public Sub ReadFromXml(iterator As XPath.XPathNodeIterator)
        ' The iterator must already be positioned on the PropertyExpansion element, whose element
        ' children are the top-level items.
        Dim myIterator As XPath.XPathNodeIterator = iterator.Current.SelectChildren(XPath.XPathNodeType.Element)
        If myIterator.Count > 0 Then
            While myIterator.MoveNext()
                Dim newItem As New PropertyExpansionItem
                newItem.ReadFromXml(myIterator)
                ' Items are appended, so reading into a non-empty object keeps the old items as
                ' well.
                Children.Add(newItem)
            End While
        End If
    End Sub
    Public Function Clone() As Object
        ' MemberwiseClone is shallow, so the copy shares the same ChildrenCollection, and adding
        ' to or disposing the children of either object affects both.
        Dim newObject As PropertyExpansion = DirectCast(MemberwiseClone(), PropertyExpansion)
        Return newObject
    End Function
    ''Implemented to clean up memory.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Private Methods"
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' The children collection disposes each non-null item and then clears itself, so
                ' the whole tree below is released.
                If _children IsNot Nothing Then
                    _children.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub
#End Region

End Class
