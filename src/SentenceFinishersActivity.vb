' Builds a sentence-finisher worksheet in which each chosen sentence is cut at a space near its
' middle. It is shown either as its first half followed by dots or as dots followed by its second
' half, with the full sentence as the answer key and ruled answer lines beneath. Regenerate drives
' the pipeline: BuildActivityDataTable makes one cell per sentence, GenerateActivityData picks and
' cuts the sentences and fills the cells, ApplyActivityTableFormatting sizes every cell, and
' ActivityLayout flows the cells onto pages as one table per page. Draw and DrawPdf then render a
' page from those per-page tables. Settings and data are saved and read as XML, and a separate
' loader handles legacy files.
Option Explicit On

Imports System.ComponentModel
Imports System.Windows.Forms
Imports VisualHint.SmartPropertyGrid
Imports System.Xml
Imports System.Xml.XPath
Imports dbAutoTrack.PDFWriter.Graphics

Public Class SentenceFinishersActivity

    Inherits SentenceActivity

#Region " Admin Variables and Constants "

    ''' <summary>
    ''' One single-column Table per worksheet page, rebuilt by ActivityLayout; Draw and DrawPdf
    ''' index it directly by page number.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection
    ''' <summary>
    ''' Shared across all instances and incremented by each constructor, so the number appended to
    ''' ActivityTitle in Initiate counts activities of this type created in the running process.
    ''' </summary>
    Private Shared m_ActivityCount As Integer
    ''' <summary>
    ''' Used only to pick starter or ender per sentence; the order of sentences comes from
    ''' RandomGenerator instead.
    ''' </summary>
    Private m_MyRandom As New System.Random
    ''' <summary>
    ''' Guards Dispose so the owned font, page tables and answer line settings are released only
    ''' once.
    ''' </summary>
    Private disposedValue As Boolean

    ' Property value variables

    Private _maximumSentences As Integer = 10
    ''' <summary>
    ''' When False, GenerateActivityData keeps the order of WorkingSentences.
    ''' </summary>
    Private _randomized As Boolean = True
    ''' <summary>
    ''' Treated as bit flags: AcquireSelectedFinishersArray tests Starters and Enders independently,
    ''' so both may be set at once.
    ''' </summary>
    Private _finishers As FinisherEnumerations = FinisherEnumerations.Starters
    Private _textFont As Font
    Private _textColor As Color = Color.Black
    Private _keyColor As Color = Color.Red
    Private _verticalSpacing As Integer = 15
    ''' <summary>
    ''' Line width and color copied onto every answer line XLine during formatting; also persisted
    ''' and shown in the grid through its own methods.
    ''' </summary>
    Private _answerLines As New AnswerLinePropertiesA

#End Region

#Region " Activity Properties "

    ''' <summary>
    ''' The grid validator limits edits to 1 through 100, but the setter itself does no checking, so
    ''' legacy loading can assign any sentence count.
    ''' </summary>
    <Browsable(True), _
    PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 1, 100)> _
    Public Property MaximumSentences() As Integer
        Get
            Return _maximumSentences
        End Get
        Set(ByVal value As Integer)
            _maximumSentences = value
        End Set
    End Property

    <PropertyValueDisplayedAs("", "")> _
    <Browsable(True)> _
    Public Property Randomized() As Boolean
        Get
            Return _randomized
        End Get
        Set(ByVal value As Boolean)
            _randomized = value
        End Set
    End Property

    <PropertyValueDisplayedAs("Starters", "Enders")> _
    <Browsable(True)> _
    Public Property Finishers() As FinisherEnumerations
        Get
            Return _finishers
        End Get
        Set(ByVal value As FinisherEnumerations)
            _finishers = value
        End Set
    End Property
    <PropertyValueDisplayedAs("Italic", "Yes", "No")> _
    <PropertyValueDisplayedAs("Underline", "Yes", "No")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Name", "editlist")> _
    <PropertyLook("Name", GetType(PropertyFontNameLook))> _
    <PropertyValueDisplayedAs("Bold", "Yes", "No")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Italic", "list")> _
    <PropertyFeel("Bold", "list")> _
    <PropertyFeel("Underline", "list")> _
    <Browsable(True)> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' Null fonts and sizes of 145 or more are silently ignored, leaving the previous font
            ' in place; 144 is accepted, matching the 144 point limit stated in the grid comment.
            If Not value Is Nothing AndAlso value.Size < 145 Then
                _textFont = value
            End If
        End Set
    End Property

    <ForceEditor()> _
    <Browsable(True)> _
    <Editor(GetType(PropertyEditors.EditorColor), GetType(Drawing.Design.UITypeEditor))> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal value As Color)
            _textColor = value
        End Set
    End Property

    <ForceEditor()> _
    <Browsable(True)> _
    <Editor(GetType(PropertyEditors.EditorColor), GetType(Drawing.Design.UITypeEditor))> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As Color)
            _keyColor = value
        End Set
    End Property

    ''' <summary>
    ''' Besides the gap after each cell, this value is the distance between consecutive answer lines
    ''' and between the sentence text and the first line.
    ''' </summary>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 0, 100)> _
    <Browsable(True)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Integer)
            _verticalSpacing = value
        End Set
    End Property

    Public Property AnswerLines() As AnswerLinePropertiesA
        Get
            Return _answerLines
        End Get
        Set(ByVal value As AnswerLinePropertiesA)
            _answerLines = value
        End Set
    End Property


