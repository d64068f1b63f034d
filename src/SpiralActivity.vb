' Builds a word spiral worksheet: the letters of the chosen words are laid end to end along one
' square-spiral path through a grid, and each word's first square is numbered to match its clue.
' Regenerate sizes the grid from the total letter count (CreateActivityElements), copies the words
' and can strip their punctuation (GenerateActivityData), styles the cells, and then
' ActivityLayout places every letter and sets the clue list and word bank below the grid. Refresh
' repeats only the styling and layout on the existing data. The grid table, word lists and
' settings are read from and written to XML, and legacy files are parsed element by element. Draw
' and DrawPdf render the clues and word bank on each page but the grid only on the first.
#Region " Imports "
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.MyCollections
Imports ZallaLor.VocabularyWF4.Events

Imports dbAutoTrack.PDFWriter.Graphics
Imports System.Diagnostics.CodeAnalysis
Imports System.Xml.XPath
#End Region

Public Class SpiralActivity : Inherits WordlistActivity

#Region " Private Fields "
	''' <summary>
	''' Clue list built below the grid by AddClues; it may span several page tables, and AddWordBank
	''' reads those tables to find where the word bank starts.
	''' </summary>
	Private m_MyClues As New Clues
	''' <summary>
	''' Word bank built by AddWordBank after the clues; both it and m_MyClues are drawn by Draw and
	''' DrawPdf for each page number they are given.
	''' </summary>
	Private m_MyWordBank As New WordBank1
	''' <summary>
	''' Shared by every instance and raised once per construction, so the Initiate overloads can
	''' title the activity with a running number; for example, the third spiral created in a session
	''' is titled "Spiral 3".
	''' </summary>
	Private Shared m_ActivityCount As Integer
	Private _textFont As Font
	Private disposedValue As Boolean
#End Region

#Region " Public Properties "
	''' <summary>
	''' Read back through AcquireMaximumWords; the grid validator limits edits to 5 through 100.
	''' </summary>
	<Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100)> _
	Public Property MaximumWords As Integer = 25

	<Browsable(True), PropertyFeel("Bold", "list"), PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"})> _
	<PropertyFeel("Underline", "list"), PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"})> _
	<PropertyFeel("Italic", "list"), PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"})> _
	<PropertyLook("Name", GetType(PropertyFontNameLook)), PropertyFeel("Name", "editlist")> _
	<PropertyFeel("Size", "editupdown"), PropertyFeel("Size", "editupdown")> _
	Public Property TextFont As Font
		Get
			Return _textFont
		End Get
		Set(ByVal value As Font)
			' A Nothing font, or one of 145 points or more, is ignored and the old font is kept:
			' setting 150 leaves the font unchanged, while 144 is accepted.
			If Not value Is Nothing AndAlso value.Size < 145 Then
				_textFont = value
			End If
		End Set
	End Property

	<Browsable(True), PropertyValueDisplayedAs(New String() {"Lowercase", "Uppercase", "Original Case"})> _
	Public Property TextCase As TextCaseExtendedEnumeration = TextCaseExtendedEnumeration.Uppercase

	<Browsable(True), ForceEditor(), Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property KeyColor As Color = Color.Red

	Private _squareSize As Integer = 14

	''' <summary>
	''' The setter also resizes both the letter font and the number font, so the cell text follows
	''' the square size.
	''' </summary>
	<Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 8, 28)> _
	Public Property SquareSize As Integer
		Set(ByVal value As Integer)
			_squareSize = value

			'set TextFont
			TextFont = New Font(TextFont.Name, SquareSize - 2, TextFont.Style)
			'set the Numbers.TextFont
			Dim f As Integer = CInt(SquareSize * 0.6)
			If f < 8 Then f = 8
			Numbers.TextFont = New Font(Numbers.TextFont.Name, f, Numbers.TextFont.Style)
		End Set
		Get
			Return _squareSize
		End Get
	End Property

	''' <summary>
	''' Chooses whether ActivityLayout walks the letters last to first (In) or first to last (Out)
	''' outward from the centre cell.
	''' </summary>
	<Browsable(True), PropertyValueDisplayedAs(New String() {"In", "Out"})> _
	Public Property Direction As DirectionEnumeration = DirectionEnumeration.DirectionIn

	<Browsable(True), PropertyValueDisplayedAs(New String() {"", ""})> _
	Public Property Concatenate As Boolean = True

	''' <summary>
	''' Each of these option objects adds its own grid entries in GetProperties and is saved and
	''' loaded through its own ReadProperties and WriteProperties. Dispose releases them through
	''' their auto-property backing fields.
	''' </summary>
	Public Property BadWordOptions As New BadWordCheckProperties
	Public Property Clues As New CluesPropertiesA
	Public Property WordBank As New WordBankPropertiesA
	Public Property Numbers As New NumberProperties
	Public Property Gridlines As New GridlinePropertiesA
	Public Property SpiralLines As New SpiralLineProperties
#End Region

#Region " Constructor "
	Public Sub New()
		' Must come first, because the SquareSize setter and ApplyFontChange build new fonts from
		' TextFont's name, size or style and need a font to be present.
		TextFont = FontUtilities.GetDefaultWorksheetFont(12)
		m_ActivityCount += 1
		ActivityName = "Spiral"
		TitleText = "Word Spiral"
		InstructionsText = "Numbered clues appear below the spiral grid. Determine the word that matches the clue, and write that word in the spiral puzzle. The word does not overlap with the next word (marked by the next number) and it must be written in the correct direction (from a lower numbered space to a higher numbered space)."
		' Every edit-button event from the property grid goes to OnEdit, which opens the bad-word
		' dialog.
		AddHandler Display.MyPropertyGrid.OnEdit, AddressOf OnEdit
	End Sub
#End Region

#Region " Public Functions "
  ''' <summary>
  ''' Adds this activity's own entries under an "Activity" root category after the entries from
  ''' GetInitialProperties. Each option object then appends its own category.
  ''' </summary>
  Public Overrides Sub GetProperties([propGrid] As VisualHint.SmartPropertyGrid.PropertyGrid)
			If [propGrid] Is Nothing Then Throw New ArgumentNullException("propGrid")

			Dim rootCategory As PropertyEnumerator = Nothing
			Dim propertyEnumerator As PropertyEnumerator = Nothing

			propGrid = GetInitialProperties([propGrid])

			rootCategory = propGrid.AppendRootCategory(1, "Activity")

			propertyEnumerator = propGrid.AppendProperty(rootCategory, 4, "Maximum Words", Me, "MaximumWords", "")
			propertyEnumerator.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
			' Maximum words, direction, square size and concatenate carry the Generate tag, while
			' font, case, key colour and bottom padding carry Refresh1.
			propertyEnumerator.Property.Tag = PropertyTagEnumeration.Generate
			propertyEnumerator.Property.Comment = "Sets the maximum number of words to use in " & _
						"the activity. Range 5 to 100."

			' The hide attributes drop four Font sub-properties from the grid's font editor. The
			' remaining name, size and style flags are configured by the attributes on TextFont.
			propertyEnumerator = propGrid.AppendProperty(rootCategory, 1, "Font", Me, "TextFont", "", _
							New VisualHint.SmartPropertyGrid.PropertyHideAttribute("GdiCharSet"), _
							New VisualHint.SmartPropertyGrid.PropertyHideAttribute("GdiVerticalFont"), _
							New VisualHint.SmartPropertyGrid.PropertyHideAttribute("Strikeout"), _
							New VisualHint.SmartPropertyGrid.PropertyHideAttribute("Unit"))
			propertyEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
			propertyEnumerator.Property.Comment = "The font used to display the activity text. " & _
						"Press the ellipsis button to display the font selection dialog. Maximum font size " & _
						"is 144 points."

			propertyEnumerator = propGrid.AppendProperty(rootCategory, 1, "Case", Me, "TextCase", "")
			propertyEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
			propertyEnumerator.Property.Comment = "Specifies the case the activity text is " & _
						"displayed in."
			propertyEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1

			propertyEnumerator = propGrid.AppendProperty(rootCategory, 1, "Key Color", Me, "KeyColor", "")
			propertyEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
			propertyEnumerator.Property.Comment = "Specifies the color used to display the " & _
						"answers on the answer key. Press the ellipsis button to display the color selection dialog."

			propertyEnumerator = propGrid.AppendProperty(rootCategory, 1, "Direction", Me, "Direction", "")
			propertyEnumerator.Property.Feel = propGrid.GetRegisteredFeel("list")
			propertyEnumerator.Property.Comment = "Specifies the direction of the spiral."
			propertyEnumerator.Property.Tag = PropertyTagEnumeration.Generate

			propertyEnumerator = propGrid.AppendProperty(rootCategory, 4, "Square Size", Me, "SquareSize", "")
			propertyEnumerator.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
			propertyEnumerator.Property.Tag = PropertyTagEnumeration.Generate
			propertyEnumerator.Property.Comment = "Specifies the size of the spiral squares. " & _
						"Activity fonts will be automatically adjusted for best fit. Range 8 to 28."

			propertyEnumerator = propGrid.AppendProperty(rootCategory, 2, "Concatenate", Me, "Concatenate", "")
			propertyEnumerator.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
			propertyEnumerator.Property.Value.Look = New PropertyCheckboxLook
			propertyEnumerator.Property.Tag = PropertyTagEnumeration.Generate
			propertyEnumerator.Property.Comment = "Determines whether compound, hyphenated, " & _
						"and punctuated words or phrases are concatenated."

			' BottomPadding is inherited. ActivityLayout adds it to the grid table's height, so
			' the clues start that far below the grid.
			propertyEnumerator = propGrid.AppendProperty(rootCategory, 5, "Bottom Padding", Me, "BottomPadding", "")
			propertyEnumerator.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
			propertyEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
			propertyEnumerator.Property.Comment = "Sets the padding between the activity and " & _
						"the following worksheet element, usually clues or a word bank, in hundredths of an inch. " & _
						"Range 5 to 400."

			' Each option object appends its own entries after the Activity category, in this
			' order.
			BadWordOptions.GetProperties(propGrid)
			Clues.GetProperties(propGrid)
			WordBank.GetProperties(propGrid)
			Numbers.GetProperties(propGrid)
			Gridlines.GetProperties(propGrid)
			SpiralLines.GetProperties(propGrid)
		End Sub
#End Region

#Region " Public Properties Event Handler "
	''' <summary>
	''' The handler does not tell edit buttons apart: any edit-button event opens the bad-word
	''' options dialog. Only an OK result rebuilds the puzzle, with a fresh placement, through
	''' Regenerate.
	''' </summary>
	Private Sub OnEdit(sender As Object, e As EditEventArgs)
		If e.PropertyId = PropertyIdEnumeration.EditButton Then
			'which edit button was it?
			Using frmBadWordOptions As New FormBadWordOptions
				Dim result As DialogResult = frmBadWordOptions.ShowDialog
				If result = DialogResult.OK Then Regenerate()
			End Using
		End If
	End Sub
