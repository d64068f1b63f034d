Imports dbAutoTrack.PDFWriter.Graphics

''' <summary>
''' Builds and draws a word bank as a bordered table whose columns are filled top to bottom, one
''' word per cell. Build must run before Draw or DrawPdf has anything to show. The table belongs to
''' this frame and is disposed with it.
''' </summary>
Public Class FrameWordBank
    Implements IDisposable

#Region " Variables "

    Private _table As New Table

#End Region

#Region " Constructors "

#End Region

#Region " Public Properties "

    Public Property Table() As Table
        Get
            Return _table
        End Get
        Set(ByVal Value As Table)
            _table = value
        End Set
    End Property

    Public Property PageNumber() As Integer

    Public Property Visible() As Boolean

#End Region

#Region " Public Methods "

    Public Sub Build(ByVal left As Single, ByVal width As Single, ByVal top As Single, ByVal objWordlist As WordlistCollection, ByVal page As Integer, ByVal borderColor As Color, ByVal borderWidth As Integer, ByVal borderVisible As Boolean, ByVal textCase As TextCaseExtendedEnumeration, ByVal objFont As Font, ByVal numberOfColumns As Integer, ByVal objColor As Color)

        If objWordlist Is Nothing Then
            Throw New ArgumentNullException("objWordlist")
        End If

        ' Set the page number
        Me.PageNumber = page

        ' Clear all collections
        Table.Columns.Clear()
        Table.Rows.Clear()
        Table.Cells.Clear()

        ' The table is cleared and PageNumber is set before this exit, so an empty list or hidden
        ' frame leaves an empty table instead of one left over from an earlier build.
        If objWordlist.Count = 0 Or Not Me.Visible Then
            Exit Sub
        End If

        Dim columnIndex As Integer
        Dim columnTop As Single
        Dim columnHeight As Single
        Dim left_column As Single
        Dim widthColumn As Single
        Dim objFrameWordBankColumn As Column
        Dim objLabel As XLabel
        ' The ListBox only holds the cased texts in word-list order, so a word's index matches its
        ' slot in the list.
        Dim objListWordTexts As New ListBox
        Dim objFrameWordBankRow As Row
        Dim objWord As WordItem
        Dim numberOfItemsPerColumn As Integer
        Dim rowIndex As Integer
        Dim left_rows As Single
        Dim top_rows As Single
        Dim widthRow As Single
        Dim labelText As String = String.Empty
        Dim lineHeight As Integer
        Dim wordIndex As Integer

        ' Fill the text to display from vocabulary word objects
        For Each objWord In objWordlist
            Select Case textCase
                Case TextCaseExtendedEnumeration.Lowercase
                    ' Case mapping uses the current culture, so the same word can come out
                    ' differently on machines with different regional settings.
                    labelText = objWord.Word.ToLower(Globalization.CultureInfo.CurrentCulture)
                Case TextCaseExtendedEnumeration.Uppercase
                    labelText = objWord.Word.ToUpper(Globalization.CultureInfo.CurrentCulture)
                Case TextCaseExtendedEnumeration.OriginalCase
                    labelText = objWord.Word.ToString()
            End Select

            objListWordTexts.Items.Add(labelText)
        Next

        ' Set display property
        If borderVisible = True Then
            Table.Borders.ShowAll(True)
            Table.Borders.Color = borderColor
            Table.Borders.Width = borderWidth
        Else
            Table.Borders.ShowAll(False)
        End If

        ' Get the height needed to display text with the specified font
        lineHeight = StringUtilities.GetSingleLineStringHeight("SomeText", objFont)

        ' If (textLines + 1) * columns > available space, then we need to reduce the column count by 1
        numberOfItemsPerColumn = Utilities.EvenDistribution(objWordlist.Count, numberOfColumns)

        ' Number of columns may need to be modified
        If numberOfItemsPerColumn * (numberOfColumns - 1) >= objWordlist.Count Then
            ' A column is dropped when the others can already hold every word. For example, 3 per
            ' column across 4 columns gives 3 * 3 = 9 >= 7 words, so 3 columns are used. Only one
            ' column is ever dropped.
            numberOfColumns = numberOfColumns - 1
            numberOfItemsPerColumn = Utilities.EvenDistribution(objWordlist.Count, numberOfColumns)
        End If

        Table.Left = left
        Table.Width = width
        Table.Top = top
        ' Each row is one line plus 1 unit, and the border is counted on both sides. For example,
        ' a 14 line with 5 rows and border width 1 gives 15 * 5 + 2 = 77. Borders.Width is used
        ' even when borders are hidden.
        Table.Height = (lineHeight + 1) * numberOfItemsPerColumn + (Table.Borders.Width * 2)

        ' Variables for columns
        left_column = Table.Left + Table.Borders.Width
        ' The inner width is shared equally, e.g. (400 - 2 * 2) / 3 = 132 per column. Each column
        ' starts where the last one ended.
        widthColumn = ((Table.Width) - (Table.Borders.Width * 2)) / numberOfColumns
        columnTop = Table.Top + Table.Borders.Width
        columnHeight = (Table.Height) - (Table.Borders.Width * 2)

        ' Loop to create columns
        For columnIndex = 0 To (numberOfColumns - 1)
            objFrameWordBankColumn = New Column
            objFrameWordBankColumn.Top = columnTop
            objFrameWordBankColumn.Height = columnHeight
            objFrameWordBankColumn.Width = widthColumn
            objFrameWordBankColumn.Left = left_column
            left_column = left_column + widthColumn
            Table.Columns.Add(objFrameWordBankColumn)
        Next

        ' Variables for rows
        left_rows = Table.Left + Table.Borders.Width
        widthRow = (Table.Width) - (Table.Borders.Width * 2)
        top_rows = Table.Top + Table.Borders.Width

        ' Loop to create rows
        For rowIndex = 0 To (numberOfItemsPerColumn - 1)
            objFrameWordBankRow = New Row
            objFrameWordBankRow.Width = widthRow
            objFrameWordBankRow.Left = left_rows
            objFrameWordBankRow.Top = top_rows
            ' This must stay equal to the per-row term in Table.Height, so the rows exactly fill
            ' the column height.
            objFrameWordBankRow.Height = lineHeight + 1
            top_rows = objFrameWordBankRow.Top + objFrameWordBankRow.Height
            Table.Rows.Add(objFrameWordBankRow)
        Next

        ' Fill the cells with the appropriate data.
        ' Loop through cells and label resize flow text 
        For Each objFrameWordBankColumn In Table.Columns
            ' Words run down the first column and then on into the next, so word order reads
            ' column by column.
            For rowIndex = 0 To Table.Rows.Count - 1
                objFrameWordBankRow = Table.Rows(rowIndex)

                ' Get the label text
                If wordIndex < objWordlist.Count Then
                    labelText = CType(objListWordTexts.Items(wordIndex), String)

                    ' If this is an empty label at the start of a line, skip it
                    If objFrameWordBankRow.Index = 0 And labelText.Trim = String.Empty Then
                        wordIndex = wordIndex + 1
                        ' This undoes the For loop's increment, so Continue For lands on the same
                        ' row.
                        rowIndex = rowIndex - 1
                        Continue For
                    End If

                    objLabel = New XLabel

                    ' Create a new label to fill the cell
                    objLabel.Top = objFrameWordBankRow.Top
                    objLabel.Height = objFrameWordBankRow.Height
                    objLabel.Width = objFrameWordBankColumn.Width
                    objLabel.Left = objFrameWordBankColumn.Left
                    objLabel.Font = objFont
                    objLabel.FontColor = objColor
                    objLabel.Text = labelText
                    wordIndex = wordIndex + 1

                    ' Add the label to the row
                    objFrameWordBankRow.Labels.Add(objLabel)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Repeats Build's column and height rules without building cells, so space can be reserved
    ''' first. Any change to Build's sizing must be made here too. Setting Table.Height is a side
    ''' effect.
    ''' </summary>
    Public Function GetRequiredSpace(ByVal objWordlist As WordlistCollection, ByVal objFont As Font, ByVal numberOfColumns As Integer) As Single

        If objWordlist Is Nothing Then
            Throw New ArgumentNullException("objWordlist")
        End If

        Dim lineheight As Integer
        Dim itemsPerColumn As Integer

        ' Get the height needed to display text with the specified font
        lineheight = StringUtilities.GetSingleLineStringHeight("SomeText", objFont)

        ' If (textLines + 1) * columns > available space, then we need to reduce the column count by 1
        itemsPerColumn = Utilities.EvenDistribution(objWordlist.Count, numberOfColumns)

        ' Number of columns may need to be modified
        If itemsPerColumn * (numberOfColumns - 1) >= objWordlist.Count Then
            numberOfColumns = numberOfColumns - 1
            itemsPerColumn = Utilities.EvenDistribution(objWordlist.Count, numberOfColumns)
        End If

        Table.Height = ((lineheight + 1) * itemsPerColumn + CInt(Table.Borders.Width * 2))

        Return Table.Height
    End Function

    ''' <summary>
    ''' Draws only when the frame is visible and was built for the page being drawn.
    ''' </summary>
    Public Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal stringFormat As StringFormat)
        If Visible Then
            If Me.PageNumber = pageNumber Then
                table.Draw(graphics, leftOffset, topOffset, zoom, False, stringFormat)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same visibility and page rule as Draw.
    ''' </summary>
    Public Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics)
        If Me.Visible Then
            If Me.PageNumber = pageNumber Then
                table.DrawPdf(graphics, False)
            End If
        End If
    End Sub
#End Region

#Region " IDisposable "
    'IDisposable
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The table is disposed at most once, and a second call does nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _table Is Nothing Then
                    _table.Dispose()
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
