Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Worksheet jobs (generate, answers, pages, zoom, panes, property grid, title group, header and
''' footer, font, picture, epigraph, border, background, tab switch, saved options), driven through
''' the program's main window as a user starts them. Needs a display (xvfb-run -a) and MONO_IOMAP=all.
''' </summary>
Partial Public Class WorksheetJobsTests

    ''' <summary>
    ''' Jobs for the single UI thread. OnUi adds one and blocks until it has run.
    ''' </summary>
    Private Shared ReadOnly Work As New BlockingCollection(Of Action)
    ''' <summary>
    ''' Created when the class is first used. Every test body runs on this one thread, so the
    ''' program's default main window is created there once and reused.
    ''' </summary>
    Private Shared ReadOnly Worker As Thread = StartWorker()
    ''' <summary>
    ''' Text of each message box Watch_Tick answered during the current OnUi call; tests search it
    ''' for expected warnings.
    ''' </summary>
    Private Shared ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Pending dialog answers: the function picks a form and the action answers it. Each entry is
    ''' removed when used, and all are dropped when OnUi ends.
    ''' </summary>
    Private Shared ReadOnly Handlers As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    ''' <summary>
    ''' Exceptions from the message loop and dialogs that timed out. Any entry fails the running
    ''' test at the end of its body.
    ''' </summary>
    Private Shared ReadOnly Crashes As New List(Of Exception)
    ''' <summary>
    ''' When each open form was first seen, for the 30-second limit in Watch_Tick.
    ''' </summary>
    Private Shared ReadOnly Seen As New Dictionary(Of Form, Stopwatch)

    Private Shared Function StartWorker() As Thread
        Dim t As New Thread(Sub()
                                ' Exceptions raised in this thread's message loop are collected
                                ' here instead of ending the thread. OnUi turns them into a test
                                ' failure.
                                AddHandler Application.ThreadException, Sub(s, e) Crashes.Add(e.Exception)
                                ' Blocks until a job arrives and runs jobs one at a time, in the
                                ' order added. Work is never marked complete, so the loop keeps
                                ' the thread alive for the whole run.
                                For Each job As Action In Work.GetConsumingEnumerable()
                                    job()
                                Next
                            End Sub)
        ' As a background thread it does not keep the process alive after the tests end.
        t.IsBackground = True
        ' Windows Forms windows and common dialogs need a single-threaded apartment.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>
    ''' Runs the body on one UI thread, where the program's default FormWorkspace (the one the
    ''' activities call back) lives. Message boxes are answered OK and their text kept in Messages;
    ''' a dialog given to WhenShown is handed to its action once it opens.
    ''' </summary>
    Private Shared Sub OnUi(ByVal body As Action(Of FormWorkspace))
        ' Filled on the UI thread and rethrown on the test thread, so the original stack trace is
        ' kept.
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim
            Work.Add(Sub()
                         ' A Windows Forms timer ticks on this thread's message loop. Watch_Tick
                         ' therefore runs every 150 ms whenever the body pumps messages, including
                         ' inside a modal dialog's loop.
                         Dim watch As New System.Windows.Forms.Timer With {.Interval = 150}
                         AddHandler watch.Tick, AddressOf Watch_Tick
                         watch.Start()
                         Try
                             ' Clearing the shared lists keeps messages, errors and timings of an
                             ' earlier test out of this one.
                             Messages.Clear()
                             Crashes.Clear()
                             Seen.Clear()
                             Dim w As FormWorkspace = Global.ZallaLor.VocabularyWF4.My.MyProject.Forms.FormWorkspace
                             ' Only the first OnUi call places the sample files and shows the
                             ' window; later calls find it visible and reuse it.
                             If Not w.Visible Then
                                 PlaceSampleFiles()
                                 w.Show()
                                 Application.DoEvents()
                             End If
                             body(w)
                             ' Loop errors are not thrown where they happen. They fail the test
                             ' here, after the body, with the first one's text.
                             If Crashes.Count > 0 Then Throw New InvalidOperationException("Raised or left open in the message loop: " & Crashes(0).ToString)
                         Catch ex As Exception
                             ' Calls made through Invoke wrap exceptions in
                             ' TargetInvocationException; unwrapping reports the exception the
                             ' program actually raised.
                             failure = ExceptionDispatchInfo.Capture(If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex))
                         Finally
                             Try
                                 ' Closes every worksheet so the next test starts with none open.
                                 ' Errors here are ignored so the test's own result stands and
                                 ' done is still set.
                                 Invoke(Global.ZallaLor.VocabularyWF4.My.MyProject.Forms.FormWorkspace, "CloseAllActivities", True)
                             Catch ex As Exception
                             End Try
                             watch.Dispose()
                             ' Answers that never fired are dropped, so they cannot answer a
                             ' dialog in the next test.
                             Handlers.Clear()
                             done.Set()
                         End Try
                     End Sub)
            ' The test thread waits here until the UI job has finished, including its cleanup.
            done.Wait()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Shared Sub Watch_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' The copy lets the loop close forms safely. After acting on a form, the tick ends, so
        ' each tick handles at most one form.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            ' Windows of other test classes' threads are theirs to answer.
            If TypeOf f Is FormWorkspace OrElse f.InvokeRequired Then Continue For
            ' A dialog nobody answers would hang the run: it fails the test instead.
            If Not Seen.ContainsKey(f) Then Seen(f) = Stopwatch.StartNew
            ' A form open for more than 30 seconds (about 200 ticks) is recorded as a timeout and
            ' closed. OnUi then reports it as a failure.
            If Seen(f).Elapsed.TotalSeconds > 30 Then
                Crashes.Add(New TimeoutException(f.Text & " was left open"))
                f.Close()
                Exit Sub
            End If
            ' Mono's message box is recognised by its type name. Its text is read from a private
            ' field when that field exists, otherwise from the caption. Setting DialogResult
            ' closes the modal box with OK.
            If f.GetType.Name = "MessageBoxForm" Then
                Dim text As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                Messages.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                f.DialogResult = DialogResult.OK
                Exit Sub
            End If
            ' Works on a copy because a used handler is removed. The first matching handler wins,
            ' so two handlers for one dialog type answer successive dialogs in the order they were
            ' added.
            For Each handler In Handlers.ToList
                If f.Visible AndAlso handler.Key.Invoke(f) Then
                    Handlers.Remove(handler)
                    ' Posted, so that a dialog it opens is answered by later ticks.
                    f.BeginInvoke(handler.Value, f)
                    Exit Sub
                End If
            Next
            ' The program's error window that no handler takes fails the test at once.
            If TypeOf f Is FormExceptions AndAlso f.Visible Then
                Crashes.Add(New InvalidOperationException(UiJobTestBase.ErrorWindowText(CType(f, FormExceptions))))
                f.Close()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>When a dialog of type T opens, runs the action on it (e.g. sets a value and clicks OK).</summary>
    Private Shared Sub WhenShown(Of T As Form)(ByVal action As Action(Of T))
        ' The function tests the form's type and the action casts it, so a handler for T answers
        ' only a dialog of that type.
        Handlers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) TypeOf f Is T, Sub(f) action(CType(f, T))))
    End Sub

    ''' <summary>The sample data the installer would place in the user's folders on first start.</summary>
    Private Shared Sub PlaceSampleFiles()
        ' The sample folders lie next to the program's assembly; CodeBase is a URI, so it is
        ' turned into a local path first.
        Dim source As String = Path.GetDirectoryName(New Uri(GetType(FormWorkspace).Assembly.CodeBase).LocalPath)
        ' Each pair maps a folder next to the assembly to the user folder returned by
        ' FolderFileUtilities.
        For Each pair In {({"Word Lists", FolderFileUtilities.AcquireWordlistsFolder()}),
                          ({"Sentence Collections", FolderFileUtilities.AcquireSentenceCollectionsFolder()}),
                          ({"Epigraph Collections", FolderFileUtilities.AcquireEpigraphsFolder()})}
            For Each file As String In Directory.GetFiles(Path.Combine(source, pair(0)))
                ' Backslashes in the user folder path are turned into forward slashes before
                ' combining.
                Dim target As String = Path.Combine(pair(1).Replace("\", "/"), Path.GetFileName(file))
                ' Only missing files are copied. Copy without overwrite throws when the target
                ' exists, and files left by earlier runs are kept.
                If Not IO.File.Exists(target) Then IO.File.Copy(file, target)
            Next
        Next
    End Sub

    Private Shared Function Invoke(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        ' Picks the first method, public or not, whose name and parameter count match; parameter
        ' types are not compared. First throws when nothing matches, and errors inside the method
        ' arrive wrapped in TargetInvocationException.
        Dim m As MethodInfo = target.GetType.GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).First(Function(x) x.Name = name AndAlso x.GetParameters.Length = args.Length)
        Return m.Invoke(target, args)
    End Function

    ''' <summary>Clicks a menu item, toolbar button or button of the main window.</summary>
    Private Shared Sub Press(ByVal item As Object)
        ' Anything that is not a ToolStripItem is cast to Button, so any other type throws
        ' InvalidCastException.
        If TypeOf item Is ToolStripItem Then CType(item, ToolStripItem).PerformClick() Else CType(item, Button).PerformClick()
    End Sub

    ''' <summary>A new worksheet of the named activity with a sample data file, as the wizard opens it.</summary>
    Private Shared Function Open(ByVal w As FormWorkspace, ByVal activityName As String, ByVal dataFile As String) As Activity
        ' LoadActivity reports success as a Boolean, and the new worksheet becomes ActiveActivity,
        ' which is returned below.
        Assert.True(w.LoadActivity(New WizardOptions With {.ActivityName = activityName, .DataFilePath = dataFile, .ShowWordBank = 1, .WorksheetTitle = "Ice and Snow"}))
        ' Checked by default: closing would store this test's options for the next worksheets.
        Display(w.ActiveActivity).Display.CheckBoxSaveOptions.Checked = False
        Return w.ActiveActivity
    End Function

    ''' <summary>Answers Mono's file dialog (a CommonDialog form): file type, file name, Save/Open.</summary>
    Private Shared Sub WhenFileDialog(ByVal filePath As String, ByVal filterIndex As Integer)
        ' Mono's file dialog is recognised by the type name of its form.
        Handlers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) f.GetType.Name = "DialogForm",
            Sub(f)
                ' Mono's dialog makes picture thumbnails on another thread; closing it meanwhile
                ' deadlocks, so they are given time to finish.
                Dim wait As Stopwatch = Stopwatch.StartNew
                While wait.ElapsedMilliseconds < 1500
                    Application.DoEvents()
                    Thread.Sleep(20)
                End While
                ' Only controls whose type is exactly ComboBox are kept. The first is used as the
                ' file-type list and the second as the file-name box; filterIndex is 1-based, so 1
                ' selects index 0.
                Dim combos = f.Controls.OfType(Of ComboBox).Where(Function(c) c.GetType Is GetType(ComboBox)).ToList
                combos(0).SelectedIndex = filterIndex - 1
                combos(1).Text = filePath
                ' Presses whichever of Save or Open the dialog shows.
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
            End Sub))
    End Sub

    ''' <summary>
    ''' The cast throws for an activity that is not a WordlistActivity.
    ''' </summary>
    Private Shared Function Display(ByVal a As Activity) As WordlistActivity
        Return CType(a, WordlistActivity)
    End Function

    ''' <summary>What the page view shows now.</summary>
    Private Shared Function Shown(ByVal a As Activity) As Byte()
        ' Saves the page image as PNG bytes. Tests compare two such arrays element by element to
        ' tell whether the rendering changed.
        Using stream As New MemoryStream
            Display(a).Display.PictureBoxPage.Image.Save(stream, Imaging.ImageFormat.Png)
            Return stream.ToArray
        End Using
    End Function

    Private Shared Function Label(ByVal w As FormWorkspace) As String
        Return w.ToolStripLabelPage.Text
    End Function

    Private Shared Function GridRow(ByVal a As Activity, ByVal rowName As String) As VisualHint.SmartPropertyGrid.Property
        Return GridRow(Display(a).Display.MyPropertyGrid, rowName)
    End Function

    ''' <summary>
    ''' Walks the grid depth-first in display order and returns the first row with the given display
    ''' name. The assertion fails the test when no row has it.
    ''' </summary>
    Private Shared Function GridRow(ByVal grid As VisualHint.SmartPropertyGrid.PropertyGrid, ByVal rowName As String) As VisualHint.SmartPropertyGrid.Property
        Dim found As VisualHint.SmartPropertyGrid.Property = Nothing
        ' Declared before it is assigned, so the lambda can call itself through the variable for
        ' nested rows.
        Dim walk As Action(Of VisualHint.SmartPropertyGrid.PropertyEnumerator) = Nothing
        walk = Sub(e)
                   Dim x = e.GetSiblingEnumerator
                   ' Stops at the end of the sibling list or as soon as a row has been found;
                   ' children are entered only when the list is not empty.
                   While x IsNot x.RightBound AndAlso found Is Nothing
                       If x.Property.DisplayName = rowName Then found = x.Property
                       If x.Children IsNot Nothing AndAlso x.Children IsNot x.Children.RightBound Then walk(x.Children)
                       x.MoveNext()
                   End While
               End Sub
        walk(grid.FirstProperty)
        Assert.NotNull(found)
        Return found
    End Function

    ''' <summary>Changes a grid row as typing a value into it does.</summary>
    Private Shared Sub SetInGrid(ByVal a As Activity, ByVal rowName As String, ByVal value As Object)
        ' Calls the grid's SetValue by name with the row found by its display name.
        Invoke(Display(a).Display.MyPropertyGrid, "SetValue", GridRow(a, rowName), value)
    End Sub

    ''' <summary>A red picture file, unlike the blank placeholder pictures.</summary>
    Private Shared Function APicture() As String
        ' The folder and file name are fixed, so each call rewrites the same 40 by 30 file. A
        ' later test checks that exact size.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "t1-pictures")).FullName
        Dim filePath As String = Path.Combine(folder, "red.png")
        Using image As New Bitmap(40, 30)
            Using g As Graphics = Graphics.FromImage(image)
                g.Clear(Color.Red)
            End Using
            image.Save(filePath, Imaging.ImageFormat.Png)
        End Using
        Return filePath
    End Function

    ''' <summary>A word bank too large for the first page, so the worksheet runs onto a second.</summary>
    Private Shared Sub TwoPages(ByVal a As Activity)
        Dim ws = CType(a, WordSearchActivity)
        ' A 72-point word bank font, applied by Regenerate, makes the layout need more than one
        ' page.
        ws.WordBank.TextFont = New Font(ws.WordBank.TextFont.Name, 72)
        a.Regenerate()
    End Sub

    Private Shared Function Placed(ByVal a As Activity) As String
        ' Joins the placed words, in order, with commas; two equal strings mean the same words
        ' were placed.
        Return String.Join(",", Display(a).PlacedWordlist.Cast(Of Object).Select(Function(x) CStr(x.Word)))
    End Function

    ' ---- Generate ----
    <Fact>
    Public Sub GenerateMakesANewVersion()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 Dim before = Shown(a)
                 ' Cleared first, so the assertion below shows that Generate sets the dirty flag.
                 a.ActivityIsDirty = False
                 Press(w.ToolStripButtonGenerate)
                 Assert.NotEqual(before, Shown(a))
                 Assert.True(a.ActivityIsDirty)
                 ' After a new version the page label returns to the first page.
                 Assert.Equal("1 of " & a.Pages.Count, Label(w))
             End Sub)
    End Sub

    ' ---- Show answers ----
    <Fact>
    Public Sub ShowAnswersTogglesTheKey()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 Dim worksheet = Shown(a)
                 ' The toolbar button turns the key on and the menu item turns it off. Getting
                 ' back the identical bytes shows both act on one shared state.
                 Press(w.ToolStripButtonShowAnswers)
                 Assert.True(a.ShowAnswerKey)
                 Assert.NotEqual(worksheet, Shown(a))
                 Press(w.ToolStripMenuItemShowAnswers)
                 Assert.False(a.ShowAnswerKey)
                 Assert.Equal(worksheet, Shown(a))
             End Sub)
    End Sub

    ' ---- Page navigation ----
    <Fact>
    Public Sub PagesAreStepped()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 TwoPages(a)
                 ' Zero-based index of the last page; above zero only if TwoPages produced a
                 ' second page.
                 Dim last As Integer = a.Pages.Count - 1
                 Assert.True(last > 0)
                 Dim first = Shown(a)
                 Press(w.ToolStripButtonNextPage)
                 Assert.Equal(1, a.CurrentPage)
                 Assert.Equal("2 of " & (last + 1), Label(w))
                 Assert.NotEqual(first, Shown(a))
                 ' End is passed to OnKeyUp by name. Whether End or the Next click reaches the
                 ' last page, the page must end there with Next disabled; a disabled item ignores
                 ' PerformClick.
                 Invoke(w, "OnKeyUp", New KeyEventArgs(Keys.End))
                 Press(w.ToolStripButtonNextPage)
                 Assert.Equal(last, a.CurrentPage)
                 Assert.False(w.ToolStripButtonNextPage.Enabled)
                 ' The same check toward the start: Home, then Previous, must end on page 0 with
                 ' Previous disabled.
                 Invoke(w, "OnKeyUp", New KeyEventArgs(Keys.Home))
                 Press(w.ToolStripMenuItemPreviousPage)
                 Assert.Equal(0, a.CurrentPage)
                 Assert.False(w.ToolStripButtonPreviousPage.Enabled)
                 Assert.Equal(first, Shown(a))
             End Sub)
    End Sub

    ' ---- Zoom ----
    <Fact>
    Public Sub ZoomInAndOutStepThroughTheLevels()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 ' Starting from 100% makes the steps predictable: one step in gives 1.5, and two
                 ' steps out from there reach 0.75.
                 w.ComboBoxZoom.Text = "100%"
                 Press(w.ToolStripButtonZoomIn)
                 Assert.Equal(1.5D, a.Zoom)
                 Assert.Equal("150%", w.ComboBoxZoom.Text)
                 ' The page box width follows the zoom: the page width times 1.5, rounded by CInt.
                 Assert.Equal(CInt(a.BoundsWidth * 1.5), Display(a).Display.PictureBoxPage.Width)
                 Press(w.ToolStripMenuItemZoomOut)
                 Press(w.ToolStripMenuItemZoomOut)
                 Assert.Equal(0.75D, a.Zoom)
                 ' The zoom level is also stored in the application settings.
                 Assert.Equal(0.75D, MySettings.AppSettings.Zoom)
             End Sub)
    End Sub

    ''' <summary>Typed values outside 25-300 are refused; the buttons stop at the ends; a fitted
    ''' size keeps the page within the view.</summary>
    <Fact>
    Public Sub ZoomKeepsWithinItsBounds()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 ' Enter is passed to OnKeyUp by name. A value above 300 is refused with a message
                 ' ending in " and 300." and the zoom does not become 4.
                 w.ComboBoxZoom.Text = "400"
                 Invoke(w.ComboBoxZoom, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                 Assert.Contains(Messages, Function(m) m.Contains(" and 300."))
                 Assert.NotEqual(4D, a.Zoom)
                 w.ComboBoxZoom.Text = "300"
                 Invoke(w.ComboBoxZoom, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                 Assert.Equal(3D, a.Zoom)
                 ' At 300% the zoom-in button is disabled.
                 Assert.False(w.ToolStripButtonZoomIn.Enabled)
                 w.ComboBoxZoom.Text = "25%"
                 ' Zoom-out is expected to end at the 0.25 lower bound, with the zoom-out button
                 ' then disabled.
                 Press(w.ToolStripMenuItemZoomOut)
                 Assert.Equal(0.25D, a.Zoom)
                 Assert.False(w.ToolStripButtonZoomOut.Enabled)
                 w.ComboBoxZoom.SelectedItem = "Whole Page"
                 ' The fitted zoom keeps the page height within the display height. Being between
                 ' the ends, it enables both buttons again.
                 Assert.True(a.BoundsHeight * a.Zoom <= a.AcquireDisplayHeight)
                 Assert.True(w.ToolStripButtonZoomIn.Enabled AndAlso w.ToolStripButtonZoomOut.Enabled)
             End Sub)
    End Sub

    ' ---- Rearrange panes ----
    <Fact>
    Public Sub PanesHideShowCollapseAndExpand()
        OnUi(Sub(w)
                 Press(w.ButtonHideExerciseSets)
                 Assert.False(w.PanelActivities.Visible)
                 Assert.True(w.PanelHideLeft.Visible)
                 Press(w.ButtonShowExerciseSets)
                 Assert.True(w.PanelActivities.Visible)
                 Press(w.ButtonExpandAll)
                 ' Only the top-level nodes are checked for expansion and collapse.
                 Assert.True(w.TreeViewActivities.Nodes.Cast(Of TreeNode).All(Function(n) n.IsExpanded))
                 Press(w.ButtonCollapseAll)
                 Assert.True(w.TreeViewActivities.Nodes.Cast(Of TreeNode).All(Function(n) Not n.IsExpanded))
             End Sub)
    End Sub

    ' ---- Property grid ----
    <Fact>
    Public Sub GridChangeRegenerates()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 SetInGrid(a, "Maximum Words", 5)
                 ' The working list is cut to the new maximum. Between 1 and 5 of those words are
                 ' expected to be placed.
                 Assert.Equal(5, Display(a).WorkingWordlist.Count)
                 Assert.InRange(Display(a).PlacedWordlist.Count, 1, 5)
             End Sub)
    End Sub

    ''' <summary>A colour row's "...": Cancel keeps the colour, though another was picked.</summary>
    <Fact>
    Public Sub ColourCancelKeepsTheColour()
        OnUi(Sub(w)
                 Dim ws = CType(Open(w, "Word Search", "Glaciation.vwl"), WordSearchActivity)
                 ' Registered before the "..." click. It puts green into the ColorDialog held in
                 ' the dialog form's private owner field, then cancels.
                 Handlers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) f.GetType.Name = "DialogForm",
                     Sub(f)
                         CType(f.GetType.GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), ColorDialog).Color = Color.Green
                         f.DialogResult = DialogResult.Cancel
                     End Sub))
                 ' ButtonClicked acts as pressing the row's "..." button and returns after the
                 ' colour dialog has been answered.
                 Invoke(Display(ws).Display.MyPropertyGrid, "ButtonClicked", GridRow(ws, "Key Color"))
                 ' After Cancel the key colour must still be red, the colour it held before the
                 ' click.
                 Assert.Equal(Color.Red, ws.KeyColor)
             End Sub)
    End Sub

    ''' <summary>A Refresh1 row redraws the same puzzle; a long title is cut to 200 characters;
    ''' the "More Options..." button opens the title group dialog.</summary>
    <Fact>
    Public Sub GridRowsActByTheirTagAndId()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 Dim words = Placed(a)
                 Dim before = Shown(a)
                 ' 250 characters are typed; the title keeps its first 200. The picture changes,
                 ' but the placed words stay the same, so the puzzle itself was not rebuilt.
                 SetInGrid(a, "Title", New String("T"c, 250))
                 Assert.Equal(200, a.TitleText.Length)
                 Assert.NotEqual(before, Shown(a))
                 Assert.Equal(words, Placed(a))
                 Dim opened As Boolean
                 ' Registered before the button, so the timer finds it as soon as the title group
                 ' dialog opens.
                 WhenShown(Of FormTitleGroupDialog)(Sub(d)
                                                        opened = True
                                                        d.ButtonCancel.PerformClick()
                                                    End Sub)
                 Invoke(Display(a).Display.MyPropertyGrid, "ButtonClicked", GridRow(a, "More Options..."))
                 Assert.True(opened)
             End Sub)
    End Sub

    ' ---- Title group dialog ----
    <Fact>
    Public Sub TitleGroupDialogChangesTheTitle()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 Dim before = Shown(a)
                 WhenShown(Of FormTitleGroupDialog)(Sub(d)
                                                        ' Changed in the dialog's own copy of the
                                                        ' properties; OK carries the change to the
                                                        ' worksheet.
                                                        d.MyTitleGroupProperties.Title.TitleText = "Unit Seven"
                                                        d.ButtonOk.PerformClick()
                                                    End Sub)
                 Press(w.ToolStripButtonTitleGroup)
                 Assert.Equal("Unit Seven", a.TitleText)
                 Assert.NotEqual(before, Shown(a))
             End Sub)
    End Sub

    ''' <summary>The title group dialog's "..." for Picture File opens a file dialog and sets the picture chosen.</summary>
    <Fact>
    Public Sub TitleGroupDialogPicksAPictureFile()
        ' The clipart folder setting is kept and written back after the test.
        Dim clipart As String = MySettings.AppSettings.ClipartFolder
        Try
            OnUi(Sub(w)
                     Open(w, "Word Search", "Glaciation.vwl")
                     Dim picture As String = APicture()
                     Dim chosen As String = Nothing
                     WhenShown(Of FormTitleGroupDialog)(Sub(d)
                                                            ' Registered from inside the title dialog's handler,
                                                            ' so it waits only while that dialog is open.
                                                            ' ButtonClicked returns once the file dialog has
                                                            ' been answered, so chosen reads the new path.
                                                            WhenFileDialog(picture, 1)
                                                            Invoke(d.MyPropertyGrid, "ButtonClicked", GridRow(d.MyPropertyGrid, "Picture File"))
                                                            chosen = d.MyTitleGroupProperties.Picture.ImagePath
                                                            ' Cancel leaves the worksheet's own title group
                                                            ' untouched; only the dialog's chosen path is
                                                            ' checked.
                                                            d.ButtonCancel.PerformClick()
                                                        End Sub)
                     Press(w.ToolStripButtonTitleGroup)
                     Assert.Equal(picture, chosen)
                 End Sub)
        Finally
            MySettings.AppSettings.ClipartFolder = clipart
        End Try
    End Sub

    ' ---- Header and footer dialog ----
    <Fact>
    Public Sub HeaderDialogAddsAHeader()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 Dim before = Shown(a)
                 WhenShown(Of FormHeaderFooter)(Sub(d)
                                                    d.CheckBoxVisible.Checked = True
                                                    d.RadioButtonStartPage1.Checked = True
                                                    d.TextBoxCenter.Text = "Room 12"
                                                    d.ButtonOk.PerformClick()
                                                End Sub)
                 Press(w.ToolStripMenuItemHeader)
                 Assert.True(a.MyHeaderProperties.Visible)
                 ' The centre box is stored as the header's second field.
                 Assert.Equal("Room 12", a.MyHeaderProperties.Fields.Field2)
                 Assert.NotEqual(before, Shown(a))
             End Sub)
    End Sub

    ''' <summary>A header set to start on page 2 leaves page 1 without one; only page 1 has the
    ''' title group.</summary>
    <Fact>
    Public Sub HeaderStartsOnItsStartPage()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 TwoPages(a)
                 WhenShown(Of FormHeaderFooter)(Sub(d)
                                                    d.CheckBoxVisible.Checked = True
                                                    ' With the header starting on page 2, the first
                                                    ' page's header height must be 0 and the second
                                                    ' page's above 0.
                                                    d.RadioButtonStartPage2.Checked = True
                                                    d.TextBoxCenter.Text = "Room 12"
                                                    d.ButtonOk.PerformClick()
                                                End Sub)
                 Press(w.ToolStripMenuItemHeader)
                 Assert.True(a.Pages.Count > 1)
                 Assert.Equal(0, a.Pages(0).HeaderHeight)
                 Assert.True(a.Pages(1).HeaderHeight > 0)
                 Assert.True(a.Pages(0).TitleGroupHeight > 0)
                 Assert.Equal(0, a.Pages(1).TitleGroupHeight)
             End Sub)
    End Sub

    ''' <summary>Footer edits reach every worksheet with "All"; Cancel changes nothing.</summary>
    <Fact>
    Public Sub FooterGoesToAllOrNone()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 ' Opening the second worksheet makes it the active one, which the footer dialog
                 ' then edits.
                 Dim b = Open(w, "Word Search", "Weather.vwl")
                 WhenShown(Of FormHeaderFooter)(Sub(d)
                                                    d.TextBoxLeft.Text = "Skipped"
                                                    d.ButtonCancel.PerformClick()
                                                End Sub)
                 Press(w.ToolStripButtonFooter)
                 ' After Cancel, the text typed into the dialog must not reach the worksheet.
                 Assert.NotEqual("Skipped", b.MyFooterProperties.Fields.Field1)
                 WhenShown(Of FormHeaderFooter)(Sub(d)
                                                    ' "All" gives both worksheets the new footer.
                                                    ' NotSame shows each keeps its own footer object
                                                    ' with the values copied in.
                                                    d.RadioButtonAll.Checked = True
                                                    d.TextBoxLeft.Text = "Grade 4"
                                                    d.ButtonOk.PerformClick()
                                                End Sub)
                 Press(w.ToolStripButtonFooter)
                 Assert.Equal("Grade 4", a.MyFooterProperties.Fields.Field1)
                 Assert.Equal("Grade 4", b.MyFooterProperties.Fields.Field1)
                 Assert.NotSame(a.MyFooterProperties, b.MyFooterProperties)
             End Sub)
    End Sub

    ' ---- Worksheet font ----
    <Fact>
    Public Sub FontDialogChangesTheWorksheetFont()
        OnUi(Sub(w)
                 Dim ws = CType(Open(w, "Word Search", "Glaciation.vwl"), WordSearchActivity)
                 Dim size = ws.TextFont.Size
                 Dim chosen As String = Nothing
                 WhenShown(Of FormFont)(Sub(d)
                                            ' Picks the first of the two fonts that differs from
                                            ' the current one and is listed. First fails the test
                                            ' when neither qualifies.
                                            chosen = {"DejaVu Serif", "DejaVu Sans"}.First(Function(n) n <> ws.TextFont.Name AndAlso d.ComboBoxFonts.Items.Contains(n))
                                            d.ComboBoxFonts.SelectedItem = chosen
                                            d.ButtonOk.PerformClick()
                                        End Sub)
                 Press(w.ToolStripMenuItemFont)
                 Assert.Equal(chosen, ws.TextFont.Name)
                 ' Only the font name changes; the size must stay as it was.
                 Assert.Equal(size, ws.TextFont.Size)
             End Sub)
    End Sub

    ' ---- Select picture ----
    <Fact>
    Public Sub PictureIsChosenForTheTitleGroup()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 Dim picture As String = APicture()
                 Dim before = Shown(a)
                 ' The file dialog, answered with the red picture and the first file type, opens
                 ' when the toolbar button is pressed.
                 WhenFileDialog(picture, 1)
                 Press(w.ToolStripButtonSelectPicture)
                 Assert.Equal(picture, a.MyTitleGroupProperties.Picture.ImagePath)
                 Assert.NotEqual(before, Shown(a))
                 ' Once the file is gone the stored picture is used, and a new build leaves it usable.
                 File.Delete(picture)
                 Press(w.ToolStripButtonGenerate)
                 ' After the new build, the picture kept in the worksheet still has the file's 40
                 ' by 30 size.
                 Assert.Equal(New Size(40, 30), a.MyTitleGroupProperties.Picture.Picture.Size)
             End Sub)
    End Sub

    ' ---- Select quotation or riddle ----
    <Fact>
    Public Sub QuotationIsChosen()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 Dim chosen As String = Nothing
                 WhenShown(Of FormEpigraphSelector)(Sub(d)
                                                        ' Selects the last entry, then calls the list's
                                                        ' mouse-up handler by name with a single left click
                                                        ' at (5, 5), the way a click copies the entry into
                                                        ' the selection box.
                                                        d.ListBox1.SelectedIndex = d.ListBox1.Items.Count - 1
                                                        Invoke(d, "ListBox1MouseUp", d.ListBox1, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                                                        chosen = d.TextBoxSelection.Text
                                                        d.ButtonOk.PerformClick()
                                                    End Sub)
                 Press(w.ToolStripMenuItemSelectQuotationOrRiddle)
                 Assert.False(String.IsNullOrEmpty(chosen))
                 ' The chosen text must reach both the worksheet's epigraph and its title group.
                 Assert.Equal(chosen, a.EpigraphText)
                 Assert.Equal(chosen, a.MyTitleGroupProperties.Epigraph.Text)
             End Sub)
    End Sub

    ' ---- Border ----
    <Fact>
    Public Sub BorderIsDrawn()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 Dim before = Shown(a)
                 ' Inverting the current visibility makes the assertion prove a change either way.
                 Dim was = a.MyBorderProperties.Visible
                 WhenShown(Of FormBorder)(Sub(d)
                                              d.CheckBoxVisible.Checked = Not was
                                              d.ButtonOk.PerformClick()
                                          End Sub)
                 Press(w.ToolStripMenuItemBorder)
                 Assert.NotEqual(was, a.MyBorderProperties.Visible)
                 Assert.NotEqual(before, Shown(a))
             End Sub)
    End Sub

    ' ---- Background ----
    <Fact>
    Public Sub BackgroundIsDrawn()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 Dim before = Shown(a)
                 WhenShown(Of FormBackground)(Sub(d)
                                                  ' Registered inside the background dialog's handler,
                                                  ' so it answers the file dialog that the picture
                                                  ' button opens; OK then applies the picture.
                                                  WhenFileDialog(APicture(), 1)
                                                  d.ButtonPicture.PerformClick()
                                                  d.ButtonOk.PerformClick()
                                              End Sub)
                 Press(w.ToolStripButtonBackground)
                 Assert.True(a.MyBackgroundProperties.Visible)
                 Assert.NotEqual(before, Shown(a))
             End Sub)
    End Sub

    ' ---- Switch worksheet tab ----
    <Fact>
    Public Sub SwitchingTabsActivatesThatWorksheet()
        OnUi(Sub(w)
                 Dim a = Open(w, "Word Search", "Glaciation.vwl")
                 ' The first worksheet is left on page 2 before the second opens. Switching back
                 ' must bring back that page label and its zoom text.
                 TwoPages(a)
                 Press(w.ToolStripButtonNextPage)
                 Dim b = Open(w, "Word Search", "Weather.vwl")
                 Assert.Same(b, w.ActiveActivity)
                 ' The tab is found by its title, which equals the worksheet's Key.
                 w.TabControlWorkspace.SelectedTab = w.TabControlWorkspace.TabPages.Cast(Of Crownwood.DotNetMagic.Controls.TabPage).First(Function(t) t.Title = a.Key)
                 Assert.Same(a, w.ActiveActivity)
                 Assert.Equal("2 of " & a.Pages.Count, Label(w))
                 ' The box shows the zoom times 100 with a percent sign, e.g. 0.75 shows as "75%".
                 Assert.Equal(CInt(a.Zoom * 100) & "%", w.ComboBoxZoom.Text)
             End Sub)
    End Sub

    ' ---- Remember activity options ----
    <Fact>
    Public Sub SavedOptionsComeBackOnTheNextWorksheet()
        OnUi(Sub(w)
                 ' The file where word search options are stored. Its old bytes are kept so
                 ' Finally can restore it, or delete it when it did not exist.
                 Dim settings As String = Path.Combine(FolderFileUtilities.AcquireApplicationDataFolder.Replace("\", "/"), "word search.xml")
                 Dim kept As Byte() = If(File.Exists(settings), File.ReadAllBytes(settings), Nothing)
                 Try
                     Dim a = Open(w, "Word Search", "Glaciation.vwl")
                     ' Sets a maximum of 7 and checks Save Options, so closing the worksheet
                     ' writes the options file.
                     SetInGrid(a, "Maximum Words", 7)
                     Display(a).Display.CheckBoxSaveOptions.Checked = True
                     Invoke(w, "CloseActivity", True)
                     Assert.True(File.Exists(settings))
                     ' The new Word Search is opened through the name-based overload and must
                     ' start with the stored maximum of 7.
                     Assert.True(w.LoadActivity("Word Search", "", 4))
                     Assert.Equal(7, CType(w.ActiveActivity, WordSearchActivity).MaximumWords)
                 Finally
                     Invoke(w, "CloseAllActivities", True)
                     ' Restores the earlier options file, or deletes it when none existed, so the
                     ' stored 7 does not reach later tests.
                     If kept Is Nothing Then File.Delete(settings) Else File.WriteAllBytes(settings, kept)
                 End Try
             End Sub)
    End Sub
End Class
