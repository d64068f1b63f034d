Imports VisualHint.SmartPropertyGrid
Imports dbAutoTrack.PDFWriter.Graphics
Imports System.ComponentModel
Imports ZallaLor.VocabularyWF4.Events
Imports System.Xml.XPath
Imports System.Xml
Imports ZallaLor.VocabularyWF4.MyCollections
Imports System.Text.RegularExpressions

''' <summary>
''' Cryptogram worksheet. The teacher's text in RichTextBlock is encoded into
''' m_WorksheetTextBlock by letter substitution. A decoder table above it shows code letters
''' with a chosen number of solution hints, and the text flows over as many pages as it needs.
''' </summary>
Public Class CryptogramActivity
    Inherits TextActivity

#Region " Members "

    'The worksheet text
    Private m_WorksheetTextBlock As New RichTextBlock
    ''' <summary>
    ''' One RichTextPage per project page, rebuilt by ActivityLayout. Draw indexes it by page
    ''' number.
    ''' </summary>
    Private m_WorksheetTextPages As New RichTextPageCollection

    'The decoder
    Private m_DecoderData As New Table
    ''' <summary>
    ''' m_DecoderData holds the letters and hint flags and is saved with the file.
    ''' m_DecoderTable is the positioned copy that FormatDecoder rebuilds from it for drawing.
    ''' </summary>
    Private m_DecoderTable As New Table

    'My decoder, key me decoderdata script
    Private m_MyDecoder As New DecodingCollection

    'This collection stores the characters that needs correcting
    Private m_AnswerKeyCharacters As New TCollection(Of String)

    'Holds the count of this document type
    Private Shared m_ActivityCount As Integer

    'Indicates whether the object has been disposed
    Private disposedValue As Boolean

#End Region

#Region " Properties "

    <TypeConverter(GetType(GenericTypeConverter))> _
    Public Property TextEditor() As String
        Get
            Return _textEditor
        End Get
        Set(ByVal value As String)
            ' The setter always stores an empty string, so this property never holds text. Its
            ' grid row serves only as the edit button for the text editor.
            value = String.Empty
            _textEditor = value
        End Set
    End Property
    Private _textEditor As String = String.Empty

    <PropertyValueDisplayedAs(New String() {"", ""})> _
    <Browsable(True)> _
    Public Property AnswerLines() As Boolean
        Get
            Return _answerLines
        End Get
        Set(ByVal value As Boolean)
            _answerLines = value
        End Set
    End Property
    Private _answerLines As Boolean = True

    <ForceEditor()> _
    <Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    <Browsable(True)> _
    Public Property KeyColor() As Color
        Get
            Return _keyColor
        End Get
        Set(ByVal value As Color)
            _keyColor = value
        End Set
    End Property
    Private _keyColor As Color = Color.Red

    ''' <summary>
    ''' The 0 to 15 range is enforced by the grid validator. The setter accepts any value.
    ''' </summary>
    <Browsable(True)> _
    <PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {0, 15})> _
    Public Property Kerning() As Integer
        Get
            Return _kerning
        End Get
        Set(ByVal value As Integer)
            _kerning = value
        End Set
    End Property
    Private _kerning As Integer = 7

    ''' <summary>
    ''' The 0 to 100 range is enforced by the grid validator. The setter accepts any value, as
    ''' the legacy loader shows.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), New Object() {0, 100})> _
    <Browsable(True)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal value As Integer)
            _verticalSpacing = value
        End Set
    End Property
    Private _verticalSpacing As Integer = 25

    Public Property Decoder() As DecoderPropertiesB
        Get
            Return _decoder
        End Get
        Set(ByVal value As DecoderPropertiesB)
            _decoder = value
        End Set
    End Property
    Private _decoder As New DecoderPropertiesB

    Public Property BadWordOptions() As BadWordCheckProperties
        Get
            Return _badWordOptions
        End Get
        Set(ByVal value As BadWordCheckProperties)
            _badWordOptions = value
        End Set
    End Property
    Private _badWordOptions As New BadWordCheckProperties

#End Region

#Region " Methods "

    ''' <summary> Populates the property grid with grouped data relating to the document.</summary>
    ''' <param name="propGrid"></param>
    ''' <exception cref="ArgumentNullException">If the property grid argument is null</exception>
    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)
        If propGrid Is Nothing Then
            Throw New ArgumentNullException("propGrid")
        End If

        Dim rootCategory As PropertyEnumerator = Nothing
        Dim childProperty As PropertyEnumerator = Nothing

        'Add properties common to all activities
        propGrid = GetInitialProperties(propGrid)

        'Add properties specific to cryptogram activity

        rootCategory = propGrid.AppendRootCategory(1, "Activity")

        childProperty = propGrid.AppendProperty(rootCategory, 7, "Text Editor", Me, "TextEditor", "")
        childProperty.Property.Feel = propGrid.GetRegisteredFeel("editbutton")
        childProperty.Property.Tag = PropertyTagEnumeration.Refresh1
        childProperty.Property.Comment = "Edit and format the text. Press the ellipsis button to open the editor."

        childProperty = propGrid.AppendProperty(rootCategory, 1, "Key Color", Me, "KeyColor", "")
        childProperty.Property.Tag = PropertyTagEnumeration.Refresh2
        childProperty.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        childProperty = propGrid.AppendProperty(rootCategory, 2, "Answer Lines", Me, "AnswerLines", "")
        childProperty.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        childProperty.Property.Value.Look = New PropertyCheckboxLook
        childProperty.Property.Tag = PropertyTagEnumeration.Generate
        childProperty.Property.Comment = "Determines whether a line is drawn above each letter for the answer."

        childProperty = propGrid.AppendProperty(rootCategory, 4, "Kerning", Me, "Kerning", "")
        childProperty.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        childProperty.Property.Tag = PropertyTagEnumeration.Refresh1
        childProperty.Property.Comment = "Sets additional spacing between the characters. Valid values: 0 to 15"

        childProperty = propGrid.AppendProperty(rootCategory, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        childProperty.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        childProperty.Property.Tag = PropertyTagEnumeration.Refresh1
        childProperty.Property.Comment = "Specifies the spacing between the lines. Valid values: 0 to 100"

        ' The decoder and bad word options append their own grid entries.
        Me.Decoder.GetProperties(propGrid)

        Me.BadWordOptions.GetProperties(propGrid)

    End Sub

    ''' <summary> Constructor </summary>
    Public Sub New()
        MyBase.New()

        'Increment count of documents
        m_ActivityCount = m_ActivityCount + 1

        'Set activity properties
        Me.ActivityName = "Cryptogram"
        Me.TitleText = "Cryptogram"
        Me.InstructionsText = "The text below has been written in code. " & _
                              "Use the hints in the decoder at the top of the page to help break the code " & _
                              "(the letters on top are the correct answers, the letters on the bottom are the code). " & _
                              "Then fill-in the correct letter in the blank space above each code letter in the text."
        ' Through this handler, Display.MyPropertyGrid holds a reference to this instance
        ' until Dispose removes it.
        AddHandler Display.MyPropertyGrid.OnEdit, AddressOf OnEdit
    End Sub

    'Handles clicking the edit button events from the property grid.
    Private Sub OnEdit(ByVal sender As Object, ByVal e As EditEventArgs)
        If e.PropertyId = PropertyIdEnumeration.EditButton Then
            'Bad words replacement edit  
            Using frm As New FormBadWordOptions
                Dim dr As DialogResult = frm.ShowDialog
                If dr = DialogResult.OK Then
                    ' Regenerate calls CreateDecoder, so confirming the dialog also produces a
                    ' new random code.
                    Regenerate()
                End If
            End Using
        End If
    End Sub

    ''' <summary> Sets the title text. Overridden from the base class, so that we can add an activity number to the end of the title.</summary>
    Public Overrides Sub Initiate()
        ' The count is shared and only ever increases. The third activity created in a session
        ' is titled "Cryptogram 3" even if earlier ones were removed.
        MyBase.Initiate()

        'Add activity number to title
        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount
    End Sub

    ''' <summary> Sets the title text. Overridden from the base class, so that we can add an activity number to the end of the title.</summary>
    Public Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)

        'Add activity number to title
        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount
    End Sub

    ''' <summary> Selects the data file that will be used by the activity.</summary>
    ''' <param name="name">The name of the data file.</param>
    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

    ''' <summary> Generates a cryptogram activity using default settings rather than an data file.</summary>
    Public Overrides Sub GenerateOriginal()
        Try

            Cursor.Current = Cursors.WaitCursor

            'Adds a new project page if the project
            'does not already contain one or more 
            'project pages
            Me.AddNewPage()

            'Load the activity settings into the property Grid
            Display.LoadPropertyGrid(Me)

            'Set zoom factor to app default
            Me.Zoom = MySettings.AppSettings.Zoom

            'Draw the page on the screen
            Me.DrawPage()

        Finally

            ' The Finally block restores the cursor even when loading or drawing throws.
            Cursor.Current = Cursors.Default

        End Try
    End Sub

    ''' <summary> Loads activity settings and worksheet text from file. Called initially when activity is placed onto a project.</summary>
    Public Overrides Sub GenerateFromFile()
        Try

            Cursor.Current = Cursors.WaitCursor

            'Set zoom factor to app default
            Me.Zoom = MySettings.AppSettings.Zoom

            'Load the activity settings into the property Grid
            Display.LoadPropertyGrid(Me)

            'Adds a new project page if the project
            'does not already contain one or more 
            'project pages
            Me.AddNewPage()

            ' Empty or whitespace-only text skips decoding, encoding and layout, and only the
            ' page is drawn.
            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then

                'Retrieve the decoder from the stored key and script
                LoadDecoder()

                'Organise the text and answers into a collection
                EncodeText()

                'If this is an imported worksheet
                If Me.OpenedFromLegacyFile Then
                    ' Legacy files carry no decoder data, so it is rebuilt from the stored key
                    ' and script. Other files read it back in ReadDocumentProperties and keep
                    ' their saved hint letters.
                    GetDecoderData()
                End If

                'calculate the decoder data
                Me.ActivityLayout()

            End If

            Me.DrawPage()

            BadWordCheck()

        Finally

            Cursor.Current = Cursors.Default

        End Try
    End Sub

    ''' <summary> Regenerates the whole activity. Called when an option has been changed that requires 
    ''' new data, such as changing decoder options.</summary>
    Public Overrides Sub Regenerate()
        Try

            Cursor.Current = Cursors.WaitCursor

            'Reset pages
            Me.Pages.Clear()

            'Adds a new project page if the project
            'does not already contain one or more 
            'project pages
            Me.AddNewPage()

            ' Order matters here. CreateDecoder sets the key and script that EncodeText and
            ' GetDecoderData read, and ActivityLayout needs the decoder data rows that
            ' GetDecoderData builds.
            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then

                'Create an original decoder
                Me.CreateDecoder()

                'Organise the text and answers into a collection
                Me.EncodeText()

                'calculate the decoder data
                Me.GetDecoderData()

                'calculate the layout
                Me.ActivityLayout()

            End If

            Me.DrawPage()

            FormWorkspace.MenuUpdate()

            BadWordCheck()

            Me.ActivityIsDirty = True

        Finally

            Cursor.Current = Cursors.Default

        End Try
    End Sub

    ''' <summary> Regenerates the activity if data has changed. Called when options that affect the display on the worksheet have been changed.</summary>
    ''' <param name="level">An integer specifying whether the property needs the table data to be redrawn or recalculated.</param>
    Public Overrides Sub Refresh(ByVal level As Integer)

        Try

            Cursor.Current = Cursors.WaitCursor

            'Reset project page properties
            Me.SetupDocument()

            'Check if an answer is available before attempting to 
            'regenerate worksheet
            If Me.RichTextBlock.RtfText.Trim <> String.Empty Then

                ' Level 2 re-runs GetDecoderData, which draws new random hint letters. Any
                ' other level keeps the current hints and only redoes the layout from the text
                ' already encoded.
                If level = 2 Then
                    'calculate the decoder data
                    Me.GetDecoderData()
                End If

                'calculate the layout
                Me.ActivityLayout()

            End If

            Me.DrawPage()

            FormWorkspace.MenuUpdate()

            Me.ActivityIsDirty = True

        Finally

            Cursor.Current = Cursors.Default

        End Try
    End Sub

    ''' <summary> Calculate the layout used to display the worksheet text and other elements for this activity.</summary>
    Private Sub ActivityLayout()

        'Recalculate the decoder table
        FormatDecoder()

        'Declare and set current sentence variables
        Dim currentCharacter As Integer = Nothing
        Dim currentLineHeight As Integer = Nothing
        Dim usedHeight As Single = Nothing

        'Declare and set current mapping variables
        Dim currentPage As Integer = Nothing
        Dim currentLine As Integer = Nothing
        Dim availableHeight As Single = Nothing

        'Declare and set table info
        Dim tableDetails As Table = Nothing
        Dim availableHeightTracker As Single = Nothing

        'Declare and set current page info
        Dim richText As RichText = Nothing
        ' Every page is laid out with the width of the first page's work area.
        Dim availableWidth As Single = CSng(Me.Pages(0).WorkArea.Width)

        'Add each character to array
        richText = RichTextUtilities.ProcessText(m_WorksheetTextBlock.RtfText)

        'Breaks down text into individual words held within lines
        Dim RichTextLines As RichTextLineCollection = _
            RichTextUtilities.GetRichTextLines(richText, availableWidth, True, Me.Kerning)

#Region " Code to generate decoded text "

        'Loop through the rich text lines 
        'Add correct answer letters to the lines
        For Each RichTextLine As RichTextLine In RichTextLines
            'Loop through the characters and 
            'add the answers, if any exists
            For Each item As RichTextCharacter In RichTextLine.Characters
                ' CChar takes the first character of the item text. Only letters get an
                ' answer, but every character moves the index on.
                If Char.IsLetter(CChar(item.Text)) Then
                    ' The index counts every character, letter or not, across all lines. It
                    ' lines up with m_AnswerKeyCharacters only while the lines yield the
                    ' characters in the same order and number as rtb.Text did when EncodeText
                    ' filled the collection.
                    item.UpperKeyCharacter = m_AnswerKeyCharacters(currentCharacter)
                End If
                currentCharacter = currentCharacter + 1
            Next item
        Next

#End Region

        'Reset number of RichTextPages
        'and recalculate
        Me.m_WorksheetTextPages.Clear()

        'Declare and set a page
        Dim page As RichTextPage = New RichTextPage
        page.Height = 0
        page.Width = Me.Pages(0).WorkArea.Width
        page.Left = Me.Pages(0).WorkArea.Left
        ' Text starts 20 below the decoder table. With a table height of 98, the first page's
        ' text begins 118 below the work area top.
        page.Top = Me.Pages(0).WorkArea.Top + (Me.m_DecoderTable.Height + 20)

        'Add remaining space to tracker
        availableHeightTracker = CSng(Me.Pages(0).WorkArea.Height - (Me.m_DecoderTable.Height + 20))

        'Now reset pages
        Me.m_WorksheetTextPages.Add(page)

        'Counters
        currentLine = 0
        currentPage = 0
        ' Zero, so the first line never forces a new page. The break test uses the previous
        ' line's height, because currentLineHeight is only updated after the test.
        currentLineHeight = 0

        availableHeight = Me.m_WorksheetTextPages.Item(0).Top
        usedHeight = 0

        'Add each richtextline from the collection to the project page
        For i As Integer = 0 To RichTextLines.Count - 1
            'Get RichTextLine from collection
            Dim currentLineData As RichTextLine = RichTextLines(i)

            'Check if another project page is needed
            If availableHeightTracker < currentLineHeight Then
                'allocate a new page
                tableDetails = Me.AddNewPage()
                page = New RichTextPage

                page.Height = 0
                page.Width = tableDetails.Width
                page.Left = tableDetails.Left
                page.Top = tableDetails.Top

                'Set next available height
                availableHeight = page.Top

                'Now reset pages
                Me.m_WorksheetTextPages.Add(page)

                'reset the available height tracker
                availableHeightTracker = tableDetails.Height
                currentPage = currentPage + 1
                'Since this is the first line
                'nothing has yet been drawn on the page
                currentLine = 0
            End If

            'used Height
            currentLineHeight = currentLineData.Height + Me.VerticalSpacing
            ' Line tops step by the current line height times the line's index on the page.
            ' Example: top 150, line height 20 plus spacing 25, so the third line (index 2)
            ' sits at 240.
            usedHeight = availableHeight + (currentLineHeight * currentLine)

            currentLineData.Top = CInt(usedHeight)
            currentLineData.Left = CInt(page.Left)

            'Add line to the page
            Me.m_WorksheetTextPages(currentPage).RichTextLines.Add(currentLineData)

            'Reduce amount of available space
            Me.m_WorksheetTextPages(currentPage).Height += currentLineHeight
            availableHeightTracker = availableHeightTracker - currentLineHeight
            'Keep track of the amount of space used
            currentLine = currentLine + 1

            currentCharacter = currentCharacter + 1

        Next i

    End Sub

    ''' <summary> Maps answers to existing worksheet text.</summary>
    Private Sub GetDecoderData()

        Dim randomBlanks1(5) As Integer
        Dim randomBlanks2(10) As Integer
        Dim myScript As String = String.Empty
        Dim myKey As String = String.Empty
        Dim loopCounter As Integer = Nothing
        Dim loopCounter2 As Integer = Nothing

        'Reset the word and answer array used to create the worksheet
        Me.m_DecoderData.Rows.Clear()

        myScript = Me.Decoder.DecoderScript
        myKey = Me.Decoder.DecoderKey

        'array of all script characters
        Dim origScript() As String = Split(myScript, ",")
        ' Copied in the same order as origScript. Key and script entries are paired by index.
        Dim scramScript(UBound(origScript)) As String
        For loopCounter2 = 0 To UBound(origScript)
            scramScript(loopCounter2) = origScript(loopCounter2)
        Next loopCounter2
        'array of all key characters
        Dim origKey() As String = Split(myKey, ",")
        Dim scramKey(UBound(origKey)) As String
        For loopCounter2 = 0 To UBound(origKey)
            scramKey(loopCounter2) = origKey(loopCounter2)
        Next loopCounter2

        Dim widthOfEachCharacter As Single = Nothing
        Dim numberOfWords As Integer = Nothing

        'Add rows equal to number of words
        'Add blank words to each row, up to 25 each
        'Add random blank characters to the blank words
        Dim row As Row = Nothing
        Dim numberOfRows As Integer = Nothing
        Dim numberOfDecoderColumns As Integer = Nothing
        Dim columnCounter As Integer = Nothing

        'Add a cell for each word, plus add word to it
        Dim cell As Cell = Nothing
        Dim answer As XLabel = Nothing

        Dim wordCount As Integer = 0
        Dim rndCharacters() As Integer = Nothing
        Dim randomGenerator As RandomGenerator = Nothing

        'Number of columns needed
        numberOfWords = UBound(scramScript) + 1
        widthOfEachCharacter = StringUtilities.GetStringWidth("M", Me.Decoder.DecoderFont)

        ' Two rows are used when one "M" width per letter would overflow the page. Example: 26
        ' letters at 30 each need 780, so a 700 wide work area gets two rows.
        If numberOfWords * widthOfEachCharacter > Me.Pages(0).WorkArea.Width Then
            numberOfRows = 2
        Else
            numberOfRows = 1
        End If

        numberOfDecoderColumns = Utilities.EvenDistribution(numberOfWords, numberOfRows)
        'Add the rows needed for the decoder
        For loopCounter2 = 0 To numberOfRows - 1
            row = New Row
            Me.m_DecoderData.Rows.Add(row)
        Next loopCounter2

        For Each row In Me.m_DecoderData.Rows
            'Add cells to row
            For columnCounter = 0 To numberOfDecoderColumns - 1
                cell = New Cell
                row.Cells.Add(cell)
            Next columnCounter
        Next row

        ' Random index from 0 to numberOfWords - 1 of the single hint letter used by the One
        ' option.
        wordCount = CInt(Int(numberOfWords * Rnd()))

        ReDim rndCharacters(numberOfWords - 1)

        'sets array to be random
        randomGenerator = New RandomGenerator
        randomGenerator.RandomNumbers(rndCharacters)

        'Add random generator
        For loopCounter2 = 0 To 4
            randomBlanks1(loopCounter2) = rndCharacters(loopCounter2)
        Next loopCounter2
        ' rndCharacters has one entry per script letter, so this loop needs at least ten
        ' letters in the script. The first five and first ten values pick the hints for the
        ' Five and Ten options.
        For loopCounter2 = 0 To 9
            randomBlanks2(loopCounter2) = rndCharacters(loopCounter2)
        Next loopCounter2

        'Add a cell for each word, plus the answer
        For Each newRow As Row In Me.m_DecoderData.Rows
            For Each newCell As Cell In newRow.Cells
                answer = New XLabel

                Select Case Me.Decoder.SolutionHints
                    Case DecoderSolutionLettersEnumeration.All
                        answer.Text = scramScript(loopCounter).ToLower(System.Globalization.CultureInfo.CurrentCulture)
                        ' All marks every solution letter Answer = False and None marks every
                        ' one True. False is therefore the state printed as a hint, and True
                        ' is kept for the answer key.
                        answer.Answer = False
                    Case DecoderSolutionLettersEnumeration.None
                        answer.Text = scramScript(loopCounter).ToLower(System.Globalization.CultureInfo.CurrentCulture)
                        answer.Answer = True
                    Case DecoderSolutionLettersEnumeration.One
                        answer.Text = scramScript(loopCounter).ToLower(System.Globalization.CultureInfo.CurrentCulture)
                        If loopCounter = wordCount Then
                            answer.Answer = False
                        Else
                            answer.Answer = True
                        End If
                    Case DecoderSolutionLettersEnumeration.Five
                        For loopCounter2 = 0 To 4
                            answer.Text = scramScript(loopCounter).ToLower(System.Globalization.CultureInfo.CurrentCulture)
                            ' A letter is a hint when its position appears among the chosen
                            ' random numbers. Exit For keeps the False from being overwritten
                            ' by later comparisons.
                            If loopCounter = randomBlanks1(loopCounter2) Then
                                answer.Answer = False
                                Exit For
                            Else
                                answer.Answer = True
                            End If
                        Next
                    Case DecoderSolutionLettersEnumeration.Ten
                        For loopCounter2 = 0 To 9
                            answer.Text = scramScript(loopCounter).ToLower(System.Globalization.CultureInfo.CurrentCulture)
                            If loopCounter = randomBlanks2(loopCounter2) Then
                                answer.Answer = False
                                Exit For
                            Else
                                answer.Answer = True
                            End If
                        Next
                End Select

                ' Label 0 holds the solution letter and label 1 the code letter. FormatDecoder
                ' picks color, case and the top or bottom half by this index.
                newCell.Labels.Add(answer)

                'Add key letters unscrambled
                answer = New XLabel
                answer.Text = scramKey(loopCounter).ToUpper(System.Globalization.CultureInfo.CurrentCulture)

                newCell.Labels.Add(answer)

                'loop through all the words
                'Increase word counter by 1
                loopCounter = loopCounter + 1

                'Check if there are more words to add
                If loopCounter = numberOfWords Then
                    ' loopCounter runs on across rows. Once every letter is placed the method
                    ' returns, so any cells beyond the letter count stay without labels.
                    Exit Sub
                End If
            Next

        Next
    End Sub

    ''' <summary> Format the decoder's sizes and positions.</summary>
    Private Sub FormatDecoder()

        Dim tableWidth As Integer = Nothing
        Dim tableHeight As Integer = Nothing
        Dim tableLeftOffset As Single = Nothing
        Dim columnWidth As Integer = Nothing

        'Reset size to zero and exit of not visible
        Me.m_DecoderTable.Rows.Clear()

        ' A hidden decoder gets zero size, so the text then starts 20 below the work area top.
        If Not Me.Decoder.Visible Then
            Me.m_DecoderTable.Width = 0
            Me.m_DecoderTable.Top = 0
            Me.m_DecoderTable.Left = 0
            Me.m_DecoderTable.Height = 0

            Exit Sub
        End If

        'Set table width and positions
        Me.m_DecoderTable.Width = Me.Pages(0).WorkArea.Width
        Me.m_DecoderTable.Top = Me.Pages(0).WorkArea.Top
        Me.m_DecoderTable.Left = Me.Pages(0).WorkArea.Left

        Dim cell As Cell = Nothing
        Dim labelDisplay As XLabel = Nothing
        Dim row As Row = Nothing

        ' Two letters are stacked in each cell, so a row is twice the "M" width plus 4. With
        ' an M width of 20 a row is 44 high.
        Dim labelWidth As Integer = StringUtilities.GetStringWidth("M", Me.Decoder.DecoderFont)

        'Width of each column
        columnWidth = CInt(Me.m_DecoderTable.Width / Me.m_DecoderData.Rows(0).Cells.Count)

        'Set height
        tableHeight = (labelWidth * 2) + 4

        'Determine the max map height so that we can position the table
        tableWidth = tableHeight

        ' Example: two rows of 44 with a bottom padding of 10 give a height of 98.
        ' ActivityLayout pushes the worksheet text down by this height.
        Me.m_DecoderTable.Height = Me.m_DecoderData.Rows.Count * tableWidth + Me.Decoder.BottomPadding

        For Each decoderDataRow As Row In Me.m_DecoderData.Rows

            'Add a cell for each word, plus the answer
            row = New Row
            row.Left = Me.m_DecoderTable.Left
            row.Width = Me.m_DecoderTable.Width
            row.Height = tableWidth

            ' Only two row positions are computed, which matches the one or two rows
            ' GetDecoderData creates.
            If decoderDataRow.Index = 0 Then
                row.Top = Me.m_DecoderTable.Top
            Else
                row.Top = Me.m_DecoderTable.Top + tableWidth
            End If

            'Add cells to row
            tableLeftOffset = row.Left
            For Each decoderDataCell As Cell In decoderDataRow.Cells
                cell = New Cell
                cell.Width = columnWidth
                cell.Top = row.Top
                cell.Height = tableHeight
                cell.Left = tableLeftOffset
                cell.Borders.Left = True
                cell.Borders.Top = True
                cell.Borders.Bottom = True
                cell.Borders.Right = True
                For Each decoderDataLabel As XLabel In decoderDataCell.Labels
                    labelDisplay = New XLabel
                    labelDisplay.Answer = decoderDataLabel.Answer
                    labelDisplay.Font = Me.Decoder.DecoderFont
                    labelDisplay.DrawInRectangle = True
                    labelDisplay.Alignment = StringAlignment.Center

                    labelDisplay.Text = decoderDataLabel.Text
                    If decoderDataLabel.Index = 0 Then
                        labelDisplay.FontColor = Me.Decoder.SolutionColor
                        labelDisplay.AnswerFontColor = Me.Decoder.SolutionColor
                        labelDisplay.Text = StringUtilities.ApplyTextCase(labelDisplay.Text, Me.Decoder.SolutionCase)
                    Else
                        labelDisplay.FontColor = Me.Decoder.KeyColor
                        labelDisplay.Text = StringUtilities.ApplyTextCase(labelDisplay.Text, Me.Decoder.KeyCase)
                    End If

                    'Explicitly set the width to the cell width
                    labelDisplay.Width = cell.Width

                    'Explicitly set the height to the cell height
                    labelDisplay.Height = CInt(cell.Height / 2)

                    'Explicitly set the left to the cell left
                    labelDisplay.Left = cell.Left

                    'Explicitly set the top to the cell top
                    If decoderDataLabel.Index = 0 Then
                        labelDisplay.Top = cell.Top
                    Else
                        labelDisplay.Top = CInt(cell.Top + (cell.Height / 2))
                    End If

                    cell.Labels.Add(labelDisplay)
                Next
                'Add the cell to the row
                row.Cells.Add(cell)
                tableLeftOffset = tableLeftOffset + columnWidth
            Next
            'Add the row to the decoder table
            Me.m_DecoderTable.Rows.Add(row)

        Next

    End Sub

    ''' <summary> Add letters into the decoder data.</summary>
    Private Sub CreateDecoder()

        Dim i As Integer = Nothing
        Dim lineCounter As Integer = Nothing
        Dim myScript As String = String.Empty

        Dim decoderItem As DecoderItem = Nothing
        Dim randomGenerator As RandomGenerator = Nothing
        Dim rndCharacters() As Integer

        'Get the characters that will be used based on the Language specified in the settings file
        myScript = String.Empty
        ' A language script is used only when it is longer than 10 characters. Anything
        ' shorter, including an empty setting, falls back to the English alphabet.
        If MySettings.AppSettings.LangScript.Length > 10 Then
            myScript = MySettings.AppSettings.LangScript
        Else
            myScript = "abcdefghijklmnopqrstuvwxyz"
        End If

        'Reset the word and answer array used to create the worksheet
        Me.m_MyDecoder.Clear()

        'Create new random generator
        randomGenerator = New RandomGenerator
        'Randomly generate mismatches
        ReDim rndCharacters(myScript.Length - 1)

        'Set up random array
        randomGenerator.RandomNumbers(rndCharacters)

        For lineCounter = 0 To myScript.Length - 1
            'Pair each character with a randomly chosen one
            decoderItem = New DecoderItem
            ' EncodeText matches plain text letters against DScript and replaces them with
            ' DKey. Example: if rndCharacters(0) is 16, this pairs key "a" with script "q",
            ' and every q in the text is written as A.
            decoderItem.DKey = myScript.Substring(lineCounter, 1)
            ' Each rndCharacters value is used as an index into myScript, so it must lie
            ' between 0 and the script length minus 1. A repeated value would give two key
            ' letters the same script letter.
            decoderItem.DScript = myScript.Substring(rndCharacters(lineCounter), 1)

            Me.m_MyDecoder.Add(decoderItem)
        Next lineCounter

        'Take the encoded body text, add the key and the script to the Decoder and add it to the graphic
        Dim sbKey As New System.Text.StringBuilder
        Dim sbScript As New System.Text.StringBuilder

        For i = 0 To m_MyDecoder.Count - 1
            If i = 0 Then
                sbKey.Append(Me.m_MyDecoder(i).DKey)
                sbScript.Append(Me.m_MyDecoder(i).DScript)
            Else
                sbKey.Append("," & Me.m_MyDecoder(i).DKey)
                sbScript.Append("," & Me.m_MyDecoder(i).DScript)
            End If
        Next

        ' The key is stored upper case and the script in the case of myScript, both comma
        ' separated, e.g. "A,B,C,..." and "q,x,m,...". LoadDecoder and GetDecoderData both
        ' rely on this format.
        Me.Decoder.DecoderKey = sbKey.ToString.ToUpper(System.Globalization.CultureInfo.CurrentCulture)
        Me.Decoder.DecoderScript = sbScript.ToString

    End Sub

    ''' <summary> Load the letters from the decoder data script or key and place into a collection.</summary>
    Private Sub LoadDecoder()

        Dim lineCounter As Integer = Nothing
        Dim myScript As String = String.Empty
        Dim myKey As String = String.Empty

        Dim decoderItem As DecoderItem = Nothing

        'Get the characters that will be used based on the Language specified in the settings file
        myScript = String.Empty
        If MySettings.AppSettings.LangScript.Length > 10 Then
            myScript = MySettings.AppSettings.LangScript
        Else
            myScript = "abcdefghijklmnopqrstuvwxyz"
        End If

        'Read the stored key and script
        myKey = String.Empty
        myKey = Me.Decoder.DecoderKey
        myScript = Me.Decoder.DecoderScript

        ' The stored strings are comma separated, so commas are paired with commas here, and
        ' such items never match a letter in EncodeText. The key must be at least as long as
        ' the script.
        For lineCounter = 0 To myScript.Length - 1
            'Pair each key character with its script character
            decoderItem = New DecoderItem
            decoderItem.DKey = myKey.Substring(lineCounter, 1)
            decoderItem.DScript = myScript.Substring(lineCounter, 1)

            Me.m_MyDecoder.Add(decoderItem)
        Next lineCounter

    End Sub

    ''' <summary> Encodes the worksheet text.</summary>
    Private Sub EncodeText()

        Dim k As Integer = Nothing
        Dim myScript As String = String.Empty
        Dim cryptoScript As String = String.Empty
        Dim cryptoKey As String = String.Empty
        Dim origKey As String = String.Empty
        Dim myKey As String = String.Empty
        Dim decoding As DecoderItem = Nothing
        Dim foundPos As Integer = Nothing
        Dim rtb As RichTextBox = Nothing

        'Get the characters that will be used based on the Language specified in the settings file
        myScript = String.Empty
        If MySettings.AppSettings.LangScript.Length > 10 Then
            myScript = MySettings.AppSettings.LangScript.ToUpper(System.Globalization.CultureInfo.CurrentCulture)
        Else
            myScript = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        End If

        cryptoScript = String.Empty
        cryptoKey = String.Empty
        myKey = String.Empty
        origKey = String.Empty

        rtb = New RichTextBox

        rtb.Rtf = Me.RichTextBlock.RtfText

        'Clear the key character collection
        m_AnswerKeyCharacters.Clear()

        ' Each replacement swaps one character for one character, so the text length never
        ' changes and k stays on the same position as in the original text. Every character,
        ' including spaces and punctuation, goes into m_AnswerKeyCharacters in its original
        ' case.
        For k = 0 To rtb.Text.Length - 1
            rtb.Select(k, 1)
            origKey = rtb.SelectedText
            'Add the character to the answer collection
            m_AnswerKeyCharacters.Add(origKey)
            'Get character
            myKey = rtb.SelectedText.ToUpper(System.Globalization.CultureInfo.CurrentCulture)
            'Check if letter
            foundPos = myScript.IndexOf(myKey, System.StringComparison.CurrentCulture)
            ' Only characters found in the alphabet are encoded. Spaces, digits and
            ' punctuation are kept as they are.
            If foundPos <> -1 Then
                'Check if there is an encoded letter for the character
                For Each decoding In Me.m_MyDecoder
                    cryptoScript = decoding.DScript.ToUpper(System.Globalization.CultureInfo.CurrentCulture)
                    cryptoKey = decoding.DKey.ToUpper(System.Globalization.CultureInfo.CurrentCulture)
                    ' The comparison is made in upper case, and the code letter is written
                    ' upper case whatever the case of the original letter.
                    If myKey = cryptoScript Then
                        rtb.SelectedText = cryptoKey
                        Exit For
                    End If
                Next decoding
            End If
        Next k

        'Display the cryptic text
        Me.m_WorksheetTextBlock.RtfText = rtb.Rtf
        rtb.Dispose()

    End Sub

    ''' <summary> Check text for possible bad words. </summary>
    ''' <remarks>Character substitution is handled for all letters contained in the document</remarks>
    Public Overrides Sub BadWordCheck()
        ' With the check turned off, no message is shown at all.
        If Not Me.BadWordOptions.Active Then
            Exit Sub
        End If

        Dim mySimpleCrypt As String = String.Empty
        Dim myBadWordCount As Integer = Nothing
        Dim rtb As New RichTextBox

        rtb.Rtf = Me.m_WorksheetTextBlock.RtfText

        Dim myOriginalText As String

        ' The check runs on the encoded text, the key and the script, since a random code can
        ' spell words in any of them.
        If rtb.Text.Trim <> String.Empty Then
            myOriginalText = rtb.Text
            For Each badword As BadWord In MySettings.AppSettings.BadWordlist
                If badword.Text.Trim <> String.Empty Then
                    mySimpleCrypt = Utilities.SimpleCrypt(badword.Text)
                    'Check for forward version
                    If Regex.IsMatch(myOriginalText, mySimpleCrypt, RegexOptions.IgnoreCase) Then
                        myBadWordCount = myBadWordCount + 1
                    End If
                    ' The text stays reversed for the next bad word. Each word is still tested
                    ' once before and once after a reversal, so both directions are covered
                    ' whichever way the text currently faces.
                    myOriginalText = Utilities.ReverseString(myOriginalText)
                    'Check for reverse version
                    If Regex.IsMatch(myOriginalText, mySimpleCrypt, RegexOptions.IgnoreCase) Then
                        myBadWordCount = myBadWordCount + 1
                    End If
                End If
            Next 'badword
        End If 'text check
        rtb.Dispose()

        ' Commas are removed so the letters read as one string, e.g. "A,B,C" becomes "ABC".
        ' Counts from all three sources add up, and a word found both ways counts twice.
        If Me.Decoder.DecoderKey.Trim <> String.Empty Then
            myOriginalText = Me.Decoder.DecoderKey.Replace(",", "")
            For Each badword As BadWord In MySettings.AppSettings.BadWordlist
                If badword.Text.Trim <> String.Empty Then
                    mySimpleCrypt = Utilities.SimpleCrypt(badword.Text)
                    'Check for forward version
                    If Regex.IsMatch(myOriginalText, mySimpleCrypt, RegexOptions.IgnoreCase) Then
                        myBadWordCount = myBadWordCount + 1
                    End If
                    myOriginalText = Utilities.ReverseString(myOriginalText)
                    'Check for reverse version
                    If Regex.IsMatch(myOriginalText, mySimpleCrypt, RegexOptions.IgnoreCase) Then
                        myBadWordCount = myBadWordCount + 1
                    End If
                End If
            Next 'badword
        End If 'key Check

        If Me.Decoder.DecoderScript.Trim <> String.Empty Then
            myOriginalText = Me.Decoder.DecoderScript.Replace(",", "")
            For Each badword As BadWord In MySettings.AppSettings.BadWordlist
                If badword.Text.Trim <> String.Empty Then
                    mySimpleCrypt = Utilities.SimpleCrypt(badword.Text)
                    'Check for forward version
                    If Regex.IsMatch(myOriginalText, mySimpleCrypt, RegexOptions.IgnoreCase) Then
                        myBadWordCount = myBadWordCount + 1
                    End If
                    myOriginalText = Utilities.ReverseString(myOriginalText)
                    'Check for reverse version
                    If Regex.IsMatch(myOriginalText, mySimpleCrypt, RegexOptions.IgnoreCase) Then
                        myBadWordCount = myBadWordCount + 1
                    End If
                End If
            Next 'badword
        End If 'script check

        'Alert the users of the bad word count
        Utilities.ShowBadWordsMessage(myBadWordCount)

    End Sub

    ''' <summary> Loads content from a legacy format file.</summary>
    ''' <param name="navigator">The XPath navigator for the Xml file pointing to the root node.</param>
    ''' <param name="loadSettingsOnly">Indicates whether to load the document settings only.</param>
    Public Overloads Overrides Sub LoadLegacyActivitySettings(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean)

        'Read settings that are common to all activities
        LoadLegacyCommonActivitySettings(navigator)

        'Read settings that are specific to this activity
        Dim dataCollection As New DataCollection
        Dim dataItem As DataItem = Nothing

        Dim MainNodes As XPathNodeIterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        MainNodes.MoveNext()
        Dim secondLevelNodes, thirdLevelNodes, fourthLevelNodes, fifthLevelNodes As XPathNodeIterator
        secondLevelNodes = MainNodes.Current.SelectChildren(XPathNodeType.Element)
        ' Each setting is a Name, Type, Value group found up to three levels below
        ' ActivitySettings, and a Value completes the item. Name must come first in each
        ' group; otherwise Type and Value land on Nothing or on the previous item.
        While secondLevelNodes.MoveNext()
            thirdLevelNodes = secondLevelNodes.Current.SelectChildren(XPathNodeType.Element)
            While thirdLevelNodes.MoveNext()
                Dim nodeName As String = thirdLevelNodes.Current.Name
                Select Case nodeName
                    Case "Name"
                        dataItem = New DataItem
                        dataItem.ItemA = thirdLevelNodes.Current.Value
                    Case "Type"
                        dataItem.ItemB = thirdLevelNodes.Current.Value
                    Case "Value"
                        dataItem.ItemC = thirdLevelNodes.Current.Value
                        dataCollection.Add(dataItem)
                End Select
                fourthLevelNodes = thirdLevelNodes.Current.SelectChildren(XPathNodeType.Element)
                While fourthLevelNodes.MoveNext()
                    Dim childNodeName As String = fourthLevelNodes.Current.Name
                    Select Case childNodeName
                        Case "Name"
                            dataItem = New DataItem
                            dataItem.ItemA = fourthLevelNodes.Current.Value
                        Case "Type"
                            dataItem.ItemB = fourthLevelNodes.Current.Value
                        Case "Value"
                            dataItem.ItemC = fourthLevelNodes.Current.Value
                            dataCollection.Add(dataItem)
                    End Select
                    fifthLevelNodes = fourthLevelNodes.Current.SelectChildren(XPathNodeType.Element)
                    While fifthLevelNodes.MoveNext()
                        Dim grandChildNodeName As String = fifthLevelNodes.Current.Name
                        Select Case grandChildNodeName
                            Case "Name"
                                dataItem = New DataItem
                                dataItem.ItemA = fifthLevelNodes.Current.Value
                            Case "Type"
                                dataItem.ItemB = fifthLevelNodes.Current.Value
                            Case "Value"
                                dataItem.ItemC = fifthLevelNodes.Current.Value
                                dataCollection.Add(dataItem)
                        End Select
                    End While
                End While
            End While
        End While

        ' Names not listed are ignored, so those settings keep their current values.
        For Each dataItem In dataCollection
            Select Case dataItem.ItemA
                Case "LineSpacing"
                    ' CInt throws on a non-numeric value. The grid's 0 to 100 range is not
                    ' applied here.
                    Me.VerticalSpacing = CInt(dataItem.ItemC)
                Case "DecoderVisible"
                    Me.Decoder.Visible = Utilities.GetBooleanFromYesNo(CStr(dataItem.ItemC))
                Case "DecoderKeyFont"
                    Me.Decoder.DecoderFont = FontUtilities.GetFontFromString(CStr(dataItem.ItemC))
                Case "DecoderKeyColor"
                    Me.Decoder.KeyColor = Utilities.GetColorFromString(CStr(dataItem.ItemC))
                Case "DecoderSolution"
                    Me.Decoder.SolutionHints = Enumerations.DecoderSolutionLettersStringToEnumeration(CStr(dataItem.ItemC))
                Case "DecoderScript"
                    Me.Decoder.DecoderScript = CStr(dataItem.ItemC)
                Case "DecoderKey"
                    Me.Decoder.DecoderKey = CStr(dataItem.ItemC)
                Case "BadWordCheck"
                    Me.BadWordOptions.Active = Utilities.GetBooleanFromYesNo(CStr(dataItem.ItemC))
            End Select
        Next dataItem

        'If we are only loading settings, stop here
        If loadSettingsOnly Then
            Exit Sub
        End If

        MainNodes = navigator.SelectDescendants("TextBlock", "Schoolhouse Technologies", True)
        MainNodes.MoveNext()
        secondLevelNodes = MainNodes.Current.SelectChildren(XPathNodeType.Element)
        While secondLevelNodes.MoveNext()
            Dim nodeName As String = secondLevelNodes.Current.Name
            Select Case nodeName
                Case "Text"
                    ' Legacy files hold plain text, which is converted to RTF. Current files
                    ' store RTF as it is.
                    Me.RichTextBlock.RtfText = RichTextUtilities.ConvertPlaintextToRichText(secondLevelNodes.Current.Value)
            End Select
        End While

    End Sub

    ''' <summary> Reads document properties from the source Xpath navigator</summary>
    ''' <param name="navigator">The source navigator.</param>
    ''' <param name="loadSettingsOnly">Used to know if only the setting data is being loaded.</param>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        ' Read order follows WriteProperties: activity properties, decoder, bad word options,
        ' then decoder data and text.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")

        Me.Decoder.ReadProperties(navigator)

        Me.BadWordOptions.ReadProperties(navigator)

        'If we are only loading settings, stop here
        If loadSettingsOnly Then
            ' When only settings are loaded, the decoder data and text in the file are not
            ' read, and the current ones stay.
            Return True
        End If

        Me.m_DecoderData.ReadProperties(navigator, "DecoderData")

        Dim mainNodes As XPathNodeIterator = navigator.SelectDescendants("TextBlock", "Schoolhouse Technologies", True)
        mainNodes.MoveNext()
        Dim secondLevelNodes As XPathNodeIterator = mainNodes.Current.SelectChildren(XPathNodeType.Element)
        While secondLevelNodes.MoveNext()
            Dim nodeName As String = secondLevelNodes.Current.Name
            Select Case nodeName
                Case "Text"
                    Me.RichTextBlock.RtfText = secondLevelNodes.Current.Value
            End Select
        End While

        Return True

    End Function

    ''' <summary> Writes document properties to the target Xml writer.</summary>
    ''' <param name="writer">The target writer</param>
    ''' <param name="saveSettingsOnly">Used to know if only the setting data is being saved.</param>
    Public Overrides Function WriteProperties(ByVal writer As XmlTextWriter, ByVal saveSettingsOnly As Boolean) As XmlTextWriter

        If writer Is Nothing Then
            ' Without a writer nothing is written and Nothing is returned.
            Return writer
        End If

        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")

        writer = Me.Decoder.WriteProperties(writer)

        writer = Me.BadWordOptions.WriteProperties(writer)

        'If we are only saving settings, stop here
        If saveSettingsOnly Then
            Return writer
        End If

        ' Decoder data is saved so that reopening keeps the same hint letters. A settings-only
        ' save leaves it out along with the text.
        writer = Me.m_DecoderData.WriteProperties(writer, "DecoderData")

        writer.WriteStartElement("TextBlock", "Schoolhouse Technologies")
        writer.WriteElementString("Text", Me.RichTextBlock.RtfText)
        writer.WriteEndElement()

        Return writer

    End Function

    ''' <summary> Renders content to the workspace.</summary>
    ''' <param name="pageNumber">The page to draw.</param>
    ''' <param name="graphics">The underlying graphics surface.</param>
    ''' <param name="leftOffset">Offset to the left page margin</param>
    ''' <param name="topOffset">Offset to the top page margin</param>
    ''' <param name="zoom">The zoom percentage.</param>
    ''' <param name="drawKey">used to indicate the key should be drawn.</param>
    ''' <param name="stringFormat">The string format.</param>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, _
        ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As StringFormat)

        ' There can be more project pages than text pages, for instance with empty text, so
        ' both counts are checked.
        If pageNumber > Me.Pages.Count - 1 Then
            Exit Sub
        End If

        If drawKey Then
            If pageNumber < Me.m_WorksheetTextPages.Count Then
                If Me.m_WorksheetTextPages.Count > 0 Then
                    ' True draws the answer letters in KeyColor.
                    Me.m_WorksheetTextPages(pageNumber).Draw(graphics, zoom, leftOffset, topOffset, stringFormat, Me.AnswerLines, True, Me.KeyColor)
                End If
            End If
        Else
            If pageNumber < Me.m_WorksheetTextPages.Count Then
                If Me.m_WorksheetTextPages.Count > 0 Then
                    Me.m_WorksheetTextPages(pageNumber).Draw(graphics, zoom, leftOffset, topOffset, stringFormat, Me.AnswerLines, False, Me.KeyColor)
                End If
            End If
        End If

        ' The decoder is drawn only on the first page, where ActivityLayout placed the text
        ' below it.
        If pageNumber = 0 And Me.Decoder.Visible Then
            Me.m_DecoderTable.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
        End If

    End Sub

    ''' <summary> Renders content to a PDF Graphics object.</summary>
    ''' <param name="pageNumber">The page to draw.</param>
    ''' <param name="graphics">The underlying graphics surface.</param>
    ''' <param name="drawKey">used to indicate the key should be drawn.</param>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As PDFGraphics, ByVal drawKey As Boolean)

        If pageNumber > Me.Pages.Count - 1 Then
            Exit Sub
        End If

        If drawKey Then
            If pageNumber < Me.m_WorksheetTextPages.Count Then
                If Me.m_WorksheetTextPages.Count > 0 Then
                    Me.m_WorksheetTextPages(pageNumber).DrawPdf(graphics, Me.AnswerLines, True, Me.KeyColor)
                End If
            End If
        Else
            If pageNumber < Me.m_WorksheetTextPages.Count Then
                If Me.m_WorksheetTextPages.Count > 0 Then
                    Me.m_WorksheetTextPages(pageNumber).DrawPdf(graphics, Me.AnswerLines, False, Me.KeyColor)
                End If
            End If
        End If

        ' As on screen, the decoder goes only on the first page.
        If pageNumber = 0 And Me.Decoder.Visible Then
            Me.m_DecoderTable.DrawPdf(graphics, drawKey)
        End If

    End Sub

    ''' <summary> Disposes the objects used by this class.</summary>
    ''' <param name="disposing">flag indicates whether to dispose or not.</param>
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then

            'Dispose of managed resources in here...
            If disposing Then

                ' Removing the handlers stops the property grid from keeping the disposed
                ' activity reachable and calling into it.
                RemoveHandler Display.MyPropertyGrid.OnEdit, AddressOf OnEdit
                RemoveHandler Display.MyPropertyGrid.OnEditText, AddressOf OnEditText

                'Explicitly release the collections
                Me.m_AnswerKeyCharacters = Nothing

                If Me.m_WorksheetTextBlock IsNot Nothing Then
                    Me.m_WorksheetTextBlock.Dispose()
                End If
                If Me.m_WorksheetTextPages IsNot Nothing Then
                    Me.m_WorksheetTextPages.Dispose()
                End If
                If Me.m_MyDecoder IsNot Nothing Then
                    Me.m_MyDecoder.Dispose()
                End If
                If Me.m_DecoderData IsNot Nothing Then
                    Me.m_DecoderData.Dispose()
                End If
                If Me.m_DecoderTable IsNot Nothing Then
                    Me.m_DecoderTable.Dispose()
                End If
                If Me._decoder IsNot Nothing Then
                    Me._decoder.Dispose()
                End If
                If Me._badWordOptions IsNot Nothing Then
                    Me._badWordOptions.Dispose()
                End If
                MyBase.Dispose(disposing)

            End If

        End If

        'Set the flag to show that this has now been called
        Me.disposedValue = True

    End Sub

    ''' <summary> Runs tests</summary>
    Public Overrides Sub RunTests()
        TestProperties(Me)
    End Sub

#End Region

End Class
