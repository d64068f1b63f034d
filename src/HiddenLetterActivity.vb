' Builds a hidden-letter worksheet in which each word becomes a square grid of letter boxes, with
' one row per variant of the word and different letters blanked in each variant.
' GenerateActivityData chooses the blanked positions and stores each word in the activity data
' table as '|'-separated lines of text, with '_' marking each gap. ActivityLayout turns that table
' into one positioned Table per page, and Draw and DrawPdf render those tables by page number.
' During layout, each blank box takes its letter from the answer and is drawn in the key color.
' Regenerate must run BuildActivityDataTable before GenerateActivityData, because both rely on the
' same filtered WorkingWordlist indices.
Imports System.ComponentModel
Imports System.Globalization
Imports VisualHint.SmartPropertyGrid

Public Class HiddenLetterActivity : Inherits WordlistActivity

    ''' <summary>
    ''' Holds one Table per printed page, in page order, so Draw and DrawPdf can fetch a page's
    ''' table by its page number; ActivityLayout clears and refills it on every layout.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection

    ''' <summary>
    ''' Shared by all instances. Every constructor call adds one and nothing here subtracts, so
    ''' Initiate numbers titles by how many activities of this type have been created; the third one
    ''' becomes 'Hidden Letters 3'.
    ''' </summary>
    Private Shared m_ActivityCount As Integer

    ''' <summary>
    ''' Reported to the base class through AcquireMaximumWords. The 2 to 100 range is enforced only
    ''' by the grid validator, since the setter stores any value, including values read from legacy
    ''' files.
    ''' </summary>
    Private _maximumWords As Integer = 25
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 2, 100), Browsable(True)> _
    Public Property MaximumWords As Integer
        Get
            Return _maximumWords
        End Get
        Set(value As Integer)
            _maximumWords = value
        End Set
    End Property

    ''' <summary>
    ''' Reported through IsRandomized; tagged Generate in the grid because it changes which words
    ''' are produced rather than how they are drawn.
    ''' </summary>
    Private _randomized As Boolean = True
    <PropertyValueDisplayedAsAttribute(New String() {"", ""}), Browsable(True)> _
    Public Property Randomized As Boolean
        Get
            Return _randomized
        End Get
        Set(value As Boolean)
            _randomized = value
        End Set
    End Property

    ''' <summary>
    ''' Target number of blanks per line. GenerateActivityData lowers it to one less than the word
    ''' length for short words, so 'CAT' with a value of 5 gets 2 blanks per line and keeps one
    ''' letter visible.
    ''' </summary>
    Private _hiddenLetters As Integer = 1
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 1, 9), Browsable(True)> _
    Public Property HiddenLetters As Integer
        Get
            Return _hiddenLetters
        End Get
        Set(value As Integer)
            _hiddenLetters = value
        End Set
    End Property

    ''' <summary>
    ''' Font for letters and numbers; ActivityLayout measures it to size the boxes, so a larger font
    ''' gives larger squares unless the longest word would overflow the column.
    ''' </summary>
    Private _textFont As Font
    <PropertyFeel("Name", "editlist"), _
    PropertyLook("Name", GetType(PropertyFontNameLook)),
     PropertyValueDisplayedAsAttribute("Bold", New String() {"Yes", "No"}), _
     PropertyValueDisplayedAsAttribute("Italic", New String() {"Yes", "No"}), _
     PropertyValueDisplayedAsAttribute("Underline", New String() {"Yes", "No"}), _
     PropertyFeel("Bold", "list"), _
     PropertyFeel("Italic", "list"), _
     PropertyFeel("Underline", "list"), _
     PropertyFeel("Size", "editupdown"), _
     PropertyFeel("Size", "editupdown")>
    <Browsable(True)> _
    Public Property TextFont As Font
        Get
            Return _textFont
        End Get
        Set(value As Font)
            ' Ignores Nothing and any size of 145 points or more, leaving the previous font in
            ' place; this is the 144-point maximum described in the grid comment.
            If (Not (value Is Nothing)) AndAlso (value.Size < 145) Then
                _textFont = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Color of visible letters and of question numbers; blanked positions use KeyColor instead.
    ''' </summary>
    Private _textColor As Color = Color.Black
    <Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor)), _
    Browsable(True), ForceEditor()> _
    Public Property TextColor As Drawing.Color
        Get
            Return _textColor
        End Get
        Set(value As Drawing.Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' Applied letter by letter during layout through ApplyTextCase, so changing it needs only a
    ''' refresh, not new data.
    ''' </summary>
    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    <PropertyValueDisplayedAsAttribute(New String() {"Lowercase", "Uppercase", "Original Case"}), Browsable(True)> _
    Public Property TextCase As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(value As TextCaseExtendedEnumeration)
            _textCase = value
        End Set
    End Property

    ''' <summary>
    ''' Given to each box whose letter came from the answer, through the label's AnswerFontColor.
    ''' </summary>
    Private _keyColor As Color = Color.Red
    <Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor)), _
    Browsable(True), ForceEditor()> _
    Public Property KeyColor As Drawing.Color
        Get
            Return _keyColor
        End Get
        Set(value As Drawing.Color)
            _keyColor = value
        End Set
    End Property

    ''' <summary>
    ''' Converted to 1 or 2 by GetColumnsFromEnumeration; ActivityLayout builds two columns for
    ''' every result other than 1.
    ''' </summary>
    Private _columns As ColumnsEnumeration = ColumnsEnumeration.Columns2
    <PropertyValueDisplayedAsAttribute(New String() {"1 Column", "2 Columns"}), Browsable(True)> _
    Public Property Columns As ColumnsEnumeration
        Get
            Return _columns
        End Get
        Set(value As ColumnsEnumeration)
            _columns = value
        End Set
    End Property

    ''' <summary>
    ''' Gap added below each question's grid before the next one starts, in the same units as the
    ''' page work area.
    ''' </summary>
    Private _verticalSpacing As Integer = 15
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 100), Browsable(True)> _
    Public Property VerticalSpacing As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(value As Integer)
            _verticalSpacing = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies the border color and width of every letter box, and contributes its own grid
    ''' entries and XML section.
    ''' </summary>
    Private _gridlines As New GridlinePropertiesA
    Public Property Gridlines As GridlinePropertiesA
        Get
            Return _gridlines
        End Get
        Set(value As GridlinePropertiesA)
            _gridlines = value
        End Set
    End Property

