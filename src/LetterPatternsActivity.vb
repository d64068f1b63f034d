' Builds a printable worksheet of letter-pattern questions: each question shows five letters of
' the configured alphabet and the reader supplies the next two, with the answer key giving those
' two letters and the step rule. GenerateActivityData fills the question, answer and number labels
' of the cells made by BuildActivityDataTable. ApplyActivityTableFormatting then sizes those
' labels, and ActivityLayout places the optional alphabet strip at the top of the first page
' before splitting the cells into per-page tables and columns. Formatting reads Pages(0), so a
' page must exist first, and layout must follow formatting because it uses the cell heights and
' label widths set there. Draw and DrawPdf render only the per-page tables and the alphabet strip.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter.Graphics
Imports VisualHint.SmartPropertyGrid

Public Class LetterPatternsActivity
    Inherits MiscActivity

#Region "Class Variables"
    ''' <summary>
    ''' One Table per printed page, rebuilt by every ActivityLayout; Draw and DrawPdf index it by
    ''' page number.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection
    ''' <summary>
    ''' Strip of bordered letter cells drawn on the first page only; its Height pushes the first
    ''' page's question table down.
    ''' </summary>
    Private m_AlphabetTable As New Table
    ''' <summary>
    ''' Shared across every instance and only ever incremented, in the constructor, so it counts the
    ''' activities of this type created so far and supplies the number appended to ActivityTitle.
    ''' </summary>
    Private Shared m_ActivityCount As Integer
#End Region

#Region "Properties"
    ''' <summary>
    ''' The 1 to 100 range comes from the grid validator attribute; the setter itself stores
    ''' whatever value it is given. Changing the count only affects output after
    ''' BuildActivityDataTable and GenerateActivityData run again.
    ''' </summary>
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 1, 100)> _
    Public Property NumberOfQuestions() As Integer
        Get
            Return _numberOfQuestions
        End Get
        Set(ByVal value As Integer)
            _numberOfQuestions = value
        End Set
    End Property
    Private _numberOfQuestions As Integer = 20

    <Browsable(True), _
    PropertyValueDisplayedAs("Italic", "Yes", "No"), _
    PropertyFeel("Italic", "list"), _
    PropertyValueDisplayedAs("Underline", "Yes", "No"), _
    PropertyFeel("Underline", "list"), _
    PropertyValueDisplayedAs("Bold", "Yes", "No"), _
    PropertyFeel("Bold", "list"), _
    PropertyLook("Name", GetType(PropertyFontNameLook)), _
    PropertyFeel("Name", "editlist"), _
    PropertyFeel("Size", "editupdown"), _
    PropertyFeel("Size", "editupdown")> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' A Nothing font and any font of 145 points or more are silently ignored, so the
            ' previous font is kept; for example, a 150-point font leaves a 12-point font in
            ' place.
            If Not value Is Nothing Then
                If value.Size < 145 Then
                    _textFont = value
                End If
            End If
        End Set
    End Property
    Private _textFont As Font

    <Browsable(True), Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor)), ForceEditor()> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property
    Private _textColor As Color = Color.Black

    <Browsable(True), PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase"})> _
    Public Property TextCase() As TextCaseEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal value As TextCaseEnumeration)
            _textCase = value
        End Set
    End Property
    Private _textCase As TextCaseEnumeration = TextCaseEnumeration.Uppercase

    <Browsable(True), Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor)), ForceEditor()> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As Color)
            _keyColor = value
        End Set
    End Property
    Private _keyColor As Color = Color.Red

    ''' <summary>
    ''' ActivityLayout turns this value into a column count through
    ''' Enumerations.GetColumnsFromEnumeration; only the one- and two-column choices are offered.
    ''' </summary>
    <Browsable(True), PropertyValueDisplayedAs(New String() {"1 Column", "2 Columns"})> _
    Public Property Columns() As ColumnsEnumeration
        Get
            Return _columns
        End Get
        Set(ByVal value As ColumnsEnumeration)
            _columns = value
        End Set
    End Property
    Private _columns As ColumnsEnumeration = ColumnsEnumeration.Columns2

    ''' <summary>
    ''' Added under each question row as extra cell height in ApplyActivityTableFormatting, so it
    ''' separates rows rather than lines of text.
    ''' </summary>
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Integer)
            _verticalSpacing = value
        End Set
    End Property
    Private _verticalSpacing As Integer = 15

    Public Property Alphabet() As AlphabetPropertiesB
        Get
            Return _alphabet
        End Get
        Set(ByVal value As AlphabetPropertiesB)
            _alphabet = value
        End Set
    End Property
    Private _alphabet As New AlphabetPropertiesB

    Public Property AnswerLines() As AnswerLinePropertiesA
        Get
            Return _answerLines
        End Get
        Set(ByVal value As AnswerLinePropertiesA)
            _answerLines = value
        End Set
    End Property
    Private _answerLines As New AnswerLinePropertiesA

    ''' <summary>
    ''' Appends the activity category after the common properties, then lets the alphabet and
    ''' answer-line objects add their own sections to the same grid. NumberOfQuestions alone is
    ''' tagged Generate; every other entry here is tagged Refresh1.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim parent As PropertyEnumerator = Nothing
        Dim child As PropertyEnumerator = Nothing

        ' The grid returned by GetInitialProperties is the one used for every later append.
        propGrid = GetInitialProperties(propGrid)
        parent = propGrid.AppendRootCategory(1, "Activity")

        'Number of Questions
        child = propGrid.AppendProperty(parent, 4, "Number of Questions", Me, "NumberOfQuestions", "")
        child.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        child.Property.Tag = PropertyTagEnumeration.Generate
        child.Property.Comment = "Sets the number of questions for the activity. Range 1 to 100."

        'Text font
        child = propGrid.AppendProperty(parent, 1, "Font", Me, "TextFont", "", _
        New PropertyHideAttribute("GdiCharSet"), _
         New PropertyHideAttribute("GdiVerticalFont"), _
         New PropertyHideAttribute("Strikeout"), _
         New PropertyHideAttribute("Unit"))
        child.Property.Tag = PropertyTagEnumeration.Refresh1
        child.Property.Comment = "The font used to display the questions. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        'Activity text color
        child = propGrid.AppendProperty(parent, 1, "Color", Me, "TextColor", "")
        child.Property.Tag = PropertyTagEnumeration.Refresh1
        child.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        'Textcase
        child = propGrid.AppendProperty(parent, 1, "Case", Me, "TextCase", "")
        child.Property.Feel = propGrid.GetRegisteredFeel("list")
        child.Property.Comment = "Specifies the case the activity text is displayed in."
        child.Property.Tag = PropertyTagEnumeration.Refresh1

        'Answer key color
        child = propGrid.AppendProperty(parent, 1, "Key Color", Me, "KeyColor", "")
        child.Property.Tag = PropertyTagEnumeration.Refresh1
        child.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        'Columns
        child = propGrid.AppendProperty(parent, 3, "Columns", Me, "Columns", "")
        child.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        child.Property.Value.Look = New PropertyRadioButtonLook
        ' One row of height for each displayed value, so both radio choices are visible at once.
        child.Property.HeightMultiplier = child.Property.Value.GetDisplayedValues().Length
        child.Property.Comment = "Specifies the number of columns."
        child.Property.Tag = PropertyTagEnumeration.Refresh1

        'Line spacing
        child = propGrid.AppendProperty(parent, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        child.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        child.Property.Tag = PropertyTagEnumeration.Refresh1
        child.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

        'Alphabet properties
        Alphabet.GetProperties(propGrid)

        'Answer line properties
        AnswerLines.GetProperties(propGrid)
    End Sub
#End Region

#Region "New"
    ''' <summary>
    ''' Starts with a 12-point default worksheet font so TextFont is never Nothing before formatting
    ''' measures text with it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)

        ' The increment happens here and not in Initiate, so the title number reflects how many
        ' instances exist, not how many were initiated.
        m_ActivityCount += 1
        ActivityName = "Letter Patterns"
        TitleText = "Letter Patterns"
        InstructionsText = "The set of letters for each question are from the alphabet. Determine the pattern used for each set of letters and write the next two letters in the pattern."
    End Sub
#End Region

#Region "Intiate"
    ''' <summary>
    ''' Both overloads append the shared instance count to the name, for example "Letter Patterns 3"
    ''' for the third instance created.
    ''' </summary>
    Public Overrides Sub Initiate()
        MyBase.Initiate()

        'Set the activity title
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)

        'Set the activity title
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

#End Region

#Region "Create new activity"
    ''' <summary>
    ''' Full first-time build. AddNewPage must come before formatting and layout because both read
    ''' Pages(0).WorkArea; the table is rebuilt before data generation so there is one cell per
    ''' question to fill.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        Try
            'Make the cursor the wait cursor
            Cursor.Current = Cursors.WaitCursor

            Display.LoadPropertyGrid(Me)
            AddNewPage()
            BuildActivityDataTable()
            GenerateActivityData()
            ApplyActivityTableFormatting()
            ActivityLayout()

            ' Zoom is set before DrawPage so the first render uses the saved zoom.
            Zoom = MySettings.AppSettings.Zoom
            DrawPage()
        Finally
            'Reset the cursor to the default for all controls.
            Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Generate from file"
    ''' <summary>
    ''' Only legacy files rebuild and reload the question cells; for other files the cells are
    ''' expected to be filled already by ReadDocumentProperties. Formatting and layout run in both
    ''' cases because page tables and label positions are not saved.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        Try
            'Make the cursor the wait cursor
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Zoom = MySettings.AppSettings.Zoom

            Display.LoadPropertyGrid(Me)
            AddNewPage()

            'only add data if opened from commandline
            If OpenedFromLegacyFile Then
                BuildActivityDataTable()
                LoadActivityData()
            End If

            ApplyActivityTableFormatting()
            ActivityLayout()
            DrawPage()
            FormWorkspace.MenuUpdate()
            DrawPage()
        Finally
            'Reset the cursor to the default for all controls.
            Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Regenerate activity"
    ''' <summary>
    ''' Discards every page and keeps only a fresh first page, so ActivityLayout can add further
    ''' pages from scratch, then generates a new random set of questions and marks the activity as
    ''' changed.
    ''' </summary>
    Public Overrides Sub Regenerate()
        Try
            'Make the cursor the wait cursor
            Cursor.Current = Cursors.WaitCursor

            Pages.Clear()
            AddNewPage()

            BuildActivityDataTable()
            GenerateActivityData()
            ApplyActivityTableFormatting()
            ActivityLayout()
            DrawPage()
            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True
        Finally
            'Reset the cursor to the default for all controls.
            Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Refresh"
    ''' <summary>
    ''' Keeps the existing questions and answers and only redoes document setup, formatting, layout
    ''' and drawing, so appearance changes do not reshuffle the questions.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            'Make the cursor the wait cursor
            Cursor.Current = Cursors.WaitCursor

            SetupDocument()
            ApplyActivityTableFormatting()
            ActivityLayout()
            DrawPage()
            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True
        Finally
            'Reset the cursor to the default for all controls.
            Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Apply font change"
    ''' <summary>
    ''' Takes the family and style from the new font but keeps each current size, both for the
    ''' question text and for the alphabet strip, then relays the page.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)
        MyBase.ApplyFontChange(newFont)
        ' Goes through the TextFont setter, so the same Nothing and size checks apply.
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
        Alphabet.TextFont = New Font(newFont.Name, Alphabet.TextFont.Size, newFont.Style)
        Refresh(1)
    End Sub
