Imports System.Collections.Generic
Imports System.Xml
Imports System.Xml.XPath
Imports System.Runtime.InteropServices
Imports System.IO

Imports System.ComponentModel
Imports System.Drawing
Imports VisualHint.SmartPropertyGrid

Imports dbAutoTrack.PDFWriter.Graphics
Imports dbAutoTrack.PDFWriter.Objects

Imports ZallaLor.VocabularyWF4.activity
Imports ZallaLor.VocabularyWF4.PropertyEditors

#Region "Missing Letters Activity Class"

''' <summary>
''' Missing letters worksheet. Words flow from WorkingWordlist into copies in ActiveWordlist,
''' which carry the blanked ModifiedWord. From there they go into one ActivityDataTable cell per
''' word, and then into per-page tables in m_ActivityPageTables for drawing.
''' </summary>
Public Class MissingLettersActivity
    Inherits WordlistActivity

#Region "Data Members"

    ''' <summary>
    ''' One table per page the activity occupies. The index is the page number, which Draw and
    ''' AddClues rely on.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection
    Private m_MyClues As New Clues
    Private m_MyWordBank As New WordBank1

    ''' <summary>
    ''' Shared across every instance and only ever incremented, in the constructor. The number
    ''' in each new title therefore counts all Missing Letters activities created so far, not
    ''' those in one document.
    ''' </summary>
    Private Shared m_ActivityCount As Integer

    Private _maximumWords As Integer = 25
    Private _randomized As Boolean = True
    Private _textFont As Font
    Private _textColor As Color = Color.Black
    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    Private _keyColor As Color = Color.Red
    Private _columns As ColumnsEnumeration = ColumnsEnumeration.Columns2
    Private _verticalSpacing As Integer = 15

    Private _missingLetters As New MissingLetterProperties
    Private _clues As New CluesPropertiesA
    Private _wordBank As New WordBankPropertiesA
    Private _answerLines As New AnswerLinePropertiesA

#End Region

#Region "Properties"

    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100), Browsable(True)> _
    Public Property MaximumWords() As Integer
        Get
            ' The setter stores any value; the 5 to 100 range is declared only on the
            ' validator attribute. The legacy loader also assigns through this setter.
            Return _maximumWords
        End Get
        Set(ByVal value As Integer)
            _maximumWords = value
        End Set
    End Property

    <PropertyValueDisplayedAs(New String() {"Randomized, Sequential", ""})> _
    <Browsable(True)> _
    Public Property Randomized() As Boolean
        Get
            Return _randomized
        End Get
        Set(ByVal value As Boolean)
            _randomized = value
        End Set
    End Property

    <Browsable(True)> _
    <PropertyFeel("Italic", "list")> _
    <PropertyLook("Name", GetType(PropertyFontNameLook))> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Underline", "list")> _
    <PropertyFeel("Bold", "list")> _
    <PropertyValueDisplayedAs("Underline", "Yes", "No")> _
    <PropertyValueDisplayedAs("Italic", "Yes", "No")> _
    <PropertyValueDisplayedAs("Bold", "Yes", "No")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Name", "editlist")> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' A font of 145 points or more, or Nothing, is ignored without an error and the
            ' previous font stays. This matches the 144 point maximum stated in the grid
            ' comment.
            If Not value Is Nothing AndAlso value.Size < 145 Then
                _textFont = value
            End If
        End Set
    End Property

    <ForceEditor()> _
    <Browsable(True)> _
    <Editor(GetType(EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property

    <PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase", "Original Case"})> _
    <Browsable(True)> _
    Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal value As TextCaseExtendedEnumeration)
            _textCase = value
        End Set
    End Property

    <ForceEditor()> _
    <Browsable(True)> _
    <Editor(GetType(EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As Color)
            _keyColor = value
        End Set
    End Property

    <Browsable(True)> _
    <PropertyValueDisplayedAs(New String() {"1 Column", "2 Columns"})> _
    Public Property Columns() As ColumnsEnumeration
        Get
            Return _columns
        End Get
        Set(ByVal value As ColumnsEnumeration)
            _columns = value
        End Set
    End Property

    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100), Browsable(True)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Integer)
            _verticalSpacing = value
        End Set
    End Property

    Public Property MissingLetters() As MissingLetterProperties
        Get
            Return _missingLetters
        End Get
        Set(ByVal value As MissingLetterProperties)
            _missingLetters = value
        End Set
    End Property

    Public Property Clues() As CluesPropertiesA
        Get
            Return _clues
        End Get
        Set(ByVal value As CluesPropertiesA)
            _clues = value
        End Set
    End Property

    Public Property WordBank() As WordBankPropertiesA
        Get
            Return _wordBank
        End Get
        Set(ByVal value As WordBankPropertiesA)
            _wordBank = value
        End Set
    End Property

    Public Property AnswerLines() As AnswerLinePropertiesA
        Get
            Return _answerLines
        End Get
        Set(ByVal value As AnswerLinePropertiesA)
            _answerLines = value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim cat As PropertyEnumerator = Nothing
        Dim e As PropertyEnumerator = Nothing

        ' Common properties are appended first, and the activity categories below go into the
        ' grid returned here.
        propGrid = GetInitialProperties(propGrid)

        'activity properties
        cat = propGrid.AppendRootCategory(1, "Activity")

        'maximum words
        e = propGrid.AppendProperty(cat, 4, "Maximum Words", Me, "MaximumWords", "")
        e.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        ' MaximumWords and Randomized are tagged Generate because they change which words are
        ' chosen (see AcquireMaximumWords and IsRandomized). Display-only properties are
        ' tagged Refresh1.
        e.Property.Tag = PropertyTagEnumeration.Generate
        e.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."
        'randomized
        e = propGrid.AppendProperty(cat, 2, "Randomized", Me, "Randomized", "")
        e.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        e.Property.Value.Look = New PropertyCheckboxLook
        e.Property.Tag = PropertyTagEnumeration.Generate
        e.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."
        'text font
        e = propGrid.AppendProperty(cat, 1, "Font", Me, "TextFont", _
                                    "", _
                                    New PropertyHideAttribute("GdiCharSet"), _
                                    New PropertyHideAttribute("GdiVerticalFont"), _
                                    New PropertyHideAttribute("Strikeout"), _
                                    New PropertyHideAttribute("Unit"))
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."
        'text color
        e = propGrid.AppendProperty(cat, 1, "Color", Me, "TextColor", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."
        'text case 
        e = propGrid.AppendProperty(cat, 1, "Case", Me, "TextCase", "")
        e.Property.Feel = propGrid.GetRegisteredFeel("list")
        e.Property.Comment = "Specifies the case the activity text is displayed in."
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        'key color
        e = propGrid.AppendProperty(cat, 1, "Key Color", Me, "KeyColor", "")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."
        'columns
        e = propGrid.AppendProperty(cat, 3, "Columns", Me, "Columns", "")
        e.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        e.Property.Value.Look = New PropertyRadioButtonLook
        ' One row per radio option, so the two column choices get a double-height row.
        e.Property.HeightMultiplier = e.Property.Value.GetDisplayedValues.Length
        e.Property.Comment = "Specifies the number of columns."
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        'vertical spacing
        e = propGrid.AppendProperty(cat, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        e.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"
        'bottom padding
        e = propGrid.AppendProperty(cat, 5, "Bottom Padding", Me, "BottomPadding", "")
        e.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        e.Property.Tag = PropertyTagEnumeration.Refresh1
        e.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."

        ' missing letters properties
        Me.MissingLetters.GetProperties(propGrid)

        ' clues
        Me.Clues.GetProperties(propGrid)

        ' wordbank properies
        Me.WordBank.GetProperties(propGrid)

        ' answer line properties
        Me.AnswerLines.GetProperties(propGrid)
    End Sub 'GetProperties

    Public Sub New()
        ' Set through the property, so the default also passes the size check.
        Me.TextFont = FontUtilities.GetDefaultWorksheetFont(12)

        'set counter and configure new activity defaults
        m_ActivityCount += 1
        ' The counter is incremented before any Initiate call, so the first activity is titled
        ' "Missing Letters 1".
        ActivityName = "Missing Letters"
        TitleText = "Missing Letters"
        InstructionsText = "There are letters missing in each word below. Print the complete word on the blank line beside each word with missing letters."
    End Sub 'New

    ''' <summary>
    ''' Both overloads append the shared counter, giving titles such as "Missing Letters 3".
    ''' </summary>
    Public Overrides Sub Initiate()
        'called when activity is first selected for generation

        'perform basic initiation
        MyBase.Initiate()

        'set title 
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub 'Initiate

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        'called when activity is first selected for generation

        'perform basic initiation
        MyBase.Initiate(options)

        'set title
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub 'Initiate

    Public Overrides Sub SelectDataFile(ByVal name As String)
        'called from the Form Main to setup the form selection based on the activity
        Display.SelectDataFile(name)
    End Sub 'SelectDataFile

    Public Overrides Sub GenerateOriginal()
        'called when activity is first generated
        'typically occurs upon selection from Form Main

        Try
            Cursor.Current = Cursors.WaitCursor

            'add a page to this document
            AddNewPage()

            'load the property grid
            Display.LoadPropertyGrid(Me)

            'setup the zoom level
            Zoom = MySettings.AppSettings.Zoom

            DrawPage()

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub 'GenerateOriginal

    Public Overrides Sub GenerateFromFile()
        'called when activity is loaded from a file

        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            'setup the zoom level based on the settings
            Zoom = MySettings.AppSettings.Zoom

            Display.LoadPropertyGrid(Me)

            AddNewPage()

            If WorkingWordlist.Count > 0 Then
                ' Legacy files have no saved activity table, so it is rebuilt from the loaded
                ' word lists. Current files restore ActivityDataTable in
                ' ReadDocumentProperties, which keeps the saved blanks instead of drawing new
                ' random ones.
                If OpenedFromLegacyFile Then
                    BuildActivityDataTable()
                    LoadActivityData()
                    FillWordBankList(WorkingWordlist, WordBank.WordOrder)
                End If
                ' Formatting and layout are not saved, so both are redone for every file.
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If

            DrawPage()

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub 'GenerateFromFile

    Public Overrides Sub Regenerate()
        'called when GENERATE button clicked

        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            'load the wordlist based on the current file loaded and word selections
            Pages.Clear()
            ' Pages are cleared and one page added before any formatting, because formatting
            ' and layout read Pages(0).WorkArea.
            AddNewPage()

            ' Selection changes are applied before the working list is loaded, so the new
            ' selection decides the words.
            UpdateWordlistSelectionChanges()

            LoadWorkingWordlist()

            ' With no words, only the empty page is drawn.
            If WorkingWordlist.Count > 0 Then
                ' Order matters. The cells must exist before data fills them, formatting sets
                ' the heights layout reads, and the word bank list must be filled before
                ' ActivityLayout calls AddWordBank.
                BuildActivityDataTable()
                GenerateActivityData()
                ApplyActivityTableFormatting()
                FillWordBankList(WorkingWordlist, WordBank.WordOrder)
                ActivityLayout()
            End If

            DrawPage()

            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub 'Regenerate

    Public Overrides Sub Refresh(ByVal level As Integer)
        'called when property grid has be changed

        'assume:
        '   random numbers don't change 
        '   word list used to create the wordbank doesn't change
        '   active word list

        Try
            Cursor.Current = Cursors.WaitCursor

            ' Refresh never regenerates the data, so the blanked letters stay the same while
            ' display properties change.
            SetupDocument()

            If WorkingWordlist.Count > 0 Then
                ApplyActivityTableFormatting()
                ' Only level 2 refills the word bank list; level 1 reuses the existing list.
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
    End Sub 'Refresh

    Public Overrides Function AcquireMaximumWords() As Integer
        'called when wordlist tabs want to know how many words are selected
        Return MaximumWords
    End Function 'AcquireMaximumWords

    Public Overrides Function IsRandomized() As Boolean
        'called when wordlist tabs want to know whether to randomize when selecting words
        Return Randomized
    End Function 'IsRandomized

    ''' <summary>
    ''' The activity, clue and word bank fonts keep their own sizes and take only the name and
    ''' style of the new font. Refresh(1) then redraws without refilling the word bank.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)
        'called when font treeview changes
        MyBase.ApplyFontChange(newFont)

        'font changes aren't applied to these font properties because users need to change
        'font size and not worry about the type of font they are using
        Me.TextFont = New Font(newFont.Name, Me.TextFont.Size, newFont.Style)
        Me.Clues.TextFont = New Font(newFont.Name, Me.Clues.TextFont.Size, newFont.Style)
        Me.WordBank.TextFont = New Font(newFont.Name, Me.WordBank.TextFont.Size, newFont.Style)

        'redraw
        Refresh(1)
    End Sub 'ApplyFontChange

#Region "Layout Methods"

    Private Sub BuildActivityDataTable()
        'purpose of the routine is to create the generic table for the activity
        'format numbers, clues, and lines first
        'do not load the table with any data at this time

        'clear the table
        ActivityDataTable.Cells.Clear()

        'add the right number of cells to hold the wordlist
        'each row in the table contains one wordlist item
        For i As Integer = 0 To WorkingWordlist.Count - 1
            Dim c As Cell = New Cell
            Dim l As XLabel
            'add number label (even if the property isn't visible)
            l = New XLabel("number")
            ' The number label must be added first: ActivityLayout writes the numbers through
            ' Labels(0) as well as by name.
            c.Labels.Add(l)
            'add question label (question is modified word)
            l = New XLabel("question")
            c.Labels.Add(l)
            'add answer label 
            l = New XLabel("answer")
            c.Labels.Add(l)
            'add answer line (even if the property isn't visible)
            Dim line As New XLine
            ' Every cell gets exactly one answer line, which later code reads as Lines(0) or
            ' Lines.Item(0).
            c.Lines.Add(line)
            'add the cell to the table
            ActivityDataTable.Cells.Add(c)
        Next
    End Sub


    ''' <summary>
    ''' Needs Pages(0) to exist, because width and left come from its work area; Regenerate and
    ''' GenerateFromFile add a page before calling it.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()
        'sets visual elements of each row in the generic activity table to display properties
        'calculates height of activity table

        'setup the table width and horizontal positioning
        ActivityDataTable.Width = Pages(0).WorkArea.Width
        ActivityDataTable.Left = Pages(0).WorkArea.Left

        'normalize the row heights to the specified maximum height
        'assume that cell heights are all the same.  
        'to do otherwise would cause a great amount of complexity
        'calculate overall height (sum of cell heights)
        'calculate cell height in order to fit into the work area
        Dim cellHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", TextFont)
        Dim totalHeight As Integer

        'adjust height, font, font color, key color, etc., for each row according to its content type
        Dim spacing As Integer = Me.VerticalSpacing
        Dim l As XLabel
        For Each c As Cell In ActivityDataTable.Cells

            'calculate height
            c.Height = cellHeight + spacing

            'configure label properties
            'number
            l = c.Labels.Item("number")
            l.DrawInRectangle = False
            l.FontColor = TextColor
            l.Font = TextFont
            l.Height = cellHeight

            'question
            l = c.Labels.Item("question")
            ' Text is rebuilt from OriginalTextCase each time, so switching case repeatedly
            ' never compounds. The width is measured afterwards because uppercase text is
            ' wider.
            l.Text = StringUtilities.ApplyTextCase(l.OriginalTextCase, TextCase)
            l.DrawInRectangle = False
            l.FontColor = TextColor
            l.Font = TextFont
            l.Width = StringUtilities.GetStringWidth(l.Text, l.Font)
            l.Height = cellHeight

            'answer
            l = c.Labels.Item("answer")
            l.Text = StringUtilities.ApplyTextCase(l.OriginalTextCase, TextCase)
            l.DrawInRectangle = False
            l.AnswerFontColor = KeyColor
            l.Font = TextFont
            ' The answer label is flagged as key text with its own colour, KeyColor. Drawing
            ' receives drawKey separately.
            l.Answer = True
            l.Width = StringUtilities.GetStringWidth(l.Text, l.Font)
            l.Height = cellHeight

            'configure answer line
            Dim line As XLine = c.Lines.Item(0)
            line.LineWidth = AnswerLines.LineWidth
            line.Color = AnswerLines.LineColor

            'calculate total height
            totalHeight += c.Height
        Next c

        'set activity table height
        ActivityDataTable.Height = totalHeight
    End Sub

    ''' <summary>
    ''' Places the cells into one table per page, with one or two columns each. It then numbers
    ''' the cells, aligns the numbers, and adds clues and the word bank below the activity.
    ''' </summary>
    Private Sub ActivityLayout()
        'purpose of the routine is to lay out the table visually 
        'so that it fits into the page/column

        'set the total height available for this content taking margins/borders into account
        'a document may contain multiple pages
        'a page may contain multiple columns
        ' - for the first column the available height is the entire page height
        ' - for subsequent columns the available height is the page height less space occupied in prior columns
        ' - for the current column an "actualheight" is computed and saved so that operations be performed by
        '   other activity components (clues, wordbank)

        m_ActivityPageTables.Clear()

        'local variables
        ' cell increment for page number
        Dim cellCounter As Integer
        ' increments on the basis of a divisor to even out cell distribution in multiple columns
        Dim cellIncrementCount As Integer
        ' x-index for page number (vertical)
        Dim pageNumber As Integer
        ' x-index for column number
        Dim columnNumber As Integer
        ' x-index for cell number (within in a column)
        Dim cellNumber As Integer
        'table holder to group column(s) and cells
        Dim t As Table
        'column holder
        Dim c As Column
        ' cell holder
        Dim p As Cell
        ' number of columns
        Dim numberOfColumns As Integer
        ' number of cells per column
        Dim cellsInColumnOne As Integer
        ' number vertical pixels available to the current column
        Dim verticalPixelsAvailable As Single
        Dim verticalOffset As Single
        Dim remainder As Integer
        ' 
        '--------------------------------------------

        'create a new table object to hold elements
        t = New Table
        'set table dimensions based on first page work area
        t.Height = Pages(0).WorkArea.Height
        t.Width = Pages(0).WorkArea.Width
        t.Left = Pages(0).WorkArea.Left
        t.Top = Pages(0).WorkArea.Top
        'add the first table to the table collection for this page

        m_ActivityPageTables.Add(t)

        'compute the number of columns for the activity
        numberOfColumns = Enumerations.GetColumnsFromEnumeration(Columns)

        Dim numberOfCells As Integer = ActivityDataTable.Cells.Count
        'cells per column divisor
        cellsInColumnOne = Utilities.EvenDistribution(numberOfCells, numberOfColumns)

        ' The first pass stacks only the first column's cells to find how many pages are
        ' needed, and adds a page each time the next cell does not fit.
        verticalPixelsAvailable = m_ActivityPageTables(0).Height
        'determine how many columns are needed, repeat until all have been placed
        For cellNumber = 0 To cellsInColumnOne - 1
            If verticalPixelsAvailable < ActivityDataTable.Cells(cellNumber).Height Then
                ' AddNewPage returns the new page's work area, and the new table copies its
                ' size and position.
                Dim tbl As Table = AddNewPage()
                t = New Table
                t.Height = tbl.Height
                t.Width = tbl.Width
                t.Left = tbl.Left
                t.Top = tbl.Top
                'add tables (table group of columns and cells)
                m_ActivityPageTables.Add(t)
                verticalPixelsAvailable = t.Height
            End If
            verticalPixelsAvailable -= ActivityDataTable.Cells(cellNumber).Height
        Next

        'add columns to each table
        For Each t In m_ActivityPageTables
            For columnNumber = 0 To numberOfColumns - 1
                c = New Column
                c.Top = t.Top
                ' Columns split the table width evenly. A work area 700 wide gives two columns
                ' 350 wide, the second starting at Left + 350.
                c.Width = CInt(t.Width / numberOfColumns)
                If columnNumber = 0 Then
                    c.Left = t.Left
                Else
                    ' Every column after the first is placed at Left + width. This matches the
                    ' one and two column layouts the Columns setting offers.
                    c.Left = t.Left + c.Width
                End If
                'add columns to the table
                t.Columns.Add(c)
            Next columnNumber
        Next

        'time to place cells so that the lay out depending upon the type of content
        '   e.g. assume that percentage of width adjustments based on the number of columns

        'initialize variables
        cellCounter = 0
        cellIncrementCount = 0
        pageNumber = 0
        columnNumber = 0
        t = m_ActivityPageTables(pageNumber)
        verticalOffset = t.Top
        verticalPixelsAvailable = t.Height
        'cells per column divisor
        cellsInColumnOne = Utilities.EvenDistribution(numberOfCells, numberOfColumns)

        For Each p In ActivityDataTable.Cells
            ' A cell that does not fit moves to the second column if there is one and it is
            ' unused. Otherwise it starts the next page's table in its first column.
            If verticalPixelsAvailable < p.Height Then
                If columnNumber = 0 And numberOfColumns = 2 Then
                    columnNumber = 1
                    verticalOffset = t.Top
                    verticalPixelsAvailable = t.Height
                Else
                    pageNumber += 1
                    t = m_ActivityPageTables(pageNumber)
                    verticalOffset = t.Top
                    verticalPixelsAvailable = t.Height
                    columnNumber = 0
                    ' On a new page the split is recomputed from the cells still unplaced. For
                    ' example, 60 cells with 44 placed leave 16 to spread over that page's
                    ' columns.
                    remainder = numberOfCells - cellCounter
                    cellsInColumnOne = Utilities.EvenDistribution(remainder, numberOfColumns)
                    cellIncrementCount = 0
                End If
            End If

            c = t.Columns(columnNumber)
            ' Column height accumulates the cell heights and is used below to find the tallest
            ' column.
            c.Height += p.Height

            p.Top = verticalOffset
            p.Labels("number").Top = verticalOffset
            p.Labels("question").Top = verticalOffset
            p.Labels("answer").Top = verticalOffset
            'adjust answer line position
            p.Lines(0).Y1 = p.Top + p.Labels("answer").Height
            ' The answer line sits at the bottom of the answer label, so the key word prints
            ' on the line and VerticalSpacing stays below it.
            p.Lines(0).Y2 = p.Top + p.Labels("answer").Height
            'add the cell to the appropriate column
            c.Cells.Add(p)

            verticalOffset = p.Top + p.Height
            verticalPixelsAvailable -= p.Height
            cellCounter += 1
            If numberOfColumns = 2 Then
                cellIncrementCount += 1
                ' After cellsInColumnOne cells on this page, the second column starts at the
                ' top, even if the first still has room. This keeps the two columns balanced.
                If cellIncrementCount = cellsInColumnOne AndAlso columnNumber = 0 Then
                    columnNumber = 1
                    verticalOffset = t.Top
                    verticalPixelsAvailable = t.Height
                End If
            End If
        Next p

        'find the highest column in each table
        Dim highestColumn As Single
        For Each t In m_ActivityPageTables
            ' ActualHeight is the tallest column's height. AddClues and AddWordBank start
            ' their content below it.
            highestColumn = 0.0F
            For Each c In t.Columns
                If c.Height > highestColumn Then
                    highestColumn = c.Height
                End If
            Next
            'set the actual height
            t.ActualHeight = highestColumn
        Next

        Dim cellText As Integer = 1
        'number the cell after the layout has been performed so that
        'numbers are evenly distributed
        For Each t In m_ActivityPageTables
            For Each c In t.Columns
                For Each p In c.Cells
                    ' Numbering runs table by table, then column by column, so in two columns
                    ' the numbers read down the first column before the second.
                    p.Labels(0).Text = cellText & ". "
                    cellText += 1
                Next
            Next
        Next

        'determine the number label width based on the longest number
        Dim numberWidth As Integer 'width to property location number text
        ' MaximumWords allows up to 100 words, so "100." is the widest number. Each number is
        ' right-aligned to the reserved width, so "7. " shifts right until its end lines up
        ' with "12. ".
        If numberOfCells > 99 Then
            numberWidth = StringUtilities.GetStringWidth("100.", TextFont)
        Else
            numberWidth = StringUtilities.GetStringWidth("99.", TextFont)
        End If

        'adjust position of number labels
        For Each t In m_ActivityPageTables
            For Each c In t.Columns
                For Each p In c.Cells
                    'shrink the cell width to create a margin between the text and the column gap
                    p.Width = c.Width - 15
                    'column adjustment
                    p.Left = c.Left
                    'adjust the width of the number label
                    p.Labels("number").Width = StringUtilities.GetStringWidth(p.Labels("number").Text, p.Labels("number").Font)
                    'adjust number position
                    p.Labels("number").Left = p.Left + numberWidth - p.Labels("number").Width
                    'put 3 pixels between the number and the question
                    p.Labels("question").Left = p.Labels("number").Left + p.Labels("number").Width + 3
                    'put 2 pixels between the end of the question and the start of the answer line
                    p.Labels("answer").Left = p.Labels("question").Left + p.Labels("question").Width + 2
                    ' The answer label starts where the line starts, so the key word is
                    ' printed on the line.
                    p.Lines(0).X1 = p.Labels("question").Left + p.Labels("question").Width + 2
                    ' The cell is 15 narrower than its column, so each line stops short of the
                    ' next column.
                    p.Lines(0).X2 = p.Left + p.Width
                Next
            Next
        Next

        'do one final adjustment to the height of the last table on the last page
        'to make sure that something else can be placed after the activity data
        Dim lastTable As Table = m_ActivityPageTables.Item(m_ActivityPageTables.Count - 1)
        ' Only the last table gets BottomPadding, which pushes clues or the word bank down on
        ' the final activity page.
        lastTable.ActualHeight += BottomPadding

        'add clues and wordbank to subsequent pages then drawing occurs
        '   this is because vocabulary definitions, etc. are not part of the activity composition
        '   activity settings only regard the visibility of these features
        '   if the activity is placed in a rectangle then this may alter the way clues are laid out
        '   this design makes the activity display properties as stand alone as possible
        If Clues.Visible = True Then
            'determine if any clues are present
            m_MyClues.Visible = True
            ' Clues are laid out before the word bank. AddWordBank reads m_MyClues.Visible and
            ' the clue tables to find its position.
            AddClues()
        Else
            m_MyClues.Visible = False
        End If
        ' The word bank is last because it is positioned below whatever the activity and the
        ' clues used on the final page.
        If Me.WordBank.Visible Then
            'determine if any word banks are present
            m_MyWordBank.Visible = True
            AddWordBank()
        Else
            m_MyWordBank.Visible = False
        End If

    End Sub 'ActivityLayout

    Private Sub AddClues()
        'purpose of this routine is to clues to the page
        'the routine will add one page and ask for a new page as needed
        Dim VerticalOffset As Single
        Dim HorizontalOffset As Single
        Dim NewPageDelegate As Activity.AddNewPageDelegate

        'add clues to the final page of the document
        Dim pageNumber As Integer = Me.Pages.Count - 1
        Dim pageArea As Table = Pages(pageNumber).WorkArea

        'determine the remaining available space
        HorizontalOffset = pageArea.Left
        Dim clueWidth As Single = pageArea.Width
        ' Uses the activity table at the last page index. This relies on the activity having a
        ' table on the last page, which holds because ActivityLayout adds pages only for
        ' activity tables before calling this.
        VerticalOffset = pageArea.Top + m_ActivityPageTables(pageNumber).ActualHeight
        Dim clueHeight As Single = pageArea.Height - m_ActivityPageTables(pageNumber).ActualHeight

        'have the clues object manage laying out it's content
        NewPageDelegate = New Activity.AddNewPageDelegate(AddressOf Me.AddNewPage)
        ' The delegate lets the clues add pages when they overflow. The clues come from
        ' ActiveWordlist, so they follow the activity's word order.
        m_MyClues.Build(ActiveWordlist, True, Clues.TextFont, Clues.TextColor, clueWidth, HorizontalOffset, VerticalOffset, clueHeight, pageNumber, NewPageDelegate)

        'adjust the last table bottom margin as specified by the property
        Dim lastTable As Table = m_MyClues.Tables.Item(m_MyClues.Tables.Count - 1)
        ' The padding is added to the last clue table's ActualHeight, which AddWordBank reads
        ' to place the word bank below it.
        lastTable.ActualHeight += Clues.BottomPadding
    End Sub 'AddClues

    Private Sub AddWordBank()

        'determine the page number we are going start to draw word bank on
        Dim pageNumber As Integer = Pages.Count - 1
        ' Pages.Count is read after AddClues, so this is the page where the clues ended when
        ' they added pages.
        Dim pageArea As Table = Pages(pageNumber).WorkArea

        'get the horizontal offset and width
        Dim HorizontalOffset As Single = pageArea.Left
        Dim wordBankWidth As Single = pageArea.Width

        'determine the vertical offset...
        'initialize the cumulative active content height
        Dim cumulativeContentHeight, VerticalOffset As Single

        'we always display either clues or activity first so no need to concern ourselves with showing both
        If m_MyClues.Visible Then

            'if activity took up the whole page, we don't need to find out how much space it took up
            'we already know that it was everything	
            If m_ActivityPageTables.Count = Pages.Count Then
                ' If the page count still equals the activity table count, the clues started
                ' on the activity's last page, so both heights are added. Otherwise the clues
                ' are alone on the last page and only their height counts.
                cumulativeContentHeight = m_ActivityPageTables(m_ActivityPageTables.Count - 1).ActualHeight
            End If

            'if clues took up the whole page, we don't need to find out how much space it took up
            'we already know that TextHeight was everything
            cumulativeContentHeight += m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight

            'now the vertical offset
            VerticalOffset = m_MyClues.Tables(m_MyClues.Tables.Count - 1).Top + m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight

        Else

            'if activity took up the whole page, we don't need to find out how much space it took up
            'we already know that it was everything
            cumulativeContentHeight = m_ActivityPageTables(m_ActivityPageTables.Count - 1).ActualHeight

            'vertical offset
            VerticalOffset = m_ActivityPageTables(m_ActivityPageTables.Count - 1).Top + cumulativeContentHeight

        End If

        'determine the remaining available space
        Dim wordBankHeight As Single = pageArea.Height - cumulativeContentHeight

        'have the clues object manage laying out it's content
        Dim NewPageDelegate As New Activity.AddNewPageDelegate(AddressOf Me.AddNewPage)
        ' The word bank starts below the clues, or below the activity when clues are hidden,
        ' and may add pages through the delegate when the remaining height runs out.
        m_MyWordBank.Build(HorizontalOffset, _
                            wordBankWidth, _
                            VerticalOffset, _
                            wordBankHeight, _
                            pageNumber, _
                            WordBankList, _
                            WordBank.Border.Color, _
                            WordBank.Border.LineWidth, _
                            WordBank.Border.Visible, _
                            WordBank.TextFont, _
                            WordBank.Columns, _
                            WordBank.TextColor, _
                            WordBank.Numbered, _
                            WordBank.TextCase, _
                            NewPageDelegate)
    End Sub 'AddWordBank

    Public Sub GenerateActivityData()
        'purpose of this routine is to load the activity table
        'data which is modified according to the options selected
        'uses a working and active wordlist to track modifications

        'word parts
        Dim RandomizeString As String
        Dim MyDeleteString As String
        Dim WordLength As Integer
        Dim MyWord As String
        Dim ActiveLength As Integer ' so we can't delete every character
        Dim WordParts() As String
        Dim LettersRemoved() As Integer

        'select from available words only
        Dim RandomizeObject As New RandomGenerator
        Dim MyString As String
        Dim Differentiation As Boolean
        Dim aWordItem As WordItem

        ' Fresh WordItem copies hold only Word and Clue, so writing ModifiedWord never touches
        ' the WorkingWordlist items. Both the table and the clues read from ActiveWordlist.
        ActiveWordlist.Clear()
        For i As Integer = 0 To WorkingWordlist.Count - 1
            aWordItem = New WordItem
            aWordItem.Word = WorkingWordlist.Item(i).Word
            aWordItem.Clue = WorkingWordlist.Item(i).Clue
            ActiveWordlist.Add(aWordItem)
        Next

        'add missing letters
        'default to dot
        RandomizeString = String.Empty

        'Determine the replacement symbol
        Select Case MissingLetters.Replacement
            Case ReplacementEnumeration.Dot
                RandomizeString = My.Resources.Dot
            Case ReplacementEnumeration.Dash
                RandomizeString = "-"
            Case ReplacementEnumeration.Underline
                ' The padding makes each blank three characters wide. The question label width
                ' is measured from this text later, so wider blanks widen the label.
                RandomizeString = " _ " 'use spaces
        End Select

        Select Case MissingLetters.Letters
            Case MissingLettersEnumeration.Custom
                Dim MyLetters() As String 'string array of the letters to be deleted
                Dim MySingleLetterString As String = String.Empty
                Dim LetterChar As String
                'holds the replacement string of 1 or more characters
                'to cover missing letters, possibly containing all replacement chars
                ' or just one symbol, rather than just 1 replacement char per missing letter
                'get the list of the letters to be deleted in string array
                MyLetters = GetCustomLetters()
                For Each aWordItem In ActiveWordlist
                    MyString = aWordItem.Word
                    MyWord = aWordItem.Word
                    ' Entries are applied in list order to the already modified word, so a
                    ' later entry only sees letters that earlier entries left in place.
                    For i As Integer = 0 To MyLetters.Length - 1
                        LetterChar = MyLetters(i)
                        ' Blank entries come back from GetCustomLetters as Nothing, and VB
                        ' string comparison treats Nothing as equal to String.Empty, so they
                        ' are skipped here.
                        If LetterChar <> String.Empty Then
                            MySingleLetterString = String.Empty
                            If MissingLetters.Differentiation Then
                                ' An entry can have several characters. With Differentiation,
                                ' "th" and Dash give "--", one symbol per character; without
                                ' it, the whole match becomes a single "-".
                                For j As Integer = 0 To LetterChar.Length - 1
                                    MySingleLetterString += RandomizeString
                                Next
                            Else
                                MySingleLetterString = RandomizeString
                            End If
                            If MyWord <> String.Empty Then MyWord = Microsoft.VisualBasic.Strings.Replace(MyWord, LetterChar, MySingleLetterString, 1, -1, Microsoft.VisualBasic.CompareMethod.Text)

                        End If
                    Next i
                    aWordItem.ModifiedWord = MyWord
                Next aWordItem
                Exit Select
            Case MissingLettersEnumeration.Vowels
                For Each aWordItem In ActiveWordlist
                    MyString = aWordItem.Word
                    MyWord = String.Empty
                    ' With Dash, "boat" becomes "b--t" when MissingLetters.Differentiation is
                    ' on and "b-t" when it is off. The local flag marks that the previous
                    ' character was already blanked.
                    Differentiation = False
                    For x As Integer = 0 To MyString.Length - 1
                        ' Lowercasing is only for matching. The output takes the original
                        ' character, so TextCase can still be applied later from the unchanged
                        ' form.
                        MyDeleteString = MyString.Substring(x, 1).ToLower(Globalization.CultureInfo.CurrentCulture)
                        Select Case MyDeleteString
                            ' Only a, e, i, o and u count as vowels; y is in the consonant
                            ' list. Anything outside a to z, such as digits, spaces, hyphens
                            ' or accented letters, goes to Case Else and is kept.
                            Case "a", "e", "i", "o", "u"
                                If MissingLetters.Differentiation Then
                                    MyWord += RandomizeString
                                Else
                                    If Differentiation = False Then
                                        MyWord += RandomizeString
                                        Differentiation = True
                                    End If
                                End If
                            Case Else
                                MyWord += MyString.Substring(x, 1)
                                Differentiation = False
                        End Select
                    Next
                    'update words within the Active wordlist
                    aWordItem.ModifiedWord = MyWord
                Next
                Exit Select
            Case MissingLettersEnumeration.Consonants
                For Each aWordItem In ActiveWordlist
                    MyString = aWordItem.Word
                    MyWord = String.Empty
                    Differentiation = False
                    For x As Integer = 0 To MyString.Length - 1
                        MyDeleteString = MyString.Substring(x, 1).ToLower(Globalization.CultureInfo.CurrentCulture)
                        Select Case MyDeleteString
                            ' The same letters as the vowel branch, inverted, with y treated
                            ' as a consonant. All characters outside a to z stay visible.
                            Case "b", "c", "d", "f", "g", "h", "j", "k", "l", "m", "n", "p", "q", "r", "s", "t", "v", "w", "x", "y", "z"
                                If MissingLetters.Differentiation Then
                                    MyWord += RandomizeString
                                Else
                                    If Differentiation = False Then
                                        MyWord += RandomizeString
                                        Differentiation = True
                                    End If
                                End If
                            Case Else
                                MyWord += MyString.Substring(x, 1)
                                Differentiation = False
                        End Select
                    Next
                    'update words within the Active wordlist
                    aWordItem.ModifiedWord = MyWord
                Next aWordItem
                Exit Select
            Case Else
                For Each aWordItem In ActiveWordlist
                    MyString = String.Empty
                    MyWord = aWordItem.Word
                    WordLength = MyWord.Length
                    ' This makes WordLength + 1 elements, one more than there are letters.
                    ' Only indexes 0 to WordLength - 1 are ever filled or read.
                    ReDim WordParts(WordLength)
                    For i As Integer = 0 To WordLength - 1
                        WordParts(i) = MyWord.Substring(i, 1)
                    Next i
                    If MissingLetters.Letters = MissingLettersEnumeration.Random Then
                        ' Random blanks 60 percent of the letters, rounded by CInt to the
                        ' nearest whole number. For example, 8 letters give 4.8, so 5 blanks,
                        ' and 4 letters give 2.4, so 2 blanks.
                        ActiveLength = CInt(WordLength * 0.6)
                    Else
                        ' The fixed-count options take their count from the enumeration, and
                        ' the cap below still applies, so a count of 3 on a three-letter word
                        ' blanks only 2.
                        ActiveLength = Enumerations.MissingLettersFromEnumeration(MissingLetters.Letters)
                    End If
                    ' Caps the blank count at one less than the word length, so at least one
                    ' letter always shows. A one-letter word gets no blanks. An empty word
                    ' gets a count of -1, which leaves the blanking loop with no passes.
                    If ActiveLength >= WordLength Then ActiveLength = WordLength - 1
                    ReDim LettersRemoved(WordLength - 1)
                    ' LettersRemoved has one entry per letter position, and only its first
                    ' ActiveLength entries are used as the positions to blank.
                    RandomizeObject.RandomNumbers(LettersRemoved)
                    For i As Integer = 0 To ActiveLength - 1
                        WordParts(LettersRemoved(i)) = RandomizeString
                    Next i
                    ' With Differentiation on, every blanked letter shows its own symbol. With
                    ' it off, a run of adjacent blanks collapses into one symbol, so pupils
                    ' cannot count the missing letters.
                    Differentiation = False
                    For i As Integer = 0 To WordLength - 1
                        If WordParts(i) = RandomizeString Then
                            If MissingLetters.Differentiation Then
                                MyString += WordParts(i)
                            Else
                                If Not Differentiation Then
                                    MyString += WordParts(i)
                                    Differentiation = True
                                End If
                            End If
                        Else
                            MyString += WordParts(i)
                            Differentiation = False
                        End If
                    Next
                    'update words within the Active wordlist
                    aWordItem.ModifiedWord = MyString
                Next aWordItem
                Exit Select
        End Select

        Dim WordCounter As Integer
        '''''''''''''''''''''''''''''''''''''''''
        'load the generic table with key elements
        '''''''''''''''''''''''''''''''''''''''''
        'note the generic table already has placeholders for
        '	modifiedwords
        '	answers
        '	numbers
        '	answer lines
        '
        '1. load data into generic table based on information from the AW
        'intended only to fill in data into the table as do the subroutine ActivityLayout
        'i.e Do not do anything complex here it will screw this up royally
        WordCounter = 0
        ' This relies on the cells already existing with their named labels, which
        ' BuildActivityDataTable creates. Both the cells and ActiveWordlist are sized from
        ' WorkingWordlist.
        For Each Cell As Cell In ActivityDataTable.Cells
            ' This number is replaced during layout, which renumbers the cells column by
            ' column after they are placed.
            Cell.Labels.Item("number").Text = (WordCounter + 1).ToString & "."
            Cell.Labels.Item("question").Text = ActiveWordlist(WordCounter).ModifiedWord
            ' OriginalTextCase keeps the text as generated, so ApplyActivityTableFormatting
            ' can reapply TextCase from it on every refresh.
            Cell.Labels.Item("question").OriginalTextCase = ActiveWordlist(WordCounter).ModifiedWord
            Cell.Labels.Item("answer").Text = ActiveWordlist(WordCounter).Word
            Cell.Labels.Item("answer").OriginalTextCase = ActiveWordlist(WordCounter).Word
            WordCounter += 1
            ' Stops as soon as every word has been placed, so no cell ever indexes past the
            ' end of ActiveWordlist.
            If WordCounter = ActiveWordlist.Count Then Return
        Next Cell
        'now we have a rectangular table with all the data loaded but not formatted
    End Sub 'GenerateActivityData

    ''' <summary>
    ''' Turns the comma-separated Custom setting into lowercase entries, trimming each one. For
    ''' example, "a, th,,E" gives {"a", "th", Nothing, "e"}.
    ''' </summary>
    Private Function GetCustomLetters() As String()
        Dim SplitList() As String
        Dim WorkString As String
        Dim RevisedList() As String
        Dim comma As String
        Dim original As String

        WorkString = String.Empty
        comma = ","
        original = String.Empty
        original = Me.MissingLetters.Custom
        'get each item to delete
        SplitList = Split(original, comma)
        ' Blank items keep their index and stay Nothing. An empty or Nothing Custom value
        ' splits into a single blank item, so no letters are removed.
        ReDim RevisedList(UBound(SplitList))
        For i As Integer = 0 To UBound(SplitList)
            WorkString = Trim(SplitList(i))
            If WorkString <> String.Empty Then _
            RevisedList(i) = WorkString.ToLower(Globalization.CultureInfo.CurrentCulture)
        Next i
        Return RevisedList
    End Function 'GetCustomLetters