#End Region

#Region " Shared Activity Properties "

    ''' <summary>
    ''' Appends this activity's category to the grid after the base properties; the three
    ''' data-shaping properties are tagged Generate, while the appearance properties are tagged
    ''' Refresh1, so each group can be told apart when a value changes.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)

        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim propCatActivityInfo As PropertyEnumerator = Nothing
        Dim propInfo As PropertyEnumerator = Nothing

        ' The base class fills in the shared properties first and hands back the grid that the
        ' rest of this method appends to.
        propGrid = MyBase.GetInitialProperties(propGrid)

        ' append root level activity information category
        propCatActivityInfo = propGrid.AppendRootCategory(1, "Activity")

        'maximum sentences
        propInfo = propGrid.AppendProperty(propCatActivityInfo, 4, "Maximum Sentences", _
                                            Me, "MaximumSentences", "")
        propInfo.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propInfo.Property.Tag = PropertyTagEnumeration.Generate
        propInfo.Property.Comment = "Sets the maximum number of sentences to use in the activity. Range 1 to 100."

        'randomize on or off
        propInfo = propGrid.AppendProperty(propCatActivityInfo, 2, "Randomized", _
                                            Me, "Randomized", "")
        propInfo.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        propInfo.Property.Value.Look = New PropertyCheckboxLook
        propInfo.Property.Tag = PropertyTagEnumeration.Generate
        propInfo.Property.Comment = "Indicates whether the sentences in the activity are randomized or in the original order."

        'activity type 
        propInfo = propGrid.AppendProperty(propCatActivityInfo, 2, "Sentence Finishers", _
                                            Me, "Finishers", "")
        propInfo.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        propInfo.Property.Value.Look = New PropertyCheckboxLook
        ' Gives the Finishers row one line of height per displayed value, so every flag's checkbox
        ' is visible at once.
        propInfo.Property.HeightMultiplier = propInfo.Property.Value.GetDisplayedValues().Length
        propInfo.Property.Tag = PropertyTagEnumeration.Generate
        propInfo.Property.Comment = "Sets whether a sentence starter or sentence ender is provided. NOTE: If no finisher is selected, the activity will default to sentence starter."

        'activity text font 
        propInfo = propGrid.AppendProperty(propCatActivityInfo, 1, "Font", _
                                            Me, "TextFont", _
                                            "", New Attribute() {New PropertyHideAttribute("GdiCharSet"), _
                                                                New PropertyHideAttribute("GdiVerticalFont"), _
                                                                New PropertyHideAttribute("Strikeout"), _
                                                                New PropertyHideAttribute("Unit")} _
                                            )
            propInfo.Property.Tag = PropertyTagEnumeration.Refresh1
            propInfo.Property.Comment = "The font used to display the questions. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        'activity text color
        propInfo = propGrid.AppendProperty(propCatActivityInfo, 1, "Color", _
                                            Me, "TextColor", "")
        propInfo.Property.Tag = PropertyTagEnumeration.Refresh1
        propInfo.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        'key text color
        propInfo = propGrid.AppendProperty(propCatActivityInfo, 1, "Key Color", _
                                            Me, "KeyColor", "")
        propInfo.Property.Tag = PropertyTagEnumeration.Refresh1
        propInfo.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        ' vertical spacing
        propInfo = propGrid.AppendProperty(propCatActivityInfo, 5, "Vertical Spacing", _
                                            Me, "VerticalSpacing", "")
        propInfo.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propInfo.Property.Tag = PropertyTagEnumeration.Refresh1
        propInfo.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

        ' The answer line settings add their own entries to the same grid.
        Me.AnswerLines.GetProperties(propGrid)
    End Sub

#End Region

#Region " Construction "

    Public Sub New()
        MyBase.New()
        ' Assigned through the property so the 145 point size check applies; the base font size
        ' here is 12.
        Me.TextFont = GetDefaultWorksheetFont(12)
        m_ActivityCount += 1
        ' ActivityName is later combined with the shared count to form the default title.
        Me.ActivityName = "Sentence Finishers"
        Me.TitleText = "Sentence Finishers"
        Me.InstructionsText = "Only partial sentences are shown below. Create a beginning or an ending for each sentence, and re-write the complete sentence on the lines provided below each sentence."
        Me.OkToPrintForEvaluation = True
    End Sub

#End Region

#Region " Create New Activity "

    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ' With three instances created so far the title becomes "Sentence Finishers 3".
        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount
        Me.OkToPrintForEvaluation = True
    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount
        Me.OkToPrintForEvaluation = True
    End Sub

#End Region

    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

