Imports System.Reflection
Imports System.Threading
Imports Res = ZallaLor.VocabularyWF4.My.Resources.Resources

' Mono's Windows Forms does not bear windows on two test threads at once, so test classes run one
' after another (this attribute may appear once per assembly).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a job of the program on its own STA thread, as the user would start it, and answers the
''' modal windows it opens (message boxes, file dialogs, the program's dialogs) in the order given.
''' Needs a display (xvfb-run -a) and MONO_IOMAP=all under Mono.
''' </summary>
Public MustInherit Class UiJobTestBase

    ''' <summary>
    ''' Answers one modal window: Match picks the window, Act works it and returns False to be
    ''' called again on the next tick (e.g. until a preview has drawn).
    ''' </summary>
    Protected NotInheritable Class Reply
        ''' <summary>
        ''' Given the window and its text (a message box's message, else the title), says whether
        ''' this reply is meant for it. Only the reply at the head of the queue is asked, so a match
        ''' further down the list is never tried early.
        ''' </summary>
        Public Match As Func(Of Form, String, Boolean)
        ''' <summary>
        ''' True ends the reply and drops it from the queue. False leaves both the reply and the
        ''' window unmarked, so the next tick offers the same window to the same reply again.
        ''' </summary>
        Public Act As Func(Of Form, Boolean)
    End Class

    ''' <summary>
    ''' Runs job; each modal window it opens goes to the next reply if that reply matches, else it is
    ''' cancelled and noted. Fails if a reply is left unused, the job throws, or it runs over 45 s;
    ''' fails at once (every window then cancelled) on the program's error window or a reply that throws.
    ''' Returns "type: text" of every modal window seen.
    ''' </summary>
    Protected Shared Function RunJob(ByVal job As Action, ByVal ParamArray replies() As Reply) As List(Of String)
        ' Every window handled is logged here as "TypeName: text", in the order seen. This
        ' includes windows cancelled for not matching, so a test can check that a window never
        ' appeared. Failure messages print this log as well.
        Dim seen As New List(Of String)
        ' Replies are used strictly in the order given. A window that does not match the head
        ' reply is cancelled, and that reply keeps waiting for a later window.
        Dim pending As New Queue(Of Reply)(replies)
        ' The worker thread writes these four locals and the test thread reads them. It reads them
        ' only after Join has returned.
        Dim failure As Exception = Nothing
        Dim timedOut As Boolean
        Dim unexpected As String = Nothing
        ' The job runs on this thread together with the timer. While the job sits in a ShowDialog
        ' call, that dialog's nested message loop still delivers the timer's ticks. This is what
        ' lets the replies work a modal window the job is blocked on.
        Dim worker As New Thread(
            Sub()
                ' Holds windows already answered or cancelled. Setting DialogResult does not close
                ' a form until its loop runs again, and without this list a later tick could
                ' handle that form twice.
                Dim handled As New List(Of Form)
                ' The 45 s limit is counted from here, so time spent before the timer starts
                ' counts toward it.
                Dim started As DateTime = DateTime.Now
                Using timer As New System.Windows.Forms.Timer With {.Interval = 150}
                    AddHandler timer.Tick,
                        Sub()
                            ' Only modal, visible windows are taken. InvokeRequired is False only
                            ' for forms created on this thread, so forms of other threads are left
                            ' alone.
                            Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible AndAlso Not f.InvokeRequired).ToList
                            ' Once set, timedOut stays True. From then on, every tick takes the
                            ' cancel-all branch below.
                            If (DateTime.Now - started).TotalSeconds > 45 Then timedOut = True
                            ' After a timeout or an error window, each tick cancels every open
                            ' modal window so the job can unwind out of its dialogs and the thread
                            ' can end. The reason is kept and reported after Join.
                            If timedOut OrElse unexpected IsNot Nothing Then
                                For Each f As Form In open
                                    f.DialogResult = DialogResult.Cancel
                                Next
                                Return
                            End If
                            ' A file dialog shown again comes back as the same window once it has closed.
                            handled.RemoveAll(Function(f) Not open.Contains(f))
                            ' Takes the last unhandled modal form in Application.OpenForms order.
                            ' Any others wait for later ticks.
                            Dim window As Form = open.LastOrDefault(Function(f) Not handled.Contains(f))
                            ' No new modal window yet; wait for the next tick.
                            If window Is Nothing Then Return
                            Dim text As String = WindowText(window)
                            ' An exception out of a tick would stop the timer under Mono and leave later windows open.
                            Try
                                ' Example: with replies PickFile, Answer("x", Yes), an unexpected
                                ' message box arrives first. It does not match PickFile, so it is
                                ' cancelled and logged, and PickFile stays at the head.
                                If pending.Count > 0 AndAlso pending.Peek.Match(window, text) Then
                                    ' Returning before handled.Add is what makes the window come
                                    ' back on the next tick. An Act can therefore wait, for
                                    ' example until a preview has drawn, by returning False.
                                    If Not pending.Peek.Act(window) Then Return
                                    pending.Dequeue()
                                Else
                                    ' The program's error window sets unexpected. This turns every
                                    ' later tick into cancel-all, and the error text becomes the
                                    ' test's failure message.
                                    If TypeOf window Is FormExceptions Then unexpected = ErrorWindowText(CType(window, FormExceptions))
                                    window.DialogResult = DialogResult.Cancel
                                End If
                            Catch ex As Exception
                                ' A reply that throws is reported like an unexpected window. The
                                ' message keeps the window's type, its text and the exception.
                                unexpected = "A window the test does not expect: " & window.GetType.Name & ": " & text & vbLf & "The reply threw: " & ex.ToString
                            End Try
                            handled.Add(window)
                            ' Both matched and cancelled windows reach these two lines. The Return
                            ' in the Act branch is the only way a window skips them.
                            seen.Add(window.GetType.Name & ": " & text)
                        End Sub
                    ' The timer starts before the job, so the very first dialog the job opens is
                    ' already watched.
                    timer.Start()
                    Try
                        ' An exception from the job is kept rather than rethrown here. It is
                        ' rethrown on the test thread after Join, with the original as inner
                        ' exception.
                        job()
                    Catch ex As Exception
                        failure = ex
                    End Try
                End Using
            End Sub)
        ' Windows Forms dialogs and the clipboard need a single-threaded apartment. The state must
        ' be set before Start.
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        ' The 90 s wait is twice the 45 s tick limit. This leaves time for the cancel-all ticks to
        ' unwind the job after a timeout.
        Assert.True(worker.Join(90000), "The job did not end.")
        ' The checks run in a fixed order: error window or throwing reply, then job exception,
        ' then timeout, then unused replies. Only the first failing one is reported.
        Assert.True(unexpected Is Nothing, unexpected)
        If failure IsNot Nothing Then Throw New Exception("The job threw: " & failure.ToString, failure)
        Assert.False(timedOut, "A window stayed open: " & String.Join(" | ", seen))
        ' A reply still queued means its window never appeared, or never matched while it was at
        ' the head.
        Assert.True(pending.Count = 0, "Expected window(s) never came. Seen: " & String.Join(" | ", seen))
        Return seen
    End Function

    ''' <summary>The message of a message box, else the window title.</summary>
    ''' <summary>The program's error window, as a test that did not expect it names it: title and report.</summary>
    Friend Shared Function ErrorWindowText(ByVal report As FormExceptions) As String
        ' Friend and shared, so other test classes can name the error window the same way. It uses
        ' the same leading words as the message for a reply that throws.
        Return "A window the test does not expect: FormExceptions: " & report.Text & vbLf & report.ErrorReport
    End Function

    ''' <summary>
    ''' A form type that keeps its message in a private instance field named msgbox_text has that
    ''' field read by reflection. Any other form falls back to its title. Example: a message box
    ''' reading "File has no readable data." is matched by that text, whatever its caption.
    ''' </summary>
    Private Shared Function WindowText(ByVal window As Form) As String
        Dim field As FieldInfo = window.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If field IsNot Nothing Then Return CStr(field.GetValue(window))
        Return window.Text
    End Function

    ''' <summary>Answers the message box whose message contains part.</summary>
    Protected Shared Function Answer(ByVal part As String, ByVal result As DialogResult) As Reply
        ' Matches by the type name MessageBoxForm and a substring of the message. Since any string
        ' contains "", Answer("", r) takes whichever message box comes next.
        Return New Reply With {
            .Match = Function(f, text) f.GetType.Name = "MessageBoxForm" AndAlso text.Contains(part),
            .Act = Function(f)
                       ' Setting DialogResult on a modal form ends its ShowDialog once the tick
                       ' returns. The job then continues with that result.
                       f.DialogResult = result
                       Return True
                   End Function}
    End Function

    ''' <summary>Types path into a file dialog and presses its Open/Save button.</summary>
    Protected Shared Function PickFile(ByVal path As String) As Reply
        ' Matches any form named DialogForm. The print dialog in PrintToFile has the same type
        ' name, so the reply's place in the list decides which dialog it takes.
        Return New Reply With {
            .Match = Function(f, text) f.GetType.Name = "DialogForm",
            .Act = Function(f)
                       ' The file-name box is the one control whose exact type is ComboBox with
                       ' DropDown style. The exact-type test leaves out controls derived from
                       ' ComboBox.
                       f.Controls.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                       Dim button As Button = f.Controls.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open")
                       ' The click is posted rather than run inside the tick. Whatever it opens,
                       ' such as an overwrite question, is then answered by later ticks.
                       f.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
                       Return True
                   End Function}
    End Function

    ''' <summary>Works a window of type T; act returns False to be called again later.</summary>
    Protected Shared Function Use(Of T As Form)(ByVal act As Func(Of T, Boolean)) As Reply
        ' TypeOf matches T or any type derived from it. The window is cast to T before act sees
        ' it.
        Return New Reply With {
            .Match = Function(f, text) TypeOf f Is T,
            .Act = Function(f) act(CType(f, T))}
    End Function

    ''' <summary>Clicks a button once the current tick has returned.</summary>
    Protected Shared Function Click(ByVal button As Button) As Boolean
        ' Posting the click lets the tick return first. A handler that closes the form or opens
        ' another modal window then runs in the dialog's own loop, where later ticks can answer
        ' what it opens.
        button.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
        Return True
    End Function

    ''' <summary>Clicks a button that keeps its window open (answering what it opens), then closes the window.</summary>
    Protected Shared Function ClickThenClose(ByVal button As Button, ByVal window As Form) As Boolean
        ' Both steps run in one posted call, so the window closes only after the handler has
        ' returned. Modal windows the handler opens are answered by later ticks while this call
        ' waits inside them.
        window.BeginInvoke(New MethodInvoker(Sub()
                                                 button.PerformClick()
                                                 window.Close()
                                             End Sub))
        Return True
    End Function

    ''' <summary>Calls a private member of the program (the method a handler calls).</summary>
    Protected Shared Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        ' The method is looked up by name among non-public instance methods and invoked with args.
        ' The return value is passed back as Object, and is Nothing for a Sub.
        Return target.GetType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

    Protected Shared Function TempFile(ByVal extension As String) As String
        ' Example: extension ".vwl" gives a name like "t2-" plus 32 hex digits plus ".vwl". With
        ' "" there is no extension, which the search tests use as a folder name.
        Return Path.Combine(Path.GetTempPath(), "t2-" & Guid.NewGuid.ToString("N") & extension)
    End Function

    ''' <summary>Grid cell texts, row by row, without the new-row placeholder.</summary>
    Protected Shared Function GridText(ByVal grid As DataGridView) As String
        ' Rows are joined with ";" and cells with "|". A cell with no value gives Nothing, which
        ' String.Join writes as empty. Example: the cells "cat", Nothing, Nothing, Nothing give
        ' "cat|||".
        Return String.Join(";", grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(
            Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))))
    End Function

    ''' <summary>Shows form, runs steps, then closes it without the save prompt.</summary>
    Protected Shared Sub WithForm(Of T As Form)(ByVal form As T, ByVal steps As Action(Of T))
        Try
            ' The form is shown modeless, and DoEvents handles pending messages so the form is
            ' laid out before the steps touch its controls.
            form.Show()
            Application.DoEvents()
            steps(form)
        Finally
            ' T can be any form, so the changed flag is cleared by reflection through whichever of
            ' the public DocumentChanged property and the private m_DocumentChanged field exists.
            ' This stops the form's own save prompt as it is disposed.
            Dim changed As PropertyInfo = form.GetType.GetProperty("DocumentChanged")
            If changed IsNot Nothing Then changed.SetValue(form, False)
            Dim field As FieldInfo = form.GetType.GetField("m_DocumentChanged", BindingFlags.NonPublic Or BindingFlags.Instance)
            If field IsNot Nothing Then field.SetValue(form, False)
            ' Dispose is in Finally, so a failing step still removes the form before the next
            ' test.
            form.Dispose()
        End Try
    End Sub

End Class

''' <summary>
''' The word list, sentence and epigraph editors, clue dictionary, spell check,
''' thesaurus, editor options and the text editor.
''' </summary>
Public Class EditorJobsTests
    Inherits UiJobTestBase

    ''' <summary>
    ''' Each array becomes one grid row, with cells in column order: word, level, classification,
    ''' clue.
    ''' </summary>
    Private Shared Sub AddWords(ByVal editor As FormWordlistEditor, ByVal ParamArray rows()() As String)
        For Each row As String() In rows
            editor.DataGridView1.Rows.Add(row.Cast(Of Object).ToArray)
        Next
    End Sub

    ''' <summary>Save (through Save As), New, Open of a word list.</summary>
    <Fact>
    Public Sub WordlistEditorSavesNewsAndOpensAList()
        ' The list starts with no file. Save therefore goes through Save As, which takes the first
        ' PickFile, and Open takes the second.
        Dim file As String = TempFile(".vwl")
        Dim afterNew As String = Nothing, afterOpen As String = Nothing, title As String = Nothing
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        AddWords(editor, {"cat", "1", "n", "a pet"}, {"dog", "2", "n", "a hound"})
                        editor.ToolStripButtonSave.PerformClick()
                        editor.ToolStripMenuItemNew.PerformClick()
                        afterNew = GridText(editor.DataGridView1)
                        editor.ToolStripMenuItemOpen.PerformClick()
                        afterOpen = GridText(editor.DataGridView1)
                        title = editor.Text
                    End Sub), PickFile(file), PickFile(file))
        ' New leaves no rows except the grid's new-row placeholder, which GridText leaves out.
        Assert.Equal("", afterNew)
        Assert.Equal("cat|1|n|a pet;dog|2|n|a hound", afterOpen)
        ' The title has two spaces between the label and the file name.
        Assert.Equal("Word Lists:  " & Path.GetFileName(file), title)
    End Sub

    ''' <summary>Save asks about rows without a word (No saves nothing); New asks about unsaved changes (Cancel keeps the list).</summary>
    <Fact>
    Public Sub WordlistSaveAndNewAskBeforeLosingWork()
        Dim rows As String = Nothing
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        ' The second row has a level and a clue but no word. This is what sets off
                        ' the warning about a missing word.
                        AddWords(editor, {"cat", "", "", ""}, {"", "1", "", "no word"})
                        editor.ToolStripMenuItemSaveAs.PerformClick()
                        ' Forced True so that New asks about unsaved changes whatever Save As left
                        ' the flag at.
                        editor.DocumentChanged = True
                        editor.ToolStripMenuItemNew.PerformClick()
                        rows = GridText(editor.DataGridView1)
                    End Sub),
               Answer("At least one row has no entry for word", DialogResult.No),
               Answer(Res.MessageSaveChangesToWordlist, DialogResult.Cancel))
        ' Both rows survive: No saved nothing and Cancel kept the list, with empty cells shown as
        ' nothing between bars.
        Assert.Equal("cat|||;|1||no word", rows)
    End Sub

    ''' <summary>Open can append a file to the current list; the combined list then has no file, so Save asks for a name.</summary>
    <Fact>
    Public Sub WordlistOpenAppendsAndForgetsThePath()
        Dim file As String = TempFile(".vwl")
        ' The file is written the way the editor saves, so Open reads it like any saved list.
        WriteWordlist(file, {"dog", "2", "n", "a hound"})
        Dim rows As String = Nothing, path As String = Nothing, title As String = Nothing, changed As Boolean
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        AddWords(editor, {"cat", "1", "n", "a pet"})
                        editor.ToolStripMenuItemOpen.PerformClick()
                        rows = GridText(editor.DataGridView1)
                        path = editor.CurrentFilePath
                        title = editor.Text
                        changed = editor.DocumentChanged
                    End Sub),
               Answer(Res.MessageCloseTheCurrentWordlist1, DialogResult.No), PickFile(file))
        Assert.Equal("cat|1|n|a pet;dog|2|n|a hound", rows)
        ' The combined list belongs to no file, so the path is empty and the title carries no file
        ' name.
        Assert.Equal("", path)
        Assert.Equal("Word Lists", title)
        ' The combined list is unsaved, so closing it asks first.
        Assert.True(changed)
    End Sub

    ''' <summary>Insert Row, Fill Down and Delete Selected Rows.</summary>
    <Fact>
    Public Sub WordlistEditorInsertsFillsDownAndDeletesRows()
        Dim result As String = Nothing, changed As Boolean
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        Dim grid As DataGridView = editor.DataGridView1
                        ' Trace: the grid starts as cat, dog, emu. Insert Row above dog gives cat,
                        ' blank, dog, emu, and the blank row becomes "cow". Fill Down from level 3
                        ' in row 0 gives level 3 on every row. Deleting row 2 removes dog.
                        AddWords(editor, {"cat", "", "n", ""}, {"dog", "", "n", ""}, {"emu", "", "n", ""})
                        grid.ClearSelection()
                        grid.Rows(1).Selected = True
                        ' Insert Row places the new row at the selected row, so clearing the
                        ' selection first leaves exactly one selected row.
                        editor.ToolStripButtonInsertRow.PerformClick()
                        grid.Rows(1).Cells(0).Value = "cow"
                        grid.CurrentCell = grid.Rows(0).Cells(1)
                        grid.CurrentCell.Value = "3"
                        editor.ToolStripButtonFillDown.PerformClick()
                        grid.ClearSelection()
                        grid.Rows(2).Selected = True
                        editor.ToolStripButtonDeleteSelectedRows.PerformClick()
                        result = GridText(grid)
                        changed = editor.DocumentChanged
                    End Sub))
        ' cow's classification stays empty because the inserted row started blank and Fill Down
        ' only touched the level column.
        Assert.Equal("cat|3|n|;cow|3||;emu|3|n|", result)
        Assert.True(changed)
    End Sub

    ''' <summary>Export List writes the delimited text that Import List reads back.</summary>
    <Fact>
    Public Sub WordlistEditorExportsAndImportsDelimitedText()
        Dim exported As String = TempFile(".txt")
        ' The delimiter is a shared setting, so it is saved here and put back in Finally for the
        ' tests that follow.
        Dim saved As Char = MySettings.AppSettings.Delimiter
        Dim imported As String = Nothing
        MySettings.AppSettings.Delimiter = "|"c
        Try
            RunJob(Sub() WithForm(New FormWordlistEditor,
                        Sub(editor)
                            AddWords(editor, {"cat", "1", "n", "a pet"}, {"emu", "", "", "a bird"})
                            editor.ToolStripMenuItemExportList.PerformClick()
                            editor.ToolStripMenuItemImportList.PerformClick()
                            imported = GridText(editor.DataGridView1)
                        End Sub),
                   PickFile(exported), Answer("", DialogResult.Yes), Answer(Res.MessageSaveChangesToWordlist, DialogResult.No), PickFile(exported))
            ' The empty level and classification of emu are written as empty fields between the
            ' delimiters.
            Assert.Equal({"cat|1|n|a pet", "emu|||a bird"}, File.ReadAllLines(exported))
            Assert.Equal("cat|1|n|a pet;emu|||a bird", imported)
        Finally
            MySettings.AppSettings.Delimiter = saved
        End Try
    End Sub

    ''' <summary>Import rules: fields are placed by their count, blank lines skipped, an empty file refused.</summary>
    <Fact>
    Public Sub ImportPlacesFieldsByCountAndRefusesAnEmptyFile()
        Dim source As String = TempFile(".txt"), empty As String = TempFile(".txt")
        ' The field count decides placement. Trace: "ant" has 1 field (word only); "bee|a bug" has
        ' 2 (word, clue); "cow|n|a beast" has 3 (word, classification, clue); "doe|1|n|a
        ' deer|extra" has 5, and only the first 4 are used.
        File.WriteAllLines(source, {"ant", "", "bee|a bug", "cow|n|a beast", "doe|1|n|a deer|extra"})
        ' The file holds only line breaks. With blank lines skipped, no data is left.
        File.WriteAllText(empty, vbCrLf & vbCrLf)
        Dim saved As Char = MySettings.AppSettings.Delimiter
        Dim imported As String = Nothing
        MySettings.AppSettings.Delimiter = "|"c
        Try
            Dim seen As List(Of String) = RunJob(
                Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        editor.ToolStripMenuItemImportList.PerformClick()
                        imported = GridText(editor.DataGridView1)
                        ' Cleared so the second import does not stop to ask about saving the first
                        ' import's rows.
                        editor.DocumentChanged = False
                        editor.ToolStripMenuItemImportList.PerformClick()
                    End Sub),
                PickFile(source), Answer("", DialogResult.Yes), PickFile(empty), Answer("File has no readable data.", DialogResult.OK))
            Assert.Equal("ant|||;bee|||a bug;cow||n|a beast;doe|1|n|a deer", imported)
        Finally
            MySettings.AppSettings.Delimiter = saved
        End Try
    End Sub

    ''' <summary>Magic Distiller lists each word once, lower-cased, in first-seen order.</summary>
    <Fact>
    Public Sub MagicDistillerListsEachLongEnoughWordOnce()
        Dim source As String = TempFile(".txt")
        ' With the minimum set to 3, "on", "a" and "at" are dropped. Lower-casing makes "THE",
        ' "CAT" and the second "sat" repeats, so only "last" is new on line two.
        File.WriteAllLines(source, {"The cat sat on a mat.", "THE CAT, (at last) sat!"})
        Dim saved As Integer = MySettings.AppSettings.MagicDistillerMinChars
        Dim words As String = Nothing, path As String = Nothing
        ' Saved and restored in Finally, because the minimum length is a shared setting.
        MySettings.AppSettings.MagicDistillerMinChars = 3
        Try
            RunJob(Sub() WithForm(New FormWordlistEditor,
                        Sub(editor)
                            editor.ToolStripMenuItemMagicDistiller.PerformClick()
                            words = String.Join(" ", editor.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                            path = editor.CurrentFilePath
                        End Sub), PickFile(source))
            Assert.Equal("the cat sat mat last", words)
            ' The list comes from a plain text file, so no word list file is set.
            Assert.Equal("", path)
        Finally
            MySettings.AppSettings.MagicDistillerMinChars = saved
        End Try
    End Sub

    ''' <summary>Magic Distiller: a text with no word of the minimum length gives an empty list.</summary>
    <Fact>
    Public Sub MagicDistillerGivesNoRowsWhenNoWordIsLongEnough()
        Dim source As String = TempFile(".txt")
        ' Every word here has a single letter, so none reaches the minimum of 3.
        File.WriteAllText(source, "a b, c.")
        Dim saved As Integer = MySettings.AppSettings.MagicDistillerMinChars
        ' Starts at -1, so a handler that never ran cannot pass as zero rows.
        Dim rows As Integer = -1
        MySettings.AppSettings.MagicDistillerMinChars = 3
        Try
            RunJob(Sub() WithForm(New FormWordlistEditor,
                        Sub(editor)
                            editor.ToolStripMenuItemMagicDistiller.PerformClick()
                            rows = editor.DataGridView1.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow)
                        End Sub), PickFile(source))
            Assert.Equal(0, rows)
        Finally
            MySettings.AppSettings.MagicDistillerMinChars = saved
        End Try
    End Sub

    ''' <summary>Print Preview lays every row out over as many pages as needed.</summary>
    <Fact>
    Public Sub WordlistPreviewPrintsAllRowsOverSeveralPages()
        ' lastHasMore starts True, so the final assert fails unless at least one page was printed
        ' and the last one ended the document.
        Dim pages As Integer, lastHasMore As Boolean = True
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        For i As Integer = 1 To 120
                            AddWords(editor, {"word" & i, "1", "n", "clue " & i})
                        Next
                        ' Counts every page the preview renders and keeps HasMorePages of the most
                        ' recent one.
                        AddHandler editor.PrintDocument1.PrintPage, Sub(s, e)
                                                                        pages += 1
                                                                        lastHasMore = e.HasMorePages
                                                                    End Sub
                        editor.ToolStripMenuItemPrintPreview.PerformClick()
                    End Sub),
               Use(Of PrintPreviewDialog)(Function(preview)
                                              ' The reply waits across ticks until rendering has
                                              ' finished, meaning some page exists and the last
                                              ' one said no more pages. Only then is the close
                                              ' posted.
                                              If pages = 0 OrElse lastHasMore Then Return False
                                              preview.BeginInvoke(New MethodInvoker(AddressOf preview.Close))
                                              Return True
                                          End Function))
        Assert.True(pages > 1, "pages: " & pages)
        Assert.False(lastHasMore)
    End Sub

    ''' <summary>Mono's PrintDialog: Print to file writes the printer's PostScript to PrintFileName.</summary>
    Private Shared Function PrintToFile() As Reply
        Return New Reply With {
            .Match = Function(f, text) f.GetType.Name = "DialogForm",
            .Act = Function(f)
                       ' The mnemonic ampersand is part of the checkbox text, so the match uses
                       ' "Print to fil&e" exactly.
                       f.Controls.OfType(Of GroupBox).SelectMany(Function(g) g.Controls.OfType(Of CheckBox)).First(Function(c) c.Text = "Print to fil&e").Checked = True
                       ' Click posts OK and returns True, so the reply is used once.
                       Return Click(f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK"))
                   End Function}
    End Function

    ''' <summary>Preview, Print, Preview, Preview: the printed page holds the rows, and every preview has a page.</summary>
    <Fact>
    Public Sub WordlistPrintAndPreviewShowTheRowsEveryTime()
        Dim file As String = TempFile(".ps")
        ' Mono's PrintPreviewControl keeps its pages in page_infos.
        Dim closePreview As Reply = Use(Of PrintPreviewDialog)(
            Function(preview)
                ' The field is read by reflection because the page list is private. An empty or
                ' missing array means the preview has not drawn yet.
                Dim pages = CType(GetType(PrintPreviewControl).GetField("page_infos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(preview.PrintPreviewControl), Array)
                If pages Is Nothing OrElse pages.Length = 0 Then Return False
                preview.BeginInvoke(New MethodInvoker(AddressOf preview.Close))
                Return True
            End Function)
        ' The windows come in the order preview, print dialog, preview, preview. The replies are
        ' listed to match, with the same closePreview reused three times.
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        AddWords(editor, {"glacier", "1", "n", "a river of ice"})
                        ' Print to file writes its PostScript to this path.
                        editor.PrintDocument1.PrinterSettings.PrintFileName = file
                        editor.ToolStripMenuItemPrintPreview.PerformClick()
                        editor.ToolStripMenuItemPrint.PerformClick()
                        ' Mono's preview would ask for a file name too.
                        editor.PrintDocument1.PrinterSettings.PrintToFile = False
                        editor.ToolStripMenuItemPrintPreview.PerformClick()
                        editor.ToolStripMenuItemPrintPreview.PerformClick()
                    End Sub),
               closePreview,
               PrintToFile(), closePreview, closePreview)
        ' ps2ascii turns the PostScript into text, so the test can look for the row's word and
        ' clue.
        Dim printed As String = WorksheetJobsTests.ToolOutput("ps2ascii", """" & file & """")
        Assert.Contains("glacier", printed)
        Assert.Contains("river", printed)
    End Sub

    ''' <summary>A printed row whose level was never filled keeps its other cells in their own columns.</summary>
    <Fact>
    Public Sub WordlistPrintKeepsEachCellInItsColumn()
        Dim file As String = TempFile(".ps")
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        ' Passing Nothing leaves the level cell without a value, unlike "", which
                        ' the other rows use for empty cells.
                        AddWords(editor, {"cat", "1", "n", "a pet"}, {"dog", Nothing, "n", "a hound"})
                        editor.PrintDocument1.PrinterSettings.PrintFileName = file
                        editor.ToolStripMenuItemPrint.PerformClick()
                    End Sub),
               PrintToFile())
        ' ps2pdf turns the PostScript into a PDF, and pdftotext -bbox then lists each word with
        ' its box.
        WorksheetJobsTests.ToolOutput("ps2pdf", """" & file & """ """ & file & ".pdf""")
        Dim words As String = WorksheetJobsTests.ToolOutput("pdftotext", "-bbox """ & file & ".pdf"" -")
        ' Returns the xMin attribute of the first word element whose text is exactly the word
        ' given, or "" when none is found.
        Dim left As Func(Of String, String) = Function(word) Text.RegularExpressions.Regex.Match(words, "xMin=""([0-9.]+)""[^>]*>" & word & "<").Groups(1).Value
        Assert.NotEqual("", left("pet"))
        ' The clues "a pet" and "a hound" start at the same x. A row with no level still puts its
        ' clue in the clue column.
        Assert.Equal(left("pet"), left("hound"))
    End Sub

    ''' <summary>The sentence and the quotation editors measure each printed row at the column width on every page, so full pages of the same row hold as many rows.</summary>
    <Fact>
    Public Sub CollectionPrintMeasuresRowsAlikeOnEveryPage()
        Dim rowsPrinted As New List(Of List(Of Integer))
        Dim lastHasMore As Boolean = True
        ' Run once for each editor. The grid is refilled, a fresh page list is added, and
        ' PrintPage is hooked before the preview starts.
        Dim preview As Action(Of Form, DataGridView, Printing.PrintDocument, ToolStripMenuItem) =
            Sub(editor, grid, document, previewItem)
                grid.Rows.Clear()
                For i As Integer = 1 To 60
                    ' Each row is the same sentence six times over, so every row measures alike
                    ' and wraps across several lines at the column width.
                    grid.Rows.Add(String.Join(" ", Enumerable.Repeat("The tortoise kept on walking slowly.", 6)))
                Next
                Dim position As FieldInfo = editor.GetType.GetField("m_RowPosition", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim pages As New List(Of Integer)
                rowsPrinted.Add(pages)
                lastHasMore = True
                AddHandler document.PrintPage, Sub(s, e)
                                                   ' Records the editor's private m_RowPosition as each
                                                   ' page is printed. The values are cumulative row
                                                   ' positions, not per-page counts.
                                                   pages.Add(CInt(position.GetValue(editor)))
                                                   lastHasMore = e.HasMorePages
                                               End Sub
                previewItem.PerformClick()
            End Sub
        ' Both previews share this reply. lastHasMore is reset for each editor, so the close waits
        ' until that editor's last page has printed.
        Dim closePreview As Reply = Use(Of PrintPreviewDialog)(Function(dialog)
                                                                   If lastHasMore Then Return False
                                                                   dialog.BeginInvoke(New MethodInvoker(AddressOf dialog.Close))
                                                                   Return True
                                                               End Function)
        RunJob(Sub()
                   WithForm(New FormSentenceEditor, Sub(editor) preview(editor, editor.DataGridView1, editor.PrintDocument1, editor.ToolStripMenuItemPrintPreview))
                   WithForm(New FormEditEpigraphs, Sub(editor) preview(editor, editor.DataGridView1, editor.PrintDocument1, editor.ToolStripMenuItemPrintPreview))
               End Sub, closePreview, closePreview)
        For Each pages As List(Of Integer) In rowsPrinted
            ' More than two pages means the second page is full rather than the last, partly
            ' filled page.
            Assert.True(pages.Count > 2, "pages: " & pages.Count)
            ' Rows on the first page must equal rows on the second. Example: positions 7 and 14
            ' pass, because 14 - 7 = 7.
            Assert.Equal(pages(0), pages(1) - pages(0))
        Next
    End Sub

    ''' <summary>Spell check passes over a long list of correct sentences and reports the end.</summary>
    <Fact>
    Public Sub GridSpellCheckPassesOverALongCorrectList()
        RunJob(Sub() WithForm(New FormSentenceEditor,
                    Sub(editor)
                        ' All 5000 rows must be checked within the 45 s window limit, and the only
                        ' reply is the end message.
                        For i As Integer = 1 To 5000
                            editor.DataGridView1.Rows.Add("The cat sat.")
                        Next
                        editor.ToolStripMenuItemCheckSpelling.PerformClick()
                    End Sub),
               Answer(Res.MessageSpellCheckIsFinished, DialogResult.OK))
    End Sub

    ''' <summary>Writes a word list file as the word list editor saves it.</summary>
    Friend Shared Sub WriteWordlist(ByVal file As String, ByVal ParamArray items()() As String)
        ' The root element's namespace is taken from the root's name and reused for every child,
        ' so the whole file shares one namespace.
        Dim root As New XElement(XName.Get("Wordlist", "Schoolhouse Technologies"))
        For Each item As String() In items
            ' Each item must hold four strings, placed as Word, Level, Classification and Clue
            ' from indexes 0 to 3.
            root.Add(New XElement(root.Name.Namespace + "Item",
                New XElement(root.Name.Namespace + "Word", item(0)), New XElement(root.Name.Namespace + "Level", item(1)),
                New XElement(root.Name.Namespace + "Classification", item(2)), New XElement(root.Name.Namespace + "Clue", item(3))))
        Next
        root.Save(file)
    End Sub

    ''' <summary>Editors opened on a file and left untouched close without asking to save.</summary>
    <Fact>
    Public Sub EditorsOpenedOnAFileCloseWithoutAsking()
        Dim list As String = TempFile(".vwl"), sentences As String = TempFile(".vsc")
        WriteWordlist(list, {"cat", "1", "n", "a pet"})
        ' Written as plain XML with no namespace, holding one sentence item.
        File.WriteAllText(sentences, "<Sentences><Item>The cat sat.</Item></Sentences>")
        Dim seen As List(Of String) = RunJob(
            Sub()
                Dim wordlistEditor As New FormWordlistEditor, sentenceEditor As New FormSentenceEditor
                wordlistEditor.OpenWordlist(list, False)
                sentenceEditor.OpenCollection(sentences, False)
                ' The quotation and riddle editor opens its collection as it is made.
                For Each editor As Form In {wordlistEditor, sentenceEditor, New FormEditEpigraphs}
                    ' Each editor is shown and closed at once. Any save prompt would be cancelled
                    ' by RunJob and logged, so the check below looks in seen.
                    WithForm(editor, Sub(f) f.Close())
                Next
            End Sub)
        Assert.DoesNotContain(seen, Function(window) window.Contains("Do you want to save"))
    End Sub

    ''' <summary>Search finds matching words in the chosen lists and adds them sorted.</summary>
    <Fact>
    Public Sub WordlistSearchAddsMatchingWordsFromSelectedLists()
        ' TempFile("") yields a name with no extension, used here as a new folder under the temp
        ' path.
        Dim folder As String = Directory.CreateDirectory(TempFile("")).FullName
        WriteWordlist(Path.Combine(folder, "a.vwl"), {"cow", "1", "n", "moo"}, {"dog", "1", "n", "woof"})
        ' "crow" starts with c but is class v, so the n filter leaves it out.
        WriteWordlist(Path.Combine(folder, "b.vwl"), {"cat", "2", "n", "purr"}, {"crow", "2", "v", "caw"})
        Dim saved As String = MySettings.AppSettings.WordlistsFolder
        Dim result As String = Nothing
        ' The search lists files from this folder, and the setting is put back in Finally.
        MySettings.AppSettings.WordlistsFolder = folder
        Try
            RunJob(Sub() WithForm(New FormWordlistEditor,
                        Sub(editor)
                            AddWords(editor, {"ant", "", "", ""})
                            editor.ToolStripMenuItemSearch.PerformClick()
                            result = GridText(editor.DataGridView1)
                        End Sub),
                   Use(Of FormWordlistSearch)(Function(search)
                                                  ' Index 0 and 1 are the two lists written above, so
                                                  ' both are searched.
                                                  search.ListBoxFiles.SelectedIndices.Add(0)
                                                  search.ListBoxFiles.SelectedIndices.Add(1)
                                                  search.TextBoxWord.Text = "c*"
                                                  search.TextBoxClassification.Text = "n"
                                                  Return ClickThenClose(search.ButtonFind, search)
                                              End Function),
                   Answer("", DialogResult.Yes))
            ' ant was already there. The matches cat from b.vwl and cow from a.vwl are added in
            ' sorted order, not file order.
            Assert.Equal("ant|||;cat|2|n|purr;cow|1|n|moo", result)
        Finally
            MySettings.AppSettings.WordlistsFolder = saved
        End Try
    End Sub

    ''' <summary>Search: a quote in the pattern is matched as typed; an invalid pattern is reported and leaves the list as it was.</summary>
    <Fact>
    Public Sub WordlistSearchMatchesQuotesAndReportsAnInvalidPattern()
        Dim folder As String = Directory.CreateDirectory(TempFile("")).FullName
        WriteWordlist(Path.Combine(folder, "a.vwl"), {"cow", "1", "n", "moo"}, {"it's", "1", "c", "it is"})
        Dim saved As String = MySettings.AppSettings.WordlistsFolder
        Dim result As String = Nothing
        MySettings.AppSettings.WordlistsFolder = folder
        Try
            RunJob(Sub() WithForm(New FormWordlistEditor,
                        Sub(editor)
                            AddWords(editor, {"ant", "", "", ""})
                            ' Cleared so that adding found words is the only change made to the
                            ' list.
                            editor.DocumentChanged = False
                            editor.ToolStripMenuItemSearch.PerformClick()
                            result = GridText(editor.DataGridView1)
                        End Sub),
                   Use(Of FormWordlistSearch)(Function(search)
                                                  search.ListBoxFiles.SelectedIndex = 0
                                                  ' The whole sequence runs in one posted call. The
                                                  ' message boxes each Find opens are answered by
                                                  ' later ticks while this call waits inside them.
                                                  search.BeginInvoke(New MethodInvoker(
                                                      Sub()
                                                          search.TextBoxWord.Text = "it's"
                                                          search.ButtonFind.PerformClick()
                                                          search.TextBoxWord.Text = "c*w*x"
                                                          search.ButtonFind.PerformClick()
                                                          search.Close()
                                                      End Sub))
                                                  Return True
                                              End Function),
                   Answer("", DialogResult.Yes),
                   Answer("", DialogResult.No),
                   Answer(Res.MessageIsInvalid, DialogResult.OK))
            ' Only "it's" was added. The invalid pattern changed nothing, and cow was never
            ' matched.
            Assert.Equal("ant|||;it's|1|c|it is", result)
        Finally
            MySettings.AppSettings.WordlistsFolder = saved
        End Try
    End Sub

    ''' <summary>Entering the Clue column with Auto Dictionary looks the word up; OK inserts the definition.</summary>
    <Fact>
    Public Sub AutoDictionaryPutsTheChosenDefinitionInTheClue()
        Dim clue As String = Nothing
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        ' The private master dictionary is read by reflection. Its first two
                        ' entries are overwritten, so the lookup depends only on these known
                        ' pairs.
                        Dim dictionary = CType(GetType(FormWordlistEditor).GetField("m_MasterDictionary", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(editor), String()())
                        dictionary(0) = {"glacier", "a slow river of ice"}
                        dictionary(1) = {"glade", "an open space in a wood"}
                        AddWords(editor, {"glacier", "", "", ""})
                        editor.ToolStripMenuItemAutoDictionary.Checked = True
                        ' Moving the current cell into the clue column, index 3, starts the
                        ' lookup. The assignment returns only after the dialog has closed.
                        editor.DataGridView1.CurrentCell = editor.DataGridView1.Rows(0).Cells(3)
                        clue = CStr(editor.DataGridView1.Rows(0).Cells(3).Value)
                    End Sub),
               Use(Of FormDictionaryClues)(Function(clues)
                                               ' Waits until the list holds exactly one entry
                                               ' before clicking OK.
                                               If clues.ListBoxWords.Items.Count <> 1 Then Return False
                                               Return Click(clues.ButtonOk)
                                           End Function))
        Assert.Equal("a slow river of ice", clue)
    End Sub

    ''' <summary>Sentence collection Save As, New and Open.</summary>
    <Fact>
    Public Sub SentenceEditorSavesNewsAndOpensACollection()
        Dim file As String = TempFile(".vsc")
        Dim afterNew As String = Nothing, afterOpen As String = Nothing
        RunJob(Sub() WithForm(New FormSentenceEditor,
                    Sub(editor)
                        editor.DataGridView1.Rows.Add("The cat sat.")
                        editor.DataGridView1.Rows.Add("A dog ran.")
                        editor.ToolStripMenuItemSaveAs.PerformClick()
                        editor.ToolStripMenuItemNew.PerformClick()
                        afterNew = GridText(editor.DataGridView1)
                        editor.ToolStripMenuItemOpen.PerformClick()
                        afterOpen = GridText(editor.DataGridView1)
                    End Sub), PickFile(file), PickFile(file))
        Assert.Equal("", afterNew)
        Assert.Equal("The cat sat.;A dog ran.", afterOpen)
    End Sub

    ''' <summary>Sentence editor: a collection with no sentence is not saved.</summary>
    <Fact>
    Public Sub SentenceEditorRefusesToSaveAnEmptyCollection()
        Dim seen As List(Of String) = RunJob(
            Sub() WithForm(New FormSentenceEditor,
                Sub(editor)
                    ' A single empty row means there is no sentence to save.
                    editor.DataGridView1.Rows.Add("")
                    editor.ToolStripMenuItemSaveAs.PerformClick()
                End Sub),
            Answer(Res.MessageNoItemsToSave, DialogResult.OK))
        ' seen also logs cancelled windows, so the absence of any DialogForm entry proves that no
        ' file dialog was opened.
        Assert.DoesNotContain(seen, Function(window) window.StartsWith("DialogForm"))
    End Sub

    ''' <summary>Quotation and riddle collection Save As, New and Open.</summary>
    <Fact>
    Public Sub EpigraphEditorSavesNewsAndOpensACollection()
        Dim file As String = TempFile(".vqr")
        Dim afterNew As String = Nothing, afterOpen As String = Nothing
        RunJob(Sub() WithForm(New FormEditEpigraphs,
                    Sub(editor)
                        ' The quotation and riddle editor fills its grid when created, so the rows
                        ' are cleared first.
                        editor.DataGridView1.Rows.Clear()
                        editor.DataGridView1.Rows.Add("What has keys but no locks? A piano.")
                        editor.ToolStripMenuItemSaveAs.PerformClick()
                        editor.ToolStripMenuItemNew.PerformClick()
                        afterNew = GridText(editor.DataGridView1)
                        editor.ToolStripMenuItemOpen.PerformClick()
                        afterOpen = GridText(editor.DataGridView1)
                    End Sub), PickFile(file), PickFile(file))
        Assert.Equal("", afterNew)
        Assert.Equal("What has keys but no locks? A piano.", afterOpen)
    End Sub

    ''' <summary>Rows typed into a new collection enable Check Spelling (Mono raises UserAddedRow for them, not RowsAdded).</summary>
    <Fact>
    Public Sub RowsTypedAfterNewEnableCheckSpelling()
        Dim enabled As New List(Of Boolean)
        Dim typeAfterNew As Action(Of DataGridView, ToolStripMenuItem, ToolStripMenuItem) =
            Sub(grid, newItem, checkSpelling)
                newItem.PerformClick()
                ' Editing the new-row cell through the editing control commits the text the way
                ' typing would. This adds a user row to the grid.
                grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells(0)
                grid.BeginEdit(True)
                grid.EditingControl.Text = "A riddle"
                grid.EndEdit()
                enabled.Add(checkSpelling.Enabled)
            End Sub
        RunJob(Sub()
                   WithForm(New FormEditEpigraphs, Sub(editor) typeAfterNew(editor.DataGridView1, editor.ToolStripMenuItemNew, editor.ToolStripMenuItemCheckSpelling))
                   WithForm(New FormSentenceEditor, Sub(editor) typeAfterNew(editor.DataGridView1, editor.ToolStripMenuItemNew, editor.ToolStripMenuItemCheckSpelling))
               End Sub)
        Assert.Equal({True, True}, enabled)
    End Sub

    ''' <summary>Check Spelling walks the grid; Change puts the suggestion in the cell.</summary>
    <Fact>
    Public Sub GridSpellCheckChangesAMisspeltWord()
        ' "hosue" is the only misspelled word, so the dialog opens once.
        Dim result As String = Nothing
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        AddWords(editor, {"cat", "", "", "a pet"}, {"hosue", "", "", "a home"})
                        editor.ToolStripButtonSpellchecker.PerformClick()
                        result = GridText(editor.DataGridView1)
                    End Sub),
               Use(Of FormSpellCheck)(Function(check)
                                          Dim index As Integer = check.ListBoxSuggestions.Items.IndexOf("house")
                                          ' The suggestion list may fill after the dialog appears,
                                          ' so the reply waits across ticks until "house" is
                                          ' listed.
                                          If index < 0 Then Return False
                                          check.ListBoxSuggestions.SelectedIndex = index
                                          Return Click(check.ButtonChange)
                                      End Function),
               Answer(Res.MessageSpellCheckIsFinished, DialogResult.OK))
        Assert.Equal("cat|||a pet;house|||a home", result)
    End Sub

    ''' <summary>Spell check: Change All and Ignore All also act on later cells without asking again.</summary>
    <Fact>
    Public Sub GridSpellCheckChangeAllAndIgnoreAllReachLaterCells()
        Dim result As String = Nothing
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        ' Both cells contain both words. Whichever word is flagged first gets
                        ' Change All, here for "hosue", and the next gets Ignore All.
                        AddWords(editor, {"hosue zorbex", "", "", ""}, {"zorbex hosue", "", "", ""})
                        editor.ToolStripButtonSpellchecker.PerformClick()
                        result = GridText(editor.DataGridView1)
                    End Sub),
               Use(Of FormSpellCheck)(Function(check)
                                          ' The reply does nothing until "house" is offered, which
                                          ' means "hosue" is the word under query.
                                          If check.ListBoxSuggestions.Items.IndexOf("house") < 0 Then Return False
                                          check.BeginInvoke(New MethodInvoker(
                                              Sub()
                                                  check.ListBoxSuggestions.SelectedIndex = check.ListBoxSuggestions.Items.IndexOf("house")
                                                  check.ButtonChangeAll.PerformClick()
                                                  check.ButtonIgnoreAll.PerformClick()
                                              End Sub))
                                          Return True
                                      End Function),
               Answer(Res.MessageSpellCheckIsFinished, DialogResult.OK))
        ' Both hosue cells became house and neither zorbex was queried again. The one remaining
        ' window is the end message.
        Assert.Equal("house zorbex|||;zorbex house|||", result)
    End Sub

    ''' <summary>Spell check: Change with no suggestion selected leaves the word and moves on to the next one.</summary>
    <Fact>
    Public Sub GridSpellCheckChangeWithoutASuggestionMovesOn()
        Dim nextSuggestions As Boolean
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor)
                        AddWords(editor, {"zorbex hosue", "", "", ""})
                        editor.ToolStripButtonSpellchecker.PerformClick()
                    End Sub),
               Use(Of FormSpellCheck)(Function(check)
                                          check.BeginInvoke(New MethodInvoker(
                                              Sub()
                                                  ' With SelectedIndex -1 nothing is selected, so
                                                  ' Change has no suggestion to apply.
                                                  check.ListBoxSuggestions.SelectedIndex = -1
                                                  check.ButtonChange.PerformClick()
                                                  ' If the check moved on to "hosue", the suggestions
                                                  ' now include "house".
                                                  nextSuggestions = check.ListBoxSuggestions.Items.Contains("house")
                                                  check.ButtonCancel.PerformClick()
                                              End Sub))
                                          Return True
                                      End Function))
        Assert.True(nextSuggestions)
    End Sub

    ''' <summary>The thesaurus lists meanings and synonyms and copies the chosen one.</summary>
    <Fact>
    Public Sub ThesaurusFindsSynonymsAndCopiesOne()
        Dim meanings As Integer, picked As String = Nothing, copied As String = Nothing
        RunJob(Sub() WithForm(New FormWordlistEditor,
                    Sub(editor) editor.ToolStripMenuItemThesaurus.PerformClick()),
               Use(Of FormThesaurus)(Function(thesaurus)
                                         thesaurus.TextBoxSearch.Text = "happy"
                                         thesaurus.ButtonSearch.PerformClick()
                                         meanings = thesaurus.ListBoxMeanings.Items.Count
                                         ' With no meanings, the dialog is closed and the meanings
                                         ' > 0 assert fails instead of the reply throwing.
                                         If meanings = 0 Then Return Click(thesaurus.ButtonDone)
                                         thesaurus.ListBoxMeanings.SelectedIndex = 0
                                         thesaurus.ListBoxSynonyms.SelectedIndex = 0
                                         picked = thesaurus.TextBoxSelection.Text
                                         thesaurus.ButtonCopy.PerformClick()
                                         ' The clipboard is read on this STA thread, right after
                                         ' Copy.
                                         copied = CStr(Clipboard.GetDataObject.GetData(DataFormats.Text))
                                         Return Click(thesaurus.ButtonDone)
                                     End Function))
        Assert.True(meanings > 0)
        Assert.False(String.IsNullOrEmpty(picked))
        ' What Copy put on the clipboard must equal the selection box text.
        Assert.Equal(picked, copied)
    End Sub

    ''' <summary>The word list editor options store delimiter and Magic Distiller minimum.</summary>
    <Fact>
    Public Sub EditorOptionsStoreDelimiterAndMinimumLength()
        Dim delimiter As Char = MySettings.AppSettings.Delimiter
        Dim minimum As Integer = MySettings.AppSettings.MagicDistillerMinChars
        Dim storedDelimiter As Char, storedMinimum As Integer
        ' Starts from "|", so that choosing index 1 is a real change to Tab.
        MySettings.AppSettings.Delimiter = "|"c
        Try
            RunJob(Sub() WithForm(New FormWordlistEditor,
                        Sub(editor)
                            editor.ToolStripMenuItemOptions.PerformClick()
                            ' Read after the options dialog has closed, so these are the values
                            ' its OK stored.
                            storedDelimiter = MySettings.AppSettings.Delimiter
                            storedMinimum = MySettings.AppSettings.MagicDistillerMinChars
                        End Sub),
                   Use(Of FormEditorOptions)(Function(options)
                                                 options.ComboBoxDelimiter.SelectedIndex = 1
                                                 options.ComboBoxMinChars.Text = "6"
                                                 Return Click(options.ButtonOk)
                                             End Function))
            ' Index 1 of the delimiter list is Tab.
            Assert.Equal(ControlChars.Tab, storedDelimiter)
            Assert.Equal(6, storedMinimum)
        Finally
            MySettings.AppSettings.Delimiter = delimiter
            MySettings.AppSettings.MagicDistillerMinChars = minimum
        End Try
    End Sub

    ''' <summary>The text editor saves as RTF, starts a new document, opens the file and previews it.</summary>
    <Fact>
    Public Sub TextEditorSavesOpensAndPreviewsText()
        Dim file As String = TempFile(".rtf")
        Dim afterNew As String = Nothing, afterOpen As String = Nothing, pages As Integer
        RunJob(Sub() WithForm(New FormRichTextEditor,
                    Sub(editor)
                        editor.MySpellingRichTextBoxPrintControl.Text = "Slow and steady wins the race."
                        editor.MenuItemSaveAs.PerformClick()
                        editor.MenuItemNew.PerformClick()
                        afterNew = editor.MySpellingRichTextBoxPrintControl.Text
                        ' Open takes the second file dialog and reads back the RTF file just
                        ' saved.
                        editor.MenuItemOpen.PerformClick()
                        afterOpen = editor.MySpellingRichTextBoxPrintControl.Text
                        ' Counts the pages the preview renders. The reply below waits for at least
                        ' one.
                        AddHandler editor.PrintDocument1.PrintPage, Sub() pages += 1
                        editor.MenuItemPreview.PerformClick()
                    End Sub),
               PickFile(file), PickFile(file),
               Use(Of PrintPreviewDialog)(Function(preview)
                                              If pages = 0 Then Return False
                                              preview.BeginInvoke(New MethodInvoker(AddressOf preview.Close))
                                              Return True
                                          End Function))
        Assert.Equal("", afterNew)
        ' TrimEnd lets a trailing line break in the reopened text pass.
        Assert.Equal("Slow and steady wins the race.", afterOpen.TrimEnd)
        Assert.True(pages >= 1)
    End Sub

    ''' <summary>Text editor: saving as plain text asks first; No offers Save As again, Yes writes the text without formatting.</summary>
    <Fact>
    Public Sub TextEditorAsksBeforeSavingAsPlainText()
        Dim first As String = TempFile(".txt"), second As String = TempFile(".txt")
        RunJob(Sub() WithForm(New FormRichTextEditor,
                    Sub(editor)
                        editor.MySpellingRichTextBoxPrintControl.Text = "Plain words."
                        editor.MenuItemSaveAs.PerformClick()
                    End Sub),
               PickFile(first), Answer("Text-Only", DialogResult.No), PickFile(second), Answer("Text-Only", DialogResult.Yes))
        ' The first name was declined, so nothing was written there.
        Assert.False(File.Exists(first))
        Assert.Equal("Plain words.", File.ReadAllText(second).TrimEnd)
    End Sub

    ''' <summary>Text editor: Save As with an extension other than rtf or txt says the file cannot be saved and keeps the document unsaved.</summary>
    <Fact>
    Public Sub TextEditorRefusesToSaveAnUnknownExtension()
        Dim file As String = TempFile(".doc"), path As String = Nothing
        RunJob(Sub() WithForm(New FormRichTextEditor,
                    Sub(editor)
                        editor.MySpellingRichTextBoxPrintControl.Text = "Plain words."
                        editor.MenuItemSaveAs.PerformClick()
                        path = editor.CurrentFilePath
                    End Sub),
               PickFile(file), Answer(Res.MessageFileCannotBeSaved, DialogResult.OK))
        ' The refused save leaves the editor with no file path.
        Assert.Equal("", path)
    End Sub

    ''' <summary>Text editor: Paste Unformatted pastes plain text from the clipboard.</summary>
    <Fact>
    Public Sub TextEditorPastesPlainTextUnformatted()
        Dim result As String = Nothing
        RunJob(Sub() WithForm(New FormRichTextEditor,
                    Sub(editor)
                        ' The clipboard is set on the job's STA thread before the menu item runs.
                        Clipboard.SetText("Plain words.")
                        editor.MenuItemPasteUnformatted.PerformClick()
                        result = editor.MySpellingRichTextBoxPrintControl.Text
                    End Sub))
        Assert.Equal("Plain words.", result)
    End Sub

    ''' <summary>Check Spelling shows CustomGUIView and Change corrects the text; a context-menu synonym replaces a word.</summary>
    <Fact>
    Public Sub TextEditorSpellCheckAndSynonymsChangeTheText()
        Dim result As String = Nothing, synonym As String = Nothing, withSynonym As String = Nothing
        RunJob(Sub() WithForm(New FormRichTextEditor,
                    Sub(editor)
                        editor.MySpellingRichTextBoxPrintControl.Text = "The hosue is red."
                        editor.MenuItemCheckSpelling.PerformClick()
                        ' The designer makes the spelling dialog modeless.
                        Dim view As CustomGUIView = Application.OpenForms.OfType(Of CustomGUIView).Single
                        Dim list As ListBox = CType(GetType(CustomGUIView).GetField("_suggestionsList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), ListBox)
                        ' IndexOf gives -1 if "house" is not listed, and -1 clears the selection.
                        list.SelectedIndex = list.Items.IndexOf("house")
                        CType(GetType(CustomGUIView).GetField("_changeButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), Button).PerformClick()
                        result = editor.MySpellingRichTextBoxPrintControl.Text
                        ' Synonyms: the context menu offers the thesaurus words for the word at the caret.
                        editor.MySpellingRichTextBoxPrintControl.Select(result.IndexOf("red"), 0)
                        editor.ContextMenuStrip1.Show(editor.MySpellingRichTextBoxPrintControl, New Point(5, 5))
                        ' The first synonym entry is taken. It must not be the "No suggestions"
                        ' placeholder.
                        synonym = editor.ContextMenuStripSynonyms.DropDownItems(0).Text
                        editor.ContextMenuStripSynonyms.DropDownItems(0).PerformClick()
                        editor.ContextMenuStrip1.Close()
                        withSynonym = editor.MySpellingRichTextBoxPrintControl.Text
                    End Sub),
               Answer("", DialogResult.OK))
        Assert.Equal("The house is red.", result)
        Assert.NotEqual("No suggestions", synonym)
        Assert.Equal("The house is " & synonym & ".", withSynonym)
    End Sub

    ''' <summary>Check Spelling after another dialog and bold text: both words are found, Change and Ignore take them, the check ends.</summary>
    <Fact>
    Public Sub TextEditorSpellCheckWorksAfterBoldText()
        Dim seen As New List(Of String), result As String = Nothing
        RunJob(Sub()
                   ' Help > About first, as a user may: its text fills Mono's shared font table.
                   Using about As New FormAbout
                       about.Show()
                       Application.DoEvents()
                   End Using
                   WithForm(New FormRichTextEditor,
                    Sub(editor)
                        editor.MySpellingRichTextBoxPrintControl.Text = "The quick fox jumpd over the bok."
                        ' Characters 4 to 8 are "quick", which is made bold before the check.
                        editor.MySpellingRichTextBoxPrintControl.Select(4, 5)
                        editor.MenuItemBold.PerformClick()
                        editor.MenuItemCheckSpelling.PerformClick()
                        Dim view As CustomGUIView = Application.OpenForms.OfType(Of CustomGUIView).Single
                        Dim list As ListBox = CType(GetType(CustomGUIView).GetField("_suggestionsList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), ListBox)
                        ' GetQueryCorrection gives the word under query. The first should be
                        ' "jumpd".
                        seen.Add(view.GetQueryCorrection)
                        list.SelectedIndex = list.Items.IndexOf("jumped")
                        CType(GetType(CustomGUIView).GetField("_changeButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), Button).PerformClick()
                        ' After Change, the next word queried should be "bok", with "book" among
                        ' its suggestions.
                        seen.Add(view.GetQueryCorrection & If(list.Items.Contains("book"), " (book)", ""))
                        ' Ignore leaves "bok" as it is and lets the check end with its message.
                        CType(GetType(CustomGUIView).GetField("_ignoreButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), Button).PerformClick()
                        result = editor.MySpellingRichTextBoxPrintControl.Text
                    End Sub)
               End Sub,
               Answer("The spelling check is", DialogResult.OK))
        Assert.Equal({"jumpd", "bok (book)"}, seen)
        Assert.Equal("The quick fox jumped over the bok.", result)
    End Sub

End Class
