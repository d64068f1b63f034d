Imports System.Collections.ObjectModel

''' <summary>
''' Keyed list of activities. Key and Index are set only when an item is added through Add(item,
''' key); the one-argument Add inherited from Collection leaves both unchanged.
''' </summary>
Public Class ActivityCollection
    Inherits Collection(Of Activity)


    ' Only public add routine for keyed collection
    Public Sub Add(ByVal item As Activity, ByVal key As String)
        ' Verify that item is not null
        If item Is Nothing Then
            Throw New ArgumentNullException("item")
        End If

        ' Add new item to collection
        MyBase.Add(item)

        ' Set Index property of item
        item.Index = Count - 1

        ' Set Key property of item
        item.Key = key
    End Sub

    ''' <summary>
    ''' Linear search by Key that returns Nothing when no activity matches. With duplicate keys
    ''' the earliest added item wins.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal key As String) As Activity
        Get
            ' Iterate over collection
            For Each _Activity As Activity In Me

                ' Check for match
                If _Activity.Key = key Then

                    ' Return matching item
                    Return _Activity
                End If
            Next

            ' No match.  Return null.
            Return Nothing
        End Get

    End Property


End Class
