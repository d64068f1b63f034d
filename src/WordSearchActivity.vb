' Builds a word search puzzle: it sizes a table of square cells from the working wordlist, blanks
' cells for an optional shape, hides each word along an enabled direction, fills the other cells
' with random letters, then lays out the table with optional coordinates, clues and a word bank.
' The activity table holds the cells, the grid table takes only its letter cells, and the overlay
' regroups their labels into lines per direction code. Regenerate runs the whole chain in order,
' while Refresh and file loading redo only grid, formatting and layout over existing letters.
' Settings and results are read from and written to XML, including an older settings layout.
Option Explicit On
Option Strict On

Imports ZallaLor.VocabularyWF4.Events


Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Reflection
Imports System.ComponentModel

Imports System.Globalization

Imports dbAutoTrack.PDFWriter.Objects
Imports dbAutoTrack.PDFWriter.Graphics
Imports VisualHint.SmartPropertyGrid

Public Class WordSearchActivity
    Inherits WordlistActivity
#Region " Fields "
    ''' <summary>
    ''' Clue tables built below the puzzle by AddClues; ActivityLayout sets their visibility from
    ''' the Clues settings and the placed word count.
    ''' </summary>
    Private m_MyClues As New Clues
    ''' <summary>
    ''' Word bank built by AddWordBank on the last page, after the clues when those are shown.
    ''' </summary>
    Private m_MyWordBank As New WordBank1
    Private m_MyGrid As New Table 'Grid is where the word squares are placed to fit inside the blanks in the activity table.
    Private m_GridOverlay As New Table 'Overlay grid is filled with the text of the words.
    ''' <summary>
    ''' Row and column counts of the activity table, including the extra coordinate row and column
    ''' when coordinates are visible; set by CalculateNumberOfRowsAndColumns and read by
    ''' CreateActivityTable and CreateWordSearchGrid.
    ''' </summary>
    Private m_NumberOfRows As Integer
    Private m_NumberOfColumns As Integer
    ''' <summary>
    ''' Shared by all instances and incremented by each constructor, so the Initiate overloads title
    ''' the third activity created in a session "Word Search 3".
    ''' </summary>
    Private Shared m_ActivityCount As Integer
    ''' <summary>
    ''' Backing value for SquareSize; the initializer sets the field directly, so the setter's font
    ''' resize does not run at construction.
    ''' </summary>
    Private _squareSize As Integer = 14
    ''' <summary>
    ''' Backing font for TextFont; disposed in Dispose.
    ''' </summary>
    Private _textFont As Font
#End Region

#Region " Properties "

    ''' <summary>
    ''' Returned by AcquireMaximumWords; the validator limits grid edits to 5 through 100.
    ''' </summary>
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {5, 100})> Public Property MaximumWords() As Integer = 25
    ''' <summary>
    ''' Setting the square size also rebuilds TextFont at two points less, keeping its name and
    ''' style, e.g. a size of 14 gives a 12-point font. The validator limits grid edits to 8 through
    ''' 28.
    ''' </summary>
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {8, 28})>
    Public Property SquareSize() As Integer
        Get
            Return _squareSize
        End Get
        Set(ByVal Value As Integer)
            _squareSize = Value

            'Adjust text font to fit in square.
            TextFont = New Font(TextFont.Name, CType(SquareSize - 2, Single), TextFont.Style)
        End Set
    End Property
    ''' <summary>
    ''' The attributes tell the property grid how to edit each part of the font: list choices shown
    ''' as Yes or No for the style flags, an up-down box for the size, and a font-name look for the
    ''' name.
    ''' </summary>
    <Browsable(True), PropertyFeel("Name", "editlist"), PropertyFeel("Italic", "list"),
       PropertyFeel("Bold", "list"), PropertyFeel("Underline", "list"), PropertyFeel("Size", "editupdown"), PropertyFeel("Size", "editupdown"),
       PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"}), PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"}),
       PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"}),
       PropertyLook("Name", GetType(VisualHint.SmartPropertyGrid.PropertyFontNameLook))>
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As Font)
            ' A null font, or one of 145 points or more, is ignored without error and the previous
            ' font stays in place, which is the 144-point limit stated in the grid comment.
            If Value IsNot Nothing AndAlso Value.Size < 145 Then _textFont = Value
        End Set
    End Property
    ''' <summary>
    ''' Applied to every cell keyed "grid" by ApplyActivityTableFormatting; coordinate cells take
    ''' the Coordinates color instead.
    ''' </summary>
    <Browsable(True), ForceEditor(), Editor(GetType(PropertyEditors.EditorColor), GetType(Drawing.Design.UITypeEditor))>
    Public Property TextColor() As Color = Color.Black
    ''' <summary>
    ''' Applied by ApplyActivityTableFormatting to each label's stored original text, so the case
    ''' can be switched repeatedly without losing the letters as placed.
    ''' </summary>
    <Browsable(True), PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase", "Original Case"})>
    Public Property TextCase() As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    ''' <summary>
    ''' Color of the answer capsules; ApplyActivityTableFormatting copies it to every capsule
    ''' together with KeyLineWidth and KeyStyle.
    ''' </summary>
    <Browsable(True), ForceEditor(), Editor(GetType(PropertyEditors.EditorColor), GetType(Drawing.Design.UITypeEditor))>
    Public Property KeyColor() As Color = Color.Red
    <Browsable(True), PropertyValueDisplayedAs(New String() {"Capsules", "Lines"})>
    Public Property KeyStyle() As KeyStyleEnumeration = KeyStyleEnumeration.Capsules
    ''' <summary>
    ''' Width of the answer marker lines; the validator limits grid edits to 1 through 10.
    ''' </summary>
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {1, 10})> Public Property KeyLineWidth() As Integer
    ''' <summary>
    ''' Chooses how GenerateActivityData treats spaces, hyphens, apostrophes, periods and commas in
    ''' a word before placing it: removed, kept as cells of their own, or replaced by random
    ''' letters.
    ''' </summary>
    <Browsable(True), PropertyValueDisplayedAs(New String() {"Concatenation", "No Concatenation", "No Concatenation with Fill Letters"})>
    Public Property Concatenate() As ConcatenationEnumeration = ConcatenationEnumeration.Concatenation
    ''' <summary>
    ''' When False, placement rejects any position whose cells already hold a letter; when True, a
    ''' shared cell is accepted only if it holds the same letter.
    ''' </summary>
    <Browsable(True), PropertyValueDisplayedAs(New String() {"", ""})>
    Public Property AllowOverlap() As Boolean = True
    ''' <summary>
    ''' Eight direction flags; AcquireSearchDirection counts them and GenerateActivityData turns
    ''' each enabled one into an overlay column index.
    ''' </summary>
    Public Property SearchDirections() As New SearchDirections
    ''' <summary>
    ''' Automatic or fixed row and column counts, the blank-cell shape and the gridline settings
    ''' used across sizing, shaping and formatting.
    ''' </summary>
    Public Property Grid() As New GridProperties
    ''' <summary>
    ''' When Visible, the table gains a letter column at the left and a number row at the bottom,
    ''' which every sizing, grid and layout step accounts for.
    ''' </summary>
    Public Property Coordinates() As New CoordinatesProperties
    Public Property BadWordOptions() As New BadWordCheckProperties
    ''' <summary>
    ''' Settings for the clue list and the word bank; each group adds its own nodes to the property
    ''' grid and reads and writes its own XML section.
    ''' </summary>
    Public Property Clues() As New CluesPropertiesA
    Public Property WordBank() As New WordBankPropertiesA
#End Region

    ''' <summary>
    ''' Fills the property grid: the inherited leading nodes, then an Activity category with this
    ''' class's settings in display order, then the nodes of each settings group in turn. Each item
    ''' is bound to this instance by property name, so the names passed must match the property
    ''' names exactly.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)
        ' Throws before anything is added to the grid.
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")
        Dim rootCategory As PropertyEnumerator = Nothing
        Dim propertyItem As PropertyEnumerator = Nothing

        'Add nodes that appear before the WordlistActivity nodes.
        propGrid = Me.GetInitialProperties(propGrid)

        'Add activity root node
        rootCategory = propGrid.AppendRootCategory(1, "Activity")

        ' Tags split the settings into Generate, used here and for square size, concatenation and
        ' letter sharing, and Refresh1, used for font, colors, case, marker style, line width and
        ' padding.
        propertyItem = propGrid.AppendProperty(rootCategory, 4, "Maximum Words", Me, "MaximumWords", "")
        propertyItem.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propertyItem.Property.Tag = PropertyTagEnumeration.Generate
        propertyItem.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."

        'Font
        propertyItem = propGrid.AppendProperty(rootCategory, 1, "Font", Me, "TextFont", "",
                                       New Attribute() {New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"),
                                                        New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit")})
        propertyItem.Property.Tag = PropertyTagEnumeration.Refresh1
        propertyItem.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        'Color
        propertyItem = propGrid.AppendProperty(rootCategory, 1, "Color", Me, "TextColor", "")
        propertyItem.Property.Tag = PropertyTagEnumeration.Refresh1
        propertyItem.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        'Case
        propertyItem = propGrid.AppendProperty(rootCategory, 1, "Case", Me, "TextCase", "")
        propertyItem.Property.Feel = propGrid.GetRegisteredFeel("list")
        propertyItem.Property.Comment = "Specifies the case the activity text is displayed in."
        propertyItem.Property.Tag = PropertyTagEnumeration.Refresh1

        'Answer Color
        propertyItem = propGrid.AppendProperty(rootCategory, 1, "Key Color", Me, "KeyColor", "")
        propertyItem.Property.Tag = PropertyTagEnumeration.Refresh1
        propertyItem.Property.Comment = "Specifies the color used to display answers on the answer key. Press the ellipsis button to display the color selection dialog."

        'Square Size
        propertyItem = propGrid.AppendProperty(rootCategory, 4, "Square Size", Me, "SquareSize", "")
        propertyItem.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propertyItem.Property.Tag = PropertyTagEnumeration.Generate
        propertyItem.Property.Comment = "Specifies the size of the word search squares. Activity and coordinate fonts will be automatically adjusted for best fit. Range 8 to 28."

        'Key Style
        propertyItem = propGrid.AppendProperty(rootCategory, 3, "Key Style", Me, "KeyStyle", "")
        propertyItem.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        propertyItem.Property.Value.Look = New PropertyRadioButtonLook()
        ' The row height equals the number of displayed choices so each radio button gets a line
        ' of its own; Concatenation below does the same.
        propertyItem.Property.HeightMultiplier = propertyItem.Property.Value.GetDisplayedValues().Length
        propertyItem.Property.Comment = "Specifies the style of the markers used to identify the answers."
        propertyItem.Property.Tag = PropertyTagEnumeration.Refresh1

        'Answer Line Width
        propertyItem = propGrid.AppendProperty(rootCategory, 4, "Key Line Width", Me, "KeyLineWidth", "")
        propertyItem.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propertyItem.Property.Tag = PropertyTagEnumeration.Refresh1
        propertyItem.Property.Comment = "Determines the width of the marker lines used to identify the answers."

        'Concatenation
        propertyItem = propGrid.AppendProperty(rootCategory, 3, "Concatenation", Me, "Concatenate", "")
        propertyItem.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        propertyItem.Property.Value.Look = New PropertyRadioButtonLook()
        propertyItem.Property.HeightMultiplier = propertyItem.Property.Value.GetDisplayedValues().Length
        propertyItem.Property.Comment = "Determines whether compound, hyphenated, and punctuated words or phrases are concatenated."
        propertyItem.Property.Tag = PropertyTagEnumeration.Generate

        ' Shown as Allow Letter Sharing but bound to AllowOverlap.
        propertyItem = propGrid.AppendProperty(rootCategory, 2, "Allow Letter Sharing", Me, "AllowOverlap", "")
        propertyItem.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        propertyItem.Property.Value.Look = New PropertyCheckboxLook()
        propertyItem.Property.Tag = PropertyTagEnumeration.Generate
        propertyItem.Property.Comment = "Determines whether the words are allowed to cross each other on shared letters."

        'Bottom Padding
        propertyItem = propGrid.AppendProperty(rootCategory, 5, "Bottom Padding", Me, "BottomPadding", "")
        propertyItem.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propertyItem.Property.Tag = PropertyTagEnumeration.Refresh1
        propertyItem.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."

        'Search Directions
        SearchDirections.GetProperties(propGrid)

        'Grid
        Grid.GetProperties(propGrid)

        'Coordinate
        Coordinates.GetProperties(propGrid)

        'Bad Word Options
        BadWordOptions.GetProperties(propGrid)

        'Clues
        Clues.GetProperties(propGrid)

        'Word Bank
        WordBank.GetProperties(propGrid)
    End Sub

    ''' <summary>
    ''' Sets the default 12-point worksheet font through TextFont, counts the instance for later
    ''' titles, fills the default title and instruction texts, and hooks this instance to the shared
    ''' property grid's edit event.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
        m_ActivityCount += 1
        Me.ActivityName = "Word Search"
        Me.TitleText = "Word Search"
        Me.InstructionsText = "At the bottom of the page is a list of words. These words are hidden in the puzzle. The words have been placed horizontally, vertically, or diagonally - frontwards or backwards. When you locate a word, draw a circle around it."
        OkToPrintForEvaluation = True
        ' The handler receives every edit event of the shared property grid; OnEdit acts only on
        ' the edit button.
        AddHandler Display.MyPropertyGrid.OnEdit, AddressOf OnEdit

    End Sub

    ''' <summary>
    ''' Opens the bad-word options dialog when the grid's edit button is pressed and runs a full
    ''' Regenerate only when the dialog closes with OK; Cancel changes nothing on the page.
    ''' </summary>
    Private Sub OnEdit(ByVal sender As Object, ByVal e As Events.EditEventArgs)
        If e.PropertyId = PropertyIdEnumeration.EditButton Then
            Using frmBadWordOptions As New FormBadWordOptions()
                Dim result As DialogResult = frmBadWordOptions.ShowDialog()
                If result = Windows.Forms.DialogResult.OK Then
                    Regenerate()
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Titles the activity with its name and the shared instance count, e.g. "Word Search 2" for
    ''' the second instance created.
    ''' </summary>
    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ActivityTitle = ActivityName & " " & m_ActivityCount
        OkToPrintForEvaluation = True
    End Sub

    ''' <summary>
    ''' Same as the parameterless Initiate, then applies the wizard's word bank choice.
    ''' </summary>
    Public Overrides Sub Initiate(options As WizardOptions)
        MyBase.Initiate(options)
        ActivityTitle = ActivityName & " " & m_ActivityCount
        OkToPrintForEvaluation = True

        ' 0 hides the word bank, 1 shows it, and any other value leaves the current setting
        ' untouched.
        Select Case options.ShowWordBank
            Case 0
                WordBank.Visible = False
            Case 1
                WordBank.Visible = True
            Case 2
        End Select
    End Sub

