' Builds a worksheet activity: each word from the working word list becomes a secret trail grid,
' laid out in one to three columns across as many pages as needed, with optional clues and a word
' bank below. Editing goes through the property grid, and edits lead to either Regenerate, which
' rebuilds the word data and the trails, or Refresh, which only redoes layout and drawing. Data
' flows from WorkingWordlist through GenerateActivityData into ActiveWordlist and
' m_MySecretTrails, then ActivityLayout places the trails into per-page tables. Draw and DrawPdf
' render those tables page by page. ReadDocumentProperties and WriteProperties save and restore
' the settings and, unless only settings are wanted, the generated data as well.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.Enumerations
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports System.Xml.XPath
Imports ZallaLor.VocabularyWF4.Events
Imports System.Xml

Public Class SecretTrailsActivity : Inherits WordlistActivity

    ' Declare variables

    Private m_ActivityPageTables As New TableCollection
    Private m_MyClues As New Clues
    Private m_MyWordBank As New WordBank1
    ''' <summary>
    ''' One SecretTrail per word in ActiveWordlist, in the same order. Regenerate rebuilds it, and
    ''' ReadDocumentProperties restores it from a saved file.
    ''' </summary>
    Private m_MySecretTrails As New SecretTrailsCollection

    ''' <summary>
    ''' Shared by every instance and incremented once per construction, so each new activity gets a
    ''' title with a running number, such as "Secret Trails 3".
    ''' </summary>
    Private Shared m_ActivityCount As Integer

    Private _maximumWords As Integer = 10
    Private _randomized As Boolean = True
    Private _textFont As Font
    Private _textColor As Color = Color.Black
    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    ''' <summary>
    ''' Side of a trail square in the unit the validator checks (8 to 28). Layout draws squares at
    ''' twice this value, and the setter derives the font size from it.
    ''' </summary>
    Private _squareSize As Integer = 14
    Private _keyColor As Color = Color.Red
    Private _concatenate As ConcatenationEnumeration = ConcatenationEnumeration.Concatenation
    Private _columns As Columns3Enumeration = Columns3Enumeration.Columns2
    Private _verticalSpacing As Integer = 25
    Private disposedValue As Boolean


    ' Declare properties
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 2, 100)> Public Property MaximumWords() As Integer
        Get
            ' The grid validator limits this to 2 to 100. Only AcquireMaximumWords reads it, so
            ' the base class can cap how many words are taken.
            Return _maximumWords
        End Get
        Set(ByVal Value As Integer)
            _maximumWords = Value
        End Set
    End Property

    <Browsable(True), PropertyValueDisplayedAs("Yes", "No")> Public Property Randomized() As Boolean
        Get
            Return _randomized
        End Get
        Set(ByVal Value As Boolean)
            _randomized = Value
        End Set
    End Property

    <PropertyFeel("Name", "editlist"), PropertyFeel("Size", "editupdown"), PropertyFeel("Size", "editupdown"), _
    PropertyFeel("Bold", "list"), _
    PropertyFeel("Italic", "list"), _
    PropertyFeel("Underline", "list"), _
    PropertyLook("Name", GetType(PropertyFontNameLook)), _
    PropertyValueDisplayedAs("Bold", "Yes", "No"), _
    PropertyValueDisplayedAs("Italic", "Yes", "No"), _
    PropertyValueDisplayedAs("Underline", "Yes", "No"), _
    Browsable(True)> Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As Font)
            ' A null font or one of 145 points or more is ignored without an error, so the largest
            ' accepted size is 144, matching the grid comment. The constructor and SquareSize also
            ' assign through this setter.
            If Value IsNot Nothing AndAlso Value.Size < 145 Then
                _textFont = Value
            End If
        End Set
    End Property

    <Browsable(True), Editor(GetType(EditorColor), GetType(UITypeEditor)), ForceEditor()> Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal Value As Color)
            _textColor = Value
        End Set
    End Property

    <Browsable(True), PropertyValueDisplayedAs("Lowercase", "Uppercase", "Original Case")> Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal Value As TextCaseExtendedEnumeration)
            _textCase = Value
        End Set
    End Property

    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 8, 28)> Public Property SquareSize() As Integer
        Get
            Return _squareSize
        End Get
        Set(ByVal Value As Integer)
            ' Changing the square size also resizes the text font to two points under it, so
            ' letters fit the squares. For example, 14 gives a 12-point font. This needs TextFont
            ' to already be non-null, which the constructor ensures.
            _squareSize = Value
            TextFont = New Font(TextFont.Name, SquareSize - 2, TextFont.Style)
        End Set
    End Property

    <Browsable(True), Editor(GetType(EditorColor), GetType(UITypeEditor)), ForceEditor()> Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal Value As Color)
            _keyColor = Value
        End Set
    End Property

    <Browsable(True), PropertyValueDisplayedAs("Concatenation", "No Concatenation", "No Concatenation with Fill Letters")> Public Property Concatenate() As ConcatenationEnumeration
        Get
            Return _concatenate
        End Get
        Set(ByVal Value As ConcatenationEnumeration)
            _concatenate = Value
        End Set
    End Property

    <Browsable(True), PropertyValueDisplayedAs("1 Column", "2 Columns", "3 Columns")> Public Property Columns() As Columns3Enumeration
        Get
            Return _columns
        End Get
        Set(ByVal Value As Columns3Enumeration)
            _columns = Value
        End Set
    End Property

    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100)> Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal Value As Integer)
            _verticalSpacing = Value
        End Set
    End Property

    ''' <summary>
    ''' Gridlines, BadWordOptions, Clues and WordBank are auto-properties. Dispose releases their
    ''' backing fields _gridlines, _badWordOptions, _clues and _wordBank.
    ''' </summary>
    Public Property Gridlines() As New GridlinePropertiesA

    Public Property BadWordOptions() As New BadWordCheckProperties

    Public Property Clues() As New CluesPropertiesA

    Public Property WordBank() As New WordBankPropertiesA

    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)

        ' Fail early, because every step below dereferences the grid.
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        ' Declare variables

        Dim rootActivity As PropertyEnumerator = Nothing
        Dim myproperty As PropertyEnumerator = Nothing

        ' The grid returned by GetInitialProperties is the one the activity category is appended
        ' to, so base entries come first.
        propGrid = GetInitialProperties(propGrid)

        rootActivity = propGrid.AppendRootCategory(1, "Activity")

        myproperty = propGrid.AppendProperty(rootActivity, 4, "Maximum Words", Me, "MaximumWords", "")
        myproperty.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        ' Entries that change the word data (count, order, case, square size, concatenation) are
        ' tagged Generate. Purely visual entries (font, colors, columns, spacing, padding) are
        ' tagged Refresh1.
        myproperty.Property.Tag = PropertyTagEnumeration.Generate
        myproperty.Property.Comment = "Sets the maximum number of words to use in the activity. Range 2 to 100."

        myproperty = propGrid.AppendProperty(rootActivity, 2, "Randomized", Me, "Randomized", "")
        myproperty.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        myproperty.Property.Value.Look = New PropertyCheckboxLook
        myproperty.Property.Tag = PropertyTagEnumeration.Generate
        myproperty.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."

        myproperty = propGrid.AppendProperty(rootActivity, 1, "Font", Me, "TextFont", "", _
            New PropertyHideAttribute("GdiCharSet"), _
            New PropertyHideAttribute("GdiVerticalFont"), _
            New PropertyHideAttribute("Strikeout"), _
            New PropertyHideAttribute("Unit"))
        myproperty.Property.Tag = PropertyTagEnumeration.Refresh1
        myproperty.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        myproperty = propGrid.AppendProperty(rootActivity, 1, "Color", Me, "TextColor", "")
        myproperty.Property.Tag = PropertyTagEnumeration.Refresh1
        myproperty.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        myproperty = propGrid.AppendProperty(rootActivity, 1, "Case", Me, "TextCase", "")
        myproperty.Property.Feel = propGrid.GetRegisteredFeel("list")
        myproperty.Property.Comment = "Specifies the case the activity text is displayed in."
        myproperty.Property.Tag = PropertyTagEnumeration.Generate

        myproperty = propGrid.AppendProperty(rootActivity, 1, "Key Color", Me, "KeyColor", "")
        myproperty.Property.Tag = PropertyTagEnumeration.Refresh1
        myproperty.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        myproperty = propGrid.AppendProperty(rootActivity, 4, "Square Size", Me, "SquareSize", "")
        myproperty.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        myproperty.Property.Tag = PropertyTagEnumeration.Generate
        myproperty.Property.Comment = "Specifies the size of the secret trail squares. Range 8 to 28."

        myproperty = propGrid.AppendProperty(rootActivity, 3, "Concatenation", Me, "Concatenate", "")
        myproperty.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        myproperty.Property.Value.Look = New PropertyRadioButtonLook
        ' One grid row per option, so every radio button is visible. Concatenation has three
        ' displayed values, so it is three rows tall.
        myproperty.Property.HeightMultiplier = myproperty.Property.Value.GetDisplayedValues.Length
        myproperty.Property.Comment = "Determines whether compound, hyphenated, and punctuated words or phrases are concatenated."
        myproperty.Property.Tag = PropertyTagEnumeration.Generate

        myproperty = propGrid.AppendProperty(rootActivity, 3, "Columns", Me, "Columns", "")
        myproperty.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        myproperty.Property.Value.Look = New PropertyRadioButtonLook
        myproperty.Property.HeightMultiplier = myproperty.Property.Value.GetDisplayedValues.Length
        myproperty.Property.Comment = "Specifies the number of columns."
        myproperty.Property.Tag = PropertyTagEnumeration.Refresh1

        myproperty = propGrid.AppendProperty(rootActivity, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        myproperty.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        myproperty.Property.Tag = PropertyTagEnumeration.Refresh1
        myproperty.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

        myproperty = propGrid.AppendProperty(rootActivity, 5, "Bottom Padding", Me, "BottomPadding", "")
        myproperty.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        myproperty.Property.Tag = PropertyTagEnumeration.Refresh1
        myproperty.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."

        ' The sub-property groups append their own categories after the activity category, in this
        ' order.
        BadWordOptions.GetProperties(propGrid)
        Clues.GetProperties(propGrid)
        WordBank.GetProperties(propGrid)
        Gridlines.GetProperties(propGrid)

    End Sub

    ' Constructor

    Public Sub New()

        ' Assigned through the property so the size check applies. This must happen before
        ' SquareSize is ever set, because that setter reads TextFont.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)

        m_ActivityCount += 1

        ActivityName = "Secret Trails"
        TitleText = "Secret Trails"

        InstructionsText = "For each question a grid of letters is presented. Locate the word within the grid and draw a line from square to square to link the letters of the word. The letters that make up the word may lie up, down or horizontally to each other, but they will not run diagonally."

        ' The handler stays attached for this instance's lifetime. Any edit-button press in that
        ' grid opens the bad-word dialog.
        AddHandler Display.MyPropertyGrid.OnEdit, AddressOf OnEdit

    End Sub

    Private Sub OnEdit(ByVal sender As Object, ByVal e As EditEventArgs)

        ' Only the edit button is handled. Other edit events are ignored.
        If e.PropertyId = PropertyIdEnumeration.EditButton Then
            Using badWordOptionsForm As New FormBadWordOptions
                ' Confirming the dialog regenerates the whole activity, so the new bad-word
                ' settings apply to fresh trails. Cancelling leaves everything as it was. The
                ' Using block disposes the form either way.
                Select Case badWordOptionsForm.ShowDialog()
                    Case DialogResult.OK
                        Regenerate()
                End Select
            End Using
        End If

    End Sub

    Public Overrides Sub Initiate()

        MyBase.Initiate()
        ' The title is set after the base Initiate so it overrides whatever the base set, using
        ' the shared count, for example "Secret Trails 2".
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
    ''' A fresh activity has no generated trails yet, so only an empty page is created and drawn.
    ''' The Finally block restores the cursor even when a step throws.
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
    ''' Used after ReadDocumentProperties has restored the word lists and trails, so the saved
    ''' trails are laid out as-is instead of being regenerated. Layout is skipped when the working
    ''' list is empty, because there is nothing to place.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()

        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            AddNewPage()
            If WorkingWordlist.Count > 0 Then
                ActivityLayout()
            End If
            DrawPage()
            ' Bad words are reported only after the page is drawn, so the message appears over the
            ' finished page.
            BadWordCheck()
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Public Overrides Sub Regenerate()

        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            ' Rebuilding starts from a single empty page. ActivityLayout and the clue and
            ' word-bank builders add further pages as needed.
            Pages.Clear()
            AddNewPage()
            ' The word-list selection is applied and reloaded before GenerateActivityData reads
            ' WorkingWordlist. Reversing these steps would generate from stale words.
            UpdateWordlistSelectionChanges()
            LoadWorkingWordlist()
            If WorkingWordlist.Count > 0 Then
                GenerateActivityData()
                ' The word bank list is refilled before layout, because AddWordBank builds from
                ' WordBankList.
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
    ''' Level 2 also refills the word bank list, for example after a change to word order. Any other
    ''' level only redoes layout and drawing using the existing trails. Neither level calls
    ''' GenerateActivityData.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)

        Try
            Cursor.Current = Cursors.WaitCursor
            SetupDocument()
            If WorkingWordlist.Count > 0 Then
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
    ''' A document-wide font change keeps each part's own size and applies only the new name and
    ''' style. For example, a 12-point activity font stays 12 points. The new font goes through the
    ''' TextFont setter, so its size limit still applies.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)

        MyBase.ApplyFontChange(newFont)
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
        Clues.TextFont = New Font(newFont.Name, Clues.TextFont.Size, newFont.Style)
        WordBank.TextFont = New Font(newFont.Name, WordBank.TextFont.Size, newFont.Style)
        Refresh(1)

    End Sub

    ''' <summary>
    ''' Places every trail and its question number into column tables, page by page, then sizes the
    ''' last table and adds the clues and the word bank below it. Each trail must already be
    ''' formatted, because its Height drives every placement decision.
    ''' </summary>
    Private Sub ActivityLayout()

        ' Declare local variables

        Dim i As Integer
        Dim ras As Integer
        Dim questionNumberLabel As XLabel
        Dim myTable As Table
        Dim pageTable As Table
        Dim myColumn As Column
        Dim tableDimension As Integer
        Dim columnLeft As Integer
        Dim myFont As Font = TextFont
        Dim myColor As Color = TextColor

        ' Clear data elements

        m_ActivityPageTables.Clear()

        ' The enumeration becomes a plain count of 1, 2 or 3 columns.
        Dim numberOfColumns As Integer = GetColumns3FromEnumeration(Columns)

        ' Create the first table

        myTable = New Table With {.Height = Pages(0).WorkArea.Height, .Width = Pages(0).WorkArea.Width, .Left = Pages(0).WorkArea.Left, .Top = Pages(0).WorkArea.Top}
        ' The value is a floating division converted to Integer, so the column width is rounded.
        ' For example, a 700-wide work area with 3 columns gives 233, and with 2 columns gives
        ' 350.
        tableDimension = myTable.Width / numberOfColumns

        ' Create the columns

        For i = 0 To numberOfColumns - 1
            ' columnLeft is still zero here, so the first column starts at the table's left edge
            ' and each later column starts one column width further right.
            myColumn = New Column With {.Width = tableDimension, .Left = myTable.Left + columnLeft}
            columnLeft += tableDimension
            myColumn.Top = myTable.Top
            myTable.Columns.Add(myColumn)
        Next

        ' Add the table to the tableCollection

        m_ActivityPageTables.Add(myTable)

        ' Determine the width of the question number label; this will depend on the number of question numbers

        Dim numberWidth As Integer = StringUtilities.GetStringWidth(m_MySecretTrails.Count, TextFont) + 5

        ' Get some useful layout measurements

        Dim rowHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", myFont)
        Dim questionsRemaining As Integer = m_MySecretTrails.Count
        Dim remainingActivityHeight As Single = myTable.Height
        Dim activityTop As Single = myTable.Top
        Dim spacing As Integer = VerticalSpacing
        ' Target number of trails per column. A column is left either when it reaches this count
        ' or when the next trail no longer fits, whichever comes first.
        Dim approximateNumberOfQuestionsPerColumn As Integer = Utilities.EvenDistribution(questionsRemaining, numberOfColumns)
        Dim approximateNumberOfQuestionsRemaining As Integer
        Dim currentColumnIndex As Integer = 0
        Dim columnCount As Integer = 0

        ' Set formatting options

        Dim squareDimension As Integer = SquareSize * 2

        ' Every trail is formatted before any placement, so each trail's Height is final when the
        ' loop below compares it with the remaining space.
        For Each trail As SecretTrail In m_MySecretTrails
            trail.Format(TextFont, TextColor, KeyColor, Gridlines.LineColor, squareDimension, Gridlines.LineWidth)
        Next

        ' Add one SecretTrails object for every item in the collection

        For Each trail As SecretTrail In m_MySecretTrails

            ' Check to see if we've used this column up

            If remainingActivityHeight < trail.Height Then
                ' When the current column is full, the trail moves to the next column on the same
                ' page while one exists. After the last column, a new page is started.
                If currentColumnIndex = 0 And numberOfColumns > 1 Then
                    ' For 2 or 3 column layout
                    currentColumnIndex = 1
                    activityTop = myTable.Top
                    remainingActivityHeight = myTable.Height
                ElseIf currentColumnIndex = 1 And numberOfColumns = 3 Then
                    ' For 3 column layout
                    currentColumnIndex = 2
                    activityTop = myTable.Top
                    remainingActivityHeight = myTable.Height
                Else
                    ' Add a new page table
                    pageTable = AddNewPage()

                    ' Create a new table
                    myTable = New Table

                    ' Set the table dimensions
                    myTable.Width = pageTable.Width
                    myTable.Left = pageTable.Left
                    myTable.Top = pageTable.Top
                    myTable.Height = pageTable.Height

                    columnLeft = 0

                    ' Create the columns

                    For i = 0 To numberOfColumns - 1
                        myColumn = New Column With {.Width = tableDimension, .Left = myTable.Left + columnLeft}
                        columnLeft += tableDimension
                        myColumn.Top = myTable.Top
                        myTable.Columns.Add(myColumn)
                    Next

                    ' Reset some variables

                    activityTop = myTable.Top
                    remainingActivityHeight = myTable.Height

                    ' Add the table to the tableCollection

                    m_ActivityPageTables.Add(myTable)

                    ' Get started in the first column

                    currentColumnIndex = 0

                    ' Get a new value for approximateNumberColumns
                    approximateNumberOfQuestionsRemaining = questionsRemaining - ras
                    approximateNumberOfQuestionsPerColumn = Utilities.EvenDistribution(approximateNumberOfQuestionsRemaining, numberOfColumns)

                    ' Reset the column count to 0

                    columnCount = 0
                End If
            End If

            ' Position the SecretTrails object
            ' ===============================================

            trail.Top = activityTop

            ' Create the question number labels
            ' ===============================================

            questionNumberLabel = New XLabel
            questionNumberLabel.Top = activityTop
            questionNumberLabel.Width = numberWidth
            questionNumberLabel.Left = myTable.Columns(currentColumnIndex).Left
            questionNumberLabel.Height = rowHeight
            ' Numbering runs on across columns and pages, so the ninth trail is labelled "9."
            ' wherever it lands.
            questionNumberLabel.Text = ras + 1 & "."
            questionNumberLabel.DrawInRectangle = False
            questionNumberLabel.Alignment = StringAlignment.Near
            questionNumberLabel.LineAlignment = StringAlignment.Near
            questionNumberLabel.Font = myFont
            questionNumberLabel.FontColor = myColor

            myTable.Columns(currentColumnIndex).Labels.Add(questionNumberLabel)

            ' Add the SecretTrails object to the table
            ' ===============================================

            myTable.Columns(currentColumnIndex).Tables.Add(trail)

            ' Prepare for the next addition
            ' ===============================================

            activityTop = trail.Top + trail.Height + spacing

            ' Adjust the column dimensions
            myTable.Columns(currentColumnIndex).Height += (trail.Height + spacing)

            ' Calculate the updated table height
            If myTable.ActualHeight < myTable.Columns(currentColumnIndex).Height Then
                ' AddClues and AddWordBank start below ActualHeight, so it must equal the tallest
                ' column on the page and not just the last one filled.
                myTable.ActualHeight = myTable.Columns(currentColumnIndex).Height
            End If

            remainingActivityHeight -= (trail.Height + spacing)
            ras += 1
            columnCount += 1

            ' Check to see if we've used up all the items allocated to this column
            ' ====================================================================

            If columnCount = approximateNumberOfQuestionsPerColumn Then
                If currentColumnIndex = 0 And numberOfColumns > 1 Then
                    columnCount = 0
                    ' For 2 or 3 column layout
                    currentColumnIndex = 1
                    activityTop = myTable.Top
                    remainingActivityHeight = myTable.Height
                ElseIf currentColumnIndex = 1 And numberOfColumns = 3 Then
                    columnCount = 0
                    ' For 3 column layout
                    currentColumnIndex = 2
                    activityTop = myTable.Top
                    remainingActivityHeight = myTable.Height
                End If
            End If
        Next

        ' Update all the tables so that their Left value is set to the input table left edge of the column plus the width of the numbers

        For Each myTable In m_ActivityPageTables
            For Each myColumn In myTable.Columns
                For Each trail As SecretTrail In myColumn.Tables
                    ' Each trail is indented past the question-number label in its column, so all
                    ' trails in a column line up whatever the number width.
                    trail.Left = myColumn.Left + numberWidth
                Next
            Next
        Next

        ' Now get the last table on the page and adjust the actual height so that the BottomPadding element can be implemented

        Dim lastTable As Table = m_ActivityPageTables.Item(m_ActivityPageTables.Count - 1)

        lastTable.ActualHeight += BottomPadding

        ' If there are clues, add them
        ' =================================================================

        If Clues.Visible = True Then
            m_MyClues.Visible = True
            AddClues()
        Else
            m_MyClues.Visible = False
        End If

        ' If there is a word bank, add it
        ' =================================================================

        If WordBank.Visible = True Then
            m_MyWordBank.Visible = True
            AddWordBank()
        Else
            m_MyWordBank.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Lays out the clues on the last page, starting directly below that page's activity table.
    ''' Build receives AddNewPage so it can continue onto new pages when the clues overflow.
    ''' </summary>
    Private Sub AddClues()

        ' Declare local variables

        Dim workAreaTop As Single
        Dim workAreaHeight As Single
        Dim workAreaLeft As Single
        Dim workAreaWidth As Single
        Dim addNewPageFunc As Activity.AddNewPageDelegate
        ' The last page is the one the activity ended on. Its index also selects the matching
        ' entry in m_ActivityPageTables.
        Dim pageNumber As Integer = Pages.Count - 1

        ' Get some layout information

        Dim workArea As Table = Pages(pageNumber).WorkArea

        workAreaLeft = workArea.Left
        workAreaWidth = workArea.Width
        ' The clues begin where the activity's tallest column plus bottom padding ends. For
        ' example, with a work area at top 100 and height 900, and an activity height of 400, the
        ' clues get top 500 and height 500.
        workAreaTop = workArea.Top + m_ActivityPageTables.Item(pageNumber).ActualHeight
        workAreaHeight = workArea.Height - m_ActivityPageTables.Item(pageNumber).ActualHeight

        ' Add the clues

        addNewPageFunc = AddressOf AddNewPage
        ' The clue text comes from ActiveWordlist, whose order matches the trails, so clues follow
        ' the question numbering.
        m_MyClues.Build(ActiveWordlist, True, Clues.TextFont, Clues.TextColor, workAreaWidth, workAreaLeft, workAreaTop, workAreaHeight, pageNumber, addNewPageFunc)

        ' Update the page
        Dim clueTable As Table = m_MyClues.Tables.Item(m_MyClues.Tables.Count - 1)
        ' Bottom padding is added to the last clue table, which may be on a later page than the
        ' one the clues started on. AddWordBank uses that table's position.
        clueTable.ActualHeight += Clues.BottomPadding

    End Sub

    ''' <summary>
    ''' Places the word bank after whatever ends last on the page: the final clue table if clues are
    ''' visible, otherwise the final activity table.
    ''' </summary>
    Private Sub AddWordBank()

        ' Declare local variables

        Dim workAreaTop As Single
        Dim workAreaHeight As Single
        Dim workAreaLeft As Single
        Dim workAreaWidth As Single
        Dim addNewPageFunc As Activity.AddNewPageDelegate
        Dim pageNumber As Integer = Pages.Count - 1
        Dim tableHeight As Single

        ' Get some layout information

        Dim workArea As Table = Pages(pageNumber).WorkArea

        workAreaLeft = workArea.Left
        workAreaWidth = workArea.Width

        ' With clues visible, the height already used on the page is the activity table's height,
        ' counted only when the page still holds an activity table, plus the last clue table's
        ' height. For example, 400 plus 150 in a 900-high area leaves 350 for the word bank.
        If m_MyClues.Visible Then
            If m_ActivityPageTables.Count = Pages.Count Then
                tableHeight = m_ActivityPageTables.Item(m_ActivityPageTables.Count - 1).ActualHeight
            End If
            tableHeight += m_MyClues.Tables.Item(m_MyClues.Tables.Count - 1).ActualHeight
            ' The word bank starts right below the last clue table, whose ActualHeight already
            ' includes the clue bottom padding.
            workAreaTop = m_MyClues.Tables.Item(m_MyClues.Tables.Count - 1).Top + m_MyClues.Tables.Item(m_MyClues.Tables.Count - 1).ActualHeight
        Else
            tableHeight = m_ActivityPageTables.Item(m_ActivityPageTables.Count - 1).ActualHeight
            ' Without clues, the word bank starts below the last activity table, whose
            ' ActualHeight already includes the activity's BottomPadding.
            workAreaTop = m_ActivityPageTables.Item(m_ActivityPageTables.Count - 1).Top + tableHeight
        End If

        workAreaHeight = workArea.Height - tableHeight

        ' Add the word bank
        addNewPageFunc = AddressOf AddNewPage

        ' Like the clues, the word bank gets AddNewPage so it can run onto further pages.
        m_MyWordBank.Build(workAreaLeft, workAreaWidth, workAreaTop, workAreaHeight, pageNumber, WordBankList, WordBank.Border.Color, WordBank.Border.LineWidth, _
                         WordBank.Border.Visible, WordBank.TextFont, WordBank.Columns, WordBank.TextColor, WordBank.Numbered, WordBank.TextCase, addNewPageFunc)

    End Sub

    ''' <summary>
    ''' Rebuilds ActiveWordlist from WorkingWordlist, formatting each word according to Concatenate,
    ''' then creates one SecretTrail per word in list order. WorkingWordlist must already be loaded,
    ''' which Regenerate does first.
    ''' </summary>
    Public Sub GenerateActivityData()

        ' Declare local variables

        Dim tempWord As String
        ' The separators handled by the concatenation options are space, hyphen, straight
        ' apostrophe, period, comma and curly apostrophe.
        Dim characters() As Char = {" "c, "-"c, "'"c, "."c, ","c, "’"c}
        Dim trail As SecretTrail
        Dim item As WordItem

        ' Empty the old wordlist

        ActiveWordlist.Clear()

        ' Transfer the filtered wordlist into the activity wordlist

        For q As Integer = 0 To WorkingWordlist.Count - 1

            ' Create a new wordItem and add it to the sortedWordlist with the word formatted according to the concatenate value

            item = New WordItem
            item.Word = WorkingWordlist.Item(q).Word
            item.Clue = WorkingWordlist.Item(q).Clue

            Select Case Concatenate
                Case ConcatenationEnumeration.Concatenation
                    ' Concatenation removes separators one at a time until none remain. For
                    ' example, "ice-cream" becomes "icecream" and "o'clock." becomes "oclock".
                    Do While item.Word.IndexOfAny(characters) >= 0
                        item.Word = item.Word.Remove(item.Word.IndexOfAny(characters), 1)
                    Loop
                Case ConcatenationEnumeration.NoConcatenation
                ' Filling replaces every occurrence of the first separator found with one random
                ' letter, then repeats for the next separator still present. For example, both
                ' spaces in "a b c" get the same letter.
                Case ConcatenationEnumeration.NoConcatenationWithFill
                    Do While item.Word.IndexOfAny(characters) >= 0
                        item.Word = item.Word.Replace(item.Word(item.Word.IndexOfAny(characters)), Utilities.AcquireRandomLetter)
                    Loop
            End Select

            ' The clue stays with its word, so AddClues lists clues in trail order.
            ActiveWordlist.Add(item)

        Next

        ' Generate the rows

        m_MySecretTrails.Clear()

        tempWord = String.Empty

        For Each item In ActiveWordlist

            ' Add the information to the matrix

            trail = New SecretTrail

            ' The case conversion happens here, which is why TextCase is tagged Generate rather
            ' than Refresh1.
            trail.AddTrail(item.Word, TextCase)

            m_MySecretTrails.Add(trail)

        Next

    End Sub

    ''' <summary>
    ''' Totals the bad-word hits reported by each trail and shows a single message with the total.
    ''' Nothing is checked or shown while the option is off.
    ''' </summary>
    Public Overrides Sub BadWordCheck()

        ' Check to see whether we are turned on

        If BadWordOptions.Active = False Then
            Exit Sub
        End If

        ' Declare variables

        Dim badWordsFound As Integer

        For Each trail As SecretTrail In m_MySecretTrails
            badWordsFound += trail.BadWordCheck
        Next

        Utilities.ShowBadWordsMessage(badWordsFound)

    End Sub

    Public Overrides Sub LoadLegacyActivitySettings( _
            ByVal navigator As XPathNavigator, _
            ByVal loadSettingsOnly As Boolean)

    End Sub

    Public Overrides Function ReadDocumentProperties( _
            ByVal navigator As XPathNavigator, _
            ByVal loadSettingsOnly As Boolean) As Boolean

        ' Settings are read first, so a settings-only load stops after them and leaves the current
        ' word data alone.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Clues.ReadProperties(navigator)
        WordBank.ReadProperties(navigator)
        Gridlines.ReadProperties(navigator)

        If loadSettingsOnly = True Then
            Return True
        End If

        ' The full load mirrors WriteProperties: filters, then the four word lists under the same
        ' names used when writing, then the saved trails, which GenerateFromFile lays out without
        ' regenerating.
        Display.FilterLevels.ReadProperties(navigator)
        Display.FilterClassifications.ReadProperties(navigator)
        ActivityWordlist.ReadProperties(navigator, "Wordlist")
        WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        WordBankList.ReadProperties(navigator, "WordBankList")
        m_MySecretTrails.ReadProperties(navigator)

        Return True

    End Function

    Public Overrides Function WriteProperties(ByVal writer As XmlTextWriter, ByVal saveSettingsOnly As Boolean) As XmlTextWriter

        ' A missing writer is handed back unchanged, so callers chaining writers do not fail here.
        If writer Is Nothing Then
            Return writer
        End If

        ' Write the base level properties

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Clues.WriteProperties(writer)
        writer = WordBank.WriteProperties(writer)
        writer = Gridlines.WriteProperties(writer)

        ' The settings part is written in the same order ReadDocumentProperties reads it.
        If saveSettingsOnly = True Then ' Only save default settings to the file, not the actual activity-specific data
            Return writer
        End If

        writer = Display.FilterLevels.WriteProperties(writer)
        writer = Display.FilterClassifications.WriteProperties(writer)

        ' Write the wordlist properties

        writer = ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
        writer = WordBankList.WriteProperties(writer, "WordBankList")

        ' The generated trails are saved too, so reopening a file shows the same grids instead of
        ' new random ones.
        writer = m_MySecretTrails.WriteProperties(writer)

        Return writer

    End Function

    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)

        ' Clues and the word bank are asked to draw on every page and handle their own page
        ' numbers, because they can occupy pages after the activity ends.
        m_MyClues.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

        ' Pages beyond the last activity table hold only clues or the word bank, so there is no
        ' activity table to draw.
        If pageNumber > m_ActivityPageTables.Count - 1 Then
            Exit Sub
        End If

        Dim myTable As Table = m_ActivityPageTables.Item(pageNumber)
        ' Page numbers map directly to table indexes because ActivityLayout creates exactly one
        ' table per page.
        myTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

    End Sub

    ''' <summary>
    ''' The PDF version follows the same order and page guard as Draw, without the zoom and offset
    ''' arguments.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)

        m_MyClues.DrawPdf(pageNumber, graphics)
        m_MyWordBank.DrawPdf(pageNumber, graphics)

        If pageNumber > m_ActivityPageTables.Count - 1 Then
            Exit Sub
        End If

        Dim myTable As Table = m_ActivityPageTables.Item(pageNumber)
        myTable.DrawPdf(graphics, drawKey)

    End Sub

