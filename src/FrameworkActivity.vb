' The Framework puzzle worksheet class
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid
Imports dbAutoTrack.PDFWriter.Graphics
Imports ZallaLor.VocabularyWF4.Enumerations
Imports ZallaLor.VocabularyWF4.Utilities


''' <summary>
''' Framework puzzle worksheet: words from WorkingWordlist are fitted into the scratch grid
''' m_TempCrosswordTable so that each word after the first crosses a word already placed. The
''' occupied rectangle is then copied into ActivityDataTable, and the words are listed in a word
''' bank grouped by letter count. A full generation runs CreateActivityElements,
''' GenerateActivityData, ApplyActivityTableFormatting and ActivityLayout in that order. Refresh
''' repeats only the last two, so settings tagged Refresh1 never move a word.
''' </summary>
Public Class FrameworkActivity
    Inherits WordlistActivity

#Region "Class level variables"
    ''' <summary>
    ''' Shared by all instances and incremented once per construction, so it counts every framework
    ''' activity constructed so far; nothing shown decrements it.
    ''' </summary>
    Private Shared m_ActivityCount As Integer
#End Region

#Region "Class Properites"
    ''' <summary>
    ''' GridRows and GridColumns hold the dimensions of ActivityDataTable. TransferToCrosswordTable
    ''' overwrites both with the trimmed size of each new generation, and the legacy loader reads
    ''' them from its GridRows and GridColumns settings. CreateTables builds a GridRows by
    ''' GridColumns table from them, so the 16 by 16 defaults only matter until the first generation
    ''' or load.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    Public Property GridRows() As Integer = 16
    <System.ComponentModel.Browsable(True)> _
    Public Property GridColumns() As Integer = 16
    ''' <summary>
    ''' Applied to every square's border width in ApplyActivityTableFormatting; GetProperties adds
    ''' no grid entry for it.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    Public Property GridlineWidth() As Integer = 1
    ''' <summary>
    ''' The validator limits grid input to 5 through 100. AcquireMaximumWords hands this value to
    ''' the base class, and the legacy loader assigns it with CInt without that check.
    ''' </summary>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 5, 100)> _
    <System.ComponentModel.Browsable(True)> _
    Public Property MaximumWords() As Integer = 25
    <PropertyLook("Name", GetType(PropertyFontNameLook))> _
    <PropertyFeel("Name", "editlist")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Underline", "list")> _
    <PropertyFeel("Bold", "list")> _
    <PropertyFeel("Italic", "list")> _
    <PropertyValueDisplayedAs("Italic", "Yes", "No")> _
    <PropertyValueDisplayedAs("Underline", "Yes", "No")> _
    <PropertyValueDisplayedAs("Bold", "Yes", "No")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            If Not value Is Nothing Then
                ' Null and fonts of 145 points or more are ignored without error and the previous
                ' font stays, which gives the 144-point ceiling the grid comment announces.
                If value.Size < 145 Then
                    _textFont = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Backing font for TextFont. The SquareSize setter also replaces it directly, bypassing the
    ''' size check, and Dispose releases it.
    ''' </summary>
    Private _textFont As Font

    ''' <summary>
    ''' Applied per square in ApplyActivityTableFormatting from each square's OriginalTextCase, so a
    ''' change only needs a refresh; the letters stored in Text during generation are lowercase.
    ''' </summary>
    <PropertyValueDisplayedAs("Lowercase", "Uppercase", "Original Case")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property TextCase() As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    ''' <summary>
    ''' Becomes each character label's AnswerFontColor, the colour used for letters on the answer
    ''' key.
    ''' </summary>
    <System.ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ForceEditor()> _
    <System.ComponentModel.Browsable(True)> _
    Public Property KeyColor() As Color = Color.Red
    ''' <summary>
    ''' Colours every square's border and, when Border is set, the outer border of the table.
    ''' </summary>
    <System.ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ForceEditor()> _
    <System.ComponentModel.Browsable(True)> _
    Public Property GridlineColor() As Color = Color.DimGray
    ''' <summary>
    ''' The validator keeps grid input between 8 and 28, but the setter itself accepts any value.
    ''' Each square is drawn SquareSize * 2 units wide and high, and that size also decides how many
    ''' squares CreateActivityElements fits in the work area.
    ''' </summary>
    <PropertyValidatorAttribute(GetType(PropertyValidatorMinMax), 8, 28)> _
    <System.ComponentModel.Browsable(True)> _
    Public Property SquareSize() As Integer
        Get
            Return _squareSize
        End Get
        Set(ByVal value As Integer)
            _squareSize = value
            ' Font size follows the square: SquareSize 14 gives a 12 pt TextFont, and 28 gives 26
            ' pt, with name and style kept. _textFont must already be non-null here, which the
            ' constructor ensures by setting TextFont first. A TextFont assigned afterwards can
            ' still override this size.
            _textFont = New Font(_textFont.Name, _squareSize - 2, _textFont.Style)
        End Set
    End Property

    ''' <summary>
    ''' Initialised directly, so construction does not run the setter's font rebuild; the default 14
    ''' gives 28-unit squares while TextFont starts at the constructor's 12 pt.
    ''' </summary>
    Private _squareSize As Integer = 14

    ''' <summary>
    ''' When True, words that could not cross any placed word go to PlaceUnconnected after all
    ''' crossing attempts, which puts them in blank space away from other letters.
    ''' </summary>
    <PropertyValueDisplayedAs("", "")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property AllowUnconnected() As Boolean
    ''' <summary>
    ''' Background of squares that hold a letter. Its ARGB value also picks the fill of enclosed
    ''' blank squares in ActivityLayout: opaque white (-1) selects OrphanedSquareColor, and any
    ''' other colour selects BackgroundColor.
    ''' </summary>
    <System.ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ForceEditor()> _
    <System.ComponentModel.Browsable(True)> _
    Public Property FrameworkColor() As Color = Color.White
    ''' <summary>
    ''' Background of the whole table, painted only when it is not white. It also fills enclosed
    ''' blank squares whenever FrameworkColor is not opaque white.
    ''' </summary>
    <System.ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ForceEditor()> _
    <System.ComponentModel.Browsable(True)> _
    Public Property BackgroundColor() As Color = Color.White
    ''' <summary>
    ''' When True, ActivityLayout shows all outer borders of ActivityDataTable in GridlineColor.
    ''' </summary>
    <PropertyValueDisplayedAs("", "")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Border() As Boolean
    ''' <summary>
    ''' Fill for a blank square whose four neighbours all hold letters, used only while
    ''' FrameworkColor is opaque white.
    ''' </summary>
    <System.ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <ForceEditor()> _
    <System.ComponentModel.Browsable(True)> _
    Public Property OrphanedSquareColor() As Color = Color.Gray
    ''' <summary>
    ''' When True, GenerateActivityData strips spaces, hyphens, straight and curly apostrophes,
    ''' periods and commas from each word before placing it, so 'ice-cream' takes eight squares.
    ''' When False those characters stay in the word, and each takes a square like a letter. The
    ''' length grouping in GetFrameWordBank strips them either way.
    ''' </summary>
    <PropertyValueDisplayedAs("", "")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property Concatenate() As Boolean = True
    ''' <summary>
    ''' Hint proportion and colour, read by ProcessHints on every layout; Hints.GetProperties
    ''' appends its own grid entries.
    ''' </summary>
    Public Property Hints() As New HintProperties()
    ''' <summary>
    ''' Word bank settings: visibility, font, colours, column count, border, and the heading text
    ''' that GetFrameWordBank appends after each letter count.
    ''' </summary>
    Public Property WordBank() As New WordBankPropertiesB()
#End Region

#Region "Properties and objects created at runtime"
    ''' <summary>
    ''' Renders the length-grouped list below the framework or on an added page; AddWordBank builds
    ''' it, and Draw and DrawPdf draw it.
    ''' </summary>
    Private m_MyWordBank As New FrameWordBank
    ''' <summary>
    ''' Length-grouped list that GetFrameWordBank rebuilds from PlacedWordlist on every layout. Each
    ''' group has a blank spacer item, then a heading item, then the group's words.
    ''' </summary>
    Private m_FrameWordsBank As New WordlistCollection
    ''' <summary>
    ''' Words not yet placed. GenerateActivityData refills it for each attempt and removes words as
    ''' they are placed. What remains at the end decides the Placed flags and is listed by
    ''' ShowUnplacedWords.
    ''' </summary>
    Private m_UnplacedWords As New FrameWordsCollection
    ''' <summary>
    ''' Words placed in the scratch grid, each with its orientation and cell positions. The crossing
    ''' searches scan it for shared letters, so it is cleared at the start of every attempt. It is
    ''' also written to and read from the saved document.
    ''' </summary>
    Private m_MyFrameWords As New FrameWordsCollection
    ''' <summary>
    ''' Scratch grid used only during generation, sized from the work area rather than from GridRows
    ''' and GridColumns. Its Cells are in row-major order, and its Rows and Columns hold stub cells
    ''' whose BaseIndex points back into Cells.
    ''' </summary>
    Private m_TempCrosswordTable As New Table()
    ' To build the framework, we need a temporary table that is larger than our actual working table, then transfer the words to the working table
    ' We need to keep track of how large the temp table is
    Private m_StartRows As Integer
    ''' <summary>
    ''' Work-area height in squares minus one, set by CreateActivityElements. m_StartRows starts at
    ''' half the word count, capped at this value, and grows by one in each AddRowToGrid.
    ''' GenerateActivityData runs one pass for each row between the two values.
    ''' </summary>
    Private m_MaxRows As Integer
#End Region

#Region "Public Sub GetProperties(ByVal PropertyGrid As PropertyGrid)"
    ''' <summary>
    ''' Fills the property grid with this activity's settings, each bound by name to a property of
    ''' this instance, then lets Hints and WordBank append theirs. A null grid raises
    ''' ArgumentNullException before anything is added.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)
        Dim oRootEnum As PropertyEnumerator = Nothing
        Dim pe As PropertyEnumerator = Nothing

        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        ' The grid returned by the base class is the one every entry below is added to.
        propGrid = Me.GetInitialProperties(propGrid)

        oRootEnum = propGrid.AppendRootCategory(1, "Activity")
        pe = propGrid.AppendProperty(oRootEnum, 4, "Maximum Words", Me, "MaximumWords", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        ' Settings that change how words are placed (maximum words, square size, unconnected
        ' words, concatenation) carry the Generate tag; settings that only change appearance carry
        ' Refresh1.
        pe.Property.Tag = PropertyTagEnumeration.Generate
        pe.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."

        pe = propGrid.AppendProperty(oRootEnum, 1, "Font", Me, "TextFont", "", _
            New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        pe = propGrid.AppendProperty(oRootEnum, 1, "Case", Me, "TextCase", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("list")
        pe.Property.Comment = "Specifies the case the activity text is displayed in."
        pe.Property.Tag = PropertyTagEnumeration.Refresh1

        pe = propGrid.AppendProperty(oRootEnum, 1, "Key Color", Me, "KeyColor", "")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Specifies the color used to display the answers on the answer key. Press the ellipsis button to display the color selection dialog."

        pe = propGrid.AppendProperty(oRootEnum, 4, "Square Size", Me, "SquareSize", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        pe.Property.Tag = PropertyTagEnumeration.Generate
        pe.Property.Comment = "Specifies the size of the framework squares. Activity fonts will be automatically adjusted for best fit. Range 8 to 28."

        pe = propGrid.AppendProperty(oRootEnum, 2, "Allow Unconnected", Me, "AllowUnconnected", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        pe.Property.Value.Look = New PropertyCheckboxLook
        pe.Property.Tag = PropertyTagEnumeration.Generate
        pe.Property.Comment = "Allows words that cannot be connected to other words to be placed in framework with no connection."

        pe = propGrid.AppendProperty(oRootEnum, 1, "Line Color", Me, "GridlineColor", "")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Specifies the line color of the framework squares. Press the ellipsis button to display the color selection dialog."

        pe = propGrid.AppendProperty(oRootEnum, 1, "Framework Color", Me, "FrameworkColor", "")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Specifies the background color of the framework squares. Press the ellipsis button to display the color selection dialog."

        pe = propGrid.AppendProperty(oRootEnum, 1, "Background Color", Me, "BackgroundColor", "")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Specifies the background color of the entire framework. Press the ellipsis button to display the color selection dialog."

        pe = propGrid.AppendProperty(oRootEnum, 2, "Border", Me, "Border", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        pe.Property.Value.Look = New PropertyCheckboxLook
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Determines whether a border is drawn around the framework."

        pe = propGrid.AppendProperty(oRootEnum, 1, "Orphaned Square Color", Me, "OrphanedSquareColor", "")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Specifies the color used for single enclosed blank squares when the background color is white. Press the ellipsis button to display the color selection dialog."

        pe = propGrid.AppendProperty(oRootEnum, 2, "Concatenate", Me, "Concatenate", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        pe.Property.Value.Look = New PropertyCheckboxLook
        pe.Property.Tag = PropertyTagEnumeration.Generate
        pe.Property.Comment = "Determines whether compound, hyphenated, and punctuated words or phrases are concatenated."

        ' BottomPadding is not declared in this class. ActivityLayout adds it to the table height
        ' to get ActualHeight, which decides where the word bank starts.
        pe = propGrid.AppendProperty(oRootEnum, 5, "Bottom Padding", Me, "BottomPadding", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."

        Hints.GetProperties(propGrid)
        WordBank.GetProperties(propGrid)

    End Sub
#End Region

#Region " FrameworkActivity()"
    ''' <summary>
    ''' Sets the default text and font. MyBase.New runs first, so these assignments override any
    ''' defaults the base class gives.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Goes through the TextFont setter, so the 12 pt font passes the size check. It must come
        ' before any SquareSize assignment, because that setter reads _textFont.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
        ' Counted once per construction; Initiate appends the current value to the title.
        m_ActivityCount += 1
        ActivityName = "Framework"
        TitleText = "Framework"
        InstructionsText = "Below the blank puzzle grid is a list of words. " & _
        "Place the words in the correct place on the grid. Tip: Start with letter sizes " & _
        "that have the fewest words. So if there are only 2 words with 7 letters and 5 " & _
        "words with 4 letters, try placing the 7 letter words first."

    End Sub
