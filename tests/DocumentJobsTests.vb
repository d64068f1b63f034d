Imports System.Reflection
Imports Crownwood.DotNetMagic.Controls
Imports ZallaLor.VocabularyWF4.My.Resources

''' <summary>
''' Sentence collections (Letter Patterns, the only miscellaneous activity, has no data file), data
''' files in the activity panels, closing worksheets and exit,
''' driven through the main window as the program shows it.
''' </summary>
Public Class DocumentJobsTests
    Inherits UiJobTestBase

    ''' <summary>
    ''' Shows the program's main window (its default instance on the job's thread, the one the
    ''' activities and editors reach), closes a Start Page tab, runs steps and disposes the window.
    ''' New worksheets take their quotation from the sample epigraph file, whether or not the user's
    ''' folder holds it yet (the program places it there on a first start, not in a test run).
    ''' </summary>
    Private Shared Sub WithWorkspace(ByVal steps As Action(Of FormWorkspace))
        ' A My.Forms default instance is created again on the next access after it has been
        ' disposed. Each call of this method therefore starts with a fresh window.
        Dim workspace As FormWorkspace = Global.ZallaLor.VocabularyWF4.My.MyProject.Forms.FormWorkspace
        ' Keeps the current epigraph path so the Finally block can put it back, even when a step
        ' fails.
        Dim epigraphs As String = MySettings.AppSettings.EpigraphsFile
        Try
            workspace.Show()
            ' Lets the messages queued by showing the window run before any step touches it.
            Application.DoEvents()
            MySettings.AppSettings.EpigraphsFile = ActivityTests.SampleEpigraphsFile
            ' ToList copies the matching pages first, so removing them does not change the live
            ' TabPages collection while it is being enumerated. Only tabs titled exactly "Start
            ' Page" are removed.
            For Each page As TabPage In workspace.TabControlWorkspace.TabPages.Cast(Of TabPage).Where(Function(p) p.Title = "Start Page").ToList
                workspace.TabControlWorkspace.TabPages.Remove(page)
            Next
            steps(workspace)
        Finally
            ' The window is disposed and the setting restored even when an assertion inside the
            ' steps throws.
            workspace.Dispose()
            MySettings.AppSettings.EpigraphsFile = epigraphs
        End Try
    End Sub

    ''' <summary>A new blank Scrambled Sentences worksheet, as the Activities tree makes it.</summary>
    Private Shared Function NewWorksheet(ByVal workspace As FormWorkspace) As ScrambledSentencesActivity
        ' LoadActivity returns True on success. The new worksheet then becomes ActiveActivity, and
        ' the cast fails if it is of another type.
        Assert.True(workspace.LoadActivity("Scrambled Sentences", String.Empty, 4))
        Return CType(workspace.ActiveActivity, ScrambledSentencesActivity)
    End Function

    Private Shared Function Titles(ByVal workspace As FormWorkspace) As String
        ' Joins the tab titles in tab order with "|". With no tabs the result is "", which the
        ' close tests compare against.
        Return String.Join("|", workspace.TabControlWorkspace.TabPages.Cast(Of TabPage).Select(Function(p) p.Title))
    End Function

    Private Shared Function NewFolder() As String
        ' TempFile("") gives a path that is turned into a new folder here, and its full path is
        ' returned.
        Return Directory.CreateDirectory(TempFile("")).FullName
    End Function

    Friend Shared Sub WriteCollection(ByVal filePath As String, ByVal ParamArray sentences() As String)
        ' Each sentence becomes the text of one Item element exactly as given, with no escaping,
        ' so callers pass sentences without markup characters. The root uses the same default
        ' namespace as the word list files.
        File.WriteAllText(filePath, "<?xml version=""1.0""?><Sentences xmlns=""Schoolhouse Technologies"">" &
                          String.Concat(sentences.Select(Function(s) "<Item>" & s & "</Item>")) & "</Sentences>")
    End Sub

    Private Shared Function Sentences(ByVal act As SentenceActivity) As String
        ' Joins the OriginalText of each working sentence with "|", in list order, so one string
        ' comparison checks both the content and the order.
        Return String.Join("|", act.WorkingSentences.Cast(Of Sentence).Select(Function(s) s.OriginalText))
    End Function

    ''' <summary>Raises a control's event as Windows Forms does (through the protected On... method).</summary>
    Private Shared Sub Raise(ByVal control As Control, ByVal onMethod As String, ByVal e As EventArgs)
        ' GetMethod looks up the protected member on Control by name. Invoking it dispatches
        ' virtually, so overrides in the list box or tab control run and their event handlers
        ' fire. A name that does not exist leaves Nothing and throws on Invoke.
        GetType(Control).GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {e})
    End Sub

    Private Shared Function PanelButton(ByVal display As UserControl, ByVal name As String) As ToolStripItem
        ' Searches every nested ToolStrip for an item with this key. First throws if no strip has
        ' it.
        Return FindAll(Of ToolStrip)(display).First(Function(strip) strip.Items.ContainsKey(name)).Items(name)
    End Function

    Private Shared Function FindAll(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        ' Recursive search: for each child it yields that child's matching descendants first, then
        ' the child itself if it is a T. Deeper controls therefore come before their parents.
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) FindAll(Of T)(c).Concat(If(TypeOf c Is T, {CType(c, T)}, New T() {})))
    End Function

    ''' <summary>Once the current tick has returned: clicks a save item of an editor, then closes it.</summary>
    Private Shared Function SaveThenClose(ByVal save As ToolStripItem, ByVal editor As Form) As Boolean
        ' BeginInvoke posts the work to the editor's message queue, so the method returns True to
        ' its caller before the save and close actually run.
        editor.BeginInvoke(New MethodInvoker(Sub()
                                                 save.PerformClick()
                                                 editor.Close()
                                             End Sub))
        Return True
    End Function

    ''' <summary>Runs steps with the settings file as it was before, put back afterwards.</summary>
    Private Shared Sub KeepingSettingsFile(ByVal steps As Action)
        ' Uses the same path as the later exit tests, so they read back exactly what the program
        ' wrote.
        Dim settingsFile As String = FolderFileUtilities.AcquireApplicationDataFolder() & "\appsettings.xml"
        ' Nothing marks that no settings file existed, so the Finally block deletes any file the
        ' steps create instead of restoring one.
        Dim saved As Byte() = If(File.Exists(settingsFile), File.ReadAllBytes(settingsFile), Nothing)
        Try
            steps()
        Finally
            ' Writes back the exact original bytes, or removes the file, whether or not the steps
            ' threw.
            If saved IsNot Nothing Then File.WriteAllBytes(settingsFile, saved) Else File.Delete(settingsFile)
        End Try
    End Sub

#Region "Load a sentence collection"

    ''' <summary>Double-clicking a collection in the panel loads its sentences and regenerates the worksheet.</summary>
    <Fact>
    Public Sub DoubleClickingACollectionLoadsItIntoTheWorksheet()
        Dim folder As String = NewFolder()
        WriteCollection(Path.Combine(folder, "Animals.vsc"), "The cat sat on the mat.", "A dog ran home.")
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                Dim act As ScrambledSentencesActivity = NewWorksheet(workspace)
                ' The dirty flag is cleared first, so the assertion at the end shows that loading
                ' a collection marks the worksheet changed.
                act.ActivityIsDirty = False
                act.Display.ShowFiles(folder)
                ' The sentence panel lists collections by name without the .vsc extension.
                act.Display.ListSentenceCollections.SelectedItem = "Animals"
                Raise(act.Display.ListSentenceCollections, "OnDoubleClick", EventArgs.Empty)

                ' The expected path is the chosen file in the folder that ShowFiles listed.
                Assert.Equal(folder & "\Animals.vsc", act.SentenceCollectionFilePath)
                Assert.Equal("The cat sat on the mat.|A dog ran home.", Sentences(act))
                Assert.True(act.ActivityIsDirty)
            End Sub))
    End Sub

    ''' <summary>Enter loads too; an unreadable collection warns with its name and a vanished one is ignored, both keeping the sentences.</summary>
    <Fact>
    Public Sub AnUnreadableOrVanishedCollectionKeepsTheSentences()
        Dim folder As String = NewFolder()
        WriteCollection(Path.Combine(folder, "Animals.vsc"), "The cat sat on the mat.")
        ' This file is not well-formed XML, since the Item element is never closed, and its root
        ' has no namespace.
        File.WriteAllText(Path.Combine(folder, "Broken.vsc"), "<Sentences><Item>no end")
        WriteCollection(Path.Combine(folder, "Gone.vsc"), "Never read.")
        Dim seen As List(Of String) = RunJob(Sub() WithWorkspace(
            Sub(workspace)
                Dim act As ScrambledSentencesActivity = NewWorksheet(workspace)
                act.Display.ShowFiles(folder)
                ' The file is deleted after ShowFiles, so "Gone" is still listed but missing when
                ' it is loaded.
                File.Delete(Path.Combine(folder, "Gone.vsc"))
                For Each name As String In {"Animals", "Broken", "Gone"}
                    act.Display.ListSentenceCollections.SelectedItem = name
                    ' Keys.Enter has the value 13, so ChrW gives a carriage-return character, the
                    ' key press that loads the selected collection.
                    Raise(act.Display.ListSentenceCollections, "OnKeyPress", New KeyPressEventArgs(ChrW(Keys.Enter)))
                    ' After every attempt the sentences must still be those of Animals. Broken and
                    ' Gone leave the earlier load in place.
                    Assert.Equal("The cat sat on the mat.", Sentences(act))
                Next
            End Sub), Answer("Broken.vsc", DialogResult.OK))
        ' One Answer is supplied, for Broken.vsc, and exactly one entry comes back, so the
        ' vanished file raises no prompt of its own.
        Assert.Single(seen)
    End Sub

#End Region

#Region "Manage data files"

    ''' <summary>
    ''' In each panel: Refresh lists a file added to the family's folder; Delete asks first
    ''' (Cancel keeps the file) and on OK deletes the file and drops it from the list.
    ''' </summary>
    <Theory>
    <InlineData("Sentence")>
    <InlineData("Wordlist")>
    <InlineData("Text")>
    Public Sub PanelRefreshListsNewFilesAndDeleteAsksFirst(ByVal family As String)
        Dim folder As String = NewFolder()
        ' Each family has its own activity, list control, file extension and listed name. Only the
        ' text panel lists the extension.
        Dim activityName As String = Nothing, listName As String = Nothing, fileName As String = Nothing, shown As String = Nothing
        Select Case family
            Case "Sentence" : activityName = "Scrambled Sentences" : listName = "ListSentenceCollections" : fileName = "Birds.vsc" : shown = "Birds"
            Case "Wordlist" : activityName = "Word Search" : listName = "ListWordlists" : fileName = "Birds.vwl" : shown = "Birds"
            Case "Text" : activityName = "Word Counts" : listName = "ListTextFiles" : fileName = "Birds.txt" : shown = "Birds.txt"
        End Select
        Dim filePath As String = Path.Combine(folder, fileName)
        Dim settings As ApplicationSettings = MySettings.AppSettings
        ' These are settings on a shared object, so the three folders are saved here and restored
        ' in the Finally block after the job.
        Dim before() As String = {settings.SentenceCollectionsFolder, settings.WordlistsFolder, settings.TextFilesFolder}
        Try
            RunJob(Sub() WithWorkspace(
                Sub(workspace)
                    ' All three folders are pointed at the temp folder before the activity is
                    ' created, so the new panel reads from it whichever family is under test.
                    settings.SentenceCollectionsFolder = folder : settings.WordlistsFolder = folder : settings.TextFilesFolder = folder
                    Assert.True(workspace.LoadActivity(activityName, String.Empty, 4))
                    Dim display As UserControl = CType(workspace.ActiveActivity.AcquireDisplay, UserControl)
                    Dim list As ListBox = CType(display.Controls.Find(listName, True)(0), ListBox)
                    ' The temp folder starts empty, so the list must be empty until the file is
                    ' written.
                    Assert.Empty(list.Items)
                    ' The same content is written for every extension. Only the listing is
                    ' checked, never the content.
                    File.WriteAllText(filePath, "<Sentences><Item>A bird.</Item></Sentences>")
                    PanelButton(display, "ToolStripButtonRefresh").PerformClick()
                    Assert.Equal({shown}, list.Items.Cast(Of String).ToArray)

                    list.SelectedItem = shown
                    ' The two replies, Cancel then OK, are listed in the order of the two Delete
                    ' clicks. After the first click the file and its list entry must survive.
                    PanelButton(display, "ToolStripButtonDelete").PerformClick()
                    Assert.True(File.Exists(filePath))
                    Assert.Single(list.Items)
                    PanelButton(display, "ToolStripButtonDelete").PerformClick()
                    Assert.False(File.Exists(filePath))
                    Assert.Empty(list.Items)
                End Sub), Answer(shown, DialogResult.Cancel), Answer(shown, DialogResult.OK))
        Finally
            ' Runs even if the job fails, so later tests see the original folders.
            settings.SentenceCollectionsFolder = before(0) : settings.WordlistsFolder = before(1) : settings.TextFilesFolder = before(2)
        End Try
    End Sub

    ''' <summary>Folder button: the folder picked is listed, stored, and is the one Refresh reads later.</summary>
    <Fact>
    Public Sub PanelFolderButtonShowsAndKeepsThePickedFolder()
        Dim folder As String = NewFolder()
        WriteCollection(Path.Combine(folder, "Animals.vsc"), "The cat sat.")
        Dim before As String = MySettings.AppSettings.SentenceCollectionsFolder
        Dim listed As String = Nothing, refreshed As String = Nothing
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                Dim act As ScrambledSentencesActivity = NewWorksheet(workspace)
                ' The Folder button opens a folder browser, which the reply below recognises by
                ' the TreeView it contains.
                PanelButton(act.Display, "ToolStripButtonCollection").PerformClick()
                listed = String.Join("|", act.Display.ListSentenceCollections.Items.Cast(Of String))
                WriteCollection(Path.Combine(folder, "Birds.vsc"), "A bird.")
                PanelButton(act.Display, "ToolStripButtonRefresh").PerformClick()
                refreshed = String.Join("|", act.Display.ListSentenceCollections.Items.Cast(Of String))
            End Sub),
            New Reply With {
                .Match = Function(f, text) f.Controls.OfType(Of TreeView).Any,
                .Act = Function(f)
                           ' Reads the matched form's non-public "owner" field to reach the
                           ' FolderBrowserDialog behind it. The path is set there, then the form's
                           ' OK button is clicked. If the field does not exist, GetValue is called
                           ' on Nothing and throws.
                           Dim dialog As FolderBrowserDialog = CType(f.GetType.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), FolderBrowserDialog)
                           dialog.SelectedPath = folder
                           Return Click(f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK"))
                       End Function})
        ' The stored value is captured before the setting is restored, and the assertions come
        ' after the restore, so a failed assertion does not leave the setting changed.
        Dim stored As String = MySettings.AppSettings.SentenceCollectionsFolder
        MySettings.AppSettings.SentenceCollectionsFolder = before
        Assert.Equal(folder, stored)
        ' Before the Refresh only Animals is listed. Birds appears afterwards, which shows that
        ' Refresh reads the stored folder.
        Assert.Equal("Animals", listed)
        Assert.Equal("Animals|Birds", refreshed)
    End Sub

    ''' <summary>
    ''' Editor button: the selected collection opens in the sentence editor; after saving a
    ''' change to the loaded collection, Yes to "Reload" puts the change in the worksheet.
    ''' </summary>
    <Fact>
    Public Sub SentenceEditorChangeToTheLoadedCollectionReloads()
        Dim folder As String = NewFolder()
        WriteCollection(Path.Combine(folder, "Animals.vsc"), "The cat sat.", "A dog ran.")
        Dim opened As String = Nothing
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                Dim act As ScrambledSentencesActivity = NewWorksheet(workspace)
                act.Display.ShowFiles(folder)
                act.Display.SelectDataFile("Animals.vsc")
                PanelButton(act.Display, "ToolStripButtonEditor").PerformClick()
                ' This runs after the editor has saved and closed and Yes to Reload has been
                ' given. The second sentence has changed from "A dog ran." to "A hen ran.".
                Assert.Equal("The cat sat.|A hen ran.", Sentences(act))
            End Sub),
            Use(Of FormSentenceEditor)(Function(editor)
                                           ' The grid text is captured before any edit. Its ";"
                                           ' separator is what the final assertion expects.
                                           opened = GridText(editor.DataGridView1)
                                           ' Row 1, column 0 holds the second sentence, "A dog
                                           ' ran.".
                                           editor.DataGridView1.Rows(1).Cells(0).Value = "A hen ran."
                                           Return SaveThenClose(editor.ToolStripMenuItemSave, editor)
                                       End Function),
            Answer("Reload the sentence collection?", DialogResult.Yes))
        Assert.Equal("The cat sat.;A dog ran.", opened)
    End Sub

    ''' <summary>Editor button in the word list panel: a saved change to the loaded list reloads into the worksheet.</summary>
    <Fact>
    Public Sub WordlistEditorChangeToTheLoadedListReloads()
        Dim folder As String = NewFolder()
        ' Two words, cat and dog, with classification "n". Row 1 in the editor is dog.
        File.WriteAllText(Path.Combine(folder, "Pets.vwl"), "<?xml version=""1.0""?><Wordlist xmlns=""Schoolhouse Technologies"">" &
                          "<Item><Word>cat</Word><Level>1</Level><Classification>n</Classification><Clue>a pet</Clue></Item>" &
                          "<Item><Word>dog</Word><Level>1</Level><Classification>n</Classification><Clue>barks</Clue></Item></Wordlist>")
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                Assert.True(workspace.LoadActivity("Study Sheet", String.Empty, 4))
                Dim act As StudySheetActivity = CType(workspace.ActiveActivity, StudySheetActivity)
                act.Display.ShowFiles(folder)
                act.Display.SelectDataFile("Pets.vwl")
                PanelButton(act.Display, "ToolStripButtonEditor").PerformClick()
                ' Compares the reloaded list in order: cat stays and dog has become hen.
                Assert.Equal({"cat", "hen"}, act.ActivityWordlist.Cast(Of BaseWordItem).Select(Function(w) w.Word).ToArray)
            End Sub),
            Use(Of FormWordlistEditor)(Function(editor)
                                           editor.DataGridView1.Rows(1).Cells(0).Value = "hen"
                                           Return SaveThenClose(editor.ToolStripMenuItemSave, editor)
                                       End Function),
            Answer("Reload the word list?", DialogResult.Yes))
    End Sub

    ''' <summary>Editor button in the text panel: a saved change to the loaded text reloads into the worksheet.</summary>
    <Fact>
    Public Sub TextEditorChangeToTheLoadedTextReloads()
        Dim folder As String = NewFolder()
        ' SaveFile with only a path writes rich text format, giving a real .rtf file for the text
        ' panel.
        Using box As New RichTextBox With {.Text = "The hare ran fast."}
            box.SaveFile(Path.Combine(folder, "Hare.rtf"))
        End Using
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                Assert.True(workspace.LoadActivity("Word Counts", String.Empty, 4))
                Dim act As WordCountsActivity = CType(workspace.ActiveActivity, WordCountsActivity)
                act.Display.ShowFiles(folder)
                act.Display.SelectDataFile("Hare.rtf")
                PanelButton(act.Display, "ToolStripButtonEditor").PerformClick()
                ' The editor replaced the whole text with "The tortoise won.", so "tortoise" can
                ' only appear if the saved change was reloaded.
                Assert.Contains("tortoise", act.RichTextBlock.RtfText)
            End Sub),
            Use(Of FormRichTextEditor)(Function(editor)
                                           ' Setting Text replaces the entire content of the
                                           ' editor's box.
                                           editor.MySpellingRichTextBoxPrintControl.Text = "The tortoise won."
                                           Return SaveThenClose(editor.MenuItemSave, editor)
                                       End Function),
            Answer("Reload the text file?", DialogResult.Yes))
    End Sub

    ''' <summary>
    ''' A collection or word list saved as a new file from a panel's editor is listed at once in
    ''' the open worksheets of that family (the editors refresh them after saving).
    ''' </summary>
    <Fact>
    Public Sub NewFilesSavedFromTheEditorsAreListedInTheOpenWorksheets()
        Dim folder As String = NewFolder()
        Dim settings As ApplicationSettings = MySettings.AppSettings
        Dim before() As String = {settings.SentenceCollectionsFolder, settings.WordlistsFolder}
        Dim sentencesListed As String = Nothing, wordsListed As String = Nothing
        Try
            RunJob(Sub() WithWorkspace(
                Sub(workspace)
                    ' Both families use the same folder. Each panel lists only its own extension,
                    ' so each shows a single "Fresh".
                    settings.SentenceCollectionsFolder = folder : settings.WordlistsFolder = folder
                    Dim sentences As ScrambledSentencesActivity = NewWorksheet(workspace)
                    Assert.True(workspace.LoadActivity("Word Search", String.Empty, 4))
                    Dim words As WordSearchActivity = CType(workspace.ActiveActivity, WordSearchActivity)
                    ' No file is selected in either panel. The replies follow the order of these
                    ' clicks: sentence editor, its save dialog, word list editor, its save dialog.
                    PanelButton(sentences.Display, "ToolStripButtonEditor").PerformClick()
                    PanelButton(words.Display, "ToolStripButtonEditor").PerformClick()
                    sentencesListed = String.Join("|", sentences.Display.ListSentenceCollections.Items.Cast(Of String))
                    wordsListed = String.Join("|", words.Display.ListWordlists.Items.Cast(Of String))
                End Sub),
                Use(Of FormSentenceEditor)(Function(editor)
                                               ' One value fills the single sentence column. The
                                               ' word list row below supplies word, level,
                                               ' classification and clue.
                                               editor.DataGridView1.Rows.Add("A new sentence.")
                                               Return SaveThenClose(editor.ToolStripMenuItemSaveAs, editor)
                                           End Function),
                PickFile(Path.Combine(folder, "Fresh.vsc")),
                Use(Of FormWordlistEditor)(Function(editor)
                                               editor.DataGridView1.Rows.Add("owl", "1", "n", "a bird")
                                               Return SaveThenClose(editor.ToolStripMenuItemSaveAs, editor)
                                           End Function),
                PickFile(Path.Combine(folder, "Fresh.vwl")))
        Finally
            settings.SentenceCollectionsFolder = before(0) : settings.WordlistsFolder = before(1)
        End Try
        ' "Fresh" appears without its extension, and neither panel lists the other family's file.
        Assert.Equal("Fresh", sentencesListed)
        Assert.Equal("Fresh", wordsListed)
    End Sub