#Region " Worksheet Display "

    ''' <summary>
    ''' Used for a brand new activity: only an empty page is prepared and drawn, since no sentences
    ''' have been chosen yet.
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
    ''' For files in the current format the cells, sentences and text already come from
    ''' ReadDocumentProperties, so only sizing and layout are redone; legacy files must first
    ''' rebuild sentences and cells from their older data.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()

        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            AddNewPage()

            ' The legacy loader stores sentences in ActiveSentences, and LoadActiveSentences runs
            ' before the count check below so WorkingSentences can reflect them.
            If Me.OpenedFromLegacyFile Then
                LoadActiveSentences()
            End If
            If Me.WorkingSentences.Count > 0 Then
                If Me.OpenedFromLegacyFile Then
                    BuildActivityDataTableForLegacyFile()
                    LoadActivityData()
                End If
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If
            ' Runs even when there are no sentences, so an empty page is still shown.
            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Discards every page and rebuilds the whole activity from WorkingSentences, drawing a fresh
    ''' random order and fresh starter or ender choices on each call.
    ''' </summary>
    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()
            Me.Pages.Clear()
            AddNewPage()
            ' With no working sentences the data table is left untouched and only a blank first
            ' page is drawn.
            If WorkingSentences.Count > 0 Then
                BuildActivityDataTable()
                GenerateActivityData()
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If
            DrawPage()
            ' The workspace menu and the dirty flag are updated only after the new pages exist.
            My.Forms.FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Regenerate, the existing cell text is kept; only sizes and positions are recomputed
    ''' after SetupDocument, so appearance changes do not reshuffle the sentences.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            Cursor.Current = Cursors.WaitCursor
            SetupDocument()

            If Me.WorkingSentences.Count > 0 Then
                ApplyActivityTableFormatting()
                ActivityLayout()
            End If
            DrawPage()
            My.Forms.FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Takes the family and style of the new font but keeps this activity's current size, so a 16
    ''' point activity font stays 16 point when the shared font changes to a 12 point one.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)
        MyBase.ApplyFontChange(newFont)
        Me.TextFont = New Font(newFont.Name, Me.TextFont.Size, newFont.Style)
        Refresh(1)
    End Sub


