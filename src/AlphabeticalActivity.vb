' Builds an alphabetical-order worksheet. The working wordlist is sorted and each word becomes a
' cell holding number, answer and hint labels plus an answer line. The cells are laid out in one
' or two columns across as many pages as they need, below an optional alphabet strip, and are
' followed by optional clues and a word bank. Regenerate rebuilds every cell from the wordlist,
' Refresh reformats and relays the existing cells, and GenerateFromFile lays out cells read back
' by ReadDocumentProperties or rebuilt from a legacy file. Formatting must run before
' ActivityLayout, because layout reads the cell heights that formatting sets, and layout must run
' before drawing. ActivityDataTable, the per-page tables, the alphabet table and the clue and
' word-bank builders are the state all these steps share.
Imports System.Drawing.Drawing2D

Imports VisualHint.SmartPropertyGrid
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.Globalization
Imports System.Xml
Imports System.Xml.XPath


''' <summary>
''' Display settings live in the properties below. Layout results live in the private tables and
''' builders, which Draw and DrawPdf read by page number.
''' </summary>
Public Class AlphabeticalActivity
    Inherits WordlistActivity

#Region " My Variables " 'Activity specific
    ''' <summary>
    ''' Holds one table per page that carries activity cells, and Draw and DrawPdf index it by page
    ''' number. ActivityLayout clears and rebuilds it on every layout.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection
    ''' <summary>
    ''' When the alphabet is hidden, AddAlphabet sets its height to zero, so the layout code can
    ''' always subtract this height without checking visibility.
    ''' </summary>
    Private m_AlphabetTable As New Table
    ''' <summary>
    ''' Its Visible flag mirrors Clues.Visible after each layout, and AddWordBank reads it to decide
    ''' whether the word bank goes below the clues or below the activity.
    ''' </summary>
    Private m_MyClues As New Clues
    Private m_MyWordBank As New WordBank1
#End Region

#Region " Standard Variables "
    ''' <summary>
    ''' Shared by every instance and only incremented in the shown code, once per constructed
    ''' activity. Initiate appends it to the activity title.
    ''' </summary>
    Private Shared m_ActivityCount As Integer
#End Region

#Region " Activity Properties "

    ''' <summary>
    ''' The grid validator limits edits to 5 through 100, but the setter itself accepts any value,
    ''' including values loaded from legacy files.
    ''' </summary>
    Private _maximumWords As Integer = 25

    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100), Browsable(True)> _
    Public Property MaximumWords() As Integer
        Get
            Return _maximumWords
        End Get
        Set(ByVal value As Integer)
            _maximumWords = value
        End Set
    End Property

    ''' <summary>
    ''' GenerateActivityData treats every value other than Descending as ascending.
    ''' </summary>
    Private _alphabeticalOrder As AlphabeticalOrderEnumeration = AlphabeticalOrderEnumeration.Ascending

    <PropertyValueDisplayedAs("Ascending", "Descending"), Browsable(True)> _
    Public Property AlphabeticalOrder() As AlphabeticalOrderEnumeration
        Get
            Return _alphabeticalOrder
        End Get
        Set(ByVal value As AlphabeticalOrderEnumeration)
            _alphabeticalOrder = value
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing until the constructor assigns the default 12-point worksheet font.
    ''' </summary>
    Private _textFont As Font

    <PropertyFeel("Underline", "list"), _
    PropertyFeel("Size", "editupdown"), PropertyFeel("Bold", "list"), PropertyFeel("Italic", "list"), _
    PropertyValueDisplayedAs("Underline", "Yes", "No"), PropertyValueDisplayedAs("Italic", "Yes", "No"), _
    PropertyValueDisplayedAs("Bold", "Yes", "No"), PropertyFeel("Size", "editupdown"), PropertyFeel("Name", "editlist"), _
    PropertyLook("Name", GetType(PropertyFontNameLook)), Browsable(True)> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' A Nothing font, or one whose Size is 145 or more, is silently ignored and the
            ' previous font is kept. For example, 144 is accepted and 145 is dropped, which
            ' matches the 144-point limit stated in the grid comment.
            If Not value Is Nothing Then
                If value.Size < 145 Then
                    _textFont = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Used for the number, answer and hint labels in ApplyActivityTableFormatting.
    ''' </summary>
    Private _textColor As Color = Color.Black

    <ForceEditor(), Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor)), Browsable(True)> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' Applied to the answer and hint text from each label's OriginalTextCase, so changing the case
    ''' never loses the original spelling.
    ''' </summary>
    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase

    <PropertyValueDisplayedAs("Lowercase", "Uppercase", "Original Case"), Browsable(True)> _
    Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal value As TextCaseExtendedEnumeration)
            _textCase = value
        End Set
    End Property

    ''' <summary>
    ''' Becomes the answer-key colour of every answer whose cell has no visible hint. Hinted cells
    ''' use the hint colour instead.
    ''' </summary>
    Private _keyColor As Color = Color.Red

    <ForceEditor(), Browsable(True), Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As Color)
            _keyColor = value
        End Set
    End Property

    ''' <summary>
    ''' Converted to a column count by GetColumnsFromEnumeration in ActivityLayout. The layout code
    ''' then branches on whether that count is 2.
    ''' </summary>
    Private _columns As ColumnsEnumeration = ColumnsEnumeration.Columns2

    <PropertyValueDisplayedAs("1 Column", "2 Columns"), Browsable(True)> _
    Public Property Columns() As ColumnsEnumeration
        Get
            Return _columns
        End Get
        Set(ByVal value As ColumnsEnumeration)
            _columns = value
        End Set
    End Property

    ''' <summary>
    ''' Added to the measured label height to give each question cell its height. For example, a
    ''' 20-unit label with the default 15 gives 35.
    ''' </summary>
    Private _verticalSpacing As Integer = 15

    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100), Browsable(True)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Integer)
            _verticalSpacing = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies the visibility, font, colour and letter-source choice that AddAlphabet reads.
    ''' </summary>
    Private _alphabet As New AlphabetProperties
    Public Property Alphabet() As AlphabetProperties
        Get
            Return _alphabet
        End Get
        Set(ByVal value As AlphabetProperties)
            _alphabet = value
        End Set
    End Property

    ''' <summary>
    ''' Its Proportion sets how often ProcessHints reveals a hint, and its TextColor colours both
    ''' the hint and that cell's answer key.
    ''' </summary>
    Private _hints As New HintPropertiesB
    Public Property Hints() As HintPropertiesB
        Get
            Return _hints
        End Get
        Set(ByVal value As HintPropertiesB)
            _hints = value
        End Set
    End Property

    ''' <summary>
    ''' Its Visible flag decides whether ActivityLayout calls AddClues, and its BottomPadding
    ''' separates the clues from the word bank.
    ''' </summary>
    Private _clues As New CluesPropertiesA
    Public Property Clues() As CluesPropertiesA
        Get
            Return _clues
        End Get
        Set(ByVal value As CluesPropertiesA)
            _clues = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies the font, border, column, case and numbering options passed to the word-bank
    ''' builder, plus the word order used by FillWordBankList.
    ''' </summary>
    Private _wordBank As New WordBankPropertiesA
    Public Property WordBank() As WordBankPropertiesA
        Get
            Return _wordBank
        End Get
        Set(ByVal value As WordBankPropertiesA)
            _wordBank = value
        End Set
    End Property

    ''' <summary>
    ''' Its width and colour are copied onto every cell's answer line during formatting.
    ''' </summary>
    Private _answerLines As New AnswerLinePropertiesA
    Public Property AnswerLines() As AnswerLinePropertiesA
        Get
            Return _answerLines
        End Get
        Set(ByVal value As AnswerLinePropertiesA)
            _answerLines = value
        End Set
    End Property

