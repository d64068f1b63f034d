' Turns a rich-text passage into a dictation worksheet and a matching answer key. Regenerate runs
' the whole chain: RemoveAll blanks each qualifying word in a worksheet copy and underlines and
' colours it in a key copy. It also gathers those words into the word lists, ChangeKeyColor
' recolours the key, and ActivityLayout spreads both texts over pages before DrawPage. Refresh and
' GenerateFromFile skip RemoveAll and lay out the worksheet and key text already held, either
' built earlier or read back from XML. DictationProperties is a separate holder of string and flag
' settings that saves itself to XML and reads itself back.
Imports System.Data
Imports System.Xml
Imports System.Xml.XPath
Imports System.Collections.Generic
Imports System.Diagnostics

Imports System.Globalization
Imports System.Text.RegularExpressions
Imports dbAutoTrack.PDFWriter.Graphics
Imports VisualHint.SmartPropertyGrid
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports ZallaLor.VocabularyWF4.Events

''' <summary>
''' The page list (Pages) is shared: the worksheet layout adds pages, the answer key reuses them and
''' adds more only when it runs longer, and the word bank may add further pages through a delegate.
''' </summary>
Public Class DictationActivity
    Inherits TextActivity

    ''' <summary>
    ''' Builds and draws the word bank below the worksheet text; ActivityLayout sets its Visible
    ''' flag on each layout.
    ''' </summary>
    Dim m_MyWordBank As New WordBank2

    ''' <summary>
    ''' These two blocks are only created here and disposed in Dispose.
    ''' </summary>
    Dim m_WorksheetTextBlock As New RichTextBlock
    Dim m_AnswerKeyTextBlock As New RichTextBlock


    ''' <summary>
    ''' One RichTextPage per printed page, filled by ActivityLayout and indexed by page number in
    ''' Draw and DrawPdf.
    ''' </summary>
    Dim m_WorksheetTextPages As New RichTextPageCollection
    Dim m_AnswerKeyTextPages As New RichTextPageCollection

    ''' <summary>
    ''' Processed worksheet and key text: RemoveAll replaces them, ReadDocumentProperties loads
    ''' them, and ActivityLayout splits them into lines.
    ''' </summary>
    Dim m_WorksheetRichText As New RichText
    Dim m_AnswerKeyRichText As New RichText

    ''' <summary>
    ''' Shared across instances and raised by each constructor, so the Initiate overloads title each
    ''' new activity with a running number.
    ''' </summary>
    Private Shared m_ActivityCount As Integer

    ''' <summary>
    ''' The words shown in the word bank, in the order chosen by WordBank.WordOrder.
    ''' </summary>
    Private _wordBankList As New WordlistCollection
    ''' <summary>
    ''' The words blanked out by RemoveAll, in the order they occur in the text and with duplicates
    ''' kept.
    ''' </summary>
    Private _workingWordlist As New WordlistCollection

    Private _textEditor As String = String.Empty
    Private _keyColor As Color = System.Drawing.Color.Red
    ''' <summary>
    ''' Holds the colour the key text was last drawn in, so ChangeKeyColor knows which colour to
    ''' swap out.
    ''' </summary>
    Private _previousKeyColor As Color = System.Drawing.Color.Red


    Private _numbering As Boolean = True
    Private _replacement As ReplacementEnumerationB = ReplacementEnumerationB.Differentiated
    Private _verticalSpacing As Integer = 15
    Private _wordBank As New WordBankPropertiesA

    Public ReadOnly Property WordBankList() As WordlistCollection
        Get
            Return _wordBankList
        End Get
    End Property

    Public ReadOnly Property WorkingWordlist() As WordlistCollection
        Get
            Return _workingWordlist
        End Get
    End Property


    '' Begin Dictation Properites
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
    <System.ComponentModel.Browsable(True), _
     ForceEditor(), _
     System.ComponentModel.Editor(GetType(EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As Color)
            ' Records the outgoing colour before it is replaced, so a later ChangeKeyColor can
            ' recolour text still painted in the old colour.
            PreviousKeyColor = _keyColor
            _keyColor = value
        End Set
    End Property
    Public Property PreviousKeyColor() As Color
        Get
            Return _previousKeyColor
        End Get
        Set(ByVal value As Color)
            _previousKeyColor = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
    PropertyValueDisplayedAs("", "")> _
    Public Property Numbering() As Boolean
        Get
            Return _numbering
        End Get
        Set(ByVal value As Boolean)
            _numbering = value
        End Set
    End Property
    <PropertyValueDisplayedAs("Differentiated", "Minimum 5", "Minimum 8", "Minimum 10"), _
    System.ComponentModel.Browsable(True)> _
    Public Property Replacement() As ReplacementEnumerationB
        Get
            Return _replacement
        End Get
        Set(ByVal value As ReplacementEnumerationB)
            _replacement = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
    PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Integer)
            _verticalSpacing = value
        End Set
    End Property

    Public Property WordBank() As WordBankPropertiesA
        Get
            Return _wordBank
        End Get
        Set(ByVal value As WordBankPropertiesA)
            _wordBank = value
        End Set
    End Property

    ''' <summary>
    ''' Adds the activity category, then one grid row per setting, each bound by property name to
    ''' this object, and finally lets WordBank append its own rows. Numbering and Replacement, both
    ''' read by RemoveAll, carry the Generate tag. Key Color carries Refresh2, and the other rows
    ''' here carry Refresh1.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim rootCategory As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing
        Dim property1 As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing

        ' The base class gets to add its shared rows first, and the grid it returns is the one the
        ' rows below are added to.
        propGrid = GetInitialProperties(propGrid)

        rootCategory = propGrid.AppendRootCategory(1, "Activity")

        property1 = propGrid.AppendProperty(rootCategory, 7, _
              "Text Editor", Me, "TextEditor", "")
        property1.Property.Feel = propGrid.GetRegisteredFeel("editbutton")

        property1.Property.Tag = PropertyTagEnumeration.Refresh1
        property1.Property.Comment = "Edit and format the text. Press the ellipsis button to open the editor."

        property1 = propGrid.AppendProperty(rootCategory, 1, _
            "Key Color", Me, "KeyColor", "")

        property1.Property.Tag = PropertyTagEnumeration.Refresh2
        property1.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        property1 = propGrid.AppendProperty(rootCategory, 2, _
            "Numbering", Me, "Numbering", "")

        property1.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        property1.Property.Value.Look = New VisualHint.SmartPropertyGrid.PropertyCheckboxLook()

        property1.Property.Tag = PropertyTagEnumeration.Generate
        property1.Property.Comment = "Determines whether the words are numbered."

        property1 = propGrid.AppendProperty(rootCategory, 1, _
            "Replacement", Me, "Replacement", "")

        property1.Property.Feel = propGrid.GetRegisteredFeel("list")
        property1.Property.Comment = "Specifies the minimum number of replacement characters."
        property1.Property.Tag = PropertyTagEnumeration.Generate

        property1 = propGrid.AppendProperty(rootCategory, 5, _
            "Vertical Spacing", Me, "VerticalSpacing", "")
        property1.Property.Feel = propGrid.GetRegisteredFeel("editupdown")

        property1.Property.Tag = PropertyTagEnumeration.Refresh1
        property1.Property.Comment = "Specifies the spacing between the lines. Valid values: 0 to 100"

        ' The row is bound by name to BottomPadding, which ActivityLayout adds under the last
        ' worksheet page as the gap before the word bank.
        property1 = propGrid.AppendProperty(rootCategory, 5, _
            "Bottom Padding", Me, "BottomPadding", "")

        property1.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        property1.Property.Tag = PropertyTagEnumeration.Refresh1
        property1.Property.Comment = "Sets the padding between the text and word bank in hundredths of an inch. Range 5 to 400."

        WordBank.GetProperties(propGrid)
    End Sub

    ''' <summary>
    ''' Counting here, before any Initiate call, means the title number reflects every activity
    ''' created so far.
    ''' </summary>
    Public Sub New()
        m_ActivityCount += 1
        Me.ActivityName = "Dictation"
        TitleText = "Dictation Challenge"
        InstructionsText = "This is a dictation exercise. Fill in the spaces provided as the text is read to you. The exercise will be be marked for both spelling and grammar. To help you check your spelling, a word list has been provided."
    End Sub
    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub
    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        ActivityTitle = ActivityName & " " & m_ActivityCount

    End Sub
    Public Overrides Sub SelectDataFile(ByVal name As String)
        MyBase.Display.SelectDataFile(name)
    End Sub
    ''' <summary>
    ''' For a new activity: one empty page is added, the grid loaded and the page drawn; no text
    ''' exists yet, so no layout runs.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()

        Try

            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            AddNewPage()
            Display.LoadPropertyGrid(Me)
            Zoom = MySettings.AppSettings.Zoom()
            DrawPage()

        Finally
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Settings, word lists and the processed worksheet and key texts have already been read from
    ''' the file, so only recolouring and layout are needed and RemoveAll is not run. Layout is
    ''' skipped when the source text is blank.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()
        Try

            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            Zoom = MySettings.AppSettings.Zoom()
            Display.LoadPropertyGrid(Me)
            AddNewPage()
            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then
                ChangeKeyColor()
                ActivityLayout()
            End If
            DrawPage()

        Finally
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Pages are cleared first because ActivityLayout and the word bank append pages, and leftovers
    ''' from an earlier layout would remain after shorter text. The activity is marked dirty because
    ''' RemoveAll replaces the worksheet, key and word lists.
    ''' </summary>
    Public Overrides Sub Regenerate()
        Try

            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
            Pages.Clear()

            AddNewPage()
            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then
                GenerateActivityData()
                ChangeKeyColor()
                ActivityLayout()
            End If

            DrawPage()
            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True

        Finally
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Redoes recolouring and layout from the texts RemoveAll last built, without blanking words
    ''' again. FillWordBankList reapplies the word order from WorkingWordlist, so a change of order
    ''' or a new random shuffle shows up here.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        Try

            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            SetupDocument()
            FillWordBankList(WorkingWordlist)
            ChangeKeyColor()
            ActivityLayout()
            DrawPage()
            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True

        Finally
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Wraps each text to the width of the first page's work area and stacks its lines, from the
    ''' top, onto RichTextPage objects. Each line takes its height plus VerticalSpacing. The
    ''' worksheet is laid out first and adds pages as it goes; the answer key then reuses those
    ''' pages and adds more only when it is longer. Finally the word bank is placed after the last
    ''' worksheet line.
    ''' </summary>
    Private Sub ActivityLayout()

        Dim count As Integer
        Dim availableHeight As Single
        Dim lineHeight As Integer
        Dim page As Integer


        Dim i As Integer


        Dim line As RichTextLine
        Dim lines As RichTextLineCollection
        Dim textPage As RichTextPage

        ' Every line is wrapped to the first page's width, so later pages are assumed to have the
        ' same work area width.
        Dim tableWidth As Single = Pages.Item(0).WorkArea.Width()

        lines = RichTextUtilities.GetRichTextLines(m_WorksheetRichText, _
            tableWidth, False, 0)
        m_WorksheetTextPages.Clear()


        textPage = New RichTextPage()
        textPage.Height = 0
        textPage.Width = Pages(0).WorkArea.Width
        textPage.Left = Pages(0).WorkArea.Left
        textPage.Top = Pages(0).WorkArea.Top

        availableHeight = Pages(0).WorkArea.Height

        m_WorksheetTextPages.Add(textPage)

        i = 0
        count = 0
        page = 0

        Dim top As Single = CSng(m_WorksheetTextPages(0).Top)
        Dim newTop As Single = 0
        Dim j As Integer
        For j = 0 To lines.Count - 1
            If availableHeight < lineHeight Then
                Dim table As Table = AddNewPage()
                textPage = New RichTextPage
                textPage.Height = 0
                textPage.Width = table.Width()
                textPage.Left = table.Left()
                textPage.Top = table.Top()
                top = CSng(textPage.Top())
                m_WorksheetTextPages.Add(textPage)
                availableHeight = table.Height
                page += 1
                count = 0
            End If

            line = lines(j)
            lineHeight = line.Height + Me.VerticalSpacing

            ' A line's top is the page top plus the heights already stacked on that page, so lines
            ' follow each other with no gaps beyond VerticalSpacing.
            newTop = CSng(top + m_WorksheetTextPages(page).Height)

            line.Top = CInt(newTop)
            line.Left = CInt(textPage.Left())
            m_WorksheetTextPages(page).RichTextLines.Add(line)
            m_WorksheetTextPages(page).Height += lineHeight

            availableHeight -= lineHeight
            count += 1
            i += 1
        Next

        ''''''''' Draw Anser Key

        tableWidth = Pages.Item(0).WorkArea.Width()

        lines = RichTextUtilities.GetRichTextLines(Me.m_AnswerKeyRichText, _
            tableWidth, False, 0)
        m_AnswerKeyTextPages.Clear()


        textPage = New RichTextPage()
        textPage.Height = 0
        textPage.Width = Pages(0).WorkArea.Width
        textPage.Left = Pages(0).WorkArea.Left
        textPage.Top = Pages(0).WorkArea.Top

        availableHeight = Pages(0).WorkArea.Height

        m_AnswerKeyTextPages.Add(textPage)

        i = 0
        count = 0
        page = 0

        top = m_AnswerKeyTextPages(0).Top
        newTop = 0

        Dim k As Integer
        For k = 0 To lines.Count - 1
            If availableHeight < lineHeight Then
                ' Pages left over from the worksheet are reused before any new one is added, so
                ' the key and worksheet share page numbers and Draw can pick either by the same
                ' index.
                If page + 1 > Pages.Count - 1 Then
                    Dim table As Table = AddNewPage()
                    textPage = New RichTextPage
                    textPage.Height = 0
                    textPage.Width = table.Width()
                    textPage.Left = table.Left()
                    textPage.Top = table.Top()
                    top = textPage.Top()
                    m_AnswerKeyTextPages.Add(textPage)
                    availableHeight = table.Height
                    page += 1
                    count = 0
                Else
                    page += 1
                    textPage = New RichTextPage
                    ' When reusing a page, its geometry comes from that page's work area rather
                    ' than from a newly added table.
                    textPage.Width = Pages(page).WorkArea.Width()
                    textPage.Left = Pages(page).WorkArea.Left()
                    textPage.Top = Pages(page).WorkArea.Top()
                    top = textPage.Top()
                    m_AnswerKeyTextPages.Add(textPage)
                    availableHeight = Pages(page).WorkArea.Height()
                    count = 0

                End If


            End If

            line = lines(k)
            lineHeight = line.Height + Me.VerticalSpacing

            newTop = CSng(top + m_AnswerKeyTextPages(page).Height)

            line.Top = CInt(newTop)
            line.Left = CInt(textPage.Left())
            m_AnswerKeyTextPages(page).RichTextLines.Add(line)
            m_AnswerKeyTextPages(page).Height += lineHeight
            availableHeight -= lineHeight
            count += 1
            i += 1
        Next

        ' The padding is added to the last worksheet page's height so AddWordBank, which starts
        ' below that height, leaves the gap.
        m_WorksheetTextPages((m_WorksheetTextPages.Count - 1)).Height += BottomPadding


        ' The word bank is built only when it is switched on and has words; otherwise it is hidden
        ' so Draw does not show an old bank.
        If WordBank.Visible = True And Me.WordBankList.Count > 0 Then
            m_MyWordBank.Visible = True
            AddWordBank()
        Else
            m_MyWordBank.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds WordBankList from the given words in the order set by WordBank.WordOrder, using a
    ''' ListBox as a scratch list. An empty input returns at once and leaves WordBankList as it was.
    ''' </summary>
    Private Sub FillWordBankList(ByVal wordlist As WordlistCollection)
        If wordlist.Count = 0 Then
            Return
        End If
        Dim wordBank1 As New ListBox
        Dim i As Integer

        For i = 0 To wordlist.Count - 1
            wordBank1.Items.Add(wordlist(i).Word)
        Next
        Select Case WordBank.WordOrder
            Case WordOrderEnumeration.Alphabetical
                ' The ListBox's own sort gives the alphabetical order.
                wordBank1.Sorted = True
            Case WordOrderEnumeration.Original
            Case WordOrderEnumeration.Random
                ' The random order reads the items through indexes placed in numbers by
                ' RandomGenerator, one per word, then copies them back into the first list.
                Dim result As New RandomGenerator
                Dim numbers(wordBank1.Items.Count - 1) As Integer

                result.RandomNumbers(numbers)
                Dim wordBank2 As New ListBox
                Dim j As Integer
                For j = 0 To wordBank1.Items.Count - 1
                    wordBank2.Items.Add(wordBank1.Items(numbers(j)))
                Next
                wordBank1.Items.Clear()
                wordBank1.Items.AddRange(wordBank2.Items)
        End Select

        ' The bank list is cleared and refilled, so repeated calls never pile up words; duplicate
        ' words in the input stay as separate entries.
        WordBankList.Clear()
        For i = 0 To wordBank1.Items.Count - 1
            Dim item As New WordItem
            item.Word = wordBank1.Items(i).ToString
            WordBankList.Add(item)
        Next
    End Sub
    ''' <summary>
    ''' Places the word bank on the last page under the final worksheet text page. It passes the
    ''' page's left and width, the bottom of that text, the height left after the text, the page
    ''' index, the words and the WordBank styling. A delegate to AddNewPage lets the bank add pages
    ''' when it does not fit.
    ''' </summary>
    Private Sub AddWordBank()
        Dim top As Single
        Dim width As Single
        Dim available As Single
        Dim index As Integer = Pages.Count - 1

        Dim table As Table = Pages(index).WorkArea

        top = table.Left
        width = table.Width
        ' The bottom of the last worksheet text page, BottomPadding included, is where the word
        ' bank begins.
        available = m_WorksheetTextPages((m_WorksheetTextPages.Count - 1)).Top + _
            m_WorksheetTextPages((m_WorksheetTextPages.Count - 1)).Height
        Dim height As Single = table.Height() - m_WorksheetTextPages((m_WorksheetTextPages.Count - 1)).Height

        Dim newPageDelegate As New Activity.AddNewPageDelegate(AddressOf AddNewPage)

        m_MyWordBank.Build(top, width, available, height, index, WordBankList, _
            WordBank.Border.Color, WordBank.Border.LineWidth, WordBank.Border.Visible, WordBank.TextCase, WordBank.TextFont, _
            WordBank.Columns, WordBank.TextColor, WordBank.Numbered, newPageDelegate)

    End Sub
    ''' <summary>
    ''' Swaps PreviousKeyColor for KeyColor only in the answer key text; the worksheet text has no
    ''' key colour.
    ''' </summary>
    Private Sub ChangeKeyColor()
        m_AnswerKeyRichText.ChangeKeyColor(Me.PreviousKeyColor, Me.KeyColor)
    End Sub
    Private Sub GenerateActivityData()
        RemoveAll()
    End Sub

    ''' <summary>
    ''' Walks the plain text of two RichTextBox copies of the source, one for the worksheet and one
    ''' for the key. Each word that begins after whitespace is replaced in the worksheet by an
    ''' optional "[#]" and underscores. In the key the same word gets the marker, the key colour,
    ''' underlining and space padding. Both replacements have the same length, so the two boxes stay
    ''' aligned and the index k is valid in both.
    ''' </summary>
    Private Sub RemoveAll()

        Dim found As Boolean
        Dim k As Integer = 0
        Dim test As String = String.Empty
        Dim workingwordBank As New ListBox
        Dim item As WordItem
        Dim formatLength As Integer
        Dim numberingText As String = String.Empty
        Dim replacementLength As Integer
        Dim replacementStr As String
        Dim line As Integer
        Dim languageCharacters As String
        Dim workingRtf As RichTextBox
        Dim answerKeyRtf As RichTextBox
        Dim _underline As System.Drawing.Font
        Dim index As Integer
        Dim testLength As Integer
        Dim selectionLength As Integer
        Dim selectedText As String = String.Empty
        Dim testText As String = String.Empty
        Dim formattedAnswerText As String = String.Empty


        ' The "[#]" marker is three characters, and formatLength keeps k in step with it;
        ' ReorderNumbering later turns each marker into a running number.
        If Me.Numbering = True Then
            numberingText = "[#]"
            formatLength = 3
        Else
            numberingText = String.Empty
            formatLength = 0
        End If

        workingwordBank.BeginUpdate()


        ' Word characters are the script characters from the app settings plus apostrophe, hyphen
        ' and typographic apostrophe, so contractions and hyphenated words form a single blank.
        languageCharacters = MySettings.AppSettings.LangScript & "'-’"
        workingRtf = New RichTextBox
        answerKeyRtf = New RichTextBox
        workingRtf.Rtf = Me.RichTextBlock.RtfText
        answerKeyRtf.Rtf = Me.RichTextBlock.RtfText

        ' Starts at 1 so a word at the very start of the text qualifies without any whitespace
        ' before it.
        Dim onSpace As Integer = 1
        ' replacementLength 0 makes each blank as long as its word; the minimum settings make
        ' every blank at least that long, so short words cannot be told apart by length.
        Select Case Replacement
            Case ReplacementEnumerationB.Differentiated
                replacementLength = 0
            Case ReplacementEnumerationB.Min5
                replacementLength = 5
            Case ReplacementEnumerationB.Min8
                replacementLength = 8
            Case ReplacementEnumerationB.Min10
                replacementLength = 10
            Case Else
                replacementLength = 0
        End Select

        replacementStr = String.Empty

        ' TextLength is read again on each pass because replacements change the text's length; the
        ' last character is never examined.
        While k < workingRtf.TextLength - 1


            workingRtf.Select(k, 1)
            ' Taken from Text: Mono selects nothing at the end of an empty paragraph.
            test = workingRtf.Text.Substring(k, 1)

            ' Space, line feed and tab are the only separators. found makes a run of them count
            ' once, and any other character clears it.
            If test = Convert.ToChar(32) OrElse test = Convert.ToChar(10) OrElse test = Convert.ToChar(9) Then
                If found = True Then
                Else
                    onSpace += 1
                    found = True
                End If

            Else
                found = False

                ' onSpace is reset to 0 after each replacement, so a new word qualifies only after
                ' whitespace. Non-word characters between them do not reset it: in "(cat" the word
                ' is still taken, while in "cat.dog" only "cat" is.
                If onSpace >= 1 Then

                    index = languageCharacters.IndexOf(test.ToLower(CultureInfo.CurrentCulture), StringComparison.OrdinalIgnoreCase)
                    If index <> -1 Then
                        Dim tempCounter As Integer = k
                        selectionLength = 0
                        Dim i As Integer
                        ' Counts consecutive word characters from k, looking at no more than 31,
                        ' so a longer word is cut at 31 characters.
                        For i = k To k + 30
                            If i > workingRtf.Text.Length - 1 Then
                                Exit For
                            Else
                                testText = workingRtf.Text.Substring(i, 1)

                                index = languageCharacters.IndexOf(testText.ToLower(CultureInfo.CurrentCulture), StringComparison.OrdinalIgnoreCase)

                                If index = -1 Then
                                    Exit For
                                Else
                                    selectionLength += 1
                                End If

                            End If
                        Next


                        workingRtf.SelectionStart = tempCounter
                        workingRtf.SelectionLength = selectionLength
                        answerKeyRtf.SelectionStart = tempCounter
                        answerKeyRtf.SelectionLength = selectionLength
                        selectedText = answerKeyRtf.SelectedText
                        ' The key word keeps its font family and size but its style becomes plain
                        ' underline. When the selection spans several fonts SelectionFont can be
                        ' Nothing; that error and an ArgumentException from the Font constructor
                        ' are swallowed, leaving that word without the underline.
                        _underline = answerKeyRtf.SelectionFont

                        answerKeyRtf.SelectionColor = Me.KeyColor
                        Try
                            answerKeyRtf.SelectionFont = New Drawing.Font(_underline.FontFamily, _underline.Size(), FontStyle.Underline)

                        Catch ex As ArgumentException

                        Catch ex As NullReferenceException

                        End Try

                        formattedAnswerText = String.Empty
                        ' Differentiated: as many underscores as letters, so "apple" gets five,
                        ' and testLength equals the word length.
                        If replacementLength = 0 Then
                            testLength = selectedText.Length
                            Dim j As Integer
                            For j = 1 To testLength

                                formattedAnswerText += "_"
                            Next
                        Else

                            ' Min mode: the loop below writes testLength + 1 underscores. "cat"
                            ' with Min5 gets testLength 5, so six underscores. "example" with Min5
                            ' gets testLength 6, so seven underscores, one per letter.
                            If selectedText.Length > replacementLength Then
                                testLength = selectedText.Length - 1
                            Else
                                testLength = replacementLength
                            End If
                            Dim j As Integer
                            For j = 0 To testLength
                                formattedAnswerText += "_"
                            Next

                            replacementStr = String.Empty
                            ' Pads the key word to the blank's length: "cat" with Min5 gets 5 - 3
                            ' + 1 = 3 spaces, so "cat   " matches the six underscores. A word
                            ' longer than the minimum gets none, because the loop's upper bound is
                            ' negative.
                            For j = 0 To replacementLength - selectedText.Length
                                replacementStr += " "
                            Next
                        End If

                        ' Assigning SelectedText replaces the selected word in each box, keeping
                        ' the two texts the same length from this point on.
                        workingRtf.SelectedText = (numberingText & formattedAnswerText)
                        answerKeyRtf.SelectedText = (numberingText & selectedText & replacementStr)

                        ' Together with the k += 1 below, k moves past formatLength + testLength
                        ' characters. In Differentiated mode that is just past the blank. In the
                        ' minimum modes it stops on the blank's last underscore, which is skipped
                        ' because onSpace is now 0.
                        k = k + ((formatLength) + testLength - 1)

                        workingwordBank.Items.Add(selectedText)
                        onSpace = 0
                    End If
                End If
            End If

            k += 1
        End While

        workingwordBank.EndUpdate()

        ' WorkingWordlist is rebuilt from the scratch list in text order; FillWordBankList then
        ' derives the displayed bank from it.
        WorkingWordlist.Clear()

        For line = 0 To workingwordBank.Items.Count - 1
            item = New WordItem
            item.Word = workingwordBank.Items(line).ToString
            WorkingWordlist.Add(item)
        Next

        FillWordBankList(WorkingWordlist)

        Dim reorderedWorksheetRTF As String = String.Empty
        Dim reorderedAnswerRTF As String = String.Empty

        ' Numbering runs on the finished RTF of both boxes, so worksheet and key get the same
        ' numbers in the same places.
        reorderedWorksheetRTF = ReorderNumbering(workingRtf.Rtf)
        reorderedAnswerRTF = ReorderNumbering(answerKeyRtf.Rtf)

        ' Both processed texts are replaced here, and ActivityLayout and Draw read them from these
        ' fields.
        m_WorksheetRichText = RichTextUtilities.ProcessText(reorderedWorksheetRTF)
        m_AnswerKeyRichText = RichTextUtilities.ProcessText(reorderedAnswerRTF)

    End Sub
    ''' <summary>
    ''' First rewrites every bracketed run in the RTF string to "[#]". It then walks the plain text
    ''' and replaces each '#' with a counter starting at 1, so "[#] ... [#]" becomes "[1] ... [2]".
    ''' After a multi-digit number the walk lands on a digit, not '#', and moves on; the length is
    ''' re-read on each pass.
    ''' </summary>
    Private Function ReorderNumbering(ByVal rtf As String) As String
        Dim position As Integer

        Dim reorderText As String = String.Empty
        Dim workingRtf As New RichTextBox
        workingRtf.Rtf = rtf
        workingRtf.Rtf = Regex.Replace(workingRtf.Rtf, "\[.*?\]", "[#]")

        Dim numberCounter As Integer
        While position < workingRtf.TextLength - 1
            workingRtf.Select(position, 1)

            reorderText = workingRtf.SelectedText
            If reorderText = "#" Then
                numberCounter += 1
                workingRtf.SelectedText = CStr(numberCounter)
            End If
            position += 1
        End While
        Return workingRtf.Rtf


    End Function
    ''' <summary>
    ''' Reads in the order WriteProperties writes: activity settings and word bank settings, then,
    ''' unless only settings are wanted, both word lists, the source RTF and the processed worksheet
    ''' and key texts. It always returns True.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        WordBank.ReadProperties(navigator)
        If loadSettingsOnly = True Then
            Return True
        End If
        WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        WordBankList.ReadProperties(navigator, "WordBankList")

        ' Only the first TextBlock element, in the same namespace WriteProperties uses, is read;
        ' its Text child holds the source RTF.
        Dim descendantIterator As XPathNodeIterator = navigator.SelectDescendants("TextBlock", _
                "Schoolhouse Technologies", True)

        descendantIterator.MoveNext()

        Dim childIterator As XPathNodeIterator = _
            descendantIterator.Current().SelectChildren(XPathNodeType.Element)

        Dim elementName As String
        While childIterator.MoveNext()
            elementName = childIterator.Current.Name
            Select Case elementName
                Case "Text"
                    Me.RichTextBlock.RtfText = childIterator.Current.Value
            End Select
        End While

        m_WorksheetRichText.ReadRtf(navigator, "Worksheet")
        m_AnswerKeyRichText.ReadRtf(navigator, "AnswerKey")

        Return True
    End Function
    ''' <summary>
    ''' Writes the activity settings and WordBank settings, and stops there when only settings are
    ''' wanted. Otherwise it adds both word lists, the source RTF in a TextBlock element, and the
    ''' processed worksheet and answer key texts. A null writer is returned unchanged.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter
        If writer Is Nothing Then
            Return writer
        End If
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = WordBank.WriteProperties(writer)

        If saveSettingsOnly = True Then
            Return writer
        End If

        writer = WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = WordBankList.WriteProperties(writer, "WordBankList")

        writer.WriteStartElement("TextBlock", "Schoolhouse Technologies")

        writer.WriteElementString("Text", Me.RichTextBlock.RtfText)

        writer.WriteEndElement()
        writer = m_WorksheetRichText.WriteRtf(writer, "Worksheet")
        writer = m_AnswerKeyRichText.WriteRtf(writer, "AnswerKey")

        Return writer
    End Function
    ''' <summary>
    ''' Draws either the answer key or the worksheet page for the given number, then always the word
    ''' bank. A page number past the laid-out text pages draws no text, so pages that hold only the
    ''' word bank still render.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, _
                                ByVal leftOffset As Integer, ByVal topOffset As Integer, _
                                        ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)
        If pageNumber > Pages.Count - 1 Then
            Return
        End If

        Dim textPage As RichTextPage


        If drawKey = True Then
            If pageNumber < m_AnswerKeyTextPages.Count Then
                If m_AnswerKeyTextPages.Count > 0 Then
                    textPage = m_AnswerKeyTextPages.Item(pageNumber)
                    textPage.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
                End If
            End If
        Else
            If pageNumber < m_WorksheetTextPages.Count Then
                If m_WorksheetTextPages.Count > 0 Then


                    textPage = m_WorksheetTextPages.Item(pageNumber)
                    textPage.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
                End If
            End If
        End If

        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
    End Sub
    ''' <summary>
    ''' Matches Draw, but renders to PDF graphics; the key or worksheet choice and the page bounds
    ''' checks are the same.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)
        If pageNumber > Pages.Count - 1 Then
            Return
        End If

        Dim textPage As RichTextPage


        If drawKey = True Then
            If pageNumber < m_AnswerKeyTextPages.Count Then
                If m_AnswerKeyTextPages.Count > 0 Then
                    textPage = m_AnswerKeyTextPages.Item(pageNumber)
                    textPage.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        Else
            If pageNumber < m_WorksheetTextPages.Count Then
                If m_WorksheetTextPages.Count > 0 Then


                    textPage = m_WorksheetTextPages.Item(pageNumber)
                    textPage.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        End If

        m_MyWordBank.DrawPdf(pageNumber, graphics)
    End Sub
    ''' <summary>
    ''' Stops a second Dispose call from disposing the members again.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

                ' Detaches the property grid's edit event from this instance before its owned
                ' objects are disposed.
                RemoveHandler Display.MyPropertyGrid.OnEditText, AddressOf OnEditText
                If Not m_MyWordBank Is Nothing Then
                    m_MyWordBank.Dispose()
                End If


                If Not m_WorksheetTextBlock Is Nothing Then
                    m_WorksheetTextBlock.Dispose()
                End If

                If Not m_AnswerKeyTextBlock Is Nothing Then
                    m_AnswerKeyTextBlock.Dispose()
                End If

                If Not m_AnswerKeyTextPages Is Nothing Then
                    m_AnswerKeyTextPages.Dispose()
                End If


                If Not m_WorksheetTextPages Is Nothing Then
                    m_WorksheetTextPages.Dispose()
                End If

                If Not m_WorksheetRichText Is Nothing Then
                    m_WorksheetRichText.Dispose()
                End If

                If Not m_AnswerKeyRichText Is Nothing Then
                    m_AnswerKeyRichText.Dispose()
                End If

                If Not _workingWordlist Is Nothing Then
                    _workingWordlist.Dispose()
                End If


                If Not _wordBankList Is Nothing Then
                    _wordBankList.Dispose()
                End If

                If Not _wordBank Is Nothing Then
                    _wordBank.Dispose()
                End If

                ' The base class is disposed only on an explicit dispose, while disposedValue is
                ' set on every call.
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub
    ''' <summary>
    ''' Runs the shared property checks against this activity.
    ''' </summary>
    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub
End Class

''' <summary>
''' A plain bag of dictation settings kept as strings plus one numbering flag, saved to and read
''' from XML by name through XmlUtilities.
''' </summary>
Public Class DictationProperties

    Private _dictationWordIncrement As String = "None"
    Private _minimumWordLength As String = "5"
    Private _removeSpecific As String = String.Empty
    Private _dictationLine As String = "Auto"
    Private _dictationText As String = String.Empty
    Private _dictationAnswerText As String = String.Empty
    Private _dictationCutWords As String = String.Empty
    Private _dictationNumbering As Boolean = True


    <System.ComponentModel.Browsable(True)> _
    Public Property DictationWordIncrement() As String
        Get
            Return _dictationWordIncrement
        End Get
        Set(ByVal value As String)
            _dictationWordIncrement = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property MinimumWordLength() As String
        Get
            Return _minimumWordLength
        End Get
        Set(ByVal value As String)
            _minimumWordLength = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property RemoveSpecific() As String
        Get
            Return _removeSpecific
        End Get
        Set(ByVal value As String)
            _removeSpecific = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property DictationLine() As String
        Get
            Return _dictationLine
        End Get
        Set(ByVal value As String)
            _dictationLine = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    Public Property DictationText() As String
        Get
            Return _dictationText
        End Get
        Set(ByVal value As String)
            _dictationText = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
      Public Property DictationAnswerText() As String
        Get
            Return _dictationAnswerText
        End Get
        Set(ByVal value As String)
            _dictationAnswerText = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
      Public Property DictationCutWords() As String
        Get
            Return _dictationCutWords
        End Get
        Set(ByVal value As String)
            _dictationCutWords = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
  Public Property DictationNumbering() As Boolean
        Get
            Return _dictationNumbering
        End Get
        Set(ByVal value As Boolean)
            _dictationNumbering = value
        End Set
    End Property

    ''' <summary>
    ''' Wraps the reflected properties in a DictationProperties element; a null writer passes
    ''' through untouched.
    ''' </summary>
    Public Function WriteProperties(ByVal writer As XmlTextWriter) As XmlTextWriter
        If writer IsNot Nothing Then
            writer.WriteStartElement("DictationProperties", "Schoolhouse Technologies")

            writer = XmlUtilities.WriteProperties(writer, Me, "Properties")

            writer.WriteEndElement()
        End If

        Return writer

    End Function

    ''' <summary>
    ''' Reads from the first DictationProperties element found below the navigator; a null navigator
    ''' leaves every setting at its default.
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPathNavigator)
        If navigator IsNot Nothing Then
            Dim iterator As XPathNodeIterator = navigator.SelectDescendants("DictationProperties", _
                    "Schoolhouse Technologies", True)

            iterator.MoveNext()

            Dim settingsNavigator As XPathNavigator = iterator.Current
            XmlUtilities.ReadProperties(settingsNavigator, Me, "Properties")
        End If

    End Sub
End Class