#Region " Build ActivityDataTable "

    ''' <summary>
    ''' Creates one empty cell per sentence, limited to MaximumSentences: 25 working sentences with
    ''' a maximum of 10 give 10 cells, 4 give 4 cells, and 0 give none.
    ''' </summary>
    Private Sub BuildActivityDataTable()

        Dim counter As Integer
        Dim cell As Cell
        Dim xl As XLabel
        Dim sentenceCount As Integer

        ' Any earlier cells are removed so the count always reflects the current maximum.
        Me.ActivityDataTable.Cells.Clear()
        If Me.WorkingSentences.Count < Me.MaximumSentences Then
            sentenceCount = Me.WorkingSentences.Count
        Else
            sentenceCount = MaximumSentences
        End If

        For counter = 0 To sentenceCount - 1
            cell = New Cell
            ' The three labels are looked up by these keys later in formatting, layout, data
            ' filling and drawing, so the names must stay in step.
            xl = New XLabel("number")
            cell.Labels.Add(xl)
            xl = New XLabel("sentence")
            cell.Labels.Add(xl)
            xl = New XLabel("modifiedsentence")
            cell.Labels.Add(xl)
            Me.ActivityDataTable.Cells.Add(cell)
        Next

    End Sub

    ''' <summary>
    ''' Legacy files use every working sentence, so MaximumSentences is forced to that count, and
    ''' each cell carries a fourth label as well.
    ''' </summary>
    Private Sub BuildActivityDataTableForLegacyFile()

        Dim counter As Integer
        Dim cell As Cell
        Dim xl As XLabel
        Dim sentenceCount As Integer

        Me.ActivityDataTable.Cells.Clear()

        sentenceCount = Me.WorkingSentences.Count
        Me.MaximumSentences = sentenceCount
        For counter = 0 To sentenceCount - 1
            cell = New Cell
            xl = New XLabel("number")
            cell.Labels.Add(xl)
            xl = New XLabel("sentence")
            cell.Labels.Add(xl)
            xl = New XLabel("modifiedsentence")
            cell.Labels.Add(xl)
            xl = New XLabel("missingwords")
            cell.Labels.Add(xl)
            Me.ActivityDataTable.Cells.Add(cell)
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Sizes each cell from the current font and spacing and sums their heights into the table
    ''' height; it must run after the cell text is filled, since label widths and heights are
    ''' measured from that text.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()

        Dim cell As Cell
        Dim xl As XLabel
        Dim xLn As XLine
        Dim tableHeight As Single
        Dim lineCount As Integer
        Dim maxLineNumberWidth As Integer
        Dim spacing As Integer
        Dim singleLineTextHeight As Integer
        Dim textBlockWidth As Single
        Dim numberOfLines As Integer
        Dim sentenceWidth As Integer
        Dim c As Integer

        ' Every cell spans the full work area width of the first page, and layout assumes all
        ' pages share it.
        Me.ActivityDataTable.Width = Pages.Item(0).WorkArea.Width
        Me.ActivityDataTable.Left = Pages.Item(0).WorkArea.Left

        ' Get the height of a single line of text from the current font
        singleLineTextHeight = StringUtilities.GetSingleLineStringHeight("SomeText", Me.TextFont)
        'determine width for number column in order to properly position labels and lines
        If Me.ActivityDataTable.Cells.Count > 99 Then
            maxLineNumberWidth = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Else
            maxLineNumberWidth = StringUtilities.GetStringWidth("99.", Me.TextFont)
        End If

        spacing = Me.VerticalSpacing

        ' set table widths
        textBlockWidth = Pages.Item(0).WorkArea.Width
        For Each cell In Me.ActivityDataTable.Cells
            cell.Width = textBlockWidth
            xl = cell.Labels.Item("number")
            xl.DrawInRectangle = False
            xl.FontColor = Me.TextColor
            xl.Font = Me.TextFont
            ' The number label is only as wide as its own text, which lets ActivityLayout
            ' right-align numbers of different lengths.
            xl.Width = StringUtilities.GetStringWidth(xl.Text, xl.Font)
            xl.Height = singleLineTextHeight
            xl = cell.Labels.Item("modifiedsentence")
            xl.DrawInRectangle = True
            xl.FontColor = Me.TextColor
            xl.Font = Me.TextFont
            xl.Width = cell.Width - maxLineNumberWidth
            ' The shown partial sentence wraps inside the width left after the number column; 4
            ' extra units of height give its rectangle some padding.
            xl.Height = StringUtilities.GetLabelHeight(xl) + 4
            xl = cell.Labels.Item("sentence")
            xl.DrawInRectangle = True
            xl.AnswerFontColor = Me.KeyColor
            xl.Font = Me.TextFont
            ' The full sentence is marked as answer text drawn in KeyColor, so it belongs to the
            ' key rather than the student page.
            xl.Answer = True
            sentenceWidth = StringUtilities.GetStringWidth(xl.Text, xl.Font)
            ' Converting to Integer rounds to the nearest whole number before one is added: a
            ' sentence 900 units wide in a 600 unit block gives 1.5, which rounds to 2, for 3
            ' lines; 500 units gives 0.83, rounded to 1, for 2 lines; 200 units gives 1 line.
            numberOfLines = CType(sentenceWidth / textBlockWidth, Integer) + 1
            xl.Width = cell.Width - maxLineNumberWidth
            xl.Height = StringUtilities.GetLabelHeight(xl) + 4
            ' Lines are cleared first so that repeated refreshes do not pile up lines on a cell.
            cell.Lines.Clear()
            For c = 0 To numberOfLines - 1
                xLn = New XLine
                xLn.LineWidth = Me.AnswerLines.LineWidth
                xLn.Color = Me.AnswerLines.LineColor
                cell.Lines.Add(xLn)
            Next

            ' This is the vertical room the answer lines take, one VerticalSpacing per line.
            lineCount = numberOfLines * Me.VerticalSpacing
            ' The height is the partial sentence plus the line area plus a trailing gap; a 24 unit
            ' label with 2 lines and spacing 15 gives 24 + 30 + 15 = 69.
            cell.Height = cell.Labels.Item("modifiedsentence").Height + lineCount + spacing
            tableHeight += cell.Height

        Next

        Me.ActivityDataTable.Height = tableHeight

    End Sub

    ''' <summary>
    ''' Flows the sized cells down the pages in order, starting a new page whenever the next cell
    ''' does not fit the height left, then sets every x position.
    ''' </summary>
    Private Sub ActivityLayout()

        Dim totalHeightAvailable As Single
        Dim numberWidth As Integer
        Dim cell As Cell
        Dim col As Column
        Dim xln As XLine
        Dim pageTable As Table
        Dim newPage As Table
        Dim currentTop As Single
        Dim totalHeight, pageTop As Single
        Dim totalCells As Integer

        ' The page tables are rebuilt from scratch, so this must run after Pages has been reset to
        ' a single page, as Regenerate and the file loaders do.
        Me.m_ActivityPageTables.Clear()

        ' initialize first page
        ' create first table
        pageTable = New Table
        ' The first table fills the first page's work area; its height is later shrunk to the
        ' height actually used.
        pageTable.Height = Me.Pages.Item(0).WorkArea.Height
        pageTable.Width = Me.Pages.Item(0).WorkArea.Width
        pageTable.Left = Me.Pages.Item(0).WorkArea.Left
        pageTable.Top = Me.Pages.Item(0).WorkArea.Top

        ' create 1 column
        col = New Column
        col.Left = pageTable.Left
        col.Width = pageTable.Width
        pageTable.Columns.Add(col)
        Me.m_ActivityPageTables.Add(pageTable)

        ' layout table cells on pages
        totalCells = Me.ActivityDataTable.Cells.Count
        ' totalHeight is the room left on the current page and pageTop is where the next cell
        ' starts.
        totalHeight = pageTable.Height
        pageTop = pageTable.Top
        For Each cell In Me.ActivityDataTable.Cells
            ' With a 700 unit work area and 69 unit cells, ten cells use 690 units and leave 10,
            ' so the eleventh cell starts a new page; a cell taller than a whole page still goes
            ' onto a fresh page and overruns it.
            If totalHeight < cell.Height Then
                ' save current page and create new one
                newPage = AddNewPage()

                ' get a new table
                pageTable = New Table
                pageTable.Width = newPage.Width
                pageTable.Left = newPage.Left
                pageTable.Top = newPage.Top
                pageTable.Height = newPage.Height

                ' add table to table collection
                col = New Column
                col.Left = pageTable.Left
                col.Width = pageTable.Width
                pageTable.Columns.Add(col)
                pageTop = pageTable.Top
                totalHeight = pageTable.Height
                Me.m_ActivityPageTables.Add(pageTable)
            End If

            cell.Top = pageTop
            cell.Labels("number").Top = pageTop
            cell.Labels("modifiedsentence").Top = pageTop
            ' The answer key sentence sits right below the partial sentence, over the area where
            ' the answer lines are drawn; Draw hides those lines when the key is shown.
            cell.Labels("sentence").Top = pageTop + (cell.Labels("modifiedsentence").Height)
            ' The first answer line is one VerticalSpacing below the partial sentence, and each
            ' later line is one more VerticalSpacing down.
            currentTop = (cell.Top + cell.Labels("modifiedsentence").Height) + Me.VerticalSpacing
            For Each xln In cell.Lines
                xln.Y1 = currentTop
                xln.Y2 = currentTop
                currentTop += Me.VerticalSpacing
            Next

            ' add the cell to the current table
            pageTable.Columns(0).Cells.Add(cell)

            ' adjust top for next cell
            pageTop = (cell.Top + cell.Height)
            pageTable.Columns(0).Height += cell.Height
            totalHeight -= cell.Height
        Next

        ' get largest column height in each table
        For Each pageTable In Me.m_ActivityPageTables
            ' With one column per table this just takes the column height; the loop works for any
            ' number of columns.
            totalHeightAvailable = 0
            For Each col In pageTable.Columns
                If col.Height > totalHeightAvailable Then
                    totalHeightAvailable = col.Height
                End If
            Next

            ' adjust table height to largest column height
            pageTable.Height = totalHeightAvailable
        Next

        ' adjust cell widths
        If totalCells > 99 Then
            numberWidth = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Else
            numberWidth = StringUtilities.GetStringWidth("99.", Me.TextFont)
        End If
        For Each pageTable In Me.m_ActivityPageTables
            For Each col In pageTable.Columns
                For Each cell In col.Cells
                    cell.Left = col.Left
                    cell.Left = col.Left
                    ' Right-aligns each number so the periods line up: with a 20 unit column, "7."
                    ' 12 units wide starts 8 units in and "10." 18 units wide starts 2 units in.
                    cell.Labels("number").Left = (cell.Left + numberWidth) - cell.Labels("number").Width
                    ' Both sentence labels start 5 units past the number column's right edge,
                    ' whatever the number's width.
                    cell.Labels("sentence").Left = cell.Labels("number").Left + cell.Labels("number").Width + 5
                    cell.Labels("modifiedsentence").Left = cell.Labels("number").Left + cell.Labels("number").Width + 5
                    For Each xln In cell.Lines
                        ' Answer lines run from the sentence text's left edge to the cell's right
                        ' edge.
                        xln.X1 = cell.Labels("sentence").Left
                        xln.X2 = cell.Left + cell.Width
                    Next
                Next
            Next
        Next

    End Sub

