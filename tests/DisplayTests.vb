Imports System.Text

''' <summary>
''' The worksheet displays of word list and text activities: choosing a file loads it into the
''' worksheet; checking words and the level/classification filters change the words used.
''' </summary>
Public Class DisplayTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test here starts with the
    ''' sample epigraph file as the source of worksheet quotations. The value is set on the shared
    ''' settings object and is not put back afterwards.
    ''' </summary>
    Public Sub New()
        MySettings.AppSettings.EpigraphsFile = ActivityTests.SampleEpigraphsFile
    End Sub

    Private Shared Function MakeFolder() As String
        ' The "N" format gives the GUID as 32 hex digits without hyphens, so each call makes its
        ' own folder under the temp path. Tests that list files therefore see only what they wrote
        ' themselves. Nothing here deletes the folder.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "uitest" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>A .vwl file as FormWordlistEditor writes it.</summary>
    Private Shared Sub WriteWordlist(ByVal filePath As String)
        ' Later counts depend on these six rows. Level 1 holds cat, dog and red, and level 2 holds
        ' run, jump and tall. The nouns are cat and dog, the verbs run and jump, and the
        ' adjectives red and tall. That gives two levels and three classifications.
        Dim words(,) As String = {{"cat", "1", "noun", "a pet"}, {"dog", "1", "noun", "barks"},
                                  {"run", "2", "verb", "move fast"}, {"jump", "2", "verb", "leap"},
                                  {"red", "1", "adjective", "a colour"}, {"tall", "2", "adjective", "high"}}
        ' The root declares a default namespace, so every Item element written below falls into
        ' that namespace. Values are inserted as element text without escaping, which works
        ' because none of the six rows holds a markup character.
        Dim sb As New StringBuilder("<?xml version=""1.0"" encoding=""utf-8""?><Wordlist xmlns=""Schoolhouse Technologies"">")
        For i As Integer = 0 To words.GetLength(0) - 1
            sb.AppendFormat("<Item><Word>{0}</Word><Level>{1}</Level><Classification>{2}</Classification><Clue>{3}</Clue></Item>",
                            words(i, 0), words(i, 1), words(i, 2), words(i, 3))
        Next
        sb.Append("</Wordlist>")
        File.WriteAllText(filePath, sb.ToString)
    End Sub

    ''' <summary>
    ''' The order of calls is Initiate, then GenerateOriginal, then ShowFiles. The worksheet
    ''' therefore already has a page before any file is chosen, and the panel lists the files in the
    ''' given folder.
    ''' </summary>
    Private Shared Function NewStudySheet(ByVal folder As String) As StudySheetActivity
        Dim act As New StudySheetActivity()
        act.Initiate()
        act.GenerateOriginal()
        act.Display.ShowFiles(folder)
        Return act
    End Function

    ''' <summary>
    ''' Copies the words in WorkingWordlist order. That order is not asserted anywhere, so callers
    ''' either sort the result or test only membership and count.
    ''' </summary>
    Private Shared Function WorkingWords(ByVal act As WordlistActivity) As List(Of String)
        Dim result As New List(Of String)
        For Each item As WordItem In act.WorkingWordlist
            result.Add(item.Word)
        Next
        Return result
    End Function

    <Fact>
    Public Sub ChoosingAWordlistLoadsItIntoTheWorksheet()
        Dim folder As String = MakeFolder()
        WriteWordlist(Path.Combine(folder, "Animals.vwl"))
        Dim act As StudySheetActivity = NewStudySheet(folder)
        ' With searchAllChildren set to True, Find searches nested controls. Indexing (0) fails
        ' the test with an exception if no control has the name. The word list panel shows
        ' "Animals" without its extension.
        Dim files As ListBox = CType(act.Display.Controls.Find("ListWordlists", True)(0), ListBox)
        Assert.Contains("Animals", files.Items.Cast(Of String))

        act.Display.SelectDataFile("Animals.vwl")

        ' Building the path with a backslash matches Path.Combine on Windows, so this checks that
        ' the loaded path is the chosen file in the listed folder.
        Assert.Equal(folder & "\Animals.vwl", act.WordlistFilePath)
        ' All six rows are loaded and none is filtered out, since every filter starts selected. So
        ' the full list, the filtered list, the checklist items and the checked items all count 6.
        Assert.Equal(6, act.ActivityWordlist.Count)
        Assert.Equal(6, act.Display.FilteredWordlist.Count)
        Dim checks As CheckedListBox = CType(act.Display.Controls.Find("CheckedListBox", True)(0), CheckedListBox)
        Assert.Equal(6, checks.Items.Count)
        Assert.Equal(6, checks.CheckedItems.Count)
        ' regenerated: the working list now holds words of the file
        Dim used As List(Of String) = WorkingWords(act)
        ' The worksheet may use only some of the words, so the test requires a non-empty result
        ' and checks that each word comes from the file.
        Assert.NotEmpty(used)
        Assert.All(used, Sub(w) Assert.Contains(w, New String() {"cat", "dog", "run", "jump", "red", "tall"}))
        ' A non-null page image shows that choosing the file also redrew the worksheet preview.
        Assert.NotNull(CType(act.Display.Controls.Find("PictureBoxPage", True)(0), PictureBox).Image)
        ' filters built from the list, all selected
        Assert.Equal(New String() {"1", "2"}, act.Display.FilterLevels.Select(Function(l) l.Value).ToArray)
        ' The levels come out as "1" then "2", and noun, verb and adjective give three
        ' classification filters.
        Assert.Equal(3, act.Display.FilterClassifications.Count)
    End Sub

    <Fact>
    Public Sub UncheckedWordsAreNotUsed()
        Dim folder As String = MakeFolder()
        WriteWordlist(Path.Combine(folder, "Animals.vwl"))
        Dim act As StudySheetActivity = NewStudySheet(folder)
        act.Display.SelectDataFile("Animals.vwl")
        Dim checks As CheckedListBox = CType(act.Display.Controls.Find("CheckedListBox", True)(0), CheckedListBox)
        ' Indices 0 and 2 point at cat and run only if the checklist keeps the file's row order.
        checks.SetItemChecked(0, False) ' cat
        checks.SetItemChecked(2, False) ' run
        ' Unchecking items raises this flag. Regenerate then builds the working list from the
        ' checked words only.
        Assert.True(act.Display.WordlistSelectionChange)

        act.Regenerate()

        Dim used As List(Of String) = WorkingWords(act)
        Assert.DoesNotContain("cat", used)
        Assert.DoesNotContain("run", used)
        ' Six words minus cat and run leaves four: dog, jump, red and tall.
        Assert.Equal(4, used.Count)
    End Sub

    <Fact>
    Public Sub FilterDialogChangesTheWordsUsed()
        Dim folder As String = MakeFolder()
        WriteWordlist(Path.Combine(folder, "Animals.vwl"))
        Dim act As StudySheetActivity = NewStudySheet(folder)
        act.Display.SelectDataFile("Animals.vwl")
        ' The display is placed on a visible form before the filter button is clicked, so the
        ' dialog opens over a shown window.
        Dim host As New Form
        host.Controls.Add(act.Display)
        host.Show()

        ' When the filter dialog opens: uncheck level "2" and the "adjective" classification, then OK.
        Dim timer As New Timer With {.Interval = 200}
        ' The button click at the end of the test blocks while the dialog is open, so a Windows
        ' Forms timer drives the dialog. Its Tick runs on the UI thread inside the dialog's
        ' message loop and looks for the dialog among the open forms every 200 ms. Stopping the
        ' timer first keeps a later tick from acting on the dialog again.
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is FormSelectionFilterEditor Then
                                           timer.Stop()
                                           Dim levels As CheckedListBox = CType(f.Controls.Find("CheckedListBoxLevel", True)(0), CheckedListBox)
                                           Dim classes As CheckedListBox = CType(f.Controls.Find("CheckedListBoxClassification", True)(0), CheckedListBox)
                                           ' The items are strings, so IndexOf finds "2" by value.
                                           ' A missing item gives -1, and SetItemChecked then
                                           ' throws.
                                           levels.SetItemChecked(levels.Items.IndexOf("2"), False)
                                           classes.SetItemChecked(classes.Items.IndexOf("adjective"), False)
                                           CType(f.Controls.Find("ButtonOk", True)(0), Button).PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Dim strip As ToolStrip = CType(act.Display.Controls.Find("ToolStripWords", True)(0), ToolStrip)
        strip.Items("ToolStripButtonFilter").PerformClick()

        ' The assertions after the click rely on PerformClick returning only after the dialog has
        ' closed with OK.
        Assert.False(act.Display.FilterLevels.First(Function(l) l.Value = "2").Selected)
        Dim checks As CheckedListBox = CType(act.Display.Controls.Find("CheckedListBox", True)(0), CheckedListBox)
        ' With level 2 and adjectives deselected, only level-1 nouns remain: cat and dog. Red is
        ' level 1 but an adjective, so it is dropped.
        Assert.Equal(New String() {"cat", "dog"}, checks.Items.Cast(Of String).ToArray)

        act.Regenerate()
        Dim used As List(Of String) = WorkingWords(act)
        ' Sorting removes any dependence on the order in which the worksheet places its words.
        used.Sort()
        Assert.Equal(New String() {"cat", "dog"}, used.ToArray)
        host.Close()
    End Sub

    <Fact>
    Public Sub SavedFiltersApplyToASavedWordlist()
        Dim folder As String = MakeFolder()
        Dim filePath As String = Path.Combine(folder, "Animals.vwl")
        WriteWordlist(filePath)
        Dim act As StudySheetActivity = NewStudySheet(folder)
        ' Puts an unselected "noun" classification filter in place before the list is loaded, as
        ' on a worksheet restored with its filters.
        act.Display.FilterClassifications.Add(New FilterClassification With {.Value = "noun", .Selected = False})
        ' A second activity, never initiated, is used only to read the file through its panel. Its
        ' items are then copied into the first activity.
        Dim loader As New StudySheetActivity()
        loader.Display.ShowFiles(folder)
        loader.Display.SelectDataFile("Animals.vwl")
        For Each item As BaseWordItem In loader.ActivityWordlist
            ' Each copy is marked Selected and Filtered, so any word that drops out does so
            ' because of the noun filter applied on load.
            act.ActivityWordlist.Add(New BaseWordItem With {.Word = item.Word, .Level = item.Level, .Classification = item.Classification, .Clue = item.Clue, .Index = item.Index, .Selected = True, .Filtered = True})
        Next
        ' Worked example: the saved noun filter removes cat and dog, leaving 4 of 6. The
        ' classification filters stay at 3, which means the existing "noun" entry is kept and only
        ' verb and adjective are added, with no second noun entry.
        act.Display.LoadSavedActivityWordlist(act.ActivityWordlist, folder & "\Animals.vwl")
        Assert.Equal(4, act.Display.FilteredWordlist.Count)
        Assert.Equal(3, act.Display.FilterClassifications.Count)
        act.Regenerate()
        Dim used As List(Of String) = WorkingWords(act)
        Assert.DoesNotContain("cat", used)
        Assert.DoesNotContain("dog", used)
        ' The four words used are run, jump, red and tall.
        Assert.Equal(4, used.Count)
    End Sub

    <Fact>
    Public Sub ChoosingATextFileLoadsItIntoTheWorksheet()
        Dim folder As String = MakeFolder()
        ' Unlike the word list panel, the text panel lists this file with its extension, as
        ' "Hare.txt".
        File.WriteAllText(Path.Combine(folder, "Hare.txt"), "The hare ran fast. The tortoise walked slowly and won the race.")
        Dim act As New WordCountsActivity()
        act.Initiate()
        act.GenerateOriginal()
        act.Display.ShowFiles(folder)
        Dim files As ListBox = CType(act.Display.Controls.Find("ListTextFiles", True)(0), ListBox)
        Assert.Contains("Hare.txt", files.Items.Cast(Of String))

        act.Display.SelectDataFile("Hare.txt")

        Assert.Equal(folder & "\Hare.txt", act.TextCollectionFilePath)
        ' The loaded text is checked through its RTF form, where the plain words still appear.
        Assert.Contains("tortoise", act.RichTextBlock.RtfText)
        Assert.NotNull(CType(act.Display.Controls.Find("PictureBoxPage", True)(0), PictureBox).Image)
    End Sub


    <Fact>
    Public Sub FiltersSurviveWriteAndRead()
        ' The filter collections are reached through Display without calling Initiate.
        Dim a As New StudySheetActivity()
        a.Display.FilterLevels.Add(New FilterLevel With {.Value = "2", .Selected = False})
        a.Display.FilterClassifications.Add(New FilterClassification With {.Value = "noun", .Selected = True})
        Dim ms As New MemoryStream
        ' Both collections write under one Doc element, so the document has a single root and both
        ' can be read back from the same navigator.
        Dim w As New System.Xml.XmlTextWriter(ms, Text.Encoding.UTF8)
        w.WriteStartElement("Doc")
        a.Display.FilterLevels.WriteProperties(w)
        a.Display.FilterClassifications.WriteProperties(w)
        w.WriteEndElement()
        ' The writer buffers its output. Flushing before rewinding puts every byte in the stream,
        ' and position 0 makes XPathDocument parse from the start.
        w.Flush()
        ms.Position = 0
        Dim nav = New System.Xml.XPath.XPathDocument(ms).CreateNavigator()
        Dim b As New StudySheetActivity()
        ' Single fails unless exactly one entry exists, which shows that a new activity starts
        ' with no filters and that reading adds only what was written.
        b.Display.FilterLevels.ReadProperties(nav)
        b.Display.FilterClassifications.ReadProperties(nav)
        Assert.Equal("2", b.Display.FilterLevels.Single.Value)
        Assert.False(b.Display.FilterLevels.Single.Selected)
        Assert.Equal("noun", b.Display.FilterClassifications.Single.Value)
    End Sub
    <Fact>
    Public Sub ShippedSamplesLoad()
        ' Climbs four folders from the test output folder to reach src\Data, so it depends on how
        ' deep the build output folder sits.
        Dim data As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "Data"))
        Dim words As StudySheetActivity = NewStudySheet(Path.Combine(data, "Word Lists"))
        ' Passes only if the shipped "Word Lists" folder holds at least one list with words in it.
        words.SelectDataFileForTesting()
        Assert.True(words.ActivityWordlist.Count > 0)
        Assert.NotEmpty(WorkingWords(words))
        Dim text As New WordCountsActivity()
        text.Initiate()
        text.GenerateOriginal()
        text.Display.ShowFiles(Path.Combine(data, "Text Files"))
        text.SelectDataFileForTesting()
        ' String Contains is case-sensitive, so the shipped text must contain "Tortoise" with a
        ' capital T.
        Assert.Contains("Tortoise", text.RichTextBlock.RtfText)
    End Sub

End Class
