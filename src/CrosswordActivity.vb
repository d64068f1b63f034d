Imports VisualHint.SmartPropertyGrid
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Globalization
Imports System.Xml
Imports System.Xml.XPath

Public Class CrosswordActivity
    Inherits WordlistActivity

    Private m_MyWordBank As New WordBank1
    Private m_MyClues As New CrosswordClues
    Private m_UnplacedWords As New CrosswordsCollection
    Private m_TempCrosswordTable As New Table
    Private m_StartRows As Integer
    Private m_MaxRows As Integer

    Private Shared m_ActivityCount As Integer

    Private _myCrosswords As New CrosswordsCollection
    Public ReadOnly Property MyCrosswords() As CrosswordsCollection
        Get
            Return _myCrosswords
        End Get
    End Property

    Private _gridRows As Integer = 16
    <Browsable(True)> _
    Public Property GridRows() As Integer
        Get
            Return _gridRows
        End Get
        Set(ByVal Value As Integer)
            _gridRows = Value
        End Set
    End Property

    Private _gridColumns As Integer = 16
    <Browsable(True)> _
    Public Property GridColumns() As Integer
        Get
            Return _gridColumns
        End Get
        Set(ByVal Value As Integer)
            _gridColumns = Value
        End Set
    End Property

    Private _gridlineWidth As Integer = 1
    <Browsable(True)> _
    Public Property GridlineWidth() As Integer
        Get
            Return _gridlineWidth
        End Get
        Set(ByVal Value As Integer)
            _gridlineWidth = Value
        End Set
    End Property

    Private _maximumWords As Integer = 25
    <Browsable(True), _
    PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100)> _
    Public Property MaximumWords() As Integer
        Get
            Return _maximumWords
        End Get
        Set(ByVal Value As Integer)
            _maximumWords = Value
        End Set
    End Property

    Private _textFont As Font
    <Browsable(True), _
    PropertyFeel("Size", "editupdown"), PropertyLook("Name", GetType(PropertyFontNameLook)), PropertyFeel("Name", "editlist"), _
    PropertyFeel("Bold", "list"), PropertyFeel("Italic", "list"), PropertyFeel("Underline", "list"), _
    PropertyFeel("Size", "editupdown"), PropertyValueDisplayedAs("Bold", "Yes", "No"), PropertyValueDisplayedAs("Italic", "Yes", "No"), _
    PropertyValueDisplayedAs("Underline", "Yes", "No")> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' Nothing and sizes of 145 points or more are ignored, and the current font is kept.
            ' This matches the 144-point maximum stated in the grid.
            If value IsNot Nothing AndAlso value.Size < 145 Then
                _textFont = value
            End If
        End Set
    End Property

    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    <Browsable(True), _
    PropertyValueDisplayedAs("Lowercase", "Uppercase", "Original Case")> _
    Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal Value As TextCaseExtendedEnumeration)
            _textCase = Value
        End Set
    End Property

    Private _keyColor As Color = Color.Red
    <Browsable(True), _
    Editor(GetType(PropertyEditors.EditorColor), GetType(Drawing.Design.UITypeEditor)), _
    ForceEditor()> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal Value As Color)
            _keyColor = Value
        End Set
    End Property

    Private _squareSize As Integer = 14
    <Browsable(True), _
    PropertyValidator(GetType(PropertyValidatorMinMax), 8, 28)> _
    Public Property SquareSize() As Integer
        Get
            Return _squareSize
        End Get
        Set(ByVal Value As Integer)
            _squareSize = Value

            ' A square size change resizes the letter font to SquareSize - 2 and the number font
            ' to 60 percent, with a floor of 8. SquareSize 14 gives 12 and 8, 20 gives 18 and 12,
            ' and 8 gives 6 and 8. TextFont must already be set, which the constructor does first.
            TextFont = New Font(TextFont.Name, _squareSize - 2, TextFont.Style)

            Dim numbersSquareFontSize As Integer = CInt(_squareSize * 0.6)
            If numbersSquareFontSize < 8 Then
                numbersSquareFontSize = 8
            End If
            Numbers.TextFont = New Font(Numbers.TextFont.Name, numbersSquareFontSize, Numbers.TextFont.Style)
        End Set
    End Property

    Private _gridlineColor As Color = Color.DimGray
    <Browsable(True), _
    Editor(GetType(PropertyEditors.EditorColor), GetType(Drawing.Design.UITypeEditor)), _
    ForceEditor()> _
    Public Property GridlineColor() As Color
        Get
            Return _gridlineColor
        End Get
        Set(ByVal Value As Color)
            _gridlineColor = Value
        End Set
    End Property

    Private _allowUnconnected As Boolean
    <Browsable(True), _
    PropertyValueDisplayedAs("", "")> _
    Public Property AllowUnconnected() As Boolean
        Get
            Return _allowUnconnected
        End Get
        Set(ByVal Value As Boolean)
            _allowUnconnected = Value
        End Set
    End Property

    Private _crosswordColor As Color = Color.White
    <Browsable(True), _
    Editor(GetType(PropertyEditors.EditorColor), GetType(Drawing.Design.UITypeEditor)), _
    ForceEditor()> _
    Public Property CrosswordColor() As Color
        Get
            Return _crosswordColor
        End Get
        Set(ByVal Value As Color)
            _crosswordColor = Value
        End Set
    End Property

    Private _backgroundColor As Color = Color.White
    <Browsable(True), _
    Editor(GetType(PropertyEditors.EditorColor), GetType(Drawing.Design.UITypeEditor)), _
    ForceEditor()> _
    Public Property BackgroundColor() As Color
        Get
            Return _backgroundColor
        End Get
        Set(ByVal Value As Color)
            _backgroundColor = Value
        End Set
    End Property

    Private _border As Boolean
    <Browsable(True), _
    PropertyValueDisplayedAs("", "")> _
     Public Property Border() As Boolean
        Get
            Return _border
        End Get
        Set(ByVal Value As Boolean)
            _border = Value
        End Set
    End Property

    Private _orphanedSquareColor As Color = Color.Gray
    <Browsable(True), _
    Editor(GetType(PropertyEditors.EditorColor), GetType(Drawing.Design.UITypeEditor)), _
    ForceEditor()> _
    Public Property OrphanedSquareColor() As Color
        Get
            Return _orphanedSquareColor
        End Get
        Set(ByVal Value As Color)
            _orphanedSquareColor = Value
        End Set
    End Property

    Private _concatenate As Boolean = True
    <Browsable(True), _
    PropertyValueDisplayedAs("", "")> _
    Public Property Concatenate() As Boolean
        Get
            Return _concatenate
        End Get
        Set(ByVal value As Boolean)
            _concatenate = value
        End Set
    End Property

    Private _hints As New HintPropertiesC
    Public Property Hints() As HintPropertiesC
        Get
            Return _hints
        End Get
        Set(ByVal Value As HintPropertiesC)
            _hints = Value
        End Set
    End Property

    Private _clues As New CluesPropertiesB
    Public Property Clues() As CluesPropertiesB
        Get
            Return _clues
        End Get
        Set(ByVal Value As CluesPropertiesB)
            _clues = Value
        End Set
    End Property

    Private _wordBank As New WordBankPropertiesA
    Public Property WordBank() As WordBankPropertiesA
        Get
            Return _wordBank
        End Get
        Set(ByVal Value As WordBankPropertiesA)
            _wordBank = Value
        End Set
    End Property

    Private _numbers As New NumberProperties
    Public Property Numbers() As NumberProperties
        Get
            Return _numbers
        End Get
        Set(ByVal Value As NumberProperties)
            _numbers = Value
        End Set
    End Property

    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")
        Dim catStruct As PropertyEnumerator = Nothing
        Dim prp As PropertyEnumerator = Nothing
        'Set the Return filter to be incremented in the generic property grid.
        propGrid = GetInitialProperties(propGrid)
        'Apend the root category for this activity.
        catStruct = propGrid.AppendRootCategory(1, "Activity")
        ' Properties tagged Generate are the ones read during word placement: word count, square
        ' size, unconnected placement and concatenation. Those tagged Refresh1 are read only by
        ' formatting and layout.
        prp = propGrid.AppendProperty(catStruct, 4, "Maximum Words", Me, "MaximumWords", "")
        prp.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prp.Property.Tag = PropertyTagEnumeration.Generate
        prp.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."
        prp = propGrid.AppendProperty(catStruct, 1, "Font", Me, "TextFont", "", _
        New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), _
        New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
        prp.Property.Tag = PropertyTagEnumeration.Refresh1
        prp.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."
        prp = propGrid.AppendProperty(catStruct, 1, "Case", Me, "TextCase", "")
        prp.Property.Feel = propGrid.GetRegisteredFeel("list")
        prp.Property.Comment = "Specifies the case the activity text is displayed in."
        prp.Property.Tag = PropertyTagEnumeration.Refresh1
        prp = propGrid.AppendProperty(catStruct, 1, "Key Color", Me, "KeyColor", "")
        prp.Property.Tag = PropertyTagEnumeration.Refresh1
        prp.Property.Comment = "Specifies the color used to display the answers on the answer key. Press the ellipsis button to display the color selection dialog."
        prp = propGrid.AppendProperty(catStruct, 4, "Square Size", Me, "SquareSize", "")
        prp.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prp.Property.Tag = PropertyTagEnumeration.Generate
        prp.Property.Comment = "Specifies the size of the crossword squares. Activity fonts will be automatically adjusted for best fit. Range 8 to 28."
        prp = propGrid.AppendProperty(catStruct, 2, "Allow Unconnected", Me, "AllowUnconnected", "")
        prp.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prp.Property.Value.Look = New PropertyCheckboxLook()
        prp.Property.Tag = PropertyTagEnumeration.Generate
        prp.Property.Comment = "Allows words that cannot be connected to other words to be placed in crossword with no connection."
        prp = propGrid.AppendProperty(catStruct, 1, "Line Color", Me, "GridlineColor", "")
        prp.Property.Tag = PropertyTagEnumeration.Refresh1
        prp.Property.Comment = "Specifies the line color of the crossword squares. Press the ellipsis button to display the color selection dialog."
        prp = propGrid.AppendProperty(catStruct, 1, "Crossword Color", Me, "CrosswordColor", "")
        prp.Property.Tag = PropertyTagEnumeration.Refresh1
        prp.Property.Comment = "Specifies the background color of the crossword squares. Press the ellipsis button to display the color selection dialog."
        prp = propGrid.AppendProperty(catStruct, 1, "Background Color", Me, "BackgroundColor", "")
        prp.Property.Tag = PropertyTagEnumeration.Refresh1
        prp.Property.Comment = "Specifies the background color of the entire crossword. Press the ellipsis button to display the color selection dialog."
        prp = propGrid.AppendProperty(catStruct, 2, "Border", Me, "Border", "")
        prp.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prp.Property.Value.Look = New PropertyCheckboxLook()
        prp.Property.Tag = PropertyTagEnumeration.Refresh1
        prp.Property.Comment = "Determines whether a border is drawn around the crossword."
        prp = propGrid.AppendProperty(catStruct, 1, "Orphaned Square Color", Me, "OrphanedSquareColor", "")
        prp.Property.Tag = PropertyTagEnumeration.Refresh1
        prp.Property.Comment = "Specifies the color used for single enclosed blank squares when the background color is white. Press the ellipsis button to display the color selection dialog."
        prp = propGrid.AppendProperty(catStruct, 2, "Concatenate", Me, "Concatenate", "")
        prp.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        prp.Property.Value.Look = New PropertyCheckboxLook()
        prp.Property.Tag = PropertyTagEnumeration.Generate
        prp.Property.Comment = "Determines whether compound, hyphenated, and punctuated words or phrases are concatenated."
        prp = propGrid.AppendProperty(catStruct, 5, "Bottom Padding", Me, "BottomPadding", "")
        prp.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prp.Property.Tag = PropertyTagEnumeration.Refresh1
        prp.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."

        'Get the properties for the subordinate classes
        Hints.GetProperties(propGrid)
        Me.Clues.GetProperties(propGrid)
        WordBank.GetProperties(propGrid)
        Numbers.GetProperties(propGrid)
    End Sub

    Public Sub New()
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
        ' The shared count rises with every instance and is never lowered. It numbers default
        ' titles such as "Crossword 3".
        m_ActivityCount += 1
        ActivityName = "Crossword"
        TitleText = "Crossword"
        InstructionsText = "Using the Across and Down clues, write the correct words in the numbered grid below."
    End Sub

    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        ActivityTitle = ActivityName & " " & m_ActivityCount
        ' 0 hides the word bank, 1 shows it, and any other option keeps its current visibility.
        Select Case options.ShowWordBank
            Case 0
                WordBank.Visible = False
            Case 1
                WordBank.Visible = True
            Case Else
        End Select
    End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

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

    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor
            AddNewPage()
            Display.LoadPropertyGrid(Me)
            Zoom = MySettings.AppSettings.Zoom

            If WorkingWordlist.Count > 0 Then
                'If this worksheet has been opened from a legacy shf file type,
                'create the tables, get the activity data from the activity data table,
                'reload the working wordlist and the word bank list and update their selection status,
                'fill the word bank list, and then apply the activity table formatting and perform the
                'activity layout because these are performed during activity generation but are not persisted
                'in the activity or worksheet files.

                If OpenedFromLegacyFile Then

                    ' Legacy files do not store the table structure, so CreateTables must run
                    ' before GetActivityData fills its cells by index. The word bank list is then
                    ' refilled from the placed words.
                    CreateTables()
                    GetActivityData()
                    LoadPlacedWordlist()
                    FillWordBankList(PlacedWordlist, WordBank.WordOrder)

                End If

                ' Formatting and layout are not saved in either file format, so they are redone on
                ' every load.
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If
            DrawPage()
            ShowUnplacedWords()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor
            Pages.Clear()
            AddNewPage()
            UpdateWordlistSelectionChanges()
            LoadWorkingWordlist()

            ' With an empty working list there is nothing to place, and only the page is drawn.
            If WorkingWordlist.Count > 0 Then
                ' The order matters. Numbers are assigned on the freshly transferred table before
                ' formatting. The word bank list is filled before ActivityLayout, whose
                ' AddWordBank reads WordBankList.
                CreateActivityElements()
                GenerateActivityData()
                PlaceIndexNumbers()
                LoadPlacedWordlist()
                ApplyActivityTableFormatting()
                FillWordBankList(PlacedWordlist, WordBank.WordOrder)
                ActivityLayout()
            End If
            DrawPage()

            FormWorkspace.MenuUpdate()
            ShowUnplacedWords()
            ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            Cursor.Current = Cursors.WaitCursor
            SetupDocument()
            If WorkingWordlist.Count > 0 Then
                ApplyActivityTableFormatting()
                ' Only level 2 rebuilds the word bank list. Level 1 keeps the existing list and
                ' redoes formatting and layout.
                If level = 2 Then FillWordBankList(PlacedWordlist, WordBank.WordOrder)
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
        Return True
    End Function

    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)
        MyBase.ApplyFontChange(newFont)
        ' Each element keeps its own size and takes only the name and style of newFont.
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
        Numbers.TextFont = New Font(newFont.Name, Numbers.TextFont.Size, newFont.Style)
        Clues.TextFont = New Font(newFont.Name, Clues.TextFont.Size, newFont.Style)
        Clues.Headings.TextFont = New Font(newFont.Name, Clues.Headings.TextFont.Size, newFont.Style)
        WordBank.TextFont = New Font(newFont.Name, WordBank.TextFont.Size, newFont.Style)
        Refresh(1)
    End Sub

    ' Create row and column collections for the ActivityDataTable
    ' object and add an "identifier" and a "character" XLabel to each cell. 
    Public Sub CreateTables()
        ' Rebuilds an empty table of GridRows by GridColumns in row-major order, so cell index =
        ' row * GridColumns + column. GetActivityData fills the cells by those indices.
        Dim rowIndex, columnIndex As Integer
        Dim nextCell As Cell
        Dim nextColumn As Column
        Dim nextLabel As XLabel
        Dim nextRow As Row

        'Populate table with empty cells
        For rowIndex = 0 To GridRows - 1
            For columnIndex = 0 To GridColumns - 1
                nextCell = New Cell(columnIndex, rowIndex)
                nextLabel = New XLabel("identifier")
                nextCell.Labels.Add(nextLabel)
                nextLabel = New XLabel("character")
                nextCell.Labels.Add(nextLabel)
                ActivityDataTable.Cells.Add(nextCell)
            Next
        Next

        ' Define columns for the table
        For rowIndex = 0 To GridColumns - 1
            nextColumn = New Column
            ActivityDataTable.Columns.Add(nextColumn)
        Next

        ' For each row in the worksheet
        ' define the data necessary for populating the data in the ActivityDataTable object.
        For rowIndex = 0 To GridRows - 1
            nextRow = New Row
            ActivityDataTable.Rows.Add(nextRow)
        Next
    End Sub

    ''' <summary>
    ''' Sizes the working grid from the page. Columns and the row limit both come from how many
    ''' squares of twice SquareSize fit, minus one. For example, a width of 750 with SquareSize 14
    ''' gives CInt(750 / 28) - 1 = 26 columns.
    ''' </summary>
    Public Sub CreateActivityElements()
        Dim rowIndex, columnIndex, cornerSquare, numberColumns, numberRows, squareWidth As Integer
        Dim nextCell As Cell
        Dim nextColumn As Column
        Dim nextLabel As XLabel
        Dim nextRow As Row

        Dim p As Page = Pages(0)
        Dim t As Table = p.WorkArea

        m_TempCrosswordTable.Width = t.Width
        m_TempCrosswordTable.Height = t.Height

        squareWidth = SquareSize * 2

        numberColumns = CInt(m_TempCrosswordTable.Width / squareWidth) - 1
        m_MaxRows = CInt(m_TempCrosswordTable.Height / squareWidth) - 1
        ' The starting height is half the word count, capped at the page limit. CInt rounds halves
        ' to even, so 25 words give 12 rows.
        m_StartRows = CInt(WorkingWordlist.Count / 2)
        If m_StartRows > m_MaxRows Then m_StartRows = m_MaxRows

        m_TempCrosswordTable.Cells.Clear()
        m_TempCrosswordTable.Rows.Clear()
        m_TempCrosswordTable.Columns.Clear()

        'Populate table with empty cells
        For rowIndex = 0 To numberRows - 1
            For columnIndex = 0 To numberColumns - 1
                nextCell = New Cell(columnIndex, rowIndex)
                nextLabel = New XLabel("identifier")
                nextCell.Labels.Add(nextLabel)
                nextLabel = New XLabel("character")
                nextCell.Labels.Add(nextLabel)
                m_TempCrosswordTable.Cells.Add(nextCell)
            Next
        Next

        ' Define columns for the table
        For columnIndex = 0 To numberColumns - 1
            nextColumn = New Column
            For rowIndex = 0 To numberRows - 1
                nextCell = New Cell
                nextCell.BaseIndex = columnIndex + (rowIndex * numberColumns)
                nextColumn.Cells.Add(nextCell)
            Next
            m_TempCrosswordTable.Columns.Add(nextColumn)
        Next

        ' For each row in the worksheet
        ' define the data necessary for populating the data in the ActivityDataTable object.
        For rowIndex = 0 To numberRows - 1
            nextRow = New Row
            For columnIndex = 0 To numberColumns - 1
                nextCell = New Cell
                nextCell.BaseIndex = cornerSquare
                nextRow.Cells.Add(nextCell)
                cornerSquare += 1
            Next
            m_TempCrosswordTable.Rows.Add(nextRow)
        Next
    End Sub

    ''' <summary>
    ''' Grows the grid one row and rebuilds it empty at the current column count. Every letter
    ''' already placed is dropped.
    ''' </summary>
    Public Sub AddRowToGrid()
        m_StartRows += 1

        Dim rowIndex, columnIndex, cornerSquare, numberColumns As Integer
        Dim nextCell As Cell
        Dim nextColumn As Column
        Dim nextLabel As XLabel
        Dim nextRow As Row

        numberColumns = m_TempCrosswordTable.Columns.Count
        m_TempCrosswordTable.Cells.Clear()
        m_TempCrosswordTable.Rows.Clear()
        m_TempCrosswordTable.Columns.Clear()

        'Populate table with empty cells
        For rowIndex = 0 To m_StartRows - 1
            For columnIndex = 0 To numberColumns - 1
                nextCell = New Cell(columnIndex, rowIndex)
                nextLabel = New XLabel("identifier")
                nextCell.Labels.Add(nextLabel)
                nextLabel = New XLabel("character")
                nextCell.Labels.Add(nextLabel)
                m_TempCrosswordTable.Cells.Add(nextCell)
            Next
        Next

        ' Define columns for the table
        For columnIndex = 0 To numberColumns - 1
            nextColumn = New Column
            For rowIndex = 0 To m_StartRows - 1
                nextCell = New Cell
                ' The column view and the row view hold placeholder cells whose BaseIndex points
                ' into the flat Cells list. For example, with 26 columns, row 2 column 3 maps to
                ' 55 either way.
                nextCell.BaseIndex = columnIndex + (rowIndex * numberColumns)
                nextColumn.Cells.Add(nextCell)
            Next
            m_TempCrosswordTable.Columns.Add(nextColumn)
        Next

        ' For each row in the worksheet
        ' define the data necessary for populating the data in the ActivityDataTable object.
        For rowIndex = 0 To m_StartRows - 1
            nextRow = New Row
            For columnIndex = 0 To numberColumns - 1
                nextCell = New Cell
                nextCell.BaseIndex = cornerSquare
                nextRow.Cells.Add(nextCell)
                cornerSquare += 1
            Next
            m_TempCrosswordTable.Rows.Add(nextRow)
        Next
    End Sub

    ''' <summary>
    ''' Cells are visited in row-major order, and every cell whose identifier label has text
    ''' receives the next display number, 1, 2, 3 and so on. The raw text is the CrosswordNumber of
    ''' the word starting there. CrosswordNumber is 0 for the first word and goes up by one for each
    ''' later word just before it is added, so it equals that word's position in MyCrosswords.
    ''' </summary>
    Public Sub PlaceIndexNumbers()
        Dim i As Integer
        Dim tempNumber, tempX, tempY As Integer
        Dim tempArray As String()
        For Each tempCell As Cell In ActivityDataTable.Cells
            If tempCell.Labels.Count <> 0 AndAlso tempCell.Labels(0).Text <> String.Empty Then
                i += 1
                ' A cell where both an across and a down word start holds two numbers joined by
                ' "|". Both words get the same display number. The bar never comes first because a
                ' number is always written before it.
                If tempCell.Labels(0).Text.IndexOf("|", StringComparison.OrdinalIgnoreCase) > 0 Then
                    tempArray = Split(tempCell.Labels(0).Text, "|")
                    ' Parsed with the current culture to match the
                    ' ToString(CultureInfo.CurrentCulture) that wrote these numbers.
                    tempX = Integer.Parse(tempArray(0), CultureInfo.CurrentCulture)
                    tempY = Integer.Parse(tempArray(1), CultureInfo.CurrentCulture)
                    ' A raw number with no matching entry in MyCrosswords is skipped, and the cell
                    ' still receives its display number.
                    Try
                        MyCrosswords(tempX).Index = i
                    Catch ex As ArgumentOutOfRangeException
                        ' This error is accepted.                  
                    End Try
                    Try
                        MyCrosswords(tempY).Index = i
                    Catch ex As ArgumentOutOfRangeException
                        ' This error is accepted.                  
                    End Try
                Else
                    tempNumber = Integer.Parse(tempCell.Labels(0).Text, CultureInfo.CurrentCulture)
                    Try
                        MyCrosswords(tempNumber).Index = i
                    Catch ex As ArgumentOutOfRangeException
                        ' This error is accepted.                    
                    End Try
                End If
                ' The raw crossword numbers are overwritten here. Running this method a second
                ' time on the same table would read display numbers as MyCrosswords positions, so
                ' it must run once, straight after GenerateActivityData.
                tempCell.Labels(0).Text = i.ToString(CultureInfo.CurrentCulture)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Text case is applied from OriginalTextCase each time, so a change of case or color only
    ''' needs this step, not a new placement.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()
        Dim nextCell As Cell
        ' Paint the table background only when it is not white
        ActivityDataTable.BackgroundColor = BackgroundColor
        ' A white background is not painted, so only a colored background fills the table.
        If BackgroundColor <> Color.White Then
            ActivityDataTable.PaintBackground = True
        Else
            ActivityDataTable.PaintBackground = False
        End If

        For Each nextCell In ActivityDataTable.Cells
            ' Assign the number label and the character label special properties for Crossword
            nextCell.Labels(0).DrawInRectangle = False
            nextCell.Labels(0).FontColor = Numbers.TextColor
            nextCell.Labels(0).Font = Numbers.TextFont
            nextCell.Labels(1).Answer = True
            nextCell.Labels(1).Text = StringUtilities.ApplyTextCase(nextCell.Labels(1).OriginalTextCase, TextCase)
            nextCell.Labels(1).AnswerText = nextCell.Labels(1).Text
            nextCell.Labels(1).DrawInRectangle = True
            nextCell.Labels(1).Alignment = StringAlignment.Center
            nextCell.Labels(1).LineAlignment = StringAlignment.Far

            nextCell.Borders.Color = GridlineColor
            nextCell.Borders.Width = GridlineWidth

            nextCell.Labels(1).Font = TextFont
            nextCell.Labels(1).AnswerFontColor = KeyColor

            ' Only letter squares get CrosswordColor. Empty squares stay transparent and show the
            ' table background.
            If nextCell.Labels(1).Text <> String.Empty Then
                ' Add a color to the background for the puzzle squares
                nextCell.PaintBackground = True
                nextCell.BackgroundColor = CrosswordColor
            Else
                nextCell.PaintBackground = False
                nextCell.BackgroundColor = Color.Transparent
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sizes and positions the grid at the top of the work area, centred horizontally. It then
    ''' shades orphaned squares, then builds clues, the word bank and hints in that order.
    ''' </summary>
    Public Sub ActivityLayout()
        Dim i, columnIndex, rowIndex As Integer
        Dim inBlankAreaAbove, inBlankAreaBelow, inBlankAreaLeft, inBlankAreaRight As Boolean
        Dim tempLeft, tempTop, tableWidth, tableHeight As Single
        Dim colorTest As String
        Dim columnCount, rowCount, colWidth, rowHeight As Integer
        Dim nextCell As Cell
        Dim nextColumn As Column
        Dim nextRow As Row

        Dim p As Page = Pages(0)
        Dim t As Table = p.WorkArea

        ' Resize the table based on the cell size to calculate table width and height
        Dim cellSize As Integer = SquareSize * 2
        rowCount = ActivityDataTable.Rows.Count
        columnCount = ActivityDataTable.Columns.Count
        tableWidth = columnCount * cellSize
        tableHeight = rowCount * cellSize
        ' Centres the grid: a work area 750 wide with a grid 448 wide leaves 151 on each side,
        ' added to t.Left.
        tempLeft = CInt(t.Left + (t.Width - tableWidth) / 2)
        tempTop = t.Top

        ' Assign new dimensions to the activity data table
        ActivityDataTable.Left = tempLeft
        ActivityDataTable.Width = tableWidth
        ActivityDataTable.Height = tableHeight
        ActivityDataTable.Top = tempTop

        ' Set cell and column dimensions
        colWidth = cellSize
        For Each nextColumn In ActivityDataTable.Columns
            nextColumn.Left = tempLeft
            nextColumn.Top = tempTop
            nextColumn.Width = colWidth
            nextColumn.Height = tableHeight
            tempLeft = nextColumn.Left + nextColumn.Width
        Next

        rowHeight = cellSize
        For Each nextRow In ActivityDataTable.Rows
            nextRow.Left = ActivityDataTable.Left
            nextRow.Width = tableWidth
            nextRow.Height = rowHeight
            nextRow.Top = tempTop
            tempTop = nextRow.Top + nextRow.Height
        Next

        For Each nextCell In ActivityDataTable.Cells
            nextCell.PaintBackground = True
            nextCell.Left = ActivityDataTable.Columns(nextCell.ColNumber).Left
            nextCell.Width = ActivityDataTable.Columns(nextCell.ColNumber).Width
            nextCell.Height = ActivityDataTable.Rows(nextCell.RowNumber).Height
            nextCell.Top = ActivityDataTable.Rows(nextCell.RowNumber).Top
            If nextCell.Labels(1).Text <> String.Empty Then
                nextCell.Borders.Right = True ' Draw box for solution
                nextCell.Borders.Bottom = True
                nextCell.Borders.Left = True
                nextCell.Borders.Top = True
            End If


            nextCell.Labels(1).Left = nextCell.Left
            nextCell.Labels(1).Width = nextCell.Width
            nextCell.Labels(1).Height = nextCell.Height
            nextCell.Labels(1).Top = nextCell.Top

            nextCell.Labels(0).Left = nextCell.Left + 1 ' Assign position of index number
            nextCell.Labels(0).Top = nextCell.Top
            nextCell.Labels(0).Height = nextCell.Height
            nextCell.Labels(0).Width = nextCell.Width
        Next

        ' Check for each cell if using a background that a border is needed for extra solution squares
        For i = 0 To ActivityDataTable.Cells.Count - 1
            inBlankAreaLeft = False
            inBlankAreaRight = False
            inBlankAreaBelow = False
            inBlankAreaAbove = False

            If ActivityDataTable.Cells(i).Labels(1).AnswerText = String.Empty Then
                If columnIndex <> 0 Then
                    If ActivityDataTable.Cells(i - 1).Labels(1).AnswerText <> String.Empty Then
                        inBlankAreaLeft = True
                    End If
                End If

                If columnIndex <> columnCount - 1 Then
                    If ActivityDataTable.Cells(i + 1).Labels(1).AnswerText <> String.Empty Then
                        inBlankAreaRight = True
                    End If
                End If

                If rowIndex <> 0 Then
                    If ActivityDataTable.Cells(i - columnCount).Labels(1).AnswerText <> String.Empty Then
                        inBlankAreaAbove = True
                    End If
                End If

                If rowIndex <> rowCount - 1 Then
                    If ActivityDataTable.Cells(i + columnCount).Labels(1).AnswerText <> String.Empty Then
                        inBlankAreaBelow = True
                    End If
                End If

                If inBlankAreaLeft And inBlankAreaRight And inBlankAreaAbove And inBlankAreaBelow = True Then
                    ' If this white square is completely surrounded by cells containing a solution then add a gray background
                    colorTest = BackgroundColor.ToArgb.ToString(CultureInfo.CurrentCulture)
                    ' -1 is the ARGB value of opaque white. Only then does an enclosed blank
                    ' square get OrphanedSquareColor. For any other background it keeps the
                    ' background color.
                    If colorTest = "-1" Then ' For cases when the background is white
                        ActivityDataTable.Cells(i).BackgroundColor = OrphanedSquareColor ' Gray
                    Else
                        ActivityDataTable.Cells(i).BackgroundColor = BackgroundColor
                    End If
                End If

            End If
            columnIndex = columnIndex + 1
            If columnIndex = columnCount Then
                rowIndex = rowIndex + 1
                columnIndex = 0
            End If
        Next


        ' Add border around puzzle if specified
        If Border = True Then
            ActivityDataTable.Borders.ShowAll(True)
            ActivityDataTable.Borders.Color = GridlineColor
        Else
            ActivityDataTable.Borders.ShowAll(False)
        End If

        ' ActualHeight includes BottomPadding. The clues and the word bank are placed from
        ' ActualHeight, so the padding becomes the gap below the grid.
        ActivityDataTable.ActualHeight = ActivityDataTable.Height + BottomPadding

        ' Clues must be loaded before AddWordBank, which reads the clue tables to find where the
        ' word bank starts.
        m_MyClues.LoadClues(Me)
        If WordBank.Visible = True Then
            m_MyWordBank.Visible = True
            AddWordBank()
        Else
            m_MyWordBank.Visible = False
        End If

        ' Hints run last because they set the letter font colors for the finished table.
        ProcessHints()
    End Sub

    ''' <summary>
    ''' Puts the word bank on the last page, below the clues when they are visible, otherwise below
    ''' the grid. It gets the height that remains on that page, and AddNewPage is passed in so the
    ''' bank can continue onto new pages.
    ''' </summary>
    Private Sub AddWordBank()

        Dim tempTop, tempHeight, tempLeft, tempWidth As Single
        Dim newPageAction As AddNewPageDelegate

        Dim pageNumber As Integer = Pages.Count - 1
        Dim t As Table = Pages(pageNumber).WorkArea
        tempLeft = t.Left
        tempWidth = t.Width
        If m_MyClues.Visible Then
            ' Clues.BottomPadding is added to the clue table's ActualHeight so the word bank
            ' starts that far below the clues.
            m_MyClues.Tables(pageNumber).ActualHeight = m_MyClues.Tables(pageNumber).ActualHeight + Clues.BottomPadding
            tempHeight = m_MyClues.Tables(pageNumber).Height - m_MyClues.Tables(pageNumber).ActualHeight
            tempTop = m_MyClues.Tables(pageNumber).Top + m_MyClues.Tables(pageNumber).ActualHeight
        Else
            tempHeight = t.Height - ActivityDataTable.ActualHeight
            tempTop = t.Top + ActivityDataTable.ActualHeight
        End If

        newPageAction = AddressOf AddNewPage

        m_MyWordBank.Build(tempLeft, tempWidth, tempTop, tempHeight, pageNumber, _
        WordBankList, WordBank.Border.Color, WordBank.Border.LineWidth, WordBank.Border.Visible, WordBank.TextFont, WordBank.Columns, _
        WordBank.TextColor, WordBank.Numbered, WordBank.TextCase, newPageAction)
    End Sub

    ''' <summary>
    ''' Every answer letter is first hidden with a transparent font color. Only squares chosen as
    ''' hints get Hints.TextColor at the end, so a hint option never adds to an earlier one.
    ''' </summary>
    Public Sub ProcessHints()
        For Each tempCell As Cell In ActivityDataTable.Cells
            tempCell.Labels(1).Hint = False
            tempCell.Labels(1).FontColor = Color.Transparent
        Next

        Dim moduloValue, countDown As Integer
        Select Case Hints.Proportion
            Case HintsEnumerationC.None
            Case HintsEnumerationC.AcrossWords
                For Each tempCell As Cell In ActivityDataTable.Cells
                    If tempCell.Labels(1).Horizontal = True Then tempCell.Labels(1).Hint = True
                Next
            Case HintsEnumerationC.DownWords
                For Each tempCell As Cell In ActivityDataTable.Cells
                    If tempCell.Labels(1).Vertical = True Then tempCell.Labels(1).Hint = True
                Next
            Case HintsEnumerationC.FirstLetter
                For Each tempCell As Cell In ActivityDataTable.Cells
                    ' FirstLetter marks every numbered square, which is the first letter of each
                    ' across and down word.
                    If tempCell.Labels(0).Text <> String.Empty Then tempCell.Labels(1).Hint = True
                Next
            Case Else
                Randomize()
                Select Case Hints.Proportion
                    Case HintsEnumerationC.FivePercent
                        moduloValue = 20
                    Case HintsEnumerationC.TenPercent
                        moduloValue = 10
                    Case HintsEnumerationC.TwentyPercent
                        moduloValue = 5
                    Case HintsEnumerationC.ThirtyThreePercent
                        moduloValue = 3
                End Select
                ' Counting starts at moduloValue - 2, so the first hint always falls on the third
                ' letter square. After that every moduloValue-th letter square is a hint. For
                ' TenPercent these are letter squares 3, 13, 23 and so on. Squares shared by two
                ' words count once.
                countDown = moduloValue - 2
                For Each tempCell As Cell In ActivityDataTable.Cells
                    If tempCell.Labels(1).Text <> String.Empty Then
                        If countDown = moduloValue Then
                            tempCell.Labels(1).Hint = True
                            countDown = 0
                        End If
                        countDown = countDown + 1
                    End If
                Next
        End Select

        For Each tempCell As Cell In ActivityDataTable.Cells
            If tempCell.Labels(1).Hint = True Then
                tempCell.Labels(1).FontColor = Hints.TextColor
            End If
        Next
    End Sub

    Private Sub TransferToCrosswordTable()
        Dim tempIndex, rowIndex, columnIndex, cornerSquare, r1, r2, c1, c2, lastColumn, firstColumn, lastRow, firstRow, r1Offset, c1Offset, arrayLength, arrayWidth As Integer
        Dim blankRow, blankColumn As Boolean
        Dim tempCell As Cell
        Dim tempColumn As Column
        Dim tempLabel As XLabel
        Dim tempRow As Row

        ' Check rows, starting with the top row, until a row is found containing a crossword object. Store the row number.
        For r1Offset = 0 To m_TempCrosswordTable.Rows.Count - 1
            blankRow = True
            For columnIndex = 0 To m_TempCrosswordTable.Columns.Count - 1
                cornerSquare = m_TempCrosswordTable.Rows(r1Offset).Cells(columnIndex).BaseIndex
                If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then blankRow = False
            Next
            If blankRow = False Then
                firstRow = r1Offset
                Exit For
            End If
        Next

        ' Check rows, starting with the bottom row, until a row is found containing a crossword object. Store the row number.
        For r2 = m_TempCrosswordTable.Rows.Count - 1 To 0 Step -1
            blankRow = True
            For columnIndex = 0 To m_TempCrosswordTable.Columns.Count - 1
                cornerSquare = m_TempCrosswordTable.Rows(r2).Cells(columnIndex).BaseIndex
                If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then blankRow = False
            Next
            If blankRow = False Then
                lastRow = r2
                Exit For
            End If
        Next

        ' Check columns, starting with the left column, until a cell containing a crossword object is found. Store the column number.
        For c1Offset = 0 To m_TempCrosswordTable.Columns.Count - 1
            blankColumn = True
            For rowIndex = 0 To m_TempCrosswordTable.Rows.Count - 1
                cornerSquare = m_TempCrosswordTable.Columns(c1Offset).Cells(rowIndex).BaseIndex
                If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then blankColumn = False
            Next
            If blankColumn = False Then
                firstColumn = c1Offset
                Exit For
            End If
        Next

        ' Check columns, starting with the right column, until a cell containing a crossword object is found. Store the column number.
        For c2 = m_TempCrosswordTable.Columns.Count - 1 To 0 Step -1
            blankColumn = True
            For rowIndex = 0 To m_TempCrosswordTable.Rows.Count - 1
                cornerSquare = m_TempCrosswordTable.Columns(c2).Cells(rowIndex).BaseIndex
                If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then blankColumn = False
            Next
            If blankColumn = False Then
                lastColumn = c2
                Exit For
            End If
        Next

        ' Inclusive bounds: letters in rows 3 to 9 and columns 5 to 18 give a 7 by 14 table.
        arrayLength = lastRow - firstRow + 1
        arrayWidth = lastColumn - firstColumn + 1

        ' Create row and column collections for the ActivityDataTable
        ' object and add an "identifier" and a "character" XLabel to each cell. 
        GridRows = arrayLength
        GridColumns = arrayWidth

        ActivityDataTable.Cells.Clear()
        ActivityDataTable.Rows.Clear()
        ActivityDataTable.Columns.Clear()

        'Populate table with empty cells
        For rowIndex = 0 To arrayLength - 1
            For columnIndex = 0 To arrayWidth - 1
                tempCell = New Cell(columnIndex, rowIndex)
                tempLabel = New XLabel("identifier")
                tempCell.Labels.Add(tempLabel)
                tempLabel = New XLabel("character")
                tempCell.Labels.Add(tempLabel)
                ActivityDataTable.Cells.Add(tempCell)
            Next
        Next

        ' Define columns for the table
        For rowIndex = 0 To arrayWidth - 1
            tempColumn = New Column
            ActivityDataTable.Columns.Add(tempColumn)
        Next

        ' For each row in the worksheet
        ' define the data necessary for populating the data in the ActivityDataTable object.
        For rowIndex = 0 To arrayLength - 1
            tempRow = New Row
            ActivityDataTable.Rows.Add(tempRow)
        Next

        ' ActivityDataTable cells were added row by row, so tempIndex advances once per source
        ' cell in the box and stays in step with that row-major order.
        tempIndex = 0

        For r1 = firstRow To lastRow
            If r1 < m_TempCrosswordTable.Rows.Count Then
                For c1 = firstColumn To lastColumn
                    If c1 < m_TempCrosswordTable.Rows(r1).Cells.Count Then
                        cornerSquare = m_TempCrosswordTable.Rows(r1).Cells(c1).BaseIndex
                        ' The identifier label is copied as raw crossword numbers, possibly "n|m".
                        ' PlaceIndexNumbers turns them into display numbers afterwards.
                        ActivityDataTable.Cells(tempIndex).Labels(0).Text = m_TempCrosswordTable.Cells(cornerSquare).Labels(0).Text
                        ActivityDataTable.Cells(tempIndex).Labels(1).Text = m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text
                        ActivityDataTable.Cells(tempIndex).Labels(1).OriginalTextCase = m_TempCrosswordTable.Cells(cornerSquare).Labels(1).OriginalTextCase
                        ActivityDataTable.Cells(tempIndex).Labels(1).Horizontal = m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Horizontal
                        ActivityDataTable.Cells(tempIndex).Labels(1).Vertical = m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Vertical
                    End If
                    tempIndex += 1
                Next
            End If
        Next
    End Sub

    Public Sub GenerateActivityData()
        Dim iRow, iColumn, iCrossword, iChar, iLetter, arrayLength, iWord As Integer
        Dim alreadyPlaced, isFinished As Boolean
        Dim tempCell As Cell
        Dim tempCharacter As Character
        Dim newCrossword, currentCrossword As Crossword
        Dim tempWord As WordItem
        Dim tempArray As Integer()
        Dim tempString As String = ""
        Dim myChar As Char
        ' These separators are stripped from a word when Concatenate is on, so a phrase can be
        ' placed as one run of squares.
        Dim myCharacters() As Char = New Char() {" "c, "-"c, "'"c, "."c, ","c, "’"c}

        ' Add 1 row to crossword table that will be used to generate crossword
        ' Fill grid with transferring words until out of rows
        ' Then call procedure to remove extra space and assign to ActivityDataTable

        arrayLength = m_MaxRows - m_StartRows
        If arrayLength < 1 Then arrayLength = 1

        For iWord = 0 To arrayLength - 1
            ' AddRowToGrid rebuilds m_TempCrosswordTable one row taller and empty. Anything placed
            ' in an earlier round is discarded, so the grid only keeps words placed after this
            ' call.
            AddRowToGrid()

            ' Repeat the placement up to eleven times
            For iCrossword = 0 To 10

                ' Stop as soon as a pass has placed all the words

                If iCrossword <> 0 Then
                    If m_UnplacedWords.Count = 0 Then
                        isFinished = True
                        Exit For
                    End If
                End If

                ' Empty the UnplacedWordsCollection array.
                m_UnplacedWords.Clear()
                Randomize()

                Dim tempIntList As New RandomGenerator

                ' Create temporary array to use with randomly generated list of integers
                ReDim tempArray(WorkingWordlist.Count - 1)
                tempIntList.RandomNumbers(tempArray)

                ' Reassign the WorkingWordsCollection array to the UnplacedWordsCollection array.
                For iChar = 0 To WorkingWordlist.Count - 1
                    newCrossword = New Crossword
                    newCrossword.Word = WorkingWordlist(tempArray(iChar)).Word
                    tempString = WorkingWordlist(tempArray(iChar)).Word
                    If Concatenate = True Then
                        ' Remove all the spaces and dashes from the word in the string and concatenate
                        While tempString.IndexOfAny(myCharacters) >= 0
                            tempString = tempString.Remove(tempString.IndexOfAny(myCharacters), 1)
                        End While
                    End If
                    ' ModifiedWord is what goes on the grid. Word keeps the list's original text,
                    ' which ShowUnplacedWords later reports.
                    newCrossword.ModifiedWord = tempString
                    newCrossword.Clue = WorkingWordlist(tempArray(iChar)).Clue
                    ' WordNumber links the crossword back to its WorkingWordlist entry for the
                    ' Placed flags set below.
                    newCrossword.WordNumber = WorkingWordlist(tempArray(iChar)).WordNumber
                    m_UnplacedWords.Add(newCrossword)
                Next

                ' Clear text in array before each iteration
                For Each tempCell In m_TempCrosswordTable.Cells
                    tempCell.Labels(0).Text = String.Empty
                    tempCell.Labels(1).Text = String.Empty
                    tempCell.Labels(1).OriginalTextCase = String.Empty
                    tempCell.Labels(1).Horizontal = False
                    tempCell.Labels(1).Vertical = False
                Next

                ' Clear the placed crosswords before each iteration
                MyCrosswords.Clear()
                ' iRow drives the placement state. 0 means no word is on the grid yet. 1 means the
                ' next word should cross a "down" word, which places it across. 2 means it should
                ' cross an "across" word, which places it down. The first word always lies across,
                ' so the state starts at 2 after it.
                iRow = 0

                ' Words are taken from the end of the list backwards so that RemoveAt(iChar) only
                ' shifts entries that were already visited. Walking forwards would skip the word
                ' that moves into the removed slot.
                For iChar = m_UnplacedWords.Count - 1 To 0 Step -1
                    ' Take first word from Unplaced list and place in array

                    currentCrossword = New Crossword
                    ' From here on the crossword carries the concatenated form as its Word. The
                    ' m_UnplacedWords entry keeps the original.
                    currentCrossword.Word = m_UnplacedWords(iChar).ModifiedWord
                    currentCrossword.Clue = m_UnplacedWords(iChar).Clue
                    tempString = currentCrossword.Word
                    alreadyPlaced = False

                    ' Populate characters collection

                    For iColumn = 0 To tempString.Length - 1
                        tempCharacter = New Character
                        'assign the next character in the word to the character variable
                        myChar = tempString.Chars(iColumn)
                        'Assign the character variable to the lowercase platform independent Char object
                        tempCharacter.ab = myChar.ToString.ToLower(CultureInfo.CurrentCulture)
                        'Assign the character variable to the Char object 
                        tempCharacter.CharOriginalCase = tempString.Chars(iColumn)
                        currentCrossword.Characters.Add(tempCharacter)
                    Next

                    ' Each word gets at most two attempts, one per orientation. In Case 0 the loop
                    ' is left after the first attempt whether or not it worked. iRow stays 0, so
                    ' the next word tries to become the first word instead.
                    For iColumn = 0 To 1

                        ' Case 1 and Case 2 go by what the called method does.
                        ' FindVerticalWordToCross searches "down" words and places the new word
                        ' across. FindHorizontalWordToCross searches "across" words and places the
                        ' new word down. On a failure the state flips, so the second pass of the
                        ' enclosing loop tries the other orientation.
                        Select Case iRow

                            Case 0        ' First word to be placed on the grid.

                                ' Place First Word
                                If PlaceFirstWord(currentCrossword) = True Then
                                    iRow = 2
                                    alreadyPlaced = True
                                    Exit For
                                End If
                                ' If first word can't be placed then try the next word
                                iRow = 0
                                ' A word wider than the grid cannot be the first word. Leaving
                                ' iRow at 0 hands the first-word role to the next word in the
                                ' list.
                                Exit For

                            Case 1        ' Place word vertically to cross horizontal words

                                If FindVerticalWordToCross(currentCrossword) = True Then
                                    iRow = 2
                                    alreadyPlaced = True
                                    Exit For
                                End If

                                iRow = 2

                            Case 2        ' Place words horizontally to cross vertical words.

                                If FindHorizontalWordToCross(currentCrossword) = True Then
                                    iRow = 1
                                    alreadyPlaced = True
                                    Exit For
                                End If

                                iRow = 1

                        End Select

                    Next

                    If alreadyPlaced = True Then m_UnplacedWords.RemoveAt(iChar)

                Next

                ' Iterate through list three times to see if more words can be placed
                For iColumn = 0 To 2

                    ' Iterate through remaining words from unplaced bank
                    For iChar = m_UnplacedWords.Count - 1 To 0 Step -1
                        ' Take first word from Unplaced list and place in array

                        currentCrossword = New Crossword
                        currentCrossword.Word = m_UnplacedWords(iChar).ModifiedWord
                        currentCrossword.Clue = m_UnplacedWords(iChar).Clue
                        tempString = currentCrossword.Word
                        alreadyPlaced = False

                        ' Populate characters collection

                        For iLetter = 0 To tempString.Length - 1
                            tempCharacter = New Character
                            'assign the next character in the word to the character variable
                            myChar = tempString.Chars(iLetter)
                            'Assign the character variable to the lowercase platform independent Char object
                            tempCharacter.ab = myChar.ToString.ToLower(CultureInfo.CurrentCulture)
                            'Assign the character variable to the Char object 
                            tempCharacter.CharOriginalCase = tempString.Chars(iLetter)
                            currentCrossword.Characters.Add(tempCharacter)
                        Next

                        For iLetter = 0 To 1

                            Select Case iRow

                                Case 1        ' Place word vertically to cross horizontal words

                                    If FindVerticalWordToCross(currentCrossword) = True Then
                                        iRow = 2
                                        alreadyPlaced = True
                                        Exit For
                                    End If
                                    iRow = 2

                                Case 2        ' Place words horizontally to cross vertical words.

                                    If FindHorizontalWordToCross(currentCrossword) = True Then
                                        iRow = 1
                                        alreadyPlaced = True
                                        Exit For
                                    End If
                                    iRow = 1

                            End Select

                        Next

                        If alreadyPlaced = True Then m_UnplacedWords.RemoveAt(iChar)

                    Next

                Next

            Next

            If isFinished Then Exit For
        Next

        ' Unconnected placement runs once, on the final grid of the last round, and only for words
        ' that no crossing could place.
        If AllowUnconnected = True Then
            If m_UnplacedWords.Count > 0 Then
                PlaceUnconnected()
            End If
        End If

        ' Each word starts as placed and is unmarked when an unplaced crossword has the same
        ' WordNumber. Matching is by number only, so two list entries sharing a WordNumber are
        ' marked together.
        For Each tempWord In WorkingWordlist
            tempWord.Placed = True

            ' Check to see whether any words that couldn't be placed are also on the Working Words list and mark as placed in the. 
            ' Working Words list accordingly.

            For Each currentCrossword In m_UnplacedWords
                If currentCrossword.WordNumber = tempWord.WordNumber Then
                    tempWord.Placed = False
                End If
            Next
        Next

        ' TransferToCrosswrdTable procedure will determine number of rows and columns and compress the table
        ' removing the blank space on the top, bottom, left, and right. After done, it will assign the 
        ' array to the ActivityDataTable.
        TransferToCrosswordTable()

    End Sub

    ''' <summary>
    ''' Places leftover words in free space. Cells are tried in random order, and a cell qualifies
    ''' only when it and its four neighbours are empty. Grid edges count as empty neighbours. A word
    ''' that no qualifying cell can take stays unplaced.
    ''' </summary>
    Private Sub PlaceUnconnected()
        Dim tempList As RandomGenerator
        Dim tempArray As Integer()
        Dim rowIndex, columnIndex, tableRows, tableColumns As Integer
        Dim r, w As Integer
        Dim char1 As String

        Dim tempCharacter As Character
        Dim tempCrossword As Crossword
        Dim tablePositionLeft, tablePositionRight, tablePositionTop, tablePositionBottom As Boolean
        Dim tempTable As Table
        Dim row1 As Integer
        Dim column1 As Integer

        tempTable = m_TempCrosswordTable

        tableRows = tempTable.Rows.Count
        tableColumns = tempTable.Columns.Count

        ' Walks backwards so RemoveAt(w) leaves the words still to be tried in place.
        For w = m_UnplacedWords.Count - 1 To 0 Step -1

            tempCrossword = New Crossword
            tempCrossword.Word = m_UnplacedWords(w).ModifiedWord
            tempCrossword.Clue = m_UnplacedWords(w).Clue
            char1 = tempCrossword.Word

            'Populate characters collection

            For columnIndex = 0 To char1.Length - 1
                tempCharacter = New Character
                'Assign the character to the lowercase platform independent Char object
                tempCharacter.ab = char1.Chars(columnIndex).ToString.ToLower(CultureInfo.CurrentCulture)
                'Assign the character variable to the Char object 
                tempCharacter.CharOriginalCase = char1.Chars(columnIndex)
                tempCrossword.Characters.Add(tempCharacter)
            Next

            ' Test the cells of the grid in random order
            tempList = New RandomGenerator
            ReDim tempArray(tempTable.Cells.Count - 1)
            tempList.RandomNumbers(tempArray)
            columnIndex = 0
            rowIndex = 0
            For r = 0 To tempTable.Cells.Count - 1
                ' Get column number from random list
                column1 = tempTable.Cells(tempArray(r)).ColNumber
                ' Get row number from random list
                row1 = tempTable.Cells(tempArray(r)).RowNumber
                If tempTable.Cells(tempArray(r)).Labels(1).Text = String.Empty Then
                    tablePositionLeft = False
                    tablePositionRight = False
                    tablePositionTop = False
                    tablePositionBottom = False

                    ' Check to see whether square is at the left margin. If so, set Left = True (field that tests if a cell can be placed in that area)
                    If column1 <> 0 Then
                        ' The index arithmetic relies on Cells being row-major, with index = row *
                        ' tableColumns + column, as AddRowToGrid builds it. For example, with 26
                        ' columns the cell above index 55 is 29.
                        If tempTable.Cells(tempArray(r) - 1).Labels(1).Text = String.Empty Then
                            tablePositionLeft = True
                        End If
                    Else
                        tablePositionLeft = True
                    End If

                    ' Check to see whether square is at the right margin. If so, set Right = True (field that tests if a cell can be placed in that area)                
                    If column1 <> tableColumns - 1 Then
                        If tempTable.Cells(tempArray(r) + 1).Labels(1).Text = String.Empty Then
                            tablePositionRight = True
                        End If
                    Else
                        tablePositionRight = True
                    End If

                    ' Check to see whether square is at the top margin. If so, set Top = True (field that tests if a cell can be placed in that area)             
                    If row1 <> 0 Then
                        If tempTable.Cells(tempArray(r) - tableColumns).Labels(1).Text = String.Empty Then
                            tablePositionTop = True
                        End If
                    Else
                        tablePositionTop = True
                    End If

                    ' Check to see whether square is at the bottom margin. If so, set Bottom = True (field that tests if a cell can be placed in that area)                  
                    If row1 <> tableRows - 1 Then
                        If tempTable.Cells(tempArray(r) + tableColumns).Labels(1).Text = String.Empty Then
                            tablePositionBottom = True
                        End If
                    Else
                        tablePositionBottom = True
                    End If

                    ' If all four of the preceding tests returned true, test if the word will fit horizontally, and then vertically.
                    ' When a fit is found, place the word. Once placed, remove the word from the UnplacedWordsCollection array.
                    If tablePositionLeft And tablePositionRight And tablePositionTop And tablePositionBottom = True Then
                        ' Passing 0 as the letter index makes the chosen cell the word's first
                        ' square. Across is tried before down.
                        If CheckHorizontalFit(tempCrossword, column1, row1, 0) = True Then
                            If PlaceHorizontalWord(tempCrossword, row1, column1) = True Then
                                m_UnplacedWords.RemoveAt(w)
                                Exit For
                            End If
                        ElseIf CheckVerticalFit(tempCrossword, column1, row1, 0) = True Then
                            If PlaceVerticalWord(tempCrossword, column1, row1) = True Then
                                m_UnplacedWords.RemoveAt(w)
                                Exit For
                            End If
                        End If
                    End If
                End If
                columnIndex = columnIndex + 1
                If columnIndex = tableColumns Then
                    rowIndex = rowIndex + 1
                    columnIndex = 0
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Places the first word across the middle of the grid and starts CrosswordNumber at 0 for it.
    ''' It fails only when the word has more letters than the grid has columns.
    ''' </summary>
    Private Function PlaceFirstWord(ByVal objNewCrossword As Crossword) As Boolean
        Dim item, i, startColumn, startRow, cornerSquare As Integer

        ' Find length of word loaded into Temp crossword word
        item = objNewCrossword.Characters.Count

        ' The word cannot be placed if it is wider than the grid
        If item > m_TempCrosswordTable.Columns.Count Then
            Return False
        End If

        ' Find center column and calculate the column number which will be used as the start column to place the crossword
        startRow = CInt(m_TempCrosswordTable.Rows.Count / 2) - 1
        ' Example: 20 columns and a 7-letter word give 10 - CInt(3.5) - 1 = 5, so the word fills
        ' columns 5 to 11.
        startColumn = CInt(m_TempCrosswordTable.Columns.Count / 2) - CInt(item / 2) - 1

        ' If the start position is off the grid then start at the first row or column.
        If startRow < 0 Then startRow = 0
        If startColumn < 0 Then startColumn = 0

        ' Place first word across the row that will be evenly divided in the center of crossword
        objNewCrossword.Row = startRow
        For i = 0 To item - 1
            If startRow < m_TempCrosswordTable.Rows.Count Then
                If startColumn + i < m_TempCrosswordTable.Rows(startRow).Cells.Count Then
                    objNewCrossword.Characters(i).Row = startRow
                    objNewCrossword.Characters(i).Column = startColumn + i
                    cornerSquare = m_TempCrosswordTable.Rows(startRow).Cells(startColumn + i).BaseIndex
                    If i = 0 Then
                        ' Assign new index number for crossword and its corresponding character number to the cell.
                        Crossword.CrosswordNumber = 0
                        m_TempCrosswordTable.Cells(cornerSquare).Labels(0).Text = Crossword.CrosswordNumber.ToString(CultureInfo.CurrentCulture)
                    End If
                    m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text = objNewCrossword.Characters(i).ab
                    m_TempCrosswordTable.Cells(cornerSquare).Labels(1).OriginalTextCase = objNewCrossword.Characters(i).CharOriginalCase
                    m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Horizontal = True
                End If
            End If
        Next

        ' Save word as a crossword object, flag orientation as placed horizontally with first character
        ' in corner square of grid.

        objNewCrossword.Orientation = "across"
        MyCrosswords.Add(objNewCrossword)
        Return True
    End Function

    ''' <summary>
    ''' Tries every letter pair between the new word and each across word. The first position that
    ''' passes CheckVerticalFit is used, so earlier words in MyCrosswords are crossed first.
    ''' </summary>
    Private Function FindHorizontalWordToCross(ByVal objNewCrossword As Crossword) As Boolean
        Dim storedColumn2, storedRow2, storedCharPosition As Integer

        ' Test all characters in the cell to be checked to see whether it crosses with the new word
        For Each crosswordItem As Crossword In MyCrosswords
            If crosswordItem.Orientation = "across" Then
                For Each charItem1 As Character In objNewCrossword.Characters
                    For Each charItem2 As Character In crosswordItem.Characters
                        If charItem1.ab = charItem2.ab Then
                            storedColumn2 = charItem2.Column
                            storedRow2 = charItem2.Row
                            storedCharPosition = charItem1.Index
                            ' If the letters are a match in the two words then check if this word will fit here
                            If CheckVerticalFit(objNewCrossword, storedColumn2, storedRow2, storedCharPosition) = True Then
                                ' The crossing letter sits at storedCharPosition within the new
                                ' word. Example: a crossing on row 6 at letter index 2 starts the
                                ' word on row 4.
                                Dim startRow As Integer = storedRow2 - storedCharPosition
                                If PlaceVerticalWord(objNewCrossword, storedColumn2, startRow) = True Then
                                    Return True
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        Next

        Return False
    End Function

    Private Function FindVerticalWordToCross(ByVal objNewCrossword As Crossword) As Boolean
        Dim storedColumn2, storedRow2, storedCharPosition As Integer

        ' Test all characters in the cell to be checked to see whether it crosses with the new word
        For Each crosswordItem As Crossword In MyCrosswords
            If crosswordItem.Orientation = "down" Then
                For Each charItem1 As Character In objNewCrossword.Characters
                    For Each charItem2 As Character In crosswordItem.Characters
                        If charItem1.ab = charItem2.ab Then
                            storedColumn2 = charItem2.Column
                            storedRow2 = charItem2.Row
                            storedCharPosition = charItem1.Index
                            ' If the letters are a match in the two words then check if this word will fit here
                            If CheckHorizontalFit(objNewCrossword, storedColumn2, storedRow2, storedCharPosition) = True Then
                                ' Example: a crossing in column 9 at letter index 3 starts the
                                ' word in column 6.
                                Dim startColumn As Integer = storedColumn2 - storedCharPosition
                                If PlaceHorizontalWord(objNewCrossword, storedRow2, startColumn) = True Then
                                    Return True
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Tests whether the new word fits down through column columnIndex, with letter characterIndex
    ''' on row rowIndex. The square at rowIndex is not tested because it is the shared crossing
    ''' letter. Every other square must be empty or already hold the same letter, its left and right
    ''' neighbours must be empty, and the squares just above the start and just below the end must
    ''' be empty.
    ''' </summary>
    Private Function CheckVerticalFit(ByVal objNewCrossword As Crossword, ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal characterIndex As Integer) As Boolean
        Dim cornerSquare, positionLeft, positionRight, counter As Integer

        ' Get length of new crossword
        Dim tempItem As Integer = objNewCrossword.Characters.Count

        positionLeft = characterIndex
        positionRight = objNewCrossword.Characters.Count - characterIndex - 1
        Dim startRow As Integer = rowIndex - characterIndex
        Dim endRow As Integer = rowIndex + (tempItem - characterIndex - 1)

        ' If the word would start above the top of the grid then return false
        If positionLeft > rowIndex Then
            Return False
        End If

        ' Check squares above the intersecting letter. If one of the squares contains a letter then check to see if it
        ' fits the crossword letter at the corresponding character position in the word. If it doesn't match then
        ' this word will not fit in this position and return false. If it is empty then check that there is an
        ' empty square on either side of the cell. If there isn't then the crossword won't fit.
        Dim tempRow As Integer = rowIndex - 1
        For counter = characterIndex - 1 To 0 Step -1

            ' If new row number is still on the grid check to see if the cell contains a letter
            If columnIndex < m_TempCrosswordTable.Columns.Count Then
                If tempRow < m_TempCrosswordTable.Columns(columnIndex).Cells.Count Then
                    cornerSquare = m_TempCrosswordTable.Columns(columnIndex).Cells(tempRow).BaseIndex
                    If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then

                        ' If the square next to the intersecting letter already contains a letter
                        ' then return false
                        If counter = (characterIndex - 1) Then Return False
                        ' If square doesn't contain the letter required then return false
                        If (m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> objNewCrossword.Characters(counter).ab) Then
                            Return False
                        End If
                    End If

                    ' Check squares on either side. If either square contains a letter then return false
                    ' Check left of square
                    If columnIndex <> 0 Then
                        cornerSquare = m_TempCrosswordTable.Columns(columnIndex - 1).Cells(tempRow).BaseIndex
                        If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
                    End If

                    ' Check right of square
                    If columnIndex <> m_TempCrosswordTable.Columns.Count - 1 Then
                        cornerSquare = m_TempCrosswordTable.Columns(columnIndex + 1).Cells(tempRow).BaseIndex
                        If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
                    End If

                    tempRow = tempRow - 1

                End If
            End If

        Next

        ' Check square above start of new word to see if there is a letter there. If there is then there isn't enough room for new
        ' word and the function should exit and return false.
        If startRow <> 0 Then
            cornerSquare = m_TempCrosswordTable.Columns(columnIndex).Cells(startRow - 1).BaseIndex
            If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
        End If

        ' Test length of crossword to see whether there is enough room below the crossword to allow new word to fit.
        If positionRight > m_TempCrosswordTable.Rows.Count - 1 - rowIndex Then Return False

        ' Check squares below the intersecting letter. If one of the squares contains a letter then check to see if it
        ' fits the crossword letter at the corresponding character position in the word. If it doesn't match then
        ' this word will not fit in this position and return false. If it is empty then check that there is an
        ' empty square on either side of the cell. If there isn't then the crossword won't fit.
        tempRow = rowIndex + 1

        For counter = characterIndex + 1 To tempItem - 1

            cornerSquare = m_TempCrosswordTable.Columns(columnIndex).Cells(tempRow).BaseIndex
            If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then
                ' Check if this is the first letter needed to be checked to make sure it isn't the new word's
                ' intersecting letter.
                If counter = (characterIndex + 1) Then Return False
                ' If the row contains a letter and it doesn't match the new word's then return false
                If (m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> objNewCrossword.Characters(counter).ab) Then
                    Return False
                End If
            End If

            ' Check squares on either side. If either square contains a letter then return false
            ' Check left of square
            If columnIndex <> 0 Then
                cornerSquare = m_TempCrosswordTable.Columns(columnIndex - 1).Cells(tempRow).BaseIndex
                If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
            End If

            ' Check right of square
            If columnIndex <> m_TempCrosswordTable.Columns.Count - 1 Then
                cornerSquare = m_TempCrosswordTable.Columns(columnIndex + 1).Cells(tempRow).BaseIndex
                If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
            End If

            tempRow = tempRow + 1

        Next

        ' Check square below end of new word and if there is one then there isn't enough room for new word and
        ' the function should exit and return false.
        If endRow < m_TempCrosswordTable.Rows.Count - 1 Then
            cornerSquare = m_TempCrosswordTable.Columns(columnIndex).Cells(endRow + 1).BaseIndex
            If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Mirrors CheckVerticalFit along row rowIndex. The crossing square at columnIndex is skipped.
    ''' Other squares must be empty or hold the same letter, the squares above and below each letter
    ''' must be empty, and the squares just before the start and just after the end must be empty.
    ''' </summary>
    Private Function CheckHorizontalFit(ByVal objNewCrossword As Crossword, ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal characterIndex As Integer) As Boolean
        Dim cornerSquare, positionLeft, positionRight, counter As Integer

        ' Get length of new crossword
        Dim tempItem As Integer = objNewCrossword.Characters.Count

        positionLeft = characterIndex
        positionRight = objNewCrossword.Characters.Count - characterIndex - 1
        Dim startColumn As Integer = columnIndex - characterIndex
        Dim endColumn As Integer = columnIndex + (tempItem - characterIndex - 1)

        ' If the word would start left of the grid then return false
        If positionLeft > columnIndex Then
            Return False
        End If

        ' Check squares to the left of the intersecting letter. If one of the squares contains a letter then check to see if it
        ' fits the crossword letter at the corresponding character position in the word. If it doesn't match then
        ' this word will not fit in this position and return false. If it is empty then check that there is an
        ' empty square on either side of the cell. If there isn't then the crossword won't fit.
        Dim tempColumn As Integer = columnIndex - 1
        For counter = characterIndex - 1 To 0 Step -1
            If rowIndex < m_TempCrosswordTable.Rows.Count Then
                If tempColumn < m_TempCrosswordTable.Rows(rowIndex).Cells.Count Then
                    cornerSquare = m_TempCrosswordTable.Rows(rowIndex).Cells(tempColumn).BaseIndex

                    ' If a letter is in the square and matches then continue processing
                    If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then

                        ' If the square next to the intersecting letter already contains a letter 
                        ' then return false
                        If counter = (characterIndex - 1) Then Return False
                        ' If square doesn't contain the letter required then return false
                        If (m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> objNewCrossword.Characters(counter).ab) Then Return False
                    End If

                    ' Check squares above and below. If either square contains a letter then return false
                    ' Check top of square
                    If rowIndex <> 0 Then
                        cornerSquare = m_TempCrosswordTable.Rows(rowIndex - 1).Cells(tempColumn).BaseIndex
                        If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
                    End If

                    ' Check bottom of square
                    If rowIndex <> m_TempCrosswordTable.Rows.Count - 1 Then
                        cornerSquare = m_TempCrosswordTable.Rows(rowIndex + 1).Cells(tempColumn).BaseIndex
                        If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
                    End If

                    tempColumn = tempColumn - 1

                End If
            End If

        Next

        ' Check square left of start of new word and if there is one then there isn't enough room for new word and
        ' the function should exit and return false.
        If startColumn <> 0 Then
            cornerSquare = m_TempCrosswordTable.Rows(rowIndex).Cells(startColumn - 1).BaseIndex
            If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
        End If

        ' Test length of crossword to see whether there is enough room to the right of the crossword to allow new word to fit.
        If positionRight > m_TempCrosswordTable.Columns.Count - 1 - columnIndex Then Return False

        tempColumn = columnIndex + 1

        For counter = characterIndex + 1 To tempItem - 1

            cornerSquare = m_TempCrosswordTable.Rows(rowIndex).Cells(tempColumn).BaseIndex
            ' Check squares to the right of the intersecting letter. If one of the squares contains a letter then check to see if it
            ' fits the crossword letter at the corresponding character position in the word. If it doesn't match then
            ' this word will not fit in this position and return false. If it is empty then check that there is an
            ' empty square on either side of the cell. If there isn't then the crossword won't fit.
            If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then

                ' Check if this is the first letter needed to be checked to make sure it isn't the new word's
                ' intersecting letter.
                If counter = (characterIndex + 1) Then Return False
                ' If the column contains a letter and it doesn't match the new word's then return false
                If (m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> objNewCrossword.Characters(counter).ab) Then Return False
            End If

            ' Check squares above and below. If either square contains a letter then return false
            ' Check top of square
            If rowIndex <> 0 Then
                cornerSquare = m_TempCrosswordTable.Rows(rowIndex - 1).Cells(tempColumn).BaseIndex
                If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
            End If

            ' Check bottom of square
            If rowIndex <> m_TempCrosswordTable.Rows.Count - 1 Then
                cornerSquare = m_TempCrosswordTable.Rows(rowIndex + 1).Cells(tempColumn).BaseIndex
                If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
            End If

            tempColumn = tempColumn + 1

        Next

        ' Check square right of end of new word and if there is one then there isn't enough room for new word and
        ' the function should exit and return false.
        If endColumn < m_TempCrosswordTable.Columns.Count - 1 Then
            cornerSquare = m_TempCrosswordTable.Rows(rowIndex).Cells(endColumn + 1).BaseIndex
            If m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text <> String.Empty Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes the word with no checks of its own. Callers must have passed CheckVerticalFit for the
    ''' same start, or existing letters are overwritten. It always returns True.
    ''' </summary>
    Private Function PlaceVerticalWord(ByVal objNewCrossword As Crossword, ByVal columnIndex As Integer, ByVal startRow As Integer) As Boolean
        Dim cornerSquare, tempItem, counter As Integer
        Dim tempNumber As String = String.Empty

        ' Get length of new crossword
        tempItem = objNewCrossword.Characters.Count
        objNewCrossword.Column = columnIndex

        ' Place each letter of the word in the square
        ' corresponding to its location, starting at the start column and row.
        ' The first square gets the index number of the word.

        For counter = 0 To tempItem - 1
            objNewCrossword.Characters(counter).Row = startRow + counter
            objNewCrossword.Characters(counter).Column = columnIndex
            cornerSquare = m_TempCrosswordTable.Columns(columnIndex).Cells(startRow + counter).BaseIndex
            If counter = 0 Then
                ' Assign new index number for crossword and its corresponding character number to the cell.
                Crossword.CrosswordNumber += 1
                tempNumber = m_TempCrosswordTable.Cells(cornerSquare).Labels(0).Text
                ' If an across word already starts in this square, the numbers are joined as
                ' "across|down" so both words can be numbered from one square.
                If tempNumber <> String.Empty Then
                    tempNumber = tempNumber & "|" & Crossword.CrosswordNumber.ToString(CultureInfo.CurrentCulture)
                Else
                    tempNumber = Crossword.CrosswordNumber.ToString(CultureInfo.CurrentCulture)
                End If
                m_TempCrosswordTable.Cells(cornerSquare).Labels(0).Text = tempNumber
            End If
            m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text = objNewCrossword.Characters(counter).ab
            m_TempCrosswordTable.Cells(cornerSquare).Labels(1).OriginalTextCase = objNewCrossword.Characters(counter).CharOriginalCase
            ' The Vertical flag marks squares of down words. The DownWords hint option reads it.
            m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Vertical = True
        Next

        ' Save word as a crossword object, flag orientation as placed vertically.

        objNewCrossword.Orientation = "down"
        MyCrosswords.Add(objNewCrossword)

        Return True
    End Function

    ''' <summary>
    ''' The across counterpart of PlaceVerticalWord. The caller must have checked the fit, nothing
    ''' is validated here, and it always returns True.
    ''' </summary>
    Private Function PlaceHorizontalWord(ByVal objNewCrossword As Crossword, ByVal rowIndex As Integer, ByVal startColumn As Integer) As Boolean
        Dim cornerSquare, tempItem, counter As Integer
        Dim tempNumber As String = String.Empty

        ' Get length of new crossword
        tempItem = objNewCrossword.Characters.Count
        objNewCrossword.Row = rowIndex

        ' Place each letter of the word in the square
        ' corresponding to its location, starting at the start column and row.
        ' The first square gets the index number of the word.

        For counter = 0 To tempItem - 1
            objNewCrossword.Characters(counter).Row = rowIndex
            objNewCrossword.Characters(counter).Column = startColumn + counter
            cornerSquare = m_TempCrosswordTable.Rows(rowIndex).Cells(startColumn + counter).BaseIndex
            If counter = 0 Then
                ' Assign new index number for crossword and its corresponding character number to the cell.
                Crossword.CrosswordNumber += 1
                tempNumber = m_TempCrosswordTable.Cells(cornerSquare).Labels(0).Text
                If tempNumber <> String.Empty Then
                    tempNumber = tempNumber & "|" & Crossword.CrosswordNumber.ToString(CultureInfo.CurrentCulture)
                Else
                    tempNumber = Crossword.CrosswordNumber.ToString(CultureInfo.CurrentCulture)
                End If
                m_TempCrosswordTable.Cells(cornerSquare).Labels(0).Text = tempNumber
            End If
            m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Text = objNewCrossword.Characters(counter).ab
            m_TempCrosswordTable.Cells(cornerSquare).Labels(1).OriginalTextCase = objNewCrossword.Characters(counter).CharOriginalCase
            ' The Horizontal flag marks squares of across words and drives the AcrossWords hint
            ' option.
            m_TempCrosswordTable.Cells(cornerSquare).Labels(1).Horizontal = True
        Next

        ' Save word as a crossword object, flag orientation as placed horizontally.

        objNewCrossword.Orientation = "across"
        MyCrosswords.Add(objNewCrossword)

        Return True
    End Function

    ''' <summary>
    ''' Lists each unplaced word in its original form, before concatenation, one per line and
    ''' indented by four spaces.
    ''' </summary>
    Public Sub ShowUnplacedWords()
        If m_UnplacedWords.Count > 0 Then
            Dim i As Integer
            Dim tempstring As String = String.Empty
            For i = 0 To m_UnplacedWords.Count - 1
                tempstring = tempstring & "    " & m_UnplacedWords(i).Word & vbNewLine
            Next
            Utilities.ShowInfoMessage(My.Resources.MessageWordsLstedBelowCouldNotBePlacedInCrossword & vbCrLf & vbCrLf & _
             My.Resources.MessageToPlaceAllWordsGenerateNewCrossword & vbCrLf & vbCrLf & tempstring)
        End If
    End Sub

    ''' <summary>
    ''' Legacy settings are Name, Type and Value elements nested up to three levels deep. An item is
    ''' kept only when its Value is read, after a Name started a new item.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)
        LoadLegacyCommonActivitySettings(navigator)
        Dim tempCollection As New DataCollection
        Dim tempData As DataItem = Nothing
        Dim tempWord As WordItem
        Dim nodeIterator1 As XPath.XPathNodeIterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        nodeIterator1.MoveNext()
        Dim nodeIterator2 As XPath.XPathNodeIterator = nodeIterator1.Current.SelectChildren(XPath.XPathNodeType.Element)
        Dim nodeIterator3, nodeIterator4, nodeIterator5 As XPath.XPathNodeIterator
        Dim nodeName As String
        While nodeIterator2.MoveNext
            nodeIterator3 = nodeIterator2.Current.SelectChildren(XPath.XPathNodeType.Element)
            While nodeIterator3.MoveNext
                nodeName = nodeIterator3.Current.Name
                If nodeName = "Name" Then
                    tempData = New DataItem
                    tempData.ItemA = nodeIterator3.Current.Value
                ElseIf nodeName = "Type" Then
                    tempData.ItemB = nodeIterator3.Current.Value
                ElseIf nodeName = "Value" Then
                    tempData.ItemC = nodeIterator3.Current.Value
                    tempCollection.Add(tempData)
                End If
                nodeIterator4 = nodeIterator3.Current.SelectChildren(XPath.XPathNodeType.Element)
                While nodeIterator4.MoveNext
                    nodeName = nodeIterator4.Current.Name
                    If nodeName = "Name" Then
                        tempData = New DataItem
                        tempData.ItemA = nodeIterator4.Current.Value
                    ElseIf nodeName = "Type" Then
                        tempData.ItemB = nodeIterator4.Current.Value
                    ElseIf nodeName = "Value" Then
                        tempData.ItemC = nodeIterator4.Current.Value
                        tempCollection.Add(tempData)
                    End If
                    nodeIterator5 = nodeIterator4.Current.SelectChildren(XPath.XPathNodeType.Element)
                    While nodeIterator5.MoveNext
                        nodeName = nodeIterator5.Current.Name
                        If nodeName = "Name" Then
                            tempData = New DataItem
                            tempData.ItemA = nodeIterator5.Current.Value
                        ElseIf nodeName = "Type" Then
                            tempData.ItemB = nodeIterator5.Current.Value
                        ElseIf nodeName = "Value" Then
                            tempData.ItemC = nodeIterator5.Current.Value
                            tempCollection.Add(tempData)
                        End If
                    End While
                End While
            End While
        End While

        For Each tempData In tempCollection
            Select Case tempData.ItemA
                Case "ActivityFont"
                    ' Setting SquareSize resets the sizes of TextFont and Numbers.TextFont.
                    ' Whichever of these appears later in the legacy file decides the final sizes.
                    TextFont = FontUtilities.GetFontFromString(tempData.ItemC)
                Case "ActivityTextCase"
                    TextCase = Enumerations.TextCaseExtendedStringToEnumeration(tempData.ItemC)
                Case "AnswerColor"
                    KeyColor = Utilities.GetColorFromString(tempData.ItemC)
                Case "ActivityMaximumWords"
                    MaximumWords = CInt((tempData.ItemC))
                Case "SquareSize"
                    SquareSize = CInt((tempData.ItemC))
                Case "CrosswordColor"
                    CrosswordColor = Utilities.GetColorFromString(tempData.ItemC)
                Case "BackgroundColor"
                    BackgroundColor = Utilities.GetColorFromString(tempData.ItemC)
                Case "CrosswordBorder"
                    Border = Utilities.GetBooleanFromYesNo(tempData.ItemC)
                Case "OrphanedSquares"
                    OrphanedSquareColor = Utilities.GetColorFromString(tempData.ItemC)
                Case "AllowUnconnected"
                    AllowUnconnected = Utilities.GetBooleanFromYesNo(tempData.ItemC)
                Case "GridColumns"
                    GridColumns = CInt(tempData.ItemC)
                Case "GridRows"
                    GridRows = CInt(tempData.ItemC)
                Case "Hints"
                    Hints.Proportion = Enumerations.HintsStringToEnumerationC(tempData.ItemC)
                Case "HintColor"
                    Hints.TextColor = Utilities.GetColorFromString(tempData.ItemC)
                Case "NumbersColor"
                    Numbers.TextColor = Utilities.GetColorFromString(tempData.ItemC)
                Case "NumbersFont"
                    Numbers.TextFont = FontUtilities.GetFontFromString(tempData.ItemC)
                Case "CluesVisible"
                    Clues.Visible = Utilities.GetBooleanFromYesNo(tempData.ItemC)
                Case "CluesColor"
                    Clues.TextColor = Utilities.GetColorFromString(tempData.ItemC)
                Case "CluesFont"
                    Clues.TextFont = FontUtilities.GetFontFromString(tempData.ItemC)
                Case "CluesHeadingAcross"
                    Clues.Headings.Across = tempData.ItemC
                Case "CluesHeadingDown"
                    Clues.Headings.Down = tempData.ItemC
                Case "CluesHeadingColor"
                    Clues.Headings.TextColor = Utilities.GetColorFromString(tempData.ItemC)
                Case "CluesHeadingFont"
                    Clues.Headings.TextFont = FontUtilities.GetFontFromString(tempData.ItemC)
                Case "WordBankFont"
                    WordBank.TextFont = FontUtilities.GetFontFromString(tempData.ItemC)
                Case "WordBankColor"
                    WordBank.TextColor = Utilities.GetColorFromString(tempData.ItemC)
                Case "WordBankVisible"
                    WordBank.Visible = Utilities.GetBooleanFromYesNo(tempData.ItemC)
                Case "WordBankNumbered"
                    WordBank.Numbered = Utilities.GetBooleanFromYesNo(tempData.ItemC)
                Case "WordBankTextCase"
                    WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(tempData.ItemC)
                Case "WordBankWordOrder"
                    WordBank.WordOrder = Enumerations.WordOrderStringToEnumeration(tempData.ItemC)
                Case "WordBankColumns"
                    WordBank.Columns = CInt(tempData.ItemC)
                Case "WordBankBorderVisible"
                    WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(tempData.ItemC)
                Case "WordBankBorderColor"
                    WordBank.Border.Color = Utilities.GetColorFromString(tempData.ItemC)
                Case "WordBankBorderWidth"
                    WordBank.Border.LineWidth = CInt(tempData.ItemC)
            End Select
        Next

        ' Settings-only loads stop here and leave the word list and the word list path untouched.
        If loadSettingsOnly = True Then Exit Sub
        'Build the legacy wordlist to use for importing
        nodeIterator1 = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", True)
        nodeIterator1.MoveNext()
        nodeIterator2 = nodeIterator1.Current.SelectChildren(XPath.XPathNodeType.Element)
        While nodeIterator2.MoveNext
            tempWord = New WordItem
            nodeIterator3 = nodeIterator2.Current.SelectChildren(XPath.XPathNodeType.Element)
            While nodeIterator3.MoveNext
                nodeName = nodeIterator3.Current.Name
                If nodeName = "Word" Then
                    tempWord.Word = nodeIterator3.Current.Value
                ElseIf nodeName = "Clue" Then
                    tempWord.Clue = nodeIterator3.Current.Value
                ElseIf nodeName = "Selected" Then
                    tempWord.Selected = Boolean.Parse(nodeIterator3.Current.Value)
                ElseIf nodeName = "Active" Then
                    tempWord.Active = Boolean.Parse(nodeIterator3.Current.Value)
                ElseIf nodeName = "Placed" Then
                    tempWord.Placed = Boolean.Parse(nodeIterator3.Current.Value)
                ElseIf nodeName = "WordNumber" Then
                    tempWord.WordNumber = CInt(nodeIterator3.Current.Value)
                End If
            End While
            LegacyWordlist.Add(tempWord)
        End While

        nodeIterator1 = navigator.SelectDescendants("WordListFilePath", "Schoolhouse Technologies", True)
        nodeIterator1.MoveNext()
        nodeIterator2 = nodeIterator1.Current.SelectChildren(XPath.XPathNodeType.Element)
        While nodeIterator2.MoveNext()
            nodeName = nodeIterator2.Current.Name
            If nodeName = "FilePath" Then WordlistFilePath = nodeIterator2.Current.Value
        End While
    End Sub

    ''' <summary>
    ''' Reads the saved grid letters and crosswords from a legacy activity file. Without an activity
    ''' path it uses the default file in the application data folder, named after the lowercased
    ''' activity name. If the file is missing or cannot be parsed, the table stays as CreateTables
    ''' built it.
    ''' </summary>
    Private Sub GetActivityData()
        Dim filePath As String
        Dim tempString As String
        Dim tempCell As Cell
        Dim tempCrossword As Crossword
        Dim tempCollection As CrosswordsCollection
        Dim tempLabel As XLabel
        Dim doc As XPath.XPathDocument

        If ActivityFilePath = String.Empty Then
            filePath = FolderFileUtilities.AcquireApplicationDataFolder() & "\" & ActivityName.ToLower(CultureInfo.CurrentCulture) & ".xml"
        Else
            filePath = ActivityFilePath
        End If

        If IO.File.Exists(filePath) Then
            Dim navigator As XPathNavigator

            Try
                Using reader As XmlReader = XmlReader.Create(filePath)
                    doc = New XPath.XPathDocument(reader)
                End Using
            Catch ex As XmlException
                Return
            Catch ex As UriFormatException
                Return
            Catch ex As ArgumentNullException
                Return
            End Try

            navigator = doc.CreateNavigator()
            Dim nodeIterator1 As XPath.XPathNodeIterator = navigator.SelectDescendants("ActivityData", "Schoolhouse Technologies", True)
            nodeIterator1.MoveNext()
            Dim nodeIterator2 As XPath.XPathNodeIterator = nodeIterator1.Current.SelectChildren(XPath.XPathNodeType.Element)
            Dim nodeIterator3, nodeIterator4 As XPath.XPathNodeIterator
            While nodeIterator2.MoveNext()

                tempString = nodeIterator2.Current.Name.ToString()
                ' Cells may be wrapped in a page element. In that case the first child of the
                ' wrapper is read as the cell.
                If tempString.Substring(0, 4) = "Page" Then
                    nodeIterator2 = nodeIterator2.Current.SelectChildren(XPath.XPathNodeType.Element)
                    nodeIterator2.MoveNext()
                    tempString = nodeIterator2.Current.Name.ToString()
                End If

                ' The text after the first four characters of the element name is the cell's
                ' row-major index into ActivityDataTable.Cells. That index assumes CreateTables
                ' used the saved GridRows and GridColumns.
                tempCell = ActivityDataTable.Cells(Integer.Parse(tempString.Substring(4), CultureInfo.CurrentCulture))
                nodeIterator3 = nodeIterator2.Current.SelectChildren(XPath.XPathNodeType.Element)

                While nodeIterator3.MoveNext()
                    tempString = nodeIterator3.Current.Name.ToString()
                    ' The text after the first five characters of the element name is the label
                    ' index within the cell.
                    tempLabel = tempCell.Labels(Integer.Parse(tempString.Substring(5), CultureInfo.CurrentCulture))
                    nodeIterator4 = nodeIterator3.Current.SelectChildren(XPath.XPathNodeType.Element)

                    While nodeIterator4.MoveNext()
                        Select Case nodeIterator4.Current.Name
                            Case "Text"
                                tempLabel.Text = nodeIterator4.Current.Value
                            Case "Original"
                                tempLabel.OriginalTextCase = nodeIterator4.Current.Value
                            Case "State"
                                tempLabel.Blank = Utilities.GetBooleanFromString(nodeIterator4.Current.Value)

                        End Select
                    End While
                End While
            End While

            ' tempCollection refers to MyCrosswords itself, so the loaded crosswords are appended
            ' to whatever MyCrosswords already holds.
            tempCollection = MyCrosswords
            nodeIterator1 = navigator.SelectDescendants("Crosswords", "Schoolhouse Technologies", True)
            nodeIterator1.MoveNext()
            nodeIterator2 = nodeIterator1.Current.SelectChildren(XPath.XPathNodeType.Element)
            While nodeIterator2.MoveNext
                tempCrossword = New Crossword
                nodeIterator3 = nodeIterator2.Current.SelectChildren(XPath.XPathNodeType.Element)
                While nodeIterator3.MoveNext
                    Select Case nodeIterator3.Current.Name
                        Case "Word"
                            tempCrossword.Word = nodeIterator3.Current.Value
                        Case "Clue"
                            tempCrossword.Clue = nodeIterator3.Current.Value
                        Case "Orientation"
                            tempCrossword.Orientation = nodeIterator3.Current.Value
                        Case "IndexNumber"
                            tempCrossword.Index = Integer.Parse(nodeIterator3.Current.Value, CultureInfo.CurrentCulture)
                    End Select
                End While
                tempCollection.Add(tempCrossword)
            End While

            doc = Nothing
            navigator = Nothing

        End If
    End Sub

    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Numbers.ReadProperties(navigator)
        Clues.ReadProperties(navigator)
        WordBank.ReadProperties(navigator)
        Hints.ReadProperties(navigator)
        ' Settings-only loads return here, before any word list, placed crossword or grid data is
        ' read.
        If loadSettingsOnly = True Then Return True

        Display.FilterLevels.ReadProperties(navigator)
        Display.FilterClassifications.ReadProperties(navigator)
        ActivityWordlist.ReadProperties(navigator, "Wordlist")
        WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        WordBankList.ReadProperties(navigator, "WordBankList")
        MyCrosswords.ReadProperties(navigator)
        ActivityDataTable.ReadProperties(navigator, "ActivityDataTable")
        Return True
    End Function

    ''' <summary>
    ''' The write order mirrors ReadDocumentProperties, and a settings-only save stops after Hints
    ''' in both. A writer of Nothing is returned unchanged.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As Xml.XmlTextWriter
        If writer Is Nothing Then Return writer
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Numbers.WriteProperties(writer)
        writer = Clues.WriteProperties(writer)
        writer = WordBank.WriteProperties(writer)
        writer = Hints.WriteProperties(writer)
        If saveSettingsOnly = True Then Return writer

        writer = Display.FilterLevels.WriteProperties(writer)
        writer = Display.FilterClassifications.WriteProperties(writer)
        writer = ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
        writer = WordBankList.WriteProperties(writer, "WordBankList")
        writer = MyCrosswords.WriteProperties(writer)
        writer = ActivityDataTable.WriteProperties(writer, "ActivityDataTable")
        Return writer
    End Function

    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, _
                              ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)

        ' Clues and the word bank can span several pages. The grid is drawn only on the first
        ' page.
        m_MyClues.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

        If pageNumber > 0 Then Return

        ActivityDataTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
    End Sub

    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)
        m_MyClues.DrawPdf(pageNumber, graphics)
        m_MyWordBank.DrawPdf(pageNumber, graphics)
        If pageNumber > 0 Then Return
        ActivityDataTable.DrawPdf(graphics, drawKey)
    End Sub