#End Region

#Region " Activity Data Handling "

    ''' <summary>
    ''' Turns the flag value into a list of names to choose from at random: both flags give two
    ''' entries, one flag gives one, and no flags fall back to "starters" alone.
    ''' </summary>
    Private Function AcquireSelectedFinishersArray() As ArrayList

        Dim selectedFinishers As New ArrayList

        If (Me.Finishers And FinisherEnumerations.Starters) = FinisherEnumerations.Starters Then
            selectedFinishers.Add("starters")
        End If

        If (Me.Finishers And FinisherEnumerations.Enders) = FinisherEnumerations.Enders Then
            selectedFinishers.Add("enders")
        End If

        If selectedFinishers.Count = 0 Then
            selectedFinishers.Add("starters")
        End If

        Return selectedFinishers
    End Function

    ''' <summary>
    ''' Selects which sentences appear, cuts each into a starter or an ender, and writes number,
    ''' full sentence and partial sentence into the cells already built, in the same order.
    ''' </summary>
    Public Sub GenerateActivityData()

        Dim counter As Integer
        Dim mType As String
        Dim cell As Cell
        Dim randomizer As New RandomGenerator
        Dim newSentence As Sentence
        Dim selectedFinisherArrayLocation As Integer
        Dim randomArray() As Integer
        Dim selectedFinishers As ArrayList
        Dim currentSentence As String
        Dim modifiedSentence As String

        ' ActiveSentences holds new Sentence objects copied from WorkingSentences, so the working
        ' list itself is not changed.
        ActiveSentences.Clear()

        ' determine whether the sentences will be randomized or generated sequentially
        If Me.Randomized Then

            ' create the random sentence array
            ' this array is an array of ints whose value is in the range of 0 to workingSentences.Count - 1.

            ReDim randomArray(WorkingSentences.Count - 1)
            ' Per the code's own comment, this fills the array with indexes from 0 to Count - 1 in
            ' random order; taking the first MaximumSentences of them gives a random subset.
            randomizer.RandomNumbers(randomArray)
            For counter = 0 To WorkingSentences.Count - 1
                If counter >= Me.MaximumSentences Then Exit For
                newSentence = New Sentence
                newSentence.OriginalText = WorkingSentences(randomArray(counter)).OriginalText
                ActiveSentences.Add(newSentence)
            Next
        Else
            ' This branch copies every working sentence; only the first cells' worth are shown,
            ' since the cell loop below stops after the number of cells built.
            For counter = 0 To WorkingSentences.Count - 1
                newSentence = New Sentence
                newSentence.OriginalText = WorkingSentences(counter).OriginalText
                ActiveSentences.Add(newSentence)
            Next
        End If

        modifiedSentence = String.Empty
        currentSentence = String.Empty
        selectedFinishers = New ArrayList

        ' select list of selected activity types
        selectedFinishers = AcquireSelectedFinishersArray()

        ' begin processing each selected worksheet
        mType = String.Empty
        For Each newSentence In ActiveSentences

            ' Trimming keeps leading or trailing spaces from counting as word breaks or moving the
            ' midpoint.
            currentSentence = newSentence.OriginalText.Trim

            ' pick the type of finisher for this sentence
            selectedFinisherArrayLocation = m_MyRandom.Next(0, selectedFinishers.Count)
            mType = selectedFinishers.Item(selectedFinisherArrayLocation).ToString

            Select Case mType
                Case "starters"
                    modifiedSentence = GetSentenceStarter(currentSentence)
                Case "enders"
                    modifiedSentence = GetSentenceEnder(currentSentence)
            End Select

            ' save the modified sentence to the active sentence collection
            newSentence.ModifiedText = modifiedSentence
        Next

        ' generate the activity data
        counter = 0
        ' The number of cells, never larger than ActiveSentences, sets how many sentences are
        ' written; numbering starts at "1.".
        For Each cell In ActivityDataTable.Cells
            cell.Labels("number").Text = (counter + 1) & "."
            cell.Labels("sentence").Text = ActiveSentences.Item(counter).OriginalText
            cell.Labels("modifiedsentence").Text = ActiveSentences.Item(counter).ModifiedText
            counter += 1
        Next

    End Sub

