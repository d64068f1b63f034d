' Builds a matching worksheet in which each numbered row shows a clue beside a blank answer line,
' and lays those rows out in one or two columns across as many pages as needed, with an optional
' word bank after the last row. Regenerate copies the working word list into the active list and
' creates one cell per word, with number, answer and question labels and an underline. It then
' sizes the cells from the current font and spacing and flows them into one Table per page, held
' in m_ActivityPageTables. Refresh repeats the sizing and flow without rebuilding cells, so
' formatting changes keep the chosen words. Drawing walks the same per-page tables for screen or
' PDF output, and settings round-trip through XML, including an older legacy layout read by
' LoadLegacyActivitySettings.
Imports VisualHint.SmartPropertyGrid
Imports dbAutoTrack.PDFWriter.Graphics
Imports System.Xml
Imports System.Xml.XPath
Imports ZallaLor.VocabularyWF4.PropertyEditors

''' <summary>
''' A word-list activity whose pages come from ActivityDataTable cells; each layout pass replaces
''' the per-page tables and rebuilds the word bank drawing object held here.
''' </summary>
Public Class MatchingActivity
    Inherits WordlistActivity

#Region "Private Member Variables"

    ''' <summary>
    ''' One Table per laid-out page, in page order; Draw and DrawPdf index it by page number and
    ''' AddWordBank reads the last entry, so ActivityLayout clears and refills it on every pass.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection
    ''' <summary>
    ''' Word bank drawing object; built by AddWordBank and drawn on every page request before the
    ''' activity table.
    ''' </summary>
    Private m_MyWordBank As New WordBank1
    ''' <summary>
    ''' Shared by all instances: each constructor call adds one, and Initiate appends the current
    ''' count to the title, so the third instance created is titled "Matching 3" unless another is
    ''' created before Initiate runs.
    ''' </summary>
    Private Shared m_ActivityCount As Integer

#End Region 'Private Member Variables

#Region "Public Properties"

    ''' <summary>
    ''' Grid validation keeps the value within 5 to 100; AcquireMaximumWords hands it to the base
    ''' class.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100)> _
    <System.ComponentModel.Browsable(True)> _
    Public Property MaximumWords() As Integer = 25

    ''' <summary>
    ''' Exposed to the base class through IsRandomized.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <PropertyValueDisplayedAs(New String() {"", ""})> _
    Public Property Randomized() As Boolean = True

    <System.ComponentModel.Browsable(True)> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyLook("Name", GetType(PropertyFontNameLook))> _
    <PropertyValueDisplayedAs("Underline", "Yes", "No")> _
    <PropertyFeel("Underline", "list")> _
    <PropertyFeel("Name", "editlist")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyValueDisplayedAs("Bold", "Yes", "No")> _
    <PropertyFeel("Bold", "list")> _
    <PropertyValueDisplayedAs("Italic", "Yes", "No")> _
    <PropertyFeel("Italic", "list")> _
Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' A Nothing value or a size of 145 points or more is ignored and the previous font
            ' stays, so asking for 150 points leaves the font unchanged; this keeps the 144-point
            ' maximum stated in the grid comment.
            If Not value Is Nothing Then
                If value.Size < 145 Then
                    _textFont = value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing field, first set by the constructor through the setter and disposed in Dispose.
    ''' </summary>
    Private _textFont As Font

    ''' <summary>
    ''' Color of the number and question labels; answer labels are colored through KeyColor instead.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Editor(GetType(EditorColor), GetType(System.Drawing.Design.UITypeEditor)), ForceEditor> _
    Public Property TextColor() As Color = Color.Black

    ''' <summary>
    ''' Applied to each answer from its OriginalTextCase during formatting, so switching case and
    ''' back restores the word as it was entered.
    ''' </summary>
    <PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase", "Original Case"})> _
<System.ComponentModel.Browsable(True)> _
Public Property TextCase() As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase

    ''' <summary>
    ''' Set as AnswerFontColor on every answer label during formatting.
    ''' </summary>
    <System.ComponentModel.Editor(GetType(EditorColor), GetType(System.Drawing.Design.UITypeEditor)), _
    System.ComponentModel.Browsable(True), ForceEditor()> _
    Public Property KeyColor() As Color = Color.Red

    ''' <summary>
    ''' Chooses one full-width column or two half-width columns, in both cell sizing and layout.
    ''' </summary>
    <PropertyValueDisplayedAs(New String() {"1 Column", "2 Columns"})> _
    <System.ComponentModel.Browsable(True)> _
Public Property Columns() As ColumnsEnumeration = ColumnsEnumeration.Columns1

    ''' <summary>
    ''' Extra height, 0 to 100, added below each question label to make the cell height.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100)> _
    <System.ComponentModel.Browsable(True)> _
    Public Property VerticalSpacing() As Integer = 15

    ''' <summary>
    ''' Word bank settings; they add their own grid entries and XML, and supply the font, colors,
    ''' columns, numbering and border passed to the word bank build.
    ''' </summary>
    Public Property WordBank() As WordBankPropertiesA = New WordBankPropertiesA

    ''' <summary>
    ''' Answer line length, width and color; the length choice scales the widest answer in
    ''' ApplyActivityTableFormatting.
    ''' </summary>
    Public Property AnswerLines() As AnswerLinePropertiesC = New AnswerLinePropertiesC