#End Region

#Region " Common Methods (Some overridden) "

    ''' <summary>
    ''' Builds the Activity category of the grid, then lets each sub-property object append its own
    ''' section in a fixed order. Maximum Words and Alphabetical Order are tagged Generate, and the
    ''' display settings are tagged Refresh1, so that those two groups can be told apart.
    ''' </summary>
    Public Overrides Sub GetProperties(propGrid As PropertyGrid)

        ' A missing grid cannot be filled, so the method fails at once rather than failing partway
        ' through.
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim activityCat As PropertyEnumerator = Nothing
        Dim activityProp As PropertyEnumerator = Nothing

        'Ensure that initial properties exist
        propGrid = GetInitialProperties(propGrid)

        'Get Activity Category
        activityCat = propGrid.AppendRootCategory(1, "Activity")


        'Activity Properties
        activityProp = propGrid.AppendProperty(activityCat, 4, "Maximum Words", Me, "MaximumWords", "")
        ' The up-down feel suits a bounded integer that the attribute validator limits to 5
        ' through 100.
        activityProp.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        activityProp.Property.Tag = PropertyTagEnumeration.Generate
        activityProp.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."

        activityProp = propGrid.AppendProperty(activityCat, 1, "Alphabetical Order", Me, "AlphabeticalOrder", "")
        activityProp.Property.Feel = propGrid.GetRegisteredFeel("list")
        activityProp.Property.Comment = "Specifies the alphabetical order."
        activityProp.Property.Tag = PropertyTagEnumeration.Generate

        ' Hides font members that the worksheet does not expose for editing, leaving name, size,
        ' bold, italic and underline, whose feels the TextFont attributes configure.
        activityProp = propGrid.AppendProperty(activityCat, 1, "Font", Me, "TextFont", "", _
          New PropertyHideAttribute("GdiCharSet"), _
          New PropertyHideAttribute("GdiVerticalFont"), _
          New PropertyHideAttribute("Strikeout"), _
          New PropertyHideAttribute("Unit"))

        activityProp.Property.Tag = PropertyTagEnumeration.Refresh1
        activityProp.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        activityProp = propGrid.AppendProperty(activityCat, 1, "Color", Me, "TextColor", "")
        activityProp.Property.Tag = PropertyTagEnumeration.Refresh1
        activityProp.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        activityProp = propGrid.AppendProperty(activityCat, 1, "Case", Me, "TextCase", "")
        activityProp.Property.Feel = propGrid.GetRegisteredFeel("list")
        activityProp.Property.Comment = "Specifies the case the activity text is displayed in."
        activityProp.Property.Tag = PropertyTagEnumeration.Refresh1

        activityProp = propGrid.AppendProperty(activityCat, 1, "Key Color", Me, "KeyColor", "")
        activityProp.Property.Tag = PropertyTagEnumeration.Refresh1
        activityProp.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        activityProp = propGrid.AppendProperty(activityCat, 3, "Columns", Me, "Columns", "")
        activityProp.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        activityProp.Property.Value.Look = New PropertyRadioButtonLook
        ' Makes the row as tall as the number of displayed choices. With the two choices "1
        ' Column" and "2 Columns", each radio button gets its own line.
        activityProp.Property.HeightMultiplier = activityProp.Property.Value.GetDisplayedValues.Length
        activityProp.Property.Comment = "Specifies the number of columns."
        activityProp.Property.Tag = PropertyTagEnumeration.Refresh1

        activityProp = propGrid.AppendProperty(activityCat, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        activityProp.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        activityProp.Property.Tag = PropertyTagEnumeration.Refresh1
        activityProp.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

        ' BottomPadding is declared outside the shown code. ActivityLayout adds it to the height
        ' of the last activity table.
        activityProp = propGrid.AppendProperty(activityCat, 5, "Bottom Padding", Me, "BottomPadding", "")
        activityProp.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        activityProp.Property.Tag = PropertyTagEnumeration.Refresh1
        activityProp.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."

        ' Appended after the Activity category, so the grid shows the sections in this order.
        Hints.GetProperties(propGrid)
        Alphabet.GetProperties(propGrid)
        Clues.GetProperties(propGrid)
        WordBank.GetProperties(propGrid)
        AnswerLines.GetProperties(propGrid)

    End Sub

    ''' <summary>
    ''' The default font goes through the TextFont setter, and 12 points passes its size check. The
    ''' shared counter is bumped here so that Initiate can number this activity.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Set Activity Properties Defaults 
        TextFont = FontUtilities.GetDefaultWorksheetFont(12.0F)

        'Get My Activity Number
        m_ActivityCount += 1

        'Set Standard Properties 
        ActivityName = "Alphabetical Order"
        TitleText = "Alphabetical Order"
        InstructionsText = "A list of words is provided in a word bank at the bottom of the page. Write the words in alphabetical order on the numbered lines provided."

    End Sub

    ''' <summary>
    ''' Recomputes the title from the shared counter. For example, if this is the third activity
    ''' created in the process, the title becomes "Alphabetical Order 3".
    ''' </summary>
    Public Overrides Sub Initiate()
        MyBase.Initiate()

        'Set unique properties
        'Must set here cause we want the activity number updated when
        'a new activity is loaded into an existing workspace
        ActivityTitle = ActivityName & " " & m_ActivityCount

    End Sub

    ''' <summary>
    ''' Same numbering as the parameterless Initiate, applied after the base class has consumed the
    ''' wizard options.
    ''' </summary>
    Public Overloads Overrides Sub Initiate(ByVal options As WizardOptions)
        'Wizard options
        MyBase.Initiate(options)

        'Set unique properties
        'Must set here cause we want the activity number updated when
        'a new activity is loaded into an existing workspace
        ActivityTitle = ActivityName & " " & m_ActivityCount

    End Sub

    ''' <summary>
    ''' Forwards the file choice to Display and keeps no state of its own.
    ''' </summary>
    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' Produces an empty first page: no cells are built or laid out here. The Finally block
    ''' restores the cursor even if drawing throws.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            'Add Page
            AddNewPage()

            'Ensure propGrid contains the latest property data
            'needed to generate the wordlist
            Display.LoadPropertyGrid(Me)

            Zoom = MySettings.AppSettings.Zoom
            DrawPage()

        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Assumes ActivityDataTable and the wordlists are already filled from the document. Only
    ''' legacy files, which carry no cell data, have their cells rebuilt and their word bank
    ''' refilled here.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        'This method differes from regenerate in that we do not restart
        'the UID when loading the wordlist.

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            'Ensure propGrid contains the latest property data
            'needed to generate the wordlist
            Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)

            'Add Page
            AddNewPage()

            ' With no working words there is nothing to format or lay out, so only the blank page
            ' is drawn.
            If WorkingWordlist.Count > 0 Then

                ' Cells must exist before LoadActivityData fills them, and FillWordBankList must
                ' run before ActivityLayout, because AddWordBank builds from WordBankList.
                If OpenedFromLegacyFile Then
                    'Load the ActivityData Datatable
                    BuildActivityDataTable()
                    LoadActivityData()
                    FillWordBankList(WorkingWordlist, WordBank.WordOrder)
                End If

                'Apply formatting
                ApplyActivityTableFormatting()

                'Calculate location and placement of all controls on the page
                ActivityLayout()
            End If

            'Drawing
            DrawPage()

        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Full rebuild. Clearing Pages means layout starts again from a single page and adds only the
    ''' pages the current words need.
    ''' </summary>
    Public Overrides Sub Regenerate()

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            'Reset the page
            Pages.Clear()
            AddNewPage()

            'Update selection changes
            UpdateWordlistSelectionChanges()

            'Generate working wordlist from ActivityWordlist
            LoadWorkingWordlist()

            ' BuildActivityDataTable creates one empty cell per working word, so it must precede
            ' GenerateActivityData, which writes the sorted words into those cells. Formatting
            ' then sets the heights that ActivityLayout reads.
            If WorkingWordlist.Count > 0 Then

                'Generate ActivityData Datatable
                BuildActivityDataTable()
                GenerateActivityData()

                'DrawKey
                ApplyActivityTableFormatting()

                'Create word bank
                FillWordBankList(WorkingWordlist, WordBank.WordOrder)

                'Layout
                ActivityLayout()

            End If

            'Drawing
            DrawPage()

            FormWorkspace.MenuUpdate()
            'mark activity as dirty
            ActivityIsDirty = True


        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Lighter than Regenerate because it reuses the existing cells and word order. Level 2 also
    ''' refills the word bank list, while any other level keeps the current one.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            'Add or remove pages based on the maximum words property 
            SetupDocument()

            'Build Activity
            If WorkingWordlist.Count > 0 Then

                'DrawKey
                ApplyActivityTableFormatting()

                ' Only level 2 rebuilds the word bank entries. For example, ApplyFontChange calls
                ' Refresh(1), which keeps the current entries.
                If level = 2 Then
                    'Create word bank
                    FillWordBankList(WorkingWordlist, WordBank.WordOrder)
                End If

                'Layout
                ActivityLayout()

            End If

            'Drawing
            DrawPage()

            'Super Refresh
            FormWorkspace.MenuUpdate()

            ActivityIsDirty = True

        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Lets the base class limit how many words it keeps to the MaximumWords setting.
    ''' </summary>
    Public Overrides Function AcquireMaximumWords() As Integer
        Return MaximumWords
    End Function

    ''' <summary>
    ''' Always reports this activity as randomized, whatever the shown settings are.
    ''' </summary>
    Public Overrides Function IsRandomized() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Keeps each element's own size and takes only the new family and style. For example, a
    ''' 14-point activity font combined with a new Verdana Bold becomes 14-point Verdana Bold, and
    ''' the clue and word-bank fonts keep their own sizes.
    ''' </summary>
    Public Overloads Overrides Sub ApplyFontChange(ByVal newFont As Font)
        MyBase.ApplyFontChange(newFont)

        ' Goes through the TextFont setter, so the size limit still applies.
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
        Clues.TextFont = New Font(newFont.Name, Clues.TextFont.Size, newFont.Style)
        WordBank.TextFont = New Font(newFont.Name, WordBank.TextFont.Size, newFont.Style)
        Refresh(1)

    End Sub