#End Region

#Region "Sub Initiate() Overrides Sub Initiate(ByVal settings As WizardOptions)"
    Public Overrides Sub Initiate()
        MyBase.Initiate()

        ' For the third framework constructed, the title is 'Framework 3'; both overloads apply
        ' the same rule after the base initialisation.
        ActivityTitle = ActivityName & " " & m_ActivityCount

    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)

        ActivityTitle = ActivityName & " " & m_ActivityCount

    End Sub
#End Region

#Region "Overrides Sub SelectDataFile(ByVal name As String)"
    Public Overrides Sub SelectDataFile(ByVal name As String)

        ' Forwarded unchanged to Display.
        Display.SelectDataFile(name)

    End Sub
#End Region

#Region " Sub GenerateOriginal()"
    ''' <summary>
    ''' Sets up an empty first page, loads the property grid and draws; no words are placed until
    ''' Regenerate. The Finally block restores the cursor even when a step throws.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()

        Try
            Cursor.Current = Cursors.WaitCursor

            AddNewPage()

            Display.LoadPropertyGrid(Me)

            Me.Zoom = MySettings.AppSettings.Zoom

            Me.DrawPage()

        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub
#End Region

#Region " Sub GenerateFromFile()"
    ''' <summary>
    ''' Rebuilds the worksheet from a document already read, without placing words again. For a
    ''' legacy file the table is first built at GridRows by GridColumns and filled from the separate
    ''' activity data file; otherwise ActivityDataTable already holds the letters. An empty
    ''' WorkingWordlist skips layout and only draws the page.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()

        Try
            Cursor.Current = Cursors.WaitCursor

            Display.LoadPropertyGrid(Me)

            Me.AddNewPage()

            Me.Zoom = MySettings.AppSettings.Zoom

            If Me.WorkingWordlist.Count > 0 Then
                If Me.OpenedFromLegacyFile Then
                    ' CreateTables must run before GetActivityData, which writes into squares by
                    ' index and skips indexes the table does not have.
                    Me.CreateTables()
                    Me.GetActivityData()
                End If
                ' Formatting sets AnswerText, which the blank-square scan in ActivityLayout reads,
                ' so this order must be kept.
                Me.LoadPlacedWordlist()
                Me.ApplyActivityTableFormatting()
                Me.ActivityLayout()
            End If
            Me.DrawPage()

            Me.ShowUnplacedWords()


        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub
#End Region

#Region " Sub Regenerate()"
    ''' <summary>
    ''' Places the words afresh: a new page, the current wordlist, a full generation, layout and
    ''' drawing, then a report of any words that could not be placed. The activity is marked dirty
    ''' because the grid has changed.
    ''' </summary>
    Public Overrides Sub Regenerate()

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' All pages are cleared, including any overflow page that AddWordBank added for the
            ' word bank, before a single new page is created.
            Me.Pages.Clear()

            Me.AddNewPage()

            Me.UpdateWordlistSelectionChanges()

            Me.LoadWorkingWordlist()

            If Me.WorkingWordlist.Count > 0 Then
                ' CreateActivityElements sizes the scratch grid and sets m_MaxRows and
                ' m_StartRows, which GenerateActivityData depends on. GenerateActivityData in turn
                ' sets the Placed flag on every WorkingWordlist item before LoadPlacedWordlist
                ' runs.
                Me.CreateActivityElements()
                Me.GenerateActivityData()
                Me.LoadPlacedWordlist()
                Me.ApplyActivityTableFormatting()
                Me.ActivityLayout()
            End If

            Me.DrawPage()

            My.Forms.FormWorkspace.MenuUpdate()
            Me.ShowUnplacedWords()

            Me.ActivityIsDirty = True

        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub
#End Region

#Region "Overrides Sub Refresh(ByVal level As integer)"
    ''' <summary>
    ''' Redraws with the current settings without moving any word: formatting, layout, word bank and
    ''' hints are redone from the letters already in ActivityDataTable.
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

            My.Forms.FormWorkspace.MenuUpdate()

            Me.ActivityIsDirty = True

        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub
#End Region

#Region "Overrides Function AcquireMaximumWords() As Integer"
    ''' <summary>
    ''' Gives the base class the word cap set in the grid.
    ''' </summary>
    Public Overrides Function AcquireMaximumWords() As Integer

        Return MaximumWords

    End Function
#End Region

#Region "Overrides Function IsRandomized() As Boolean"
    ''' <summary>
    ''' Reports that word placement is random on every generation.
    ''' </summary>
    Public Overrides Function IsRandomized() As Boolean

        Return True

    End Function
#End Region

#Region "Public Overrides Sub ApplyFontChange(ByVal newFont As Font)"
    ''' <summary>
    ''' Only the name and style of newFont are taken; TextFont and the word bank font keep their own
    ''' sizes. Refresh(1) then lays out the page again with the new fonts.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As Font)

        MyBase.ApplyFontChange(newFont)
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
        WordBank.TextFont = New Font(newFont.Name, WordBank.TextFont.Size, newFont.Style)
        Refresh(1)

    End Sub
#End Region

#Region "Sub CreateTables()"
    ''' <summary>
    ''' Builds an empty ActivityDataTable of GridRows by GridColumns squares, used when a legacy
    ''' file is opened, before GetActivityData fills it. Squares are added row by row, so square n
    ''' sits at row n \ GridColumns and column n Mod GridColumns; with 16 columns, square 35 is row
    ''' 2, column 3.
    ''' </summary>
    Public Sub CreateTables()
        Dim iCol, iRow As Integer
        Dim newCell As Cell
        Dim newColumn As Column
        Dim newLabel As XLabel
        Dim newRow As Row
        Dim iMax As Integer

        With Me
            iMax = .GridColumns

            For iRow = 0 To (.GridRows - 1)
                For iCol = 0 To (.GridColumns - 1)
                    newCell = New Cell(iCol, iRow)
                    ' Every square carries two labels in this order: Labels(0) 'identifier' and
                    ' Labels(1) 'character'. All other methods read the letter from Labels(1).
                    newLabel = New XLabel("identifier")
                    newCell.Labels.Add(newLabel)
                    newLabel = New XLabel("character")
                    newCell.Labels.Add(newLabel)
                    .ActivityDataTable.Cells.Add(newCell)
                Next
            Next


            ' Unlike the scratch grid, these Columns and Rows get no stub cells; ActivityLayout
            ' finds a square's column and row through its ColNumber and RowNumber.
            For iCol = 0 To (iMax - 1)
                newColumn = New Column
                .ActivityDataTable.Columns.Add(newColumn)
            Next
            For iRow = 0 To (.GridRows - 1)
                newRow = New Row
                .ActivityDataTable.Rows.Add(newRow)
            Next
        End With

    End Sub

#End Region

#Region "Sub CreateActivityElements()"
    ''' <summary>
    ''' Sizes the scratch grid from page one's work area and sets the row limits for generation.
    ''' Squares are SquareSize * 2 units, so the grid gets as many columns as fit across, minus one.
    ''' m_MaxRows likewise gets as many rows as fit down, minus one.
    ''' </summary>
    Public Sub CreateActivityElements()
        Dim iCell As Integer
        Dim iCol, iRow, iMaxCols, iMaxRows As Integer
        Dim newCell As Cell
        Dim newColumn As Column
        Dim newLabel As XLabel
        Dim newRow As Row
        Dim width As Integer
        Dim workarea As Table = Me.Pages(0).WorkArea

        m_TempCrosswordTable.Width = workarea.Width
        m_TempCrosswordTable.Height = workarea.Height

        ' Worked example: a 750-unit-wide work area with SquareSize 14 gives 750 / 28 = 26.8; CInt
        ' rounds that to 27, and subtracting one leaves 26 columns.
        width = (SquareSize * 2)
        ' iMaxcols used as slider max setting, so one extra column is added
        iMaxCols = CInt((m_TempCrosswordTable.Width / width)) - 1 ' (-1 because, handles column zero, not one)
        Me.m_MaxRows = CInt((m_TempCrosswordTable.Height / width)) - 1
        ' CInt rounds halves to even, so 25 words give 12.5 and then 12 starting rows. The value
        ' is capped at m_MaxRows so the first pass cannot exceed the page.
        Me.m_StartRows = CInt(WorkingWordlist.Count / 2)
        If Me.m_StartRows > Me.m_MaxRows Then
            Me.m_StartRows = Me.m_MaxRows
        End If


        m_TempCrosswordTable.Cells.Clear()
        m_TempCrosswordTable.Rows.Clear()
        m_TempCrosswordTable.Columns.Clear()
        ' iMaxRows keeps its default of zero, so the row loops here add nothing. The table is left
        ' with iMaxCols columns that hold no cells, and that column count is what AddRowToGrid
        ' reads as the grid width.
        For iRow = 0 To iMaxRows - 1
            For iCol = 0 To iMaxCols - 1
                newCell = New Cell(iCol, iRow)
                newLabel = New XLabel("identifier")
                newCell.Labels.Add(newLabel)
                newLabel = New XLabel("character")
                newCell.Labels.Add(newLabel)
                m_TempCrosswordTable.Cells.Add(newCell)
            Next
        Next
        For iCol = 0 To iMaxCols - 1
            newColumn = New Column
            For iRow = 0 To iMaxRows - 1
                newCell = New Cell
                ' Each column stub points at its square's row-major index, col + row * iMaxCols:
                ' column 3 of row 2 in a 26-column grid is square 55.
                newCell.BaseIndex = iCol + iRow * iMaxCols
                newColumn.Cells.Add(newCell)
            Next
            m_TempCrosswordTable.Columns.Add(newColumn)
        Next
        For iRow = 0 To iMaxRows - 1
            newRow = New Row
            For iCol = 0 To iMaxCols - 1
                newCell = New Cell
                ' Row stubs use a running counter that walks the same row-major order, so both
                ' views reach the same square.
                newCell.BaseIndex = iCell
                newRow.Cells.Add(newCell)
                iCell += 1
            Next
            m_TempCrosswordTable.Rows.Add(newRow)
        Next

    End Sub