#Region " Activity Specific Functions "

    ''' <summary>
    ''' Keeps the words before a space near the middle: for "The cat sat on the mat." (23
    ''' characters) the search starts at 23 \ 2 = 11, which is a space, giving "The cat sat......".
    ''' </summary>
    Private Shared Function GetSentenceStarter(ByVal sentence As String) As String

        Dim indexFinder As Integer
        Dim currentCharacter As String = String.Empty
        Dim finisher As String
        Dim positionMarker As Integer
        Dim start As Integer

        ' if the sentence has 1 or less words return the sentence
        If WordsInSentence(sentence) < 2 Then Return sentence

        ' find the first space before the middle of the sentence
        start = sentence.Length \ 2
        ' Scans backward from the midpoint so the cut falls at the last space at or before it; the
        ' start index is always inside the string.
        For indexFinder = start To 0 Step -1
            currentCharacter = sentence.Substring(indexFinder, 1)
            If currentCharacter = " " Then
                positionMarker = indexFinder
                Exit For
            End If
        Next

        ' if no space found looking backward look forward
        If positionMarker = 0 Then
            For indexFinder = 0 To sentence.Length - 1
                currentCharacter = sentence.Substring(indexFinder, 1)
                If currentCharacter = " " Then
                    positionMarker = indexFinder
                    Exit For
                End If
            Next
        End If

        ' extract the finisher from the sentence
        finisher = sentence.Substring(0, positionMarker)

        'return finisher followed by six (6) periods
        Return finisher & "......"

    End Function

    ''' <summary>
    ''' Uses the same cut point search as GetSentenceStarter but keeps the text after the space:
    ''' "The cat sat on the mat." gives "......on the mat.".
    ''' </summary>
    Private Shared Function GetSentenceEnder(ByVal sentence As String) As String

        Dim indexFinder As Integer
        Dim currentCharacter As String = String.Empty
        Dim finisher As String
        Dim positionMarker As Integer
        Dim start As Integer

        ' if the sentence has 1 or less words return the sentence
        If WordsInSentence(sentence) < 2 Then Return sentence

        ' find the first space before the middle of the sentence
        start = sentence.Length \ 2
        For indexFinder = start To 0 Step -1
            currentCharacter = sentence.Substring(indexFinder, 1)
            If currentCharacter = " " Then
                positionMarker = indexFinder
                Exit For
            End If
        Next

        ' if no space found looking backward look forward
        If positionMarker = 0 Then
            For indexFinder = 0 To sentence.Length - 1
                currentCharacter = sentence.Substring(indexFinder, 1)
                If currentCharacter = " " Then
                    positionMarker = indexFinder
                    Exit For
                End If
            Next
        End If

        ' extract the finisher from the sentence
        finisher = sentence.Substring(positionMarker + 1)

        'return finisher prepended by six (6) periods
        Return "......" & finisher

    End Function

    ''' <summary>
    ''' Counts pieces split on single spaces, so two consecutive spaces produce an empty piece and
    ''' add one to the count: "a  b" gives 3.
    ''' </summary>
    Private Shared Function WordsInSentence(ByVal sentence As String) As Integer

        Dim words As String()
        Dim wordCount As Integer

        words = Split(sentence, " ")
        wordCount = words.Length
        Return wordCount

    End Function

#End Region

#End Region

#Region " Legacy File Load "

    ''' <summary>
    ''' Reads settings stored as Name, Type and Value elements nested up to three levels under the
    ''' activity settings element, maps the known names onto properties, and, unless only settings
    ''' are wanted, also reads the sentence collection path and the saved sentences.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)
        Dim sentence As Sentence
        Dim activities As DataCollection

        ' load common activity settings
        LoadLegacyCommonActivitySettings(navigator)

        ' create the activities collection
        activities = New DataCollection

        ' create the navigators to retrieve the stored data
        Dim selectionAreas As XPathNodeIterator
        Dim selectionAreaAttributes As XPathNodeIterator
        Dim activityAttributes As XPathNodeIterator
        Dim activityNodes As XPathNodeIterator
        Dim activitySelectionAreas As XPathNodeIterator

        ' add the activities to our collection
        Dim data As DataItem = Nothing
        ' Only the first matching settings element is used; MoveNext positions the iterator on it
        ' before Current is read.
        selectionAreas = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        selectionAreas.MoveNext()
        activityAttributes = selectionAreas.Current.SelectChildren(XPathNodeType.Element)
        Dim elementName As String
        Dim elementName2 As String
        Dim elementName3 As String
        While activityAttributes.MoveNext()

            selectionAreaAttributes = activityAttributes.Current.SelectChildren(XPathNodeType.Element)
            While selectionAreaAttributes.MoveNext()

                elementName = selectionAreaAttributes.Current.Name

                ' A DataItem is started by a Name element, filled by Type, and added only when its
                ' Value element arrives, so each triple is expected in Name, Type, Value order.
                If elementName = "Name" Then
                    data = New DataItem
                    data.ItemA = selectionAreaAttributes.Current.Value
                ElseIf elementName = "Type" Then
                    data.ItemB = selectionAreaAttributes.Current.Value
                ElseIf elementName = "Value" Then
                    data.ItemC = selectionAreaAttributes.Current.Value
                    activities.Add(data)
                End If

                ' get the nested attributes
                activitySelectionAreas = selectionAreaAttributes.Current.SelectChildren(XPathNodeType.Element)
                While activitySelectionAreas.MoveNext()
                    elementName2 = activitySelectionAreas.Current.Name

                    If elementName2 = "Name" Then
                        data = New DataItem
                        data.ItemA = activitySelectionAreas.Current.Value
                    ElseIf elementName2 = "Type" Then
                        data.ItemB = activitySelectionAreas.Current.Value
                    ElseIf elementName2 = "Value" Then
                        data.ItemC = activitySelectionAreas.Current.Value
                        activities.Add(data)
                    End If

                    ' get the nested attributes
                    activityNodes = activitySelectionAreas.Current.SelectChildren(XPathNodeType.Element)
                    While activityNodes.MoveNext()
                        elementName3 = activityNodes.Current.Name

                        If elementName3 = "Name" Then
                            data = New DataItem
                            data.ItemA = activityNodes.Current.Value
                        ElseIf elementName3 = "Type" Then
                            data.ItemB = activityNodes.Current.Value
                        ElseIf elementName3 = "Value" Then
                            data.ItemC = activityNodes.Current.Value
                            activities.Add(data)
                        End If
                    End While
                End While
            End While
        End While

        ' now pick through them
        For Each data In activities
            ' Names not listed here are ignored; numeric values are converted with CType, so text
            ' that is not a number throws.
            Select Case data.ItemA
                Case "Randomized"
                    Me.Randomized = GetBooleanFromYesNo(data.ItemC)
                Case "ActivityTextColor"
                    Me.TextColor = GetColorFromString(data.ItemC)
                Case "ActivityFont"
                    Me.TextFont = GetFontFromString(data.ItemC)
                Case "AnswerColor"
                    Me.KeyColor = GetColorFromString(data.ItemC)
                Case "LineSpacing"
                    Me.VerticalSpacing = CType(data.ItemC, Integer)
                Case "AnswerLineColor"
                    Me.AnswerLines.LineColor = GetColorFromString(data.ItemC)
                Case "AnswerLineWidth"
                    Me.AnswerLines.LineWidth = CType(data.ItemC, Integer)
            End Select
        Next

        ' if we have all we need then get out of here
        If loadSettingsOnly Then Exit Sub

        ' load the sentence collection file path
        Dim filePathNodes As XPathNodeIterator
        ' Only a FilePath child of the first matching element is used, and it replaces
        ' SentenceCollectionFilePath.
        filePathNodes = navigator.SelectDescendants("SentenceCollectionFilePath", "Schoolhouse Technologies", True)
        filePathNodes.MoveNext()
        activityAttributes = filePathNodes.Current.SelectChildren(XPathNodeType.Element)
        While activityAttributes.MoveNext()
            Select Case activityAttributes.Current.Name
                Case "FilePath"
                    Me.SentenceCollectionFilePath = activityAttributes.Current.Value
            End Select
        End While

        ' get the active sentences collection and build our collection of sentences
        Dim activeSentenceNodes As XPathNodeIterator
        ' Each child element becomes one Sentence filled from its Sentence and ModifiedSentence
        ' children; GenerateFromFile later builds cells from these.
        activeSentenceNodes = navigator.SelectDescendants("ActiveSentences", "Schoolhouse Technologies", True)
        activeSentenceNodes.MoveNext()
        selectionAreaAttributes = activeSentenceNodes.Current.SelectChildren(XPathNodeType.Element)
        While selectionAreaAttributes.MoveNext()
            sentence = New Sentence
            selectionAreas = selectionAreaAttributes.Current.SelectChildren(XPathNodeType.Element)
            While selectionAreas.MoveNext()
                Select Case selectionAreas.Current.Name
                    Case "Sentence"
                        sentence.OriginalText = selectionAreas.Current.Value
                    Case "ModifiedSentence"
                        sentence.ModifiedText = selectionAreas.Current.Value
                End Select
            End While
            Me.ActiveSentences.Add(sentence)
        End While
    End Sub