#Region " Overides "

    ''' <summary>
    ''' Selects a data file to load.
    ''' </summary>
    ''' <param name="name">Set to the path and file name of the selected data file.</param>
    ''' <remarks>This method is only used to load a wordlist.</remarks>
    Public Overrides Sub SelectDataFile(ByVal name As String)
        ' Loading of the wordlist file is handed to the display.
        Call Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' Generates the original activity version, places the empty activity spreadsheet on the document. 
    ''' </summary>
    ''' <remarks>This version is placed on a new activity template that is prepopulated with the activity table and activity generic properties settings based on the selected activity template settings.</remarks>
    Public Overrides Sub GenerateOriginal()
        ' The Finally restores the default cursor even if page setup or drawing throws.
        Try
            Cursor.Current = Cursors.WaitCursor

            'Add a new document page
            AddNewPage()

            'Load the property grid.
            Display.LoadPropertyGrid(Me)

            'Set the document display Zoom.
            Me.Zoom = MySettings.AppSettings.Zoom

            'Draw the byte array bitmaps and Clue table(s). The images appear quickly and smoothly on the page, the table borders are drawn more slowly.
            DrawPage()

        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Generates the activity from a selected Wordlist file data.
    ''' </summary>
    ''' <remarks>Also generates the droplet image and adds clues, a word bank, and a placed wordlist, if necessary.</remarks>
    Public Overrides Sub GenerateFromFile()
        ' Rebuilds the puzzle after a file is opened. Legacy files get a new table filled with
        ' letters and capsules from the activity XML; other files keep the table already read, so
        ' only the grid and overlay are rebuilt over it and no words are placed again.
        Try
            Dim answer As Boolean
            Cursor.Current = Cursors.WaitCursor

            'Load the property grid.
            Display.LoadPropertyGrid(Me)

            'Add a new document page.
            AddNewPage()

            'Set the document display Zoom.
            Me.Zoom = MySettings.AppSettings.Zoom

            'Load the data, randomize and fit it.
            If WorkingWordlist.Count > 0 Then

                ' The direction count becomes a flag; with no direction enabled nothing is built
                ' and a warning is shown, though the page is still drawn.
                If AcquireSearchDirection() > 0 Then answer = True
                If answer Then
                    'Calculate number of rows and columns in activity table.
                    CalculateNumberOfRowsAndColumns()
                    ' Only legacy files need the table created here, because AcquireActivityData
                    ' writes their saved cells into a table that already has the computed size.
                    If OpenedFromLegacyFile Then
                        CreateActivityTable()
                        AcquireActivityData()
                        LoadPlacedWordlist()
                        FillWordBankList(PlacedWordlist, WordBank.WordOrder)
                    End If
                    CreateWordSearchGrid()
                    ' The overlay is rebuilt from the grid so that BadWordCheck below has lines to
                    ' read.
                    SetGridOverlay()
                    ApplyActivityTableFormatting()
                    ActivityLayout()
                Else 'Search directions are not selected.
                    'Display message to user that a selection of at least one Search Direction is required.
                    Utilities.ShowWarningMessage(My.Resources.MessageSelectAtLeastOneSearchDirection)
                End If
            End If
            ' Drawing, the unplaced-word message and the bad-word check run whether or not any
            ' words were loaded.
            DrawPage()
            ShowUnplacedWords()
            BadWordCheck()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Regenerates the activity, which randomizes the words and fits it. 
    ''' </summary>
    ''' <remarks>Also generates the droplet image and adds clues, a word bank, and a placed wordlist, if necessary.</remarks>
    Public Overrides Sub Regenerate()
        ' Runs the full build on a fresh page: updated wordlists, then sizing, table, grid, shape,
        ' overlay, placement, formatting, word bank and layout, each step relying on the one
        ' before it.
        Try
            Dim answer As Boolean
            Cursor.Current = Cursors.WaitCursor

            ' Pages are cleared first so clue or word bank pages added by an earlier layout do not
            ' remain.
            Pages.Clear()
            'Add a new document page.
            AddNewPage()

            'Set the Wordlist and WorkingWordlist to the Activity Wordlists.
            UpdateWordlistSelectionChanges()
            LoadWorkingWordlist()

            'Fit the data and draw in a table
            If WorkingWordlist.Count > 0 Then
                'Get Search Directions
                If AcquireSearchDirection() > 0 Then answer = True
                ' Order matters: the grid takes its cells from the new table, GridShapes marks
                ' blanks on those cells before the overlay collects their labels, and placement
                ' walks the overlay, so blanks are already marked when words are tried.
                If answer Then
                    'Calculate number of rows and columns in activity table.
                    CalculateNumberOfRowsAndColumns()

                    'Create activity table.
                    CreateActivityTable()

                    'Create WordSearch grid.
                    CreateWordSearchGrid()

                    'Fill grid with blank squares.
                    GridShapes()

                    'Create the grid overlay, which is a duplicate of the grid with different row and column alignments for diagonal searching.
                    SetGridOverlay()

                    'Apply Activity and Key Settings to OutputTable.
                    GenerateActivityData()

                    ' Runs after GenerateActivityData has set each working word's Placed flag.
                    LoadPlacedWordlist()
                    ApplyActivityTableFormatting()

                    'Fill WordBankList after table sizing and word placement.
                    FillWordBankList(PlacedWordlist, WordBank.WordOrder)
                    ' Layout comes last because it needs the final table size and the word bank
                    ' list to position the clues and word bank.
                    ActivityLayout()
                Else 'Search directions are not selected.
                    'Display message to user that a selection of at least one Search Direction is required.
                    Utilities.ShowWarningMessage(My.Resources.MessageSelectAtLeastOneSearchDirection)
                End If
            End If
            DrawPage()
            FormWorkspace.MenuUpdate()
            ShowUnplacedWords()
            BadWordCheck()
            ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the existing puzzle again without placing words: the grid is rebuilt over the
    ''' current table, formatting reapplied and the page laid out. Only level 2 refills the word
    ''' bank list; levels 1 and 3 take the same path otherwise.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        ' level 1=font change, 2=add/subtract word, 3=page size change
        Try
            Cursor.Current = Cursors.WaitCursor
            SetupDocument()
            If WorkingWordlist.Count > 0 Then
                CreateWordSearchGrid()
                ApplyActivityTableFormatting()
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

    ''' <summary>
    ''' Supplies the inherited wordlist code with the MaximumWords setting, 25 by default.
    ''' </summary>
    Public Overrides Function AcquireMaximumWords() As Integer
        Return MaximumWords
    End Function

    ''' <summary>
    ''' Always True: each generation shuffles the word order and picks random directions and
    ''' positions.
    ''' </summary>
    Public Overrides Function IsRandomized() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Counts the enabled directions, 0 to 8, using the function name as the running total, which
    ''' starts at 0; callers only test whether it is above zero.
    ''' </summary>
    Private Function AcquireSearchDirection() As Integer
        If SearchDirections.SearchEastToWest Then AcquireSearchDirection += 1
        If SearchDirections.SearchNortheastToSouthwest Then AcquireSearchDirection += 1
        If SearchDirections.SearchNorthToSouth Then AcquireSearchDirection += 1
        If SearchDirections.SearchNorthwestToSoutheast Then AcquireSearchDirection += 1
        If SearchDirections.SearchSoutheastToNorthwest Then AcquireSearchDirection += 1
        If SearchDirections.SearchSouthToNorth Then AcquireSearchDirection += 1
        If SearchDirections.SearchSouthwestToNortheast Then AcquireSearchDirection += 1
        If SearchDirections.SearchWestToEast Then AcquireSearchDirection += 1
    End Function

    ''' <summary>
    ''' Takes only the new font's name and style for the puzzle letters, clues and word bank,
    ''' keeping each one's current size, so square-fitted sizes survive; a level-1 refresh then
    ''' redraws.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)
        'Change basic font
        MyBase.ApplyFontChange(newFont)
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)

        'Change clue font
        Clues.TextFont = New Font(newFont.Name, Clues.TextFont.Size, newFont.Style)

        'Change word bank font
        WordBank.TextFont = New Font(newFont.Name, WordBank.TextFont.Size, newFont.Style)

        'Refresh the document
        Refresh(1)
    End Sub

#End Region