#End Region

#Region "BuildActivityDataTable"
    ''' <summary>
    ''' Creates one cell per question, each holding the labels keyed "number", "question" and
    ''' "answer" in that order plus a single answer line. ActivityLayout relies on this order when
    ''' it writes numbers through Labels(0).
    ''' </summary>
    Private Sub BuildActivityDataTable()
        ActivityDataTable.Cells.Clear()

        Dim thisQuestion As Integer
        Dim thisCell As Cell
        Dim thisLabel As XLabel
        Dim thisLine As XLine

        For thisQuestion = 0 To NumberOfQuestions - 1
            thisCell = New Cell
            thisLabel = New XLabel("number")
            thisCell.Labels.Add(thisLabel)
            thisLabel = New XLabel("question")
            thisCell.Labels.Add(thisLabel)
            thisLabel = New XLabel("answer")
            thisCell.Labels.Add(thisLabel)
            thisLine = New XLine
            thisCell.Lines.Add(thisLine)
            ActivityDataTable.Cells.Add(thisCell)
        Next
    End Sub
#End Region

#Region "Apply table formatting"
    ''' <summary>
    ''' Sets fonts, colours, sizes and text case for every cell; positions are left to
    ''' ActivityLayout. The table height is the sum of the cell heights, for example 20 cells of a
    ''' 19-unit text row plus 15 spacing give 20 × 34 = 680.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()
        Dim Height As Integer
        Dim thisMargin As Integer

        'Set the table size
        ActivityDataTable.Width = Pages(0).WorkArea.Width
        ActivityDataTable.Left = Pages(0).WorkArea.Left

        ' A single measured line height is used for every row, so all rows are equally tall
        ' whatever their text.
        Dim rowHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", TextFont)
        thisMargin = VerticalSpacing

        Dim thisCell As Cell
        Dim thisLabel As XLabel
        Dim thisLine As XLine
        For Each thisCell In ActivityDataTable.Cells
            thisCell.Height = rowHeight + thisMargin
            thisLabel = thisCell.Labels.Item("number")
            thisLabel.DrawInRectangle = False
            thisLabel.FontColor = TextColor
            thisLabel.Font = TextFont
            thisLabel.Height = rowHeight

            thisLabel = thisCell.Labels.Item("question")
            ' Case is always reapplied from OriginalTextCase, so switching between upper and lower
            ' case repeatedly never loses the generated text.
            thisLabel.Text = StringUtilities.ApplyTextCase(thisLabel.OriginalTextCase, TextCase)
            thisLabel.DrawInRectangle = False
            thisLabel.FontColor = TextColor
            thisLabel.Font = TextFont
            ' The width is measured after the case change, because uppercase and lowercase text
            ' differ in width; ActivityLayout places the answer label from this width.
            thisLabel.Width = StringUtilities.GetStringWidth(thisLabel.Text, thisLabel.Font)
            thisLabel.Height = rowHeight

            thisLabel = thisCell.Labels.Item("answer")
            thisLabel.Text = StringUtilities.ApplyTextCase(thisLabel.OriginalTextCase, TextCase)
            thisLabel.DrawInRectangle = False
            thisLabel.AnswerFontColor = KeyColor
            thisLabel.Font = TextFont
            ' Marks the label as key text, coloured with AnswerFontColor rather than FontColor.
            thisLabel.Answer = True
            thisLabel.Width = StringUtilities.GetStringWidth(thisLabel.Text, thisLabel.Font)
            thisLabel.Height = rowHeight

            ' Only width and colour are set here; the line's endpoints are set in ActivityLayout
            ' once the label positions are known.
            thisLine = thisCell.Lines.Item(0)
            thisLine.LineWidth = AnswerLines.LineWidth
            thisLine.Color = AnswerLines.LineColor

            Height += thisCell.Height
        Next

        'Set the table height
        ActivityDataTable.Height = Height
    End Sub
#End Region

#Region "Activity layout"
    ''' <summary>
    ''' Rebuilds the page tables in three passes: it adds pages until the cells fit, creates the
    ''' columns, then moves each cell into a column and sets its vertical position. Afterwards it
    ''' numbers the cells in reading order and sets their horizontal positions. AddNewPage is called
    ''' here, so page count depends on font size, spacing, alphabet height and the number of
    ''' questions.
    ''' </summary>
    Private Sub ActivityLayout()
        Dim thisColumn As Column
        Dim thisCount As Integer
        Dim colHeight As Single
        Dim maxColHeight As Single
        Dim cellCount As Integer
        Dim placedCells As Integer
        Dim totalCells As Integer
        Dim totalColumns As Integer
        Dim thisPageTable As Table
        Dim cellsPerColumn As Integer
        Dim cellsInThisColumn As Integer
        Dim thisCell As Cell
        Dim cellTop As Single
        Dim numberMargin As Integer
        Dim thisPage As Integer
        Dim col As Integer

        'Add the alphabet
        AddAlphabet()

        ' The first page table starts right below the alphabet strip and loses its height; when
        ' the strip is hidden AddAlphabet zeroes it, so the table takes the whole work area.
        m_ActivityPageTables.Clear()
        thisPageTable = New Table
        thisPageTable.Height = Pages(0).WorkArea.Height - m_AlphabetTable.Height
        thisPageTable.Width = Pages(0).WorkArea.Width
        thisPageTable.Left = Pages(0).WorkArea.Left
        thisPageTable.Top = Pages(0).WorkArea.Top + m_AlphabetTable.Height
        m_ActivityPageTables.Add(thisPageTable)

        'Get data from the properties
        totalCells = ActivityDataTable.Cells.Count
        totalColumns = Enumerations.GetColumnsFromEnumeration(Columns)

        'Set the variables for the first page
        cellsInThisColumn = Utilities.EvenDistribution(totalCells, totalColumns)
        ' Counts pages by stacking only the first cellsInThisColumn cells as a single column:
        ' whenever the remaining height is smaller than the next cell, a new page and table are
        ' added and the count restarts from that page's full height.
        colHeight = m_ActivityPageTables(0).Height

        'Add the tables (page splits if necessary)
        For cellCount = 0 To cellsInThisColumn - 1
            If colHeight < ActivityDataTable.Cells(cellCount).Height Then
                'Add the table
                Dim ptable As Table
                ' AddNewPage returns the new page's work-area table, whose bounds become the next
                ' page table; later pages carry no alphabet offset.
                ptable = AddNewPage()

                thisPageTable = New Table
                thisPageTable.Height = ptable.Height
                thisPageTable.Width = ptable.Width
                thisPageTable.Left = ptable.Left
                thisPageTable.Top = ptable.Top
                m_ActivityPageTables.Add(thisPageTable)
                colHeight = thisPageTable.Height
            End If

            colHeight -= ActivityDataTable.Cells(cellCount).Height
        Next

        'Add the columns
        For Each thisPageTable In m_ActivityPageTables

            ' Each column gets an equal share of the table width. Column 0 starts at the table's
            ' left edge and any later column one column width further right, which covers the
            ' two-column layout.
            For cellCount = 0 To totalColumns - 1
                thisColumn = New Column

                thisColumn.Top = thisPageTable.Top

                'Set the column width
                thisColumn.Width = thisPageTable.Width / totalColumns

                'Set the column left
                If cellCount = 0 Then
                    thisColumn.Left = thisPageTable.Left
                Else
                    thisColumn.Left = thisPageTable.Left + thisColumn.Width
                End If

                'Add the column to the table
                thisPageTable.Columns.Add(thisColumn)
            Next
        Next

        'Get the number of cells per column
        cellsInThisColumn = Utilities.EvenDistribution(totalCells, totalColumns)

        'Add the cells to the columns
        thisPage = 0
        ' Placement starts at the top of the first page's left column with the full page height
        ' available.
        col = 0
        thisPageTable = m_ActivityPageTables(thisPage)
        cellTop = thisPageTable.Top
        colHeight = thisPageTable.Height
        ' A cell that does not fit goes to the right column if it is still in the left column of a
        ' two-column layout, and otherwise to the next page's left column. The next page must
        ' already exist from the first pass.
        For Each thisCell In ActivityDataTable.Cells

            'See if we have room in the column for the cell
            If colHeight < thisCell.Height Then

                'If not, figure out what the next logical step is
                If col = 0 And totalColumns = 2 Then

                    'switch to the right column
                    col = 1
                    cellTop = thisPageTable.Top
                    colHeight = thisPageTable.Height
                Else

                    'Move to the next page
                    thisPage += 1
                    ' On a new page the split is recomputed from the cells not yet placed, so the
                    ' remaining cells are shared again between that page's columns.
                    thisPageTable = m_ActivityPageTables(thisPage)
                    cellTop = thisPageTable.Top
                    colHeight = thisPageTable.Height
                    col = 0

                    'Get cells per column
                    cellsInThisColumn = Utilities.EvenDistribution(totalCells - placedCells, totalColumns)
                    cellsPerColumn = 0
                End If
            End If

            'Put the cell in the correct column
            thisColumn = thisPageTable.Columns(col)

            'Line it up
            thisColumn.Height += thisCell.Height
            ' All three labels share the cell's top, and the answer line sits one label height
            ' below it, directly under the answer text.
            thisCell.Top = cellTop
            thisCell.Labels.Item("number").Top = cellTop
            thisCell.Labels.Item("question").Top = cellTop
            thisCell.Labels.Item("answer").Top = cellTop
            thisCell.Lines(0).Y1 = thisCell.Top + thisCell.Labels.Item("answer").Height
            thisCell.Lines(0).Y2 = thisCell.Top + thisCell.Labels.Item("answer").Height

            'Put it in the column
            thisColumn.Cells.Add(thisCell)

            'Get the new cell top
            cellTop = thisCell.Top + thisCell.Height
            ' colHeight tracks the space left in the current column, and cellTop is where the next
            ' cell starts.
            colHeight -= thisCell.Height

            'Increment the cell number
            placedCells += 1

            ' With two columns the left column also closes after cellsInThisColumn cells even if
            ' space remains, so the columns stay balanced; for example, with cellsInThisColumn at
            ' 10 and room for all 20 cells, cells 1 to 10 go left and 11 to 20 go right.
            If totalColumns = 2 Then

                'Increment cells per column
                cellsPerColumn += 1

                'See if we need to switch columns for this cell
                If cellsPerColumn = cellsInThisColumn AndAlso col = 0 Then

                    'Switch to right column
                    col = 1
                    cellTop = thisPageTable.Top
                    colHeight = thisPageTable.Height
                End If
            End If
        Next

        'Set the actual page table height
        For Each thisPageTable In m_ActivityPageTables
            ' ActualHeight is the tallest column on the page, which can be less than the page
            ' table's available Height.
            maxColHeight = 0
            For Each thisColumn In thisPageTable.Columns
                If thisColumn.Height > maxColHeight Then
                    maxColHeight = thisColumn.Height
                End If
            Next
            thisPageTable.ActualHeight = maxColHeight
        Next

        'Set the question number and margins
        thisCount = 1
        ' Numbers run down each column, left to right, page by page, matching the reading order.
        ' This overwrites the "n." text set by GenerateActivityData with "n. ", using Labels(0),
        ' which is the number label.
        For Each thisPageTable In m_ActivityPageTables
            For Each thisColumn In thisPageTable.Columns
                For Each thisCell In thisColumn.Cells
                    thisCell.Labels(0).Text = thisCount & ". "
                    thisCount += 1
                Next
            Next
        Next

        'Get the number margin
        If totalCells > 99 Then
            ' The widest possible number, "100." for more than 99 questions and "99." otherwise,
            ' sets the right edge that every number label is aligned to.
            numberMargin = StringUtilities.GetStringWidth("100.", TextFont)
        Else
            numberMargin = StringUtilities.GetStringWidth("99.", TextFont)
        End If

        'Set the left and the width of the cell
        For Each thisPageTable In m_ActivityPageTables
            For Each thisColumn In thisPageTable.Columns
                For Each thisCell In thisColumn.Cells
                    ' The 15-unit reduction leaves a gap between a cell's answer line and the next
                    ' column.
                    thisCell.Width = thisColumn.Width - 15
                    thisCell.Left = thisColumn.Left
                    thisCell.Labels.Item("number").Width = StringUtilities.GetStringWidth(thisCell.Labels.Item("number").Text, thisCell.Labels.Item("number").Font)
                    ' Right-aligns each number against numberMargin, so a narrow "7. " starts
                    ' further right than "12. " and the question text lines up in every row.
                    thisCell.Labels.Item("number").Left = thisCell.Left + numberMargin - thisCell.Labels.Item("number").Width
                    ' The question starts 3 units after the number and the answer 2 units after
                    ' the question; both widths come from ApplyActivityTableFormatting.
                    thisCell.Labels.Item("question").Left = thisCell.Labels.Item("number").Left + thisCell.Labels.Item("number").Width + 3
                    thisCell.Labels.Item("answer").Left = thisCell.Labels.Item("question").Left + thisCell.Labels.Item("question").Width + 2
                    ' The answer line starts where the answer label starts and runs to the cell's
                    ' right edge, underlining the answer area.
                    thisCell.Lines(0).X1 = (thisCell.Labels.Item("question").Left + thisCell.Labels.Item("question").Width + 2)
                    thisCell.Lines(0).X2 = thisCell.Left + thisCell.Width
                Next
            Next
        Next
    End Sub