#Region "Grid Rendering"
    ''' <summary>
    ''' Fills the property grid with this activity's settings after the common ones from
    ''' GetInitialProperties. Properties tagged Generate (word count, order, hidden letters) are
    ''' reported to the base class or read by GenerateActivityData. Those tagged Refresh1 are read
    ''' only during layout, so the tag separates changes that need new data from changes that only
    ''' need redrawing.
    ''' </summary>
    Public Overrides Sub GetProperties(propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
        ' Throw an error if the required conditions are not met.
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")
        ' Declare a category node.
        Dim catBagel As PropertyEnumerator = Nothing
        ' Declare property nodes.
        Dim prpBagel As PropertyEnumerator = Nothing
        ' Add the initial properties.
        propGrid = GetInitialProperties(propGrid)
        ' Add root category.
        catBagel = propGrid.AppendRootCategory(1, "Activity")
        ' Add property.
        prpBagel = propGrid.AppendProperty(catBagel, _
            4, _
            "Maximum Words", _
            Me, _
            "MaximumWords")
        ' Numeric entries use an up/down editor; the validator attributes on the properties supply
        ' the allowed ranges.
        prpBagel.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prpBagel.Property.Tag = PropertyTagEnumeration.Generate
        prpBagel.Property.Comment = "Sets the maximum number of words to use in the activity. Range 2 to 100."
        prpBagel = propGrid.AppendProperty(catBagel, _
            2, _
            "Randomized", _
            Me, _
            "Randomized")
        prpBagel.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        ' Shows the Boolean as a checkbox rather than as text.
        prpBagel.Property.Value.Look = New PropertyCheckboxLook
        prpBagel.Property.Tag = PropertyTagEnumeration.Generate
        prpBagel.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."
        prpBagel = propGrid.AppendProperty(catBagel, _
            4, _
            "Hidden Letters", _
            Me, _
            "HiddenLetters")
        prpBagel.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prpBagel.Property.Tag = PropertyTagEnumeration.Generate
        prpBagel.Property.Comment = "Specifies the number of letters to hide."
        ' Add property.
        prpBagel = propGrid.AppendProperty(catBagel, _
            1, _
            "Font", _
            Me, _
            "TextFont", , _
            New System.Attribute() {New PropertyHideAttribute("GdiCharSet"), _
                                    New PropertyHideAttribute("GdiVerticalFont"), _
                                    New PropertyHideAttribute("Strikeout"), _
                                    New PropertyHideAttribute("Unit")})
        prpBagel.Property.Tag = PropertyTagEnumeration.Refresh1
        prpBagel.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."
        prpBagel = propGrid.AppendProperty(catBagel, _
            1, _
            "Color", _
            Me, _
            "TextColor")
        prpBagel.Property.Tag = PropertyTagEnumeration.Refresh1
        prpBagel.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."
        prpBagel = propGrid.AppendProperty(catBagel, _
            1, _
            "Case", _
            Me, _
            "TextCase")
        prpBagel.Property.Feel = propGrid.GetRegisteredFeel("list")
        prpBagel.Property.Comment = "Specifies the case the activity text is displayed in."
        prpBagel.Property.Tag = PropertyTagEnumeration.Refresh1
        prpBagel = propGrid.AppendProperty(catBagel, _
        1, _
        "Key Color", _
        Me, _
        "KeyColor")
        prpBagel.Property.Tag = PropertyTagEnumeration.Refresh1
        prpBagel.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."
        prpBagel = propGrid.AppendProperty(catBagel, _
            3, _
            "Columns", _
            Me, _
            "Columns")
        prpBagel.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        prpBagel.Property.Value.Look = New PropertyRadioButtonLook
        ' One grid row per displayed choice, two here, so both radio buttons fit.
        prpBagel.Property.HeightMultiplier = prpBagel.Property.Value.GetDisplayedValues.Length
        prpBagel.Property.Comment = "Specifies the number of columns."
        prpBagel.Property.Tag = PropertyTagEnumeration.Refresh1
        prpBagel = propGrid.AppendProperty(catBagel, _
            5, _
            "Vertical Spacing", _
            Me, _
            "VerticalSpacing")
        prpBagel.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prpBagel.Property.Tag = PropertyTagEnumeration.Refresh1
        prpBagel.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"
        ' do the same for the boilerplate properties
        Gridlines.GetProperties(propGrid)
    End Sub
#End Region

    Public Sub New()
        MyBase.New()
        ' Goes through the property setter, so the default font is subject to the same size check
        ' as user choices.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
        ' Counted before Initiate runs, so the first activity's title ends in 1.
        m_ActivityCount += 1
        ActivityName = "Hidden Letters"
        TitleText = "Hidden Letters"
        InstructionsText = "Each word below has one letter missing. Print the correct letter in the space for each word."
    End Sub

#Region "Overrides"

    ''' <summary>
    ''' Runs after base setup, so the title uses the creation count as it stands now, for example
    ''' 'Hidden Letters 2'.
    ''' </summary>
    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    ''' <summary>
    ''' Same title rule as the parameterless overload, applied after the base class takes the wizard
    ''' options.
    ''' </summary>
    Public Overrides Sub Initiate(options As WizardOptions)
        MyBase.Initiate(options)
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    ''' <summary>
    ''' Passes data file selection straight to the Display object.
    ''' </summary>
    Public Overrides Sub SelectDataFile(name As String)
        Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' Adds one page without building or laying out any data, so for a new activity
    ''' m_ActivityPageTables stays empty and Draw returns without drawing for that page.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        Try
            Cursor.Current = Cursors.WaitCursor
            AddNewPage()
            ' Load the property grid if it isn't already loaded. 
            Display.LoadPropertyGrid(Me)
            Me.Zoom = MySettings.AppSettings.Zoom
            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds pages for an opened document. Current-format files already carry ActivityDataTable
    ''' from ReadDocumentProperties, so only layout is needed and the saved blanks are kept. Legacy
    ''' files carry only word lists, so the cells are rebuilt and then filled by LoadActivityData
    ''' first. With an empty working list, the page is added but left without tables.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Me.Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            ' A page must exist before ActivityLayout, which reads Pages(0).WorkArea for its
            ' bounds.
            AddNewPage()
            If WorkingWordlist.Count > 0 Then
                If Me.OpenedFromLegacyFile Then
                    BuildActivityDataTable()
                    LoadActivityData()
                End If
                ActivityLayout()
            End If
            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Full regeneration: drops all pages, reloads the words and draws new random blanks. A page
    ''' must exist before ActivityLayout reads Pages(0). BuildActivityDataTable must run before
    ''' GenerateActivityData, because it removes words shorter than two letters from WorkingWordlist
    ''' and creates the cells that GenerateActivityData fills by index.
    ''' </summary>
    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Pages.Clear()
            AddNewPage()
            UpdateWordlistSelectionChanges()
            LoadWorkingWordlist()
            If WorkingWordlist.Count > 0 Then
                BuildActivityDataTable()
                GenerateActivityData()
                ActivityLayout()
            End If
            DrawPage()
            FormWorkspace.MenuUpdate()
            ' Marks the document changed, since the new random blanks differ from anything saved.
            ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Re-lays out and redraws the existing data without touching the hidden letters. The level
    ''' argument is not consulted, so every display property change takes this same path.
    ''' </summary>
    Public Overrides Sub Refresh(level As Integer)
        Try
            Cursor.Current = Cursors.WaitCursor
            SetupDocument()
            If WorkingWordlist.Count > 0 Then ActivityLayout()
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
    ''' Keeps the current point size and takes only the family and style from newFont; current
    ''' 12-point text with a 20-point bold serif choice becomes 12-point bold serif.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(newFont As System.Drawing.Font)
        MyBase.ApplyFontChange(newFont)
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
        Refresh(1)
    End Sub

