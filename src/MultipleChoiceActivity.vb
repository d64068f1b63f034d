' Builds a printable multiple-choice vocabulary worksheet. Each word's clue appears above a
' lettered row of candidate words, one of which is the word itself, and the answer key shows the
' matching letter. Regenerate copies the working wordlist and builds one data cell per word. It
' fills each cell with random distractors and shuffled letters, measures each cell, and then
' splits the cells into per-page single-column tables that Draw and DrawPdf render by page index.
' Refresh and font changes only re-measure and re-page the existing text. Settings and data are
' read and written as XML, with a separate reader for the legacy settings layout.
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid
Imports System.ComponentModel
Imports System.Globalization
Imports dbAutoTrack.PDFWriter.Graphics
Imports ZallaLor.VocabularyWF4.PropertyEditors

''' <summary>
''' Instance state is the grid-exposed settings plus the page tables built by ActivityLayout; the
''' question cells themselves live in the inherited ActivityDataTable.
''' </summary>
Public Class MultipleChoiceActivity
    Inherits WordlistActivity

    ''' <summary>
    ''' Holds one layout table per printed page, in page order, so Draw and DrawPdf find a page by
    ''' its number. ActivityLayout clears and rebuilds it.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection
    ''' <summary>
    ''' Shared by every instance and raised in each constructor, so it counts the activities created
    ''' in this run; for example, the third one created is titled "Multiple Choice 3" by Initiate.
    ''' </summary>
    Private Shared m_ActivityCount As Integer

#Region "Properties"

    ''' <summary>
    ''' The 5 to 100 range comes only from the grid validator attribute; the setter stores any
    ''' value, including values read from legacy files.
    ''' </summary>
    Private _maximumWords As Int32 = 25
    <PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {5, 100})> _
    <Browsable(True)> _
    Public Property MaximumWords() As Integer
        Get
            Return (Me._maximumWords)
        End Get
        Set(ByVal value As Integer)
            Me._maximumWords = value
        End Set
    End Property
    ''' <summary>
    ''' Read by the inherited word-selection code through IsRandomized.
    ''' </summary>
    Private _randomized As Boolean = True
    <Browsable(True)> _
    <PropertyValueDisplayedAs(New String() {"Yes", "No"})> _
    Public Property Randomized() As Boolean
        Get
            Return (Me._randomized)
        End Get
        Set(ByVal value As Boolean)
            Me._randomized = value
        End Set
    End Property
    Private _textFont As Font
    <Browsable(True)> _
    <PropertyFeel("Name", "editlist")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Underline", "list")> _
    <PropertyFeel("Bold", "list")> _
    <PropertyFeel("Italic", "list")> _
    <PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"})> _
    <PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"})> _
    <PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"})> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyLook("Name", GetType(PropertyFontNameLook))> _
    Public Property TextFont() As Font
        Get
            Return Me._textFont
        End Get
        Set(ByVal value As Font)
            ' A null font, or one of 145 points or more, is ignored and the previous font stays,
            ' which matches the 144-point limit stated in the grid comment.
            If Not value Is Nothing Then
                If value.Size < 145 Then
                    Me._textFont = value
                End If
            End If
        End Set
    End Property
    Private _textColor As Color = Color.Black
    <Browsable(True)> _
    <Editor(GetType(EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ForceEditorAttribute()> _
    Public Property TextColor() As Color
        Get
            Return (Me._textColor)
        End Get
        Set(ByVal value As Color)
            Me._textColor = value
        End Set
    End Property
    Private _keyColor As Color = Color.Red
    <Browsable(True)> _
    <Editor(GetType(EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ForceEditorAttribute()> _
    Public Property KeyColor() As Color
        Get
            Return (Me._keyColor)
        End Get
        Set(ByVal value As Color)
            Me._keyColor = value
        End Set
    End Property
    ''' <summary>
    ''' Added under every question in ApplyActivityTableFormatting, so it raises each cell's height
    ''' by this amount.
    ''' </summary>
    Private _verticalSpacing As Integer = 15
    <Browsable(True)> _
    <PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {0, 100})> _
    Public Property VerticalSpacing() As Integer
        Get
            Return Me._verticalSpacing
        End Get
        Set(ByVal value As Integer)
            Me._verticalSpacing = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the choice-row settings read by generation and formatting: number of choices,
    ''' lettering case, word case, font and color.
    ''' </summary>
    Private _choices As New ChoicesProperties
    Public Property Choices() As ChoicesProperties
        Get
            Return (Me._choices)
        End Get
        Set(ByVal value As ChoicesProperties)
            Me._choices = value
        End Set
    End Property
    ''' <summary>
    ''' Supplies the width and color of the underline drawn beneath each answer letter.
    ''' </summary>
    Private _answerLines As New AnswerLinePropertiesA
    Public Property AnswerLines() As AnswerLinePropertiesA
        Get
            Return (Me._answerLines)
        End Get
        Set(ByVal value As AnswerLinePropertiesA)
            Me._answerLines = value
        End Set
    End Property
#End Region

#Region "Property Grid"
    ''' <summary>
    ''' Base properties are added first, then the Activity category, then the categories appended by
    ''' Choices and AnswerLines. MaximumWords and Randomized, which feed word selection through
    ''' AcquireMaximumWords and IsRandomized, are tagged Generate. Font, colors and spacing, which
    ''' only affect formatting, are tagged Refresh1.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")
        Dim catA As PropertyEnumerator = Nothing
        Dim propA As PropertyEnumerator = Nothing
        ' The grid returned by the base replaces the argument, so every later append goes to that
        ' grid.
        propGrid = Me.GetInitialProperties(propGrid)
        catA = propGrid.AppendRootCategory(1, "Activity")
        propA = propGrid.AppendProperty(catA, 4, "Maximum Words", Me, "MaximumWords", "")
        propA.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propA.Property.Tag = PropertyTagEnumeration.Generate
        propA.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."
        propA = propGrid.AppendProperty(catA, 2, "Randomized", Me, "Randomized", "")
        propA.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        propA.Property.Value.Look = New PropertyCheckboxLook
        propA.Property.Tag = PropertyTagEnumeration.Generate
        propA.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."
        ' Hides font members the grid would otherwise show but that the worksheet does not use.
        propA = propGrid.AppendProperty(catA, 1, "Font", Me, "TextFont", "", New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
        propA.Property.Tag = PropertyTagEnumeration.Refresh1
        propA.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."
        propA = propGrid.AppendProperty(catA, 1, "Color", Me, "TextColor", "")
        propA.Property.Tag = PropertyTagEnumeration.Refresh1
        propA.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."
        propA = propGrid.AppendProperty(catA, 1, "Key Color", Me, "KeyColor", "")
        propA.Property.Tag = PropertyTagEnumeration.Refresh1
        propA.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."
        propA = propGrid.AppendProperty(catA, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        propA.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propA.Property.Tag = PropertyTagEnumeration.Refresh1
        propA.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"
        ' These are appended after the Activity category, so their categories appear below it.
        Me.Choices.GetProperties(propGrid)
        Me.AnswerLines.GetProperties(propGrid)

    End Sub
#End Region

#Region "Activity Creation"

    Public Sub New()

        MyBase.New()

        ' Assigned through the property so the 145-point check applies; the shared count is raised
        ' before Initiate reads it.
        Me.TextFont = FontUtilities.GetDefaultWorksheetFont(12)
        ' increment activity count to keep track of newly created activities
        MultipleChoiceActivity.m_ActivityCount += 1

        Me.ActivityName = "Multiple Choice"
        Me.TitleText = "Multiple Choice"
        Me.InstructionsText = "A number of definitions are listed. Below each definition are 4 words that may match the definition. Print the letter of the word which matches the definition in the space provided by each definition."
    End Sub

    Public Overrides Sub Initiate()

        MyBase.Initiate()
        ' The title is set after the base call and uses the number of activities created so far;
        ' the overload below does the same.
        Me.ActivityTitle = Me.ActivityName & " " & CStr(MultipleChoiceActivity.m_ActivityCount)
    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)

        MyBase.Initiate(options)
        Me.ActivityTitle = Me.ActivityName & " " & CStr(MultipleChoiceActivity.m_ActivityCount)
    End Sub


    Public Overrides Sub SelectDataFile(ByVal name As String)
        ' Delegates the choice of data file to the display.
        Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' Shows a blank first page with the grid loaded; no questions are generated until Regenerate
    ''' runs.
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
    ''' Files that are not legacy rely on cells already read into ActivityDataTable, as
    ''' ReadDocumentProperties does. Legacy files have no such table, so their cells are built and
    ''' then filled by LoadActivityData. Formatting must come before layout because layout places
    ''' cells by the heights formatting computes. With an empty working wordlist, only the blank
    ''' first page is drawn.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()

        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Me.Zoom = MySettings.AppSettings.Zoom
            Me.Display.LoadPropertyGrid(Me)
            Me.AddNewPage()

            If Me.WorkingWordlist.Count > 0 Then

                If Me.OpenedFromLegacyFile Then

                    Me.BuildActivityDataTable()
                    Me.LoadActivityData()
                End If

                Me.ApplyActivityTableFormatting()
                Me.ActivityLayout()
            End If

            Me.DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Full rebuild with new random choices. Pages are cleared and a first page added before
    ''' anything else, because formatting and layout read Pages(0).WorkArea. BuildActivityDataTable
    ''' makes one cell per working word, GenerateActivityData fills in their text, formatting
    ''' measures that text and layout pages the cells. Any other order would measure empty labels or
    ''' place cells of zero height.
    ''' </summary>
    Public Overrides Sub Regenerate()

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Me.Pages.Clear()
            Me.AddNewPage()
            Me.UpdateWordlistSelectionChanges()
            Me.LoadWorkingWordlist()
            If Me.WorkingWordlist.Count > 0 Then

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
    ''' Re-measures and re-pages the existing text without drawing new choices, so distractors and
    ''' answer letters stay the same; level is not read.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Int32)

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
#End Region

#Region "Algorithm Support Methods"
    ''' <summary>
    ''' These two overrides hand the grid values to the inherited word-selection code.
    ''' </summary>
    Public Overrides Function AcquireMaximumWords() As Integer
        Return (Me.MaximumWords)
    End Function

    Public Overrides Function IsRandomized() As Boolean
        Return (Me.Randomized)
    End Function

    ''' <summary>
    ''' Only the name and style are taken from newFont, and each font keeps its own size; a 12-point
    ''' text font and a 10-point choices font stay 12 and 10. A replaced font is disposed unless the
    ''' setter kept it in place. Refresh(1) then redoes formatting and layout.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As System.Drawing.Font)
        MyBase.ApplyFontChange(newFont)
        Dim oldTextFont As Font = Me.TextFont
        Me.TextFont = New Font(newFont.Name, Me.TextFont.Size, newFont.Style)
        If Not oldTextFont Is Nothing AndAlso Not oldTextFont Is Me.TextFont Then oldTextFont.Dispose()
        Dim oldChoicesFont As Font = Me.Choices.TextFont
        Me.Choices.TextFont = New Font(newFont.Name, Me.Choices.TextFont.Size, newFont.Style)
        If Not oldChoicesFont Is Nothing AndAlso Not oldChoicesFont Is Me.Choices.TextFont Then oldChoicesFont.Dispose()
        Me.Refresh(1)
    End Sub
#End Region

#Region "Table Building"
    ''' <summary>
    ''' Makes one cell per working word, each with four named labels and one line; ActivityLayout
    ''' positions that line as the underline under the answer letter. Existing cells are discarded,
    ''' so their text is gone until GenerateActivityData or LoadActivityData fills the new ones.
    ''' </summary>
    Private Sub BuildActivityDataTable()

        Dim i As Integer
        Dim cell As Cell
        Dim cellLabel As XLabel
        Dim cellLine As XLine

        ' build data table
        Me.ActivityDataTable.Cells.Clear()

        For i = 0 To Me.WorkingWordlist.Count - 1
            cell = New Cell
            ' Labels are looked up by these names in formatting, layout and generation. Keep
            ' "number" added first.
            cellLabel = New XLabel("number")
            cell.Labels.Add(cellLabel)
            cellLabel = New XLabel("clue")
            cell.Labels.Add(cellLabel)
            cellLabel = New XLabel("choices")
            cell.Labels.Add(cellLabel)
            cellLabel = New XLabel("answer")
            cell.Labels.Add(cellLabel)
            cellLine = New XLine
            cell.Lines.Add(cellLine)
            Me.ActivityDataTable.Cells.Add(cell)
        Next
    End Sub

    ''' <summary>
    ''' Sets the fonts, colors and sizes of every label and each cell's height, then totals the
    ''' heights into the data table height. The label text must already be present, because clue and
    ''' choices heights are measured from it.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()

        Dim width, height As Single
        Dim cell As Cell
        Dim yAdjust As Single
        Dim label As XLabel
        Dim line As XLine
        Dim answerWidth As Integer
        Dim cellNumberLeftPadding As Integer

        ' The number column is as wide as the widest number: "100." once there are more than 99
        ' cells, otherwise "99.". ActivityLayout repeats the same test so both use the same
        ' padding.
        If Me.ActivityDataTable.Cells.Count > 99 Then
            cellNumberLeftPadding = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Else
            cellNumberLeftPadding = StringUtilities.GetStringWidth("99.", Me.TextFont)
        End If

        Me.ActivityDataTable.Width = Me.Pages.Item(0).WorkArea.Width
        Me.ActivityDataTable.Left = Me.Pages.Item(0).WorkArea.Left

        ' One measured line of text sets the height of the number and answer labels.
        Dim textHeight As Single = StringUtilities.GetSingleLineStringHeight("SomeText", Me.TextFont)
        yAdjust = Me.VerticalSpacing
        width = Me.Pages.Item(0).WorkArea.Width
        ' Fixed width of the answer column; the answer label itself gets 5 units more.
        answerWidth = 20

        For Each cell In Me.ActivityDataTable.Cells

            ' set cell properties
            cell.Width = width

            'format number
            label = cell.Labels.Item("number")
            label.DrawInRectangle = False
            label.FontColor = Me.TextColor
            label.Font = Me.TextFont
            label.Width = StringUtilities.GetStringWidth(label.Text, label.Font)
            label.Height = textHeight

            ' format answer
            label = cell.Labels.Item("answer")
            ' The answer letter is re-cased with the current lettering case on every formatting
            ' pass.
            label.Text = StringUtilities.ApplyTextCase(label.Text, Me.Choices.LetteringCase)
            label.DrawInRectangle = False
            ' Marks the label as key text, colored with KeyColor rather than FontColor.
            label.Answer = True
            label.Font = Me.Choices.TextFont
            label.AnswerFontColor = Me.KeyColor
            label.Width = answerWidth + 5
            label.Height = textHeight

            ' format clue
            label = cell.Labels.Item("clue")
            label.DrawInRectangle = True
            label.FontColor = Me.TextColor
            label.Font = Me.TextFont
            ' Clue and choices take the width left after the number padding, the answer column
            ' and 10 units of gaps. For example, 500 - 15 - 20 - 10 = 455. The padding is the
            ' same width used for placement in ActivityLayout.
            label.Width = CInt(cell.Width - cellNumberLeftPadding - answerWidth - 10)
            ' The height comes from measuring the wrapped clue at this width, plus 4 units of
            ' margin.
            label.Height = CInt(StringUtilities.GetLabelHeight(label) + 4)

            ' format choices
            label = cell.Labels.Item("choices")
            label.DrawInRectangle = True
            label.FontColor = Me.Choices.TextColor
            label.Font = Me.Choices.TextFont
            label.Width = CInt(cell.Width - cellNumberLeftPadding - answerWidth - 10)
            label.Height = CInt(StringUtilities.GetLabelHeight(label) + 4)

            ' set line properties
            line = cell.Lines.Item(0)
            line.LineWidth = Me.AnswerLines.LineWidth
            line.Color = Me.AnswerLines.LineColor

            ' At this point label refers to the choices label. The cell stacks choices under the
            ' clue and adds the spacing; for example, clue 18 + choices 18 + spacing 15 gives a
            ' cell 51 high.
            cell.Height = label.Height + cell.Labels.Item("clue").Height + yAdjust
            height = height + cell.Height
        Next

        Me.ActivityDataTable.Height = height
    End Sub

    ''' <summary>
    ''' Each page gets a table with one column sized to the page work area. Cells are placed in
    ''' order, and a new page starts when the next cell does not fit in the height left. Vertical
    ''' positions are set during this fill; horizontal positions are set afterwards from the
    ''' column's left edge.
    ''' </summary>
    Private Sub ActivityLayout()

        Dim height As Single
        Dim cell As Cell
        Dim column As Column

        Dim activityLayoutTable As Table

        Me.m_ActivityPageTables.Clear()

        ' create table for each page
        activityLayoutTable = New Table
        ' The first table uses the existing first page's work area; later tables use the rectangle
        ' that AddNewPage returns.
        activityLayoutTable.Height = Me.Pages.Item(0).WorkArea.Height
        activityLayoutTable.Width = Me.Pages.Item(0).WorkArea.Width
        activityLayoutTable.Left = Me.Pages.Item(0).WorkArea.Left
        activityLayoutTable.Top = Me.Pages.Item(0).WorkArea.Top

        'create a single column for table
        column = New Column
        column.Left = activityLayoutTable.Left
        column.Width = activityLayoutTable.Width
        activityLayoutTable.Columns.Add(column)
        Me.m_ActivityPageTables.Add(activityLayoutTable)

        ' loop through table cells and transfer source tables to layout tables
        Dim datasource As Table = Me.ActivityDataTable
        Dim datasourceCount As Integer = datasource.Cells.Count
        Dim remainingHeight As Single = activityLayoutTable.Height
        Dim startY As Single = activityLayoutTable.Top
        Dim newpage As Table

        ' Example: a 700-high work area with 51-high cells fits 13 cells (663), leaving 37, so the
        ' 14th cell starts a new page. The check runs once per cell, so a cell taller than a whole
        ' page is still placed at the top of a new page.
        For Each cell In datasource.Cells

            ' check available height in current table
            If remainingHeight < cell.Height Then

                ' remaining height not sufficient to print data row, create a new page
                newpage = Me.AddNewPage()

                're-create a new layout table
                activityLayoutTable = New Table
                activityLayoutTable.Width = newpage.Width
                activityLayoutTable.Left = newpage.Left
                activityLayoutTable.Top = newpage.Top
                activityLayoutTable.Height = newpage.Height

                'create a new column for table
                column = New Column
                column.Left = activityLayoutTable.Left
                column.Width = activityLayoutTable.Width
                activityLayoutTable.Columns.Add(column)

                ' initialize vertical layout and add new layout table to layout list
                startY = activityLayoutTable.Top
                remainingHeight = activityLayoutTable.Height
                Me.m_ActivityPageTables.Add(activityLayoutTable)
            End If

            ' Number, clue and answer share the top edge; choices sit directly under the clue.
            cell.Top = startY
            cell.Labels.Item("answer").Top = startY
            cell.Labels.Item("clue").Top = startY
            cell.Labels.Item("number").Top = startY
            cell.Labels.Item("choices").Top = startY + cell.Labels.Item("clue").Height
            ' Puts the underline at the bottom edge of the answer label.
            cell.Lines(0).Y1 = cell.Top + cell.Labels.Item("answer").Height
            cell.Lines(0).Y2 = cell.Top + cell.Labels.Item("answer").Height
            activityLayoutTable.Columns.Item(0).Cells.Add(cell)
            ' increment height counter and decrement remaining height
            startY = cell.Top + cell.Height
            column = activityLayoutTable.Columns.Item(0)
            column.Height = column.Height + cell.Height
            remainingHeight -= cell.Height
        Next

        ' set height of each layout table to the height of the highest column
        For Each activityLayoutTable In Me.m_ActivityPageTables

            height = 0

            For Each column In activityLayoutTable.Columns
                If column.Height > height Then
                    height = column.Height
                End If
            Next

            activityLayoutTable.Height = height
        Next

        ' get width of number string based on number of rows in data
        Dim cellNumberLeftPadding As Integer
        ' Same test as in ApplyActivityTableFormatting, so the clue starts exactly where its
        ' reserved width begins.
        If datasourceCount > 99 Then
            cellNumberLeftPadding = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Else
            cellNumberLeftPadding = StringUtilities.GetStringWidth("99.", Me.TextFont)
        End If

        ' set left coordinate of column and cell objects
        For Each activityLayoutTable In Me.m_ActivityPageTables
            For Each column In activityLayoutTable.Columns
                For Each cell In column.Cells
                    cell.Left = column.Left
                    cell.Left = column.Left
                    ' From left to right: answer letter, 2 units, number, then the number padding
                    ' plus 2, then clue and choices. The offsets total 25 + 2 + padding + 2, and
                    ' the clue width is the cell width minus padding minus 30, so the clue ends
                    ' one unit inside the cell.
                    cell.Labels.Item("answer").Left = cell.Left
                    cell.Labels.Item("number").Left = cell.Left + cell.Labels.Item("answer").Width + 2
                    cell.Labels.Item("clue").Left = cell.Labels.Item("number").Left + cellNumberLeftPadding + 2
                    cell.Lines(0).X1 = cell.Labels.Item("answer").Left
                    cell.Lines(0).X2 = cell.Labels.Item("answer").Left + cell.Labels.Item("answer").Width
                    cell.Labels.Item("choices").Left = cell.Labels.Item("clue").Left
                Next
            Next
        Next
    End Sub
#End Region

#Region "Algorithm Methods"

    ''' <summary>
    ''' Fills each data cell with its number, clue, shuffled choices row and answer letter. The
    ''' working wordlist is copied into ActiveWordlist and re-cased. Distractors for each word are
    ''' drawn at random from that same list, and the answer and distractors are then assigned to
    ''' letters in random order. BuildActivityDataTable must run first so that there is a cell for
    ''' every word.
    ''' </summary>
    Public Sub GenerateActivityData()

        Dim randomGenerator As New RandomGenerator

        ' New WordItem objects are created below, so the case changes do not alter the working
        ' wordlist.
        ActiveWordlist.Clear()

        Dim i As Integer
        Dim activeWord As WordItem

        ' copy the working wordlist
        For i = 0 To WorkingWordlist.Count - 1
            activeWord = New WordItem
            activeWord.Word = Me.WorkingWordlist.Item(i).Word
            activeWord.Clue = Me.WorkingWordlist.Item(i).Clue
            Me.ActiveWordlist.Add(activeWord)
        Next

        For i = 0 To Me.ActiveWordlist.Count - 1

            ' Only uppercase and lowercase change the words; any other setting keeps the list's
            ' own case. Answers and distractors both come from this list, so every choice shares
            ' the same case.
            Select Case Choices.TextCase
                Case TextCaseExtendedEnumeration.Uppercase
                    Me.ActiveWordlist(i).Word = Me.ActiveWordlist(i).Word.ToUpper(CultureInfo.CurrentCulture)

                Case TextCaseExtendedEnumeration.Lowercase
                    Me.ActiveWordlist(i).Word = Me.ActiveWordlist(i).Word.ToLower(CultureInfo.CurrentCulture)

            End Select

        Next


        Dim answers() As String
        Dim arraySize As Integer = Me.ActiveWordlist.Count

        Dim choice2() As String
        Dim choice3() As String
        Dim choice4() As String
        Dim choice5() As String
        Dim choice6() As String
        Dim answerLetter() As String
        Dim comboChoice() As String
        Dim subString As String


        ' ReDim sets the upper bound to arraySize, so each array has one slot more than there are
        ' words; only 0 to Count-1 are used.
        ReDim answers(arraySize)
        ReDim choice2(arraySize)
        ReDim choice3(arraySize)
        ReDim choice4(arraySize)
        ReDim choice5(arraySize)
        ReDim choice6(arraySize)

        For i = 0 To Me.ActiveWordlist.Count - 1
            answers(i) = Me.ActiveWordlist.Item(i).Word
        Next

        Dim numberArray(Me.ActiveWordlist.Count - 1) As Integer
        Dim counter As Integer

        ' Each distractor is redrawn until it differs from the answer and from every earlier
        ' distractor, for up to 100 tries. After the 100th try the last draw is kept whatever it
        ' is, so a list with too few distinct words still ends the loop. Only numberArray(0) of
        ' each refill is used as the word index.
        For i = 0 To Me.ActiveWordlist.Count - 1
            counter = 0
            Do
                randomGenerator.RandomNumbers(numberArray)
                choice2(i) = Me.ActiveWordlist.Item(numberArray(0)).Word
                counter += 1
            Loop While counter <> 100 AndAlso choice2(i) = answers(i)

            ' The third to sixth distractors are drawn only when NumberOfChoices calls for them;
            ' choice arrays for unused slots stay Nothing.
            If Choices.NumberOfChoices > 2 Then

                counter = 0
                Do
                    randomGenerator.RandomNumbers(numberArray)
                    choice3(i) = Me.ActiveWordlist.Item(numberArray(0)).Word
                    counter += 1
                Loop While counter <> 100 AndAlso Not (choice3(i) <> answers(i) And choice3(i) <> choice2(i))
            End If

            If Choices.NumberOfChoices > 3 Then

                counter = 0
                Do
                    randomGenerator.RandomNumbers(numberArray)
                    choice4(i) = Me.ActiveWordlist.Item(numberArray(0)).Word
                    counter += 1
                Loop While counter <> 100 AndAlso Not (choice4(i) <> answers(i) And choice4(i) <> choice2(i) And choice4(i) <> choice3(i))
            End If

            If Choices.NumberOfChoices > 4 Then

                counter = 0
                Do
                    randomGenerator.RandomNumbers(numberArray)
                    choice5(i) = Me.ActiveWordlist.Item(numberArray(0)).Word
                    counter += 1
                Loop While counter <> 100 AndAlso Not (choice5(i) <> answers(i) And choice5(i) <> choice2(i) And choice5(i) <> choice3(i) And choice5(i) <> choice4(i))
            End If

            If Choices.NumberOfChoices > 5 Then

                counter = 0
                Do
                    randomGenerator.RandomNumbers(numberArray)
                    choice6(i) = Me.ActiveWordlist.Item(numberArray(0)).Word
                    counter += 1
                Loop While counter <> 100 AndAlso Not (choice6(i) <> answers(i) And choice6(i) <> choice2(i) And choice6(i) <> choice3(i) And choice6(i) <> choice4(i) And choice6(i) <> choice5(i))
            End If
        Next


        ' comboChoice slots at or beyond NumberOfChoices are never assigned and stay Nothing,
        ' which concatenates as an empty string, so each row holds only the requested choices.
        ReDim comboChoice(6)
        ReDim answerLetter(arraySize)
        ' Letters are taken by position from this six-letter string: the slot fixes the letter,
        ' and the value in numberArray decides which word gets it.
        subString = StringUtilities.GetSubsetOfAlphabet(6, Choices.LetteringCase)
        Dim t(arraySize) As String
        ' Resized to one entry per choice; each refill gives every slot a value where 0 means the
        ' answer and 1 to 5 mean a distractor.
        ReDim numberArray(Choices.NumberOfChoices - 1)
        Dim leftpad As String = String.Empty

        For i = 0 To Me.ActiveWordlist.Count - 1
            randomGenerator.RandomNumbers(numberArray)

            For counter = 0 To Choices.NumberOfChoices - 1
                ' The first choice has no leading spaces; the others are separated by three spaces
                ' on the same line.
                If counter = 0 Then
                    leftpad = ""
                Else
                    leftpad = "   "
                End If

                Select Case numberArray(counter)
                    Case 0
                        ' The slot holding 0 carries the correct word, and its letter becomes the
                        ' key. With four choices and values 2, 0, 3, 1, the row reads a. choice3,
                        ' b. answer, c. choice4, d. choice2, and the key is b. answerLetter(i) is
                        ' assigned only in this case.
                        comboChoice(counter) = leftpad & subString.Substring(counter, 1) & ". " & answers(i)
                        answerLetter(i) = subString.Substring(counter, 1)

                    Case 1
                        comboChoice(counter) = leftpad & subString.Substring(counter, 1) & ". " & choice2(i)

                    Case 2
                        comboChoice(counter) = leftpad & subString.Substring(counter, 1) & ". " & choice3(i)

                    Case 3
                        comboChoice(counter) = leftpad & subString.Substring(counter, 1) & ". " & choice4(i)

                    Case 4
                        comboChoice(counter) = leftpad & subString.Substring(counter, 1) & ". " & choice5(i)

                    Case 5
                        comboChoice(counter) = leftpad & subString.Substring(counter, 1) & ". " & choice6(i)

                End Select
            Next

            t(i) = comboChoice(0) & comboChoice(1) & comboChoice(2) & comboChoice(3) & comboChoice(4) & comboChoice(5)
        Next

        Dim index As Integer
        Dim cell As Cell

        ' Cells and active words are paired by position, and the loop stops once every active word
        ' has been written.
        For Each cell In Me.ActivityDataTable.Cells

            cell.Labels.Item("number").Text = (index + 1) & "."
            cell.Labels.Item("answer").Text = answerLetter(index)
            cell.Labels.Item("choices").Text = t(index)
            cell.Labels.Item("choices").OriginalTextCase = t(index)
            cell.Labels.Item("clue").Text = Me.ActiveWordlist.Item(index).Clue
            index += 1
            If index = Me.ActiveWordlist.Count Then Exit For

        Next

    End Sub


#End Region

#Region "Load and Save"
    ''' <summary>
    ''' Reads the older settings layout. Setting entries are gathered as Name, Type, Value triples
    ''' from up to three element levels under ActivitySettings, then applied by name. Unknown names
    ''' are ignored, and a repeated name is applied again, so the last one wins. Unless only
    ''' settings are requested, the word list, its file path and the active list are then read.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)

        Dim item As DataItem = Nothing
        Dim activityData As New DataCollection
        Dim word As WordItem

        Me.LoadLegacyCommonActivitySettings(navigator)

        ' Finds elements by local name in the documents' namespace; only the first match is used.
        Dim ns As XPathNodeIterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        ns.MoveNext()

        Dim ni1 As XPathNodeIterator = ns.Current.SelectChildren(XPathNodeType.Element)
        Dim ni2 As XPathNodeIterator
        Dim ni3 As XPathNodeIterator
        Dim ni4 As XPathNodeIterator
        Do While ni1.MoveNext
            ni2 = ni1.Current.SelectChildren(XPathNodeType.Element)

            Do While ni2.MoveNext
                Select Case ni2.Current.Name
                    Case "Name"
                        ' A Name element starts a new item and a Value element completes and
                        ' stores it, so each triple must appear in Name, Type, Value order.
                        item = New DataItem
                        item.ItemA = ni2.Current.Value
                    Case "Type"
                        item.ItemB = ni2.Current.Value
                    Case "Value"
                        item.ItemC = ni2.Current.Value
                        activityData.Add(item)
                End Select
                ni3 = ni2.Current.SelectChildren(XPathNodeType.Element)
                Do While ni3.MoveNext
                    Select Case ni3.Current.Name
                        Case "Name"
                            item = New DataItem
                            item.ItemA = ni3.Current.Value
                        Case "Type"
                            item.ItemB = ni3.Current.Value
                        Case "Value"
                            item.ItemC = ni3.Current.Value
                            activityData.Add(item)
                    End Select
                    ni4 = ni3.Current.SelectChildren(XPathNodeType.Element)
                    Do While ni4.MoveNext
                        Select Case ni4.Current.Name
                            Case "Name"
                                item = New DataItem
                                item.ItemA = ni4.Current.Value
                            Case "Type"
                                item.ItemB = ni4.Current.Value
                            Case "Value"
                                item.ItemC = ni4.Current.Value
                                activityData.Add(item)
                        End Select
                    Loop
                Loop
            Loop
        Loop

        ' process all items loaded from settings file
        For Each item In activityData

            Select Case item.ItemA

                Case "ActivityTextColor"
                    ' Each recognized name maps to one property or sub-setting; numeric values go
                    ' through CInt, which throws on text that is not a number.
                    Me.TextColor = Utilities.GetColorFromString(item.ItemC)

                Case "ActivityFont"
                    Me.TextFont = FontUtilities.GetFontFromString(item.ItemC)

                Case "ActivityMaximumWords"
                    Me.MaximumWords = CInt(item.ItemC)

                Case "AnswerColor"
                    Me.KeyColor = Utilities.GetColorFromString(item.ItemC)

                Case "Randomized"
                    Me.Randomized = Utilities.GetBooleanFromYesNo(item.ItemC)

                Case "LineSpacing"
                    Me.VerticalSpacing = CInt(item.ItemC)

                Case "ChoicesTextColor"
                    Me.Choices.TextColor = Utilities.GetColorFromString(item.ItemC)

                Case "ChoicesFont"
                    Me.Choices.TextFont = FontUtilities.GetFontFromString(item.ItemC)

                Case "ChoicesTextCase"
                    Me.Choices.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(item.ItemC)

                Case "ChoicesLetteringCase"
                    Me.Choices.LetteringCase = Enumerations.TextCaseStringToEnumeration(item.ItemC)

                Case "AnswerLineColor"
                    Me.AnswerLines.LineColor = Utilities.GetColorFromString(item.ItemC)

                Case "AnswerLineWidth"
                    Me.AnswerLines.LineWidth = CInt(item.ItemC)

            End Select
        Next

        ' When only settings are wanted, loading stops here and the word lists are left untouched.
        If loadSettingsOnly Then Exit Sub

        ns = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", True)
        ns.MoveNext()

        ni1 = ns.Current.SelectChildren(XPathNodeType.Element)
        Do While ni1.MoveNext
            'create WordItem object to store word data (replaces WordListItem object and WordItemCollection object)
            word = New WordItem
            ni2 = ni1.Current.SelectChildren(XPathNodeType.Element)
            Do While ni2.MoveNext
                Select Case ni2.Current.Name
                    Case "Word"
                        word.Word = ni2.Current.Value
                    Case "Clue"
                        word.Clue = ni2.Current.Value
                    Case "Selected"
                        ' Boolean.Parse accepts "True" or "False" in any letter case and throws on
                        ' anything else.
                        word.Selected = Boolean.Parse(ni2.Current.Value)
                    Case "Active"
                        word.Active = Boolean.Parse(ni2.Current.Value)
                    Case "Placed"
                        word.Placed = Boolean.Parse(ni2.Current.Value)
                    Case "WordNumber"
                        word.WordNumber = CInt(ni2.Current.Value)
                End Select
            Loop
            ' Stored in LegacyWordlist, separate from the working list.
            Me.LegacyWordlist.Add(word)
        Loop

        ns = navigator.SelectDescendants("WordListFilePath", "Schoolhouse Technologies", True)
        ns.MoveNext()

        ni1 = ns.Current.SelectChildren(XPathNodeType.Element)
        Do While ni1.MoveNext
            Select Case ni1.Current.Name
                Case "FilePath"
                    Me.WordlistFilePath = ni1.Current.Value
            End Select
        Loop

        ns = navigator.SelectDescendants("ActiveWordList", "Schoolhouse Technologies", True)
        ns.MoveNext()

        ni1 = ns.Current.SelectChildren(XPathNodeType.Element)
        Do While ni1.MoveNext

            'create WordItem object to store word data (replaces WordListItem object and WordItemCollection object)
            word = New WordItem
            ni2 = ni1.Current.SelectChildren(XPathNodeType.Element)
            Do While ni2.MoveNext
                Select Case ni2.Current.Name
                    Case "Word"
                        word.Word = ni2.Current.Value
                    Case "Clue"
                        word.Clue = ni2.Current.Value
                End Select
            Loop

            ' Active words read from the legacy layout carry only word and clue.
            Me.ActiveWordlist.Add(word)
        Loop

    End Sub

    ''' <summary>
    ''' Mirrors WriteProperties, using the same element names in the same order. The settings-only
    ''' flag stops after Choices and AnswerLines, before the filters, word lists and data table. The
    ''' function always returns True.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")

        Me.Choices.ReadProperties(navigator)
        Me.AnswerLines.ReadProperties(navigator)

        If loadSettingsOnly Then Return True

        Me.Display.FilterLevels.ReadProperties(navigator)
        Me.Display.FilterClassifications.ReadProperties(navigator)

        Me.ActivityWordlist.ReadProperties(navigator, "Wordlist")
        Me.WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        Me.ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")

        ' The saved cells bring back the generated text, so reopening a file shows the same
        ' choices and answer letters without regenerating.
        Me.ActivityDataTable.ReadProperties(navigator, "ActivityData")

        Return True
    End Function

    ''' <summary>
    ''' A missing writer is returned as is and nothing is written. Each call returns the writer
    ''' passed to the next, and the order must match ReadDocumentProperties.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter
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
#End Region

#Region "Drawing and Printing"

    Public Overrides Sub Draw(ByVal pageNumber As Int32, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Int32, ByVal topOffset As Int32, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)

        ' Page numbers past the last layout table draw nothing. Otherwise the page's table draws
        ' itself with the given offsets and zoom, and drawKey is passed through.
        If pageNumber > (Me.m_ActivityPageTables.Count - 1) Then Exit Sub

        Dim ltable As Table = Me.m_ActivityPageTables.Item(pageNumber)

        ltable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

    End Sub

    Public Overrides Sub DrawPdf(ByVal pageNumber As Int32, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)

        ' PDF counterpart of Draw, using the same page lookup and bounds check.
        If pageNumber > (Me.m_ActivityPageTables.Count - 1) Then

            Exit Sub
        End If

        Dim ltable As Table = Me.m_ActivityPageTables.Item(pageNumber)

        ltable.DrawPdf(graphics, drawKey)

    End Sub
#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' Set after the first call, so later Dispose calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The text font, page tables, choices, answer lines and the base are disposed only on an
        ' explicit dispose; the flag is set in either case.
        If Not Me.disposedValue Then
            If disposing Then
                ' free other state (managed objects).
                If Not Me._textFont Is Nothing Then
                    Me._textFont.Dispose()
                End If

                If Not Me.m_ActivityPageTables Is Nothing Then
                    Me.m_ActivityPageTables.Dispose()
                End If

                If Not Me._choices Is Nothing Then
                    Me._choices.Dispose()
                End If

                If Not Me._answerLines Is Nothing Then
                    Me._answerLines.Dispose()
                End If

                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region

#Region "Tests"
    Public Overrides Sub RunTests()

        ' Runs TestProperties over this instance.
        TestProperties(Me)

    End Sub

#End Region

End Class