#End Region

#Region "Sub AddRowToGrid()"
    ''' <summary>
    ''' Rebuilds the scratch grid one row taller than the last build, keeping the column count and
    ''' discarding every letter. GenerateActivityData calls it at the start of each pass, so every
    ''' pass begins with an empty, larger grid. After the call, m_StartRows is the row count just
    ''' built.
    ''' </summary>
    Public Sub AddRowToGrid()
        Dim iRow, iCol As Integer
        Dim newCell As Cell
        Dim newColumn As Column
        Dim newLabel As XLabel
        Dim newRow As Row
        Dim iCell As Integer
        Dim iMaxRows, iMaxCols As Integer

        Me.m_StartRows += 1
        iMaxRows = Me.m_StartRows
        iMaxCols = m_TempCrosswordTable.Columns.Count

        m_TempCrosswordTable.Cells.Clear()
        m_TempCrosswordTable.Rows.Clear()
        m_TempCrosswordTable.Columns.Clear()
        For iRow = 0 To iMaxRows - 1
            For iCol = 0 To iMaxCols - 1
                newCell = New Cell(iCol, iRow)
                newLabel = New XLabel("identifier")
                newCell.Labels.Add(newLabel)
                newLabel = New XLabel("character")
                newCell.Labels.Add(newLabel)
                m_TempCrosswordTable.Cells.Add(newCell)
            Next
        Next
        For iCol = 0 To iMaxCols - 1
            newColumn = New Column
            For iRow = 0 To iMaxRows - 1
                newCell = New Cell
                ' Same row-major mapping as in CreateActivityElements.
                newCell.BaseIndex = iCol + iRow * iMaxCols
                newColumn.Cells.Add(newCell)
            Next
            m_TempCrosswordTable.Columns.Add(newColumn)
        Next
        For iRow = 0 To iMaxRows - 1
            newRow = New Row
            For iCol = 0 To iMaxCols - 1
                newCell = New Cell
                newCell.BaseIndex = iCell
                newRow.Cells.Add(newCell)
                iCell += 1
            Next
            m_TempCrosswordTable.Rows.Add(newRow)
        Next

    End Sub
#End Region

#Region "Public Sub ApplyActivityTableFormatting()"
    ''' <summary>
    ''' Applies colours, fonts and case to ActivityDataTable from the current settings without
    ''' moving letters. It also copies the recased text into AnswerText, which ActivityLayout uses
    ''' to find blank squares, so it must run before ActivityLayout.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()

        ' Apply formatting to activity table elements
        Me.ActivityDataTable.BackgroundColor = Me.BackgroundColor
        ' A white background is left unpainted.
        If Me.BackgroundColor <> Color.White Then
            Me.ActivityDataTable.PaintBackground = True
        Else
            Me.ActivityDataTable.PaintBackground = False
        End If

        Dim c As Cell

        For Each c In Me.ActivityDataTable.Cells
            c.Labels(1).Answer = True
            ' Text is rebuilt from OriginalTextCase every time, so switching TextCase back and
            ' forth loses nothing.
            c.Labels(1).Text = StringUtilities.ApplyTextCase(c.Labels(1).OriginalTextCase, Me.TextCase)
            c.Labels(1).AnswerText = c.Labels(1).Text
            c.Labels(1).DrawInRectangle = True
            c.Labels(1).Alignment = StringAlignment.Center
            c.Labels(1).LineAlignment = StringAlignment.Center
            c.Borders.Color = Me.GridlineColor
            c.Borders.Width = Me.GridlineWidth
            c.Labels(1).Font = Me.TextFont
            c.Labels(1).AnswerFontColor = Me.KeyColor
            ' Squares with a letter get FrameworkColor. Blank squares get a transparent
            ' background, so the table background shows through them.
            If c.Labels(1).Text <> String.Empty Then
                c.PaintBackground = True
                c.BackgroundColor = Me.FrameworkColor
            Else
                c.PaintBackground = False
                c.BackgroundColor = Color.Transparent
            End If
        Next
    End Sub
#End Region

#Region " ActivityLayout()"
    ''' <summary>
    ''' Positions ActivityDataTable and every column, row, square and character label on page one,
    ''' centred horizontally at the top of the work area. It then fills enclosed blank squares, sets
    ''' the outer border and bottom padding, and rebuilds the word bank and the hints.
    ''' </summary>
    Public Sub ActivityLayout()

        Dim currentColumn, index, I, rowCount, currentRow As Integer
        Dim columnTop, columnLeft As Single
        Dim rowHeight, rowWidth As Single
        Dim currentCell As Cell
        Dim currentColumnObject As Column
        Dim currentRowObject As Row
        Dim workarea As Table = Me.Pages(0).WorkArea
        Dim cellSize As Integer
        Dim messageAddition As String
        Dim topExists, bottomExists, leftExists, rightExists As Boolean

        cellSize = (Me.SquareSize * 2)
        rowCount = Me.ActivityDataTable.Rows.Count
        index = Me.ActivityDataTable.Columns.Count
        rowWidth = (index * cellSize)
        rowHeight = (rowCount * cellSize)
        ' Worked example: 16 columns with SquareSize 14 give a rowWidth of 448. In a work area 750
        ' wide starting at 50, the table's left edge is 50 + (750 - 448) / 2 = 201.
        columnLeft = CInt(workarea.Left + ((workarea.Width - rowWidth) / 2))
        columnTop = workarea.Top
        Me.ActivityDataTable.Left = columnLeft
        Me.ActivityDataTable.Width = rowWidth
        Me.ActivityDataTable.Height = rowHeight
        Me.ActivityDataTable.Top = columnTop
        For Each currentColumnObject In Me.ActivityDataTable.Columns
            currentColumnObject.Left = columnLeft
            currentColumnObject.Top = columnTop
            currentColumnObject.Width = cellSize
            currentColumnObject.Height = rowHeight
            columnLeft = (currentColumnObject.Left + currentColumnObject.Width)
        Next currentColumnObject
        For Each currentRowObject In Me.ActivityDataTable.Rows
            currentRowObject.Left = Me.ActivityDataTable.Left
            currentRowObject.Width = rowWidth
            currentRowObject.Height = cellSize
            currentRowObject.Top = columnTop
            columnTop = (currentRowObject.Top + currentRowObject.Height)
        Next currentRowObject
        For Each currentCell In Me.ActivityDataTable.Cells
            ' Every square is set to paint, but blank squares were given a transparent colour in
            ' ApplyActivityTableFormatting. Only lettered squares and the enclosed blanks filled
            ' below therefore show a colour.
            currentCell.PaintBackground = True
            currentCell.Left = Me.ActivityDataTable.Columns(currentCell.ColNumber).Left
            currentCell.Width = Me.ActivityDataTable.Columns(currentCell.ColNumber).Width
            currentCell.Height = Me.ActivityDataTable.Rows(currentCell.RowNumber).Height
            currentCell.Top = Me.ActivityDataTable.Rows(currentCell.RowNumber).Top
            ' Only lettered squares get borders, which is what draws the framework outline; blank
            ' squares inside the table stay borderless.
            If currentCell.Labels(1).Text <> String.Empty Then
                currentCell.Borders.Right = True
                currentCell.Borders.Bottom = True
                currentCell.Borders.Left = True
                currentCell.Borders.Top = True
            End If
            'code will force the box and position the text in "box"
            currentCell.Labels(1).Left = currentCell.Left
            currentCell.Labels(1).Width = currentCell.Width
            currentCell.Labels(1).Height = currentCell.Height
            currentCell.Labels(1).Top = currentCell.Top
            currentCell.Labels(1).LineAlignment = StringAlignment.Center
        Next currentCell

        ' Scans squares in row-major order, tracking currentColumn and currentRow, to find blank
        ' squares whose left, right, upper and lower neighbours all hold letters. Neighbours are
        ' reached by index: I - 1 and I + 1 sideways, I - index and I + index vertically, where
        ' index is the column count. The edge tests keep each lookup inside the table, so a square
        ' on the edge never qualifies.
        For I = 0 To Me.ActivityDataTable.Cells.Count - 1
            topExists = False
            bottomExists = False
            leftExists = False
            rightExists = False
            If Me.ActivityDataTable.Cells(I).Labels(1).AnswerText = String.Empty Then
                If currentColumn <> 0 Then
                    If Me.ActivityDataTable.Cells(I - 1).Labels(1).AnswerText <> String.Empty Then
                        leftExists = True
                    End If
                End If
                If currentColumn <> (index - 1) Then
                    If Me.ActivityDataTable.Cells(I + 1).Labels(1).AnswerText <> String.Empty Then
                        rightExists = True
                    End If
                End If
                If currentRow <> 0 Then
                    If Me.ActivityDataTable.Cells(I - index).Labels(1).AnswerText <> String.Empty Then
                        topExists = True
                    End If
                End If
                If currentRow <> (rowCount - 1) Then
                    If Me.ActivityDataTable.Cells(I + index).Labels(1).AnswerText <> String.Empty Then
                        bottomExists = True
                    End If
                End If
                If leftExists And rightExists And topExists And bottomExists Then
                    messageAddition = Me.FrameworkColor.ToArgb.ToString(System.Globalization.CultureInfo.CurrentCulture)
                    ' -1 is the ARGB value of opaque white, so enclosed blanks get
                    ' OrphanedSquareColor only when FrameworkColor is white; otherwise they take
                    ' BackgroundColor.
                    If messageAddition = "-1" Then
                        Me.ActivityDataTable.Cells(I).BackgroundColor = Me.OrphanedSquareColor
                    Else
                        Me.ActivityDataTable.Cells(I).BackgroundColor = Me.BackgroundColor
                    End If
                End If
            End If
            currentColumn += 1
            If currentColumn = index Then
                currentRow += 1
                currentColumn = 0
            End If
        Next I

        If Me.Border Then
            Me.ActivityDataTable.Borders.ShowAll(True)
            Me.ActivityDataTable.Borders.Color = Me.GridlineColor
        Else
            Me.ActivityDataTable.Borders.ShowAll(False)
        End If

        'This code used to index the bottom padding in the table to the table height
        Me.ActivityDataTable.ActualHeight = Me.ActivityDataTable.Height + Me.BottomPadding

        ' The word bank is rebuilt from PlacedWordlist on every layout. It is placed below
        ' ActualHeight, the table height plus BottomPadding.
        GetFrameWordBank()

        If Me.WordBank.Visible = False Then
            m_MyWordBank.Visible = False
        Else
            m_MyWordBank.Visible = True
            AddWordBank()
        End If

        ' Hints come last because they read the text and FirstLetter tags of the squares just laid
        ' out.
        ProcessHints()

    End Sub
#End Region

#Region " Private Sub GetFrameWordBank()"
    ''' <summary>
    ''' Groups the placed words by letter count, shortest first, into m_FrameWordsBank. Punctuation
    ''' from splitter is removed only to measure the length; the stored item keeps the original
    ''' spelling. Example: with Headings set to H, the words 'cat' and 'ice-cream' give the items '
    ''' ', '3 H', 'cat', ' ', '8 H', 'ice-cream'.
    ''' </summary>
    Private Sub GetFrameWordBank()

        Dim i, j As Integer
        Dim splitter() As Char = {" "c, "-"c, "'"c, "."c, ","c, "’"c}
        Dim currentWord As String = String.Empty
        Dim headingAdded As Boolean
        Dim wordItem, wordItemHead As WordItem

        Me.m_FrameWordsBank.Clear()

        ' Only lengths 1 to 25 are grouped, so a word longer than 25 letters after stripping does
        ' not appear in the bank.
        For i = 1 To 25
            headingAdded = False
            For Each wordItem In Me.PlacedWordlist

                currentWord = wordItem.Word
                'trim any excluded punctuation from the word

                j = currentWord.IndexOfAny(splitter)
                ' Removes one splitter character per loop while one is found past the first
                ' position; a match at position 0 ends the loop.
                While j > 0
                    currentWord = currentWord.Remove(j, 1)
                    j = currentWord.IndexOfAny(splitter)
                End While

                If currentWord.Length = i Then
                    ' A group's spacer and heading are added once, before its first word, and only
                    ' when some word has that length, so lengths with no words produce nothing.
                    If Not headingAdded Then
                        wordItemHead = New WordItem
                        wordItemHead.Word = " "
                        m_FrameWordsBank.Add(wordItemHead)
                        wordItemHead = New WordItem
                        wordItemHead.Word = CStr(i) & " " & Me.WordBank.Headings
                        Me.m_FrameWordsBank.Add(wordItemHead)
                        headingAdded = True
                    End If
                    ' A new WordItem is added that carries the word's number and original text,
                    ' rather than the PlacedWordlist item itself.
                    wordItemHead = New WordItem
                    wordItemHead.WordNumber = wordItem.WordNumber
                    wordItemHead.Word = wordItem.Word
                    Me.m_FrameWordsBank.Add(wordItemHead)
                End If
            Next wordItem
        Next i

    End Sub
#End Region

#Region " Private Sub AddWordBank()"
    ''' <summary>
    ''' Lays out the word bank under the framework, or at the top of a new page when the remaining
    ''' work-area height is too small, then bolds and uppercases the length headings. It relies on
    ''' m_FrameWordsBank from GetFrameWordBank and on ActualHeight from ActivityLayout.
    ''' </summary>
    Private Sub AddWordBank()

        Dim pageIndex As Integer = (Pages.Count - 1)
        Dim workspace As Table = Me.Pages(pageIndex).WorkArea
        Dim row As Row
        Dim xLabel As XLabel
        Dim wordFont As Font
        Dim currentWord As String
        Dim activityBottom, workspaceHeightRemaining, wordbankHeight, wordbanktop, xLeft, xWidth As Single

        xLeft = Pages(pageIndex).Left
        xWidth = Pages(pageIndex).Width
        activityBottom = ActivityDataTable.Top + ActivityDataTable.ActualHeight
        ' The remaining height is the work-area height less ActualHeight, which already includes
        ' BottomPadding.
        workspaceHeightRemaining = workspace.Height - ActivityDataTable.ActualHeight

        wordbankHeight = m_MyWordBank.GetRequiredSpace(m_FrameWordsBank, WordBank.TextFont, WordBank.Columns)
        ' When the height needed is more than what remains, AddNewPage adds a page and the bank
        ' starts at the top of its work area. pageIndex is refreshed so Build targets that page.
        If wordbankHeight > workspaceHeightRemaining Then
            workspace = AddNewPage()
            pageIndex = (Pages.Count - 1)
            wordbanktop = workspace.Top
        Else
            wordbanktop = activityBottom
        End If

        m_MyWordBank.Build(xLeft, xWidth, wordbanktop, m_FrameWordsBank, pageIndex, WordBank.Border.Color, _
            WordBank.Border.LineWidth, WordBank.Border.Visible, WordBank.TextCase, WordBank.TextFont, WordBank.Columns, _
            WordBank.TextColor)

        ' Headings use a bold version of the word bank font when the font supports bold, and the
        ' font unchanged otherwise.
        If FontUtilities.CanFontBeBoldStyle(WordBank.TextFont.Name) Then
            wordFont = New Font(WordBank.TextFont.Name, WordBank.TextFont.Size, FontStyle.Bold)
        Else
            wordFont = WordBank.TextFont
        End If

        currentWord = String.Empty

        For Each row In m_MyWordBank.Table.Rows
            For Each xLabel In row.Labels
                currentWord = xLabel.Text
                ' A label is treated as a heading when it starts with one digit and a space, as in
                ' '7 H', or two digits and a space, as in '12 H'. The length test makes sure the
                ' characters at positions 1 and 2 exist, and the blank spacer items fail the
                ' trimmed test, so they are left alone.
                If currentWord.Trim <> String.Empty AndAlso currentWord.Length > 2 Then
                    If IsNumeric(currentWord.Substring(0, 1)) And currentWord.Substring(1, 1) = " " Then
                        xLabel.Font = wordFont
                        xLabel.Text = xLabel.Text.ToUpper(System.Globalization.CultureInfo.CurrentCulture)
                    End If
                    If IsNumeric(currentWord.Substring(0, 2)) And currentWord.Substring(2, 1) = " " Then
                        xLabel.Font = wordFont
                        xLabel.Text = xLabel.Text.ToUpper(System.Globalization.CultureInfo.CurrentCulture)
                    End If
                End If
            Next xLabel
        Next row

    End Sub