#End Region

#Region " Save  Activity Properties "

    ''' <summary>
    ''' Reads the same sections in the same order that WriteProperties writes them; with
    ''' loadSettingsOnly, only the activity and answer line settings are read and the sentences and
    ''' cell data are left as they are.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Me.AnswerLines.ReadProperties(navigator)
        If loadSettingsOnly Then Return True
        Me.WorkingSentences.ReadProperties(navigator, "WorkingSentences")
        Me.ActiveSentences.ReadProperties(navigator, "ActiveSentences")
        Me.ActivityDataTable.ReadProperties(navigator, "ActivityData")
        Return True

    End Function

    ''' <summary>
    ''' A null writer is returned unchanged; otherwise settings come first, then, unless
    ''' saveSettingsOnly is set, both sentence lists and the laid-out cell data under the names
    ''' ReadDocumentProperties expects.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As XmlTextWriter

        If writer Is Nothing Then Return writer

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.AnswerLines.WriteProperties(writer)
        If saveSettingsOnly Then Return writer
        writer = Me.WorkingSentences.WriteProperties(writer, "WorkingSentences")
        writer = Me.ActiveSentences.WriteProperties(writer, "ActiveSentences")
        writer = Me.ActivityDataTable.WriteProperties(writer, "ActivityData")
        Return writer

    End Function