#End Region

#Region " Public Overrides Sub Initiate "
	Public Overrides Sub Initiate()
		MyBase.Initiate()
		' The title uses the shared count at the time of the call, for example "Spiral 2".
		ActivityTitle = ActivityName & " " & m_ActivityCount
	End Sub
	Public Overrides Sub Initiate([options] As WizardOptions)
		MyBase.Initiate([options])
		'set title BEFORE GetProperties is called - this only happens when not opened
		'added from a legacy file
		ActivityTitle = ActivityName & " " & m_ActivityCount
	End Sub
#End Region

#Region " Public Overrides Sub SelectDataFile "
	Public Overrides Sub SelectDataFile([name] As String)
		' The data file choice is passed unchanged to the display object.
		Display.SelectDataFile([name])
	End Sub
#End Region

#Region " Public Overrides Sub Generate... "
	''' <summary>
	''' Produces a blank first page from the current grid settings without placing any words; words
	''' are placed only by Regenerate.
	''' </summary>
	Public Overrides Sub GenerateOriginal()
		Try
			Cursor.Current = Cursors.WaitCursor
			AddNewPage()
			'Load property grid values to easy access variables
			Display.LoadPropertyGrid(Me)
			'activate profile settings
			Zoom = AppSettings.Zoom

			DrawPage()
		Finally
			'turn cursor back on
			Cursor.Current = Cursors.Default
		End Try
	End Sub

	''' <summary>
	''' Rebuilds the page from a saved document. For current files, ReadDocumentProperties has
	''' already restored the grid table and word lists, so only styling and layout are redone.
	''' Legacy files carry no grid, so the table and lists are built first.
	''' </summary>
	Public Overrides Sub GenerateFromFile()
		Try
			Cursor.Current = Cursors.WaitCursor
			'Load property grid values to easy access variables
			Display.LoadPropertyGrid(Me)
			AddNewPage()
			'activate profile settings
			Zoom = AppSettings.Zoom


			' With no working words, all grid work is skipped and only an empty page is drawn.
			If WorkingWordlist.Count > 0 Then
				If OpenedFromLegacyFile Then
					'build CrossWordData, CornerNumbers, and WordBankList
					CreateActivityElements()
					LoadActivityData()
					LoadPlacedWordlist()
					' The legacy path fills the word bank from ActiveWordlist, while Regenerate
					' and Refresh(2) use PlacedWordlist.
					FillWordBankList(ActiveWordlist, WordBank.WordOrder)
				End If

				' Must come before ActivityLayout, which overrides the vertical alignment this
				' step sets on the letter label.
				ApplyActivityTableFormatting()

				ActivityLayout()
			End If

			DrawPage()

			' Runs after drawing, so any warning appears with the finished puzzle already shown.
			BadWordCheck()

		Finally
			'turn cursor back on
			Cursor.Current = Cursors.Default
		End Try
	End Sub

	''' <summary>
	''' Builds a new puzzle from scratch: it clears the pages, reloads the word selection, and then
	''' recreates the grid, the word copies, the styling, the word bank list and the layout, in that
	''' order.
	''' </summary>
	Public Overrides Sub Regenerate()
		Try
			Cursor.Current = Cursors.WaitCursor

			Pages.Clear()
			AddNewPage()

			UpdateWordlistSelectionChanges()

			LoadWorkingWordlist()

			If WorkingWordlist.Count > 0 Then
				' Sizes the grid from WorkingWordlist, so it must run after LoadWorkingWordlist.
				' GenerateActivityData then refills ActiveWordlist, which ActivityLayout places.
				CreateActivityElements()
				GenerateActivityData()

				LoadPlacedWordlist()

				ApplyActivityTableFormatting()

				FillWordBankList(PlacedWordlist, WordBank.WordOrder)

				ActivityLayout()
			End If

			DrawPage()

			My.Forms.FormWorkspace.MenuUpdate()

			BadWordCheck()

			ActivityIsDirty = True

		Finally
			'turn cursor back on
			Cursor.Current = Cursors.Default
		End Try
	End Sub

    ''' <summary>
    ''' Neither level rebuilds the grid or the word copies; ActivityLayout still rewrites the
    ''' letters from ActiveWordlist into the existing cells. Level 2 refills the word bank list
    ''' first, and any other value behaves like level 1.
    ''' </summary>
    Public Overrides Sub Refresh(level As Integer)
        'level=1: layout only, spiral data remains the same
        'level=2: complete relayout, spiral data remains the same
        Try
            Cursor.Current = Cursors.WaitCursor

            SetupDocument()

            If WorkingWordlist.Count > 0 Then
                ApplyActivityTableFormatting()

                If level = 2 Then
                    FillWordBankList(PlacedWordlist, WordBank.WordOrder)
                End If

                ActivityLayout()
            End If

            DrawPage()
            My.Forms.FormWorkspace.MenuUpdate()
            'stop the revert, save, and print options on the FileMenu
            ActivityIsDirty = True

        Finally
            'turn cursor back on
            Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

#Region " Public Overrides Functions AcquireMaximumWords and IsRandomized "
	Public Overrides Function AcquireMaximumWords() As Integer
		Return MaximumWords
	End Function

	''' <summary>
	''' Returns a constant True, whatever the settings.
	''' </summary>
	Public Overrides Function IsRandomized() As Boolean
		Return True
	End Function
