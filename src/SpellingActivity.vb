' Defines a spelling worksheet activity in which each question shows the correct spelling of a
' word mixed among generated misspellings, each labelled with a letter, optionally followed by the
' word's clue, with a short answer line in front of the question number. Editable settings are
' shown in a property grid and saved to XML along with the choice and answer-line sub-settings,
' the wordlists and the cell data. Regenerate runs the full pipeline: BuildActivityDataTable
' creates one cell per word, GenerateActivityData fills in each cell's text,
' ApplyActivityTableFormatting sizes the cells from fonts and spacing, and ActivityLayout splits
' them into per-page tables that Draw and DrawPdf render. Loading from a file and Refresh skip the
' first two steps and reuse the stored cell text, running only formatting and layout.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml
Imports System.Xml.XPath

Imports VisualHint.SmartPropertyGrid


Imports System.Drawing.Text
Imports ZallaLor.VocabularyWF4.PropertyEditors


Public Class SpellingActivity
    Inherits WordlistActivity

    ''' <summary>
    ''' Per-page partitions of the activity's cells, rebuilt by ActivityLayout and read by Draw and
    ''' DrawPdf; until layout runs this stays empty, so no page draws anything.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection
    ''' <summary>
    ''' Shared across all instances and incremented by each constructor call, never decremented in
    ''' this class, so it counts constructions rather than live activities; Initiate appends it to
    ''' the title.
    ''' </summary>
    Private Shared m_ActivityCount As Int32

    ''' <summary>
    ''' Upper bound on how many words the activity uses, handed to the inherited wordlist logic
    ''' through AcquireMaximumWords; the grid validator keeps it between 5 and 100.
    ''' </summary>
    Private _maximumWords As Integer = 25
    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100), Browsable(True)> Public Property MaximumWords() As Integer
        Get
            Return _maximumWords
        End Get
        Set(ByVal value As Integer)
            _maximumWords = value
        End Set
    End Property

    ''' <summary>
    ''' Returned by IsRandomized to decide whether the word order is shuffled or kept as in the
    ''' list.
    ''' </summary>
    Private _randomized As Boolean = True
    <PropertyValueDisplayedAsAttribute("", ""), Browsable(True)> Public Property Randomized() As Boolean
        Get
            Return _randomized
        End Get
        Set(ByVal value As Boolean)
            _randomized = value
        End Set
    End Property

    Private _textFont As Font
    <PropertyFeelAttribute("Size", "editupdown")> _
    <Browsable(True)> _
    <PropertyFeelAttribute("Italic", "list")> _
    <PropertyLookAttribute("Name", GetType(PropertyFontNameLook))> _
    <PropertyFeelAttribute("Underline", "list")> _
    <PropertyFeelAttribute("Bold", "list")> _
    <PropertyValueDisplayedAsAttribute("Underline", "Yes", "No")> _
    <PropertyValueDisplayedAsAttribute("Italic", "Yes", "No")> _
    <PropertyValueDisplayedAsAttribute("Bold", "Yes", "No")> _
    <PropertyFeelAttribute("Size", "editupdown")> _
    <PropertyFeelAttribute("Name", "editlist")> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' A null font, or one of 145 points or more, is silently ignored and the previous font
            ' is kept; for example, 144 is accepted while 150 leaves the old value in place.
            If (value IsNot Nothing) AndAlso (value.Size < 145) Then
                _textFont = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Used for the number and clue labels, while the choice text takes its color from Choices.
    ''' </summary>
    Private _textColor As System.Drawing.Color = System.Drawing.Color.Black
    <Editor(GetType(EditorColor), GetType(UITypeEditor)), Browsable(True), ForceEditor()> Public Property TextColor() As System.Drawing.Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _textColor = value
        End Set
    End Property


    ''' <summary>
    ''' Becomes the answer label's AnswerFontColor, so it affects only the answer key letters.
    ''' </summary>
    Private _keyColor As System.Drawing.Color = Drawing.Color.Red
    <ForceEditor(), Browsable(True), Editor(GetType(EditorColor), GetType(UITypeEditor))> Public Property KeyColor() As System.Drawing.Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _keyColor = value
        End Set
    End Property


    ''' <summary>
    ''' Read only in GenerateActivityData, so changing it has no visible effect until the cell text
    ''' is generated again.
    ''' </summary>
    Private _showClues As Boolean = True
    <Browsable(True), PropertyValueDisplayedAsAttribute("", "")> Public Property ShowClues() As Boolean
        Get
            Return _showClues
        End Get
        Set(ByVal value As Boolean)
            _showClues = value
        End Set
    End Property

    ''' <summary>
    ''' Added below every cell in ApplyActivityTableFormatting, so it also changes how many
    ''' questions fit on a page.
    ''' </summary>
    Private _verticalSpacing As Integer = 15
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100)> Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Integer)
            _verticalSpacing = value
        End Set
    End Property


    ''' <summary>
    ''' Builds the grid's "Activity" category after the inherited entries, then appends the Choices
    ''' and AnswerLines groups. Properties that change which words or text appear are tagged
    ''' Generate, while those that only change fonts, colors or spacing are tagged Refresh1.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)

        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim pe As PropertyEnumerator = Nothing
        Dim peActivity As PropertyEnumerator = Nothing

        ' The inherited entries are loaded first, and the returned grid is the one the activity
        ' category is added to.
        propGrid = Me.GetInitialProperties(propGrid)

        peActivity = propGrid.AppendRootCategory(1, "Activity")

        pe = propGrid.AppendProperty(peActivity, 4, "Maximum Words", Me, "MaximumWords", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        pe.Property.Tag = PropertyTagEnumeration.Generate
        pe.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."

        pe = propGrid.AppendProperty(peActivity, 2, "Randomized", Me, "Randomized", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        pe.Property.Value.Look = New PropertyCheckboxLook
        pe.Property.Tag = PropertyTagEnumeration.Generate
        pe.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."

        ' The font's GdiCharSet, GdiVerticalFont, Strikeout and Unit sub-properties are hidden, so
        ' only name, size, bold, italic and underline can be edited.
        pe = propGrid.AppendProperty(peActivity, 1, "Font", Me, "TextFont", "", New Attribute() {New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit")})
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        pe = propGrid.AppendProperty(peActivity, 1, "Color", Me, "TextColor", "")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        pe = propGrid.AppendProperty(peActivity, 1, "Key Color", Me, "KeyColor", "")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        pe = propGrid.AppendProperty(peActivity, 2, "Show Clues", Me, "ShowClues", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        pe.Property.Value.Look = New PropertyCheckboxLook
        pe.Property.Tag = PropertyTagEnumeration.Generate
        pe.Property.Comment = "Determines whether a clue is shown for each question."

        pe = propGrid.AppendProperty(peActivity, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

        ' The sub-setting objects add their own properties to the same grid, which places them
        ' after the activity category.
        Me.Choices.GetProperties(propGrid)
        Me.AnswerLines.GetProperties(propGrid)

    End Sub

    ''' <summary>
    ''' Holds the choice letters' case, the number of choices, and the choice font and color, which
    ''' are used when building and formatting the choices label.
    ''' </summary>
    Private _choices As New ChoicesProperties2
    Public Property Choices() As ChoicesProperties2
        Get
            Return _choices
        End Get
        Set(ByVal value As ChoicesProperties2)
            _choices = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies the width and color of the answer line drawn under each answer label.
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

    Public Sub New()
        ' Assigned through the property setter, so the 145-point limit applies to the default
        ' 12-point worksheet font as well.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
        m_ActivityCount += 1
        Me.ActivityName = "Spelling Challenge"
        Me.TitleText = "Spelling Challenge"
        Me.InstructionsText = "For each question below a number of similar words appear, but only one is spelled correctly and matches the clue that is provided. Write the letter of the correctly spelled word in the space by the question number."
    End Sub

    Public Overrides Sub Initiate()

        MyBase.Initiate()
        ' The shared counter gives each activity a distinct default title; for example, the third
        ' activity constructed becomes "Spelling Challenge 3".
        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount

    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)

        MyBase.Initiate(options)
        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount

    End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)
        ' File selection is delegated entirely to the display object.
        Me.Display.SelectDataFile(name)
    End Sub


    ''' <summary>
    ''' Creates a blank first page and draws it without laying out any questions; words appear only
    ''' after Regenerate runs.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        Try
            Cursor.Current = Cursors.WaitCursor
            Me.AddNewPage()
            Me.Display.LoadPropertyGrid(Me)
            Me.Zoom = MySettings.AppSettings.Zoom
            Me.DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Cell text comes from data already read by ReadDocumentProperties, so only formatting and
    ''' layout run here, and only when the working wordlist has entries; an empty list yields a
    ''' single blank page.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Me.Zoom = MySettings.AppSettings.Zoom
            Me.Display.LoadPropertyGrid(Me)
            Me.AddNewPage()
            If Me.WorkingWordlist.Count > 0 Then
                Me.ApplyActivityTableFormatting()
                Me.ActivityLayout()
            End If
            Me.DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            ' Clearing the pages before AddNewPage leaves exactly one page, whose work area sets
            ' the table width and the first page's partition.
            Me.Pages.Clear()
            Me.AddNewPage()
            Me.UpdateWordlistSelectionChanges()
            Me.LoadWorkingWordlist()
            If Me.WorkingWordlist.Count > 0 Then
                ' Order matters: cells must exist before GenerateActivityData writes into them by
                ' label name, text must be set before formatting measures heights, and cell
                ' heights must be known before layout can split the cells into pages.
                Me.BuildActivityDataTable()
                Me.GenerateActivityData()
                Me.ApplyActivityTableFormatting()
                Me.ActivityLayout()
            End If
            Me.DrawPage()
            FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the document and repeats formatting and layout over the existing cell text without
    ''' regenerating words; the level argument is not used.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)

        Try
            Cursor.Current = Cursors.WaitCursor


            Me.SetupDocument()
            If Me.WorkingWordlist.Count > 0 Then
                Me.ApplyActivityTableFormatting()
                Me.ActivityLayout()
            End If
            Me.DrawPage()
            FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Public Overrides Function AcquireMaximumWords() As Integer

        Return Me.MaximumWords

    End Function

    Public Overrides Function IsRandomized() As Boolean

        Return Me.Randomized

    End Function

    ''' <summary>
    ''' Takes the name and style from the new font but keeps each current size, for both the
    ''' activity text and the choices, then refreshes so the new sizes are measured.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As System.Drawing.Font)

        MyBase.ApplyFontChange(newFont)

        Me.TextFont = New Font(newFont.Name, Me.TextFont.Size, newFont.Style)

        Me.Choices.TextFont = New Font(newFont.Name, Me.Choices.TextFont.Size, newFont.Style)

        Me.Refresh(1)

    End Sub


    ''' <summary>
    ''' Discards every previous cell and creates one per working word, each holding the labels
    ''' "number", "clue", "choices" and "answer" plus one line. The "number" label is added first,
    ''' which is why formatting can reach it as Labels(0).
    ''' </summary>
    Private Sub BuildActivityDataTable()

        Me.ActivityDataTable.Cells.Clear()

        Dim cell As Cell
        Dim label As XLabel
        Dim line As XLine

        Dim numberOfWords As Integer = Me.WorkingWordlist.Count

        For i As Integer = 0 To numberOfWords - 1
            cell = New Cell
            label = New XLabel("number")
            cell.Labels.Add(label)
            label = New XLabel("clue")
            cell.Labels.Add(label)
            label = New XLabel("choices")
            cell.Labels.Add(label)
            label = New XLabel("answer")
            cell.Labels.Add(label)
            line = New XLine()
            cell.Lines.Add(line)

            Me.ActivityDataTable.Cells.Add(cell)

        Next

    End Sub


    ''' <summary>
    ''' Sizes every cell from the fonts and spacing and sets the overall table height to the sum of
    ''' the cell heights; it does not position anything, which is left to ActivityLayout.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()

        Me.ActivityDataTable.Width = Me.Pages.Item(0).WorkArea.Width
        Me.ActivityDataTable.Left = Me.Pages.Item(0).WorkArea.Left

        ' Measures one line of the activity font from a sample string; this height is used for the
        ' number and answer labels.
        Dim singleLineHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", Me.TextFont)

        Dim verticalSpacing As Integer = Me.VerticalSpacing
        Dim cellWidth As Single = Me.Pages.Item(0).WorkArea.Width
        ' The answer label is 25 wide (20 plus 5), and the same 20 plus a margin of 10 is
        ' subtracted when sizing the text labels.
        Dim answerLineWidth As Int32 = 20
        Dim activityDataTableHeight As Single

        For Each cell As Cell In Me.ActivityDataTable.Cells

            cell.Width = cellWidth

            'Set the number label properties 
            Dim label As XLabel = cell.Labels.Item("number")
            label.DrawInRectangle = False
            label.FontColor = Me.TextColor
            label.Font = Me.TextFont
            label.Width = StringUtilities.GetStringWidth(label.Text, label.Font)
            label.Height = singleLineHeight

            'Set the answer label properties 
            label = cell.Labels.Item("answer")
            ' The answer letter is re-cased on every formatting pass, so a change to
            ' Choices.LetteringCase reaches the key without regenerating the text.
            label.Text = StringUtilities.ApplyTextCase(label.Text, Me.Choices.LetteringCase)
            label.DrawInRectangle = False
            label.Answer = True
            label.Font = Me.Choices.TextFont
            label.AnswerFontColor = Me.KeyColor
            label.Width = answerLineWidth + 5
            label.Height = singleLineHeight

            'Set the choices label properties 
            label = cell.Labels.Item("choices")
            label.DrawInRectangle = True
            label.FontColor = Me.Choices.TextColor
            label.Font = Me.Choices.TextFont
            ' The width left after the number label, the answer line and a margin; for example, a
            ' 600-wide cell with an 18-wide number label gives 600 - 18 - 20 - 10 = 552.
            label.Width = cell.Width - cell.Labels(0).Width - answerLineWidth - 10
            ' Height follows the wrapped choice text at this width, plus 4 for padding inside its
            ' rectangle.
            label.Height = StringUtilities.GetLabelHeight(label) + 4

            'Set the clue label properties 
            label = cell.Labels.Item("clue")
            label.DrawInRectangle = True
            label.FontColor = Me.TextColor
            label.Font = Me.TextFont
            label.Width = cell.Width - cell.Labels(0).Width - answerLineWidth - 10
            label.Height = StringUtilities.GetLabelHeight(label)

            'Set the answer line properties
            Dim line As XLine = cell.Lines.Item(0)
            line.LineWidth = Me.AnswerLines.LineWidth
            line.Color = Me.AnswerLines.LineColor

            ' The number and answer labels sit beside the choices and do not add height; for
            ' example, choices 24 plus clue 16 plus spacing 15 gives a 55-high cell.
            cell.Height = cell.Labels.Item("choices").Height + cell.Labels.Item("clue").Height + verticalSpacing

            activityDataTableHeight = activityDataTableHeight + cell.Height

        Next

        Me.ActivityDataTable.Height = activityDataTableHeight

    End Sub

    ''' <summary>
    ''' Partitions the cells into one single-column table per page, stacking each cell vertically. A
    ''' new page is started when the next cell does not fit in the remaining height; afterwards each
    ''' table is shrunk to its content and every cell's labels and line are placed horizontally.
    ''' </summary>
    Private Sub ActivityLayout()

        ' Compute the table partitions for each page in the worksheet/activity
        m_ActivityPageTables.Clear()

        Dim pageTable As Table
        Dim column As Column

        pageTable = New Table

        ' The first partition uses the first page's work area; each later one takes its bounds
        ' from the table returned by AddNewPage.
        pageTable.Height = Me.Pages.Item(0).WorkArea.Height
        pageTable.Width = Me.Pages.Item(0).WorkArea.Width
        pageTable.Left = Me.Pages.Item(0).WorkArea.Left
        pageTable.Top = Me.Pages.Item(0).WorkArea.Top

        column = New Column
        column.Left = pageTable.Left
        column.Width = pageTable.Width
        pageTable.Columns.Add(column)

        m_ActivityPageTables.Add(pageTable)

        Dim numberOfCells As Integer = Me.ActivityDataTable.Cells.Count

        'Load the cells in the table
        Dim pageTotalHeight As Single = pageTable.Height
        Dim top As Single = pageTable.Top
        For Each cell As Cell In Me.ActivityDataTable.Cells

            ' For example, with a 900-high work area and 55-high cells, 16 cells use 880, and the
            ' 17th finds only 20 left, so it starts a new page.
            If pageTotalHeight < cell.Height Then
                Dim ws As Table = Me.AddNewPage()
                pageTable = New Table
                pageTable.Width = ws.Width
                pageTable.Left = ws.Left
                pageTable.Top = ws.Top
                pageTable.Height = ws.Height
                column = New Column
                column.Left = pageTable.Left
                column.Width = pageTable.Width
                pageTable.Columns.Add(column)
                top = pageTable.Top
                pageTotalHeight = pageTable.Height
                m_ActivityPageTables.Add(pageTable)
            End If

            cell.Top = top
            cell.Labels.Item("answer").Top = top
            cell.Labels.Item("number").Top = top
            cell.Labels.Item("choices").Top = top
            ' The number, answer and choices labels share the cell's top edge, while the clue sits
            ' directly under the choices.
            cell.Labels.Item("clue").Top = top + cell.Labels.Item("choices").Height
            ' The answer line is horizontal (Y1 equals Y2) and lies along the bottom edge of the
            ' answer label.
            cell.Lines.Item(0).Y1 = cell.Top + cell.Labels.Item("answer").Height
            cell.Lines.Item(0).Y2 = cell.Top + cell.Labels.Item("answer").Height


            pageTable.Columns.Item(0).Cells.Add(cell)

            top = cell.Top + cell.Height

            pageTable.Columns.Item(0).Height = pageTable.Columns.Item(0).Height + cell.Height
            pageTotalHeight = pageTotalHeight - cell.Height

        Next

        ' Adjust the heights of the columns
        Dim columnHeight As Single
        ' Each page table's height becomes its tallest column's height, so a partly filled last
        ' page reports only its used height instead of the whole work area.
        For Each pageTable In m_ActivityPageTables
            columnHeight = 0.0
            For Each column In pageTable.Columns
                If column.Height > columnHeight Then
                    columnHeight = column.Height
                End If
            Next
            pageTable.Height = columnHeight
        Next

        ' Set column cell left properties
        Dim numbersWidth As Int32

        ' All choices on every page start at the same left edge because the number width is
        ' reserved for the widest possible number: "100." once there are more than 99 questions,
        ' otherwise "99.".
        If numberOfCells > 99 Then
            numbersWidth = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Else
            numbersWidth = StringUtilities.GetStringWidth("99.", Me.TextFont)
        End If

        For Each pageTable In m_ActivityPageTables
            For Each column In pageTable.Columns
                For Each cell As Cell In column.Cells

                    cell.Left = column.Left

                    cell.Left = column.Left
                    ' Left to right: answer label at the column edge, number 2 after it, then
                    ' choices after the reserved number width plus 2, with the clue aligned under
                    ' the choices. For example, with left 50, answer width 25 and numbersWidth 20,
                    ' the number starts at 77 and the choices at 99.
                    cell.Labels.Item("answer").Left = cell.Left
                    cell.Labels.Item("number").Left = cell.Left + cell.Labels.Item("answer").Width + 2
                    cell.Lines.Item(0).X1 = cell.Labels.Item("answer").Left
                    cell.Lines.Item(0).X2 = cell.Labels.Item("answer").Left + cell.Labels.Item("answer").Width
                    cell.Labels.Item("choices").Left = cell.Labels.Item("number").Left + numbersWidth + 2
                    cell.Labels.Item("clue").Left = cell.Labels.Item("choices").Left

                Next
            Next
        Next

    End Sub


    ''' <summary>
    ''' Copies the working words and clues into ActiveWordlist, obtains five misspellings per word,
    ''' and builds for each word a single lettered line of choices in which the correct spelling
    ''' lands in a random slot whose letter becomes the answer. It then writes the numbers, answers,
    ''' choices and clues into the existing cells in order.
    ''' </summary>
    Public Sub GenerateActivityData()

        Dim randomizer As New RandomGenerator

        'Get the words for the activity
        Me.ActiveWordlist.Clear()
        Dim word As WordItem
        For i As Int32 = 0 To Me.WorkingWordlist.Count - 1
            ' Fresh WordItem objects carry only the word and clue, so edits to ActiveWordlist do
            ' not alter the working list's items.
            word = New WordItem
            word.Word = Me.WorkingWordlist.Item(i).Word
            word.Clue = Me.WorkingWordlist.Item(i).Clue
            Me.ActiveWordlist.Add(word)
        Next

        'Define results array
        Dim numWords As Int32 = Me.ActiveWordlist.Count
        Dim words(numWords - 1) As String
        Dim misspellings1(numWords - 1) As String
        Dim misspellings2(numWords - 1) As String
        Dim misspellings3(numWords - 1) As String
        Dim misspellings4(numWords - 1) As String
        Dim misspellings5(numWords - 1) As String

        'Load answers and choices into arrays
        For i As Int32 = 0 To Me.ActiveWordlist.Count - 1
            words(i) = Me.ActiveWordlist.Item(i).Word
        Next
        Dim word1 As String = String.Empty
        For j As Integer = 0 To words.Length - 1
            word1 = words(j).Trim
            ' Blank words are skipped, so their misspelling entries stay Nothing.
            If word1 Is Nothing Then Continue For
            If word1 = String.Empty Then Continue For
            Dim misspellings(4) As String
            misspellings = SpellingUtilities.GetMisspellings(word1, 5)
            misspellings1(j) = misspellings(0)
            misspellings2(j) = misspellings(1)
            misspellings3(j) = misspellings(2)
            misspellings4(j) = misspellings(3)
            misspellings5(j) = misspellings(4)
        Next

        Dim answerKeyArray(5) As String
        Dim answers(Me.ActiveWordlist.Count) As String
        ' Six letters, one for each possible slot: the correct word plus the five misspellings.
        Dim lettering As String = StringUtilities.GetSubsetOfAlphabet(6, Me.Choices.LetteringCase)
        Dim allChoices(Me.ActiveWordlist.Count) As String
        Dim scrambledIndex(Me.Choices.NumberOfChoices - 1) As Integer
        Dim indent As String = String.Empty

        For j As Integer = 0 To Me.ActiveWordlist.Count - 1

            'get the random index numbers for the word choices
            randomizer.RandomNumbers(scrambledIndex)

            'Build choices string
            For k As Int32 = 0 To Me.Choices.NumberOfChoices - 1
                If k = 0 Then
                    indent = ""
                Else
                    indent = "   "
                End If
                ' Whenever slot k receives source 0, its letter is recorded as the answer; for
                ' example, with indexes {3, 0, ...} the line reads "a. <third misspelling>   b.
                ' <word> ..." and the answer is "b".
                Select Case scrambledIndex(k)
                    Case 0 : answerKeyArray(k) = indent & lettering.Substring(k, 1) & ". " & words(j)
                        answers(j) = lettering.Substring(k, 1)
                    Case 1 : answerKeyArray(k) = indent & lettering.Substring(k, 1) & ". " & misspellings1(j)
                    Case 2 : answerKeyArray(k) = indent & lettering.Substring(k, 1) & ". " & misspellings2(j)
                    Case 3 : answerKeyArray(k) = indent & lettering.Substring(k, 1) & ". " & misspellings3(j)
                    Case 4 : answerKeyArray(k) = indent & lettering.Substring(k, 1) & ". " & misspellings4(j)
                    Case 5 : answerKeyArray(k) = indent & lettering.Substring(k, 1) & ". " & misspellings5(j)
                End Select
            Next
            ' The choices are joined into one string separated only by the three-space indents,
            ' and the label wraps it within the width set during formatting.
            allChoices(j) = answerKeyArray(0) & answerKeyArray(1) & answerKeyArray(2) & answerKeyArray(3) & answerKeyArray(4) & answerKeyArray(5)
        Next

        Dim c As Int32 = 0
        For Each cell As Cell In Me.ActivityDataTable.Cells

            'Set the text to display for the number and the answer
            cell.Labels.Item("number").Text = c + 1 & "."
            cell.Labels.Item("answer").Text = answers(c)

            'Set the text to use for the word choices
            cell.Labels.Item("choices").Text = allChoices(c)
            ' Keeps the text as generated so that case changes applied later can start from it.
            cell.Labels.Item("choices").OriginalTextCase = allChoices(c)

            'Set the text for the clue
            If Me.ShowClues Then
                cell.Labels.Item("clue").Text = Me.ActiveWordlist.Item(c).Clue
            Else
                cell.Labels.Item("clue").Text = String.Empty
            End If

            c = c + 1
            ' Stops once every active word has been written, so cells beyond the word count keep
            ' whatever text they had.
            If c = Me.ActiveWordlist.Count Then Exit Sub
        Next

    End Sub

    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)

    End Sub

    ''' <summary>
    ''' Reads in the same order that WriteProperties writes: the activity's own settings under
    ''' "MyActivity", then the choices and answer-line settings. When loadSettingsOnly is true it
    ''' returns before the filters, wordlists and cell data. It returns True on both paths.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Me.Choices.ReadProperties(navigator)
        Me.AnswerLines.ReadProperties(navigator)

        If loadSettingsOnly Then Return True

        Me.Display.FilterLevels.ReadProperties(navigator)
        Me.Display.FilterClassifications.ReadProperties(navigator)
        Me.ActivityWordlist.ReadProperties(navigator, "Wordlist")
        Me.WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        Me.ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        Me.ActivityDataTable.ReadProperties(navigator, "ActivityData")

        Return True

    End Function


    ''' <summary>
    ''' Mirrors ReadDocumentProperties. Each sub-writer returns the writer, which is reassigned
    ''' before the next call, and a null writer is passed back unchanged without writing anything.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As Xml.XmlTextWriter

        If writer Is Nothing Then Return writer

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.Choices.WriteProperties(writer)
        writer = Me.AnswerLines.WriteProperties(writer)

        If saveSettingsOnly Then Return writer

        writer = Me.Display.FilterLevels.WriteProperties(writer)
        writer = Me.Display.FilterClassifications.WriteProperties(writer)
        writer = Me.ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = Me.WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = Me.ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
        writer = Me.ActivityDataTable.WriteProperties(writer, "ActivityData")

        Return writer

    End Function

    Public Overrides Sub Draw(ByVal pageNumber As Int32, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Int32, ByVal topOffset As Int32, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)

        ' Confirm the page within range
        If pageNumber > (m_ActivityPageTables.Count - 1) Then
            Return
        End If

        Dim pageTable As Table = m_ActivityPageTables.Item(pageNumber)

        ' get table and draw it
        pageTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

    End Sub

    Public Overrides Sub DrawPdf(ByVal pageNumber As Int32, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)

        ' Confirm the page within range
        If pageNumber > (m_ActivityPageTables.Count - 1) Then
            Return
        End If

        Dim pageTable As Table = m_ActivityPageTables.Item(pageNumber)

        ' get table and draw it
        pageTable.DrawPdf(graphics, drawKey)

    End Sub


#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The flag makes repeated calls do nothing. The owned sub-settings and page tables are
        ' disposed, and the base class is called, only on the disposing path.
        If Not Me.disposedValue Then
            If disposing Then
                If (_answerLines IsNot Nothing) Then _answerLines.Dispose()
                If (_choices IsNot Nothing) Then _choices.Dispose()
                If (m_ActivityPageTables IsNot Nothing) Then
                    m_ActivityPageTables.Dispose()
                End If
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region

    Public Overrides Sub RunTests()

        ' Runs the shared property test helper against this instance.
        TestProperties(Me)

    End Sub

End Class