#End Region


    ''' <summary>
    ''' Resets the data table to one empty cell per usable word. Removing words shorter than two
    ''' letters here keeps WorkingWordlist and the cells the same length, which GenerateActivityData
    ''' relies on when it writes cell i from word i. A one-letter word would leave nothing to hide
    ''' once one letter must stay visible.
    ''' </summary>
    Private Sub BuildActivityDataTable()
        Dim newCell As Cell
        Dim newLabel As XLabel
        Dim newLine As XLine

        ActivityDataTable.Cells.Clear()
        ' make sure that all words are at least 2 letters long
        Dim x As Integer
        ' Walks backwards so RemoveAt does not shift the indices still to be checked.
        For x = WorkingWordlist.Count - 1 To 0 Step -1
            If WorkingWordlist.Item(x).Word.Length < 2 Then
                WorkingWordlist.RemoveAt(x)
            End If
        Next

        For i As Integer = 0 To WorkingWordlist.Count - 1

            'add a new cell to the data table
            newCell = New Cell
            ' number label
            newLabel = New XLabel("number")
            newCell.Labels.Add(newLabel)
            ' answer label
            newLabel = New XLabel("answer")
            newCell.Labels.Add(newLabel)
            ' question label that displays the word with missing letters
            newLabel = New XLabel("question")
            newCell.Labels.Add(newLabel)

            newLine = New XLine()
            newCell.Lines.Add(newLine)

            ActivityDataTable.Cells.Add(newCell)

        Next


    End Sub

    ''' <summary>
    ''' Converts the data table into positioned page tables. Letter boxes are squares whose side is
    ''' the single-line text height, shrunk if the longest word would not fit beside its number.
    ''' Questions stack top to bottom, move to the second column at the split point or when space
    ''' runs out, and go to a new page when the last column is full. A final pass sets every row and
    ''' box position from its question's top.
    ''' </summary>
    Private Sub ActivityLayout()

        Dim activityTable As Table
        Dim rowTable As Table
        Dim columnTable As Table

        Dim column As Column
        Dim columnCount As Integer
        Dim rowHeight As Integer
        Dim totalWords As Integer
        Dim columnWidth As Integer
        Dim hiddenLetter As Integer
        Dim rowCounter As Integer
        Dim letterCounter As Integer
        Dim numberCounter As Integer
        Dim bigNumberCounter As Integer
        Dim tableHeight As Single
        Dim tableTop As Single
        Dim lineSpacing As Integer
        Dim columnCounter As Integer
        Dim numberOfQuestions As Integer
        Dim wordNumberWidth As Integer
        Dim activityFont As Font
        Dim activityColor As Color
        Dim maxLetters As Integer = 0

        Dim newRow As Row
        Dim newLabel As XLabel
        Dim cell As Cell

        ' Create a tables collection to hold all the vertical columns across the pages.
        Dim verticalColumns As New TableCollection

        Dim answerString As String = String.Empty

        activityFont = TextFont
        activityColor = TextColor

        ' The tables are disposed by the method that deletes the pages array.
        m_ActivityPageTables.Clear()
        columnCount = Enumerations.GetColumnsFromEnumeration(Columns)

        ' Create the activity table.
        activityTable = New Table
        activityTable.Height = Pages(0).WorkArea.Height
        activityTable.Width = Pages(0).WorkArea.Width
        activityTable.Left = Pages(0).WorkArea.Left
        activityTable.Top = Pages(0).WorkArea.Top
        ' columnWidths all needs to have the same width
        ' so compute the width for one column
        ' and reuse it.

        columnWidth = CInt(CSng(activityTable.Width / columnCount))
        If columnCount = 1 Then
            column = New Column
            column.Left = activityTable.Left
            column.Width = columnWidth
            activityTable.Columns.Add(column)
        Else
            column = New Column
            column.Left = activityTable.Left
            column.Width = columnWidth
            activityTable.Columns.Add(column)
            column = New Column
            column.Left = activityTable.Left + columnWidth
            column.Width = columnWidth
            activityTable.Columns.Add(column)
        End If

        ' Save the activity table.
        m_ActivityPageTables.Add(activityTable)

        ' Reserves room for the widest number label: '100.' once there are more than 99 questions,
        ' otherwise '99.'.
        If ActivityDataTable.Cells.Count > 99 Then
            'allow for three digit numbers
            wordNumberWidth = StringUtilities.GetStringWidth("100." _
                                                             , TextFont)
        Else
            wordNumberWidth = StringUtilities.GetStringWidth("99." _
                                                             , TextFont)
        End If

        ' Starting box side is the height of one line in the activity font, reused as the box
        ' width so boxes are square.
        rowHeight = StringUtilities.GetSingleLineStringHeight("SomeText" _
                                                              , activityFont)

        'find the max # of letters of a single answer word
        For Each cell In ActivityDataTable.Cells
            ' The longest answer decides whether the boxes must shrink, since each grid row holds
            ' one box per letter.
            If cell.Labels("answer").Text.Length > maxLetters Then
                maxLetters = cell.Labels("answer").Text.Length
            End If
        Next

        'see if the cells are overflowing the record width
        If maxLetters * rowHeight > columnWidth - wordNumberWidth Then
            rowHeight = CInt((columnWidth - wordNumberWidth) / maxLetters)
        End If


        ' Generate the table for each cell (question)
        For Each cell In ActivityDataTable.Cells
            ' One row table per question. Its rows are the '|'-separated lines of the question
            ' text, so an n-letter word from GenerateActivityData gives an n by n grid.
            rowTable = New Table
            answerString = cell.Labels("answer").Text

            'split the row into question lines
            Dim question() As String = Split(cell.Labels("question").Text, "|")

            'create the rows
            For lineCount As Integer = 0 To UBound(question)
                newRow = New Row

                'get the question line
                Dim questLine As String = question(lineCount)

                'create each label in the row
                For numberCounter = 0 To questLine.Length - 1
                    newLabel = New XLabel
                    ' A '_' marks a blank: the box takes the answer letter at the same index and
                    ' is flagged as an answer in KeyColor. Question line and answer have equal
                    ' length because GenerateActivityData only swaps letters for '_'.
                    If questLine.Substring(numberCounter, 1) = "_" Then
                        newLabel.Text = answerString.Substring(numberCounter, 1)
                        newLabel.Answer = True
                        newLabel.AnswerFontColor = Me.KeyColor
                    Else
                        newLabel.Text = questLine.Substring(numberCounter, 1)
                        newLabel.FontColor = activityColor 'All the words are in the same font color
                    End If
                    ' Case is applied per box after the letter is chosen, so answer letters and
                    ' visible letters follow the same setting.
                    newLabel.Text = StringUtilities.ApplyTextCase(newLabel.Text, Me.TextCase)
                    newLabel.Height = rowHeight
                    ' Width equals height so the boxes are square and can be placed at multiples
                    ' of rowHeight in the final pass.
                    newLabel.Width = rowHeight
                    newLabel.DrawInRectangle = True
                    newLabel.Font = activityFont
                    newLabel.Borders.Color = Gridlines.LineColor
                    newLabel.Borders.Width = Gridlines.LineWidth
                    newLabel.Borders.Visible = True
                    newLabel.Borders.Top = True
                    newLabel.Borders.Left = True
                    newLabel.Borders.Right = True
                    newLabel.Borders.Bottom = True
                    newLabel.Alignment = StringAlignment.Center
                    newLabel.LineAlignment = StringAlignment.Center
                    newRow.Labels.Add(newLabel)
                Next
                newRow.Height = rowHeight
                rowTable.Rows.Add(newRow)
            Next
            ' Height of the question's whole grid, so 5 rows of 20 give 100; it decides whether
            ' the question still fits in the current column.
            rowTable.Height = rowTable.Rows.Count * rowHeight
            verticalColumns.Add(rowTable)
        Next


        ' Generate the numbers.
        numberOfQuestions = verticalColumns.Count
        tableHeight = activityTable.Height
        tableTop = activityTable.Top
        lineSpacing = VerticalSpacing
        ' hiddenLetter holds EvenDistribution's result for the question count and column count,
        ' and is used only as the number of questions after which the first column hands over to
        ' the second.
        hiddenLetter = Utilities.EvenDistribution(numberOfQuestions, columnCount)
        columnCounter = 0
        letterCounter = 0
        For Each rowTable In verticalColumns
            ' When the grid would not fit in the remaining height, the first of two columns moves
            ' to the second; otherwise a new page is started.
            If tableHeight < rowTable.Height Then
                ' Move onto the next column or none if this page is the last page.
                If columnCounter = 0 And columnCount = 2 Then
                    columnCounter = 1
                    tableTop = activityTable.Top
                    tableHeight = activityTable.Height
                Else
                    ' AddNewPage returns a table whose bounds serve as the new page's work area.
                    columnTable = AddNewPage()
                    ' Create the column table.
                    activityTable = New Table
                    activityTable.Width = columnTable.Width
                    activityTable.Left = columnTable.Left
                    activityTable.Top = columnTable.Top
                    activityTable.Height = columnTable.Height
                    If columnCount = 1 Then
                        column = New Column
                        column.Left = activityTable.Left
                        column.Width = columnWidth
                        activityTable.Columns.Add(column)
                    Else
                        column = New Column
                        column.Left = activityTable.Left
                        column.Width = columnWidth
                        activityTable.Columns.Add(column)
                        column = New Column
                        column.Left = activityTable.Left + CInt(CSng(activityTable.Width / 2))
                        column.Width = columnWidth
                        activityTable.Columns.Add(column)
                    End If
                    tableTop = activityTable.Top
                    tableHeight = activityTable.Height
                    ' Save the activity table.
                    m_ActivityPageTables.Add(activityTable)
                    columnCounter = 0
                    ' The split is recomputed for the questions still to place; with 30 of 50
                    ' placed, 20 remain to share between the new page's columns.
                    totalWords = numberOfQuestions - bigNumberCounter
                    hiddenLetter = Utilities.EvenDistribution(totalWords, columnCount)
                    letterCounter = 0
                End If
            End If
            ' Only the grid's top is fixed here; rows and boxes inside it get their positions in
            ' the final pass.
            rowTable.Top = tableTop

            ' Generate and add the correct word number.
            newLabel = New XLabel
            newLabel.Top = tableTop
            newLabel.Width = wordNumberWidth
            newLabel.Left = activityTable.Columns.Item(columnCounter).Left
            newLabel.Height = rowHeight

            ' Numbers run on across columns and pages because bigNumberCounter is never reset.
            newLabel.Text = CStr(bigNumberCounter + 1) & _
                            "."
            newLabel.DrawInRectangle = False
            newLabel.Alignment = StringAlignment.Near
            newLabel.LineAlignment = StringAlignment.Near
            newLabel.Font = activityFont
            newLabel.FontColor = activityColor

            ' The number sits at the column's left edge at the grid's top. After both are added,
            ' the next top and the remaining height move by the grid height plus VerticalSpacing,
            ' so 100 + 15 = 115 units.
            activityTable.Columns.Item(columnCounter).Labels.Add(newLabel)

            ' Add the new row table to the correct column.
            activityTable.Columns.Item(columnCounter).Tables.Add(rowTable)

            ' Save the next row table top.
            tableTop = rowTable.Top + rowTable.Height + lineSpacing
            ' Increment the column height.
            activityTable.Columns.Item(columnCounter).Height += (rowTable.Height + lineSpacing)

            ' Save the new table height.
            tableHeight -= (rowTable.Height + lineSpacing)

            ' Increment the number counters.
            bigNumberCounter += 1
            letterCounter += 1

            ' Once the split count is reached in the first of two columns, placement jumps to the
            ' top of the second. In one-column mode the count has no effect and only running out
            ' of page height breaks the list. With 10 questions and a split value of 5, questions
            ' 6 to 10 start at the top of the right column.
            If letterCounter = hiddenLetter Then
                If columnCounter = 0 And columnCount = 2 Then
                    columnCounter = 1
                    tableTop = activityTable.Top
                    tableHeight = activityTable.Height
                End If
            End If
        Next

        ' Generate the vertical columns.
        Dim counter As Integer

        ' Go through each page.
        For Each activityTable In m_ActivityPageTables
            ' Go through each column and label it.
            For Each column In activityTable.Columns
                ' go through each table in each column.
                For Each rowTable In column.Tables
                    ' Go through each row in the row table 
                    ' and set the top of the row.
                    counter = 0
                    ' Rows in a grid are stacked rowHeight apart and indented past the number
                    ' label; row 2 of a grid at top 200 with side 20 sits at 240.
                    For Each newRow In rowTable.Rows
                        newRow.Left = column.Left + wordNumberWidth
                        newRow.Top = rowTable.Top + rowHeight * counter
                        counter += 1
                        rowCounter = 0
                        ' Now go through each label in the row
                        ' and set the size and position.
                        For Each newLabel In newRow.Labels
                            newLabel.Top = newRow.Top
                            ' Boxes sit edge to edge; a row left of 80 and a side of 20 put the
                            ' third box at 120.
                            newLabel.Left = newRow.Left + rowHeight * rowCounter
                            rowCounter += 1
                        Next
                    Next
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Copies the working words into ActiveWordlist and builds n lines for each word of n letters,
    ''' with some positions replaced by '_'. When the target is at least n - 1, each line leaves one
    ''' letter visible and each line shows a different one. Otherwise each line blanks letterCount
    ''' positions and no two lines blank the same set. Lines are joined with '|' and written to the
    ''' cell with the same index.
    ''' </summary>
    Public Sub GenerateActivityData()

        Dim wordCounter As Integer
        Dim randomNumberCounter As Integer
        Dim numberCounter As Integer
        Dim randomNumberCheck As Integer
        Dim skipLetterFlag As Boolean = True
        Dim choicesList As ListBox
        Dim hiddenLetterList As ListBox
        Dim hiddenLetterString As String
        Dim letterCounter As Integer
        Dim letterCount As Integer
        Dim newWord As String
        Dim newWordLength As Integer
        Dim newModifiedWord As String
        Dim modifiedLine As String
        Dim newItem As WordItem
        Dim testString As String
        Dim blankCharacter As String
        Dim hiddenLetterCondition As Integer

        Dim randomNumberList() As Integer
        Dim randomCharacters() As String
        Dim randomCharacterIndex As Integer

        Dim rn As New RandomGenerator


        ' Cleared and refilled in WorkingWordlist order, so its indices match the cells built from
        ' that list.
        ActiveWordlist.Clear()

        ' Parse the caps words from the working wordlist.
        For wordCounter = 0 To WorkingWordlist.Count - 1
            newItem = New WordItem
            newItem.Word = WorkingWordlist.Item(wordCounter).Word
            newItem.Clue = WorkingWordlist.Item(wordCounter).Clue
            ActiveWordlist.Add(newItem)
        Next

        ' Create the blank character.
        blankCharacter = "_"

        ' Get the number of random letters.
        hiddenLetterCondition = HiddenLetters
        hiddenLetterString = String.Empty
        skipLetterFlag = True
        hiddenLetterList = New ListBox
        choicesList = New ListBox
        testString = String.Empty

        ' Now go through the word list and replace a 
        ' letter with the blank character.
        For Each newItem In ActiveWordlist
            newModifiedWord = String.Empty
            modifiedLine = String.Empty

            ' Get the word to modify.
            newWord = newItem.Word

            newWordLength = newWord.Length
            ' Make sure that the word has equal or more letters than the modify condition.
            If hiddenLetterCondition >= newWordLength Then
                letterCount = newWordLength - 1
            Else
                ' Get the random letter count.
                letterCount = hiddenLetterCondition
            End If

            ' Clear the hidden letter list.
            hiddenLetterList.Items.Clear()
            choicesList.Items.Clear()

            ' Taken when the cap applied and also when HiddenLetters is exactly n - 1, such as 1
            ' on a two-letter word.
            If letterCount = newWord.Length - 1 Then
                For wordCounter = 0 To newWordLength - 1
                    skipLetterFlag = True
                    Do While skipLetterFlag = True

                        ' Get the list of random numbers.
                        ReDim randomNumberList(newWordLength - 1)
                        ' Only element 0 of the fresh random list is used, as the index of the
                        ' letter to leave visible.
                        rn.RandomNumbers(randomNumberList)

                        ' Generate a random character index.
                        testString = randomNumberList(0).ToString(CultureInfo.CurrentCulture)
                        ' An index already used for an earlier line jumps to ReRandomize, which
                        ' ends this pass with skipLetterFlag still True, so a new index is drawn.
                        For randomNumberCounter = 0 To choicesList.Items.Count - 1
                            If testString = CStr(choicesList.Items.Item(randomNumberCounter)) Then
                                skipLetterFlag = True
                                GoTo ReRandomize
                            End If
                        Next

                        choicesList.Items.Add(testString)
                        skipLetterFlag = False

                        hiddenLetterString = String.Empty
                        'Get the hidden letters:
                        For letterCounter = 0 To newWordLength - 1
                            If letterCounter = CInt(testString) Then
                                'Don't add this hidden letter to the list
                            Else
                                If letterCounter = 0 Then
                                    hiddenLetterString = letterCounter.ToString(CultureInfo.CurrentCulture)
                                ElseIf letterCounter = 1 And CInt(testString) = 0 Then
                                    'Handle situation where 0 was chosen as an answer letter
                                    'So "1" and higher are not part of the hiddenLetterString
                                    hiddenLetterString = letterCounter.ToString(CultureInfo.CurrentCulture)
                                Else
                                    hiddenLetterString = hiddenLetterString & "|" & CStr(letterCounter)
                                End If
                            End If
                        Next
                        hiddenLetterList.Items.Add(hiddenLetterString)