#End Region

#Region " Public Overrides Sub ApplyFontChange "
	''' <summary>
	''' Takes the name and style from newFont but keeps each font's own size for the grid letters,
	''' clues and word bank, so a 12-point grid font stays at 12 points in the new face. The number
	''' font is not changed, and only the layout is redone.
	''' </summary>
	Public Overrides Sub ApplyFontChange(newFont As Font)
		MyBase.ApplyFontChange(newFont)

        'set activity font
        TextFont = New Font(newFont.Name, TextFont.Size, newFont.Style)


		'set the fonts for this activity
        Me.Clues.TextFont = New Font(newFont.Name, Me.Clues.TextFont.Size, newFont.Style)
        Me.WordBank.TextFont = New Font(newFont.Name, Me.WordBank.TextFont.Size, newFont.Style)

        'regenerate the activity
        Me.Refresh(1)
    End Sub
#End Region

#Region " Public Sub CreateActivityElements "
	''' <summary>
	''' Makes a near-square grid with at least one cell per letter. CInt rounds the square root of
	''' the letter total to the nearest whole number (ties to even), and the other dimension is the
	''' total divided by that number, rounded up. For example, 10 letters give Sqrt(10)=3.16, so 3;
	''' 10\3=3 with remainder 1, so 4, giving 12 cells.
	''' </summary>
	Public Sub CreateActivityElements()
		Dim count As Integer
		For Each w2 As WordItem In WorkingWordlist
			' Counts the full Word, including punctuation and spaces, while ActivityLayout places
			' ModifiedWord, so a concatenated list leaves some cells empty.
			count += w2.Word.Length
		Next

		Dim s As Double = Math.Sqrt(count)
		Dim ActivityColumns As Integer = CInt(s)

		Dim maxRow As Integer = (count \ ActivityColumns)
		Dim r As Integer = count Mod ActivityColumns
		Dim ActivityRows As Integer
		If r > 0 Then ActivityRows = maxRow + 1 Else ActivityRows = maxRow

		'Build the arrays of data per ActivityColumns and Rows
		ActivityDataTable.Columns.Clear()
		ActivityDataTable.Rows.Clear()
		ActivityDataTable.Cells.Clear()

		' The ActivityRows value sets how many Columns there are and ActivityColumns sets how many
		' Rows; the 10-letter example therefore has 3 rows and 4 columns.
		For c As Integer = 0 To ActivityRows - 1
			Dim col As New Column
			ActivityDataTable.Columns.Add(col)
		Next

		For c As Integer = 0 To ActivityColumns - 1
			Dim r1 As New Row
			ActivityDataTable.Rows.Add(r1)
		Next

		Dim cellCount As Integer
		' Cells are added row by row, so a cell's index is row times the column count plus the
		' column. ActivityLayout and BadWordCheck both index Cells this way.
		For Each row As Row In ActivityDataTable.Rows
			For Each col As Column In ActivityDataTable.Columns
				Dim c As New Cell(col.Index, row.Index)

				Dim l1 As New XLabel
				' Label 0 holds the corner word number and label 1 holds the letter; every other
				' method reaches them by these positions.
				c.Labels.Add(l1)
				Dim l2 As New XLabel
				c.Labels.Add(l2)

				ActivityDataTable.Cells.Add(c)
				cellCount+=1
			Next
			cellCount+=1
		Next
	End Sub
#End Region

#Region " Public Sub ApplyActivityTableFormatting "
	''' <summary>
	''' Styles every cell before layout. Label 0 is the small number, in the number font and colour.
	''' Label 1 is the answer letter: it uses TextFont, is centred, shows in KeyColor on the key,
	''' and has its own spiral-line border settings. The cell itself takes the gridline colour and
	''' width.
	''' </summary>
	Public Sub ApplyActivityTableFormatting()
		'apply the Table formatting
        For Each aCell As Cell In ActivityDataTable.Cells
            aCell.Labels(0).DrawInRectangle = False
            aCell.Labels(0).Font = Numbers.TextFont
            aCell.Labels(0).FontColor = Numbers.TextColor


            aCell.Labels(1).Answer = True
            aCell.Labels(1).DrawInRectangle = True
            aCell.Labels(1).Alignment = StringAlignment.Center
            aCell.Labels(1).LineAlignment = StringAlignment.Center
            aCell.Labels(1).AnswerFontColor = KeyColor

            aCell.Labels(1).Font = TextFont
            aCell.Labels(1).Borders.Width = SpiralLines.LineWidth
            aCell.Labels(1).Borders.Color = SpiralLines.LineColor

            aCell.Borders.Color = Gridlines.LineColor
            aCell.Borders.Width = Gridlines.LineWidth

        Next
    End Sub
#End Region

#Region " Public Sub ActivityLayout "
	''' <summary>
	''' Sizes the grid and centres it at the top of the first page's work area, then walks the
	''' letters along a square spiral that starts near the centre. The walk numbers each word's
	''' first square and sets the borders that trace the path. The method then adds the clues and
	''' the word bank below the grid.
	''' </summary>
	Public Sub ActivityLayout()
		Dim cNumber As Integer
		Dim cw As Integer
		Dim ch As Single
		Dim wCount As Integer

		Dim maxRow As Integer
		Dim maxColumn As Integer

		Dim rowNumber As Integer = 0
		Dim columnNumber As Integer = 0

		Dim cluePos As Integer
		Dim xCell As Cell
		Dim wordString As String
		Dim charString As XLabel

		Dim rowCount As Integer
		Dim colCount As Integer
		Dim bColCount As Integer = 0
		Dim bRowCount As Integer = 0
		Dim LevelCount As Integer = 1
		Dim count As Integer = 1

		Dim newLevel As Boolean
		Dim startCell As Boolean

		Dim wkList As WordItem


		'NOTE: Implemented presently for direction 'In'
		'If table rows or actualrows < characters in word then I should reduce square size
		'otherwise it will keep overflowing and just won't work...

		Dim p0 As Table = Pages(0).WorkArea
		maxRow = ActivityDataTable.Rows.Count
		maxColumn = ActivityDataTable.Columns.Count
		Dim startPos As Integer
		Dim pos As Integer

		' Each square is twice SquareSize, shrunk to fit: SquareSize 14 gives 28, so 4 columns
		' need 112, and in a work area 100 wide the square becomes CInt(100/4)=25. The height
		' check runs second and can shrink it further.
		cw = SquareSize * 2
		If (maxColumn * cw) > p0.Width Then cw = CInt(p0.Width / maxColumn)
		If (maxRow * cw) > p0.Height Then cw = CInt(p0.Height / maxRow)

		ch = cw

		ActivityDataTable.Width = (maxColumn * cw)
		ActivityDataTable.Height = (maxRow * ch)
		' Centres the grid horizontally on the work area and aligns its top with the work area's
		' top.
		ActivityDataTable.Left = CInt(p0.Left + p0.Width / 2 - ActivityDataTable.Width / 2)
		ActivityDataTable.Top = p0.Top


		'left-right allign cells in the CornerTable.Cells collection
		Dim L As Single = ActivityDataTable.Left
		' Columns are laid left to right from a running edge, each cw wide and as tall as the
		' whole grid; rows are stacked the same way below.
		For Each xCol In ActivityDataTable.Columns
			xCol.Left = L
			xCol.Top = ActivityDataTable.Top
			xCol.Width = cw
			xCol.Height = ActivityDataTable.Height
			L = (xCol.Left + xCol.Width)
		Next

		'top-down align cells in the CornerTable.Cells collection
		Dim T As Single = ActivityDataTable.Top
		For Each xRow In ActivityDataTable.Rows
			xRow.Left = ActivityDataTable.Left
			xRow.Width = ActivityDataTable.Width
			xRow.Height = ch
			xRow.Top = T
			T = CSng((xRow.Top + xRow.Height))
		Next

		'Build the cells in the grid
		For Each xCell In ActivityDataTable.Cells
			xCell.Left = ActivityDataTable.Columns(xCell.ColNumber).Left
			xCell.Width = ActivityDataTable.Columns(xCell.ColNumber).Width
			xCell.Height = ActivityDataTable.Rows(xCell.RowNumber).Height
			xCell.Top = ActivityDataTable.Rows(xCell.RowNumber).Top

			xCell.Labels(1).Left = xCell.Left
			xCell.Labels(1).Width = xCell.Width
			xCell.Labels(1).Height = xCell.Height
			xCell.Labels(1).Top = xCell.Top
			' Overrides the centred alignment set by ApplyActivityTableFormatting, so the letter
			' sits at the bottom of its square beneath the number.
			xCell.Labels(1).LineAlignment = StringAlignment.Far

			xCell.Labels(0).Left = xCell.Left + 1
			xCell.Labels(0).Top = xCell.Top
			xCell.Labels(0).Height = xCell.Height
			xCell.Labels(0).Width = xCell.Width


		Next

		'creates a collection of character labels
		Dim charLabels As New TCollection(Of XLabel)

		' Flattens ActiveWordlist into one run of single-letter labels in list order. Only the
		' first letter of each word gets Tag1, which holds the word's index in the list.
		For pos = 0 To ActiveWordlist.Count - 1
			'loads letters into labels
			wkList = ActiveWordlist(pos)
			For charIndex As Integer = 0 To wkList.ModifiedWord.Length - 1
				charString = New XLabel
				charString.Text = wkList.ModifiedWord.Substring(charIndex, 1) 'put a character into the label
				If charIndex = 0 Then charString.Tag1 = pos.ToString(Globalization.CultureInfo.CurrentCulture) 'label[0] gets tag1 to number word
				charLabels.Add(charString)
			Next
		Next

		wordString = String.Empty

        Dim newPos As Integer

		' These counters hold the current leg lengths for left, down, right and up. The spiral
		' runs left 1, down 1, right 2, up 2, left 3, down 3, right 4, up 4, and each counter
		' rises by 2 when its leg ends. The text "start" marks the centre cell.
		cluePos = 2
        LevelCount = 2
        wCount = 1
        count = 1
        wordString = "start"

		' In walks the letters from last to first, so the last letter sits at the centre and word
		' 1 begins at the outer end. Out walks them first to last, which puts word 1's first
		' letter at the centre. The two branches are otherwise the same.
		If Me.Direction = DirectionEnumeration.DirectionIn Then
			For pos = charLabels.Count - 1 To 0 Step -1
				'loop assigning values until the array is filled
				newLevel = False
				Select Case wordString
					Case "start"
                        ' The start row is the middle row, or the upper of the two middle rows
                        ' when the row count is even, and the start column is the column count \
                        ' 2. With 3 rows and 4 columns this gives row 1, column 2, index 1*4+2=6.
                        rowCount = maxRow \ 2
                        If (maxRow Mod 2) = 0 Then
                            rowCount = rowCount - 1
                        End If

                        startPos = rowCount * maxColumn

                        columnNumber = maxColumn \ 2
                        newPos = startPos + columnNumber
						wordString = "left"
						startCell = True
					' Each move changes the cell index before the letter is written: left -1, down
					' +column count, right +1, up -column count. Tracing 10 letters in the 3-by-4
					' grid visits indexes 6, 5, 9, 10, 11, 7, 3, 2, 1, 0.
					Case "left"
                        newPos = newPos - 1
                        bColCount = bColCount + 1
						If bColCount = wCount Then
                            wordString = "down"
                            bColCount = 0

                            wCount = wCount + 2
							newLevel = True
						End If
					Case "down"
                        newPos = newPos + maxColumn
                        bRowCount = bRowCount + 1
						If bRowCount = count Then
                            wordString = "right"
                            bRowCount = 0

                            count = count + 2
							newLevel = True
						End If
					Case "right"
						newPos = newPos + 1
                        colCount = colCount + 1
						If colCount = cluePos Then
                            wordString = "up"
                            colCount = 0

                            cluePos = cluePos + 2
							newLevel = True
						End If
					Case "up"
                        newPos = newPos - maxColumn
                        rowNumber = rowNumber + 1
						If rowNumber = LevelCount Then
                            wordString = "left"
                            rowNumber = 0

                            LevelCount = LevelCount + 2
							newLevel = True
						End If
				End Select

				' wordString has already moved on, so the border choice below uses the heading of
				' the next step. newLevel is True only on the square where a leg ends and the path
				' turns.
				xCell = ActivityDataTable.Cells(newPos)

				xCell.Labels(1).Text = charLabels(pos).Text
				xCell.Labels(1).OriginalTextCase = charLabels(pos).Text

				' Only first letters carry Tag1. The number shown is the list index plus 1, so
				' words are numbered from 1 in ActiveWordlist order.
				If charLabels(pos).Tag1 <> String.Empty Then
					cNumber = CInt(charLabels(pos).Tag1)
					xCell.Labels(0).Text = (cNumber + 1).ToString(Globalization.CultureInfo.CurrentCulture)
				End If

				'turn on all borders
				xCell.Borders.Right = True
				xCell.Borders.Bottom = True
				xCell.Borders.Left = True
				xCell.Borders.Top = True

				' The centre square gets bottom and right spiral lines in addition to those set
				' below.
				If startCell Then 'turn on cell border
					xCell.Labels(1).Borders.Bottom = True
                    xCell.Labels(1).Borders.Right = True
                    startCell = False
				End If

				'turn right side line (separator) on and off depending on direction
				Select Case wordString
					' Each square gets a spiral line on the side facing away from the centre, and
					' a corner square gets one on both outer sides. For example, a bottom-right
					' corner, where the heading turns to up, gets right and bottom lines, so the
					' lines separate each turn of the spiral from the next.
					Case "right"
						xCell.Labels(1).Borders.Bottom = True
						If newLevel = True Then xCell.Labels(1).Borders.Left = True
					Case "left"
						xCell.Labels(1).Borders.Top = True
						If newLevel = True Then xCell.Labels(1).Borders.Right = True
					Case "up"
						xCell.Labels(1).Borders.Right = True
						If newLevel = True Then xCell.Labels(1).Borders.Bottom = True
					Case "down"
						xCell.Labels(1).Borders.Left = True
						If newLevel = True Then xCell.Labels(1).Borders.Top = True
				End Select
			Next
		Else
			For pos = 0 To charLabels.Count - 1
				'loop assigning values until the array is filled
				newLevel = False
				Select Case wordString
					Case "start"
						rowCount = maxRow \ 2
                        If (maxRow Mod 2) = 0 Then
                            rowCount = rowCount - 1
                        End If

                        startPos = rowCount * maxColumn

                        columnNumber = maxColumn \ 2
                        newPos = startPos + columnNumber
                        wordString = "left"
						startCell = True
					Case "left"
                        newPos = newPos - 1
                        bColCount = bColCount + 1
						If bColCount = wCount Then
                            wordString = "down"
                            bColCount = 0

                            wCount = wCount + 2
							newLevel = True
						End If
					Case "down"
                        newPos = newPos + maxColumn
                        bRowCount = bRowCount + 1
						If bRowCount = count Then
                            wordString = "right"
                            bRowCount = 0

                            count = count + 2
							newLevel = True
						End If
					Case "right"
						newPos = newPos + 1
                        colCount = colCount + 1
						If colCount = cluePos Then
                            wordString = "up"
                            colCount = 0

                            cluePos = cluePos + 2
							newLevel = True
						End If
					Case "up"
                        newPos = newPos - maxColumn
                        rowNumber = rowNumber + 1
						If rowNumber = LevelCount Then
                            wordString = "left"
                            rowNumber = 0

                            LevelCount = LevelCount + 2
							newLevel = True
						End If
				End Select

				xCell = ActivityDataTable.Cells(newPos)

				xCell.Labels(1).Text = charLabels(pos).Text
				xCell.Labels(1).OriginalTextCase = charLabels(pos).Text

				If charLabels(pos).Tag1 <> String.Empty Then
					cNumber = CInt(charLabels(pos).Tag1)
					xCell.Labels(0).Text = (cNumber + 1).ToString(Globalization.CultureInfo.CurrentCulture)
				End If

				'turn on all borders
				xCell.Borders.Right = True
				xCell.Borders.Bottom = True
				xCell.Borders.Left = True
				xCell.Borders.Top = True

				If startCell Then 'turn on cell border
					xCell.Labels(1).Borders.Bottom = True
                    xCell.Labels(1).Borders.Right = True
                    startCell = False
				End If

				'turn right side line (separator) on and off depending on direction
				Select Case wordString
					Case "right"
						xCell.Labels(1).Borders.Bottom = True
						If newLevel = True Then xCell.Labels(1).Borders.Left = True
					Case "left"
						xCell.Labels(1).Borders.Top = True
						If newLevel = True Then xCell.Labels(1).Borders.Right = True
					Case "up"
						xCell.Labels(1).Borders.Right = True
						If newLevel = True Then xCell.Labels(1).Borders.Bottom = True
					Case "down"
						xCell.Labels(1).Borders.Left = True
						If newLevel = True Then xCell.Labels(1).Borders.Top = True
				End Select
			Next
		End If

		'***IMPORTANT
		'need to apply ApplyTextCase
		For Each xCell In ActivityDataTable.Cells
			' The shown letter is rebuilt from OriginalTextCase each time, so a later TextCase
			' change and refresh never builds on an earlier case conversion.
			xCell.Labels(1).Text = StringUtilities.ApplyTextCase(xCell.Labels(1).OriginalTextCase, TextCase)
		Next


		' The padding becomes part of the grid's height, and ActualHeight is kept equal to it, so
		' both AddClues and AddWordBank start below the padding.
		ActivityDataTable.Height += BottomPadding 'turn off n pages later
		ActivityDataTable.ActualHeight = ActivityDataTable.Height

		' Clues are handled before the word bank because AddWordBank reads m_MyClues.Visible to
		' choose its starting point.
		If Clues.Visible Then
			m_MyClues.Visible = True
			AddClues()
		Else
			m_MyClues.Visible = False
		End If

		If WordBank.Visible Then
			m_MyWordBank.Visible = True
			AddWordBank()
		Else
			m_MyWordBank.Visible = False
		End If
	End Sub

#End Region

#Region " Public Sub AddClues "
	''' <summary>
	''' Starts the clues on the first page directly below the grid and its padding. Build receives
	''' AddNewPage as a delegate so the clues can continue onto new pages when they do not fit.
	''' </summary>
	Private Sub AddClues()
		Dim p As Integer = 0  'first page only
		Dim page As Table = Pages(p).WorkArea

		Dim leftPos As Single = page.Left
		Dim tableWidth As Single = page.Width

	  Dim topPos As Single = ActivityDataTable.Top + ActivityDataTable.Height
	  ' The space left is the work area height minus the grid height; the grid's offset from the
	  ' work area top is not subtracted.
	  Dim bottomSpace As Single = Pages(0).WorkArea.Height - ActivityDataTable.Height

		Dim method As New Activity.AddNewPageDelegate(AddressOf AddNewPage)
		m_MyClues.Build(ActiveWordlist, True, Clues.TextFont, Clues.TextColor, _
			tableWidth, leftPos, topPos, bottomSpace, p, method)

    ' The clue padding is added to the last clue table's used height, so the word bank, which
    ' reads that height, starts below it.
    Dim lasttable As Table = m_MyClues.Tables(m_MyClues.Tables.Count - 1)
    lasttable.ActualHeight += Clues.BottomPadding

  End Sub
#End Region

#Region " Public Sub AddWordBank "
    ''' <summary>
    ''' Places the word bank on the last page, after the clues if they are shown or otherwise
    ''' directly under the grid. Build also receives AddNewPage so it can add pages.
    ''' </summary>
    Private Sub AddWordBank()
        Dim p As Integer = Pages.Count - 1
        'need to check the last page
        Dim page As Table = Pages(p).WorkArea

        Dim leftPos As Single = page.Left
        Dim tableWidth As Single = page.Width
        Dim topPos As Single
        Dim bottomSpace As Single

        If m_MyClues.Visible Then
            ' Uses the clue table whose index equals the last page index. The space left is that
            ' table's height minus its used height, and the word bank starts where the used part
            ' ends.
            Dim lastTable As Table = m_MyClues.Tables(p)

            bottomSpace = m_MyClues.Tables(p).Height - m_MyClues.Tables(p).ActualHeight
            topPos = m_MyClues.Tables(p).Top + m_MyClues.Tables(p).ActualHeight
        Else
            ' Without clues, the word bank starts below the grid's ActualHeight (padding
            ' included), measured on the last page's work area.
            bottomSpace = page.Height - ActivityDataTable.ActualHeight
            topPos = page.Top + ActivityDataTable.ActualHeight
        End If

        Dim method As New Activity.AddNewPageDelegate(AddressOf AddNewPage)
        m_MyWordBank.Build(leftPos, tableWidth, topPos, bottomSpace, p, WordBankList, _
                        WordBank.Border.Color, WordBank.Border.LineWidth, WordBank.Border.Visible, _
                        WordBank.TextFont, WordBank.Columns, WordBank.TextColor, _
                        WordBank.Numbered, WordBank.TextCase, method)

    End Sub

#End Region

#Region " Public Sub GenerateActivityData "
    'adds Word Item w wordnumber added to the list
    Public Sub GenerateActivityData()
        ' Rebuilds ActiveWordlist as new WordItem copies of WorkingWordlist that keep the word,
        ' clue and number. It then sets each copy's ModifiedWord, which is the text ActivityLayout
        ' places.
        ActiveWordlist.Clear()
        Dim pos As Integer

        For pos = 0 To WorkingWordlist.Count - 1
            Dim wi As New WordItem
            wi.Word = WorkingWordlist(pos).Word
            wi.Clue = WorkingWordlist(pos).Clue
            wi.WordNumber = WorkingWordlist(pos).WordNumber
            ActiveWordlist.Add(wi)
        Next

        'concatenate
        Dim del() As Char = {"-"c, "'"c, "."c, ","c, "’"c, " "c}
        Dim tempString As String
        For pos = 0 To ActiveWordlist.Count - 1
            tempString = ActiveWordlist(pos).Word
            If Concatenate Then
                'remove punctuation and replace on the fly
                While tempString.IndexOfAny(del) >= 0
                    tempString = tempString.Remove(tempString.IndexOfAny(del), 1)
                End While
            End If

            ActiveWordlist(pos).ModifiedWord = tempString
        Next
    End Sub
#End Region

#Region " Public Overrides Sub LoadLegacyActivitySettings "
	''' <summary>
	''' Reads a legacy document in stages. It loads the common settings, then this activity's
	''' name/type/value triples, applied by name. Unless only settings are wanted, it then reads the
	''' original word list, its file path and the active word list.
	''' </summary>
	Public Overrides Sub LoadLegacyActivitySettings(navigator As XPathNavigator, loadSettingsOnly As Boolean)
		LoadLegacyCommonActivitySettings(navigator)

		Dim datacollection As New DataCollection
		Dim item As DataItem = Nothing

		Dim wordItem As WordItem

		'read in the activity settings and load them to the activity
		Dim nodeIter As XPathNodeIterator = navigator.SelectDescendants( _
				"ActivitySettings", "Schoolhouse Technologies", True)

		' Only the first matching settings element is used.
		nodeIter.MoveNext()
		Dim nodeIter1 As XPathNodeIterator = nodeIter.Current.SelectChildren(XPathNodeType.Element)

		' Settings can be nested up to four element levels deep, and the same triple logic runs at
		' each level. A Name starts a new item, Type fills it, and Value completes it and adds it
		' to the collection, so each group needs its Name before its Type and Value.
		While nodeIter1.MoveNext()
			Dim nodeIter2 As XPathNodeIterator = nodeIter1.Current.SelectChildren(XPathNodeType.Element)
			While nodeIter2.MoveNext()
				Select Case nodeIter2.Current.Name
					Case "Name"
						item = New DataItem
						item.ItemA = nodeIter2.Current.Value
					Case "Type"
						item.ItemB = nodeIter2.Current.Value
					Case "Value"
						item.ItemC = nodeIter2.Current.Value
						datacollection.Add(item)
				End Select

				Dim nodeIter3 As XPathNodeIterator = nodeIter2.Current.SelectChildren(XPathNodeType.Element)
				While nodeIter3.MoveNext()
					Select Case nodeIter3.Current.Name
						Case "Name"
							item = New DataItem
							item.ItemA = nodeIter3.Current.Value
						Case "Type"
							item.ItemB = nodeIter3.Current.Value
						Case "Value"
							item.ItemC = nodeIter3.Current.Value
							datacollection.Add(item)
					End Select

					Dim nodeIter4 As XPathNodeIterator = nodeIter3.Current.SelectChildren(XPathNodeType.Element)
					While nodeIter4.MoveNext()
						Select Case nodeIter4.Current.Name
							Case "Name"
								item = New DataItem
								item.ItemA = nodeIter4.Current.Value
							Case "Type"
								item.ItemB = nodeIter4.Current.Value
							Case "Value"
								item.ItemC = nodeIter4.Current.Value
								datacollection.Add(item)
						End Select
					End While
				End While
			End While
		End While
		'now cycle through the collection of settings
		For Each item In datacollection
			Select Case item.ItemA
				Case "ActivityFont"
					TextFont = FontUtilities.GetFontFromString(item.ItemC)
				Case "ActivityTextCase"
					TextCase = Enumerations.TextCaseExtendedStringToEnumeration(item.ItemC)
				Case "AnswerColor"
					KeyColor = Utilities.GetColorFromString(item.ItemC)
				Case "ActivityMaximumWords"
					'do not check this value versus available words
					'that will be done in the individual activities
					MaximumWords = CInt(item.ItemC)
				Case "SpiralDirection"
					Direction = Enumerations.DirectionStringToEnumeration(item.ItemC)
				Case "SquareSize"
					'set the SquareSize using this routine
					SquareSize = CInt(item.ItemC)

				Case "BadWordCheck"
					BadWordOptions.Active = Utilities.GetBooleanFromYesNo(item.ItemC)
				Case "CluesVisible"
					Clues.Visible = Utilities.GetBooleanFromYesNo(item.ItemC)
				Case "CluesColor"
					Clues.TextColor = Utilities.GetColorFromString(item.ItemC)
				Case "CluesFont"
					Clues.TextFont = FontUtilities.GetFontFromString(item.ItemC)
				Case "WordBankFont"
					WordBank.TextFont = FontUtilities.GetFontFromString(item.ItemC)
				Case "WordBankColor"
					WordBank.TextColor = Utilities.GetColorFromString(item.ItemC)
				Case "WordBankVisible"
					WordBank.Visible = Utilities.GetBooleanFromYesNo(item.ItemC)
				Case "WordBankNumbered"
					WordBank.Numbered = Utilities.GetBooleanFromYesNo(item.ItemC)
				Case "WordBankTextCase"
					WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(item.ItemC)
				Case "WordBankWordOrder"
					WordBank.WordOrder = Enumerations.WordOrderStringToEnumeration(item.ItemC)
				Case "WordBankColumns"
					WordBank.Columns = CInt(item.ItemC)
				Case "WordBankBorderVisible"
					WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(item.ItemC)
				Case "WordBankBorderColor"
					WordBank.Border.Color = Utilities.GetColorFromString(item.ItemC)
				Case "WordBankBorderWidth"
					WordBank.Border.LineWidth = CInt(item.ItemC)

				Case "NumbersColor"
					Numbers.TextColor = Utilities.GetColorFromString(item.ItemC)
				Case "NumbersFont"
					Numbers.TextFont = FontUtilities.GetFontFromString(item.ItemC)

				Case "GridlineColor"
					Gridlines.LineColor = Utilities.GetColorFromString(item.ItemC)
				Case "GridlineWidth"
					Gridlines.LineWidth = CInt(item.ItemC)
				Case "SpiralLineColor"
					SpiralLines.LineColor = Utilities.GetColorFromString(item.ItemC)
				Case "SpiralLineWidth"
					SpiralLines.LineWidth = CInt(item.ItemC)
			End Select
		Next

		' A settings-only load stops here and leaves the word lists untouched.
		If loadSettingsOnly Then Return

		'----------------
		'Original Wordlist
		nodeIter = navigator.SelectDescendants( _
				"WordList", "Schoolhouse Technologies", True)

		nodeIter.MoveNext()
		nodeIter1 = nodeIter.Current.SelectChildren(XPathNodeType.Element)

		While nodeIter1.MoveNext()
			' Each child element becomes one WordItem. Boolean.Parse accepts only "True" or
			' "False" text, in any case, and throws on anything else.
			wordItem = New WordItem
			Dim nodeIter2 As XPathNodeIterator = nodeIter1.Current.SelectChildren(XPathNodeType.Element)
			While nodeIter2.MoveNext()
				Select Case nodeIter2.Current.Name
					Case "Word"
						wordItem.Word = nodeIter2.Current.Value
					Case "Clue"
						wordItem.Clue = nodeIter2.Current.Value
					Case "Selected"
						wordItem.Selected = [Boolean].Parse(nodeIter2.Current.Value)
					Case "Active"
						wordItem.Active = [Boolean].Parse(nodeIter2.Current.Value)
					Case "Placed"
						wordItem.Placed = [Boolean].Parse(nodeIter2.Current.Value)
					Case "WordNumber"
						wordItem.WordNumber = CInt(nodeIter2.Current.Value)
				End Select
			End While
			' Legacy words go to LegacyWordlist, and the legacy path of GenerateFromFile then
			' builds the grid from the data loaded here.
			LegacyWordlist.Add(wordItem)
		End While
		'Original FilePath
		nodeIter = navigator.SelectDescendants( _
				"WordListFilePath", "Schoolhouse Technologies", True)

		nodeIter.MoveNext()
		nodeIter1 = nodeIter.Current.SelectChildren(XPathNodeType.Element)

		While nodeIter1.MoveNext()
			Select Case nodeIter1.Current.Name
				Case "FilePath"
					WordlistFilePath = nodeIter1.Current.Value
			End Select
		End While
		'-------------------------
		'ActiveWordList
		nodeIter = navigator.SelectDescendants( _
				"ActiveWordList", "Schoolhouse Technologies", True)

		nodeIter.MoveNext()
		nodeIter1 = nodeIter.Current.SelectChildren(XPathNodeType.Element)

		While nodeIter1.MoveNext()
			wordItem = New WordItem
			Dim nodeIter2 As XPathNodeIterator = nodeIter1.Current.SelectChildren(XPathNodeType.Element)
			While nodeIter2.MoveNext()
				Select Case nodeIter2.Current.Name
					Case "Word"
						wordItem.Word = nodeIter2.Current.Value
					Case "ModifiedWord"
						wordItem.ModifiedWord = nodeIter2.Current.Value
					Case "Clue"
						wordItem.Clue = nodeIter2.Current.Value
					Case "WordNumber"
						wordItem.WordNumber = CInt(nodeIter2.Current.Value)
				End Select
			End While
			' ModifiedWord is taken from the file rather than recomputed, so the grid shows the
			' words as they were stored.
			ActiveWordlist.Add(wordItem)
		End While

    End Sub
