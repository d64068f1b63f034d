' Builds a printable magic-square worksheet: a 3x3 or 4x4 grid of lettered cells, with a numbered
' clue list and a lettered word bank below it. GenerateActivityData copies the working word list
' and pads it to the cell count. It then stores one randomly chosen magic square as a
' pipe-separated number string in the single-cell ActivityDataTable. ActivityLayout reads that
' string back to size the grid, put each cell's number in as the answer key, and order the clues
' so that clue k belongs to the word whose cell holds k. Regenerate runs the whole chain with a
' fresh square, Refresh and GenerateFromFile only lay out the stored data again, and Draw and
' DrawPdf show the clues and word bank on every page and the grid only on page 0.
Option Strict On
Option Explicit On

Imports ZallaLor.Lesson
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports DotNetMagic.Common
Imports DotNetMagic.Controls
Imports Keyoti.RapidSpell
Imports System.Drawing.Design
Imports System.Xml.XPath
Imports System.Xml
Imports System.Drawing.Drawing2D
Imports ZallaLor.VocabularyWF4.Enumerations
Imports dbAutoTrack.PDFWriter
Imports dbAutoTrack.PDFWriter.Geometry
Imports dbAutoTrack.PDFWriter.Types
Imports dbAutoTrack.PDFWriter.Text
Imports VisualHint.SmartPropertyGrid


