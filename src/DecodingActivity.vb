Imports System.ComponentModel
Imports VisualHint.SmartPropertyGrid

''' <summary>
''' A decoding worksheet. Every letter of the alphabet gets a code (a letter or a number, by
''' DecoderType); each chosen word is written in code with a blank line for the answer, and the
''' decoder at the top of the page lists the codes under their letters, with a few solution
''' letters given as hints. The answer key shows the words and the full decoder.
''' </summary>
Public Class DecodingActivity
    Inherits WordlistActivity

    ''' <summary>
    ''' One table per page holding that page's word cells, rebuilt by ActivityLayout.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection
    ''' <summary>
    ''' One cell per decoder entry: label 0 the solution letter (Answer when it is no hint),
    ''' label 1 the code. Saved with the file; m_DecoderTable is its positioned copy.
    ''' </summary>
    Private m_DecoderData As New Table
    ''' <summary>
    ''' The positioned copy of m_DecoderData that is drawn on page 0. FormatDecoder rebuilds it on
    ''' every layout, and its Height tells ActivityLayout how far down the first page the words must
    ''' start.
    ''' </summary>
    Private m_DecoderTable As New Table
    ''' <summary>
    ''' The working decoder, one DecoderItem per letter, pairing a code (DKey) with the letter it
    ''' stands for (DScript). GenerateActivityData looks characters up in it, so it must be filled
    ''' by CreateDecoder or LoadDecoder first.
    ''' </summary>
    Private m_MyDecoder As New DecodingCollection
    ''' <summary>
    ''' Shared by all instances and raised once per construction, so the third decoding activity
    ''' created gets the title "Decoding 3" from Initiate.
    ''' </summary>
    Private Shared m_ActivityCount As Integer
    Private disposedValue As Boolean

    ''' <summary>
    ''' The validator keeps the value between 5 and 100. Word selection reads it through
    ''' AcquireMaximumWords.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100), Browsable(True)> _
    Public Property MaximumWords() As Integer = 25

    ''' <summary>
    ''' Word selection reads this through IsRandomized.
    ''' </summary>
    <PropertyValueDisplayedAs(New String() {"", ""}), Browsable(True)> _
    Public Property Randomized() As Boolean = True

    Private _textFont As Font
    <PropertyLookAttribute("Name", GetType(PropertyFontNameLook)), _
     PropertyFeelAttribute("Name", "editlist"), _
     PropertyValueDisplayedAs("Underline", New String() {"Yes", "No"}), _
     PropertyFeelAttribute("Underline", "list"), _
     PropertyValueDisplayedAs("Bold", New String() {"Yes", "No"}), _
     PropertyFeelAttribute("Bold", "list"), _
     PropertyValueDisplayedAs("Italic", New String() {"Yes", "No"}), _
     PropertyFeelAttribute("Italic", "list"), _
     PropertyFeelAttribute("Size", "editupdown"), Browsable(True)> _
    Public Property TextFont() As Font
        Get
            Return _textFont
        End Get
        Set(ByVal value As Font)
            ' Nothing and sizes of 145 points or more are ignored, as in the other activities.
            If Not value Is Nothing AndAlso value.Size < 145 Then _textFont = value
        End Set
    End Property

    <Browsable(True), ForceEditor(), _
        Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextColor() As Color = Color.Black

    <ForceEditor(), Browsable(True), _
        Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property KeyColor() As Color = Color.Red

    ''' <summary>
    ''' GetColumnsFromEnumeration turns this into the 1 or 2 columns that ActivityLayout uses.
    ''' </summary>
    <PropertyValueDisplayedAs(New String() {"1 Column", "2 Columns"}), Browsable(True)> _
    Public Property Columns() As ColumnsEnumeration = ColumnsEnumeration.Columns1

    ''' <summary>
    ''' Pixels added below each word line. ActivityLayout adds it to the text height to get the
    ''' height of each word cell.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 100), Browsable(True)> _
    Public Property VerticalSpacing() As Integer = 15

    ''' <summary>
    ''' The decoder group is saved and read by its own WriteProperties and ReadProperties calls.
    ''' </summary>
    Public Property Decoder() As DecoderPropertiesA = New DecoderPropertiesA
    Public Property AnswerLines() As AnswerLinePropertiesA = New AnswerLinePropertiesA

    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)

        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")
        Dim category As PropertyEnumerator
        Dim item As PropertyEnumerator
        ' The base settings are added first, so the Activity category and the decoder and answer
        ' line groups follow them in the grid.
        propGrid = Me.GetInitialProperties(propGrid)

        category = propGrid.AppendRootCategory(1, "Activity")
        ' Maximum Words and Randomized are tagged Generate. The other Activity settings are tagged
        ' Refresh1, and those only change layout and drawing.
        item = propGrid.AppendProperty(category, 4, "Maximum Words", Me, "MaximumWords", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        item.Property.Tag = PropertyTagEnumeration.Generate
        item.Property.Comment = "Sets the maximum number of words to use in the activity. Range 5 to 100."

        item = propGrid.AppendProperty(category, 2, "Randomized", Me, "Randomized", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        item.Property.Value.Look = New PropertyCheckboxLook
        item.Property.Tag = PropertyTagEnumeration.Generate
        item.Property.Comment = "Determines whether the words in the activity are randomized or in the original word list order."

        item = propGrid.AppendProperty(category, 1, "Font", Me, "TextFont", "", _
                                       New PropertyHideAttribute("GdiCharSet"), _
                                       New PropertyHideAttribute("GdiVerticalFont"), _
                                       New PropertyHideAttribute("Strikeout"), _
                                       New PropertyHideAttribute("Unit"))
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "The font used to display the coded words and answers. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        item = propGrid.AppendProperty(category, 1, "Color", Me, "TextColor", "")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Specifies the color used to display the coded words. Press the ellipsis button to display the color selection dialog."

        item = propGrid.AppendProperty(category, 1, "Key Color", Me, "KeyColor", "")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        item = propGrid.AppendProperty(category, 3, "Columns", Me, "Columns", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        item.Property.Value.Look = New PropertyRadioButtonLook
        ' The row is made as tall as the number of displayed choices, so both column options show
        ' as stacked radio buttons.
        item.Property.HeightMultiplier = item.Property.Value.GetDisplayedValues.Length
        item.Property.Comment = "Specifies the number of columns."
        item.Property.Tag = PropertyTagEnumeration.Refresh1

        item = propGrid.AppendProperty(category, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Specifies the spacing between the questions. Valid values: 1 to 100"

        ' The decoder and answer line groups add their own categories after the Activity category.
        Me.Decoder.GetProperties(propGrid)
        Me.AnswerLines.GetProperties(propGrid)

    End Sub

    Public Sub New()
        MyBase.New()
        ' The font is assigned through the property, so the under-145-point check in the setter
        ' also applies to the default.
        TextFont = FontUtilities.GetDefaultWorksheetFont(12)
        ' The count goes up before Initiate runs, so the title uses this instance's number.
        m_ActivityCount += 1
        MyBase.ActivityName = "Decoding"
        MyBase.TitleText = "Decoding"
        MyBase.InstructionsText = "Each word below has been written in code. Use the decoder at the top of the page to find the letter for each code and write the word on the line provided."
    End Sub

    Public Overrides Sub Initiate()
        MyBase.Initiate()
        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount
    End Sub

    Public Overloads Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

    Public Overrides Sub GenerateOriginal()
        Try
            ' The wait cursor is always restored in Finally, even if layout or drawing throws.
            Cursor.Current = Cursors.WaitCursor
            Me.AddNewPage()
            Display.LoadPropertyGrid(Me)
            Me.Zoom = MySettings.AppSettings.Zoom
            Me.DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Zoom and the property grid are set before the page is added and the activity laid
            ' out.
            Me.Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            Me.AddNewPage()
            If WorkingWordlist.Count > 0 Then
                ' Legacy files carry no decoder or coded words, so both are made anew. Other
                ' files read them back in ReadDocumentProperties; the decoder key and script,
                ' which DecoderPropertiesA does not save, are restored from the decoder data.
                If OpenedFromLegacyFile OrElse m_DecoderData.Cells.Count = 0 Then
                    Me.CreateDecoder()
                    Me.GenerateActivityData()
                    ' This draws the solution hints for the new decoder and fills m_DecoderData,
                    ' so the next save writes a decoder for this file.
                    Me.GetDecoderData()
                Else
                    ' The codes and words saved with the file are reused unchanged, so reopening
                    ' it shows the same puzzle.
                    Me.LoadDecoder()
                End If
                ' Layout needs both the activity data and the decoder data to be in place.
                Me.ActivityLayout()
            End If
            Me.DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor
            ' All pages are dropped so that ActivityLayout adds exactly as many pages as the new
            ' word list needs.
            Me.Pages.Clear()
            Me.AddNewPage()
            Me.UpdateWordlistSelectionChanges()
            ' The working list is rebuilt from the current selection. With no words, only an empty
            ' page is drawn.
            Me.LoadWorkingWordlist()
            If WorkingWordlist.Count > 0 Then
                ' The decoder must exist before the words are coded with it.
                Me.CreateDecoder()
                Me.GenerateActivityData()
                ' New decoder data is needed here because the old hint flags belong to the old
                ' key.
                Me.GetDecoderData()
                Me.ActivityLayout()
            End If
            Me.DrawPage()
            My.Forms.FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the existing words and decoder again. Level 2 (Solution Hints) also draws new
    ''' hint letters.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            Cursor.Current = Cursors.WaitCursor
            ' The page setup is rebuilt first. The words and codes themselves are kept.
            Me.SetupDocument()
            If WorkingWordlist.Count > 0 Then
                ' Only level 2 draws new hint letters. Any other level keeps the current hints and
                ' only repositions.
                If level = 2 Then Me.GetDecoderData()
                Me.ActivityLayout()
            End If
            Me.DrawPage()
            My.Forms.FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Function AcquireMaximumWords() As Integer
        Return Me.MaximumWords
    End Function

    Public Overrides Function IsRandomized() As Boolean
        Return Me.Randomized
    End Function

    Public Overrides Sub ApplyFontChange(ByVal newFont As System.Drawing.Font)
        MyBase.ApplyFontChange(newFont)
        ' Only the family name and style are taken from newFont. The activity text and the decoder
        ' keep their own point sizes.
        Me.TextFont = New System.Drawing.Font(newFont.Name, Me.TextFont.Size, newFont.Style)
        Me.Decoder.DecoderFont = New System.Drawing.Font(newFont.Name, Me.Decoder.DecoderFont.Size, newFont.Style)
        ' Level 1 re-lays out with the new fonts but leaves the hints alone.
        Me.Refresh(1)
    End Sub

    ''' <summary>
    ''' Pairs each letter of the alphabet (DScript) with its code (DKey) by DecoderType and
    ''' stores both, comma separated and in code order, in DecoderKey and DecoderScript.
    ''' </summary>
    Private Sub CreateDecoder()
        ' This is the default alphabet. The 26 letters make 26 decoder entries.
        Dim script As String = "abcdefghijklmnopqrstuvwxyz"
        ' A custom script from the settings is used only when it is longer than 10 characters, and
        ' it is lowercased so that words can be matched against it.
        If MySettings.AppSettings.LangScript.Length > 10 Then script = MySettings.AppSettings.LangScript.ToLower(Globalization.CultureInfo.CurrentCulture)
        Dim count As Integer = script.Length
        ' order assigns each decoder position a letter position drawn by RandomGenerator. The
        ' shuffled decoder types (Alphabetic, Numeric and the default case) use it.
        Dim order(count - 1) As Integer
        Dim generator As New RandomGenerator
        generator.RandomNumbers(order)
        ' Random Numeric codes are distinct numbers from 1 to 99 (or the alphabet length if
        ' that is larger), shown in ascending order.
        Dim numbers(Math.Max(99, count) - 1) As Integer
        generator.RandomNumbers(numbers)
        Dim randomCodes(count - 1) As Integer
        ' Only the first count numbers are kept, then sorted, so the codes rise along the decoder
        ' while the letters behind them stay shuffled.
        Array.Copy(numbers, randomCodes, count)
        Array.Sort(randomCodes)

        m_MyDecoder.Clear()
        For index As Integer = 0 To count - 1
            Dim item As New DecoderItem
            ' Example with "abc…": Alphabetic gives key "a" a shuffled letter. NumericOrdered
            ' gives "1"→a, "2"→b, "3"→c. LetterAfter gives key "b" for "a", so "cat" is coded "d
            ' b  u".
            Select Case Me.Decoder.DecoderType
                Case DecoderTypeEnumeration.Alphabetic
                    item.DKey = script.Substring(index, 1)
                    item.DScript = script.Substring(order(index), 1)
                Case DecoderTypeEnumeration.Numeric
                    item.DKey = CStr(index + 1)
                    item.DScript = script.Substring(order(index), 1)
                Case DecoderTypeEnumeration.NumericOrdered
                    item.DKey = CStr(index + 1)
                    item.DScript = script.Substring(index, 1)
                Case DecoderTypeEnumeration.LetterBefore
                    ' Each letter is written as the letter before it: code "a" stands for "b".
                    item.DKey = script.Substring(index, 1)
                    item.DScript = script.Substring((index + 1) Mod count, 1)
                Case DecoderTypeEnumeration.LetterAfter
                    item.DKey = script.Substring(index, 1)
                    ' Adding count before the Mod keeps the index from going negative. At index 0
                    ' this gives (0+26-1) Mod 26 = 25, so code "a" stands for "z".
                    item.DScript = script.Substring((index + count - 1) Mod count, 1)
                Case Else
                    ' The sorted random number plus 1 is the code. The letter for this code comes
                    ' from the shuffled order, as in Numeric.
                    item.DKey = CStr(randomCodes(index) + 1)
                    item.DScript = script.Substring(order(index), 1)
            End Select
            m_MyDecoder.Add(item)
        Next
        ' The key and script are saved as parallel comma-separated lists. GetDecoderData splits
        ' them again, so entry n of one list belongs to entry n of the other.
        Me.Decoder.DecoderKey = String.Join(",", m_MyDecoder.Select(Function(d) d.DKey))
        Me.Decoder.DecoderScript = String.Join(",", m_MyDecoder.Select(Function(d) d.DScript))
    End Sub

    ''' <summary>
    ''' Rebuilds the decoder, its key and script from the saved decoder data.
    ''' </summary>
    Private Sub LoadDecoder()
        m_MyDecoder.Clear()
        ' This reads the layout GetDecoderData writes: label 0 holds the letter and label 1 the
        ' code. The Answer (hint) flags stay in m_DecoderData, so saved hints survive.
        For Each cell As Cell In m_DecoderData.Cells
            Dim item As New DecoderItem
            item.DScript = cell.Labels(0).Text
            item.DKey = cell.Labels(1).Text
            m_MyDecoder.Add(item)
        Next
        ' The key and script are rebuilt so that the property grid and a later GetDecoderData see
        ' the loaded decoder.
        Me.Decoder.DecoderKey = String.Join(",", m_MyDecoder.Select(Function(d) d.DKey))
        Me.Decoder.DecoderScript = String.Join(",", m_MyDecoder.Select(Function(d) d.DScript))
    End Sub

    ''' <summary>
    ''' One data cell per word: "question" holds the word in code, codes separated by two spaces,
    ''' and "answer" the word. Characters not in the decoder are kept as they are.
    ''' </summary>
    Private Sub GenerateActivityData()
        Me.ActivityDataTable.Cells.Clear()
        For Each wordItem As WordItem In WorkingWordlist
            Dim codes As New List(Of String)
            ' The word is trimmed first, so leading and trailing spaces get no codes.
            For Each character As Char In wordItem.Word.Trim
                Dim code As String = character
                For Each item As DecoderItem In m_MyDecoder
                    ' The comparison ignores case under the current culture, so "Cat" and "cat"
                    ' get the same codes. The first matching entry wins.
                    If String.Compare(item.DScript, character, True, Globalization.CultureInfo.CurrentCulture) = 0 Then
                        code = item.DKey
                        Exit For
                    End If
                Next
                codes.Add(code)
            Next
            Dim cell As New Cell
            Dim label As New XLabel("question")
            ' Codes are joined by two spaces so multi-digit codes stay apart. With NumericOrdered,
            ' "cat" becomes "3  1  20".
            label.OriginalTextCase = String.Join("  ", codes)
            ' OriginalTextCase keeps the unchanged text. ActivityLayout applies the case settings
            ' to it on every layout.
            label.Text = label.OriginalTextCase
            cell.Labels.Add(label)
            label = New XLabel("answer")
            label.OriginalTextCase = wordItem.Word.Trim
            label.Text = label.OriginalTextCase
            cell.Labels.Add(label)
            Me.ActivityDataTable.Cells.Add(cell)
        Next
    End Sub

    ''' <summary>
    ''' Builds the decoder data from DecoderKey and DecoderScript and picks the solution hints:
    ''' a hint letter is printed on the worksheet, the others only on the answer key.
    ''' </summary>
    Private Sub GetDecoderData()
        m_DecoderData.Cells.Clear()
        ' Entry n of keys goes with entry n of scripts. If the lists differ in length, the extra
        ' entries of the longer list are dropped by the Math.Min below.
        Dim keys() As String = Me.Decoder.DecoderKey.Split(","c)
        Dim scripts() As String = Me.Decoder.DecoderScript.Split(","c)
        Dim count As Integer = Math.Min(keys.Length, scripts.Length)
        Dim hints As Integer
        Select Case Me.Decoder.SolutionHints
            Case DecoderSolutionLettersEnumeration.One : hints = 1
            Case DecoderSolutionLettersEnumeration.Five : hints = 5
            Case DecoderSolutionLettersEnumeration.Ten : hints = 10
            ' Any other SolutionHints value leaves hints at 0, so every letter is an answer and
            ' none is printed as a hint. A hint count larger than the decoder shows every letter.
            Case DecoderSolutionLettersEnumeration.All : hints = count
        End Select
        Dim order(count - 1) As Integer
        Dim generator As New RandomGenerator
        generator.RandomNumbers(order)
        For index As Integer = 0 To count - 1
            Dim cell As New Cell
            Dim label As New XLabel
            label.Text = scripts(index)
            ' The first "hints" entries of the random order are shown as hints.
            label.Answer = Array.IndexOf(order, index) >= hints
            cell.Labels.Add(label)
            label = New XLabel
            label.Text = keys(index)
            cell.Labels.Add(label)
            m_DecoderData.Cells.Add(cell)
        Next
    End Sub

    ''' <summary>
    ''' Positions the decoder across the top of the first page, in two rows when one row of
    ''' "MM" widths would not fit. Label 0 (solution) goes in the top half of each box, label 1
    ''' (code) in the bottom half.
    ''' </summary>
    Private Sub FormatDecoder()
        m_DecoderTable.Cells.Clear()
        m_DecoderTable.Height = 0
        ' When the decoder is hidden or empty, the table stays empty with Height 0, so
        ' ActivityLayout starts the words at the top of the work area.
        If Not Me.Decoder.Visible OrElse m_DecoderData.Cells.Count = 0 Then Exit Sub
        Dim workArea As Table = Me.Pages(0).WorkArea
        m_DecoderTable.Left = workArea.Left
        m_DecoderTable.Top = workArea.Top
        m_DecoderTable.Width = workArea.Width
        Dim count As Integer = m_DecoderData.Cells.Count
        Dim rows As Integer = 1
        ' Each box is assumed to need about two "M" widths. Example: 26 entries × 30 px = 780 px
        ' against a 650 px work area gives two rows.
        If count * StringUtilities.GetStringWidth("MM", Me.Decoder.DecoderFont) > workArea.Width Then rows = 2
        Dim perRow As Integer = Utilities.EvenDistribution(count, rows)
        ' The boxes share the full width equally, so fewer entries per row make wider boxes.
        Dim boxWidth As Single = workArea.Width / perRow
        Dim halfHeight As Integer = StringUtilities.GetSingleLineStringHeight("M", Me.Decoder.DecoderFont) + 2
        For index As Integer = 0 To count - 1
            Dim cell As New Cell
            ' Entries fill a row left to right, then wrap. With perRow 13, index 15 sits in column
            ' 2 of row 1.
            cell.Left = workArea.Left + (index Mod perRow) * boxWidth
            cell.Top = workArea.Top + (index \ perRow) * halfHeight * 2
            cell.Width = boxWidth
            cell.Height = halfHeight * 2
            cell.Borders.ShowAll(True)
            For Each dataLabel As XLabel In m_DecoderData.Cells(index).Labels
                Dim label As New XLabel
                label.Font = Me.Decoder.DecoderFont
                label.DrawInRectangle = True
                label.Alignment = StringAlignment.Center
                label.LineAlignment = StringAlignment.Center
                ' The hint flag is copied. A solution label that is not a hint is drawn only on
                ' the answer key.
                label.Answer = dataLabel.Answer
                label.Left = cell.Left
                label.Width = cell.Width
                label.Height = halfHeight
                If dataLabel.Index = 0 Then
                    label.Text = StringUtilities.ApplyTextCase(dataLabel.Text, Me.Decoder.SolutionCase)
                    label.FontColor = Me.Decoder.SolutionColor
                    label.AnswerFontColor = Me.Decoder.SolutionColor
                    label.Top = cell.Top
                Else
                    label.Text = StringUtilities.ApplyTextCase(dataLabel.Text, Me.Decoder.KeyCase)
                    label.FontColor = Me.Decoder.KeyColor
                    ' The code label always shows, in the bottom half. It has no Answer flag.
                    label.Top = cell.Top + halfHeight
                End If
                cell.Labels.Add(label)
            Next
            ' The line between the solution and the code halves.
            Dim line As New XLine
            line.X1 = cell.Left
            line.X2 = cell.Left + cell.Width
            line.Y1 = cell.Top + halfHeight
            line.Y2 = line.Y1
            cell.Lines.Add(line)
            m_DecoderTable.Cells.Add(cell)
        Next
        ' BottomPadding adds space between the decoder and the first word.
        m_DecoderTable.Height = rows * halfHeight * 2 + Me.Decoder.BottomPadding
    End Sub

    ''' <summary>
    ''' Places one cell per word (number, coded word, answer line with the answer on it) in
    ''' one or two balanced columns, below the decoder on the first page, adding pages as
    ''' needed.
    ''' </summary>
    Private Sub ActivityLayout()
        ' The decoder is laid out first because its height decides where the words begin on page
        ' 1.
        Me.FormatDecoder()
        m_ActivityPageTables.Clear()
        Dim columns As Integer = Enumerations.GetColumnsFromEnumeration(Me.Columns)
        Dim lineHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", Me.TextFont)
        Dim cellHeight As Integer = lineHeight + Me.VerticalSpacing
        ' The number column is as wide as "100.", since MaximumWords allows up to 100 words.
        Dim numberWidth As Integer = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Dim workArea As Table = Me.Pages(0).WorkArea
        ' Only the first page loses the decoder's height. Later pages reset top and height to the
        ' full work area.
        Dim top As Single = workArea.Top + m_DecoderTable.Height
        Dim height As Single = workArea.Height - m_DecoderTable.Height
        Dim index As Integer = 0
        Dim total As Integer = Me.ActivityDataTable.Cells.Count
        Do While index < total
            Dim table As New Table(top, workArea.Left, height, workArea.Width)
            m_ActivityPageTables.Add(table)
            ' At least one row per column is allowed, so a cell taller than the area cannot stall
            ' the loop. Example: height 600 and cellHeight 30 give 20 rows.
            Dim perColumn As Integer = Math.Max(1, CInt(Math.Floor(height / cellHeight)))
            Dim onPage As Integer = Math.Min(total - index, perColumn * columns)
            ' The rows are then balanced across the columns for the words actually on this page,
            ' so a short last page is not all in column 1.
            perColumn = Utilities.EvenDistribution(onPage, columns)
            Dim columnWidth As Single = workArea.Width / columns
            For position As Integer = 0 To onPage - 1
                Dim dataCell As Cell = Me.ActivityDataTable.Cells(index)
                Dim cell As New Cell
                ' Example: with perColumn 13, position 15 goes in the second column, third row (15
                ' Mod 13 = 2).
                cell.Left = workArea.Left + (position \ perColumn) * columnWidth
                cell.Top = top + (position Mod perColumn) * cellHeight
                ' The 15 pixels left off each cell keep the answer line from touching the next
                ' column.
                cell.Width = columnWidth - 15
                cell.Height = cellHeight
                Dim number As New XLabel("number")
                number.Text = (index + 1) & ". "
                number.Width = StringUtilities.GetStringWidth(number.Text, Me.TextFont)
                ' Narrower numbers such as "7. " are shifted right, so all numbers end at the same
                ' edge.
                number.Left = cell.Left + numberWidth - number.Width
                Dim question As New XLabel("question")
                ' The coded word takes the decoder's KeyCase and the answer takes SolutionCase,
                ' matching the decoder boxes.
                question.Text = StringUtilities.ApplyTextCase(dataCell.Labels("question").OriginalTextCase, Me.Decoder.KeyCase)
                question.Width = StringUtilities.GetStringWidth(question.Text, Me.TextFont)
                question.Left = cell.Left + numberWidth + 6
                Dim answer As New XLabel("answer")
                answer.Text = StringUtilities.ApplyTextCase(dataCell.Labels("answer").OriginalTextCase, Me.Decoder.SolutionCase)
                ' The answer is marked Answer so it is drawn in KeyColor on the answer key only,
                ' sitting on the line.
                answer.Answer = True
                answer.AnswerFontColor = Me.KeyColor
                answer.Left = question.Left + question.Width + 10
                answer.Width = StringUtilities.GetStringWidth(answer.Text, Me.TextFont)
                For Each label As XLabel In New XLabel() {number, question, answer}
                    label.Font = Me.TextFont
                    label.FontColor = Me.TextColor
                    label.Top = cell.Top
                    label.Height = lineHeight
                    cell.Labels.Add(label)
                Next
                Dim line As New XLine
                ' The answer line runs from where the answer begins to the right edge of the cell,
                ' at the bottom of the text line.
                line.X1 = answer.Left
                line.X2 = cell.Left + cell.Width
                line.Y1 = cell.Top + lineHeight
                line.Y2 = line.Y1
                line.LineWidth = Me.AnswerLines.LineWidth
                line.Color = Me.AnswerLines.LineColor
                cell.Lines.Add(line)
                table.Cells.Add(cell)
                index += 1
            Next
            ' ActualHeight is the height actually used: the balanced rows, not the whole remaining
            ' area.
            table.ActualHeight = perColumn * cellHeight
            If index < total Then
                ' AddNewPage returns the new page's work area. The loop continues there with the
                ' next word index.
                workArea = Me.AddNewPage()
                top = workArea.Top
                height = workArea.Height
            End If
        Loop
    End Sub

    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)
        ' Legacy files hold only the common settings. GenerateFromFile therefore builds a new
        ' decoder for them.
        LoadLegacyCommonActivitySettings(navigator)
    End Sub

    Public Overrides Function ReadDocumentProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        ' Settings come first. When only settings are loaded, the word lists, activity data and
        ' decoder data are left untouched.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Me.Decoder.ReadProperties(navigator)
        Me.AnswerLines.ReadProperties(navigator)
        If loadSettingsOnly = True Then Return True
        Display.FilterLevels.ReadProperties(navigator)
        Display.FilterClassifications.ReadProperties(navigator)
        Me.ActivityWordlist.ReadProperties(navigator, "Wordlist")
        Me.WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        Me.ActivityDataTable.ReadProperties(navigator, "ActivityData")
        ' The saved decoder data makes GenerateFromFile take the LoadDecoder path instead of
        ' creating a new decoder.
        Me.m_DecoderData.ReadProperties(navigator, "DecoderData")
        Return True
    End Function

    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter
        If writer Is Nothing Then Return writer
        ' This writes the same sections in the same order that ReadDocumentProperties reads them.
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.Decoder.WriteProperties(writer)
        writer = Me.AnswerLines.WriteProperties(writer)
        If saveSettingsOnly = True Then Return writer
        writer = Display.FilterLevels.WriteProperties(writer)
        writer = Display.FilterClassifications.WriteProperties(writer)
        writer = Me.ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = Me.WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = Me.ActivityDataTable.WriteProperties(writer, "ActivityData")
        writer = Me.m_DecoderData.WriteProperties(writer, "DecoderData")
        Return writer
    End Function

    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)
        ' The decoder is drawn only on the first page. Its cells hold absolute positions, so only
        ' the offsets and zoom passed in move them.
        If pageNumber = 0 Then m_DecoderTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        ' Pages without a word table, such as a page with no words, draw nothing more.
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub
        m_ActivityPageTables(pageNumber).Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
    End Sub

    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)
        ' This mirrors Draw for PDF output: the decoder on page 0, then that page's word table if
        ' one exists.
        If pageNumber = 0 Then m_DecoderTable.DrawPdf(graphics, drawKey)
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub
        m_ActivityPageTables(pageNumber).DrawPdf(graphics, drawKey)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue keeps a second call from disposing the fonts, tables and property groups
        ' again.
        If Not Me.disposedValue Then
            If disposing Then
                If Not _textFont Is Nothing Then _textFont.Dispose()
                m_ActivityPageTables.Dispose()
                m_DecoderData.Dispose()
                m_DecoderTable.Dispose()
                m_MyDecoder.Dispose()
                Decoder.Dispose()
                AnswerLines.Dispose()
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Overrides Sub RunTests()
        Me.TestProperties(Me)
    End Sub

End Class
