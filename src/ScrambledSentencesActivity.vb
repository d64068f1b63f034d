' Builds a scrambled-sentence worksheet: each chosen sentence can have its first letter
' lower-cased and its punctuation removed, is cut into pieces at spaces, and is printed in
' shuffled order above blank answer lines, with the original sentence shown in the key. Regenerate
' builds one cell per sentence, fills the cell labels, sizes the cells and adds lines, then splits
' the cells across page tables. Refresh redoes only the sizing and paging, so existing scrambles
' are kept. Draw and DrawPdf render the page tables that ActivityLayout stored, and settings and
' sentences round-trip through XML.
Imports ZallaLor.VocabularyWF4.Utilities
Imports ZallaLor.VocabularyWF4.StringUtilities
Imports ZallaLor.VocabularyWF4.FontUtilities
Imports ZallaLor.VocabularyWF4.XmlUtilities

Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Xml.XPath

Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.PropertyEditors

''' <summary>
''' One activity document: the properties below hold the user's settings, ActivityDataTable holds
''' one cell per question, and m_ActivityPageTables holds the paged copy of those cells that is
''' actually drawn.
''' </summary>
Public Class ScrambledSentencesActivity
  Inherits SentenceActivity

  ''' <summary>
  ''' One Table per output page, rebuilt from scratch by ActivityLayout and indexed by page number
  ''' in Draw and DrawPdf; it is empty until a layout has run.
  ''' </summary>
  Private m_ActivityPageTables As New TableCollection
  ''' <summary>
  ''' Shared by every instance and only ever incremented in the constructor, so the third activity
  ''' created in a session gets the title suffix 3 in Initiate.
  ''' </summary>
  Private Shared m_ActivityCount As Integer
  ''' <summary>
  ''' Per-instance generator used both to pick each sentence's scramble level and to pick one of the
  ''' fixed piece orders inside the SplitSentence functions.
  ''' </summary>
  Private m_MyRandom As New Random

  ' Form Properties
  Private _maximumSentences As Integer = 10
  Private _randomized As Boolean = True
  ''' <summary>
  ''' Bit flags; several levels can be set at once and AcquireSelectedScrambleLevelArray turns them
  ''' into the list that each sentence draws from.
  ''' </summary>
  Private _scrambleLevels As ScrambleLevelEnumerations = ScrambleLevelEnumerations.TwoParts
  ''' <summary>
  ''' Set in the constructor through the TextFont setter; it is used to measure every label, so
  ''' layout needs it to be non-null.
  ''' </summary>
  Private _textFont As Font
  Private _removePunctuation As Boolean = True
  Private _removeInitialCapitalization As Boolean = True
  Private _textColor As Color = Color.Black
  Private _keyColor As Color = Color.Red
  ''' <summary>
  ''' Used twice per cell: as the gap between answer lines and as the extra gap after the last line,
  ''' so the value 15 adds 15 units per line plus 15 more per cell.
  ''' </summary>
  Private _verticalSpacing As Integer = 15
  ''' <summary>
  ''' Supplies the width and colour copied onto every answer line in ApplyActivityTableFormatting,
  ''' and reads and writes its own grid entries and XML.
  ''' </summary>
  Private _answerLines As New AnswerLinePropertiesA

#Region " Properties "
  ''' <summary>
  ''' The 1 to 100 range is declared only through this validator attribute; the setter stores any
  ''' value, and the legacy loader assigns the sentence count directly.
  ''' </summary>
  <PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {1, 100})> _
  <System.ComponentModel.Browsable(True)> _
  Public Property MaximumSentences() As Integer
    Get
      Return _maximumSentences
    End Get
    Set(ByVal Value As Integer)
      _maximumSentences = Value
    End Set
  End Property

  <System.ComponentModel.Browsable(True), _
   PropertyValueDisplayedAs("", "")> _
  Public Property Randomized() As Boolean
    Get
      Return _randomized
    End Get
    Set(ByVal Value As Boolean)
      _randomized = Value
    End Set
  End Property

  ''' <summary>
  ''' The four display strings line up with the four flags that AcquireSelectedScrambleLevelArray
  ''' tests.
  ''' </summary>
  <System.ComponentModel.Browsable(True), _
   PropertyValueDisplayedAs("2 Parts", "3 Parts", "4 Parts", "All Words")> _
  Public Property ScrambleLevels() As ScrambleLevelEnumerations
    Get
      Return _scrambleLevels
    End Get
    Set(ByVal Value As ScrambleLevelEnumerations)
      _scrambleLevels = Value
    End Set
  End Property

  <PropertyFeel("Size", "editupdown"), _
   PropertyFeel("Name", "editlist"), _
   PropertyLook("Name", GetType(VisualHint.SmartPropertyGrid.PropertyFontNameLook)), _
   PropertyValueDisplayedAs("Underline", "Yes", "No"), _
   PropertyValueDisplayedAs("Bold", "Yes", "No"), _
   PropertyValueDisplayedAs("Italic", "Yes", "No"), _
   PropertyFeel("Size", "editupdown"), _
   PropertyFeel("Italic", "list"), _
   PropertyFeel("Bold", "list"), _
   PropertyFeel("Underline", "list"), _
   System.ComponentModel.Browsable(True)> _
  Public Property TextFont() As System.Drawing.Font
    Get
      Return _textFont
    End Get
    Set(ByVal Value As System.Drawing.Font)
      ' A null font or one of size 145 or more is silently ignored and the previous font is kept.
      If Not Value Is Nothing Then
        If Value.Size < 145 Then
          _textFont = Value
        End If
      End If
    End Set
  End Property

  <System.ComponentModel.Browsable(True), _
   PropertyValueDisplayedAs("", "")> _
  Public Property RemovePunctuation() As Boolean
    Get
      Return _removePunctuation
    End Get
    Set(ByVal Value As Boolean)
      _removePunctuation = Value
    End Set
  End Property

  <System.ComponentModel.Browsable(True), _
   PropertyValueDisplayedAs("", "")> _
  Public Property RemoveInitialCapitalization() As Boolean
    Get
      Return _removeInitialCapitalization
    End Get
    Set(ByVal Value As Boolean)
      _removeInitialCapitalization = Value
    End Set
  End Property

  <System.ComponentModel.Browsable(True), _
   System.ComponentModel.EditorAttribute(GetType(EditorColor), _
   GetType(System.Drawing.Design.UITypeEditor)), _
   ForceEditor()> _
  Public Property TextColor() As System.Drawing.Color
    Get
      Return _textColor
    End Get
    Set(ByVal Value As System.Drawing.Color)
      _textColor = Value
    End Set
  End Property

  <System.ComponentModel.Browsable(True), _
    System.ComponentModel.EditorAttribute(GetType(EditorColor), _
    GetType(System.Drawing.Design.UITypeEditor)), _
    ForceEditor()> _
  Public Property KeyColor() As System.Drawing.Color
    Get
      Return _keyColor
    End Get
    Set(ByVal Value As System.Drawing.Color)
      _keyColor = Value
    End Set
  End Property

  <System.ComponentModel.Browsable(True), _
   PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {0, 100})> _
  Public Property VerticalSpacing() As Integer
    Get
      Return _verticalSpacing
    End Get
    Set(ByVal Value As Integer)
      _verticalSpacing = Value
    End Set
  End Property

  ''' <summary>
  ''' The object can be replaced as a whole; ApplyActivityTableFormatting and the serialization
  ''' methods always read it through this property.
  ''' </summary>
  Public Property AnswerLines() As AnswerLinePropertiesA
    Get
      Return _answerLines
    End Get
    Set(ByVal Value As AnswerLinePropertiesA)
      _answerLines = Value
    End Set
  End Property

  ''' <summary>
  ''' Registers this activity's settings with the property grid after the base class has added the
  ''' shared ones, then lets AnswerLines add its own category. Each grid item is bound to a property
  ''' of this object by its name string, so renaming a property requires changing the string here
  ''' too.
  ''' </summary>
  Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
    If propGrid Is Nothing Then
      Throw New ArgumentNullException
    Else
      Dim activityCategory As PropertyEnumerator = Nothing
      Dim propItem As PropertyEnumerator = Nothing
      ' Load the default activity properties
      propGrid = MyBase.GetInitialProperties(propGrid)
      ' Add Activity Category and Properties
      activityCategory = propGrid.AppendRootCategory(1, Constants.Activity)
      propItem = propGrid.AppendProperty(activityCategory, 4, _
                                         Constants.MaximumSentences, Me, "MaximumSentences")
      propItem.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
      ' Properties tagged Generate here are read only while building or generating the data table,
      ' while the Refresh1 ones (font, colours, spacing) are read only by formatting, layout and
      ' drawing.
      propItem.Property.Tag = PropertyTagEnumeration.Generate
      propItem.Property.Comment = PropertyComments.Activity_Maximum_Sentences
      propItem = propGrid.AppendProperty(activityCategory, 2, _
                                         Constants.Randomized, Me, "Randomized")
      propItem.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
      propItem.Property.Value.Look = New PropertyCheckboxLook
      propItem.Property.Tag = PropertyTagEnumeration.Generate
      propItem.Property.Comment = PropertyComments.Activity_Randomized
      propItem = propGrid.AppendProperty(activityCategory, 2, _
                                         Constants.ScrambleLevels, Me, "ScrambleLevels")
      propItem.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
      propItem.Property.Value.Look = New PropertyCheckboxLook
      ' ScrambleLevels is a flag set, so it is shown as checkboxes with one grid row per displayed
      ' value, four rows for the four levels.
      propItem.Property.HeightMultiplier = propItem.Property.Value.GetDisplayedValues.Length
      propItem.Property.Tag = PropertyTagEnumeration.Generate
      propItem.Property.Comment = PropertyComments.Scrambled_Sentences_Scramble_Levels
      propItem = propGrid.AppendProperty(activityCategory, 2, _
                                         Constants.RemovePunctuation, Me, "RemovePunctuation")
      propItem.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
      propItem.Property.Value.Look = New PropertyCheckboxLook
      propItem.Property.Tag = PropertyTagEnumeration.Generate
      propItem.Property.Comment = PropertyComments.Scrambled_Sentences_Remove_Punctuation
      propItem = propGrid.AppendProperty(activityCategory, 2, _
                                         Constants.RemoveInitialCapitalization, Me, "RemoveInitialCapitalization")
      propItem.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
      propItem.Property.Value.Look = New PropertyCheckboxLook
      propItem.Property.Tag = PropertyTagEnumeration.Generate
      propItem.Property.Comment = PropertyComments.Scrambled_Sentences_Remove_Initial_Capitalization
      ' The hide attributes keep the font editor to the fields the layout actually uses: name,
      ' size and the style flags.
      propItem = propGrid.AppendProperty(activityCategory, 1, _
                                          Constants.Font, Me, "TextFont", CStr(Nothing), _
                                          New PropertyHideAttribute("GdiCharSet"), _
                                          New PropertyHideAttribute("GdiVerticalFont"), _
                                          New PropertyHideAttribute("Strikeout"), _
                                          New PropertyHideAttribute("Unit"))
      propItem.Property.Tag = PropertyTagEnumeration.Refresh1
      propItem.Property.Comment = PropertyComments.Activity_Font
      propItem = propGrid.AppendProperty(activityCategory, 1, _
                                         Constants.Color, Me, "TextColor")
      propItem.Property.Tag = PropertyTagEnumeration.Refresh1
      propItem.Property.Comment = PropertyComments.Activity_Text_Color
      propItem = propGrid.AppendProperty(activityCategory, 1, _
                                         Constants.KeyColor, Me, "KeyColor")
      propItem.Property.Tag = PropertyTagEnumeration.Refresh1
      propItem.Property.Comment = PropertyComments.Activity_Key_Color
      propItem = propGrid.AppendProperty(activityCategory, 5, _
                                         Constants.VerticalSpacing, Me, "VerticalSpacing")
      propItem.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
      propItem.Property.Tag = PropertyTagEnumeration.Refresh1
      propItem.Property.Comment = PropertyComments.Activity_Vertical_Spacing
      ' Add Answer Lines Category and Properties
      AnswerLines.GetProperties(propGrid)
    End If
  End Sub
#End Region

#Region " New Instance "
  ''' <summary>
  ''' Applies the worksheet defaults; the 12-point default font goes through the TextFont setter, so
  ''' it passes the size check there.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    TextFont = FontUtilities.GetDefaultWorksheetFont(12)

    ' Counts instances, not finished activities, so the number used in the title grows with every
    ' construction.
    m_ActivityCount += 1
    ActivityName = "Scrambled Sentences"
    TitleText = "Scrambled Sentences"
    InstructionsText = "The words in the sentences have been scrambled. On the lines provided below each sentence, re-write the words of the sentence in the correct order."
    OkToPrintForEvaluation = True
  End Sub

  Public Overrides Sub Initiate()
    MyBase.Initiate()

    ' Combines the fixed activity name with the shared instance count, for example "Scrambled
    ' Sentences 2" for the second instance.
    ActivityTitle = ActivityName & " " & CStr(m_ActivityCount)
    OkToPrintForEvaluation = True
  End Sub

  ''' <summary>
  ''' Same title rule as the parameterless overload, applied after the base class has consumed the
  ''' wizard options.
  ''' </summary>
  Public Overrides Sub Initiate(ByVal options As WizardOptions)
    MyBase.Initiate(options)

    ActivityTitle = ActivityName & " " & CStr(m_ActivityCount)
    OkToPrintForEvaluation = True
  End Sub

  ''' <summary>
  ''' Hands the file name straight to Display; no state of this class changes.
  ''' </summary>
  Public Overrides Sub SelectDataFile(ByVal name As String)
    Display.SelectDataFile(name)
  End Sub

#End Region

#Region " Generation "
  ''' <summary>
  ''' Prepares an empty first page and the property grid; no sentences are chosen or laid out until
  ''' Regenerate runs.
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
  ''' Opens a saved activity without rescrambling: a legacy file has its table rebuilt from the
  ''' loaded active sentences, while other files keep the cells already in ActivityDataTable, which
  ''' ReadDocumentProperties fills, and only reformat and relayout them.
  ''' </summary>
  Public Overrides Sub GenerateFromFile()
    Try
      Cursor.Current = Cursors.WaitCursor
      Cursor.Show()

      Zoom = MySettings.AppSettings.Zoom
      Display.LoadPropertyGrid(Me)
      AddNewPage()

      ' Legacy files only load the active sentences here, so the sentence check just below can see
      ' them.
      If OpenedFromLegacyFile Then
        LoadActiveSentences()
      End If

      ' With no working sentences nothing is laid out, and DrawPage still runs to show the empty
      ' page.
      If WorkingSentences.Count > 0 Then
        If OpenedFromLegacyFile Then
          BuildActivityDataTableForLegacyFile()
          LoadActivityData()
        End If
        ApplyActivityTableFormatting()
        ActivityLayout()
      End If

      Me.DrawPage()

    Finally
      Cursor.Current = Cursors.Default
    End Try
  End Sub

  ''' <summary>
  ''' Produces a new worksheet from the working sentences. The order matters: pages are cleared
  ''' before AddNewPage so layout starts from page zero, cells must exist before
  ''' GenerateActivityData fills their labels, and labels must hold text before formatting measures
  ''' them.
  ''' </summary>
  Public Overrides Sub Regenerate()
    Try
      Cursor.Current = Cursors.WaitCursor
      Cursor.Show()

      Pages.Clear()
      AddNewPage()
      ' With no working sentences the table is neither rebuilt nor filled, so an empty page is
      ' drawn.
      If WorkingSentences.Count > 0 Then
        BuildActivityDataTable()
        GenerateActivityData()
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

  ''' <summary>
  ''' Reflows the existing cells after a formatting change; the label text and scrambles are not
  ''' regenerated, so a font or colour change keeps the same puzzle.
  ''' </summary>
  Public Overrides Sub Refresh(ByVal level As Integer)
    Try
      Cursor.Current = Cursors.WaitCursor
      ' SetupDocument runs first so that formatting and layout work from the current page setup.
      SetupDocument()
      If WorkingSentences.Count > 0 Then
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

  ''' <summary>
  ''' Keeps the user's chosen size but takes the new face and style; for example a 14-point TextFont
  ''' and a new 12-point bold font give a 14-point bold font of the new face, and Refresh(1) then
  ''' reflows the pages.
  ''' </summary>
  Public Overrides Sub ApplyFontChange(ByVal newFont As System.Drawing.Font)
    MyBase.ApplyFontChange(newFont)
    ' Apply the new font to the desired properties, retaining the original size
    ' defined by the user
    TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)
    ' Re-layout the activity with the new font
    Refresh(1)
  End Sub
#End Region

#Region " Activity Data Table "
  ''' <summary>
  ''' Creates one cell for each question that will be shown, the smaller of the working sentence
  ''' count and MaximumSentences; for example 25 sentences and a maximum of 10 give 10 cells, each
  ''' with empty number, sentence and scrambled labels that GenerateActivityData fills later.
  ''' </summary>
  Private Sub BuildActivityDataTable()
    Dim pageLoop As Integer
    Dim activityCell As Cell
    Dim activityLabel As XLabel
    Dim pageCount As Integer

    ActivityDataTable.Cells.Clear()
    ' Determine how many questions to use for this activity
    If WorkingSentences.Count < MaximumSentences Then
      ' Fewer sentences than the maximum means every sentence gets a cell.
      pageCount = WorkingSentences.Count
    Else
      pageCount = MaximumSentences
    End If
    ' Build a new Activity Table based on the page count
    For pageLoop = 0 To pageCount - 1
      ' Create the sentence number location
      activityCell = New Cell
      activityLabel = New XLabel("number")
      activityCell.Labels.Add(activityLabel)
      ' Create the sentence location
      activityLabel = New XLabel("sentence")
      activityCell.Labels.Add(activityLabel)
      ' Create the scrambled sentence location
      activityLabel = New XLabel("modifiedsentence")
      activityCell.Labels.Add(activityLabel)
      ActivityDataTable.Cells.Add(activityCell)
    Next
  End Sub

  ''' <summary>
  ''' Builds the table for a file in the older format: one cell for every working sentence, plus a
  ''' fourth missingwords label, and MaximumSentences is set to the same count.
  ''' </summary>
  Private Sub BuildActivityDataTableForLegacyFile()
    Dim pageLoop As Integer
    Dim activityCell As Cell
    Dim activityLabel As XLabel

    ActivityDataTable.Cells.Clear()
    ' Build a new Activity Table based on the page count
    MaximumSentences = WorkingSentences.Count
    For pageLoop = 0 To WorkingSentences.Count - 1
      ' Create the sentence number location
      activityCell = New Cell
      activityLabel = New XLabel("number")
      activityCell.Labels.Add(activityLabel)
      ' Create the sentence location
      activityLabel = New XLabel("sentence")
      activityCell.Labels.Add(activityLabel)
      ' Create the scrambled sentence location
      activityLabel = New XLabel("modifiedsentence")
      activityCell.Labels.Add(activityLabel)
      ' Create the missing words location
      activityLabel = New XLabel("missingwords")
      activityCell.Labels.Add(activityLabel)
      ActivityDataTable.Cells.Add(activityCell)
    Next
  End Sub