#End Region

#Region "Persistance Methods"

    'overriden method to read properties specific to this activity from the legacy file
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)
        'this routine reads the legacy document and loads activity settings

        'read the legacy document settings common to all activities
        LoadLegacyCommonActivitySettings(navigator)

        'create a new data collection to hold the translated properties from the legacy document
        Dim dataList As DataCollection = New DataCollection
        ' Settings arrive as Name, Type and Value elements at up to three levels of nesting.
        ' Each level is collected the same way.
        Dim item As DataItem = Nothing

        'create a new word item to hold a word from the legacy document
        Dim wordItem As WordItem

        'get the activity settings
        'wordlist info and active info is the same
        Dim DataList1 As System.Xml.XPath.XPathNodeIterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        DataList1.MoveNext()
        Dim ActivitySettings As System.Xml.XPath.XPathNodeIterator = DataList1.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)

        Dim Level1 As System.Xml.XPath.XPathNodeIterator
        Dim Level2 As System.Xml.XPath.XPathNodeIterator
        Dim Level3 As System.Xml.XPath.XPathNodeIterator
        Dim Node As String
        While ActivitySettings.MoveNext
            'each item in the list except the filepath consists of three elements
            '<Name>Value</Name> Name/Array
            '<Type>Value</Type> String/Boolean/Font/Integer/Color
            '<Value>Value</Value> Data value
            'load first level
            Level1 = ActivitySettings.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
            'now walk the first level and extract the data
            While Level1.MoveNext
                Node = Level1.Current.Name
                ' A Name starts a new item, and Type and Value fill the most recent one, which
                ' is added only when its Value arrives. The elements must therefore come in
                ' Name, Type, Value order.
                If Node = "Name" Then
                    'if there is data in ActivityItem then send it to the WordList
                    item = New DataItem
                    item.ItemA = Level1.Current.Value
                ElseIf Node = "Type" Then
                    item.ItemB = Level1.Current.Value
                ElseIf Node = "Value" Then
                    item.ItemC = Level1.Current.Value
                    dataList.Add(item)
                End If
                Level2 = Level1.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
                While Level2.MoveNext
                    Node = Level2.Current.Name
                    If Node = "Name" Then
                        'if there is data in ActivityItem then send it to the WordList
                        item = New DataItem
                        item.ItemA = Level2.Current.Value
                    ElseIf Node = "Type" Then
                        item.ItemB = Level2.Current.Value
                    ElseIf Node = "Value" Then
                        item.ItemC = Level2.Current.Value
                        dataList.Add(item)
                    End If
                    Level3 = Level2.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
                    While Level3.MoveNext
                        Node = Level3.Current.Name
                        If Node = "Name" Then
                            'if there is data in ActivityItem then send it to the WordList
                            item = New DataItem
                            item.ItemA = Level3.Current.Value
                        ElseIf Node = "Type" Then
                            item.ItemB = Level3.Current.Value
                        ElseIf Node = "Value" Then
                            item.ItemC = Level3.Current.Value
                            dataList.Add(item)
                        End If
                    End While
                End While
            End While
        End While

        ' Type is not consulted; each known name has its own converter, and unknown names are
        ' ignored. Values go through the property setters, so an oversized font is dropped.
        For Each item In dataList
            Select Case item.ItemA
                Case "ActivityTextColor"
                    Me.TextColor = Utilities.GetColorFromString(item.ItemC)
                Case "ActivityFont"
                    Me.TextFont = FontUtilities.GetFontFromString(item.ItemC)
                Case "ActivityTextCase"
                    Me.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(item.ItemC)
                Case "ActivityMaximumWords"
                    ' CType from a string throws on non-numeric text, which ends the load at
                    ' this item.
                    Me.MaximumWords = CType(item.ItemC, Integer)
                Case "AnswerColor"
                    Me.KeyColor = Utilities.GetColorFromString(item.ItemC)
                Case "Randomized"
                    Me.Randomized = Utilities.GetBooleanFromYesNo(item.ItemC)
                Case "Columns"
                    Me.Columns = Enumerations.ColumnsStringToEnumeration(item.ItemC)
                Case "LineSpacing"
                    Me.VerticalSpacing = CType(item.ItemC, Integer)
                Case "MissingLetterReplacement"
                    Me.MissingLetters.Replacement = Enumerations.ReplacementStringToEnumeration(item.ItemC)
                Case "MissingLetters"
                    Me.MissingLetters.Letters = Enumerations.MissingLettersStringToEnumeration(item.ItemC)
                Case "MissingLettersCustom"
                    Me.MissingLetters.Custom = item.ItemC

                Case "CluesVisible"
                    Me.Clues.Visible = Utilities.GetBooleanFromYesNo(item.ItemC)
                Case "CluesColor"
                    Me.Clues.TextColor = Utilities.GetColorFromString(item.ItemC)
                Case "CluesFont"
                    Me.Clues.TextFont = FontUtilities.GetFontFromString(item.ItemC)

                Case "WordBankFont"
                    Me.WordBank.TextFont = FontUtilities.GetFontFromString(item.ItemC)
                Case "WordBankColor"
                    Me.WordBank.TextColor = Utilities.GetColorFromString(item.ItemC)
                Case "WordBankVisible"
                    Me.WordBank.Visible = Utilities.GetBooleanFromYesNo(item.ItemC)
                Case "WordBankNumbered"
                    Me.WordBank.Numbered = Utilities.GetBooleanFromYesNo(item.ItemC)
                Case "WordBankTextCase"
                    Me.WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(item.ItemC)
                Case "WordBankWordOrder"
                    Me.WordBank.WordOrder = Enumerations.WordOrderStringToEnumeration(item.ItemC)
                Case "WordBankColumns"
                    Me.WordBank.Columns = CType(item.ItemC, Integer)

                Case "WordBankBorderVisible"
                    Me.WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(item.ItemC)
                Case "WordBankBorderColor"
                    Me.WordBank.Border.Color = Utilities.GetColorFromString(item.ItemC)
                Case "WordBankBorderWidth"
                    Me.WordBank.Border.LineWidth = CType(item.ItemC, Integer)

                Case "AnswerLineColor"
                    Me.AnswerLines.LineColor = Utilities.GetColorFromString(item.ItemC)
                Case "AnswerLineWidth"
                    Me.AnswerLines.LineWidth = CType(item.ItemC, Integer)
            End Select
        Next

        'if only settings were requested then exit
        If loadSettingsOnly Then
            ' A settings-only load stops here, before any word list is read.
            Exit Sub
        End If

        ' get the original wordlist to LegacyWordlist
        Dim wordlist As XPathNodeIterator = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", True)
        wordlist.MoveNext()
        Dim wordnode As XPathNodeIterator = wordlist.Current.SelectChildren(XPathNodeType.Element)
        Dim list As XPathNodeIterator
        Dim listName As String
        While wordnode.MoveNext

            wordItem = New WordItem

            list = wordnode.Current.SelectChildren(XPathNodeType.Element)
            While list.MoveNext
                listName = list.Current.Name

                If listName = "Word" Then
                    'if there is data in ActivityItem then send it to the WordList
                    wordItem.Word = list.Current.Value
                ElseIf listName = "Clue" Then
                    wordItem.Clue = list.Current.Value
                ElseIf listName = "Selected" Then
                    ' Boolean.Parse accepts only "True" or "False", ignoring case, and throws
                    ' on anything else. CInt below throws on non-numeric text. Elements that
                    ' are absent leave the WordItem defaults.
                    wordItem.Selected = Boolean.Parse(list.Current.Value)
                ElseIf listName = "Active" Then
                    wordItem.Active = Boolean.Parse(list.Current.Value)
                ElseIf listName = "Placed" Then
                    wordItem.Placed = Boolean.Parse(list.Current.Value)
                ElseIf listName = "WordNumber" Then
                    wordItem.WordNumber = CInt(list.Current.Value)
                End If
            End While
            Me.LegacyWordlist.Add(wordItem)
        End While

        'get the filepath for WordListFilePath
        wordlist = navigator.SelectDescendants("WordListFilePath", "Schoolhouse Technologies", True)
        wordlist.MoveNext()
        wordnode = wordlist.Current.SelectChildren(XPathNodeType.Element)
        While wordnode.MoveNext
            listName = wordnode.Current.Name
            If listName = "FilePath" Then
                WordlistFilePath = wordnode.Current.Value
            End If
        End While

        'get the information contained in activeWordlist
        wordlist = navigator.SelectDescendants("ActiveWordList", "Schoolhouse Technologies", True)
        wordlist.MoveNext()
        wordnode = wordlist.Current.SelectChildren(XPathNodeType.Element)
        While wordnode.MoveNext

            wordItem = New WordItem
            list = wordnode.Current.SelectChildren(XPathNodeType.Element)
            While list.MoveNext
                listName = list.Current.Name
                If listName = "Word" Then
                    wordItem.Word = list.Current.Value
                ElseIf listName = "Clue" Then
                    wordItem.Clue = list.Current.Value
                End If
            End While
            ' Legacy active entries carry only Word and Clue, and GenerateFromFile rebuilds
            ' the activity table from them.
            Me.ActiveWordlist.Add(wordItem)
        End While

    End Sub 'LoadLegacyActivitySettings

    'overriden methods to save and restore activity specific documents
    Public Overrides Function ReadDocumentProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        'read settings
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        ' These sections match the ones WriteProperties writes, so a file saved here loads
        ' here.
        Me.MissingLetters.ReadProperties(navigator)
        Me.Clues.ReadProperties(navigator)
        Me.WordBank.ReadProperties(navigator)
        Me.AnswerLines.ReadProperties(navigator)

        'read data
        If loadSettingsOnly Then
            ' A settings-only load leaves the word lists and the activity table as they are.
            Return True
        End If
        Me.Display.FilterLevels.ReadProperties(navigator)
        Me.Display.FilterClassifications.ReadProperties(navigator)
        Me.ActivityWordlist.ReadProperties(navigator, "Wordlist")
        Me.WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        Me.ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        Me.WordBankList.ReadProperties(navigator, "WordBankList")
        ' The saved table already holds the blanked words, so a loaded file shows the same
        ' blanks it was saved with.
        Me.ActivityDataTable.ReadProperties(navigator, "ActivityData")
        Return True
    End Function

    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter
        ' A missing writer is returned unchanged and nothing is written.
        If writer Is Nothing Then
            Return writer
        End If

        'write settings
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.MissingLetters.WriteProperties(writer)
        writer = Me.Clues.WriteProperties(writer)
        writer = Me.WordBank.WriteProperties(writer)
        writer = Me.AnswerLines.WriteProperties(writer)

        'write data
        If saveSettingsOnly Then
            ' Settings-only saves omit the filters, word lists and activity table.
            Return writer
        End If
        writer = Me.Display.FilterLevels.WriteProperties(writer)
        writer = Me.Display.FilterClassifications.WriteProperties(writer)
        writer = Me.ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = Me.WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = Me.ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
        writer = Me.WordBankList.WriteProperties(writer, "WordBankList")
        writer = Me.ActivityDataTable.WriteProperties(writer, "ActivityData")
        Return writer
    End Function 'WriteProperties

