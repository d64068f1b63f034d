' Builds an Alphabet Soup puzzle: every word of the working list is hidden in a row of random
' letters, and the row's middle square holds a letter of that word that is flagged as the answer.
' An optional clue list and word bank follow the rows. Regenerate runs the full pipeline:
' BuildActivityDataTable creates one cell per word, GenerateActivityData pads each
' punctuation-free word with decoys to a common odd length, and ActivityLayout turns the cells
' into square-boxed rows spread over as many page tables as needed before placing clues and the
' word bank. Refresh repeats only the layout, and GenerateFromFile lays out cell data restored by
' ReadDocumentProperties or by the legacy loader. m_ActivityPageTables, indexed by page number, is
' the state shared by layout, drawing and BadWordCheck.
Imports VisualHint.SmartPropertyGrid
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Reflection
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter.Graphics

''' <summary>
''' Each construction increments a shared counter used to number new activity titles and hooks the
''' property grid's edit event, which Dispose unhooks again.
''' </summary>
Public Class AlphabetSoupActivity
    Inherits WordlistActivity

#Region "Member Variables"

    ''' <summary>
    ''' One Table per page holding the puzzle rows, rebuilt by ActivityLayout; the list index equals
    ''' the page number used by Draw and DrawPdf, and AddClues and AddWordBank read its last entries
    ''' to find where the puzzle ends.
    ''' </summary>
    Private m_ActivityPageTables As TableCollection = New TableCollection
    ''' <summary>
    ''' Builders for the clue list and word bank laid out after the puzzle; their Visible flags
    ''' mirror the Clues and WordBank settings at the last layout, and AddWordBank depends on the
    ''' clue builder's flag.
    ''' </summary>
    Private MyClues As New Clues
    Private MyWordBank As New WordBank1
    ''' <summary>
    ''' Shared by every instance and only ever incremented, in the constructor, so the third
    ''' activity created in the process is titled 'Alphabet Soup 3' by Initiate.
    ''' </summary>
    Shared m_ActivityCount As Integer
    Private disposedValue As Boolean  ' To detect redundant calls

#End Region

#Region "Activity Properties"

#Region "Retained Properties"

    ''' <summary>
    ''' Defaults for the settings shown in the property grid; _keyLineWidth has no initializer and
    ''' so starts at 0, and _textFont is assigned in the constructor.
    ''' </summary>
    Private _maximumWords As Integer = 25
    Private _randomized As Boolean = True
    Private _textFont As System.Drawing.Font
    Private _textColor As System.Drawing.Color = Color.Black
    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    Private _keyColor As System.Drawing.Color = Color.Red
    Private _keyStyle As KeyStyleEnumeration = KeyStyleEnumeration.Capsules
    Private _keyLineWidth As Integer
    Private _keyLineColor As System.Drawing.Color = Color.Blue

#End Region