''' <summary>
''' Worksheet activity built on WordlistActivity. It owns three layout objects (grid, clue block and
''' word bank) that ActivityLayout rebuilds and the Draw methods render, plus the settings shown in
''' the property grid and saved to XML.
''' </summary>
Public Class MagicSquareActivity
    Inherits WordlistActivity

#Region "Declarations"

    ''' <summary>
    ''' Grid of lettered cells. ActivityLayout clears and refills its rows on every layout, then
    ''' grows its Height by BottomPadding, so its Top plus Height also marks where the clue block
    ''' begins.
    ''' </summary>
    Private m_MagicSquare As New Table
    ''' <summary>
    ''' Lettered word list that goes after the clues. AddWordBank builds it on the last page the
    ''' clue block reached.
    ''' </summary>
    Private m_MyWordBank As New MagicSquareWordBank
    ''' <summary>
    ''' Numbered clue block. Build may spread it over several pages through the AddNewPage delegate,
    ''' and AddWordBank reads its per-page Tables to find where the word bank starts.
    ''' </summary>
    Private m_MyClues As New Clues

    ''' <summary>
    ''' Shared by every instance. The constructor increments it, so Initiate titles the first
    ''' activity of the process "Magic Square 1", the second "Magic Square 2", and so on.
    ''' </summary>
    Private Shared m_ActivityCount As Integer


    ''' <summary>
    ''' Fills the property grid in a fixed order: the base properties, then an "Activity" category
    ''' with font, colors, square size and padding, then the clue, word bank and gridline groups,
    ''' each of which appends its own entries.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
        ' A null grid is rejected up front, because every later step appends into it.
        If (propGrid Is Nothing) Then
            Throw New ArgumentNullException("propGrid")
        End If
        Dim pe As PropertyEnumerator = Nothing
        Dim pe2 As PropertyEnumerator = Nothing
        ' The base call returns the grid that later entries are appended to, so the parameter is
        ' replaced before the category is added.
        propGrid = MyBase.GetInitialProperties(propGrid)

        pe = propGrid.AppendRootCategory(1, "Activity")

        'Add property to call dialog to edit font of all text in a single operation
        pe2 = propGrid.AppendProperty(pe, 1, "Font", Me, "TextFont", "", _
            New PropertyHideAttribute("GdiCharSet"), _
            New PropertyHideAttribute("GdiVerticalFont"), _
            New PropertyHideAttribute("Strikeout"), _
            New PropertyHideAttribute("Unit"))
        ' The hidden font members keep the dialog to name, size and style. The Refresh1 tag marks
        ' this as a change that only needs a new layout, not new square data.
        pe2.Property.Tag = PropertyTagEnumeration.Refresh1
        pe2.Property.Comment = "The font used to display the activity text. Press the ellipsis button to " _
            + "display the font selection dialog. Maximum font size is 144 points."


        ' This color goes to the letter label ("A=", "B=" and so on) in each grid cell during
        ' ActivityLayout.
        pe2 = propGrid.AppendProperty(pe, 1, "Color", Me, "TextColor", "")
        pe2.Property.Tag = PropertyTagEnumeration.Refresh1
        pe2.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to " _
            + "display the color selection dialog."


        ' This color goes to each cell's number label through AnswerFontColor. That label is the
        ' one flagged as an answer.
        pe2 = propGrid.AppendProperty(pe, 1, "Key Color", Me, "KeyColor", "")
        pe2.Property.Tag = PropertyTagEnumeration.Refresh1
        pe2.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to " _
            + "display the color selection dialog."


        ' Size is the only Activity setting here tagged Generate rather than Refresh1. SquareSize
        ' is read only by GenerateActivityData, so a new size has no effect until the square data
        ' are rebuilt.
        pe2 = propGrid.AppendProperty(pe, 3, "Size", Me, "SquareSize", "")
        pe2.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        pe2.Property.Value.Look = New PropertyRadioButtonLook
        ' The row height is multiplied by the number of displayed choices ("3 X 3" and "4 X 4", so
        ' two), which keeps every radio button visible.
        pe2.Property.HeightMultiplier = pe2.Property.Value.GetDisplayedValues.Length
        pe2.Property.Comment = "Sets the size of the magic square. The rows, columns, and diagonals of a 3x3 square all add to 15 and a 4x4 square to 34."
        pe2.Property.Tag = PropertyTagEnumeration.Generate


        ' ActivityLayout adds BottomPadding to the grid's height, which moves the clue block down
        ' by that amount.
        pe2 = propGrid.AppendProperty(pe, 5, "Bottom Padding", Me, "BottomPadding", "")
        pe2.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        pe2.Property.Tag = PropertyTagEnumeration.Refresh1
        pe2.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."


        ' Each settings group appends its own category after the Activity one, so the order of
        ' these three calls is their order in the grid.
        Me.Clues.GetProperties(propGrid)
        Me.WordBank.GetProperties(propGrid)
        Me.Gridlines.GetProperties(propGrid)
    End Sub

    ''' <summary>
    ''' Sets the defaults (a 12-point sans-serif font, the activity name, title and instructions)
    ''' and increments the shared count that Initiate turns into the title number.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' This assignment goes through the TextFont setter, so its null check and 144-point cap
        ' apply here as well.
        Me.TextFont = FontUtilities.GetFullStyleSansSerifFont(12)
        m_ActivityCount += 1
        MyBase.ActivityName = "Magic Square"
        MyBase.TitleText = "Magic Square"
        MyBase.InstructionsText = "Match the words with the clues provided. Once the match is made, " _
            + "the number of the correct clue is placed in the proper space of the square that is marked by the letter of the matching word. " _
            + "If the words and clues are matched correctly, the magic square columns, rows, and diagonals, will add up to the same number."

    End Sub

#End Region


#Region "Members"

    ''' <summary>
    ''' Runs the base setup, then titles the activity with the shared count, for example "Magic
    ''' Square 2" for the second instance created.
    ''' </summary>
    Public Overrides Sub Initiate()
        MyBase.Initiate()
        MyBase.ActivityTitle = MyBase.ActivityName & " " & CStr(m_ActivityCount)
    End Sub

    ''' <summary>
    ''' Same titling as the parameterless overload, done after the base has applied the wizard
    ''' options.
    ''' </summary>
    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        MyBase.ActivityTitle = MyBase.ActivityName & " " & CStr(m_ActivityCount)
    End Sub

    ''' <summary>
    ''' Hands the data file choice straight to the display.
    ''' </summary>
    Public Overrides Sub SelectDataFile(ByVal name As String)
        Me.Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' Starts a new, empty activity: one page, the property grid loaded with this object, the saved
    ''' zoom, then a draw. No square data exist until Regenerate runs.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        ' The Finally restores the cursor even if adding the page or drawing throws.
        Try
            Cursor.Current = Cursors.WaitCursor
            Me.AddNewPage()

            Me.Display.LoadPropertyGrid(Me)
            Me.Zoom = MySettings.AppSettings.Zoom
            Me.DrawPage()


        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reopens a saved activity without picking a new square, so the saved answer numbers and clue
    ''' order stay as they were.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            Me.Zoom = MySettings.AppSettings.Zoom

            Me.Display.LoadPropertyGrid(Me)
            Me.AddNewPage()

            ' With no words there is nothing to lay out and no answer string to read, so only the
            ' empty page is drawn.
            If MyBase.WorkingWordlist.Count > 0 Then
                ' For legacy files the data table is rebuilt and then filled by LoadActivityData
                ' before layout. Current files already restore ActivityDataTable in
                ' ReadDocumentProperties.
                If MyBase.OpenedFromLegacyFile = True Then
                    BuildActivityDataTable()
                    LoadActivityData()
                End If
                ActivityLayout()
            End If

            Me.DrawPage()

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh activity from the current word selection. Pages are cleared, the word lists
    ''' refreshed, the data table recreated, a new random square chosen and laid out, and the page
    ''' is drawn and marked dirty.
    ''' </summary>
    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            ' Clearing first matters because the clue and word bank builders add pages when they
            ' overflow. Without it, pages from an earlier layout would carry over.
            Me.Pages.Clear()
            Me.AddNewPage()

            Me.UpdateWordlistSelectionChanges()
            Me.LoadWorkingWordlist()

            If MyBase.WorkingWordlist.Count > 0 Then
                ' The order is required: BuildActivityDataTable creates the "magicsquare" label,
                ' GenerateActivityData writes the answer string into it, and ActivityLayout reads
                ' it back.
                BuildActivityDataTable()
                Me.GenerateActivityData()
                Me.ActivityLayout()
            End If
            Me.DrawPage()
            FormWorkspace.MenuUpdate()
            ' Marked dirty because the square and the clue order have changed.
            MyBase.ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Lays out the existing square again after a display setting changes, keeping the same numbers
    ''' and clue order. The level argument is not read here.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            Cursor.Current = Cursors.WaitCursor

            ' SetupDocument runs first so the layout below uses the current page geometry.
            MyBase.SetupDocument()

            ' Layout is skipped for an empty word list, matching GenerateFromFile and Regenerate.
            If MyBase.WorkingWordlist.Count > 0 Then Me.ActivityLayout()
            Me.DrawPage()
            FormWorkspace.MenuUpdate()
            MyBase.ActivityIsDirty = True

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sixteen is the cell count of the 4x4 square, the largest this activity builds.
    ''' GenerateActivityData pads shorter lists up to 9 or 16.
    ''' </summary>
    Public Overrides Function AcquireMaximumWords() As Integer
        Return 16
    End Function

    ''' <summary>
    ''' Each regeneration draws a square with Rnd, so the same word list can give different answer
    ''' grids.
    ''' </summary>
    Public Overrides Function IsRandomized() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Keeps each element's own size but takes the family and style of the new font for the square
    ''' text, the clues and the word bank. It then lays everything out again, because text width
    ''' sets the grid's cell size.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)

        MyBase.ApplyFontChange(newFont)

        ' The size comes from the current font, which has already passed the TextFont setter's
        ' cap, so the new font is accepted unless it is null.
        Me.TextFont = New Font(newFont.Name, Me.TextFont.Size, newFont.Style)
        Me.Clues.TextFont = New Font(newFont.Name, Me.Clues.TextFont.Size, newFont.Style)
        Me.WordBank.TextFont = New Font(newFont.Name, Me.WordBank.TextFont.Size, newFont.Style)

        Me.Refresh(1)

    End Sub

#End Region

#Region "Private Helper Methods"

    ''' <summary>
    ''' Resets the data table to one cell holding an empty label keyed "magicsquare", where the
    ''' answer string lives, plus one line. ActivityLayout reads Cells(0).Labels(0), so this label
    ''' must stay first in the cell.
    ''' </summary>
    Private Sub BuildActivityDataTable()

        ActivityDataTable.Cells.Clear()
        Dim k As Integer
        Dim cell As Cell
        Dim labelMagicSquare As XLabel
        Dim line As XLine

        ' The loop runs exactly once and creates the single cell.
        For k = 0 To 0
            cell = New Cell
            labelMagicSquare = New XLabel("magicsquare")
            cell.Labels.Add(labelMagicSquare)
            line = New XLine() 'For future use as a word bank
            cell.Lines.Add(line)
            ActivityDataTable.Cells.Add(cell)
        Next

    End Sub

    ''' <summary>
    ''' Lays out the grid, clue block and word bank from the stored answer string. Each cell gets a
    ''' letter label and an answer-number label. The clues are then reordered so clue k is the clue
    ''' of the word whose cell holds k. Grid, clues and word bank are stacked top to bottom on the
    ''' page.
    ''' </summary>
    Private Sub ActivityLayout()

        Dim displayFont As Font
        Dim wordList() As String
        Dim clues() As Char
        Dim charCell As Integer
        Dim index As Integer
        Dim columnIndex As Integer
        Dim wordIndex As Integer
        Dim actualQuestions As Integer
        Dim yHeight As Single
        Dim yHeader As Single
        Dim wordBankCharWidth As Integer
        Dim columnCount As Integer
        Dim cnt As Integer
        Dim rowIndex As Integer
        Dim magicSquareColumns As Integer
        Dim wordListMatch As String
        Dim wordNumber As String
        Dim PlacedItem As WordItem
        Dim workArea As Table


        displayFont = Me.TextFont
        ' Rows are rebuilt from scratch so repeated layouts do not pile up cells.
        m_MagicSquare.Rows.Clear()

        workArea = Me.Pages(0).WorkArea

        ' Cell side, e.g. if "G=16" measures 40 units, 40 * 1.4 = 56, so a 3x3 grid is 168 by 168.
        ' Changing the font therefore resizes the grid.
        wordBankCharWidth = CType(StringUtilities.GetStringWidth("G=16", displayFont) * 1.4, Integer)

        ' The answer string holds one number per cell, row by row, e.g. "6|7|2|1|5|9|8|3|4".
        wordListMatch = ActivityDataTable.Cells(0).Labels(0).Text
        wordList = Strings.Split(wordListMatch, "|")
        ' UBound gives the last index, so nine entries give 8 + 1 = 9 questions.
        actualQuestions = UBound(wordList) + 1
        ' The letters used for both grid cells and word bank entries. Cell i and word i share
        ' letter clues(i), which is what links a word to its cell.
        clues = StringUtilities.GetSubsetOfAlphabet(16, TextCaseEnumeration.Uppercase).ToCharArray

        ' Grid size comes from the stored answer count, not from SquareSize, so a saved file keeps
        ' its shape until it is regenerated: 9 numbers give 3 columns, and any other count gives
        ' 4.
        If actualQuestions = 9 Then
            magicSquareColumns = 3
        Else
            magicSquareColumns = 4
        End If


        m_MagicSquare.Width = wordBankCharWidth * magicSquareColumns
        m_MagicSquare.Height = wordBankCharWidth * magicSquareColumns
        ' Centers the grid, e.g. a work area at left 50 and width 750 with a 168-wide grid gives
        ' 50 + (750 - 168) / 2 = 341.
        m_MagicSquare.Left = CType(workArea.Left + (workArea.Width - m_MagicSquare.Width) / 2, Integer)
        m_MagicSquare.Top = workArea.Top

        columnIndex = 0
        Dim yWordBank As Single
        Dim columnWidth As Single
        Dim row As Row
        Dim cell As Cell
        Dim label As XLabel

        ' Fills row by row. index is a fresh local starting at 0 and increases once per cell, so
        ' the cell at row r, column c uses entry r * columns + c, which matches the order of the
        ' answer string.
        For rowIndex = 0 To magicSquareColumns - 1

            row = New Row

            row.Left = m_MagicSquare.Left
            row.Top = CType(m_MagicSquare.Top + wordBankCharWidth * rowIndex, Integer)

            For columnIndex = 0 To magicSquareColumns - 1

                cell = New Cell
                cell.Width = wordBankCharWidth
                cell.Height = wordBankCharWidth
                cell.Left = CType(row.Left + (wordBankCharWidth * columnIndex), Integer)
                cell.Top = row.Top

                ' Every cell gets all four borders in the gridline color and width, so
                ' neighbouring cells form a complete grid.
                cell.Borders.Color = Me.Gridlines.LineColor
                cell.Borders.Width = Me.Gridlines.LineWidth
                cell.Borders.Visible = True
                cell.Borders.Top = True
                cell.Borders.Left = True
                cell.Borders.Right = True
                cell.Borders.Bottom = True

                'need to add word + number label to cell
                For charCell = 0 To 1

                    ' Two labels share the full cell height. The first takes the left 60 percent,
                    ' right-aligned, with "A=" in the text color; the second takes the right 40
                    ' percent, left-aligned, with the number from the answer string.
                    label = New XLabel
                    label.Height = wordBankCharWidth
                    label.Top = cell.Top
                    If charCell = 0 Then
                        label.Text = clues(index) & "="
                        label.Width = CType(wordBankCharWidth * 0.6, Integer)
                        label.Left = cell.Left
                        label.Alignment = StringAlignment.Far
                        label.FontColor = Me.TextColor

                    Else
                        label.Text = wordList(index)
                        label.Width = CType(wordBankCharWidth * 0.4, Integer)
                        label.Left = CInt(cell.Left + wordBankCharWidth * 0.6)
                        label.Alignment = StringAlignment.Near
                        ' Unlike the letter label, the number label is flagged as an answer and
                        ' colored with KeyColor instead of FontColor.
                        label.Answer = True
                        label.AnswerFontColor = Me.KeyColor
                    End If

                    label.LineAlignment = StringAlignment.Center
                    ' Both labels are centered vertically within their rectangle.
                    label.DrawInRectangle = True
                    label.Font = displayFont
                    cell.Labels.Add(label)

                Next

                row.Cells.Add(cell)
                ' Moves to the next answer-string entry and the next letter.
                index += 1

            Next
            m_MagicSquare.Rows.Add(row)

        Next

        ' Word bank entries read like "A. word", using the same index as the grid cell that
        ' carries that letter.
        Dim words(actualQuestions) As String

        Dim wordForPlacement As String = String.Empty
        Dim wordFromList As String = String.Empty

        For cnt = 0 To actualQuestions - 1
            ' ActiveWordlist must hold at least actualQuestions items. GenerateActivityData pads
            ' it to 9 or 16 for that reason.
            wordForPlacement = ActiveWordlist(cnt).Word
            words(cnt) = clues(cnt) & ". " & wordForPlacement
        Next

        'Fill PlacedWordList with WordItems in order of square locations
        PlacedWordlist.Clear()

        wordNumber = "0"

        'Walk through words
        For cnt = 0 To actualQuestions - 1

            ' For each clue number cnt + 1, the loop below finds the cell holding that number and
            ' takes the clue of that cell's word. With "6|7|2|1|5|9|8|3|4", at cnt = 5 the value 6
            ' is found at position 0, so the sixth clue is word A's clue and the key shows 6 in
            ' cell A.
            wordForPlacement = ActiveWordlist(cnt).Word

            'Walk through wordList items
            For rowIndex = 0 To actualQuestions - 1

                ' Each answer entry is parsed as an integer. For a square that holds each of 1 to
                ' n once, exactly one position matches each cnt, so PlacedWordlist ends with n
                ' clues in number order.
                wordNumber = wordList(rowIndex)
                index = CType(wordNumber, Integer)

                'if wordList item = word then
                If index - 1 = cnt Then
                    ' The clue is taken by position (rowIndex), not by cnt, so the clue list
                    ' follows the numbers in the square rather than the order of the word list.
                    wordFromList = ActiveWordlist(rowIndex).Clue

                    PlacedItem = New WordItem
                    PlacedItem.Clue = wordFromList
                    PlacedWordlist.Add(PlacedItem)
                End If

            Next

        Next

        'draw word bank from Placedwordlist 
        'at a point below the magic square

        columnWidth = CType(workArea.Left, Single)
        ' columnWidth takes the work area's left edge and columnCount its width, and both are
        ' passed to the clue builder in that order.
        columnCount = CType(workArea.Width, Integer)

        ' The padding is folded into the grid's height so the clue block starts below it, e.g. 168
        ' + 20 = 188.
        m_MagicSquare.Height += BottomPadding

        ' The clue block starts right under the padded grid, and yHeight is the space left on the
        ' first page.
        yWordBank = CType(m_MagicSquare.Top + m_MagicSquare.Height, Single)
        yHeight = CType(workArea.Height - m_MagicSquare.Height, Single)
        yHeader = 0

        ' The delegate lets the clue builder add pages when the clues do not fit.
        Dim aa As New Activity.AddNewPageDelegate(AddressOf Me.AddNewPage)

        'First Clue Block
        m_MyClues.Build(PlacedWordlist, True, Me.Clues.TextFont, Me.Clues.TextColor, _
                    columnCount, columnWidth, yWordBank, yHeight, 0, aa) ' the clues start on page 0, below the square
        ' Adding the clue padding to the last clue table pushes the word bank that far below the
        ' clues.
        m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight += Me.Clues.BottomPadding

        Me.AddWordBank(words)

    End Sub

    ''' <summary>
    ''' Places the word bank on the last page, below that page's clue table. x and width come from
    ''' the work area. The starting y is the clue table's top plus its ActualHeight, which already
    ''' includes the clue padding. The height left is the work area height less the grid height and
    ''' that table's height.
    ''' </summary>
    Private Sub AddWordBank(ByVal arrayWordSet() As String)

        Dim pageIndex As Integer
        Dim workArea As Table
        Dim xString As Single
        Dim yString As Single
        Dim columnCount As Integer
        Dim yHeight As Single

        ' The last page is used because the clue builder may have added pages.
        pageIndex = Pages.Count - 1
        workArea = Pages(pageIndex).WorkArea
        xString = CType(workArea.Left, Single)
        columnCount = CType(workArea.Width, Integer)

        ' m_MyClues.Tables is indexed by page here, so this depends on the clue block having a
        ' table for every page up to the last one.
        yHeight = CType(workArea.Height - m_MagicSquare.Height - m_MyClues.Tables(pageIndex).ActualHeight, Single)
        yString = CType(m_MyClues.Tables(pageIndex).Top + m_MyClues.Tables(pageIndex).ActualHeight, Single)

        Dim aa As New Activity.AddNewPageDelegate(AddressOf Me.AddNewPage)

        ' Border, case, font, column count and color all come from the word bank settings. The
        ' delegate lets the word bank add pages if it overflows.
        m_MyWordBank.Build(xString, CSng(columnCount), yString, _
            CSng(yHeight), pageIndex, arrayWordSet, WordBank.Border.Color, WordBank.Border.LineWidth, WordBank.Border.Visible, _
            WordBank.TextCase, WordBank.TextFont, WordBank.Columns, WordBank.TextColor, _
            aa)

    End Sub

    ''' <summary>
    ''' Rebuilds ActiveWordlist from WorkingWordlist, pads it to the cell count, picks a random
    ''' square, and stores the answer string in the data table. It needs at least one working word,
    ''' because padding reads the last item; the callers here only call it when the count is above
    ''' zero.
    ''' </summary>
    Public Sub GenerateActivityData()

        ActiveWordlist.Clear()

        Dim clue As String
        Dim word As String
        Dim cnt As Integer
        Dim answer As String
        Dim cell As Cell
        Dim item As WordItem
        Dim originalCount As Integer


        ' The words are copied into new WordItems, so the padding below never touches the working
        ' list.
        For cnt = 0 To MyBase.WorkingWordlist.Count - 1
            item = New WordItem
            item.Word = MyBase.WorkingWordlist(cnt).Word
            item.Clue = MyBase.WorkingWordlist(cnt).Clue
            ActiveWordlist.Add(item)
        Next

        If Me.SquareSize = SquareSizeEnumeration.FourByFour Then
            If ActiveWordlist.Count < 16 Then

                ' For example, a 4x4 square with 10 words appends 16 - 10 = 6 copies of the tenth
                ' word and its clue, giving 16 items.
                word = ActiveWordlist(ActiveWordlist.Count - 1).Word
                clue = ActiveWordlist(ActiveWordlist.Count - 1).Clue

                originalCount = ActiveWordlist.Count
                For cnt = 0 To 16 - originalCount - 1
                    item = New WordItem
                    item.Word = word
                    item.Clue = clue

                    ActiveWordlist.Add(item)

                Next
            End If
        Else
            ' The 3x3 case works the same way, e.g. 7 words gain 2 copies of the seventh. Lists
            ' longer than the cell count are kept whole, and layout uses only the first 9 or 16
            ' items.
            If ActiveWordlist.Count < 9 Then

                word = ActiveWordlist(ActiveWordlist.Count - 1).Word
                clue = ActiveWordlist(ActiveWordlist.Count - 1).Clue

                originalCount = ActiveWordlist.Count
                For cnt = 0 To 9 - originalCount - 1
                    item = New WordItem
                    item.Word = word
                    item.Clue = clue

                    ActiveWordlist.Add(item)

                Next
            End If
        End If

        ' The square's size follows SquareSize here, and its number count then sets the grid shape
        ' in ActivityLayout.
        If Me.SquareSize = SquareSizeEnumeration.FourByFour Then
            answer = AcquireMagicSquare16()
        Else
            answer = AcquireMagicSquare9()
        End If


        ' After BuildActivityDataTable there is one cell, so this writes the answer string into
        ' its "magicsquare" label.
        For Each cell In ActivityDataTable.Cells
            cell.Labels("magicsquare").Text = answer
        Next

    End Sub


#End Region


#Region "Data Acquisition"

    ''' <summary>
    ''' Returns one of eight 3x3 magic squares as nine numbers row by row, joined by "|", e.g.
    ''' "6|7|2|1|5|9|8|3|4". The cases put varValue (5) in the center and 5 plus or minus 1 to 4 in
    ''' the other cells, so each line in the example adds to 15.
    ''' </summary>
    Private Shared Function AcquireMagicSquare9() As String

        Dim s(9) As String

        Dim cnt As Integer
        Dim result As String = String.Empty
        Dim nResult As Integer
        Dim row As Single
        Dim varValue As Single


        ' Randomize seeds the generator from the system timer. Because Rnd returns a value below
        ' 1, Int(8 * Rnd()) gives 0 to 7, one value per case below.
        Randomize()
        nResult = CType(Int(8 * Rnd()), Integer)


        ' With row = 1 each product equals its sum, e.g. (5 + 3) * 1 = 8 becomes "8".
        varValue = 5
        row = 1
        Select Case nResult
            Case 0
                s(0) = CStr((varValue + 3) * row)
                s(1) = CStr((varValue - 2) * row)
                s(2) = CStr((varValue - 1) * row)
                s(3) = CStr((varValue - 4) * row)
                s(4) = CStr(varValue * row)
                s(5) = CStr((varValue + 4) * row)
                s(6) = CStr((varValue + 1) * row)
                s(7) = CStr((varValue + 2) * row)
                s(8) = CStr((varValue - 3) * row)
            Case 1
                s(0) = CStr((varValue - 3) * row)
                s(1) = CStr((varValue + 2) * row)
                s(2) = CStr((varValue + 1) * row)
                s(3) = CStr((varValue + 4) * row)
                s(4) = CStr(varValue * row)
                s(5) = CStr((varValue - 4) * row)
                s(6) = CStr((varValue - 1) * row)
                s(7) = CStr((varValue - 2) * row)
                s(8) = CStr((varValue + 3) * row)
            Case 2
                s(0) = CStr((varValue - 1) * row)
                s(1) = CStr((varValue + 4) * row)
                s(2) = CStr((varValue - 3) * row)
                s(3) = CStr((varValue - 2) * row)
                s(4) = CStr(varValue * row)
                s(5) = CStr((varValue + 2) * row)
                s(6) = CStr((varValue + 3) * row)
                s(7) = CStr((varValue - 4) * row)
                s(8) = CStr((varValue + 1) * row)
            Case 3
                s(0) = CStr((varValue + 1) * row)
                s(1) = CStr((varValue - 4) * row)
                s(2) = CStr((varValue + 3) * row)
                s(3) = CStr((varValue + 2) * row)
                s(4) = CStr(varValue * row)
                s(5) = CStr((varValue - 2) * row)
                s(6) = CStr((varValue - 3) * row)
                s(7) = CStr((varValue + 4) * row)
                s(8) = CStr((varValue - 1) * row)
            Case 4
                s(0) = CStr((varValue + 1) * row)
                s(1) = CStr((varValue + 2) * row)
                s(2) = CStr((varValue - 3) * row)
                s(3) = CStr((varValue - 4) * row)
                s(4) = CStr(varValue * row)
                s(5) = CStr((varValue + 4) * row)
                s(6) = CStr((varValue + 3) * row)
                s(7) = CStr((varValue - 2) * row)
                s(8) = CStr((varValue - 1) * row)
            Case 5
                s(0) = CStr((varValue - 3) * row)
                s(1) = CStr((varValue + 4) * row)
                s(2) = CStr((varValue - 1) * row)
                s(3) = CStr((varValue + 2) * row)
                s(4) = CStr(varValue * row)
                s(5) = CStr((varValue - 2) * row)
                s(6) = CStr((varValue + 1) * row)
                s(7) = CStr((varValue - 4) * row)
                s(8) = CStr((varValue + 3) * row)
            Case 6
                s(0) = CStr((varValue - 1) * row)
                s(1) = CStr((varValue - 2) * row)
                s(2) = CStr((varValue + 3) * row)
                s(3) = CStr((varValue + 4) * row)
                s(4) = CStr(varValue * row)
                s(5) = CStr((varValue - 4) * row)
                s(6) = CStr((varValue - 3) * row)
                s(7) = CStr((varValue + 2) * row)
                s(8) = CStr((varValue + 1) * row)
            Case 7
                s(0) = CStr((varValue + 3) * row)
                s(1) = CStr((varValue - 4) * row)
                s(2) = CStr((varValue + 1) * row)
                s(3) = CStr((varValue - 2) * row)
                s(4) = CStr(varValue * row)
                s(5) = CStr((varValue + 2) * row)
                s(6) = CStr((varValue - 1) * row)
                s(7) = CStr((varValue + 4) * row)
                s(8) = CStr((varValue - 3) * row)
        End Select


        ' Joins s(0) to s(8): the first entry stands alone and each later one is prefixed with
        ' "|", giving nine numbers and eight separators.
        For cnt = 0 To 8
            If cnt = 0 Then
                result = s(cnt)
            Else
                result &= "|" & s(cnt)
            End If
        Next

        Return result

    End Function

    ''' <summary>
    ''' Returns one of ten 4x4 magic squares as sixteen numbers row by row, joined by "|". In branch
    ''' 0, for example, each row, column and diagonal adds to 34, such as 1 + 8 + 10 + 15 and 1 + 13
    ''' + 16 + 4.
    ''' </summary>
    Private Shared Function AcquireMagicSquare16() As String

        Dim s(16) As String
        Dim cnt As Integer
        Dim result As String = String.Empty
        Dim resultNumber As Integer
        Dim row As Single
        Dim variance As Single


        Randomize()
        ' Int(10 * Rnd()) gives 0 to 9, one value per branch below.
        resultNumber = CType(Int(10 * Rnd()), Integer)


        ' With variance 0 each cell is its literal number, e.g. 1 + 0 * 1 = 1.
        variance = 0
        row = 1
        If resultNumber = 0 Then
            s(0) = CStr(1 + variance * row)
            s(1) = CStr(8 + variance * row)
            s(2) = CStr(10 + variance * row)
            s(3) = CStr(15 + variance * row)
            s(4) = CStr(12 + variance * row)
            s(5) = CStr(13 + variance * row)
            s(6) = CStr(3 + variance * row)
            s(7) = CStr(6 + variance * row)
            s(8) = CStr(7 + variance * row)
            s(9) = CStr(2 + variance * row)
            s(10) = CStr(16 + variance * row)
            s(11) = CStr(9 + variance * row)
            s(12) = CStr(14 + variance * row)
            s(13) = CStr(11 + variance * row)
            s(14) = CStr(5 + variance * row)
            s(15) = CStr(4 + variance * row)
        ElseIf resultNumber = 1 Then
            s(0) = CStr(3 + variance * row)
            s(1) = CStr(6 + variance * row)
            s(2) = CStr(9 + variance * row)
            s(3) = CStr(16 + variance * row)
            s(4) = CStr(13 + variance * row)
            s(5) = CStr(12 + variance * row)
            s(6) = CStr(7 + variance * row)
            s(7) = CStr(2 + variance * row)
            s(8) = CStr(8 + variance * row)
            s(9) = CStr(1 + variance * row)
            s(10) = CStr(14 + variance * row)
            s(11) = CStr(11 + variance * row)
            s(12) = CStr(10 + variance * row)
            s(13) = CStr(15 + variance * row)
            s(14) = CStr(4 + variance * row)
            s(15) = CStr(5 + variance * row)
        ElseIf resultNumber = 2 Then
            s(0) = CStr(4 + variance * row)
            s(1) = CStr(14 + variance * row)
            s(2) = CStr(7 + variance * row)
            s(3) = CStr(9 + variance * row)
            s(4) = CStr(15 + variance * row)
            s(5) = CStr(1 + variance * row)
            s(6) = CStr(12 + variance * row)
            s(7) = CStr(6 + variance * row)
            s(8) = CStr(10 + variance * row)
            s(9) = CStr(8 + variance * row)
            s(10) = CStr(13 + variance * row)
            s(11) = CStr(3 + variance * row)
            s(12) = CStr(5 + variance * row)
            s(13) = CStr(11 + variance * row)
            s(14) = CStr(2 + variance * row)
            s(15) = CStr(16 + variance * row)
        ElseIf resultNumber = 3 Then
            s(0) = CStr(6 + variance * row)
            s(1) = CStr(3 + variance * row)
            s(2) = CStr(16 + variance * row)
            s(3) = CStr(9 + variance * row)
            s(4) = CStr(15 + variance * row)
            s(5) = CStr(10 + variance * row)
            s(6) = CStr(5 + variance * row)
            s(7) = CStr(4 + variance * row)
            s(8) = CStr(1 + variance * row)
            s(9) = CStr(8 + variance * row)
            s(10) = CStr(11 + variance * row)
            s(11) = CStr(14 + variance * row)
            s(12) = CStr(12 + variance * row)
            s(13) = CStr(13 + variance * row)
            s(14) = CStr(2 + variance * row)
            s(15) = CStr(7 + variance * row)
        ElseIf resultNumber = 4 Then
            s(0) = CStr(16 + variance * row)
            s(1) = CStr(7 + variance * row)
            s(2) = CStr(9 + variance * row)
            s(3) = CStr(2 + variance * row)
            s(4) = CStr(10 + variance * row)
            s(5) = CStr(1 + variance * row)
            s(6) = CStr(15 + variance * row)
            s(7) = CStr(8 + variance * row)
            s(8) = CStr(5 + variance * row)
            s(9) = CStr(14 + variance * row)
            s(10) = CStr(4 + variance * row)
            s(11) = CStr(11 + variance * row)
            s(12) = CStr(3 + variance * row)
            s(13) = CStr(12 + variance * row)
            s(14) = CStr(6 + variance * row)
            s(15) = CStr(13 + variance * row)
        ElseIf resultNumber = 5 Then
            s(0) = CStr(7 + variance * row)
            s(1) = CStr(13 + variance * row)
            s(2) = CStr(12 + variance * row)
            s(3) = CStr(2 + variance * row)
            s(4) = CStr(4 + variance * row)
            s(5) = CStr(10 + variance * row)
            s(6) = CStr(15 + variance * row)
            s(7) = CStr(5 + variance * row)
            s(8) = CStr(14 + variance * row)
            s(9) = CStr(8 + variance * row)
            s(10) = CStr(1 + variance * row)
            s(11) = CStr(11 + variance * row)
            s(12) = CStr(9 + variance * row)
            s(13) = CStr(3 + variance * row)
            s(14) = CStr(6 + variance * row)
            s(15) = CStr(16 + variance * row)
        ElseIf resultNumber = 6 Then
            s(0) = CStr(9 + variance * row)
            s(1) = CStr(2 + variance * row)
            s(2) = CStr(16 + variance * row)
            s(3) = CStr(7 + variance * row)
            s(4) = CStr(15 + variance * row)
            s(5) = CStr(8 + variance * row)
            s(6) = CStr(10 + variance * row)
            s(7) = CStr(1 + variance * row)
            s(8) = CStr(4 + variance * row)
            s(9) = CStr(11 + variance * row)
            s(10) = CStr(5 + variance * row)
            s(11) = CStr(14 + variance * row)
            s(12) = CStr(6 + variance * row)
            s(13) = CStr(13 + variance * row)
            s(14) = CStr(3 + variance * row)
            s(15) = CStr(12 + variance * row)

        ElseIf resultNumber = 7 Then
            s(0) = CStr(14 + variance * row)
            s(1) = CStr(2 + variance * row)
            s(2) = CStr(11 + variance * row)
            s(3) = CStr(7 + variance * row)
            s(4) = CStr(15 + variance * row)
            s(5) = CStr(3 + variance * row)
            s(6) = CStr(10 + variance * row)
            s(7) = CStr(6 + variance * row)
            s(8) = CStr(1 + variance * row)
            s(9) = CStr(13 + variance * row)
            s(10) = CStr(8 + variance * row)
            s(11) = CStr(12 + variance * row)
            s(12) = CStr(4 + variance * row)
            s(13) = CStr(16 + variance * row)
            s(14) = CStr(5 + variance * row)
            s(15) = CStr(9 + variance * row)

        ElseIf resultNumber = 8 Then
            s(0) = CStr(8 + variance * row)
            s(1) = CStr(11 + variance * row)
            s(2) = CStr(13 + variance * row)
            s(3) = CStr(2 + variance * row)
            s(4) = CStr(1 + variance * row)
            s(5) = CStr(14 + variance * row)
            s(6) = CStr(12 + variance * row)
            s(7) = CStr(7 + variance * row)
            s(8) = CStr(10 + variance * row)
            s(9) = CStr(5 + variance * row)
            s(10) = CStr(3 + variance * row)
            s(11) = CStr(16 + variance * row)
            s(12) = CStr(15 + variance * row)
            s(13) = CStr(4 + variance * row)
            s(14) = CStr(6 + variance * row)
            s(15) = CStr(9 + variance * row)

        ElseIf resultNumber = 9 Then
            s(0) = CStr(10 + variance * row)
            s(1) = CStr(11 + variance * row)
            s(2) = CStr(5 + variance * row)
            s(3) = CStr(8 + variance * row)
            s(4) = CStr(15 + variance * row)
            s(5) = CStr(2 + variance * row)
            s(6) = CStr(16 + variance * row)
            s(7) = CStr(1 + variance * row)
            s(8) = CStr(6 + variance * row)
            s(9) = CStr(7 + variance * row)
            s(10) = CStr(9 + variance * row)
            s(11) = CStr(12 + variance * row)
            s(12) = CStr(3 + variance * row)
            s(13) = CStr(14 + variance * row)
            s(14) = CStr(4 + variance * row)
            s(15) = CStr(13 + variance * row)

        End If

        ' Same join as the 3x3 method, over s(0) to s(15).
        For cnt = 0 To 15
            If cnt = 0 Then
                result = s(cnt)
            Else
                result &= "|" & s(cnt)
            End If
        Next

        Return result

    End Function

#End Region

#Region "Magic Square Settings"


    ''' <summary>
    ''' Holds the font for grid text. It is set only through the property setter below.
    ''' </summary>
    Private _textFont As Font
    ''' <summary>
    ''' These attributes shape the font entry in the grid: Size is a spinner, Bold, Italic and
    ''' Underline are Yes/No lists, and Name is an editable list.
    ''' </summary>
    <Browsable(True), PropertyFeel("Size", "editupdown"), _
    PropertyFeel("Underline", "list"), PropertyFeel("Bold", "list"), _
    PropertyFeel("Italic", "list"), _
    PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"}), _
    PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"}), _
    PropertyFeel("Size", "editupdown"), PropertyFeel("Name", "editlist"), _
    PropertyLook("Name", GetType(PropertyFontNameLook)), _
    PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"})> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' The setter quietly ignores null and any size of 145 points or more (12 * 12 + 1 =
            ' 145). For example, 144 is accepted, while 150 keeps the previous font.
            If Not (value Is Nothing) Then
                If value.Size < 12 * 12 + 1 Then
                    _textFont = value
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Defaults to black and colors the cell letter labels.
    ''' </summary>
    Private _textColor As Color = Color.Black
    <ForceEditor()> _
    <Browsable(True), Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor))> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to red and colors the answer-number labels.
    ''' </summary>
    Private _keyColor As Color = Color.Red
    <ForceEditor()> _
     <Editor(GetType(PropertyEditors.EditorColor), GetType(UITypeEditor))> _
    <Browsable(True)> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As Color)
            _keyColor = value
        End Set
    End Property


    ''' <summary>
    ''' Defaults to 3x3. GenerateActivityData is the only reader, so a change takes effect only when
    ''' the square is regenerated.
    ''' </summary>
    Private _squareSize As SquareSizeEnumeration = SquareSizeEnumeration.ThreeByThree
    <Browsable(True)> _
    <PropertyValueDisplayedAs(New String() {"3 X 3", "4 X 4"})> _
    Public Property SquareSize() As SquareSizeEnumeration
        Get
            Return _squareSize
        End Get
        Set(ByVal value As SquareSizeEnumeration)
            _squareSize = value
        End Set
    End Property

    ''' <summary>
    ''' Settings for the clue block: font, color and padding are read in layout, and the group reads
    ''' and writes its own XML.
    ''' </summary>
    Private _clues As CluesPropertiesC = New CluesPropertiesC()
    Public Property Clues() As CluesPropertiesC
        Get
            Return _clues
        End Get
        Set(ByVal value As CluesPropertiesC)
            _clues = value
        End Set
    End Property

    ''' <summary>
    ''' Settings for the word bank: case, font, columns, color and border are passed to its Build.
    ''' </summary>
    Private _wordBank As WordBankPropertiesC = New WordBankPropertiesC()
    Public Property WordBank() As WordBankPropertiesC
        Get
            Return _wordBank
        End Get
        Set(ByVal value As WordBankPropertiesC)
            _wordBank = value
        End Set
    End Property

    ''' <summary>
    ''' Gridline color and width, applied to every grid cell's borders.
    ''' </summary>
    Private _gridlines As GridlinePropertiesA = New GridlinePropertiesA()
    Public Property Gridlines() As GridlinePropertiesA
        Get
            Return _gridlines
        End Get
        Set(ByVal value As GridlinePropertiesA)
            _gridlines = value
        End Set
    End Property

