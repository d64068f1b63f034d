' Builds a printable study sheet that lists the working word list as numbered entries, optionally
' with clues, in one or two columns spread over as many pages as needed. Regenerate runs the full
' pipeline: BuildActivityDataTable makes one empty cell per word, GenerateActivityData fills in
' numbers, words and clues, ApplyActivityTableFormatting measures and sizes every label and cell,
' and ActivityLayout places the cells into one Table per page in m_ActivityPageTables. Refresh and
' GenerateFromFile reuse the existing cells and only re-run formatting and layout, which must come
' in that order because layout relies on the measured heights and widths. Draw and DrawPdf render
' the stored page tables by page index, and the XML read/write methods persist settings, word
' lists and cell data.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports System.Xml
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid


Public Class StudySheetActivity
    Inherits WordlistActivity
#Region "Declaration --------------------------------------------------------------------------------"
    ''' <summary>
    ''' Holds one Table per page built by ActivityLayout; the list index is the page number that
    ''' Draw and DrawPdf receive, and it is cleared at the start of every layout pass.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection()
    ''' <summary>
    ''' Drawn first on each page by Draw and DrawPdf, before that page's table, and disposed with
    ''' the activity.
    ''' </summary>
    Private m_MyWordBank As New WordBank1
    ''' <summary>
    ''' Shared by every instance and incremented in each constructor, so Initiate numbers titles by
    ''' how many study sheets have been created in the process, e.g. the third gives "Study Sheet
    ''' 3".
    ''' </summary>
    Private Shared m_ActivityCount As Integer