ReRandomize:
                    Loop
                Next

            Else
                'Get the right number of hidden letters
                For wordCounter = 0 To newWordLength - 1
                    skipLetterFlag = True
                    Do While skipLetterFlag = True
                        ' Get the list of random numbers.
                        ReDim randomNumberList(newWordLength - 1)
                        ' A fresh random list is drawn on each attempt; only its first letterCount
                        ' entries become blank positions.
                        rn.RandomNumbers(randomNumberList)
                        ' Sorting just those entries makes the same set always give the same
                        ' string, so the duplicate check below compares sets; 3 then 1, or 1 then
                        ' 3, both give '1|3'.
                        Array.Sort(randomNumberList, 0, letterCount)
                        hiddenLetterString = String.Empty
                        For letterCounter = 0 To letterCount - 1
                            If letterCounter = 0 Then
                                hiddenLetterString = randomNumberList(letterCounter).ToString(CultureInfo.CurrentCulture)
                            Else
                                hiddenLetterString = hiddenLetterString & "|" & randomNumberList(letterCounter).ToString(CultureInfo.CurrentCulture)
                            End If
                        Next
                        ' A set already used for an earlier line is rejected and drawn again via
                        ' ReRandomize2.
                        For numberCounter = 0 To hiddenLetterList.Items.Count - 1
                            If hiddenLetterString = CStr(hiddenLetterList.Items.Item(numberCounter)) Then
                                skipLetterFlag = True
                                GoTo ReRandomize2
                            End If
                        Next
                        hiddenLetterList.Items.Add(hiddenLetterString)

                        skipLetterFlag = False
