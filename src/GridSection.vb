''''<summary>One quarter of the word search grid for the Holes shape. The caller sets
''''the quarter's columns and rows; CalculateHole then centres a hole half as wide
''''and half as high in it. The first blank column and row are inclusive, the last
''''ones exclusive, and the columns keep the caller's offset.</summary>
Public Class GridSection

    Public Property NumberOfCols() As Integer
    Public Property NumberOfRows() As Integer
    Public Property FirstCol() As Integer
    Public Property LastCol() As Integer
    Public Property FirstRow() As Integer
    Public Property LastRow() As Integer
    Public Property FirstBlankCol() As Integer
    Public Property LastBlankCol() As Integer
    Public Property FirstBlankRow() As Integer
    Public Property LastBlankRow() As Integer

    ''' <summary>
    ''' For example, a quarter of 7 columns starting at column 1 gets a hole of 3 columns, 3 to
    ''' 5, leaving two letters on each side.
    ''' </summary>
    Public Sub CalculateHole()
        FirstBlankCol = FirstCol + (NumberOfCols - NumberOfCols \ 2) \ 2
        LastBlankCol = FirstBlankCol + NumberOfCols \ 2
        FirstBlankRow = FirstRow + (NumberOfRows - NumberOfRows \ 2) \ 2
        LastBlankRow = FirstBlankRow + NumberOfRows \ 2
    End Sub

End Class
