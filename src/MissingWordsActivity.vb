' Builds a missing-words worksheet activity: each chosen sentence has some words replaced by blank
' lines, and the removed words are listed below it with letters, in shuffled order. Regenerate
' runs the full pipeline in a fixed order. BuildActivityDataTable creates one four-label cell per
' sentence, GenerateActivityData fills the label text, ApplyActivityTableFormatting sizes the
' cells from their text and fonts, and ActivityLayout spreads the cells over per-page tables that
' Draw and DrawPdf render. Refresh repeats only the sizing and layout, keeping the current text.
' Settings show in a property grid and are saved and loaded as XML, with a separate reader for
' legacy files.
Imports System.ComponentModel
Imports VisualHint.SmartPropertyGrid
Imports System.Xml
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter.Graphics

Public Class MissingWordsActivity
    Inherits SentenceActivity

    ''' <summary>
    ''' One Table per page, rebuilt by ActivityLayout; the list index is the page number that Draw
    ''' and DrawPdf receive.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection
    ''' <summary>
    ''' Shared by every instance and raised in each constructor call, so the number in a title
    ''' counts instances constructed so far, not activities still open.
    ''' </summary>
    Private Shared m_ActivityCount As Integer

#Region "*** Activity Properties ***"

    ''' <summary>
    ''' Caps the number of table rows in BuildActivityDataTable. The 1 to 100 range is enforced by
    ''' the grid validator; the setter itself accepts any value, and the legacy loader sets it to
    ''' the sentence count.
    ''' </summary>
    Private _maximumSentences As Integer = 10
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {1, 100})> _
    Public Property MaximumSentences() As Integer
        Get
            Return _maximumSentences
        End Get
        Set(ByVal Value As Integer)
            _maximumSentences = Value
        End Set
    End Property

    ''' <summary>
    ''' When true, working sentences are shuffled and capped at MaximumSentences. When false, all of
    ''' them are copied in order, but only as many as there are table rows get shown.
    ''' </summary>
    Private _randomized As Boolean = True
    <Browsable(True), PropertyValueDisplayedAs(New String() {"", ""})> _
    Public Property Randomized() As Boolean
        Get
            Return _randomized
        End Get
        Set(ByVal Value As Boolean)
            _randomized = Value
        End Set
    End Property