#End Region
    Private _maximumWords As Int32 = 25
    ''' <summary>
    ''' The grid validator limits user input to 5..200, but the setter itself does not clamp, so
    ''' values assigned in code are stored as given; the value reaches the base class through
    ''' AcquireMaximumWords.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 200)> <Browsable(True)> Public Property MaximumWords() As Int32
        Get
            Return _maximumWords
        End Get
        Set(ByVal value As Int32)
            _maximumWords = value
        End Set
    End Property

    Private _randomized As Boolean = True
    ''' <summary>
    ''' Read by the base class through IsRandomized.
    ''' </summary>
    <Browsable(True)> <PropertyValueDisplayedAs("", "")> Public Property Randomized() As Boolean
        Get
            Return _randomized
        End Get
        Set(ByVal value As Boolean)
            _randomized = value
        End Set
    End Property

    Private _showClues As Boolean
    ''' <summary>
    ''' ApplyActivityTableFormatting uses this to choose each cell's height and whether the clue
    ''' label is visible.
    ''' </summary>
    <Browsable(True)> <PropertyValueDisplayedAs("", "")> Public Property ShowClues() As Boolean
        Get
            Return _showClues
        End Get
        Set(ByVal value As Boolean)
            _showClues = value
        End Set
    End Property

#Region " Options Type-specific Options "
    Private _textFont As Font
    ''' <summary>
    ''' The setter keeps the previous font when given Nothing or a size of 145 or more, so an
    ''' assignment of a 150-unit font is silently ignored rather than rejected.
    ''' </summary>
    <Browsable(True)> <PropertyFeel("Name", "editlist") _
            , PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"}) _
            , PropertyLook("Name", GetType(PropertyFontNameLook)) _
            , PropertyFeel("Size", "editupdown") _
            , PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"}), PropertyFeel("Italic", "list") _
            , PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"}), PropertyFeel("Bold", "list") _
            , PropertyFeel("Size", "editupdown") _
            , PropertyFeel("Underline", "list") _
        > Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            If value IsNot Nothing Then
                If value.Size() < 145.0F Then
                    _textFont = value
                End If
            End If
        End Set
    End Property


    Private _textColor As Color = Color.Black
    ''' <summary>
    ''' Applied as the font colour of all three labels in every cell during formatting.
    ''' </summary>
    <Browsable(True), ForceEditor(), Editor(GetType(EditorColor), GetType(UITypeEditor))> Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property

    ''' <summary>
    ''' Formatting rebuilds each word's text from its OriginalTextCase with this setting, so
    ''' switching cases repeatedly never loses the original spelling.
    ''' </summary>
    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.OriginalCase
    <Browsable(True) _
    , PropertyValueDisplayedAs("Lowercase", "Uppercase", "Original Case")> Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal value As TextCaseExtendedEnumeration)
            _textCase = value
        End Set
    End Property

    ''' <summary>
    ''' Decides both the cell width in ApplyActivityTableFormatting and the number of columns
    ''' ActivityLayout creates per page.
    ''' </summary>
    Private _columns As ColumnsEnumeration = ColumnsEnumeration.Columns1
    <Browsable(True)> <PropertyValueDisplayedAs("1 Column", "2 Columns")> Public Property Columns() As ColumnsEnumeration
        Get
            Return _columns
        End Get
        Set(ByVal value As ColumnsEnumeration)
            _columns = value
        End Set
    End Property

    ''' <summary>
    ''' Added to the height of every cell as padding below each entry.
    ''' </summary>
    Private _verticalSpacing As Int32 = 5
    <Browsable(True) _
    , PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100) _
     > Public Property VerticalSpacing() As Int32
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Int32)
            _verticalSpacing = value
        End Set
    End Property


#End Region


    ''' <summary>
    ''' Maximum Words and Randomized, which feed the base class through AcquireMaximumWords and
    ''' IsRandomized, are tagged Generate; every display option is tagged Refresh1.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")
        Dim category As PropertyEnumerator = Nothing
        Dim element As PropertyEnumerator = Nothing

        ' The grid returned by the base replaces the argument, so the Activity category is
        ' appended after the base class's entries.
        propGrid = MyBase.GetInitialProperties(propGrid)

        'Activity Options
        category = propGrid.AppendRootCategory(1, "Activity")

        element = propGrid.AppendProperty(category, 4, "Maximum Words", Me, "MaximumWords")
        element.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        element.Property.Tag = PropertyTagEnumeration.Generate
        element.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 200."

        element = propGrid.AppendProperty(category, 2, "Randomized", Me, "Randomized")
        element.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        element.Property.Value.Look = New PropertyCheckboxLook()
        element.Property.Tag = PropertyTagEnumeration.Generate
        element.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."


        element = propGrid.AppendProperty(category, 2, "Show Clues", Me, "ShowClues")
        element.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        element.Property.Value.Look = New PropertyCheckboxLook()
        element.Property.Tag = PropertyTagEnumeration.Refresh1
        element.Property.Comment = "Determines whether the clue for each word is also displayed."

        ' Hiding these sub-properties leaves only name, size and style parts of the font editable
        ' in the grid.
        element = propGrid.AppendProperty(category, 1, "Font", Me, "TextFont", _
                                                                "", New PropertyHideAttribute() {New PropertyHideAttribute("GdiCharSet"), _
                                                                                                 New PropertyHideAttribute("GdiVerticalFont"), _
                                                                                                 New PropertyHideAttribute("Strikeout"), _
                                                                                                 New PropertyHideAttribute("Unit")})
        element.Property.Tag = PropertyTagEnumeration.Refresh1
        element.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."


        element = propGrid.AppendProperty(category, 1, "Color", Me, "TextColor")
        element.Property.Tag = PropertyTagEnumeration.Refresh1
        element.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."


        element = propGrid.AppendProperty(category, 1, "Word Case", Me, "TextCase")
        element.Property.Feel = propGrid.GetRegisteredFeel("list")
        element.Property.Comment = "Specifies the case the words are displayed in."
        element.Property.Tag = PropertyTagEnumeration.Refresh1

        element = propGrid.AppendProperty(category, 3, "Columns", Me, "Columns")
        element.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        element.Property.Value.Look = New PropertyRadioButtonLook()
        ' Gives the row one line per displayed choice, so the two column options each get their
        ' own radio button line.
        element.Property.HeightMultiplier = element.Property.Value.GetDisplayedValues().Length
        element.Property.Comment = "Specifies the number of columns."
        element.Property.Tag = PropertyTagEnumeration.Refresh1

        element = propGrid.AppendProperty(category, 5, "Vertical Spacing", Me, "VerticalSpacing")
        element.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        element.Property.Tag = PropertyTagEnumeration.Refresh1
        element.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"
    End Sub

  Public Sub New()
        MyBase.New()
        ' Goes through the TextFont setter, so the 12-point default passes the size check and is
        ' stored.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12.0F)
        m_ActivityCount += 1
        ActivityName = "Study Sheet"
        TitleText = "Study Sheet"
        InstructionsText = "Listed below are the spelling words for this week’s test. Use this study sheet to prepare for the Friday spelling test."
        OkToPrintForEvaluation = True
    End Sub

    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ' Uses the shared count as it stands when Initiate runs, so the number reflects all
        ' instances created so far.
        ActivityTitle = ActivityName & " " & m_ActivityCount
        OkToPrintForEvaluation = True
    End Sub
    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        ActivityTitle = ActivityName & " " & m_ActivityCount
        OkToPrintForEvaluation = True
    End Sub
    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub
    ''' <summary>
    ''' Only creates the page and draws it; no cells are laid out, so Draw finds no page table until
    ''' Regenerate or Refresh runs.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        Try
            ' The Finally block restores the default cursor even if page creation or drawing
            ' throws.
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
    ''' Reuses the cells already loaded by ReadDocumentProperties, so no data tables are rebuilt
    ''' here; formatting and layout are skipped for an empty word list.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            ' The page must exist before formatting, because ApplyActivityTableFormatting and
            ' ActivityLayout read their bounds from Pages(0).
            AddNewPage()
            If WorkingWordlist.Count > 0 Then
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If

            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub


    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            ' Clearing first makes AddNewPage create a fresh Pages(0), and ActivityLayout adds
            ' further pages after it.
            Pages.Clear()
            AddNewPage()

            ' The selection and working word list are brought up to date first, because the data
            ' table is sized from WorkingWordlist.Count.
            UpdateWordlistSelectionChanges()
            LoadWorkingWordlist()
            If WorkingWordlist.Count > 0 Then
                ' Order matters: empty cells are created, then filled with text, then measured,
                ' then positioned by their measured heights.
                BuildActivityDataTable()
                GenerateActivityData()
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If

            DrawPage()
            My.Forms.FormWorkspace.MenuUpdate()
            ' Marks the activity as changed so it is treated as unsaved.
            ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Unlike Regenerate, the existing cells keep their numbers, words and clues; only
            ' their formatting and placement are recomputed.
            SetupDocument()
            If WorkingWordlist.Count > 0 Then
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If

            DrawPage()
            My.Forms.FormWorkspace.MenuUpdate()
            ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Function AcquireMaximumWords() As Int32
        Return Me.MaximumWords
    End Function

    Public Overrides Function IsRandomized() As Boolean
        Return Me.Randomized
    End Function

    ''' <summary>
    ''' Keeps the current size and takes only name and style from the new font, e.g. current
    ''' 12-point Arial plus a 20-point bold Verdana gives 12-point bold Verdana, then re-formats the
    ''' sheet.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)
        MyBase.ApplyFontChange(newFont)
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
        Refresh(1)
    End Sub

#Region " Top Section Processing"
    ''' <summary>
    ''' Each cell gets three labels keyed "number", "word" and "clue"; later methods look them up by
    ''' these keys, and their texts stay empty until GenerateActivityData runs.
    ''' </summary>
    Private Sub BuildActivityDataTable()
        ActivityDataTable.Cells.Clear()
        Dim newCell As Cell
        Dim newLabel As XLabel
        For i As Int32 = 0 To WorkingWordlist.Count - 1 ' make the table the same size as the wordlist
            newCell = New Cell()

            newLabel = New XLabel("number")
            newCell.Labels.Add(newLabel)

            newLabel = New XLabel("word")
            newCell.Labels.Add(newLabel)

            newLabel = New XLabel("clue")
            newCell.Labels.Add(newLabel)


            ActivityDataTable.Cells.Add(newCell)
        Next
    End Sub
    
    ''' <summary>
    ''' Works in two passes: the first sets font and case on every word and finds the widest, the
    ''' second sizes all labels using that width so every word column lines up.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()
        ActivityDataTable.Width = Pages(0).WorkArea.Width
        ActivityDataTable.Left = Pages(0).WorkArea.Left

        Dim cellWidth As Single
        Dim tableHeight As Single
        Dim padding As Int32

        ' Measured once from sample text and used as the height of every number and word label.
        Dim lineHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", TextFont)
        padding = VerticalSpacing
        If Columns = ColumnsEnumeration.Columns1 Then
            cellWidth = Pages(0).WorkArea.Width
        Else
            ' Half the work area minus 30, matching the 30-unit shift ActivityLayout gives the
            ' second column; e.g. a 700-wide work area gives cells 320 wide.
            cellWidth = CInt((Pages(0).WorkArea.Width / 2) - 30)
        End If

        Dim maxWordLength As Int32
        Dim wordLength As Int32
        For Each cell As Cell In ActivityDataTable.Cells
            With cell.Labels("word")
                .Font = TextFont
                ' Text is rebuilt from OriginalTextCase on every pass, so the width measured next
                ' matches the case actually shown.
                .Text = StringUtilities.ApplyTextCase(.OriginalTextCase, TextCase)
                wordLength = StringUtilities.GetStringWidth(.Text, .Font)
                If maxWordLength < wordLength Then maxWordLength = wordLength
            End With
        Next

        Dim maxNumberWidth As Int32
        ' Reserves the width of the widest label expected: three digits plus a dot above 99 cells,
        ' otherwise two digits plus a dot.
        If ActivityDataTable.Cells.Count > 99 Then
            maxNumberWidth = StringUtilities.GetStringWidth("100.", TextFont)
        Else
            maxNumberWidth = StringUtilities.GetStringWidth("99.", TextFont)
        End If

        For Each cell As Cell In ActivityDataTable.Cells
            cell.Width = cellWidth

            With cell.Labels("number")
                .DrawInRectangle = False
                .FontColor = TextColor
                .Font = TextFont
                .Width = StringUtilities.GetStringWidth(.Text, .Font)
                .Height = lineHeight
            End With

            With cell.Labels("word")
                .DrawInRectangle = False
                .FontColor = TextColor
                ' The extra 5 here is part of the 20 subtracted from the clue width below.
                .Width = maxWordLength + 5
                .Height = lineHeight
            End With

            With cell.Labels("clue")
                .DrawInRectangle = True
                .FontColor = TextColor
                .Font = TextFont
                ' The clue takes whatever width remains after the reserved number width, the
                ' widest word and the gaps used in ActivityLayout.
                .Width = cell.Width - maxNumberWidth - maxWordLength - 20
                ' Height is measured after the width is set, so a long clue that wraps in its
                ' narrower box gets a taller label; the extra 4 is added on top.
                .Height = StringUtilities.GetLabelHeight(cell.Labels("clue")) + 4
            End With

            ' With clues hidden the cell is one line plus padding, e.g. a 19-high line and spacing
            ' 5 give 24; with clues shown the possibly wrapped clue height is used instead.
            If ShowClues Then
                cell.Height = cell.Labels("clue").Height + padding
                cell.Labels("clue").Visible = True
            Else
                cell.Height = cell.Labels("word").Height + padding
                cell.Labels("clue").Visible = False
            End If

            tableHeight = tableHeight + cell.Height
        Next

        ' The sum of all cell heights, as if every entry were stacked in one column.
        ActivityDataTable.Height = tableHeight
    End Sub

