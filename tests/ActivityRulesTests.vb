Imports System.Reflection
Imports System.Xml
Imports System.Xml.XPath

''' <summary>
''' The rules the activities rest on: puzzles generated from the sample data hold together, the
''' labels show answers only on the key, and the tables keep their numbering and survive a save.
''' Needs a display (xvfb-run -a) and MONO_IOMAP=all.
''' </summary>
Public Class ActivityRulesTests

    ''' <summary>Generates the activity from a sample data file, closing any message it shows.</summary>
    Private Shared Function Generated(ByVal activityName As String, ByVal folder As String, ByVal fileName As String,
                                      Optional ByVal beforeData As Action(Of Activity) = Nothing) As Activity
        ' Generate runs on the worker thread that RunWithMessageBoxes starts. The result reaches
        ' the caller through this local, which the lambda assigns.
        Dim activity As Activity = Nothing
        ActivityTests.RunWithMessageBoxes(Sub() activity = ActivityTests.Generate(activityName, folder, fileName, beforeData))
        Return activity
    End Function

    ''' <summary>A new folder holding Data.vwl (words) or Data.vsc (sentences) with these items.</summary>
    Private Shared Function DataFolder(ByVal extension As String, ByVal ParamArray items() As String) As String
        ' Each call gets its own folder under the temp path, named with a GUID without hyphens, so
        ' the data files of different tests never share a folder.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "t2-" & Guid.NewGuid.ToString("N"))).FullName
        If extension = ".vwl" Then
            ' Each word becomes a row of four fields: the word, "1", "n" and the same clue. Only
            ' the word varies from item to item.
            EditorJobsTests.WriteWordlist(Path.Combine(folder, "Data.vwl"), items.Select(Function(word) {word, "1", "n", "a clue"}).ToArray)
        Else
            ' Any extension other than ".vwl" writes the items as a sentence collection named
            ' Data.vsc.
            DocumentJobsTests.WriteCollection(Path.Combine(folder, "Data.vsc"), items)
        End If
        Return folder
    End Function

    <Fact>
    Public Sub WordSearchWordsReadAlongTheirCapsules()
        Dim activity As WordSearchActivity = CType(Generated("Word Search", "Word Lists", "Weather.vwl"), WordSearchActivity)
        Dim cells As CellCollection = activity.ActivityDataTable.Cells
        Dim found As New List(Of String)
        ' Each capsule marks one placed word by the indices of its first and last cell. The cells
        ' between them are walked and their letters joined to rebuild the word.
        For Each capsule As Capsule In activity.ActivityDataTable.Capsules
            Dim first As Cell = cells(capsule.CellStart), last As Cell = cells(capsule.CellEnd)
            ' Math.Sign turns each difference into a step of -1, 0 or 1. For example, column 5 row
            ' 2 to column 2 row 5 gives a column step of -1, a row step of 1 and a length of 4.
            Dim columnStep As Integer = Math.Sign(last.ColNumber - first.ColNumber), rowStep As Integer = Math.Sign(last.RowNumber - first.RowNumber)
            Dim length As Integer = Math.Max(Math.Abs(last.ColNumber - first.ColNumber), Math.Abs(last.RowNumber - first.RowNumber)) + 1
            ' Across, down or diagonal: both distances are 0 or equal.
            Assert.True(columnStep = 0 OrElse rowStep = 0 OrElse Math.Abs(last.ColNumber - first.ColNumber) = Math.Abs(last.RowNumber - first.RowNumber))
            Dim word As String = String.Empty
            For position As Integer = 0 To length - 1
                Dim column As Integer = first.ColNumber + position * columnStep, row As Integer = first.RowNumber + position * rowStep
                ' Single requires exactly one cell at each grid square, so a missing or doubled
                ' square fails here. Labels(0) is read as that square's letter.
                word &= cells.Single(Function(c) c.ColNumber = column AndAlso c.RowNumber = row).Labels(0).Text
            Next
            found.Add(word.ToLowerInvariant)
        Next
        Assert.NotEmpty(found)
        ' Sorting both lists checks both directions, with repeats counted: every placed word has a
        ' capsule that spells it, and no capsule spells an unplaced word.
        Assert.Equal(activity.PlacedWordlist.Cast(Of WordItem).Select(Function(w) w.Word.ToLowerInvariant).OrderBy(Function(w) w), found.OrderBy(Function(w) w))
    End Sub

    <Fact>
    Public Sub CrosswordCrossingsShareOneLetter()
        Dim activity As CrosswordActivity = CType(Generated("Crossword", "Word Lists", "Weather.vwl"), CrosswordActivity)
        ' Maps each grid square to the words passing through it, recording each word's orientation
        ' together with the ab of its letter there.
        Dim squares As New Dictionary(Of Point, List(Of Tuple(Of String, String)))
        For Each word As Crossword In activity.MyCrosswords
            For Each letter As Character In word.Characters
                ' Any orientation other than "across" is checked as down.
                Dim across As Boolean = word.Orientation = "across"
                Dim first As Character = word.Characters(0)
                ' Each letter is the next square across or down from the word's first letter.
                Assert.Equal(If(across, New Point(first.Column + letter.Index, first.Row), New Point(first.Column, first.Row + letter.Index)), New Point(letter.Column, letter.Row))
                Dim square As New Point(letter.Column, letter.Row)
                If Not squares.ContainsKey(square) Then squares(square) = New List(Of Tuple(Of String, String))
                squares(square).Add(Tuple.Create(word.Orientation, letter.ab))
            Next
        Next
        ' Squares that more than one word passes through are crossings, and the sample puzzle must
        ' have at least one.
        Dim crossings = squares.Values.Where(Function(s) s.Count > 1).ToList
        Assert.NotEmpty(crossings)
        ' A square is shared only by one across and one down word, with the same letter.
        Assert.All(crossings, Sub(s) Assert.Equal({"across", "down"}, s.Select(Function(w) w.Item1).OrderBy(Function(o) o)))
        ' Comparing only the first two entries is enough, because the assertion above already
        ' limits each crossing to exactly one across and one down word.
        Assert.All(crossings, Sub(s) Assert.Equal(s(0).Item2, s(1).Item2))
        ' The worksheet table is cut to the letters: each letter sits at its square less the top-left one.
        Dim left As Integer = squares.Keys.Min(Function(p) p.X), top As Integer = squares.Keys.Min(Function(p) p.Y)
        For Each square In squares
            ' The smallest X and Y become column and row 0. For example, a letter at (7, 4) with
            ' left 3 and top 2 must be in the cell at column 4, row 2.
            Dim cell As Cell = activity.ActivityDataTable.Cells.Single(Function(c) c.ColNumber = square.Key.X - left AndAlso c.RowNumber = square.Key.Y - top)
            ' Labels(1) of the cell holds the letter here, and the comparison ignores case.
            Assert.Equal(square.Value(0).Item2, cell.Labels(1).Text, ignoreCase:=True)
        Next
    End Sub

    <Fact>
    Public Sub JumbledWordsKeepTheirLetters()
        Dim activity As Activity = Generated("Word Jumbles", "Word Lists", "Weather.vwl")
        ' Pairs the question and answer of every cell, using OriginalTextCase on both sides.
        Dim pairs = activity.ActivityDataTable.Cells.Cast(Of Cell).Select(Function(c) Tuple.Create(c.Labels("question").OriginalTextCase, c.Labels("answer").OriginalTextCase)).ToList
        Assert.NotEmpty(pairs)
        ' Sorting each side's characters makes the two equal exactly when one is a rearrangement
        ' of the other. For example, "rain" and "nira" both sort to "ainr".
        Assert.All(pairs, Sub(p) Assert.Equal(p.Item2.OrderBy(Function(c) c), p.Item1.OrderBy(Function(c) c)))
        ' At least one word must actually be moved, so a puzzle that returns every word unchanged
        ' fails.
        Assert.Contains(pairs, Function(p) p.Item1 <> p.Item2)
    End Sub

    <Fact>
    Public Sub AlphabetSoupStripsALeadingSeparator()
        ' The only word starts with a hyphen and contains a space. The question must contain
        ' "icecream", joined without the space.
        Dim activity As Activity = Generated("Alphabet Soup", DataFolder(".vwl", "-ice cream"), "Data.vwl")
        Assert.Contains("icecream", activity.ActivityDataTable.Cells(0).Labels("question").Text)
    End Sub

    <Fact>
    Public Sub AlphabeticalOrderKeepsEachRepeatedWordOnce()
        ' The repeated "dog" must appear twice in the sorted answers, neither dropped nor added
        ' to.
        Dim activity As Activity = Generated("Alphabetical Order", DataFolder(".vwl", "dog", "cat", "dog", "emu"), "Data.vwl")
        Assert.Equal({"cat", "dog", "dog", "emu"}, activity.ActivityDataTable.Cells.Cast(Of Cell).Select(Function(c) c.Labels("answer").OriginalTextCase))
    End Sub

    <Fact>
    Public Sub MissingWordsTakesTheLastWordWholeAndPassesOverANumber()
        ' Of the five tokens, "I" stays because it comes first and "5" stays because it is a
        ' number. That leaves only "saw", "red" and "cats" to bracket, although four words are
        ' asked for.
        Dim activity As Activity = Generated("Missing Words", DataFolder(".vsc", "I saw 5 red cats"), "Data.vsc")
        ' Four words go by default; the first always stays.
        Assert.Equal("I [saw] 5 [red] [cats]", activity.ActivityDataTable.Cells(0).Labels("sentence").Text)
    End Sub

    <Fact>
    Public Sub CryptogramCodesEveryLetterByItsKey()
        Dim activity As CryptogramActivity = CType(Generated("Cryptogram", "Text Files", "The Hare and the Tortoise.rtf"), CryptogramActivity)
        ' DecoderKey and DecoderScript are comma-separated lists read in parallel: entry i of the
        ' script is coded as entry i of the key.
        Dim codes As String() = activity.Decoder.DecoderKey.Split(","c), letters As String() = activity.Decoder.DecoderScript.Split(","c)
        ' The key is a one-to-one pairing of the alphabet with itself.
        Assert.Equal(codes.Length, codes.Distinct.Count)
        Assert.Equal(codes.Select(Function(c) c.ToUpperInvariant).OrderBy(Function(c) c), letters.Select(Function(c) c.ToUpperInvariant).OrderBy(Function(c) c))
        Dim code As New Dictionary(Of Char, Char)
        For index As Integer = 0 To codes.Length - 1
            ' Only the first character of each entry is used, with the script letter stored in
            ' upper case, so upper- and lower-case letters of the text find the same code. The
            ' code character keeps its case from the key.
            code(Char.ToUpperInvariant(letters(index)(0))) = codes(index)(0)
        Next
        ' The coded worksheet text is held in a private field that is read by reflection, so
        ' renaming m_WorksheetTextBlock breaks this test.
        Dim worksheetBlock As RichTextBlock = CType(GetType(CryptogramActivity).GetField("m_WorksheetTextBlock", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(activity), RichTextBlock)
        Using plain As New RichTextBox With {.Rtf = activity.RichTextBlock.RtfText}, coded As New RichTextBox With {.Rtf = worksheetBlock.RtfText}
            ' Each character of the plain text is swapped when its upper-case form is a key
            ' letter. Spaces, digits and punctuation pass through unchanged.
            Dim expected As String = New String(plain.Text.Select(Function(c) If(code.ContainsKey(Char.ToUpperInvariant(c)), code(Char.ToUpperInvariant(c)), c)).ToArray)
            ' The RichTextBox may end the re-written text with one more paragraph mark.
            Assert.Equal(expected.TrimEnd(ControlChars.Lf), coded.Text.TrimEnd(ControlChars.Lf))
        End Using
    End Sub

    <Fact>
    Public Sub PunctuationRemovesAPeriodAlsoInTheCustomListOnce()
        ' The hook runs before the data file loads and puts "." in CustomRemove, so the period is
        ' named there as well as among the marks removed anyway. It must still disappear as a
        ' single removal.
        Dim activity As PunctuationActivity = CType(Generated("Punctuation", "Text Files", "The Hare and the Tortoise.rtf",
                                                              Sub(a) CType(a, PunctuationActivity).PunctuationRemovals.CustomRemove = "."), PunctuationActivity)
        ' The worksheet text is held in the private field m_WorksheetRichText, which is read by
        ' reflection.
        Dim worksheet As RichText = CType(GetType(PunctuationActivity).GetField("m_WorksheetRichText", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(activity), RichText)
        ' Periods and commas go and capitals are lowered; every other character stays.
        Dim text As String = RichTextUtilities.ProcessText(activity.RichTextBlock.RtfText).AcquireText
        ' Lower-casing both sides leaves only deleted characters to differ. For example, "Slow,
        ' steady." must come out as "slow steady".
        Assert.Equal(text.Replace(".", "").Replace(",", "").ToLowerInvariant, worksheet.AcquireText.ToLowerInvariant)
        ' The text kept beside the characters loses the same marks.
        Assert.Equal(worksheet.AcquireText.ToLowerInvariant, worksheet.Text.ToLowerInvariant)
    End Sub

    <Fact>
    Public Sub MixedUpTextKeepsTheLastSentenceBeforeATrailingTabOrSpace()
        Dim activity As ScrambledTextActivity = CType(Generated("Mixed-Up Text", "Text Files", "The Hare and the Tortoise.rtf"), ScrambledTextActivity)
        Dim sentences As New List(Of String)
        ActivityTests.RunWithMessageBoxes(
            Sub()
                ' Only "The hare ran." ends with a stop. "It lost" is followed by a tab and a line
                ' feed, and "The end" by two spaces, yet both must still come out as sentences.
                activity.RichTextBlock.RtfText = RichTextUtilities.ConvertPlaintextToRichText("The hare ran. It lost" & vbTab & vbLf & "The end  ")
                ' Both reorder modes run on the same text, each followed by Regenerate. Each must
                ' give the same three sentences.
                For Each order As ReorderTypeEnumeration In {ReorderTypeEnumeration.NumericOrder, ReorderTypeEnumeration.Rewrite}
                    activity.ReorderType = order
                    activity.Regenerate()
                    ' The answer key's paragraphs are held in the private field
                    ' m_ParagraphsAnswerKey, which is read by reflection after each regeneration.
                    Dim key As RichTextParagraphCollection = CType(GetType(ScrambledTextActivity).GetField("m_ParagraphsAnswerKey", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(activity), RichTextParagraphCollection)
                    ' Sentences are trimmed and sorted before being joined with "|", so the check
                    ' ignores their order and any surrounding whitespace.
                    sentences.Add(String.Join("|", key.SelectMany(Function(p) p.Sentences).Select(Function(s) s.SentenceString.Trim).OrderBy(Function(s) s)))
                Next
            End Sub)
        Assert.All(sentences, Sub(s) Assert.Equal("It lost|The end|The hare ran.", s))
    End Sub

    <Fact>
    Public Sub ClozeDropsTheWordBankWithANewText()
        Dim activity As ClozeActivity = CType(Generated("Cloze", "Text Files", "The Hare and the Tortoise.rtf"), ClozeActivity)
        ActivityTests.RunWithMessageBoxes(
            Sub()
                ' Naming two words to cut and then refreshing makes the word bank hold exactly
                ' those two.
                activity.MyProperties.ClozeCutWords = "hare|tortoise"
                activity.Refresh(2)
                Assert.Equal(2, activity.WordBankList.Count)
                ' The new text contains neither "hare" nor "tortoise". After Regenerate, the bank
                ' built from the old text must be empty.
                activity.RichTextBlock.RtfText = RichTextUtilities.ConvertPlaintextToRichText("The fox wanted the grapes.")
                activity.Regenerate()
            End Sub)
        Assert.Empty(activity.WordBankList)
    End Sub

    <Fact>
    Public Sub SecretTrailRunsThroughNeighbouringSquares()
        Dim trail As New SecretTrail
        ' "thunderstorm" has 12 letters, with t and r occurring twice each. The 12 distinct
        ' squares below therefore show that no square is reused for a repeated letter.
        trail.AddTrail("thunderstorm", TextCaseExtendedEnumeration.Lowercase)
        Dim squares As Integer() = trail.Trail.Split(","c).Select(Function(s) CInt(s)).ToArray
        Assert.Equal(12, squares.Distinct.Count)
        ' Reading trail.Letters at each square, in trail order, must spell the word again.
        Assert.Equal("thunderstorm", String.Concat(squares.Select(Function(s) trail.Letters(s))))
        For index As Integer = 1 To squares.Length - 1
            ' Squares are numbered row by row. With a GridSize of 5, square 7 is row 1, column 2,
            ' and a move from 7 to 12 goes one row down. A move from 9 to 10 changes both row and
            ' column, totals 5 and fails.
            Dim a As Integer = squares(index - 1), b As Integer = squares(index)
            ' Up, down or sideways by one square, never across a row end or diagonally.
            Assert.Equal(1, Math.Abs(a \ trail.GridSize - b \ trail.GridSize) + Math.Abs(a Mod trail.GridSize - b Mod trail.GridSize))
        Next
        ' Format lays the grid out as rows of labels, which the answer check below reads.
        trail.Format(SystemFonts.DefaultFont, Color.Black, Color.Red, Color.Gray, 30, 1)
        ' Labels are flattened row by row, so the running index i equals the square number. Only
        ' the indices of labels marked Answer are kept.
        Dim answers = trail.Rows.Cast(Of Row).SelectMany(Function(r) r.Labels.Cast(Of XLabel)).Select(Function(l, i) If(l.Answer, i, -1)).Where(Function(i) i >= 0)
        ' The answer labels must be exactly the trail's squares, compared in sorted order.
        Assert.Equal(squares.OrderBy(Function(s) s), answers)
    End Sub

    <Fact>
    Public Sub LabelsShowAnswersOnlyOnTheKey()
        ' Every label has the same text, so only its flags decide where it is drawn.
        Dim plain As New XLabel With {.Text = "word"}
        Dim answer As New XLabel With {.Text = "word", .Answer = True}
        Dim hint As New XLabel With {.Text = "word", .Answer = True, .Hint = True, .AnswerFontColor = Color.Red}
        Dim blank As New XLabel With {.Text = "word", .Blank = True}
        Dim hidden As New XLabel With {.Text = "word", .Tag1 = "hide"}
        ' (label, on the worksheet, on the key)
        For Each expected In {Tuple.Create(plain, True, True), Tuple.Create(answer, False, True), Tuple.Create(hint, True, True),
                              Tuple.Create(blank, False, True), Tuple.Create(hidden, True, False)}
            ' Any coloured pixel counts as drawn. For example, the answer label must leave the
            ' worksheet all white yet put ink on the key.
            Assert.Equal(expected.Item2, Inked(expected.Item1, False).Any)
            Assert.Equal(expected.Item3, Inked(expected.Item1, True).Any)
        Next
        ' A hint is drawn in its text colour on the worksheet and in the key colour on the key.
        Assert.DoesNotContain(Inked(hint, False), Function(c) c.R > 200 AndAlso c.G < 80)
        Assert.Contains(Inked(hint, True), Function(c) c.R > 200 AndAlso c.G < 80)
    End Sub

    ''' <summary>The coloured pixels the label draws.</summary>
    Private Shared Function Inked(ByVal label As XLabel, ByVal drawKey As Boolean) As List(Of Color)
        ' The label is sized to the whole bitmap so that everything it draws falls inside the
        ' pixels scanned below.
        label.Width = 100 : label.Height = 30
        Using image As New Bitmap(100, 30)
            Using graphics As Graphics = Graphics.FromImage(image)
                ' Clearing the bitmap to white is what lets every other pixel count as ink below.
                graphics.Clear(Color.White)
                label.Draw(graphics, 0, 0, 1.0F, drawKey, StringFormat.GenericDefault)
            End Using
            Dim pixels As New List(Of Color)
            For x As Integer = 0 To 99
                For y As Integer = 0 To 29
                    Dim pixel As Color = image.GetPixel(x, y)
                    ' ARGB values are compared instead of Color objects, because Color equality
                    ' also compares whether a colour is named. A white pixel read back from the
                    ' bitmap would otherwise not match Color.White.
                    If pixel.ToArgb <> Color.White.ToArgb Then pixels.Add(pixel)
                Next
            Next
            Return pixels
        End Using
    End Function

    <Fact>
    Public Sub PageNumberKeepsTheDateInFooterAndHeader()
        ' "<p>" and "<d>" must expand to the page number and today's short date, drawing the same
        ' pixels as the literal text "1 " followed by the date.
        Assert.Equal(PageOneDrawn("1 " & Now.Date.ToString("d")), PageOneDrawn("<p> <d>"))
    End Sub

    ''' <summary>A footer and a header whose first field is text, drawn as page 1.</summary>
    Private Shared Function PageOneDrawn(ByVal text As String) As Byte()
        Dim footerProperties As New FooterProperties, headerProperties As New HeaderProperties
        ' Header and footer get the same text in their first field, so each placeholder is drawn
        ' in both.
        footerProperties.Fields.Field1 = text : headerProperties.Fields.Field1 = text
        Dim footer As New Footer, header As New Header
        footer.Build(0, 100, 400, footerProperties) : header.Build(0, 0, 400, headerProperties)
        ' SetPageNumber(1) gives "<p>" its value; the literal side starts with "1" to match it.
        footer.SetPageNumber(1) : header.SetPageNumber(1)
        Using image As New Bitmap(400, 100), stream As New MemoryStream
            Using graphics As Graphics = Graphics.FromImage(image)
                footer.Draw(graphics, 0, 0, 1.0F, StringFormat.GenericDefault)
                header.Draw(graphics, 0, 0, 1.0F, StringFormat.GenericDefault)
            End Using
            image.Save(stream, Imaging.ImageFormat.Png)
            Return stream.ToArray
        End Using
    End Function

    <Fact>
    Public Sub CollectionsNumberItemsByPosition()
        ' The constructor argument of XLabel is also its lookup key, as the Labels("letter")
        ' lookups elsewhere use it.
        Dim labels As New LabelCollection, rows As New RowCollection, columns As New ColumnCollection, letters As New CharacterCollection
        For index As Integer = 0 To 2
            labels.Add(New XLabel(CStr(index))) : rows.Add(New Row) : columns.Add(New Column) : letters.Add(New Character)
        Next
        ' An insertion renumbers the items after it.
        labels.Insert(0, New XLabel("first")) : rows.Insert(0, New Row) : columns.Insert(0, New Column)
        Assert.Equal({0, 1, 2, 3}, labels.Select(Function(l) l.Index))
        ' The label added third, with key "2", is at index 3 after one insertion in front of it.
        Assert.Equal(3, labels("2").Index)
        Assert.Equal({0, 1, 2, 3}, rows.Select(Function(r) r.Index))
        Assert.Equal({0, 1, 2, 3}, columns.Select(Function(c) c.Index))
        ' The character collection gets no insertion, so its items keep the numbering 0 to 2 from
        ' Add alone.
        Assert.Equal({0, 1, 2}, letters.Select(Function(c) c.Index))
    End Sub

    <Fact>
    Public Sub TableReadsBackWhatItWrote()
        Dim table As New Table With {.Left = 10, .Top = 20, .Width = 300, .Height = 200}
        For index As Integer = 0 To 1
            table.Columns.Add(New Column) : table.Rows.Add(New Row)
        Next
        For Each row As Row In table.Rows
            For Each column As Column In table.Columns
                ' Cells in row 1 are blank and cells in row 0 are not, so the round trip must keep
                ' both values of Blank.
                Dim cell As New Cell(column.Index, row.Index) With {.Key = "grid", .Blank = (row.Index = 1)}
                ' The letters follow the running cell count, a and b in row 0 and c and d in row
                ' 1, and each label is an answer tagged "hide".
                cell.Labels.Add(New XLabel("letter") With {.Text = ChrW(AscW("a"c) + table.Cells.Count), .Answer = True, .Tag1 = "hide"})
                table.Cells.Add(cell)
            Next
        Next
        ' One capsule runs from cell 0 to cell 3 with direction 7. The three numbers are only
        ' checked to come back unchanged.
        table.Capsules.Add(New Capsule With {.CellStart = 0, .CellEnd = 3, .Direction = 7})

        Dim text As New StringWriter
        Using writer As New XmlTextWriter(text)
            ' The root element carries a namespace, and ReadProperties later finds the table under
            ' the same "ActivityData" name.
            writer.WriteStartElement("Document", "ValriTec")
            table.WriteProperties(writer, "ActivityData")
            writer.WriteEndElement()
        End Using
        Dim copy As New Table
        ' A new table reads its properties through an XPath navigator over the written text.
        copy.ReadProperties(New XPathDocument(New StringReader(text.ToString)).CreateNavigator, "ActivityData")

        Assert.Equal(2, copy.Columns.Count)
        Assert.Equal(2, copy.Rows.Count)
        ' Each cell is compared as a tuple of position, key, blank flag and the letter label's
        ' text, answer flag and Tag1, in cell order.
        Assert.Equal(table.Cells.Select(Function(c) Tuple.Create(c.ColNumber, c.RowNumber, c.Key, c.Blank, c.Labels("letter").Text, c.Labels("letter").Answer, c.Labels("letter").Tag1)),
                     copy.Cells.Select(Function(c) Tuple.Create(c.ColNumber, c.RowNumber, c.Key, c.Blank, c.Labels("letter").Text, c.Labels("letter").Answer, c.Labels("letter").Tag1)))
        Assert.Equal({0, 3, 7}, {copy.Capsules(0).CellStart, copy.Capsules(0).CellEnd, copy.Capsules(0).Direction})
    End Sub

    <Fact>
    Public Sub GridSectionCentresAHoleOfHalfItsSize()
        For size As Integer = 2 To 12
            For Each first As Integer In {0, 1, 7}
                ' There is one more row than column, so each size tests an odd and an even count
                ' across the two axes. Starting offsets 0, 1 and 7 check that the hole moves with
                ' the section.
                Dim section As New GridSection With {.NumberOfCols = size, .NumberOfRows = size + 1, .FirstCol = first, .FirstRow = first}
                section.CalculateHole()
                ' The hole is half the quarter, inside it, with margins differing by at most one.
                Assert.Equal(size \ 2, section.LastBlankCol - section.FirstBlankCol)
                Assert.Equal((size + 1) \ 2, section.LastBlankRow - section.FirstBlankRow)
                ' For example, 5 columns starting at 1 give a hole 2 wide, so the two margins must
                ' add up to 3 and split as 1 and 2 or as 2 and 1.
                Dim leftMargin As Integer = section.FirstBlankCol - first, rightMargin As Integer = first + size - section.LastBlankCol
                Dim topMargin As Integer = section.FirstBlankRow - first, bottomMargin As Integer = first + size + 1 - section.LastBlankRow
                ' The right and bottom margins must be at least one, so the hole never reaches the
                ' section's far edge. The failure message names the size and start that broke.
                Assert.True(leftMargin >= 0 AndAlso rightMargin >= 1 AndAlso Math.Abs(leftMargin - rightMargin) <= 1, $"{size} columns at {first}: margins {leftMargin}, {rightMargin}")
                Assert.True(topMargin >= 0 AndAlso bottomMargin >= 1 AndAlso Math.Abs(topMargin - bottomMargin) <= 1, $"{size + 1} rows at {first}: margins {topMargin}, {bottomMargin}")
            Next
        Next
    End Sub

    <Fact>
    Public Sub LinedGivesEachWordItsOwnAnswerLines()
        Dim activity As LinedActivity = CType(Generated("Lined", "Word Lists", "Weather.vwl"), LinedActivity)
        ' The question label of each cell is the word placed on the page.
        Dim words As List(Of XLabel) = activity.ActivityDataTable.Cells.Cast(Of Cell).Select(Function(c) c.Labels("question")).ToList
        ' No two words share a place on the page.
        For Each word As XLabel In words
            ' Each word's rectangle is tested against every other word's by reference, so no word
            ' is compared with itself.
            Assert.DoesNotContain(words, Function(other) other IsNot word AndAlso
                New RectangleF(other.Left, other.Top, other.Width, other.Height).IntersectsWith(New RectangleF(word.Left, word.Top, word.Width, word.Height)))
        Next
        ' Every cell must already have answer lines before the line count is changed.
        Assert.All(activity.ActivityDataTable.Cells.Cast(Of Cell), Sub(c) Assert.NotEmpty(c.Lines))
        ' With two lines, the first starts after the word and the second under it.
        activity.AnswerLines.NumberOfLines = 2
        ' Refresh applies the new line count before the line positions below are read.
        activity.Refresh(1)
        For Each cell As Cell In activity.ActivityDataTable.Cells
            ' The first line must start strictly to the right of the word's right edge, and the
            ' second exactly at the word's left edge.
            Assert.True(cell.Lines(0).X1 > cell.Labels("question").Left + cell.Labels("question").Width)
            Assert.Equal(cell.Labels("question").Left, cell.Lines(1).X1)
        Next
    End Sub

End Class