#End Region


#Region " Public Sub ProcessHints()"
    ''' <summary>
    ''' Marks which letters are printed on the blank puzzle and colours them with Hints.TextColor.
    ''' All hints are cleared first, and letters that are not hints are given a transparent font
    ''' colour.
    ''' </summary>
    Public Sub ProcessHints()

        Dim c As Cell
        Dim currentHint, hintCount As Integer

        For Each c In Me.ActivityDataTable.Cells
            c.Labels(1).Hint = False
            c.Labels(1).FontColor = Color.Transparent
        Next

        If Me.Hints.Proportion <> HintsEnumeration.None Then
            ' First-letter hints use the FirstLetter tag that the placement methods set on each
            ' word's first square; a square that starts both an across word and a down word is
            ' tagged once.
            If Me.Hints.Proportion = HintsEnumeration.FirstLetter Then
                For Each c In Me.ActivityDataTable.Cells
                    If c.Labels(1).Tag1 = "FirstLetter" Then
                        c.Labels(1).Hint = True
                    End If
                Next
            Else
                Randomize()
                ' Each proportion maps to a spacing: 5% hints every 20th lettered square, 10%
                ' every 10th, 20% every 5th and 33% every 3rd. Squares are picked by their
                ' position in row-major order.
                Select Case Me.Hints.Proportion
                    Case HintsEnumeration.FivePercent
                        hintCount = 20
                    Case HintsEnumeration.TenPercent
                        hintCount = 10
                    Case HintsEnumeration.TwentyPercent
                        hintCount = 5
                    Case HintsEnumeration.ThirtyThreePercent
                        hintCount = 3
                End Select
                ' Starting the counter at hintCount - 2 puts the first hint on the third lettered
                ' square. Trace for 10%: the counter reads 8, 9 and 10 over the first three
                ' squares, so the third is hinted and the counter restarts. The next hint lands on
                ' the 13th square, then the 23rd.
                currentHint = (hintCount - 2)
                For Each c In Me.ActivityDataTable.Cells
                    If (c.Labels(1).Text <> String.Empty) Then
                        If (currentHint = hintCount) Then
                            c.Labels(1).Hint = True
                            currentHint = 0
                        End If
                        currentHint += 1
                    End If
                Next c
            End If
        End If

        For Each c In Me.ActivityDataTable.Cells
            If c.Labels(1).Hint Then
                c.Labels(1).FontColor = Me.Hints.TextColor
            End If
        Next

    End Sub
#End Region

#Region " Private Sub TransferToCrosswordTable()"
    ''' <summary>
    ''' Copies the smallest rectangle of the scratch grid that contains letters into a newly built
    ''' ActivityDataTable and records its size in GridRows and GridColumns. Four scans find the
    ''' first and last rows and the first and last columns that hold any text; each scan stops at
    ''' its first hit.
    ''' </summary>
    Private Sub TransferToCrosswordTable()

        Dim temp, iRow, col, startRow, stopRow, startCol, stopCol, j, indexnumber, rows, cols As Integer
        Dim noCharacters As Boolean
        Dim newCell As Cell
        Dim newColumn As Column
        Dim newLabel As XLabel
        Dim newRow As Row

        For iRow = 0 To (m_TempCrosswordTable.Rows.Count - 1)
            noCharacters = True
            For col = 0 To (m_TempCrosswordTable.Columns.Count - 1)
                temp = m_TempCrosswordTable.Rows(iRow).Cells(col).BaseIndex
                If m_TempCrosswordTable.Cells(temp).Labels(1).Text <> String.Empty Then
                    noCharacters = False
                End If
            Next
            If Not noCharacters Then
                startRow = iRow
                Exit For
            End If
        Next
        For iRow = (m_TempCrosswordTable.Rows.Count - 1) To 0 Step -1
            noCharacters = True
            For col = 0 To (m_TempCrosswordTable.Columns.Count - 1)
                temp = m_TempCrosswordTable.Rows(iRow).Cells(col).BaseIndex
                If m_TempCrosswordTable.Cells(temp).Labels(1).Text <> String.Empty Then
                    noCharacters = False
                End If
            Next
            If Not noCharacters Then
                stopRow = iRow
                Exit For
            End If
        Next
        For col = 0 To (m_TempCrosswordTable.Columns.Count - 1)
            noCharacters = True
            For iRow = 0 To (m_TempCrosswordTable.Rows.Count - 1)
                indexnumber = m_TempCrosswordTable.Columns(col).Cells(iRow).BaseIndex
                If m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty Then
                    noCharacters = False
                End If
            Next
            If Not noCharacters Then
                startCol = col
                Exit For
            End If
        Next
        For col = (m_TempCrosswordTable.Columns.Count - 1) To 0 Step -1
            noCharacters = True
            For iRow = 0 To (m_TempCrosswordTable.Rows.Count - 1)
                indexnumber = m_TempCrosswordTable.Columns(col).Cells(iRow).BaseIndex
                If m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty Then
                    noCharacters = False
                End If
            Next
            If Not noCharacters Then
                stopCol = col
                Exit For
            End If
        Next

        'Resize crossword table here if needed.
        rows = stopRow - startRow + 1
        cols = stopCol - startCol + 1

        ' Example: letters in scratch rows 3 to 9 and columns 5 to 20 give 7 rows and 16 columns,
        ' 112 squares. With no letters at all, every bound stays 0 and the result is a single
        ' square.
        Me.GridRows = rows
        Me.GridColumns = cols

        ' ActivityDataTable is rebuilt the same way CreateTables builds it, so any previous
        ' framework and its formatting are discarded, and ApplyActivityTableFormatting must run
        ' again afterwards.
        Me.ActivityDataTable.Cells.Clear()
        Me.ActivityDataTable.Rows.Clear()
        Me.ActivityDataTable.Columns.Clear()
        For iRow = 0 To (rows - 1)
            For col = 0 To (cols - 1)
                newCell = New Cell(col, iRow)
                newLabel = New XLabel("identifier")
                newCell.Labels.Add(newLabel)
                newLabel = New XLabel("character")
                newCell.Labels.Add(newLabel)
                Me.ActivityDataTable.Cells.Add(newCell)
            Next
        Next
        For col = 0 To (cols - 1)
            newColumn = New Column
            Me.ActivityDataTable.Columns.Add(newColumn)
        Next
        For iRow = 0 To (rows - 1)
            newRow = New Row
            Me.ActivityDataTable.Rows.Add(newRow)
        Next

        ' Squares are copied row by row into the new table's row-major Cells, carrying the
        ' FirstLetter tag, the lowercase letter and its original case; j ends at exactly rows *
        ' cols.
        j = 0
        For iRow = startRow To stopRow
            For col = startCol To stopCol
                indexnumber = m_TempCrosswordTable.Rows(iRow).Cells(col).BaseIndex
                Me.ActivityDataTable.Cells(j).Labels(1).Tag1 = m_TempCrosswordTable.Cells(indexnumber).Labels(1).Tag1
                Me.ActivityDataTable.Cells(j).Labels(1).Text = m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text
                Me.ActivityDataTable.Cells(j).Labels(1).OriginalTextCase = m_TempCrosswordTable.Cells(indexnumber).Labels(1).OriginalTextCase
                j += 1
            Next
        Next

    End Sub
#End Region

#Region "Public Sub GenerateActivityData()"
    ''' <summary>
    ''' Places the working words into the scratch grid, records which ones could not be placed, and
    ''' copies the result into ActivityDataTable. The grid grows one row per pass. Each pass makes
    ''' up to 11 attempts, each with a fresh random order, and generation stops as soon as an
    ''' attempt places every word. CreateActivityElements must have run first.
    ''' </summary>
    Public Sub GenerateActivityData()

        ' This is the biggie
        Dim splitter() As Char = {" "c, "-"c, "'"c, "."c, ","c, "’"c}
        Dim I, j, iPass, iCnt, iMaxPass As Integer
        Dim placed As Boolean
        Dim crosswordCell As Cell
        Dim wordIndex, iCurWordLength As Integer
        Dim currentWord As String = String.Empty
        Dim randomNumbers As RandomGenerator
        Dim intRandomNumbers() As Integer
        Dim newCrossword, objnewWord As FrameWord
        Dim objNewCharacter As Character
        Dim currentWordListItem As WordItem
        Dim iRowCount As Integer
        Dim oCurChar As Char


        '--------------------------------------
        ' Loop through words until a fill is achieved
        '--------------------------------------
        iRowCount = Me.m_MaxRows - Me.m_StartRows
        ' At least one pass always runs, even when m_StartRows already equals m_MaxRows.
        If iRowCount < 1 Then
            iRowCount = 1
        End If
        ' Each pass starts by rebuilding an empty grid one row taller, so a word list that did not
        ' fit gets more room on the next pass.
        For iPass = 0 To iRowCount - 1
            Me.AddRowToGrid()
            iCnt = 0

            ' Up to 11 attempts per pass. When no attempt in any pass succeeds, the grid and
            ' unplaced list left by the very last attempt are the ones transferred.
            Do While (iCnt < 11)

                ' The first attempt of a pass always runs. A later attempt runs only if the
                ' previous one left words unplaced; otherwise Exit For leaves the pass loop as
                ' well, keeping that full placement.
                If iCnt <> 0 Then
                    If m_UnplacedWords.Count = 0 Then
                        Exit For
                    End If
                End If

                '--------------------------------------
                ' Generate, clear & get new random array
                '--------------------------------------
                m_UnplacedWords.Clear()
                Randomize()
                randomNumbers = New RandomGenerator
                ' One random index per working word. Each FrameWord below is taken from
                ' WorkingWordlist at intRandomNumbers(I), which sets the order in which the words
                ' are tried.
                ReDim intRandomNumbers(WorkingWordlist.Count - 1)
                randomNumbers.RandomNumbers(intRandomNumbers)

                '--------------------------------------
                ' Build m_UnplacedWords from Wordlist
                '--------------------------------------
                For I = 0 To (WorkingWordlist.Count - 1)
                    objnewWord = New FrameWord
                    objnewWord.Word = WorkingWordlist.Item(intRandomNumbers(I)).Word
                    currentWord = WorkingWordlist.Item(intRandomNumbers(I)).Word
                    If Me.Concatenate Then
                        iCurWordLength = currentWord.IndexOfAny(splitter)
                        While iCurWordLength > 0
                            currentWord = currentWord.Remove(iCurWordLength, 1)
                            iCurWordLength = currentWord.IndexOfAny(splitter)
                        End While
                    End If
                    ' ModifiedWord is what goes into the grid; Word keeps the original spelling
                    ' for ShowUnplacedWords.
                    objnewWord.ModifiedWord = currentWord
                    objnewWord.Clue = WorkingWordlist.Item(intRandomNumbers(I)).Clue
                    objnewWord.WordNumber = WorkingWordlist.Item(intRandomNumbers(I)).WordNumber
                    m_UnplacedWords.Add(objnewWord)
                Next

                '--------------------------------------
                ' Clear the crosswordtable
                '--------------------------------------
                For Each crosswordCell In Me.m_TempCrosswordTable.Cells
                    ' Every scratch square is emptied, including its FirstLetter tag, so an
                    ' attempt never sees letters from the previous one.
                    crosswordCell.Labels(1).Tag1 = String.Empty
                    crosswordCell.Labels(1).Text = String.Empty
                    crosswordCell.Labels(1).OriginalTextCase = String.Empty
                Next crosswordCell

                ' Placed words from the previous attempt are dropped, so crossings are sought only
                ' against this attempt's words.
                m_MyFrameWords.Clear()

                ' Build Crossword table

                ' Iterate thru framework words
                iMaxPass = 0
                ' Words are taken from the end of the list, so RemoveAt on a placed word does not
                ' shift the words still to be visited.
                For wordIndex = (m_UnplacedWords.Count - 1) To 0 Step -1
                    newCrossword = New FrameWord
                    newCrossword.Word = m_UnplacedWords.Item(wordIndex).ModifiedWord

                    currentWord = newCrossword.Word

                    newCrossword.Clue = m_UnplacedWords.Item(wordIndex).Clue

                    'Load characters into crossword object
                    placed = False
                    For j = 0 To (currentWord.Length - 1)
                        objNewCharacter = New Character
                        oCurChar = currentWord(j)
                        ' Letters are compared in lowercase through ab, so 'Anna' can cross 'cat'
                        ' through its capital A. CharOriginalCase keeps the letter as typed for
                        ' later recasing.
                        objNewCharacter.ab = CChar(oCurChar.ToString.ToLower(System.Globalization.CultureInfo.CurrentCulture))
                        objNewCharacter.CharOriginalCase = currentWord(j)
                        newCrossword.Characters.Add(objNewCharacter)
                    Next

                    ' Place word into crossword
                    For j = 0 To 1
                        ' iMaxPass chooses the placement. 0 places the first word across the
                        ' middle; 2 tries crossing an across word with the new word running down;
                        ' 1 tries crossing a down word with the new word running across. The j
                        ' loop gives each word two tries, and a failed try switches the mode so
                        ' the second try uses the other direction. A success also switches the
                        ' mode, so consecutive words tend to alternate direction.
                        Select Case iMaxPass
                            Case 0
                                If (Me.PlaceFirstWord(newCrossword)) Then
                                    iMaxPass = 2
                                    placed = True
                                    Exit For
                                Else
                                    ' A word too long for the grid is skipped and mode 0 stays, so
                                    ' the next word is tried as the first word.
                                    iMaxPass = 0
                                    Exit For
                                End If

                            Case 1
                                ' FindVerticalWordToCross places the new word across through a
                                ' down word; FindHorizontalWordToCross places it down through an
                                ' across word.
                                If (Me.FindVerticalWordToCross(newCrossword)) Then
                                    iMaxPass = 2
                                    placed = True
                                    Exit For
                                Else
                                    iMaxPass = 2
                                End If
                            Case 2
                                If (Me.FindHorizontalWordToCross(newCrossword)) Then
                                    iMaxPass = 1
                                    placed = True
                                    Exit For
                                Else
                                    iMaxPass = 1
                                End If
                        End Select

                    Next j

                    If placed Then
                        m_UnplacedWords.RemoveAt(wordIndex)
                    End If
                Next wordIndex

                ' Add remaining words
                For I = 0 To 2
                    ' Three more sweeps over the leftover words, because every word placed adds
                    ' letters that earlier leftovers may now cross. There is no case for mode 0
                    ' here, so if no first word was placed, these sweeps place nothing.
                    For wordIndex = (m_UnplacedWords.Count - 1) To 0 Step -1
                        newCrossword = New FrameWord
                        newCrossword.Word = m_UnplacedWords.Item(wordIndex).ModifiedWord
                        newCrossword.Clue = m_UnplacedWords.Item(wordIndex).Clue
                        currentWord = newCrossword.Word

                        placed = False
                        For j = 0 To (currentWord.Length - 1)
                            objNewCharacter = New Character
                            oCurChar = currentWord(j)
                            objNewCharacter.ab = CChar(oCurChar.ToString.ToLower(System.Globalization.CultureInfo.CurrentCulture))
                            objNewCharacter.CharOriginalCase = currentWord(j)
                            newCrossword.Characters.Add(objNewCharacter)
                        Next j

                        For j = 0 To 1
                            Select Case iMaxPass
                                Case 1
                                    If (Me.FindVerticalWordToCross(newCrossword)) Then
                                        iMaxPass = 2
                                        placed = True
                                        Exit For
                                    Else
                                        iMaxPass = 2
                                    End If
                                Case 2
                                    If (Me.FindHorizontalWordToCross(newCrossword)) Then
                                        iMaxPass = 1
                                        placed = True
                                        Exit For
                                    Else
                                        iMaxPass = 1
                                    End If
                            End Select
                        Next j

                        If placed Then
                            m_UnplacedWords.RemoveAt(wordIndex)
                        End If
                    Next wordIndex
                Next I

                iCnt += 1
            Loop
        Next iPass

        'Place unconnected words
        If AllowUnconnected AndAlso m_UnplacedWords.Count > 0 Then
            ' Unconnected placement runs once, after all passes, into the grid kept from the final
            ' attempt.
            PlaceUnconnected()
        End If

        'Check to see if all words placed in framework were also in wordlist. 
        For Each currentWordListItem In WorkingWordlist 'The reference wordlist to be checked
            ' Each WorkingWordlist item is marked placed unless a word with its WordNumber is
            ' still in m_UnplacedWords. The match is by number, not by text, so two words with the
            ' same spelling are kept apart.
            currentWordListItem.Placed = True

            For Each objnewWord In m_UnplacedWords

                If objnewWord.WordNumber = currentWordListItem.WordNumber Then
                    currentWordListItem.Placed = False

                End If

            Next

        Next

        ' Populate the Wordlist and the activity table
        Me.TransferToCrosswordTable()

    End Sub
#End Region


#Region " Private Sub PlaceUnconnected()"
    ''' <summary>
    ''' Puts each leftover word into blank space in the scratch grid without touching other letters.
    ''' For each word it visits the squares in random order and takes the first blank square whose
    ''' four neighbours are also blank or off the grid, trying the word across from there and then
    ''' down. A word that fits nowhere stays in m_UnplacedWords.
    ''' </summary>
    Private Sub PlaceUnconnected()

        Dim i, j, wordIndex, col, row, rows, cols, columnCounter, rowCounter As Integer
        Dim noLeft, noRight, noTop, noBottom As Boolean
        ' newFramework is the same table as m_TempCrosswordTable; both names are used below.
        Dim newFramework As Table = m_TempCrosswordTable
        Dim objFrameWord As FrameWord
        Dim objNewCharacter As Character
        Dim currentWord As String = String.Empty

        rows = newFramework.Rows.Count
        cols = newFramework.Columns.Count

        For wordIndex = m_UnplacedWords.Count - 1 To 0 Step -1
            objFrameWord = New FrameWord
            objFrameWord.Word = m_UnplacedWords.Item(wordIndex).ModifiedWord
            objFrameWord.Clue = m_UnplacedWords.Item(wordIndex).Clue
            currentWord = objFrameWord.Word

            ' Load updated newCrossword with characters and map to framework
            For j = 0 To (currentWord.Length - 1)
                objNewCharacter = New Character
                objNewCharacter.ab = CChar(currentWord(j).ToString.ToLower(System.Globalization.CultureInfo.CurrentCulture))
                objNewCharacter.CharOriginalCase = currentWord(j)
                objFrameWord.Characters.Add(objNewCharacter)
            Next

            'Check each blank to see if we can add new words
            Dim newOrder As New RandomGenerator
            ' A fresh random order of square indexes is drawn for every word.
            Dim neworderInt(newFramework.Cells.Count - 1) As Integer
            newOrder.RandomNumbers(neworderInt)
            columnCounter = 0
            rowCounter = 0
            For i = 0 To (newFramework.Cells.Count - 1)
                col = newFramework.Cells(neworderInt(i)).ColNumber
                row = newFramework.Cells(neworderInt(i)).RowNumber
                If newFramework.Cells(neworderInt(i)).Labels(1).Text = String.Empty Then
                    noLeft = False
                    noRight = False
                    noTop = False
                    noBottom = False

                    'Check surrounding cells to see if empty
                    'Left
                    If col <> 0 Then
                        ' Neighbours are found by row-major index: - 1 and + 1 sideways, - cols
                        ' and + cols vertically. A square on the grid edge counts as having a
                        ' blank neighbour on that side.
                        If (newFramework.Cells(neworderInt(i) - 1).Labels(1).Text = String.Empty) Then
                            noLeft = True
                        End If
                    Else
                        noLeft = True
                    End If

                    'Right
                    If col <> (cols - 1) Then
                        If Me.m_TempCrosswordTable.Cells(neworderInt(i) + 1).Labels(1).Text = String.Empty Then
                            noRight = True
                        End If
                    Else
                        noRight = True
                    End If

                    'Top
                    If row <> 0 Then
                        If Me.m_TempCrosswordTable.Cells(neworderInt(i) - cols).Labels(1).Text = String.Empty Then
                            noTop = True
                        End If
                    Else
                        noTop = True
                    End If

                    'Bottom
                    If row <> (rows - 1) Then
                        If Me.m_TempCrosswordTable.Cells(neworderInt(i) + cols).Labels(1).Text = String.Empty Then
                            noBottom = True
                        End If
                    Else
                        noBottom = True
                    End If

                    'If no words, try to add word
                    If noLeft And noRight And noTop And noBottom Then
                        ' With characterIndex 0, the fit checks treat this square as the word's
                        ' first letter, so the word runs right or down from it; across is tried
                        ' first.
                        If CheckHorizontalFit(objFrameWord, col, row, 0) Then
                            If PlaceHorizontalWord(objFrameWord, row, col) Then
                                ' Removing at wordIndex does not shift the words still to be
                                ' visited, since they lie below it; Exit For stops the square scan
                                ' for this word.
                                m_UnplacedWords.RemoveAt(wordIndex)
                                Exit For
                            End If
                        ElseIf CheckVerticalFit(objFrameWord, col, row, 0) Then
                            If PlaceVerticalWord(objFrameWord, col, row) Then
                                m_UnplacedWords.RemoveAt(wordIndex)
                                Exit For
                            End If
                        End If
                    End If
                End If
                columnCounter += 1
                If columnCounter = cols Then
                    rowCounter += 1
                    columnCounter = 0
                End If
            Next i
        Next wordIndex

    End Sub
#End Region

#Region " Private Function PlaceFirstWord(ByVal objNewCrossword As FrameWord) As Boolean"
    ''' <summary>
    ''' Puts the first word across, roughly centred in the scratch grid, and records it in
    ''' m_MyFrameWords so later words can cross it. Returns False without writing anything when the
    ''' word has more letters than the grid has columns.
    ''' </summary>
    Private Function PlaceFirstWord(ByVal objNewCrossword As FrameWord) As Boolean

        ' private declarations
        Dim indexnumber, row, startRow, startColumn As Integer

        ' Method Variables
        Dim i As Integer = objNewCrossword.Characters.Count

        If i > m_TempCrosswordTable.Columns.Count Then ' if word is longer than the grid
            Return False
        End If

        ' Worked example with CInt's round-half-to-even: 13 rows and 26 columns with a 7-letter
        ' word give startRow CInt(6.5) - 1 = 5. startColumn is 13 - CInt(3.5) - 1 = 13 - 4 - 1 =
        ' 8, so the word fills columns 8 to 14 of row 5. Negative starts are clamped to 0.
        startRow = CInt(m_TempCrosswordTable.Rows.Count / 2) - 1
        startColumn = CInt(m_TempCrosswordTable.Columns.Count / 2) - CInt(i / 2) - 1
        If startRow < 0 Then
            startRow = 0
        End If
        If startColumn < 0 Then
            startColumn = 0
        End If

        objNewCrossword.Row = startRow
        For row = 0 To (objNewCrossword.Characters.Count - 1)
            objNewCrossword.Characters.Item(row).Row = startRow
            objNewCrossword.Characters(row).Column = startColumn + row
            indexnumber = m_TempCrosswordTable.Rows(startRow).Cells(startColumn + row).BaseIndex
            If row = 0 Then
                ' Each word's first square is tagged FirstLetter for the first-letter hint option.
                m_TempCrosswordTable.Cells(indexnumber).Labels(1).Tag1 = "FirstLetter"
            End If
            ' The grid holds the lowercase letter in Text and the typed letter in
            ' OriginalTextCase; the crossing checks compare Text with lowercase letters.
            m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text = CStr(objNewCrossword.Characters.Item(row).ab)
            m_TempCrosswordTable.Cells(indexnumber).Labels(1).OriginalTextCase = CStr(objNewCrossword.Characters.Item(row).CharOriginalCase)
        Next row
        objNewCrossword.Orientation = "across"
        m_MyFrameWords.Add(objNewCrossword)

        Return True

    End Function