#End Region

    ''' <summary>
    ''' Fills columns top to bottom, aiming for an even count per column, and moves on to the second
    ''' column or a new page when the next cell no longer fits in the remaining height.
    ''' </summary>
    Private Sub ActivityLayout()
        m_ActivityPageTables.Clear()
        Dim columnHeight As Single
        Dim ItemsAdded As Integer
        Dim totalColumns As Integer = Enumerations.GetColumnsFromEnumeration(Columns)
        Dim questionsInColumn As Integer
        Dim questionsInRemainingColumns As Integer

        'first header below title
        Dim column As Column = Nothing
        Dim activityCell As Cell
        Dim itemCount As Integer = ActivityDataTable.Cells.Count
        Dim maxWidth As Single
        Dim columnTop As Single
        Dim currentToRow As Int32
        Dim currentFromRow As Int32

        Dim activityTable As New Table

        ' The first page table covers the whole work area of Pages(0).
        activityTable.Height = Pages(0).WorkArea.Height
        activityTable.Width = Pages(0).WorkArea.Width
        activityTable.Left = Pages(0).WorkArea.Left
        activityTable.Top = Pages(0).WorkArea.Top

        If totalColumns = 1 Then
            column = New Column()
            column.Left = activityTable.Left
            column.Width = activityTable.Width
            activityTable.Columns.Add(column)
        Else
            column = New Column()
            column.Left = activityTable.Left
            column.Width = CInt(activityTable.Width / 2)
            activityTable.Columns.Add(column)

            column = New Column()
            column.Left = activityTable.Left + CInt(activityTable.Width / 2)
            column.Width = CInt(activityTable.Width / 2)
            activityTable.Columns.Add(column)
        End If
        ' Added before the loop, so page 0 always has a table even when there are no cells.
        m_ActivityPageTables.Add(activityTable)

        columnHeight = activityTable.Height
        columnTop = activityTable.Top
        ' Target number of entries for the first column; currentToRow holds the current column
        ' index, 0 or 1.
        questionsInColumn = Utilities.EvenDistribution(itemCount, totalColumns)
        currentToRow = 0
        currentFromRow = 0
        For Each cell As Cell In Me.ActivityDataTable.Cells
            activityCell = cell
            ' On overflow in the first of two columns the layout switches to the second column;
            ' otherwise AddNewPage supplies a new page whose bounds become the next page table.
            If columnHeight < activityCell.Height Then 'not enough room in this column create a new column or page
                If currentToRow = 0 And totalColumns = 2 Then  'new column but, on Page 1
                    currentToRow = 1 'already are in second column
                    columnTop = activityTable.Top
                    columnHeight = activityTable.Height
                Else
                    Dim tempPage As Table = AddNewPage()

                    activityTable = New Table
                    activityTable.Width = tempPage.Width
                    activityTable.Left = tempPage.Left
                    activityTable.Top = tempPage.Top
                    activityTable.Height = tempPage.Height

                    If totalColumns = 1 Then
                        column = New Column()
                        column.Left = activityTable.Left
                        column.Width = activityTable.Width
                        activityTable.Columns.Add(column)
                    Else
                        column = New Column()
                        column.Left = activityTable.Left
                        column.Width = CInt(activityTable.Width / 2)
                        activityTable.Columns.Add(column)

                        column = New Column()
                        column.Left = activityTable.Left + CInt(activityTable.Width / 2)
                        column.Width = CInt(activityTable.Width / 2)
                        activityTable.Columns.Add(column)
                    End If
                    columnTop = activityTable.Top
                    columnHeight = activityTable.Height
                    m_ActivityPageTables.Add(activityTable)

                    currentToRow = 0
                    ' The entries still to place are redistributed over the new page's columns, so
                    ' each later page is balanced on its own.
                    questionsInRemainingColumns = itemCount - ItemsAdded
                    questionsInColumn = Utilities.EvenDistribution(questionsInRemainingColumns, totalColumns)
                    currentFromRow = 0
                End If
            End If

            ' All three labels share the cell's top edge, so they sit on the same line.
            activityCell.Top = columnTop
            activityCell.Labels("number").Top = columnTop
            activityCell.Labels("clue").Top = columnTop
            activityCell.Labels("word").Top = columnTop

            activityTable.Columns(currentToRow).Cells.Add(activityCell)
            columnTop = activityCell.Top + activityCell.Height
            ' Each column's height accumulates here so the page table height can be set from the
            ' tallest column afterwards.
            activityTable.Columns(currentToRow).Height += activityCell.Height
            columnHeight = columnHeight - activityCell.Height

            ItemsAdded = ItemsAdded + 1
            currentFromRow = currentFromRow + 1
            ' Once the first column reaches its target count it moves to the second column even if
            ' room remains, keeping the two balanced; currentFromRow is not reset, so the
            ' remaining entries stay in the second column until it overflows.
            If currentFromRow = questionsInColumn Then
                If currentToRow = 0 And totalColumns = 2 Then
                    currentToRow = 1   'already are in second column
                    columnTop = activityTable.Top
                    columnHeight = activityTable.Height
                End If
            End If
        Next

        'now take care of setting the page (table) height to the tallest column on the page
        For Each t As Table In m_ActivityPageTables
            ' Despite its name, this holds the tallest column height, which becomes the table
            ' height.
            maxWidth = 0
            For Each c As Column In t.Columns
                If c.Height > maxWidth Then maxWidth = c.Height
            Next
            t.Height = maxWidth

        Next
        ' Recomputed with the same rule as in formatting, so the number area here matches the
        ' width the clue labels were sized for.
        Dim maxNumberWidth As Int32
        If itemCount > 99 Then
            maxNumberWidth = StringUtilities.GetStringWidth("100.", TextFont)
        Else
            maxNumberWidth = StringUtilities.GetStringWidth("99.", TextFont)
        End If
        For Each t As Table In m_ActivityPageTables

            For Each c As Column In t.Columns
                For Each cell As Cell In c.Cells
                    If c.Index = 0 Then
                        cell.Left = c.Left 'you're either in column 0 or 1
                    Else
                        ' Second-column cells are shifted 30 right, the same amount removed from
                        ' their width during formatting.
                        cell.Left = c.Left + 30
                    End If

                    ' Right-aligns the number inside the reserved area, e.g. a 24-wide area and a
                    ' 14-wide "7." put the label 10 in from the cell's left.
                    cell.Labels("number").Left = cell.Left + maxNumberWidth - cell.Labels("number").Width
                    cell.Labels("word").Left = cell.Labels("number").Left + cell.Labels("number").Width + 5
                    ' The gaps of 5 and 10 plus the 5 added to the word width make up the 20
                    ' subtracted from the clue width, so the clue ends at the cell's right edge.
                    cell.Labels("clue").Left = cell.Labels("word").Left + cell.Labels("word").Width + 10
                Next
            Next
        Next
    End Sub


    ''' <summary>
    ''' Copies each word and clue from WorkingWordlist into new items in ActiveWordlist in the same
    ''' order, then numbers the cells from 1 and fills their labels.
    ''' </summary>
    Public Sub GenerateActivityData()
        ActiveWordlist.Clear()
        Dim i As Int32
        Dim newItem As WordItem
        For i = 0 To WorkingWordlist.Count - 1  ' make the table the same size as the wordlist
            newItem = New WordItem
            newItem.Word = WorkingWordlist(i).Word
            newItem.Clue = WorkingWordlist(i).Clue
            ActiveWordlist.Add(newItem)
        Next

        i = 0
        For Each cell As Cell In Me.ActivityDataTable.Cells
            cell.Labels("number").Text = CStr(1 + i) & "."
            ' Only OriginalTextCase is set for the word; its displayed text is produced later by
            ' formatting with the chosen case.
            cell.Labels("word").OriginalTextCase = ActiveWordlist.Item(i).Word
            cell.Labels("clue").Text = ActiveWordlist.Item(i).Clue
            i += 1
            ' Stops the loop once every list item has been used, so extra cells would keep their
            ' empty labels.
            If i = ActiveWordlist.Count Then Exit For
        Next
    End Sub