#End Region

#Region "AddAlphabet"
    ''' <summary>
    ''' Builds one bordered cell per letter of the alphabet setting, showing the uppercase form
    ''' above the lowercase form. When the strip is hidden, the table is zeroed so ActivityLayout
    ''' treats it as taking no space.
    ''' </summary>
    Private Sub AddAlphabet()
        Dim thisCell As Cell
        Dim numCells As Integer
        Dim cellWidth As Single
        Dim cellLeft As Single
        Dim cellHeight As Single
        Dim cellCount As Integer
        Dim alphabetFont As Font
        Dim alphabetColor As Color
        Dim nextLabel As XLabel

        Dim alphabetLetters As String = String.Empty

        m_AlphabetTable.Cells.Clear()

        If Not Alphabet.Visible Then
            m_AlphabetTable.Width = 0
            m_AlphabetTable.Top = 0
            m_AlphabetTable.Left = 0
            m_AlphabetTable.Height = 0
            Exit Sub
        End If

        'Set the size of the table
        m_AlphabetTable.Width = Pages(0).WorkArea.Width
        m_AlphabetTable.Top = Pages(0).WorkArea.Top
        m_AlphabetTable.Left = Pages(0).WorkArea.Left

        'Get the alphabet cell properties
        alphabetFont = Alphabet.TextFont
        alphabetColor = Alphabet.TextColor

        'Figure out the width of each alphabet cell and its left position
        alphabetLetters = MySettings.AppSettings.Alphabet
        numCells = alphabetLetters.Length
        ' Cell width is the work-area width divided by the letter count, rounded to a whole
        ' number; for example, a width of 520 with 26 letters gives 20 per cell. An empty alphabet
        ' setting makes the division infinite, and CInt throws.
        cellWidth = CInt(m_AlphabetTable.Width / numCells)
        ' The strip's height, which reserves space above the questions, comes from the cell width
        ' (20 × 2 + 15 = 55 for the example above), while each cell's own height comes from twice
        ' the alphabet font's line height.
        m_AlphabetTable.Height = ((cellWidth * 2) + 15)

        cellHeight = StringUtilities.GetSingleLineStringHeight("SomeText", Alphabet.TextFont) * 2
        cellLeft = m_AlphabetTable.Left

        For cellCount = 0 To alphabetLetters.Length - 1
            thisCell = New Cell
            thisCell.Borders.Left = True
            thisCell.Borders.Top = True
            thisCell.Borders.Bottom = True
            thisCell.Borders.Right = True
            thisCell.Width = cellWidth
            thisCell.Height = cellHeight
            thisCell.Top = m_AlphabetTable.Top
            thisCell.Left = cellLeft
            cellLeft = cellLeft + cellWidth

            'Add the uppercase
            nextLabel = New XLabel
            nextLabel.Font = alphabetFont
            nextLabel.FontColor = alphabetColor
            nextLabel.Alignment = StringAlignment.Center
            nextLabel.LineAlignment = StringAlignment.Center
            nextLabel.DrawInRectangle = True
            ' Both labels use the current culture's casing rules, so letters whose case mapping
            ' depends on culture follow the user's locale.
            nextLabel.Text = alphabetLetters.Substring(cellCount, 1).ToUpper(System.Globalization.CultureInfo.CurrentCulture)
            nextLabel.Width = thisCell.Width
            nextLabel.Height = thisCell.Height / 2
            ' Each label takes half the cell height; the uppercase label is nudged down 1 unit and
            ' the lowercase label starts 1 unit above the midline.
            nextLabel.Top = thisCell.Top + 1
            nextLabel.Left = thisCell.Left
            thisCell.Labels.Add(nextLabel)

            'Add the lowercase
            nextLabel = New XLabel
            nextLabel.Font = alphabetFont
            nextLabel.FontColor = alphabetColor
            nextLabel.Alignment = StringAlignment.Center
            nextLabel.LineAlignment = StringAlignment.Center
            nextLabel.DrawInRectangle = True
            nextLabel.Text = alphabetLetters.Substring(cellCount, 1).ToLower(System.Globalization.CultureInfo.CurrentCulture)
            nextLabel.Width = thisCell.Width
            nextLabel.Height = thisCell.Height / 2
            nextLabel.Top = thisCell.Top + nextLabel.Height - 1
            nextLabel.Left = thisCell.Left
            thisCell.Labels.Add(nextLabel)

            m_AlphabetTable.Cells.Add(thisCell)
        Next
    End Sub
#End Region

#Region "Generate Activity Data"

    ''' <summary>
    ''' Makes NumberOfQuestions distinct seven-letter sequences from the alphabet setting. For each,
    ''' the first five letters followed by blanks become the question, and letters six and seven
    ''' plus the rule become the answer. It then copies them into the cells in order, so the table
    ''' must already have one cell per question. With fewer than 20 letters it returns without
    ''' touching any cell.
    ''' </summary>
    Public Sub GenerateActivityData()
        Dim alphabetLetters As String = MySettings.AppSettings.Alphabet

        ' Twenty letters is enough for the widest spread any branch below can need, so the
        ' start-position ranges below are never negative.
        If alphabetLetters.Length < 20 Then
            Exit Sub
        End If

        Dim answerArray() As String
        Dim letterOrder() As Integer
        Dim element As Integer
        Dim question As String
        Dim cell As Integer
        Dim difference As Integer

        Dim qLB As ListBox

        'Create the parameter arrays
        answerArray = New String(NumberOfQuestions) {}

        Dim thisCell As Cell
        Dim prompt As String
        Dim questionArray() As String

        'Set the arrays
        questionArray = New String(NumberOfQuestions) {}
        prompt = String.Empty
        ' Eight slots because the steady-step branches compute one position past the seven letters
        ' used.
        letterOrder = New Integer(7) {}
        question = String.Empty
        ' The list box is used only as a list of prompts already produced, so a repeated sequence
        ' can be detected; it is disposed after the loop.
        qLB = New ListBox()

        'For each question
        For thisQuestion As Integer = 0 To NumberOfQuestions - 1
            Dim multiplier As Integer
            Dim secondDifference As Integer
            Dim startPosition As Integer
            Dim randomNumber As Integer
            Dim maximum As Integer

            ' Randomize with no argument reseeds from the system timer before each draw; the
            ' result is 0 to 7. Values 0 and 1 each pick a steady pattern (1 in 8 chance each),
            ' and 2–4 and 5–7 each pick an alternating pattern (3 in 8 chance each).
            Randomize()
            randomNumber = CInt(Int(8 * Rnd()))

            'Initialize the prompt
            prompt = String.Empty

            Select Case randomNumber
                Case 0
                    'Find the increase pattern (a, c, e, g, i, k, m)
                    'Find the number of letters in the alphabet
                    Randomize()
                    maximum = 2
                    ' The step is 2 or 3. Seven letters with that step span 6 × step positions, so
                    ' the start must lie below length − 6 × step.
                    difference = CInt(Int(maximum * Rnd() + 2))
                    multiplier = alphabetLetters.Length - (difference * 6)
                    ' With 26 letters and a step of 3, the multiplier is 26 − 18 = 8, so the start
                    ' is 0 to 7 and the seventh letter is at most 7 + 18 = 25, the last index.
                    startPosition = CInt(Int(multiplier * Rnd()))

                    question = " (+ " & difference & ")"

                    'Set the first position
                    letterOrder(0) = startPosition

                    'For each position after the first
                    For element = 0 To 6
                        ' letterOrder(7) is computed but never used in the prompt.
                        letterOrder(element + 1) = letterOrder(element) + difference
                        prompt = prompt & alphabetLetters.Substring(letterOrder(element), 1)
                    Next

                Case 1
                    'Find the decrease pattern (u, s, q, o, m, k, i)
                    'Find the number of letters in the alphabet
                    Randomize()
                    maximum = 2
                    difference = CInt(Int(maximum * Rnd() + 2))
                    multiplier = alphabetLetters.Length - (difference * 6)
                    ' Shifting the start up by 6 × step keeps the seventh letter at index 0 or
                    ' above; for example, 26 letters and a step of 2 give starts from 12 to 25,
                    ' ending at 0 to 13.
                    startPosition = CInt(Int(multiplier * Rnd()) + (difference * 6))

                    question = " (- " & difference & ")"

                    'Set the first position
                    letterOrder(0) = startPosition

                    'For each position after the first
                    For element = 0 To 6
                        letterOrder(element + 1) = letterOrder(element) - difference
                        prompt = prompt & alphabetLetters.Substring(letterOrder(element), 1)
                    Next
                Case 2, 3, 4
                    'Find the increase, decrease (b, c, a, b, c, a, b)
                    'Find the number of letters in the alphabet
                    Randomize()
                    maximum = 5
                    ' The first step is 1 to 5 and the second is larger by 1 to 5. Each
                    ' up-then-down pair therefore moves the sequence down by secondDifference −
                    ' difference.
                    difference = CInt(Int(maximum * Rnd() + 1))
                    maximum = 5
                    secondDifference = CInt(Int(difference + Int(maximum * Rnd() + 1)))
                    ' The second letter, start + difference, is the highest, and the seventh,
                    ' start − 3 × (secondDifference − difference), is the lowest. The start
                    ' therefore ranges from 3 × gap up to length − difference − 1, and the
                    ' multiplier is the size of that range.
                    multiplier = alphabetLetters.Length - ((secondDifference - difference) * 3) - difference
                    ' If no start fits, the loop variable is stepped back and the jump to nextItem
                    ' lets Next return to the same question for a fresh draw. With 20 letters this
                    ' happens when difference is 5 and the gap is 5.
                    If multiplier < 1 Then
                        thisQuestion -= 1
                        GoTo nextItem
                    End If
                    ' Example: 26 letters, difference 2, secondDifference 5 gives a gap of 3 and
                    ' starts 9 to 23; starting at 9 the positions are 9, 11, 6, 8, 3, 5, 0.
                    startPosition = CInt(Int(multiplier * Rnd()) + ((secondDifference - difference) * 3))
                    question = " (+ " & difference & " - " & secondDifference & ")"

                    'Set the first position
                    letterOrder(0) = startPosition
                    letterOrder(1) = letterOrder(0) + difference
                    letterOrder(2) = letterOrder(1) - secondDifference
                    letterOrder(3) = letterOrder(2) + difference
                    letterOrder(4) = letterOrder(3) - secondDifference
                    letterOrder(5) = letterOrder(4) + difference
                    letterOrder(6) = letterOrder(5) - secondDifference

                    For element = 0 To 6
                        prompt = prompt & alphabetLetters.Substring(letterOrder(element), 1)
                    Next
                Case 5, 6, 7
                    'Find the decrease, increase (c, b, d, c, b, d, c)
                    'Find the number of letters in the alphabet
                    Randomize()
                    maximum = 5
                    difference = CInt(Int(maximum * Rnd() + 1))
                    maximum = 5
                    secondDifference = CInt(Int(difference + Int(maximum * Rnd() + 1)))
                    multiplier = alphabetLetters.Length - ((secondDifference - difference) * 3) - difference
                    If multiplier < 1 Then
                        thisQuestion -= 1
                        GoTo nextItem
                    End If
                    ' The mirror case: the second letter, start − difference, is the lowest and
                    ' the seventh, start + 3 × gap, the highest, so the start runs from difference
                    ' up to length − 3 × gap − 1. For example, 26 letters, difference 1,
                    ' secondDifference 3 give starts 1 to 19; start 1 yields 1, 0, 2, 1, 3, 2, 4.
                    startPosition = CInt(Int(multiplier * Rnd()) + difference)
                    question = " (- " & difference & " + " & secondDifference & ")"

                    'Set the first position
                    letterOrder(0) = startPosition
                    letterOrder(1) = letterOrder(0) - difference
                    letterOrder(2) = letterOrder(1) + secondDifference
                    letterOrder(3) = letterOrder(2) - difference
                    letterOrder(4) = letterOrder(3) + secondDifference
                    letterOrder(5) = letterOrder(4) - difference
                    letterOrder(6) = letterOrder(5) + secondDifference

                    For element = 0 To 6
                        prompt = prompt & alphabetLetters.Substring(letterOrder(element), 1)
                    Next
            End Select

            ' Both branches store the same question and answer; the first prompt is simply
            ' accepted without a duplicate search.
            If qLB.Items.Count = 0 Then

                'Add the prompt to the listbox
                qLB.Items.Add(prompt)

                'Create the question
                questionArray(thisQuestion) = prompt.Substring(0, 5) & "_ _"

                'Create the answer array
                answerArray(thisQuestion) = prompt.Substring(5, 2) & question
            Else

                'look through the listbox to see if the prompt is already used
                For i As Integer = 0 To qLB.Items.Count - 1
                    ' A repeated prompt is thrown away and the same question index is drawn again,
                    ' so the loop only ends once NumberOfQuestions distinct prompts exist.
                    If prompt = CStr(qLB.Items(i)) Then
                        thisQuestion -= 1
                        GoTo nextItem
                    End If
                Next

                'Add the prompt to the listbox
                qLB.Items.Add(prompt)
                'Create the question
                questionArray(thisQuestion) = prompt.Substring(0, 5) & "_ _"

                'Create the answer array
                answerArray(thisQuestion) = prompt.Substring(5, 2) & question
            End If
