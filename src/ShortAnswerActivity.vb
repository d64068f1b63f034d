' Builds and renders a printable short-answer worksheet in which each chosen sentence becomes a
' numbered question followed by ruled answer lines. Sentences flow from the base class's
' WorkingSentences into ActiveSentences, and then into one cell per question in ActivityDataTable.
' ApplyActivityTableFormatting sizes each cell, and ActivityLayout splits the cells into one table
' per page, which Draw and DrawPdf render by page index. Regenerate rebuilds the cells and their
' text before formatting, while Refresh only re-formats and re-lays out the existing cells.
' GenerateFromFile handles both current files and legacy files, whose settings and sentences
' LoadLegacyActivitySettings parses from XML. The page tables, the font and the answer line
' settings are held here and disposed in Dispose.
Imports System.ComponentModel

Public Class ShortAnswerActivity

    Inherits SentenceActivity

    ''' <summary>
    ''' Holds one Table per printed page, rebuilt on every ActivityLayout call; Draw and DrawPdf
    ''' index it directly by page number.
    ''' </summary>
    Private m_ActivityPageTables As New TableCollection()

    ''' <summary>
    ''' Shared by every instance and incremented once per construction, with no decrement in this
    ''' class. The value read at Initiate time numbers the title, so the third activity created
    ''' becomes "Short Answer 3".
    ''' </summary>
    Private Shared m_ActivityCount As Integer

    ''' <summary>
    ''' Caps how many sentences become questions; the default is 10. The grid validator limits edits
    ''' to 1–100, but the setter itself does not check, and the legacy load path assigns the raw
    ''' sentence count.
    ''' </summary>
    Private _maximumSentences As Integer = 10
    Private _randomized As Boolean = True

    Private _textFont As Font
    Private _textColor As Color = Color.Black
    Private _verticalSpacing As Integer = 15

    ''' <summary>
    ''' Number, width, colour and style of the ruled lines drawn under each question; formatting
    ''' reads it and it is saved alongside the activity's own properties.
    ''' </summary>
    Private _answerLines As New AnswerLinePropertiesB

    <VisualHint.SmartPropertyGrid.PropertyValidator(GetType(VisualHint.SmartPropertyGrid.PropertyValidatorMinMax), 1, 100)> _
    <Browsable(True)> _
    Public Property MaximumSentences() As Integer
        Get
            Return Me._maximumSentences
        End Get
        Set(ByVal value As Integer)
            Me._maximumSentences = value
        End Set
    End Property

    <VisualHint.SmartPropertyGrid.PropertyValueDisplayedAs("", "")> _
    <Browsable(True)> _
    Public Property Randomized() As Boolean
        Get
            Return Me._randomized
        End Get
        Set(ByVal value As Boolean)
            Me._randomized = value
        End Set
    End Property

    <VisualHint.SmartPropertyGrid.PropertyFeel("Bold", "list")> _
    <VisualHint.SmartPropertyGrid.PropertyFeel("Italic", "list")> _
    <VisualHint.SmartPropertyGrid.PropertyFeel("Underline", "list")> _
    <VisualHint.SmartPropertyGrid.PropertyFeel("Name", "editlist")> _
    <VisualHint.SmartPropertyGrid.PropertyFeel("Size", "editupdown")> _
    <VisualHint.SmartPropertyGrid.PropertyLook("Name", GetType(VisualHint.SmartPropertyGrid.PropertyFontNameLook))> _
    <VisualHint.SmartPropertyGrid.PropertyValueDisplayedAs("Bold", "Yes", "No")> _
    <VisualHint.SmartPropertyGrid.PropertyValueDisplayedAs("Italic", "Yes", "No")> _
    <VisualHint.SmartPropertyGrid.PropertyValueDisplayedAs("Underline", "Yes", "No")> _
    <VisualHint.SmartPropertyGrid.PropertyFeel("Size", "editupdown")> _
    <Browsable(True)> _
    Public Property TextFont() As Font
        Get
            Return Me._textFont
        End Get
        Set(ByVal value As Font)
            ' A Nothing font is ignored, and so is any size of 145 points or more; the previous
            ' font stays. A 150-point choice therefore changes nothing, while 144 is accepted,
            ' matching the grid comment.
            If Not (value Is Nothing) Then
                If value.Size < 145.0F Then
                    Me._textFont = value
                End If
            End If
        End Set
    End Property

    <VisualHint.SmartPropertyGrid.ForceEditor()> _
    <Browsable(True)> _
    <Editor(GetType(PropertyEditors.EditorColor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextColor() As Color
        Get
            Return Me._textColor
        End Get
        Set(ByVal value As Color)
            Me._textColor = value
        End Set
    End Property

    <VisualHint.SmartPropertyGrid.PropertyValidator(GetType(VisualHint.SmartPropertyGrid.PropertyValidatorMinMax), 0, 100)> _
    <Browsable(True)> _
    Public Property VerticalSpacing() As Integer
        Get
            Return Me._verticalSpacing
        End Get
        Set(ByVal value As Integer)
            Me._verticalSpacing = value
        End Set
    End Property

    Public Property AnswerLines() As AnswerLinePropertiesB
        Get
            Return Me._answerLines
        End Get
        Set(ByVal value As AnswerLinePropertiesB)
            Me._answerLines = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the property grid: the base class adds its entries first, then this activity's
    ''' category, then the answer line entries. MaximumSentences and Randomized change which
    ''' sentences appear and carry the Generate tag. Font, colour and spacing affect only appearance
    ''' and carry Refresh1.
    ''' </summary>
    Public Overrides Sub GetProperties(ByVal propGrid As VisualHint.SmartPropertyGrid.PropertyGrid)

        If propGrid Is Nothing Then
            Throw New System.ArgumentNullException("propGrid")
        End If

        Dim pe As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing
        Dim pe1 As VisualHint.SmartPropertyGrid.PropertyEnumerator = Nothing

        ' The base call returns the grid that the entries below are appended to, so it must come
        ' before AppendRootCategory.
        propGrid = MyBase.GetInitialProperties(propGrid)

        pe = propGrid.AppendRootCategory(1, "Activity")

        pe1 = propGrid.AppendProperty(pe, 4, "Maximum Sentences", Me, "MaximumSentences")
        pe1.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        pe1.Property.Tag = PropertyTagEnumeration.Generate
        pe1.Property.Comment = "Sets the maximum number of sentences to use in the activity. Range 1 to 100."

        pe1 = propGrid.AppendProperty(pe, 2, "Randomized", Me, "Randomized")
        pe1.Property.Feel = propGrid.GetRegisteredFeel("checkbox")
        pe1.Property.Value.Look = New VisualHint.SmartPropertyGrid.PropertyCheckboxLook
        pe1.Property.Tag = PropertyTagEnumeration.Generate
        pe1.Property.Comment = "Indicates whether the sentences in the activity are randomized or in the original order."

        ' The attributes hide four Font sub-properties so that the grid shows only the name, size
        ' and style options configured on TextFont.
        pe1 = propGrid.AppendProperty(pe, 1, "Font", Me, "TextFont", "", _
                                        New System.Attribute() {New VisualHint.SmartPropertyGrid.PropertyHideAttribute("GdiCharSet"), _
                                                                New VisualHint.SmartPropertyGrid.PropertyHideAttribute("GdiVerticalFont"), _
                                                                New VisualHint.SmartPropertyGrid.PropertyHideAttribute("Strikeout"), _
                                                                New VisualHint.SmartPropertyGrid.PropertyHideAttribute("Unit")})
        pe1.Property.Tag = PropertyTagEnumeration.Refresh1
        pe1.Property.Comment = "The font used to display the questions. Press the ellipsis button to display the font selection dialog. Maximum font size is 144 points."


        pe1 = propGrid.AppendProperty(pe, 1, "Color", Me, "TextColor")
        pe1.Property.Tag = PropertyTagEnumeration.Refresh1
        pe1.Property.Comment = "Specifies the color used to display the activity text. Press the ellipsis button to display the color selection dialog."

        pe1 = propGrid.AppendProperty(pe, 5, "Vertical Spacing", Me, "VerticalSpacing")
        pe1.Property.Feel = propGrid.GetRegisteredFeel("editupdown")
        pe1.Property.Tag = PropertyTagEnumeration.Refresh1
        pe1.Property.Comment = "Specifies the spacing between the questions. Valid values: 0 to 100"

        AnswerLines.GetProperties(propGrid)

    End Sub

    Public Sub New()

        MyBase.New()

        ' The font is assigned through the property rather than the field, so the 145-point check
        ' also applies to the default 12-point font.
        Me.TextFont = FontUtilities.GetDefaultWorksheetFont(12.0F)

        m_ActivityCount += 1

        Me.ActivityName = "Short Answer"
        Me.TitleText = "Short Answer"
        Me.InstructionsText = "Use the lines below each question to write a short answer."

    End Sub

    Public Overrides Sub Initiate()

        MyBase.Initiate()

        ' Reads the shared counter at this moment, so the title reflects how many instances exist
        ' when Initiate runs, not when this one was created.
        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount

    End Sub

    Public Overrides Sub Initiate(ByVal options As WizardOptions)

        MyBase.Initiate(options)

        Me.ActivityTitle = Me.ActivityName & " " & m_ActivityCount

    End Sub

    Public Overrides Sub SelectDataFile(ByVal name As String)

        Display.SelectDataFile(name)

    End Sub

    ''' <summary>
    ''' Sets up an empty first page and the grid for a new activity; no sentences are chosen here,
    ''' that happens in Regenerate.
    ''' </summary>
    Public Overrides Sub GenerateOriginal()

        Try

            Cursor.Current = Cursors.WaitCursor

            AddNewPage()

            Display.LoadPropertyGrid(Me)

            Me.Zoom = MySettings.AppSettings.Zoom
            DrawPage()

        Finally

            Cursor.Current = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Reloads a saved activity. For current files the cells were already restored by
    ''' ReadDocumentProperties. For legacy files the sentences and cells are rebuilt here before
    ''' formatting. AddNewPage must run first because formatting and layout read Pages(0).WorkArea.
    ''' </summary>
    Public Overrides Sub GenerateFromFile()

        Try

            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            Me.Zoom = MySettings.AppSettings.Zoom

            Display.LoadPropertyGrid(Me)

            AddNewPage()

            If MyBase.OpenedFromLegacyFile Then
                MyBase.LoadActiveSentences()
            End If

            If MyBase.WorkingSentences.Count > 0 Then

                ' Legacy cells get four labels and MaximumSentences becomes the sentence count, so
                ' every stored sentence is kept rather than being capped.
                If MyBase.OpenedFromLegacyFile Then
                    Me.BuildActivityDataTableForLegacyFile()
                    Me.LoadActivityData()
                End If

                Me.ApplyActivityTableFormatting()

                Me.ActivityLayout()

            End If

            DrawPage()

        Finally

            Cursor.Current = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Order matters here. The cells must exist before GenerateActivityData fills their text, text
    ''' must exist before formatting measures label heights, and heights must exist before
    ''' ActivityLayout paginates. Clearing Pages first leaves layout to start again from a single
    ''' page.
    ''' </summary>
    Public Overrides Sub Regenerate()

        Try

            Cursor.Current = Cursors.WaitCursor
            Cursor.Show()

            Me.Pages.Clear()
            Me.AddNewPage()

            If Me.WorkingSentences.Count > 0 Then

                Me.BuildActivityDataTable()
                Me.GenerateActivityData()

                Me.ApplyActivityTableFormatting()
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
    ''' Keeps the existing cells and their text, and only re-applies font, colour, spacing and
    ''' answer lines and re-paginates. This is the path for appearance changes that must not
    ''' reshuffle the questions.
    ''' </summary>
    Public Overrides Sub Refresh(ByVal level As Integer)

        Try

            Cursor.Current = Cursors.WaitCursor
            MyBase.SetupDocument()

            If Me.WorkingSentences.Count > 0 Then

                Me.ApplyActivityTableFormatting()
                Me.ActivityLayout()

            End If

            Me.DrawPage()

            My.Forms.FormWorkspace.MenuUpdate()
            Me.ActivityIsDirty = True

        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Public Overrides Function AcquireMaximumSentences() As Integer

        Return Me.MaximumSentences

    End Function

    ''' <summary>
    ''' Takes the name and style from newFont but keeps the current size, so a 12-point activity
    ''' stays at 12 points when the base font changes.
    ''' </summary>
    Public Overrides Sub ApplyFontChange(ByVal newFont As System.Drawing.Font)

        MyBase.ApplyFontChange(newFont)
        Me.TextFont = New Font(newFont.Name, Me.TextFont.Size, newFont.Style)
        Me.Refresh(1)

    End Sub


#Region "Activity Generation"

    ''' <summary>
    ''' Creates one empty cell per question, with "number" and "sentence" labels, for
    ''' min(WorkingSentences.Count, MaximumSentences) questions. With 25 working sentences and a cap
    ''' of 10 there are 10 cells, and with 4 sentences there are 4. With no sentences the table is
    ''' left empty.
    ''' </summary>
    Private Sub BuildActivityDataTable()

        Me.ActivityDataTable.Cells.Clear()

        Dim i As Integer
        Dim limit As Integer
        Dim cell As Cell
        Dim label As XLabel

        If MyBase.WorkingSentences.Count < Me.MaximumSentences Then
            limit = MyBase.WorkingSentences.Count
        Else
            limit = Me.MaximumSentences
        End If

        For i = 0 To limit - 1

            cell = New Cell()

            label = New XLabel("number")
            cell.Labels.Add(label)

            label = New XLabel("sentence")
            cell.Labels.Add(label)

            Me.ActivityDataTable.Cells.Add(cell)

        Next

    End Sub

    ''' <summary>
    ''' The legacy variant keeps every working sentence and adds two further labels per cell that
    ''' this class never formats or positions.
    ''' </summary>
    Private Sub BuildActivityDataTableForLegacyFile()

        Me.ActivityDataTable.Cells.Clear()

        Dim i As Integer
        Dim limit As Integer
        Dim cell As Cell
        Dim label As XLabel

        limit = MyBase.WorkingSentences.Count
        Me.MaximumSentences = limit

        For i = 0 To limit - 1

            cell = New Cell()

            label = New XLabel("number")
            cell.Labels.Add(label)

            label = New XLabel("sentence")
            cell.Labels.Add(label)

            label = New XLabel("modifiedsentence")
            cell.Labels.Add(label)

            label = New XLabel("missingwords")
            cell.Labels.Add(label)

            Me.ActivityDataTable.Cells.Add(cell)

        Next

    End Sub

#End Region

#Region "Activity Layout"

    ''' <summary>
    ''' Sizes each cell for its question and answer lines, and adds up the table height. Cells are
    ''' sized only here, so this has to run before ActivityLayout on every path.
    ''' </summary>
    Public Sub ApplyActivityTableFormatting()

        Me.ActivityDataTable.Width = Me.Pages(0).WorkArea.Width
        Me.ActivityDataTable.Left = Me.Pages(0).WorkArea.Left

        Dim totalHeight As Single
        Dim i As Integer, limit As Integer, spacing As Integer
        Dim numberWidth As Integer, lineHeight As Integer
        Dim cell As Cell
        Dim label As XLabel
        Dim line As XLine

        ' A sample string gives the height of one text line in the current font, and each number
        ' label uses that height.
        lineHeight = StringUtilities.GetSingleLineStringHeight("SomeText", Me.TextFont)

        ' Reserves width for the widest number: "100." once there are more than 99 cells,
        ' otherwise "99.". ActivityLayout repeats the same test, so the two widths agree.
        If Me.ActivityDataTable.Cells.Count > 99 Then
            numberWidth = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Else
            numberWidth = StringUtilities.GetStringWidth("99.", Me.TextFont)
        End If

        spacing = Me.VerticalSpacing

        Dim cellWidth As Single = Me.Pages(0).WorkArea.Width

        For Each cell In Me.ActivityDataTable.Cells

            cell.Width = cellWidth

            label = cell.Labels("number")
            label.DrawInRectangle = False
            label.FontColor = Me.TextColor
            label.Font = Me.TextFont
            label.Width = StringUtilities.GetStringWidth(label.Text, label.Font)
            label.Height = lineHeight

            label = cell.Labels("sentence")
            label.DrawInRectangle = True
            label.FontColor = Me.TextColor
            label.Font = Me.TextFont
            ' The sentence wraps within the cell width minus the number column and a 5-unit gap;
            ' ActivityLayout places it at the same offset.
            label.Width = CType(cell.Width - numberWidth - 5, Integer)
            ' The height comes from the wrapped text plus 4 units of padding, which is why the
            ' font and width are set before this line.
            label.Height = StringUtilities.GetLabelHeight(label) + 4

            ' remove existing Lines
            cell.Lines.Clear()

            For i = 0 To Me.AnswerLines.NumberOfLines - 1

                line = New XLine()
                line.LineWidth = Me.AnswerLines.LineWidth
                line.Color = Me.AnswerLines.LineColor
                line.Style = Me.AnswerLines.Style

                cell.Lines.Add(line)

            Next

            ' Each answer line takes VerticalSpacing of height, plus one more VerticalSpacing gap.
            ' With a 24-unit sentence, 3 lines and spacing 15, the cell is 24 + 45 + 15 = 84.
            limit = Me.AnswerLines.NumberOfLines * VerticalSpacing
            cell.Height = cell.Labels("sentence").Height + limit + spacing

            totalHeight += cell.Height

        Next

        Me.ActivityDataTable.Height = totalHeight

    End Sub

    ''' <summary>
    ''' Stacks cells top to bottom into page-sized tables, starting a new page whenever the next
    ''' cell's full height no longer fits. Cells are never split across pages. Vertical positions
    ''' are set during the stacking pass, and horizontal positions in a final pass once all tables
    ''' exist.
    ''' </summary>
    Private Sub ActivityLayout()

        Me.m_ActivityPageTables.Clear()

        Dim maxHeight As Single
        Dim numberWidth As Integer, itemCount As Integer
        Dim availableHeight As Single, top As Single
        Dim cell As Cell
        Dim column As Column
        Dim line As XLine

        ' The first table fills Pages(0)'s work area; later tables take their bounds from the
        ' table returned by AddNewPage.
        Dim currentTable As New Table
        currentTable.Height = Me.Pages(0).WorkArea.Height
        currentTable.Width = Me.Pages(0).WorkArea.Width
        currentTable.Left = Me.Pages(0).WorkArea.Left
        currentTable.Top = Me.Pages(0).WorkArea.Top

        column = New Column()
        column.Left = currentTable.Left
        column.Width = currentTable.Width
        currentTable.Columns.Add(column)

        Me.m_ActivityPageTables.Add(currentTable)

        itemCount = Me.ActivityDataTable.Cells.Count

        Dim p As Table
        availableHeight = currentTable.Height
        top = currentTable.Top

        For Each cell In Me.ActivityDataTable.Cells

            ' With 100 units left and 84-unit cells, the first cell fits and leaves 16, so the
            ' second cell starts a new page at that page's top.
            If availableHeight < cell.Height Then

                ' create new page
                p = Me.AddNewPage()
                currentTable = New Table()
                currentTable.Width = p.Width
                currentTable.Left = p.Left
                currentTable.Top = p.Top
                currentTable.Height = p.Height

                column = New Column()
                column.Left = currentTable.Left
                column.Width = currentTable.Width
                currentTable.Columns.Add(column)

                top = currentTable.Top
                availableHeight = currentTable.Height

                Me.m_ActivityPageTables.Add(currentTable)

            End If

            cell.Top = top
            cell.Labels("number").Top = top
            cell.Labels("sentence").Top = top

            ' layout the lines
            Dim lineTop As Single = cell.Top + cell.Labels("sentence").Height + Me.VerticalSpacing
            For Each line In cell.Lines

                line.Y1 = lineTop
                line.Y2 = lineTop
                lineTop += Me.VerticalSpacing

            Next

            currentTable.Columns(0).Cells.Add(cell)
            top = cell.Top + cell.Height
            currentTable.Columns(0).Height += cell.Height
            availableHeight -= cell.Height

        Next

        ' Each table shrinks to its tallest column, which is the total height of the cells
        ' actually placed on that page rather than the full work area.
        For Each currentTable In Me.m_ActivityPageTables

            maxHeight = 0.0F
            For Each column In currentTable.Columns

                If column.Height > maxHeight Then
                    maxHeight = column.Height
                End If

            Next

            currentTable.Height = maxHeight

        Next

        If itemCount > 99 Then
            numberWidth = StringUtilities.GetStringWidth("100.", Me.TextFont)
        Else
            numberWidth = StringUtilities.GetStringWidth("99.", Me.TextFont)
        End If

        Dim l As XLine

        For Each currentTable In Me.m_ActivityPageTables

            For Each column In currentTable.Columns

                For Each cell In column.Cells

                    cell.Left = column.Left
                    cell.Left = column.Left

                    ' Right-aligns the number within the reserved width so that "1." and "10." end
                    ' at the same x. The sentence then starts 5 units after the number's right
                    ' edge.
                    cell.Labels("number").Left = cell.Left + numberWidth - cell.Labels("number").Width
                    cell.Labels("sentence").Left = cell.Labels("number").Left + cell.Labels("number").Width + 5

                    For Each l In cell.Lines

                        ' Answer lines run from the sentence's left edge to the cell's right edge,
                        ' so they stay clear of the number column.
                        l.X1 = cell.Labels("sentence").Left
                        l.X2 = cell.Left + cell.Width

                    Next

                Next

            Next

        Next

    End Sub

#End Region

#Region "Activity Data"

    ''' <summary>
    ''' Picks the active sentences and writes them into the cells built by BuildActivityDataTable.
    ''' It stops at MaximumSentences, so the number of active sentences matches the number of cells,
    ''' which the final loop depends on when it indexes ActiveSentences by cell position.
    ''' </summary>
    Public Sub GenerateActivityData()

        Dim cell As Cell
        Dim sentence As Sentence
        Dim sequence() As Integer
        Dim generator As New RandomGenerator()
        Dim i As Integer

        MyBase.ActiveSentences.Clear()

        If Me.Randomized Then

            ' generate a random sequence
            ReDim sequence(MyBase.WorkingSentences.Count - 1)
            generator.RandomNumbers(sequence)

            For i = 0 To MyBase.WorkingSentences.Count - 1

                If i >= Me.MaximumSentences Then
                    Exit For
                End If

                sentence = New Sentence()
                ' A new Sentence is made with only the original text copied, so nothing else from
                ' the working sentence carries into the active list.
                sentence.OriginalText = MyBase.WorkingSentences.Item(sequence(i)).OriginalText
                MyBase.ActiveSentences.Add(sentence)

            Next

        Else

            For i = 0 To MyBase.WorkingSentences.Count - 1

                If i >= Me.MaximumSentences Then
                    Exit For
                End If

                sentence = New Sentence()
                sentence.OriginalText = MyBase.WorkingSentences.Item(i).OriginalText
                MyBase.ActiveSentences.Add(sentence)

            Next


        End If

        i = 0

        For Each cell In ActivityDataTable.Cells

            ' Numbers follow cell order starting at 1, so a randomized run still prints 1., 2., 3.
            ' while the sentences vary.
            cell.Labels("number").Text = (i + 1) & "."
            cell.Labels("sentence").Text = MyBase.ActiveSentences(i).OriginalText
            i += 1

        Next

    End Sub

#End Region

    ''' <summary>
    ''' Reads settings from the legacy XML format. Under the first ActivitySettings element it walks
    ''' up to three levels of child elements, collecting Name/Type/Value triples, then applies the
    ''' names it recognises. If loadSettingsOnly is set, the source path and sentences are not read.
    ''' </summary>
    Public Overrides Sub LoadLegacyActivitySettings(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean)

        MyBase.LoadLegacyCommonActivitySettings(navigator)

        Dim properties As DataCollection = New DataCollection()
        Dim sentence As Sentence
        Dim item As DataItem = Nothing

        ' read activity properties
        Dim nodeIterator1 As System.Xml.XPath.XPathNodeIterator = navigator.SelectDescendants("ActivitySettings", "Schoolhouse Technologies", True)
        nodeIterator1.MoveNext()

        Dim nodeIterator2 As System.Xml.XPath.XPathNodeIterator = nodeIterator1.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)
        Dim nodeIterator3 As System.Xml.XPath.XPathNodeIterator
        Dim nodeIterator4 As System.Xml.XPath.XPathNodeIterator
        Dim nodeIterator5 As System.Xml.XPath.XPathNodeIterator

        Dim elementName As String

        While nodeIterator2.MoveNext

            nodeIterator3 = nodeIterator2.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)

            While nodeIterator3.MoveNext

                elementName = nodeIterator3.Current.Name

                ' A triple must list Name first, because that creates the item. It is stored only
                ' when Value arrives, so a Name with no Value is never kept.
                If elementName = "Name" Then
                    item = New DataItem
                    item.ItemA = nodeIterator3.Current.Value

                ElseIf elementName = "Type" Then
                    item.ItemB = nodeIterator3.Current.Value

                ElseIf elementName = "Value" Then
                    item.ItemC = nodeIterator3.Current.Value
                    properties.Add(item)

                End If

                nodeIterator4 = nodeIterator3.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)

                While nodeIterator4.MoveNext

                    elementName = nodeIterator4.Current.Name

                    If elementName = "Name" Then
                        item = New DataItem
                        item.ItemA = nodeIterator4.Current.Value

                    ElseIf elementName = "Type" Then
                        item.ItemB = nodeIterator4.Current.Value

                    ElseIf elementName = "Value" Then
                        item.ItemC = nodeIterator4.Current.Value
                        properties.Add(item)

                    End If

                    nodeIterator5 = nodeIterator4.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)

                    While nodeIterator5.MoveNext

                        elementName = nodeIterator5.Current.Name

                        If elementName = "Name" Then
                            item = New DataItem
                            item.ItemA = nodeIterator5.Current.Value

                        ElseIf elementName = "Type" Then
                            item.ItemB = nodeIterator5.Current.Value

                        ElseIf elementName = "Value" Then
                            item.ItemC = nodeIterator5.Current.Value
                            properties.Add(item)

                        End If

                    End While

                End While

            End While

        End While

        ' Names not listed below are skipped. For example Name "LineSpacing" with Value "20" sets
        ' VerticalSpacing to 20, and a non-numeric value makes CType throw.
        For Each item In properties

            Select Case item.ItemA

                Case "Randomized"
                    Me.Randomized = Utilities.GetBooleanFromYesNo(item.ItemC)

                Case "ActivityTextColor"
                    Me.TextColor = Utilities.GetColorFromString(item.ItemC)

                Case "ActivityFont"
                    ' Goes through the TextFont setter, so a stored font of 145 points or more is
                    ' ignored and the current font is kept.
                    Me.TextFont = FontUtilities.GetFontFromString(item.ItemC)

                Case "LineSpacing"
                    Me.VerticalSpacing = CType(item.ItemC, Integer)

                Case "AnswerLineColor"
                    Me.AnswerLines.LineColor = Utilities.GetColorFromString(item.ItemC)

                Case "AnswerLineWidth"
                    Me.AnswerLines.LineWidth = CType(item.ItemC, Integer)

            End Select

        Next

        If loadSettingsOnly Then
            Return
        End If


        ' read source file path
        nodeIterator1 = navigator.SelectDescendants("SentenceCollectionFilePath", "Schoolhouse Technologies", True)
        nodeIterator1.MoveNext()

        nodeIterator2 = nodeIterator1.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)

        While nodeIterator2.MoveNext

            elementName = nodeIterator2.Current.Name

            If elementName = "FilePath" Then
                Me.SentenceCollectionFilePath = nodeIterator2.Current.Value
            End If

        End While

        ' read in active sentences - this data is needed for legacy files
        nodeIterator1 = navigator.SelectDescendants("ActiveSentences", "Schoolhouse Technologies", True)
        nodeIterator1.MoveNext()

        nodeIterator2 = nodeIterator1.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)

        ' Each child of ActiveSentences becomes one Sentence whose text comes from its "Sentence"
        ' child element. If there are several, the last one wins, and if there are none the text
        ' is left empty.
        While nodeIterator2.MoveNext

            sentence = New Sentence()
            nodeIterator3 = nodeIterator2.Current.SelectChildren(System.Xml.XPath.XPathNodeType.Element)

            While nodeIterator3.MoveNext

                elementName = nodeIterator3.Current.Name

                If elementName = "Sentence" Then
                    sentence.OriginalText = nodeIterator3.Current.Value
                End If

            End While

            Me.ActiveSentences.Add(sentence)

        End While

    End Sub

    ''' <summary>
    ''' Reads the activity properties from an xml file.
    ''' </summary>
    ''' <param name="navigator">The xml navigator to use to read the data.</param>
    ''' <remarks>XmlUtilities.ReadProperties does the actual work.</remarks>
    Public Overrides Function ReadDocumentProperties(ByVal navigator As System.Xml.XPath.XPathNavigator, ByVal loadSettingsOnly As Boolean) As Boolean

        ' read the shortanswer activity settings
        VocabularyWF4.XmlUtilities.ReadProperties(navigator, Me, "MyActivity")
        ' Answer line settings are read straight after the activity's own properties, in the same
        ' order WriteProperties writes them.
        Me.AnswerLines.ReadProperties(navigator)

        If loadSettingsOnly Then
            ' do not read sentences - only activity settings are loaded
            Return True
        End If

        ' The restored ActivityDataTable already holds the saved cells and text, which is why
        ' GenerateFromFile skips rebuilding them for current files.
        MyBase.WorkingSentences.ReadProperties(navigator, "WorkingSentences")
        MyBase.ActiveSentences.ReadProperties(navigator, "ActiveSentences")
        MyBase.ActivityDataTable.ReadProperties(navigator, "ActivityData")

        Return True

    End Function

    ''' <summary>
    ''' Writes the activity properties to an XmlWriter. Calls the XmlUtilities.WriteProperties method 
    ''' to write the properties for the activity object. Calls the WriteProperties method for each 
    ''' collection or object in the activity. 
    ''' </summary>
    ''' <param name="writer">The writer to use to write the file.</param>
    ''' <remarks>Each object is responsible for writing its associated properties.</remarks>
    Public Overrides Function WriteProperties(ByVal writer As System.Xml.XmlTextWriter, ByVal saveSettingsOnly As Boolean) As System.Xml.XmlTextWriter

        If writer Is Nothing Then
            ' A Nothing writer is handed straight back, and nothing is written.
            Return writer
        End If

        ' write class properties
        writer = VocabularyWF4.XmlUtilities.WriteProperties(writer, Me, "MyActivity")
        writer = Me.AnswerLines.WriteProperties(writer)

        If saveSettingsOnly Then
            ' do not write sentences - only activity settings are saved
            Return writer
        End If

        ' write any collections and/or objects
        writer = MyBase.WorkingSentences.WriteProperties(writer, "WorkingSentences")
        writer = MyBase.ActiveSentences.WriteProperties(writer, "ActiveSentences")
        writer = MyBase.ActivityDataTable.WriteProperties(writer, "ActivityData")

        Return writer

    End Function

    ''' <summary>
    ''' Draws the activity on a Graphics object.
    ''' </summary>
    ''' <param name="pageNumber">The page number to draw.</param>
    ''' <param name="graphics">Specifies the graphic context to draw on.</param>
    ''' <param name="leftOffset">Specifies the amount to offset in the x direction before drawing.</param>
    ''' <param name="topOffset">Specifies the amount to offset in the y direction before drawing.</param>
    ''' <param name="zoom">Specifies the zoom factor to use when drawing.</param>
    Public Overrides Sub Draw(ByVal pageNumber As Integer, ByVal graphics As System.Drawing.Graphics, ByVal leftOffset As Integer, ByVal topOffset As Integer, ByVal zoom As Single, ByVal drawKey As Boolean, ByVal stringFormat As System.Drawing.StringFormat)

        ' Page numbers past the last table built by ActivityLayout draw nothing, so pages that
        ' hold no questions stay blank.
        If pageNumber > Me.m_ActivityPageTables.Count - 1 Then
            Exit Sub
        End If

        Dim t As Table = Me.m_ActivityPageTables(pageNumber)
        t.Draw(graphics, leftOffset, topOffset, zoom, drawKey, stringFormat)

    End Sub

    ''' <summary>
    ''' Draws the activity on a PDF graphics object.
    ''' </summary>
    ''' <param name="pageNumber">The page number to draw.</param>
    ''' <param name="graphics">Specifies the PDF graphic context to draw on.</param>
    Public Overrides Sub DrawPdf(ByVal pageNumber As Integer, ByVal graphics As dbAutoTrack.PDFWriter.Graphics.PDFGraphics, ByVal drawKey As Boolean)

        If pageNumber > Me.m_ActivityPageTables.Count - 1 Then
            Exit Sub
        End If

        ' Uses the same per-page tables as Draw, so screen and PDF output share one layout.
        Dim t As Table = Me.m_ActivityPageTables(pageNumber)
        t.DrawPdf(graphics, drawKey)

    End Sub

    ''' <summary>
    ''' Disposes the font, page tables and answer line settings before the base class. The flag is
    ''' set even when disposing is False, so later calls do nothing.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If Not Me._textFont Is Nothing Then
                    Me._textFont.Dispose()
                End If
                If Not Me.m_ActivityPageTables Is Nothing Then
                    Me.m_ActivityPageTables.Dispose()
                End If
                If Not Me._answerLines Is Nothing Then
                    Me._answerLines.Dispose()
                End If
                MyBase.Dispose(disposing)
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Overrides Sub RunTests()

        TestProperties(Me)


    End Sub

#Region " IDisposable Support "

    ' IDisposable
    Private disposedValue As Boolean = False       ' To detect redundant calls

#End Region


End Class
