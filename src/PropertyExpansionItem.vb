' Represents one node in a tree of display names with expanded flags, written to and read from XML
' as nested item elements. WritePropertyExpansion emits this node's item element and recurses into
' Children, so the XML nesting mirrors the tree. ReadFromXml reads the attributes by position and
' then recurses into the child elements to rebuild the same shape. Dispose runs down through the
' ChildrenCollection, so disposing one node disposes its whole subtree.
Imports System.Xml

Public Class PropertyExpansionItem
    Implements IDisposable

#Region "Variables"
    Private _displayName As String = String.Empty
    Private _expanded As Boolean
    Private _children As New ChildrenCollection
    Private disposedValue As Boolean
#End Region

#Region "Constructors"
    ''Default constructor.
    Public Sub New()
    End Sub
#End Region

#Region "Properties"
    ''Name of the property expansion.
    Public Property DisplayName() As String
        Get
            Return _displayName
        End Get
        Set(ByVal value As String)
            _displayName = value
        End Set
    End Property
    ''If the value has been expanded.
    Public Property Expanded() As Boolean
        Get
            Return _expanded
        End Get
        Set(ByVal value As Boolean)
            _expanded = value
        End Set
    End Property
    Public ReadOnly Property Children() As ChildrenCollection
        Get
            Return _children
        End Get
    End Property
#End Region

#Region "Public Methods"
    Public Function WritePropertyExpansion(writer As XmlTextWriter) As XmlTextWriter
        writer.WriteStartElement("item")
        ' The attributes are written in the order name, type, value, and ReadFromXml relies on
        ' that order rather than on their names, so reordering them here breaks loading.
        writer.WriteAttributeString("name", DisplayName)
        writer.WriteAttributeString("type", "String")
        ' The Boolean is written in string form, such as True or False, which CType in ReadFromXml
        ' turns back into a Boolean.
        writer.WriteAttributeString("value", Expanded)
        For Each thing As PropertyExpansionItem In Children
            writer = thing.WritePropertyExpansion(writer)
        Next
        writer.WriteEndElement()
        Return writer
    End Function

    Public Sub ReadFromXml(iterator As XPath.XPathNodeIterator)
        ' Reading goes by position: the first attribute is the name, the second (type) is skipped,
        ' and the third is the expanded flag.
        iterator.Current.MoveToFirstAttribute()
        DisplayName = iterator.Current.Value
        iterator.Current.MoveToNextAttribute()
        iterator.Current.MoveToNextAttribute()
        Try
            ' A value that cannot be converted is ignored and Expanded keeps its previous value,
            ' which is False for a new item.
            Expanded = CType(iterator.Current.Value, Boolean)
        Catch ex As InvalidCastException
        End Try

        ' The navigator must move back from the attribute to the element before its child elements
        ' can be selected.
        iterator.Current.MoveToParent()
        ' Each child element becomes a nested item, so an item element with two item children
        ' comes back as a node whose Children holds two items.
        Dim myIterator As XPath.XPathNodeIterator = iterator.Current.SelectChildren(XPath.XPathNodeType.Element)
        If myIterator.Count > 0 Then
            While myIterator.MoveNext()
                Dim newItem As New PropertyExpansionItem
                newItem.ReadFromXml(myIterator)
                Children.Add(newItem)
            End While
        End If

    End Sub

    Public Function Clone() As Object
        ' The copy is shallow and shares this node's ChildrenCollection, so the two objects are
        ' not independent trees.
        Dim newObject As PropertyExpansionItem = DirectCast(MemberwiseClone(), PropertyExpansionItem)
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
                If _children IsNot Nothing Then
                    ' ChildrenCollection.Dispose disposes each child, which repeats this step one
                    ' level further down.
                    _children.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub
#End Region

End Class