ReRandomize2:
                    Loop
                Next
            End If

            'Put the hidden letters in for actual words:
            For letterCounter = 0 To newWordLength - 1
                ' Each stored index list rebuilds the word with '_' at its listed positions, so
                ' 'HOUSE' with '1|3' becomes 'H_U_E'.
                modifiedLine = String.Empty
                'Put a hidden letter on each hidden letter drawn
                For numberCounter = 0 To newWordLength - 1
                    hiddenLetterString = CStr(hiddenLetterList.Items(letterCounter))
                    randomCharacters = Split(hiddenLetterString, "|")
                    For randomNumberCheck = 0 To UBound(randomCharacters)
                        testString = randomCharacters(randomNumberCheck)
                        randomCharacterIndex = CInt(testString)
                        If numberCounter = randomCharacterIndex Then
                            modifiedLine &= blankCharacter
                            ' Skips appending the real letter once the position is blanked.
                            GoTo secondLoop
                        End If
                    Next
                    modifiedLine &= newWord.Substring(numberCounter, 1)
secondLoop:
                Next
                ' Lines are joined with '|', the separator ActivityLayout splits on to make grid
                ' rows; inside hiddenLetterList the same character separates indices instead.
                If letterCounter = 0 Then
                    newModifiedWord = newModifiedWord & modifiedLine
                Else
                    newModifiedWord = newModifiedWord & "|" & modifiedLine
                End If
            Next

            ' Enter the modified word.
            newItem.ModifiedWord = newModifiedWord

        Next

        ' Now populate the activity data table.
        For numberCounter = 0 To ActivityDataTable.Cells.Count - 1
            ' Relies on BuildActivityDataTable having made one cell per word in the same order, so
            ' cell i belongs to ActiveWordlist item i.
            ActivityDataTable.Cells.Item(numberCounter).Labels.Item("number").Text = CStr(numberCounter + 1) & _
                                                                                     "."
            ActivityDataTable.Cells.Item(numberCounter).Labels.Item("question").Text = ActiveWordlist.Item(numberCounter).ModifiedWord
            ' OriginalTextCase keeps the unconverted text alongside Text for both question and
            ' answer.
            ActivityDataTable.Cells.Item(numberCounter).Labels.Item("question").OriginalTextCase = ActiveWordlist.Item(numberCounter).ModifiedWord
            ActivityDataTable.Cells.Item(numberCounter).Labels.Item("answer").Text = ActiveWordlist.Item(numberCounter).Word
            ActivityDataTable.Cells.Item(numberCounter).Labels.Item("answer").OriginalTextCase = ActiveWordlist.Item(numberCounter).Word

        Next

    End Sub

