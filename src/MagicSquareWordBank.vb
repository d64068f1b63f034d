''' <summary>
''' Lays out a list of words as a multi-column table, optionally bordered, and splits it across
''' print pages, then draws one page's table to a screen graphics surface or a PDF. Build fills the
''' state. It converts each word's case, builds one tall word table with columns and rows, fills
''' labels column by column, then moves its rows into per-page tables in Tables, asking the caller's
''' delegate for each overflow page. Draw and DrawPdf render the table whose index equals the
''' requested page number, so Build must run first. Dispose releases the table collection.
''' </summary>
Public Class MagicSquareWordBank
    Implements IDisposable
    Private _pageNumber As Integer
    Property PageNumber() As Integer
        Get
            Return _pageNumber
        End Get
        Set(ByVal value As Integer)
            _pageNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Holds one table per page index, and entries before the starting page stay empty with no
    ''' rows.
    ''' </summary>
    Private _tables As TableCollection
    Public ReadOnly Property Tables() As TableCollection
        Get
            Return _tables
        End Get
    End Property

    Public Sub New()
        _tables = New TableCollection
    End Sub
    Public Sub Build(ByVal left As Single, ByVal width As Single, ByVal startPageTop As Single, ByVal startPageHeight As Single, ByVal startingPage As Integer, ByVal words() As String, ByVal borderColor As Color, ByVal borderWidth As Integer, ByVal borderVisible As Boolean, ByVal textCase As TextCaseExtendedEnumeration, ByVal objFont As Font, ByVal numberOfColumns As Integer, ByVal objColor As Color, ByVal myAddNewPageDelegate As Activity.AddNewPageDelegate)
        ' A null array is rejected up front, before any layout state is touched.
        If words Is Nothing Then
            Throw New ArgumentNullException("words")
        End If
        PageNumber = PageNumber
        '******************************************************************************
        '*** Parameters used to create the word print table
        '******************************************************************************
        Dim iColumn As Integer                              '*** counter for column creation
        Dim iRow As Integer                                 '*** counter for cell creation
        Dim iColLeft As Single                              '*** Left position of column
        Dim iColWidth As Single                             '*** width of column
        Dim iColSeqHeight As Single                         '*** sequential heighting of columns
        Dim iColSeqTop As Single                            '*** sequential top of columns
        Dim iRowTop As Single
        Dim iCellWidth As Single                            '*** Width of cell
        Dim iCellHeight As Single                           '*** Height of cell
        Dim iCellLeft As Single                             '*** Left position of cell
        Dim iCellSeqTop As Single                           '*** sequential top of celss
        Dim objRow As Row
        Dim intRowsPerTable As Integer                      '*** number of rows required to post each table
        Dim column As Column
        Dim objLabel As XLabel
        Dim intIndex As Integer
        Dim objWordTable As New Table
        ' A ListBox serves only as a list of the case-converted words, which are read back by
        ' index when the labels are made.
        Dim lstWords As New ListBox
        Dim strWord As String = String.Empty
        ' Loads indices 0 to UBound-1, which is the same count later used as intNumberOfWords.
        For intCount As Integer = 0 To UBound(words) - 1
            ' Case conversion uses the current culture, so the results can differ by locale, for
            ' example the Turkish dotted and dotless i.
            Select Case textCase
                Case TextCaseExtendedEnumeration.Lowercase
                    strWord = words(intCount).ToLower(Globalization.CultureInfo.CurrentCulture)
                Case TextCaseExtendedEnumeration.Uppercase
                    strWord = words(intCount).ToUpper(Globalization.CultureInfo.CurrentCulture)
                Case TextCaseExtendedEnumeration.OriginalCase
                    strWord = words(intCount).ToString
            End Select
            lstWords.Items.Add(strWord)
        Next intCount

        '******************************************************************************
        '*** First, create the word table
        '******************************************************************************
        If borderVisible Then
            objWordTable.Borders.ShowAll(True)
            objWordTable.Borders.Color = borderColor
            objWordTable.Borders.Width = borderWidth
        Else
            objWordTable.Borders.ShowAll(False)
        End If
        ' Row height is the measured height of one line of text in the chosen font, and each row
        ' adds one unit to it.
        Dim intLineHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", objFont)
        Dim intNumberOfWords As Integer = UBound(words)
        intRowsPerTable = Utilities.EvenDistribution(intNumberOfWords, numberOfColumns)
        ' If one fewer column could still hold every word at the same row count, a column is
        ' dropped and the rows are recomputed. For example, if EvenDistribution gave 3 rows for 7
        ' words over 4 columns, then 3 × 3 = 9 ≥ 7, so 3 columns are used.
        If intRowsPerTable * (numberOfColumns - 1) >= intNumberOfWords Then
            numberOfColumns -= 1
            intRowsPerTable = Utilities.EvenDistribution(intNumberOfWords, numberOfColumns)
        End If
        objWordTable.Left = left
        objWordTable.Width = width
        objWordTable.Top = startPageTop
        ' The height fits exactly the rows plus the top and bottom border. With line height 14, 5
        ' rows and border 1, it is 15 × 5 + 2 = 77.
        objWordTable.Height = (intLineHeight + 1) * intRowsPerTable + objWordTable.Borders.Width * 2

        iColSeqTop = objWordTable.Top + objWordTable.Borders.Width
        ' Columns share the inner width equally. With width 300, border 2 and 3 columns, each
        ' column is 98.67 wide, and each Left advances by that width.
        iColWidth = (objWordTable.Width - objWordTable.Borders.Width * 2) / numberOfColumns
        iColLeft = objWordTable.Left + objWordTable.Borders.Width
        iColSeqHeight = objWordTable.Height - objWordTable.Borders.Width * 2
        For iColumn = 0 To numberOfColumns - 1
            column = New Column
            column.Top = iColSeqTop
            column.Height = iColSeqHeight
            column.Width = iColWidth
            column.Left = iColLeft
            iColLeft += iColWidth
            objWordTable.Columns.Add(column)
        Next iColumn
        '******************************************************************************
        '*** After creating the table columns, create the table rows
        '******************************************************************************
        iCellLeft = objWordTable.Left + objWordTable.Borders.Width
        ' Rows span the full inner width and stack downward from just inside the top border.
        iCellWidth = objWordTable.Width - objWordTable.Borders.Width * 2
        iRowTop = objWordTable.Top + objWordTable.Borders.Width
        For iRow = 0 To intRowsPerTable - 1
            objRow = New Row
            objRow.Width = iCellWidth
            objRow.Left = iCellLeft
            objRow.Top = iRowTop
            objRow.Height = intLineHeight + 1
            iRowTop = objRow.Top + objRow.Height
            objWordTable.Rows.Add(objRow)
        Next iRow
        '******************************************************************************
        '*** After creating the rows, assign the labels to their appropriate row
        '******************************************************************************
        For Each column In objWordTable.Columns
            For counter As Integer = 0 To objWordTable.Rows.Count - 1
                objRow = objWordTable.Rows.Item(counter)
                '*** Catch condition to ensure that objLabels are not created for blank words
                If intIndex < intNumberOfWords Then
                    strWord = CType(lstWords.Items.Item(intIndex), String)
                    ' A blank word that would land in the first row is skipped, and the counter is
                    ' stepped back so the same row is tried with the next word. This keeps a
                    ' column from starting with a gap. Blank words in later rows still get empty
                    ' labels.
                    If objRow.Index = 0 And strWord.Trim = String.Empty Then
                        intIndex += 1
                        counter -= 1
                    Else
                        objLabel = New XLabel
                        objLabel.Top = objRow.Top
                        objLabel.Height = objRow.Height
                        objLabel.Width = column.Width
                        objLabel.Left = column.Left
                        objLabel.Font = objFont
                        objLabel.FontColor = objColor
                        objLabel.Text = strWord
                        intIndex += 1
                        objRow.Labels.Add(objLabel)
                    End If
                End If
            Next counter
        Next column
        Dim objPrintTable As Table
        ' Tables is rebuilt from scratch, with empty tables for indices 0 through startingPage, so
        ' that a table's index equals its page number.
        Me.Tables.Clear()
        For intCount As Integer = 0 To startingPage
            objPrintTable = New Table
            Me.Tables.Add(objPrintTable)
        Next intCount
        '******************************************************************************
        '*** Create a table
        '******************************************************************************
        Dim counter2 As Integer = startingPage
        objPrintTable = Me.Tables.Item(counter2)
        objPrintTable.Left = left
        objPrintTable.Width = width
        objPrintTable.Height = startPageHeight
        objPrintTable.Top = startPageTop
        iCellSeqTop = objPrintTable.Top
        ' Tracks the free height on the current page, and rows are placed until the next one no
        ' longer fits.
        Dim iHeightRemainingOnPage As Single = objPrintTable.Height
        For Each objRow In objWordTable.Rows
            ' On overflow, the current table is trimmed to the height actually used. The delegate
            ' then supplies the next page's table, whose position and size are copied into a fresh
            ' table appended to Tables. For example, with page height 100 and rows of 15, six rows
            ' fit (90) and leave 10, so the seventh row starts a new page.
            If iHeightRemainingOnPage < objRow.Height Then
                objPrintTable.Height -= iHeightRemainingOnPage
                Dim objPrintTable2 As Table = myAddNewPageDelegate.Invoke
                objPrintTable = New Table
                objPrintTable.Width = objPrintTable2.Width
                objPrintTable.Left = objPrintTable2.Left
                objPrintTable.Top = objPrintTable2.Top
                objPrintTable.Height = objPrintTable2.Height
                iCellSeqTop = objPrintTable.Top
                iHeightRemainingOnPage = objPrintTable.Height
                Me.Tables.Add(objPrintTable)
            End If
            Dim objNewRow As New Row
            ' The word table's own row object is reused, not copied. Its top and its labels' tops
            ' are moved to the current position on the page.
            objNewRow = objRow
            objNewRow.Top = iCellSeqTop
            For Each objNewLabel As XLabel In objNewRow.Labels
                objNewLabel.Top = iCellSeqTop
            Next objNewLabel
            iCellSeqTop += objRow.Height
            iHeightRemainingOnPage -= objRow.Height
            objPrintTable.Rows.Add(objNewRow)
        Next objRow
        '******************************************************************************
        '*** Size the page to match the actual task
        '******************************************************************************
        objPrintTable.Height -= iHeightRemainingOnPage

        If borderVisible Then
            For Each objPrintTable In Me.Tables
                ' Borders are turned on only for tables with rows, so the empty tables before the
                ' starting page stay unbordered.
                If objPrintTable.Rows.Count > 0 Then
                    objPrintTable.Borders.ShowAll(True)
                    objPrintTable.Borders.Color = borderColor
                    objPrintTable.Borders.Width = borderWidth
                End If
            Next objPrintTable
        Else
            For Each objPrintTable In Me.Tables
                objPrintTable.Borders.ShowAll(False)
            Next objPrintTable
        End If
    End Sub
    '******************************************************************************
    '*** Actually draw the task
    '******************************************************************************
    Public Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal stringFormat As StringFormat)
        ' A page number with no table, such as one past the last page built, draws nothing.
        If pageNumber < Me.Tables.Count Then
            Me.Tables.Item(pageNumber).Draw(graphics, leftOffset, topOffset, zoom, False, stringFormat)
        End If
    End Sub
    ''' <summary>
    ''' Renders the same per-page table to a PDF graphics surface, using the same index guard as
    ''' Draw.
    ''' </summary>
    Public Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics)
        If pageNumber < Me.Tables.Count Then
            Me.Tables.Item(pageNumber).DrawPdf(graphics, False)
        End If
    End Sub
#Region " IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls
    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The flag makes repeated calls do nothing. The table collection is released only when
        ' disposing is True.
        If Not Me.disposedValue Then
            If disposing Then
                '******************************************************************************
                '*** Cleanup any resources being used.
                '******************************************************************************
                If Me.Tables IsNot Nothing Then
                    Me.Tables.Dispose()
                End If

            End If

        End If
        Me.disposedValue = True
    End Sub
#End Region
#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose

        ' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime that no finalizer call is needed, since cleanup has already run.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
