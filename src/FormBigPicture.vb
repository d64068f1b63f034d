''' <summary>
''' Shows the overview diagram of the program ("the least you need to know") from the Start Page.
''' </summary>
Public Class FormBigPicture

End Class
