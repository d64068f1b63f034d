Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter.Graphics

''' <summary>
''' One secret trail: a square grid of letters in which the word runs from square to neighbouring
''' square, up, down or sideways but never diagonally, with random letters in the other squares.
''' AddTrail makes the grid, Format builds one row of letter squares per grid row, and the answer
''' key shows the trail's letters in the key colour. The squares are placed from Left and Top
''' when the trail is drawn, since the activity sets Left after Format.
''' </summary>
Public Class SecretTrail
    Inherits Table

    Private _squareDimension As Integer

    <Browsable(True)> _
    Public Property Word() As String = String.Empty

    ''' <summary>
    ''' The letters of the grid, row by row, one character per square.
    ''' </summary>
    <Browsable(True)> _
    Public Property Letters() As String = String.Empty

    ''' <summary>
    ''' The squares of the trail in word order, as indexes into Letters separated by commas.
    ''' </summary>
    <Browsable(True)> _
    Public Property Trail() As String = String.Empty

    ''' <summary>
    ''' The number of squares across and down.
    ''' </summary>
    <Browsable(True)> _
    Public Property GridSize() As Integer

    ''' <summary>
    ''' The grid has one more row and column than the smallest square that holds the word, so a
    ''' 6-letter word gets a 4 by 4 grid. The trail starts on a random square and takes random
    ''' turns, backing up when it runs into a dead end.
    ''' </summary>
    Public Sub AddTrail(ByVal word As String, ByVal textCase As TextCaseExtendedEnumeration)
        Me.Word = StringUtilities.ApplyTextCase(word, textCase)
        Me.GridSize = CInt(Math.Ceiling(Math.Sqrt(Me.Word.Length))) + 1
        Dim squares(Me.Word.Length - 1) As Integer
        Dim used(Me.GridSize * Me.GridSize - 1) As Boolean
        Dim myLetters(Me.GridSize * Me.GridSize - 1) As String
        If squares.Length > 0 Then
            For Each start As Integer In Utilities.GetRandomizedIntegers(myLetters.Length)
                If FindTrail(start, 0, squares, used) Then Exit For
            Next
        End If
        For myIndex As Integer = 0 To myLetters.Length - 1
            If textCase = TextCaseExtendedEnumeration.Uppercase Then
                myLetters(myIndex) = Utilities.AcquireRandomLetter.ToUpper(Globalization.CultureInfo.CurrentCulture)
            Else
                myLetters(myIndex) = Utilities.AcquireRandomLetter.ToLower(Globalization.CultureInfo.CurrentCulture)
            End If
        Next
        For myIndex As Integer = 0 To squares.Length - 1
            myLetters(squares(myIndex)) = Me.Word.Substring(myIndex, 1)
        Next
        Me.Letters = String.Concat(myLetters)
        Me.Trail = String.Join(",", squares)
    End Sub

    Private Function FindTrail(ByVal square As Integer, ByVal position As Integer, ByVal squares() As Integer, ByVal used() As Boolean) As Boolean
        squares(position) = square
        If position = squares.Length - 1 Then Return True
        used(square) = True
        Dim row As Integer = square \ Me.GridSize
        Dim column As Integer = square Mod Me.GridSize
        Dim neighbours() As Integer = {square - Me.GridSize, square + Me.GridSize, square - 1, square + 1}
        Dim onGrid() As Boolean = {row > 0, row < Me.GridSize - 1, column > 0, column < Me.GridSize - 1}
        For Each direction As Integer In Utilities.GetRandomizedIntegers(4)
            If onGrid(direction) AndAlso Not used(neighbours(direction)) AndAlso _
               FindTrail(neighbours(direction), position + 1, squares, used) Then
                Return True
            End If
        Next
        used(square) = False
        Return False
    End Function

    Public Sub Format(ByVal font As Font, ByVal textColor As Color, ByVal keyColor As Color, ByVal lineColor As Color, _
                      ByVal squareDimension As Integer, ByVal lineWidth As Integer)
        _squareDimension = squareDimension
        Dim trailSquares() As String = Me.Trail.Split(","c)
        Me.Rows.Clear()
        For rowIndex As Integer = 0 To Me.GridSize - 1
            Dim myRow As New Row
            myRow.Height = squareDimension
            myRow.Width = squareDimension * Me.GridSize
            For columnIndex As Integer = 0 To Me.GridSize - 1
                Dim square As New XLabel
                square.Text = Me.Letters.Substring(rowIndex * Me.GridSize + columnIndex, 1)
                square.Font = font
                square.FontColor = textColor
                ' A trail letter is an answer that is also shown on the worksheet (Hint), drawn in
                ' the key colour on the answer key.
                square.Answer = Array.IndexOf(trailSquares, CStr(rowIndex * Me.GridSize + columnIndex)) >= 0
                square.Hint = True
                square.AnswerFontColor = keyColor
                square.Width = squareDimension
                square.Height = squareDimension
                square.DrawInRectangle = True
                square.Alignment = StringAlignment.Center
                square.LineAlignment = StringAlignment.Center
                square.Borders.Visible = True
                square.Borders.ShowAll(True)
                square.Borders.Color = lineColor
                square.Borders.Width = lineWidth
                myRow.Labels.Add(square)
            Next
            Me.Rows.Add(myRow)
        Next
        Me.Width = squareDimension * Me.GridSize
        Me.Height = squareDimension * Me.GridSize
    End Sub

    ''' <summary>
    ''' Counts the rows and columns of the grid, read either way, that hold a bad word.
    ''' </summary>
    Public Function BadWordCheck() As Integer
        Dim count As Integer
        For lineIndex As Integer = 0 To Me.GridSize - 1
            Dim rowText As String = Me.Letters.Substring(lineIndex * Me.GridSize, Me.GridSize)
            Dim columnText As String = String.Empty
            For rowIndex As Integer = 0 To Me.GridSize - 1
                columnText &= Me.Letters.Substring(rowIndex * Me.GridSize + lineIndex, 1)
            Next
            For Each lineText As String In New String() {rowText, Utilities.ReverseString(rowText), columnText, Utilities.ReverseString(columnText)}
                If Utilities.IsBadWord(lineText) Then count += 1
            Next
        Next
        Return count
    End Function

    Public Overrides Sub Draw(ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, _
                              ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)
        Me.PlaceSquares()
        MyBase.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
    End Sub

    Public Overrides Sub DrawPdf(ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)
        Me.PlaceSquares()
        MyBase.DrawPdf(graphics, drawKey)
    End Sub

    Private Sub PlaceSquares()
        For rowIndex As Integer = 0 To Me.Rows.Count - 1
            Dim myRow As Row = Me.Rows(rowIndex)
            myRow.Top = Me.Top + rowIndex * _squareDimension
            myRow.Left = Me.Left
            For columnIndex As Integer = 0 To myRow.Labels.Count - 1
                Dim square As XLabel = myRow.Labels(columnIndex)
                square.Top = myRow.Top
                square.Left = Me.Left + columnIndex * _squareDimension
            Next
        Next
    End Sub

    Public Overloads Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer.WriteStartElement("SecretTrail", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer.WriteEndElement()
        End If
        Return writer
    End Function

    Public Overloads Sub ReadProperties(ByVal navigator As XPathNavigator)
        If navigator IsNot Nothing Then
            Dim nodes As XPathNodeIterator = navigator.SelectDescendants("SecretTrail", "Schoolhouse Technologies", True)
            nodes.MoveNext()
            XmlUtilities.ReadProperties(nodes.Current, Me, "Properties")
        End If
    End Sub

End Class

''' <summary>
''' The trails of a secret trails activity, one per word, saved with their grids so a reopened
''' worksheet shows the same letters.
''' </summary>
Public Class SecretTrailsCollection
    Inherits Collection(Of SecretTrail)
    Implements IDisposable

    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer.WriteStartElement("SecretTrailCollection", "Schoolhouse Technologies")
            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")
            writer.WriteStartElement("SecretTrails", "Schoolhouse Technologies")
            For Each trail As SecretTrail In Me
                trail.WriteProperties(writer)
            Next
            writer.WriteEndElement()
            writer.WriteEndElement()
        End If
        Return writer
    End Function

    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If navigator IsNot Nothing Then
            Dim nodes As XPathNodeIterator = navigator.SelectDescendants("SecretTrailCollection", "Schoolhouse Technologies", False)
            nodes.MoveNext()
            Dim myNavigator As XPathNavigator = nodes.Current
            XmlUtilities.ReadProperties(myNavigator, Me, "Properties")
            nodes = myNavigator.SelectChildren("SecretTrails", "Schoolhouse Technologies")
            nodes.MoveNext()
            Dim nodes2 As XPathNodeIterator = nodes.Current.SelectChildren(XPathNodeType.Element)
            While nodes2.MoveNext()
                Dim trail As New SecretTrail
                trail.ReadProperties(nodes2.Current)
                Me.Add(trail)
            End While
        End If
    End Sub

#Region " IDisposable Support "

    Private disposedValue As Boolean = False

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                For Each trail As SecretTrail In Me
                    If trail IsNot Nothing Then
                        trail.Dispose()
                    End If
                Next
                Me.Clear()
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