#Region "XML Serialization"

    ''' <summary>
    ''' Reads settings from the older file format, where each setting is a Name, Type and Value
    ''' group nested up to three levels below ActivitySettings. A Name element starts a new item and
    ''' the Value element completes and stores it, so each group is expected to give Name before
    ''' Type and Value. The collected items are then matched by name onto properties; names not
    ''' listed are ignored.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(navigator As System.Xml.XPath.XPathNavigator, loadSettingsOnly As Boolean)

        LoadLegacyCommonActivitySettings(navigator)

        Dim itemList As New DataCollection
        Dim Item As DataItem = Nothing

        Dim wordItem As WordItem
        Dim iterator As Xml.XPath.XPathNodeIterator
        ' Only the first matching ActivitySettings element is read.
        iterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        iterator.MoveNext()
        Dim iterSub As Xml.XPath.XPathNodeIterator
        iterSub = iterator.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)
        Dim iterSubSub As Xml.XPath.XPathNodeIterator
        Do While iterSub.MoveNext
            iterSubSub = iterSub.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)
            Do While iterSubSub.MoveNext
                Select Case iterSubSub.Current.Name
                    Case "Name"
                        Item = New DataItem
                        Item.ItemA = iterSubSub.Current.Value
                    Case "Type"
                        Item.ItemB = iterSubSub.Current.Value
                    Case "Value"
                        Item.ItemC = iterSubSub.Current.Value
                        itemList.Add(Item)
                End Select
                Dim iterSubSubSub As Xml.XPath.XPathNodeIterator
                iterSubSubSub = iterSubSub.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)
                Do While iterSubSubSub.MoveNext
                    Select Case iterSubSubSub.Current.Name
                        Case "Name"
                            Item = New DataItem
                            Item.ItemA = iterSubSubSub.Current.Value
                        Case "Type"
                            Item.ItemB = iterSubSubSub.Current.Value
                        Case "Value"
                            Item.ItemC = iterSubSubSub.Current.Value
                            itemList.Add(Item)
                    End Select
                    Dim iterSubSubSubSub As Xml.XPath.XPathNodeIterator
                    iterSubSubSubSub = iterSubSubSub.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)
                    Do While iterSubSubSubSub.MoveNext
                        Select Case iterSubSubSubSub.Current.Name
                            Case "Name"
                                Item = New DataItem
                                Item.ItemA = iterSubSubSubSub.Current.Value
                            Case "Type"
                                Item.ItemB = iterSubSubSubSub.Current.Value
                            Case "Value"
                                Item.ItemC = iterSubSubSubSub.Current.Value
                                itemList.Add(Item)
                        End Select
                    Loop
                Loop
            Loop
        Loop
        For Each Item In itemList
            Select Case Item.ItemA
                Case "ActivityTextColor"
                    Me.TextColor = Utilities.GetColorFromString(Item.ItemC)
                Case "ActivityFont"
                    ' Goes through the TextFont setter, so a font of 145 points or more from the
                    ' file leaves the current font in place.
                    Me.TextFont = FontUtilities.GetFontFromString(Item.ItemC)
                Case "HiddenLetters"
                    ' CInt needs numeric text here; anything else throws and stops the load.
                    Me.HiddenLetters = CInt(Item.ItemC)
                Case "ActivityTextCase"
                    Me.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(Item.ItemC)
                Case "ActivityMaximumWords"
                    Me.MaximumWords = CInt(Item.ItemC)
                Case "AnswerColor"
                    Me.KeyColor = Utilities.GetColorFromString(Item.ItemC)
                Case "Randomized"
                    Me.Randomized = Utilities.GetBooleanFromYesNo(Item.ItemC)
                Case "Columns"
                    Me.Columns = Enumerations.ColumnsStringToEnumeration(Item.ItemC)
                Case "LineSpacing"
                    Me.VerticalSpacing = CInt(Item.ItemC)
                Case "GridlineColor"
                    Me.Gridlines.LineColor = Utilities.GetColorFromString(Item.ItemC)
                Case "GridlineWidth"
                    Me.Gridlines.LineWidth = CInt(Item.ItemC)
            End Select
        Next

        ' Settings-only loads stop before the word lists.
        If loadSettingsOnly Then Exit Sub

        ' Each word list entry becomes a LegacyWordlist item; Boolean.Parse accepts only 'True' or
        ' 'False' text in any letter case, and WordNumber needs numeric text.
        iterator = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", True)
        iterator.MoveNext()
        iterSub = iterator.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)
        While iterSub.MoveNext
            wordItem = New WordItem
            iterSubSub = iterSub.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)
            While iterSubSub.MoveNext
                Select Case iterSubSub.Current.Name
                    Case "Word"
                        wordItem.Word = iterSubSub.Current.Value
                    Case "Clue"
                        wordItem.Clue = iterSubSub.Current.Value
                    Case "Selected"
                        wordItem.Selected = Boolean.Parse(iterSubSub.Current.Value)
                    Case "Active"
                        wordItem.Active = Boolean.Parse(iterSubSub.Current.Value)
                    Case "Placed"
                        wordItem.Placed = Boolean.Parse(iterSubSub.Current.Value)
                    Case "WordNumber"
                        wordItem.WordNumber = CInt(iterSubSub.Current.Value)
                End Select
            End While
            Me.LegacyWordlist.Add(wordItem)
        End While

        iterator = navigator.SelectDescendants("WordListFilePath", "Schoolhouse Technologies", True)
        iterator.MoveNext()
        iterSub = iterator.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)
        While iterSub.MoveNext
            Select Case iterSub.Current.Name
                Case "FilePath"
                    Me.WordlistFilePath = iterSub.Current.Value
            End Select
        End While

        ' Active words carry only the word and clue in this format.
        iterator = navigator.SelectDescendants("ActiveWordList", "Schoolhouse Technologies", True)
        iterator.MoveNext()
        iterSub = iterator.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)
        While iterSub.MoveNext
            wordItem = New WordItem
            iterSubSub = iterSub.Current.SelectChildren(Xml.XPath.XPathNodeType.Element)
            While iterSubSub.MoveNext
                Select Case iterSubSub.Current.Name
                    Case "Word"
                        wordItem.Word = iterSubSub.Current.Value
                    Case "Clue"
                        wordItem.Clue = iterSubSub.Current.Value
                End Select
            End While
            Me.ActiveWordlist.Add(wordItem)
        End While

    End Sub

    ''' <summary>
    ''' Reads the current format in the order WriteProperties writes it: reflected properties under
    ''' 'MyActivity', gridlines and, unless settings only, the filters, three word lists and the
    ''' data table. The saved data table lets GenerateFromFile reproduce the same blanks instead of
    ''' drawing new ones. Always returns True.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(navigator As System.Xml.XPath.XPathNavigator, loadSettingsOnly As Boolean) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Gridlines.ReadProperties(navigator)

        If loadSettingsOnly Then Return True

        Display.FilterLevels.ReadProperties(navigator)
        Display.FilterClassifications.ReadProperties(navigator)
        ActivityWordlist.ReadProperties(navigator, "Wordlist")
        WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        ActivityDataTable.ReadProperties(navigator, "ActivityData")

        Return True

    End Function

    ''' <summary>
    ''' Returns at once when the writer is Nothing; otherwise each section writer returns the writer
    ''' that is passed on, and the data table is written last, matching the read order.
    ''' </summary>
    Public Overrides Function WriteProperties(writer As System.Xml.XmlTextWriter, saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter

        If writer Is Nothing Then Return writer

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Gridlines.WriteProperties(writer)

        If saveSettingsOnly Then Return writer

        writer = Display.FilterLevels.WriteProperties(writer)
        writer = Display.FilterClassifications.WriteProperties(writer)
        writer = ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
        writer = ActivityDataTable.WriteProperties(writer, "ActivityData")


        Return writer

    End Function
#End Region

#Region "Drawing/Printing/ETC..."

    ''' <summary>
    ''' Draws the page's table if one exists; page numbers past the last laid-out page draw nothing.
    ''' drawKey is passed through unchanged to the table.
    ''' </summary>
    Public Overrides Sub Draw(pageNumber As Integer, graphics As Graphics, leftOffset As Integer, topOffset As Integer, zoom As Single, drawKey As System.Boolean, stringFormat As StringFormat)
        Dim t As Table

        ' Make sure the page number exists before drawing the table.
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub

        t = m_ActivityPageTables.Item(pageNumber)
        t.Draw(graphics, _
               leftOffset, _
               topOffset, _
               zoom, _
               drawKey, _
               stringFormat)

    End Sub

    ''' <summary>
    ''' Same page guard as Draw, rendering to PDF instead.
    ''' </summary>
    Public Overrides Sub DrawPdf(pageNumber As Integer, graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, drawKey As Boolean)
        Dim t As Table

        ' Make sure the page number exists before drawing the table.
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub
        t = m_ActivityPageTables.Item(pageNumber)
        t.DrawPdf(graphics, drawKey)
    End Sub

#End Region

#Region "CleanUp"

    ' To detect redundant calls
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' disposedValue makes repeated calls do nothing. The font, page tables and gridlines are
        ' released, and the base class disposed, only when called with disposing True.
        If Not Me.disposedValue Then
            If disposing Then
                If Not TextFont Is Nothing Then
                    TextFont.Dispose()
                End If
                If Not m_ActivityPageTables Is Nothing Then
                    m_ActivityPageTables.Dispose()
                End If
                If Not _gridlines Is Nothing Then _gridlines.Dispose()
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region

#Region "Unit Testing"
    ''' <summary>
    ''' Hands this instance to TestProperties.
    ''' </summary>
    Public Overrides Sub RunTests()
        TestProperties(Me)

    End Sub
#End Region

End Class