#End Region

#Region " Public Overrides Function ReadDocumentProperties "
    ''' <summary>
    ''' Reads the same sections in the same order that WriteProperties writes them. It loads this
    ''' object's own properties under "MyActivity" and each option object, then, unless only
    ''' settings are wanted, the filters, the four word lists and the grid table. It returns True in
    ''' every case.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(navigator As XPathNavigator, loadSettingsOnly As Boolean) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Numbers.ReadProperties(navigator)
        Clues.ReadProperties(navigator)
        WordBank.ReadProperties(navigator)
        Gridlines.ReadProperties(navigator)
        SpiralLines.ReadProperties(navigator)

        If loadSettingsOnly Then Return True

        Display.FilterLevels.ReadProperties(navigator)
        Display.FilterClassifications.ReadProperties(navigator)

        ActivityWordlist.ReadProperties(navigator, "Wordlist")
        WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        ActiveWordlist.ReadProperties(navigator, "ActiveWordlist")
        WordBankList.ReadProperties(navigator, "WordBankList")
        ActivityDataTable.ReadProperties(navigator, "ActivityData")

        Return True
    End Function
#End Region

#Region " Public Overrides Function WriteProperties "
	''' <summary>
	''' A Nothing writer is returned at once. Otherwise each section appends in turn, and the writer
	''' returned by each call is passed to the next.
	''' </summary>
	Public Overrides Function WriteProperties(writer As System.Xml.XmlTextWriter, saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter
		If writer Is Nothing Then Return writer

		writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
		writer = Numbers.WriteProperties(writer)
		writer = Clues.WriteProperties(writer)
		writer = WordBank.WriteProperties(writer)
		writer = Gridlines.WriteProperties(writer)
		writer = SpiralLines.WriteProperties(writer)

		If saveSettingsOnly Then Return writer

		writer = Display.FilterLevels.WriteProperties(writer)
		writer = Display.FilterClassifications.WriteProperties(writer)

		writer = ActivityWordlist.WriteProperties(writer, "Wordlist")
		writer = WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
		writer = ActiveWordlist.WriteProperties(writer, "ActiveWordlist")
		writer = WordBankList.WriteProperties(writer, "WordBankList")
		writer = ActivityDataTable.WriteProperties(writer, "ActivityData")

		Return writer
	End Function
#End Region

#Region " Public Overrides Sub BadWordCheck "
	''' <summary>
	''' Does nothing unless bad-word checking is on. Each non-blank entry in the application's list
	''' is passed through SimpleCrypt, and the result is used as a case-insensitive pattern against
	''' every row and every column, read forwards and backwards. ShowBadWordsMessage receives the
	''' total number of matches.
	''' </summary>
	Public Overrides Sub BadWordCheck()
		If Not BadWordOptions.Active Then Return

		Dim patMust As String = String.Empty
		Dim badWordCounter As Integer

		Dim pos As Integer
		Dim TextRow As String
		Dim xCell As Cell

		For Each badWord As BadWord In AppSettings.BadWordlist
			pos = 0
			If badWord.Text.Trim <> String.Empty Then
				patMust = SimpleCrypt(badWord.Text)

				' Rows are read in order while pos runs through the row-major Cells index; in a
				' 3-by-4 grid, row 1 covers indexes 4 to 7.
				For r As Integer = 0 To ActivityDataTable.Rows.Count - 1
					TextRow = String.Empty
					For c As Integer = 0 To ActivityDataTable.Columns.Count - 1
						xCell = ActivityDataTable.Cells(pos)
						TextRow &= xCell.Labels(1).Text

						pos += 1
					Next

					If TextRow.Trim <> String.Empty Then
						If System.Text.RegularExpressions.Regex.IsMatch(TextRow, patMust, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then badWordCounter += 1
						' A line that matches in both directions is counted twice.
						TextRow = ReverseString(TextRow)
						If System.Text.RegularExpressions.Regex.IsMatch(TextRow, patMust, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then badWordCounter += 1
					End If
				Next
			End If
		Next

		Dim maxColumn As Integer = ActivityDataTable.Columns.Count
		Dim TextColumn As String
		pos = 0

		For Each badWord As BadWord In AppSettings.BadWordlist
			If badWord.Text.Trim <> String.Empty Then
				patMust = SimpleCrypt(badWord.Text)

				For c As Integer = 0 To ActivityDataTable.Columns.Count - 1
					TextColumn = String.Empty
					' Column c steps down by the column count; in a 3-by-4 grid, column 2 reads
					' indexes 2, 6 and 10.
					pos = c
					For r As Integer = 0 To ActivityDataTable.Rows.Count - 1
						xCell = ActivityDataTable.Cells(pos)
						TextColumn &= xCell.Labels(1).Text
						pos = c + ((r + 1) * maxColumn)
					Next

					If TextColumn.Trim <> String.Empty Then
						If System.Text.RegularExpressions.Regex.IsMatch(TextColumn, patMust, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then badWordCounter += 1
						TextColumn = ReverseString(TextColumn)
						If System.Text.RegularExpressions.Regex.IsMatch(TextColumn, patMust, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then badWordCounter += 1
					End If
				Next
			End If
		Next

		ShowBadWordsMessage(badWordCounter)
	End Sub
#End Region

#Region " Public Overrides Sub Draw "
	''' <summary>
	''' The clue and word bank builders receive every page number. The grid belongs to the first
	''' page only, so later pages return after those two calls.
	''' </summary>
	Public Overrides Sub Draw(pageNumber As Integer, graphics As Graphics, leftOffset As Integer, topOffset As Integer, zoom As Single, drawKey As Boolean, stringFormat As StringFormat)
		m_MyClues.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
		m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

		If pageNumber > 0 Then Return
		ActivityDataTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
	End Sub
#End Region

#Region " Public Overrides Sub DrawPdf "
	''' <summary>
	''' PDF output follows the same page rule as Draw.
	''' </summary>
	Public Overrides Sub DrawPdf(pageNumber As Integer, graphics As PDFGraphics, drawKey As Boolean)
		m_MyClues.DrawPdf(pageNumber, graphics)
		m_MyWordBank.DrawPdf(pageNumber, graphics)

		If pageNumber > 0 Then Return
		ActivityDataTable.DrawPdf(graphics, drawKey)
	End Sub