#End Region 'Public Properties

#Region "Public Methods - Initialization"

    ''' <summary>
    ''' Adds the base properties, then an Activity category whose entries bind to this object's
    ''' properties by name, then the word bank and answer line groups.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim rootEnum As PropertyEnumerator = Nothing
        Dim propEnum As PropertyEnumerator = Nothing

        ' Reassigning propGrid keeps every later append on the grid the base call returns.
        propGrid = MyBase.GetInitialProperties(propGrid)

        rootEnum = propGrid.AppendRootCategory(1, "Activity")

        propEnum = propGrid.AppendProperty(rootEnum, 4, "Maximum Words", _
                                           Me, "MaximumWords", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        ' Maximum Words and Randomized are tagged Generate, unlike the display settings below,
        ' which are all tagged Refresh1.
        propEnum.Property.Tag = PropertyTagEnumeration.Generate
        propEnum.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."

        propEnum = propGrid.AppendProperty(rootEnum, 2, "Randomized", _
                                           Me, "Randomized", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        propEnum.Property.Value.Look = New PropertyCheckboxLook
        propEnum.Property.Tag = PropertyTagEnumeration.Generate
        propEnum.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."

        ' The hide attributes keep four Font sub-properties out of the grid.
        propEnum = propGrid.AppendProperty(rootEnum, 1, "Font", _
                                           Me, "TextFont", "", _
                                           New PropertyHideAttribute("GdiCharSet"), _
                                           New PropertyHideAttribute("GdiVerticalFont"), _
                                           New PropertyHideAttribute("Strikeout"), _
                                           New PropertyHideAttribute("Unit"))
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        propEnum = propGrid.AppendProperty(rootEnum, 1, "Color", Me, "TextColor", "")
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        propEnum = propGrid.AppendProperty(rootEnum, 1, "Case", Me, "TextCase", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("list")
        propEnum.Property.Comment = "Specifies the case the activity text is displayed in."
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1

        propEnum = propGrid.AppendProperty(rootEnum, 1, "Key Color", Me, "KeyColor", "")
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        propEnum = propGrid.AppendProperty(rootEnum, 3, "Columns", _
          Me, "Columns", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        propEnum.Property.Value.Look = New PropertyRadioButtonLook
        ' Sizing the row by the count of displayed values gives each radio option its own line, so
        ' the two column choices make the row two lines tall.
        propEnum.Property.HeightMultiplier = propEnum.Property.Value.GetDisplayedValues.Length
        propEnum.Property.Comment = "Specifies the number of columns."
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1

        propEnum = propGrid.AppendProperty(rootEnum, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

        ' BottomPadding is a base class property bound by name; ActivityLayout adds it to the last
        ' table's height.
        propEnum = propGrid.AppendProperty(rootEnum, 5, "Bottom Padding", Me, "BottomPadding", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."

        ' The sub-property objects append their entries to the same grid after the Activity
        ' category.
        Me.WordBank.GetProperties(propGrid)
        Me.AnswerLines.GetProperties(propGrid)

    End Sub

    ''' <summary>
    ''' Sets the default 12-point worksheet font, the activity name, title and instructions; the
    ''' shared count is raised here but only read later by Initiate.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.TextFont = FontUtilities.GetDefaultWorksheetFont(12)
        m_ActivityCount += 1
        MyBase.ActivityName = "Matching"

        MyBase.TitleText = "Matching Activity"
        MyBase.InstructionsText = "Clues are listed below. Print the word that matches the clue on the blank line by the clue."
    End Sub

    ''' <summary>
    ''' Both overloads run the base setup first and then build the title from ActivityName and the
    ''' shared count.
    ''' </summary>
    Public Overrides Sub Initiate()
        MyBase.Initiate()

        MyBase.ActivityTitle = MyBase.ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)

        MyBase.ActivityTitle = MyBase.ActivityName & " " & m_ActivityCount
    End Sub

#End Region 'Public Methods - Initialization

