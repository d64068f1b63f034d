' Turns the rich text in RichTextBlock into a punctuation-practice worksheet and a matching answer
' key. GenerateActivityData makes two copies of the text. It strips the chosen marks from the
' worksheet copy and lowers its capitals. In the key copy it marks the same characters and colors
' them with KeyColor, and it tallies each removed character into an answer-bank word list.
' ActivityLayout then wraps both copies into page-sized blocks and places the answer bank after
' the key text. Draw and DrawPdf show either the worksheet or the key for a page, with the bank on
' both. Settings and the RTF text are saved and loaded as XML, with a separate loader for legacy
' files.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.XPath
Imports VisualHint.SmartPropertyGrid

''' <summary>
''' Represent Punctuation_Practice_Blank Activity. 
''' </summary>
Public Class PunctuationActivity
    Inherits TextActivity

#Region "Private Fields"

    ''' <summary>
    ''' Answer bank built by AddAnswerBank from m_PunctuationList and drawn in both worksheet and
    ''' key views.
    ''' </summary>
    Private m_MyWordBank As New WordBank2

    Private m_WorksheetTextBlock As New RichTextBlock
    Private m_AnswerKeyTextBlock As New RichTextBlock

    ''' <summary>
    ''' Page-sized blocks of wrapped worksheet lines. Index n matches Pages(n) and is rebuilt on
    ''' every ActivityLayout.
    ''' </summary>
    Private m_WorksheetTextPages As New RichTextPageCollection
    Private m_AnswerKeyTextPages As New RichTextPageCollection

    ''' <summary>
    ''' Worksheet copy of the text, with removals applied. The key copy below is a deep clone taken
    ''' before any removal, so the two share character indexes until the removal loop runs.
    ''' </summary>
    Private m_WorksheetRichText As New RichText
    Private m_AnswerKeyRichText As New RichText

    ''' <summary>
    ''' One entry per distinct removed character (capitals share the label "ABC"), in the order
    ''' first met while scanning the text from its end.
    ''' </summary>
    Private m_PunctuationCounts As New MyCollections.TCollection(Of PunctuationCount)

    ''' <summary>
    ''' Display form of m_PunctuationCounts, one WordItem per entry, rebuilt from scratch in
    ''' GenerateActivityData.
    ''' </summary>
    Private m_PunctuationList As New WordlistCollection

    ''' <summary>
    ''' Shared by every instance in the process and never decremented, so the number in a new title
    ''' counts every activity of this type constructed so far.
    ''' </summary>
    Private Shared m_ActivityCount As Integer

    Private _textEditor As String = String.Empty
    Private _keyColor As Color = Color.Red

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Whatever is assigned, the setter stores String.Empty, so this property always reads back
    ''' empty.
    ''' </summary>
    <TypeConverter(GetType(GenericTypeConverter))>
    Public Property TextEditor As String
        Get
            Return _textEditor
        End Get
        Set(ByVal value As String)
            value = String.Empty
            _textEditor = value
        End Set
    End Property

    ''' <summary>
    ''' The key color is applied only inside GenerateActivityData, so changing it takes effect after
    ''' the data is generated again.
    ''' </summary>
    <Browsable(True)>
    <Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))>
    <ForceEditor>
    Public Property KeyColor As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As Color)
            ' The old color is kept before the new one is stored, so PreviousKeyColor always holds
            ' the value from just before the last assignment.
            PreviousKeyColor = _keyColor
            _keyColor = value
        End Set
    End Property

    Public Property PreviousKeyColor As Color = Color.Red

    <Browsable(True)>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100)>
    Public Property VerticalSpacing As Integer = 15

    ''' <summary>
    ''' Selects which characters GenerateActivityData removes, and holds the slash-separated custom
    ''' list.
    ''' </summary>
    Public Property PunctuationRemovals As New PunctuationRemovalProperties

    ''' <summary>
    ''' Look and visibility of the answer bank. Its Visible flag decides whether ActivityLayout
    ''' builds the bank at all.
    ''' </summary>
    Public Property AnswerBank As New AnswerBankProperties

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Fills the property grid with the common rows from GetInitialProperties, then this activity's
    ''' rows, then the rows of the removal and answer-bank settings. The Tag on each row tells the
    ''' grid's handling which kind of rebuild a change needs.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException(NameOf(propGrid))
        End If

        Dim catActivity As PropertyEnumerator = Nothing
        Dim item As PropertyEnumerator = Nothing

        ' The base helper returns the grid it filled, and the activity category is appended to
        ' that returned grid.
        propGrid = GetInitialProperties(propGrid)

        '=== Activity ==============================================================
        catActivity = propGrid.AppendRootCategory(1, "Activity")
        'Text Editor
        item = propGrid.AppendProperty(catActivity, 7, "Text Editor", Me, NameOf(TextEditor), "")
        ' Shows an ellipsis button; the row's own value stays empty because of the TextEditor
        ' setter.
        item.Property.Feel = propGrid.GetRegisteredFeel("editbutton")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Edit and format the text. Press the ellipsis button to open the editor."
        'Key Color
        item = propGrid.AppendProperty(catActivity, 1, "Key Color", Me, NameOf(KeyColor), "")
        ' KeyColor carries the Generate tag, while the spacing rows carry Refresh1. Refresh only
        ' lays pages out again and does not rerun GenerateActivityData, which is the only place
        ' the color is applied to the key text.
        item.Property.Tag = PropertyTagEnumeration.Generate
        item.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."
        'Vertical Spacing
        item = propGrid.AppendProperty(catActivity, 5, "Vertical Spacing", Me, NameOf(VerticalSpacing), "")
        item.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Specifies the spacing between the lines. Valid values: 0 to 100"
        'Bottom Padding
        item = propGrid.AppendProperty(catActivity, 5, "Bottom Padding", Me, NameOf(BottomPadding), "")
        item.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Sets the padding between the text and answer bank in hundredths of an inch. Range 5 to 400."

        '=== Punctuation Removal ==============================================
        PunctuationRemovals.GetProperties(propGrid)

        '=== Answer Bank =====================================================
        AnswerBank.GetProperties(propGrid)
    End Sub

    ''' <summary>
    ''' Represent Punctuation_Practice_Blank Activity.
    ''' </summary>
    Public Sub New()
        ' Each construction bumps the shared counter before the default title and instructions are
        ' set.
        MyBase.New()
        m_ActivityCount += 1
        ActivityName = "Punctuation"
        TitleText = "Punctuation Practice"
        InstructionsText = "All of the capital letters, periods and commas have been removed from the text blow. Use your red correction pen to write the capital letters, periods and commas where they belong. The answer bank at the end of the text shows how many capital letters, periods and commas have been removed from the text."
    End Sub

    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ' Numbers the title from the shared counter; for example, the third instance created gives
        ' "Punctuation 3".
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    ''' <summary>
    ''' Call the shared method that loads the actviity's data file.
    ''' </summary>
    ''' <param name="name">Name of the file.</param>
    Public Overrides Sub SelectDataFile(ByVal name As String)
        ' Passes the file name on to the shared display object.
        Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' Generate Control To Send To Printer
    ''' </summary>
    Public Overrides Sub GenerateOriginal()
        ' Builds a single blank page for a new activity without generating any data. The wait
        ' cursor is restored in Finally even if a step throws.
        Try
            'set the cursor to an hour glass
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' Puts a first page in place before drawing.
            AddNewPage()

            'load the property grid with current properties
            Display.LoadPropertyGrid(Me)
            Zoom = MySettings.AppSettings.Zoom

            DrawPage()
        Finally
            'set the cursor back to default
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Used after a document has been loaded. Zoom is set before the property grid is loaded, and
    ''' one page is added before any data work, because ActivityLayout reads Pages(0).
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        Try
            'set the cursor to an hour glass
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Zoom = MySettings.AppSettings.Zoom

            'load the property grid with current properties
            Display.LoadPropertyGrid(Me)

            AddNewPage()
            ' Blank or whitespace-only text leaves just the empty first page; no data or layout is
            ' produced.
            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then
                GenerateActivityData()
                ActivityLayout()
            End If

            DrawPage()
        Finally
            'set the cursor back to default
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds everything from the current text and settings, including the removals, the counts
    ''' and the key coloring, and then marks the activity as changed.
    ''' </summary>
    Public Overrides Sub Regenerate()
        Try
            'set the cursor to an hour glass
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ' Clearing first means AddNewPage starts again from page 0, so the page indexes used
            ' by ActivityLayout and Draw line up with the new layout.
            Pages.Clear()

            AddNewPage()
            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then
                GenerateActivityData()
                ActivityLayout()
            End If

            DrawPage()
            FormWorkspace.MenuUpdate()
            ' Marks the document as changed so it can be saved.
            ActivityIsDirty = True
        Finally
            'set the cursor back to default
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the existing worksheet and key text again without calling GenerateActivityData.
    ''' Removals, counts and key coloring stay as they were last generated, and only layout settings
    ''' such as spacing or padding take effect.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            'set the cursor to an hour glass
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            ' Prepares the document before the layout is rebuilt from the stored text.
            SetupDocument()
            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then
                ' Reuses m_WorksheetRichText and m_AnswerKeyRichText from the last generation.
                ActivityLayout()
            End If

            DrawPage()
            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True
        Finally
            'set the cursor back to default
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the worksheet text and then the key text to the width of the first page. It stacks the
    ''' lines into page blocks, starting a new block when the remaining height runs out. The key
    ''' reuses pages the worksheet already added and adds more only when it needs them. Last, it
    ''' pads the final key block and places the answer bank below it.
    ''' </summary>
    Private Sub ActivityLayout()
        ' Every page is assumed to have the width of the first page's work area.
        Dim LineWidth As Single = CType(Pages(0).WorkArea.Width, Single)

        ' Splits the worksheet text into lines no wider than LineWidth. Each line's Top and Left
        ' are then set below, so the lines are changed in place.
        Dim richTextLines As RichTextLineCollection = RichTextUtilities.GetRichTextLines(m_WorksheetRichText, LineWidth, False, 0)
        Dim thisRichTextLine As RichTextLine
        Dim lineHeight As Integer

        'init variables
        Dim index As Integer = 0
        Dim lineCount As Integer = 0
        Dim pageCount As Integer = 0
        Dim position As Single
        Dim thisPagePosition As Single
        Dim textHeight As Single

        'init the rich text page
        Dim RichTextPage As New RichTextPage
        ' Old blocks are discarded so a second layout does not add to the previous one.
        m_WorksheetTextPages.Clear()
        RichTextPage.Height = 0
        RichTextPage.Width = Pages(0).WorkArea.Width
        RichTextPage.Left = Pages(0).WorkArea.Left
        RichTextPage.Top = Pages(0).WorkArea.Top
        textHeight = Pages(0).WorkArea.Height
        m_WorksheetTextPages.Add(RichTextPage)
        thisPagePosition = m_WorksheetTextPages(0).Top

        index = 0
        lineCount = 0
        pageCount = 0

        'add line to rich text page/ add/ new page as needed
        For lineIndex As Integer = 0 To richTextLines.Count - 1

            If textHeight < lineHeight Then
                ' The worksheet always adds a page on overflow. The key loop below first reuses
                ' the pages added here.
                Dim newTable As Table = AddNewPage()

                'setup rich text page
                RichTextPage = New RichTextPage
                RichTextPage.Height = 0
                RichTextPage.Width = newTable.Width
                RichTextPage.Left = newTable.Left
                RichTextPage.Top = newTable.Top
                thisPagePosition = RichTextPage.Top
                m_WorksheetTextPages.Add(RichTextPage)

                ' The new page starts with its full height available, and later lines are placed
                ' at its top plus the block's running height.
                textHeight = newTable.Height
                pageCount += 1
                lineCount = 0
            End If

            thisRichTextLine = richTextLines(lineIndex)
            ' The slot height is the wrapped height plus VerticalSpacing. It is used both to move
            ' the next line down and to reduce the space left.
            lineHeight = thisRichTextLine.Height + VerticalSpacing

            'position richtextline
            position = thisPagePosition + m_WorksheetTextPages(pageCount).Height
            ' Lines are placed below the running total of earlier slot heights on this page. For
            ' example, with page top 100 and slots of 35, the fourth line sits at 205.
            thisRichTextLine.Top = position
            thisRichTextLine.Left = RichTextPage.Left

            'add line to rich text page
            m_WorksheetTextPages(pageCount).RichTextLines.Add(thisRichTextLine)
            ' The block's height grows by the slot, so it always equals the sum of the slots of
            ' the lines it holds.
            m_WorksheetTextPages(pageCount).Height += lineHeight
            ' textHeight may go negative when a tall line does not fit; the next pass then starts
            ' a new page.
            textHeight -= lineHeight

            lineCount += 1
            index += 1
        Next

        'ANSWER KEY
        LineWidth = CType(Pages(0).WorkArea.Width, Single)

        ' The key text still holds every removed character, so it is wrapped separately from the
        ' worksheet.
        richTextLines = RichTextUtilities.GetRichTextLines(m_AnswerKeyRichText, LineWidth, False, 0)
        'init the rich text page
        RichTextPage = New RichTextPage
        ' The key is laid out from the first page again, sharing pages with the worksheet.
        m_AnswerKeyTextPages.Clear()
        RichTextPage.Height = 0
        RichTextPage.Width = Pages(0).WorkArea.Width
        RichTextPage.Left = Pages(0).WorkArea.Left
        RichTextPage.Top = Pages(0).WorkArea.Top
        textHeight = Pages(0).WorkArea.Height
        m_AnswerKeyTextPages.Add(RichTextPage)
        index = 0
        lineCount = 0
        pageCount = 0
        thisPagePosition = m_AnswerKeyTextPages(0).Top

        'add line to rich text page
        For lineIndex As Integer = 0 To richTextLines.Count - 1

            If textHeight < lineHeight Then
                ' Pages.Count - 1 is the last page index. A page is added only when the next key
                ' block would go past it; otherwise the next existing page's work area is reused.
                If pageCount + 1 > Pages.Count - 1 Then
                    Dim newTable As Table = AddNewPage()

                    'setup rich text page
                    RichTextPage = New RichTextPage
                    RichTextPage.Height = 0
                    RichTextPage.Width = newTable.Width
                    RichTextPage.Left = newTable.Left
                    RichTextPage.Top = newTable.Top
                    thisPagePosition = RichTextPage.Top
                    m_AnswerKeyTextPages.Add(RichTextPage)

                    textHeight = newTable.Height
                    pageCount += 1
                    lineCount = 0
                Else
                    ' Reuses a page the worksheet loop already added, taking its position and size
                    ' from that page's work area.
                    pageCount += 1
                    RichTextPage = New RichTextPage
                    RichTextPage.Width = Pages(pageCount).WorkArea.Width
                    RichTextPage.Left = Pages(pageCount).WorkArea.Left
                    RichTextPage.Top = Pages(pageCount).WorkArea.Top
                    thisPagePosition = RichTextPage.Top
                    m_AnswerKeyTextPages.Add(RichTextPage)

                    textHeight = Pages(pageCount).WorkArea.Height
                    lineCount = 0
                End If
            End If

            ' Key lines use the same slot rule (height plus VerticalSpacing) as the worksheet
            ' lines.
            thisRichTextLine = richTextLines(lineIndex)
            lineHeight = thisRichTextLine.Height + VerticalSpacing

            'position richtextline
            position = thisPagePosition + m_AnswerKeyTextPages(pageCount).Height
            thisRichTextLine.Top = position
            thisRichTextLine.Left = RichTextPage.Left

            'add line to rich text page
            m_AnswerKeyTextPages(pageCount).RichTextLines.Add(thisRichTextLine)
            m_AnswerKeyTextPages(pageCount).Height += lineHeight
            textHeight -= lineHeight

            lineCount += 1

            index += 1
        Next

        'add the bottom padding
        m_AnswerKeyTextPages(m_AnswerKeyTextPages.Count - 1).Height += BottomPadding

        'ANSWER BANK
        If AnswerBank.Visible = True Then
            ' The bank is built only when it is visible. When it is hidden, the bank's Visible
            ' flag is turned off, so whatever it drew before is no longer shown.
            m_MyWordBank.Visible = True
            AddAnswerBank()
        Else
            m_MyWordBank.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Layout the word bank.
    ''' </summary>
    ''' <remarks>
    ''' This type of word bank isn't really for a multiple choice activity.
    ''' This type of word bank is used to display the occurance of various punctuation. 
    ''' </remarks>
    Private Sub AddAnswerBank()
        ' Places the bank on the last page, starting just below the last key block. That block's
        ' height already includes BottomPadding, so the padding becomes the gap between the text
        ' and the bank. For example, with a 1000-high work area and a 640-high last block, the
        ' bank starts 640 below the block top and gets 360 of height.
        Dim pageNumber As Integer = Pages.Count - 1
        Dim thisPage As Table = Pages(pageNumber).WorkArea

        Dim left As Single = thisPage.Left
        ' The height left for the bank is the work area height minus the space the last key block
        ' uses.
        Dim wordBankHeight As Single = thisPage.Height - m_AnswerKeyTextPages(m_AnswerKeyTextPages.Count - 1).Height
        Dim width As Single = thisPage.Width
        Dim top As Single = m_AnswerKeyTextPages(m_AnswerKeyTextPages.Count - 1).Top + m_AnswerKeyTextPages(m_AnswerKeyTextPages.Count - 1).Height

        ' Lets Build call AddNewPage when it needs another page.
        Dim addPage As New AddNewPageDelegate(AddressOf AddNewPage)

        ' OriginalCase keeps entries such as "ABC" and the punctuation marks exactly as they were
        ' stored in the word list.
        m_MyWordBank.Build(left, _
                            width, _
                            top, _
                            wordBankHeight, _
                            pageNumber, _
                            m_PunctuationList, _
                            AnswerBank.Border.Color, _
                            AnswerBank.Border.LineWidth, _
                            AnswerBank.Border.Visible, _
                            TextCaseExtendedEnumeration.OriginalCase, _
                            AnswerBank.TextFont, _
                            AnswerBank.Columns, _
                            AnswerBank.TextColor, _
                            AnswerBank.Numbered,
                            addPage)
    End Sub

    ''' <summary>
    ''' Fill Punctuation 
    ''' </summary>
    ''' <remarks>
    '''   <para> Here we fill the correct information for each punctuation </para>
    ''' </remarks>
    Private Sub GenerateActivityData()
        ' Builds both text copies and the tally. Characters are visited from the last to the
        ' first. Removing one from the worksheet copy then shifts only characters already visited,
        ' so the same index still names the same character in the unshortened key copy. For
        ' example, "The Cat." with periods and capitals selected gives worksheet "the cat", and
        ' its list reads "1 (.)" then "2 (ABC)".
        Dim plainText As New RichTextBox
        Dim plainText2 As New RichTextBox
        Dim character As String = String.Empty
        Dim removals() As String

        ' Converts the stored RTF into a character-level RichText that can be edited one character
        ' at a time.
        m_WorksheetRichText = RichTextUtilities.ProcessText(Me.RichTextBlock.RtfText)
        ' A deep clone keeps the key's characters separate, so removals and lowercasing on the
        ' worksheet never reach the key.
        m_AnswerKeyRichText = CType(Utilities.DeepClone(m_WorksheetRichText), RichText)

        plainText.Rtf = Me.RichTextBlock.RtfText
        plainText2.Rtf = Me.RichTextBlock.RtfText
        plainText.Dispose()
        plainText2.Dispose()

        ' Counts start from zero on every generation, so a regenerate does not add to old totals.
        m_PunctuationCounts.Clear()

        'get values from property grid
        removals = Nothing
        ' Blank custom text leaves removals as Nothing, and the custom step is then skipped.
        If PunctuationRemovals.CustomRemove.Trim = String.Empty Then
        Else
            removals = Split(PunctuationRemovals.CustomRemove, "/")
        End If

        For index As Integer = m_WorksheetRichText.Characters.Count - 1 To 0 Step -1
            character = m_WorksheetRichText.Characters(index).Text
            ' Recorded before the built-in rules, so the custom step can tell whether one of them
            ' already removed this character.
            Dim charCount As Integer = m_WorksheetRichText.Characters.Count
            'do selected periods
            If PunctuationRemovals.Periods = True And character = "." Then
                'remove period from text but keep it in the answer key
                m_WorksheetRichText.RemoveText(index, 1)
                ' The worksheet loses the character, while the key keeps it and marks it for the
                ' key color.
                m_AnswerKeyRichText.Characters(index).Emphasis = True
                AddToPunctuationCounts(character)
            End If
            'do selected commas
            If PunctuationRemovals.Commas = True And character = "," Then
                'remove comma from text but keep it in the answer key
                m_WorksheetRichText.RemoveText(index, 1)
                m_AnswerKeyRichText.Characters(index).Emphasis = True
                AddToPunctuationCounts(character)
            End If
            'do selected colons
            If PunctuationRemovals.Colons = True And character = ":" Then
                'remove colon from text but keep it in the answer key
                m_WorksheetRichText.RemoveText(index, 1)
                m_AnswerKeyRichText.Characters(index).Emphasis = True
                AddToPunctuationCounts(character)
            End If
            'do selected semicolons
            If PunctuationRemovals.Semicolons = True And character = ";" Then
                'remove semicolon from text but keep it in the answer key
                m_WorksheetRichText.RemoveText(index, 1)
                m_AnswerKeyRichText.Characters(index).Emphasis = True
                AddToPunctuationCounts(character)
            End If
            'do selected question marks
            If PunctuationRemovals.Questions = True And character = "?" Then
                'remove questions from text but keep it in the answer key
                m_WorksheetRichText.RemoveText(index, 1)
                m_AnswerKeyRichText.Characters(index).Emphasis = True
                AddToPunctuationCounts(character)
            End If
            'do selected exclamations
            If PunctuationRemovals.Exclamations = True And character = "!" Then
                'remove exclamation from text but keep it in the answer key
                m_WorksheetRichText.RemoveText(index, 1)
                m_AnswerKeyRichText.Characters(index).Emphasis = True
                AddToPunctuationCounts(character)
            End If
            'do selected hyphens
            If PunctuationRemovals.Hyphens = True And character = "-" Then
                'remove hyphen from text but keep it in the answer key
                m_WorksheetRichText.RemoveText(index, 1)
                m_AnswerKeyRichText.Characters(index).Emphasis = True
                AddToPunctuationCounts(character)
            End If
            'do selected apostrophes
            If PunctuationRemovals.Apostrophes = True And character = Chr(39) Or _
                    PunctuationRemovals.Apostrophes = True And character = "’" Then
                'remove apostraphes from text but keep it in the answer key
                m_WorksheetRichText.RemoveText(index, 1)
                ' And binds tighter than Or, so this matches the straight or the curly apostrophe
                ' only when apostrophes are selected. The two are tallied as separate entries
                ' because the character text differs.
                m_AnswerKeyRichText.Characters(index).Emphasis = True
                AddToPunctuationCounts(character)
            End If
            'do selected quotations
            If PunctuationRemovals.Quotations = True And character = Chr(34) Then
                'remove quotation marks from text but keep it in the answer key
                m_WorksheetRichText.RemoveText(index, 1)
                m_AnswerKeyRichText.Characters(index).Emphasis = True
                AddToPunctuationCounts(character)
            End If
            'do all uppercase
            If PunctuationRemovals.NoUppercase = True And Char.IsUpper(character) Then
                'lowercase the letter in the text but keep it in the answer key
                m_WorksheetRichText.Characters(index).Text = character.ToLower(Globalization.CultureInfo.CurrentCulture)
                ' The letter stays in the worksheet in lower case, by the current culture, so the
                ' character count is unchanged.
                m_AnswerKeyRichText.Characters(index).Emphasis = True
                ' All capitals share the single label "ABC" instead of one entry per letter.
                AddToPunctuationCounts("ABC")
            End If

            'do custom
            If Not removals Is Nothing AndAlso removals.Length > 0 Then
                For index1 As Integer = 0 To removals.Length - 1
                    ' The count check skips the custom list when a built-in rule already removed
                    ' this character, for example "." listed while Periods is on. Lowercasing
                    ' keeps the count, so a capital listed here is still removed.
                    If character = removals(index1) AndAlso m_WorksheetRichText.Characters.Count = charCount Then
                        'remove custom marks from text but keep it in the answer key
                        m_WorksheetRichText.RemoveText(index, 1)
                        m_AnswerKeyRichText.Characters(index).Emphasis = True
                        AddToPunctuationCounts(character)
                        Exit For
                    End If
                Next
            End If
        Next

        'set word list values
        m_PunctuationList.Clear()
        Dim thisWordItem As WordItem
        'set up word list
        For Each punctuation As PunctuationCount In m_PunctuationCounts
            thisWordItem = New WordItem
            ' Entries read as count then character, for example "3 (,)".
            thisWordItem.Word = punctuation.Count & " (" & punctuation.Character & ")"
            m_PunctuationList.Add(thisWordItem)
        Next

        ' Applies KeyColor to the key only after every mark is set. A later color change shows
        ' only after this method runs again.
        m_AnswerKeyRichText.AddEmphasis(KeyColor)
    End Sub

    ''' <summary>
    ''' Adds one to the entry for the character, or adds a new entry with a count of 1 the first
    ''' time it is seen.
    ''' </summary>
    Private Sub AddToPunctuationCounts(ByVal character As String)
        'check if the item is in the list
        Dim contains As Boolean = AddPunctuationToCount(character)

        ' False means no entry matched, so one is created here.
        If contains = False Then
            Dim newpunctuation As New PunctuationCount
            newpunctuation.Character = character
            newpunctuation.Count = 1

            m_PunctuationCounts.Add(newpunctuation)
        End If
    End Sub

    ''' <summary>
    ''' Scans the tally in order and adds one to the first entry whose text matches. It returns
    ''' whether a match was found, and the search cost grows with the number of distinct characters.
    ''' </summary>
    Private Function AddPunctuationToCount(ByVal character As String) As Boolean
        Dim contains As Boolean

        For Each punctuation As PunctuationCount In m_PunctuationCounts
            If punctuation.Character = character Then
                punctuation.Count += 1
                contains = True
                Exit For
            End If
        Next

        Return contains
    End Function

#Region "Read/Write XML"

    ''' <summary>
    ''' Reads a legacy file: the common settings, then name/type/value triples nested up to three
    ''' levels under the first ActivitySettings element, then the plain text. Both the old "No..."
    ''' names and the newer names map onto the same properties.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)
        ' Common settings are loaded by the base class before this activity's own settings.
        LoadLegacyCommonActivitySettings(navigator)

        Dim thisDataCollection As New DataCollection
        Dim thisDataItem As DataItem = Nothing

        '============================================================================
        'LOAD SETTINGS FROM LEGACY FILE
        Dim SettingParentNode As XPathNodeIterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        ' Only the first ActivitySettings element found is read.
        SettingParentNode.MoveNext()
        'Create an XPathNodeIterator for the child nodes of the Activity Node
        Dim SettingSubNodes As XPathNodeIterator = SettingParentNode.Current.SelectChildren(XPathNodeType.Element)
        ' Each level repeats the same pattern. A Name element creates a new item, Type fills it,
        ' and Value completes it and adds it to the collection, so each setting is expected in the
        ' order Name, Type, Value.
        While SettingSubNodes.MoveNext

            'Create an XPathNodeIterator for the 'data' for the settings fields.
            Dim WordBankSubNodes As XPathNodeIterator = SettingSubNodes.Current.SelectChildren(XPathNodeType.Element)

            'loop through the settings fields
            Dim settingItem As String
            While WordBankSubNodes.MoveNext()
                settingItem = WordBankSubNodes.Current.Name
                Select Case settingItem
                    Case "Name"
                        'assign a new data item and load the name
                        thisDataItem = New DataItem
                        thisDataItem.ItemA = WordBankSubNodes.Current.Value
                    Case "Type"
                        'set the type
                        thisDataItem.ItemB = WordBankSubNodes.Current.Value
                    Case "Value"
                        'set the value and add data item to collection
                        thisDataItem.ItemC = WordBankSubNodes.Current.Value
                        thisDataCollection.Add(thisDataItem)
                End Select
                'Create an XPathNodeIterator for the 'data' for the settings fields.
                Dim LineNumberSubNodes As XPathNodeIterator = WordBankSubNodes.Current.SelectChildren(XPathNodeType.Element)

                'loop through the settings fields
                Dim settingItem1 As String
                While LineNumberSubNodes.MoveNext()
                    settingItem1 = LineNumberSubNodes.Current.Name
                    Select Case settingItem1
                        Case "Name"
                            'assign a new data item and load the name
                            thisDataItem = New DataItem
                            thisDataItem.ItemA = LineNumberSubNodes.Current.Value
                        Case "Type"
                            'set the type
                            thisDataItem.ItemB = LineNumberSubNodes.Current.Value
                        Case "Value"
                            'set the value and add data item to collection

                            thisDataItem.ItemC = LineNumberSubNodes.Current.Value
                            thisDataCollection.Add(thisDataItem)
                    End Select

                    ' The same pattern one level deeper, for settings grouped under another
                    ' element.
                    Dim SubLineNumberSubNodes As XPathNodeIterator = LineNumberSubNodes.Current.SelectChildren(XPathNodeType.Element)

                    'loop through the settings fields
                    Dim settingItem2 As String
                    While SubLineNumberSubNodes.MoveNext()
                        settingItem2 = SubLineNumberSubNodes.Current.Name
                        Select Case settingItem2
                            Case "Name"
                                'assign a new data item and load the name
                                thisDataItem = New DataItem
                                thisDataItem.ItemA = SubLineNumberSubNodes.Current.Value
                            Case "Type"
                                'set the type
                                thisDataItem.ItemB = SubLineNumberSubNodes.Current.Value
                            Case "Value"
                                'set the value and add data item to collection
                                thisDataItem.ItemC = SubLineNumberSubNodes.Current.Value
                                thisDataCollection.Add(thisDataItem)
                        End Select
                    End While
                End While
            End While
        End While

        'assign new properties to activity
        For Each thisDataItem In thisDataCollection

            ' Names that are not listed are ignored. CInt and the string helpers convert the
            ' stored text, so a numeric setting such as LineSpacing must hold a number.
            Select Case thisDataItem.ItemA
                Case "LineSpacing"
                    VerticalSpacing = CInt(thisDataItem.ItemC)
                Case "NoPeriods", "Periods"
                    PunctuationRemovals.Periods = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "NoCommas", "Commas"
                    PunctuationRemovals.Commas = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "NoApostrophes", "Apostrophes"
                    PunctuationRemovals.Apostrophes = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "NoColons", "Colons"
                    PunctuationRemovals.Colons = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "NoHyphens", "Hyphens"
                    PunctuationRemovals.Hyphens = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "NoExclamations", "Exclamations"
                    PunctuationRemovals.Exclamations = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "NoQuestions", "Questions"
                    PunctuationRemovals.Questions = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "NoQuotations", "Quotations"
                    PunctuationRemovals.Quotations = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "NoSemicolons", "Semicolons"
                    PunctuationRemovals.Semicolons = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "NoUppercase", "Uppercase"
                    PunctuationRemovals.NoUppercase = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "CustomRemove", "CustomRemove"
                    PunctuationRemovals.CustomRemove = thisDataItem.ItemC
                Case "AnswerBankFont"
                    AnswerBank.TextFont = FontUtilities.GetFontFromString(thisDataItem.ItemC)
                Case "AnswerBankColor"
                    AnswerBank.TextColor = Utilities.GetColorFromString(thisDataItem.ItemC)
                Case "AnswerBankVisible"
                    AnswerBank.Visible = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "AnswerBankNumbered"
                    AnswerBank.Numbered = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "AnswerBankBorderVisible", "WordBankBorderVisible"
                    AnswerBank.Border.Visible = Utilities.GetBooleanFromYesNo(thisDataItem.ItemC)
                Case "AnswerBankBorderColor", "WordBankBorderColor"
                    AnswerBank.Border.Color = Utilities.GetColorFromString(thisDataItem.ItemC)
                Case "AnswerBankBorderWidth", "WordBankBorderWidth"
                    AnswerBank.Border.LineWidth = CInt(thisDataItem.ItemC)
                Case "AnswerBankColumns"
                    AnswerBank.Columns = CInt(thisDataItem.ItemC)
            End Select

        Next

        'Is this called to load a document just for a settings copy?
        If loadSettingsOnly Then
            ' A settings-only copy leaves the current text untouched.
            Exit Sub
        End If
        '============================================================================
        'LOAD TEXT FROM LEGACY FILE
        'LOAD QUESTION TEXT FROM LEGACY FILE
        'Create an XPathNodeIterator for the child nodes of the Activity Node
        SettingParentNode = navigator.SelectDescendants("TextBlock", "Schoolhouse Technologies", True)
        SettingParentNode.MoveNext()
        'Create an XPathNodeIterator for the child nodes of the Activity Node
        SettingSubNodes = SettingParentNode.Current.SelectChildren(XPathNodeType.Element)
        While SettingSubNodes.MoveNext
            Select Case SettingSubNodes.Current.Name
                Case "Text"
                    ' Legacy text is stored as plain text and turned into RTF before it is
                    ' assigned.
                    Me.RichTextBlock.RtfText = RichTextUtilities.ConvertPlaintextToRichText(SettingSubNodes.Current.Value)
            End Select

        End While
    End Sub

    ''' <summary>
    ''' Reads the current format: the activity properties from "MyActivity", then the removal and
    ''' answer-bank settings, then the RTF text. It returns True whenever it reaches a return.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        ' Properties are read in the same order WriteProperties writes them.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")

        PunctuationRemovals.ReadProperties(navigator)
        AnswerBank.ReadProperties(navigator)

        '============================================================================
        'Is this called to load a document just for a settings copy?
        If loadSettingsOnly Then
            ' A settings copy stops before the text is read.
            Return True
        End If

        Dim SettingParentNode As XPathNodeIterator = navigator.SelectDescendants("TextBlock", "Schoolhouse Technologies", True)
        SettingParentNode.MoveNext()

        'Create an XPathNodeIterator for the child nodes of the Activity Node
        Dim SettingSubNodes As XPathNodeIterator = SettingParentNode.Current.SelectChildren(XPathNodeType.Element)
        While SettingSubNodes.MoveNext
            Select Case SettingSubNodes.Current.Name

                Case "Text"
                    ' The current format stores RTF directly, so no conversion is needed as in the
                    ' legacy loader.
                    Me.RichTextBlock.RtfText = SettingSubNodes.Current.Value

            End Select
        End While

        Return True
    End Function

    ''' <summary>
    ''' Writes the same three groups that ReadDocumentProperties reads, followed by the text unless
    ''' only settings are wanted.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As XmlTextWriter, ByVal saveSettingsOnly As Boolean) As XmlTextWriter
        ' A Nothing writer is returned unchanged and nothing is written.
        If writer Is Nothing Then Return writer

        ' Each helper returns the writer, which is then passed on to the next one.
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")

        writer = PunctuationRemovals.WriteProperties(writer)
        writer = AnswerBank.WriteProperties(writer)


        '============================================================================
        'Is this called to save a document just for a settings copy?
        If saveSettingsOnly = True Then Return writer
        '============================================================================

        ' Write out the rtfText from the RichTextBlock Object
        writer.WriteStartElement("TextBlock", "Schoolhouse Technologies")
        ' The RTF goes into a Text element inside TextBlock, in the same namespace the readers
        ' search.
        writer.WriteElementString("Text", Me.RichTextBlock.RtfText)
        writer.WriteEndElement()

        Return writer
    End Function

#End Region

#Region "Drawing"

    ''' <summary>
    ''' Draws the key or the worksheet block for one page, chosen by drawKey, and then the answer
    ''' bank, which is drawn in both views.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)

        ' Page numbers beyond the layout's pages draw nothing.
        If pageNumber > Pages.Count - 1 Then Exit Sub

        Dim thisPage As RichTextPage

        ' The two block lists can hold different numbers of pages, so each list is checked against
        ' its own count.
        If drawKey Then
            If pageNumber < m_AnswerKeyTextPages.Count Then
                If m_AnswerKeyTextPages.Count > 0 Then
                    thisPage = m_AnswerKeyTextPages(pageNumber)
                    thisPage.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
                End If
            End If
        Else
            If pageNumber < m_WorksheetTextPages.Count Then
                If m_WorksheetTextPages.Count > 0 Then
                    thisPage = m_WorksheetTextPages(pageNumber)
                    thisPage.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
                End If
            End If
        End If
        ' Handed the page number, so only the part of the bank on this page is drawn.
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
    End Sub

    ''' <summary>
    ''' PDF form of Draw, with the same page and key selection.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)
        If pageNumber > Pages.Count - 1 Then Exit Sub

        Dim thisPage As RichTextPage

        If drawKey Then
            If pageNumber < m_AnswerKeyTextPages.Count Then
                If m_AnswerKeyTextPages.Count > 0 Then
                    thisPage = m_AnswerKeyTextPages(pageNumber)
                    thisPage.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        Else
            If pageNumber < m_WorksheetTextPages.Count Then
                If m_WorksheetTextPages.Count > 0 Then
                    thisPage = m_WorksheetTextPages(pageNumber)
                    thisPage.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        End If
        ' The bank is drawn in PDF for both the worksheet and the key, as in Draw.
        m_MyWordBank.DrawPdf(pageNumber, graphics)
    End Sub

