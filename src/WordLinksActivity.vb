Option Explicit On
Option Strict On


Imports System.Drawing
Imports System.Windows.Forms
Imports VisualHint.SmartPropertyGrid
Imports System.ComponentModel
Imports dbAutoTrack.PDFWriter.Graphics
Imports System.Xml
Imports System.Xml.XPath


Public Class WordLinksActivity
	Inherits WordlistActivity

#Region "Fields"

	Private m_WordLinksTable As Table = New Table
	Private m_MyClues As Clues = New Clues
	Private m_MyWordBank As WordBank1 = New WordBank1
    ''' <summary>
    ''' This field is shared, so it counts every WordLinksActivity created in the process. Initiate
    ''' uses it to number the default title, so the third one created is titled "Word Links 3".
    ''' </summary>
    Private Shared m_ActivityCount As Integer

#End Region

#Region "Constructor"

	Public Sub New()
		TextFont = FontUtilities.GetDefaultWorksheetFont(12)
		m_ActivityCount += 1
		ActivityName = "Word Links"
		TitleText = "Word Links"
		InstructionsText = "The words on the list are split, with the first part of the word listed on the left-hand side of the worksheet and the second part listed somewhere on the right-hand side of the worksheet. Draw lines to connect the two parts of each word. Then write the complete word on the blank line."
	End Sub

#End Region

#Region "Properties"

    '************************************************************************************************************
    'Definitions
    '************************************************************************************************************
    Private _maximumWords As Integer = 25
    Private _randomized As Boolean = True
    Private _textFont As Font
    Private _textColor As System.Drawing.Color = System.Drawing.Color.Black
    Private _textCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase
    Private _keyColor As System.Drawing.Color = System.Drawing.Color.Red
    Private _verticalSpacing As Integer = 15
    Private _clues As CluesPropertiesA = New CluesPropertiesA
    Private _wordBank As WordBankPropertiesA = New WordBankPropertiesA
    Private _answerLines As AnswerLinePropertiesA = New AnswerLinePropertiesA

    '***********************************************************************************************************'
    'Property definitions
    '***********************************************************************************************************'
    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100), Browsable(True)> Public Property MaximumWords() As Integer
        Get
            Return _maximumWords
        End Get
        Set(ByVal Value As Integer)
            ' The 5 to 100 range is checked only by the grid validator; the setter stores any
            ' value, including values from the legacy loader.
            _maximumWords = Value
        End Set
    End Property

    <Browsable(True), _
    PropertyValueDisplayedAs(New String() {"", ""})> _
    Public Property Randomized() As Boolean
        Get
            Return _randomized
        End Get
        Set(ByVal Value As Boolean)
            _randomized = Value
        End Set
    End Property

    <Browsable(True), _
        PropertyFeel("Name", "editlist"), _
        PropertyFeel("Size", "editupdown"), _
        PropertyFeel("Size", "editupdown"), _
        PropertyFeel("Bold", "list"), _
        PropertyFeel("Italic", "list"), _
        PropertyFeel("Underline", "list"), _
        PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"}), _
        PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"}), _
        PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"}), _
        PropertyLook("Name", GetType(PropertyFontNameLook))> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal Value As Font)
            ' Nothing and sizes of 145 or more are ignored and the previous font is kept, which
            ' gives the 144 maximum the grid describes. The constructor also sets the font through
            ' this setter.
            If Value IsNot Nothing Then
                If Value.Size < 145.0F Then
                    _textFont = Value
                End If
            End If
        End Set
    End Property

    <Browsable(True), _
    ForceEditor(), _
    Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextColor() As Color
        Get
            Return _textColor
        End Get
        Set(ByVal Value As Color)
            _textColor = Value
        End Set
    End Property

    <PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase", "Original Case"}), _
    Browsable(True)> Public Property TextCase() As TextCaseExtendedEnumeration
        Get
            Return _textCase
        End Get
        Set(ByVal Value As TextCaseExtendedEnumeration)
            _textCase = Value
        End Set
    End Property

    <Browsable(True), _
    ForceEditor(), _
    Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal Value As Color)
            _keyColor = Value
        End Set
    End Property

    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100), Browsable(True)> Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal Value As Integer)
            ' The 0 to 100 range is checked only by the grid validator; the setter stores any
            ' value.
            _verticalSpacing = Value
        End Set
    End Property

    Public Property Clues() As CluesPropertiesA
        Get
            Return _clues
        End Get
        Set(ByVal Value As CluesPropertiesA)
            _clues = Value
        End Set
    End Property

    Public Property WordBank() As WordBankPropertiesA
        Get
            Return _wordBank
        End Get
        Set(ByVal Value As WordBankPropertiesA)
            _wordBank = Value
        End Set
    End Property

    Public Property AnswerLines() As AnswerLinePropertiesA
        Get
            Return _answerLines
        End Get
        Set(ByVal Value As AnswerLinePropertiesA)
            _answerLines = Value
        End Set
    End Property

#End Region

