Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Xml
Imports System.Xml.XPath
Imports Microsoft.Win32
Imports ZallaLor.VocabularyWF4.Dialogs
Imports dbAutoTrack.PDFWriter.Graphics
Imports ZallaLor.VocabularyWF4.PropertyEditors
Imports VisualHint.SmartPropertyGrid

Public Class MissingLettersTextActivity : Inherits TextActivity

#Region "Private Class Variables"

    Private m_WorksheetTextBlock As New RichTextBlock
    Private m_AnswerKeyTextBlock As New RichTextBlock
    Private m_WorksheetTextPages As New RichTextPageCollection
    Private m_AnswerKeyTextPages As New RichTextPageCollection
    Private m_WorksheetRichText As New RichText
    Private m_AnswerKeyRichText As New RichText
    Private Shared m_ActivityCount As Integer
    Private _textEditor As String = String.Empty
    Private _keyColor As System.Drawing.Color = Color.Red

#End Region

#Region "Public Properties"

#Region "Activity"

    <TypeConverter(GetType(GenericTypeConverter))> _
    Public Property TextEditor() As String
        Get
            Return _textEditor
        End Get
        Set(value As String)
            ' Whatever is assigned, the stored value is always an empty string.
            value = String.Empty
            _textEditor = value
        End Set
    End Property

    <Editor(GetType(EditorColor), GetType(System.Drawing.Design.UITypeEditor)),
        ForceEditor(), Browsable(True)> _
    Public Property KeyColor() As System.Drawing.Color
        Get
            Return _keyColor
        End Get
        Set(value As System.Drawing.Color)
            ' The old color is kept in PreviousKeyColor before being replaced; assigning the same
            ' color still overwrites it.
            PreviousKeyColor = _keyColor
            _keyColor = value
        End Set
    End Property

    Public Property PreviousKeyColor() As System.Drawing.Color = Color.Red

    ''' <summary>
    ''' Passed as extra character spacing to GetRichTextLines for both worksheet and key; valid from
    ''' 0 to 15.
    ''' </summary>
    <Browsable(True),
    PropertyValidator(GetType(PropertyValidatorMinMax), 0, 15)> _
    Public Property Kerning() As Integer

    ''' <summary>
    ''' Added to every line's height when lines are stacked on a page; valid from 0 to 100.
    ''' </summary>
    <Browsable(True), _
    PropertyValidator(GetType(PropertyValidatorMinMax), 0, 100)> _
    Public Property VerticalSpacing() As Integer = 15

#End Region


    Public Property MissingLetters As New MissingLetterProperties


#End Region

#Region "Public Functions"
#Region "Property Grids"

    Public Overrides Sub GetProperties(propGrid As PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim catActivities As PropertyEnumerator = Nothing
        Dim prop As PropertyEnumerator = Nothing

        ' bring up the parent's property grid items
        '-------------------------------------------------------------------------
        propGrid = Me.GetInitialProperties(propGrid)

        ' Add the activity properties
        '-------------------------------------------------------------------------
        catActivities = propGrid.AppendRootCategory(1, "Activity")

        ' text editor
        '-------------------------------------------------------------------------
        prop = propGrid.AppendProperty(catActivities, 7, "Text Editor", Me, "TextEditor", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("editbutton")
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Edit and format the text. Press the ellipsis button to open the editor."

        ' answer key color
        '-------------------------------------------------------------------------
        prop = propGrid.AppendProperty(catActivities, 1, "Key Color", Me, "KeyColor", "")
        ' KeyColor is only written into the answer key by GenerateActivityData; Refresh lays out
        ' the existing text and would not recolor it.
        prop.Property.Tag = PropertyTagEnumeration.Generate
        prop.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."


        ' kerning
        '-------------------------------------------------------------------------
        prop = propGrid.AppendProperty(catActivities, 4, "Kerning", Me, "Kerning", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Sets additional spacing between the characters. Valid values: 0 to 15"

        ' vertical spacing
        '-------------------------------------------------------------------------
        prop = propGrid.AppendProperty(catActivities, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        prop.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        prop.Property.Tag = PropertyTagEnumeration.Refresh1
        prop.Property.Comment = "Specifies the spacing between the lines. Valid values: 0 to 100"

        ' Add the activity's property grid
        '-------------------------------------------------------------------------
        MissingLetters.GetProperties(propGrid)
    End Sub

#End Region

#End Region

#Region "Constructors/Destructors"

    '/// <summary>
    '/// Constructor
    '/// </summary>
    Public Sub New()
        ' Shared by all instances and only ever incremented here, so titles number activities in
        ' creation order: the third one created is "Missing Letters in Text 3".
        m_ActivityCount += 1

        ActivityName = "Missing Letters in Text"
        TitleText = "Missing Letters in Text"
        InstructionsText = "There are letters missing in the text below. Fill-in the blanks with the letters needed to spell each word correctly."
        OkToPrintForEvaluation = True
    End Sub

    '///<summary>
    '///Performs tasks when the activity is added to the screen
    '/// </summary>
    Public Overrides Sub Initiate()
        MyBase.Initiate()
        OkToPrintForEvaluation = True
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    '/// <summary>
    '/// Performs tasks when the activity is added to the screen
    '/// </summary>
    Public Overrides Sub Initiate(options As WizardOptions)
        MyBase.Initiate(options)
        OkToPrintForEvaluation = True
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    '/// <summary>
    '/// Update the text file
    '/// </summary>
    '/// <param name="name">Name of the data file</param>
    Public Overrides Sub SelectDataFile(name As String)
        Display.SelectDataFile(name)
    End Sub


#End Region

#Region "Public Overrides"

    '/// <summary>
    '/// Called when the activity is created on screen directly and not from the wizard
    '/// </summary>
    Public Overrides Sub GenerateOriginal()
        Try
            Cursor.Current = Cursors.WaitCursor

            ' Add a new page to the activity
            AddNewPage()

            ' load the property grid
            Display.LoadPropertyGrid(Me)

            ' set the zoom level
            Zoom = MySettings.AppSettings.Zoom

            ' draw the activity
            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    '/// <summary>
    '/// Create an activity from the wizard
    '/// </summary>
    Public Overrides Sub GenerateFromFile()
        ' Lays out the worksheet and key read by ReadDocumentProperties without calling
        ' GenerateActivityData, so a saved activity keeps the letters it had hidden.
        Try
            Cursor.Current = Cursors.WaitCursor

            ' set this control zoom to match global zoom
            Zoom = MySettings.AppSettings.Zoom

            ' load the property grid
            Display.LoadPropertyGrid(Me)

            ' create a page
            AddNewPage()

            ' create the activity only if there is something to create
            If RichTextBlock.RtfText.Trim() <> String.Empty Then
                ' format the activity to the activity's layout manager
                ActivityLayout()
            End If

            ' Draw the page
            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    '/// <summary>
    '/// Regenerates the activity based on the current properties
    '/// </summary>
    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor

            ' Pages is emptied and one blank page added so ActivityLayout reads Pages(0) and
            ' builds pages from scratch. This is the only path here that calls
            ' GenerateActivityData, so hidden letters are chosen again only here.
            Pages.Clear()

            ' insert a blank page
            AddNewPage()

            ' create the activity only if there is something to create
            If RichTextBlock.RtfText.Trim() <> String.Empty Then
                ' create the activity
                GenerateActivityData()

                ' format the activity to the activity's layout manager
                ActivityLayout()
            End If

            ' Draw the page
            DrawPage()

            FormWorkspace.MenuUpdate()

            ' the workspace is dirty; prompt to save
            ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    '/// <summary>
    '/// Refreshes the activity
    '/// </summary>
    '/// <param name="level">Level of refresh (0 = General, 1 = Generate, 2 = Refresh 1, 3 = Refresh 2)</param>
    Public Overrides Sub Refresh(level As Integer)
        ' Lays out the existing worksheet and key text again without regenerating it, so Kerning
        ' and VerticalSpacing changes keep the letters already hidden.
        Try
            Cursor.Current = Cursors.WaitCursor

            ' setup the document properties
            SetupDocument()

            ' create the activity only if there is something to create
            If RichTextBlock.RtfText.Trim() <> String.Empty Then
                ' format the activity to the activity's layout manager
                ActivityLayout()
            End If

            ' reload the page details
            DrawPage()

            FormWorkspace.MenuUpdate()

            ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ' format the activity in the layout manager
    Private Sub ActivityLayout()
        ' Breaks the worksheet and the answer key into lines that fit the first page's work area
        ' and stacks them onto pages. Both start on Pages(0), so a page must exist before this
        ' runs.
        Dim numberOfLines As New Integer
        Dim lineLength As New Integer
        Dim pageNumber As New Integer
        Dim availableHeight As New Single
        Dim richTextLine As RichTextLine
        Dim richTextLineCollection As RichTextLineCollection
        Dim currentRichTextPage As RichTextPage
        Dim availableWidth As New Single
        Dim table As Table
        Dim lineCount As New Integer

        ' set a starting top margin
        Dim currentTop As New Single

        ' set the available width of the page
        availableWidth = Pages(0).WorkArea.Width

        ' get each line
        richTextLineCollection = RichTextUtilities.GetRichTextLines(m_WorksheetRichText, availableWidth, True, Kerning)

        ' clear the worksheet text pages
        m_WorksheetTextPages.Clear()

        ' Create a new text page
        currentRichTextPage = New RichTextPage()

        ' initialize the current text page's height
        currentRichTextPage.Height = 0

        ' set the page width
        currentRichTextPage.Width = Pages(0).WorkArea.Width

        ' set the left margin of the text page
        currentRichTextPage.Left = Pages(0).WorkArea.Left

        ' set the top margin of the text page
        currentRichTextPage.Top = Pages(0).WorkArea.Top

        ' get the available height on the page
        availableHeight = Pages(0).WorkArea.Height

        ' add the text page to the text page collection
        m_WorksheetTextPages.Add(currentRichTextPage)

        ' initialize the line counter
        numberOfLines = 0

        ' Counts lines on the current page only and is reset at each new page, so positions
        ' restart from that page's top.
        lineCount = 0

        pageNumber = 0

        ' set the starting currentTop margin offset
        currentTop = m_WorksheetTextPages(0).Top

        ' In the loop below, lineLength still holds the previous line's height plus spacing (0
        ' before the first line), so a new page starts once the space left is less than that. Tops
        ' are currentTop plus the height and spacing of each earlier line on the page: with a top
        ' of 50, 20-unit lines and VerticalSpacing 15, the third line sits at 50 + 35 + 35 = 120.
        Dim currentTopOffset As Single = 0

        ' each line of text
        For counter = 0 To richTextLineCollection.Count - 1
            ' see if the available height for the page is less than the line height
            If availableHeight < lineLength Then
                ' create a table
                table = AddNewPage()

                ' add a new text page
                currentRichTextPage = New RichTextPage()

                ' initialize the current text page's height
                currentRichTextPage.Height = 0

                ' set the page width
                currentRichTextPage.Width = table.Width

                ' set the left margin of the text page
                currentRichTextPage.Left = table.Left

                ' set the top margin of the text page
                currentRichTextPage.Top = table.Top

                ' update the page margin
                currentTop = currentRichTextPage.Top

                ' add the text page to the text page collection
                m_WorksheetTextPages.Add(currentRichTextPage)

                ' get the available height on the page
                availableHeight = table.Height

                ' increase the page number
                pageNumber += 1

                ' reset the line count
                lineCount = 0
            End If

            ' get a line of text to format
            richTextLine = richTextLineCollection(counter)

            ' move past the previous line on this page, or start at the page top
            If lineCount = 0 Then
                currentTopOffset = currentTop
            Else
                currentTopOffset += lineLength
            End If

            ' get the length of the line
            lineLength = richTextLine.Height + VerticalSpacing

            ' set the top margin offset 
            richTextLine.Top = currentTopOffset

            ' left justify the text line
            richTextLine.Left = currentRichTextPage.Left

            ' add the text line to the text page
            m_WorksheetTextPages(pageNumber).RichTextLines.Add(richTextLine)

            ' increment the text page's height
            m_WorksheetTextPages(pageNumber).Height += lineLength

            ' decrement the available height on the page
            availableHeight -= lineLength

            ' increment the line count
            lineCount += 1

            numberOfLines += 1
        Next

        ' set the available width of the page
        availableWidth = Pages(0).WorkArea.Width

        ' get each line
        richTextLineCollection = RichTextUtilities.GetRichTextLines(m_AnswerKeyRichText, availableWidth, True, Kerning)

        ' clear the answer key text pages
        m_AnswerKeyTextPages.Clear()

        ' Create a new text page
        currentRichTextPage = New RichTextPage()

        ' initialize the current text page's height
        currentRichTextPage.Height = 0

        ' set the page width
        currentRichTextPage.Width = Pages(0).WorkArea.Width

        ' set the left margin of the text page
        currentRichTextPage.Left = Pages(0).WorkArea.Left

        ' set the top margin of the text page
        currentRichTextPage.Top = Pages(0).WorkArea.Top

        ' get the available height on the page
        availableHeight = Pages(0).WorkArea.Height

        ' add the text page to the text page collection
        m_AnswerKeyTextPages.Add(currentRichTextPage)

        numberOfLines = 0

        lineCount = 0

        pageNumber = 0

        ' set the starting currentTop margin offset
        currentTop = m_AnswerKeyTextPages(0).Top

        ' In the answer key loop, lineLength starts with the last worksheet line's value. Pages
        ' already made for the worksheet are reused, and AddNewPage is only called once the key
        ' needs more pages than exist.
        currentTopOffset = 0

        ' each line of text
        For counter = 0 To richTextLineCollection.Count - 1
            ' see if the available height for the page is less than the line height
            If availableHeight < lineLength Then
                ' create a table
                If pageNumber + 1 > Pages.Count - 1 Then
                    ' Only reached when the key runs past every page already created.
                    table = AddNewPage()

                    ' add a new text page
                    currentRichTextPage = New RichTextPage()

                    ' initialize the current text page's height
                    currentRichTextPage.Height = 0

                    ' set the page width
                    currentRichTextPage.Width = table.Width

                    ' set the left margin of the text page
                    currentRichTextPage.Left = table.Left

                    ' set the top margin of the text page
                    currentRichTextPage.Top = table.Top

                    ' update the page margin
                    currentTop = currentRichTextPage.Top

                    ' add the text page to the text page collection
                    m_AnswerKeyTextPages.Add(currentRichTextPage)

                    ' get the available height on the page
                    availableHeight = table.Height

                    ' increase the page number
                    pageNumber += 1

                    ' reset the line count
                    lineCount = 0
                Else
                    ' Takes the next existing page's work area instead of adding a page, so
                    ' worksheet and key share page numbers.
                    pageNumber += 1

                    ' add a new text page
                    currentRichTextPage = New RichTextPage()

                    ' set the page width
                    currentRichTextPage.Width = Pages(pageNumber).WorkArea.Width

                    ' set the left margin of the text page
                    currentRichTextPage.Left = Pages(pageNumber).WorkArea.Left

                    ' set the top margin of the text page
                    currentRichTextPage.Top = Pages(pageNumber).WorkArea.Top

                    ' update the page margin
                    currentTop = currentRichTextPage.Top

                    ' add the text page to the text page collection
                    m_AnswerKeyTextPages.Add(currentRichTextPage)

                    ' get the available height on the page
                    availableHeight = Pages(pageNumber).WorkArea.Height

                    ' reset the line count
                    lineCount = 0
                End If
            End If

            ' get a line of text to format
            richTextLine = richTextLineCollection(counter)

            ' move past the previous line on this page, or start at the page top
            If lineCount = 0 Then
                currentTopOffset = currentTop
            Else
                currentTopOffset += lineLength
            End If

            ' get the length of the line
            lineLength = richTextLine.Height + VerticalSpacing

            ' set the top margin offset 
            richTextLine.Top = currentTopOffset

            ' left justify the text line
            richTextLine.Left = currentRichTextPage.Left

            ' add the text line to the text page
            m_AnswerKeyTextPages(pageNumber).RichTextLines.Add(richTextLine)

            ' increment the text page's height
            m_AnswerKeyTextPages(pageNumber).Height += lineLength

            ' decrement the available height on the page
            availableHeight -= lineLength

            ' increment the line count
            lineCount += 1

            numberOfLines += 1
        Next
    End Sub

    Private Sub GenerateActivityData()
        Dim currentCharacter As String = String.Empty
        Dim currentIndex As Integer
        Dim previousCharacter As String = String.Empty

        Dim isVowel As Boolean

        Dim newText As String = String.Empty

        Dim missingLetterCount As Integer
        Dim missingIndex As Integer

        ' clone the rich text
        m_WorksheetRichText = RichTextUtilities.ProcessText(RichTextBlock.RtfText)
        ' The answer key is a deep copy taken before any letter is hidden, so its text keeps the
        ' original characters and every index into it refers to the unaltered passage; only colors
        ' are changed on it below.
        m_AnswerKeyRichText = DirectCast(Utilities.DeepClone(m_WorksheetRichText), RichText)

        ' setup the replacement characters
        Dim replacementCharacter As String = String.Empty
        Select Case MissingLetters.Replacement
            Case ReplacementEnumeration.Dot
                ' Dot comes from the resources, while dash and underline are literal. None gives
                ' an empty string, which removes hidden letters without leaving a mark.
                replacementCharacter = My.Resources.Dot
            Case ReplacementEnumeration.Dash
                replacementCharacter = "-"
            Case ReplacementEnumeration.Underline
                replacementCharacter = "_"
            Case ReplacementEnumeration.None
                replacementCharacter = String.Empty
        End Select

        ' determine whether to remove custom letters or remove all vowels or remove all consonants
        Select Case MissingLetters.Letters
            Case MissingLettersEnumeration.Custom
                Dim indexLetter As Integer

                ' get the custom letters to delete
                Dim customLetters As String() = GetCustomLetters()

                ' answer key position of each worksheet character
                Dim keyIndices As New List(Of Integer)
                For position As Integer = 0 To m_WorksheetRichText.Text.Length - 1
                    keyIndices.Add(position)
                Next

                ' remove all letters in the custom letter list from the text
                For counter = 0 To customLetters.Length - 1
                    Dim letter As String = customLetters(counter)

                    ' GetCustomLetters leaves blank entries as Nothing; in Visual Basic Nothing
                    ' compares equal to String.Empty, so those entries are skipped here.
                    If letter <> String.Empty Then
                        ' setup the replacement characters
                        newText = String.Empty
                        ' With Differentiation a custom entry of several letters gets one
                        ' replacement character per letter, so "th" becomes "__"; otherwise each
                        ' occurrence becomes a single replacement character.
                        If MissingLetters.Differentiation Then
                            For currentIndex = 0 To letter.Length - 1
                                newText += replacementCharacter
                            Next
                        Else
                            newText = replacementCharacter
                        End If

                        ' replace all occurrences of the custom letter
                        Do
                            ' Each search starts from the beginning again and ignores case, so
                            ' every occurrence is found until none is left. Each worksheet index is
                            ' mapped to its answer key position through keyIndices, which follows
                            ' every earlier replacement.
                            indexLetter = m_WorksheetRichText.Text.IndexOf(letter, StringComparison.OrdinalIgnoreCase)

                            If indexLetter = -1 Then
                                Exit Do
                            End If

                            ' change the color of the text
                            For currentIndex = 0 To letter.Length - 1
                                m_AnswerKeyRichText.ChangeColor(keyIndices(indexLetter + currentIndex), 1, KeyColor)
                            Next

                            ' replace the text
                            m_WorksheetRichText.ReplaceText(indexLetter, letter.Length, newText)

                            ' keep the answer key position of the worksheet characters
                            Dim keyIndex As Integer = keyIndices(indexLetter)
                            keyIndices.RemoveRange(indexLetter, letter.Length)
                            For currentIndex = 1 To newText.Length
                                keyIndices.Insert(indexLetter, keyIndex)
                            Next
                        Loop
                    End If
                Next
            ' Walking from the end means a replacement that changes the text length only moves
            ' characters already visited, so the indices still to be visited stay valid in both
            ' copies.
            Case MissingLettersEnumeration.Vowels
                ' start at the end of the text
                For counter = m_WorksheetRichText.Characters.Count - 1 To 0 Step -1
                    ' get the current letter
                    currentCharacter = m_WorksheetRichText.Characters(counter).Text

                    ' is this character a vowel?
                    If StringUtilities.IsVowel(currentCharacter) Then
                        newText = String.Empty
                        missingLetterCount = 0
                        ' A run of adjacent vowels is hidden as one group: for "boat" the scan
                        ' meets "a" at 2, steps back to "o" at 1, and replaces 2 characters from
                        ' index 1. The For counter is moved back inside this loop so grouped
                        ' letters are not visited again.
                        Do
                            ' set the replacement text
                            missingIndex = counter

                            ' generate new text
                            If MissingLetters.Differentiation Then
                                ' With Differentiation each hidden letter gets its own replacement
                                ' character, so two letters give "__"; without it the whole run
                                ' shows as a single one.
                                newText &= replacementCharacter
                            Else
                                newText = replacementCharacter
                            End If

                            missingLetterCount += 1

                            ' check the previous character
                            If counter - 1 >= 0 Then
                                previousCharacter = m_WorksheetRichText.Characters(counter - 1).Text
                                If StringUtilities.IsVowel(previousCharacter) Then
                                    counter -= 1
                                    isVowel = True
                                Else
                                    isVowel = False
                                End If
                            Else
                                ' At index 0 there is no earlier character, so the run ends with
                                ' missingIndex already at 0.
                                Exit Do
                            End If
                        Loop While isVowel

                        ' replace the letters with replacement text
                        m_WorksheetRichText.ReplaceText(missingIndex, missingLetterCount, newText)

                        ' change the color of the text
                        m_AnswerKeyRichText.ChangeColor(missingIndex, missingLetterCount, KeyColor)
                    End If
                Next
            Case MissingLettersEnumeration.Consonants
                ' start at the end of the text
                For counter = m_WorksheetRichText.Characters.Count - 1 To 0 Step -1
                    currentCharacter = m_WorksheetRichText.Characters(counter).Text

                    If StringUtilities.IsConsonant(currentCharacter) Then
                        newText = String.Empty
                        missingLetterCount = 0
                        Do
                            ' set the replacement text
                            missingIndex = counter

                            ' generate new text
                            If MissingLetters.Differentiation Then
                                newText &= replacementCharacter
                            Else
                                newText = replacementCharacter
                            End If

                            missingLetterCount += 1

                            ' check the previous character
                            If counter - 1 >= 0 Then
                                previousCharacter = m_WorksheetRichText.Characters(counter - 1).Text
                                If StringUtilities.IsConsonant(previousCharacter) Then
                                    counter -= 1
                                    ' isVowel is reused here as the flag that the previous
                                    ' character continues the run, now of consonants.
                                    isVowel = True
                                Else
                                    isVowel = False
                                End If
                            Else
                                Exit Do
                            End If
                        Loop While isVowel

                        ' replace the letters with replacement text
                        m_WorksheetRichText.ReplaceText(missingIndex, missingLetterCount, newText)

                        ' change the color of the text
                        m_AnswerKeyRichText.ChangeColor(missingIndex, missingLetterCount, KeyColor)
                    End If
                Next
            ' Covers Random and the fixed-count choices. The text is scanned backwards and a word
            ' is a run of letters that ends at a non-letter or at the start of the text.
            Case Else
                ' get word to replace with random characters
                Dim selectedChar As String
                selectedChar = String.Empty

                Dim currentChar As String
                currentChar = String.Empty

                Dim randomGenerator As New RandomGenerator

                Dim charCount As Integer
                Dim letterArray As String()
                Dim letterIndex As Integer
                Dim randomNumbers As Integer()
                Dim randomIndex As Integer

                'go through each character in the list
                For i As Integer = m_WorksheetRichText.Characters.Count - 1 To 0 Step -1
                    'save the character
                    currentCharacter = m_WorksheetRichText.Characters(i).Text

                    'if the current character is a letter.....
                    If Char.IsLetter(CChar(currentCharacter)) And Not i = 0 Then
                        'we are looking for letters
                        charCount += 1
                        Continue For
                    Else
                        'we found a break or a punctuation (or the beginning of the paragraph)
                        'if special case - first letter of the paragraph...
                        If i = 0 Then
                            'add to length
                            charCount += 1
                        End If

                        ' A word starts one past the non-letter at i, or at 0 when the scan
                        ' reaches the first character, which is then counted as part of the word.
                        If charCount = 0 Then
                            'keep looking
                            Continue For
                        Else
                            'found a word
                            If i = 0 Then
                                'first index is zero
                                selectedChar = m_WorksheetRichText.SelectText(i, charCount)
                            Else
                                'add one to get past the space or punctuation
                                selectedChar = m_WorksheetRichText.SelectText(i + 1, charCount)
                            End If
                            ' Reset so the next word, found further back, is counted from zero.
                            charCount = 0
                        End If
                    End If

                    If selectedChar.Length = 0 Then
                        'if no letters, keep looking
                        Continue For
                    End If

                    'get the array of letters from the word (or phrase if hyphenated!)
                    letterArray = New String(selectedChar.Length - 1) {}
                    For j As Integer = 0 To letterArray.Length - 1
                        letterArray(j) = selectedChar.Substring(j, 1)
                    Next j

                    'determine the number of letters to replace
                    If MissingLetters.Letters = MissingLettersEnumeration.Random Then
                        ' Thirty percent of the word, rounded by CInt: 10 letters hide 3, 7
                        ' letters hide CInt(2.1) = 2, and a single letter hides none.
                        letterIndex = CInt(selectedChar.Length * 0.3)
                    Else
                        letterIndex = Enumerations.MissingLettersFromEnumeration(MissingLetters.Letters)
                    End If
                    ' Capped so at least one letter of each word stays visible: asking for 3 on a
                    ' 2-letter word hides 1.
                    If letterIndex >= selectedChar.Length Then
                        letterIndex = selectedChar.Length - 1
                    End If

                    'so RandomNumbers function can set array size
                    randomNumbers = New Integer(selectedChar.Length - 1) {}
                    'get random numbers
                    randomGenerator.RandomNumbers(randomNumbers)

                    ' Only the first letterIndex random values are used, each as a position in the
                    ' word, so they must fall within 0 to the word length minus one.
                    For k As Integer = 0 To letterIndex - 1
                        'use random numbers to index the letters array and set the letter to the replacement character
                        randomIndex = randomNumbers(k)
                        letterArray(randomIndex) = replacementCharacter
                        'mark the letter in the answer key
                        If i = 0 Then
                            ' The offset matches the word start given to SelectText: i for the
                            ' word at the start of the text, i + 1 otherwise.
                            m_AnswerKeyRichText.Characters(i + randomIndex).Color = KeyColor
                        Else
                            m_AnswerKeyRichText.Characters(i + 1 + randomIndex).Color = KeyColor
                        End If
                    Next k

                    'reset currentChar
                    currentChar = String.Empty

                    Dim previousChar = False

                    'build new phrase or word
                    For j As Integer = 0 To letterArray.Length - 1
                        ' Without Differentiation, neighbouring hidden letters collapse into one
                        ' replacement character: "planet" with "l" and "a" hidden shows "p_net"
                        ' rather than "p__net".
                        If letterArray(j) = replacementCharacter Then

                            If MissingLetters.Differentiation Then
                                currentChar &= letterArray(j)
                            Else
                                'if not a repeat of previous letter replacement char build
                                If Not previousChar Then
                                    '...add string
                                    currentChar &= letterArray(j)
                                    'mark that string built
                                    previousChar = True
                                End If
                            End If

                        Else
                            'add non replacement character to string
                            currentChar &= letterArray(j)
                            'reset marker
                            previousChar = False
                        End If
                    Next j

                    'replace old word with new
                    If i = 0 Then
                        ' Replacing from the back leaves the indices of earlier words unchanged
                        ' for the rest of the scan.
                        m_WorksheetRichText.ReplaceText(i, selectedChar.Length, currentChar)
                    Else
                        m_WorksheetRichText.ReplaceText(i + 1, selectedChar.Length, currentChar)
                    End If
                Next i
        End Select

    End Sub

#Region "Private Functions - Misc"
    Private Function GetCustomLetters() As String()
        ' Set the array size of source array
        Dim letters As String()
        Dim counter As Integer
        Dim letter As String = String.Empty
        Dim delimiter As String

        ' set the delimiter
        delimiter = ","c

        ' split the information into the array
        Dim textLine As String = String.Empty
        textLine = MissingLetters.Custom

        ' remove all delimiters
        Dim customLetters As String() = Split(textLine, delimiter)

        ' Define the size of the array
        ReDim letters(UBound(customLetters))

        ' process the array
        For counter = 0 To UBound(customLetters)
            ' Entries are trimmed and lowercased; blank ones stay Nothing, so the array keeps one
            ' slot per comma-separated part. "a, th ,,E" gives "a", "th", Nothing, "e", and an
            ' empty Custom list gives a single Nothing, which hides nothing.
            letter = Trim(customLetters(counter))

            If (letter <> String.Empty) Then
                letters(counter) = letter.ToLower(Globalization.CultureInfo.CurrentCulture)
            End If
        Next

        ' return the information
        Return letters

    End Function

#End Region

    Public Overrides Sub LoadLegacyActivitySettings(navigator As XPathNavigator, loadSettingsOnly As Boolean)
    End Sub

    Public Overrides Function ReadDocumentProperties(navigator As XPathNavigator, loadSettingsOnly As Boolean) As Boolean
        ' Read properties
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")

        ' read missing letter properties
        MissingLetters.ReadProperties(navigator)

        ' With loadSettingsOnly, the source text and the stored worksheet and key are left as they
        ' were.
        If (loadSettingsOnly) Then Return True

        ' load the text block into memory
        Dim iteratorData As XPathNodeIterator = navigator.SelectDescendants("TextBlock", "Schoolhouse Technologies", True)
        ' Only the first TextBlock descendant is read.
        iteratorData.MoveNext()
        Dim element As XPathNodeIterator = iteratorData.Current.SelectChildren(XPathNodeType.Element)
        While element.MoveNext()
            Dim propertyName As String = element.Current.Name
            If (propertyName = "Text") Then
                RichTextBlock.RtfText = element.Current.Value
            End If
        End While

        ' The stored worksheet and key are read back so layout can run without choosing new
        ' letters.
        m_WorksheetRichText.ReadRtf(navigator, "Worksheet")
        m_AnswerKeyRichText.ReadRtf(navigator, "AnswerKey")

        Return True
    End Function

    Public Overrides Function WriteProperties(writer As XmlTextWriter, saveSettingsOnly As Boolean) As XmlTextWriter
        If (writer Is Nothing) Then Return writer

        ' Write the activity properties
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")

        ' write missing letters properties
        writer = MissingLetters.WriteProperties(writer)
        ' With saveSettingsOnly, only settings are written; the source text, worksheet and key are
        ' left out.
        If (saveSettingsOnly) Then Return writer

        ' write the manual text block formatting
        writer.WriteStartElement("TextBlock", "Schoolhouse Technologies")
        writer.WriteElementString("Text", RichTextBlock.RtfText)
        writer.WriteEndElement()

        writer = m_WorksheetRichText.WriteRtf(writer, "Worksheet")
        writer = m_AnswerKeyRichText.WriteRtf(writer, "AnswerKey")
        Return writer
    End Function

    Public Overloads Overrides Sub Draw(pageNumber As Integer, graphics As Graphics, leftOffset As Integer, topOffset As Integer, zoom As Single, drawKey As Boolean, stringFormat As StringFormat)
        ' Page numbers past the activity's pages draw nothing. The worksheet and key can have
        ' different page counts, so each is checked on its own.
        If (pageNumber > Pages.Count - 1) Then Return

        Dim page As RichTextPage
        If (drawKey) Then
            If (pageNumber < m_AnswerKeyTextPages.Count) Then
                ' Draw using the layout manager
                If m_AnswerKeyTextPages.Count > 0 Then
                    page = m_AnswerKeyTextPages(pageNumber)
                    page.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
                End If
            End If
        Else
            If (pageNumber < m_WorksheetTextPages.Count) Then
                ' Draw using the layout manager
                If m_WorksheetTextPages.Count > 0 Then
                    page = m_WorksheetTextPages(pageNumber)
                    page.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
                End If
            End If
        End If
    End Sub

    Public Overrides Sub DrawPdf(pageNumber As Integer, graphics As PDFGraphics, drawKey As Boolean)
        If (pageNumber > Pages.Count - 1) Then Return

        Dim page As RichTextPage
        If (drawKey) Then
            If (pageNumber < m_AnswerKeyTextPages.Count) Then
                ' Draw using the layout manager
                If m_AnswerKeyTextPages.Count > 0 Then
                    page = m_AnswerKeyTextPages(pageNumber)
                    page.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        Else
            If (pageNumber < m_WorksheetTextPages.Count) Then
                ' Draw using the layout manager
                If m_WorksheetTextPages.Count > 0 Then
                    page = m_WorksheetTextPages(pageNumber)
                    page.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        End If
    End Sub

#End Region
#Region "Dispose"

    Private disposedValue As Boolean  ' To detect redundant calls

    Protected Overrides Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' DISPOSE OF OTHER OBJECTS THAT IMPLEMENT THE IDISPOSABLE OR IDisposable Interface
                '-------------------------------------------------------------------------
                RemoveHandler Display.MyPropertyGrid.OnEditText, AddressOf OnEditText
                If m_AnswerKeyTextBlock IsNot Nothing Then m_AnswerKeyTextBlock.Dispose()
                If m_AnswerKeyTextPages IsNot Nothing Then m_AnswerKeyTextPages.Dispose()
                If m_WorksheetTextBlock IsNot Nothing Then m_WorksheetTextBlock.Dispose()
                If m_WorksheetTextPages IsNot Nothing Then m_WorksheetTextPages.Dispose()

                If m_WorksheetRichText IsNot Nothing Then m_WorksheetRichText.Dispose()
                If m_AnswerKeyRichText IsNot Nothing Then m_AnswerKeyRichText.Dispose()

                ' _missingLetters is the backing field Visual Basic creates for the
                ' auto-implemented MissingLetters property; names are not case sensitive.
                If _missingLetters IsNot Nothing Then _missingLetters.Dispose()

                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

#End Region
#Region "Tests"
    Public Overrides Sub RunTests()
        ' Test the class properties
        '-------------------------------------------------------------------------
        TestProperties(Me)
    End Sub
#End Region

End Class
