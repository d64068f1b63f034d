''' <summary>
''' Builds a cloze worksheet and its answer key from a rich-text source. The worksheet and answer
''' RTF are kept in MyProperties, turned into RichText objects, and laid out line by line into page
''' collections sized to each page's work area. A word bank of the cut words follows the worksheet
''' text. Regenerate runs the full chain GenerateActivityData → CreateRichText → FillWordBankList →
''' ActivityLayout → DrawPage, while Refresh skips data generation and only rebuilds from the stored
''' cloze texts. The editor dialog writes its results back to MyProperties and calls Refresh(2); the
''' XML readers and writer persist the same state, and Draw/DrawPdf render either the key pages or
''' the worksheet pages plus the word bank.
''' </summary>
Public Class ClozeActivity
    Inherits TextActivity
    ''' <summary>
    ''' Laid-out word bank: AddWordBank builds it, ActivityLayout sets its Visible flag, and
    ''' Draw/DrawPdf ask it to paint its part of each page.
    ''' </summary>
    Private m_MyWordBank As New WordBank2
    ''' <summary>
    ''' Only its RtfText is used, as a copy of the source text the cloze was last seeded from;
    ''' GenerateActivityData compares it with RichTextBlock to detect a changed source.
    ''' </summary>
    Private m_WorksheetTextBlock As New RichTextBlock
    Private m_AnswerKeyTextBlock As New RichTextBlock
    ''' <summary>
    ''' Answer-key lines placed into pages by ActivityLayout; Draw and DrawPdf index it by page
    ''' number when drawing the key.
    ''' </summary>
    Private m_AnswerTextPages As New RichTextPageCollection
    ''' <summary>
    ''' Worksheet lines placed into pages by ActivityLayout; the last page's Top plus Height also
    ''' marks where the word bank starts.
    ''' </summary>
    Private m_ModifiedTextPages As New RichTextPageCollection
    ''' <summary>
    ''' Processed worksheet text from CreateRichText or the file readers; ActivityLayout wraps it
    ''' into lines, and it is saved under "Worksheet".
    ''' </summary>
    Private m_WorksheetRichText As New RichText
    ''' <summary>
    ''' Processed answer-key text, built like the worksheet text and saved under "AnswerKey".
    ''' </summary>
    Private m_AnswerKeyRichText As New RichText
    ''' <summary>
    ''' Shared by all instances and raised once per construction, so Initiate numbers titles by how
    ''' many activities exist at that moment; the third one constructed is titled "Cloze 3".
    ''' </summary>
    Private Shared m_ActivityCount As Integer
    ''' <summary>
    ''' Guards Dispose so the cleanup body runs at most once.
    ''' </summary>
    Private disposedValue As Boolean

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")> _
    Public Sub New()
        ' Counted before any other setup, so the number is already current when Initiate builds
        ' the title.
        m_ActivityCount += 1
        Me.ActivityName = "Cloze"
        Me.TitleText = "Cloze Challenge"

        Me.InstructionsText = "A number of words have been removed from the text and placed in a word bank. Use the words from the word bank to" & _
            " fill in the blanks in the text. Write the words in the blanks provided."

        ' Every instance subscribes to the shared grid's edit event; Dispose removes the handler
        ' again, so until then each live instance receives OnEdit.
        AddHandler Display.MyPropertyGrid.OnEdit, AddressOf OnEdit

    End Sub

    ''' <summary>
    ''' Fills the grid with the inherited initial properties, then an "Activity" category of five
    ''' entries bound to this object by property name, then the word bank's own properties; a null
    ''' grid throws at once.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim category As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing
        Dim propEnum As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing

        ' The grid returned here is the one every following entry is appended to.
        propGrid = GetInitialProperties(propGrid)

        category = propGrid.AppendRootCategory(1, "Activity")

        propEnum = propGrid.AppendProperty(category, 7, "Text Editor", Me, "TextEditor", "")
        ' The "editbutton" feel supplies the ellipsis button; the TextEditor and ClozeEditor
        ' setters discard any value, so these two entries exist only to host that button.
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("editbutton")
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "Edit and format the text. Press the ellipsis button to open the editor."

        propEnum = propGrid.AppendProperty(category, 6, "Cloze Editor", Me, "ClozeEditor", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("editbutton")
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "Customize the cloze worksheet. Press the ellipsis button to open the editor."

        propEnum = propGrid.AppendProperty(category, 1, "Key Color", Me, "KeyColor", "")
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh3
        propEnum.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        propEnum = propGrid.AppendProperty(category, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "Specifies the spacing between the lines. Valid values: 0 to 100"

        propEnum = propGrid.AppendProperty(category, 5, "Bottom Padding", Me, "BottomPadding", "")
        propEnum.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        propEnum.Property.Tag = PropertyTagEnumeration.Refresh1
        propEnum.Property.Comment = "Sets the padding between the text and word bank in hundredths of an inch. Range 5 to 400."

        ' Word bank entries are appended last, after the Activity category.
        Me.WordBank.GetProperties(propGrid)
    End Sub

    ''' <summary>
    ''' Handles any grid edit whose PropertyId is EditButton by opening the cloze editor seeded with
    ''' the source RTF and the current cloze settings; OK copies every value back and refreshes,
    ''' while Cancel leaves MyProperties untouched.
    ''' </summary>
    Private Sub OnEdit(ByVal sender As Object, ByVal e As ZallaLor.VocabularyWF4.Events.EditEventArgs)
        If e.PropertyId = PropertyIdEnumeration.EditButton Then

            ' Using disposes the dialog whether or not the user confirms.
            Using editor As New ClozeEditor(Me.KeyColor)
                editor.OriginalTextBlock = Me.RichTextBlock.RtfText
                editor.ClozeText = Me.MyProperties.ClozeText
                editor.ClozeAnswerText = Me.MyProperties.ClozeAnswerText
                editor.ComboBoxIncrements.Text = Me.MyProperties.ClozeWordIncrement
                editor.ComboBoxMinWordLength.Text = Me.MyProperties.MinimumWordLength
                editor.TextBoxRemove.Text = Me.MyProperties.RemoveSpecific
                editor.CheckBoxNumbering.Checked = Me.MyProperties.ClozeNumbering

                ' These settings are handed over twice, as combo box text above and as editor
                ' properties here.
                editor.ClozeWordIncrement = Me.MyProperties.ClozeWordIncrement
                editor.MinimumWordLength = Me.MyProperties.MinimumWordLength
                editor.ClozeCutWords = Me.MyProperties.ClozeCutWords
                ' Modal, so nothing in the activity changes until the dialog closes.
                Dim result As DialogResult = editor.ShowDialog()
                If result = Windows.Forms.DialogResult.OK Then
                    Me.MyProperties.ClozeText = editor.RichTextBoxEditor.Rtf
                    Me.MyProperties.ClozeAnswerText = editor.RichTextBoxAnswer.Rtf
                    Me.MyProperties.ClozeWordIncrement = editor.ComboBoxIncrements.Text
                    Me.MyProperties.MinimumWordLength = editor.ComboBoxMinWordLength.Text
                    Me.MyProperties.RemoveSpecific = editor.TextBoxRemove.Text
                    Me.MyProperties.ClozeNumbering = editor.CheckBoxNumbering.Checked
                    ' Assigned after the combo box values, so the editor's own properties decide
                    ' what ends up stored for the increment and minimum length.
                    Me.MyProperties.ClozeWordIncrement = editor.ClozeWordIncrement
                    Me.MyProperties.MinimumWordLength = editor.MinimumWordLength
                    Me.MyProperties.ClozeCutWords = editor.ClozeCutWords
                    ' Level 2 rebuilds the word bank list from the new ClozeCutWords before the
                    ' text is reprocessed and laid out.
                    Me.Refresh(2)
                End If
            End Using
        End If
        Return
    End Sub

    Public Overrides Sub Initiate()
        MyBase.Initiate()
        ' Uses the shared count, not a per-instance index; an activity created after others gets
        ' their running total as its number.
        Me.ActivityTitle = Me.ActivityName & " " & CStr(m_ActivityCount)
    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        Me.ActivityTitle = Me.ActivityName & " " & CStr(m_ActivityCount)
    End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

    ''' <summary>
    ''' Prepares a blank activity: one page, the property grid and the zoom, with no layout because
    ''' there is no text yet; the Finally restores the cursor even if a step throws.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()

        Try
            Cursor.Current = Cursors.WaitCursor

            Me.AddNewPage()
            Display.LoadPropertyGrid(Me)
            Me.Zoom = MySettings.AppSettings.Zoom
            Me.DrawPage()

        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the view after properties and RichText were read from a file, laying out the stored
    ''' RichText without regenerating cloze data.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()

        Try

            Cursor.Current = Cursors.WaitCursor

            Me.Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            Me.AddNewPage()
            ' Blank source text skips layout, leaving an empty page to draw.
            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then
                ' Legacy files carry only the cut-words string, so the word bank list is rebuilt
                ' from it; current files restore WordBankList directly.
                If Me.OpenedFromLegacyFile Then
                    Me.FillWordBankList()
                End If
                Me.ActivityLayout()
            End If

            Me.DrawPage()

        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Full rebuild after the source text may have changed: pages are cleared, cloze data is reset
    ''' only if the source differs from the cached copy, and the activity is marked dirty.
    ''' </summary>
    Public Overrides Sub Regenerate()

        Try

            Cursor.Current = Cursors.WaitCursor

            ' Clearing first means ActivityLayout starts from a single fresh page and appends only
            ' what the text needs.
            Me.Pages.Clear()
            Me.AddNewPage()

            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then
                ' Must run before CreateRichText, which reads the cloze texts this step may reset.
                Me.GenerateActivityData()
                Me.CreateRichText()
                Me.FillWordBankList()
                Me.ActivityLayout()
            End If
            Me.DrawPage()
            FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True

        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds from the stored cloze texts after a property change; level 2 also refills the word
    ''' bank list, level 3 recolors the answer key, and any other level only reprocesses and lays
    ''' out the text.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)

        Try

            Cursor.Current = Cursors.WaitCursor

            SetupDocument()

            ' Tests ClozeText, not the source text as Regenerate does, so an activity whose cloze
            ' text is blank just redraws.
            If Not Me.MyProperties.ClozeText.Trim = String.Empty _
            Then
                If level = 2 Then
                    Me.FillWordBankList()
                End If
                If level = 3 Then
                    ' Runs before CreateRichText so the answer-key RichText is rebuilt from the
                    ' recolored RTF.
                    Me.ChangeKeyColor()
                End If
                Me.CreateRichText()
                Me.ActivityLayout()
            End If
            Me.DrawPage()
            FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True

        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Clears the worksheet text and word bank list; ClozeAnswerText and ClozeCutWords keep their
    ''' values.
    ''' </summary>
    Public Overrides Sub ClearPrevious()
        MyBase.ClearPrevious()
        Me.MyProperties.ClozeText = String.Empty
        Me.WordBankList.Clear()
    End Sub

    ''' <summary>
    ''' Two passes: worksheet lines, then answer-key lines, each stacked into RichTextPages. The
    ''' worksheet pass adds document pages; the key pass reuses them and adds pages only if the key
    ''' runs longer. Padding and the word bank follow.
    ''' </summary>
    Private Sub ActivityLayout()

        'get the rich text lines from the rich text
        'then create pages of text lines

        Dim height As Integer

        ' All lines are wrapped to the width of the first page's work area, including lines that
        ' end up on later pages.
        Dim area As Single = Me.Pages(0).WorkArea.Width()

        Dim richTextLines As RichTextLineCollection

        'get the rich text lines
        richTextLines = RichTextUtilities.GetRichTextLines(Me.m_WorksheetRichText, area, False, 0)

        Dim richTextLine As RichTextLine

        'start the text at the top of the workarea
        Dim currentPage As RichTextPage
        Dim workAreaHeight As Single

        Me.m_ModifiedTextPages.Clear()
        currentPage = New RichTextPage
        currentPage.Height = 0
        currentPage.Width = Me.Pages(0).WorkArea.Width
        currentPage.Left = Me.Pages(0).WorkArea.Left
        currentPage.Top = Me.Pages(0).WorkArea.Top
        workAreaHeight = Me.Pages(0).WorkArea.Height

        Me.m_ModifiedTextPages.Add(currentPage)
        Dim subLineCount As Integer = 0
        Dim pageNumber As Integer = 0
        Dim pageTop As Single = m_ModifiedTextPages(0).Top
        Dim textTop As Single = 0

        ' The break test uses height, the previous line's height plus spacing (0 before the first
        ' line). With a 1000-high work area and lines of 90 plus spacing 15, the remaining height
        ' reaches 55 after 9 lines, 55 < 105, so the tenth line starts a new page.
        For lineCount As Integer = 0 To richTextLines.Count - 1

            'go on to next page if necessary
            If workAreaHeight < height Then
                ' AddNewPage both appends a document page and returns its work area, which sizes
                ' the new RichTextPage.
                Dim newArea As Table = AddNewPage()
                currentPage = New RichTextPage
                currentPage.Height = 0
                currentPage.Width = newArea.Width
                currentPage.Left = newArea.Left
                currentPage.Top = newArea.Top
                pageTop = currentPage.Top
                Me.m_ModifiedTextPages.Add(currentPage)
                workAreaHeight = newArea.Height
                pageNumber += 1
                subLineCount = 0
            End If

            richTextLine = richTextLines(lineCount)

            height = richTextLine.Height + Me.VerticalSpacing

            ' Each line is placed below the lines already on the page, at pageTop plus the page's
            ' height so far, which sums each earlier line's height plus VerticalSpacing.
            textTop = pageTop + m_ModifiedTextPages(pageNumber).Height

            richTextLine.Top = textTop
            richTextLine.Left = currentPage.Left
            m_ModifiedTextPages(pageNumber).RichTextLines.Add(richTextLine)

            ' The page's Height grows by each line plus spacing, which is what positions the next
            ' line and later the word bank.
            m_ModifiedTextPages(pageNumber).Height += height
            workAreaHeight -= height

            subLineCount += 1
        Next

        area = Me.Pages(0).WorkArea.Width()

        'get the rich text lines
        richTextLines = RichTextUtilities.GetRichTextLines(Me.m_AnswerKeyRichText, area, False, 0)

        Me.m_AnswerTextPages.Clear()
        currentPage = New RichTextPage
        currentPage.Height = 0
        currentPage.Width = Me.Pages(0).WorkArea.Width
        currentPage.Left = Me.Pages(0).WorkArea.Left
        currentPage.Top = Me.Pages(0).WorkArea.Top
        workAreaHeight = Me.Pages(0).WorkArea.Height

        Me.m_AnswerTextPages.Add(currentPage)
        subLineCount = 0
        pageNumber = 0
        pageTop = m_AnswerTextPages(0).Top
        textTop = 0

        ' Same stacking for the answer key; page numbers line up with the worksheet so Draw can
        ' pick either collection by the same index.
        For lineCount As Integer = 0 To richTextLines.Count - 1

            'go on to next page if necessary
            If workAreaHeight < height Then

                ' A new document page is added only once the key runs past the pages the worksheet
                ' pass created.
                If pageNumber + 1 > Me.Pages.Count - 1 Then
                    Dim newArea As Table = AddNewPage()
                    currentPage = New RichTextPage
                    currentPage.Height = 0
                    currentPage.Width = newArea.Width
                    currentPage.Left = newArea.Left
                    currentPage.Top = newArea.Top
                    pageTop = currentPage.Top
                    Me.m_AnswerTextPages.Add(currentPage)
                    workAreaHeight = newArea.Height
                    pageNumber += 1
                    subLineCount = 0
                Else
                    'go to existing page
                    pageNumber += 1
                    ' Reuses the existing document page's work area rather than adding a page.
                    currentPage = New RichTextPage
                    currentPage.Width = Me.Pages(pageNumber).WorkArea.Width
                    currentPage.Left = Me.Pages(pageNumber).WorkArea.Left
                    currentPage.Top = Me.Pages(pageNumber).WorkArea.Top
                    pageTop = currentPage.Top
                    Me.m_AnswerTextPages.Add(currentPage)
                    workAreaHeight = Me.Pages(pageNumber).WorkArea.Height
                    subLineCount = 0
                End If
            End If

            richTextLine = richTextLines(lineCount)

            height = richTextLine.Height + Me.VerticalSpacing

            textTop = pageTop + m_AnswerTextPages(pageNumber).Height

            richTextLine.Top = textTop
            richTextLine.Left = currentPage.Left
            m_AnswerTextPages(pageNumber).RichTextLines.Add(richTextLine)

            m_AnswerTextPages(pageNumber).Height += height
            workAreaHeight -= height

            subLineCount += 1
        Next

        ' Added after both passes and only to the last worksheet page, pushing the word bank's
        ' starting y down by BottomPadding.
        m_ModifiedTextPages(m_ModifiedTextPages.Count - 1).Height += Me.BottomPadding

        ' The bank is laid out only when it is switched on and has words; otherwise it is hidden
        ' so Draw paints nothing for it.
        If Me.WordBank.Visible And Me.WordBankList.Count > 0 Then
            Me.m_MyWordBank.Visible = True
            'add word bank
            Me.AddWordBank()
        Else
            Me.m_MyWordBank.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds WordBankList from ClozeCutWords, a "|"-separated string, in the order the word bank
    ''' settings ask for. Split keeps empty pieces, so "dog||cat" yields three entries, one of them
    ''' empty.
    ''' </summary>
    Private Sub FillWordBankList()
        ' The ListBox serves only as a container that can sort its items.
        Dim words As New ListBox
        Dim data As WordItem

        If Me.MyProperties.ClozeCutWords <> String.Empty Then
            Dim cutWords() As String = Split(Me.MyProperties.ClozeCutWords, "|", , CompareMethod.Binary)
            For index As Integer = 0 To UBound(cutWords)
                words.Items.Add(cutWords(index))
            Next
        End If
        ' With no cut words the list is cleared and the method returns.
        If words.Items.Count = 0 Then
            Me.WordBankList.Clear()
            Return
        End If

        Select Case Me.WordBank.WordOrder
            Case WordOrderEnumeration.Alphabetical
                ' Setting Sorted sorts the existing items, so "dog|cat|ant" becomes ant, cat, dog.
                words.Sorted = True
            Case WordOrderEnumeration.Original
                'nothing to do
            Case WordOrderEnumeration.Random
                'generate random items
                Dim generator As New RandomGenerator()
                Dim numbers(words.Items.Count - 1) As Integer
                ' Each entry of numbers is then used as an index into the original word list to
                ' build the new order.
                generator.RandomNumbers(numbers)
                'now switch them
                Dim wordList2 As New ListBox
                For index2 As Integer = 0 To words.Items.Count - 1
                    wordList2.Items.Add(words.Items(numbers(index2)))
                Next
                words.Items.Clear()
                ' The reordered items replace the originals before they are copied into WordItems.
                words.Items.AddRange(wordList2.Items)

            Case Else
                'do nothing
        End Select
        ' Cleared only here, so a failure above leaves the previous list in place.
        Me.WordBankList.Clear()
        For index3 As Integer = 0 To words.Items.Count - 1
            data = New WordItem
            data.Word = words.Items(index3).ToString

            Me.WordBankList.Add(data)
        Next
    End Sub

    ''' <summary>
    ''' Lays out the word bank below the last worksheet line, handing Build the space left on that
    ''' page and a delegate to AddNewPage.
    ''' </summary>
    Private Sub AddWordBank()

        Dim y As Single
        Dim x As Single
        Dim width As Single
        Dim remainingHeight As Single
        Dim delegate1 As Activity.AddNewPageDelegate

        ' Pages.Count − 1 is the last document page, which after the answer-key pass can lie
        ' beyond the worksheet's last page.
        Dim pageNumber As Integer = Me.Pages.Count - 1
        Dim workArea As Table = Me.Pages(pageNumber).WorkArea

        x = workArea.Left

        width = workArea.Width

        'get difference between last words text end and end of work area
        y = Me.m_ModifiedTextPages(m_ModifiedTextPages.Count - 1).Top + Me.m_ModifiedTextPages(m_ModifiedTextPages.Count - 1).Height
        ' Work area height minus the height the worksheet text used, i.e. the room left below it
        ' on that page.
        remainingHeight = workArea.Height - Me.m_ModifiedTextPages(m_ModifiedTextPages.Count - 1).Height

        delegate1 = AddressOf AddNewPage
        m_MyWordBank.Build(x, width, y, remainingHeight, pageNumber, _
            Me.WordBankList, Me.WordBank.Border.Color, Me.WordBank.Border.LineWidth, Me.WordBank.Border.Visible, Me.WordBank.TextCase, _
            Me.WordBank.TextFont, Me.WordBank.Columns, Me.WordBank.TextColor, Me.WordBank.Numbered, delegate1)


    End Sub

    ''' <summary>
    ''' Replaces PreviousKeyColor with KeyColor in the answer RTF; the KeyColor setter keeps
    ''' PreviousKeyColor, so only the most recent change is tracked. An empty answer text is left as
    ''' it is.
    ''' </summary>
    Private Sub ChangeKeyColor()
        If Me.MyProperties.ClozeAnswerText <> String.Empty Then
            Me.MyProperties.ClozeAnswerText = RichTextUtilities.ChangeKeyColor(Me.MyProperties.ClozeAnswerText, _
                Me.PreviousKeyColor, Me.KeyColor)
        End If
    End Sub

    ''' <summary>
    ''' Seeds the cloze from the source text when the source changed: both cloze texts become the
    ''' source and the cut words are cleared, discarding earlier cloze edits. Unchanged source keeps
    ''' them.
    ''' </summary>
    Private Sub GenerateActivityData()

        'get them from the text block
        If Me.m_WorksheetTextBlock.RtfText <> Me.RichTextBlock.RtfText Then
            Me.MyProperties.ClozeAnswerText = Me.RichTextBlock.RtfText
            Me.MyProperties.ClozeText = Me.RichTextBlock.RtfText
            Me.MyProperties.ClozeCutWords = String.Empty
            ' Updating the cached copy is what makes the next call with the same source do
            ' nothing.
            Me.m_WorksheetTextBlock.RtfText = Me.RichTextBlock.RtfText
        End If

    End Sub

    ''' <summary>
    ''' Picks the cloze texts when a worksheet text exists, otherwise the source text for both, and
    ''' processes them into the worksheet and answer-key RichText.
    ''' </summary>
    Private Sub CreateRichText()

        Dim originalText As String
        Dim keyText As String

        originalText = String.Empty
        keyText = String.Empty

        If Me.MyProperties.ClozeText <> String.Empty Then
            originalText = Me.MyProperties.ClozeText
            keyText = Me.MyProperties.ClozeAnswerText

        Else
            originalText = Me.RichTextBlock.RtfText
            keyText = Me.RichTextBlock.RtfText
        End If

        ' Identical texts, as right after seeding, are processed once and deep-cloned, so the two
        ' fields never refer to one object.
        If originalText = keyText Then
            Me.m_WorksheetRichText = RichTextUtilities.ProcessText(originalText)
            Me.m_AnswerKeyRichText = CType(Utilities.DeepClone(Me.m_WorksheetRichText), RichText)
        Else
            Me.m_WorksheetRichText = RichTextUtilities.ProcessText(originalText)
            Me.m_AnswerKeyRichText = RichTextUtilities.ProcessText(keyText)
        End If

    End Sub


    ''' <summary>
    ''' Reads a legacy file: Name/Type/Value elements found up to three levels below the settings
    ''' element are flattened into DataItems (ItemA name, ItemB type, ItemC value) and then mapped
    ''' onto properties; loadSettingsOnly skips the texts.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)

        LoadLegacyCommonActivitySettings(navigator)

        Dim collection As New DataCollection
        Dim item As DataItem = Nothing

        Dim settingsIterator As System.Xml.XPath.XPathNodeIterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        ' Only the first matching settings element is read.
        settingsIterator.MoveNext()

        Dim nodeIterator As System.Xml.XPath.XPathNodeIterator = settingsIterator.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)

        Do While nodeIterator.MoveNext
            Dim childIterator As System.Xml.XPath.XPathNodeIterator = nodeIterator.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
            Do While childIterator.MoveNext
                Dim currentCName As String = childIterator.Current.Name
                ' A DataItem is added to the collection when its Value is read, so each Name is
                ' expected before its Type and Value.
                If currentCName = "Name" Then
                    item = New DataItem
                    item.ItemA = childIterator.Current.Value
                ElseIf currentCName = "Type" Then
                    item.ItemB = childIterator.Current.Value
                ElseIf currentCName = "Value" Then
                    item.ItemC = childIterator.Current.Value
                    collection.Add(item)
                End If
                Dim currentIterator As System.Xml.XPath.XPathNodeIterator = childIterator.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
                Do While currentIterator.MoveNext
                    Dim currentName As String = currentIterator.Current.Name
                    If currentName = "Name" Then
                        item = New DataItem
                        item.ItemA = currentIterator.Current.Value
                    ElseIf currentName = "Type" Then
                        item.ItemB = currentIterator.Current.Value
                    ElseIf currentName = "Value" Then
                        item.ItemC = currentIterator.Current.Value
                        collection.Add(item)
                    End If

                    Dim thirdIterator As System.Xml.XPath.XPathNodeIterator = currentIterator.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
                    Do While thirdIterator.MoveNext
                        Dim thirdName As String = thirdIterator.Current.Name
                        If thirdName = "Name" Then
                            item = New DataItem
                            item.ItemA = thirdIterator.Current.Value
                        ElseIf thirdName = "Type" Then
                            item.ItemB = thirdIterator.Current.Value
                        ElseIf thirdName = "Value" Then
                            item.ItemC = thirdIterator.Current.Value
                            collection.Add(item)
                        End If
                    Loop
                Loop
            Loop
        Loop

        For Each item In collection
            Select Case item.ItemA
                Case "LineSpacing"
                    ' CInt throws if the stored value is not numeric.
                    Me.VerticalSpacing = CInt(item.ItemC)
                Case "ClozeText"
                    If Not loadSettingsOnly Then
                        ' Legacy texts are plain text; they are converted to RTF and also loaded
                        ' into the worksheet RichText so layout can run without regenerating.
                        Me.MyProperties.ClozeText = RichTextUtilities.ConvertPlaintextToRichText(item.ItemC)
                        Me.m_WorksheetRichText.ConvertRtfToCharacters(Me.MyProperties.ClozeText)
                    End If
                Case "ClozeAnswerText"
                    If Not loadSettingsOnly Then
                        Me.MyProperties.ClozeAnswerText = RichTextUtilities.ConvertPlaintextToRichText(item.ItemC)
                        Me.m_AnswerKeyRichText.ConvertRtfToCharacters(Me.MyProperties.ClozeAnswerText)
                    End If
                Case "ClozeCutWords"
                    If Not loadSettingsOnly Then Me.MyProperties.ClozeCutWords = item.ItemC
                Case "ClozeNumbering"
                    ' Only the exact string "Yes" turns numbering on; anything else turns it off.
                    If item.ItemC = "Yes" Then
                        Me.MyProperties.ClozeNumbering = True
                    Else
                        Me.MyProperties.ClozeNumbering = False
                    End If
                Case "MinimumWordLength"
                    Me.MyProperties.MinimumWordLength = item.ItemC
                Case "WordBankFont"
                    Me.WordBank.TextFont = FontUtilities.GetFontFromString(item.ItemC)
                Case "WordBankColor"
                    Me.WordBank.TextColor = Utilities.GetColorFromString(item.ItemC)
                Case "WordBankVisible"
                    Me.WordBank.Visible = Utilities.GetBooleanFromYesNo(item.ItemC)
                Case "WordBankNumbered"
                    Me.WordBank.Numbered = Utilities.GetBooleanFromYesNo(item.ItemC)
                Case "WordBankTextCase"
                    Me.WordBank.TextCase = Enumerations.TextCaseExtendedStringToEnumeration(item.ItemC)
                Case "WordBankWordOrder"
                    Me.WordBank.WordOrder = Enumerations.WordOrderStringToEnumeration(item.ItemC)
                Case "WordBankBorderVisible"
                    Me.WordBank.Border.Visible = Utilities.GetBooleanFromYesNo(item.ItemC)
                Case "WordBankBorderColor"
                    Me.WordBank.Border.Color = Utilities.GetColorFromString(item.ItemC)
                Case "WordBankBorderWidth"
                    Me.WordBank.Border.LineWidth = CInt(item.ItemC)
                Case "WordBankColumns"
                    Me.WordBank.Columns = CInt(item.ItemC)

            End Select
        Next

        If loadSettingsOnly Then
            Return
        End If

        If Not loadSettingsOnly Then
            ' The source text also comes from the file as plain text; if several Text elements
            ' exist, the last one wins.
            settingsIterator = navigator.SelectDescendants("TextBlock", "Schoolhouse Technologies", True)
            settingsIterator.MoveNext()

            nodeIterator = settingsIterator.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
            Dim currentName As String
            Do While nodeIterator.MoveNext
                currentName = nodeIterator.Current.Name
                If currentName = "Text" Then
                    Me.RichTextBlock.RtfText = RichTextUtilities.ConvertPlaintextToRichText(nodeIterator.Current.Value)
                End If
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Reads what WriteProperties writes: activity and word bank properties first, stopping there
    ''' for settings-only loads, then the cloze properties, word bank list, source RTF and both
    ''' processed RichTexts.
    ''' </summary>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Me.WordBank.ReadProperties(navigator)
        ' Returning here leaves the current texts and word bank list untouched.
        If loadSettingsOnly Then Return True
        Me.MyProperties.ReadProperties(navigator)
        Me.WordBankList.ReadProperties(navigator, "WordBankList")

        Dim settingsIterator As System.Xml.XPath.XPathNodeIterator
        Dim nodeIterator As System.Xml.XPath.XPathNodeIterator

        settingsIterator = navigator.SelectDescendants("TextBlock", "Schoolhouse Technologies", True)
        settingsIterator.MoveNext()

        nodeIterator = settingsIterator.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)

        Dim currentName As String

        Do While nodeIterator.MoveNext
            currentName = nodeIterator.Current.Name
            If currentName = "Text" Then
                ' Stored as RTF already, so unlike the legacy reader no conversion is done.
                Me.RichTextBlock.RtfText = nodeIterator.Current.Value
            End If
        Loop


        ' Restoring the processed RichText lets GenerateFromFile lay out pages without
        ' regenerating cloze data.
        Me.m_WorksheetRichText.ReadRtf(navigator, "Worksheet")
        Me.m_AnswerKeyRichText.ReadRtf(navigator, "AnswerKey")

        Return True
    End Function

#Region "WriteProperties"

    ''' <summary>
    ''' Writes the visual settings and word bank settings; when saveSettingsOnly is False, it also
    ''' writes the cloze properties, word bank list, source RTF and both processed RichTexts, in the
    ''' sections ReadDocumentProperties looks for. A null writer is returned unchanged.
    ''' </summary>
    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter

        If writer Is Nothing Then
            Return writer
        End If

        'Writes the document to save the visual properties
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.WordBank.WriteProperties(writer)

        If saveSettingsOnly Then
            Return writer
        End If

        writer = Me.MyProperties.WriteProperties(writer)
        writer = Me.WordBankList.WriteProperties(writer, "WordBankList")

        ' Same element name and namespace that both readers search for the source text.
        writer.WriteStartElement("TextBlock", "Schoolhouse Technologies")
        writer.WriteElementString("Text", Me.RichTextBlock.RtfText)
        writer.WriteEndElement()

        'write all rich text
        writer = Me.m_WorksheetRichText.WriteRtf(writer, "Worksheet")
        writer = Me.m_AnswerKeyRichText.WriteRtf(writer, "AnswerKey")

        Return writer

    End Function

#End Region

    ''' <summary>
    ''' Draws one page at the given zoom and offsets: answer-key lines when drawKey is set,
    ''' worksheet lines otherwise, then the word bank. Pages past the document's page count draw
    ''' nothing.
    ''' </summary>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, _
                            ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)

        Dim page As RichTextPage

        If pageNumber > Me.Pages.Count - 1 Then
            Return
        End If

        If drawKey Then
            If pageNumber < m_AnswerTextPages.Count Then
                If m_AnswerTextPages.Count > 0 Then
                    page = m_AnswerTextPages(pageNumber)
                    page.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
                End If
            End If
        Else
            ' A document page with no worksheet lines, such as one added for the answer key or the
            ' word bank, skips this and draws only the bank.
            If pageNumber < m_ModifiedTextPages.Count Then
                If m_ModifiedTextPages.Count > 0 Then
                    page = m_ModifiedTextPages(pageNumber)
                    page.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
                End If
            End If
        End If

        ' Drawn for both the worksheet and the key; the bank itself decides what belongs on
        ' pageNumber.
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)

    End Sub

    ''' <summary>
    ''' PDF counterpart of Draw, with the same page selection and the word bank drawn last.
    ''' </summary>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)

        Dim page As RichTextPage
        If pageNumber > Me.Pages.Count - 1 Then
            Return
        End If
        If drawKey Then
            If pageNumber < m_AnswerTextPages.Count Then
                If m_AnswerTextPages.Count > 0 Then
                    page = m_AnswerTextPages(pageNumber)
                    page.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        Else
            If pageNumber < m_ModifiedTextPages.Count Then
                If m_ModifiedTextPages.Count > 0 Then
                    page = m_ModifiedTextPages(pageNumber)
                    page.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        End If
        m_MyWordBank.DrawPdf(pageNumber, graphics)

    End Sub

    ''' <summary>
    ''' Unhooks both grid events so the shared grid stops calling into this instance, then disposes
    ''' owned objects; MyBase.Dispose runs only on the disposing path.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                RemoveHandler Display.MyPropertyGrid.OnEdit, AddressOf OnEdit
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

                If Not m_AnswerTextPages Is Nothing Then
                    m_AnswerTextPages.Dispose()
                End If
                If Not m_ModifiedTextPages Is Nothing Then
                    m_ModifiedTextPages.Dispose()
                End If

                If Not m_WorksheetRichText Is Nothing Then
                    m_WorksheetRichText.Dispose()
                End If

                If Not m_AnswerKeyRichText Is Nothing Then
                    m_AnswerKeyRichText.Dispose()
                End If

                If Not Me._wordBankList Is Nothing Then
                    Me._wordBankList.Dispose()
                End If

                If Not Me._wordBank Is Nothing Then
                    Me._wordBank.Dispose()
                End If

                MyBase.Dispose(disposing)
            End If

        End If
        ' Set even when disposing is False, so later calls skip the cleanup body either way.
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Words shown in the word bank, rebuilt by FillWordBankList or read from a file.
    ''' </summary>
    Private _wordBankList As New WordlistCollection
    Public ReadOnly Property WordBankList() As WordlistCollection
        Get
            Return _wordBankList
        End Get
    End Property

    ''' <summary>
    ''' Holds the cloze worksheet and answer RTF, the cut-words string and the editor settings;
    ''' replaced as a whole through the setter.
    ''' </summary>
    Private _myProperties As New ClozeProperties
    Public Property MyProperties() As ClozeProperties
        Get
            Return Me._myProperties
        End Get
        Set(ByVal value As ClozeProperties)
            Me._myProperties = value
        End Set
    End Property

    Private _textEditor As String = String.Empty
    <System.ComponentModel.TypeConverter(GetType(GenericTypeConverter))> _
    Public Property TextEditor() As String
        Get
            Return Me._textEditor
        End Get
        Set(ByVal value As String)
            ' Any incoming value is discarded, so this property always reads as empty.
            value = String.Empty
            Me._textEditor = value
        End Set
    End Property

    Private _clozeEditor As String = String.Empty
    <System.ComponentModel.TypeConverter(GetType(GenericTypeConverter))> _
    Public Property ClozeEditor() As String
        Get
            Return Me._clozeEditor
        End Get
        Set(ByVal value As String)
            ' Discards the value as TextEditor does; only the grid's edit button matters.
            value = String.Empty
            Me._clozeEditor = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to red; the editor dialog receives it and the answer key is recolored to it on
    ''' Refresh(3).
    ''' </summary>
    Private _keyColor As Color = Color.Red
    <ComponentModel.Browsable(True)> _
    <ComponentModel.Editor(GetType(PropertyEditors.EditorColor), GetType(Drawing.Design.UITypeEditor))> _
    <VisualHint.SmartPropertyGrid.ForceEditor()> _
    Public Property KeyColor() As Color
        Get
            Return Me._keyColor
        End Get
        Set(ByVal value As Color)
            ' Every assignment, even of the same color, moves the old value into PreviousKeyColor;
            ' Red → Blue leaves previous Red, so ChangeKeyColor turns red key text blue.
            Me.PreviousKeyColor = Me._keyColor
            Me._keyColor = value
        End Set
    End Property

    ''' <summary>
    ''' Source color for ChangeKeyColor; starts red to match the KeyColor default.
    ''' </summary>
    Private _previousKeyColor As Color = Color.Red
    Public Property PreviousKeyColor() As Color
        Get
            Return _previousKeyColor
        End Get
        Set(ByVal value As Color)
            _previousKeyColor = value
        End Set
    End Property

    ''' <summary>
    ''' Added to every line height during layout, so it also feeds the page-break test; the grid
    ''' validator limits it to 0–100, and legacy files set it from LineSpacing.
    ''' </summary>
    Private _verticalSpacing As Integer = 15
    <VisualHint.SmartPropertyGrid.PropertyValidator(GetType(VisualHint.SmartPropertyGrid.PropertyValidatorMinMax), 0, 100), _
    ComponentModel.Browsable(True)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return Me._verticalSpacing
        End Get
        Set(ByVal value As Integer)
            Me._verticalSpacing = value
        End Set
    End Property

    ''' <summary>
    ''' Word bank appearance and ordering settings, separate from the laid-out bank in m_MyWordBank.
    ''' </summary>
    Private _wordBank As New WordBankPropertiesA
    Public Property WordBank() As WordBankPropertiesA
        Get
            Return Me._wordBank
        End Get
        Set(ByVal value As WordBankPropertiesA)
            Me._wordBank = value
        End Set
    End Property

    ''' <summary>
    ''' Delegates to the inherited TestProperties with this instance.
    ''' </summary>
    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub

End Class
