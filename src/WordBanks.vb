' Lays out a word list as a multi-column table of text labels and splits its rows across
' page-sized tables for screen and PDF drawing, alongside three event-argument types that each
' carry a path string. WordBank1 and WordBank2 follow the same path: Build applies the chosen
' letter case, fills a single staging table column by column, then moves its rows in order into
' Tables, one table per page, calling the supplied delegate whenever a row no longer fits. Tables
' is indexed by page number, so Draw and DrawPdf render only after Build has filled it, and only
' for pages it covers. Dispose releases the Tables collection.
Imports dbAutoTrack.PDFWriter.Graphics

''' <summary>
''' Event data holding one path string; the constructor stores the given value as is, and the setter
''' can replace it later.
''' </summary>
Public Class LoadActivityWordlistEventArgs : Inherits EventArgs
    Private _path As String = String.Empty
    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
        End Set
    End Property
    Public Sub New(ByVal path As String)
        _path = path
    End Sub
End Class

''' <summary>
''' Same shape as the wordlist arguments: a single replaceable path.
''' </summary>
Public Class LoadActivitySentencesEventArgs : Inherits EventArgs
    Private _path As String = String.Empty
    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
        End Set
    End Property
    Public Sub New(ByVal path As String)
        _path = path
    End Sub
End Class

''' <summary>
''' Same shape as the other two argument types: a single replaceable path.
''' </summary>
Public Class LoadActivityTextEventArgs : Inherits EventArgs
    Private _path As String = String.Empty
    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
        End Set
    End Property
    Public Sub New(ByVal path As String)
        _path = path
    End Sub
End Class

''' <summary>
''' Builds the per-page tables for a word list whose per-column word counts come from
''' GetColumnItems; Build also rewrites each WordItem's ModifiedWord as a side effect.
''' </summary>
Public Class WordBank1 : Implements IDisposable

