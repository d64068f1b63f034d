' Builds a spelling worksheet and its answer key from rich text. The text is broken into measured
' lines, one word in each line is replaced by a misspelling, and the lines are placed on pages
' with a numbered answer margin on the right and an optional word bank of the correct spellings.
' GenerateActivityData calls GetRichTextLines, SelectWords, FillWordBankList and FormatLines in
' that order. It keeps the selected but unformatted lines in m_originalLines so a later refresh
' can reformat them without picking new words. ActivityLayout then places the worksheet lines and
' the answer-key lines into separate page collections and positions the word bank below the key
' text. Draw and DrawPdf pick one collection per page, and ReadDocumentProperties and
' WriteProperties persist the settings, both formatted line sets, the word bank list and the
' source text.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports VisualHint.SmartPropertyGrid
Imports System.Drawing.Text
Imports dbAutoTrack.PDFWriter.Graphics
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports ZallaLor.VocabularyWF4.Events
Imports ZallaLor.VocabularyWF4.MyCollections
Imports System.Xml.XPath

''' <summary>
''' Layout state lives in the fields below and is rebuilt in stages; the page collections match the
''' document only after ActivityLayout has run against the current Pages.
''' </summary>
Public Class SpellingTextActivity

    Inherits TextActivity

#Region " Private member variables "

    ''' <summary>
    ''' Formatted worksheet lines: the misspelling keeps the original word's color, and the margin
    ''' marker shows only a number; rebuilt by FormatLines or read from a saved file.
    ''' </summary>
    Private m_WorksheetLines As New RichTextLineCollection
    ''' <summary>
    ''' Formatted answer-key lines with the same misspellings as the worksheet, drawn in KeyColor,
    ''' with the correct word in the right-margin marker.
    ''' </summary>
    Private m_AnswerKeyLines As New RichTextLineCollection
    ''' <summary>
    ''' Per-page groupings filled by ActivityLayout; entry n holds the lines drawn on document page
    ''' n for that sheet.
    ''' </summary>
    Private m_WorksheetTextPages As New RichTextPageCollection
    Private m_AnswerKeyTextPages As New RichTextPageCollection
    ''' <summary>
    ''' Built by AddAnswerBank and drawn on every page of both sheets; only its Visible flag changes
    ''' when the answer bank is switched off.
    ''' </summary>
    Private m_MyWordBank As New WordBank2
    ''' <summary>
    ''' Correct spellings in line order, filled by SelectWords and read by FillWordBankList.
    ''' </summary>
    Private m_Wordlist As New WordlistCollection
    ''' <summary>
    ''' Shuffled copy of m_Wordlist that feeds the word bank and is saved with the document.
    ''' </summary>
    Private m_WordBankList As New WordlistCollection
    ''' <summary>
    ''' Lines after word selection but before formatting; Nothing until GenerateActivityData runs,
    ''' and never read from a file.
    ''' </summary>
    Private m_originalLines As RichTextLineCollection

    ''' <summary>
    ''' Shared by all instances, raised by each construction and never lowered; Initiate appends it
    ''' to the title, so the third activity created gives "Spelling Quest 3".
    ''' </summary>
    Private Shared m_ActivityCount As Integer

    ''' <summary>
    ''' Holds the activity's selected text test editor from the member variable. 
    ''' </summary>
    Private _textEditor As String = String.Empty
    ''' <summary>
    ''' Extra height added below every line by ActivityLayout, on top of the line's own Height.
    ''' </summary>
    Private _verticalSpacing As Integer = 15
    Private _keyFont As Font
    ''' <summary>
    ''' Applied to the misspelled characters on the key and to the margin markers on both sheets.
    ''' </summary>
    Private _keyColor As Color = Color.Red
    Private _answerBank As New AnswerBankProperties

#End Region

#Region " Properties "

    <TypeConverter(GetType(GenericTypeConverter))> _
    Public Property TextEditor() As String
        Get
            Return _textEditor
        End Get
        Set(ByVal value As String)
            value = String.Empty
            _textEditor = value
        End Set
    End Property

    ''' <summary>
    ''' The validator limits grid edits to 0 through 100; the setter itself stores any value it is
    ''' given.
    ''' </summary>
    <Browsable(True), PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Integer)
            _verticalSpacing = value
        End Set
    End Property

    <Browsable(True)> _
    <PropertyFeel("Name", "editlist")> _
    <PropertyLook("Name", GetType(PropertyFontNameLook))> _
    <PropertyFeel("Bold", "list")> _
    <PropertyFeel("Italic", "list")> _
    <PropertyFeel("Underline", "list")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyFeel("Size", "editupdown")> _
    <PropertyValueDisplayedAs("Bold", "Yes", "No")> _
    <PropertyValueDisplayedAs("Italic", "Yes", "No")> _
    <PropertyValueDisplayedAs("Underline", "Yes", "No")> _
    Public Property KeyFont() As Font
        Get
            Return _keyFont
        End Get
        Set(ByVal value As Font)
            ' A null font, or one of 145 points or more, is ignored and the previous font is kept;
            ' 144.5 still passes because the test is strictly below 145.
            If (Not value Is Nothing) Then
                If value.Size < 145 Then
                    _keyFont = value
                End If
            End If
        End Set
    End Property

    <ForceEditor()> _
    <Browsable(True)> _
    <Editor(GetType(EditorColor), GetType(Drawing.Design.UITypeEditor))> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As Color)
            _keyColor = value
        End Set
    End Property

    Public Property AnswerBank() As AnswerBankProperties
        Get
            Return _answerBank
        End Get
        Set(ByVal value As AnswerBankProperties)
            _answerBank = value
        End Set
    End Property

#End Region

    '--------------------------------------------------------------------------------
    ' GetProperties
    '--------------------------------------------------------------------------------
    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)
        ' Fails before any grid setup runs, so a null grid never reaches GetInitialProperties.
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim root As PropertyEnumerator = Nothing
        Dim pe As PropertyEnumerator = Nothing

        ' Add language and translation options
        propGrid = GetInitialProperties(propGrid)

        ' Append root category of TextActivity-specific properties
        root = propGrid.AppendRootCategory(1, "Activity")

        ' Add Text Editor option
        pe = propGrid.AppendProperty(root, 7, "Text Editor", Me, "TextEditor", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("editbutton")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Edit and format the text. Press the ellipsis button to open the editor."

        ' Add vertical spacing option
        pe = propGrid.AppendProperty(root, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Specifies the spacing between the lines. Valid values: 0 to 100"

        ' Add key font option
        pe = propGrid.AppendProperty(root, 1, "Key Font", Me, "KeyFont", "", _
                                     New PropertyHideAttribute("GdiCharSet"), _
                                     New PropertyHideAttribute("GdiVerticalFont"), _
                                     New PropertyHideAttribute("Strikeout"), _
                                     New PropertyHideAttribute("Unit"))
        ' Key font and key color carry the Refresh2 tag, while the text editor, spacing and
        ' padding entries carry Refresh1.
        pe.Property.Tag = PropertyTagEnumeration.Refresh2
        pe.Property.Comment = "The font used to display the answer key. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        ' Add key color option
        pe = propGrid.AppendProperty(root, 1, "Key Color", Me, "KeyColor", "")
        pe.Property.Tag = PropertyTagEnumeration.Refresh2
        pe.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        ' Add bottom padding option
        pe = propGrid.AppendProperty(root, 5, "Bottom Padding", Me, "BottomPadding", "")
        pe.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        pe.Property.Tag = PropertyTagEnumeration.Refresh1
        pe.Property.Comment = "Sets the padding between the text and answer bank in hundredths of an inch. Range 5 to 400."

        ' The answer bank appends its own entries to the same grid after the activity's entries.
        Me.AnswerBank.GetProperties(propGrid)
    End Sub

    Public Sub New()
        ' Counted here at construction; the title number is set later by Initiate.
        m_ActivityCount += 1
        Me.ActivityName = "Spelling Quest"
        Me.TitleText = "Spelling Quest"
        ' Assigning through the property applies the null and size check; the default size of 10
        ' passes.
        KeyFont = FontUtilities.GetDefaultWorksheetFont(10)
        Me.InstructionsText = _
            "In each line of text below there is one word that has been misspelled. Circle the misspelled word and then write the correct spelling of the word on the line on the right side of the page."
    End Sub

    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ' The number is the count of activities constructed so far when Initiate runs, not a value
        ' fixed to this instance.
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)
        ' Data file selection is handed to the display unchanged.
        Display.SelectDataFile(name)
    End Sub

    ' Generates a newly created activity.
    Public Overrides Sub GenerateOriginal()
        Try
            ' The Finally block restores the cursor even if page setup or drawing throws.
            Cursor.Current = Cursors.WaitCursor

            ' A new activity has no text yet, so only a blank page is added and no layout is run.
            AddNewPage()
            Display.LoadPropertyGrid(Me)
            Me.Zoom = MySettings.AppSettings.Zoom

            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ' Generates an activity from a saved file
    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor

            ' Settings have already been read, so the grid shows the loaded values; the stored
            ' formatted lines are laid out as saved, which keeps the file's misspellings instead
            ' of choosing new ones.
            Me.Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            AddNewPage()

            ' Layout is skipped when the source text is empty or whitespace, leaving the single
            ' blank page.
            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then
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

            ' Removing all pages makes layout start again from one page, so pages from an earlier,
            ' longer result do not remain.
            Pages.Clear()

            AddNewPage()

            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then
                ' Each regeneration makes a new random word choice and misspelling for every line.
                GenerateActivityData()
                ActivityLayout()
            End If

            DrawPage()

            FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            Cursor.Current = Cursors.WaitCursor

            ' ActivityLayout reads Pages(0), and the answer-key pass indexes pages the worksheet
            ' pass created, so the document must be set up before layout.
            SetupDocument()

            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then
                If level = 2 AndAlso Not m_originalLines Is Nothing Then
                    ' Level 2 rebuilds both sheets from the stored original lines, so key font and
                    ' color changes apply with the same misspellings. Other levels, and lines read
                    ' from a file, only lay out again.
                    m_AnswerKeyLines = FormatLines(m_originalLines, True)
                    m_WorksheetLines = FormatLines(m_originalLines, False)
                End If

                ActivityLayout()
            End If

            DrawPage()

            FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Private Sub ActivityLayout()
        Dim lineCount As Integer
        Dim lineHeight As Integer
        Dim textPage As RichTextPage
        Dim textLine As RichTextLine
        Dim remainingHeight As Single
        Dim currentY As Single
        Dim nextPageIndex As Integer
        Dim answerBankIndex As Integer

        ' Old groupings are discarded so repeated refreshes do not append to them.
        m_WorksheetTextPages.Clear()

        textPage = New RichTextPage
        textPage.Height = 0
        textPage.Width = Me.Pages(0).WorkArea.Width
        textPage.Left = Me.Pages(0).WorkArea.Left
        textPage.Top = Me.Pages(0).WorkArea.Top
        ' Free vertical space left on the current page; reduced by each placed line.
        remainingHeight = Me.Pages(0).WorkArea.Height
        m_WorksheetTextPages.Add(textPage)
        lineCount = 0
        answerBankIndex = 0
        nextPageIndex = 0
        Dim workArea As Table
        Dim nextY As Single = m_WorksheetTextPages(0).Top
        currentY = 0
        For i As Integer = 0 To m_WorksheetLines.Count - 1
            If remainingHeight < lineHeight Then
                ' AddNewPage appends a document page and returns its work area; only this
                ' worksheet pass creates pages.
                workArea = AddNewPage()
                textPage = New RichTextPage
                textPage.Height = 0
                textPage.Width = workArea.Width
                textPage.Left = workArea.Left
                textPage.Top = workArea.Top
                nextY = textPage.Top
                m_WorksheetTextPages.Add(textPage)
                remainingHeight = workArea.Height
                nextPageIndex += 1
                answerBankIndex = 0
            End If

            ' Get the current line
            textLine = m_WorksheetLines(i)

            ' Set the height of the line
            lineHeight = textLine.Height + VerticalSpacing

            ' Calculate the Y position of the line
            currentY = nextY + m_WorksheetTextPages(nextPageIndex).Height
            ' Top and Left are written onto the line object itself, which is what the page later
            ' draws.
            textLine.Top = currentY
            textLine.Left = textPage.Left

            ' Create a RichTextPage to contain the RichTextLines
            m_WorksheetTextPages(nextPageIndex).RichTextLines.Add(textLine)

            m_WorksheetTextPages(nextPageIndex).Height += lineHeight
            remainingHeight -= lineHeight
            answerBankIndex += 1
            lineCount += 1
        Next

        ' The same placement is repeated for the answer-key lines into their own page collection.
        m_AnswerKeyTextPages.Clear()

        textPage = New RichTextPage
        textPage.Height = 0
        textPage.Width = Me.Pages(0).WorkArea.Width
        textPage.Left = Me.Pages(0).WorkArea.Left
        textPage.Top = Me.Pages(0).WorkArea.Top
        remainingHeight = Me.Pages(0).WorkArea.Height
        m_AnswerKeyTextPages.Add(textPage)
        lineCount = 0
        answerBankIndex = 0
        nextPageIndex = 0

        nextY = m_AnswerKeyTextPages(0).Top
        currentY = 0
        For i As Integer = 0 To m_AnswerKeyLines.Count - 1
            ' This pass adds no document pages. It reuses Pages(nextPageIndex), so it depends on
            ' the worksheet pass having created enough pages for the key lines.
            If remainingHeight < lineHeight Then
                nextPageIndex += 1
                textPage = New RichTextPage
                textPage.Width = Me.Pages(nextPageIndex).WorkArea.Width
                textPage.Left = Me.Pages(nextPageIndex).WorkArea.Left
                textPage.Top = Me.Pages(nextPageIndex).WorkArea.Top
                nextY = textPage.Top
                m_AnswerKeyTextPages.Add(textPage)
                remainingHeight = Me.Pages(nextPageIndex).WorkArea.Height
                answerBankIndex = 0
            End If

            ' Get the current line
            textLine = m_AnswerKeyLines(i)

            ' Set the height of the line
            lineHeight = textLine.Height + VerticalSpacing

            ' Calculate the Y position of the line
            currentY = nextY + m_AnswerKeyTextPages(nextPageIndex).Height
            textLine.Top = currentY
            textLine.Left = textPage.Left

            ' Create a RichTextPage to contain the RichTextLines
            m_AnswerKeyTextPages(nextPageIndex).RichTextLines.Add(textLine)

            m_AnswerKeyTextPages(nextPageIndex).Height += lineHeight
            remainingHeight -= lineHeight
            answerBankIndex += 1
            lineCount += 1
        Next

        ' The word bank goes below the text on the key's last page, offset by that page's text
        ' height plus BottomPadding.
        If Me.AnswerBank.Visible Then
            m_MyWordBank.Visible = True
            ' Example: 400 units of key text on the last page plus a BottomPadding of 20 gives a
            ' textHeight of 420.
            AddAnswerBank(m_AnswerKeyTextPages(m_AnswerKeyTextPages.Count - 1).Height + Me.BottomPadding)
        Else
            m_MyWordBank.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Gives the word bank the part of the last document page below the key text. The top is the
    ''' last key page's Top plus textHeight, and the height is the work area height minus
    ''' textHeight. For example, a work area 900 high at top 100 with a textHeight of 420 gives a
    ''' top of 520 and 480 units of height.
    ''' </summary>
    Private Sub AddAnswerBank(ByVal textHeight As Single)
        Dim index As Integer = Me.Pages.Count - 1
        Dim workArea As Table = Me.Pages(index).WorkArea
        Dim workLeft As Single = workArea.Left
        Dim workWidth As Single = workArea.Width
        Dim workTop As Single = m_AnswerKeyTextPages(m_AnswerKeyTextPages.Count - 1).Top + textHeight
        Dim workHeight As Single = workArea.Height - textHeight

        ' Build receives AddNewPage as a delegate, so any page it adds goes through this
        ' activity's own page creation.
        Dim OnAddNewPage As New AddNewPageDelegate(AddressOf AddNewPage)
        ' The bank is built from the shuffled m_WordBankList in original case, using the answer
        ' bank's border, font, columns, color and numbering settings.
        m_MyWordBank.Build(workLeft, workWidth, workTop, workHeight, index, m_WordBankList, _
            Me.AnswerBank.Border.Color, Me.AnswerBank.Border.LineWidth, Me.AnswerBank.Border.Visible, TextCaseExtendedEnumeration.OriginalCase, _
            Me.AnswerBank.TextFont, Me.AnswerBank.Columns, Me.AnswerBank.TextColor, Me.AnswerBank.Numbered, OnAddNewPage)
    End Sub

    ''' <summary>
    ''' The order matters: SelectWords fills m_Wordlist, which FillWordBankList reads, and both
    ''' FormatLines calls depend on the SelectedWord and MisspelledWord that SelectWords sets.
    ''' </summary>
    Private Sub GenerateActivityData()
        ' Every line is broken to the width of page 0's work area, whichever page it later lands
        ' on.
        Dim workWidth As Single = Me.Pages(0).WorkArea.Width

        ' Get the rich text lines
        m_originalLines = GetRichTextLines(Me.RichTextBlock.RtfText, workWidth)

        ' Select a misspelled word for each line
        m_originalLines = SelectWords(m_originalLines)

        ' Fill the word bank list
        FillWordBankList()

        ' Create the golden answer key
        m_AnswerKeyLines = FormatLines(m_originalLines, True)

        ' Create the student worksheet
        m_WorksheetLines = FormatLines(m_originalLines, False)
    End Sub

    ''' <summary>
    ''' Breaks RTF into RichTextLines that fit within width. Each character is measured at 1.03
    ''' times its exact width, and runs of word characters are grouped into RichTextWords.
    ''' Characters wait as pending in rectangles until a space, the last character or a line break
    ''' commits them. When a character no longer fits, the pending word moves to a new line, unless
    ''' the line has no word yet, in which case it is forced onto the current line. Each line with a
    ''' word gets a right margin fifteen underscore widths wide for the answer.
    ''' </summary>
    Private Shared Function GetRichTextLines(ByVal text As String, ByVal width As Single) As RichTextLineCollection
        Dim charCount As Integer
        Dim wordCount As Integer
        Dim wordHasCharacters As Boolean
        Dim totalHeight As Integer
        Dim totalWidth As Single
        Dim lineHeight As Integer
        Dim lineWidth As Single
        Dim currentWord As RichTextWord
        Dim marginWidth As Integer
        Dim rectangles As RectangleF()
        Dim currentRectangle As RectangleF
        Dim marginWord As String
        Dim lineItems As Integer
        Dim marginFont As Font
        Dim wordWidth As Integer
        Dim spaceWidth As Integer

        Dim rtb As RichText = RichTextUtilities.ProcessText(text)
        Dim rtc As RichTextCharacter
        Dim rtl As RichTextLine
        Dim rtlc As New RichTextLineCollection
        Dim lastFont As Font

        ' Empty text returns an empty collection; the code below reads Characters(Count - 1) and
        ' needs at least one character.
        If rtb.Characters.Count = 0 Then Return rtlc

        rtc = Nothing
        lastFont = rtb.Characters(rtb.Characters.Count - 1).Font

        marginWord = "_"
        ' Example: an underscore 7 wide gives a marginWidth of 105; with a width of 600, the free
        ' text width per line is 600 - 105 - 20 = 475.
        marginWidth = StringUtilities.GetStringWidthExactSize(marginWord, lastFont).Width * 15
        totalWidth = width - marginWidth - 20
        lineWidth = totalWidth
        currentRectangle = Nothing
        currentWord = Nothing
        marginFont = Nothing
        ' rectangles holds one slot per pending character plus a spare; the slot being filled is
        ' always GetUpperBound(0) - 1, so a two-slot array means nothing is pending.
        rectangles = New RectangleF(1) {}
        rtl = New RichTextLine

        For i As Integer = 0 To rtb.Characters.Count - 1
            rtc = rtb.Characters(i)
            marginFont = rtc.Font

            ' lineItems is the tallest font height seen so far across the whole text, not reset
            ' per line, and becomes each line's Height.
            If marginFont.Height > lineItems Then
                lineItems = marginFont.Height
            End If

            ' CR or LF commits the pending characters, including the break character itself, and
            ' closes the line even when it holds no word.
            If rtc.Text = Convert.ToChar(10) Or rtc.Text = Convert.ToChar(13) Then
                currentWord = New RichTextWord

                ' Maps pending characters back to source indices: with an upper bound of 3,
                ' characters i-2 through i are committed, and j - i + 2 indexes rectangles 0
                ' through 2.
                For j As Integer = i - (rectangles.GetUpperBound(0) - 1) To i
                    rtc = rtb.Characters(j)
                    rtc.LineCharacterIndex = charCount
                    charCount += 1

                    ' A tab is six times the width of "T", rounded, and a space counts as one "T"
                    ' width, both scaled by 1.03.
                    If Asc(rtc.Text) = 9 Then
                        rtc.Width = CInt(StringUtilities.GetStringWidthExactSize("T", marginFont).Width * 1.03) * 6
                    ElseIf Asc(rtc.Text) = 32 Then
                        rtc.Width = StringUtilities.GetStringWidthExactSize("T", marginFont).Width * 1.03
                    Else
                        rtc.Width = StringUtilities.GetStringWidthExactSize(rtc.Text, marginFont).Width * 1.03
                    End If

                    ' Only word characters join the RichTextWord; punctuation and spaces stay in
                    ' the line's Characters but not in its Words.
                    If StringUtilities.IsValidCharacterForWord(rtc.Text) Then
                        currentWord.AddCharacter(rtc)
                        wordHasCharacters = True
                    End If

                    ' Left comes from the stored rectangle, whose X is the horizontal offset
                    ' accumulated in lineHeight.
                    rtc.Left = rectangles(j - i + (rectangles.GetUpperBound(0) - 1)).Left
                    rtl.Characters.Add(rtc)
                Next

                If currentWord.Characters.Count > 0 Then
                    rtl.Words.Add(currentWord)
                End If

                If wordHasCharacters Then
                    wordCount += 1
                    wordHasCharacters = False
                End If

                rtl.Height = lineItems
                rtl.Width = width

                If rtl.Words.Count > 0 Then
                    rtl.MarginLineWidth = marginWidth
                    rtl.MarginLineRight = True
                End If

                rtlc.Add(rtl)
                rtl = New RichTextLine
                charCount = 0
                wordCount = 0
                rectangles = New RectangleF(1) {}
                lineHeight = 0
                lineWidth = totalWidth
                ' totalHeight only supplies the Y of later rectangles; it grows by lineItems for
                ' each closed line.
                totalHeight += lineItems
            ElseIf Asc(rtc.Text) <> 0 AndAlso Asc(rtc.Text) <> 1 AndAlso Asc(rtc.Text) <> 2 AndAlso Asc(rtc.Text) <> 3 AndAlso Asc(rtc.Text) <> 4 AndAlso Asc(rtc.Text) <> 5 AndAlso Asc(rtc.Text) <> 6 AndAlso Asc(rtc.Text) <> 7 AndAlso Asc(rtc.Text) <> 8 AndAlso Asc(rtc.Text) <> 11 AndAlso Asc(rtc.Text) <> 12 AndAlso Asc(rtc.Text) <> 13 AndAlso Asc(rtc.Text) <> 14 AndAlso Asc(rtc.Text) <> 15 AndAlso Asc(rtc.Text) <> 16 AndAlso Asc(rtc.Text) <> 17 AndAlso Asc(rtc.Text) <> 18 AndAlso Asc(rtc.Text) <> 19 AndAlso Asc(rtc.Text) <> 20 AndAlso Asc(rtc.Text) <> 21 AndAlso Asc(rtc.Text) <> 22 AndAlso Asc(rtc.Text) <> 23 AndAlso Asc(rtc.Text) <> 24 AndAlso Asc(rtc.Text) <> 25 AndAlso Asc(rtc.Text) <> 26 AndAlso Asc(rtc.Text) <> 27 AndAlso Asc(rtc.Text) <> 28 AndAlso Asc(rtc.Text) <> 29 Then
                ' The rectangle's X is lineHeight, which here holds the running horizontal offset
                ' in the line, and its width is the space still free on the line.
                currentRectangle = New RectangleF(lineHeight, totalHeight, lineWidth, marginFont.Height)
                If currentRectangle.Height < 1 Then currentRectangle.Height = 1

                If Asc(rtc.Text) = 9 Then
                    wordWidth = CInt(StringUtilities.GetStringWidthExactSize("T", marginFont).Width * 1.03) * 6
                Else
                    wordWidth = StringUtilities.GetStringWidthExactSize(rtc.Text, marginFont).Width * 1.03
                End If

                spaceWidth = StringUtilities.GetStringWidthExactSize("t", marginFont).Width * 1.03

                ' The character fits, so it is stored as pending in the current slot.
                If wordWidth < currentRectangle.Width Then
                    rectangles(rectangles.GetUpperBound(0) - 1) = currentRectangle

                    ' A space or the final character commits the pending word, including the space
                    ' itself.
                    If Asc(rtc.Text) = 32 Or i = rtb.Characters.Count - 1 Then
                        currentWord = New RichTextWord

                        For j As Integer = i - (rectangles.GetUpperBound(0) - 1) To i
                            rtc = rtb.Characters(j)
                            rtc.LineCharacterIndex = charCount
                            charCount += 1
                            If Asc(rtc.Text) = 9 Then
                                rtc.Width = CInt(StringUtilities.GetStringWidthExactSize("T", marginFont).Width * 1.03) * 6
                            ElseIf Asc(rtc.Text) = 32 Then
                                rtc.Width = StringUtilities.GetStringWidthExactSize("T", marginFont).Width * 1.03
                            Else
                                rtc.Width = StringUtilities.GetStringWidthExactSize(rtc.Text, marginFont).Width * 1.03
                            End If

                            If StringUtilities.IsValidCharacterForWord(rtc.Text) Then
                                currentWord.AddCharacter(rtc)
                                wordHasCharacters = True
                            End If

                            rtc.Left = rectangles(j - i + (rectangles.GetUpperBound(0) - 1)).Left
                            rtl.Characters.Add(rtc)
                        Next

                        If currentWord.Characters.Count > 0 Then
                            rtl.Words.Add(currentWord)
                        End If

                        If wordHasCharacters Then
                            wordCount += 1
                            wordHasCharacters = False
                        End If

                        ' After a commit, the offset advances by a lowercase "t" width as well as
                        ' the character width added below, and rectangles shrinks to one slot so
                        ' the ReDim restores the empty two-slot state.
                        lineHeight += spaceWidth
                        lineWidth -= spaceWidth
                        rectangles = New RectangleF(0) {}
                    End If

                    lineHeight += wordWidth
                    lineWidth -= wordWidth
                    ' Grows the array so the next character has a pending slot.
                    ReDim Preserve rectangles(rectangles.GetUpperBound(0) + 1)
                Else
                    ' A wordCount of 0 means nothing has been committed on this line. A word wider
                    ' than the free space is then kept here instead of being moved again, which
                    ' would repeat without end. Its characters take the current character's font.
                    If wordCount = 0 Then
                        rectangles(rectangles.GetUpperBound(0) - 1) = currentRectangle
                        currentWord = New RichTextWord

                        For j As Integer = i - (rectangles.GetUpperBound(0) - 1) To i
                            rtc = rtb.Characters(j)
                            rtc.LineCharacterIndex = charCount
                            charCount += 1
                            rtc.Font = marginFont
                            rtc.Left = rectangles(j - i + (rectangles.GetUpperBound(0) - 1)).Left

                            If Asc(rtc.Text) = 9 Then
                                rtc.Width = CInt(StringUtilities.GetStringWidthExactSize("T", marginFont).Width * 1.03) * 6
                            ElseIf Asc(rtc.Text) = 32 Then
                                rtc.Width = StringUtilities.GetStringWidthExactSize("T", marginFont).Width * 1.03
                            Else
                                rtc.Width = StringUtilities.GetStringWidthExactSize(rtc.Text, marginFont).Width * 1.03
                            End If

                            If StringUtilities.IsValidCharacterForWord(rtc.Text) Then
                                currentWord.AddCharacter(rtc)
                            End If

                            rtl.Characters.Add(rtc)
                        Next

                        ' Resetting to one slot makes the backtrack below subtract 0, so reading
                        ' continues after the forced word.
                        rectangles = New RectangleF(0) {}
                    End If

                    If currentWord.Characters.Count > 0 Then
                        rtl.Words.Add(currentWord)
                    End If

                    rtl.Height = lineItems
                    rtl.Width = width

                    If rtl.Words.Count > 0 Then
                        rtl.MarginLineWidth = marginWidth
                        rtl.MarginLineRight = True
                    End If

                    rtlc.Add(rtl)
                    rtl = New RichTextLine
                    charCount = 0
                    wordCount = 0
                    ' Backs i up so pending characters are read again on the new line: with an
                    ' upper bound of 3 (pending at i-2 and i-1), i becomes i-3 and Next resumes at
                    ' i-2; the current character is also read again.
                    i -= rectangles.GetUpperBound(0)
                    rectangles = New RectangleF(1) {}
                    lineHeight = 0
                    lineWidth = totalWidth
                    totalHeight += lineItems
                End If
            End If
        Next

        ' Characters left after the last break form a final line; text ending in a break adds none
        ' here.
        If rtl.Characters.Count > 0 Then
            rtl.Height = lineItems
            rtl.Width = width

            If rtl.Words.Count > 0 Then
                rtl.MarginLineWidth = marginWidth
                rtl.MarginLineRight = True
            End If

            rtlc.Add(rtl)
        End If

        Return rtlc
    End Function

    ''' <summary>
    ''' Gives each line at most one SelectedWord and MisspelledWord. Words are tried in random
    ''' order, first those longer than three characters, then longer than two, then longer than one.
    ''' Any text already chosen on an earlier line is skipped, by an exact, case-sensitive match. A
    ''' line with only one-letter words, or whose candidates were all used, keeps no new selection.
    ''' </summary>
    Private Function SelectWords(ByVal richTextLines As RichTextLineCollection) As RichTextLineCollection
        Dim wordFound As Boolean
        Dim randomWordIndex As Integer
        Dim previousWords As RichTextWord = Nothing
        Dim randomWordPosition As TCollection(Of Integer) = New TCollection(Of Integer)
        Dim selectedWords As TCollection(Of String) = New TCollection(Of String)
        Dim newItem As WordItem

        ' Cleared so words from an earlier generation are not carried into the bank.
        m_Wordlist.Clear()

        For Each line As RichTextLine In richTextLines
            ' A fresh random order of word positions is made for each line.
            randomWordPosition = Utilities.GetRandomizedIntegers(line.Words.Count)
            wordFound = False

            For i As Integer = 3 To 1 Step -1
                For j As Integer = 0 To randomWordPosition.Count - 1
                    randomWordIndex = randomWordPosition(j)
                    previousWords = line.Words(randomWordIndex)

                    If previousWords.Text.Length > i Then
                        Dim found As Boolean = False

                        For k As Integer = 0 To selectedWords.Count - 1
                            If previousWords.Text = selectedWords(k) Then
                                found = True
                                Exit For
                            End If
                        Next

                        If Not found Then
                            line.SelectedWord = previousWords
                            ' The misspelling is derived from the correct text, which stays in
                            ' SelectedWord.
                            line.MisspelledWord = SpellingUtilities.GetMisspelling(previousWords.Text)

                            newItem = New WordItem
                            newItem.Word = previousWords.Text
                            m_Wordlist.Add(newItem)
                            ' selectedWords guards against the same word being chosen on two
                            ' lines.
                            selectedWords.Add(previousWords.Text)
                            wordFound = True
                            Exit For
                        End If
                    End If
                Next

                If wordFound Then
                    Exit For
                End If
            Next
        Next

        Return richTextLines
    End Function

    ''' <summary>
    ''' Copies m_Wordlist into m_WordBankList in the order of a random index permutation; indices 2,
    ''' 0, 1 over [a, b, c] give c, a, b.
    ''' </summary>
    Private Sub FillWordBankList()
        ' Randomly order the wordank
        Dim words As TCollection(Of String) = New TCollection(Of String)
        Dim randomIndex As TCollection(Of Integer) = Utilities.GetRandomizedIntegers(m_Wordlist.Count)
        Dim item As WordItem

        For i As Integer = 0 To m_Wordlist.Count - 1
            words.Add(m_Wordlist.Item(randomIndex.Item(i)).Word)
        Next

        m_WordBankList.Clear()

        ' Create the word bank
        For i As Integer = 0 To m_Wordlist.Count - 1
            item = New WordItem
            item.Word = words(i)
            m_WordBankList.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Returns deep clones, so m_originalLines stays unchanged and can be formatted again. In each
    ''' clone with a selected word, that word's characters are replaced by the misspelling, later
    ''' characters are shifted by the width difference, and a numbered marker is appended in the
    ''' right margin. It is called twice with the same input, so both sheets show the same
    ''' misspellings.
    ''' </summary>
    Private Function FormatLines(ByVal richTextLines As RichTextLineCollection, ByVal answerKey As Boolean) As RichTextLineCollection
        Dim rtc As RichTextCharacter
        Dim correctWord As String = String.Empty
        Dim characterColor As Color
        Dim characterCounter As Integer
        Dim count As Integer
        Dim wordFont As Font
        Dim rtl As RichTextLine
        Dim lines As RichTextLineCollection = New RichTextLineCollection
        Dim words As RichTextWord
        Dim characterIndex As Integer
        Dim characterCount As Integer
        Dim line As RichTextLine
        Dim deltaWidth As Integer
        Dim selectedWordStartIndex As Integer
        Dim currentLeft As Integer
        Dim selectedWordLength As Integer
        Dim incorrectWordLength As Integer

        For Each line In richTextLines
            rtl = Utilities.DeepClone(line)
            words = rtl.SelectedWord

            If Not words Is Nothing Then
                If words.Characters.Count <> 0 Then
                    characterCounter += 1
                    wordFont = words.Characters(0).Font

                    If answerKey Then
                        ' The key colors the misspelling with KeyColor, while the worksheet keeps
                        ' the color of the word's first character.
                        characterColor = Me.KeyColor
                    Else
                        characterColor = words.Characters(0).Color
                    End If

                    ' LineCharacterIndex, set by GetRichTextLines, is the character's position
                    ' within its line and is used here as an index into rtl.Characters.
                    characterIndex = words.Characters(0).LineCharacterIndex
                    characterCount = words.Characters.Count
                    ' correctWord receives the misspelling, which is the text inserted below.
                    correctWord = rtl.MisspelledWord

                    ' Removes the word's characters from last to first so earlier indices stay
                    ' valid; index 4 with five characters removes 8 down to 4. currentLeft ends at
                    ' the first removed character's Left, where the misspelling starts.
                    For i As Integer = (characterIndex - 1) + characterCount To characterIndex Step -1
                        currentLeft = rtl.Characters(i).Left
                        rtl.Characters.RemoveAt(i)
                    Next

                    count = 0

                    ' Inserts the misspelling from characterIndex, placing each character at
                    ' currentLeft and advancing by its own width; selectedWordStartIndex ends at
                    ' characterIndex + length - 2.
                    For i As Integer = characterIndex - 1 To (characterIndex - 1) + correctWord.Length - 1
                        rtc = New RichTextCharacter
                        rtc.Font = wordFont
                        rtc.Color = characterColor
                        rtc.Text = correctWord.Substring(count, 1)
                        rtc.Left = currentLeft

                        If Asc(rtc.Text) = 9 Then
                            rtc.Width = CInt(StringUtilities.GetStringWidthExactSize("T", wordFont).Width * 1.03) * 6
                        ElseIf Asc(rtc.Text) = 32 Then
                            rtc.Width = StringUtilities.GetStringWidthExactSize("T", wordFont).Width * 1.03
                        Else
                            rtc.Width = StringUtilities.GetStringWidthExactSize(rtc.Text, wordFont).Width * 1.03
                        End If

                        rtl.Characters.Insert(characterIndex + count, rtc)
                        currentLeft += rtc.Width
                        count += 1
                        selectedWordStartIndex = i
                    Next

                    incorrectWordLength = StringUtilities.GetStringWidthExactSize(rtl.MisspelledWord, wordFont).Width * 1.03
                    selectedWordLength = StringUtilities.GetStringWidthExactSize(rtl.SelectedWord.Text, wordFont).Width * 1.03

                    ' Characters from selectedWordStartIndex + 2, the first after the inserted
                    ' word, move by the measured width difference; a misspelling 62 wide against
                    ' an original 56 wide moves them 6 to the right.
                    If incorrectWordLength <> selectedWordLength Then
                        deltaWidth = incorrectWordLength - selectedWordLength

                        For i As Integer = selectedWordStartIndex + 2 To rtl.Characters.Count - 1
                            rtl.Characters(i).Left += deltaWidth
                        Next
                    End If

                    ' The marker's left edge is where the right margin begins.
                    currentLeft = rtl.Width - rtl.MarginLineWidth
                    rtc = New RichTextCharacter
                    rtc.Font = wordFont

                    If answerKey Then
                        rtc.Color = Color.Red
                        ' The key marker shows the number and the correct word, such as "2.
                        ' receive"; the worksheet shows only "2.".
                        rtc.Text = characterCounter & ". " & words.Text
                    Else
                        rtc.Color = characterColor
                        rtc.Text = characterCounter & "."
                    End If

                    ' The font and color set here override those set just above, so on both sheets
                    ' the marker uses KeyFont and KeyColor.
                    rtc.Font = Me.KeyFont
                    rtc.Color = Me.KeyColor
                    rtc.Width = StringUtilities.GetStringWidthExactGenericDefault(rtc.Text, rtc.Font)
                    rtc.Left = currentLeft
                    rtl.Characters.Add(rtc)
                End If
            End If

            ' Lines without a selection are added as unchanged clones, so the output has as many
            ' lines as the input.
            lines.Add(rtl)
        Next

        Return lines
    End Function

    ''' <summary>
    ''' Legacy settings are not read by this activity.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)
    End Sub

    ''' <summary>
    ''' Reads in the order WriteProperties writes: activity settings, then answer bank, then, unless
    ''' only settings are wanted, the worksheet lines, answer-key lines, word bank list and source
    ''' text.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Me.AnswerBank.ReadProperties(navigator)

        If loadSettingsOnly Then
            Return True
        End If

        ' Formatted lines are restored as saved, so GenerateFromFile lays them out without a new
        ' random choice.
        m_WorksheetLines.ReadProperties(navigator, "Worksheet")
        m_AnswerKeyLines.ReadProperties(navigator, "AnswerKey")
        m_WordBankList.ReadProperties(navigator, "WordBankList")

        Dim iterator As XPathNodeIterator = navigator.SelectDescendants("TextBlock", "Schoolhouse Technologies", True)
        Dim textBlockNavigator As XPathNavigator
        Dim attributeName As String

        ' Only the first TextBlock descendant in the given namespace is used, and of its child
        ' elements only Text is read.
        iterator.MoveNext()
        textBlockNavigator = iterator.Current
        iterator = textBlockNavigator.SelectChildren(XPathNodeType.Element)

        While iterator.MoveNext()
            attributeName = iterator.Current.Name

            If attributeName = "Text" Then
                Me.RichTextBlock.RtfText = iterator.Current.Value
            End If
        End While

        Return True
    End Function

    Public Overrides Function WriteProperties(ByVal writer As Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As Xml.XmlTextWriter
        ' A null writer is returned unchanged and nothing is written.
        If writer Is Nothing Then Return writer
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.AnswerBank.WriteProperties(writer)

        If saveSettingsOnly Then
            Return writer
        End If

        writer = m_WorksheetLines.WriteProperties(writer, "Worksheet")
        writer = m_AnswerKeyLines.WriteProperties(writer, "AnswerKey")
        writer = m_WordBankList.WriteProperties(writer, "WordBankList")

        ' The source RTF is written last, inside a namespaced TextBlock element that
        ' ReadDocumentProperties looks up by the same name and namespace.
        writer.WriteStartElement("TextBlock", "Schoolhouse Technologies")
        writer.WriteElementString("Text", Me.RichTextBlock.RtfText)
        writer.WriteEndElement()

        Return writer
    End Function

    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, _
            ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)

        ' A page number beyond the document's pages draws nothing.
        If pageNumber > Me.Pages.Count - 1 Then Return

        ' The word bank draws its part of this page on both the worksheet and the key.
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

        Dim textPage As RichTextPage

        If drawKey Then
            ' There can be fewer text page groups than document pages, for example a page holding
            ' only the word bank; then only the bank is drawn.
            If pageNumber < m_AnswerKeyTextPages.Count Then
                If m_AnswerKeyTextPages.Count > 0 Then
                    textPage = m_AnswerKeyTextPages(pageNumber)
                    textPage.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
                End If
            End If
        Else
            If pageNumber < m_WorksheetTextPages.Count Then
                If m_WorksheetTextPages.Count > 0 Then
                    textPage = m_WorksheetTextPages(pageNumber)
                    textPage.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
                End If
            End If
        End If
    End Sub

    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)
        If pageNumber > Me.Pages.Count - 1 Then Return

        ' Same selection as Draw, rendered to PDF graphics.
        m_MyWordBank.DrawPdf(pageNumber, graphics)

        Dim textPage As RichTextPage

        If drawKey Then
            If pageNumber < m_AnswerKeyTextPages.Count Then
                If m_AnswerKeyTextPages.Count > 0 Then
                    textPage = m_AnswerKeyTextPages(pageNumber)
                    textPage.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        Else
            If pageNumber < m_WorksheetTextPages.Count Then
                If m_WorksheetTextPages.Count > 0 Then
                    textPage = m_WorksheetTextPages(pageNumber)
                    textPage.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Set at the end of Dispose so later calls release nothing again.
    ''' </summary>
    Private disposedValue As Boolean = False ' To detect redundant calls

    ' IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Releases the owned line, page, word and answer bank objects once; the property grid's
        ' OnEditText handler is removed first so the grid no longer calls into this activity.
        If Not Me.disposedValue Then
            If disposing Then
                ' Unhook the events
                RemoveHandler Display.MyPropertyGrid.OnEditText, AddressOf OnEditText

                ' Free other state (managed objects).
                If Not m_WorksheetLines Is Nothing Then
                    m_WorksheetLines.Dispose()
                End If

                If Not m_AnswerKeyLines Is Nothing Then
                    m_AnswerKeyLines.Dispose()
                End If

                If Not m_AnswerKeyTextPages Is Nothing Then
                    m_AnswerKeyTextPages.Dispose()
                End If

                If Not m_WorksheetTextPages Is Nothing Then
                    m_WorksheetTextPages.Dispose()
                End If

                If Not m_MyWordBank Is Nothing Then
                    m_MyWordBank.Dispose()
                End If

                If Not m_Wordlist Is Nothing Then
                    m_Wordlist.Dispose()
                End If

                If Not m_WordBankList Is Nothing Then
                    m_WordBankList.Dispose()
                End If

                If Not _answerBank Is Nothing Then
                    _answerBank.Dispose()
                End If

                ' Base disposal runs after this activity's own members are released.
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Overrides Sub RunTests()
        ' Runs the shared property tests against this activity.
        TestProperties(Me)
    End Sub

End Class