#Region " Word Search "

    ''' <summary>
    ''' With automatic sizing, the square grid side is the larger of 0.7 times the word count and
    ''' the longest word plus two, clamped to 6 through 40 and written back to the grid settings;
    ''' otherwise the fixed settings are used. Coordinates then add one row and one column.
    ''' </summary>
    Public Sub CalculateNumberOfRowsAndColumns()
        If Grid.AutoGridSize Then 'Automatic numbers
            '************************************************************************
            'Calculate number of rows and columns in activity table.
            'Table must accomodate the longest word vertically, horizontally, and
            'diagonally.
            '************************************************************************


            'Find longest word in placed wordlist.
            Dim longestWord As Integer
            Dim listItem As WordItem

            ' Lengths are measured on the unmodified words, before concatenation removes any
            ' characters.
            For Each listItem In WorkingWordlist
                If listItem.Word.Length > longestWord Then longestWord = listItem.Word.Length
            Next listItem

            'Make rows and columns 0.7 times the number of words, and no less than the length of the longest word plus two.
            If CInt(WorkingWordlist.Count * CDbl(0.7)) > longestWord + 2 Then
                ' Example: 20 words with a longest word of 9 letters give 14 against 11, so 14 by
                ' 14; 10 words with an 8-letter word give 7 against 10, so 10 by 10. CInt rounds
                ' halves to even, so 15 words give 10, not 11.
                m_NumberOfRows = CInt(WorkingWordlist.Count * CDbl(0.7))
                m_NumberOfColumns = CInt(WorkingWordlist.Count * CDbl(0.7))
            Else
                m_NumberOfRows = longestWord + 2
                m_NumberOfColumns = longestWord + 2
            End If


            'Make the rows and columns no greater than 40.
            If m_NumberOfRows > 40 Then m_NumberOfRows = 40
            ' A word longer than 38 letters still gets at most 40 squares a side, so it cannot be
            ' placed and ends up in the unplaced list.
            If m_NumberOfColumns > 40 Then m_NumberOfColumns = 40

            'Make the row and column numbers at least 6.
            If m_NumberOfRows < 6 Then m_NumberOfRows = 6
            If m_NumberOfColumns < 6 Then m_NumberOfColumns = 6

            ' Written back so the grid shows the computed size; these values exclude the
            ' coordinate row and column added below.
            Grid.Rows = m_NumberOfRows
            Grid.Columns = m_NumberOfColumns

            'Refresh the property grid.
            Display.MyPropertyGrid.Refresh()

        Else 'User defined numbers
            m_NumberOfRows = Grid.Rows
            m_NumberOfColumns = Grid.Columns
        End If

        ' Coordinates are added after the clamp, so the table can reach 41 by 41.
        If Coordinates.Visible Then
            m_NumberOfRows = m_NumberOfRows + 1
            m_NumberOfColumns = m_NumberOfColumns + 1
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the activity table from scratch: columns and rows by count, then one cell per row
    ''' and column. Every cell starts keyed "grid" with one empty label; with coordinates, cells in
    ''' column 0 and in the last row are rekeyed "coordinate".
    ''' </summary>
    Public Sub CreateActivityTable()
        Dim Index As Integer
        Dim MyCell As Cell
        Dim MyColumn As Column
        Dim MyLabel As XLabel
        Dim MyRow As Row

        ActivityDataTable.Columns.Clear()
        ActivityDataTable.Rows.Clear()
        ActivityDataTable.Cells.Clear()

        'Set up activity table columns.
        For Index = 0 To m_NumberOfColumns - 1
            MyColumn = New Column
            ActivityDataTable.Columns.Add(MyColumn)
        Next Index

        'Set up activity table rows.
        For Index = 0 To m_NumberOfRows - 1
            MyRow = New Row
            ActivityDataTable.Rows.Add(MyRow)
        Next Index

        'Set up activity table cells.
        For Each MyRow In ActivityDataTable.Rows
            For Each MyColumn In ActivityDataTable.Columns
                ' Cells are appended row by row, so a cell's index is its row times the column
                ' count plus its column; CreateWordSearchGrid and the capsule cell indexes rely on
                ' this order.
                MyCell = New Cell(MyColumn.Index, MyRow.Index)

                'Word search table has only one cell type, key cell.
                MyCell.Key = "grid"

                'Add character label to answer cell.
                MyLabel = New XLabel
                MyCell.Labels.Add(MyLabel)

                'Add completed cell to table.
                ActivityDataTable.Cells.Add(MyCell)
            Next MyColumn
        Next MyRow

        ' The outer loops only repeat the same pass; each cell's key depends solely on its own
        ' column or row number.
        If Coordinates.Visible Then
            'Set vertical coordinates.
            For Each MyRow In ActivityDataTable.Rows
                For Each MyCell In ActivityDataTable.Cells
                    If MyCell.ColNumber = 0 Then MyCell.Key = "coordinate"
                Next MyCell
            Next MyRow

            'Set horizontal coordinates.
            For Each MyColumn In ActivityDataTable.Columns
                For Each MyCell In ActivityDataTable.Cells
                    If MyCell.RowNumber = ActivityDataTable.Rows.Count - 1 Then MyCell.Key = "coordinate"
                Next MyCell
            Next MyColumn
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid table so it holds only the letter cells of the activity table, in the same
    ''' row-major order, recording each cell's activity-table index in BaseIndex so placements can
    ''' be mapped back to table cells.
    ''' </summary>
    Public Sub CreateWordSearchGrid()
        Dim J As Integer
        Dim K As Integer
        Dim MyCell As Cell
        Dim MyColumn As Column
        Dim MyRow As Row

        m_MyGrid.Columns.Clear()
        m_MyGrid.Rows.Clear()
        m_MyGrid.Cells.Clear()

        ' With coordinates the grid has one row and column fewer, and K skips each row's column-0
        ' cell and never reaches the last row. Example: a 7 by 7 table gives a 6 by 6 grid taking
        ' table cells 1 to 6, skipping 7, taking 8 to 13, skipping 14, and so on up to 41.
        If Coordinates.Visible Then
            'Set up grid column. Make bigger to fit coordinates and change renumbering.
            For J = 0 To m_NumberOfColumns - 2
                MyColumn = New Column
                m_MyGrid.Columns.Add(MyColumn)
            Next J

            'Set up grid rows. Make bigger to fit coordinates and change renumbering.
            For J = 0 To m_NumberOfRows - 2
                MyRow = New Row
                m_MyGrid.Rows.Add(MyRow)
            Next J

            '***Alternate Loop with eliminate overlay grid.
            K = 1
            For Each MyRow In m_MyGrid.Rows
                For Each MyColumn In m_MyGrid.Columns
                    MyCell = New Cell
                    ' The entry added is the table's cell at index K, so its row and column
                    ' numbers are those of the activity table, not of the grid.
                    MyCell = ActivityDataTable.Cells.Item(K)
                    MyCell.BaseIndex = K
                    m_MyGrid.Cells.Add(MyCell)
                    K += 1
                Next MyColumn
                ' Skips the next row's coordinate cell in column 0.
                K += 1
            Next MyRow
        Else
            'Set up grid column to hold the letters.
            For J = 0 To m_NumberOfColumns - 1
                MyColumn = New Column
                m_MyGrid.Columns.Add(MyColumn)
            Next J

            'Set up grid row to hold the letters.
            For J = 0 To m_NumberOfRows - 1
                MyRow = New Row
                m_MyGrid.Rows.Add(MyRow)
            Next J

            'Add cells from table to grid.
            K = 0
            For Each MyRow In m_MyGrid.Rows
                For Each MyColumn In m_MyGrid.Columns
                    MyCell = New Cell
                    MyCell = ActivityDataTable.Cells.Item(K)
                    ' Without coordinates, grid and table indexes coincide, so BaseIndex equals K.
                    MyCell.BaseIndex = K
                    m_MyGrid.Cells.Add(MyCell)
                    K += 1
                Next MyColumn
            Next MyRow
        End If
    End Sub

    ''' <summary>
    ''' Marks grid cells blank, on both the cell and its label, according to the selected shape;
    ''' blank cells get no letter and placement rejects any position that crosses one. A shape value
    ''' matched by none of the cases leaves every cell in use.
    ''' </summary>
    Private Sub GridShapes()
        Dim OffsetCount As Integer
        ' Grid cells keep their table column numbers, which start at 1 with coordinates, so column
        ' bounds are shifted by one; rows need no shift because the coordinate row is the last
        ' one.
        If Coordinates.Visible Then OffsetCount = 1
        Select Case Grid.Shapes
            Case ShapesEnumeration.Frame
                Dim NumberOfCells As Integer
                Dim NumberOfRowCells As Integer
                Dim StartCol As Integer
                Dim StartRow As Integer
                Dim MyCell As Cell

                'Determine number of cells to blank
                NumberOfCells = m_MyGrid.Columns.Count - m_MyGrid.Columns.Count \ 3 * 2
                NumberOfRowCells = m_MyGrid.Rows.Count - m_MyGrid.Rows.Count \ 3 * 2
                StartCol = (m_MyGrid.Columns.Count - NumberOfCells) \ 2 + OffsetCount

                StartRow = (m_MyGrid.Rows.Count - NumberOfRowCells) \ 2
                For Each MyCell In m_MyGrid.Cells
                    If MyCell.ColNumber >= StartCol And MyCell.ColNumber < StartCol + NumberOfCells AndAlso MyCell.RowNumber >= StartRow And MyCell.RowNumber < StartRow + NumberOfRowCells Then
                        MyCell.Labels(0).Blank = True
                        MyCell.Blank = True
                    End If
                Next

            ' Splits the grid into four quadrants, top-left, top-right, bottom-left and
            ' bottom-right, each computing its own hole; a cell is blanked when it lies in any
            ' quadrant's hole, with the first bound inclusive and the last exclusive.
            Case ShapesEnumeration.Holes 'Add blanks in a layered effect from the center.
                Dim FirstSection As New GridSection
                Dim LastSection As New GridSection
                Dim NextSection As New GridSection
                Dim PreviousSection As New GridSection
                Dim GridCell As Cell

                ' Odd sizes give the extra column to the right-hand sections and the extra row to
                ' the bottom sections. Example: 9 columns and 7 rows give left sections 4 columns
                ' wide, right ones 5, top sections 3 rows high and bottom ones 4.
                FirstSection.NumberOfCols = m_MyGrid.Columns.Count \ 2
                LastSection.NumberOfCols = m_MyGrid.Columns.Count - FirstSection.NumberOfCols
                NextSection.NumberOfCols = FirstSection.NumberOfCols 'Vertical
                PreviousSection.NumberOfCols = LastSection.NumberOfCols 'Vertical
                FirstSection.NumberOfRows = m_MyGrid.Rows.Count \ 2
                LastSection.NumberOfRows = FirstSection.NumberOfRows
                NextSection.NumberOfRows = m_MyGrid.Rows.Count - FirstSection.NumberOfRows 'Vertical
                PreviousSection.NumberOfRows = NextSection.NumberOfRows
                ' Column bounds carry the coordinate offset; row bounds start at 0.
                FirstSection.FirstCol = 0 + OffsetCount
                FirstSection.LastCol = FirstSection.NumberOfCols - 1 + OffsetCount
                LastSection.FirstCol = FirstSection.LastCol + 1
                LastSection.LastCol = m_MyGrid.Columns.Count - 1 + OffsetCount
                NextSection.FirstCol = FirstSection.FirstCol
                NextSection.LastCol = FirstSection.LastCol
                PreviousSection.FirstCol = LastSection.FirstCol
                PreviousSection.LastCol = LastSection.LastCol
                FirstSection.FirstRow = 0
                FirstSection.LastRow = FirstSection.NumberOfRows - 1
                NextSection.FirstRow = FirstSection.LastRow + 1
                NextSection.LastRow = m_MyGrid.Rows.Count - 1
                LastSection.FirstRow = 0
                LastSection.LastRow = FirstSection.LastRow
                PreviousSection.FirstRow = NextSection.FirstRow
                PreviousSection.LastRow = NextSection.LastRow

                ' Each section derives its blank bounds from the counts and bounds set above, so
                ' all of them must be set before these calls.
                FirstSection.CalculateHole()
                LastSection.CalculateHole()
                NextSection.CalculateHole()
                PreviousSection.CalculateHole()

                For Each GridCell In m_MyGrid.Cells
                    If GridCell.ColNumber >= FirstSection.FirstBlankCol And GridCell.ColNumber < FirstSection.LastBlankCol _
                     AndAlso GridCell.RowNumber >= FirstSection.FirstBlankRow And GridCell.RowNumber < FirstSection.LastBlankRow _
                    Then
                        'Set cell blank in grid. None of these cells have labels or is blank in activity table.
                        GridCell.Labels(0).Blank = True
                        GridCell.Blank = True
                    ElseIf GridCell.ColNumber >= LastSection.FirstBlankCol And GridCell.ColNumber < LastSection.LastBlankCol _
                    AndAlso GridCell.RowNumber >= LastSection.FirstBlankRow And GridCell.RowNumber < LastSection.LastBlankRow _
                    Then
                        'Set cell blank in grid. None of these cells have labels or is blank in activity table.
                        GridCell.Labels(0).Blank = True
                        GridCell.Blank = True
                    ElseIf GridCell.ColNumber >= NextSection.FirstBlankCol And GridCell.ColNumber < NextSection.LastBlankCol _
                    AndAlso GridCell.RowNumber >= NextSection.FirstBlankRow And GridCell.RowNumber < NextSection.LastBlankRow _
                    Then
                        'Set cell blank in grid. None of these cells have labels or is blank in activity table.
                        GridCell.Labels(0).Blank = True
                        GridCell.Blank = True
                    ElseIf GridCell.ColNumber >= PreviousSection.FirstBlankCol And GridCell.ColNumber < PreviousSection.LastBlankCol _
                    AndAlso GridCell.RowNumber >= PreviousSection.FirstBlankRow And GridCell.RowNumber < PreviousSection.LastBlankRow _
                    Then
                        'Set cell blank in grid. None of these cells have labels or is blank in activity table.
                        GridCell.Labels(0).Blank = True
                        GridCell.Blank = True
                    End If
                Next
            ' Blanks one quadrant chosen at random, so the remaining squares form an L. Example: a
            ' 10 by 10 grid blanks one of its four 5 by 5 corners; with 9 columns the right-hand
            ' choice starts at column 5 and covers 4 columns.
            Case ShapesEnumeration.LShape

                Dim NumberOfCells As Integer
                Dim StartCol As Integer
                Dim StartRow As Integer
                Dim MyCell As Cell
                Dim RandomNumber As Integer

                'Determine number of cells to blank.
                Dim HalfCol As Integer = m_MyGrid.Columns.Count \ 2
                Dim HalfRow As Integer = m_MyGrid.Rows.Count \ 2

                NumberOfCells = HalfCol
                ' Int(2 * Rnd()) is 0 or 1, choosing left or right here and top or bottom below
                ' with equal odds.
                RandomNumber = CInt(Int(2 * Rnd()))
                If RandomNumber = 0 Then
                    StartCol = 0 + OffsetCount
                Else
                    StartCol = m_MyGrid.Columns.Count - HalfCol + OffsetCount
                End If

                RandomNumber = CInt(Int(2 * Rnd()))
                If RandomNumber = 0 Then
                    StartRow = 0
                Else
                    StartRow = m_MyGrid.Rows.Count - HalfRow
                End If
                For Each MyCell In m_MyGrid.Cells
                    If MyCell.ColNumber >= StartCol And MyCell.ColNumber < StartCol + NumberOfCells AndAlso MyCell.RowNumber >= StartRow And MyCell.RowNumber < StartRow + HalfRow Then
                        MyCell.Labels(0).Blank = True
                        MyCell.Blank = True
                    End If
                Next
        End Select

    End Sub

    ''' <summary>
    ''' Sizes and positions the table, cells, coordinate labels and capsules on the first page, sets
    ''' the table's outer border, and then builds the clues and word bank below the table.
    ''' </summary>
    Public Sub ActivityLayout()
        Dim CellWidth As Single
        Dim Shift As Single
        Dim CoordinateSize As Single
        Dim StringHeight As Single
        Dim LabelWidth As Single
        Dim LastCell As Integer
        Dim Index As Integer
        Dim LastRow As Integer
        Dim NumberOfColumns As Integer
        Dim NumberOfRows As Integer
        Dim MyCapsule As Capsule
        Dim MyCell As Cell
        Dim MyColumn As Column
        Dim MyRow As Row

        ' Only the first page's work area is used, since the table always sits on page 0.
        Dim PageMarginBoundary As Table = Pages.Item(0).WorkArea

        NumberOfRows = ActivityDataTable.Rows.Count
        NumberOfColumns = ActivityDataTable.Columns.Count
        LastRow = NumberOfRows - 1
        LastCell = ActivityDataTable.Cells.Count - 1

        '--------------------------------------------
        '---Size the table to fill the page.

        'I) Base square size on page width.

        Dim sideWidth As Single = CSng(SquareSize * 2.2)
        ' The side starts at 2.2 times SquareSize and shrinks to fit width and height. Example:
        ' SquareSize 14 gives 30.8; with a 700 by 800 work area and 15 rows and columns the limits
        ' are 47 and 53, so 30.8 stays; with 41 rows the height limit of 20 wins.
        CellWidth = CInt(PageMarginBoundary.Width / NumberOfColumns)
        If sideWidth > CellWidth Then sideWidth = CellWidth

        'II) Adjust to page height.
        Dim SquareHeight As Integer
        SquareHeight = CInt(PageMarginBoundary.Height / NumberOfRows)
        If sideWidth > SquareHeight Then sideWidth = SquareHeight

        'III) Size based on squares
        ActivityDataTable.Width = CInt(NumberOfColumns * sideWidth)
        ' Centers the table horizontally and sets it at the top of the work area.
        ActivityDataTable.Left = CInt(PageMarginBoundary.Left + (PageMarginBoundary.Width - ActivityDataTable.Width) / 2)
        ActivityDataTable.Top = PageMarginBoundary.Top
        ' Rows use the same side as columns so the squares stay square.
        ActivityDataTable.Height = NumberOfRows * sideWidth

        '------------------------------------
        'Column set up

        Shift = ActivityDataTable.Left

        For Each MyColumn In ActivityDataTable.Columns
            MyColumn.Left = Shift
            MyColumn.Top = ActivityDataTable.Top
            MyColumn.Width = sideWidth
            MyColumn.Height = ActivityDataTable.Height
            Shift = MyColumn.Left + MyColumn.Width
        Next

        '------------------------------------
        'Row set up
        Shift = ActivityDataTable.Top
        For Each MyRow In ActivityDataTable.Rows
            MyRow.Left = ActivityDataTable.Left
            MyRow.Width = ActivityDataTable.Width
            MyRow.Height = sideWidth
            MyRow.Top = Shift
            Shift = MyRow.Top + MyRow.Height
        Next

        '------------------------------------
        'Cell set up.

        'Set cell onscreen height. If cell height is greater than width, set height to width value.
        CoordinateSize = sideWidth
        For Each MyCell In ActivityDataTable.Cells
            MyCell.Left = ActivityDataTable.Columns.Item(MyCell.ColNumber).Left
            MyCell.Width = ActivityDataTable.Columns.Item(MyCell.ColNumber).Width
            MyCell.Height = ActivityDataTable.Rows.Item(MyCell.RowNumber).Height
            MyCell.Top = ActivityDataTable.Rows.Item(MyCell.RowNumber).Top

            ' Only cells whose label is not blank get four borders, so shape holes draw as empty
            ' space.
            If Not MyCell.Labels(0).Blank Then
                MyCell.Borders.Right = True
                MyCell.Borders.Bottom = True
                MyCell.Borders.Left = True
                MyCell.Borders.Top = True
            End If

            ' The label fills its cell so ApplyActivityTableFormatting's centering places the
            ' letter in the middle of the square.
            MyCell.Labels(0).Left = MyCell.Left
            MyCell.Labels(0).Width = MyCell.Width
            MyCell.Labels(0).Height = MyCell.Height
            MyCell.Labels(0).Top = MyCell.Top
        Next MyCell

        'Position coordinate labels. Sets text region to cell size.
        If Coordinates.Visible Then
            'Vertical numbers.
            Dim letterNumber As Integer
            ' Row letters are numbered from the bottom: the top row gets the row count minus one
            ' and each row below one less, skipping the coordinate row itself. Example: 7 rows
            ' number the letter rows 6 down to 1.
            letterNumber = ActivityDataTable.Rows.Count - 1
            Index = 1
            For Each MyCell In ActivityDataTable.Cells
                If MyCell.ColNumber = 0 Then
                    MyCell.Borders.Left = False
                    MyCell.Borders.Top = False
                    MyCell.Borders.Bottom = False
                    MyCell.Borders.Right = False
                    If MyCell.RowNumber <> LastRow Then
                        MyCell.Labels.Item(0).Text = StringUtilities.GetLetterForNumber(letterNumber, True)
                        letterNumber -= 1
                    End If
                End If
                If MyCell.RowNumber = LastRow Then
                    MyCell.Borders.Left = False
                    MyCell.Borders.Top = False
                    MyCell.Borders.Bottom = False
                    MyCell.Borders.Right = False
                    If MyCell.ColNumber <> 0 Then
                        ' Column numbers start at 1 and count left to right, skipping the corner
                        ' cell in column 0.
                        MyCell.Labels.Item(0).Text = Index.ToString(CultureInfo.CurrentCulture)
                        Index = Index + 1
                        MyCell.Labels(0).Alignment = StringAlignment.Near
                        MyCell.Labels(0).LineAlignment = StringAlignment.Near
                        ' Number labels are drawn at a computed point rather than in the cell
                        ' rectangle, centered from the measured width and single-line height of
                        ' their text.
                        LabelWidth = StringUtilities.GetStringWidth(MyCell.Labels.Item(0).Text, MyCell.Labels.Item(0).Font)
                        StringHeight = StringUtilities.GetSingleLineStringHeight(MyCell.Labels.Item(0).Text, MyCell.Labels.Item(0).Font)
                        MyCell.Labels.Item(0).Left = CInt(MyCell.Left + MyCell.Width / 2 - LabelWidth / 2)
                        MyCell.Labels.Item(0).Top = CInt(MyCell.Top + CInt(MyCell.Height / 2) - StringHeight / 2)
                        MyCell.Labels.Item(0).DrawInRectangle = False
                    End If
                End If
            Next
        End If

        '------------------------------------
        'Capsule layout
        For Each MyCapsule In ActivityDataTable.Capsules
            ' Each capsule runs from the center of its start cell to the center of its end cell,
            ' both looked up by table index, and its width is the smaller side of the end cell.
            MyCapsule.X1 = CInt(ActivityDataTable.Cells(MyCapsule.CellStart).Left + ActivityDataTable.Cells(MyCapsule.CellStart).Width / 2)
            MyCapsule.Y1 = CInt(ActivityDataTable.Cells(MyCapsule.CellStart).Top + ActivityDataTable.Cells(MyCapsule.CellStart).Height / 2)
            MyCapsule.X2 = CInt(ActivityDataTable.Cells(MyCapsule.CellEnd).Left + ActivityDataTable.Cells(MyCapsule.CellEnd).Width / 2)
            MyCapsule.Y2 = CInt(ActivityDataTable.Cells(MyCapsule.CellEnd).Top + ActivityDataTable.Cells(MyCapsule.CellEnd).Height / 2)
            If ActivityDataTable.Cells(MyCapsule.CellEnd).Height < ActivityDataTable.Cells(MyCapsule.CellEnd).Width Then
                MyCapsule.CellWidth = ActivityDataTable.Cells(MyCapsule.CellEnd).Height
            Else
                MyCapsule.CellWidth = ActivityDataTable.Cells(MyCapsule.CellEnd).Width
            End If
        Next

        ' ActualHeight is taken before the coordinate trim below, so it spans the full table plus
        ' padding and marks where the clues or word bank begin.
        ActivityDataTable.ActualHeight = ActivityDataTable.Height + BottomPadding

        ' With coordinates, the table's own rectangle loses one column and one row and moves right
        ' to column 1, so its outer border frames only the letter squares; the top stays because
        ' the coordinate row is at the bottom. BorderOnly draws the same outer border.
        If Coordinates.Visible OrElse Grid.Gridlines.Visible = VisibleEnumeration.BorderOnly Then
            If Coordinates.Visible Then
                ActivityDataTable.Width = ActivityDataTable.Width - ActivityDataTable.Columns.Item(0).Width
                ActivityDataTable.Height = ActivityDataTable.Height - ActivityDataTable.Rows.Item(0).Height
                ActivityDataTable.Left = ActivityDataTable.Columns.Item(1).Left
                ActivityDataTable.Top = ActivityDataTable.Top
            End If
            ActivityDataTable.Borders.ShowAll(True)
            ActivityDataTable.Borders.Color = Grid.Gridlines.LineColor
            ActivityDataTable.Borders.Width = Grid.Gridlines.LineWidth
        Else
            ActivityDataTable.Borders.ShowAll(False)
        End If

        'Add clues.
        If Clues.Visible AndAlso PlacedWordlist.Count > 0 Then
            ' Clue tables are built only when clues are shown and at least one word was placed;
            ' the word bank below follows the same rule.
            m_MyClues.Visible = True
            AddClues()
        Else
            m_MyClues.Visible = False
        End If

        'Add word bank.
        If WordBank.Visible AndAlso PlacedWordlist.Count > 0 Then
            ' Built after AddClues so AddWordBank can place it after the last clue table.
            m_MyWordBank.Visible = True
            AddWordBank()
        Else
            m_MyWordBank.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the clue tables starting on page 0 directly below the table's ActualHeight and
    ''' spanning the work-area width; Build receives AddNewPage so the clues can continue on new
    ''' pages when they overflow.
    ''' </summary>
    Private Sub AddClues()
        Dim pageNumber As Integer
        Dim pageMarginBoundary As Table
        Dim clueLeft As Single
        Dim clueWidth As Single
        Dim clueTop As Single
        Dim clueHeight As Single
        Dim myAddNewPage As Activity.AddNewPageDelegate

        'Set positions and height to values that are provided by the forms table.
        pageNumber = 0
        pageMarginBoundary = Pages(pageNumber).WorkArea
        clueLeft = pageMarginBoundary.Left
        clueWidth = pageMarginBoundary.Width
        clueTop = ActivityDataTable.Top + ActivityDataTable.ActualHeight
        ' The height left on the first page below the table and its padding.
        clueHeight = Pages(0).WorkArea.Height - ActivityDataTable.ActualHeight

        'Build clues.
        myAddNewPage = New Activity.AddNewPageDelegate(AddressOf AddNewPage)
        m_MyClues.Build(PlacedWordlist, True, Clues.TextFont, Clues.TextColor, clueWidth, clueLeft, clueTop, clueHeight, pageNumber, myAddNewPage)

        'Adjust last clue table ActualHeight to include extra bottom padding.
        If m_MyClues.Tables.Count > 0 Then
            Dim clueTable = m_MyClues.Tables.Item(m_MyClues.Tables.Count - 1)
            clueTable.ActualHeight += Clues.BottomPadding
        End If
    End Sub

    ''' <summary>
    ''' Builds the word bank on the last page, below that page's clue table when clues are shown,
    ''' otherwise below the activity table; like the clues, it can add pages through the delegate.
    ''' </summary>
    Private Sub AddWordBank()
        Dim pageNumber As Integer
        Dim pageMarginBoundary As Table
        Dim wordBankLeft As Single
        Dim wordBankWidth As Single
        Dim wordBankTop As Single
        Dim wordBankHeight As Single
        Dim myAddNewPage As Activity.AddNewPageDelegate

        ' Read after AddClues has run, so the count includes any pages the clues added.
        pageNumber = Pages.Count - 1

        'Set layout of wordbank
        pageMarginBoundary = Pages(pageNumber).WorkArea
        wordBankLeft = pageMarginBoundary.Left
        wordBankWidth = pageMarginBoundary.Width

        If m_MyClues.Visible Then
            ' Clue tables are indexed by page number here; the bank gets the height that the last
            ' page's clue table leaves below its ActualHeight.
            wordBankHeight = m_MyClues.Tables.Item(pageNumber).Height - m_MyClues.Tables.Item(pageNumber).ActualHeight
            wordBankTop = m_MyClues.Tables.Item(pageNumber).Top + m_MyClues.Tables.Item(pageNumber).ActualHeight
        Else
            ' Without clues, the space is what remains below the activity table and its padding.
            wordBankHeight = pageMarginBoundary.Height - ActivityDataTable.ActualHeight
            wordBankTop = pageMarginBoundary.Top + ActivityDataTable.ActualHeight
        End If

        'Build word bank. Fill in word bank with placed words.
        myAddNewPage = New Activity.AddNewPageDelegate(AddressOf AddNewPage)
        m_MyWordBank.Build(wordBankLeft, wordBankWidth, wordBankTop, wordBankHeight, pageNumber, WordBankList, WordBank.Border.Color, WordBank.Border.LineWidth, WordBank.Border.Visible,
                           WordBank.TextFont, WordBank.Columns, WordBank.TextColor, WordBank.Numbered, WordBank.TextCase, myAddNewPage)
    End Sub

    ''' <summary>
    ''' Regroups the grid's letter labels into lines for the eight directions: overlay column n
    ''' holds one row per line, read in direction n, each label carrying its table index. Column 6
    ''' reads grid rows left to right and 2 right to left; 0 reads grid columns top to bottom and 4
    ''' bottom to top; 7 reads down-right diagonals and 3 up-left; 5 reads up-right diagonals and 1
    ''' down-left.
    ''' </summary>
    Public Sub SetGridOverlay()
        Dim J As Integer
        Dim GridRows As Integer
        Dim GridColumns As Integer
        Dim EndCell As Integer
        ' Clearing the columns drops every line of the previous build, since lines live in the
        ' columns' rows.
        m_GridOverlay.Columns.Clear()

        ' Eight columns, one per direction code used by GenerateActivityData.
        For J = 0 To 7
            Dim myColumn = New Column()
            m_GridOverlay.Columns.Add(myColumn)
        Next J

        'Use the larger grid dimension as the longest possible line.
        GridRows = m_MyGrid.Rows.Count
        GridColumns = m_MyGrid.Columns.Count
        ' The longer side bounds any diagonal's length; the diagonal loops stop earlier at the
        ' grid's edge.
        If GridRows > GridColumns Then
            EndCell = GridRows
        Else
            EndCell = GridColumns
        End If

        'Fill Columns of overlay grid.
        'Vertical
        Dim nextCell As Integer = 0
        ' Each grid row becomes one line of overlay column 6, read left to right.
        For Each myRow As Row In m_MyGrid.Rows
            Dim newRow = New Row()
            For Each myColumn As Column In m_MyGrid.Columns
                Dim MyLabel = New XLabel()
                MyLabel = m_MyGrid.Cells.Item(nextCell).Labels.Item(0)
                MyLabel.BaseIndex = m_MyGrid.Cells.Item(nextCell).BaseIndex
                newRow.Labels.Add(MyLabel)
                nextCell = nextCell + 1
            Next
            m_GridOverlay.Columns.Item(6).Rows.Add(newRow)
        Next

        'Reverse
        For Each MyRow In m_GridOverlay.Columns.Item(6).Rows
            ' Reversing each line gives the opposite reading direction without walking the grid
            ' again; the same is done for every direction below.
            Dim RRow As New Row
            For K As Integer = MyRow.Labels.Count - 1 To 0 Step -1
                Dim MyLabel = New XLabel
                MyLabel = MyRow.Labels(K)
                MyLabel.BaseIndex = MyRow.Labels(K).BaseIndex
                RRow.Labels.Add(MyLabel)
            Next K
            m_GridOverlay.Columns.Item(2).Rows.Add(RRow)
        Next

        'Horizontal
        For Each MyColumn As Column In m_MyGrid.Columns
            ' Stepping the index by the column count walks down one grid column, e.g. in a
            ' 6-column grid column 2 reads cells 2, 8, 14 and so on.
            nextCell = MyColumn.Index
            Dim newRow As New Row
            For Each MyRow In m_MyGrid.Rows
                Dim MyLabel As New XLabel
                MyLabel = m_MyGrid.Cells.Item(nextCell).Labels.Item(0)
                MyLabel.BaseIndex = m_MyGrid.Cells.Item(nextCell).BaseIndex
                newRow.Labels.Add(MyLabel)
                nextCell += GridColumns
            Next
            m_GridOverlay.Columns.Item(0).Rows.Add(newRow)
        Next

        'Reverse
        For Each MyRow In m_GridOverlay.Columns.Item(0).Rows
            Dim RRow As New Row
            For K As Integer = MyRow.Labels.Count - 1 To 0 Step -1
                Dim MyLabel = New XLabel
                MyLabel = MyRow.Labels(K)
                MyLabel.BaseIndex = MyRow.Labels(K).BaseIndex
                RRow.Labels.Add(MyLabel)
            Next K
            m_GridOverlay.Columns.Item(4).Rows.Add(RRow)
        Next

        'Diagonal
        Dim R As Integer
        Dim C As Integer
        Dim I1 As Integer
        Dim I2 As Integer

        'NE to SW
        R = GridRows - 1
        ' Down-right diagonals that start in column 0, from the bottom row up to the top; each
        ' step adds the column count plus one, moving one row down and one column right, and stops
        ' at the last row or column. Example: in a 4 by 6 grid the diagonal from row 1 reads cells
        ' 6, 13, 20.
        Do Until R < 0
            Dim newRow = New Row
            I1 = R
            C = 0
            nextCell = I1 * GridColumns
            For I2 = 0 To EndCell - 1
                Dim MyLabel = New XLabel
                MyLabel = m_MyGrid.Cells.Item(nextCell).Labels.Item(0)
                MyLabel.BaseIndex = m_MyGrid.Cells.Item(nextCell).BaseIndex
                newRow.Labels.Add(MyLabel)
                C = C + 1
                I1 = I1 + 1
                nextCell = nextCell + 1 + GridColumns
                If I1 > GridRows - 1 OrElse C > GridColumns - 1 Then
                    Exit For
                End If
            Next
            m_GridOverlay.Columns.Item(7).Rows.Add(newRow)
            R = R - 1
        Loop

        ' Then the down-right diagonals starting in the top row at columns 1 onward, so together
        ' with the loop above every down-right diagonal appears once in column 7.
        For C = 1 To GridColumns - 1
            Dim newRow = New Row
            I1 = 0
            R = C
            nextCell = R
            For I2 = 0 To EndCell - 1
                Dim MyLabel = New XLabel
                MyLabel = m_MyGrid.Cells.Item(nextCell).Labels.Item(0)
                MyLabel.BaseIndex = m_MyGrid.Cells.Item(nextCell).BaseIndex
                newRow.Labels.Add(MyLabel)
                R = R + 1
                I1 = I1 + 1
                nextCell = nextCell + 1 + GridColumns
                If R > GridColumns - 1 OrElse I1 > GridRows - 1 Then
                    Exit For
                End If
            Next
            m_GridOverlay.Columns.Item(7).Rows.Add(newRow)
        Next

        'Reverse
        For Each MyRow In m_GridOverlay.Columns.Item(7).Rows
            Dim RRow As New Row
            For K As Integer = MyRow.Labels.Count - 1 To 0 Step -1
                Dim MyLabel = New XLabel
                MyLabel = MyRow.Labels(K)
                MyLabel.BaseIndex = MyRow.Labels(K).BaseIndex
                RRow.Labels.Add(MyLabel)
            Next K
            m_GridOverlay.Columns.Item(3).Rows.Add(RRow)
        Next

        'NW to SE
        For R = 0 To GridRows - 1
            ' Up-right diagonals that start in column 0 at each row; each step subtracts the
            ' column count and adds one, moving one row up and one column right, and stops at the
            ' top row or the last column.
            Dim newRow = New Row
            I1 = R
            C = 0
            nextCell = I1 * GridColumns
            For I2 = 0 To EndCell - 1
                Dim MyLabel = New XLabel
                MyLabel = m_MyGrid.Cells.Item(nextCell).Labels.Item(0)
                MyLabel.BaseIndex = m_MyGrid.Cells.Item(nextCell).BaseIndex
                newRow.Labels.Add(MyLabel)
                C = C + 1
                I1 = I1 - 1
                nextCell = nextCell + 1 - GridColumns
                If I1 < 0 OrElse C > GridColumns - 1 Then
                    Exit For
                End If
            Next
            m_GridOverlay.Columns.Item(5).Rows.Add(newRow)
        Next

        'Bottom Row
        'SE to NW
        For C = 1 To GridColumns - 1
            ' The remaining up-right diagonals start in the bottom row at columns 1 onward,
            ' completing overlay column 5.
            Dim newRow = New Row
            I1 = GridRows - 1
            R = C
            nextCell = I1 * GridColumns + R
            For I2 = 0 To EndCell - 1
                Dim MyLabel = New XLabel
                MyLabel = m_MyGrid.Cells.Item(nextCell).Labels.Item(0)
                MyLabel.BaseIndex = m_MyGrid.Cells.Item(nextCell).BaseIndex
                newRow.Labels.Add(MyLabel)
                R = R + 1
                I1 = I1 - 1
                nextCell = nextCell + 1 - GridColumns
                If R > GridColumns - 1 OrElse I1 < 0 Then
                    Exit For
                End If
            Next
            m_GridOverlay.Columns.Item(5).Rows.Add(newRow)
        Next

        'Reverse
        For Each MyRow In m_GridOverlay.Columns.Item(5).Rows
            Dim RRow As New Row
            For K As Integer = MyRow.Labels.Count - 1 To 0 Step -1
                Dim MyLabel = New XLabel
                MyLabel = MyRow.Labels(K)
                MyLabel.BaseIndex = MyRow.Labels(K).BaseIndex
                RRow.Labels.Add(MyLabel)
            Next K
            m_GridOverlay.Columns.Item(1).Rows.Add(RRow)
        Next
    End Sub

    ''' <summary>
    ''' Restyles every table cell and capsule from the current settings without moving anything:
    ''' text is rebuilt from the stored original text in the chosen case, letters are centered, and
    ''' gridline, font and key settings are copied in. It runs after placement and on every refresh.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()
        Dim myCapsule As Capsule
        Dim myCell As Cell

        For Each myCell In ActivityDataTable.Cells
            ' ActivityLayout, which runs after this in every caller, writes the coordinate labels'
            ' text over whatever this sets.
            myCell.Labels(0).Text = StringUtilities.ApplyTextCase(myCell.Labels(0).OriginalTextCase, TextCase)
            myCell.Labels(0).DrawInRectangle = True
            myCell.Labels(0).Alignment = StringAlignment.Center
            myCell.Labels(0).LineAlignment = StringAlignment.Center
            myCell.Borders.Color = Grid.Gridlines.LineColor
            myCell.Borders.Width = Grid.Gridlines.LineWidth
            ' Only Yes shows cell borders; any other value hides them and leaves the outer border
            ' to ActivityLayout.
            If Grid.Gridlines.Visible = VisibleEnumeration.Yes Then
                myCell.Borders.Visible = True
            Else
                myCell.Borders.Visible = False
            End If
            If myCell.Key = "grid" Then
                myCell.Labels(0).FontColor = TextColor
                myCell.Labels(0).Font = TextFont
            End If
            If myCell.Key = "coordinate" Then
                myCell.Labels(0).FontColor = Coordinates.TextColor
                myCell.Labels(0).Font = Coordinates.TextFont
            End If
        Next

        ' Every capsule is made visible; Draw and DrawPdf pass their drawKey flag on to the table
        ' that holds the capsules.
        For Each myCapsule In ActivityDataTable.Capsules
            myCapsule.Visible = True
            myCapsule.Color = KeyColor
            myCapsule.LineWidth = KeyLineWidth
            myCapsule.Style = Enumerations.GetKeyStyleFromEnumeration(KeyStyle)
        Next
    End Sub

    ''' <summary>
    ''' Places the working words in the grid. Each pass takes the words in a fresh random order,
    ''' cleans each word according to Concatenate, clears all letters and capsules, then tries each
    ''' word in up to 17 random enabled directions with up to 21 random lines and start positions
    ''' each. A pass leaving any word unplaced is retried, up to 100 passes, and the last pass
    ''' stands.
    ''' </summary>
    Public Sub GenerateActivityData()
        Dim charPosition As Integer
        Dim M As Integer
        Dim N As Integer
        Dim count As Integer
        Dim RowIndex As Integer
        Dim highIndex As Integer
        Dim J As Integer
        Dim I As Integer
        Dim placed As String = ""
        Dim RR As Integer
        Dim SW1 As Integer
        Dim SW2 As Integer
        Dim ZeroIndex As Integer
        Dim randomIndex As Integer
        Dim MyCapsule As Capsule
        Dim MyCell As Cell
        Dim MyColumn As Column
        Dim TempWordlist As New WordlistCollection
        Dim MyRow As Row
        Dim MyWordItem As WordItem
        Dim minIndex As Integer
        Dim wordLength As Integer
        Dim allowedAttempts As Integer
        Dim success As Boolean
        Dim maxIndex As Integer

        '************************************************************************
        'Applies Activity Settings to the found table.
        '************************************************************************
        Dim charactersToRemove(5) As Char
        ' Upper bound 5 gives six characters: space, hyphen, apostrophe, period, comma and the
        ' typographic apostrophe.
        charactersToRemove(0) = " "c
        charactersToRemove(1) = "-"c
        charactersToRemove(2) = "'"c
        charactersToRemove(3) = "."c
        charactersToRemove(4) = ","c
        charactersToRemove(5) = "’"c

        ' Pass 0 always runs; later passes run only while the previous pass left words unplaced.
        For J = 0 To 99
            If J <> 0 Then 'Only if word conversion fails.
                If UnplacedWordlist.Count = 0 Then
                    Exit For
                End If
            End If
            UnplacedWordlist.Clear()
            TempWordlist.Clear()
            Dim numberGenerator As RandomGenerator
            Dim nums() As Integer
            ' Randomize reseeds Rnd from the system timer before the word order and positions are
            ' drawn.
            Randomize()
            numberGenerator = New RandomGenerator
            ' nums gets one entry per working word and supplies the indexes used to read the words
            ' in this pass's order.
            ReDim nums(WorkingWordlist.Count - 1)
            numberGenerator.RandomNumbers(nums)
            For I = 0 To WorkingWordlist.Count - 1
                'Initialize MyWordItem
                MyWordItem = New WordItem
                MyWordItem.WordNumber = WorkingWordlist.Item(nums(I)).WordNumber
                MyWordItem.Clue = WorkingWordlist.Item(nums(I)).Clue
                MyWordItem.Word = WorkingWordlist.Item(nums(I)).Word

                'Remove any white space in word for the word above max size.
                placed = WorkingWordlist.Item(nums(I)).Word
                Select Case Concatenate
                    Case ConcatenationEnumeration.Concatenation
                        ' Concatenation strips the six characters, e.g. "ice-cream cone" becomes
                        ' "icecreamcone"; NoConcatenation keeps them, so they take cells of their
                        ' own.
                        charPosition = placed.IndexOfAny(charactersToRemove)
                        While charPosition >= 0
                            placed = placed.Remove(charPosition, 1)
                            charPosition = placed.IndexOfAny(charactersToRemove)
                        End While
                    Case ConcatenationEnumeration.NoConcatenation

                    Case ConcatenationEnumeration.NoConcatenationWithFill
                        charPosition = placed.IndexOfAny(charactersToRemove)
                        While charPosition >= 0
                            ' Replace swaps every occurrence of that character in the word for the
                            ' same random letter, e.g. both spaces of a three-word phrase; the
                            ' loop ends once none of the six characters remain.
                            placed = placed.Replace(placed.Chars(charPosition), Utilities.AcquireRandomLetter)
                            charPosition = placed.IndexOfAny(charactersToRemove)
                        End While
                End Select

                ' ModifiedWord is what gets placed; Word stays unchanged for clues, the word bank
                ' and the unplaced-word message.
                MyWordItem.ModifiedWord = placed
                TempWordlist.Add(MyWordItem)
                UnplacedWordlist.Add(MyWordItem)
            Next I

            'Clear out capsules and cell labels.
            ActivityDataTable.Capsules.Clear()
            ' Each pass starts from an empty grid, so no letters from an abandoned pass remain;
            ' blanks from GridShapes stay because only text is cleared.
            For Each MyCell In m_MyGrid.Cells
                MyCell.Labels(0).Text = String.Empty
            Next MyCell

            'Place words in blanks.
            Dim MyBox As New ListBox

            ' A ListBox serves here only as a list of the direction codes enabled for the current
            ' word.
            For M = 0 To TempWordlist.Count - 1
                placed = TempWordlist.Item(M).ModifiedWord
                wordLength = placed.Length
                MyBox.Items.Clear()

                'Set search directions
                If SearchDirections.SearchNorthToSouth Then 'Vertical
                    ' Direction codes are overlay column indexes: 0 down, 6 right, 1 down-left, 2
                    ' left, 3 up-left, 4 up, 5 up-right, 7 down-right.
                    count = 0
                    MyBox.Items.Add(CObj(count))
                End If
                If SearchDirections.SearchWestToEast Then 'Horizontal
                    count = 6
                    MyBox.Items.Add(CObj(count))
                End If
                If SearchDirections.SearchNortheastToSouthwest Then 'NE to SW
                    count = 1
                    MyBox.Items.Add(CObj(count))
                End If
                If SearchDirections.SearchEastToWest Then 'Reverse Horizontal
                    count = 2
                    MyBox.Items.Add(CObj(count))
                End If
                If SearchDirections.SearchSoutheastToNorthwest Then 'SE to NW
                    count = 3
                    MyBox.Items.Add(CObj(count))
                End If
                If SearchDirections.SearchSouthToNorth Then 'Reverse vertical
                    count = 4
                    MyBox.Items.Add(CObj(count))
                End If
                If SearchDirections.SearchSouthwestToNortheast Then 'SW to NE
                    count = 5
                    MyBox.Items.Add(CObj(count))
                End If
                If SearchDirections.SearchNorthwestToSoutheast Then 'NW to SE
                    count = 7
                    MyBox.Items.Add(CObj(count))
                End If

                ' With no direction enabled the whole placement loop is left and only FillBlanks
                ' runs, leaving every word in the unplaced list.
                If MyBox.Items.Count < 1 Then GoTo finishPlacement

                success = False
                Randomize()

                ' N counts direction tries; a success from one try is recorded at the top of the
                ' next iteration, which is why the loop runs to 17 and exits there without trying
                ' again, giving 17 tries in all.
                For N = 0 To 17
                    If success Then
                        TempWordlist(M).Placed = True
                        ' The placed word is removed from the unplaced list by word number, and
                        ' control jumps straight to the next word.
                        For minIndex = UnplacedWordlist.Count - 1 To 0 Step -1
                            If UnplacedWordlist(minIndex).WordNumber = TempWordlist(M).WordNumber Then
                                UnplacedWordlist.RemoveAt(minIndex)
                                GoTo nextM
                            End If
                        Next
                        Exit For
                    End If
                    If N = 17 Then Exit For

                    ' Rnd is in [0, 1), so the index always falls within the enabled directions.
                    randomIndex = CInt(Int(MyBox.Items.Count * Rnd()))
                    MyColumn = m_GridOverlay.Columns.Item(CInt(MyBox.Items.Item(randomIndex)))

                    For RR = 0 To 20
                        If success Then
                            Exit For
                        End If
                        highIndex = MyColumn.Rows.Count
                        ' A random line of the chosen direction; a line shorter than the word is
                        ' skipped and uses up one of the 21 tries.
                        RowIndex = CInt(Int(highIndex * Rnd()))
                        MyRow = MyColumn.Rows.Item(RowIndex)
                        If wordLength <= MyRow.Labels.Count Then
                            maxIndex = MyRow.Labels.Count
                            ' Start positions range from 0 to line length minus word length.
                            ' Example: a 10-cell line and a 4-letter word give starts 0 to 6, and
                            ' the word covers the start through start plus 3, the index held in
                            ' allowedAttempts.
                            ZeroIndex = CInt(Int((maxIndex - wordLength + 1) * Rnd()))
                            allowedAttempts = ZeroIndex + (wordLength - 1)
                            SW1 = 0
                            ' Every cell under the word is checked before any is written: a blank
                            ' cell rejects the position, and a filled cell rejects it unless
                            ' overlap is allowed and the letter matches.
                            For SW2 = ZeroIndex To allowedAttempts
                                If MyRow.Labels.Item(SW2).Blank Then
                                    GoTo nextRR
                                Else
                                    If MyRow.Labels.Item(SW2).Text <> String.Empty Then
                                        If Not AllowOverlap Then
                                            GoTo nextRR
                                        Else
                                            If MyRow.Labels.Item(SW2).Text <> placed.Chars(SW1) Then
                                                GoTo nextRR
                                            End If
                                        End If
                                    End If
                                End If
                                SW1 = SW1 + 1
                            Next SW2
                            SW1 = 0

                            ' Capsule ends are the table indexes of the first and last letters, so
                            ' they map to table cells even with coordinates present.
                            MyCapsule = New Capsule
                            For SW2 = ZeroIndex To allowedAttempts
                                ' Text and OriginalTextCase both get the letter as placed, so
                                ' ApplyActivityTableFormatting can later apply the chosen case.
                                MyRow.Labels(SW2).Text = placed.Chars(SW1)
                                MyRow.Labels(SW2).OriginalTextCase = placed.Chars(SW1)
                                If SW2 = ZeroIndex Then
                                    MyCapsule.CellStart = MyRow.Labels(SW2).BaseIndex
                                End If
                                If SW2 = allowedAttempts Then
                                    MyCapsule.CellEnd = MyRow.Labels(SW2).BaseIndex
                                End If
                                SW1 = SW1 + 1
                            Next SW2
                            ' Direction records the overlay column, which is the direction code.
                            MyCapsule.Direction = MyColumn.Index
                            ActivityDataTable.Capsules.Add(MyCapsule)
                            success = True
                        End If
' GoTo nextRR lands here and moves on to the next random line.
nextRR:
                    Next RR
                Next N

' Reached after a word is placed and removed from the unplaced list.
nextM:
            Next M
        Next J
' Reached when no direction is enabled; otherwise the passes end here normally.
finishPlacement:
        ' Filling happens once, after the last pass, so a retried pass never sees fill letters.
        FillBlanks()

        'Designate which words have been placed.
        For Each MyWordItem In WorkingWordlist
            ' Placed flags on the working words are matched by word number to the last pass's
            ' list; a word with no match stays False.
            MyWordItem.Placed = False
            For N = 0 To TempWordlist.Count - 1
                If TempWordlist(N).WordNumber = MyWordItem.WordNumber Then
                    MyWordItem.Placed = TempWordlist(N).Placed
                    Exit For
                End If
            Next N
        Next MyWordItem
    End Sub

    ''' <summary>
    ''' Puts a random letter into every non-blank cell whose text is empty or whitespace, and clears
    ''' cells holding "*". The alphabet is the configured language script when it is longer than 10
    ''' characters, otherwise A to Z.
    ''' </summary>
    Private Sub FillBlanks()
        Dim R As Integer
        Dim Letter As String = String.Empty
        Dim otherLanguageScript() As Char

        If MySettings.AppSettings.LangScript.Length > 10 Then
            otherLanguageScript = MySettings.AppSettings.LangScript.ToCharArray
        Else
            otherLanguageScript = "ABCDEFGHIJKLMNOPQRSTUVWXYZ".ToCharArray
        End If

        For Each mycell In m_MyGrid.Cells
            If Not mycell.Labels(0).Blank Then
                ' A cell holding only a space, as placed from a word kept whole under
                ' NoConcatenation, counts as empty and gets a fill letter too.
                If mycell.Labels(0).Text.Trim = String.Empty Then
                    ' Int(Length * Rnd()) gives an index from 0 to Length - 1 with each letter
                    ' equally likely, e.g. 0 to 25 for A to Z.
                    R = CInt(Int(otherLanguageScript.Length * Rnd()))
                    Letter = otherLanguageScript(R).ToString
                    mycell.Labels(0).Text = Letter
                    mycell.Labels(0).OriginalTextCase = Letter
                End If
                If mycell.Labels(0).Text.Trim = "*" Then
                    mycell.Labels(0).Text = String.Empty
                    mycell.Labels(0).OriginalTextCase = String.Empty
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lists the original text of each word still in the unplaced list, one indented line each,
    ''' under two resource messages; nothing is shown when every word was placed.
    ''' </summary>
    Public Sub ShowUnplacedWords()
        If UnplacedWordlist.Count > 0 Then
            Dim MyString As String = String.Empty
            Dim I As Integer
            For I = 0 To UnplacedWordlist.Count - 1
                MyString += "    " & UnplacedWordlist.Item(I).Word & vbNewLine
            Next I

            Utilities.ShowInfoMessage(My.Resources.MessageWordsLstedBelowCouldNotBePlacedInWordSearch _
                                & ControlChars.CrLf & ControlChars.CrLf _
                                & My.Resources.MessageWordsPlacedInWordSearch _
                                & ControlChars.CrLf & ControlChars.CrLf _
                                & MyString)
        End If
    End Sub

    ''' <summary>
    ''' Reads settings from the older XML layout, where each setting is a Name, Type and Value
    ''' sequence nested up to three levels under ActivitySettings, then maps the names onto this
    ''' activity's properties. Unless only settings are wanted, it also reads the words into
    ''' LegacyWordlist and the wordlist file path.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(navigator As System.Xml.XPath.XPathNavigator, loadSettingsOnly As Boolean)
        MyBase.LoadLegacyCommonActivitySettings(navigator)
        Dim propertyItemCollection As New DataCollection
        Dim propertyData As DataItem = Nothing
        Dim legacyWord As WordItem
        Dim activitySettingsNodes As XPathNodeIterator
        Dim currentIterator As XPathNodeIterator
        Dim levelOneIterator As XPathNodeIterator
        Dim levelTwoIterator As XPathNodeIterator
        Dim levelThreeIterator As XPathNodeIterator
        Dim levelOneValue As String
        Dim levelTwoValue As String
        Dim levelThreeValue As String

        ' Only the first matching ActivitySettings element is read.
        activitySettingsNodes = navigator.SelectDescendants("ActivitySettings",
                                       "Schoolhouse Technologies", True)

        activitySettingsNodes.MoveNext()

        'Iterate through Xml Data file to obtain activity settings
        'Get nodes that have children
        currentIterator = activitySettingsNodes.Current.SelectChildren(XPathNodeType.Element)
        While currentIterator.MoveNext()

            'Get children of nodes
            levelOneIterator = currentIterator.Current.SelectChildren(XPathNodeType.Element)

            While levelOneIterator.MoveNext()
                levelOneValue = levelOneIterator.Current.Name
                ' A Name starts a new entry, a Type fills its second slot, and a Value fills the
                ' third and adds the entry; an entry without a Value is never added.
                If levelOneValue = "Name" Then
                    propertyData = New DataItem
                    propertyData.ItemA = levelOneIterator.Current.Value
                ElseIf levelOneValue = "Type" Then
                    propertyData.ItemB = levelOneIterator.Current.Value
                ElseIf levelOneValue = "Value" Then
                    propertyData.ItemC = levelOneIterator.Current.Value
                    propertyItemCollection.Add(propertyData)
                End If

                'Get children of nodes
                levelTwoIterator = levelOneIterator.Current.SelectChildren(XPathNodeType.Element)

                ' The same Name, Type and Value handling repeats one and two levels deeper, so
                ' settings grouped under sub-elements are collected the same way.
                While levelTwoIterator.MoveNext()
                    levelTwoValue = levelTwoIterator.Current.Name
                    If levelTwoValue = "Name" Then
                        propertyData = New DataItem
                        propertyData.ItemA = levelTwoIterator.Current.Value
                    ElseIf levelTwoValue = "Type" Then
                        propertyData.ItemB = levelTwoIterator.Current.Value
                    ElseIf levelTwoValue = "Value" Then
                        propertyData.ItemC = levelTwoIterator.Current.Value
                        propertyItemCollection.Add(propertyData)
                    End If

                    'Get children of nodes
                    levelThreeIterator = levelTwoIterator.Current.SelectChildren(XPathNodeType.Element)

                    While levelThreeIterator.MoveNext()
                        levelThreeValue = levelThreeIterator.Current.Name
                        If levelThreeValue = "Name" Then
                            propertyData = New DataItem
                            propertyData.ItemA = levelThreeIterator.Current.Value
                        ElseIf levelThreeValue = "Type" Then
                            propertyData.ItemB = levelThreeIterator.Current.Value
                        ElseIf levelThreeValue = "Value" Then
                            propertyData.ItemC = levelThreeIterator.Current.Value
                            propertyItemCollection.Add(propertyData)
                        End If
                    End While
                End While
            End While
        End While

        'Assign collection items to appropriate activity properties
        'Use only "Value" key
        For Each propertyData In propertyItemCollection
            ' Entries are matched by name only; their Type is not used and unknown names are
            ' skipped.
            Select Case propertyData.ItemA
                Case "ActivityTextColor"
                    TextColor = Utilities.GetColorFromString(propertyData.ItemC)
                Case "ActivityFont"
                    TextFont = FontUtilities.GetFontFromString(propertyData.ItemC)
                Case "ActivityTextCase"
                    TextCase = Enumerations.TextCaseExtendedStringToEnumeration(propertyData.ItemC)
                Case "ActivityMaximumWords"
                    MaximumWords = CInt(propertyData.ItemC)
                Case "AnswerColor"
                    KeyColor = Utilities.GetColorFromString(propertyData.ItemC)
                Case "AnswerLineWidth"
                    KeyLineWidth = CInt(propertyData.ItemC)
                Case "AnswerStyle"
                    KeyStyle = Enumerations.KeyStyleStringToEnumeration(propertyData.ItemC)
                Case "Concatenate"
                    ' The older format holds concatenation as yes or no, so only Concatenation or
                    ' NoConcatenation can result.
                    If Utilities.GetBooleanFromYesNo(propertyData.ItemC) Then
                        Concatenate = ConcatenationEnumeration.Concatenation
                    Else
                        Concatenate = ConcatenationEnumeration.NoConcatenation
                    End If
                Case "SearchNtoS"
                    SearchDirections.SearchNorthToSouth = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "SearchStoN"
                    SearchDirections.SearchSouthToNorth = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "SearchWtoE"
                    SearchDirections.SearchWestToEast = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "SearchEtoW"
                    SearchDirections.SearchEastToWest = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "SearchNWtoSE"
                    SearchDirections.SearchNorthwestToSoutheast = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "SearchNEtoSW"
                    SearchDirections.SearchNortheastToSouthwest = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "SearchSWtoNE"
                    SearchDirections.SearchSouthwestToNortheast = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "SearchSEtoNW"
                    SearchDirections.SearchSoutheastToNorthwest = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "CoordinatesVisible"
                    Coordinates.Visible = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "CoordinatesColor"
                    Coordinates.TextColor = Utilities.GetColorFromString(propertyData.ItemC)
                Case "CoordinatesFont"
                    Coordinates.TextFont = FontUtilities.GetFontFromString(propertyData.ItemC)
                ' Both names of the gridline visibility setting map to the same property.
                Case "GridVisible", "GridlinesVisible"           '"GridVisible" changed to "GridlinesVisible"
                    Grid.Gridlines.Visible = Enumerations.VisibilityToEnumeration(propertyData.ItemC)
                Case "GridlineColor" ''In original app, "GridlineColor" & "GridlineWidth" were under ActivitySettings category and just addressed Grid.
                    Grid.Gridlines.LineColor = Utilities.GetColorFromString(propertyData.ItemC)
                Case "GridlineWidth"
                    Grid.Gridlines.LineWidth = CInt(propertyData.ItemC)
                Case "GridColumns"
                    Grid.Columns = CInt(propertyData.ItemC)
                Case "GridRows"
                    Grid.Rows = CInt(propertyData.ItemC)
                Case "GridShapes"
                    Grid.Shapes = Enumerations.ShapesToEnumeration(propertyData.ItemC)
                Case "GridSquareSize"
                    ' Set through SquareSize, so the text font is resized to match.
                    SquareSize = CInt(propertyData.ItemC)
                Case "BadWordCheck"
                    BadWordOptions.Active = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "CluesVisible"
                    Clues.Visible = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "CluesColor"
                    Clues.TextColor = Utilities.GetColorFromString(propertyData.ItemC)
                Case "CluesFont"
                    Clues.TextFont = FontUtilities.GetFontFromString(propertyData.ItemC)
                Case "WordBankFont"
                    WordBank.TextFont = FontUtilities.GetFontFromString(propertyData.ItemC)
                Case "WordBankColor"
                    WordBank.TextColor = Utilities.GetColorFromString(propertyData.ItemC)
                Case "WordBankVisible"
                    WordBank.Visible = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "WordBankNumbered"
                    WordBank.Numbered = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "WordBankTextCase"
                    WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(propertyData.ItemC)
                Case "WordBankWordOrder"
                    WordBank.WordOrder = Enumerations.WordOrderStringToEnumeration(propertyData.ItemC)
                Case "WordBankColumns"
                    WordBank.Columns = CInt(propertyData.ItemC)
                Case "WordBankBorderVisible"
                    WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(propertyData.ItemC)
                Case "WordBankBorderColor"
                    WordBank.Border.Color = Utilities.GetColorFromString(propertyData.ItemC)
                Case "WordBankBorderWidth"
                    WordBank.Border.LineWidth = CInt(propertyData.ItemC)
            End Select
        Next

        ' With settings only, the words and file path are left alone.
        If loadSettingsOnly Then
            Exit Sub
        End If

        'Get the wordlist
        activitySettingsNodes = navigator.SelectDescendants("WordList",
                               "Schoolhouse Technologies", True)
        activitySettingsNodes.MoveNext()

        'Get nodes that have children
        currentIterator = activitySettingsNodes.Current.SelectChildren(XPathNodeType.Element)

        'Get children of nodes
        While currentIterator.MoveNext()
            ' One WordItem per child of WordList; Selected, Active and Placed go through
            ' Boolean.Parse, which accepts only True or False text and throws on anything else.
            legacyWord = New WordItem
            levelOneIterator = currentIterator.Current.SelectChildren(XPathNodeType.Element)
            While levelOneIterator.MoveNext()
                Select Case levelOneIterator.Current.Name

                    Case "Word"
                        legacyWord.Word = levelOneIterator.Current.Value
                    Case "Clue"
                        legacyWord.Clue = levelOneIterator.Current.Value
                    Case "Selected"
                        legacyWord.Selected = Boolean.Parse(levelOneIterator.Current.Value)
                    Case "Active"
                        legacyWord.Active = Boolean.Parse(levelOneIterator.Current.Value)
                    Case "Placed"
                        legacyWord.Placed = Boolean.Parse(levelOneIterator.Current.Value)
                    Case "WordNumber"
                        legacyWord.WordNumber = CInt(levelOneIterator.Current.Value)

                End Select
            End While
            LegacyWordlist.Add(legacyWord)
        End While

        'Get the wordlist file path
        activitySettingsNodes = navigator.SelectDescendants("WordListFilePath",
                                       "Schoolhouse Technologies", True)

        activitySettingsNodes.MoveNext()

        'Get nodes that have children
        currentIterator = activitySettingsNodes.Current.SelectChildren(XPathNodeType.Element)

        'Get children of nodes
        While currentIterator.MoveNext()
            Select Case currentIterator.Current.Name
                Case "FilePath"
                    ' Only the FilePath child is used.
                    WordlistFilePath = currentIterator.Current.Value
            End Select
        End While
    End Sub

    ''' <summary>
    ''' Loads letters, blank flags and capsules from the activity XML into the existing activity
    ''' table, so the table must already have the saved size. Returns True when the file was read,
    ''' and False when it is missing or fails to parse.
    ''' </summary>
    Private Function AcquireActivityData() As Boolean
        Dim value As String
        Dim filePath As String
        Dim applicationFolder As String
        Dim myCell As Cell
        Dim myCapsule As Capsule
        Dim myXLabel As XLabel
        Dim navigator As XPathNavigator
        Dim activityDataIterator As XPathNodeIterator
        Dim cellsIterator As XPathNodeIterator
        Dim activityDocument As XPathDocument
        Dim readerSettings As XmlReaderSettings
        Dim cellStatesIterator As XPathNodeIterator
        Dim capsuleIterator As XPathNodeIterator
        Dim capsulePropertyIterator As XPathNodeIterator

        ' With no activity file path, the file is the lowercased activity name plus .xml in the
        ' application data folder, e.g. "word search.xml".
        If ActivityFilePath = String.Empty Then
            applicationFolder = FolderFileUtilities.AcquireApplicationDataFolder()
            filePath = applicationFolder & "\" & ActivityName.ToLower(CultureInfo.CurrentCulture) & ".xml"
        Else
            filePath = ActivityFilePath
        End If

        If File.Exists(filePath) Then
            'Load and get activity data from latest xml file
            Try
                readerSettings = New XmlReaderSettings()
                ' DTDs are ignored and no resolver is set, so external references in the file are
                ' not fetched.
                readerSettings.DtdProcessing = DtdProcessing.Ignore
                readerSettings.XmlResolver = Nothing
                Using reader As XmlReader = XmlReader.Create(filePath, readerSettings)
                    activityDocument = New XPathDocument(reader)
                End Using
            Catch ex1 As XmlException
                ' Returning Nothing from a Boolean function yields False.
                Return Nothing
            Catch ex2 As UriFormatException
                Return Nothing
            Catch ex3 As ArgumentNullException
                Return Nothing
            End Try

            navigator = activityDocument.CreateNavigator()

            'Get activity datatable 
            activityDataIterator = navigator.SelectDescendants("ActivityData",
                "Schoolhouse Technologies", True)

            activityDataIterator.MoveNext()

            'Get nodes that have children
            cellsIterator = activityDataIterator.Current.SelectChildren(XPathNodeType.Element)

            While cellsIterator.MoveNext()
                value = cellsIterator.Current.Name.ToString
                ' The cell index is the element name after its first four characters; label
                ' elements below use the text after their first five.
                myCell = ActivityDataTable.Cells.Item(CInt(value.Substring(4)))

                'Get the children of the row nodes
                cellStatesIterator = cellsIterator.Current.SelectChildren(XPathNodeType.Element)

                While cellStatesIterator.MoveNext()
                    value = cellStatesIterator.Current.Name.ToString
                    myXLabel = myCell.Labels(CInt(value.Substring(5)))
                    Dim cellDataIterator = cellStatesIterator.Current.SelectChildren(XPathNodeType.Element)

                    'Get column properties
                    While cellDataIterator.MoveNext()

                        'Get the column properties (Note., these are the targets of e.g. "rc1" indicators.)
                        Select Case cellDataIterator.Current.Name
                            Case "Text"
                                myXLabel.Text = cellDataIterator.Current.Value
                            Case "Original"
                                myXLabel.OriginalTextCase = cellDataIterator.Current.Value
                            Case "State"
                                myXLabel.Blank = Utilities.GetBooleanFromString(cellDataIterator.Current.Value)
                        End Select
                    End While
                End While
            End While

            ' Capsules are replaced only under the Word Search name; the table's existing capsules
            ' are cleared before the saved ones are added.
            If ActivityName = "Word Search" Then
                'Remove erroneous capsules from previous version.
                ActivityDataTable.Capsules.Clear()
                activityDataIterator = navigator.SelectDescendants("Capsules", "Schoolhouse Technologies", True)
                activityDataIterator.MoveNext()
                capsuleIterator = activityDataIterator.Current.SelectChildren(XPathNodeType.Element)
                While capsuleIterator.MoveNext()

                    myCapsule = New Capsule
                    capsulePropertyIterator = capsuleIterator.Current.SelectChildren(XPathNodeType.Element)

                    'Get column properties
                    While capsulePropertyIterator.MoveNext()
                        Select Case capsulePropertyIterator.Current.Name
                            Case "X1"  'Coordinate graph line point one.
                                myCapsule.X1 = CInt(capsulePropertyIterator.Current.Value)
                            Case "Y1"  'Coordinate graph line point one.
                                myCapsule.Y1 = CInt(capsulePropertyIterator.Current.Value)
                            Case "X2"  'Coordinate graph line point two.
                                myCapsule.X2 = CInt(capsulePropertyIterator.Current.Value)
                            Case "Y2"  'Coordinate graph line point two.
                                myCapsule.Y2 = CInt(capsulePropertyIterator.Current.Value)
                            Case "CellStart"
                                myCapsule.CellStart = CInt(capsulePropertyIterator.Current.Value)
                            Case "CellEnd"
                                myCapsule.CellEnd = CInt(capsulePropertyIterator.Current.Value)
                            Case "Direction"
                                myCapsule.Direction = CInt(capsulePropertyIterator.Current.Value)
                        End Select
                    End While

                    ActivityDataTable.Capsules.Add(myCapsule)
                End While
            End If

            activityDocument = Nothing
            navigator = Nothing
            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads the activity's own settings and each settings group; unless only settings are wanted,
    ''' it also reads the filters, the five wordlists and the activity table, in the same order
    ''' WriteProperties writes them.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        'General property settings
        Call XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Call SearchDirections.ReadProperties(navigator)
        Call Coordinates.ReadProperties(navigator)
        Call Grid.ReadProperties(navigator)
        Call BadWordOptions.ReadProperties(navigator)
        Call Clues.ReadProperties(navigator)
        Call WordBank.ReadProperties(navigator)

        If loadSettingsOnly Then
            Return True
        End If

        Call Display.FilterLevels.ReadProperties(navigator)
        Call Display.FilterClassifications.ReadProperties(navigator)
        Call ActivityWordlist.ReadProperties(navigator, "Wordlist")
        Call WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        Call ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        Call PlacedWordlist.ReadProperties(navigator, "PlacedWordlist")
        Call WordBankList.ReadProperties(navigator, "WordBankList")
        Call ActivityDataTable.ReadProperties(navigator, "ActivityData")
        Return True
    End Function

    ''' <summary>
    ''' Writes settings first and then, unless only settings are saved, the filters, wordlists and
    ''' activity table. A null writer returns Nothing without writing.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As XmlTextWriter, ByVal saveSettingsOnly As Boolean) As XmlTextWriter
        If writer Is Nothing Then Return Nothing

        'General property settings
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = SearchDirections.WriteProperties(writer)
        writer = Coordinates.WriteProperties(writer)
        writer = Grid.WriteProperties(writer)
        writer = BadWordOptions.WriteProperties(writer)
        writer = Clues.WriteProperties(writer)
        writer = WordBank.WriteProperties(writer)


        If saveSettingsOnly Then
            Return writer
        End If

        writer = Display.FilterLevels.WriteProperties(writer)
        writer = Display.FilterClassifications.WriteProperties(writer)
        writer = ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
        writer = PlacedWordlist.WriteProperties(writer, "PlacedWordlist")
        writer = WordBankList.WriteProperties(writer, "WordBankList")
        writer = ActivityDataTable.WriteProperties(writer, "ActivityData")

        Return writer
    End Function

    ''' <summary>
    ''' When active, joins the letters of each overlay line into one string and counts the lines
    ''' that IsBadWord flags, then reports the count. All eight overlay columns are searched, so
    ''' each line is tested in both reading directions.
    ''' </summary>
    Public Overrides Sub BadWordCheck()
        If Not BadWordOptions.Active Then Exit Sub
        Dim wordCount As Integer

        Dim tempString As String
        'Search grid overlay for bad words.
        For Each MyColumn In m_GridOverlay.Columns
            For Each MyRow In MyColumn.Rows
                tempString = String.Empty
                For Each MyLabel In MyRow.Labels
                    tempString = tempString + MyLabel.Text
                Next
                ' Lines without letters, such as those made only of blank cells, are skipped.
                If tempString.Trim <> String.Empty Then
                    If Utilities.IsBadWord(tempString.Trim) Then wordCount = wordCount + 1
                End If
            Next MyRow
        Next MyColumn
        ' Called with the count whatever its value, including zero.
        Utilities.ShowBadWordsMessage(wordCount)
    End Sub

