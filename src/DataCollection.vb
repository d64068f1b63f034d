Imports System.Collections.ObjectModel

''' <summary>
''' One setting read from a legacy (version 3) worksheet file: ItemA holds the name, ItemB the
''' type name and ItemC the value, all as the file gives them.
''' </summary>
Public Class DataItem

    Public Property ItemA() As String = String.Empty

    Public Property ItemB() As String = String.Empty

    Public Property ItemC() As String = String.Empty

End Class

''' <summary>
''' The settings of one section of a legacy worksheet file, in file order.
''' </summary>
Public Class DataCollection
    Inherits Collection(Of DataItem)

End Class
