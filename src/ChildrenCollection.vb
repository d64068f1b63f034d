''' <summary>
''' This collection owns its items. Disposing it disposes each item, and through each item its
''' nested children, then empties the list.
''' </summary>
Public Class ChildrenCollection
    Inherits System.Collections.ObjectModel.Collection(Of PropertyExpansionItem)
    Implements IDisposable

#Region "Variables"
    Private disposedValue As Boolean
#End Region

#Region "Constructors"
    ''Default Constructor
    Public Sub New()
    End Sub
#End Region

#Region "Private Methods"
    ''Implemented to clean up memory.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Items are disposed before Clear, because after Clear they can no longer be
                ' reached from here.
                For Each item As PropertyExpansionItem In Me 'dispose of each item
                    If item IsNot Nothing Then
                        item.Dispose() 'dispose
                    End If
                Next
                Me.Clear() 'dispose of the objects in the collection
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
