' Builds a lined vocabulary worksheet: each word in the working list becomes a table cell holding
' a number label, a word label and a set number of answer lines. Those cells are laid out in one
' or two columns over as many pages as needed, and optional clues and word bank sections follow.
' Every generation entry point feeds one pipeline: create cells, add lines, fill text, size cells,
' then position them. The last step also builds the clues and word bank. ActivityDataTable holds
' the flat list of cells and m_ActivityPageTables holds one table per page; Draw and DrawPdf read
' the latter by page index.
Imports System.Xml
Imports dbAutoTrack.PDFWriter.Graphics
Imports VisualHint.SmartPropertyGrid
Imports System.ComponentModel
Imports System.Drawing.Design
Imports ZallaLor.VocabularyWF4.PropertyEditors

Public Class LinedActivity
    Inherits WordlistActivity

#Region "Variables"

    ''' <summary>
    ''' One Table per page, cleared and rebuilt by ActivityLayout; the list index is the page number
    ''' that Draw and DrawPdf look up, and its columns hold the same Cell objects as
    ''' ActivityDataTable.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection

    ''' <summary>
    ''' Drawable clues section, built by AddClues after the activity tables are placed; its Visible
    ''' flag is copied from the Clues settings object on each layout.
    ''' </summary>
    Private m_MyClues As New Clues
    ''' <summary>
    ''' Drawable word bank section, built by AddWordBank below the clues or the activity; it is kept
    ''' separate from the WordBank settings property.
    ''' </summary>
    Private m_MyWordBank As New WordBank1    'this is are reference to the new WordBank object; name collision with wordlist object

    ''' <summary>
    ''' Shared by every instance and incremented once per constructor call, never decremented here;
    ''' Initiate appends it to the title, so the third activity constructed in a session is titled
    ''' "Lined 3".
    ''' </summary>
    Private Shared m_ActivityCount As Integer

#End Region

#Region "Properties"

    ''' <summary>
    ''' Handed to the base class through AcquireMaximumWords; the 5 to 100 range is enforced by the
    ''' grid validator, not by the setter, so code that assigns it directly (such as the legacy
    ''' loader) can store any integer.
    ''' </summary>
    Private _maximumWords As Integer = 25
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100)> _
    Public Property MaximumWords() As Integer
        Get
            Return _maximumWords
        End Get
        Set(ByVal value As Integer)
            _maximumWords = value
        End Set
    End Property

    ''' <summary>
    ''' Reported to the base class through IsRandomized; the setting does not change the order of
    ''' the cells built here.
    ''' </summary>
    Private _randomized As Boolean = True
    <Browsable(True), PropertyValueDisplayedAs("", "")> _
    Public Property Randomized() As Boolean
        Get
            Return _randomized
        End Get
        Set(ByVal value As Boolean)
            _randomized = value
        End Set
    End Property

    ''' <summary>
    ''' When False, GenerateActivityData writes empty word text, so the cells keep their numbers and
    ''' lines but show no word.
    ''' </summary>
    Private _showWords As Boolean = True
    <Browsable(True), PropertyValueDisplayedAs("", "")> _
    Public Property ShowWords() As Boolean
        Get
            Return _showWords
        End Get
        Set(ByVal value As Boolean)
            _showWords = value
        End Set
    End Property

    ''' <summary>
    ''' Controls both the "1." style number text in GenerateActivityData and, in ActivityLayout,
    ''' whether the width of "99." is reserved at the left of each cell.
    ''' </summary>
    Private _showNumbers As Boolean = True
    <Browsable(True), PropertyValueDisplayedAs("", "")> _
    Public Property ShowNumbers() As Boolean
        Get
            Return _showNumbers
        End Get
        Set(ByVal value As Boolean)
            _showNumbers = value
        End Set
    End Property

    ''' <summary>
    ''' Applied only to the ActiveWordlist copies made in GenerateActivityData, so WorkingWordlist
    ''' keeps the original spelling.
    ''' </summary>
    Private _removePunctuation As Boolean
    <Browsable(True), PropertyValueDisplayedAs("", "")> _
    Public Property RemovePunctuation() As Boolean
        Get
            Return _removePunctuation
        End Get
        Set(ByVal value As Boolean)
            _removePunctuation = value
        End Set
    End Property

    Private _textFont As Font
    <Browsable(True), PropertyLook("Name", GetType(PropertyFontNameLook))> _
    <PropertyFeel("Name", "editlist")> _
    <PropertyFeel("Bold", "list")> _
    <PropertyFeel("Italic", "list")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Underline", "list")> _
    <PropertyValueDisplayedAs("Bold", "Yes", "No")> _
    <PropertyValueDisplayedAs("Italic", "Yes", "No")> _
    <PropertyValueDisplayedAs("Underline", "Yes", "No")> _
    <PropertyFeel("Size", "editupdown")> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' A Nothing value or a size of 145 or more is ignored, and the previous font stays in
            ' place; this matches the 144 point limit given in the grid description.
            If Not value Is Nothing Then
                If value.Size < 145 Then
                    _textFont = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Used for both the number and the word label of every cell.
    ''' </summary>
    Private _textColor As Color = Color.Black
    <Browsable(True), ForceEditor()> _
    <Editor(GetType(EditorColor), GetType(UITypeEditor))> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' Applied in ApplyActivityTableFormatting to each label's OriginalTextCase, so switching case
    ''' never loses the word's original spelling.
    ''' </summary>
    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    <Browsable(True), PropertyValueDisplayedAs("Lowercase", "Uppercase", "Original Case")> _
    Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal value As TextCaseExtendedEnumeration)
            _textCase = value
        End Set
    End Property

    ''' <summary>
    ''' Turned into a column count in ActivityLayout; the layout treats a count of 2 as the only
    ''' case that fills a second column on the same page.
    ''' </summary>
    Private _columns As ColumnsEnumeration = ColumnsEnumeration.Columns2
    <Browsable(True), PropertyValueDisplayedAs("1 Column", "2 Columns")> _
    Public Property Columns() As ColumnsEnumeration
        Get
            Return _columns
        End Get
        Set(ByVal value As ColumnsEnumeration)
            _columns = value
        End Set
    End Property

    ''' <summary>
    ''' Added to the measured single-line text height to give the distance between answer lines, and
    ''' so the cell height; for example 15 plus a text height of 20 gives 35 per line.
    ''' </summary>
    Private _verticalSpacing As Integer = 15
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Integer)
            _verticalSpacing = value
        End Set
    End Property

    ''' <summary>
    ''' Left puts the word after the number, with the first line following the word; any other value
    ''' puts the word at the right end, with the first line stopping before it.
    ''' </summary>
    Private _wordAlign As AlignmentEnumeration = AlignmentEnumeration.Left
    <Browsable(True), PropertyValueDisplayedAs("Left", "Right")> _
    Public Property WordAlign() As AlignmentEnumeration
        Get
            Return _wordAlign
        End Get
        Set(ByVal value As AlignmentEnumeration)
            _wordAlign = value
        End Set
    End Property

    ''' <summary>
    ''' Clues settings object: it contributes its own grid entries and XML section, and is disposed
    ''' with this activity.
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
    ''' Word bank settings object; its Visible, font, border and column values are passed to
    ''' m_MyWordBank.Build in AddWordBank.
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
    ''' Answer line settings: NumberOfLines decides how many lines each cell gets and how tall the
    ''' cell is; width, color and style are copied onto every line.
    ''' </summary>
    Private _answerLines As New AnswerLinePropertiesB
    Public Property AnswerLines() As AnswerLinePropertiesB
        Get
            Return _answerLines
        End Get
        Set(ByVal value As AnswerLinePropertiesB)
            _answerLines = value
        End Set
    End Property


#End Region

#Region "PropertyGrid"

    ''' <summary>
    ''' Adds the Activity category of editable settings to the grid, then the categories of the
    ''' clues, word bank and answer line objects. Each entry binds to a property of this object by
    ''' its name string, so renaming a property breaks its grid row. The Generate tag marks the
    ''' settings that affect word selection, and Refresh1 marks the ones that only change
    ''' appearance.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)

        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim catRoot As PropertyEnumerator = Nothing
        Dim prop As PropertyEnumerator = Nothing

        ' The grid returned by GetInitialProperties is the one every later entry is appended to.
        propGrid = GetInitialProperties(propGrid)

        'Activity Properties

        catRoot = propGrid.AppendRootCategory(1, "Activity")

        prop = propGrid.AppendProperty(catRoot, 4, "Maximum Words", Me, "MaximumWords", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prop.Property.Tag = PropertyTagEnumeration.Generate
        prop.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."

        prop = propGrid.AppendProperty(catRoot, 2, "Randomized", Me, "Randomized", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prop.Property.Value.Look = New PropertyCheckboxLook
        prop.Property.Tag = PropertyTagEnumeration.Generate
        prop.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."

        prop = propGrid.AppendProperty(catRoot, 2, "Show Words", Me, "ShowWords", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prop.Property.Value.Look = New PropertyCheckboxLook
        prop.Property.Tag = PropertyTagEnumeration.Generate
        prop.Property.Comment = "Determines whether the words are visible."

        prop = propGrid.AppendProperty(catRoot, 2, "Show Numbers", Me, "ShowNumbers", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prop.Property.Value.Look = New PropertyCheckboxLook
        prop.Property.Tag = PropertyTagEnumeration.Generate
        prop.Property.Comment = "Determines whether items are numbered."

        prop = propGrid.AppendProperty(catRoot, 2, "Remove Punctuation", Me, "RemovePunctuation", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prop.Property.Value.Look = New PropertyCheckboxLook
        prop.Property.Tag = PropertyTagEnumeration.Generate
        prop.Property.Comment = "Determines whether any punctuation in the words is removed."


        'Text Category attributes

        prop = propGrid.AppendProperty _
            (catRoot, 1, "Font", Me, "TextFont", "", _
            New PropertyHideAttribute("GdiCharSet"), _
            New PropertyHideAttribute("GdiVerticalFont"), _
            New PropertyHideAttribute("Strikeout"), _
            New PropertyHideAttribute("Unit"))
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        prop = propGrid.AppendProperty(catRoot, 1, "Color", Me, "TextColor", "")
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        prop = propGrid.AppendProperty(catRoot, 1, "Case", Me, "TextCase", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("list")
        prop.Property.Comment = "Specifies the case the activity text is displayed in."
        prop.Property.Tag = PropertyTagEnumeration.Refresh1

        prop = propGrid.AppendProperty(catRoot, 3, "Columns", Me, "Columns", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        prop.Property.Value.Look = New PropertyRadioButtonLook
        ' Gives the radio button row one line for each displayed option, so both choices show
        ' without scrolling; two options double the row height.
        prop.Property.HeightMultiplier = prop.Property.Value.GetDisplayedValues.Length
        prop.Property.Comment = "Specifies the number of columns."
        prop.Property.Tag = PropertyTagEnumeration.Refresh1

        prop = propGrid.AppendProperty(catRoot, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

        prop = propGrid.AppendProperty(catRoot, 3, "Word Alignment", Me, "WordAlign", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        prop.Property.Value.Look = New PropertyRadioButtonLook
        prop.Property.HeightMultiplier = prop.Property.Value.GetDisplayedValues.Length
        prop.Property.Comment = "Specifies the whether the word is positioned to the left or the right."
        prop.Property.Tag = PropertyTagEnumeration.Refresh1

        ' Bound by name to the inherited BottomPadding, which ActivityLayout adds below the last
        ' page's activity table.
        prop = propGrid.AppendProperty(catRoot, 5, "Bottom Padding", Me, "BottomPadding", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."

        ' These three calls append their categories after the Activity category, so their order
        ' here is the order shown in the grid.
        Clues.GetProperties(propGrid)
        WordBank.GetProperties(propGrid)
        AnswerLines.GetProperties(propGrid)


    End Sub

#End Region

#Region "Constructor"

    Public Sub New()

        ' Goes through the TextFont setter, so a default of Nothing or 145 points or more would
        ' leave the font unset.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)

        ' Counts constructions, not initiations, so the number an activity later receives in
        ' Initiate is the total constructed by then, not its own creation order.
        m_ActivityCount += 1
        ActivityName = "Lined"
        TitleText = "Word Challenge"
        InstructionsText = "For each word listed, write your own definition. You may use your text book to look up any unfamiliar word, but you must write a definition in your own words."

    End Sub

    ''' <summary>
    ''' The title is set after MyBase.Initiate, so this value replaces any title the base call
    ''' assigns.
    ''' </summary>
    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    ''' <summary>
    ''' Same numbering as the parameterless overload, applied after the wizard options are processed
    ''' by the base class.
    ''' </summary>
    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

#End Region

#Region "Generation"

    Public Overrides Sub SelectDataFile(ByVal name As String)
        Me.Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' Produces only an empty first page and the grid; no cells are built until Regenerate runs.
    ''' The Finally block restores the cursor even if drawing throws.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        Try
            Cursor.Current = Cursors.WaitCursor

            AddNewPage()
            Display.LoadPropertyGrid(Me)

            Me.Zoom = MySettings.AppSettings.Zoom
            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds a saved activity. Legacy files carry no cell data, so their cells are rebuilt from
    ''' the word list before layout. For other files, ActivityDataTable was restored by
    ''' ReadDocumentProperties and only lines, formatting and positions are recomputed.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()

        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            Me.Zoom = MySettings.AppSettings.Zoom

            Display.LoadPropertyGrid(Me)
            AddNewPage()

            If WorkingWordlist.Count > 0 Then

                If OpenedFromLegacyFile Then
                    BuildActivityDataTable()                    'build table cells based on number of words
                    LoadActivityData()
                    FillWordBankList(WorkingWordlist, WordBank.WordOrder)
                End If

                ' AddLines clears each cell's lines first, so the line count always follows the
                ' current AnswerLines.NumberOfLines, whatever was stored in the file.
                AddLines()                                      'adds the appropriate number of lines per cell
                ApplyActivityTableFormatting()                  'formats the table and the table cells

                ActivityLayout()

            End If

            DrawPage()

        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Full rebuild from the current word selection. The order matters: cells must exist before
    ''' AddLines and GenerateActivityData walk them. Text must be filled before formatting, which
    ''' derives and measures it. WordBankList must be filled before ActivityLayout builds the word
    ''' bank from it.
    ''' </summary>
    Public Overrides Sub Regenerate()

        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            ' Clearing the pages first means ActivityLayout starts from one fresh page and adds
            ' only the pages this word count needs.
            Pages.Clear()
            AddNewPage()

            UpdateWordlistSelectionChanges()
            LoadWorkingWordlist()

            ' Generate Activity Data
            If WorkingWordlist.Count > 0 Then

                BuildActivityDataTable()                    'build table cells based on number of words

                AddLines()                                  'adds the appropriate number of lines per cell
                GenerateActivityData()                      'loads text data in cells
                ApplyActivityTableFormatting()              'formats the table and the table cells

                FillWordBankList(WorkingWordlist, WordBank.WordOrder)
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
    ''' Re-lays out the existing cells without changing their text. Level 2 also refills the word
    ''' bank list from the working words; any other level reuses the list as it is.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)

        Try
            Cursor.Current = Cursors.WaitCursor

            SetupDocument()

            If WorkingWordlist.Count > 0 Then

                AddLines()                                  'adds the appropriate number of lines per cell
                ApplyActivityTableFormatting()

                If level = 2 Then
                    FillWordBankList(WorkingWordlist, WordBank.WordOrder)
                End If

                ActivityLayout()

            End If

            DrawPage()
            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True

        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Public Overrides Function AcquireMaximumWords() As Integer
        Return MaximumWords
    End Function

    Public Overrides Function IsRandomized() As Boolean
        Return Randomized
    End Function

    ''' <summary>
    ''' Each section keeps its own point size and takes only the family name and style of newFont.
    ''' For example, a 12 point activity font and a 10 point clue font both switch family and keep
    ''' their sizes. Refresh(1) then re-lays out without refilling the word bank.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)
        MyBase.ApplyFontChange(newFont)
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
        Clues.TextFont = New Font(newFont.Name, Clues.TextFont.Size, newFont.Style)
        WordBank.TextFont = New Font(newFont.Name, WordBank.TextFont.Size, newFont.Style)
        Refresh(1)
    End Sub

    ''' <summary>
    ''' Creates one empty cell per working word, each with labels keyed "number" and "question" that
    ''' the later steps look up by those keys; an empty working list leaves the table with no cells.
    ''' </summary>
    Private Sub BuildActivityDataTable()

        Dim newCell As Cell
        Dim label As XLabel

        ActivityDataTable.Cells.Clear()

        Dim numberOfCells As Integer
        numberOfCells = WorkingWordlist.Count       'ActiveWordlist MUST be filled when the drawing is started

        For i As Integer = 0 To numberOfCells - 1

            newCell = New Cell
            label = New XLabel("number")
            newCell.Labels.Add(label)

            label = New XLabel("question")
            newCell.Labels.Add(label)

            ActivityDataTable.Cells.Add(newCell)

        Next i


    End Sub

    ''' <summary>
    ''' Line indexes run from 0 to NumberOfLines - 1. Index 0 is the line that shares its row with
    ''' the word in ActivityLayout. With zero lines, a cell gets no lines and
    ''' ApplyActivityTableFormatting gives it a height of 0.
    ''' </summary>
    Private Sub AddLines()

        Dim myLine As XLine
        For Each activityCell As Cell In ActivityDataTable.Cells

            'Make the number of lines equal to AnswerLine.NumberOfLines
            activityCell.Lines.Clear()
            For li As Integer = 0 To AnswerLines.NumberOfLines - 1
                myLine = New XLine
                myLine.Index = li
                activityCell.Lines.Add(myLine)
            Next

        Next

    End Sub

    ''' <summary>
    ''' Sets every cell's height to NumberOfLines × (VerticalSpacing + text height). For example, 3
    ''' lines with spacing 15 and a text height of 20 give 3 × 35 = 105. It also applies font, color
    ''' and case to both labels, copies the line style to every line, and sums the heights into the
    ''' table height.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()        'attributes common to both fill and draw

        ActivityDataTable.Width = Me.Pages(0).WorkArea.Width
        ActivityDataTable.Left = Me.Pages(0).WorkArea.Left

        Dim totalHeight As Integer
        Dim heightOfOneLine As Integer

        Dim lineSpacing As Integer
        ' The same sample string is measured in ActivityLayout to space the lines, so the two must
        ' stay the same or line positions drift from the cell heights.
        Dim heightTestString As String = "SomeText"
        Dim textHeight As Integer = StringUtilities.GetSingleLineStringHeight(heightTestString, TextFont)

        lineSpacing = VerticalSpacing + textHeight          'textHeight = 1 line
        heightOfOneLine = AnswerLines.NumberOfLines * lineSpacing

        For Each activityCell As Cell In ActivityDataTable.Cells
            ' formats are applied to cells depending on the cell type
            activityCell.Height = heightOfOneLine

            Dim numberLabel As XLabel = activityCell.Labels("number")
            numberLabel.DrawInRectangle = False
            numberLabel.FontColor = TextColor
            numberLabel.Font = TextFont
            numberLabel.Height = textHeight        'Label is 1 row

            Dim label As XLabel = activityCell.Labels("question")
            ' Text is always derived from OriginalTextCase, so repeated refreshes with different
            ' case settings never compound.
            label.Text = StringUtilities.ApplyTextCase(label.OriginalTextCase, TextCase)
            label.DrawInRectangle = False
            label.FontColor = TextColor
            label.Font = TextFont
            ' Measured after the case is applied, since uppercase text is wider; ActivityLayout
            ' uses this width to start or stop the first answer line beside the word.
            label.Width = StringUtilities.GetStringWidth(label.Text, label.Font)
            label.Height = textHeight        'Label is 1 row

            For Each line As XLine In activityCell.Lines
                line.LineWidth = AnswerLines.LineWidth
                line.Color = AnswerLines.LineColor
                line.Style = AnswerLines.Style
            Next

            totalHeight += activityCell.Height

        Next activityCell

        ActivityDataTable.Height = totalHeight

    End Sub

    Private Sub ActivityLayout()
        'The only reason to do all of this stuff is so that it will be the same number on every page.  If it's random,
        ' then there is no need to do all of this tedium.

        m_ActivityPageTables.Clear()
        ' Layout runs in passes. The first walks one column's worth of cells to decide how many
        ' page tables are needed. The second gives each table its columns. The third places every
        ' cell, moving to a new column or page when the remaining height runs out. Later passes
        ' set table heights and horizontal positions.
        Dim pageNumber As Integer = 0
        Dim numOfCellsProcessed As Integer

        Dim pageTable As New Table      'setup first page table
        ' The first table uses the first page's work area, while tables for added pages take the
        ' bounds of the page returned by AddNewPage.
        pageTable.Height = Me.Pages(0).WorkArea.Height
        pageTable.Width = Me.Pages(0).WorkArea.Width
        pageTable.Left = Me.Pages(0).WorkArea.Left
        pageTable.Top = Me.Pages(0).WorkArea.Top

        m_ActivityPageTables.Add(pageTable)

        Dim columnCount As Integer = Enumerations.GetColumnsFromEnumeration(Me.Columns)

        Dim numberOfCellsPerPage As Integer
        Dim cellsPerColumn As Integer
        Dim totalCells As Integer = ActivityDataTable.Cells.Count      'pages is calculated based on two columns per page

        Dim heightLeft As Single
        Dim currentColumnHeight As Single

        ' Only the first cellsPerColumn cells are walked here, because each column on a page
        ' shares the same height budget; a new table is added each time the next cell is taller
        ' than the height left.
        cellsPerColumn = Utilities.EvenDistribution(totalCells, columnCount)
        heightLeft = m_ActivityPageTables(0).Height    'key track of the height left in the column - start with full height

        For i As Integer = 0 To cellsPerColumn - 1             'add a page for each cell that pushes past the available page height
            If heightLeft < ActivityDataTable.Cells(i).Height Then              ' Cell won't fit on page, add a new page
                Dim page = AddNewPage()

                pageTable = New Table               'setup next page table
                pageTable.Height = page.Height
                pageTable.Width = page.Width
                pageTable.Left = page.Left
                pageTable.Top = page.Top

                m_ActivityPageTables.Add(pageTable)
                heightLeft = pageTable.Height    'all columns are the same height  - start with full height
            End If
            heightLeft -= ActivityDataTable.Cells(i).Height          'take cell height from column height
        Next i

        Dim currentCell As Integer
        Dim currentColumnNum As Integer
        Dim vertSpacing As Integer

        ' Each column gets an equal share of the table width. Every column after the first starts
        ' one column width from the table's left edge, which places the second of two columns in
        ' the right half.
        For Each pageTable In m_ActivityPageTables
            For i As Integer = 0 To columnCount - 1                    'Add columns and width
                Dim c = New Column
                c.Top = pageTable.Top
                c.Width = pageTable.Width / columnCount
                If i = 0 Then
                    c.Left = pageTable.Left
                Else
                    c.Left = pageTable.Left + c.Width
                End If
                pageTable.Columns.Add(c)
            Next
        Next


        numberOfCellsPerPage = Utilities.EvenDistribution(totalCells, columnCount)      'how many cells will the first page hold
        'Only the first page holds this many cells, subsequent pages should hold less

        'Assume first table
        pageNumber = 0
        currentColumnNum = 0
        pageTable = m_ActivityPageTables(pageNumber)
        ' currentColumnHeight holds the page coordinate where the next cell's top goes, and
        ' heightLeft the space still free in the current column; both reset together whenever the
        ' column or page changes.
        currentColumnHeight = pageTable.Top   'key track of how full a column is 
        heightLeft = pageTable.Height    'key track of the height left in the column - start with full height

        Dim textHeight = StringUtilities.GetSingleLineStringHeight("SomeText", TextFont)
        vertSpacing = VerticalSpacing + textHeight


        For Each c As Cell In ActivityDataTable.Cells

            ' In a two-column layout, an overfull left column moves on to the right column of the
            ' same page. Otherwise the next table made in the first pass is used. There,
            ' cellsPerColumn is recomputed from the cells still unplaced, so the last page splits
            ' them evenly across its columns.
            If heightLeft < c.Height Then       ' Cell won't fit on page, add a new page or go to next column
                If currentColumnNum = 0 And columnCount = 2 Then
                    'before we planned for a new page, now we have to verify that a 2nd column is not available
                    currentColumnNum = 1
                    currentColumnHeight = pageTable.Top   'key track of how full a column is 
                    heightLeft = pageTable.Height    'key track of the height left in the column - start with full height
                Else
                    pageNumber += 1
                    pageTable = m_ActivityPageTables(pageNumber)
                    currentColumnHeight = pageTable.Top   'key track of how full a column is 
                    heightLeft = pageTable.Height    'key track of the height left in the column - start with full height
                    currentColumnNum = 0
                    cellsPerColumn = totalCells - numOfCellsProcessed
                    cellsPerColumn = Utilities.EvenDistribution(cellsPerColumn, columnCount)
                    currentCell = 0

                End If
            End If

            Dim col As Column = pageTable.Columns(currentColumnNum)         'apply cells to columns(left and right) on current page
            ' The summed heights of each column are used later to set the page table's
            ' ActualHeight.
            col.Height += c.Height                                            'this totals all of the cell heights per column; a sort of virtual page level to help determine when a new page is needed
            c.Top = currentColumnHeight                                       'set the top of the cell = height of the column
            c.Labels("number").Top = currentColumnHeight                      'set the top of the cell = height of the column
            c.Labels("question").Top = currentColumnHeight                    'set the top of the cell = height of the column

            'Set the y1 & y2 of each line
            Dim lineOffset As Integer
            'line offest is both for checking the font height, and hopefully positioning all questions in a cell to the same baseline

            If c.Labels("question").Font.Height < 20 Then ' Hack city. This accounts for a char height the same as the specified text height
                lineOffset = CInt(c.Labels("question").Font.Height * 0.2)   'need more padding for heights smaller than 20.
            Else                                    'the border around text is PEN, not FONT[5%]
                lineOffset = CInt(c.Labels("question").Font.Height * 0.25)  'Only 4/5 of the height is font height.  Need room at bottom for descenders
            End If

            ' The first line is drawn at the label's bottom minus the offset, and each later line
            ' one vertSpacing lower. With a top of 100, a label height of 20, an offset of 5 and
            ' spacing of 35, lines fall at 115, 150 and 185.
            Dim idx As Single = c.Top + c.Labels("question").Height
            For Each line As XLine In c.Lines
                line.Y1 = idx - lineOffset  'need room for descenders and pseudo-decenders:)
                line.Y2 = idx - lineOffset  'need room for descenders and pseudo-decenders:)
                idx += vertSpacing
            Next line

            col.Cells.Add(c)
            currentColumnHeight = c.Top + c.Height
            heightLeft -= c.Height
            numOfCellsProcessed += 1

            ' Balances two columns by count as well as height: after cellsPerColumn cells on the
            ' current page, placement switches to the right column even if the left one still has
            ' room. The switch only happens from column 0.
            If columnCount = 2 Then
                currentCell += 1
                If currentCell = cellsPerColumn Then
                    If currentColumnNum = 0 Then
                        ' left column of cell
                        currentColumnNum = 1
                        currentColumnHeight = pageTable.Top   'key track of how full a column is 
                        heightLeft = pageTable.Height    'key track of the height left in the column - start with full height
                    End If
                End If
            End If

        Next c

        'Set last page to correct height
        For Each pageTable In m_ActivityPageTables      'should be only 2 pages for 2 columns when 26 or more words
            ' A table's ActualHeight becomes its tallest column; a table with no placed cells ends
            ' with 0.
            Dim columnHeight As Single = 0      'assume no columns, rest every page
            For Each col As Column In pageTable.Columns
                If col.Height > columnHeight Then      'find the tallest column
                    columnHeight = col.Height
                End If
            Next
            pageTable.ActualHeight = columnHeight
        Next

        Dim labelWidth As Integer
        ' Numbers are right-aligned within a slot the width of "99.". For example, with a slot of
        ' 30 and "7." measuring 15, the number starts 15 units into the cell. When numbers are
        ' hidden, the slot is 0.
        If ShowNumbers Then
            'only need to take into account 2 digits, b/c 10 sentences is biggest activity.  
            'If a 3 digit number is used, I will code later:)
            labelWidth = StringUtilities.GetStringWidth("99.", TextFont)   'one extra for decimal (.)
        Else
            labelWidth = 0    'remove label width, remember width = 0 means default width
        End If

        For Each pageTable In m_ActivityPageTables          'this process is repeated for each table (1 per page)
            For Each pageColumn As Column In pageTable.Columns      'this process is repeated for each column (1 or 2)
                For Each columnCell As Cell In pageColumn.Cells           'this process takes place for each cell in the activity
                    'a cell and all of its lines are generically set
                    If pageTable.Columns.Count = 1 Then      'there is only one column, so it should be full width
                        columnCell.Width = pageColumn.Width
                    Else
                        columnCell.Width = pageColumn.Width - 10      'shrink width do to single column
                    End If
                    If pageColumn.Index = 0 Then        'set to left side of column
                        columnCell.Left = pageColumn.Left
                    Else
                        columnCell.Left = pageColumn.Left + 10    'move to right a little bit
                    End If

                    'set label number left (cell coordinates)
                    columnCell.Labels("number").Width = StringUtilities.GetStringWidth(columnCell.Labels("number").Text, columnCell.Labels("number").Font)
                    columnCell.Labels("number").Left = columnCell.Left + labelWidth - columnCell.Labels("number").Width   ' needed for drawn lines

                    If WordAlign = AlignmentEnumeration.Left Then
                        ' Set label question left (cell coodinates)
                        columnCell.Labels("question").Left = columnCell.Labels("number").Left + columnCell.Labels("number").Width + 3
                        ' The .Width property don't get set because the label is measured by the object


                        ' the last line starts after the word (col.Left + 3 for space, question.Left + label.Width + 3 for word space )
                        'the other lines are the same length, starting where the first line starts and continues to the end
                        For Each line As XLine In columnCell.Lines
                            If line.Index = 0 Then
                                line.X1 = columnCell.Labels("question").Left + columnCell.Labels("question").Width + 2
                            Else
                                line.X1 = columnCell.Labels("question").Left
                            End If
                            line.X2 = columnCell.Left + columnCell.Width
                        Next
                    Else
                        For Each line As XLine In columnCell.Lines
                            line.X1 = columnCell.Labels("number").Left + columnCell.Labels("number").Width + 3
                            If line.Index = 0 Then
                                line.X2 = columnCell.Left + columnCell.Width - columnCell.Labels("question").Width - 3
                            Else
                                line.X2 = columnCell.Left + columnCell.Width
                            End If
                        Next

                        columnCell.Labels("question").Left = columnCell.Left + columnCell.Width - columnCell.Labels("question").Width + 5
                    End If
                Next
            Next
        Next

        Dim t2 = m_ActivityPageTables(m_ActivityPageTables.Count - 1)
        ' The padding goes on the last page's table because the clues and word bank are placed
        ' below that table's ActualHeight.
        t2.ActualHeight += BottomPadding

        ' Clues are built before the word bank because AddWordBank reads the last clue table to
        ' find its own top.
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

    End Sub

    Private Sub AddClues()
        ' Uses the last page's index both for the page and for m_ActivityPageTables, so it expects
        ' one activity table per page at this point. The clues start just below that table's
        ' ActualHeight and get the rest of the work area.
        Dim currentPage = Me.Pages.Count - 1
        Dim top, width, height As Single
        Dim bounds = Me.Pages(currentPage).WorkArea

        Dim left = bounds.Left
        width = bounds.Width
        top = bounds.Top + m_ActivityPageTables(currentPage).ActualHeight
        height = bounds.Height - m_ActivityPageTables(currentPage).ActualHeight

        ' AddNewPage is passed as a callback so Build can continue the clues onto new pages when
        ' they do not fit.
        Dim addPageCallback As Activity.AddNewPageDelegate
        addPageCallback = AddressOf Me.AddNewPage
        'add clues to page
        m_MyClues.Build(ActiveWordlist, True, Clues.TextFont, Clues.TextColor, width, left, top, height, currentPage, addPageCallback)
        Dim t As Table = m_MyClues.Tables(m_MyClues.Tables.Count - 1)
        ' The clue padding is added to the last clue table, which may sit on a page after the
        ' activity's last page.
        t.ActualHeight += Clues.BottomPadding
    End Sub

    ''' <summary>
    ''' Places the word bank after everything already on the last page, then lets Build add pages
    ''' through the callback as needed.
    ''' </summary>
    Private Sub AddWordBank()

        Dim top, width, height As Single
        Dim currentPage = Me.Pages.Count - 1
        Dim bounds = Me.Pages(currentPage).WorkArea

        Dim left = bounds.Left
        width = bounds.Width

        Dim height2 As Single
        ' When clues are shown, the word bank starts below the last clue table. The activity
        ' height counts against the remaining space only if the clues added no pages; otherwise
        ' the clue table is on a later page by itself. For example, a work area of 900 with an
        ' activity of 500 and clues of 200 leaves 200.
        If m_MyClues.Visible Then
            'The last clue table hasn't yet been added to the "page":(
            If m_ActivityPageTables.Count = Pages.Count Then
                height2 = m_ActivityPageTables(m_ActivityPageTables.Count - 1).ActualHeight
            End If
            height2 += m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight
            top = m_MyClues.Tables(m_MyClues.Tables.Count - 1).Top + m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight
        Else
            ' Without clues, the word bank starts right below the last activity table, after that
            ' table's bottom padding.
            height2 = m_ActivityPageTables(m_ActivityPageTables.Count - 1).ActualHeight
            top = m_ActivityPageTables(m_ActivityPageTables.Count - 1).Top + height2
        End If

        height = bounds.Height - height2

        Dim addPageCallback As Activity.AddNewPageDelegate
        addPageCallback = AddressOf Me.AddNewPage

        'add wordbank to page
        m_MyWordBank.Build(left, width, top, height, currentPage, WordBankList, WordBank.Border.Color, _
                                    WordBank.Border.LineWidth, WordBank.Border.Visible, WordBank.TextFont, _
                                    WordBank.Columns, WordBank.TextColor, WordBank.Numbered, WordBank.TextCase, addPageCallback)

    End Sub

    ''' <summary>
    ''' Fills ActiveWordlist with new WordItems copied from WorkingWordlist, so edits here leave
    ''' WorkingWordlist's items unchanged. It then writes the number and word text into the cells,
    ''' which BuildActivityDataTable created one per working word.
    ''' </summary>
    Public Sub GenerateActivityData()

        ActiveWordlist.Clear()

        For i As Integer = 0 To WorkingWordlist.Count - 1
            Dim newWord As New WordItem
            newWord.Word = WorkingWordlist(i).Word
            newWord.Clue = WorkingWordlist(i).Clue
            ActiveWordlist.Add(newWord)
        Next i

        ' Remove punctuation data if selected

        If RemovePunctuation Then
            ' Each occurrence of these characters is removed one at a time until none remain; for
            ' example "o'clock" becomes "oclock" and "ice cream" becomes "icecream".
            Dim punctuationList As Char() = {"-"c, "'"c, "."c, ","c, "’"c, " "c}

            Dim entryValue As String
            For i As Integer = 0 To ActiveWordlist.Count - 1
                entryValue = ActiveWordlist.Item(i).Word
                While entryValue.IndexOfAny(punctuationList) >= 0
                    entryValue = entryValue.Remove(entryValue.IndexOfAny(punctuationList), 1)
                End While

                ActiveWordlist.Item(i).Word = entryValue
            Next
        End If

        Dim wordNum As Integer = 0

        For Each activityCell As Cell In ActivityDataTable.Cells                                        'collect this information from a Dictionary
            '    if the number of cells is different than the number of entries in the wordlist, the cells will be illigeally added
            If ShowNumbers Then
                ' Numbers start at 1, so the fifth cell shows "5.".
                activityCell.Labels("number").Text = CStr(wordNum + 1) & "."
            Else
                activityCell.Labels("number").Text = String.Empty       'no number
            End If

            If ShowWords Then
                activityCell.Labels("question").Text = ActiveWordlist(wordNum).Word
                ' OriginalTextCase keeps the uncased word; ApplyActivityTableFormatting derives
                ' the displayed Text from it.
                activityCell.Labels("question").OriginalTextCase = ActiveWordlist(wordNum).Word
            Else
                activityCell.Labels("question").Text = String.Empty          'no word
                activityCell.Labels("question").OriginalTextCase = String.Empty ' no word 
            End If
            wordNum += 1

            ' Stops once every word is used, so any extra cells keep whatever text they already
            ' held.
            If wordNum = ActiveWordlist.Count Then
                Exit For                'the number of cells is more than the number of words; we are at the empty cells at the end
            End If
        Next

    End Sub

#End Region

#Region "ReadWrite"
    ''' <summary>
    ''' Reads an older XML format in two stages. First it collects Name/Type/Value triples at three
    ''' depths of nested elements under the first ActivitySettings element, then it maps each known
    ''' Name onto a property. Unknown names are skipped. Unless only settings are requested, it then
    ''' loads the word list, file path and active word list sections.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)
        LoadLegacyCommonActivitySettings(navigator)

        Dim itemCollection As New DataCollection
        Dim settingItem As DataItem = Nothing
        Dim nodes, childNodesA, childNodesB, childNodesC As XPath.XPathNodeIterator
        nodes = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)

        Dim isCommonName As String

        nodes.MoveNext()

        childNodesA = nodes.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)

        Do While childNodesA.MoveNext
            'Get name

            childNodesB = childNodesA.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)

            Do While childNodesB.MoveNext
                'Get name
                isCommonName = childNodesB.Current.Name

                ' A Name element starts a new item; Type and Value fill the item most recently
                ' started, and the item is stored when its Value is read, so a group must list
                ' Name before Value.
                If isCommonName = "Name" Then
                    settingItem = New DataItem
                    settingItem.ItemA = childNodesB.Current.Value
                ElseIf isCommonName = "Type" Then
                    settingItem.ItemB = childNodesB.Current.Value
                ElseIf isCommonName = "Value" Then
                    settingItem.ItemC = childNodesB.Current.Value
                    itemCollection.Add(settingItem)
                End If

                childNodesC = childNodesB.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)

                Dim isCustomName As String
                Do While childNodesC.MoveNext

                    isCustomName = childNodesC.Current.Name

                    If isCustomName = "Name" Then
                        settingItem = New DataItem()
                        settingItem.ItemA = childNodesC.Current.Value
                    ElseIf isCustomName = "Type" Then
                        settingItem.ItemB = childNodesC.Current.Value
                    ElseIf isCustomName = "Value" Then
                        settingItem.ItemC = childNodesC.Current.Value
                        itemCollection.Add(settingItem)
                    End If

                    Dim childNodesD = childNodesC.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)

                    Dim isTextName As String
                    Do While childNodesD.MoveNext

                        isTextName = childNodesD.Current.Name

                        If isTextName = "Name" Then
                            settingItem = New DataItem()
                            settingItem.ItemA = childNodesD.Current.Value
                        ElseIf isTextName = "Type" Then
                            settingItem.ItemB = childNodesD.Current.Value
                        ElseIf isTextName = "Value" Then
                            settingItem.ItemC = childNodesD.Current.Value
                            itemCollection.Add(settingItem)
                        End If

                    Loop


                Loop


            Loop


        Loop

        ' ready the data to be sent to the
        'for specific properties

        For Each settingItem In itemCollection

            Dim propName As String
            propName = settingItem.ItemA

            Select Case propName
                Case "ActivityTextColor"
                    ' Each value arrives as text: numbers go through CInt, which throws on
                    ' non-numeric text, and yes/no, color, font and enumeration strings go through
                    ' their own converters.
                    Me.TextColor = Utilities.GetColorFromString(settingItem.ItemC)
                Case "ActivityFont"
                    Me.TextFont = FontUtilities.GetFontFromString(settingItem.ItemC)
                Case "ActivityTextCase"
                    Me.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(settingItem.ItemC)
                Case "ActivityMaximumWords"
                    ' The MaximumWords setter has no range check, so the stored number is used as
                    ' is.
                    Me.MaximumWords = CInt(settingItem.ItemC)
                Case "Randomized"
                    Me.Randomized = Utilities.GetBooleanFromYesNo(settingItem.ItemC)
                Case "Columns"
                    Me.Columns = Enumerations.ColumnsStringToEnumeration(settingItem.ItemC)
                Case "LineSpacing"
                    Me.VerticalSpacing = CInt(settingItem.ItemC)
                Case "ShowWords"
                    Me.ShowWords = Utilities.GetBooleanFromYesNo(settingItem.ItemC)
                Case "ShowNumbers"
                    Me.ShowNumbers = Utilities.GetBooleanFromYesNo(settingItem.ItemC)
                Case "RemovePunctuation"
                    Me.RemovePunctuation = Utilities.GetBooleanFromYesNo(settingItem.ItemC)
                Case "AnswerLineColor"
                    Me.AnswerLines.LineColor = Utilities.GetColorFromString(settingItem.ItemC)
                Case "AnswerLineWidth"
                    Me.AnswerLines.LineWidth = CInt(settingItem.ItemC)
                Case "NumberOfLines"
                    Me.AnswerLines.NumberOfLines = CInt(settingItem.ItemC)
                Case "AnswerLineStyle"
                    Me.AnswerLines.Style = Enumerations.LineStyleStringToEnumeration(settingItem.ItemC)

                Case "CluesVisible"
                    Me.Clues.Visible = Utilities.GetBooleanFromYesNo(settingItem.ItemC)
                Case "CluesColor"
                    Me.Clues.TextColor = Utilities.GetColorFromString(settingItem.ItemC)
                Case "CluesFont"
                    Me.Clues.TextFont = FontUtilities.GetFontFromString(settingItem.ItemC)

                Case "WordBankFont"
                    Me.WordBank.TextFont = FontUtilities.GetFontFromString(settingItem.ItemC)
                Case "WordBankColor"
                    Me.WordBank.TextColor = Utilities.GetColorFromString(settingItem.ItemC)
                Case "WordBankVisible"
                    Me.WordBank.Visible = Utilities.GetBooleanFromYesNo(settingItem.ItemC)
                Case "WordBankNumbered"
                    Me.WordBank.Numbered = Utilities.GetBooleanFromYesNo(settingItem.ItemC)
                Case "WordBankTextCase"
                    Me.WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(settingItem.ItemC)
                Case "WordBankWordOrder"
                    Me.WordBank.WordOrder = Enumerations.WordOrderStringToEnumeration(settingItem.ItemC)
                Case "WordBankColumns"
                    Me.WordBank.Columns = CInt(settingItem.ItemC)
                Case "WordBankBorderVisible"
                    Me.WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(settingItem.ItemC)
                Case "WordBankBorderColor"
                    Me.WordBank.Border.Color = Utilities.GetColorFromString(settingItem.ItemC)
                Case "WordBankBorderWidth"
                    Me.WordBank.Border.LineWidth = CInt(settingItem.ItemC)

            End Select

        Next settingItem
        ' With loadSettingsOnly, the saved words are not read and the current word lists stay as
        ' they are.
        If loadSettingsOnly Then Return

        ' Load wordList
        Dim listItem As WordItem
        nodes = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", True)
        nodes.MoveNext()

        childNodesA = nodes.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)

        ' Each child element of WordList becomes one WordItem; Boolean.Parse accepts only "True"
        ' or "False" in any letter case and throws on other text.
        Do While childNodesA.MoveNext
            'Get name

            listItem = New WordItem
            childNodesB = childNodesA.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)

            Do While childNodesB.MoveNext
                'Get name

                isCommonName = childNodesB.Current.Name

                Select Case isCommonName
                    Case "Word"
                        listItem.Word = childNodesB.Current.Value
                    Case "Clue"
                        listItem.Clue = childNodesB.Current.Value
                    Case "Selected"
                        listItem.Selected = Boolean.Parse(childNodesB.Current.Value)
                    Case "Active"
                        listItem.Active = Boolean.Parse(childNodesB.Current.Value)
                    Case "Placed"
                        listItem.Placed = Boolean.Parse(childNodesB.Current.Value)
                    Case "WordNumber"
                        listItem.WordNumber = CInt(childNodesB.Current.Value)
                End Select
            Loop

            LegacyWordlist.Add(listItem)

        Loop

        ' load wordlist file path
        nodes = navigator.SelectDescendants("WordListFilePath", "Schoolhouse Technologies", True)
        nodes.MoveNext()

        childNodesA = nodes.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)

        Do While childNodesA.MoveNext
            'Get name

            isCommonName = childNodesA.Current.Name

            If isCommonName = "FilePath" Then
                ' If several FilePath elements exist, the last one read sets the path.
                Me.WordlistFilePath = childNodesA.Current.Value
            End If

        Loop

        ' load active wordList
        nodes = navigator.SelectDescendants("ActiveWordList", "Schoolhouse Technologies", True)
        nodes.MoveNext()

        childNodesA = nodes.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)

        Do While childNodesA.MoveNext

            listItem = New WordItem
            'Get name

            childNodesB = childNodesA.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)
            Do While childNodesB.MoveNext
                'Get name

                isCommonName = childNodesB.Current.Name

                Select Case isCommonName
                    Case "Word"
                        listItem.Word = childNodesB.Current.Value
                    Case "Clue"
                        listItem.Clue = childNodesB.Current.Value
                End Select
            Loop

            ' Items are appended without clearing ActiveWordlist first, so any entries already in
            ' it stay ahead of them.
            ActiveWordlist.Add(listItem)

        Loop

    End Sub

    ''' <summary>
    ''' Reads the same sections, in the same order, that WriteProperties writes: settings for this
    ''' object and its three settings objects, then the filters, the word lists, the word bank list
    ''' and the saved cell table. It returns True in every case.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")        'read the properties of the current object; generated activity
        Clues.ReadProperties(navigator)                                 'read the properties of the current object; clues
        WordBank.ReadProperties(navigator)                              'read the properties of the current object; wordbank [left over legacy object]
        AnswerLines.ReadProperties(navigator)

        ' Stopping here leaves the current word lists and cells in place, so only the appearance
        ' and option settings change.
        If loadSettingsOnly Then Return True

        ' Read Data
        Me.Display.FilterLevels.ReadProperties(navigator)
        Me.Display.FilterClassifications.ReadProperties(navigator)
        Me.ActivityWordlist.ReadProperties(navigator, "Wordlist")
        Me.WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        Me.ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        WordBankList.ReadProperties(navigator, "WordBankList")
        Me.ActivityDataTable.ReadProperties(navigator, "ActivityData")

        Return True


    End Function

    ''' <summary>
    ''' Writes the settings sections first, then, unless only settings are saved, the filter and
    ''' word data that ReadDocumentProperties reads back; a Nothing writer is returned unchanged.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As Xml.XmlTextWriter
        If writer Is Nothing Then
            Return writer
        End If

        ' write activity properties

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")     'write the properites of this current object; generated activity
        writer = Clues.WriteProperties(writer)
        writer = WordBank.WriteProperties(writer)
        writer = AnswerLines.WriteProperties(writer)

        If saveSettingsOnly Then Return writer

        ' Write Data
        writer = Me.Display.FilterLevels.WriteProperties(writer)
        writer = Me.Display.FilterClassifications.WriteProperties(writer)
        writer = Me.ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = Me.WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = Me.ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
        writer = WordBankList.WriteProperties(writer, "WordBankList")
        writer = Me.ActivityDataTable.WriteProperties(writer, "ActivityData")

        Return writer

    End Function
#End Region

#Region "Output"

    ''' <summary>
    ''' Clues and word bank are drawn for every requested page, while the activity table is drawn
    ''' only for pages that have one; later pages added by clues or the word bank carry only those
    ''' sections. Only the activity table receives drawKey.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)
        m_MyClues.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

        If pageNumber > m_ActivityPageTables.Count - 1 Then Return
        Dim mytable As Table = m_ActivityPageTables(pageNumber)
        mytable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
    End Sub

    ''' <summary>
    ''' Same page rule as Draw, sent to the PDF graphics; the page table's own DrawPdf receives
    ''' drawKey.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)
        m_MyClues.DrawPdf(pageNumber, graphics)
        m_MyWordBank.DrawPdf(pageNumber, graphics)

        If pageNumber > m_ActivityPageTables.Count - 1 Then Return
        Dim pageTable As Table = m_ActivityPageTables(pageNumber)
        pageTable.DrawPdf(graphics, drawKey)
    End Sub

#End Region

#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Releases the font, the page tables, the two drawable sections and the three settings
        ' objects, then the base class; the flag makes repeated calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If Not TextFont Is Nothing Then TextFont.Dispose()

                If Not m_ActivityPageTables Is Nothing Then m_ActivityPageTables.Dispose()
                If Not m_MyClues Is Nothing Then m_MyClues.Dispose()
                If Not m_MyWordBank Is Nothing Then m_MyWordBank.Dispose()

                If Not _clues Is Nothing Then _clues.Dispose()
                If Not _wordBank Is Nothing Then _wordBank.Dispose()
                If Not _answerLines Is Nothing Then _answerLines.Dispose()

                MyBase.Dispose(disposing)
            End If

        End If
        Me.disposedValue = True
    End Sub
#End Region

#Region "Testing"

    ''' <summary>
    ''' Runs the shared property test routine against this instance.
    ''' </summary>
    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub

#End Region

End Class