#Region "Fonts and Colors"

    ''' <summary>
    ''' The setter ignores Nothing and any size of 145 or more, keeping the previous font. A
    ''' 150-point font chosen in the grid is therefore dropped silently, matching the 144-point
    ''' limit stated in the grid comment.
    ''' </summary>
    Private _textFont As Font
    <Browsable(True), _
        PropertyFeel("Italic", "list"), _
        PropertyFeel("Size", "editupdown"), _
        PropertyFeel("Size", "editupdown"), _
        PropertyFeel("Bold", "list"), _
        PropertyFeel("Name", "editlist"), _
        PropertyFeel("Underline", "list"), _
        PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"}), _
        PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"}), _
        PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"}), _
        PropertyLook("Name", GetType(PropertyFontNameLook))> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As Font)
            If Not Value Is Nothing Then
                If Value.Size < 145.0! Then
                    _textFont = Value
                End If
            End If
        End Set
    End Property

    Private _textColor As Color = Color.Black
    <Browsable(True), Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor)), ForceEditorAttribute()> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal Value As Color)
            _textColor = Value
        End Set
    End Property

    Private _keyColor As Color = Color.Red
    <Browsable(True), Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor)), ForceEditorAttribute()> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal Value As Color)
            _keyColor = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Added under each cell as the gap after its missing-word list; it does not change label
    ''' heights.
    ''' </summary>
    Private _verticalSpacing As Integer = 15
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {0, 100})> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal Value As Integer)
            _verticalSpacing = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects how many underscores make up a blank: Standard 6, Longer 9, Longest 12. Auto sizes
    ''' each blank to its word, as done in GenerateActivityData.
    ''' </summary>
    Private _answerLineLength As AnswerLineLengthEnumeration = AnswerLineLengthEnumeration.Auto
    <Browsable(True), PropertyValueDisplayedAs(New String() {"Auto", "Standard", "Longer", "Longest"})> _
    Public Property AnswerLineLength() As AnswerLineLengthEnumeration
        Get
            Return _answerLineLength
        End Get
        Set(ByVal Value As AnswerLineLengthEnumeration)
            _answerLineLength = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the number of words to remove and the font, colour, text case and lettering case of
    ''' the word list. It adds its own grid entries and reads and writes its own XML.
    ''' </summary>
    Private _missingWords As New MissingWordsProperties
    Public Property MissingWords() As MissingWordsProperties
        Get
            Return _missingWords
        End Get
        Set(ByVal Value As MissingWordsProperties)
            _missingWords = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Makes repeated Dispose calls do nothing after the first.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' Builds the Activity category on the grid. Font and Color are tagged Refresh1 and the other
    ''' entries Generate, so the grid's handling can tell formatting-only edits from edits that
    ''' change the data; the MissingWords entries are appended last.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
        ' Add activity properties to the property grid.
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim root As PropertyEnumerator = Nothing
        Dim prop As PropertyEnumerator = Nothing

        ' GetInitialProperties returns the grid to keep using, so the parameter is reassigned
        ' before categories are added to it.
        propGrid = GetInitialProperties(propGrid)

        ' Create Activity properties
        root = propGrid.AppendRootCategory(1, "Activity")

        prop = propGrid.AppendProperty(root, 4, "Maximum Sentences", Me, "MaximumSentences", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prop.Property.Tag = PropertyTagEnumeration.Generate
        prop.Property.Comment = "Sets the maximum number of sentences to use in the activity. Range 1 to 100."

        prop = propGrid.AppendProperty(root, 2, "Randomized", Me, "Randomized", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prop.Property.Value.Look = New PropertyCheckboxLook
        prop.Property.Tag = PropertyTagEnumeration.Generate
        prop.Property.Comment = "Indicates whether the sentences in the activity are randomized or in the original order."

        ' Colors and fonts for activity elements.
        prop = propGrid.AppendProperty(root, 1, "Font", Me, "TextFont", "", New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "The font used to display the questions. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        prop = propGrid.AppendProperty(root, 1, "Color", Me, "TextColor", "")
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        prop = propGrid.AppendProperty(root, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prop.Property.Tag = PropertyTagEnumeration.Generate
        prop.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

        prop = propGrid.AppendProperty(root, 1, "Answer Line Length", Me, "AnswerLineLength", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("list")
        prop.Property.Comment = "Specifies the length of the answer lines."
        prop.Property.Tag = PropertyTagEnumeration.Generate

        ' Create missing fragment properties.
        MissingWords.GetProperties(propGrid)
    End Sub

    ''' <summary>
    ''' The default 12-point font goes through the TextFont setter, so its size check applies here
    ''' as well.
    ''' </summary>
    Public Sub New()
        TextFont = FontUtilities.GetDefaultWorksheetFont(12.0!)
        m_ActivityCount += 1
        ActivityName = "Missing Words"
        TitleText = "Missing Words"
        InstructionsText = "A number of words have been removed from each sentence and listed below the sentence. Use the listed words to fill the blanks in the sentence."
    End Sub

    Public Overrides Sub Initiate()
        ' Method to initiate the activity within the workspace - sets the title.
        MyBase.Initiate()
        ' The suffix is the shared instance count when Initiate runs. For example, if three
        ' activities have been constructed, the next Initiate titles this one "Missing Words 3".
        ActivityTitle = ActivityName + " " & m_ActivityCount
    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        ' Method to initiate the activity as part of the activity wizard
        MyBase.Initiate(options)
        ActivityTitle = ActivityName + " " & m_ActivityCount
    End Sub


    ''' <summary>
    ''' Sentence selection is left entirely to Display; this activity keeps no copy of the name.
    ''' </summary>
    Public Overrides Sub SelectDataFile(ByVal name As String)
        ' Sets the sentence collection & working sentences
        Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' A newly added activity starts with one empty page and no sentence data. The Finally block
    ''' puts the cursor back even when a step throws.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        ' Generate activity method called when activity is initially brought into the workspace.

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
    ''' For non-legacy files, ActivityDataTable already holds its text from ReadDocumentProperties,
    ''' so only formatting and layout run. Legacy files keep only sentences and settings, so their
    ''' table is rebuilt first. AddNewPage comes before layout because ActivityLayout reads
    ''' Pages(0).
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        ' Initiates the activity when it is loaded from a saved file.
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            AddNewPage()

            ' Legacy sentence loading has to happen before the WorkingSentences check below, which
            ' decides whether any table is built.
            If OpenedFromLegacyFile Then
                LoadActiveSentences()
            End If

            If WorkingSentences.Count > 0 Then
                If OpenedFromLegacyFile Then
                    ' Creates one empty cell per working sentence; LoadActivityData then fills the
                    ' labels, and formatting runs after that because label heights depend on the
                    ' text.
                    BuildActivityDataTableForLegacyFile()
                    LoadActivityData()
                End If
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If

            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: the data table must exist before its text is generated, text must be
    ''' present before heights are measured, and heights must be known before cells can be split
    ''' across pages.
    ''' </summary>
    Public Overrides Sub Regenerate()
        ' Sub to create the activity data and lay it out on the page(s) to display.
        ' Works off existing settings and the WorkingSentences sentence collection to create this new
        '  Activity data.

        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            ' Clearing first ensures Pages(0) is the fresh page added next, and any pages
            ' ActivityLayout adds come after it rather than after stale ones.
            Pages.Clear()

            AddNewPage()
            If WorkingSentences.Count > 0 Then
                BuildActivityDataTable()
                GenerateActivityData()
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If
            DrawPage()
            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The level argument is not read. Existing label text is kept and only sizes, positions and
    ''' pages are recomputed, so edits that need new blanks must go through Regenerate.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        ' Update the doc when changes to the format are made.
        Try
            Cursor.Current = Cursors.WaitCursor

            SetupDocument()

            If WorkingSentences.Count > 0 Then
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If

            DrawPage()
            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Each font keeps its own size and takes only the family and style from newFont. For example,
    ''' a 12-point text font and a 10-point list font both switch family but stay 12 and 10 points.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)

        MyBase.ApplyFontChange(newFont)
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
        MissingWords.TextFont = New Font(newFont.Name, MissingWords.TextFont.Size, newFont.Style)
        Refresh(1)

    End Sub

    ''' <summary>
    ''' Creates min(WorkingSentences.Count, MaximumSentences) empty cells; for example 25 working
    ''' sentences with a maximum of 10 give 10 cells. The "number" label must be added first,
    ''' because formatting reads it as Labels(0).
    ''' </summary>
    Private Sub BuildActivityDataTable()
        ' Initiate the table of data (question, answer).
        ActivityDataTable.Cells.Clear()

        ' IIf evaluates both branches and returns Object, hence the CInt; the result is the
        ' smaller of the two counts.
        For rowCounter As Integer = 0 To CInt(IIf(WorkingSentences.Count < MaximumSentences, WorkingSentences.Count, MaximumSentences)) - 1
            Dim cell As New Cell
            Dim label As New XLabel("number")
            cell.Labels.Add(label)
            label = New XLabel("sentence")
            cell.Labels.Add(label)
            label = New XLabel("modifiedsentence")
            cell.Labels.Add(label)
            label = New XLabel("missingwords")
            cell.Labels.Add(label)
            ActivityDataTable.Cells.Add(cell)
        Next
    End Sub

    ''' <summary>
    ''' Makes a row for every working sentence and sets MaximumSentences to that count, so the
    ''' setting matches what the legacy file held.
    ''' </summary>
    Private Sub BuildActivityDataTableForLegacyFile()
        ' Initiate the table of data (question, answer).
        ActivityDataTable.Cells.Clear()
        Dim sentenceCount As Integer = WorkingSentences.Count
        MaximumSentences = sentenceCount

        For rowCounter As Integer = 0 To sentenceCount - 1
            Dim cell As New Cell
            Dim label As New XLabel("number")
            cell.Labels.Add(label)
            label = New XLabel("sentence")
            cell.Labels.Add(label)
            label = New XLabel("modifiedsentence")
            cell.Labels.Add(label)
            label = New XLabel("missingwords")
            cell.Labels.Add(label)
            ActivityDataTable.Cells.Add(cell)
        Next
    End Sub

    ''' <summary>
    ''' Sizes every cell to the first page's work-area width and measures each label's height from
    ''' its current text, so GenerateActivityData or a load must have filled the text first. A
    ''' cell's height counts the modified sentence, the word list and the spacing; the "sentence"
    ''' answer label shares the modified sentence's position and is not added.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()
        ' Determine the dimensions of the cells for the question and answer table and apply.

        ActivityDataTable.Width = Pages(0).WorkArea.Width
        ActivityDataTable.Left = Pages(0).WorkArea.Left

        ' A one-line height measured with sample text is enough for the number label, which never
        ' wraps.
        Dim stringHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", TextFont)
        ' Activity Data Table

        Dim cellHeight As Integer = VerticalSpacing

        Dim cellWidth As Single = Pages(0).WorkArea.Width

        Dim dataTableHeight As Single = 0.0!
        ' Reserved on the right of each text label together with a further 10 units of margin.
        Dim lengthLabelWidth As Integer = 20
        Dim label As XLabel

        ' Fill the table from the sentence collection.
        For Each Cell As Cell In ActivityDataTable.Cells
            Cell.Width = cellWidth

            label = Cell.Labels("number")
            label.DrawInRectangle = False
            label.FontColor = TextColor
            label.Font = TextFont
            label.Width = StringUtilities.GetStringWidth(label.Text, label.Font)
            label.Height = stringHeight

            label = Cell.Labels("sentence")
            ' The full sentence with its bracketed words is marked as answer text, drawn in
            ' TextColor through AnswerFontColor.
            label.DrawInRectangle = True
            label.AnswerFontColor = TextColor
            label.Font = TextFont
            label.Answer = True
            ' Labels(0) is the "number" label. For example, a 700-wide cell with a 20-wide number
            ' gives 700 - 20 - 20 - 10 = 650 for the text.
            label.Width = CInt(Cell.Width - Cell.Labels(0).Width - lengthLabelWidth - 10)
            label.Height = StringUtilities.GetLabelHeight(label) + 4

            label = Cell.Labels("modifiedsentence")
            label.DrawInRectangle = True
            label.FontColor = TextColor
            label.Tag1 = "hide"
            label.Font = TextFont
            label.Width = CInt(Cell.Width - Cell.Labels(0).Width - lengthLabelWidth - 10)
            label.Height = StringUtilities.GetLabelHeight(label) + 4

            label = Cell.Labels("missingwords")
            label.DrawInRectangle = True
            label.FontColor = MissingWords.TextColor
            label.Font = MissingWords.TextFont
            label.Width = CInt(Cell.Width - Cell.Labels(0).Width - lengthLabelWidth - 10)
            label.Height = StringUtilities.GetLabelHeight(label) + 4

            ' For example, a 20-high word list, a 44-high modified sentence and a spacing of 15
            ' give a 79-high cell.
            Cell.Height = Cell.Labels("missingwords").Height + Cell.Labels("modifiedsentence").Height + cellHeight

            ' Total the height of all cells to set the height of the Activity Data table variable
            ' used in deciding where to split pages.
            dataTableHeight += Cell.Height()
        Next

        ' Set the table height to the accumulated height of the cells.
        ActivityDataTable.Height = dataTableHeight
    End Sub

    ''' <summary>
    ''' Fills pages greedily: it tracks the height left on the current page and, when the next cell
    ''' does not fit, adds a page and starts a new single-column table. For example, with a 900-high
    ''' work area and 300-high cells, three cells fit on page one and the fourth starts page two.
    ''' Horizontal positions are set in a second pass once all cells are placed.
    ''' </summary>
    Private Sub ActivityLayout()
        ' Arranges the table of actvity data across the page(s) as required taking the vertical 
        ' spacing between items into consideration.
        ' Also sets the positioning of the number, sentence & missing word answer within the table.

        m_ActivityPageTables.Clear()

        ' Setup initial page table.
        Dim maximumRowHeight As Single
        Dim activityTable As New Table
        Dim activityColumn As Column

        ' Callers must have added a page first, since the first table copies the work area of
        ' Pages(0).
        activityTable.Height = Pages(0).WorkArea.Height
        activityTable.Width = Pages(0).WorkArea.Width
        activityTable.Left = Pages(0).WorkArea.Left
        activityTable.Top = Pages(0).WorkArea.Top

        activityColumn = New Column
        activityColumn.Left = activityTable.Left
        activityColumn.Width = activityTable.Width
        activityTable.Columns.Add(activityColumn)

        m_ActivityPageTables.Add(activityTable)

        ' Layout the data in the table.
        Dim activityChildTable As Table
        Dim currentHeight, top As Single
        ' This is the number of rows, used below to pick the width of the question number.
        Dim renderCharacterCount As Integer = ActivityDataTable.Cells.Count


        currentHeight = activityTable.Height
        top = CInt(activityTable.Top)

        For Each Cell As Cell In ActivityDataTable.Cells
            If currentHeight < Cell.Height() Then
                ' AddNewPage returns a table holding the new page's work-area bounds, which the
                ' next page table copies.
                activityChildTable = AddNewPage()
                activityTable = New Table
                activityTable.Width = activityChildTable.Width
                activityTable.Left = activityChildTable.Left
                activityTable.Top = activityChildTable.Top
                activityTable.Height = activityChildTable.Height

                activityColumn = New Column
                activityColumn.Left = activityTable.Left
                activityColumn.Width = activityTable.Width
                activityTable.Columns.Add(activityColumn)

                top = CInt(activityTable.Top)
                currentHeight = activityTable.Height

                m_ActivityPageTables.Add(activityTable)
            End If

            ' Set left and top for label in cell.
            Cell.Top = top

            Dim label As XLabel

            label = Cell.Labels("sentence")
            label.Top = top

            label = Cell.Labels("modifiedsentence")
            label.Top = top

            label = Cell.Labels("number")
            label.Top = top

            label = Cell.Labels("missingwords")
            ' The word list sits directly under the modified sentence, while the full and modified
            ' sentences share one top.
            label.Top = top + Cell.Labels("modifiedsentence").Height

            activityTable.Columns(0).Cells.Add(Cell)
            ' The top is rounded to a whole number after each cell, so positions stay integral as
            ' they accumulate.
            top = CInt(Cell.Top + Cell.Height)
            activityTable.Columns(0).Height += Cell.Height
            currentHeight -= Cell.Height
        Next

        ' Set the height of the table to the largest column.
        For Each activityTable In m_ActivityPageTables
            ' Each table shrinks from the work-area height to the height of its tallest column;
            ' with one column this is the sum of its cell heights.
            maximumRowHeight = 0

            For Each activityColumn In activityTable.Columns
                If activityColumn.Height > maximumRowHeight Then
                    maximumRowHeight = activityColumn.Height
                End If
            Next

            activityTable.Height = maximumRowHeight
        Next

        ' Set cell positions and widths.
        Dim questionNumberWidth As Integer

        ' Sets aside room for a three-digit number only when there are more than 99 rows;
        ' otherwise all number labels share the width of "99.".
        If renderCharacterCount > 99 Then
            questionNumberWidth = StringUtilities.GetStringWidth("100.", TextFont)
        Else
            questionNumberWidth = StringUtilities.GetStringWidth("99.", TextFont)
        End If

        For Each activityTable In m_ActivityPageTables
            For Each activityColumn In activityTable.Columns
                For Each Cell As Cell In activityColumn.Cells
                    Cell.Left = activityColumn.Left
                    Cell.Left = activityColumn.Left

                    Cell.Labels("number").Left = Cell.Left

                    ' The text labels start 2 units past the reserved number width, so sentences
                    ' line up even when numbers differ in width.
                    Cell.Labels("sentence").Left = CSng(Cell.Labels("number").Left + questionNumberWidth + 2.0!)
                    Cell.Labels("modifiedsentence").Left = Cell.Labels("sentence").Left
                    Cell.Labels("missingwords").Left = Cell.Labels("sentence").Left
                Next
            Next
        Next
    End Sub

    Public Sub GenerateActivityData()
        ' Note: This sub assumes the following data has been initialized:
        '   Activity Settings.
        '   Working Sentences.
        '   Activity Data Table.

        ' Determines how many sentences to use based on the minimum of:
        '   1) Maximum sentences allowed for the activity.
        '   2) WorkingSentences.Count.
        ' Selects a random subset of the working sentences as the active sentences to use for pulling missing fragments.
        ' Lists the missing fragments in random order, labeled with letters based on the lettering case setting.
        ' Creates a new sentence that is the full sentence with blanks in place of the missing fragments.

        Dim sentence As Sentence
        Dim letterCase As String
        Dim randomizeMaximum As Integer
        Dim keyText As String
        Dim randomNumbers As Integer()
        Dim fullSentenceText As String
        Dim character As String
        Dim characterPosition As Integer
        Dim characterIndex As Integer
        Dim characterCounter As Integer
        Dim wordCount As Integer
        Dim characters As Integer
        Dim wordNumber As Integer
        Dim wordPosition As Integer
        Dim missingWord As String
        Dim thisKey As String
        Dim isLastSpace As Boolean
        Dim isPreviousSpace As Boolean
        Dim validCharacters As String
        Dim currentWord As Integer
        Dim missingFragmentCount As Integer
        Dim totalMissingWordCount As Integer
        Dim key As String
        Dim keys As ListBox
        Dim missingKeys As ListBox
        Dim sentenceMissingKeys As String()
        Dim listWords As String
        Dim lastCharacter As String
        Dim fullSentence As String()
        Dim lengthString As String
        Dim sentenceWords As String
        Dim sentenceNotWords As String
        Dim randomSortArray As New RandomGenerator
        Dim wordCollection As String
        Dim i As Integer
        Dim j As Integer

        ' Active sentences are rebuilt from scratch on each generation, so earlier removals do not
        ' carry over.
        ActiveSentences.Clear()

        ' Build a set of active sentences randomly selected from the working sentences (limit set
        '  by maxumum number specified for the activity).
        If Randomized Then
            ' Each value in randomSort is used as a position in WorkingSentences; the loop stops
            ' once MaximumSentences sentences are taken.
            Dim randomSort(WorkingSentences.Count - 1) As Integer
            randomSortArray.RandomNumbers(randomSort)

            For j = 0 To WorkingSentences.Count - 1
                If j >= MaximumSentences Then Exit For

                sentence = New Sentence
                sentence.OriginalText = WorkingSentences(randomSort(j)).OriginalText
                ActiveSentences.Add(sentence)
            Next
        Else
            ' Copies every working sentence in order. The fill loop at the end walks the table
            ' cells, so only the first row-count sentences are shown.
            For j = 0 To WorkingSentences.Count - 1
                sentence = New Sentence
                sentence.OriginalText = WorkingSentences(j).OriginalText
                ActiveSentences.Add(sentence)
            Next
        End If

        ' Blank answer string.
        lengthString = ""

        ' Determine answer line length.
        Select Case AnswerLineLength
            ' Auto's 5 is only a starting value; each removed word replaces it with a blank sized
            ' to that word.
            Case AnswerLineLengthEnumeration.Auto
                randomizeMaximum = 5

            Case AnswerLineLengthEnumeration.Standard
                randomizeMaximum = 6

            Case AnswerLineLengthEnumeration.Longer
                randomizeMaximum = 9

            Case AnswerLineLengthEnumeration.Longest
                randomizeMaximum = 12
        End Select

        ' For example, Longer builds a blank of 9 underscores, and every removed word gets that
        ' same blank.
        For j = 0 To randomizeMaximum - 1
            lengthString += "_"
        Next

        ' Twelve letters in the chosen case label the listed words, taken by each word's position
        ' in the shuffled list.
        letterCase = StringUtilities.GetSubsetOfAlphabet(12, MissingWords.LetteringCase)

        ' Initialize answer strings.
        fullSentenceText = String.Empty
        wordCollection = String.Empty
        sentenceNotWords = String.Empty
        sentenceWords = String.Empty
        character = String.Empty
        missingWord = String.Empty
        validCharacters = String.Empty
        missingKeys = New ListBox
        ' One key string per active sentence, indexed by wordCount, which counts sentences as they
        ' are processed.
        sentenceMissingKeys = New String(ActiveSentences.Count) {}
        thisKey = String.Empty
        keys = New ListBox
        keyText = String.Empty

        keys.Sorted = True

        lastCharacter = String.Empty

        ' Characters in this set form a word that can be removed: the configured script plus
        ' apostrophe, hyphen and curly apostrophe. Any other character ends a removed word and
        ' stays in the sentence; for example, the comma in "sat," remains after the blank.
        validCharacters = MySettings.AppSettings.LangScript & "'-’"

        '  Determine the missing words. Eliminate empty words if MissingWord was split with 
        '   validation marks used to show which characters are valid.
        For Each sentence In ActiveSentences
            ' Get original text for sentence
            fullSentenceText = sentence.OriginalText.Trim
            ' Runs of spaces are collapsed to one, so splitting on a space below yields exactly
            ' one entry per word.
            wordCollection = String.Empty

            ' Only one space between words of original sentence.
            For j = 0 To fullSentenceText.Length - 1
                character = fullSentenceText.Substring(j, 1)

                If character = " " Then
                    ' Add a single space.
                    If Not isLastSpace Then
                        wordCollection += character
                        isLastSpace = True
                    End If
                Else
                    ' Add any character other than space.
                    wordCollection += character
                    isLastSpace = False
                End If
            Next

            ' Get length of original sentence
            characters = wordCollection.Length
            'Start counting at first character.
            characterPosition = 0
            ' Initialize variables for parsing the sentence.
            sentenceNotWords = String.Empty
            sentenceWords = String.Empty
            ' A final mark is held back and added after parsing. For example, "The cat sat." has
            ' 12 characters and ends in "."; the loop below stops before index 11, and "." is
            ' appended to both output strings.
            lastCharacter = wordCollection.Substring(wordCollection.Length - 1, 1)

            ' A sentence ending in a word character has no closing mark to hold back, so the
            ' parser below runs to the true end of the sentence.
            If validCharacters.IndexOf(lastCharacter.ToLower(System.Globalization.CultureInfo.CurrentCulture), StringComparison.OrdinalIgnoreCase) <> -1 Then
                lastCharacter = String.Empty
                characters += 1
            End If

            ' Build an array of the words in the sentence.
            fullSentence = Split(wordCollection, " ")
            ' The word count comes from the split. Requests for as many words as the sentence has,
            ' or more, are clamped to one fewer. For example, 8 requested from a 5-word sentence
            ' removes 4.
            totalMissingWordCount = fullSentence.Length
            missingFragmentCount = MissingWords.NumberOfMissingWords
            ' These values become word numbers. A zero is skipped, because number k targets word k
            ' + 1 when counting from 1.
            randomNumbers = New Integer(totalMissingWordCount - 1) {}
            randomSortArray.RandomNumbers(randomNumbers)

            If missingFragmentCount >= totalMissingWordCount Then
                missingFragmentCount = totalMissingWordCount - 1
            End If

            ' Generate a random-order array of word numbers. Do not use any number of zero or greater than the available number of words.
            Dim wordNumbers(missingFragmentCount - 1) As Integer

            i = 0

            ' When a zero is met, j is stepped back so that slot is filled from the next value
            ' while i moves on. For example, values {3,0,1,4,2} with 2 wanted give {3,1}, which
            ' sorts to {1,3}, so words 2 and 4 are removed.
            For j = 0 To missingFragmentCount - 1
                If randomNumbers(i) <> 0 Then
                    wordNumbers(j) = randomNumbers(i)
                Else
                    j -= 1
                End If
                i += 1
            Next

            ' Sort the array of randomly selected word numbers.
            If wordNumbers.Length > 0 Then Utilities.IntegerSort(wordNumbers)

            ' Sorting is required because the scan moves left to right and only advances to the
            ' next target after removing the current one.
            wordNumber = 0

            ' With no fragments, wordPosition 0 never matches currentWord, which starts at 1, so
            ' the sentence passes through unchanged.
            If missingFragmentCount > 0 Then
                wordPosition = wordNumbers(wordNumber) + 1
            Else
                wordPosition = 0
            End If

            ' currentWord counts words from 1 and goes up at each space. The scan builds
            ' sentenceNotWords (with blanks) and sentenceWords (with bracketed words) together,
            ' one character at a time.
            currentWord = 1
            ' Use list box to collect the missing words.
            missingKeys.Items.Clear()

            ' Decide which words to remove from sentence if any.
            While (characterPosition < characters - 1)
                character = wordCollection.Substring(characterPosition, 1)

                If character = " " Then
                    sentenceNotWords += character
                    sentenceWords += character
                    characterPosition += 1

                    If Not isPreviousSpace Then
                        currentWord += 1
                    End If

                    isPreviousSpace = True
                Else
                    isPreviousSpace = False

                    ' Leading characters of a chosen word that are not in the set, such as an
                    ' opening quote, are copied through the branch below until its first word
                    ' character is reached.
                    If currentWord = wordPosition Then
                        ' Removing this word. Only valid characters are part of the missing word.
                        characterIndex = validCharacters.IndexOf(character.ToLower(System.Globalization.CultureInfo.CurrentCulture), StringComparison.OrdinalIgnoreCase)

                        If characterIndex <> -1 Then
                            ' This is the beginning of a missing frag.
                            ' Use up to 30 characters to the next invalid letter.
                            missingWord = String.Empty

                            characterCounter = 0

                            j = 0

                            ' Takes a run of at most 31 word characters, stopping early at any
                            ' other character or at the held-back final position.
                            Do
                                character = wordCollection.Substring(characterPosition, 1)
                                characterIndex = validCharacters.IndexOf(character.ToLower(System.Globalization.CultureInfo.CurrentCulture), StringComparison.OrdinalIgnoreCase)

                                If characterIndex = -1 Then Exit Do

                                missingWord += character
                                characterPosition += 1

                                characterCounter += 1

                                If characterPosition >= characters - 1 Then Exit Do

                                j += 1
                            Loop While j <= 30

                            ' With Auto the blank is one underscore longer than the word; for
                            ' example "sat" becomes four underscores.
                            If AnswerLineLength = AnswerLineLengthEnumeration.Auto Then
                                lengthString = String.Empty

                                For k As Integer = 0 To characterCounter
                                    lengthString += "_"
                                Next
                            End If

                            sentenceNotWords += lengthString
                            ' keyText stays empty in this method, so the answer reads, for
                            ' example, "The [cat] sat."
                            sentenceWords = sentenceWords & "[" & keyText & missingWord & "]"

                            missingKeys.Items.Add(missingWord)

                            ' The next target is set only while any remain; it is always a later
                            ' word than the current one, since the numbers are sorted and
                            ' distinct.
                            wordNumber += 1

                            If wordNumber < missingFragmentCount Then
                                wordPosition = wordNumbers(wordNumber) + 1
                            End If
                        Else
                            ' A character outside the set inside a chosen word, such as a quote
                            ' before "Hello", is kept as it is, and the word stays targeted for
                            ' the characters after it.
                            sentenceNotWords += character
                            sentenceWords += character
                            characterPosition += 1

                            ' A chosen word with no valid characters is passed over.
                            If characterPosition >= characters - 1 OrElse wordCollection.Substring(characterPosition, 1) = " " Then
                                wordNumber += 1

                                If wordNumber < missingFragmentCount Then
                                    wordPosition = wordNumbers(wordNumber) + 1
                                End If
                            End If
                        End If
                    Else
                        sentenceNotWords += character
                        sentenceWords += character
                        characterPosition += 1
                    End If
                End If
            End While

            ' Build the lettered list of missing words in random order.
            thisKey = String.Empty
            listWords = String.Empty
            key = String.Empty

            ' The word list is shuffled, but letters follow the shuffled position j. For example,
            ' removing "cat" then "mat" may list "a. mat   b. cat".
            randomNumbers = New Integer(missingKeys.Items.Count - 1) {}
            randomSortArray.RandomNumbers(randomNumbers)

            Dim keyCount As Integer = missingKeys.Items.Count

            For j = 0 To keyCount - 1
                ' Add the word to the key if it is not blank.
                missingWord = missingKeys.Items(randomNumbers(j)).ToString.Trim

                If missingWord <> String.Empty Then
                    ' The first listed word has no separator; later ones are preceded by three
                    ' spaces.
                    If j = 0 Then
                        listWords = ""
                    Else
                        listWords = "   "
                    End If

                    ' Only Uppercase and Lowercase change the listed words; any other setting
                    ' keeps their case from the sentence.
                    Select Case MissingWords.TextCase
                        Case TextCaseExtendedEnumeration.Uppercase
                            missingWord = missingWord.ToUpper(System.Globalization.CultureInfo.CurrentCulture)
                        Case TextCaseExtendedEnumeration.Lowercase
                            missingWord = missingWord.ToLower(System.Globalization.CultureInfo.CurrentCulture)
                    End Select

                    key = letterCase.Substring(j, 1) & ". "
                    thisKey += listWords & key & missingWord
                End If
            Next

            sentenceMissingKeys(wordCount) = thisKey
            ' lastCharacter is empty when the sentence ended in a word character, so nothing is
            ' added in that case.
            sentence.ModifiedText = sentenceNotWords & lastCharacter
            sentence.AnswerText = sentenceWords & lastCharacter
            wordCount += 1
        Next


        ' Fill the table from the sentence collection.
        Dim rowNumber As Integer = 0

        ' Row n takes active sentence n, and there are only as many rows as table cells, so any
        ' extra active sentences are not shown.
        For Each Cell As Cell In ActivityDataTable.Cells
            Cell.Labels("number").Text = CStr(rowNumber + 1) & "."
            Cell.Labels("modifiedsentence").Text = ActiveSentences(rowNumber).ModifiedText
            Cell.Labels("sentence").Text = ActiveSentences(rowNumber).AnswerText
            Cell.Labels("missingwords").Text = sentenceMissingKeys(rowNumber)
            Cell.Labels("missingwords").OriginalTextCase = sentenceMissingKeys(rowNumber)

            rowNumber += 1
        Next
    End Sub

    ''' <summary>
    ''' Collects Name, Type and Value elements found at three nesting depths under ActivitySettings.
    ''' A DataItem starts at a Name and is stored once its Value arrives; known names are then
    ''' mapped onto properties. Unless only settings are wanted, it goes on to read the sentence
    ''' file path and the saved sentences.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)
        ' Read legacy activity-specific settings and data from the supplied navigator
        '  node.
        LoadLegacyCommonActivitySettings(navigator)

        Dim items As New DataCollection
        Dim sentence As Sentence
        Dim item As DataItem = Nothing
        Dim ie As XPathNodeIterator
        Dim ie1 As XPathNodeIterator
        Dim ie2 As XPathNodeIterator
        Dim ie3 As XPathNodeIterator
        Dim currentNodeName As String
        Dim currentNodeName1 As String
        Dim currentNodeName2 As String

        ' SelectDescendants matches by local name and namespace URI, and only the first
        ' ActivitySettings element found is read.
        ie = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        ie.MoveNext()
        ie1 = ie.Current.SelectChildren(XPathNodeType.Element)

        ' ie1 are the Level 1 properties (under ActivitySettings).
        While ie1.MoveNext()
            ' ie2 are the Level 2 properties (under ie1).
            ie2 = ie1.Current.SelectChildren(XPathNodeType.Element)

            While ie2.MoveNext()
                currentNodeName = ie2.Current.Name

                Select Case currentNodeName
                    Case "Name"
                        ' Type and Value fill whichever item the most recent Name created, so each
                        ' triplet must start with its Name.
                        item = New DataItem()
                        item.ItemA = ie2.Current.Value

                    Case "Type"
                        item.ItemB = ie2.Current.Value

                    Case "Value"
                        item.ItemC = ie2.Current.Value
                        ' Add item to list of items.
                        items.Add(item)
                End Select

                ' ie3 are the Level 3 properties (under ie2).
                ie3 = ie2.Current.SelectChildren(XPathNodeType.Element)

                While ie3.MoveNext()
                    currentNodeName1 = ie3.Current.Name

                    Select Case currentNodeName1
                        Case "Name"
                            item = New DataItem()
                            item.ItemA = ie3.Current.Value

                        Case "Type"
                            item.ItemB = ie3.Current.Value

                        Case "Value"
                            item.ItemC = ie3.Current.Value
                            ' Add item to list of items.
                            items.Add(item)
                    End Select

                    Dim ie4 As XPathNodeIterator = ie3.Current.SelectChildren(XPathNodeType.Element)

                    While ie4.MoveNext()
                        currentNodeName2 = ie4.Current.Name

                        Select Case currentNodeName2
                            Case "Name"
                                item = New DataItem()
                                item.ItemA = ie4.Current.Value

                            Case "Type"
                                item.ItemB = ie4.Current.Value

                            Case "Value"
                                item.ItemC = ie4.Current.Value
                                ' Add item to list of items.
                                items.Add(item)
                        End Select

                    End While
                End While

            End While
        End While

        ' Item names not listed here are ignored. The CInt conversions throw when the stored value
        ' is not a number.
        For Each item In items
            Select Case item.ItemA
                Case "ActivityTextColor"
                    TextColor = Utilities.GetColorFromString(item.ItemC)
                Case "ActivityFont"
                    TextFont = FontUtilities.GetFontFromString(item.ItemC)
                Case "LineSpacing"
                    VerticalSpacing = CInt(item.ItemC)
                Case "Randomized"
                    Randomized = Utilities.GetBooleanFromYesNo(item.ItemC)
                Case "AnswerLineLength"
                    AnswerLineLength = Enumerations.AnswerLineLengthStringToEnumeration(item.ItemC)
                Case "MissingWords"
                    MissingWords.NumberOfMissingWords = CInt(item.ItemC)
                Case "MissingWordsTextColor"
                    MissingWords.TextColor = Utilities.GetColorFromString(item.ItemC)
                Case "MissingWordsFont"
                    MissingWords.TextFont = FontUtilities.GetFontFromString(item.ItemC)
                Case "MissingWordsTextCase"
                    MissingWords.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(item.ItemC)
                Case "MissingWordsLetteringCase"
                    MissingWords.LetteringCase = Enumerations.TextCaseStringToEnumeration(item.ItemC)
            End Select
        Next

        ' Settings-only loads stop here, leaving the sentence path and sentences untouched.
        If loadSettingsOnly Then Exit Sub

        ie = navigator.SelectDescendants("SentenceCollectionFilePath", "Schoolhouse Technologies", True)
        ie.MoveNext()
        ie1 = ie.Current.SelectChildren(XPathNodeType.Element)

        While ie1.MoveNext()
            Select Case ie1.Current.Name
                Case "FilePath"
                    SentenceCollectionFilePath = ie1.Current.Value
            End Select
        End While

        ie = navigator.SelectDescendants("ActiveSentences", "Schoolhouse Technologies", True)
        ie.MoveNext()
        ie1 = ie.Current.SelectChildren(XPathNodeType.Element)

        ' Each child element is one sentence. Only its original and modified text are read; the
        ' answer text is not rebuilt here.
        While ie1.MoveNext()
            ' Read the level 2 properties (under ActiveSentences)
            sentence = New Sentence
            ie2 = ie1.Current.SelectChildren(XPathNodeType.Element)

            While ie2.MoveNext()
                currentNodeName = ie2.Current.Name

                Select Case currentNodeName
                    Case "Sentence"
                        sentence.OriginalText = ie2.Current.Value

                    Case "ModifiedSentence"
                        sentence.ModifiedText = ie2.Current.Value

                End Select
            End While

            ActiveSentences.Add(sentence)
        End While
    End Sub

    ''' <summary>
    ''' Reads the same element names that WriteProperties writes, in the same order, so the two must
    ''' be changed together. It returns True in every case.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        MissingWords.ReadProperties(navigator)

        If loadSettingsOnly Then Return True

        WorkingSentences.ReadProperties(navigator, "WorkingSentences")
        ActiveSentences.ReadProperties(navigator, "ActiveSentences")
        ActivityDataTable.ReadProperties(navigator, "ActivityData")
        Return True
    End Function

    ''' <summary>
    ''' Writes the settings and then the data, and a Nothing writer is returned unchanged. A
    ''' settings-only save leaves out the sentences and the data table, which GenerateFromFile
    ''' relies on for non-legacy files.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As XmlTextWriter, ByVal saveSettingsOnly As Boolean) As XmlTextWriter
        If writer Is Nothing Then Return writer

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = MissingWords.WriteProperties(writer)

        If saveSettingsOnly Then Return writer

        writer = WorkingSentences.WriteProperties(writer, "WorkingSentences")
        writer = ActiveSentences.WriteProperties(writer, "ActiveSentences")
        writer = ActivityDataTable.WriteProperties(writer, "ActivityData")
        Return writer
    End Function

    ''' <summary>
    ''' Page numbers past the last page table are ignored. Cells already hold page positions from
    ''' ActivityLayout, so only the offsets and zoom are passed down.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)
        ' Draw this object at the location of the mouse & zoom level specified

        If pageNumber > m_ActivityPageTables.Count - 1 Then Return

        Dim pageTable As Table = m_ActivityPageTables(pageNumber)
        pageTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
    End Sub

    ''' <summary>
    ''' Uses the same page-to-table mapping as Draw, so screen and PDF output show the same split.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)
        ' Draw this object at the location of the mouse & zoom level specified
        If pageNumber > m_ActivityPageTables.Count - 1 Then Return

        Dim pageTable As Table = m_ActivityPageTables(pageNumber)
        pageTable.DrawPdf(graphics, drawKey)
    End Sub

#Region "IDisposable Support"

    ''' <summary>
    ''' The font, the page tables and MissingWords are released, and the base class is called, only
    ''' when disposing is true. The flag is set in either case, so a later call does nothing.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Not _textFont Is Nothing Then
                    _textFont.Dispose()
                End If

                If Not m_ActivityPageTables Is Nothing Then
                    m_ActivityPageTables.Dispose()
                End If

                If Not _missingWords Is Nothing Then
                    _missingWords.Dispose()
                End If

                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region

    ''' <summary>
    ''' Runs the shared property tests on this instance.
    ''' </summary>
    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub
End Class
