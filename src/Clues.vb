' Lays out a word list's clues as numbered rows in two-column tables, one table per page, and
' draws the table for a requested page on screen or to PDF. Build copies the layout settings and
' makes one cell per entry, holding a number label and a clue label. FormatClues then sizes the
' cells and ProcessClues places them. ProcessClues fills the left column, then the right, and asks
' the caller's delegate for a new page when a cell no longer fits, before renumbering and aligning
' the number labels.
Imports System

Public Class Clues
    Implements IDisposable

    ''' <summary>
    ''' One cell per entry, in list order. Each cell holds two labels, the number at index 0 and the
    ''' clue at index 1, and the layout code reads them by those indexes.
    ''' </summary>
    Private _cells As CellCollection
    ''' <summary>
    ''' One table per page, indexed by page number; pages before StartingPage get empty tables so
    ''' the index still matches.
    ''' </summary>
    Private _tables As TableCollection

    Private _width As Single
    Private _left As Single
    Private _startPageTop As Single
    Private _startPageHeight As Single
    Private _font As Font
    Private _color As Color

    Private _visible As Boolean
    ''' <summary>
    ''' Page index where clues start; ProcessClues raises it by one when the first clue does not fit
    ''' on that page.
    ''' </summary>
    Private _startingPage As Integer

    Public ReadOnly Property Cells() As CellCollection
        Get
            Return _cells
        End Get
    End Property

    Public ReadOnly Property Tables() As TableCollection
        Get
            Return _tables
        End Get
    End Property

    Public Property Width() As Single
        Get
            Return _width
        End Get
        Set(ByVal value As Single)
            _width = value
        End Set
    End Property

    Public Property Left() As Single
        Get
            Return _left
        End Get
        Set(ByVal value As Single)
            _left = value
        End Set
    End Property

    Public Property StartPageTop() As Single
        Get
            Return _startPageTop
        End Get
        Set(ByVal value As Single)
            _startPageTop = value
        End Set
    End Property

    Public Property StartPageHeight() As Single
        Get
            Return _startPageHeight
        End Get
        Set(ByVal value As Single)
            _startPageHeight = value
        End Set
    End Property

    Public Property Font() As Font
        Get
            Return _font
        End Get
        Set(ByVal value As Font)
            _font = value
        End Set
    End Property

    Public Property Color() As Color
        Get
            Return _color
        End Get
        Set(ByVal value As Color)
            _color = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
        End Set
    End Property

    Public Property StartingPage() As Integer
        Get
            Return _startingPage
        End Get
        Set(ByVal value As Integer)
            _startingPage = value
        End Set
    End Property

    Public Sub New()
        _cells = New CellCollection()
        _tables = New TableCollection()
    End Sub

    ''' <summary>
    ''' A null or empty list returns before anything changes, so cells, tables and settings from an
    ''' earlier Build stay in place.
    ''' </summary>
    Public Sub Build(ByVal objWordlist As WordlistCollection, ByVal visible As Boolean, ByVal objFont As Font _
    , ByVal objColor As Color, ByVal width As Single, ByVal left As Single _
    , ByVal startPageTop As Single, ByVal startPageHeight As Single _
    , ByVal startingPage As Integer, ByVal myAddNewPageDelegate As Activity.AddNewPageDelegate)

        Dim tmpCell As Cell, tmpLabel As XLabel
        Dim i As Integer

        If objWordlist Is Nothing Then
            Exit Sub
        End If

        If objWordlist.Count = 0 Then
            Exit Sub
        End If

        Me.Visible = visible
        Me.Font = objFont
        Me.Color = objColor
        Me.Width = width
        Me.Left = left
        Me.StartPageTop = startPageTop
        Me.StartPageHeight = startPageHeight
        Me.StartingPage = startingPage

        _cells.Clear()
        For i = 0 To objWordlist.Count - 1
            tmpCell = New Cell()
            tmpLabel = New XLabel()
            ' Number
            tmpLabel.DrawInRectangle = False
            tmpLabel.Text = CInt(i + 1) & ". "
            tmpCell.Labels.Add(tmpLabel)
            ' Clue
            tmpLabel = New XLabel()
            tmpLabel.DrawInRectangle = True
            ' An entry with an empty clue shows its word instead.
            If objWordlist.Item(i).Clue = String.Empty Then
                tmpLabel.Text = objWordlist.Item(i).Word
            Else
                tmpLabel.Text = objWordlist.Item(i).Clue
            End If
            tmpCell.Labels.Add(tmpLabel)
            _cells.Add(tmpCell)
        Next

        ' FormatClues must run first, since ProcessClues decides placement from the cell heights
        ' it sets.
        FormatClues()
        ProcessClues(myAddNewPageDelegate)
    End Sub

    ''' <summary>
    ''' Sizes each cell for half of Width less a 15-unit gap, so a Width of 500 gives cells 235
    ''' wide. The number label gets room for three digits and the clue label takes the rest to its
    ''' right. The clue's width is set before its height is measured, and the cell takes the clue's
    ''' height.
    ''' </summary>
    Private Sub FormatClues()
        Dim tmpCell As Cell, tmpLabel As XLabel
        Dim i As Integer

        For Each tmpCell In _cells
            tmpCell.Width = CInt(Me.Width / 2 - 15)
            tmpCell.Left = Me.Left
            tmpLabel = tmpCell.Labels.Item(0)
            tmpLabel.Font = Me.Font
            tmpLabel.FontColor = Me.Color
            tmpLabel.Left = tmpCell.Left
            tmpLabel.Height = StringUtilities.GetLabelHeight(tmpLabel) + 4
            tmpLabel.Width = StringUtilities.GetStringWidth("999", Me.Font)
            tmpLabel = tmpCell.Labels.Item(1)
            tmpLabel.Font = Me.Font
            tmpLabel.FontColor = Me.Color
            tmpLabel.Left = tmpCell.Labels.Item(0).Left + tmpCell.Labels.Item(0).Width
            tmpLabel.Width = CInt(tmpCell.Width - tmpCell.Labels.Item(0).Width)
            tmpLabel.Height = StringUtilities.GetLabelHeight(tmpLabel) + 4
            tmpCell.Height = tmpLabel.Height
            i = i + 1
        Next
    End Sub

    ''' <summary>
    ''' targetTop is where the next cell goes and targetHeight is the space left below it in the
    ''' current column. Example: a column 100 high with cells 30 high takes three cells if the count
    ''' target allows, leaving 10. The fourth cell then moves to the right column, or, if already
    ''' there, to a new page built from the table the delegate returns.
    ''' </summary>
    Private Sub ProcessClues(ByVal myAddNewPageDelegate As Activity.AddNewPageDelegate)
        Dim maxHeight As Single, remainingHeight As Single, targetHeight As Single
        Dim numberOfCells As Integer
        Dim i As Integer
        Dim numberOfCellsRequired, targetNumberOfCellsPerPage As Integer
        Dim numberOfCellsOnColumn As Integer
        Dim columnNumber As Integer
        Dim tmpTable As Table
        Dim tmpCell As Cell, tmpColumn As Column, tmpLabel As XLabel
        Dim newTable As Table
        Dim numberOfCellsRendered As Integer
        Dim maxLeadingWidth As Integer
        Dim targetTop As Single

        Me.Tables.Clear()

        ' Creates tables 0 through StartingPage; a StartingPage of 2 gives three tables, and clues
        ' start on Tables.Item(2).
        For i = 0 To StartingPage

            tmpTable = New Table()
            Tables.Add(tmpTable)
        Next

        tmpTable = Tables.Item(StartingPage)
        tmpTable.Width = Width
        tmpTable.Height = StartPageHeight
        tmpTable.Left = Left
        tmpTable.Top = StartPageTop

        ' Two equal columns: a table 500 wide at Left 50 gets columns at 50 and 300, each 250
        ' wide.
        tmpColumn = New Column()
        tmpColumn.Left = tmpTable.Left
        tmpColumn.Width = CInt(tmpTable.Width / 2)
        tmpTable.Columns.Add(tmpColumn)

        tmpColumn = New Column()
        tmpColumn.Left = tmpTable.Left + CInt(tmpTable.Width / 2)
        tmpColumn.Width = CInt(tmpTable.Width / 2)
        tmpTable.Columns.Add(tmpColumn)

        targetTop = tmpTable.Top

        targetHeight = tmpTable.Height

        numberOfCells = Cells.Count

        ' Cells.Item(0) exists because Build returns on an empty list. If the first clue does not
        ' fit the start page's space, clues begin on a new page and StartingPage moves on by one.
        If targetHeight < Cells.Item(0).Height Then
            StartingPage = StartingPage + 1
            newTable = myAddNewPageDelegate()
            tmpTable = New Table()
            tmpTable.Width = newTable.Width
            tmpTable.Left = newTable.Left
            tmpTable.Top = newTable.Top
            tmpTable.Height = newTable.Height
            tmpColumn = New Column()
            tmpColumn.Left = tmpTable.Left
            tmpColumn.Width = CInt(tmpTable.Width / 2)
            tmpTable.Columns.Add(tmpColumn)
            tmpColumn = New Column()
            tmpColumn.Left = tmpTable.Left + CInt(tmpTable.Width / 2)
            tmpColumn.Width = CInt(tmpTable.Width / 2)
            tmpTable.Columns.Add(tmpColumn)
            remainingHeight += tmpTable.Height
            targetTop = tmpTable.Top
            targetHeight = tmpTable.Height
            Tables.Add(tmpTable)
        End If

        targetHeight = tmpTable.Height
        ' The left column's cell target comes from the cell count split over two columns; it is
        ' recomputed from the unplaced cells on each new page.
        targetNumberOfCellsPerPage = Utilities.EvenDistribution(numberOfCells, 2)
        columnNumber = 0
        numberOfCellsOnColumn = 0


        For Each tmpCell In _cells
            ' Checked once per cell, so a cell is placed after at most one column or page change,
            ' even if it is still taller than the space left.
            If targetHeight < tmpCell.Height Then
                If columnNumber = 0 Then
                    columnNumber = 1
                    targetTop = tmpTable.Top
                    targetHeight = tmpTable.Height
                Else
                    newTable = myAddNewPageDelegate()
                    tmpTable = New Table()
                    tmpTable.Width = newTable.Width
                    tmpTable.Left = newTable.Left
                    tmpTable.Top = newTable.Top
                    tmpTable.Height = newTable.Height
                    tmpColumn = New Column()
                    tmpColumn.Left = tmpTable.Left
                    tmpColumn.Width = CInt(tmpTable.Width / 2)
                    tmpTable.Columns.Add(tmpColumn)
                    tmpColumn = New Column()
                    tmpColumn.Left = tmpTable.Left + CInt(tmpTable.Width / 2)
                    tmpColumn.Width = CInt(tmpTable.Width / 2)
                    tmpTable.Columns.Add(tmpColumn)
                    targetTop = tmpTable.Top
                    targetHeight = tmpTable.Height
                    Tables.Add(tmpTable)
                    columnNumber = 0
                    numberOfCellsRequired = numberOfCells - numberOfCellsRendered
                    targetNumberOfCellsPerPage = Utilities.EvenDistribution(numberOfCellsRequired, 2)
                    numberOfCellsOnColumn = 0
                End If
            End If

            tmpCell.Top = targetTop
            For Each tmpLabel In tmpCell.Labels
                tmpLabel.Top = targetTop
            Next
            tmpTable.Columns.Item(columnNumber).Cells.Add(tmpCell)
            targetTop = tmpCell.Top + tmpCell.Height
            ' Column heights add up the heights of their cells and later give each table's
            ' ActualHeight.
            tmpTable.Columns.Item(columnNumber).Height = tmpTable.Columns.Item(columnNumber).Height + tmpCell.Height
            targetHeight -= tmpCell.Height
            numberOfCellsRendered = numberOfCellsRendered + 1
            numberOfCellsOnColumn = numberOfCellsOnColumn + 1

            ' Reaching the target moves the left column on to the right one. The count is not
            ' reset, so the right column fills until its height runs out.
            If numberOfCellsOnColumn = targetNumberOfCellsPerPage Then
                If columnNumber = 0 Then
                    columnNumber = 1
                    targetTop = tmpTable.Top
                    targetHeight = tmpTable.Height
                End If
            End If
        Next

        ' A table's ActualHeight is its taller column; tables before the starting page have no
        ' columns and get 0.
        For Each tmpTable In Me.Tables
            maxHeight = 0
            For Each tmpColumn In tmpTable.Columns
                If tmpColumn.Height > maxHeight Then
                    maxHeight = tmpColumn.Height
                End If
            Next
            tmpTable.ActualHeight = maxHeight
        Next

        ' Numbers run by page, left column before right, top to bottom, which is the order the
        ' cells were placed in.
        i = 1
        For Each tmpTable In Me.Tables
            For Each tmpColumn In tmpTable.Columns
                For Each tmpCell In tmpColumn.Cells
                    tmpCell.Labels.Item(0).Text = CInt(i) & ". "
                    i = i + 1
                Next
            Next
        Next

        ' The number area fits the widest possible number: "100." past 99 clues, "99." otherwise.
        If numberOfCells > 99 Then
            maxLeadingWidth = StringUtilities.GetStringWidth("100.", Me.Font)
        Else
            maxLeadingWidth = StringUtilities.GetStringWidth("99.", Me.Font)
        End If

        For Each tmpTable In Me.Tables
            For Each tmpColumn In tmpTable.Columns
                For Each tmpCell In tmpColumn.Cells
                    tmpCell.Width = tmpColumn.Width - 15
                    tmpCell.Left = tmpColumn.Left
                    tmpCell.Labels.Item(0).Width = StringUtilities.GetStringWidth(tmpCell.Labels.Item(0).Text, tmpCell.Labels.Item(0).Font)
                    ' Right-aligns each number in that area so the periods line up. With
                    ' maxLeadingWidth 20 and a number 12 wide, the number starts 8 units in, and
                    ' the clue starts 3 units after the number ends.
                    tmpCell.Labels.Item(0).Left = tmpCell.Left + maxLeadingWidth - tmpCell.Labels.Item(0).Width
                    tmpCell.Labels.Item(1).Left = tmpCell.Labels.Item(0).Left + tmpCell.Labels.Item(0).Width + 3
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Draws only when Visible is set and a table exists for pageNumber; pages past the last table
    ''' draw nothing.
    ''' </summary>
    Public Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics _
    , ByVal leftOffset As Integer, ByVal topOffset As Integer _
    , ByVal zoom As Single, ByVal stringFormat As StringFormat)

        If Visible AndAlso pageNumber < Tables.Count Then
            Tables.Item(pageNumber).Draw(graphics, leftOffset, topOffset, zoom, False, stringFormat)
        End If

    End Sub

    Public Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics)

        If Visible AndAlso pageNumber < Tables.Count Then
            Tables.Item(pageNumber).DrawPdf(graphics, False)
        End If

    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Font holds the same object that was passed to Build, so this disposes the
                ' caller's font along with the cells and tables.
                If Not _cells Is Nothing Then
                    _cells.Dispose()
                End If
                If Not _tables Is Nothing Then
                    _tables.Dispose()
                End If
                If Not _font Is Nothing Then
                    _font.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