#End Region

#Region " Private Function FindHorizontalWordToCross(ByVal objNewCrossword As FrameWord) As Boolean"
    ''' <summary>
    ''' Tries to place the new word running down through a letter of some word already placed
    ''' across. Every pair of letters between the new word and each across word is tried in list
    ''' order, and the first position that CheckVerticalFit accepts is used.
    ''' </summary>
    Private Function FindHorizontalWordToCross(ByVal objNewCrossword As FrameWord) As Boolean

        Dim indexnumber, col, row As Integer
        Dim objCharacter, objVerticalCharacter As Character

        For Each objVerticalWord As FrameWord In m_MyFrameWords
            If objVerticalWord.Orientation = "across" Then
                For Each objCharacter In objNewCrossword.Characters
                    For Each objVerticalCharacter In objVerticalWord.Characters
                        If objCharacter.ab = objVerticalCharacter.ab Then
                            col = objVerticalCharacter.Column
                            row = objVerticalCharacter.Row
                            ' The Character's Index is taken as the position of the shared letter
                            ' within the new word; both the fit check and the start row rely on
                            ' it.
                            indexnumber = objCharacter.Index
                            If CheckVerticalFit(objNewCrossword, col, row, indexnumber) Then
                                ' The shared letter is characterIndex letters into the new word,
                                ' so the word starts that many rows above the shared square.
                                ' Crossing at row 6 with its third letter (index 2) starts the
                                ' word at row 4.
                                If PlaceVerticalWord(objNewCrossword, col, (row - indexnumber)) Then
                                    Return True
                                End If
                            End If
                        End If
                    Next objVerticalCharacter
                Next objCharacter
            End If
        Next objVerticalWord

        Return False

    End Function
#End Region

#Region " Private Function FindVerticalWordToCross(ByVal objNewCrossword As FrameWord) As Boolean"
    ''' <summary>
    ''' Mirror of FindHorizontalWordToCross: places the new word across through a letter of a word
    ''' already placed down, using CheckHorizontalFit, and starts it characterIndex columns left of
    ''' the shared square.
    ''' </summary>
    Private Function FindVerticalWordToCross(ByVal objNewCrossword As FrameWord) As Boolean

        Dim indexnumber, col, row As Integer
        Dim objCharacter, objHorizontalCharacter As Character

        For Each objHorizontalWord As FrameWord In m_MyFrameWords
            If objHorizontalWord.Orientation = "down" Then
                For Each objCharacter In objNewCrossword.Characters
                    For Each objHorizontalCharacter In objHorizontalWord.Characters
                        If objCharacter.ab = objHorizontalCharacter.ab Then
                            col = objHorizontalCharacter.Column
                            row = objHorizontalCharacter.Row
                            indexnumber = objCharacter.Index
                            If CheckHorizontalFit(objNewCrossword, col, row, indexnumber) Then
                                If PlaceHorizontalWord(objNewCrossword, row, (col - indexnumber)) Then
                                    Return True
                                End If
                            End If
                        End If
                    Next objHorizontalCharacter
                Next objCharacter
            End If
        Next objHorizontalWord

        Return False

    End Function