#Region "Primary Properties"

    ''' <summary>
    ''' The setter stores any value it is given; the 5 to 100 range is declared only through the
    ''' grid validator attribute. AcquireMaximumWords returns this value.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100), _
     Browsable(True)> Public Property MaximumWords() As Integer
        Get
            Return _maximumWords
        End Get
        Set(ByVal value As Integer)
            _maximumWords = value
        End Set
    End Property

    <Browsable(True), _
        PropertyValueDisplayedAs(New String() {"", ""})> Public Property Randomized() As Boolean
        Get
            Return _randomized
        End Get
        Set(ByVal value As Boolean)
            _randomized = value
        End Set
    End Property

    <Browsable(True), _
    PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"}), _
    PropertyFeel("Underline", "list"), _
    PropertyFeel("Bold", "list"), _
    PropertyFeel("Italic", "list"), _
    PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"}), _
    PropertyFeel("Size", "editupdown"), _
    PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"}), _
    PropertyFeel("Size", "editupdown"), _
    PropertyFeel("Name", "editlist"), _
    PropertyLook("Name", GetType(PropertyFontNameLook))> _
    Public Property TextFont() As System.Drawing.Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As Font)
            ' Null fonts and fonts above the limit are ignored and the previous font kept, with no
            ' error. The test is against 145, so a 144.5-point font is accepted while a 145-point
            ' font is not.
            Dim desiredMaxFontSize As Single = 144

            If Not Value Is Nothing AndAlso Value.Size < (desiredMaxFontSize + 1.0F) Then
                _textFont = Value
            End If
        End Set
    End Property


    <Browsable(True), _
    ForceEditor(), _
    Editor(GetType(EditorColor), GetType(UITypeEditor))> _
    Public Property TextColor() As System.Drawing.Color
        Get
            Return _textColor
        End Get
        Set(ByVal Value As Color)
            _textColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Applied to each letter box through ApplyTextCase during layout; the question text stored in
    ''' the cells keeps its original case.
    ''' </summary>
    <Browsable(True), _
    PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase", "Original Case"})> Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal Value As TextCaseExtendedEnumeration)
            _textCase = Value
        End Set
    End Property

    ''' <summary>
    ''' Font color of the middle answer box only; every other letter box uses TextColor.
    ''' </summary>
    <Browsable(True), _
    ForceEditor(), _
        Editor(GetType(EditorColor), GetType(UITypeEditor))> Public Property KeyColor() As System.Drawing.Color
        Get
            Return _keyColor
        End Get
        Set(ByVal Value As Color)
            _keyColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Turned into the capsule style by Enumerations.GetKeyStyleFromEnumeration when ActivityLayout
    ''' creates each capsule.
    ''' </summary>
    <Browsable(True), _
    PropertyValueDisplayedAs(New String() {"Capsules", "Lines"})> Public Property KeyStyle() As KeyStyleEnumeration
        Get
            Return _keyStyle
        End Get
        Set(ByVal Value As KeyStyleEnumeration)
            _keyStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed to every capsule as its line width; the 1 to 10 range is declared only through the
    ''' grid validator attribute, and the setter stores any value.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 10), _
     Browsable(True)> Public Property KeyLineWidth() As Integer
        Get
            Return _keyLineWidth
        End Get
        Set(ByVal value As Integer)
            _keyLineWidth = value
        End Set
    End Property

    <ForceEditor(), _
    Browsable(True), _
    Editor(GetType(EditorColor), GetType(UITypeEditor))> _
    Public Property KeyLineColor() As System.Drawing.Color
        Get
            Return _keyLineColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _keyLineColor = Value
        End Set
    End Property

#End Region

#Region "Secondary Properties"

    ''' <summary>
    ''' Each option group appends its own grid properties, reads and writes its own XML and is
    ''' disposed together with the activity.
    ''' </summary>
    Private _badWordOptions As New BadWordCheckProperties
    Public Property BadWordOptions() As BadWordCheckProperties
        Get
            Return _badWordOptions
        End Get
        Set(ByVal Value As BadWordCheckProperties)
            _badWordOptions = Value
        End Set
    End Property

    Private _clues As New CluesPropertiesA
    Public Property Clues() As CluesPropertiesA
        Get
            Return _clues
        End Get
        Set(ByVal Value As CluesPropertiesA)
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

    Private _gridlines As New GridlinePropertiesA
    Public Property Gridlines() As GridlinePropertiesA
        Get
            Return _gridlines
        End Get
        Set(ByVal Value As GridlinePropertiesA)
            _gridlines = Value
        End Set
    End Property

#End Region

#End Region

#Region "Form Procedures"

    ''' <summary>
    ''' Starts from the grid the base class prepares, adds an Activity category whose entries are
    ''' bound by property name to this object, then lets the option groups add theirs in a fixed
    ''' order: bad words, clues, word bank, gridlines.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim actPropEnum As PropertyEnumerator = Nothing
        Dim p As PropertyEnumerator = Nothing

        propGrid = MyBase.GetInitialProperties(propGrid)

        actPropEnum = propGrid.AppendRootCategory(1, "Activity")
        p = propGrid.AppendProperty(actPropEnum, 4, "Maximum Words", Me, "MaximumWords", "")
        p.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        ' Only Maximum Words and Randomized, which affect which words are used and in what order,
        ' carry the Generate tag; every appearance setting below carries Refresh1.
        p.Property.Tag = PropertyTagEnumeration.Generate
        p.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."

        p = propGrid.AppendProperty(actPropEnum, 2, "Randomized", Me, "Randomized", "")
        p.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        p.Property.Value.Look = New PropertyCheckboxLook()
        p.Property.Tag = PropertyTagEnumeration.Generate
        p.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."

        ' Hiding these four sub-properties leaves name, size, bold, italic and underline editable.
        p = propGrid.AppendProperty(actPropEnum, 1, "Font", Me, "TextFont", "", _
           New PropertyHideAttribute("GdiCharSet"), _
           New PropertyHideAttribute("GdiVerticalFont"), _
           New PropertyHideAttribute("Strikeout"), _
           New PropertyHideAttribute("Unit"))

        p.Property.Tag = PropertyTagEnumeration.Refresh1
        p.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        p = propGrid.AppendProperty(actPropEnum, 1, "Color", Me, "TextColor", "")
        p.Property.Tag = PropertyTagEnumeration.Refresh1
        p.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        p = propGrid.AppendProperty(actPropEnum, 1, "Case", Me, "TextCase", "")
        p.Property.Feel = propGrid.GetRegisteredFeel("list")
        p.Property.Comment = "Specifies the case the activity text is displayed in."
        p.Property.Tag = PropertyTagEnumeration.Refresh1

        p = propGrid.AppendProperty(actPropEnum, 1, "Key Color", Me, "KeyColor", "")
        p.Property.Tag = PropertyTagEnumeration.Refresh1
        p.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        p = propGrid.AppendProperty(actPropEnum, 3, "Key Style", Me, "KeyStyle", "")
        p.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        p.Property.Value.Look = New PropertyRadioButtonLook()
        ' Gives each radio choice its own row: with the two displayed values Capsules and Lines,
        ' the property is two rows tall.
        p.Property.HeightMultiplier = p.Property.Value.GetDisplayedValues().Length
        p.Property.Comment = "Specifies the style of the markers used to identify the answers."
        p.Property.Tag = PropertyTagEnumeration.Refresh1

        p = propGrid.AppendProperty(actPropEnum, 4, "Key Line Width", Me, "KeyLineWidth", "")
        p.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        p.Property.Tag = PropertyTagEnumeration.Refresh1
        p.Property.Comment = "Sets the line width of the key lines or capsules."

        p = propGrid.AppendProperty(actPropEnum, 1, "Key Line Color", Me, "KeyLineColor", "")
        p.Property.Tag = PropertyTagEnumeration.Refresh1
        p.Property.Comment = "Specifies the color used to display the key lines or capsules. Press the ellipsis button to display the color selection dialog."

        ' BottomPadding comes from the base class; ActivityLayout adds its value to the used
        ' height of the last page table, which pushes the clues or word bank down.
        p = propGrid.AppendProperty(actPropEnum, 5, "Bottom Padding", Me, "BottomPadding", "")
        p.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        p.Property.Tag = PropertyTagEnumeration.Refresh1
        p.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."


        BadWordOptions.GetProperties(propGrid)
        Clues.GetProperties(propGrid)
        WordBank.GetProperties(propGrid)
        Gridlines.GetProperties(propGrid)
    End Sub

    Sub New()
        ' Goes through the TextFont setter, so the same size limit applies to the default font.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)

        m_ActivityCount += 1
        ActivityName = "Alphabet Soup"
        TitleText = "Alphabet Soup"
        InstructionsText = "Each line of the puzzle has one word hidden in a list of random letters. The " & _
            "blank space is a missing letter that belongs to that word. Decide what word " & _
            "is hidden in the letters and write in the space the missing letter. A word " & _
            "bank has been provided. Each word in the word bank appears somewhere in the " & _
            "puzzle."

        ' Subscribe to the OnEdit event generated by the property grid
        AddHandler Display.MyPropertyGrid.OnEdit, AddressOf OnEdit

    End Sub

    ''' <summary>
    ''' Only the grid's edit button is handled; the bad word dialog is modal, and only closing it
    ''' with OK regenerates the puzzle, so BadWordCheck runs again against freshly generated
    ''' letters.
    ''' </summary>
    Private Sub OnEdit(ByVal sender As Object, ByVal e As ZallaLor.VocabularyWF4.Events.EditEventArgs)
        If e.PropertyId = PropertyIdEnumeration.EditButton Then
            ' Open up the form used to edit the bad word options
            Using f As New FormBadWordOptions
                Dim actionResult As DialogResult = f.ShowDialog
                If actionResult = DialogResult.OK Then
                    ' The user changed the bad word options
                    Regenerate()
                End If
            End Using


        End If
    End Sub

    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ' Titles the activity from the shared instance count after base initialisation, for
        ' example 'Alphabet Soup 2' for the second instance; the overload below does the same
        ' after wizard initialisation.
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' Shows an empty first page: no word data is generated here, only the page, the grid bound to
    ''' this activity, the saved zoom and a draw. The Finally block restores the cursor even when a
    ''' step throws.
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
    ''' Rebuilds a saved activity without drawing new random letters. For legacy files the cells are
    ''' recreated, filled by LoadActivityData and the word bank list refilled; otherwise
    ''' ActivityDataTable and WordBankList already hold what ReadDocumentProperties loaded, so only
    ''' the layout runs.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor
            Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            AddNewPage()

            ' ActivityLayout reads the first cell to size every row, so layout runs only when
            ' there is at least one word.
            If WorkingWordlist.Count > 0 Then
                If OpenedFromLegacyFile = True Then
                    BuildActivityDataTable()
                    LoadActivityData()
                    FillWordBankList(WorkingWordlist, WordBank.WordOrder)
                End If
                ActivityLayout()
            End If

            DrawPage()

            BadWordCheck()

            Me.Display.ResumeLayout()

        Finally
            Cursor.Current = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Full rebuild from the current selection: every page is discarded and one fresh page added
    ''' first, because layout and the clue and word bank builders only append pages after it. New
    ''' decoy letters are drawn on each call, so two runs with the same words give different rows.
    ''' </summary>
    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor

            Pages.Clear()
            AddNewPage()

            UpdateWordlistSelectionChanges()

            LoadWorkingWordlist()
            ' With an empty working list the single blank page is still drawn, marked dirty and
            ' checked.
            If WorkingWordlist.Count > 0 Then
                BuildActivityDataTable()
                GenerateActivityData()
                FillWordBankList(WorkingWordlist, WordBank.WordOrder)
                ActivityLayout()
            End If

            DrawPage()

            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True

            BadWordCheck()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Re-lays out the existing cells without changing their letters. Level 2 also rebuilds the
    ''' word bank list in WordBank.WordOrder; any other level keeps the current list, and
    ''' ApplyFontChange passes 1.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)

        Const workingLevel As Integer = 2

        Try
            Cursor.Current = Cursors.WaitCursor

            SetupDocument()

            If WorkingWordlist.Count > 0 Then
                If level = workingLevel Then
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
        If Randomized = True Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)

        ' Name and style come from newFont while each component keeps its own size, so a 12-point
        ' puzzle font and a 10-point clue font both switch face but stay 12 and 10; the puzzle
        ' font still passes through the TextFont setter's size limit.
        MyBase.ApplyFontChange(newFont)

        ' Attempt to change the size of all of the fonts of the activity's components
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
        Clues.TextFont = New Font(newFont.Name, Clues.TextFont.Size, newFont.Style)
        WordBank.TextFont = New Font(newFont.Name, WordBank.TextFont.Size, newFont.Style)

        ' A level-1 refresh re-lays out with the new fonts without refilling the word bank list.
        Refresh(1)
    End Sub

#End Region

#Region "Activity Specific Procedures and Functions"

    'Adds a cell with number, question and answer labels for each word in the working word list

    Private Sub BuildActivityDataTable()
        ' Creates one empty cell per working word. The labels are looked up by name later, and the
        ' number label must stay first because ActivityLayout reads it as Labels(0); text is
        ' filled in afterwards by GenerateActivityData or LoadActivityData.
        ActivityDataTable.Cells.Clear()

        Dim theCell As Cell
        Dim theLabel As XLabel
        Dim theLine As XLine
        Dim cellCount As Integer = WorkingWordlist.Count

        For x As Integer = 0 To cellCount - 1
            'Adds new cell to ActivityDataTable
            theCell = New Cell
            'Adds number label
            theLabel = New XLabel("number")
            theCell.Labels.Add(theLabel)
            'Adds question label
            theLabel = New XLabel("question")
            theCell.Labels.Add(theLabel)
            'Adds answer label
            theLabel = New XLabel("answer")
            theCell.Labels.Add(theLabel)
            'Adds answer line
            theLine = New XLine
            theCell.Lines.Add(theLine)
            ActivityDataTable.Cells.Add(theCell)
        Next
    End Sub

    'layout constructed

    Private Sub ActivityLayout()

        ' Build the expression table used to draw the wordlist
        Dim answer As String = String.Empty
        ' Turns each cell into one row of square letter boxes: column 0 holds the number, columns
        ' 1 to L show the L question letters, the middle box is flagged as the answer and a
        ' capsule spans the hidden word. Rows fill page tables from the top, then the clue list
        ' and word bank are placed after the last row.
        Dim blank As XLabel
        Dim clueStartPosition As Integer
        Dim clueEndPosition As Integer
        Dim theCapsule As Capsule = Nothing
        Dim theCell As Cell
        Dim theRow As Row

        Dim underlinedString As String = String.Empty

        ' Discards the previous layout and starts with one table covering page 0's work area; the
        ' counting pass below creates any further tables.
        m_ActivityPageTables.Clear()

        Dim theTable As New Table
        theTable.Height = Pages(0).WorkArea.Height
        theTable.Width = Pages(0).WorkArea.Width
        theTable.Left = Pages(0).WorkArea.Left
        theTable.Top = Pages(0).WorkArea.Top

        m_ActivityPageTables.Add(theTable)

        Dim num_words = ActivityDataTable.Cells.Count
        Dim startsAtColumn As Integer
        Dim halfwayPoint As Integer
        Dim theRowHeight As Single
        Dim theRowWidth As Single
        Dim remainingTableSpace As Single
        Dim theColumnWidth As Single
        Dim theNumberWidth As Integer

        ' Every question has the same length L, so the first cell sizes all rows, and there must
        ' be at least one cell. halfwayPoint is L plus the number column; for L = 9 it is 10 and
        ' startsAtColumn is 5, the box showing question index 4, the middle letter.
        halfwayPoint = ActivityDataTable.Cells(0).Labels.Item("question").Text.Length + 1

        'column of the missing letter
        startsAtColumn = halfwayPoint \ 2
        'determines width
        theNumberWidth = StringUtilities.GetStringWidth("100.", Me.TextFont)
        'determines width of each check box
        theColumnWidth = StringUtilities.GetStringWidth("M", Me.TextFont) + 6
        'determines required space of every line
        theRowWidth = ((halfwayPoint - 1) * theColumnWidth) + theNumberWidth
        ' Example: nine columns of 20 plus a number width of 30 need 210; on a work area 180 wide
        ' the row is capped at 180 and each column shrinks to (180 - 30) / 9, about 16.7. Rows are
        ' then made as tall as columns are wide, keeping the boxes square.
        If theRowWidth > Pages(0).WorkArea.Width Then
            ' The number of check boxes does not fit into the defined width; adjust
            theRowWidth = Pages(0).WorkArea.Width
            theColumnWidth = (theRowWidth - theNumberWidth) / (halfwayPoint - 1)
        End If

        ' Set the row length for the table
        theRowHeight = theColumnWidth

        ' Set the maximum vertical extent that can be used for the puzzle
        ' without running into extra space
        remainingTableSpace = m_ActivityPageTables(0).Height
        ' The first pass only counts space: it adds a page and a matching table whenever the next
        ' row would not fit, so the placement pass below can step through m_ActivityPageTables
        ' using the same test.
        For x = 0 To num_words - 1
            ' If there's not enough space, add another page and reset the space to full page
            If remainingTableSpace < theRowHeight Then
                ' AddNewPage returns a Table describing the new page's work area; its bounds are
                ' copied into a fresh table for the puzzle rows.
                Dim pageWorkArea As Table = AddNewPage()
                ' Save the new table for future reference
                theTable = New Table
                theTable.Height = pageWorkArea.Height
                theTable.Width = pageWorkArea.Width
                theTable.Left = pageWorkArea.Left
                theTable.Top = pageWorkArea.Top
                m_ActivityPageTables.Add(theTable)
                remainingTableSpace = theTable.Height
            End If
            remainingTableSpace -= theRowHeight
        Next

        ' Create each row and place in next available page
        Dim pageIndex As Integer = 0
        ' The placement pass repeats the counting pass's fit test exactly, so pageIndex never runs
        ' past the tables created above.
        theTable = m_ActivityPageTables(pageIndex)
        Dim currentTop As Single = theTable.Top
        remainingTableSpace = theTable.Height

        For Each theCell In ActivityDataTable.Cells
            ' If there's not enough space, add another page and reset the space to full page
            ' to max
            If remainingTableSpace < theRowHeight Then
                pageIndex += 1
                theTable = m_ActivityPageTables(pageIndex)
                currentTop = theTable.Top
                remainingTableSpace = theTable.Height
            End If

            theRow = New Row
            theRow.Top = currentTop
            theRow.Height = theRowHeight
            theRow.Width = theRowWidth
            ' Centres the row horizontally within its table.
            theRow.Left = theTable.Left + CInt(theTable.Width / 2) - (theRow.Width / 2)


            Dim question() As Char = theCell.Labels("question").Text.ToCharArray
            ' These are the same characters GenerateActivityData strips from each word, so the
            ' cleaned answer matches the letters embedded in the question; ChrW(8217) is the right
            ' single quotation mark.
            Dim answerCharacters() As Char = {"-"c, "'"c, "."c, ","c, ChrW(8217), " "c}
            answer = theCell.Labels("answer").Text.Trim
            'removes weird characters in the answer
            While answer.IndexOfAny(answerCharacters) >= 0
                answer = answer.Remove(answer.IndexOfAny(answerCharacters), 1)
            End While

            ' Find the index of answer, within the question
            underlinedString = theCell.Labels("question").Text
            ' Ordinal, case-insensitive search where the first occurrence wins: if decoy letters
            ' happen to spell the word earlier in the row, the capsule is drawn over that earlier
            ' spot.
            clueStartPosition = underlinedString.IndexOf(answer, StringComparison.OrdinalIgnoreCase)
            clueEndPosition = clueStartPosition + answer.Length

            'loops for number of letters, adds them individually to squares

            For letterIndex As Integer = 0 To halfwayPoint - 1
                ' Column k (k of 1 or more) shows question character k - 1. With question
                ' 'xqzCATpwm' and answer 'CAT', clueStartPosition is 3 and clueEndPosition 6, so
                ' the capsule opens at column 4 ('C') and closes at column 6 ('T').
                If letterIndex = 0 Then
                    ' Add the question number label to the first column
                    Dim newLabel1 As New XLabel
                    newLabel1.Top = theRow.Top
                    newLabel1.Width = theNumberWidth
                    newLabel1.Height = theRow.Height
                    newLabel1.Left = theRow.Left
                    newLabel1.Text = theCell.Labels(0).Text
                    newLabel1.FontColor = TextColor
                    newLabel1.DrawInRectangle = True
                    newLabel1.Alignment = StringAlignment.Center
                    newLabel1.LineAlignment = StringAlignment.Center
                    newLabel1.Font = TextFont
                    theRow.Labels.Add(newLabel1)
                Else

                    blank = New XLabel
                    blank.Top = theRow.Top
                    blank.Width = theColumnWidth
                    blank.Height = theRow.Height
                    ' Each box starts where the previous label ends, so the boxes abut the number
                    ' column and each other without gaps.
                    blank.Left = (theRow.Labels(letterIndex - 1).Left + theRow.Labels(letterIndex - 1).Width)
                    blank.Text = question(letterIndex - 1).ToString
                    blank.Text = StringUtilities.ApplyTextCase(blank.Text, TextCase)
                    'sets if answer is inserted in the blank
                    If letterIndex = startsAtColumn Then
                        ' The middle box carries the hidden letter: it is flagged as an answer and
                        ' given KeyColor as its answer color, while every other box gets
                        ' TextColor.
                        blank.AnswerFontColor = KeyColor
                        blank.Answer = True
                    Else
                        blank.FontColor = TextColor
                    End If
                    blank.Borders.Color = Gridlines.LineColor
                    blank.Borders.Visible = True
                    blank.Borders.Bottom = True
                    blank.Borders.Top = True
                    blank.Borders.Left = True
                    blank.Borders.Right = True
                    blank.Borders.Width = Gridlines.LineWidth
                    blank.DrawInRectangle = True
                    blank.Alignment = StringAlignment.Center
                    blank.LineAlignment = StringAlignment.Center
                    blank.Font = TextFont
                    'underlining of the word
                    If letterIndex = (clueStartPosition + 1) Then
                        ' Tag1 marks the first letter of the hidden word; the capsule starts at
                        ' the centre of this box and its end point is set when the last letter's
                        ' column is reached.
                        blank.Tag1 = "StartWord"
                        theCapsule = New Capsule
                        theCapsule.X1 = blank.Left + (blank.Width / 2)
                        theCapsule.Y1 = blank.Top + (blank.Height / 2)
                        theCapsule.CellWidth = blank.Width
                        With theCapsule
                            .Direction = 2 ' pointing right (Capsule.vb numbers the directions)
                            .Visible = True
                            .Color = KeyLineColor
                            .LineWidth = KeyLineWidth
                            .Style = Enumerations.GetKeyStyleFromEnumeration(KeyStyle)
                        End With

                    End If
                    If letterIndex = clueEndPosition Then
                        theCapsule.X2 = blank.Left + (blank.Width / 2)
                        theCapsule.Y2 = blank.Top + (blank.Height / 2)
                        ' The capsule is stored on the table rather than the row, and only once
                        ' both of its ends are known.
                        theTable.Capsules.Add(theCapsule)
                    End If

                    'add blanks to row object
                    theRow.Labels.Add(blank)
                End If
            Next

            theTable.Rows.Add(theRow)
            ' Rows stack without spacing; ActualHeight records the height used on this page, which
            ' AddClues and AddWordBank use as their starting offset.
            currentTop = theRow.Top + theRowHeight
            With theTable
                .ActualHeight += theRowHeight
            End With
            remainingTableSpace -= theRowHeight
        Next

        ' Add padding to the bottom of the last page 
        With m_ActivityPageTables(m_ActivityPageTables.Count - 1)
            ' Bottom padding is added once, after the rows on the last page.
            .ActualHeight += Me.BottomPadding
        End With

        'draws word list
        If Me.Clues.Visible = True Then
            ' Clues are handled before the word bank because AddWordBank positions itself from
            ' MyClues.Visible and the last clue table.
            MyClues.Visible = True
            AddClues()
        Else
            MyClues.Visible = False
        End If

        If WordBank.Visible = True Then
            MyWordBank.Visible = True
            AddWordBank()
        Else
            MyWordBank.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Starts the clue list on the last page, directly below the puzzle rows, with the rest of that
    ''' page's work area as its height. It indexes m_ActivityPageTables by the last page index, so
    ''' puzzle tables and pages must still match one to one at this point.
    ''' </summary>
    Private Sub AddClues()

        ' Lay out the word clues as requested
        Dim workAreaHeight As Single
        Dim workAreaLeft As Single
        Dim workAreaTop As Single
        Dim workAreaWidth As Single
        Dim pageIndex As Integer
        Dim addNewPageHandler As Activity.AddNewPageDelegate

        pageIndex = Pages.Count - 1
        With Pages(pageIndex).WorkArea
            workAreaLeft = .Left
            workAreaWidth = .Width
            workAreaTop = .Top + m_ActivityPageTables(pageIndex).ActualHeight
            workAreaHeight = .Height - m_ActivityPageTables(pageIndex).ActualHeight
        End With

        ' AddNewPage is passed as a delegate so MyClues.Build can add pages when the clues
        ' overflow.
        addNewPageHandler = New Activity.AddNewPageDelegate(AddressOf AddNewPage)
        MyClues.Build(ActiveWordlist, True, Me.Clues.TextFont, Me.Clues.TextColor, _
                        workAreaWidth, workAreaLeft, workAreaTop, workAreaHeight, _
                        pageIndex, addNewPageHandler)

        With MyClues.Tables(MyClues.Tables.Count - 1)
            ' Clue padding goes on the last clue table, which AddWordBank measures to find its own
            ' start.
            .ActualHeight += Me.Clues.BottomPadding
        End With

    End Sub

    ''' <summary>
    ''' Places the word bank after whichever element ends last on the last page: the clue list when
    ''' it is visible, otherwise the puzzle rows.
    ''' </summary>
    Private Sub AddWordBank()

        Dim workAreaHeight As Single
        Dim workAreaLeft As Single
        Dim workAreaTop As Single
        Dim workAreaWidth As Single
        Dim pageIndex As Integer
        Dim tablesHeight As Single
        Dim addNewPageHandler As Activity.AddNewPageDelegate

        pageIndex = Pages.Count - 1
        With Pages(pageIndex).WorkArea
            workAreaLeft = .Left
            workAreaWidth = .Width
            If MyClues.Visible = True Then
                ' If this page has enough vertical space remaining, position the word bank
                ' below the clues, otherwise start the word bank at the top of the next
                ' available page
                If m_ActivityPageTables.Count = Pages.Count Then
                    tablesHeight = m_ActivityPageTables(m_ActivityPageTables.Count - 1).ActualHeight
                End If
                tablesHeight += MyClues.Tables(MyClues.Tables.Count - 1).ActualHeight
                workAreaTop = MyClues.Tables(MyClues.Tables.Count - 1).Top + MyClues.Tables(MyClues.Tables.Count - 1).ActualHeight
                workAreaHeight = .Height - tablesHeight
            Else
                ' Without clues the bank starts right under the padded puzzle rows on the last
                ' puzzle page.
                tablesHeight = m_ActivityPageTables(m_ActivityPageTables.Count - 1).ActualHeight
                workAreaTop = m_ActivityPageTables(m_ActivityPageTables.Count - 1).Top + tablesHeight
                workAreaHeight = .Height - tablesHeight
            End If

        End With

        ' The builder gets AddNewPage so the bank can continue on new pages when it does not fit
        ' in the remaining height.
        addNewPageHandler = New Activity.AddNewPageDelegate(AddressOf AddNewPage)

        MyWordBank.Build(workAreaLeft, workAreaWidth, workAreaTop, workAreaHeight, _
            pageIndex, WordBankList, WordBank.Border.Color, WordBank.Border.LineWidth, _
            WordBank.Border.Visible, WordBank.TextFont, WordBank.Columns, WordBank.TextColor, _
            WordBank.Numbered, WordBank.TextCase, addNewPageHandler)
    End Sub

    ' Loads the Activity DataTable from the activity list
    Public Sub GenerateActivityData()
        ' Rebuilds ActiveWordlist from WorkingWordlist and gives every word a question string of
        ' the same odd length 2m - 1, where m is the longest original word: decoy letters, the
        ' word without punctuation or spaces, then more decoys. The word is shifted so that one of
        ' its letters lands exactly on the middle position, which ActivityLayout flags as the
        ' answer.
        Dim RandomNumbersBuffer() As Integer
        'Creates the random number generator
        Dim RandomGenerate As New RandomGenerator

        Dim spot As Integer
        Dim totalLetters As Integer
        Dim countOfWordLetters As Integer
        Dim numberOfDecoyLettersInFront As Integer
        Dim numberOfDecoyLettersInBack As Integer
        Dim decoyLetters As String
        Dim randomDecoyLettersInFront As String
        Dim randomDecoyLettersInBack As String
        Dim endOfWord As Integer
        Dim halfwayPoint As Integer
        Dim digit As Integer
        Dim questionString As String
        Dim theCell As Cell
        Dim maxWordLength As Integer
        Dim takeOutCharacters() As Char = {"-"c, "'"c, "."c, ","c, ChrW(8217), " "c}

        ' Refilled with new items holding only Word and Clue, so the entries of WorkingWordlist
        ' are left unchanged.
        ActiveWordlist.Clear()

        For spot = 0 To WorkingWordlist.Count - 1
            Dim newWordItem As New WordItem
            newWordItem.Word = WorkingWordlist(spot).Word
            newWordItem.Clue = WorkingWordlist(spot).Clue
            ActiveWordlist.Add(newWordItem)
        Next

        'removes punctuation and spaces from each word
        For spot = 0 To ActiveWordlist.Count - 1
            Dim theWord As String = ActiveWordlist(spot).Word
            While theWord.IndexOfAny(takeOutCharacters) >= 0
                theWord = theWord.Remove(theWord.IndexOfAny(takeOutCharacters), 1)
            End While
            ' ModifiedWord holds the stripped word only until the arranging loop below replaces it
            ' with the full question string.
            ActiveWordlist(spot).ModifiedWord = theWord
        Next

        decoyLetters = String.Empty
        ' A language script longer than 10 characters replaces the Latin alphabet as the decoy
        ' source; either way the source is four copies, and its length sizes the random index
        ' buffers below.
        If MySettings.AppSettings.LangScript.Length > 10 Then
            decoyLetters = MySettings.AppSettings.LangScript & MySettings.AppSettings.LangScript & MySettings.AppSettings.LangScript & MySettings.AppSettings.LangScript
        Else
            decoyLetters = "abcdefghijklmnopqrstuvwxyzabcdefghijklmnopqrstuvwxyzabcdefghijklmnopqrstuvwxyzabcdefghijklmnopqrstuvwxyz"
        End If
        ' m is measured on Word, which still contains punctuation, so a stripped word is never
        ' longer than m and the decoy counts below cannot go negative.
        For spot = 0 To ActiveWordlist.Count - 1
            If ActiveWordlist(spot).Word.Length > maxWordLength Then
                maxWordLength = ActiveWordlist(spot).Word.Length
            End If
        Next

        'determines the number of letters to be shown
        totalLetters = (maxWordLength * 2) - 1

        'this specifies the odd number of total letters from the previous step
        If totalLetters Mod 2 = 0 Then
            halfwayPoint = totalLetters + 1
        Else
            halfwayPoint = totalLetters
        End If

        'position of the middle letter
        halfwayPoint = (halfwayPoint \ 2) + 1

        ' Because totalLetters is 2m - 1, halfwayPoint works out to m; for m = 5 every question
        ' has nine letters and the middle is position 5.
        randomDecoyLettersInFront = String.Empty
        randomDecoyLettersInBack = String.Empty
        Dim wordToArrange As String

        For spot = 0 To ActiveWordlist.Count - 1

            wordToArrange = ActiveWordlist(spot).ModifiedWord
            countOfWordLetters = wordToArrange.Length
            ' Rnd returns a value in [0, 1), so this picks a letter index from 0 to n - 1 of the
            ' word to sit in the middle, and digit counts the word's letters after it. With m = 5
            ' and 'CAT' (n = 3), a pick of 1 gives 3 decoys in front and 3 behind, putting 'A' at
            ' position 5 of 'xxxCATxxx'.
            numberOfDecoyLettersInBack = CInt(Int((countOfWordLetters * Rnd())))
            digit = countOfWordLetters - numberOfDecoyLettersInBack - 1
            numberOfDecoyLettersInFront = halfwayPoint - numberOfDecoyLettersInBack - 1
            endOfWord = totalLetters - halfwayPoint - digit

            ' Each buffer entry is used as an index into decoyLetters, so the generator must fill
            ' it with values from 0 to its length - 1; a fresh buffer is drawn for each side of
            ' the word.
            ReDim RandomNumbersBuffer(decoyLetters.Length - 1)
            RandomGenerate.RandomNumbers(RandomNumbersBuffer)
            randomDecoyLettersInFront = String.Empty

            ' Build the string of decoy letters before the word
            For index As Integer = 0 To numberOfDecoyLettersInFront - 1
                randomDecoyLettersInFront &= decoyLetters.Substring(RandomNumbersBuffer(index), 1)
            Next

            ReDim RandomNumbersBuffer(decoyLetters.Length - 1)
            RandomGenerate.RandomNumbers(RandomNumbersBuffer)
            randomDecoyLettersInBack = String.Empty

            ' Build the string of decoy letters after the word
            For index As Integer = 0 To endOfWord - 1
                randomDecoyLettersInBack &= decoyLetters.Substring(RandomNumbersBuffer(index), 1)
            Next


            questionString = randomDecoyLettersInFront & wordToArrange & randomDecoyLettersInBack

            ActiveWordlist(spot).ModifiedWord = questionString

        Next

        'updates the activity data table
        spot = 0

        ' Cells are filled in list order; the Exit For stops when the words run out, leaving any
        ' surplus cells untouched.
        For Each theCell In ActivityDataTable.Cells
            ' Numbers are 1-based with a trailing period, such as '1.', and OriginalTextCase keeps
            ' the unmodified text next to the displayed text.
            theCell.Labels.Item("number").Text = (spot + 1) & "."
            theCell.Labels.Item("question").Text = ActiveWordlist(spot).ModifiedWord
            theCell.Labels.Item("question").OriginalTextCase = ActiveWordlist(spot).ModifiedWord
            theCell.Labels.Item("answer").Text = ActiveWordlist(spot).Word
            theCell.Labels.Item("answer").OriginalTextCase = ActiveWordlist(spot).Word
            spot = spot + 1
            If spot = ActiveWordlist.Count Then
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Counts matches of each non-blank bad-word entry against every puzzle row and every column,
    ''' read forwards and backwards, case-insensitively, then reports the total through
    ''' ShowBadWordsMessage. The regular expression is the result of Utilities.SimpleCrypt applied
    ''' to the stored entry.
    ''' </summary>
    Public Overrides Sub BadWordCheck()
        If Me.BadWordOptions.Active = False Then
            Exit Sub
        End If
        Dim regexPattern As String = String.Empty
        Dim numberOfBadWords As Integer
        Dim count As Integer
        Dim badWordString As String
        Dim theLabel As XLabel
        Dim questionString As String
        Dim theRow As Row

        ' Check the rows of all of the tables

        For Each badWord In MySettings.AppSettings.BadWordlist
            count = 0
            If badWord.Text.Trim <> String.Empty Then
                regexPattern = Utilities.SimpleCrypt(badWord.Text)

                ' A row string joins all of its labels, including the number label, for example
                ' '3.' followed by the nine letters; a match in each direction adds one, so a row
                ' matching both forwards and reversed counts twice.
                For Each theTable In m_ActivityPageTables
                    For Each theRow In theTable.Rows
                        questionString = String.Empty
                        For Each theLabel In theRow.Labels
                            questionString &= theLabel.Text
                            count += 1
                        Next
                        If questionString.Trim <> String.Empty Then
                            If System.Text.RegularExpressions.Regex.IsMatch(questionString, regexPattern, _
                            System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                numberOfBadWords += 1
                            End If
                            questionString = Utilities.ReverseString(questionString)
                            If System.Text.RegularExpressions.Regex.IsMatch(questionString, regexPattern, _
                            System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                numberOfBadWords += 1
                            End If
                        End If
                    Next
                Next
            End If
        Next

        ' Check the table labels
        If m_ActivityPageTables.Count = 0 Then
            ' With no page tables nothing could have matched, and the method ends without showing
            ' a message.
            Exit Sub
        End If

        ' Check the columns of all of the tables

        For Each badWord In MySettings.AppSettings.BadWordlist
            count = 0
            If badWord.Text.Trim <> String.Empty Then
                regexPattern = Utilities.SimpleCrypt(badWord.Text)

                ' Columns are read down the rows of one table at a time, so a column never
                ' continues across a page break; rows shorter than the first row are skipped for
                ' that column.
                For Each theTable In m_ActivityPageTables
                    ' Make sure the table has at least one row
                    If theTable.Rows.Count <> 0 Then
                        ' If this table has rows, iterate through all the columns in the first row
                        For labelIndex As Integer = 0 To theTable.Rows(0).Labels.Count - 1
                            ' Concatenate all the words in the rows for this column
                            badWordString = String.Empty
                            For Each theRow In theTable.Rows
                                If labelIndex < theRow.Labels.Count Then
                                    theLabel = theRow.Labels(labelIndex)
                                    badWordString &= theLabel.Text
                                End If
                            Next
                            ' If the column has at least one word, test the string
                            If badWordString.Trim <> String.Empty Then
                                If System.Text.RegularExpressions.Regex.IsMatch(badWordString, regexPattern, _
                                System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                    numberOfBadWords += 1
                                End If
                                badWordString = Utilities.ReverseString(badWordString)
                                If System.Text.RegularExpressions.Regex.IsMatch(badWordString, regexPattern, _
                                System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                    numberOfBadWords += 1
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        Next


        ' Called with the total even when it is zero.
        Utilities.ShowBadWordsMessage(numberOfBadWords)

    End Sub

    ''' <summary>
    ''' Reads the older XML format: settings are Name, Type, Value element triples found up to three
    ''' levels below the first ActivitySettings element, collected first and then applied by name,
    ''' with unknown names ignored. Unless loadSettingsOnly is set, it then loads the full word
    ''' list, the word list file path and the active word list.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)

        LoadLegacyCommonActivitySettings(navigator)

        'collects the name, type and value of each setting
        Dim RowCollection As New DataCollection
        Dim RowItem As DataItem = Nothing
        Dim wordItemRow As WordItem

        'load properties
        Dim docSettings As XPathNodeIterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        docSettings.MoveNext()
        Dim ActivityCodeSection As XPathNodeIterator = docSettings.Current.SelectChildren(XPathNodeType.Element)

        While ActivityCodeSection.MoveNext()
            Dim ActivitySectionDetails As XPathNodeIterator = ActivityCodeSection.Current.SelectChildren(XPathNodeType.Element)

            While ActivitySectionDetails.MoveNext()
                Select Case ActivitySectionDetails.Current.Name
                    Case "Name"
                        ' A Name element starts a new item and its Value element completes and
                        ' stores it, so each triple must appear in that order within one parent.
                        RowItem = New DataItem
                        RowItem.ItemA = ActivitySectionDetails.Current.Value
                    Case "Type"
                        RowItem.ItemB = ActivitySectionDetails.Current.Value
                    Case "Value"
                        RowItem.ItemC = ActivitySectionDetails.Current.Value
                        RowCollection.Add(RowItem)
                End Select

                Dim ActivitySectionDetails2 As XPathNodeIterator = ActivitySectionDetails.Current.SelectChildren(XPathNodeType.Element)

                While ActivitySectionDetails2.MoveNext()
                    Select Case ActivitySectionDetails2.Current.Name
                        Case "Name"
                            RowItem = New DataItem
                            RowItem.ItemA = ActivitySectionDetails2.Current.Value
                        Case "Type"
                            RowItem.ItemB = ActivitySectionDetails2.Current.Value
                        Case "Value"
                            RowItem.ItemC = ActivitySectionDetails2.Current.Value
                            RowCollection.Add(RowItem)
                    End Select

                    Dim ActivitySectionDetails3 As XPathNodeIterator = ActivitySectionDetails2.Current.SelectChildren(XPathNodeType.Element)

                    While ActivitySectionDetails3.MoveNext()

                        Select Case ActivitySectionDetails3.Current.Name
                            Case "Name"
                                RowItem = New DataItem
                                RowItem.ItemA = ActivitySectionDetails3.Current.Value
                            Case "Type"
                                RowItem.ItemB = ActivitySectionDetails3.Current.Value
                            Case "Value"
                                RowItem.ItemC = ActivitySectionDetails3.Current.Value
                                RowCollection.Add(RowItem)
                        End Select
                    End While
                End While
            End While
        End While

        'applies each setting
        For Each RowItem In RowCollection
            Select Case RowItem.ItemA
                Case "ActivityTextColor"
                    TextColor = Utilities.GetColorFromString(RowItem.ItemC)
                Case "ActivityFont"
                    ' Goes through the TextFont setter, so a stored font above the size limit is
                    ' dropped and the current font kept.
                    TextFont = FontUtilities.GetFontFromString(RowItem.ItemC)
                Case "ActivityTextCase"
                    TextCase = Enumerations.TextCaseExtendedStringToEnumeration(RowItem.ItemC)
                Case "ActivityMaximumWords"
                    ' CInt throws InvalidCastException when the stored text is not a number; the 5
                    ' to 100 range is not checked here.
                    MaximumWords = CInt(RowItem.ItemC)
                Case "Randomized"
                    Randomized = Utilities.GetBooleanFromYesNo(RowItem.ItemC)
                Case "AnswerColor"
                    KeyColor = Utilities.GetColorFromString(RowItem.ItemC)
                Case "AnswerLineWidth"
                    KeyLineWidth = CInt(RowItem.ItemC)
                Case "AnswerStyle"
                    KeyStyle = Enumerations.KeyStyleStringToEnumeration(RowItem.ItemC)
                Case "AnswerLineColor"
                    KeyLineColor = Utilities.GetColorFromString(RowItem.ItemC)
                Case "GridlineColor"
                    Gridlines.LineColor = Utilities.GetColorFromString(RowItem.ItemC)
                Case "GridlineWidth"
                    Gridlines.LineWidth = CInt(RowItem.ItemC)
                Case "BadWordCheck"
                    BadWordOptions.Active = Utilities.GetBooleanFromYesNo(RowItem.ItemC)
                Case "CluesVisible"
                    Clues.Visible = Utilities.GetBooleanFromYesNo(RowItem.ItemC)
                Case "CluesColor"
                    Clues.TextColor = Utilities.GetColorFromString(RowItem.ItemC)
                Case "CluesFont"
                    Clues.TextFont = FontUtilities.GetFontFromString(RowItem.ItemC)
                Case "WordBankFont"
                    WordBank.TextFont = FontUtilities.GetFontFromString(RowItem.ItemC)
                Case "WordBankColor"
                    WordBank.TextColor = Utilities.GetColorFromString(RowItem.ItemC)
                Case "WordBankVisible"
                    WordBank.Visible = Utilities.GetBooleanFromYesNo(RowItem.ItemC)
                Case "WordBankNumbered"
                    WordBank.Numbered = Utilities.GetBooleanFromYesNo(RowItem.ItemC)
                Case "WordBankTextCase"
                    WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(RowItem.ItemC)
                Case "WordBankWordOrder"
                    WordBank.WordOrder = Enumerations.WordOrderStringToEnumeration(RowItem.ItemC)
                Case "WordBankColumns"
                    WordBank.Columns = CInt(RowItem.ItemC)
                Case "WordBankBorderVisible"
                    WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(RowItem.ItemC)
                Case "WordBankBorderColor"
                    WordBank.Border.Color = Utilities.GetColorFromString(RowItem.ItemC)
                Case "WordBankBorderWidth"
                    WordBank.Border.LineWidth = CInt(RowItem.ItemC)
            End Select
        Next

        ' With loadSettingsOnly the word lists and file path are left as they are.
        If loadSettingsOnly Then
            Exit Sub
        End If

        'load complete word list
        docSettings = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", True)

        docSettings.MoveNext()

        ActivityCodeSection = docSettings.Current.SelectChildren(XPathNodeType.Element)

        While ActivityCodeSection.MoveNext

            ' Each child of the WordList element becomes one WordItem, with missing child elements
            ' leaving that field at its default.
            wordItemRow = New WordItem

            Dim ActivitySectionDetails As XPathNodeIterator = ActivityCodeSection.Current.SelectChildren(XPathNodeType.Element)

            While ActivitySectionDetails.MoveNext
                Select Case ActivitySectionDetails.Current.Name
                    Case "Word"
                        wordItemRow.Word = ActivitySectionDetails.Current.Value
                    Case "Clue"
                        wordItemRow.Clue = ActivitySectionDetails.Current.Value
                    Case "Selected"
                        ' Boolean.Parse accepts only 'True' or 'False', in any case, and throws
                        ' FormatException for anything else.
                        wordItemRow.Selected = Boolean.Parse(ActivitySectionDetails.Current.Value)
                    Case "Active"
                        wordItemRow.Active = Boolean.Parse(ActivitySectionDetails.Current.Value)
                    Case "Placed"
                        wordItemRow.Placed = Boolean.Parse(ActivitySectionDetails.Current.Value)
                    Case "WordNumber"
                        wordItemRow.WordNumber = CInt(ActivitySectionDetails.Current.Value)
                End Select
            End While
            ' The full list goes to LegacyWordlist, while the ActiveWordList section below appends
            ' to ActiveWordlist without clearing it first.
            LegacyWordlist.Add(wordItemRow)
        End While

        'load word list file path
        docSettings = navigator.SelectDescendants("WordListFilePath", "Schoolhouse Technologies", True)
        docSettings.MoveNext()

        ActivityCodeSection = docSettings.Current.SelectChildren(XPathNodeType.Element)

        While ActivityCodeSection.MoveNext()
            Select Case ActivityCodeSection.Current.Name
                Case "FilePath"
                    ' Only the FilePath child is read; other children of this element are ignored.
                    WordlistFilePath = ActivityCodeSection.Current.Value
            End Select

        End While

        'load active word list
        docSettings = navigator.SelectDescendants("ActiveWordList", "Schoolhouse Technologies", True)

        docSettings.MoveNext()

        ActivityCodeSection = docSettings.Current.SelectChildren(XPathNodeType.Element)

        While ActivityCodeSection.MoveNext()

            wordItemRow = New WordItem

            Dim ActivitySectionDetails As XPathNodeIterator = ActivityCodeSection.Current.SelectChildren(XPathNodeType.Element)

            While ActivitySectionDetails.MoveNext()
                Select Case ActivitySectionDetails.Current.Name
                    Case "Word"
                        wordItemRow.Word = ActivitySectionDetails.Current.Value
                    Case "Clue"
                        wordItemRow.Clue = ActivitySectionDetails.Current.Value
                End Select
            End While
            ActiveWordlist.Add(wordItemRow)

        End While


    End Sub

    ''' <summary>
    ''' Reads the same sections WriteProperties writes, under the same names. With loadSettingsOnly
    ''' it stops after the option groups and leaves filters, word lists and cell data unchanged; the
    ''' result is True in both cases.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        BadWordOptions.ReadProperties(navigator)
        Clues.ReadProperties(navigator)
        WordBank.ReadProperties(navigator)
        Gridlines.ReadProperties(navigator)
        If loadSettingsOnly = True Then
            Return True
        End If
        Display.FilterLevels.ReadProperties(navigator)
        Display.FilterClassifications.ReadProperties(navigator)
        ActivityWordlist.ReadProperties(navigator, "Wordlist")
        WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        WordBankList.ReadProperties(navigator, "WordBankList")
        ' Restores the cells with their generated letters, which GenerateFromFile then lays out
        ' without regenerating them.
        ActivityDataTable.ReadProperties(navigator, "ActivityData")
        Return True
    End Function

    ''' <summary>
    ''' A null writer is returned unchanged and nothing is written. Settings always come first;
    ''' saveSettingsOnly omits filters, word lists and the generated cell data, so the letters of
    ''' the puzzle are not saved that way.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter

        If writer Is Nothing Then
            Return writer
        End If

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = BadWordOptions.WriteProperties(writer)
        writer = Clues.WriteProperties(writer)
        writer = WordBank.WriteProperties(writer)
        writer = Gridlines.WriteProperties(writer)

        If saveSettingsOnly Then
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

    ''' <summary>
    ''' Clues and word bank draw whatever they hold for pageNumber; the puzzle table is drawn only
    ''' when that page has one, since pages added by the clue or word bank builders have no entry in
    ''' m_ActivityPageTables. drawKey is passed only to the puzzle table.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, _
        ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)

        MyClues.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

        ' Draw the activity
        If pageNumber <= (m_ActivityPageTables.Count - 1) Then
            Dim theTable As Table
            theTable = m_ActivityPageTables(pageNumber)
            theTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        End If

    End Sub

    ''' <summary>
    ''' Same page rules as Draw, writing to the PDF graphics object instead of the screen.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)

        MyClues.DrawPdf(pageNumber, graphics)
        MyWordBank.DrawPdf(pageNumber, graphics)

        ' Draw the activity
        If pageNumber <= (m_ActivityPageTables.Count - 1) Then
            Dim theTable As Table
            theTable = m_ActivityPageTables(pageNumber)
            theTable.DrawPdf(graphics, drawKey)
        End If

    End Sub

    ' IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Releases the font, page tables, builders and option groups once, and detaches OnEdit
        ' from the shared property grid, which would otherwise keep a reference to this instance
        ' after disposal. disposedValue is set even when disposing is False, so a later call does
        ' nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If _textFont IsNot Nothing Then _textFont.Dispose()
                If m_ActivityPageTables IsNot Nothing Then
                    m_ActivityPageTables.Dispose()
                End If
                If MyClues IsNot Nothing Then MyClues.Dispose()
                If MyWordBank IsNot Nothing Then MyWordBank.Dispose()
                If _clues IsNot Nothing Then _clues.Dispose()
                If _wordBank IsNot Nothing Then _wordBank.Dispose()
                If _gridlines IsNot Nothing Then _gridlines.Dispose()
                If _badWordOptions IsNot Nothing Then _badWordOptions.Dispose()
                RemoveHandler Display.MyPropertyGrid.OnEdit, AddressOf OnEdit
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub


    Public Overrides Sub RunTests()
        ' Hands this activity to TestProperties.
        TestProperties(Me)
    End Sub
#End Region

End Class
