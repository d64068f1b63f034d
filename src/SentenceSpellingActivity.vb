' Builds a "Spelling Hunt" worksheet. Sentences are picked in order or shuffled, and some of their
' longer words are replaced with misspellings. Each sentence becomes a table cell holding a
' number, the altered sentence, a lettered list of the correct spellings and an answer line.
' Regenerate runs BuildActivityDataTable, GenerateActivityData, ApplyActivityTableFormatting and
' ActivityLayout in that order; Refresh reruns only the last two, so the current misspellings are
' kept. ActivityLayout splits the cells into one table per page in m_ActivityPageTables, which
' Draw and DrawPdf index by page number. Settings and the generated data table are written to and
' read back from XML, so a reopened file is laid out without being regenerated.
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports ZallaLor.VocabularyWF4.MyGlobals
Imports ZallaLor.VocabularyWF4.FontUtilities
Imports ZallaLor.VocabularyWF4.FileUtilities
Imports ZallaLor.VocabularyWF4.MyCollections
Imports VisualHint.SmartPropertyGrid
Imports Keyoti.RapidSpell
Imports System.ComponentModel
Imports System.Xml.XPath
Imports System.Xml

'''<summary>A SentenceSpellingActivity object.</summary>
Public Class SentenceSpellingActivity
    Inherits SentenceActivity

    ''' <summary>
    ''' One table per page, in page order, so index N is drawn on page N. ActivityLayout clears and
    ''' refills it, and Draw, DrawPdf and Dispose read it.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection
    ''' <summary>
    ''' Shared by every instance and incremented once per construction. Initiate appends it to the
    ''' activity title, so the third activity created gets a title ending in " 3".
    ''' </summary>
    Private Shared m_ActivityCount As Integer

    Private _maximumSentences As Integer = 10

    ''' <summary>
    ''' Limits the number of cells BuildActivityDataTable creates and the number of sentences taken
    ''' in non-random order. The grid validator keeps it between 1 and 100.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 100)> _
    <Browsable(True)> _
    Public Property MaximumSentences() As Integer
        Get
            Return _maximumSentences
        End Get
        Set(ByVal value As Integer)
            _maximumSentences = value
        End Set
    End Property

    ''' <summary>
    ''' When True, PrepareActiveSentences shuffles the working sentences before they are assigned to
    ''' cells; otherwise the original order is kept.
    ''' </summary>
    Private _randomized As Boolean = True

    <Browsable(True)> _
    <PropertyValueDisplayedAs("Yes", "No")> _
    Public Property Randomized() As Boolean
        Get
            Return _randomized
        End Get
        Set(ByVal value As Boolean)
            _randomized = value
        End Set
    End Property

    Private _textFont As System.Drawing.Font
    <Browsable(True)> _
    <PropertyLook("Name", GetType(PropertyFontNameLook))> _
    <PropertyFeel("Bold", "list")> _
    <PropertyFeel("Underline", "list")> _
    <PropertyFeel("Italic", "list")> _
    <PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"})> _
    <PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"})> _
    <PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"})> _
    <PropertyFeel("Name", "editlist")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Size", "editupdown")> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' A Nothing font or one of 145 points or more is ignored without error and the
            ' previous font stays in place. A 144.5-point font is accepted because only values
            ' below 145 pass.
            If value IsNot Nothing Then
                If value.Size < 145.0F Then
                    _textFont = value
                End If
            End If
        End Set
    End Property

    Private _textColor As Color = Color.Black

    <ForceEditor()> _
    <Browsable(True)> _
    <Editor(GetType(EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextColor() As System.Drawing.Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' Used only as the answer color of the "misspelledwords" label, so it affects only the
    ''' lettered list of correct spellings.
    ''' </summary>
    Private _keyColor As Color = Color.Red
    <Browsable(True)> _
    <ForceEditor()> _
    <Editor(GetType(EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property KeyColor() As System.Drawing.Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As Color)
            _keyColor = value
        End Set
    End Property

    ''' <summary>
    ''' Added in full to every cell height in ApplyActivityTableFormatting, so 15 puts 15 units
    ''' between one cell's answer line and the next sentence.
    ''' </summary>
    Private _verticalSpacing As Integer = 15
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100)> _
    <Browsable(True)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Integer)
            _verticalSpacing = value
        End Set
    End Property

    ''' <summary>
    ''' Adds the "Activity" category rows after whatever GetInitialProperties adds, and binds each
    ''' row to a property of this object by name. The answer line rows come last.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim category As PropertyEnumerator = Nothing
        Dim propEnum As PropertyEnumerator

        propGrid = GetInitialProperties(propGrid)

        category = propGrid.AppendRootCategory(1, "Activity")

        propEnum = propGrid.AppendProperty(category, 4, "Maximum Sentences", Me, "MaximumSentences", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        ' Rows that change the count, order, spacing or misspellings carry Generate, while the
        ' font and color rows carry Refresh1. This matches the split between Regenerate, which
        ' rebuilds the data, and Refresh, which only reformats it.
        propEnum.Property.Tag = PropertyTagEnumeration.Generate
        propEnum.Property.Comment = "Sets the maximum number of sentences to use in the activity. Range 1 to 100."

        propEnum = propGrid.AppendProperty(category, 2, "Randomized", Me, "Randomized", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        propEnum.Property.Value.Look = New PropertyCheckboxLook()
        propEnum.Property.Tag = PropertyTagEnumeration.Generate
        propEnum.Property.Comment = "Indicates whether the sentences in the activity are randomized or in the original order."

        propEnum = propGrid.AppendProperty(category, 1, "Font", Me, "TextFont", "", New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "The font used to display the questions. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        propEnum = propGrid.AppendProperty(category, 1, "Color", Me, "TextColor", "")
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        propEnum = propGrid.AppendProperty(category, 1, "Key Color", Me, "KeyColor", "")
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        propEnum = propGrid.AppendProperty(category, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propEnum.Property.Tag = PropertyTagEnumeration.Generate
        propEnum.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

        ' The row is bound by name to NumberOfSpellingMistakes, which is declared below this
        ' method; the name string must match that property exactly.
        propEnum = propGrid.AppendProperty(category, 4, "Number of Spelling Errors", Me, "NumberOfSpellingMistakes", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propEnum.Property.Tag = PropertyTagEnumeration.Generate
        propEnum.Property.Comment = "Sets the number of incorrectly spelled words in each sentence. Range 1 to 4."

        ' Lets the answer line settings add their own rows to the same grid, after the activity
        ' rows.
        AnswerLines.GetProperties(propGrid)

    End Sub

    ''' <summary>
    ''' The requested misspellings per sentence. GenerateActivityData lowers it to a sentence's word
    ''' count, and the 1 to 4 range keeps the letter index inside the six letters used for the list.
    ''' </summary>
    Private _numberOfSpellingMistakes As Integer = 2
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 4)> _
    <Browsable(True)> _
    Public Property NumberOfSpellingMistakes() As Integer
        Get
            Return _numberOfSpellingMistakes
        End Get
        Set(ByVal value As Integer)
            _numberOfSpellingMistakes = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies the width and color of each cell's answer line, and is saved, loaded and disposed
    ''' together with this activity.
    ''' </summary>
    Private _answerLines As AnswerLinePropertiesA = New AnswerLinePropertiesA
    Public Property AnswerLines() As AnswerLinePropertiesA
        Get
            Return _answerLines
        End Get
        Set(ByVal value As AnswerLinePropertiesA)
            _answerLines = value
        End Set
    End Property


    ''' <summary>
    ''' The default 12-point worksheet font goes through the TextFont setter, so it is subject to
    ''' the same Nothing and size checks as any later font.
    ''' </summary>
    Public Sub New()
        TextFont = GetDefaultWorksheetFont(12.0F)
        m_ActivityCount += 1
        ActivityName = "Spelling Hunt"
        TitleText = "Spelling Hunt"
        InstructionsText = "Each sentence below has a number of words spelled incorrectly. " & _
                            "Circle the misspelled words in the sentence, " & _
                            "and then write the correct spellings on the line provided below the sentence."

    End Sub

    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ' Runs after the base Initiate so the title combines the name set in the constructor with
        ' the shared count.
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overloads Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' Sets up a single blank page and the property grid without building any sentence data. The
    ''' Finally block restores the cursor even if drawing throws.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        Try
            Cursor.Current = Cursors.WaitCursor
            AddNewPage()
            Display.LoadPropertyGrid(Me)
            Zoom = MySettings.AppSettings.Zoom
            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reopens a saved activity. The page must exist before formatting and layout, because both
    ''' read Pages(0).WorkArea.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            AddNewPage()
            ' A legacy file has its sentences and cells rebuilt from its own data. A current file
            ' relies on ReadDocumentProperties having already restored ActivityDataTable with its
            ' text.
            If OpenedFromLegacyFile Then
                LoadActiveSentences()
            End If
            If WorkingSentences.Count > 0 Then
                If OpenedFromLegacyFile Then
                    BuildActivityDataTableForLegacyFile()
                    LoadActivityData()
                End If
                ' Formatting comes before layout because ActivityLayout paginates by the cell
                ' heights computed here.
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If
            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new worksheet from scratch. New sentences are chosen, new misspellings are made,
    ''' and the pages and layout are rebuilt.
    ''' </summary>
    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            ' Removing every page first means pagination starts again from one page;
            ' ActivityLayout adds more pages as the cells need them.
            Pages.Clear()
            AddNewPage()

            If WorkingSentences.Count > 0 Then
                BuildActivityDataTable()
                GenerateActivityData()
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If
            DrawPage()

            My.Forms.FormWorkspace.MenuUpdate()
            ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies fonts, colors, spacing and layout to the existing cells without choosing new
    ''' sentences or misspellings. The level argument is not read here.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            Cursor.Current = Cursors.WaitCursor

            SetupDocument()

            If WorkingSentences.Count > 0 Then
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If
            DrawPage()

            My.Forms.FormWorkspace.MenuUpdate()
            ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the current text size and takes only the new face name and style. For example, a
    ''' 12-point font changed to a bold face becomes a 12-point bold font in that face.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As System.Drawing.Font)
        MyBase.ApplyFontChange(newFont)

        Dim oldFont As Font = TextFont
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
        Refresh(1)
        ' The setter may reject the new font, for instance when the size is too large, and then
        ' TextFont is still oldFont. Disposing it in that case would leave the activity holding a
        ' disposed font, so it is disposed only when it was actually replaced.
        If oldFont IsNot Nothing AndAlso oldFont IsNot TextFont Then
            oldFont.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Creates one empty cell for each sentence to be shown. Each cell has four named labels and
    ''' one line, and GenerateActivityData fills in their text later.
    ''' </summary>
    Private Sub BuildActivityDataTable()
        Dim rowIndex As Integer
        Dim cell As Cell
        Dim lbl As XLabel
        Dim aLin As XLine
        Dim numberOfRows As Integer

        ActivityDataTable.Cells.Clear()
        ' The row count is the smaller of the available sentences and MaximumSentences; with 25
        ' sentences and a maximum of 10, ten cells are built.
        If WorkingSentences.Count < MaximumSentences Then
            numberOfRows = WorkingSentences.Count
        Else
            numberOfRows = MaximumSentences
        End If

        For rowIndex = 0 To numberOfRows - 1

            cell = New Cell

            ' "number" must be added first, because ApplyActivityTableFormatting reads its width
            ' through cell.Labels(0) when sizing the other labels.
            lbl = New XLabel("number")
            cell.Labels.Add(lbl)

            lbl = New XLabel("answerModifiedSentence")
            cell.Labels.Add(lbl)

            lbl = New XLabel("modifiedsentence")
            cell.Labels.Add(lbl)

            lbl = New XLabel("misspelledwords")
            cell.Labels.Add(lbl)

            aLin = New XLine()
            cell.Lines.Add(aLin)

            ActivityDataTable.Cells.Add(cell)

        Next

    End Sub

    ''' <summary>
    ''' Used only for legacy files, where every loaded sentence gets a cell regardless of the
    ''' current maximum.
    ''' </summary>
    Private Sub BuildActivityDataTableForLegacyFile()
        Dim rowIndex As Integer
        Dim cell As Cell
        Dim lbl As XLabel
        Dim aLin As XLine
        Dim numberOfRows As Integer

        ActivityDataTable.Cells.Clear()
        numberOfRows = WorkingSentences.Count
        ' Setting the maximum to the loaded count keeps the property consistent with the number of
        ' cells created.
        MaximumSentences = numberOfRows

        For rowIndex = 0 To numberOfRows - 1

            cell = New Cell

            lbl = New XLabel("number")
            cell.Labels.Add(lbl)

            ' The labels and the line carry the names that ApplyActivityTableFormatting reads, in
            ' the order that the legacy file's labels are loaded.
            lbl = New XLabel("answerModifiedSentence")
            cell.Labels.Add(lbl)

            lbl = New XLabel("modifiedsentence")
            cell.Labels.Add(lbl)

            lbl = New XLabel("misspelledwords")
            cell.Labels.Add(lbl)

            aLin = New XLine()
            cell.Lines.Add(aLin)

            ActivityDataTable.Cells.Add(cell)

        Next

    End Sub

    ''' <summary>
    ''' Sizes and styles every cell to the first page's work area and totals the table height. It
    ''' must run after the label text is set, because widths and heights are measured from that
    ''' text.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()
        ActivityDataTable.Width = Pages.Item(0).WorkArea.Width
        ActivityDataTable.Left = Pages.Item(0).WorkArea.Left

        Dim tableHeight As Single
        Dim cellWidth As Single
        Dim spacing As Integer
        Dim cell As Cell
        Dim lbl As XLabel
        Dim lin As XLine
        Dim numberAreaWidth As Integer
        Dim singleLineHeight As Integer

        ' The height of one line of text in the current font, used for the number label whatever
        ' its contents.
        singleLineHeight = StringUtilities.GetSingleLineStringHeight("SomeText", TextFont)
        spacing = VerticalSpacing
        cellWidth = Pages.Item(0).WorkArea.Width
        numberAreaWidth = 20

        For Each cell In ActivityDataTable.Cells

            cell.Width = cellWidth
            lbl = cell.Labels.Item("number")
            lbl.DrawInRectangle = False
            lbl.FontColor = TextColor
            lbl.Font = TextFont
            lbl.Width = StringUtilities.GetStringWidth(lbl.Text, lbl.Font)
            lbl.Height = singleLineHeight

            lbl = cell.Labels.Item("answerModifiedSentence")
            lbl.DrawInRectangle = True
            lbl.FontColor = TextColor
            lbl.AnswerFontColor = TextColor
            lbl.Font = TextFont
            lbl.Answer = True
            ' The sentence labels share the width left after the number label, a fixed 20 and a
            ' further 10. For example, a 600-wide cell with a 15-wide number label gives 600 - 15
            ' - 20 - 10 = 555.
            lbl.Width = (cell.Width - cell.Labels(0).Width - numberAreaWidth - 10)
            lbl.Height = StringUtilities.GetLabelHeight(lbl) + 4

            lbl = cell.Labels.Item("modifiedsentence")
            lbl.DrawInRectangle = True
            lbl.FontColor = TextColor
            ' This label and "answerModifiedSentence" receive the same text and the same position;
            ' one is flagged as an answer and this one is tagged "hide". The cell height counts
            ' only one of them.
            lbl.Tag1 = "hide"
            lbl.Font = TextFont
            lbl.Width = (cell.Width - cell.Labels(0).Width - numberAreaWidth - 10)
            lbl.Height = StringUtilities.GetLabelHeight(lbl) + 4

            lin = cell.Lines(0)
            lin.LineWidth = AnswerLines.LineWidth
            lin.Color = AnswerLines.LineColor


            lbl = cell.Labels.Item("misspelledwords")
            lbl.DrawInRectangle = True

            lbl.AnswerFontColor = KeyColor

            lbl.FontColor = TextColor
            lbl.Font = TextFont
            lbl.Answer = True
            lbl.Width = (cell.Width - cell.Labels(0).Width - numberAreaWidth - 10)
            lbl.Height = StringUtilities.GetLabelHeight(lbl) + 4

            ' The height covers the sentence, the list of correct spellings and the vertical
            ' spacing. The 8-unit gap that ActivityLayout puts between the two labels is not
            ' included.
            cell.Height = cell.Labels.Item("misspelledwords").Height + _
                          cell.Labels.Item("modifiedsentence").Height + _
                          spacing

            tableHeight = tableHeight + cell.Height

        Next

        ActivityDataTable.Height = tableHeight

    End Sub

    ''' <summary>
    ''' Paginates the cells into one single-column table per page and positions every label and
    ''' line. Vertical placement happens first, then table heights, then horizontal placement.
    ''' </summary>
    Private Sub ActivityLayout()
        Dim tableWidth As Single
        Dim numberColumnWidth As Integer
        Dim cell As Cell
        Dim column As Column
        Dim table As Table
        Dim newTable As Table
        Dim cellCount As Integer

        m_ActivityPageTables.Clear()
        table = New Table()

        table.Height = Pages(0).WorkArea.Height
        table.Width = Pages(0).WorkArea.Width
        table.Left = Pages(0).WorkArea.Left
        table.Top = Pages(0).WorkArea.Top

        column = New Column()
        column.Left = table.Left
        column.Width = table.Width

        table.Columns.Add(column)

        m_ActivityPageTables.Add(table)

        Dim workHeight, currentTop As Single
        cellCount = ActivityDataTable.Cells.Count

        workHeight = table.Height
        currentTop = table.Top

        For Each cell In ActivityDataTable.Cells

            ' A page break comes when the remaining height cannot hold the next cell. With a
            ' 700-high work area and 250-high cells, two cells fit and leave 200, so the third
            ' cell starts a new page. AddNewPage returns that page's bounds as a Table.
            If workHeight < cell.Height Then
                newTable = AddNewPage()
                table = New Table()
                table.Width = newTable.Width
                table.Left = newTable.Left
                table.Top = newTable.Top
                table.Height = newTable.Height

                column = New Column()
                column.Left = table.Left
                column.Width = table.Width
                table.Columns.Add(column)
                currentTop = table.Top
                workHeight = table.Height

                m_ActivityPageTables.Add(table)

            End If

            cell.Top = currentTop
            cell.Labels("answerModifiedSentence").Top = currentTop
            cell.Labels("modifiedsentence").Top = currentTop
            cell.Labels("number").Top = currentTop
            ' The correct-spellings label sits 8 units below the sentence, and the answer line is
            ' drawn along its bottom edge.
            cell.Labels("misspelledwords").Top = currentTop + cell.Labels("modifiedsentence").Height + 8
            cell.Lines(0).Y1 = cell.Labels("misspelledwords").Top + cell.Labels("misspelledwords").Height
            cell.Lines(0).Y2 = cell.Lines(0).Y1

            table.Columns(0).Cells.Add(cell)

            currentTop = cell.Top + cell.Height
            table.Columns(0).Height = table.Columns(0).Height + cell.Height
            workHeight = workHeight - cell.Height
        Next

        ' Each table's height is set to its tallest column. With one column this is the sum of the
        ' heights of the cells placed on that page.
        For Each table In m_ActivityPageTables

            tableWidth = 0
            For Each column In table.Columns
                If column.Height > tableWidth Then
                    tableWidth = column.Height
                End If
            Next

            table.Height = tableWidth

        Next

        ' The number column is wide enough for "100." once there are more than 99 cells, and for
        ' "99." otherwise, so every number fits in the same column.
        If cellCount > 99 Then
            numberColumnWidth = StringUtilities.GetStringWidth("100.", TextFont)
        Else
            numberColumnWidth = StringUtilities.GetStringWidth("99.", TextFont)
        End If

        For Each table In m_ActivityPageTables
            For Each column In table.Columns

                For Each cell In column.Cells
                    cell.Left = column.Left
                    cell.Left = column.Left

                    cell.Labels("number").Left = cell.Left
                    ' All three sentence labels start 2 units to the right of the number column.
                    ' The answer line runs from there to the cell's right edge.
                    cell.Labels("answerModifiedSentence").Left = cell.Labels("number").Left + numberColumnWidth + 2
                    cell.Labels("modifiedsentence").Left = cell.Labels("answerModifiedSentence").Left
                    cell.Labels("misspelledwords").Left = cell.Labels("answerModifiedSentence").Left

                    cell.Lines(0).X1 = cell.Labels("answerModifiedSentence").Left
                    cell.Lines(0).X2 = cell.Left + cell.Width
                Next

            Next

        Next

    End Sub

    ''' <summary>
    ''' Chooses the sentences, misspells some words in each, builds the lettered list of correct
    ''' spellings, and writes the text into the cells in order. It needs the cells from
    ''' BuildActivityDataTable to exist and must run before formatting measures the labels.
    ''' </summary>
    Public Sub GenerateActivityData()
        Dim cell As Cell
        Dim activeSentence As Sentence
        Dim listBox As New ListBox
        Dim mark, sentence, letter As String
        Dim misspelledWords() As String
        Dim alphabet, word As String
        Dim charLocations() As Integer
        Dim element As SentenceElement
        Dim rowCounter As Integer
        Dim misspellCount As Integer
        Dim sentenceIndex As Integer
        Dim wordNumber As String

        ' If no sentences are prepared, the cells keep their current text and nothing else here
        ' runs.
        PrepareActiveSentences()
        If ActiveSentences.Count = 0 Then Exit Sub

        mark = String.Empty
        sentence = String.Empty
        ReDim misspelledWords(ActiveSentences.Count - 1)

        letter = String.Empty
        word = String.Empty
        wordNumber = String.Empty

        alphabet = StringUtilities.GetSubsetOfAlphabet(6, TextCaseEnumeration.Lowercase)

        For Each activeSentence In ActiveSentences

            sentence = String.Empty
            If activeSentence.Elements.Count > 0 AndAlso activeSentence.NumberOfWords > 0 Then
                misspellCount = NumberOfSpellingMistakes
                ' A sentence with fewer words than the setting gets only as many misspellings as
                ' it has words; with the setting at 4 and 3 words, 3 are requested.
                If misspellCount > activeSentence.NumberOfWords Then
                    misspellCount = activeSentence.NumberOfWords
                End If

                ' Returns element indexes in ascending order, so the list of correct spellings
                ' follows the order of the words in the sentence.
                charLocations = AcquireRandomIndexing(activeSentence, misspellCount)
                If charLocations Is Nothing Then
                    Continue For
                End If
                listBox.Items.Clear()

                For mistakeIndex As Integer = 0 To charLocations.Length - 1
                    element = activeSentence.Elements(charLocations(mistakeIndex))
                    ' The correct word is stored before element.Change replaces it, so the list
                    ' holds the right spellings while the sentence shows the wrong ones.
                    listBox.Items.Add(element.Text)
                    mark = SpellingUtilities.GetMisspelling(element.Text)
                    element.Change(mark)
                Next
                ' Entries are lettered a., b., and so on, with three spaces between them. For the
                ' words "quick" and "jumps" the list reads "a. quick   b. jumps".
                For j As Integer = 0 To listBox.Items.Count - 1
                    word = listBox.Items(j).ToString.Trim
                    If word <> String.Empty Then
                        If j = 0 Then
                            wordNumber = ""
                        Else
                            wordNumber = "   "
                        End If
                        letter = alphabet.Substring(j, 1) & ". "
                        sentence = sentence & wordNumber & letter & word
                    End If
                Next
            End If
            misspelledWords(rowCounter) = sentence
            rowCounter += 1
        Next

        ' Cells and active sentences are paired by position. In randomized mode every working
        ' sentence is prepared, but only as many as there are cells are shown.
        For Each cell In ActivityDataTable.Cells

            cell.Labels("number").Text = sentenceIndex + 1 & "."
            ActiveSentences(sentenceIndex).AcquireModifiedText()
            cell.Labels("modifiedsentence").Text = ActiveSentences(sentenceIndex).ModifiedText
            cell.Labels("answerModifiedSentence").Text = ActiveSentences(sentenceIndex).ModifiedText
            cell.Labels("misspelledwords").Text = misspelledWords(sentenceIndex)
            cell.Labels("misspelledwords").OriginalTextCase = misspelledWords(sentenceIndex)
            sentenceIndex += 1
        Next
    End Sub

    ''' <summary>
    ''' Picks the element positions of the words to misspell. Words of more than three characters
    ''' are preferred; if there are too few of them, any word element may be used.
    ''' </summary>
    Private Shared Function AcquireRandomIndexing(ByVal sentence As Sentence, ByVal numberOfMistakes As Integer) As Integer()
        If sentence Is Nothing Then Return Nothing
        Dim numberOfWords As Integer
        Dim result(), temp() As Integer
        Dim counter As Integer
        Dim element As SentenceElement
        Dim numbers As TCollection(Of Integer)

        ReDim temp(0)
        For Each element In sentence.Elements
            ' counter advances for every element, not just words, so temp holds positions in
            ' sentence.Elements that the caller can index directly.
            If element.ElementType = SentenceElementEnumeration.Word AndAlso element.Characters.Count > 3 Then
                ReDim Preserve temp(numberOfWords)
                temp(numberOfWords) = counter
                numberOfWords = numberOfWords + 1
            End If
            counter = counter + 1
        Next

        ' The fallback counts again from zero and considers every word element, so short words can
        ' be misspelled once long words run out.
        If numberOfWords < numberOfMistakes Then
            ReDim temp(0)
            numberOfWords = 0
            counter = 0
            For Each element In sentence.Elements
                If element.ElementType = SentenceElementEnumeration.Word Then
                    ReDim Preserve temp(numberOfWords)
                    temp(numberOfWords) = counter
                    numberOfWords = numberOfWords + 1
                End If
                counter = counter + 1
            Next
        End If

        ' Randomize the integers from 0 to number of words - 1...
        numbers = Utilities.GetRandomizedIntegers(temp.Length)

        ' Fetch the word index vis-a-vis the util indexing.
        result = Nothing
        ' Takes the first numberOfMistakes entries of the random permutation. For example, with
        ' temp = {2, 5, 7}, two mistakes and a permutation starting {2, 0}, the result is {7, 2}.
        For index As Integer = 0 To numberOfMistakes - 1
            If index < temp.Length Then
                ReDim Preserve result(index)
                result(index) = temp(numbers(index))
            End If
        Next

        ' Sorting turns {7, 2} into {2, 7}, so the letters in the list follow the word order in
        ' the sentence.
        Utilities.IntegerSort(result)

        Return result
    End Function

    ''' <summary>
    ''' Fills ActiveSentences with fresh copies parsed from the original text of the working
    ''' sentences. Misspelling changes the copies, and the working sentences keep their original
    ''' words.
    ''' </summary>
    Private Sub PrepareActiveSentences()
        Dim workingSentence As Sentence
        Dim index As Integer
        Dim random As New RandomGenerator

        ActiveSentences.Clear()
        ' The random indices fill an array the size of the working list, and each one selects
        ' which working sentence goes to that position.
        If Randomized Then
            Dim indices() As Integer
            ReDim indices(WorkingSentences.Count - 1)
            random.RandomNumbers(indices)

            For index = 0 To WorkingSentences.Count - 1
                Dim activeSentence As New Sentence()
                activeSentence.OriginalText = _
                    WorkingSentences(indices(index)).OriginalText
                activeSentence.ParseElements()
                ActiveSentences.Add(activeSentence)
            Next
        Else
            For index = 0 To WorkingSentences.Count - 1
                ' In the original order only the first MaximumSentences sentences are copied,
                ' which matches the number of cells built.
                If index >= MaximumSentences Then
                    Exit For
                End If
                workingSentence = New Sentence()
                workingSentence.OriginalText = WorkingSentences.Item(index).OriginalText
                workingSentence.ParseElements()
                ActiveSentences.Add(workingSentence)
            Next
        End If
    End Sub

    Public Overrides Sub LoadLegacyActivitySettings( _
        ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)

    End Sub

    ''' <summary>
    ''' Reads the settings first, then the answer line settings. Sentences and cells are read only
    ''' when more than settings are wanted, under the same element names that WriteProperties
    ''' writes.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties( _
        ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        AnswerLines.ReadProperties(navigator)

        ' Loading only the settings leaves the current sentences and cells untouched.
        If loadSettingsOnly Then
            Return True
        End If

        WorkingSentences.ReadProperties(navigator, "WorkingSentences")
        ActiveSentences.ReadProperties(navigator, "ActiveSentences")
        ActivityDataTable.ReadProperties(navigator, "ActivityData")
        Return True

    End Function

    ''' <summary>
    ''' Writes the settings, the answer lines, the two sentence lists and the generated cells, in
    ''' the order ReadDocumentProperties expects. A Nothing writer is returned without writing
    ''' anything.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As XmlTextWriter, ByVal saveSettingsOnly As Boolean) As XmlTextWriter

        If writer Is Nothing Then
            Return writer
        End If

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = AnswerLines.WriteProperties(writer)

        If saveSettingsOnly Then
            Return writer
        End If

        ' Saving the data table with its text lets a reopened file be laid out without
        ' regenerating, so the same misspellings appear again.
        writer = WorkingSentences.WriteProperties(writer, "WorkingSentences")
        writer = ActiveSentences.WriteProperties(writer, "ActiveSentences")
        writer = ActivityDataTable.WriteProperties(writer, "ActivityData")
        Return writer

    End Function

    ''' <summary>
    ''' Draws only the table laid out for the requested page, passing through the offsets, zoom and
    ''' the flag for showing the key.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, _
                                   ByVal graphics As System.Drawing.Graphics, _
                                   ByVal leftOffset As Integer, ByVal topOffset As Integer, _
                                   ByVal zoom As Single, _
                                   ByVal drawKey As Boolean, _
                                   ByVal stringFormat As System.Drawing.StringFormat)

        ' A page number with no matching table draws nothing; this also covers the case where no
        ' layout has run yet.
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub
        Dim table As Table = CType(m_ActivityPageTables(pageNumber), Table)
        table.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

    End Sub

    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, _
                                 ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, _
                                 ByVal drawKey As Boolean)

        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub
        Dim table As Table = CType(m_ActivityPageTables(pageNumber), Table)
        table.DrawPdf(graphics, drawKey)

    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The owned font, page tables and answer line settings are released only on the first call
        ' made with disposing True. After any call the flag is set, so later calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If _textFont IsNot Nothing Then
                    _textFont.Dispose()
                End If
                If m_ActivityPageTables IsNot Nothing Then
                    m_ActivityPageTables.Dispose()
                End If
                If _answerLines IsNot Nothing Then
                    _answerLines.Dispose()
                End If
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub

End Class