#End Region

#Region "Close a worksheet"

    ''' <summary>File > Close closes the selected, unchanged worksheet without asking; the one after it becomes current (also after closing the first).</summary>
    <Fact>
    Public Sub FileCloseClosesTheCurrentWorksheet()
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                ' Three worksheets are made, and the dirty flags are cleared so that Close does
                ' not ask to save.
                Dim first As Activity = NewWorksheet(workspace), second As Activity = NewWorksheet(workspace), third As Activity = NewWorksheet(workspace)
                For Each act As Activity In {first, second, third}
                    act.ActivityIsDirty = False
                Next
                ' With the Start Page removed, tab indexes match creation order, so index 1 is the
                ' second worksheet.
                workspace.TabControlWorkspace.SelectedIndex = 1
                workspace.ToolStripMenuItemClose.PerformClick()

                ' Worked example: the tabs were first|second|third. Closing index 1 leaves
                ' first|third, and the tab after the closed one, third, becomes current.
                Assert.Equal(first.ActivityTitle & "|" & third.ActivityTitle, Titles(workspace))
                Assert.DoesNotContain(second, workspace.Activities)
                Assert.Equal(third.ActivityTitle, workspace.TabControlWorkspace.SelectedTab.Title)
                Assert.Same(third, workspace.ActiveActivity)

                ' Closing index 0 leaves only third, which stays current.
                workspace.TabControlWorkspace.SelectedIndex = 0
                workspace.ToolStripMenuItemClose.PerformClick()
                Assert.Equal(third.ActivityTitle, Titles(workspace))
                Assert.Same(third, workspace.ActiveActivity)
            End Sub))
    End Sub

    ''' <summary>The tab's close button and the tab menu's Close each close the selected tab; closing the last one leaves the previous current, then none and Close disabled.</summary>
    <Fact>
    Public Sub TabCloseButtonAndTabMenuCloseTheSelectedTab()
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                Dim first As Activity = NewWorksheet(workspace), second As Activity = NewWorksheet(workspace)
                first.ActivityIsDirty = False : second.ActivityIsDirty = False
                Dim tabs As TabControl = workspace.TabControlWorkspace
                ' h estimates the height of the tab strip. For a font height of 13, h is 21 and
                ' h\2 is 10, so the click lands 12 pixels from the right edge and 12 pixels down,
                ' where a square close button at the strip's right end would sit.
                Dim h As Integer = tabs.Font.Height + 8
                ' The last worksheet made, second, is selected, so the close button removes it and
                ' first remains.
                Raise(tabs, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, tabs.Width - 2 - h \ 2, 2 + h \ 2, 0))
                Assert.Equal(first.ActivityTitle, Titles(workspace))
                Assert.Same(first, workspace.ActiveActivity)
                Assert.True(workspace.ToolStripMenuItemClose.Enabled)

                workspace.CloseToolStripMenuItem.PerformClick()
                Assert.Equal(0, tabs.TabPages.Count)
                Assert.Empty(workspace.Activities)
                ' With no worksheet left, Close is disabled.
                Assert.False(workspace.ToolStripMenuItemClose.Enabled)
            End Sub))
    End Sub

    ''' <summary>
    ''' A changed worksheet asks first: Cancel, or Yes with the Save As dialog cancelled, keeps it;
    ''' Yes with a file saved, or No, closes it. A name typed with an upper-case ".VWS" is kept as typed.
    ''' </summary>
    <Fact>
    Public Sub AChangedWorksheetAsksBeforeClosing()
        ' The uppercase extension checks that a name ending in ".VWS" is saved unchanged.
        Dim file As String = TempFile(".VWS")
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                Dim first As Activity = NewWorksheet(workspace)
                ' Generating marks each worksheet changed, so every Close below asks to save.
                workspace.ToolStripMenuItemGenerate.PerformClick()
                Dim second As Activity = NewWorksheet(workspace)
                workspace.ToolStripMenuItemGenerate.PerformClick()
                Dim both As String = Titles(workspace)
                ' Trace of the four closes. First, Cancel keeps both. Second, Yes and then a
                ' cancelled Save As keeps both. Third, Yes and a picked file saves and closes
                ' second. Fourth, No closes first unsaved, which is why its file path stays "".
                workspace.ToolStripMenuItemClose.PerformClick()
                Assert.Equal(both, Titles(workspace))
                workspace.ToolStripMenuItemClose.PerformClick()
                Assert.Equal(both, Titles(workspace))
                workspace.ToolStripMenuItemClose.PerformClick()
                Assert.Equal(first.ActivityTitle, Titles(workspace))
                workspace.ToolStripMenuItemClose.PerformClick()
                Assert.Equal("", Titles(workspace))
                Assert.Equal("", first.ActivityFilePath)
            End Sub),
            Answer(Resources.MessageDoYouWantToSaveChanges, DialogResult.Cancel),
            Answer(Resources.MessageDoYouWantToSaveChanges, DialogResult.Yes),
            New Reply With {.Match = Function(f, text) f.GetType.Name = "DialogForm",
                            .Act = Function(f)
                                       ' Setting DialogResult on the matched form cancels the Save
                                       ' As dialog.
                                       f.DialogResult = DialogResult.Cancel
                                       Return True
                                   End Function},
            Answer(Resources.MessageDoYouWantToSaveChanges, DialogResult.Yes),
            PickFile(file),
            Answer(Resources.MessageDoYouWantToSaveChanges, DialogResult.No))
        ' The worksheet was saved under the name exactly as typed, with ".VWS".
        Assert.True(IO.File.Exists(file))
    End Sub

    ''' <summary>The Start Page tab closes without asking and leaves the worksheet tab current.</summary>
    <Fact>
    Public Sub TheStartPageClosesWithoutAsking()
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                Dim act As Activity = NewWorksheet(workspace)
                workspace.ToolStripMenuItemGenerate.PerformClick()
                ' Show Start Page adds that tab and selects it, so the next Close targets the
                ' Start Page and not the changed worksheet.
                workspace.ToolStripMenuItemShowStartPage.PerformClick()
                Assert.Equal("Start Page", workspace.TabControlWorkspace.SelectedTab.Title)
                workspace.ToolStripMenuItemClose.PerformClick()
                Assert.Equal(act.ActivityTitle, Titles(workspace))
            End Sub))
    End Sub

#End Region

#Region "Close several"

    ''' <summary>
    ''' A right-click on the tab strip (not below it) opens the tab menu, whose Close All
    ''' closes every unchanged worksheet; with one tab left Close All is disabled.
    ''' </summary>
    <Fact>
    Public Sub TabMenuCloseAllClosesEveryWorksheet()
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                For i As Integer = 1 To 3
                    NewWorksheet(workspace).ActivityIsDirty = False
                Next
                Dim tabs As TabControl = workspace.TabControlWorkspace
                ' The y coordinate lies 20 pixels below the tab area, so the right-click must not
                ' open the menu. The click at y = 5, inside the strip, must open it.
                Raise(tabs, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 10, tabs.TabsAreaRect.Height + 20, 0))
                Assert.False(workspace.ContextMenuStripTabs.Visible)
                Raise(tabs, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 10, 5, 0))
                Assert.True(workspace.ContextMenuStripTabs.Visible)
                Assert.True(workspace.CloseAllToolStripMenuItem.Enabled)
                workspace.CloseAllToolStripMenuItem.PerformClick()
                ' The menu was shown by the right-click, so it is closed explicitly after use.
                workspace.ContextMenuStripTabs.Close()
                Assert.Equal(0, workspace.TabControlWorkspace.TabPages.Count)
                Assert.Empty(workspace.Activities)

                NewWorksheet(workspace)
                ' With a single tab, Close All is disabled but Close All But This stays enabled.
                Raise(tabs, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 10, 5, 0))
                Assert.False(workspace.CloseAllToolStripMenuItem.Enabled)
                Assert.True(workspace.CloseAllButThisToolStripMenuItem.Enabled)
                workspace.ContextMenuStripTabs.Close()
            End Sub))
    End Sub

    ''' <summary>Close All works from the last tab down and stops at the first Cancel; Without Saving then closes the changed ones unasked.</summary>
    <Fact>
    Public Sub CloseAllStopsAtCancelAndWithoutSavingDoesNotAsk()
        Dim middle As String = Nothing
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                ' First and second are changed by Generate, while third is left unchanged.
                Dim first As Activity = NewWorksheet(workspace)
                workspace.ToolStripMenuItemGenerate.PerformClick()
                Dim second As Activity = NewWorksheet(workspace)
                workspace.ToolStripMenuItemGenerate.PerformClick()
                Dim third As Activity = NewWorksheet(workspace)
                third.ActivityIsDirty = False
                ' The reply's Match reads this variable, so it has to be set before Close All
                ' starts.
                middle = second.ActivityTitle
                workspace.CloseAllToolStripMenuItem.PerformClick()
                ' Worked example: third closes without asking. Second asks, and its prompt matches
                ' the reply, which answers Cancel. Close All stops there, so first is never asked.
                Assert.Equal(first.ActivityTitle & "|" & second.ActivityTitle, Titles(workspace))

                ' Without Saving then closes both changed worksheets, and no further reply is
                ' supplied.
                workspace.CloseAllWithoutSavingToolStripMenuItem.PerformClick()
                Assert.Equal("", Titles(workspace))
                Assert.Empty(workspace.Activities)
            End Sub),
            New Reply With {.Match = Function(f, text) middle IsNot Nothing AndAlso text.Contains(middle),
                            .Act = Function(f)
                                       f.DialogResult = DialogResult.Cancel
                                       Return True
                                   End Function})
    End Sub

    ''' <summary>Close All But This keeps only the selected worksheet, and it stays current.</summary>
    <Fact>
    Public Sub CloseAllButThisKeepsTheSelectedWorksheet()
        RunJob(Sub() WithWorkspace(
            Sub(workspace)
                Dim kept As Activity = Nothing
                For i As Integer = 1 To 3
                    Dim act As Activity = NewWorksheet(workspace)
                    act.ActivityIsDirty = False
                    If i = 2 Then kept = act
                Next
                ' Selects the second worksheet, the one saved as kept.
                workspace.TabControlWorkspace.SelectedIndex = 1
                workspace.CloseAllButThisToolStripMenuItem.PerformClick()
                Assert.Equal(kept.ActivityTitle, Titles(workspace))
                Assert.Same(kept, workspace.ActiveActivity)
                Assert.Same(kept, workspace.Activities.Single)
            End Sub))
    End Sub

#End Region

#Region "Exit"

    ''' <summary>File > Exit closes the worksheets and the window and writes the window bounds, pane width and tree folders to appsettings.xml.</summary>
    <Fact>
    Public Sub ExitWritesTheSettings()
        KeepingSettingsFile(
            Sub()
                Dim closed As Boolean, expand As Boolean
                RunJob(Sub() WithWorkspace(
                    Sub(workspace)
                        NewWorksheet(workspace).ActivityIsDirty = False
                        ' The window is set to Normal so the bounds set next take effect on the
                        ' window itself.
                        workspace.WindowState = FormWindowState.Normal
                        workspace.Bounds = New Rectangle(30, 40, 900, 700)
                        workspace.PanelActivities.Width = 222
                        ' The new state is the opposite of the stored one, so the assertion can
                        ' pass only if Exit writes the tree state. The test pairs the "Sentence"
                        ' node with Folder3IsExpanded.
                        expand = Not MySettings.AppSettings.ActivityFolders.Folder3IsExpanded
                        ' Single throws unless exactly one top-level node is titled "Sentence".
                        Dim sentence As TreeNode = workspace.TreeViewActivities.Nodes.Cast(Of TreeNode).Single(Function(node) node.Text = "Sentence")
                        If expand Then sentence.Expand() Else sentence.Collapse()
                        workspace.ToolStripMenuItemExit.PerformClick()
                        ' After Exit the window may be either disposed or hidden, and both count
                        ' as closed.
                        closed = workspace.IsDisposed OrElse Not workspace.Visible
                        Assert.Empty(workspace.Activities)
                    End Sub))
                Assert.True(closed)
                ' A fresh settings object reads appsettings.xml from disk, so the values checked
                ' were written to the file and are not held in memory.
                Dim read As New ApplicationSettings
                read.ReadProperties()
                Assert.Equal(222, read.LeftPaneWidth)
                Assert.Equal(expand, read.ActivityFolders.Folder3IsExpanded)
                ' The four bounds are compared as arrays, so one assertion covers location and
                ' size.
                Assert.Equal({30, 40, 900, 700}, {read.AppWindowLocationSize.Left, read.AppWindowLocationSize.Top,
                                                  read.AppWindowLocationSize.Width, read.AppWindowLocationSize.Height})
            End Sub)
    End Sub

    ''' <summary>Cancel at "save changes?" keeps the window and the worksheet open; with saves blocked no settings are written.</summary>
    <Fact>
    Public Sub ExitCancelledKeepsTheWindowAndBlockedSettingsAreNotWritten()
        KeepingSettingsFile(
            Sub()
                Dim settingsFile As String = FolderFileUtilities.AcquireApplicationDataFolder() & "\appsettings.xml"
                RunJob(Sub() WithWorkspace(
                    Sub(workspace)
                        NewWorksheet(workspace)
                        workspace.ToolStripMenuItemGenerate.PerformClick()
                        ' A marker written into the file shows afterwards whether anything
                        ' overwrote it.
                        File.WriteAllText(settingsFile, "<unchanged/>")
                        ' The block flag is a shared global, so it is reset in the Finally block
                        ' even if Exit throws.
                        MyGlobalVariables.BlockAppSettingsSave = True
                        Try
                            workspace.ToolStripMenuItemExit.PerformClick()
                        Finally
                            MyGlobalVariables.BlockAppSettingsSave = False
                        End Try
                        ' After Cancel the window must still be open and visible, with its one
                        ' worksheet.
                        Assert.False(workspace.IsDisposed)
                        Assert.True(workspace.Visible)
                        Assert.Single(workspace.Activities)
                    End Sub), Answer(Resources.MessageDoYouWantToSaveChanges, DialogResult.Cancel))
                ' The marker is unchanged, so no settings were written while saves were blocked.
                Assert.Equal("<unchanged/>", File.ReadAllText(settingsFile))
            End Sub)
    End Sub

#End Region

End Class