#Region " IDisposable Support "

    ''' <summary>
    ''' Releases the font, the layout collections and the auto-property backing fields once.
    ''' disposedValue is set even on a finalizer-style call, so repeated calls do nothing.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                ' Release other references, no more message sending
                If _textFont IsNot Nothing Then
                    _textFont.Dispose()
                End If
                If m_ActivityPageTables IsNot Nothing Then
                    m_ActivityPageTables.Dispose()
                End If
                If m_MyWordBank IsNot Nothing Then
                    m_MyWordBank.Dispose()
                End If
                If m_MyClues IsNot Nothing Then
                    m_MyClues.Dispose()
                End If
                If m_MySecretTrails IsNot Nothing Then
                    m_MySecretTrails.Dispose()
                End If
                If _clues IsNot Nothing Then
                    _clues.Dispose()
                End If
                If _wordBank IsNot Nothing Then
                    _wordBank.Dispose()
                End If
                If _gridlines IsNot Nothing Then
                    _gridlines.Dispose()
                End If
                If _badWordOptions IsNot Nothing Then
                    _badWordOptions.Dispose()
                End If
                ' Now any references such as user interface and timers can be released.
                ' This is always last to allow threads/timers to self terminate
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True

    End Sub

#End Region

    ''' <summary>
    ''' Runs the shared property checks against this instance.
    ''' </summary>
    Public Overrides Sub RunTests()

        TestProperties(Me)

    End Sub

End Class