' Target of every retry jump; it sits right before Next, so Next increments the stepped-back index
' back to the question being redone.
nextItem:
        Next
        qLB.Dispose()
        cell = 0
        ' Cells are filled in table order from index 0; OriginalTextCase keeps the uncased text
        ' that ApplyActivityTableFormatting reapplies the case to.
        For Each thisCell In ActivityDataTable.Cells

            thisCell.Labels.Item("number").Text = (cell + 1) & "."
            thisCell.Labels.Item("question").Text = questionArray(cell)
            thisCell.Labels.Item("question").OriginalTextCase = questionArray(cell)
            thisCell.Labels.Item("answer").Text = answerArray(cell)
            thisCell.Labels.Item("answer").OriginalTextCase = answerArray(cell)
            cell += 1
        Next
    End Sub

#End Region


#Region "Load legacy activity settings"
    ''' <summary>
    ''' Reads settings from the first ActivitySettings element of an older file format. Each setting
    ''' is a group of child elements found up to three levels deep: Name starts a new item, Type
    ''' fills ItemB, and Value completes the item and adds it to the list. A Type or Value that
    ''' comes before any Name has no item to fill. Known names are then applied through the public
    ''' properties.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)
        LoadLegacyCommonActivitySettings(navigator)

        Dim DataList As DataCollection = New DataCollection
        Dim datum As DataItem = Nothing

        'Find all of the activity settings nodes
        Dim nodes As XPathNodeIterator = navigator.SelectDescendants("ActivitySettings", "ValriTec", True)

        'Get the next node
        nodes.MoveNext()

        'Get the current selected node
        Dim node As XPathNodeIterator = nodes.Current.SelectChildren(XPathNodeType.Element)

        ' The same Name, Type and Value handling is repeated at each nesting depth, so a setting
        ' is picked up wherever its group sits within those three levels.
        While node.MoveNext

            'Check for the name of the node (Activity storage varies)
            Dim name As XPathNodeIterator = node.Current.SelectChildren(XPathNodeType.Element)
            While name.MoveNext

                'Check the name (this differentiates the activity settings
                Dim nameType As String = name.Current.Name

                'Add the information to the DataItem
                If nameType = "Name" Then
                    datum = New DataItem
                    datum.ItemA = name.Current.Value
                ElseIf nameType = "Type" Then
                    datum.ItemB = name.Current.Value
                ElseIf nameType = "Value" Then
                    datum.ItemC = name.Current.Value
                    DataList.Add(datum)
                End If

                Dim value As XPathNodeIterator = name.Current.SelectChildren(XPathNodeType.Element)
                While value.MoveNext

                    'Check the name (this differentiates the activity settings
                    Dim valueType As String = value.Current.Name

                    'Add the information to the DataItem
                    If valueType = "Name" Then
                        datum = New DataItem
                        datum.ItemA = value.Current.Value
                    ElseIf valueType = "Type" Then
                        datum.ItemB = value.Current.Value
                    ElseIf valueType = "Value" Then
                        datum.ItemC = value.Current.Value
                        DataList.Add(datum)
                    End If

                    Dim subvalue As XPathNodeIterator = value.Current.SelectChildren(XPathNodeType.Element)
                    While subvalue.MoveNext

                        'Check the name (this differentiates the activity settings
                        Dim subvalueType As String = subvalue.Current.Name

                        'Add the information to the DataItem
                        If subvalueType = "Name" Then
                            datum = New DataItem
                            datum.ItemA = subvalue.Current.Value
                        ElseIf subvalueType = "Type" Then
                            datum.ItemB = subvalue.Current.Value
                        ElseIf subvalueType = "Value" Then
                            datum.ItemC = subvalue.Current.Value
                            DataList.Add(datum)
                        End If
                    End While
                End While
            End While
        End While

        'Apply the activity settings
        For Each datum In DataList
            ' Names that do not match a case are ignored; numeric values pass through CType, which
            ' throws for text that is not a number. Assignments go through the property setters,
            ' so the font size limit applies.
            Select Case datum.ItemA
                Case "ActivityTextColor"
                    TextColor = Utilities.GetColorFromString(datum.ItemC)
                Case "ActivityFont"
                    TextFont = FontUtilities.GetFontFromString(datum.ItemC)
                Case "ActivityTextCase"
                    TextCase = Enumerations.TextCaseStringToEnumeration(datum.ItemC)
                Case "NumberOfQuestions"
                    NumberOfQuestions = CType(datum.ItemC, Integer)
                Case "AnswerColor"
                    KeyColor = Utilities.GetColorFromString(datum.ItemC)
                Case "Columns"
                    Columns = Enumerations.ColumnsStringToEnumeration(datum.ItemC)
                Case "LineSpacing"
                    VerticalSpacing = CType(datum.ItemC, Integer)
                Case "AnswerLineColor"
                    AnswerLines.LineColor = Utilities.GetColorFromString(datum.ItemC)
                Case "AnswerLineWidth"
                    AnswerLines.LineWidth = CType(datum.ItemC, Integer)
                Case "AlphabetVisible"
                    Alphabet.Visible = Utilities.GetBooleanFromYesNo(datum.ItemC)
                Case "AlphabetFont"
                    Alphabet.TextFont = FontUtilities.GetFontFromString(datum.ItemC)
                Case "AlphabetColor"
                    Alphabet.TextColor = Utilities.GetColorFromString(datum.ItemC)
            End Select
        Next
    End Sub