#End Region

    ''' <summary>
    ''' Set at the end of Dispose so that later calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean    ' To detect redundant calls

    ''' <summary>
    ''' On the first call with disposing True, it detaches the grid's edit-text handler. It then
    ''' releases the word bank, text pages, rich text and settings objects, and then calls the base
    ''' Dispose.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Detaching OnEditText stops the property grid from holding a reference to this
                ' activity.
                RemoveHandler Display.MyPropertyGrid.OnEditText, AddressOf OnEditText
                If Not m_MyWordBank Is Nothing Then m_MyWordBank.Dispose()
                If Not m_PunctuationCounts Is Nothing Then m_PunctuationCounts = Nothing
                If Not m_PunctuationList Is Nothing Then m_PunctuationList.Dispose()
                If Not m_AnswerKeyTextBlock Is Nothing Then m_AnswerKeyTextBlock.Dispose()
                If Not m_AnswerKeyTextPages Is Nothing Then m_AnswerKeyTextPages.Dispose()
                If Not m_WorksheetTextBlock Is Nothing Then m_WorksheetTextBlock.Dispose()
                If Not m_WorksheetTextPages Is Nothing Then m_WorksheetTextPages.Dispose()
                If Not m_WorksheetRichText Is Nothing Then m_WorksheetRichText.Dispose()
                If Not m_AnswerKeyRichText Is Nothing Then m_AnswerKeyRichText.Dispose()
                ' These are the backing fields of AnswerBank and PunctuationRemovals.
                If Not _answerBank Is Nothing Then _answerBank.Dispose()
                If Not _punctuationRemovals Is Nothing Then _punctuationRemovals.Dispose()

                'Mod That Mandated By The Class We Inherited From
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Runs the shared property test on this instance.
    ''' </summary>
    Public Overrides Sub RunTests()
        Me.TestProperties(Me)
    End Sub

#End Region

End Class