#End Region

#Region "XML Reading/Writing"

    ''' <summary>
    ''' Reads the older file format. Common settings come from the base. Name/Type/Value triples are
    ''' then collected from up to three nested element levels under ActivitySettings and mapped onto
    ''' properties. Unless only settings are wanted, it also reads the word list, the word list file
    ''' path and the active word list.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)

        MyBase.LoadLegacyCommonActivitySettings(navigator)

        Dim settingsCollection As New DataCollection
        Dim settingsItem As DataItem = Nothing
        Dim textItem As WordItem
        Dim iteratorRoot As XPathNodeIterator
        Dim iteratorSecond As XPathNodeIterator
        Dim iteratorThird As XPathNodeIterator
        Dim iteratorFourth As XPathNodeIterator
        Dim iteratorFifth As XPathNodeIterator
        Dim name As String
        Dim secondLevelName As String
        Dim thirdLevelName As String
        Dim fourthLevelName As String

        ' Only the first ActivitySettings descendant matching that local name and namespace is
        ' read.
        iteratorRoot = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        iteratorRoot.MoveNext()
        iteratorSecond = iteratorRoot.Current.SelectChildren(XPathNodeType.Element)

        Do While iteratorSecond.MoveNext

            iteratorThird = iteratorSecond.Current.SelectChildren(XPathNodeType.Element)

            Do While iteratorThird.MoveNext

                secondLevelName = iteratorThird.Current.Name

                ' "Name" starts a new item, "Type" fills it, and "Value" completes it and adds it.
                ' Within each group, Name must therefore come before Type and Value.
                If secondLevelName = "Name" Then
                    settingsItem = New DataItem
                    settingsItem.ItemA = iteratorThird.Current.Value
                ElseIf secondLevelName = "Type" Then
                    settingsItem.ItemB = iteratorThird.Current.Value
                ElseIf secondLevelName = "Value" Then
                    settingsItem.ItemC = iteratorThird.Current.Value
                    settingsCollection.Add(settingsItem)
                End If

                ' The same Name/Type/Value rules apply one level deeper, and again at the next
                ' level.
                iteratorFourth = iteratorThird.Current.SelectChildren(XPathNodeType.Element)

                Do While iteratorFourth.MoveNext

                    thirdLevelName = iteratorFourth.Current.Name

                    If thirdLevelName = "Name" Then
                        settingsItem = New DataItem
                        settingsItem.ItemA = iteratorFourth.Current.Value
                    ElseIf thirdLevelName = "Type" Then
                        settingsItem.ItemB = iteratorFourth.Current.Value
                    ElseIf thirdLevelName = "Value" Then
                        settingsItem.ItemC = iteratorFourth.Current.Value
                        settingsCollection.Add(settingsItem)
                    End If

                    iteratorFifth = iteratorFourth.Current.SelectChildren(XPathNodeType.Element)

                    Do While iteratorFifth.MoveNext

                        fourthLevelName = iteratorFifth.Current.Name

                        If fourthLevelName = "Name" Then
                            settingsItem = New DataItem
                            settingsItem.ItemA = iteratorFifth.Current.Value
                        ElseIf fourthLevelName = "Type" Then
                            settingsItem.ItemB = iteratorFifth.Current.Value
                        ElseIf fourthLevelName = "Value" Then
                            settingsItem.ItemC = iteratorFifth.Current.Value
                            settingsCollection.Add(settingsItem)
                        End If

                    Loop
                Loop
            Loop
        Loop

        ' Unrecognised names are skipped. If a name appears twice, the later value wins, because
        ' items are applied in collection order.
        For Each settingsItem In settingsCollection

            name = settingsItem.ItemA

            If name = "ActivityTextColor" Then
                TextColor = Utilities.GetColorFromString(settingsItem.ItemC)
            ElseIf name = "ActivityFont" Then
                ' The font goes through the TextFont setter, so a font of 145 points or more is
                ' dropped.
                TextFont = FontUtilities.GetFontFromString(settingsItem.ItemC)
            ElseIf name = "AnswerColor" Then
                KeyColor = Utilities.GetColorFromString(settingsItem.ItemC)
            ElseIf name = "MagicSquareSize" Then
                SquareSize = Enumerations.SquareSizeStringToEnumeration(settingsItem.ItemC)

            ElseIf name = "CluesColor" Then
                Me.Clues.TextColor = Utilities.GetColorFromString(settingsItem.ItemC)
            ElseIf name = "CluesFont" Then
                Me.Clues.TextFont = FontUtilities.GetFontFromString(settingsItem.ItemC)

            ElseIf name = "WordBankFont" Then
                Me.WordBank.TextFont = FontUtilities.GetFontFromString(settingsItem.ItemC)
            ElseIf name = "WordBankColor" Then
                Me.WordBank.TextColor = Utilities.GetColorFromString(settingsItem.ItemC)
            ElseIf name = "WordBankTextCase" Then
                Me.WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(settingsItem.ItemC)
            ElseIf name = "WordBankColumns" Then
                ' CType from String to Integer throws on a value that is not numeric.
                Me.WordBank.Columns = CType(settingsItem.ItemC, Integer)
            ElseIf name = "WordBankBorderVisible" Then
                Me.WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(settingsItem.ItemC)
            ElseIf name = "WordBankBorderColor" Then
                Me.WordBank.Border.Color = Utilities.GetColorFromString(settingsItem.ItemC)
            ElseIf name = "WordBankBorderWidth" Then
                Me.WordBank.Border.LineWidth = CType(settingsItem.ItemC, Integer)

            ElseIf name = "GridlineColor" Then
                Me.Gridlines.LineColor = Utilities.GetColorFromString(settingsItem.ItemC)
            ElseIf name = "GridlineWidth" Then
                Me.Gridlines.LineWidth = CType(settingsItem.ItemC, Integer)

            End If
        Next

        'Return now if only loading settings, not data
        If loadSettingsOnly = True Then
            ' Settings-only loads stop here, leaving the word lists untouched.
            Exit Sub
        End If


        ' Each child element is one word. Its Word, Clue, Selected, Active, Placed and WordNumber
        ' children fill a WordItem. Boolean.Parse accepts "True" or "False" in any case and throws
        ' on anything else.
        iteratorRoot = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", True)
        iteratorRoot.MoveNext()
        iteratorSecond = iteratorRoot.Current.SelectChildren(XPathNodeType.Element)

        Do While iteratorSecond.MoveNext

            textItem = New WordItem
            iteratorThird = iteratorSecond.Current.SelectChildren(XPathNodeType.Element)

            Do While iteratorThird.MoveNext

                secondLevelName = iteratorThird.Current.Name

                If secondLevelName = "Word" Then
                    textItem.Word = iteratorThird.Current.Value
                ElseIf secondLevelName = "Clue" Then
                    textItem.Clue = iteratorThird.Current.Value
                ElseIf secondLevelName = "Selected" Then
                    textItem.Selected = CType(Boolean.Parse(iteratorThird.Current.Value), Boolean)
                ElseIf secondLevelName = "Active" Then
                    textItem.Active = CType(Boolean.Parse(iteratorThird.Current.Value), Boolean)
                ElseIf secondLevelName = "Placed" Then
                    textItem.Placed = CType(Boolean.Parse(iteratorThird.Current.Value), Boolean)
                ElseIf secondLevelName = "WordNumber" Then
                    textItem.WordNumber = CInt(iteratorThird.Current.Value)

                End If

            Loop

            ' Items go to LegacyWordlist, not to the working list.
            LegacyWordlist.Add(textItem)

        Loop


        iteratorRoot = navigator.SelectDescendants("WordListFilePath", "Schoolhouse Technologies", True)
        iteratorRoot.MoveNext()
        iteratorSecond = iteratorRoot.Current.SelectChildren(XPathNodeType.Element)

        Do While iteratorSecond.MoveNext

            secondLevelName = iteratorSecond.Current.Name

            ' If several FilePath children exist, the last one wins.
            If secondLevelName = "FilePath" Then
                WordlistFilePath = iteratorSecond.Current.Value
            End If

        Loop


        ' Only Word and Clue are read for active entries, and these are the fields ActivityLayout
        ' reads from ActiveWordlist.
        iteratorRoot = navigator.SelectDescendants("ActiveWordList", "Schoolhouse Technologies", True)
        iteratorRoot.MoveNext()
        iteratorSecond = iteratorRoot.Current.SelectChildren(XPathNodeType.Element)

        Do While iteratorSecond.MoveNext

            textItem = New WordItem
            iteratorThird = iteratorSecond.Current.SelectChildren(XPathNodeType.Element)

            Do While iteratorThird.MoveNext

                secondLevelName = iteratorThird.Current.Name

                If secondLevelName = "Word" Then
                    textItem.Word = iteratorThird.Current.Value
                ElseIf secondLevelName = "Clue" Then
                    textItem.Clue = iteratorThird.Current.Value
                End If

            Loop

            ActiveWordlist.Add(textItem)

        Loop


    End Sub

    ''' <summary>
    ''' Reads the current format: activity properties under "MyActivity", then the three settings
    ''' groups. With loadSettingsOnly it stops there; otherwise it also reads the filters, the three
    ''' word lists and the data table, in the same order WriteProperties writes them.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Me.Clues.ReadProperties(navigator)
        Me.WordBank.ReadProperties(navigator)
        Me.Gridlines.ReadProperties(navigator)

        'Return now if only loading settings, not data
        If loadSettingsOnly = True Then
            Return True
        End If

        Me.Display.FilterLevels.ReadProperties(navigator)
        Me.Display.FilterClassifications.ReadProperties(navigator)
        MyBase.ActivityWordlist.ReadProperties(navigator, "Wordlist")
        MyBase.WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        MyBase.ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        ' The data table carries the answer string, so a reopened file keeps the same square and
        ' clue order.
        MyBase.ActivityDataTable.ReadProperties(navigator, "ActivityData")

        Return True

    End Function

    ''' <summary>
    ''' Writes in the same order ReadDocumentProperties reads. A null writer is returned as is, with
    ''' nothing written.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As XmlTextWriter, ByVal saveSettingsOnly As Boolean) As XmlTextWriter

        If writer Is Nothing Then Return writer

        ' Each helper returns the writer it wrote to, and that return value is used for the next
        ' step.
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.Clues.WriteProperties(writer)
        writer = Me.WordBank.WriteProperties(writer)
        writer = Me.Gridlines.WriteProperties(writer)

        'Skip the data if only saving settings
        If Not saveSettingsOnly Then

            writer = Me.Display.FilterLevels.WriteProperties(writer)
            writer = Me.Display.FilterClassifications.WriteProperties(writer)
            writer = MyBase.ActivityWordlist.WriteProperties(writer, "Wordlist")
            writer = MyBase.WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
            writer = MyBase.ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
            writer = MyBase.ActivityDataTable.WriteProperties(writer, "ActivityData")
        End If

        Return writer

    End Function