#End Region

#Region " Private Function CheckVerticalFit(ByVal objNewCrossword As FrameWord, ByVal column As Integer, ByVal row As Integer, ByVal characterIndex As Integer) As boolean"
    ''' <summary>
    ''' Decides whether the new word can run down through the square at (column, row), where its
    ''' letter at characterIndex already sits; the shared square itself is not checked. Letters
    ''' above and below must stay inside the grid. Each square they would occupy must be blank or
    ''' hold the same letter, except that the squares directly above and below the crossing must be
    ''' blank. The squares left and right of each new letter must be blank, as must the squares just
    ''' before the first letter and just after the last.
    ''' </summary>
    Private Function CheckVerticalFit(ByVal objNewCrossword As FrameWord, ByVal column As Integer, ByVal row As Integer, ByVal characterIndex As Integer) As Boolean

        ' private declarations
        Dim i, indexnumber, iTotalLettersBeforeMatch, iTotalLettersAfterMatch As Integer
        Dim iStartRow, iStartIndex, iStopRow, iStopIndex As Integer

        ' Method Variables
        Dim iLen As Integer = objNewCrossword.Characters.Count
        iTotalLettersBeforeMatch = characterIndex
        iTotalLettersAfterMatch = (objNewCrossword.Characters.Count - characterIndex - 1)
        ' Example: 'cat' crossing at its 'a' (index 1) at row 5 spans rows 4 to 6. Row 4 and its
        ' side squares must be blank, and so must row 3. Row 6 and its side squares must be blank,
        ' and so must row 7.
        iStartRow = row - characterIndex

        iStopRow = row + ((iLen - characterIndex - 1))

        iStartIndex = row - 1
        ' Enough rows above: characterIndex letters need row >= characterIndex, so index 2 at row
        ' 1 fails.
        If (iTotalLettersBeforeMatch <= row) Then
            For i = (characterIndex - 1) To 0 Step -1
                indexnumber = m_TempCrosswordTable.Columns(column).Cells(iStartIndex).BaseIndex
                If m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty Then
                    ' The square right next to the crossing must be blank even if it holds the
                    ' matching letter; otherwise the new word would run into a letter already
                    ' there.
                    If i = (characterIndex - 1) Then
                        Return False
                    End If
                    If m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> CStr(objNewCrossword.Characters.Item(i).ab) Then
                        Return False
                    End If
                End If
                ' Squares beside each new letter must be blank, so no new letter touches another
                ' word sideways.
                If column <> 0 Then
                    indexnumber = m_TempCrosswordTable.Columns(column - 1).Cells(iStartIndex).BaseIndex
                    If m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty Then
                        Return False
                    End If
                End If
                If column <> (m_TempCrosswordTable.Columns.Count - 1) Then
                    indexnumber = m_TempCrosswordTable.Columns(column + 1).Cells(iStartIndex).BaseIndex
                    If m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty Then
                        Return False
                    End If
                End If
                iStartIndex -= 1
            Next i

            ' The square just above the first letter must be blank unless the word starts at row
            ' 0.
            If iStartRow <> 0 Then
                indexnumber = m_TempCrosswordTable.Columns(column).Cells(iStartRow - 1).BaseIndex
                If m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty Then
                    Return False
                End If
            End If
        Else
            Return False
        End If

        ' Enough rows below: the letters after the crossing need iTotalLettersAfterMatch to be no
        ' more than the last row index minus row.
        If iTotalLettersAfterMatch <= (m_TempCrosswordTable.Rows.Count - 1 - row) Then
            iStopIndex = (row + 1)
            For i = (characterIndex + 1) To (iLen - 1)
                indexnumber = m_TempCrosswordTable.Columns(column).Cells(iStopIndex).BaseIndex
                If m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty Then
                    If i = (characterIndex + 1) Then
                        Return False
                    End If
                    If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> CStr(objNewCrossword.Characters.Item(i).ab)) Then
                        Return False
                    End If
                End If
                If column <> 0 Then
                    indexnumber = m_TempCrosswordTable.Columns(column - 1).Cells(iStopIndex).BaseIndex
                    If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty) Then
                        Return False
                    End If
                End If
                If column <> (m_TempCrosswordTable.Columns.Count - 1) Then
                    indexnumber = m_TempCrosswordTable.Columns(column + 1).Cells(iStopIndex).BaseIndex
                    If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty) Then
                        Return False
                    End If
                End If
                iStopIndex += 1
            Next i

            ' The square just below the last letter must be blank unless the word ends on the
            ' bottom row.
            If iStopRow < (m_TempCrosswordTable.Rows.Count - 1) Then
                indexnumber = m_TempCrosswordTable.Columns(column).Cells(iStopRow + 1).BaseIndex
                If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty) Then
                    Return False
                End If
            End If
        Else
            Return False
        End If

        Return True

    End Function
