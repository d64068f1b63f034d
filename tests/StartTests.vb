Imports System.Collections.ObjectModel
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Every test in the "Start" collection runs with no other test in parallel. These tests change
''' process-wide state: an environment variable, shared settings, the default main-form instance and
''' the current command line.
''' </summary>
<CollectionDefinition("Start", DisableParallelization:=True)>
Public Class StartCollection
End Class

''' <summary>
''' The start of the program through FormWorkspace as the program joins it. Each test
''' starts as a new user: the settings folder (XDG_CONFIG_HOME under Mono) and the document folders
''' are a fresh temporary folder. Needs a display (xvfb-run -a) and MONO_IOMAP=all under Mono.
''' </summary>
<Collection("Start")>
Public Class StartTests
    Implements IDisposable

    ' A new user's settings, printer settings, folders and command line end with each test, so that later tests start as they would.
    Private ReadOnly m_Settings As ApplicationSettings = MySettings.AppSettings
    ''' <summary>
    ''' xUnit builds a new instance for each test, so these fields capture the values from before
    ''' each test, and Dispose restores them.
    ''' </summary>
    Private ReadOnly m_ConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

    Private ReadOnly m_PrinterSettings As Printing.PrinterSettings = MySettings.AppPrinterSettings

    ''' <summary>
    ''' Each test gets fresh application settings. It also gets a deep copy of the printer settings,
    ''' so changes made during the test leave the captured original untouched for Dispose to put
    ''' back.
    ''' </summary>
    Public Sub New()
        MySettings.AppSettings = New ApplicationSettings
        MySettings.AppPrinterSettings = CType(Utilities.DeepClone(m_PrinterSettings), Printing.PrinterSettings)
    End Sub

    ''' <summary>
    ''' Clears any file passed on a command line, then puts back the configuration folder, settings
    ''' and printer settings captured at construction.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        MyGlobalVariables.OpenWithFilePath = String.Empty
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", m_ConfigHome)
        MySettings.AppSettings = m_Settings
        MySettings.AppPrinterSettings = m_PrinterSettings
    End Sub

    ''' <summary>
    ''' Includes public members too, so CallPrivate also reaches handlers that are not private.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    ''' <summary>
    ''' GetMethod returns Nothing for a missing name, which ends in a NullReferenceException, and
    ''' throws for an overloaded one. Exceptions thrown inside the method come back wrapped in a
    ''' TargetInvocationException.
    ''' </summary>
    Private Shared Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, Flags).Invoke(target, args)
    End Function

    ''' <summary>
    ''' A new user: empty settings folder, document folders in a temporary folder. When seeded, the
    ''' folders already hold the sample files that the program places there on its first run.
    ''' </summary>
    Private Shared Function NewUser(ByVal startPage As Boolean, Optional ByVal seeded As Boolean = True) As String
        ' A GUID-named folder per call, so no test sees another test's files.
        Dim root As String = Path.Combine(Path.GetTempPath(), "vwf-start-" & Guid.NewGuid.ToString("N"))
        ' Set in this process before WriteProperties, so the settings below are written under
        ' root/config, where StartWorkspace's settings read will find them.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(root, "config"))
        With MySettings.AppSettings
            ' The folders are written with backslashes. The wizard test compares the generated
            ' paths with these same backslash strings.
            .WordlistsFolder = root & "\Word Lists"
            .SentenceCollectionsFolder = root & "\Sentence Collections"
            .TextFilesFolder = root & "\Text Files"
            .EpigraphsFolder = root & "\Epigraph Collections"
            .WorksheetsFolder = root & "\Worksheets"
            ' Seeded folders mean the first run is already done. Unseeded means a first run is
            ' still pending, and the program copies the samples itself, as the first test checks.
            .InitialActivation = Not seeded
            .StartPage = startPage
            ' Written to disk before the program starts, because the program reads its settings at
            ' start.
            .WriteProperties()
        End With
        Dim programFolder As String = AppDomain.CurrentDomain.BaseDirectory
        ' Only these four folders are created. The Worksheets folder is set but left uncreated.
        For Each folder As String In {"Word Lists", "Sentence Collections", "Text Files", "Epigraph Collections"}
            Directory.CreateDirectory(Path.Combine(root, folder))
            If Not seeded Then Continue For
            ' Copies the samples from the matching folder beside the test binaries. GetFiles
            ' throws if that folder is missing.
            For Each sample As String In Directory.GetFiles(Path.Combine(programFolder, folder))
                File.Copy(sample, Path.Combine(root, folder, Path.GetFileName(sample)))
            Next
        Next
        Return root
    End Function

    ''' <summary>Starts the main window as MyApplication does (Lite edition).</summary>
    Private Shared Function StartWorkspace(ParamArray commandLine As String()) As FormWorkspace
        ' Cleared so that a file named at an earlier start is not opened again.
        MyGlobalVariables.OpenWithFilePath = String.Empty
        ' Runs the application's startup handler through reflection, with the command line wrapped
        ' as StartupEventArgs, as the framework would pass it.
        CallPrivate(New Global.ZallaLor.VocabularyWF4.My.MyApplication, "MyApplication_Startup", Nothing,
                    New StartupEventArgs(New ReadOnlyCollection(Of String)(commandLine)))
        ' The default instance, as MyApplication makes it the main form.
        Dim form As FormWorkspace = Global.ZallaLor.VocabularyWF4.My.MyProject.Forms.FormWorkspace
        ' Shows the form and pumps messages so its load work has run before the test inspects it.
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Close All Without Saving, then Exit.</summary>
    Private Shared Sub Quit(ByVal form As FormWorkspace)
        ' Passes True to CloseAllActivities, which the docstring calls Close All Without Saving,
        ' so no save prompt blocks the close.
        CallPrivate(form, "CloseAllActivities", True)
        form.Close()
    End Sub

    ''' <summary>Runs open (which shows a modal T) and lets drive work the dialog once it shows.</summary>
    Private Shared Sub WithDialog(Of T As Form)(ByVal open As Action, ByVal drive As Action(Of T))
        Dim failure As Exception = Nothing
        Dim shown As Boolean
        ' open shows a modal dialog and does not return until that dialog closes. This UI timer
        ' keeps ticking inside the dialog's message loop and drives the dialog from there.
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       ' The program's error window fails the test at once.
                                       Dim report As FormExceptions = Application.OpenForms.OfType(Of FormExceptions)().FirstOrDefault()
                                       ' An error window on any tick is turned into the test's
                                       ' failure and closed, so that a modal error cannot hang the
                                       ' run.
                                       If report IsNot Nothing Then
                                           failure = New InvalidOperationException(UiJobTestBase.ErrorWindowText(report))
                                           report.Close()
                                       End If
                                       Dim dialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                       ' Waits for the dialog to be both present and visible. The
                                       ' timer is then stopped so drive runs only once.
                                       If dialog Is Nothing OrElse Not dialog.Visible Then Return
                                       timer.Stop()
                                       shown = True
                                       Try
                                           drive(dialog)
                                       Catch ex As Exception
                                           failure = ex
                                           Dim finished As FieldInfo = GetType(T).GetField("m_Finished", Flags)
                                           If finished IsNot Nothing Then finished.SetValue(dialog, True)
                                           dialog.Close()
                                       End Try
                                   End Sub
            timer.Start()
            open()
        End Using
        ' The dialog's failure is rethrown only after open has returned and the timer is disposed.
        ' If the dialog never appeared, the shown assertion fails instead.
        If failure IsNot Nothing Then Throw New InvalidOperationException("The dialog failed.", failure)
        Assert.True(shown, GetType(T).Name & " was not shown.")
    End Sub

    Private Shared Sub Click(ByVal parent As Control, ByVal text As String)
        Dim button As Button = FindButton(parent, text)
        ' Fails the test with a message if the button is missing, disabled or hidden, rather than
        ' clicking a control the user could not reach.
        Assert.True(button IsNot Nothing AndAlso button.Enabled AndAlso button.Visible, text & " is not available.")
        button.PerformClick()
        ' Pumps messages so the wizard's page change has happened before the next step looks for
        ' controls.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Searches depth first by Text, which includes the "&amp;" mnemonic, and returns the first
    ''' match or Nothing.
    ''' </summary>
    Private Shared Function FindButton(ByVal parent As Control, ByVal text As String) As Button
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text = text Then Return CType(child, Button)
            Dim found As Button = FindButton(child, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Welcome, Worksheets (activity), the data pages (fill), the title, Finish.</summary>
    Private Shared Sub RunWizard(ByVal wizard As FormWizard, ByVal category As String, ByVal activity As String,
                                 ByVal fill As Action(Of FormWizard), ByVal title As String)
        Click(wizard, "&Next >")
        ' Selects the activity under its category in the worksheet tree. First throws if either
        ' name is missing.
        wizard.TreeViewWorksheets.SelectedNode = wizard.TreeViewWorksheets.Nodes.Cast(Of TreeNode).
            First(Function(n) n.Text = category).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = activity)
        Click(wizard, "&Next >")
        fill(wizard)
        wizard.TextBoxWorksheetTitle.Text = title
        Click(wizard, "&Next >")
        Click(wizard, "&Finish")
    End Sub

    ''' <summary>
    ''' Rows.Add returns the new row's index. A short array fills only its leading cells, so
    ''' {"zebra"} sets just the first column.
    ''' </summary>
    Private Shared Sub TypeRows(ByVal grid As DataGridView, ParamArray rows As String()())
        For Each values As String() In rows
            Dim index As Integer = grid.Rows.Add()
            For column As Integer = 0 To values.Length - 1
                grid.Rows(index).Cells(column).Value = values(column)
            Next
        Next
    End Sub

    ''' <summary>The program itself (mono under Mono) as a new user, with HOME and the settings folder in root.</summary>
    Private Shared Function StartProgram(ByVal root As String, ParamArray args As String()) As Process
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ZallaLorVocabularyWF4.exe")
        ' Each argument is put in quotes so that paths with spaces reach the program whole.
        Dim quoted As String = String.Join(" ", args.Select(Function(a) """" & a & """"))
        Dim info As New ProcessStartInfo(exe, quoted) With {.UseShellExecute = False}
        ' Type.GetType("Mono.Runtime") is only found under Mono, where the exe has to be run
        ' through the mono host.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then info = New ProcessStartInfo("mono", """" & exe & """ " & quoted) With {.UseShellExecute = False}
        ' HOME and XDG_CONFIG_HOME both point into root, so the started program sees root as a new
        ' user's home and settings folder.
        info.EnvironmentVariables("HOME") = root
        info.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(root, "config")
        Return Process.Start(info)
    End Function

    <Fact>
    Public Sub StartShowsTreeStartPageAndSeedsTheUsersFolders()
        ' The program: a first run copies the sample files into the user's folders; a second start
        ' hands its file to the first instance and ends.
        Dim folder As String = NewUser(True, False)
        Dim first As Process = StartProgram(folder)
        Try
            Dim samples As String() = {"Word Lists/Glaciation.vwl", "Sentence Collections/Sentences 1.vsc", "Text Files/The Hare and the Tortoise.rtf", "Epigraph Collections/riddles.vqr"}
            Dim until As Date = Date.Now.AddSeconds(60)
            ' Waits up to 60 seconds for all four samples to appear. It stops early if the program
            ' exits.
            While Not samples.All(Function(f) File.Exists(Path.Combine(folder, f))) AndAlso Not first.HasExited AndAlso Date.Now < until
                Threading.Thread.Sleep(250)
            End While
            Assert.False(first.HasExited, "The program ended (another instance of this build may be running).")
            Assert.All(samples, Sub(f) Assert.True(File.Exists(Path.Combine(folder, f)), f))
            ' A second start names a file. It must end within 30 seconds while the first instance
            ' stays running.
            Using second As Process = StartProgram(folder, Path.Combine(folder, "Word Lists", "Glaciation.vwl"))
                Assert.True(second.WaitForExit(30000))
                Assert.False(first.HasExited)
            End Using
        Finally
            ' Kills the first instance if it is still running, so the test never leaves a copy of
            ' the program behind.
            If Not first.HasExited Then first.Kill()
            first.Dispose()
        End Try

        ' The main window: the Lite tree, the Start Page as the settings read at start ask.
        Dim form As FormWorkspace = StartWorkspace()
        Try
            Assert.Equal("Vocabulary Worksheet Factory 4 Lite", form.Text)
            Dim leaves As String() = form.TreeViewActivities.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).Select(Function(n) n.Text).ToArray
            ' The Lite tree must hold exactly these four activities, in this order.
            Assert.Equal({"Scrambled Sentences", "Missing Letters in Text", "Study Sheet", "Word Search"}, leaves)
            Assert.Equal("Start Page", form.TabControlWorkspace.SelectedTab.Title)
            Assert.True(form.ToolStripButtonWizard.Enabled)
            ' Save is disabled while only the Start Page is open and no worksheet exists.
            Assert.False(form.ToolStripButtonSave.Enabled)
            Assert.True(Directory.Exists(MySettings.AppSettings.WordlistsFolder))
        Finally
            Quit(form)
        End Try
        ' Written at exit and read at the next start: the first run is over.
        MySettings.AppSettings.InitialActivation = True
        MySettings.AppSettings.ReadProperties()
        Assert.False(MySettings.AppSettings.InitialActivation)
    End Sub

    <Fact>
    Public Sub OpensTheWorksheetNamedOnTheCommandLine()
        ' Seeded folders and no Start Page, so the only tabs are the worksheets this test opens.
        Dim root As String = NewUser(False)
        Dim filePath As String = Path.Combine(root, "My Sheets", "Weather search.vws")
        Directory.CreateDirectory(Path.GetDirectoryName(filePath))
        Dim form As FormWorkspace = StartWorkspace()
        form.LoadActivity("Word Search", "", 4)
        Assert.True(form.ActiveActivity.SaveDocument(filePath, False))
        Quit(form)
        Assert.Equal("Word Search", XmlUtilities.GetActivityName(New Xml.XPath.XPathDocument(filePath).CreateNavigator))
        ' An unquoted path arrives split at its spaces.
        form = StartWorkspace(filePath.Split(" "c))
        Try
            Assert.Equal("Word Search", form.ActiveActivity.ActivityName)
            Assert.Equal(filePath, form.ActiveActivity.ActivityFilePath)
            ' A second start hands its file to this instance.
            Dim other As String = Path.Combine(root, "My Sheets", "Other search.vws")
            File.Copy(filePath, other)
            ' Passes the second file as a next-instance start, again split at its spaces. The True
            ' argument is bringToForeground.
            CallPrivate(New Global.ZallaLor.VocabularyWF4.My.MyApplication, "MyApplication_StartupNextInstance", Nothing,
                        New StartupNextInstanceEventArgs(New ReadOnlyCollection(Of String)(other.Split(" "c)), True))
            Assert.Equal(other, form.ActiveActivity.ActivityFilePath)
            ' Two tabs: the file opened at start and the one handed over. There is no Start Page
            ' tab because NewUser was given False.
            Assert.Equal(2, form.TabControlWorkspace.TabPages.Count)
        Finally
            Quit(form)
        End Try
    End Sub

    <Fact>
    Public Sub TheTreeMakesANewWorksheetOfEachActivity()
        NewUser(True)
        Dim form As FormWorkspace = StartWorkspace()
        Try
            For Each node As TreeNode In form.TreeViewActivities.Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode))
                ' Calls the tree's click handler for each leaf with a left-button click, the same
                ' way the user makes a new worksheet.
                CallPrivate(form, "TreeViewActivitiesNodeMouseClick", form.TreeViewActivities, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0))
                Application.DoEvents()
                Assert.Equal(node.Text, form.ActiveActivity.ActivityName)
                Assert.StartsWith(node.Text & " ", form.TabControlWorkspace.SelectedTab.Title)
                Assert.True(form.ActiveActivity.Pages.Count > 0)
                Assert.True(form.ToolStripButtonSave.Enabled)
            Next
            ' Five tabs: the Start Page plus one worksheet for each of the four Lite activities.
            Assert.Equal(5, form.TabControlWorkspace.TabPages.Count)
        Finally
            Quit(form)
        End Try
    End Sub

    <Theory>
    <InlineData("Word List", "Word Search", "typed")>
    <InlineData("Sentence", "Scrambled Sentences", "existing")>
    <InlineData("Text", "Missing Letters in Text", "existing")>
    <InlineData("Text", "Missing Letters in Text", "typed")>
    Public Sub TheWizardMakesAGeneratedWorksheet(ByVal category As String, ByVal activity As String, ByVal data As String)
        Dim root As String = NewUser(False)
        Dim form As FormWorkspace = StartWorkspace()
        Try
            Dim fill As Action(Of FormWizard) =
                Sub(w)
                    ' The category and the data choice together select which wizard pages to fill.
                    Select Case category & " " & data
                        Case "Word List typed"
                            w.RadioButtonCreateWordlist.Checked = True
                            Click(w, "&Next >")
                            w.TextBoxWordlistName.Text = "Zoo words"
                            ' Three rows are typed. Only the first row fills all four columns, and
                            ' the word-list count is expected to be 3.
                            TypeRows(w.DataGridViewWords, {"tiger", "1", "noun", "a striped cat"}, {"zebra"}, {"camel"})
                        Case "Sentence existing"
                            w.RadioButtonSelectSentence.Checked = True
                            Click(w, "&Next >")
                            w.ListBoxSentenceCollections.SelectedItem = "Sentences 1"
                        Case "Text existing"
                            w.RadioButtonSelectText.Checked = True
                            Click(w, "&Next >")
                            w.ListBoxTextSelections.SelectedItem = "The Fox and the Grapes.rtf"
                        Case "Text typed"
                            w.RadioButtonCreateText.Checked = True
                            Click(w, "&Next >")
                            w.TextBoxTextSelectionName.Text = "Fable"
                            w.RichTextBoxSelection.Text = "The crow dropped a pebble into the jug until the water rose."
                    End Select
                    Click(w, "&Next >")
                End Sub
            WithDialog(Of FormWizard)(Sub() CallPrivate(form, "ShowWizard"), Sub(w) RunWizard(w, category, activity, fill, "My wizard sheet"))

            Dim made As Activity = form.ActiveActivity
            Assert.Equal(activity, made.ActivityName)
            Assert.Equal("My wizard sheet", made.MyTitleGroupProperties.Title.TitleText)
            Select Case category & " " & data
                Case "Word List typed"
                    ' A typed word list is saved under the user's Word Lists folder, using the
                    ' name typed in the wizard.
                    Assert.Equal(root & "\Word Lists\Zoo words.vwl", CType(made, WordlistActivity).WordlistFilePath)
                    Assert.Equal(3, CType(made, WordlistActivity).ActivityWordlist.Count)
                Case "Sentence existing"
                    Assert.EndsWith("Sentences 1.vsc", CType(made, SentenceActivity).SentenceCollectionFilePath)
                    Assert.True(CType(made, SentenceActivity).WorkingSentences.Count > 0)
                    ' The chosen collection is selected and in view in the Sentence Collections panel.
                    Dim list As ListBox = CType(made.AcquireDisplay, UserInterfaceSentences).ListSentenceCollections
                    Assert.Equal("Sentences 1", list.SelectedItem)
                    ' The selected index is at or below TopIndex, so the chosen entry has not been
                    ' scrolled out of view above.
                    Assert.InRange(list.SelectedIndex, list.TopIndex, list.Items.Count - 1)
                Case "Text existing"
                    Assert.EndsWith("The Fox and the Grapes.rtf", CType(made, TextActivity).TextCollectionFilePath)
                    Dim list As ListBox = CType(made.AcquireDisplay, UserInterfaceText).ListTextFiles
                    Assert.Equal("The Fox and the Grapes.rtf", list.SelectedItem)
                    Assert.InRange(list.SelectedIndex, list.TopIndex, list.Items.Count - 1)
                Case "Text typed"
                    ' Typed text is saved as an RTF file named after the typed name, in the user's
                    ' Text Files folder.
                    Assert.Equal(root & "\Text Files\Fable.rtf", CType(made, TextActivity).TextCollectionFilePath)
                    Assert.Contains("pebble", File.ReadAllText(root & "\Text Files\Fable.rtf"))
            End Select
        Finally
            Quit(form)
        End Try
    End Sub

    <Fact>
    Public Sub TheStartPageOpensTheDiagramAndTheWizard()
        NewUser(False)
        Dim form As FormWorkspace = StartWorkspace()
        Try
            ' No worksheet is open and no Start Page is shown at first, because NewUser was given
            ' False.
            Assert.Equal(0, form.TabControlWorkspace.TabPages.Count)
            form.ToolStripMenuItemShowStartPage.PerformClick()
            Assert.Equal("Start Page", form.TabControlWorkspace.SelectedTab.Title)
            ' Single throws unless the tab holds exactly one Startup control.
            Dim page As Startup = form.TabControlWorkspace.SelectedTab.Controls.OfType(Of Startup).Single

            WithDialog(Of FormBigPicture)(Sub() CallPrivate(page, "LinkLabelLeastYouNeedToKnowLinkClicked", page.LinkLabelLeastYouNeedToKnow, New LinkLabelLinkClickedEventArgs(Nothing)),
                                          Sub(d) d.Close())
            WithDialog(Of FormWizard)(Sub() CallPrivate(page, "LinkLabelWizardLinkClicked", page.LinkLabelWizard, New LinkLabelLinkClickedEventArgs(Nothing)),
                                      Sub(w) RunWizard(w, "Word List", "Study Sheet",
                                                       Sub(x)
                                                           ' No radio button is set on this page, so the
                                                           ' wizard's default choice on it is used before the
                                                           ' Glaciation list is picked.
                                                           Click(x, "&Next >")
                                                           x.ListBoxWordlistFiles.SelectedItem = "Glaciation"
                                                           Click(x, "&Next >")
                                                       End Sub, "Ice"))
            Assert.Equal("Study Sheet", form.ActiveActivity.ActivityName)
            Assert.EndsWith("Glaciation.vwl", CType(form.ActiveActivity, WordlistActivity).WordlistFilePath)
        Finally
            Quit(form)
        End Try
    End Sub

End Class