#End Region

#Region " Layout "
  ''' <summary>
  ''' Sizes every cell in ActivityDataTable and creates its answer lines, then sets the table height
  ''' to the sum of the cell heights. The labels must already hold their text, because widths and
  ''' heights are measured from it.
  ''' </summary>
  Public Sub ApplyActivityTableFormatting()
    Dim availableWidth As Single
    Dim tableHeight As Single
    Dim linesPerCell As Integer
    Dim linesHeight As Integer
    Dim lineSpacing As Integer
    Dim textHeight As Integer
    Dim numberWidth As Integer
    Dim sentenceWidth As Single
    Dim activityCell As Cell
    Dim activityLabel As XLabel
    Dim lineObject As XLine
    Dim lineLoop As Integer

    ' All sizing uses the first page's work area, so every page is assumed to share its width.
    ActivityDataTable.Width = Pages.Item(0).WorkArea.Width
    ActivityDataTable.Left = Pages.Item(0).WorkArea.Left
    ' Set the heights of the page rectangles
    textHeight = GetSingleLineStringHeight("SomeText", TextFont)
    ' The number column is sized for the widest label expected, "100." once there are more than 99
    ' cells and "99." otherwise, so numbers line up on the right.
    If ActivityDataTable.Cells.Count > 99 Then
      numberWidth = GetStringWidth("100.", TextFont)
    Else
      numberWidth = GetStringWidth("99.", TextFont)
    End If
    lineSpacing = VerticalSpacing
    availableWidth = Pages.Item(0).WorkArea.Width
    For Each activityCell In ActivityDataTable.Cells
      activityCell.Width = availableWidth
      activityLabel = CType(activityCell.Labels.Item("number"), XLabel)
      activityLabel.DrawInRectangle = False
      activityLabel.FontColor = TextColor
      activityLabel.Font = TextFont
      activityLabel.Width = GetStringWidth(activityLabel.Text, activityLabel.Font)
      activityLabel.Height = textHeight
      activityLabel = CType(activityCell.Labels.Item("modifiedsentence"), XLabel)
      activityLabel.DrawInRectangle = True
      activityLabel.FontColor = TextColor
      activityLabel.Font = TextFont
      ' The scrambled and answer labels share the width left after the number column and a 5-unit
      ' gap, and GetLabelHeight gives the height of the text wrapped to that width, plus 4.
      activityLabel.Width = CInt(activityCell.Width - numberWidth - 5)
      activityLabel.Height = GetLabelHeight(activityLabel) + 4
      activityLabel = CType(activityCell.Labels.Item("sentence"), XLabel)
      activityLabel.DrawInRectangle = True
      activityLabel.AnswerFontColor = KeyColor
      activityLabel.Font = TextFont
      ' Marks this label as key text, drawn in KeyColor; Draw hides the answer lines when the key
      ' is drawn, so this text shows in the space the lines use.
      activityLabel.Answer = True
      sentenceWidth = GetStringWidth(activityLabel.Text, activityLabel.Font)
      ' Estimates how many lines the answer needs from the unwrapped width; CInt rounds rather
      ' than truncates, so 700 over 600 gives 1 + 1 = 2 lines while 900 over 600 (1.5) rounds to 2
      ' and gives 3.
      linesPerCell = CInt(sentenceWidth / availableWidth) + 1
      activityLabel.Width = CInt(activityCell.Width - numberWidth - 5)
      activityLabel.Height = GetLabelHeight(activityLabel) + 4
      ' Create cell line objects
      activityCell.Lines.Clear()
      ' The lines get their colour and width here but their positions only in ActivityLayout.
      For lineLoop = 0 To linesPerCell - 1
        lineObject = New XLine
        lineObject.LineWidth = AnswerLines.LineWidth
        lineObject.Color = AnswerLines.LineColor
        activityCell.Lines.Add(lineObject)
      Next
      ' Determine the height of the cell.
      linesHeight = linesPerCell * VerticalSpacing
      ' Cell height is the scrambled text plus the line block plus one more spacing; a 24-unit
      ' scrambled label, 2 lines and spacing 15 give 24 + 30 + 15 = 69.
      activityCell.Height = activityCell.Labels("modifiedsentence").Height + linesHeight + lineSpacing
      tableHeight += activityCell.Height
    Next
    ActivityDataTable.Height = tableHeight
  End Sub

  ''' <summary>
  ''' Pages the formatted cells: cells are stacked top to bottom in a single column, and a new page
  ''' and page table are started when the next cell is taller than the space left. Afterwards the
  ''' horizontal positions of the labels and lines are set. ApplyActivityTableFormatting must run
  ''' first so that the cell heights are known.
  ''' </summary>
  Private Sub ActivityLayout()
    Dim pageLoop As Integer
    Dim activityCell As Cell
    Dim activityLine As XLine
    Dim pageTable As Table
    Dim newPageTable As Table
    Dim tableColumn As Column
    Dim availableHeight As Single
    Dim linePositionY As Single
    Dim topPosition As Single
    Dim numberWidth As Integer

    ' Clear the page table collection
    m_ActivityPageTables.Clear()
    ' Start at the top of the page
    pageTable = New Table
    ' The first page table takes the work area of the page that already exists; later ones take
    ' the size of the table that AddNewPage returns.
    pageTable.Height = Pages(0).WorkArea.Height
    pageTable.Width = Pages(0).WorkArea.Width
    pageTable.Left = Pages(0).WorkArea.Left
    pageTable.Top = Pages.Item(0).WorkArea.Top
    tableColumn = New Column
    tableColumn.Left = pageTable.Left
    tableColumn.Width = pageTable.Width
    pageTable.Columns.Add(tableColumn)
    m_ActivityPageTables.Add(pageTable)
    ' Get the total question count
    pageLoop = ActivityDataTable.Cells.Count
    ' Track the available height
    availableHeight = pageTable.Height
    ' pageLoop now holds the total cell count; it is only used later to choose the width of the
    ' number column.
    topPosition = pageTable.Top
    For Each activityCell In ActivityDataTable.Cells
      ' A cell is never split across pages; if it does not fit, all of it moves to a fresh page,
      ' even when the cell is taller than a whole page.
      If availableHeight < activityCell.Height Then
        ' Create new page
        newPageTable = AddNewPage()
        pageTable = New Table
        pageTable.Width = newPageTable.Width
        pageTable.Left = newPageTable.Left
        pageTable.Top = newPageTable.Top
        pageTable.Height = newPageTable.Height
        tableColumn = New Column
        tableColumn.Left = pageTable.Left
        tableColumn.Width = pageTable.Width
        pageTable.Columns.Add(tableColumn)
        topPosition = pageTable.Top
        availableHeight = pageTable.Height
        m_ActivityPageTables.Add(pageTable)
      End If
      activityCell.Top = topPosition
      activityCell.Labels("number").Top = topPosition
      activityCell.Labels("modifiedsentence").Top = topPosition
      ' The answer text starts directly below the scrambled text, in the same band as the answer
      ' lines.
      activityCell.Labels("sentence").Top = topPosition + activityCell.Labels("modifiedsentence").Height
      ' The first line sits one spacing below the scrambled text and each next line one spacing
      ' lower; a top of 100, a scrambled height of 24 and spacing 15 give lines at 139 and 154.
      linePositionY = activityCell.Top + activityCell.Labels("modifiedsentence").Height + VerticalSpacing
      For Each activityLine In activityCell.Lines
        activityLine.Y1 = linePositionY
        activityLine.Y2 = linePositionY
        linePositionY += VerticalSpacing
      Next
      pageTable.Columns(0).Cells.Add(activityCell)
      ' Track position
      topPosition = activityCell.Top + activityCell.Height
      ' The column height grows as cells are added and becomes the page table height in the loop
      ' below.
      pageTable.Columns(0).Height += activityCell.Height
      availableHeight -= activityCell.Height
    Next
    ' Calculate page table heights
    For Each pageTable In m_ActivityPageTables
      ' Each page table is shrunk to its tallest column, which here is its only column.
      linePositionY = 0
      For Each tableColumn In pageTable.Columns
        If tableColumn.Height > linePositionY Then
          linePositionY = tableColumn.Height
        End If
      Next
      pageTable.Height = linePositionY
    Next
    ' Calculate Activity Cell Positions
    If pageLoop > 99 Then
      ' Uses the same "100." or "99." rule as ApplyActivityTableFormatting, so the number column
      ' matches the widths set there.
      numberWidth = GetStringWidth("100.", TextFont)
    Else
      numberWidth = GetStringWidth("99.", TextFont)
    End If
    For Each pageTable In m_ActivityPageTables
      For Each tableColumn In pageTable.Columns
        For Each activityCell In tableColumn.Cells
          ' Number labels are right-aligned against the number column, and both text labels start
          ' 5 units after the number.
          activityCell.Left = tableColumn.Left
          activityCell.Left = tableColumn.Left
          ' Layout the sentence number
          activityCell.Labels("number").Left = (activityCell.Left + numberWidth) - activityCell.Labels("number").Width
          ' Layout the sentence
          activityCell.Labels("sentence").Left = activityCell.Labels("number").Left + activityCell.Labels("number").Width + 5
          ' Layout the modified sentence
          activityCell.Labels("modifiedsentence").Left = activityCell.Labels("number").Left + activityCell.Labels("number").Width + 5
          ' Each answer line runs from the start of the text to the right edge of the cell.
          For Each activityLine In activityCell.Lines
            activityLine.X1 = activityCell.Labels("sentence").Left
            activityLine.X2 = activityCell.Left + activityCell.Width
          Next
        Next
      Next
    Next
  End Sub
#End Region

#Region " Data Generation "
  ''' <summary>
  ''' Turns the ScrambleLevels flags into a list of level keys for GenerateActivityData; for example
  ''' TwoParts together with AllWords gives "2parts" and "allwords".
  ''' </summary>
  Private Function AcquireSelectedScrambleLevelArray() As ArrayList
    Dim scrambleLevelList As New ArrayList

    If (ScrambleLevels And ScrambleLevelEnumerations.TwoParts) = ScrambleLevelEnumerations.TwoParts Then
      scrambleLevelList.Add("2parts")
    End If
    If (ScrambleLevels And ScrambleLevelEnumerations.ThreeParts) = ScrambleLevelEnumerations.ThreeParts Then
      scrambleLevelList.Add("3parts")
    End If
    If (ScrambleLevels And ScrambleLevelEnumerations.FourParts) = ScrambleLevelEnumerations.FourParts Then
      scrambleLevelList.Add("4parts")
    End If
    If (ScrambleLevels And ScrambleLevelEnumerations.AllWords) = ScrambleLevelEnumerations.AllWords Then
      scrambleLevelList.Add("allwords")
    End If

    ' With no flag set, two-part scrambling is used so the list is never empty and a random pick
    ' from it always succeeds.
    If scrambleLevelList.Count = 0 Then
      scrambleLevelList.Add("2parts")
    End If
    Return scrambleLevelList
  End Function

  ''' <summary>
  ''' Chooses the active sentences, scrambles each one at a level picked at random, and writes
  ''' number, original and scrambled text into the cells. The table must already have been built by
  ''' BuildActivityDataTable, since cell i takes ActiveSentences item i.
  ''' </summary>
  Public Sub GenerateActivityData()
    Dim rand As New RandomGenerator
    Dim data() As Integer
    Dim modifiedSentence As Sentence
    Dim questionIdx As Integer
    Dim loadSentence As String
    Dim sentenceScrambles As ArrayList
    Dim scrambleSentence As String
    Dim sentenceScrambleLevel As String
    Dim sentenceOption As Integer
    Dim actTable As Cell

    ' Clear Current Active Sentences
    ActiveSentences.Clear()
    ' Acquire the active sentence collection
    If Randomized Then
      ' Get a randomized array
      ReDim data(WorkingSentences.Count - 1)
      ' RandomNumbers fills data, and its entries are used as indexes into WorkingSentences, so
      ' the order of the chosen sentences follows that array.
      rand.RandomNumbers(data)
      For questionIdx = 0 To WorkingSentences.Count - 1
        ' Stops once MaximumSentences sentences are taken, matching the cell count from
        ' BuildActivityDataTable.
        If questionIdx >= MaximumSentences Then
          Exit For
        End If
        ' Create the modified sentence
        modifiedSentence = New Sentence
        modifiedSentence.OriginalText = WorkingSentences.Item(data(questionIdx)).OriginalText
        ActiveSentences.Add(modifiedSentence)
      Next
    Else
      ' In this branch the sentences are taken in their working order.
      For questionIdx = 0 To WorkingSentences.Count - 1
        ' Create the modified sentence
        modifiedSentence = New Sentence
        modifiedSentence.OriginalText = WorkingSentences.Item(questionIdx).OriginalText
        ActiveSentences.Add(modifiedSentence)
      Next
    End If
    ' Generate the active sentences question data
    loadSentence = String.Empty
    scrambleSentence = String.Empty
    sentenceScrambles = New ArrayList
    sentenceScrambles = AcquireSelectedScrambleLevelArray()
    sentenceScrambleLevel = String.Empty

    ' The original text is never changed; only ModifiedText gets the stripped, scrambled form.
    For Each modifiedSentence In ActiveSentences
      ' Make sure the sentence is a best fit sentence
      scrambleSentence = modifiedSentence.OriginalText.Trim
      ' Strip characters
      If RemoveInitialCapitalization Then
        ' Lower-casing runs before punctuation removal, so a leading quote is skipped to find the
        ' first letter and can be removed afterwards.
        scrambleSentence = StripInitialCapitalization(scrambleSentence)
      End If
      If RemovePunctuation Then
        scrambleSentence = StripPunctuation(scrambleSentence)
      End If
      ' Pick the scramble level at random from the array
      sentenceOption = m_MyRandom.Next(0, sentenceScrambles.Count)
      ' Each sentence draws its own level, so a mixed selection gives a mix of levels on one
      ' worksheet.
      sentenceScrambleLevel = sentenceScrambles.Item(sentenceOption).ToString
      ' Select Scramble Level
      Select Case sentenceScrambleLevel
        ' Despite its name this level cuts longer sentences into four pieces; see
        ' SplitSentence2Parts.
        Case "2parts"
          loadSentence = SplitSentence2Parts(scrambleSentence)
        Case "3parts"
          loadSentence = SplitSentence3Parts(scrambleSentence)
        Case "4parts"
          loadSentence = SplitSentence4Parts(scrambleSentence)
        Case "allwords"
          loadSentence = SplitSentenceAllWords(scrambleSentence)
      End Select
      modifiedSentence.ModifiedText = loadSentence
    Next

    ' Load labels
    questionIdx = 0
    ' Walks the cells in order, so the count of active sentences must be at least the count of
    ' cells.
    For Each actTable In Me.ActivityDataTable.Cells
      ' Set the sentence number
      actTable.Labels("number").Text = CStr(questionIdx + 1) & "."
      ' Set the sentence text
      actTable.Labels("sentence").Text = ActiveSentences.Item(questionIdx).OriginalText
      ' Set the scrambled sentence text
      actTable.Labels("modifiedsentence").Text = ActiveSentences.Item(questionIdx).ModifiedText
      questionIdx += 1
    Next
  End Sub