#End Region

#Region "Page Drawing"
    ''' <summary>
    ''' Draws one page on screen. The word bank and clue block each draw what they placed on
    ''' pageNumber. The grid is drawn only on page 0, where ActivityLayout put it, and drawKey is
    ''' passed only to the grid.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, _
      ByVal leftOffset As Integer, ByVal topOffset As Integer, _
      ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)

        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        m_MyClues.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

        ' Pages after the first carry only clues and word bank.
        If pageNumber > 0 Then Exit Sub

        m_MagicSquare.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

    End Sub

    ''' <summary>
    ''' The PDF output follows the same split: clues and word bank for any page, the grid only for
    ''' page 0.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)

        m_MyClues.DrawPdf(pageNumber, graphics)
        m_MyWordBank.DrawPdf(pageNumber, graphics)

        If pageNumber > 0 Then Exit Sub

        m_MagicSquare.DrawPdf(graphics, drawKey)

    End Sub

#End Region

#Region " IDisposable Support "
    ''' <summary>
    ''' Set at the end of the first Dispose call, so later calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls
    ''' <summary>
    ''' Frees the font, the three layout objects and the three settings groups, then calls the base.
    ''' All of this happens only when disposing is True.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Dispose of managed resources.

                If Not (Me.TextFont Is Nothing) Then Me.TextFont.Dispose()
                ' Each owned object is checked for null before Dispose, so a partly built activity
                ' can still be disposed.
                If Not (m_MagicSquare Is Nothing) Then m_MagicSquare.Dispose()
                If Not (m_MyClues Is Nothing) Then m_MyClues.Dispose()
                If Not (Me.m_MyWordBank Is Nothing) Then Me.m_MyWordBank.Dispose()

                If Not (Me._clues Is Nothing) Then Me._clues.Dispose()
                If Not (Me._wordBank Is Nothing) Then Me._wordBank.Dispose()
                If Not (Me._gridlines Is Nothing) Then Me._gridlines.Dispose()
                MyBase.Dispose(disposing)
            End If
        End If
        ' Set even when disposing is False, so a later Dispose(True) call frees nothing.
        Me.disposedValue = True
    End Sub
#End Region

    ''' <summary>
    ''' Runs the shared property test over this activity's own properties.
    ''' </summary>
    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub

End Class