#Region "Public Methods - Worksheet Generation"

    ''' <summary>
    ''' Data file choice is left entirely to the Display object.
    ''' </summary>
    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' Prepares a fresh activity with one empty page and no cells laid out; the Finally block
    ''' restores the cursor even if drawing throws.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        Try
            Cursor.Current = Cursors.WaitCursor
            MyBase.AddNewPage()

            Display.LoadPropertyGrid(Me)

            MyBase.Zoom = MySettings.AppSettings.Zoom
            Me.DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the display after a file load. A legacy file has its cells rebuilt from the working
    ''' word list and its data loaded, while other files have already restored ActivityDataTable in
    ''' ReadDocumentProperties, so only formatting and layout run; with an empty working list just
    ''' the blank page is drawn.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            MyBase.Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)

            ' Add a page.
            MyBase.AddNewPage()

            If MyBase.WorkingWordlist.Count > 0 Then
                If MyBase.OpenedFromLegacyFile Then
                    BuildActivityDataTable()
                    LoadActivityData()
                    ' The word bank list must be filled before ActivityLayout, which passes it to
                    ' the word bank build.
                    FillWordBankList(MyBase.WorkingWordlist, Me.WordBank.WordOrder)
                End If

                ' Formatting must come before layout because the flow uses the cell heights set
                ' there.
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If

            Me.DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Full rebuild: pages are replaced by one, selections reapplied and the working list reloaded,
    ''' then cells created, filled, sized and laid out. The order matters: data fills labels of
    ''' cells that must already exist, formatting measures the answer text just set, and layout uses
    ''' the resulting heights and the word bank list.
    ''' </summary>
    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            ' Starting from a single page keeps page indexes in step with the tables
            ' ActivityLayout adds, beginning at page 0.
            MyBase.Pages.Clear()
            MyBase.AddNewPage()

            UpdateWordlistSelectionChanges()
            LoadWorkingWordlist()

            If MyBase.WorkingWordlist.Count > 0 Then
                BuildActivityDataTable()
                GenerateActivityData()
                ApplyActivityTableFormatting()
                FillWordBankList(MyBase.WorkingWordlist, Me.WordBank.WordOrder)
                ActivityLayout()
            End If

            Me.DrawPage()
            My.Forms.FormWorkspace.MenuUpdate()

            ' Marks the activity as changed after every regeneration, even when the working list
            ' is empty.
            MyBase.ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Resizes and reflows the existing cells without choosing new words. Level 2 also refills the
    ''' word bank list; any other level keeps the current one, as ApplyFontChange does by passing 1.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            Cursor.Current = Cursors.WaitCursor
            MyBase.SetupDocument()

            If MyBase.WorkingWordlist.Count > 0 Then
                ApplyActivityTableFormatting()

                If level = 2 Then
                    FillWordBankList(MyBase.WorkingWordlist, Me.WordBank.WordOrder)
                End If

                ActivityLayout()
            End If

            Me.DrawPage()

            My.Forms.FormWorkspace.MenuUpdate()
            MyBase.ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Lets the base class read the grid's word limit.
    ''' </summary>
    Public Overrides Function AcquireMaximumWords() As Integer
        Return MaximumWords
    End Function

    Public Overrides Function IsRandomized() As Boolean
        Return Randomized
    End Function

    ''' <summary>
    ''' Takes the new font's name and style but keeps each current size, so a 12-point activity font
    ''' stays 12 points when an 18-point font is applied; the word bank font changes the same way,
    ''' then a level 1 refresh reflows without refilling the word bank.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As System.Drawing.Font)
        MyBase.ApplyFontChange(newFont)
        Me.TextFont = New Drawing.Font(newFont.Name, Me.TextFont.Size, newFont.Style)
        Me.WordBank.TextFont = New Drawing.Font(newFont.Name, Me.WordBank.TextFont.Size, newFont.Style)
        Me.Refresh(1)
    End Sub

#End Region 'Public Methods - Worksheet Generation

#Region "Private Methods - Table Layout and Content Generation"

    ''' <summary>
    ''' Replaces all cells with one per working word, each holding number, answer and question
    ''' labels named for lookup and one line used as the answer underline; the labels stay empty
    ''' until GenerateActivityData or loaded data fills them.
    ''' </summary>
    Private Sub BuildActivityDataTable()
        Dim cell As Cell
        Dim lbl As XLabel
        Dim ln As XLine

        MyBase.ActivityDataTable.Cells.Clear()
        For i As Integer = 0 To MyBase.WorkingWordlist.Count - 1
            cell = New Cell
            lbl = New XLabel("number")
            cell.Labels.Add(lbl)
            lbl = New XLabel("answer")
            cell.Labels.Add(lbl)
            lbl = New XLabel("question")
            cell.Labels.Add(lbl)
            ln = New XLine()
            cell.Lines.Add(ln)
            MyBase.ActivityDataTable.Cells.Add(cell)
        Next
    End Sub

    ''' <summary>
    ''' Sizes every cell for the current page width, font, case and spacing, and sets the table
    ''' height to the sum of the cell heights. It takes two passes because the answer line length
    ''' depends on the widest answer among all cells.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()
        Dim cellWidth, totalActivityTableHeight As Single
        Dim lineSpacing As Integer
        Dim lineWidth, longestAnswerWidth, answerLineLength, nextAnswerWidth As Integer
        Dim cell As Cell
        Dim lbl As XLabel
        Dim ln As XLine

        ' Only page 0's work area is read, so every cell is sized for its width.
        MyBase.ActivityDataTable.Width = MyBase.Pages.Item(0).WorkArea.Width
        MyBase.ActivityDataTable.Left = MyBase.Pages.Item(0).WorkArea.Left
        ' Height of one line of text in the current font, used for the number and answer labels.
        lineSpacing = StringUtilities.GetSingleLineStringHeight("SomeText", Me.TextFont)
        lineWidth = Me.VerticalSpacing

        If Me.Columns = ColumnsEnumeration.Columns1 Then
            cellWidth = MyBase.Pages.Item(0).WorkArea.Width
        Else
            ' Two columns take half the work area less 20, so a width of 750 gives 375 - 20 = 355;
            ' CInt rounds halves to even, so 751 gives 376 - 20 = 356.
            cellWidth = CInt(MyBase.Pages.Item(0).WorkArea.Width / 2) - 20
        End If

        ' First pass: apply the case to each answer from its original text and keep the widest
        ' result.
        For Each cell In MyBase.ActivityDataTable.Cells
            lbl = cell.Labels("answer")
            lbl.Font = Me.TextFont
            lbl.Text = StringUtilities.ApplyTextCase(lbl.OriginalTextCase, Me.TextCase)
            nextAnswerWidth = StringUtilities.GetStringWidth(lbl.Text, lbl.Font)
            If longestAnswerWidth < nextAnswerWidth Then
                longestAnswerWidth = nextAnswerWidth
            End If
        Next

        ' Large and XLarge stretch the widest answer by 1.2 and 1.4, so a widest answer of 100
        ' gives a line of 100, 120 or 140.
        Select Case Me.AnswerLines.LineLength
            Case LineLengthEnumeration.Regular
                answerLineLength = longestAnswerWidth
            Case LineLengthEnumeration.Large
                answerLineLength = CInt(longestAnswerWidth * 1.2)
            Case LineLengthEnumeration.XLarge
                answerLineLength = CInt(longestAnswerWidth * 1.4)
        End Select

        ' Room reserved for the widest number, measured on "100." once there are more than 99
        ' cells and on "99." otherwise; ActivityLayout uses the same rule to right-align numbers.
        Dim maxNumberWidth As Integer
        If MyBase.ActivityDataTable.Cells.Count > 99 Then
            maxNumberWidth = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Else
            maxNumberWidth = StringUtilities.GetStringWidth("99.", Me.TextFont)
        End If

        For Each cell In MyBase.ActivityDataTable.Cells
            cell.Width = cellWidth
            lbl = cell.Labels("number")
            lbl.DrawInRectangle = False
            lbl.FontColor = Me.TextColor
            lbl.Font = Me.TextFont
            lbl.Width = StringUtilities.GetStringWidth(lbl.Text, lbl.Font)
            lbl.Height = lineSpacing

            ' Answer labels are 5 wider than the line length and flagged as answers, so they carry
            ' the key color.
            lbl = cell.Labels("answer")
            lbl.DrawInRectangle = False
            lbl.Answer = True
            lbl.AnswerFontColor = Me.KeyColor
            lbl.Width = answerLineLength + 5
            lbl.Height = lineSpacing

            ' With a cell of 355, a number width of 24 and a line of 120, the question gets 355 -
            ' 24 - 120 - 20 = 191 and starts 24 + 5 + 125 + 10 = 164 from the cell's left, ending
            ' exactly at its right edge.
            lbl = cell.Labels("question")
            lbl.DrawInRectangle = True
            lbl.FontColor = Me.TextColor
            lbl.Font = Me.TextFont
            ' The question takes the width left after the reserved number width, the answer
            ' line and the gaps used in ActivityLayout.
            lbl.Width = CInt(cell.Width - maxNumberWidth - answerLineLength - 20)
            ' The question's measured height plus 4 decides how tall the row is.
            lbl.Height = StringUtilities.GetLabelHeight(lbl) + 4

            ln = cell.Lines(0)
            ln.LineWidth = Me.AnswerLines.LineWidth
            ln.Color = Me.AnswerLines.LineColor

            ' Cell height is the question height plus VerticalSpacing, e.g. 40 + 15 = 55.
            cell.Height = lbl.Height + lineWidth
            totalActivityTableHeight += cell.Height
        Next
        MyBase.ActivityDataTable.Height = totalActivityTableHeight
    End Sub

    ''' <summary>
    ''' Flows the formatted cells down the columns of one Table per page, moving to the second
    ''' column or a new page when the next cell will not fit, then places labels and underlines
    ''' horizontally, pads the last table and builds the word bank.
    ''' </summary>
    Private Sub ActivityLayout()
        ' Assign blank lines to the cells.

        Dim itemsPerColumn, itemsPerCurrentColumn As Integer
        Dim nPage, nColumn, numberWidth, itemsLeft As Integer
        Dim table, newTable As Table
        Dim column As Column
        Dim cell As Cell
        Dim columnIndex, nextY, nextHeight As Single

        m_ActivityPageTables.Clear()

        ' Any value other than 1 is laid out as two equal columns.
        nColumn = Enumerations.GetColumnsFromEnumeration(Me.Columns)

        ' Set up the first table - page 0.
        table = New Table
        table.Height = MyBase.Pages.Item(0).WorkArea.Height
        table.Width = MyBase.Pages.Item(0).WorkArea.Width
        table.Left = MyBase.Pages.Item(0).WorkArea.Left
        table.Top = MyBase.Pages.Item(0).WorkArea.Top

        ' Now set up the columns.    
        If nColumn = 1 Then
            column = New Column
            column.Left = table.Left
            column.Width = table.Width
            table.Columns.Add(column)
        Else
            column = New Column
            column.Left = table.Left
            column.Width = CInt(table.Width / 2)
            table.Columns.Add(column)

            column = New Column
            column.Left = table.Left + CInt(table.Width / 2)
            column.Width = CInt(table.Width / 2)
            table.Columns.Add(column)
        End If

        m_ActivityPageTables.Add(table)

        ' Set initial values.
        nPage = 0
        ' nextY holds the height still free in the current column and nextHeight the top for the
        ' next cell; both restart whenever a column or page starts.
        nextY = table.Height
        nextHeight = table.Top

        ' Quota of cells for the first column, from the total and the column count; only the
        ' two-column case uses it to switch columns.
        itemsPerColumn = Utilities.EvenDistribution(MyBase.ActivityDataTable.Cells.Count, nColumn)
        itemsPerCurrentColumn = 0
        itemsLeft = 0


        For Each cell In MyBase.ActivityDataTable.Cells
            ' A cell taller than the free height moves to column 1 when the table is on column 0
            ' of two, and otherwise to a new page.
            If nextY < cell.Height Then
                If itemsPerCurrentColumn = 0 And nColumn = 2 Then
                    ' Need to reset to Column 0.
                    itemsPerCurrentColumn = 1
                    nextHeight = table.Top
                    nextY = table.Height
                Else
                    ' Need to add a new page.
                    newTable = MyBase.AddNewPage()
                    table = New Table
                    table.Width = newTable.Width
                    table.Left = newTable.Left
                    table.Top = newTable.Top
                    table.Height = newTable.Height

                    If nColumn = 1 Then
                        column = New Column
                        column.Left = table.Left
                        column.Width = table.Width
                        table.Columns.Add(column)
                    Else
                        column = New Column
                        column.Left = table.Left
                        column.Width = CInt(table.Width / 2)
                        table.Columns.Add(column)
                        column = New Column
                        column.Left = table.Left + CInt(table.Width / 2)
                        column.Width = CInt(table.Width / 2)
                        table.Columns.Add(column)
                    End If

                    nextHeight = table.Top
                    nextY = table.Height
                    m_ActivityPageTables.Add(table)

                    ' Reset to Column 0.
                    itemsPerCurrentColumn = 0
                    ' nPage counts cells placed so far, so this is the number still to place; with
                    ' 30 cells and 22 placed, the new page's quota comes from the remaining 8.
                    itemsLeft = MyBase.ActivityDataTable.Cells.Count - nPage
                    itemsPerColumn = Utilities.EvenDistribution(itemsLeft, nColumn)
                    itemsLeft = 0
                End If
            End If

            cell.Top = nextHeight
            cell.Labels("number").Top = nextHeight
            cell.Labels("question").Top = nextHeight
            cell.Labels("answer").Top = nextHeight

            ' The underline sits at the bottom of the answer label, one text line below the cell
            ' top.
            cell.Lines.Item(0).Y1 = cell.Top + cell.Labels("answer").Height
            cell.Lines.Item(0).Y2 = cell.Top + cell.Labels("answer").Height

            ' itemsPerCurrentColumn serves as the index of the column being filled, 0 or 1.
            table.Columns(itemsPerCurrentColumn).Cells.Add(cell)
            nextHeight = cell.Top + cell.Height
            table.Columns(itemsPerCurrentColumn).Height += cell.Height
            nextY = nextY - cell.Height
            nPage += 1
            itemsLeft += 1

            ' Once column 0 holds its quota in a two-column table, the rest start column 1 from
            ' the top; with a quota of 5, the sixth cell starts column 1 even if column 0 had
            ' room.
            If itemsLeft = itemsPerColumn AndAlso (itemsPerCurrentColumn = 0 And nColumn = 2) Then
                ' Need to reset to Column 0.
                itemsPerCurrentColumn = 1
                nextHeight = table.Top
                nextY = table.Height
            End If
        Next

        ' Each table's ActualHeight becomes its tallest column, which AddWordBank uses to find the
        ' free space below.
        For Each table In m_ActivityPageTables
            columnIndex = 0
            ' Sync column heights.
            For Each column In table.Columns
                If column.Height > columnIndex Then
                    columnIndex = column.Height
                End If
            Next
            table.ActualHeight = columnIndex
        Next
        Dim spaceWidth As Integer

        ' Same reserved number width rule as ApplyActivityTableFormatting, so both methods agree
        ' on where the answer and question start.
        If MyBase.ActivityDataTable.Cells.Count > 99 Then
            spaceWidth = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Else
            spaceWidth = StringUtilities.GetStringWidth("99.", Me.TextFont)
        End If

        For Each table In m_ActivityPageTables
            For Each column In table.Columns
                For Each cell In column.Cells
                    If column.Index = 0 Then
                        cell.Left = column.Left
                    Else
                        cell.Left = column.Left + 20
                    End If

                    ' Move the number left by enough to accommodate the largest number.
                    cell.Left = column.Left
                    ' With a reserved width of 24 and "7." measuring 14, the number starts 10 in
                    ' from the cell's left, so one- and two-digit numbers end at the same edge.
                    cell.Labels("number").Left = cell.Left + spaceWidth - cell.Labels("number").Width
                    ' Gaps of 5 between number and answer and 10 between answer and question. The
                    ' question width subtracts the same gaps.
                    cell.Labels("answer").Left = cell.Labels("number").Left + cell.Labels("number").Width + 5
                    cell.Labels("question").Left = cell.Labels("answer").Left + cell.Labels("answer").Width + 10
                    ' The underline spans the full answer label width.
                    cell.Lines(0).X1 = cell.Labels("answer").Left
                    cell.Lines(0).X2 = cell.Labels("answer").Left + cell.Labels("answer").Width
                Next
            Next
        Next

        Dim tbl As Table
        ' Bottom padding is added only to the last page's table, so the word bank starts that far
        ' below the final row.
        tbl = m_ActivityPageTables.Item(m_ActivityPageTables.Count - 1)
        tbl.ActualHeight = tbl.ActualHeight + MyBase.BottomPadding

        ' Add a WordBank if it is visible.
        If Me.WordBank.Visible = True Then
            m_MyWordBank.Visible = True
            AddWordBank()
        Else
            m_MyWordBank.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Places the word bank in the space left under the activity on the last page. It indexes
    ''' m_ActivityPageTables with the last page index, so it needs one activity table per page, as
    ''' ActivityLayout produces when it starts from a single page.
    ''' </summary>
    Private Sub AddWordBank()
        ' Get information about the active page's workarea and the table.
        Dim wbPage As Integer
        wbPage = Pages.Count - 1
        Dim tableWorkArea As Table
        tableWorkArea = Pages(wbPage).WorkArea
        Dim x, width, availableY, availableHeight As Single

        x = tableWorkArea.Left
        width = tableWorkArea.Width
        ' A work area 900 high holding a table of actual height 600 leaves 300, starting at the
        ' table top plus 600.
        availableHeight = tableWorkArea.Height - m_ActivityPageTables.Item(wbPage).ActualHeight
        availableY = m_ActivityPageTables.Item(wbPage).Top + m_ActivityPageTables.Item(wbPage).ActualHeight

        ' Passing AddNewPage gives the word bank build a way to add pages itself.
        Dim newPageProc As New AddNewPageDelegate(AddressOf Me.AddNewPage)
        m_MyWordBank.Build(x, width, availableY, availableHeight, wbPage, WordBankList, Me.WordBank.Border.Color, _
         Me.WordBank.Border.LineWidth, Me.WordBank.Border.Visible, Me.WordBank.TextFont, _
         Me.WordBank.Columns, Me.WordBank.TextColor, Me.WordBank.Numbered, Me.WordBank.TextCase, newPageProc)
    End Sub

    ''' <summary>
    ''' Copies each working word's word and clue into new items in the active list, then fills the
    ''' cells in order with a 1-based number, the answer and the clue. The answer is also kept as
    ''' OriginalTextCase so formatting can reapply any case later. The loop stops when the active
    ''' list runs out, so any extra cells keep their old text; with cells from
    ''' BuildActivityDataTable the counts match.
    ''' </summary>
    Public Sub GenerateActivityData()
        ' Assign words to the various cells.
        Dim cell As Cell
        Dim i As Integer
        Dim activityItem As WordItem

        ' Clearing first stops repeated regenerations from appending duplicates.
        MyBase.ActiveWordlist.Clear()

        For i = 0 To MyBase.WorkingWordlist.Count - 1
            activityItem = New WordItem
            activityItem.Word = MyBase.WorkingWordlist(i).Word
            activityItem.Clue = MyBase.WorkingWordlist(i).Clue
            MyBase.ActiveWordlist.Add(activityItem)
        Next

        i = 0

        For Each cell In MyBase.ActivityDataTable.Cells

            cell.Labels("number").Text = CStr(i + 1) & "."
            cell.Labels("answer").Text = MyBase.ActiveWordlist.Item(i).Word
            cell.Labels("answer").OriginalTextCase = MyBase.ActiveWordlist.Item(i).Word
            cell.Labels("question").Text = MyBase.ActiveWordlist.Item(i).Clue

            i += 1
            If i = MyBase.ActiveWordlist.Count Then Exit Sub
        Next
    End Sub
#End Region ' Private Methods - Table Layout and Content Generation

#Region "Public Methods - Serialization"

    ''' <summary>
    ''' Reads an older XML layout: common settings through the base, then Name/Type/Value groups
    ''' found under the first ActivitySettings element, mapped onto properties by name. With
    ''' loadSettingsOnly it stops there; otherwise it also reads the legacy word list, the word list
    ''' file path and the active word list.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)
        Dim node As System.Xml.XPath.XPathNavigator
        Dim someText As String
        Dim dataCollection As New DataCollection
        Dim propItem As DataItem = Nothing

        Dim activityList As XPathNodeIterator

        MyBase.LoadLegacyCommonActivitySettings(navigator)

        ' Settings
        activityList = navigator.SelectDescendants("ActivitySettings", _
                                                     "Schoolhouse Technologies", True)
        activityList.MoveNext()
        Dim lastPage As XPathNodeIterator = activityList.Current.SelectChildren(XPathNodeType.Element)
        Dim nextPage As XPathNodeIterator
        Dim nextPageItem As XPathNodeIterator
        Do While lastPage.MoveNext()
            nextPage = lastPage.Current.SelectChildren(XPathNodeType.Element)
            Do While nextPage.MoveNext()
                node = nextPage.Current
                someText = node.Name
                ' A Name starts a new item, Type and Value fill it and Value adds it, so each
                ' setting needs its Name before its Type and Value, and a Name with no Value is
                ' dropped.
                If someText = "Name" Then
                    propItem = New DataItem
                    propItem.ItemA = node.Value
                ElseIf someText = "Type" Then
                    propItem.ItemB = node.Value
                ElseIf someText = "Value" Then
                    propItem.ItemC = node.Value
                    dataCollection.Add(propItem)
                End If
                ' The same Name/Type/Value check repeats at the next two levels, so groups nested
                ' deeper than that are ignored.
                nextPageItem = nextPage.Current.SelectChildren(XPathNodeType.Element)
                Do While nextPageItem.MoveNext()
                    node = nextPageItem.Current
                    someText = node.Name
                    If someText = "Name" Then
                        propItem = New DataItem
                        propItem.ItemA = node.Value
                    ElseIf someText = "Type" Then
                        propItem.ItemB = node.Value
                    ElseIf someText = "Value" Then
                        propItem.ItemC = node.Value
                        dataCollection.Add(propItem)
                    End If
                    Dim nextItem = nextPageItem.Current.SelectChildren(XPathNodeType.Element)
                    Do While nextItem.MoveNext()
                        node = nextItem.Current
                        someText = node.Name
                        If someText = "Name" Then
                            propItem = New DataItem
                            propItem.ItemA = node.Value
                        ElseIf someText = "Type" Then
                            propItem.ItemB = node.Value
                        ElseIf someText = "Value" Then
                            propItem.ItemC = node.Value
                            dataCollection.Add(propItem)
                        End If
                    Loop
                Loop
            Loop
        Loop

        ' Unknown names are skipped; numeric settings go through CInt, so non-numeric text throws.
        For Each propItem In dataCollection
            Select Case propItem.ItemA
                Case "ActivityTextColor"
                    Me.TextColor = Utilities.GetColorFromString(propItem.ItemC)
                Case "ActivityFont"
                    Me.TextFont = FontUtilities.GetFontFromString(propItem.ItemC)
                Case "ActivityTextCase"
                    Me.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(propItem.ItemC)
                Case "ActivityMaximumWords"
                    MaximumWords = CInt(propItem.ItemC)
                Case "AnswerColor"
                    Me.KeyColor = Utilities.GetColorFromString(propItem.ItemC)
                Case "Randomized"
                    Me.Randomized = Utilities.GetBooleanFromYesNo(propItem.ItemC)
                Case "Columns"
                    Me.Columns = Enumerations.ColumnsStringToEnumeration(propItem.ItemC)
                Case "LineSpacing"
                    Me.VerticalSpacing = CInt(propItem.ItemC)
                    ' Word Bank options
                Case "WordBankFont"
                    Me.WordBank.TextFont = FontUtilities.GetFontFromString(propItem.ItemC)
                Case "WordBankColor"
                    Me.WordBank.TextColor = Utilities.GetColorFromString(propItem.ItemC)
                Case "WordBankVisible"
                    Me.WordBank.Visible = Utilities.GetBooleanFromYesNo(propItem.ItemC)
                Case "WordBankNumbered"
                    Me.WordBank.Numbered = Utilities.GetBooleanFromYesNo(propItem.ItemC)
                Case "WordBankTextCase"
                    Me.WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(propItem.ItemC)
                Case "WordBankWordOrder"
                    Me.WordBank.WordOrder = Enumerations.WordOrderStringToEnumeration(propItem.ItemC)
                Case "WordBankColumns"
                    Me.WordBank.Columns = CInt(propItem.ItemC)
                Case "WordBankBorderVisible"
                    Me.WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(propItem.ItemC)
                Case "WordBankBorderColor"
                    Me.WordBank.Border.Color = Utilities.GetColorFromString(propItem.ItemC)
                Case "WordBankBorderWidth"
                    Me.WordBank.Border.LineWidth = CInt(propItem.ItemC)
                Case "AnswerLineColor"
                    Me.AnswerLines.LineColor = Utilities.GetColorFromString(propItem.ItemC)
                Case "AnswerLineWidth"
                    Me.AnswerLines.LineWidth = CInt(propItem.ItemC)
                Case "WordSpace"
                    Me.AnswerLines.LineLength = Enumerations.LineLengthStringToEnumeration(propItem.ItemC)
            End Select
        Next
        If loadSettingsOnly Then Exit Sub
        ' Get the WordList
        activityList = navigator.SelectDescendants("WordList", _
                                                   "Schoolhouse Technologies", True)
        activityList.MoveNext()
        ' Each child element becomes one WordItem filled from its Word, Clue, Selected, Active,
        ' Placed and WordNumber children; Boolean.Parse accepts only True or False in any letter
        ' case.
        Dim lastWord As XPathNodeIterator = activityList.Current.SelectChildren(XPathNodeType.Element)
        Dim wordItem As WordItem
        Do While lastWord.MoveNext()
            wordItem = New WordItem
            nextPage = lastWord.Current.SelectChildren(XPathNodeType.Element)
            Do While nextPage.MoveNext()
                node = nextPage.Current
                someText = node.Name
                If someText = "Word" Then
                    wordItem.Word = node.Value
                ElseIf someText = "Clue" Then
                    wordItem.Clue = node.Value
                ElseIf someText = "Selected" Then
                    wordItem.Selected = Boolean.Parse(node.Value)
                ElseIf someText = "Active" Then
                    wordItem.Active = Boolean.Parse(node.Value)
                ElseIf someText = "Placed" Then
                    wordItem.Placed = Boolean.Parse(node.Value)
                ElseIf someText = "WordNumber" Then
                    wordItem.WordNumber = CInt(node.Value)
                End If
            Loop
            ' Legacy words go to LegacyWordlist, not the working list.
            MyBase.LegacyWordlist.Add(wordItem)
        Loop

        activityList = navigator.SelectDescendants("WordListFilePath", _
                                                     "Schoolhouse Technologies", True)
        activityList.MoveNext()
        lastWord = activityList.Current.SelectChildren(XPathNodeType.Element)
        Do While lastWord.MoveNext()
            node = lastWord.Current
            someText = node.Name
            ' Only a FilePath child sets the path; if there are several, the last one wins.
            If someText = "FilePath" Then
                MyBase.WordlistFilePath = node.Value
            End If
        Loop

        ' Get the Active WordList
        activityList = navigator.SelectDescendants("ActiveWordList", _
                                                   "Schoolhouse Technologies", True)
        activityList.MoveNext()
        lastWord = activityList.Current.SelectChildren(XPathNodeType.Element)

        Do While lastWord.MoveNext()
            wordItem = New WordItem
            nextPage = lastWord.Current.SelectChildren(XPathNodeType.Element)
            Do While nextPage.MoveNext()
                node = nextPage.Current
                someText = node.Name
                If someText = "Word" Then
                    wordItem.Word = node.Value
                ElseIf someText = "Clue" Then
                    wordItem.Clue = node.Value
                End If
            Loop
            ' Active words carry only their word and clue.
            MyBase.ActiveWordlist.Add(wordItem)
        Loop
    End Sub

    ''' <summary>
    ''' Reads in the order WriteProperties writes: activity properties, word bank, answer lines,
    ''' then, unless settings only, the filters, the four word lists and the saved cells. Restoring
    ''' ActivityDataTable here lets GenerateFromFile skip rebuilding cells for non-legacy files. It
    ''' always returns True.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Me.WordBank.ReadProperties(navigator)
        Me.AnswerLines.ReadProperties(navigator)
        If loadSettingsOnly Then Return True
        Display.FilterLevels.ReadProperties(navigator)
        Display.FilterClassifications.ReadProperties(navigator)
        MyBase.ActivityWordlist.ReadProperties(navigator, "Wordlist")
        MyBase.WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        MyBase.ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        MyBase.WordBankList.ReadProperties(navigator, "WordBankList")
        MyBase.ActivityDataTable.ReadProperties(navigator, "ActivityData")
        Return True
    End Function

    ''' <summary>
    ''' A Nothing writer is returned unchanged. With saveSettingsOnly only the activity, word bank
    ''' and answer line settings are written; otherwise the filters, word lists and cells follow, in
    ''' the order ReadDocumentProperties reads them.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter
        If writer Is Nothing Then Return writer
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.WordBank.WriteProperties(writer)
        writer = Me.AnswerLines.WriteProperties(writer)
        If saveSettingsOnly Then Return writer
        writer = Display.FilterLevels.WriteProperties(writer)
        writer = Display.FilterClassifications.WriteProperties(writer)
        writer = MyBase.ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = MyBase.WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = MyBase.ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
        writer = MyBase.WordBankList.WriteProperties(writer, "WordBankList")
        writer = MyBase.ActivityDataTable.WriteProperties(writer, "ActivityData")
        Return writer
    End Function

#End Region 'Methods - Serialization

#Region "Public Methods - Drawing"

    ''' <summary>
    ''' The word bank is drawn first for any page number; the activity table only when that page has
    ''' one, so pages beyond the last table show just the word bank. drawKey passes through to the
    ''' table.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub
        Dim table As Table = m_ActivityPageTables.Item(pageNumber)
        table.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
    End Sub

    ''' <summary>
    ''' Same order and page check as Draw, for PDF output.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)
        m_MyWordBank.DrawPdf(pageNumber, graphics)
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub
        Dim table As Table = m_ActivityPageTables.Item(pageNumber)
        table.DrawPdf(graphics, drawKey)
    End Sub

#End Region 'Public Methods - Drawing

#Region "IDisposable Support"

    ' IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the font, page tables, word bank object and the backing fields of the
        ' auto-implemented WordBank and AnswerLines properties; disposedValue stops a second pass.
        If Not Me.disposedValue Then
            If disposing Then
                If Not Me.TextFont Is Nothing Then
                    Me.TextFont.Dispose()
                End If
                If Not Me.m_ActivityPageTables Is Nothing Then
                    Me.m_ActivityPageTables.Dispose()
                End If
                If Not Me.m_MyWordBank Is Nothing Then
                    Me.m_MyWordBank.Dispose()
                End If
                If Not Me._wordBank Is Nothing Then
                    _wordBank.Dispose()
                End If
                If Not Me._answerLines Is Nothing Then
                    _answerLines.Dispose()
                End If
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region 'IDisposable Support

#Region "Public Methods - Tests"

    ''' <summary>
    ''' Runs the base class property tests against this instance.
    ''' </summary>
    Public Overrides Sub RunTests()
        MyBase.TestProperties(Me)
    End Sub

#End Region 'Public Methods - Tests

    ''' <summary>
    ''' Set by the first Dispose call so later calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean

End Class
