Imports System.ComponentModel
Imports VisualHint.SmartPropertyGrid

''' <summary>
''' A word shapes worksheet. Each chosen word is drawn as its shape: a row of boxes, one per
''' letter, small for x-height letters, raised for letters with ascenders (and capitals and
''' digits) and lowered for letters with descenders. The words are listed in the word bank and
''' the student writes each one into the shape it fits; the answer key fills in the letters.
''' </summary>
Public Class WordShapesActivity
    Inherits WordlistActivity

    ''' <summary>
    ''' Only lowercase letters are listed here; capitals and digits get the tall box through
    ''' Char.IsUpper and Char.IsDigit in ActivityLayout, and any other letter gets a plain x-height
    ''' box.
    ''' </summary>
    Private Const AscenderLetters As String = "bdfhklt"
    ''' <summary>
    ''' A letter in this set gets a box that keeps the x-height top but reaches down; "j" is only
    ''' here, so it is never treated as tall.
    ''' </summary>
    Private Const DescenderLetters As String = "gjpqy"

    ''' <summary>
    ''' One table per page holding that page's word cells, rebuilt by ActivityLayout.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection
    ''' <summary>
    ''' Built at the end of ActivityLayout below the last shapes, and drawn on every page in Draw
    ''' and DrawPdf.
    ''' </summary>
    Private m_MyWordBank As New WordBank1
    ''' <summary>
    ''' Shared across instances, so it counts every Word Shapes activity built in this process;
    ''' Initiate puts it in the title.
    ''' </summary>
    Private Shared m_ActivityCount As Integer
    ''' <summary>
    ''' Set at the end of Dispose, so a repeated call skips the cleanup.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' The upper bound of 100 matches the widest number label ActivityLayout measures, "100.", so
    ''' number labels stay right-aligned inside that width.
    ''' </summary>
    <PropertyValidator(GetType(PropertyValidatorMinMax), 5, 100), Browsable(True)> _
    Public Property MaximumWords() As Integer = 25

    <PropertyValueDisplayedAs(New String() {"", ""}), Browsable(True)> _
    Public Property Randomized() As Boolean = True

    ''' <summary>
    ''' Set only through TextFont, whose setter drops Nothing and sizes of 145 points or more,
    ''' keeping the previous font.
    ''' </summary>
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
    ''' The two displayed strings give GetProperties its two radio buttons.
    ''' </summary>
    <PropertyValueDisplayedAs(New String() {"1 Column", "2 Columns"}), Browsable(True)> _
    Public Property Columns() As ColumnsEnumeration = ColumnsEnumeration.Columns2

    <PropertyValidator(GetType(PropertyValidatorMinMax), 1, 100), Browsable(True)> _
    Public Property VerticalSpacing() As Integer = 15

    ''' <summary>
    ''' Supplies the border color and width of every letter box, and adds and saves its own settings
    ''' next to this activity's.
    ''' </summary>
    Public Property ShapeLines() As ShapeLineProperties = New ShapeLineProperties
    Public Property WordBank() As WordBankPropertiesA = New WordBankPropertiesA

    Public Overrides Sub GetProperties(ByVal propGrid As PropertyGrid)

        ' GetInitialProperties is given the grid and its result replaces propGrid, so the check
        ' guards the first call that uses it.
        If propGrid Is Nothing Then Throw New ArgumentNullException("propGrid")
        Dim category As PropertyEnumerator
        Dim item As PropertyEnumerator
        propGrid = Me.GetInitialProperties(propGrid)

        category = propGrid.AppendRootCategory(1, "Activity")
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
        item.Property.Comment = "The font used to display the activity text; it also sets the size of the shapes. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."

        item = propGrid.AppendProperty(category, 1, "Color", Me, "TextColor", "")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        item = propGrid.AppendProperty(category, 1, "Key Color", Me, "KeyColor", "")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Specifies the color used to display the answer key. Press the ellipsis button to display the color selection dialog."

        item = propGrid.AppendProperty(category, 3, "Columns", Me, "Columns", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("radiobutton")
        item.Property.Value.Look = New PropertyRadioButtonLook
        ' Two displayed values for Columns, so the row is two lines high and both radio buttons
        ' show.
        item.Property.HeightMultiplier = item.Property.Value.GetDisplayedValues.Length
        item.Property.Comment = "Specifies the number of columns."
        item.Property.Tag = PropertyTagEnumeration.Refresh1

        item = propGrid.AppendProperty(category, 5, "Vertical Spacing", Me, "VerticalSpacing", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Specifies the spacing between the questions. Valid values: 1 to 100"

        ' BottomPadding is declared outside this class; ActivityLayout adds it below the shapes
        ' before the word bank.
        item = propGrid.AppendProperty(category, 5, "Bottom Padding", Me, "BottomPadding", "")
        item.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        item.Property.Tag = PropertyTagEnumeration.Refresh1
        item.Property.Comment = "Sets the padding between the activity and the word bank in hundredths of an inch. Range 5 to 400."

        Me.ShapeLines.GetProperties(propGrid)
        Me.WordBank.GetProperties(propGrid)

    End Sub

    Public Sub New()
        MyBase.New()
        ' Goes through the setter, so the 14-point default must stay below the 145-point limit;
        ' every box dimension in ActivityLayout is measured from this font.
        TextFont = FontUtilities.GetDefaultWorksheetFont(14)
        ' An uppercase word bank would show every word as capitals, whose shapes are all tall.
        WordBank.TextCase = TextCaseExtendedEnumeration.OriginalCase
        ' Counted in the constructor, so e.g. the third activity built gets "Word Shapes 3" from
        ' Initiate.
        m_ActivityCount += 1
        MyBase.ActivityName = "Word Shapes"
        MyBase.TitleText = "Word Shapes"
        MyBase.InstructionsText = "Each row of boxes below is the shape of a word from the word bank. Tall boxes hold letters that reach up, low boxes hold letters that hang down. Write each word in the shape it fits."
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

    ''' <summary>
    ''' Draws the new page without calling ActivityLayout, so no tables exist yet and Draw shows
    ''' only the word bank until Regenerate.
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

    Public Overrides Sub GenerateFromFile()
        Try
            Cursor.Current = Cursors.WaitCursor
            Me.Zoom = MySettings.AppSettings.Zoom
            Display.LoadPropertyGrid(Me)
            Me.AddNewPage()
            ' With an empty working list no layout runs and the blank page is still drawn.
            If WorkingWordlist.Count > 0 Then
                ' Other files read the words and the word bank back in ReadDocumentProperties.
                If OpenedFromLegacyFile Then
                    Me.GenerateActivityData()
                    Me.FillWordBankList(Me.WorkingWordlist, Me.WordBank.WordOrder)
                End If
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
            ' Pages are cleared first because ActivityLayout starts from Pages(0) and adds the
            ' rest itself.
            Me.Pages.Clear()
            Me.AddNewPage()
            ' The selection changes are applied before the working list is reloaded, and both
            ' precede the data cells that are built from that list.
            Me.UpdateWordlistSelectionChanges()
            Me.LoadWorkingWordlist()
            If WorkingWordlist.Count > 0 Then
                Me.GenerateActivityData()
                Me.FillWordBankList(Me.WorkingWordlist, Me.WordBank.WordOrder)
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
    ''' Lays out the existing shapes again. Level 2 also rebuilds the word bank list.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)
        ' Unlike Regenerate, the data cells are kept, so the same words are laid out again with
        ' current fonts, colors and spacing.
        Try
            Cursor.Current = Cursors.WaitCursor
            Me.SetupDocument()
            If WorkingWordlist.Count > 0 Then
                ' Any other level keeps the current word bank list, so its order is not redone.
                If level = 2 Then Me.FillWordBankList(Me.WorkingWordlist, Me.WordBank.WordOrder)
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
    ''' Lets the shared word list code cap the words at this activity's MaximumWords.
    ''' </summary>
    Public Overrides Function AcquireMaximumWords() As Integer
        Return Me.MaximumWords
    End Function

    Public Overrides Function IsRandomized() As Boolean
        Return Me.Randomized
    End Function

    ''' <summary>
    ''' Only the typeface name and style change; each font keeps its own size, e.g. a 14-point text
    ''' font stays 14 points, so the setter's size limit never rejects it.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As System.Drawing.Font)
        MyBase.ApplyFontChange(newFont)
        Me.TextFont = New System.Drawing.Font(newFont.Name, Me.TextFont.Size, newFont.Style)
        Me.WordBank.TextFont = New System.Drawing.Font(newFont.Name, Me.WordBank.TextFont.Size, newFont.Style)
        ' Box sizes come from TextFont, so the shapes must be laid out again after a font change.
        Me.Refresh(1)
    End Sub

    ''' <summary>
    ''' One data cell per word, its "answer" label holding the word.
    ''' </summary>
    Private Sub GenerateActivityData()
        ' Cleared first so a second call does not append a second set of cells for the same words.
        Me.ActivityDataTable.Cells.Clear()
        For Each wordItem As WordItem In WorkingWordlist
            Dim cell As New Cell
            Dim label As New XLabel("answer")
            ' Trimmed, so leading or trailing spaces never become gaps in the shape; inner spaces
            ' still do.
            label.Text = wordItem.Word.Trim
            label.OriginalTextCase = label.Text
            cell.Labels.Add(label)
            Me.ActivityDataTable.Cells.Add(cell)
        Next
    End Sub

    ''' <summary>
    ''' Places one cell per word (number, then the letter boxes) in one or two balanced
    ''' columns, adding pages as needed, and the word bank below. A box is one "M" wide plus 6; its
    ''' x-height part is as high as it is wide and ascender and descender parts add 60% each.
    ''' Spaces leave a gap and other characters are printed as they are.
    ''' </summary>
    Private Sub ActivityLayout()
        ' Only the tables are rebuilt here; the caller has already prepared the pages.
        m_ActivityPageTables.Clear()
        Dim columns As Integer = Enumerations.GetColumnsFromEnumeration(Me.Columns)
        ' Example: an "M" 14 wide gives boxWidth 20, xHeight 20, reach CInt(12) = 12 and, with
        ' spacing 15, cellHeight 12 + 20 + 12 + 15 = 59.
        Dim boxWidth As Integer = StringUtilities.GetStringWidth("M", Me.TextFont) + 6
        Dim xHeight As Integer = boxWidth
        Dim reach As Integer = CInt(boxWidth * 0.6)
        Dim cellHeight As Integer = reach + xHeight + reach + Me.VerticalSpacing
        Dim numberWidth As Integer = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Dim lineHeight As Integer = StringUtilities.GetSingleLineStringHeight("SomeText", Me.TextFont)
        ' The first page's work area; it is replaced by each new page's, so after the loop it
        ' belongs to the last page.
        Dim workArea As Table = Me.Pages(0).WorkArea
        Dim index As Integer = 0
        Dim total As Integer = Me.ActivityDataTable.Cells.Count
        Dim table As Table = Nothing
        ' Each pass fills one page and makes its table; index runs over all data cells, so
        ' numbering continues across pages.
        Do While index < total
            table = New Table(workArea.Top, workArea.Left, workArea.Height, workArea.Width)
            m_ActivityPageTables.Add(table)
            ' Example: a 900-high work area and 59-high cells give Floor(15.25) = 15 rows; Max
            ' keeps at least one row so each pass places a word and the loop advances.
            Dim perColumn As Integer = Math.Max(1, CInt(Math.Floor(workArea.Height / cellHeight)))
            Dim onPage As Integer = Math.Min(total - index, perColumn * columns)
            ' Recomputed from the words actually on this page, since the last page may hold fewer
            ' than perColumn * columns.
            perColumn = Utilities.EvenDistribution(onPage, columns)
            Dim columnWidth As Single = workArea.Width / columns
            For position As Integer = 0 To onPage - 1
                Dim cell As New Cell
                ' Positions fill a column top to bottom before moving to the next: position \
                ' perColumn picks the column and position Mod perColumn the row.
                cell.Left = workArea.Left + (position \ perColumn) * columnWidth
                cell.Top = workArea.Top + (position Mod perColumn) * cellHeight
                ' Leaves 15 hundredths of an inch between columns.
                cell.Width = columnWidth - 15
                cell.Height = cellHeight
                Dim label As New XLabel("number")
                label.Text = (index + 1) & ". "
                label.Font = Me.TextFont
                label.FontColor = Me.TextColor
                label.Width = StringUtilities.GetStringWidth(label.Text, Me.TextFont)
                ' Right-aligns the number inside the "100." width so all boxes in a column start
                ' at the same left edge.
                label.Left = cell.Left + numberWidth - label.Width
                label.Height = lineHeight
                ' The number's bottom lines up with the bottom of the x-height boxes, which acts
                ' as the baseline.
                label.Top = cell.Top + reach + xHeight - lineHeight
                cell.Labels.Add(label)
                ' Boxes start 5 after the number column.
                Dim left As Single = cell.Left + numberWidth + 5
                For Each character As Char In Me.ActivityDataTable.Cells(index).Labels("answer").Text
                    If Char.IsWhiteSpace(character) Then
                        ' A space advances half a box and adds no label, leaving a gap between the
                        ' words of a phrase.
                        left += boxWidth \ 2
                        Continue For
                    End If
                    label = New XLabel
                    label.Text = character
                    label.Font = Me.TextFont
                    label.FontColor = Me.TextColor
                    ' With centered alignment both ways, the letter sits in the middle of its box
                    ' on the key.
                    label.DrawInRectangle = True
                    label.Alignment = StringAlignment.Center
                    label.LineAlignment = StringAlignment.Center
                    label.Left = left
                    label.Width = boxWidth
                    label.Top = cell.Top + reach
                    label.Height = xHeight
                    ' Characters other than letters and digits keep the x-height position but are
                    ' not answers and have no border, so they print on the worksheet as a fixed
                    ' part of the shape.
                    If Char.IsLetterOrDigit(character) Then
                        ' Letters are answers, drawn in their box on the key only.
                        label.Answer = True
                        label.AnswerFontColor = Me.KeyColor
                        label.Borders.ShowAll(True)
                        label.Borders.Color = Me.ShapeLines.LineColor
                        label.Borders.Width = Me.ShapeLines.LineWidth
                        ' With boxWidth 20 a tall box starts at cell.Top and is 32 high, ending at
                        ' cell.Top + 32 like the x-height boxes, so it rises above them.
                        If Char.IsUpper(character) OrElse Char.IsDigit(character) OrElse AscenderLetters.IndexOf(character) >= 0 Then
                            label.Top = cell.Top
                            label.Height = reach + xHeight
                        ElseIf DescenderLetters.IndexOf(character) >= 0 Then
                            ' The top stays at cell.Top + 12 and the height grows to 32, so the
                            ' box ends at cell.Top + 44, below the baseline.
                            label.Height = xHeight + reach
                        End If
                    End If
                    cell.Labels.Add(label)
                    left += boxWidth
                Next
                table.Cells.Add(cell)
                index += 1
            Next
            ' The height of the fullest column, which the word bank placement uses as the space
            ' the shapes take on this page.
            table.ActualHeight = perColumn * cellHeight
            ' A page is added only while words remain, so workArea stays that of the page holding
            ' the last table.
            If index < total Then workArea = Me.AddNewPage()
        Loop

        ' With no data cells no table is made and the word bank is left as it was.
        If table Is Nothing Then Exit Sub
        If Me.WordBank.Visible Then
            ' The word bank starts BottomPadding below the last shapes, on the last page.
            m_MyWordBank.Visible = True
            Dim lastPage As Integer = Me.Pages.Count - 1
            ' Example: 15 rows of 59 and a padding of 20 give 905 used; the word bank gets the
            ' work area height minus 905, starting that far below its top.
            Dim used As Single = table.ActualHeight + Me.BottomPadding
            ' Passed so that the word bank can add its own pages when it does not fit on the last
            ' page.
            Dim addPage As New Activity.AddNewPageDelegate(AddressOf Me.AddNewPage)
            m_MyWordBank.Build(workArea.Left, workArea.Width, workArea.Top + used, workArea.Height - used, lastPage, Me.WordBankList, _
                Me.WordBank.Border.Color, Me.WordBank.Border.LineWidth, Me.WordBank.Border.Visible, Me.WordBank.TextFont, _
                Me.WordBank.Columns, Me.WordBank.TextColor, Me.WordBank.Numbered, Me.WordBank.TextCase, addPage)
        Else
            m_MyWordBank.Visible = False
        End If
    End Sub

    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)
        ' Only the common settings are read from a legacy file; this activity's own settings keep
        ' their defaults, and GenerateFromFile rebuilds the data from the word list.
        LoadLegacyCommonActivitySettings(navigator)
    End Sub

    Public Overrides Function ReadDocumentProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean
        ' Read in the same order WriteProperties writes them: activity, shape lines, word bank,
        ' then the document data.
        XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        Me.ShapeLines.ReadProperties(navigator)
        Me.WordBank.ReadProperties(navigator)
        ' A settings-only load stops after the three setting groups and leaves the words and data
        ' untouched.
        If loadSettingsOnly = True Then Return True
        Display.FilterLevels.ReadProperties(navigator)
        Display.FilterClassifications.ReadProperties(navigator)
        Me.ActivityWordlist.ReadProperties(navigator, "Wordlist")
        Me.WorkingWordlist.ReadProperties(navigator, "WorkingWordlist")
        Me.WordBankList.ReadProperties(navigator, "WordBankList")
        Me.ActivityDataTable.ReadProperties(navigator, "ActivityData")
        Return True
    End Function

    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter
        ' A missing writer is returned as is and nothing is written.
        If writer Is Nothing Then Return writer
        writer = XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.ShapeLines.WriteProperties(writer)
        writer = Me.WordBank.WriteProperties(writer)
        If saveSettingsOnly = True Then Return writer
        writer = Display.FilterLevels.WriteProperties(writer)
        writer = Display.FilterClassifications.WriteProperties(writer)
        writer = Me.ActivityWordlist.WriteProperties(writer, "Wordlist")
        writer = Me.WorkingWordlist.WriteProperties(writer, "WorkingWordlist")
        writer = Me.WordBankList.WriteProperties(writer, "WordBankList")
        writer = Me.ActivityDataTable.WriteProperties(writer, "ActivityData")
        Return writer
    End Function

    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)
        ' The word bank is drawn for every page number first; pages past the last table are ones
        ' the word bank added, and get only the word bank.
        m_MyWordBank.Draw(pageNumber, graphics, leftOffset, topOffset, zoom, stringFormat)
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub
        m_ActivityPageTables(pageNumber).Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)
    End Sub

    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)
        m_MyWordBank.DrawPdf(pageNumber, graphics)
        If pageNumber > m_ActivityPageTables.Count - 1 Then Exit Sub
        m_ActivityPageTables(pageNumber).DrawPdf(graphics, drawKey)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' The font is disposed here, not by the labels that share it; XLabel never
                ' disposes its font.
                If Not _textFont Is Nothing Then _textFont.Dispose()
                m_ActivityPageTables.Dispose()
                m_MyWordBank.Dispose()
                ShapeLines.Dispose()
                WordBank.Dispose()
                MyBase.Dispose(disposing)
            End If
        End If
        ' Set even when disposing is False, so any later call does nothing.
        Me.disposedValue = True
    End Sub

    Public Overrides Sub RunTests()
        Me.TestProperties(Me)
    End Sub

End Class