#Region " Properties Save-Load"
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)
    End Sub

    ''' <summary>
    ''' Reads this activity's own settings first and returns after them when only settings are
    ''' wanted; the element names must match those WriteProperties uses.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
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
    ''' Writes in the same order and under the same names that ReadDocumentProperties reads,
    ''' stopping after the activity settings when saveSettingsOnly is set.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter

        If writer IsNot Nothing Then
            writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        End If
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

    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)
        ' The word bank is drawn for any page number, while only pages that have a stored table
        ' get their entries drawn.
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        ' Pages beyond the stored tables, such as a page added without a layout, draw nothing
        ' further.
        If pageNumber > Me.m_ActivityPageTables.Count - 1 Then Exit Sub
        Dim t As Table = m_ActivityPageTables(pageNumber)
        t.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
    End Sub
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)
        m_MyWordBank.DrawPdf(pageNumber, graphics)
        If pageNumber > Me.m_ActivityPageTables.Count - 1 Then Exit Sub
        Dim t As Table = m_ActivityPageTables(pageNumber)
        t.DrawPdf(graphics, drawKey)
    End Sub
    ''' <summary>
    ''' Makes repeated Dispose calls do nothing after the first.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Releases the current font, the page tables and the word bank before the base
                ' class disposes its own resources.
                If _textFont IsNot Nothing Then
                    _textFont.Dispose()
                End If
                If Me.m_ActivityPageTables IsNot Nothing Then
                    Me.m_ActivityPageTables.Dispose()
                End If
                If Me.m_MyWordBank IsNot Nothing Then
                    Me.m_MyWordBank.Dispose()
                End If
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Overrides Sub RunTests()
        ' Passes this activity to TestProperties.
        TestProperties(Me)
    End Sub

End Class