#End Region

#Region " Support Methods "
  ''' <summary>
  ''' Keeps every character except those Char.IsPunctuation reports, so "Don't stop, now!" becomes
  ''' "Dont stop now"; symbols such as $ and + are kept.
  ''' </summary>
  Private Shared Function StripPunctuation(ByVal sentence As String) As String
    Dim letterIdx As Integer
    Dim modifiedSentence As String = String.Empty
    Dim letter As String = String.Empty

    If sentence.Length = 0 Then
      Return String.Empty
    End If

    For letterIdx = 0 To sentence.Length - 1
      letter = sentence.Substring(letterIdx, 1)
      If Not Char.IsPunctuation(letter, 0) Then
        modifiedSentence = modifiedSentence & letter
      End If
    Next
    Return modifiedSentence
  End Function

  ''' <summary>
  ''' Copies any leading punctuation unchanged, lower-cases the first other character in the current
  ''' culture, then appends the rest; "\"The dog\"" becomes "\"the dog\"", and a leading digit is
  ''' left as it is.
  ''' </summary>
  Private Shared Function StripInitialCapitalization(ByVal sentence As String) As String
    Dim letterIdx As Integer
    Dim modifiedSentence As String = String.Empty
    Dim letter As String = String.Empty

    If sentence.Length = 0 Then
      Return String.Empty
    End If

    For letterIdx = 0 To sentence.Length - 1
      letter = sentence.Substring(letterIdx, 1)
      If Not Char.IsPunctuation(letter, 0) Then
        modifiedSentence = modifiedSentence & letter.ToLower(System.Globalization.CultureInfo.CurrentCulture)
        Exit For
      Else
        modifiedSentence = modifiedSentence & letter
      End If
    Next

    ' letterIdx still points at the character that was lower-cased, so the rest of the text starts
    ' one past it.
    modifiedSentence = modifiedSentence & sentence.Substring(letterIdx + 1)
    Return modifiedSentence
  End Function
#End Region

#Region " Sentence Splitting "
  ''' <summary>
  ''' Cuts the sentence into four pieces at the spaces nearest its quarter, half and three-quarter
  ''' points and returns them in one of three rotated orders. For "the cat sat on the mat" (length
  ''' 22) the breaks are 3, 11 and 18, giving "the", "cat sat", "on the" and "mat", and, for
  ''' example, "on the mat the cat sat".
  ''' </summary>
  Private Function SplitSentence2Parts(ByVal sentence As String) As String
    Dim splitSentence1 As String
    Dim splitSentence2 As String
    Dim splitSentence3 As String
    Dim splitSentence4 As String
    Dim tempString As String
    Dim wordLength As Integer

    ' Sentences of fewer than four words (counted by single spaces) are just swapped in halves.
    If WordsInSentence(sentence) < 4 Then
      Return SplitSentence2PartsBasic(sentence)
    End If


    ' Quarter length as an integer, 22 \ 4 = 5 in the example above.
    Dim sentencePartLength As Integer = sentence.Length \ 4
    Dim letter As String = String.Empty
    Dim firstBreak As Integer
    Dim secondBreak As Integer
    Dim thirdBreak As Integer
    Dim letterIdx As Integer

    'first \ these lines find a decent point to break half the sentence off
    For letterIdx = sentencePartLength To 0 Step -1
      ' Searches backwards from the quarter point for a space, so the first piece ends at or
      ' before it.
      letter = sentence.Substring(letterIdx, 1)
      If letter = " " Then
        firstBreak = letterIdx
        Exit For
      End If
    Next
    'Else go forward to find a breaking point
    If firstBreak = 0 Then
      ' If the only space found was at index 0, or none was found, the first space in the whole
      ' sentence is used instead.
      For letterIdx = 0 To sentence.Length - 1
        letter = sentence.Substring(letterIdx, 1)
        If letter = " " Then
          firstBreak = letterIdx
          Exit For
        End If
      Next
    End If

    'see if we can find another breaking point
    For letterIdx = sentencePartLength * 2 To sentence.Length - 1
      ' The second break is the first space at or after the half point.
      letter = sentence.Substring(letterIdx, 1)
      If letter = " " Then
        secondBreak = letterIdx
        Exit For
      End If
    Next
    ' This fallback starts at firstBreak, which is itself a space, so it returns firstBreak and
    ' the second piece becomes empty.
    If secondBreak = 0 Then
      For letterIdx = firstBreak To sentence.Length - 1
        letter = sentence.Substring(letterIdx, 1)
        If letter = " " Then
          secondBreak = letterIdx
          Exit For
        End If
      Next
    End If

    'see if we can find a third break for third word
    For letterIdx = sentencePartLength * 3 To sentence.Length - 1
      ' The third break is the first space at or after the three-quarter point, or else the last
      ' space in the sentence.
      letter = sentence.Substring(letterIdx, 1)
      If letter = " " Then
        thirdBreak = letterIdx
        Exit For
      End If
    Next

    'if no third break look back for a breaking point
    If thirdBreak = 0 Then
      For letterIdx = sentence.Length - 1 To 0 Step -1
        letter = sentence.Substring(letterIdx, 1)
        If letter = " " Then
          thirdBreak = letterIdx
          Exit For
        End If
      Next
    End If

    'build up the sentence
    splitSentence1 = String.Empty  'this is the returned sentence
    splitSentence2 = sentence.Substring(0, firstBreak)
    ' Lengths are clamped at zero so Substring never gets a negative length when two breaks
    ' coincide or are out of order.
    wordLength = secondBreak - firstBreak - 1
    If wordLength < 0 Then wordLength = 0
    splitSentence3 = sentence.Substring(firstBreak + 1, wordLength)
    wordLength = thirdBreak - secondBreak - 1
    If wordLength < 0 Then wordLength = 0
    splitSentence4 = sentence.Substring(secondBreak + 1, wordLength)
    tempString = sentence.Substring(thirdBreak + 1)

    'Now set up randmly permuted versions of the string.
    Select Case m_MyRandom.Next(3)
      ' None of the three orders keeps the opening piece first, so the result never starts the way
      ' the sentence does unless pieces repeat.
      Case 0
        splitSentence1 = splitSentence4 & " " & tempString & " " & splitSentence2 & " " & splitSentence3
      Case 1
        splitSentence1 = tempString & " " & splitSentence2 & " " & splitSentence3 & " " & splitSentence4
      Case 2
        splitSentence1 = splitSentence3 & " " & splitSentence4 & " " & tempString & " " & splitSentence2
    End Select

    Return splitSentence1
  End Function

  ''' <summary>
  ''' Swaps the two halves split at the space at or before the middle; "big dog" (length 7, middle
  ''' 3) becomes "dog big". A one-word sentence is returned unchanged.
  ''' </summary>
  Private Shared Function SplitSentence2PartsBasic(ByVal sentence As String) As String
    Dim firstBreak As Integer
    Dim letterIdx As Integer
    Dim letter As String = String.Empty
    Dim splitSentence1 As String
    Dim secondSentence As String
    Dim firstSentence As String

    If WordsInSentence(sentence) < 2 Then
      Return sentence
    End If

    ' Half length as an integer, the starting point of the backwards search for a space.
    Dim sentencePartLength As Integer = sentence.Length \ 2
    'first \ these lines find a decent point to break half the sentence off
    For letterIdx = sentencePartLength To 0 Step -1
      letter = sentence.Substring(letterIdx, 1)
      If letter = " " Then
        firstBreak = letterIdx
        Exit For
      End If
    Next
    'Else go forward to find a breaking point
    If firstBreak = 0 Then
      For letterIdx = 0 To sentence.Length - 1
        letter = sentence.Substring(letterIdx, 1)
        If letter = " " Then
          firstBreak = letterIdx
          Exit For
        End If
      Next
    End If

    'build up the sentence
    splitSentence1 = String.Empty  'this is the returned sentence
    firstSentence = sentence.Substring(0, firstBreak)
    secondSentence = sentence.Substring(firstBreak + 1)

    ' The second half always leads, so the two halves always trade places.
    splitSentence1 = secondSentence & " " & firstSentence

    Return splitSentence1

  End Function

  ''' <summary>
  ''' Cuts at the spaces nearest the one-third and two-thirds points and returns one of two orders.
  ''' For "the cat sat on the mat" the breaks are 7 and 14, giving "the cat", "sat on" and "the
  ''' mat", and then "the mat sat on the cat" or "sat on the cat the mat".
  ''' </summary>
  Private Function SplitSentence3Parts(ByVal sentence As String) As String
    Dim splitSentence1 As String
    Dim splitSentence2 As String
    Dim splitSentence3 As String
    Dim tempString As String
    Dim wordLength As Integer

    ' Falls back to SplitSentence2Parts, which in turn uses SplitSentence2PartsBasic for these
    ' short sentences.
    If WordsInSentence(sentence) < 3 Then
      Return SplitSentence2Parts(sentence)
    End If

    Dim sentencePartLength As Integer = sentence.Length \ 3
    Dim letter As String = String.Empty
    Dim letterIdx As Integer
    Dim firstBreak As Integer
    Dim secondBreak As Integer

    'first \ these lines find a decent point to break half the sentence off
    For letterIdx = sentencePartLength To 0 Step -1
      letter = sentence.Substring(letterIdx, 1)
      If letter = " " Then
        firstBreak = letterIdx
        Exit For
      End If
    Next
    'Else go forward to find a breaking point
    If firstBreak = 0 Then
      For letterIdx = 0 To sentence.Length - 1
        letter = sentence.Substring(letterIdx, 1)
        If letter = " " Then
          firstBreak = letterIdx
          Exit For
        End If
      Next
    End If

    'see if we can find another breaking point
    For letterIdx = sentencePartLength * 2 To sentence.Length - 1
      ' The second break is the first space at or after two-thirds of the length; failing that,
      ' the last space in the sentence.
      letter = sentence.Substring(letterIdx, 1)
      If letter = " " Then
        secondBreak = letterIdx
        Exit For
      End If
    Next
    If secondBreak = 0 Then
      For letterIdx = sentence.Length - 1 To 0 Step -1
        letter = sentence.Substring(letterIdx, 1)
        If letter = " " Then
          secondBreak = letterIdx
          Exit For
        End If
      Next
    End If

    'build up the sentence
    splitSentence1 = String.Empty  'this is the returned sentence
    splitSentence2 = sentence.Substring(0, firstBreak)
    wordLength = secondBreak - firstBreak - 1
    If wordLength < 0 Then wordLength = 0
    splitSentence3 = sentence.Substring(firstBreak + 1, wordLength)
    tempString = sentence.Substring(secondBreak + 1)

    'Now set up randmly permuted versions of the string.
    Select Case m_MyRandom.Next(2)
      ' Neither order starts with the opening piece.
      Case 0
        splitSentence1 = tempString & " " & splitSentence3 & " " & splitSentence2
      Case 1
        splitSentence1 = splitSentence3 & " " & splitSentence2 & " " & tempString
    End Select

    Return splitSentence1
  End Function

  ''' <summary>
  ''' Finds the same three breaks as SplitSentence2Parts and returns one of six of the 24 possible
  ''' orders of the four pieces; in every one of the six, the opening piece is not first.
  ''' </summary>
  Private Function SplitSentence4Parts(ByVal sentence As String) As String
    Dim splitSentence1 As String
    Dim splitSentence2 As String
    Dim splitSentence3 As String
    Dim splitSentence4 As String
    Dim tempString As String
    Dim wordLength As Integer

    ' Falls back through SplitSentence3Parts when there are fewer than four words.
    If WordsInSentence(sentence) < 4 Then
      Return SplitSentence3Parts(sentence)
    End If

    ' Quarter length; the breaks are searched from one, two and three times this value.
    Dim sentencePartLength As Integer = sentence.Length \ 4
    Dim letter As String = String.Empty
    Dim firstBreak As Integer
    Dim secondBreak As Integer
    Dim thirdBreak As Integer
    Dim letterIdx As Integer

    'first \ these lines find a decent point to break half the sentence off
    For letterIdx = sentencePartLength To 0 Step -1
      letter = sentence.Substring(letterIdx, 1)
      If letter = " " Then
        firstBreak = letterIdx
        Exit For
      End If
    Next
    'Else go forward to find a breaking point
    If firstBreak = 0 Then
      For letterIdx = 0 To sentence.Length - 1
        letter = sentence.Substring(letterIdx, 1)
        If letter = " " Then
          firstBreak = letterIdx
          Exit For
        End If
      Next
    End If

    'see if we can find another breaking point
    For letterIdx = sentencePartLength * 2 To sentence.Length - 1
      letter = sentence.Substring(letterIdx, 1)
      If letter = " " Then
        secondBreak = letterIdx
        Exit For
      End If
    Next

    'If no break point found in long remainder, go forward to find a breaking point in short remainder
    If secondBreak = 0 Then
      ' As in SplitSentence2Parts, starting at firstBreak finds that same space, so the second
      ' piece is empty in this case.
      For letterIdx = firstBreak To sentence.Length - 1
        letter = sentence.Substring(letterIdx, 1)
        If letter = " " Then
          secondBreak = letterIdx
          Exit For
        End If
      Next
    End If

    'see if we can find a third break for third word
    For letterIdx = sentencePartLength * 3 To sentence.Length - 1
      letter = sentence.Substring(letterIdx, 1)
      If letter = " " Then
        thirdBreak = letterIdx
        Exit For
      End If
    Next

    'if no third break look back for a breaking point
    If thirdBreak = 0 Then
      For letterIdx = sentence.Length - 1 To 0 Step -1
        letter = sentence.Substring(letterIdx, 1)
        If letter = " " Then
          thirdBreak = letterIdx
          Exit For
        End If
      Next
    End If

    'build up the sentence
    splitSentence1 = String.Empty  'this is the returned sentence
    splitSentence2 = sentence.Substring(0, firstBreak)
    wordLength = secondBreak - firstBreak - 1
    If wordLength < 0 Then wordLength = 0
    splitSentence3 = sentence.Substring(firstBreak + 1, wordLength)
    wordLength = thirdBreak - secondBreak - 1
    If wordLength < 0 Then wordLength = 0
    splitSentence4 = sentence.Substring(secondBreak + 1, wordLength)
    tempString = sentence.Substring(thirdBreak + 1)

    'Now set up randmly permuted versions of the string.

    Select Case m_MyRandom.Next(6)
      ' The case number is drawn from 0 to 5 by m_MyRandom.Next(6), so each order has equal odds.
      Case 0
        splitSentence1 = tempString & " " & splitSentence3 & " " & splitSentence2 & " " & splitSentence4
      Case 1
        splitSentence1 = tempString & " " & splitSentence4 & " " & splitSentence3 & " " & splitSentence2
      Case 2
        splitSentence1 = splitSentence4 & " " & splitSentence2 & " " & tempString & " " & splitSentence3
      Case 3
        splitSentence1 = splitSentence4 & " " & splitSentence3 & " " & tempString & " " & splitSentence2
      Case 4
        splitSentence1 = splitSentence3 & " " & tempString & " " & splitSentence4 & " " & splitSentence2
      Case 5
        splitSentence1 = splitSentence3 & " " & splitSentence2 & " " & tempString & " " & splitSentence4
    End Select

    Return splitSentence1
  End Function

  ''' <summary>
  ''' Splits on single spaces and rebuilds the words in the order given by the index array that
  ''' RandomNumbers fills, joining them with single spaces.
  ''' </summary>
  Private Shared Function SplitSentenceAllWords(ByVal sentence As String) As String
    Dim tempSentence As String = String.Empty
    Dim sentenceParts() As String
    Dim sentencePartsLength As Integer
    Dim rand As RandomGenerator
    Dim data() As Integer
    Dim questionIdx As Integer

    sentenceParts = Split(sentence, " ")
    sentencePartsLength = sentenceParts.Length
    rand = New RandomGenerator
    ReDim data(sentencePartsLength - 1)
    ' The array has one slot per word, and each entry is used as an index into sentenceParts.
    rand.RandomNumbers(data)

    For questionIdx = 0 To sentencePartsLength - 1
      tempSentence = tempSentence & " " & sentenceParts(data(questionIdx)).ToString
    Next

    ' Each word is added with a space in front, so the single leading space is removed here.
    If tempSentence.Substring(0, 1) = " " Then
      tempSentence = tempSentence.Substring(1)
    End If

    Return tempSentence
  End Function

  ''' <summary>
  ''' Counts the pieces between single spaces, so two spaces in a row count as an extra empty word;
  ''' "the cat sat" gives 3.
  ''' </summary>
  Private Shared Function WordsInSentence(ByVal sentence As String) As Integer
    Dim sentenceParts() As String
    sentenceParts = Split(sentence, " ")
    Return sentenceParts.Length
  End Function