#End Region

    ''' <summary>
    ''' Creates one cell per working word, each with labels keyed "number", "answer" and "hint" in
    ''' that order and one answer line. ActivityLayout relies on that order when it numbers
    ''' Labels(0). The label text stays empty until GenerateActivityData or LoadActivityData fills
    ''' it.
    ''' </summary>
    Private Sub BuildActivityDataTable()

        Dim numWordData As Cell
        Dim dataLabel As XLabel
        Dim dataLine As XLine

        'Clear any existing data 
        ActivityDataTable.Cells.Clear()

        ' A count of zero leaves the table with no cells.
        Dim wordCount As Integer = WorkingWordlist.Count
        For i As Integer = 0 To wordCount - 1 'Use WorkingWordlist because all unused words at the end of the activity data have been pruned
            numWordData = New Cell
            dataLabel = New XLabel("number")
            numWordData.Labels.Add(dataLabel)
            dataLabel = New XLabel("answer")
            numWordData.Labels.Add(dataLabel)
            dataLabel = New XLabel("hint")
            numWordData.Labels.Add(dataLabel)
            dataLine = New XLine
            numWordData.Lines.Add(dataLine)
            'Add to ActivityData
            ActivityDataTable.Cells.Add(numWordData)
        Next

    End Sub

    ''' <summary>
    ''' Measures one line of TextFont once and gives every cell the same height of label height plus
    ''' VerticalSpacing. The table height becomes the sum of those heights. This must run before
    ''' ActivityLayout, which decides page and column breaks from Cell.Height.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()

        Dim totalHeight As Integer
        Dim spacingHeight As Integer = VerticalSpacing
        Dim labelHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", TextFont)

        ' Every page shares the first page's work-area width and left edge.
        ActivityDataTable.Width = Pages(0).WorkArea.Width
        ActivityDataTable.Left = Pages(0).WorkArea.Left

        Dim questionRecord As Cell
        Dim numberLabel As XLabel
        Dim answerLabel As XLabel
        Dim hintLabel As XLabel
        Dim numberLine As XLine

        For Each questionRecord In ActivityDataTable.Cells
            ' For example, a 20-unit line with 15 spacing makes each cell 35 tall, so 10 words
            ' give a table height of 350.
            questionRecord.Height = labelHeight + spacingHeight
            numberLabel = questionRecord.Labels("number")
            numberLabel.DrawInRectangle = False
            numberLabel.FontColor = TextColor
            numberLabel.Font = TextFont
            numberLabel.Height = labelHeight
            answerLabel = questionRecord.Labels("answer")
            ' Rebuilds the displayed text from OriginalTextCase on each pass, so repeated case
            ' changes never compound.
            answerLabel.Text = StringUtilities.ApplyTextCase(answerLabel.OriginalTextCase, TextCase) 'Apply the text case
            answerLabel.DrawInRectangle = False
            answerLabel.Font = TextFont
            answerLabel.Answer = True
            answerLabel.Width = StringUtilities.GetStringWidth(answerLabel.Text, answerLabel.Font)
            answerLabel.Height = labelHeight
            hintLabel = questionRecord.Labels("hint")
            hintLabel.Text = StringUtilities.ApplyTextCase(hintLabel.OriginalTextCase, TextCase) 'Apply the text case
            hintLabel.DrawInRectangle = False
            hintLabel.Font = TextFont
            ' Together with the transparent colour set in ProcessHints, this keeps non-hinted hint
            ' labels invisible on the worksheet.
            hintLabel.Tag1 = "hide"
            hintLabel.Width = StringUtilities.GetStringWidth(hintLabel.Text, hintLabel.Font)
            hintLabel.Height = labelHeight
            numberLine = questionRecord.Lines(0)
            numberLine.LineWidth = AnswerLines.LineWidth
            numberLine.Color = AnswerLines.LineColor
            totalHeight += questionRecord.Height
        Next

        ActivityDataTable.Height = totalHeight

    End Sub

    ''' <summary>
    ''' Lays out the cells in three passes. It first counts how many pages one column's worth of
    ''' cells needs and adds those pages. It then fills columns table by table, and finally numbers
    ''' the cells and positions them horizontally. After that it pads the last table and places the
    ''' clues and word bank below it.
    ''' </summary>
    Private Sub ActivityLayout()
        Dim columnBottom As Single
        Dim cellIndex As Integer
        Dim rowIndex As Integer
        Dim tableIndex As Integer
        Dim columnIndex As Integer
        Dim cellsPerColumn As Integer
        Dim cellindex2 As Integer
        Dim activityColumns As Integer
        Dim question As Cell
        Dim myColumn As Column
        Dim questionNum As Integer
        'Remove Answer Key
        m_ActivityPageTables.Clear()

        'Add Alphabet
        AddAlphabet()

        'Create new table
        Dim myTable As New Table
        ' The first page's table starts below the alphabet strip and loses its height. With the
        ' alphabet hidden, both adjustments are zero.
        myTable.Height = Pages(0).WorkArea.Height - m_AlphabetTable.Height
        myTable.Width = Pages(0).WorkArea.Width
        myTable.Left = Pages(0).WorkArea.Left
        myTable.Top = Pages(0).WorkArea.Top + m_AlphabetTable.Height
        m_ActivityPageTables.Add(myTable)

        'Create the activity identified by the A, B and C activities (used in the test wizard).

        '1. Build Table
        activityColumns = Enumerations.GetColumnsFromEnumeration(Columns)
        'Create columns on the table based on the cell layout and column layout
        'Number of columns should be determined by the number of answer/key columns
        'Get the number of cells to put in each column (sets required for A and B activities
        'Assign cells to columns
        Dim calculatedCellsPerColumn As Integer
        Dim calculatedTotalHeight As Single
        Dim totalTableHeight As Single
        Dim tempTable As Table
        Dim tableTop As Single

        Dim numword As Integer

        numword = ActivityDataTable.Cells.Count

        ' The rows per column come from EvenDistribution over the word count and the column count.
        ' The page check below walks only those rows, because a second column sits beside the
        ' first and adds no height.
        cellsPerColumn = Utilities.EvenDistribution(numword, activityColumns)
        totalTableHeight = m_ActivityPageTables(0).Height


        'Add New Pages, if necessary
        'Loop through cell count and create new pages to match the cell count
        'With one column

        For rowIndex = 0 To cellsPerColumn - 1
            'Add new pages if required (adds tables)
            If totalTableHeight < ActivityDataTable.Cells(rowIndex).Height Then
                ' A new page is added when the next row no longer fits. For example, with 15 rows
                ' of 35 units and a 500-unit table, 14 rows leave 10 units, so row 15 starts a new
                ' page whose table copies the returned bounds.
                tempTable = AddNewPage()
                myTable = New Table
                myTable.Height = tempTable.Height
                myTable.Width = tempTable.Width
                myTable.Left = tempTable.Left
                myTable.Top = tempTable.Top
                m_ActivityPageTables.Add(myTable)
                totalTableHeight = myTable.Height
            End If
            'Reduce table height left according to current cell heights
            totalTableHeight = totalTableHeight - ActivityDataTable.Cells(rowIndex).Height
        Next

        Dim newColumn As Column

        'Add columns to tables
        For Each tempTable In m_ActivityPageTables

            'Create the columns
            For columnIndex = 0 To activityColumns - 1
                newColumn = New Column
                newColumn.Top = tempTable.Top
                ' Columns split the table width evenly. The second column starts one column width
                ' to the right of the table's left edge.
                newColumn.Width = tempTable.Width / activityColumns
                If columnIndex = 0 Then
                    newColumn.Left = tempTable.Left
                Else
                    newColumn.Left = tempTable.Left + newColumn.Width
                End If
                tempTable.Columns.Add(newColumn)
            Next

        Next

        cellsPerColumn = Utilities.EvenDistribution(numword, activityColumns)
        cellindex2 = 0

        tableIndex = 0
        columnIndex = 0
        myTable = m_ActivityPageTables(tableIndex)
        tableTop = myTable.Top
        calculatedTotalHeight = myTable.Height

        'Add cells to columns
        For Each question In ActivityDataTable.Cells

            ' The next cell does not fit in what is left of the current column. In two-column mode
            ' the first column overflows into the second on the same page. Otherwise layout moves
            ' to the next page's table and redistributes the remaining cells evenly across its
            ' columns.
            If calculatedTotalHeight < question.Height Then

                If columnIndex = 0 And activityColumns = 2 Then
                    columnIndex = 1
                    tableTop = myTable.Top
                    calculatedTotalHeight = myTable.Height
                Else

                    tableIndex = tableIndex + 1
                    myTable = m_ActivityPageTables(tableIndex)
                    tableTop = myTable.Top
                    calculatedTotalHeight = myTable.Height
                    columnIndex = 0

                    ' cellIndex counts the cells already placed. For example, with 40 words and 26
                    ' placed, the 14 that remain are distributed again on the new page.
                    calculatedCellsPerColumn = numword - cellIndex 'cellCount
                    cellsPerColumn = Utilities.EvenDistribution(calculatedCellsPerColumn, activityColumns)
                    cellindex2 = 0
                End If
            End If

            'Store the questions in the columns
            myColumn = myTable.Columns(columnIndex)

            myColumn.Height += question.Height
            ' The cell and its three labels share one top, so they sit on the same row.
            question.Top = tableTop
            question.Labels("number").Top = tableTop
            question.Labels("answer").Top = tableTop
            question.Labels("hint").Top = tableTop
            ' The answer line runs along the bottom of the answer label, so students write on it.
            question.Lines(0).Y1 = question.Top + question.Labels("answer").Height
            question.Lines(0).Y2 = question.Top + question.Labels("answer").Height
            myColumn.Cells.Add(question)

            'Set new table top
            tableTop = question.Top + question.Height

            'Correct table height part a
            calculatedTotalHeight = calculatedTotalHeight - question.Height

            cellIndex += 1

            If activityColumns = 2 Then
                cellindex2 += 1

                'Check if we should change to the second column
                If cellindex2 = cellsPerColumn AndAlso columnIndex = 0 Then
                    columnIndex = 1
                    tableTop = myTable.Top
                    calculatedTotalHeight = myTable.Height
                End If

            End If

        Next

        'Correct the table height

        For Each myTable In m_ActivityPageTables
            columnBottom = 0

            For Each myColumn In myTable.Columns
                If myColumn.Height > columnBottom Then
                    columnBottom = myColumn.Height
                End If
            Next
            ' A table's used height is its tallest column, which is where the clues or word bank
            ' can begin.
            myTable.ActualHeight = columnBottom

        Next

        'Numbering requires that column are BUILT.. ie line-up and adjust the table height

        'Calculate Numbering
        'Now adjust for auto numbering
        questionNum = 1
        ' Numbering runs by page, then by column, then down each column. The first column is
        ' numbered before the second, and Labels(0) is the "number" label by construction order.
        For Each myTable In m_ActivityPageTables
            For Each myColumn In myTable.Columns
                For Each question In myColumn.Cells
                    question.Labels(0).Text = questionNum & ". "
                    questionNum += 1

                Next

            Next
        Next

        'Formatting the numbers
        Dim questionNumberSpacing As Integer

        ' Reserves the width of a three-character number when there are more than 99 words, and of
        ' a two-character number otherwise.
        If numword > 99 Then
            'Spacing using "100."
            questionNumberSpacing = StringUtilities.GetStringWidth("100.", TextFont)
        Else
            'Spacing using "99."
            questionNumberSpacing = StringUtilities.GetStringWidth("99.", TextFont)
        End If

        For Each myTable In m_ActivityPageTables
            For Each myColumn In myTable.Columns
                For Each question In myColumn.Cells
                    ' The 15-unit reduction leaves a gap before the next column or the page edge.
                    question.Width = myColumn.Width - 15
                    question.Left = myColumn.Left
                    question.Labels("number").Width = StringUtilities.GetStringWidth(question.Labels("number").Text, question.Labels("number").Font)
                    ' Right-aligns the numbers within the reserved width, so "9. " and "10. " end
                    ' at the same x position and the answers line up.
                    question.Labels("number").Left = question.Left + questionNumberSpacing - question.Labels("number").Width 'Startposition + total questionspacing - label width
                    ' The answer and the hint share a position 3 units after the number, so a
                    ' revealed hint appears exactly where the answer goes.
                    question.Labels("answer").Left = question.Labels("number").Left + question.Labels("number").Width + 3
                    question.Labels("hint").Left = question.Labels("number").Left + question.Labels("number").Width + 3
                    question.Lines(0).X1 = question.Labels("answer").Left
                    question.Lines(0).X2 = question.Left + question.Width
                Next
            Next
        Next

        'Adjust the table height to add the padding.
        'Only applies to the last table, because the activity data can only appear on the last
        'page of the activity, even with a second column. How would you interpret where to add
        'the padding between the activity question table and the clues if the activity data table
        'crossed multiple columns?
        Dim lastTable As Table
        lastTable = m_ActivityPageTables(m_ActivityPageTables.Count - 1)
        lastTable.ActualHeight += BottomPadding

        'Add Clues, Word Bank
        If Clues.Visible Then
            m_MyClues.Visible = True
            AddClues()
        Else
            m_MyClues.Visible = False
        End If

        If WordBank.Visible Then
            m_MyWordBank.Visible = True
            AddWordBank()
        Else
            m_MyWordBank.Visible = False
        End If


        ' Runs after layout, so the hint colours are set on cells that are already positioned.
        ProcessHints()

    End Sub

    ''' <summary>
    ''' Builds a strip of equal-width bordered cells, one per character, with the upper-case form in
    ''' the top half and the lower-case form in the bottom half. The letters come from either the
    ''' script setting or the alphabet setting.
    ''' </summary>
    Private Sub AddAlphabet()
        Dim labelheight As Single
        Dim labellengtstring As Single
        Dim tableleft As Single
        Dim cellCount As Integer
        Dim letterCell As Cell

        Dim letters As String = String.Empty
        Dim letterCount As Integer
        Dim theFont As Font
        Dim theColor As Color
        Dim themargin As Single
        Dim letterLabel As XLabel

        'Clear table cells
        m_AlphabetTable.Cells.Clear()

        ' A hidden alphabet resets the table to zero size, so the code that subtracts
        ' m_AlphabetTable.Height works unchanged.
        If Not Alphabet.Visible Then
            'Alphabet is not visible
            'Reset the height, width and position of the table
            m_AlphabetTable.Width = 0
            m_AlphabetTable.Top = 0
            m_AlphabetTable.Left = 0
            m_AlphabetTable.Height = 0
            Exit Sub
        End If

        'Reset width
        m_AlphabetTable.Width = Pages.Item(0).WorkArea.Width
        'Reset position
        m_AlphabetTable.Top = Pages.Item(0).WorkArea.Top
        m_AlphabetTable.Left = Pages.Item(0).WorkArea.Left

        'Set formating properties
        theFont = Alphabet.TextFont
        theColor = Alphabet.TextColor

        If Alphabet.UseScript Then
            letters = MySettings.AppSettings.LangScript
        Else
            letters = MySettings.AppSettings.Alphabet
        End If

        ' An empty letter string uses a divisor of 1 so the width division cannot divide by zero.
        ' The loop then adds no cells, but the strip still keeps its height.
        If letters.Length = 0 Then
            letterCount = 1
        Else
            letterCount = letters.Length
        End If

        ' Integer division makes every cell the same whole width. For example, 750 \ 26 gives 28,
        ' leaving 22 units unused at the right.
        themargin = m_AlphabetTable.Width \ letterCount
        Dim stringHeight As Integer
        stringHeight = StringUtilities.GetSingleLineStringHeight("SomeText", Alphabet.TextFont)
        ' Twice a single line height, because each cell stacks two letters. The extra 15 on the
        ' table separates the strip from the activity below.
        labelheight = stringHeight * 2

        m_AlphabetTable.Height = labelheight + 15

        tableleft = m_AlphabetTable.Left

        For cellCount = 0 To letters.Length - 1
            letterCell = New Cell
            letterCell.Borders.Left = True
            letterCell.Borders.Top = True
            letterCell.Borders.Bottom = True
            letterCell.Borders.Right = True
            letterCell.Width = themargin
            letterCell.Height = labelheight
            letterCell.Top = m_AlphabetTable.Top
            letterCell.Left = tableleft
            tableleft += themargin

            'Add upper and lower case letters.
            letterLabel = New XLabel()
            letterLabel.Font = theFont
            letterLabel.FontColor = theColor
            letterLabel.Alignment = StringAlignment.Center
            letterLabel.LineAlignment = StringAlignment.Center
            letterLabel.DrawInRectangle = True
            ' Each UTF-16 character becomes one cell, converted with the current culture for the
            ' upper-case and lower-case forms.
            letterLabel.Text = letters.Substring(cellCount, 1).ToUpper(CultureInfo.CurrentCulture)
            letterLabel.Width = letterCell.Width
            letterLabel.Height = letterCell.Height / 2
            letterLabel.Top = letterCell.Top + 1
            letterLabel.Left = letterCell.Left
            letterCell.Labels.Add(letterLabel)

            letterLabel = New XLabel()
            letterLabel.Font = theFont
            letterLabel.FontColor = theColor
            letterLabel.Alignment = StringAlignment.Center
            letterLabel.LineAlignment = StringAlignment.Center
            letterLabel.DrawInRectangle = True
            letterLabel.Text = letters.Substring(cellCount, 1).ToLower(CultureInfo.CurrentCulture)
            letterLabel.Width = letterCell.Width
            letterLabel.Height = letterCell.Height / 2
            ' The lower label starts half a cell down, with a 1-unit overlap to balance the 1-unit
            ' drop of the upper label.
            letterLabel.Top = letterCell.Top + letterLabel.Height - 1
            letterLabel.Left = letterCell.Left
            letterCell.Labels.Add(letterLabel)

            m_AlphabetTable.Cells.Add(letterCell)

        Next
    End Sub

    ''' <summary>
    ''' Starts the clues on the last page, just below that page's activity table. On the first page
    ''' the available height also excludes the alphabet strip. The builder receives AddNewPage so it
    ''' can continue onto new pages.
    ''' </summary>
    Private Sub AddClues()

        Dim availableHeight As Single
        Dim availableTop As Single
        Dim pageLeft As Single
        Dim availableWidth As Single
        Dim pageIndex As Integer
        Dim currentPage As Table

        'Available Height
        pageIndex = Pages.Count - 1
        currentPage = Pages(pageIndex).WorkArea
        'Layout page section - tables
        pageLeft = currentPage.Left

        'Layout tables
        'how much workarea??

        availableWidth = currentPage.Width
        'End using what is available (workarea)

        If pageIndex = 0 Then
            ' Indexes the activity tables by page index, which expects one activity table for each
            ' page at this point.
            availableTop = m_ActivityPageTables(pageIndex).Top + m_ActivityPageTables(pageIndex).ActualHeight
            availableHeight = currentPage.Height - m_AlphabetTable.Height - m_ActivityPageTables(pageIndex).ActualHeight
        Else
            availableTop = m_ActivityPageTables(pageIndex).Top + m_ActivityPageTables(pageIndex).ActualHeight
            availableHeight = currentPage.Height - m_ActivityPageTables(pageIndex).ActualHeight
        End If

        Dim addNewPageDel As AddNewPageDelegate
        addNewPageDel = AddressOf AddNewPage
        'Build the clues
        m_MyClues.Build(ActiveWordlist, True, Clues.TextFont, Clues.TextColor, _
      availableWidth, pageLeft, availableTop, availableHeight, pageIndex, addNewPageDel)

        ' Padding the last clue table moves the word bank, which AddWordBank positions from that
        ' table's bottom, further down.
        Dim myTable As Table
        myTable = m_MyClues.Tables(m_MyClues.Tables.Count - 1)
        'Bottom padding
        myTable.ActualHeight += Clues.BottomPadding

    End Sub

    ''' <summary>
    ''' Works out where the word bank starts and how much of the last page is left, from whichever
    ''' element ends last: the clues if they are visible, otherwise the activity. The builder
    ''' receives AddNewPage so it can continue onto new pages.
    ''' </summary>
    Private Sub AddWordBank()

        Dim availableHeightActivity As Single
        Dim availableHeight As Single
        Dim availableTop As Single
        Dim pageLeft As Single
        Dim availableWidth As Single
        Dim pageIndex As Integer
        Dim currentPage As Table

        'Available Height
        pageIndex = Pages.Count - 1
        currentPage = Pages(pageIndex).WorkArea
        'Layout page section - tables
        pageLeft = currentPage.Left

        'Layout tables
        'how much workarea??

        availableWidth = currentPage.Width
        'End using what is available (workarea)

        If m_MyClues.Visible Then
            'Activity available height
            If m_ActivityPageTables.Count = Pages.Count Then
                'On original page
                'Activity table on original page
                If pageIndex = 0 Then
                    'On original page
                    availableHeightActivity = m_ActivityPageTables(m_ActivityPageTables.Count - 1).ActualHeight + m_AlphabetTable.Height
                Else
                    ' With equal counts, the last activity table shares the last page with the
                    ' clues, so its height counts against that page. When the clues have moved to
                    ' a new page, the activity height stays zero and only the clue height counts.
                    availableHeightActivity = m_ActivityPageTables(m_ActivityPageTables.Count - 1).ActualHeight
                End If
            End If
            'Clues available height
            'Continuing on the next page
            availableHeightActivity += m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight
            ' For example, on a 900-unit first page with an activity of 300, an alphabet strip of
            ' 60 and clues of 200, 340 units remain below the clues.
            availableTop = m_MyClues.Tables(m_MyClues.Tables.Count - 1).Top + m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight
        Else
            'Activity available height
            'Activity table on original page
            If pageIndex = 0 Then
                'On original page
                availableHeightActivity = m_ActivityPageTables(m_ActivityPageTables.Count - 1).ActualHeight + m_AlphabetTable.Height
            Else
                availableHeightActivity = m_ActivityPageTables(m_ActivityPageTables.Count - 1).ActualHeight
            End If
            availableTop = m_ActivityPageTables(m_ActivityPageTables.Count - 1).Top + m_ActivityPageTables(m_ActivityPageTables.Count - 1).ActualHeight
        End If

        ' The space left on the last page is whatever the stacked elements above have not used.
        availableHeight = currentPage.Height - availableHeightActivity

        Dim addNewPageDel As AddNewPageDelegate
        addNewPageDel = AddressOf AddNewPage
        'Build the word bank
        m_MyWordBank.Build(pageLeft, availableWidth, availableTop, availableHeight, pageIndex, WordBankList, _
        WordBank.Border.Color, WordBank.Border.LineWidth, _
        WordBank.Border.Visible, WordBank.TextFont, WordBank.Columns, _
        WordBank.TextColor, WordBank.Numbered, WordBank.TextCase, addNewPageDel)

    End Sub

    ''' <summary>
    ''' Sorts the working words with a sorted ListBox and maps each sorted string back to the first
    ''' unused wordlist item with the same text. Duplicate words therefore become separate entries
    ''' that keep their own item data. The sorted items fill ActiveWordlist and then the cell
    ''' labels.
    ''' </summary>
    Public Sub GenerateActivityData()
        'ActiveWordlist contains the list of words to use in the activity.
        'All additional words have been trimmed
        Dim loopCount As Integer = 0
        Dim loopCount2 As Integer
        Dim question As Cell
        Dim answerListBox As New ListBox
        ' Marks which working items are already placed, so duplicates map to different items. For
        ' example, "pear", "apple", "pear" ascending gives apple, then pear from index 0, then
        ' pear from index 2.
        Dim usedWords(WorkingWordlist.Count - 1) As Boolean

        'Generate ActivityData Datatable

        ActiveWordlist.Clear()

        answerListBox.Items.Clear()
        answerListBox.Sorted = True

        For loopCount = 0 To WorkingWordlist.Count - 1
            answerListBox.Items.Add(WorkingWordlist(loopCount).Word)
        Next

        ' Descending order reads the same ascending ListBox from its last item to its first.
        If AlphabeticalOrder = AlphabeticalOrderEnumeration.Descending Then
            'Loop through loopcount again adding the words to the alphabetived word list.
            For loopCount = answerListBox.Items.Count - 1 To 0 Step -1
                'Add the words in their correct order
                For loopCount2 = 0 To WorkingWordlist.Count - 1
                    'Alphabeticalize something here (add the next word to the list) and include it's active state
                    If Not usedWords(loopCount2) AndAlso CType(answerListBox.Items(loopCount), String) = WorkingWordlist(loopCount2).Word Then
                        ActiveWordlist.Add(WorkingWordlist(loopCount2))
                        usedWords(loopCount2) = True
                        Exit For
                    End If
                Next
            Next
        Else 'Ascending is the any other choice
            'Loop through loopcount again adding the words to the alphabetived word list.
            For loopCount = 0 To answerListBox.Items.Count - 1
                'Add the words in their correct order
                For loopCount2 = 0 To WorkingWordlist.Count - 1
                    'Alphabeticalize something here (add the next word to the list) and include it's active state
                    If Not usedWords(loopCount2) AndAlso CType(answerListBox.Items(loopCount), String) = WorkingWordlist(loopCount2).Word Then
                        ActiveWordlist.Add(WorkingWordlist(loopCount2))
                        usedWords(loopCount2) = True
                        Exit For
                    End If
                Next
            Next

        End If


        loopCount = 0 'Reuse the logical counter
        ' Cells and active words correspond one to one, in sorted order. The numbers written here
        ' are replaced by ActivityLayout with column-order numbering.
        For Each question In ActivityDataTable.Cells

            question.Labels("number").Text = loopCount + 1 & "."
            question.Labels("answer").Text = ActiveWordlist(loopCount).Word
            question.Labels("answer").OriginalTextCase = ActiveWordlist(loopCount).Word
            question.Labels("hint").Text = ActiveWordlist(loopCount).Word
            question.Labels("hint").OriginalTextCase = ActiveWordlist(loopCount).Word

            loopCount += 1
            If loopCount = ActiveWordlist.Count Then
                Exit For
            End If

        Next

    End Sub

    ''' <summary>
    ''' Clears every hint, then reveals one cell in every hintFrequency cells, starting from the
    ''' third cell. It finally colours the revealed hints and sets the answer-key colour of every
    ''' cell.
    ''' </summary>
    Public Sub ProcessHints()
        Dim datacell As Cell
        Dim hintCount As Integer
        Dim hintFrequency As Integer

        'Remove hints
        For Each datacell In ActivityDataTable.Cells
            ' Transparent text keeps every hint hidden until one is chosen below.
            datacell.Labels("hint").Hint = False
            datacell.Labels("hint").FontColor = Color.Transparent
        Next

        'Add hints
        If Hints.Proportion <> HintsEnumerationB.None Then
            Randomize()

            'Convert enumeration to integer frequency
            Select Case Hints.Proportion
                Case HintsEnumerationB.FivePercent
                    hintFrequency = 20
                Case HintsEnumerationB.TenPercent
                    hintFrequency = 10
                Case HintsEnumerationB.TwentyPercent
                    hintFrequency = 5
                Case HintsEnumerationB.ThirtyThreePercent
                    hintFrequency = 3
            End Select

            ' Starting the counter two below the frequency puts the first hint on the third cell.
            ' With a frequency of 10, hints fall on cells 3, 13, 23 and so on, and with a
            ' frequency of 3 on cells 3, 6, 9.
            hintCount = hintFrequency - 2
            For Each datacell In ActivityDataTable.Cells
                If hintCount = hintFrequency Then
                    'Place hint ' Make the hint label visible
                    datacell.Labels("hint").Hint = True
                    hintCount = 0
                End If
                hintCount += 1
            Next
        End If

        'Keep the hidden hints hidden while allowing them to be drawn on the answer key
        'just refer to the hints color when drawing the key.
        For Each datacell In ActivityDataTable.Cells
            ' On the answer key, a hinted answer takes the hint colour and every other answer
            ' takes KeyColor.
            If datacell.Labels("hint").Hint Then
                datacell.Labels("hint").FontColor = Hints.TextColor
                datacell.Labels("answer").AnswerFontColor = Hints.TextColor
            Else
                datacell.Labels("answer").AnswerFontColor = KeyColor
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reads the old settings format. Name, Type and Value elements found at any of three nesting
    ''' levels become DataItems, and an item is stored only when its Value arrives, so each setting
    ''' expects Name before Value. Known names are then applied to the properties. Unless only
    ''' settings are wanted, it also reads the word list, the file path and the active word list.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)

        'Call Legacy Common Activity Settings
        LoadLegacyCommonActivitySettings(navigator)

        'Local Declarations
        Dim dataList As New DataCollection
        Dim data As DataItem = Nothing
        Dim word As WordItem
        Dim iterator As XPathNodeIterator
        Dim nav2a As XPathNodeIterator
        Dim nav2b As XPathNodeIterator
        Dim nav2c As XPathNodeIterator
        Dim nodename As String
        Dim nodename2 As String
        Dim nodename3 As String

        'Build ActivitySettings datalist.
        iterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        iterator.MoveNext()
        nav2a = iterator.Current.SelectChildren(XPathNodeType.Element)
        While nav2a.MoveNext
            nav2b = nav2a.Current.SelectChildren(XPathNodeType.Element)
            While nav2b.MoveNext
                nodename = nav2b.Current.Name
                If nodename = "Name" Then
                    data = New DataItem
                    data.ItemA = nav2b.Current.Value
                ElseIf nodename = "Type" Then
                    data.ItemB = nav2b.Current.Value
                ElseIf nodename = "Value" Then
                    data.ItemC = nav2b.Current.Value
                    dataList.Add(data)
                End If
                nav2c = nav2b.Current.SelectChildren(XPathNodeType.Element)
                While nav2c.MoveNext
                    nodename2 = nav2c.Current.Name
                    If nodename2 = "Name" Then
                        data = New DataItem
                        data.ItemA = nav2c.Current.Value
                    ElseIf nodename2 = "Type" Then
                        data.ItemB = nav2c.Current.Value
                    ElseIf nodename2 = "Value" Then
                        data.ItemC = nav2c.Current.Value
                        dataList.Add(data)
                    End If
                    Dim nav2d As XPathNodeIterator = nav2c.Current.SelectChildren(XPathNodeType.Element)
                    While nav2d.MoveNext
                        nodename3 = nav2d.Current.Name
                        If nodename3 = "Name" Then
                            data = New DataItem
                            data.ItemA = nav2d.Current.Value
                        ElseIf nodename3 = "Type" Then
                            data.ItemB = nav2d.Current.Value
                        ElseIf nodename3 = "Value" Then
                            data.ItemC = nav2d.Current.Value
                            dataList.Add(data)
                        End If
                    End While
                End While
            End While
        End While

        'Process datalist
        For Each data In dataList
            ' Setting names that are not listed are ignored, and the values are converted by the
            ' same helpers the rest of the program uses.
            Select Case data.ItemA
                Case "ActivityTextColor"
                    TextColor = Utilities.GetColorFromString(data.ItemC)
                Case "ActivityFont"
                    TextFont = FontUtilities.GetFontFromString(data.ItemC)
                Case "ActivityTextCase"
                    TextCase = Enumerations.TextCaseExtendedStringToEnumeration(data.ItemC)
                Case "ActivityMaximumWords"
                    ' The integer conversion throws for non-numeric text.
                    MaximumWords = CType(data.ItemC, Integer)
                Case "AnswerColor"
                    KeyColor = Utilities.GetColorFromString(data.ItemC)
                Case "AlphabeticalOrder"
                    AlphabeticalOrder = Enumerations.AlphabeticalOrderStringToEnumeration(data.ItemC)
                Case "Columns"
                    Columns = Enumerations.ColumnsStringToEnumeration(data.ItemC)
                Case "LineSpacing"
                    VerticalSpacing = CType(data.ItemC, Integer)
                Case "AnswerLineColor"
                    AnswerLines.LineColor = Utilities.GetColorFromString(data.ItemC)
                Case "AnswerLineWidth"
                    AnswerLines.LineWidth = CType(data.ItemC, Integer)
                Case "AlphabetVisible"
                    Alphabet.Visible = Utilities.GetBooleanFromYesNo(data.ItemC)
                Case "AlphabetFont"
                    Alphabet.TextFont = FontUtilities.GetFontFromString(data.ItemC)
                Case "AlphabetColor"
                    Alphabet.TextColor = Utilities.GetColorFromString(data.ItemC)
                Case "CluesVisible"
                    Clues.Visible = Utilities.GetBooleanFromYesNo(data.ItemC)
                Case "CluesColor"
                    Clues.TextColor = Utilities.GetColorFromString(data.ItemC)
                Case "CluesFont"
                    Clues.TextFont = FontUtilities.GetFontFromString(data.ItemC)
                Case "WordBankFont"
                    WordBank.TextFont = FontUtilities.GetFontFromString(data.ItemC)
                Case "WordBankColor"
                    WordBank.TextColor = Utilities.GetColorFromString(data.ItemC)
                Case "WordBankVisible"
                    WordBank.Visible = Utilities.GetBooleanFromYesNo(data.ItemC)
                Case "WordBankNumbered"
                    WordBank.Numbered = Utilities.GetBooleanFromYesNo(data.ItemC)
                Case "WordBankTextCase"
                    WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(data.ItemC)
                Case "WordBankWordOrder"
                    WordBank.WordOrder = Enumerations.WordOrderStringToEnumeration(data.ItemC)
                Case "WordBankColumns"
                    WordBank.Columns = CType(data.ItemC, Integer)
                Case "WordBankBorderVisible"
                    WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(data.ItemC)
                Case "WordBankBorderColor"
                    WordBank.Border.Color = Utilities.GetColorFromString(data.ItemC)
                Case "WordBankBorderWidth"
                    WordBank.Border.LineWidth = CType(data.ItemC, Integer)
            End Select
        Next

        ' A settings-only load stops before any words are read.
        If loadSettingsOnly = True Then
            Exit Sub
        End If

        'Load WordList
        iterator = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", True)

        iterator.MoveNext()
        nav2a = iterator.Current.SelectChildren(XPathNodeType.Element)

        While nav2a.MoveNext
            word = New WordItem
            nav2b = nav2a.Current.SelectChildren(XPathNodeType.Element)
            While nav2b.MoveNext
                nodename = nav2b.Current.Name
                If nodename = "Word" Then
                    word.Word = nav2b.Current.Value
                ElseIf nodename = "Clue" Then
                    word.Clue = nav2b.Current.Value
                ElseIf nodename = "Selected" Then
                    ' Boolean.Parse accepts only "True" or "False", ignoring case and surrounding
                    ' white space, and throws on anything else.
                    word.Selected = Boolean.Parse(nav2b.Current.Value)
                ElseIf nodename = "Active" Then
                    word.Active = Boolean.Parse(nav2b.Current.Value)
                ElseIf nodename = "Placed" Then
                    word.Placed = Boolean.Parse(nav2b.Current.Value)
                ElseIf nodename = "WordNumber" Then
                    word.WordNumber = CInt(nav2b.Current.Value)
                End If
            End While
            ' Each WordList child becomes one item whether or not all its fields were present, so
            ' missing fields keep their WordItem defaults.
            LegacyWordlist.Add(word)
        End While

        'Load path information.
        iterator = navigator.SelectDescendants("WordListFilePath", "Schoolhouse Technologies", True)

        iterator.MoveNext()
        nav2a = iterator.Current.SelectChildren(XPathNodeType.Element)

        While nav2a.MoveNext
            nodename = nav2a.Current.Name
            If nodename = "FilePath" Then
                WordlistFilePath = nav2a.Current.Value
            End If
        End While

        'Load active wordlist 
        iterator = navigator.SelectDescendants("ActiveWordList", "Schoolhouse Technologies", True)

        iterator.MoveNext()
        nav2a = iterator.Current.SelectChildren(XPathNodeType.Element)

        While nav2a.MoveNext
            word = New WordItem
            nav2b = nav2a.Current.SelectChildren(XPathNodeType.Element)
            While nav2b.MoveNext
                nodename = nav2b.Current.Name
                If nodename = "Word" Then
                    word.Word = nav2b.Current.Value
                ElseIf nodename = "Clue" Then
                    word.Clue = nav2b.Current.Value
                End If
            End While
            ' Only the word and the clue are read for active words.
            ActiveWordlist.Add(word)
        End While

    End Sub

    ''' <summary>
    ''' Reads in the same order and under the same element names that WriteProperties writes. After
    ''' the settings, it reads the filters, the three wordlists, the word bank list and the cell
    ''' data. Every path returns True.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")

        Alphabet.ReadProperties(navigator)
        Clues.ReadProperties(navigator)
        WordBank.ReadProperties(navigator)
        AnswerLines.ReadProperties(navigator)
        Hints.ReadProperties(navigator)


        ' A settings-only read stops before the filters, the wordlists and the cell data.
        If loadSettingsOnly = True Then
            Return True
        End If

        Display.FilterLevels.ReadProperties(navigator)
        Display.FilterClassifications.ReadProperties(navigator)

        'Activity
        'Documentalization
        ActivityWordlist.ReadProperties(navigator, "Wordlist")
        WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")

        WordBankList.ReadProperties(navigator, "WordBankList")

        ' Restores the fully built cells, which lets GenerateFromFile skip regenerating the data
        ' for files saved in this format.
        ActivityDataTable.ReadProperties(navigator, "ActivityData")

        Return True

    End Function

    ''' <summary>
    ''' Writes the activity's own properties, then each sub-property section, and then, unless only
    ''' settings are saved, the filters, the wordlists, the word bank list and the cell data. The
    ''' element names must match those ReadDocumentProperties looks for.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As XmlTextWriter, ByVal saveSettingsOnly As Boolean) As XmlTextWriter

        ' A missing writer is handed back unchanged rather than raising an error.
        If writer Is Nothing Then
            Return writer
        End If

        'System settings
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")

        writer = Alphabet.WriteProperties(writer)
        writer = Clues.WriteProperties(writer)
        writer = WordBank.WriteProperties(writer)
        writer = AnswerLines.WriteProperties(writer)
        writer = Hints.WriteProperties(writer)

        'Store wordlist selection

        If saveSettingsOnly = True Then
            Return writer
        End If

        writer = Display.FilterLevels.WriteProperties(writer)
        writer = Display.FilterClassifications.WriteProperties(writer)

        writer = ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
        writer = WordBankList.WriteProperties(writer, "WordBankList")
        writer = ActivityDataTable.WriteProperties(writer, "ActivityData")

        Return writer
    End Function

#Region "Drawing, thumbnail and help methods"
    ''' <summary>
    ''' The clues and the word bank are drawn first and receive the page number. Pages that carry no
    ''' activity table, such as overflow pages used only by the clues or word bank, return before
    ''' the table is drawn. The alphabet strip is drawn only on the first page.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)
        Dim myTable As Table

        'Draw clues 
        m_MyClues.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        'Draw word bank 
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

        'Draw table
        'leftOffset, topOffset relate to the page top or page left

        If pageNumber > m_ActivityPageTables.Count - 1 Then
            Exit Sub
        End If

        myTable = m_ActivityPageTables(pageNumber)
        myTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

        'Draw alphabet table
        If pageNumber = 0 And Alphabet.Visible Then
            m_AlphabetTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        End If

    End Sub

    ''' <summary>
    ''' Follows the same page rules as Draw, but renders to the PDF graphics object without zoom or
    ''' offsets.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)
        Dim WorkArea As Table

        'Draw clues 
        m_MyClues.DrawPdf(pageNumber, graphics)
        'Draw word bank 
        m_MyWordBank.DrawPdf(pageNumber, graphics)

        'Draw table
        'leftOffset, topOffset relate to the page top or page left

        If pageNumber > m_ActivityPageTables.Count - 1 Then
            Exit Sub
        End If

        WorkArea = m_ActivityPageTables(pageNumber)
        WorkArea.DrawPdf(graphics, drawKey)

        'Draw alphabet table
        If pageNumber = 0 And Alphabet.Visible Then
            m_AlphabetTable.DrawPdf(graphics, drawKey)
        End If

    End Sub