#Region "Public Fields, Constants and Types"

    ''' <summary>
    ''' One table per page index; slots before the starting page hold empty tables so that
    ''' Tables(page) lines up with page numbers.
    ''' </summary>
    Private _tables As TableCollection
    ''' <summary>
    ''' Checked by Draw and DrawPdf only; Build in this class runs whatever its value.
    ''' </summary>
    Private _visible As Boolean

#End Region

#Region "Public Shared Properties"

    Public ReadOnly Property Tables() As TableCollection
        Get
            Return _tables
        End Get
    End Property

#End Region

#Region "Properties"

    Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property

#End Region

#Region "Constructors"

    Public Sub New()
        _tables = New TableCollection
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' left is margin
    ''' </summary>
    ''' <param name="left"></param>
    ''' <param name="width"></param>
    ''' <param name="startPageTop"></param>
    ''' <param name="startPageHeight"></param>
    ''' <param name="startingPage"></param>
    ''' <remarks></remarks>
    Public Sub Build(ByVal left As Single, _
            ByVal width As Single, _
            ByVal startPageTop As Single, _
            ByVal startPageHeight As Single, _
            ByVal startingPage As Integer, _
            ByVal objWordlist As WordlistCollection, _
            ByVal borderColor As Color, _
            ByVal borderWidth As Integer, _
            ByVal borderVisible As Boolean, _
            ByVal objFont As Font, _
            ByVal numberOfColumns As Integer, _
            ByVal objColor As Color, _
            ByVal numbered As Boolean, _
            ByVal textCase As TextCaseExtendedEnumeration, _
            ByVal myAddNewPageDelegate As Activity.AddNewPageDelegate)

        ' The list is walked twice below, so null is rejected before any word is changed or Tables
        ' is cleared.
        If objWordlist Is Nothing Then Throw New ArgumentNullException("objWordlist")

        Dim objWord As WordItem

        ' Case is written into each WordItem's ModifiedWord, so the caller's items are changed; a
        ' textCase outside these three values leaves ModifiedWord as it was.
        For Each objWord In objWordlist
            Select Case textCase
                Case TextCaseExtendedEnumeration.Lowercase
                    objWord.ModifiedWord = objWord.Word.ToLower(System.Globalization.CultureInfo.CurrentCulture)

                Case TextCaseExtendedEnumeration.Uppercase
                    objWord.ModifiedWord = objWord.Word.ToUpper(System.Globalization.CultureInfo.CurrentCulture)

                Case TextCaseExtendedEnumeration.OriginalCase
                    objWord.ModifiedWord = objWord.Word.ToString()

            End Select
        Next

        Dim i As Integer

        Dim availableHeight As Single
        Dim nextX As Single
        Dim nextY As Single
        Dim colWidth As Single
        Dim objColumn As Column
        Dim objLabel As XLabel
        Dim objRow As Row
        Dim objNewRow As Row

        Dim availableWidth As Single
        Dim availableTop As Single
        Dim rowWidth As Single
        Dim zzz As Integer

        Dim objFirstTable As New Table
        Dim objTable As Table

        Dim availableHeightOnCurrentPage As Single

        If borderVisible = True Then
            objFirstTable.Borders.ShowAll(True)
            objFirstTable.Borders.Color = borderColor
            objFirstTable.Borders.Width = borderWidth
        Else
            objFirstTable.Borders.ShowAll(False)
        End If

        ' Row height is measured from a fixed sample string in the chosen font, so every row gets
        ' the same height whatever its word; one extra unit is added wherever that height is used.
        Dim objRowHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", objFont)
        ' maxRows sizes the staging table, while the per-column counts in arrList decide how many
        ' of those rows each column actually fills.
        Dim maxRows As Integer = Utilities.EvenDistribution(objWordlist.Count, numberOfColumns)

        Dim arrList As ArrayList = GetColumnItems(numberOfColumns, objWordlist.Count)

        objFirstTable.Left = left
        objFirstTable.Width = width
        objFirstTable.Top = startPageTop
        ' The staging table is tall enough for every row plus top and bottom borders; it is never
        ' added to Tables, only its rows are moved there.
        objFirstTable.Height = (objRowHeight + 1) * maxRows + (objFirstTable.Borders.Width * 2)

        'Create the requisite number of columns
        nextX = objFirstTable.Left + objFirstTable.Borders.Width
        ' CInt rounds to the nearest whole unit: an inner width of 500 in 3 columns gives 166.67,
        ' stored as 167, so the columns can run one unit past the inner width.
        colWidth = CInt((objFirstTable.Width - objFirstTable.Borders.Width * 2) / numberOfColumns)
        nextY = objFirstTable.Top + objFirstTable.Borders.Width
        availableHeight = objFirstTable.Height - (objFirstTable.Borders.Width * 2)

        For i = 0 To numberOfColumns - 1
            objColumn = New Column

            objColumn.Top = nextY
            objColumn.Height = availableHeight
            objColumn.Width = colWidth
            objColumn.Left = nextX
            nextX = nextX + colWidth
            objFirstTable.Columns.Add(objColumn)

        Next

        'Create the requisite number of rows
        'and assign the top and height to the rows
        availableWidth = objFirstTable.Left + objFirstTable.Borders.Width
        rowWidth = objFirstTable.Width - (objFirstTable.Borders.Width * 2)
        availableTop = objFirstTable.Top + objFirstTable.Borders.Width

        ' Rows are stacked with no gap, each rowHeight + 1 tall, starting just inside the top
        ' border.
        For i = 0 To maxRows - 1
            objRow = New Row

            objRow.Width = rowWidth
            objRow.Left = availableWidth
            objRow.Top = availableTop
            objRow.Height = (objRowHeight + 1)

            availableTop = objRow.Top + objRow.Height

            objFirstTable.Rows.Add(objRow)
        Next

        Dim modifiedName As String
        modifiedName = String.Empty

        ' Index into objWordlist of the next word to place; Nothing here means 0. It keeps
        ' advancing across columns, so words fill column 1 top to bottom, then column 2, and so
        ' on.
        Dim labelNumber As Integer = Nothing

        'Loop through all the columns.
        'with each column set the next row.
        'Possibly have something to determine if the end of
        'the row set in an each is reached. If so increment 
        'to the next cell.
        For zzz = 0 To objFirstTable.Columns.Count - 1

            objColumn = objFirstTable.Columns(zzz)
            ' Each column fills only as many rows as arrList assigns it, so later columns can be
            ' shorter than the first.
            For i = 0 To CInt(arrList(zzz)) - 1

                objRow = objFirstTable.Rows(i)

                ' Stops placing labels once every word is used, even if the column counts add up
                ' to more rows than words.
                If labelNumber < objWordlist.Count Then

                    If numbered Then
                        modifiedName = CInt(labelNumber + 1).ToString(System.Globalization.CultureInfo.CurrentCulture) & ". " & objWordlist.Item(labelNumber).ModifiedWord
                    Else
                        modifiedName = objWordlist.Item(labelNumber).ModifiedWord
                    End If

                    ' A blank word may not open a column: its number is consumed and i is stepped
                    ' back so the same row retries with the next word. With numbering on, the text
                    ' always holds the number and never trims to empty, so this skip only happens
                    ' in unnumbered lists.
                    If objRow.Index = 0 And modifiedName.Trim = String.Empty Then
                        labelNumber = labelNumber + 1
                        i = i - 1
                    Else
                        ' Create a new XLabel
                        objLabel = New XLabel

                        ' Set the X and Y coordinates of the XLabel
                        objLabel.Top = objRow.Top
                        objLabel.Height = objRow.Height
                        objLabel.Width = objColumn.Width
                        objLabel.Left = objColumn.Left

                        ' Set the Font properties of the XLabel
                        objLabel.Font = objFont
                        objLabel.FontColor = objColor

                        ' Set the Text property of the XLabel
                        objLabel.Text = modifiedName
                        labelNumber = labelNumber + 1

                        ' Append the new XLabel to the list of XLabel in the 
                        ' XLabelCollection
                        objRow.Labels.Add(objLabel)

                    End If

                End If

            Next

        Next

        ' Loop through all the rows.
        ' with each row save the column, top/left, width/height, etc.
        ' into the next row.
        ' create new tables where it needs to.

        'Reinitialize and recreate the Tables Collection
        Tables.Clear()
        ' Creates startingPage + 1 tables so that index startingPage exists; for example,
        ' startingPage 2 gives tables 0, 1 and 2, with 0 and 1 left without rows.
        For i = 0 To startingPage
            objTable = New Table
            Tables.Add(objTable)
        Next

        Dim newTableCount As Integer = startingPage

        ' Only the starting page takes the caller's geometry; later pages take theirs from the
        ' delegate.
        objTable = Tables(newTableCount)
        objTable.Left = left
        objTable.Width = width
        objTable.Height = startPageHeight
        objTable.Top = startPageTop

        nextY = objTable.Top
        availableHeightOnCurrentPage = objTable.Height

        'Loop through all the rows in the 1st table, which is
        'holding all the LabelsRows that will eventually be broken up
        'across the appropriate third-hole punched pages. 

        For Each objRow In objFirstTable.Rows
            ' Checked once per row: when the row does not fit, the current table is trimmed to the
            ' height it used and a new page begins. A row taller than a whole new page is still
            ' placed there, which leaves the remaining height negative.
            If availableHeightOnCurrentPage < objRow.Height Then
                'Set the height of the current table
                objTable.Height = objTable.Height - availableHeightOnCurrentPage

                'create a new page
                objFirstTable = myAddNewPageDelegate.Invoke()

                objTable = New Table
                objTable.Width = objFirstTable.Width
                objTable.Left = objFirstTable.Left
                objTable.Top = objFirstTable.Top
                objTable.Height = objFirstTable.Height

                nextY = objTable.Top
                availableHeightOnCurrentPage = objTable.Height

                Tables.Add(objTable)

            End If

            objNewRow = New Row
            ' The staging row itself is what gets placed: its Top and each label's Top are
            ' rewritten to the current page position, while Left and Width stay as laid out in the
            ' staging table.
            objNewRow = objRow

            objNewRow.Top = nextY
            For Each objLabel In objNewRow.Labels
                objLabel.Top = nextY
            Next

            nextY = nextY + objRow.Height
            availableHeightOnCurrentPage = availableHeightOnCurrentPage - objRow.Height
            objTable.Rows.Add(objNewRow)

        Next

        ' Trims the last page's table to the height actually used, as is done before each page
        ' break.
        objTable.Height = objTable.Height - availableHeightOnCurrentPage

        ' Loop through all the tables. For those tables 
        ' that have at least 1 row set the properties of the borders.
        If borderVisible Then
            ' Placeholder tables before the starting page have no rows, so they get no visible
            ' borders.
            For Each objTable In Tables
                If objTable.Rows.Count > 0 Then
                    objTable.Borders.ShowAll(True)
                    objTable.Borders.Color = borderColor
                    objTable.Borders.Width = borderWidth
                End If
            Next

        Else
            For Each objTable In Tables
                objTable.Borders.ShowAll(False)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Splits numberOfWords across numberOfColumns: each column gets EvenDistribution of the words
    ''' still left over the columns still left. Once remainingWords reaches zero or below, the count
    ''' is no longer recomputed, so the remaining columns repeat the last value; the labelNumber
    ''' guard in Build keeps those extra rows empty.
    ''' </summary>
    Private Shared Function GetColumnItems(ByVal numberOfColumns As Integer, _
                                 ByVal numberOfWords As Integer) As ArrayList
        Dim objArrayList As New ArrayList
        Dim x As Integer

        Dim remainingColumns As Integer
        Dim wordsPerColumn As Integer

        remainingColumns = numberOfColumns
        wordsPerColumn = Utilities.EvenDistribution(numberOfWords, numberOfColumns)

        Dim remainingWords As Integer = numberOfWords

        For x = 1 To numberOfColumns
            objArrayList.Add(wordsPerColumn)

            remainingWords -= wordsPerColumn
            remainingColumns -= 1

            If remainingWords > 0 Then
                wordsPerColumn = Utilities.EvenDistribution(remainingWords, remainingColumns)
            End If
        Next

        Return objArrayList

    End Function

    Public Sub Draw(ByVal pageNumber As Integer, _
                    ByVal graphics As Graphics, _
                    ByVal leftOffset As Integer, _
                    ByVal topOffset As Integer, _
                    ByVal zoom As Single, _
                    ByVal stringFormat As StringFormat)
        ' Draws only the table for the requested page; a page past the end of Tables, or a hidden
        ' bank, draws nothing.
        If Me.Visible = True AndAlso pageNumber < Tables.Count Then
            Tables(pageNumber).Draw(graphics, leftOffset, topOffset, zoom, False, stringFormat)
        End If
    End Sub

    ''' <summary>
    ''' Same page selection as Draw, but rendered through the PDF graphics instead.
    ''' </summary>
    Public Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics)
        If Me.Visible = True AndAlso pageNumber < Tables.Count Then
            Tables(pageNumber).DrawPdf(graphics, False)
        End If
    End Sub

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue turns repeat calls into no-ops; Tables is disposed only when disposing is
        ' True.
        If Not Me.disposedValue Then
            If disposing Then
                If Me.Tables IsNot Nothing Then Me.Tables.Dispose()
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

''' <summary>
''' Same paging as WordBank1, but the cased words go into a temporary list instead of the WordItems,
''' and every column is offered the full staging row count.
''' </summary>
Public Class WordBank2 : Implements IDisposable

#Region "Public Fields, Constants and Types"

    Private _tables As TableCollection
    Private _objRows As RowCollection
    Private _visible As Boolean

#End Region

#Region "Public Shared Properties"

    Public ReadOnly Property Tables() As TableCollection
        Get
            Return _tables
        End Get
    End Property

    Public ReadOnly Property Rows() As RowCollection
        Get
            Return _objRows
        End Get
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' Unlike in WordBank1, Build here does nothing when this is False, and neither do Draw and
    ''' DrawPdf.
    ''' </summary>
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property

#End Region

#Region "Constructors"

    Public Sub New()
        _tables = New TableCollection
        _objRows = New RowCollection
    End Sub

#End Region

#Region "Methods"

    Public Sub Build(ByVal left As Single, _
            ByVal width As Single, _
            ByVal startPageTop As Single, _
            ByVal startPageHeight As Single, _
                ByVal startingPage As Integer, _
                ByVal objWordlist As WordlistCollection, _
                ByVal borderColor As Color, _
                ByVal borderWidth As Integer, _
                ByVal borderVisible As Boolean, _
                ByVal textCase As TextCaseExtendedEnumeration, _
                ByVal objFont As Font, _
                ByVal numberOfColumns As Integer, _
                ByVal objColor As Color, _
                ByVal numbered As Boolean, _
                ByVal myAddNewPageDelegate As Activity.AddNewPageDelegate)

        If objWordlist Is Nothing Then Throw New ArgumentNullException("objWordlist")

        Dim x As Integer
        Dim availableHeight As Single
        Dim nextX As Single
        Dim nextY As Single
        Dim colWidth As Single
        Dim objColumn As Column
        Dim objLabel As XLabel
        Dim objRow As Row
        Dim objNewRow As Row

        Dim objListBox As ListBox

        Dim availableWidth As Single
        Dim availableTop As Single
        Dim rowWidth As Single
        Dim objTable As Table
        Dim objWord As WordItem

        Dim objFirstTable As New Table
        Dim objSecondTable As Table
        Dim availableHeightOnCurrentPage As Single

        ' An empty list or a hidden bank returns before Tables is cleared, so tables from an
        ' earlier Build stay, and Draw uses them if Visible is later set to True.
        If objWordlist.Count = 0 Or Me.Visible = False Then Exit Sub

        ' The ListBox serves only as an ordered list of the cased strings, read back by position
        ' in the fill loop and disposed afterwards; the WordItems themselves are left unchanged.
        objListBox = New ListBox

        'Reset modifiedWord to String.Empty
        Dim modifiedWord As String = String.Empty

        For Each objWord In objWordlist
            Select Case textCase
                Case TextCaseExtendedEnumeration.Lowercase
                    modifiedWord = objWord.Word.ToLower(System.Globalization.CultureInfo.CurrentCulture)

                Case TextCaseExtendedEnumeration.Uppercase
                    modifiedWord = objWord.Word.ToUpper(System.Globalization.CultureInfo.CurrentCulture)

                Case TextCaseExtendedEnumeration.OriginalCase
                    modifiedWord = objWord.Word.ToString()

            End Select

            objListBox.Items.Add(modifiedWord)
        Next

        Dim objRowHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", objFont)
        Dim maxRows As Integer = Utilities.EvenDistribution(objWordlist.Count, numberOfColumns)

        'Determine how many physical rows will be in the table for the 1st column.
        'Also determine the height needed for the 1st table to hold the
        'label rows for the All-In-1-List
        'Do this by determining how many rows could actually be in any column.
        'The column with the most rows will have the fewest number of words.
        'Refer to getColumnItems() to understand how it distributes
        'words per column.
        If (maxRows * (numberOfColumns - 1)) >= objWordlist.Count Then
            numberOfColumns = numberOfColumns - 1
            maxRows = Utilities.EvenDistribution(objWordlist.Count, numberOfColumns)
        End If

        objFirstTable.Left = left
        objFirstTable.Width = width
        objFirstTable.Top = startPageTop
        objFirstTable.Height = (objRowHeight + 1) * maxRows + (objFirstTable.Borders.Width * 2)

        'Create the requisite number of columns
        nextX = objFirstTable.Left + objFirstTable.Borders.Width
        ' Rounded by CInt as in WordBank1, using the possibly reduced column count.
        colWidth = CInt((objFirstTable.Width - objFirstTable.Borders.Width * 2) / numberOfColumns)
        nextY = objFirstTable.Top + objFirstTable.Borders.Width
        availableHeight = objFirstTable.Height - (objFirstTable.Borders.Width * 2)

        For x = 0 To numberOfColumns - 1
            objColumn = New Column
            objColumn.Top = nextY
            objColumn.Height = availableHeight
            objColumn.Width = colWidth
            objColumn.Left = nextX
            nextX = nextX + colWidth
            objFirstTable.Columns.Add(objColumn)
        Next

        'Create the requisite number of rows
        'and assign the top and height to the rows
        availableWidth = objFirstTable.Left + objFirstTable.Borders.Width
        rowWidth = objFirstTable.Width - (objFirstTable.Borders.Width * 2)
        availableTop = objFirstTable.Top + objFirstTable.Borders.Width

        For x = 0 To maxRows - 1
            objRow = New Row
            objRow.Width = rowWidth
            objRow.Left = availableWidth
            objRow.Top = availableTop
            objRow.Height = (objRowHeight + 1)

            availableTop = objRow.Top + objRow.Height

            objFirstTable.Rows.Add(objRow)
        Next

        ' Next position in objListBox; it keeps advancing across columns, so words fill each
        ' column top to bottom before the next.
        Dim labelNumber As Integer = Nothing

        For Each objColumn In objFirstTable.Columns
            ' Every column is offered all staging rows; once the words run out, the labelNumber
            ' guard leaves the trailing rows of the last columns empty.
            For x = 0 To objFirstTable.Rows.Count - 1

                objRow = objFirstTable.Rows(x)

                If labelNumber < objWordlist.Count Then

                    'Modify the text to be added to the XLabel. I.e. change case, add numbering, etc.
                    If numbered = True Then
                        modifiedWord = CInt(labelNumber + 1).ToString(System.Globalization.CultureInfo.CurrentCulture) & ". " & CStr(objListBox.Items(labelNumber))
                    Else
                        modifiedWord = CStr(objListBox.Items(labelNumber))
                    End If

                    'Add extra logic that compares to what is actually being added before we skip over to the next word.
                    If objRow.Index = 0 And modifiedWord.Trim = String.Empty Then
                        labelNumber = labelNumber + 1
                        x = x - 1
                    Else

                        ' Create a new XLabel
                        objLabel = New XLabel

                        ' Set the X and Y coordinates of the XLabel
                        objLabel.Top = objRow.Top
                        objLabel.Height = objRow.Height
                        objLabel.Width = objColumn.Width
                        objLabel.Left = objColumn.Left

                        ' Set the Font properties of the XLabel
                        objLabel.Font = objFont
                        objLabel.FontColor = objColor

                        ' Set the Text property of the XLabel
                        objLabel.Text = modifiedWord
                        labelNumber = labelNumber + 1

                        ' Append the new XLabel to the list of XLabels in the 
                        ' XLabelCollection
                        objRow.Labels.Add(objLabel)
                    End If

                End If

            Next
        Next

        ' The ListBox is no longer needed once every label holds its text.
        objListBox.Dispose()

        ' Loop through all the rows.
        ' with each row save the column, top/left, width/height, etc.
        ' into the next row.
        ' create new tables where it needs to.

        'Reinitialize and recreate the Tables Collection
        Tables.Clear()
        ' Creates startingPage + 1 tables so that Tables(startingPage) exists; the earlier slots
        ' stay without rows and are drawn without borders.
        For x = 0 To startingPage
            objTable = New Table
            Tables.Add(objTable)
        Next

        Dim newTableCount As Integer = startingPage

        objTable = Tables(newTableCount)
        objTable.Left = left
        objTable.Width = width
        objTable.Height = startPageHeight
        objTable.Top = startPageTop

        nextY = objTable.Top
        availableHeightOnCurrentPage = objTable.Height

        For Each objRow In objFirstTable.Rows
            ' Checked once per row: a row that does not fit trims the current table to its used
            ' height and starts a new page, where the row is placed even if it is taller than that
            ' page.
            If availableHeightOnCurrentPage < objRow.Height Then
                'Set the height of the current table
                objTable.Height = objTable.Height - availableHeightOnCurrentPage

                'create a new page
                objSecondTable = myAddNewPageDelegate.Invoke()

                ' objSecondTable is the delegate's new page area; its geometry is copied into a
                ' fresh table that becomes this page's entry in Tables.
                objTable = New Table
                objTable.Width = objSecondTable.Width
                objTable.Left = objSecondTable.Left
                objTable.Top = objSecondTable.Top
                objTable.Height = objSecondTable.Height

                nextY = objTable.Top
                availableHeightOnCurrentPage = objTable.Height

                Tables.Add(objTable)

            End If

            objNewRow = New Row
            ' The staging row itself is placed: its Top and its labels' Tops are rewritten to the
            ' page position, while horizontal layout is kept.
            objNewRow = objRow

            objNewRow.Top = nextY
            For Each objLabel In objNewRow.Labels
                objLabel.Top = nextY
            Next

            nextY = nextY + objRow.Height
            availableHeightOnCurrentPage = availableHeightOnCurrentPage - objRow.Height
            objTable.Rows.Add(objNewRow)
        Next

        ' Trims the last page's table to the height actually used.
        objTable.Height = objTable.Height - availableHeightOnCurrentPage

        'Set the border styles for each of the tables
        If borderVisible Then
            ' Only tables holding rows get borders, so the placeholder pages before the starting
            ' page stay blank.
            For Each objTable In Tables
                If objTable.Rows.Count > 0 Then
                    objTable.Borders.ShowAll(True)
                    objTable.Borders.Color = borderColor
                    objTable.Borders.Width = borderWidth
                End If
            Next
        Else
            For Each objTable In Tables
                objTable.Borders.ShowAll(False)
            Next
        End If

    End Sub

    Public Sub Draw(ByVal pageNumber As Integer, _
                    ByVal graphics As Graphics, _
                    ByVal leftOffset As Integer, _
                    ByVal topOffset As Integer, _
                    ByVal zoom As Single, _
                    ByVal stringFormat As StringFormat)
        ' Draws the table for the requested page only when the bank is visible and that page
        ' exists in Tables.
        If Me.Visible = True AndAlso pageNumber < Tables.Count Then
            Tables(pageNumber).Draw(graphics, leftOffset, topOffset, zoom, False, stringFormat)
        End If
    End Sub

    Public Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics)
        If Me.Visible = True AndAlso pageNumber < Tables.Count Then
            Tables(pageNumber).DrawPdf(graphics, False)
        End If
    End Sub

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Repeat calls do nothing; Tables is disposed only on the explicit path where disposing is
        ' True.
        If Not Me.disposedValue Then
            If disposing Then
                If Me.Tables IsNot Nothing Then Me.Tables.Dispose()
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