#End Region

#Region " Legacy File Handling "
  ''' <summary>
  ''' Reads a file in the older XML format: first the common settings, then the name, type and value
  ''' triples under ActivitySettings, which are mapped onto properties; then, unless only settings
  ''' are wanted, the sentence file path and the active sentences.
  ''' </summary>
  Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)
    LoadLegacyCommonActivitySettings(navigator)

    Dim settings As New DataCollection
    Dim sentence As Sentence
    Dim dataItem As DataItem = Nothing
    Dim settingIterator As XPathNodeIterator
    Dim groupIterator As XPathNodeIterator
    Dim property1Iterator As XPathNodeIterator
    Dim property2Iterator As XPathNodeIterator
    Dim property3Iterator As XPathNodeIterator
    Dim propertyName1 As String
    Dim propertyName2 As String
    Dim propertyName3 As String

    ' Only the first ActivitySettings element in the namespace given here is read.
    settingIterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
    settingIterator.MoveNext()
    groupIterator = settingIterator.Current.SelectChildren(XPathNodeType.Element)
    While groupIterator.MoveNext()
      ' Settings may sit at any of three nesting depths, so each level runs the same Name, Type,
      ' Value matching.
      property1Iterator = groupIterator.Current.SelectChildren(XPathNodeType.Element)
      While property1Iterator.MoveNext()
        propertyName1 = property1Iterator.Current.Name
        Select Case propertyName1
          Case "Name"
            ' A Name element starts a new item, so within a group Name has to come before Type and
            ' Value.
            dataItem = New DataItem
            dataItem.ItemA = property1Iterator.Current.Value
          Case "Type"
            dataItem.ItemB = property1Iterator.Current.Value
          Case "Value"
            dataItem.ItemC = property1Iterator.Current.Value
            ' The item is kept only when its Value element is read.
            settings.Add(dataItem)
        End Select
        property2Iterator = property1Iterator.Current.SelectChildren(XPathNodeType.Element)
        While property2Iterator.MoveNext()
          propertyName2 = property2Iterator.Current.Name
          Select Case propertyName2
            Case "Name"
              dataItem = New DataItem
              dataItem.ItemA = property2Iterator.Current.Value
            Case "Type"
              dataItem.ItemB = property2Iterator.Current.Value
            Case "Value"
              dataItem.ItemC = property2Iterator.Current.Value
              settings.Add(dataItem)
          End Select
          property3Iterator = property2Iterator.Current.SelectChildren(XPathNodeType.Element)
          While property3Iterator.MoveNext()
            propertyName3 = property3Iterator.Current.Name
            Select Case propertyName3
              Case "Name"
                dataItem = New DataItem
                dataItem.ItemA = property3Iterator.Current.Value
              Case "Type"
                dataItem.ItemB = property3Iterator.Current.Value
              Case "Value"
                dataItem.ItemC = property3Iterator.Current.Value
                settings.Add(dataItem)
            End Select
          End While
        End While
      End While
    End While

    ' Setting names that are not listed here are read but ignored.
    For Each dataItem In settings
      Select Case dataItem.ItemA
        Case "Randomized"
          Randomized = GetBooleanFromYesNo(dataItem.ItemC)
        Case "ActivityTextColor"
          TextColor = GetColorFromString(dataItem.ItemC)
        Case "ActivityFont"
          TextFont = GetFontFromString(dataItem.ItemC)
        Case "AnswerColor"
          KeyColor = GetColorFromString(dataItem.ItemC)
        Case "LineSpacing"
          ' CInt throws on text that is not numeric.
          VerticalSpacing = CInt(dataItem.ItemC)
        Case "AnswerLineColor"
          AnswerLines.LineColor = GetColorFromString(dataItem.ItemC)
        Case "AnswerLineWidth"
          AnswerLines.LineWidth = CInt(dataItem.ItemC)
      End Select
    Next

    ' Return if only the settings were required
    If loadSettingsOnly Then Return

    ' Only FilePath children of the first SentenceCollectionFilePath element are used.
    settingIterator = navigator.SelectDescendants("SentenceCollectionFilePath", "Schoolhouse Technologies", True)
    settingIterator.MoveNext()
    groupIterator = settingIterator.Current.SelectChildren(XPathNodeType.Element)
    While groupIterator.MoveNext()
      propertyName1 = groupIterator.Current.Name
      Select Case propertyName1
        Case "FilePath"
          SentenceCollectionFilePath = groupIterator.Current.Value
      End Select
    End While

    ' Each child of ActiveSentences becomes one Sentence, with its original and modified text
    ' taken from the Sentence and ModifiedSentence elements.
    settingIterator = navigator.SelectDescendants("ActiveSentences", "Schoolhouse Technologies", True)
    settingIterator.MoveNext()
    groupIterator = settingIterator.Current.SelectChildren(XPathNodeType.Element)
    While groupIterator.MoveNext()
      sentence = New Sentence
      property1Iterator = groupIterator.Current.SelectChildren(XPathNodeType.Element)
      While property1Iterator.MoveNext()
        propertyName2 = property1Iterator.Current.Name
        Select Case propertyName2
          Case "Sentence"
            sentence.OriginalText = property1Iterator.Current.Value
          Case "ModifiedSentence"
            sentence.ModifiedText = property1Iterator.Current.Value
        End Select
      End While
      ActiveSentences.Add(sentence)
    End While
  End Sub
#End Region

#Region " Properties (Serialization) "
  ''' <summary>
  ''' Reads the XML written by WriteProperties, in the same order: this activity's properties and
  ''' the answer-line settings, then, unless loadSettingsOnly is set, the working sentences, active
  ''' sentences and the filled data table.
  ''' </summary>
  Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
    XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
    AnswerLines.ReadProperties(navigator)

    ' A settings-only load leaves the sentences and table untouched.
    If loadSettingsOnly Then
      Return True
    End If

    WorkingSentences.ReadProperties(navigator, "WorkingSentences")
    ActiveSentences.ReadProperties(navigator, "ActiveSentences")
    ActivityDataTable.ReadProperties(navigator, "ActivityData")
    Return True
  End Function

  ''' <summary>
  ''' Writes the same sections that ReadDocumentProperties reads, in the same order; each helper
  ''' returns the writer and it is passed on to the next.
  ''' </summary>
  Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter
    ' A null writer is returned unchanged and nothing is written.
    If writer Is Nothing Then
      Return writer
    End If

    writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
    writer = AnswerLines.WriteProperties(writer)

    ' Settings-only saves stop before the sentence and table data.
    If saveSettingsOnly Then
      Return writer
    End If

    writer = WorkingSentences.WriteProperties(writer, "WorkingSentences")
    writer = ActiveSentences.WriteProperties(writer, "ActiveSentences")
    writer = ActivityDataTable.WriteProperties(writer, "ActivityData")

    Return writer
  End Function