#End Region

#Region " Private Function CheckHorizontalFit(ByVal objNewCrossword As FrameWord, ByVal column As Integer, ByVal row As Integer, ByVal characterIndex As Integer) As boolean"
    ''' <summary>
    ''' Same rules as CheckVerticalFit with rows and columns swapped: the word runs across row row
    ''' through the square at column. The squares above and below each new letter must be blank, as
    ''' must the squares just left of the first letter and just right of the last.
    ''' </summary>
    Private Function CheckHorizontalFit(ByVal objNewCrossword As FrameWord, ByVal column As Integer, ByVal row As Integer, ByVal characterIndex As Integer) As Boolean

        ' private declarations
        Dim iStartCol, iStopCol, i, indexnumber, iTotalLettersBeforeMatch, iTotalLettersAfterMatch As Integer
        Dim iStartIndex, iStopIndex As Integer

        'Method Variables
        Dim iLen As Integer = objNewCrossword.Characters.Count
        iTotalLettersBeforeMatch = characterIndex
        iTotalLettersAfterMatch = (objNewCrossword.Characters.Count - characterIndex - 1)
        iStartCol = column - characterIndex

        iStopCol = column + ((iLen - characterIndex - 1))

        iStartIndex = column - 1
        ' Enough columns to the left: characterIndex letters need column >= characterIndex.
        If (iTotalLettersBeforeMatch <= column) Then
            For i = (characterIndex - 1) To 0 Step -1
                indexnumber = m_TempCrosswordTable.Rows(row).Cells(iStartIndex).BaseIndex
                If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty) Then
                    If (i = (characterIndex - 1)) Then
                        Return False
                    End If
                    If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> CStr(objNewCrossword.Characters.Item(i).ab)) Then
                        Return False
                    End If
                End If
                If row <> 0 Then
                    indexnumber = m_TempCrosswordTable.Rows(row - 1).Cells(iStartIndex).BaseIndex
                    If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty) Then
                        Return False
                    End If
                End If
                If row <> (m_TempCrosswordTable.Rows.Count - 1) Then
                    indexnumber = m_TempCrosswordTable.Rows(row + 1).Cells(iStartIndex).BaseIndex
                    If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty) Then
                        Return False
                    End If
                End If
                iStartIndex = (iStartIndex - 1)
            Next i
            If iStartCol <> 0 Then
                indexnumber = m_TempCrosswordTable.Rows(row).Cells(iStartCol - 1).BaseIndex
                If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty) Then
                    Return False
                End If
            End If
        Else
            Return False
        End If

        ' Enough columns to the right for the letters after the crossing.
        If (iTotalLettersAfterMatch <= ((m_TempCrosswordTable.Columns.Count - 1) - column)) Then
            iStopIndex = (column + 1)
            For i = (characterIndex + 1) To (iLen - 1)
                indexnumber = m_TempCrosswordTable.Rows(row).Cells(iStopIndex).BaseIndex
                If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty) Then
                    If (i = (characterIndex + 1)) Then
                        Return False
                    End If
                    If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> CStr(objNewCrossword.Characters.Item(i).ab)) Then
                        Return False
                    End If
                End If
                If (row <> 0) Then
                    indexnumber = m_TempCrosswordTable.Rows(row - 1).Cells(iStopIndex).BaseIndex
                    If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty) Then
                        Return False
                    End If
                End If
                If row <> (m_TempCrosswordTable.Rows.Count - 1) Then
                    indexnumber = m_TempCrosswordTable.Rows(row + 1).Cells(iStopIndex).BaseIndex
                    If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty) Then
                        Return False
                    End If
                End If
                iStopIndex += 1
            Next i

            If iStopCol < (m_TempCrosswordTable.Columns.Count - 1) Then
                indexnumber = m_TempCrosswordTable.Rows(row).Cells(iStopCol + 1).BaseIndex
                If (m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text <> String.Empty) Then
                    Return False
                End If
            End If
        Else
            Return False
        End If

        Return True

    End Function
#End Region

#Region " Private Function PlaceVerticalWord(ByVal objNewCrossword As FrameWord, ByVal column As Integer, ByVal startRow As Integer) As Boolean"
    ''' <summary>
    ''' Writes the word down column column from startRow, records each character's position and the
    ''' orientation 'down', and adds the word to m_MyFrameWords so later words can cross it. Nothing
    ''' is checked here; the callers run CheckVerticalFit first. It always returns True.
    ''' </summary>
    Private Function PlaceVerticalWord(ByVal objNewCrossword As FrameWord, ByVal column As Integer, ByVal startRow As Integer) As Boolean


        ' private declarations
        Dim i, indexnumber As Integer

        ' Method variables
        Dim iLen As Integer = objNewCrossword.Characters.Count

        objNewCrossword.Column = column

        For i = 0 To (iLen - 1)
            objNewCrossword.Characters.Item(i).Row = startRow + i
            objNewCrossword.Characters(i).Column = column
            indexnumber = m_TempCrosswordTable.Columns(column).Cells(startRow + i).BaseIndex
            If i = 0 Then
                m_TempCrosswordTable.Cells(indexnumber).Labels(1).Tag1 = "FirstLetter"
            End If
            ' A crossing square keeps its letter but takes this word's original case in
            ' OriginalTextCase.
            m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text = CStr(objNewCrossword.Characters.Item(i).ab)
            m_TempCrosswordTable.Cells(indexnumber).Labels(1).OriginalTextCase = CStr(objNewCrossword.Characters.Item(i).CharOriginalCase)
        Next i

        objNewCrossword.Orientation = "down"
        m_MyFrameWords.Add(objNewCrossword)
        Return True

    End Function
#End Region

#Region " Private Function PlaceHorizontalWord(ByVal objNewCrossword As FrameWord, ByVal row As Integer, ByVal startColumn As Integer) As Boolean"
    ''' <summary>
    ''' Across counterpart of PlaceVerticalWord: writes along row row from startColumn, sets the
    ''' orientation 'across' and always returns True; the callers check the fit first.
    ''' </summary>
    Private Function PlaceHorizontalWord(ByVal objNewCrossword As FrameWord, ByVal row As Integer, ByVal startColumn As Integer) As Boolean

        ' private declarations
        Dim i, indexnumber As Integer

        ' Method variables
        Dim iLen As Integer = objNewCrossword.Characters.Count

        objNewCrossword.Row = row

        For i = 0 To (iLen - 1)
            objNewCrossword.Characters.Item(i).Row = row
            objNewCrossword.Characters(i).Column = startColumn + i
            indexnumber = m_TempCrosswordTable.Rows(row).Cells(startColumn + i).BaseIndex
            If i = 0 Then
                m_TempCrosswordTable.Cells(indexnumber).Labels(1).Tag1 = "FirstLetter"
            End If
            m_TempCrosswordTable.Cells(indexnumber).Labels(1).Text = CStr(objNewCrossword.Characters.Item(i).ab)
            m_TempCrosswordTable.Cells(indexnumber).Labels(1).OriginalTextCase = CStr(objNewCrossword.Characters.Item(i).CharOriginalCase)
        Next i

        objNewCrossword.Orientation = "across"
        m_MyFrameWords.Add(objNewCrossword)
        Return True

    End Function
#End Region

#Region " Public Sub ShowUnplacedWords()"
    ''' <summary>
    ''' Lists every word that could not be placed, by its original spelling, each on its own line
    ''' indented by four spaces under the resource message. Shows nothing when all words were
    ''' placed.
    ''' </summary>
    Public Sub ShowUnplacedWords()

        Dim iCnt As Integer
        Dim errorMessage As String = String.Empty

        If m_UnplacedWords.Count > 0 Then
            For iCnt = 0 To (m_UnplacedWords.Count - 1)
                errorMessage &= ("    " & m_UnplacedWords.Item(iCnt).Word & ControlChars.CrLf)
            Next iCnt

            Utilities.ShowInfoMessage(My.Resources.MessageWordsPlacedInFramework & ControlChars.CrLf & ControlChars.CrLf & _
                errorMessage)
        End If

    End Sub
#End Region

#Region " Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) "
    ''' <summary>
    ''' Reads settings from a legacy document, and, unless loadSettingsOnly is set, the word list
    ''' and the word-list path. Settings are first gathered into DataItem triples from up to three
    ''' levels of nested elements under ActivitySettings, then applied by name; unknown names are
    ''' ignored.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, _
    ByVal loadSettingsOnly As Boolean)

        Dim dataItem As DataItem
        Dim dataItems As DataCollection
        Dim nodes, nodes1, nodes2, nodes3, nodes4 As XPathNodeIterator
        Dim item As WordItem
        Dim node, node1, node2 As String

        Me.LoadLegacyCommonActivitySettings(navigator)

        ' Extract framework activity specific settings from settings object. Assign to member objects and/or
        ' form field or class property depending on use. Some settings will become generation options on the
        ' generate tab of the wizard and will need to persist between activity generations


        dataItems = New DataCollection
        dataItem = Nothing
        nodes = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        nodes.MoveNext()
        nodes1 = nodes.Current.SelectChildren(XPathNodeType.Element)

        Do While nodes1.MoveNext
            nodes2 = nodes1.Current.SelectChildren(XPathNodeType.Element)
            Do While nodes2.MoveNext
                node = nodes2.Current.Name
                ' A triple is built from consecutive Name, Type and Value elements: Name starts a
                ' new DataItem and Value adds it to dataItems. A Type or Value before any Name
                ' would use a Nothing item, so the order in the file matters.
                If node = "Name" Then
                    dataItem = New DataItem
                    dataItem.ItemA = nodes2.Current.Value
                ElseIf node = "Type" Then
                    dataItem.ItemB = nodes2.Current.Value
                ElseIf node = "Value" Then
                    dataItem.ItemC = nodes2.Current.Value
                    dataItems.Add(dataItem)
                End If
                nodes3 = nodes2.Current.SelectChildren(XPathNodeType.Element)
                Do While nodes3.MoveNext
                    node1 = nodes3.Current.Name
                    If node1 = "Name" Then
                        dataItem = New DataItem
                        dataItem.ItemA = nodes3.Current.Value
                    ElseIf node1 = "Type" Then
                        dataItem.ItemB = nodes3.Current.Value
                    ElseIf node1 = "Value" Then
                        dataItem.ItemC = nodes3.Current.Value
                        dataItems.Add(dataItem)
                    End If
                    nodes4 = nodes3.Current.SelectChildren(XPathNodeType.Element)
                    Do While nodes4.MoveNext
                        node2 = nodes4.Current.Name
                        If node2 = "Name" Then
                            dataItem = New DataItem
                            dataItem.ItemA = nodes4.Current.Value
                        ElseIf node2 = "Type" Then
                            dataItem.ItemB = nodes4.Current.Value
                        ElseIf node2 = "Value" Then
                            dataItem.ItemC = nodes4.Current.Value
                            dataItems.Add(dataItem)
                        End If
                    Loop
                Loop
            Loop
        Loop

        For Each dataItem In dataItems
            Select Case dataItem.ItemA
                Case "ActivityFont"
                    Me.TextFont = FontUtilities.GetFontFromString(dataItem.ItemC)
                Case "ActivityTextCase"
                    Me.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(dataItem.ItemC)
                Case "AnswerColor"
                    Me.KeyColor = GetColorFromString(dataItem.ItemC)
                Case "ActivityMaximumWords"  'MaximumActivityWords
                    Me.MaximumWords = CInt(dataItem.ItemC)
                ' The SquareSize setter resets TextFont to SquareSize - 2 points, so whichever of
                ' ActivityFont and SquareSize comes later in the file decides the final font size.
                Case "SquareSize"
                    Me.SquareSize = CInt(dataItem.ItemC)
                Case "FrameworkColor"
                    Me.FrameworkColor = GetColorFromString(dataItem.ItemC)
                Case "BackgroundColor"
                    Me.BackgroundColor = GetColorFromString(dataItem.ItemC)
                Case "CrosswordBorder"
                    Me.Border = GetBooleanFromYesNo(dataItem.ItemC)
                Case "OrphanedSquares"
                    Me.OrphanedSquareColor = GetColorFromString(dataItem.ItemC)
                Case "AllowUnconnected"
                    Me.AllowUnconnected = GetBooleanFromYesNo(dataItem.ItemC)
                Case "GridColumns"
                    Me.GridColumns = CInt(dataItem.ItemC)
                Case "GridRows"
                    Me.GridRows = CInt(dataItem.ItemC)
                Case "Hints"
                    Me.Hints.Proportion = Enumerations.HintsStringToEnumeration(dataItem.ItemC)
                Case "HintColor"
                    Me.Hints.TextColor = GetColorFromString(dataItem.ItemC)
                Case "WordBankFont"
                    Me.WordBank.TextFont = FontUtilities.GetFontFromString(dataItem.ItemC)
                Case "WordBankColor"
                    Me.WordBank.TextColor = GetColorFromString(dataItem.ItemC)
                Case "WordBankVisible"
                    Me.WordBank.Visible = GetBooleanFromYesNo(dataItem.ItemC)
                Case "WordBankHeadings"
                    Me.WordBank.Headings = dataItem.ItemC
                Case "WordBankTextCase"
                    Me.WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(dataItem.ItemC)
                Case "WordBankColumns"
                    Me.WordBank.Columns = CInt(dataItem.ItemC)
                Case "WordBankBorderVisible"
                    Me.WordBank.Border.Visible = GetBooleanFromYesNo(dataItem.ItemC)
                Case "WordBankBorderColor"
                    Me.WordBank.Border.Color = GetColorFromString(dataItem.ItemC)
                Case "WordBankBorderWidth"
                    Me.WordBank.Border.LineWidth = CInt(dataItem.ItemC)
            End Select
        Next

        ' With loadSettingsOnly set, the word list and the file path are left untouched.
        If loadSettingsOnly Then
            Exit Sub
        End If

        nodes = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", True)
        nodes.MoveNext()
        nodes1 = nodes.Current.SelectChildren(XPathNodeType.Element)

        Do While nodes1.MoveNext
            ' Each child of WordList becomes one WordItem in LegacyWordlist; fields missing from
            ' an entry keep their defaults.
            item = New WordItem
            nodes2 = nodes1.Current.SelectChildren(XPathNodeType.Element)

            Do While nodes2.MoveNext
                node = nodes2.Current.Name
                If node = "Word" Then
                    item.Word = nodes2.Current.Value
                ElseIf node = "Clue" Then
                    item.Clue = nodes2.Current.Value
                ElseIf node = "Selected" Then
                    ' Boolean.Parse accepts only True or False, in any letter case and with
                    ' surrounding spaces, and throws FormatException otherwise.
                    item.Selected = Boolean.Parse(nodes2.Current.Value)
                ElseIf node = "Active" Then
                    item.Active = Boolean.Parse(nodes2.Current.Value)
                ElseIf node = "Placed" Then
                    item.Placed = Boolean.Parse(nodes2.Current.Value)
                ElseIf node = "WordNumber" Then
                    item.WordNumber = CInt(nodes2.Current.Value)
                End If
            Loop

            Me.LegacyWordlist.Add(item)

        Loop

        ' If several FilePath elements are present, the last one wins.
        nodes = navigator.SelectDescendants("WordListFilePath", "Schoolhouse Technologies", True)
        nodes.MoveNext()
        nodes1 = nodes.Current.SelectChildren(XPathNodeType.Element)
        Do While nodes1.MoveNext
            node = nodes1.Current.Name
            If node = "FilePath" Then
                Me.WordlistFilePath = nodes1.Current.Value
            End If
        Loop

    End Sub
