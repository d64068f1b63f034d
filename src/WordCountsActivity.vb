' Lays out a timed reading worksheet from the user's rich text and a matching answer key that
' shows a red running word count at the right edge of each line. GetRichTextLines wraps the text
' into lines and counts words. ActivityLayout stacks those lines onto pages, adding
' VerticalSpacing between them, once for the worksheet and once for the key. Draw and DrawPdf then
' paint whichever set is asked for. GenerateFromFile, Regenerate and Refresh each prepare the
' pages, run ActivityLayout only when the RTF is not blank, and then call DrawPage. The RTF text
' is saved and loaded through WriteProperties and ReadDocumentProperties.
Imports System.ComponentModel

Public Class WordCountsActivity
    Inherits TextActivity
    ''' <summary>
    ''' Shared by every instance and raised once per constructor call, so the number that Initiate
    ''' puts in the title reflects how many of these activities have been created in the process so
    ''' far.
    ''' </summary>
    Shared m_ActivityCount As Integer
    ''' <summary>
    ''' Laid-out worksheet pages, where the index equals the page number passed to Draw and DrawPdf;
    ''' ActivityLayout clears and refills this list.
    ''' </summary>
    Dim m_WorksheetTextPages As New RichTextPageCollection
    ''' <summary>
    ''' Answer-key counterpart of the worksheet pages, with the same indexing, filled by the second
    ''' pass of ActivityLayout.
    ''' </summary>
    Dim m_AnswerKeyTextPages As New RichTextPageCollection

#Region " Properties"
    <TypeConverter(GetType(GenericTypeConverter))> _
    Public Property TextEditor() As String 'Not implemented as a property
        Get
            Return _textEditor
        End Get
        Set(ByVal Value As String)
            ' Any assigned value is replaced with an empty string, so the property never holds
            ' text; it only gives the grid a row whose edit button opens the text editor.
            Value = String.Empty
            _textEditor = Value
        End Set
    End Property
    Dim _textEditor As String = String.Empty
    ''' <summary>
    ''' The grid validator keeps this between 0 and 100; ActivityLayout adds it to every line's
    ''' height, so a 20-high line with the default 15 takes up 35.
    ''' </summary>
    <VisualHint.SmartPropertyGrid.PropertyValidator(GetType(VisualHint.SmartPropertyGrid.PropertyValidatorMinMax), New Object() {0, 100}), _
    Browsable(True)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return _verticalSpacing
        End Get
        Set(ByVal Value As Integer)
            _verticalSpacing = Value
        End Set
    End Property
    Dim _verticalSpacing As Integer = 15
#End Region

    Public Overrides Sub GetProperties(propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")
        Dim FolderCategory As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing
        Dim PropertyEnumerator As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing
        ' The common activity properties are appended first, and the grid returned by that call
        ' receives the activity-specific category added below.
        propGrid = GetInitialProperties(propGrid)
        FolderCategory = propGrid.AppendRootCategory(1, "Activity")
        PropertyEnumerator = propGrid.AppendProperty(FolderCategory, 7, "Text Editor", Me, "TextEditor", "")
        PropertyEnumerator.Property.Feel = propGrid.GetRegisteredFeel("editbutton")
        PropertyEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
        PropertyEnumerator.Property.Comment = "Edit and format the text. Press the ellipsis button to open the editor."
        PropertyEnumerator = propGrid.AppendProperty(FolderCategory, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        PropertyEnumerator.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        PropertyEnumerator.Property.Tag = PropertyTagEnumeration.Refresh1
        PropertyEnumerator.Property.Comment = "Specifies the spacing between the lines. Valid values: 0 to 100"
    End Sub

    Public Sub New()
        ' The shared count goes up before Initiate reads it, so the third instance created gets
        ' the title "Word Counts 3".
        m_ActivityCount += 1
        ActivityName = "Word Counts"
        TitleText = "Reading Practice"
        InstructionsText = "This is a timed reading test. Read out loud as much of the text as you can in one minute. When time is called, mark the spot in the text that you have reached. The number of words read will be calculated. You must speak clearly and pronounce the words correctly."
    End Sub

    Public Overloads Overrides Sub Initiate()
        MyBase.Initiate()
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overloads Overrides Sub Initiate(ByVal options As WizardOptions)
        MyBase.Initiate(options)
        ActivityTitle = ActivityName & " " & m_ActivityCount
    End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)
        Display.SelectDataFile(name)
    End Sub

    Public Overrides Sub GenerateOriginal()
        Try
            ' The Finally block restores the default cursor even when page setup or drawing
            ' throws.
            Cursor.Current = Cursors.WaitCursor
            AddNewPage()
            Display.LoadPropertyGrid(Me)
            Zoom = MySettings.AppSettings.Zoom
            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor
            Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            AddNewPage()
            ' ActivityLayout reads Pages(0), so AddNewPage must come first; when the RTF is only
            ' whitespace, the layout step is skipped and the text page lists are left as they
            ' were.
            If Not RichTextBlock.RtfText.Trim = String.Empty Then ActivityLayout()
            DrawPage()
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub Regenerate()
        Try
            Cursor.Current = Cursors.WaitCursor
            ' Clearing Pages leaves ActivityLayout with one fresh starting page, and the worksheet
            ' pass then appends any further pages the text needs.
            Pages.Clear()
            AddNewPage()
            If Not RichTextBlock.RtfText.Trim = String.Empty Then ActivityLayout()
            DrawPage()
            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    Public Overrides Sub Refresh(ByVal level As Integer)
        Try
            Cursor.Current = Cursors.WaitCursor
            SetupDocument()
            If Not RichTextBlock.RtfText.Trim = String.Empty Then ActivityLayout()
            DrawPage()
            FormWorkspace.MenuUpdate()
            ActivityIsDirty = True
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Two passes over the same text. The worksheet pass calls AddNewPage when a page fills; the
    ''' answer-key pass only indexes into Pages, so it must run second. Both passes wrap to the same
    ''' reserved width and use equal line heights, so they break pages at the same places.
    ''' </summary>
    Private Sub ActivityLayout()
        ' Starts at 0, so the first line of each pass never triggers a page break.
        Dim LineHeight As Integer
        Dim PageWidth As Single = Pages(0).WorkArea.Width
        Dim lines As RichTextLineCollection
        lines = GetRichTextLines(RichTextBlock.RtfText, PageWidth, answerKey:=False)
        m_WorksheetTextPages.Clear()
        Dim textPage As RichTextPage
        textPage = New RichTextPage
        textPage.Height = 0
        textPage.Width = Pages(0).WorkArea.Width
        textPage.Left = Pages(0).WorkArea.Left
        textPage.Top = Pages(0).WorkArea.Top
        ' Vertical space still free on the current page; each placed line subtracts its height
        ' plus spacing.
        Dim RectLines As Single = Pages(0).WorkArea.Height
        m_WorksheetTextPages.Add(textPage)


        Dim LineIndex As Integer = 0
        Dim RowIndex As Integer = 0
        Dim PageIndex As Integer = 0
        Dim sngDocTop As Single = m_WorksheetTextPages(0).Top
        Dim [sTop] As Single = 0
        Dim newTable As Table

        For x As Integer = 0 To lines.Count - 1
            Dim rtLine As RichTextLine
            ' The break test uses the height of the line placed last. For example, with 30 units
            ' left and a previous line height of 35, a new page and text page are started before
            ' this line is placed.
            If RectLines < LineHeight Then
                newTable = AddNewPage()
                textPage = New RichTextPage
                textPage.Height = 0
                textPage.Width = newTable.Width
                textPage.Left = newTable.Left
                textPage.Top = newTable.Top
                sngDocTop = textPage.Top
                m_WorksheetTextPages.Add(textPage)
                RectLines = newTable.Height
                PageIndex = PageIndex + 1
                RowIndex = 0
            End If
            rtLine = lines(x)
            LineHeight = rtLine.Height + VerticalSpacing
            ' A line's top is its page's top plus the heights already stacked on it; with a page
            ' top of 100 and two lines of 35, the third line lands at 170.
            [sTop] = sngDocTop + m_WorksheetTextPages(PageIndex).Height
            rtLine.Top = CInt([sTop])
            rtLine.Left = CInt(textPage.Left)
            m_WorksheetTextPages(PageIndex).RichTextLines.Add(rtLine)
            m_WorksheetTextPages(PageIndex).Height += LineHeight
            RectLines -= LineHeight
            RowIndex += 1
            LineIndex += 1
        Next


        PageWidth = Pages(0).WorkArea.Width
        ' Second pass over the same RTF with answerKey set, which adds the red count characters
        ' without changing wrapping or line heights.
        lines = GetRichTextLines(RichTextBlock.RtfText, PageWidth, answerKey:=True)
        m_AnswerKeyTextPages.Clear()
        textPage = New RichTextPage
        textPage.Height = 0
        textPage.Width = Pages(0).WorkArea.Width
        textPage.Left = Pages(0).WorkArea.Left
        textPage.Top = Pages(0).WorkArea.Top
        RectLines = Pages(0).WorkArea.Height
        m_AnswerKeyTextPages.Add(textPage)


        LineIndex = 0
        RowIndex = 0
        PageIndex = 0
        sngDocTop = m_AnswerKeyTextPages(0).Top
        [sTop] = 0
        For x As Integer = 0 To lines.Count - 1
            Dim rtLine As RichTextLine
            ' No new page is added here; PageIndex moves onto a page that the worksheet pass
            ' already created.
            If RectLines < LineHeight Then
                PageIndex += 1
                textPage = New RichTextPage
                textPage.Width = Pages(PageIndex).WorkArea.Width
                textPage.Left = Pages(PageIndex).WorkArea.Left
                textPage.Top = Pages(PageIndex).WorkArea.Top
                sngDocTop = textPage.Top
                m_AnswerKeyTextPages.Add(textPage)
                RectLines = Pages(PageIndex).WorkArea.Height
                RowIndex = 0
            End If
            rtLine = lines(x)
            LineHeight = rtLine.Height + VerticalSpacing
            [sTop] = sngDocTop + m_AnswerKeyTextPages(PageIndex).Height
            rtLine.Top = CInt([sTop])
            rtLine.Left = CInt(textPage.Left)
            m_AnswerKeyTextPages(PageIndex).RichTextLines.Add(rtLine)
            m_AnswerKeyTextPages(PageIndex).Height += LineHeight
            RectLines -= LineHeight
            RowIndex += 1
            LineIndex += 1
        Next
    End Sub

    ''' <summary>
    ''' Splits processed rich text into lines no wider than the usable width, positioning each
    ''' character. A word's characters stay pending in LineArray until a space, the last character
    ''' or a newline commits them to the current line. A word that will not fit is pushed back and
    ''' re-read on the next line. When answerKey is True, each finished line also gets a red "(n)"
    ''' holding the running word total.
    ''' </summary>
    Private Shared Function GetRichTextLines(ByVal text As String, ByVal width As Single, ByVal answerKey As Boolean) As RichTextLineCollection
        Dim partialLineWidth As Integer
        Dim partialLineWidth1 As Integer
        Dim maxPartialLineHeight As Integer
        Dim CoordRunningRow As Integer
        Dim LineXPos As Integer
        Dim tabrow As Integer
        Dim wordCount As Integer
        Dim isWord As Boolean
        Dim redNumber As Integer = 0
        Dim RichText As RichText = RichTextUtilities.ProcessText(text)
        Dim Font As Font
        Dim MaxLineWidth As Integer
        Dim WorkingArea As RectangleF
        Dim CurrentChar As RichTextCharacter = Nothing
        Dim r As RichTextLine
        Dim lines As New RichTextLineCollection
        CurrentChar = Nothing
        Dim LineArray() As RectangleF
        Dim redText As RichTextCharacter = Nothing
        Dim redTextString As String = String.Empty
        Dim redFont As Font = FontUtilities.GetDefaultWorksheetFont(10)
        redTextString = "(9999)"
        ' Width of the widest expected count label in the red font.
        Dim stringWidth As Integer = StringUtilities.GetStringWidthExactGenericDefault(redTextString, redFont)
        ' Every line is wrapped 1.2 times that width short of the full width, in both passes, so
        ' the key label has room at the right. For example, a width of 600 and a label width of 40
        ' leave 552.
        partialLineWidth1 = CInt(width - stringWidth * 1.2)
        MaxLineWidth = partialLineWidth1
        WorkingArea = Nothing
        Font = Nothing
        ' Holds one rectangle per pending character of the current word. The current character
        ' goes into slot UpperBound-1 and ReDim Preserve then adds a slot, so n pending characters
        ' give an upper bound of n+1; ReDim to 1 is the empty state.
        ReDim LineArray(1)
        r = New RichTextLine

        For i As Integer = 0 To RichText.Characters.Count - 1
            CurrentChar = RichText.Characters(i)
            Font = CurrentChar.Font
            ' This maximum is never reset, so every line's height is the tallest font height seen
            ' so far in the text.
            If Font.Height > maxPartialLineHeight Then maxPartialLineHeight = Font.Height
            ' A line feed or carriage return ends the line even if it is short.
            If CurrentChar.Text = Convert.ToChar(10) Or CurrentChar.Text = Convert.ToChar(13) Then
                ' The range covers the pending word characters plus the newline character itself,
                ' and each one is mapped to its stored rectangle starting at slot 0.
                For j As Integer = i - (LineArray.GetUpperBound(0) - 1) To i
                    CurrentChar = RichText.Characters(j)
                    ' A pending group counts as a word only if it holds a character above the
                    ' space code, so runs of spaces and tabs are not counted.
                    If Asc(CurrentChar.Text) > 32 Then isWord = True
                    If Asc(CurrentChar.Text) = 9 Then
                        CurrentChar.Width = RichTextUtilities.GetWidthToNextTabStop(LineXPos, width)
                    ElseIf Asc(CurrentChar.Text) = 32 Then
                        CurrentChar.Width = CInt(StringUtilities.GetStringWidthExactSize("T", Font).Width * 1.03)
                    Else
                        CurrentChar.Width = CInt(StringUtilities.GetStringWidthExactSize(CurrentChar.Text, Font).Width * 1.03)
                    End If
                    CurrentChar.Left = CInt(LineArray(j - i + (LineArray.GetUpperBound(0) - 1)).Left)
                    r.Characters.Add(CurrentChar)
                Next
                If isWord = True Then wordCount += 1
                isWord = False
                ' A line holding only the newline character gets no count label.
                If answerKey = True And r.Characters.Count > 1 Then
                    'add red text
                    redText = New RichTextCharacter
                    redText.Font = redFont
                    redText.Color = Color.Red
                    ' The label is cumulative: lines of 5 and then 7 words are labelled (5) and
                    ' (12).
                    redNumber += wordCount

                    redText.Text = "(" & CStr(redNumber) & ")"
                    partialLineWidth = StringUtilities.GetStringWidthExactGenericDefault(redText.Text, redFont)
                    redText.Width = partialLineWidth
                    ' The label is right-aligned to the full width, inside the area kept free by
                    ' the reserved margin.
                    redText.Left = CInt(width - partialLineWidth)
                    r.Characters.Add(redText)
                End If
                r.Height = maxPartialLineHeight
                lines.Add(r)
                r = New RichTextLine
                wordCount = 0
                ReDim LineArray(1)
                LineXPos = 0
                MaxLineWidth = partialLineWidth1
                ' Rows advance by the running maximum height; CoordRunningRow only sets the Y of
                ' later working rectangles.
                CoordRunningRow += maxPartialLineHeight
                tabrow += maxPartialLineHeight
            Else
                ' Control characters other than tab and the line-break codes are dropped without
                ' taking any width.
                Select Case Asc(CurrentChar.Text)
                    Case 0, _
                         1, _
                         2, _
                         3, _
                         4, _
                         5, _
                         6, _
                         7, _
                         8, _
                         11, _
                         12, _
                         13, _
                         14, _
                         15, _
                         16, _
                         17, _
                         18, _
                         19, _
                         20, _
                         21, _
                         22, _
                         23, _
                         24, _
                         25, _
                         26, _
                         27, _
                         28, _
                         29
                        Continue For
                End Select
                ' The rectangle starts at the current x position and is as wide as the space left
                ' on the line.
                WorkingArea = New RectangleF(LineXPos, CoordRunningRow, MaxLineWidth, Font.Height)
                If WorkingArea.Height < 1 Then WorkingArea.Height = 1
                If Asc(CurrentChar.Text) = 9 Then
                    partialLineWidth = RichTextUtilities.GetWidthToNextTabStop(LineXPos, width)
                Else
                    partialLineWidth = CInt(StringUtilities.GetStringWidthExactSize(CurrentChar.Text, Font).Width * 1.03)
                End If
                Dim spaceWidth As Integer = CInt(StringUtilities.GetStringWidthExactSize("t", Font).Width * 1.03)
                ' The character fits in the space left on the line, so it joins the pending word.
                If partialLineWidth < WorkingArea.Width Then
                    LineArray(LineArray.GetUpperBound(0) - 1) = WorkingArea
                    ' A space or the final character closes the word and commits every pending
                    ' character to the line.
                    If Asc(CurrentChar.Text) = 32 Or i = RichText.Characters.Count - 1 Then
                        For j As Integer = i - (LineArray.GetUpperBound(0) - 1) To i
                            CurrentChar = RichText.Characters(j)
                            If Asc(CurrentChar.Text) > 32 Then isWord = True
                            CurrentChar.Left = CInt(LineArray(j - i + (LineArray.GetUpperBound(0) - 1)).Left)
                            If Asc(CurrentChar.Text) = 9 Then
                                CurrentChar.Width = RichTextUtilities.GetWidthToNextTabStop(LineXPos, width)
                            ElseIf Asc(CurrentChar.Text) = 32 Then
                                CurrentChar.Width = CInt(StringUtilities.GetStringWidthExactSize("T", Font).Width * 1.03)
                            Else
                                CurrentChar.Width = CInt(StringUtilities.GetStringWidthExactSize(CurrentChar.Text, Font).Width * 1.03)
                            End If
                            r.Characters.Add(CurrentChar)
                        Next
                        If isWord = True Then wordCount += 1
                        isWord = False
                        ' After a word is committed, the position advances by an extra "t" width
                        ' on top of the character's own width.
                        LineXPos += spaceWidth
                        MaxLineWidth -= spaceWidth
                        ' Together with the ReDim Preserve below, this returns LineArray to the
                        ' empty state with an upper bound of 1.
                        ReDim LineArray(0)
                    End If
                    LineXPos += partialLineWidth
                    MaxLineWidth -= partialLineWidth
                    ReDim Preserve LineArray(LineArray.GetUpperBound(0) + 1)
                Else
                    ' No word has been finished on this line yet, so the pending characters and
                    ' the current one are forced onto it, splitting a word that is wider than a
                    ' whole line.
                    If wordCount = 0 Then
                        LineArray(LineArray.GetUpperBound(0) - 1) = WorkingArea
                        For j As Integer = i - (LineArray.GetUpperBound(0) - 1) To i
                            CurrentChar = RichText.Characters(j)
                            CurrentChar.Left = CInt(LineArray(j - i + (LineArray.GetUpperBound(0) - 1)).Left)
                            CurrentChar.Width = CInt(StringUtilities.GetStringWidthExactSize(CurrentChar.Text, CurrentChar.Font).Width * 1.03)
                            r.Characters.Add(CurrentChar)
                        Next
                        ReDim LineArray(0)
                    End If
                    r.Height = maxPartialLineHeight
                    If answerKey = True Then
                        'add red text
                        redText = New RichTextCharacter
                        redText.Font = redFont
                        redText.Color = Color.Red
                        redNumber += wordCount
                        redText.Text = "(" & CStr(redNumber) & ")"
                        partialLineWidth = StringUtilities.GetStringWidthExactGenericDefault(redText.Text, redFont)
                        redText.Width = partialLineWidth
                        redText.Left = CInt(width - partialLineWidth)
                        r.Characters.Add(redText)
                    End If
                    lines.Add(r)
                    r = New RichTextLine
                    wordCount = 0
                    ' Rewinds past the pending word so it is re-read on the new line. For example,
                    ' with pending characters at 17 to 19 and the character at 20 not fitting, the
                    ' upper bound is 4, i becomes 16, and Next resumes at 17. In the forced-split
                    ' case the upper bound is 0 and nothing is re-read.
                    i -= LineArray.GetUpperBound(0)
                    ReDim LineArray(1)
                    LineXPos = 0
                    MaxLineWidth = partialLineWidth1
                    CoordRunningRow += maxPartialLineHeight
                    tabrow += maxPartialLineHeight
                End If

            End If
        Next
        ' Commits a trailing line that did not end in a newline, adding its count label in key
        ' mode.
        If r.Characters.Count > 0 Then
            r.Height = maxPartialLineHeight
            If answerKey = True Then
                'add red text
                redText = New RichTextCharacter
                redText.Font = redFont
                redText.Color = Color.Red
                redNumber += wordCount
                redText.Text = "(" & CStr(redNumber) & ")"
                partialLineWidth = StringUtilities.GetStringWidthExactGenericDefault(redText.Text, redFont)
                redText.Width = partialLineWidth
                redText.Left = CInt(width - partialLineWidth)
                r.Characters.Add(redText)
            End If
            lines.Add(r)
        End If
        Return lines
    End Function

    Public Overrides Sub LoadLegacyActivitySettings(navigator As System.Xml.XPath.XPathNavigator, loadSettingsOnly As Boolean)
        'DO NOTHING
    End Sub

    Public Overrides Function ReadDocumentProperties(navigator As System.Xml.XPath.XPathNavigator, loadSettingsOnly As Boolean) As Boolean
        Dim Navigator1 As Xml.XPath.XPathNodeIterator
        Dim Navigator2 As Xml.XPath.XPathNodeIterator
        Dim nodeName As String
        Dim child1 As Xml.XPath.XPathNavigator
        ' Settings are read into this instance first, so a settings-only load stops before the
        ' text is touched.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        If loadSettingsOnly = True Then Return True
        ' Finds the first TextBlock element in the same namespace that WriteProperties writes; if
        ' there are several Text children, the last one read wins.
        Navigator1 = navigator.SelectDescendants("TextBlock", "Schoolhouse Technologies", True)
        Navigator1.MoveNext()
        child1 = Navigator1.Current
        Navigator2 = child1.SelectChildren(Xml.XPath.XPathNodeType.Element)
        While Navigator2.MoveNext
            nodeName = Navigator2.Current.Name
            If nodeName = "Text" Then
                RichTextBlock.RtfText = Navigator2.Current.Value
            End If
        End While
        Return True
    End Function

    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter
        ' A Nothing writer is returned as is, without writing anything.
        If writer Is Nothing Then Return writer
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        ' Settings-only saves leave out the RTF text block, matching the early return in
        ' ReadDocumentProperties.
        If saveSettingsOnly = True Then Return writer
        writer.WriteStartElement("TextBlock", "Schoolhouse Technologies")
        writer.WriteElementString("Text", RichTextBlock.RtfText)
        writer.WriteEndElement()
        Return writer
    End Function

    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)
        ' Page numbers beyond the activity's Pages are ignored; otherwise the number indexes
        ' straight into the text page list that drawKey selects.
        If pageNumber > Pages.Count - 1 Then Return
        Dim page As RichTextPage
        If drawKey Then
            ' Pages past the end of the laid-out list draw nothing, for example when the RTF was
            ' blank at layout time.
            If pageNumber < m_AnswerKeyTextPages.Count Then
                If m_AnswerKeyTextPages.Count > 0 Then
                    page = m_AnswerKeyTextPages(pageNumber)
                    page.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
                End If
            End If
        Else
            If pageNumber < m_WorksheetTextPages.Count AndAlso m_WorksheetTextPages.Count > 0 Then
                page = m_WorksheetTextPages(pageNumber)
                page.Draw(graphics, zoom, leftOffset, topOffset, stringFormat, False, False, Color.Red)
            End If
        End If
    End Sub

    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)
        ' Same page selection as Draw, but rendering to the PDF graphics instead of a screen
        ' Graphics.
        If pageNumber > Pages.Count - 1 Then Return
        Dim page As RichTextPage
        If drawKey Then
            If pageNumber < m_AnswerKeyTextPages.Count Then
                If m_AnswerKeyTextPages.Count > 0 Then
                    page = m_AnswerKeyTextPages(pageNumber)
                    page.DrawPdf(graphics, False, False, Color.Red)
                End If
            End If
        Else
            If pageNumber < m_WorksheetTextPages.Count AndAlso m_WorksheetTextPages.Count > 0 Then
                page = m_WorksheetTextPages(pageNumber)
                page.DrawPdf(graphics, False, False, Color.Red)
            End If
        End If
    End Sub

    'IDisposable
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The event handler is removed, the page lists are disposed and the base cleanup runs only
        ' when disposing; the flag is set in every case, so a second call does nothing.
        If Not Me.disposedValue Then
            If disposing Then
                RemoveHandler Me.Display.MyPropertyGrid.OnEditText, AddressOf OnEditText
                If m_AnswerKeyTextPages IsNot Nothing Then m_AnswerKeyTextPages.Dispose()
                If m_WorksheetTextPages IsNot Nothing Then m_WorksheetTextPages.Dispose()
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub
#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

    Public Overrides Sub RunTests()
        ' Runs the shared property checks against this activity.
        TestProperties(Me)
    End Sub

End Class