#End Region

#Region " Draw/Zoom/Print "
  ''' <summary>
  ''' Draws one page from m_ActivityPageTables; a page number past the last table draws nothing.
  ''' </summary>
  Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)
    Dim pagetable As Table
    Dim tableColumn As Column
    Dim activityCell As Cell
    Dim activityLine As XLine

    If pageNumber > m_ActivityPageTables.Count - 1 Then Return
    pagetable = m_ActivityPageTables.Item(pageNumber)
    For Each tableColumn In pagetable.Columns
      For Each activityCell In tableColumn.Cells
        ' Line visibility is set on every call because the same line objects serve both the
        ' worksheet and the key, and in the key the answer text takes their place.
        For Each activityLine In activityCell.Lines
          If drawKey Then
            activityLine.Visible = False
          Else
            activityLine.Visible = True
          End If
        Next
      Next
    Next
    ' Labels and lines hold absolute page positions from ActivityLayout, and the page table
    ' applies the offsets and zoom.
    pagetable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
  End Sub

  ''' <summary>
  ''' Same as Draw, but renders the page table to PDF graphics; the answer lines are again hidden
  ''' when the key is drawn.
  ''' </summary>
  Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)
    Dim pagetable As Table
    Dim tableColumn As Column
    Dim activityCell As Cell
    Dim activityLine As XLine

    If pageNumber > m_ActivityPageTables.Count - 1 Then Return
    pagetable = m_ActivityPageTables.Item(pageNumber)
    For Each tableColumn In pagetable.Columns
      For Each activityCell In tableColumn.Cells
        For Each activityLine In activityCell.Lines
          If drawKey = True Then
            activityLine.Visible = False
          Else
            activityLine.Visible = True
          End If
        Next
      Next
    Next
    pagetable.DrawPdf(graphics, drawKey)
  End Sub
#End Region

#Region " IDisposable Interface "
  ''' <summary>
  ''' Set after the first call so later calls do nothing.
  ''' </summary>
  Private disposedValue As Boolean        ' To detect redundant calls

  ''' <summary>
  ''' When disposing, releases the font, the page tables and the answer-line settings before the
  ''' base class; ActivityDataTable and the sentence collections are left to the base class.
  ''' </summary>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        If Not _textFont Is Nothing Then
          _textFont.Dispose()
        End If
        If Not m_ActivityPageTables Is Nothing Then
          m_ActivityPageTables.Dispose()
        End If
        If Not _answerLines Is Nothing Then
          _answerLines.Dispose()
        End If
        MyBase.Dispose(disposing)
      End If
    End If
    Me.disposedValue = True
  End Sub
#End Region

#Region " Tests "
  ''' <summary>
  ''' Runs the shared property test against this instance.
  ''' </summary>
  Public Overrides Sub RunTests()
    TestProperties(Me)
  End Sub
#End Region
End Class
