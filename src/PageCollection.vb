''' <summary>
''' Holds an ordered list of pages and owns them: Dispose disposes each non-null page once, guarded
''' by disposedValue, and then empties the collection so the disposed pages can no longer be reached
''' through it.
''' </summary>
Public Class PageCollection
    Inherits System.Collections.ObjectModel.Collection(Of Page)
    Implements IDisposable
    ' To detect redundant calls
    Private disposedValue As Boolean

    Public Sub New()
        MyBase.New()
    End Sub


    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                For Each page As Page In Me
                    If page IsNot Nothing Then
                        page.Dispose()
                    End If
                Next
                Me.Clear()
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