#End Region 'Drawing and thumbnail methods

#Region " IDisposable "
    Private disposedValue As Boolean
    ''' <summary>
    ''' Releases the font, the layout tables, the builders and four of the sub-property objects
    ''' once. The flag makes later calls do nothing. The base class is disposed only when disposing
    ''' is True.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Dispose other state (managed objects).
                With Me
                    ' free other state (managed objects).
                    If Not (_textFont Is Nothing) Then
                        _textFont.Dispose()
                    End If
                    If Not m_ActivityPageTables Is Nothing Then
                        m_ActivityPageTables.Dispose()
                    End If
                    If Not m_MyWordBank Is Nothing Then
                        m_MyWordBank.Dispose()
                    End If
                    If Not m_MyClues Is Nothing Then
                        m_MyClues.Dispose()
                    End If
                    If Not m_AlphabetTable Is Nothing Then
                        m_AlphabetTable.Dispose()
                    End If
                    If Not _clues Is Nothing Then
                        _clues.Dispose()
                    End If
                    If Not _wordBank Is Nothing Then
                        _wordBank.Dispose()
                    End If
                    If Not _alphabet Is Nothing Then
                        _alphabet.Dispose()
                    End If
                    If Not _answerLines Is Nothing Then
                        _answerLines.Dispose()
                    End If
                    MyBase.Dispose(disposing)
                End With
            End If
        End If
        ' Set on every call, so even a finalizer-style call with disposing False blocks later
        ' disposal.
        Me.disposedValue = True
    End Sub
#End Region

#Region "Test Code"
    ''' <summary>
    ''' Runs the inherited property test against this instance.
    ''' </summary>
    Public Overrides Sub RunTests()

        Me.TestProperties(Me)

    End Sub
#End Region

End Class