#End Region

#Region " Activity Rendering "

    ''' <summary>
    ''' Renders one page from the tables built by ActivityLayout; a page number past the last table
    ''' draws nothing.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)

        Dim col As Column
        Dim cell As Cell
        Dim xln As XLine
        Dim pageTable As Table

        ' make sure the page is valid
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub
        pageTable = m_ActivityPageTables.Item(pageNumber)

        ' hide the answer lines when drawing the key
        For Each col In pageTable.Columns
            For Each cell In col.Cells
                For Each xln In cell.Lines
                    If drawKey Then
                        xln.Visible = False
                    Else
                        xln.Visible = True
                    End If
                Next
            Next
        Next

        ' draw the page
        pageTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

    End Sub

#End Region

#Region " Pdf Activity Rendering "

    ''' <summary>
    ''' Mirrors Draw for PDF output, with the same page check and answer line handling, then has the
    ''' page table write itself to the PDF graphics.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)

        Dim col As Column
        Dim cell As Cell
        Dim xln As XLine
        Dim pageTable As Table

        ' make sure the page is valid
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub
        pageTable = m_ActivityPageTables.Item(pageNumber)

        ' hide the answer lines when drawing the key
        For Each col In pageTable.Columns
            For Each cell In col.Cells
                For Each xln In cell.Lines
                    If drawKey Then
                        xln.Visible = False
                    Else
                        xln.Visible = True
                    End If
                Next
            Next
        Next

        ' draw the page
        pageTable.DrawPdf(graphics, drawKey)

    End Sub

#End Region

#Region " Dispose "

    ' IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned resources are released only on an explicit dispose, and the base class is called
        ' only in that case; the flag is set either way so later calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _textFont Is Nothing Then _textFont.Dispose()
                If Not m_ActivityPageTables Is Nothing Then Me.m_ActivityPageTables.Dispose()
                If Not _answerLines Is Nothing Then _answerLines.Dispose()
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region

#Region " Test Support "

    ''' <summary>
    ''' Runs the shared property test routine against this activity.
    ''' </summary>
    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub

#End Region

End Class
