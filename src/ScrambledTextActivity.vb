''' <summary>
''' Worksheet activity that shuffles the sentences, the paragraphs or both of a rich-text passage.
''' It keeps two paragraph sets, one for the worksheet and one for the answer key, and lays each out
''' into its own list of text pages.
''' </summary>
Public Class ScrambledTextActivity
    Inherits TextActivity

#Region "Member Variables"
    Private m_WorksheetTextPages As New RichTextPageCollection
    Private m_AnswerKeyTextPages As New RichTextPageCollection
    Private m_ParagraphsWorksheet As New RichTextParagraphCollection
    Private m_ParagraphsAnswerKey As New RichTextParagraphCollection
    ''' <summary>
    ''' Shared by every instance in the process and never decremented, so titles keep rising: the
    ''' third activity created is titled "Mixed-Up Text 3".
    ''' </summary>
    Private Shared m_ActivityCount As Integer
#End Region

#Region "Public Properties"

    'Activity Properties
    Private _textEditor As String = String.Empty
    <System.ComponentModel.TypeConverter(GetType(GenericTypeConverter))> _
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
    ''' This value and ReorderType decide which branch GenerateActivityData takes. They are tagged
    ''' Generate in the grid, so changing either one rebuilds the scrambled data.
    ''' </summary>
    Private _scrambleType As SentenceMixUpLevelEnumeration = SentenceMixUpLevelEnumeration.Sentences
    <VisualHint.SmartPropertyGrid.PropertyValueDisplayedAs("Sentences", "Paragraphs", "Sentences and Paragraphs")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property ScrambleType() As SentenceMixUpLevelEnumeration
        Get
            Return _scrambleType
        End Get
        Set(ByVal value As SentenceMixUpLevelEnumeration)
            _scrambleType = value
        End Set
    End Property

    Private _reorderType As ReorderTypeEnumeration = ReorderTypeEnumeration.NumericOrder
    <VisualHint.SmartPropertyGrid.PropertyValueDisplayedAs("Rewrite", "Numeric Order")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property ReorderType() As ReorderTypeEnumeration
        Get
            Return _reorderType
        End Get
        Set(ByVal value As ReorderTypeEnumeration)
            _reorderType = value
        End Set
    End Property

    Private _keyColor As Color = Color.Red
    <System.ComponentModel.Browsable(True)> _
    <VisualHint.SmartPropertyGrid.ForceEditor()> _
    <System.ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As Color)
            _keyColor = value
        End Set
    End Property

    ''' <summary>
    ''' Added to every laid-out line's height. A line with a font height of 20 takes 35 units at the
    ''' default of 15.
    ''' </summary>
    Private _verticalSpacing As Integer = 15
    <System.ComponentModel.Browsable(True)> _
    <VisualHint.SmartPropertyGrid.PropertyValidator(GetType(VisualHint.SmartPropertyGrid.PropertyValidatorMinMax), 0, 100)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Integer)
            _verticalSpacing = value
        End Set
    End Property

    ''' <summary>
    ''' Text Editor, Key Color and Vertical Spacing are tagged Refresh1, so they only re-lay out the
    ''' existing data. Scramble Level and Reorder Type are tagged Generate because they change how
    ''' the data is scrambled.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")

        Dim category As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing
        Dim member As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing

        'call the base version to get the common properties
        propGrid = GetInitialProperties(propGrid)

        category = propGrid.AppendRootCategory(1, "Activity")

        member = propGrid.AppendProperty(category, 7, "Text Editor", Me, "TextEditor", "")
        member.Property.Feel = propGrid.GetRegisteredFeel("editbutton")
        member.Property.Tag = PropertyTagEnumeration.Refresh1
        member.Property.Comment = "Edit and format the text. Press the ellipsis button to open the editor."

        member = propGrid.AppendProperty(category, 3, "Scramble Level", Me, "ScrambleType", "")
        member.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        member.Property.Value.Look = New VisualHint.SmartPropertyGrid.PropertyRadioButtonLook()
        ' Gives each radio button its own row: 3 rows for Scramble Level and 2 for Reorder Type.
        member.Property.HeightMultiplier = member.Property.Value.GetDisplayedValues.Length
        member.Property.Comment = "Determines to what level the text is scrambled: sentences, paragraphs, or both."
        member.Property.Tag = PropertyTagEnumeration.Generate

        member = propGrid.AppendProperty(category, 3, "Reorder Type", Me, "ReorderType", "")
        member.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        member.Property.Value.Look = New VisualHint.SmartPropertyGrid.PropertyRadioButtonLook()
        member.Property.HeightMultiplier = member.Property.Value.GetDisplayedValues.Length
        member.Property.Comment = "Determines whether the scrambled text should be rewritten in the correct order or numbered in the correct order."
        member.Property.Tag = PropertyTagEnumeration.Generate

        member = propGrid.AppendProperty(category, 1, "Key Color", Me, "KeyColor", "")
        member.Property.Tag = PropertyTagEnumeration.Refresh1
        member.Property.Comment = "Specifies the color used to display the numbers in the numbered order answer key. Press the ellipsis button to display the color selection dialog."

        member = propGrid.AppendProperty(category, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        member.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        member.Property.Tag = PropertyTagEnumeration.Refresh1
        member.Property.Comment = "Specifies the spacing between the lines. Valid values: 0 to 100"

    End Sub

#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        ' The count is taken at construction, so Initiate later uses whatever the shared count is
        ' at the moment it is called.
        m_ActivityCount += 1
        ActivityName = "Mixed-Up Text"
        TitleText = "Mixed-Up Text"
        InstructionsText = "In each paragraph below the sentences are out of order. Determine the correct order for the sentences in the paragraph, and write the correct order number for each sentence on the blank space provided."
    End Sub

#End Region

#Region "Public Methods"
    Public Overrides Sub Initiate()
        MyBase.Initiate()
        Me.ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        Me.ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' A new activity has no text yet, so only a blank page is added and drawn, with no layout
    ''' step.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            AddNewPage()
            Display.LoadPropertyGrid(Me)
            Zoom = MySettings.AppSettings.Zoom
            DrawPage()
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the paragraphs read from the file without scrambling them again, so the saved order
    ''' is kept.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            AddNewPage()
            ' Text that is only whitespace skips layout, and a single blank page is drawn.
            If Not RichTextBlock.RtfText.Trim = String.Empty Then
                ActivityLayout()
            End If
            DrawPage()
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Pages are cleared first because ActivityLayout adds pages as needed and the answer key
    ''' reuses any page that already exists. Each call draws a new random order.
    ''' </summary>
    Public Overrides Sub Regenerate()
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            'Remove any previous pages
            Pages.Clear()
            AddNewPage()
            If Not RichTextBlock.RtfText.Trim = String.Empty Then
                ' The data must be built before layout, since ActivityLayout reads
                ' m_ParagraphsWorksheet and m_ParagraphsAnswerKey.
                GenerateActivityData()
                ActivityLayout()
            End If
            DrawPage()
            My.Forms.FormWorkspace.MenuUpdate()
            ActivityIsDirty = True
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The level argument is not used. The current scrambled paragraphs are laid out again, and
    ''' their order does not change.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            'For this activity, only the instructions are updated
            'no need to regenerate since none of the properties can be changed that would cause this.
            SetupDocument()
            If Not RichTextBlock.RtfText.Trim = String.Empty Then
                ActivityLayout()
            End If
            DrawPage()
            My.Forms.FormWorkspace.MenuUpdate()
            ActivityIsDirty = True
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Splits the worksheet paragraphs and then the answer-key paragraphs into lines and stacks the
    ''' lines down the work area, moving to the next page when the remaining height runs out.
    ''' </summary>
    Private Sub ActivityLayout()
        Dim pageWidth As Single = 0
        Dim offsetY As Integer = 0
        Dim lineHeight As Integer = 0
        Dim pageHeight As Single = 0
        Dim newPage As RichTextPage = Nothing
        Dim newTable As Table = Nothing
        Dim lineCount As Integer = 0
        Dim lineNumFromTop As Integer = 0
        Dim pageCount As Integer = 0
        Dim newPosition As Single = 0
        Dim startPosition As Single = 0
        Dim rtLine As RichTextLine = Nothing
        Dim i As Integer = 0
        Dim lines As RichTextLineCollection = Nothing

        'Worksheet
        pageWidth = Pages(0).WorkArea.Width
        ' The worksheet is given white and the key is given KeyColor. The boolean differs between
        ' the two modes only for the key.
        m_ParagraphsWorksheet.RefreshKeyColor(Color.White, False)
        Dim worksheetLines As RichTextLineCollection = GetRichTextLinesFromParagraphs(m_ParagraphsWorksheet, pageWidth)

        'cleanup last run
        m_WorksheetTextPages.Clear()

        ' The first text page takes its bounds from Pages(0), which the caller has already added.
        newPage = New RichTextPage
        newPage.Height = 0
        newPage.Width = Pages(0).WorkArea.Width
        newPage.Left = Pages(0).WorkArea.Left
        newPage.Top = Pages(0).WorkArea.Top
        pageHeight = Pages(0).WorkArea.Height

        m_WorksheetTextPages.Add(newPage)

        lineCount = 0
        lineNumFromTop = 0
        pageCount = 0
        startPosition = m_WorksheetTextPages(0).Top
        newPosition = 0
        For i = 0 To worksheetLines.Count - 1
            ' lineHeight still holds the height of the line placed before, or 0 on the first pass.
            ' For example, a work area of 700 with lines of 35 holds 20 lines, and the 21st pass
            ' sees 0 < 35 and starts a page.
            If pageHeight < lineHeight Then
                newTable = AddNewPage()

                'Add page
                newPage = New RichTextPage
                newPage.Height = 0
                newPage.Width = newTable.Width
                newPage.Left = newTable.Left
                newPage.Top = newTable.Top
                startPosition = newPage.Top
                m_WorksheetTextPages.Add(newPage)
                pageHeight = newTable.Height
                pageCount += 1
                lineNumFromTop = 0
            End If

            rtLine = worksheetLines(i)
            lineHeight = rtLine.Height + VerticalSpacing
            ' Position is the height of the lines already on the page. With 35-unit lines, the
            ' third line on a page sits 70 below the top.
            newPosition = startPosition + m_WorksheetTextPages(pageCount).Height
            rtLine.Top = CInt(newPosition)
            rtLine.Left = CInt(newPage.Left)

            m_WorksheetTextPages(pageCount).RichTextLines.Add(rtLine)
            m_WorksheetTextPages(pageCount).Height += lineHeight
            ' The remaining height can go below zero; the next pass then starts a new page.
            pageHeight -= lineHeight
            lineNumFromTop += 1
            lineCount += 1
        Next

        'Key
        pageWidth = Pages(0).WorkArea.Width
        ' NumericOrder passes False and Rewrite passes True. KeyColor is used in both modes.
        If ReorderType = ReorderTypeEnumeration.NumericOrder Then
            m_ParagraphsAnswerKey.RefreshKeyColor(KeyColor, False)
        Else
            m_ParagraphsAnswerKey.RefreshKeyColor(KeyColor, True)
        End If

        ' lineHeight is not reset here, so the first page-break test for the key uses the height
        ' of the last worksheet line.
        lines = GetRichTextLinesFromParagraphs(m_ParagraphsAnswerKey, pageWidth)

        'cleanup last run
        m_AnswerKeyTextPages.Clear()

        newPage = New RichTextPage
        newPage.Height = 0
        newPage.Width = Pages(0).WorkArea.Width
        newPage.Left = Pages(0).WorkArea.Left
        newPage.Top = Pages(0).WorkArea.Top
        pageHeight = Pages(0).WorkArea.Height

        m_AnswerKeyTextPages.Add(newPage)

        lineCount = 0
        lineNumFromTop = 0
        pageCount = 0
        startPosition = m_AnswerKeyTextPages(0).Top
        newPosition = 0
        For i = 0 To lines.Count - 1
            If pageHeight < lineHeight Then
                ' The key reuses pages that the worksheet layout already created and only adds a
                ' page when the next index does not exist yet.
                If Pages.Count - 1 < pageCount + 1 Then
                    newTable = AddNewPage()

                    'Add page
                    newPage = New RichTextPage
                    newPage.Height = 0
                    newPage.Width = newTable.Width
                    newPage.Left = newTable.Left
                    newPage.Top = newTable.Top
                    pageHeight = newTable.Height
                    pageCount += 1

                Else
                    ' The key text page takes its bounds from the existing page at the new index.
                    pageCount += 1
                    newPage = New RichTextPage
                    newPage.Width = Pages(pageCount).WorkArea.Width
                    newPage.Left = Pages(pageCount).WorkArea.Left
                    newPage.Top = Pages(pageCount).WorkArea.Top

                    startPosition = newPage.Top
                    pageHeight = Pages(pageCount).WorkArea.Height
                End If

                ' Covers both branches; the AddNewPage branch does not set startPosition itself.
                startPosition = newPage.Top
                m_AnswerKeyTextPages.Add(newPage)

                lineNumFromTop = 0
            End If
            rtLine = lines(i)
            lineHeight = rtLine.Height + VerticalSpacing
            newPosition = startPosition + m_AnswerKeyTextPages(pageCount).Height
            rtLine.Top = CInt(newPosition)
            rtLine.Left = CInt(newPage.Left)
            m_AnswerKeyTextPages(pageCount).RichTextLines.Add(rtLine)
            m_AnswerKeyTextPages(pageCount).Height += lineHeight
            pageHeight -= lineHeight
            lineNumFromTop += 1
            lineCount += 1
        Next

    End Sub

    ''' <summary>
    ''' Wraps the paragraph text into lines no wider than width. Characters are held in extraBounds
    ''' until a word ends, then the whole word is added to the current line. Each line's height is
    ''' the largest font height seen so far in the call.
    ''' </summary>
    Private Shared Function GetRichTextLinesFromParagraphs(ByVal paragraphs As RichTextParagraphCollection, ByVal width As Single) As RichTextLineCollection
        Dim lines As New RichTextLineCollection
        Dim lineWidth As Integer = 0
        Dim lineHeight As Integer = 0
        Dim charWidth As Integer = 0
        Dim leftPosition As Single = 0
        Dim topPosition As Integer = 0
        Dim character As RichTextCharacter = Nothing
        Dim workWidth As Single = width
        Dim characterBounds As New RectangleF
        Dim font As Font = Nothing
        'an array of bounds for use when a letter crosses a line
        'this happens when a letter is tall enough that it reaches into the next cell
        Dim extraBounds(1) As RectangleF
        ' extraBounds starts with two slots. Slot GetUpperBound(0) - 1 is the current character,
        ' and the slots below it are the characters of the word still pending.
        Dim cSentences As RichTextSentenceCollection = Nothing
        Dim j As Integer = 0
        Dim cLine As RichTextLine = Nothing
        Dim cSentence As RichTextSentence = Nothing
        Dim twidth As Integer = 0
        Dim twidth2 As Integer = 0
        Dim k As Integer = 0
        Dim k1 As Integer = 0
        Dim firstLineCharacter As Integer = 0

        ' Each paragraph starts on a new line, but lineHeight and leftPosition carry over from the
        ' previous paragraph.
        For j = 0 To paragraphs.Count - 1
            cLine = New RichTextLine
            cSentences = paragraphs(j).Sentences
            For Each cSentence In cSentences
                For k = 0 To cSentence.Characters.Count - 1
                    character = cSentence.Characters(k)
                    font = CType(character.Font, Font)

                    'get the height used to keep the lines from overlapping
                    'the difference in the font heights could cause
                    'the lines to overlap in the preview
                    If font.Height > lineHeight Then
                        ' lineHeight is never lowered, so one large font makes every later line at
                        ' least that tall.
                        lineHeight = font.Height
                    End If

                    'check for a line-feed
                    If character.Text = Convert.ToChar(10) Or character.Text = Convert.ToChar(13) Then
                        'this section is modified because of a screening
                        'issue with the new line characters.

                        'adjust the characters to their real width
                        Dim low As Integer = k - (extraBounds.GetUpperBound(0) - 1)
                        ' Adds the pending word together with the line-feed character itself, then
                        ' closes the line.
                        For k1 = low To k
                            'copy the character
                            character = cSentence.Characters(k1)
                            'copy the left from the adjusted line
                            'do not adjust the width - the extra space is added already
                            'the extra space given to the line is to save results when
                            'a space does not appear at the start of the next line
                            character.Left = CInt(extraBounds(k1 - k + (extraBounds.GetUpperBound(0) - 1)).Left)
                            If Asc(character.Text) = CharConvert.Tab Then
                                ' Every width is scaled by 1.03 before rounding. A tab is six
                                ' times a rounded "T": if "T" measures 10, the tab is CInt(10.3) *
                                ' 6 = 60.
                                character.Width = CInt(StringUtilities.GetStringWidthExactSize("T", font).Width * 1.03) * 6
                            ElseIf Asc(character.Text) = CharConvert.Space Then
                                character.Width = CInt(StringUtilities.GetStringWidthExactSize("t", font).Width * 1.03)
                            Else
                                character.Width = CInt(StringUtilities.GetStringWidthExactSize(character.Text, font).Width * 1.03)
                            End If
                            cLine.Characters.Add(character)
                        Next

                        'save the line and prepare for a new line
                        cLine.Height = lineHeight

                        'add the line to the collection of lines
                        lines.Add(cLine)

                        'get a new line going and reset
                        'the collection capacity
                        cLine = New RichTextLine
                        ' extraBounds goes back to its starting two slots, so the next character
                        ' is written to slot 0.
                        firstLineCharacter = 0
                        ReDim extraBounds(1)
                        lineWidth = 0
                        workWidth = width
                        leftPosition += lineHeight
                        topPosition += lineHeight
                    Else
                        Select Case Asc(character.Text)
                            ' Control codes in these ranges are not measured or added to a line.
                            Case 0 To 8, 11 To 29
                                'do nothing for non-printing characters
                            Case Else
                                'set a bounds for this character. The bounds 
                                'are adjusted before the character is printed
                                characterBounds = New RectangleF(lineWidth, leftPosition, workWidth, font.Height)
                                ' A zero-height font would give a zero-height bounds, so the
                                ' height is kept at least 1.
                                If characterBounds.Height < 1 Then
                                    characterBounds.Height = 1
                                End If

                                'check if this is the start of a new line and buffer it with a space
                                If Asc(character.Text) = CharConvert.Tab Then
                                    ' charWidth decides whether the character fits, while
                                    ' characterBounds.Width holds the width still free on the
                                    ' line.
                                    charWidth = CInt(StringUtilities.GetStringWidthExactSize("T", font).Width * 1.03) * 6
                                Else
                                    charWidth = CInt(StringUtilities.GetStringWidthExactSize(character.Text, font).Width * 1.03)
                                End If
                                ' A space is measured as a "t" so that it has a width that can be
                                ' seen.
                                twidth = CInt(StringUtilities.GetStringWidthExactSize("t", font).Width * 1.03)
                                'use the bounds of the left most character for the whole line.
                                'then when the character equals 0, assign the Left and reset
                                'the value
                                If charWidth < characterBounds.Width Then
                                    'set the extra bounds to the current position
                                    extraBounds(extraBounds.GetUpperBound(0) - 1) = characterBounds
                                    'check for the end of a work
                                    'save the position for a new line
                                    twidth2 = twidth
                                    ' A word ends at a space or at the last character of the
                                    ' sentence, so a pending word never carries into the next
                                    ' sentence.
                                    If Asc(character.Text) = CharConvert.Space Or k = cSentence.Characters.Count - 1 Then
                                        ' The range k - (GetUpperBound(0) - 1) to k covers the
                                        ' pending characters plus the current one, in order.
                                        For k1 = k - (extraBounds.GetUpperBound(0) - 1) To k
                                            'copy the character
                                            character = cSentence.Characters(k1)
                                            'copy the left from the adjusted line
                                            'do not adjust the width - the extra space is added already
                                            'the extra space given to the line is to save results when
                                            'a space does not appear at the start of the next line
                                            character.Left = CInt(extraBounds(k1 - k + (extraBounds.GetUpperBound(0) - 1)).Left)
                                            If Asc(character.Text) = CharConvert.Tab Then
                                                character.Width = CInt(StringUtilities.GetStringWidthExactSize("T", font).Width * 1.03) * 6
                                            ElseIf Asc(character.Text) = CharConvert.Space Then
                                                character.Width = CInt(StringUtilities.GetStringWidthExactSize("t", font).Width * 1.03)
                                            Else
                                                character.Width = CInt(StringUtilities.GetStringWidthExactSize(character.Text, font).Width * 1.03)
                                            End If

                                            cLine.Characters.Add(character)
                                        Next

                                        'add the white space for the new line
                                        lineWidth += twidth2
                                        ' Adds one extra space width for each word that is added.
                                        workWidth -= twidth2

                                        'reset the extra bounds
                                        ReDim extraBounds(0)
                                        ' A non-zero value records that at least one whole word is
                                        ' already on this line.
                                        firstLineCharacter += 1
                                    End If
                                    ' After this, the array grows by one slot, so the next
                                    ' character takes the next position in the pending word.
                                    lineWidth += charWidth
                                    workWidth -= charWidth
                                    'readjust the array
                                    ReDim Preserve extraBounds(extraBounds.GetUpperBound(0) + 1)
                                Else
                                    'Character is too large, check for the spacing existing
                                    'if the character was added then the bounds do not need to
                                    'be reset
                                    If firstLineCharacter = 0 Then
                                        'set the character bounds
                                        extraBounds(extraBounds.GetUpperBound(0) - 1) = characterBounds

                                        'save the characters
                                        For k1 = k - (extraBounds.GetUpperBound(0) - 1) To k
                                            ' The line has no whole word yet, so the word is wider
                                            ' than a line and is broken here; its pending
                                            ' characters fill this line.
                                            character = cSentence.Characters(k1)
                                            character.Font = CType(font, Font)
                                            character.Left = CInt(extraBounds(k1 - k + (extraBounds.GetUpperBound(0) - 1)).Left)
                                            If Asc(character.Text) = CharConvert.Tab Then
                                                character.Width = CInt(StringUtilities.GetStringWidthExactSize("T", font).Width * 1.03) * 6
                                            ElseIf Asc(character.Text) = CharConvert.Space Then
                                                character.Width = CInt(StringUtilities.GetStringWidthExactSize("t", font).Width * 1.03)
                                            Else
                                                character.Width = CInt(StringUtilities.GetStringWidthExactSize(character.Text, font).Width * 1.03)
                                            End If

                                            'add the character to the current line
                                            cLine.Characters.Add(character)
                                        Next
                                        'redimension the extra bounds
                                        ReDim extraBounds(0)
                                    End If

                                    'save the line and prepare for a new line
                                    cLine.Height = lineHeight

                                    'add the line to the collection of lines
                                    lines.Add(cLine)

                                    'get a new line going and reset
                                    'the collection capacity
                                    cLine = New RichTextLine
                                    firstLineCharacter = 0
                                    ' Moves k back to the first pending character so the
                                    ' unfinished word is laid out again on the new line. For "cat"
                                    ' with 't' not fitting, GetUpperBound(0) is 3, and after Next,
                                    ' k points at 'c'.
                                    k -= extraBounds.GetUpperBound(0)
                                    ReDim extraBounds(1)
                                    lineWidth = 0
                                    workWidth = width
                                    leftPosition += lineHeight
                                    topPosition += lineHeight
                                End If
                        End Select
                    End If
                Next
            Next

            ' The last line of a paragraph is kept only if it has characters.
            If cLine.Characters.Count > 0 Then
                'save the line and prepare for a new line
                cLine.Height = lineHeight
                'add the line to the collection of lines
                lines.Add(cLine)
            End If

            'for a paragraph, add an additional row
            If j < paragraphs.Count - 1 Then
                ' Adds a blank line between paragraphs, but none after the last one.
                cLine = New RichTextLine
                cLine.Height = lineHeight
                lines.Add(cLine)
            End If
            'reset the line for the next paragraph
            lineWidth = 0
            workWidth = width
            leftPosition += lineHeight
            topPosition += lineHeight
        Next

        'Return a clone for the original object remains intact for reuse
        Return CType(Utilities.DeepClone(lines), RichTextLineCollection)
    End Function

    Private Sub GenerateActivityData()
        ' Both sets are built from separate deep clones of the same parsed text, so they have the
        ' same paragraph and sentence counts, and scrambling one does not touch the other.
        Dim richText As RichText = RichTextUtilities.ProcessText(Me.RichTextBlock.RtfText)

        Dim paragraph As RichTextParagraph = Nothing

        'Create the paragraphs for the worksheet and answer key
        m_ParagraphsWorksheet.CreateRichTextParagraphs(CType(Utilities.DeepClone(richText), RichText), ReorderType, ScrambleType)
        m_ParagraphsAnswerKey.CreateRichTextParagraphs(CType(Utilities.DeepClone(richText), RichText), ReorderType, ScrambleType)

        ' The same random list is applied to the worksheet and the key, so each item ends up at
        ' the same position in both.
        Dim randomList As MyCollections.TCollection(Of Integer)
        Select Case ScrambleType
            Case SentenceMixUpLevelEnumeration.Paragraphs
                'Randomize paragraphs only
                randomList = Utilities.GetRandomizedIntegers(m_ParagraphsWorksheet.Count)
                ' In NumericOrder the key is scrambled to match the worksheet. In Rewrite the key
                ' keeps the original order.
                If Me.ReorderType = ReorderTypeEnumeration.NumericOrder Then
                    'Scramble the worksheet
                    m_ParagraphsWorksheet = RichTextUtilities.ScrambleParagraphs(m_ParagraphsWorksheet, randomList)
                    ' The worksheet passes False and the key passes True, so the two are numbered
                    ' differently.
                    m_ParagraphsWorksheet.NumberParagraphs(False, KeyColor)

                    'Scramble the key to match
                    m_ParagraphsAnswerKey = RichTextUtilities.ScrambleParagraphs(m_ParagraphsAnswerKey, randomList)
                    m_ParagraphsAnswerKey.NumberParagraphs(True, KeyColor)
                Else
                    'Scramble the worksheet
                    m_ParagraphsWorksheet = RichTextUtilities.ScrambleParagraphs(m_ParagraphsWorksheet, randomList)
                    'Don't bother with the key for reorder
                End If
            Case SentenceMixUpLevelEnumeration.Sentences
                'Randomize Sentences Only
                If Me.ReorderType = ReorderTypeEnumeration.NumericOrder Then
                    Dim p As Integer = 0
                    ' Each paragraph gets its own random list sized to its sentence count, and
                    ' that list is shared with the key paragraph at the same index.
                    For p = 0 To m_ParagraphsWorksheet.Count - 1 Step 1
                        'Randomize Sentences Only for both worksheet and key
                        paragraph = m_ParagraphsWorksheet(p)
                        randomList = Utilities.GetRandomizedIntegers(paragraph.Sentences.Count)
                        paragraph.ScrambleSentences(randomList)
                        paragraph = m_ParagraphsAnswerKey(p)
                        paragraph.ScrambleSentences(randomList)
                    Next
                    'Don't number sentences in rewrite mode -- more confusing for the student
                Else
                    Dim p As Integer = 0
                    For p = 0 To m_ParagraphsWorksheet.Count - 1 Step 1
                        'Randomize Sentences Only for only worksheet
                        paragraph = m_ParagraphsWorksheet(p)
                        randomList = Utilities.GetRandomizedIntegers(paragraph.Sentences.Count)
                        paragraph.ScrambleSentences(randomList)
                    Next
                    'Don't bother to number in rewrite mode -- more confusing for the student
                End If
            ' Sentences are scrambled while worksheet paragraph p still matches key paragraph p,
            ' and only then are the paragraphs reordered.
            Case SentenceMixUpLevelEnumeration.SentencesAndParagraphs
                'Randomize Sentences first
                If Me.ReorderType = ReorderTypeEnumeration.NumericOrder Then
                    'Randomize Sentences Only for both worksheet and key
                    Dim p As Integer = 0
                    For p = 0 To m_ParagraphsWorksheet.Count - 1 Step 1
                        paragraph = m_ParagraphsWorksheet(p)
                        randomList = Utilities.GetRandomizedIntegers(paragraph.Sentences.Count)
                        paragraph.ScrambleSentences(randomList)
                        paragraph = m_ParagraphsAnswerKey(p)
                        paragraph.ScrambleSentences(randomList)
                    Next
                Else
                    'Randomize Sentences Only for only worksheet
                    Dim p As Integer = 0
                    For p = 0 To m_ParagraphsWorksheet.Count - 1 Step 1
                        paragraph = m_ParagraphsWorksheet(p)
                        randomList = Utilities.GetRandomizedIntegers(paragraph.Sentences.Count)
                        paragraph.ScrambleSentences(randomList)
                    Next
                End If
                'Next randomize paragraphs
                randomList = Utilities.GetRandomizedIntegers(m_ParagraphsWorksheet.Count)
                ' A single list is drawn for all paragraphs, after the per-paragraph sentence
                ' lists.
                If Me.ReorderType = ReorderTypeEnumeration.NumericOrder Then
                    'Scramble the worksheet
                    m_ParagraphsWorksheet = RichTextUtilities.ScrambleParagraphs(m_ParagraphsWorksheet, randomList)
                    m_ParagraphsWorksheet.NumberParagraphs(False, KeyColor)

                    'Scramble the key to match
                    m_ParagraphsAnswerKey = RichTextUtilities.ScrambleParagraphs(m_ParagraphsAnswerKey, randomList)
                    m_ParagraphsAnswerKey.NumberParagraphs(True, KeyColor)
                Else
                    'Scramble the worksheet
                    m_ParagraphsWorksheet = RichTextUtilities.ScrambleParagraphs(m_ParagraphsWorksheet, randomList)
                    'Don't bother with the key for reorder
                End If
                'Don't number in rewrite mode -- more confusing to the student

        End Select
    End Sub

    ''' <summary>
    ''' Legacy files are not read for this activity, so nothing is loaded.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)
        'There could never be a legacy version of this file
    End Sub

    Public Overrides Function ReadDocumentProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        Dim nodeIterator As System.Xml.XPath.XPathNodeIterator = Nothing
        Dim textBlockIterator As System.Xml.XPath.XPathNodeIterator = Nothing
        Dim name As String = String.Empty

        ' Settings are read first. When loadSettingsOnly is set, the text and the scrambled
        ' paragraphs are skipped.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")

        If loadSettingsOnly Then Return True

        'Locate the textblock and read it's properties
        nodeIterator = navigator.SelectDescendants("TextBlock", "Schoolhouse Technologies", True)
        ' Only the first TextBlock element found is read.
        nodeIterator.MoveNext()

        'Move to the children of the current node
        textBlockIterator = nodeIterator.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)

        ' Loop through the various elements
        While textBlockIterator.MoveNext()
            name = textBlockIterator.Current.Name
            Select Case name
                Case "Text"
                    ' Of the TextBlock children, only the Text element is used.
                    RichTextBlock.RtfText = textBlockIterator.Current.Value
            End Select
        End While


        'read the worksheet paragraphs and answer key paragraphs
        m_ParagraphsWorksheet.ReadRtf(navigator, "Worksheet")
        ' The element names must match the names written in WriteProperties.
        m_ParagraphsAnswerKey.ReadRtf(navigator, "AnswerKey")

        Return True
    End Function


    Public Overrides Function WriteProperties(ByVal writer As Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As Xml.XmlTextWriter
        ' A Nothing writer is returned unchanged and nothing is written.
        If writer Is Nothing Then Return writer

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")

        ' The write order is settings, TextBlock, Worksheet, then AnswerKey, and
        ' ReadDocumentProperties reads the same names.
        If saveSettingsOnly Then Return writer

        'Save the text block data
        writer.WriteStartElement("TextBlock", "Schoolhouse Technologies")
        writer.WriteElementString("Text", Me.RichTextBlock.RtfText)
        writer.WriteEndElement()

        'Write the worksheet paragraphs and the answer key paragraphs
        writer = m_ParagraphsWorksheet.WriteRtf(writer, "Worksheet")
        writer = m_ParagraphsAnswerKey.WriteRtf(writer, "AnswerKey")

        Return writer
    End Function

#End Region

#Region "Draw, DrawPdf"
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)
        ' A page number past the last page draws nothing.
        If pageNumber > Pages.Count - 1 Then Exit Sub

        Dim rtPage As RichTextPage = Nothing

        'Determine if the worksheet or the answer key should be drawn
        If drawKey Then
            'Draw the answer key or the answer key worksheet
            'the answer key worksheet may not cover all the answer key pages
            If pageNumber < m_AnswerKeyTextPages.Count Then
                If m_AnswerKeyTextPages.Count > 0 Then
                    rtPage = m_AnswerKeyTextPages(pageNumber)
                    ' The key text pages can be fewer than Pages, and the index checks above skip
                    ' any page without text. KeyColor is not passed here; it is applied to the
                    ' paragraphs during layout.
                    rtPage.Draw(graphics, zoom, leftOffset, topOffset, stringFormat,
                               False, False, Color.Red)
                End If
            End If
        Else
            'Draw the worksheet
            If pageNumber < m_WorksheetTextPages.Count Then
                If m_WorksheetTextPages.Count > 0 Then
                    rtPage = m_WorksheetTextPages(pageNumber)
                    rtPage.Draw(graphics, zoom, leftOffset, topOffset, stringFormat,
                               False, False, Color.Red)
                End If
            End If
        End If
    End Sub

    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)
        If pageNumber > Pages.Count - 1 Then Exit Sub

        Dim rtPage As RichTextPage = Nothing

        'Determine if the worksheet or the answer key should be drawn
        If drawKey Then
            'Draw the answer key or the answer key worksheet
            'the answer key worksheet may not cover all the answer key pages
            If pageNumber < m_AnswerKeyTextPages.Count Then
                If m_AnswerKeyTextPages.Count > 0 Then
                    rtPage = m_AnswerKeyTextPages(pageNumber)
                    ' Uses the same page checks as Draw, so the PDF and the screen show the same
                    ' pages.
                    rtPage.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        Else
            'Draw the worksheet
            If pageNumber < m_WorksheetTextPages.Count Then
                If m_WorksheetTextPages.Count > 0 Then
                    rtPage = m_WorksheetTextPages(pageNumber)
                    rtPage.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        End If

    End Sub
#End Region

#Region "IDisposable"

    ' IDisposable
    Private disposedValue As Boolean = False        ' To detect redundant calls

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

                ' Detaches the grid's edit event before the collections are disposed.
                RemoveHandler Display.MyPropertyGrid.OnEditText, AddressOf OnEditText
                'dispose of objects

                If m_ParagraphsWorksheet IsNot Nothing Then
                    m_ParagraphsWorksheet.Dispose()
                End If
                If m_ParagraphsAnswerKey IsNot Nothing Then
                    m_ParagraphsAnswerKey.Dispose()
                End If
                If m_AnswerKeyTextPages IsNot Nothing Then
                    m_AnswerKeyTextPages.Dispose()
                End If
                If m_WorksheetTextPages IsNot Nothing Then
                    m_WorksheetTextPages.Dispose()
                End If


                MyBase.Dispose(disposing)
            End If
        End If
        ' This is set even when disposing is False, so any later call does nothing.
        Me.disposedValue = True
    End Sub

#End Region

#Region "Testing Methods"
    ''' <summary>
    ''' Runs the shared property tests against this instance.
    ''' </summary>
    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub
#End Region
End Class