#End Region

#Region " Private Sub GetActivityData() "
    ''' <summary>
    ''' Fills ActivityDataTable and m_MyFrameWords from the legacy activity data file. A missing or
    ''' unreadable file leaves both as they were. CreateTables must run first so that the square
    ''' indexes named in the file exist.
    ''' </summary>
    Private Sub GetActivityData()

        Dim activityPath As String
        Dim currentCell As String
        Dim xCell As Cell
        Dim xFrameWord As FrameWord
        Dim xFrameWordsCollection As FrameWordsCollection
        Dim xLabel As XLabel
        Dim objData As XPathDocument = Nothing
        Dim objNavigator As XPathNavigator
        Dim objNodes, objNodes1, objNodes2, objNodes3 As XPathNodeIterator

        ' With no ActivityFilePath, the file is looked for in the application data folder under
        ' ActivityName in lowercase plus .xml, for example framework.xml for the default name.
        If Me.ActivityFilePath = String.Empty Then
            activityPath = FolderFileUtilities.AcquireApplicationDataFolder() & "\" & Me.ActivityName.ToLower(System.Globalization.CultureInfo.CurrentCulture) & ".xml"
        Else
            activityPath = Me.ActivityFilePath
        End If

        If System.IO.File.Exists(activityPath) = False Then
            Exit Sub
        Else
            Try
                objData = New XPathDocument(activityPath)
            Catch xe As System.Xml.XmlException
                Exit Sub
            Catch ue As UriFormatException
                Exit Sub
                ' Try catch because path may not have leading path slash
            Catch ae As ArgumentNullException
                Exit Sub
            End Try
            objNavigator = objData.CreateNavigator
        End If

        objNodes = objNavigator.SelectDescendants("ActivityData", "Schoolhouse Technologies", True)
        objNodes.MoveNext()
        objNodes1 = objNodes.Current.SelectChildren(XPathNodeType.Element)

        Do While objNodes1.MoveNext
            Try
                currentCell = objNodes1.Current.Name.ToString
                ' The square index is the element name after its first four characters. An index
                ' outside the table, or a name shorter than four characters, raises
                ' ArgumentOutOfRangeException, which is caught so that element is skipped.
                xCell = Me.ActivityDataTable.Cells(CInt(currentCell.Substring(4)))
                objNodes2 = objNodes1.Current.SelectChildren(XPathNodeType.Element)

                Do While objNodes2.MoveNext
                    Try
                        currentCell = objNodes2.Current.Name.ToString
                        ' The label index is the element name after its first five characters; bad
                        ' indexes are skipped in the same way.
                        xLabel = xCell.Labels(CInt(currentCell.Substring(5)))
                        objNodes3 = objNodes2.Current.SelectChildren(XPathNodeType.Element)

                        Do While objNodes3.MoveNext
                            Select Case objNodes3.Current.Name
                                Case "Text"
                                    xLabel.Text = objNodes3.Current.Value
                                Case "Original"
                                    xLabel.OriginalTextCase = objNodes3.Current.Value
                                Case "State"
                                    xLabel.Blank = Utilities.GetBooleanFromString(objNodes3.Current.Value)
                            End Select
                        Loop
                    Catch ex As ArgumentOutOfRangeException
                    End Try
                Loop
            Catch ex As ArgumentOutOfRangeException
            End Try
        Loop

        ' Frame words from the file are appended to m_MyFrameWords without clearing it first.
        xFrameWordsCollection = Me.m_MyFrameWords

        objNodes = objNavigator.SelectDescendants("Framewords", "Schoolhouse Technologies", True)
        objNodes.MoveNext()
        objNodes1 = objNodes.Current.SelectChildren(XPathNodeType.Element)

        Do While objNodes1.MoveNext
            xFrameWord = New FrameWord
            objNodes2 = objNodes1.Current.SelectChildren(XPathNodeType.Element)
            Do While objNodes2.MoveNext
                Select Case objNodes2.Current.Name
                    Case "Word"
                        xFrameWord.Word = objNodes2.Current.Value
                    Case "Orientation"
                        xFrameWord.Orientation = objNodes2.Current.Value
                    Case "IndexNumber"
                        xFrameWord.Index = CInt(objNodes2.Current.Value)
                End Select
            Loop
            xFrameWordsCollection.Add(xFrameWord)
        Loop

        objData = Nothing
        objNavigator = Nothing

    End Sub
#End Region

#Region " Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator) As Boolean"
    ''' <summary>
    ''' Reads the activity's own properties, then the word bank and hints. With loadSettingsOnly it
    ''' stops there; otherwise it also restores the filters, the four word lists, the placed frame
    ''' words and the square contents of ActivityDataTable. Always returns True.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Me.WordBank.ReadProperties(navigator)
        Me.Hints.ReadProperties(navigator)

        If loadSettingsOnly Then
            Return True
        End If

        Me.Display.FilterLevels.ReadProperties(navigator)
        Me.Display.FilterClassifications.ReadProperties(navigator)
        Me.ActivityWordlist.ReadProperties(navigator, "Wordlist")
        Me.WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        Me.ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        Me.WordBankList.ReadProperties(navigator, "WordBankList")
        m_MyFrameWords.ReadProperties(navigator)
        Me.ActivityDataTable.ReadProperties(navigator, "ActivityData")

        Return True
    End Function
#End Region

#Region " Public Overrides Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter"
    ''' <summary>
    ''' Writes the same sections, in the same order, that ReadDocumentProperties reads. A null
    ''' writer is returned as is, and saveSettingsOnly stops after the hints.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter

        If writer Is Nothing Then Return writer

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.WordBank.WriteProperties(writer)
        writer = Me.Hints.WriteProperties(writer)

        If saveSettingsOnly Then
            Return writer
        End If

        writer = Me.Display.FilterLevels.WriteProperties(writer)
        writer = Me.Display.FilterClassifications.WriteProperties(writer)
        writer = Me.ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = Me.WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = Me.ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
        writer = Me.WordBankList.WriteProperties(writer, "WordBankList")
        writer = m_MyFrameWords.WriteProperties(writer)
        writer = Me.ActivityDataTable.WriteProperties(writer, "ActivityData")

        Return writer

    End Function
#End Region

#Region " Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)"
    ''' <summary>
    ''' The word bank is asked to draw on every page because AddWordBank may have put it on an
    ''' overflow page. The framework table is only on page one, so later pages stop after the word
    ''' bank. drawKey is passed through to the table for the answer key.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, _
        ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)

        Dim workArea As Table

        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

        If pageNumber > 0 Then
            Exit Sub
        End If

        workArea = Me.ActivityDataTable
        workArea.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

    End Sub
#End Region

#Region " Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As boolean)"
    ''' <summary>
    ''' PDF counterpart of Draw, with the same rule: word bank on any page, framework only on page
    ''' one.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)

        Dim workArea As Table

        m_MyWordBank.DrawPdf(pageNumber, graphics)
        If pageNumber > 0 Then
            Exit Sub
        End If
        workArea = Me.ActivityDataTable
        workArea.DrawPdf(graphics, drawKey)

    End Sub
#End Region

#Region " IDisposable Support"
    ' IDisposable
    Private disposedValue As Boolean

    ''' <summary>
    ''' Releases the fonts, collections and helper objects this instance holds, then the base class.
    ''' Only the first call does anything. disposedValue is set even when disposing is False, and in
    ''' that case nothing is released.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                ' free other state (managed objects).
                If Me._textFont IsNot Nothing Then
                    Me._textFont.Dispose()
                End If
                If Me.m_MyWordBank IsNot Nothing Then
                    m_MyWordBank.Dispose()
                End If
                If Me.m_FrameWordsBank IsNot Nothing Then
                    m_FrameWordsBank.Dispose()
                End If
                If Me.m_MyFrameWords IsNot Nothing Then
                    m_MyFrameWords.Dispose()
                End If
                If Me.m_UnplacedWords IsNot Nothing Then
                    m_UnplacedWords.Dispose()
                End If
                If Me.m_TempCrosswordTable IsNot Nothing Then
                    m_TempCrosswordTable.Dispose()
                End If
                ' _wordBank and _hints are the backing fields of the WordBank and Hints
                ' auto-properties; Visual Basic names are case-insensitive.
                If Me._wordBank IsNot Nothing Then
                    _wordBank.Dispose()
                End If
                If Me._hints IsNot Nothing Then
                    _hints.Dispose()
                End If
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True

    End Sub
#End Region

#Region " Tests"
    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub
#End Region

End Class
