' Builds and lays out a printable word-jumble worksheet. Each word from the working word list
' becomes a numbered row with a jumbled question, a hidden answer and an answer line.
' GenerateActivityData fills a single data table of cells. ApplyActivityTableFormatting then sizes
' those cells, and ActivityLayout splits them into per-page tables of one or two columns, followed
' by optional clues and a word bank. Regenerate, Refresh and the two Generate entry points run
' these steps in a fixed order: build data, format, lay out, draw. Settings round-trip through
' XML, and older files are read through a separate legacy reader.
Imports System.ComponentModel
Imports VisualHint.SmartPropertyGrid

Public Class JumblesActivity
    Inherits WordlistActivity

    ''' <summary>
    ''' One Table per worksheet page holding the laid-out activity rows. It is rebuilt from scratch
    ''' on every ActivityLayout, and Draw indexes it by page number.
    ''' </summary>
    Private m_ActivityPageTables As TableCollection = New TableCollection
    ''' <summary>
    ''' Clue and word-bank renderers placed after the activity rows. Their Visible flags mirror the
    ''' Clues and WordBank settings and are set during layout.
    ''' </summary>
    Private m_MyClues As Clues = New Clues
    Private m_MyWordBank As WordBank1 = New WordBank1

    ''' <summary>
    ''' The property grid limits this to 5 through 100. The value is handed to the base class
    ''' through AcquireMaximumWords.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100), Browsable(True)> _
    Public Property MaximumWords() As Integer = 25

    <PropertyValueDisplayedAs(New String() {"", ""}), Browsable(True)> _
    Public Property Randomized() As Boolean = True

    <PropertyValueDisplayedAs(New String() {"Scrambled", "Reverse", "Split"}), Browsable(True)> _
    Public Property JumbleType() As JumbleTypeEnumeration = JumbleTypeEnumeration.Reversed

    ''' <summary>
    ''' Backing field for TextFont. It is disposed in Dispose, so the instance stored here is owned
    ''' by this activity.
    ''' </summary>
    Private _textFont As Font

    <PropertyLookAttribute("Name", GetType(PropertyFontNameLook)), _
     PropertyFeelAttribute("Name", "editlist"), _
     PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"}), _
     PropertyFeelAttribute("Underline", "list"), _
     PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"}), _
     PropertyFeelAttribute("Bold", "list"), _
     PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"}), _
     PropertyFeelAttribute("Italic", "list"), _
     PropertyFeelAttribute("Size", "editupdown"), _
     PropertyFeelAttribute("Size", "editupdown"), Browsable(True)> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' Nothing and fonts of 145 points or more are silently ignored, so the previous font
            ' stays in place; a 150-point font, for example, leaves TextFont unchanged.
            If Not value Is Nothing Then
                If value.Size < 145 Then
                    _textFont = value
                End If
            End If
        End Set
    End Property

    <Browsable(True), ForceEditor(), _
        Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextColor() As Color = Color.Black

    <PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase", "Original Case"}), Browsable(True)> _
   Public Property TextCase() As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase

    <ForceEditor(), Browsable(True), _
        Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property KeyColor() As Color = Color.Red

    <PropertyValueDisplayedAs(New String() {"1 Column", "2 Columns"}), Browsable(True)> _
    Public Property Columns() As ColumnsEnumeration = ColumnsEnumeration.Columns2

    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 100), Browsable(True)> _
   Public Property VerticalSpacing() As Integer = 15

    ''' <summary>
    ''' These four settings objects expose their own grid rows and XML sections. GetProperties,
    ''' ReadDocumentProperties and WriteProperties delegate to them in the same fixed order.
    ''' </summary>
    Public Property BadWordOptions() As BadWordCheckProperties = New BadWordCheckProperties
    Public Property Clues() As CluesPropertiesA = New CluesPropertiesA
    Public Property WordBank() As WordBankPropertiesA = New WordBankPropertiesA
    Public Property AnswerLines() As AnswerLinePropertiesA = New AnswerLinePropertiesA

    Private disposedValue As Boolean

    ''' <summary>
    ''' Builds the "Activity" category of the property grid after the base rows from
    ''' GetInitialProperties. Each row is bound by name to a property of this object. Rows that
    ''' change the generated words are tagged Generate; rows that only change appearance are tagged
    ''' Refresh1.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)

        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim item2 As PropertyEnumerator = Nothing
        Dim item As PropertyEnumerator = Nothing

        propGrid = Me.GetInitialProperties(propGrid)

        item2 = propGrid.AppendRootCategory(1, "Activity")
        item = propGrid.AppendProperty(item2, 4, "Maximum Words", Me, "MaximumWords", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        item.Property.Tag = PropertyTagEnumeration.Generate
        item.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."

        item = propGrid.AppendProperty(item2, 2, "Randomized", Me, "Randomized", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        item.Property.Value.Look = New PropertyCheckboxLook
        item.Property.Tag = PropertyTagEnumeration.Generate
        item.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."

        item = propGrid.AppendProperty(item2, 1, "Jumble Type", Me, "JumbleType", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("list")
        item.Property.Comment = "Specifies how the words are jumbled."
        item.Property.Tag = PropertyTagEnumeration.Generate

        item = propGrid.AppendProperty(item2, 1, "Font", Me, "TextFont", "", _
                                       New PropertyHideAttribute("GdiCharSet"), _
                                       New PropertyHideAttribute("GdiVerticalFont"), _
                                       New PropertyHideAttribute("Strikeout"), _
                                       New PropertyHideAttribute("Unit"))
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        item = propGrid.AppendProperty(item2, 1, "Color", Me, "TextColor", "")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        item = propGrid.AppendProperty(item2, 1, "Case", Me, "TextCase", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("list")
        item.Property.Comment = "Specifies the case the activity text is displayed in."
        item.Property.Tag = PropertyTagEnumeration.Refresh1

        item = propGrid.AppendProperty(item2, 1, "Key Color", Me, "KeyColor", "")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        item = propGrid.AppendProperty(item2, 3, "Columns", Me, "Columns", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        item.Property.Value.Look = New PropertyRadioButtonLook
        ' Gives the radio-button row one line of height per displayed option, two for the "1
        ' Column"/"2 Columns" choice.
        item.Property.HeightMultiplier = item.Property.Value.GetDisplayedValues.Length
        item.Property.Comment = "Specifies the number of columns."
        item.Property.Tag = PropertyTagEnumeration.Refresh1

        item = propGrid.AppendProperty(item2, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

        ' BottomPadding is not declared in this class, so this row binds to an inherited property;
        ' ActivityLayout adds it below the last page's rows.
        item = propGrid.AppendProperty(item2, 5, "Bottom Padding", Me, "BottomPadding", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."

        Me.BadWordOptions.GetProperties(propGrid)
        Me.Clues.GetProperties(propGrid)
        WordBank.GetProperties(propGrid)
        AnswerLines.GetProperties(propGrid)

    End Sub


    ''' <summary>
    ''' Shared across all instances and incremented by each constructor, so the Initiate overloads
    ''' title a new activity with a running number such as "Word Jumbles 3".
    ''' </summary>
    Private Shared m_ActivityCount As Integer

    Public Sub New()

        MyBase.New()

        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
        m_ActivityCount += 1
        MyBase.ActivityName = "Word Jumbles"
        MyBase.TitleText = "Word Jumbles"
        MyBase.InstructionsText = "The letters of the words below are all mixed up. Figure out what the word is and write it on the blank line provided."
        ' The handler is attached to the shared grid, so it must be removed again in Dispose, or
        ' the grid keeps this instance reachable and keeps calling it.
        AddHandler Display.MyPropertyGrid.OnEdit, AddressOf OnEdit
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The guard makes repeated Dispose calls harmless; the flag is set even when called with
        ' disposing False.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _textFont Is Nothing Then _textFont.Dispose()
                If Not m_ActivityPageTables Is Nothing Then
                    m_ActivityPageTables.Dispose()
                End If
                If Not m_MyClues Is Nothing Then
                    m_MyClues.Dispose()
                End If
                If Not m_MyWordBank Is Nothing Then
                    m_MyWordBank.Dispose()
                End If
                ' _clues, _wordBank, _badWordOptions and _answerLines are the compiler-generated
                ' backing fields of the auto-implemented Clues, WordBank, BadWordOptions and
                ' AnswerLines properties, since Visual Basic names are case-insensitive.
                If Not _clues Is Nothing Then
                    _clues.Dispose()
                End If
                If Not _wordBank Is Nothing Then
                    _wordBank.Dispose()
                End If
                If Not _badWordOptions Is Nothing Then
                    _badWordOptions.Dispose()
                End If
                If Not _answerLines Is Nothing Then
                    _answerLines.Dispose()
                End If
                RemoveHandler Display.MyPropertyGrid.OnEdit, AddressOf OnEdit
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

    Private Sub OnEdit(ByVal sender As Object, ByVal e As Events.EditEventArgs)

        ' Only the grid's edit-button event opens the bad-word options dialog; the activity is
        ' regenerated only when the dialog closes with OK.
        If e.PropertyId = PropertyIdEnumeration.EditButton Then
            Using form As New FormBadWordOptions
                Dim result As DialogResult = form.ShowDialog()
                If result = DialogResult.OK Then
                    Me.Regenerate()
                End If
            End Using
        End If

    End Sub


    Public Overrides Sub Initiate()
        MyBase.Initiate()

        ' Uses the shared instance counter, so the number reflects how many activities were
        ' constructed, not how many exist now.
        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount
    End Sub

    Public Overloads Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        'this code is specific to this activity
        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)

        Display.SelectDataFile(name)

    End Sub
    ''' <summary>
    ''' Sets up an empty first page, binds the grid and draws. No word data is built here, so the
    ''' page shows only the base content until Regenerate runs.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()


        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            Me.AddNewPage()

            Display.LoadPropertyGrid(Me)
            Me.Zoom = MySettings.AppSettings.Zoom
            Me.DrawPage()

        Finally

            System.Windows.Forms.Cursor.Current = Cursors.Default()

        End Try

    End Sub

    ''' <summary>
    ''' Used after a saved document has been read. For non-legacy files ActivityDataTable, the word
    ''' lists and WordBankList already came from ReadDocumentProperties, so only formatting and
    ''' layout are redone. Legacy files have no stored cells, so the data table and word bank list
    ''' are rebuilt first.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()

        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Me.Zoom = MySettings.AppSettings.Zoom

            Display.LoadPropertyGrid(Me)

            Me.AddNewPage()

            ' With an empty working list no cells exist, and layout is skipped because
            ' ActivityLayout reads Pages(0) and at least one page table.
            If WorkingWordlist.Count > 0 Then

                If OpenedFromLegacyFile Then

                    Me.BuildActivityDataTable()
                    Me.LoadActivityData()

                    Me.FillWordBankList(Me.WorkingWordlist, Me.WordBank.WordOrder)

                End If

                Me.ApplyActivityTableFormatting()
                Me.ActivityLayout()

            End If

            Me.DrawPage()

            Me.BadWordCheck()

        Finally

            System.Windows.Forms.Cursor.Current = Cursors.Default()

        End Try
    End Sub

    ''' <summary>
    ''' Full rebuild: pages are cleared and the working word list reloaded, then new jumbles are
    ''' generated. Any earlier random jumbles are replaced, and the document is marked dirty.
    ''' </summary>
    Public Overrides Sub Regenerate()

        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' Clearing pages first matters because ActivityLayout may have appended extra pages on
            ' a previous run; AddNewPage then recreates page 0.
            Me.Pages.Clear()


            Me.AddNewPage()

            Me.UpdateWordlistSelectionChanges()
            Me.LoadWorkingWordlist()

            If WorkingWordlist.Count > 0 Then

                ' The order is required. BuildActivityDataTable creates one empty cell per word,
                ' GenerateActivityData fills their texts, formatting measures those texts, and
                ' layout positions the measured cells.
                Me.BuildActivityDataTable()
                Me.GenerateActivityData()
                Me.ApplyActivityTableFormatting()
                Me.FillWordBankList(Me.WorkingWordlist, Me.WordBank.WordOrder)
                Me.ActivityLayout()

            End If

            Me.DrawPage()
            My.Forms.FormWorkspace.MenuUpdate()

            Me.BadWordCheck()

            Me.ActivityIsDirty = True

        Finally

            System.Windows.Forms.Cursor.Current = Cursors.Default()

        End Try

    End Sub

    ''' <summary>
    ''' Appearance-only update that keeps the existing jumbles. Level 1 re-measures and re-lays out
    ''' the cells; level 2 also rebuilds the word bank list before layout.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)

        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Me.SetupDocument()

            If WorkingWordlist.Count > 0 Then

                Me.ApplyActivityTableFormatting()

                If level = 2 Then Me.FillWordBankList(Me.WorkingWordlist, Me.WordBank.WordOrder)

                Me.ActivityLayout()

            End If

            Me.DrawPage()
            My.Forms.FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True

        Finally

            System.Windows.Forms.Cursor.Current = Cursors.Default()

        End Try

    End Sub

    Public Overrides Function AcquireMaximumWords() As Integer
        Return Me.MaximumWords
    End Function

    Public Overrides Function IsRandomized() As Boolean
        Return Me.Randomized
    End Function
    ''' <summary>
    ''' The new face and style are applied to the activity, clues and word bank, while each keeps
    ''' its own current size. For example, a 14-point clue font stays 14 points with the new name.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As System.Drawing.Font)

        MyBase.ApplyFontChange(newFont)
        Me.TextFont = New System.Drawing.Font(newFont.Name, Me.TextFont.Size, newFont.Style)
        Me.Clues.TextFont = New System.Drawing.Font(newFont.Name, Me.Clues.TextFont.Size, newFont.Style)
        Me.WordBank.TextFont = New System.Drawing.Font(newFont.Name, Me.WordBank.TextFont.Size, newFont.Style)

        Me.Refresh(1)
    End Sub

    ''' <summary>
    ''' Creates exactly one cell per working-list word, each with labels keyed "number", "question"
    ''' and "answer" plus one answer line. Later code looks these labels up by key, and also reads
    ''' the number label by position 0.
    ''' </summary>
    Private Sub BuildActivityDataTable()

        Me.ActivityDataTable.Cells.Clear()

        Dim icell As Integer
        Dim cell As Cell
        Dim label As XLabel
        Dim line As XLine


        For icell = 0 To Me.WorkingWordlist.Count - 1
            cell = New Cell
            label = New XLabel("number")
            cell.Labels.Add(label)
            label = New XLabel("question")
            cell.Labels.Add(label)
            label = New XLabel("answer")
            cell.Labels.Add(label)
            line = New XLine
            cell.Lines.Add(line)
            Me.ActivityDataTable.Cells.Add(cell)
        Next

    End Sub

    ''' <summary>
    ''' Sizes every cell from one measured line height of TextFont plus VerticalSpacing. The table
    ''' height is the sum of all cells, before any paging.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()

        ActivityDataTable.Width = Me.Pages(0).WorkArea.Width
        ActivityDataTable.Left = Me.Pages(0).WorkArea.Left

        Dim height As Integer
        Dim ilabel As Integer
        Dim cell As Cell
        Dim label As XLabel
        Dim line As XLine

        'calculate height of label
        Dim labelHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", Me.TextFont)
        ilabel = Me.VerticalSpacing

        For Each cell In Me.ActivityDataTable.Cells
            ' A line height of 19 with the default spacing of 15 gives 34 per cell, so 25 words
            ' make a table 850 units tall.
            cell.Height = labelHeight + ilabel

            label = cell.Labels("number")
            label.DrawInRectangle = False
            label.FontColor = Me.TextColor
            label.Font = Me.TextFont
            label.Height = labelHeight

            label = cell.Labels("question")
            ' Case is reapplied from OriginalTextCase each time, so switching TextCase back and
            ' forth never loses the generated text.
            label.Text = StringUtilities.ApplyTextCase(label.OriginalTextCase, Me.TextCase)
            label.DrawInRectangle = False
            label.FontColor = Me.TextColor
            label.Font = Me.TextFont
            ' Widths are measured here because ActivityLayout places the answer label and answer
            ' line immediately to the right of the question label.
            label.Width = StringUtilities.GetStringWidth(label.Text, label.Font)
            label.Height = labelHeight

            label = cell.Labels("answer")
            label.Text = StringUtilities.ApplyTextCase(label.OriginalTextCase, Me.TextCase)
            label.DrawInRectangle = False
            label.AnswerFontColor = Me.KeyColor
            label.Font = Me.TextFont
            ' Marks the label as the answer key, drawn in KeyColor; Draw and DrawPdf pass drawKey
            ' on to the page table.
            label.Answer = True
            label.Width = StringUtilities.GetStringWidth(label.Text, label.Font)
            label.Height = labelHeight

            line = cell.Lines(0)
            line.LineWidth = AnswerLines.LineWidth
            line.Color = AnswerLines.LineColor

            height = height + cell.Height

        Next
        Me.ActivityDataTable.Height = height

    End Sub

    ''' <summary>
    ''' Distributes the formatted cells over page tables and columns, then numbers, positions and
    ''' pads them. Clues and the word bank are placed after the last activity table. It relies on
    ''' ApplyActivityTableFormatting having set cell heights and label widths.
    ''' </summary>
    Private Sub ActivityLayout()

        m_ActivityPageTables.Clear()

        Dim actualHeight As Single
        Dim itable As Integer
        Dim itemCount As Integer
        Dim ncolumns As Integer
        Dim icolumn As Integer
        Dim cellheight As Integer
        Dim cell As Cell
        Dim column As Column
        Dim table = New Table
        ' The first table covers page 0's work area. Later tables copy the bounds of the pages
        ' that AddNewPage returns.
        table.Height = Me.Pages(0).WorkArea.Height
        table.Width = Me.Pages(0).WorkArea.Width
        table.Left = Me.Pages(0).WorkArea.Left
        table.Top = Me.Pages(0).WorkArea.Top
        m_ActivityPageTables.Add(table)

        ncolumns = Enumerations.GetColumnsFromEnumeration(Me.Columns)

        Dim itemCountCurrentPage As Integer
        Dim columnHeight As Single
        Dim itemsPerColumn As Integer
        Dim pagetable As Table

        itemCount = Me.ActivityDataTable.Cells.Count

        ' First pass: walk down one column using the first itemsPerColumn cells. A new page and
        ' matching table are added whenever the next cell no longer fits in the remaining height,
        ' so the tables exist before any cell is placed.
        itemsPerColumn = Utilities.EvenDistribution(itemCount, ncolumns)
        columnHeight = m_ActivityPageTables(0).Height
        For icell = 0 To itemsPerColumn - 1
            If columnHeight < Me.ActivityDataTable.Cells(icell).Height Then
                'This item will not fit in the first column of the page
                'table will not fit in this column, add a new page
                pagetable = Me.AddNewPage()
                table = New Table
                table.Height = pagetable.Height
                table.Width = pagetable.Width
                table.Left = pagetable.Left
                table.Top = pagetable.Top
                m_ActivityPageTables.Add(table)
                columnHeight = table.Height
            End If
            columnHeight = columnHeight - Me.ActivityDataTable.Cells(icell).Height
        Next

        'Add columns to tables
        For Each table In m_ActivityPageTables
            ' Columns share the table width equally. With a 700-wide table and two columns, each
            ' column is 350 wide, the first at table.Left and the second at table.Left + 350.
            For icolumn = 0 To ncolumns - 1
                column = New Column
                column.Top = table.Top
                column.Width = table.Width / ncolumns
                If icolumn = 0 Then
                    column.Left = table.Left
                Else
                    column.Left = table.Left + column.Width
                End If
                table.Columns.Add(column)
            Next
        Next

        itemsPerColumn = Utilities.EvenDistribution(itemCount, ncolumns)

        itable = 0
        icolumn = 0
        ' Second pass: cells are placed in order, tracking the running top (actualHeight) and the
        ' space left (columnHeight) in the current column.
        table = Me.m_ActivityPageTables.Item(itable)
        actualHeight = table.Top
        columnHeight = table.Height

        For Each cell In Me.ActivityDataTable.Cells

            ' When a cell does not fit, a two-column layout moves from column 0 to column 1 of the
            ' same table; otherwise placement moves to column 0 of the next page table.
            If columnHeight < cell.Height Then
                If icolumn = 0 And ncolumns = 2 Then
                    icolumn = 1
                    actualHeight = table.Top
                    columnHeight = table.Height
                Else
                    itable = itable + 1
                    table = Me.m_ActivityPageTables.Item(itable)
                    actualHeight = table.Top
                    columnHeight = table.Height
                    icolumn = 0

                    ' itemCountCurrentPage is never reset, so it holds all cells placed so far.
                    ' The per-column target is recomputed from the cells still to place, and
                    ' cellheight restarts the per-column count.
                    Dim remainingItems As Integer = itemCount - itemCountCurrentPage

                    itemsPerColumn = Utilities.EvenDistribution(remainingItems, ncolumns)

                    cellheight = 0
                End If
            End If


            column = table.Columns.Item(icolumn)
            column.Height = column.Height + cell.Height
            cell.Top = actualHeight
            cell.Labels("number").Top = actualHeight
            cell.Labels("question").Top = actualHeight
            cell.Labels("answer").Top = actualHeight

            ' The answer line sits at the bottom of the answer label's text height, inside the
            ' vertical spacing gap below it.
            cell.Lines(0).Y1 = cell.Top + cell.Labels("answer").Height
            cell.Lines(0).Y2 = cell.Top + cell.Labels("answer").Height


            column.Cells.Add(cell)
            actualHeight = cell.Top + cell.Height
            columnHeight = columnHeight - cell.Height

            itemCountCurrentPage += 1

            ' In two-column mode cellheight counts cells in the current column. Once it reaches
            ' itemsPerColumn while in column 0, placement jumps to the top of column 1; with
            ' itemsPerColumn 5, the sixth cell starts column 1.
            If ncolumns = 2 Then
                cellheight = cellheight + 1
                If cellheight = itemsPerColumn Then
                    If icolumn = 0 Then
                        icolumn = 1
                        actualHeight = table.Top
                        columnHeight = table.Height
                    End If
                End If
            End If


        Next

        ' A table's ActualHeight is its tallest column. Clues and the word bank use it to start
        ' just below the activity rows.
        For Each table In Me.m_ActivityPageTables
            Dim height As Single
            height = 0
            For Each column In table.Columns
                If column.Height > height Then height = column.Height
            Next
            table.ActualHeight = height
        Next

        ' Numbers run table by table, then column by column, so with two columns the left column
        ' is numbered first. This overwrites the "1." style text set during generation with "1. ".
        itable = 1

        For Each table In m_ActivityPageTables
            For Each column In table.Columns
                For Each cell In column.Cells
                    cell.Labels(0).Text = itable & ". "
                    itable = itable + 1
                Next
            Next
        Next

        Dim itemnumberwdith As Integer
        ' A fixed slot wide enough for "99." (or "100." beyond 99 items) lets numbers right-align.
        ' With a 24-wide slot and "7. " measuring 14, the number starts 10 units into the cell.
        If itemCount > 99 Then
            itemnumberwdith = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Else
            itemnumberwdith = StringUtilities.GetStringWidth("99.", Me.TextFont)
        End If

        For Each table In m_ActivityPageTables
            For Each column In table.Columns
                For Each cell In column.Cells
                    ' 15 units are kept free on the right of each column. The answer line runs
                    ' from just past the question text to the cell's right edge.
                    cell.Width = column.Width - 15
                    cell.Left = column.Left
                    cell.Labels.Item("number").Width = StringUtilities.GetStringWidth(cell.Labels.Item("number").Text, cell.Labels.Item("number").Font)
                    cell.Labels.Item("number").Left = cell.Left + itemnumberwdith - cell.Labels.Item("number").Width
                    cell.Labels.Item("question").Left = cell.Labels.Item("number").Left + cell.Labels.Item("number").Width + 3
                    cell.Labels.Item("answer").Left = cell.Labels.Item("question").Left + cell.Labels.Item("question").Width + 2
                    cell.Lines(0).X1 = cell.Labels.Item("question").Left + cell.Labels.Item("question").Width + 2
                    cell.Lines(0).X2 = cell.Left + cell.Width

                Next
            Next
        Next

        Dim lastPageTable = Me.m_ActivityPageTables(Me.m_ActivityPageTables.Count - 1)

        ' BottomPadding is added only to the last page table, where the following clues or word
        ' bank begin.
        lastPageTable.ActualHeight = lastPageTable.ActualHeight + Me.BottomPadding

        ' Clues go before the word bank because AddWordBank reads the clue tables to find where to
        ' start.
        If Me.Clues.Visible = True Then
            Me.m_MyClues.Visible = True
            AddClues()
        Else
            m_MyClues.Visible = False
        End If

        If WordBank.Visible = True Then
            Me.m_MyWordBank.Visible = True
            AddWordBank()
        Else
            m_MyWordBank.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Starts the clues on the last page, directly below that page's activity table, and gives them
    ''' the rest of the work area. The AddNewPage delegate lets the clue builder append pages when
    ''' it overflows.
    ''' </summary>
    Private Sub AddClues()


        Dim top As Single
        Dim height As Single
        Dim left As Single
        Dim width As Single
        Dim pagenumber As Integer

        pagenumber = Me.Pages.Count - 1
        Dim worksheetTable = Me.Pages(pagenumber).WorkArea
        left = worksheetTable.Left
        width = worksheetTable.Width
        ' Pages.Count - 1 doubles as the index into m_ActivityPageTables, so this depends on each
        ' page at this point having one activity table.
        top = worksheetTable.Top + Me.m_ActivityPageTables(pagenumber).ActualHeight
        height = worksheetTable.Height - Me.m_ActivityPageTables(pagenumber).ActualHeight


        Dim addPage = New Activity.AddNewPageDelegate(AddressOf Me.AddNewPage)
        m_MyClues.Build(ActiveWordlist, True, Me.Clues.TextFont, Me.Clues.TextColor, width, left, top, height, pagenumber, addPage)

        Dim lastTable = m_MyClues.Tables(m_MyClues.Tables.Count - 1)

        ' The clue bottom padding is folded into the last clue table's ActualHeight, which
        ' AddWordBank then uses to position the word bank.
        lastTable.ActualHeight = lastTable.ActualHeight + Me.Clues.BottomPadding


    End Sub

    ''' <summary>
    ''' Places the word bank below the clues if they are shown, otherwise below the last activity
    ''' table. The height left is the page work area minus the space already used on that page.
    ''' </summary>
    Private Sub AddWordBank()

        Dim top As Single
        Dim height As Single
        Dim left As Single
        Dim width As Single
        Dim pagenumber As Integer
        Dim actualHeight As Single

        pagenumber = Me.Pages.Count - 1

        Dim worksheetTable = Me.Pages(pagenumber).WorkArea

        left = worksheetTable.Left
        width = worksheetTable.Width

        If m_MyClues.Visible = True Then
            ' The activity height counts toward the used space only when the clues did not add
            ' pages, that is, when activity tables and pages still match one to one.
            If Me.m_ActivityPageTables.Count = Me.Pages.Count Then
                actualHeight = m_ActivityPageTables(Me.m_ActivityPageTables.Count - 1).ActualHeight
            End If
            actualHeight = actualHeight + m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight
            top = m_MyClues.Tables(m_MyClues.Tables.Count - 1).Top + m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight
        Else
            actualHeight = m_ActivityPageTables(Me.m_ActivityPageTables.Count - 1).ActualHeight
            top = m_ActivityPageTables(Me.m_ActivityPageTables.Count - 1).Top + actualHeight
        End If
        height = worksheetTable.Height - actualHeight

        Dim addPage = New Activity.AddNewPageDelegate(AddressOf Me.AddNewPage)
        m_MyWordBank.Build(left, width, top, height, pagenumber, Me.WordBankList, Me.WordBank.Border.Color, _
            Me.WordBank.Border.LineWidth, Me.WordBank.Border.Visible, Me.WordBank.TextFont, Me.WordBank.Columns, _
            Me.WordBank.TextColor, Me.WordBank.Numbered, Me.WordBank.TextCase, addPage)
    End Sub

    ''' <summary>
    ''' Copies the working list into ActiveWordlist and strips punctuation and spaces into
    ''' ModifiedWord. It then jumbles ModifiedWord according to JumbleType and writes question,
    ''' answer and number texts into the cells made by BuildActivityDataTable.
    ''' </summary>
    Public Sub GenerateActivityData()

        Dim Generator As New RandomGenerator
        Dim RandomArray() As Int32
        Dim index As Integer

        Dim tmpWord As String

        Dim letterInt As Integer

        Dim cell As Cell
        Dim Item As WordItem

        Dim str As String

        Dim indx As Integer

        'Legacy versins allowed a wide range of system characters to remain in a label
        'This version does not allow characters to remain in the label
        'Max length of a jumbled clue is 10 characters, need to remove these characters
        Dim legacyChars() As Char = {"-", "'", ".", ",", "’", " "}

        'first copy the results to the activity wordlist
        ActiveWordlist.Clear()
        For indx = 0 To WorkingWordlist.Count - 1
            Item = New WordItem
            Item.Word = WorkingWordlist(indx).Word
            Item.Clue = WorkingWordlist(indx).Clue
            ActiveWordlist.Add(Item)
        Next

        'need to convert the words before creating the jumbles
        'so that the answers do not include the invalid characters.
        For indx = 0 To ActiveWordlist.Count - 1
            str = ActiveWordlist(indx).Word
            ' Removes every listed character one at a time until none remain, so "ice-cream"
            ' becomes "icecream" and "o'clock" becomes "oclock". The answer label still shows the
            ' original Word.
            Do Until str.IndexOfAny(legacyChars) < 0
                str = str.Remove(str.IndexOfAny(legacyChars), 1)
            Loop
            ActiveWordlist(indx).ModifiedWord = str
        Next

        Select Case Me.JumbleType
            Case JumbleTypeEnumeration.Scrambled
                'Scramble the letters
                'we want each letter to be two or more letters away from it original position
                'As a crude way of insuring this we could randomize the letters in a word 
                'and then check each letter against its original location.
                'If any letter is in its original location try againe.
                'If the random process does not change after 10 tries then accept the word as is.
                'Note this is less of a problem since words with up to 10 letters are now allowed.
                'for small words with one or two letters abort the ramdomization if there is no change
                For Each Item In ActiveWordlist
                    str = Item.ModifiedWord
                    letterInt = 0
                    tmpWord = str
                    ' Words of one character (after trimming) are left as they are. Longer words
                    ' are retried until the result differs from the input.
                    If str.Trim.Length > 1 Then
                        Do Until tmpWord <> str
                            'check the old word against the new
                            ReDim RandomArray(str.Length - 1)
                            ' Each output character is taken from the position given by the
                            ' matching array entry, so the filled values must lie between 0 and
                            ' the word length minus 1.
                            Generator.RandomNumbers(RandomArray)
                            tmpWord = String.Empty
                            'generate a new random list
                            For index = 0 To str.Length - 1
                                tmpWord = tmpWord & str.Substring(RandomArray(index), 1)
                            Next
                            letterInt = letterInt + 1
                            ' After 10 attempts the last attempt is kept even if it equals the
                            ' input, so a jumble can occasionally match its answer.
                            If letterInt = 10 Then
                                'could not create a different word in 10 iterations exit the stay
                                'this was probably one or two letters in the word
                                Exit Do
                            End If
                        Loop
                    End If
                    Item.ModifiedWord = tmpWord
                Next

            Case JumbleTypeEnumeration.Reversed
                'Reverse the words
                For Each Item In ActiveWordlist
                    str = Item.ModifiedWord
                    tmpWord = String.Empty
                    ' Builds the reverse character by character; "JUMBLE" becomes "ELBMUJ".
                    For l = str.Length - 1 To 0 Step -1
                        tmpWord = tmpWord & str.Substring(l, 1)
                    Next
                    Item.ModifiedWord = tmpWord
                Next

            Case JumbleTypeEnumeration.Split
                'split the word in a random position
                Dim randomstart As Integer
                Dim midpoint As Integer
                Dim start As Integer

                For Each Item In ActiveWordlist
                    str = Item.ModifiedWord
                    tmpWord = String.Empty
                    ' The cut point falls in the second half of the word. For "ELEPHANT" (length
                    ' 8) midpoint is 4, randomstart is 0 to 3 and start is 4 to 7; with start 5
                    ' the result is "ANT" & "ELEPH" = "ANTELEPH". A one-letter word gets start 1
                    ' and comes back unchanged.
                    midpoint = str.Length \ 2
                    randomstart = Int(midpoint * Rnd())
                    start = str.Length - midpoint + randomstart
                    tmpWord = str.Substring(start)
                    tmpWord = tmpWord & str.Substring(0, start)
                    Item.ModifiedWord = tmpWord
                Next
        End Select


        letterInt = 0
        ' Cells and words pair by index. The exit stops the loop if there are more cells than
        ' active words, which protects the ActiveWordlist lookup.
        For Each cell In Me.ActivityDataTable.Cells
            cell.Labels.Item("number").Text = CStr(letterInt + 1) & "."
            cell.Labels.Item("question").Text = Me.ActiveWordlist(letterInt).ModifiedWord
            ' OriginalTextCase keeps the uncased text so ApplyActivityTableFormatting can reapply
            ' TextCase at any time.
            cell.Labels.Item("question").OriginalTextCase = Me.ActiveWordlist(letterInt).ModifiedWord
            cell.Labels.Item("answer").Text = Me.ActiveWordlist(letterInt).Word
            cell.Labels.Item("answer").OriginalTextCase = Me.ActiveWordlist(letterInt).Word
            letterInt = letterInt + 1
            If letterInt = Me.ActiveWordlist.Count Then Exit For
        Next

    End Sub
    ''' <summary>
    ''' Counts questions that match a bad word either as shown or reversed, across all laid-out
    ''' cells, and reports the total. Nothing happens when the check is inactive. Because it reads
    ''' the page tables, it has to run after ActivityLayout.
    ''' </summary>
    Public Overrides Sub BadWordCheck()

        Dim ibadword As Integer
        Dim Column As Column
        Dim cell As Cell
        Dim tStr As String

        Dim table As Table

        If Me.BadWordOptions.Active = False Then Exit Sub


        For Each table In m_ActivityPageTables
            For Each Column In table.Columns
                For Each cell In Column.Cells
                    tStr = cell.Labels.Item("question").Text
                    If tStr.Trim <> String.Empty Then
                        If Utilities.IsBadWord(tStr.Trim) = True Then
                            ibadword = ibadword + 1
                        End If
                        ' The reversed text is checked as well, so a jumble that spells a bad word
                        ' backwards is also counted; each question can therefore add up to 2.
                        tStr = Utilities.ReverseString(tStr)
                        If Utilities.IsBadWord(tStr.Trim) = True Then
                            ibadword = ibadword + 1
                        End If
                    End If
                Next
            Next
        Next
        Utilities.ShowBadWordsMessage(ibadword)
    End Sub

    ''' <summary>
    ''' Reads the older XML layout. Settings stored as Name/Type/Value element groups, nested up to
    ''' three levels deep, are collected into DataItems and then mapped onto properties by name.
    ''' Unless loadSettingsOnly is set, it then reads the word list, its file path and the active
    ''' word list.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)

        'This file type is only available from a legacy file type.

        LoadLegacyCommonActivitySettings(navigator)
        Dim Wordlist As DataCollection = New DataCollection
        Dim wordlistitem As DataItem = Nothing
        Dim item As WordItem
        Dim nav1 As System.Xml.XPath.XPathNodeIterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        nav1.MoveNext()
        Dim nav2 As System.Xml.XPath.XPathNodeIterator = nav1.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
        Dim nav3 As System.Xml.XPath.XPathNodeIterator
        Dim nav4 As System.Xml.XPath.XPathNodeIterator
        Dim nav5 As System.Xml.XPath.XPathNodeIterator
        Dim nodename1 As String
        Dim nodename2 As String
        Dim nodename3 As String

        While nav2.MoveNext
            nav3 = nav2.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
            While nav3.MoveNext
                nodename1 = nav3.Current.Name
                ' A Name element starts a new item and a Value element completes and stores it, so
                ' each group must list Name first. Type and Value write into the item begun by the
                ' most recent Name.
                If nodename1 = "Name" Then
                    wordlistitem = New DataItem
                    wordlistitem.ItemA = nav3.Current.Value
                ElseIf nodename1 = "Type" Then
                    wordlistitem.ItemB = nav3.Current.Value
                ElseIf nodename1 = "Value" Then
                    wordlistitem.ItemC = nav3.Current.Value
                    Wordlist.Add(wordlistitem)
                End If
                nav4 = nav3.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
                While nav4.MoveNext
                    nodename2 = nav4.Current.Name
                    If nodename2 = "Name" Then
                        wordlistitem = New DataItem
                        wordlistitem.ItemA = nav4.Current.Value
                    ElseIf nodename2 = "Type" Then
                        wordlistitem.ItemB = nav4.Current.Value
                    ElseIf nodename2 = "Value" Then
                        wordlistitem.ItemC = nav4.Current.Value
                        Wordlist.Add(wordlistitem)
                    End If
                    nav5 = nav4.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
                    While nav5.MoveNext
                        nodename3 = nav5.Current.Name
                        If nodename3 = "Name" Then
                            wordlistitem = New DataItem
                            wordlistitem.ItemA = nav5.Current.Value
                        ElseIf nodename3 = "Type" Then
                            wordlistitem.ItemB = nav5.Current.Value
                        ElseIf nodename3 = "Value" Then
                            wordlistitem.ItemC = nav5.Current.Value
                            Wordlist.Add(wordlistitem)
                        End If
                    End While
                End While
            End While
        End While

        For Each wordlistitem In Wordlist
            Select Case wordlistitem.ItemA
                Case "ActivityTextColor"
                    Me.TextColor = Utilities.GetColorFromString(wordlistitem.ItemC)
                Case "ActivityFont"
                    Me.TextFont = FontUtilities.GetFontFromString(wordlistitem.ItemC)
                Case "ActivityTextCase"
                    Me.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(wordlistitem.ItemC)
                Case "ActivityMaximumWords"
                    ' CInt throws on a non-numeric value, and MaximumWords set here is not checked
                    ' against the grid's 5 to 100 range.
                    Me.MaximumWords = CInt(wordlistitem.ItemC)
                Case "AnswerColor"
                    Me.KeyColor = Utilities.GetColorFromString(wordlistitem.ItemC)
                Case "JumbledType"
                    Me.JumbleType = Enumerations.JumbleTypeStringToEnumeration(wordlistitem.ItemC)
                Case "Randomized"
                    Me.Randomized = Utilities.GetBooleanFromYesNo(wordlistitem.ItemC)
                Case "Columns"
                    Me.Columns = Enumerations.ColumnsStringToEnumeration(wordlistitem.ItemC)
                Case "LineSpacing"
                    Me.VerticalSpacing = CInt(wordlistitem.ItemC)
                Case "BadWordCheck"
                    Me.BadWordOptions.Active = Utilities.GetBooleanFromYesNo(wordlistitem.ItemC)
                Case "CluesVisible"
                    Me.Clues.Visible = Utilities.GetBooleanFromYesNo(wordlistitem.ItemC)
                Case "CluesColor"
                    Me.Clues.TextColor = Utilities.GetColorFromString(wordlistitem.ItemC)
                Case "CluesFont"
                    Me.Clues.TextFont = FontUtilities.GetFontFromString(wordlistitem.ItemC)
                Case "WordBankFont"
                    Me.WordBank.TextFont = FontUtilities.GetFontFromString(wordlistitem.ItemC)
                Case "WordBankColor"
                    Me.WordBank.TextColor = Utilities.GetColorFromString(wordlistitem.ItemC)
                Case "WordBankVisible"
                    Me.WordBank.Visible = Utilities.GetBooleanFromYesNo(wordlistitem.ItemC)
                Case "WordBankNumbered"
                    Me.WordBank.Numbered = Utilities.GetBooleanFromYesNo(wordlistitem.ItemC)
                Case "WordBankTextCase"
                    Me.WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(wordlistitem.ItemC)
                Case "WordBankWordOrder"
                    Me.WordBank.WordOrder = Enumerations.WordOrderStringToEnumeration(wordlistitem.ItemC)
                Case "WordBankColumns"
                    Me.WordBank.Columns = CInt(wordlistitem.ItemC)
                Case "WordBankBorderVisible"
                    Me.WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(wordlistitem.ItemC)
                Case "WordBankBorderColor"
                    Me.WordBank.Border.Color = Utilities.GetColorFromString(wordlistitem.ItemC)
                Case "WordBankBorderWidth"
                    Me.WordBank.Border.LineWidth = CInt(wordlistitem.ItemC)
                Case "AnswerLineColor"
                    Me.AnswerLines.LineColor = Utilities.GetColorFromString(wordlistitem.ItemC)
                Case "AnswerLineWidth"
                    Me.AnswerLines.LineWidth = CInt(wordlistitem.ItemC)

            End Select
        Next wordlistitem
        ' With loadSettingsOnly the word lists are left untouched, so only the appearance and
        ' generation settings change.
        If loadSettingsOnly = True Then Exit Sub

        nav1 = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", True)
        nav1.MoveNext()
        nav2 = nav1.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
        While nav2.MoveNext
            item = New WordItem
            nav3 = nav2.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
            While nav3.MoveNext
                Select Case nav3.Current.Name
                    Case "Word"
                        item.Word = nav3.Current.Value
                    Case "Clue"
                        item.Clue = nav3.Current.Value
                    Case "Selected"
                        ' Boolean.Parse accepts only "True" or "False" (any case, surrounding
                        ' spaces allowed); anything else throws.
                        item.Selected = Boolean.Parse(nav3.Current.Value)
                    Case "Active"
                        item.Active = Boolean.Parse(nav3.Current.Value)
                    Case "Placed"
                        item.Placed = Boolean.Parse(nav3.Current.Value)
                    Case "WordNumber"
                        item.WordNumber = CInt(nav3.Current.Value)
                End Select
            End While
            Me.LegacyWordlist.Add(item)
        End While

        nav1 = navigator.SelectDescendants("WordListFilePath", "Schoolhouse Technologies", True)
        nav1.MoveNext()
        nav2 = nav1.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
        While nav2.MoveNext
            Select Case nav2.Current.Name
                Case "FilePath"
                    WordlistFilePath = nav2.Current.Value
            End Select
        End While

        nav1 = navigator.SelectDescendants("ActiveWordList", "Schoolhouse Technologies", True)
        nav1.MoveNext()
        nav2 = nav1.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
        While nav2.MoveNext
            item = New WordItem
            nav3 = nav2.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
            While nav3.MoveNext
                Select Case nav3.Current.Name
                    Case "Word"
                        item.Word = nav3.Current.Value
                    Case "Clue"
                        item.Clue = nav3.Current.Value
                End Select
            End While
            Me.ActiveWordlist.Add(item)
        End While

    End Sub
    ''' <summary>
    ''' Settings are read first and always. The filter, word-list and cell data follow only for a
    ''' full load, in the same order WriteProperties writes them.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Me.Clues.ReadProperties(navigator)
        Me.WordBank.ReadProperties(navigator)
        Me.AnswerLines.ReadProperties(navigator)
        Me.BadWordOptions.ReadProperties(navigator)

        If loadSettingsOnly = True Then Return True

        Display.FilterLevels.ReadProperties(navigator)
        Display.FilterClassifications.ReadProperties(navigator)
        Me.ActivityWordlist.ReadProperties(navigator, "Wordlist")
        Me.WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        Me.ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        Me.WordBankList.ReadProperties(navigator, "WordBankList")
        ' Loading the stored cells is what lets GenerateFromFile reuse the saved jumbles instead
        ' of generating new random ones.
        Me.ActivityDataTable.ReadProperties(navigator, "ActivityData")

        Return True

    End Function

    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter

        ' A Nothing writer is returned as is, so callers chaining the result receive Nothing.
        If writer Is Nothing Then Return writer

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.Clues.WriteProperties(writer)
        writer = Me.WordBank.WriteProperties(writer)
        writer = Me.AnswerLines.WriteProperties(writer)
        writer = Me.BadWordOptions.WriteProperties(writer)


        ' For a settings-only save the word lists and generated cells are left out, so a later
        ' load with loadSettingsOnly reads exactly what was written.
        If saveSettingsOnly = True Then Return writer

        writer = Display.FilterLevels.WriteProperties(writer)
        writer = Display.FilterClassifications.WriteProperties(writer)
        writer = Me.ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = Me.WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = Me.ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
        writer = Me.WordBankList.WriteProperties(writer, "WordBankList")
        writer = Me.ActivityDataTable.WriteProperties(writer, "ActivityData")

        Return writer

    End Function


    ''' <summary>
    ''' Clues and the word bank are asked to draw on every page number. The activity table is drawn
    ''' only for pages within the activity's own tables, so later pages hold only clues or word
    ''' bank.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)

        m_MyClues.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        If pageNumber > Me.m_ActivityPageTables.Count - 1 Then Exit Sub
        Dim pagetable = Me.m_ActivityPageTables(pageNumber)
        pagetable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

    End Sub

    ''' <summary>
    ''' Mirrors Draw for PDF output, with the same per-page guard on the activity tables.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)
        m_MyClues.DrawPdf(pageNumber, graphics)
        m_MyWordBank.DrawPdf(pageNumber, graphics)
        If pageNumber > Me.m_ActivityPageTables.Count - 1 Then Exit Sub
        Dim pagetable = Me.m_ActivityPageTables(pageNumber)
        pagetable.DrawPdf(graphics, drawKey)
    End Sub

    Public Overrides Sub RunTests()

        Me.TestProperties(Me)

    End Sub


End Class