#End Region

#Region "Read Properties"
    ''' <summary>
    ''' Reads in the same order WriteProperties writes: activity, alphabet, answer lines, then the
    ''' question data. In settings-only mode the question cells are left as they are. The result is
    ''' always True.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Alphabet.ReadProperties(navigator)
        AnswerLines.ReadProperties(navigator)

        'Get the activity data
        If loadSettingsOnly Then Return True

        ActivityDataTable.ReadProperties(navigator, "ActivityData")
        Return True
    End Function
#End Region


#Region "Write Properties"
    ''' <summary>
    ''' A Nothing writer is handed back unchanged. The settings-only mode stops before the question
    ''' table, so only appearance settings are saved.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As XmlTextWriter, ByVal saveSettingsOnly As Boolean) As XmlTextWriter
        If writer Is Nothing Then
            Return writer
        End If

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Alphabet.WriteProperties(writer)
        writer = AnswerLines.WriteProperties(writer)

        'Write the activity settings
        If saveSettingsOnly Then Return writer

        'Write the activity table 
        writer = ActivityDataTable.WriteProperties(writer, "ActivityData")

        Return writer
    End Function
#End Region


#Region "Draw"
    ''' <summary>
    ''' Draws the question table for the requested page and, on the first page only, the alphabet
    ''' strip; page numbers beyond the tables built by ActivityLayout draw nothing.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)
        If pageNumber > m_ActivityPageTables.Count - 1 Then
            Exit Sub
        End If

        'Draw the table
        Dim pageTable As Table
        pageTable = m_ActivityPageTables.Item(pageNumber)
        pageTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

        'Draw the alphabet
        If pageNumber = 0 And Alphabet.Visible Then m_AlphabetTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
    End Sub