#Region "SetupProperties"

	Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
		If propGrid Is Nothing Then
			Throw New ArgumentNullException("propGrid")
		End If

		Dim root As PropertyEnumerator = Nothing
		Dim pe As PropertyEnumerator = Nothing

		' GetInitialProperties replaces propGrid, so the appends below go to the grid it returns.
		propGrid = GetInitialProperties(propGrid)
		root = propGrid.AppendRootCategory(1, "Activity")

		pe = propGrid.AppendProperty(root, 4, "Maximum Words", Me, "MaximumWords", "")
		pe.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
		pe.Property.Tag = PropertyTagEnumeration.Generate
		pe.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."

		pe = propGrid.AppendProperty(root, 2, "Randomized", Me, "Randomized", "")
		pe.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
		pe.Property.Value.Look = New PropertyCheckboxLook
		pe.Property.Tag = PropertyTagEnumeration.Generate
		pe.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."

		pe = propGrid.AppendProperty(root, 1, "Font", Me, "TextFont", "", New PropertyHideAttribute("GdiCharSet"), New PropertyHideAttribute("GdiVerticalFont"), New PropertyHideAttribute("Strikeout"), New PropertyHideAttribute("Unit"))
		pe.Property.Tag = PropertyTagEnumeration.Refresh1
		pe.Property.Comment = "The font used to display the activity text. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

		pe = propGrid.AppendProperty(root, 1, "Color", Me, "TextColor", "")
		pe.Property.Tag = PropertyTagEnumeration.Refresh1
		pe.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

		pe = propGrid.AppendProperty(root, 1, "Case", Me, "TextCase", "")
		pe.Property.Feel = propGrid.GetRegisteredFeel("list")
		pe.Property.Comment = "Specifies the case the activity text is displayed in."
		pe.Property.Tag = PropertyTagEnumeration.Refresh1

		pe = propGrid.AppendProperty(root, 1, "Key Color", Me, "KeyColor", "")
		pe.Property.Tag = PropertyTagEnumeration.Refresh1
		pe.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

		pe = propGrid.AppendProperty(root, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
		pe.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
		pe.Property.Tag = PropertyTagEnumeration.Refresh1
		pe.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

		pe = propGrid.AppendProperty(root, 5, "Bottom Padding", Me, "BottomPadding", "")
		pe.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
		pe.Property.Tag = PropertyTagEnumeration.Refresh1
		pe.Property.Comment = "Sets the padding between the activity and the following worksheet element, usually clues or a word bank, in hundredths of an inch. Range 5 to 400."

		Clues.GetProperties(propGrid)
		WordBank.GetProperties(propGrid)
		AnswerLines.GetProperties(propGrid)
	End Sub

#End Region

#Region "Activity Implementation"

	Public Overrides Sub Initiate()
		MyBase.Initiate()
		ActivityTitle = ActivityName & " " & CType(m_ActivityCount, String)
	End Sub

	Public Overrides Sub Initiate(ByVal options As WizardOptions)
		MyBase.Initiate(options)
		ActivityTitle = ActivityName & " " & CType(m_ActivityCount, String)
	End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

    Public Overrides Sub GenerateOriginal()
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            AddNewPage()
            Display.LoadPropertyGrid(Me)
            Zoom = MySettings.AppSettings.Zoom
            DrawPage()
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Public Overrides Sub GenerateFromFile()
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            AddNewPage()
            If WorkingWordlist.Count > 0 Then
                ' Only legacy files rebuild the data table here. For other files ActivityDataTable
                ' was read with the document, and ActivityLayout rebuilds the layout table from
                ' it.
                If OpenedFromLegacyFile = True Then
                    BuildActivityDataTable()
                    LoadActivityData()
                    FillWordBankList(WorkingWordlist, WordBank.WordOrder)
                End If
                ActivityLayout()
            End If
            DrawPage()
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Public Overrides Sub Regenerate()
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            'Clearing Pages ensures that pages added for dynamic layout are removed.
            Pages.Clear()

            'Adding the original page to Pages
            AddNewPage()

            ' Selection changes are applied before the working list is reloaded. The data table is
            ' then rebuilt with one cell per working word before GenerateActivityData fills it,
            ' and that method depends on this cell count.
            UpdateWordlistSelectionChanges()
            LoadWorkingWordlist()

            ' With no words the page is still drawn, but no data, word bank list or layout is
            ' built.
            If WorkingWordlist.Count > 0 Then
                BuildActivityDataTable()
                GenerateActivityData()
                FillWordBankList(WorkingWordlist, WordBank.WordOrder)
                ActivityLayout()
            End If
            DrawPage()

            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True

        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    'This method is called when the activity properties are changed using the property grid. When the level
    'parameter is 2 the word bank list is refilled before the activity is laid out again.
    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' Refresh never calls GenerateActivityData, so split points and the shuffled order are
            ' kept when only appearance settings change.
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
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Public Overrides Function AcquireMaximumWords() As Integer
        Return MaximumWords
    End Function

    Public Overrides Function IsRandomized() As Boolean
        Return Randomized
    End Function

	Public Overrides Sub ApplyFontChange(ByVal newFont As Font)
		MyBase.ApplyFontChange(newFont)
		' Each font keeps its own size and takes only the new name and style. Level 1 lays the
		' activity out again without refilling the word bank list.
		Me.TextFont = New Font(newFont.Name, Me.TextFont.Size, newFont.Style)
        Me.Clues.TextFont = New Font(newFont.Name, Me.Clues.TextFont.Size, newFont.Style)
		Me.WordBank.TextFont = New Font(newFont.Name, Me.WordBank.TextFont.Size, newFont.Style)
		Me.Refresh(1)
	End Sub

	''' <summary>
	''' Creates one cell per working word, each with six labels named as ActivityLayout expects.
	''' Clearing first drops cells left from an earlier word list.
	''' </summary>
	Private Sub BuildActivityDataTable()
		Dim CellCount As Integer
		Dim i As Integer
		Dim aCell As Cell
		Dim NewCell As XLabel

		ActivityDataTable.Cells.Clear()

		CellCount = WorkingWordlist.Count

		For i = 0 To CellCount - 1
			aCell = New Cell
			NewCell = New XLabel("number")
			aCell.Labels.Add(NewCell)
			NewCell = New XLabel("wordlink1")
			aCell.Labels.Add(NewCell)
			NewCell = New XLabel("answer")
			aCell.Labels.Add(NewCell)
			NewCell = New XLabel("connector1")
			aCell.Labels.Add(NewCell)
			NewCell = New XLabel("connector2")
			aCell.Labels.Add(NewCell)
			NewCell = New XLabel("wordlink2")
			aCell.Labels.Add(NewCell)
			ActivityDataTable.Cells.Add(aCell)
		Next i
	End Sub


	''' <summary>
	''' Rebuilds the word links table from ActivityDataTable, then adds the clues and word bank. It
	''' creates one row per cell with two cells per row and one key line per row, and it sizes
	''' everything from Pages(0) only.
	''' </summary>
	Private Sub ActivityLayout()
		Dim i As Integer
		Dim j As Integer
		Dim LineHeightSpacing As Integer
		Dim NumericLabelWidth As Integer
		Dim LineHeight2 As Integer
		Dim aCell As Cell
		Dim aFont As Font
		Dim aLabel As XLabel
		Dim aLine As XLine
		Dim aRow As Row
		Dim ConnectorTag As String
		Dim TagInt As Integer

		Dim MaxAnswerLabelWidth As Single
		Dim MaxWordLink1LabelWidth As Single
		Dim MaxWordLink2LabelWidth As Single

		'Clear the rows table
		m_WordLinksTable.Rows.Clear()

		'Clear the lines table
		m_WordLinksTable.Lines.Clear()

		'Set the width of the table
		m_WordLinksTable.Width = Pages(0).WorkArea.Width
		'Set the left of the table
		m_WordLinksTable.Left = Pages(0).WorkArea.Left
		'Set the top of the table
		m_WordLinksTable.Top = Pages(0).WorkArea.Top

		Dim CellCount As Integer = ActivityDataTable.Cells.Count()

        'Get the single line string height for the first question label
        LineHeightSpacing = StringUtilities.GetSingleLineStringHeight("SomeText", TextFont)
        LineHeight2 = LineHeightSpacing + VerticalSpacing
        ' When the rows with their spacing do not fit the work area, the row height is cut to an
        ' equal share of it. For example, text height 20 plus spacing 15 gives 35, and 25 words
        ' need 875; on an 800-high work area each row becomes 32. With no cells the product is 0,
        ' so the division is never reached.
        If (LineHeight2 * CellCount) > Pages(0).WorkArea.Height Then
            LineHeight2 = CType(Pages(0).WorkArea.Height / CellCount, Integer)
        End If
        m_WordLinksTable.Height = LineHeight2 * CellCount

		'Build the table of rows
        For j = 0 To CellCount - 1
			aRow = New Row
			aRow.Height = LineHeight2
            aRow.Top = CType(m_WordLinksTable.Top + (j * LineHeight2), Single)
            aRow.Width = m_WordLinksTable.Width
            aRow.Left = m_WordLinksTable.Left
            m_WordLinksTable.Rows.Add(aRow)
		Next j

		For j = 0 To CellCount - 1
			aLine = New XLine
			aLine.KeyLine = True
			aLine.LineWidth = AnswerLines.LineWidth
			aLine.Color = KeyColor
			m_WordLinksTable.Lines.Add(aLine)
		Next j

		For Each aRow In m_WordLinksTable.Rows
			For i = 0 To 1
				aCell = New Cell
				aCell.Top = aRow.Top
				aCell.Height = aRow.Height
				aRow.Cells.Add(aCell)
			Next
		Next

		For Each aRow In m_WordLinksTable.Rows
            'Four labels in cell 0
            aCell = aRow.Cells.Item(0)
			For i = 0 To 3
				aLabel = New XLabel
                aLabel.Top = aRow.Top
                aLabel.Height = LineHeightSpacing
				aCell.Labels.Add(aLabel)
			Next i
            aLine = New XLine
            ' The answer line sits at the bottom of the text, not at the bottom of the row, so
            ' vertical spacing falls below it.
            aLine.Y1 = CType(aRow.Top + LineHeightSpacing, Integer)
            aLine.Y2 = CType(aRow.Top + LineHeightSpacing, Integer)
            aCell.Lines.Add(aLine)

            'Two labels in cell 1
            aCell = aRow.Cells.Item(1)
			For i = 0 To 1
				aLabel = New XLabel
                aLabel.Top = aRow.Top
                aLabel.Height = LineHeightSpacing
				aCell.Labels.Add(aLabel)
			Next i
            ' Only the second-part label in cell 1 is lowered by 10; the connector beside it keeps
            ' the row top.
            aLabel = aCell.Labels.Item(1)
			aLabel.Top = aLabel.Top + 10
		Next

        'Move data from the ActivityDataTable to the m_WordLinksTable rows
        For i = 0 To m_WordLinksTable.Rows.Count - 1

            'Cell 0
            aCell = m_WordLinksTable.Rows(i).Cells.Item(0)

            ' Data table label names map to fixed positions here. Cell 0 holds number, wordlink1,
            ' answer and connector1 at 0 to 3, and cell 1 holds connector2 and wordlink2 at 0 and
            ' 1. These positions must match the labels created above and the indexes used below.
            aCell.Labels(0).Text = ActivityDataTable.Cells(i).Labels("number").Text
            aCell.Labels(0).OriginalTextCase = ActivityDataTable.Cells(i).Labels("number").Text

            aCell.Labels(1).Text = ActivityDataTable.Cells(i).Labels("wordlink1").Text
            aCell.Labels(1).OriginalTextCase = ActivityDataTable.Cells(i).Labels("wordlink1").Text

            aCell.Labels(2).Text = ActivityDataTable.Cells(i).Labels("answer").Text
            aCell.Labels(2).OriginalTextCase = ActivityDataTable.Cells(i).Labels("answer").Text

            'Connector in position 3 of cell 0 uses the Tag1 field
            aCell.Labels(3).Text = ActivityDataTable.Cells(i).Labels("connector1").Text
            aCell.Labels(3).Tag1 = ActivityDataTable.Cells(i).Labels("connector1").Tag1

            'Cell 1
            aCell = m_WordLinksTable.Rows(i).Cells.Item(1)
            'Connector in position 0 of cell 1 uses the Tag1 field
            aCell.Labels(0).Text = ActivityDataTable.Cells(i).Labels("connector2").Text
            aCell.Labels(0).Tag1 = ActivityDataTable.Cells(i).Labels("connector2").Tag1
            aCell.Labels(1).Text = ActivityDataTable.Cells(i).Labels("wordlink2").Text
            aCell.Labels(1).OriginalTextCase = ActivityDataTable.Cells(i).Labels("wordlink2").Text
        Next i

		'Set up the connector font
        If FontUtilities.CanFontBeRegularStyle(TextFont.Name) = True Then
            aFont = New Font(TextFont.Name, TextFont.Size * 2, FontStyle.Regular)
        Else
            aFont = New Font(TextFont.Name, TextFont.Size * 2, TextFont.Style)
        End If
        ' From here on LineHeight2 holds the height of the enlarged connector font, not the row
        ' height. The rows were already sized above, so this reuse must stay after them.
        LineHeight2 = StringUtilities.GetSingleLineStringHeight("SomeText", aFont)

		'Set the text, font, and line height for all the rows
        For Each aRow In m_WordLinksTable.Rows
            'Row 1 cell 1
            aLabel = aRow.Cells(0).Labels(0)
            aLabel.DrawInRectangle = False
            aLabel.FontColor = TextColor
            aLabel.Font = TextFont
            aLabel.Height = LineHeightSpacing
            'Row 1 cell 2
            aLabel = aRow.Cells(0).Labels(1)
            aLabel.DrawInRectangle = False
            aLabel.FontColor = TextColor
            ' Case is applied to the stored OriginalTextCase, not to Text. A later change of
            ' TextCase, including back to Original Case, therefore starts from the unconverted
            ' word.
            aLabel.Text = StringUtilities.ApplyTextCase(aLabel.OriginalTextCase, TextCase)
            aLabel.Font = TextFont
            aLabel.Width = StringUtilities.GetStringWidth(aLabel.Text, aLabel.Font)
            aLabel.Height = LineHeightSpacing
            'Row 1 cell 3
            aLabel = aRow.Cells(0).Labels(2)
            aLabel.DrawInRectangle = False
            aLabel.AnswerFontColor = KeyColor
            aLabel.Text = StringUtilities.ApplyTextCase(aLabel.OriginalTextCase, TextCase)
            aLabel.Font = TextFont
            aLabel.Answer = True
            aLabel.Width = StringUtilities.GetStringWidth(aLabel.Text, aLabel.Font)
            aLabel.Height = LineHeightSpacing
            'Row 1 line
            aLine = aRow.Cells(0).Lines(0)
            aLine.LineWidth = AnswerLines.LineWidth
            aLine.Color = AnswerLines.LineColor
            'Row 2 cell 1
            aLabel = aRow.Cells(0).Labels(3)
            aLabel.DrawInRectangle = False
            aLabel.FontColor = TextColor
            aLabel.Font = aFont
            aLabel.Width = StringUtilities.GetStringWidth(aLabel.Text, aLabel.Font)
            aLabel.Height = LineHeight2
            'Row 2 cell 2
            aLabel = aRow.Cells(1).Labels(0)
            aLabel.DrawInRectangle = False
            aLabel.FontColor = TextColor
            aLabel.Font = aFont
            aLabel.Width = StringUtilities.GetStringWidth(aLabel.Text, aLabel.Font)
            aLabel.Height = LineHeight2
            'Row 2 cell 3
            aLabel = aRow.Cells(1).Labels(1)
            aLabel.DrawInRectangle = False
            aLabel.FontColor = TextColor
            aLabel.Text = StringUtilities.ApplyTextCase(aLabel.OriginalTextCase, TextCase)
            aLabel.Font = TextFont
            aLabel.Width = StringUtilities.GetStringWidth(aLabel.Text, aLabel.Font)
            aLabel.Height = LineHeightSpacing
        Next

		' Numbers are right-aligned in a column as wide as the widest possible number, "100." once
		' there are more than 99 rows, so the dots of "9." and "10." line up.
		If CellCount > 99 Then
			NumericLabelWidth = StringUtilities.GetStringWidth("100.", TextFont)
		Else
			NumericLabelWidth = StringUtilities.GetStringWidth("99.", TextFont)
		End If

		'Find the maximum sizes of the answer and word link labels
        For Each aRow In m_WordLinksTable.Rows
            aLabel = aRow.Cells(0).Labels(2)
            If aLabel.Width > MaxAnswerLabelWidth Then
                MaxAnswerLabelWidth = aLabel.Width
            End If
        Next
        For Each aRow In m_WordLinksTable.Rows
            aLabel = aRow.Cells(0).Labels(1)
            If aLabel.Width > MaxWordLink1LabelWidth Then
                MaxWordLink1LabelWidth = aLabel.Width
            End If
        Next
        For Each aRow In m_WordLinksTable.Rows
            aLabel = aRow.Cells(1).Labels(1)
            If aLabel.Width > MaxWordLink2LabelWidth Then
                MaxWordLink2LabelWidth = aLabel.Width
            End If
        Next

		'Set up the widths of the columns of the table and the position of the line
		For Each aRow In m_WordLinksTable.Rows
            aRow.Cells(0).Left = aRow.Left
			' Cell 0 must hold the number column, a 3 gap, the widest first part, a 2 gap, the
			' widest answer and 10 more, for example 20 + 3 + 60 + 2 + 90 + 10 = 185. The gaps
			' must match those used when placing labels below. Because each answer starts after
			' its own row's first part, every answer then ends at least 10 before the cell's right
			' edge, where the answer line ends and the left dot starts.
			aRow.Cells(0).Width = NumericLabelWidth + 3 + MaxWordLink1LabelWidth + 2 + MaxAnswerLabelWidth + 10
            ' Cell 1 starts where the widest second part would end 10 inside the row's right edge,
            ' so all right-hand dots share one x position.
            aRow.Cells(1).Left = aRow.Left + aRow.Width - MaxWordLink2LabelWidth - 10
		Next

		For Each aRow In m_WordLinksTable.Rows
			aCell = aRow.Cells(0)
			aLabel = aCell.Labels(0)
			aLabel.Width = StringUtilities.GetStringWidth(aLabel.Text, aLabel.Font)
			aLabel.Left = aCell.Left + NumericLabelWidth - aLabel.Width
			aLabel = aCell.Labels(1)
			aLabel.Left = aCell.Labels(0).Left + aCell.Labels(0).Width + 3
			aLabel = aCell.Labels(2)
			aLabel.Left = aCell.Labels(1).Left + aCell.Labels(1).Width + 2
			' The answer line runs from the start of the answer to the right edge of cell 0, so
			' its length varies per row with the width of the first part.
			aCell.Lines(0).X1 = aCell.Labels(2).Left
			aCell.Lines(0).X2 = aCell.Left + aCell.Width
			aLabel = aCell.Labels(3)
			' The left dot starts where the answer line ends.
			aLabel.Left = aCell.Left + aCell.Width
			aCell = aRow.Cells(1)
			aLabel = aCell.Labels(0)
			aLabel.Left = aCell.Left
			aLabel = aCell.Labels(1)
			aLabel.Left = aCell.Labels(0).Left + aCell.Labels(0).Width + 3
		Next

		'Set the connecting line start and end points
		i = 0
        ConnectorTag = String.Empty
		' Lines were created one per row in row order, so i indexes both the key line and its row.
		' Each line runs from the centre of row i's left dot to the centre of the right dot whose
		' connector2 Tag1 equals i.
		For Each aLine In m_WordLinksTable.Lines
            aRow = m_WordLinksTable.Rows(i)
            aLabel = aRow.Cells(0).Labels(3)
            ' Centres are rounded to whole units when converted to Integer.
            aLine.Y1 = CType(aLabel.Top + (aLabel.Height / 2.0F), Integer)
            aLine.X1 = CType(aLabel.Left + (aLabel.Width / 2.0F), Integer)

            'Search for a match with the connecting line number
			For j = 0 To CellCount - 1
                ConnectorTag = m_WordLinksTable.Rows(j).Cells(1).Labels(0).Tag1
                ' The first row whose tag equals i, or is not a whole number, ends the line.
                If Integer.TryParse(ConnectorTag, TagInt) = False Then
                    TagInt = i
                End If
                If TagInt = i Then
                    aLabel = m_WordLinksTable.Rows(j).Cells(1).Labels(0)
                    aLine.Y2 = CType(aLabel.Top + (aLabel.Height / 2.0F), Integer)
                    aLine.X2 = CType(aLabel.Left + (aLabel.Width / 2.0F), Integer)
                    Exit For
                End If
			Next j
			i += 1
		Next

		'Add the BottomPadding of the activity to the height of the table.
		m_WordLinksTable.Height += BottomPadding

		' Clues must be added before the word bank, which reads the clue tables' visibility,
		' position and height to place itself.
		If Me.Clues.Visible = True Then
			m_MyClues.Visible = True
			AddClues()
		Else
			m_MyClues.Visible = False
		End If

		If WordBank.Visible = True Then
			m_MyWordBank.Visible = True
			AddWordBank()
		Else
			m_MyWordBank.Visible = False
		End If

	End Sub


	''' <summary>
	''' Places the clues below the word links table on the first page, in ActiveWordlist order,
	''' which is the numbered order on the left. The AddNewPage delegate lets Build add pages when
	''' the clues do not fit, which is why the word bank looks up the page count afterwards.
	''' </summary>
	Private Sub AddClues()
		Dim PageNumber As Integer
		Dim TableLeft As Single
		Dim TableWidth As Single
		Dim TableTop As Single
		Dim TableHeight As Single
		Dim CluesTable As Table
		Dim InsertPage As Activity.AddNewPageDelegate

		'Clues are only added to the first page of the activity
		PageNumber = 0
		'Get the WorkArea of the page
		CluesTable = Pages(PageNumber).WorkArea

		TableLeft = CluesTable.Left
		TableWidth = CluesTable.Width

		'Clues display below the word links table.
		TableTop = m_WordLinksTable.Top + m_WordLinksTable.Height
		' The available height excludes the word links table, including its bottom padding.
		TableHeight = CluesTable.Height - m_WordLinksTable.Height
		InsertPage = AddressOf AddNewPage
		m_MyClues.Build(ActiveWordlist, True, Me.Clues.TextFont, Me.Clues.TextColor, TableWidth, TableLeft, TableTop, TableHeight, PageNumber, InsertPage)

		' The padding goes on the last clue table only, so it separates the clues from what
		' follows on the page where the clues end.
		With m_MyClues.Tables(m_MyClues.Tables.Count - 1)
			'Add the Bottom Padding of the activity to the height of the table.
			.ActualHeight += Me.Clues.BottomPadding
		End With
	End Sub

    Private Sub AddWordBank()
        '***********************************************************************************************************
        'Local variable declarations
        '***********************************************************************************************************
        Dim PageNumber As Integer
        Dim TableLeft As Single
        Dim TableWidth As Single
        Dim TableTop As Single
        Dim TableHeight As Single
        Dim TopOffset As Single
        Dim WorkAreaTable As Table
        Dim InsertPage As Activity.AddNewPageDelegate

		'The word bank must always display on the last page in a multi-page activity.
		PageNumber = Pages.Count - 1
		'Get the WorkArea of the page
		WorkAreaTable = Pages(PageNumber).WorkArea

        TableLeft = WorkAreaTable.Left
        TableWidth = WorkAreaTable.Width

		' On the first page the space already used is the word links table plus the last clue
		' table; on a later page only the last clue table comes before the word bank. TopOffset
		' only sizes the remaining height, while the top is taken from the end of the last clue
		' table.
		If m_MyClues.Visible = True Then
			If PageNumber = 0 Then
				TopOffset = m_WordLinksTable.Height + m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight
			Else
				TopOffset = m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight
			End If
			TableTop = m_MyClues.Tables(m_MyClues.Tables.Count - 1).Top + m_MyClues.Tables(m_MyClues.Tables.Count - 1).ActualHeight
		Else
			' Without clues the word bank sits straight under the word links table and its bottom
			' padding.
			TopOffset = m_WordLinksTable.Height
			TableTop = WorkAreaTable.Top + TopOffset
		End If
		TableHeight = WorkAreaTable.Height - TopOffset
		InsertPage = AddressOf AddNewPage
        m_MyWordBank.Build(TableLeft, TableWidth, TableTop, TableHeight, PageNumber, WordBankList, WordBank.Border.Color, WordBank.Border.LineWidth, WordBank.Border.Visible, WordBank.TextFont, WordBank.Columns, WordBank.TextColor, WordBank.Numbered, WordBank.TextCase, InsertPage)
    End Sub

	Public Sub GenerateActivityData()
		Dim i As Integer
		Dim wBItem As WordItem
		Dim Wordlink As String
		Dim Remainder As String
		Dim CombinedWord As String
		Dim RandomGen As RandomGenerator
		Dim aCell As Cell
		Dim RandomNumbers() As Integer
		Dim RandomWordList1 As ListBox
		Dim RandomWordListItem As String
		Dim TwoWordlinks() As String
		Dim trimmedWord As String
		Dim trimmedWordLength As Integer

		RandomGen = New RandomGenerator
		'Clear the ActiveWordlist list
		ActiveWordlist.Clear()
		' ActiveWordlist is rebuilt from new WordItem objects holding only Word and Clue, so
		' ModifiedWord written below lands on these items. This also gives ActiveWordlist one
		' entry per cell that BuildActivityDataTable created from WorkingWordlist, which the
		' indexing by i below depends on.
		For i = 0 To WorkingWordlist.Count - 1
			wBItem = New WordItem
			wBItem.Word = WorkingWordlist(i).Word
			wBItem.Clue = WorkingWordlist(i).Clue
			ActiveWordlist.Add(wBItem)
		Next

		Wordlink = String.Empty
		Remainder = String.Empty

		'Getting the word links.  The trimmed word is used for searching for the space.
		For Each wBItem In ActiveWordlist
			' Trimming first keeps a leading or trailing space from being taken as the split
			' point, which would leave an empty part.
			trimmedWord = wBItem.Word.Trim
			CombinedWord = String.Empty
			' A space is tested before a hyphen, so "x-ray tube" splits at the space. Only the
			' first space counts. The space itself is dropped and the remainder keeps any further
			' spaces, so "ice cream cone" becomes "ice|cream cone".
			If trimmedWord.Contains(" ") Then
				Wordlink = trimmedWord.Substring(0, trimmedWord.IndexOf(" "))
				Remainder = trimmedWord.Substring(trimmedWord.IndexOf(" ") + 1)
				' The pipe is the separator that the Split calls below rely on, both for these
				' words and for the shuffle strings.
				CombinedWord = Wordlink & "|" & Remainder
			ElseIf trimmedWord.Contains("-") Then 'Found a hyphen.
				Wordlink = trimmedWord.Substring(0, trimmedWord.IndexOf("-") + 1)
				Remainder = trimmedWord.Substring(trimmedWord.IndexOf("-") + 1)
				CombinedWord = Wordlink & "|" & Remainder
            Else
                ' The first part gets half the trimmed length, rounded by Math.Round, which rounds
                ' halves to the even number. So "table" (5 letters, 2.5) splits as "ta|ble",
                ' "shadows" (7 letters, 3.5) as "shad|ows" and "garden" (6) as "gar|den". A
                ' one-letter word gives an empty first part, and an empty word gives two empty
                ' parts.
                trimmedWordLength = CType(Math.Round(trimmedWord.Length / 2), Integer)
                CombinedWord = trimmedWord.Substring(0, trimmedWordLength) & "|" & trimmedWord.Substring(trimmedWordLength)
            End If

			wBItem.ModifiedWord = CombinedWord
		Next wBItem

		i = 0
		'Copy the Wordlinks into the activity data table
		For Each aCell In ActivityDataTable.Cells
			' Numbers are one-based with a trailing dot, so row 0 shows "1.".
			aCell.Labels("number").Text = CType(i + 1, String) & "."
			'CombinedWord contains two word links separated by a pipe character.
			CombinedWord = ActiveWordlist(i).ModifiedWord
			TwoWordlinks = Split(CombinedWord, "|")
			aCell.Labels("wordlink1").Text = TwoWordlinks(0)
			aCell.Labels("wordlink1").OriginalTextCase = TwoWordlinks(0)
			'Store the row number in the tag property of the connector label.
			aCell.Labels("connector1").Tag1 = CType(i, String)
			aCell.Labels("connector1").Text = My.Resources.Dot
			aCell.Labels("wordlink2").Text = TwoWordlinks(1)
			aCell.Labels("wordlink2").OriginalTextCase = TwoWordlinks(1)
			aCell.Labels("connector2").Tag1 = CType(i, String)
			aCell.Labels("connector2").Text = My.Resources.Dot
            aCell.Labels("answer").Text = ActiveWordlist(i).Word
            aCell.Labels("answer").OriginalTextCase = ActiveWordlist(i).Word
            i += 1
        Next aCell

        ReDim RandomNumbers(ActivityDataTable.Cells.Count - 1)
		' Each value is used as an index into Cells, so every value must lie in 0 to Count - 1.
		' Each must also occur once for every second part to appear exactly once on the right.
		' This shuffle runs whatever the Randomized setting is.
		RandomGen.RandomNumbers(RandomNumbers)

		'Randomly shuffle the cells of the table
        RandomWordList1 = New ListBox
        RandomWordListItem = String.Empty
		For i = 0 To ActivityDataTable.Cells.Count - 1
			aCell = ActivityDataTable.Cells(RandomNumbers(i))
			RandomWordListItem = aCell.Labels("wordlink2").Text & "|" & aCell.Labels("connector2").Tag1
			RandomWordList1.Items.Add(RandomWordListItem)
		Next i

		'Load the randomized word link strings into the activity data table cells
        For i = 0 To ActivityDataTable.Cells.Count - 1
            aCell = ActivityDataTable.Cells(i)
            RandomWordListItem = CType(RandomWordList1.Items.Item(i), String)
            TwoWordlinks = Split(RandomWordListItem, "|")
            aCell.Labels("wordlink2").Text = TwoWordlinks(0)
            aCell.Labels("connector2").Tag1 = TwoWordlinks(1)
        Next i
    End Sub

    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)
        Dim nodes As XPathNodeIterator
        Dim children As XPathNodeIterator
        Dim grandchildren As XPathNodeIterator
        Dim greatgrandchildren As XPathNodeIterator
        Dim name As String
        Dim propertyList As DataCollection
        Dim propertyItem As DataItem = Nothing
        Dim wordItem As WordItem

        'Load common activity settings and word list
        LoadLegacyCommonActivitySettings(navigator)

        propertyList = New DataCollection
        nodes = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        nodes.MoveNext()
        children = nodes.Current.SelectChildren(XPathNodeType.Element)
        ' Settings sit up to three levels below each group. An item is added only when its Value
        ' element is read, so within a group Name must come before Type and Value. A Type or Value
        ' that comes before any Name has no item to write to.
        Do While children.MoveNext()
            grandchildren = children.Current.SelectChildren(XPathNodeType.Element)
            Do While grandchildren.MoveNext()
                name = grandchildren.Current.Name
                If name = "Name" Then
                    propertyItem = New DataItem
                    propertyItem.ItemA = grandchildren.Current.Value
                ElseIf name = "Type" Then
                    propertyItem.ItemB = grandchildren.Current.Value
                ElseIf name = "Value" Then
                    propertyItem.ItemC = grandchildren.Current.Value
                    propertyList.Add(propertyItem)
                End If
                greatgrandchildren = grandchildren.Current.SelectChildren(XPathNodeType.Element)
                Do While greatgrandchildren.MoveNext()
                    name = greatgrandchildren.Current.Name
                    If name = "Name" Then
                        propertyItem = New DataItem
                        propertyItem.ItemA = greatgrandchildren.Current.Value
                    ElseIf name = "Type" Then
                        propertyItem.ItemB = greatgrandchildren.Current.Value
                    ElseIf name = "Value" Then
                        propertyItem.ItemC = greatgrandchildren.Current.Value
                        propertyList.Add(propertyItem)
                    End If
					Dim ggc As XPathNodeIterator = greatgrandchildren.Current.SelectChildren(XPathNodeType.Element)
					Do While ggc.MoveNext()
						name = ggc.Current.Name
						If name = "Name" Then
							propertyItem = New DataItem
							propertyItem.ItemA = ggc.Current.Value
						ElseIf name = "Type" Then
							propertyItem.ItemB = ggc.Current.Value
						ElseIf name = "Value" Then
							propertyItem.ItemC = ggc.Current.Value
							propertyList.Add(propertyItem)
						End If
					Loop
                Loop
            Loop
        Loop

        ' Names not listed are skipped, and a later entry with the same name overwrites an earlier
        ' one.
        For Each propertyItem In propertyList
            Select Case propertyItem.ItemA
                Case "ActivityTextColor"
                    'set the activity text color
                    TextColor = Utilities.GetColorFromString(propertyItem.ItemC)
                Case "ActivityFont"
                    'set the activity font
                    TextFont = FontUtilities.GetFontFromString(propertyItem.ItemC)
                Case "ActivityTextCase"
                    'set the activity text case
                    TextCase = Enumerations.TextCaseExtendedStringToEnumeration(propertyItem.ItemC)
                Case "ActivityMaximumWords"
                    'set the maximum number of words in the activity
                    MaximumWords = CType(propertyItem.ItemC, Integer)
                Case "AnswerColor"
                    'set the answer line color
                    KeyColor = Utilities.GetColorFromString(propertyItem.ItemC)
                Case "Randomized"
                    Randomized = Utilities.GetBooleanFromYesNo(propertyItem.ItemC)
                Case "LineSpacing"
                    'set the line spacing for the activity
                    VerticalSpacing = CType(propertyItem.ItemC, Integer)
                Case "AnswerLineColor"
                    'set the color of the answer line
                    AnswerLines.LineColor = Utilities.GetColorFromString(propertyItem.ItemC)
                Case "AnswerLineWidth"
                    'set the width of the answer line
                    AnswerLines.LineWidth = CType(propertyItem.ItemC, Integer)
                Case "CluesVisible"
                    Clues.Visible = Utilities.GetBooleanFromYesNo(propertyItem.ItemC)
                Case "CluesColor"
                    Clues.TextColor = Utilities.GetColorFromString(propertyItem.ItemC)
                Case "CluesFont"
                    Clues.TextFont = FontUtilities.GetFontFromString(propertyItem.ItemC)
                Case "WordBankFont"
                    WordBank.TextFont = FontUtilities.GetFontFromString(propertyItem.ItemC)
                Case "WordBankColor"
                    WordBank.TextColor = Utilities.GetColorFromString(propertyItem.ItemC)
                Case "WordBankVisible"
                    WordBank.Visible = Utilities.GetBooleanFromYesNo(propertyItem.ItemC)
                Case "WordBankNumbered"
                    WordBank.Numbered = Utilities.GetBooleanFromYesNo(propertyItem.ItemC)
                Case "WordBankTextCase"
                    WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(propertyItem.ItemC)
                Case "WordBankWordOrder"
                    WordBank.WordOrder = Enumerations.WordOrderStringToEnumeration(propertyItem.ItemC)
                Case "WordBankColumns"
                    WordBank.Columns = CType(propertyItem.ItemC, Integer)
                Case "WordBankBorderVisible"
                    WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(propertyItem.ItemC)
                Case "WordBankBorderColor"
                    WordBank.Border.Color = Utilities.GetColorFromString(propertyItem.ItemC)
                Case "WordBankBorderWidth"
                    WordBank.Border.LineWidth = CType(propertyItem.ItemC, Integer)
            End Select
        Next
        ' With loadSettingsOnly, the word lists and the file path are left as they are.
        If loadSettingsOnly = True Then
            Return
        End If

        'Get the legacy word list.
        nodes = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", True)
        nodes.MoveNext()
        children = nodes.Current.SelectChildren(XPathNodeType.Element)
        Do While children.MoveNext()
            wordItem = New WordItem
            grandchildren = children.Current.SelectChildren(XPathNodeType.Element)
            Do While grandchildren.MoveNext()
                name = grandchildren.Current.Name
                If name = "Word" Then
                    wordItem.Word = grandchildren.Current.Value
                ElseIf name = "Clue" Then
                    wordItem.Clue = grandchildren.Current.Value
                ElseIf name = "Selected" Then
                    ' These flags are parsed with Boolean.Parse, so they must read True or False,
                    ' unlike the Yes/No settings above.
                    wordItem.Selected = Boolean.Parse(grandchildren.Current.Value)
                ElseIf name = "Active" Then
                    wordItem.Active = Boolean.Parse(grandchildren.Current.Value)
                ElseIf name = "Placed" Then
                    wordItem.Placed = Boolean.Parse(grandchildren.Current.Value)
                ElseIf name = "WordNumber" Then
                    wordItem.WordNumber = CType(grandchildren.Current.Value, Integer)
                End If
            Loop
            LegacyWordlist.Add(wordItem)
        Loop

        'Get the word list file path.
        nodes = navigator.SelectDescendants("WordListFilePath", "Schoolhouse Technologies", True)
        nodes.MoveNext()
        children = nodes.Current.SelectChildren(XPathNodeType.Element)
        Do While children.MoveNext()
            name = children.Current.Name
            If name = "FilePath" Then
                WordlistFilePath = children.Current.Value
            End If
        Loop

        'Get the active word list.
        nodes = navigator.SelectDescendants("ActiveWordList", "Schoolhouse Technologies", True)
        nodes.MoveNext()
        children = nodes.Current.SelectChildren(XPathNodeType.Element)
        Do While children.MoveNext()
            wordItem = New WordItem
            grandchildren = children.Current.SelectChildren(XPathNodeType.Element)
            Do While grandchildren.MoveNext()
                name = grandchildren.Current.Name
                If name = "Word" Then
                    wordItem.Word = grandchildren.Current.Value
                ElseIf name = "Clue" Then
                    wordItem.Clue = grandchildren.Current.Value
                End If
            Loop
            ActiveWordlist.Add(wordItem)
        Loop
    End Sub

    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        'Load the settings for this activity
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")

        'Load the clues settings for this activity
        Clues.ReadProperties(navigator)
		WordBank.ReadProperties(navigator)
        AnswerLines.ReadProperties(navigator)

        ' Settings are read before this return, so a settings-only load still applies them. The
        ' section names used below must match those written by WriteProperties.
        If loadSettingsOnly = True Then
            Return True
        End If

        'Get the filter settings for this activity
        Display.FilterLevels.ReadProperties(navigator)
        Display.FilterClassifications.ReadProperties(navigator)

        'Get the Wordlist item list.  This is the wordlist based on the current filter and the working item
        'list from the wordlist files.
        'Get the working item list.  This is the item list that the user uses to control which words to eliminate
        'completely from the activity. This is done by selecting certain words and then using the Eliminate
        'function in the main Workspace form.
        ActivityWordlist.ReadProperties(navigator, "Wordlist")
        WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        'The active wordlist is a partial wordlist used when there is a problem with a wordlist generating
        'enough unique words to meet the needs of the activity.
        ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")

        'Get the Wordbank list. This the list of words to be displayed in the word bank.  This is from the
        'combined lists of active words.
        WordBankList.ReadProperties(navigator, "WordBankList")

        'Get the DataTable, DataItemList, and Table contents for those exceptions that have custom data storage.
        'Get the Generic activity data table. This is the main table of data for the activity layout algorithm.
        ActivityDataTable.ReadProperties(navigator, "ActivityData")

        'Get the workspace table for the activity layout algorithm contents. This is the main table used in the activity
        'layout algorithm.
        m_WordLinksTable.ReadProperties(navigator, "WordLinks")

        Return True
    End Function

	Public Overrides Function WriteProperties(ByVal writer As XmlTextWriter, ByVal saveSettingsOnly As Boolean) As XmlTextWriter
		' Nothing in gives Nothing back, and nothing is written.
		If writer Is Nothing Then
			Return writer
		End If

		'Save the settings for this activity
		writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")

		'Save the clues properties
		writer = Clues.WriteProperties(writer)
		writer = WordBank.WriteProperties(writer)
		writer = AnswerLines.WriteProperties(writer)

		' The settings sections come first so a settings-only save writes the same leading
		' sections that ReadDocumentProperties reads before its own early return.
		If saveSettingsOnly = True Then
			Return writer
		End If

		'Save the filter settings for this activity
		writer = Display.FilterLevels.WriteProperties(writer)
		writer = Display.FilterClassifications.WriteProperties(writer)

		'Save the Wordlist item list.  This is the wordlist based on the current filter and the working item
		'list from the wordlist files.
		'Save the working item list.  This is the item list that the user uses to control which words to eliminate
		'completely from the activity. This is done by selecting certain words and then using the Eliminate
		'function in the main Workspace form.
		writer = ActivityWordlist.WriteProperties(writer, "Wordlist")
		writer = WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
		'The active wordlist is a partial wordlist used when there is a problem with a wordlist generating
		'enough unique words to meet the needs of the activity.
		writer = ActiveWordlist.WriteProperties(writer, "ActiveWordlist")

		'Save the Wordbank list. This the list of words to be displayed in the word bank.  This is from the
		'combined lists of active words.
		writer = WordBankList.WriteProperties(writer, "WordBankList")

		'Save the DataTable, DataItemList, and Table contents for those exceptions that have custom data storage.
		'Save the Generic activity data table. This is the main table of data for the activity layout algorithm.
		writer = ActivityDataTable.WriteProperties(writer, "ActivityData")

		'Save the workspace table for the activity layout algorithm contents. This is the main table used in the activity
		'layout algorithm.
		writer = Me.m_WordLinksTable.WriteProperties(writer, "WordLinks")

		Return writer
	End Function

	Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)
		m_MyClues.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
		m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

		'Activity layout algorithm
		If pageNumber > 0 Then
			Return
		End If
		Me.m_WordLinksTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
	End Sub

	Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)
		m_MyClues.DrawPdf(pageNumber, graphics)
		m_MyWordBank.DrawPdf(pageNumber, graphics)

		'Activity layout algorithm
		If pageNumber > 0 Then
			Return
		End If
		m_WordLinksTable.DrawPdf(graphics, drawKey)
	End Sub

#End Region

#Region "Disposal"

	Private disposedValue As Boolean		' To detect redundant calls

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
				' Dispose of managed fields
				If _textFont IsNot Nothing Then
					_textFont.Dispose()
				End If

				If m_WordLinksTable IsNot Nothing Then
					m_WordLinksTable.Dispose()
				End If
				If m_MyClues IsNot Nothing Then
					m_MyClues.Dispose()
				End If
				If m_MyWordBank IsNot Nothing Then
					m_MyWordBank.Dispose()
				End If
                If _clues IsNot Nothing Then
                    _clues.Dispose()
                End If

                If _wordBank IsNot Nothing Then
					_wordBank.Dispose()
				End If
				If _answerLines IsNot Nothing Then
					_answerLines.Dispose()
				End If

                'Dispose of the base class objects
                MyBase.Dispose(disposing)
			End If
		End If
		Me.disposedValue = True
	End Sub

#End Region

#Region "Testing"

    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub

#End Region

End Class