#Region " IDisposable Support "

    Private disposedValue As Boolean ' To detect redundant calls

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

                If _textFont IsNot Nothing Then
                    _textFont.Dispose()
                End If
                If m_UnplacedWords IsNot Nothing Then
                    m_UnplacedWords.Dispose()
                End If
                If m_TempCrosswordTable IsNot Nothing Then
                    m_TempCrosswordTable.Dispose()
                End If
                If m_MyWordBank IsNot Nothing Then
                    m_MyWordBank.Dispose()
                End If
                If m_MyClues IsNot Nothing Then
                    m_MyClues.Dispose()
                End If
                If _myCrosswords IsNot Nothing Then
                    _myCrosswords.Dispose()
                End If
                If _clues IsNot Nothing Then
                    _clues.Dispose()
                End If
                If _wordBank IsNot Nothing Then
                    _wordBank.Dispose()
                End If
                If _hints IsNot Nothing Then
                    _hints.Dispose()
                End If
                If _numbers IsNot Nothing Then
                    _numbers.Dispose()
                End If

                ' free other state (managed objects).
                MyBase.Dispose(disposing)
            End If

        End If
        ' The flag is set even when disposing is False, so a later Dispose(True) frees nothing.
        Me.disposedValue = True
    End Sub

#End Region

    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub
End Class