#Region " Draw "

    ''' <summary>
    ''' Clues and word bank draw whatever belongs to the requested page; the activity table exists
    ''' only on page 0, so later pages stop before it. drawKey is passed only to the table, which
    ''' holds the capsules.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)
        Call m_MyClues.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        Call m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        If pageNumber > 0 Then Exit Sub
        Call ActivityDataTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
    End Sub

    ''' <summary>
    ''' PDF counterpart of Draw, with the same page-0 rule for the table.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)
        Call m_MyClues.DrawPdf(pageNumber, graphics)
        Call m_MyWordBank.DrawPdf(pageNumber, graphics)
        If pageNumber > 0 Then Exit Sub
        Call ActivityDataTable.DrawPdf(graphics, drawKey)
    End Sub

#End Region

#Region " IDisposable "

    ''' <summary>
    ''' Set at the end of the first Dispose call so later calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean = False ' To detect redundant calls

    ' IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' On the first call with disposing True, releases the text font, the clue, word bank, grid
        ' and overlay tables and each settings group, then the base class.
        If Not Me.disposedValue Then
            If disposing Then
                If _textFont IsNot Nothing Then _textFont.Dispose()

                If m_MyWordBank IsNot Nothing Then m_MyWordBank.Dispose()
                If m_MyClues IsNot Nothing Then m_MyClues.Dispose()
                If m_MyGrid IsNot Nothing Then m_MyGrid.Dispose()
                If m_GridOverlay IsNot Nothing Then m_GridOverlay.Dispose()

                ' _clues, _wordBank and the fields below are the backing fields of the
                ' auto-implemented settings properties.
                If _clues IsNot Nothing Then _clues.Dispose()
                If _wordBank IsNot Nothing Then _wordBank.Dispose()

                If _searchDirections IsNot Nothing Then _searchDirections.Dispose()
                If _grid IsNot Nothing Then _grid.Dispose()
                If _badWordOptions IsNot Nothing Then _badWordOptions.Dispose()
                If _coordinates IsNot Nothing Then _coordinates.Dispose()

                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub
#End Region

#End Region

    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub
End Class