#End Region

#Region "Display Methods"

    ''' <summary>
    ''' Clues and the word bank are drawn for every page, because they can continue onto pages
    ''' after the last activity table. Only the activity table receives drawKey.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, _
                            ByVal graphics As Graphics, _
                            ByVal leftOffset As Integer, _
                            ByVal topOffset As Integer, _
                            ByVal zoom As Single, _
                            ByVal drawKey As Boolean, _
                            ByVal stringFormat As StringFormat)

        'draw additional pages for clues/wordbank if visible
        m_MyClues.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

        'do not draw pages/tables if activity as a whole does not have content on this page
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub

        'draw the activity table on this page
        Dim t As Table = m_ActivityPageTables(pageNumber)
        ' Reached only for pages that have an activity table; later pages carry only clues or
        ' the word bank.
        t.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

    End Sub 'Draw

    ''' <summary>
    ''' Same page rule as Draw: clues and the word bank on every page, the activity table only
    ''' on its own pages.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, _
                       ByVal graphics As PDFGraphics, _
                       ByVal drawKey As Boolean)

        'draw additional pages for clues/wordbank if visible
        m_MyClues.DrawPdf(pageNumber, graphics)
        m_MyWordBank.DrawPdf(pageNumber, graphics)

        'do not draw pages/tables if activity as a whole does not have content on this page
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub

        'draw the table on this page
        Dim t As Table = m_ActivityPageTables(pageNumber)
        t.DrawPdf(graphics, drawKey)

    End Sub 'DrawPdf

#End Region

#End Region

#Region "IDisposable Support"

    Private disposedValue As Boolean = False        ' To detect redundant calls to IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' free other state (managed objects).
                If Not TextFont Is Nothing Then _
                    TextFont.Dispose()

                ' Disposes the page tables, clues and word bank built by layout, along with
                ' the property groups.
                If Not m_ActivityPageTables Is Nothing Then _
                    m_ActivityPageTables.Dispose()

                If Not m_MyClues Is Nothing Then _
                    m_MyClues.Dispose()

                If Not m_MyWordBank Is Nothing Then _
                    m_MyWordBank.Dispose()

                If Not Me._clues Is Nothing Then _
                    Me._clues.Dispose()

                If Not Me._wordBank Is Nothing Then _
                    Me._wordBank.Dispose()

                If Not Me._answerLines Is Nothing Then _
                    Me._answerLines.Dispose()

                If Not Me._missingLetters Is Nothing Then _
                    Me._missingLetters.Dispose()

                MyBase.Dispose(disposing)

            End If
        End If
        Me.disposedValue = True
    End Sub 'Dispose

#End Region

    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub

End Class

#End Region