#End Region

#Region " Protected Overrides Sub Dispose "
	''' <summary>
	''' When disposing, releases the letter font, the two builders and the option objects, then the
	''' base class; _clues and the other option fields are the auto-property backing fields, since
	''' names are not case-sensitive. The base class is called only when disposing is True, and
	''' disposedValue is set either way, so a second call does nothing.
	''' </summary>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
				If Not _textFont Is Nothing Then
					_textFont.Dispose()
				End If
				If Not m_MyWordBank Is Nothing Then
					m_MyWordBank.Dispose()
				End If
				If Not m_MyClues Is Nothing Then
					m_MyClues.Dispose()
				End If
				If Not _clues Is Nothing Then
					_clues.Dispose()
				End If
				If Not _wordBank Is Nothing Then
					_wordBank.Dispose()
				End If
				If Not _numbers Is Nothing Then
					_numbers.Dispose()
				End If
				If Not _gridlines Is Nothing Then
					_gridlines.Dispose()
				End If
				If Not _badWordOptions Is Nothing Then
					_badWordOptions.Dispose()
				End If
				If Not _spiralLines Is Nothing Then
					_spiralLines.Dispose()
				End If

				' Call base class
				MyBase.Dispose(disposing)
			End If

		End If
		Me.disposedValue = True

	End Sub
#End Region

#Region " Overrides RunTests "
		''' <summary>
		''' Runs the shared property tests against this activity.
		''' </summary>
		Public Overrides Sub RunTests()
				TestProperties(Me)
		End Sub
#End Region

End Class
