' Holds FilterClassification options and saves or restores them as XML in the ValriTec namespace.
' WriteProperties emits a FilterClassificationCollection element containing the collection's own
' properties and a FilterClassifications wrapper, and each item writes its own element inside that
' wrapper. ReadProperties walks the same layout and builds one FilterClassification per child
' element. GetCopy and Dispose only refill or empty the list and leave the item objects themselves
' alone.
Imports System.Xml ''Gets the Xml methods

<System.SerializableAttribute()> _
Public Class FilterClassificationCollection
    Inherits System.Collections.ObjectModel.Collection(Of FilterClassification)
    Implements IDisposable

#Region "Variables"
    Private disposedValue As Boolean
#End Region

#Region "Contructors"
    ''Default constructor
    Public Sub New()
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' The writer is returned so calls can be chained, and with no writer nothing is written and
    ''' Nothing comes back. The two closing WriteEndElement calls shut the wrapper first and then
    ''' the outer element, matching the two starts in reverse order.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer.WriteStartElement("FilterClassificationCollection", "ValriTec")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer.WriteStartElement("FilterClassifications", "ValriTec")
            Dim myCount As Integer
            For Each myClassification As FilterClassification In Me
                myClassification.WriteProperties(writer)
                myCount += 1
            Next
            writer.WriteEndElement()
            writer.WriteEndElement()
        End If
        Return writer
    End Function
    Public Sub ReadProperties(ByVal navigator As XPath.XPathNavigator)
        If navigator IsNot Nothing Then
            ' Only the first matching element is used, and the False argument skips the
            ' navigator's own node, so the navigator must sit above the collection element. Items
            ' read here are appended to what the collection already holds.
            Dim myNodes As XPath.XPathNodeIterator = navigator.SelectDescendants("FilterClassificationCollection", "ValriTec", False)
            myNodes.MoveNext()
            Dim mynavigator As XPath.XPathNavigator = myNodes.Current
            XmlUtilities.ReadProperties(mynavigator, Me, "Properties")
            Dim myFilters As XPath.XPathNodeIterator = mynavigator.SelectChildren("FilterClassifications", "ValriTec")
            myFilters.MoveNext()
            ' Every element child of the wrapper becomes one FilterClassification, whatever its
            ' name, so a wrapper with three children adds three items.
            Dim myOptionNodes As XPath.XPathNodeIterator = myFilters.Current.SelectChildren(XPath.XPathNodeType.Element)
            Do While myOptionNodes.MoveNext
                mynavigator = myOptionNodes.Current
                Dim myClassification As New FilterClassification
                myClassification.ReadProperties(mynavigator)
                Me.Add(myClassification)
            Loop
        End If
    End Sub
    ''Copies the collection.
    ' <param name="collection">Collection you want to copy.</param>
    Public Sub GetCopy(ByVal collection As FilterClassificationCollection)
        ' Clearing first makes the result mirror the source, but the items are the same instances,
        ' so editing one through either collection shows in both.
        Me.Clear()
        'get the copy
        For Each classification As FilterClassification In collection
            Me.Add(classification)
        Next
    End Sub
#End Region

#Region "Private Methods"
    ''Implemented to clean up memory.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The flag makes a second Dispose call do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                ' FilterClassification does not implement IDisposable here, so emptying the list
                ' is the whole cleanup.
                Me.Clear() 'call the parents clear sub
            End If
        End If
        Me.disposedValue = True
    End Sub
    ''Implemented to clean up memory.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