#End Region

#Region "Draw pdf"
    ''' <summary>
    ''' Same page rules as Draw, rendering into the PDF graphics object.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)
        If pageNumber > m_ActivityPageTables.Count - 1 Then
            Exit Sub
        End If

        'Draw the table
        Dim pageTable As Table
        pageTable = m_ActivityPageTables.Item(pageNumber)
        pageTable.DrawPdf(graphics, drawKey)

        'Draw the alphabet
        If pageNumber = 0 And Alphabet.Visible Then m_AlphabetTable.DrawPdf(graphics, drawKey)
    End Sub
#End Region

#Region "Protect members"
    ''' <summary>
    ''' Guards Dispose so the owned font, tables and property objects are released only once.
    ''' </summary>
    Private disposedValue As Boolean

    'IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The font, both table holders and the alphabet and answer-line objects are owned by this
        ' activity and disposed here, before the base class disposes its own resources.
        If Not Me.disposedValue Then
            If disposing Then
                If _textFont IsNot Nothing Then _textFont.Dispose()

                If m_ActivityPageTables IsNot Nothing Then m_ActivityPageTables.Dispose()
                If m_AlphabetTable IsNot Nothing Then m_AlphabetTable.Dispose()
                If _alphabet IsNot Nothing Then _alphabet.Dispose()
                If _answerLines IsNot Nothing Then _answerLines.Dispose()

                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Runs the shared property checks against this instance.
    ''' </summary>
    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub
#End Region
End Class
