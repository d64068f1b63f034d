''' <summary>
''' An ordered list of PropGridItem entries that uses only the base Collection behavior.
''' </summary>
Public Class PropGridItemCollection
    Inherits System.Collections.ObjectModel.Collection(Of PropGridItem)

#Region "Constructors"
    ''Default constructor.
    Public Sub New()
    End Sub
#End Region

End Class
